' Shows a modal message box whose text comes from the Message property, with an OK button and a
' link that opens a download page in the default browser.
Imports System.Windows.Forms

Public Class frmJavaDownload
    Public Shared Sub Display(ByVal message As String)

        Dim form As New frmJavaDownload
        form.Message = message
        form.ShowDialog()
        ' ShowDialog leaves the form undisposed when it closes, so Display disposes it itself once
        ' the dialog returns.
        form.Dispose()
        form = Nothing
    End Sub


    Public Property Message() As String
        Get
            Return Me.lblMessage.Text
        End Get
        Set(ByVal value As String)
            Me.lblMessage.Text = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lnkJava_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkJava.LinkClicked
        Process.Start("http://java.com/en/download/index.jsp")
    End Sub
End Class
