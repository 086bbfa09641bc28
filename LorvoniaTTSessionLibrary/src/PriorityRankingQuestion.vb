''' <summary>
''' Ranks answers so that each position in a response carries a weight, and tallies each chosen
''' answer scaled by the weight of the rank it was given and by the responder's voting weight. With
''' the default weights, position 0 counts 10, position 1 counts 9, and so on down to 1 for position
''' 9. Weights are kept per position, edited through the default indexed property, and stored in a
''' "responseweights" element inside "priorityranking", where Save writes one weight per allowed
''' response. Both GetResults overloads run the same two passes: weighted counts and mean first,
''' then per-choice results, variance and median.
''' </summary>
Public Class PriorityRankingQuestion
    Inherits MultiChoiceQuestion

    ''' <summary>
    ''' The index is the position of a character within a response string, not the answer chosen.
    ''' </summary>
    Private iaWeights() As Integer = {10, 9, 8, 7, 6, 5, 4, 3, 2, 1}

    ''' <summary>
    ''' Shared by all instances; ResponseWeight's setter ignores values outside
    ''' MinWeight..MaxWeight.
    ''' </summary>
    Public Shared MaxWeight As Integer = 10000
    Public Shared MinWeight As Integer = -10000

    Public Sub New(ByVal oParent As TTSession)
        MyBase.New(oParent)
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Only ten weights exist, so the limit is held to 1..10; an out-of-range assignment leaves the
    ''' current value unchanged instead of raising an error.
    ''' </summary>
    Public Overrides Property ResponseLimit() As Integer
        Get
            Return MyBase.ResponseLimit
        End Get
        Set(ByVal value As Integer)
            If value < 1 Then
                Return
            ElseIf value > 10 Then
                Return
            End If
            MyBase.ResponseLimit = value
        End Set
    End Property

    Public Overrides ReadOnly Property TPQuestionType() As eQuestionType
        Get
            Return eQuestionType.PriorityRanking
        End Get
    End Property

    ''' <summary>
    ''' An index outside 0..9 reads as 0, so any response characters past the tenth add nothing to
    ''' the results; the setter silently ignores a bad index or an out-of-range value.
    ''' </summary>
    Default Public Property ResponseWeight(ByVal Index As Integer) As Integer
        Get
            If Index < 0 OrElse Index > 9 Then Return 0
            Return iaWeights(Index)
        End Get
        Set(ByVal value As Integer)
            If Index >= 0 AndAlso Index < 10 AndAlso value <= MaxWeight AndAlso value >= MinWeight Then
                iaWeights(Index) = value
            End If
        End Set
    End Property
#End Region

