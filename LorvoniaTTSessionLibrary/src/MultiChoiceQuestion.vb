' Models a multiple-choice question of up to ten answers inside a session. It reads and writes the
' question as a "multichoice" XML element, keeps the answer list in step with any versioned copies
' of the question, and takes keypad responses per device. Those responses are scored either by
' summed answer points or all-or-nothing, and tallied into counts, mean, median and variance. The
' bullet style fixes how a key maps to an answer: under Zero, key 0 is the first answer; otherwise
' key 1 is the first and key 0 the tenth. AddResponse, AnswerLookup, InternalScore, Valid and the
' results methods all apply this mapping. InternalScore stores each response's State, which the
' results methods later count as TotalCorrect.
#Region "Imports"

Imports System.Text
Imports System.Xml
Imports System.Math

Imports System.Threading

#End Region

#Region "MultiChoiceQuestion"

Public Class MultiChoiceQuestion : Inherits TTQuestion : Implements ITTMultiChoiceQuestion

#Region "Private Variables"

    ''' <summary>
    ''' Backing field for AllOrNothingScoring. Save writes it directly, while loading goes through
    ''' the property so the parent is told of a change.
    ''' </summary>
    Private _AllOrNothingScoring As Boolean = False
    ''' <summary>
    ''' Number of keys one response may hold. A value of 1 routes AddResponse, InternalScore and
    ''' GetResults to their single-key paths and makes TPQuestionType SingleResponse. The
    ''' ResponseLimit setter keeps it within 1 to 10.
    ''' </summary>
    Protected _ResponseLimit As Integer = 1

    ''' <summary>
    ''' Seeds the shared kEmptyAnswerText, which GetQuestionHTML shows for an answer that has
    ''' neither HTML nor text.
    ''' </summary>
    Public Const kDefaultAnswerText As String = "Enter answer text..."

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The answer list starts empty here. Load adds one blank answer if the XML held none.
    ''' </summary>
    Public Sub New(ByVal oParent As TTSession)
        MyBase.New(oParent)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Only consulted in the multi-key path of AddResponse: when True, repeated keys are kept; when
    ''' False, a repeated key moves to the end of the stored string.
    ''' </summary>
    Public Property AllowDuplicates As Boolean = False


    ''' <summary>
    ''' Zero maps key '0' to the first answer; every other style maps '1' to the first and '0' to
    ''' the tenth. This choice changes Valid, AnswerLookup, InternalScore and the key-to-row mapping
    ''' in the results.
    ''' </summary>
    Public Property BulletStyle As eBulletStyle = eBulletStyle.Normal


    Public Property TrueFalse As Boolean = False

    ''' <summary>
    ''' Used as the participant-list header name; AddToParticipantList falls back to the question
    ''' Text when it is empty.
    ''' </summary>
    Public Property GroupName As String = ""

#End Region


#Region "Save/Load/Create"

    ''' <summary>
    ''' Settings are written before the answers so that Load sees them first. A question-list save
    ''' (bQuestionList True) keeps the answers but leaves out responses, response history and wager.
    ''' Group name and participant-list inclusion are written only for demographic questions.
    ''' </summary>
    Public Overrides Sub Save(ByRef xWriter As XmlWriter,
                                     Optional ByVal bQuestionList As Boolean = False)
        xWriter.WriteStartElement("multichoice")
        SaveChildren(xWriter, bQuestionList)
        If oFiles.Count > 0 Then SaveFiles(xWriter, oFiles)
        If Standards.Count > 0 Then SaveStandards(xWriter)
        XMLMethods.SimpleNode(xWriter, "correctvalue", oScoringInfo.Correct)
        XMLMethods.SimpleNode(xWriter, "incorrectvalue", oScoringInfo.Incorrect)
        XMLMethods.SimpleNode(xWriter, "responselimit", _ResponseLimit)
        XMLMethods.ConditionalNode(xWriter, "allowduplicates", _AllowDuplicates)
        XMLMethods.ConditionalNode(xWriter, "allornothingscoring", _AllOrNothingScoring)
        XMLMethods.SimpleNode(xWriter, "bulletstyle", BulletStyle)
        XMLMethods.ConditionalNode(xWriter, "correctanswerindicator", UseCorrectAnswerIndicator)
        XMLMethods.ConditionalNode(xWriter, "speedscoring", oScoringInfo.SpeedScoring)
        XMLMethods.ConditionalNode(xWriter, "demographic", bDemographicAssignment)
        XMLMethods.ConditionalNode(xWriter, "team", bTeam)
        XMLMethods.ConditionalNode(xWriter, "truefalse", _TrueFalse)
        If bDemographicAssignment Then
            XMLMethods.SimpleNode(xWriter, "groupname", _GroupName)
            XMLMethods.ConditionalNode(xWriter, "includeinparticipantlist", IncludeinParticipantList)
        End If

        ' Each answer's points are written only when overridden (as manualvalue), so LoadAnswers
        ' calls SetPoints only for answers that had it.
        SaveAnswers(xWriter)

        If Not bQuestionList Then

            SaveResponses(xWriter)
            SaveResponseHistory(xWriter)
            SaveWager(xWriter)

        End If

        xWriter.WriteEndElement()
    End Sub


    ''' <summary>
    ''' Writes one "answer" element per answer in list order. List position defines the answer's key
    ''' and bullet, so the order of these elements must survive a round trip through LoadAnswers.
    ''' </summary>
    Protected Sub SaveAnswers(ByRef xWriter As XmlWriter)
        xWriter.WriteStartElement("answers")
        For Each oAnswer In oAnswers

            xWriter.WriteStartElement("answer")

            XMLMethods.SimpleNode(xWriter, "guid", PublicMethods.ShowGUID(oAnswer.ID))
            XMLMethods.SimpleNode(xWriter, "answertext", oAnswer.Text)
            XMLMethods.ConditionalNode(xWriter, "answerhtml", oAnswer.HTML)
            XMLMethods.SimpleNode(xWriter, "valuetype", oAnswer.ValueType)

            If oAnswer.IsOverriden Then XMLMethods.SimpleNode(xWriter, "manualvalue", oAnswer.Points)
            If oAnswer.oFiles.Count > 0 Then SaveFiles(xWriter, oAnswer.oFiles)

            xWriter.WriteEndElement()
        Next
        xWriter.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Expects the reader on a &lt;files&gt; start tag and leaves it just past the matching end
    ''' tag. Paths are returned in document order, and a self-closing &lt;files/&gt; returns an
    ''' empty list.
    ''' </summary>
    Protected Function LoadFiles(ByVal srdata As XmlReader) As Collections.Generic.List(Of String)

        Dim res As New Collections.Generic.List(Of String)
        Dim sPath As String = ""

        If srdata.IsEmptyElement Then
            srdata.Read()
            Return res

        Else
            srdata.Read()
            XMLMethods.EatWhiteSpace(srdata)
            Do Until srdata.NodeType = XmlNodeType.EndElement AndAlso srdata.Name = "files"
                Select Case srdata.Name
                    Case "file"
                        If srdata.NodeType = XmlNodeType.EndElement Then res.Add(sPath)

                        srdata.Read()
                    Case "path"
                        sPath = XMLMethods.XMLUnEscape(XMLMethods.ReadXMLString(srdata))
                    Case Else
                        XMLMethods.DestroyUnknownNode(srdata)
                End Select
                XMLMethods.EatWhiteSpace(srdata)
            Loop
            srdata.Read()
        End If

        Return res
    End Function

    ''' <summary>
    ''' Collects each answer's fields into locals and builds the answer on its &lt;/answer&gt; end
    ''' tag through AddAnswer. AddAnswer applies the ten-answer cap and copies the answer into
    ''' versioned questions. Afterwards the ID, HTML, manual points and files are applied.
    ''' </summary>
    Private Sub LoadAnswers(ByVal srData As XmlReader)

        Dim sName As String = ""
        Dim sTempHTML As String = ""
        Dim bManual As Boolean = False
        Dim dManualValue As Double
        Dim valType As eValueType
        Dim oAnswer As TTAnswer
        Dim oFiles As Collections.Generic.List(Of String) = Nothing
        Dim oGuid As Guid

        If srData.IsEmptyElement Then
            srData.Read()
        Else
            srData.Read()
            XMLMethods.EatWhiteSpace(srData)
            Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "answers"
                Select Case srData.Name
                    Case "answer"
                        If srData.NodeType = XmlNodeType.EndElement Then
                            oAnswer = AddAnswer(sName, valType)
                            oAnswer.ID = oGuid
                            oAnswer.HTML = sTempHTML
                            If bManual Then
                                oAnswer.SetPoints(dManualValue)
                            End If
                            If Not oFiles Is Nothing Then
                                For Each sFile As String In oFiles
                                    oAnswer.AddFile(sFile)
                                Next
                            End If
                            sTempHTML = ""
                            sName = ""
                            oFiles = Nothing
                            ' Assigning Nothing to a Guid gives Guid.Empty. An answer with no
                            ' <guid> element therefore gets an empty ID.
                            oGuid = Nothing
                        End If
                        ' Cleared on both the start and the end tag, so a manualvalue applies only
                        ' to the answer it appears in. valType, by contrast, is not reset: an
                        ' answer without <valuetype> takes the previous answer's type.
                        bManual = False
                        srData.Read()
                    Case "answertext"
                        sName = XMLMethods.XMLUnEscape(XMLMethods.ReadXMLString(srData))
                    Case "answerhtml"
                        sTempHTML = XMLMethods.XMLUnEscape(XMLMethods.ReadXMLString(srData))
                    Case "manualvalue"
                        dManualValue = XMLMethods.ReadXMLDouble(srData)
                        bManual = True
                    Case "valuetype"
                        valType = CType(XMLMethods.ReadXMLInteger(srData), eValueType)
                    Case "guid"
                        ' The Guid constructor throws a FormatException when the saved string is
                        ' not a valid GUID.
                        oGuid = New Guid(XMLMethods.ReadXMLString(srData))
                    Case "files"
                        oFiles = LoadFiles(srData)
                    Case Else
                        XMLMethods.DestroyUnknownNode(srData)
                End Select
                XMLMethods.EatWhiteSpace(srData)
            Loop

            srData.Read()
        End If
    End Sub

    ''' <summary>
    ''' Handles the multichoice-specific child elements and passes every other one to the base
    ''' class. It returns True in every case.
    ''' </summary>
    Protected Overrides Function LoadChild(ByVal srData As XmlReader) As Boolean

        Select Case srData.Name
            Case "responselimit"
                ' Set through the property, so a saved limit outside 1 to 10 is ignored and the
                ' current value (default 1) stays.
                ResponseLimit = XMLMethods.ReadXMLInteger(srData)
            Case "allowduplicates"
                _AllowDuplicates = XMLMethods.ReadXMLBoolean(srData)
            Case "allornothingscoring"
                ' Going through the property raises the parent's question-changed event only if
                ' the loaded value differs from the current one.
                AllOrNothingScoring = XMLMethods.ReadXMLBoolean(srData)
            Case "bulletstyle"
                BulletStyle = CType(XMLMethods.ReadXMLInteger(srData), eBulletStyle)
            Case "truefalse"
                TrueFalse = XMLMethods.ReadXMLBoolean(srData)
            Case "includeinparticipantlist"
                IncludeinParticipantList = XMLMethods.ReadXMLBoolean(srData)
            Case "groupname"
                GroupName = XMLMethods.ReadXMLString(srData)
            Case "answers"
                LoadAnswers(srData)
            Case Else
                MyBase.LoadChild(srData)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Expects the reader on the &lt;multichoice&gt; start tag. It steps inside, lets LoadChild
    ''' consume one element per pass until &lt;/multichoice&gt;, then reads past the end tag.
    ''' </summary>
    Public Overrides Sub Load(ByVal srData As XmlReader)
        srData.Read()
        Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "multichoice"
            LoadChild(srData)
            XMLMethods.EatWhiteSpace(srData)
        Loop
        srData.Read()
        ' Guarantees at least one answer after loading, so the question always has something to
        ' display and edit.
        If oAnswers.Count = 0 Then AddAnswer("", eValueType.NoValue)
    End Sub

