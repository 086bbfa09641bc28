Public Class frmFlashChartWarning

    Private Sub lnkAdobeFlashPlayer_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAdobeFlashPlayer.LinkClicked
        ' Marks the link visited even if neither launch below succeeds.
        lnkAdobeFlashPlayer.LinkVisited = True
        'Call the Process.Start method to open the download page.
        Try
            Process.Start("http://get.adobe.com/flashplayer")
        Catch ex As Exception
            'The default browser finding failed.  So as a fallback, go ahead and just
            'try to open the link using IE.
            Try
                ' If Internet Explorer also cannot start, the error is swallowed and the click
                ' does nothing.
                Process.Start("IExplore", "http://get.adobe.com/flashplayer")
            Catch
            End Try
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
