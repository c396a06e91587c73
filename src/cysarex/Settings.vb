' Keeps the application's settings in an INI file through one IniFile instance that the
' constructor loads from the given path. Plain settings are string fields in one section named by
' the caller: Read fills each field from the file or a default, and Save writes them back and then
' calls cIni.Save(). The other methods store window position and state, list view columns and icon
' paths in that same section. The recent-files and search lists use their own sections, named from
' gstrApplicationTitle. The other Save methods only call WriteKey and delete on cIni; cIni.Save()
' is called from Save alone.
Imports ts
Namespace Global.cysarex
'
' Description: Settings Class.
' Usage: Dim c as New cysarex.Settings(FileName, SectionName) : c.Read()... [c.Save()]
'

Public Class Settings


#Region " Form "

    ''' <summary>
    ''' Key-name suffixes appended to a per-form prefix, so a form named "frmMain" stores its
    ''' position under "MainWindowLocation".
    ''' </summary>
    Private Const mstrLocation As String = "WindowLocation"
    Private Const mstrRectangle As String = "WindowRectangle"
    Private Const mstrWindowState As String = "WindowState"
    Private Const mstrColumnsWidth As String = "ColumnsWidth"
    Private Const mstrColumnsOrder As String = "ColumnsOrder"
    Private Const mstrSortInfo As String = "SortInfo"

    ''' <summary>
    ''' Restores the position from a "left|top" value. The default is the form's current position,
    ''' so a missing key leaves the form where it is. Negative coordinates are raised to 0, e.g.
    ''' "-8|40" puts the form at 0,40. The key prefix drops the first three characters of frm.Name,
    ''' so the name needs at least three characters or Substring throws. A value without two numeric
    ''' parts throws at the index or in CInt.
    ''' </summary>
    Public Sub ReadFormLocation(ByVal frm As Form)
        Dim strValue As String() = cIni.ReadKey(mstrSection, _
            frm.Name.Substring(3) & mstrLocation, CStr(frm.Left) & "|" & CStr(frm.Top)).Split("|"c)
        Dim intLeft As Integer = CInt(strValue(0))
        Dim intTop As Integer = CInt(strValue(1))

        If intLeft < 0 Then intLeft = 0
        If intTop < 0 Then intTop = 0
        frm.Left = intLeft
        frm.Top = intTop
    End Sub

    ''' <summary>
    ''' Writes "left|top" under the key ReadFormLocation reads, whatever the current window state.
    ''' </summary>
    Public Sub SaveFormLocation(ByVal frm As Form)
        cIni.WriteKey(mstrSection, frm.Name.Substring(3) & mstrLocation, frm.Left & "|" & frm.Top)
    End Sub

    ''' <summary>
    ''' Works like ReadFormLocation with width and height as the third and fourth parts, defaulting
    ''' to the current bounds. Only left and top are clamped; the size is applied as stored.
    ''' </summary>
    Public Sub ReadFormRectangle(ByVal frm As Form)
        Dim strValue As String() = cIni.ReadKey(mstrSection, _
            frm.Name.Substring(3) & mstrRectangle, frm.Left & "|" & frm.Top & "|" & frm.Width & "|" & frm.Height).Split("|"c)
        Dim intLeft As Integer = CInt(strValue(0))
        Dim intTop As Integer = CInt(strValue(1))

        If intLeft < 0 Then intLeft = 0
        If intTop < 0 Then intTop = 0
        frm.Left = intLeft
        frm.Top = intTop
        frm.Width = CInt(strValue(2))
        frm.Height = CInt(strValue(3))
    End Sub

    Public Sub SaveFormRectangle(ByVal frm As Form)
        ' Saves only when the form is Normal and visible, so the bounds of a maximized, minimized
        ' or hidden form never replace the last normal rectangle; otherwise the stored key stays
        ' as it was.
        If frm.WindowState = FormWindowState.Normal AndAlso frm.Visible Then
            cIni.WriteKey(mstrSection, frm.Name.Substring(3) & mstrRectangle, frm.Left & "|" & frm.Top & "|" & frm.Width & "|" & frm.Height)
        End If
    End Sub

    Public Sub ReadFormWindowState(ByVal frm As Form)
        ' The state is stored as the integer value of FormWindowState and defaults to Normal's
        ' integer; a non-numeric value throws in CInt.
        frm.WindowState = CType(CInt(cIni.ReadKey(mstrSection, _
            frm.Name.Substring(3) & mstrWindowState, CStr(CInt(FormWindowState.Normal)))), FormWindowState)
    End Sub

    Public Sub SaveFormWindowState(ByVal frm As Form)
        ' Minimized is never written, so the key keeps the last Normal or Maximized value and
        ' ReadFormWindowState cannot bring a window back minimized.
        If frm.WindowState <> FormWindowState.Minimized Then
            cIni.WriteKey(mstrSection, frm.Name.Substring(3) & mstrWindowState, CStr(CInt(frm.WindowState)))
        End If
    End Sub

