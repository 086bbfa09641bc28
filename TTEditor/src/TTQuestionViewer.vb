' A Windows Forms user control that shows one question from the session library and lets the user
' edit it, writing each edit straight into the question object and then raising DataChanged.
' SetQuestion chooses a panel by question type: the multiple-choice answer view avAnswers, a
' short-answer keyword panel, a numeric-response panel, or an "unsupported" label. Each Update
' routine shows its own panel and hides the others. For short-answer and numeric questions the
' held question is replaced by its Base, so later handlers can cast oQuestion straight to
' ShortAnswerQuestion or NumericResponseQuestion. The numeric LostFocus handlers keep minimum ≤
' acceptable ≤ maximum, and they move NumericValueType among None, CorrectOnly, RangeOnly and
' CorrectAndRange as boxes are filled or cleared.
Imports System.ComponentModel
Imports Lorvonia.TTSessionLibrary


Public Class TTQuestionViewer
    Inherits System.Windows.Forms.UserControl

#Region " Interfaces "

    ''' <summary>
    ''' Raised after an edit has been written into the question. The argument is the edited object:
    ''' oQuestion, its Base, or the multi-choice question passed up from avAnswers.
    ''' </summary>
    Public Event DataChanged(ByVal oQuestion As ITTQuestion)

#End Region

#Region " Data Members "

    ''' <summary>
    ''' The question currently shown, or Nothing when there is none. For short-answer and numeric
    ''' types it is replaced by its Base.
    ''' </summary>
    Private oQuestion As ITTQuestion

    ''' <summary>
    ''' Set only by UpdateNumericResponse and reset to Nothing by the other Update routines. The
    ''' numeric LostFocus handlers use it without checking for Nothing, so they rely on the numeric
    ''' panel being the one on screen.
    ''' </summary>
    Private oNumRespQuestion As NumericResponseQuestion

#End Region

#Region " Property Accessors "

    ''' <summary>
    ''' The setter also pushes the value into avAnswers, so the answer view follows the designer
    ''' setting.
    ''' </summary>
    Private _CanChangeAnswers As Boolean = False
    <Description("Allow Answer Text and value to change")> _
    <Category("TT Settings")> _
    <DefaultValue(False)> _
    Public Property CanChangeAnswers() As Boolean
        Get
            Return _CanChangeAnswers
        End Get
        Set(ByVal value As Boolean)
            _CanChangeAnswers = value
            avAnswers.CanChangeAnswers = value
        End Set
    End Property

    ''' <summary>
    ''' The setter forwards the value to avAnswers.AllowReorder. SetQuestion also writes
    ''' AllowReorder directly, depending on whether the question has HTML.
    ''' </summary>
    Private _CanReorderAnswers As Boolean = True
    <Description("Allow Answers to be reordered via Drag and Drop")> _
    <Category("TT Settings")> _
    <DefaultValue(True)> _
    Public Property CanReorderAnswers() As Boolean
        Get
            Return _CanReorderAnswers
        End Get
        Set(ByVal value As Boolean)
            _CanReorderAnswers = value
            avAnswers.AllowReorder = value
        End Set
    End Property

    ''' <summary>
    ''' The setter shows or hides pnlMCBottom together with the answer view's add/delete flag.
    ''' </summary>
    Private _CanAddDeleteAnswers As Boolean = False
    <Description("Allow Answers to be Added and Deleted")> _
    <Category("TT Settings")> _
    <DefaultValue(False)> _
    Public Property CanAddDeleteAnswers() As Boolean
        Get
            Return _CanAddDeleteAnswers
        End Get
        Set(ByVal value As Boolean)
            _CanAddDeleteAnswers = value
            pnlMCBottom.Visible = value
            avAnswers.CanAddDeleteAnswers = value
        End Set
    End Property

    ''' <summary>
    ''' Only stored here; none of the code in this class reads it.
    ''' </summary>
    Private _IsQuestionList As Boolean = False
    <Description("Display Question List Properties")> _
    <Category("TT Settings")> _
    <DefaultValue(False)> _
    Public Property IsQuestionList() As Boolean
        Get
            Return _IsQuestionList
        End Get
        Set(ByVal value As Boolean)
            _IsQuestionList = value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Force the cursor to the questions textbox and select all of the data
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EnterQuestionText()
        txtQuestion.Focus()
        txtQuestion.SelectAll()
    End Sub

    ''' <summary>
    ''' Passes straight through to the base control's RightToLeft.
    ''' </summary>
    Public Overrides Property RightToLeft() As System.Windows.Forms.RightToLeft
        Get
            Return MyBase.RightToLeft
        End Get
        Set(ByVal Value As System.Windows.Forms.RightToLeft)
            MyBase.RightToLeft = Value
        End Set
    End Property

