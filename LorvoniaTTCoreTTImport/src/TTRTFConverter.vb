Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Web

Namespace Global.RTFConverter

    ''' <summary>
    ''' Reads an ExamView test saved as rich text. RtfPipe turns the RTF into HTML; its paragraphs and
    ''' table cells are then read in order: a section heading (Multiple Choice, True/False, ...) sets
    ''' the type of the questions after it, "1." starts a question, "a." to "j." start its choices, and
    ''' after "Answer Section" each numbered entry gives ANS:, PTS: and STA: for that question.
    ''' Pictures are saved under WorkingDirectory\images; Clean removes the folder.
    ''' </summary>
    Public Class TTRTFConverter

        Private Class RTFAnswer
            Public Text As String = ""
            Public HTML As String = ""
        End Class

        Private Class RTFQuestion
            Public Number As Integer
            Public Type As String = ""
            Public Text As String = ""
            Public HTML As String = ""
            ''' <summary>Keyed by choice letter, so a. b. c. d. laid out in two columns come back in order.</summary>
            Public Answers As New SortedList(Of String, RTFAnswer)
            Public CorrectAnswer As String = ""
            Public Points As Double = 1
            Public Standard As String = ""
        End Class

        ' A piece of a paragraph: the text between two tab stops, as plain text and as HTML.
        Private Structure Piece
            Public Text As String
            Public HTML As String
        End Structure

        Private Shared ReadOnly rxBlock As New Regex("<(p|td|li)\b[^>]*>(.*?)</\1>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        Private Shared ReadOnly rxTab As New Regex("<span style=""display:inline-block;width:[\d.]+px""></span>|\t", RegexOptions.IgnoreCase)
        Private Shared ReadOnly rxTag As New Regex("<[^>]+>")
        Private Shared ReadOnly rxNumber As New Regex("^_*\s*(\d+)\.(?:\s+(.*))?$", RegexOptions.Singleline)
        Private Shared ReadOnly rxChoice As New Regex("^([a-j])\.(?:\s+(.*))?$", RegexOptions.Singleline)
        Private Shared ReadOnly rxField As New Regex("(?<![A-Za-z])([A-Z]{3}):")
        Private Shared ReadOnly rxImage As New Regex("<img\b[^>]*\ssrc=""images/([^""]+)""", RegexOptions.IgnoreCase)

        Private m_Questions As New List(Of RTFQuestion)
        Private m_WorkingDirectory As String = Path.Combine(Path.GetTempPath(), "TTRTF" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Private m_ImageCount As Integer = 0

        ''' <summary>
        ''' Ends with a separator, so a file name from QuestionImages can be appended to it.
        ''' </summary>
        Public ReadOnly Property WorkingDirectory As String
            Get
                Return m_WorkingDirectory
            End Get
        End Property

        ''' <summary>
        ''' False when the file can't be read, isn't RTF, or holds no numbered question.
        ''' </summary>
        Public Function Parse(ByVal sFilename As String) As Boolean
            m_Questions.Clear()
            Try
                Dim sRTF As String = File.ReadAllText(sFilename)
                If Not sRTF.TrimStart().StartsWith("{\rtf", StringComparison.OrdinalIgnoreCase) Then Return False
                Directory.CreateDirectory(m_WorkingDirectory)
                Dim oSettings As New RtfPipe.RtfHtmlSettings()
                oSettings.ImageUriGetter = AddressOf SaveImage
                ReadHTML(RtfPipe.Rtf.ToHtml(sRTF, oSettings))
            Catch ex As Exception
                Return False
            End Try
            Return m_Questions.Count > 0
        End Function

        Public Sub Clean()
            Try
                If Directory.Exists(m_WorkingDirectory) Then Directory.Delete(m_WorkingDirectory, True)
            Catch ex As Exception
            End Try
        End Sub

        Private Function SaveImage(ByVal oPicture As RtfPipe.Picture) As String
            m_ImageCount += 1
            Dim sType As String = oPicture.Type.GetType().Name.Replace("Blip", "").ToLower()
            If sType = "jpeg" Then sType = "jpg"
            Dim sName As String = "image" & m_ImageCount & "." & sType
            Directory.CreateDirectory(m_WorkingDirectory & "images")
            File.WriteAllBytes(m_WorkingDirectory & "images" & Path.DirectorySeparatorChar & sName, oPicture.Bytes)
            Return "images/" & sName
        End Function

        Private Function SectionType(ByVal sText As String) As String
            Select Case sText.ToUpper()
                Case "MULTIPLE CHOICE", "TRUE/FALSE" : Return "SINGLE"
                Case "MULTIPLE RESPONSE" : Return "MULTI"
                Case "SHORT ANSWER", "COMPLETION" : Return "SHORT ANSWER"
                Case "NUMERIC RESPONSE" : Return "NUMERIC"
                Case "ESSAY", "PROBLEM" : Return "ESSAY"
                Case "MATCHING", "YES/NO", "MODIFIED TRUE/FALSE", "OTHER" : Return "OTHER"
            End Select
            Return Nothing
        End Function

        Private Sub ReadHTML(ByVal sHTML As String)
            Dim sSection As String = ""
            Dim bKey As Boolean = False
            Dim oQuestion As RTFQuestion = Nothing
            Dim oAnswer As RTFAnswer = Nothing
            ' The test's title stands again before "Answer Section"; the last line added to a
            ' question or choice is kept here so that it can be taken back.
            Dim oUndo As Action = Nothing

            For Each oMatch As Match In rxBlock.Matches(sHTML)
                Dim oPieces As New List(Of Piece)
                For Each sPart As String In rxTab.Split(oMatch.Groups(2).Value)
                    Dim p As Piece
                    p.HTML = sPart.Trim()
                    p.Text = HttpUtility.HtmlDecode(rxTag.Replace(sPart, "")).Replace(ChrW(160), " ").Trim()
                    If p.Text <> "" OrElse p.HTML.IndexOf("<img", StringComparison.OrdinalIgnoreCase) >= 0 Then oPieces.Add(p)
                Next
                If oPieces.Count = 0 Then Continue For
                Dim sLine As String = JoinText(oPieces, 0)
                Dim oTakeBack As Action = oUndo
                oUndo = Nothing

                If sLine.ToUpper() = "ANSWER SECTION" Then
                    If oTakeBack IsNot Nothing Then oTakeBack()
                    bKey = True
                    oQuestion = Nothing
                    Continue For
                End If
                If SectionType(sLine) IsNot Nothing Then
                    sSection = SectionType(sLine)
                    oQuestion = Nothing
                    Continue For
                End If

                ' Blanks for the student's answer ("____") come before the number.
                Dim i As Integer = 0
                While i < oPieces.Count AndAlso oPieces(i).Text <> "" AndAlso oPieces(i).Text.Trim("_"c) = ""
                    i += 1
                End While
                If i >= oPieces.Count Then Continue For

                Dim oNumber As Match = rxNumber.Match(oPieces(i).Text)
                If oNumber.Success Then
                    SplitLead(oPieces, i, oNumber)
                    Dim iNumber As Integer = CInt(oNumber.Groups(1).Value)
                    If bKey Then
                        oQuestion = m_Questions.Find(Function(q) q.Number = iNumber)
                    Else
                        oQuestion = New RTFQuestion With {.Number = iNumber, .Type = sSection}
                        m_Questions.Add(oQuestion)
                        oAnswer = Nothing
                    End If
                End If
                If oQuestion Is Nothing Then Continue For

                If bKey Then
                    ReadFields(oQuestion, JoinText(oPieces, i, vbTab))
                    Continue For
                End If

                If Not oNumber.Success AndAlso Not rxChoice.IsMatch(oPieces(i).Text) Then
                    Dim oQ As RTFQuestion = oQuestion, oA As RTFAnswer = oAnswer
                    Dim sWasText As String = If(oA Is Nothing, oQ.Text, oA.Text), sWasHTML As String = If(oA Is Nothing, oQ.HTML, oA.HTML)
                    oUndo = Sub()
                                If oA Is Nothing Then oQ.Text = sWasText : oQ.HTML = sWasHTML Else oA.Text = sWasText : oA.HTML = sWasHTML
                            End Sub
                End If

                ' Pieces before the first choice letter belong to the question (or, on a line
                ' without a letter after the choices began, to the last choice).
                Dim sBreak As String = If(oNumber.Success, " ", "<br />")
                While i < oPieces.Count
                    Dim oChoice As Match = rxChoice.Match(oPieces(i).Text)
                    If oChoice.Success Then
                        SplitLead(oPieces, i, oChoice)
                        oAnswer = New RTFAnswer
                        oQuestion.Answers(oChoice.Groups(1).Value.ToUpper()) = oAnswer
                        Continue While
                    End If
                    If oAnswer Is Nothing Then
                        oQuestion.Text = Append(oQuestion.Text, oPieces(i).Text, " ")
                        oQuestion.HTML = Append(oQuestion.HTML, oPieces(i).HTML, sBreak)
                        sBreak = " "
                    Else
                        oAnswer.Text = Append(oAnswer.Text, oPieces(i).Text, " ")
                        oAnswer.HTML = Append(oAnswer.HTML, oPieces(i).HTML, " ")
                    End If
                    i += 1
                End While
            Next
        End Sub

        ' Drops the number or letter from piece i: "1." alone goes, "1. text" leaves "text".
        Private Sub SplitLead(ByVal oPieces As List(Of Piece), ByRef i As Integer, ByVal oMatch As Match)
            If oMatch.Groups(2).Success AndAlso oMatch.Groups(2).Value.Trim() <> "" Then
                Dim p As Piece
                p.Text = oMatch.Groups(2).Value.Trim()
                p.HTML = HttpUtility.HtmlEncode(p.Text)
                oPieces(i) = p
            Else
                i += 1
            End If
        End Sub

        Private Function JoinText(ByVal oPieces As List(Of Piece), ByVal iStart As Integer, Optional ByVal sSeparator As String = " ") As String
            Dim sText As String = ""
            For i As Integer = iStart To oPieces.Count - 1
                sText = Append(sText, oPieces(i).Text, sSeparator)
            Next
            Return sText
        End Function

        Private Function Append(ByVal sText As String, ByVal sMore As String, ByVal sSeparator As String) As String
            If sMore = "" Then Return sText
            If sText = "" Then Return sMore
            Return sText & sSeparator & sMore
        End Function

        ' "ANS: B<tab>PTS: 1<tab>STA: MA.1.2": each label's value runs to the next label.
        Private Sub ReadFields(ByVal oQuestion As RTFQuestion, ByVal sText As String)
            Dim oLabels As MatchCollection = rxField.Matches(sText)
            For k As Integer = 0 To oLabels.Count - 1
                Dim iStart As Integer = oLabels(k).Index + oLabels(k).Length
                Dim iEnd As Integer = If(k < oLabels.Count - 1, oLabels(k + 1).Index, sText.Length)
                Dim sValue As String = sText.Substring(iStart, iEnd - iStart).Replace(vbTab, " ").Trim()
                Select Case oLabels(k).Groups(1).Value
                    Case "ANS" : oQuestion.CorrectAnswer = sValue
                    Case "PTS" : oQuestion.Points = Val(sValue)
                    Case "STA" : oQuestion.Standard = sValue
                End Select
            Next
        End Sub

        Public ReadOnly Property QuestionCount As Integer
            Get
                Return m_Questions.Count
            End Get
        End Property

        ''' <summary>
        ''' "SINGLE" (multiple choice, or true/false with no choices), "MULTI", "SHORT ANSWER",
        ''' "ESSAY", "NUMERIC", or "OTHER" for sections that aren't imported.
        ''' </summary>
        Public ReadOnly Property QuestionType(ByVal i As Integer) As String
            Get
                Return m_Questions(i).Type
            End Get
        End Property

        Public ReadOnly Property QuestionText(ByVal i As Integer) As String
            Get
                Return m_Questions(i).Text
            End Get
        End Property

        Public ReadOnly Property QuestionHTML(ByVal i As Integer) As String
            Get
                Return m_Questions(i).HTML
            End Get
        End Property

        Public ReadOnly Property QuestionPoints(ByVal i As Integer) As Double
            Get
                Return m_Questions(i).Points
            End Get
        End Property

        Public ReadOnly Property QuestionStandard(ByVal i As Integer) As String
            Get
                Return m_Questions(i).Standard
            End Get
        End Property

        ''' <summary>
        ''' The ANS: value: a letter, "A, C", "T"/"F", a number or text.
        ''' </summary>
        Public ReadOnly Property QuestionCorrectAnswer(ByVal i As Integer) As String
            Get
                Return m_Questions(i).CorrectAnswer
            End Get
        End Property

        ''' <summary>
        ''' Pictures shown in the question or its choices, as "images\name" under WorkingDirectory.
        ''' </summary>
        Public ReadOnly Property QuestionImages(ByVal i As Integer) As IEnumerable(Of String)
            Get
                Dim oImages As New List(Of String)
                Dim sHTML As String = m_Questions(i).HTML
                For Each oAnswer As RTFAnswer In m_Questions(i).Answers.Values
                    sHTML &= oAnswer.HTML
                Next
                For Each oMatch As Match In rxImage.Matches(sHTML)
                    Dim sFile As String = "images" & Path.DirectorySeparatorChar & oMatch.Groups(1).Value
                    If Not oImages.Contains(sFile) Then oImages.Add(sFile)
                Next
                Return oImages
            End Get
        End Property

        Public ReadOnly Property AnswerCount(ByVal i As Integer) As Integer
            Get
                Return m_Questions(i).Answers.Count
            End Get
        End Property

        Public ReadOnly Property AnswerText(ByVal i As Integer, ByVal j As Integer) As String
            Get
                Return m_Questions(i).Answers.Values(j).Text
            End Get
        End Property

        Public ReadOnly Property AnswerHTML(ByVal i As Integer, ByVal j As Integer) As String
            Get
                Return m_Questions(i).Answers.Values(j).HTML
            End Get
        End Property

    End Class

End Namespace
