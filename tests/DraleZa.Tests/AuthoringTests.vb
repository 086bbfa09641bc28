Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports Xunit
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

''' <summary>The add-in's authoring jobs, through the ribbon's callbacks and the dialogs they open.</summary>
<Collection("AddIn")>
Public Class AuthoringTests
    ''' <summary>
    ''' The fixture that xUnit gives the constructor; all slide work and dialog handling below go
    ''' through it.
    ''' </summary>
    Private ReadOnly oHost As LoadedAddIn

    Public Sub New(ByVal oFixture As LoadedAddIn)
        oHost = oFixture
    End Sub

    ''' <summary>Picks the list item starting with sStart (a list view's or a list box's) and clicks sButton.</summary>
    Private Shared Sub Choose(ByVal f As Form, ByVal sStart As String, ByVal sButton As String)
        ' A list view is looked for first; a list box is used only when the form has none, and its
        ' items must all be strings for the Cast below.
        Dim oList As ListView = LoadedAddIn.Find(Of ListView)(f)
        If oList IsNot Nothing Then
            Dim oItem As ListViewItem = oList.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.Text.StartsWith(sStart))
            ' On failure the message carries the form's title, the item count, the form's texts
            ' and every item's text, so a missing item can be diagnosed from the test output
            ' alone.
            Assert.True(oItem IsNot Nothing, sStart & " not in " & f.Text & oList.Items.Count & LoadedAddIn.Texts(f) & String.Join("|", oList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
            oItem.Selected = True
        Else
            Dim oBox As ListBox = LoadedAddIn.Find(Of ListBox)(f)
            ' First throws if no item starts with sStart; prefixes with a trailing space, such as
            ' "2 ", keep "2" from also matching "20".
            oBox.SelectedItem = oBox.Items.Cast(Of String).First(Function(s) s.StartsWith(sStart))
        End If
        LoadedAddIn.Button(f, sButton).PerformClick()
    End Sub

    <Fact>
    Public Sub BranchingRulesAreBuiltInTheDialogAndSendTheShowOn()
        ' Two slides are added in order: the Likert poll that gets the rules and the true or false
        ' slide the rules send the show to. Their indexes are kept for matching combo items and
        ' the stored tag.
        Dim iPoll, iTarget As Integer
        oHost.Run(Sub()
                      oHost.Press("Likert")
                      iPoll = oHost.Selected.SlideIndex
                      oHost.Press("TrueFalse")
                      iTarget = oHost.Selected.SlideIndex
                  End Sub)
        ' The button opens modal dialogs, so it is started rather than run; each oHost.Dialog call
        ' below handles the next dialog by its title, in the order the add-in opens them, and
        ' oDone is called after the last one closes.
        Dim oDone As Action = oHost.Start(Sub() oHost.Press("CondtionalBranching"))
        Dim oRules As Form = Nothing
        Dim oRule As LinkLabel = Nothing
        ' "If the majority responded Agree and more than 1 responded Strongly Agree, go to the true or false slide."
        oHost.Dialog("Conditional Branching", Sub(f)
                                                  oRules = f
                                                  ' GetField with a name alone finds only public
                                                  ' fields; the rule's link label is kept so later
                                                  ' dialogs can click its links by index, 0 for the
                                                  ' condition and 1 for the target slide.
                                                  oRule = CType(f.GetType().GetField("m_llallone").GetValue(f), LinkLabel)
                                                  Dim oSlides As ComboBox = LoadedAddIn.Find(Of ComboBox)(f, "cboSlides")
                                                  ' Items begin with the slide index and a space, so
                                                  ' with iPoll = 1 the prefix "1 " matches slide 1 but
                                                  ' not slide 12.
                                                  oSlides.SelectedIndex = oSlides.Items.Cast(Of String).ToList().FindIndex(Function(s) s.StartsWith(iPoll & " "))
                                                  ' The click that opens the next dialog is posted
                                                  ' rather than made here, so this handler returns
                                                  ' first; clicks that open nothing, as on bAndRule
                                                  ' and bOK, are made directly.
                                                  oHost.Post(AddressOf LoadedAddIn.Find(Of Button)(f, "bAddRule").PerformClick)
                                              End Sub)
        ' "Majority" is picked as the kind of the first condition.
        oHost.Dialog("Add Rule", Sub(f) Choose(f, "Majority", "Ok"))
        ' Link 0 of the rule opens the Condition dialog for its first condition.
        oHost.Dialog("Conditional Branching", Sub(f) oHost.Post(Sub() LoadedAddIn.ClickLink(oRule, 0)))
        Dim oCondition As Action(Of Form) = Sub(f)
                                                ' The compound link label is read from the branching
                                                ' form kept in oRules, not from the Condition form
                                                ' passed in; its last link leads to the Answer
                                                ' Selection dialog.
                                                Dim oParts As LinkLabel = CType(oRules.GetType().GetField("m_llCompound").GetValue(oRules), LinkLabel)
                                                oHost.Post(Sub() LoadedAddIn.ClickLink(oParts, oParts.Links.Count - 1))
                                            End Sub
        oHost.Dialog("Condition", oCondition)
        ' Answer 2 is the one whose majority the first condition asks for.
        oHost.Dialog("Answer Selection", Sub(f) Choose(f, "2 ", "Ok"))
        oHost.Dialog("Condition", Sub(f) LoadedAddIn.Button(f, "Ok").PerformClick())
        ' Link 1 of the rule chooses where the show goes when the rule holds.
        oHost.Dialog("Conditional Branching", Sub(f) oHost.Post(Sub() LoadedAddIn.ClickLink(oRule, 1)))
        ' The target slide is matched by its index and a space, as the poll was above.
        oHost.Dialog("slide selection", Sub(f) Choose(f, iTarget & " ", "Save"))

        oHost.Dialog("Conditional Branching", Sub(f)
                                                  ' bAndRule adds a second condition joined to the
                                                  ' first; clicking it opens no dialog, while clicking
                                                  ' link 1 afterwards does, so only that click is
                                                  ' posted.
                                                  LoadedAddIn.Find(Of Button)(f, "bAndRule").PerformClick()
                                                  oHost.Post(Sub() LoadedAddIn.ClickLink(oRule, 1))
                                              End Sub)
        ' "Number" makes the new condition one on a number of responses, whose three parts are set
        ' in the loop below.
        oHost.Dialog("New Condition", Sub(f) Choose(f, "Number", "Ok"))
        ' Its parts, in the order of their links: comparison, value, answer.
        Dim aParts As Action(Of Form)() = {Sub(f) Choose(f, "greater than", "Ok"),
                                           Sub(f)
                                               LoadedAddIn.Find(Of TextBox)(f).Text = "1"
                                               LoadedAddIn.Button(f, "Ok").PerformClick()
                                           End Sub,
                                           Sub(f) Choose(f, "1 ", "Ok")}
        ' Each pass reopens the Condition dialog, clicks link i of the compound label and answers
        ' the dialog that link opens, whose title is the i-th entry of the array below; the three
        ' passes set "greater than", the value 1 and answer 1.
        For i As Integer = 0 To 2
            ' The loop variable is copied so the posted lambda uses this pass's value rather than
            ' the variable shared by all passes.
            Dim iLink As Integer = i
            oHost.Dialog("Condition", Sub(f)
                                          Dim oParts As LinkLabel = CType(oRules.GetType().GetField("m_llCompound").GetValue(oRules), LinkLabel)
                                          oHost.Post(Sub() LoadedAddIn.ClickLink(oParts, iLink))
                                      End Sub)
            oHost.Dialog({"comparison", "Responses", "Answer Selection"}(i), aParts(i))
        Next
        ' Closing Condition and then the branching dialog with bOK writes both rules to the poll
        ' slide's tags.
        oHost.Dialog("Condition", Sub(f) LoadedAddIn.Button(f, "Ok").PerformClick())
        oHost.Dialog("Conditional Branching", Sub(f) LoadedAddIn.Find(Of Button)(f, "bOK").PerformClick())
        oDone()

        oHost.Run(Sub()
                      Dim oSlide As PowerPoint.Slide = oHost.Slides(iPoll)
                      ' Rules are stored as ";"-terminated strings of eight comma-separated
                      ' fields; in the second rule the sixth field is the target slide's index and
                      ' the eighth the rule's name, the same positions the rename test reads.
                      Assert.Equal("0,2,3,3,-1,0,0,;1,1,1,1,1," & iTarget & ",0,Majority response;", oSlide.Tags("Branches"))
                      ' At the end of polling the rules pick the next slide from the results.
                      Dim oQuestion As TTQuestion = DirectCast(oHost.ModuleCall("DraleZa.TPSlides", "LoadSlide", oSlide, True), DraleZa.TPPollingSlide).Question
                      ' Response IDs "D0", "D1" and so on differ as long as each AddResponse
                      ' raises ResponseCount by one.
                      For Each s As String In {"2", "2", "1"}
                          oQuestion.AddResponse("D" & oQuestion.ResponseCount, s, Now)
                      Next
                      ' With responses 2, 2, 1, answer 2 has a majority (2 of 3) but answer 1 has
                      ' only one response, not more than 1, so no rule holds and 0 comes back.
                      Assert.Equal(0, oHost.ModuleCall("DraleZa.Branching", "CheckBranches", oSlide, oQuestion.GetResults()))
                      For Each s As String In {"2", "1"}
                          oQuestion.AddResponse("D" & oQuestion.ResponseCount, s, Now)
                      Next
                      ' Now the responses are 2, 2, 1, 2, 1: answer 2 has 3 of 5 and answer 1 has
                      ' 2, which is more than 1, so both conditions hold and the target slide's
                      ' index is returned.
                      Assert.Equal(iTarget, oHost.ModuleCall("DraleZa.Branching", "CheckBranches", oSlide, oQuestion.GetResults()))
                  End Sub)
    End Sub
    <Fact>
    Public Sub ARenamedRuleIsStoredAsOneRule()
        Dim iPoll, iTarget As Integer
        Dim oPoll As PowerPoint.Slide = Nothing
        oHost.Run(Sub()
                      oHost.Press("TrueFalse")
                      oPoll = oHost.Selected
                      iPoll = oPoll.SlideIndex
                      oHost.Press("TrueFalse")
                      iTarget = oHost.Selected.SlideIndex
                      ' A rule made before: one or more responses go to the second slide.
                      oPoll.Tags.Add("Branches", "0,0,5,1,0," & iTarget & ",0,Always;")
                  End Sub)
        Dim oDone As Action = oHost.Start(Sub() oHost.Press("CondtionalBranching"))
        oHost.Dialog("Conditional Branching", Sub(f)
                                                  Dim oSlides As ComboBox = LoadedAddIn.Find(Of ComboBox)(f, "cboSlides")
                                                  oSlides.SelectedIndex = oSlides.Items.Cast(Of String).ToList().FindIndex(Function(s) s.StartsWith(iPoll & " "))
                                                  ' The only rule is selected so that Rename acts on
                                                  ' it.
                                                  LoadedAddIn.Find(Of ListView)(f, "lvCBRules").Items(0).Selected = True
                                                  ' Posted, because Rename opens the Rename Rule
                                                  ' dialog.
                                                  oHost.Post(AddressOf LoadedAddIn.Find(Of Button)(f, "bRenameRule").PerformClick)
                                              End Sub)
        ' The name the teacher gives it has a semicolon, as the rules' separator has.
        oHost.Dialog("Rename Rule", Sub(f)
                                        LoadedAddIn.Find(Of TextBox)(f).Text = "Low; retry"
                                        LoadedAddIn.Button(f, "Save").PerformClick()
                                    End Sub)
        oHost.Dialog("Conditional Branching", Sub(f) LoadedAddIn.Find(Of Button)(f, "bOK").PerformClick())
        oDone()
        oHost.Run(Sub()
                      ' Splitting on ";" leaves an empty piece after the trailing separator, which
                      ' is dropped; a semicolon kept inside the name would have made two rules
                      ' here.
                      Dim aRules As String() = oPoll.Tags("Branches").Split(";"c).Where(Function(r) r <> "").ToArray()
                      Assert.Equal(1, aRules.Length)
                      ' Eight fields show that the name did not add a comma-separated field
                      ' either.
                      Assert.Equal(8, aRules(0).Split(","c).Length)
                      Assert.Equal(iTarget.ToString(), aRules(0).Split(","c)(5))
                      ' The semicolon is replaced by a space, so "Low; retry" becomes "Low", two
                      ' spaces and "retry", while the target in the sixth field is kept.
                      Assert.Equal("Low  retry", aRules(0).Split(","c)(7))
                  End Sub)
    End Sub
    <Fact>
    Public Sub QuestionSlidesOfEveryKindHoldTheirQuestion()
        ' Ribbon button, slide type, question type.
        Dim aKinds As String(,) = {{"MultipleChoice", "MultiChoiceSlide", "SingleResponse"}, {"ShortAnswer", "ShortAnswerSlide", "ShortAnswer"},
            {"NumericResponse", "NumericSlide", "Numeric"}, {"TrueFalse", "TrueFalse", "SingleResponse"}, {"PriorityRanking", "MultiChoiceSlide", "PriorityRanking"},
            {"DemographicAssignment", "MultiChoiceSlide", "SingleResponse"}, {"TeamAssignment", "MultiChoiceSlide", "SingleResponse"},
            {"Essay", "EssaySlide", "Essay"}, {"Analogy", "MultiChoiceSlide", "SingleResponse"}, {"Likert", "MultiChoiceSlide", "SingleResponse"},
            {"M2M", "M2MSlide", "M2M"}, {"Wager", "WagerSlide", "SingleResponse"}, {"WordScramble", "MultiChoiceSlide", "SingleResponse"},
            {"Matching", "MultiChoiceSlide", "Matching"}}
        ' GetUpperBound(0) is the last row index, 13 for the fourteen rows.
        For k As Integer = 0 To aKinds.GetUpperBound(0)
            Dim sId As String = aKinds(k, 0)
            ' WordScramble's button asks for the word in an input box, so it is started and the
            ' box is found by its type rather than its title.
            If sId = "WordScramble" Then
                ' The word to scramble is asked for.
                Dim oDone As Action = oHost.Start(Sub() oHost.Press(sId))
                oHost.Dialog(Of CYVIRO.TTInputBox)(Sub(f)
                                                       LoadedAddIn.Find(Of TextBox)(f, "txtInput").Text = "Hello"
                                                       LoadedAddIn.Button(f, "OK").PerformClick()
                                                   End Sub)
                oDone()
            ElseIf sId = "Matching" Then
                ' Not on the ribbon; its callback is the add-in's.
                oHost.Run(Sub() oHost.Connect.controlMatching(New Microsoft.Office.Core.RibbonControl(sId)))
            Else
                oHost.Run(Sub() oHost.Press(sId))
            End If
            oHost.Run(Sub()
                          ' Each insert leaves the new slide selected, so Selected is the slide
                          ' just added.
                          Dim oSlide As PowerPoint.Slide = oHost.Selected
                          Assert.Equal(aKinds(k, 1), oSlide.Tags("Type"))
                          Dim oQuestion As TTQuestion = DirectCast(oHost.ModuleCall("DraleZa.TPSlides", "LoadSlide", oSlide, True), DraleZa.TPPollingSlide).Question
                          Assert.Equal(aKinds(k, 2), oQuestion.TPQuestionType.ToString())
                          ' The question's text must appear inside questiontext elements of the
                          ' question XML tag, exactly as it appears in the TPQuestion shape below.
                          Assert.Contains("<questiontext>" & oQuestion.Text & "</questiontext>", oSlide.Tags("TPQuestionXML"))
                          Assert.Equal(oQuestion.Text, oSlide.Shapes("TPQuestion").TextFrame.TextRange.Text)
                          If TypeOf oQuestion Is MultiChoiceQuestion Then
                              Dim oAnswers = DirectCast(oQuestion, MultiChoiceQuestion).Answers.Cast(Of TTAnswer).Select(Function(a) a.Text)
                              ' Answers are joined with vbCr because PowerPoint separates the
                              ' paragraphs of a text range with a carriage return, one paragraph
                              ' per answer.
                              Assert.Equal(String.Join(vbCr, oAnswers), oSlide.Shapes("TPAnswers").TextFrame.TextRange.Text)
                          End If
                          Select Case sId
                              Case "TeamAssignment" : Assert.True(DirectCast(oQuestion, MultiChoiceQuestion).Team)
                              ' In "Hello" the letters at zero-based indexes 1 and 3, "e" and the
                              ' second "l", are hidden and the rest is upper-cased, giving
                              ' "H_L_O".
                              Case "WordScramble" : Assert.Equal("H_L_O", oQuestion.Text)
                              ' The Likert slide carries seven answers.
                              Case "Likert" : Assert.Equal(7, DirectCast(oQuestion, MultiChoiceQuestion).AnswerCount)
                          End Select
                      End Sub)
        Next
    End Sub

    <Fact>
    Public Sub AWordScrambleWithNoLetterToHideAddsNoSlide()
        ' Only the letters at odd places are hidden; in "R2D2" those are digits, so there is nothing to ask.
        Dim iBefore As Integer = oHost.Run(Function() oHost.Slides.Count)
        Dim oDone As Action = oHost.Start(Sub() oHost.Press("WordScramble"))
        oHost.Dialog(Of CYVIRO.TTInputBox)(Sub(f)
                                               LoadedAddIn.Find(Of TextBox)(f, "txtInput").Text = "R2D2"
                                               LoadedAddIn.Button(f, "OK").PerformClick()
                                           End Sub)
        oDone()
        Assert.Equal(iBefore, oHost.Run(Function() oHost.Slides.Count))
    End Sub

    <Fact>
    Public Sub OlderNumericSlidesAreGradedAsTheirTagsSay()
        oHost.Run(Sub()
                      ' A numeric slide as the older version tagged it, converted and then graded.
                      Dim Grade As Func(Of String(), String, eValueType) =
                          Function(aTags, sAnswer)
                              ' Each call adds a slide at the end with the text layout, whose
                              ' first shape is renamed TPQuestion so the loader finds the question
                              ' text there.
                              Dim oSlide As PowerPoint.Slide = oHost.Slides.Add(oHost.Slides.Count + 1, PowerPoint.PpSlideLayout.ppLayoutText)
                              oSlide.Select()
                              oSlide.Shapes(1).Name = "TPQuestion"
                              oSlide.Shapes(1).TextFrame.TextRange.Text = "How many?"
                              ' Tags are given as name and value pairs, so aTags must have an even
                              ' length; {"NRMaximum", "10"} adds one tag.
                              For i As Integer = 0 To aTags.Length - 1 Step 2
                                  oSlide.Tags.Add(aTags(i), aTags(i + 1))
                              Next
                              Dim oConvert As New DraleZa.TPNumericSlide
                              ' The slide is converted from its older tags before it is loaded, so
                              ' the grade reflects that conversion.
                              oConvert.Convert2008Slide(oSlide)
                              Dim oQuestion As TTQuestion = DirectCast(oHost.ModuleCall("DraleZa.TPSlides", "LoadSlide", oSlide, True), DraleZa.TPPollingSlide).Question
                              Dim oResponse As TTResponse = oQuestion.AddResponse("D1", sAnswer, Now)
                              ' Score sets the response's State, which is returned as the grade.
                              oQuestion.Score(oResponse)
                              Return oResponse.State
                          End Function
                      ' A maximum alone: up to 10 is right.
                      Assert.Equal(eValueType.Correct, Grade({"NRMaximum", "10"}, "4"))
                      ' 12 is above the maximum of 10, so it is graded incorrect.
                      Assert.Equal(eValueType.Incorrect, Grade({"NRMaximum", "10"}, "12"))
                      ' The exact value of a slide whose values score nothing.
                      Assert.Equal(eValueType.NoValue, Grade({"Keywords", "7", "Values", "No Value"}, "7"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub TheCultureSetForChartsIsGivenBack()
        oHost.Run(Sub()
                      ' Charts are filled in the culture of Office's language, the thread's own culture is restored after.
                      Dim oCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                      Dim oUICulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
                      Try
                          ' The UI culture and the culture are set to different values so that a
                          ' switch to one and back to the other can be told apart.
                          Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
                          Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                          ' SetCulture returns True here and leaves the culture as en-US, the UI
                          ' culture set above.
                          Assert.True(CBool(oHost.ModuleCall("DraleZa.Common", "SetCulture")))
                          Assert.Equal("en-US", Threading.Thread.CurrentThread.CurrentCulture.Name)
                          ' RestoreCulture puts back the culture that was in force before
                          ' SetCulture, de-DE.
                          oHost.ModuleCall("DraleZa.Common", "RestoreCulture")
                          Assert.Equal("de-DE", Threading.Thread.CurrentThread.CurrentCulture.Name)
                      Finally
                          ' The thread's own cultures are put back even when an assertion fails,
                          ' so later tests on this thread are not affected.
                          Threading.Thread.CurrentThread.CurrentCulture = oCulture
                          Threading.Thread.CurrentThread.CurrentUICulture = oUICulture
                      End Try
                  End Sub)
    End Sub

    <Fact>
    Public Sub CompetitionSlidesAndSlideObjectsAreInserted()
        oHost.Run(Sub()
                      ' Each row pairs a ribbon control ID with the slide type the inserted slide
                      ' loads as.
                      Dim aBoards As String(,) = {{"PartLeaderBoard", "ParticipantLeaderboardSlide"}, {"TeamLeaderBoard", "TeamLeaderboardSlide"},
                          {"TeamMVPBoard", "TeamMVPSlide"}, {"FastestResponders", "FastestResponderSlide"}, {"RacingBoard", "RacingSlide"}}
                      For k As Integer = 0 To 4
                          oHost.Press(aBoards(k, 0))
                          ' The new slide is selected after the press, so it is loaded through
                          ' Selected and its type compared by name.
                          Dim oBoard As DraleZa.ITPSlide = DirectCast(oHost.ModuleCall("DraleZa.TPSlides", "LoadSlide", oHost.Selected, True), DraleZa.ITPSlide)
                          Assert.Equal(aBoards(k, 1), oBoard.SlideType.ToString())
                          Assert.Equal("TPLeaderBoardTitle", oHost.Selected.Shapes(1).Name)
                      Next
                      ' Objects go on the selected polling slide: a correct answer indicator needs a correct answer.
                      oHost.Press("TrueFalse")
                      ' Each press adds an object to the selected slide, which is the true or
                      ' false slide inserted just above.
                      For Each sObject As String In {"Rectangle", "Square", "Table", "Bevel", "ResponseCounter", "Mean"}
                          oHost.Press(sObject)
                      Next
                      Dim oSlide As PowerPoint.Slide = oHost.Selected
                      Dim oNames = oSlide.Shapes.Cast(Of PowerPoint.Shape).Select(Function(s) s.Name).ToList()
                      ' The shape names are checked as a set, not paired in order with the buttons
                      ' pressed.
                      For Each sShape As String In {"CAI1", "TPCountdown", "TPGrid", "TPPrompt", "TPResponseCounter", "TPStat"}
                          Assert.Contains(sShape, oNames)
                      Next
                      ' The tags mark the indicator as a correct answer indicator and set the
                      ' countdown to 30 seconds.
                      Assert.Equal("True", oSlide.Shapes("CAI1").Tags("IsCAI"))
                      Assert.Equal("30", oSlide.Shapes("TPCountdown").Tags("TPCountdownSeconds"))
                  End Sub)
    End Sub
    <Fact>
    Public Sub ResultChartsHoldTheResults()
        Dim oTP As DraleZa.TPPollingSlide = Nothing
        Dim oResults As TTResults = Nothing
        oHost.Run(Sub()
                      oHost.Press("Likert")
                      ' Each chart button sets the chart on the selected Likert slide; its Type
                      ' tag holds the integer value of the TPChartType member named like the
                      ' button, which Enum.Parse looks up by exact name.
                      For Each sChart As String In {"Pie", "Doughnut", "Vertical"}
                          oHost.Press(sChart)
                          Assert.Equal(CInt([Enum].Parse(GetType(DraleZa.ITPChart.TPChartType), sChart)).ToString(), oHost.Selected.Shapes("TPChart").Tags("Type"))
                      Next
                      ' The results of a poll, as the core sends them at its end.
                      oTP = CType(oHost.Field("DraleZa.TPSlides", "g_oCurrentEditTPSlide"), DraleZa.TPPollingSlide)
                      ' Three responses, two for answer 1 and one for answer 3, give 67%, 0% and
                      ' 33% for the first three answers and 0% for the other four.
                      For Each s As String In {"1", "1", "3"}
                          oTP.Question.AddResponse("D" & oTP.Question.ResponseCount, s, Now)
                      Next
                      oResults = oTP.Question.GetResults()
                      oTP.ShowResults(oResults)
                      Dim oChart As Microsoft.Office.Interop.Graph.Chart = CType(oHost.Selected.Shapes("TPChart").OLEFormat.Object, Microsoft.Office.Interop.Graph.Chart)
                      Dim oSheet As Microsoft.Office.Interop.Graph.DataSheet = oChart.Application.DataSheet
                      ' Row A0 of the datasheet holds the category labels; its first three columns
                      ' read "1.", "2." and "3.".
                      Assert.Equal({"1.", "2.", "3."}, Enumerable.Range(1, 3).Select(Function(i) CStr(oSheet.Range("A0").Item(1, i).Value)))
                      ' One percentage per Likert answer, seven in all, rounded to whole percents:
                      ' 2 of 3 is 67% and 1 of 3 is 33%.
                      Assert.Equal({"67%", "0%", "33%", "0%", "0%", "0%", "0%"}, DirectCast(oChart.SeriesCollection(1), Microsoft.Office.Interop.Graph.Series).Values.Select(Function(o) CStr(o)))
                      ' The animated chart puts a picture on the slide and plays in a window of its own.
                      oHost.Press("ThreeDColumnChart")
                      ' The 3-D column chart is tagged 20.
                      Assert.Equal("20", oHost.Selected.Shapes("TPChart").Tags("Type"))
                  End Sub)
        ' With the animated chart in place, ShowResults opens a frmFlashCharts window, so it is
        ' started and that window is handled by its type.
        Dim oDone As Action = oHost.Start(Sub() oTP.ShowResults(oResults))
        oHost.Dialog(Of DraleZa.frmFlashCharts)(Sub(f)
                                                     ' The chart data is read from the file whose path
                                                     ' the add-in keeps in m_oRepositoryChartingURL;
                                                     ' double quotes are made single before matching, so
                                                     ' either quote style in the file passes.
                                                     Dim sData As String = IO.File.ReadAllText(CStr(oHost.Field("DraleZa.ControlModule", "m_oRepositoryChartingURL")))
                                                     ' Strongly Agree, the first answer, had 2 of 3
                                                     ' responses, and its value here begins with 66.6
                                                     ' rather than the 67 of the datasheet.
                                                     Assert.Contains("label='Strongly Agree' value='66.6", sData.Replace("""", "'"))
                                                     Assert.Contains("Column3D.swf?dataURL=", LoadedAddIn.Find(Of AxShockwaveFlashObjects.AxShockwaveFlash)(f, "oFlashChart").Movie)
                                                     ' btnForward leaves the chart window.
                                                     LoadedAddIn.Find(Of Button)(f, "btnForward").PerformClick()
                                                 End Sub)
        oDone()
        ' Leaving it pastes a picture of it in place of the chart.
        oHost.Run(Sub() Assert.Equal(Microsoft.Office.Core.MsoShapeType.msoPicture, oHost.Selected.Shapes("TPChart").Type))
    End Sub
    <Fact>
    Public Sub SettingsPaneFollowsTheSelectedSlideAndEditsIt()
        oHost.Run(Sub()
                      ' A question slide and a leaderboard are added so that the pane can be
                      ' checked showing different settings for each.
                      oHost.Press("MultipleChoice")
                      Dim oQuestionSlide As PowerPoint.Slide = oHost.Selected
                      oHost.Press("PartLeaderBoard")
                      Dim oBoard As PowerPoint.Slide = oHost.Selected
                      Dim oPane As Form = CType(oHost.Field("DraleZa.Common", "g_frmQuestionSettingsPane"), Form)
                      Dim oQuestionSettings As Control = LoadedAddIn.Find(Of SolveTor.TTQuestionSettings)(oPane)
                      Dim oSlideSettings As Control = LoadedAddIn.Find(Of DraleZa.TTSlideSettings)(oPane)

                      ' The question slide: the question's settings, edited in place.
                      oQuestionSlide.Select()
                      Assert.True(oPane.Visible)
                      Assert.True(oQuestionSettings.Visible)
                      Assert.False(oSlideSettings.Visible)
                      ' The checkbox is changed while the question slide is selected.
                      LoadedAddIn.Find(Of CheckBox)(oQuestionSettings, "chkCountdownTimer").Checked = True
                      ' The leaderboard: the slide's own settings.
                      oBoard.Select()
                      Assert.False(oQuestionSettings.Visible)
                      Assert.True(oSlideSettings.Visible)
                      ' The change to the question XML is checked only after the selection has
                      ' moved to the leaderboard.
                      Assert.Contains("<countdowntimer>True</countdowntimer>", oQuestionSlide.Tags("TPQuestionXML"))
                      ' SelectedItem is given the Integer 8, so the combo's items are numbers; the
                      ' tag is checked as the string "8" after the question slide is selected
                      ' again.
                      LoadedAddIn.Find(Of ComboBox)(oSlideSettings, "cboNumberToDisplay").SelectedItem = 8
                      oQuestionSlide.Select()
                      Assert.Equal("8", oBoard.Tags("NumberToDisplay"))
                  End Sub)
    End Sub
    ''' <summary>Imports a question list file and hands back the slides it added.</summary>
    Private Function Import(ByVal sFile As String, ByVal bThroughRibbon As Boolean) As List(Of PowerPoint.Slide)
        Dim iBefore As Integer = oHost.Run(Function() oHost.Slides.Count)
        If bThroughRibbon Then
            ' The ribbon's Import button asks for the file.
            Dim oDone As Action = oHost.Start(Sub() oHost.Press("Import"))
            ' The Open dialog is answered by choosing the file in it.
            oHost.Dialog("Open", Sub(f) FileDialogs.ChooseFile(f, sFile))
            oDone()
        Else
            ' What the button does with the chosen file.
            oHost.Run(Sub() DraleZa.frmImport.ImportQuestionList(sFile))
        End If
        ' With 10 slides before and 12 after, slides 11 and 12 are returned; these are the
        ' imported ones only when the import put them at the end of the presentation.
        Return oHost.Run(Function() Enumerable.Range(iBefore + 1, oHost.Slides.Count - iBefore).Select(Function(i) oHost.Slides(i)).ToList())
    End Function

    Private Shared Function QuestionText(ByVal oSlide As PowerPoint.Slide) As String
        ' Shapes("TPQuestion") throws if the slide has no shape of that name.
        Return oSlide.Shapes("TPQuestion").TextFrame.TextRange.Text
    End Function

    <Fact>
    Public Sub QuestionListsOfEachFormatBecomeSlides()
        ' The list files are written to a Lists folder under the fixture's home directory;
        ' CreateDirectory does nothing when the folder already exists.
        Dim sDir As String = IO.Path.Combine(oHost.Home, "Lists")
        IO.Directory.CreateDirectory(sDir)

        ' .tpqx (the repository's question list), with HTML question text.
        Dim oList As New TTSession(TTSessionType.QuestionList)
        ' The working directory path ends with a directory separator.
        oList.WorkingDirectory = IO.Path.Combine(sDir, "work") & IO.Path.DirectorySeparatorChar
        Dim oMC As MultiChoiceQuestion = CType(oList.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        oMC.Text = "Capital of France?"
        ' The HTML differs from the plain text so that the slide shows which of the two the import
        ' used.
        oMC.HTML = "<p><b>Capital</b> of<br>France?</p>"
        oMC.AddAnswer("Rome", eValueType.Incorrect)
        oMC.AddAnswer("Paris", eValueType.Correct)
        oList.AddQuestion(eQuestionType.Essay).Text = "Discuss."
        Dim sTpqx As String = IO.Path.Combine(sDir, "list.tpqx")
        ' SaveQuestionListFile returns True once the list is written.
        Assert.True(Lorvonia.Repository.Repository.SaveQuestionListFile(oList, sTpqx))
        ' Only this format goes through the ribbon and the Open dialog; the others call the import
        ' directly.
        Dim oSlides As List(Of PowerPoint.Slide) = Import(sTpqx, True)
        oHost.Run(Sub()
                      Assert.Equal({"MultiChoiceSlide", "EssaySlide"}, oSlides.Select(Function(s) s.Tags("Type")))
                      Dim oText As PowerPoint.TextRange = oSlides(0).Shapes("TPQuestion").TextFrame.TextRange
                      ' The question's HTML, not its plain text: a line break and bold.
                      Assert.Equal("Capital of" & ChrW(11) & "France?", oText.Text)
                      ' Characters(1, 7) is "Capital", the word inside <b>.
                      Assert.Equal(Microsoft.Office.Core.MsoTriState.msoTrue, oText.Characters(1, 7).Font.Bold)
                      Assert.Equal("Rome" & vbCr & "Paris", oSlides(0).Shapes("TPAnswers").TextFrame.TextRange.Text)
                      ' The answers are kept in the question XML as well as on the slide.
                      Assert.Contains("<answertext>Paris</answertext>", oSlides(0).Tags("TPQuestionXML"))
                      Assert.Equal("Discuss.", QuestionText(oSlides(1)))
                  End Sub)

        ' .tpq (the older XML list) and .tky (an answer key), read by the importers (018).
        Dim sTpq As String = IO.Path.Combine(sDir, "old.tpq")
        ' Slide type "Q" gives a multiple choice slide and "N" a numeric slide, as asserted below.
        IO.File.WriteAllText(sTpq, "<slides><slide type=""Q""><question>Sky colour?</question><answers><answer value=""Correct"">Blue</answer><answer value=""Incorrect"">Red</answer></answers></slide>" &
                                   "<slide type=""N""><question>6 x 7?</question><answers><acceptable value=""Correct"">42</acceptable></answers></slide></slides>")
        oSlides = Import(sTpq, False)
        oHost.Run(Sub()
                      Assert.Equal({"MultiChoiceSlide", "NumericSlide"}, oSlides.Select(Function(s) s.Tags("Type")))
                      Assert.Equal({"Sky colour?", "6 x 7?"}, oSlides.Select(AddressOf QuestionText))
                  End Sub)
        Dim sTky As String = IO.Path.Combine(sDir, "key.tky")
        ' The answer key has no question text, so each slide gets a title from its version code
        ' and position: "Version A Question 1" for the first.
        IO.File.WriteAllText(sTky, "<answerkey description=""Quiz""><versions><version code=""A""><questions>" &
                                   "<question type=""Q"" maxresponse=""3""><answers><a>B</a></answers></question><question type=""T""><answers><a>F</a></answers></question>" &
                                   "</questions></version></versions></answerkey>")
        oSlides = Import(sTky, False)
        oHost.Run(Sub()
                      ' Question type "Q" gives a multiple choice slide and "T" a true or false
                      ' slide.
                      Assert.Equal({"MultiChoiceSlide", "TrueFalse"}, oSlides.Select(Function(s) s.Tags("Type")))
                      Assert.Equal("Version A Question 1", QuestionText(oSlides(0)))
                  End Sub)

        ' .tqz: encrypted, and no key is to be had; the add-in says it cannot load it.
        Dim sTqz As String = IO.Path.Combine(sDir, "secure.tqz")
        ' The .tqz is a zip archive whose QuestionData.xml entry holds a securefile element.
        Using oZip As New IO.Compression.ZipArchive(IO.File.Create(sTqz), IO.Compression.ZipArchiveMode.Create)
            Using oWriter As New IO.StreamWriter(oZip.CreateEntry("QuestionData.xml").Open())
                oWriter.Write("<securefile type=""DraleZa Question File"">3q2+7w==</securefile>")
            End Using
        End Using
        ' So is a .tpq with no slides in it.
        Dim sNoSlides As String = IO.Path.Combine(sDir, "none.tpq")
        ' Its root is questions, not slides.
        IO.File.WriteAllText(sNoSlides, "<questions />")
        For Each sFile As String In {sTqz, sNoSlides}
            ' Each refused file shows a message box, so the import is started and the box is
            ' answered with OK.
            Dim oRefused As Action = oHost.Start(Sub() DraleZa.frmImport.ImportQuestionList(sFile))
            oHost.Dialog(Of CYVIRO.DradaVan)(Sub(f)
                                                 Assert.Contains("cannot be loaded", LoadedAddIn.Texts(f))
                                                 LoadedAddIn.Button(f, "OK").PerformClick()
                                             End Sub)
            oRefused()
        Next
    End Sub

    <Fact>
    Public Sub ImportedQuestionTextKeepsItsLessThanSignsAndAmpersands()
        Dim sTpq As String = IO.Path.Combine(oHost.Home, "signs.tpq")
        IO.File.WriteAllText(sTpq, "<slides><slide type=""Q""><question>Is 3 &lt; 5 &amp; 5 &lt; 9?</question><answers><answer value=""Correct"">Yes</answer></answers></slide></slides>")
        ' Slides are inserted after the slide shown, so the last one is shown first.
        oHost.Run(Sub() If oHost.Slides.Count > 0 Then oHost.Slides(oHost.Slides.Count).Select())
        Dim oSlides As List(Of PowerPoint.Slide) = Import(sTpq, False)
        ' Reading the XML decodes &lt; and &amp; once; the expected text shows they are not
        ' escaped again on the way to the slide.
        oHost.Run(Sub() Assert.Equal("Is 3 < 5 & 5 < 9?", QuestionText(oSlides(0))))
    End Sub
    ''' <summary>Picks the slide oSlide in a combo box of the add-in's polling slides.</summary>
    Private Shared Sub PickSlide(ByVal f As Form, ByVal sCombo As String, ByVal oSlide As PowerPoint.Slide)
        Dim oCombo As ComboBox = LoadedAddIn.Find(Of ComboBox)(f, sCombo)
        ' Combo items are TPPollingSlide objects; the one whose PowerPointSlide is oSlide is
        ' selected, and First throws when there is none.
        oCombo.SelectedItem = oCombo.Items.Cast(Of DraleZa.TPPollingSlide).First(Function(s) s.PowerPointSlide Is oSlide)
    End Sub

    <Fact>
    Public Sub RankingDemographicAndComparativeSlidesAreAdded()
        Dim oGroups, oTrueFalse, oLikert As PowerPoint.Slide
        oHost.Run(Sub()
                      oHost.Press("DemographicAssignment")
                      oGroups = oHost.Selected
                      oHost.Press("TrueFalse")
                      oTrueFalse = oHost.Selected
                      oHost.Press("Likert")
                      oLikert = oHost.Selected
                      ' The demographic slide is selected last so that the comparison slide is
                      ' inserted after it, as checked below.
                      oGroups.Select()
                  End Sub)
        ' Source gives a slide's GUID as 32 hex digits with no hyphens, in upper case, which is
        ' the form the tags compared below hold.
        Dim Source As Func(Of PowerPoint.Slide, String) = Function(s) CType(oHost.ModuleCall("DraleZa.TPSlides", "LoadSlide", s, True), DraleZa.ITPSlide).SlideGUID.ToString("N").ToUpperInvariant()

        ' The Likert results split by the groups of the first slide.
        Dim oDone As Action = oHost.Start(Sub() oHost.Press("DemoCompare"))
        oHost.Dialog("Add Demographic Comparison Slide", Sub(f)
                                                             Dim oDemo As ComboBox = LoadedAddIn.Find(Of ComboBox)(f, "cboDemographic")
                                                             ' Items of the demographic combo are read late-bound
                                                             ' by SlideGUID and matched in the same "N"
                                                             ' upper-case form.
                                                             oDemo.SelectedItem = oDemo.Items.Cast(Of Object).First(Function(o) CType(CallByName(o, "SlideGUID", CallType.Get), Guid).ToString("N").ToUpperInvariant() = Source(oGroups))
                                                             PickSlide(f, "cboQuestion", oLikert)
                                                             LoadedAddIn.Button(f, "Insert").PerformClick()
                                                         End Sub)
        oDone()
        oHost.Run(Sub()
                      ' The new slide follows the selected one and is selected.
                      Dim oNew As PowerPoint.Slide = oHost.App.ActiveWindow.Selection.SlideRange(1)
                      Assert.Equal(oGroups.SlideIndex + 1, oNew.SlideIndex)
                      Assert.Equal("DemographicComparisonSlide", CType(oHost.ModuleCall("DraleZa.TPSlides", "LoadSlide", oNew, True), DraleZa.ITPSlide).SlideType.ToString())
                      ' SourceGUID names the Likert slide whose results are split.
                      Assert.Equal(Source(oLikert), oNew.Tags("SourceGUID"))
                      ' DemoData holds XML naming the group slide.
                      Assert.Contains("<slideguid>" & Source(oGroups) & "</slideguid>", oNew.Tags("DemoData"))
                  End Sub)

        ' The Likert results beside the true or false ones.
        oDone = oHost.Start(Sub() oHost.Press("ComparativeLinks"))
        oHost.Dialog("Add Comparative Link Slide", Sub(f)
                                                       PickSlide(f, "cboPrimary", oTrueFalse)
                                                       PickSlide(f, "cboSecondary", oLikert)
                                                       LoadedAddIn.Button(f, "Insert").PerformClick()
                                                   End Sub)
        oDone()
        oHost.Run(Sub()
                      Dim oNew As PowerPoint.Slide = oHost.App.ActiveWindow.Selection.SlideRange(1)
                      Assert.Equal(Source(oTrueFalse), oNew.Tags("PrimaryGUID"))
                      Assert.Equal(Source(oLikert), oNew.Tags("SecondaryGUID"))
                      ' The last slide is selected so that the wizard's slides go at the end,
                      ' where the range read below looks for them.
                      oHost.LastSlide.Select()
                  End Sub)
        ' Three items compared in pairs on one criterion: three polling slides and the ranking chart.
        Dim iBefore As Integer = oHost.Run(Function() oHost.Slides.Count)
        oDone = oHost.Start(Sub() oHost.Press("RankingWizard"))
        oHost.Dialog(Of DraleZa.frmRankingWizard)(Sub(f)
                                                      For Each sItem As String In {"Apples", "Pears", "Plums"}
                                                          LoadedAddIn.Find(Of TextBox)(f, "txtNewItem").Text = sItem
                                                          LoadedAddIn.Find(Of Button)(f, "btnAddItem").PerformClick()
                                                      Next
                                                      LoadedAddIn.Find(Of TextBox)(f, "txtXAxis").Text = "Taste"
                                                      LoadedAddIn.Find(Of Button)(f, "btnContinue").PerformClick()
                                                      ' Paired comparison of three items gives three
                                                      ' pairs, Apples and Pears, Apples and Plums, Pears
                                                      ' and Plums, one polling slide each, then the
                                                      ' ranking chart slide: four slides in all.
                                                      LoadedAddIn.Find(Of RadioButton)(f, "optPairedComparison").Checked = True
                                                      LoadedAddIn.Find(Of Button)(f, "btnContinue").PerformClick()
                                                  End Sub)
        oDone()
        oHost.Run(Sub()
                      Dim oNew = Enumerable.Range(iBefore + 1, oHost.Slides.Count - iBefore).Select(Function(i) oHost.Slides(i)).ToList()
                      Assert.Equal(4, oNew.Count)
                      Assert.Equal({"Apples" & vbCr & "Pears", "Apples" & vbCr & "Plums", "Pears" & vbCr & "Plums"}, oNew.Take(3).Select(Function(s) s.Shapes("TPAnswers").TextFrame.TextRange.Text))
                      ' Every pair slide asks about the criterion typed as the X axis.
                      Assert.True(oNew.Take(3).All(Function(s) QuestionText(s) = "Taste"))
                      Dim oData As New TTRankingData(Nothing)
                      ' The chart slide's RankingData tag is parsed back into ranking data with
                      ' three questions.
                      oData.LoadText(oNew(3).Tags("RankingData"))
                      Assert.Equal(3, oData.Questions.Count)
                      Assert.Equal("Taste", oData.XAxis)
                  End Sub)
        ' Without their charts, the three chart slides are demoted when the fix is declined.
        Dim oCharted As PowerPoint.Slide() = oHost.Run(Function() Enumerable.Range(1, oHost.Slides.Count).Select(Function(i) oHost.Slides(i)).Where(Function(s) {"DemographicComparisonSlide", "ComparativeLinkSlide", "RankingChartSlide"}.Contains(s.Tags("Type"))).ToArray())
        Assert.Equal(3, oCharted.Length)
        For Each oSlide As PowerPoint.Slide In oCharted
            ' The slide is loaded before its chart is deleted.
            Dim oTP As DraleZa.ITPSlide = oHost.Run(Function() CType(oHost.ModuleCall("DraleZa.TPSlides", "LoadSlide", oSlide, True), DraleZa.ITPSlide))
            oHost.Run(Sub() oSlide.Shapes("TPChart").Delete())
            ' ValidateSlide finds the chart missing and asks through a message box; answering No
            ' leaves the slide demoted, with an empty Type tag.
            oDone = oHost.Start(Sub() oTP.ValidateSlide())
            oHost.Dialog(Of CYVIRO.DradaVan)(Sub(f) LoadedAddIn.Button(f, "No").PerformClick())
            oDone()
            oHost.Run(Sub() Assert.Equal("", oSlide.Tags("Type")))
        Next
    End Sub
    <Fact>
    Public Sub PlainSlidesAreConvertedPicturedResetAndDemoted()
        oHost.Run(Sub()
                      ' A plain slide: a chart button makes it a polling slide of its title and bullets.
                      Dim oSlide As PowerPoint.Slide = oHost.Slides.Add(oHost.Slides.Count + 1, PowerPoint.PpSlideLayout.ppLayoutText)
                      oSlide.Shapes(1).TextFrame.TextRange.Text = "Best season?"
                      ' Two paragraphs become two answers.
                      oSlide.Shapes(2).TextFrame.TextRange.Text = "Spring" & vbCr & "Summer"
                      oSlide.Select()
                      oHost.Press("Horizontal")
                      Dim oTP As DraleZa.TPPollingSlide = CType(oHost.ModuleCall("DraleZa.TPSlides", "LoadSlide", oSlide, True), DraleZa.TPPollingSlide)
                      Assert.Equal("MultiChoiceSlide", oTP.SlideType.ToString())
                      Assert.Equal("Best season?", oTP.Question.Text)
                      ' The answers are trimmed before they are compared.
                      Assert.Equal({"Spring", "Summer"}, DirectCast(oTP.Question, MultiChoiceQuestion).Answers.Cast(Of TTAnswer).Select(Function(a) a.Text.Trim()))
                      ' The horizontal chart is tagged 1.
                      Assert.Equal("1", oSlide.Shapes("TPChart").Tags("Type"))

                      ' Pictures on it become its answers; inserting a picture leaves it selected, as the host's picture: does.
                      oHost.Slides(1).Select()
                      oSlide.Select()
                      Dim sPicture As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(DraleZa.Connect).Assembly.Location), "Resources", "response.png")
                      ' AddPicture's arguments: not linked to the file, saved with the
                      ' presentation, placed at left 100 (400 for the second) and top 300.
                      oSlide.Shapes.AddPicture(sPicture, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, 100, 300)
                      oSlide.Shapes.AddPicture(sPicture, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, 400, 300).Select()
                      oHost.Press("ConvertToPicture")
                      Assert.Equal("True", oSlide.Tags("IsPictureSlide"))
                      ' Each picture becomes a group, TPPictureChoice2 for the second, holding
                      ' three shapes, among them the text "2.".
                      Assert.Equal(3, oSlide.Shapes("TPPictureChoice2").GroupItems.Count)
                      Assert.Equal("2.", oSlide.Shapes("TPPictureChoice2").GroupItems("PSText2").TextFrame.TextRange.Text)

                      ' Reset charts clears the results of every slide.
                      oTP = CType(oHost.ModuleCall("DraleZa.TPSlides", "LoadSlide", oSlide, True), DraleZa.TPPollingSlide)
                      oTP.Question.AddResponse("D1", "2", Now)
                      oTP.ShowResults(oTP.Question.GetResults())
                      ' HasResults is set by hand so that Reset Charts can be seen turning it to
                      ' "False".
                      oSlide.Tags.Add("HasResults", "True")
                      Dim oChart As Microsoft.Office.Interop.Graph.Chart = CType(oSlide.Shapes("TPChart").OLEFormat.Object, Microsoft.Office.Interop.Graph.Chart)
                      ' The single response makes the first series value 100%.
                      Assert.Equal("100%", CStr(DirectCast(oChart.SeriesCollection(1), Microsoft.Office.Interop.Graph.Series).Values(1)))
                      oHost.Press("ResetCharts")
                      Assert.Equal("False", oSlide.Tags("HasResults"))
                      ' After the reset, no value in the series is 100%.
                      Assert.DoesNotContain("100%", DirectCast(oChart.SeriesCollection(1), Microsoft.Office.Interop.Graph.Series).Values.Select(Function(o) CStr(o)))

                      ' Demote, on the slide's right-click menu, makes it a plain slide again.
                      oHost.App.RightClick()
                      ' The Demote Slide control is found by its caption on the Thumbnails command
                      ' bar; First throws if it is absent.
                      Dim oDemote As Microsoft.Office.Core.CommandBarControl = oHost.App.CommandBars("Thumbnails").Controls.Cast(Of Microsoft.Office.Core.CommandBarControl).First(Function(c) c.Caption = "Demote Slide")
                      Assert.True(oDemote.Visible)
                      oDemote.Execute()
                      Assert.Equal("", oSlide.Tags("Type"))
                      ' Once the slide is demoted, LoadSlide returns Nothing for it.
                      Assert.Null(oHost.ModuleCall("DraleZa.TPSlides", "LoadSlide", oSlide, True))
                  End Sub)
    End Sub
End Class
