''' <summary>
''' Supplies the XML names for folder and item elements and the title attribute as overridable
''' properties that a subclass can replace. SubItemsInfo builds a new list on every call that
''' describes each sub-value of an item; the base list holds only the title, as a visible attribute.
''' The Is helpers classify list and tree entries by the XmlNode in their Tag, comparing its name
''' with Folder or Item, and an entry with a Nothing Tag counts as the go-to-parent entry.
''' </summary>
Public Class XmlElementNames
	Public Overridable Property Folder As String = "folder"
	Public Overridable Property Item As String = "item"
	Public Overridable Property Title As String = "title"

	Public Overridable ReadOnly Property SubItemsInfo As List(Of SubItemInfo)
		Get
			Dim arrInfo As New List(Of SubItemInfo)()

			arrInfo.Add(New SubItemInfo(Me.Title, XmlValueType.Attribute, True))

			Return arrInfo
		End Get
	End Property

	Public Class SubItemInfo
		Public Name As String
		Public Type As XmlValueType
		Public Visible As Boolean

		Public Sub New(ByVal strName As String, ByVal eType As XmlValueType, ByVal blnVisible As Boolean)
			Me.Name = strName
			Me.Type = eType
			Me.Visible = blnVisible
		End Sub
	End Class
	Public Enum XmlValueType
		Attribute
		Element
	End Enum

	Public Function IsFolderElement(ByVal lviItem As ListViewItem) As Boolean
		Dim objElement As Xml.XmlNode
		objElement = lviItem.Tag

		Return objElement IsNot Nothing AndAlso objElement.Name = Folder
	End Function

	Public Function IsFolderElement(ByVal tvnNode As TreeNode) As Boolean
		Dim objElement As Xml.XmlNode
		objElement = tvnNode.Tag

		Return objElement IsNot Nothing AndAlso objElement.Name = Folder
	End Function

	Public Function IsItemElement(ByVal lviItem As ListViewItem) As Boolean
		Dim objElement As Xml.XmlNode
		objElement = lviItem.Tag

		Return objElement IsNot Nothing AndAlso objElement.Name = Item
	End Function

	Public Function IsGoToParenItem(ByVal lviItem As ListViewItem) As Boolean
		Return lviItem.Tag Is Nothing
	End Function
End Class
