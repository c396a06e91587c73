' Helpers for the main form: they load, apply and save program settings, ask about unsaved
' changes, resolve shortcut clashes, load item icons, run searches, drive the move-to dialog and
' paste an item's text into another window. InitProgramSettings reads gSettings first, then builds
' mcXmlData, links tvTreeView1 and lvListView1 to each other, and applies the view flags through
' the menu items. SaveProgramSettings writes the same flags back from those menu items. Tree nodes
' and list items share the XML nodes of the loaded document; each list item's Tag holds its
' XmlNode, which the shortcut, search and send code read and update.
#Region "Option Statements"
Option Explicit On
Option Infer Off
Option Strict On
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays Nothing while the recent-files count setting is "0"; SaveProgramSettings checks for
    ''' that before saving the list.
    ''' </summary>
    Private WithEvents mRecentFiles As RecentFiles

    ' =========================   FUNCTIONS   ==============================

    Private Function FileChangesSaved() As Boolean
        ' True means the caller may go on: there were no changes, the user chose No, or the save
        ' succeeded. Cancel, or closing the prompt, gives False.
        Dim blnResult As Boolean

        If tvTreeView1.Changed = True Then
            Dim strTempFile As String = tvTreeView1.FileName
            If strTempFile = String.Empty Then
                strTempFile = gSettings.NewFileName
            End If

            Select Case MessageBox.Show(Me, ReplaceStringVariable(GetText(901), strTempFile), _
                                              gstrApplicationTitle, _
                                              MessageBoxButtons.YesNoCancel, _
                                              MessageBoxIcon.Question, _
                                              MessageBoxDefaultButton.Button1)
                Case DialogResult.Yes
                    ' The result of SaveFile becomes the result here, so a failed save also stops
                    ' the caller.
                    blnResult = SaveFile(tvTreeView1.FileName, _
                                         tvTreeView1.Password)
                Case DialogResult.No
                    blnResult = True
                Case DialogResult.Cancel
                    blnResult = False
            End Select
        Else
            blnResult = True
        End If

        Return blnResult
    End Function


    ''' <summary>
    ''' Returns True only while a clash remains, that is, when another item holds strText and the
    ''' user keeps it there. Choosing Yes moves the shortcut away from the other item and returns
    ''' False.
    ''' </summary>
    Private Function IsShortcutExist(ByVal strText As String, Optional ByVal xndOwnNode As System.Xml.XmlNode = Nothing) As Boolean
        Dim xndNode As System.Xml.XmlNode = Nothing

        ' An empty shortcut never clashes, so items may share "no shortcut".
        If strText = String.Empty Then Return False

        ' Whether the search is case sensitive comes from the setting, converted with CBool.
        xndNode = tvTreeView1.FindElement(strText, _
                                          mcXmlData.Shortcut, _
                                          CBool(gSettings.CaseSensitiveShortcut))

        ' Finding the shortcut on the item being modified is not a conflict. A new item has no
        ' node yet, so any item holding the shortcut is one.
        If xndNode Is Nothing OrElse _
            xndNode Is xndOwnNode Then

            Return False
        Else

            ' The default button is No, so pressing Enter keeps the other item's shortcut and
            ' reports a clash.
            If MessageBox.Show(Me, _
                ReplaceStringVariable(GetText(912), _
                                      New String() {strText, tvTreeView1.GetXmlValue(xndNode, _
                                                                                     mcXmlData.Title)}), _
                gstrApplicationTitle, _
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Question, _
                MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

                ' The shortcut is cleared in the XML first. The visible list is then patched,
                ' because the other item may be shown in the current folder.
                tvTreeView1.SetXmlValue(xndNode, mcXmlData.Shortcut, String.Empty)

                ' Only the first list item whose Tag is that node is updated. If the node isn't
                ' listed, only the XML changes.
                For i As Int32 = 0 To lvListView1.Items.Count - 1
                    If lvListView1.Items(i).Tag Is xndNode Then
                        lvListView1.Items(i).SubItems(1).Text = String.Empty
                        Exit For
                    End If
                Next

                Return False
            Else
                Return True
            End If
        End If
    End Function


    ''' <summary>
    ''' Returns the image-list key for the item icon. strPath is returned when it is already a key
    ''' or loads successfully. strDefaultKey is returned when the file is missing (silently) or
    ''' can't be read as an icon (with an error message).
    ''' </summary>
    Private Function LoadIcon(ByVal strPath As String, _
                              ByVal strDefaultKey As String) As String
        LoadIcon = strPath

        ' The check uses strPath as given, while the add below stores it lower-cased.
        If Not tvTreeView1.DefaultImageList.Images.Keys.Contains(strPath) Then
            If IO.File.Exists(strPath) Then
                Try
                    Dim icoIcon As New System.Drawing.Icon(strPath)
                    tvTreeView1.DefaultImageList.Images.Add(strPath.ToLower, _
                                                            icoIcon)
                    ' The image list keeps a copy of the icon.
                    icoIcon.Dispose()

                Catch ex As Exception
                    LoadIcon = strDefaultKey
                    MessageBox.Show(Me, _
                        GetText(921) & vbCrLf & vbCrLf & strPath, _
                        gstrApplicationTitle, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Error)
                End Try
            Else
                LoadIcon = strDefaultKey
            End If
        End If
    End Function


    ''' <summary>
    ''' The Text element wins; Title is the fallback when Text is empty. A Nothing node gives an
    ''' empty string.
    ''' </summary>
    Private Function GetItemFullText(ByVal xNode As System.Xml.XmlNode) As String
        GetItemFullText = String.Empty

        If xNode IsNot Nothing Then

            GetItemFullText = tvTreeView1.GetXmlValue(xNode, mcXmlData.Text)

            If GetItemFullText = String.Empty Then
                GetItemFullText = tvTreeView1.GetXmlValue(xNode, mcXmlData.Title)
            End If
        End If
    End Function


    ' =========================   SUBROUTINES   ==============================

    Private Sub InitProgramSettings()
        ' Settings must be read before anything else here, because the language file, column
        ' layout and view flags all come from gSettings.
        gSettings = New Settings(gstrApplicationFolder & "Settings.ini", _
                                 gstrApplicationTitle)
        gSettings.Read()

        Language.File = gSettings.LanguageDefaultFolder & gSettings.LanguageFile
        Language.LocalizeForm(Me)

        InitRecentFilesList()

        With lvListView1
            ' These widths are applied before ReadListViewColumns below loads the stored column
            ' layout.
            .AddColumn(New String() {GetText(305), GetText(306)})
            .ColumnsWidth = "250|125"
            .AllowColumnReorder = True
            .LabelEdit = False
            .TargetXmlTreeView = tvTreeView1
        End With

        ' mcXmlData must exist before it is handed to the tree view as its element-name table.
        mcXmlData = New ProgramXmlElementNames

        With tvTreeView1
            .XmlData = mcXmlData
            .LabelEdit = False
            .TargetXmlListView = lvListView1
            .NewFolderTitle = GetText(332)
            ' Only the exact value "1" turns on multiple roots.
            .MultiRoots = gSettings.MultiRootsTreeView = "1"
        End With

        gSettings.ReadListViewColumns(lvListView1)

        ' Each flag starts as the opposite of its stored value ("1" gives False), and each of
        ' these items is clicked later in this method through PerformClick.
        mnuViewToolbar.Checked = gSettings.ToolbarVisible <> "1"
        mnuViewStatusbar.Checked = gSettings.StatusbarVisible <> "1"
        mnuViewFoldersTree.Checked = gSettings.FoldersTreeVisible <> "1"
        mnuViewAlwaysOnTop.Checked = gSettings.AlwaysOnTop <> "1"
        mnuViewAlwaysVisible.Checked = gSettings.AlwaysVisible <> "1"
        mnuViewSortedList.Checked = gSettings.SortedList <> "1"
        mnuViewWordWrap.Checked = gSettings.WordWrap <> "1"

        ' Fonts and colours are applied before the view toggles run.
        LoadNewOptions()

        mnuViewToolbar.PerformClick()
        mnuViewStatusbar.PerformClick()
        mnuViewFoldersTree.PerformClick()

        If gSettings.SortedList = "0" Then
            mnuViewSortedList.Checked = False
            lvListView1.HeaderStyle = ColumnHeaderStyle.Nonclickable
        Else
            mnuViewSortedList.PerformClick()
        End If

        mnuViewAlwaysOnTop.PerformClick()
        mnuViewAlwaysVisible.PerformClick()
        mnuViewWordWrap.PerformClick()

        ' workaround for non localized shortcuts
        mnuEditDelete.ShortcutKeyDisplayString = "Del"

        ' Display strings only label the menus; the keys themselves are handled elsewhere.
        mnuXmlListViewContextSend.ShortcutKeyDisplayString = "Enter"
        mnuXmlListViewContextSendAndBack.ShortcutKeyDisplayString = "Shift+Enter"
        mnuXmlListViewContextAddItem.ShortcutKeyDisplayString = "Ctrl+W"
        mnuXmlListViewContextRepeat.ShortcutKeyDisplayString = "Ctrl+E"
        mnuXmlListViewContextDelete.ShortcutKeyDisplayString = _
            mnuEditDelete.ShortcutKeyDisplayString   ' actually "Del"
        mnuXmlListViewContextRename.ShortcutKeyDisplayString = "Ctrl+R"
        mnuXmlListViewContextMoveUp.ShortcutKeyDisplayString = "Ctrl+U"
        mnuXmlListViewContextMoveDown.ShortcutKeyDisplayString = "Ctrl+Y"
        mnuXmlListViewContextMoveTo.ShortcutKeyDisplayString = "Ctrl+T"

        ' The tree-view menu copies the list-view strings, so shared actions show the same keys in
        ' both menus.
        mnuXmlTreeViewContextAddFolder.ShortcutKeyDisplayString = "Ctrl+M"
        mnuXmlTreeViewContextCollapse.ShortcutKeyDisplayString = "Ctrl+F2"
        mnuXmlTreeViewContextDelete.ShortcutKeyDisplayString = _
            mnuXmlListViewContextDelete.ShortcutKeyDisplayString
        mnuXmlTreeViewContextExpand.ShortcutKeyDisplayString = "Ctrl+F1"
        mnuXmlTreeViewContextMoveDown.ShortcutKeyDisplayString = _
            mnuXmlListViewContextMoveDown.ShortcutKeyDisplayString
        mnuXmlTreeViewContextMoveTo.ShortcutKeyDisplayString = _
            mnuXmlListViewContextMoveTo.ShortcutKeyDisplayString
        mnuXmlTreeViewContextMoveUp.ShortcutKeyDisplayString = _
            mnuXmlListViewContextMoveUp.ShortcutKeyDisplayString
        mnuXmlTreeViewContextRename.ShortcutKeyDisplayString = _
            mnuXmlListViewContextRename.ShortcutKeyDisplayString

        ' Three system-wide hotkeys let the user send text, show or hide the window, and count
        ' text while another program has focus.
        RegisterHotkey(GlobalHotkeyCodes.SendText)
        RegisterHotkey(GlobalHotkeyCodes.MainWindowShowHide)
        RegisterHotkey(GlobalHotkeyCodes.CountText)

        NotifyIcon1.Visible = True
        NotifyIcon1.Icon = My.Resources.icoMainIcon
        NotifyIcon1.Text = gstrApplicationTitle

        Me.Icon = My.Resources.icoMainIcon

        SetToolTip()
    End Sub


    ''' <summary>
    ''' Can run again after the count changes. The RecentFiles object is created once and then only
    ''' reconfigured.
    ''' </summary>
    Private Sub InitRecentFilesList()
        ' A count of "0" swaps the toolbar button for the plain Open button, hides the menu
        ' entries and stores an empty list, so old entries don't come back later.
        If gSettings.RecentFilesCount = "0" Then
            tbOpen.Visible = False
            tbOpenNoRecent.Visible = True
            mnuFileRecentFiles.Visible = False
            mnuFileRecentFilesSeparator.Visible = False

            mRecentFiles = Nothing

            gSettings.SaveRecentFilesList(New List(Of String))
        Else
            tbOpen.Visible = True
            tbOpenNoRecent.Visible = False
            mnuFileRecentFiles.Visible = True
            mnuFileRecentFilesSeparator.Visible = True

            If mRecentFiles Is Nothing Then
                mRecentFiles = New RecentFiles(mnuFileRecentFiles, tbOpen)
            End If
            mRecentFiles.RemoveAllFilesString = GetText(9)
            ' CInt throws if the stored count is not numeric.
            mRecentFiles.MaxItems = CInt(gSettings.RecentFilesCount)
            mRecentFiles.Items = gSettings.GetRecentFilesList()
        End If
    End Sub


    Private Sub SaveProgramSettings()
        ' When the list is disabled there is nothing to save; InitRecentFilesList already stored
        ' an empty list.
        If mRecentFiles IsNot Nothing Then
            gSettings.SaveRecentFilesList(mRecentFiles.Items)
        End If

        gSettings.SaveFormRectangle(Me)
        gSettings.SaveFormWindowState(Me)

        gSettings.SaveListViewColumns(lvListView1)

        gSettings.Split1 = CStr(SplitContainer1.SplitterDistance)
        gSettings.Split2 = CStr(SplitContainer2.SplitterDistance)

        ' Flags are written as "1" or "0" from the current Checked state, the same values
        ' InitProgramSettings reads back.
        gSettings.ToolbarVisible = If(mnuViewToolbar.Checked, "1", "0")
        gSettings.StatusbarVisible = If(mnuViewStatusbar.Checked, "1", "0")
        gSettings.FoldersTreeVisible = If(mnuViewFoldersTree.Checked, "1", "0")
        gSettings.AlwaysOnTop = If(mnuViewAlwaysOnTop.Checked, "1", "0")
        gSettings.AlwaysVisible = If(mnuViewAlwaysVisible.Checked, "1", "0")
        gSettings.SortedList = If(mnuViewSortedList.Checked, "1", "0")
        gSettings.WordWrap = If(mnuViewWordWrap.Checked, "1", "0")

        ' Nothing reaches the settings file until Save runs, so every value above must be set
        ' first.
        gSettings.Save()
    End Sub


    ''' <summary>
    ''' Public so the options can be reapplied after they change. The tree view and status bar take
    ''' the list view's font, and the list and description box take the tree view's colours.
    ''' </summary>
    Public Sub LoadNewOptions()
        lvListView1.Font = ConvertStringToFont(gSettings.MainFont)
        tvTreeView1.Font = lvListView1.Font
        StatusBar1.Font = lvListView1.Font

        SetTextFont(gSettings.MainFont2)

        tvTreeView1.ShowLines = gSettings.ShowTreeLines = "1"
        tvTreeView1.ShowRootLines = gSettings.ShowTreeRootLines = "1"
        lvListView1.GridLines = gSettings.ShowListGridLines = "1"

        ' Each colour is stored as a signed ARGB integer string. For example, "-16777216" gives
        ' opaque black.
        tvTreeView1.ForeColor = System.Drawing.Color.FromArgb(CInt(gSettings.ForeColor))
        tvTreeView1.BackColor = System.Drawing.Color.FromArgb(CInt(gSettings.BackColor))

        lvListView1.ForeColor = tvTreeView1.ForeColor
        lvListView1.BackColor = tvTreeView1.BackColor

        txtDescription.ForeColor = tvTreeView1.ForeColor
        txtDescription.BackColor = tvTreeView1.BackColor
    End Sub


    Public Sub Find(ByVal strText As String, _
                    ByVal intArea As Int32)
        Dim strXmlElementName As String

        ' An intArea of 1 searches text, 2 searches titles, and any other value searches
        ' shortcuts.
        strXmlElementName = If(intArea = 1, _
                               mcXmlData.Text, _
                               If(intArea = 2, _
                                  mcXmlData.Title, _
                                  mcXmlData.Shortcut))

        ' The last argument asks FindText to continue from the current position. Only
        ' NoMoreOccurrences and NotFound are reported; any other result means a match was
        ' selected.
        Dim srResult As XmlTreeView.SearchResult = _
            tvTreeView1.FindText(strText, strXmlElementName, True)

        If srResult = XmlTreeView.SearchResult.NoMoreOccurrences Then
            MessageBox.Show(Me, _
                GetText(907), _
                gstrApplicationTitle, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Information)

        ElseIf srResult = XmlTreeView.SearchResult.NotFound Then
            MessageBox.Show(Me, _
                ReplaceStringVariable(GetText(906), strText), _
                gstrApplicationTitle, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Information)
        Else
            ' For text searches, the first case-insensitive occurrence in the description box is
            ' highlighted. This uses the culture's comparison whatever case rule FindText applied.
            If intArea = 1 Then
                Dim intPos As Integer = txtDescription.Text.IndexOf(strText, StringComparison.CurrentCultureIgnoreCase)
                If intPos > -1 Then
                    txtDescription.Select(intPos, strText.Length)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' An unsaved document shows the configured new-file name instead of an empty path.
    ''' </summary>
    Private Sub SetMeTitle()
        Dim strTempFile As String = tvTreeView1.FileName
        If tvTreeView1.FileName = String.Empty Then
            strTempFile = gSettings.NewFileName
        End If

        ' Minor and build are joined with no separator, so version 2.1 build 4 reads "2.14".
        Me.Text = gstrApplicationTitle & _
            " " & CStr(My.Application.Info.Version.Major) & _
            "." & CStr(My.Application.Info.Version.Minor) & _
            CStr(My.Application.Info.Version.Build) & _
            " - " & strTempFile
    End Sub

    Private Sub ShowMoveToDialog(ByVal blnMoveTreeNode As Boolean)
        ' Static: it is set from the first root's name on the first call only, then keeps the last
        ' chosen target between calls. The tree must have a node on that first call.
        Static strNodeName As String = tvTreeView1.Nodes(0).Name

        Dim frmMoveTo As New frmMoveTreeNodeTo

        ' The dialog works on a copy of the tree, so choosing a target changes nothing until OK.
        tvTreeView1.CopyTo(frmMoveTo.TreeView1)

        ' This matches the main form's always-on-top state so the dialog isn't hidden behind it.
        frmMoveTo.TopMost = Me.TopMost

        frmMoveTo.TreeView1.SelectedNode = GetNodeByName(frmMoveTo.TreeView1, strNodeName)

        Dim drResult As DialogResult = frmMoveTo.ShowDialog()

        If drResult = Windows.Forms.DialogResult.OK Then
            ' The dialog returns the chosen node's name in its tree's Tag. The name is then looked
            ' up again in the real tree.
            strNodeName = CStr(frmMoveTo.TreeView1.Tag)

            If blnMoveTreeNode Then
                tvTreeView1.MoveNodeTo(tvTreeView1.SelectedNode, _
                                       GetNodeByName(tvTreeView1, strNodeName))
            Else
                lvListView1.MoveItemTo(lvListView1.SelectedItem, _
                                       GetNodeByName(tvTreeView1, strNodeName))
            End If
        End If

        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        frmMoveTo.Close()
        frmMoveTo.Dispose()
    End Sub


    ''' <summary>
    ''' Pastes the selected item into whatever window becomes active. blnBack restores the main
    ''' window's previous state afterwards.
    ''' </summary>
    Private Sub SendText(ByVal blnBack As Boolean)
        ' Nothing is sent for an empty selection or for the go-to-parent entry, whose Tag isn't an
        ' item node.
        If lvListView1.SelectedItem IsNot Nothing AndAlso Not mcXmlData.IsGoToParenItem(lvListView1.SelectedItem) Then
            Try
                Dim eWindowState As FormWindowState = Me.WindowState

                Dim xndNode As System.Xml.XmlNode = DirectCast(lvListView1.SelectedItem.Tag, System.Xml.XmlNode)

                ' Minimizing gives focus back to the previously active window, which receives the
                ' keys.
                Me.WindowState = FormWindowState.Minimized

                ' The user's clipboard is saved before the item text replaces it, and restored
                ' after the keys are sent.
                Clip.SaveClipboard()

                ' The text and movement keys are kept in form fields after each send.
                mstrLastInsertion = GetItemFullText(xndNode)
                Clip.SetText(mstrLastInsertion)

                mstrLastMovements = tvTreeView1.GetXmlValue(xndNode, _
                                                            mcXmlData.MovementKeys)
                Clip.SendControls(mstrLastMovements)

                Clip.RestoreClipboard()

                If blnBack Then
                    Me.WindowState = eWindowState
                End If

            Catch ex As Exception
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Toolbar tips reuse the menu captions without the "&amp;" mnemonic marks, so a caption such
    ''' as "&amp;Open" shows as "Open".
    ''' </summary>
    Private Sub SetToolTip()
        tbNew.ToolTipText = GetText(2).Replace("&", String.Empty)
        tbOpen.ToolTipText = GetText(3).Replace("&", String.Empty)
        tbOpenNoRecent.ToolTipText = GetText(3).Replace("&", String.Empty)
        tbSave.ToolTipText = GetText(4).Replace("&", String.Empty)
        tbAddFolder.ToolTipText = GetText(52).Replace("&", String.Empty)
        tbAddItem.ToolTipText = GetText(53).Replace("&", String.Empty)
        tbFind.ToolTipText = GetText(102).Replace("&", String.Empty)
        tbDeleteItem.ToolTipText = GetText(59).Replace("&", String.Empty)
        tbRenameItem.ToolTipText = GetText(58).Replace("&", String.Empty)
        tbMoveUp.ToolTipText = GetText(55).Replace("&", String.Empty)
        tbMoveDown.ToolTipText = GetText(56).Replace("&", String.Empty)
        tbMoveTo.ToolTipText = GetText(57).Replace("&", String.Empty)
        tbOptions.ToolTipText = GetText(121).Replace("&", String.Empty)

        ' The tray icon's menu is localized here too, after the language file was set in
        ' InitProgramSettings.
        Language.LocalizeContextMenu(mnuNotifyContext)
    End Sub
End Class
