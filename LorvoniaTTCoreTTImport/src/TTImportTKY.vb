' Reads an XML answer key into a TTSession made of versions and questions, and reads a participant
' list XML into a TTParticipantList. LoadAnswerKeyXML walks the answerkey, version and question
' nodes, and picks a question type from each question's type code. For each question, LoadQuestion
' applies the default scores and creates the answer slots, then passes every attribute to
' LoadAttribute and every child element to LoadQuestionChild. These helpers take no question
' parameter: they work on the fields oQuestion, bIsTrueFalse and bIsSingle, which the version loop
' sets just before each call. The participant side works the same way: LoadParticipantList sets
' oParticipant, then LoadParticipant fills it.
Option Explicit On
Option Infer Off

Imports System.Xml
Imports Lorvonia.TTSessionLibrary

Public Class TTImportTKY

    Private oSession As TTSession
    Private oVersion As TTVersion
    Private oQuestion As TTQuestion
    Private oPartList As TTParticipantList
    Private oParticipant As TTParticipant

    ''' <summary>
    ''' File-level scores read from the answerkey element. LoadQuestion copies them into every
    ''' question before that question's own correctvalue and incorrectvalue attributes can override
    ''' them.
    ''' </summary>
    Private dDefaultCorrect As Double = 1D
    Private dDefaultIncorrect As Double = 0D
    ''' <summary>
    ''' iVersion counts version nodes. iQuestion numbers the accepted questions within the current
    ''' version, starting at 1, so a skipped type code does not use up a number.
    ''' </summary>
    Private iVersion As Integer = 0
    Private iQuestion As Integer = 0
    ''' <summary>
    ''' Per-question flags that the type switch in LoadAnswerKeyXML resets and sets: bIsTrueFalse
    ''' marks code T and bIsSingle marks code Q. Both codes create a SingleResponse question, so
    ''' these flags are how the later steps tell the two apart.
    ''' </summary>
    Private bIsTrueFalse As Boolean = False
    Private bIsSingle As Boolean = False
    ''' <summary>
    ''' Timestamp given to every imported response, and to StartTime and EndTime of any question
    ''' that has a responses element. Set it before calling LoadAnswerKeyXML to use a different
    ''' time.
    ''' </summary>
    Public ModifiedDate As Date = Now
    Private lDateDiff As Long = DateDiff(DateInterval.Hour, Now, Now.ToUniversalTime)

    ''' <summary>
    ''' Returns Nothing unless the document holds exactly one answerkey element. Versions are the
    ''' children of the answerkey's first child, and each version's questions are the children of
    ''' the version's own first child, so a wrapper element is expected at both levels. oCounts gets
    ''' one accepted or skipped entry per question node.
    ''' </summary>
    Public Function LoadAnswerKeyXML(ByVal oDoc As XmlDocument, Optional ByVal oCounts As QuestionTypeCounts = Nothing) As TTSession
        If oCounts Is Nothing Then oCounts = New QuestionTypeCounts()
        If (oDoc.GetElementsByTagName("answerkey").Count <> 1) Then Return Nothing
        Dim oNode As XmlNode = oDoc.GetElementsByTagName("answerkey")(0)
        If (oNode.Name <> "answerkey") Then Return Nothing
        oSession = New TTSession(TTSessionType.TorleVia)
        oSession.Description = GetAttrValue(oNode.Attributes("description"))

        ' These file-level values are copied into every question by LoadQuestion.
        dDefaultCorrect = CType(GetAttrValue(oNode.Attributes("correctvalue")), Double)
        dDefaultIncorrect = CType(GetAttrValue(oNode.Attributes("incorrectvalue")), Double)
        oNode = oNode.FirstChild

        iVersion = 0
        ' Each child is one version, and its code attribute becomes the version code; numbering of
        ' questions restarts at 1 for every version.
        For Each oItem As XmlNode In oNode.ChildNodes
            iVersion += 1
            iQuestion = 1
            oVersion = oSession.AddVersion(GetAttrValue(oItem.Attributes("code")))
            oItem = oItem.FirstChild
            For Each oQnode As Object In oItem.ChildNodes
                oQuestion = Nothing
                bIsTrueFalse = False
                bIsSingle = False
                ' Type codes: Q is single response, U multi response, E essay, F short answer, N
                ' numeric, H matching, and T true/false, which is a single response question with
                ' bIsTrueFalse set. Any other code is counted as skipped, and no question is
                ' added.
                Select Case oQnode.Attributes("type").Value
                    Case "Q"
                        bIsSingle = True
                        oQuestion = oSession.AddQuestion(eQuestionType.SingleResponse)
                        oCounts.AddAccepted(eQuestionType.SingleResponse)
                    Case "U"
                        oQuestion = oSession.AddQuestion(eQuestionType.multiresponse)
                        oCounts.AddAccepted(eQuestionType.multiresponse)
                    Case "E"
                        oQuestion = oSession.AddQuestion(eQuestionType.essay)
                        oCounts.AddAccepted(eQuestionType.essay)
                    Case "F"
                        oQuestion = oSession.AddQuestion(eQuestionType.shortanswer)
                        oCounts.AddAccepted(eQuestionType.shortanswer)
                    Case "N"
                        oQuestion = oSession.AddQuestion(eQuestionType.numeric)
                        oCounts.AddAccepted(eQuestionType.numeric)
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
                If (oQuestion IsNot Nothing) Then
                    ' Every type except essay is flagged to show results.
                    If (oQuestion.TPQuestionType <> eQuestionType.essay) Then oQuestion.ShowResults = True
                    ' Must run after the flags and oQuestion are set above, because LoadQuestion
                    ' and its helpers read them.
                    Call LoadQuestion(CType(oQnode, XmlNode))
                    ' Replaces any text with a generated label, for example "Version B Question
                    ' 3".
                    oQuestion.Text = "Version " & oVersion.Code & " Question " & CStr(iQuestion)
                    If (oQuestion.BaseQuestionType = eQuestionType.SingleResponse) Then
                        Dim oMC As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
                        ' If the key marked both True and False as correct, for example an answers
                        ' list holding both TRUE and FALSE, neither answer is kept as correct.
                        If (oMC.TrueFalse) Then
                            If (oMC.Answers(0).ValueType = eValueType.correct AndAlso oMC.Answers(1).ValueType = eValueType.correct) Then
                                oMC.Answers(0).ValueType = eValueType.NoValue
                                oMC.Answers(1).ValueType = eValueType.NoValue
                            End If
                        End If
                    End If
                    oVersion.AddQuestion(oQuestion)
                    iQuestion += 1
                    ' Moves the session CreationDate back to the earliest question StartTime.
                    ' LoadQuestionChild sets StartTime to ModifiedDate only for questions that
                    ' have responses.
                    If (oQuestion.StartTime < oSession.CreationDate) Then oSession.CreationDate = oQuestion.StartTime
                End If
            Next
        Next
        Return oSession
    End Function
    Private Function GetAnswerIndex(ByVal sResponse As String) As String
        Dim sRet As String = ""
        Dim caResp() As Char = sResponse.ToCharArray()
        For x As Integer = 0 To caResp.Length - 1
            If (Char.IsDigit(caResp(x)) = False) Then
                Select Case caResp(x)
                    Case "A"c
                        caResp(x) = "1"c
                    Case "B"c
                        caResp(x) = "2"c
                    Case "C"c
                        caResp(x) = "3"c
                    Case "D"c
                        caResp(x) = "4"c
                    Case "E"c
                        caResp(x) = "5"c
                    Case "F"c
                        caResp(x) = "6"c
                    Case "G"c
                        caResp(x) = "7"c
                    Case "H"c
                        caResp(x) = "8"c
                    Case "I"c
                        caResp(x) = "9"c
                    Case "J"c
                        caResp(x) = "0"c
                End Select
            End If
        Next
        Return New String(caResp)
    End Function
    ''' <summary>
    ''' Applies one child element of the current question: answers sets the key, keywords sets the
    ''' keyword scoring, standards attaches standards, and responses imports and scores participant
    ''' answers. Any answer slots it indexes must already exist, so LoadQuestion runs LoadAttribute
    ''' first.
    ''' </summary>
    Protected Sub LoadQuestionChild(ByVal oChild As XmlNode)
        Dim x As Integer
        Dim iAnswer As Integer
        Select Case LCase(oChild.Name)
            Case "answers"
                If (oQuestion.BaseQuestionType = eQuestionType.SingleResponse) Then      'TRUE FALSE But maybe a scale?
                    Dim oMC As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
                    ' An answers element with entries first clears every slot: matching slots
                    ' become incorrect, other slots become NoValue, and the points are unset, so
                    ' only the listed answers end up scored.
                    If (oChild.ChildNodes.Count > 0) Then
                        For x = 0 To oMC.AnswerCount - 1
                            If (oQuestion.TPQuestionType = eQuestionType.Matching) Then
                                oMC.Answers(x).ValueType = eValueType.incorrect
                            Else
                                oMC.Answers(x).ValueType = eValueType.NoValue
                            End If
                            oMC.Answers(x).UnsetPoints()
                        Next
                    End If
                    ' x counts every answer element, including ones that are dropped below, so
                    ' match positions follow the order of the elements in the document.
                    x = 0
                    For Each oAnsItem As XmlElement In oChild.ChildNodes
                        iAnswer = -1
                        Dim sAnswer As String = UCase(oAnsItem.InnerText)
                        ' Each entry becomes a zero-based answer index. TRUE or T gives 0 and
                        ' FALSE gives 1; F gives 1 on a true/false question and 5, the sixth
                        ' letter, otherwise. The text is uppercased first, so lowercase is
                        ' accepted.
                        Select Case sAnswer
                            Case "TRUE", "T" : iAnswer = 0 : oMC.BulletStyle = eBulletStyle.Normal
                            Case "FALSE" : iAnswer = 1 : oMC.BulletStyle = eBulletStyle.Normal
                            Case "F"
                                If (bIsTrueFalse = True) Then
                                    iAnswer = 1 : oMC.BulletStyle = eBulletStyle.Normal
                                Else
                                    iAnswer = 5 : oMC.BulletStyle = eBulletStyle.UpperAlpha
                                End If
                            Case Else
                                If (sAnswer.Length = 1) Then
                                    If (IsNumeric(sAnswer) = True) Then     'look for 1-9,0 or A-Z
                                        ' The digit is one-based with 0 standing for ten: "1"
                                        ' gives 0, "9" gives 8, "0" gives 9. This matches
                                        ' GetAnswerIndex, where J maps to 0.
                                        iAnswer = (CType(sAnswer, Integer) + 9) Mod 10
                                        oMC.BulletStyle = eBulletStyle.Normal
                                    Else
                                        ' Letter offset from A: "C" gives 67 minus 65, which is 2.
                                        ' A character below A gives a negative index, which the
                                        ' range check then drops.
                                        iAnswer = AscW(sAnswer(0)) - 65
                                        oMC.BulletStyle = eBulletStyle.UpperAlpha
                                    End If
                                Else
                                    iAnswer = -1
                                End If
                        End Select
                        ' Indexes outside the existing answer slots, and multi-character entries
                        ' marked -1, are ignored.
                        If (iAnswer >= 0 AndAlso iAnswer < oMC.AnswerCount) Then
                            If (oMC.TPQuestionType = eQuestionType.Matching) Then
                                Dim oMQ As MatchingQuestion = CType(oQuestion, MatchingQuestion)
                                ' On a matching question, position x is matched to the answer
                                ' found at the parsed index rather than marked correct.
                                Call oMQ.SetMatch(x, "Match" & CStr(x + 1), "Match" & CStr(x + 1), oMC.Answers(iAnswer))
                                oMQ.Match(x).UnsetOverride()
                            Else
                                oMC.Answers(iAnswer).ValueType = eValueType.correct
                                oMC.Answers(iAnswer).UnsetPoints()
                            End If
                        End If
                        x += 1
                    Next
                ElseIf (oQuestion.TPQuestionType = eQuestionType.numeric) Then
                    Dim oNR As NumericResponseQuestion = CType(oQuestion, NumericResponseQuestion)
                    ' Exactly two entries are read as the minimum and the maximum of an accepted
                    ' range; any other count leaves the question with no numeric answer and
                    ' keyword scoring set to incorrect.
                    If (oChild.ChildNodes.Count = 2) Then
                        oQuestion.ScoringInfo.KeywordValueType = eValueType.correct
                        oNR.NumericValueType = NumericResponseValueType.RangeOnly
                        Dim oItem As XmlElement = CType(oChild.FirstChild, XmlElement)
                        oNR.MinimumValue = CDbl(oItem.InnerText)
                        oItem = CType(oItem.NextSibling, XmlElement)
                        oNR.MaximumValue = CDbl(oItem.InnerText)
                        ' Equal bounds, for example 5 and 5, turn the range into a single exact
                        ' answer.
                        If (oNR.MinimumValue = oNR.MaximumValue) Then
                            oNR.AcceptableValue = oNR.MinimumValue
                            oNR.NumericValueType = NumericResponseValueType.CorrectOnly
                        End If
                    Else
                        oQuestion.ScoringInfo.KeywordValueType = eValueType.incorrect
                        oNR.NumericValueType = NumericResponseValueType.none
                    End If
                ElseIf (oQuestion.TPQuestionType = eQuestionType.shortanswer) Then
                    Dim oSA As ShortAnswerQuestion = CType(oQuestion, ShortAnswerQuestion)
                    ' Each entry is added as an accepted keyword; with no entries, keyword scoring
                    ' is set to incorrect.
                    If (oChild.ChildNodes.Count > 0) Then
                        oQuestion.ScoringInfo.KeywordValueType = eValueType.correct
                    Else
                        oQuestion.ScoringInfo.KeywordValueType = eValueType.incorrect
                    End If
                    For Each oItem As XmlElement In oChild.ChildNodes()
                        oSA.AddKeyword(oItem.InnerText)
                    Next
                End If
            Case "keywords"
                ' The value attribute sets how keyword matches score. A number such as "2.5" sets
                ' both KeywordValue and Correct to 2.5, overriding any correctvalue attribute. The
                ' inner text, split on semicolons, supplies the keywords or numeric answers.
                If (oQuestion.TPQuestionType = eQuestionType.numeric OrElse oQuestion.TPQuestionType = eQuestionType.shortanswer) Then
                    Dim sVal As String = oChild.Attributes("value").InnerText
                    Select Case sVal.ToLower()
                        Case "no value", ""
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.incorrect
                            oQuestion.ScoringInfo.KeywordValue = 0
                        Case "correct"
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.correct
                            oQuestion.ScoringInfo.KeywordValue = oQuestion.ScoringInfo.Correct
                        Case "incorrect"
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.incorrect
                            oQuestion.ScoringInfo.KeywordValue = 0
                        Case Else
                            Dim dVal As Double = CType(sVal, Double)
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.correct
                            oQuestion.ScoringInfo.KeywordValue = dVal
                            oQuestion.ScoringInfo.Correct = dVal
                    End Select
                    If (oChild.InnerText IsNot Nothing AndAlso oChild.InnerText <> "") Then
                        If (oQuestion.BaseQuestionType = eQuestionType.shortanswer) Then
                            Dim oSA As ShortAnswerQuestion = CType(oQuestion, ShortAnswerQuestion)
                            Dim saAnswers() As String = Split(oChild.InnerText, ";")
                            oSA.SetKeywords(saAnswers)
                        ElseIf (oQuestion.BaseQuestionType = eQuestionType.numeric) Then
                            Dim oSA As NumericResponseQuestion = CType(oQuestion, NumericResponseQuestion)
                            Dim saAnswers() As String = Split(oChild.InnerText, ";")
                            oSA.SetAnswers(saAnswers)
                        End If
                    End If
                End If
            Case "standards"
                For Each oStd As XmlNode In oChild.ChildNodes
                    ' A standard whose id is neither NA nor valid GUID text makes the Guid
                    ' constructor throw. The empty Catch then drops only that standard and keeps
                    ' the loop going.
                    Try
                        Dim oStandard As TTStandard
                        ' An id of NA gives a standard with an empty id. An all-zero GUID keeps
                        ' the id text without a source, and any other GUID is tagged with
                        ' TTStandard.AcademicBenchmarks.
                        If (oStd.Attributes("id").Value.ToUpper = "NA") Then
                            oStandard = New TTStandard("", oStd.InnerText, "")
                        Else
                            Dim oGuid As New Guid(oStd.Attributes("id").Value)
                            If (oGuid = Guid.Empty) Then
                                oStandard = New TTStandard(oStd.Attributes("id").Value, oStd.InnerText, "")
                            Else
                                oStandard = New TTStandard(oStd.Attributes("id").Value, oStd.InnerText, TTStandard.AcademicBenchmarks)
                            End If

                        End If
                        oQuestion.Standards.Add(oStandard)
                    Catch : End Try
                Next
            Case "responses"
                ' Responses carry no time of their own, so the question window and each response
                ' use ModifiedDate.
                oQuestion.StartTime = ModifiedDate
                oQuestion.EndTime = ModifiedDate
                For Each oResp As XmlNode In oChild.ChildNodes
                    Dim sID As String = oResp.Attributes("id").Value
                    Dim sResp As String
                    Dim oResponse As TTResponse
                    If (bIsTrueFalse = True) Then
                        sResp = oResp.InnerText
                        ' Case-sensitive here, unlike the answer key: only TRUE, FALSE, T and F
                        ' map to the enum values, and other text goes through GetAnswerIndex.
                        Select Case sResp
                            Case "TRUE" : sResp = CStr(eMultiChoiceAnswer.True)
                            Case "FALSE" : sResp = CStr(eMultiChoiceAnswer.False)
                            Case "T" : sResp = CStr(eMultiChoiceAnswer.True)
                            Case "F" : sResp = CStr(eMultiChoiceAnswer.False)
                            Case Else
                                sResp = Me.GetAnswerIndex(sResp)
                        End Select
                        oResponse = oQuestion.AddResponse(sID, sResp, ModifiedDate)
                    ElseIf (oQuestion.BaseQuestionType = eQuestionType.SingleResponse) Then
                        ' Letter responses become the digit form that GetAnswerIndex produces;
                        ' other question types keep the raw text.
                        oResponse = oQuestion.AddResponse(sID, Me.GetAnswerIndex(oResp.InnerText), ModifiedDate)
                    Else
                        oResponse = oQuestion.AddResponse(sID, oResp.InnerText, ModifiedDate)
                    End If
                    ' Each response is scored as soon as it is added, using the answer key and
                    ' scores already loaded from earlier children.
                    If (oResponse IsNot Nothing) Then oQuestion.Score(oResponse)
                Next
            ' Unknown child elements are otherwise ignored, and the import continues.
            Case Else : If (Debugger.IsAttached) Then Debugger.Break()
        End Select
    End Sub
    ''' <summary>
    ''' Applies one question attribute. The type attribute was already used to choose the class, so
    ''' it is skipped here. correctvalue and incorrectvalue override the file defaults that
    ''' LoadQuestion set just before.
    ''' </summary>
    Protected Sub LoadAttribute(ByVal oAttr As XmlNode)
        Select Case LCase(oAttr.Name)
            Case "type" 'Cast to eQuestionType
            Case "maxresponse"
                Dim oMC As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
                If (bIsSingle = True) Then
                    oMC.ResponseLimit = 1
                    ' For a single response question, maxresponse is the number of answer slots: a
                    ' value of 4 creates Answer 1 to Answer 4, with a limit of one choice.
                    For x As Integer = 0 To CType(oAttr.Value, Integer) - 1
                        oMC.AddAnswer("Answer " & CType(x + 1, String), eValueType.incorrect)
                    Next
                Else
                    ' For other types, maxresponse is the number of choices allowed, while ten
                    ' answer slots are always created.
                    oMC.ResponseLimit = CType(oAttr.Value, Integer)
                    For x As Integer = 0 To 9
                        oMC.AddAnswer("Answer " & CType(x + 1, String), eValueType.incorrect)
                    Next
                End If
            Case "correctvalue"
                oQuestion.ScoringInfo.Correct = CType(oAttr.Value, Double)
            Case "incorrectvalue"
                oQuestion.ScoringInfo.Incorrect = CType(oAttr.Value, Double)
        End Select
    End Sub
    ''' <summary>
    ''' Sets the file default scores, creates the answer slots for true/false or missing-maxresponse
    ''' questions, then applies the attributes and the child elements in that order.
    ''' </summary>
    Private Sub LoadQuestion(ByVal oNode As XmlNode)
        oQuestion.ScoringInfo.Correct = dDefaultCorrect
        oQuestion.ScoringInfo.Incorrect = dDefaultIncorrect
        ' A true/false question gets True at index 0 and False at index 1, the indexes that the
        ' TRUE/T and FALSE entries in the answers element point to.
        If (bIsTrueFalse = True) Then
            Dim oQT As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
            oQT.AddAnswer("True", eValueType.incorrect)
            oQT.AddAnswer("False", eValueType.incorrect)
            oQT.TrueFalse = True
        ElseIf (oNode.Attributes("maxresponse") Is Nothing AndAlso oQuestion.BaseQuestionType = eQuestionType.SingleResponse) Then
            'this is rare but has happened. If a maxresponse isn't defined we should add 10 possible answers
            'inline with TPExam.
            Dim oMC As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
            For x As Integer = 1 To 10
                oMC.AddAnswer("Answer " & CType(x, String), eValueType.incorrect)
            Next
            If (bIsSingle = False) Then oMC.ResponseLimit = 10
        End If
        ' Attributes run before children, so slots created by maxresponse exist before the answers
        ' element indexes them.
        For Each oAttr As XmlNode In oNode.Attributes
            LoadAttribute(oAttr)
        Next
        For Each oChild As XmlNode In oNode.ChildNodes
            LoadQuestionChild(oChild)
        Next
    End Sub
    ''' <summary>
    ''' Builds a participant list, naming it after the document's file. Returns Nothing when the
    ''' participantlist element has no plistversion attribute.
    ''' </summary>
    Private Function LoadParticipantList(ByVal oDoc As XmlDocument) As TTParticipantList
        oPartList = New TTParticipantList()
        oPartList.GUID = Guid.Empty
        Try

            oPartList.LongName = (New Uri(oDoc.BaseURI).LocalPath)
            oPartList.Name = oPartList.LongName
            ' For example, C:\lists\class.tpp gives LongName C:\lists\class.tpl, and the next
            ' lines give Name class. If any step throws, for example on a file name without a dot,
            ' Name is left empty.
            If oPartList.LongName.EndsWith(".tpp") Then
                oPartList.LongName = oPartList.LongName.Remove(oPartList.Name.LastIndexOf(".")) & ".tpl"
            End If
            oPartList.Name = oPartList.Name.Substring(oPartList.Name.LastIndexOf("\") + 1)
            oPartList.Name = oPartList.Name.Remove(oPartList.Name.LastIndexOf("."))
        Catch ex As Exception
            oPartList.Name = ""
        End Try

        Dim oPL As XmlElement

        oPL = CType(oDoc.GetElementsByTagName("participantlist").Item(0), XmlElement)
        ' check to see if we're a registration list.
        If GetAttrValue(oPL.Attributes("plistversion")) Is Nothing Then Return Nothing

        For Each node As XmlNode In oPL.ChildNodes
            Select Case node.Name
                Case "headeritems"
                    LoadHeaders(CType(node, XmlElement))
                Case "participants"
                    Dim oPartNodes As XmlElement
                    For Each oPartNodes In node.ChildNodes
                        Dim sID As String = ""
                        If oPartNodes.HasAttribute("id") Then
                            sID = CStr(oPartNodes.Attributes("id").Value)
                        End If
                        ' AddParticipant's result goes into the shared field that LoadParticipant
                        ' fills, so this order is required.
                        oParticipant = oPartList.AddParticipant
                        LoadParticipant(oPartNodes)
                    Next
            End Select
        Next

        Return oPartList

    End Function
    ''' <summary>
    ''' Adds one header per item element found anywhere under headeritems. Field items use an
    ''' internal key for the known display names and the raw text for all others; group items become
    ''' a checkable group with a single Yes choice.
    ''' </summary>
    Private Sub LoadHeaders(ByVal oHeaderNodes As XmlElement)
        For Each node As XmlElement In oHeaderNodes.GetElementsByTagName("item")
            Select Case LCase(node.Attributes("type").Value)
                Case "field"
                    Dim strEnum As String = ""
                    Select Case node.InnerText
                        Case "Device ID" : strEnum = "deviceid"
                        Case "Last Name" : strEnum = "lastname"
                        Case "First Name" : strEnum = "firstname"
                        Case "User ID" : strEnum = "userid"
                        Case "Initial Points" : strEnum = "initialpoints"
                        Case "Voting Weight" : strEnum = "votingweight"
                        Case Else : strEnum = node.InnerText
                    End Select
                    oPartList.AddHeader(strEnum)
                Case "group"
                    Dim oHdr As TTParticipantHeader = oPartList.AddGroupHeader(node.InnerText, CBool(node.Attributes("checked").Value))
                    oHdr.AddChoice("Yes")
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Fills the current oParticipant from one participant element. The id attribute registers the
    ''' participant after LTrimZeros, and each child element sets one header value. Returns True on
    ''' every path.
    ''' </summary>
    Private Function LoadParticipant(ByVal oPart As XmlElement) As Boolean

        If oPart.HasAttribute("id") Then
            oParticipant.Register(LTrimZeros(oPart.Attributes("id").Value))
        End If
        For Each node As XmlNode In oPart.ChildNodes
            Select Case node.Name
                Case "custom"
                    ' For custom and group elements, the header key comes from the name attribute;
                    ' other elements use the field text looked up from the element name.
                    oParticipant.Header(node.Attributes("name").Value) = node.InnerText
                Case "group"
                    oParticipant.Header(node.Attributes("name").Value) = node.InnerText
                Case "initialpoints"
                    Dim dVal As Double
                    Try
                        ' Val returns 0 for non-numeric text, and the result is clamped to plus or
                        ' minus 10000, so "25000" is stored as 10000.
                        dVal = Val(node.InnerText)
                        If dVal > 10000 Then dVal = 10000
                        If dVal < -10000 Then dVal = -10000
                    Catch ex As Exception
                        dVal = 0
                    End Try
                    oParticipant.Header(GetFieldText(LookupFieldName(node.Name))) = CStr(dVal)
                Case Else
                    oParticipant.Header(GetFieldText(LookupFieldName(node.Name))) = node.InnerText
            End Select
        Next
        Return True

    End Function

    Public Const kFIBOTHERPLACEHOLDER As String = "ZENRODOR_Other_FIB_Responses"
End Class
