' A Windows Forms options panel for a comparative results report. It lets the user choose up to
' two session questions and toggle whether each is shown, re-rendering the report into the shared
' WebBrowser after each change. The constructor fills both dropdowns from the session's
' single-response and numeric questions. Parallel lists map each dropdown entry back to its
' question object and its session number. Checkbox state is written to both the report and global
' settings.
Imports System
Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary

Public Class ComparativeResultsOptions

    Private m_Report As TTComparativeResultsReport
    Private m_Browser As WebBrowser
    Private m_Session As ITTQuestionList
    ''' <summary>
    ''' Kept parallel with m_QuestionNumbers; dropdown index k maps to element k - 1 in both,
    ''' because index 0 is the "None" entry.
    ''' </summary>
    Private m_Questions As New List(Of ITTQuestion)
    Private m_QuestionNumbers As New List(Of Integer)
    ''' <summary>
    ''' True only while InitializeOptions assigns the checkboxes, so their CheckedChanged handlers
    ''' skip re-rendering.
    ''' </summary>
    Private m_IsLoading As Boolean = False

    Public Sub New(ByVal report As TTComparativeResultsReport, ByVal browser As WebBrowser, ByVal session As ITTQuestionList)
        InitializeComponent()
        m_Report = report
        m_Browser = browser
        m_Session = session
        InitializeOptions()
    End Sub

    Private Sub InitializeOptions()
        ' Setting Checked below raises CheckedChanged, so the flag must already be set to suppress
        ' a report render during construction.
        m_IsLoading = True
        PopulateQuestions()
        chkFirstQuestion.Checked = g_oSettings.ShowFirstQuestion
        chkSecondQuestion.Checked = g_oSettings.ShowSecondQuestion
        m_IsLoading = False
    End Sub

    Private Sub PopulateQuestions()
        ' With no session, the dropdowns stay empty and no SelectedIndex is assigned.
        If IsNothing(m_Session) Then
            Exit Sub
        End If

        Dim question As ITTQuestion = Nothing
        Dim sQuestionText As String = Nothing

        'Add a blank item to both dropdowns
        cboQuestion1.Items.Add("None")
        cboQuestion2.Items.Add("None")

        Dim i As Integer
        ' Questions of other types are skipped, so dropdown positions and session numbers can
        ' differ.
        For i = 0 To m_Session.Questions.Count - 1
            question = m_Session.Question(i)

            'Add text/multiple choice/numeric questions
            If (question.TPQuestionType = eQuestionType.SingleResponse _
                    OrElse question.TPQuestionType = eQuestionType.Numeric) Then
                'Normalize all white space in the question string to be a single space
                sQuestionText = question.Text _
                    .Replace(ControlChars.CrLf, " ") _
                    .Replace(ControlChars.Cr, " ") _
                    .Replace(ControlChars.Lf, " ") _
                    .Replace(ControlChars.Tab, " ")
                ' The label uses the session position, not the dropdown position. If question 0 is
                ' skipped and question 1 qualifies, dropdown index 1 reads "2. ...".
                cboQuestion1.Items.Add((i + 1) & ". " & sQuestionText)
                cboQuestion2.Items.Add((i + 1) & ". " & sQuestionText)

                m_Questions.Add(question)
                m_QuestionNumbers.Add(i + 1)
            End If
        Next
        ' Starts both dropdowns on "None". A programmatic change does not raise
        ' SelectionChangeCommitted, so the report is not touched here.
        cboQuestion1.SelectedIndex = 0
        cboQuestion2.SelectedIndex = 0
    End Sub

    Private Sub cboQuestion1_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboQuestion1.SelectionChangeCommitted
        UpdateFirstQuestion()
    End Sub

    Private Sub cboQuestion2_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboQuestion2.SelectionChangeCommitted
        UpdateSecondQuestion()
    End Sub

    Private Sub UpdateFirstQuestion()
        If cboQuestion1.SelectedIndex = 0 Then
            ' Only the question is cleared; Question1Number keeps its previous value.
            m_Report.Question1 = Nothing
        Else
            m_Report.Question1 = m_Questions(cboQuestion1.SelectedIndex - 1)
            m_Report.Question1Number = m_QuestionNumbers(cboQuestion1.SelectedIndex - 1)
        End If
        m_Report.InitiateReport(m_Browser, True)
    End Sub

    Private Sub UpdateSecondQuestion()
        If cboQuestion2.SelectedIndex = 0 Then
            m_Report.Question2 = Nothing
        Else
            m_Report.Question2 = m_Questions(cboQuestion2.SelectedIndex - 1)
            m_Report.Question2Number = m_QuestionNumbers(cboQuestion2.SelectedIndex - 1)
        End If
        m_Report.InitiateReport(m_Browser, True)
    End Sub

    Private Sub chkFirstQuestion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFirstQuestion.CheckedChanged
        m_Report.ShowQuestion1 = chkFirstQuestion.Checked
        g_oSettings.ShowFirstQuestion = chkFirstQuestion.Checked

        ' During loading, the report flag and setting are still updated; only the render is
        ' deferred.
        If Not m_IsLoading Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkSecondQuestion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSecondQuestion.CheckedChanged
        m_Report.ShowQuestion2 = chkSecondQuestion.Checked
        g_oSettings.ShowSecondQuestion = chkSecondQuestion.Checked

        If Not m_IsLoading Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Public Sub SetFirstQuestion(ByVal question As ITTQuestion)
        If IsNothing(question) Then
            Exit Sub
        End If
        Dim i As Integer
        For i = 0 To m_Questions.Count - 1
            ' Matches by object reference, not by text or number.
            If m_Questions(i) Is question Then
                cboQuestion1.SelectedIndex = i + 1
                Exit For
            End If
        Next
        ' If the question is not found, the selection is left unchanged. A dropdown already on
        ' "None" then also clears the report's first question.
        If cboQuestion1.SelectedIndex = 0 Then
            m_Report.Question1 = Nothing
        End If
    End Sub

    Public Sub SetSecondQuestion(ByVal question As ITTQuestion)
        If IsNothing(question) Then
            Exit Sub
        End If
        Dim i As Integer
        For i = 0 To m_Questions.Count - 1
            If m_Questions(i) Is question Then
                cboQuestion2.SelectedIndex = i + 1
                Exit For
            End If
        Next
        ' Same rule as SetFirstQuestion, applied to the second dropdown and Question2.
        If cboQuestion2.SelectedIndex = 0 Then
            m_Report.Question2 = Nothing
        End If
    End Sub
End Class
