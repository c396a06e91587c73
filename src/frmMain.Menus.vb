' Event handlers of the main form: menu, toolbar, context-menu and tray-icon commands are routed
' to the folder tree tvTreeView1 and the item list lvListView1, which share the loaded XML
' document and its selection. Editing commands act on whichever of the two controls has focus, and
' several of them rebuild the list through tvTreeView1.ShowData and then reselect an XML node kept
' in a list item's Tag. Settings are held as strings in gSettings, where "0" means off, and the
' options handler snapshots them before its dialog so it can refresh only what changed. Three
' system-wide hotkeys, an update check on a background worker and the file-opening path are also
' handled here.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Menu | Edit"
    ''' <summary>
    ''' Adds an item through an empty dialog whose suggested title is text 333 followed by the
    ''' current item element count, so a count of 4 gives that text plus " 4". On OK the fields go
    ''' to AddNewItem, which selects the new row. The row's image then depends on two settings: with
    ''' ShowListIcons "0" nothing is set, with ShowListIndividualIcons "0" the shared "&lt;k3&gt;"
    ''' key is used, and otherwise LoadIcon supplies the key from the item's icon.
    ''' </summary>
    Private Sub mnuEditAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditAddItem.Click, mnuXmlListViewContextAddItem.Click, tbAddItem.Click
        Dim dlgAddItem As New frmAddItem
        dlgAddItem.txtTitle.Text = Language.GetText(333) & " " & Me.tvTreeView1.GetItemElementCount() '"New item "
        dlgAddItem.InitOptions(String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)
        dlgAddItem.TopMost = TopMost
        If dlgAddItem.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The array order is fixed: title, shortcut, control keys, description, fore color,
            ' back color, font, icon path, an empty slot and second font. The icon path is
            ' converted to its variable form before it is stored.
            Me.AddNewItem(New String() {dlgAddItem.txtTitle.Text, dlgAddItem.txtShortcut.Text, dlgAddItem.ControlKeysField, dlgAddItem.txtDescription.Text, dlgAddItem.ForeColorField, dlgAddItem.BackColorField, dlgAddItem.FontField, cFunc.ConvertRealPathToVariable(dlgAddItem.IconField1), String.Empty, dlgAddItem.Font2Field})
            If gSettings.ShowListIcons <> "0" Then
                If gSettings.ShowListIndividualIcons = "0" Then
                    ' SelectedItem is the new row here only because AddNewItem selected it.
                    Me.lvListView1.SelectedItem.ImageKey = "<k3>"
                Else
                    Me.lvListView1.SelectedItem.ImageKey = LoadIcon(dlgAddItem.IconField1, "<k3>")
                End If
            End If
        End If
        dlgAddItem.Close()
    End Sub

    ''' <summary>
    ''' Duplicates the selected list item by opening the add dialog prefilled with its title,
    ''' description, movement keys, colors, fonts and icon, all read from its XML node. The shortcut
    ''' starts blank, and the copy is stored through AddNewItem like any new item.
    ''' </summary>
    Private Sub mnuEditRepeat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRepeat.Click, mnuXmlListViewContextRepeat.Click
        'copy selected item
        Dim nodSelected As Xml.XmlNode = CType(Me.lvListView1.SelectedItem.Tag, Xml.XmlNode)
        Dim dlgAddItem As New frmAddItem
        dlgAddItem.txtTitle.SetText(Me.lvListView1.SelectedItem.Text)
        dlgAddItem.txtShortcut.SetText(String.Empty)
        dlgAddItem.txtDescription.SetText(Me.txtDescription.Text)
        dlgAddItem.FillControlKeysList(Me.tvTreeView1.GetXmlValue(nodSelected, mcXmlData.MovementKeys))
        ' The stored icon path is converted to a real path for the dialog and converted back to
        ' its variable form when the copy is saved.
        dlgAddItem.InitOptions(Me.tvTreeView1.GetXmlValue(nodSelected, mcXmlData.ForeColor), Me.tvTreeView1.GetXmlValue(nodSelected, mcXmlData.BackColor), Me.tvTreeView1.GetXmlValue(nodSelected, mcXmlData.Font), Me.tvTreeView1.GetXmlValue(nodSelected, mcXmlData.Font2), cFunc.ConvertVariablePathToReal(Me.tvTreeView1.GetXmlValue(nodSelected, mcXmlData.Icon1)))
        dlgAddItem.TopMost = TopMost
        If dlgAddItem.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.AddNewItem(New String() {dlgAddItem.txtTitle.Text, dlgAddItem.txtShortcut.Text, dlgAddItem.ControlKeysField, dlgAddItem.txtDescription.Text, dlgAddItem.ForeColorField, dlgAddItem.BackColorField, dlgAddItem.FontField, cFunc.ConvertRealPathToVariable(dlgAddItem.IconField1), String.Empty, dlgAddItem.Font2Field})
        End If
        dlgAddItem.Close()
    End Sub

    ''' <summary>
    ''' Creates the item from the ordered value array, refreshes the list for the selected folder
    ''' and selects the new node. A shortcut in slot 1 that already exists is cleared first, so the
    ''' item is still added, only without a shortcut.
    ''' </summary>
    Private Sub AddNewItem(ByVal strValues() As String)
        If Me.IsShortcutExist(strValues(1)) Then strValues(1) = String.Empty
        Dim nodNewItem As Xml.XmlNode = Me.tvTreeView1.AddItem(strValues)
        ' ShowData rebuilds the list contents, so the new node can be selected only after this
        ' call.
        Me.tvTreeView1.ShowData(Me.tvTreeView1.SelectedNode)
        Me.lvListView1.SelectItem(nodNewItem)
        Me.lvListView1.Focus()
    End Sub

    ''' <summary>
    ''' Moves within whichever control has focus. When neither has focus, for example while the
    ''' description box is being edited, nothing happens.
    ''' </summary>
    Private Sub mnuEditMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditMoveUp.Click, mnuXmlListViewContextMoveUp.Click, tbMoveUp.Click, mnuXmlTreeViewContextMoveUp.Click
        If Me.tvTreeView1.Focused Then
            Me.tvTreeView1.MoveNodeUp(tvTreeView1.SelectedNode)
        ElseIf Me.lvListView1.Focused Then
            Me.lvListView1.MoveItemUp(Me.lvListView1.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the move-up handler, with the same focus rule.
    ''' </summary>
    Private Sub mnuEditMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditMoveDown.Click, tbMoveDown.Click, mnuXmlListViewContextMoveDown.Click, mnuXmlTreeViewContextMoveDown.Click
        If Me.tvTreeView1.Focused Then
            Me.tvTreeView1.MoveNodeDown(tvTreeView1.SelectedNode)
        ElseIf Me.lvListView1.Focused Then
            Me.lvListView1.MoveItemDown(Me.lvListView1.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' For the tree, the dialog opens in folder mode (True). In the list, the go-to-parent entry
    ''' cannot be moved, so that case only beeps.
    ''' </summary>
    Private Sub mnuEditMoveTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditMoveTo.Click, tbMoveTo.Click, mnuXmlListViewContextMoveTo.Click, mnuXmlTreeViewContextMoveTo.Click
        If Me.tvTreeView1.Focused Then
            Me.ShowMoveToDialog(True)
        ElseIf Me.lvListView1.Focused Then
            If mcXmlData.IsGoToParenItem(Me.lvListView1.SelectedItem) Then
                Beep()
            Else
                Me.ShowMoveToDialog(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Folders are renamed through RenameFolder with the XML node from the Tag, whether they are
    ''' picked in the tree or in the list, and items are renamed through RenameItem. A focused
    ''' description box counts as the list here. Any other list entry, such as the go-to-parent row,
    ''' only beeps.
    ''' </summary>
    Private Sub mnuEditRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRename.Click, tbRenameItem.Click, mnuXmlTreeViewContextRename.Click, mnuXmlListViewContextRename.Click
        If Me.tvTreeView1.Focused Then
            Me.RenameFolder(CType(tvTreeView1.SelectedNode.Tag, Xml.XmlNode))
        ElseIf Me.lvListView1.Focused OrElse Me.txtDescription.Focused Then
            If Me.lvListView1.SelectedItem IsNot Nothing Then
                If mcXmlData.IsFolderElement(Me.lvListView1.SelectedItem) Then
                    Me.RenameFolder(CType(Me.lvListView1.SelectedItem.Tag, Xml.XmlNode))
                ElseIf mcXmlData.IsItemElement(Me.lvListView1.SelectedItem) Then
                    Me.RenameItem()
                Else
                    Beep()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Anything other than a focused tree, including the description box, deletes the list's
    ''' selected items.
    ''' </summary>
    Private Sub mnuEditDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditDelete.Click, mnuXmlListViewContextDelete.Click, tbDeleteItem.Click, mnuXmlTreeViewContextDelete.Click
        If Me.tvTreeView1.Focused Then
            Me.tvTreeView1.DeleteNode(tvTreeView1.SelectedNode)
        Else
            Me.lvListView1.DeleteSelectedItems()
        End If
    End Sub

#End Region

#Region "Menu | Search"
    Private Sub mnuSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearch.Click

    End Sub

    ''' <summary>
    ''' frmSearch is the default form instance, so one search window is reused. It is shown owned by
    ''' this form when hidden and only focused when already visible.
    ''' </summary>
    Private Sub mnuSearchFind_Click(sender As System.Object, e As System.EventArgs) Handles mnuSearchFind.Click, tbFind.Click
        If frmSearch.Visible Then
            frmSearch.Focus()
        Else
            frmSearch.Show(Me)
        End If
    End Sub

    Private Sub mnuSearchFindNext_Click(sender As System.Object, e As System.EventArgs) Handles mnuSearchFindNext.Click
        ' Repeats the search with the text currently in the search window's combo box.
        frmSearch.FindNext(frmSearch.ComboBox1.Text)
    End Sub
#End Region

#Region "Menu | View"
    Private Sub mnuView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuView.Click

    End Sub
    ''' <summary>
    ''' The check mark and the top tool strip panel are switched together so they always agree; the
    ''' status bar handler below does the same with the bottom panel.
    ''' </summary>
    Private Sub mnuViewToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewToolbar.Click
        If Me.mnuViewToolbar.Checked Then
            Me.mnuViewToolbar.Checked = False
            Me.ToolStripContainer1.TopToolStripPanelVisible = False
        Else
            Me.mnuViewToolbar.Checked = True
            Me.ToolStripContainer1.TopToolStripPanelVisible = True
        End If
    End Sub
    Private Sub mnuViewStatusbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewStatusbar.Click

        If Me.mnuViewStatusbar.Checked Then
            Me.mnuViewStatusbar.Checked = False
            Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        Else
            Me.mnuViewStatusbar.Checked = True
            Me.ToolStripContainer1.BottomToolStripPanelVisible = True
        End If
    End Sub


    ''' <summary>
    ''' Collapsing Panel1 hides the folder tree and leaves the list filling the split container.
    ''' </summary>
    Private Sub mnuViewFoldersTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewFoldersTree.Click
        If Me.mnuViewFoldersTree.Checked Then
            Me.mnuViewFoldersTree.Checked = False
            Me.SplitContainer1.Panel1Collapsed = True
        Else
            Me.mnuViewFoldersTree.Checked = True
            Me.SplitContainer1.Panel1Collapsed = False
        End If
    End Sub

    ''' <summary>
    ''' Dialogs opened later copy this form's TopMost, so they stay above the main window whichever
    ''' way this is set.
    ''' </summary>
    Private Sub mnuViewAlwaysOnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewAlwaysOnTop.Click
        If Me.mnuViewAlwaysOnTop.Checked Then
            Me.mnuViewAlwaysOnTop.Checked = False
            TopMost = False
        Else
            Me.mnuViewAlwaysOnTop.Checked = True
            TopMost = True
        End If
    End Sub

    ''' <summary>
    ''' Only the setting string changes here, as "1" or "0"; nothing on the form is touched.
    ''' </summary>
    Private Sub mnuViewAlwaysVisible_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewAlwaysVisible.Click
        If Me.mnuViewAlwaysVisible.Checked Then
            Me.mnuViewAlwaysVisible.Checked = False
            gSettings.AlwaysVisible = "0"
        Else
            Me.mnuViewAlwaysVisible.Checked = True
            gSettings.AlwaysVisible = "1"
        End If
    End Sub

    Private Sub mnuViewExpandTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewExpandTree.Click, mnuXmlTreeViewContextExpand.Click
        Me.tvTreeView1.ExpandAll()
    End Sub

    Private Sub mnuViewCollapseTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewCollapseTree.Click, mnuXmlTreeViewContextCollapse.Click
        Me.tvTreeView1.CollapseAll()
    End Sub

    ''' <summary>
    ''' Sorting and clickable headers are switched together. Unchecking restores unsorted order with
    ''' SortOrder.None, and checking sorts through the parameterless SortColumn.
    ''' </summary>
    Private Sub mnuViewSortedList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSortedList.Click
        If Me.mnuViewSortedList.Checked Then
            Me.mnuViewSortedList.Checked = False
            Me.lvListView1.HeaderStyle = ColumnHeaderStyle.Nonclickable
            Me.lvListView1.SortColumn(SortOrder.None)
        Else
            Me.mnuViewSortedList.Checked = True
            Me.lvListView1.HeaderStyle = ColumnHeaderStyle.Clickable
            Me.lvListView1.SortColumn()
        End If
    End Sub

    Private Sub mnuViewWordWrap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewWordWrap.Click
        Me.mnuViewWordWrap.Checked = Not Me.mnuViewWordWrap.Checked
        Me.txtDescription.WordWrap = Me.mnuViewWordWrap.Checked
    End Sub

#End Region

#Region "Menu | Options"
    ''' <summary>
    ''' Copies every setting the options dialog can change before showing it. After OK each copy is
    ''' compared with gSettings, so only the affected parts are refreshed: icons, each hotkey,
    ''' language, the recent files list, individual colors and individual fonts. On Cancel nothing
    ''' here runs.
    ''' </summary>
    Private Sub mnuViewOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewOptions.Click, tbOptions.Click, mnuNotifyContextOptions.Click
        Dim strHotkey1 As String = gSettings.Hotkey1
        Dim strHotkey2 As String = gSettings.Hotkey2
        Dim strHotkey3 As String = gSettings.Hotkey3

        Dim strLanguageFile As String = gSettings.LanguageFile

        Dim strIconSize As String = gSettings.IconSize
        Dim strUseDefaultIcons As String = gSettings.UseDefaultIcons
        Dim strShowTreeIcons As String = gSettings.ShowTreeIcons
        Dim strShowTreeIndividualIcons As String = gSettings.ShowTreeIndividualIcons
        Dim strShowListIcons As String = gSettings.ShowListIcons
        Dim strIndividualColors As String = gSettings.ApplyTreeIndividualColors
        Dim strIndividualFonts As String = gSettings.ApplyTreeIndividualFonts
        Dim strRecentFilesCount As String = gSettings.RecentFilesCount

        Dim dlgOptions As New frmOptions
        dlgOptions.TopMost = TopMost
        If dlgOptions.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Icons are rebuilt once if any icon setting changed or the dialog reports an edited
            ' icon list.
            If strIconSize <> gSettings.IconSize OrElse strShowTreeIcons <> gSettings.ShowTreeIcons OrElse strShowTreeIndividualIcons <> gSettings.ShowTreeIndividualIcons OrElse strShowListIcons <> gSettings.ShowListIcons OrElse strUseDefaultIcons <> gSettings.UseDefaultIcons OrElse dlgOptions.IconListChanged Then
                UpdateIcons()
            End If

            ' Each hotkey is re-registered only when its "modifiers|key" setting string changed.
            If strHotkey1 <> gSettings.Hotkey1 Then
                RegisterHotkey(GlobalHotkeyCodes.MainWindowShowHide)
            End If
            If strHotkey2 <> gSettings.Hotkey2 Then
                RegisterHotkey(GlobalHotkeyCodes.SendText)
            End If
            If strHotkey3 <> gSettings.Hotkey3 Then
                RegisterHotkey(GlobalHotkeyCodes.CountText)
            End If

            ' File names are compared without case, so a change of letter case alone does not
            ' reload the language.
            If strLanguageFile.ToLower <> gSettings.LanguageFile.ToLower Then
                Language.File = gSettings.LanguageDefaultFolder & gSettings.LanguageFile
                Language.LocalizeForm(Me)
                ' The list column headers are set separately after LocalizeForm, from texts 305
                ' and 306.
                Me.lvListView1.ColumnsText = New String() {Language.GetText(305), Language.GetText(306)}
            End If

            If strRecentFilesCount <> gSettings.RecentFilesCount Then
                InitRecentFilesList()
            End If
            ' Settings are saved before the tree's colors and fonts are reapplied and the view is
            ' refreshed.
            gSettings.Save()
            If strIndividualColors <> gSettings.ApplyTreeIndividualColors Then
                ' Turning individual colors off resets the tree to the global fore and back
                ' colors. Turning them on reapplies each node's own color and font attributes.
                If gSettings.ApplyTreeIndividualColors = "0" Then
                    Me.tvTreeView1.RemoveIndividualColorSettings(gSettings.ForeColor, gSettings.BackColor)
                Else
                    Me.tvTreeView1.ApplyIndividualColorSettings(mcXmlData.ForeColor, mcXmlData.BackColor, mcXmlData.Font)
                End If
            End If

            If strIndividualFonts <> gSettings.ApplyTreeIndividualFonts Then
                If gSettings.ApplyTreeIndividualFonts = "0" Then
                    Me.tvTreeView1.RemoveIndividualFontSettings(gSettings.MainFont)
                Else
                    Me.tvTreeView1.ApplyIndividualFontSettings(mcXmlData.Font)
                End If
            End If

            ' ShowData rebuilds the list, so the node that was selected before is taken from its
            ' Tag first and selected again.
            Dim nodSelected As Xml.XmlNode = CType(Me.lvListView1.SelectedItem?.Tag, Xml.XmlNode)
            Me.tvTreeView1.ShowData(Me.tvTreeView1.SelectedNode)
            Me.lvListView1.SelectItem(nodSelected)
        End If
    End Sub
#End Region

#Region "Help"

    ''' <summary>
    ''' Opens Readme.chm from the application folder through the shell's file association.
    ''' </summary>
    Private Sub mnuHelpHelpTopics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpHelpTopics.Click
        Process.Start(gstrApplicationFolder & "Readme.chm")
    End Sub

    ''' <summary>
    ''' While the worker is still running, a second check is refused with message 916 instead of
    ''' being queued.
    ''' </summary>
    Private Sub mnuHelpCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpCheckForUpdates.Click, mnuNotifyContextCheckForUpdates.Click
        If BackgroundWorker1.IsBusy Then
            MessageBox.Show(Me, Language.GetText(916), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Me.BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click, mnuNotifyContextAbout.Click
        Dim dlgAbout As New frmAbout
        dlgAbout.TopMost = TopMost
        dlgAbout.ShowDialog()
        dlgAbout.Close()
    End Sub
#End Region


#Region "System Wide Hotkeys"

    ''' <summary>
    ''' Registers or re-registers one of the three global hotkeys from its setting, which holds the
    ''' modifiers and the key code as "modifiers|key". For example, "2|65" gives modifiers 2 and key
    ''' 65. A key of -1 means the hotkey is off: an existing registration is released and no new one
    ''' is made. The SystemWideHotkey object is created on the first real registration and reused
    ''' after that. The setting must contain '|', because IndexOf returning -1 makes Substring(0,
    ''' -1) throw.
    ''' </summary>
    Private Sub RegisterHotkey(ByVal intHotkey As Integer)
        Dim intModifiers As Integer
        Dim intKey As Integer

        Select Case intHotkey
            Case GlobalHotkeyCodes.MainWindowShowHide
                intModifiers = CInt(gSettings.Hotkey1.Substring(0, gSettings.Hotkey1.IndexOf("|"c)))
                intKey = CInt(gSettings.Hotkey1.Substring(gSettings.Hotkey1.IndexOf("|"c) + 1))
                If mHotkey1 Is Nothing Then
                    If intKey <> -1 Then
                        mHotkey1 = New SystemWideHotkey
                        mHotkey1.RegisterHotkey(CType(intModifiers, SystemWideHotkey.Modifiers), CType(intKey, Keys))
                    End If
                Else
                    ' The old combination is released before the new one is registered, and it
                    ' stays released when the new key is -1.
                    mHotkey1.UnRegisterHotkey()
                    If intKey <> -1 Then
                        mHotkey1.RegisterHotkey(CType(intModifiers, SystemWideHotkey.Modifiers), CType(intKey, Keys))
                    End If
                End If
            Case GlobalHotkeyCodes.SendText
                intModifiers = CInt(gSettings.Hotkey2.Substring(0, gSettings.Hotkey2.IndexOf("|"c)))
                intKey = CInt(gSettings.Hotkey2.Substring(gSettings.Hotkey2.IndexOf("|"c) + 1))
                If mHotkey2 Is Nothing Then
                    If intKey <> -1 Then
                        mHotkey2 = New SystemWideHotkey
                        mHotkey2.RegisterHotkey(CType(intModifiers, SystemWideHotkey.Modifiers), CType(intKey, Keys))
                    End If
                Else
                    mHotkey2.UnRegisterHotkey()
                    If intKey <> -1 Then
                        mHotkey2.RegisterHotkey(CType(intModifiers, SystemWideHotkey.Modifiers), CType(intKey, Keys))
                    End If
                End If
            Case GlobalHotkeyCodes.CountText
                intModifiers = CInt(gSettings.Hotkey3.Substring(0, gSettings.Hotkey3.IndexOf("|"c)))
                intKey = CInt(gSettings.Hotkey3.Substring(gSettings.Hotkey3.IndexOf("|"c) + 1))
                If mHotkey3 Is Nothing Then
                    If intKey <> -1 Then
                        mHotkey3 = New SystemWideHotkey
                        mHotkey3.RegisterHotkey(CType(intModifiers, SystemWideHotkey.Modifiers), CType(intKey, Keys))
                    End If
                Else
                    mHotkey3.UnRegisterHotkey()
                    If intKey <> -1 Then
                        mHotkey3.RegisterHotkey(CType(intModifiers, SystemWideHotkey.Modifiers), CType(intKey, Keys))
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Releases each hotkey object that was created; hotkeys that were never created are skipped.
    ''' </summary>
    Private Sub UnRegisterHotkeys()
        If Not (mHotkey1 Is Nothing) Then
            mHotkey1.UnRegisterHotkey()
        End If
        If Not (mHotkey2 Is Nothing) Then
            mHotkey2.UnRegisterHotkey()
        End If
        If Not (mHotkey3 Is Nothing) Then
            mHotkey3.UnRegisterHotkey()
        End If
    End Sub

    ''' <summary>
    ''' The show/hide hotkey behaves like the tray menu's Open command.
    ''' </summary>
    Private Sub mHotkey1_HotkeyPressed() Handles mHotkey1.HotkeyPressed
        Me.mnuNotifyContextOpen.PerformClick()
    End Sub
    ''' <summary>
    ''' Message 904 gets the hotkey's text inserted through ReplaceStringVariable; the other two
    ''' failure handlers do the same.
    ''' </summary>
    Private Sub mHotkey1_HotkeyRegisterFailed() Handles mHotkey1.HotkeyRegisterFailed
        MessageBox.Show(Me, Language.ReplaceStringVariable(Language.GetText(904), mHotkey1.ToString), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Expands a shortcut typed in another program. The clipboard is saved, Clip supplies the
    ''' shortcut text, and the item whose Shortcut matches is looked up, case-sensitively when the
    ''' setting converts to True (for example "1"). The item's full text is put on the clipboard and
    ''' its movement keys are sent. With no match the shortcut is only unselected. In both cases the
    ''' user's clipboard is restored, and without a loaded file the hotkey opens the main window
    ''' instead.
    ''' </summary>
    Private Sub mHotkey2_HotkeyPressed() Handles mHotkey2.HotkeyPressed
        If Me.tvTreeView1.FileLoaded Then
            Clip.SaveClipboard()
            Dim strShortcut As String = Clip.GetShortcut 'clipboard shortcut
            Dim nodItem As Xml.XmlNode = Me.tvTreeView1.FindElement(strShortcut, mcXmlData.Shortcut, CBool(gSettings.CaseSensitiveShortcut))
            If nodItem IsNot Nothing Then
                ' Kept in form fields so that mHotkey3 can repeat exactly this insertion later.
                mstrLastInsertion = Me.GetItemFullText(nodItem)
                Clip.SetText(mstrLastInsertion)
                mstrLastMovements = Me.tvTreeView1.GetXmlValue(nodItem, mcXmlData.MovementKeys)
                Clip.SendControls(mstrLastMovements)
            Else
                Clip.UnselectShortcut(strShortcut)
            End If
            Clip.RestoreClipboard()
        Else
            Me.mnuNotifyContextOpen.PerformClick()
        End If
    End Sub
    Private Sub mHotkey2_HotkeyRegisterFailed() Handles mHotkey2.HotkeyRegisterFailed
        MessageBox.Show(Me, Language.ReplaceStringVariable(Language.GetText(904), mHotkey2.ToString), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Repeats the last insertion made through mHotkey2, with the same movement keys and the same
    ''' clipboard save and restore. While mstrLastInsertion is empty, or Nothing, which VB compares
    ''' equal to an empty string, nothing is sent.
    ''' </summary>
    Private Sub mHotkey3_HotkeyPressed() Handles mHotkey3.HotkeyPressed
        If Me.tvTreeView1.FileLoaded Then
            If mstrLastInsertion <> String.Empty Then
                Clip.SaveClipboard()
                Clip.SetText(mstrLastInsertion)
                Clip.SendControls(mstrLastMovements)
                Clip.RestoreClipboard()
            End If
        Else
            Me.mnuNotifyContextOpen.PerformClick()
        End If
    End Sub
    Private Sub mHotkey3_HotkeyRegisterFailed() Handles mHotkey3.HotkeyRegisterFailed
        MessageBox.Show(Me, Language.ReplaceStringVariable(Language.GetText(904), mHotkey3.ToString), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
#End Region

#Region "Notify Icon"

    ''' <summary>
    ''' Shows the window in its remembered state. If no document is loaded, it reopens tvTreeView1's
    ''' file name with its stored password and creates a new document if that fails. Any exception
    ''' is swallowed, so the command never reports an error.
    ''' </summary>
    Private Sub mnuNotifyContextOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotifyContextOpen.Click
        Try
            Me.Show()
            Me.WindowState = mWindowState
            If Not Me.tvTreeView1.FileLoaded Then
                Me.OpenFile(Me.tvTreeView1.FileName, False, Me.tvTreeView1.Password, True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The flag is set before Close so that it is already True when the form's closing events run.
    ''' </summary>
    Private Sub mnuNotifyContextExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotifyContextExit.Click
        Me.mblnClosedByMenuCommand = True
        Me.Close()
    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        Me.mnuNotifyContextOpen.PerformClick()
    End Sub

#End Region

#Region "Context Menu of listview"
    ''' <summary>
    ''' SendText receives whether to go back after sending: False here, and True for the
    ''' send-and-back command below.
    ''' </summary>
    Private Sub mnuXmlListViewContextSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXmlListViewContextSend.Click
        Me.SendText(False)
    End Sub
    Private Sub mnuXmlListViewContextSendAndBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXmlListViewContextSendAndBack.Click
        Me.SendText(True)
    End Sub
#End Region

#Region "Background worker"
    ''' <summary>
    ''' Runs on the worker thread, so the message boxes and the update dialog have no owner window.
    ''' A remote answer of "0" is treated as failure (message 916). Any other answer is parsed as a
    ''' decimal and compared with the application version: "2.5" against "2.4" opens the update
    ''' dialog with "2.5", while an equal or lower value shows message 917. If parsing fails,
    ''' decReturn stays 0, which also leads to message 917.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim strReturn As String = cFunc.GetDataFromMySite(gSettings.RemoteVersionLink)
        If strReturn = "0" Then
            MessageBox.Show(Language.GetText(916), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Else
            Dim decReturn As Decimal
            Decimal.TryParse(strReturn, decReturn)
            If decReturn > CDec(gstrApplicationVersion) Then
                Dim dlgUpdate As New frmUpdate
                dlgUpdate.NewVersion = strReturn
                dlgUpdate.ShowDialog()
                dlgUpdate.Close()
            Else
                MessageBox.Show(Language.GetText(917), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        End If
    End Sub

#End Region

#Region "Donate"


    ''' <summary>
    ''' The Donate animation starts only when gSettings.SN differs from gSettings.SNG, and StopTimer
    ''' stops and resets it when either menu closes.
    ''' </summary>
    Private Sub mnuHelp_DropDownOpened(sender As Object, e As System.EventArgs) Handles mnuHelp.DropDownOpened, mnuNotifyContext.Opened
        If gSettings.SN <> gSettings.SNG Then
            Me.mTimer2.Start()
        End If
    End Sub

    ''' <summary>
    ''' The step counter lives in the timer's Tag. Steps 0 to 4 become 1 to 5 and give that many
    ''' leading spaces. Steps 5 to 10 become 6 to 11 and give 11 minus the step, that is 5, 4, 3, 2,
    ''' 1 and 0, after which the counter returns to 0. The padding therefore runs
    ''' 1,2,3,4,5,5,4,3,2,1,0 and the text slides right and back, with the tray menu entry copying
    ''' it.
    ''' </summary>
    Private Sub mTimer2_Tick(sender As Object, e As System.EventArgs) Handles mTimer2.Tick
        Dim intStep As Integer = CInt(Me.mTimer2.Tag)
        If intStep <= 4 Then
            intStep += 1
            mnuHelpDonate.Text = New String(" "c, intStep) & Language.GetText(155) '"Donate"
        Else
            intStep += 1
            mnuHelpDonate.Text = New String(" "c, 11 - intStep) & Language.GetText(155) '"Donate"
            If intStep >= 11 Then
                intStep = 0
            End If
        End If
        mnuNotifyContextDonate.Text = mnuHelpDonate.Text
        mTimer2.Tag = intStep
    End Sub

    Private Sub mnuHelp_DropDownClosed(sender As Object, e As System.EventArgs) Handles mnuHelp.DropDownClosed
        StopTimer()
    End Sub
    Private Sub mnuNotifyContext_Closed(sender As Object, e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles mnuNotifyContext.Closed
        StopTimer()
    End Sub
    ''' <summary>
    ''' Resetting Tag to 0 makes the next animation begin again at one space, and both menu entries
    ''' get their plain text back.
    ''' </summary>
    Private Sub StopTimer()
        Me.mTimer2.Stop()
        Me.mTimer2.Tag = 0
        Me.mnuHelpDonate.Text = Language.GetText(155) '"Donate"
        Me.mnuNotifyContextDonate.Text = mnuHelpDonate.Text
    End Sub

    ''' <summary>
    ''' Opens the donation page in the default browser through the shell.
    ''' </summary>
    Public Sub OpenDonateWebPage()
        Process.Start("http://donate.example/")
    End Sub

    Private Sub mnuHelpDonate_Click(sender As System.Object, e As System.EventArgs) Handles mnuHelpDonate.Click, mnuNotifyContextDonate.Click
        OpenDonateWebPage()
    End Sub
#End Region

#Region "Open/Load/Save/Close file"
    ''' <summary>
    ''' Uses the tree's current password and does not create a new document when opening fails.
    ''' </summary>
    Private Overloads Sub OpenFile(ByVal strFileName As String, ByVal blnAddToRecentFiles As Boolean)
        Me.OpenFile(strFileName, blnAddToRecentFiles, Me.tvTreeView1.Password, False)
    End Sub

    ''' <summary>
    ''' Opens a file through ConfirmAndOpenFile and returns that result. On success it records the
    ''' file in the recent list, refreshes icons, applies per-node colors and fonts when they are
    ''' enabled, and selects the first element. An exception in these follow-up steps is swallowed,
    ''' and True is still returned.
    ''' </summary>
    Private Overloads Function OpenFile(ByVal strFileName As String, ByVal blnAddToRecentFiles As Boolean, ByVal strPassword As String, ByVal blnCreateNewDocIfOpenFail As Boolean) As Boolean
        Dim blnRetval As Boolean = Me.ConfirmAndOpenFile(strFileName, strPassword)
        If blnRetval Then
            Try
                If blnAddToRecentFiles Then
                    If Me.mRecentFiles IsNot Nothing Then
                        ' tvTreeView1.FileName is used instead of strFileName, because the name
                        ' may have come from the open dialog when strFileName was empty.
                        Me.mRecentFiles.Add(Me.tvTreeView1.FileName)
                        ' The last file is remembered only when that setting is on and the file
                        ' was not loaded from the command line.
                        If gSettings.LoadLastFile <> "0" AndAlso Me.mblnFileLoadedViaCommandLine = False Then
                            gSettings.LastFile = Me.tvTreeView1.FileName
                        End If
                    End If
                End If

                Me.UpdateIcons()

                If gSettings.ApplyTreeIndividualColors <> "0" Then
                    Me.tvTreeView1.ApplyIndividualColorSettings(mcXmlData.ForeColor, mcXmlData.BackColor, mcXmlData.Font)
                End If
                If gSettings.ApplyTreeIndividualFonts <> "0" Then
                    Me.tvTreeView1.ApplyIndividualFontSettings(mcXmlData.Font)
                End If

                'select 1st element
                If Me.tvTreeView1.Nodes.Count > 0 Then
                    If Me.tvTreeView1.Nodes(0).Nodes.Count = 0 Then
                        Me.tvTreeView1.SelectedNode = Me.tvTreeView1.Nodes(0)
                    Else
                        Me.tvTreeView1.SelectedNode = Me.tvTreeView1.Nodes(0).Nodes(0)
                    End If
                    Me.tvTreeView1.SelectedNode.Expand()
                    Me.tvTreeView1.SelectedNode.EnsureVisible()
                End If
                SetMeTitle()
            Catch ex As Exception

            End Try
        Else
            ' The tray Open command passes True, so a failed reopen still leaves an empty document
            ' to work in.
            If blnCreateNewDocIfOpenFail Then
                CreateNewDocument()
            End If
        End If
        Return blnRetval
    End Function

    ''' <summary>
    ''' Opening proceeds only when FileChangesSaved is True, and an empty name asks for a file
    ''' through an OpenFileDialog filtered by the settings. When changes are not saved, the dialog
    ''' is cancelled or the file does not exist, the function reaches its end without a Return and
    ''' yields the Boolean default, False.
    ''' </summary>
    Private Function ConfirmAndOpenFile(ByVal strFileName As String, ByVal strPassword As String) As Boolean

        If Me.FileChangesSaved Then
            If strFileName = String.Empty Then
                Dim dlgOpen As New OpenFileDialog()
                dlgOpen.Filter = gSettings.OpenFileDialogFilter
                If dlgOpen.ShowDialog = DialogResult.OK Then
                    strFileName = dlgOpen.FileName
                End If
            End If

            If strFileName <> String.Empty Then
                If File.Exists(strFileName) Then
                    ' Passing the password as a String selects the two-String OpenFile overload,
                    ' whose result becomes this function's result.
                    Return Me.OpenFile(strFileName, strPassword)
                Else
                    ' A missing file is reported with message 908, which contains the file name,
                    ' and a new document is created in its place.
                    MessageBox.Show(Me, Language.ReplaceStringVariable(Language.GetText(908), strFileName), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.CreateNewDocument()
                End If
            End If
        End If

    End Function

#End Region

End Class
