Imports System.Net

Public Class cFunc

#Region "Variables, objects and Functions for phantom path"
  'size in characters of the output buffer required for PathCanonicalize()
  Private Const mintMaxPath As Short = 255

  'the literal string that represents the application directory
  Private Const mstrAppDir As String = "AppDir:\"

  'converts the path that by default holds the real path to the application
  'directory when specified, back to the real location
  Public Shared Function ConvertVariablePathToReal(ByVal strPath As String) As String

    'check to see if the path was specified using the app dir variable
    If (strPath.ToLower.StartsWith(mstrAppDir.ToLower)) Then

      'if so then replace the variable with the fully qualified path to the
      'application folder
      strPath = gstrApplicationFolder & strPath.Substring(mstrAppDir.Length)

    End If
    ' "AppDir:\data\a.ini" becomes the application folder followed by "data\a.ini". Environment
    ' variables such as %TEMP% are expanded only after that swap, so a path can mix both forms.
    Dim stb As New System.Text.StringBuilder(mintMaxPath)

    Dim intSize As Integer = NativeMethods.ExpandEnvironmentStrings(strPath, stb, mintMaxPath)
    ' A longer result is not written; it needs a buffer of the size returned.
    If intSize > mintMaxPath Then
      stb = New System.Text.StringBuilder(intSize)
      NativeMethods.ExpandEnvironmentStrings(strPath, stb, intSize)
    End If
    Return stb.ToString.Trim
  End Function

  'converts the path specified by the real path into phantom path by converting
  'out to either the literal string representing the variable or a string with
  'the variable within the string
  Public Shared Function ConvertRealPathToVariable(ByVal strPath As String) As String

    'check to see if the path starts with that of the application folder
    If (strPath.ToLower.StartsWith(gstrApplicationFolder)) Then

      ' Only the folder part is replaced. The rest of the path keeps its original text, so
      ' ConvertVariablePathToReal can put the folder back in front of it.
      strPath = mstrAppDir & strPath.Substring(gstrApplicationFolder.Length)

    End If

    ' Paths outside the application folder come back unchanged.
    Return strPath

  End Function
#End Region

#Region "Other functions"

  'append a backslash to the end of the input string if not already present
  Public Shared Function AppendBackslash(ByVal strPath As String) As String

    ' An empty input returns a lone backslash.
    If (strPath.EndsWith("\")) Then

      Return strPath

    End If

    Return strPath & "\"

  End Function

  'builds an error report to display to the user
  Public Shared Sub BuildErrorReport(ByVal ParamArray a() As String)

    ' At least four arguments are required: module, function, error and stack trace. Fewer raises
    ' IndexOutOfRangeException here, before any message is shown.
    Dim strError As String = "Version: " & gstrApplicationVersion & vbNewLine &
                             "Module: " & a(0) & vbNewLine &
                             "Function: " & a(1) & vbNewLine &
                             "Error: " & a(2) & vbNewLine & vbNewLine &
                             "Stack Trace: " & a(3) & vbNewLine &
                             New String("-"c, 32) & vbNewLine & vbNewLine & vbNewLine & vbNewLine &
                             Language.GetText(915)

    MessageBox.Show(strError, gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

  End Sub

  'to be used with gcSettings.Font
  Public Shared Function ConvertFontToString(ByVal cFont As Font) As String

    ' The output has three fields, Name|Size|Style, which ConvertStringToFont splits again. For
    ' example, a bold 9.75 point Arial becomes "Arial|9.75|1". The size uses the current culture's
    ' decimal separator.
    Return cFont.Name & "|" & cFont.Size & "|" & cFont.Style

  End Function

  Public Shared Function ConvertStringToFont(ByVal strText As String) As Font

    ' Exactly three fields are expected. Fewer raises IndexOutOfRangeException, and a font name
    ' containing "|" shifts the fields.
    Dim a() As String = strText.Split("|"c)
    Dim fltFontSize As Single

    Single.TryParse(a(1), fltFontSize)
    ' An unparsable or non-positive size leaves 0 or less, so 8 points is used instead.
    If (fltFontSize <= 0) Then
      fltFontSize = 8
    End If
    ' The style field must be the numeric text written by ConvertFontToString.
    Return New Font(a(0), fltFontSize, CType(a(2), FontStyle))

  End Function

  ''' <summary>
  ''' Retrieve some xml data from my website
  ''' </summary>
  ''' <param name="strURL"></param>
  ''' <returns></returns>
  Public Shared Function GetDataFromMySite(ByVal strURL As String) As String

    Dim strData As String = String.Empty

    Try

      ' Only http and https addresses produce an HttpWebRequest. Any other scheme fails this
      ' assignment and ends in the Catch.
      Dim req As HttpWebRequest = WebRequest.Create(strURL)
      Dim response As HttpWebResponse = req.GetResponse
      Dim stream As IO.StreamReader = New IO.StreamReader(response.GetResponseStream())
      strData = stream.ReadToEnd
      stream.Close()

    Catch ex As Exception

      ' Every failure, including HTTP error statuses that make GetResponse throw, returns "0"
      ' instead of an exception. A body of "0" looks the same to callers.
      strData = "0"

    End Try

    Return strData

  End Function

  Public Shared Function GetNodeByName(ByVal tv As TreeView, ByVal strName As String) As TreeNode

    ' Matches on TreeNode.Name across all levels, not on the displayed Text. When several nodes
    ' match, the first one found is returned.
    Dim tn() As TreeNode = tv.Nodes.Find(strName, True)

    If tn.Length = 0 Then
      Return Nothing
    End If

    Return tn(0)

  End Function

#End Region

End Class
