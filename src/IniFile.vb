'-----------------------------------------------------------------------------------------------
' Objects:
'  IniFile Class
'         Key Class
'         Section Class
'        (KeysComparer Class)
'        (SectionsComparer Class)
' Description:
'   Contains properties and methods
'   to manipulate IniFile.
'-----------------------------------------------------------------------------------------------

''' <summary>
''' Holds a settings file in memory: header text, then sections in file order, each with its lines
''' in order. Comments and blank lines are kept so Save writes them back. Save writes to disk only
''' after an edit has set mblnChanged.
''' </summary>
Public Class IniFile

#Region "Enumerations"
  'SortSectionNamesOnly: this is the default option, it simply does
  'a binary sort of the all the sections
  'SortKeysUnderAllSections: this option does a binary sort of all
  'the keys under each section, and it does not sort the section names
  Public Enum SortOption
    ''' <summary>
    ''' SortSectionNamesOnly reorders sections and leaves their keys alone. SortKeysUnderAllSections
    ''' reorders lines inside each section and keeps the section order.
    ''' </summary>
    SortSectionNamesOnly = 0
    SortKeysUnderAllSections = 1
  End Enum

  'Self Explanatory Enumeration
  Public Enum SortOrder
    Ascending = 0
    Descending = 1
  End Enum
#End Region

#Region "Variables"

  'mlstSections is a list that saves the different
  'sections of an IniFile object
  Private mlstSections As New List(Of Section)

  'mstrFileName holds the loaded  filename. 
  'For file operations you can use the FileName property
  Private mstrFileName As String

  'Is used to hold the initial comment section for the file
  Private mstrFileHeader As String

  'This variable is used to know if the filename has 
  'needs to be saved or not.
  Private mblnChanged As Boolean

  'mstrCommentString is used to identify what is a comment block in the file
  'only a single commenting identifier is allowed in an ini file for now
  Private mstrCommentString As String
#End Region

#Region "Constructors"
  Public Sub New()
    ' The default file is <AssemblyName>.ini inside the application folder.
    mstrFileName = gstrApplicationFolder & My.Application.Info.AssemblyName & ".ini"
    mstrCommentString = ";"
  End Sub

  Public Sub New(ByVal strFileName As String)
    'If a filename is provided to the IniFile Class at instantiation
    'then make it the default file for the whole object
    'Read(strFileName) could be called to load a file
    'after instantiation
    mstrFileName = strFileName
    mstrCommentString = ";"
  End Sub

#End Region

#Region "Properties"

  'This is the "internal" CommentString property, since the actual
  'implementation of ini files involves many different commenting scheme
  'So far only ";" sign is implemented as a Commenting block
  Friend Property CommentString As String
    Get
      Return mstrCommentString
    End Get
    Set(ByVal value As String)
      mstrCommentString = value
    End Set
  End Property

  'This is the internal collection of sections in the IniFile
  'It must not be used directly. Instead is uses as a basis for
  'sections queries.
  Friend ReadOnly Property Sections As List(Of Section)
    Get
      ' This is the live list, so anything changed through it is what SaveFile writes.
      Return mlstSections
    End Get
  End Property

  'SectionNames is a public property that returns an array
  'of all the available section names in the IniFile.
  Public ReadOnly Property SectionNames As String()
    Get
      'Loop through all the sections and add the name to the Array
      'to return.
      Dim sarrSections(mlstSections.Count - 1) As String
      ' With no sections the bound is -1, which yields an empty array, not Nothing.
      For intCount As Integer = 0 To (mlstSections.Count - 1)
        'Add the section name to the array
        sarrSections(intCount) = mlstSections(intCount).Name
      Next
      Return sarrSections
    End Get
  End Property

  'FileName is a public property to get at the loaded
  'FileName in the IniFile object. It is ReadOnly
  Public ReadOnly Property FileName As String
    Get
      Return mstrFileName
    End Get
  End Property

#End Region

#Region "Management Methods"
  ''' <summary>
  ''' Load the contents of the specified file in the IniFile object.
  ''' </summary>
  ''' <param name="strFileName">File to be loaded</param>
  Public Sub Read(ByVal strFileName As String)

    'Imports fileName to the IniFile object
    'This Method must be Called only if the IniFile 
    'Constructor is the Default one with No Parameter

    Dim sct As Section = Nothing

    ' All state is reset before the existence check. A missing file therefore leaves an empty
    ' object with FileName set and nothing marked as changed. Save then writes nothing until an
    ' edit is made.
    Try

      'Reset that befault value of this
      mblnChanged = False
      mstrFileHeader = String.Empty
      'Set the FileName
      mstrFileName = strFileName
      'Erase all previous data, if any
      mlstSections.Clear()
      'Read only if the file exists
      If IO.File.Exists(strFileName) Then

        Dim k As Key

        ' The system's default ANSI code page is used, the same encoding SaveFile writes with.
        Dim sarrFileContents = IO.File.ReadAllLines(strFileName, System.Text.Encoding.Default)

        Dim strBuffer As String
        Dim intCount1 As Integer
        Dim intCount2 As Integer
        Dim intPosition As Integer
        ' Lines before the first "[" form the header. If no line starts with "[", the loop ends
        ' with intCount1 equal to the line count. The whole file then becomes header and the next
        ' loop does not run.
        For intCount1 = 0 To sarrFileContents.Length - 1

          strBuffer = sarrFileContents(intCount1).Trim
          'all comments before the first section header will form the inifile's header
          If strBuffer.StartsWith("[") Then
            Exit For
          Else
            'its part of the file's comment header
            mstrFileHeader &= strBuffer & System.Environment.NewLine
          End If
        Next

        'Loop through each Key/Value
        For intCount2 = intCount1 To sarrFileContents.Length - 1

          ' Every line is trimmed, so indentation is not written back.
          strBuffer = sarrFileContents(intCount2).Trim

          ' The second loop always starts on a "[" line, so sct is set before any key is added to
          ' it.
          If strBuffer.Length = 0 Then
            'will put an empty line
            k = sct.AddKey(String.Empty, String.Empty)
            k.Type = Key.Types.EmptyLine
          ElseIf strBuffer.StartsWith("[") Then
            'add a new section
            'inefficiency is that we must make sure the stream does not ends before new sections are created
            sct = New Section(strBuffer)
            mlstSections.Add(sct)
          Else
            'reject comments first, because there is no relative way to locate both = and ; signs
            intPosition = strBuffer.IndexOf("="c)

            If intPosition < 0 Then
              'Write the line of comment
              k = sct.AddKey(strBuffer, String.Empty)
              k.Type = Key.Types.CommentedLine

            Else
              'to comment a key put the commenting sign immediatly before the key nam
              If strBuffer.StartsWith(mstrCommentString) Then
                'It's a commented key
                k = sct.AddKey(strBuffer.Substring(mstrCommentString.Length, (intPosition - 1)).Trim, strBuffer.Substring(intPosition + 1).Trim)
                k.Type = Key.Types.CommentedKey
              ElseIf strBuffer.StartsWith("=") Then
                k = sct.AddKey(strBuffer, String.Empty)
                k.Type = Key.Types.CommentedLine
              Else
                'an empty key with its value string is considered an empty key
                'so the key and value pair must at least contain = between two strings, empty or not
                k = sct.AddKey(strBuffer.Substring(0, intPosition).Trim, strBuffer.Substring(intPosition + 1).Trim)
                k.Type = Key.Types.ActiveKey
              End If
            End If
          End If
        Next
      End If

    Catch ex As Exception
      ' The exception is rethrown with its stack. The object keeps whatever sections were parsed
      ' before the failure.
      Throw
    End Try

  End Sub

  ''' <summary>
  ''' Save the file as normal.
  ''' </summary>
  Public Sub Save()

    'Save the newly loaded INI File if something has changed
    SaveFile(mstrFileName, mblnChanged)

  End Sub

  ''' <summary>
  ''' Save the file under another name as specified by the FileName property.
  ''' </summary>
  ''' <param name="strFileName">file name</param>
  ''' <remarks></remarks>
  Public Sub SaveAs(ByVal strFileName As String)

    'If you call SaveAs then must save the file
    SaveFile(strFileName, True)
    'Set the filename
    mstrFileName = strFileName

  End Sub

  'This method actually writes the INI file
  'After that the sort functions are included here to control the order of the file
  Private Sub SaveFile(ByVal strFileName As String, ByVal blnMustSave As Boolean)

    ' When blnMustSave is False, nothing is written, and a file that does not exist is not
    ' created.
    If blnMustSave = True Then

      Dim swt As IO.StreamWriter = Nothing

      Try

        ' False overwrites the file. The encoding matches the one Read uses.
        swt = New IO.StreamWriter(strFileName, False, System.Text.Encoding.Default)

        'Write File header comments
        swt.Write(mstrFileHeader)

        ' sct(mstrCommentString) is the default Contents property. It returns the section header
        ' line followed by all its lines.
        For Each sct As Section In mlstSections

          'Resolve Key hierarchy
          swt.Write(sct(mstrCommentString))

        Next

        ' A write error is swallowed, so callers get no signal. mblnChanged stays True in that
        ' case, and SaveAs still takes the new name.
        swt.Close()
        'Since the file is saved, mark as false again, so that the next time it knows whether to save or not
        mblnChanged = False

      Catch ex As Exception
        'don't throw exception simply because i can't write to something that doesn't exist yet, this
        'should be handled by the program.

      Finally
        ' A write that failed leaves the file open otherwise. Closing can fail the same way, and
        ' is then dropped like the write error.
        Try
          If swt IsNot Nothing Then swt.Close()
        Catch
        End Try
      End Try

    End If

  End Sub

#End Region

#Region "Sections and Keys Management Methods"

  ''' <summary>
  ''' Return the value of the specified Key.
  ''' </summary>
  ''' <param name="strSectionName">Section of the section to retrieve the value from.</param>
  ''' <param name="strKeyName">Specifies the Key to retrieve the Value from.</param>
  ''' <param name="strDefaultValue">Defualt Value to be retrieved in case the Key doesn't contain any Value. Fallback value.</param>
  ''' <returns>Value of the specified Key. If Key or value is missing, default value is returned</returns>
  Public Function ReadKey(ByVal strSectionName As String, ByVal strKeyName As String, ByVal strDefaultValue As String) As String

    'Return the value of the specified key
    'Return the Default value in case the Key doesn't exist

    'get the section and find the key in it. if anything is not found then simple return the default value
    Dim sct As Section = GetSection(strSectionName)

    'Value the SECTION by using an INSTANCE of the SECTION Class
    If sct Is Nothing Then
      ' Section names are matched ignoring case.
      Return strDefaultValue
    Else

      'The section by the SECTION NAME exists
      Dim k As Key = sct.GetKey(strKeyName)
      If k Is Nothing Then
        ' Section.GetKey also matches commented keys, so the value of a commented key is returned
        ' as well.
        Return strDefaultValue
      Else
        'Return the value
        'Return the Key Value of the SECTION
        Return RemoveQuotations(k.Value)
      End If
    End If

  End Function

  ''' <summary>
  ''' Return the Key of the specified Section.
  ''' </summary>
  ''' <param name="strSectionName">Section of the Key to retrieve its value from.</param>
  ''' <param name="strKeyName">Specifies the Key to retrieve its value.</param>
  ''' <returns>Instance of the requested Key.</returns>
  Public Function GetKey(ByVal strSectionName As String, ByVal strKeyName As String) As Key

    'Get the requested key without reading its value
    'Returns a Key instance of the key otherwise nothing

    Dim sct As Section = GetSection(strSectionName)

    If sct Is Nothing Then
      Return Nothing
    End If

    Return sct.GetKey(strKeyName)

  End Function

  ''' <summary>
  ''' Search retriecing key into inside the file to retrieve the one with the given name.
  ''' </summary>
  ''' <param name="strSectionName">Section name to search to retrieve key to operate on.</param>
  ''' <param name="strKeyName">Key name to operate on.</param>
  ''' <param name="strKeyValue">String to be set as the value of kye in case of value writing.</param>
  Public Sub WriteKey(ByVal strSectionName As String, ByVal strKeyName As String, ByVal strKeyValue As String)

    'Write the Value of the specified key
    'If the key doesn't exist then it writes it in the specified section
    'otherwise the section is created and the key is written to it

    'Set Section by invoking nw instance of the Section Class
    strKeyValue = AddQuotations(strKeyValue)
    ' Quoting happens before storing, so leading or trailing spaces survive the Trim in the Key
    ' constructor and in Read.
    Dim sct As Section = GetSection(strSectionName)

    If sct Is Nothing Then

      ' The name is wrapped in brackets so the Section constructor parses it like a header read
      ' from the file. New sections go to the end.
      sct = New Section("[" & strSectionName.Trim & "]")
      mlstSections.Add(sct)
      sct.AddKey(strKeyName.Trim, strKeyValue)

    Else

      Dim k As Key = sct.GetKey(strKeyName)

      If k Is Nothing Then

        sct.AddKey(strKeyName.Trim, strKeyValue)

      Else

        ' A commented key gets the new value but stays commented.
        k.Value = strKeyValue

      End If

    End If

    ' The file is marked as changed even when the new value equals the old one.
    mblnChanged = True

  End Sub

  ''' <summary>
  ''' Remove the specified Key from the specified Section
  ''' </summary>
  ''' <param name="strSectionName">To get the Key from</param>
  ''' <param name="strKeyName">Specifies the key to be removed</param>
  Public Sub DeleteKey(ByVal strSectionName As String, ByVal strKeyName As String)

    'Delete the requested key

    Dim sct As Section = GetSection(strSectionName)

    If sct Is Nothing = False Then

      Dim k As Key = sct.GetKey(strKeyName)

      If k Is Nothing = False Then
        ' Only the first key with this name, ignoring case, is removed. Later duplicates remain.
        sct.DeleteKey(k)
        mblnChanged = True
      End If

    End If

  End Sub

  ''' <summary>
  ''' Comments the specified Key
  ''' </summary>
  ''' <param name="strSectionName"></param>
  ''' <param name="strKeyName"></param>
  Public Sub CommentKey(ByVal strSectionName As String, ByVal strKeyName As String)

    'Comment the requested key

    Dim sct As Section = GetSection(strSectionName)

    If sct Is Nothing = False Then

      Dim k As Key = sct.GetKey(strKeyName)

      If k Is Nothing = False Then

        ' Only active keys change. An already commented key leaves mblnChanged as it was.
        If k.Type = Key.Types.ActiveKey Then

          k.Type = Key.Types.CommentedKey
          mblnChanged = True

        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' Amkes the specified Commented Key Active
  ''' </summary>
  ''' <param name="strSectionName">Section of the Key to be UnCommented</param>
  ''' <param name="strKeyName">Key to UnComment</param>
  Public Sub UnCommentKey(ByVal strSectionName As String, ByVal strKeyName As String)

    'UnComment the requested key

    Dim sct As Section = GetSection(strSectionName)

    If sct Is Nothing = False Then

      Dim k As Key = sct.GetKey(strKeyName)

      If k Is Nothing = False Then

        If k.Type = Key.Types.CommentedKey Then

          k.Type = Key.Types.ActiveKey
          mblnChanged = True

        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' Retrieve all Keys in a given Section
  ''' </summary>
  ''' <param name="strSectionName">Section of the Keys you Want to Retrieve</param>
  ''' <returns>List of Keys in the specified Section</returns>
  Public Function GetKeys(ByVal strSectionName As String) As List(Of Key)

    'Return a List of the Keys of the specified as parameter section

    Dim lstAllKeys As New List(Of Key)
    Dim sct As Section = GetSection(strSectionName)

    If sct Is Nothing = False Then
      ' Section.Keys builds a new list on every call. Adding to or removing from the returned list
      ' does not touch the section, but the Key objects are shared.
      lstAllKeys = sct.Keys
    End If
    'this will return an empty list if the section doesn't exist, else the list
    'returned contains those commented out and active keys
    Return lstAllKeys

  End Function

  ''' <summary>
  ''' Iterates through all the Sections of the Ini File to find the one with the specified name.
  ''' </summary>
  ''' <param name="strSectionName">Specifies the Section to be searched for.</param>
  ''' <returns>Section with the given name.</returns>
  Friend Function GetSection(ByVal strSectionName As String) As Section

    'Returns the SECTION class of the specified Section
    'Returns a Section instance of the given Section if found or Nothing 

    For Each sct As Section In mlstSections
      'always ignore cases when searching for section using name
      If String.Compare(sct.Name, strSectionName, True) = 0 Then
        'for now comment and uncommented sections have the same value
        Return sct
      End If

    Next
    'if block wasn't found return nothing
    Return Nothing

  End Function

  ''' <summary>
  ''' Comments the given Section tagging every key in it as Commented
  ''' </summary>
  ''' <param name="strSectionName">Name of the section to be commented.</param>
  Public Sub CommentSection(ByVal strSectionName As String)

    Dim sct As Section = GetSection(strSectionName)

    If Not sct Is Nothing Then

      ' The file is marked as changed even if the section had no active keys.
      sct.Comment()
      mblnChanged = True

    End If

  End Sub

  ''' <summary>
  ''' Uncomments all Keys in the given Section
  ''' </summary>
  ''' <param name="strSectionName">Section name to be uncommented</param>
  Public Sub UnCommentSection(ByVal strSectionName As String)

    Dim sct As Section = GetSection(strSectionName)

    If Not sct Is Nothing Then

      sct.UnComment()
      mblnChanged = True

    End If

  End Sub

  ''' <summary>
  ''' Remove the Section with the given name
  ''' </summary>
  ''' <param name="strSectionName">Name of the Section to be deleted.</param>
  Public Sub DeleteSection(ByVal strSectionName As String)

    Dim sct As Section = GetSection(strSectionName)

    If Not sct Is Nothing Then

      ' Only the first section with this name is removed. Later duplicates remain.
      mlstSections.Remove(sct)
      mblnChanged = True

    End If

  End Sub

  ''' <summary>
  ''' Sort both Keys and Sections according to the provided option
  ''' </summary>
  ''' <param name="eSortOption"> 1. By Section Only or
  ''' 2. By Section and Key Together.</param>
  ''' <param name="eOrder">Order of the sorting if requried</param>
  Public Sub Sort(ByVal eSortOption As SortOption, ByVal eOrder As SortOrder)

    Select Case eSortOption

      Case SortOption.SortKeysUnderAllSections

        For Each sct As Section In mlstSections
          sct.Sort(eOrder)
          ' The flag is set once per section, so with no sections it stays False.
          mblnChanged = True
        Next

      Case SortOption.SortSectionNamesOnly

        ' List.Sort is not stable, so sections whose names compare equal may swap places.
        mlstSections.Sort(New SectionsComparer(eOrder))
        mblnChanged = True

    End Select

  End Sub

  ''' <summary>
  ''' Sort the Keys within the provided section according the given order.
  ''' </summary>
  ''' <param name="strSectionName">Specify the Section to be sorted. Actual keys in the section are sorted.</param>
  ''' <param name="eOrder">Specify the order of sorting. Ascending or Descending</param>
  Public Sub Sort(ByVal strSectionName As String, ByVal eOrder As SortOrder)

    Dim sct As Section = GetSection(strSectionName)

    If Not sct Is Nothing Then

      sct.Sort(eOrder)
      mblnChanged = True

    End If

  End Sub

