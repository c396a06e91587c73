''' <summary>
''' New document, open, save / save as, exit; and the recent-files list.
''' </summary>
Public Class DocumentTests
    Private Shared Sub EditFirstItem(ByVal frm As frmMain, ByVal strText As String)
        ' Row 0 holds no item, so row 1 is the first one. Typing into the description of the
        ' selected row is the edit that the Changed checks below rely on.
        frm.lvListView1.Items(1).Selected = True
        frm.txtDescription.Text = strText
    End Sub

    ''' <summary>Cancel keeps the edited document, No drops the edits for a new one.</summary>
    <Fact>
    Public Sub NewDocumentAsksToSaveChanges()
        Dim frm As frmMain = StartMainWindow()
        EditFirstItem(frm, "edited")

        Dim lstMessages As List(Of String) = OnDialogs(("MessageBoxForm", Sub(f) ClickButton(f, "Cancel")))
        frm.mnuFileNew.PerformClick()
        ' Exactly one prompt appears, and it names the document being left.
        Assert.Contains("Sample.ftdf", Assert.Single(lstMessages))
        Assert.Equal("Sample", frm.tvTreeView1.Nodes(0).Text)

        OnDialog("MessageBoxForm", Sub(f) ClickButton(f, "No"))
        ' The toolbar button goes through the same prompt; No throws the edits away.
        frm.tbNew.PerformClick()
        Assert.Equal("New File", frm.tvTreeView1.Nodes(0).Text)
        Assert.Equal("New Folder", frm.tvTreeView1.Nodes(0).Nodes(0).Text)
        Assert.False(frm.tvTreeView1.Changed)
        ' An unsaved new document is titled Untitled.ftdf.
        Assert.EndsWith(" - Untitled.ftdf", frm.Text)
    End Sub

    ''' <summary>File > Open's dialog, then the split button's recent file and Remove All Files.</summary>
    <Fact>
    Public Sub OpenFileByDialogAndRecentFiles()
        Dim strFile As String = CopyOfSample("ts_open.ftdf")
        Dim frm As frmMain = StartMainWindow()

        ' ChooseFile answers the open dialog with the copied file.
        OnDialog("DialogForm", ChooseFile(strFile))
        frm.mnuFileOpen.PerformClick()
        Assert.Equal(strFile, frm.tvTreeView1.FileName)
        Assert.EndsWith(" - " & strFile, frm.Text)
        ' The opened file becomes the first recent entry, and the entry's Tag holds its full path.
        Assert.Equal(strFile, frm.mnuFileRecentFiles.DropDownItems(0).Tag)

        frm.mnuFileNew.PerformClick()
        ' The split button's first entry reopens the file after File > New.
        frm.tbOpen.DropDownItems(0).PerformClick()
        Assert.Equal(strFile, frm.tvTreeView1.FileName)
        Assert.Equal("Greetings", frm.tvTreeView1.SelectedNode.Text)

        OnDialog("MessageBoxForm", Sub(f) ClickButton(f, "Yes"))
        ' The last entry of the split button is Remove All Files. Answering Yes empties the list,
        ' disables the menu and removes the file from Settings.ini.
        frm.tbOpen.DropDownItems.Cast(Of ToolStripItem)().Last().PerformClick()
        Assert.Empty(frm.tbOpen.DropDownItems)
        Assert.False(frm.mnuFileRecentFiles.Enabled)
        Assert.DoesNotContain("1=" & strFile, File.ReadAllText(Folder & "Settings.ini"))
        File.Delete(strFile)
    End Sub

    ''' <summary>A file dropped on the tree, the list or the text box is opened.</summary>
    <Fact>
    Public Sub DroppedFileOpens()
        Dim strFile As String = CopyOfSample("ts_drop.ftdf")
        Dim frm As frmMain = StartMainWindow()
        ' Each drop carries a single path in FileDrop format, just as a file dragged from the
        ' shell would.
        Dim drop As Func(Of String, DragEventArgs) = Function(s) New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {s}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)

        CallPrivate(frm.tvTreeView1, "OnDragDrop", drop(strFile))
        Assert.Equal(strFile, frm.tvTreeView1.FileName)
        CallPrivate(frm.lvListView1, "OnDragDrop", drop(Folder & "Sample.ftdf"))
        Assert.Equal(Folder & "Sample.ftdf", frm.tvTreeView1.FileName)
        ' The text box's drop is handled by a handler on the form, so the form's method is called
        ' with the text box as sender.
        CallPrivate(frm, "txtDescription_DragDrop", frm.txtDescription, drop(strFile))
        Assert.Equal(strFile, frm.tvTreeView1.FileName)
        File.Delete(strFile)
    End Sub

    ''' <summary>Opening a file that is gone says so and starts a new document.</summary>
    <Fact>
    Public Sub OpeningMissingFileSaysSoAndStartsNewDocument()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "ts_missing.ftdf")
        ' The file is deleted first, so it is certain not to exist.
        File.Delete(strFile)
        Dim frm As frmMain = StartMainWindow()

        Dim lstMessages As List(Of String) = OnDialogs(("MessageBoxForm", Sub(f) ClickButton(f, "OK")))
        ' The call returns False and shows one message.
        Assert.False(CBool(CallPrivate(frm, "OpenFile", strFile, True, String.Empty, False)))
        Assert.Contains(strFile, Assert.Single(lstMessages))
        Assert.Equal("New File", frm.tvTreeView1.Nodes(0).Text)
        ' A file that failed to open is not added to the recent list.
        Assert.Empty(frm.tbOpen.DropDownItems)
    End Sub

    ''' <summary>A file that is not a document says so and leaves the open document as it was.</summary>
    <Fact>
    Public Sub OpeningAFileThatIsNotADocumentKeepsTheOpenOne()
        Dim strFile As String = CopyOfSample("ts_other.ftdf")
        Dim strJunk As String = Path.Combine(Path.GetTempPath(), "ts_junk.ftdf")
        File.WriteAllText(strJunk, "this is not xml")
        ' The LastFile setting makes the window start with the copied document open.
        Dim frm As frmMain = StartMainWindow("LastFile=" & strFile)

        Dim lstMessages As List(Of String) = OnDialogs(("MessageBoxForm", Sub(f) ClickButton(f, "OK")))
        ' The junk file produces a single error message.
        CallPrivate(frm, "OpenFile", strJunk, True, String.Empty, False)
        Assert.Single(lstMessages)
        EditFirstItem(frm, "kept after a bad open")
        frm.tbSave.PerformClick()
        ' A later save still writes to the first file, which shows that the bad open changed
        ' neither the document nor its file name.
        Assert.Contains("kept after a bad open", File.ReadAllText(strFile))
        File.Delete(strFile)
        File.Delete(strJunk)
    End Sub

    ''' <summary>Save As writes plain XML and names the file in the title; Save writes it again.</summary>
    <Fact>
    Public Sub SaveAsWritesPlainXmlAndTitleShowsFile()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "ts_saved.ftdf")
        File.Delete(strFile)
        Dim frm As frmMain = StartMainWindow()

        OnDialog("DialogForm", ChooseFile(strFile))
        frm.mnuFileSaveAs.PerformClick()
        Dim xDoc As New XmlDocument()
        xDoc.Load(strFile)
        Assert.Equal("Sample", xDoc.SelectSingleNode("/document/folder/@title").Value)
        ' IsEncrypted compares the file's leading bytes with a fixed signature. Plain XML does not
        ' match, so the result is False.
        Assert.False(CBool(CallPrivate(frm, "IsEncrypted", strFile)))
        Assert.Equal(strFile, frm.tvTreeView1.FileName)
        Assert.EndsWith(" - " & strFile, frm.Text)

        EditFirstItem(frm, "saved again")
        frm.tbSave.PerformClick()
        Assert.Contains("saved again", File.ReadAllText(strFile))
        ' A successful save clears the Changed flag.
        Assert.False(frm.tvTreeView1.Changed)
        File.Delete(strFile)
    End Sub

    ''' <summary>A write that fails says so, returns False and leaves the document as it was.</summary>
    <Fact>
    Public Sub SaveThatFailsSaysSo()
        ' The folder does not exist, so the write cannot succeed.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "ts_no_such_folder", "x.ftdf")
        Dim frm As frmMain = StartMainWindow()
        EditFirstItem(frm, "unsaved")

        Dim lstMessages As List(Of String) = OnDialogs(("MessageBoxForm", Sub(f) ClickButton(f, "OK")))
        ' An empty password asks SaveFile for a plain, unencrypted file.
        Assert.False(CBool(CallPrivate(frm, "SaveFile", strFile, String.Empty)))
        Assert.Contains(strFile, Assert.Single(lstMessages))
        ' The document keeps its old file name, because the failed path is never taken over.
        Assert.Equal(Folder & "Sample.ftdf", frm.tvTreeView1.FileName)
        ' The edit still counts as unsaved.
        Assert.True(frm.tvTreeView1.Changed)
    End Sub

    ''' <summary>Exit asks to save changes (Cancel stays), saves the file and the settings.</summary>
    <Fact>
    Public Sub ExitAsksToSaveChangesAndSavesSettings()
        Dim strFile As String = CopyOfSample("ts_exit.ftdf")
        Dim frm As frmMain = StartMainWindow("LastFile=" & strFile)
        EditFirstItem(frm, "edited before exit")

        OnDialog("MessageBoxForm", Sub(f) ClickButton(f, "Cancel"))
        frm.mnuFileExit.PerformClick()
        ' Cancel stops the exit, and the window stays open.
        Assert.True(frm.Visible)

        OnDialog("MessageBoxForm", Sub(f) ClickButton(f, "Yes"))
        frm.mnuFileExit.PerformClick()
        ' Yes saves the edits before the window closes and is disposed.
        Assert.True(frm.IsDisposed)
        Assert.Contains("edited before exit", File.ReadAllText(strFile))
        Dim strIni As String = File.ReadAllText(Folder & "Settings.ini")
        Assert.Contains("LastFile=" & strFile, strIni)
        Assert.Contains("Split1=", strIni)
        ' The search starts at the recent-files section header, so a "1=" elsewhere in the file
        ' cannot satisfy it.
        Assert.Contains("1=" & strFile, strIni.Substring(strIni.IndexOf(" Recent Files]")))
        File.Delete(strFile)
    End Sub

    ''' <summary>Recent files: newest first, a file again (in any case) moves up, at most MaxItems.</summary>
    <Fact>
    Public Sub RecentFilesKeepNewestFirstUpToMaxItems()
        Dim mnu As New ToolStripMenuItem()
        Dim btn As New ToolStripSplitButton()
        Dim rf As New RecentFiles(mnu, btn) With {.MaxItems = 3}
        ' Tracing the adds: a, b and c give c, b, a. /A.FTDF matches a regardless of case and
        ' moves to the top: A, c, b. Then d gives d, A, c, b, which is trimmed to three: d, A, c.
        For Each s As String In {"/a.ftdf", "/b.ftdf", "/c.ftdf", "/A.FTDF", "/d.ftdf"}
            rf.Add(s)
        Next
        Assert.Equal({"/d.ftdf", "/A.FTDF", "/c.ftdf"}, rf.Items)

        ' both lists: the files, a separator and Remove All Files, whose click reports ""
        Assert.Equal("1: /d.ftdf", mnu.DropDownItems(0).Text)
        ' The split button holds three files, a separator and Remove All Files.
        Assert.Equal(5, btn.DropDownItems.Count)
        Dim lstClicked As New List(Of String)
        AddHandler rf.Click, Sub(s) lstClicked.Add(s)
        btn.DropDownItems(1).PerformClick()
        ' Item 4 of the menu is Remove All Files, and clicking it reports an empty string.
        mnu.DropDownItems(4).PerformClick()
        Assert.Equal({"/A.FTDF", ""}, lstClicked)

        rf.MaxItems = 1
        rf.Items = New List(Of String) From {"/x.ftdf", "/y.ftdf"}
        ' With MaxItems lowered to 1, only the first of the assigned paths is kept.
        Assert.Equal({"/x.ftdf"}, rf.Items)

        ' Saved under the machine's hive, the list is read back from there.
        Try
            rf.Save(Microsoft.Win32.RegistryHive.LocalMachine, "Software	s-tests", "Recent")
            Dim rfRead As New RecentFiles(New ToolStripMenuItem(), New ToolStripSplitButton())
            rfRead.Read(Microsoft.Win32.RegistryHive.LocalMachine, "Software	s-tests", "Recent")
            Assert.Equal({"/x.ftdf"}, rfRead.Items)
        Finally
            ' The key is removed from both the machine and the user hives. The False argument
            ' keeps a missing key from throwing.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software	s-tests", False)
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software	s-tests", False)
        End Try
        rf.Clear()
        ' Clear empties both lists and disables the menu.
        Assert.Empty(btn.DropDownItems)
        Assert.False(mnu.Enabled)
    End Sub
End Class