#End Region

#Region " Private Methods "

    Private ReadOnly Property IsViewOnly() As Boolean
        Get
            Return False
        End Get
    End Property

    Private Sub SetFormText()
    End Sub

    ''' <summary>
    ''' Redraws the current question without the full reset that SetQuestion does. When the base
    ''' type is SingleResponse, only the answers and the advanced-scoring lock are re-read. Other
    ''' types are dispatched on TPQuestionType and their Update routine runs again.
    ''' </summary>
    Public Sub RefreshQuestion()
        If oQuestion Is Nothing Then
            Return
        End If

        Select Case oQuestion.Base.BaseQuestionType
            Case eQuestionType.SingleResponse
                RefreshMultiChoice()
            Case Else
                Select Case oQuestion.TPQuestionType
                    Case eQuestionType.ShortAnswer
                        lblQuestionType.Text = "Short Answer"
                        ' Swapped to Base so that the cast to ShortAnswerQuestion inside UpdateFIB
                        ' succeeds.
                        oQuestion = oQuestion.Base
                        UpdateFIB()
                    Case eQuestionType.Numeric
                        lblQuestionType.Text = "Numeric Response"
                        ' Swapped to Base so that the cast to NumericResponseQuestion inside
                        ' UpdateNumericResponse succeeds.
                        oQuestion = oQuestion.Base
                        UpdateNumericResponse()
                    Case eQuestionType.Matching, eQuestionType.M2M, _
                        eQuestionType.M2MLegacy, eQuestionType.Essay
                        UpdateUnsupported()
                    Case Else
                        lblQuestionType.Text = "Unknown"
                        UpdateUnsupported()
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' When the same instance is passed again, the view only refreshes, so the layout and the
    ''' read-only flags are not rebuilt.
    ''' </summary>
    Public Sub SetQuestion(ByVal oNewQuestion As ITTQuestion)
        If oQuestion Is oNewQuestion Then
            RefreshQuestion()
            Return
        End If
        ' Suspends layout while panels are switched. Both exit paths below call ResumeLayout.
        Me.SuspendLayout()
        oQuestion = oNewQuestion

        ' Cleared first because the loop below appends to it. For example, versions A and B give
        ' "A B ", with a trailing space.
        lblVersions.Text = ""

        ' With no question the top and warning panels are hidden and only the unsupported label
        ' fills the control.
        If oQuestion Is Nothing Then
            pnlWarning.Visible = False
            pnlTop.Visible = False
            Me.Visible = True
            UpdateUnsupported()
            Me.ResumeLayout()
            Return
        End If

        pnlTop.Visible = True
        Me.Visible = True
        For Each oVersion As TTVersion In oQuestion.Base.VersionList
            lblVersions.Text &= oVersion.Code & " "
        Next

        ' A question with HTML content is shown read-only here: the warning panel appears, and
        ' text editing, reordering and adding answers are switched off. Otherwise all of these are
        ' switched back on.
        If oQuestion.HTML <> "" Then
            pnlWarning.Visible = True
            txtQuestion.ReadOnly = True
            btnAddAnswer.Enabled = False
            avAnswers.AllowTextEdit = False
            avAnswers.AllowReorder = False
        Else
            pnlWarning.Visible = False
            txtQuestion.ReadOnly = False
            avAnswers.AllowReorder = True
            avAnswers.AllowTextEdit = True
            btnAddAnswer.Enabled = True
        End If

        ' The text is shown before the type dispatch, so every type, including unsupported ones,
        ' displays its question text.
        txtQuestion.Text = oQuestion.Text

        ' Single, multi and priority-ranking questions share the multiple-choice panel.
        ' Short-answer and numeric questions switch oQuestion to Base before their panel is
        ' filled.
        Select Case oQuestion.TPQuestionType
            Case eQuestionType.SingleResponse
                lblQuestionType.Text = "Single Response"
                UpdateMultiChoice()
            Case eQuestionType.MultiResponse
                lblQuestionType.Text = "Multi Response"
                UpdateMultiChoice()
            Case eQuestionType.PriorityRanking
                lblQuestionType.Text = "Priority Ranking"
                UpdateMultiChoice()
            Case eQuestionType.ShortAnswer
                lblQuestionType.Text = "Short Answer"
                oQuestion = oQuestion.Base
                UpdateFIB()
            Case eQuestionType.Numeric
                lblQuestionType.Text = "Numeric Response"
                oQuestion = oQuestion.Base
                UpdateNumericResponse()
            Case eQuestionType.Matching
                lblQuestionType.Text = "Matching"
                UpdateUnsupported()
            Case eQuestionType.M2M
                lblQuestionType.Text = "Moment to Moment"
                UpdateUnsupported()
            Case eQuestionType.M2MLegacy
                lblQuestionType.Text = "Moment to Moment (Legacy)"
                UpdateUnsupported()
            Case eQuestionType.Essay
                lblQuestionType.Text = "Essay"
                UpdateUnsupported()
            Case Else
                lblQuestionType.Text = "Unknown"
                UpdateUnsupported()
        End Select
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Fills the control with the unsupported label and hides all four panels. It also clears the
    ''' numeric-question reference.
    ''' </summary>
    Private Sub UpdateUnsupported()
        lblUnsupported.Dock = DockStyle.Fill
        lblUnsupported.Visible = True
        pnlFIB.Visible = False
        pnlMultiChoice.Visible = False
        pnlNumericResponse.Visible = False
        pnlMatching.Visible = False
        oNumRespQuestion = Nothing
    End Sub

    ''' <summary>
    ''' The cast requires oQuestion to already be a ShortAnswerQuestion; both callers swap in Base
    ''' first.
    ''' </summary>
    Private Sub UpdateFIB()
        Dim oFIBQuestion As ShortAnswerQuestion = oQuestion
        pnlFIB.Dock = DockStyle.Fill
        pnlFIB.Visible = True
        lblUnsupported.Visible = False
        pnlMultiChoice.Visible = False
        pnlNumericResponse.Visible = False
        oNumRespQuestion = Nothing
        Try
            ' Each keyword gets a "; " prefix, and the first two characters are then cut off. For
            ' example, "red" and "blue" become "; red; blue" and then "red; blue". An empty list
            ' stays "" and leaves the box blank.
            Dim KeywordList As String = ""
            Dim Keyword As String
            For Each Keyword In oFIBQuestion.Keywords
                KeywordList &= "; " & Keyword
            Next
            If KeywordList.Length > 2 Then
                txtKeywords.Text = KeywordList.Substring(2)
            Else
                txtKeywords.Text = ""
            End If

            cboKeywordVal.Text = oQuestion.ScoringInfo.KeywordValue

            ' For NoValue or Correct the combo shows the resource text. For any other type it
            ' shows the raw KeywordValue.
            If oQuestion.ScoringInfo.KeywordValueType = eValueType.NoValue Then
                cboKeywordVal.Text = My.Resources.NoValueText
            ElseIf oQuestion.ScoringInfo.KeywordValueType = eValueType.Correct Then
                cboKeywordVal.Text = My.Resources.CorrectText
            Else
                cboKeywordVal.Text = oQuestion.ScoringInfo.KeywordValue
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' This local shadows the field of the same name. The field itself is set through Me a few
    ''' lines down, for the LostFocus handlers to use.
    ''' </summary>
    Private Sub UpdateNumericResponse()
        Dim oNumRespQuestion As NumericResponseQuestion = oQuestion

        pnlNumericResponse.Dock = DockStyle.Fill
        pnlNumericResponse.Visible = True
        lblUnsupported.Visible = False
        pnlMultiChoice.Visible = False
        pnlFIB.Visible = False
        Me.oNumRespQuestion = oQuestion
        Try
            ' The value type decides which boxes get filled. CorrectOnly fills only acceptable,
            ' RangeOnly fills only min and max, and CorrectAndRange fills all three. Any other
            ' type blanks them all.
            If oNumRespQuestion.NumericValueType = NumericResponseValueType.CorrectOnly Then
                txtAcceptableVal.Text = oNumRespQuestion.AcceptableValue
                txtMinVal.Text = ""
                txtMaxVal.Text = ""
            ElseIf oNumRespQuestion.NumericValueType = NumericResponseValueType.RangeOnly Then
                txtAcceptableVal.Text = ""
                txtMinVal.Text = oNumRespQuestion.MinimumValue
                txtMaxVal.Text = oNumRespQuestion.MaximumValue
            ElseIf oNumRespQuestion.NumericValueType = NumericResponseValueType.CorrectAndRange Then
                txtAcceptableVal.Text = oNumRespQuestion.AcceptableValue
                txtMinVal.Text = oNumRespQuestion.MinimumValue
                txtMaxVal.Text = oNumRespQuestion.MaximumValue
            Else
                txtAcceptableVal.Text = ""
                txtMinVal.Text = ""
                txtMaxVal.Text = ""
            End If

            ' Setting SelectedItem fires cboNumRespAnsVal_SelectedIndexChanged, which writes the
            ' same value type back into the question.
            If oNumRespQuestion.ScoringInfo.KeywordValueType = eValueType.NoValue Then
                cboNumRespAnsVal.SelectedItem = My.Resources.NoValueText
                cboNumRespAnsVal.Text = My.Resources.NoValueText
            ElseIf oNumRespQuestion.ScoringInfo.KeywordValueType = eValueType.Correct Then
                cboNumRespAnsVal.SelectedItem = My.Resources.CorrectText
                cboNumRespAnsVal.Text = My.Resources.CorrectText
            Else
                cboNumRespAnsVal.Text = oQuestion.ScoringInfo.KeywordValue
            End If
        Catch

        End Try
    End Sub

    Private Sub UpdateMatching()
        pnlFIB.Visible = False
        lblUnsupported.Visible = False
        pnlMultiChoice.Visible = False
        pnlNumericResponse.Visible = False
        oNumRespQuestion = Nothing
    End Sub

    ''' <summary>
    ''' Re-reads the answer list and locks the advanced-scoring checkbox once any answer carries
    ''' advanced points.
    ''' </summary>
    Private Sub RefreshMultiChoice()
        Dim oMultiChoiceQuestion As ITTMultiChoiceQuestion = oQuestion
        avAnswers.UpdateQuestion()
        chkAdvancedScoring.Enabled = Not oMultiChoiceQuestion.HasAdvancedPoints
    End Sub

    ''' <summary>
    ''' Shows the multiple-choice panel and sets up scoring controls according to the question kind.
    ''' </summary>
    Private Sub UpdateMultiChoice()
        Dim oMultiChoiceQuestion As ITTMultiChoiceQuestion = oQuestion
        pnlMultiChoice.Dock = DockStyle.Fill
        pnlFIB.Visible = False
        lblUnsupported.Visible = False
        pnlMultiChoice.Visible = True
        pnlNumericResponse.Visible = False
        oNumRespQuestion = Nothing

        ' This runs after the HTML check in SetQuestion, so the add button's final state depends
        ' only on whether the parent has any versions.
        btnAddAnswer.Enabled = oQuestion.Base.Parent.VersionCount = 0

        ' Priority ranking locks scoring and hides the advanced-scoring controls. For other kinds,
        ' the checkbox mirrors HasAdvancedPoints and is disabled once points exist, so
        ' btnClearPoints is the way back. Setting Checked also fires
        ' chkAdvancedScoring_CheckedChanged, which applies the same visibility and override
        ' values.
        If oMultiChoiceQuestion.Base.TPQuestionType = eQuestionType.PriorityRanking Then
            avAnswers.ScoringLocked = True
            chkAdvancedScoring.Checked = False
            chkAdvancedScoring.Visible = False
            btnClearPoints.Visible = False
            avAnswers.CanOverridePoints = False
        Else
            avAnswers.ScoringLocked = False
            chkAdvancedScoring.Visible = True
            chkAdvancedScoring.Checked = oMultiChoiceQuestion.HasAdvancedPoints
            chkAdvancedScoring.Enabled = Not oMultiChoiceQuestion.HasAdvancedPoints
            btnClearPoints.Visible = oMultiChoiceQuestion.HasAdvancedPoints
            avAnswers.CanOverridePoints = oMultiChoiceQuestion.HasAdvancedPoints
        End If

        ' Any exception from ShowQuestion is swallowed, so the panel stays shown.
        Try
            avAnswers.ShowQuestion(oMultiChoiceQuestion)
        Catch

        End Try
    End Sub

    Public Sub SetAnswerValue(ByVal AnswerIndex As Integer, ByVal IsCorrect As Boolean)
        avAnswers.UpdateQuestion()
    End Sub

