''' <summary>
''' Fills the title label with the assembly title and version, and the link label with the
''' configured buy address, which a click opens through OpenLink.
''' </summary>
Public Class frmHelpAndContact
    Private Sub frmHelpAndContact_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitle.Text = ainfo.Title + " " + ainfo.Version
        llBuyNow.Text = ainfo.BuyNowLink
    End Sub

    Private Sub llBuyNow_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llBuyNow.LinkClicked
        OpenLink(ainfo.BuyNowLink)
    End Sub
End Class
