''' <summary>
''' Shows the trial screen at startup. On load it titles the window from ainfo and asks MyClsExpired
''' whether the 15-use trial is spent. If it is, the continue link is relabelled "Unlock"; otherwise
''' the remaining uses are shown. That link opens frmMain during the trial and frmRegister modally
''' afterwards, and closing this form exits the application.
''' </summary>
Public Class frmTrailTip
    Private Const trialTimes As Byte = 15
    Private Sub frmTrailTip_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = ainfo.Title + " " + ainfo.Version
        If MyClsExpired.IsExpired(trialTimes) = True Then
            lblDayLeft.Text = "Your trial period has elapsed."
            llContinue.Text = "Unlock"
        Else
            lblDayLeft.Text = CStr(MyClsExpired.remainTimes(trialTimes)) + " time(s) left to try"
        End If
    End Sub

    Private Sub llExit_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llExit.LinkClicked
        Me.Close()
    End Sub

    Private Sub llPurchase_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llPurchase.LinkClicked
        OpenLink(ainfo.BuyNowLink)
    End Sub

    Private Sub llContinue_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llContinue.LinkClicked

        ' The branch depends on the link's text, which load changes to "Unlock" on expiry, so
        ' renaming either string breaks this switch.
        If llContinue.Text = "Continue" Then
            Dim cf As New frmMain
            cf.Show()
            ' Close here would run the Closed handler, whose Application.Exit would also end
            ' frmMain.
            Me.Dispose()
        Else
            Dim fr As New frmRegister
            fr.ShowDialog()
        End If
    End Sub

    Private Sub frmTrailTip_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Application.Exit()
    End Sub
End Class
