''' <summary>
''' Supplies user-interface text by numeric ID and applies it to Windows Forms. Text comes either
''' from a built-in table of "ID=text" lines or from a language file that uses the same line format.
''' Setting File loads the file and switches every GetText call to it, and IDs missing from the file
''' fall back to the built-in table. LocalizeForm walks a form's controls, their context menus and
''' its main menu. The first time it sees an element it stores the original text in Tag, so a
''' numeric Tag serves as the lookup key on every later call. The Replace helpers then fill the %s
''' and %i slots in the returned text.
''' </summary>
Public NotInheritable Class Language
    Public Sub New()

    End Sub

    ''' <summary>
    ''' This is the literal two-character sequence backslash and n. Both lookups turn it into
    ''' vbNewLine, so one line of the language file can hold a multi-line message.
    ''' </summary>
    Private Const mstrNewLineEscape As String = "\n"
    ''' <summary>
    ''' Placeholder for string arguments, filled by ReplaceStringVariable; for example entry 601
    ''' "About %s".
    ''' </summary>
    Private Const mstrStringVar As String = "%s"
    ''' <summary>
    ''' Placeholder for version numbers and counts, filled by ReplaceNumericVariable. The value
    ''' arrives as a string, so nothing here checks that it is a number.
    ''' </summary>
    Private Const mstrNumericVar As String = "%i"

    ''' <summary>
    ''' Built-in table filled once by the shared constructor. It is searched linearly from the top,
    ''' so if an ID appeared twice the first entry would win.
    ''' </summary>
    Private Shared mDefaultStrings As New List(Of String)
    ''' <summary>
    ''' Raw lines of the language file, assigned only when File names an existing file. A later File
    ''' value naming a missing file leaves these lines in place, but they go unused because the flag
    ''' turns false.
    ''' </summary>
    Private Shared mUserdefinedStrings() As String
    ''' <summary>
    ''' Selects the source that GetText reads; true only while the last File value named an existing
    ''' file.
    ''' </summary>
    Private Shared mblnUserdefinedLanguage As Boolean = False
    ''' <summary>
    ''' Exact control types whose Text LocalizeControls replaces. Matching compares Type objects
    ''' with List.Contains, so a class derived from one of these types is not translated.
    ''' </summary>
    Private Shared mControlTypes As List(Of System.Type)

    Private Shared mstrFile As String
    Public Shared Property File As String
        Get
            Return mstrFile
        End Get
        Set(ByVal value As String)
            mstrFile = value
            ' Existence is checked only at assignment, so a file created later is not noticed
            ' until File is set again.
            mblnUserdefinedLanguage = IO.File.Exists(mstrFile)
            If mblnUserdefinedLanguage Then
                ' Read as UTF-8 and kept as whole lines. Splitting a line into ID and text happens
                ' again on every lookup.
                mUserdefinedStrings = IO.File.ReadAllLines(mstrFile, System.Text.Encoding.UTF8)
            End If
        End Set
    End Property

