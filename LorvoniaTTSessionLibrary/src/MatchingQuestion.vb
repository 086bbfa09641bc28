Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml

''' <summary>
''' A multiple choice question that allows answers to be given if correctly matched to another list of answers
''' </summary>
''' <remarks></remarks>
Public Class MatchingQuestion
    Inherits MultiChoiceQuestion

    ''' <summary>
    ''' Default text on a new match
    ''' </summary>
    ''' <remarks></remarks>
    Protected Shared kEmptyMatchText As String = "Enter match text..."

    ''' <summary>
    ''' A list of matches and their answer.
    ''' </summary>
    ''' <remarks></remarks>
    Private oMatches As List(Of MatchAnswer)

    ''' <summary>
    ''' Thread lock object
    ''' </summary>
    ''' <remarks></remarks>
    Private oResponseLock As New Semaphore(1, 1)


#Region "Properties"

    Public ReadOnly Property EmptyMatchText As String
        Get
            Return kEmptyMatchText
        End Get
    End Property

    ''' <summary>
    ''' Maximum number of characters that can be entered
    ''' </summary>
    ''' <value>An integer</value>
    ''' <returns>An integer</returns>
    ''' <remarks>
    ''' The default value is equal to the number of answers.
    ''' Accepts values from 1 to the number of answers (inclusive).
    ''' </remarks>
    Public Overrides Property ResponseLimit() As Integer
        Get
            Return MyBase.ResponseLimit
        End Get
        Set(ByVal value As Integer)

            ' Add Matches until we have enough
            If oMatches Is Nothing Then
                ' This is the only place in this class where the match list is created, so the
                ' members that read oMatches need ResponseLimit to have been set first.
                oMatches = New List(Of MatchAnswer)()
            End If

            ' Keeps oMatches.Count equal to the limit. New matches get the placeholder text
            ' and no answer. Extra ones are removed from the end, so the remaining matches
            ' keep their positions.
            Do While oMatches.Count < value
                oMatches.Add(New MatchAnswer(Me, kEmptyMatchText))
            Loop

            ' Remove extra matches
            Do While oMatches.Count > value
                oMatches.RemoveAt(oMatches.Count - 1)
            Loop

            ' Call the base class to set the Response Limit
            MyBase.ResponseLimit = value


        End Set
    End Property

#End Region

#Region "Load"

    Public Sub New(ByVal oParent As TTSession)
        MyBase.New(oParent)
    End Sub

    Protected Overloads Overrides Function LoadChild(ByVal srData As XmlReader) As Boolean

        Select Case srData.Name

            ' Only "matches" is handled here; every other element goes to the base class, and
            ' the result is True either way.
            Case "matches"
                LoadMatches(srData)

            Case Else
                'Any unknown node will go to the base class
                MyBase.LoadChild(srData)

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Load a Matching Question from and XML file
    ''' </summary>
    ''' <param name="srData"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Load(ByVal srData As XmlReader)

        ' Skips the <matching> start tag and reads children until </matching>. It then
        ' consumes that end tag, leaving the reader after the question.
        srData.Read() ' Advance to the next node
        Do Until (srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "matching")
            LoadChild(srData)
            EatWhiteSpace(srData)
        Loop

        srData.Read()

    End Sub

#End Region

#Region "Match related Methods"

    ''' <summary>
    ''' An array of answers that a responder can choose from
    ''' </summary>
    ''' <value>An answer</value>
    ''' <returns>An answer</returns>
    ''' <remarks>
    ''' Includes basic error bounds-checking.
    ''' Returns Nothing when tringing to access an index out of bounds.
    ''' </remarks>
    Default Public ReadOnly Property Match(ByVal Index As Integer) As MatchAnswer
        Get
            ' An out-of-range index gives Nothing rather than throwing.
            If (Index < 0 OrElse Index >= oMatches.Count) Then
                Return Nothing
            End If

            Return oMatches(Index)
        End Get
    End Property

    ''' <summary>
    ''' Get the list of matches
    ''' </summary>
    Friend ReadOnly Property Matches() As IEnumerable(Of MatchAnswer)
        Get
            Return oMatches
        End Get
    End Property

    ''' <summary>
    ''' Number of Matches
    ''' </summary>
    Public ReadOnly Property MatchCount() As Integer
        Get
            Return oMatches.Count
        End Get
    End Property

    ''' <summary>
    ''' Sets a match at a given index.
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <param name="sText">The text of the answer.</param>
    ''' <param name="sHTML">The html of the answer. "" if you do not want to specify the html.</param>
    ''' <param name="oAnswer">The correct answer to the match</param>
    ''' <returns>Returns False in the event of an error. Index out of bounds, etc....</returns>
    ''' <remarks></remarks>
    Public Function SetMatch(ByVal Index As Integer, ByVal sText As String, ByVal sHTML As String, ByVal oAnswer As TTAnswer) As Boolean

        If (Index < 0 OrElse Index >= oMatches.Count) Then
            Return False
        End If

        oMatches(Index).Text = sText
        oMatches(Index).HTML = sHTML
        oMatches(Index).Answer = oAnswer

        Return True

    End Function

    ''' <summary>
    ''' Deletes a Match at a given index and returns true on success. 
    ''' Returns false on failure (Index out of bounds)
    ''' </summary>
    ''' <param name="Index"></param>
    Public Function DeleteMatch(ByVal Index As Integer) As Boolean

        ' A question keeps at least two matches; deleting from a list of two or fewer is
        ' refused.
        If oMatches.Count <= 2 OrElse Index < 0 OrElse Index >= oMatches.Count Then
            Return False
        End If

        oMatches.RemoveAt(Index)
        ' The base property is set directly so the limit follows the shortened list without
        ' the override adding or removing matches again.
        MyBase.ResponseLimit = oMatches.Count

        Return True

    End Function

    ''' <summary>
    ''' Clears out the matches when matching is chosen while having an existing question
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearMatches()

        ' ResponseLimit is not changed here, so MatchCount and ResponseLimit differ until
        ' ResponseLimit is set again, which refills the list with placeholder matches.
        oMatches.Clear()
    End Sub

    ''' <summary>
    ''' Sets \ returns the point values to be recieved for correct and incorrect answers.
    ''' NOTE: Negative point values must be entered using negatives
    ''' </summary>
    ''' <value>A Double</value>
    ''' <returns> A Double</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property MaxPoints() As Double
        Get

            Dim dReturn As Double = 0

            ' In all-or-nothing scoring the maximum is the larger of Correct and Incorrect,
            ' never below 0. Example: Correct 5 and Incorrect -2 give 5; Correct -1 and
            ' Incorrect -3 give 0.
            If (AllOrNothingScoring) Then

                ' In all or nothing scoring, the max is the correct value.  Unless it is less than 0
                dReturn = IIf(ScoringInfo.Correct > ScoringInfo.Incorrect, ScoringInfo.Correct, ScoringInfo.Incorrect)

                Return CDbl(IIf(dReturn > 0, dReturn, 0))

            Else

                ' Per-match scoring adds, for each match, the better of its own Score and the
                ' question's Incorrect value, then floors the total at 0. Example: match
                ' scores 2 and 2, an override of -1, and Incorrect 0 give 2 + 2 + 0 = 4.
                For Each oMatch As MatchAnswer In oMatches
                    dReturn += IIf(oMatch.Score > oScoringInfo.Incorrect, oMatch.Score, oScoringInfo.Incorrect)
                Next

                Return CDbl(IIf(dReturn > 0, dReturn, 0))

            End If

        End Get
    End Property

    Public Overrides ReadOnly Property TPQuestionType As eQuestionType
        Get
            Return eQuestionType.Matching
        End Get
    End Property

#End Region

#Region "Add Response Functionality"

    ''' <summary>
    ''' Checks to see if a response is valid(I.E. a valid digit) and then adds that response.
    ''' </summary>
    ''' <param name="DeviceID">The deviceID of the responder.</param>
    ''' <param name="Response">The response message.</param>
    ''' <param name="TimeStamp">The DateTime the response was uploaded</param>
    ''' <returns>Returns the TPResponse of the newly added response</returns>
    ''' <remarks></remarks>
    Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As DateTime) As TTResponse

        ' Asked is set before any checks, so even a Nothing or invalid response marks the
        ' question as asked.
        Asked = True ' Our question was asked

        Static bAddResponseThreadRuning As Boolean = False

        If (Not bAddResponseThreadRuning) Then
            bAddResponseThreadRuning = True
        End If

        ' Makes sure that there are no leading 0's on the deviceID that is being passed in.
        DeviceID = PublicMethods.LTrimZeros(DeviceID)

        ' Wait for all other responses to be processed
        oResponseLock.WaitOne()

        ' Add the entry into the raw response table
        AddResponseEntry(DeviceID, Response, TimeStamp)

        ' Go with the basic algorithm, loop through the responses

        Try

            Dim counter As Integer
            Dim oExistingResponse As TTResponse
            Dim sResponse As String = ""

            ' A Nothing response blanks any stored answer for the device but keeps its entry
            ' and updates its time.
            If Response Is Nothing Then

                ' Invalid response length, do some clean up and return null
                If oResponses.ContainsKey(DeviceID) Then        ' See if the device has a previous response
                    oExistingResponse = oResponses(DeviceID)   ' If it does, clear it
                    oExistingResponse.Response = ""
                    oExistingResponse.Time = TimeStamp
                End If

                Return Nothing

            End If

            ' Every character must be in Valid. The first one that is not hands the whole
            ' response to DealWithInvalid, so nothing from it is stored here.
            For counter = 0 To Response.Length - 1                             ' Loop through the msg and make sure they are all valid digits

                'Check if this character will be accepted: either it's a valid digit 0-9, A-Z, a-z, dash (-) or a space( )
                If (Valid.Contains(Response.Chars(counter))) Then
                    sResponse += Response.Chars(counter)
                Else
                    'If invalid response, this function takes care of the invalid file and returns a valid response if resubmission is allowed
                    Return DealWithInvalid(DeviceID, Response, TimeStamp)
                End If
            Next

            ' An empty response returns without touching any answer already stored for the
            ' device.
            If (sResponse = "") Then

                Return Nothing

            End If

            If (oResponses.ContainsKey(DeviceID)) Then
                oExistingResponse = oResponses(DeviceID)
            Else

                ' If the Responder object does not exist for this device, create it
                ' NOTE: This function actually Adds or Gets the Responder Entry
                If (Not Parent._Responders.ContainsKey(DeviceID)) Then
                    AddResponder(DeviceID)
                End If

                oExistingResponse = New TTResponse
                oExistingResponse.Responder = AddResponder(DeviceID)
                oExistingResponse.Question = Me
                oExistingResponse.Response = ""

                ' The same TTResponse object goes into this question's table and into the
                ' responder's table under this question's Key, so both see later updates.
                oResponses.Add(DeviceID, oExistingResponse)
                ' Any existing entry for this Key on the responder is replaced so that it
                ' points at the new response object.
                If (oExistingResponse.Responder.oResponses.ContainsKey(Key)) Then
                    oExistingResponse.Responder.oResponses(Key) = oExistingResponse
                Else
                    oExistingResponse.Responder.oResponses.Add(Key, oExistingResponse)
                End If

            End If

            ' Set the response to the most recent values
            oExistingResponse.Response = Right(oExistingResponse.Response & sResponse, ResponseLimit)	' get the last response
            oExistingResponse.Time = TimeStamp

            Return oExistingResponse

        Catch ex As Exception

        Finally
            oResponseLock.Release()
            bAddResponseThreadRuning = False


        End Try

        ' Reached only when an exception was caught above.
        Return Nothing


    End Function

#End Region

#Region "Score"

    ''' <summary>
    ''' Scores a Multi-Choice/Matching Question response and sets the responses score, response and several other properites.
    ''' </summary>
    ''' <param name="Response">The TTresponse that is being scored</param>
    ''' <returns>The points of the response. Also sets many of the response variables (dpoints, correct, incorrect, and most importantaly state)</returns>
    ''' <remarks></remarks>
    Friend Overrides Function InternalScore(ByVal Response As TTResponse) As Double

        Dim cResp As Char
        Dim dScore As Double = 0
        Dim nAnswerChoice As Integer
        Dim nMatchAnswer As Integer = 0
        Dim nGood As Integer = 0
        Dim eState As eValueType = eValueType.NoValue

        For Each cResp In Response.Response

            ' Value of the choice

            ' Check bounds -- if out of bounds, return 0 points
            ' First make sure that the "bullet" given by the repsponder is within our range of bullets
            ' This is similar to the same check in the multiple choice question.

            ' Also see if the matching answer is right, and if so , add it to the number of good matches, and redirect to
            ' currect answer.
            nAnswerChoice = Asc(cResp) - 48

            ' Normalize to the 0 based numbering systems
            If (BulletStyle <> eBulletStyle.Zero) Then
                ' In the one-based bullet styles, key '1' is the first answer and key '0'
                ' wraps to index 9, the tenth answer. In eBulletStyle.Zero the key value is
                ' used as it is.
                nAnswerChoice -= 1
                If (nAnswerChoice = -1) Then
                    nAnswerChoice = 9
                End If
            End If

            ' Check whether the AnswerChoice is out of bounds
            ' We must redirect the incoming Charcter Code so that we are working with the NORMALIZED form

            If ((nAnswerChoice < 0) OrElse (nAnswerChoice > oAnswers.Count - 1)) Then
                Response.Invalid = True
                Response.dPoints = 0
                Response.State = eValueType.NoValue
                Return 0
            End If

            ' Now check the current matching answer against the answer choice
            If (nMatchAnswer >= oMatches.Count) Then

                Response.Invalid = True
                Response.dPoints = 0
                Response.State = eValueType.NoValue
                Return 0

            ElseIf (oMatches(nMatchAnswer).Answer Is oAnswers(nAnswerChoice)) Then

                ' Good Answer
                nGood += 1
                dScore += oMatches(nMatchAnswer).Score

                ' The state becomes Correct only while nothing has been marked yet. Once any
                ' match is wrong it stays Incorrect, which is what all-or-nothing scoring
                ' relies on.
                If (eState = eValueType.NoValue) Then
                    eState = eValueType.Correct
                End If

            Else
                ' Incorrect match
                eState = eValueType.Incorrect
                dScore += oScoringInfo.Incorrect

            End If

            nMatchAnswer += 1
        Next

        ' Add in any more matches that were not filled in by their responders
        Do While nMatchAnswer < oMatches.Count
            eState = eValueType.Incorrect
            dScore += oScoringInfo.Incorrect
            nMatchAnswer += 1
        Loop

        ' Set the score, and state and the valid matches
        ' In AllOrNothingScoring, any wrong choice is wrong EVEN if all possible correct matches have been found

        If (AllOrNothingScoring) Then
            If (eState = eValueType.Correct) Then
                Response.dPoints = oScoringInfo.Correct
            ElseIf (eState = eValueType.Incorrect) Then
                Response.dPoints = oScoringInfo.Incorrect
            End If
        Else
            Response.dPoints = dScore
        End If

        Response.State = eState
        Response.GoodMatches = nGood

        Return Response.dPoints

    End Function

    ''' <summary>
    ''' Gets the results of a matching question
    ''' </summary>
    ''' <returns>Multi-choice question results</returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetMultipleResults() As TTResults

        Dim counter As Integer
        Dim counter2 As Integer
        Dim nResponses As Integer = 0
        Dim dResponders As Double = 0
        Dim oResponse As TTResponse
        Dim oResults As New TTResults
        Dim c As Char

        ' Set the title
        oResults.Title = Text

        ' Add all the result types
        For counter = 0 To ResponseLimit - 1
            ' There is one result per match, in match order. The tally below adds to result n
            ' when character n picks the correct answer for match n, so each count is the
            ' number of correct matches at that position.
            oResults.AddResult(Me.Match(counter).Text, New TTResult(Match(counter).Text))
        Next

        ' Tally them up
        For Each oResponse In oResponses.Values
            counter2 = 0
            If (Not oResponse Is Nothing) Then

                For Each c In oResponse.Response

                    'Check to see if the response that is currently being tallied matches with the answer
                    counter = Asc(c) - 48

                    ' Normalize to the 0 based numbering systems
                    If (BulletStyle <> eBulletStyle.Zero) Then
                        counter -= 1
                        If (counter = -1) Then
                            counter = 9
                        End If
                    End If

                    ' Characters past the last match, or naming an answer index below zero or at
                    ' or beyond the answer count, are not tallied. Scoring, by contrast, voids the whole
                    ' response.
                    If ((counter2 < oMatches.Count) AndAlso counter >= 0 AndAlso counter < oAnswers.Count) Then

                        'This is the mutlichoice that is currently being tallied up
                        If (oMatches(counter2).Answer Is oAnswers(counter)) Then
                            oResults(counter2).Count += oResponse.VotingWeight
                        End If

                    End If

                    'This value will always be incremented even if the guess is not correct.  This allows the results to tell you the frequency
                    counter2 += 1
                Next

                ' Add in our total nubmer of responses
                dResponders += oResponse.VotingWeight ' Which = 1 unless we changed the voting weight
                ' Responses counts ResponseLimit slots per responder, whatever was typed.
                ' Example: two responders of weight 1 with a limit of 3 give 6.
                nResponses += oResponse.VotingWeight * ResponseLimit ' Which = response Limit * voting weight

            End If
        Next

        ' Participants is the whole session list here, but in the filtered overload it is the
        ' size of the list passed in.
        oResults.Participants = Parent.ParticipantList.Count()
        oResults.Responders = CInt(dResponders)
        oResults.Responses = nResponses

        Return oResults

    End Function

    ''' <summary>
    ''' Returns the group results of a multi-choice question.
    ''' </summary>
    ''' <returns>A TTResults object containing the group results.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetResults() As TTResults

        Return GetMultipleResults()

    End Function

    Public Overrides Function GetResults(ByVal oList As ICollection(Of TTParticipant)) As TTResults

        ' Without a list, the results cover every stored response.
        If (oList Is Nothing) Then
            Return GetResults()
        End If

        Dim counter As Integer
        Dim counter2 As Integer
        Dim nResponses As Integer = 0
        Dim dResponders As Double = 0
        Dim oResponse As TTResponse
        Dim oResults As New TTResults
        Dim c As Char
        Dim oParticipant As TTParticipant

        ' Set the title
        oResults.Title = Text

        ' Add all the result types
        ' NOTE: This will pre-set the result to 0 if they dropped
        ' NOTE: Also note that if two resultst resolve to the same text
        ' we will only have the results cast to the FIRST one returned by the iterator

        For counter = 0 To ResponseLimit - 1
            oResults.AddResult(Me.Match(counter).Text, New TTResult(Match(counter).Text))
        Next

        ' Tally them up
        For Each oParticipant In oList

            oResponse = oParticipant.Responses(Key)
            counter2 = 0

            ' A participant whose lookup gives Nothing adds nothing to the counts or to
            ' Responders, but is still counted in Participants.
            If (Not oResponse Is Nothing) Then

                For Each c In oResponse.Response

                    'Check to see if the response that is currently being tallied matches with the answer
                    counter = Asc(c) - 48

                    ' Normalize to the 0 based numbering systems
                    If (BulletStyle <> eBulletStyle.Zero) Then
                        counter -= 1
                        If (counter = -1) Then
                            counter = 9
                        End If
                    End If

                    If ((counter2 < oMatches.Count) AndAlso counter >= 0 AndAlso counter < oAnswers.Count) Then

                        'This is the mutlichoice that is currently being tallied up
                        If (oMatches(counter2).Answer Is oAnswers(counter)) Then
                            oResults(counter2).Count += oResponse.VotingWeight
                        End If

                    End If

                    'This value will always be incremented even if the guess is not correct.  This allows the results to tell you the frequency
                    counter2 += 1
                Next

                ' Add in our total nubmer of responses
                dResponders += oResponse.VotingWeight ' Which = 1 unless we changed the voting weight
                nResponses += oResponse.VotingWeight * ResponseLimit ' Which = response Limit * voting weight

            End If
        Next

        oResults.Participants = oList.Count
        oResults.Responders = CInt(dResponders)
        oResults.Responses = nResponses

        Return oResults

    End Function

#End Region

#Region "Exporting Results Helper Functions"


    Public Overrides ReadOnly Property IsGraded As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

#Region "Save"

    ''' <summary>
    ''' Save the list of matches to the work file
    ''' </summary>
    ''' <param name="xWriter"></param>
    ''' <remarks></remarks>
    Private Sub SaveMatches(ByRef xWriter As XmlWriter)

        xWriter.WriteStartElement("matches") ' <matches>

        Dim counter As Integer

        For counter = 0 To oMatches.Count() - 1 ' Saves a <match> node for each match that we have

            xWriter.WriteStartElement("match")

            SimpleNode(xWriter, "matchtext", oMatches(counter).Text) ' Saves the match text
            SimpleNode(xWriter, "matchhtml", oMatches(counter).HTML) ' Saves the match html

            If oMatches(counter).Answer Is Nothing Then ' if no answer give, set an answer and then save the node for that answer
                ' Saving assigns the first answer to any match that has none, so the match
                ' itself changes, not only the file.
                oMatches(counter).Answer = oAnswers(0)
                SimpleNode(xWriter, "answer", ShowGUID(oMatches(counter).Answer.ID))
            Else
                SimpleNode(xWriter, "answer", ShowGUID(oMatches(counter).Answer.ID)) ' If answer exists, save that node
            End If

            SimpleNode(xWriter, "valuetype", CInt(eValueType.Correct))

            If (oMatches(counter).IsOverriden) Then
                ' manualvalue is written only for overridden matches, and on load its presence
                ' is what sets the override.
                SimpleNode(xWriter, "manualvalue", oMatches(counter).Score)
            End If

            If (oMatches(counter).oFiles.Count > 0) Then
                SaveFiles(xWriter, oMatches(counter).oFiles)
            End If

            xWriter.WriteEndElement()

        Next

        xWriter.WriteEndElement()

    End Sub

    Private Sub LoadMatches(ByVal srData As XmlReader)

        Dim sText As String = ""
        Dim sHTML As String = ""
        Dim oAnswer As TTAnswer = Nothing
        Dim nCounter As Integer = 0
        Dim bManual As Boolean = False
        Dim dManualPoints As Double = 0
        Dim eMatchValueType As eValueType = eValueType.Correct
        Dim sGuid As String
        Dim counter As Integer
        Dim oFiles As List(Of String) = New List(Of String)()

        srData.Read() ' <matches>
        EatWhiteSpace(srData)

        Do Until (srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "matches")


            Select Case srData.Name

                Case "match"

                    ' The "match" case sees both the start tag and the end tag. Only the end
                    ' tag commits the collected values; the start tag is just read past.
                    If srData.NodeType = XmlNodeType.EndElement Then 'If we reach the end of the match, the match is set
                        ' A match with no answer element, or whose GUID matched none of the
                        ' loaded answers, falls back to the first answer, so at least one
                        ' answer must exist.
                        If oAnswer Is Nothing Then 'If the match has no answer, set it to default
                            oAnswer = oAnswers(0)
                        End If

                        ' SetMatch only fills existing slots, so matches beyond the current
                        ' list size are read and then dropped, while nCounter still advances.
                        If (SetMatch(nCounter, sText, sHTML, oAnswer)) Then 'Change the Match "sText" to the text from the XML file and After changing a match the counter iterates

                            If (bManual) Then

                                Match(nCounter).SetOverride(dManualPoints)
                            End If
                            ' The list built for this match is handed over by reference. A new
                            ' list is created below so the next match does not share it.
                            Match(nCounter).oFiles = oFiles
                        End If

                        oFiles = New List(Of String)()
                        oAnswer = Nothing

                        sText = ""
                        sHTML = ""
                        eMatchValueType = eValueType.Correct
                        bManual = False
                        dManualPoints = 0
                        nCounter += 1
                    End If

                    srData.Read()

                Case "matchtext"
                    sText = XMLUnEscape(ReadXMLString(srData))

                Case "matchhtml"
                    sHTML = XMLUnEscape(ReadXMLString(srData))

                Case "valuetype"
                    eMatchValueType = CType(ReadXMLInteger(srData), eValueType) 'This value is not really used

                Case "manualvalue"
                    bManual = True
                    dManualPoints = ReadXMLDouble(srData)

                Case "answer"

                    sGuid = XMLUnEscape(ReadXMLString(srData))

                    ' The answer is stored as GUID text and resolved against oAnswers, so the
                    ' answers must already be loaded when the matches are read.
                    For counter = 0 To oAnswers.Count - 1
                        If (sGuid = ShowGUID(oAnswers(counter).ID)) Then
                            oAnswer = oAnswers(counter)
                            Exit For
                        End If
                    Next

                Case "files"
                    oFiles = LoadFiles(srData)

                Case Else
                    DestroyUnknownNode(srData)

            End Select

            EatWhiteSpace(srData)

        Loop

        srData.Read() ' </matches>

        ' The backing field is set directly so the limit follows the loaded list without the
        ' override adding or removing matches.
        If (oMatches.Count <> ResponseLimit) Then
            _ResponseLimit = oMatches.Count
        End If

    End Sub

    ''' <summary>
    ''' Saves a matching question including its matches and answers
    ''' </summary>
    ''' <param name="xWriter"></param>
    ''' <param name="bQuestionList"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Save(ByRef xWriter As XmlWriter, Optional ByVal bQuestionList As Boolean = False)

        xWriter.WriteStartElement("matching")

        SaveChildren(xWriter, bQuestionList) 'Saves the questions basic variables like the questions text

        If (oFiles.Count > 0) Then
            SaveFiles(xWriter, oFiles)
        End If

        If (Standards.Count > 0) Then
            SaveStandards(xWriter)
        End If

        SimpleNode(xWriter, "correctvalue", oScoringInfo.Correct)
        SimpleNode(xWriter, "incorrectvalue", oScoringInfo.Incorrect)
        ConditionalNode(xWriter, "speedscoring", oScoringInfo.SpeedScoring)


        SimpleNode(xWriter, "responselimit", ResponseLimit)
        ConditionalNode(xWriter, "allowduplicates", AllowDuplicates)
        SimpleNode(xWriter, "bulletstyle", CInt(BulletStyle))
        ConditionalNode(xWriter, "allornothingscoring", AllOrNothingScoring)

        ' Answers are written before matches because loading a match resolves its answer GUID
        ' against the answers already read.
        SaveAnswers(xWriter)
        SaveMatches(xWriter)

        If (Not bQuestionList) Then
            SaveResponses(xWriter)
            SaveResponseHistory(xWriter)
            SaveWager(xWriter)
        End If

        xWriter.WriteEndElement()

    End Sub

#End Region

#Region "Get Question HTML"

    ''' <summary>
    ''' Generates HTML for this question. Should be called when the HTML template has changed (MatchingQuestion)
    ''' </summary>
    Public Overrides Function GetQuestionHTML(Optional ShowCorrectAnswer As Boolean = True) As String
        Dim i As Integer
        Dim result As New System.Text.StringBuilder

        'Header information for html document
        result.AppendLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Strict//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-strict.dtd"">")
        result.AppendLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
        result.AppendLine("<head>")
        result.AppendLine("<title>")
        result.AppendLine("</title>")
        result.AppendLine("<meta http-equiv=""content-type"" content=""text/html;charset=utf-8"" />")
        result.AppendLine("<style type=""text/css""> body {padding-top: 4%;padding-left: 2%;padding-left: 2%;}")

        'Question section style
        result.Append(".TPQuestion {")
        result.Append(" padding-bottom: 2%;")
        result.Append(" width: 100%;")
        result.Append(" font-family: " & Parent.Template.QuestionFont & ";")
        result.Append(" font-size: " & Parent.Template.QuestionFontSize & "px;")
        result.Append("}")

        'Answer section style
        result.Append(".TPAnswer {")
        result.Append(" font-family: " & Parent.Template.AnswerFont & ";")
        result.Append(" font-size: " & Parent.Template.AnswerFontSize & "px;")
        result.Append("}")

        'Answer section style
        result.Append(".TPAnswer td {")
        result.Append(" vertical-align: top;")
        result.Append(" padding-bottom: 14px;")
        result.Append("}")

        'Answer bullet style
        result.Append(".TPAnswerBullet {text-align: right; vertical-align: top; padding-right: 0.5em}")

        result.AppendLine("</style>")
        result.AppendLine("</head>")
        result.AppendLine("<body>")

        'The main div will allow the option to center the question text
        result.AppendLine("<div style=""width: 550px;"">")

        'Question Text:
        result.AppendLine("<div class=""TPQuestion"">")

        ' Stored HTML wins over plain text, and the placeholder is used only when both are
        ' empty. The same order applies to each match and answer below.
        If HTML <> "" Then
            result.Append(HTMLWithFullImagePaths)
        ElseIf Text <> "" Then
            result.AppendLine(Text)
        Else
            result.AppendLine(EmptyQuestionText)
        End If

        result.AppendLine("</div>")

        'First Column of Matches:
        result.AppendLine("<div class='TPAnswer' style=""float: left; width: 45%; padding-right: 10px;"">")
        result.AppendLine("<table>")
        ' The match column is built from MatchCount, not from ResponseLimit.
        For i = 0 To MatchCount - 1
            result.AppendLine("<tr>")
            result.Append("<td class=""TPAnswerBullet"">")
            result.AppendLine(GetMatchBullet(i) & ". </td>")
            result.AppendLine("<td>")

            If Match(i).HTML <> "" Then
                result.AppendLine(Match(i).HTMLWithFullImagePaths)
            ElseIf Match(i).Text <> "" Then
                result.AppendLine(Match(i).Text)
            Else
                result.AppendLine(EmptyMatchText)
            End If

            result.AppendLine("</td>")
            result.AppendLine("</tr>")
        Next
        result.AppendLine("</table>")
        result.AppendLine("</div>")

        'Second Column of Answers:
        result.AppendLine("<div class='TPAnswer' style=""float: left; width: 45%;"">")
        result.AppendLine("<table>")
        For i = 0 To AnswerCount - 1
            result.AppendLine("<tr>")
            result.Append("<td class=""TPAnswerBullet"">")
            result.AppendLine(GetBullet(i) & ". </td>")
            result.AppendLine("<td>")

            If Answers(i).HTML <> "" Then
                result.AppendLine(Answers(i).HTMLWithFullImagePaths)
            ElseIf Answers(i).Text <> "" Then
                result.AppendLine(Answers(i).Text)
            Else
                result.AppendLine(EmptyAnswerText)
            End If

            result.AppendLine("</td>")
            result.AppendLine("</tr>")
        Next
        result.AppendLine("</table>")
        result.AppendLine("</div>")

        'Closing the DIV (outer most div) element
        result.AppendLine("</div>")

        'Closing the body and html tags
        result.AppendLine("</body>")
        result.AppendLine("</html>")

        Return result.ToString
    End Function

