''' <summary>
''' Names of the question properties that TTQuestionSettings.BladePropertyChanged reacts to. Where
''' the session library raises PropertyChanged for the same property, the name is the one it uses,
''' so a host can pass those notifications straight on.
''' </summary>
Public Module BladeConstants

    Public Const BPROP_QUESTIONTYPE As String = "QuestionType"
    Public Const BPROP_CORRECTTEXT As String = "CorrectText"
    Public Const BPROP_ANSWER_COUNT As String = "Answers"
    Public Const BPROP_MATCH_COUNT As String = "Matches"
    Public Const BPROP_RESPONSE_LIMIT As String = "ResponseLimit"
    Public Const BPROP_ISTRUE As String = "IsTrue"
    Public Const BPROP_ISFALSE As String = "IsFalse"
    Public Const BPROP_ISNEITHER As String = "IsNeither"
    Public Const BPROP_ACCVALUE As String = "AcceptableValue"
    Public Const BPROP_MINVALUE As String = "MinimumValue"
    Public Const BPROP_MAXVALUE As String = "MaximumValue"
    Public Const BPROP_KEYWORDS As String = "Keywords"

End Module
