' Declares, as fields of a partial Form class, the main window's Windows Forms controls and its
' private state. The controls include a toolbar, two split containers, a background worker, and
' context menus for a notification area, a list view and a tree view. The Designer attribute ties
' the class to the Visual Studio form designer. The state fields are plain private members that
' all the class's methods share. The class runs no logic of its own.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typed as IContainer, which disposes the components it holds when it is disposed itself, so
    ''' components added to it share the form's cleanup.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    'Required by the Windows Form Designer
    Friend WithEvents mnuNotifyContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuNotifyContextOpen As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite the ToolStripMenuItem names, these numbered fields are ToolStripSeparator lines, so
    ''' they raise no Click events and take no text.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNotifyContextExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewAlwaysOnTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNotifyContextAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuXmlListViewContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuXmlListViewContextAddItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlListViewContextDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlListViewContextMoveUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tbNew As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' As a ToolStripSplitButton, tbOpen raises ButtonClick for its main face and shows
    ''' DropDownItems from its arrow, unlike the plain tbOpenNoRecent button.
    ''' </summary>
    Friend WithEvents tbOpen As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbAddFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbAddItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbRenameItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbMoveUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbMoveDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbMoveTo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuNotifyContextOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbOpenNoRecent As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuXmlListViewContextMoveDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuXmlListViewContextMoveTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlListViewContextRepeat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlTreeViewContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuXmlTreeViewContextAddFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlTreeViewContextRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlTreeViewContextDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuXmlTreeViewContextMoveUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlTreeViewContextMoveDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlTreeViewContextMoveTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuXmlTreeViewContextExpand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlTreeViewContextCollapse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuXmlListViewContextSend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlListViewContextSendAndBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewAlwaysVisible As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewWordWrap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewFoldersTree As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXmlListViewContextRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpHelpTopics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpCheckForUpdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNotifyContextCheckForUpdates As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DoWork handlers run on a thread-pool thread, so they must not touch these controls directly,
    ''' while ProgressChanged and RunWorkerCompleted are raised on the UI thread when RunWorkerAsync
    ''' is called from it.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuHelpDonate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotifyContextDonate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer

    Private mcXmlData As ProgramXmlElementNames
    ''' <summary>
    ''' A separate FormWindowState value, so it can hold a state that differs from the form's own
    ''' current WindowState property.
    ''' </summary>
    Private mWindowState As FormWindowState
    ''' <summary>
    ''' These Boolean fields start as False until code sets them.
    ''' </summary>
    Private mblnClosedByMenuCommand As Boolean
    Private mblnRunOnSystemTray As Boolean
    Private mblnFileLoadedViaCommandLine As Boolean

    ''' <summary>
    ''' String fields start as Nothing rather than an empty string, so comparing one with = "" is
    ''' True before it is set, but calling .Length on it throws.
    ''' </summary>
    Private mstrLastInsertion As String
    Private mstrLastMovements As String

    ''' <summary>
    ''' The one WithEvents modifier applies to all three declarators, so each hotkey can bind
    ''' handlers, and each field is Nothing until an object is assigned.
    ''' </summary>
    Private WithEvents mHotkey1 As SystemWideHotkey, mHotkey2 As SystemWideHotkey, mHotkey3 As SystemWideHotkey
    ''' <summary>
    ''' Created with the form, and as a Windows Forms timer it raises Tick on the UI thread, but
    ''' only after Start is called or Enabled is set to True.
    ''' </summary>
    Private WithEvents mTimer2 As New System.Windows.Forms.Timer

End Class
