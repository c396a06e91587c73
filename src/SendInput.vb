Imports System.Runtime.InteropServices

''' <summary>
''' Sends keystrokes through the Windows SendInput function: the same keys as the SendKeys
''' strings that Clip uses when UseSendInputApiFunction is "0".
''' </summary>
Public NotInheritable Class SendInput

	''' <summary>
	''' Ctrl+Shift+Left, then Ctrl+C ("^+{Left}^c").
	''' </summary>
	Public Shared Sub CopyLastWord()
		Send(KeyEvent(Keys.ControlKey, False), KeyEvent(Keys.ShiftKey, False),
			 KeyEvent(Keys.Left, False), KeyEvent(Keys.Left, True),
			 KeyEvent(Keys.ShiftKey, True),
			 KeyEvent(Keys.C, False), KeyEvent(Keys.C, True),
			 KeyEvent(Keys.ControlKey, True))
	End Sub

	''' <summary>
	''' Ctrl+V ("^v").
	''' </summary>
	Public Shared Sub CtrlV()
		Send(KeyEvent(Keys.ControlKey, False), KeyEvent(Keys.V, False),
			 KeyEvent(Keys.V, True), KeyEvent(Keys.ControlKey, True))
	End Sub

	Public Shared Sub KeyPress(ByVal eKey As Keys)
		Send(KeyEvent(eKey, False), KeyEvent(eKey, True))
	End Sub

	Private Shared Function KeyEvent(ByVal eKey As Keys, ByVal blnUp As Boolean) As NativeMethods.INPUT
		Dim objInput As New NativeMethods.INPUT

		objInput.type = NativeMethods.INPUT_KEYBOARD
		objInput.u.ki.wVk = CUShort(eKey And Keys.KeyCode)
		objInput.u.ki.dwFlags = If(blnUp, NativeMethods.KEYEVENTF_KEYUP, 0)

		Return objInput
	End Function

	Private Shared Sub Send(ByVal ParamArray aInputs As NativeMethods.INPUT())
		NativeMethods.SendInput(CUInt(aInputs.Length), aInputs, Marshal.SizeOf(GetType(NativeMethods.INPUT)))
	End Sub
End Class
