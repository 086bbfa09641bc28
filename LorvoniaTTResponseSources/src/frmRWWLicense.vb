Imports CYVIRO.TTForm

Public Class frmRWWLicense

    ''' <summary>The ResponseWare server the user logs in to (the URL setting); its privacy statement and terms are shown.</summary>
    Friend ServerURL As String = ""
    Private txtPage As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}

    Private Sub frmRWWLicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Start compact, with the browser hidden until a view button is checked.
        Me.ResizeForm(True)
    End Sub
    Private Sub ResizeForm(ByVal bMakeSmall As Boolean)
        If bMakeSmall Then
            Me.Height = 300
            Me.MinimumSize = New Size(542, 300)
            pnlBrowser.Visible = False
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        Else
            Me.Height = 619
            Me.MinimumSize = New Size(542, 619)
            pnlBrowser.Visible = True
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        End If
    End Sub

    Private Sub chkPrivacy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrivacy.CheckedChanged
        If chkPrivacy.Checked Then
            ' Clear the other view button first, because its handler shrinks the form. The resize
            ' below must run after that so the window ends up enlarged.
            Me.chkTerms.Checked = False
            Me.ResizeForm(False)
            ShowPage("privacy.htm")
        Else
            Me.ResizeForm(True)
        End If
        CheckBothUnChecked()
    End Sub

    Private Sub chkTerms_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTerms.CheckedChanged
        If chkTerms.Checked Then
            ' Same order as in chkPrivacy_CheckedChanged, for the same reason.
            Me.chkPrivacy.Checked = False
            Me.ResizeForm(False)
            ShowPage("terms.htm")
        Else
            Me.ResizeForm(True)
        End If
        CheckBothUnChecked()
    End Sub
    Private Sub ShowPage(ByVal sPage As String)
        Dim sURL As String = If(ServerURL.Contains("://"), "", "http://") & ServerURL.TrimEnd("/"c) & "/" & sPage
        Me.webBrowser.Navigate(sURL)
        ' Mono's WebBrowser gets no Document: the page's text is shown in its place.
        If Type.GetType("Mono.Runtime") Is Nothing Then Exit Sub
        pnlBrowser.Controls.Add(txtPage)
        txtPage.BringToFront()
        Try
            txtPage.Text = Net.WebUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Replace(New Net.WebClient().DownloadString(sURL), "<[^>]+>", "")).Trim()
        Catch ex As Exception
            txtPage.Text = ex.Message
        End Try
    End Sub
    Private Sub CheckBothUnChecked()
        If Not chkPrivacy.Checked And Not chkTerms.Checked Then
            Me.ResizeForm(True)
        End If
    End Sub
    'When the user chooses to agree or not...
    Private Sub chkAgree_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAgree.CheckedChanged
        'depending on thier choice, enable or disable the OK button
        Me.btnAccept.Enabled = chkAgree.Checked
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Decline has DialogResult Cancel, so a modal dialog closes after this handler. Clearing the
    ''' boxes means a reused form starts unaccepted.
    ''' </summary>
    Private Sub btnDecline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDecline.Click
        'deselect all of the boxes
        chkAgree.Checked = False
        chkPrivacy.Checked = False
        chkTerms.Checked = False
    End Sub

    Private Sub webBrowser_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles webBrowser.Navigating
        'If you click on links in the webControl, you end up trying to access the full web page.
        ' Trap it here and redirect it to the system browser
        If e.Url.OriginalString = "http://www.poll.example/" Then
            ' Only this exact URL string goes to the system browser. Every other link still loads
            ' inside the embedded control.
            Process.Start(e.Url.OriginalString)
            e.Cancel = True
        End If
    End Sub

End Class