#End Region

#Region "Answer Management"

    ''' <summary>
    ''' List position is the answer's identity for keys, bullets and result rows. The ten-answer cap
    ''' is enforced only by AddAnswer(String, eValueType); SetAnswers does not check it.
    ''' </summary>
    Protected oAnswers As New Collections.Generic.List(Of TTAnswer)
    ''' <summary>
    ''' A single-slot semaphore, so only one AddResponse call at a time reads or changes the stored
    ''' responses.
    ''' </summary>
    Private oResponseLock As New Semaphore(1, 1)


    ''' <summary>
    ''' Returns Nothing for an index out of range instead of throwing; MoveAnswer relies on this to
    ''' ignore a bad OldIndex.
    ''' </summary>
    Public ReadOnly Property Answers(ByVal Index As Integer) As TTAnswer Implements ITTMultiChoiceQuestion.Answers
        Get
            If Index < 0 OrElse Index >= oAnswers.Count Then Return Nothing
            Return oAnswers(Index)
        End Get
    End Property

    Public ReadOnly Property Answers As Generic.IEnumerable(Of TTAnswer)
        Get
            Return oAnswers
        End Get
    End Property

    Public ReadOnly Property AnswerCount() As Integer Implements ITTMultiChoiceQuestion.AnswerCount
        Get
            Return oAnswers.Count
        End Get
    End Property

    ''' <summary>
    ''' Builds the answer through the two-argument overload (cap, version mirroring, notification),
    ''' then overrides its points with dPoints.
    ''' </summary>
    Public Function AddAnswer(ByVal sAnswer As String, ByVal valueType As eValueType,
                              ByVal dPoints As Double) As TTAnswer
        Dim oAnswer As TTAnswer = AddAnswer(sAnswer, valueType)
        oAnswer.SetPoints(dPoints)
        Return oAnswer
    End Function

    Public Function AddAnswer(ByVal sAnswer As String) As TTAnswer
        Return AddAnswer(sAnswer, eValueType.NoValue)
    End Function

    ''' <summary>
    ''' Returns Nothing once ten answers exist. The same answer object is added to every session
    ''' version that contains this question, so those versioned copies share it.
    ''' </summary>
    Public Function AddAnswer(ByVal sAnswer As String, ByVal valueType As eValueType) As TTAnswer
        If Not (oAnswers.Count < 10) Then Return Nothing

        Dim oAnswer As New TTAnswer(Me, sAnswer)
        oAnswer.ValueType = valueType
        oAnswers.Add(oAnswer)
        If Parent.HasVersions Then
            Dim oVersionedMCQuestion As TTVersionedMultiChoiceQuestion
            For Each oVersion In Parent.Versions
                If oVersion.ContainsQuestion(Me) Then
                    oVersionedMCQuestion = oVersion(oVersion.IndexOf(Me))
                    oVersionedMCQuestion.AddAnswer(oAnswer)
                End If

            Next
        End If
        NotifyPropertyChanged("Answers")
        Return oAnswer
    End Function

    ''' <summary>
    ''' The List indexer throws ArgumentOutOfRangeException for a bad index before any removal
    ''' happens.
    ''' </summary>
    Public Sub RemoveAnswer(ByVal Index As Integer)
        RemoveAnswer(oAnswers(Index))
    End Sub

    ''' <summary>
    ''' Removes the answer by reference, both here and in each version that contains this question.
    ''' </summary>
    Public Sub RemoveAnswer(ByVal oAnswer As TTAnswer)
        oAnswers.Remove(oAnswer)
        If Parent.HasVersions Then
            Dim oVersionedMCQuestion As TTVersionedMultiChoiceQuestion
            For Each oVersion In Parent.Versions
                If oVersion.ContainsQuestion(Me) Then
                    oVersionedMCQuestion = oVersion(oVersion.IndexOf(Me))
                    oVersionedMCQuestion.RemoveAnswer(oAnswer)
                End If
            Next
        End If
        NotifyPropertyChanged("Answers")
    End Sub

    ''' <summary>
    ''' Clears only this question's list; versioned copies are not touched, unlike RemoveAnswer.
    ''' </summary>
    Public Sub ClearAnswers()
        oAnswers.Clear()
        NotifyPropertyChanged("Answers")
    End Sub

    ''' <summary>
    ''' Turns a key digit into a list index. Under a non-Zero style, (Response + 9) Mod 10 maps key
    ''' 1 to 0, key 5 to 4 and key 0 to 9. Under Zero the digit is used as is. An index outside the
    ''' list gives Nothing.
    ''' </summary>
    Public Function AnswerLookup(ByVal Response As Integer) As TTAnswer
        If BulletStyle <> eBulletStyle.Zero Then Response = (Response + 9) Mod 10

        If Response < 0 Or Response >= oAnswers.Count Then Return Nothing
        Return oAnswers(Response)
    End Function

    ''' <summary>
    ''' NewIndex counts positions after the answer has been removed, and any out-of-range NewIndex
    ''' appends. For example, with four answers, moving 0 to 3 leaves three items after removal, so
    ''' 3 is not below 3 and the answer goes to the end. Versions are not updated.
    ''' </summary>
    Public Sub MoveAnswer(ByVal OldIndex As Integer,
                          ByVal NewIndex As Integer) Implements ITTMultiChoiceQuestion.MoveAnswer
        Dim oAnswer As TTAnswer = Answers(OldIndex)
        If oAnswer Is Nothing Then Exit Sub

        oAnswers.RemoveAt(OldIndex)
        If NewIndex >= 0 AndAlso NewIndex < oAnswers.Count Then
            oAnswers.Insert(NewIndex, oAnswer)
        Else
            oAnswers.Add(oAnswer)
        End If
        NotifyPropertyChanged("Answers")
    End Sub

    ''' <summary>
    ''' Replaces the answers with plain text answers, bypassing AddAnswer: no ten-answer cap, no
    ''' version mirroring, and each answer keeps TTAnswer's own default value type. A Nothing array
    ''' just empties the list.
    ''' </summary>
    Public Sub SetAnswers(ByVal saAnswers As String())
        oAnswers.Clear()
        If Not saAnswers Is Nothing Then
            For Each s As String In saAnswers
                oAnswers.Add(New TTAnswer(Me, s))
            Next
        End If
        NotifyPropertyChanged("Answers")
    End Sub

    ''' <summary>
    ''' With the default -1 it asks whether any answer is correct. Otherwise it asks whether any
    ''' correct answer exists other than the one at AnswerNumber. For example, with answers 0 and 2
    ''' correct, HasCorrectAnswer(2) is True because of answer 0; with only answer 2 correct it is
    ''' False.
    ''' </summary>
    Public Function HasCorrectAnswer(Optional ByVal AnswerNumber As Integer = -1) As Boolean
        For Answer As Integer = 0 To oAnswers.Count - 1
            If oAnswers(Answer).ValueType = eValueType.Correct AndAlso
              (AnswerNumber = -1 Or (AnswerNumber > -1 And Answer <> AnswerNumber)) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' True as soon as one answer has overridden points; an empty list gives False.
    ''' </summary>
    Public ReadOnly Property HasAdvancedPoints As Boolean Implements ITTMultiChoiceQuestion.HasAdvancedPoints
        Get
            For Each oAns In oAnswers
                If oAns.IsOverriden Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The keys a response may contain, in answer order. Zero style takes the string from '0':
    ''' three answers give "012". Other styles start at '1': three answers give "123" and ten give
    ''' "1234567890", so the trailing 0 is the tenth key. Substring throws if AnswerCount exceeds
    ''' ten.
    ''' </summary>
    Public Overridable ReadOnly Property Valid As String
        Get
            If BulletStyle = eBulletStyle.Zero Then
                Return "01234567890".Substring(0, AnswerCount)

            Else
                Return "01234567890".Substring(1, AnswerCount)

            End If
        End Get
    End Property