#End Region

#Region " RecentFiles "

    ''' <summary>
    ''' The leading space separates it from gstrApplicationTitle, giving a section apart from
    ''' mstrSection.
    ''' </summary>
    Private Const mstrRecentFiles As String = " Recent Files"

    ''' <summary>
    ''' Reads keys "1", "2", ... in order until GetKey returns Nothing, so the first missing number
    ''' ends the list and any later keys are ignored. A key marked as commented is skipped but does
    ''' not stop the loop. Each value goes through ConvertVariablePathToReal, the reverse of the
    ''' conversion in SaveRecentFilesList.
    ''' </summary>
    Public Function GetRecentFilesList() As List(Of String)
        Dim i As Integer
        Dim k As IniFile.Key
        Dim strSection As String = gstrApplicationTitle & mstrRecentFiles
        Dim str As List(Of String) = New List(Of String)

        Do
            i += 1
            k = cIni.GetKey(strSection, i.ToString)
            If k Is Nothing Then Exit Do
            If Not k.Commented Then
                str.Add(cFunc.ConvertVariablePathToReal(k.Value))
            End If
        Loop

        Return str
    End Function

    Public Sub SaveRecentFilesList(ByVal strItems As List(Of String))
        Dim i As Integer
        Dim strSection As String = gstrApplicationTitle & mstrRecentFiles

        ' Deleting the whole section first means old entries beyond the new count disappear and
        ' the keys 1..n have no gaps, which GetRecentFilesList needs. An empty list leaves no
        ' keys.
        cIni.DeleteSection(strSection)
        For Each strValue As String In strItems
            i += 1
            cIni.WriteKey(strSection, i.ToString, cFunc.ConvertRealPathToVariable(strValue))
        Next
    End Sub

#End Region

#Region " FindList "

    Private Const mstrFindList As String = " Find List"

    ''' <summary>
    ''' Unlike the recent-files list, reads the fixed keys 1 to 50 and skips empty or missing ones,
    ''' so gaps are tolerated and at most 50 entries come back, in key order.
    ''' </summary>
    Public Function ReadSearchList() As String()
        Dim str As List(Of String) = New List(Of String)
        Dim strValue As String
        Dim strSection As String = gstrApplicationTitle & mstrFindList

        For ii As Integer = 1 To 50
            strValue = cIni.ReadKey(strSection, ii.ToString, String.Empty)
            If strValue <> String.Empty Then str.Add(strValue)
        Next

        Return str.ToArray()
    End Function

    Public Sub SaveSearchList(ByVal strList As String())
        Dim strSection As String = gstrApplicationTitle & mstrFindList

        ' Clears the section and writes element ii under key ii + 1; ReadSearchList reads back
        ' only keys up to 50.
        cIni.DeleteSection(strSection)
        For ii As Integer = 0 To strList.Length - 1
            cIni.WriteKey(strSection, CStr(ii + 1), strList(ii))
        Next
    End Sub