#End Region

#Region "Internal Utilies"

  'This Method removes the quotation marks from he Key's Value
  Private Function RemoveQuotations(ByVal strValue As String) As String

    ' Only a matching pair is stripped: "abc" in double or single quotes gives abc, while a value
    ' with a quote at just one end, or a lone quote, is returned as is.
    If strValue.Length > 1 AndAlso strValue.StartsWith(Chr(34)) AndAlso strValue.EndsWith(Chr(34)) Then
      Return strValue.Substring(1, strValue.Length - 2)
    ElseIf strValue.Length > 1 AndAlso strValue.StartsWith(Chr(39)) AndAlso strValue.EndsWith(Chr(39)) Then
      Return strValue.Substring(1, strValue.Length - 2)
    Else
      Return strValue
    End If

  End Function

  'This Method actualy Puts quotations to the Key VAlue (..., Value) & and handles String White Spaces
  Private Function AddQuotations(ByVal strValue As String) As String

    If (strValue.StartsWith(Chr(34)) AndAlso strValue.EndsWith(Chr(34))) OrElse (strValue.StartsWith(Chr(39)) AndAlso strValue.EndsWith(Chr(39))) Then
      ' An already quoted value, in double or single quotes, gets a pair of double quotes, so
      ' RemoveQuotations on read gives back the quoted original. Single quotes are never added.
      Return Chr(34) & strValue & Chr(34)
    ElseIf strValue.StartsWith(Chr(32)) OrElse strValue.EndsWith(Chr(32)) Then
      Return Chr(34) & strValue & Chr(34)
    Else
      Return strValue
    End If

  End Function

#End Region

End Class
