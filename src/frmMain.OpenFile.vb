Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

#Region "Public functions"

	''' <summary>
	''' Open file for editing.
	''' </summary>
	''' <param name="strFileName">File name to open.</param>
	''' <param name="strPassword">Encryption password.</param>
	''' <returns>True on success, false otherwise.</returns>
	''' <remarks></remarks>
	Private Overloads Function OpenFile(ByVal strFileName As String, ByVal strPassword As String) As Boolean
		Dim blnResult As Boolean = True
		Dim blnIsEncrypted As Boolean

		blnIsEncrypted = IsEncrypted(strFileName)

		If blnIsEncrypted = True Then
			If strPassword = String.Empty Then
				' Counts down so the dialog shows the attempts left; five wrong passwords leave
				' the result False.
				For i As Integer = 5 To 1 Step -1
					strPassword = GetPassword(i)
					' An empty entry, from Cancel or a blank box, stops the retries.
					If strPassword = String.Empty Then
						' User pressed cancel 
						blnResult = False
						Exit For
					End If

					blnResult = IsValidPassword(strFileName, strPassword)

					If blnResult = True Then
						Exit For
					End If
				Next
			Else
				' A password passed in is checked once, without a prompt.
				blnResult = IsValidPassword(strFileName, strPassword)
			End If
		End If

		If blnResult = True Then
			' Only plain files are read here; encrypted ones just get Password and FileName set.
			If blnIsEncrypted = True Then
				tvTreeView1.Password = strPassword
				tvTreeView1.FileName = strFileName

				' Remembered only when LoadLastFile is not "0" and the file did not come from the
				' command line.
				If gSettings.LoadLastFile <> "0" Then
					If Not mblnFileLoadedViaCommandLine Then
						gSettings.LastFile = tvTreeView1.FileName
					End If
				End If

				mnuFileSetPassword.Visible = False
				mnuFileChangePassword.Visible = True
			Else
				Try
					tvTreeView1.ResizeDefaultImageList(CInt(gSettings.IconSize), CBool(gSettings.UseDefaultIcons), gSettings.GetIcons())
					tvTreeView1.ReadFile(strFileName)

					mnuFileSetPassword.Visible = True
					mnuFileChangePassword.Visible = False
				Catch ex As Exception
					' The error is reported, and the function returns False.
					blnResult = False
					MessageBox.Show(Me, Language.ReplaceStringVariable(Language.GetText(909), ex.Message), Common.gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
				End Try
			End If
		End If

		Return blnResult
	End Function

#End Region ' Public functions

#Region "Private functions"

	''' <summary>
	''' Reads the first 35 bytes to determine if the file has been encrypted.
	''' </summary>
	''' <param name="strFileName">File to examine.</param>
	''' <returns>True if encrypted, false otherwise.</returns>
	''' <remarks></remarks>
	Private Function IsEncrypted(ByVal strFileName As String) As Boolean
		Dim bytSig As Byte() = {1, 2, 3, 0, 0, 104, 216, 235, 101, 248, 60, 138, 1, 31, 161, 53, 147, 134, 149, 109, 218, 205, 90, 193, 232, 8, 52, 165, 160, 243, 30, 219, 6, 255, 255}
		Dim blnIsEncrypted As Boolean, fs As FileStream
		Dim bytFileSig As Byte()

		' Read first 35 bytes of file
		bytFileSig = New Byte(bytSig.Length) {}
		' The buffer is 36 bytes, as VB array bounds are upper indexes. A missing or locked file
		' throws here, uncaught.
		fs = New FileStream(strFileName, FileMode.Open, FileAccess.Read)
		fs.Read(bytFileSig, 0, bytSig.Length)
		fs.Close()

		' Compare the two
		blnIsEncrypted = True
		' The first three bytes are not compared.
		For i As Integer = 3 To bytSig.Length - 1
			If bytFileSig(i) <> bytSig(i) Then
				blnIsEncrypted = False
				Exit For
			End If
		Next

		Return blnIsEncrypted
	End Function

	''' <summary>
	''' Display the password dialog and return input password.
	''' </summary>
	''' <param name="intTryNumber">If file is encrypted, number of password attempts.</param>
	''' <returns>Entered password.</returns>
	''' <remarks></remarks>
	Private Function GetPassword(ByVal intTryNumber As Integer) As String
		Dim strPassword As String, dlgEnterPassword As New frmEnterPassword

		strPassword = String.Empty
		Language.LocalizeForm(dlgEnterPassword)

		' Matches the main window so a topmost main window cannot hide the dialog.
		dlgEnterPassword.TopMost = Me.TopMost
		dlgEnterPassword.lblTryNumber.Text = CStr(intTryNumber)
		If dlgEnterPassword.ShowDialog() = DialogResult.OK Then
			strPassword = dlgEnterPassword.txtPassword.Text
		End If

		dlgEnterPassword.Close()
		dlgEnterPassword.Dispose()

		Return strPassword
	End Function

#End Region ' Private functions

End Class
