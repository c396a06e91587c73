' Runs the options dialog: Load copies gSettings into the controls, the user edits fonts, colors,
' icons, hotkeys and language, and OK validates the hotkeys and writes everything back. The OK
' path then updates the registry startup value and calls frmMain.LoadNewOptions. The three hotkeys
' live in private fields as "modifiers|keycode" strings. ShowHotkey decodes a field into the key
' combo and modifier boxes, and BuildHotkey re-encodes it whenever those controls change, with
' mblnChangedByCode suppressing rebuilds while code clears the boxes. Toolbar buttons preview the
' six icons from mImageList, and each button's Tag indexes into mIcons.
#Region "Imports"

Imports System.IO
Imports Microsoft.Win32

#End Region

Public Class frmOptions

#Region "Constants and Variables"

    ''' <summary>
    ''' Working copies of the three hotkeys in "modifiers|keycode" form, edited by BuildHotkey and
    ''' copied to gSettings only when OK passes the duplicate check.
    ''' </summary>
    Private mstrHotkey1 As String
    Private mstrHotkey2 As String
    Private mstrHotkey3 As String
    ''' <summary>
    ''' Icon paths in variable-path form, ordered to match lstrKeys and the toolbar Tags 0 to 5;
    ''' LoadIconSettings reloads it from gSettings.GetIcons on every call.
    ''' </summary>
    Private mIcons As New List(Of String)
    ''' <summary>
    ''' Keyed by "&lt;k1&gt;" to "&lt;k7&gt;" with no "&lt;k4&gt;"; the toolbar buttons look images
    ''' up by these keys.
    ''' </summary>
    Private mImageList As New ImageList
    ''' <summary>
    ''' Group divider in cboKeysList; choosing it moves the selection to the next item, and every
    ''' divider is followed by a real key.
    ''' </summary>
    Private Const mstrSeparator As String = "--------------------------------"
    ''' <summary>
    ''' True while code clears the modifier boxes, so chkCtrl_CheckedChanged does not rebuild the
    ''' hotkey once per box.
    ''' </summary>
    Private mblnChangedByCode As Boolean
    ''' <summary>
    ''' Decides whether cmdOK_Click saves mIcons; cleared at the end of Load because setting
    ''' chkUseDefaultIcons there can raise its handler and set it.
    ''' </summary>
    Public IconListChanged As Boolean

#End Region

