' Tests for frmMain's Edit menu on the sample document. Each test starts the main window, sets a
' handler with OnDialog for the dialog a menu item will open, clicks the item, then checks the
' tree node, the list row and the XmlNode behind them. Tree nodes and list rows both carry their
' XmlNode in Tag, so the asserts compare XML attributes with what the controls show.
Imports System.Drawing

''' <summary>
''' Add a folder or an item, repeat an item, rename, delete, move, edit the text.
''' </summary>
Public Class EditTests

    ''' <summary>
    ''' CType throws InvalidCastException if the Tag holds anything but an XmlNode.
    ''' </summary>
    Private Function XmlOf(ByVal tvn As TreeNode) As XmlNode
        Return CType(tvn.Tag, XmlNode)
    End Function

    ''' <summary>
    ''' Rows are matched on their Text, the title column. First throws when no row has that title,
    ''' so a missing row fails the test here.
    ''' </summary>
    Private Function Row(ByVal frm As frmMain, ByVal strText As String) As ListViewItem
        Return frm.lvListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = strText)
    End Function

    ' Selects only this row, as a click does.
    Private Function SelectRow(ByVal frm As frmMain, ByVal strText As String) As XmlNode
        ' Clearing first matters: otherwise a row selected earlier would stay selected alongside
        ' this one.
        frm.lvListView1.SelectedItems.Clear()
        Row(frm, strText).Selected = True
        Return CType(Row(frm, strText).Tag, XmlNode)
    End Function

    <Fact>
    Public Sub AddFolderKeepsTitleAndColour()
        Dim frm As frmMain = StartMainWindow()
        ' Unchecking the main colours and setting the label's BackColor is how the dialog is given
        ' red as the folder's text colour.
        OnDialog("frmAddFolder", Sub(f)
                                     Dim dlg As frmAddFolder = CType(f, frmAddFolder)
                                     dlg.txtTitle.Text = "Work"
                                     dlg.chkUseMainColors.Checked = False
                                     dlg.lblForeColor.BackColor = Color.Red
                                     ClickButton(f, "OK")
                                 End Sub)
        frm.mnuEditAddFolder.PerformClick()

        ' The new folder ends up selected, as a child of "Greetings", the node selected when the
        ' window starts.
        Dim tvn As TreeNode = frm.tvTreeView1.SelectedNode
        Assert.Equal("Work", tvn.Text)
        Assert.Equal("Greetings", tvn.Parent.Text)
        Assert.Equal("Work", XmlOf(tvn).Attributes("title").Value)
        ' The colour is stored as the decimal ToArgb value, so Color.Red is written as "-65536".
        Assert.Equal(CStr(Color.Red.ToArgb()), XmlOf(tvn).Attributes("forecolor").Value)
        Assert.Equal(Color.Red.ToArgb(), tvn.ForeColor.ToArgb())
    End Sub

    <Fact>
    Public Sub AddItemTakesOverAShortcutInUse()
        Dim frm As frmMain = StartMainWindow()
        Dim blnOpenWithoutTitle As Boolean
        OnDialog("frmAddItem", Sub(f)
                                   Dim dlg As frmAddItem = CType(f, frmAddItem)
                                   dlg.txtTitle.Text = String.Empty
                                   dlg.txtShortcut.Text = "hlo"
                                   dlg.txtDescription.Text = "Thank you!"
                                   dlg.FillControlKeysList("3|Down\")
                                   ' Ctrl+Enter in the text box does what OK does: nothing while the title is empty.
                                   Dim ctrlEnter As New KeyEventArgs(Keys.Control Or Keys.Enter)
                                   ' The first Ctrl+Enter comes while the title is empty, so the
                                   ' dialog is still visible when blnOpenWithoutTitle is read. The
                                   ' second comes after the title is set and closes it.
                                   CallPrivate(dlg, "txtDescription_KeyDown", dlg.txtDescription, ctrlEnter)
                                   blnOpenWithoutTitle = dlg.Visible
                                   dlg.txtTitle.Text = "Thanks"
                                   CallPrivate(dlg, "txtDescription_KeyDown", dlg.txtDescription, ctrlEnter)
                               End Sub)
        ' Answering Yes to the question lets the new item take "hlo" from "Hello", as the last two
        ' asserts show.
        Dim lstAsked As List(Of String) = OnDialog("MessageBoxForm", Sub(f) ClickButton(f, "Yes"))
        frm.mnuEditAddItem.PerformClick()

        Dim xNew As XmlNode = CType(frm.lvListView1.SelectedItem.Tag, XmlNode)
        Assert.Equal("Thanks", xNew.Attributes("title").Value)
        Assert.Equal("hlo", xNew.Attributes("shortcut").Value)
        Assert.Equal("3|Down\", xNew.Attributes("movementkeys").Value)
        Assert.Equal("Thank you!", xNew.SelectSingleNode("text").InnerText)
        Assert.True(blnOpenWithoutTitle)
        Assert.NotEmpty(lstAsked)
        ' The old item's shortcut attribute is removed, not emptied, and its Shortcut column
        ' (sub-item 1) is blanked.
        Assert.Null(CType(Row(frm, "Hello").Tag, XmlNode).Attributes("shortcut"))
        Assert.Equal("", Row(frm, "Hello").SubItems(1).Text)
    End Sub

    <Fact>
    Public Sub RepeatAddsACopyOfTheSelectedItem()
        Dim frm As frmMain = StartMainWindow()
        ' The icon file is created under Folder for this test and deleted in Finally.
        Dim strIcon As String = Folder & "repeat.ico"
        Using fs As New FileStream(strIcon, FileMode.Create)
            SystemIcons.Application.Save(fs)
        End Using
        Try
            frm.tvTreeView1.SetXmlValue(SelectRow(frm, "Hello"), "icon1", "AppDir:\repeat.ico")
            Dim lstShown As List(Of String) = OnDialog("frmAddItem", Sub(f)
                                                                         CType(f, frmAddItem).txtTitle.Text = "Hello again"
                                                                         ClickButton(f, "OK")
                                                                     End Sub)
            frm.mnuEditRepeat.PerformClick()

            ' The dialog opened by Repeat showed the original's title "Hello" before the handler
            ' renamed it.
            Assert.Contains("Hello", lstShown)
            Dim xCopy As XmlNode = CType(Row(frm, "Hello again").Tag, XmlNode)
            Assert.Equal("Hello, how are you?", xCopy.SelectSingleNode("text").InnerText)
            Assert.Equal("1|Enter\", xCopy.Attributes("movementkeys").Value)
            ' The copy takes the text, the movement keys and the icon, but not the shortcut.
            Assert.Null(xCopy.Attributes("shortcut"))
            ' Stored in the variable form of the original, not as the real path.
            Assert.Equal("AppDir:\repeat.ico", xCopy.Attributes("icon1").Value)
        Finally
            File.Delete(strIcon)
        End Try
    End Sub

    <Fact>
    Public Sub RenameFolderFromTheListRenamesItsRowAndAnItemKeepsItsIcon()
        Dim frm As frmMain = StartMainWindow()
        ' Selecting the root lists its folders as rows, so "Addresses" can be selected in the
        ' list. The list then gets the focus so that Rename works on that row.
        frm.tvTreeView1.SelectedNode = frm.tvTreeView1.Nodes(0)
        SelectRow(frm, "Addresses")
        frm.lvListView1.Focus()
        OnDialog("frmAddFolder", Sub(f)
                                     CType(f, frmAddFolder).txtTitle.Text = "Mail"
                                     ClickButton(f, "OK")
                                 End Sub)
        frm.mnuEditRename.PerformClick()

        ' "Addresses" is the root's second child. Tree node and row sharing one Tag shows that
        ' both were renamed through the same XmlNode.
        Dim tvn As TreeNode = frm.tvTreeView1.Nodes(0).Nodes(1)
        Assert.Equal("Mail", tvn.Text)
        Assert.Equal("Mail", XmlOf(tvn).Attributes("title").Value)
        Assert.Same(tvn.Tag, Row(frm, "Mail").Tag)

        ' Default icon checked, then unchecked again: the item keeps its own icon.
        Dim xSignature As XmlNode = SelectRow(frm, "Signature")
        frm.tvTreeView1.SetXmlValue(xSignature, "icon1", "AppDir:\sig.ico")
        frm.lvListView1.Focus()
        OnDialog("frmAddItem", Sub(f)
                                   Dim dlg As frmAddItem = CType(f, frmAddItem)
                                   ' Checking and then unchecking the default-icons box must not
                                   ' clear the item's own icon1.
                                   dlg.chkUseDefaultIcons.Checked = True
                                   dlg.chkUseDefaultIcons.Checked = False
                                   ClickButton(f, "OK")
                               End Sub)
        frm.mnuEditRename.PerformClick()
        Assert.Equal("AppDir:\sig.ico", xSignature.Attributes("icon1").Value)
    End Sub

    <Fact>
    Public Sub DeleteNonEmptyFolderAfterYes()
        Dim frm As frmMain = StartMainWindow()
        ' With the tree focused, Delete acts on the selected node, "Greetings". It holds items, so
        ' the program asks first and gets Yes.
        frm.tvTreeView1.Focus()
        Dim xGreetings As XmlNode = XmlOf(frm.tvTreeView1.SelectedNode)
        Dim lstAsked As List(Of String) = OnDialog("MessageBoxForm", Sub(f) ClickButton(f, "Yes"))
        frm.mnuEditDelete.PerformClick()

        Assert.NotEmpty(lstAsked)
        ' Only "Addresses" is left under the root. A ParentNode of Nothing shows the folder was
        ' removed from the XML too.
        Assert.Equal({"Addresses"}, frm.tvTreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Assert.Null(xGreetings.ParentNode)
    End Sub

    <Fact>
    Public Sub MoveItemToAnotherFolderThroughTheDialog()
        Dim frm As frmMain = StartMainWindow()
        Dim xRegards As XmlNode = SelectRow(frm, "Regards")
        frm.lvListView1.Focus()
        OnDialog("frmMoveTreeNodeTo", Sub(f)
                                          Dim tv As TreeView = CType(f, frmMoveTreeNodeTo).TreeView1
                                          ' The dialog's tree has the main tree's layout, so
                                          ' Nodes(0).Nodes(1) is "Addresses".
                                          tv.SelectedNode = tv.Nodes(0).Nodes(1)
                                          ClickButton(f, "OK")
                                      End Sub)
        frm.mnuEditMoveTo.PerformClick()

        Assert.Equal("Addresses", xRegards.ParentNode.Attributes("title").Value)
        ' The moved item leaves the list of the folder still shown.
        Assert.DoesNotContain(frm.lvListView1.Items.Cast(Of ListViewItem)(), Function(i) i.Text = "Regards")
    End Sub

    <Fact>
    Public Sub TextTypedInTheTextBoxIsKeptInTheItem()
        Dim frm As frmMain = StartMainWindow()
        Dim xHello As XmlNode = SelectRow(frm, "Hello")
        ' Typing into the text box writes straight into the item's text element and marks the
        ' document changed.
        frm.txtDescription.Text = "Hello, fine?"

        Assert.Equal("Hello, fine?", xHello.SelectSingleNode("text").InnerText)
        Assert.True(frm.tvTreeView1.Changed)
        ' Selecting another row and coming back reloads the box from the XML, proving the text was
        ' stored there.
        SelectRow(frm, "Regards")
        SelectRow(frm, "Hello")
        Assert.Equal("Hello, fine?", frm.txtDescription.Text)
    End Sub
End Class
