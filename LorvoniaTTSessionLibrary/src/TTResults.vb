' Collects the tallied answers for one question together with summary statistics, and writes and
' reads them as a plain-text table. Save emits three header lines and then one line per result,
' with fields joined by "[;]". Load parses the same layout and rebuilds each result through
' AddResult, which sets its Key. ShowTopResults builds a new, separate TTResults trimmed to the
' top counts, while Highest and Lowest scan the list once and cache their answer.
' QuestionTypeCounts separately counts accepted and skipped questions per question type.
Imports System.Web
Imports System.Text
Imports System.Collections.Generic

Public Class TTResults
    Public Shared EmptyResult As New TTResult("")
    Property Title() As String = ""
    Property Responders() As Integer = 0
    Property Participants() As Integer = 0
    Property Responses() As Integer = 0
    Property IsCaseSensitive() As Boolean = False
    Property TotalCorrect() As Integer = 0
    Property Mean() As Double = 0
    Property Median() As Double = 0
    Property StandardDeviation As Double = 0
    Property Variance As Double = 0
    Property CorrectValues() As String = ""
    Friend oResults As New List(Of TTResult)
    Private oHighest As TTResult = Nothing
    Private oLowest As TTResult = Nothing

    ''' <summary>
    ''' The lines are, in order: the title; responders, participants, responses, case sensitivity,
    ''' total correct and correct values; mean, median, standard deviation and variance; then, for
    ''' each result, count, value type, key, name and secondary name. Values use default string
    ''' conversion, so booleans come out as True or False.
    ''' </summary>
    Public Function Save() As String
        Dim oTable As New StringBuilder(500)
        oTable.AppendLine(Title)
        oTable.AppendLine(Responders & "[;]" & Participants & "[;]" & Responses & "[;]" & IsCaseSensitive & "[;]" & TotalCorrect & "[;]" & CorrectValues)
        oTable.AppendLine(Mean & "[;]" & Median & "[;]" & StandardDeviation & "[;]" & Variance)
        For i As Integer = 0 To oResults.Count - 1
            With oResults(i)
                oTable.AppendLine(.Count & "[;]" & .ValueType & "[;]" & .Key & "[;]" & .Name & "[;]" & .SecondaryName)
            End With
        Next
        Return oTable.ToString
    End Function

    Public Sub Load(ByVal sData As String)
        Dim sLines() As String
        Dim sTokens() As String
        Dim sName As String
        Dim oResult As TTResult
        ' Needs at least three lines, or the indexing below throws. Lines end as Save's AppendLine
        ' ended them (CR LF on Windows, LF under Mono). Numbers are parsed with the
        ' current culture, as Save wrote them.
        sLines = Split(sData.Replace(vbCrLf, vbLf), vbLf)
        Title = sLines(0)
        sTokens = Split(sLines(1), "[;]")
        Responders = sTokens(0)
        Participants = sTokens(1)
        Responses = sTokens(2)
        IsCaseSensitive = sTokens(3)
        TotalCorrect = CDbl(sTokens(4))
        CorrectValues = sTokens(5)
        sTokens = Split(sLines(2), "[;]")
        Mean = sTokens(0)
        Median = sTokens(1)
        StandardDeviation = sTokens(2)
        Variance = sTokens(3)

        ' Result lines start at index 3. Only lines that split into exactly five fields are used,
        ' which drops the empty string after Save's final line break and any line whose own text
        ' contains [;].
        For i As Integer = 3 To sLines.Length - 1
            sTokens = Split(sLines(i), "[;]")
            If sTokens.Length = 5 Then
                oResult = New TTResult(sTokens(3))
                oResult.SecondaryName = sTokens(4)
                oResult.Count = sTokens(0)
                oResult.ValueType = sTokens(1)
                ' The saved key is restored through AddResult rather than being set on the result
                ' directly.
                sName = sTokens(2)
                Me.AddResult(sName, oResult)
            End If
        Next
    End Sub

    Public Function ShowTopResults(ByVal MaximumResults As Integer, ByVal IncludeOthers As Boolean) As TTResults
        Dim oRes As New TTResults
        Dim oResult As TTResult
        Dim oNewList As New List(Of TTResult)
        Dim dCount As Double

        oRes.Participants = Participants
        oRes.Responders = Responders
        oRes.Responses = Responses
        oRes.Title = Title
        oRes.TotalCorrect = TotalCorrect
        oRes.CorrectValues = CorrectValues
        oRes.Mean = Mean
        oRes.Median = Median
        oRes.StandardDeviation = StandardDeviation
        oRes.Variance = Variance
        oRes.IsCaseSensitive = IsCaseSensitive

        ' Only name, count and value type are copied, so the new results carry no SecondaryName
        ' and take their name as key when added below. The source list keeps its order.
        For Each oResult In oResults
            oNewList.Add(New TTResult(oResult.Name))
            oNewList(oNewList.Count - 1).Count = oResult.Count
            oNewList(oNewList.Count - 1).ValueType = oResult.ValueType
        Next
        oNewList.Sort(New CountSorter)
        ' Trimming happens only when there are at least MaximumResults entries. Without
        ' IncludeOthers, the list is cut to MaximumResults. With IncludeOthers, the first
        ' MaximumResults-1 entries stay and the rest are summed into "Other".
        If oNewList.Count >= MaximumResults Then
            If Not IncludeOthers Then
                While oNewList.Count > MaximumResults
                    oNewList.RemoveAt(MaximumResults)
                End While
            Else
                ' For example, counts 10, 8, 5, 3, 1 with a maximum of 3 give 10, 8 and Other 9.
                ' With exactly three entries, the third one alone becomes Other.
                dCount = 0
                While oNewList.Count > MaximumResults - 1
                    dCount += oNewList(MaximumResults - 1).Count
                    oNewList.RemoveAt(MaximumResults - 1)
                End While
                oResult = New TTResult("Other")
                oResult.Count = dCount
                oNewList.Add(oResult)
            End If
        End If
        oRes.oResults.Clear()
        For Each oResult In oNewList
            oRes.AddResult(oResult.Name, oResult)
        Next

        Return oRes
    End Function

    Public Function GetAnswers() As String()
        ' GetAnswers and GetCounts return arrays in the current list order, so they line up only
        ' if no sort runs between the two calls.
        Dim vReturn(oResults.Count - 1) As String
        For i As Integer = 0 To oResults.Count - 1
            vReturn(i) = oResults(i).Name
        Next
        Return vReturn
    End Function

    Public Function GetCounts() As Double()
        Dim vReturn(oResults.Count - 1) As Double
        For i As Integer = 0 To oResults.Count - 1
            vReturn(i) = oResults(i).Count
        Next
        Return vReturn
    End Function

    Default Public ReadOnly Property Result(ByVal Index As Integer) As TTResult
        Get
            Return oResults(Index)
        End Get
    End Property

    ''' <summary>
    ''' Returns the live list rather than a copy, so changes made through it show up in Save, in
    ''' lookups and in sorting.
    ''' </summary>
    Public ReadOnly Property Results() As List(Of TTResult)
        Get
            Return oResults
        End Get
    End Property

    Public Function ResultByName(ByVal sAnswer As String) As TTResult
        Dim i As Integer = 0
        ' The query is upper-cased unless IsCaseSensitive is set, then compared exactly against
        ' each Key, and the first match wins.
        If Not Me.IsCaseSensitive Then sAnswer = UCase(sAnswer)
        For i = 0 To oResults.Count - 1
            If oResults(i).Key = sAnswer Then Return oResults(i)
        Next
        ' A miss returns the single shared EmptyResult, never Nothing, so callers can read its
        ' Count without a null check.
        Return EmptyResult
    End Function

    ''' <summary>
    ''' Duplicate keys are not checked, so ResultByName returns the first of any equal keys.
    ''' </summary>
    Friend Sub AddResult(ByVal sKey As String, ByVal oResult As TTResult)
        oResult.Key = sKey
        oResults.Add(oResult)
    End Sub

    Public ReadOnly Property Highest() As TTResult
        Get
            ' Computed on the first read and then cached. A tie keeps the earlier result because
            ' the comparison is strict. An empty list gives Nothing. Nothing in this class clears
            ' the cache, so results added later don't change it.
            If oHighest Is Nothing Then
                For Each oResult As TTResult In oResults
                    If oHighest Is Nothing Then
                        oHighest = oResult
                    Else
                        If oHighest.Count < oResult.Count Then
                            oHighest = oResult
                        End If
                    End If
                Next
            End If
            Return oHighest
        End Get
    End Property

    Public ReadOnly Property Lowest() As TTResult
        Get
            ' Works like Highest: cached on the first read, the earlier result wins ties, and an
            ' empty list gives Nothing.
            If oLowest Is Nothing Then
                For Each oResult As TTResult In oResults
                    If oLowest Is Nothing Then
                        oLowest = oResult
                    Else
                        If oLowest.Count > oResult.Count Then
                            oLowest = oResult
                        End If
                    End If
                Next
            End If

            Return oLowest
        End Get
    End Property

    ''' <summary>
    ''' Highest count first, with ties broken by a culture-aware String.Compare on Name.
    ''' </summary>
    Private Class CountSorter
        Implements Collections.Generic.IComparer(Of TTResult)
        Public Function Compare(ByVal x As TTResult, ByVal y As TTResult) As Integer Implements IComparer(Of TTResult).Compare
            If x.Count > y.Count Then Return -1
            If x.Count = y.Count Then
                Return [String].Compare(x.Name, y.Name)
            Else
                Return 1
            End If
        End Function
    End Class

    Private Class NameSorter
        Implements Collections.Generic.IComparer(Of TTResult)
        Public Function Compare(ByVal x As TTResult, ByVal y As TTResult) As Integer Implements IComparer(Of TTResult).Compare
            Return [String].Compare(x.Name, y.Name)
        End Function
    End Class

    Public Sub SortByCount()
        oResults.Sort(New CountSorter)
    End Sub
    Public Sub SortByName()
        oResults.Sort(New NameSorter)
    End Sub
