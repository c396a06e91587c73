''' <summary>
''' Shows the program's About dialog. On load it sets the icon, localizes the form, then fills the
''' caption, title, version and author labels. Button1 is visible only when the two settings values
''' SN and SNG differ, and it opens the donation page through frmMain. The two link labels open the
''' website and a support e-mail in the system's default handlers.
''' </summary>
Public NotInheritable Class frmAbout

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PictureBox1.Image = My.Resources.icoMainIcon.ToBitmap
        Language.LocalizeForm(Me)
        ' Works on the caption as LocalizeForm left it, so it has to run after that call.
        Me.Text = Language.ReplaceStringVariable(Me.Text, gstrApplicationTitle)
        Me.lblTitle.Text = My.Application.Info.ProductName
        ' Appends to the localized label text, so a label reading "Version" becomes "Version "
        ' followed by the version string.
        Me.lblVersion.Text &= " " & gstrApplicationVersion
        Me.lblAuthor.Text = Language.ReplaceStringVariable(Me.lblAuthor.Text, "Jane Doe")
        Me.Button1.Visible = gSettings.SN <> gSettings.SNG
    End Sub

    Private Sub lnkWebSite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkWebSite.LinkClicked
        ' Process.Start passes the URL to the default browser.
        Process.Start("https://typing-editors.example/fast_typing")
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub lnkEMail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkEMail.LinkClicked
        Process.Start("mailto:support@typing-editors.example")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        frmMain.OpenDonateWebPage()
    End Sub
End Class
