' Lets the user pick a fore color, back color, font and two icons for a folder, and returns them
' to the caller. The caller first calls InitOptions with the folder's stored values, shows the
' form, and after an OK result reads the public fields. An empty string in either direction means
' "use the main setting or default icon"; colors travel as ARGB integers written as strings. The
' mstrOriginal fields keep the values from InitOptions so that clearing a "use main" or "use
' default" box brings them back. OK stays disabled while the title box is empty.
#Region "Imports"
Imports System.Windows.Forms
#End Region

Public Class frmAddFolder

#Region "Public"
    ''' <summary>
    ''' Results for the caller, read after DialogResult OK; an empty value means the folder keeps no
    ''' value of its own for that option.
    ''' </summary>
    Public ForeColorField As String
    Public BackColorField As String
    Public FontField As String
    Public IconField1 As String
    Public IconField2 As String
#End Region

#Region "Private"
    ''' <summary>
    ''' Snapshot taken in InitOptions (main settings substituted for empty colors and font), used
    ''' when a "use main" or "use default" box is cleared.
    ''' </summary>
    Private mstrOriginalForeColor As String
    Private mstrOriginalBackColor As String
    Private mstrOriginalFont As String
    Private mstrOriginalIconField1 As String
    Private mstrOriginalIconField2 As String
#End Region

