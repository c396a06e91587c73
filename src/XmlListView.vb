''' <summary>
''' A details-view ListView whose rows stand for the XML elements under one tree node of a linked
''' XmlTreeView, each row holding its XmlNode in Tag. The tree view's XmlData sorts rows into item
''' elements, folder elements and the go-to-parent row. Every delete, rename, reorder, move and drop
''' is applied to the rows here and then passed to the tree view, so the XML and the tree follow.
''' The sort state (column, order, type and whether sorting is active) lives in fields that
''' SortColumn, header clicks and drag-over checks all share, and it can be saved and restored as a
''' "|" separated string. TargetXmlTreeView must be set before sorting, editing or dragging, because
''' those paths use it without a null check.
''' </summary>
Public Class XmlListView
    Inherits System.Windows.Forms.ListView
    ''' <summary>
    ''' Raised from OnDragDrop with the path of the first dropped file only.
    ''' </summary>
    Delegate Sub FileDropEventHandler(ByVal strFileName As String)
    Event FileDrop As FileDropEventHandler
    Enum SortType
        Alphabetically
        Numerically
        AutoDetect
    End Enum

    Const mstrAscending As String = "˄ "
    Const mstrDescending As String = "˅ "

    ''' <summary>
    ''' The tree node whose contents the list shows; tree nodes dropped onto empty space or onto an
    ''' item row are moved into it.
    ''' </summary>
    Friend OwnerTreeNode As TreeNode

    ''' <summary>
    ''' Holds the last row whose selection changed, as set in OnItemSelectionChanged; it is kept
    ''' even when that change was a deselection.
    ''' </summary>
    Private mlviSelectedItem As ListViewItem

    ''' <summary>
    ''' Holds the column of the previous sort; OnColumnClick compares the clicked column against it
    ''' to choose between toggling the order and starting a new ascending sort.
    ''' </summary>
    Private mintOldCurrentSortIndex As Integer = -1
    Private mintCurrentSortIndex As Integer = 0
    Private meCurrentSortOrder As System.Windows.Forms.SortOrder = System.Windows.Forms.SortOrder.Ascending
    Private meCurrentSortType As SortType = SortType.Alphabetically
    ''' <summary>
    ''' True while a comparer is assigned; header clicks re-sort only then, and OnDragOver refuses
    ''' to reorder rows by drop while it is set.
    ''' </summary>
    Private mblnSorted As Boolean

    Private mtvTargetXmlTreeView As XmlTreeView

    ''' <summary>
    ''' Orders two rows by the culture-aware text of one column. Only pairs of the same kind (both
    ''' items or both folders) are compared; any other pair returns 0, so the comparer reports the
    ''' two rows as equal.
    ''' </summary>
    Private Class AlphabeticallySorter
        Implements System.Collections.IComparer
        Dim mintColumnToSort As Integer
        Dim mSortOrder As System.Windows.Forms.SortOrder
        Dim mcXmlData As XmlElementNames
        Public Sub New(ByVal intColumnToSort As Integer, ByVal eSortOrder As System.Windows.Forms.SortOrder, ByVal cXmlData As XmlElementNames)
            mintColumnToSort = intColumnToSort
            mSortOrder = eSortOrder
            mcXmlData = cXmlData
        End Sub
        ''' <summary>
        ''' Descending order comes from swapping the operands, not from negating the result.
        ''' Ascending example: "apple" against "banana" gives a negative value, so apple comes
        ''' first. A row with fewer subitems than the sort column throws on SubItems.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim ListViewItemX As ListViewItem = CType(x, ListViewItem)
            Dim ListViewItemY As ListViewItem = CType(y, ListViewItem)
            Dim blnCanSort As Boolean = False
            Dim intCompareResult As Integer = 0
            If (mcXmlData.IsItemElement(ListViewItemX) = True) AndAlso (mcXmlData.IsItemElement(ListViewItemY) = True) Then
                blnCanSort = True
            ElseIf (mcXmlData.IsFolderElement(ListViewItemX) = True) AndAlso (mcXmlData.IsFolderElement(ListViewItemY) = True) Then
                blnCanSort = True
            End If
            If blnCanSort Then
                Dim strItem1 As String = ListViewItemX.SubItems(mintColumnToSort).Text
                Dim strItem2 As String = ListViewItemY.SubItems(mintColumnToSort).Text
                If mSortOrder = System.Windows.Forms.SortOrder.Ascending Then
                    intCompareResult = strItem1.CompareTo(strItem2)
                Else
                    intCompareResult = strItem2.CompareTo(strItem1)
                End If
            End If
            Return intCompareResult
        End Function
    End Class

    ''' <summary>
    ''' Uses the same pairing rule as the text comparer, but reads the column text as a Double.
    ''' </summary>
    Private Class NumericallySorter
        Implements System.Collections.IComparer
        Dim mintColumnToSort As Integer
        Dim mSortOrder As System.Windows.Forms.SortOrder
        Dim mcXmlData As XmlElementNames
        Public Sub New(ByVal intColumnToSort As Integer, ByVal eSortOrder As System.Windows.Forms.SortOrder, ByVal cXmlData As XmlElementNames)
            mintColumnToSort = intColumnToSort
            mSortOrder = eSortOrder
            mcXmlData = cXmlData
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim ListViewItemX As ListViewItem = CType(x, ListViewItem)
            Dim ListViewItemY As ListViewItem = CType(y, ListViewItem)
            Dim blnCanSort As Boolean = False
            Dim intCompareResult As Integer = 0
            If (mcXmlData.IsItemElement(ListViewItemX) = True) AndAlso (mcXmlData.IsItemElement(ListViewItemY) = True) Then
                blnCanSort = True
            ElseIf (mcXmlData.IsFolderElement(ListViewItemX) = True) AndAlso (mcXmlData.IsFolderElement(ListViewItemY) = True) Then
                blnCanSort = True
            End If
            If blnCanSort Then
                Dim dblItem1, dblItem2 As Double
                ' Text that fails to parse stays 0, so "abc" sorts together with "0". Unlike text
                ' order, "9" comes before "12", and "1.5" before "2".
                Double.TryParse(ListViewItemX.SubItems(mintColumnToSort).Text, dblItem1)
                Double.TryParse(ListViewItemY.SubItems(mintColumnToSort).Text, dblItem2)
                If mSortOrder = System.Windows.Forms.SortOrder.Ascending Then
                    intCompareResult = dblItem1.CompareTo(dblItem2)
                Else
                    intCompareResult = dblItem2.CompareTo(dblItem1)
                End If
            End If
            Return intCompareResult
        End Function
    End Class

    ''' <summary>
    ''' Compares by number when both cells are numeric and by text otherwise, with the same pairing
    ''' rule as the other comparers.
    ''' </summary>
    Private Class AutoDetectSorter
        Implements System.Collections.IComparer
        Dim mintColumnToSort As Integer
        Dim mSortOrder As System.Windows.Forms.SortOrder
        Dim mcXmlData As XmlElementNames
        Public Sub New(ByVal intColumnToSort As Integer, ByVal eSortOrder As System.Windows.Forms.SortOrder, ByVal cXmlData As XmlElementNames)
            mintColumnToSort = intColumnToSort
            mSortOrder = eSortOrder
            mcXmlData = cXmlData
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim ListViewItemX As ListViewItem = CType(x, ListViewItem)
            Dim ListViewItemY As ListViewItem = CType(y, ListViewItem)
            Dim blnCanSort As Boolean = False
            Dim intCompareResult As Integer = 0
            If (mcXmlData.IsItemElement(ListViewItemX) = True) AndAlso (mcXmlData.IsItemElement(ListViewItemY) = True) Then
                blnCanSort = True
            ElseIf (mcXmlData.IsFolderElement(ListViewItemX) = True) AndAlso (mcXmlData.IsFolderElement(ListViewItemY) = True) Then
                blnCanSort = True
            End If
            If blnCanSort Then
                ' Numbers such as "1.5" compare by their value.
                If (IsNumeric(ListViewItemX.SubItems(mintColumnToSort).Text) = True) AndAlso (IsNumeric(ListViewItemY.SubItems(mintColumnToSort).Text) = True) Then
                    Dim dblItem1 As Double = CDbl(ListViewItemX.SubItems(mintColumnToSort).Text)
                    Dim dblItem2 As Double = CDbl(ListViewItemY.SubItems(mintColumnToSort).Text)
                    If mSortOrder = System.Windows.Forms.SortOrder.Ascending Then
                        intCompareResult = dblItem1.CompareTo(dblItem2)
                    Else
                        intCompareResult = dblItem2.CompareTo(dblItem1)
                    End If
                Else
                    ' The choice is made per pair, so "10" against "x" is compared as strings, and
                    ' numeric order only holds among pairs where both cells are numbers.
                    Dim strItem1 As String = ListViewItemX.SubItems(mintColumnToSort).Text
                    Dim strItem2 As String = ListViewItemY.SubItems(mintColumnToSort).Text
                    If mSortOrder = System.Windows.Forms.SortOrder.Ascending Then
                        intCompareResult = strItem1.CompareTo(strItem2)
                    Else
                        intCompareResult = strItem2.CompareTo(strItem1)
                    End If
                End If
            End If
            Return intCompareResult
        End Function
    End Class

    Public Sub New()
        ' Double buffering, with all painting done in WM_PAINT, reduces flicker when rows are
        ' reordered or re-sorted.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.EnableNotifyMessage Or _
                    ControlStyles.OptimizedDoubleBuffer, True)

        ' View is details
        Me.View = System.Windows.Forms.View.Details

        ' Full Row select
        Me.FullRowSelect = True

        'Dont hide selected entries
        Me.HideSelection = False
    End Sub

    ''' <summary>
    ''' Returns the row tracked in OnItemSelectionChanged, not SelectedItems(0); it is Nothing
    ''' before any selection change.
    ''' </summary>
    Public ReadOnly Property SelectedItem() As ListViewItem
        Get
            Return mlviSelectedItem
        End Get
    End Property

    ''' <summary>
    ''' Appends intCount headers labelled "1", "2" and so on, each 80 wide, after any existing
    ''' columns; a count of zero or less adds none.
    ''' </summary>
    Public Sub AddColumn(ByVal intCount As Integer)
        Dim lch As System.Windows.Forms.ColumnHeader
        For i As Integer = 1 To intCount
            lch = New System.Windows.Forms.ColumnHeader
            lch.Text = CStr(i)
            lch.Width = 80
            Me.Columns.Add(lch)
        Next i
    End Sub

    ''' <summary>
    ''' Appends one header 80 wide per string, in array order.
    ''' </summary>
    Public Sub AddColumn(ByVal strText() As String)
        Dim lch As System.Windows.Forms.ColumnHeader
        For i As Integer = 0 To strText.Length - 1
            lch = New System.Windows.Forms.ColumnHeader
            lch.Text = strText(i)
            lch.Width = 80
            Me.Columns.Add(lch)
        Next i
    End Sub

    ''' <summary>
    ''' Joins the widths with "|" in column order; three columns of 80, 120 and 60 give "80|120|60",
    ''' and no columns give an empty string.
    ''' </summary>
    Public Property ColumnsWidth() As String
        Get
            If Me.Columns.Count = 0 Then Return String.Empty
            Dim strData As String = String.Empty
            For i As Integer = 0 To Columns.Count - 1
                strData &= "|" & Columns(i).Width
            Next
            ' Drops the leading "|" that the first pass of the loop added.
            Return strData.Substring(1)
        End Get
        Set(ByVal value As String)
            ' Values are applied to columns starting at index 0. Fewer values leave the remaining
            ' columns untouched, while more values than columns, or a value that is not a number,
            ' throw. A Nothing value throws on Length.
            If value.Length > 0 Then
                Dim strValues() As String = value.Split(CChar("|"))
                For i As Integer = 0 To strValues.Length - 1
                    Columns(i).Width = CInt(strValues(i))
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gives each column's DisplayIndex in column order, so "2|0|1" means column 0 is shown third,
    ''' column 1 first and column 2 second. The setter takes the same form.
    ''' </summary>
    Public Property ColumnsOrder() As String
        Get
            If Me.Columns.Count = 0 Then Return String.Empty
            Dim strData As String = String.Empty
            For i As Integer = 0 To Columns.Count - 1
                strData &= "|" & Me.Columns(i).DisplayIndex
            Next
            Return strData.Substring(1)
        End Get
        Set(ByVal value As String)
            If value.Length > 0 Then
                Dim strValues() As String = value.Split(CChar("|"))
                For i As Integer = 0 To strValues.Length - 1
                    Me.Columns(i).DisplayIndex = CInt(strValues(i))
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' With no columns, the getter builds an array with upper bound -1, which is empty. The setter
    ''' renames columns starting at index 0 and throws if the array is longer than the column count.
    ''' </summary>
    Public Property ColumnsText() As String()
        Get
            Dim intMax As Integer = Columns.Count - 1
            Dim strData(intMax) As String
            For i As Integer = 0 To intMax
                strData(i) = Me.Columns(i).Text
            Next
            Return strData
        End Get
        Set(ByVal value As String())
            Dim intMax As Integer = value.Length - 1
            For i As Integer = 0 To intMax
                Me.Columns(i).Text = value(i)
            Next
        End Set
    End Property

    ''' <summary>
    ''' The first array element becomes the row text and the remaining elements become its subitems,
    ''' one per column.
    ''' </summary>
    Public Function AddItem(ByVal aItemDetails() As String) As ListViewItem
        Dim lvi As ListViewItem
        lvi = New ListViewItem(aItemDetails)
        Me.Items.Add(lvi)
        Return lvi
    End Function

    Public Function AddItem(ByVal aItemDetails() As String, ByVal strItemName As String) As ListViewItem
        Dim lvi As ListViewItem
        lvi = New ListViewItem(aItemDetails)
        lvi.Name = strItemName
        Me.Items.Add(lvi)
        Return lvi
    End Function

    Public Function AddItem(ByVal aItemDetails() As String, ByVal strItemName As String, ByVal strImageKey As String) As ListViewItem
        Dim lvi As ListViewItem
        lvi = New ListViewItem(aItemDetails)
        lvi.Name = strItemName
        lvi.ImageKey = strImageKey
        Me.Items.Add(lvi)
        Return lvi
    End Function

    Public Function AddItem(ByVal aItemDetails() As String, ByVal objTag As Object) As ListViewItem
        Dim lvi As ListViewItem
        lvi = New ListViewItem(aItemDetails)
        lvi.Tag = objTag
        Me.Items.Add(lvi)
        Return lvi
    End Function

    ''' <summary>
    ''' Builds an array with one slot per column, so the row gets a cell for every column with only
    ''' the first filled. With no columns the array is empty and writing its first slot throws.
    ''' </summary>
    Public Function AddItem(ByVal strItemText As String, ByVal strItemName As String) As ListViewItem
        Dim lvi As ListViewItem
        Dim astrItemDetails(Me.Columns.Count - 1) As String
        astrItemDetails(0) = strItemText
        lvi = New ListViewItem(astrItemDetails)
        lvi.Name = strItemName
        Me.Items.Add(lvi)
        Return lvi
    End Function

    Public Function AddItem(ByVal strItemText As String, ByVal strItemName As String, ByVal strImageKey As String) As ListViewItem
        Dim lvi As ListViewItem
        Dim astrItemDetails(Me.Columns.Count - 1) As String
        astrItemDetails(0) = strItemText
        lvi = New ListViewItem(astrItemDetails)
        lvi.Name = strItemName
        lvi.ImageKey = strImageKey
        Me.Items.Add(lvi)
        Return lvi
    End Function

    ''' <summary>
    ''' Rows for XML nodes must receive the node here, because the rest of the class reads Tag as an
    ''' XmlNode.
    ''' </summary>
    Public Function AddItem(ByVal strItemText As String, ByVal objTag As Object) As ListViewItem
        Dim lvi As ListViewItem
        Dim astrItemDetails(Me.Columns.Count - 1) As String
        astrItemDetails(0) = strItemText
        lvi = New ListViewItem(astrItemDetails)
        lvi.Tag = objTag
        Me.Items.Add(lvi)
        Return lvi
    End Function

