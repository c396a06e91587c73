' Handles the main window's lifecycle, list, tree and text-box events, and the file, password and
' folder commands for a document shown as a folder tree (tvTreeView1), a list of the current
' folder's entries (lvListView1) and the selected entry's text (txtDescription). Edits follow one
' path: a dialog is filled from the XML node with GetXmlValue, and on OK the values are written
' back with SetXmlValue and then copied into the tree node or list row by hand, so the controls
' match the stored data. String flags in gSettings, compared with "0", decide whether icons,
' individual colors and fonts are applied. Startup runs Load (settings, command line, file name),
' then Shown (window size, OpenFile). A close request either hides the window to the tray or, when
' it is a real close, asks FileChangesSaved first.
Imports System.Collections.ObjectModel
Imports System.Xml


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Edits a folder's title, colors, font and both icons through frmAddFolder. The tree node is
    ''' found from the XML node, so both stay linked. Icon paths are stored in variable form but
    ''' given to the dialog in real form. On OK each value is written back to the XML and the node's
    ''' text, icon keys, colors and font are refreshed. The list row for the folder is refreshed
    ''' too, if the current list shows it.
    ''' </summary>
    Private Sub RenameFolder(ByVal xNode As XmlNode)
        Dim tvnNode As TreeNode

        tvnNode = tvTreeView1.GetLinkedTreeNode(xNode)

        Dim dlgAddFolder As New frmAddFolder
        dlgAddFolder.Tag = "404"
        dlgAddFolder.txtTitle.Text = tvnNode.Text

        ' Both icon paths are turned into real paths for the dialog; on OK the dialog's real paths
        ' are turned back into variable form before storing.
        dlgAddFolder.InitOptions(tvTreeView1.GetXmlValue(xNode, mcXmlData.ForeColor), _
            tvTreeView1.GetXmlValue(xNode, mcXmlData.BackColor), tvTreeView1.GetXmlValue(xNode, mcXmlData.Font), _
            cFunc.ConvertVariablePathToReal(tvTreeView1.GetXmlValue(xNode, mcXmlData.Icon1)), _
            cFunc.ConvertVariablePathToReal(tvTreeView1.GetXmlValue(xNode, mcXmlData.Icon2))) ' set values for the ForeColor, Folder Icon Close, Folder Icon Open...

        ' TopMost is copied so the modal dialog stays in front of a main window that is set to
        ' stay on top.
        dlgAddFolder.TopMost = Me.TopMost

        If dlgAddFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The node text and the stored Title are set separately and nothing re-reads the title
            ' from the XML here, so dropping either line leaves them out of step.
            tvnNode.Text = dlgAddFolder.txtTitle.Text
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Title, dlgAddFolder.txtTitle.Text)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.ForeColor, dlgAddFolder.ForeColorField)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.BackColor, dlgAddFolder.BackColorField)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Font, dlgAddFolder.FontField)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Icon1, cFunc.ConvertRealPathToVariable(dlgAddFolder.IconField1))
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Icon2, cFunc.ConvertRealPathToVariable(dlgAddFolder.IconField2))

            ' Icons change only when tree icons are on. With shared icons every folder gets the
            ' same two keys. With individual icons, LoadIcon gets the dialog's real path and the
            ' matching shared key, and its result becomes the node's key.
            If gSettings.ShowTreeIcons <> "0" Then ' show tree icons and separate icons distinguishing the treenode state (collapsed/expanded)
                If gSettings.ShowTreeIndividualIcons = "0" Then ' show tree icons and use separate icons distinguishing the treenode state (collapsed/expanded)
                    tvnNode.ImageKey = "<k1>" ' icon for the collapsed state
                    tvnNode.SelectedImageKey = "<k2>" ' icon for the expanded state
                Else ' show individual icons
                    tvnNode.ImageKey = LoadIcon(dlgAddFolder.IconField1, "<k1>") ' icon for the collapsed state
                    tvnNode.SelectedImageKey = LoadIcon(dlgAddFolder.IconField2, "<k2>") ' icon for the expanded state
                End If
            End If

            ' next two lines must be placed before the treenode/listviewitem refreshing, otherwise these changes wont be reflected
            SetNodeColorAndFont(tvnNode)
            ' This call copies text, colors and font from the tree node, so it must follow
            ' SetNodeColorAndFont, which sets them on that node.
            SetFolderItemColorAndFont(tvnNode)
        End If

        dlgAddFolder.Close()
    End Sub
    ''' <summary>
    ''' Edits the selected list entry with frmAddItem. The title and shortcut come from the list
    ''' row, where column 1 holds the shortcut. The text comes from the text box and all other
    ''' values from the XML node in the row's Tag. A selected row must exist, because SelectedItem
    ''' is used without a check.
    ''' </summary>
    Private Sub RenameItem()
        Dim dlgAddItem As frmAddItem
        Dim xNode As XmlNode
        Dim strShortcut As String ' a copy of the new shortcut value

        dlgAddItem = New frmAddItem()

        xNode = CType(lvListView1.SelectedItem.Tag, XmlNode)

        dlgAddItem.txtTitle.SetText(lvListView1.SelectedItem.Text)
        dlgAddItem.txtShortcut.SetText(lvListView1.SelectedItem.SubItems(1).Text)

        ' The description is taken from the text box rather than the node.
        ' txtDescription_TextChanged writes every edit of the box into the selected node, so both
        ' hold the same text.
        dlgAddItem.txtDescription.SetText(txtDescription.Text)
        dlgAddItem.FillControlKeysList(tvTreeView1.GetXmlValue(xNode, mcXmlData.MovementKeys))

        ' Unlike folders, items carry a second font (Font2) for the description text and only one
        ' icon, so InitOptions gets Font2 where the folder dialog gets the second icon.
        dlgAddItem.InitOptions(tvTreeView1.GetXmlValue(xNode, mcXmlData.ForeColor), _
            tvTreeView1.GetXmlValue(xNode, mcXmlData.BackColor), tvTreeView1.GetXmlValue(xNode, mcXmlData.Font), _
            tvTreeView1.GetXmlValue(xNode, mcXmlData.Font2), cFunc.ConvertVariablePathToReal(tvTreeView1.GetXmlValue(xNode, mcXmlData.Icon1))) ' pass the icon shown in the listview

        dlgAddItem.Tag = "402"

        dlgAddItem.TopMost = Me.TopMost

        If dlgAddItem.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The shortcut is checked by IsShortcutExist against the node being edited. When it
            ' reports a clash, the shortcut is stored and shown as empty while the rest of the
            ' edit is still saved. For example, entering a shortcut that clashes saves the item
            ' with a blank shortcut column.
            strShortcut = dlgAddItem.txtShortcut.Text

            If IsShortcutExist(strShortcut, xNode) Then
                strShortcut = String.Empty
            End If

            ' the new user changes
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Title, dlgAddItem.txtTitle.Text)
            ' The cleared value from the clash check is what gets stored, not the dialog's text.
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Shortcut, strShortcut)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Text, dlgAddItem.txtDescription.Text)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.MovementKeys, dlgAddItem.ControlKeysField)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.ForeColor, dlgAddItem.ForeColorField)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.BackColor, dlgAddItem.BackColorField)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Font, dlgAddItem.FontField)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Font2, dlgAddItem.Font2Field)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Icon1, cFunc.ConvertRealPathToVariable(dlgAddItem.IconField1))

            ' must conform with the settings passed to dlgAddItem
            lvListView1.SelectedItem.Text = dlgAddItem.txtTitle.Text
            ' The row is updated from the dialog rather than re-read from the XML. The color
            ' swatch labels' BackColor values and the font preview's Font are taken as the chosen
            ' colors and font.
            lvListView1.SelectedItem.SubItems(1).Text = strShortcut
            txtDescription.Text = dlgAddItem.txtDescription.Text
            lvListView1.SelectedItem.ForeColor = dlgAddItem.lblForeColor.BackColor
            lvListView1.SelectedItem.BackColor = dlgAddItem.lblBackColor.BackColor
            lvListView1.SelectedItem.Font = dlgAddItem.lblFontPreview.Font ' gives us the text Font
            ' SetTextFont falls back to the main text font when Font2 is empty or individual text
            ' fonts are off.
            SetTextFont(dlgAddItem.Font2Field) ' set the font for the text box

            ' Only ImageKey is set, since a list row has no separate expanded-state image as tree
            ' nodes do.
            If gSettings.ShowListIcons <> "0" Then ' show list icons and separate icons distinguishing the treenode state (collapsed/expanded)
                If gSettings.ShowListIndividualIcons = "0" Then ' show tree icons and use separate icons distinguishing the treenode state (collapsed/expanded)
                    lvListView1.SelectedItem.ImageKey = "<k3>" ' icon for the collapsed state
                Else ' show individual icons
                    lvListView1.SelectedItem.ImageKey = LoadIcon(dlgAddItem.IconField1, "<k3>") ' icon for the collapsed state
                End If

            End If

        End If

        dlgAddItem.Close()
    End Sub
    ''' <summary>
    ''' Applies a node's stored colors only when individual tree colors are on, but applies a stored
    ''' font whenever one exists. Colors are stored as signed decimal ARGB integers; for example
    ''' "-65536" is 0xFFFF0000, which FromArgb turns into opaque red. An empty value leaves the
    ''' node's current color or font as it is rather than resetting it.
    ''' </summary>
    Private Sub SetNodeColorAndFont(ByVal tvnNode As TreeNode)
        Dim strTemp As String
        Dim xNode As XmlNode

        xNode = CType(tvnNode.Tag, XmlNode)

        If gSettings.ApplyTreeIndividualColors <> "0" Then
            Dim strForeColor, strBackColor As String

            strForeColor = tvTreeView1.GetXmlValue(xNode, mcXmlData.ForeColor)
            strBackColor = tvTreeView1.GetXmlValue(xNode, mcXmlData.BackColor)


            If strForeColor <> String.Empty Then
                tvnNode.ForeColor = Color.FromArgb(CInt(strForeColor))
            End If

            If strBackColor <> String.Empty Then
                tvnNode.BackColor = Color.FromArgb(CInt(strBackColor))
            End If

        End If

        strTemp = tvTreeView1.GetXmlValue(xNode, mcXmlData.Font)
        If strTemp <> String.Empty Then
            tvnNode.NodeFont = cFunc.ConvertStringToFont(strTemp)
        End If

    End Sub
    ''' <summary>
    ''' The list can hold a folder's row keyed by the tree node's Name. Items(key) returns Nothing
    ''' when the folder is not in the current list, and then nothing happens. Text, colors and font
    ''' are copied without checking any setting, so the row shows whatever SetNodeColorAndFont left
    ''' on the node.
    ''' </summary>
    Private Sub SetFolderItemColorAndFont(ByVal tvnNode As TreeNode)
        Dim lvItem As ListViewItem

        lvItem = lvListView1.Items(tvnNode.Name)

        If lvItem IsNot Nothing Then
            lvItem.Text = tvnNode.Text
            lvItem.ForeColor = tvnNode.ForeColor
            lvItem.BackColor = tvnNode.BackColor
            lvItem.Font = tvnNode.NodeFont
        End If

    End Sub
    ''' <summary>
    ''' Counts the list rows and leaves out a "go to parent" row, which is looked for only in
    ''' position 0. Text 321 is used for counts 0 and 1 and text 322 for larger counts. For example,
    ''' three rows with a parent row first give a count of 2 and an offset of 1, so text 322 is
    ''' shown with "2" filled in.
    ''' </summary>
    Private Sub ShowItemsCount()
        Dim intCount As Integer
        Dim intOffset As Integer

        intCount = lvListView1.Items.Count
        intOffset = 0

        If intCount > 0 Then
            If mcXmlData.IsGoToParenItem(lvListView1.Items(0)) Then intCount -= 1
            If intCount > 1 Then intOffset = 1 ' 05.Feb.2013 - was done to solve the bug 1 item selected but displayed as 2 items selected instead
        End If

        sbpItemsCount.Text = ReplaceNumericVariable(GetText(321 + intOffset), CStr(intCount))
    End Sub
    ''' <summary>
    ''' When tree and list icons are both off, both image lists are detached and the default list is
    ''' not rebuilt. Otherwise the default list is rebuilt at the configured size. The tree uses it
    ''' only when tree icons are on, and then loads per-node icons from Icon1/Icon2 if individual
    ''' icons are on. The list shares the tree's DefaultImageList, so list rows and tree nodes use
    ''' the same keys. A sorted list is sorted again at the end.
    ''' </summary>
    Private Sub UpdateIcons()

        If gSettings.ShowTreeIcons = "0" AndAlso gSettings.ShowListIcons = "0" Then
            tvTreeView1.ImageList = Nothing
            lvListView1.SmallImageList = Nothing
        Else
            tvTreeView1.ResizeDefaultImageList(CInt(gSettings.IconSize) _
                , CBool(gSettings.UseDefaultIcons), gSettings.GetIcons)

            If gSettings.ShowTreeIcons = "0" Then
                tvTreeView1.ImageList = Nothing
            Else ' if we show icons then we have for sure a DefaultImageList

                tvTreeView1.ImageList = tvTreeView1.DefaultImageList
                If gSettings.ShowTreeIndividualIcons <> "0" Then ' showing individual icons
                    tvTreeView1.LoadIcons(mcXmlData.Icon1, mcXmlData.Icon2)
                End If
            End If

            If gSettings.ShowListIcons = "0" Then
                lvListView1.SmallImageList = Nothing
            Else
                lvListView1.SmallImageList = tvTreeView1.DefaultImageList
            End If

            If mnuViewSortedList.Checked Then
                lvListView1.SortColumn(lvListView1.SortInfo)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Uses the given per-item font only when it is not empty and individual text fonts are on;
    ''' otherwise the font comes from MainFont2. Because of this, an empty string never reaches
    ''' ConvertStringToFont from here.
    ''' </summary>
    Private Sub SetTextFont(ByVal strFont As String)
        If strFont = String.Empty OrElse gSettings.ApplyTextIndividualFonts = "0" Then
            txtDescription.Font = cFunc.ConvertStringToFont(gSettings.MainFont2)
        Else
            txtDescription.Font = cFunc.ConvertStringToFont(strFont) ' gives us the text Font
        End If
    End Sub
    ''' <summary>
    ''' Restores the saved bounds, window state and splitter positions, then sets Opacity to 1,
    ''' undoing the 0 set in frmMain_Load, so the window appears only once it is in place.
    ''' </summary>
    Private Sub SetFormSize()
        gSettings.ReadFormRectangle(Me)
        ' A start minimized by /m stays minimized; the saved state is never Minimized.
        If Me.WindowState <> FormWindowState.Minimized Then gSettings.ReadFormWindowState(Me)

        ' A stored splitter value that is not a number, or is rejected by the container, throws
        ' and is ignored, leaving the designer's distance. If Split1 fails, Split2 is skipped as
        ' well, because both sit in the same Try.
        Try
            SplitContainer1.SplitterDistance = CInt(gSettings.Split1)
            SplitContainer2.SplitterDistance = CInt(gSettings.Split2)

        Catch ex As Exception
            ' as the splitContainer values were modified, when and while resizing the window
        End Try

        Me.Opacity = 1
    End Sub
    ''' <summary>
    ''' Rebuilds the icons before NewFile creates the root node, which gets text 331 as its title.
    ''' After that only Set Password is offered. Clearing the command-line flag lets a later
    ''' SaveFile update LastFile again.
    ''' </summary>
    Private Sub CreateNewDocument()

        UpdateIcons()

        txtDescription.Text = String.Empty

        tvTreeView1.NewFile(mcXmlData.Root, GetText(331))

        mnuFileChangePassword.Visible = False
        mnuFileSetPassword.Visible = True

        mblnFileLoadedViaCommandLine = False

        SetMeTitle()
    End Sub


    ''' <summary>
    ''' Reads the file into the tree with the given password as a side effect, and returns True only
    ''' when ReadFile does not throw. A wrong-password or corrupted-file Rijndael error shows text
    ''' 910 or 911 and returns False, the function's default. Other Rijndael codes return False with
    ''' no message. Other exception types are not caught here and reach the caller.
    ''' </summary>
    Private Function IsValidPassword(ByVal strFileName As String, ByVal strPassword As String) As Boolean

        Try
            tvTreeView1.ResizeDefaultImageList(CInt(gSettings.IconSize) _
                , CBool(gSettings.UseDefaultIcons), gSettings.GetIcons)

            tvTreeView1.ReadFile(strFileName, strPassword, XmlTreeView.EncryptionType.Binary)
            IsValidPassword = True

        Catch ex As Rijndael.RijndaelException
            If ex.Code = Rijndael.ErrorCode.WrongPassword Then
                MessageBox.Show(Me, GetText(910), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf ex.Code = Rijndael.ErrorCode.CorruptedFile Then
                MessageBox.Show(Me, ReplaceStringVariable(GetText(911), strFileName), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Function
    ''' <summary>
    ''' An empty name means Save As. The dialog starts with the current file's name without its
    ''' extension, or NewFileName for a document never saved. Cancelling leaves the name empty, so
    ''' nothing is written and the function returns False. After a write the name joins the recent
    ''' list and, unless the file came from the command line, becomes LastFile when that option is
    ''' on.
    ''' </summary>
    Private Function SaveFile(ByVal strFileName As String, ByVal strPassword As String) As Boolean
        Dim dlgSaveFileDialog1 As SaveFileDialog

        If strFileName = String.Empty Then
            dlgSaveFileDialog1 = New SaveFileDialog()

            If tvTreeView1.FileName = String.Empty Then
                dlgSaveFileDialog1.FileName = gSettings.NewFileName
            Else
                dlgSaveFileDialog1.FileName = System.IO.Path.GetFileNameWithoutExtension(tvTreeView1.FileName)
            End If

            dlgSaveFileDialog1.Filter = gSettings.SaveFileDialogFilter

            If dlgSaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strFileName = dlgSaveFileDialog1.FileName
            End If
        End If

        ' The return value also serves as the flag for whether to write at all.
        SaveFile = strFileName <> String.Empty

        If SaveFile Then
            Me.Cursor = Cursors.WaitCursor

            Try
                tvTreeView1.SaveAs(strFileName, strPassword, XmlTreeView.EncryptionType.Binary)

                If mRecentFiles IsNot Nothing Then
                    mRecentFiles.Add(strFileName)
                End If

                ' both LastFile and the CurrentPassword are not updated if a file is opened via command-line
                If gSettings.LoadLastFile <> "0" AndAlso Not mblnFileLoadedViaCommandLine Then
                    ' LastFile is read from the tree after SaveAs, not from strFileName.
                    gSettings.LastFile = tvTreeView1.FileName
                End If

                SetMeTitle()
            Catch ex As IO.IOException
                ' Only an IOException is caught: it shows text 920 with the file name and turns
                ' the result into False.
                MessageBox.Show(Me, ReplaceStringVariable(GetText(920), strFileName), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                SaveFile = False
            End Try
        End If

        ' The cursor is reset on every path, including a cancelled dialog where no wait cursor was
        ' set.
        Me.Cursor = Cursors.Default

    End Function

    ''' <summary>
    ''' Settings are read first, because the argument loop and the LastFile fallback use gSettings.
    ''' The form is made transparent and moved far off screen here. SetFormSize, called from Shown,
    ''' later places it and sets Opacity back to 1.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        InitProgramSettings()

        Me.Opacity = 0
        Me.Left = -200000
        Me.Top = -200000

        Dim objCommandArgs As ReadOnlyCollection(Of String)

        objCommandArgs = My.Application.CommandLineArgs

        ' "/s" asks for tray start, "/m" for a minimized start, and "/p=" carries a password whose
        ' case is kept because Substring works on the original argument. Any other argument counts
        ' as a file path, and is used only if the file exists once its variables are turned into a
        ' real path. Later arguments override earlier ones; for example, with two existing files
        ' the last one is used.
        For intIndex As Integer = 0 To objCommandArgs.Count - 1 ' evaluate the command-line arguments
            If objCommandArgs(intIndex).Trim.ToLower = "/s" Then
                mblnRunOnSystemTray = True
            ElseIf objCommandArgs(intIndex).Trim.ToLower = "/m" Then
                Me.WindowState = Windows.Forms.FormWindowState.Minimized
            ElseIf objCommandArgs(intIndex).Trim.ToLower.StartsWith("/p=") Then
                tvTreeView1.Password = objCommandArgs(intIndex).Substring(3)
            Else
                If IO.File.Exists(cFunc.ConvertVariablePathToReal(objCommandArgs(intIndex))) Then
                    tvTreeView1.FileName = cFunc.ConvertVariablePathToReal(objCommandArgs(intIndex))
                    mblnFileLoadedViaCommandLine = True
                End If
            End If
        Next

        ' When no file came from the command line, the LastFile setting is used if enabled, and
        ' any /p= password is dropped, so it is never applied to LastFile.
        If tvTreeView1.FileName = String.Empty Then ' try to load the LastFile
            If gSettings.LoadLastFile <> "0" Then
                tvTreeView1.FileName = gSettings.LastFile
            End If
            tvTreeView1.Password = String.Empty
        End If

        SetMeTitle()
    End Sub
    ''' <summary>
    ''' In tray mode the form is hidden before SetFormSize, and OpenFile runs only when there is a
    ''' file name. In normal mode OpenFile is called even with an empty name. Both startup paths
    ''' pass True as the fourth argument, while drops, the Open command and recent files pass False.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown

        If mblnRunOnSystemTray Then ' hide the program if started from the startup programs list of MS Windows
            Me.Hide()

            SetFormSize()
            If tvTreeView1.FileName <> String.Empty Then
                OpenFile(tvTreeView1.FileName, False, tvTreeView1.Password, True)
            End If

        Else ' not running on system tray as requested by the user
            SetFormSize()
            OpenFile(tvTreeView1.FileName, False, tvTreeView1.Password, True)
        End If

        If mnuViewSortedList.Checked Then
            lvListView1.SortColumn(lvListView1.SortInfo)
        End If

        ' donation
        mnuHelpDonate.Visible = gSettings.SN <> gSettings.SNG

    End Sub
    ''' <summary>
    ''' With tray minimizing off, every close is treated as a real close. A real close is cancelled
    ''' when FileChangesSaved returns False. Any other close is turned into hiding the form. The
    ''' current window state is kept in mWindowState unless the window is minimized.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If gSettings.MinimizeToSystemTray = "0" Then mblnClosedByMenuCommand = True ' ensures closing of the application by preventing the program from going to the system-tray, when the option from going to the system-tray is disabled
        If mblnClosedByMenuCommand Then
            If Not FileChangesSaved() Then e.Cancel = True
        Else
            If Me.WindowState <> FormWindowState.Minimized Then
                mWindowState = Me.WindowState ' saving the current window state, because upon returning back from the system-tray to the program window in specific cases the window displays as maximized (maybe a bug in Vb.Net), although it was not initliazed as maximized (as seems)
            End If
            Me.Hide()

            e.Cancel = True ' don't allow the form to close, just minimize the program window to the system-tray
        End If
    End Sub
    ''' <summary>
    ''' Hotkeys are unregistered and settings are saved only once the form has really closed, which
    ''' FormClosing allows only for a real close.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        UnRegisterHotkeys()
        SaveProgramSettings()
        ' The tray icon goes with the window, not later in a finalizer.
        NotifyIcon1.Visible = False
        NotifyIcon1.Dispose()
    End Sub

    ' ********************************************************************************************************************************************************************
    Private Sub lvListView1_FileDrop(strFileName As String) Handles lvListView1.FileDrop
        ' open the file from disk, which has been drag and dropped to the list-view control
        OpenFile(strFileName, True, String.Empty, False)
    End Sub
    ''' <summary>
    ''' Enter or Space sends the selected entry. SendText gets True when Shift is held or Always
    ''' Visible is checked. SuppressKeyPress keeps the list from also handling the key. Unlike the
    ''' mouse handlers, this one does not check for a selected row.
    ''' </summary>
    Private Sub lvListView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvListView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Space
                SendText(e.Shift OrElse mnuViewAlwaysVisible.Checked)
                e.SuppressKeyPress = True
        End Select
    End Sub
    ''' <summary>
    ''' The middle button passes the opposite of Always Visible, while a double-click passes it
    ''' unchanged, so the two gestures give SendText opposite arguments.
    ''' </summary>
    Private Sub lvListView1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvListView1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            If lvListView1.SelectedItem IsNot Nothing Then
                SendText(Not mnuViewAlwaysVisible.Checked)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A double-click on empty space leaves no selection, and nothing is sent.
    ''' </summary>
    Private Sub lvListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvListView1.MouseDoubleClick
        If lvListView1.SelectedItem IsNot Nothing Then
            SendText(mnuViewAlwaysVisible.Checked)
        End If
    End Sub
    ''' <summary>
    ''' Loads the selected row's text into the text box, updates the count and enables Repeat. A
    ''' parent row has no text of its own, so the box is emptied, locked and given the list's
    ''' background. Any other row sets the font before the text and unlocks the box.
    ''' </summary>
    Private Sub lvListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvListView1.SelectedIndexChanged

        If lvListView1.SelectedItems.Count > 0 Then
            ' getting the description text
            If mcXmlData.IsGoToParenItem(lvListView1.SelectedItem) Then
                ' The empty text is set before ReadOnly, while the box can still be changed.
                txtDescription.SetText(String.Empty)
                txtDescription.ReadOnly = True
                txtDescription.BackColor = lvListView1.BackColor
            Else
                SetTextFont(tvTreeView1.GetXmlValue(CType(lvListView1.SelectedItem.Tag, XmlNode), mcXmlData.Font2)) ' set the font for the text box
                txtDescription.SetText(tvTreeView1.GetXmlValue(CType(lvListView1.SelectedItem.Tag, XmlNode), mcXmlData.Text))
                txtDescription.ReadOnly = False
            End If

            ShowItemsCount()
        End If

        ' enable/disable the repeat button
        mnuEditRepeat.Enabled = False ' disable first then reanable 
        Dim xNode As XmlNode

        ' The ?. operator yields Nothing when no row is selected, so Repeat stays disabled then.
        ' It is enabled only for item rows, not folders or the parent row. The context-menu entry
        ' copies the menu's state.
        xNode = CType(lvListView1.SelectedItem?.Tag, XmlNode)

        If xNode IsNot Nothing Then
            If mcXmlData.IsItemElement(lvListView1.SelectedItem) Then
                mnuEditRepeat.Enabled = True
            End If
        End If

        mnuXmlListViewContextRepeat.Enabled = mnuEditRepeat.Enabled

    End Sub

    ' ********************************************************************************************************************************************************************
    Private Sub tvTreeView1_AfterShowingData() Handles tvTreeView1.AfterShowingData
        ' Styles every row after the tree fills the list with a folder's contents. BeginUpdate and
        ' EndUpdate hold back repainting for the whole loop. Colors and fonts are applied only
        ' when their list settings are on and a value is stored. With shared icons each row gets
        ' the key for its kind: item, folder or other, such as the parent row.
        Me.Cursor = Cursors.WaitCursor

        Dim strTemp As String
        Dim lvItem As ListViewItem
        Dim xNode As XmlNode

        lvListView1.BeginUpdate()

        For Each lvItem In lvListView1.Items

            xNode = CType(lvItem.Tag, XmlNode)

            If gSettings.ApplyListIndividualColors <> "0" Then
                ' get ForeColor
                strTemp = tvTreeView1.GetXmlValue(xNode, mcXmlData.ForeColor)
                If strTemp <> String.Empty Then
                    lvItem.ForeColor = Color.FromArgb(CInt(strTemp))
                End If

                ' get BackColor
                strTemp = tvTreeView1.GetXmlValue(xNode, mcXmlData.BackColor)
                If strTemp <> String.Empty Then
                    lvItem.BackColor = Color.FromArgb(CInt(strTemp))
                End If
            End If

            If gSettings.ApplyListIndividualFonts <> "0" Then
                strTemp = tvTreeView1.GetXmlValue(xNode, mcXmlData.Font)
                If strTemp <> String.Empty Then
                    lvItem.Font = cFunc.ConvertStringToFont(strTemp)
                End If
            End If

            If gSettings.ShowListIcons <> "0" Then ' show list view icons and separate icons distinguishing the treenode state (collapsed/expanded)
                If gSettings.ShowListIndividualIcons = "0" Then ' show treeview icons and use separate icons distinguishing the treenode state (collapsed/expanded)
                    If mcXmlData.IsItemElement(lvItem) Then
                        lvItem.ImageKey = "<k3>" ' icon for the collapsed state
                    ElseIf mcXmlData.IsFolderElement(lvItem) Then
                        lvItem.ImageKey = "<k1>" ' icon for the collapsed state
                    Else
                        lvItem.ImageKey = "<k5>" ' icon for the collapsed state
                    End If
                Else ' show individual icons
                    ' get Icon1
                    strTemp = tvTreeView1.GetXmlValue(xNode, mcXmlData.Icon1)

                    ' With individual icons, an empty Icon1 falls back to the same shared keys. A
                    ' stored path is turned into a real path and given to LoadIcon with the kind's
                    ' shared key. A row that is neither folder nor item keeps its existing key
                    ' when Icon1 is set.
                    If strTemp = String.Empty Then
                        If mcXmlData.IsItemElement(lvItem) Then
                            lvItem.ImageKey = "<k3>" ' icon for the collapsed state
                        ElseIf mcXmlData.IsFolderElement(lvItem) Then
                            lvItem.ImageKey = "<k1>" ' icon for the collapsed state
                        Else
                            lvItem.ImageKey = "<k5>" ' icon for the collapsed state
                        End If
                    Else
                        If mcXmlData.IsFolderElement(lvItem) Then
                            lvItem.ImageKey = LoadIcon(cFunc.ConvertVariablePathToReal(strTemp), "<k1>")
                        ElseIf mcXmlData.IsItemElement(lvItem) Then
                            lvItem.ImageKey = LoadIcon(cFunc.ConvertVariablePathToReal(strTemp), "<k3>")
                        End If
                    End If
                End If
            End If ' gSettings.ShowListIcons <> "0"
        Next

        lvListView1.EndUpdate()

        ' show new items count
        ShowItemsCount()

        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' No is the default button, so pressing Enter keeps the non-empty node. blnCancel is only ever
    ''' set, never cleared.
    ''' </summary>
    Private Sub tvTreeView1_DeletingNoneEmptyNode(ByVal strNodeText As String, ByRef blnCancel As Boolean) Handles tvTreeView1.DeletingNoneEmptyNode
        If MessageBox.Show(Me, ReplaceStringVariable(GetText(913), strNodeText), gstrApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            blnCancel = True
        End If
    End Sub
    ''' <summary>
    ''' Only these two reasons show a message; any other reason ends the drop with no message.
    ''' </summary>
    Private Sub tvTreeView1_DragDropFail(ByVal FailReason As XmlTreeView.DragDropFailReason) Handles tvTreeView1.DragDropFail
        Select Case FailReason
            Case XmlTreeView.DragDropFailReason.DropParentIntoChild
                MessageBox.Show(Me, GetText(902), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Case XmlTreeView.DragDropFailReason.DropNodeIntoItself
                MessageBox.Show(Me, GetText(903), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Sub

    ''' <summary>
    ''' Dropped files open with the same arguments as drops on the list and the text box.
    ''' </summary>
    Private Sub tvTreeView1_FileDrop(strFileName As String) Handles tvTreeView1.FileDrop
        ' open the file from disk, which has been drag and dropped to the treeview control
        OpenFile(strFileName, True, String.Empty, False)
    End Sub
    ''' <summary>
    ''' Ctrl+Right opens the move-to dialog, and the key press is kept from also moving through the
    ''' tree.
    ''' </summary>
    Private Sub tvTreeView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tvTreeView1.KeyDown
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.Right
                    ShowMoveToDialog(True)
                    e.SuppressKeyPress = True
            End Select
        End If
    End Sub
    ' ********************************************************************************************************************************************************************

    ' *********************************************************************************************************************************
    Private Sub txtDescription_DragDrop(ByVal sender As Object,
                                  ByVal e As DragEventArgs) Handles txtDescription.DragDrop
        Dim strFileNames As String()

        ' Only the first file of a drop with several files is opened.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            strFileNames = CType(e.Data.GetData(DataFormats.FileDrop), String())

            If strFileNames.Length > 0 Then
                ' open the file from disk, which has been drag and dropped to the text control
                OpenFile(strFileNames(0), True, String.Empty, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Setting Copy for file data is what lets a file drop reach txtDescription_DragDrop; any other
    ''' data is refused.
    ''' </summary>
    Private Sub txtDescription_DragOver(ByVal sender As Object, _
                        ByVal e As DragEventArgs) Handles txtDescription.DragOver

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Every edit is written straight into the selected item's XML node. With no list item, the
    ''' edit has no node to go to and is not stored.
    ''' </summary>
    Private Sub txtDescription_TextChanged(ByVal sender As Object, _
                        ByVal e As EventArgs) Handles txtDescription.TextChanged
        tvTreeView1.SetXmlValue(CType(lvListView1.SelectedItem?.Tag, XmlNode), mcXmlData.Text, txtDescription.Text)
    End Sub
    ' *********************************************************************************************************************************

    ' ***************************************************************************************
    Private Sub mnuFileNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileNew.Click, tbNew.Click
        ' The document is replaced only when FileChangesSaved allows it.
        If FileChangesSaved() Then
            CreateNewDocument()
        End If
    End Sub
    ''' <summary>
    ''' Open passes an empty name and an empty password; the toolbar's split button and its plain
    ''' variant share this handler.
    ''' </summary>
    Private Sub mnuFileOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileOpen.Click, tbOpen.ButtonClick, tbOpenNoRecent.Click
        OpenFile(String.Empty, True, String.Empty, False)
    End Sub
    ''' <summary>
    ''' For a document never saved, the empty FileName makes SaveFile show the Save As dialog.
    ''' </summary>
    Private Sub mnuFileSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileSave.Click, tbSave.Click
        SaveFile(tvTreeView1.FileName, tvTreeView1.Password)
    End Sub
    ''' <summary>
    ''' Passing an empty name always shows the dialog, while the current password is kept for the
    ''' new file.
    ''' </summary>
    Private Sub mnuFileSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileSaveAs.Click
        SaveFile(String.Empty, tvTreeView1.Password)
    End Sub

    ''' <summary>
    ''' The new password is stored on the tree at once. If there are unsaved changes, text 918 is
    ''' shown and nothing is written. Otherwise the file is saved straight away with the new
    ''' password, which for a document never saved opens Save As. Either way the menu then offers
    ''' Change Password instead of Set Password.
    ''' </summary>
    Private Sub mnuFileSetPassword_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileSetPassword.Click
        Dim dlgSetPassword As frmSetPassword

        dlgSetPassword = New frmSetPassword()
        dlgSetPassword.TopMost = Me.TopMost

        If dlgSetPassword.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tvTreeView1.Password = dlgSetPassword.txtPassword.Text

            If tvTreeView1.Changed Then
                MessageBox.Show(Me, GetText(918), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                SaveFile(tvTreeView1.FileName, tvTreeView1.Password)
            End If

            mnuFileChangePassword.Visible = True
            mnuFileSetPassword.Visible = False
        End If

        dlgSetPassword.Close()
    End Sub
    ''' <summary>
    ''' Works like Set Password, but the dialog gets the current password and text 919 is shown for
    ''' unsaved changes. The dialog is closed only on OK, and disposed either way.
    ''' </summary>
    Private Sub mnuFileChangePassword_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileChangePassword.Click
        Dim dlgChangePassword As frmChangePassword

        dlgChangePassword = New frmChangePassword()
        dlgChangePassword.CurrentPassword = tvTreeView1.Password
        dlgChangePassword.TopMost = Me.TopMost

        If dlgChangePassword.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tvTreeView1.Password = dlgChangePassword.txtPassword.Text

            If tvTreeView1.Changed Then
                MessageBox.Show(Me, GetText(919), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                SaveFile(tvTreeView1.FileName, tvTreeView1.Password)
            End If

            dlgChangePassword.Close()
        End If

        dlgChangePassword.Dispose()
    End Sub

    ''' <summary>
    ''' An empty name stands for the clear-list entry, with No as the default answer. Clearing saves
    ''' the emptied list and the settings at once, so the change outlives a crash. Any other name
    ''' opens that file.
    ''' </summary>
    Private Sub mRecentFiles_Click(ByVal strFileName As String) Handles mRecentFiles.Click
        If strFileName = String.Empty Then
            If MessageBox.Show(Me, GetText(914), gstrApplicationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                mRecentFiles.Clear()
                gSettings.SaveRecentFilesList(mRecentFiles.Items)
                gSettings.Save()
            End If
        Else
            OpenFile(strFileName, True, String.Empty, False)
        End If
    End Sub

    ''' <summary>
    ''' The flag makes FormClosing do a real close instead of hiding to the tray.
    ''' </summary>
    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileExit.Click
        mblnClosedByMenuCommand = True ' ensures closing of the application
        Me.Close()
    End Sub
    ' ***************************************************************************************

    ' ***************************************************************************************
    Private Sub mnuEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.Click

    End Sub
    ''' <summary>
    ''' The default title is text 332, a space and the number from GetFolderElementCount; for
    ''' example, a count of 3 gives "&lt;text 332&gt; 3". All options start empty. On OK the folder
    ''' is created, its values are written back and its icons, colors and font are refreshed the
    ''' same way as in RenameFolder.
    ''' </summary>
    Private Sub mnuEditAddFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditAddFolder.Click, tbAddFolder.Click, mnuXmlTreeViewContextAddFolder.Click
        Dim dlgAddFolder As New frmAddFolder

        dlgAddFolder.txtTitle.Text = GetText(332) + " " + CStr(tvTreeView1.GetFolderElementCount())
        dlgAddFolder.InitOptions(String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
        dlgAddFolder.TopMost = Me.TopMost

        If dlgAddFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim tvnNode As TreeNode
            Dim xNode As XmlNode

            ' AddFolder returns the new tree node, and its Tag holds the XML node that the values
            ' below are written to.
            tvnNode = tvTreeView1.AddFolder(dlgAddFolder.txtTitle.Text)
            xNode = CType(tvnNode.Tag, XmlNode)

            tvTreeView1.SetXmlValue(xNode, mcXmlData.Title, dlgAddFolder.txtTitle.Text)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.ForeColor, dlgAddFolder.ForeColorField)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.BackColor, dlgAddFolder.BackColorField)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Font, dlgAddFolder.FontField)
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Icon1, cFunc.ConvertRealPathToVariable(dlgAddFolder.IconField1))
            tvTreeView1.SetXmlValue(xNode, mcXmlData.Icon2, cFunc.ConvertRealPathToVariable(dlgAddFolder.IconField2))

            If gSettings.ShowTreeIcons <> "0" Then ' show tree icons and separate icons distinguishing the treenode state (collapsed/expanded)
                If gSettings.ShowTreeIndividualIcons = "0" Then ' show tree icons and use separate icons distinguishing the treenode state (collapsed/expanded)
                    tvnNode.ImageKey = "<k1>" ' icon for the collapsed state
                    tvnNode.SelectedImageKey = "<k2>" ' icon for the expanded state
                Else ' show individual icons
                    tvnNode.ImageKey = LoadIcon(dlgAddFolder.IconField1, "<k1>") ' icon for the collapsed state
                    tvnNode.SelectedImageKey = LoadIcon(dlgAddFolder.IconField2, "<k2>") ' icon for the expanded state
                End If
            End If

            ' next two lines must be placed before the treenode/listviewitem refreshing, otherwise these changes wont be reflected
            SetNodeColorAndFont(tvnNode)
            ' As in RenameFolder, the list row copies from the tree node, so it must follow
            ' SetNodeColorAndFont.
            SetFolderItemColorAndFont(tvnNode)

            ' the new created folder treenode must be selected with this statement
            tvTreeView1.SelectedNode = tvnNode
        End If

        dlgAddFolder.Close()
    End Sub
    ' ***************************************************************************************

End Class