#End Region

#Region " Constructor "

    ''' <summary>
    ''' InitializeComponent must run before any control is touched. The control then starts in the
    ''' empty "unsupported" state.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.DoubleBuffered = True
        Call SetFormText()
        ' Make sure warning is not displayed
        pnlWarning.Visible = False
        UpdateUnsupported()
        ' Selecting the default items fires the SelectedIndexChanged handlers. They return at once
        ' because oQuestion is still Nothing.
        FillValueCombos()
    End Sub

#End Region


    ''' <summary>
    ''' Item order matters: index 0 is Correct and index 1 is NoValue, which is how both
    ''' SelectedIndexChanged handlers map indexes to value types.
    ''' </summary>
    Private Sub FillValueCombos()
        cboKeywordVal.Items.Add(My.Resources.CorrectText)
        cboKeywordVal.Items.Add(My.Resources.NoValueText)
        cboKeywordVal.SelectedItem = My.Resources.NoValueText
        cboNumRespAnsVal.Items.Add(My.Resources.CorrectText)
        cboNumRespAnsVal.Items.Add(My.Resources.NoValueText)
        cboNumRespAnsVal.SelectedItem = My.Resources.NoValueText
    End Sub

#Region " EventHandlers "

    ''' <summary>
    ''' Text that is blank after trimming is rejected, and the stored text is put back. Any other
    ''' text is saved, and DataChanged is raised even if nothing changed.
    ''' </summary>
    Private Sub txtQuestion_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuestion.LostFocus
        If oQuestion Is Nothing Then
            Return
        End If

        If Trim(txtQuestion.Text) <> "" Then
            oQuestion.Text = txtQuestion.Text
            RaiseEvent DataChanged(oQuestion)
        Else 'Don't allow a blank Question Text, set it back
            txtQuestion.Text = oQuestion.Text
        End If


    End Sub

    ''' <summary>
    ''' Selects the whole contents on focus so that typing replaces the old number; the two handlers
    ''' below do the same.
    ''' </summary>
    Private Sub txtMinVal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinVal.GotFocus
        txtMinVal.SelectionStart = 0
        txtMinVal.SelectionLength = txtMinVal.Text.Length
    End Sub

    Private Sub txtMaxVal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxVal.GotFocus
        txtMaxVal.SelectionStart = 0
        txtMaxVal.SelectionLength = txtMaxVal.Text.Length
    End Sub

    Private Sub txtAcceptableVal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAcceptableVal.GotFocus
        txtAcceptableVal.SelectionStart = 0
        txtAcceptableVal.SelectionLength = txtAcceptableVal.Text.Length
    End Sub

    ''' <summary>
    ''' Clearing the box resets the acceptable value to 0 and drops the "correct" part of the type,
    ''' without raising DataChanged. A value pushes min and max outward as needed. For example, with
    ''' min 5 and max 10, entering 12 raises max to 12 and changes RangeOnly to CorrectAndRange.
    ''' </summary>
    Private Sub txtAcceptableVal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAcceptableVal.LostFocus
        If txtAcceptableVal.Text = "" Then
            oNumRespQuestion.AcceptableValue = 0
            Select Case oNumRespQuestion.NumericValueType
                Case NumericResponseValueType.CorrectAndRange
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.RangeOnly
                Case NumericResponseValueType.CorrectOnly
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.None
            End Select
        Else
            oNumRespQuestion.AcceptableValue = txtAcceptableVal.Value
            ' Min and max are only adjusted when their boxes show a value, so an empty range stays
            ' empty.
            If txtMinVal.Text <> "" Then
                If oNumRespQuestion.MinimumValue > oNumRespQuestion.AcceptableValue Then
                    oNumRespQuestion.MinimumValue = oNumRespQuestion.AcceptableValue
                End If
                txtMinVal.Text = oNumRespQuestion.MinimumValue.ToString
            End If
            If txtMaxVal.Text <> "" Then
                If oNumRespQuestion.MaximumValue < oNumRespQuestion.AcceptableValue Then
                    oNumRespQuestion.MaximumValue = oNumRespQuestion.AcceptableValue
                End If
                txtMaxVal.Text = oNumRespQuestion.MaximumValue.ToString
            End If

            Select Case oNumRespQuestion.NumericValueType
                Case NumericResponseValueType.RangeOnly
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.CorrectAndRange
                Case NumericResponseValueType.None
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.CorrectOnly
            End Select

            RaiseEvent DataChanged(oQuestion)
        End If
    End Sub

    ''' <summary>
    ''' Clearing max also clears min, because a range needs both ends, and the type loses its range
    ''' part. A value pulls acceptable down to max and min down to acceptable. For example, with min
    ''' 8, acceptable 9 and max entered as 6, all three become 6.
    ''' </summary>
    Private Sub txtMaxVal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxVal.LostFocus
        If txtMaxVal.Text = "" Then
            txtMinVal.Text = ""
            oNumRespQuestion.MaximumValue = 0
            oNumRespQuestion.MinimumValue = 0
            Select Case oNumRespQuestion.NumericValueType
                Case NumericResponseValueType.CorrectAndRange
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.CorrectOnly
                Case NumericResponseValueType.RangeOnly
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.None
            End Select
        Else
            oNumRespQuestion.MaximumValue = txtMaxVal.Value
            If txtAcceptableVal.Text <> "" Then
                If oNumRespQuestion.AcceptableValue > oNumRespQuestion.MaximumValue Then
                    oNumRespQuestion.AcceptableValue = oNumRespQuestion.MaximumValue
                End If
                txtAcceptableVal.Text = oNumRespQuestion.AcceptableValue.ToString
                If oNumRespQuestion.MinimumValue > oNumRespQuestion.AcceptableValue Then
                    oNumRespQuestion.MinimumValue = oNumRespQuestion.AcceptableValue
                End If
            End If
            ' The min box is rewritten whether or not it showed a value before. If it was blank,
            ' it now shows the stored minimum.
            If oNumRespQuestion.MinimumValue > oNumRespQuestion.MaximumValue Then
                oNumRespQuestion.MinimumValue = oNumRespQuestion.MaximumValue
            End If
            txtMinVal.Text = oNumRespQuestion.MinimumValue.ToString
            Select Case oNumRespQuestion.NumericValueType
                Case NumericResponseValueType.None
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.RangeOnly
                Case NumericResponseValueType.CorrectOnly
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.CorrectAndRange
            End Select
            RaiseEvent DataChanged(oQuestion)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the max handler. Clearing min clears max as well, and a value pushes acceptable and
    ''' max up to at least the new minimum.
    ''' </summary>
    Private Sub txtMinVal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinVal.LostFocus
        If txtMinVal.Text = "" Then
            txtMaxVal.Text = ""
            oNumRespQuestion.MaximumValue = 0
            oNumRespQuestion.MinimumValue = 0
            Select Case oNumRespQuestion.NumericValueType
                Case NumericResponseValueType.CorrectAndRange
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.CorrectOnly
                Case NumericResponseValueType.RangeOnly
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.None
            End Select
        Else
            oNumRespQuestion.MinimumValue = txtMinVal.Value
            If txtAcceptableVal.Text <> "" Then
                If oNumRespQuestion.AcceptableValue < oNumRespQuestion.MinimumValue Then
                    oNumRespQuestion.AcceptableValue = oNumRespQuestion.MinimumValue
                End If
                txtAcceptableVal.Text = oNumRespQuestion.AcceptableValue.ToString
                If oNumRespQuestion.MaximumValue < oNumRespQuestion.AcceptableValue Then
                    oNumRespQuestion.MaximumValue = oNumRespQuestion.AcceptableValue
                End If
            End If
            If oNumRespQuestion.MaximumValue < oNumRespQuestion.MinimumValue Then
                oNumRespQuestion.MaximumValue = oNumRespQuestion.MinimumValue
            End If
            txtMaxVal.Text = oNumRespQuestion.MaximumValue.ToString
            Select Case oNumRespQuestion.NumericValueType
                Case NumericResponseValueType.None
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.RangeOnly
                Case NumericResponseValueType.CorrectOnly
                    oNumRespQuestion.NumericValueType = NumericResponseValueType.CorrectAndRange
            End Select
            RaiseEvent DataChanged(oQuestion)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the keyword list from scratch. The text is split on ";" and each piece is trimmed,
    ''' so "red ; blue" is stored as "red" and "blue".
    ''' </summary>
    Private Sub txtKeywords_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKeywords.LostFocus
        Dim oFIBQuestion As ShortAnswerQuestion = oQuestion
        oFIBQuestion.ClearKeywords()
        Dim Key
        For Each Key In Split(txtKeywords.Text, ";")
            oFIBQuestion.AddKeyword(Trim(Key))
        Next
        RaiseEvent DataChanged(oQuestion)
    End Sub

    ''' <summary>
    ''' Spaces the min and max boxes evenly. The free width (client width minus two box widths) is
    ''' split into thirds. For example, a client width of 330 and boxes 60 wide leave 210, so min
    ''' sits at 70 and max at 140 + 60 = 200.
    ''' </summary>
    Private Sub pnlNumericResponse_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNumericResponse.Resize
        Dim Width As Integer = pnlNumericResponse.ClientRectangle.Width - 2 * txtMinVal.Width
        txtMinVal.Left = Width / 3
        lblMinVal.Left = txtMinVal.Left
        txtMaxVal.Left = Width / 3 * 2 + txtMinVal.Width
        lblMaxVal.Left = txtMaxVal.Left
    End Sub

    ''' <summary>
    ''' After the answer view changes answers, the advanced-scoring checkbox is locked again if
    ''' points now exist, and the change is passed up.
    ''' </summary>
    Private Sub avAnswers_AnswersChanged(ByVal Question As ITTMultiChoiceQuestion) Handles avAnswers.AnswersChanged
        chkAdvancedScoring.Enabled = Not Question.HasAdvancedPoints
        RaiseEvent DataChanged(Question)
    End Sub

    ''' <summary>
    ''' Maps the combo index to a value type. Index -1, from typed text, leaves the question
    ''' untouched, and this handler raises no DataChanged.
    ''' </summary>
    Private Sub cboKeywordVal_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKeywordVal.SelectedIndexChanged
        If oQuestion Is Nothing Then Return

        Select Case cboKeywordVal.SelectedIndex
            Case 0
                oQuestion.ScoringInfo.KeywordValueType = eValueType.Correct
            Case 1
                oQuestion.ScoringInfo.KeywordValueType = eValueType.NoValue
        End Select
    End Sub

    Private Sub cboNumRespAnsVal_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNumRespAnsVal.SelectedIndexChanged
        If oQuestion Is Nothing Then Return

        Select Case cboNumRespAnsVal.SelectedIndex
            Case 0
                oQuestion.ScoringInfo.KeywordValueType = eValueType.Correct
            Case 1
                oQuestion.ScoringInfo.KeywordValueType = eValueType.NoValue
        End Select
    End Sub

    ''' <summary>
    ''' At most 10 answers are allowed; a click at 10 does nothing. A new answer is Incorrect on
    ''' graded questions and NoValue otherwise.
    ''' </summary>
    Private Sub btnAddAnswer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAnswer.Click

        Dim oMultiChoiceQuestion As MultiChoiceQuestion = oQuestion.Base
        If oMultiChoiceQuestion.AnswerCount < 10 Then
            If oMultiChoiceQuestion.IsGraded Then
                oMultiChoiceQuestion.AddAnswer(My.Resources.DefaultAnswerText, eValueType.Incorrect)
            Else
                oMultiChoiceQuestion.AddAnswer(My.Resources.DefaultAnswerText, eValueType.NoValue)
            End If

            avAnswers.UpdateQuestion()

            ' It is MUCH more efficient and more useful to display the answer with the default value
            ' immediately rather than waiting for the user to input it first.
            RaiseEvent DataChanged(oMultiChoiceQuestion)
        End If
    End Sub

    ''' <summary>
    ''' The checkbox decides whether the answer view accepts point overrides and whether the clear
    ''' button is shown.
    ''' </summary>
    Private Sub chkAdvancedScoring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdvancedScoring.CheckedChanged
        avAnswers.CanOverridePoints = chkAdvancedScoring.Checked
        btnClearPoints.Visible = chkAdvancedScoring.Checked
    End Sub

    ''' <summary>
    ''' Unsets the points on every answer and then reloads the view. If no advanced points remain,
    ''' the checkbox becomes enabled again, although it stays checked.
    ''' </summary>
    Private Sub btnClearPoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearPoints.Click
        Dim oMultiChoiceQuestion As MultiChoiceQuestion = oQuestion.Base

        For Each oAnswer As TTAnswer In oMultiChoiceQuestion.Answers
            oAnswer.UnsetPoints()
        Next

        avAnswers.UpdateQuestion()
        chkAdvancedScoring.Enabled = Not oMultiChoiceQuestion.HasAdvancedPoints
        RaiseEvent DataChanged(oMultiChoiceQuestion)
    End Sub

#End Region

End Class