#End Region

#Region " ListView "

    ''' <summary>
    ''' Width and order default to the list view's current values, so missing keys change nothing;
    ''' SortInfo defaults to "0|1|0". The key prefix is the full lv.Name, with no characters
    ''' dropped. Any exception reaches the caller unchanged.
    ''' </summary>
    Public Sub ReadListViewColumns(ByVal lv As XmlListView)
        Try
            lv.ColumnsWidth = cIni.ReadKey(mstrSection, lv.Name & mstrColumnsWidth, lv.ColumnsWidth)
            lv.ColumnsOrder = cIni.ReadKey(mstrSection, lv.Name & mstrColumnsOrder, lv.ColumnsOrder)
            lv.SortInfo = cIni.ReadKey(mstrSection, lv.Name & mstrSortInfo, "0|1|0")
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes the three strings under the same keys ReadListViewColumns reads.
    ''' </summary>
    Public Sub SaveListViewColumns(ByVal lv As XmlListView)
        cIni.WriteKey(mstrSection, lv.Name & mstrColumnsWidth, lv.ColumnsWidth)
        cIni.WriteKey(mstrSection, lv.Name & mstrColumnsOrder, lv.ColumnsOrder)
        cIni.WriteKey(mstrSection, lv.Name & mstrSortInfo, lv.SortInfo)
    End Sub

#End Region