#Region "Public Interface"
    ''' <summary>
    ''' Runs once before any shared member is first used, so the type list and the default table are
    ''' filled before GetText or LocalizeForm executes.
    ''' </summary>
    Shared Sub New()
        mControlTypes = New List(Of System.Type)
        mControlTypes.Add(GetType(Button))
        mControlTypes.Add(GetType(Label))
        mControlTypes.Add(GetType(CheckBox))
        mControlTypes.Add(GetType(RadioButton))
        mControlTypes.Add(GetType(GroupBox))
        mControlTypes.Add(GetType(TabPage))
        mControlTypes.Add(GetType(LinkLabel))

        ' Each entry is "ID=text". An & marks the next letter as the access key in Windows Forms.
        ' Only the first = separates key from text, so the text may itself contain =.
        mDefaultStrings.Add("1=&File")
        mDefaultStrings.Add("2=&New")
        mDefaultStrings.Add("3=&Open...")
        mDefaultStrings.Add("4=&Save")
        mDefaultStrings.Add("5=Save &As...")
        mDefaultStrings.Add("6=Set &Password...")
        mDefaultStrings.Add("7=&Change Password...")
        mDefaultStrings.Add("8=&Recent Files")
        mDefaultStrings.Add("9=&Remove All Files")
        mDefaultStrings.Add("10=E&xit")

        mDefaultStrings.Add("51=&Edit")
        mDefaultStrings.Add("52=Add &Folder...")
        mDefaultStrings.Add("53=Add &Item...")
        mDefaultStrings.Add("54=R&epeat")
        mDefaultStrings.Add("55=Move &Up")
        mDefaultStrings.Add("56=Move Dow&n")
        mDefaultStrings.Add("57=Move &To...")
        mDefaultStrings.Add("58=&Rename...")
        mDefaultStrings.Add("59=&Delete")

        mDefaultStrings.Add("101=&Search")
        mDefaultStrings.Add("102=&Find...")
        mDefaultStrings.Add("103=Find &Next")

        mDefaultStrings.Add("111=&View")
        mDefaultStrings.Add("112=&Toolbar")
        mDefaultStrings.Add("113=&Statusbar")
        mDefaultStrings.Add("114=&Folders Tree")
        mDefaultStrings.Add("115=&Always On Top")
        mDefaultStrings.Add("116=Always &Visible")
        mDefaultStrings.Add("117=&Expand Tree")
        mDefaultStrings.Add("118=&Collapse Tree")
        mDefaultStrings.Add("119=&Sorted List")
        mDefaultStrings.Add("120=&Word Wrap")
        mDefaultStrings.Add("121=&Options...")

        mDefaultStrings.Add("151=&Help")
        mDefaultStrings.Add("152=Help &Topics")
        mDefaultStrings.Add("153=&Check for Updates...")
        mDefaultStrings.Add("154=&About...")
        mDefaultStrings.Add("155=&Donate...")

        mDefaultStrings.Add("201=&Open")
        mDefaultStrings.Add("202=&Exit")

        mDefaultStrings.Add("211=&Send")
        mDefaultStrings.Add("212=Send and &Back")

        mDefaultStrings.Add("301=OK")
        mDefaultStrings.Add("302=Cancel")
        mDefaultStrings.Add("305=Title")
        mDefaultStrings.Add("306=Shortcut")

        ' Both entries carry a %i slot for ReplaceNumericVariable; nothing in this class chooses
        ' between 321 and 322 by count.
        mDefaultStrings.Add("321=%i Item")
        mDefaultStrings.Add("322=%i Items")

        mDefaultStrings.Add("331=New File")
        mDefaultStrings.Add("332=New Folder")
        mDefaultStrings.Add("333=New Item")

        mDefaultStrings.Add("401=Add Item")
        mDefaultStrings.Add("402=Modify Item")
        mDefaultStrings.Add("403=Add Folder")
        mDefaultStrings.Add("404=Modify Folder")
        mDefaultStrings.Add("405=&Title")
        mDefaultStrings.Add("406=&Shortcut")
        mDefaultStrings.Add("407=Te&xt")
        mDefaultStrings.Add("408=Movement &Keys")
        mDefaultStrings.Add("409=Key")
        mDefaultStrings.Add("410=Count")
        mDefaultStrings.Add("411=Use default font")
        mDefaultStrings.Add("412=Use default colors")
        mDefaultStrings.Add("413=Use default icons")
        mDefaultStrings.Add("414=Icon")
        mDefaultStrings.Add("415=Icon")
        mDefaultStrings.Add("416=Selected icon")
        mDefaultStrings.Add("417=Title font...")
        mDefaultStrings.Add("418=Text font...")

        mDefaultStrings.Add("451=Right")
        mDefaultStrings.Add("452=Left")
        mDefaultStrings.Add("453=Up")
        mDefaultStrings.Add("454=Down")
        mDefaultStrings.Add("455=Home")
        mDefaultStrings.Add("456=End")
        mDefaultStrings.Add("457=PgUp")
        mDefaultStrings.Add("458=PgDn")
        mDefaultStrings.Add("459=Tab")
        mDefaultStrings.Add("460=Enter")
        mDefaultStrings.Add("461=Space")

        mDefaultStrings.Add("501=Find")
        mDefaultStrings.Add("502=Find &Next")
        mDefaultStrings.Add("503=&Clear List")
        mDefaultStrings.Add("504=&Find what:")
        mDefaultStrings.Add("505=Search in")
        mDefaultStrings.Add("506=Te&xt")
        mDefaultStrings.Add("507=&Title")
        mDefaultStrings.Add("508=&Shortcut")
        mDefaultStrings.Add("509=&Match whole word only")

        mDefaultStrings.Add("551=Enter Password")
        mDefaultStrings.Add("552=Change Password")
        mDefaultStrings.Add("553=&Password:")
        mDefaultStrings.Add("554=&Current Password:")
        mDefaultStrings.Add("555=&New Password:")
        mDefaultStrings.Add("556=&Confirm:")

        mDefaultStrings.Add("561=Move To")
        mDefaultStrings.Add("562=Select destination folder")

        mDefaultStrings.Add("581=Update Found")
        mDefaultStrings.Add("582=New version of %s is available")
        mDefaultStrings.Add("583=Current version: %i")
        mDefaultStrings.Add("584=New version: %i")
        mDefaultStrings.Add("585=Download")

        mDefaultStrings.Add("601=About %s")
        mDefaultStrings.Add("602=Programmed by: %s")
        mDefaultStrings.Add("603=Version:")
        mDefaultStrings.Add("604=Web site:")
        mDefaultStrings.Add("605=e-mail:")
        mDefaultStrings.Add("606=Visit now")
        mDefaultStrings.Add("607=Contact me")
        mDefaultStrings.Add("608=Donate With")

        mDefaultStrings.Add("621=Options")
        mDefaultStrings.Add("622=Layout")
        mDefaultStrings.Add("623=Visual Effects")
        mDefaultStrings.Add("624=Show tree &lines")
        mDefaultStrings.Add("625=Show tree &root line")
        mDefaultStrings.Add("626=Show list &grid lines")

        mDefaultStrings.Add("651=Font")
        mDefaultStrings.Add("652=Change...")
        mDefaultStrings.Add("653=List and tree...")
        mDefaultStrings.Add("654=Text...")

        mDefaultStrings.Add("661=Color")
        mDefaultStrings.Add("662=Foreground color")
        mDefaultStrings.Add("663=Background color")
        mDefaultStrings.Add("664=Apply tree individual color settings")
        mDefaultStrings.Add("665=Apply list individual color settings")
        mDefaultStrings.Add("666=Apply tree individual font settings")
        mDefaultStrings.Add("667=Apply list individual font settings")
        mDefaultStrings.Add("668=Apply text individual font settings")

        mDefaultStrings.Add("681=Operation")
        mDefaultStrings.Add("682=Hotkeys")
        mDefaultStrings.Add("683=&Ctrl +")
        mDefaultStrings.Add("684=&Shift +")
        mDefaultStrings.Add("685=&Alt +")
        mDefaultStrings.Add("686=&Win +")
        mDefaultStrings.Add("687=Show Program Window")
        mDefaultStrings.Add("688=Replace Shortcut")
        mDefaultStrings.Add("689=Repeat Last Insertion")

        mDefaultStrings.Add("701=General")
        mDefaultStrings.Add("702=&Run and minimize to System Tray when Windows starts")
        mDefaultStrings.Add("703=Minimize to system tray when clicking on button [&X]")
        mDefaultStrings.Add("704=Case sensiti&ve shortcuts")
        mDefaultStrings.Add("705=Recent file list contains")
        mDefaultStrings.Add("706=files")
        mDefaultStrings.Add("707=Replace shortcut speed")
        mDefaultStrings.Add("708=milliseconds")
        mDefaultStrings.Add("709=&Load last opened file on startup")

        mDefaultStrings.Add("801=Language")
        mDefaultStrings.Add("802=Change the language")

        mDefaultStrings.Add("811=Icons")
        mDefaultStrings.Add("812=Icons style")
        mDefaultStrings.Add("813=Show tree icons")
        mDefaultStrings.Add("814=Show list icons")
        mDefaultStrings.Add("815=Apply tree individual icon settings")
        mDefaultStrings.Add("816=Apply list individual icon settings")
        mDefaultStrings.Add("817=Use default icons")
        mDefaultStrings.Add("818=Icon size")

        ' Messages use the \n escape, which GetDefaultText expands. Entry 901 therefore comes back
        ' as the question, two line breaks and the %s slot for the caller to fill.
        mDefaultStrings.Add("901=Do you want to save changes to:\n\n%s")
        mDefaultStrings.Add("902=Cannot move folder to one of its subfolders!")
        mDefaultStrings.Add("903=Cannot move folder to itself!")
        mDefaultStrings.Add("904=The hotkey [%s] is used by another program. Please choose another one.")
        mDefaultStrings.Add("905=The same hotkey assigned twice!")
        mDefaultStrings.Add("906=The following specified text was not found:\n\n%s")
        mDefaultStrings.Add("907=No more occurrences found.")
        mDefaultStrings.Add("908=Cannot find the file:\n\n%s")
        mDefaultStrings.Add("909=Invalid file format.\n\n%s")
        mDefaultStrings.Add("910=Wrong password!\nMake sure the password is correct and try again.")
        mDefaultStrings.Add("911=Corrupted file, CRC failed in the encrypted file:\n\n%s")
        mDefaultStrings.Add("912=The shortcut: %s\n\nalready assigned to:\n\n%s.\n\nDo you want to replace it?")
        mDefaultStrings.Add("913=The folder [%s] isn't empty.\n\n Are you sure you want to delete it?")
        mDefaultStrings.Add("914=Are you sure you want to delete all recent files?")
        mDefaultStrings.Add("915=Please report this error to the Author, with a description of what you were doing when this error occurred!\n\nPress Ctrl+C to copy this report!")
        mDefaultStrings.Add("916=An error occurred while checking for updates.")
        mDefaultStrings.Add("917=You are using the latest version.\nNo new version is available at this time.")
        mDefaultStrings.Add("918=Save the file now in order to get the password applied.")
        mDefaultStrings.Add("919=The password has been changed.\n\nSave the file now in order to get the new password applied.")
        mDefaultStrings.Add("920=Cannot access the file '%s' because it is being used by another process.")
        mDefaultStrings.Add("921=Invalid icon.")

    End Sub

    ''' <summary>
    ''' Replaces every %s with the same value; "About %s" with "App" gives "About App". Text without
    ''' %s comes back unchanged.
    ''' </summary>
    Public Shared Function ReplaceStringVariable(ByVal strRes As String, ByVal strValue As String) As String
        Return strRes.Replace(mstrStringVar, strValue)
    End Function

    ''' <summary>
    ''' Fills %s slots from left to right, one per array element: "%s and %s" with {"a","b"} becomes
    ''' "a and %s", then "a and b". Elements left over once no %s remains are ignored, and surplus
    ''' slots stay as %s. Each search restarts at the beginning, so an inserted value that itself
    ''' contains %s is filled by the next element.
    ''' </summary>
    Public Shared Function ReplaceStringVariable(ByVal strRes As String, ByVal strValue() As String) As String
        Dim intPos As Integer
        For i As Integer = 0 To strValue.Length - 1
            intPos = strRes.IndexOf(mstrStringVar)
            If intPos >= 0 Then
                strRes = strRes.Substring(0, intPos) & strValue(i) & strRes.Substring(intPos + Len(mstrStringVar))
            End If
        Next
        Return strRes
    End Function

    ''' <summary>
    ''' Same as the string version but for %i; "Current version: %i" with "2.1" gives "Current
    ''' version: 2.1".
    ''' </summary>
    Public Shared Function ReplaceNumericVariable(ByVal strRes As String, ByVal strValue As String) As String
        Return strRes.Replace(mstrNumericVar, strValue)
    End Function

    ''' <summary>
    ''' Positional %i replacement, left to right. Leftover values and leftover slots behave as in
    ''' the %s array version.
    ''' </summary>
    Public Shared Function ReplaceNumericVariable(ByVal strRes As String, ByVal strValue() As String) As String
        Dim intPos As Integer
        For i As Integer = 0 To strValue.Length - 1
            intPos = strRes.IndexOf(mstrNumericVar)
            If intPos >= 0 Then
                strRes = strRes.Substring(0, intPos) & strValue(i) & strRes.Substring(intPos + Len(mstrNumericVar))
            End If
        Next
        Return strRes
    End Function

    ''' <summary>
    ''' Never returns Nothing for an unknown ID. The built-in table yields an empty string, and the
    ''' file path falls back to that table.
    ''' </summary>
    Public Shared Function GetText(ByVal intID As Integer) As String
        If mblnUserdefinedLanguage Then
            Return GetUserdefinedText(intID)
        Else
            Return GetDefaultText(intID)
        End If
    End Function

    ''' <summary>
    ''' Must run after the form's controls exist. It can be repeated: once a Tag holds the ID, later
    ''' calls look up that ID instead of reading the already translated Text.
    ''' </summary>
    Public Shared Sub LocalizeForm(ByVal frm As Form)
        ' On the first call the designer text, such as "581", moves into Tag. Text is then
        ' overwritten, so Tag becomes the only lasting copy of the ID.
        If frm.Tag Is Nothing Then frm.Tag = frm.Text
        ' A non-numeric title is left untouched, so a form whose designer text is ordinary words
        ' keeps it.
        If IsNumeric(frm.Tag) Then frm.Text = GetText(CInt(frm.Tag))
        LocalizeControls(frm)
        LocalizeControlContextMenu(frm)

        ' Only MainMenuStrip items are translated. LocalizeControls skips other menu strips
        ' because MenuStrip is not in the type list.
        If frm.MainMenuStrip IsNot Nothing Then LocalizeMenuStrip(frm.MainMenuStrip)
    End Sub

