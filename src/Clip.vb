' Automates text replacement in the focused application by simulating keystrokes. GetShortcut
' selects and copies the word left of the caret, SetText puts replacement text on the clipboard
' and pastes it, UnselectShortcut presses Right, and SendControls replays navigation keys. Each
' keystroke path uses SendKeys when gSettings.UseSendInputApiFunction is "0" and the SendInput
' helpers otherwise. SaveClipboard captures one clipboard format into shared fields that
' RestoreClipboard later writes back. Pauses between steps keep messages pumping so the target
' application can process the input.
Imports System.Collections.Specialized
Imports System.IO
Public Class Clip
	''' <summary>
	''' After SaveClipboard, at most one of these four fields is set, taken in the order text,
	''' image, file list, audio.
	''' </summary>
	Private Shared mClipText As String
	Private Shared mClipImage As Image
	Private Shared mClipFileDropList As StringCollection
	Private Shared mClipAudio As Stream

	Public Shared Function GetShortcut() As String
		Dim strShortcut As String

		On Error Resume Next

		Wait()

		If gSettings.UseSendInputApiFunction = "0" Then
			' Ctrl+Shift+Left extends the selection one word left of the caret, and Ctrl+C copies
			' it.
			SendKeys.SendWait("^+{Left}^c")
		Else
			Call SendInput.CopyLastWord()
		End If

		Wait()

		strShortcut = String.Empty
		Dim objTimer As Stopwatch = Stopwatch.StartNew()

		' Polls until the clipboard holds non-empty text, pumping messages between reads. When the
		' copy leaves no text within a second, the shortcut stays empty.
		While strShortcut.Length = 0 AndAlso objTimer.ElapsedMilliseconds < 1000
			strShortcut = Clipboard.GetText()

			My.Application.DoEvents()
		End While

		Return strShortcut
	End Function

	Public Shared Sub SetText(ByVal strText As String)
		Dim strClipboard As String

		On Error Resume Next

		strClipboard = String.Empty

		' Repeats until the clipboard reads back exactly the requested text, because setting it
		' can fail while another process holds the clipboard and On Error Resume Next swallows
		' that error.
		Do
			' An empty text cannot be set; the clipboard is cleared instead, which reads back empty.
			If strText = String.Empty Then Clipboard.Clear() Else Clipboard.SetText(strText)
			strClipboard = Clipboard.GetText()

			My.Application.DoEvents()
		Loop While strText <> strClipboard

		Wait()

		If gSettings.UseSendInputApiFunction = "0" Then
			SendKeys.SendWait("^v")
		Else
			SendInput.CtrlV()
		End If

		Wait()
	End Sub

	Public Shared Sub UnselectShortcut(ByVal strShortcut As String)
		Dim i As Integer

		Wait()

		If gSettings.UseSendInputApiFunction = "0" Then
			' Presses Right once per character of the shortcut, so a four-character shortcut sends
			' four presses.
			For i = 1 To strShortcut.Length
				SendKeys.SendWait("{Right}")
			Next
		Else
			For i = 1 To strShortcut.Length
				SendInput.KeyPress(Keys.Right)
			Next
		End If

		Wait()
	End Sub

	Public Shared Sub SendControls(ByVal strText As String)
		Dim strCommands() As String
		Dim strCommand() As String
		Dim i As Integer
		Dim j As Integer

		On Error Resume Next

		If strText <> String.Empty Then
			' Commands are separated by backslashes and each has the form count|key; for example
			' "3|Right\1|Enter" presses Right three times and then Enter once, and empty segments
			' such as a trailing backslash are skipped.
			strCommands = strText.Split("\"c)

			For i = 0 To strCommands.Length - 1
				If strCommands(i) <> String.Empty Then
					strCommand = strCommands(i).Split("|"c)

					For j = 1 To CInt(strCommand(0))
						' The SendKeys path wraps any key name in braces, while the SendInput path
						' acts only on the names listed below, so any other name sends nothing
						' there.
						If gSettings.UseSendInputApiFunction = "0" Then
							SendKeys.SendWait("{" & strCommand(1) & "}")
							Wait(1)
						Else
							Select Case strCommand(1)
								Case "Right"
									SendInput.KeyPress(Keys.Right)
									Wait(1)
								Case "Left"
									SendInput.KeyPress(Keys.Left)
									Wait(1)
								Case "Up"
									SendInput.KeyPress(Keys.Up)
									Wait(1)
								Case "Down"
									SendInput.KeyPress(Keys.Down)
									Wait(1)
								Case "Home"
									SendInput.KeyPress(Keys.Home)
									Wait(1)
								Case "End"
									SendInput.KeyPress(Keys.End)
									Wait(1)
								Case "PgUp"
									SendInput.KeyPress(Keys.PageUp)
									Wait(1)
								Case "PgDn"
									SendInput.KeyPress(Keys.PageDown)
									Wait(1)
								Case "Tab"
									SendInput.KeyPress(Keys.Tab)
									Wait(1)
								Case "Enter"
									SendInput.KeyPress(Keys.Enter)
									Wait(1)
								Case "Space"
									SendInput.KeyPress(Keys.Space)
									Wait(1)
							End Select
						End If
					Next
				End If
			Next
		End If
	End Sub

	Private Shared Sub Wait()
		' Uses half of the configured replace delay; for example, a delay of 300 gives a 150 ms
		' pause.
		Wait(CInt(gSettings.ReplaceShortcutDelay) / 2)
	End Sub
	Private Shared Sub Wait(ByVal intMilliseconds As Integer)
		Dim objTimer As New Stopwatch
		objTimer.Start()

		' Busy-waits while pumping messages, so the UI stays responsive and queued keystrokes are
		' delivered during the pause.
		While (objTimer.ElapsedMilliseconds < intMilliseconds)
			Application.DoEvents()
		End While

		objTimer.Stop()
	End Sub

	Public Shared Sub SaveClipboard()
		On Error Resume Next

		' Restart clip store variables
		mClipText = Nothing
		mClipImage = Nothing
		mClipFileDropList = Nothing
		mClipAudio = Nothing

		If Clipboard.ContainsText() Then
			mClipText = Clipboard.GetText()
		ElseIf Clipboard.ContainsImage() Then
			mClipImage = Clipboard.GetImage()
		ElseIf Clipboard.ContainsFileDropList() Then
			mClipFileDropList = Clipboard.GetFileDropList()
		ElseIf Clipboard.ContainsAudio() Then
			mClipAudio = Clipboard.GetAudioStream()
		End If
	End Sub

	Public Shared Sub RestoreClipboard()
		On Error Resume Next

		' Writes back the single format SaveClipboard captured; if nothing was captured, the
		' clipboard is left unchanged.
		If mClipText IsNot Nothing Then
			Clipboard.SetText(mClipText)
		ElseIf mClipImage IsNot Nothing Then
			Clipboard.SetImage(mClipImage)
		ElseIf mClipFileDropList IsNot Nothing Then
			Clipboard.SetFileDropList(mClipFileDropList)
		ElseIf mClipAudio IsNot Nothing Then
			Clipboard.SetAudio(mClipAudio)
		End If
	End Sub
End Class
