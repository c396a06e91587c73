Imports System.Reflection

''' <summary>
''' Starts the program's main window in the test host as ts.exe does, and answers its dialogs.
''' In the test host the program folder is this assembly's folder (Common.gstrApplicationFolder).
''' </summary>
Public Module Program
    Private mfrmLast As frmMain
    ''' <summary>The registry key of the programs that start with Windows (option Start with Windows).</summary>
    Public Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    Public ReadOnly Property Folder As String
        Get
            Return Common.gstrApplicationFolder
        End Get
    End Property

    ''' <summary>
    ''' A new default instance of frmMain, shown and loaded, started on a Settings.ini with these
    ''' lines (key=value of the program's section) or none.
    ''' </summary>
    Public Function StartMainWindow(ParamArray astrSettings As String()) As frmMain
        ' The window before this one gives its global hotkeys back, as it does when it closes.
        If mfrmLast IsNot Nothing AndAlso Not mfrmLast.IsDisposed Then CallPrivate(mfrmLast, "UnRegisterHotkeys")
        Global.ts.My.MyProject.Forms.frmMain = Nothing
        ' The Run key that every Windows has; Mono's registry store lacks it on a new machine.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RunKey).Close()
        Dim strIni As String = Folder & "Settings.ini"
        File.WriteAllText(strIni, "[" & Common.gstrApplicationTitle & "]" & vbLf & String.Join(vbLf, astrSettings) & vbLf)
        Dim frm As frmMain = Global.ts.My.MyProject.Forms.frmMain
        mfrmLast = frm
        frm.Show()
        Pump()
        Return frm
    End Function

    ''' <summary>
    ''' Runs the message loop for a while, so that Shown, timers and posted messages are handled.
    ''' </summary>
    Public Sub Pump(Optional ByVal intMilliseconds As Integer = 300)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < intMilliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>
    ''' Calls a private member of the main window, as its menus and events do.
    ''' </summary>
    Public Function CallPrivate(ByVal obj As Object, ByVal strName As String, ParamArray args As Object()) As Object
        Dim types As Type() = args.Select(Function(a) a.GetType()).ToArray()
        Dim mi As MethodInfo = obj.GetType().GetMethod(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, types, Nothing)
        Return mi.Invoke(obj, args)
    End Function

    Public Function GetPrivate(ByVal obj As Object, ByVal strName As String) As Object
        Return obj.GetType().GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(obj)
    End Function

    ''' <summary>
    ''' When the next modal form whose type name is strFormType (a dialog of the program, or Mono's
    ''' "MessageBoxForm") opens, hands it to answer; the answer closes it, e.g. with a button click.
    ''' Returns a list that receives the texts the form showed.
    ''' </summary>
    Public Function OnDialog(ByVal strFormType As String, ByVal answer As Action(Of Form)) As List(Of String)
        Dim lstTexts As New List(Of String)
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If frm.GetType().Name = strFormType AndAlso frm.Visible AndAlso frm.Modal Then
                                         tmr.Stop()
                                         lstTexts.Add(frm.Text)
                                         lstTexts.AddRange(AllControls(frm).Select(Function(c) c.Text))
                                         If strFormType = "MessageBoxForm" Then lstTexts.Add(MessageText(frm))
                                         answer(frm)
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return lstTexts
    End Function

    ''' <summary>
    ''' The text of Mono's message box, which it draws rather than holds in a control.
    ''' </summary>
    Public Function MessageText(ByVal frm As Form) As String
        Return CStr(GetPrivate(frm, "msgbox_text"))
    End Function

    ''' <summary>
    ''' Clicks the button of a dialog whose text is strText (e.g. "&amp;Yes" or "OK" of a message box).
    ''' </summary>
    Public Sub ClickButton(ByVal frm As Form, ByVal strText As String)
        AllControls(frm).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = strText).PerformClick()
    End Sub

    Public Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        Return ctl.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' A copy of the program's Sample.ftdf in the temp folder, under the name strName.
    ''' </summary>
    Public Function CopyOfSample(ByVal strName As String) As String
        Dim strFile As String = Path.Combine(Path.GetTempPath(), strName)
        File.Copy(Folder & "Sample.ftdf", strFile, True)
        Return strFile
    End Function

    ''' <summary>
    ''' An answer for Mono's Open/Save file dialog (form type "DialogForm"): types strFileName as the
    ''' file name and clicks Open or Save.
    ''' </summary>
    Public Function ChooseFile(ByVal strFileName As String) As Action(Of Form)
        Return Sub(f)
                   AllControls(f).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*.")).Text = strFileName
                   AllControls(f).OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Answers modal forms that open one after another, each step as OnDialog does for one; a step
    ''' is armed when the one before it is answered. Returns the messages of the message boxes.
    ''' </summary>
    Public Function OnDialogs(ParamArray aSteps As (FormType As String, Answer As Action(Of Form))()) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim arm As Action(Of Integer) = Nothing
        arm = Sub(i)
                  If i < aSteps.Length Then
                      OnDialog(aSteps(i).FormType, Sub(f)
                                                       If f.GetType().Name = "MessageBoxForm" Then lstMessages.Add(MessageText(f))
                                                       arm(i + 1)
                                                       aSteps(i).Answer(f)
                                                   End Sub)
                  End If
              End Sub
        arm(0)
        Return lstMessages
    End Function

End Module
