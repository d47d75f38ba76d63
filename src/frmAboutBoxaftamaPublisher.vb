''' <summary>
''' Loads a HotLinkConfiguration from the INI file named by BrideliaINIFile when the dialog opens,
''' setting INIFileName before LoadINIFile. It then fills the caption and labels from resource
''' strings, adding the application version and that configuration's user and company names; OK only
''' closes the dialog.
''' </summary>
Public Class frmAboutBoxaftamaPublisher

    Private Sub frmAboutBoxaftamaPublisher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim HotLinkConfig As New HotLinkConfiguration
        HotLinkConfig.INIFileName = BrideliaINIFile
        HotLinkConfig.LoadINIFile()
        Me.Text = My.Resources.frmMainAboutBrideliaPublisherToolStripMenuItem
        LabelDescription.Text = My.Resources.frmAboutDescription
        LabelVersion.Text = My.Resources.frmAboutVersionInfo & My.Application.Info.Version.ToString
        LabelUser.Text = My.Resources.frmAboutLabelUser
        LabelUserName.Text = My.Resources.frmAboutLabelUserName & HotLinkConfig.UserName
        LabelUserCompanyName.Text = My.Resources.frmAboutLabelUserCompanyName & HotLinkConfig.CompanyName
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