#Region " Icons List "

    Private Const mstrIcon As String = "Icon"
    ''' <summary>
    ''' Number of icon slots; GetIcons always returns exactly this many entries.
    ''' </summary>
    Private Const mintIconCount As Integer = 6

    ''' <summary>
    ''' Walks Icon1 to Icon6; the loop test runs after the increment, so i ends at 6. A missing or
    ''' commented key adds String.Empty instead of stopping, which keeps each entry at its slot
    ''' index: if only Icon2 exists, the result is "", value, "", "", "", "".
    ''' </summary>
    Public Function GetIcons() As List(Of String)
        Dim i As Integer
        Dim k As IniFile.Key
        Dim str As List(Of String) = New List(Of String)

        Do
            i += 1
            k = cIni.GetKey(mstrSection, mstrIcon & i.ToString)
            If k Is Nothing OrElse k.Commented Then
                str.Add(String.Empty)
            Else
                str.Add(k.Value)
            End If
        Loop While i < mintIconCount

        Return str
    End Function

    Public Sub SaveIconsList(ByVal strItems As List(Of String))
        Dim i As Integer

        ' Deleting all six slots first means slots not covered by strItems keep no old value.
        For i = 1 To mintIconCount
            cIni.DeleteKey(mstrSection, mstrIcon & i)
        Next

        ' The For loop left i at mintIconCount + 1, so it is reset before numbering the items from
        ' Icon1. Empty strings are written as keys too. Items past the sixth are written, but
        ' GetIcons reads only six slots.
        i = 0
        For Each strValue As String In strItems
            i += 1
            cIni.WriteKey(mstrSection, mstrIcon & i.ToString, strValue)
        Next
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Loaded INI file shared by every method; mstrSection names the section for all keys except
    ''' the two list sections.
    ''' </summary>
    Private cIni As IniFile
    Private mstrFile As String
    Private mstrSection As String
    ''' <summary>
    ''' Key names used by Read and Save; each matches the public field of the same name.
    ''' </summary>
    Private Const _UseSendInputApiFunction As String = "UseSendInputApiFunction"
    Private Const _MultiRootsTreeView As String = "MultiRootsTreeView"
    Private Const _Split1 As String = "Split1"
    Private Const _Split2 As String = "Split2"
    Private Const _LastFile As String = "LastFile"
    Private Const _LoadLastFile As String = "LoadLastFile"
    Private Const _ToolbarVisible As String = "ToolbarVisible"
    Private Const _StatusbarVisible As String = "StatusbarVisible"
    Private Const _FoldersTreeVisible As String = "FoldersTreeVisible"
    Private Const _AlwaysOnTop As String = "AlwaysOnTop"
    Private Const _AlwaysVisible As String = "AlwaysVisible"
    Private Const _SortedList As String = "SortedList"
    Private Const _WordWrap As String = "WordWrap"
    Private Const _ShowTreeLines As String = "ShowTreeLines"
    Private Const _ShowTreeRootLines As String = "ShowTreeRootLines"
    Private Const _ShowListGridLines As String = "ShowListGridLines"
    Private Const _MainFont As String = "MainFont"
    Private Const _MainFont2 As String = "MainFont2"
    Private Const _ApplyTreeIndividualFonts As String = "ApplyTreeIndividualFonts"
    Private Const _ApplyListIndividualFonts As String = "ApplyListIndividualFonts"
    Private Const _ApplyTextIndividualFonts As String = "ApplyTextIndividualFonts"
    Private Const _Forecolor As String = "Forecolor"
    Private Const _Backcolor As String = "Backcolor"
    Private Const _ApplyTreeIndividualColors As String = "ApplyTreeIndividualColors"
    Private Const _ApplyListIndividualColors As String = "ApplyListIndividualColors"
    Private Const _ShowTreeIcons As String = "ShowTreeIcons"
    Private Const _ShowListIcons As String = "ShowListIcons"
    Private Const _ShowTreeIndividualIcons As String = "ShowTreeIndividualIcons"
    Private Const _ShowListIndividualIcons As String = "ShowListIndividualIcons"
    Private Const _UseDefaultIcons As String = "UseDefaultIcons"
    Private Const _IconSize As String = "IconSize"
    Private Const _StartWithWindows As String = "StartWithWindows"
    Private Const _MinimizeToSystemTray As String = "MinimizeToSystemTray"
    Private Const _CaseSensitiveShortcut As String = "CaseSensitiveShortcut"
    Private Const _RecentFilesCount As String = "RecentFilesCount"
    Private Const _ReplaceShortcutDelay As String = "ReplaceShortcutDelay"
    Private Const _Hotkey1 As String = "Hotkey1"
    Private Const _Hotkey2 As String = "Hotkey2"
    Private Const _Hotkey3 As String = "Hotkey3"
    Private Const _LanguageFile As String = "LanguageFile"

    ''' <summary>
    ''' Values stay as raw strings exactly as stored; flags use "1" and "0", and callers convert
    ''' them.
    ''' </summary>
    Public UseSendInputApiFunction As String
    Public MultiRootsTreeView As String
    Public Split1 As String
    Public Split2 As String
    Public LastFile As String
    Public LoadLastFile As String
    Public ToolbarVisible As String
    Public StatusbarVisible As String
    Public FoldersTreeVisible As String
    Public AlwaysOnTop As String
    Public AlwaysVisible As String
    Public SortedList As String
    Public WordWrap As String
    Public ShowTreeLines As String
    Public ShowTreeRootLines As String
    Public ShowListGridLines As String
    Public MainFont As String
    Public MainFont2 As String
    Public ApplyTreeIndividualFonts As String
    Public ApplyListIndividualFonts As String
    Public ApplyTextIndividualFonts As String
    Public ForeColor As String
    Public BackColor As String
    Public ApplyTreeIndividualColors As String
    Public ApplyListIndividualColors As String
    Public ShowTreeIcons As String
    Public ShowListIcons As String
    Public ShowTreeIndividualIcons As String
    Public ShowListIndividualIcons As String
    Public UseDefaultIcons As String
    Public IconSize As String
    Public StartWithWindows As String
    Public MinimizeToSystemTray As String
    Public CaseSensitiveShortcut As String
    Public RecentFilesCount As String
    Public ReplaceShortcutDelay As String
    Public Hotkey1 As String
    Public Hotkey2 As String
    Public Hotkey3 As String
    Public LanguageFile As String
    Public SN As String

    ''' <summary>
    ''' Initial values serve as Read's defaults for the two link keys; Save does not write them.
    ''' </summary>
    Public Property RemoteVersionLink As String = "https://updates.example/ft_version.txt"
    Public Property NewVersionDownloadLink As String = "https://updates.example/ft_dnlink.txt"
    Public Property RegistryStartupValueName As String = "TSFastTyping"
    ''' <summary>
    ''' Evaluated when the object is built, from gstrApplicationFolder at that moment.
    ''' </summary>
    Public Property LanguageDefaultFolder As String = gstrApplicationFolder & "Language\"
    Public Property OpenFileDialogFilter As String = "Fast Typing File (*.ftdf)|*.ftdf|All files (*.*)|*.*"
    ''' <summary>
    ''' Auto-property initializers run in declaration order, so this copies the initial
    ''' OpenFileDialogFilter; later changes to OpenFileDialogFilter do not carry over.
    ''' </summary>
    Public Property SaveFileDialogFilter As String = OpenFileDialogFilter
    Public Property NewFileName As String = "Untitled.ftdf"
    Public Property SNG As String = "YOUR_SERIAL_KEY"

#End Region

#Region " Sub New "

    ''' <summary>
    ''' Builds the IniFile on the path and reads it at once, so Read and every getter see the file's
    ''' contents. strSection applies only to mstrSection keys; the list sections come from
    ''' gstrApplicationTitle.
    ''' </summary>
    Public Sub New(ByVal strFile As String, ByVal strSection As String)
        mstrFile = strFile
        mstrSection = strSection
        cIni = New IniFile(mstrFile)
        cIni.Read(mstrFile)
    End Sub

