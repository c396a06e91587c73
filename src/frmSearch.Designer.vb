<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdFindNext = New System.Windows.Forms.Button()
        Me.cmdClearList = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optShortcut = New System.Windows.Forms.RadioButton()
        Me.optTitle = New System.Windows.Forms.RadioButton()
        Me.optText = New System.Windows.Forms.RadioButton()
        Me.chkMatchAllWord = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "504"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(279, 43)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(104, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "302"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdFindNext
        '
        Me.cmdFindNext.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdFindNext.Location = New System.Drawing.Point(279, 12)
        Me.cmdFindNext.Name = "cmdFindNext"
        Me.cmdFindNext.Size = New System.Drawing.Size(104, 23)
        Me.cmdFindNext.TabIndex = 2
        Me.cmdFindNext.Text = "502"
        Me.cmdFindNext.UseVisualStyleBackColor = True
        '
        'cmdClearList
        '
        Me.cmdClearList.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClearList.Location = New System.Drawing.Point(279, 74)
        Me.cmdClearList.Name = "cmdClearList"
        Me.cmdClearList.Size = New System.Drawing.Size(104, 23)
        Me.cmdClearList.TabIndex = 5
        Me.cmdClearList.Text = "503"
        Me.cmdClearList.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(76, 12)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(197, 21)
        Me.ComboBox1.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optShortcut)
        Me.GroupBox1.Controls.Add(Me.optTitle)
        Me.GroupBox1.Controls.Add(Me.optText)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(254, 92)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "505"
        '
        'optShortcut
        '
        Me.optShortcut.AutoSize = True
        Me.optShortcut.Location = New System.Drawing.Point(12, 65)
        Me.optShortcut.Name = "optShortcut"
        Me.optShortcut.Size = New System.Drawing.Size(43, 17)
        Me.optShortcut.TabIndex = 2
        Me.optShortcut.TabStop = True
        Me.optShortcut.Text = "508"
        Me.optShortcut.UseVisualStyleBackColor = True
        '
        'optTitle
        '
        Me.optTitle.AutoSize = True
        Me.optTitle.Location = New System.Drawing.Point(12, 42)
        Me.optTitle.Name = "optTitle"
        Me.optTitle.Size = New System.Drawing.Size(43, 17)
        Me.optTitle.TabIndex = 1
        Me.optTitle.TabStop = True
        Me.optTitle.Text = "507"
        Me.optTitle.UseVisualStyleBackColor = True
        '
        'optText
        '
        Me.optText.AutoSize = True
        Me.optText.Location = New System.Drawing.Point(12, 19)
        Me.optText.Name = "optText"
        Me.optText.Size = New System.Drawing.Size(43, 17)
        Me.optText.TabIndex = 0
        Me.optText.TabStop = True
        Me.optText.Text = "506"
        Me.optText.UseVisualStyleBackColor = True
        '
        'chkMatchAllWord
        '
        Me.chkMatchAllWord.AutoSize = True
        Me.chkMatchAllWord.Location = New System.Drawing.Point(31, 136)
        Me.chkMatchAllWord.Name = "chkMatchAllWord"
        Me.chkMatchAllWord.Size = New System.Drawing.Size(44, 17)
        Me.chkMatchAllWord.TabIndex = 6
        Me.chkMatchAllWord.Text = "509"
        Me.chkMatchAllWord.UseVisualStyleBackColor = True
        '
        'frmSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(392, 157)
        Me.Controls.Add(Me.chkMatchAllWord)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.cmdClearList)
        Me.Controls.Add(Me.cmdFindNext)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearch"
        Me.ShowInTaskbar = False
        Me.Text = "501"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdFindNext As System.Windows.Forms.Button
    Friend WithEvents cmdClearList As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optShortcut As System.Windows.Forms.RadioButton
    Friend WithEvents optTitle As System.Windows.Forms.RadioButton
    Friend WithEvents optText As System.Windows.Forms.RadioButton
    Friend WithEvents chkMatchAllWord As System.Windows.Forms.CheckBox
End Class
