Public Class TTExceptionForm
    Inherits TTForm

    Public Shared Function Display(ByVal oEx As Exception, Optional ByVal Message As String = Nothing) As DialogResult
        Using oForm As New TTExceptionForm()
            ' Overwrites the "Label" placeholder set in the constructor, so the label is blank when
            ' Message is omitted.
            oForm.lblError.Text = Message
            oForm.txtDetails.Text = oEx.Message + vbCrLf + "Occurred at : " + vbCrLf + oEx.StackTrace
            ' Returns OK when the user chose Quit and Cancel when they chose Continue.
            Return oForm.ShowDialog()
        End Using
    End Function

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        If Me.txtDetails.Visible = False Then
            Me.txtDetails.Visible = True
             ' The form height switches between showing pnlDetails, which starts at y=108 below
             ' pnlMain, and cutting it off.
             Me.Height = 376
        Else
            Me.txtDetails.Visible = False
            Me.Height = 147
        End If
        Me.Refresh()
    End Sub

    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        ' Cancel matches CancelButton, so Esc also continues, while Enter, as AcceptButton, quits.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

		SetFormText()
    End Sub

    Private Sub SetFormText()
        'Do not localize these strings.  Form levels business do not seek localizable string values
        'for the UI (although it may be done, it adds significant complexity to the development cycle
        'of forms with localizable text and is not recommended!
        btnContinue.Text = "Continue"
        btnExit.Text = "Quit"
        btnDetails.Text = "Details"
        lblError.Text = "Label"
    End Sub

End Class
