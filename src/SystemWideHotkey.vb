''' <summary>
''' A key combination registered with Windows as a hotkey for the whole system. HotkeyPressed is
''' raised when it is pressed in any program; HotkeyRegisterFailed when the system refuses it, for
''' example because another program holds it.
''' </summary>
Public Class SystemWideHotkey

	<Flags()>
	Public Enum Modifiers
		Alt = 1
		Control = 2
		Shift = 4
		Win = 8
	End Enum

	Public Event HotkeyPressed()
	Public Event HotkeyRegisterFailed()

	Private Shared mintLastId As Integer

	''' <summary>
	''' The names of frmOptions' key list, with their Keys codes beside them in KeyCodes.
	''' </summary>
	Private Shared ReadOnly KeyNames As String() = {
		"Oem -", "Oem +", "NumPad *", "NumPad +", "NumPad -", "NumPad .", "NumPad /",
		"Oem ;:", "Oem ,", "Oem .", "Oem /?", "Oem `~", "Oem [{", "Oem \|", "Oem ]}", "Oem '",
		"Backspace", "Enter", "Space", "Esc", "Tab", "Clear", "Scroll", "Pause", "Insert", "Delete",
		"Home", "End", "Page Up", "Page Down", "Left Arrow", "Up Arrow", "Right Arrow", "Down Arrow",
		"Browser Back", "Browser Forward", "Browser Refresh", "Browser Stop", "Browser Search",
		"Browser Favorites", "Browser Home", "Volume Mute", "Volume Down", "Volume Up",
		"Media Next Track", "Media Previous Track", "Media Stop", "Media Play Pause",
		"Launch Mail", "Launch Media Select", "Launch App1", "Launch App2"}
	Private Shared ReadOnly KeyCodes As Keys() = {
		Keys.OemMinus, Keys.Oemplus, Keys.Multiply, Keys.Add, Keys.Subtract, Keys.Decimal, Keys.Divide,
		Keys.OemSemicolon, Keys.Oemcomma, Keys.OemPeriod, Keys.OemQuestion, Keys.Oemtilde,
		Keys.OemOpenBrackets, Keys.OemPipe, Keys.OemCloseBrackets, Keys.OemQuotes,
		Keys.Back, Keys.Enter, Keys.Space, Keys.Escape, Keys.Tab, Keys.Clear, Keys.Scroll, Keys.Pause,
		Keys.Insert, Keys.Delete, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown,
		Keys.Left, Keys.Up, Keys.Right, Keys.Down,
		Keys.BrowserBack, Keys.BrowserForward, Keys.BrowserRefresh, Keys.BrowserStop, Keys.BrowserSearch,
		Keys.BrowserFavorites, Keys.BrowserHome, Keys.VolumeMute, Keys.VolumeDown, Keys.VolumeUp,
		Keys.MediaNextTrack, Keys.MediaPreviousTrack, Keys.MediaStop, Keys.MediaPlayPause,
		Keys.LaunchMail, Keys.SelectMedia, Keys.LaunchApplication1, Keys.LaunchApplication2}

	Private ReadOnly mintId As Integer
	Private ReadOnly mWindow As HotkeyWindow
	Private meModifiers As Modifiers
	Private meKey As Keys
	Private mblnRegistered As Boolean

	Public Sub New()
		mintLastId += 1
		mintId = mintLastId
		mWindow = New HotkeyWindow(Me)
	End Sub

	Public Sub RegisterHotkey(ByVal eModifiers As Modifiers, ByVal eKey As Keys)
		UnRegisterHotkey()

		meModifiers = eModifiers
		meKey = eKey
		mblnRegistered = NativeMethods.RegisterHotKey(mWindow.Handle, mintId, CUInt(eModifiers), CUInt(eKey And Keys.KeyCode))

		If Not mblnRegistered Then RaiseEvent HotkeyRegisterFailed()
	End Sub

	Public Sub UnRegisterHotkey()
		If mblnRegistered Then
			NativeMethods.UnregisterHotKey(mWindow.Handle, mintId)
			mblnRegistered = False
		End If
	End Sub

	''' <summary>
	''' The combination as text, e.g. "Ctrl + Shift + F9".
	''' </summary>
	Public Overrides Function ToString() As String
		Dim strText As String = String.Empty

		If (meModifiers And Modifiers.Control) <> 0 Then strText &= "Ctrl + "
		If (meModifiers And Modifiers.Alt) <> 0 Then strText &= "Alt + "
		If (meModifiers And Modifiers.Shift) <> 0 Then strText &= "Shift + "
		If (meModifiers And Modifiers.Win) <> 0 Then strText &= "Win + "

		Return strText & GetKeyName(meKey)
	End Function

	''' <summary>
	''' The key list's name of a Keys code; "(None)" for -1 or a key the list does not hold.
	''' </summary>
	Public Shared Function GetKeyName(ByVal intKeyCode As Integer) As String
		Select Case intKeyCode
			Case Keys.A To Keys.Z, Keys.D0 To Keys.D9
				Return ChrW(intKeyCode)
			Case Keys.NumPad0 To Keys.NumPad9
				Return "NumPad " & CStr(intKeyCode - Keys.NumPad0)
			Case Keys.F1 To Keys.F24
				Return "F" & CStr(intKeyCode - Keys.F1 + 1)
		End Select

		Dim intIndex As Integer = Array.IndexOf(KeyCodes, CType(intKeyCode, Keys))
		Return If(intIndex = -1, "(None)", KeyNames(intIndex))
	End Function

	''' <summary>
	''' The Keys code of a name of the key list; -1 for "(None)" or any other text.
	''' </summary>
	Public Shared Function GetKeyCode(ByVal strKeyName As String) As Integer
		If strKeyName = GetKeyName(-1) Then Return -1

		For intCode As Integer = Keys.D0 To Keys.F24
			If GetKeyName(intCode) = strKeyName Then Return intCode
		Next

		Dim intIndex As Integer = Array.IndexOf(KeyNames, strKeyName)
		Return If(intIndex = -1, -1, CInt(KeyCodes(intIndex)))
	End Function

	Private Sub OnHotkeyPressed()
		RaiseEvent HotkeyPressed()
	End Sub

	''' <summary>
	''' A window without a frame that receives the WM_HOTKEY messages of its owner.
	''' </summary>
	Private Class HotkeyWindow
		Inherits NativeWindow

		Private ReadOnly mOwner As SystemWideHotkey

		Public Sub New(ByVal owner As SystemWideHotkey)
			mOwner = owner
			CreateHandle(New CreateParams With {.Caption = String.Empty})
		End Sub

		Protected Overrides Sub WndProc(ByRef m As Message)
			If m.Msg = NativeMethods.WM_HOTKEY AndAlso m.WParam.ToInt32() = mOwner.mintId Then
				mOwner.OnHotkeyPressed()
			Else
				MyBase.WndProc(m)
			End If
		End Sub
	End Class
End Class