#End Region

#Region " Read "

    ''' <summary>
    ''' Each field takes the stored value, or the given default when the key is absent. Most values
    ''' are not checked, so formats such as "Tahoma|8|0" or the hotkey pairs pass through as stored.
    ''' </summary>
    Public Sub Read()
        UseSendInputApiFunction = cIni.ReadKey(mstrSection, _UseSendInputApiFunction, "1")
        MultiRootsTreeView = cIni.ReadKey(mstrSection, _MultiRootsTreeView, "1")
        Split1 = cIni.ReadKey(mstrSection, _Split1, "190")
        Split2 = cIni.ReadKey(mstrSection, _Split2, "190")
        ' The stored path is in variable form and is converted to a real path here; Save converts
        ' it back.
        LastFile = cFunc.ConvertVariablePathToReal( cIni.ReadKey(mstrSection, _LastFile, gstrApplicationFolder & "Sample.ftdf") )
        LoadLastFile = cIni.ReadKey(mstrSection, _LoadLastFile, "1")
        ToolbarVisible = cIni.ReadKey(mstrSection, _ToolbarVisible, "1")
        StatusbarVisible = cIni.ReadKey(mstrSection, _StatusbarVisible, "1")
        FoldersTreeVisible = cIni.ReadKey(mstrSection, _FoldersTreeVisible, "1")
        AlwaysOnTop = cIni.ReadKey(mstrSection, _AlwaysOnTop, "1")
        AlwaysVisible = cIni.ReadKey(mstrSection, _AlwaysVisible, "0")
        SortedList = cIni.ReadKey(mstrSection, _SortedList, "0") 'DO NOT Sort by default.
        WordWrap = cIni.ReadKey(mstrSection, _WordWrap, "1")
        ShowTreeLines = cIni.ReadKey(mstrSection, _ShowTreeLines, "1") '.2.5
        ShowTreeRootLines = cIni.ReadKey(mstrSection, _ShowTreeRootLines, "1") '.2.5
        ShowListGridLines = cIni.ReadKey(mstrSection, _ShowListGridLines, "1")
        MainFont = cIni.ReadKey(mstrSection, _MainFont, "Tahoma|8|0")
        MainFont2 = cIni.ReadKey(mstrSection, _MainFont2, "Tahoma|8|0") '.2.1
        ApplyTreeIndividualFonts = cIni.ReadKey(mstrSection, _ApplyTreeIndividualFonts, "1")
        ApplyListIndividualFonts = cIni.ReadKey(mstrSection, _ApplyListIndividualFonts, "1")
        ApplyTextIndividualFonts = cIni.ReadKey(mstrSection, _ApplyTextIndividualFonts, "1")
        ' Default colors are the ARGB integers of system colors, kept as decimal strings.
        ForeColor = cIni.ReadKey(mstrSection, _Forecolor, SystemColors.WindowText.ToArgb.ToString) '.2.1
        BackColor = cIni.ReadKey(mstrSection, _Backcolor, SystemColors.Window.ToArgb.ToString) '.2.1
        ApplyTreeIndividualColors = cIni.ReadKey(mstrSection, _ApplyTreeIndividualColors, "1")
        ApplyListIndividualColors = cIni.ReadKey(mstrSection, _ApplyListIndividualColors, "1")
        ShowTreeIcons = cIni.ReadKey(mstrSection, _ShowTreeIcons, "1")
        ShowListIcons = cIni.ReadKey(mstrSection, _ShowListIcons, "1")
        ShowTreeIndividualIcons = cIni.ReadKey(mstrSection, _ShowTreeIndividualIcons, "1")
        ShowListIndividualIcons = cIni.ReadKey(mstrSection, _ShowListIndividualIcons, "1")
        UseDefaultIcons = cIni.ReadKey(mstrSection, _UseDefaultIcons, "1")
        IconSize = cIni.ReadKey(mstrSection, _IconSize, "1")
        StartWithWindows = cIni.ReadKey(mstrSection, _StartWithWindows, "0")
        MinimizeToSystemTray = cIni.ReadKey(mstrSection, _MinimizeToSystemTray, "1")
        CaseSensitiveShortcut = cIni.ReadKey(mstrSection, _CaseSensitiveShortcut, "1")
        RecentFilesCount = cIni.ReadKey(mstrSection, _RecentFilesCount, "8") '.2.1
        ReplaceShortcutDelay = cIni.ReadKey(mstrSection, _ReplaceShortcutDelay, "200") '.2.5
        ' Enforces a floor of 50: stored "30" becomes "50", while "200" stays. A non-numeric value
        ' throws in CInt.
        If CInt(ReplaceShortcutDelay) < 50 Then ReplaceShortcutDelay = "50" '.2.5, Value <= 10 not reliable.
        Hotkey1 = cIni.ReadKey(mstrSection, _Hotkey1, "4|120") '.2.5, ALT+F9, was ALT+9
        Hotkey2 = cIni.ReadKey(mstrSection, _Hotkey2, "4|121") '.2.5, ALT+F10, was ALT+0
        Hotkey3 = cIni.ReadKey(mstrSection, _Hotkey3, "4|122") '.2.5, ALT+F11, was New
        LanguageFile = cIni.ReadKey(mstrSection, _LanguageFile, String.Empty)
        SN = cIni.ReadKey(mstrSection, "SN", String.Empty)
        ' Uses the current property value as the default, so a key in the file overrides the
        ' built-in value and a missing key keeps it.
        RemoteVersionLink = cIni.ReadKey(mstrSection, "RemoteVersionLink", RemoteVersionLink)
        NewVersionDownloadLink = cIni.ReadKey(mstrSection, "NewVersionDownloadLink", NewVersionDownloadLink)
    End Sub

