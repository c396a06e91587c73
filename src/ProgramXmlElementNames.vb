''' <summary>
''' The element and attribute names of this program's documents: a root element holding folders,
''' which hold folders and items.
''' </summary>
Public Class ProgramXmlElementNames
	Inherits XmlElementNames

	Public Property Root As String = "document"
	Public Property Text As String = "text"
	Public Property Shortcut As String = "shortcut"
	Public Property MovementKeys As String = "movementkeys"
	Public Property ForeColor As String = "forecolor"
	Public Property BackColor As String = "backcolor"
	Public Property Font As String = "font"
	Public Property Font2 As String = "font2"
	Public Property Icon1 As String = "icon1"
	Public Property Icon2 As String = "icon2"

	''' <summary>
	''' In the order XmlTreeView.AddItem fills them; Title and Shortcut are the list's two columns.
	''' </summary>
	Public Overrides ReadOnly Property SubItemsInfo As List(Of SubItemInfo)
		Get
			Dim arrInfo As List(Of SubItemInfo) = MyBase.SubItemsInfo

			arrInfo.Add(New SubItemInfo(Me.Shortcut, XmlValueType.Attribute, True))
			arrInfo.Add(New SubItemInfo(Me.MovementKeys, XmlValueType.Attribute, False))
			arrInfo.Add(New SubItemInfo(Me.Text, XmlValueType.Element, False))
			arrInfo.Add(New SubItemInfo(Me.ForeColor, XmlValueType.Attribute, False))
			arrInfo.Add(New SubItemInfo(Me.BackColor, XmlValueType.Attribute, False))
			arrInfo.Add(New SubItemInfo(Me.Font, XmlValueType.Attribute, False))
			arrInfo.Add(New SubItemInfo(Me.Icon1, XmlValueType.Attribute, False))
			arrInfo.Add(New SubItemInfo(Me.Icon2, XmlValueType.Attribute, False))
			arrInfo.Add(New SubItemInfo(Me.Font2, XmlValueType.Attribute, False))

			Return arrInfo
		End Get
	End Property
End Class
