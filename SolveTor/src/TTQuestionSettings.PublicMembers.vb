' Holds the public members of a settings user control that shows the editing controls for one
' question at a time. SetQuestion rebuilds the pane for the question's type: an Add routine for
' that type gets the four group heights, which then size the panels before RepositionPanels and
' UpdateSize run. Clear goes back to the "no question selected" label. BladePropertyChanged copies
' single property changes into the matching controls, or rebuilds the whole pane for changes to
' its structure. The expand/collapse properties redo their group and raise SettingsPaneChanged
' only when the value really changes.
Option Explicit On

Imports System.Drawing
Imports Microsoft.VisualBasic
Imports Lorvonia.TTSessionLibrary
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms

Partial Public Class TTQuestionSettings
    Inherits System.Windows.Forms.UserControl

    Dim bInDraleZa As Boolean = False
    Dim bIsOffice2007 As Boolean = False

    ''' <summary>
    ''' Backing field for IsInSessionEditor; SetQuestion also reads it to decide whether the
    ''' save-to-participant-list message is shown.
    ''' </summary>
    Private m_IsInSessionEditor As Boolean = False

#Region " Local vars"

    ''' <summary>
    ''' Held true while SetQuestion or BladePropertyChanged writes into the controls.
    ''' </summary>
    Private bUpdating As Boolean = False
    ''' <summary>
    ''' While SetQuestion is rebuilding, BladePropertyChanged returns before touching any control,
    ''' so a notification that arrives mid-rebuild cannot write into half-built controls.
    ''' </summary>
    Private bIgnoreBladePropertyChange As Boolean = False
    Private bIgnoreAnswersChanged As Boolean = False
    ''' <summary>
    ''' Question Options and Grouping start expanded; Scoring and Polling start collapsed.
    ''' </summary>
    Private _QuestionOptionsExpanded As Boolean = True
    Private _ScoringOptionsExpanded As Boolean = False
    Private _PollingOptionsExpanded As Boolean = False
    Private _GroupingOptionsExpanded As Boolean = True
    Private bShowingGroupingOptions As Boolean = False
    Private bShowingScoringOptions As Boolean = False
    Private bShowingAnswersPanel As Boolean = False
    Private bShowingAdvancedScoringCheckbox As Boolean = True
    Private bShowingShortAnswerCheckboxes As Boolean = True
    Private bUpdateNRCorrectValue As Boolean = False
    ''' <summary>
    ''' Reset to 1 at the start of each SetQuestion.
    ''' </summary>
    Private iTabIndex As Integer = 0

    ''' <summary>
    ''' For numeric and short-answer questions, raises LostFocus on whichever entry box has focus,
    ''' so that box's LostFocus handling runs even though focus is removed in code rather than by
    ''' the user.
    ''' </summary>
    Public Sub LoseFocus()
        ' With no question loaded there is nothing to finish, and ActiveControl is left unchanged.
        If oQuestion Is Nothing Then Exit Sub
        Dim oe As EventArgs = New EventArgs()

        If oQuestion.TPQuestionType = eQuestionType.Numeric Then
            If Me.ActiveControl Is Me.tbAcceptableValue Then
                Me.InvokeLostFocus(tbAcceptableValue, oe)
            End If
            If Me.ActiveControl Is tbMinimum Then
                Me.InvokeLostFocus(Me.tbMinimum, oe)
            End If
            If Me.ActiveControl Is Me.tbMaximum Then
                Me.InvokeLostFocus(Me.tbMaximum, oe)
            End If
        ElseIf oQuestion.TPQuestionType = eQuestionType.ShortAnswer Then
            If Me.ActiveControl Is tbKeywords Then Me.InvokeLostFocus(Me.tbKeywords, oe)
        End If
        ' Clearing ActiveControl leaves no control in the pane focused, whatever the question
        ' type.
        Me.ActiveControl = Nothing
    End Sub

    ''' <summary>
    ''' Unlike the expand/collapse properties, the setter calls ToggleSettingsForSessionEditor on
    ''' every assignment, even when the value has not changed.
    ''' </summary>
    Public Property IsInSessionEditor() As Boolean
        Get
            Return m_IsInSessionEditor
        End Get
        Set(ByVal Value As Boolean)
            m_IsInSessionEditor = Value
            ToggleSettingsForSessionEditor()
        End Set
    End Property

    Public Property InDraleZa() As Boolean
        Get
            Return bInDraleZa
        End Get
        Set(ByVal value As Boolean)
            bInDraleZa = value
        End Set
    End Property

    Public Property IsOffice2007() As Boolean
        Get
            Return bIsOffice2007
        End Get
        Set(ByVal value As Boolean)
            bIsOffice2007 = value
        End Set
    End Property

    Public Property QuestionOptionsExpanded() As Boolean
        Get
            Return _QuestionOptionsExpanded
        End Get
        Set(ByVal value As Boolean)
            ' A repeat assignment of the same value returns early, so it causes no re-layout and
            ' no SettingsPaneChanged event; the other three expand properties follow the same
            ' pattern.
            If _QuestionOptionsExpanded = value Then Exit Property
            _QuestionOptionsExpanded = value
            ExpandCollapseQuestionOptions()
            ' Raised only after the new value is stored and ExpandCollapseQuestionOptions has run,
            ' so a listener that reads the property sees the new state.
            RaiseEvent SettingsPaneChanged()
        End Set
    End Property

    Public Property ScoringOptionsExpanded() As Boolean
        Get
            Return _ScoringOptionsExpanded
        End Get
        Set(ByVal value As Boolean)
            If _ScoringOptionsExpanded = value Then Exit Property
            _ScoringOptionsExpanded = value
            ExpandCollapseScoringOptions()
            RaiseEvent SettingsPaneChanged()
        End Set
    End Property

    Public Property PollingOptionsExpanded() As Boolean
        Get
            Return _PollingOptionsExpanded
        End Get
        Set(ByVal value As Boolean)
            If _PollingOptionsExpanded = value Then Exit Property
            _PollingOptionsExpanded = value
            ExpandCollapsePollingOptions()
            RaiseEvent SettingsPaneChanged()
        End Set
    End Property

    Public Property GroupingOptionsExpanded() As Boolean
        Get
            Return _GroupingOptionsExpanded
        End Get
        Set(ByVal value As Boolean)
            If _GroupingOptionsExpanded = value Then Exit Property
            _GroupingOptionsExpanded = value
            ExpandCollapseGroupingOptions()
            RaiseEvent SettingsPaneChanged()
        End Set
    End Property

