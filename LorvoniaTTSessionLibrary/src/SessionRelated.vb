' Presents a base question inside one version, sharing the base's text, scoring and response
' store. TTVersionedQuestion forwards almost every property to the base, records which devices
' answered through this version and counts correct answers only among them.
' TTVersionedMultiChoiceQuestion adds a reordered answer list with two ten-slot maps, one from
' version position to base index and one back. Keypresses are converted to base order before the
' base stores them, while results, history and bullets are converted back to version order. The
' constructor, MapAnswers and MoveAnswer set up the list and maps that these conversions rely on.
Imports System.Xml
Imports System.ComponentModel

Partial Public Class TTVersionedMultiChoiceQuestion
    Inherits TTVersionedQuestion
    Implements ITTMultiChoiceQuestion


    ''' <summary>
    ''' Same object as oBase, held as MultiChoiceQuestion for answer and bullet access.
    ''' </summary>
    Private oMCBase As MultiChoiceQuestion

    ''' <summary>
    ''' Maps version position to base answer index, and oReverseAnswerMap maps base index back to
    ''' version position; both start as identity, so an unmapped version keeps the base order.
    ''' </summary>
    Private oAnswerMap() As Integer = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9}
    Private oReverseAnswerMap() As Integer = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9}


    Friend oAnswers As New List(Of TTAnswer)


    Friend Sub New(BaseQuestion As TTQuestion, Version As TTVersion)
        MyBase.new(BaseQuestion, Version)

        oMCBase = BaseQuestion

        oAnswers.Clear()

        ' Only SingleResponse base questions have their answers copied here, in base order; other
        ' types start empty until MapAnswers or AddAnswer fill the list.
        If oBase.BaseQuestionType = eQuestionType.SingleResponse Then
            For Each oAnswer As TTAnswer In CType(oBase, MultiChoiceQuestion).Answers
                oAnswers.Add(oAnswer)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Turns each keypress into an answer index and passes it through the forward map (version to
    ''' base), or with bReverse through the reverse map (base to version). It then writes the index
    ''' back as a digit in the base bullet style. Example with four answers reversed (map 3,2,1,0)
    ''' and 1-based bullets: B is index 1, maps to 2 and is written as 3.
    ''' </summary>
    Private Function ConvertAnswer(sResponse As String, Optional bReverse As Boolean = False) As String
        'Bullets can be A-J, a-j, 0-9 or 1-9, 0
        Dim oMap() As Integer

        If bReverse Then
            oMap = oReverseAnswerMap
        Else
            oMap = oAnswerMap
        End If

        Dim oBase As MultiChoiceQuestion = Me.oBase

        Dim sNewResponse As String = ""
        Dim sAnswer As Char = Nothing
        Dim iAnswer As Integer = 0

        For Each sAnswer In sResponse
            iAnswer = -1

            If Char.IsNumber(sAnswer) Then
                'Is between 0 and 9 
                If oBase.BulletStyle = eBulletStyle.Zero Then
                    'Do not need to do anything here, a 0-based number is a 0-based number
                    iAnswer = Val(sAnswer)
                Else
                    'Need to go from 1-based to 0-based, but is this 1-9, or 0?
                    If Val(sAnswer) = 0 Then
                        'This is a 0, so it goes to 9
                        iAnswer = 9
                    Else
                        'This is a 1-9
                        iAnswer = Val(sAnswer) - 1
                    End If
                End If
            ElseIf sAnswer >= "A" AndAlso sAnswer <= "J" Then
                ' A to J and a to j give 0 to 9 by position, whatever the bullet style.
                iAnswer = Asc(sAnswer) - 65
            ElseIf sAnswer >= "a" AndAlso sAnswer <= "j" Then
                iAnswer = Asc(sAnswer) - 97
            End If

            ' Characters that are not bullets, or that name an answer past this version's count,
            ' are dropped, so the result can be shorter than the input or empty.
            If iAnswer > -1 AndAlso iAnswer < oAnswers.Count Then
                If oBase.BulletStyle = eBulletStyle.Zero Then
                    iAnswer = oMap(iAnswer)
                Else
                    iAnswer = oMap(iAnswer) + 1
                    ' In 1-based style the tenth answer is written as 0.
                    If iAnswer = 10 Then
                        iAnswer = 0
                    End If
                End If

                ' Output is always digits, even when the input used letters.
                sNewResponse &= iAnswer
            End If

        Next


        Return sNewResponse
    End Function

    ''' <summary>
    ''' The base question stores the response converted to base order, so results can be merged
    ''' across versions; this version records it too. The unconverted keypresses are kept on the
    ''' response.
    ''' </summary>
    Public Overrides Function AddResponse(DeviceID As String, Response As String, TimeStamp As Date) As TTResponse
        Dim sConvertedAnswer = ConvertAnswer(Response)

        Dim oResponse As TTResponse = MyBase.AddResponse(DeviceID, sConvertedAnswer, TimeStamp)
        ' MyBase.AddResponse passes on what the base returned, which can be Nothing; the raw
        ' keypresses are attached only to a stored response.
        If Not IsNothing(oResponse) Then
            oResponse._RawResponse = Response
        End If

        Return oResponse
    End Function

    Public Overrides Function GetResults() As TTResults
        Return GetResults(oVersion.Participants)
    End Function

    Public Overrides Function GetResults(oList As ICollection(Of TTParticipant)) As TTResults
        'Sanity check
        If IsNothing(oList) Then
            ' A missing list falls back to this version's participants.
            Return GetResults()
        End If

        ' Matching results are passed through without reordering.
        If Base.TPQuestionType = eQuestionType.Matching Then
            Return Base.GetResults(oList)
        Else
            Dim oInternalResults As TTResults = Base.GetResults(oList)
            Dim oResults As New TTResults

            Dim oCurrentResult As TTResult

            'Do we need to remap this stuff?
            For i As Integer = 0 To oAnswers.Count - 1
                ' Picks the base result for the answer at version position i, so rows come out in
                ' version order; each name gets the base question's Valid entry for that position
                ' appended.
                oCurrentResult = oInternalResults.oResults(oAnswerMap(i))
                oResults.AddResult(oCurrentResult.Name & oMCBase.Valid(i), oCurrentResult)
            Next

            ' The participant count comes from the version, while responders and responses are the
            ' base counts over the given list.
            oResults.Participants = Parent.ParticipantCount
            oResults.Responders = oInternalResults.Responders
            oResults.Responses = oInternalResults.Responses
            oResults.Title = oInternalResults.Title

            Return oResults
        End If
    End Function

    Public Overrides ReadOnly Property ResponseHistoryEntries(sDeviceID As String) As IEnumerable(Of ResponseEntry)
        Get
            'Response history entries need to be mapped as well

            Dim oEntries As New List(Of ResponseEntry)
            Dim oBaseEntries As IEnumerable(Of ResponseEntry) = Base.ResponseHistoryEntries(sDeviceID)

            If Not IsNothing(oBaseEntries) Then
                For Each oEntry As ResponseEntry In oBaseEntries
                    ' History is stored in base order, so each entry is converted back to the
                    ' bullets this version showed.
                    oEntries.Add(New ResponseEntry(ConvertAnswer(oEntry.Response, True), oEntry.TimeStamp))
                Next
            End If

            Return oEntries
        End Get
    End Property

    ''' <summary>
    ''' For each of the ten slots, gives the base index of the answer at that version position.
    ''' Slots past this version's answer count, and answers not found in the base, map to
    ''' themselves, so the result can be passed to MapAnswers.
    ''' </summary>
    Public ReadOnly Property AnswerMap As Integer()
        Get
            Dim oMap(9) As Integer

            Dim iIndex As Integer = 0

            Do
                oMap(iIndex) = -1

                If iIndex < oAnswers.Count Then
                    Dim oAnswer As TTAnswer = oAnswers(iIndex)

                    For iBaseIndex As Integer = 0 To oMCBase.AnswerCount - 1
                        ' Matched by reference, so an answer with the same text but a different
                        ' object counts as not found.
                        If oAnswer Is oMCBase.Answers(iBaseIndex) Then
                            oMap(iIndex) = iBaseIndex
                            Exit For
                        End If
                    Next

                    'If this hasn't been assigned yet then something happened.  Just treat it as a new answer
                    If oMap(iIndex) = -1 Then
                        oMap(iIndex) = iIndex
                    End If

                Else
                    oMap(iIndex) = iIndex
                End If

                iIndex += 1
            Loop While iIndex <= 9

            Return oMap
        End Get
    End Property

    ''' <summary>
    ''' Expects a permutation of 0 to 9 like the one AnswerMap returns. Each value indexes the
    ''' reverse map, so a value outside 0 to 9 throws, and only the first ten entries are read.
    ''' Example with three base answers and map 2,0,1,3,...,9: oAnswers becomes base answers 2, 0,
    ''' 1, and slots 3 to 9 are skipped because their indices reach the base count.
    ''' </summary>
    Public Sub MapAnswers(oMap() As Integer)
        oAnswers.Clear()

        Dim iIndex As Integer = 0

        Do
            If iIndex < oMap.Length Then
                oAnswerMap(iIndex) = oMap(iIndex)
                oReverseAnswerMap(oMap(iIndex)) = iIndex
            Else
                oAnswerMap(iIndex) = iIndex
                oReverseAnswerMap(iIndex) = iIndex
            End If

            If oAnswerMap(iIndex) < oMCBase.AnswerCount Then
                oAnswers.Add(oMCBase.Answers(oAnswerMap(iIndex)))
            End If

            iIndex += 1
        Loop While iIndex <= 9
    End Sub

    ''' <summary>
    ''' Returns Nothing rather than an empty sequence when there are no answers, so callers must
    ''' check for it.
    ''' </summary>
    Public ReadOnly Property Answers() As System.Collections.Generic.IEnumerable(Of TTAnswer)
        Get
            If oAnswers.Count = 0 Then
                Return Nothing
            Else
                Return oAnswers
            End If
        End Get
    End Property

    ''' <summary>
    ''' Turns a keypress number into a version answer. With 1-based bullets, (Response + 9) Mod 10
    ''' maps 1 to 0, 9 to 8 and 0 to 9, while zero-based numbers are used as they are; numbers past
    ''' the answer count give Nothing.
    ''' </summary>
    Public Function AnswerLookup(Response As Integer) As TTAnswer
        If oMCBase.BulletStyle <> eBulletStyle.Zero Then
            'Adjust for the 0-9 pos
            Response = (Response + 9) Mod 10
        End If

        If Response < 0 Or Response >= oAnswers.Count Then
            Return Nothing
        Else
            Return oAnswers(Response)
        End If
    End Function

    Public ReadOnly Property Answers(Index As Integer) As TTAnswer Implements ITTMultiChoiceQuestion.Answers
        Get
            If Index < 0 OrElse Index >= oAnswers.Count Then
                Return Nothing
            Else
                Return oAnswers(Index)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Changes only this version's list and raises PropertyChanged for Answers; the maps are left
    ''' as they were.
    ''' </summary>
    Friend Sub AddAnswer(oAnswer As TTAnswer)
        oAnswers.Add(oAnswer)
        NotifyPropertyChanged("Answers")
    End Sub

    Friend Sub RemoveAnswer(oAnswer As TTAnswer)
        oAnswers.Remove(oAnswer)
        NotifyPropertyChanged("Answers")
    End Sub

    'Same thing here as with Matching questions
    Public Function HasCorrectAnswer(Optional AnswerNumber As Integer = -1) As Boolean
        Return oMCBase.HasCorrectAnswer(-1)
    End Function

    Public Overrides ReadOnly Property IsGraded As Boolean Implements ITTMultiChoiceQuestion.IsGraded
        Get
            Return oMCBase.IsGraded
        End Get
    End Property

    Public ReadOnly Property HasAdvancedPoints As Boolean Implements ITTMultiChoiceQuestion.HasAdvancedPoints
        Get
            Return oMCBase.HasAdvancedPoints
        End Get
    End Property

    Public ReadOnly Property AnswerCount As Integer Implements ITTMultiChoiceQuestion.AnswerCount
        Get
            Return oAnswers.Count
        End Get
    End Property

    ''' <summary>
    ''' Requires each answer in oAnswers to be one of the base answers, since the search stops only
    ''' on a match; slots past the answer count keep their old values.
    ''' </summary>
    Private Sub UpdateAnswerMap()
        'This sub doesn't need to worry about the count of baseanswers, just updates the maps to reflect the situation in oAnswers
        For i As Integer = 0 To oAnswers.Count - 1
            Dim index As Integer = 0
            While oMCBase.Answers(index) IsNot oAnswers(i)
                index += 1
            End While

            oAnswerMap(i) = index
            oReverseAnswerMap(index) = i
        Next
    End Sub

    Public Sub MoveAnswer(OldIndex As Integer, NewIndex As Integer) Implements ITTMultiChoiceQuestion.MoveAnswer
        ' The List indexer throws for an OldIndex out of range; the Nothing check only catches an
        ' empty slot.
        Dim oAnswer As TTAnswer = oAnswers.Item(OldIndex)

        If oAnswer Is Nothing Then
            Exit Sub
        End If

        oAnswers.RemoveAt(OldIndex)

        ' NewIndex is judged against the list after removal, so a target at or past the end
        ' appends. Example with four answers, moving 0 to 3: three remain, 3 is not below 3, and
        ' the answer is appended at position 3.
        If NewIndex >= 0 AndAlso NewIndex < oAnswers.Count _
            Then oAnswers.Insert(NewIndex, oAnswer) _
            Else oAnswers.Add(oAnswer)

        ' Rebuilds the forward and reverse maps for the new order; an answer not found in the base
        ' maps to base index 0.
        For i As Integer = 0 To oAnswers.Count - 1
            oAnswerMap(i) = FindBaseAnswerIndex(oAnswers(i))
            oReverseAnswerMap(oAnswerMap(i)) = i
        Next

        NotifyPropertyChanged("Answers")
    End Sub


    ''' <summary>
    ''' The bullet follows the answer's position in this version, so the same answer can show
    ''' different bullets in different versions; an answer not in this version gives an empty
    ''' string.
    ''' </summary>
    Public Function GetBullet(oAnswer As TTAnswer) As String Implements ITTMultiChoiceQuestion.GetBullet
        For i As Integer = 0 To oAnswers.Count - 1
            If oAnswer Is oAnswers(i) Then
                Return oMCBase.GetBullet(i)
            End If
        Next

        Return ""
    End Function

    Private Function FindBaseAnswerIndex(oAnswer As TTAnswer) As Integer
        For i As Integer = 0 To oMCBase.AnswerCount - 1
            If oAnswer Is oMCBase.Answers(i) Then
                Return i
            End If
        Next

        Return 0
    End Function


    ''' <summary>
    ''' Builds a stand-alone XHTML page with the template's fonts. Question HTML with absolute image
    ''' paths comes first, then plain text, then the base's empty-question text; answers follow in
    ''' version order, with bullets chosen by version position.
    ''' </summary>
    Public Overrides Function GetQuestionHTML(Optional ShowCorrectAnswer As Boolean = True) As String

        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Strict//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-strict.dtd"">")
        sb.AppendLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
        sb.AppendLine("<head>")
        sb.AppendLine("<title>")
        sb.AppendLine("</title>")
        sb.AppendLine("<meta http-equiv=""content-type"" content=""text/html;charset=utf-8"" />")
        sb.AppendLine("<style type=""text/css""> body {padding-top: 4%;padding-left: 2%;padding-left: 2%;} ")
        sb.Append(".TPQuestion {")
        sb.Append(" padding-bottom: 14px;")
        sb.Append(" font-family: " & oBase.Parent.Template.QuestionFont & ";")
        sb.Append(" font-size: " & oBase.Parent.Template.QuestionFontSize & "px;")
        sb.Append("}")
        sb.Append(".TPAnswer {")
        sb.Append(" vertical-align: top;")
        sb.Append(" font-family: " & oBase.Parent.Template.AnswerFont & ";")
        sb.Append(" font-size: " & oBase.Parent.Template.AnswerFontSize & "px;")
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

        If Me.HTML <> "" Then
            sb.Append(Me.HTMLWithFullImagePaths)
        ElseIf Me.Text <> "" Then
            sb.AppendLine(Me.Text)
        Else
            sb.AppendLine(Me.Base.EmptyQuestionText)
        End If

        sb.AppendLine("</div>")
        sb.AppendLine("<table class=""TPAnswer"">")

        For i As Integer = 0 To Me.AnswerCount - 1
            sb.AppendLine("<tr>")

            If ShowCorrectAnswer And Me.Answers(i).IsCorrect Then
                sb.AppendLine("<td class=""TPCorrectAnswerIndicator"">&#x2713;</td>")
            Else
                ' The empty indicator cell keeps the answer column aligned when no check mark is
                ' shown.
                sb.AppendLine("<td class=""TPCorrectAnswerIndicator""/>")
            End If

            sb.Append("<td class=""TPAnswerBullet"">")
            sb.AppendLine(Me.oMCBase.GetBullet(i) & ". </td>")

            If Me.Answers(i).HTML <> "" Then
                sb.AppendLine("<td>" & Me.Answers(i).HTMLWithFullImagePaths & "</td>")
            ElseIf Me.Answers(i).Text <> "" Then
                sb.AppendLine("<td>" & Me.Answers(i).Text & "</td>")
            Else
                sb.AppendLine("<td>" & Me.Base.EmptyQuestionText & "</td>")
            End If

            sb.AppendLine("</tr>")
        Next

        sb.AppendLine("</table>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")

        Return sb.ToString
    End Function


    ''' <summary>
    ''' Writes the base GUID and this version's answer IDs in version order; the order of the answer
    ''' elements is what records the reordering.
    ''' </summary>
    Public Overrides Sub Save(ByRef xWriter As System.Xml.XmlWriter)
        Dim sResponse As String = ""

        xWriter.WriteStartElement("question")
        SimpleNode(xWriter, "guid", ShowGUID(oBase.GUID))

        xWriter.WriteStartElement("answermap")

        For iAnswer As Integer = 0 To oAnswers.Count - 1
            SimpleNode(xWriter, "answer", ShowGUID(oAnswers(iAnswer).ID))
        Next

        xWriter.WriteEndElement()
        xWriter.WriteEndElement()
    End Sub

    Public ReadOnly Property MCBase As MultiChoiceQuestion Implements ITTMultiChoiceQuestion.MCBase
        Get
            Return oMCBase
        End Get
    End Property

    ''' <summary>
    ''' Converts a base-order response to this version's bullets, as ResponseHistoryEntries does.
    ''' </summary>
    Public Function ConvertResponseForVersion(sResponse As String) As String
        Return ConvertAnswer(sResponse, True)
    End Function
End Class

''' <summary>
''' Content, scoring and the full response store live on the base question; this object tracks which
''' devices answered through this version.
''' </summary>
Public Class TTVersionedQuestion
    Implements ITTQuestion

    Friend oVersion As TTVersion
    Friend oBase As TTQuestion

    ''' <summary>
    ''' Responses given through this version only, keyed by the device ID as passed to AddResponse;
    ''' the base holds the responses of every version.
    ''' </summary>
    Friend oResponses As New SortedList(Of String, TTResponse)

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New(BaseQuestion As TTQuestion, Version As TTVersion)
        oBase = BaseQuestion
        oVersion = Version
    End Sub

    Public Property Text() As String Implements ITTQuestion.Text
        Get
            Return oBase.Text
        End Get
        Set(ByVal value As String)
            ' Writes through to the shared base and raises PropertyChanged only when the value
            ' changes.
            If oBase.Text <> value Then
                oBase.Text = value
                NotifyPropertyChanged("Text")
            End If
        End Set
    End Property

    Public Property HTML() As String Implements ITTQuestion.HTML
        Get
            Return oBase.HTML
        End Get
        Set(ByVal value As String)
            If oBase.HTML <> value Then
                oBase.HTML = value
                NotifyPropertyChanged("HTML")
            End If
        End Set
    End Property

    Public ReadOnly Property HTMLWithFullImagePaths As String Implements ITTQuestion.HTMLWithFullImagePaths
        Get
            Return ConvertImagePathsToFull(HTML, Me.Parent.BaseSession.WorkingDirectory)
        End Get
    End Property

    Private Function ConvertImagePathsToFull(sHTML As String, WorkingPath As String) As String
        If Not String.IsNullOrEmpty(WorkingPath) Then
            Try
                Dim sRepl As String
                Dim oBasePath As Uri = New Uri(WorkingPath & "images" & "/")

                sRepl = "src=" & Chr(34) & oBasePath.AbsoluteUri

                Dim r As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("src=""images(\\|/)")

                sHTML = r.Replace(sHTML, sRepl)
            Catch
            End Try
        End If

        Return sHTML
    End Function

    Public Property Key As String Implements ITTQuestion.Key
        Get
            Return oBase.Key
        End Get
        Set(value As String)
            oBase.Key = value
        End Set
    End Property

    Public ReadOnly Property TPQuestionType As eQuestionType Implements ITTQuestion.TPQuestionType
        Get
            Return oBase.TPQuestionType
        End Get
    End Property

    Public ReadOnly Property MaxPoints As Double
        Get
            Return oBase.MaxPoints
        End Get
    End Property

    Public ReadOnly Property IsVersion As Boolean Implements ITTQuestion.IsVersion
        Get
            Return True
        End Get
    End Property

    'Might as well make sure that this works properly
    Public ReadOnly Property Index As Integer
        Get
            Dim i As Integer = 0
            ' Position by reference in the version's question list, or -1 when this object is not
            ' in it.
            For Each oQuestion As ITTQuestion In Parent.Questions
                If oQuestion Is Me Then
                    Return i
                End If

                i += 1
            Next

            Return -1
        End Get
    End Property

    Public Overridable Function AddResponse(DeviceID As String, Response As String, TimeStamp As Date) As TTResponse
        Dim oResponse As TTResponse = oBase.AddResponse(DeviceID, Response, TimeStamp)

        ' Only responses the base accepted are recorded, and a second response from the same
        ' device replaces the first.
        If oResponse IsNot Nothing _
            Then If oResponses.ContainsKey(DeviceID) Then oResponses(DeviceID) = oResponse Else oResponses.Add(DeviceID, oResponse)

        Return oResponse
    End Function

    Public Overridable Function RemoveResponse(DeviceID As String) As Boolean
        ' The local entry is removed whether or not the base reported a removal; the result
        ' returned is the base's.
        Dim bRemoved As Boolean = oBase.RemoveResponse(DeviceID)
        oResponses.Remove(DeviceID)
        Return bRemoved
    End Function

    Public ReadOnly Property ResponseCount As Integer Implements ITTQuestion.ResponseCount
        Get
            Return oResponses.Count()
        End Get
    End Property

    Overloads ReadOnly Property Responses() As IEnumerable(Of TTResponse)
        Get
            Return oResponses.Values
        End Get
    End Property

    Overloads ReadOnly Property Responses(Index As Integer) As TTResponse
        Get
            ' Index follows the sorted device ID order of oResponses.
            If Index >= 0 And Index < oResponses.Count Then
                Return oResponses.Values(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other overloads, this reads the base question's store after normalizing with
    ''' LTrimZeros, so it finds responses given in any version.
    ''' </summary>
    Overloads ReadOnly Property Responses(DeviceID As String) As TTResponse
        Get
            DeviceID = LTrimZeros(DeviceID)

            If Base.oResponses.ContainsKey(DeviceID) Then
                Return oBase.oResponses.Item(DeviceID)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property ResponseHistoryEntries(sDeviceID As String) As IEnumerable(Of ResponseEntry) Implements ITTQuestion.ResponseHistoryEntries
        Get
            Return oBase.ResponseHistoryEntries(sDeviceID)
        End Get
    End Property

    Public Sub Remove() Implements ITTQuestion.Remove
        oVersion.oQuestions.Remove(Me)
    End Sub


    Public Overridable Function GetResults() As TTResults Implements ITTQuestion.GetResults
        Return GetResults(oVersion.Participants)
    End Function

    Public Overridable Function GetResults(oList As ICollection(Of TTParticipant)) As TTResults Implements ITTQuestion.GetResults
        'Sanity check
        If Not IsNothing(oList) Then
            Return oBase.GetResults(oList)
        Else
            Return GetResults()
        End If
    End Function

    ''' <summary>
    ''' Scores every response held by the base, including those from other versions.
    ''' </summary>
    Public Sub Score() Implements ITTQuestion.Score
        For Each oResponse As TTResponse In Base.oResponses.Values
            Base.Score(oResponse)
        Next
    End Sub

    Public Function TotalCorrect() As Integer Implements ITTQuestion.TotalCorrect
        Dim iCorrect As Integer = 0

        For Each oresponse As TTResponse In Me.oResponses.Values
            ' Scores on demand when the base is not marked scored, then counts only this version's
            ' correct responses.
            If Not oBase.bScored Then
                oBase.Score(oresponse)
            End If
            If oresponse.State = eValueType.Correct Then
                iCorrect += 1
            End If
        Next

        Return iCorrect
    End Function

    Public Function PercentCorrect() As Double Implements ITTQuestion.PercentCorrect
        ' Gives a fraction, not a percentage: 3 correct out of 4 gives 0.75, and no responses
        ' gives 0.
        If Me.oResponses.Count > 0 Then
            Return TotalCorrect() / oResponses.Count
        Else
            Return 0.0
        End If

    End Function

    Public Overridable ReadOnly Property IsGraded As Boolean
        Get
            Return oBase.IsGraded
        End Get
    End Property


    Public ReadOnly Property Base As TTQuestion Implements ITTQuestion.Base
        Get
            Return oBase
        End Get
    End Property


    Public ReadOnly Property Parent As ITTQuestionList Implements ITTQuestion.Parent
        Get
            Return oVersion
        End Get
    End Property


    Public ReadOnly Property ScoringInfo As TTScoringInfo Implements ITTQuestion.ScoringInfo
        Get
            Return oBase.ScoringInfo
        End Get
    End Property


    Public ReadOnly Property Standards As List(Of TTStandard)
        Get
            Return oBase.Standards
        End Get
    End Property

    Public ReadOnly Property HasStandard(oGUID As Guid) As TTStandard
        Get
            For i As Integer = 0 To Standards.Count - 1
                ' Case-insensitive comparison against the GUID's default hyphenated string, so
                ' only IDs in that form match.
                If UCase(Standards(i).ID) = UCase(oGUID.ToString) Then
                    Return Standards(i)
                End If
            Next

            Return Nothing
        End Get
    End Property

    Public Overridable Function GetQuestionHTML(Optional ShowCorrectAnswer As Boolean = True) As String Implements ITTQuestion.GetQuestionHTML
        Return oBase.GetQuestionHTML(ShowCorrectAnswer)
    End Function

    ''' <summary>
    ''' Only the base GUID is written; the multiple-choice override adds the answer order.
    ''' </summary>
    Public Overridable Sub Save(ByRef xWriter As System.Xml.XmlWriter)
        xWriter.WriteStartElement("question")
        SimpleNode(xWriter, "guid", ShowGUID(oBase.GUID))
        xWriter.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Friend, so derived versions such as the multiple-choice one can raise PropertyChanged.
    ''' </summary>
    Friend Sub NotifyPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
    End Sub
End Class