End Class

''' <summary>
''' Tallies questions per type as they are accepted or skipped, numbering every call in order.
''' </summary>
Public Class QuestionTypeCounts
    Private oSkipped As New SortedList(Of eQuestionType, Integer)
    Private oAccepted As New SortedList(Of eQuestionType, Integer)
    ''' <summary>
    ''' Both Add methods share this counter, so every call, accepted or skipped, takes the next
    ''' 1-based position.
    ''' </summary>
    Private iQuestionCount As Integer
    Private oSkippedNumbers As New SortedList(Of eQuestionType, String)

    Public Sub AddSkipped(ByVal oType As eQuestionType)
        iQuestionCount += 1
        If Not oSkipped.ContainsKey(oType) Then
            oSkipped.Add(oType, 1)
            ' Positions are kept as a comma-separated string; for example, skipping the 2nd and
            ' 4th questions of a type gives "2, 4".
            oSkippedNumbers.Add(oType, iQuestionCount)
        Else
            oSkipped(oType) += 1
            oSkippedNumbers(oType) &= ", " & iQuestionCount
        End If
    End Sub

    Public Sub AddAccepted(ByVal oType As eQuestionType)
        iQuestionCount += 1
        If Not oAccepted.ContainsKey(oType) Then
            oAccepted.Add(oType, 1)
        Else
            oAccepted(oType) += 1
        End If
    End Sub

    Public ReadOnly Property AllAccepted() As Integer
        Get
            Dim iValue As Integer
            Dim iCount As Integer = 0
            For Each iValue In oAccepted.Values
                iCount += iValue
            Next
            Return iCount
        End Get
    End Property

    Public ReadOnly Property AllSkipped() As Integer
        Get
            Dim iValue As Integer
            Dim iCount As Integer = 0
            For Each iValue In oSkipped.Values
                iCount += iValue
            Next
            Return iCount
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string for a type that was never skipped.
    ''' </summary>
    Public ReadOnly Property SkippedNumbers(ByVal oType As eQuestionType) As String
        Get
            If oSkippedNumbers.ContainsKey(oType) Then
                Return oSkippedNumbers(oType)
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Skipped and Accepted expose the live lists, ordered by the enum's value.
    ''' </summary>
    Public ReadOnly Property Skipped() As SortedList(Of eQuestionType, Integer)
        Get
            Return oSkipped
        End Get
    End Property

    Public ReadOnly Property Accepted() As SortedList(Of eQuestionType, Integer)
        Get
            Return oAccepted
        End Get
    End Property
End Class
