Imports System.Collections.Generic

''' <summary>
''' Free-text question that is scored by comparing the whole response against a keyword list, and
''' whose results group identical response texts.
''' </summary>
Public Class ShortAnswerQuestion
    Inherits TTQuestion

    ''' <summary>
    ''' Kept trimmed, split on ";", and free of duplicates by AddKeyword; duplicates are found with
    ''' StrComp.
    ''' </summary>
    Friend oKeywords As New List(Of String)

    ''' <summary>
    ''' Controls both how results are grouped and whether keyword matching ignores case.
    ''' </summary>
    Public Property IsCaseSensitive As Boolean = False

#Region "Properties"
    ''' <summary>
    ''' Nonzero only when keyword matches are scored as Correct: the larger of the correct and
    ''' incorrect values, floored at 0; for example, Correct 5 and Incorrect -2 gives 5, and two
    ''' negative values give 0.
    ''' </summary>
    Public Overrides ReadOnly Property MaxPoints() As Double
        Get
            Select Case ScoringInfo.KeywordValueType
                Case eValueType.Correct
                    Dim dReturn As Double
                    dReturn = ScoringInfo.Correct
                    If dReturn < ScoringInfo.Incorrect Then dReturn = ScoringInfo.Incorrect
                    If dReturn < 0 Then Return 0
                    Return dReturn

                Case eValueType.NoValue
                    Return 0

                Case Else
                    Return 0

            End Select
        End Get
    End Property

    ''' <summary>
    ''' The device ID is passed through LTrimZeros before being used as the response key, and every
    ''' call is recorded with AddResponseEntry.
    ''' </summary>
    Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As Date) As TTResponse
        Asked = True
        DeviceID = PublicMethods.LTrimZeros(DeviceID)
        If oResponses.ContainsKey(DeviceID) Then
            ' For an existing responder, FirstResponseOnly rejects the new answer; otherwise
            ' non-empty text replaces the stored response and time, and empty text leaves both as
            ' they were.
            If FirstResponseOnly Then Return Nothing
            AddResponseEntry(DeviceID, Response, TimeStamp)
            If Response <> "" Then
                Dim oResponse As TTResponse = oResponses.Item(DeviceID)
                oResponse.Response = Response
                oResponse.Time = TimeStamp
                Return oResponse
            End If
            Return oResponses.Item(DeviceID)
        Else
            AddResponseEntry(DeviceID, Response, TimeStamp)
            If Parent._Responders.ContainsKey(DeviceID) = False Then
                AddResponder(DeviceID)
            End If
            Dim oResponse As New TTResponse
            oResponse.Responder = AddResponder(DeviceID)
            oResponse.Question = Me
            ' Only a brand-new response is trimmed; replacement text above is stored as given.
            oResponse.Response = Trim(Response)
            ' Links the response into the responder's own map under this question's key, replacing
            ' any earlier entry.
            If oResponse.Responder.oResponses.ContainsKey(Key) Then
                oResponse.Responder.oResponses.Item(Key) = oResponse
            Else
                oResponse.Responder.oResponses.Add(Key, oResponse)
            End If
            oResponse.Time = TimeStamp
            Me.oResponses.Add(DeviceID, oResponse)
            Return oResponse
        End If
    End Function


    ''' <summary>
    ''' Graded unless keyword matches carry no value.
    ''' </summary>
    Public Overrides ReadOnly Property IsGraded As Boolean
        Get
            Return (ScoringInfo.KeywordValueType <> eValueType.NoValue)
        End Get
    End Property

#End Region

#Region "XML"

#Region "Saving"
    Public Overrides Sub Save(ByRef xWriter As System.Xml.XmlWriter, Optional ByVal bQuestionList As Boolean = False)
        xWriter.WriteStartElement("shortanswer")

        SaveChildren(xWriter, bQuestionList)

        If oFiles.Count > 0 Then SaveFiles(xWriter, oFiles)

        If Standards.Count > 0 Then SaveStandards(xWriter)

        XMLMethods.SimpleNode(xWriter, "correctvalue", CStr(oScoringInfo.Correct))
        XMLMethods.SimpleNode(xWriter, "incorrectvalue", CStr(oScoringInfo.Incorrect))
        XMLMethods.ConditionalNode(xWriter, "correctanswerindicator", UseCorrectAnswerIndicator)
        XMLMethods.ConditionalNode(xWriter, "speedscoring", oScoringInfo.SpeedScoring)
        ' The value type is written as its integer and read back by Load with CType.
        XMLMethods.SimpleNode(xWriter, "keywordvaluetype", CStr(CInt(oScoringInfo.KeywordValueType)))
        XMLMethods.ConditionalNode(xWriter, "casesensitive", _IsCaseSensitive)

        ' The keywords container is written only when there is at least one keyword.
        If oKeywords.Count > 0 Then
            xWriter.WriteStartElement("keywords")
            For Each sKeyword As String In oKeywords
                XMLMethods.SimpleNode(xWriter, "keyword", sKeyword)
            Next
            xWriter.WriteEndElement()
        End If


        If Not bQuestionList Then
            SaveResponses(xWriter)

            'People who have answered the question
            SaveResponseHistory(xWriter)

            SaveWager(xWriter)
        End If

        xWriter.WriteEndElement()
    End Sub
#End Region

#Region "Loading"
    ''' <summary>
    ''' Each keyword goes through AddKeyword, so loaded text is split on ";", trimmed and
    ''' deduplicated the same way as keywords added in code.
    ''' </summary>
    Protected Sub LoadKeywords(ByVal srData As System.Xml.XmlReader)
        srData.Read()
        XMLMethods.EatWhiteSpace(srData)
        Do Until srData.NodeType = System.Xml.XmlNodeType.EndElement AndAlso srData.Name = "keywords"
            Select Case srData.Name
                Case "keyword"
                    Me.AddKeyword(XMLMethods.ReadXMLString(srData))
                Case Else
                    XMLMethods.DestroyUnknownNode(srData)
            End Select
            XMLMethods.EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    ''' <summary>
    ''' Handles the three short-answer elements here and passes every other element to the base
    ''' LoadChild.
    ''' </summary>
    Public Overrides Sub Load(ByVal srData As System.Xml.XmlReader)
        srData.Read()
        Do Until srData.NodeType = Xml.XmlNodeType.EndElement OrElse srData.Name = "shortanswer"
            Select Case srData.Name
                Case "keywordvaluetype"
                    ScoringInfo.KeywordValueType = CType(XMLMethods.ReadXMLInteger(srData), eValueType)

                Case "casesensitive"
                    _IsCaseSensitive = XMLMethods.ReadXMLBoolean(srData)

                Case "keywords"
                    LoadKeywords(srData)

                Case Else
                    Call MyBase.LoadChild(srData)

            End Select
            XMLMethods.EatWhiteSpace(srData)
        Loop
        srData.Read()    'Absorbs the End Element
    End Sub
#End Region
#End Region

#Region "Question Types"
    Public Overrides ReadOnly Property TPQuestionType() As eQuestionType
        Get
            Return eQuestionType.ShortAnswer
        End Get
    End Property

    Public Overrides ReadOnly Property BaseQuestionType() As eQuestionType
        Get
            Return eQuestionType.ShortAnswer
        End Get
    End Property

    Public Sub New(ByVal oParent As TTSession)
        MyBase.New(oParent)
    End Sub
#End Region

    ''' <summary>
    ''' Matches by substring, not whole text, using String.Contains; responses whose responder
    ''' yields no participant are left out.
    ''' </summary>
    Public Function GetResponderList(ByVal Response As String) As List(Of TTParticipant)
        Dim oReturn As New List(Of TTParticipant)
        Dim oParticipant As TTParticipant
        For Each oEntry As TTResponse In oResponses.Values
            If oEntry.Response.Contains(Response) Then
                oParticipant = oEntry.Responder.Participant()
                If oParticipant IsNot Nothing Then oReturn.Add(oParticipant)
            End If
        Next
        Return oReturn
    End Function

    ''' <summary>
    ''' Groups responses by text, uppercased when not case sensitive; for example, "cat" and "Cat"
    ''' with weight 1 each become one result "CAT" with count 2, and the SortedList returns the
    ''' groups in key order.
    ''' </summary>
    Public Overrides Function GetResults() As TTResults
        Dim slResults As New SortedList(Of String, TTResult)
        Dim iIndex As Integer = 1
        Dim dResponses As Double = 0
        Dim oResponse As TTResponse
        Dim oResult As TTResult
        Dim oResults As New TTResults
        oResults.Title = Text
        Dim sResponse As String = ""
        For Each oResponse In Responses
            If IsCaseSensitive Then
                sResponse = oResponse.Response
            Else
                sResponse = UCase(oResponse.Response)
            End If
            If slResults.ContainsKey(sResponse) = False Then
                oResult = New TTResult(sResponse)
                oResult.Key = sResponse
                slResults.Add(sResponse, oResult)

                ' Each group takes its value type from the first response that created it.
                oResult.ValueType = oResponse.State
            End If
            slResults.Item(sResponse).Count += oResponse.VotingWeight
            dResponses += oResponse.VotingWeight
            ' TotalCorrect adds 1 per correct response, whereas Count and Responses add the voting
            ' weight.
            If oResponse.State = eValueType.Correct Then oResults.TotalCorrect += 1
        Next
        For Each oResult In slResults.Values
            oResults.AddResult(oResult.Key, oResult)
        Next
        ' The ";" separator is the one AddKeyword splits on, so this string can be passed back to
        ' AddKeyword to rebuild the list.
        oResults.CorrectValues = Join(oKeywords.ToArray, ";")
        oResults.Participants = Parent.ParticipantList().Count
        ' Responders and Responses are both the summed voting weight, truncated by CInt.
        oResults.Responders = CInt(dResponses)
        oResults.Responses = CInt(dResponses)
        oResults.IsCaseSensitive = Me.IsCaseSensitive
        Return oResults
    End Function

    ''' <summary>
    ''' Same grouping, limited to the listed participants that have a response to this question;
    ''' Participants still counts the whole session.
    ''' </summary>
    Public Overrides Function GetResults(ByVal oList As System.Collections.Generic.ICollection(Of TTParticipant)) As TTResults
        If oList Is Nothing Then Return GetResults()
        Dim slResults As New SortedList(Of String, TTResult)
        Dim iIndex As Integer = 1
        Dim dResponses As Double = 0
        Dim oParticipant As TTParticipant
        Dim oResponse As TTResponse
        Dim oResult As TTResult
        Dim oResults As New TTResults
        oResults.Title = Text
        Dim sResponse As String = ""
        For Each oParticipant In oList
            If oParticipant.Responses(Key) IsNot Nothing Then
                oResponse = oParticipant.Responses(Key)
                If IsCaseSensitive Then
                    sResponse = oResponse.Response
                Else
                    sResponse = UCase(oResponse.Response)
                End If
                If slResults.ContainsKey(sResponse) = False Then
                    oResult = New TTResult(sResponse)
                    oResult.Key = sResponse
                    slResults.Add(sResponse, oResult)
                    oResult.ValueType = oResponse.State
                End If
                slResults.Item(sResponse).Count += oResponse.VotingWeight
                dResponses += oResponse.VotingWeight
                If oResponse.State = eValueType.Correct Then oResults.TotalCorrect += 1
            End If
        Next

        For Each oResult In slResults.Values
            oResults.AddResult(oResult.Key, oResult)
        Next

        oResults.CorrectValues = Join(oKeywords.ToArray, ";")
        oResults.Participants = Parent.ParticipantList().Count
        oResults.Responders = CInt(dResponses)
        oResults.Responses = CInt(dResponses)
        oResults.IsCaseSensitive = Me.IsCaseSensitive
        Return oResults
    End Function

    ''' <summary>
    ''' Sets the response's state and points as a side effect and returns the points.
    ''' </summary>
    Friend Overrides Function InternalScore(ByVal Response As TTResponse) As Double
        ' With no keywords, every response simply receives the outcome named by KeywordValueType.
        If oKeywords.Count = 0 Then
            Select Case ScoringInfo.KeywordValueType
                Case eValueType.Correct
                    Response.State = eValueType.Correct
                    Response.dPoints = ScoringInfo.Correct

                Case eValueType.Incorrect
                    Response.State = eValueType.Incorrect
                    Response.dPoints = ScoringInfo.Incorrect

                Case eValueType.NoValue
                    Response.State = eValueType.NoValue
                    Response.dPoints = 0

                Case Else
                    Response.State = eValueType.NoValue
                    Response.dPoints = 0

            End Select
            Return Response.dPoints
        End If

        If ScoringInfo.KeywordValueType = eValueType.NoValue Then
            Response.State = eValueType.NoValue
            Response.dPoints = 0
            Return Response.dPoints
        Else
            For Each sKeyword As String In oKeywords
                ' The whole response must equal a keyword, ignoring case unless case sensitive;
                ' with keywords "blue" and "green", "Blue" is Correct when case is ignored, and
                ' "light blue" is Incorrect.
                If String.Compare(sKeyword, Response.Response, Not _IsCaseSensitive) = 0 Then
                    Response.State = eValueType.Correct
                    Response.dPoints = ScoringInfo.Correct
                    Return Response.Points
                End If
            Next
            Response.State = eValueType.Incorrect
            Response.dPoints = ScoringInfo.Incorrect
            Return Response.Points
        End If

    End Function

    Public ReadOnly Property Keywords() As IEnumerable(Of String)
        Get
            Return oKeywords
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for an index outside the list instead of throwing.
    ''' </summary>
    Public ReadOnly Property Keywords(ByVal Index As Integer) As String
        Get
            If Index < 0 OrElse Index >= oKeywords.Count Then Return Nothing
            Return oKeywords.Item(Index)
        End Get
    End Property

    Public ReadOnly Property KeywordCount() As Integer
        Get
            Return oKeywords.Count
        End Get
    End Property

    ''' <summary>
    ''' Null or blank input is ignored; text containing ";" is split and each part is added
    ''' recursively, so "a; b;a" adds "a" and "b".
    ''' </summary>
    Public Sub AddKeyword(ByVal sKeyword As String)
        If sKeyword Is Nothing OrElse Trim(sKeyword) = "" Then Return
        Dim i As Integer
        If sKeyword.Contains(";") Then
            Dim saParts() As String = Split(sKeyword, ";")
            For Each sKeyword In saParts
                Call AddKeyword(sKeyword)
            Next
        Else
            sKeyword = Trim(sKeyword)
            For i = 0 To oKeywords.Count - 1
                If StrComp(oKeywords.Item(i), sKeyword) = 0 Then Return
            Next
            oKeywords.Add(sKeyword)
        End If
    End Sub

    ''' <summary>
    ''' RemoveAt throws ArgumentOutOfRangeException for a bad index, unlike the Keywords(Index)
    ''' getter.
    ''' </summary>
    Public Sub RemoveKeyword(ByVal Index As Integer)
        oKeywords.RemoveAt(Index)
    End Sub

    Public Sub ClearKeywords()
        oKeywords.Clear()
    End Sub

    ''' <summary>
    ''' Replaces the whole list, then raises a Keywords change notification once at the end.
    ''' </summary>
    Public Sub SetKeywords(ByVal saKeywords() As String)
        oKeywords.Clear()
        If saKeywords IsNot Nothing Then
            For Each sKeyword As String In saKeywords
                AddKeyword(sKeyword)
            Next
        End If
        NotifyPropertyChanged("Keywords")
    End Sub

    ''' <summary>
    ''' Adds up the counts of the results whose names equal each keyword, using the results passed
    ''' in.
    ''' </summary>
    Public Function GetMatchCount(ByVal results As TTResults) As Integer
        Dim iReturn As Integer = 0
        For Each sKeyword As String In Keywords
            iReturn += results.ResultByName(sKeyword).Count
        Next
        Return iReturn
    End Function
End Class
