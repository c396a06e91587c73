Imports System.Drawing
Imports Microsoft.Win32

''' <summary>
''' Find / Find Next, the View menu, the Options dialog and the language file.
''' </summary>
Public Class ViewOptionsTests

    ''' <summary>
    ''' The lines of the program's section in Settings.ini.
    ''' </summary>
    Private Shared Function SavedSettings() As String()
        ' The byte order mark is trimmed so that the section header can be found; lines are taken
        ' after it up to the next header.
        Return File.ReadAllLines(Folder & "Settings.ini").Select(Function(l) l.TrimStart(ChrW(&HFEFF))).
            SkipWhile(Function(l) l <> "[" & Common.gstrApplicationTitle & "]").Skip(1).
            TakeWhile(Function(l) Not l.StartsWith("[")).ToArray()
    End Function

    ''' <summary>
    ''' Answers the next message box with OK; the list receives its message.
    ''' </summary>
    Private Shared Function AnswerMessageBox() As List(Of String)
        Dim lstTexts As New List(Of String)
        ' The list is still empty when it is returned; it is filled once the message box appears
        ' and is answered.
        OnDialog("MessageBoxForm", Sub(f)
                                       lstTexts.Add(MessageText(f))
                                       ClickButton(f, "OK")
                                   End Sub)
        Return lstTexts
    End Function

    <Fact>
    Public Sub FindSearchesTextTitleAndShortcutAndKeepsTheList()
        ' Setting the default instance to Nothing makes the next access create a new frmSearch, so
        ' no search dialog left by another test is reused.
        Global.ts.My.MyProject.Forms.frmSearch = Nothing
        Dim frm As frmMain = StartMainWindow()
        frm.mnuSearchFind.PerformClick()
        ' The search dialog is modeless, so the message loop must run before it is visible.
        Pump()
        Dim dlg As frmSearch = Global.ts.My.MyProject.Forms.frmSearch
        Assert.True(dlg.Visible)

        dlg.ComboBox1.Text = "john"
        ' "john" matches "John" in the text of "Regards", and that word becomes the selection in
        ' the text box.
        dlg.cmdFindNext.PerformClick()
        Assert.Equal("Regards", frm.lvListView1.SelectedItem.Text)
        Assert.Equal("John", frm.txtDescription.SelectedText)
        ' Find Next goes on from the item found last and stops at "E-mail".
        frm.mnuSearchFindNext.PerformClick()
        Assert.Equal("E-mail", frm.lvListView1.SelectedItem.Text)

        dlg.chkMatchAllWord.Checked = True
        dlg.cmdFindNext.PerformClick()
        Assert.Equal("Signature", frm.lvListView1.SelectedItem.Text)
        ' The answer is armed before the click because the message box, once open, blocks the
        ' click until it closes.
        Dim lstTexts As List(Of String) = AnswerMessageBox()
        dlg.cmdFindNext.PerformClick()
        ' With whole words only there is no further match, and message 907 is shown.
        Assert.Equal({Language.GetText(907)}, lstTexts)
        frm.mnuSearchFindNext.PerformClick()
        ' After that message the selection stays on the last match.
        Assert.Equal("Signature", frm.lvListView1.SelectedItem.Text)

        dlg.chkMatchAllWord.Checked = False
        dlg.optShortcut.Checked = True
        ' A shortcut search for "HLO" finds the shortcut "hlo" whatever its case.
        dlg.ComboBox1.Text = "HLO"
        dlg.cmdFindNext.PerformClick()
        Assert.Equal("Hello", frm.lvListView1.SelectedItem.Text)
        dlg.optTitle.Checked = True
        dlg.ComboBox1.Text = "zzz"
        lstTexts = AnswerMessageBox()
        dlg.cmdFindNext.PerformClick()
        ' A title search with no match shows message 906 with the search text filled in.
        Assert.Equal({Language.ReplaceStringVariable(Language.GetText(906), "zzz")}, lstTexts)

        dlg.cmdCancel.PerformClick()
        Assert.False(dlg.Visible)
        ' The search list is saved with the most recent term first.
        Assert.Equal({"zzz", "HLO", "john"}, New cysarex.Settings(Folder & "Settings.ini", Common.gstrApplicationTitle).ReadSearchList())
        frm.mnuSearchFind.PerformClick()
        ' Clear List also empties the saved search list.
        dlg.cmdClearList.PerformClick()
        Assert.Empty(New cysarex.Settings(Folder & "Settings.ini", Common.gstrApplicationTitle).ReadSearchList())
        Global.ts.My.MyProject.Forms.frmSearch = Nothing

        ' A search that selects nothing still finds.
        Assert.Equal(XmlTreeView.SearchResult.Found, frm.tvTreeView1.FindText("hello", New ProgramXmlElementNames().Title, False, True))
    End Sub

    <Fact>
    Public Sub ViewMenuSwitchesAreKeptForTheNextStart()
        Dim frm As frmMain = StartMainWindow()
        ' The window starts always on top with the default settings.
        Assert.True(frm.TopMost)
        frm.mnuViewToolbar.PerformClick()
        frm.mnuViewStatusbar.PerformClick()
        frm.mnuViewFoldersTree.PerformClick()
        frm.mnuViewAlwaysOnTop.PerformClick()
        frm.mnuViewAlwaysVisible.PerformClick()
        frm.mnuViewWordWrap.PerformClick()
        frm.mnuViewSortedList.PerformClick()
        Assert.False(frm.ToolStripContainer1.TopToolStripPanelVisible)
        Assert.False(frm.ToolStripContainer1.BottomToolStripPanelVisible)
        Assert.True(frm.SplitContainer1.Panel1Collapsed)
        Assert.False(frm.TopMost)
        Assert.False(frm.txtDescription.WordWrap)
        ' A sorted list has a clickable column header.
        Assert.Equal(ColumnHeaderStyle.Clickable, frm.lvListView1.HeaderStyle)
        ' OnColumnClick is called directly, as a click on the header would call it; ".." stays
        ' first and the other items then run from Z to A.
        CallPrivate(frm.lvListView1, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({"..", "Regards", "Hello"}, frm.lvListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))

        frm.mnuViewCollapseTree.PerformClick()
        Assert.False(frm.tvTreeView1.Nodes(0).IsExpanded)
        frm.mnuViewExpandTree.PerformClick()
        Assert.True(frm.tvTreeView1.Nodes(0).IsExpanded)

        ' Exit disposes the window and writes its settings to Settings.ini, which the next start
        ' is given through SavedSettings.
        frm.mnuFileExit.PerformClick()
        Assert.True(frm.IsDisposed)
        frm = StartMainWindow(SavedSettings())
        Assert.False(frm.mnuViewToolbar.Checked OrElse frm.ToolStripContainer1.TopToolStripPanelVisible)
        Assert.False(frm.mnuViewStatusbar.Checked OrElse frm.ToolStripContainer1.BottomToolStripPanelVisible)
        Assert.True(frm.SplitContainer1.Panel1Collapsed)
        Assert.False(frm.mnuViewAlwaysOnTop.Checked OrElse frm.TopMost)
        Assert.True(frm.mnuViewAlwaysVisible.Checked)
        Assert.False(frm.mnuViewWordWrap.Checked OrElse frm.txtDescription.WordWrap)
        Assert.True(frm.mnuViewSortedList.Checked)
        ' The sort order chosen by the column click is kept too.
        Assert.Equal({"..", "Regards", "Hello"}, frm.lvListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub OptionsOkWritesAndRemovesTheStartupRunValue()
        Dim frm As frmMain = StartMainWindow()
        frm.lvListView1.SelectedItems.Clear()
        ' Index 2 is "Regards"; the assert at the end checks that it is selected again after the
        ' Options dialog rebuilds the list.
        frm.lvListView1.Items(2).Selected = True ' "Regards", selected again once the list is rebuilt
        ' The answer is armed before the menu click because the Options dialog is modal and blocks
        ' the click until it closes.
        OnDialog("frmOptions", Sub(f)
                                   Dim o As frmOptions = DirectCast(f, frmOptions)
                                   o.chkStartWithWindows.Checked = True
                                   o.chkShowListGridLines.Checked = False
                                   ' Icon size index 3 gives the tree images 32 by 32 pixels.
                                   o.cboIconSize.SelectedIndex = 3
                                   ' A count of zero recent files hides the Recent Files menu.
                                   o.updRecentFilesCount.Value = 0
                                   o.lblForecolor.BackColor = Color.Red
                                   o.lblFontPreview.Font = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold)
                                   ClickButton(f, "OK")
                               End Sub)
        frm.mnuViewOptions.PerformClick()
        ' The Run value is the quoted program path followed by " /s".
        Dim strValue As String = CStr(Registry.CurrentUser.OpenSubKey(RunKey).GetValue(gSettings.RegistryStartupValueName))
        Assert.StartsWith("""" & Folder, strValue)
        Assert.EndsWith(".exe"" /s", strValue)
        Assert.False(frm.lvListView1.GridLines)
        Assert.Equal(New Size(32, 32), frm.tvTreeView1.DefaultImageList.ImageSize)
        Assert.False(frm.mnuFileRecentFiles.Visible)
        Assert.Equal(Color.Red.ToArgb(), frm.tvTreeView1.ForeColor.ToArgb())
        Assert.Equal(New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold), frm.lvListView1.Font)
        Assert.Contains("StartWithWindows=1", SavedSettings())
        Assert.Contains("IconSize=3", SavedSettings())
        Assert.Equal({"Regards"}, frm.lvListView1.SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.Text))

        OnDialog("frmOptions", Sub(f)
                                   DirectCast(f, frmOptions).chkStartWithWindows.Checked = False
                                   DirectCast(f, frmOptions).chkMinimizeToSystemTray.Checked = False
                                   ClickButton(f, "OK")
                               End Sub)
        frm.mnuViewOptions.PerformClick()
        ' Turning Start with Windows off removes the Run value.
        Assert.Null(Registry.CurrentUser.OpenSubKey(RunKey).GetValue(gSettings.RegistryStartupValueName))
        Assert.Contains("StartWithWindows=0", SavedSettings())
        frm.Close()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub OptionsRejectTheSameHotkeyTwiceAndTakeANewOne()
        ' Hotkey1 is Ctrl+F12 (modifier 2, key code 123); Hotkey2 and Hotkey3 are off (0|-1).
        Dim frm As frmMain = StartMainWindow("Hotkey1=2|123", "Hotkey2=0|-1", "Hotkey3=0|-1")
        Dim lstTexts As List(Of String) = Nothing
        Dim astrKeys As String() = Nothing
        OnDialog("frmOptions", Sub(f)
                                   Dim o As frmOptions = DirectCast(f, frmOptions)
                                   ' Entries starting with "-" are left out of the key names
                                   ' checked at the end.
                                   astrKeys = o.cboKeysList.Items.Cast(Of String)().Where(Function(k) Not k.StartsWith("-")).ToArray()
                                   o.lstHotkeys.SelectedIndex = 1
                                   ' Index 1 is Hotkey2, and Ctrl+F12 repeats Hotkey1, so OK is
                                   ' refused with message 905.
                                   o.cboKeysList.Text = "F12"
                                   o.chkCtrl.Checked = True
                                   o.updRecentFilesCount.Value = 3
                                   ' The message box opens inside the OK click, so its answer is
                                   ' armed before that click; Cancel follows once OK is refused.
                                   lstTexts = AnswerMessageBox()
                                   ClickButton(f, "OK")
                                   o.cmdCancel.PerformClick()
                               End Sub)
        frm.mnuViewOptions.PerformClick()
        ' The refused OK, then Cancel, leaves the settings as they were.
        Assert.Equal({Language.GetText(905)}, lstTexts)
        Assert.Equal("0|-1", gSettings.Hotkey2)
        ' The recent files count is back at its default of 8, because the refused OK and Cancel
        ' kept nothing and StartMainWindow began with a Settings.ini holding only the three hotkey
        ' lines.
        Assert.Equal("8", gSettings.RecentFilesCount)
        OnDialog("frmOptions", Sub(f)
                                   Dim o As frmOptions = DirectCast(f, frmOptions)
                                   o.lstHotkeys.SelectedIndex = 1
                                   o.cboKeysList.Text = "F12"
                                   o.chkCtrl.Checked = True
                                   o.chkAlt.Checked = True
                                   ClickButton(f, "OK")
                               End Sub)
        frm.mnuViewOptions.PerformClick()
        ' Every key name in the list maps to a code that maps back to the same name.
        Assert.All(astrKeys, Sub(k) Assert.Equal(k, SystemWideHotkey.GetKeyName(SystemWideHotkey.GetKeyCode(k))))
        Assert.Equal(-1, SystemWideHotkey.GetKeyCode("(None)"))
        Assert.Equal("2|123", gSettings.Hotkey1)
        ' Ctrl+Alt+F12 is saved as "3|123": Ctrl is 2, so Alt adds 1.
        Assert.Equal("3|123", gSettings.Hotkey2)
        ' The window's hotkey object for Hotkey2 is now registered under the new keys.
        Dim hk2 As Object = GetPrivate(frm, "_mHotkey2")
        Assert.Equal("Ctrl + Alt + F12", hk2.ToString())
        Assert.True(CBool(GetPrivate(hk2, "mblnRegistered")))

        ' "(None)" switches the hotkey off; a wrong code would be registered and refused.
        OnDialog("frmOptions", Sub(f)
                                   Dim o As frmOptions = DirectCast(f, frmOptions)
                                   o.lstHotkeys.SelectedIndex = 1
                                   o.cboKeysList.SelectedIndex = 0
                                   ' OK is clicked only when the dialog holds "0|-1"; otherwise
                                   ' Cancel leaves Hotkey2 unchanged and the assert below fails.
                                   ClickButton(f, If(CStr(GetPrivate(o, "mstrHotkey2")) = "0|-1", "OK", "Cancel"))
                               End Sub)
        frm.mnuViewOptions.PerformClick()
        Assert.Equal("0|-1", gSettings.Hotkey2)
        Assert.False(CBool(GetPrivate(hk2, "mblnRegistered")))
        ' The hotkeys are given back so that the next window can register them.
        CallPrivate(frm, "UnRegisterHotkeys")
    End Sub

    <Fact>
    Public Sub LanguageFileChosenInOptionsTranslatesTheTexts()
        ' The language folder is built from the program folder without its trailing backslash,
        ' with "/" as the separator.
        Dim strFolder As String = Folder.TrimEnd("\"c) & "/Language"
        Directory.CreateDirectory(strFolder)
        ' Only four ids are translated; 322 uses "%i" for the item count.
        File.WriteAllLines(Path.Combine(strFolder, "Test.lng"), {"1=&Datei", "111=&Ansicht", "305=Titel", "322=%i Einträge"}, New System.Text.UTF8Encoding(True))
        Try
            Dim frm As frmMain = StartMainWindow()
            OnDialog("frmOptions", Sub(f)
                                       DirectCast(f, frmOptions).lstLanguages.SelectedItem = "Test.lng"
                                       ClickButton(f, "OK")
                                   End Sub)
            frm.mnuViewOptions.PerformClick()
            Assert.Equal("&Datei", frm.mnuFile.Text)
            Assert.Equal("&Ansicht", frm.mnuView.Text)
            ' The Edit menu keeps its English text because the file has no entry for it.
            Assert.Equal("&Edit", frm.mnuEdit.Text)
            Assert.Equal("Titel", frm.lvListView1.Columns(0).Text)

            ' Starting with LanguageFile=Test.lng gives the same translations without opening
            ' Options.
            frm = StartMainWindow("LanguageFile=Test.lng")
            Assert.Equal("&Datei", frm.mnuFile.Text)
            Assert.Equal("2 Einträge", frm.sbpItemsCount.Text)
        Finally
            ' The folder and the language setting are removed, so later tests see the built-in
            ' texts.
            Directory.Delete(strFolder, True)
            Language.File = String.Empty
        End Try
    End Sub
End Class