#End Region

#Region " Save "

    ''' <summary>
    ''' Writes every field Read fills except SN and the two link properties, then calls cIni.Save().
    ''' Call Read first; otherwise the fields are still Nothing when written.
    ''' </summary>
    Public Sub Save()
        cIni.WriteKey(mstrSection, _UseSendInputApiFunction, UseSendInputApiFunction)
        cIni.WriteKey(mstrSection, _MultiRootsTreeView, MultiRootsTreeView)
        cIni.WriteKey(mstrSection, _Split1, Split1)
        cIni.WriteKey(mstrSection, _Split2, Split2)
        ' Converted back to variable form so Read's ConvertVariablePathToReal restores the same
        ' path.
        cIni.WriteKey(mstrSection, _LastFile, cFunc.ConvertRealPathToVariable(LastFile))
        cIni.WriteKey(mstrSection, _LoadLastFile, LoadLastFile)
        cIni.WriteKey(mstrSection, _ToolbarVisible, ToolbarVisible)
        cIni.WriteKey(mstrSection, _StatusbarVisible, StatusbarVisible)
        cIni.WriteKey(mstrSection, _FoldersTreeVisible, FoldersTreeVisible)
        cIni.WriteKey(mstrSection, _AlwaysOnTop, AlwaysOnTop)
        cIni.WriteKey(mstrSection, _AlwaysVisible, AlwaysVisible)
        cIni.WriteKey(mstrSection, _SortedList, SortedList)
        cIni.WriteKey(mstrSection, _WordWrap, WordWrap)
        cIni.WriteKey(mstrSection, _ShowTreeLines, ShowTreeLines)
        cIni.WriteKey(mstrSection, _ShowTreeRootLines, ShowTreeRootLines)
        cIni.WriteKey(mstrSection, _ShowListGridLines, ShowListGridLines)
        cIni.WriteKey(mstrSection, _MainFont, MainFont)
        cIni.WriteKey(mstrSection, _MainFont2, MainFont2)
        cIni.WriteKey(mstrSection, _ApplyTreeIndividualFonts, ApplyTreeIndividualFonts)
        cIni.WriteKey(mstrSection, _ApplyListIndividualFonts, ApplyListIndividualFonts)
        cIni.WriteKey(mstrSection, _ApplyTextIndividualFonts, ApplyTextIndividualFonts)
        cIni.WriteKey(mstrSection, _Forecolor, ForeColor)
        cIni.WriteKey(mstrSection, _Backcolor, BackColor)
        cIni.WriteKey(mstrSection, _ApplyTreeIndividualColors, ApplyTreeIndividualColors)
        cIni.WriteKey(mstrSection, _ApplyListIndividualColors, ApplyListIndividualColors)
        cIni.WriteKey(mstrSection, _ShowTreeIcons, ShowTreeIcons)
        cIni.WriteKey(mstrSection, _ShowListIcons, ShowListIcons)
        cIni.WriteKey(mstrSection, _ShowTreeIndividualIcons, ShowTreeIndividualIcons)
        cIni.WriteKey(mstrSection, _ShowListIndividualIcons, ShowListIndividualIcons)
        cIni.WriteKey(mstrSection, _UseDefaultIcons, UseDefaultIcons)
        cIni.WriteKey(mstrSection, _IconSize, IconSize)
        cIni.WriteKey(mstrSection, _StartWithWindows, StartWithWindows)
        cIni.WriteKey(mstrSection, _MinimizeToSystemTray, MinimizeToSystemTray)
        cIni.WriteKey(mstrSection, _CaseSensitiveShortcut, CaseSensitiveShortcut)
        cIni.WriteKey(mstrSection, _RecentFilesCount, RecentFilesCount)
        cIni.WriteKey(mstrSection, _ReplaceShortcutDelay, ReplaceShortcutDelay)
        cIni.WriteKey(mstrSection, _Hotkey1, Hotkey1)
        cIni.WriteKey(mstrSection, _Hotkey2, Hotkey2)
        cIni.WriteKey(mstrSection, _Hotkey3, Hotkey3)
        cIni.WriteKey(mstrSection, _LanguageFile, LanguageFile)
        'The "SN" value is not saved here.
        cIni.Save()
    End Sub

#End Region

End Class
End Namespace
