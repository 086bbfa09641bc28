Imports System.Xml

''' <summary>
''' For use with external question generation.
''' </summary>
Public Class TTQuestionListTemplate

    ''' <summary>
    ''' Numbering starts at 1 and is saved as an integer, so reordering members changes what
    ''' existing files mean.
    ''' </summary>
    Public Enum TTExternalQuestionType
        ''' <summary>
        ''' Members after this one count up by one, so ShortAnswer is 2, TrueFalse is 4 and
        ''' Moment2Moment is 9; these integers are what Save writes in the questiontype element.
        ''' </summary>
        MultipleChoice = 1
        ShortAnswer
        NumericResponse
        TrueFalse
        Matching
        GroupAssignment
        PriorityRanking
        Essay
        Moment2Moment
    End Enum

    ''' <summary>
    ''' ToString returns this value, so a template without a name shows as empty text.
    ''' </summary>
    Public Property Name() As String = ""
    Public Property CorrectValue() As Double = 1
    Public Property IncorrectValue() As Double = 0
    Public Property NumberOfQuestions() As Integer = 1
    ''' <summary>
    ''' A new template is a single four-choice multiple choice question with upper alpha bullets and
    ''' 12 point Verdana for both question and answers.
    ''' </summary>
    Public Property QuestionType() As TTExternalQuestionType = TTExternalQuestionType.MultipleChoice
    Public Property NumberOfChoices() As Integer = 4
    Public Property BulletStyle() As eBulletStyle = eBulletStyle.UpperAlpha
    Public Property QuestionFont() As String = "Verdana"
    Public Property QuestionFontSize() As Integer = 12
    Public Property AnswerFont() As String = "Verdana"
    Public Property AnswerFontSize() As Integer = 12
    Public Property ShowResults() As Boolean = True
    Public Property CorrectAnswerIndicator() As Boolean = False
    Public Property CountdownTimer() As Boolean = False
    ''' <summary>
    ''' CountdownTime is saved and loaded whether or not CountdownTimer is on, so its value of 30
    ''' survives while the timer is off.
    ''' </summary>
    Public Property CountdownTime() As Integer = 30
    Public Property ResponseGrid() As TTQuestion.eResponseGrid = TTQuestion.eResponseGrid.None

    ''' <summary>
    ''' Name and number of questions are written only for a template save. Otherwise Load leaves
    ''' their defaults of "" and 1. Enums are written as integers.
    ''' </summary>
    Public Sub Save(ByRef xWriter As System.Xml.XmlWriter, Optional ByVal bIsTemplateSave As Boolean = False)
        ' Save writes only child elements under this one start tag, with no attributes; Load reads
        ' them back by name, so their order does not matter to Load.
        xWriter.WriteStartElement("questionlisttemplate")

        If bIsTemplateSave Then
            SimpleNode(xWriter, "name", _Name)
        End If

        ' CStr formats the doubles with the current culture, so the text written here depends on
        ' the machine that saves.
        SimpleNode(xWriter, "correctvalue", CStr(_CorrectValue))
        SimpleNode(xWriter, "incorrectvalue", CStr(_IncorrectValue))
        If bIsTemplateSave Then
            SimpleNode(xWriter, "numberofquestions", CStr(_NumberOfQuestions))
        End If

        ' The enum is converted to its integer first, so TrueFalse is written as "4" rather than
        ' as its name.
        SimpleNode(xWriter, "questiontype", CStr(CInt(_QuestionType)))
        SimpleNode(xWriter, "numberofchoices", CStr(_NumberOfChoices))
        SimpleNode(xWriter, "bulletstyle", CStr(CInt(BulletStyle)))
        SimpleNode(xWriter, "questionfont", _QuestionFont)
        SimpleNode(xWriter, "questionfontsize", CStr(_QuestionFontSize))
        SimpleNode(xWriter, "answerfont", _AnswerFont)
        SimpleNode(xWriter, "answerfontsize", CStr(_AnswerFontSize))
        ' ShowResults is always written, but the next two go through ConditionalNode; when their
        ' element is absent, Load leaves the property as it was, which on a new template is False.
        SimpleNode(xWriter, "showresults", CStr(_ShowResults))
        ConditionalNode(xWriter, "correctanswerindicator", _CorrectAnswerIndicator)
        ConditionalNode(xWriter, "countdowntimer", _CountdownTimer)
        SimpleNode(xWriter, "countdowntime", CStr(_CountdownTime))
        SimpleNode(xWriter, "responsegrid", CStr(CInt(_ResponseGrid)))

        xWriter.WriteEndElement()
    End Sub

    Public Sub Load(ByVal srData As XmlReader)
        ' The first Read moves the reader from the questionlisttemplate start tag onto its first
        ' child node.
        srData.Read()
        Do While srData.NodeType <> XmlNodeType.EndElement AndAlso srData.Name <> "questionlisttemplate"
            Select Case srData.Name
                Case "name"
                    ' Each ReadXML helper consumes the whole element, and EatWhiteSpace then skips
                    ' whitespace so the loop test sees the next element or the closing tag.
                    _Name = ReadXMLString(srData)
                Case "correctvalue"
                    _CorrectValue = ReadXMLDouble(srData)
                Case "incorrectvalue"
                    _IncorrectValue = ReadXMLDouble(srData)
                Case "numberofquestions"
                    _NumberOfQuestions = ReadXMLInteger(srData)
                Case "questiontype"
                    ' CType does not check the integer, so an undefined value is stored as it is,
                    ' and GetDisplayName returns "Unknown" for it.
                    _QuestionType = CType(ReadXMLInteger(srData), TTExternalQuestionType)
                Case "numberofchoices"
                    _NumberOfChoices = ReadXMLInteger(srData)
                Case "bulletstyle"
                    ' Like questiontype, the integer is cast without a check, so a value outside
                    ' eBulletStyle is kept as is.
                    _BulletStyle = CType(ReadXMLInteger(srData), eBulletStyle)
                Case "questionfont"
                    _QuestionFont = ReadXMLString(srData)
                Case "questionfontsize"
                    _QuestionFontSize = ReadXMLInteger(srData)
                Case "answerfont"
                    _AnswerFont = ReadXMLString(srData)
                Case "answerfontsize"
                    _AnswerFontSize = ReadXMLInteger(srData)
                Case "showresults"
                    _ShowResults = ReadXMLBoolean(srData)
                Case "correctanswerindicator"
                    _CorrectAnswerIndicator = ReadXMLBoolean(srData)
                Case "countdowntimer"
                    _CountdownTimer = ReadXMLBoolean(srData)
                Case "countdowntime"
                    _CountdownTime = ReadXMLInteger(srData)
                Case "responsegrid"
                    ' The response grid is cast the same unchecked way into
                    ' TTQuestion.eResponseGrid.
                    _ResponseGrid = CType(ReadXMLInteger(srData), TTQuestion.eResponseGrid)
                Case Else
                    ' Elements with any other name are read past and discarded, so a file holding
                    ' extra elements still loads the known ones.
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        ' This last Read moves the reader past the closing tag, leaving it on whatever follows the
        ' template.
        srData.Read()
    End Sub

    Public Overrides Function ToString() As String
        ' Lists that show templates through ToString show this name.
        Return Name
    End Function

    ''' <summary>
    ''' Every property is a value type, an enum or a string, so the copy shares nothing that can
    ''' change with the original.
    ''' </summary>
    Public Function CreateCopy() As TTQuestionListTemplate
        ' The copy starts from the constructor defaults and then takes each of the sixteen
        ' properties in turn; a property added to the class keeps its default in the copy unless
        ' it is also assigned here.
        Dim oResult As New TTQuestionListTemplate
        oResult.Name = Me.Name
        oResult.CorrectValue = Me.CorrectValue
        oResult.IncorrectValue = Me.IncorrectValue
        oResult.NumberOfQuestions = Me.NumberOfQuestions
        oResult.QuestionType = Me.QuestionType
        oResult.NumberOfChoices = Me.NumberOfChoices
        oResult.BulletStyle = Me.BulletStyle
        oResult.QuestionFont = Me.QuestionFont
        oResult.QuestionFontSize = Me.QuestionFontSize
        oResult.AnswerFont = Me.AnswerFont
        oResult.AnswerFontSize = Me.AnswerFontSize
        oResult.ShowResults = Me.ShowResults
        oResult.CorrectAnswerIndicator = Me.CorrectAnswerIndicator
        oResult.CountdownTimer = Me.CountdownTimer
        oResult.CountdownTime = Me.CountdownTime
        oResult.ResponseGrid = Me.ResponseGrid
        Return oResult
    End Function

    ''' <summary>
    ''' GroupAssignment is shown to users as "Demographic Assignment".
    ''' </summary>
    Public Shared Function GetDisplayName(ByVal value As TTExternalQuestionType) As String
        ' Each defined member has its own case, so for this enum the label depends only on the
        ' value and not on member order.
        Select Case value
            Case TTExternalQuestionType.Essay
                Return "Essay"
            Case TTExternalQuestionType.GroupAssignment
                Return "Demographic Assignment"
            Case TTExternalQuestionType.Matching
                Return "Matching"
            Case TTExternalQuestionType.Moment2Moment
                Return "Moment To Moment"
            Case TTExternalQuestionType.MultipleChoice
                Return "Multiple Choice"
            Case TTExternalQuestionType.NumericResponse
                Return "Numeric Response"
            Case TTExternalQuestionType.PriorityRanking
                Return "Priority Ranking"
            Case TTExternalQuestionType.ShortAnswer
                Return "Short Answer"
            Case TTExternalQuestionType.TrueFalse
                Return "True / False"
            ' Values that name no member, such as 0 or 10 read from a file, fall through to here.
            Case Else
                Return "Unknown"
        End Select
    End Function

End Class
