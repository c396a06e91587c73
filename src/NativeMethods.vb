Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' The Windows API functions that the program calls, in their Unicode (W) forms.
''' </summary>
Friend NotInheritable Class NativeMethods

	''' <summary>
	''' HotkeyWindow.WndProc compares this message's WParam with its hotkey id, so each
	''' SystemWideHotkey reacts only to its own registration.
	''' </summary>
	Friend Const WM_HOTKEY As Integer = &H312
	''' <summary>
	''' Stored in INPUT.type, this value tells Windows to read the union as its ki member.
	''' </summary>
	Friend Const INPUT_KEYBOARD As Integer = 1
	''' <summary>
	''' KeyEvent sets this flag for a release and 0 for a press, so each key is sent as a down and
	''' up pair.
	''' </summary>
	Friend Const KEYEVENTF_KEYUP As Integer = 2

	''' <summary>
	''' The Unicode charset makes the two ByValTStr fields fixed buffers of 260 and 80 wide
	''' characters, matching SHGetFileInfoW.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
	Friend Structure SHFILEINFO
		Public hIcon As IntPtr
		Public iIcon As Integer
		Public dwAttributes As UInteger
		<MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
		Public szDisplayName As String
		<MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)>
		Public szTypeName As String
	End Structure

	<StructLayout(LayoutKind.Sequential)>
	Friend Structure MOUSEINPUT
		Public dx As Integer
		Public dy As Integer
		Public mouseData As Integer
		Public dwFlags As Integer
		Public time As Integer
		Public dwExtraInfo As IntPtr
	End Structure

	<StructLayout(LayoutKind.Sequential)>
	Friend Structure KEYBDINPUT
		''' <summary>
		''' KeyEvent fills only the virtual key, so wScan and time stay 0.
		''' </summary>
		Public wVk As UShort
		Public wScan As UShort
		Public dwFlags As Integer
		Public time As Integer
		''' <summary>
		''' IntPtr makes this field pointer-sized, so the structure's layout follows the process
		''' bitness as Windows expects.
		''' </summary>
		Public dwExtraInfo As IntPtr
	End Structure

	''' <summary>
	''' A union in Windows: the mouse member sets its size, the keyboard member is the one sent.
	''' </summary>
	<StructLayout(LayoutKind.Explicit)>
	Friend Structure INPUTUNION
		<FieldOffset(0)> Public mi As MOUSEINPUT
		<FieldOffset(0)> Public ki As KEYBDINPUT
	End Structure

	<StructLayout(LayoutKind.Sequential)>
	Friend Structure INPUT
		Public type As Integer
		''' <summary>
		''' Send passes Marshal.SizeOf of this structure as cbSize, so the union must keep its full
		''' size for SendInput to accept the array.
		''' </summary>
		Public u As INPUTUNION
	End Structure

	<DllImport("kernel32.dll", CharSet:=CharSet.Unicode, EntryPoint:="ExpandEnvironmentStringsW")>
	Friend Shared Function ExpandEnvironmentStrings(ByVal lpSrc As String, ByVal lpDst As StringBuilder, ByVal nSize As Integer) As Integer
	End Function

	<DllImport("shlwapi.dll", CharSet:=CharSet.Unicode, EntryPoint:="PathCompactPathExW")>
	Friend Shared Function PathCompactPathEx(ByVal pszOut As StringBuilder, ByVal pszSrc As String, ByVal cchMax As UInteger, ByVal dwFlags As Integer) As <MarshalAs(UnmanagedType.Bool)> Boolean
	End Function

	<DllImport("shell32.dll", CharSet:=CharSet.Unicode, EntryPoint:="SHGetFileInfoW")>
	Friend Shared Function SHGetFileInfo(ByVal pszPath As String, ByVal dwFileAttributes As UInteger, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As UInteger, ByVal uFlags As UInteger) As IntPtr
	End Function

	''' <summary>
	''' The icon handles returned here must be released with DestroyIcon.
	''' </summary>
	<DllImport("shell32.dll", CharSet:=CharSet.Unicode, EntryPoint:="ExtractIconExW")>
	Friend Shared Function ExtractIconEx(ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIcons As UInteger) As UInteger
	End Function

	<DllImport("user32.dll")>
	Friend Shared Function DestroyIcon(ByVal hIcon As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
	End Function

	''' <summary>
	''' SetLastError keeps the failure code for Marshal.GetLastWin32Error. The Modifiers values 1,
	''' 2, 4 and 8 of SystemWideHotkey are passed straight as fsModifiers.
	''' </summary>
	<DllImport("user32.dll", SetLastError:=True)>
	Friend Shared Function RegisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As UInteger, ByVal vk As UInteger) As <MarshalAs(UnmanagedType.Bool)> Boolean
	End Function

	<DllImport("user32.dll")>
	Friend Shared Function UnregisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer) As <MarshalAs(UnmanagedType.Bool)> Boolean
	End Function

	''' <summary>
	''' The return value is the number of events Windows inserted into the input stream.
	''' </summary>
	<DllImport("user32.dll", SetLastError:=True)>
	Friend Shared Function SendInput(ByVal nInputs As UInteger, ByVal pInputs As INPUT(), ByVal cbSize As Integer) As UInteger
	End Function

End Class
