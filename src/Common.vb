''' <summary>
''' Holds application-wide globals: the shared Settings instance, the application folder in lower
''' case, and the application title and version text.
''' </summary>
Module Common
	Public gSettings As Settings

	Public gstrApplicationFolder As String = cFunc.AppendBackslash(My.Application.Info.DirectoryPath).ToLower
	Public gstrApplicationTitle As String = My.Application.Info.Title
	Public gstrApplicationVersion As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Build
End Module
