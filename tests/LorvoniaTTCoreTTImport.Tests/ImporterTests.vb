Imports System.IO
Imports System.Xml
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTCore.TTImport
Imports Xunit

''' <summary>
''' Each legacy or foreign file, written small for the test, imported into a session or participant list.
''' </summary>
Public Class ImporterTests

    Private Const T0 As String = "637000000000000000"   ' a binary date, as .tpz files store times

    ''' <summary>
    ''' Importers take an XmlDocument, so the XML literal is converted through its string form.
    ''' </summary>
    Private Shared Function Doc(ByVal x As XElement) As XmlDocument
        Dim d As New XmlDocument
        d.LoadXml(x.ToString())
        Return d
    End Function

    ''' <summary>
    ''' The cast throws when the question at i is not multiple choice, which fails the test.
    ''' </summary>
    Private Shared Function MC(ByVal s As TTSession, ByVal i As Integer) As MultiChoiceQuestion
        Return CType(s.Question(i), MultiChoiceQuestion)
    End Function

    <Fact>
    Public Sub TPQ_SlidesBecomeAQuestionList()
        ' Slide types Q, F, N and E become multiple choice, short answer, numeric and essay
        ' questions, per the assertions below.
        Dim s = New TTImportTPQ().LoadQuestionListXML(Doc(
            <slides>
                <slide type="Q" cvalue="2">
                    <question>Capital of France?</question>
                    <answers><answer value="Incorrect">Rome</answer><answer value="Correct">Paris</answer><answer value="3">Lyon</answer></answers>
                </slide>
                <slide type="F"><question>Sky?</question><answers><keyword value="Correct">blue</keyword></answers></slide>
                <slide type="N"><question>6 x 7?</question><answers><acceptable value="Correct">42</acceptable><max value="Correct">45</max></answers></slide>
                <slide type="E"><question>Discuss.</question></slide>
            </slides>))

        Assert.Equal(TTSessionType.QuestionList, s.SessionType)
        Assert.Equal(4, s.QuestionCount)
        Dim q1 = MC(s, 0)
        Assert.Equal("Capital of France?", q1.Text)
        ' cvalue 2 becomes the correct score 2.0.
        Assert.Equal(2.0, q1.ScoringInfo.Correct)
        Assert.Equal({"Rome", "Paris", "Lyon"}, q1.Answers.Select(Function(a) a.Text).ToArray())
        ' The numeric answer value "3" on Lyon counts as Correct, like the word Correct on Paris.
        Assert.Equal({eValueType.Incorrect, eValueType.Correct, eValueType.Correct}, q1.Answers.Select(Function(a) a.ValueType).ToArray())
        Assert.Equal({"blue"}, CType(s.Question(1), ShortAnswerQuestion).Keywords.ToArray())
        Dim nr = CType(s.Question(2), NumericResponseQuestion)
        ' Both the acceptable value (42) and the max (45) are marked Correct, which gives
        ' CorrectAndRange.
        Assert.Equal(NumericResponseValueType.CorrectAndRange, nr.NumericValueType)
        Assert.Equal(42.0, nr.AcceptableValue)
        Assert.Equal(45.0, nr.MaximumValue)
        Assert.Equal(eQuestionType.Essay, s.Question(3).TPQuestionType)
    End Sub

    <Fact>
    Public Sub TPQ_SavedSessionFormatKeepsHtmlAndKeywords()
        ' Attribute multiresponse="2" becomes ResponseLimit 2, and the escaped HTMLTEXT is read
        ' back as the markup <b>A1</b>.
        Dim s = New TTImportTPQ().LoadQuestionListXMLFromSession(Doc(
            <questions>
                <question type="Q" multiresponse="2">
                    <text>Pick two</text>
                    <answers>
                        <answer value="Correct"><text>A1</text><properties><HTMLTEXT>&lt;b&gt;A1&lt;/b&gt;</HTMLTEXT></properties></answer>
                        <answer value="No Value"><text>A2</text></answer>
                    </answers>
                </question>
                <question type="F"><text>Words</text><keywords value="Correct">red;blue</keywords></question>
            </questions>))

        Dim q1 = MC(s, 0)
        Assert.Equal(2, q1.ResponseLimit)
        Assert.Equal("<b>A1</b>", q1.Answers(0).HTML)
        ' "No Value", with its space, maps to NoValue.
        Assert.Equal(eValueType.NoValue, q1.Answers(1).ValueType)
        ' Keywords split on semicolons: "red;blue" gives two entries.
        Assert.Equal({"red", "blue"}, CType(s.Question(1), ShortAnswerQuestion).Keywords.ToArray())
    End Sub

    <Fact>
    Public Sub TPQ_UnknownSlideIsSkippedAndIncorrectNumericValueKept()
        ' Slide type P is not imported, so only the numeric slide remains.
        Dim s = New TTImportTPQ().LoadQuestionListXML(Doc(
            <slides>
                <slide type="P"><question>Rank these.</question></slide>
                <slide type="N"><question>2 + 2?</question><answers><acceptable value="Incorrect">5</acceptable></answers></slide>
            </slides>))

        Assert.Equal(1, s.QuestionCount)
        ' An acceptable value marked Incorrect is kept as Incorrect rather than dropped.
        Assert.Equal(eValueType.Incorrect, s.Question(0).ScoringInfo.KeywordValueType)
    End Sub

    <Fact>
    Public Sub TKY_AnswerKeyScoresItsResponses()
        ' The type counts are filled in by the import but not checked here.
        Dim counts As New QuestionTypeCounts()
        Dim s = New TTImportTKY().LoadAnswerKeyXML(Doc(
            <answerkey description="Quiz 1" correctvalue="2" incorrectvalue="0">
                <versions>
                    <version code="A">
                        <questions>
                            <question type="Q" maxresponse="4">
                                <answers><a>C</a></answers>
                                <responses><r id="101">C</r><r id="102">A</r></responses>
                            </question>
                            <question type="T"><answers><a>F</a></answers><responses><r id="101">F</r></responses></question>
                            <question type="N"><answers><min>1.5</min><max>2.5</max></answers></question>
                            <question type="Z"/>
                        </questions>
                    </version>
                </versions>
            </answerkey>), counts)

        Assert.Equal(TTSessionType.TorleVia, s.SessionType)
        Assert.Equal("Quiz 1", s.Description)
        ' Type Z is skipped, so four question elements give three questions.
        Assert.Equal(3, s.QuestionCount)
        Assert.Equal("A", s.Version(0).Code)
        Dim q1 = MC(s, 0)
        ' The answer key holds no question text, so the text is made from the version code and the
        ' question number.
        Assert.Equal("Version A Question 1", q1.Text)
        Assert.Equal(4, q1.AnswerCount)
        ' maxresponse 4 gives four answers; key C, the third, is the only one marked Correct.
        Assert.Equal({eValueType.NoValue, eValueType.NoValue, eValueType.Correct, eValueType.NoValue}, q1.Answers.Select(Function(a) a.ValueType).ToArray())
        ' Responses are scored from the key's correctvalue and incorrectvalue: 101 chose C and
        ' gets 2, 102 chose A and gets 0.
        Assert.Equal(2.0, q1.Responses("101").Points)
        Assert.Equal(0.0, q1.Responses("102").Points)
        Dim tf = MC(s, 1)
        Assert.True(tf.TrueFalse)
        ' Key F on a true/false question marks answer 1, the False answer.
        Assert.Equal(eValueType.Correct, tf.Answers(1).ValueType)
        Assert.Equal(2.0, tf.Responses("101").Points)
        Dim nr = CType(s.Question(2), NumericResponseQuestion)
        ' A min and max without an acceptable value give RangeOnly, with 2.5 as the maximum.
        Assert.Equal(NumericResponseValueType.RangeOnly, nr.NumericValueType)
        Assert.Equal(2.5, nr.MaximumValue)
    End Sub

    <Fact>
    Public Sub TPL_ParticipantListFileGivesItsParticipants()
        Dim file = Path.Combine(Path.GetTempPath(), "Class" & Guid.NewGuid().ToString("N") & ".tpl")
        ' Device id 000101 comes back as "101", group TRUE comes back as "Yes", and initial points
        ' of 25000 come back as 10000.
        IO.File.WriteAllText(file,
            <participantlist plistversion="2">
                <headeritems><item type="field">Last Name</item><item type="field">First Name</item><item type="group" checked="True">Team A</item></headeritems>
                <participants>
                    <participant id="000101"><lastname>Smith</lastname><firstname>Ann</firstname><group name="Team A">TRUE</group></participant>
                    <participant id="102"><lastname>Jones</lastname><firstname>Bob</firstname><initialpoints>25000</initialpoints></participant>
                </participants>
            </participantlist>.ToString())
        Try
            Dim d As New XmlDocument
            d.Load(file)
            ' The document is loaded from disk, not built with Doc, and the list's name is
            ' expected to equal the file's base name.
            Dim list = New TTImportTPZ().LoadParticipantList(d)

            Assert.Equal(Path.GetFileNameWithoutExtension(file), list.Name)
            Dim p = list.Participants.ToArray()
            Assert.Equal(2, p.Length)
            Assert.Equal({"Smith", "Ann", "101"}, {p(0).LastName, p(0).FirstName, p(0).Header("deviceid")})
            Assert.Equal("Yes", p(0).Header("Team A"))
            Assert.Equal({"Jones", "Bob", "102"}, {p(1).LastName, p(1).FirstName, p(1).Header("deviceid")})
            Assert.Equal(10000.0, p(1).InitialPoints)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub TPZ_SessionLoadsParticipantsQuestionsAndScoredResponses()
        Dim s = New TTImportTPZ().LoadSessionXML(Doc(
            <session xmlversion="2008" name="Period 1" application="Poll" tpversion="4">
                <participantlist plistversion="2">
                    <headeritems><item type="field">Last Name</item></headeritems>
                    <participants><participant id="101"><lastname>Smith</lastname></participant><participant id="102"><lastname>Jones</lastname></participant></participants>
                </participantlist>
                <questions>
                    <question type="Q" cvalue="3" ivalue="0">
                        <text>Best color?</text>
                        <answers><answer value="correct"><text>Red</text></answer><answer value="incorrect"><text>Blue</text></answer></answers>
                        <responses starttime=<%= T0 %> endtime=<%= T0 %>><response id="101" time=<%= T0 %>>1</response><response id="102" time=<%= T0 %>>2</response></responses>
                    </question>
                    <question type="F"><text>Name a fruit</text><keywords value="correct">apple;pear</keywords></question>
                    <question type="E"><text>Comments</text></question>
                </questions>
            </session>))

        Assert.Equal("Period 1", s.Name)
        Assert.False(s.Anonymous)
        Assert.Equal({"Smith", "Jones"}, s.Participants.Select(Function(p) p.LastName).ToArray())
        Assert.Equal(3, s.QuestionCount)
        Dim q1 = MC(s, 0)
        Assert.Equal({"Red", "Blue"}, q1.Answers.Select(Function(a) a.Text).ToArray())
        Assert.Equal(eValueType.Correct, q1.Answers(0).ValueType)
        ' Response 1 (Red, correct) scores cvalue 3 and response 2 (Blue, incorrect) scores ivalue
        ' 0; the lowercase values are accepted.
        Assert.Equal(3.0, q1.Responses("101").Points)
        Assert.Equal(0.0, q1.Responses("102").Points)
        Assert.Equal({"apple", "pear"}, CType(s.Question(1), ShortAnswerQuestion).Keywords.ToArray())
        Assert.Equal(eQuestionType.Essay, s.Question(2).TPQuestionType)
    End Sub

    <Fact>
    Public Sub TPZ_InitialPointsHeaderAndIncorrectKeywords()
        Dim s = New TTImportTPZ().LoadSessionXML(Doc(
            <session xmlversion="2008" name="Period 2">
                <participantlist plistversion="2">
                    <headeritems><item type="field">Last Name</item><item type="field">Initial Points</item></headeritems>
                    <participants><participant id="101"><lastname>Smith</lastname><initialpoints>50</initialpoints></participant></participants>
                </participantlist>
                <questions><question type="F"><text>Not a fruit</text><keywords value="incorrect">apple</keywords></question></questions>
            </session>))

        ' An "Initial Points" header field shows up as the list header initialpoints.
        Assert.NotNull(s.ParticipantList.Header("initialpoints"))
        ' Keywords marked incorrect set the question's keyword value type to Incorrect.
        Assert.Equal(eValueType.Incorrect, s.Question(0).ScoringInfo.KeywordValueType)
    End Sub

    <Fact>
    Public Sub TKZ_TestSessionGivesVersionsAndTestStates()
        Dim s = New TTImportTKZ().LoadSessionXML(Doc(
            <session xmlversion="2009" application="Test">
                <participantlist plistversion="2"><headeritems><item type="field">Last Name</item></headeritems><participants><participant id="7"><lastname>Lee</lastname></participant></participants></participantlist>
                <answerkey correctvalue="1" incorrectvalue="0">
                    <versions><version code="B"><questions>
                        <question type="Q" maxresponse="3"><answers><a>B</a></answers><responses><r id="7">B</r></responses></question>
                        <question type="U"><answers><a>A</a><a>C</a></answers></question>
                    </questions></version></versions>
                </answerkey>
                <deviceindexes><d id="7" version="B" provisional="false">1</d></deviceindexes>
            </session>))

        Assert.Equal(TTSessionType.TorleVia, s.SessionType)
        Dim q1 = MC(s, 0)
        ' maxresponse 3 gives three answers; key B marks answer 1 Correct, and participant 7's
        ' response B scores correctvalue 1.
        Assert.Equal(3, q1.AnswerCount)
        Assert.Equal(eValueType.Correct, q1.Answers(1).ValueType)
        Assert.Equal(1.0, q1.Responses("7").Points)
        Dim q2 = MC(s, 1)
        ' Type U becomes a multiple response question with ten answers; keyed A and C are Correct,
        ' and unkeyed B is Incorrect, not NoValue.
        Assert.Equal(eQuestionType.MultiResponse, q2.TPQuestionType)
        Assert.Equal(10, q2.AnswerCount)
        Assert.Equal({eValueType.Correct, eValueType.Incorrect, eValueType.Correct}, q2.Answers.Take(3).Select(Function(a) a.ValueType).ToArray())
        ' The deviceindexes entry ties device 7 to participant Lee, version B, and
        ' provisional="false" gives the Finalized test state.
        Dim r = s.Responder("7")
        Assert.Equal("Lee", r.Participant.LastName)
        Assert.Equal("B", r.Version.Code)
        Assert.Equal(TTResponder.eTestState.Finalized, r.TestState)
    End Sub

    <Fact>
    Public Sub EachImporterRefusesAFileOfAnotherKind()
        ' An unknown root holding two session elements is refused by every loader, each returning
        ' Nothing.
        Dim other = Doc(<other><session/><session/></other>)
        Assert.Null(New TTImportTPQ().LoadQuestionListXML(other))
        Assert.Null(New TTImportTPQ().LoadQuestionListXMLFromSession(other))
        Assert.Null(New TTImportTKY().LoadAnswerKeyXML(other))
        Assert.Null(New TTImportTPZ().LoadSessionXML(other))
        Assert.Null(New TTImportTKZ().LoadSessionXML(other))
        ' A participantlist with no plistversion and no participants is refused too.
        Assert.Null(New TTImportTPZ().LoadParticipantList(Doc(<participantlist><participants/></participantlist>)))
        ' A .tpz question whose answer value is no number stops the load.
        Assert.ThrowsAny(Of Exception)(Sub() Call New TTImportTPZ().LoadSessionXML(Doc(
            <session xmlversion="2008"><questions><question type="Q"><answers><answer value="lots"><text>A</text></answer></answers></question></questions></session>)))
    End Sub

End Class
