<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkApplyListIndividualColors = New System.Windows.Forms.CheckBox()
        Me.chkApplyTreeIndividualColors = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblBackcolor = New System.Windows.Forms.Label()
        Me.lblForecolor = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkApplyTextIndividualFonts = New System.Windows.Forms.CheckBox()
        Me.chkApplyListIndividualFonts = New System.Windows.Forms.CheckBox()
        Me.chkApplyTreeIndividualFonts = New System.Windows.Forms.CheckBox()
        Me.lblFontPreview2 = New System.Windows.Forms.Label()
        Me.cmdChangeFont2 = New System.Windows.Forms.Button()
        Me.lblFontPreview = New System.Windows.Forms.Label()
        Me.cmdChangeFont = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkShowListGridLines = New System.Windows.Forms.CheckBox()
        Me.chkShowTreeRootLines = New System.Windows.Forms.CheckBox()
        Me.chkShowTreeLines = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.chkShowListIndividualIconSettings = New System.Windows.Forms.CheckBox()
        Me.chkShowTreeIndividualIconSettings = New System.Windows.Forms.CheckBox()
        Me.chkShowTreeIcons = New System.Windows.Forms.CheckBox()
        Me.tbToolBar = New System.Windows.Forms.ToolStrip()
        Me.tbClosedFolder = New System.Windows.Forms.ToolStripButton()
        Me.tbOpenedFolder = New System.Windows.Forms.ToolStripButton()
        Me.tbItem = New System.Windows.Forms.ToolStripButton()
        Me.tbGoUp = New System.Windows.Forms.ToolStripButton()
        Me.tbSortAscending = New System.Windows.Forms.ToolStripButton()
        Me.tbSortDescending = New System.Windows.Forms.ToolStripButton()
        Me.chkShowListIcons = New System.Windows.Forms.CheckBox()
        Me.chkUseDefaultIcons = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboIconSize = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkLoadLastFile = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.updRecentFilesCount = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkMinimizeToSystemTray = New System.Windows.Forms.CheckBox()
        Me.updReplaceShortcutDelay = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkStartWithWindows = New System.Windows.Forms.CheckBox()
        Me.chkCaseSensitiveShortcut = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lstHotkeys = New System.Windows.Forms.ListBox()
        Me.chkWin = New System.Windows.Forms.CheckBox()
        Me.cboKeysList = New System.Windows.Forms.ComboBox()
        Me.chkShift = New System.Windows.Forms.CheckBox()
        Me.chkCtrl = New System.Windows.Forms.CheckBox()
        Me.chkAlt = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.lstLanguages = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.tbToolBar.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.updRecentFilesCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.updReplaceShortcutDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(427, 376)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(419, 350)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "622"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.chkApplyListIndividualColors)
        Me.GroupBox3.Controls.Add(Me.chkApplyTreeIndividualColors)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.lblBackcolor)
        Me.GroupBox3.Controls.Add(Me.lblForecolor)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 228)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(398, 116)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "661"
        '
        'chkApplyListIndividualColors
        '
        Me.chkApplyListIndividualColors.AutoSize = True
        Me.chkApplyListIndividualColors.Location = New System.Drawing.Point(18, 82)
        Me.chkApplyListIndividualColors.Name = "chkApplyListIndividualColors"
        Me.chkApplyListIndividualColors.Size = New System.Drawing.Size(44, 17)
        Me.chkApplyListIndividualColors.TabIndex = 5
        Me.chkApplyListIndividualColors.Text = "665"
        Me.chkApplyListIndividualColors.UseVisualStyleBackColor = True
        '
        'chkApplyTreeIndividualColors
        '
        Me.chkApplyTreeIndividualColors.AutoSize = True
        Me.chkApplyTreeIndividualColors.Location = New System.Drawing.Point(18, 59)
        Me.chkApplyTreeIndividualColors.Name = "chkApplyTreeIndividualColors"
        Me.chkApplyTreeIndividualColors.Size = New System.Drawing.Size(44, 17)
        Me.chkApplyTreeIndividualColors.TabIndex = 4
        Me.chkApplyTreeIndividualColors.Text = "664"
        Me.chkApplyTreeIndividualColors.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(205, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "663"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "662"
        '
        'lblBackcolor
        '
        Me.lblBackcolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBackcolor.Location = New System.Drawing.Point(338, 26)
        Me.lblBackcolor.Name = "lblBackcolor"
        Me.lblBackcolor.Size = New System.Drawing.Size(36, 20)
        Me.lblBackcolor.TabIndex = 3
        '
        'lblForecolor
        '
        Me.lblForecolor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblForecolor.Location = New System.Drawing.Point(129, 26)
        Me.lblForecolor.Name = "lblForecolor"
        Me.lblForecolor.Size = New System.Drawing.Size(36, 20)
        Me.lblForecolor.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkApplyTextIndividualFonts)
        Me.GroupBox2.Controls.Add(Me.chkApplyListIndividualFonts)
        Me.GroupBox2.Controls.Add(Me.chkApplyTreeIndividualFonts)
        Me.GroupBox2.Controls.Add(Me.lblFontPreview2)
        Me.GroupBox2.Controls.Add(Me.cmdChangeFont2)
        Me.GroupBox2.Controls.Add(Me.lblFontPreview)
        Me.GroupBox2.Controls.Add(Me.cmdChangeFont)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 119)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(398, 103)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "651"
        '
        'chkApplyTextIndividualFonts
        '
        Me.chkApplyTextIndividualFonts.AutoSize = True
        Me.chkApplyTextIndividualFonts.Location = New System.Drawing.Point(210, 57)
        Me.chkApplyTextIndividualFonts.Name = "chkApplyTextIndividualFonts"
        Me.chkApplyTextIndividualFonts.Size = New System.Drawing.Size(44, 17)
        Me.chkApplyTextIndividualFonts.TabIndex = 5
        Me.chkApplyTextIndividualFonts.Text = "668"
        Me.chkApplyTextIndividualFonts.UseVisualStyleBackColor = True
        '
        'chkApplyListIndividualFonts
        '
        Me.chkApplyListIndividualFonts.AutoSize = True
        Me.chkApplyListIndividualFonts.Location = New System.Drawing.Point(18, 80)
        Me.chkApplyListIndividualFonts.Name = "chkApplyListIndividualFonts"
        Me.chkApplyListIndividualFonts.Size = New System.Drawing.Size(44, 17)
        Me.chkApplyListIndividualFonts.TabIndex = 6
        Me.chkApplyListIndividualFonts.Text = "667"
        Me.chkApplyListIndividualFonts.UseVisualStyleBackColor = True
        '
        'chkApplyTreeIndividualFonts
        '
        Me.chkApplyTreeIndividualFonts.AutoSize = True
        Me.chkApplyTreeIndividualFonts.Location = New System.Drawing.Point(18, 57)
        Me.chkApplyTreeIndividualFonts.Name = "chkApplyTreeIndividualFonts"
        Me.chkApplyTreeIndividualFonts.Size = New System.Drawing.Size(44, 17)
        Me.chkApplyTreeIndividualFonts.TabIndex = 4
        Me.chkApplyTreeIndividualFonts.Text = "666"
        Me.chkApplyTreeIndividualFonts.UseVisualStyleBackColor = True
        '
        'lblFontPreview2
        '
        Me.lblFontPreview2.AutoSize = True
        Me.lblFontPreview2.Location = New System.Drawing.Point(363, 31)
        Me.lblFontPreview2.Name = "lblFontPreview2"
        Me.lblFontPreview2.Size = New System.Drawing.Size(20, 13)
        Me.lblFontPreview2.TabIndex = 3
        Me.lblFontPreview2.Text = "Aa"
        Me.lblFontPreview2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdChangeFont2
        '
        Me.cmdChangeFont2.Location = New System.Drawing.Point(210, 26)
        Me.cmdChangeFont2.Name = "cmdChangeFont2"
        Me.cmdChangeFont2.Size = New System.Drawing.Size(147, 23)
        Me.cmdChangeFont2.TabIndex = 2
        Me.cmdChangeFont2.Text = "654"
        Me.cmdChangeFont2.UseVisualStyleBackColor = True
        '
        'lblFontPreview
        '
        Me.lblFontPreview.AutoSize = True
        Me.lblFontPreview.Location = New System.Drawing.Point(171, 31)
        Me.lblFontPreview.Name = "lblFontPreview"
        Me.lblFontPreview.Size = New System.Drawing.Size(20, 13)
        Me.lblFontPreview.TabIndex = 1
        Me.lblFontPreview.Text = "Aa"
        Me.lblFontPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdChangeFont
        '
        Me.cmdChangeFont.Location = New System.Drawing.Point(18, 26)
        Me.cmdChangeFont.Name = "cmdChangeFont"
        Me.cmdChangeFont.Size = New System.Drawing.Size(147, 23)
        Me.cmdChangeFont.TabIndex = 0
        Me.cmdChangeFont.Text = "653"
        Me.cmdChangeFont.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.chkShowListGridLines)
        Me.GroupBox1.Controls.Add(Me.chkShowTreeRootLines)
        Me.GroupBox1.Controls.Add(Me.chkShowTreeLines)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(398, 107)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "623"
        '
        'chkShowListGridLines
        '
        Me.chkShowListGridLines.AutoSize = True
        Me.chkShowListGridLines.Location = New System.Drawing.Point(18, 72)
        Me.chkShowListGridLines.Name = "chkShowListGridLines"
        Me.chkShowListGridLines.Size = New System.Drawing.Size(44, 17)
        Me.chkShowListGridLines.TabIndex = 2
        Me.chkShowListGridLines.Text = "626"
        Me.chkShowListGridLines.UseVisualStyleBackColor = True
        '
        'chkShowTreeRootLines
        '
        Me.chkShowTreeRootLines.AutoSize = True
        Me.chkShowTreeRootLines.Location = New System.Drawing.Point(18, 49)
        Me.chkShowTreeRootLines.Name = "chkShowTreeRootLines"
        Me.chkShowTreeRootLines.Size = New System.Drawing.Size(44, 17)
        Me.chkShowTreeRootLines.TabIndex = 1
        Me.chkShowTreeRootLines.Text = "625"
        Me.chkShowTreeRootLines.UseVisualStyleBackColor = True
        '
        'chkShowTreeLines
        '
        Me.chkShowTreeLines.AutoSize = True
        Me.chkShowTreeLines.Location = New System.Drawing.Point(18, 26)
        Me.chkShowTreeLines.Name = "chkShowTreeLines"
        Me.chkShowTreeLines.Size = New System.Drawing.Size(44, 17)
        Me.chkShowTreeLines.TabIndex = 0
        Me.chkShowTreeLines.Text = "624"
        Me.chkShowTreeLines.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(419, 350)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "811"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.chkShowListIndividualIconSettings)
        Me.GroupBox7.Controls.Add(Me.chkShowTreeIndividualIconSettings)
        Me.GroupBox7.Controls.Add(Me.chkShowTreeIcons)
        Me.GroupBox7.Controls.Add(Me.tbToolBar)
        Me.GroupBox7.Controls.Add(Me.chkShowListIcons)
        Me.GroupBox7.Controls.Add(Me.chkUseDefaultIcons)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.cboIconSize)
        Me.GroupBox7.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(398, 321)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "812"
        '
        'chkShowListIndividualIconSettings
        '
        Me.chkShowListIndividualIconSettings.AutoSize = True
        Me.chkShowListIndividualIconSettings.Location = New System.Drawing.Point(18, 95)
        Me.chkShowListIndividualIconSettings.Name = "chkShowListIndividualIconSettings"
        Me.chkShowListIndividualIconSettings.Size = New System.Drawing.Size(44, 17)
        Me.chkShowListIndividualIconSettings.TabIndex = 3
        Me.chkShowListIndividualIconSettings.Text = "816"
        Me.chkShowListIndividualIconSettings.UseVisualStyleBackColor = True
        '
        'chkShowTreeIndividualIconSettings
        '
        Me.chkShowTreeIndividualIconSettings.AutoSize = True
        Me.chkShowTreeIndividualIconSettings.Location = New System.Drawing.Point(18, 72)
        Me.chkShowTreeIndividualIconSettings.Name = "chkShowTreeIndividualIconSettings"
        Me.chkShowTreeIndividualIconSettings.Size = New System.Drawing.Size(44, 17)
        Me.chkShowTreeIndividualIconSettings.TabIndex = 2
        Me.chkShowTreeIndividualIconSettings.Text = "815"
        Me.chkShowTreeIndividualIconSettings.UseVisualStyleBackColor = True
        '
        'chkShowTreeIcons
        '
        Me.chkShowTreeIcons.AutoSize = True
        Me.chkShowTreeIcons.Location = New System.Drawing.Point(18, 26)
        Me.chkShowTreeIcons.Name = "chkShowTreeIcons"
        Me.chkShowTreeIcons.Size = New System.Drawing.Size(44, 17)
        Me.chkShowTreeIcons.TabIndex = 0
        Me.chkShowTreeIcons.Text = "813"
        Me.chkShowTreeIcons.UseVisualStyleBackColor = True
        '
        'tbToolBar
        '
        Me.tbToolBar.Dock = System.Windows.Forms.DockStyle.None
        Me.tbToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tbToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbClosedFolder, Me.tbOpenedFolder, Me.tbItem, Me.tbGoUp, Me.tbSortAscending, Me.tbSortDescending})
        Me.tbToolBar.Location = New System.Drawing.Point(18, 158)
        Me.tbToolBar.Name = "tbToolBar"
        Me.tbToolBar.Size = New System.Drawing.Size(141, 25)
        Me.tbToolBar.TabIndex = 7
        '
        'tbClosedFolder
        '
        Me.tbClosedFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbClosedFolder.Image = CType(resources.GetObject("tbClosedFolder.Image"), System.Drawing.Image)
        Me.tbClosedFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbClosedFolder.Name = "tbClosedFolder"
        Me.tbClosedFolder.Size = New System.Drawing.Size(23, 22)
        '
        'tbOpenedFolder
        '
        Me.tbOpenedFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbOpenedFolder.Image = CType(resources.GetObject("tbOpenedFolder.Image"), System.Drawing.Image)
        Me.tbOpenedFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOpenedFolder.Name = "tbOpenedFolder"
        Me.tbOpenedFolder.Size = New System.Drawing.Size(23, 22)
        '
        'tbItem
        '
        Me.tbItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbItem.Image = CType(resources.GetObject("tbItem.Image"), System.Drawing.Image)
        Me.tbItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbItem.Name = "tbItem"
        Me.tbItem.Size = New System.Drawing.Size(23, 22)
        '
        'tbGoUp
        '
        Me.tbGoUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbGoUp.Image = CType(resources.GetObject("tbGoUp.Image"), System.Drawing.Image)
        Me.tbGoUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbGoUp.Name = "tbGoUp"
        Me.tbGoUp.Size = New System.Drawing.Size(23, 22)
        '
        'tbSortAscending
        '
        Me.tbSortAscending.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSortAscending.Image = CType(resources.GetObject("tbSortAscending.Image"), System.Drawing.Image)
        Me.tbSortAscending.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSortAscending.Name = "tbSortAscending"
        Me.tbSortAscending.Size = New System.Drawing.Size(23, 22)
        Me.tbSortAscending.Text = "ToolStripButton1"
        '
        'tbSortDescending
        '
        Me.tbSortDescending.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSortDescending.Image = CType(resources.GetObject("tbSortDescending.Image"), System.Drawing.Image)
        Me.tbSortDescending.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSortDescending.Name = "tbSortDescending"
        Me.tbSortDescending.Size = New System.Drawing.Size(23, 22)
        Me.tbSortDescending.Text = "ToolStripButton1"
        '
        'chkShowListIcons
        '
        Me.chkShowListIcons.AutoSize = True
        Me.chkShowListIcons.Location = New System.Drawing.Point(18, 49)
        Me.chkShowListIcons.Name = "chkShowListIcons"
        Me.chkShowListIcons.Size = New System.Drawing.Size(44, 17)
        Me.chkShowListIcons.TabIndex = 1
        Me.chkShowListIcons.Text = "814"
        Me.chkShowListIcons.UseVisualStyleBackColor = True
        '
        'chkUseDefaultIcons
        '
        Me.chkUseDefaultIcons.AutoSize = True
        Me.chkUseDefaultIcons.Location = New System.Drawing.Point(18, 118)
        Me.chkUseDefaultIcons.Name = "chkUseDefaultIcons"
        Me.chkUseDefaultIcons.Size = New System.Drawing.Size(44, 17)
        Me.chkUseDefaultIcons.TabIndex = 4
        Me.chkUseDefaultIcons.Text = "817"
        Me.chkUseDefaultIcons.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(295, 119)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "818"
        '
        'cboIconSize
        '
        Me.cboIconSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIconSize.FormattingEnabled = True
        Me.cboIconSize.Location = New System.Drawing.Point(298, 135)
        Me.cboIconSize.Name = "cboIconSize"
        Me.cboIconSize.Size = New System.Drawing.Size(75, 21)
        Me.cboIconSize.TabIndex = 6
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(419, 350)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "681"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkLoadLastFile)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.updRecentFilesCount)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.chkMinimizeToSystemTray)
        Me.GroupBox5.Controls.Add(Me.updReplaceShortcutDelay)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.chkStartWithWindows)
        Me.GroupBox5.Controls.Add(Me.chkCaseSensitiveShortcut)
        Me.GroupBox5.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(398, 180)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "701"
        '
        'chkLoadLastFile
        '
        Me.chkLoadLastFile.AutoSize = True
        Me.chkLoadLastFile.Location = New System.Drawing.Point(18, 95)
        Me.chkLoadLastFile.Name = "chkLoadLastFile"
        Me.chkLoadLastFile.Size = New System.Drawing.Size(44, 17)
        Me.chkLoadLastFile.TabIndex = 3
        Me.chkLoadLastFile.Text = "709"
        Me.chkLoadLastFile.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(263, 127)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "706"
        '
        'updRecentFilesCount
        '
        Me.updRecentFilesCount.Location = New System.Drawing.Point(206, 125)
        Me.updRecentFilesCount.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.updRecentFilesCount.Name = "updRecentFilesCount"
        Me.updRecentFilesCount.Size = New System.Drawing.Size(51, 20)
        Me.updRecentFilesCount.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(37, 127)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "705"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(263, 153)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "708"
        '
        'chkMinimizeToSystemTray
        '
        Me.chkMinimizeToSystemTray.AutoSize = True
        Me.chkMinimizeToSystemTray.Location = New System.Drawing.Point(18, 49)
        Me.chkMinimizeToSystemTray.Name = "chkMinimizeToSystemTray"
        Me.chkMinimizeToSystemTray.Size = New System.Drawing.Size(44, 17)
        Me.chkMinimizeToSystemTray.TabIndex = 1
        Me.chkMinimizeToSystemTray.Text = "703"
        Me.chkMinimizeToSystemTray.UseVisualStyleBackColor = True
        '
        'updReplaceShortcutDelay
        '
        Me.updReplaceShortcutDelay.Location = New System.Drawing.Point(206, 151)
        Me.updReplaceShortcutDelay.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.updReplaceShortcutDelay.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.updReplaceShortcutDelay.Name = "updReplaceShortcutDelay"
        Me.updReplaceShortcutDelay.Size = New System.Drawing.Size(51, 20)
        Me.updReplaceShortcutDelay.TabIndex = 7
        Me.updReplaceShortcutDelay.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(37, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "707"
        '
        'chkStartWithWindows
        '
        Me.chkStartWithWindows.AutoSize = True
        Me.chkStartWithWindows.Location = New System.Drawing.Point(18, 26)
        Me.chkStartWithWindows.Name = "chkStartWithWindows"
        Me.chkStartWithWindows.Size = New System.Drawing.Size(44, 17)
        Me.chkStartWithWindows.TabIndex = 0
        Me.chkStartWithWindows.Text = "702"
        Me.chkStartWithWindows.UseVisualStyleBackColor = True
        '
        'chkCaseSensitiveShortcut
        '
        Me.chkCaseSensitiveShortcut.AutoSize = True
        Me.chkCaseSensitiveShortcut.Location = New System.Drawing.Point(18, 72)
        Me.chkCaseSensitiveShortcut.Name = "chkCaseSensitiveShortcut"
        Me.chkCaseSensitiveShortcut.Size = New System.Drawing.Size(44, 17)
        Me.chkCaseSensitiveShortcut.TabIndex = 2
        Me.chkCaseSensitiveShortcut.Text = "704"
        Me.chkCaseSensitiveShortcut.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lstHotkeys)
        Me.GroupBox4.Controls.Add(Me.chkWin)
        Me.GroupBox4.Controls.Add(Me.cboKeysList)
        Me.GroupBox4.Controls.Add(Me.chkShift)
        Me.GroupBox4.Controls.Add(Me.chkCtrl)
        Me.GroupBox4.Controls.Add(Me.chkAlt)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 192)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(398, 139)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "682"
        '
        'lstHotkeys
        '
        Me.lstHotkeys.FormattingEnabled = True
        Me.lstHotkeys.Location = New System.Drawing.Point(11, 19)
        Me.lstHotkeys.Name = "lstHotkeys"
        Me.lstHotkeys.Size = New System.Drawing.Size(376, 69)
        Me.lstHotkeys.TabIndex = 0
        '
        'chkWin
        '
        Me.chkWin.AutoSize = True
        Me.chkWin.Location = New System.Drawing.Point(192, 106)
        Me.chkWin.Name = "chkWin"
        Me.chkWin.Size = New System.Drawing.Size(44, 17)
        Me.chkWin.TabIndex = 4
        Me.chkWin.Text = "686"
        Me.chkWin.UseVisualStyleBackColor = True
        '
        'cboKeysList
        '
        Me.cboKeysList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKeysList.FormattingEnabled = True
        Me.cboKeysList.Location = New System.Drawing.Point(248, 102)
        Me.cboKeysList.Name = "cboKeysList"
        Me.cboKeysList.Size = New System.Drawing.Size(144, 21)
        Me.cboKeysList.TabIndex = 5
        '
        'chkShift
        '
        Me.chkShift.AutoSize = True
        Me.chkShift.Location = New System.Drawing.Point(71, 106)
        Me.chkShift.Name = "chkShift"
        Me.chkShift.Size = New System.Drawing.Size(44, 17)
        Me.chkShift.TabIndex = 2
        Me.chkShift.Text = "684"
        Me.chkShift.UseVisualStyleBackColor = True
        '
        'chkCtrl
        '
        Me.chkCtrl.AutoSize = True
        Me.chkCtrl.Location = New System.Drawing.Point(11, 106)
        Me.chkCtrl.Name = "chkCtrl"
        Me.chkCtrl.Size = New System.Drawing.Size(44, 17)
        Me.chkCtrl.TabIndex = 1
        Me.chkCtrl.Text = "683"
        Me.chkCtrl.UseVisualStyleBackColor = True
        '
        'chkAlt
        '
        Me.chkAlt.AutoSize = True
        Me.chkAlt.Location = New System.Drawing.Point(131, 106)
        Me.chkAlt.Name = "chkAlt"
        Me.chkAlt.Size = New System.Drawing.Size(44, 17)
        Me.chkAlt.TabIndex = 3
        Me.chkAlt.Text = "685"
        Me.chkAlt.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox6)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(419, 350)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "801"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.lstLanguages)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(398, 324)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        '
        'lstLanguages
        '
        Me.lstLanguages.FormattingEnabled = True
        Me.lstLanguages.Location = New System.Drawing.Point(16, 42)
        Me.lstLanguages.Name = "lstLanguages"
        Me.lstLanguages.Size = New System.Drawing.Size(367, 264)
        Me.lstLanguages.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "802"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(360, 390)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "302"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(279, 390)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "301"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(441, 420)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "621"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.tbToolBar.ResumeLayout(False)
        Me.tbToolBar.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.updRecentFilesCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.updReplaceShortcutDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblFontPreview As System.Windows.Forms.Label
    Friend WithEvents cmdChangeFont As System.Windows.Forms.Button
    Friend WithEvents chkShowTreeLines As System.Windows.Forms.CheckBox
    Friend WithEvents lblBackcolor As System.Windows.Forms.Label
    Friend WithEvents lblForecolor As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkShowTreeRootLines As System.Windows.Forms.CheckBox
    Friend WithEvents cboKeysList As System.Windows.Forms.ComboBox
    Friend WithEvents chkWin As System.Windows.Forms.CheckBox
    Friend WithEvents chkShift As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlt As System.Windows.Forms.CheckBox
    Friend WithEvents chkCtrl As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lstHotkeys As System.Windows.Forms.ListBox
    Friend WithEvents chkCaseSensitiveShortcut As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents chkStartWithWindows As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents lstLanguages As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents updReplaceShortcutDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkMinimizeToSystemTray As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowListGridLines As System.Windows.Forms.CheckBox
    Friend WithEvents cboIconSize As System.Windows.Forms.ComboBox
    Friend WithEvents lblFontPreview2 As System.Windows.Forms.Label
    Friend WithEvents cmdChangeFont2 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents updRecentFilesCount As Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents tbToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents tbClosedFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbOpenedFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbGoUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkUseDefaultIcons As System.Windows.Forms.CheckBox
    Private WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents chkShowTreeIcons As System.Windows.Forms.CheckBox
    Private WithEvents chkShowListIcons As System.Windows.Forms.CheckBox
    Private WithEvents chkShowListIndividualIconSettings As System.Windows.Forms.CheckBox
    Private WithEvents chkShowTreeIndividualIconSettings As System.Windows.Forms.CheckBox
    Friend WithEvents chkApplyListIndividualColors As System.Windows.Forms.CheckBox
    Private WithEvents chkApplyTreeIndividualColors As System.Windows.Forms.CheckBox
    Friend WithEvents chkApplyListIndividualFonts As System.Windows.Forms.CheckBox
    Private WithEvents chkApplyTreeIndividualFonts As System.Windows.Forms.CheckBox
    Friend WithEvents chkApplyTextIndividualFonts As System.Windows.Forms.CheckBox
    Friend WithEvents tbSortAscending As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbSortDescending As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkLoadLastFile As System.Windows.Forms.CheckBox
End Class
