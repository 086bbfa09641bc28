' Handles a question whose answers are numbers. It normalises incoming responses to decimals and
' scores each against either one exact accepted value or an inclusive minimum–maximum range. It
' also builds weighted summary statistics (mean, median, variance, standard deviation) over the
' valid responses. NumericValueType decides which of the three bound fields take part in scoring,
' saving and the correct-values text. The public setters keep minimum ≤ acceptable ≤ maximum, but
' Load and SetAnswers write some fields directly. Save writes only the bound elements the value
' type needs, and Load infers the type back from which of those elements appear, so a save/load
' round trip keeps the type.
Imports System.Xml

Public Class NumericResponseQuestion
    Inherits TTQuestion

    ''' <summary>
    ''' Exact value used by CorrectOnly scoring; it is also saved and shown under CorrectAndRange.
    ''' It defaults to 0, as do both bounds.
    ''' </summary>
    Private _AcceptableValue As Double = 0
    Private _MinimumValue As Double = 0
    Private _MaximumValue As Double = 0
    ''' <summary>
    ''' Chooses which bound fields apply. None means no bounds are checked, and a numeric graded
    ''' response then gets NoValue with 0 points.
    ''' </summary>
    Private _NumericValueType As NumericResponseValueType = NumericResponseValueType.None

    Public Sub New(oParent As TTSession)
        MyBase.New(oParent)
        ' Each question owns its own scoring info, created with this question. Scoring, MaxPoints
        ' and Save read the Correct, Incorrect and KeywordValueType values from it.
        oScoringInfo = New TTScoringInfo(Me)
    End Sub

    Public Property AcceptableValue() As Double
        Get
            Return _AcceptableValue
        End Get
        Set(ByVal Value As Double)
            ' The range is widened to contain the new value rather than rejecting it. For example,
            ' with min 0 and max 10, setting 15 moves max to 15.
            _AcceptableValue = Value
            If _AcceptableValue > _MaximumValue Then
                _MaximumValue = _AcceptableValue
            End If
            If _AcceptableValue < _MinimumValue Then
                _MinimumValue = _AcceptableValue
            End If
        End Set
    End Property

    Public Property MinimumValue() As Double
        Get
            Return _MinimumValue
        End Get
        Set(ByVal Value As Double)
            ' Raising the minimum drags the maximum and acceptable value up with it. For example,
            ' with max 5 and acceptable 3, setting min 8 leaves all three at 8.
            _MinimumValue = Value
            If _MinimumValue > _MaximumValue Then
                _MaximumValue = _MinimumValue
            End If
            If _MinimumValue > _AcceptableValue Then
                _AcceptableValue = _MinimumValue
            End If
        End Set
    End Property

    Public Property MaximumValue() As Double
        Get
            Return _MaximumValue
        End Get
        Set(ByVal Value As Double)
            ' Lowering the maximum drags the minimum and acceptable value down with it, mirroring
            ' MinimumValue.
            _MaximumValue = Value
            If _MaximumValue < _MinimumValue Then
                _MinimumValue = _MaximumValue
            End If
            If _MaximumValue < _AcceptableValue Then
                _AcceptableValue = _MaximumValue
            End If
        End Set
    End Property

    Public Property NumericValueType() As NumericResponseValueType
        Get
            Return _NumericValueType
        End Get
        Set(ByVal value As NumericResponseValueType)
            _NumericValueType = value
        End Set
    End Property

    Public Overrides ReadOnly Property MaxPoints() As Double
        Get
            ' Only the Correct keyword type can give points: the larger of Correct and Incorrect,
            ' floored at 0. With Correct 10 and Incorrect -5 this gives 10; with Correct 3 and
            ' Incorrect 5 it gives 5; with Correct -2 and Incorrect -5 it gives 0.
            Select Case ScoringInfo.KeywordValueType
                Case eValueType.Correct
                    If oScoringInfo.Correct > ScoringInfo.Incorrect Then
                        Return IIf(oScoringInfo.Correct > 0, oScoringInfo.Correct, 0)
                    End If
                    Return IIf(oScoringInfo.Incorrect > 0, oScoringInfo.Incorrect, 0)
                Case eValueType.NoValue
                    Return 0
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property IsGraded() As Boolean
        Get
            ' A question counts as graded for every keyword type except NoValue, whatever
            ' NumericValueType is.
            Return ScoringInfo.KeywordValueType <> eValueType.NoValue
        End Get
    End Property

    Public Overrides ReadOnly Property TPQuestionType() As eQuestionType
        Get
            Return eQuestionType.Numeric
        End Get
    End Property

    Public Overrides ReadOnly Property BaseQuestionType() As eQuestionType
        Get
            Return eQuestionType.Numeric
        End Get
    End Property

    Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As System.DateTime) As TTResponse
        ' The question is marked asked before parsing, so even a rejected response counts as the
        ' question having been asked.
        Asked = True
        DeviceID = LTrimZeros(DeviceID)
        Dim oResponse As TTResponse

        Try
            ' Parsing to Decimal and assigning back to the String normalises the stored text, so
            ' "007" is stored as "7". Empty, non-numeric or out-of-range input throws and is
            ' routed to DealWithInvalid instead of the base class.
            Response = Convert.ToDecimal(Response)
            oResponse = MyBase.AddResponse(DeviceID, Response, TimeStamp)
        Catch ex As Exception
            oResponse = DealWithInvalid(DeviceID, Response, TimeStamp)
            Response = "0"
        End Try
        Return oResponse
    End Function

    Public Overrides Sub Load(srData As System.Xml.XmlReader)
        ' The first Read steps inside the element. The loop then handles children until it reaches
        ' an end element or a node named "multichoice", and the final Read consumes the closing
        ' node.
        srData.Read()
        While srData.NodeType <> XmlNodeType.EndElement AndAlso srData.Name <> "multichoice"
            Select Case srData.Name
                Case "numericvaluetype"
                    ' This element holds the keyword value type, not NumericValueType, and matches
                    ' what Save writes under the same name.
                    ScoringInfo.KeywordValueType = XMLMethods.ReadXMLInteger(srData)
                Case "acceptablevalue"
                    ' Fields are written directly, so the setters' clamping is skipped and saved
                    ' bounds come back exactly. The type is inferred from what has been read so
                    ' far, starting from the current value (None on a new instance). Acceptable
                    ' alone gives CorrectOnly, and acceptable seen with either bound, in any
                    ' order, gives CorrectAndRange.
                    _AcceptableValue = XMLMethods.ReadXMLDouble(srData)
                    If NumericValueType = NumericResponseValueType.None Then
                        NumericValueType = NumericResponseValueType.CorrectOnly
                    Else
                        NumericValueType = NumericResponseValueType.CorrectAndRange
                    End If
                Case "minvalue"
                    ' Bounds without an acceptable value give RangeOnly. If one was already read,
                    ' the type is promoted to CorrectAndRange.
                    _MinimumValue = XMLMethods.ReadXMLDouble(srData)
                    If NumericValueType = NumericResponseValueType.None OrElse NumericValueType = NumericResponseValueType.RangeOnly Then
                        NumericValueType = NumericResponseValueType.RangeOnly
                    Else
                        NumericValueType = NumericResponseValueType.CorrectAndRange
                    End If
                Case "maxvalue"
                    _MaximumValue = XMLMethods.ReadXMLDouble(srData)
                    If NumericValueType = NumericResponseValueType.None OrElse NumericValueType = NumericResponseValueType.RangeOnly Then
                        NumericValueType = NumericResponseValueType.RangeOnly
                    Else
                        NumericValueType = NumericResponseValueType.CorrectAndRange
                    End If
                Case Else
                    ' Elements not specific to numeric questions go to the base class loader.
                    MyBase.LoadChild(srData)
            End Select
            XMLMethods.EatWhiteSpace(srData)
        End While
        srData.Read()
    End Sub

    Public Overrides Sub Save(ByRef xWriter As System.Xml.XmlWriter, Optional bQuestionList As Boolean = False)
        ' The element name and the choice of bound elements must stay in step with Load, since
        ' Load rebuilds NumericValueType purely from which of acceptablevalue, minvalue and
        ' maxvalue are present.
        xWriter.WriteStartElement("numeric")
        SaveChildren(xWriter, bQuestionList)
        If oFiles.Count > 0 Then SaveFiles(xWriter, oFiles)
        If Standards.Count > 0 Then SaveStandards(xWriter)
        XMLMethods.SimpleNode(xWriter, "correctvalue", oScoringInfo.Correct)
        XMLMethods.SimpleNode(xWriter, "incorrectvalue", oScoringInfo.Incorrect)
        XMLMethods.ConditionalNode(xWriter, "correctanswerindicator", UseCorrectAnswerIndicator)
        XMLMethods.ConditionalNode(xWriter, "speedscoring", oScoringInfo.SpeedScoring)
        Select Case NumericValueType
            Case NumericResponseValueType.None
                'Nothing for you in here.
            Case NumericResponseValueType.CorrectAndRange
                XMLMethods.SimpleNode(xWriter, "acceptablevalue", _AcceptableValue)
                XMLMethods.SimpleNode(xWriter, "minvalue", _MinimumValue)
                XMLMethods.SimpleNode(xWriter, "maxvalue", _MaximumValue)
            Case NumericResponseValueType.CorrectOnly
                XMLMethods.SimpleNode(xWriter, "acceptablevalue", _AcceptableValue)
            Case NumericResponseValueType.RangeOnly
                XMLMethods.SimpleNode(xWriter, "minvalue", _MinimumValue)
                XMLMethods.SimpleNode(xWriter, "maxvalue", _MaximumValue)
        End Select
        XMLMethods.SimpleNode(xWriter, "numericvaluetype", oScoringInfo.KeywordValueType)
        ' When saving a question list, only the definition is written, without responses, history
        ' or wager.
        If Not bQuestionList Then
            SaveResponses(xWriter)
            SaveResponseHistory(xWriter)
            SaveWager(xWriter)
        End If
        xWriter.WriteEndElement()
    End Sub

    Public Sub SetAnswers(ByVal saAnswers() As String)
        ' The number of entries picks the mode: one gives an exact value, two give a range, and
        ' three give a value plus a range. Any other count, including zero, sets None but leaves
        ' the stored values alone. A Nothing array throws.
        Select Case saAnswers.Length
            Case 1 'No other answers
                ' A single blank entry clears the answer type instead of storing a value.
                If Trim(saAnswers(0)) = "" Then
                    NumericValueType = NumericResponseValueType.None
                Else
                    ' Written to the field directly, so the existing bounds are not adjusted to
                    ' include it.
                    _AcceptableValue = Common.GetDouble(saAnswers(0))
                    NumericValueType = NumericResponseValueType.CorrectOnly
                End If
            Case 2 'Range only (MinValue and MaxValue)
                ' Minimum is set before maximum, so the setters clamp in that order. Starting from
                ' all zeros, "10","20" ends with min 10, max 20 and acceptable 10, because raising
                ' the minimum also lifted acceptable.
                MinimumValue = Common.GetDouble(saAnswers(0))
                MaximumValue = Common.GetDouble(saAnswers(1))
                NumericValueType = NumericResponseValueType.RangeOnly
            Case 3 'AcceptableValue, MinValue and MaxValue
                ' The acceptable value is written first and may then be clamped by the bound
                ' setters. For example, "50","1","10" ends with acceptable 10.
                _AcceptableValue = Common.GetDouble(saAnswers(0))
                MinimumValue = Common.GetDouble(saAnswers(1))
                MaximumValue = Common.GetDouble(saAnswers(2))
                NumericValueType = NumericResponseValueType.CorrectAndRange
            Case Else
                NumericValueType = TTSessionLibrary.NumericResponseValueType.None
        End Select
    End Sub

    Friend Overrides Function InternalScore(Response As TTResponse) As Double
        ' Non-numeric text skips bound checks entirely and is marked Incorrect with Incorrect
        ' points, unless the keyword type is NoValue.
        If IsNumeric(Response.Response) Then
            If ScoringInfo.KeywordValueType = eValueType.NoValue Then
                Response.State = eValueType.NoValue
                Response.dPoints = 0
                Return Response.Points
            Else
                'Determine if the response is within the ranges of correct values.
                Select Case NumericValueType
                    ' The string response is converted to Double for the equality test, so "5.0"
                    ' matches an acceptable value of 5.
                    Case NumericResponseValueType.CorrectOnly
                        'Is the value equal to the acceptable value?
                        If Response.Response = AcceptableValue Then
                            ' A match does not always score Correct: GetKeywordValue applies the
                            ' keyword type, so under Incorrect even a matching answer scores
                            ' Incorrect.
                            Return GetKeywordValue(Response)
                        Else
                            Response.State = eValueType.Incorrect
                            Response.dPoints = ScoringInfo.Incorrect
                            Return Response.Points 'its incorrect
                        End If
                    ' Both bounds are inclusive. With min 1 and max 10, "10" is in range and
                    ' "10.5" is not. CorrectAndRange scores on the range alone, not on the
                    ' acceptable value.
                    Case NumericResponseValueType.RangeOnly, NumericResponseValueType.CorrectAndRange
                        'Is the value in the correct range?
                        If Response.Response >= MinimumValue AndAlso Response.Response <= MaximumValue Then
                            'Yes, so let's do the assignment based upon the selections in the studio.
                            Return GetKeywordValue(Response)
                        Else
                            'No, so let's mark as incorrect.
                            Response.State = eValueType.Incorrect
                            Response.dPoints = ScoringInfo.Incorrect
                            Return Response.Points
                        End If
                    Case NumericResponseValueType.None
                        Response.State = eValueType.NoValue
                        Response.dPoints = 0
                        Return Response.Points
                    Case Else
                        Response.State = eValueType.NoValue
                        Response.dPoints = 0
                        Return Response.Points
                End Select
            End If
        Else    'Response is non-numeric.
            If ScoringInfo.KeywordValueType = eValueType.NoValue Then
                Response.State = eValueType.NoValue
                Response.dPoints = 0
                Return Response.Points
            Else
                Response.State = eValueType.Incorrect
                Response.dPoints = ScoringInfo.Incorrect
                Return Response.Points
            End If
        End If
    End Function

    Private Function GetKeywordValue(ByVal Response As TTResponse) As Double
        ' Maps the keyword type onto the response's state and points. Any other keyword type
        ' leaves State and dPoints untouched, but Points is still returned.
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
        End Select
        Return Response.Points
    End Function

    Public Overrides Function GetResults(ByVal oList As System.Collections.Generic.ICollection(Of TTParticipant)) As TTResults
        ' A Nothing list falls back to statistics over all of this question's responses.
        If oList Is Nothing Then Return GetResults()

        'Purpose of this subroutine is to loop through all of the 
        'results to provide a true results list.
        Dim slResults As New SortedList(Of Double, TTResult)
        Dim dTotalResponses As Double = 0
        Dim oParticipant As TTParticipant
        Dim oResponse As TTResponse
        Dim oResult As TTResult
        Dim oResults As New TTResults()
        oResults.Title = Me.Text
        Dim dTotalMultiplier As Double = 0
        Dim lTotalPopulation As Long = 0
        Dim bMedianIsMidpoint As Boolean = False
        Dim bMedianFound As Boolean = False

        For Each oParticipant In oList
            'Ensure that only valid responses are counted.
            If oParticipant.Responses(Key) Is Nothing OrElse oParticipant.Responses(Key).Invalid = True Then Continue For
            oResponse = oParticipant.Responses(Key)
            dTotalMultiplier += Convert.ToDouble(oResponse.Response) * oResponse.VotingWeight
            ' Buckets are keyed by Double value, so "7" and "7.0" share one bucket named after
            ' whichever appears first. The SortedList keeps buckets in ascending order, which the
            ' median walk below relies on.
            If slResults.ContainsKey(Convert.ToDouble(oResponse.Response)) = False Then
                oResult = New TTResult(UCase(oResponse.Response))
                oResult.Key = UCase(oResponse.Response)
                slResults.Add(Convert.ToDouble(oResponse.Response), oResult)
                oResult.ValueType = oResponse.State
            End If
            With slResults.Item(Convert.ToDouble(oResponse.Response))
                ' Bucket counts and the total are weighted by VotingWeight, while TotalCorrect
                ' adds 1 per correct response regardless of weight.
                .Count += oResponse.VotingWeight
            End With
            dTotalResponses += oResponse.VotingWeight
            If oResponse.State = eValueType.Correct Then
                oResults.TotalCorrect += 1
            End If
        Next

        ' Weighted mean: sum of value × weight divided by total weight. With no counted responses
        ' this is 0/0, giving NaN for mean, variance and deviation.
        oResults.Mean = (dTotalMultiplier / dTotalResponses)
        dTotalMultiplier = 0
        For Each oResult In slResults.Values
            dTotalMultiplier += Math.Pow((Convert.ToDouble(oResult.Key) - oResults.Mean), 2) * oResult.Count
            lTotalPopulation += oResult.Count
            If bMedianFound = False Then
                ' The median walk accumulates weight in ascending value order. Landing exactly on
                ' half the total marks a midpoint, so the next value is averaged in. For 1,2,3,4
                ' at weight 1, the total is 4 and reaches 4 at value 2; at value 3 the median
                ' becomes 2.5. For 1,2,3 it becomes 2.
                If (lTotalPopulation * 2) = dTotalResponses Then
                    oResults.Median = Convert.ToDouble(oResult.Key)
                    bMedianIsMidpoint = True
                ElseIf (lTotalPopulation * 2) > dTotalResponses Then
                    If bMedianIsMidpoint Then
                        oResults.Median = (oResults.Median + Convert.ToDouble(oResult.Key)) / 2
                    Else
                        oResults.Median = Convert.ToDouble(oResult.Key)
                    End If
                    bMedianFound = True
                End If
            End If
            oResults.AddResult(oResult.Key, oResult)
        Next

        ' Population variance: the weighted squared deviations are divided by total weight, not by
        ' one less. Values 2 and 4 give mean 3, variance 1 and deviation 1.
        oResults.Variance = (dTotalMultiplier / dTotalResponses)
        oResults.StandardDeviation = Math.Sqrt(dTotalMultiplier / dTotalResponses)
        ' The participant count covers the whole session, not just the supplied list. Responders
        ' and Responses both get the weighted total.
        oResults.Participants = Parent.ParticipantList.Count
        oResults.Responders = dTotalResponses
        oResults.Responses = dTotalResponses
        Return oResults
    End Function

    Public Overrides Function GetResults() As TTResults
        'Purpose of this subroutine is to loop through all of the 
        'results to provide a true results list.
        Dim slResults As New SortedList(Of Double, TTResult)
        Dim dTotalResponses As Double = 0
        Dim oResponse As TTResponse
        Dim oResult As TTResult
        Dim oResults As New TTResults()
        oResults.Title = Me.Text
        Dim dTotalMultiplier As Double = 0
        Dim lTotalPopulation As Long = 0
        Dim bMedianisMidpoint, bMedianfound As Boolean
        bMedianisMidpoint = False : bMedianfound = False

        ' Same computation as the list overload, over every stored response to this question,
        ' skipping invalid ones.
        For Each oResponse In Responses
            'Ensure that only valid responses are counted.
            If oResponse.Invalid = True Then Continue For
            dTotalMultiplier += Convert.ToDouble(oResponse.Response) * oResponse.VotingWeight
            If slResults.ContainsKey(Convert.ToDouble(oResponse.Response)) = False Then
                oResult = New TTResult(UCase(oResponse.Response))
                oResult.Key = UCase(oResponse.Response)
                slResults.Add(Convert.ToDouble(oResponse.Response), oResult)
                oResult.ValueType = oResponse.State
            End If
            With slResults.Item(Convert.ToDouble(oResponse.Response))
                .Count += oResponse.VotingWeight
            End With
            dTotalResponses += oResponse.VotingWeight
            If oResponse.State = eValueType.Correct Then
                oResults.TotalCorrect += 1
            End If
        Next

        oResults.Mean = (dTotalMultiplier / dTotalResponses)
        dTotalMultiplier = 0
        For Each oResult In slResults.Values
            dTotalMultiplier += Math.Pow((Convert.ToDouble(oResult.Key) - oResults.Mean), 2) * oResult.Count
            lTotalPopulation += oResult.Count
            If bMedianfound = False Then
                If (lTotalPopulation * 2) = dTotalResponses Then
                    oResults.Median = Convert.ToDouble(oResult.Key)
                    bMedianisMidpoint = True
                ElseIf (lTotalPopulation * 2) > dTotalResponses Then
                    If bMedianisMidpoint Then
                        oResults.Median = (oResults.Median + Convert.ToDouble(oResult.Key)) / 2
                    Else
                        oResults.Median = Convert.ToDouble(oResult.Key)
                    End If
                    bMedianfound = True
                End If
            End If
            oResults.AddResult(oResult.Key, oResult)
        Next

        oResults.Variance = dTotalMultiplier / dTotalResponses
        oResults.StandardDeviation = Math.Sqrt(dTotalMultiplier / dTotalResponses)

        ' Builds display text for the correct answer. For example, acceptable 5 with range 1 to 10
        ' shows "5, {1,10}" under CorrectAndRange, "5" under CorrectOnly and "{1,10}" under
        ' RangeOnly.
        Select Case NumericValueType
            Case NumericResponseValueType.CorrectAndRange
                oResults.CorrectValues = AcceptableValue & ", {" & MinimumValue & "," & MaximumValue & "}"
            Case NumericResponseValueType.CorrectOnly
                oResults.CorrectValues = AcceptableValue
            Case NumericResponseValueType.RangeOnly
                oResults.CorrectValues = "{" & MinimumValue & "," & MaximumValue & "}"
            Case NumericResponseValueType.None
                oResults.CorrectValues = ""
        End Select
        oResults.Participants = Parent.ParticipantList.Count
        oResults.Responders = dTotalResponses
        oResults.Responses = dTotalResponses
        Return oResults
    End Function

    Public Function GetMatchCount(ByVal results As TTResults) As Integer
        Dim iCount As Integer = 0   'Count of participants that responded with a correct value.
        ' CorrectOnly looks up the single result named after the acceptable value's default string
        ' form, so a value of 5 looks for "5".
        If NumericValueType = TTSessionLibrary.NumericResponseValueType.CorrectOnly Then
            iCount = results.ResultByName(AcceptableValue).Count
        ElseIf NumericValueType = TTSessionLibrary.NumericResponseValueType.CorrectAndRange Or _
        NumericValueType = TTSessionLibrary.NumericResponseValueType.RangeOnly Then
            Dim dValue As Double
            ' In range modes, weighted counts are summed for every result whose name parses into
            ' the inclusive range. The None type leaves the count at 0.
            For i As Integer = 0 To results.Results.Count - 1
                Dim result As TTResult = results(i)
                dValue = Convert.ToDouble(result.Name)
                If dValue >= MinimumValue AndAlso dValue <= MaximumValue Then
                    iCount += result.Count
                End If
            Next
        End If
        Return iCount
    End Function
End Class
