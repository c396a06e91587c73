''' <summary>
''' Set / change the password; an encrypted file asks for it (5 tries); Rijndael's errors.
''' </summary>
Public Class PasswordTests
    ''' <summary>An answer for frmEnterPassword: notes the tries left it shows and enters strPassword.</summary>
    Private Shared Function EnterPassword(ByVal strPassword As String, ByVal lstTries As List(Of String)) As (String, Action(Of Form))
        Return ("frmEnterPassword", Sub(f)
                                        Dim dlg As frmEnterPassword = DirectCast(f, frmEnterPassword)
                                        lstTries.Add(dlg.lblTryNumber.Text)
                                        dlg.txtPassword.Text = strPassword
                                        If strPassword = String.Empty Then dlg.cmdCancel.PerformClick() Else dlg.cmdOK.PerformClick()
                                    End Sub)
    End Function

    Private Shared ReadOnly ClickOK As (String, Action(Of Form)) = ("MessageBoxForm", Sub(f) ClickButton(f, "OK"))

    <Fact>
    Public Sub SetPasswordSaveReopenAndChangePassword()
        Dim strFile As String = CopyOfSample("ts_secret.ftdf")
        Dim frm As frmMain = StartMainWindow("LastFile=" & strFile)

        ' Set Password: OK waits for two equal boxes; the unchanged document is saved encrypted at once
        Dim blnOkOnMismatch As Boolean = True
        OnDialog("frmSetPassword", Sub(f)
                                       Dim dlg As frmSetPassword = DirectCast(f, frmSetPassword)
                                       dlg.txtPassword.Text = "one"
                                       dlg.txtPasswordConfirm.Text = "on"
                                       blnOkOnMismatch = dlg.cmdOK.Enabled
                                       dlg.txtPasswordConfirm.Text = "one"
                                       dlg.cmdOK.PerformClick()
                                   End Sub)
        frm.mnuFileSetPassword.PerformClick()
        Assert.False(blnOkOnMismatch)
        Assert.True(CBool(CallPrivate(frm, "IsEncrypted", strFile)))
        Assert.True(frm.mnuFileChangePassword.Available)

        ' reopened from the recent files: a wrong password says so and asks again
        frm.mnuFileNew.PerformClick()
        Dim lstTries As New List(Of String)
        Dim lstMessages As List(Of String) = OnDialogs(EnterPassword("two", lstTries), ClickOK, EnterPassword("one", lstTries))
        frm.mnuFileRecentFiles.DropDownItems(0).PerformClick()
        Assert.StartsWith("Wrong password!", Assert.Single(lstMessages))
        Assert.Equal({"5", "4"}, lstTries)
        Assert.Equal(strFile, frm.tvTreeView1.FileName)
        Assert.Equal("Greetings", frm.tvTreeView1.SelectedNode.Text)

        ' Change Password: OK waits for the current password and two equal new ones; saved at once
        Dim lstOk As New List(Of Boolean)
        OnDialog("frmChangePassword", Sub(f)
                                          Dim dlg As frmChangePassword = DirectCast(f, frmChangePassword)
                                          dlg.txtPassword.Text = "three"
                                          dlg.txtPasswordConfirm.Text = "three"
                                          dlg.txtCurrentPassword.Text = "two"
                                          lstOk.Add(dlg.cmdOK.Enabled)
                                          dlg.txtCurrentPassword.Text = "one"
                                          dlg.txtPasswordConfirm.Text = "thre"
                                          lstOk.Add(dlg.cmdOK.Enabled)
                                          dlg.txtPasswordConfirm.Text = "three"
                                          lstOk.Add(dlg.cmdOK.Enabled)
                                          dlg.cmdOK.PerformClick()
                                      End Sub)
        frm.mnuFileChangePassword.PerformClick()
        Assert.Equal({False, False, True}, lstOk)
        Assert.Contains("Greetings", Rijndael.DecryptFromBytes(File.ReadAllBytes(strFile), "three"))
        File.Delete(strFile)
    End Sub

    ''' <summary>Set Password on a document with unsaved edits keeps the file until the next Save.</summary>
    <Fact>
    Public Sub PasswordSetOnEditedDocumentIsWrittenOnSave()
        Dim strFile As String = CopyOfSample("ts_later.ftdf")
        Dim frm As frmMain = StartMainWindow("LastFile=" & strFile)
        frm.lvListView1.Items(1).Selected = True
        frm.txtDescription.Text = "edited"

        OnDialogs(("frmSetPassword", Sub(f)
                                         Dim dlg As frmSetPassword = DirectCast(f, frmSetPassword)
                                         dlg.txtPassword.Text = "pw"
                                         dlg.txtPasswordConfirm.Text = "pw"
                                         dlg.cmdOK.PerformClick()
                                     End Sub), ClickOK)
        frm.mnuFileSetPassword.PerformClick()
        Assert.False(CBool(CallPrivate(frm, "IsEncrypted", strFile)))

        frm.mnuFileSave.PerformClick()
        Assert.Contains("edited", Rijndael.DecryptFromBytes(File.ReadAllBytes(strFile), "pw"))
        File.Delete(strFile)
    End Sub

    ''' <summary>
    ''' Opening an encrypted file: five wrong tries give up; a corrupted file says so and asks again.
    ''' </summary>
    <Fact>
    Public Sub EncryptedFileGivesUpAfterFiveTriesAndReportsCorruption()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "ts_locked.ftdf")
        Dim bytData As Byte() = Rijndael.EncryptToBytes(File.ReadAllText(Folder & "Sample.ftdf"), "key")
        File.WriteAllBytes(strFile, bytData)
        Dim frm As frmMain = StartMainWindow()

        Dim lstTries As New List(Of String)
        Dim lstMessages As List(Of String) = OnDialogs(Enumerable.Range(1, 5).SelectMany(Function(i) {EnterPassword("bad", lstTries), ClickOK}).ToArray())
        Assert.False(CBool(CallPrivate(frm, "OpenFile", strFile, True, String.Empty, False)))
        Assert.Equal({"5", "4", "3", "2", "1"}, lstTries)
        Assert.All(lstMessages, Sub(s) Assert.StartsWith("Wrong password!", s))
        Assert.Equal(5, lstMessages.Count)
        Assert.Equal(Folder & "Sample.ftdf", frm.tvTreeView1.FileName)

        bytData(bytData.Length - 2) = bytData(bytData.Length - 2) Xor CByte(&HFF)
        File.WriteAllBytes(strFile, bytData)
        lstTries.Clear()
        lstMessages = OnDialogs(EnterPassword("key", lstTries), ClickOK, EnterPassword(String.Empty, lstTries))
        Assert.False(CBool(CallPrivate(frm, "OpenFile", strFile, True, String.Empty, False)))
        Assert.StartsWith("Corrupted file", Assert.Single(lstMessages))
        Assert.Contains(strFile, lstMessages(0))
        Assert.Equal({"5", "4"}, lstTries)
        File.Delete(strFile)
    End Sub

    ''' <summary>Rijndael: a round trip, then the wrong-password and corrupted-file errors.</summary>
    <Fact>
    Public Sub RijndaelRejectsWrongPasswordAndCorruptedData()
        Dim bytData As Byte() = Rijndael.EncryptToBytes("<document>ä</document>", "pw")
        Assert.Equal("<document>ä</document>", Rijndael.DecryptFromBytes(bytData, "pw"))

        Dim ex As Rijndael.RijndaelException = Assert.Throws(Of Rijndael.RijndaelException)(Function() Rijndael.DecryptFromBytes(bytData, "pW"))
        Assert.Equal(Rijndael.ErrorCode.WrongPassword, ex.Code)

        bytData(bytData.Length - 2) = bytData(bytData.Length - 2) Xor CByte(&HFF)
        ex = Assert.Throws(Of Rijndael.RijndaelException)(Function() Rijndael.DecryptFromBytes(bytData, "pw"))
        Assert.Equal(Rijndael.ErrorCode.CorruptedFile, ex.Code)
    End Sub
End Class
