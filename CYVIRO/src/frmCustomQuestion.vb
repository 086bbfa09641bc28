''' <summary>
''' Collects a question and its answer lines for a poll and hands them back through the Title and
''' Body properties. A caller may preset Title and Body after construction, and the Load handler
''' copies them into the text boxes. Start Polling rejects an empty question or empty answers, then
''' sets m_bGood, switches DialogResult to OK and closes. The Closing handler runs on every close:
''' it uses m_bGood to decide between clearing both properties and storing the question with at most
''' ten non-empty answer lines joined by CRLF.
''' </summary>
Public Class frmCustomQuestion
    Inherits TTForm
    Private _Title As String = ""
    Private _Body As String = ""
    ''' <summary>
    ''' m_bGood is only set after both text boxes pass validation, so any other way of closing
    ''' leaves it False and the Closing handler discards the input.
    ''' </summary>
    Private m_bGood As Boolean = False
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
        End Set
    End Property
    Public Property Body() As String
        Get
            Return _Body
        End Get
        Set(ByVal value As String)
            _Body = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        SetFormText()

        ' Cancel is the default, so the Cancel button or the window's close box reports Cancel,
        ' and only Start Polling switches it to OK.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub SetFormText()
        btnStartPolling.Text = "Start Polling"
        btnCancel.Text = "Cancel"
        lblAnswerInstructions.Text = "Each answer needs to be on its own line."
        Text = "Custom Question"
        lblAnswer.Text = "Enter Answer Text..."
        lblQuestion.Text = "Enter Question Text..."
        ' These fields are cleared while the constructor runs, before the caller can assign Title
        ' or Body, so values set after New survive until Load.
        _Title = ""
        _Body = ""
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmCustomQuestion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.txtTitle.Text = _Title
        Me.txtBody.Text = _Body
        Me.txtTitle.Focus()
    End Sub

    Private Sub btnStartPolling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartPolling.Click
        If (Trim(txtTitle.Text) = "") Then
            DradaVan.ShowForm("Question text cannot be blank. Please enter valid question text.", _
                              MsgBoxStyle.OkOnly, "", Me, "OK")
            Exit Sub
        End If

        ' A body made only of spaces is rejected here, but later each line is kept unless it is
        ' exactly empty, so a line of spaces still counts as an answer once some other line has
        ' text.
        If (Trim(txtBody.Text.Trim) = "") Then
            DradaVan.ShowForm("Answer text cannot be blank. Please enter a valid answer.", _
                              MsgBoxStyle.OkOnly, "", Me, "OK")
            Exit Sub
        End If

        ' Set first: under Mono, setting DialogResult on a modal form raises Closing at once.
        m_bGood = True
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmCustomQuestion_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing fires for every close, so a cancelled dialog always returns empty Title and
        ' Body.
        If (m_bGood = False) Then
            _Body = ""
            _Title = ""
        Else
            _Title = txtTitle.Text

            Dim strAnswers As String = ""

            Dim i As Integer        ' used as a line counter
            Dim iAnswersCount As Integer        ' counts the non-blank answer lines
            ' Lines "Yes", "", "No" give strAnswers = CRLF & "Yes" & CRLF & "No" and iAnswersCount
            ' = 2.
            For i = 0 To UBound(txtBody.Lines)
                If (txtBody.Lines(i).Equals("") = False) Then
                    strAnswers &= vbCrLf & (txtBody.Lines(i))
                    iAnswersCount += 1
                    ' Once the tenth non-empty line is stored, any further lines are ignored.
                    If (iAnswersCount = 10) Then
                        Exit For        ' make sure we only store the 1st 10 non-blank lines.
                    End If
                End If
            Next
            ' Substring(2) drops the leading vbCrLf, so the example gives "Yes" & CRLF & "No";
            ' validation guarantees at least one non-empty line, so the string is never shorter
            ' than two characters.
            _Body = strAnswers.Substring(2)
        End If

    End Sub
End Class
