Public Class frmMoveTreeNodeTo

	Private Sub frmMoveTreeNodeTo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
		Language.LocalizeForm(Me)
	End Sub

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
		' ShowDialog returns OK; Cancel needs no handler, its button sets DialogResult.
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

End Class
