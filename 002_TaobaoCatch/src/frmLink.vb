''' <summary>
''' Opens the site's home page or its seller page with the system's default handler from the two
''' links, and closes the window from its button; no state is kept.
''' </summary>
Public Class frmLink
    Private Sub lnkTaobao_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTaobao.LinkClicked
        Process.Start("http://www.taobao.com/")
    End Sub

    Private Sub lnkSeller_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSeller.LinkClicked
        Process.Start("http://mai.taobao.com/")
    End Sub

    Private Sub btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub
End Class