#End Region

#Region "Get Bullet Style"

    ''' <summary>
    ''' Gets the bullet character for the given match index.
    ''' </summary>
    ''' <param name="index">The index of the match.</param>
    Public Function GetMatchBullet(ByVal index As Integer) As String
        ' Match bullets follow the answers' BulletStyle: either alpha style selects
        ' kBulletNormal, and every other style selects kBulletUpperAlpha.
        If BulletStyle = eBulletStyle.UpperAlpha OrElse BulletStyle = eBulletStyle.LowerAlpha Then
            'Matches always use numbers
            Return kBulletNormal(index)
        Else
            Return kBulletUpperAlpha(index)
        End If
    End Function

#End Region

    ''' <summary>
    ''' One row of the left column: its text or HTML, the answer that counts as correct for it,
    ''' an optional score override and its attached files.
    ''' </summary>
    Public Class MatchAnswer

        Private oParent As TTQuestion = Nothing
        Private _Text As String = ""
        Private _HTML As String = ""
        Private _Answer As TTAnswer = Nothing

        Private _AdvScore As Double = 0

        Private _IsOverridden As Boolean = False  'False means that the score of the match is that of the question
        Friend oFiles As New List(Of String)


        Friend Sub New(ByVal Parent As TTQuestion, Optional ByVal Text As String = "", Optional ByVal HTML As String = "")
            oParent = Parent
            _Text = Text
            _HTML = HTML
        End Sub

