''' <summary>
''' Searches the main form's text, titles or shortcuts and keeps a history of search terms in the
''' combo box, loaded from and saved to gSettings. When the user closes the form it is only hidden,
''' and its location and history are saved, so the same instance can be shown again. Find Next puts
''' a new term at the top of the history. It then passes the term and a mode number from the
''' selected option (1 text, 2 title, 3 shortcut) to frmMain.Find.
''' </summary>
Public Class frmSearch
    Private mintSearchIn As Integer
    Private Sub frmSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        gSettings.ReadFormLocation(Me)
        ReadSearchList()
        Language.LocalizeForm(Me)
        ' Each load resets the search mode to text.
        Me.optText.Checked = True
        cmdFindNext.Enabled = False
    End Sub

    Private Sub frmSearch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only closes started by the user are cancelled and turned into a hide; other close
        ' reasons let the form close.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            HideMe()
        End If
    End Sub

    Private Sub cmdFindNext_Click(sender As Object, e As EventArgs) Handles cmdFindNext.Click
        If ComboBox1.Items.Contains(ComboBox1.Text) = False Then
            ComboBox1.Items.Insert(0, ComboBox1.Text)
        End If
        FindNext(ComboBox1.Text)
    End Sub

    Public Sub FindNext(ByVal strText As String)

        If chkMatchAllWord.CheckState = CheckState.Checked Then
            ' Padding with spaces asks for a whole-word match, so "cat" becomes " cat " and
            ' "category" no longer matches.
            strText = " " & strText & " "
        End If

        If optText.Checked = True Then
            frmMain.Find(strText, 1)
        ElseIf optTitle.Checked = True Then
            frmMain.Find(strText, 2)
        ElseIf optShortcut.Checked = True Then
            frmMain.Find(strText, 3)
        End If

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        HideMe()
    End Sub

    Private Sub cmdClearList_Click(sender As Object, e As EventArgs) Handles cmdClearList.Click
        ComboBox1.Items.Clear()
        SaveSearchList()
    End Sub

    Private Sub HideMe()
        gSettings.SaveFormLocation(Me)
        SaveSearchList()
        Me.Hide()
    End Sub

    Private Sub optText_CheckedChanged(sender As Object, e As EventArgs) Handles optText.CheckedChanged
        mintSearchIn = 1
    End Sub

    Private Sub optTitle_CheckedChanged(sender As Object, e As EventArgs) Handles optTitle.CheckedChanged
        mintSearchIn = 2
    End Sub

    Private Sub optShortcut_CheckedChanged(sender As Object, e As EventArgs) Handles optShortcut.CheckedChanged
        mintSearchIn = 3
    End Sub

    Private Sub ReadSearchList()
        ComboBox1.Items.Clear()
        ComboBox1.Items.AddRange(gSettings.ReadSearchList)
    End Sub

    Private Sub SaveSearchList()
        ' For an empty list the upper bound is -1, which gives a zero-length array, so clearing
        ' stores an empty history.
        Dim arr(ComboBox1.Items.Count - 1) As String
        For i As Integer = 0 To ComboBox1.Items.Count - 1
            arr(i) = ComboBox1.Items.Item(i).ToString
        Next
        gSettings.SaveSearchList(arr)
        gSettings.Save()
    End Sub

    Private Sub ComboBox1_TextChanged(sender As Object, e As EventArgs) Handles ComboBox1.TextChanged
        cmdFindNext.Enabled = (ComboBox1.Text.Length <> 0)
    End Sub

End Class
