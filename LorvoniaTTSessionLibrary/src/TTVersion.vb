' Holds one version of a session: an ordered list of versioned questions and a list of responders,
' exposed through ITTQuestionList so callers can treat it like any other question list. Score
' properties scan the owning session's participants or this version's own responders and divide by
' a points total. Load reads a "version" element whose question guids are resolved against the
' session, so the session's questions must already exist. The element may also remap answer order.
' Save writes the same layout back. Questions and answers can be shuffled until the session
' records a response.
Imports System.Xml

Public Class TTVersion
    Implements ITTQuestionList

    ''' <summary>
    ''' Owning session, set by the constructor; scores, participant lookup, HasResponses and
    ''' MakeDirty all go through it.
    ''' </summary>
    Private _Session As TTSession
    ''' <summary>
    ''' Written to and read from the "code" node; Load assigns the backing field _Code directly.
    ''' </summary>
    Public Property Code As String = ""

    Public ReadOnly Property Text As String Implements ITTQuestionList.Text
        Get
            ' For example, Code "B" gives "Version B".
            Return "Version " & _Code
        End Get
    End Property

#Region " PERFORMANCE POINT SUMS AND AVERAGES "
#Region " OVERRIDDEN PERFORMANCE POINTS "
    ''' <summary> Average percentage of performance points earned by the participants of this version </summary>
    ''' <remarks> Note that this value considers overridden scores.  Also, the average is of the percent earned and NOT of the average of performance points earned</remarks>
    Public ReadOnly Property AveragePerformanceScore As Double
        Get
            ' Sums the performance points of participants whose ValidVersionRef is this exact
            ' instance (reference comparison) and counts them.
            Dim dblScores As Double = 0
            Dim iCount As Integer = 0
            For Each p As TTParticipant In BaseSession.ParticipantList.Participants
                If p.ValidVersionRef Is Me Then
                    dblScores += p.PerformancePoints
                    iCount += 1
                End If
            Next p
            ' Returning 0 when there is no maximum or no matching participant keeps the division
            ' below from producing NaN or Infinity.
            If PerformancePoints = 0 Or iCount = 0 Then Return 0
            ' The result is a fraction, not a percentage: participants with 8 and 6 points and
            ' PerformancePoints 10 give 14 / 10 / 2 = 0.7.
            Return dblScores / PerformancePoints / iCount
        End Get
    End Property
#End Region
#Region " ACTUAL POINTS EARNED "
    ''' <summary> Average percentage of calculated points earned by the participants of this version </summary>
    Public ReadOnly Property AverageCalculatedScore As Double
        Get
            Dim dblScores As Double = 0
            Dim iCount As Integer = 0
            For Each p As TTParticipant In BaseSession.ParticipantList.Participants
                If p.ValidVersionRef Is Me Then
                    dblScores += p.CalculatedPoints
                    iCount += 1
                End If
            Next p
            ' Same zero guard as above, against the version's summed maximum points.
            If CalculatedPoints = 0 Or iCount = 0 Then Return 0
            ' For example, questions with MaxPoints 5 and 5 give CalculatedPoints 10; participants
            ' with 9 and 5 give 14 / 10 / 2 = 0.7.
            Return dblScores / CalculatedPoints / iCount
        End Get
    End Property
