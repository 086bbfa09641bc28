' Shows a modal prompt titled with the application's product name, with a system information icon
' and a link that opens a reader download page.
Imports System.Windows.Forms

Public Class frmPDFErrorPrompt

    Public Shared Sub DisplayPrompt(Optional ByVal owner As IWin32Window = Nothing)
        Using prompt As New frmPDFErrorPrompt
            prompt.ShowDialog(owner)
            ' ToBitmap in Load made a new bitmap that the picture box holds, so it is disposed
            ' here after the dialog closes, before Using disposes the form.
            If prompt.pbIcon.Image IsNot Nothing Then prompt.pbIcon.Image.Dispose()
        End Using
    End Sub


#Region "Event Handlers"
    Private Sub frmPDFErrorPrompt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Application.ProductName
        pbIcon.Image = System.Drawing.SystemIcons.Information.ToBitmap
    End Sub

    Private Sub llURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llURL.LinkClicked
        Process.Start("http://get.adobe.com/reader/")
    End Sub
#End Region
End Class
