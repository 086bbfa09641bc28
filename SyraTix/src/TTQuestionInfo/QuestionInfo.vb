' Keeps a zero-based cursor over a snapshot of the questions in m_oTest and exposes it one-based.
' The cursor moves forward, backward or to a given one-based number, and it never leaves the
' list's bounds. InitializeQuestionInfo takes the snapshot and resets the cursor; RefreshQuestions
' re-reads the list and clamps the cursor; both repopulate the main form's question combo. Until a
' list is loaded, Count and Index give 0, CurrentQuestion gives an empty string, and navigation
' returns Nothing. The polled index is held apart from the cursor.
Option Strict On
Imports Lorvonia.TTSessionLibrary

Namespace TTQuestionInfo

Public Module QuestionInfo

    Private m_Index As Integer
    Private m_IndexPolled As Integer
    Private m_Questions As List(Of TTQuestion)
    Private m_CurrentQuestion As String = Nothing

    Public ReadOnly Property Count() As Integer
        Get
            If m_Questions IsNot Nothing Then Return m_Questions.Count
            Return 0
        End Get
    End Property

    Public ReadOnly Property Index() As Integer
        Get
            ' One-based, so cursor 0 gives 1; the main form subtracts 1 again to select the
            ' matching combo item.
            If m_Questions IsNot Nothing Then Return m_Index + 1
            Return 0
        End Get
    End Property

    Public ReadOnly Property CurrentQuestion() As String
        Get
            If m_Questions Is Nothing OrElse m_Index < 0 Then Return ""
            Return m_Questions(m_Index).Text
        End Get
    End Property

    Public Property CurrentPolledQuestion() As Integer
        Get
            If m_Questions Is Nothing Then Return -1
            Return m_IndexPolled
        End Get
        Set(ByVal value As Integer)
            m_IndexPolled = value
        End Set
    End Property

    Public Function NextQuestion() As String
        If m_Questions Is Nothing Then Return Nothing
        ' Stays on the last question: with 5 questions and cursor 4, the call leaves 4 and returns
        ' the last text again.
        If m_Index + 1 < m_Questions.Count Then m_Index += 1
        Return CurrentQuestion
    End Function

    Public Function NextQuestion(ByVal index As Integer) As String
        If m_Questions Is Nothing Then Return Nothing

        index -= 1 'make the input argument zero based

        ' An out-of-range number, such as 0 or Count + 1 for the form's blank item, leaves the
        ' cursor unchanged.
        If index < m_Questions.Count And index >= 0 Then
            m_Index = index
        End If

        Return CurrentQuestion
    End Function


    Public Function PreviousQuestion() As String
        If m_Questions Is Nothing Then Return Nothing
        If m_Index - 1 > -1 Then m_Index -= 1
        Return CurrentQuestion
    End Function

    Public Sub RefreshQuestions()
        If Not m_oTest Is Nothing Then
            m_Questions = m_oTest.Questions.ToList()
            ' If the list has become empty, the cursor becomes -1, which CurrentQuestion treats as
            ' having no question.
            If m_Index >= m_Questions.Count Then m_Index = m_Questions.Count - 1
            m_ofrmMain.populateQuestionListCombo()
        End If
    End Sub

    Public Sub ResetQuestionInfo()
        ' Count is 0 until a list is loaded, so a reset before InitializeQuestionInfo does
        ' nothing.
        If Not m_oTest Is Nothing AndAlso Count > 0 Then
            m_Index = 0
            m_CurrentQuestion = m_oTest.Question(0).Text

            RefreshQuestions()
        End If
    End Sub

    Public Sub InitializeQuestionInfo()
        If Not m_oTest Is Nothing Then
            m_Questions = m_oTest.Questions.ToList()
            m_Index = 0
            m_CurrentQuestion = m_oTest.Question(0).Text
            m_ofrmMain.populateQuestionListCombo()
            ' Mirrors the first question's anonymous flag on the menu item.
            m_ofrmMain.mnuAnonymousQuestion.Checked = (m_oTest.Question(0).Anonymous = True)

        End If

    End Sub

    Public Sub ShowQuestionInfo()
        m_ofrmMain.QuestionPanelVisible = True
    End Sub

    Public Sub HideQuestionInfo()
        m_ofrmMain.QuestionPanelVisible = False
    End Sub

    Public Function IsVisible() As Boolean
        Return (m_ofrmMain.pnlQuestionInfo IsNot Nothing AndAlso m_ofrmMain.pnlQuestionInfo.Visible)
    End Function

End Module
End Namespace
