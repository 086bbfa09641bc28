' Reads a session export XML document into a TTSession: session attributes, an optional
' participant list, timed feedback and events, an answer key of versions and questions with their
' responses, and per-device version and test-state assignments. LoadSessionXML drives the walk,
' and for each question it sets the shared fields oQuestion, bIsSingle and bIsTrueFalse before
' calling LoadQuestion. LoadQuestion applies default scoring and creates answer choices, then
' passes each attribute to LoadAttribute and each child element to LoadQuestionChild, all acting
' on that same current question. Participant data passes through LoadParticipantList, LoadHeaders
' and LoadParticipant by way of the shared oPartList and oParticipant fields.
Imports Lorvonia.TTSessionLibrary
Imports System.Xml

Public Class TTImportTKZ

    ''' <summary>
    ''' Session under construction. It is created by LoadSessionXML and read by the helpers while
    ''' the document is walked.
    ''' </summary>
    Private oSession As TTSession
    Private oVersion As TTVersion
    ''' <summary>
    ''' Current question. LoadSessionXML sets it before calling LoadQuestion, and LoadQuestion,
    ''' LoadAttribute and LoadQuestionChild read it instead of taking it as a parameter.
    ''' </summary>
    Private oQuestion As TTQuestion
    ''' <summary>
    ''' Participant list being filled by LoadParticipantList. LoadHeaders and LoadParticipant write
    ''' into it, so it must be assigned before they run.
    ''' </summary>
    Private oPartList As TTParticipantList
    ''' <summary>
    ''' Current participant. LoadParticipantList sets it just before each LoadParticipant call.
    ''' </summary>
    Private oParticipant As TTParticipant
    ''' <summary>
    ''' Default scores taken from the answerkey attributes. LoadQuestion copies them into each
    ''' question, and a question's own correctvalue or incorrectvalue attribute can then override
    ''' them.
    ''' </summary>
    Private dDefaultCorrect As Double = 1
    Private dDefaultIncorrect As Double = 0
    Private iVersion As Integer = 0
    Private iQuestion As Integer = 0
    ''' <summary>
    ''' Per-question flags, reset for every question. bIsTrueFalse is set for type "T" and bIsSingle
    ''' for type "Q". They decide how answers are created and how "F" and TRUE/FALSE text is read.
    ''' </summary>
    Private bIsTrueFalse As Boolean = False
    Private bIsSingle As Boolean = False

    ''' <summary>
    ''' Timestamp given to every loaded response and to each question's start and end time. It
    ''' defaults to the moment this object is constructed, so a caller wanting another time must set
    ''' it before LoadSessionXML.
    ''' </summary>
    Public ModifiedDate As Date = Now
    'We are doing a get difference right now of .ToUniversalTime() - .Now()
    Dim lDateDiff As Long = DateDiff(DateInterval.Hour, Now, Now.ToUniversalTime())

    ''' <summary>
    ''' Builds and returns the session, or Nothing when the document does not hold exactly one
    ''' session element. Children of session are handled in document order, so the creation date
    ''' seen by userfeedback depends on whether answerkey came first. When no oCounts is passed, a
    ''' fresh counter is used and its tallies are discarded.
    ''' </summary>
    Public Function LoadSessionXML(ByVal oDoc As XmlDocument, Optional ByVal oCounts As QuestionTypeCounts = Nothing) As TTSession
        If oCounts Is Nothing Then
            oCounts = New QuestionTypeCounts
        End If
        If oDoc.GetElementsByTagName("session").Count <> 1 Then
            Return Nothing
        End If

        Dim oNode As XmlNode
        Dim oSessionNode As XmlNode = oDoc.GetElementsByTagName("session")(0)
        If oSessionNode.Name <> "session" Then
            Return Nothing
        End If
        oSession = New TTSession(TTSessionType.TorleVia)

        'handles if session is loaded by id
        Dim sSessionID As String = GetAttrValue(oSessionNode.Attributes("id"))
        ' A missing or empty id gives the session a new random Guid. Any other value must be Guid
        ' text, or the Guid constructor throws.
        If sSessionID Is Nothing OrElse sSessionID = "" Then
            oSession.SessionID = Guid.NewGuid
        Else
            oSession.SessionID = New Guid(sSessionID)
        End If

        Dim sVersion As String = GetAttrValue(oSessionNode.Attributes("xmlversion"))
        If CInt(sVersion) > 2008 Then
            'there's nothing different in 2009 that needs to be handled
        End If
        ' The session stays anonymous unless a participantlist child is found; MakeAnonymous is
        ' applied after the walk.
        oSession.Anonymous = True
        oSession.ProductName = GetAttrValue(oSessionNode.Attributes("application"))
        oSession.ProductVersion = GetAttrValue(oSessionNode.Attributes("tpversion"))
        oSession.ControlNumber = GetAttrValue(oSessionNode.Attributes("controlnumber"))
        oSession.Simulated = ReadBoolean(GetAttrValue(oSessionNode.Attributes("simulated")))

        For Each oNode In oSessionNode.ChildNodes
            Select Case oNode.Name
                Case "participantlist"
                    oSession.Anonymous = False
                    Dim oPartList As New TTParticipantList()
                    ' The list is read from the first participantlist element anywhere in the
                    ' document, not from oNode. The New object on the line above is replaced by
                    ' the returned list.
                    oPartList = LoadParticipantList(oDoc)
                    oSession.ApplyParticipantList(oPartList)
                Case "userfeedback"
                    Dim oChildElement As XmlElement
                    For Each oChildElement In oNode.ChildNodes
                        If oChildElement.GetAttribute("id") Is Nothing OrElse oChildElement.GetAttribute("id") = "" Then
                            ' Entries without an id become events. The time text is parsed alone,
                            ' so subtracting DateTime.MinValue leaves only the time of day as a
                            ' TimeSpan, which is added to the creation date's date part.
                            oSession.AddEvent(oChildElement.InnerText, oSession.CreationDate.Date + (CDate(oChildElement.GetAttribute("time")) - DateTime.MinValue))
                        Else
                            oSession.AddFeedback(oChildElement.GetAttribute("id"), oChildElement.InnerText, CDate(oSession.CreationDate.Date + CDate(oChildElement.GetAttribute("time"))))
                        End If
                    Next
                Case "answerkey"
                    oSession.Description = GetAttrValue(oNode.Attributes("description"))
                    ' The answerkey must carry both value attributes; CDbl throws on missing or
                    ' non-numeric text.
                    dDefaultCorrect = CDbl(GetAttrValue(oNode.Attributes("correctvalue")))
                    dDefaultIncorrect = CDbl(GetAttrValue(oNode.Attributes("incorrectvalue")))
                    Dim oQNode As XmlNode
                    iVersion = 0
                    ' The answerkey's first child is the container of versions. Reassigning oNode
                    ' does not disturb the outer For Each, whose enumerator already holds its
                    ' position. Likewise each version's first child holds its questions.
                    oNode = oNode.FirstChild
                    For Each oQNode In oNode.ChildNodes
                        iVersion += 1
                        ' Numbering restarts at 1 per version and advances only for accepted
                        ' questions, so skipped types leave no gaps.
                        iQuestion = 1
                        oVersion = oSession.AddVersion(GetAttrValue(oQNode.Attributes("code")))
                        oQNode = oQNode.FirstChild
                        For Each oChild As XmlNode In oQNode.ChildNodes
                            oQuestion = Nothing
                            bIsTrueFalse = False
                            bIsSingle = False
                            Dim sQType As String = oChild.Attributes("type").Value
                            ' The one-letter type code picks the question class. "T" is a
                            ' single-response question flagged as true/false, and any unknown code
                            ' is counted as skipped and not loaded.
                            Select Case sQType
                                Case "Q"
                                    bIsSingle = True
                                    oQuestion = oSession.AddQuestion(eQuestionType.SingleResponse)
                                    oCounts.AddAccepted(eQuestionType.SingleResponse)
                                Case "U"
                                    oQuestion = oSession.AddQuestion(eQuestionType.MultiResponse)
                                    oCounts.AddAccepted(eQuestionType.MultiResponse)
                                Case "E"
                                    oQuestion = oSession.AddQuestion(eQuestionType.Essay)
                                    oCounts.AddAccepted(eQuestionType.Essay)
                                Case "F"
                                    oQuestion = oSession.AddQuestion(eQuestionType.ShortAnswer)
                                    oCounts.AddAccepted(eQuestionType.ShortAnswer)
                                Case "N"
                                    oQuestion = oSession.AddQuestion(eQuestionType.Numeric)
                                    oCounts.AddAccepted(eQuestionType.Numeric)
                                Case "H"
                                    oQuestion = oSession.AddQuestion(eQuestionType.Matching)
                                    oCounts.AddAccepted(eQuestionType.Matching)
                                Case "T"
                                    oQuestion = oSession.AddQuestion(eQuestionType.SingleResponse)
                                    oCounts.AddAccepted(eQuestionType.SingleResponse)
                                    bIsTrueFalse = True
                                Case Else
                                    oQuestion = Nothing
                                    oCounts.AddSkipped(eQuestionType.Unknown)
                            End Select
                            If oQuestion IsNot Nothing Then
                                If oQuestion.TPQuestionType <> eQuestionType.Essay Then oQuestion.ShowResults = True
                                LoadQuestion(oChild)
                                ' Set after LoadQuestion, so it replaces any text loaded from the
                                ' element; for example, the third accepted question of version
                                ' code B reads "Version B Question 3".
                                oQuestion.Text = "Version " & oVersion.Code & " Question " & iQuestion
                                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                                    Dim oMC As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
                                    ' If the key marked both TRUE and FALSE correct, both are
                                    ' demoted to incorrect, so such a question has no correct
                                    ' answer.
                                    If oMC.TrueFalse AndAlso oMC.Answers(0).ValueType = eValueType.Correct AndAlso oMC.Answers(1).ValueType = eValueType.Correct Then
                                        oMC.Answers(0).ValueType = eValueType.Incorrect
                                        oMC.Answers(1).ValueType = eValueType.Incorrect
                                    End If
                                End If
                                oVersion.AddQuestion(oQuestion)
                                iQuestion += 1
                                ' Start times come from ModifiedDate when a responses element was
                                ' loaded. The session creation date is pulled back to the earliest
                                ' question start.
                                If oQuestion.StartTime < oSession.CreationDate Then
                                    oSession.CreationDate = oQuestion.StartTime
                                End If
                            End If
                        Next
                    Next
                Case "deviceindexes"
                    Dim sPartID As String
                    Dim sVersionID As String
                    Dim bProvisional As Boolean

                    ' Each entry links a responder id to a version code. A known responder also
                    ' gets its device test index, taken from the element text, and a test state
                    ' that is Provisional or Finalized according to the provisional attribute.
                    ' Unknown ids are ignored.
                    For Each oChild As XmlNode In oNode.ChildNodes
                        sPartID = GetAttrValue(oChild.Attributes("id"))
                        sVersionID = GetAttrValue(oChild.Attributes("version"))
                        bProvisional = CBool(GetAttrValue(oChild.Attributes("provisional")))
                        If oSession.Responder(sPartID) IsNot Nothing AndAlso oSession.Version(sVersionID) IsNot Nothing Then
                            oSession.Responder(sPartID).SetVersion(oSession.Version(sVersionID))
                        End If
                        If oSession.Responder(sPartID) IsNot Nothing Then
                            oSession.Responder(sPartID).DeviceTestIndex = CInt(oChild.InnerText)
                            If bProvisional Then
                                oSession.Responder(sPartID).TestState = TTResponder.eTestState.Provisional
                            Else
                                oSession.Responder(sPartID).TestState = TTResponder.eTestState.Finalized
                            End If
                        End If
                    Next

                    ' Responders still without a version get the first version listed for the
                    ' question of their first response. This needs each such responder to have at
                    ' least one response.
                    For Each oResponder As TTResponder In oSession.Responders()
                        If oResponder.Version Is Nothing Then
                            oResponder.SetVersion(oResponder.ResponseByIndex(0).Question.VersionList(0))
                        End If
                    Next
            End Select
        Next

        If oSession.Anonymous Then
            oSession.MakeAnonymous()
        End If

        Return oSession

    End Function
    Private Function GetAnswerIndex(ByVal sResponse As String) As String
        Dim [cStr] As String = ""
        Dim chars() As Char = sResponse.ToCharArray
        For i As Integer = 0 To chars.Length - 1
            If Not Char.IsDigit(chars(i)) Then
                Select Case chars(i)
                    Case "A"
                        chars(i) = "1"
                        Continue For
                    Case "B"
                        chars(i) = "2"
                        Continue For
                    Case "C"
                        chars(i) = "3"
                        Continue For
                    Case "D"
                        chars(i) = "4"
                        Continue For
                    Case "E"
                        chars(i) = "5"
                        Continue For
                    Case "F"
                        chars(i) = "6"
                        Continue For
                    Case "G"
                        chars(i) = "7"
                        Continue For
                    Case "H"
                        chars(i) = "8"
                        Continue For
                    Case "I"
                        chars(i) = "9"
                        Continue For
                    Case "J"
                        chars(i) = "0"
                End Select
            End If
        Next
        Return New String(chars)

    End Function

    ''' <summary>
    ''' Applies one child element of the current question. Answer choices must already exist, which
    ''' LoadQuestion ensures by creating them and running LoadAttribute before calling this.
    ''' </summary>
    Protected Sub LoadQuestionChild(ByVal oChild As XmlNode)
        Select Case LCase(oChild.Name)
            Case "answers"
                ' Matching questions are handled inside this branch too, told apart by
                ' TPQuestionType and cast to MatchingQuestion.
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    Dim oMC As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
                    Dim iID As Integer
                    If oChild.ChildNodes.Count > 0 Then
                        ' Before the key is applied, every answer is reset: matching answers to
                        ' NoValue, others to Incorrect, with points unset. This happens only when
                        ' the key has entries.
                        For i As Integer = 0 To oMC.AnswerCount - 1
                            If oQuestion.TPQuestionType = eQuestionType.Matching Then
                                oMC.Answers(i).ValueType = eValueType.NoValue
                            Else
                                oMC.Answers(i).ValueType = eValueType.Incorrect
                            End If
                            oMC.Answers(i).UnsetPoints()
                        Next
                    End If

                    iID = 0
                    ' Each key entry resolves to a zero-based answer index, where -1 or any index
                    ' out of range is ignored. iID still advances for ignored entries, so match
                    ' numbers follow element position.
                    For Each ochild2 As XmlElement In oChild.ChildNodes
                        Dim iIndex As Integer = -1
                        Dim sVal As String = UCase(ochild2.InnerText)
                        Select Case sVal
                            Case "TRUE", "T"
                                iIndex = 0
                                oMC.BulletStyle = eBulletStyle.Normal
                            Case "FALSE"
                                iIndex = 1
                                oMC.BulletStyle = eBulletStyle.Normal
                            ' "F" means False only for true/false questions; otherwise it is the
                            ' sixth letter, index 5.
                            Case "F"
                                If bIsTrueFalse Then
                                    iIndex = 1
                                    oMC.BulletStyle = eBulletStyle.Normal
                                Else
                                    iIndex = 5
                                    oMC.BulletStyle = eBulletStyle.UpperAlpha
                                End If
                            Case Else
                                If sVal.Length = 1 Then
                                    If IsNumeric(sVal) Then
                                        ' Digits are one-based with 0 as the tenth choice: "1"
                                        ' gives 0, "9" gives 8, and "0" gives (0+9) Mod 10 = 9.
                                        iIndex = ((CInt(sVal) + 9) Mod 10)
                                        oMC.BulletStyle = eBulletStyle.Normal
                                    Else
                                        ' Letters are zero-based from A: "A" gives 0 and "J" gives
                                        ' 9. Other single characters, such as "Z" (25) or
                                        ' punctuation (negative), fall outside the answer range
                                        ' and are dropped.
                                        iIndex = AscW(sVal(0)) - AscW("A")
                                        oMC.BulletStyle = eBulletStyle.UpperAlpha
                                    End If
                                Else
                                    iIndex = -1
                                End If
                        End Select
                        If iIndex >= 0 AndAlso iIndex < oMC.AnswerCount Then
                            If oMC.TPQuestionType = eQuestionType.Matching Then
                                Dim oM As MatchingQuestion = CType(oQuestion, MatchingQuestion)
                                ' The key entry at position iID is matched to the chosen answer.
                                ' Both labels are "Match" & (iID + 1), because & binds looser than
                                ' +, so the first entry gives "Match1".
                                oM.SetMatch(iID, "Match" & iID + 1, "Match" & iID + 1, oMC.Answers(iIndex))
                                oM.Match(iID).UnsetOverride()
                            Else
                                oMC.Answers(iIndex).ValueType = eValueType.Correct
                                oMC.Answers(iIndex).UnsetPoints()
                            End If
                        End If
                        iID += 1
                    Next
                ElseIf oQuestion.TPQuestionType = eQuestionType.Numeric Then
                    Dim oNumResponse As NumericResponseQuestion = CType(oQuestion, NumericResponseQuestion)
                    ' Exactly two children are read as minimum then maximum. Equal bounds collapse
                    ' into a single acceptable value, for example 5 and 5 giving CorrectOnly with
                    ' 5. Any other child count leaves the question without a numeric key.
                    If oChild.ChildNodes.Count = 2 Then
                        oQuestion.ScoringInfo.KeywordValueType = eValueType.Correct
                        oNumResponse.NumericValueType = NumericResponseValueType.RangeOnly

                        Dim oElement As XmlElement = oChild.FirstChild
                        oNumResponse.MinimumValue = CDbl(oElement.InnerText)
                        oElement = oElement.NextSibling


                        oNumResponse.MaximumValue = CDbl(oElement.InnerText)
                        If oNumResponse.MinimumValue = oNumResponse.MaximumValue Then
                            oNumResponse.AcceptableValue = oNumResponse.MinimumValue
                            oNumResponse.NumericValueType = NumericResponseValueType.CorrectOnly
                        End If
                    Else
                        oQuestion.ScoringInfo.KeywordValueType = eValueType.NoValue
                        oNumResponse.NumericValueType = NumericResponseValueType.None
                    End If
                ElseIf oQuestion.TPQuestionType = eQuestionType.ShortAnswer Then
                    Dim oFITBResponse As ShortAnswerQuestion = CType(oQuestion, ShortAnswerQuestion)
                    ' Every child's text becomes an accepted keyword. An empty answers element
                    ' marks keyword matches as having no value.
                    If oChild.ChildNodes.Count > 0 Then
                        oQuestion.ScoringInfo.KeywordValueType = eValueType.Correct
                    Else
                        oQuestion.ScoringInfo.KeywordValueType = eValueType.NoValue
                    End If
                    For Each oChild2 As XmlElement In oChild.ChildNodes
                        oFITBResponse.AddKeyword(oChild2.InnerText)
                    Next
                End If
            ' The value attribute decides how keyword matches score.
            Case "keywords"
                If oQuestion.TPQuestionType = eQuestionType.Numeric OrElse oQuestion.TPQuestionType = eQuestionType.ShortAnswer Then
                    Dim sVal As String = oChild.Attributes("value").InnerText
                    Select Case sVal.ToLower
                        Case "no value", ""
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.NoValue
                            oQuestion.ScoringInfo.KeywordValue = 0
                        Case "correct"
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.Correct
                            ' Uses whatever Correct holds now, which is the answerkey default or
                            ' an earlier correctvalue attribute, since attributes are loaded
                            ' before children.
                            oQuestion.ScoringInfo.KeywordValue = oQuestion.ScoringInfo.Correct
                        Case "incorrect"
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.Incorrect
                            oQuestion.ScoringInfo.KeywordValue = 0
                        Case Else
                            ' Any other value must be numeric, or CDbl throws. It becomes both the
                            ' keyword score and the question's correct score, so "2.5" sets both
                            ' to 2.5.
                            Dim dVal As Double = CDbl(sVal)
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.Correct
                            oQuestion.ScoringInfo.KeywordValue = dVal
                            oQuestion.ScoringInfo.Correct = dVal
                    End Select
                    ' Semicolon-separated text replaces the keyword or answer list; for example,
                    ' "red;blue" gives two entries. These branches test BaseQuestionType, while
                    ' the guard above tests TPQuestionType.
                    If oChild.InnerText IsNot Nothing AndAlso oChild.InnerText <> "" Then
                        If oQuestion.BaseQuestionType = eQuestionType.ShortAnswer Then
                            Dim oFITBResponse As ShortAnswerQuestion = CType(oQuestion, ShortAnswerQuestion)
                            Dim keywords() As String = Split(oChild.InnerText, ";")
                            oFITBResponse.SetKeywords(keywords)
                        ElseIf oQuestion.BaseQuestionType = eQuestionType.Numeric Then
                            Dim oNR As NumericResponseQuestion = CType(oQuestion, NumericResponseQuestion)
                            Dim answers() As String = Split(oChild.InnerText, ";")
                            oNR.SetAnswers(answers)
                        End If
                    End If
                End If
            Case "standards"
                For Each oStdChild As XmlNode In oChild.ChildNodes
                    ' A standard whose id is missing or is neither "NA" nor valid Guid text
                    ' throws. The empty Catch then skips only that standard and keeps the rest.
                    Try
                        Dim sType As String = oStdChild.Attributes("id").Value.ToUpper
                        If sType = "NA" Then
                            Dim oStd As New TTStandard("", oStdChild.InnerText, "")
                            oQuestion.Standards.Add(oStd)
                        Else
                            Dim id As New Guid(oStdChild.Attributes("id").Value)
                            Dim oStd As TTStandard
                            ' An all-empty Guid is kept as a plain standard; any other Guid is
                            ' tagged with the AcademicBenchmarks source.
                            If id = Guid.Empty Then
                                oStd = New TTStandard(oStdChild.Attributes("id").Value, oStdChild.InnerText, "")
                            Else
                                oStd = New TTStandard(oStdChild.Attributes("id").Value, oStdChild.InnerText, TTStandard.AcademicBenchmarks)
                            End If
                            oQuestion.Standards.Add(oStd)
                        End If
                    Catch

                    End Try
                Next
            Case "responses"
                oQuestion.StartTime = ModifiedDate
                oQuestion.EndTime = ModifiedDate
                For Each orChild As XmlNode In oChild.ChildNodes
                    Dim sID As String = orChild.Attributes("id").Value
                    Dim oResponse As TTResponse
                    ' True/false text is matched case-sensitively: TRUE or T becomes "1" and FALSE
                    ' or F becomes "2". Anything else, such as lowercase "t", goes through
                    ' GetAnswerIndex, which would turn F into 6 and is why F is caught here first.
                    If bIsTrueFalse Then
                        Dim sResp As String = orChild.InnerText
                        If sResp = "TRUE" Then
                            sResp = CStr(1)
                        ElseIf sResp = "FALSE" Then
                            sResp = CStr(2)
                        ElseIf sResp = "T" Then
                            sResp = CStr(1)
                        ElseIf sResp = "F" Then
                            sResp = CStr(2)
                        Else
                            sResp = GetAnswerIndex(sResp)
                        End If
                        oResponse = oQuestion.AddResponse(sID, sResp, ModifiedDate)
                    Else

                        If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                            ' Single-response answers are stored as digit strings, for example "B"
                            ' becoming "2". Other question types keep the raw text.
                            oResponse = oQuestion.AddResponse(sID, GetAnswerIndex(orChild.InnerText), ModifiedDate)
                        Else
                            oResponse = oQuestion.AddResponse(sID, orChild.InnerText, ModifiedDate)
                        End If
                    End If
                    ' Only responses that AddResponse actually returns are scored.
                    If oResponse IsNot Nothing Then
                        oQuestion.Score(oResponse)
                    End If
                Next
            Case Else
                ' Any other element name is not loaded into the question; it breaks only under a
                ' debugger.
                If Diagnostics.Debugger.IsAttached Then Diagnostics.Debugger.Break()
        End Select
    End Sub
    ''' <summary>
    ''' Handles one question attribute. LoadQuestion calls it after applying defaults, so
    ''' correctvalue and incorrectvalue override the answerkey scores.
    ''' </summary>
    Protected Sub LoadAttribute(ByVal oAttr As XmlNode)
        Select Case LCase(oAttr.Name)
            Case "type"
                'nothing needs to be done here

            Case "maxresponse"
                Dim oMC As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
                ' Single-response questions allow one pick and get as many answers as maxresponse
                ' says, capped at 10; for example, 4 gives Answer 1 to Answer 4. Others always get
                ' ten answers, with maxresponse used as the pick limit.
                If bIsSingle Then
                    oMC.ResponseLimit = 1
                    Dim iAnswerCount As Integer = Math.Min(CInt(oAttr.Value), 10)
                    For i As Integer = 0 To iAnswerCount - 1
                        oMC.AddAnswer("Answer " & CStr(i + 1))
                    Next
                Else
                    oMC.ResponseLimit = CInt(oAttr.Value)
                    For i As Integer = 0 To 9
                        oMC.AddAnswer("Answer " & CStr(i + 1))
                    Next
                End If

            Case "correctvalue"
                oQuestion.ScoringInfo.Correct = CDbl(oAttr.Value)

            Case "incorrectvalue"
                oQuestion.ScoringInfo.Incorrect = CDbl(oAttr.Value)

            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Order matters here. Defaults come first so attributes can override them, and answers are
    ''' created before child elements, because the answers child resets and marks existing answers.
    ''' </summary>
    Private Sub LoadQuestion(ByVal oNode As XmlNode)

        oQuestion.ScoringInfo.Correct = dDefaultCorrect
        oQuestion.ScoringInfo.Incorrect = dDefaultIncorrect

        If bIsTrueFalse Then
            Dim oMCQuestion As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
            oMCQuestion.AddAnswer("True")
            oMCQuestion.AddAnswer("False")
            oMCQuestion.TrueFalse = True
        Else
            ' Without maxresponse, a single-response-based question gets ten answers. Only non-"Q"
            ' types are given a pick limit of 10, while "Q" questions keep whatever limit they
            ' already had.
            If oNode.Attributes("maxresponse") Is Nothing AndAlso oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then

                Dim oMC As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
                For i As Integer = 1 To 10
                    oMC.AddAnswer("Answer " & i)
                Next
                If Not bIsSingle Then
                    oMC.ResponseLimit = 10
                End If
            End If
        End If

        For Each oChild As XmlNode In oNode.Attributes
            LoadAttribute(oChild)
        Next

        For Each oChild As XmlNode In oNode.ChildNodes
            LoadQuestionChild(oChild)
        Next

    End Sub
    ''' <summary>
    ''' Builds the participant list from the first participantlist element. It returns Nothing when
    ''' that element has no plistversion attribute. The list is named after the document's file.
    ''' </summary>
    Private Function LoadParticipantList(ByVal oDoc As XmlDocument) As TTParticipantList
        oPartList = New TTParticipantList()
        oPartList.GUID = Guid.Empty
        Try
            ' A path such as C:\data\class.tpp gives LongName C:\data\class.tpl and Name class.
            ' Any failure, such as an unparsable BaseURI or a file name without a dot, leaves Name
            ' empty.
            Dim oUri As Uri = New Uri(oDoc.BaseURI)

            oPartList.LongName = oUri.LocalPath
            oPartList.Name = oPartList.LongName
            If oPartList.LongName.EndsWith(".tpp") Then
                oPartList.LongName = oPartList.LongName.Remove(oPartList.Name.LastIndexOf(".")) & ".tpl"
            End If
            oPartList.Name = oPartList.Name.Substring(oPartList.Name.LastIndexOfAny("\/".ToCharArray()) + 1)
            oPartList.Name = oPartList.Name.Remove(oPartList.Name.LastIndexOf("."))
        Catch ex As Exception
            oPartList.Name = ""
        End Try

        Dim oPart As TTParticipant
        Dim oNode As XmlNode
        Dim oPartNode As XmlElement
        Dim oPartListNode As XmlElement = CType(oDoc.GetElementsByTagName("participantlist").Item(0), XmlElement)
        Dim sVersion As String = GetAttrValue(oPartListNode.Attributes("plistversion"))
        If sVersion Is Nothing Then
            Return Nothing
        End If
        For Each oNode In oPartListNode.ChildNodes
            Select Case oNode.Name
                Case "headeritems"
                    LoadHeaders(CType(oNode, XmlElement))
                Case "participants"
                    ' Each participant element adds a participant and makes it current in
                    ' oParticipant, which LoadParticipant then fills.
                    For Each oPartNode In oNode.ChildNodes
                        Dim sId As String = ""
                        If oPartNode.HasAttribute("id") Then
                            sId = oPartNode.Attributes("id").Value
                        End If
                        oPart = oPartList.AddParticipant
                        oParticipant = oPart
                        LoadParticipant(oPartNode)
                    Next
            End Select
        Next

        Return oPartList

    End Function
    ''' <summary>
    ''' GetElementsByTagName finds item elements at any depth below the header node. Field items map
    ''' known display names to internal keys and keep unknown text as is. Group items need a checked
    ''' attribute of Boolean text and get a single "Yes" choice.
    ''' </summary>
    Private Sub LoadHeaders(ByVal oHeaderNodes As XmlElement)
        Dim oHeader As XmlElement
        Dim sValue As String
        Dim oGrouped As TTParticipantHeader
        For Each oheader In oHeaderNodes.GetElementsByTagName("item")
            Select Case LCase(oheader.Attributes("type").Value)
                Case "field"
                    sValue = ""
                    Select Case (oheader.InnerText)
                        Case "Device ID" : sValue = "deviceid"
                        Case "Last Name" : sValue = "lastname"
                        Case "First Name" : sValue = "firstname"
                        Case "User ID" : sValue = "userid"
                        Case "Initial Points" : sValue = "initialpoints"
                        Case "Voting Weight" : sValue = "votingweight"
                        Case Else : sValue = oheader.InnerText
                    End Select
                    oPartList.AddHeader(sValue)
                Case "group"
                    oGrouped = oPartList.AddGroupHeader(oheader.InnerText, CBool(oheader.Attributes("checked").Value))
                    oGrouped.AddChoice("Yes")
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Fills the current participant. The id attribute is registered after LTrimZeros, custom and
    ''' group children are stored under their name attribute, and other children are stored under
    ''' the header text for their element name. It returns True in every case.
    ''' </summary>
    Private Function LoadParticipant(ByVal oPart As XmlElement) As Boolean

        If oPart.HasAttribute("id") Then
            oParticipant.Register(LTrimZeros(oPart.Attributes("id").Value))
        End If
        For Each oChild As XmlNode In oPart.ChildNodes

            Select Case oChild.Name
                Case "custom"
                    oParticipant.Header(oChild.Attributes("name").Value) = oChild.InnerText
                Case "group"
                    oParticipant.Header(oChild.Attributes("name").Value) = oChild.InnerText
                Case "initialpoints"
                    Dim dPoints As Double
                    Try
                        ' Val reads the leading number and yields 0 for text without one, so
                        ' "12abc" gives 12. The result is clamped to the range -10000 to 10000, so
                        ' "25000" is stored as "10000".
                        dPoints = Val(oChild.InnerText)
                        If dPoints > 10000 Then
                            dPoints = 10000
                        Else
                            If dPoints < -10000 Then
                                dPoints = -10000
                            End If
                        End If
                    Catch ex As Exception
                        dPoints = 0
                    End Try

                    oParticipant.Header(GetFieldText(LookupFieldName(oChild.Name))) = CStr(dPoints)
                Case Else
                    oParticipant.Header(GetFieldText(LookupFieldName(oChild.Name))) = oChild.InnerText
            End Select
        Next
        Return True
    End Function
    Public Const kFIBOTHERPLACEHOLDER As String = "ZENRODOR_Other_FIB_Responses"

End Class