#Region "frmOptions_Load"

    Private Sub frmOptions_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Try

            Language.LocalizeForm(Me)

            ' Flags are stored as "1"/"0" strings; any value other than "1" leaves the box
            ' unchecked.
            chkShowTreeLines.Checked = (gSettings.ShowTreeLines = "1")
            chkShowTreeRootLines.Checked = (gSettings.ShowTreeRootLines = "1")
            chkShowListGridLines.Checked = (gSettings.ShowListGridLines = "1")

            lblFontPreview.Font = ConvertStringToFont(gSettings.MainFont)
            lblFontPreview2.Font = ConvertStringToFont(gSettings.MainFont2)
            chkApplyTreeIndividualFonts.Checked = (gSettings.ApplyTreeIndividualFonts = "1")
            chkApplyListIndividualFonts.Checked = (gSettings.ApplyListIndividualFonts = "1")
            chkApplyTextIndividualFonts.Checked = (gSettings.ApplyTextIndividualFonts = "1")

            ' Colors are stored as the string of an ARGB integer, the same form cmdOK_Click writes
            ' with ToArgb; a non-numeric value throws and jumps to the Catch, leaving later
            ' controls unloaded.
            lblForecolor.BackColor = Color.FromArgb(CInt(gSettings.ForeColor))
            lblBackcolor.BackColor = Color.FromArgb(CInt(gSettings.BackColor))
            chkApplyTreeIndividualColors.Checked = (gSettings.ApplyTreeIndividualColors = "1")
            chkApplyListIndividualColors.Checked = (gSettings.ApplyListIndividualColors = "1")

            chkShowTreeIcons.Checked = (gSettings.ShowTreeIcons = "1")
            chkShowListIcons.Checked = (gSettings.ShowListIcons = "1")
            chkShowTreeIndividualIconSettings.Checked = (gSettings.ShowTreeIndividualIcons = "1")
            chkShowListIndividualIconSettings.Checked = (gSettings.ShowListIndividualIcons = "1")
            ' Items are "WxH" strings and IconSize is the saved index into them. Setting
            ' SelectedIndex raises cboIconSize_SelectedIndexChanged, which already runs
            ' LoadIconSettings before chkUseDefaultIcons is set.
            cboIconSize.Items.AddRange(frmMain.tvTreeView1.IconSizes)
            cboIconSize.SelectedIndex = CInt(gSettings.IconSize)
            chkUseDefaultIcons.Checked = (gSettings.UseDefaultIcons = "1")
            ' Runs again now that chkUseDefaultIcons holds its saved value, so custom icons are
            ' overlaid or not as saved.
            LoadIconSettings()

            chkStartWithWindows.Checked = (gSettings.StartWithWindows = "1")
            chkMinimizeToSystemTray.Checked = (gSettings.MinimizeToSystemTray = "1")
            chkCaseSensitiveShortcut.Checked = (gSettings.CaseSensitiveShortcut = "1")
            chkLoadLastFile.Checked = (gSettings.LoadLastFile = "1")
            ' NumericUpDown throws if the saved value lies outside its Minimum/Maximum, which ends
            ' loading at the Catch.
            updRecentFilesCount.Value = CDec(gSettings.RecentFilesCount)
            updReplaceShortcutDelay.Value = CDec(gSettings.ReplaceShortcutDelay)
            ' The fields must be filled before lstHotkeys gets a selection, because selecting
            ' raises lstHotkeys_SelectedIndexChanged, which shows mstrHotkey1.
            mstrHotkey1 = gSettings.Hotkey1
            mstrHotkey2 = gSettings.Hotkey2
            mstrHotkey3 = gSettings.Hotkey3
            FillHotkeysList()
            lstHotkeys.SelectedIndex = 0

            FillLanguagesList()
            ' Called directly because setting Checked to an unchanged value raises no
            ' CheckedChanged, and the enabled states of the dependent boxes must still be set.
            chkShowTreeIcons_CheckedChanged(Nothing, Nothing)
            chkShowListIcons_CheckedChanged(Nothing, Nothing)
            IconListChanged = False
            ' Runs after SetIconOptions, so this value replaces the one SetIconOptions chose for
            ' the toolbar.
            tbToolBar.Enabled = Not chkUseDefaultIcons.Checked

        Catch ex As Exception
            ' The error is reported, not rethrown, so the form still opens with whatever had been
            ' loaded.
            BuildErrorReport(Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace)
        End Try

    End Sub

#End Region

