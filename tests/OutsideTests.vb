Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

''' <summary>
''' The command line, sending a text, the tray icon, the update check, the
''' About box, Donate and the help file. Opening a URL or a document ends in Process.Start, which
''' this Mono refuses with Win32Exception: those tests check that the exception comes from
''' Process.Start called by the program's handler.
''' </summary>
Public Class OutsideTests

    ' ---- command line ----

    <Fact>
    Public Sub CommandLineOpensFileWithItsPassword()
        Dim strFile As String = SampleSavedWithPassword("ts-cmdline.ftdf")
        Dim frm As frmMain
        ' Were /p= lost, the password dialog would wait for ever: it is cancelled, and the test fails.
        Dim tmrCancel As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler tmrCancel.Tick, Sub() Application.OpenForms.OfType(Of frmEnterPassword)().ToList().ForEach(Sub(f) f.Close())
        Try
            SetCommandLine(strFile, "/p=secret")
            frm = StartMainWindow()

            Assert.Equal(strFile, frm.tvTreeView1.FileName)
            Assert.Equal("Greetings", frm.tvTreeView1.SelectedNode.Text)
            Assert.True(frm.mnuFileChangePassword.Available)
            ' A file from the command line does not become the file of the next start.
            Assert.Equal(Folder & "Sample.ftdf", gSettings.LastFile)
        Finally
            tmrCancel.Dispose()
            SetCommandLine()
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub CommandLineSwitchesTrayAndWrongPassword()
        Dim strFile As String = SampleSavedWithPassword("ts-cmdline2.ftdf")
        Dim frm As frmMain
        Try
            ' /s: hidden in the tray with the file loaded; the tray's Open shows it.
            SetCommandLine("/s")
            frm = StartMainWindow()
            Assert.False(frm.Visible)
            Assert.True(frm.tvTreeView1.FileLoaded)
            frm.mnuNotifyContextOpen.PerformClick()
            Assert.True(frm.Visible)
            frm.mnuFileExit.PerformClick()

            ' A wrong /p= says so and leaves a new document.
            SetCommandLine(strFile, "/p=wrong")
            Dim strMessage As String = Nothing
            OnDialog("MessageBoxForm", Sub(f)
                                           strMessage = MessageText(f)
                                           ClickButton(f, "OK")
                                       End Sub)
            frm = StartMainWindow()
            Assert.Equal(Language.GetText(910), strMessage)
            Assert.Equal(String.Empty, frm.tvTreeView1.FileName)
            Assert.EndsWith(gSettings.NewFileName, frm.Text)
        Finally
            SetCommandLine()
            File.Delete(strFile)
        End Try
    End Sub

    ' ---- send the selected item's text ----

    <Fact>
    Public Sub SendPastesTextIntoTheFocusedProgramAndRestoresClipboard()
        Dim frm As frmMain = StartMainWindow()
        Dim txtTarget As TextBox = ShowTarget()
        Clipboard.SetText("mine")

        frm.lvListView1.Items(1).Selected = True ' "Hello", movement keys 1|Enter
        frm.mnuXmlListViewContextSend.PerformClick()
        Pump()

        Assert.Equal("Hello, how are you?" & vbLf, txtTarget.Text.Replace(vbCr, ""))
        Assert.Equal("mine", Clipboard.GetText())
        txtTarget.FindForm().Close()
    End Sub

    <Fact>
    Public Sub SendByEnterMovesTheCaretAndSendsTheTitleOfAnEmptyItem()
        Dim frm As frmMain = StartMainWindow()
        Dim txtTarget As TextBox = ShowTarget()

        ' The ".." row has nothing to send: nothing is typed, the window stays as it was, and the
        ' clipboard, which can never read back an empty text, is left as it was.
        Clipboard.SetText("mine")
        frm.lvListView1.SelectedItems.Clear()
        frm.lvListView1.Items(0).Selected = True
        CallPrivate(frm, "lvListView1_KeyDown", frm.lvListView1, New KeyEventArgs(Keys.Enter))
        Pump()
        Assert.Equal(FormWindowState.Normal, frm.WindowState)
        Assert.Equal("", txtTarget.Text)

        ' "Signature" has movement keys 2|Left: the caret ends two characters before the end.
        frm.tvTreeView1.SelectedNode = frm.tvTreeView1.Nodes(0)
        frm.lvListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Signature").Selected = True
        CallPrivate(frm, "lvListView1_KeyDown", frm.lvListView1, New KeyEventArgs(Keys.Enter))
        Pump()
        Assert.Equal("-- John Smith", txtTarget.Text)
        Assert.Equal(txtTarget.Text.Length - 2, txtTarget.SelectionStart)

        ' An item whose text is empty sends its title.
        txtTarget.Clear()
        frm.tvTreeView1.SelectedNode = frm.tvTreeView1.Nodes(0).Nodes(0)
        frm.lvListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Regards").Selected = True
        frm.txtDescription.Text = String.Empty
        frm.mnuXmlListViewContextSend.PerformClick()
        Pump()
        Assert.Equal("Regards", txtTarget.Text)

        ' With no title either, nothing is typed and the clipboard comes back.
        txtTarget.Clear()
        frm.tvTreeView1.SetXmlValue(CType(frm.lvListView1.SelectedItem.Tag, XmlNode), "title", String.Empty)
        frm.mnuXmlListViewContextSend.PerformClick()
        Pump()
        Assert.Equal("", txtTarget.Text)
        Assert.Equal("mine", Clipboard.GetText())
        txtTarget.FindForm().Close()
    End Sub

    ' ---- tray icon ----

    <Fact>
    Public Sub ClosingHidesInTrayWhoseMenuOpensAndExits()
        Dim frm As frmMain = StartMainWindow()
        Assert.True(frm.NotifyIcon1.Visible)

        frm.Close()
        Pump()
        Assert.False(frm.Visible)
        Assert.False(frm.IsDisposed)
        CallPrivate(frm, "NotifyIcon1_DoubleClick", frm.NotifyIcon1, EventArgs.Empty)
        Assert.True(frm.Visible)

        Dim lstAbout As List(Of String) = OnDialog("frmAbout", Sub(f) ClickButton(f, "OK"))
        frm.mnuNotifyContextAbout.PerformClick()
        Assert.NotEmpty(lstAbout)
        Dim lstOptions As List(Of String) = OnDialog("frmOptions", Sub(f) ClickButton(f, "Cancel"))
        frm.mnuNotifyContextOptions.PerformClick()
        Assert.NotEmpty(lstOptions)

        frm.mnuNotifyContextExit.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub ClosingExitsWhenTheTrayOptionIsOff()
        Dim frm As frmMain = StartMainWindow("MinimizeToSystemTray=0")
        frm.Close()
        Pump()
        Assert.True(frm.IsDisposed)
    End Sub

    ' ---- check for updates ----

    <Fact>
    Public Sub UpdateCheckOffersANewerVersionWhoseDownloadOpensItsLink()
        Dim dicSite As New Dictionary(Of String, String)
        Dim lstAsked As New List(Of String)
        Dim srv As HttpListener = StartSite(dicSite, lstAsked)
        Dim strSite As String = srv.Prefixes.First()
        dicSite("/version") = "9.99"
        dicSite("/link") = strSite & "setup.zip"
        Try
            Dim frm As frmMain = StartMainWindow("RemoteVersionLink=" & strSite & "version", "NewVersionDownloadLink=" & strSite & "link")
            Dim exDownload As Exception = Nothing
            Dim blnNewVersionShown As Boolean
            OnDialog("frmUpdate", Sub(f)
                                      ' The dialog runs on the worker thread, whose Load may still be filling in its texts.
                                      Dim sw As Stopwatch = Stopwatch.StartNew()
                                      Do
                                          blnNewVersionShown = AllControls(f).Any(Function(c) c.Text.Contains("9.99"))
                                          Pump(20)
                                      Loop Until blnNewVersionShown OrElse sw.ElapsedMilliseconds > 5000
                                      exDownload = Thrown(Sub() ClickButton(f, "Download"))
                                      f.Close()
                                  End Sub)
            frm.mnuHelpCheckForUpdates.PerformClick()
            WaitForUpdateCheck(frm)

            Assert.True(blnNewVersionShown)
            Assert.Equal({"/version", "/link"}, lstAsked)
            Assert.IsType(Of Win32Exception)(exDownload)
            Assert.Contains("frmUpdate.cmdOK_Click", exDownload.StackTrace)
        Finally
            srv.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateCheckSaysSameOlderFailedAndRefusesANonWebLink()
        Dim dicSite As New Dictionary(Of String, String)
        Dim lstAsked As New List(Of String)
        Dim srv As HttpListener = StartSite(dicSite, lstAsked)
        Dim strSite As String = srv.Prefixes.First()
        Try
            Dim frm As frmMain = StartMainWindow("RemoteVersionLink=" & strSite & "version", "NewVersionDownloadLink=" & strSite & "link")

            dicSite("/version") = gstrApplicationVersion
            Assert.Equal(Language.GetText(917), CheckForUpdatesMessage(frm, frm.mnuHelpCheckForUpdates))
            dicSite("/version") = "0.5"
            Assert.Equal(Language.GetText(917), CheckForUpdatesMessage(frm, frm.mnuNotifyContextCheckForUpdates))
            dicSite.Remove("/version") ' the site answers 404
            Assert.Equal(Language.GetText(916), CheckForUpdatesMessage(frm, frm.mnuHelpCheckForUpdates))

            ' A download link that is not a web address is not opened: the download says it failed.
            dicSite("/version") = "9.99"
            dicSite("/link") = "file:///etc/passwd"
            Dim strMessage As String = Nothing
            Dim exDownload As Exception = Nothing
            OnDialog("frmUpdate", Sub(f)
                                      OnDialog("MessageBoxForm", Sub(m)
                                                                     strMessage = MessageText(m)
                                                                     ClickButton(m, "OK")
                                                                 End Sub)
                                      exDownload = Thrown(Sub() ClickButton(f, "Download"))
                                  End Sub)
            frm.mnuHelpCheckForUpdates.PerformClick()
            WaitForUpdateCheck(frm)
            Assert.Null(exDownload)
            Assert.Equal(Language.GetText(916), strMessage)
        Finally
            srv.Stop()
        End Try
    End Sub

    ' ---- About box ----

    <Fact>
    Public Sub AboutBoxShowsVersionAndOpensItsLinksAndDonation()
        Dim frm As frmMain = StartMainWindow()
        Dim lstThrown As New List(Of Exception)
        Dim lstTexts As List(Of String) = OnDialog("frmAbout", Sub(f)
            Dim frmA As frmAbout = CType(f, frmAbout)
            lstThrown.Add(Thrown(Sub() CallPrivate(frmA, "lnkWebSite_LinkClicked", frmA.lnkWebSite, New LinkLabelLinkClickedEventArgs(frmA.lnkWebSite.Links(0)))))
            lstThrown.Add(Thrown(Sub() CallPrivate(frmA, "lnkEMail_LinkClicked", frmA.lnkEMail, New LinkLabelLinkClickedEventArgs(frmA.lnkEMail.Links(0)))))
            lstThrown.Add(Thrown(Sub() frmA.Button1.PerformClick()))
            frmA.cmdOK.PerformClick()
        End Sub)
        frm.mnuHelpAbout.PerformClick()

        Assert.Contains(lstTexts, Function(s) s.EndsWith(" " & gstrApplicationVersion))
        Assert.Contains(lstTexts, Function(s) s.Contains("Jane Doe"))
        Assert.Equal(3, lstThrown.Count)
        Assert.All(lstThrown, Sub(ex) Assert.IsType(Of Win32Exception)(ex))
        Assert.Contains("frmAbout.lnkWebSite_LinkClicked", lstThrown(0).StackTrace)
        Assert.Contains("frmAbout.lnkEMail_LinkClicked", lstThrown(1).StackTrace)
        Assert.Contains("frmMain.OpenDonateWebPage", lstThrown(2).StackTrace)
    End Sub

    ' ---- Donate ----

    <Fact>
    Public Sub DonateTextAnimatesWhileHelpMenuIsOpenAndOpensThePage()
        Dim frm As frmMain = StartMainWindow()
        frm.mnuHelp.ShowDropDown()
        Pump()
        Assert.StartsWith(" ", frm.mnuHelpDonate.Text)
        Assert.Equal(frm.mnuHelpDonate.Text, frm.mnuNotifyContextDonate.Text)
        frm.mnuHelp.HideDropDown()
        Pump()
        Assert.Equal(Language.GetText(155), frm.mnuHelpDonate.Text)

        Dim ex As Exception = Thrown(Sub() frm.mnuHelpDonate.PerformClick())
        Assert.IsType(Of Win32Exception)(ex)
        Assert.Contains("frmMain.OpenDonateWebPage", ex.StackTrace)
    End Sub

    <Fact>
    Public Sub DonateTextPaddingRunsUpAndDownInElevenTicks()
        Dim frm As frmMain = StartMainWindow()
        Dim lstPadding As New List(Of Integer)
        For i As Integer = 1 To 12
            CallPrivate(frm, "mTimer2_Tick", frm, EventArgs.Empty)
            lstPadding.Add(frm.mnuHelpDonate.Text.Length - frm.mnuHelpDonate.Text.TrimStart().Length)
        Next
        Assert.Equal({1, 2, 3, 4, 5, 5, 4, 3, 2, 1, 0, 1}, lstPadding)
    End Sub

    ' ---- help topics ----

    <Fact>
    Public Sub HelpTopicsOpensReadmeChmOfTheProgramFolder()
        Dim frm As frmMain = StartMainWindow()
        Dim strHelp As String = gstrApplicationFolder & "Readme.chm"
        Assert.True(File.Exists(strHelp))
        Assert.Equal("ITSF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(strHelp), 0, 4))

        Dim ex As Exception = Thrown(Sub() frm.mnuHelpHelpTopics.PerformClick())
        Assert.IsType(Of Win32Exception)(ex)
        Assert.Contains("frmMain.mnuHelpHelpTopics_Click", ex.StackTrace)
    End Sub

    ' ---- helpers ----

    ''' <summary>
    ''' The command line that frmMain_Load reads from My.Application.CommandLineArgs, set as
    ''' WindowsFormsApplicationBase.Run sets it from the real one; none gives the real one back.
    ''' </summary>
    ''' <summary>
    ''' The started program's document saved with the password "secret" as strName in the temp
    ''' folder; the program is then closed.
    ''' </summary>
    Private Shared Function SampleSavedWithPassword(ByVal strName As String) As String
        Dim strFile As String = Path.GetTempPath() & strName
        Dim frm As frmMain = StartMainWindow()
        frm.tvTreeView1.SaveAs(strFile, "secret", XmlTreeView.EncryptionType.Binary)
        frm.mnuFileExit.PerformClick()
        Return strFile
    End Function

    Private Shared Sub SetCommandLine(ParamArray astrArgs As String())
        Dim app As Object = Global.ts.My.MyProject.Application
        app.GetType().GetProperty("InternalCommandLine", BindingFlags.Instance Or BindingFlags.NonPublic) _
            .SetValue(app, If(astrArgs.Length = 0, Nothing, New ReadOnlyCollection(Of String)(astrArgs)))
    End Sub

    ''' <summary>
    ''' A text box in a window of its own, under the mouse pointer: with no window manager the X
    ''' keyboard focus follows the pointer, so this is the program the user works in.
    ''' </summary>
    Private Shared Function ShowTarget() As TextBox
        Dim frmTarget As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Drawing.Rectangle(320, 240, 300, 200)}
        Dim txtTarget As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill}
        frmTarget.Controls.Add(txtTarget)
        frmTarget.Show()
        txtTarget.Focus()
        Cursor.Position = New Drawing.Point(470, 340)
        Pump()
        Return txtTarget
    End Function

    ''' <summary>
    ''' The exception the action throws, unwrapped from reflection's, or Nothing.
    ''' </summary>
    Private Shared Function Thrown(ByVal action As Action) As Exception
        Try
            action()
        Catch ex As TargetInvocationException
            Return ex.InnerException
        Catch ex As Exception
            Return ex
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The update site's stand-in on 127.0.0.1: answers each path of dicSite with its text and any
    ''' other with 404, noting the paths asked in lstAsked.
    ''' </summary>
    Private Shared Function StartSite(ByVal dicSite As Dictionary(Of String, String), ByVal lstAsked As List(Of String)) As HttpListener
        Dim tcpFree As New TcpListener(IPAddress.Loopback, 0)
        tcpFree.Start()
        Dim intPort As Integer = CType(tcpFree.LocalEndpoint, IPEndPoint).Port
        tcpFree.Stop()

        Dim srv As New HttpListener
        srv.Prefixes.Add("http://127.0.0.1:" & intPort & "/")
        srv.Start()
        Dim thr As New Threading.Thread(Sub()
            While srv.IsListening
                Try
                    Dim ctx As HttpListenerContext = srv.GetContext()
                    Dim strPath As String = ctx.Request.Url.AbsolutePath
                    lstAsked.Add(strPath)
                    Dim bytBody As Byte() = {}
                    If dicSite.ContainsKey(strPath) Then
                        bytBody = Text.Encoding.UTF8.GetBytes(dicSite(strPath))
                    Else
                        ctx.Response.StatusCode = 404
                    End If
                    ctx.Response.OutputStream.Write(bytBody, 0, bytBody.Length)
                    ctx.Response.Close()
                Catch ex As Exception
                End Try
            End While
        End Sub) With {.IsBackground = True}
        thr.Start()
        Return srv
    End Function

    Private Shared Sub WaitForUpdateCheck(ByVal frm As frmMain)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Pump(50)
        Loop While frm.BackgroundWorker1.IsBusy AndAlso sw.ElapsedMilliseconds < 20000
    End Sub

    ''' <summary>
    ''' Runs the update check from mnuItem and returns the message it ends with.
    ''' </summary>
    Private Shared Function CheckForUpdatesMessage(ByVal frm As frmMain, ByVal mnuItem As ToolStripMenuItem) As String
        Dim strMessage As String = Nothing
        OnDialog("MessageBoxForm", Sub(f)
                                       strMessage = MessageText(f)
                                       ClickButton(f, "OK")
                                   End Sub)
        mnuItem.PerformClick()
        WaitForUpdateCheck(frm)
        Return strMessage
    End Function
End Class
