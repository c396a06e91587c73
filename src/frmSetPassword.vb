''' <summary>
''' Asks for a password twice and enables OK only while both entries match and are non-empty. OK
''' closes the dialog with DialogResult.OK, and the caller reads the entered text.
''' </summary>
Public Class frmSetPassword
    Private Sub frmSetPassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Language.LocalizeForm(Me)
        cmdOK.Enabled = False
    End Sub

    Private Sub txtPassword_TextChanged(sender As Object, e As EventArgs) Handles txtPassword.TextChanged, txtPasswordConfirm.TextChanged
        If txtPassword.Text = txtPasswordConfirm.Text AndAlso txtPassword.Text <> String.Empty Then
            cmdOK.Enabled = True
        Else
            cmdOK.Enabled = False
        End If
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
