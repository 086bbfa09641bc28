' Creates, reloads and converts the interactive polling and leaderboard slides that the add-in
' keeps in the active PowerPoint presentation. Each Insert function builds a question object from
' the global settings and hands it to CreatePollingSlide or CreateSpecialPollingSlide. Leaderboard
' and other result-slide inserters go through CreateLeaderboardSlide or their own short path.
' Every creation path first calls AddSlide to place a new slide, then writes a "Type" tag that
' LoadSlide later parses to pick the matching slide class. Whether a slide show is running decides
' the default question text, the insertion index, and whether the new slide is selected or jumped
' to. ConvertPowerPointSlide and ConvertPresentation turn existing slides into this tagged form.
Imports System.IO
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint
Imports stdole

Friend Module TPSlides
    ''' <summary>
    ''' Slide object currently being edited; LoadSlide returns it instead of building a new object
    ''' when asked for the same PowerPoint slide, and ConvertToPictureSlide acts only on it.
    ''' </summary>
    Public g_oCurrentEditTPSlide As ITPSlide
    Public g_oCurrentShowTPSlide As ITPSlide

    ''' <summary>
    ''' Linear scan of the active presentation: each slide is loaded through LoadSlide, which builds
    ''' an object for every tagged slide it passes, and the first one whose SlideGUID equals oGUID
    ''' is returned. Untagged or unloadable slides give Nothing and are skipped; no match returns
    ''' Nothing.
    ''' </summary>
    Public Function FindSlideBySlideGUID(ByVal oGUID As System.Guid) As ITPSlide
        Dim oSlide As ITPSlide

        For I As Integer = 1 To PPApp.ActivePresentation.Slides.Count
            oSlide = LoadSlide(PPApp.ActivePresentation.Slides(I))
            If Not oSlide Is Nothing Then
                If oGUID = oSlide.SlideGUID Then
                    Return oSlide
                End If

            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the global default settings onto a new question; callers run it before their own
    ''' property assignments, so values they set afterwards (such as ResponseLimit = 1) win over
    ''' these defaults.
    ''' </summary>
    Friend Sub QuestionSettings(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion)
        With oQuestion
            .ShowResults = g_oSettings.TPShowResults
            .ScoringInfo.Correct = g_oSettings.DefaultCorrectPointValue
            .ScoringInfo.Incorrect = g_oSettings.DefaultIncorrectPointValue
            .CountdownTime = g_oSettings.DefaultCountdownTime
            .FirstResponseOnly = g_oSettings.AcceptFirstResponseOnly

            ' The multiple-choice-only properties are set only when the base type is
            ' SingleResponse, since the cast to MultiChoiceQuestion is valid only for those
            ' questions.
            If .BaseQuestionType = Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse Then
                With CType(oQuestion, Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
                    .AllOrNothingScoring = g_oSettings.AllOrNothingScoring
                    .AllowDuplicates = g_oSettings.AllowDuplicates
                    .BulletStyle = g_oSettings.DefaultBulletStyle
                    ' ResponseLimit keeps the question's own value unless the multiple-responses
                    ' setting is on.
                    If g_oSettings.MultipleResponses = True Then
                        .ResponseLimit = g_oSettings.ResponseLimit
                    End If

                End With
            End If

            ' Set for every question type, regardless of the settings.
            .UseCorrectAnswerIndicator = True

        End With

    End Sub


    ''' <summary>
    ''' Builds a single-response question and its slide. When sAnswers is given it supplies every
    ''' answer and iNumAnswers is ignored; otherwise iNumAnswers placeholder answers are made.
    ''' Default texts differ between editing and a running show.
    ''' </summary>
    Public Function InsertMultipleChoice(ByVal iNumAnswers As Integer, Optional ByVal sQuestionText As String = "", Optional ByVal sAnswers As String() = Nothing, Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim I As Integer
        Dim sBullets As String()

        Dim iChartType As ITPChart.TPChartType = GetDefaultChartType()

        ' A new session is made only to create the question through AddQuestion; the question
        ' keeps this session as its Parent.
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)

        Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        QuestionSettings(oMCQ)

        ' No slide show window means the user is editing, so editable placeholder text is used;
        ' during a show the answers are labelled from the bullet style instead.
        If PPApp.SlideShowWindows.Count = 0 Then
            If sQuestionText = "" Then
                oMCQ.Text = "Enter Question Text"
            Else
                oMCQ.Text = sQuestionText
            End If

            If sAnswers Is Nothing Then
                For I = 1 To iNumAnswers
                    oMCQ.AddAnswer("Enter Answer Text")
                Next

            Else

                For I = 0 To sAnswers.Count - 1
                    oMCQ.AddAnswer(sAnswers(I))
                Next

            End If

        Else
            sBullets = Common.GetBullets(oMCQ.BulletStyle)

            If sQuestionText = "" Then
                oMCQ.Text = "Please make your selection..."
            Else
                oMCQ.Text = sQuestionText
            End If

            If sAnswers Is Nothing Then
                For I = 1 To iNumAnswers
                    ' The last character of each bullet string is dropped, so a bullet string like
                    ' "A." would yield the answer "Answer A".
                    oMCQ.AddAnswer("Answer " & sBullets(I - 1).Substring(0, sBullets(I - 1).Length - 1))
                Next

            Else
                For I = 0 To sAnswers.Count - 1
                    oMCQ.AddAnswer(sAnswers(I))
                Next

            End If

        End If

        ' bFromImport is passed through so imported slides skip the extra countdown, grid and
        ' prompt objects.
        Return CreatePollingSlide(oMCQ, iChartType, bFromImport)
    End Function

    ''' <summary>
    ''' Short-answer questions always use a vertical chart, not the default chart setting; only the
    ''' question text depends on whether a show is running.
    ''' </summary>
    Public Function InsertShortAnswer(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = ITPChart.TPChartType.Vertical
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)

        Dim oSAQ As Lorvonia.TTSessionLibrary.ShortAnswerQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.ShortAnswer), Lorvonia.TTSessionLibrary.ShortAnswerQuestion)
        QuestionSettings(oSAQ)

        If PPApp.SlideShowWindows.Count = 0 Then
            oSAQ.Text = "Enter Question Text"
        Else
            oSAQ.Text = "Please enter your response..."
        End If

        Return CreatePollingSlide(oSAQ, iTPChartType, bFromImport)
    End Function

    ''' <summary>
    ''' Same pattern as InsertShortAnswer, but with a numeric question and its own slide class
    ''' chosen in CreatePollingSlide.
    ''' </summary>
    Public Function InsertNumericResponse(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = ITPChart.TPChartType.Vertical
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim oNR As Lorvonia.TTSessionLibrary.NumericResponseQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.Numeric), Lorvonia.TTSessionLibrary.NumericResponseQuestion)
        QuestionSettings(oNR)

        If PPApp.SlideShowWindows.Count = 0 Then
            oNR.Text = "Enter Question Text"
        Else
            oNR.Text = "Please enter your response..."
        End If

        Return CreatePollingSlide(oNR, iTPChartType, bFromImport)
    End Function

    ''' <summary>
    ''' True/false is a single-response question with exactly two fixed answers, marked correct and
    ''' incorrect, routed through the special slide path so that a TPTrueFalseSlide is used.
    ''' </summary>
    Public Function InsertTrueFalse(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = GetDefaultChartType()
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.TrueFalse
        Dim oQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        QuestionSettings(oQ)

        ' Overrides any limit QuestionSettings copied from the settings, allowing one response.
        oQ.ResponseLimit = 1

        oQ.Text = "Enter Question Text"
        oQ.TrueFalse = True
        oQ.AddAnswer("True", Lorvonia.TTSessionLibrary.eValueType.Correct)
        oQ.AddAnswer("False", Lorvonia.TTSessionLibrary.eValueType.Incorrect)

        Return CreateSpecialPollingSlide(oQ, iTPChartType, iTPSlideType, bFromImport)
    End Function

    ''' <summary>
    ''' Takes no bFromImport, so the countdown, grid and prompt objects are always added through
    ''' CreatePollingSlide.
    ''' </summary>
    Public Function InsertMatching() As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = GetDefaultChartType()
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim oMQ As Lorvonia.TTSessionLibrary.MatchingQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.Matching), Lorvonia.TTSessionLibrary.MatchingQuestion)
        QuestionSettings(oMQ)

        oMQ.Text = "Enter Question Text"
        oMQ.AddAnswer("Enter Answer Text")
        ' One match to pair with the answer; setting the limit creates the match list.
        oMQ.ResponseLimit = 1

        ' Matching questions fall into the multi-choice slide class in CreatePollingSlide.
        Return CreatePollingSlide(oMQ, iTPChartType)
    End Function

    ''' <summary>
    ''' Starts with one placeholder answer; the priority-ranking type also maps to the multi-choice
    ''' slide class.
    ''' </summary>
    Public Function InsertPriorityRanking(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = GetDefaultChartType()
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim oPRQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.PriorityRanking), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        QuestionSettings(oPRQ)

        oPRQ.Text = "Enter Question Text"
        oPRQ.AddAnswer("Enter Answer Text")

        Return CreatePollingSlide(oPRQ, iTPChartType, bFromImport)
    End Function

    ''' <summary>
    ''' Creates a group-assignment question with iNumAnswers placeholder answers; bTeam decides
    ''' whether the group is named "Teams" or left unnamed.
    ''' </summary>
    Public Function InsertDemographicAssignment(ByVal iNumAnswers As Integer, ByVal bTeam As Boolean, Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim I As Integer
        Dim iTPChartType As ITPChart.TPChartType = GetDefaultChartType()
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        oMCQ.GroupAssignment = True
        oMCQ.Team = bTeam

        If bTeam = True Then
            oMCQ.GroupName = "Teams"
        Else
            oMCQ.GroupName = ""
        End If

        ' QuestionSettings does not touch GroupAssignment, Team or GroupName, so setting them
        ' before it is safe.
        QuestionSettings(oMCQ)
        oMCQ.Text = "Enter Question Text"

        For I = 1 To iNumAnswers
            oMCQ.AddAnswer("Enter Answer Text")
        Next

        Return CreatePollingSlide(oMCQ, iTPChartType, bFromImport)
    End Function

    ''' <summary>
    ''' Essay questions get no chart.
    ''' </summary>
    Public Function InsertEssay(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = ITPChart.TPChartType.None
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim oEQ As Lorvonia.TTSessionLibrary.EssayQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.Essay), Lorvonia.TTSessionLibrary.EssayQuestion)
        QuestionSettings(oEQ)

        oEQ.Text = "Enter Question Text"
        Return CreatePollingSlide(oEQ, iTPChartType, bFromImport)
    End Function

    ''' <summary>
    ''' Uses the M2M chart type and a fixed rating prompt the presenter fills in.
    ''' </summary>
    Public Function InsertM2M(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = ITPChart.TPChartType.M2M
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim oM2MQ As Lorvonia.TTSessionLibrary.M2MQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.M2M), Lorvonia.TTSessionLibrary.M2MQuestion)
        QuestionSettings(oM2MQ)

        oM2MQ.Text = "On a scale of 1 to 5 rate:__________"
        Return CreatePollingSlide(oM2MQ, iTPChartType, bFromImport)
    End Function

    ''' <summary>
    ''' Builds a five-step wager question from 0% to 100%. QuestionSettings is not called, so only
    ''' the bullet style is taken from the settings.
    ''' </summary>
    Public Function InsertWager(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = ITPChart.TPChartType.None
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.WagerSlide
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        oMCQ.Text = "What percentage of your current points would you like to wager on the next question?"
        oMCQ.AddAnswer("0%")
        oMCQ.AddAnswer("25%")
        oMCQ.AddAnswer("50%")
        oMCQ.AddAnswer("75%")
        oMCQ.AddAnswer("100%")
        oMCQ.BulletStyle = g_oSettings.DefaultBulletStyle

        Return CreateSpecialPollingSlide(oMCQ, iTPChartType, iTPSlideType, bFromImport)
    End Function

    ''' <summary>
    ''' Picks a random analogy, shows its first three terms as the question, and offers four
    ''' shuffled answers of which one is correct, as marked by iCorrect.
    ''' </summary>
    Public Function InsertAnalogy(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        'Populate the WhatIs list
        Dim oAnalogies As ArrayList

        Dim iTPChartType As ITPChart.TPChartType = GetDefaultChartType()
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        QuestionSettings(oMCQ)
        ' One response only, whatever the settings say.
        oMCQ.ResponseLimit = 1

        oAnalogies = PopulateAnalogies()
        Dim iCorrect As Integer

        Dim aSplit() As String
        Dim sTPAnswers As String

        Randomize()
        ' Rnd() is in [0, 1), so Int(Count * Rnd()) is a valid index from 0 to Count - 1; the
        ' chosen entry is split on commas into its seven fields.
        aSplit = Split(CStr(oAnalogies.Item(Int(oAnalogies.Count * Rnd()))), ",")
        sTPAnswers = ""

        ' For "pancake,griddle,hamburger,grill,..." the question reads "pancake : griddle ::
        ' hamburger : ".
        oMCQ.Text = aSplit(0) & " : " & aSplit(1) & " :: " & aSplit(2) & " : "
        ' Answers are built only when the entry has exactly seven fields (upper bound 6); field 3
        ' is the correct answer and fields 4 to 6 are distractors.
        If UBound(aSplit) = 6 Then
            ' iCorrect is the 1-based position, from 1 to 4, that the correct answer will take in
            ' the list.
            iCorrect = CInt(Int(4 * Rnd()) + 1)
            ' The correct answer is inserted just before distractor j when j - 3 equals iCorrect.
            ' With iCorrect = 2 the string becomes CrLf+lettuce, CrLf+grill, CrLf+bun,
            ' CrLf+ketchup, putting grill second.
            For j = 4 To 6
                If j - 3 = iCorrect Then
                    sTPAnswers = sTPAnswers & ControlChars.CrLf & aSplit(3)
                End If
                sTPAnswers = sTPAnswers & ControlChars.CrLf & aSplit(j)
            Next
            ' Position 4 is past the last distractor, so the correct answer is appended after the
            ' loop.
            If iCorrect = 4 Then
                sTPAnswers = sTPAnswers & ControlChars.CrLf & aSplit(3)
            End If
        End If

        ' The leading CrLf makes element 0 empty, so the loop starts at 1 and the element indices
        ' equal the positions counted by iCorrect.
        Dim aAnswers() As String = Split(sTPAnswers, ControlChars.CrLf)
        For I = 1 To aAnswers.Length - 1
            If I = iCorrect Then
                oMCQ.AddAnswer(aAnswers(I), Lorvonia.TTSessionLibrary.eValueType.Correct)
            Else
                oMCQ.AddAnswer(aAnswers(I), Lorvonia.TTSessionLibrary.eValueType.Incorrect)
            End If
        Next

        Return CreatePollingSlide(oMCQ, iTPChartType, bFromImport)
    End Function

    ''' <summary>
    ''' Each entry holds seven comma-separated fields: two terms of the pair, the third term, the
    ''' correct fourth term, then three distractors; commas therefore cannot appear inside a field.
    ''' </summary>
    Private Function PopulateAnalogies() As ArrayList
        Dim alAnalogies As New ArrayList

        'Analogies
        alAnalogies.Add("pancake,griddle,hamburger,grill,lettuce,bun,ketchup")
        alAnalogies.Add("pumpkin pie,cool whip,lemon pie,meringue,ice cream,crust,nuts")
        alAnalogies.Add("lion,pride,elephant,herd,pack,family,brood")
        alAnalogies.Add("brain,CPU,eyes,webcam,hard drive,mouse,monitor")
        alAnalogies.Add("Clark Kent,Superman,Bruce Wayne,Batman,Hulk,Spiderman,Wolverine")
        alAnalogies.Add("grape,raisin,plum,prune,peach,fig,apricot")
        alAnalogies.Add("apple,core,peach,pit,peel,skin,stem")
        alAnalogies.Add("piano,keys,trumpet,valves,levers,buttons,frets")
        alAnalogies.Add("frame,picture,water,island,peninsula,lake,reservoir")
        alAnalogies.Add("water,plants,host,parasite,party,restaurant,game show")
        alAnalogies.Add("puppy,dog,kitten,cat,tiger,lion,bear")
        alAnalogies.Add("seamstress,cloth,shoemaker,leather,wood,steel,paper")
        alAnalogies.Add("thespian,theater,musician,symphony,instrument,cd,movie")
        alAnalogies.Add("license,driver,DNA,person,table,blackboard,candle")
        alAnalogies.Add("mortar,brick,glue,wood,stone,water,oil")
        alAnalogies.Add("filament,light bulb,wick,candle,wax,broom,jar")
        alAnalogies.Add("stem,flower,trunk,tree,leaf,branch,root")
        alAnalogies.Add("sound,tweeter,light,LED,reflection,shadow,mirror")
        alAnalogies.Add("pencil,paper,paint brush,canvas,painting,paint,palette")
        alAnalogies.Add("hieroglyphics,Egyptian,cuneiform,Sumerian,Incan,Chinese,American")
        alAnalogies.Add("Nile,Egypt,Ganges,India,China,Russia,Korea")
        alAnalogies.Add("Pope,Vatican,Dalai Lama,Tibet,Mongolia,Indonesia,Kazakhstan")
        alAnalogies.Add("Spirit,rover,Cassini,orbiter,climber,digger,swimmer")
        alAnalogies.Add("Ag,silver,Au,gold,copper,iron,lead")
        alAnalogies.Add("C#,Microsoft,Java,Sun,Borland,Apple,Linux")
        alAnalogies.Add("Samurai,Japan,Knight,England,United States,France,Jamaica")
        alAnalogies.Add("Dollar,US,Pound,Britain,Italy,Norway,Spain")
        alAnalogies.Add("parking brake,car,anchor,ship,plane,train,bus")
        alAnalogies.Add("feather,peacock,scale,bass,shark,dolphin,whale")
        alAnalogies.Add("Hercules,Rome,Heracles,Greece,mythology,cartoon,fable")
        alAnalogies.Add("Alexander,Macedonia,Hannibal,Carthage,Rome,Jerusalem,Babylon")
        alAnalogies.Add("ninjitsu,Japan,kung-fu,China,Korea,Thailand,Malaysia")
        alAnalogies.Add("Led Zeppelin,Jimmy Page,Doors,Jim Morrison,Robert Plant,Jimi Hendrix,Janis Joplin")
        alAnalogies.Add("tooth brush,teeth,comb,hair,nails,ears,eyes")
        alAnalogies.Add("arachnid,spider,marsupial,kangaroo,lizard,fish,beetle")
        alAnalogies.Add("PowerPoint,Excel,presentation,spreadsheet,document,database,web page")
        alAnalogies.Add("rocket,space,submarine,sea,land,air,cave")
        alAnalogies.Add("Titanic,ship,Hindenburg,zeppelin,plane,train,car")
        alAnalogies.Add("Simon Bolivar,Bolivia,George Washington,United States,Mexico,Canada,England")

        Return alAnalogies
    End Function

    ''' <summary>
    ''' Seven fixed agreement answers with one response allowed; no answer is marked correct or
    ''' incorrect here.
    ''' </summary>
    Public Function InsertLikert(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = GetDefaultChartType()
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        QuestionSettings(oMCQ)
        oMCQ.ResponseLimit = 1

        oMCQ.Text = "What is your opinion?"
        oMCQ.AddAnswer("Strongly Agree")
        oMCQ.AddAnswer("Agree")
        oMCQ.AddAnswer("Somewhat Agree")
        oMCQ.AddAnswer("Neutral")
        oMCQ.AddAnswer("Somewhat Disagree")
        oMCQ.AddAnswer("Disagree")
        oMCQ.AddAnswer("Strongly Disagree")

        Return CreatePollingSlide(oMCQ, iTPChartType, bFromImport)
    End Function

    ''' <summary>
    ''' Asks for a word, hides every other letter, and builds a four-answer question where the
    ''' correct answer is the hidden letters in shuffled order and three distractors are random
    ''' letters with the same vowel and consonant counts. Returns Nothing when the word is out of
    ''' range or nothing gets hidden.
    ''' </summary>
    Public Function InsertWordScramble(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = GetDefaultChartType()
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
        Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        QuestionSettings(oMCQ)
        oMCQ.ResponseLimit = 1

        Dim sWord As String = CYVIRO.TTInputBox.ShowForm("DraleZa", "Please enter a word or phrase between 2 and 30 characters.", "", False, Nothing, Nothing, "OK", "Cancel", 30)
        Dim sChar As String
        Dim sQuestionText As String = ""
        Dim sCorrectAnswer As String = ""
        Dim I As Integer
        Dim iConsonants As Integer, iVowels As Integer 'Counters for Word Scramble

        ' Accepts 2 to 30 characters, matching the prompt and the input box's 30-character limit.
        If sWord.Length > 1 AndAlso sWord.Length < 31 Then
            Randomize()
            For I = 0 To sWord.Length - 1
                sChar = sWord.Substring(I, 1)
                ' Even positions stay visible. At odd positions only letters are hidden; other
                ' characters stay visible. For "hello" the question is "H_L_O" and the hidden
                ' letters are "EL".
                If I Mod 2 = 0 Then
                    sQuestionText &= sChar.ToUpper
                Else
                    If Char.IsLetter(sWord.Chars(I)) = False Then
                        sQuestionText &= sChar.ToUpper
                    Else
                        sQuestionText &= "_"
                        sCorrectAnswer &= sChar.ToUpper
                        ' Vowels are counted against the five letters AEIOU only; every other
                        ' hidden letter, Y included, counts as a consonant.
                        If "AEIOU".IndexOf(sChar.ToUpper) <> -1 Then iVowels += 1 Else iConsonants += 1
                    End If
                End If
            Next

            ' A word whose odd positions hold no letters, such as "a1", leaves nothing to guess.
            If sCorrectAnswer = "" Then Return Nothing

            Dim iCorrect As Integer = CInt(Int(4 * Rnd()) + 1)
            Dim sWSAnswers(3) As String
            Dim sAnswer As String
            Dim sAnswers As String

            sAnswers = ""
            ' Slot 0 keeps the unshuffled hidden letters, so candidates can be compared with them
            ' before shuffling.
            sWSAnswers(0) = sCorrectAnswer
            ' Turns "EL" into "E L" or "L E"; distractors are shuffled the same way so that all
            ' four answers look alike.
            sCorrectAnswer = ChangeOrder(sCorrectAnswer)

            Dim bUnique As Boolean
            Dim J As Integer
            I = 1
            Do While I < 4
                sAnswer = ""
                ' Each distractor gets as many random vowels and consonants as the hidden letters
                ' have, so for "EL" it is one vowel followed by one consonant before shuffling.
                For J = 1 To iVowels : sAnswer &= "AEIOU".Substring(Int("AEIOU".Length * Rnd()), 1) : Next
                For J = 1 To iConsonants : sAnswer &= "BCDFGHJKLMNPQRSTVWXYZ".Substring(Int("BCDFGHJKLMNPQRSTVWXYZ".Length * Rnd()), 1) : Next

                ' A candidate is compared with every earlier raw answer, the correct one included.
                ' It counts as unique against an answer as soon as one of its suffixes, starting
                ' with the whole string, is not found in that answer.
                For J = 0 To I - 1
                    bUnique = False
                    For K = 0 To sAnswer.Length - 1
                        If sWSAnswers(J).IndexOf(sAnswer.Substring(K)) = -1 Then
                            bUnique = True
                            Exit For
                        End If
                    Next

                    If bUnique = False Then Exit For
                Next

                If bUnique = True Then
                    sWSAnswers(I) = sAnswer
                    sAnswer = ChangeOrder(sAnswer)
                    ' After shuffling, the candidate must also differ from the shuffled correct
                    ' answer and not already appear in the answer list.
                    If sAnswer <> sCorrectAnswer And sAnswers.IndexOf(sAnswer) = -1 Then
                        ' When this slot is the correct answer's position, the correct answer is
                        ' placed before the distractor, giving it index iCorrect after the split.
                        If I = iCorrect Then sAnswers &= ControlChars.CrLf & sCorrectAnswer
                        sAnswers &= ControlChars.CrLf & sAnswer
                        I += 1
                    End If
                End If
            Loop

            ' iCorrect = 4 falls after the third distractor, so the correct answer goes last.
            If iCorrect = 4 Then sAnswers &= ControlChars.CrLf & sCorrectAnswer

            oMCQ.Text = sQuestionText

            ' As in InsertAnalogy, element 0 is empty because of the leading CrLf, and indices 1
            ' to 4 line up with iCorrect.
            Dim aAnswers() As String = Split(sAnswers, ControlChars.CrLf)
            For I = 1 To aAnswers.Length - 1
                If I = iCorrect Then
                    oMCQ.AddAnswer(aAnswers(I), Lorvonia.TTSessionLibrary.eValueType.Correct)
                Else
                    oMCQ.AddAnswer(aAnswers(I), Lorvonia.TTSessionLibrary.eValueType.Incorrect)
                End If
            Next

            Return CreatePollingSlide(oMCQ, iTPChartType, bFromImport)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the characters of Value in random order separated by single spaces, by repeatedly
    ''' removing a random character: "EL" gives "E L" or "L E". Value must be non-empty; both
    ''' callers pass strings of at least one character.
    ''' </summary>
    Private Function ChangeOrder(ByVal Value As String) As String
        Dim j As Integer
        Dim sResult As String = ""

        Randomize()
        Try
            Do While Value.Length > 0
                ' j ranges from 0 to Length - 1, so Substring and Remove stay in bounds as Value
                ' shrinks.
                j = CInt(Int(Value.Length * Rnd()))
                sResult &= " " & Value.Substring(j, 1)
                Value = Value.Remove(j, 1)
            Loop

        Catch x As Exception
            Console.WriteLine(x.ToString)
        End Try

        ' Drops the leading space added before the first character.
        Return sResult.Substring(1)

    End Function

    ''' <summary>
    ''' This and the following leaderboard inserters differ only in the slide type they pass on;
    ''' CreateLeaderboardSlide does all the work.
    ''' </summary>
    Public Function InsertPartLeaderBoard(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.ParticipantLeaderboardSlide
        iTPChartType = ITPChart.TPChartType.None

        Return CreateLeaderboardSlide(iTPSlideType, bFromImport)
    End Function

    Public Function InsertRacingBoard(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.RacingSlide
        iTPChartType = ITPChart.TPChartType.None

        Return CreateLeaderboardSlide(iTPSlideType, bFromImport)
    End Function

    ''' <summary>
    ''' Takes no import flag; CreateLeaderboardSlide is called with its default.
    ''' </summary>
    Public Function InsertTeamWinnerSlide() As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.TeamWinnerSlide
        iTPChartType = ITPChart.TPChartType.None

        Return CreateLeaderboardSlide(iTPSlideType)
    End Function

    Public Function InsertTeamLeaderBoard(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.TeamLeaderboardSlide
        iTPChartType = ITPChart.TPChartType.None

        Return CreateLeaderboardSlide(iTPSlideType, bFromImport)
    End Function

    Public Function InsertTeamMVPBoard(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.TeamMVPSlide
        iTPChartType = ITPChart.TPChartType.None

        Return CreateLeaderboardSlide(iTPSlideType, bFromImport)
    End Function

    Public Function InsertFastestResponders(Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.FastestResponderSlide
        iTPChartType = ITPChart.TPChartType.None

        Return CreateLeaderboardSlide(iTPSlideType, bFromImport)
    End Function

    ''' <summary>
    ''' Adds a ranking-chart slide, gives it the data, fills it and saves it. Unlike the polling
    ''' paths, it always selects the new slide, even during a show.
    ''' </summary>
    Public Function InsertRankingChartSlide(ByVal oData As Lorvonia.TTSessionLibrary.TTRankingData, Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.RankingChartSlide
        Dim iTPChartType As ITPChart.TPChartType = ITPChart.TPChartType.None

        Dim s As Slide = TPSlides.AddSlide(iTPSlideType, iTPChartType)
        s.Tags.Add("Type", iTPSlideType)

        Dim oTPSlide As New TPRankingChartSlide
        oTPSlide.SetData(oData)
        oTPSlide.PopulateSlide(s)
        ' Saved after PopulateSlide so that what is written reflects the filled-in slide.
        oTPSlide.SaveSlide()

        s.Select()

        Return oTPSlide
    End Function

    ''' <summary>
    ''' Same add, tag, set data, populate and save sequence, with the demographic data and the
    ''' source polling slide.
    ''' </summary>
    Public Function InsertDemographicComparisonSlide(ByVal oDemo As TPDemographicSlide.DemoData, ByVal oSource As TPPollingSlide, Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.DemographicComparisonSlide
        Dim iTPChartType As ITPChart.TPChartType = ITPChart.TPChartType.None

        Dim s As Slide = TPSlides.AddSlide(iTPSlideType, iTPChartType)
        s.Tags.Add("Type", iTPSlideType)

        Dim oTPSlide As New TPDemographicSlide
        oTPSlide.SetData(oDemo, oSource)
        oTPSlide.PopulateSlide(s)
        oTPSlide.SaveSlide()

        s.Select()

        Return oTPSlide
    End Function

    ''' <summary>
    ''' Same sequence, linking a primary and a secondary polling slide.
    ''' </summary>
    Public Function InsertComparativeLinkSlide(ByVal oPrimary As TPPollingSlide, ByVal oSecondary As TPPollingSlide, Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPSlideType As ITPSlide.TPSlideType = ITPSlide.TPSlideType.ComparativeLinkSlide
        Dim iTPChartType As ITPChart.TPChartType = ITPChart.TPChartType.None

        Dim s As Slide = TPSlides.AddSlide(iTPSlideType, iTPChartType)
        s.Tags.Add("Type", iTPSlideType)

        Dim oTPSlide As New TPComparativeLinkSlide
        oTPSlide.SetData(oPrimary, oSecondary)
        oTPSlide.PopulateSlide(s)
        oTPSlide.SaveSlide()

        s.Select()

        Return oTPSlide
    End Function

    ''' <summary>
    ''' Adds a text-layout slide and returns it, working out its index from the editing or
    ''' slide-show state. iTPSlideType matters only for the team-winner case, and iTPChartType is
    ''' not read. oPres is ByRef, so a caller that passes Nothing gets the active presentation back.
    ''' </summary>
    Public Function AddSlide(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPChartType As ITPChart.TPChartType, Optional ByRef oPres As Presentation = Nothing) As Slide
        If oPres Is Nothing Then
            ' When no presentation is open, one is created with a window so that
            ' ActivePresentation exists on the next line.
            If PPApp.Presentations.Count = 0 Then
                oPres = PPApp.Presentations.Add(MsoTriState.msoTrue)
            End If

            oPres = PPApp.ActivePresentation
        End If

        ' Outside a show, the window's second pane is activated before its view's current slide is
        ' read below.
        If PowerPointVersion > 9 AndAlso PPApp.SlideShowWindows.Count = 0 Then
            PPApp.ActiveWindow.Panes(2).Activate()
        End If

        Dim iSlideIndex As Integer
        If oPres.Slides.Count = 0 Then
            iSlideIndex = 1
        Else

            ' While editing, the new slide goes right after the current slide, or at the end when
            ' the view has no current slide.
            If PPApp.SlideShowWindows.Count = 0 Then
                If Not PPApp.ActiveWindow.View.Slide Is Nothing Then
                    iSlideIndex = PPApp.ActiveWindow.View.Slide.SlideIndex + 1
                Else
                    iSlideIndex = PPApp.ActivePresentation.Slides.Count + 1
                End If

            Else
                ' A team-winner slide takes the current slide's own index, so it is inserted
                ' before the slide on screen; once the show has ended it is inserted before the
                ' last slide.
                If iTPSlideType = ITPSlide.TPSlideType.TeamWinnerSlide Then
                    If PPApp.SlideShowWindows.Item(1).View.State = PpSlideShowState.ppSlideShowDone Then
                        iSlideIndex = PPApp.SlideShowWindows(1).Presentation.Slides.Count
                    Else
                        iSlideIndex = PPApp.SlideShowWindows(1).View.Slide.SlideIndex
                    End If

                Else
                    ' Other types go after the slide on screen. When the show has ended and
                    ' PowerPointVersion is above 11, the show is first moved to the last slide so
                    ' the new one follows it; otherwise it is placed after the last slide by
                    ' count.
                    If PPApp.SlideShowWindows(1).View.State = PpSlideShowState.ppSlideShowDone Then
                        If PowerPointVersion > 11 Then
                            PPApp.SlideShowWindows(1).View.GotoSlide(PPApp.SlideShowWindows(1).Presentation.Slides.Count)
                            iSlideIndex = PPApp.SlideShowWindows(1).View.Slide.SlideIndex + 1
                        Else
                            iSlideIndex = PPApp.SlideShowWindows(1).Presentation.Slides.Count + 1
                        End If

                    Else
                        iSlideIndex = PPApp.SlideShowWindows(1).View.Slide.SlideIndex + 1
                    End If

                End If

            End If

        End If

        Return oPres.Slides.Add(iSlideIndex, PpSlideLayout.ppLayoutText)
    End Function


    ''' <summary>
    ''' Wraps a PowerPoint slide in its slide class, chosen from the slide's "Type" tag, and has
    ''' that object load its stored data. Unless bAlwaysNew is set, the current edit slide is
    ''' returned when it wraps the very same slide object.
    ''' </summary>
    Public Function LoadSlide(ByRef oSlide As Slide, Optional ByVal bAlwaysNew As Boolean = False) As ITPSlide
        Try
            If bAlwaysNew = False Then
                If Not g_oCurrentEditTPSlide Is Nothing Then
                    If g_oCurrentEditTPSlide.PowerPointSlide Is oSlide Then
                        Return g_oCurrentEditTPSlide
                    End If

                End If

            End If

            ' Slides without a "Type" tag are ordinary slides and give Nothing.
            If oSlide.Tags("Type") = "" Then Return Nothing

            ' The creators store the tag by converting the enum to its numeric text; Enum.Parse
            ' accepts that number as well as member names.
            Dim iTPSlideType As ITPSlide.TPSlideType = CType(System.Enum.Parse(GetType(ITPSlide.TPSlideType), oSlide.Tags("Type")), ITPSlide.TPSlideType)
            Dim oTPSlide As ITPSlide

            Select Case iTPSlideType
                Case ITPSlide.TPSlideType.MultiChoiceSlide : oTPSlide = New TPMultichoiceSlide
                Case ITPSlide.TPSlideType.ShortAnswerSlide : oTPSlide = New TPShortAnswerSlide
                Case ITPSlide.TPSlideType.NumericSlide : oTPSlide = New TPNumericSlide
                Case ITPSlide.TPSlideType.EssaySlide : oTPSlide = New TPEssaySlide
                Case ITPSlide.TPSlideType.M2MSlide : oTPSlide = New TPM2MSlide
                Case ITPSlide.TPSlideType.TrueFalse : oTPSlide = New TPTrueFalseSlide
                Case ITPSlide.TPSlideType.WagerSlide : oTPSlide = New TPWagerSlide
                Case ITPSlide.TPSlideType.RankingDataSlide : oTPSlide = New TPRankingDataSlide
                Case ITPSlide.TPSlideType.RFChannelSlide : oTPSlide = New TPRFChannelSlide
                Case ITPSlide.TPSlideType.ResponseWareSlide : oTPSlide = New TPResponseWareSlide
                Case ITPSlide.TPSlideType.DemographicComparisonSlide : oTPSlide = New TPDemographicSlide
                Case ITPSlide.TPSlideType.ComparativeLinkSlide : oTPSlide = New TPComparativeLinkSlide
                Case ITPSlide.TPSlideType.RankingChartSlide : oTPSlide = New TPRankingChartSlide
                Case ITPSlide.TPSlideType.FastestResponderSlide : oTPSlide = New TPFastestResponderSlide
                Case ITPSlide.TPSlideType.TeamMVPSlide : oTPSlide = New TPTeamMVPSlide
                Case ITPSlide.TPSlideType.TeamLeaderboardSlide : oTPSlide = New TPTeamLeaderboardSlide
                Case ITPSlide.TPSlideType.ParticipantLeaderboardSlide : oTPSlide = New TPParticipantLeaderboardSlide
                Case ITPSlide.TPSlideType.RacingSlide : oTPSlide = New TPTeamRacingBoard


                ' Types with no class here, such as the team-winner slide, return Nothing.
                Case Else : Return Nothing
            End Select

            oTPSlide.LoadSlide(oSlide)
            Return oTPSlide

        Catch ex As Exception
            ' Any failure, including an unparsable tag or an error inside the slide's own load,
            ' makes the slide count as not loadable rather than stopping the caller's scan.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Adds and tags the slide, then creates the leaderboard class for the type and populates it;
    ''' no question or saved data is involved. Unlisted types return Nothing.
    ''' </summary>
    Public Function CreateLeaderboardSlide(ByVal iTPSlideType As ITPSlide.TPSlideType, Optional ByVal bFromImport As Boolean = False) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = ITPChart.TPChartType.None
        Dim oPTPSlide As ITPSlide

        Dim s As Slide = TPSlides.AddSlide(iTPSlideType, iTPChartType)
        s.Tags.Add("Type", iTPSlideType)

        Select Case iTPSlideType
            Case ITPSlide.TPSlideType.FastestResponderSlide
                oPTPSlide = New TPFastestResponderSlide()

            Case ITPSlide.TPSlideType.TeamMVPSlide
                oPTPSlide = New TPTeamMVPSlide()

            Case ITPSlide.TPSlideType.TeamLeaderboardSlide
                oPTPSlide = New TPTeamLeaderboardSlide()

            Case ITPSlide.TPSlideType.ParticipantLeaderboardSlide
                oPTPSlide = New TPParticipantLeaderboardSlide()

            Case ITPSlide.TPSlideType.RacingSlide
                oPTPSlide = New TPTeamRacingBoard()

            Case ITPSlide.TPSlideType.TeamWinnerSlide
                oPTPSlide = New TPTeamWinnerSlide()

            Case Else : Return Nothing
        End Select

        oPTPSlide.PopulateSlide(s)

        ' While editing the new slide is selected; during a show the show jumps to it.
        If PPApp.SlideShowWindows.Count = 0 Then
            s.Select()
        Else
            PPApp.SlideShowWindows.Item(1).View.GotoSlide(s.SlideIndex)
        End If

        Return oPTPSlide
    End Function


    ''' <summary>
    ''' Adds a slide with no chart and fills it for the two non-polling types listed; other types
    ''' return Nothing.
    ''' </summary>
    Public Function CreateNonInteractiveSlide(ByVal iTPSlideType As ITPSlide.TPSlideType) As ITPSlide
        Dim iTPChartType As ITPChart.TPChartType = ITPChart.TPChartType.None
        Dim oTPSlide As ITPSlide

        Dim s As Slide = TPSlides.AddSlide(iTPSlideType, iTPChartType)
        s.Tags.Add("Type", iTPSlideType)

        Select Case iTPSlideType
            Case ITPSlide.TPSlideType.RFChannelSlide
                oTPSlide = New TPRFChannelSlide
                oTPSlide.PopulateSlide(s)

            Case ITPSlide.TPSlideType.ResponseWareSlide
                oTPSlide = New TPResponseWareSlide
                oTPSlide.PopulateSlide(s)

            Case Else : Return Nothing
        End Select

        s.Select()
        Return oTPSlide

    End Function

    ''' <summary>
    ''' Like CreatePollingSlide, but the caller picks the slide class through iTPSlideType instead
    ''' of the question type, so that wager, true/false and ranking-data slides can wrap ordinary
    ''' questions. Unlisted types return Nothing before any slide is added.
    ''' </summary>
    Public Function CreateSpecialPollingSlide(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByVal iTPChartType As ITPChart.TPChartType, ByVal iTPSlideType As ITPSlide.TPSlideType, Optional ByVal bFromImport As Boolean = False) As TPPollingSlide
        Dim oTPSlide As TPPollingSlide

        Select Case iTPSlideType
            Case ITPSlide.TPSlideType.RankingDataSlide : oTPSlide = New TPRankingDataSlide()
            Case ITPSlide.TPSlideType.WagerSlide : oTPSlide = New TPWagerSlide()
            Case ITPSlide.TPSlideType.TrueFalse : oTPSlide = New TPTrueFalseSlide()
            Case ITPSlide.TPSlideType.RankingDataSlide : oTPSlide = New TPRankingDataSlide()
            Case Else : Return Nothing
        End Select

        Dim s As Slide = TPSlides.AddSlide(iTPSlideType, iTPChartType)
        s.Tags.Add("Type", iTPSlideType)

        ' The question is set first, then the slide is filled, then the chart is added, in that
        ' order.
        oTPSlide.SetQuestion(oQuestion)
        oTPSlide.PopulateSlide(s)
        oTPSlide.AddChart(iTPSlideType, iTPChartType)

        ' Live charting is tagged only for true/false slides, when the results display setting is
        ' During and PowerPointVersion is not 12.
        If PowerPointVersion <> 12 AndAlso iTPSlideType = ITPSlide.TPSlideType.TrueFalse AndAlso g_oSettings.ResultsDisplay = TTTPSettings.ResultsDisplayType.During Then
            s.Tags.Add("LiveCharting", "True")
        End If

        ' Imported slides keep whatever objects they already carry; other slides get the
        ' countdown, grid and prompt chosen in the settings.
        If Not bFromImport Then InsertSlideObjects(s)

        If PPApp.SlideShowWindows.Count > 0 Then
            PPApp.SlideShowWindows.Item(1).View.GotoSlide(s.SlideIndex)
        Else
            s.Select()
        End If

        Return oTPSlide
    End Function

    ''' <summary>
    ''' Maps the chart type in the settings to the slide chart enum; 3D pie maps to Pie, and any
    ''' unmapped value falls back to Vertical.
    ''' </summary>
    Public Function GetDefaultChartType() As ITPChart.TPChartType
        Select Case g_oSettings.TPChartType
            Case TTTPSettings.TTChartType.Doughnut : Return ITPChart.TPChartType.Doughnut
            Case TTTPSettings.TTChartType.Horizontal : Return ITPChart.TPChartType.Horizontal
            Case TTTPSettings.TTChartType.Offset : Return ITPChart.TPChartType.Offset
            Case TTTPSettings.TTChartType.PieDistributed : Return ITPChart.TPChartType.DistributedPie
            Case TTTPSettings.TTChartType.ResponseOnly : Return ITPChart.TPChartType.ResponsesOnly
            Case TTTPSettings.TTChartType.Vertical : Return ITPChart.TPChartType.Vertical
            Case TTTPSettings.TTChartType.Pie3D : Return ITPChart.TPChartType.Pie
            Case Else : Return ITPChart.TPChartType.Vertical
        End Select

    End Function

    ''' <summary>
    ''' Picks the slide class from the question type, with single, multi-response, priority-ranking
    ''' and matching all sharing the multi-choice class. It then adds and tags the slide, attaches
    ''' the question, populates it and adds the chart. Unknown or unlisted types return Nothing
    ''' before any slide is created.
    ''' </summary>
    Public Function CreatePollingSlide(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByVal iTPChartType As ITPChart.TPChartType, Optional ByVal bFromImport As Boolean = False) As TPPollingSlide
        Dim oTPPollingSlide As TPPollingSlide
        Dim iTPSlideType As ITPSlide.TPSlideType

        Select Case oQuestion.TPQuestionType
            Case Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse, Lorvonia.TTSessionLibrary.eQuestionType.MultiResponse, Lorvonia.TTSessionLibrary.eQuestionType.PriorityRanking, Lorvonia.TTSessionLibrary.eQuestionType.Matching
                oTPPollingSlide = New TPMultichoiceSlide : iTPSlideType = ITPSlide.TPSlideType.MultiChoiceSlide

            Case Lorvonia.TTSessionLibrary.eQuestionType.ShortAnswer
                oTPPollingSlide = New TPShortAnswerSlide : iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide

            Case Lorvonia.TTSessionLibrary.eQuestionType.Numeric
                oTPPollingSlide = New TPNumericSlide : iTPSlideType = ITPSlide.TPSlideType.NumericSlide

            Case Lorvonia.TTSessionLibrary.eQuestionType.Essay
                oTPPollingSlide = New TPEssaySlide : iTPSlideType = ITPSlide.TPSlideType.EssaySlide

            Case Lorvonia.TTSessionLibrary.eQuestionType.M2M
                oTPPollingSlide = New TPM2MSlide : iTPSlideType = ITPSlide.TPSlideType.M2MSlide

            Case Lorvonia.TTSessionLibrary.eQuestionType.Unknown
                Return Nothing

            Case Else : Return Nothing
        End Select

        Dim s As Slide = TPSlides.AddSlide(iTPSlideType, iTPChartType)
        s.Tags.Add("Type", iTPSlideType)

        oTPPollingSlide.SetQuestion(oQuestion)
        oTPPollingSlide.PopulateSlide(s)
        oTPPollingSlide.AddChart(iTPSlideType, iTPChartType)

        ' Live charting is tagged only for multi-choice slides, when results are shown During
        ' polling and PowerPointVersion is not 12.
        If PowerPointVersion <> 12 AndAlso iTPSlideType = ITPSlide.TPSlideType.MultiChoiceSlide AndAlso g_oSettings.ResultsDisplay = TTTPSettings.ResultsDisplayType.During Then
            s.Tags.Add("LiveCharting", "True")
        End If

        ' Skipped for imports so that imported slides keep their own objects.
        If Not bFromImport Then InsertSlideObjects(s)

        ' During a show the show jumps to the new slide; while editing it is selected.
        If PPApp.SlideShowWindows.Count > 0 Then
            PPApp.SlideShowWindows.Item(1).View.GotoSlide(s.SlideIndex)
        Else
            s.Select()
        End If

        Return oTPPollingSlide
    End Function

    ''' <summary>
    ''' Adds up to three objects chosen in the settings: a countdown timer, a response grid if grids
    ''' are enabled, and a prompt. A setting value not listed adds nothing for that object.
    ''' </summary>
    Private Sub InsertSlideObjects(ByRef oSlide As Slide)
        Select Case g_oSettings.CountdownTimer
            Case TPCountdownTimer.TPCountdownType.Square : TPSlideObjects.InsertCountdownTimer(TPCountdownTimer.TPCountdownType.Square, oSlide)
            Case TPCountdownTimer.TPCountdownType.Clock : TPSlideObjects.InsertCountdownTimer(TPCountdownTimer.TPCountdownType.Clock, oSlide)
            Case TPCountdownTimer.TPCountdownType.Gemstone : TPSlideObjects.InsertCountdownTimer(TPCountdownTimer.TPCountdownType.Gemstone, oSlide)
            Case TPCountdownTimer.TPCountdownType.Letter : TPSlideObjects.InsertCountdownTimer(TPCountdownTimer.TPCountdownType.Letter, oSlide)
        End Select

        If g_oSettings.TPResponseGrid = True Then
            Select Case g_oSettings.TPResponseGridType
                Case Lorvonia.TTSessionLibrary.TTQuestion.eResponseGrid.ResponseTable : TPSlideObjects.InsertGrid(TPGrids.TPGridType.ResponseTable, oSlide)
                Case Lorvonia.TTSessionLibrary.TTQuestion.eResponseGrid.ResponseGrid : TPSlideObjects.InsertGrid(TPGrids.TPGridType.ResponseGrid, oSlide)
                Case Lorvonia.TTSessionLibrary.TTQuestion.eResponseGrid.NonResponseGrid : TPSlideObjects.InsertGrid(TPGrids.TPGridType.NonResponseGrid, oSlide)
            End Select
        End If

        Select Case g_oSettings.PromptType
            Case TTTPSettings.PromptTypes.Bevel : TPSlideObjects.InsertPrompt(TPPrompts.TPPromptType.Bevel, oSlide)
            Case TTTPSettings.PromptTypes.Explosion : TPSlideObjects.InsertPrompt(TPPrompts.TPPromptType.Explosion, oSlide)
            Case TTTPSettings.PromptTypes.Marquis : TPSlideObjects.InsertPrompt(TPPrompts.TPPromptType.Marquis, oSlide)
            Case TTTPSettings.PromptTypes.Speech : TPSlideObjects.InsertPrompt(TPPrompts.TPPromptType.Speech, oSlide)
        End Select

    End Sub

    ''' <summary>
    ''' Acts only when the current edit slide is a multi-choice polling slide not yet tagged as a
    ''' picture slide, so repeated calls do not convert it twice.
    ''' </summary>
    Public Sub ConvertToPictureSlide()
        If Not g_oCurrentEditTPSlide Is Nothing AndAlso g_oCurrentEditTPSlide.IsPollingSlide = True Then
            Dim oTPPollSlide As TPPollingSlide = CType(g_oCurrentEditTPSlide, TPPollingSlide)
            If oTPPollSlide.SlideType = ITPSlide.TPSlideType.MultiChoiceSlide Then
                Dim oTPMCSlide As TPMultichoiceSlide = CType(oTPPollSlide, TPMultichoiceSlide)
                If oTPMCSlide.PowerPointSlide.Tags("IsPictureSlide") <> "True" Then
                    oTPMCSlide.ConvertToPictureSlide(oTPMCSlide.PowerPointSlide)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Turns an ordinary slide into a multi-choice polling slide. Its title placeholder becomes the
    ''' question and its first body-like placeholder the numbered answers, and the question is
    ''' stored as XML in the "TPQuestionXML" tag. Returns False, without tagging, when there are
    ''' more than ten answer paragraphs or a missing placeholder cannot be added.
    ''' </summary>
    Public Function ConvertPowerPointSlide(ByRef oSlide As Slide, ByVal iChartType As ITPChart.TPChartType) As Boolean
        Dim bResult = True

        Dim oShape, oPTitleShape, oPQuestionShape As Shape
        oPTitleShape = Nothing
        oPQuestionShape = Nothing
        oShape = Nothing

        ' The layout is switched before the placeholders are read, so the shapes scanned below
        ' belong to the new layout.
        If PowerPointVersion < 12 Then
            oSlide.Layout = PpSlideLayout.ppLayoutText
        Else
            oSlide.Layout = PpSlideLayout.ppLayoutObject
        End If

        For Each oShape In oSlide.Shapes.Placeholders
            Select Case oShape.PlaceholderFormat.Type
                ' Only the first title-type placeholder is kept; it holds the question despite the
                ' variable's name.
                Case PpPlaceholderType.ppPlaceholderTitle, PpPlaceholderType.ppPlaceholderCenterTitle, PpPlaceholderType.ppPlaceholderVerticalTitle
                    If oPQuestionShape Is Nothing Then oPQuestionShape = oShape

                ' Only the first body-type placeholder is kept; it holds the answers.
                Case PpPlaceholderType.ppPlaceholderBody, PpPlaceholderType.ppPlaceholderSubtitle, PpPlaceholderType.ppPlaceholderVerticalBody, PpPlaceholderType.ppPlaceholderObject
                    If oPTitleShape Is Nothing Then
                        oPTitleShape = oShape

                        If oPTitleShape.HasTextFrame Then
                            ' The ten-paragraph limit is checked before empty paragraphs are
                            ' cleared, so blank lines count toward it. An early return leaves the
                            ' layout change in place.
                            If oPTitleShape.TextFrame.TextRange.Paragraphs().Count > 10 Then
                                CYVIRO.DradaVan.ShowForm("DraleZa only supports up to 10 answer choices.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                                Return False
                            Else
                                Dim oTPSlide = New TPMultichoiceSlide()
                                ' A temporary multi-choice slide object is used only to strip
                                ' empty paragraphs from the answer text.
                                oTPSlide.ClearEmptyParagraphs(oPTitleShape.TextFrame.TextRange)
                                oTPSlide = Nothing
                            End If

                        End If

                    End If
            End Select

        Next

        ' Missing placeholders are added; if that throws, bResult turns False and the slide is
        ' left untagged.
        Try
            If oPQuestionShape Is Nothing Then oPQuestionShape = oSlide.Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderTitle, -1, -1, -1, -1)
            If oPTitleShape Is Nothing Then oPTitleShape = oSlide.Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderBody, -1, -1, -1, -1)

        Catch ex As Exception
            bResult = False
        End Try

        If bResult Then
            oPQuestionShape.Name = "TPQuestion"
            If oPQuestionShape.TextFrame.TextRange.Text = "" Then oPQuestionShape.TextFrame.TextRange.Text = "Enter Question Text"
            oPTitleShape.Name = "TPAnswers"
            If oPTitleShape.TextFrame.TextRange.Text = "" Then oPTitleShape.TextFrame.TextRange.Text = "Enter Answer Text"

            ' Numbered bullets starting at 1 make answer N show as number N.
            oPTitleShape.TextFrame.TextRange.ParagraphFormat.Bullet.Type = Microsoft.Office.Interop.PowerPoint.PpBulletType.ppBulletNumbered
            oPTitleShape.TextFrame.TextRange.ParagraphFormat.Bullet.StartValue = 1

            ' The question is built from the slide text with ShowResults on; QuestionSettings is
            ' not applied here.
            Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)
            Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = CType(oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
            oMCQ.ShowResults = True
            ' Line breaks and tabs become spaces, so a two-line title turns into one line of
            ' question text; each answer paragraph is flattened the same way.
            oMCQ.Text = oPQuestionShape.TextFrame.TextRange.Text.Replace(ControlChars.CrLf, " ").Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, " ").Replace(ControlChars.VerticalTab, " ").Replace(ControlChars.Tab, " ")
            For I = 1 To oPTitleShape.TextFrame.TextRange.Paragraphs.Count
                oMCQ.AddAnswer(oPTitleShape.TextFrame.TextRange.Paragraphs(I).Text.Replace(ControlChars.CrLf, " ").Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, " ").Replace(ControlChars.VerticalTab, " ").Replace(ControlChars.Tab, " "))
            Next

            ' The byte buffer is sized from the stream's current position, so SaveQuestionList
            ' must leave the position at the end of the written data. A position of 250 gives
            ' bytes(249), which holds 250 bytes; the stream is then rewound and read in full.
            Dim os As System.IO.MemoryStream = oMCQ.Parent.SaveQuestionList()
            Dim bytes(CInt(os.Position - 1)) As Byte
            os.Position = 0
            os.Read(bytes, 0, bytes.Length)
            Dim str As String = System.Text.Encoding.UTF8.GetString(bytes)

            ' The UTF-8 text is stored as a tag, so the slide carries its own question.
            oSlide.Tags.Add("TPQuestionXML", str)
            os.Close()

            ' The type is written as a string here; LoadSlide parses it like the enum text the
            ' creators store.
            oSlide.Tags.Add("Type", "101")

        End If

        Return bResult

    End Function

    ''' <summary>
    ''' Converts every slide carrying a non-empty "SlideGUID" tag by dispatching on its "SlideType"
    ''' tag to the matching class's Convert2008Slide. Untagged slides and unknown codes are left
    ''' unchanged.
    ''' </summary>
    Public Sub ConvertPresentation(ByRef oPres As Presentation)
        Dim x As Integer
        Dim oProgress As CYVIRO.frmProgress = CYVIRO.frmProgress.GetForm
        Dim iMax As Integer = oProgress.StartProgress("Converting Presentation...", False, False)

        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(-1000)

        For x = 1 To oPres.Slides.Count
            If Not oPres.Slides(x).Tags("SlideGUID") = "" Then
                ' Upper-cased so the codes below match in either case.
                Dim sSlideType As String = oPres.Slides(x).Tags("SlideType").ToUpper
                Select Case sSlideType
                    Case "Q"
                        ' A "Q" slide with a "RankID" tag becomes ranking data; otherwise it
                        ' becomes multiple choice.
                        If Not oPres.Slides(x).Tags("RankID") = "" Then
                            Dim oConvertSlide As New TPRankingDataSlide
                            oConvertSlide.Convert2008Slide(oPres.Slides(x))

                        Else
                            Dim oConvertSlide As New TPMultichoiceSlide
                            oConvertSlide.Convert2008Slide(oPres.Slides(x))

                        End If

                    Case "F"
                        ' An "F" slide is numeric only when "NumericResponse" is exactly "True";
                        ' otherwise it becomes a short-answer slide.
                        If oPres.Slides(x).Tags("NumericResponse") = "True" Then
                            Dim oConvertSlide As New TPNumericSlide
                            oConvertSlide.Convert2008Slide(oPres.Slides(x))

                        Else
                            Dim oConvertSlide As New TPShortAnswerSlide
                            oConvertSlide.Convert2008Slide(oPres.Slides(x))

                        End If

                    Case "E"
                        Dim oConvertSlide As New TPEssaySlide
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                    Case "M"
                        Dim oConvertSlide As New TPM2MSlide
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                    Case "W"
                        Dim oConvertSlide As New TPWagerSlide
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                    Case "TR"
                        Dim oConvertSlide As New TPTeamRacingBoard
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                    Case "T"
                        Dim oConvertSlide As New TPTeamLeaderboardSlide
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                    Case "P"
                        Dim oConvertSlide As New TPParticipantLeaderboardSlide
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                    Case "S"
                        Dim oConvertSlide As New TPFastestResponderSlide
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                    Case "MVP"
                        Dim oConvertSlide As New TPTeamMVPSlide
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                    Case "DC"
                        Dim oConvertSlide As New TPDemographicSlide
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                    Case "CL"
                        Dim oConvertSlide As New TPComparativeLinkSlide
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                    Case "R"
                        Dim oConvertSlide As New TPRankingChartSlide
                        oConvertSlide.Convert2008Slide(oPres.Slides(x))

                End Select

            End If

        Next

        ' The progress form is only started and stopped around the loop, with no per-slide
        ' updates.
        oProgress.StopProgress(iMax)

        ' The shared ranking-chart conversion lists are cleared only after all slides are done, so
        ' they can carry data between slides during one pass and the next conversion starts empty.
        TPRankingChartSlide.ConversionData.Clear()
        TPRankingChartSlide.ConversionItems.Clear()

    End Sub

End Module
