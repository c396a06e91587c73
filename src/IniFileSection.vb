Partial Public Class IniFile

#Region "Section Class"
  ''' <summary>
  ''' Keeps all lines of one section in file order, including comment and empty lines. That way
  ''' Contents can write the section back in the same order.
  ''' </summary>
  Friend Class Section
    'mstrCharactersAfterName will hold 
    'all the characters after the closing
    'square bracket in the Name variable.
    'This way I will be able to write back the
    'Ini file exactly as it was.
    Private mstrCharactersAfterName As String

    Public Active As Boolean
    Public RedirectionFile As String

#Region "Variable declarations"

    'It holds the name of the section
    Private mstrName As String

    'It holds a collection of Key objects
    Private mlstKeys As List(Of Key)

#End Region

#Region "Section Constructor"

    Public Sub New(ByVal strName As String)

      'This the constructor of the Section Class,
      'It accepts as parameter the Name of the Section
      'such as [Main] while the closing square bracket can have
      'some characters after it
      If strName.EndsWith("]") Then

        ' "[Main]" gives the name "Main" and no trailing text.
        mstrName = strName.Substring(1, strName.Length - 2).Trim
        mstrCharactersAfterName = String.Empty

      ElseIf strName.Contains("]") Then

        ' "[Main] ;note" gives the name "Main", kept untrimmed, and the trailing text " ;note",
        ' which Contents writes back after the "]".
        Dim intPosition As Integer = strName.IndexOf("]"c)
        mstrName = strName.Substring(1, intPosition - 1)
        mstrCharactersAfterName = strName.Substring(intPosition + 1)

      Else
        'an invalid section header without a closing bracket
        mstrName = strName.Substring(1).Trim
        mstrCharactersAfterName = String.Empty

      End If

      'Initialize the Keys Collection
      mlstKeys = New List(Of Key)

      Active = False
      RedirectionFile = String.Empty

    End Sub

#End Region

#Region "Properties"

    'This is the Name property of the Section Class. It's Read-Only
    Public ReadOnly Property Name As String
      Get
        Return mstrName
      End Get
    End Property

    'This is the Keys collection of the Section Class
    'It only returns active and commented keys, not comment or empty lines
    Public ReadOnly Property Keys As List(Of Key)
      Get
        'Return the Keys Collection

        Dim lstKeys As New List(Of Key)

        ' Comment and empty lines are left out. The list is rebuilt on every call.
        For Each k As Key In mlstKeys

          If k.Type = Key.Types.ActiveKey OrElse k.Type = Key.Types.CommentedKey Then
            lstKeys.Add(k)
          End If

        Next

        Return lstKeys

      End Get
    End Property

    'Contents takes a comment string sign from the containing ini file
    'and constructs its contents based on the given settings
    Default Public ReadOnly Property Contents(ByVal strCommentString As String) As String
      Get

        'This property returns the contents in the form of
        '[Section_Name] _CharactersAfterName followed by one key per line

        Dim sb As New System.Text.StringBuilder

        'The following line will add tthe section header
        sb.Append("[" & mstrName & "]" & mstrCharactersAfterName & System.Environment.NewLine)

        For Each k As Key In mlstKeys

          Select Case k.Type

            Case Key.Types.ActiveKey
              ' An active key with an empty value is dropped on save, so it is not present after
              ' the next Read.
              If k.Value = String.Empty Then
                'don't write an active key with no strings assigned
              Else
                sb.Append(k.Name & "=" & k.Value & System.Environment.NewLine)
              End If

            Case Key.Types.CommentedKey
              ' ";Size=10" is written back in this form. Spaces around "=" in the original line
              ' are not kept, since Read trimmed the name and value.
              sb.Append(strCommentString & k.Name & "=" & k.Value & System.Environment.NewLine)

            Case Key.Types.CommentedLine
              ' Comment lines are written exactly as read, after the Trim.
              sb.Append(k.Name & System.Environment.NewLine)

            Case Key.Types.EmptyLine
              sb.Append(System.Environment.NewLine)

          End Select

        Next

        Return sb.ToString

      End Get
    End Property

#End Region

