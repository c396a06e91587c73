''' <summary>
''' Image keys of the list's column sort indicator, as XmlTreeView.ResizeDefaultImageList adds them.
''' </summary>
Public NotInheritable Class tsImage
	Public Const SortUp As String = "<k6>"
	Public Const SortDown As String = "<k7>"
	Public Const Blank As String = "<k8>"
End Class