#Region "LoadIconSettings"

    ''' <summary>
    ''' Rebuilds mImageList for the selected size: it adds the built-in images first, then replaces
    ''' each one whose custom icon file exists when default icons are off.
    ''' </summary>
    Sub LoadIconSettings()
        Dim parts As String()

        ' "16x16" splits on "x" into "16" and "16". An icon size must be selected, because index
        ' -1 throws here.
        parts = cboIconSize.Items.Item(cboIconSize.SelectedIndex).ToString.Split("x"c)
        mImageList.Images.Clear()
        mImageList.ImageSize = New System.Drawing.Size(CInt(parts(0)), CInt(parts(1)))
        mImageList.ColorDepth = ColorDepth.Depth32Bit
        mImageList.TransparentColor = Color.FromArgb(255, 0, 255)
        mIcons = gSettings.GetIcons

        ' Only the width is tested: 16 or less uses the 16x16 resources, and any larger size, e.g.
        ' 24x24, uses the 32x32 ones, which the ImageList scales to ImageSize.
        If CInt(parts(0)) <= 16 Then
            mImageList.Images.Add("<k1>", My.Resources.icoFolder16x16Closed)
            mImageList.Images.Add("<k2>", My.Resources.icoFolder16x16Opened)
            mImageList.Images.Add("<k3>", My.Resources.icoListviewItem16x16)
            mImageList.Images.Add("<k5>", My.Resources.icoFolderUp16x16)
            mImageList.Images.Add("<k6>", My.Resources.icoSortAscending16x16)
            mImageList.Images.Add("<k7>", My.Resources.icoSortDescending16x16)
        Else
            mImageList.Images.Add("<k1>", My.Resources.icoFolder32x32Closed)
            mImageList.Images.Add("<k2>", My.Resources.icoFolder32x32Opened)
            mImageList.Images.Add("<k3>", My.Resources.icoListviewItem32x32)
            mImageList.Images.Add("<k5>", My.Resources.icoFolderUp32x32)
            mImageList.Images.Add("<k6>", My.Resources.icoSortAscending32x32)
            mImageList.Images.Add("<k7>", My.Resources.icoSortDescending32x32)
        End If

        If Not chkUseDefaultIcons.Checked Then
            Dim lstrFile As String
            ' Six slots, one per key; mIcons index i picks lstrKeys(i), so more than six entries
            ' in mIcons throws.
            Dim lstrKeys(5) As String

            lstrKeys(0) = "<k1>"
            lstrKeys(1) = "<k2>"
            lstrKeys(2) = "<k3>"
            lstrKeys(3) = "<k5>"
            lstrKeys(4) = "<k6>"
            lstrKeys(5) = "<k7>"

            For i As Integer = 0 To mIcons.Count - 1
                ' Stored paths hold variables and are turned into real paths here. A missing file
                ' leaves that slot's built-in image in place.
                lstrFile = ConvertVariablePathToReal(mIcons.Item(i))
                If File.Exists(lstrFile) Then
                    ' The key already holds a built-in image, so it is removed before the custom
                    ' icon is added under the same key.
                    mImageList.Images.RemoveByKey(lstrKeys(i))
                    mImageList.Images.Add(lstrKeys(i), New Icon(lstrFile))
                End If
            Next
        End If
        ' Each Tag is the index into mIcons that tbClosedFolder_Click replaces when the user picks
        ' a file for that button.
        tbToolBar.ImageScalingSize = New System.Drawing.Size(CInt(parts(0)), CInt(parts(1)))
        tbToolBar.ImageList = mImageList
        tbClosedFolder.ImageKey = "<k1>"
        tbOpenedFolder.ImageKey = "<k2>"
        tbItem.ImageKey = "<k3>"
        tbGoUp.ImageKey = "<k5>"
        tbSortAscending.ImageKey = "<k6>"
        tbSortDescending.ImageKey = "<k7>"
        tbClosedFolder.Tag = 0
        tbOpenedFolder.Tag = 1
        tbItem.Tag = 2
        tbGoUp.Tag = 3
        tbSortAscending.Tag = 4
        tbSortDescending.Tag = 5
    End Sub

#End Region

#Region "cmdChangeFont_Click"

    Private Sub cmdChangeFont_Click(sender As System.Object, e As System.EventArgs) Handles cmdChangeFont.Click

        Dim dialog As New FontDialog
        ' The preview label holds the chosen font, and cmdOK_Click saves lblFontPreview.Font;
        ' Cancel leaves it unchanged.
        dialog.Font = lblFontPreview.Font
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            lblFontPreview.Font = dialog.Font
        End If

    End Sub

    Private Sub cmdChangeFont2_Click(sender As Object, e As EventArgs) Handles cmdChangeFont2.Click

        Dim dialog As New FontDialog
        ' Same as cmdChangeFont_Click, for the second font saved as MainFont2.
        dialog.Font = lblFontPreview2.Font
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            lblFontPreview2.Font = dialog.Font
        End If

    End Sub

#End Region