#Region "Properties"

        Public Property Text As String
            Get
                Return _Text
            End Get
            Set(ByVal value As String)
                ' The parent is notified only on a real change, and always under the name
                ' "Matches", so one listener covers every match edit.
                If (_Text <> value) Then
                    _Text = value
                    oParent.NotifyPropertyChanged("Matches")
                End If

            End Set
        End Property

        Public Property HTML As String
            Get
                Return _HTML
            End Get
            Set(ByVal value As String)
                If _HTML <> value Then
                    _HTML = value
                    oParent.NotifyPropertyChanged("Matches")
                End If
            End Set
        End Property

        ''' <summary>
        ''' When requested, provides the AnswerHTML with full image paths
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property HTMLWithFullImagePaths
            Get
                Return ConvertImagePathsToFull(HTML, oParent.Parent.WorkingDirectory)
            End Get
        End Property
        ''' <summary>
        ''' For an *unescaped* html string, add the full path to any relative image links it contains. 
        ''' </summary>
        ''' <param name="sHTML">The *unescaped*  html string</param>
        ''' <returns>New html string</returns>
        ''' <remarks></remarks>
        Private Function ConvertImagePathsToFull(ByVal sHTML As String, ByVal WorkingPath As String) As String
            Dim sRepl As String = "src=""file:///" & WorkingPath.Replace("\", "/") & "images/"
            ' Only double-quoted src values that start with images\ or images/ are rewritten;
            ' anything else is left as it is.
            Dim Reg As New Regex("src=""images(\\|/)")

            sHTML = Reg.Replace(sHTML, sRepl)
            Return sHTML
        End Function

        Public Property Answer As TTAnswer
            Get
                Return _Answer
            End Get
            Set(ByVal value As TTAnswer)
                ' The check compares references, so a different TTAnswer object with the same
                ' content still counts as a change.
                If (_Answer IsNot value) Then
                    _Answer = value
                    oParent.NotifyPropertyChanged("Matches")
                End If

            End Set
        End Property

        Public ReadOnly Property IsOverriden As Boolean
            Get
                Return _IsOverridden
            End Get
        End Property

        ''' <summary>
        ''' Set the score of the match
        ''' </summary>
        Public Sub SetOverride(ByVal dScore As Double)

            ' Set the score and mark it as overridden
            _AdvScore = dScore
            _IsOverridden = True

        End Sub

        ''' <summary>
        ''' Unset the scores
        ''' </summary>
        Public Sub UnsetOverride()
            ' _AdvScore is kept, but Score ignores it until SetOverride is called again and
            ' replaces it.
            _IsOverridden = False
        End Sub

        ''' <summary>
        ''' Gets the score either best or worst depending on wether if it is corect or not.
        ''' </summary>
        ''' <value>True if correct, false if not</value>
        ''' <returns>if true, Max Point Value, if false, lowest or negative</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Score() As Double
            Get
                ' A match that is not overridden is worth the question's current Correct
                ' value, so changing ScoringInfo.Correct changes the value of every such
                ' match.
                If _IsOverridden Then
                    Return _AdvScore
                Else
                    Return oParent.ScoringInfo.Correct
                End If
            End Get

        End Property

        Public ReadOnly Property Files As IEnumerable(Of String)
            Get
                Return oFiles
            End Get
        End Property

#End Region

#Region "File Management"

        ''' <summary>
        ''' Adds a file to the list of files for this question
        ''' </summary>
        ''' <param name="sFile">The file path</param>
        ''' <remarks></remarks>
        Public Sub AddFile(ByVal sFile As String)
            ' Paths are trimmed and backslashes turned into forward slashes before the
            ' duplicate check, so " a\b.png" and "a/b.png" are one entry.
            If Not oFiles.Contains(Replace(Trim(sFile), "\", "/")) Then
                oFiles.Add(Replace(Trim(sFile), "\", "/"))
            End If
        End Sub

        ''' <summary>
        ''' Deletes a file from the list of files for this question
        ''' </summary>
        ''' <param name="sFile">The file path</param>
        ''' <remarks></remarks>
        Public Sub DeleteFile(ByVal sFile As String)
            ' Uses the same normalisation as AddFile, so it finds the form that was stored.
            oFiles.Remove(Replace(Trim(sFile), "\", "/"))
        End Sub
#End Region

    End Class

End Class