#Region "XML"
#Region "Loading"

    ''' <summary>
    ''' Always reports the child as handled; anything other than the weights is passed to the base
    ''' class.
    ''' </summary>
    Protected Overrides Function LoadChild(ByVal srData As System.Xml.XmlReader) As Boolean
        Select Case srData.Name

            Case "responseweights"
                LoadWeights(srData)

            Case Else
                Call MyBase.LoadChild(srData)
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Fills iaWeights in document order starting at position 0 and discards unknown children;
    ''' positions not present in the file keep their current values, and the final Read moves past
    ''' the closing tag.
    ''' </summary>
    Private Sub LoadWeights(ByVal srData As System.Xml.XmlReader)
        Dim sWeight As String = 0
        Dim iIndex As Integer = 0
        If srData.IsEmptyElement Then srData.Read() : Return
        srData.Read()
        XMLMethods.EatWhiteSpace(srData)
        Do Until srData.NodeType = System.Xml.XmlNodeType.EndElement AndAlso srData.Name = "responseweights"
            Select Case srData.Name
                Case "weight"
                    sWeight = XMLMethods.XMLUnEscape(XMLMethods.ReadXMLString(srData))
                    ' CInt throws on non-numeric text, and this path writes the array directly
                    ' rather than through the range-checked ResponseWeight setter.
                    iaWeights(iIndex) = CInt(sWeight)
                    iIndex += 1
                Case Else
                    XMLMethods.DestroyUnknownNode(srData)
            End Select
            XMLMethods.EatWhiteSpace(srData)
        Loop

        srData.Read()
    End Sub
#End Region

#Region "Saving"
    ''' <summary>
    ''' Writes only as many weights as the response limit; for example, a limit of 3 with the
    ''' default weights writes 10, 9 and 8.
    ''' </summary>
    Private Sub SaveWeights(ByRef xWriter As System.Xml.XmlWriter)
        xWriter.WriteStartElement("responseweights")
        For i As Integer = 0 To ResponseLimit - 1
            If i > iaWeights.Length Then
                XMLMethods.SimpleNode(xWriter, "weight", CStr(1))
            Else
                XMLMethods.SimpleNode(xWriter, "weight", CStr(iaWeights(i)))
            End If
        Next
        xWriter.WriteEndElement()
    End Sub

    ''' <summary>
    ''' When bQuestionList is True, responses, response history and wager are left out, so only the
    ''' question definition is written.
    ''' </summary>
    Public Overrides Sub Save(ByRef xWriter As System.Xml.XmlWriter, Optional ByVal bQuestionList As Boolean = False)
        xWriter.WriteStartElement("priorityranking")

        SaveChildren(xWriter, bQuestionList)

        If oFiles.Count > 0 Then SaveFiles(xWriter, oFiles)

        If Standards.Count > 0 Then SaveStandards(xWriter)

        'MultiChoiceQuestions only
        XMLMethods.SimpleNode(xWriter, "correctvalue", CStr(oScoringInfo.Correct))
        XMLMethods.SimpleNode(xWriter, "incorrectvalue", CStr(oScoringInfo.Incorrect))
        XMLMethods.ConditionalNode(xWriter, "correctanswerindicator", UseCorrectAnswerIndicator)
        XMLMethods.ConditionalNode(xWriter, "speedscoring", oScoringInfo.SpeedScoring)

        XMLMethods.SimpleNode(xWriter, "responselimit", CStr(MyBase.ResponseLimit))
        XMLMethods.ConditionalNode(xWriter, "allowduplicates", AllowDuplicates)
        XMLMethods.SimpleNode(xWriter, "bulletstyle", CStr(CInt(BulletStyle)))

        SaveAnswers(xWriter)
        ' The weights follow the answers and are read back by LoadChild whatever their position.
        SaveWeights(xWriter)

        'Save Responses
        If Not bQuestionList Then
            SaveResponses(xWriter)

            'People who have answered the question
            SaveResponseHistory(xWriter)


            SaveWager(xWriter)
        End If

        xWriter.WriteEndElement()
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Reads past the start tag, hands each child to LoadChild until the matching end tag, then
    ''' consumes that tag; LoadChild must advance the reader or the loop never ends.
    ''' </summary>
    Public Overrides Sub Load(ByVal srData As System.Xml.XmlReader)
        srData.Read()
        Do Until srData.NodeType = System.Xml.XmlNodeType.EndElement AndAlso srData.Name = "priorityranking"
            Call LoadChild(srData)
            XMLMethods.EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    Public Overrides Function GetResults() As TTResults
        Dim i As Integer
        ' Eleven slots, indexed 0..10 by the digit found in each response character.
        Dim iResults(10) As Integer
        Dim dMean As Double = 0
        Dim iResponders As Integer = 0
        Dim iResponses As Integer = 0
        Dim iResponseType As Integer
        Dim lCount As Long = 0
        Dim bMedian As Boolean = False
        Dim bFirstHalf As Boolean = False
        Dim iValue As Integer = 0
        Dim oResults As New TTResults

        oResults.Title = Text
        Dim oResponse As TTResponse
        For Each oResponse In oResponses.Values
            iResponders += oResponse.VotingWeight
            For i = 0 To oResponse.Response.Length - 1
                ' Each character is one ranked choice; for response "31" with voting weight 1,
                ' slot 3 gains 10, slot 1 gains 9, and iResponses becomes 19.
                iValue = Val(oResponse.Response(i))
                iResults(iValue) += ResponseWeight(i) * oResponse.VotingWeight
                iResponses += ResponseWeight(i) * oResponse.VotingWeight
                ' With bullets that start at 1, digit 0 stands for the tenth choice and counts as
                ' 10 in the mean, so "31" adds 3*10 + 1*9 = 39, giving a mean of 39/19, about
                ' 2.05.
                dMean += If(BulletStyle <> eBulletStyle.Zero AndAlso iValue = 0, 10, iValue) * ResponseWeight(i) * oResponse.VotingWeight
            Next
            If oResponse.State = eValueType.Correct Then oResults.TotalCorrect += oResponse.VotingWeight
        Next
        ' After the loop this holds the index of the last choice with a nonzero count, or -1 if
        ' none.
        iHighestResponse = -1

        Dim oResult As TTResult
        oResults.Mean = dMean / iResponses
        dMean = 0
        ' Builds one result for each valid choice character, labelled with the answer text when an
        ' answer exists at that index.
        For i = 0 To Valid.Length - 1
            If Answers IsNot Nothing AndAlso oAnswers.Count > i Then
                oResult = New TTResult(oAnswers.Item(i).Text)
                oResult.ValueType = oAnswers.Item(i).ValueType
            Else
                oResult = New TTResult(CStr(i))
            End If
            ' Maps the choice index to a digit slot: in Zero style, index i reads slot i;
            ' otherwise index i reads slot i+1, and index 9 reads slot 0 with value 10.
            If BulletStyle = eBulletStyle.Zero Then
                iResponseType = i
                oResult.Count = iResults(i)
            Else
                If i = 9 Then
                    iResponseType = 10
                    oResult.Count = iResults(0)
                Else
                    iResponseType = i + 1
                    oResult.Count = iResults(i + 1)
                End If
            End If
            If oResult.Count > 0 Then iHighestResponse = i
            ' Accumulates weighted squared deviations from the mean; these become the population
            ' variance below.
            dMean += (iResponseType - oResults.Mean) ^ 2 * oResult.Count
            lCount += oResult.Count
            'calculate the median
            If Not bMedian Then
                ' Cumulative weight reaching exactly half stores this value and waits for the next
                ' nonempty choice to average with it; for example, with one vote each on values 1
                ' and 2, the median is (1+2)/2 = 1.5.
                If lCount * 2 = iResponses AndAlso Not bFirstHalf Then
                    oResults.Median = iResponseType
                    bFirstHalf = True
                ElseIf (lCount * 2) > iResponses Then
                    If bFirstHalf Then
                        oResults.Median = (oResults.Median + iResponseType) / 2
                    Else
                        oResults.Median = iResponseType
                    End If
                    bMedian = True
                End If
            End If
            ' The result key is the answer name joined with its valid character.
            oResults.AddResult(oResult.Name & Valid(i), oResult)
        Next
        oResults.Variance = dMean / iResponses
        oResults.StandardDeviation = Math.Sqrt(dMean / iResponses)
        ' Participant count comes from the whole session.
        oResults.Participants = Parent.ParticipantCount
        oResults.Responders = iResponders
        oResults.Responses = iResponses
        Return oResults
    End Function

    ''' <summary>
    ''' Same calculation limited to the given participants; those with no response or an invalid
    ''' response are skipped, and Participants is the size of the list.
    ''' </summary>
    Public Overrides Function GetResults(ByVal oList As System.Collections.Generic.ICollection(Of TTParticipant)) As TTResults
        If oList Is Nothing Then Return GetResults()

        Dim i As Integer
        Dim iResults(10) As Integer
        Dim dMean As Double = 0
        Dim iResponses As Integer = 0
        Dim iResponders As Integer = 0
        Dim iResponseType As Integer
        Dim lCount As Long = 0
        Dim bMedian As Boolean = False
        Dim bFirstHalf As Boolean = False
        Dim iValue As Integer = 0
        Dim oResults As New TTResults

        oResults.Title = Text
        Dim oParticipant As TTParticipant
        Dim oResponse As TTResponse
        For Each oParticipant In oList
            ' Responses flagged Invalid are skipped here, whereas the parameterless overload
            ' counts every stored response.
            If oParticipant Is Nothing OrElse oParticipant.Responses(Key) Is Nothing OrElse oParticipant.Responses(Key).Invalid Then Continue For
            oResponse = oParticipant.Responses(Key)
            iResponders += oResponse.VotingWeight
            For i = 0 To oResponse.Response.Length - 1
                iValue = Val(oResponse.Response(i))
                iResults(iValue) += ResponseWeight(i) * oResponse.VotingWeight
                iResponses += ResponseWeight(i) * oResponse.VotingWeight
                dMean += If(BulletStyle <> eBulletStyle.Zero AndAlso iValue = 0, 10, iValue) * ResponseWeight(i) * oResponse.VotingWeight
            Next
            If oResponse.State = eValueType.Correct Then oResults.TotalCorrect += oResponse.VotingWeight
        Next
        iHighestResponse = -1

        Dim oResult As TTResult
        oResults.Mean = dMean / iResponses
        dMean = 0
        For i = 0 To Valid.Length - 1
            If Answers IsNot Nothing AndAlso oAnswers.Count > i Then
                oResult = New TTResult(oAnswers.Item(i).Text)
                oResult.ValueType = oAnswers.Item(i).ValueType
            Else
                oResult = New TTResult(CStr(i))
            End If
            If BulletStyle = eBulletStyle.Zero Then
                iResponseType = i
                oResult.Count = iResults(i)
            Else
                If i = 9 Then
                    iResponseType = 10
                    oResult.Count = iResults(0)
                Else
                    iResponseType = i + 1
                    oResult.Count = iResults(i + 1)
                End If
            End If
            If oResult.Count > 0 Then iHighestResponse = i
            dMean += (iResponseType - oResults.Mean) ^ 2 * oResult.Count
            lCount += oResult.Count
            'calculate the median
            If Not bMedian Then
                If lCount * 2 = iResponses AndAlso Not bFirstHalf Then
                    oResults.Median = iResponseType
                    bFirstHalf = True
                ElseIf (lCount * 2) > iResponses Then
                    If bFirstHalf Then
                        oResults.Median = (oResults.Median + iResponseType) / 2
                    Else
                        oResults.Median = iResponseType
                    End If
                    bMedian = True
                End If
            End If
            oResults.AddResult(oResult.Name & Valid(i), oResult)
        Next
        oResults.Variance = dMean / iResponses
        oResults.StandardDeviation = Math.Sqrt(dMean / iResponses)
        oResults.Participants = oList.Count
        oResults.Responders = iResponders
        oResults.Responses = iResponses
        Return oResults
    End Function

End Class