#Region "cmdOK_Click"

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click

        ' "0|-1" is exempt, so several hotkeys may share that value; any other repeated value is
        ' rejected. This check runs before anything is written to gSettings. Returning keeps the
        ' dialog open and skips the registry write and LoadNewOptions.
        If (mstrHotkey1 = mstrHotkey2 AndAlso mstrHotkey1 <> "0|-1") OrElse (mstrHotkey1 = mstrHotkey3 AndAlso mstrHotkey1 <> "0|-1") OrElse (mstrHotkey2 = mstrHotkey3 AndAlso mstrHotkey2 <> "0|-1") Then
            MessageBox.Show(Me, Language.GetText(905), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Each flag is written back as "1" or "0", the values Load tests for.
        gSettings.ShowTreeLines = If(chkShowTreeLines.Checked, "1", "0")
        gSettings.ShowTreeRootLines = If(chkShowTreeRootLines.Checked, "1", "0")
        gSettings.ShowListGridLines = If(chkShowListGridLines.Checked, "1", "0")

        gSettings.MainFont = ConvertFontToString(lblFontPreview.Font)
        gSettings.MainFont2 = ConvertFontToString(lblFontPreview2.Font)
        gSettings.ApplyTreeIndividualFonts = If(chkApplyTreeIndividualFonts.Checked, "1", "0")
        gSettings.ApplyListIndividualFonts = If(chkApplyListIndividualFonts.Checked, "1", "0")
        gSettings.ApplyTextIndividualFonts = If(chkApplyTextIndividualFonts.Checked, "1", "0")
        gSettings.ForeColor = CStr(lblForecolor.BackColor.ToArgb)
        gSettings.BackColor = CStr(lblBackcolor.BackColor.ToArgb)
        gSettings.ApplyTreeIndividualColors = If(chkApplyTreeIndividualColors.Checked, "1", "0")
        gSettings.ApplyListIndividualColors = If(chkApplyListIndividualColors.Checked, "1", "0")

        gSettings.ShowTreeIcons = If(chkShowTreeIcons.Checked, "1", "0")
        gSettings.ShowListIcons = If(chkShowListIcons.Checked, "1", "0")
        gSettings.ShowTreeIndividualIcons = If(chkShowTreeIndividualIconSettings.Checked, "1", "0")
        gSettings.ShowListIndividualIcons = If(chkShowListIndividualIconSettings.Checked, "1", "0")
        gSettings.UseDefaultIcons = If(chkUseDefaultIcons.Checked, "1", "0")
        ' Saved as the combo index, which Load reapplies through SelectedIndex.
        gSettings.IconSize = CStr(cboIconSize.SelectedIndex)

        gSettings.StartWithWindows = If(chkStartWithWindows.Checked, "1", "0")
        gSettings.MinimizeToSystemTray = If(chkMinimizeToSystemTray.Checked, "1", "0")
        gSettings.CaseSensitiveShortcut = If(chkCaseSensitiveShortcut.Checked, "1", "0")
        gSettings.LoadLastFile = If(chkLoadLastFile.Checked, "1", "0")
        gSettings.RecentFilesCount = updRecentFilesCount.Value.ToString
        gSettings.ReplaceShortcutDelay = updReplaceShortcutDelay.Value.ToString
        gSettings.Hotkey1 = mstrHotkey1
        gSettings.Hotkey2 = mstrHotkey2
        gSettings.Hotkey3 = mstrHotkey3
        ' Index 0 is the built-in English entry added by FillLanguagesList and is saved as an
        ' empty file name; other entries are bare file names in LanguageDefaultFolder.
        If lstLanguages.SelectedIndex = 0 Then
            gSettings.LanguageFile = String.Empty
        Else
            gSettings.LanguageFile = lstLanguages.SelectedItem.ToString
        End If

        ' mIcons is saved only when a toolbar pick or turning on default icons set the flag.
        If IconListChanged Then
            gSettings.SaveIconsList(mIcons)
        End If

        ' Must follow the assignments above, because WriteToRegistry reads
        ' gSettings.StartWithWindows.
        WriteToRegistry()
        frmMain.LoadNewOptions()

        ' Closing with OK lets the caller tell an accepted dialog from a cancelled one.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

#End Region

#Region "WriteToRegistry"

    ''' <summary>
    ''' Adds or removes this program's value under the current user's Run key so Windows starts it
    ''' at logon.
    ''' </summary>
    Private Sub WriteToRegistry()

        Dim rk As RegistryKey

        Try
            ' Opened writable. If the key cannot be opened, rk is Nothing and the next call throws
            ' into the Catch, which also skips rk.Close.
            rk = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            ' Deletion is guarded by GetValue because DeleteValue throws when the value does not
            ' exist.
            If gSettings.StartWithWindows = "0" Then
                If rk.GetValue(gSettings.RegistryStartupValueName) IsNot Nothing Then
                    rk.DeleteValue(gSettings.RegistryStartupValueName)
                End If
            Else
                ' The quoted executable path is followed by " /s". gstrApplicationFolder is joined
                ' without a separator, so it must end with one.
                rk.SetValue(gSettings.RegistryStartupValueName, """" & gstrApplicationFolder & My.Application.Info.AssemblyName & ".exe"" /s")
            End If
            rk.Close()

        Catch ex As Exception
            BuildErrorReport(Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace)
        End Try

    End Sub

#End Region

#Region "Forecolor_Click"

    ''' <summary>
    ''' Shared by both color labels: each label's BackColor is the color value itself, and
    ''' cmdOK_Click saves it with ToArgb.
    ''' </summary>
    Private Sub lblForecolor_Click(sender As Object, e As System.EventArgs) Handles lblForecolor.Click, lblBackcolor.Click

        Dim dialog As New ColorDialog
        Dim oLabel As Label

        oLabel = CType(sender, Label)
        dialog.Color = oLabel.BackColor
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            oLabel.BackColor = dialog.Color
        End If

    End Sub

#End Region

#Region "FillLanguagesList"

    Private Sub FillLanguagesList()

        Dim lstrFiles() As String

        ' Entry 0 always stands for the built-in language, so file entries start at index 1.
        lstLanguages.Items.Add("English (built-in)")
        lstLanguages.SelectedIndex = 0

        If Directory.Exists(gSettings.LanguageDefaultFolder) Then
            lstrFiles = Directory.GetFiles(gSettings.LanguageDefaultFolder, "*.lng")

            For i As Integer = 0 To lstrFiles.Length - 1
                lstLanguages.Items.Add(Path.GetFileName(lstrFiles(i)))
                ' Compared case-insensitively; file i sits at list index i + 1 because of the
                ' built-in entry. With no match, the built-in entry stays selected.
                If Path.GetFileName(lstrFiles(i)).ToLower = gSettings.LanguageFile.ToLower Then
                    lstLanguages.SelectedIndex = i + 1
                End If
            Next
        End If

    End Sub

#End Region

#Region "FillHotkeysList"

    Private Sub FillHotkeysList()

        ' The three entries map by index to mstrHotkey1, mstrHotkey2 and mstrHotkey3 in
        ' lstHotkeys_SelectedIndexChanged and BuildHotkey.
        lstHotkeys.Items.Add(Language.GetText(687))
        lstHotkeys.Items.Add(Language.GetText(688))
        lstHotkeys.Items.Add(Language.GetText(689))
        ' Index 0 means no key: cboKeysList_SelectedIndexChanged clears and disables the modifiers
        ' when it is chosen.
        cboKeysList.Items.Add("(None)")
        ' Key names must match the names SystemWideHotkey.GetKeyName returns and GetKeyCode
        ' accepts, because hotkeys round-trip through cboKeysList.Text.
        cboKeysList.Items.Add("A")
        cboKeysList.Items.Add("B")
        cboKeysList.Items.Add("C")
        cboKeysList.Items.Add("D")
        cboKeysList.Items.Add("E")
        cboKeysList.Items.Add("F")
        cboKeysList.Items.Add("G")
        cboKeysList.Items.Add("H")
        cboKeysList.Items.Add("I")
        cboKeysList.Items.Add("J")
        cboKeysList.Items.Add("K")
        cboKeysList.Items.Add("L")
        cboKeysList.Items.Add("M")
        cboKeysList.Items.Add("N")
        cboKeysList.Items.Add("O")
        cboKeysList.Items.Add("P")
        cboKeysList.Items.Add("Q")
        cboKeysList.Items.Add("R")
        cboKeysList.Items.Add("S")
        cboKeysList.Items.Add("T")
        cboKeysList.Items.Add("U")
        cboKeysList.Items.Add("V")
        cboKeysList.Items.Add("W")
        cboKeysList.Items.Add("X")
        cboKeysList.Items.Add("Y")
        cboKeysList.Items.Add("Z")
        cboKeysList.Items.Add(mstrSeparator)
        cboKeysList.Items.Add("0")
        cboKeysList.Items.Add("1")
        cboKeysList.Items.Add("2")
        cboKeysList.Items.Add("3")
        cboKeysList.Items.Add("4")
        cboKeysList.Items.Add("5")
        cboKeysList.Items.Add("6")
        cboKeysList.Items.Add("7")
        cboKeysList.Items.Add("8")
        cboKeysList.Items.Add("9")
        cboKeysList.Items.Add("Oem -")
        cboKeysList.Items.Add("Oem +")
        cboKeysList.Items.Add("NumPad 0")
        cboKeysList.Items.Add("NumPad 1")
        cboKeysList.Items.Add("NumPad 2")
        cboKeysList.Items.Add("NumPad 3")
        cboKeysList.Items.Add("NumPad 4")
        cboKeysList.Items.Add("NumPad 5")
        cboKeysList.Items.Add("NumPad 6")
        cboKeysList.Items.Add("NumPad 7")
        cboKeysList.Items.Add("NumPad 8")
        cboKeysList.Items.Add("NumPad 9")
        cboKeysList.Items.Add("NumPad *")
        cboKeysList.Items.Add("NumPad +")
        cboKeysList.Items.Add("NumPad -")
        cboKeysList.Items.Add("NumPad .")
        cboKeysList.Items.Add("NumPad /")
        cboKeysList.Items.Add(mstrSeparator)
        cboKeysList.Items.Add("F1")
        cboKeysList.Items.Add("F2")
        cboKeysList.Items.Add("F3")
        cboKeysList.Items.Add("F4")
        cboKeysList.Items.Add("F5")
        cboKeysList.Items.Add("F6")
        cboKeysList.Items.Add("F7")
        cboKeysList.Items.Add("F8")
        cboKeysList.Items.Add("F9")
        cboKeysList.Items.Add("F10")
        cboKeysList.Items.Add("F11")
        cboKeysList.Items.Add("F12")
        cboKeysList.Items.Add("F13")
        cboKeysList.Items.Add("F14")
        cboKeysList.Items.Add("F15")
        cboKeysList.Items.Add("F16")
        cboKeysList.Items.Add("F17")
        cboKeysList.Items.Add("F18")
        cboKeysList.Items.Add("F19")
        cboKeysList.Items.Add("F20")
        cboKeysList.Items.Add("F21")
        cboKeysList.Items.Add("F22")
        cboKeysList.Items.Add("F23")
        cboKeysList.Items.Add("F24")
        cboKeysList.Items.Add(mstrSeparator)
        cboKeysList.Items.Add("Oem ;:")
        cboKeysList.Items.Add("Oem ,")
        cboKeysList.Items.Add("Oem .")
        cboKeysList.Items.Add("Oem /?")
        cboKeysList.Items.Add("Oem `~")
        cboKeysList.Items.Add("Oem [{")
        cboKeysList.Items.Add("Oem \|")
        cboKeysList.Items.Add("Oem ]}")
        cboKeysList.Items.Add("Oem '")
        cboKeysList.Items.Add(mstrSeparator)
        cboKeysList.Items.Add("Backspace")
        cboKeysList.Items.Add("Enter")
        cboKeysList.Items.Add("Space")
        cboKeysList.Items.Add("Esc")
        cboKeysList.Items.Add("Tab")
        cboKeysList.Items.Add("Clear")
        cboKeysList.Items.Add("Scroll")
        cboKeysList.Items.Add("Pause")
        cboKeysList.Items.Add("Insert")
        cboKeysList.Items.Add("Delete")
        cboKeysList.Items.Add("Home")
        cboKeysList.Items.Add("End")
        cboKeysList.Items.Add("Page Up")
        cboKeysList.Items.Add("Page Down")
        cboKeysList.Items.Add("Left Arrow")
        cboKeysList.Items.Add("Up Arrow")
        cboKeysList.Items.Add("Right Arrow")
        cboKeysList.Items.Add("Down Arrow")
        cboKeysList.Items.Add(mstrSeparator)
        cboKeysList.Items.Add("Browser Back")
        cboKeysList.Items.Add("Browser Forward")
        cboKeysList.Items.Add("Browser Refresh")
        cboKeysList.Items.Add("Browser Stop")
        cboKeysList.Items.Add("Browser Search")
        cboKeysList.Items.Add("Browser Favorites")
        cboKeysList.Items.Add("Browser Home")
        cboKeysList.Items.Add("Volume Mute")
        cboKeysList.Items.Add("Volume Down")
        cboKeysList.Items.Add("Volume Up")
        cboKeysList.Items.Add("Media Next Track")
        cboKeysList.Items.Add("Media Previous Track")
        cboKeysList.Items.Add("Media Stop")
        cboKeysList.Items.Add("Media Play Pause")
        cboKeysList.Items.Add("Launch Mail")
        cboKeysList.Items.Add("Launch Media Select")
        cboKeysList.Items.Add("Launch App1")
        cboKeysList.Items.Add("Launch App2")

    End Sub

#End Region

#Region "lstHotkeys_SelectedIndexChanged"

    Private Sub lstHotkeys_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstHotkeys.SelectedIndexChanged

        ' Index -1 (no selection) matches no case and shows nothing.
        Select Case lstHotkeys.SelectedIndex
            Case 0
                ShowHotkey(mstrHotkey1)
            Case 1
                ShowHotkey(mstrHotkey2)
            Case 2
                ShowHotkey(mstrHotkey3)
        End Select

    End Sub

#End Region

#Region "ShowHotkey"

    Private Sub ShowHotkey(ByVal strHotkey As String)

        Dim intModifiers As Integer
        Dim intKeyCode As Integer

        ' The string must hold a "|". Without one, IndexOf returns -1 and Substring(0, -1) throws.
        ' For "6|k", intModifiers is 6 (Ctrl 2 + Shift 4) and intKeyCode is the key code k.
        intModifiers = CInt(strHotkey.Substring(0, strHotkey.IndexOf("|"c)))
        intKeyCode = CInt(strHotkey.Substring(strHotkey.IndexOf("|"c) + 1))

        ' Setting Text selects the item and raises cboKeysList_SelectedIndexChanged, which
        ' rebuilds the field from the old modifier boxes. Each assignment below raises
        ' chkCtrl_CheckedChanged and rebuilds it again, so the field ends up matching the final
        ' controls.
        cboKeysList.Text = SystemWideHotkey.GetKeyName(intKeyCode)
        ' And keeps only that flag's bit, and any nonzero result converts to True.
        chkAlt.Checked = CBool(intModifiers And SystemWideHotkey.Modifiers.Alt)
        chkCtrl.Checked = CBool(intModifiers And SystemWideHotkey.Modifiers.Control)
        chkShift.Checked = CBool(intModifiers And SystemWideHotkey.Modifiers.Shift)
        chkWin.Checked = CBool(intModifiers And SystemWideHotkey.Modifiers.Win)

    End Sub

#End Region

#Region "BuildHotkey"

    ''' <summary>
    ''' Encodes the current controls into the hotkey field chosen by intIndex; an index other than 0
    ''' to 2 matches no case and changes nothing.
    ''' </summary>
    Private Sub BuildHotkey(ByVal intIndex As Integer)

        Dim intModifiers As Integer = 0

        ' Adding the flags equals OR-ing them as long as each flag is a distinct bit and is added
        ' at most once, as here.
        intModifiers += If(chkAlt.Checked, SystemWideHotkey.Modifiers.Alt, 0)
        intModifiers += If(chkCtrl.Checked, SystemWideHotkey.Modifiers.Control, 0)
        intModifiers += If(chkShift.Checked, SystemWideHotkey.Modifiers.Shift, 0)
        intModifiers += If(chkWin.Checked, SystemWideHotkey.Modifiers.Win, 0)

        Select Case intIndex
            Case 0
                mstrHotkey1 = CStr(intModifiers) & "|" & CStr(SystemWideHotkey.GetKeyCode(cboKeysList.Text))
            Case 1
                mstrHotkey2 = CStr(intModifiers) & "|" & CStr(SystemWideHotkey.GetKeyCode(cboKeysList.Text))
            Case 2
                mstrHotkey3 = CStr(intModifiers) & "|" & CStr(SystemWideHotkey.GetKeyCode(cboKeysList.Text))
        End Select

    End Sub

#End Region

#Region "chkCtrl_CheckedChanged"

    Private Sub chkCtrl_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCtrl.CheckedChanged, chkShift.CheckedChanged, chkAlt.CheckedChanged, chkWin.CheckedChanged

        ' Skipped while cboKeysList_SelectedIndexChanged clears the boxes, since that handler
        ' builds once at its end.
        If Not mblnChangedByCode Then
            BuildHotkey(lstHotkeys.SelectedIndex)
        End If

    End Sub

#End Region

#Region "cboKeysList_SelectedIndexChanged"

    Private Sub cboKeysList_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboKeysList.SelectedIndexChanged

        ' Index 0 is "(None)", so the modifiers are cleared and disabled under mblnChangedByCode;
        ' otherwise each Unchecked assignment would trigger its own rebuild.
        If cboKeysList.SelectedIndex = 0 Then
            mblnChangedByCode = True
            chkCtrl.CheckState = CheckState.Unchecked
            chkShift.CheckState = CheckState.Unchecked
            chkAlt.CheckState = CheckState.Unchecked
            chkWin.CheckState = CheckState.Unchecked
            chkCtrl.Enabled = False
            chkShift.Enabled = False
            chkAlt.Enabled = False
            chkWin.Enabled = False
            mblnChangedByCode = False
        Else
            chkCtrl.Enabled = True
            chkShift.Enabled = True
            chkAlt.Enabled = True
            chkWin.Enabled = True
            ' Skipping a divider moves to the next item, which re-enters this handler for that
            ' key. E.g. the divider at index 27 moves to "0" at index 28.
            If cboKeysList.Text = mstrSeparator Then
                cboKeysList.SelectedIndex += 1
            End If
        End If
        ' Runs in every branch, so the field always reflects the final key and modifiers.
        BuildHotkey(lstHotkeys.SelectedIndex)

    End Sub

#End Region

#Region "chkUseDefaultIcons_CheckedChanged"

    Private Sub chkUseDefaultIcons_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseDefaultIcons.CheckedChanged

        ' Turning default icons on marks the list as changed so OK saves mIcons as just reloaded
        ' from gSettings; turning them off clears the flag.
        IconListChanged = chkUseDefaultIcons.Checked
        LoadIconSettings()
        tbToolBar.Enabled = Not chkUseDefaultIcons.Checked

    End Sub

#End Region

#Region "tb..Click"

    ''' <summary>
    ''' Shared by all six toolbar buttons; the sender's Tag, 0 to 5, picks the mIcons slot to
    ''' replace.
    ''' </summary>
    Private Sub tbClosedFolder_Click(sender As Object, e As EventArgs) _
        Handles tbClosedFolder.Click, tbOpenedFolder.Click, tbItem.Click,
                tbGoUp.Click, tbSortAscending.Click, tbSortDescending.Click

        Dim dialog As New OpenFileDialog
        Dim MyToolbutton As ToolStripButton
        Dim MyIcon As Icon

        dialog.Filter = "Icon files (*.ico)|*.ico"
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            MyToolbutton = CType(sender, ToolStripButton)
            Try
                MyIcon = New Icon(dialog.FileName)
                ' The bitmap is set on the button directly, so mImageList keeps its old image
                ' until the next LoadIconSettings. ToBitmap returns a separate bitmap, so the icon
                ' can be disposed.
                MyToolbutton.Image = MyIcon.ToBitmap
                MyIcon.Dispose()
                ' Stored in variable form, which LoadIconSettings turns back into a real path with
                ' ConvertVariablePathToReal.
                mIcons(CInt(MyToolbutton.Tag)) = ConvertRealPathToVariable(dialog.FileName)
                IconListChanged = True
            Catch ex As Exception
                MessageBox.Show(Me, Language.GetText(921), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

#End Region

#Region "chkShowTreeIcons_CheckedChanged"

    Private Sub chkShowTreeIcons_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowTreeIcons.CheckedChanged

        ' The individual-icon option only applies when tree icons are shown.
        chkShowTreeIndividualIconSettings.Enabled = chkShowTreeIcons.Checked
        SetIconOptions()

    End Sub

#End Region

#Region "chkShowListIcons_CheckedChanged"

    Private Sub chkShowListIcons_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowListIcons.CheckedChanged

        ' The individual-icon option only applies when list icons are shown.
        chkShowListIndividualIconSettings.Enabled = chkShowListIcons.Checked
        SetIconOptions()

    End Sub

#End Region

#Region "cboIconSize_SelectedIndexChanged"

    Private Sub cboIconSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIconSize.SelectedIndexChanged

        ' Rebuilds the images at the new size; mIcons is reloaded from gSettings as part of it.
        LoadIconSettings()

    End Sub

#End Region

    ''' <summary>
    ''' Icon size and default-icon choices are enabled when at least one of tree or list icons is
    ''' shown; the toolbar also requires custom icons.
    ''' </summary>
    Private Sub SetIconOptions()

        Dim lblnValue As Boolean

        ' And on two Booleans evaluates both sides; the result is False only when both boxes are
        ' unchecked.
        lblnValue = Not (chkShowTreeIcons.CheckState = CheckState.Unchecked And
                         chkShowListIcons.CheckState = CheckState.Unchecked)

        chkUseDefaultIcons.Enabled = lblnValue
        cboIconSize.Enabled = lblnValue
        tbToolBar.Enabled = lblnValue AndAlso Not chkUseDefaultIcons.Checked

    End Sub
End Class
