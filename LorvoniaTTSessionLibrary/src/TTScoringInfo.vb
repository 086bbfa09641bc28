''' <summary>
''' Data about a single question that affects scoring
''' </summary>
Public Class TTScoringInfo

    ''' <summary>
    ''' Question this scoring data belongs to; every setter reports changes through its Parent, so
    ''' the constructor must supply it before any property is set.
    ''' </summary>
    Private _Question As TTQuestion
    ''' <summary>
    ''' Defaults: a correct answer is worth 100 and an incorrect one 0; the keyword value defaults
    ''' to 100 with no value type.
    ''' </summary>
    Private _Correct As Double = 100
    Private _Incorrect As Double = 0
    Private _Speedscoring As Boolean = False
    Private _KeywordValueType As eValueType = eValueType.NoValue
    Private _KeywordValue As Double = 100

    Public Property Correct() As Double
        Get
            Return _Correct
        End Get
        Set(ByVal value As Double)
            ' Each setter follows this pattern: the question-changed notification is raised only
            ' when the value actually differs, so reassigning the same value is silent.
            If value <> _Correct Then
                _Correct = value
                _Question.Parent.RaiseQuestionChanged(_Question)
            End If
        End Set
    End Property

    Public Property Incorrect() As Double
        Get
            Return _Incorrect
        End Get
        Set(ByVal value As Double)
            If value <> _Incorrect Then
                _Incorrect = value
                _Question.Parent.RaiseQuestionChanged(_Question)
            End If
        End Set
    End Property

    Public Property SpeedScoring() As Boolean
        Get
            Return _Speedscoring
        End Get
        Set(ByVal value As Boolean)
            If value <> _Speedscoring Then
                _Speedscoring = value
                _Question.Parent.RaiseQuestionChanged(_Question)
            End If
        End Set
    End Property

    Public Property KeywordValueType() As eValueType
        Get
            Return _KeywordValueType
        End Get
        Set(ByVal value As eValueType)
            If value <> _KeywordValueType Then
                _KeywordValueType = value
                _Question.Parent.RaiseQuestionChanged(_Question)
            End If
        End Set
    End Property

    Public Property KeywordValue() As Double
        Get
            Return _KeywordValue
        End Get
        Set(ByVal value As Double)
            If value <> _KeywordValue Then
                _KeywordValue = value
                _Question.Parent.RaiseQuestionChanged(_Question)
            End If
        End Set
    End Property

    Public Sub New(ByVal Question As TTQuestion)
        _Question = Question
    End Sub

End Class