#Region "Sorting"

    ''' <summary>
    ''' The format is "column|order|type" using the enums' numbers. WinForms SortOrder numbers None
    ''' as 0, Ascending as 1 and Descending as 2, and SortType counts from 0 in declared order, so
    ''' column 2 sorted descending and numerically gives "2|2|1". The setter only stores the values
    ''' and does not turn sorting on; call SortColumn() to apply them.
    ''' </summary>
    Public Property SortInfo() As String
        Get
            Return mintCurrentSortIndex & "|" & meCurrentSortOrder & "|" & meCurrentSortType
        End Get
        Set(ByVal value As String)
            Dim strData() As String = value.Split(CChar("|"))
            mintCurrentSortIndex = CInt(strData(0))
            meCurrentSortOrder = CType(CInt(strData(1)), Windows.Forms.SortOrder)
            meCurrentSortType = CType(CInt(strData(2)), SortType)
        End Set
    End Property


    ''' <summary>
    ''' Reapplies the stored column, order and type, for example after SortInfo has been set.
    ''' </summary>
    Public Sub SortColumn()
        SortColumn(mintCurrentSortIndex, meCurrentSortOrder, meCurrentSortType)
    End Sub

    ''' <summary>
    ''' Parses the same "column|order|type" form as SortInfo and applies it at once.
    ''' </summary>
    Public Sub SortColumn(ByVal strSortInfo As String)
        Dim strData() As String = strSortInfo.Split(CChar("|"))
        SortColumn(CInt(strData(0)), CType(CInt(strData(1)), Windows.Forms.SortOrder), CType(CInt(strData(2)), SortType))
    End Sub


    Public Sub SortColumn(ByVal eSortOrder As System.Windows.Forms.SortOrder)
        SortColumn(mintCurrentSortIndex, eSortOrder, meCurrentSortType)
    End Sub

    Public Sub SortColumn(ByVal eSortType As SortType)
        SortColumn(mintCurrentSortIndex, meCurrentSortOrder, eSortType)
    End Sub

    ''' <summary>
    ''' Clears every header indicator first, so at most the sorted column shows one. An order of
    ''' None drops the comparer, calls ReselectTreeNode on the tree view's selected node and clears
    ''' mblnSorted, while the stored column, order and type stay unchanged.
    ''' </summary>
    Public Sub SortColumn(ByVal intIndex As Integer, ByVal eSortOrder As Windows.Forms.SortOrder, ByVal eSortType As SortType)
        RemoveSortIndicator()
        mblnSorted = True
        If eSortOrder = System.Windows.Forms.SortOrder.Ascending Then
            Me.Columns(intIndex).ImageKey = tsImage.SortUp
        ElseIf eSortOrder = System.Windows.Forms.SortOrder.Descending Then
            Me.Columns(intIndex).ImageKey = tsImage.SortDown
        Else
            Me.ListViewItemSorter = Nothing
            Me.TargetXmlTreeView.ReselectTreeNode(Me.TargetXmlTreeView.SelectedNode)
            mblnSorted = False
        End If
        ' Assigning ListViewItemSorter makes the ListView sort at once, so each call re-sorts with
        ' a fresh comparer built from the new column and order. The comparers take XmlData from
        ' TargetXmlTreeView when they are built.
        If mblnSorted = True Then
            mintOldCurrentSortIndex = intIndex
            mintCurrentSortIndex = intIndex
            meCurrentSortType = eSortType
            meCurrentSortOrder = eSortOrder
            If eSortType = SortType.Alphabetically Then
                Me.ListViewItemSorter = New AlphabeticallySorter(mintCurrentSortIndex, meCurrentSortOrder, Me.TargetXmlTreeView.XmlData)
            ElseIf eSortType = SortType.Numerically Then
                Me.ListViewItemSorter = New NumericallySorter(mintCurrentSortIndex, meCurrentSortOrder, Me.TargetXmlTreeView.XmlData)
            ElseIf eSortType = SortType.AutoDetect Then
                Me.ListViewItemSorter = New AutoDetectSorter(mintCurrentSortIndex, meCurrentSortOrder, Me.TargetXmlTreeView.XmlData)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Header clicks only re-sort once a sort is active. For example, with column 1 sorted
    ''' ascending, clicking column 1 gives descending, and clicking column 3 after that gives column
    ''' 3 ascending; the sort type stays the same. The base runs first, so ColumnClick handlers see
    ''' the state before the re-sort.
    ''' </summary>
    Protected Overrides Sub OnColumnClick(ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        MyBase.OnColumnClick(e)
        'Is sorting needed
        If mblnSorted Then
            If e.Column = mintOldCurrentSortIndex Then
                If meCurrentSortOrder = System.Windows.Forms.SortOrder.Ascending Then
                    meCurrentSortOrder = System.Windows.Forms.SortOrder.Descending
                Else
                    meCurrentSortOrder = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                mintOldCurrentSortIndex = e.Column
                meCurrentSortOrder = System.Windows.Forms.SortOrder.Ascending
            End If
            SortColumn(e.Column, meCurrentSortOrder, meCurrentSortType)
        End If
    End Sub

    Private Sub RemoveSortIndicator()
        For Each ch As ColumnHeader In Me.Columns
            ch.ImageKey = tsImage.Blank
        Next
    End Sub

#End Region 'Sorting

    Public Property TargetXmlTreeView() As XmlTreeView
        Get
            Return mtvTargetXmlTreeView
        End Get
        Set(ByVal value As XmlTreeView)
            mtvTargetXmlTreeView = value
        End Set
    End Property

    ''' <summary>
    ''' A row with no tag only beeps. Rows with a linked tree node are deleted through DeleteNode,
    ''' and its result decides whether the row is removed; other rows are deleted as XML items and
    ''' always removed.
    ''' </summary>
    Public Sub DeleteItem(ByVal lviItem As ListViewItem)
        Dim xNode As System.Xml.XmlNode = CType(lviItem.Tag, System.Xml.XmlNode)
        If xNode Is Nothing Then
            Beep()
        Else
            Dim tvnLinkedNode As TreeNode = Me.TargetXmlTreeView.GetLinkedTreeNode(xNode)
            If tvnLinkedNode Is Nothing Then
                Me.TargetXmlTreeView.DeleteItem(xNode)
                Me.Items.Remove(lviItem)
            Else
                If Me.TargetXmlTreeView.DeleteNode(tvnLinkedNode) Then
                    Me.Items.Remove(lviItem)
                End If
            End If
        End If
        ' Reselects the focused row so that a selection remains on the list after the deletion.
        If Me.Items.Count > 0 Then Me.FocusedItem.Selected = True
    End Sub

    ''' <summary>
    ''' The rows are first copied to a separate list, because removing rows changes SelectedItems
    ''' while it is being walked. Rows with no tag are skipped, and rows that are neither folders
    ''' nor items stay in place.
    ''' </summary>
    Public Sub DeleteSelectedItems()
        Dim listSelectedItems As New List(Of ListViewItem)
        Dim xmlNode As System.Xml.XmlNode
        For i As Integer = 0 To Me.SelectedItems.Count - 1
            If Not Me.SelectedItems(i).Tag Is Nothing Then
                listSelectedItems.Add(Me.SelectedItems(i))
            End If
        Next
        For Each lviItem As ListViewItem In listSelectedItems
            xmlNode = CType(lviItem.Tag, System.Xml.XmlNode)
            If Me.TargetXmlTreeView.XmlData.IsFolderElement(lviItem) Then
                ' Folders go through the XmlNode overload of DeleteNode and leave the list only
                ' when it returns True.
                If Me.TargetXmlTreeView.DeleteNode(xmlNode) Then Me.Items.Remove(lviItem)
            ElseIf Me.TargetXmlTreeView.XmlData.IsItemElement(lviItem) Then
                Me.TargetXmlTreeView.DeleteItem(xmlNode)
                Me.Items.Remove(lviItem)
            End If
        Next
        If Me.Items.Count > 0 Then Me.FocusedItem.Selected = True
    End Sub

    ''' <summary>
    ''' A folder row opens like a double-click on its tree node, and the first row shown afterwards
    ''' is selected. An item row gets the base behaviour, which raises MouseDoubleClick. Any other
    ''' row steps to the parent of the tree's selected node.
    ''' </summary>
    Protected Overrides Sub OnMouseDoubleClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim xNode As System.Xml.XmlNode = CType(Me.FocusedItem.Tag, System.Xml.XmlNode)
        'In a Treelistview, a listviewitem represents a folder if:
        If Me.TargetXmlTreeView.XmlData.IsFolderElement(Me.FocusedItem) Then
            'The functionality should be identical to double click on a treenode in the TreeView
            Me.TargetXmlTreeView.ReselectTreeNode(Me.TargetXmlTreeView.GetLinkedTreeNode(xNode))

            ' Count is used as a Boolean, so any non-zero count selects and focuses the first row.
            If Me.Items.Count Then
                Me.Items(0).Selected = True
                Me.FocusedItem = Me.Items(0)
            End If
        ElseIf Me.TargetXmlTreeView.XmlData.IsItemElement(Me.FocusedItem) Then
            '  Native double click functionality...
            MyBase.OnMouseDoubleClick(e)
        Else
            Me.TargetXmlTreeView.ReselectTreeNode(Me.TargetXmlTreeView.SelectedNode.Parent)
        End If
    End Sub

    ''' <summary>
    ''' A Nothing label means the edit was cancelled, so nothing is written. A folder rename updates
    ''' the linked tree node's text and goes through SyncLabels, while an item rename writes the
    ''' label to the element's Title field through SetXmlValue. The base runs last, so
    ''' AfterLabelEdit handlers see the tree and XML already changed.
    ''' </summary>
    Protected Overrides Sub OnAfterLabelEdit(ByVal e As System.Windows.Forms.LabelEditEventArgs)
        If Not e.Label Is Nothing Then
            Dim xNode As System.Xml.XmlNode = CType(Me.Items(e.Item).Tag, System.Xml.XmlNode)
            If Me.TargetXmlTreeView.XmlData.IsFolderElement(Me.Items(e.Item)) Then
                Me.TargetXmlTreeView.GetLinkedTreeNode(xNode).Text = e.Label
                Me.TargetXmlTreeView.SyncLabels(xNode, e.Label)
            ElseIf Me.TargetXmlTreeView.XmlData.IsItemElement(Me.Items(e.Item)) Then

                Me.TargetXmlTreeView.SetXmlValue(xNode, Me.TargetXmlTreeView.XmlData.Title, e.Label)
            End If
        End If
        MyBase.OnAfterLabelEdit(e)
    End Sub

    ''' <summary>
    ''' Clears the selection, then selects every row whose Tag is the very same node object (a
    ''' reference match); the last match keeps focus and is scrolled into view.
    ''' </summary>
    Friend Sub SelectItem(ByVal xNode As System.Xml.XmlNode)
        For Each lvi As ListViewItem In Me.SelectedItems
            lvi.Selected = False
        Next
        For Each lvi As ListViewItem In Me.Items
            If lvi.Tag Is xNode Then
                lvi.Selected = True
                lvi.Focused = True
                lvi.EnsureVisible()
            End If
        Next
    End Sub

#Region "   Drag Drop"

    ''' <summary>
    ''' The go-to-parent row cannot be dragged; any other row, or a drag item that is not a
    ''' ListViewItem, starts a move. The dragged object itself is the data, so the drop side finds
    ''' it under its type name.
    ''' </summary>
    Protected Overrides Sub OnItemDrag(ByVal e As System.Windows.Forms.ItemDragEventArgs)
        MyBase.OnItemDrag(e)
        Dim lvi As ListViewItem = TryCast(e.Item, ListViewItem)
        If Not lvi Is Nothing Then
            If Not Me.TargetXmlTreeView.XmlData.IsGoToParenItem(lvi) Then
                DoDragDrop(e.Item, DragDropEffects.Move)
            End If
        Else
            DoDragDrop(e.Item, DragDropEffects.Move)
        End If
    End Sub

    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragEnter(drgevent)
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Dropped files always get Copy, wherever the pointer is. Rows from this list may only be
    ''' moved while the list is unsorted, while tree nodes are always allowed. A drop is refused
    ''' over empty space, over SelectedItem when the drag came from this list, and over the
    ''' go-to-parent row; the hovered row gets focus as the target.
    ''' </summary>
    Protected Overrides Sub OnDragOver(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        Dim blnDragOver As Boolean
        Dim blnSelfDragOver As Boolean
        If drgevent.Data.GetDataPresent(DataFormats.FileDrop) Then
            drgevent.Effect = DragDropEffects.Copy
        Else
            If drgevent.Data.GetDataPresent(GetType(ListViewItem).ToString(), True) Then
                blnDragOver = (Not mblnSorted)
                blnSelfDragOver = True
            ElseIf drgevent.Data.GetDataPresent(GetType(TreeNode).ToString(), True) Then
                blnDragOver = True
            End If
            If blnDragOver Then
                drgevent.Effect = DragDropEffects.Move
                'Make sure we only get over ListViewItems
                Dim lvi As ListViewItem
                ' drgevent X and Y are screen coordinates, so they are converted to client
                ' coordinates before hit-testing.
                Dim clientPoint As System.Drawing.Point = Me.PointToClient(New System.Drawing.Point(drgevent.X, drgevent.Y))
                lvi = Me.GetItemAt(clientPoint.X, clientPoint.Y)
                If lvi Is Nothing Then
                    drgevent.Effect = DragDropEffects.None
                ElseIf (lvi.Equals(Me.SelectedItem)) AndAlso (blnSelfDragOver) Then
                    'Dropping ontop of itself
                    drgevent.Effect = DragDropEffects.None
                ElseIf Me.TargetXmlTreeView.XmlData.IsGoToParenItem(lvi) Then
                    drgevent.Effect = DragDropEffects.None
                Else
                    'Focus on the item under the cursor.
                    lvi.Focused = True
                End If
            Else
                drgevent.Effect = DragDropEffects.None
            End If
        End If

        ' The base runs after Effect is set, so DragOver handlers can still change it.
        MyBase.OnDragOver(drgevent)

    End Sub

    ''' <summary>
    ''' For dropped rows, the action depends on the kinds of the dragged row and the target: an item
    ''' on an item reorders, an item on a folder moves the element into the folder, and a folder on
    ''' a folder moves the tree node; any other pair changes nothing. Every selected row is moved,
    ''' not only the one that was dragged.
    ''' </summary>
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        Try
            If drgevent.Data.GetDataPresent(DataFormats.FileDrop) Then
                Dim strFiles() As String = CType(drgevent.Data.GetData(DataFormats.FileDrop), String())
                If strFiles.Length > 0 Then
                    RaiseEvent FileDrop(strFiles(0))
                End If
            Else
                'Retrieve the client coodinates of the mouse pointer.
                Dim targetPoint As System.Drawing.Point = Me.PointToClient(New System.Drawing.Point(drgevent.X, drgevent.Y))
                'Retrieve the item above the drop location.
                Dim lviTarget As ListViewItem = Me.GetItemAt(targetPoint.X, targetPoint.Y)
                If drgevent.Data.GetDataPresent(GetType(ListViewItem).ToString(), True) Then
                    ' Retrieve the ListViewItem from the DataObject and
                    ' cast it to a ListViewItem object.
                    Dim lviSource As ListViewItem = CType(drgevent.Data.GetData(GetType(ListViewItem)), ListViewItem)
                    'Make sure TreelistViewItem differs from the targetTreelistViewItem
                    If Not lviSource Is Nothing AndAlso Not lviTarget Is Nothing AndAlso Not lviSource.Equals(lviTarget) Then
                        ' Batches the row changes into one repaint.
                        Me.BeginUpdate()
                        If Me.TargetXmlTreeView.XmlData.IsItemElement(lviSource) AndAlso Me.TargetXmlTreeView.XmlData.IsItemElement(lviTarget) Then

                            For Each lvi As ListViewItem In Me.SelectedItems
                                ' After Remove, the target's place is asked again, so the row
                                ' always lands just before the target. For rows A B C D, dropping
                                ' A on C gives B A C D, and dropping D on B gives A D B C. IndexOf
                                ' is asked, as Mono's Index keeps the old position until EndUpdate.
                                If lvi.Index < lviTarget.Index Then
                                    Me.Items.Remove(lvi)
                                    Me.Items.Insert(Me.Items.IndexOf(lviTarget), lvi).Focused = True
                                    ' The XML node is moved in front of the target's node,
                                    ' matching the new row order.
                                    Me.TargetXmlTreeView.MoveXmlNodeUp(CType(lvi.Tag, System.Xml.XmlNode), CType(lviTarget.Tag, System.Xml.XmlNode))
                                ElseIf lvi.Index > lviTarget.Index Then
                                    Me.Items.Remove(lvi)
                                    Me.Items.Insert(lviTarget.Index, lvi).Focused = True
                                    Me.TargetXmlTreeView.MoveXmlNodeUp(CType(lvi.Tag, System.Xml.XmlNode), CType(lviTarget.Tag, System.Xml.XmlNode))
                                End If
                            Next lvi
                        ElseIf Me.TargetXmlTreeView.XmlData.IsItemElement(lviSource) AndAlso Me.TargetXmlTreeView.XmlData.IsFolderElement(lviTarget) Then
                            ' The rows leave this list, since their elements now sit under the
                            ' folder's node.
                            For Each lvi As ListViewItem In Me.SelectedItems
                                Me.Items.Remove(lvi)
                                Me.TargetXmlTreeView.MoveXmlElement(CType(lvi.Tag, System.Xml.XmlNode), CType(lviTarget.Tag, System.Xml.XmlNode))
                            Next
                        ElseIf Me.TargetXmlTreeView.XmlData.IsFolderElement(lviSource) AndAlso Me.TargetXmlTreeView.XmlData.IsFolderElement(lviTarget) Then
                            For Each lvi As ListViewItem In Me.SelectedItems
                                Me.Items.Remove(lvi)
                                ' Folders move as tree nodes, each side found through
                                ' GetLinkedTreeNode.
                                Me.TargetXmlTreeView.MoveNodeTo(Me.TargetXmlTreeView.GetLinkedTreeNode(CType(lvi.Tag, System.Xml.XmlNode)), Me.TargetXmlTreeView.GetLinkedTreeNode(CType(lviTarget.Tag, System.Xml.XmlNode)))
                            Next
                        End If
                        Me.EndUpdate()
                    End If
                ElseIf drgevent.Data.GetDataPresent(GetType(TreeNode).ToString(), True) Then
                    'Retrieve the data object from the drop.
                    'Cast the data object to a TreeNode object.
                    Dim tvnMovedNode As TreeNode = CType(drgevent.Data.GetData(GetType(TreeNode)), TreeNode)
                    ' A node dropped on empty space or on an item row moves into OwnerTreeNode;
                    ' the owner is then reselected and the row whose name matches the node is
                    ' selected. A node dropped on a folder row moves into that folder's tree node,
                    ' and the folder row is selected.
                    If Not tvnMovedNode Is Nothing Then
                        If lviTarget Is Nothing OrElse Me.TargetXmlTreeView.XmlData.IsItemElement(lviTarget) Then
                            Me.TargetXmlTreeView.MoveNodeTo(tvnMovedNode, Me.OwnerTreeNode)
                            Me.TargetXmlTreeView.ReselectTreeNode(Me.OwnerTreeNode)
                            Dim lvis() As ListViewItem = Me.Items.Find(tvnMovedNode.Name, False)
                            If lvis.Length > 0 Then
                                SelectItem(CType(lvis(0).Tag, System.Xml.XmlNode))
                            End If
                        ElseIf Me.TargetXmlTreeView.XmlData.IsFolderElement(lviTarget) Then
                            Beep()
                            Me.TargetXmlTreeView.MoveNodeTo(tvnMovedNode, Me.TargetXmlTreeView.GetLinkedTreeNode(CType(lviTarget.Tag, System.Xml.XmlNode)))
                            SelectItem(CType(lviTarget.Tag, System.Xml.XmlNode))
                        End If
                        ' Removes the first row whose Tag equals the moved node's Tag, then stops.
                        For i As Integer = 0 To Me.Items.Count - 1
                            If Not Me.Items(i).Tag Is Nothing Then
                                If Me.Items(i).Tag.Equals(tvnMovedNode.Tag) Then
                                    Me.Items.Remove(Me.Items(i))
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is reported through cFunc.BuildErrorReport with the control name, method
            ' name, message and stack trace instead of being rethrown.
            cFunc.BuildErrorReport(New String() {Me.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace})
        Finally
            ' Ends the update batch even when an exception skipped the EndUpdate inside the Try.
            Me.EndUpdate()
        End Try
    End Sub

#End Region 'Drag Drop

    ''' <summary>
    ''' Keys are handled only while a row has focus; with no focused row, even the base handler is
    ''' skipped. Alt+Up and Alt+Down reorder the focused row, Delete removes every selected row, and
    ''' Return on a folder opens it. The base runs only for keys not consumed here.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim blnCallBase As Boolean = True
        If Not Me.FocusedItem Is Nothing Then
            If e.Alt Then
                Select Case e.KeyCode
                    Case Keys.Up
                        'Move selected note up
                        Me.MoveItemUp(Me.FocusedItem)
                        e.SuppressKeyPress = True
                        blnCallBase = False
                    Case Keys.Down
                        'Move selected note down
                        Me.MoveItemDown(Me.FocusedItem)
                        e.SuppressKeyPress = True
                        blnCallBase = False
                End Select
            End If
            If e.KeyCode = Keys.Delete Then
                ' Walks from the last selected row down, because each DeleteItem removes a row
                ' from SelectedItems; with three rows selected the indices used are 2, 1 and then
                ' 0, and each is still valid when used.
                For i As Integer = Me.SelectedItems.Count - 1 To 0 Step -1
                    DeleteItem(Me.SelectedItems(i))
                Next
                blnCallBase = False
            End If
            If e.KeyCode = Keys.Return Then
                ' Return on a row that is not a folder falls through to the base handler.
                If Me.TargetXmlTreeView.XmlData.IsFolderElement(Me.FocusedItem) Then
                    'The functionality should be identical to double click on a treenode in the TreeView
                    Me.TargetXmlTreeView.ReselectTreeNode(Me.TargetXmlTreeView.GetLinkedTreeNode(CType(Me.FocusedItem.Tag, System.Xml.XmlNode)))

                    If Me.Items.Count Then
                        Me.Items(0).Selected = True
                        Me.FocusedItem = Me.Items(0)
                    End If
                    blnCallBase = False
                End If
            End If
            If blnCallBase Then MyBase.OnKeyDown(e)
        End If


    End Sub

    ''' <summary>
    ''' e.Item is stored whether it was selected or deselected, so SelectedItem can be a row that is
    ''' no longer selected. Giving it focus means later FocusedItem reads return this row.
    ''' </summary>
    Protected Overrides Sub OnItemSelectionChanged(ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)
        mlviSelectedItem = e.Item
        mlviSelectedItem.Focused = True
        MyBase.OnItemSelectionChanged(e)
    End Sub

    ''' <summary>
    ''' Swaps the row with the one above only when both are items or both are folders, so an item
    ''' never crosses a folder; otherwise nothing happens. The rows move first and the XML or tree
    ''' node after. Example: a row at index 3 is removed, the upper row stays at 2, and inserting at
    ''' 2 puts the moved row above it.
    ''' </summary>
    Public Sub MoveItemUp(ByVal lviItemToMove As ListViewItem)
        'Goto the parent of xmlelement
        If Me.TargetXmlTreeView.XmlData.IsGoToParenItem(lviItemToMove) Then
            Beep()
            Exit Sub
        ElseIf lviItemToMove.Index <= 0 Then
            'Already first item in the list.
            Exit Sub
        End If
        Dim lviUpperItem As ListViewItem = Me.Items.Item(lviItemToMove.Index - 1)
        If (Me.TargetXmlTreeView.XmlData.IsItemElement(lviItemToMove) AndAlso Me.TargetXmlTreeView.XmlData.IsItemElement(lviUpperItem)) OrElse _
            (Me.TargetXmlTreeView.XmlData.IsFolderElement(lviItemToMove) AndAlso Me.TargetXmlTreeView.XmlData.IsFolderElement(lviUpperItem)) Then
            Me.BeginUpdate()
            lviItemToMove.Remove()
            Me.Items.Insert(lviUpperItem.Index, lviItemToMove)
            lviItemToMove.Selected = True
            lviItemToMove.Focused = True
            lviItemToMove.EnsureVisible()
            Me.EndUpdate()
            If Me.TargetXmlTreeView.XmlData.IsItemElement(lviItemToMove) Then
                Me.TargetXmlTreeView.MoveXmlNodeUp(CType(lviItemToMove.Tag, System.Xml.XmlNode), CType(lviUpperItem.Tag, System.Xml.XmlNode))
            ElseIf Me.TargetXmlTreeView.XmlData.IsFolderElement(lviItemToMove) Then
                ' Folders move through their linked tree node.
                Me.TargetXmlTreeView.MoveNodeUp(Me.TargetXmlTreeView.GetLinkedTreeNode(CType(lviItemToMove.Tag, System.Xml.XmlNode)), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors MoveItemUp: the last row cannot move down, and a row only swaps with a lower row of
    ''' the same kind.
    ''' </summary>
    Public Sub MoveItemDown(ByVal lviItemToMove As ListViewItem)
        'Goto the parent of xmlelement
        If Me.TargetXmlTreeView.XmlData.IsGoToParenItem(lviItemToMove) Then
            Beep()
            Exit Sub
        ElseIf lviItemToMove.Index >= Me.Items.Count - 1 Then
            'Already last item in the list.
            Exit Sub
        End If
        Dim lviLowerItem As ListViewItem = Me.Items.Item(lviItemToMove.Index + 1)
        If (Me.TargetXmlTreeView.XmlData.IsItemElement(lviItemToMove) AndAlso Me.TargetXmlTreeView.XmlData.IsItemElement(lviLowerItem)) OrElse _
            (Me.TargetXmlTreeView.XmlData.IsFolderElement(lviItemToMove) AndAlso Me.TargetXmlTreeView.XmlData.IsFolderElement(lviLowerItem)) Then
            Me.BeginUpdate()
            lviItemToMove.Remove()
            ' Removing the moved row shifts the lower row up by one. For a row at 2, the lower row
            ' goes from 3 to 2, and inserting at 3 puts the moved row after it. IndexOf is asked,
            ' as Mono's Index keeps the old position until EndUpdate.
            Me.Items.Insert(Me.Items.IndexOf(lviLowerItem) + 1, lviItemToMove)
            lviItemToMove.Selected = True
            lviItemToMove.Focused = True
            lviItemToMove.EnsureVisible()
            Me.EndUpdate()
            If Me.TargetXmlTreeView.XmlData.IsItemElement(lviItemToMove) Then
                Me.TargetXmlTreeView.MoveXmlNodeDown(CType(lviItemToMove.Tag, System.Xml.XmlNode), CType(lviLowerItem.Tag, System.Xml.XmlNode))
            ElseIf Me.TargetXmlTreeView.XmlData.IsFolderElement(lviItemToMove) Then
                Me.TargetXmlTreeView.MoveNodeDown(Me.TargetXmlTreeView.GetLinkedTreeNode(CType(lviItemToMove.Tag, System.Xml.XmlNode)), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves a row's element under tvnTargetNode. Folders move as tree nodes and leave the list
    ''' only if MoveNodeTo returns True; item elements are moved into the target node's XmlNode and
    ''' always leave the list. A row with no tag only beeps.
    ''' </summary>
    Public Sub MoveItemTo(ByVal lviItemToMove As ListViewItem, ByVal tvnTargetNode As TreeNode)
        Dim xNode As System.Xml.XmlNode = CType(lviItemToMove.Tag, System.Xml.XmlNode)
        If xNode Is Nothing Then
            Beep()
        Else

            If Me.TargetXmlTreeView.XmlData.IsFolderElement(lviItemToMove) Then
                If Me.TargetXmlTreeView.MoveNodeTo(Me.TargetXmlTreeView.GetLinkedTreeNode(xNode), tvnTargetNode) Then
                    Me.Items.Remove(lviItemToMove)
                End If
            Else
                Me.TargetXmlTreeView.MoveXmlElement(xNode, CType(tvnTargetNode.Tag, System.Xml.XmlNode))
                Me.Items.Remove(lviItemToMove)
            End If
            If Me.Items.Count > 0 Then Me.FocusedItem.Selected = True
        End If
    End Sub

End Class
