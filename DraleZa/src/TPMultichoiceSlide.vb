' Turns a PowerPoint slide into a multiple-choice polling question and back again.
' Convert2008Slide reads the slide's tags and its TPQuestion and TPAnswers shapes to build the
' question object in _Question, which the base class shares. It then hands off to the base
' conversion and to SaveSlide. PopulateSlide goes the other way, writing the answers and bullet
' style into the slide's second shape. Name and DisplaySlideType derive their labels from the
' question type and its GroupAssignment and Team flags. The picture-slide methods group chosen
' shapes into numbered picture choices and keep the answer count equal to the number of groups.
Imports Lorvonia.TTSessionLibrary
Imports Microsoft.Office.Interop
''' <summary>
''' Several members cast _Question to MultiChoiceQuestion, so it must hold that type by the time
''' they run.
''' </summary>
Public Class TPMultichoiceSlide
    Inherits TPPollingSlide

    Public Overrides Sub ValidateSlide()
        MyBase.ValidateSlide()
    End Sub

    Public Overrides ReadOnly Property SupportsStats() As Boolean
        Get
            SupportsStats = True
        End Get
    End Property

    Public Overrides ReadOnly Property SupportsCorrectAnswerIndicator() As Boolean
        Get
            SupportsCorrectAnswerIndicator = True
        End Get
    End Property

    Public Overrides Sub Convert2008Slide(ByRef oSlide As PowerPoint.Slide)
        Dim oAnswer As PowerPoint.Shape
        Dim oChoiceQuestion As MultiChoiceQuestion
        ' A new session is created here only to get a question object of the right kind from
        ' AddQuestion; _Question keeps that object.
        Dim oSession As New TTSession(TTSessionType.DraleZa)

        _Slide = oSlide

        ' Tags pick the question type. With no NumResponses tag, or a value of 1, the question is
        ' SingleResponse. Any other count gives PriorityRanking when PriorityRanking is "True",
        ' and MultiResponse otherwise. For example, NumResponses "3" with PriorityRanking "False"
        ' yields MultiResponse.
        If oSlide.Tags("NumResponses") <> "" Then
            If CInt(oSlide.Tags("NumResponses")) = 1 Then
                _Question = oSession.AddQuestion(eQuestionType.SingleResponse)
            Else
                If oSlide.Tags("PriorityRanking") = "True" Then
                    _Question = oSession.AddQuestion(eQuestionType.PriorityRanking)
                Else
                    _Question = oSession.AddQuestion(eQuestionType.MultiResponse)
                End If
            End If
        Else
            _Question = oSession.AddQuestion(eQuestionType.SingleResponse)
        End If

        'This cast will only work for TPMultichoiceSlide objects
        oChoiceQuestion = _Question

        ' When no TPQuestion shape is found, or it has no text frame, the question text is left as
        ' AddQuestion created it.
        Dim oQuestion As PowerPoint.Shape = GetShape(oSlide, "TPQuestion")

        If Not oQuestion Is Nothing AndAlso oQuestion.HasTextFrame Then
            Try
                ' Tabs and vertical tabs are removed outright from the question text. Any error
                ' while reading or assigning the text is shown in a message box, and conversion
                ' carries on.
                Dim strNewText As String = oQuestion.TextFrame.TextRange.Text
                strNewText = Replace(strNewText, vbTab, "")
                strNewText = Replace(strNewText, vbVerticalTab, "")
                _Question.Text = strNewText
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If

        oAnswer = GetShape(oSlide, "TPAnswers")

        If Not oAnswer Is Nothing Then
            If oAnswer.HasTextFrame Then
                ' Each paragraph of TPAnswers (1-based) becomes one answer, in order. Line breaks
                ' and tabs are turned into spaces so that each answer is a single line of text.
                For iParagraph As Integer = 1 To oAnswer.TextFrame.TextRange.Paragraphs(, ).Count
                    oChoiceQuestion.AddAnswer(oAnswer.TextFrame.TextRange.Paragraphs(iParagraph, ).Text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbVerticalTab, " ").Replace(vbTab, " "))
                Next
            End If

            ' The stored bullet tag sets the question's bullet style and rewrites the shape's
            ' numbering. The paren variants collapse to the period form:
            ' "ppBulletAlphaUCParenRight" becomes UpperAlpha shown as ppBulletAlphaUCPeriod. An
            ' empty or unknown tag falls back to Normal with Arabic numbering.
            Select Case oAnswer.Tags("BulletType")
                Case "ppBulletAlphaLCPeriod", "ppBulletAlphaLCParenRight"
                    oChoiceQuestion.BulletStyle = eBulletStyle.LowerAlpha
                    oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PowerPoint.PpNumberedBulletStyle.ppBulletAlphaLCPeriod
                Case "ppBulletAlphaUCPeriod", "ppBulletAlphaUCParenRight"
                    oChoiceQuestion.BulletStyle = eBulletStyle.UpperAlpha
                    oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCPeriod
                Case "ppBulletRomanLCPeriod"
                    oChoiceQuestion.BulletStyle = eBulletStyle.LowerRoman
                    oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PowerPoint.PpNumberedBulletStyle.ppBulletRomanLCPeriod
                Case "ppBulletRomanUCPeriod"
                    oChoiceQuestion.BulletStyle = eBulletStyle.UpperRoman
                    oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PowerPoint.PpNumberedBulletStyle.ppBulletRomanUCPeriod
                Case Else
                    oChoiceQuestion.BulletStyle = eBulletStyle.Normal
                    oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod
            End Select

        End If


        ' Every branch tags the slide as MultiChoiceSlide; they differ only in what they set on
        ' the question. Demographic slides become team or group assignment questions. Priority
        ' ranking slides get nothing more. Only plain multichoice slides read correct answers and
        ' point values.
        If oSlide.Tags("Demographic") = "True" Then
            If oSlide.Tags("TeamAssign") = "True" Then
                oSlide.Tags.Add("Type", CStr(ITPSlide.TPSlideType.MultiChoiceSlide))
                _Question.Team = True
            Else
                oSlide.Tags.Add("Type", CStr(ITPSlide.TPSlideType.MultiChoiceSlide))
                _Question.GroupAssignment = True
            End If
        ElseIf oSlide.Tags("PriorityRanking") = "True" Then
            oSlide.Tags.Add("Type", CStr(ITPSlide.TPSlideType.MultiChoiceSlide))
        Else
            oSlide.Tags.Add("Type", CStr(ITPSlide.TPSlideType.MultiChoiceSlide))
            If oSlide.Tags("Values") <> "" Then
                ' Values holds one marker per answer, separated by "|smicln|", and markers match
                ' answers by position. Markers past AnswerCount are ignored. Any marker other than
                ' CORRECT or INCORRECT (case-insensitive) leaves that answer unchanged. For
                ' example, "Correct|smicln|x|smicln|incorrect" marks answer 0 correct and answer 2
                ' incorrect.
                Dim cai() As String = Split(oSlide.Tags("Values"), "|smicln|")
                For i As Integer = 0 To cai.Length - 1
                    If i < oChoiceQuestion.AnswerCount Then
                        Select Case cai(i).ToUpper
                            Case "CORRECT"
                                oChoiceQuestion.Answers(i).ValueType = eValueType.Correct
                            Case "INCORRECT"
                                oChoiceQuestion.Answers(i).ValueType = eValueType.Incorrect
                        End Select
                    End If
                Next i
            End If

            If oSlide.Tags("CorrectPointValue") <> "" Then
                ' Val reads only the leading numeric part, so "10 pts" gives 10 and non-numeric
                ' text gives 0; the same holds for the incorrect value below.
                _Question.ScoringInfo.Correct = Val(oSlide.Tags("CorrectPointValue"))
            End If

            If oSlide.Tags("IncorrectPointValue") <> "" Then
                _Question.ScoringInfo.Incorrect = Val(oSlide.Tags("IncorrectPointValue"))
            End If
        End If


        ' The tag text converts implicitly to the limit. Without the tag the limit is 1, which
        ' matches the SingleResponse type chosen above.
        If oSlide.Tags("NumResponses") <> "" Then
            oChoiceQuestion.ResponseLimit = oSlide.Tags("NumResponses")
        Else
            oChoiceQuestion.ResponseLimit = 1
        End If

        ' This runs after the BulletType handling, so ZeroBased overrides the question's bullet
        ' style. The shape's numbering set above is left as it was.
        If oSlide.Tags("ZeroBased") = "True" Then
            oChoiceQuestion.BulletStyle = eBulletStyle.Zero
        End If

        If oSlide.Tags("Anonymous") = "True" Then
            _Question.Anonymous = True
        End If

        ' Any non-empty tag goes through CBool, so it must read "True", "False" or a number.
        If oSlide.Tags("SpeedScoring") <> "" Then
            _Question.ScoringInfo.SpeedScoring = CBool(oSlide.Tags("SpeedScoring"))
        End If

        ' ShowResults is always set here; only ReviewOnly "True" hides results.
        If oSlide.Tags("ReviewOnly") = "True" Then
            _Question.ShowResults = False
        Else
            _Question.ShowResults = True
        End If

        If oSlide.Tags("PictureSlide") = "True" Then
            oSlide.Tags.Add("IsPictureSlide", "True")
        End If

        ' These two tags are added to every converted slide, whatever its earlier settings were.
        oSlide.Tags.Add("AutoOpenPoll", "True")
        oSlide.Tags.Add("LiveCharting", "False")


        ' The base conversion runs only once _Question is fully configured, and SaveSlide then
        ' stores the result.
        MyBase.Convert2008Slide(oSlide)
        SaveSlide()
    End Sub

    ''' <summary>
    ''' Runs the base population first, then writes the answers. It takes the slide's second shape
    ''' as the answer box and renames it TPAnswers, so later GetShape lookups and the picture-slide
    ''' methods can find it.
    ''' </summary>
    Public Overrides Sub PopulateSlide(ByRef oSlide As PowerPoint.Slide)
        MyBase.PopulateSlide(oSlide)

        Dim oAnswer As PowerPoint.Shape
        Dim oChoiceQuestion As MultiChoiceQuestion

        'This cast will only work for TPMultichoiceSlide objects
        oChoiceQuestion = _Question

        oAnswer = oSlide.Shapes(2)
        oAnswer.Name = "TPAnswers"

        Dim strAnswer As String = Nothing

        ' Answers are joined with CRLF so that each becomes its own paragraph. With no answers,
        ' strAnswer stays Nothing.
        For Each ITTAnswer As TTAnswer In oChoiceQuestion.Answers
            If strAnswer Is Nothing Then
                strAnswer = ITTAnswer.Text
            Else
                strAnswer &= vbCrLf & ITTAnswer.Text
            End If
        Next

        oAnswer.TextFrame.TextRange.Text = strAnswer
        oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Type = PowerPoint.PpBulletType.ppBulletNumbered

        ' Zerobased defaults to "False" and changes to "True" only in the Zero branch below.
        oAnswer.Tags.Add("Zerobased", "False")

        Select Case oChoiceQuestion.BulletStyle
            Case eBulletStyle.LowerAlpha
                oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PowerPoint.PpNumberedBulletStyle.ppBulletAlphaLCPeriod
            Case eBulletStyle.UpperAlpha
                oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PowerPoint.PpNumberedBulletStyle.ppBulletAlphaUCPeriod
            Case eBulletStyle.LowerRoman
                oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PowerPoint.PpNumberedBulletStyle.ppBulletRomanLCPeriod
            Case eBulletStyle.UpperRoman
                oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PowerPoint.PpNumberedBulletStyle.ppBulletRomanUCPeriod
            Case eBulletStyle.Zero
                oAnswer.Tags.Add("Zerobased", "True")
                ' Zero-based numbering has no built-in numbered style, so each paragraph gets the
                ' bullet character code 47 + its index. Paragraph 1 gets 48, the digit 0, and
                ' paragraph 3 gets 50, the digit 2.
                For A As Integer = 1 To oAnswer.TextFrame.TextRange.Paragraphs(, ).Count
                    oAnswer.TextFrame.TextRange.Paragraphs(A, ).ParagraphFormat.Bullet.Character = 47 + A
                Next
            Case Else
                oAnswer.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PowerPoint.PpNumberedBulletStyle.ppBulletArabicPeriod
        End Select
    End Sub

    ''' <summary>
    ''' Checks priority ranking first, then group assignment, then team. A question with several
    ''' flags set takes the first matching label.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            If _Question.TPQuestionType = eQuestionType.PriorityRanking Then
                Name = "Priority Ranking"
            ElseIf _Question.GroupAssignment Then
                Name = "Demographic"
            ElseIf _Question.Team Then
                Name = "Team Assignement"
            Else
                Name = "Multichoice"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same order of checks as Name, while SlideType below reports MultiChoiceSlide for
    ''' every variant.
    ''' </summary>
    Public Overrides ReadOnly Property DisplaySlideType() As ITPSlide.TPSlideType
        Get
            If _Question.TPQuestionType = eQuestionType.PriorityRanking Then
                DisplaySlideType = ITPSlide.TPSlideType.PriorityRankingSlide
            ElseIf _Question.GroupAssignment Then
                DisplaySlideType = ITPSlide.TPSlideType.GroupAssignmentSlide
            ElseIf _Question.Team Then
                DisplaySlideType = ITPSlide.TPSlideType.TeamAssignementSlide
            Else
                DisplaySlideType = ITPSlide.TPSlideType.MultiChoiceSlide
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            SlideType = ITPSlide.TPSlideType.MultiChoiceSlide
        End Get
    End Property

    ''' <summary>
    ''' The setting name is compared in lower case. Only the default bullet style is handled here;
    ''' every other setting goes to the base class. Value is assigned as a string to BulletStyle,
    ''' which converts it, and SetBulletStyle receives the converted value.
    ''' </summary>
    Public Overrides Sub ApplySetting(ByVal Setting As String, ByVal Value As String)
        Select Case LCase(Setting)
            Case "tpdefaultbulletstyle"
                With CType(_Question, MultiChoiceQuestion)
                    .BulletStyle = Value
                    SetBulletStyle(.BulletStyle)
                End With
            Case Else
                MyBase.ApplySetting(Setting, Value)
        End Select
    End Sub

    ''' <summary>
    ''' Does nothing when the slide has no TPAnswers shape. Bullet labels for the question's current
    ''' style are fetched first, and label n is placed above the nth picture.
    ''' </summary>
    Public Sub ConvertToPictureSlide(ByRef oSlide As PowerPoint.Slide)
        Dim oTA As PowerPoint.Shape
        Dim aBullets() As String = Nothing
        oTA = GetShape(oSlide, "TPAnswers")

        If oTA Is Nothing Then
            Exit Sub
        End If

        aBullets = GetBullets(CType(_Question, MultiChoiceQuestion).BulletStyle)

        'A user has a lot of shapes selected
        If PPApp.ActiveWindow.Selection.Type = PowerPoint.PpSelectionType.ppSelectionShapes Then
            ' The user's selection is narrowed to usable picture shapes. If fewer than two remain,
            ' every qualifying shape on the slide is selected instead.
            ValidatePictureShapes(oSlide, PPApp.ActiveWindow.Selection)
            If PPApp.ActiveWindow.Selection.ShapeRange.Count < 2 Then
                SelectPictureShapes(oSlide)
            End If
        Else
            SelectPictureShapes(oSlide)
        End If

        Dim iCount As Integer = 0
        Dim oShape As PowerPoint.Shape
        Dim oNewShape As PowerPoint.Shape
        Dim oTB As PowerPoint.Shape
        Dim iDifference As Integer
        If PPApp.ActiveWindow.Selection.ShapeRange.Count > 0 Then
            ' Each selected shape is renamed PSPic n and paired with a label box PSText n and an
            ' arrow PSArrow n. Both are created off-slide and then moved beside the picture. The
            ' three are grouped by name as TPPictureChoice n and brought to the front. For
            ' example, the second picture becomes TPPictureChoice2, labelled with aBullets(1).
            For Each oShape In PPApp.ActiveWindow.Selection.ShapeRange
                iCount += 1
                oShape.Name = "PSPic" & iCount

                oTB = oSlide.Shapes.AddTextbox(Microsoft.Office.Core.MsoTextOrientation.msoTextOrientationHorizontal, -1000, -1000, 50, 30)
                oTB.Name = "PSText" & iCount
                oTB.TextFrame.TextRange.ParagraphFormat.Bullet.Type = PowerPoint.PpBulletType.ppBulletNone
                oTB.TextFrame.AutoSize = PowerPoint.PpAutoSize.ppAutoSizeNone
                oTB.TextFrame.TextRange.Text = aBullets(iCount - 1)
                oTB.TextFrame.TextRange.Font.Size = 18
                oTB.TextFrame.TextRange.Paragraphs(1, 1).ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignLeft
                ' The label sits directly above its picture with the left edges aligned. The arrow
                ' starts 20 points below the label's top and 15 points to its left.
                oTB.Top = oShape.Top - oTB.Height
                oTB.Left = oShape.Left

                oNewShape = oSlide.Shapes.AddShape(Microsoft.Office.Core.MsoAutoShapeType.msoShapeCurvedRightArrow, -100, 100, 15, 40)
                oNewShape.Name = "PSArrow" & iCount
                oNewShape.Top = oTB.Top + 20
                oNewShape.Left = oTB.Left - 15


                Dim oGroup As PowerPoint.Shape = oSlide.Shapes.Range(New String() {"PSPic" & iCount, "PSText" & iCount, "PSArrow" & iCount}).Group
                oGroup.Name = "TPPictureChoice" & iCount

                oGroup.ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoBringToFront)
            Next
        End If

        ' If no groups were made, the answer box, the tags and the question are left untouched.
        If iCount = 0 Then
            Exit Sub
        End If

        ' The text answers are hidden rather than deleted, and the slide is tagged so it is
        ' treated as a picture slide.
        oTA.Visible = False
        oSlide.Tags.Add("IsPictureSlide", "True")

        If Not _Question Is Nothing Then
            With CType(_Question, MultiChoiceQuestion)
                ' Placeholder answers are added, or answers are removed from the end, until the
                ' answer count equals the group count. With 3 answers and 5 pictures, 2 are added;
                ' with 5 answers and 3 pictures, the last 2 are removed.
                If .AnswerCount < iCount Then
                    ' add answers
                    iDifference = iCount - .AnswerCount
                    For i As Integer = 1 To iDifference
                        .AddAnswer("Enter Answer Text", eValueType.NoValue)
                    Next
                ElseIf .AnswerCount > iCount Then
                    ' remove answers
                    iDifference = .AnswerCount - iCount
                    For i As Integer = 1 To iDifference
                        .RemoveAnswer(.AnswerCount - 1)
                    Next
                End If
            End With
        End If

        ' The chart, the saved slide and the settings pane are refreshed only after the answer
        ' count has been adjusted.
        PopulateChart()

        SaveSlide()

        Common.g_frmQuestionSettingsPane.ShowTPSlide(g_oCurrentEditTPSlide)

        'If we just converted a MSMC slide to a picture based slide then the original
        'answer placeholder will be empty which will cause powerpoint to delete it, this
        'svaes the user from having to deal with the annoyance of having an empty placeholder
        'to deal with
        With oTA.TextFrame.TextRange
            If .Paragraphs.Count = 1 Then
                If .Paragraphs(1).Text = "Enter Answer Text" Then
                    .Paragraphs(1).Delete()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Narrows the selection to shapes that can serve as picture choices. These are object or
    ''' bitmap placeholders other than TPAnswers and TPResults, and embedded OLE objects whose
    ''' ProgID contains "Equation". Auto shapes, freeforms, pictures and text effects also qualify
    ''' unless tagged IsCAI or named as one of the poll elements listed. Chart placeholders and all
    ''' other types are rejected.
    ''' </summary>
    Private Sub ValidatePictureShapes(ByRef oSlide As PowerPoint.Slide, ByRef oSelection As PowerPoint.Selection)
        Dim i As Integer
        Dim Count As Integer
        Dim j As Integer
        Dim aShapeIds() As Integer = Nothing
        Dim IsValidShape As Boolean
        Dim iPosition As Integer
        Dim aShapePositions() As Integer = Nothing
        IsValidShape = False
        For i = 1 To oSelection.ShapeRange.Count
            IsValidShape = False

            Select Case oSelection.ShapeRange(i).Type

                Case Microsoft.Office.Core.MsoShapeType.msoPlaceholder

                    Select Case oSelection.ShapeRange(i).PlaceholderFormat.Type
                        Case PowerPoint.PpPlaceholderType.ppPlaceholderObject, PowerPoint.PpPlaceholderType.ppPlaceholderBitmap
                            If oSelection.ShapeRange(i).Name <> "TPAnswers" AndAlso oSelection.ShapeRange(i).Name <> "TPResults" Then
                                IsValidShape = True
                            End If
                        Case PowerPoint.PpPlaceholderType.ppPlaceholderChart

                    End Select

                Case Microsoft.Office.Core.MsoShapeType.msoEmbeddedOLEObject

                    If InStr(oSelection.ShapeRange(i).OLEFormat.ProgID, "Equation") <> 0 Then
                        IsValidShape = True
                    End If

                Case Microsoft.Office.Core.MsoShapeType.msoAutoShape, Microsoft.Office.Core.MsoShapeType.msoFreeform, Microsoft.Office.Core.MsoShapeType.msoPicture, Microsoft.Office.Core.MsoShapeType.msoTextEffect
                    With oSelection.ShapeRange(i)
                        If .Tags("IsCAI") <> "True" Then
                            If .Name <> "TPResponseCounter" AndAlso .Name <> "TPChart" AndAlso .Name <> "TPStat" Then
                                If .Name <> "TPPrompt" AndAlso .Name <> "TPGrid" AndAlso .Name <> "TPCountdownTrigger" AndAlso .Name <> "TPStartPoll" Then
                                    IsValidShape = True
                                End If
                            End If
                        End If
                    End With
            End Select
            If IsValidShape = True Then
                ' Shape Ids are stored because indexes within the selection are not positions in
                ' oSlide.Shapes, which Shapes.Range needs. They are mapped back to positions
                ' below.
                ReDim Preserve aShapeIds(Count)
                aShapeIds(Count) = oSelection.ShapeRange(i).Id
                Count += 1
            End If
        Next

        ' The selection is cleared before reselecting, so when nothing qualifies, no shapes stay
        ' selected.
        oSelection.Unselect()
        If (Count > 0) AndAlso (Not aShapeIds Is Nothing) Then
            ' Each stored Id is found by scanning the slide's shapes in order, and its 1-based
            ' position is recorded.
            For j = 0 To aShapeIds.Count - 1
                ReDim Preserve aShapePositions(j)
                For iPosition = 1 To oSlide.Shapes.Count
                    If oSlide.Shapes(iPosition).Id = aShapeIds(j) Then
                        aShapePositions(j) = iPosition
                        Exit For
                    End If
                Next
            Next

            Try
                ' A failure to select is shown in a message box instead of being passed to the
                ' caller.
                oSlide.Shapes.Range(aShapePositions).Select()
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Applies the same rules as ValidatePictureShapes to every shape on the slide and selects the
    ''' matches in slide order. When none qualify, the current selection is left as it is.
    ''' </summary>
    Private Sub SelectPictureShapes(ByRef oSlide As PowerPoint.Slide)
        Dim i As Integer
        Dim Count As Integer
        Dim aShapePositions() As Integer = Nothing
        Dim IsValidShape As Boolean
        IsValidShape = False
        For i = 1 To oSlide.Shapes.Count
            IsValidShape = False

            Select Case oSlide.Shapes(i).Type

                Case Microsoft.Office.Core.MsoShapeType.msoPlaceholder

                    Select Case oSlide.Shapes(i).PlaceholderFormat.Type
                        Case PowerPoint.PpPlaceholderType.ppPlaceholderObject, PowerPoint.PpPlaceholderType.ppPlaceholderBitmap
                            If oSlide.Shapes(i).Name <> "TPAnswers" AndAlso oSlide.Shapes(i).Name <> "TPResults" Then
                                IsValidShape = True
                            End If
                        Case PowerPoint.PpPlaceholderType.ppPlaceholderChart

                    End Select

                Case Microsoft.Office.Core.MsoShapeType.msoEmbeddedOLEObject

                    If InStr(oSlide.Shapes(i).OLEFormat.ProgID, "Equation") <> 0 Then
                        IsValidShape = True
                    End If

                Case Microsoft.Office.Core.MsoShapeType.msoAutoShape, Microsoft.Office.Core.MsoShapeType.msoFreeform, Microsoft.Office.Core.MsoShapeType.msoPicture, Microsoft.Office.Core.MsoShapeType.msoTextEffect
                    With oSlide.Shapes(i)
                        If .Tags("IsCAI") <> "True" Then
                            If .Name <> "TPResponseCounter" AndAlso .Name <> "TPChart" AndAlso .Name <> "TPStat" Then
                                If .Name <> "TPPrompt" AndAlso .Name <> "TPGrid" AndAlso .Name <> "TPCountdownTrigger" AndAlso .Name <> "TPStartPoll" Then
                                    IsValidShape = True
                                End If
                            End If
                        End If
                    End With
            End Select
            If IsValidShape = True Then
                ReDim Preserve aShapePositions(Count)
                ' Slide indexes can be stored directly here, because the loop walks oSlide.Shapes
                ' itself.
                aShapePositions(Count) = i
                Count += 1
            End If
        Next

        If (Count > 0) Then
            oSlide.Shapes.Range(aShapePositions).Select()
        End If
    End Sub

    ''' <summary>
    ''' Renumbers every shape whose name contains TPPictureChoice as 1, 2, 3 and so on, in slide
    ''' shape order, so groups named 1, 3 and 4 become 1, 2 and 3. It then makes the TPAnswers
    ''' paragraph count equal that number.
    ''' </summary>
    Public Sub UpdatePictureSlide(ByRef oSlide As PowerPoint.Slide)
        Dim i As Integer, oText As PowerPoint.Shape, iDifference As Integer, iCount As Integer

        oText = GetShape(oSlide, "TPAnswers")

        For i = 1 To oSlide.Shapes.Count
            If oSlide.Shapes(i).Name.Contains("TPPictureChoice") Then
                iCount += 1
                oSlide.Shapes(i).Name = "TPPictureChoice" & iCount
            End If
        Next

        If Not oText Is Nothing Then
            ' Extra paragraphs are deleted from the end one at a time, with the count read again
            ' on each pass. Missing ones are appended as placeholder answers. The first insertion
            ' drops the leading line break when the box is empty, so no blank first paragraph
            ' appears.
            If oText.TextFrame.TextRange.Paragraphs(, ).Count > iCount Then
                iDifference = oText.TextFrame.TextRange.Paragraphs(, ).Count - iCount
                For i = 1 To iDifference
                    oText.TextFrame.TextRange.Paragraphs(oText.TextFrame.TextRange.Paragraphs(, ).Count, ).Delete()
                Next
            ElseIf oText.TextFrame.TextRange.Paragraphs(, ).Count < iCount Then
                iDifference = iCount - oText.TextFrame.TextRange.Paragraphs(, ).Count
                For i = 1 To iDifference
                    If i = 1 AndAlso oText.TextFrame.TextRange.Text = "" Then
                        oText.TextFrame.TextRange.InsertAfter("Enter Answer Text")
                    Else
                        oText.TextFrame.TextRange.InsertAfter(vbCrLf & "Enter Answer Text")
                    End If
                Next
            End If
        End If
    End Sub

End Class
