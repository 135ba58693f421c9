''' <summary>
''' An about window that closes when the form itself is clicked; its link hands a web address to the
''' shell to open.
''' </summary>
Public Class FormAbout

    Private Sub FormAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Close()
    End Sub

    Private Sub LinkSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkSupport.LinkClicked
        Process.Start("www.2345.com/?REFERRAL_ID")
    End Sub
End Class
