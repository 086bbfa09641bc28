' Defines three polling slide types, for ranking data, short answer and true/false questions, on
' top of TPPollingSlide. During conversion, a slide's shapes and tags are turned into a question
' in a new session and stored in the inherited _Slide and _Question fields before the base
' conversion and SaveSlide run. PopulateSlide and UpdateAnswers write the question's answers back
' into a shape named "TPAnswers". Ranking slides also register their question in shared
' dictionaries on TPRankingChartSlide, so that slides with the same RANKID key feed one ranking
' data object. Ranking slides also start a poll by sending the serialized question list through
' g_oPipeClient.
Imports Lorvonia
Imports Lorvonia.TTNamedPipe

#Region "TPRankingDataSlide"
''' <summary>
''' Slide holding one question of a ranking, linked to shared ranking data and items created during
''' conversion.
''' </summary>
Public Class TPRankingDataSlide
    Inherits TPPollingSlide

    Public Sub New()

    End Sub

    Public Overrides Sub ValidateSlide()
        MyBase.ValidateSlide()
    End Sub

    Public Overrides ReadOnly Property SupportsStats() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Builds a single-response question from the TPQuestion and TPAnswers shapes, then attaches it
    ''' to the ranking data named by the RANKID tag. It then applies the ZeroBased and ReviewOnly
    ''' tags, sets the polling tags and calls the base conversion before saving.
    ''' </summary>
    Public Overrides Sub Convert2008Slide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)

        Dim oTPSession As New Lorvonia.TTSessionLibrary.TTSession(TTSessionLibrary.TTSessionType.DraleZa)
        Dim oTPQuestion As Lorvonia.TTSessionLibrary.MultiChoiceQuestion,
            oQuestionShape, oAnswerShape As Microsoft.Office.Interop.PowerPoint.Shape

        ' The question is assigned to a MultiChoiceQuestion variable, so the session must return
        ' that type for a SingleResponse question, or the conversion fails at runtime.
        _Question = oTPSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse)

        oTPQuestion = _Question

        _Slide = oSlide
        oSlide.Tags.Add("Type", CStr(ITPSlide.TPSlideType.RankingDataSlide))

        'Get the question (includes split question properties)
        oQuestionShape = GetShape(oSlide, "TPQuestion")
        If Not oQuestionShape Is Nothing Then
            If oQuestionShape.HasTextFrame Then
                Dim sQuestion As String,
                        e As Exception

                Try
                    sQuestion = oQuestionShape.TextFrame.TextRange.Text
                    ' Tabs and vertical tabs are removed; PowerPoint stores a soft line break
                    ' (Shift+Enter) as a vertical tab.
                    sQuestion = Replace(sQuestion, vbTab, "")
                    sQuestion = Replace(sQuestion, vbVerticalTab, "")
                    oTPQuestion.Text = sQuestion

                Catch e
                    ' On failure the question text stays unset, but conversion carries on with the
                    ' answers.
                    MsgBox(e.ToString)
                End Try


            End If
        End If

        oAnswerShape = GetShape(oSlide, "TPAnswers")
        If Not oAnswerShape Is Nothing Then
            If oAnswerShape.HasTextFrame Then
                ' Each paragraph becomes one answer in order, so a shape with five paragraphs
                ' gives five answers and, below, a Scale of 5.
                For i As Integer = 1 To oAnswerShape.TextFrame.TextRange.Paragraphs.Count
                    oTPQuestion.AddAnswer(oAnswerShape.TextFrame.TextRange.Paragraphs(i).Text)
                Next
            End If
        End If

        Dim sXML As String,
            oRankingData As Lorvonia.TTSessionLibrary.TTRankingData,
            oRankingQuestionInfo As Lorvonia.TTSessionLibrary.TTRankingQuestionInfo,
            oRankingItem As Lorvonia.TTSessionLibrary.TTRankingItem,
            oRankingItem2 As Lorvonia.TTSessionLibrary.TTRankingItem

        ' Only the part before the "|smicln|" separator is used, both as the dictionary key and,
        ' on its first use, as the ranking data's GUID. New Guid throws if that text is not in
        ' GUID form.
        sXML = Split(oSlide.Tags.Item("RANKID"), "|smicln|")(0)

        ' Every slide whose RANKID gives the same key reuses the same TTRankingData, so each of
        ' them appends its own question info to it.
        If TPRankingChartSlide.ConversionData.ContainsKey(sXML) Then
            oRankingData = TPRankingChartSlide.ConversionData.Item(sXML)
        Else
            oRankingData = New Lorvonia.TTSessionLibrary.TTRankingData(Nothing)
            oRankingData.ID = New Guid(sXML)
            TPRankingChartSlide.ConversionData.Add(sXML, oRankingData)
        End If

        ' A slide ranks either one item named by RANKITEMTEXT or a pair named by ONEPAIREDTEXT and
        ' TWOPAIREDTEXT. Items are looked up by text in ConversionItems, and only newly created
        ' items are added to the current ranking data's Items.
        If oSlide.Tags.Item("RANKITEMTEXT") <> "" Then

            If TPRankingChartSlide.ConversionItems.ContainsKey(oSlide.Tags.Item("RANKITEMTEXT")) Then
                oRankingItem = TPRankingChartSlide.ConversionItems.Item(oSlide.Tags.Item("RANKITEMTEXT"))
            Else
                oRankingItem = New Lorvonia.TTSessionLibrary.TTRankingItem(oSlide.Tags.Item("RANKITEMTEXT"))
                TPRankingChartSlide.ConversionItems.Add(oSlide.Tags.Item("RANKITEMTEXT"), oRankingItem)
                oRankingData.Items.Add(oRankingItem)
            End If

            ' AXISLETTER is stored one-based on the slide, so a tag of "1" becomes axis 0; CInt
            ' throws on an empty or non-numeric tag.
            oRankingQuestionInfo = New Lorvonia.TTSessionLibrary.TTRankingQuestionInfo(TTSessionLibrary.PublicMethods.ShowGUID(oTPQuestion.GUID), CInt(oSlide.Tags.Item("AXISLETTER")) - 1, oRankingItem)

        Else

            If TPRankingChartSlide.ConversionItems.ContainsKey(oSlide.Tags.Item("ONEPAIREDTEXT")) Then
                oRankingItem = TPRankingChartSlide.ConversionItems.Item(oSlide.Tags.Item("ONEPAIREDTEXT"))
            Else
                oRankingItem = New Lorvonia.TTSessionLibrary.TTRankingItem(oSlide.Tags.Item("ONEPAIREDTEXT"))
                TPRankingChartSlide.ConversionItems.Add(oSlide.Tags.Item("ONEPAIREDTEXT"), oRankingItem)
                oRankingData.Items.Add(oRankingItem)
            End If


            If TPRankingChartSlide.ConversionItems.ContainsKey(oSlide.Tags.Item("TWOPAIREDTEXT")) Then
                oRankingItem2 = TPRankingChartSlide.ConversionItems.Item(oSlide.Tags.Item("TWOPAIREDTEXT"))
            Else
                oRankingItem2 = New Lorvonia.TTSessionLibrary.TTRankingItem(oSlide.Tags.Item("TWOPAIREDTEXT"))
                TPRankingChartSlide.ConversionItems.Add(oSlide.Tags.Item("TWOPAIREDTEXT"), oRankingItem2)
                oRankingData.Items.Add(oRankingItem2)
            End If
            oRankingQuestionInfo = New Lorvonia.TTSessionLibrary.TTRankingQuestionInfo(TTSessionLibrary.PublicMethods.ShowGUID(oTPQuestion.GUID), CInt(oSlide.Tags.Item("AXISLETTER")) - 1, oRankingItem, oRankingItem2)

        End If

        oRankingData.Questions.Add(oRankingQuestionInfo)
        ' Each converted slide overwrites Scale, so the answer count of the last slide converted
        ' for this ranking data is the one that stays.
        oRankingData.Scale = oTPQuestion.AnswerCount

        ' Only "True" changes the bullet style; any other value leaves the question's default.
        If oSlide.Tags.Item("ZeroBased") = "True" Then
            oTPQuestion.BulletStyle = Lorvonia.TTSessionLibrary.eBulletStyle.Zero
        End If

        If oSlide.Tags.Item("ReviewOnly") = "True" Then
            oTPQuestion.ShowResults = False
        Else
            oTPQuestion.ShowResults = True
        End If

        ' Polling tags are written before the base conversion and SaveSlide run.
        oSlide.Tags.Add("AutoOpenPoll", "True")
        oSlide.Tags.Add("LiveCharting", "False")


        MyBase.Convert2008Slide(oSlide)

        SaveSlide()

    End Sub

    ''' <summary>
    ''' Runs the base population first, then treats the slide's second shape as the answer body. It
    ''' names that shape TPAnswers so that GetShape can find it in UpdateAnswers.
    ''' </summary>
    Public Overrides Sub PopulateSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)

        MyBase.PopulateSlide(oSlide)

        Dim oTPQuestion As TTSessionLibrary.MultiChoiceQuestion

        oTPQuestion = _Question

        'Add the Answer Shape
        Dim oAnswerShape As Microsoft.Office.Interop.PowerPoint.Shape
        oAnswerShape = oSlide.Shapes.Item(2)
        oAnswerShape.Name = "TPAnswers"

        'Fill in the answers
        Dim sAnswers As String,
                oTPAnswer As Lorvonia.TTSessionLibrary.TTAnswer

        For Each oTPAnswer In oTPQuestion.Answers
            If sAnswers Is Nothing Then
                sAnswers = oTPAnswer.Text
            Else
                sAnswers = sAnswers + vbNewLine + oTPAnswer.Text
            End If
        Next

        oAnswerShape.TextFrame.TextRange.Text = sAnswers
        ' Ranking answers always use Arabic numbering, whatever the question's BulletStyle.
        oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Type = Microsoft.Office.Interop.PowerPoint.PpBulletType.ppBulletNumbered
        oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod


    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Ranking Data"
        End Get
    End Property

    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.RankingDataSlide
        End Get
    End Property

    ''' <summary>
    ''' Indexes Shapes by name directly, so the slide must contain a shape named TPQuestion.
    ''' </summary>
    Friend Overrides Sub UpdateQuestion()

        Dim oQuestionShape As Microsoft.Office.Interop.PowerPoint.Shape

        oQuestionShape = _Slide.Shapes("TPQuestion")
        oQuestionShape.TextFrame.TextRange.Text = _Question.Text

    End Sub

    ''' <summary>
    ''' Strips empty paragraphs, then replaces the whole answer text with the question's current
    ''' answers and re-applies Arabic numbering. Nothing happens if the TPAnswers shape is absent.
    ''' </summary>
    Protected Overrides Sub UpdateAnswers()

        Dim oAnswerShape As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPAnswers")

        If Not oAnswerShape Is Nothing Then

            Dim oAnswerText As Microsoft.Office.Interop.PowerPoint.TextRange

            oAnswerText = oAnswerShape.TextFrame.TextRange.Paragraphs
            ClearEmptyParagraphs(oAnswerText)


            Dim oQuestion As TTSessionLibrary.MultiChoiceQuestion

            oQuestion = _Question

            Dim sAnswers As String

            sAnswers = Nothing

            For Each oAnswer As TTSessionLibrary.TTAnswer In oQuestion.Answers
                If sAnswers Is Nothing Then
                    sAnswers = oAnswer.Text
                Else
                    sAnswers = sAnswers & vbNewLine & oAnswer.Text
                End If
            Next

            oAnswerShape.TextFrame.TextRange.Text = sAnswers
            oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod

        End If

    End Sub

    ''' <summary>
    ''' Sends the question list to the pipe server as a PollQuestion message, toggles the countdown
    ''' and response counter shapes, asks for a response grid if the slide has one, marks the slide
    ''' as polling and refreshes the polling controls.
    ''' </summary>
    Protected Overrides Sub StartPolling()

        Dim oMemStream As System.IO.MemoryStream = _Question.Parent.SaveQuestionList(),
            bContents() As Byte

        ' After SaveQuestionList the stream's Position equals the bytes written, so the buffer is
        ' sized to that count before rewinding; a Position of 0 gives an empty array.
        ReDim bContents(oMemStream.Position - 1)
        oMemStream.Position = 0

        oMemStream.Read(bContents, 0, bContents.Length)

        Dim sXML As String = System.Text.Encoding.UTF8.GetString(bContents)

        Dim oMessage As Lorvonia.TTNamedPipe.TTMessage

        oMessage = g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.PollQuestion)

        oMessage.Value("Question") = sXML
        oMessage.Value("SlideIndex") = _Slide.SlideIndex

        Dim oShape As Microsoft.Office.Interop.PowerPoint.Shape,
                oRSHape As Microsoft.Office.Interop.PowerPoint.Shape

        ' While the poll runs, the countdown shape is hidden and the response counter is shown.
        ' The message tells the receiver about the counter only when that shape exists.
        oShape = GetShape(_Slide, "TPCountdown")
        If Not oShape Is Nothing Then
            oShape.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
        End If


        oRSHape = GetShape(_Slide, "TPResponseCounter")

        If Not oRSHape Is Nothing Then
            oRSHape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            oMessage.Value("ResponseCounter") = "True"
        End If


        ' The poll message is sent first; any grid request follows as a separate message.
        g_oPipeClient.SendMessage(oMessage)

        oMessage = Nothing
        oShape = GetShape(_Slide, "TPGrid")
        If Not oShape Is Nothing Then
            ' The grid shape's Type tag must hold a TPGridType name or number, or Enum.Parse
            ' throws. Grid types other than the three below send no message.
            Dim eType As TPGrids.TPGridType = System.Enum.Parse(GetType(TPGrids.TPGridType), oShape.Tags.Item("Type"))
            Select Case eType
                Case TPGrids.TPGridType.ResponseTable
                    oMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.ShowResponseTable)
                    g_oPipeClient.SendMessage(oMessage)
                Case TPGrids.TPGridType.NonResponseGrid
                    oMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.ShowNonResponseGrid)
                    g_oPipeClient.SendMessage(oMessage)
                Case TPGrids.TPGridType.ResponseGrid
                    oMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.ShowResponseGrid)
                    g_oPipeClient.SendMessage(oMessage)
            End Select
        End If

        oMemStream.Close()
        IsPolling = True

        ' Val reads the leading number of the version string, so "12.0" gives 12 and takes the
        ' ribbon path. Version 11 or lower, or a non-numeric string, updates the command bar
        ' instead.
        If Val(PowerPointVersion) > 11 Then
            If g_oTPRibbon IsNot Nothing Then
                g_oTPRibbon.InvalidateControl("Reset")
                g_oTPRibbon.InvalidateControl("PollingSource")
            End If
        Else
            TPCommandBar.SetPollingControls()
        End If

    End Sub

End Class
#End Region

#Region "TPShortAnswerSlide"
''' <summary>
''' Slide holding a free-text question, shown with a chart, a results table and a keywords table.
''' </summary>
Public Class TPShortAnswerSlide
    Inherits TPPollingSlide

    Public Sub New()

    End Sub

    Public Overrides Sub ValidateSlide()

        MyBase.ValidateSlide()

    End Sub

    ''' <summary>
    ''' Creates a short-answer question from the scoring, keyword and anonymity tags and marks the
    ''' slide for automatic polling. It then removes every shape except TPQuestion and adds a
    ''' vertical chart, a results table and a keywords table before the base conversion and save.
    ''' </summary>
    Public Overrides Sub Convert2008Slide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim i As Integer
        Dim oSession As New TTSessionLibrary.TTSession(TTSessionLibrary.TTSessionType.DraleZa)
        _Slide = oSlide
        oSlide.Tags.Add("Type", CStr(ITPSlide.TPSlideType.ShortAnswerSlide))

        _Question = oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.ShortAnswer)

        Dim oSAQuestion As Lorvonia.TTSessionLibrary.ShortAnswerQuestion = _Question

        oSAQuestion.ShowResults = True

        If oSlide.Tags.Item("CorrectPointValue") <> "" Then
            ' Val takes the leading number, so "5" and "5pts" both give 5, while non-numeric text
            ' gives 0.
            oSAQuestion.ScoringInfo.Correct = Val(oSlide.Tags.Item("CorrectPointValue"))
        End If

        If oSlide.Tags.Item("IncorrectPointValue") <> "" Then
            oSAQuestion.ScoringInfo.Incorrect = Val(oSlide.Tags.Item("IncorrectPointValue"))
        End If

        If oSlide.Tags.Item("Values") <> "" Then
            ' Matched without regard to case; any other value leaves the keyword value type
            ' unchanged.
            Select Case oSlide.Tags.Item("Values").ToUpper
                Case "CORRECT"
                    oSAQuestion.ScoringInfo.KeywordValueType = Lorvonia.TTSessionLibrary.eValueType.Correct
                Case "INCORRECT"
                    oSAQuestion.ScoringInfo.KeywordValueType = Lorvonia.TTSessionLibrary.eValueType.Incorrect
                Case "NO VALUE"
                    oSAQuestion.ScoringInfo.KeywordValueType = Lorvonia.TTSessionLibrary.eValueType.NoValue
            End Select
        End If

        If oSlide.Tags.Item("Keywords") <> "" Then
            Dim saKeywords() As String

            ' Keywords are separated by semicolons; empty segments, as in "a;;b" or a trailing
            ' ";", are passed to AddKeyword as empty strings.
            saKeywords = Split(oSlide.Tags.Item("Keywords"), ";")

            For i = 0 To saKeywords.Count - 1
                oSAQuestion.AddKeyword(saKeywords(i))
            Next
        End If

        If oSlide.Tags.Item("Anonymous") = "True" Then
            oSAQuestion.Anonymous = True
        End If

        oSAQuestion.ShowResults = True

        If oSlide.Tags.Item("Values") = "Correct" Then
            oSAQuestion.ScoringInfo.KeywordValueType = Lorvonia.TTSessionLibrary.eValueType.Correct
        End If

        oSlide.Tags.Add("AutoOpenPoll", "True")
        oSlide.Tags.Add("LiveCharting", "False")

        ' Deletes from the last shape to the first, because deleting shifts the higher indexes
        ' down and a forward loop would skip shapes.
        For i = oSlide.Shapes.Count To 1 Step -1
            If oSlide.Shapes(i).Name <> "TPQuestion" Then
                oSlide.Shapes(i).Delete()
            End If
        Next

        AddChart(ITPSlide.TPSlideType.ShortAnswerSlide, ITPChart.TPChartType.Vertical)
        AddResultsTable(oSlide)
        AddKeywordsTable(oSlide, -1, -1)

        MyBase.Convert2008Slide(oSlide)

        SaveSlide()

    End Sub

    ''' <summary>
    ''' After the base population, the slide's second shape is deleted and a results table and a
    ''' keywords table are added in its place.
    ''' </summary>
    Public Overrides Sub PopulateSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)

        MyBase.PopulateSlide(oSlide)

        Dim oTPSAQuestion As Lorvonia.TTSessionLibrary.ShortAnswerQuestion = _Question

        'Add The SA Results Table
        oSlide.Shapes(2).Delete()
        AddResultsTable(oSlide)
        AddKeywordsTable(oSlide, -1, -1)

    End Sub

    ''' <summary>
    ''' A missing result set is ignored; otherwise the results are trimmed by ShowTopResults(6,
    ''' True) before the base class displays them.
    ''' </summary>
    Public Overrides Sub ShowResults(ByVal oResults As TTSessionLibrary.TTResults)

        If oResults Is Nothing Then Exit Sub

        oResults = oResults.ShowTopResults(6, True)

        MyBase.ShowResults(oResults)
    End Sub


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Short Answer"
        End Get
    End Property

    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.ShortAnswerSlide
        End Get
    End Property

End Class
#End Region

#Region "TPTrueFalseSlide"
''' <summary>
''' Slide holding a true/false question shown as a numbered answer list, with stats and a
''' correct-answer indicator.
''' </summary>
Public Class TPTrueFalseSlide
    Inherits TPPollingSlide

    Public Sub New()

    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "True / False"
        End Get
    End Property

    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.TrueFalse
        End Get
    End Property


    Public Overrides ReadOnly Property SupportsStats() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property SupportsCorrectAnswerIndicator() As Boolean
        Get
            Return True
        End Get

    End Property

    Public Overrides Sub ValidateSlide()
        MyBase.ValidateSlide()
    End Sub

    ''' <summary>
    ''' Like the ranking slide, fills the second shape with the answers and names it TPAnswers. Here
    ''' the numbering follows the question's BulletStyle: alpha and roman styles map to their period
    ''' forms, and Normal, Zero or any other value falls back to Arabic.
    ''' </summary>
    Public Overrides Sub PopulateSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)

        MyBase.PopulateSlide(oSlide)

        'Add the Answer Shape
        Dim oAnswerShape As Microsoft.Office.Interop.PowerPoint.Shape
        Dim oTPQuestion As TTSessionLibrary.MultiChoiceQuestion,
                sAnswers As String,
                oTPAnswer As Lorvonia.TTSessionLibrary.TTAnswer

        oTPQuestion = _Question

        oAnswerShape = oSlide.Shapes.Item(2)
        oAnswerShape.Name = "TPAnswers"

        For Each oTPAnswer In oTPQuestion.Answers
            If sAnswers Is Nothing Then
                sAnswers = oTPAnswer.Text
            Else
                sAnswers = sAnswers + vbNewLine + oTPAnswer.Text
            End If
        Next

        oAnswerShape.TextFrame.TextRange.Text = sAnswers
        oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Type = Microsoft.Office.Interop.PowerPoint.PpBulletType.ppBulletNumbered

        Select Case oTPQuestion.BulletStyle
            Case TTSessionLibrary.eBulletStyle.LowerAlpha
                oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaLCPeriod
            Case TTSessionLibrary.eBulletStyle.UpperAlpha
                oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCPeriod
            Case TTSessionLibrary.eBulletStyle.LowerRoman
                oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletRomanLCPeriod
            Case TTSessionLibrary.eBulletStyle.UpperRoman
                oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletRomanUCPeriod
            Case Else
                oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = Microsoft.Office.Interop.PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod
        End Select

    End Sub

    ''' <summary>
    ''' Rewrites the answer text from the question, then reads the numbering style back from the
    ''' shape into the question's BulletStyle, reversing the mapping in PopulateSlide.
    ''' </summary>
    Protected Overrides Sub UpdateAnswers()

        Dim oAnswerShape As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPAnswers")

        If Not oAnswerShape Is Nothing Then

            Dim oAnswerText As Microsoft.Office.Interop.PowerPoint.TextRange

            'clear shape for numbered bullets and correct answer highlighting.
            oAnswerText = oAnswerShape.TextFrame.TextRange.Paragraphs
            ClearEmptyParagraphs(oAnswerText)


            Dim oQuestion As TTSessionLibrary.MultiChoiceQuestion

            oQuestion = _Question

            Dim sAnswers As String

            sAnswers = Nothing

            For Each oAnswer As TTSessionLibrary.TTAnswer In oQuestion.Answers
                If sAnswers Is Nothing Then
                    sAnswers = oAnswer.Text
                Else
                    sAnswers = sAnswers & vbNewLine & oAnswer.Text
                End If
            Next

            oAnswerShape.TextFrame.TextRange.Text = sAnswers

            Dim sBullet As String

            ' Uses the enum member's name, so ppBulletRomanUCPeriod contains "RomanUC" and maps to
            ' UpperRoman. Any alpha or roman style also sets the shape's Zerobased tag to "False",
            ' so a later Arabic style returns to normal numbering.
            sBullet = System.Enum.GetName(oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style.GetType, oAnswerShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style)

            If sBullet.Contains("RomanUC") Then
                oQuestion.BulletStyle = TTSessionLibrary.eBulletStyle.UpperRoman
                oAnswerShape.Tags.Add("Zerobased", "False")
            ElseIf sBullet.Contains("RomanLC") Then
                oQuestion.BulletStyle = TTSessionLibrary.eBulletStyle.LowerRoman
                oAnswerShape.Tags.Add("Zerobased", "False")
            ElseIf sBullet.Contains("AlphaUC") Then
                oQuestion.BulletStyle = TTSessionLibrary.eBulletStyle.UpperAlpha
                oAnswerShape.Tags.Add("Zerobased", "False")
            ElseIf sBullet.Contains("AlphaLC") Then
                oQuestion.BulletStyle = TTSessionLibrary.eBulletStyle.LowerAlpha
                oAnswerShape.Tags.Add("Zerobased", "False")
            Else
                ' For any other style, a missing Zerobased tag is first created as "False" so that
                ' CBool below has a value to read.
                If oAnswerShape.Tags.Item("Zerobased") = "" Then
                    oAnswerShape.Tags.Add("Zerobased", "False")
                End If


                ' In zero-based mode each paragraph gets a custom bullet character 47 + i:
                ' paragraph 1 gets character code 48, the digit '0'; paragraph 2 gets '1'.
                ' BulletStyle is left unchanged in this case.
                If CBool(oAnswerShape.Tags.Item("Zerobased")) Then
                    For i As Integer = 1 To oAnswerShape.TextFrame.TextRange.Paragraphs.Count
                        oAnswerShape.TextFrame.TextRange.Paragraphs(i).ParagraphFormat.Bullet.Character = 47 + i
                    Next
                Else
                    oQuestion.BulletStyle = TTSessionLibrary.eBulletStyle.Normal
                    oAnswerShape.Tags.Add("Zerobased", "False")
                End If
            End If

        End If

    End Sub


End Class
#End Region