#End Region

    Public ReadOnly Property AverageScore As Double Implements ITTQuestionList.AverageScore
        Get
            Dim dblScores As Double = 0
            ' Unlike the two averages above, this uses this version's responders' participants,
            ' not ValidVersionRef, and divides by the session's TotalPoints.
            Dim vecResponders As List(Of TTParticipant) = ActiveParticipants
            For Each p As TTParticipant In vecResponders
                dblScores += p.TotalPoints
            Next p
            If BaseSession.TotalPoints = 0 Or vecResponders.Count = 0 Then Return 0
            ' Participants with TotalPoints 12 and 18 and a session total of 20 give 30 / 2 / 20 =
            ' 0.75.
            Return dblScores / vecResponders.Count / BaseSession.TotalPoints
        End Get
    End Property

    Public ReadOnly Property PerformancePoints As Double
        Get
            ' With session metadata the session-wide performance total is used; without it the
            ' value equals this version's CalculatedPoints.
            If _Session.MetaData IsNot Nothing Then Return _Session.PerformancePoints
            'Otherwise act like a simple TotalPoints
            Return CalculatedPoints
        End Get
    End Property

    Public ReadOnly Property CalculatedPoints As Double
        Get
            Dim dblScores As Double = 0
            ' Sums each versioned question's MaxPoints; an empty question list gives 0, which
            ' makes the averages above return 0.
            For Each vq As TTVersionedQuestion In oQuestions
                dblScores += vq.MaxPoints
            Next vq
            Return dblScores
        End Get
    End Property
