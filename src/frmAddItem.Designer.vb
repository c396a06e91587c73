<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddItem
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCtrlKeys = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvMovementKeys = New System.Windows.Forms.ListView()
        Me.lvMovementKeysContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lvMovementKeysContextMoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvMovementKeysContextMoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.lvMovementKeysContextDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblForeColor = New System.Windows.Forms.Label()
        Me.lblBackColor = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkUseMainColors = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblFont2Preview = New System.Windows.Forms.Label()
        Me.cmdChangeFont2 = New System.Windows.Forms.Button()
        Me.chkUseMainFont = New System.Windows.Forms.CheckBox()
        Me.lblFontPreview = New System.Windows.Forms.Label()
        Me.cmdChangeFont = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkUseDefaultIcons = New System.Windows.Forms.CheckBox()
        Me.picIcon1 = New System.Windows.Forms.PictureBox()
        Me.txtDescription = New ts.MyTextBox()
        Me.txtShortcut = New ts.MyTextBox()
        Me.txtTitle = New ts.MyTextBox()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.lvMovementKeysContext.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picIcon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "405"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "406"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "407"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(548, 499)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "302"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(467, 499)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "301"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCtrlKeys
        '
        Me.cmdCtrlKeys.Location = New System.Drawing.Point(12, 232)
        Me.cmdCtrlKeys.Name = "cmdCtrlKeys"
        Me.cmdCtrlKeys.Size = New System.Drawing.Size(93, 25)
        Me.cmdCtrlKeys.TabIndex = 6
        Me.cmdCtrlKeys.Text = "408"
        Me.cmdCtrlKeys.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem13, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem14, Me.ToolStripMenuItem10, Me.ToolStripMenuItem11, Me.ToolStripMenuItem12})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(93, 258)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem1.Text = "451"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem3.Text = "452"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem4.Text = "453"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem5.Text = "454"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(89, 6)
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem6.Text = "455"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem7.Text = "456"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem8.Text = "457"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem9.Text = "458"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(89, 6)
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem10.Text = "459"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem11.Text = "460"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripMenuItem12.Text = "461"
        '
        'lvMovementKeys
        '
        Me.lvMovementKeys.ContextMenuStrip = Me.lvMovementKeysContext
        Me.lvMovementKeys.Location = New System.Drawing.Point(114, 232)
        Me.lvMovementKeys.Name = "lvMovementKeys"
        Me.lvMovementKeys.Size = New System.Drawing.Size(183, 251)
        Me.lvMovementKeys.TabIndex = 7
        Me.lvMovementKeys.UseCompatibleStateImageBehavior = False
        '
        'lvMovementKeysContext
        '
        Me.lvMovementKeysContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lvMovementKeysContextMoveUp, Me.lvMovementKeysContextMoveDown, Me.ToolStripMenuItem2, Me.lvMovementKeysContextDelete})
        Me.lvMovementKeysContext.Name = "lvMovementKeysContext"
        Me.lvMovementKeysContext.Size = New System.Drawing.Size(87, 76)
        '
        'lvMovementKeysContextMoveUp
        '
        Me.lvMovementKeysContextMoveUp.Name = "lvMovementKeysContextMoveUp"
        Me.lvMovementKeysContextMoveUp.Size = New System.Drawing.Size(86, 22)
        Me.lvMovementKeysContextMoveUp.Text = "55"
        '
        'lvMovementKeysContextMoveDown
        '
        Me.lvMovementKeysContextMoveDown.Name = "lvMovementKeysContextMoveDown"
        Me.lvMovementKeysContextMoveDown.Size = New System.Drawing.Size(86, 22)
        Me.lvMovementKeysContextMoveDown.Text = "56"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(83, 6)
        '
        'lvMovementKeysContextDelete
        '
        Me.lvMovementKeysContextDelete.Name = "lvMovementKeysContextDelete"
        Me.lvMovementKeysContextDelete.Size = New System.Drawing.Size(86, 22)
        Me.lvMovementKeysContextDelete.Text = "59"
        '
        'lblForeColor
        '
        Me.lblForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblForeColor.Location = New System.Drawing.Point(137, 23)
        Me.lblForeColor.Name = "lblForeColor"
        Me.lblForeColor.Size = New System.Drawing.Size(40, 20)
        Me.lblForeColor.TabIndex = 1
        '
        'lblBackColor
        '
        Me.lblBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBackColor.Location = New System.Drawing.Point(137, 54)
        Me.lblBackColor.Name = "lblBackColor"
        Me.lblBackColor.Size = New System.Drawing.Size(40, 20)
        Me.lblBackColor.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "663"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "662"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkUseMainColors)
        Me.GroupBox1.Controls.Add(Me.lblBackColor)
        Me.GroupBox1.Controls.Add(Me.lblForeColor)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(303, 232)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 88)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "661"
        '
        'chkUseMainColors
        '
        Me.chkUseMainColors.AutoSize = True
        Me.chkUseMainColors.Location = New System.Drawing.Point(195, 54)
        Me.chkUseMainColors.Name = "chkUseMainColors"
        Me.chkUseMainColors.Size = New System.Drawing.Size(44, 17)
        Me.chkUseMainColors.TabIndex = 4
        Me.chkUseMainColors.Text = "412"
        Me.chkUseMainColors.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblFont2Preview)
        Me.GroupBox2.Controls.Add(Me.cmdChangeFont2)
        Me.GroupBox2.Controls.Add(Me.chkUseMainFont)
        Me.GroupBox2.Controls.Add(Me.lblFontPreview)
        Me.GroupBox2.Controls.Add(Me.cmdChangeFont)
        Me.GroupBox2.Location = New System.Drawing.Point(303, 408)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 75)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "651"
        '
        'lblFont2Preview
        '
        Me.lblFont2Preview.Location = New System.Drawing.Point(150, 46)
        Me.lblFont2Preview.Name = "lblFont2Preview"
        Me.lblFont2Preview.Size = New System.Drawing.Size(37, 23)
        Me.lblFont2Preview.TabIndex = 3
        Me.lblFont2Preview.Text = "Aa"
        Me.lblFont2Preview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdChangeFont2
        '
        Me.cmdChangeFont2.Location = New System.Drawing.Point(18, 46)
        Me.cmdChangeFont2.Name = "cmdChangeFont2"
        Me.cmdChangeFont2.Size = New System.Drawing.Size(126, 23)
        Me.cmdChangeFont2.TabIndex = 2
        Me.cmdChangeFont2.Text = "418"
        Me.cmdChangeFont2.UseVisualStyleBackColor = True
        '
        'chkUseMainFont
        '
        Me.chkUseMainFont.AutoSize = True
        Me.chkUseMainFont.Location = New System.Drawing.Point(195, 52)
        Me.chkUseMainFont.Name = "chkUseMainFont"
        Me.chkUseMainFont.Size = New System.Drawing.Size(44, 17)
        Me.chkUseMainFont.TabIndex = 4
        Me.chkUseMainFont.Text = "411"
        Me.chkUseMainFont.UseVisualStyleBackColor = True
        '
        'lblFontPreview
        '
        Me.lblFontPreview.Location = New System.Drawing.Point(150, 19)
        Me.lblFontPreview.Name = "lblFontPreview"
        Me.lblFontPreview.Size = New System.Drawing.Size(37, 23)
        Me.lblFontPreview.TabIndex = 1
        Me.lblFontPreview.Text = "Aa"
        Me.lblFontPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdChangeFont
        '
        Me.cmdChangeFont.Location = New System.Drawing.Point(18, 19)
        Me.cmdChangeFont.Name = "cmdChangeFont"
        Me.cmdChangeFont.Size = New System.Drawing.Size(126, 23)
        Me.cmdChangeFont.TabIndex = 0
        Me.cmdChangeFont.Text = "417"
        Me.cmdChangeFont.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.chkUseDefaultIcons)
        Me.GroupBox3.Controls.Add(Me.picIcon1)
        Me.GroupBox3.Location = New System.Drawing.Point(303, 326)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(320, 76)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "414"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "415"
        '
        'chkUseDefaultIcons
        '
        Me.chkUseDefaultIcons.AutoSize = True
        Me.chkUseDefaultIcons.Location = New System.Drawing.Point(195, 42)
        Me.chkUseDefaultIcons.Name = "chkUseDefaultIcons"
        Me.chkUseDefaultIcons.Size = New System.Drawing.Size(44, 17)
        Me.chkUseDefaultIcons.TabIndex = 1
        Me.chkUseDefaultIcons.Text = "413"
        Me.chkUseDefaultIcons.UseVisualStyleBackColor = True
        '
        'picIcon1
        '
        Me.picIcon1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picIcon1.Location = New System.Drawing.Point(137, 22)
        Me.picIcon1.Name = "picIcon1"
        Me.picIcon1.Size = New System.Drawing.Size(40, 40)
        Me.picIcon1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon1.TabIndex = 0
        Me.picIcon1.TabStop = False
        '
        'txtDescription
        '
        Me.txtDescription.HideSelection = False
        Me.txtDescription.Location = New System.Drawing.Point(114, 64)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.SelectAllOnFocus = False
        Me.txtDescription.Size = New System.Drawing.Size(509, 162)
        Me.txtDescription.TabIndex = 5
        '
        'txtShortcut
        '
        Me.txtShortcut.HideSelection = False
        Me.txtShortcut.Location = New System.Drawing.Point(114, 38)
        Me.txtShortcut.Name = "txtShortcut"
        Me.txtShortcut.SelectAllOnFocus = False
        Me.txtShortcut.Size = New System.Drawing.Size(509, 20)
        Me.txtShortcut.TabIndex = 3
        '
        'txtTitle
        '
        Me.txtTitle.HideSelection = False
        Me.txtTitle.Location = New System.Drawing.Point(114, 12)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.SelectAllOnFocus = False
        Me.txtTitle.Size = New System.Drawing.Size(509, 20)
        Me.txtTitle.TabIndex = 1
        '
        'frmAddItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(631, 532)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lvMovementKeys)
        Me.Controls.Add(Me.cmdCtrlKeys)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.txtShortcut)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddItem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "401"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.lvMovementKeysContext.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.picIcon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As ts.MyTextBox
    Friend WithEvents txtShortcut As ts.MyTextBox
    Friend WithEvents txtDescription As ts.MyTextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCtrlKeys As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lvMovementKeys As System.Windows.Forms.ListView
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lvMovementKeysContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents lvMovementKeysContextDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblForeColor As System.Windows.Forms.Label
    Friend WithEvents lblBackColor As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFontPreview As System.Windows.Forms.Label
    Friend WithEvents cmdChangeFont As System.Windows.Forms.Button
    Friend WithEvents chkUseMainColors As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseMainFont As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkUseDefaultIcons As System.Windows.Forms.CheckBox
    Friend WithEvents picIcon1 As System.Windows.Forms.PictureBox
    Friend WithEvents lvMovementKeysContextMoveUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lvMovementKeysContextMoveDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblFont2Preview As System.Windows.Forms.Label
    Friend WithEvents cmdChangeFont2 As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
End Class