#End Region

#Region "Private Implementation"
    ''' <summary>
    ''' Compares the text before the first = with the ID's decimal form as whole strings, so ID 7
    ''' matches "7=..." but not "70=...". An unknown ID leaves strValue empty.
    ''' </summary>
    Private Shared Function GetDefaultText(ByVal intID As Integer) As String
        Dim intPos As Integer
        Dim strValue As String = String.Empty
        Dim strID As String = intID.ToString()

        For Each strDefaultString As String In mDefaultStrings
            intPos = strDefaultString.IndexOf("="c)
            If intPos >= 0 Then
                If strDefaultString.Substring(0, intPos) = strID Then
                    strValue = strDefaultString.Substring(intPos + 1)
                    Exit For
                End If
            End If
        Next

        ' Escapes are expanded after the lookup, so entry 910 comes back as two lines.
        Return strValue.Replace(mstrNewLineEscape, vbNewLine)
    End Function

    ''' <summary>
    ''' Performs the same scan over the file's lines. Lines without = never match. The key must
    ''' equal the ID string exactly, so "07" or " 7" before the = will not match ID 7.
    ''' </summary>
    Private Shared Function GetUserdefinedText(ByVal intID As Integer) As String
        Dim intPos As Integer
        Dim strValue As String = String.Empty
        Dim strID As String = intID.ToString()
        ' A separate flag is needed because a found entry may have empty text. "5=" therefore
        ' blanks ID 5 instead of falling back to "&Save".
        Dim blnTranslationFound As Boolean

        For Each strUserdefinedString As String In mUserdefinedStrings
            intPos = strUserdefinedString.IndexOf("="c)
            If intPos >= 0 Then
                If strUserdefinedString.Substring(0, intPos) = strID Then
                    strValue = strUserdefinedString.Substring(intPos + 1)
                    blnTranslationFound = True
                    Exit For
                End If
            End If
        Next

        If blnTranslationFound Then
            Return RemoveQuotations(strValue.Replace(mstrNewLineEscape, vbNewLine))
        Else
            ' IDs absent from the file fall through to the built-in English table, so a partial
            ' translation still shows every string.
            Return GetDefaultText(intID)
        End If
    End Function

    ''' <summary>
    ''' Strips one matching pair of double or single quotes that wraps the whole value. The length
    ''' test keeps a lone quote character as it is. Mixed pairs such as "x' are returned unchanged.
    ''' </summary>
    Private Shared Function RemoveQuotations(ByVal strValue As String) As String
        If strValue.Length > 1 AndAlso strValue.StartsWith("""") AndAlso strValue.EndsWith("""") Then
            Return strValue.Substring(1, strValue.Length - 2)
        ElseIf strValue.Length > 1 AndAlso strValue.StartsWith("'") AndAlso strValue.EndsWith("'") Then
            Return strValue.Substring(1, strValue.Length - 2)
        Else
            Return strValue
        End If
    End Function

    ''' <summary>
    ''' Recurses into every child that has children, even when the parent is not a translated type,
    ''' so buttons inside a panel are still reached.
    ''' </summary>
    Private Shared Sub LocalizeControls(ByVal cContainer As Control)
        For Each cControl As System.Windows.Forms.Control In cContainer.Controls
            If mControlTypes.Contains(cControl.GetType()) Then
                ' Uses the same Tag rule as the form title: the designer text becomes the ID on
                ' the first pass.
                If cControl.Tag Is Nothing Then cControl.Tag = cControl.Text
                If IsNumeric(cControl.Tag) Then cControl.Text = GetText(CInt(cControl.Tag))
            End If
            If cControl.Controls.Count > 0 Then LocalizeControls(cControl)
        Next
    End Sub

    ''' <summary>
    ''' Visits two levels only: the top-level menus and their direct drop-down entries. Deeper
    ''' submenus keep their text.
    ''' </summary>
    Private Shared Sub LocalizeMenuStrip(ByVal cMenuStrip As MenuStrip)
        Dim tsItem As ToolStripMenuItem
        Dim tsItemSub As ToolStripDropDownItem

        For Each tsItem In cMenuStrip.Items
            ' Top-level items take Tag from Text without the numeric test that sub-items get
            ' below.
            If tsItem.Tag Is Nothing Then tsItem.Tag = tsItem.Text
            tsItem.Text = GetText(CInt(tsItem.Tag))

            For Each objItemSub As Object In tsItem.DropDownItems
                ' Separators do not derive from ToolStripDropDownItem, so this test skips them.
                If TypeOf objItemSub Is ToolStripDropDownItem Then
                    tsItemSub = CType(objItemSub, ToolStripDropDownItem)
                    ' A sub-item whose Text is not numeric gets Tag "0". GetText(0) finds no
                    ' built-in entry, so its Text becomes empty unless the language file defines
                    ' ID 0.
                    If tsItemSub.Tag Is Nothing Then
                        If IsNumeric(tsItemSub.Text) Then
                            tsItemSub.Tag = tsItemSub.Text
                        Else
                            tsItemSub.Tag = "0"
                        End If
                    End If
                    tsItemSub.Text = GetText(CInt(tsItemSub.Tag))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Walks the same control tree as LocalizeControls. The form's own ContextMenuStrip is not
    ''' checked, because iteration starts at the form's children.
    ''' </summary>
    Private Shared Sub LocalizeControlContextMenu(ByVal cContainer As Control)
        For Each cControl As System.Windows.Forms.Control In cContainer.Controls
            If cControl.ContextMenuStrip IsNot Nothing Then LocalizeContextMenu(cControl.ContextMenuStrip)
            If cControl.Controls.Count > 0 Then LocalizeControlContextMenu(cControl)
        Next
    End Sub

    ''' <summary>
    ''' Public, so a caller can translate a ContextMenuStrip that no control references. Only direct
    ''' items are translated, nested drop-downs are not visited, and the same Tag rules apply,
    ''' including "0" for non-numeric text.
    ''' </summary>
    Public Shared Sub LocalizeContextMenu(ByVal cContextMenuStrip As ContextMenuStrip)
        Dim tsItem As ToolStripMenuItem

        For Each objItem As Object In cContextMenuStrip.Items
            If TypeOf objItem Is ToolStripDropDownItem Then
                tsItem = CType(objItem, ToolStripMenuItem)
                If tsItem.Tag Is Nothing Then
                    If IsNumeric(tsItem.Text) Then
                        tsItem.Tag = tsItem.Text
                    Else
                        tsItem.Tag = "0"
                    End If
                End If
                tsItem.Text = GetText(CInt(tsItem.Tag))
            End If
        Next
    End Sub

#End Region
End Class