#End Region

    Public ReadOnly Property AverageResponseCountPerResponder As Double
        Get
            ' Walks every responder in the session and keeps those whose participant's
            ' ValidVersionRef is this version.
            If BaseSession._Responders.Count = 0 Then Return 0

            Dim iResponses As Integer = 0
            Dim iResponders As Integer = 0
            Dim oResponder As TTResponder
            For Each sDeviceID As String In BaseSession._Responders.Keys
                oResponder = BaseSession._Responders.Item(sDeviceID)
                If oResponder.Participant.ValidVersionRef Is Me Then
                    iResponses += oResponder.ResponseCount
                    iResponders += 1
                End If
            Next sDeviceID

            If iResponders = 0 Then Return 0

            ' The / operator on two Integers yields a Double, so 7 responses over 2 responders
            ' gives 3.5, not 3.
            Return iResponses / iResponders
        End Get
    End Property

    Public ReadOnly Property HighestResponseCount As Double
        Get
            ' Collects the distinct device IDs that answered any of this version's questions; the
            ' count is returned as a Double.
            Dim arrDeviceIDs As New List(Of String)
            For Each oQuestion As TTVersionedQuestion In Questions
                For Each tpResponse As TTResponse In oQuestion.Responses
                    If Not arrDeviceIDs.Contains(tpResponse.Responder.DeviceID) Then arrDeviceIDs.Add(tpResponse.Responder.DeviceID)
                Next tpResponse
            Next oQuestion

            ' For example, devices A and B on one question and B and C on another give {A, B, C},
            ' so 3.
            Return arrDeviceIDs.Count
        End Get
    End Property

    Public ReadOnly Property Responders As IEnumerable(Of TTResponder)
        Get
            Return oResponders
        End Get
    End Property

    Private ReadOnly Property Participant(Index As Integer) As TTParticipant Implements ITTQuestionList.Participant
        Get
            ' An out-of-range index yields Nothing instead of throwing.
            Return If(Index >= 0 AndAlso Index < oResponders.Count, oResponders(Index).Participant, Nothing)
        End Get
    End Property
    Private ReadOnly Property Participant(DeviceID As String) As TTParticipant Implements ITTQuestionList.Participant
        Get
            ' Looks the device up in the whole session, then returns the participant only when its
            ' responder is assigned to this version.
            Dim oResult As TTParticipant = _Session.Participants(DeviceID)
            If IsNothing(oResult) Then Return Nothing
            If IsNothing(oResult.oResponder) Then Return Nothing
            If oResult.oResponder.Version Is Me Then Return oResult
            Return Nothing

        End Get
    End Property

    Public ReadOnly Property Participants() As IEnumerable(Of TTParticipant)
        Get
            ' A new list is built on each call, in oResponders order, so changing it does not
            ' alter this version's responders.
            Dim olRet As New List(Of TTParticipant)
            For Each oResponder As TTResponder In oResponders
                olRet.Add(oResponder.Participant)
            Next
            Return olRet
        End Get
    End Property
    Public ReadOnly Property ParticipantCount As Integer Implements ITTQuestionList.ParticipantCount
        Get
            Return oResponders.Count
        End Get
    End Property
    Public ReadOnly Property ActiveParticipants() As IEnumerable(Of TTParticipant) Implements ITTQuestionList.ActiveParticipants
        Get
            ' Active participants are all of this version's participants; no filter is applied.
            Return Me.Participants

        End Get
    End Property

    Public ReadOnly Property ActiveParticipantsCount As Integer Implements ITTQuestionList.ActiveParticipantsCount
        Get
            Return Me.ParticipantCount

        End Get
    End Property

    Public ReadOnly Property BaseSession As TTSession Implements ITTQuestionList.BaseSession
        Get
            Return _Session
        End Get
    End Property

    Public ReadOnly Property IsMasterList As Boolean Implements ITTQuestionList.IsMasterList
        Get
            Return False
        End Get
    End Property

    '-----------------------------
    'VERSIONED "QUESTION MANAGEMENT"
    '-----------------------------------------
    Friend oQuestions As New List(Of TTVersionedQuestion)
    ''' <summary>
    ''' Responders assigned to this version; its order defines Participant(Index), and its length
    ''' defines ParticipantCount and ActiveParticipantsCount.
    ''' </summary>
    Friend oResponders As New List(Of TTResponder)

    Public Function AddQuestion(ByVal oQuestion As TTQuestion) As TTVersionedQuestion
        REM If a ttquestion is being passed, then a versioned version should be added
        REM TTQuestions and TTVersionedQuestions are added by separate Add functions
        Dim retVal As TTVersionedQuestion
        ' SingleResponse questions get the multi-choice wrapper so their answer order can be
        ' remapped or shuffled; LoadQuestion and Randomize rely on this pairing when they cast.
        If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
            retVal = New TTVersionedMultiChoiceQuestion(oQuestion, Me)
        Else
            retVal = New TTVersionedQuestion(oQuestion, Me)
        End If

        ' Appends at the end of the list, so the version's question order follows the order of the
        ' calls.
        oQuestions.Add(retVal)
        Return retVal

    End Function

    Public Function AddQuestion(ByVal oVersionedQuestion As TTVersionedQuestion) As TTVersionedQuestion
        ' The given wrapper is appended as is, with no duplicate or Key check.
        oQuestions.Add(oVersionedQuestion)
        Return oVersionedQuestion
    End Function

    Public ReadOnly Property Questions As IEnumerable(Of TTVersionedQuestion)
        Get
            Return oQuestions
        End Get
    End Property

    Public ReadOnly Property Questions(Index As Integer) As TTVersionedQuestion
        Get
            ' An out-of-range index yields Nothing instead of throwing.
            Return If(Index >= 0 AndAlso Index < oQuestions.Count, oQuestions(Index), Nothing)
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Integer) As TTVersionedQuestion
        Get
            Return Questions(Index)
        End Get
    End Property

    ''' <summary>
    ''' The first question whose Key matches, or Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(Key As String) As TTVersionedQuestion
        Get
            ' Searches by Key, in list order, through the interface lookup; a miss stays Nothing
            ' after the cast.
            Return CType(GenericQuestion(Key), TTVersionedQuestion)
        End Get
    End Property

    Public ReadOnly Property QuestionCount As Integer
        Get
            Return oQuestions.Count
        End Get
    End Property
    Public ReadOnly Property QuestionCount(questionType As eQuestionType) As Integer Implements ITTQuestionList.QuestionCount
        Get
            Dim intCount As Integer = 0
            For intQuestionIndex As Integer = 0 To oQuestions.Count - 1
                ' Counts by TPQuestionType; QuestionCountByType below gives the same result.
                If oQuestions(intQuestionIndex).TPQuestionType = questionType Then intCount += 1

            Next intQuestionIndex
            Return intCount
        End Get
    End Property

    Public ReadOnly Property QuestionCountByType(ByVal oType As eQuestionType) As Integer
        Get
            Dim iCount As Integer = 0
            For Each tpQuestion As TTVersionedQuestion In oQuestions
                If tpQuestion.TPQuestionType = oType Then iCount += 1
            Next tpQuestion
            Return iCount

        End Get
    End Property

    '-------------
    'IO PROCEDURES
    '-------------
    Public Sub Load(ByVal srData As System.Xml.XmlReader)
        ' Expects the reader on the opening "version" element; this Read moves into its children,
        ' and the loop runs until the matching end tag.
        srData.Read()
        While srData.NodeType <> XmlNodeType.EndElement OrElse srData.Name <> "version"
            Select Case srData.Name
                Case "code"
                    ' Unknown child nodes are discarded, so the order of code and questions in the
                    ' file does not matter.
                    _Code = XMLMethods.ReadXMLString(srData)
                Case "questions"
                    ' Each question guid is resolved with FindQuestionByID, so the session's
                    ' questions must be loaded before this runs.
                    LoadQuestionList(srData)

                Case Else
                    XMLMethods.DestroyUnknownNode(srData)
            End Select
            XMLMethods.EatWhiteSpace(srData)
        End While

        ' Moves past the closing version tag so the caller's reader is on the next node.
        srData.Read()

    End Sub


    Private Sub LoadQuestion(ByVal srData As System.Xml.XmlReader)
        ' Reads one "question" element holding a guid and an optional answermap; the guid must
        ' come first for the answermap to be applied.
        Dim sQuestionID As String = ""
        Dim oQuestion As TTQuestion = Nothing
        Dim oVersionedQuestion As TTVersionedQuestion = Nothing
        Dim oVersionedMCQuestion As TTVersionedMultiChoiceQuestion = Nothing
        Dim iVersionedQuestionCount As Integer = 0
        srData.Read()

        While srData.NodeType <> XmlNodeType.EndElement OrElse srData.Name <> "question"
            Select Case srData.Name
                Case "guid"
                    sQuestionID = XMLMethods.ReadXMLString(srData)
                    ' New Guid throws a FormatException if the string is not a valid GUID.
                    oQuestion = _Session.FindQuestionByID(New Guid(sQuestionID))

                    ' An unknown guid adds nothing to this version; a following answermap is then
                    ' discarded.
                    If oQuestion Is Nothing Then
                        oVersionedMCQuestion = Nothing
                        Exit Select
                    End If

                    oVersionedQuestion = AddQuestion(oQuestion)
                    oVersionedMCQuestion = Nothing
                    ' This implicit narrowing works because AddQuestion created the multi-choice
                    ' wrapper for SingleResponse questions.
                    If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then oVersionedMCQuestion = oVersionedQuestion

                Case "answermap"
                    If oQuestion Is Nothing Then
                        XMLMethods.DestroyUnknownNode(srData)
                        Exit Select
                    End If
                    ' Starts as an identity map: slot i points to base answer i. Slots not filled
                    ' by answer entries keep that default.
                    Dim intAnswerIndex(9) As Integer
                    intAnswerIndex(0) = 0
                    intAnswerIndex(1) = 1
                    intAnswerIndex(2) = 2
                    intAnswerIndex(3) = 3
                    intAnswerIndex(4) = 4
                    intAnswerIndex(5) = 5
                    intAnswerIndex(6) = 6
                    intAnswerIndex(7) = 7
                    intAnswerIndex(8) = 8
                    intAnswerIndex(9) = 9
                    iVersionedQuestionCount = 0


                    ' The base question is treated as multi-choice here; each answer ID is matched
                    ' against its Answers.
                    Dim oMCQuestion As MultiChoiceQuestion = oQuestion

                    If srData.IsEmptyElement = False Then
                        srData.Read()

                        While srData.NodeType <> XmlNodeType.EndElement OrElse srData.Name <> "answermap"
                            Select Case srData.Name
                                Case "answer"
                                    ' Each answer entry holds a base answer ID in ShowGUID form;
                                    ' its position among the entries is the versioned slot it
                                    ' fills.
                                    Dim sID As String = XMLMethods.ReadXMLString(srData)

                                    For iAnswerIndex As Integer = 0 To oMCQuestion.AnswerCount - 1
                                        If PublicMethods.ShowGUID(oMCQuestion.Answers(iAnswerIndex).ID) = sID Then
                                            ' For example, entries naming base answers 2 and then
                                            ' 0 set slot 0 to 2 and slot 1 to 0, and slots 2
                                            ' through 9 stay unchanged.
                                            intAnswerIndex(iVersionedQuestionCount) = iAnswerIndex
                                            Exit For
                                        End If
                                    Next iAnswerIndex
                                    ' The slot advances even when no ID matched, leaving that slot
                                    ' at its identity value. The array has ten slots, so an
                                    ' eleventh entry would index out of range.
                                    iVersionedQuestionCount += 1

                                Case Else
                                    XMLMethods.DestroyUnknownNode(srData)
                            End Select

                            XMLMethods.EatWhiteSpace(srData)
                        End While
                        ' Applies the full ten-slot map to the versioned multi-choice question.
                        oVersionedMCQuestion.MapAnswers(intAnswerIndex)
                    End If
                    ' Steps past the answermap end tag, or past the element itself when it is
                    ' empty.
                    srData.Read()

                Case Else
                    XMLMethods.DestroyUnknownNode(srData)
            End Select

            XMLMethods.EatWhiteSpace(srData)
        End While

        ' Moves past the closing question tag.
        srData.Read()
    End Sub

    Private Sub LoadQuestionList(ByVal srData As System.Xml.XmlReader)
        'PRE_v3.2:  <questions><question/><question/></questions>
        'POST_v3.2: <questions><question version="x"><question/></question><question version="y"><question/></question>...</questions>
        'Until all v3.1 files are adjusted, this will have to read both
        If srData.IsEmptyElement = False Then
            ' An empty "questions" element skips straight to the final Read, leaving the version
            ' without questions.
            srData.Read()
            While srData.NodeType <> XmlNodeType.EndElement OrElse srData.Name <> "questions"
                Select Case srData.Name
                    Case "question"
                        ' Each "question" child is handled by LoadQuestion, which consumes it
                        ' through its end tag.
                        LoadQuestion(srData)

                    Case Else
                        'load failsafe
                        XMLMethods.DestroyUnknownNode(srData)
                End Select

                XMLMethods.EatWhiteSpace(srData)
            End While
        End If

        ' Moves past the end tag, or past the empty element.
        srData.Read()

    End Sub

    Public Sub Save(ByRef xWriter As System.Xml.XmlWriter)
        ' Writes the version element with a code node and then the questions, the layout Load
        ' reads.
        xWriter.WriteStartElement("version")
        XMLMethods.SimpleNode(xWriter, "code", _Code)
        SaveQuestions(xWriter)
        xWriter.WriteEndElement()
    End Sub

    Private Sub SaveQuestions(ByRef xWriter As System.Xml.XmlWriter)
        xWriter.WriteStartElement("questions")
        For Each oQuestion As TTVersionedQuestion In oQuestions
            ' Each versioned question writes its own element in the current list order, so
            ' reordering and shuffling persist.
            oQuestion.Save(xWriter)
        Next
        xWriter.WriteEndElement()

    End Sub

    '------------------------
    'ITTQUESTIONLIST METHODS
    '------------------------

    Public ReadOnly Property HasResponses As Boolean Implements ITTQuestionList.HasResponses
        Get
            ' This is session-wide, so a response to any version blocks Randomize for this one.
            Return _Session.HasResponses
        End Get

    End Property

    Public ReadOnly Property QuestionListType() As ITTQuestionList.eQuestionListType Implements ITTQuestionList.QuestionListType
        Get
            Return ITTQuestionList.eQuestionListType.Version
        End Get
    End Property

    Private ReadOnly Property GenericQuestions() As IEnumerable(Of ITTQuestion) Implements ITTQuestionList.Questions
        Get
            ' Exposes the same list through the interface, typed as ITTQuestion.
            Return Questions
        End Get
    End Property

    Private ReadOnly Property GenericQuestion(ByVal Index As Integer) As ITTQuestion Implements ITTQuestionList.Question
        Get
            Return Questions(Index)
        End Get
    End Property

    Private ReadOnly Property GenericQuestion(ByVal Key As String) As ITTQuestion Implements ITTQuestionList.Question
        Get
            For iQuestionIndex As Integer = 0 To oQuestions.Count - 1
                ' Matches by Key and returns the first hit.
                If oQuestions(iQuestionIndex).Key = Key Then Return oQuestions(iQuestionIndex)
            Next iQuestionIndex
            Return Nothing
        End Get
    End Property


    Friend Function ContainsQuestion(ByVal oQuestion As ITTQuestion) As Boolean

        For iQuestionIndex = 0 To oQuestions.Count - 1
            ' Compares by Key, not by reference.
            If oQuestions(iQuestionIndex).Key = oQuestion.Key Then Return True
        Next iQuestionIndex

        Return False

    End Function

    Private Function ITTQuestionList_ContainsQuestion(oQuestion As ITTQuestion) As Boolean Implements ITTQuestionList.ContainsQuestion
        Return ContainsQuestion(oQuestion)
    End Function

    '==============================================================================
    Friend Sub New(ByVal oSession As TTSession)
        _Session = oSession
    End Sub

    Public Sub MakeDirty() Implements ITTQuestionList.MakeDirty
        _Session.MakeDirty()
    End Sub


    Public Function IndexOf(ByVal oQuestion As TTQuestion) As Integer
        For iTQuestionIndex As Integer = 0 To oQuestions.Count - 1
            ' Returns the position of the first Key match, or -1 when none matches.
            If oQuestions(iTQuestionIndex).Key = oQuestion.Key Then Return iTQuestionIndex
        Next iTQuestionIndex

        Return -1
    End Function


    Public Sub MoveQuestion(ByVal OriginalIndex As Integer, ByVal NewIndex As Integer) Implements ITTQuestionList.MoveQuestion
        ' Invalid or equal indexes leave the list unchanged.
        If OriginalIndex < 0 Then Exit Sub
        If OriginalIndex >= oQuestions.Count Then Exit Sub
        If NewIndex < 0 Then Exit Sub
        If NewIndex = OriginalIndex Then Exit Sub

        Dim oQuestion As TTVersionedQuestion
        ' NewIndex is read in the original indexing. Any NewIndex from the last position on
        ' appends: with [A,B,C,D], Move(0,3) gives [B,C,D,A].
        If NewIndex >= oQuestions.Count - 1 Then
            oQuestion = oQuestions(OriginalIndex)
            oQuestions.RemoveAt(OriginalIndex)
            oQuestions.Add(oQuestion)
        Else
            oQuestion = oQuestions(OriginalIndex)
            oQuestions.RemoveAt(OriginalIndex)
            If NewIndex >= OriginalIndex Then
                ' The removal shifted later items down by one: with [A,B,C,D], Move(0,2) removes A
                ' and inserts at 1, giving [B,A,C,D].
                oQuestions.Insert(NewIndex - 1, oQuestion)
            Else
                ' Moving toward the front needs no shift: with [A,B,C,D], Move(3,1) gives
                ' [A,D,B,C].
                oQuestions.Insert(NewIndex, oQuestion)
            End If
        End If
    End Sub

    Public Function Randomize(ByVal bQuestions As Boolean, bAnswers As Boolean) As Boolean
        ' The function returns True unless responses exist; in that case it returns False and
        ' changes nothing.
        Randomize = True
        Dim Rnd As New Random
        If HasResponses Then Return False

        Dim oShuffled As New List(Of TTVersionedQuestion)
        Dim iQuestion As Integer
        If bQuestions Then
            ' Repeatedly moves a randomly chosen remaining question to the new list, so each
            ' ordering is equally likely. The old list is emptied, including for anyone holding a
            ' reference from Questions.
            Do While oQuestions.Count > 0
                iQuestion = Rnd.Next(oQuestions.Count)
                oShuffled.Add(oQuestions(iQuestion))
                oQuestions.RemoveAt(iQuestion)
            Loop
            oQuestions = oShuffled
        End If

        If bAnswers Then
            'THERE IS NO ? ANSWER FOR MultiChoice so we need to restrict randomization to TRUE MULTI Choices
            For iQuestionIndex As Integer = 0 To oQuestions.Count - 1
                If oQuestions(iQuestionIndex).Base.BaseQuestionType = eQuestionType.SingleResponse Then
                    ' The cast relies on AddQuestion having created a multi-choice wrapper for
                    ' SingleResponse questions.
                    Dim oMCQuestion As TTVersionedMultiChoiceQuestion = CType(oQuestions(iQuestionIndex), TTVersionedMultiChoiceQuestion)
                    Dim oAnswers As New List(Of TTAnswer)
                    Dim iAnswer As Integer
                    ' True/false questions keep their answer order; the others are shuffled with
                    ' the same draw-and-remove method.
                    If Not (oMCQuestion.MCBase.TrueFalse) Then
                        'only randomize single or multiresponse questions
                        Do While oMCQuestion.oAnswers.Count > 0
                            iAnswer = Rnd.Next(oMCQuestion.oAnswers.Count)
                            oAnswers.Add(oMCQuestion.oAnswers(iAnswer))
                            oMCQuestion.oAnswers.RemoveAt(iAnswer)
                        Loop
                        ' Replaces the answer list with the shuffled copy.
                        oMCQuestion.oAnswers = oAnswers
                    End If

                End If
            Next iQuestionIndex
        End If
    End Function


    Public Function BuildDemographics() As List(Of TTDemographic) Implements ITTQuestionList.BuildDemographics
        Dim vecReturn As New List(Of TTDemographic)
        ' Participant-list demographics come first, then question-based ones, and the returned
        ' list keeps that order.
        GetDemographicsFromParticipantList(vecReturn)
        GetDemographicsFromQuestions(vecReturn)
        Return vecReturn
    End Function
    Private Sub GetDemographicsFromParticipantList(ByRef oList As List(Of TTDemographic))
        For Each oHead As TTParticipantHeader In BaseSession.ParticipantList.Headers
            ' Only headers flagged as a group become demographics, built from all session
            ' participants.
            If oHead.Group Then
                Dim bHead As TTDemographic = TTDemographic.MakeDemographic(BaseSession.ParticipantList.Participants, oHead)
                bHead.DisplayName = bHead.Name & " (Participant List)"
                oList.Add(bHead)
            End If
        Next
    End Sub
    Private Sub GetDemographicsFromQuestions(ByRef oList As List(Of TTDemographic))

        For iQuestionIndex As Integer = 0 To QuestionCount - 1
            Dim oQuestion As TTVersionedQuestion = oQuestions(iQuestionIndex)
            ' A question qualifies only if it has group assignment, is not anonymous, and is
            ' single or multi response.
            If oQuestion.Base.GroupAssignment AndAlso
               oQuestion.Base.Anonymous = False AndAlso
               (oQuestion.TPQuestionType = eQuestionType.SingleResponse OrElse
               oQuestion.TPQuestionType = eQuestionType.MultiResponse) Then

                Dim bHead As TTDemographic = TTDemographic.MakeDemographic(
                    BaseSession.ParticipantList.Participants, oQuestion.Base, False)
                ' The label uses the 1-based position in this version, so the third question
                ' becomes "Name (Question 3)", and reordering changes it.
                bHead.DisplayName = bHead.Name & " (Question " & CStr(iQuestionIndex + 1) & ")"
                oList.Add(bHead)
            End If
        Next iQuestionIndex
    End Sub
End Class
