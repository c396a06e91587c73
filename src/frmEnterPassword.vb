''' <summary>
''' Asks for the password of an encrypted file. The caller localizes it and sets lblTryNumber to
''' the tries left.
''' </summary>
Public Class frmEnterPassword
    Private Sub frmEnterPassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmdOK.Enabled = False
    End Sub

    Private Sub txtPassword_TextChanged(sender As Object, e As EventArgs) Handles txtPassword.TextChanged
        cmdOK.Enabled = txtPassword.Text <> String.Empty
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
