<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddFolder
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkUseMainFont = New System.Windows.Forms.CheckBox()
        Me.lblFontPreview = New System.Windows.Forms.Label()
        Me.cmdChangeFont = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkUseMainColors = New System.Windows.Forms.CheckBox()
        Me.lblBackColor = New System.Windows.Forms.Label()
        Me.lblForeColor = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkUseDefaultIcons = New System.Windows.Forms.CheckBox()
        Me.picIcon2 = New System.Windows.Forms.PictureBox()
        Me.picIcon1 = New System.Windows.Forms.PictureBox()
        Me.txtTitle = New MyTextBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picIcon2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIcon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "405"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkUseMainFont)
        Me.GroupBox2.Controls.Add(Me.lblFontPreview)
        Me.GroupBox2.Controls.Add(Me.cmdChangeFont)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 47)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(342, 76)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "651"
        '
        'chkUseMainFont
        '
        Me.chkUseMainFont.AutoSize = True
        Me.chkUseMainFont.Location = New System.Drawing.Point(216, 46)
        Me.chkUseMainFont.Name = "chkUseMainFont"
        Me.chkUseMainFont.Size = New System.Drawing.Size(44, 17)
        Me.chkUseMainFont.TabIndex = 2
        Me.chkUseMainFont.Text = "411"
        Me.chkUseMainFont.UseVisualStyleBackColor = True
        '
        'lblFontPreview
        '
        Me.lblFontPreview.Location = New System.Drawing.Point(6, 16)
        Me.lblFontPreview.Name = "lblFontPreview"
        Me.lblFontPreview.Size = New System.Drawing.Size(197, 23)
        Me.lblFontPreview.TabIndex = 0
        Me.lblFontPreview.Text = "AaBbYyZz"
        Me.lblFontPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdChangeFont
        '
        Me.cmdChangeFont.Location = New System.Drawing.Point(18, 42)
        Me.cmdChangeFont.Name = "cmdChangeFont"
        Me.cmdChangeFont.Size = New System.Drawing.Size(90, 23)
        Me.cmdChangeFont.TabIndex = 1
        Me.cmdChangeFont.Text = "652"
        Me.cmdChangeFont.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkUseMainColors)
        Me.GroupBox1.Controls.Add(Me.lblBackColor)
        Me.GroupBox1.Controls.Add(Me.lblForeColor)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 129)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(342, 87)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "661"
        '
        'chkUseMainColors
        '
        Me.chkUseMainColors.AutoSize = True
        Me.chkUseMainColors.Location = New System.Drawing.Point(216, 54)
        Me.chkUseMainColors.Name = "chkUseMainColors"
        Me.chkUseMainColors.Size = New System.Drawing.Size(44, 17)
        Me.chkUseMainColors.TabIndex = 4
        Me.chkUseMainColors.Text = "412"
        Me.chkUseMainColors.UseVisualStyleBackColor = True
        '
        'lblBackColor
        '
        Me.lblBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBackColor.Location = New System.Drawing.Point(145, 54)
        Me.lblBackColor.Name = "lblBackColor"
        Me.lblBackColor.Size = New System.Drawing.Size(40, 20)
        Me.lblBackColor.TabIndex = 3
        '
        'lblForeColor
        '
        Me.lblForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblForeColor.Location = New System.Drawing.Point(145, 23)
        Me.lblForeColor.Name = "lblForeColor"
        Me.lblForeColor.Size = New System.Drawing.Size(40, 20)
        Me.lblForeColor.TabIndex = 1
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
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "663"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(200, 358)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "301"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(281, 358)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "302"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.chkUseDefaultIcons)
        Me.GroupBox3.Controls.Add(Me.picIcon2)
        Me.GroupBox3.Controls.Add(Me.picIcon1)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 222)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(342, 130)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "414"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "416"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "415"
        '
        'chkUseDefaultIcons
        '
        Me.chkUseDefaultIcons.AutoSize = True
        Me.chkUseDefaultIcons.Location = New System.Drawing.Point(216, 97)
        Me.chkUseDefaultIcons.Name = "chkUseDefaultIcons"
        Me.chkUseDefaultIcons.Size = New System.Drawing.Size(44, 17)
        Me.chkUseDefaultIcons.TabIndex = 2
        Me.chkUseDefaultIcons.Text = "413"
        Me.chkUseDefaultIcons.UseVisualStyleBackColor = True
        '
        'picIcon2
        '
        Me.picIcon2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picIcon2.Location = New System.Drawing.Point(145, 74)
        Me.picIcon2.Name = "picIcon2"
        Me.picIcon2.Size = New System.Drawing.Size(40, 40)
        Me.picIcon2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon2.TabIndex = 1
        Me.picIcon2.TabStop = False
        '
        'picIcon1
        '
        Me.picIcon1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picIcon1.Location = New System.Drawing.Point(145, 28)
        Me.picIcon1.Name = "picIcon1"
        Me.picIcon1.Size = New System.Drawing.Size(40, 40)
        Me.picIcon1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon1.TabIndex = 0
        Me.picIcon1.TabStop = False
        '
        'txtTitle
        '
        Me.txtTitle.HideSelection = False
        Me.txtTitle.Location = New System.Drawing.Point(119, 12)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.SelectAllOnFocus = False
        Me.txtTitle.Size = New System.Drawing.Size(238, 20)
        Me.txtTitle.TabIndex = 1
        '
        'frmAddFolder
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(368, 393)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddFolder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "403"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.picIcon2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIcon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtTitle As MyTextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents chkUseMainFont As CheckBox
    Friend WithEvents lblFontPreview As Label
    Friend WithEvents cmdChangeFont As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents chkUseMainColors As CheckBox
    Friend WithEvents lblBackColor As Label
    Friend WithEvents lblForeColor As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents picIcon2 As PictureBox
    Friend WithEvents picIcon1 As PictureBox
    Friend WithEvents chkUseDefaultIcons As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
End Class
