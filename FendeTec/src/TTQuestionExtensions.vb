' Extension methods let code ask any TTQuestion for multiple-choice details without casting first.
' Each checks BaseQuestionType for SingleResponse, then converts the question to
' MultiChoiceQuestion and forwards the call, so every SingleResponse question must be a
' MultiChoiceQuestion. Other question types get a neutral result of 0, Nothing or False, or no
' action. Denominator extends TTResults instead.
Imports Lorvonia.TTSessionLibrary

Friend Module TTQuestionExtensions
    <Runtime.CompilerServices.Extension()> Public Function AnswerCount(ByVal oQuestion As TTQuestion) As Integer
        If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
            Dim oMultiChoiceQ As MultiChoiceQuestion = oQuestion

            Return oMultiChoiceQ.AnswerCount
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Index is forwarded unchecked, so the range rules are MultiChoiceQuestion's; other question
    ''' types return Nothing.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> Public Function Answers(ByVal oQuestion As TTQuestion, ByVal Index As Integer) As TTAnswer
        If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
            Dim oMultiChoiceQ As MultiChoiceQuestion = oQuestion

            Return oMultiChoiceQ.Answers(Index)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Other question types get Nothing, not an empty sequence, so check the result before using
    ''' For Each on it.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> Public Function Answers(ByVal oQuestion As TTQuestion) As IEnumerable(Of TTAnswer)
        If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
            Dim oMultiChoiceQ As MultiChoiceQuestion = oQuestion

            Return oMultiChoiceQ.Answers
        Else
            Return Nothing
        End If
    End Function

    <Runtime.CompilerServices.Extension()> Public Sub RemoveAnswer(ByVal oQuestion As TTQuestion, ByVal Index As Integer)
        If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
            Dim oMultiChoiceQ As MultiChoiceQuestion = oQuestion

            oMultiChoiceQ.RemoveAnswer(Index)
        End If
    End Sub

    <Runtime.CompilerServices.Extension()> Public Function ResponseLimit(ByVal oQuestion As TTQuestion) As Integer
        If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
            Dim oMultiChoiceQ As MultiChoiceQuestion = oQuestion

            Return oMultiChoiceQ.ResponseLimit
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' TPQuestionType is checked first, so a Keyword question returns True whatever its base type;
    ''' only after that is SingleResponse consulted.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> Public Function AllowDuplicates(ByVal oQuestion As TTQuestion) As Boolean

        If oQuestion.TPQuestionType = eQuestionType.Keyword Then
            ' Keyword (pseudo) questions always return true
            Return True
        ElseIf oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
            Dim oMultiChoice As MultiChoiceQuestion = oQuestion

            Return oMultiChoice.AllowDuplicates
        Else
            Return False
        End If
    End Function

    <Runtime.CompilerServices.Extension()> Public Function BulletStyle(ByVal oQuestion As TTQuestion) As eBulletStyle
        If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
            Dim oMultiChoice As MultiChoiceQuestion = oQuestion

            Return oMultiChoice.BulletStyle
        Else
            ' For an enum, Return Nothing yields its zero value, not a null.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Zero responses give a zero denominator, so callers dividing by this result must guard
    ''' against it.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> Public Function Denominator(ByVal oResults As TTResults) As Integer

        ' Currently always returns Responses.

        Return oResults.Responses
    End Function

End Module
