''' <summary>
''' Asks for the current password and a new one twice. The caller sets CurrentPassword and, on
''' OK, takes txtPassword.Text as the new password.
''' </summary>
Public Class frmChangePassword
    Public Property CurrentPassword As String

    Private Sub frmChangePassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Language.LocalizeForm(Me)
        cmdOK.Enabled = False
    End Sub

    ''' <summary>
    ''' All three boxes share this handler, so OK is rechecked whichever box changes.
    ''' </summary>
    Private Sub txtPassword_TextChanged(sender As Object, e As EventArgs) Handles txtCurrentPassword.TextChanged, txtPassword.TextChanged, txtPasswordConfirm.TextChanged
        cmdOK.Enabled = txtCurrentPassword.Text = CurrentPassword AndAlso
            txtPassword.Text = txtPasswordConfirm.Text AndAlso txtPassword.Text <> String.Empty
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
