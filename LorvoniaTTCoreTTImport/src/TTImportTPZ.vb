' Reads an XML session export into a TTSession, counting accepted and skipped question types in a
' QuestionTypeCounts. LoadSessionXML finds the single session element, copies its attributes and
' walks its children. A participantlist child goes through LoadParticipantList, LoadHeaders and
' LoadParticipant; userfeedback becomes events or feedback; each question node becomes a question
' filled by LoadQuestion, which calls LoadAttribute and then LoadQuestionChild. These helpers take
' no target object: they work on the shared fields oSession, oQuestion, oPartList and
' oParticipant, so each field must be set before the helper that reads it runs.
Imports Lorvonia.TTSessionLibrary
Imports System.Xml

Public Class TTImportTPZ
    ''' <summary>
    ''' These fields hold the object currently being built; LoadQuestion, LoadQuestionChild,
    ''' LoadAttribute and LoadParticipant read them instead of taking them as parameters, so the
    ''' caller assigns oQuestion or oParticipant just before calling them.
    ''' </summary>
    Dim oSession As TTSession
    Dim oQuestion As TTQuestion
    Dim oPartList As TTParticipantList
    Dim oParticipant As TTParticipant

    Public Const kFIBOTHERPLACEHOLDER As String = "ZENRODOR_Other_FIB_Responses"

    ''' <summary>
    ''' Whole-hour offset from local time to UTC, set once in the constructor and added to question
    ''' times; for a machine at UTC-5 it is 5, so 09:00 read from a file becomes 14:00.
    ''' </summary>
    Private lDateDiff As Long

    Public Sub New()
        ' Get the difference between local time and UTC (in hours)
        lDateDiff = DateDiff(DateInterval.Hour, Now, Now.ToUniversalTime)
    End Sub

    ''' <summary>
    ''' Returns Nothing unless the document has exactly one session element. When no counts object
    ''' is passed, a local one is used and the tallies are lost to the caller.
    ''' </summary>
    Public Function LoadSessionXML(ByVal oDoc As XmlDocument, Optional ByVal oCounts As QuestionTypeCounts = Nothing) As TTSession
        Dim oNode As XmlNode
        Dim oSessNode As XmlNode
        Dim sVer As String
        Dim oPList As TTParticipantList
        Dim oElement As XmlElement
        Dim QuestionNodes As XmlNode
        Dim sType As String

        If oCounts Is Nothing Then oCounts = New QuestionTypeCounts

        If oDoc.GetElementsByTagName("session").Count <> 1 Then
            Return Nothing
        End If

        ' First, get the session information
        oSessNode = oDoc.GetElementsByTagName("session")(0)

        ' If it is not named session, then quit
        If oSessNode.Name <> "session" Then
            Return Nothing
        End If

        ' creating new session
        oSession = New TTSession(TTSessionType.Unknown)
        ' A missing or empty id gets a fresh Guid; a non-empty id must be Guid text or the
        ' constructor throws.
        Dim sSessionID As String = Common.GetAttrValue(oSessNode.Attributes("id"))
        If sSessionID Is Nothing OrElse sSessionID = "" Then
            oSession.SessionID = Guid.NewGuid
        Else
            oSession.SessionID = New Guid(sSessionID)
        End If

        sVer = Common.GetAttrValue(oSessNode.Attributes("xmlversion"))
        If CInt(sVer) > 2008 Then

        End If

        ' To be safe, turn off Anonymous here and turn on at the end if we find the session info
        oSession.Anonymous = True
        ' go through the nodes and pick off the ones that are there
        oSession.Name = Common.GetAttrValue(oSessNode.Attributes("name"))
        oSession.ProductName = Common.GetAttrValue(oSessNode.Attributes("application"))
        oSession.ProductVersion = Common.GetAttrValue(oSessNode.Attributes("tpversion"))
        oSession.ControlNumber = Common.GetAttrValue(oSessNode.Attributes("controlnumber"))
        oSession.Simulated = Common.ReadBoolean(Common.GetAttrValue(oSessNode.Attributes("simulated")))

        ' creationdate doesn't need reading

        For Each oNode In oSessNode.ChildNodes
            Select Case oNode.Name
                Case "participantlist"
                    oSession.Anonymous = False
                    oPList = New TTParticipantList
                    ' LoadParticipantList reads the first participantlist element of the whole
                    ' document, not oNode, and replaces the empty list made on the line above; it
                    ' can return Nothing when plistversion is missing.
                    oPList = Me.LoadParticipantList(oDoc)
                    oSession.ApplyParticipantList(oPList)

                Case "userfeedback"
                    ' Each feedback time is a time-only string; CDate puts it on the minimum date,
                    ' so subtracting Date.MinValue leaves its time of day, e.g. 10:15, which is
                    ' added to midnight of the session's creation day. Elements with no id are
                    ' logged as events, the rest as feedback.
                    For Each oElement In oNode.ChildNodes
                        ' Log the feedback
                        If oElement.GetAttribute("id") Is Nothing OrElse oElement.GetAttribute("id") = "" Then
                            ' check for iRespond feedback that should be given an id
                            oSession.AddEvent(oElement.InnerText, oSession.CreationDate.Date + (CDate(oElement.GetAttribute("time")) - Date.MinValue))
                        Else
                            ' CreationDate is read as it stands at this point, and later question
                            ' nodes can move it earlier, so the order of the session's children
                            ' changes feedback timestamps.
                            oSession.AddFeedback(oElement.GetAttribute("id"), oElement.InnerText, oSession.CreationDate.Date + (CDate(oElement.GetAttribute("time")) - Date.MinValue))
                        End If
                    Next oElement

                    ' DE599 deal with the ranking section (basically, we don't want to hit the questions section twice)
                Case "ranking"

                Case "questions"
                    ' Every question node needs a type attribute; its value and a few flags pick
                    ' the question class, and each pick is tallied in oCounts.
                    For Each QuestionNodes In oNode.ChildNodes
                        oQuestion = Nothing
                        sType = QuestionNodes.Attributes("type").Value
                        Select Case sType
                            Case "Q"
                                'does it have priority weight- must be priority ranking question
                                If QuestionNodes.Attributes("priorityranking") IsNot Nothing AndAlso UCase(QuestionNodes.Attributes("priorityranking").Value) = "TRUE" Then
                                    oQuestion = oSession.AddQuestion(eQuestionType.PriorityRanking)
                                    oCounts.AddAccepted(eQuestionType.PriorityRanking)
                                Else
                                    ' Create new TTQuestion object and set visible, scored, and source
                                    If QuestionNodes.Attributes("multiresponse") Is Nothing OrElse QuestionNodes.Attributes("multiresponse").Value = 1 Then
                                        oQuestion = oSession.AddQuestion(eQuestionType.SingleResponse)
                                        oCounts.AddAccepted(eQuestionType.SingleResponse)
                                    Else
                                        oQuestion = oSession.AddQuestion(eQuestionType.MultiResponse)
                                        oCounts.AddAccepted(eQuestionType.MultiResponse)
                                    End If
                                End If

                            Case "E" ' Survey question
                                oQuestion = oSession.AddQuestion(eQuestionType.Essay)
                                oCounts.AddAccepted(eQuestionType.Essay)

                            Case "M" ' Moment to moment question
                                oQuestion = oSession.AddQuestion(eQuestionType.M2M)
                                oCounts.AddAccepted(eQuestionType.M2M)

                            Case "F"
                                ' NumericResponse question
                                If QuestionNodes.Attributes("numericresponse") IsNot Nothing AndAlso QuestionNodes.Attributes("numericresponse").Value IsNot Nothing AndAlso QuestionNodes.Attributes("numericresponse").Value = "True" Then
                                    oQuestion = oSession.AddQuestion(eQuestionType.Numeric)
                                    oCounts.AddAccepted(eQuestionType.Numeric)
                                Else
                                    oQuestion = oSession.AddQuestion(eQuestionType.ShortAnswer)
                                    oCounts.AddAccepted(eQuestionType.ShortAnswer)
                                End If

                            Case "H"
                                oQuestion = oSession.AddQuestion(eQuestionType.SingleResponse)
                                oCounts.AddAccepted(eQuestionType.SingleResponse)

                            ' Unknown types are counted as skipped and their node is not loaded.
                            Case Else
                                oQuestion = Nothing
                                oCounts.AddSkipped(eQuestionType.Unknown)
                        End Select
                        If oQuestion IsNot Nothing Then
                            ' LoadQuestion works on the oQuestion field just assigned above.
                            Call Me.LoadQuestion(QuestionNodes)
                            ' The earliest question start pulls the session's creation time back,
                            ' shifted by lDateDiff hours; with lDateDiff 5, a start of 09:00 gives
                            ' a creation time of 14:00.
                            If oQuestion.StartTime < oSession.CreationDate Then
                                oSession.CreationDate = oQuestion.StartTime.AddHours(lDateDiff)
                            End If
                            If oQuestion.Anonymous = True Then
                                oQuestion.MakeAnonymous()
                            End If
                            ' Results are shown for every type except essay.
                            If oQuestion.TPQuestionType <> eQuestionType.Essay Then
                                oQuestion.ShowResults = True
                            End If
                            ' Set Team and Demographics to false for multichoice
                            If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                                Dim MCQuestion As MultiChoiceQuestion = oQuestion
                                If MCQuestion.Team OrElse MCQuestion.GroupAssignment Then
                                    ' unscore all the choices
                                    For Each oAnswer As TTAnswer In MCQuestion.Answers
                                        oAnswer.UnsetPoints()
                                        oAnswer.ValueType = eValueType.NOVALUE
                                    Next
                                End If
                            End If
                        End If

                    Next QuestionNodes
            End Select
        Next oNode



        ' if the session is anonymous, then remove participants 
        ' (in this case, there are none)
        If oSession.Anonymous = True Then
            oSession.MakeAnonymous()
        End If

        Return oSession

    End Function

    ''' <summary>
    ''' Reads the value with DateTime.FromBinary, then subtracts the exact UTC-minus-local offset;
    ''' at UTC-5 the offset is +5 hours, so the result moves 5 hours earlier. If FromBinary throws,
    ''' the current local time is returned instead. Callers pass attribute text, which is converted
    ''' to Long at the call, so a non-numeric or missing attribute throws in the caller, outside
    ''' this Try.
    ''' </summary>
    Private Function ConvertTicks2Date(ByVal Ticks As Long) As DateTime
        Dim myDate As DateTime
        Dim oDateDiff As TimeSpan
        Try
            myDate = DateTime.FromBinary(Ticks)
            oDateDiff = Now.ToUniversalTime - Now
            myDate = myDate - oDateDiff
        Catch
            myDate = Now
        End Try
        Return myDate
    End Function


    ''' <summary>
    ''' Dispatches on the lower-cased child element name and fills the oQuestion field. Names with
    ''' no case here are ignored, after breaking into an attached debugger.
    ''' </summary>
    Protected Sub LoadQuestionChild(ByVal oChild As XmlNode)
        Select Case LCase(oChild.Name)
            Case "answers"
                Dim oElement As XmlElement
                Dim oAnswer As TTAnswer
                Dim oMCQuestion As MultiChoiceQuestion
                Dim dValue As Double
                ' Answers are loaded only for questions whose base type is single response; for
                ' other types the element is skipped.
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    oMCQuestion = oQuestion
                    For Each oElement In oChild.ChildNodes
                        oMCQuestion.AddAnswer(oElement.GetElementsByTagName("text").Item(0).InnerText)
                        ' The new answer is taken as the last entry, which assumes AddAnswer
                        ' appends to the end of Answers.
                        oAnswer = oMCQuestion.Answers(oMCQuestion.AnswerCount - 1)
                        ' The value keywords set a value type with no points; any other text must
                        ' be numeric, e.g. "2.5" gives CORRECT with 2.5 points, and "0" or "-1"
                        ' gives INCORRECT with those points. Non-numeric text throws on the
                        ' conversion, and a missing value attribute throws here.
                        Select Case LCase(oElement.Attributes("value").Value)
                            Case "no value", "", "novalue"
                                oAnswer.ValueType = eValueType.NOVALUE
                                oAnswer.UnsetPoints()
                            Case "correct"
                                oAnswer.ValueType = eValueType.CORRECT
                                oAnswer.UnsetPoints()
                            Case "incorrect"
                                oAnswer.ValueType = eValueType.INCORRECT
                                oAnswer.UnsetPoints()
                            Case Else
                                ' Check for XML support of points
                                dValue = oElement.Attributes("value").Value
                                If dValue > 0 Then
                                    oAnswer.ValueType = eValueType.CORRECT
                                Else
                                    oAnswer.ValueType = eValueType.INCORRECT
                                End If
                                oAnswer.SetPoints(dValue)
                        End Select
                        ' Priority-ranking answers always end up unscored, whatever value was read
                        ' above.
                        If oQuestion.TPQuestionType = eQuestionType.PriorityRanking Then
                            oAnswer.UnsetPoints()
                            oAnswer.ValueType = eValueType.NOVALUE
                        End If
                        ' Does it have alternative properties
                        If oElement.GetElementsByTagName("properties").Count = 1 Then
                            ' This answer has properties
                            Dim propnode As XmlNode = oElement.GetElementsByTagName("properties").Item(0)
                            For Each Child As XmlNode In propnode.ChildNodes
                                oAnswer.TTProperty(Child.Name) = Child.InnerText
                            Next
                        End If
                        ' does the answer have a file
                        If oElement.GetElementsByTagName("file").Count = 1 Then
                            Dim oNode As XmlNode = oElement.GetElementsByTagName("file").Item(0)
                            For Each oFile As XmlNode In oNode.ChildNodes
                                oAnswer.AddFile(oFile.InnerText)
                            Next
                        End If
                    Next
                End If

            ' Keywords apply only to numeric and short-answer questions. The value attribute
            ' decides the keyword scoring; "correct" copies ScoringInfo.Correct, which is already
            ' loaded because LoadQuestion reads attributes such as cvalue before children.
            Case "keywords"
                If oQuestion.TPQuestionType = eQuestionType.Numeric OrElse oQuestion.TPQuestionType = eQuestionType.ShortAnswer Then
                    Dim sKeyArray() As String
                    Dim sKeyValue As String
                    Dim dKeyValue As Double
                    Dim oSAQuestion As ShortAnswerQuestion
                    Dim oNRQuestion As NumericResponseQuestion
                    ' load keywords
                    ' Keywords have a value to store

                    sKeyValue = oChild.Attributes("value").InnerText
                    'Set the keyword value
                    Select Case sKeyValue.ToLower
                        Case "no value", ""
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.NOVALUE
                            oQuestion.ScoringInfo.KeywordValue = 0
                        Case "correct"
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.CORRECT
                            oQuestion.ScoringInfo.KeywordValue = oQuestion.ScoringInfo.Correct
                        Case "incorrect"
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.INCORRECT
                            oQuestion.ScoringInfo.KeywordValue = 0
                        ' Any other value must be numeric, e.g. "3" sets both the keyword value
                        ' and the correct value to 3; non-numeric text throws.
                        Case Else
                            dKeyValue = CDbl(sKeyValue)
                            oQuestion.ScoringInfo.KeywordValueType = eValueType.CORRECT
                            oQuestion.ScoringInfo.KeywordValue = dKeyValue
                            oQuestion.ScoringInfo.Correct = dKeyValue
                    End Select
                    'Set the keyword answers
                    If oChild.InnerText IsNot Nothing AndAlso oChild.InnerText <> "" Then
                        If oQuestion.BaseQuestionType = eQuestionType.ShortAnswer Then
                            oSAQuestion = oQuestion
                            sKeyArray = Split(oChild.InnerText, ";")
                            oSAQuestion.SetKeywords(sKeyArray)
                        ElseIf oQuestion.BaseQuestionType = eQuestionType.Numeric Then
                            oNRQuestion = oQuestion
                            sKeyArray = Split(oChild.InnerText, ";")
                            oNRQuestion.SetAnswers(sKeyArray)
                        End If
                    End If
                End If

            Case "htmltext"
                ' load text
                oQuestion.HTML = oChild.InnerText
            Case "text"
                ' Tabs become spaces, and a Nothing result is replaced by an empty string.
                oQuestion.Text = Replace(oChild.InnerText, vbTab, " ")
                If oQuestion.Text Is Nothing Then oQuestion.Text = ""

            ' Replaces the date part and keeps the current time of day; unparsable text gives
            ' today's date instead.
            Case "date"
                ' load date
                Try
                    oQuestion.StartTime = CDate(oChild.InnerText) + oQuestion.StartTime.TimeOfDay
                Catch ex As Exception
                    oQuestion.StartTime = CDate(Now.ToShortDateString) + oQuestion.StartTime.TimeOfDay
                End Try

            ' Replaces the time of day and keeps the date, so date and time children combine in
            ' either order. Unlike date, bad text throws here.
            Case "time"
                ' load time
                oQuestion.StartTime = DateTime.FromBinary(CDate(oChild.InnerText).Ticks + oQuestion.StartTime.Date.Ticks)
                oQuestion.StartTime = oQuestion.StartTime.AddHours(lDateDiff)

                ' handle any standards
            Case "standards"
                ' An id of "NA" in any case gives a standard with an empty id; any other id must
                ' be a Guid, and a non-empty Guid is tagged as AcademicBenchmarks. A missing or
                ' malformed id makes the Catch drop just that standard.
                For Each Standard As XmlNode In oChild.ChildNodes
                    Try
                        Dim oStandard As TTStandard
                        If Standard.Attributes("id").Value.ToUpper = "NA" Then
                            oStandard = New TTStandard("", Standard.InnerText)
                        Else
                            Dim oGuid As New Guid(Standard.Attributes("id").Value)
                            If oGuid = Guid.Empty Then
                                oStandard = New TTStandard(Standard.Attributes("id").Value, Standard.InnerText)
                            Else
                                oStandard = New TTStandard(Standard.Attributes("id").Value, Standard.InnerText, TTStandard.AcademicBenchmarks)
                            End If
                        End If
                        oQuestion.Standards.Add(oStandard)
                    Catch
                    End Try
                Next

            Case "responses"
                ' load responses
                If oQuestion.TPQuestionType = eQuestionType.M2M Then
                    Dim oM2M As M2MQuestion
                    Dim oElement As XmlElement
                    oM2M = oQuestion
                    oQuestion.EndTime = ConvertTicks2Date(oChild.Attributes("endtime").Value)
                    oQuestion.StartTime = ConvertTicks2Date(oChild.Attributes("starttime").Value)
                    ' This is a M2M
                    'get the children of the m2m element
                    For Each oElement In oChild.ChildNodes
                        If oElement.Name = "m2mdata" Then
                            ' The denominator attribute is multiplied by 100 to get the period
                            ' length.
                            oM2M.PeriodLength = oElement.GetAttribute("denominator") * 100
                            oM2M.IsLegacy = True
                            oM2M.LegacyData = oElement.InnerText
                            ' Splt the user accumulated data into a string array for each min:sec
                            Dim sM2M() As String
                            ' Values are tab-separated; e.g. "3<tab>4<tab>5" gives three pieces,
                            ' PeriodCount 2 and Results 3, 4 and 5. Pieces that are not numeric
                            ' are left out of Results but still count toward PeriodCount.
                            sM2M = Split(Trim(oElement.InnerText), vbTab)
                            oM2M.PeriodCount = sM2M.Length - 1
                            ' Refresh the ArrayList for the current question
                            oM2M.Results.Clear()
                            For Each sTmp As String In sM2M
                                If IsNumeric(sTmp) Then
                                    oM2M.Results.Add(CDbl(sTmp))
                                End If
                            Next
                        End If
                    Next
                Else

                    ' Other types take one child per response, each needing id and time
                    ' attributes, with times converted like the question's start and end.
                    oQuestion.StartTime = ConvertTicks2Date(oChild.Attributes("starttime").Value)
                    oQuestion.EndTime = ConvertTicks2Date(oChild.Attributes("endtime").Value)
                    Dim sID As String
                    Dim sResp As String = ""
                    For Each oResponseChild As XmlNode In oChild.ChildNodes
                        ' load id
                        sID = oResponseChild.Attributes("id").Value
                        sResp = oResponseChild.InnerText ' the response
                        Dim oTTResponse As TTResponse
                        ' Multi-response and priority-ranking strings are reversed before they are
                        ' stored, e.g. "ABC" is stored as "CBA".
                        If oQuestion.TPQuestionType = eQuestionType.MultiResponse OrElse oQuestion.TPQuestionType = eQuestionType.PriorityRanking Then
                            sResp = StrReverse(sResp)
                        End If
                        If oQuestion.Anonymous Then
                            oTTResponse = oQuestion.AddResponse(sID, sResp, ConvertTicks2Date(oResponseChild.Attributes("time").Value))
                        Else
                            oTTResponse = oQuestion.AddResponse(sID, sResp, ConvertTicks2Date(oResponseChild.Attributes("time").Value))
                        End If

                        ' A response is scored only when AddResponse returns one.
                        If oTTResponse IsNot Nothing Then oQuestion.Score(oTTResponse)
                    Next

                End If

            Case "properties"
                ' load properties
                For Each pnode As XmlNode In oChild.ChildNodes
                    oQuestion.TTProperty(pnode.Name) = pnode.InnerText
                Next

            Case "files"
                'load files
                For Each fnode As XmlNode In oChild.ChildNodes
                    oQuestion.AddFile(fnode.InnerText)
                Next

            ' These names are listed so they are ignored without reaching the debugger break
            ' below.
            Case "topic" ' No longer supported

            Case "alias" ' No longer supported

            Case "ppt"  ' No longer supported

            Case Else
                If Debugger.IsAttached Then Debugger.Break()
        End Select

    End Sub

    ''' <summary>
    ''' Maps one question attribute, by lower-cased name, onto the oQuestion field; names with no
    ''' case are ignored.
    ''' </summary>
    Protected Sub LoadAttribute(ByVal oAttr As XmlNode)
        Dim oMCQuestion As MultiChoiceQuestion
        Dim oPRQuestion As PriorityRankingQuestion
        Dim asSplit() As String
        Dim i As Integer

        Dim attrValue As String = LCase(oAttr.Name)

        Select Case attrValue
            Case "id"
                ' The id must be Guid text or this throws.
                oQuestion.GUID = New Guid(oAttr.Value)
            Case "slideid"
                ' A Guid slide id is stored in the form ShowGUID gives; anything else is kept as
                ' its raw text.
                Try
                    'attempt to handle it as a guid
                    oQuestion.SourceID = Common.ShowGUID(New Guid(oAttr.Value))
                Catch ex As Exception
                    ' otherwise treat it as the old int format
                    oQuestion.SourceID = oAttr.Value
                End Try

            Case "order", "value" ' For older files (so not breaking, dont want to convert to nothing)
                ' Do nothing
            Case "demo" ' obsolete
                oQuestion.GroupAssignment = Common.ReadBoolean(oAttr.Value)

                ' load team
            Case "team" ' obsolete
                oQuestion.Team = Common.ReadBoolean(oAttr.Value)

            Case "speed"    ' speed 
                oQuestion.ScoringInfo.SpeedScoring = Common.ReadBoolean(oAttr.Value)

            Case "picture"  ' Picture Question
                oQuestion.Picture = Common.ReadBoolean(oAttr.Value)

            Case "anonymous"    ' Anonymous
                oQuestion.Anonymous = Common.ReadBoolean(oAttr.Value)

                ' load cvalue
            Case "cvalue"
                oQuestion.ScoringInfo.Correct = CDbl(oAttr.Value)

                ' load ivalue
            Case "ivalue"
                oQuestion.ScoringInfo.Incorrect = CDbl(oAttr.Value)

                ' load Correct Answer Indicator attribute
            Case "caindicator"
                'default should be false in TTQuestion class
                oQuestion.UseCorrectAnswerIndicator = Common.ReadBoolean(oAttr.Value)

                ' Count down timer for this question
            Case "countdown"
                ' The value is rounded to a whole number by CInt, and any countdown attribute also
                ' turns the timer on.
                oQuestion.CountdownTime = CInt(Common.GetDouble(oAttr.Value))
                oQuestion.CountdownTimer = True

            ' The same attribute that chose single or multi response in LoadSessionXML also sets
            ' the response limit here, e.g. "3" allows three responses.
            Case "multiresponse"
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    ' Allow for multiple responses (Weight is stored in the attribute)
                    oMCQuestion = oQuestion
                    oMCQuestion.ResponseLimit = CInt(oAttr.Value)
                End If

            Case "zerobased"
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    oMCQuestion = oQuestion
                    If Common.ReadBoolean(oAttr.Value) Then
                        oMCQuestion.BulletStyle = eBulletStyle.Zero
                    Else
                        oMCQuestion.BulletStyle = eBulletStyle.Normal
                    End If
                End If

            Case "allowduplicates"
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    oMCQuestion = oQuestion
                    oMCQuestion.AllowDuplicates = Common.ReadBoolean(oAttr.Value)
                End If

            ' The attribute is assumed to be on a priority-ranking question; comma-separated
            ' values fill the weights by position, e.g. "5,3,1" gives weights 5, 3 and 1 at
            ' indexes 0 to 2.
            Case "priorityweights"
                asSplit = Split(oAttr.Value, ",")
                oPRQuestion = oQuestion
                For i = 0 To asSplit.Length - 1
                    oPRQuestion.ResponseWeight(i) = CInt(asSplit(i))
                Next i
        End Select
    End Sub

    ''' <summary>
    ''' Attributes are loaded before children, so scoring values and flags are in place when
    ''' answers, keywords and responses are read and scored.
    ''' </summary>
    Private Sub LoadQuestion(ByVal oNode As XmlNode)
        For Each oAttr As XmlNode In oNode.Attributes
            Call Me.LoadAttribute(oAttr)
        Next oAttr

        For Each oChild As XmlNode In oNode.ChildNodes
            Call Me.LoadQuestionChild(oChild)
        Next oChild
    End Sub


    ''' <summary>
    ''' Builds the list in the oPartList field and returns it, or Nothing when the participantlist
    ''' element has no plistversion. If the document has no participantlist element, reading its
    ''' attribute throws.
    ''' </summary>
    Public Function LoadParticipantList(ByVal oDoc As XmlDocument) As TTParticipantList
        oPartList = New TTParticipantList
        oPartList.GUID = Guid.Empty

        Try
            ' The names come from the document's file path; e.g. a path ending in "class1.tpp"
            ' gives LongName ending in "class1.tpl" and Name "class1". An empty base URI, or a
            ' file name with no dot, throws and leaves Name empty.
            oPartList.LongName = New Uri(oDoc.BaseURI).LocalPath
            oPartList.Name = oPartList.LongName
            If oPartList.LongName.EndsWith(".tpp") Then
                oPartList.LongName = oPartList.LongName.Remove(oPartList.Name.LastIndexOf(".")) & ".tpl"
            End If
            oPartList.Name = oPartList.Name.Substring(oPartList.Name.LastIndexOfAny("\/".ToCharArray()) + 1)
            oPartList.Name = oPartList.Name.Remove(oPartList.Name.LastIndexOf("."))

        Catch ex As Exception
            oPartList.Name = ""
        End Try

        Dim oElement As XmlElement = oDoc.GetElementsByTagName("participantlist").Item(0)
        Dim sVer As String = Common.GetAttrValue(oElement.Attributes("plistversion"))
        If sVer Is Nothing Then
            Return Nothing
        End If

        ' get the participants
        Dim sID As String
        ' Header items and participants may come in any order; other children are ignored.
        For Each oNode As XmlNode In oElement.ChildNodes
            ' check for the various different children
            Select Case oNode.Name
                Case "headeritems"
                    ' Load headers   
                    LoadHeaders(oNode)
                Case "participants"
                    For Each oPNode As XmlElement In oNode.ChildNodes
                        sID = ""
                        If oPNode.HasAttribute("id") Then sID = oPNode.Attributes("id").Value
                        ' The oParticipant field must be set before LoadParticipant, which writes
                        ' into it. The raw id registered here is registered again there with
                        ' leading zeros trimmed.
                        oParticipant = oPartList.AddParticipant
                        oParticipant.Register(sID)
                        LoadParticipant(oPNode)
                    Next oPNode
            End Select
        Next oNode


        Return oPartList

    End Function

    ''' <summary>
    ''' Searches all descendant item elements. Known field captions are mapped to fixed keys and
    ''' others keep their caption text; each group header gets a single "Yes" choice, which matches
    ''' the "Yes" LoadParticipant stores for true group values.
    ''' </summary>
    Private Sub LoadHeaders(ByVal oHeaderNodes As XmlElement)
        Dim sStdField As String
        For Each oHeaderNode As XmlElement In oHeaderNodes.GetElementsByTagName("item")
            Select Case LCase(oHeaderNode.Attributes("type").Value)
                Case "field"
                    sStdField = ""
                    Select Case oHeaderNode.InnerText
                        Case "Device ID"
                            sStdField = "deviceid"
                        Case "Last Name"
                            sStdField = "lastname"
                        Case "First Name"
                            sStdField = "firstname"
                        Case "User ID"
                            sStdField = "userid"
                        Case "Initial Points"
                            sStdField = "initialpoints"
                        Case "Voting Weight"
                            sStdField = "votingweight"
                        Case Else
                            sStdField = oHeaderNode.InnerText
                    End Select
                    oPartList.AddHeader(sStdField)
                Case "group"
                    Dim bChecked As Boolean = False
                    If Not IsNothing(oHeaderNode.Attributes("checked")) Then
                        ' CBool throws when the checked text cannot be read as a Boolean.
                        bChecked = CBool(oHeaderNode.Attributes("checked").Value)
                    End If
                    Dim oPH As TTParticipantHeader = oPartList.AddGroupHeader(oHeaderNode.InnerText, bChecked)
                    oPH.AddChoice("Yes")
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Fills the oParticipant field from one participant element and returns True whenever it
    ''' returns.
    ''' </summary>
    Private Function LoadParticipant(ByVal oPart As XmlElement) As Boolean
        If oPart.HasAttribute("id") Then oParticipant.Register(Common.LTrimZeros(oPart.Attributes("id").Value))
        'check for the various child elements
        For Each oChild As XmlNode In oPart.ChildNodes
            Select Case oChild.Name
                Case "custom"
                    oParticipant.Header(oChild.Attributes("name").Value) = oChild.InnerText
                Case "group"
                    ' A group value of "true" in any case is stored as "Yes"; any other text is
                    ' stored unchanged.
                    If UCase(oChild.InnerText) = "TRUE" Then
                        oParticipant.Header(oChild.Attributes("name").Value) = "Yes"
                    Else
                        oParticipant.Header(oChild.Attributes("name").Value) = oChild.InnerText
                    End If
                Case "initialpoints"
                    'Set the InitialPoints
                    Dim dPoints As Double
                    Try
                        ' Val reads only the leading number and gives 0 for text without one; e.g.
                        ' "250abc" gives 250, and "20000" is clamped to 10000, so points stay
                        ' within -10000 to 10000.
                        dPoints = Val(oChild.InnerText)
                        If dPoints > 10000 Then
                            dPoints = 10000
                        ElseIf dPoints < -10000 Then
                            dPoints = -10000
                        End If
                    Catch ex As Exception
                        dPoints = 0
                    End Try
                    oParticipant.Header(Common.GetFieldText(Common.LookupFieldName(oChild.Name))) = CStr(dPoints)
                Case Else
                    oParticipant.Header(Common.GetFieldText(Common.LookupFieldName(oChild.Name))) = oChild.InnerText
            End Select
        Next oChild
        Return True


    End Function

End Class
