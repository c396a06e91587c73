Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim XmlElementNames1 As ts.XmlElementNames = New ts.XmlElementNames()
        Me.mnuMainMenu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileSetPassword = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileChangePassword = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileRecentFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileRecentFilesSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditAddFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditAddItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditRepeat = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditMoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditMoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditMoveTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchFindNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewToolbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewStatusbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewFoldersTree = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewAlwaysOnTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewAlwaysVisible = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewExpandTree = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewCollapseTree = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewSortedList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewWordWrap = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpHelpTopics = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpDonate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpCheckForUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusBar1 = New System.Windows.Forms.StatusStrip()
        Me.sbpItemsCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.mnuXmlTreeViewContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuXmlTreeViewContextAddFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlTreeViewContextDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlTreeViewContextRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuXmlTreeViewContextMoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlTreeViewContextMoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlTreeViewContextMoveTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuXmlTreeViewContextExpand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlTreeViewContextCollapse = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.mnuXmlListViewContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuXmlListViewContextSend = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlListViewContextSendAndBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuXmlListViewContextAddItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlListViewContextRepeat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlListViewContextDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlListViewContextRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuXmlListViewContextMoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlListViewContextMoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXmlListViewContextMoveTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBar1 = New System.Windows.Forms.ToolStrip()
        Me.tbNew = New System.Windows.Forms.ToolStripButton()
        Me.tbOpenNoRecent = New System.Windows.Forms.ToolStripButton()
        Me.tbOpen = New System.Windows.Forms.ToolStripSplitButton()
        Me.tbSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbAddFolder = New System.Windows.Forms.ToolStripButton()
        Me.tbAddItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbFind = New System.Windows.Forms.ToolStripButton()
        Me.tbDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.tbRenameItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.tbMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.tbMoveTo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbOptions = New System.Windows.Forms.ToolStripButton()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuNotifyContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNotifyContextOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotifyContextOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNotifyContextDonate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotifyContextCheckForUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotifyContextAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNotifyContextExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.tvTreeView1 = New ts.XmlTreeView()
        Me.lvListView1 = New ts.XmlListView()
        Me.txtDescription = New ts.MyTextBox()
        Me.mnuMainMenu.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusBar1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.mnuXmlTreeViewContext.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.mnuXmlListViewContext.SuspendLayout()
        Me.ToolBar1.SuspendLayout()
        Me.mnuNotifyContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMainMenu
        '
        Me.mnuMainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuSearch, Me.mnuView, Me.mnuHelp})
        Me.mnuMainMenu.Location = New System.Drawing.Point(0, 0)
        Me.mnuMainMenu.Name = "mnuMainMenu"
        Me.mnuMainMenu.Size = New System.Drawing.Size(624, 24)
        Me.mnuMainMenu.TabIndex = 0
        Me.mnuMainMenu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFileSaveAs, Me.ToolStripMenuItem1, Me.mnuFileSetPassword, Me.mnuFileChangePassword, Me.ToolStripMenuItem5, Me.mnuFileRecentFiles, Me.mnuFileRecentFilesSeparator, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(25, 20)
        Me.mnuFile.Text = "1"
        '
        'mnuFileNew
        '
        Me.mnuFileNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.ShortcutKeyDisplayString = ""
        Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNew.Size = New System.Drawing.Size(128, 22)
        Me.mnuFileNew.Text = "2"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(128, 22)
        Me.mnuFileOpen.Text = "3"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Size = New System.Drawing.Size(128, 22)
        Me.mnuFileSave.Text = "4"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(128, 22)
        Me.mnuFileSaveAs.Text = "5"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(125, 6)
        '
        'mnuFileSetPassword
        '
        Me.mnuFileSetPassword.Name = "mnuFileSetPassword"
        Me.mnuFileSetPassword.Size = New System.Drawing.Size(128, 22)
        Me.mnuFileSetPassword.Text = "6"
        '
        'mnuFileChangePassword
        '
        Me.mnuFileChangePassword.Name = "mnuFileChangePassword"
        Me.mnuFileChangePassword.Size = New System.Drawing.Size(128, 22)
        Me.mnuFileChangePassword.Text = "7"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(125, 6)
        '
        'mnuFileRecentFiles
        '
        Me.mnuFileRecentFiles.Name = "mnuFileRecentFiles"
        Me.mnuFileRecentFiles.Size = New System.Drawing.Size(128, 22)
        Me.mnuFileRecentFiles.Text = "8"
        '
        'mnuFileRecentFilesSeparator
        '
        Me.mnuFileRecentFilesSeparator.Name = "mnuFileRecentFilesSeparator"
        Me.mnuFileRecentFilesSeparator.Size = New System.Drawing.Size(125, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuFileExit.Size = New System.Drawing.Size(128, 22)
        Me.mnuFileExit.Text = "10"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditAddFolder, Me.mnuEditAddItem, Me.mnuEditRepeat, Me.ToolStripMenuItem4, Me.mnuEditMoveUp, Me.mnuEditMoveDown, Me.mnuEditMoveTo, Me.ToolStripMenuItem8, Me.mnuEditDelete, Me.mnuEditRename})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(31, 20)
        Me.mnuEdit.Text = "51"
        '
        'mnuEditAddFolder
        '
        Me.mnuEditAddFolder.Name = "mnuEditAddFolder"
        Me.mnuEditAddFolder.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuEditAddFolder.Size = New System.Drawing.Size(131, 22)
        Me.mnuEditAddFolder.Text = "52"
        '
        'mnuEditAddItem
        '
        Me.mnuEditAddItem.Name = "mnuEditAddItem"
        Me.mnuEditAddItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.mnuEditAddItem.Size = New System.Drawing.Size(131, 22)
        Me.mnuEditAddItem.Text = "53"
        '
        'mnuEditRepeat
        '
        Me.mnuEditRepeat.Name = "mnuEditRepeat"
        Me.mnuEditRepeat.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuEditRepeat.Size = New System.Drawing.Size(131, 22)
        Me.mnuEditRepeat.Text = "54"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(128, 6)
        '
        'mnuEditMoveUp
        '
        Me.mnuEditMoveUp.Name = "mnuEditMoveUp"
        Me.mnuEditMoveUp.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuEditMoveUp.Size = New System.Drawing.Size(131, 22)
        Me.mnuEditMoveUp.Text = "55"
        '
        'mnuEditMoveDown
        '
        Me.mnuEditMoveDown.Name = "mnuEditMoveDown"
        Me.mnuEditMoveDown.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.mnuEditMoveDown.Size = New System.Drawing.Size(131, 22)
        Me.mnuEditMoveDown.Text = "56"
        '
        'mnuEditMoveTo
        '
        Me.mnuEditMoveTo.Name = "mnuEditMoveTo"
        Me.mnuEditMoveTo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuEditMoveTo.Size = New System.Drawing.Size(131, 22)
        Me.mnuEditMoveTo.Text = "57"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(128, 6)
        '
        'mnuEditDelete
        '
        Me.mnuEditDelete.Name = "mnuEditDelete"
        Me.mnuEditDelete.ShortcutKeyDisplayString = ""
        Me.mnuEditDelete.Size = New System.Drawing.Size(131, 22)
        Me.mnuEditDelete.Text = "59"
        '
        'mnuEditRename
        '
        Me.mnuEditRename.Name = "mnuEditRename"
        Me.mnuEditRename.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuEditRename.Size = New System.Drawing.Size(131, 22)
        Me.mnuEditRename.Text = "58"
        '
        'mnuSearch
        '
        Me.mnuSearch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSearchFind, Me.mnuSearchFindNext})
        Me.mnuSearch.Name = "mnuSearch"
        Me.mnuSearch.Size = New System.Drawing.Size(37, 20)
        Me.mnuSearch.Text = "101"
        '
        'mnuSearchFind
        '
        Me.mnuSearchFind.Name = "mnuSearchFind"
        Me.mnuSearchFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuSearchFind.Size = New System.Drawing.Size(132, 22)
        Me.mnuSearchFind.Text = "102"
        '
        'mnuSearchFindNext
        '
        Me.mnuSearchFindNext.Name = "mnuSearchFindNext"
        Me.mnuSearchFindNext.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuSearchFindNext.Size = New System.Drawing.Size(132, 22)
        Me.mnuSearchFindNext.Text = "103"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewToolbar, Me.mnuViewStatusbar, Me.mnuViewFoldersTree, Me.ToolStripMenuItem6, Me.mnuViewAlwaysOnTop, Me.mnuViewAlwaysVisible, Me.ToolStripMenuItem10, Me.mnuViewExpandTree, Me.mnuViewCollapseTree, Me.ToolStripMenuItem9, Me.mnuViewSortedList, Me.mnuViewWordWrap, Me.ToolStripMenuItem3, Me.mnuViewOptions})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(37, 20)
        Me.mnuView.Text = "111"
        '
        'mnuViewToolbar
        '
        Me.mnuViewToolbar.Name = "mnuViewToolbar"
        Me.mnuViewToolbar.Size = New System.Drawing.Size(138, 22)
        Me.mnuViewToolbar.Text = "112"
        '
        'mnuViewStatusbar
        '
        Me.mnuViewStatusbar.Name = "mnuViewStatusbar"
        Me.mnuViewStatusbar.Size = New System.Drawing.Size(138, 22)
        Me.mnuViewStatusbar.Text = "113"
        '
        'mnuViewFoldersTree
        '
        Me.mnuViewFoldersTree.Name = "mnuViewFoldersTree"
        Me.mnuViewFoldersTree.Size = New System.Drawing.Size(138, 22)
        Me.mnuViewFoldersTree.Text = "114"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(135, 6)
        '
        'mnuViewAlwaysOnTop
        '
        Me.mnuViewAlwaysOnTop.Name = "mnuViewAlwaysOnTop"
        Me.mnuViewAlwaysOnTop.Size = New System.Drawing.Size(138, 22)
        Me.mnuViewAlwaysOnTop.Text = "115"
        '
        'mnuViewAlwaysVisible
        '
        Me.mnuViewAlwaysVisible.Name = "mnuViewAlwaysVisible"
        Me.mnuViewAlwaysVisible.Size = New System.Drawing.Size(138, 22)
        Me.mnuViewAlwaysVisible.Text = "116"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(135, 6)
        '
        'mnuViewExpandTree
        '
        Me.mnuViewExpandTree.Name = "mnuViewExpandTree"
        Me.mnuViewExpandTree.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.mnuViewExpandTree.Size = New System.Drawing.Size(138, 22)
        Me.mnuViewExpandTree.Text = "117"
        '
        'mnuViewCollapseTree
        '
        Me.mnuViewCollapseTree.Name = "mnuViewCollapseTree"
        Me.mnuViewCollapseTree.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.mnuViewCollapseTree.Size = New System.Drawing.Size(138, 22)
        Me.mnuViewCollapseTree.Text = "118"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(135, 6)
        '
        'mnuViewSortedList
        '
        Me.mnuViewSortedList.Name = "mnuViewSortedList"
        Me.mnuViewSortedList.Size = New System.Drawing.Size(138, 22)
        Me.mnuViewSortedList.Text = "119"
        '
        'mnuViewWordWrap
        '
        Me.mnuViewWordWrap.Name = "mnuViewWordWrap"
        Me.mnuViewWordWrap.Size = New System.Drawing.Size(138, 22)
        Me.mnuViewWordWrap.Text = "120"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(135, 6)
        '
        'mnuViewOptions
        '
        Me.mnuViewOptions.Name = "mnuViewOptions"
        Me.mnuViewOptions.Size = New System.Drawing.Size(138, 22)
        Me.mnuViewOptions.Text = "121"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpHelpTopics, Me.ToolStripMenuItem14, Me.mnuHelpDonate, Me.mnuHelpCheckForUpdates, Me.ToolStripMenuItem15, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(37, 20)
        Me.mnuHelp.Text = "151"
        '
        'mnuHelpHelpTopics
        '
        Me.mnuHelpHelpTopics.Name = "mnuHelpHelpTopics"
        Me.mnuHelpHelpTopics.Size = New System.Drawing.Size(92, 22)
        Me.mnuHelpHelpTopics.Text = "152"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(89, 6)
        '
        'mnuHelpDonate
        '
        Me.mnuHelpDonate.Image = My.Resources.Resources.picPayPal
        Me.mnuHelpDonate.Name = "mnuHelpDonate"
        Me.mnuHelpDonate.Size = New System.Drawing.Size(92, 22)
        Me.mnuHelpDonate.Text = "155"
        '
        'mnuHelpCheckForUpdates
        '
        Me.mnuHelpCheckForUpdates.Name = "mnuHelpCheckForUpdates"
        Me.mnuHelpCheckForUpdates.Size = New System.Drawing.Size(92, 22)
        Me.mnuHelpCheckForUpdates.Text = "153"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(89, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(92, 22)
        Me.mnuHelpAbout.Text = "154"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusBar1)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(624, 356)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(624, 417)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolBar1)
        '
        'StatusBar1
        '
        Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbpItemsCount})
        Me.StatusBar1.Location = New System.Drawing.Point(0, 0)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(624, 22)
        Me.StatusBar1.TabIndex = 0
        '
        'sbpItemsCount
        '
        Me.sbpItemsCount.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.sbpItemsCount.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.sbpItemsCount.Name = "sbpItemsCount"
        Me.sbpItemsCount.Size = New System.Drawing.Size(4, 17)
        Me.sbpItemsCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvTreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(624, 356)
        Me.SplitContainer1.SplitterDistance = 208
        Me.SplitContainer1.TabIndex = 1
        '
        'mnuXmlTreeViewContext
        '
        Me.mnuXmlTreeViewContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuXmlTreeViewContextAddFolder, Me.mnuXmlTreeViewContextDelete, Me.mnuXmlTreeViewContextRename, Me.ToolStripSeparator5, Me.mnuXmlTreeViewContextMoveUp, Me.mnuXmlTreeViewContextMoveDown, Me.mnuXmlTreeViewContextMoveTo, Me.ToolStripMenuItem12, Me.mnuXmlTreeViewContextExpand, Me.mnuXmlTreeViewContextCollapse})
        Me.mnuXmlTreeViewContext.Name = "mnuXmlListViewContext"
        Me.mnuXmlTreeViewContext.Size = New System.Drawing.Size(93, 192)
        '
        'mnuXmlTreeViewContextAddFolder
        '
        Me.mnuXmlTreeViewContextAddFolder.Name = "mnuXmlTreeViewContextAddFolder"
        Me.mnuXmlTreeViewContextAddFolder.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlTreeViewContextAddFolder.Text = "52"
        '
        'mnuXmlTreeViewContextDelete
        '
        Me.mnuXmlTreeViewContextDelete.Name = "mnuXmlTreeViewContextDelete"
        Me.mnuXmlTreeViewContextDelete.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlTreeViewContextDelete.Text = "59"
        '
        'mnuXmlTreeViewContextRename
        '
        Me.mnuXmlTreeViewContextRename.Name = "mnuXmlTreeViewContextRename"
        Me.mnuXmlTreeViewContextRename.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlTreeViewContextRename.Text = "58"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(89, 6)
        '
        'mnuXmlTreeViewContextMoveUp
        '
        Me.mnuXmlTreeViewContextMoveUp.Name = "mnuXmlTreeViewContextMoveUp"
        Me.mnuXmlTreeViewContextMoveUp.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlTreeViewContextMoveUp.Text = "55"
        '
        'mnuXmlTreeViewContextMoveDown
        '
        Me.mnuXmlTreeViewContextMoveDown.Name = "mnuXmlTreeViewContextMoveDown"
        Me.mnuXmlTreeViewContextMoveDown.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlTreeViewContextMoveDown.Text = "56"
        '
        'mnuXmlTreeViewContextMoveTo
        '
        Me.mnuXmlTreeViewContextMoveTo.Name = "mnuXmlTreeViewContextMoveTo"
        Me.mnuXmlTreeViewContextMoveTo.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlTreeViewContextMoveTo.Text = "57"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(89, 6)
        '
        'mnuXmlTreeViewContextExpand
        '
        Me.mnuXmlTreeViewContextExpand.Name = "mnuXmlTreeViewContextExpand"
        Me.mnuXmlTreeViewContextExpand.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlTreeViewContextExpand.Text = "117"
        '
        'mnuXmlTreeViewContextCollapse
        '
        Me.mnuXmlTreeViewContextCollapse.Name = "mnuXmlTreeViewContextCollapse"
        Me.mnuXmlTreeViewContextCollapse.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlTreeViewContextCollapse.Text = "118"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lvListView1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.txtDescription)
        Me.SplitContainer2.Size = New System.Drawing.Size(412, 356)
        Me.SplitContainer2.SplitterDistance = 179
        Me.SplitContainer2.TabIndex = 0
        '
        'mnuXmlListViewContext
        '
        Me.mnuXmlListViewContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuXmlListViewContextSend, Me.mnuXmlListViewContextSendAndBack, Me.ToolStripMenuItem13, Me.mnuXmlListViewContextAddItem, Me.mnuXmlListViewContextRepeat, Me.mnuXmlListViewContextDelete, Me.mnuXmlListViewContextRename, Me.ToolStripMenuItem2, Me.mnuXmlListViewContextMoveUp, Me.mnuXmlListViewContextMoveDown, Me.mnuXmlListViewContextMoveTo})
        Me.mnuXmlListViewContext.Name = "mnuXmlListViewContext"
        Me.mnuXmlListViewContext.Size = New System.Drawing.Size(93, 214)
        '
        'mnuXmlListViewContextSend
        '
        Me.mnuXmlListViewContextSend.Name = "mnuXmlListViewContextSend"
        Me.mnuXmlListViewContextSend.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlListViewContextSend.Text = "211"
        '
        'mnuXmlListViewContextSendAndBack
        '
        Me.mnuXmlListViewContextSendAndBack.Name = "mnuXmlListViewContextSendAndBack"
        Me.mnuXmlListViewContextSendAndBack.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlListViewContextSendAndBack.Text = "212"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(89, 6)
        '
        'mnuXmlListViewContextAddItem
        '
        Me.mnuXmlListViewContextAddItem.Name = "mnuXmlListViewContextAddItem"
        Me.mnuXmlListViewContextAddItem.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlListViewContextAddItem.Text = "53"
        '
        'mnuXmlListViewContextRepeat
        '
        Me.mnuXmlListViewContextRepeat.Name = "mnuXmlListViewContextRepeat"
        Me.mnuXmlListViewContextRepeat.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlListViewContextRepeat.Text = "54"
        '
        'mnuXmlListViewContextDelete
        '
        Me.mnuXmlListViewContextDelete.Name = "mnuXmlListViewContextDelete"
        Me.mnuXmlListViewContextDelete.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlListViewContextDelete.Text = "59"
        '
        'mnuXmlListViewContextRename
        '
        Me.mnuXmlListViewContextRename.Name = "mnuXmlListViewContextRename"
        Me.mnuXmlListViewContextRename.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlListViewContextRename.Text = "58"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(89, 6)
        '
        'mnuXmlListViewContextMoveUp
        '
        Me.mnuXmlListViewContextMoveUp.Name = "mnuXmlListViewContextMoveUp"
        Me.mnuXmlListViewContextMoveUp.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlListViewContextMoveUp.Text = "55"
        '
        'mnuXmlListViewContextMoveDown
        '
        Me.mnuXmlListViewContextMoveDown.Name = "mnuXmlListViewContextMoveDown"
        Me.mnuXmlListViewContextMoveDown.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlListViewContextMoveDown.Text = "56"
        '
        'mnuXmlListViewContextMoveTo
        '
        Me.mnuXmlListViewContextMoveTo.Name = "mnuXmlListViewContextMoveTo"
        Me.mnuXmlListViewContextMoveTo.Size = New System.Drawing.Size(92, 22)
        Me.mnuXmlListViewContextMoveTo.Text = "57"
        '
        'ToolBar1
        '
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolBar1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBar1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbNew, Me.tbOpenNoRecent, Me.tbOpen, Me.tbSave, Me.ToolStripSeparator1, Me.tbAddFolder, Me.tbAddItem, Me.ToolStripSeparator2, Me.tbFind, Me.tbDeleteItem, Me.tbRenameItem, Me.ToolStripSeparator3, Me.tbMoveUp, Me.tbMoveDown, Me.tbMoveTo, Me.ToolStripSeparator4, Me.tbOptions})
        Me.ToolBar1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolBar1.Location = New System.Drawing.Point(3, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(505, 39)
        Me.ToolBar1.TabIndex = 0
        '
        'tbNew
        '
        Me.tbNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbNew.Image = CType(resources.GetObject("tbNew.Image"), System.Drawing.Image)
        Me.tbNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbNew.Name = "tbNew"
        Me.tbNew.Size = New System.Drawing.Size(36, 36)
        Me.tbNew.Text = "ToolStripButton1"
        '
        'tbOpenNoRecent
        '
        Me.tbOpenNoRecent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbOpenNoRecent.Image = CType(resources.GetObject("tbOpenNoRecent.Image"), System.Drawing.Image)
        Me.tbOpenNoRecent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOpenNoRecent.Name = "tbOpenNoRecent"
        Me.tbOpenNoRecent.Size = New System.Drawing.Size(36, 36)
        Me.tbOpenNoRecent.Text = "ToolStripButton1"
        '
        'tbOpen
        '
        Me.tbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbOpen.Image = CType(resources.GetObject("tbOpen.Image"), System.Drawing.Image)
        Me.tbOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOpen.Name = "tbOpen"
        Me.tbOpen.Size = New System.Drawing.Size(48, 36)
        Me.tbOpen.Text = "ToolStripSplitButton1"
        '
        'tbSave
        '
        Me.tbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSave.Image = CType(resources.GetObject("tbSave.Image"), System.Drawing.Image)
        Me.tbSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSave.Name = "tbSave"
        Me.tbSave.Size = New System.Drawing.Size(36, 36)
        Me.tbSave.Text = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 23)
        '
        'tbAddFolder
        '
        Me.tbAddFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAddFolder.Image = CType(resources.GetObject("tbAddFolder.Image"), System.Drawing.Image)
        Me.tbAddFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAddFolder.Name = "tbAddFolder"
        Me.tbAddFolder.Size = New System.Drawing.Size(36, 36)
        Me.tbAddFolder.Text = "ToolStripButton1"
        '
        'tbAddItem
        '
        Me.tbAddItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAddItem.Image = CType(resources.GetObject("tbAddItem.Image"), System.Drawing.Image)
        Me.tbAddItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAddItem.Name = "tbAddItem"
        Me.tbAddItem.Size = New System.Drawing.Size(36, 36)
        Me.tbAddItem.Text = "ToolStripButton3"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 23)
        '
        'tbFind
        '
        Me.tbFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFind.Image = CType(resources.GetObject("tbFind.Image"), System.Drawing.Image)
        Me.tbFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFind.Name = "tbFind"
        Me.tbFind.Size = New System.Drawing.Size(36, 36)
        Me.tbFind.Text = "ToolStripButton1"
        '
        'tbDeleteItem
        '
        Me.tbDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbDeleteItem.Image = CType(resources.GetObject("tbDeleteItem.Image"), System.Drawing.Image)
        Me.tbDeleteItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbDeleteItem.Name = "tbDeleteItem"
        Me.tbDeleteItem.Size = New System.Drawing.Size(36, 36)
        Me.tbDeleteItem.Text = "ToolStripButton1"
        '
        'tbRenameItem
        '
        Me.tbRenameItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbRenameItem.Image = CType(resources.GetObject("tbRenameItem.Image"), System.Drawing.Image)
        Me.tbRenameItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbRenameItem.Name = "tbRenameItem"
        Me.tbRenameItem.Size = New System.Drawing.Size(36, 36)
        Me.tbRenameItem.Text = "ToolStripButton2"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 23)
        '
        'tbMoveUp
        '
        Me.tbMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbMoveUp.Image = CType(resources.GetObject("tbMoveUp.Image"), System.Drawing.Image)
        Me.tbMoveUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbMoveUp.Name = "tbMoveUp"
        Me.tbMoveUp.Size = New System.Drawing.Size(36, 36)
        Me.tbMoveUp.Text = "ToolStripButton3"
        '
        'tbMoveDown
        '
        Me.tbMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbMoveDown.Image = CType(resources.GetObject("tbMoveDown.Image"), System.Drawing.Image)
        Me.tbMoveDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbMoveDown.Name = "tbMoveDown"
        Me.tbMoveDown.Size = New System.Drawing.Size(36, 36)
        Me.tbMoveDown.Text = "ToolStripButton4"
        '
        'tbMoveTo
        '
        Me.tbMoveTo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbMoveTo.Image = CType(resources.GetObject("tbMoveTo.Image"), System.Drawing.Image)
        Me.tbMoveTo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbMoveTo.Name = "tbMoveTo"
        Me.tbMoveTo.Size = New System.Drawing.Size(36, 36)
        Me.tbMoveTo.Text = "ToolStripButton5"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 23)
        '
        'tbOptions
        '
        Me.tbOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbOptions.Image = CType(resources.GetObject("tbOptions.Image"), System.Drawing.Image)
        Me.tbOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOptions.Name = "tbOptions"
        Me.tbOptions.Size = New System.Drawing.Size(36, 36)
        Me.tbOptions.Text = "ToolStripButton6"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.mnuNotifyContext
        Me.NotifyIcon1.Text = "NotifyIcon1"
        Me.NotifyIcon1.Visible = True
        '
        'mnuNotifyContext
        '
        Me.mnuNotifyContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotifyContextOpen, Me.mnuNotifyContextOptions, Me.ToolStripMenuItem7, Me.mnuNotifyContextDonate, Me.mnuNotifyContextCheckForUpdates, Me.mnuNotifyContextAbout, Me.ToolStripMenuItem11, Me.mnuNotifyContextExit})
        Me.mnuNotifyContext.Name = "ContextMenuStrip1"
        Me.mnuNotifyContext.Size = New System.Drawing.Size(93, 148)
        '
        'mnuNotifyContextOpen
        '
        Me.mnuNotifyContextOpen.Name = "mnuNotifyContextOpen"
        Me.mnuNotifyContextOpen.Size = New System.Drawing.Size(92, 22)
        Me.mnuNotifyContextOpen.Text = "201"
        '
        'mnuNotifyContextOptions
        '
        Me.mnuNotifyContextOptions.Name = "mnuNotifyContextOptions"
        Me.mnuNotifyContextOptions.Size = New System.Drawing.Size(92, 22)
        Me.mnuNotifyContextOptions.Text = "121"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(89, 6)
        '
        'mnuNotifyContextDonate
        '
        Me.mnuNotifyContextDonate.Image = My.Resources.Resources.picPayPal
        Me.mnuNotifyContextDonate.Name = "mnuNotifyContextDonate"
        Me.mnuNotifyContextDonate.Size = New System.Drawing.Size(92, 22)
        Me.mnuNotifyContextDonate.Text = "155"
        '
        'mnuNotifyContextCheckForUpdates
        '
        Me.mnuNotifyContextCheckForUpdates.Name = "mnuNotifyContextCheckForUpdates"
        Me.mnuNotifyContextCheckForUpdates.Size = New System.Drawing.Size(92, 22)
        Me.mnuNotifyContextCheckForUpdates.Text = "153"
        '
        'mnuNotifyContextAbout
        '
        Me.mnuNotifyContextAbout.Name = "mnuNotifyContextAbout"
        Me.mnuNotifyContextAbout.Size = New System.Drawing.Size(92, 22)
        Me.mnuNotifyContextAbout.Text = "154"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(89, 6)
        '
        'mnuNotifyContextExit
        '
        Me.mnuNotifyContextExit.Name = "mnuNotifyContextExit"
        Me.mnuNotifyContextExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuNotifyContextExit.Text = "202"
        '
        'BackgroundWorker1
        '
        '
        'tvTreeView1
        '
        Me.tvTreeView1.AllowDrop = True
        Me.tvTreeView1.Changed = False
        Me.tvTreeView1.ContextMenuStrip = Me.mnuXmlTreeViewContext
        Me.tvTreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvTreeView1.DropWaitTimerInterval = 1000
        Me.tvTreeView1.HideSelection = False
        Me.tvTreeView1.ImageIndex = 0
        Me.tvTreeView1.LabelEdit = True
        Me.tvTreeView1.Location = New System.Drawing.Point(0, 0)
        Me.tvTreeView1.MultiRoots = False
        Me.tvTreeView1.Name = "tvTreeView1"
        Me.tvTreeView1.SelectedImageIndex = 0
        Me.tvTreeView1.Size = New System.Drawing.Size(208, 356)
        Me.tvTreeView1.TabIndex = 0
        Me.tvTreeView1.TargetXmlListView = Nothing
        XmlElementNames1.Folder = "folder"
        XmlElementNames1.Item = "item"
        XmlElementNames1.Title = "title"
        Me.tvTreeView1.XmlData = XmlElementNames1
        '
        'lvListView1
        '
        Me.lvListView1.AllowDrop = True
        Me.lvListView1.ColumnsOrder = ""
        Me.lvListView1.ColumnsText = New String(-1) {}
        Me.lvListView1.ColumnsWidth = ""
        Me.lvListView1.ContextMenuStrip = Me.mnuXmlListViewContext
        Me.lvListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvListView1.FullRowSelect = True
        Me.lvListView1.HideSelection = False
        Me.lvListView1.Location = New System.Drawing.Point(0, 0)
        Me.lvListView1.Name = "lvListView1"
        Me.lvListView1.Size = New System.Drawing.Size(412, 179)
        Me.lvListView1.SortInfo = "0|1|0"
        Me.lvListView1.TabIndex = 0
        Me.lvListView1.TargetXmlTreeView = Nothing
        Me.lvListView1.UseCompatibleStateImageBehavior = False
        Me.lvListView1.View = System.Windows.Forms.View.Details
        '
        'txtDescription
        '
        Me.txtDescription.AllowDrop = True
        Me.txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDescription.HideSelection = False
        Me.txtDescription.Location = New System.Drawing.Point(0, 0)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDescription.SelectAllOnFocus = False
        Me.txtDescription.Size = New System.Drawing.Size(412, 173)
        Me.txtDescription.TabIndex = 0
        Me.txtDescription.WordWrap = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 441)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.mnuMainMenu)
        Me.Location = New System.Drawing.Point(-200000, -200000)
        Me.MainMenuStrip = Me.mnuMainMenu
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form1"
        Me.mnuMainMenu.ResumeLayout(False)
        Me.mnuMainMenu.PerformLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusBar1.ResumeLayout(False)
        Me.StatusBar1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.mnuXmlTreeViewContext.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.mnuXmlListViewContext.ResumeLayout(False)
        Me.ToolBar1.ResumeLayout(False)
        Me.ToolBar1.PerformLayout()
        Me.mnuNotifyContext.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