#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        cboResponses.SelectedItem = "2"
        cboBulletStyle.SelectedItem = "Normal"
        Dim i As Integer
        ' The list holds the integers 1 to 60 at indexes 0 to 59, so SelectedIndex 1 selects the
        ' value 2.
        For i = 1 To 60
            cboPollingCycle.Items.Add(i)
        Next
        cboPollingCycle.SelectedIndex = 1

        Me.DoubleBuffered = True
        ' A new control starts with every control hidden and only the no-question label showing,
        ' the same state that Clear restores.
        HideAllControls()

        ShowControl(Me.lblNoQuestionSelected, 5)
    End Sub

    Public Sub SetQuestion(ByRef Question As ITTQuestion)
        oQuestion = Question
        ' Paired with ResumeLayout at the end, so hiding and showing many controls does not
        ' trigger a layout pass for each one.
        Me.SuspendLayout()

        HideAllControls()
        bUpdating = True
        bIgnoreBladePropertyChange = True
        iTabIndex = 1

        'Determine our group heights
        Dim iOptionsHeight As Integer = 5
        Dim iScoringHeight As Integer = 5
        Dim iAnswersHeight As Integer = 5
        Dim iPollingHeight As Integer = 5
        ' A question type not listed here leaves every control hidden and all four heights at 5.
        Select Case oQuestion.TPQuestionType
            Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
                'Question Options, Scoring Options, Answers
                AddMultipleChoiceControls(iOptionsHeight, iScoringHeight, iAnswersHeight, iPollingHeight)
            Case eQuestionType.ShortAnswer
                'Question Options, Scoring Options, Answers
                AddShortAnswerControls(iOptionsHeight, iScoringHeight, iAnswersHeight, iPollingHeight)
            Case eQuestionType.Numeric
                'Question Options, Scoring Options, Answers
                AddNumericControls(iOptionsHeight, iScoringHeight, iAnswersHeight, iPollingHeight)
            Case eQuestionType.Essay
                AddEssayControls(iOptionsHeight, iPollingHeight)
            Case eQuestionType.PriorityRanking
                'Question Options, Answers
                AddPriorityRankingControls(iOptionsHeight, iAnswersHeight, iPollingHeight)
            Case eQuestionType.Matching
                'Question Options, Scoring Options, Answers
                AddMatchingControls(iOptionsHeight, iScoringHeight, iAnswersHeight, iPollingHeight)
            Case eQuestionType.M2M, eQuestionType.M2MLegacy
                'Polling Options
                AddM2MControls()
        End Select

        'Make sure the "groups" are expanded according to the expanded/collapsed status
        If QuestionOptionsExpanded Then
            pnlQuestionOptions.Visible = True
        Else
            pnlQuestionOptions.Visible = False
        End If

        pnlQuestionOptions.Height = iOptionsHeight
        pnlScoringOptions.Height = iScoringHeight
        pnlAnswers.Height = iAnswersHeight
        pnlPollingOptions.Height = iPollingHeight

        ' The answers and outer polling panels are brought to the front of the z-order before
        ' RepositionPanels places them.
        pnlAnswers.BringToFront()
        pnlPollingOptionsOuter.BringToFront()

        RepositionPanels()
        UpdateSize()

        bUpdating = False
        bIgnoreBladePropertyChange = False
        ' Evaluated after the flags are cleared, and shown only in the session editor with the
        ' checkbox checked.
        Me.lblSaveToPListMsg.Visible = (m_IsInSessionEditor AndAlso chkSaveToParticipantList.Checked)
        Me.ResumeLayout()
    End Sub

    Public Sub Clear()
        ' With no question, LoseFocus and BladePropertyChanged return at once until SetQuestion is
        ' called again.
        oQuestion = Nothing
        HideAllControls()
        Me.ShowControl(Me.lblNoQuestionSelected, 5)
    End Sub

    Public Sub BladePropertyChanged(ByVal propertyName As String)
        If oQuestion Is Nothing Then Exit Sub
        Dim i As Integer
        Dim oMultiChoice As ITTMultiChoiceQuestion = Nothing
        Dim oShortAnswer As ShortAnswerQuestion = Nothing
        Dim oNumeric As NumericResponseQuestion = Nothing
        ' Short-answer and numeric questions are reached through Base, while multi-choice types
        ' cast the question itself. Matching, Essay and M2M leave all three typed references as
        ' Nothing, so for them only the rebuild case below has any effect.
        Select Case oQuestion.TPQuestionType
            Case eQuestionType.ShortAnswer
                oShortAnswer = CType(oQuestion.Base, ShortAnswerQuestion)
            Case eQuestionType.Numeric
                oNumeric = CType(oQuestion.Base, NumericResponseQuestion)
            Case eQuestionType.SingleResponse, eQuestionType.MultiResponse, eQuestionType.PriorityRanking
                oMultiChoice = CType(oQuestion, ITTMultiChoiceQuestion)

        End Select
        If bIgnoreBladePropertyChange Then Exit Sub
        bUpdating = True
        Select Case propertyName
            ' Changes to the answer count, match count, question type or correct text change which
            ' controls exist, so the whole pane is rebuilt instead of one control being updated.
            Case BladeConstants.BPROP_CORRECTTEXT, BladeConstants.BPROP_ANSWER_COUNT, BladeConstants.BPROP_MATCH_COUNT, BladeConstants.BPROP_QUESTIONTYPE
                SetQuestion(oQuestion)
            Case BladeConstants.BPROP_ISTRUE
                If oMultiChoice IsNot Nothing Then
                    ' Answers(0) stands for True and Answers(1) for False. A radio button is only
                    ' ever checked here, never unchecked; checking one is left to clear the others
                    ' in its group.
                    If oMultiChoice.Answers(0).ValueType = eValueType.Correct Then
                        rdoTrue.Checked = True
                    End If
                End If
            Case BladeConstants.BPROP_ISFALSE
                If oMultiChoice IsNot Nothing Then
                    If oMultiChoice.Answers(1).ValueType = eValueType.Correct Then
                        rdoFalse.Checked = True
                    End If
                End If
            Case BladeConstants.BPROP_ISNEITHER
                If oMultiChoice IsNot Nothing Then
                    If oMultiChoice.Answers(0).ValueType <> eValueType.Correct AndAlso _
                      oMultiChoice.Answers(1).ValueType <> eValueType.Correct Then
                        rdoNoCorrect.Checked = True
                    End If
                End If
            Case BladeConstants.BPROP_ACCVALUE
                ' Oring the two conditions is harmless because the AndAlso stops first when
                ' oNumeric is Nothing. For a RangeOnly question this box is blanked, while the
                ' minimum and maximum boxes still show their values.
                If oNumeric IsNot Nothing AndAlso (oNumeric.NumericValueType = NumericResponseValueType.CorrectAndRange Or _
                  oNumeric.NumericValueType = NumericResponseValueType.CorrectOnly) Then
                    tbAcceptableValue.Text = CStr(oNumeric.AcceptableValue)
                Else
                    tbAcceptableValue.Text = ""
                End If
            Case BladeConstants.BPROP_MINVALUE
                If oNumeric IsNot Nothing AndAlso (oNumeric.NumericValueType = NumericResponseValueType.CorrectAndRange Or _
                  oNumeric.NumericValueType = NumericResponseValueType.RangeOnly) Then
                    tbMinimum.Text = CStr(oNumeric.MinimumValue)
                Else
                    tbMinimum.Text = ""
                End If
            Case BladeConstants.BPROP_MAXVALUE
                If oNumeric IsNot Nothing AndAlso (oNumeric.NumericValueType = NumericResponseValueType.CorrectAndRange Or _
                     oNumeric.NumericValueType = NumericResponseValueType.RangeOnly) Then
                    tbMaximum.Text = CStr(oNumeric.MaximumValue)
                Else
                    tbMaximum.Text = ""
                End If
            Case BladeConstants.BPROP_RESPONSE_LIMIT
                If oMultiChoice IsNot Nothing Then
                    ' ResponseLimit counts from 1 and the combo box index from 0, so a limit of 3
                    ' selects index 2. The pane is then rebuilt, and that rebuild clears bUpdating
                    ' on its own.
                    cboPRResponses.SelectedIndex = oMultiChoice.MCBase.ResponseLimit - 1
                    SetQuestion(oQuestion)
                End If
            Case BladeConstants.BPROP_KEYWORDS
                If oShortAnswer IsNot Nothing Then
                    Dim sKeywords As String = ""
                    ' Keywords are joined with ";" and the trailing separator is removed: "red"
                    ' and "blue" give "red;blue;" and then "red;blue". With zero keywords the box
                    ' becomes empty.
                    For i = 0 To oShortAnswer.KeywordCount - 1
                        sKeywords &= oShortAnswer.Keywords(i) & ";"
                    Next
                    If sKeywords.EndsWith(";") = True Then sKeywords = sKeywords.Substring(0, sKeywords.Length - 1)
                    tbKeywords.Text = sKeywords
                End If
        End Select
        ' Reached after every case, including the ones that rebuild the pane.
        bUpdating = False
    End Sub

End Class
