''' <summary>
''' Shows an information-icon prompt titled with the application's product name, and clicking its
''' link opens a PDF reader download page.
''' </summary>
Public Class RENRENOErrorPrompt

#Region "EVENTS"

    Private Sub RENRENOErrorPrompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The title comes from the assembly's product metadata, not from a fixed string.
        Me.Text = My.Application.Info.ProductName
        pbIcon.Image = SystemIcons.Information.ToBitmap()

    End Sub

    Private Sub llURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llURL.LinkClicked

        System.Diagnostics.Process.Start("http://get.adobe.com/reader/")

    End Sub

#End Region

End Class
