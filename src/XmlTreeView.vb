' Shows an XML document as a tree of folder elements and keeps the tree and the document in step:
' each TreeNode's Tag holds the XmlNode it stands for, and adds, deletes, renames and moves change
' both. Element and attribute names come from the XmlElementNames object in XmlData, whose setter
' fills the name and type lists that GetXmlValue and SetXmlValue depend on. ReadFile or NewFile
' loads the document and builds the tree through CreateTree. Selecting a node calls ShowData,
' which fills TargetXmlListView with that folder's subfolders and items, so TargetXmlListView must
' be set before any node is selected. Files are written as plain XML, or through Rijndael with a
' password as bytes or Base64 text.
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Reflection

''' <summary>
''' Only folder elements get tree nodes; items appear only as rows in the target list view.
''' GetLinkedTreeNode finds the tree node for an XmlNode by walking the whole tree.
''' </summary>
Public Class XmlTreeView
   Inherits TreeView

   ''' <summary>
   ''' Chooses how an encrypted file is stored on disk; it only matters when the password is
   ''' non-empty.
   ''' </summary>
   Public Enum EncryptionType
      Binary = 0
      Base64 = 1
   End Enum

   ''' <summary>
   ''' FindText returns NoMoreOccurrences once it steps past the last match, and the next call
   ''' starts again at the first match.
   ''' </summary>
   Public Enum SearchResult
      Found = 0
      NotFound = 1
      NoMoreOccurrences = 2
   End Enum

   ''' <summary>
   ''' Passed with DragDropFail by MoveNodeTo when a node is dropped on itself or on one of its own
   ''' descendants.
   ''' </summary>
   Public Enum DragDropFailReason
      DropNodeIntoItself = 0
      DropParentIntoChild = 1
   End Enum

   'Events
   Public Event DeletingNoneEmptyNode(ByVal strNodeText As String, ByRef blnCancel As Boolean)
   ''' <summary>
   ''' Raised at the end of ShowData, after the list view has been refilled.
   ''' </summary>
   Public Event AfterShowingData()

   'Variables
   Dim mSelectedXmlNode As XmlNode
   ''' <summary>
   ''' Index i here and index i in meSubElementTypes describe the same sub-item, so GetElementType
   ''' can look up a type by name.
   ''' </summary>
   Private mstrSubElementNames As List(Of String) = New List(Of String)
   ''' <summary>
   ''' The visible subset, in XmlData order; ShowData reads one value per entry for each item row,
   ''' so it sets the list's column order.
   ''' </summary>
   Private mstrVisibleSubElementNames As List(Of String) = New List(Of String)
   Private meSubElementTypes As List(Of XmlElementNames.XmlValueType) = New List(Of XmlElementNames.XmlValueType)
   ''' <summary>
   ''' Encryption type of the last read or save; Save reuses it.
   ''' </summary>
   Private meEncryptionType As EncryptionType
   Private mcXmlData As XmlElementNames
   Private mblnChanged As Boolean
   Private mlvTargetXmlListView As XmlListView
   ''' <summary>
   ''' When set, nodes may be dropped on empty space or moved out of a top-level parent, which makes
   ''' them top-level folders.
   ''' </summary>
   Private mblnMultiRoots As Boolean
   Public DefaultImageList As ImageList
   ''' <summary>
   ''' Nine "WxH" strings, index 0 to 8; ResizeDefaultImageList takes an index into this array.
   ''' </summary>
   Private mstrIconSizes(8) As String

   Private mXmlDocument As XmlDocument = New XmlDocument
   ''' <summary>
   ''' XPath strings of the form "//name", which select every matching element at any depth of the
   ''' document.
   ''' </summary>
   Private mstrSelectAllFolderElements As String
   Private mstrSelectAllItemElements As String

   Public Password As String
   Public FileName As String
   Public FileLoaded As Boolean

   Private mstrTreeRootTitle As String            'title of the root node
   Public NewFolderTitle As String = "New Folder" 'Default

   ''' <summary>
   ''' Matches from the last new search, and the position of the current one; -1 means no match has
   ''' been returned yet.
   ''' </summary>
   Private mSearchResultList As List(Of XmlNode)
   Private mintSearchIndex As Integer

   Public Event DragDropFail(ByVal FailReason As DragDropFailReason)
   Public Event FileDrop(ByVal strFileName As String)

   ''' <summary>
   ''' Expands the node under the pointer once a drag has hovered over it for the set interval.
   ''' </summary>
   Private WithEvents tmrDropWaitTimer As Timer = New Timer
   ''' <summary>
   ''' True while a drag is in progress; OnAfterSelect then skips ShowData, because OnDragOver moves
   ''' the selection on every mouse move.
   ''' </summary>
   Private mblnDragging As Boolean
   ''' <summary>
   ''' Milliseconds; copied to the timer in the constructor and in the DropWaitTimerInterval setter.
   ''' </summary>
   Private mintDropWaitTimerInterval As Integer = 1000

   Public Property XmlData() As XmlElementNames
      Get
         Return mcXmlData
      End Get

      Set(ByVal Value As XmlElementNames)
         mcXmlData = Value
         ' For example, a Folder name of "folder" gives "//folder", used by LoadIcons, the color
         ' and font methods and GetFolderElementCount.
         mstrSelectAllFolderElements = "//" & mcXmlData.Folder
         mstrSelectAllItemElements = "//" & mcXmlData.Item

         'Fill in subElement names
         mstrSubElementNames.Clear()
         meSubElementTypes.Clear()
         mstrVisibleSubElementNames.Clear()

         Dim info As XmlElementNames.SubItemInfo
         For Each info In Value.SubItemsInfo
            mstrSubElementNames.Add(info.Name)
            meSubElementTypes.Add(info.Type)
            If info.Visible Then mstrVisibleSubElementNames.Add(info.Name)
         Next
      End Set
   End Property

   ''' <summary>
   ''' XmlData is assigned before anything else so that the name and type lists exist before a file
   ''' is read or a node is shown.
   ''' </summary>
   Public Sub New()
      MyBase.New()

      XmlData = New XmlElementNames
      tmrDropWaitTimer.Interval = mintDropWaitTimerInterval

      Call FillDefaultImageList()
   End Sub

   Public Property Changed() As Boolean
      Get
         Return mblnChanged
      End Get

      Set(ByVal Value As Boolean)
         mblnChanged = Value
      End Set
   End Property

   Public Property TargetXmlListView() As XmlListView
      Get
         Return mlvTargetXmlListView
      End Get

      Set(ByVal value As XmlListView)
         mlvTargetXmlListView = value
      End Set
   End Property

   Public Property MultiRoots() As Boolean
      Get
         Return mblnMultiRoots
      End Get

      Set(ByVal Value As Boolean)
         mblnMultiRoots = Value
      End Set
   End Property

   ''' <summary>
   ''' Builds the image list with 32-bit color and magenta as the transparent color, then sizes it
   ''' to index 1 ("16x16") with the default icons.
   ''' </summary>
   Private Sub FillDefaultImageList()
      Me.DefaultImageList = New ImageList
      DefaultImageList.ColorDepth = ColorDepth.Depth32Bit
      DefaultImageList.TransparentColor = Color.FromArgb(255, 0, 255)

      mstrIconSizes(0) = "8x8"
      mstrIconSizes(1) = "16x16"
      mstrIconSizes(2) = "24x24"
      mstrIconSizes(3) = "32x32"
      mstrIconSizes(4) = "48x48"
      mstrIconSizes(5) = "64x64"
      mstrIconSizes(6) = "96x96"
      mstrIconSizes(7) = "128x128"
      mstrIconSizes(8) = "256x256"

      Call ResizeDefaultImageList(1, True, Nothing)
      Me.ImageList = DefaultImageList
   End Sub

   Public ReadOnly Property IconSizes() As String()
      Get
         Return mstrIconSizes
      End Get
   End Property

   ''' <summary>
   ''' intIndex selects a size from mstrIconSizes. For example, 2 gives "24x24", which splits into
   ''' 24 and 24; since 24 is above 16, the 32x32 resources are loaded and the image list scales
   ''' them to 24x24.
   ''' </summary>
   Public Sub ResizeDefaultImageList(ByVal intIndex As Integer, ByVal blnUseDefaultIcons As Boolean, ByVal lst As List(Of String))
      Dim strSplit() As String
      Dim strNew As String
      Dim saKeys() As String = {"<k1>", "<k2>", "<k3>", "<k5>", "<k6>", "<k7>"}

      strSplit = mstrIconSizes(intIndex).Split(New Char() {"x"c})
      ' The list is emptied and refilled, so every image, including custom ones, shares the new
      ' size.
      Me.DefaultImageList.Images.Clear()
      Me.DefaultImageList.ImageSize = New Size(CInt(strSplit(0)), CInt(strSplit(1)))

      ' Only the width decides which resource set is used: 16 or less takes the 16x16 icons,
      ' anything larger takes the 32x32 ones.
      If CType(strSplit(0), Integer) <= 16 Then
         Me.DefaultImageList.Images.Add("<k1>", My.Resources.icoFolder16x16Closed)
         Me.DefaultImageList.Images.Add("<k2>", My.Resources.icoFolder16x16Opened)
         Me.DefaultImageList.Images.Add("<k3>", My.Resources.icoListviewItem16x16)
         Me.DefaultImageList.Images.Add("<k5>", My.Resources.icoFolderUp16x16)
         Me.DefaultImageList.Images.Add("<k6>", My.Resources.icoSortAscending16x16)
         Me.DefaultImageList.Images.Add("<k7>", My.Resources.icoSortDescending16x16)
         Me.DefaultImageList.Images.Add("<k8>", My.Resources.icoUnSort16x16)
      Else
         Me.DefaultImageList.Images.Add("<k1>", My.Resources.icoFolder32x32Closed)
         Me.DefaultImageList.Images.Add("<k2>", My.Resources.icoFolder32x32Opened)
         Me.DefaultImageList.Images.Add("<k3>", My.Resources.icoListviewItem32x32)
         Me.DefaultImageList.Images.Add("<k5>", My.Resources.icoFolderUp32x32)
         Me.DefaultImageList.Images.Add("<k6>", My.Resources.icoSortAscending32x32)
         Me.DefaultImageList.Images.Add("<k7>", My.Resources.icoSortDescending32x32)
         Me.DefaultImageList.Images.Add("<k8>", My.Resources.icoUnSort16x16)
      End If

      ' With custom icons, lst must not be Nothing. Entry i replaces the image stored under
      ' saKeys(i), so lst may hold at most as many entries as saKeys. An entry whose file does not
      ' exist leaves the default image in place.
      If Not blnUseDefaultIcons Then
         For i As Integer = 0 To lst.Count - 1
            ' Each path goes through cFunc.ConvertVariablePathToReal before the existence check,
            ' so the stored path may use the program's own variable form.
            strNew = cFunc.ConvertVariablePathToReal(lst.Item(i))
            If IO.File.Exists(strNew) Then
               Me.DefaultImageList.Images.RemoveByKey(saKeys(i))
               Me.DefaultImageList.Images.Add(saKeys(i), New Icon(strNew))
            End If
         Next
      End If
   End Sub

   ''' <summary>
   ''' Reads with no password, which means a plain XML load; the encryption type passed is then not
   ''' used for decryption.
   ''' </summary>
   Public Sub ReadFile(ByVal strFileName As String)
      Me.ReadFile(strFileName, String.Empty, EncryptionType.Binary)
   End Sub

   ''' <summary>
   ''' An empty password loads the file as plain XML. Otherwise the whole file is read, as bytes or
   ''' as text depending on eEncryptionType, and the string returned by Rijndael is parsed with
   ''' LoadXml.
   ''' </summary>
   Public Sub ReadFile(ByVal strFileName As String, ByVal strPassword As String, ByVal eEncryptionType As EncryptionType)
      Try
         meEncryptionType = eEncryptionType

         'Load File into a new document, which replaces the open one only once it has loaded
         Dim xDocument As New XmlDocument
         If strPassword = String.Empty Then
            xDocument.Load(strFileName)
         Else
            If eEncryptionType = EncryptionType.Binary Then
               xDocument.LoadXml(Rijndael.DecryptFromBytes(IO.File.ReadAllBytes(strFileName), strPassword))
            Else
               xDocument.LoadXml(Rijndael.DecryptFromBase64(IO.File.ReadAllText(strFileName), strPassword))
            End If
         End If
         mXmlDocument = xDocument

         'Create tree
         Call CreateTree()

         ' These fields change only after the document has loaded and the tree has been built, so
         ' a failed read leaves the previous file name, password and Changed flag as they were.
         Me.FileName = strFileName
         Me.Password = strPassword
         Me.FileLoaded = True
         Me.Changed = False
      Catch ex As Rijndael.RijndaelException
         Throw
      End Try
   End Sub

   ''' <summary>
   ''' Only direct children of the document element that carry the Folder name become top-level tree
   ''' nodes; other children are skipped. BeginUpdate and EndUpdate stop the control from redrawing
   ''' once per added node.
   ''' </summary>
   Private Sub CreateTree()
      Dim LoopNode As XmlNode
      Dim tvnNode As TreeNode

      Me.BeginUpdate()
      Me.Nodes.Clear()

      For Each LoopNode In mXmlDocument.DocumentElement.ChildNodes
         'This is a just a safetty wall
         If LoopNode.Name = mcXmlData.Folder Then
            tvnNode = Me.Nodes.Add(GetXmlValue(LoopNode, mcXmlData.Title))
            tvnNode.Tag = LoopNode

            ' A top-level node gets its name, icons and child folders only when
            ' XmlData.IsFolderElement accepts it.
            If mcXmlData.IsFolderElement(tvnNode) Then
               tvnNode.Name = CreateUniqueName()
               tvnNode.ImageKey = "<k1>"
               tvnNode.SelectedImageKey = "<k2>"

               Call CreateTreeViewNodes(tvnNode.Nodes, LoopNode)
            End If
         End If
      Next

      Me.EndUpdate()
   End Sub

   ''' <summary>
   ''' Recurses depth-first and adds only folder children. Item elements are skipped here; ShowData
   ''' shows them as list rows.
   ''' </summary>
   Private Sub CreateTreeViewNodes(ByVal tvcParentNodes As TreeNodeCollection, ByVal xParentNode As XmlNode)
      Dim xNode As XmlNode
      Dim tvnNode As TreeNode

      For Each xNode In xParentNode.ChildNodes
         If xNode.Name = mcXmlData.Folder Then
            tvnNode = tvcParentNodes.Add(GetXmlValue(xNode, mcXmlData.Title))
            tvnNode.Tag = xNode
            tvnNode.Name = CreateUniqueName()
            tvnNode.ImageKey = "<k1>"
            tvnNode.SelectedImageKey = "<k2>"

            Call CreateTreeViewNodes(tvnNode.Nodes, xNode)
         End If
      Next
   End Sub

   ''' <summary>
   ''' Gives "n1", "n2" and so on. The Static counter belongs to this control and is never reset, so
   ''' rebuilding the tree gives fresh names rather than reusing old ones.
   ''' </summary>
   Private Function CreateUniqueName() As String
      Static n As Integer
      n = n + 1
      Return "n" & n
   End Function

   ''' <summary>
   ''' For each folder element, the two attribute values are read as icon paths. The first becomes
   ''' the node's ImageKey and the second its SelectedImageKey. A path already used as an image key
   ''' is reused; otherwise the icon file is loaded and added to DefaultImageList under the
   ''' lower-cased path.
   ''' </summary>
   Public Sub LoadIcons(ByVal strIcon1AttributeName As String, ByVal strIcon2AttributeName As String)
      Dim xNodeList As XmlNodeList
      Dim xLoopNode As XmlNode
      Dim tvnLinked As TreeNode
      Dim strIcon1 As String
      Dim oTempIcon As Icon
      Dim strIcon2 As String

      xNodeList = mXmlDocument.SelectNodes(mstrSelectAllFolderElements)
      For Each xLoopNode In xNodeList
         strIcon1 = GetXmlValue(xLoopNode, strIcon1AttributeName)
         strIcon2 = GetXmlValue(xLoopNode, strIcon2AttributeName)

         'Load Icon 1 if is set
         If strIcon1 <> String.Empty Then
            ' The converted path is used both to look up the key and to check the file, so two
            ' attributes naming the same file share one image.
            strIcon1 = cFunc.ConvertVariablePathToReal(strIcon1)

            If DefaultImageList.Images.Keys.Contains(strIcon1) Then
               tvnLinked = GetLinkedTreeNode(xLoopNode)
               tvnLinked.ImageKey = strIcon1
            Else
               If IO.File.Exists(strIcon1) Then
                  Try
                     oTempIcon = New Icon(strIcon1)

                     DefaultImageList.Images.Add(strIcon1.ToLower, oTempIcon)
                     ' The image list keeps a copy of the icon.
                     oTempIcon.Dispose()
                     tvnLinked = GetLinkedTreeNode(xLoopNode)
                     tvnLinked.ImageKey = strIcon1
                  Catch ex As Exception
                     MessageBox.Show(Me, Language.GetText(921) & vbNewLine & vbNewLine & strIcon1, gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                  End Try
               End If
            End If
         End If

         'Load Icon 2 if is set
         If strIcon2 <> String.Empty Then
            strIcon2 = cFunc.ConvertVariablePathToReal(strIcon2)

            If DefaultImageList.Images.Keys.Contains(strIcon2) Then
               tvnLinked = GetLinkedTreeNode(xLoopNode)
               tvnLinked.SelectedImageKey = strIcon2
            Else
               If IO.File.Exists(strIcon2) Then
                  Try
                     oTempIcon = New Icon(strIcon2)

                     DefaultImageList.Images.Add(strIcon2.ToLower, oTempIcon)
                     oTempIcon.Dispose()
                     tvnLinked = GetLinkedTreeNode(xLoopNode)
                     tvnLinked.SelectedImageKey = strIcon2
                  Catch ex As Exception
                     MessageBox.Show(Me, Language.GetText(921) & vbNewLine & vbNewLine & strIcon2, gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                  End Try
               End If
            End If
         End If
      Next
   End Sub

   ''' <summary>
   ''' Color attributes hold a signed ARGB integer as text. For example, "-65536" is 0xFFFF0000,
   ''' which Color.FromArgb reads as opaque red. An empty attribute leaves that node's color
   ''' unchanged.
   ''' </summary>
   Public Sub ApplyIndividualColorSettings(ByVal strForeColorAttributeName As String, ByVal strBackColorAttributeName As String, ByVal strFontAttributeName As String)
      Dim xNodeList As XmlNodeList
      Dim xLoopNode As XmlNode
      Dim tvnLinked As TreeNode
      Dim strForeColor As String
      Dim strBackColor As String

      xNodeList = mXmlDocument.SelectNodes(mstrSelectAllFolderElements)
      For Each xLoopNode In xNodeList
         strForeColor = GetXmlValue(xLoopNode, strForeColorAttributeName)
         strBackColor = GetXmlValue(xLoopNode, strBackColorAttributeName)
         tvnLinked = GetLinkedTreeNode(xLoopNode)

         If strForeColor <> String.Empty Then tvnLinked.ForeColor = Color.FromArgb(CType(strForeColor, Integer))
         If strBackColor <> String.Empty Then tvnLinked.BackColor = Color.FromArgb(CType(strBackColor, Integer))
      Next
   End Sub

   ''' <summary>
   ''' Sets every folder node to the same two colors, given as ARGB integer text in the same form
   ''' that ApplyIndividualColorSettings reads.
   ''' </summary>
   Public Sub RemoveIndividualColorSettings(ByVal strForeColor As String, ByVal strBackColor As String)
      Dim xNodeList As XmlNodeList
      Dim xLoopNode As XmlNode
      Dim tvnLinked As TreeNode

      xNodeList = mXmlDocument.SelectNodes(mstrSelectAllFolderElements)
      For Each xLoopNode In xNodeList
         tvnLinked = GetLinkedTreeNode(xLoopNode)

         tvnLinked.ForeColor = Color.FromArgb(CType(strForeColor, Integer))
         tvnLinked.BackColor = Color.FromArgb(CType(strBackColor, Integer))
      Next
   End Sub

   ''' <summary>
   ''' The attribute's text is turned into a Font by cFunc.ConvertStringToFont. A folder with an
   ''' empty attribute keeps its current font.
   ''' </summary>
   Public Sub ApplyIndividualFontSettings(ByVal strFontAttributeName As String)
      Dim xNodeList As XmlNodeList
      Dim xLoopNode As XmlNode
      Dim tvnLinked As TreeNode
      Dim strFont As String

      xNodeList = mXmlDocument.SelectNodes(mstrSelectAllFolderElements)
      For Each xLoopNode In xNodeList
         strFont = GetXmlValue(xLoopNode, strFontAttributeName)

         If strFont <> String.Empty Then
            tvnLinked = GetLinkedTreeNode(xLoopNode)
            tvnLinked.NodeFont = cFunc.ConvertStringToFont(strFont)
         End If
      Next
   End Sub

   ''' <summary>
   ''' Gives every folder node the same font; an empty string leaves all fonts as they are.
   ''' </summary>
   Public Sub RemoveIndividualFontSettings(ByVal strFont As String)
      Dim xNodeList As XmlNodeList
      Dim xLoopNode As XmlNode
      Dim tvnLinked As TreeNode

      xNodeList = mXmlDocument.SelectNodes(mstrSelectAllFolderElements)
      For Each xLoopNode In xNodeList
         If strFont <> String.Empty Then
            tvnLinked = GetLinkedTreeNode(xLoopNode)
            tvnLinked.NodeFont = cFunc.ConvertStringToFont(strFont)
         End If
      Next
   End Sub

   ''' <summary>
   ''' Writes to the current FileName with the password and encryption type from the last read or
   ''' save.
   ''' </summary>
   Public Sub Save()
      Call Me.SaveAs(Me.FileName, Password, meEncryptionType)
   End Sub

   ''' <summary>
   ''' Keeps the current password but always writes Binary when that password is non-empty.
   ''' </summary>
   Public Sub SaveAs(ByVal strFileName As String)
      SaveAs(strFileName, Password, EncryptionType.Binary)
   End Sub

   ''' <summary>
   ''' With no password, XmlDocument.Save writes plain XML. Otherwise OuterXml is encrypted, as
   ''' bytes or as Base64 text. The file name, password and type are stored only after the write
   ''' succeeds, and Changed is cleared.
   ''' </summary>
   Public Sub SaveAs(ByVal strFileName As String, ByVal strPassword As String, ByVal eEncryptionType As EncryptionType)
      Try
         If strPassword = String.Empty Then
            mXmlDocument.Save(strFileName)
         Else
            If eEncryptionType = EncryptionType.Binary Then
               IO.File.WriteAllBytes(strFileName, Rijndael.EncryptToBytes(mXmlDocument.OuterXml, strPassword))
            Else
               IO.File.WriteAllText(strFileName, Rijndael.EncryptToBase64(mXmlDocument.OuterXml, strPassword))
            End If
         End If

         Me.FileName = strFileName
         Me.Password = strPassword
         meEncryptionType = eEncryptionType
         Me.Changed = False
      Catch ex As Exception
         Throw
      End Try
   End Sub

   ''' <summary>
   ''' Whether strName is read as an attribute or as a child element depends on the type registered
   ''' for it in XmlData. strName must be one of the sub-item names; otherwise IndexOf gives -1 and
   ''' the list index throws.
   ''' </summary>
   Public Function GetXmlValue(ByVal xNode As XmlNode, ByVal strName As String) As String
      Dim strReturn As String

      If Me.GetElementType(strName) = XmlElementNames.XmlValueType.Attribute Then
         strReturn = GetAttributeValue(xNode, strName)
      Else
         strReturn = GetElementValue(xNode, strName)
      End If

      Return strReturn
   End Function

   ''' <summary>
   ''' Falls back to strDefault when the value is missing or empty. For example, an absent attribute
   ''' with default "0" returns "0".
   ''' </summary>
   Public Function GetXmlValue(ByVal xNode As XmlNode, ByVal strName As String, ByVal strDefault As String) As String
      Dim strReturn As String = String.Empty

      If Me.GetElementType(strName) = XmlElementNames.XmlValueType.Attribute Then
         strReturn = GetAttributeValue(xNode, strName)
      Else
         strReturn = GetElementValue(xNode, strName)
      End If

      If strReturn = String.Empty Then strReturn = strDefault

      Return strReturn
   End Function

   ''' <summary>
   ''' Uses the same name-to-type rule as GetXmlValue, so reads and writes of one name always agree
   ''' on attribute versus element.
   ''' </summary>
   Public Sub SetXmlValue(ByVal xNode As XmlNode, ByVal strName As String, ByVal strValue As String)
      If Me.GetElementType(strName) = XmlElementNames.XmlValueType.Attribute Then
         SetAttributeValue(xNode, strName, strValue)
      Else
         SetElementValue(xNode, strName, strValue)
      End If
   End Sub

   ''' <summary>
   ''' A missing node and a missing attribute both give an empty string, so callers cannot tell an
   ''' absent value from an empty one.
   ''' </summary>
   Private Function GetAttributeValue(ByVal xNode As XmlNode, ByVal strAttributeName As String) As String
      Dim xAttribute As XmlAttribute
      Dim strReturn As String = String.Empty

      If Not xNode Is Nothing Then
         xAttribute = xNode.Attributes(strAttributeName)

         If Not xAttribute Is Nothing Then strReturn = xAttribute.Value
      End If

      Return strReturn
   End Function

   ''' <summary>
   ''' SelectSingleNode treats the name as an XPath relative to xNode, so the first matching child
   ''' is read, including the text of all its descendants.
   ''' </summary>
   Private Function GetElementValue(ByVal xNode As XmlNode, ByVal strElementName As String) As String
      Dim xElement As XmlNode
      Dim strReturn As String = String.Empty

      If Not xNode Is Nothing Then
         xElement = xNode.SelectSingleNode(strElementName)

         If Not xElement Is Nothing Then strReturn = xElement.InnerText
      End If

      Return strReturn
   End Function

   ''' <summary>
   ''' An empty value removes the attribute, and a non-empty value creates or updates it. Changed is
   ''' set whenever xNode exists, even if the value was already the same.
   ''' </summary>
   Private Sub SetAttributeValue(ByVal xNode As XmlNode, ByVal strAttributeName As String, ByVal strValue As String)
      Dim xNewAttribute As XmlAttribute
      Dim xAttribute As XmlAttribute

      If Not xNode Is Nothing Then
         xAttribute = xNode.Attributes(strAttributeName)

         If xAttribute Is Nothing Then
            If strValue <> String.Empty Then
               xNewAttribute = mXmlDocument.CreateAttribute(strAttributeName)
               xNewAttribute.Value = strValue
               xNode.Attributes.Append(xNewAttribute)
            End If
         Else
            If strValue = String.Empty Then
               xNode.Attributes.RemoveNamedItem(strAttributeName)
            Else
               xAttribute.Value = strValue
            End If
         End If

         Me.Changed = True
      End If
   End Sub

   ''' <summary>
   ''' Mirrors SetAttributeValue for child elements: an empty value removes the first matching
   ''' child, and a non-empty value creates or updates it. New elements are appended after existing
   ''' children.
   ''' </summary>
   Private Sub SetElementValue(ByVal xNode As XmlNode, ByVal strElementName As String, ByVal strValue As String)
      Dim xNewElement As XmlElement
      Dim xElement As XmlNode

      If Not xNode Is Nothing Then
         xElement = xNode.SelectSingleNode(strElementName)

         If xElement Is Nothing Then
            If strValue <> String.Empty Then
               xNewElement = mXmlDocument.CreateElement(strElementName)
               xNewElement.InnerText = strValue
               xNode.AppendChild(xNewElement)
            End If
         Else
            If strValue = String.Empty Then
               xNode.RemoveChild(xElement)
            Else
               xElement.InnerText = strValue
            End If
         End If

         Me.Changed = True
      End If
   End Sub

   ''' <summary>
   ''' Looks up the name's position in the full sub-element list and returns the type at the same
   ''' position in the parallel type list.
   ''' </summary>
   Private Function GetElementType(ByVal strName As String) As XmlElementNames.XmlValueType
      Return meSubElementTypes(mstrSubElementNames.IndexOf(strName))
   End Function

   ''' <summary>
   ''' Replaces the destination's nodes with clones of each top-level node, which bring their
   ''' subtrees with them. The image list is shared, so image keys keep working. The tree is then
   ''' fully expanded and its first node selected, so this tree must have at least one node.
   ''' </summary>
   Public Sub CopyTo(ByVal tvDestinationTree As TreeView)
      Dim node As TreeNode
      Dim tvnNewNode As TreeNode

      tvDestinationTree.Nodes.Clear()
      tvDestinationTree.ImageList = ImageList

      For Each node In Nodes
         tvnNewNode = node.Clone
         tvDestinationTree.Nodes.Add(tvnNewNode)
      Next

      Call tvDestinationTree.ExpandAll()
      tvDestinationTree.SelectedNode = tvDestinationTree.Nodes(0)
   End Sub

   ''' <summary>
   ''' Fills the list in a fixed order: a ".." row when the node has a parent, then one row per
   ''' child folder, then one row per child item holding its visible sub-element values. Only direct
   ''' children are listed, because both SelectNodes calls use a bare name relative to xNode.
   ''' </summary>
   Public Sub ShowData(ByVal tvnNode As TreeNode)
      Dim xNode As XmlNode
      Dim xNodeList As XmlNodeList
      Dim astrValues() As String
      Dim intIndex As Integer
      Dim intCount As Integer
      Dim i As Integer

      Try
         If Not tvnNode Is Nothing Then
            xNode = tvnNode.Tag

            'reset listview
            intCount = mstrVisibleSubElementNames.Count - 1
            ReDim astrValues(intCount)

            mlvTargetXmlListView.BeginUpdate()
            mlvTargetXmlListView.Items.Clear()
            If Not tvnNode.Parent Is Nothing Then mlvTargetXmlListView.AddItem("..", Nothing)

            ' A folder row takes its tree node's Name, the key the list finds the row by.
            xNodeList = xNode.SelectNodes(mcXmlData.Folder)
            For i = 0 To xNodeList.Count - 1
               mlvTargetXmlListView.AddItem(GetXmlValue(xNodeList.Item(i), mcXmlData.Title), xNodeList.Item(i)).Name = GetLinkedTreeNode(xNodeList.Item(i)).Name
            Next

            xNodeList = xNode.SelectNodes(mcXmlData.Item)
            For intIndex = 0 To xNodeList.Count - 1
               'load values
               For i = 0 To intCount
                  astrValues(i) = Me.GetXmlValue(xNodeList.Item(intIndex), mstrVisibleSubElementNames(i))
               Next

               mlvTargetXmlListView.AddItem(astrValues, xNodeList.Item(intIndex))
            Next

            ' With MultiSelect off, each Selected = True replaces the previous selection. The loop
            ' selects the ".." row, then the first real row, and stops. For rows "..", "A", "B"
            ' the result is "A"; a list holding only ".." keeps ".." selected. Multi-select is
            ' turned back on afterwards.
            If mlvTargetXmlListView.Items.Count > 0 Then
               mlvTargetXmlListView.MultiSelect = False

               For i = 0 To mlvTargetXmlListView.Items.Count - 1
                  If XmlData.IsGoToParenItem(mlvTargetXmlListView.Items(i)) Then
                     mlvTargetXmlListView.Items(i).Selected = True
                     mlvTargetXmlListView.Items(i).Focused = True
                  Else
                     mlvTargetXmlListView.Items(i).Selected = True
                     mlvTargetXmlListView.Items(i).Focused = True
                     Exit For
                  End If
               Next

               mlvTargetXmlListView.MultiSelect = True
            End If

            mlvTargetXmlListView.EndUpdate()

            ' The owner is taken from SelectedNode rather than tvnNode. When ReselectTreeNode
            ' calls this method, the selection changes afterwards and triggers a second ShowData
            ' for the new node.
            If Not SelectedNode Is Nothing Then
               mlvTargetXmlListView.OwnerTreeNode = SelectedNode
            End If

            RaiseEvent AfterShowingData()
         End If
      Catch ex As Exception
         Call cFunc.BuildErrorReport(New String() {Me.Name, MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace})
      Finally
         Call mlvTargetXmlListView.EndUpdate()
      End Try
   End Sub

   ''' <summary>
   ''' e.Label is Nothing when the user cancels the edit, so only a confirmed edit writes the new
   ''' text to the node's Title value.
   ''' </summary>
   Protected Overrides Sub OnAfterLabelEdit(ByVal e As NodeLabelEditEventArgs)
      If Not e.Label Is Nothing Then
         Call Me.SyncLabels(CType(e.Node.Tag, XmlNode), e.Label)
      End If

      MyBase.OnAfterLabelEdit(e)
   End Sub

   ''' <summary>
   ''' mSelectedXmlNode follows every selection; AddFolder and AddItem append new elements to it.
   ''' </summary>
   Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
      Try
         mSelectedXmlNode = e.Node.Tag

         ' OnDragOver changes SelectedNode on each mouse move during a drag, so the list is not
         ' refilled until the drag ends.
         If Not mblnDragging Then
            ShowData(e.Node)
         End If

         MyBase.OnAfterSelect(e)
      Catch ex As Exception
         Throw
      End Try
   End Sub

   ''' <summary>
   ''' Builds a fresh document: a root element holding one folder titled strTreeRootTitle, which
   ''' holds an empty folder titled NewFolderTitle. With Folder "folder" and Title "title" this
   ''' gives &lt;root&gt;&lt;folder title="Top"&gt;&lt;folder title="New
   ''' Folder"&gt;&lt;/folder&gt;&lt;/folder&gt;&lt;/root&gt;. Title is always written as an
   ''' attribute here.
   ''' </summary>
   Public Sub NewFile(ByVal strXmlRootName As String, ByVal strTreeRootTitle As String)
      Dim sb As StringBuilder = New StringBuilder

      mstrTreeRootTitle = strTreeRootTitle

      'Create initial Document
      sb.Append("<?xml version=""1.0"" encoding=""utf-8""?>" & vbNewLine)

      ' The root name is inserted without escaping, so it must already be a valid XML name or
      ' LoadXml throws.
      sb.Append("<" & strXmlRootName & ">" & vbNewLine)

      ' Titles are escaped for the markup, so quotes, "<" or "&" in them are kept as text.
      sb.Append("<" & mcXmlData.Folder & " " & mcXmlData.Title & "=""" & Security.SecurityElement.Escape(strTreeRootTitle) & """>" & vbNewLine)
      sb.Append("<" & mcXmlData.Folder & " " & mcXmlData.Title & "=""" & Security.SecurityElement.Escape(NewFolderTitle) & """>" & vbNewLine)
      sb.Append("</" & mcXmlData.Folder & ">" & vbNewLine)
      sb.Append("</" & mcXmlData.Folder & ">" & vbNewLine)

      sb.Append("</" & strXmlRootName & ">" & vbNewLine)

      mXmlDocument.LoadXml(sb.ToString())

      'Create tree
      Call CreateTree()

      ' Expanding shows the nested new folder, and selecting the first node fills the list through
      ' OnAfterSelect.
      Me.ExpandAll()

      Me.SelectedNode = Me.Nodes(0)
      ' Cleared after the selection, so the new document counts as unmodified.
      Me.Changed = False
      Me.Password = String.Empty
      Me.FileName = String.Empty
      Me.FileLoaded = True
   End Sub

   ''' <summary>
   ''' Creates a folder element whose Title attribute is strText, with a matching tree node. With
   ''' nothing selected it becomes a top-level folder. Otherwise it becomes a child of the selected
   ''' folder. If the selected node is not accepted as a folder, the node is returned without being
   ''' added to the tree or the document.
   ''' </summary>
   Public Function AddFolder(ByVal strText As String) As TreeNode
      Dim tvnNew As TreeNode = New TreeNode
      Dim xElement As XmlElement

      tvnNew.Text = strText
      tvnNew.Name = CreateUniqueName()
      tvnNew.ImageKey = "<k1>"
      tvnNew.SelectedImageKey = "<k2>"

      xElement = mXmlDocument.CreateElement(mcXmlData.Folder)
      xElement.SetAttribute(mcXmlData.Title, tvnNew.Text)

      tvnNew.Tag = xElement

      If SelectedNode Is Nothing Then
         Nodes.Add(tvnNew)
         mXmlDocument.DocumentElement.AppendChild(xElement)
         ' ReselectTreeNode refreshes the list and the selection. For a child folder, the parent
         ' is reselected so that its list shows the new folder row.
         ReselectTreeNode(tvnNew)
      Else
         If mcXmlData.IsFolderElement(SelectedNode) Then
            SelectedNode.Nodes.Add(tvnNew)
            ' The element is added under mSelectedXmlNode, which OnAfterSelect keeps equal to the
            ' selected node's Tag.
            mSelectedXmlNode.AppendChild(xElement)
            ReselectTreeNode(tvnNew.Parent)
         End If
      End If

      tvnNew.EnsureVisible()
      Return tvnNew
   End Function

   ''' <summary>
   ''' Counts folder elements at any depth and adds one; for example, three folders give 4.
   ''' </summary>
   Public Function GetFolderElementCount() As Integer
      Dim xNodeList As XmlNodeList

      xNodeList = mXmlDocument.SelectNodes(mstrSelectAllFolderElements)
      Return xNodeList.Count + 1
   End Function

   ''' <summary>
   ''' Counts item elements at any depth and adds one, in the same way as GetFolderElementCount.
   ''' </summary>
   Public Function GetItemElementCount() As Integer
      Dim xNodeList As XmlNodeList

      xNodeList = mXmlDocument.SelectNodes(mstrSelectAllItemElements)
      Return xNodeList.Count + 1
   End Function

   ''' <summary>
   ''' Appends a new item to the selected folder's element, so a folder must have been selected
   ''' first. strValues is matched by position to every sub-element name, not only the visible ones,
   ''' so it needs at least that many entries. Empty entries create no attribute or element.
   ''' </summary>
   Public Function AddItem(ByVal strValues() As String) As XmlNode
      Dim xElement As XmlElement
      Dim intIndex As Integer

      xElement = mXmlDocument.CreateElement(mcXmlData.Item)
      mSelectedXmlNode.AppendChild(xElement)

      For intIndex = 0 To mstrSubElementNames.Count - 1
         SetXmlValue(xElement, mstrSubElementNames.Item(intIndex), strValues(intIndex))
      Next

      Me.Changed = True
      Return xElement
   End Function

   ''' <summary>
   ''' Works only for elements that have a tree node. An element with none, such as an item, returns
   ''' False without changing anything.
   ''' </summary>
   Public Function DeleteNode(ByVal xNode As XmlNode) As Boolean
      Dim tvnTree As TreeNode

      tvnTree = GetLinkedTreeNode(xNode)
      If tvnTree Is Nothing Then
         Return False
      Else
         Return DeleteNode(tvnTree)
      End If
   End Function

   ''' <summary>
   ''' A folder with child nodes raises DeletingNoneEmptyNode first, and a handler can set blnCancel
   ''' to keep it; such a folder is deleted even at the top level. Any other top-level node is
   ''' refused with a beep. After a delete, the list is refreshed only when the tree has focus.
   ''' </summary>
   Public Function DeleteNode(ByVal tvnNode As TreeNode) As Boolean
      Dim blnReturn As Boolean = False

      If Not tvnNode Is Nothing Then
         Dim xNode As XmlNode

         Try
            xNode = CType(tvnNode.Tag, XmlNode)

            If mcXmlData.IsFolderElement(tvnNode) AndAlso xNode.HasChildNodes Then
               Dim blnCancel As Boolean = False
               RaiseEvent DeletingNoneEmptyNode(tvnNode.Text, blnCancel)

               If Not blnCancel Then
                  ' Top-level folders hang directly off the document element; nested ones are
                  ' removed from their own XML parent.
                  If tvnNode.Parent Is Nothing Then
                     mXmlDocument.DocumentElement.RemoveChild(xNode)
                  Else
                     xNode.ParentNode.RemoveChild(xNode)
                  End If
                  tvnNode.Remove()

                  Me.Changed = True

                  ' An emptied tree is given a fresh top-level folder, since nothing is selected
                  ' once the last node is gone, so the tree always keeps at least one folder.
                  If Me.Nodes.Count = 0 Then
                     Call AddFolder(NewFolderTitle)
                  End If

                  If Me.Focused Then
                     Call ShowData(SelectedNode)
                  End If

                  blnReturn = True
               End If
            Else
               ' A top-level node without children cannot be deleted; this, together with the
               ' refill above, keeps at least one top-level folder.
               If tvnNode.Parent Is Nothing Then
                  Beep()
                  blnReturn = False
               Else
                  tvnNode.Remove()
                  blnReturn = True
                  xNode.ParentNode.RemoveChild(xNode)

                  Me.Changed = True

                  If Me.Nodes.Count = 0 Then
                     Call AddFolder(NewFolderTitle)
                  End If

                  If Me.Focused Then
                     Call ShowData(SelectedNode)
                  End If
               End If
            End If
         Catch ex As Exception
            Call cFunc.BuildErrorReport(New String() {Me.Name, MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace})
            blnReturn = False
         End Try
      End If

      Return blnReturn
   End Function

   ''' <summary>
   ''' Removes an item element from the document only, since items have no tree nodes. Any error,
   ''' such as an element without a parent, is ignored and leaves Changed as it was.
   ''' </summary>
   Friend Sub DeleteItem(ByVal xNode As XmlNode)
      Try
         xNode.ParentNode.RemoveChild(xNode)

         Me.Changed = True
      Catch ex As Exception

      End Try
   End Sub

   ''' <summary>
   ''' Writes the edited label as the element's Title value, as an attribute or a child element
   ''' according to XmlData.
   ''' </summary>
   Friend Sub SyncLabels(ByVal xNode As XmlNode, ByVal strValue As String)
      Call Me.SetXmlValue(xNode, mcXmlData.Title, strValue)
      Me.Changed = True
   End Sub

   ''' <summary>
   ''' Selects the match and continues the current search, unless the text or element name has
   ''' changed.
   ''' </summary>
   Public Function FindText(ByVal strText As String, ByVal strElementName As String) As SearchResult
      Return Me.FindText(strText, strElementName, True, False)
   End Function

   Public Function FindText(ByVal strText As String, ByVal strElementName As String, ByVal blnSelectFounded As Boolean) As SearchResult
      Return Me.FindText(strText, strElementName, blnSelectFounded, False)
   End Function

   ''' <summary>
   ''' A new search scans every item element and keeps those whose strElementName value contains
   ''' strText, ignoring case. It starts on the first call, when the text or element name changes,
   ''' or when blnNewSearch is True. Repeated calls step through the matches. With two matches, the
   ''' calls return Found, Found, NoMoreOccurrences, then Found for the first match again.
   ''' </summary>
   Public Function FindText(ByVal strText As String, ByVal strElementName As String, ByVal blnSelectFounded As Boolean, ByVal blnNewSearch As Boolean) As SearchResult
      ' These Static locals belong to this control and remember the last search between calls.
      Static mstrPreviousText As String
      Static mstrPreviousElementName As String
      Dim eReturn As SearchResult = SearchResult.NotFound
      Dim xNodeList As XmlNodeList

      If mstrPreviousText <> strText OrElse mstrPreviousElementName <> strElementName OrElse blnNewSearch Then
         'create new search
         xNodeList = mXmlDocument.SelectNodes(mstrSelectAllItemElements)
         If mSearchResultList Is Nothing Then mSearchResultList = New List(Of XmlNode)
         mSearchResultList.Clear()

         Dim strValue As String
         For i As Integer = 0 To xNodeList.Count - 1
            strValue = GetXmlValue(xNodeList.Item(i), strElementName)
            ' Empty values never match. Because IndexOf with an empty search string returns 0,
            ' searching for empty text matches every item that has a non-empty value.
            If strValue <> String.Empty AndAlso (strValue.IndexOf(strText, StringComparison.CurrentCultureIgnoreCase) <> -1) Then
               'we found a result! :)
               mSearchResultList.Add(xNodeList.Item(i))
            End If
         Next

         mstrPreviousText = strText
         mstrPreviousElementName = strElementName
         mintSearchIndex = -1
      End If

      If mSearchResultList.Count <= 0 Then
         'no results
      Else
         'has results
         mintSearchIndex += 1

         If mintSearchIndex >= mSearchResultList.Count Then
            mintSearchIndex = -1
            Return SearchResult.NoMoreOccurrences
         Else
            eReturn = SearchResult.Found
            'select founded item
            If blnSelectFounded Then
               ' Selects the folder that holds the match, which refills the list, and then selects
               ' the match's row in the list.
               Me.ReselectTreeNode(GetLinkedTreeNode(mSearchResultList(mintSearchIndex).ParentNode))
               mlvTargetXmlListView.SelectItem(mSearchResultList(mintSearchIndex))
            End If
         End If
      End If

      Return eReturn
   End Function

   ''' <summary>
   ''' Scans every element that has an attribute named strElementName, at any depth, and returns the
   ''' last one whose value equals strText, since the loop never stops early. A case-insensitive
   ''' search lower-cases both sides. No match returns Nothing.
   ''' </summary>
   Public Function FindElement(ByVal strText As String, ByVal strElementName As String, ByVal blnCaseSensitive As Boolean) As XmlNode
      Dim xReturn As XmlNode = Nothing
      Dim xNodeList As XmlNodeList
      Dim strValue As String

      'Finds specific element with ot without any regards to tree structure
      xNodeList = mXmlDocument.SelectNodes("//*[@" & strElementName & "]")

      If Not blnCaseSensitive Then strText = strText.ToLower

      For i As Integer = 0 To xNodeList.Count - 1
         strValue = GetXmlValue(xNodeList.Item(i), strElementName)

         If blnCaseSensitive Then 'case sensitive
            If strText = strValue Then
               xReturn = xNodeList.Item(i)
            End If
         Else 'case insensitive
            If strText = strValue.ToLower Then
               xReturn = xNodeList.Item(i)
            End If
         End If
      Next

      Return xReturn
   End Function

   ''' <summary>
   ''' ShowData runs first. Clearing SelectedNode before setting it again makes AfterSelect fire
   ''' even when tvnNode is already selected, so mSelectedXmlNode and the list stay current. Errors
   ''' are ignored; for example, a Nothing node fails only at EnsureVisible.
   ''' </summary>
   Friend Sub ReselectTreeNode(ByVal tvnNode As TreeNode)
      Try
         Me.ShowData(tvnNode)

         Me.SelectedNode = Nothing
         Me.SelectedNode = tvnNode

         tvnNode.EnsureVisible()
      Catch ex As Exception

      End Try
   End Sub

   ''' <summary>
   ''' Fires once per start: the timer stops itself and expands the hovered node if it is still
   ''' collapsed.
   ''' </summary>
   Private Sub tmrDropWaitTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrDropWaitTimer.Tick
      tmrDropWaitTimer.Stop()

      If Not SelectedNode Is Nothing Then
         If Not SelectedNode.IsExpanded Then
            Call SelectedNode.Expand()
         End If
      End If
   End Sub

   ''' <summary>
   ''' Milliseconds a drag must hover over a node with children before it expands; the timer is
   ''' updated at once.
   ''' </summary>
   Public Property DropWaitTimerInterval() As Integer
      Get
         Return mintDropWaitTimerInterval
      End Get
      Set(ByVal value As Integer)
         mintDropWaitTimerInterval = value
         tmrDropWaitTimer.Interval = mintDropWaitTimerInterval
      End Set
   End Property

   ''' <summary>
   ''' DoDragDrop blocks until the drag ends, so mblnDragging must be set before it to stop
   ''' selection changes from refreshing the list.
   ''' </summary>
   Protected Overrides Sub OnItemDrag(ByVal e As System.Windows.Forms.ItemDragEventArgs)
      mblnDragging = True
      Call DoDragDrop(e.Item, DragDropEffects.Move)

      MyBase.OnItemDrag(e)
   End Sub

   ''' <summary>
   ''' Accepts whatever effect the source allows and focuses the tree, so the nodes OnDragOver
   ''' selects are shown as selected.
   ''' </summary>
   Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
      mblnDragging = True
      drgevent.Effect = drgevent.AllowedEffect
      Me.Focus()

      MyBase.OnDragEnter(drgevent)
   End Sub

   Protected Overrides Sub OnDragLeave(ByVal e As System.EventArgs)
      mblnDragging = False

      MyBase.OnDragLeave(e)
   End Sub

   ''' <summary>
   ''' Dragged files get the Copy effect and leave the selection alone. For anything else, the node
   ''' under the pointer is selected, after converting screen to client coordinates. Empty space
   ''' refuses the drop. The expand timer runs only while the pointer is over a node with children.
   ''' </summary>
   Protected Overrides Sub OnDragOver(ByVal drgevent As System.Windows.Forms.DragEventArgs)
      If drgevent.Data.GetDataPresent(DataFormats.FileDrop) Then
         drgevent.Effect = DragDropEffects.Copy
      Else
         'Sets temp node under mouse pointer
         SelectedNode = GetNodeAt(Me.PointToClient(New System.Drawing.Point(drgevent.X, drgevent.Y)))

         If SelectedNode Is Nothing Then
            drgevent.Effect = DragDropEffects.None
         Else
            drgevent.Effect = DragDropEffects.Move

            If SelectedNode.Nodes.Count = 0 Then
               tmrDropWaitTimer.Stop()
            Else
               tmrDropWaitTimer.Start()
            End If
         End If
      End If

      MyBase.OnDragOver(drgevent)
   End Sub

   ''' <summary>
   ''' Handles three kinds of data. Files raise FileDrop with the first path only. A tree node is
   ''' moved onto the node under the pointer, or to the top level when dropped on empty space and
   ''' MultiRoots is set. List rows are moved into SelectedNode, which the last DragOver set.
   ''' </summary>
   Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
      Try
         tmrDropWaitTimer.Stop()
         Me.mblnDragging = False

         If drgevent.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim astrFiles() As String = CType(drgevent.Data.GetData(DataFormats.FileDrop), String())
            If astrFiles.Length > 0 Then RaiseEvent FileDrop(astrFiles(0))
         ElseIf drgevent.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            Dim tvnTarget As TreeNode
            Dim tvnSource As TreeNode

            tvnTarget = GetNodeAt(Me.PointToClient(New System.Drawing.Point(drgevent.X, drgevent.Y)))
            tvnSource = CType(drgevent.Data.GetData(GetType(System.Windows.Forms.TreeNode)), TreeNode)

            Call Me.MoveNodeTo(tvnSource, tvnTarget)
            ' The dragged node is selected and shown even when MoveNodeTo refused the move.
            SelectedNode = tvnSource
            Call ShowData(tvnSource)
         ElseIf drgevent.Data.GetDataPresent("System.Windows.Forms.ListViewItem", True) Then
            Dim lviItem As ListViewItem
            lviItem = CType(drgevent.Data.GetData("System.Windows.Forms.ListViewItem", True), ListViewItem)
            Dim lv As ListView
            lv = lviItem.ListView

            Try
               If lv.SelectedItems.Count > 0 Then
                  Dim lvis() As ListViewItem
                  ReDim lvis(lv.SelectedItems.Count - 1)
                  ' The selection is copied to an array first, because removing rows changes
                  ' SelectedItems while the loop runs.
                  lv.SelectedItems.CopyTo(lvis, 0)

                  lv.BeginUpdate()

                  Dim xTargetNode As XmlNode
                  Dim intTemp As Integer
                  xTargetNode = Me.SelectedNode.Tag

                  For intTemp = 0 To lvis.Length - 1
                     If mcXmlData.IsFolderElement(lvis(intTemp)) Then
                        ' A folder row moves its linked tree node, and with it the XML element.
                        ' The row is removed only when the move succeeds.
                        If Me.MoveNodeTo(GetLinkedTreeNode(CType(lvis(intTemp).Tag, XmlNode)), Me.SelectedNode) Then
                           'moves node
                           lvis(intTemp).Remove()

                           Me.Changed = True
                        End If
                     ElseIf mcXmlData.IsItemElement(lvis(intTemp)) Then
                        If Me.SelectedNode Is Nothing Then
                           'root not selected - do nothing
                        Else
                           'move item
                           Me.MoveXmlElement(CType(lvis(intTemp).Tag, XmlNode), xTargetNode)

                           'moves node
                           lvis(intTemp).Remove()

                           Me.Changed = True
                        End If
                     End If
                  Next

                  lv.EndUpdate()
               End If
            Catch ex As Exception
               Call cFunc.BuildErrorReport(New String() {Me.Name, MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace})
            Finally
               lv.EndUpdate()
            End Try
         End If
      Catch ex As Exception
         Call cFunc.BuildErrorReport(New String() {Me.Name, MethodBase.GetCurrentMethod().Name, ex.Message, ex.StackTrace})
      Finally
         MyBase.OnDragDrop(drgevent)
      End Try
   End Sub

   ''' <summary>
   ''' Clears the drag flag in case a drag ends without DragDrop or DragLeave, so that later
   ''' selections refresh the list again.
   ''' </summary>
   Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
      mblnDragging = False

      MyBase.OnMouseUp(e)
   End Sub

   ''' <summary>
   ''' Ctrl+Up and Ctrl+Down reorder the selected node among its siblings, and SuppressKeyPress
   ''' stops the TreeView's own navigation. Delete removes the selected node through DeleteNode.
   ''' </summary>
   Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

      If e.Control Then
         Select Case e.KeyCode
            Case Keys.Up
               Call MoveNodeUp(Me.SelectedNode)
               e.SuppressKeyPress = True
            Case Keys.Down
               Call MoveNodeDown(Me.SelectedNode)
               e.SuppressKeyPress = True
         End Select
      End If

      If e.KeyCode = Keys.Delete Then
         If Not SelectedNode Is Nothing Then
            Me.DeleteNode(SelectedNode)
         End If
      End If

      MyBase.OnKeyDown(e)
   End Sub

   Public Sub MoveNodeUp(ByVal tvnNodeToMove As TreeNode)
      Me.MoveNodeUp(tvnNodeToMove, True)
   End Sub

   ''' <summary>
   ''' Swaps the node with its previous sibling in both the tree and the document; the first sibling
   ''' stays put. For A, B, C, moving C gives A, C, B. The previous sibling's index is read after
   ''' Remove, which does not shift it, so inserting there puts the node just before it.
   ''' </summary>
   Public Sub MoveNodeUp(ByVal tvnNodeToMove As TreeNode, ByVal blnSelectMovedNode As Boolean)
      Dim tvnPrevious As TreeNode
      Dim xNodeToMove As XmlNode
      Dim xPreviousNode As XmlNode

      tvnPrevious = tvnNodeToMove.PrevNode

      If Not tvnPrevious Is Nothing Then
         Me.BeginUpdate()

         xNodeToMove = CType(tvnNodeToMove.Tag, XmlNode)
         xPreviousNode = CType(tvnPrevious.Tag, XmlNode)

         tvnNodeToMove.Remove()

         If tvnPrevious.Parent Is Nothing Then
            Nodes.Insert(tvnPrevious.Index, tvnNodeToMove)
            ' Top-level siblings sit under the document element, so the element is moved there
            ' directly; nested ones use MoveXmlNodeUp.
            mXmlDocument.DocumentElement.InsertBefore(xNodeToMove, xPreviousNode)
         Else
            tvnPrevious.Parent.Nodes.Insert(tvnPrevious.Index, tvnNodeToMove)
            MoveXmlNodeUp(xNodeToMove, xPreviousNode)
         End If

         If blnSelectMovedNode Then Me.SelectedNode = tvnNodeToMove
         Me.Changed = True
         Me.EndUpdate()
      End If
   End Sub

   ''' <summary>
   ''' InsertBefore on the previous element's parent moves xNodeToMove out of its old place. Item
   ''' elements between the two folders are left where they are.
   ''' </summary>
   Friend Sub MoveXmlNodeUp(ByVal xNodeToMove As XmlNode, ByVal xPreviousNode As XmlNode)
      xPreviousNode.ParentNode.InsertBefore(xNodeToMove, xPreviousNode)
      Me.Changed = True
   End Sub

   Public Sub MoveNodeDown(ByVal tvnNodeToMove As TreeNode)
      Me.MoveNodeDown(tvnNodeToMove, True)
   End Sub

   ''' <summary>
   ''' Swaps the node with its next sibling; the last sibling stays put. After Remove, the next
   ''' sibling's index drops by one, so inserting at that index plus one places the node after it.
   ''' For A, B, C, moving A gives B, A, C.
   ''' </summary>
   Public Sub MoveNodeDown(ByVal tvnNodeToMove As TreeNode, ByVal blnSelectMovedNode As Boolean)
      Dim tvnNext As TreeNode
      Dim xNodeToMove As XmlNode
      Dim xNextNode As XmlNode

      tvnNext = tvnNodeToMove.NextNode

      If Not tvnNext Is Nothing Then
         Me.BeginUpdate()

         xNodeToMove = CType(tvnNodeToMove.Tag, XmlNode)
         xNextNode = CType(tvnNodeToMove.NextNode.Tag, XmlNode)

         tvnNodeToMove.Remove()

         If tvnNext.Parent Is Nothing Then
            Nodes.Insert(tvnNext.Index + 1, tvnNodeToMove)
            mXmlDocument.DocumentElement.InsertAfter(xNodeToMove, xNextNode)
         Else
            tvnNext.Parent.Nodes.Insert(tvnNext.Index + 1, tvnNodeToMove)
            MoveXmlNodeDown(xNodeToMove, xNextNode)
         End If

         If blnSelectMovedNode Then Me.SelectedNode = tvnNodeToMove
         Me.Changed = True
         Me.EndUpdate()
      End If
   End Sub

   ''' <summary>
   ''' InsertAfter on the next element's parent moves xNodeToMove out of its old place and just
   ''' after xNextNode.
   ''' </summary>
   Friend Sub MoveXmlNodeDown(ByVal xNodeToMove As XmlNode, ByVal xNextNode As XmlNode)
      xNextNode.ParentNode.InsertAfter(xNodeToMove, xNextNode)
      Me.Changed = True
   End Sub

   ''' <summary>
   ''' A Nothing target, meaning the top level, is allowed only with MultiRoots, and any other
   ''' target must be a folder. Dropping a node on itself or into its own subtree raises
   ''' DragDropFail. Dropping a node on its own parent moves it out to sit just before that parent;
   ''' any other target receives it as its last child. Returns True and sets Changed only when
   ''' something moved.
   ''' </summary>
   Friend Function MoveNodeTo(ByVal tvnNodeToMove As TreeNode, ByVal tvnTargetNode As TreeNode) As Boolean
      If tvnNodeToMove Is Nothing Then
         Return False
      Else
         If (tvnTargetNode Is Nothing) AndAlso (Not MultiRoots) Then
            Return False
         ElseIf (Not tvnTargetNode Is Nothing) AndAlso (Not mcXmlData.IsFolderElement(tvnTargetNode)) Then
            Return False
         Else
            If tvnNodeToMove.Equals(tvnTargetNode) Then
               RaiseEvent DragDropFail(DragDropFailReason.DropNodeIntoItself)
               Return False
            Else
               If Me.IsParent(tvnNodeToMove, tvnTargetNode) Then
                  RaiseEvent DragDropFail(DragDropFailReason.DropParentIntoChild)
                  Return False
               Else
                  If Not tvnNodeToMove.Parent Is Nothing AndAlso tvnNodeToMove.Parent.Equals(tvnTargetNode) Then
                     'Means: Move this child node out of this parent
                     If (tvnTargetNode.Parent Is Nothing) AndAlso (Not MultiRoots) Then
                        Return False
                     Else
                        Call MoveNodeOutOfParent(tvnNodeToMove, tvnTargetNode)
                     End If
                  Else
                     'Means: Move this child node to a completely other parent node
                     Call MoveNodeToAnotherParent(tvnNodeToMove, tvnTargetNode)
                  End If

                  Me.Changed = True
                  Return True
               End If
            End If
         End If
      End If
   End Function

   ''' <summary>
   ''' AppendChild first removes the element from its current parent, so this moves the item rather
   ''' than copying it.
   ''' </summary>
   Friend Sub MoveXmlElement(ByVal xItemToMove As XmlNode, ByVal xTargetNode As XmlNode)
      xTargetNode.AppendChild(xItemToMove)
      Me.Changed = True
   End Sub

   ''' <summary>
   ''' The tree node is removed before being added, since a TreeNode can belong to only one
   ''' collection. The XML element is appended, which moves it; both end up as the target's last
   ''' child.
   ''' </summary>
   Private Sub MoveNodeToAnotherParent(ByVal tvnNodeToMove As TreeNode, ByVal tvnTargetNode As TreeNode)
      Dim xNodeToMove As XmlNode
      xNodeToMove = tvnNodeToMove.Tag

      Me.BeginUpdate()
      tvnNodeToMove.Remove()

      If tvnTargetNode Is Nothing Then
         'Insert to root node
         Nodes.Add(tvnNodeToMove)
         mXmlDocument.DocumentElement.AppendChild(xNodeToMove)
      Else
         'Insert to given parent
         Dim xTargetNode As XmlNode
         xTargetNode = tvnTargetNode.Tag

         tvnTargetNode.Nodes.Add(tvnNodeToMove)
         xTargetNode.AppendChild(xNodeToMove)
      End If

      Me.EndUpdate()
   End Sub

   ''' <summary>
   ''' Places the node just before its former parent, at the parent's own level. For Root &gt; P
   ''' &gt; X, dropping X on P gives Root &gt; X, P. The tree and the document both use the parent
   ''' as the insert point, so their orders stay matched.
   ''' </summary>
   Private Sub MoveNodeOutOfParent(ByVal tvnNodeToMove As TreeNode, ByVal tvnTargetNode As TreeNode)
      Dim xNodeToMove As XmlNode
      Dim xTargetNode As XmlNode

      xNodeToMove = tvnNodeToMove.Tag
      xTargetNode = tvnTargetNode.Tag

      Me.BeginUpdate()
      tvnNodeToMove.Remove()

      If tvnTargetNode.Parent Is Nothing Then
         'Insert in root node
         Nodes.Insert(tvnTargetNode.Index, tvnNodeToMove)
         mXmlDocument.DocumentElement.InsertBefore(xNodeToMove, xTargetNode)
      Else
         'Insert within a parent node
         tvnTargetNode.Parent.Nodes.Insert(tvnTargetNode.Index, tvnNodeToMove)
         xTargetNode.ParentNode.InsertBefore(xNodeToMove, xTargetNode)
      End If

      Me.EndUpdate()
   End Sub

   ''' <summary>
   ''' Walks up from the target's parent and returns True if the node to move is one of the target's
   ''' ancestors. MoveNodeTo passes a Nothing target only when MultiRoots is set, and that case
   ''' returns False here.
   ''' </summary>
   Private Function IsParent(ByVal tvnNodeToMove As TreeNode, ByVal tvnTargetNode As TreeNode) As Boolean
      Dim blnReturn As Boolean = False

      If MultiRoots Then
         If tvnTargetNode Is Nothing Then Return False
      End If

      tvnTargetNode = tvnTargetNode.Parent

      If Not tvnTargetNode Is Nothing Then
         Do
            If tvnTargetNode.Equals(tvnNodeToMove) Then
               blnReturn = True
               Exit Do
            Else
               tvnTargetNode = tvnTargetNode.Parent
            End If
         Loop Until tvnTargetNode Is Nothing
      End If

      Return blnReturn
   End Function

   ''' <summary>
   ''' Gathers every tree node in depth-first pre-order and returns the first one whose Tag equals
   ''' xNode, or Nothing if none does. Each call walks the whole tree, so loops that call it for
   ''' every folder do that many full walks.
   ''' </summary>
   Public Function GetLinkedTreeNode(ByVal xNode As XmlNode) As TreeNode
      Dim tvnNodes As List(Of TreeNode) = New List(Of TreeNode)
      Dim tvn As TreeNode

      For Each tvn In Nodes
         tvnNodes.Add(tvn)
         GetAllChildren(tvn, tvnNodes)
      Next

      Dim tvnReturn As TreeNode = Nothing
      For Each tvn In tvnNodes
         If tvn.Tag.Equals(xNode) Then
            tvnReturn = tvn
            Exit For
         End If
      Next

      Return tvnReturn
   End Function

   ''' <summary>
   ''' Adds each child and then its descendants before moving to the next sibling, which gives the
   ''' pre-order that GetLinkedTreeNode searches.
   ''' </summary>
   Private Sub GetAllChildren(ByVal tvnParent As TreeNode, ByVal tvnNodes As List(Of TreeNode))
      Dim tvn As TreeNode
      For Each tvn In tvnParent.Nodes
         tvnNodes.Add(tvn)
         GetAllChildren(tvn, tvnNodes)
      Next
   End Sub
End Class