#End Region

#Region "Results"


    ''' <summary>
    ''' For a participant-list question, finds or creates a group header named after GroupName (or
    ''' Text) and adds each answer text as a choice. It then records, for each valid non-empty
    ''' response, the text of the answer chosen by the response's first key.
    ''' </summary>
    Public Overrides Sub AddToParticipantList()
        Dim oHeader As TTParticipantHeader
        Dim oPart As TTParticipant
        Dim sHeaderName As String
        Dim answer As Integer
        Dim oResp As TTResponse

        If IncludeinParticipantList Then

            sHeaderName = GroupName
            If sHeaderName Is Nothing OrElse sHeaderName.Length = 0 Then sHeaderName = Text

            If Not Parent.ParticipantList.HeaderExists(sHeaderName) Then
                oHeader = Parent.ParticipantList.AddGroupHeader(sHeaderName, False)
            Else
                oHeader = Parent.ParticipantList.Header(sHeaderName)

            End If
            For answer = 0 To AnswerCount - 1
                oHeader.AddChoice(Answers(answer).Text)
            Next

            For Each oResp In oResponses.Values
                If oResp.Invalid OrElse oResp.Response Is Nothing OrElse oResp.Response.Length = 0 Then Continue For
                ' Only the first key is used, so a multi-key response records just its first
                ' chosen answer. AnswerLookup applies the bullet-style shift.
                Dim oLookup As TTAnswer = AnswerLookup(CInt(oResp.Response.Substring(0, 1)))
                If oLookup Is Nothing Then Continue For
                oPart = oResp.Responder.Participant
                oPart.Header(sHeaderName) = oLookup.Text

            Next

        End If

    End Sub

    ''' <summary>
    ''' The setter returns early when the value is unchanged, so the parent's question-changed event
    ''' fires only on a real change.
    ''' </summary>
    Public Property AllOrNothingScoring As Boolean
        Get
            Return _AllOrNothingScoring
        End Get
        Set(value As Boolean)
            If value = _AllOrNothingScoring Then Exit Property
            _AllOrNothingScoring = value
            Parent.RaiseQuestionChanged(Me)
        End Set
    End Property

    Public Overrides Sub Score()
        MyBase.Score()
    End Sub

    Public ReadOnly Property EmptyAnswerText As String
        Get
            Return kEmptyAnswerText
        End Get
    End Property

    ''' <summary>
    ''' The most points one response can earn: under all-or-nothing the larger of Correct and
    ''' Incorrect, else the ResponseLimit highest answer points; never below 0.
    ''' </summary>
    Public Overrides ReadOnly Property MaxPoints() As Double
        Get
            If AllOrNothingScoring Then Return Max(0, Max(ScoringInfo.Correct, ScoringInfo.Incorrect))
            ' Takes the highest positive answer points, at most ResponseLimit of them. For
            ' example, points 3, 2, 2 and -1 with a limit of 2 give 3 + 2 = 5.
            Return oAnswers.Select(Function(a) a.Points).Where(Function(p) p > 0).OrderByDescending(Function(p) p).Take(ResponseLimit).Sum()
        End Get
    End Property

    ''' <summary>
    ''' Values below 1 or above 10 are dropped silently, leaving the limit and listeners unchanged.
    ''' </summary>
    Public Overridable Property ResponseLimit As Integer
        Get
            Return _ResponseLimit
        End Get
        Set(value As Integer)
            If value < 1 OrElse value > 10 Then Exit Property
            _ResponseLimit = value
            NotifyPropertyChanged("ResponseLimit")
        End Set
    End Property

    Public Overrides ReadOnly Property TPQuestionType As eQuestionType
        Get
            If ResponseLimit = 1 Then Return eQuestionType.SingleResponse
            Return eQuestionType.MultiResponse
        End Get
    End Property

    ''' <summary>
    ''' Stays SingleResponse whatever the limit, unlike TPQuestionType.
    ''' </summary>
    Public Overrides ReadOnly Property BaseQuestionType As eQuestionType
        Get
            Return eQuestionType.SingleResponse
        End Get
    End Property

    Private Function AddSingleResponse(ByVal DeviceID As String, ByVal Response As String,
                                       ByVal TimeStamp As DateTime) As TTResponse
        ' A single-response question takes exactly one valid key. Anything longer, or outside
        ' Valid, goes to DealWithInvalid. An empty response clears a known device's answer
        ' (self-paced tests send one to clear it); from a new device it is invalid too.
        If Response.Length > 1 OrElse (Response = "" AndAlso Not oResponses.ContainsKey(DeviceID)) Then Return DealWithInvalid(DeviceID, Response, TimeStamp)
        ' String.Contains("") is True, so an empty response from a known device gets past this
        ' check and clears that device's stored key below.
        If Not Valid.Contains(Response) Then Return DealWithInvalid(DeviceID, Response, TimeStamp)

        Dim oResp As TTResponse

        If oResponses.ContainsKey(DeviceID) Then
            ' With FirstResponseOnly, a device's later keys are dropped before being logged.
            If FirstResponseOnly Then Return Nothing
            ' The entry is logged before the unchanged-value check, so history records a repeated
            ' key even though the stored response stays the same.
            AddResponseEntry(DeviceID, Response, TimeStamp)

            oResp = oResponses(DeviceID)
            ' Returning Nothing tells the caller nothing changed.
            If oResp.Response = Response Then Return Nothing

            oResp.Response = Response
            oResp.Time = TimeStamp
            ' A device that earlier sent an invalid response becomes valid again with this key.
            oResp.Invalid = False
            Return oResp

        Else
            ' The history entry is written before the responder is created, so it remains even if
            ' AddResponder returns Nothing and no response is stored.
            AddResponseEntry(DeviceID, Response, TimeStamp)
            oResp = New TTResponse
            oResp.Responder = AddResponder(DeviceID)
            If oResp.Responder Is Nothing Then Return Nothing

            oResp.Question = Me
            oResp.Response = Response
            oResp.Time = TimeStamp

            oResponses.Add(DeviceID, oResp)
            ' Links the response into the responder's own map under this question's Key, alongside
            ' the question's device map.
            oResp.Responder.oResponses.Add(Key, oResp)
            Return oResp

        End If

    End Function

    Protected Function VerifyResponse(ByVal Response As String) As String
        Return ""
    End Function

    ''' <summary>
    ''' Marks the question asked, then strips leading zeros from the device ID so that "007" and "7"
    ''' are the same device. All response handling happens while holding oResponseLock. Any
    ''' exception inside the Try is caught, and the call then returns Nothing.
    ''' </summary>
    Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String,
                                          ByVal TimeStamp As DateTime) As TTResponse
        Asked = True
        Static Executing As Boolean = False
        If Executing Then

        Else

            Executing = True
        End If

        DeviceID = PublicMethods.LTrimZeros(DeviceID)

        oResponseLock.WaitOne()


        Try

            If ResponseLimit = 1 Then
                Return AddSingleResponse(DeviceID, Response, TimeStamp)
            Else

                ' In the multi-key path every raw entry is logged first, even one that turns out
                ' to contain no valid key.
                AddResponseEntry(DeviceID, Response, TimeStamp)
                Dim oResponse As TTResponse
                Dim index As Integer
                Dim sResponse As String = ""

                ' Only Nothing clears a known device's keys. An empty string is not Nothing: it
                ' falls through, yields no valid key and returns Nothing with the stored keys
                ' kept.
                If Response Is Nothing Then
                    If oResponses.ContainsKey(DeviceID) Then
                        oResponse = oResponses(DeviceID)
                        oResponse.Response = ""
                        oResponse.Time = TimeStamp
                        Return oResponse

                    Else
                        Return Nothing

                    End If

                End If

                ' Keeps only characters found in Valid, in order. For example, with four answers
                ' in Normal style Valid is "1234", so "2x59" becomes "2".
                For index = 0 To Response.Length - 1
                    If Valid.Contains(Response(index)) Then sResponse &= Response(index)

                Next

                ' A response with no valid key changes nothing and returns Nothing.
                If sResponse = "" Then

                    Return Nothing

                End If

                If oResponses.ContainsKey(DeviceID) Then
                    oResponse = oResponses(DeviceID)

                Else

                    If Not Parent._Responders.ContainsKey(DeviceID) Then
                        AddResponder(DeviceID)
                    End If

                    oResponse = New TTResponse
                    oResponse.Responder = AddResponder(DeviceID)
                    oResponse.Question = Me
                    oResponse.Response = ""

                    oResponses.Add(DeviceID, oResponse)

                    ' Replaces any entry the responder already holds under Key, so the responder
                    ' points at this response object.
                    If oResponse.Responder.oResponses.ContainsKey(Key) Then
                        oResponse.Responder.oResponses(Key) = oResponse

                    Else

                        oResponse.Responder.oResponses.Add(Key, oResponse)

                    End If

                End If


                ' Appends the new keys and keeps the last ResponseLimit characters. For example,
                ' with a limit of 3, stored "12" plus "34" becomes "1234", trimmed to "234".
                If AllowDuplicates Then
                    oResponse.Response = Microsoft.VisualBasic.Right(oResponse.Response & sResponse, ResponseLimit)

                Else

                    ' Each new key is removed from wherever it already appears and appended, so it
                    ' moves to the end. For example, with a limit of 3, stored "123" plus "1"
                    ' gives "231".
                    Response = oResponse.Response
                    For index = 0 To sResponse.Length - 1
                        Response = Replace(Response, sResponse(index), "") & sResponse(index)
                    Next
                    oResponse.Response = Microsoft.VisualBasic.Right(Response, ResponseLimit)

                End If
                oResponse.Time = TimeStamp
                Return oResponse
            End If

        Catch
        Finally
            ' In Finally, so the semaphore is released on every return inside Try and after a
            ' caught exception.
            oResponseLock.Release()
            Executing = False
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Scores a multi-key response: it sums the chosen answers' points and decides a Correct,
    ''' Incorrect or NoValue state. All-or-nothing scoring then replaces the sum with the question's
    ''' fixed Correct or Incorrect value. The state is stored on the response, where the results
    ''' methods count it.
    ''' </summary>
    Friend Overrides Function InternalScore(ByVal Response As TTResponse) As Double
        If ResponseLimit = 1 Then Return ScoreSingle(Response)
        Dim c As Char
        Dim result As Double = 0
        Dim selected As Integer
        Dim CorrectHint As New eValueType
        CorrectHint = eValueType.NoValue

        Dim anum As Integer
        Dim oAns As TTAnswer
        Dim AnsCorrCount As Integer

        ' Asc(c) - 48 turns a digit key into its number. Under non-Zero styles the number drops by
        ' one, and key '0' (which becomes -1) wraps to 9, the tenth answer.
        For Each c In Response.Response
            anum = Asc(c) - 48
            If BulletStyle <> eBulletStyle.Zero Then
                anum -= 1
                If anum = -1 Then anum = 9
            End If

            ' Keys beyond the last answer add no points and do not affect the state.
            If anum <= oAnswers.Count - 1 Then
                result += oAnswers(anum).Points
                Select Case oAnswers(anum).ValueType
                    Case eValueType.Correct
                        ' Correct is only set from NoValue, while Incorrect overwrites anything.
                        ' So one incorrect key makes the whole response Incorrect whatever order
                        ' the keys came in.
                        If CorrectHint = eValueType.NoValue Then CorrectHint = eValueType.Correct
                        selected += 1
                    Case eValueType.Incorrect
                        CorrectHint = eValueType.Incorrect
                End Select
            End If
        Next

        ' A response of only correct keys must also be complete. If there are at least
        ' ResponseLimit correct answers, exactly ResponseLimit must be chosen; otherwise all of
        ' them must be. For example, with 3 correct answers and a limit of 2, choosing 2 correct
        ' keys is Correct but 1 is Incorrect. With 1 correct answer and a limit of 3, choosing it
        ' alone is Correct.
        If CorrectHint = eValueType.Correct Then
            For Each oAns In oAnswers
                If oAns.IsCorrect Then AnsCorrCount += 1

            Next
            If AnsCorrCount >= _ResponseLimit Then
                If selected <> _ResponseLimit Then CorrectHint = eValueType.Incorrect

            ElseIf selected <> AnsCorrCount Then
                CorrectHint = eValueType.Incorrect

            End If
        End If


        If AllOrNothingScoring Then
            Select Case CorrectHint

                Case eValueType.Correct
                    Response.dPoints = ScoringInfo.Correct
                Case eValueType.Incorrect
                    Response.dPoints = ScoringInfo.Incorrect
                Case Else
                    Response.dPoints = 0
            End Select
        Else
            Response.dPoints = result
        End If

        ' The results methods count TotalCorrect from State, so responses must be scored before
        ' results are gathered.
        Response.State = CorrectHint

        Return Response.dPoints


    End Function

    ''' <summary>
    ''' Scores a one-key response the way InternalScore scores several: the chosen answer's points
    ''' and value type, or under all-or-nothing the question's fixed Correct or Incorrect value (0
    ''' for an answer with no value). A key that names no answer scores 0 with no value.
    ''' </summary>
    Private Function ScoreSingle(ByVal Response As TTResponse) As Double
        Dim oAnswer As TTAnswer = Nothing
        ' Only a first character that is a digit is looked up. AnswerLookup then applies the
        ' bullet-style shift and range check, giving Nothing for a key with no answer.
        If Response.Response IsNot Nothing AndAlso Response.Response.Length > 0 AndAlso Char.IsDigit(Response.Response(0)) Then
            oAnswer = AnswerLookup(Asc(Response.Response(0)) - 48)
        End If

        Dim State As eValueType = If(oAnswer Is Nothing, eValueType.NoValue, oAnswer.ValueType)
        If AllOrNothingScoring Then
            Select Case State
                Case eValueType.Correct
                    Response.dPoints = ScoringInfo.Correct
                Case eValueType.Incorrect
                    Response.dPoints = ScoringInfo.Incorrect
                Case Else
                    Response.dPoints = 0
            End Select
        Else
            Response.dPoints = If(oAnswer Is Nothing, 0, oAnswer.Points)
        End If

        Response.State = State
        Return Response.dPoints
    End Function

    ''' <summary>
    ''' Single-key tally: counts are indexed by the key digit and weighted by VotingWeight, and only
    ''' one-character responses are counted. The mean, median and variance are over bullet numbers:
    ''' the key value, except that under non-Zero styles key 0 counts as 10. TotalCorrect adds 1 per
    ''' Correct response, ignoring weight.
    ''' </summary>
    Private Function GetSingleResults() As TTResults
        Dim FoundMedian As Boolean
        Dim FoundHalf As Boolean

        Dim counts(10) As Integer
        Dim TotalWeightedResponseCount As Double = 0
        Dim cumulativeDeviationSquares As Double = 0

        Dim CumulativeNumberofResponses As Long = 0
        Dim ResponseNum As Integer
        FoundMedian = False
        FoundHalf = False
        ResponseNum = 0

        Dim response As Integer
        Dim oResp As TTResponse
        Dim oResult As TTResult
        Dim oResults As New TTResults

        oResults.Title = Text

        For Each oResp In oResponses.Values
            If Not oResp.Invalid Then

                If oResp.Response.Length = 1 Then
                    TotalWeightedResponseCount += oResp.VotingWeight
                    counts(CInt(oResp.Response)) += oResp.VotingWeight
                End If
                If oResp.State = eValueType.Correct Then
                    oResults.TotalCorrect += 1
                End If
            End If
        Next
        ' Reset to -1 each time. It then ends as the last row index with a non-zero count, which
        ' HighestResponse reports.
        iHighestResponse = -1
        For response = 0 To 9
            If response = 0 AndAlso BulletStyle <> eBulletStyle.Zero Then
                cumulativeDeviationSquares += 10 * counts(response)
            Else
                cumulativeDeviationSquares += response * counts(response)
            End If
        Next

        ' The first pass left the weighted sum of bullet numbers in cumulativeDeviationSquares. It
        ' becomes the mean here, and the variable is reused for squared deviations. With no
        ' weighted responses this is 0/0, which gives NaN for Doubles.
        oResults.Mean = cumulativeDeviationSquares / TotalWeightedResponseCount
        cumulativeDeviationSquares = 0

        For response = 0 To Valid.Length - 1
            If Not Answers Is Nothing AndAlso oAnswers.Count > response Then
                oResult = New TTResult(oAnswers(response).Text)
            Else
                oResult = New TTResult(CStr(response))
            End If
            oResult.ValueType = oAnswers(response).ValueType

            ' Maps answer row to key. Under Zero, row r is key r with value r. Otherwise row 9
            ' reads counts(0) with value 10, and any other row r reads counts(r + 1) with value r
            ' + 1.
            If BulletStyle = eBulletStyle.Zero Then
                ResponseNum = response
                oResult.Count = counts(response)

            ElseIf response = 9 Then
                ResponseNum = 10
                oResult.Count = counts(0)

            Else
                ResponseNum = response + 1
                oResult.Count = counts(response + 1)

            End If

            If oResult.Count > 0 Then iHighestResponse = response

            cumulativeDeviationSquares += (ResponseNum - oResults.Mean) ^ 2 * oResult.Count
            CumulativeNumberofResponses += oResult.Count
            ' Walks the rows in order, adding counts. If the running total reaches exactly half,
            ' the median waits for the next value and becomes the average of the two. For example,
            ' one response on value 1 and one on value 2 give half at 1, then the average of 1 and
            ' 2.
            If Not FoundMedian Then
                If (CumulativeNumberofResponses * 2 = TotalWeightedResponseCount) AndAlso Not FoundHalf Then
                    oResults.Median = ResponseNum
                    FoundHalf = True
                ElseIf CumulativeNumberofResponses * 2 > TotalWeightedResponseCount Then

                    If FoundHalf Then
                        oResults.Median = (oResults.Median + ResponseNum) / 2
                    Else
                        oResults.Median = ResponseNum
                    End If
                    FoundMedian = True
                End If
            End If
            ' Keying by answer text plus its key character keeps two answers with the same text
            ' apart.
            oResults.AddResult(oResult.Name & Valid.Chars(response), oResult)
        Next
        oResults.Variance = cumulativeDeviationSquares / TotalWeightedResponseCount
        oResults.StandardDeviation = Sqrt(cumulativeDeviationSquares / TotalWeightedResponseCount)
        oResults.Participants = Parent.ParticipantList.Count
        ' In the single-key tally, Responders and Responses are the same weighted count, rounded
        ' by CInt.
        oResults.Responders = CInt(TotalWeightedResponseCount)
        oResults.Responses = CInt(TotalWeightedResponseCount)

        Return oResults
    End Function

    ''' <summary>
    ''' -2 means the results have not been computed yet; the results methods overwrite it with -1 or
    ''' a row index.
    ''' </summary>
    Protected iHighestResponse As Integer = -2

    ''' <summary>
    ''' Computes results on first use. It then returns the row index plus one under Zero style, and
    ''' the row index otherwise.
    ''' </summary>
    Public ReadOnly Property HighestResponse As Integer
        Get
            If iHighestResponse = -2 Then GetResults()
            If BulletStyle = eBulletStyle.Zero Then Return iHighestResponse + 1

            Return iHighestResponse
        End Get
    End Property

    ''' <summary>
    ''' Multi-key tally: each key of every valid response adds the response's VotingWeight to its
    ''' digit's count. The mean, median and variance are therefore over keys, not responders. For
    ''' example, one responder of weight 1 who chose "13" gives 1 responder, 2 responses and a mean
    ''' of 2.
    ''' </summary>
    Protected Overridable Function GetMultipleResults() As TTResults
        Dim FoundMedian As Boolean
        Dim FoundHalf As Boolean

        Dim TotalWeightedResponseCount As Double = 0
        Dim NumberofResponses As Integer = 0
        Dim cumulativeDeviationSquares As Double = 0

        Dim CumulativeNumberofResponses As Long = 0
        Dim ResponseNum As Integer
        Dim index As Integer
        Dim counts(10) As Integer
        Dim response As Integer
        FoundMedian = False
        FoundHalf = False
        ResponseNum = 0

        Dim oResp As TTResponse
        Dim oResult As TTResult
        Dim oResults As New TTResults

        oResults.Title = Text

        For Each oResp In oResponses.Values
            If Not oResp.Invalid Then
                TotalWeightedResponseCount += oResp.VotingWeight
                For index = 0 To oResp.Response.Length - 1
                    ' Val of a single digit character gives its number, which indexes counts
                    ' directly.
                    response = Microsoft.VisualBasic.Val(oResp.Response(index))
                    counts(response) += oResp.VotingWeight
                    If response = 0 AndAlso BulletStyle <> eBulletStyle.Zero Then
                        cumulativeDeviationSquares += 10 * oResp.VotingWeight
                    Else
                        cumulativeDeviationSquares += response * oResp.VotingWeight
                    End If
                    NumberofResponses += oResp.VotingWeight
                Next
                If oResp.State = eValueType.Correct Then
                    oResults.TotalCorrect += 1
                End If
            End If
        Next
        iHighestResponse = -1
        ' The mean divides by the weighted key count, not by the responder count.
        oResults.Mean = cumulativeDeviationSquares / NumberofResponses

        cumulativeDeviationSquares = 0

        For response = 0 To Valid.Length - 1
            If Not Answers Is Nothing AndAlso oAnswers.Count > response Then
                oResult = New TTResult(oAnswers(response).Text)
            Else
                oResult = New TTResult(CStr(response))
            End If
            oResult.ValueType = oAnswers(response).ValueType

            If BulletStyle = eBulletStyle.Zero Then
                ResponseNum = response
                oResult.Count = counts(response)

            ElseIf response = 9 Then
                ResponseNum = 10
                oResult.Count = counts(0)

            Else
                ResponseNum = response + 1
                oResult.Count = counts(response + 1)

            End If

            If oResult.Count > 0 Then iHighestResponse = response

            cumulativeDeviationSquares += (ResponseNum - oResults.Mean) ^ 2 * oResult.Count
            CumulativeNumberofResponses += oResult.Count
            If Not FoundMedian Then
                If CumulativeNumberofResponses * 2 = NumberofResponses AndAlso Not FoundHalf Then
                    oResults.Median = ResponseNum
                    FoundHalf = True
                ElseIf CumulativeNumberofResponses * 2 > NumberofResponses Then
                    If FoundHalf Then
                        oResults.Median = (oResults.Median + ResponseNum) / 2
                    Else
                        oResults.Median = ResponseNum
                    End If
                    FoundMedian = True
                End If
            End If
            oResults.AddResult(oResult.Name & Valid.Chars(response), oResult)
        Next
        oResults.Variance = cumulativeDeviationSquares / NumberofResponses

        oResults.StandardDeviation = Sqrt(cumulativeDeviationSquares / NumberofResponses)
        oResults.Participants = Parent.ParticipantList.Count
        oResults.Responders = CInt(TotalWeightedResponseCount)
        ' Responses is the weighted key count, so with multi-key answers it can exceed Responders.
        oResults.Responses = NumberofResponses

        Return oResults
    End Function

    Public Overrides Function GetResults() As TTResults
        ' The choice follows ResponseLimit alone, so responses stored under an earlier, larger
        ' limit are tallied by the single-key rules, which skip any response longer than one key.
        If ResponseLimit = 1 Then Return GetSingleResults()
        Return GetMultipleResults()
    End Function

    ''' <summary>
    ''' Does the multi-key tally over the listed participants' responses to this question only,
    ''' found by Key. A Nothing list falls back to the whole-session results. Null participants and
    ''' missing or invalid responses are skipped, and Participants is the list's size rather than
    ''' the session's.
    ''' </summary>
    Public Overrides Function GetResults(ByVal oList As Collections.Generic.ICollection(Of TTParticipant)) As TTResults
        If oList Is Nothing Then Return GetResults()

        Dim FoundMedian As Boolean
        Dim FoundHalf As Boolean

        Dim iResponseCount As Integer = 0
        Dim iResponderCount As Integer = 0
        Dim cumulativeDeviationSquares As Double = 0

        Dim CumulativeNumberofResponses As Long = 0
        Dim ResponseNum As Integer
        Dim index As Integer
        Dim counts(10) As Integer
        Dim response As Integer
        FoundMedian = False
        FoundHalf = False
        ResponseNum = 0

        Dim oPart As TTParticipant
        Dim oResp As TTResponse
        Dim oResult As TTResult
        Dim oResults As New TTResults

        oResults.Title = Text


        For Each oPart In oList
            If oPart Is Nothing OrElse oPart.Responses(Key) Is Nothing OrElse oPart.Responses(Key).Invalid Then Continue For
            oResp = oPart.Responses(Key)
            iResponderCount += oResp.VotingWeight
            For index = 0 To oResp.Response.Length - 1
                response = Microsoft.VisualBasic.Val(oResp.Response(index))
                counts(response) += oResp.VotingWeight
                If response = 0 AndAlso BulletStyle <> eBulletStyle.Zero Then
                    cumulativeDeviationSquares += 10 * oResp.VotingWeight
                Else
                    cumulativeDeviationSquares += response * oResp.VotingWeight
                End If
                iResponseCount += oResp.VotingWeight
            Next
            If oResp.State = eValueType.Correct Then
                oResults.TotalCorrect += 1
            End If
        Next

        ' Also overwrites the shared iHighestResponse, so HighestResponse afterwards reflects this
        ' filtered list.
        iHighestResponse = -1
        oResults.Mean = cumulativeDeviationSquares / iResponseCount

        cumulativeDeviationSquares = 0

        For response = 0 To Valid.Length - 1
            If Not Answers Is Nothing AndAlso oAnswers.Count > response Then
                oResult = New TTResult(oAnswers(response).Text)
            Else
                oResult = New TTResult(CStr(response))
            End If
            oResult.ValueType = oAnswers(response).ValueType

            If BulletStyle = eBulletStyle.Zero Then
                ResponseNum = response
                oResult.Count = counts(response)

            ElseIf response = 9 Then
                ResponseNum = 10
                oResult.Count = counts(0)

            Else
                ResponseNum = response + 1
                oResult.Count = counts(response + 1)

            End If

            If oResult.Count > 0 Then iHighestResponse = response

            cumulativeDeviationSquares += (ResponseNum - oResults.Mean) ^ 2 * oResult.Count
            CumulativeNumberofResponses += oResult.Count
            If Not FoundMedian Then
                If CumulativeNumberofResponses * 2 = iResponseCount AndAlso Not FoundHalf Then
                    oResults.Median = ResponseNum
                    FoundHalf = True
                ElseIf CumulativeNumberofResponses * 2 > iResponseCount Then
                    If FoundHalf Then
                        oResults.Median = (oResults.Median + ResponseNum) / 2
                    Else
                        oResults.Median = ResponseNum
                    End If
                    FoundMedian = True
                End If
            End If
            oResults.AddResult(oResult.Name & Valid.Chars(response), oResult)
        Next
        oResults.Variance = cumulativeDeviationSquares / iResponseCount
        oResults.StandardDeviation = Sqrt(cumulativeDeviationSquares / iResponseCount)
        oResults.Participants = oList.Count
        oResults.Responders = iResponderCount
        oResults.Responses = iResponseCount

        Return oResults
    End Function


    ''' <summary>
    ''' Anonymous questions are never graded. Otherwise one answer marked Correct is enough.
    ''' </summary>
    Public Overrides ReadOnly Property IsGraded As Boolean Implements ITTMultiChoiceQuestion.IsGraded
        Get
            If Anonymous Then Return False

            For Each oAns As TTAnswer In oAnswers
                If oAns.ValueType = eValueType.Correct Then Return True

            Next
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Matches by reference (Is), not by text, and gives an empty string for an answer not in this
    ''' question.
    ''' </summary>
    Public Function GetBullet(ByVal oAnswer As TTAnswer) As String Implements ITTMultiChoiceQuestion.GetBullet
        For index As Integer = 0 To oAnswers.Count - 1
            If oAnswer Is oAnswers(index) Then Return GetBullet(index)

        Next
        Return ""
    End Function

    ''' <summary>
    ''' Zero style uses the plain index, so the first answer is "0". The other styles read ten-entry
    ''' tables, so an index above 9 throws IndexOutOfRangeException, in line with the ten-answer
    ''' cap.
    ''' </summary>
    Public Function GetBullet(ByVal index As Integer) As String


        Select Case BulletStyle

            Case eBulletStyle.Zero
                Return CStr(index)
            Case eBulletStyle.Normal
                Return kBulletNormal(index)
            Case eBulletStyle.LowerRoman
                Return kBulletLowerRoman(index)
            Case eBulletStyle.UpperRoman
                Return kBulletUpperRoman(index)
            Case eBulletStyle.LowerAlpha
                Return kBulletLowerAlpha(index)
            Case eBulletStyle.UpperAlpha
                Return kBulletUpperAlpha(index)
            Case Else
                Return kBulletNormal(index)
        End Select
    End Function

    ''' <summary>
    ''' Builds a standalone XHTML page with fonts from the session template. The question body uses
    ''' its HTML (with full image paths), else its Text, else EmptyQuestionText. Each answer becomes
    ''' a table row with a check-mark cell, a bullet cell and content chosen by the same HTML, text,
    ''' placeholder order.
    ''' </summary>
    Public Overrides Function GetQuestionHTML(Optional ByVal ShowCorrectAnswer As Boolean = True) As String

        Dim index As Integer
        Dim sb As New StringBuilder

        sb.AppendLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Strict//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-strict.dtd"">")
        sb.AppendLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
        sb.AppendLine("<head>")

        sb.AppendLine("<title>")

        sb.AppendLine("</title>")
        sb.AppendLine("<meta http-equiv=""content-type"" content=""text/html;charset=utf-8"" />")

        sb.AppendLine("<style type=""text/css""> body {padding-top: 4%;padding-left: 2%;padding-left: 2%;} ")

        sb.Append(".TPQuestion {")
        sb.Append(" padding-bottom: 14px;")
        sb.Append(" font-family: " & Parent.Template.QuestionFont & ";")
        sb.Append(" font-size: " & Parent.Template.QuestionFontSize & "px;")
        sb.Append("}")

        sb.Append(".TPAnswer {")
        sb.Append(" vertical-align: top;")
        sb.Append(" font-family: " & Parent.Template.AnswerFont & ";")
        sb.Append(" font-size: " & Parent.Template.AnswerFontSize & "px;")
        sb.Append("}")

        sb.Append(".TPAnswer td {")
        sb.Append(" vertical-align: top;")
        sb.Append(" padding-bottom: 14px;")
        sb.Append("}")

        sb.Append(".TPCorrectAnswerIndicator {color: green; width: 1.5em;} .TPAnswerBullet {text-align: right; vertical-align: top; padding-right: 0.5em}")

        sb.AppendLine("</style>")
        sb.AppendLine("</head>")
        sb.AppendLine("<body>")


        sb.AppendLine("<div class=""TPQuestion"">")
        If HTML <> "" Then
            sb.Append(HTMLWithFullImagePaths)

        ElseIf Text <> "" Then
            sb.AppendLine(Text)
        Else
            sb.AppendLine(EmptyQuestionText)
        End If
        sb.AppendLine("</div>")
        sb.AppendLine("<table class=""TPAnswer"">")

        For index = 0 To AnswerCount - 1

            sb.AppendLine("<tr>")
            ' The indicator cell is always written, empty when not shown, so every row keeps the
            ' same column layout.
            If ShowCorrectAnswer And Answers(index).IsCorrect Then
                sb.AppendLine("<td class=""TPCorrectAnswerIndicator"">&#x2713;</td>")

            Else
                sb.AppendLine("<td class=""TPCorrectAnswerIndicator""/>")
            End If

            sb.Append("<td class=""TPAnswerBullet"">")
            sb.AppendLine(GetBullet(index) & ". </td>")

            If Answers(index).HTML <> "" Then
                sb.AppendLine("<td>" & Answers(index).HTMLWithFullImagePaths & "</td>")

            ElseIf Answers(index).Text <> "" Then
                sb.AppendLine("<td>" & Answers(index).Text & "</td>")

            Else
                sb.AppendLine("<td>" & kEmptyAnswerText & "</td>")
            End If

            sb.AppendLine("</tr>")

        Next
        sb.AppendLine("</table>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Each table holds ten bullets, indexed by answer position, matching the ten-answer cap.
    ''' </summary>
    Protected Shared kBulletNormal() As String = New String() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"}
    Protected Shared kBulletUpperAlpha() As String = New String() _
            {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J"}
    Protected Shared kBulletLowerAlpha() As String = New String() _
            {"a", "b", "c", "d", "e", "f", "g", "h", "i", "j"}
    Protected Shared kBulletLowerRoman() As String = New String() _
            {"i", "ii", "iii", "iv", "v", "vi", "vii", "viii", "ix", "x"}
    Protected Shared kBulletUpperRoman() As String = New String() _
            {"I", "II", "III", "IV", "V", "VI", "VII", "VIII", "IX", "X"}

    ''' <summary>
    ''' Shared by all instances; EmptyAnswerText and GetQuestionHTML both read it.
    ''' </summary>
    Protected Shared kEmptyAnswerText As String = kDefaultAnswerText

#End Region


    ''' <summary>
    ''' Lets callers holding the ITTMultiChoiceQuestion interface reach this concrete instance.
    ''' </summary>
    Public ReadOnly Property MCBase As MultiChoiceQuestion Implements ITTMultiChoiceQuestion.MCBase
        Get
            Return Me
        End Get
    End Property


End Class

#End Region
