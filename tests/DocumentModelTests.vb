''' <summary>
''' The document model: XmlTreeView keeps folders in tree and document,
''' XmlListView shows, sorts and moves the rows of the selected folder.
''' </summary>
Public Class DocumentModelTests

    ''' <summary>
    ''' Each child of xParent has to carry a title attribute, or the lookup throws. The names come
    ''' back in document order, so the move tests can check that the XML follows the list and the
    ''' tree.
    ''' </summary>
    Private Function Titles(ByVal xParent As XmlNode) As String()
        Return xParent.ChildNodes.Cast(Of XmlNode)().Select(Function(x) x.Attributes("title").Value).ToArray()
    End Function

    ''' <summary>
    ''' Rows with no Tag are left out, so only rows backed by a document node are compared. Inside a
    ''' folder, the indexes given to lv.Items below can therefore run one ahead of positions in this
    ''' result.
    ''' </summary>
    Private Function Rows(ByVal lv As XmlListView) As String()
        Return lv.Items.Cast(Of ListViewItem)().Where(Function(i) i.Tag IsNot Nothing).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>Drags the row at intRow, alone selected, and drops it on the row at intTarget.</summary>
    Private Sub DropRow(ByVal lv As XmlListView, ByVal intRow As Integer, ByVal intTarget As Integer)
        Dim lviSource As ListViewItem = lv.Items(intRow)
        ' Clearing the selection first makes the drag carry only the source row.
        lv.SelectedItems.Clear()
        lviSource.Selected = True
        ' The point lies 5 and 3 pixels inside the target row's top-left corner, so the drop lands
        ' on that row. It is turned into screen coordinates because DragEventArgs carries X and Y
        ' in screen coordinates.
        Dim pt As Drawing.Point = lv.PointToScreen(lv.Items(intTarget).Bounds.Location + New Drawing.Size(5, 3))
        ' The ListViewItem itself is the drag data, and the effect is Move, as for a row dragged
        ' within the list.
        CallPrivate(lv, "OnDragDrop", New DragEventArgs(New DataObject(lviSource), 0, pt.X, pt.Y, DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    <Fact>
    Public Sub AddedItemIsSavedAndReadBackWithEveryValue()
        Dim frm As frmMain = StartMainWindow()
        Dim cNames As New ProgramXmlElementNames
        ' The ten values follow the order of SubItemsInfo, which the comparison below relies on.
        ' They include a pipe, a backslash, a line feed and negative numbers, all of which must
        ' come back unchanged.
        Dim astrValues As String() = {"Note", "nt", "1|Tab\", "Line 1" & vbLf & "Line 2", "-65536", "-1",
                                      "Arial|9|1", "AppDir:\a.ico", "AppDir:\b.ico", "Arial|10|2"}
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "hb_model.ftdf")
        Try
            ' The item goes into the selected folder, which the parent check below shows is
            ' Greetings.
            frm.tvTreeView1.AddItem(astrValues)
            frm.tvTreeView1.SaveAs(strFile)

            ' A second, separate tree reads the file, so the values can come only from what was
            ' written to disk.
            Dim tvRead As New XmlTreeView With {.XmlData = cNames}
            tvRead.ReadFile(strFile)
            Dim xRead As XmlNode = tvRead.FindElement("nt", cNames.Shortcut, True)
            Assert.Equal("Greetings", xRead.ParentNode.Attributes(cNames.Title).Value)
            Assert.Equal(astrValues, cNames.SubItemsInfo.Select(Function(info) tvRead.GetXmlValue(xRead, info.Name)).ToArray())
            Assert.Equal("Line 1" & vbLf & "Line 2", xRead.SelectSingleNode(cNames.Text).InnerText)
        Finally
            ' The temporary file is removed even when an assertion fails.
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub SortingPutsTheSortKeyOnTheColumn()
        Dim frm As frmMain = StartMainWindow()
        Dim lv As XmlListView = frm.lvListView1
        ' Turning sorting on sorts by the first column ascending and blanks the indicator on every
        ' other column.
        frm.mnuViewSortedList.PerformClick()
        Assert.Equal({tsImage.SortUp, tsImage.Blank}, lv.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.ImageKey))
        Assert.Equal({"Hello", "Regards"}, Rows(lv))

        ' A click on the sorted column turns its order round; another column starts ascending.
        CallPrivate(lv, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal({tsImage.SortDown, tsImage.Blank}, lv.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.ImageKey))
        Assert.Equal({"Regards", "Hello"}, Rows(lv))
        CallPrivate(lv, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal({tsImage.Blank, tsImage.SortUp}, lv.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.ImageKey))
        ' SortInfo is read back in the same form that SortColumn accepts below.
        Assert.Equal("1|1|0", lv.SortInfo)

        ' Detected as numbers, decimals sort by their value.
        lv.Items(1).SubItems(1).Text = "10.5"
        ' Compared as text, "10.5" would sort before "2.5". Regards, which holds 2.5, ends up
        ' first, so the values are compared as numbers.
        lv.Items(2).SubItems(1).Text = "2.5"
        lv.SortColumn("1|1|2")
        Assert.Equal({"Regards", "Hello"}, Rows(lv))

        frm.mnuViewSortedList.PerformClick()
        ' Turning sorting off removes the sorter and makes the headers unclickable again.
        Assert.Null(lv.ListViewItemSorter)
        Assert.Equal(ColumnHeaderStyle.Nonclickable, lv.HeaderStyle)
    End Sub

    <Fact>
    Public Sub ListRowsMoveOnlyAmongTheirKindAndTheDocumentFollows()
        Dim frm As frmMain = StartMainWindow()
        Dim lv As XmlListView = frm.lvListView1
        Dim xGreetings As XmlNode = CType(frm.tvTreeView1.SelectedNode.Tag, XmlNode)
        ' Moving the first row up and the last row down are both refused, so the order stays the
        ' same.
        lv.MoveItemUp(lv.Items(1))
        lv.MoveItemDown(lv.Items(2))
        Assert.Equal({"Hello", "Regards"}, Rows(lv))
        lv.MoveItemDown(lv.Items(1))
        Assert.Equal({"Regards", "Hello"}, Rows(lv))
        ' The document nodes are reordered along with the list rows.
        Assert.Equal({"Regards", "Hello"}, Titles(xGreetings))

        ' An item dropped on an item lands just before it, in the list and in the document.
        DropRow(lv, 1, 2)
        ' Row 1 (Regards) is already just before row 2 (Hello), so dropping it there changes
        ' nothing.
        Assert.Equal({"Regards", "Hello"}, Rows(lv))
        Assert.Equal({"Regards", "Hello"}, Titles(xGreetings))

        ' At the top, folders swap with folders only, and the tree follows.
        frm.tvTreeView1.SelectedNode = frm.tvTreeView1.Nodes(0)
        ' Addresses would pass Signature, which is an item and not a folder, so this move is
        ' refused.
        lv.MoveItemDown(lv.Items(1))
        Assert.Equal({"Greetings", "Addresses", "Signature"}, Rows(lv))
        lv.MoveItemDown(lv.Items(0))
        Assert.Equal({"Addresses", "Greetings", "Signature"}, Rows(lv))
        Assert.Equal({"Addresses", "Greetings"}, frm.tvTreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        ' Seen through the document, the folder list also contains the Signature item.
        Assert.Equal({"Addresses", "Greetings", "Signature"}, Titles(xGreetings.ParentNode))

        ' An item dropped on a folder row goes into that folder.
        DropRow(lv, 2, 1)
        ' Signature, dropped on Greetings, is added after that folder's existing children and
        ' leaves the top-level list.
        Assert.Equal({"Addresses", "Greetings"}, Rows(lv))
        Assert.Equal({"Regards", "Hello", "Signature"}, Titles(xGreetings))
    End Sub

    <Fact>
    Public Sub TreeRefusesMovingAFolderIntoItselfOrItsOwnChild()
        Dim frm As frmMain = StartMainWindow()
        Dim tv As XmlTreeView = frm.tvTreeView1
        Dim tvnSample As TreeNode = tv.Nodes(0), tvnGreetings As TreeNode = tvnSample.Nodes(0), tvnAddresses As TreeNode = tvnSample.Nodes(1)
        ' The handler answers the next message box with OK and collects its text, so each refusal
        ' can be shown to have been reported.
        Dim lstItself As List(Of String) = OnDialog("MessageBoxForm", Sub(f) ClickButton(f, "OK"))
        Assert.False(tv.MoveNodeTo(tvnGreetings, tvnGreetings))
        Pump()
        Dim lstIntoChild As List(Of String) = OnDialog("MessageBoxForm", Sub(f) ClickButton(f, "OK"))
        Assert.False(tv.MoveNodeTo(tvnSample, tvnGreetings))
        Pump()
        Assert.NotEmpty(lstItself)
        Assert.NotEmpty(lstIntoChild)
        ' After both refusals, Greetings still hangs under Sample.
        Assert.Same(tvnSample, tvnGreetings.Parent)

        Assert.True(tv.MoveNodeTo(tvnAddresses, tvnGreetings))
        ' The XML parent follows the tree move.
        Assert.Same(tvnGreetings.Tag, CType(tvnAddresses.Tag, XmlNode).ParentNode)
        ' Dropped on its own parent, a node goes up one level, just before that parent.
        Assert.True(tv.MoveNodeTo(tvnGreetings, tvnSample))
        Assert.Equal({"Greetings", "Sample"}, tv.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        ' The document root's children change order along with the top-level tree nodes.
        Assert.Equal({"Greetings", "Sample"}, Titles(CType(tvnSample.Tag, XmlNode).ParentNode))
    End Sub

    <Fact>
    Public Sub DeleteAsksForAFolderThatIsNotEmptyAndNeverEmptiesTheTree()
        Dim frm As frmMain = StartMainWindow()
        Dim tv As XmlTreeView = frm.tvTreeView1
        Dim tvnSample As TreeNode = tv.Nodes(0)
        OnDialog("MessageBoxForm", Sub(f) ClickButton(f, "No"))
        ' Answering No cancels the deletion, and both children stay.
        Assert.False(tv.DeleteNode(tvnSample.Nodes(0)))
        Assert.Equal(2, tvnSample.Nodes.Count)

        ' The root is captured before the deletion, because Sample's node is gone afterwards.
        Dim xRoot As XmlNode = CType(tvnSample.Tag, XmlNode).ParentNode
        tv.SelectedNode = tvnSample
        OnDialog("MessageBoxForm", Sub(f) ClickButton(f, "Yes"))
        ' Deleting the only top-level folder leaves a single new folder in its place, in the tree
        ' and in the document alike.
        Assert.True(tv.DeleteNode(tv.SelectedNode))
        Assert.Equal({tv.NewFolderTitle}, tv.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Assert.Equal({tv.NewFolderTitle}, Titles(xRoot))

        ' An empty folder at the top is kept.
        Assert.False(tv.DeleteNode(tv.Nodes(0)))
        Assert.Equal(1, tv.Nodes.Count)
    End Sub
End Class
