Option Strict On
Option Explicit On

Imports System.Text
Imports Microsoft.Win32

Public Class RecentFiles

    ''' <summary>
    ''' Asks the Windows shell path helper to write a shortened form of strPath that fits in
    ''' intMaxChars characters into the buffer, then trims trailing blanks. The 260-character buffer
    ''' is larger than the 128 that BuildMenu asks for.
    ''' </summary>
    Private Shared Function CompactPath(ByVal strPath As String, ByVal intMaxChars As UInteger) As String
        Dim sb As New StringBuilder(260)
        NativeMethods.PathCompactPathEx(sb, strPath, intMaxChars, 0)
        Return sb.ToString().TrimEnd()
    End Function

    Sub New(ByVal TargetMenuItem As ToolStripMenuItem)
        CreateNew(TargetMenuItem, Nothing)
    End Sub


    Sub New(ByVal TargetSplitButton As ToolStripSplitButton)
        CreateNew(Nothing, TargetSplitButton)
    End Sub


    Sub New(ByVal TargetMenuItem As ToolStripMenuItem, ByVal TargetSplitButton As ToolStripSplitButton)
        CreateNew(TargetMenuItem, TargetSplitButton)
    End Sub


    ''' <summary>
    ''' Shared setup for every constructor. Either target may be Nothing, and every method checks
    ''' each target before touching it. The defaults are 10 items and a remove-all caption whose
    ''' ampersand marks its access key.
    ''' </summary>
    Private Sub CreateNew(ByVal TargetMenuItem As ToolStripMenuItem, ByVal TargetSplitButton As ToolStripSplitButton)
        mMenuItem = TargetMenuItem
        mSplitButton = TargetSplitButton

        mstrItems = New List(Of String)
        mintMaxItems = 10
        mstrRemoveAllFilesString = "&Remove All Files"
    End Sub

    ''' <summary>
    ''' Newest path is at index 0. BuildMenu trims the list in place so it never holds more than
    ''' mintMaxItems entries after a rebuild.
    ''' </summary>
    Private mstrItems As List(Of String)
    Private mMenuItem As ToolStripMenuItem
    Private mSplitButton As ToolStripSplitButton

    ''' <summary>
    ''' Raised with the full path of the chosen file, or with an empty string when the remove-all
    ''' entry is chosen. The class does not clear itself on that click, so a listener must treat an
    ''' empty string as the remove-all request.
    ''' </summary>
    Public Event Click(ByVal strFileName As String)

    ''' <summary>
    ''' Setting this neither trims nor rebuilds. The new limit applies at the next Add, Remove,
    ''' Items assignment or Read, and Read fetches at most this many registry values.
    ''' </summary>
    Public Property MaxItems() As Integer
        Get
            Return mintMaxItems
        End Get
        Set(ByVal value As Integer)
            mintMaxItems = value
        End Set
    End Property
    Private mintMaxItems As Integer

    ''' <summary>
    ''' An empty caption hides both the separator and the remove-all entry. A change shows only
    ''' after the next rebuild.
    ''' </summary>
    Public Property RemoveAllFilesString() As String
        Get
            Return mstrRemoveAllFilesString
        End Get
        Set(ByVal value As String)
            mstrRemoveAllFilesString = value
        End Set
    End Property
    Private mstrRemoveAllFilesString As String

    ''' <summary>
    ''' The getter hands out the live list, so edits made through it do not refresh the menus until
    ''' something calls BuildMenu. The setter adopts the given list and rebuilds, which may shorten
    ''' that same list to MaxItems.
    ''' </summary>
    Public Property Items() As List(Of String)
        Get
            Return mstrItems
        End Get
        Set(ByVal value As List(Of String))
            mstrItems = value
            BuildMenu()
        End Set
    End Property

    ''' <summary>
    ''' Empties the list and both drop-downs directly, without BuildMenu. Only the menu item is
    ''' disabled; the split button stays enabled.
    ''' </summary>
    Public Sub Clear()
        mstrItems.Clear()
        If (mMenuItem IsNot Nothing) Then
            mMenuItem.DropDownItems.Clear()
            mMenuItem.Enabled = False
        End If
        If (mSplitButton IsNot Nothing) Then
            mSplitButton.DropDownItems.Clear()
        End If
    End Sub


    ''' <summary>
    ''' Drops every case-insensitive match, walking backwards so RemoveAt does not skip entries,
    ''' then puts the file on top. For example, {"C:\a.txt", "C:\B.txt"} plus "c:\b.txt" gives
    ''' {"c:\b.txt", "C:\a.txt"}, keeping the new casing.
    ''' </summary>
    Public Sub Add(ByVal strFile As String)
        For i As Integer = mstrItems.Count - 1 To 0 Step -1
            If (String.Compare(strFile, mstrItems(i), True) = 0) Then
                mstrItems.RemoveAt(i)
            End If
        Next
        mstrItems.Insert(0, strFile)
        BuildMenu()
    End Sub


    ''' <summary>
    ''' Matches without regard to case, removes all copies, and rebuilds only when something was
    ''' removed.
    ''' </summary>
    Public Sub Remove(ByVal strFile As String)
        Dim blnChanged As Boolean

        For i As Integer = mstrItems.Count - 1 To 0 Step -1
            If (String.Compare(strFile, mstrItems(i), True) = 0) Then
                mstrItems.RemoveAt(i)
                blnChanged = True
            End If
        Next
        If (blnChanged) Then
            BuildMenu()
        End If
    End Sub


    ''' <summary>
    ''' An index outside the list throws inside the Try and is swallowed, leaving the list and menus
    ''' unchanged.
    ''' </summary>
    Public Sub Remove(ByVal intIndex As Integer)
        Try
            If (mstrItems.Count > 0) Then
                mstrItems.RemoveAt(intIndex)
                BuildMenu()
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub BuildMenu()
        Dim item As ToolStripItem


        ' Trims from the end so the oldest entries go first. With 12 items and a maximum of 10,
        ' indices 11 and 10 are removed.
        If (mstrItems.Count > mintMaxItems) Then
            For i As Integer = mstrItems.Count - 1 To mintMaxItems Step -1
                mstrItems.RemoveAt(i)
            Next
        End If

        If (mMenuItem IsNot Nothing) Then
            mMenuItem.DropDownItems.Clear()
            mMenuItem.Enabled = False

            For i As Integer = 0 To mstrItems.Count - 1
                ' The caption is the 1-based position plus the compacted path. The full path goes
                ' into Tag for RecentFileClickEvent and into the tooltip.
                item = mMenuItem.DropDownItems.Add((i + 1).ToString & ": " & CompactPath(mstrItems(i), 128), Nothing, AddressOf RecentFileClickEvent)
                item.Tag = mstrItems(i)
                item.ToolTipText = mstrItems(i)
                item.DisplayStyle = ToolStripItemDisplayStyle.Text
            Next
            ' The menu item is enabled only when it has file entries. The remove-all entry's empty
            ' Tag is what tells Click listeners apart.
            If (mMenuItem.DropDownItems.Count > 0) Then
                mMenuItem.Enabled = True
                If (mstrRemoveAllFilesString.Length > 0) Then
                    mMenuItem.DropDownItems.Add("-")
                    item = mMenuItem.DropDownItems.Add(mstrRemoveAllFilesString, Nothing, AddressOf RecentFileClickEvent)
                    item.Tag = String.Empty
                End If
            End If
        End If

        ' Built the same way as the menu item, except the split button is never disabled here.
        If (mSplitButton IsNot Nothing) Then
            mSplitButton.DropDownItems.Clear()

            For i As Integer = 0 To mstrItems.Count - 1
                item = mSplitButton.DropDownItems.Add((i + 1).ToString & ": " & CompactPath(mstrItems(i), 128), Nothing, AddressOf RecentFileClickEvent)
                item.Tag = mstrItems(i)
                item.ToolTipText = mstrItems(i)
                item.DisplayStyle = ToolStripItemDisplayStyle.Text
            Next

            If (mSplitButton.DropDownItems.Count > 0) Then
                If (mstrRemoveAllFilesString.Length > 0) Then
                    mSplitButton.DropDownItems.Add("-")
                    item = mSplitButton.DropDownItems.Add(mstrRemoveAllFilesString, Nothing, AddressOf RecentFileClickEvent)
                    item.Tag = String.Empty
                End If
            End If
        End If
    End Sub


    Private Sub RecentFileClickEvent(ByVal sender As Object, ByVal e As EventArgs)
        ' Both file entries and the remove-all entry route here, so Tag is never Nothing for items
        ' built by BuildMenu.
        Dim strFile As String = DirectCast(sender, ToolStripItem).Tag.ToString

        RaiseEvent Click(strFile)
    End Sub

    Public Overrides Function ToString() As String
        ' Gives one path per line, newest first.
        Return String.Join(vbCrLf, mstrItems.ToArray())
    End Function

    ''' <summary>
    ''' Deletes the subkey first so values left from a longer earlier list cannot survive. Values
    ''' are then written as "01", "02" and so on, in list order. An empty list leaves no subkey. Any
    ''' hive other than LocalMachine falls through to CreateSubKey under CurrentUser. Every error is
    ''' swallowed.
    ''' </summary>
    Public Overridable Sub Save(ByVal eTopLevel As RegistryHive, ByVal strAppPath As String, ByVal strSubKeyName As String)
        Try
            Dim key As RegistryKey = Nothing
            Dim strFullPath As String

            Call Delete(eTopLevel, strAppPath, strSubKeyName)
            If (mstrItems.Count > 0) Then
                strFullPath = strAppPath & "\" & strSubKeyName
                Select Case eTopLevel
                    Case RegistryHive.CurrentUser
                        key = Registry.CurrentUser.OpenSubKey(strFullPath, True)
                    Case RegistryHive.LocalMachine
                        key = Registry.LocalMachine.OpenSubKey(strFullPath, True)
                End Select
                If (key Is Nothing) Then
                    key = If(eTopLevel = RegistryHive.LocalMachine, Registry.LocalMachine, Registry.CurrentUser).CreateSubKey(strFullPath)
                End If
                If (key IsNot Nothing) Then
                    For i As Integer = 1 To mstrItems.Count
                        key.SetValue(i.ToString("D2"), mstrItems(i - 1))
                    Next
                    key.Close()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Appends to the current list without clearing it. Values are read from "01" up to MaxItems,
    ''' for example "01" to "10" with the default, and missing numbers are skipped. Hives other than
    ''' CurrentUser and LocalMachine load nothing. BuildMenu then trims and redraws.
    ''' </summary>
    Public Overridable Sub Read(ByVal eTopLevel As RegistryHive, ByVal strAppPath As String, ByVal strSubKeyName As String)
        Try
            Dim key As RegistryKey = Nothing
            Dim strFullPath As String

            strFullPath = strAppPath & "\" & strSubKeyName
            Select Case eTopLevel
                Case RegistryHive.CurrentUser
                    key = Registry.CurrentUser.OpenSubKey(strFullPath, False)
                Case RegistryHive.LocalMachine
                    key = Registry.LocalMachine.OpenSubKey(strFullPath, False)
            End Select
            If (key IsNot Nothing) Then
                Dim obj As Object

                For i As Integer = 1 To mintMaxItems
                    obj = key.GetValue(i.ToString("D2"))
                    If (obj IsNot Nothing) Then
                        mstrItems.Add(CStr(obj))
                    End If
                Next
                BuildMenu()
                key.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Opens the parent key for writing. With the second argument False, DeleteSubKey does not
    ''' throw when the subkey is absent. Other errors are swallowed.
    ''' </summary>
    Private Sub Delete(ByVal eTopLevel As RegistryHive, ByVal strAppPath As String, ByVal strSubKeyName As String)
        Try
            Dim key As RegistryKey = Nothing

            Select Case eTopLevel
                Case RegistryHive.CurrentUser
                    key = Registry.CurrentUser.OpenSubKey(strAppPath, True)
                Case RegistryHive.LocalMachine
                    key = Registry.LocalMachine.OpenSubKey(strAppPath, True)
            End Select
            If (key IsNot Nothing) Then
                key.DeleteSubKey(strSubKeyName, False)
                key.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
