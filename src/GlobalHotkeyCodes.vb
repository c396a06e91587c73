''' <summary>
''' The program's three global hotkeys: Hotkey1 to Hotkey3 of the settings.
''' </summary>
Public Enum GlobalHotkeyCodes
	MainWindowShowHide = 1
	SendText = 2
	CountText = 3
End Enum
