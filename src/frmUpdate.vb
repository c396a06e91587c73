''' <summary>
''' Dialog that offers a newer version. On load it translates its controls, fills the placeholders
''' in the report and version labels, centres itself on the primary screen and stays on top.
''' NewVersion must be set before the form loads, because Load reads it only once. OK fetches a
''' download address and opens it only when it is an absolute http or https URI. Otherwise it shows
''' message 916, and the form closes in either case.
''' </summary>
Public Class frmUpdate

    Public NewVersion As String

    Private Sub frmUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PictureBox1.Image = My.Resources.icoDownload.ToBitmap
        Icon = My.Resources.icoDownload

        Language.LocalizeForm(Me)

        lblReport.Text = Language.ReplaceStringVariable(lblReport.Text, gstrApplicationTitle)
        lblCurrentVersion.Text = Language.ReplaceNumericVariable(lblCurrentVersion.Text, gstrApplicationVersion)
        lblNewVersion.Text = Language.ReplaceNumericVariable(lblNewVersion.Text, NewVersion)

        Left = CInt(Screen.PrimaryScreen.Bounds.Width / 2 - Width / 2)
        Top = CInt(Screen.PrimaryScreen.Bounds.Height / 2 - Height / 2)

        TopMost = True
    End Sub

#Region "Buttons"
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim strLink As String = cFunc.GetDataFromMySite(gSettings.NewVersionDownloadLink)
        ' Empty, "0" or non-web results all take the error path, so no other URI scheme reaches
        ' Process.Start.
        If strLink = String.Empty OrElse strLink = "0" OrElse Not IsWebLink(strLink) Then
            MessageBox.Show(Me, Language.GetText(916), gstrApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Diagnostics.Process.Start(strLink)
        End If
        Close()
    End Sub

    Private Shared Function IsWebLink(ByVal strLink As String) As Boolean
        Dim uriLink As Uri = Nothing
        If Not Uri.TryCreate(strLink, UriKind.Absolute, uriLink) Then Return False
        Return uriLink.Scheme = Uri.UriSchemeHttp OrElse uriLink.Scheme = Uri.UriSchemeHttps
    End Function
#End Region

End Class