#Region "Control Events"
    ''' <summary>
    ''' Only Ctrl+Enter is handled, and it acts as pressing OK.
    ''' </summary>
    Private Sub frmAddFolder_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Control Then
            If e.KeyCode = Keys.Enter Then
                cmdOK.PerformClick()
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    Private Sub frmAddFolder_Load(sender As Object, e As EventArgs) Handles Me.Load
        LocalizeForm(Me)
    End Sub

    ''' <summary>
    ''' Icon fields are not set here because the icon handlers already fill them as the user picks.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' A color equal to the main setting is returned as empty, e.g. main ForeColor "-16777216"
        ' (black) with a black swatch gives ForeColorField = "".
        If gSettings.ForeColor = CStr(lblForeColor.BackColor.ToArgb) Then
            ForeColorField = String.Empty
        Else
            ForeColorField = CStr(lblForeColor.BackColor.ToArgb)
        End If

        If gSettings.BackColor = CStr(lblBackColor.BackColor.ToArgb) Then
            BackColorField = String.Empty
        Else
            BackColorField = CStr(lblBackColor.BackColor.ToArgb)
        End If

        ' The font is compared case-insensitively as a string, so a match differing only in letter
        ' case still counts as the main font.
        If gSettings.MainFont.ToLower = ConvertFontToString(lblFontPreview.Font).ToLower Then
            FontField = String.Empty
        Else
            FontField = ConvertFontToString(lblFontPreview.Font)
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub txtTitle_TextChanged(sender As Object, e As EventArgs) Handles txtTitle.TextChanged
        cmdOK.Enabled = Not txtTitle.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Shared by both color labels; each label's BackColor is the color swatch itself, so the
    ''' dialog opens on the current swatch.
    ''' </summary>
    Private Sub lblForeColor_Click(sender As Object, e As EventArgs) Handles lblForeColor.Click, lblBackColor.Click
        Dim dlgColor As New ColorDialog
        Dim labMe As Label = CType(sender, Label)

        dlgColor.Color = labMe.BackColor

        If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            labMe.BackColor = dlgColor.Color
            ' Re-evaluates OK from the title, so a change of color never enables OK without a
            ' title.
            cmdOK.Enabled = Not txtTitle.Text = String.Empty
        End If
    End Sub

    Private Sub cmdChangeFont_Click(sender As Object, e As EventArgs) Handles cmdChangeFont.Click
        Dim dlgFont As New FontDialog

        dlgFont.Font = lblFontPreview.Font

        If dlgFont.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblFontPreview.Font = dlgFont.Font
            cmdOK.Enabled = Not txtTitle.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Clearing the box restores the font from InitOptions, not any font picked earlier in this
    ''' session.
    ''' </summary>
    Private Sub chkUseMainFont_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseMainFont.CheckedChanged
        If chkUseMainFont.Checked Then
            lblFontPreview.Font = ConvertStringToFont(gSettings.MainFont)
        Else
            lblFontPreview.Font = ConvertStringToFont(mstrOriginalFont)
        End If

        ' The font button is usable only while the folder has its own font.
        cmdChangeFont.Enabled = Not chkUseMainFont.Checked
        cmdOK.Enabled = Not txtTitle.Text = String.Empty
    End Sub

    Private Sub chkUseMainColors_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseMainColors.CheckedChanged
        If chkUseMainColors.Checked Then
            ' CInt parses the stored ARGB string; a non-numeric setting would raise an exception
            ' here.
            lblForeColor.BackColor = Drawing.Color.FromArgb(CInt(gSettings.ForeColor))
            lblBackColor.BackColor = Drawing.Color.FromArgb(CInt(gSettings.BackColor))

            lblForeColor.Enabled = False
            lblBackColor.Enabled = False
        Else
            ' Restores the colors passed to InitOptions and makes the swatches clickable again.
            lblForeColor.BackColor = Drawing.Color.FromArgb(CInt(mstrOriginalForeColor))
            lblBackColor.BackColor = Drawing.Color.FromArgb(CInt(mstrOriginalBackColor))
            lblForeColor.Enabled = True
            lblBackColor.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by both pictures; loading the file as an Icon checks that it really is an icon before
    ''' the path is kept.
    ''' </summary>
    Private Sub picIcon_Click(sender As Object, e As EventArgs) Handles picIcon1.Click, picIcon2.Click
        Dim picMe As PictureBox = CType(sender, PictureBox)
        Dim dlgOpenFile As New OpenFileDialog

        dlgOpenFile.Filter = "Icon Files|*.ico"

        If dlgOpenFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                Dim icnIcon As Icon = New Icon(dlgOpenFile.FileName)
                picMe.Image = icnIcon.ToBitmap()
                icnIcon.Dispose()

                picMe.Refresh()

                If picMe.Equals(picIcon1) Then
                    ' Chosen paths are stored in lower case.
                    IconField1 = dlgOpenFile.FileName.ToLower
                Else
                    IconField2 = dlgOpenFile.FileName.ToLower
                End If
            Catch ex As Exception
                ' On a load failure the picture and its field keep their previous values.
                MessageBox.Show(Me, GetText(921), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub chkUseDefaultIcons_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseDefaultIcons.CheckedChanged
        If chkUseDefaultIcons.Checked Then
            ' Default images come from the main tree view's image list; emptying the fields tells
            ' the caller to use the defaults.
            picIcon1.Image = frmMain.tvTreeView1.DefaultImageList.Images("<k1>")
            picIcon2.Image = frmMain.tvTreeView1.DefaultImageList.Images("<k2>")

            IconField1 = String.Empty
            IconField2 = String.Empty

            picIcon1.Enabled = False
            picIcon2.Enabled = False

            picIcon1.BorderStyle = BorderStyle.None
            picIcon2.BorderStyle = BorderStyle.None
        Else
            ' Unchecking reloads the original icons from their file paths; an empty original path
            ' gives an empty picture, not the default image.
            picIcon1.ImageLocation = mstrOriginalIconField1
            picIcon2.ImageLocation = mstrOriginalIconField2

            IconField1 = mstrOriginalIconField1
            IconField2 = mstrOriginalIconField2

            picIcon1.Enabled = True
            picIcon2.Enabled = True

            picIcon1.BorderStyle = BorderStyle.FixedSingle
            picIcon2.BorderStyle = BorderStyle.FixedSingle
        End If
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Must be called before the form is shown. An empty argument means the main setting or default
    ''' icon.
    ''' </summary>
    Public Sub InitOptions(ByVal strForeColor As String, ByVal strBackColor As String, ByVal strFont As String, ByVal strIcon1 As String, ByVal strIcon2 As String)
        If strForeColor = String.Empty Then
            lblForeColor.BackColor = Drawing.Color.FromArgb(CInt(gSettings.ForeColor))
            mstrOriginalForeColor = gSettings.ForeColor
        Else
            lblForeColor.BackColor = Drawing.Color.FromArgb(CInt(strForeColor))
            mstrOriginalForeColor = strForeColor
        End If

        If strBackColor = String.Empty Then
            lblBackColor.BackColor = Drawing.Color.FromArgb(CInt(gSettings.BackColor))
            mstrOriginalBackColor = gSettings.BackColor
        Else
            lblBackColor.BackColor = Drawing.Color.FromArgb(CInt(strBackColor))
            mstrOriginalBackColor = strBackColor
        End If

        ' Colors are treated as a pair: if either one is set, the main colors box is cleared and
        ' both swatches become editable, e.g. ("", "255") enables both.
        If strForeColor = String.Empty AndAlso strBackColor = String.Empty Then
            chkUseMainColors.Checked = True
            lblForeColor.Enabled = False
            lblBackColor.Enabled = False
        Else
            chkUseMainColors.Checked = False
            lblForeColor.Enabled = True
            lblBackColor.Enabled = True
        End If

        If strFont = String.Empty Then
            lblFontPreview.Font = ConvertStringToFont(gSettings.MainFont)
            ' Setting Checked may raise the CheckedChanged handler, which reads gSettings or the
            ' mstrOriginal fields.
            chkUseMainFont.Checked = True
            mstrOriginalFont = gSettings.MainFont
        Else
            lblFontPreview.Font = ConvertStringToFont(strFont)
            chkUseMainFont.Checked = False
            mstrOriginalFont = strFont
        End If

        If strIcon1 = String.Empty Then
            picIcon1.Image = frmMain.tvTreeView1.DefaultImageList.Images("<k1>")
            mstrOriginalIconField1 = String.Empty
            IconField1 = String.Empty
        Else
            picIcon1.ImageLocation = strIcon1
            mstrOriginalIconField1 = strIcon1
            IconField1 = strIcon1
        End If

        If strIcon2 = String.Empty Then
            picIcon2.Image = frmMain.tvTreeView1.DefaultImageList.Images("<k2>")
            mstrOriginalIconField2 = String.Empty
            IconField2 = String.Empty
        Else
            picIcon2.ImageLocation = strIcon2
            mstrOriginalIconField2 = strIcon2
            IconField2 = strIcon2
        End If

        ' The default icons box is checked only when both icon paths are empty.
        If strIcon1 = String.Empty AndAlso strIcon2 = String.Empty Then
            chkUseDefaultIcons.Checked = True
            picIcon1.Enabled = False
            picIcon2.Enabled = False
        Else
            chkUseDefaultIcons.Checked = False
            picIcon1.Enabled = True
            picIcon2.Enabled = True
        End If
    End Sub
#End Region

End Class