#Region "Key Management Methods"

    'AddKey takes the key name and value key and add that to ht end of the Array
    'of keys. This method must be called from a management level function in the
    'Section Class.
    ''' <summary>
    ''' Add the Key to the Section. 
    ''' </summary>
    ''' <param name="strKeyName"></param>
    ''' <param name="strKeyValue"></param>
    ''' <returns></returns>
    Public Function AddKey(ByVal strKeyName As String, ByVal strKeyValue As String) As Key

      Dim k As New Key(strKeyName, strKeyValue)

      ' Keys are appended after any trailing comment or empty lines of the section. A new key
      ' therefore ends up below the blank line that separated it from the next section.
      mlstKeys.Add(k)
      Return k

    End Function

    Public Sub AddKey(ByVal cKey As Key)

      ' The given instance is stored itself, so the same Key may end up in more than one section.
      mlstKeys.Add(cKey)

    End Sub

    'DeleteKey removes the given key from the Keys Collection
    Public Sub DeleteKey(ByVal cKey As Key)

      ' Removes the first entry that is this same instance.
      mlstKeys.Remove(cKey)

    End Sub

    'GetKey looks for the index of hte required key by its name
    'and returns a KEY class for that key, otherwise it returns nothing
    ''' <summary>
    ''' Looks for the key whose name is matching strKeyName in Section's Keys Array
    ''' </summary>
    ''' <param name="strKeyName">Name of the Key to Look for</param>
    ''' <returns>Key whose name is equal to strKeyName</returns>
    Public Function GetKey(ByVal strKeyName As String) As Key

      ' The first match ignoring case wins. Comment and empty lines are skipped, so a comment
      ' line's text never matches a key name.
      For Each k As Key In mlstKeys

        'look in active and commented keys
        If k.Type = Key.Types.ActiveKey OrElse k.Type = Key.Types.CommentedKey Then

          If String.Compare(k.Name, strKeyName, True) = 0 Then
            Return k
          End If

        End If

      Next

      Return Nothing

    End Function

#End Region

#Region "Section Management Methods"

    'Sort Method will Sort the Keys Array of each
    'Instance of the Section Class dynamically based on the item 
    'passed parameter, respectively either Ascending or Descending
    Public Sub Sort(ByVal eOrder As SortOrder)

      ' All lines are sorted, including comment and empty lines, which compare by their Name.
      ' Empty lines have empty names, so they move to the top in ascending order.
      mlstKeys.Sort(New KeysComparer(eOrder))

    End Sub

#End Region

#Region "Commenting methods"

    Public Sub Comment()

      'Comment the whole section

      For Each k As Key In mlstKeys

        ' Comment and empty lines are not touched.
        If k.Type = Key.Types.ActiveKey Then
          k.Type = Key.Types.CommentedKey
        End If

      Next

    End Sub

    Public Sub UnComment()


      'UnComment the whole section
      'don't UnComment the lines that where commented, since there is
      'absolutely now way to know their original state

      For Each k As Key In mlstKeys

        ' Comment lines without "=" stay comment lines.
        If k.Type = Key.Types.CommentedKey Then
          k.Type = Key.Types.ActiveKey
        End If

      Next

    End Sub

#End Region

    'This nested class is used to provide the comparing functionality
#Region "KeysComparer Class"
    Private Class KeysComparer
      Implements IComparer(Of Key)

      Private mSortOrder As SortOrder

      Public Sub New(ByVal eSortOrder As SortOrder)
        mSortOrder = eSortOrder
      End Sub

      Public Function Compare(ByVal x As Key, ByVal y As Key) As Integer Implements System.Collections.Generic.IComparer(Of Key).Compare

        ' Numeric comparison applies only when both names are numeric. "9" then comes before "10",
        ' while as strings "10" would come first.
        If IsNumeric(x.Name) AndAlso IsNumeric(y.Name) Then

          If mSortOrder = SortOrder.Ascending Then
            Return CDbl(x.Name).CompareTo(CDbl(y.Name))
          Else
            Return CDbl(y.Name).CompareTo(CDbl(x.Name))
          End If

        End If

        ' A numeric name comes after any other, so the order stays the same whatever the mix.
        If IsNumeric(x.Name) <> IsNumeric(y.Name) Then
          Return If(IsNumeric(x.Name) = (mSortOrder = SortOrder.Ascending), 1, -1)
        End If

        'the Keys are not numbers
        'treat them as strings
        If mSortOrder = SortOrder.Ascending Then
          ' Case is ignored, so "abc" and "ABC" compare equal.
          Return String.Compare(x.Name, y.Name, True)
        Else
          Return String.Compare(y.Name, x.Name, True)
        End If

      End Function

    End Class
#End Region

  End Class
#End Region

End Class
