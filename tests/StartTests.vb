''' <summary>
''' The main window opens with the last file as folder tree, item list and text box.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensOnSampleFile()
        Dim frm As frmMain = StartMainWindow()

        Assert.Equal(Folder & "Sample.ftdf", frm.tvTreeView1.FileName)
        Assert.Equal("Sample", frm.tvTreeView1.Nodes(0).Text)
        Assert.Equal("Greetings", frm.tvTreeView1.SelectedNode.Text)
        Assert.Contains(frm.lvListView1.Items.Cast(Of ListViewItem)(), Function(i) i.Text = "Hello" AndAlso i.SubItems(1).Text = "hlo")
        Assert.Equal("2 Items", frm.sbpItemsCount.Text)
        frm.lvListView1.Items(1).Selected = True
        Assert.Equal("Hello, how are you?", frm.txtDescription.Text)
        Assert.EndsWith("Sample.ftdf", frm.Text)
    End Sub
End Class
