Public Class frmMoveTreeNodeTo

	Private Sub frmMoveTreeNodeTo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
		Language.LocalizeForm(Me)
	End Sub

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
		' ShowDialog returns OK; Cancel needs no handler, its button sets DialogResult.
		' Mono forgets the tree's selection once the closed dialog drops its handle, so the chosen
		' node's name is kept in the tree's Tag for the caller.
		TreeView1.Tag = TreeView1.SelectedNode.Name
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

End Class
