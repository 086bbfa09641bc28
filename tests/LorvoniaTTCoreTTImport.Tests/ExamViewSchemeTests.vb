Imports System.IO
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTCore.TTImport
Imports Xunit

''' <summary>
''' An ExamView test saved as rich text, and the shipped CSV schemes.
''' </summary>
Public Class ExamViewSchemeTests

    ' Questions, then the answer section; choices sit two to a line (a. c. / b. d.) as ExamView lays them out.
    Private Const kTest As String =
        "{\rtf1\ansi\deff0{\fonttbl{\f0 Times New Roman;}}" & vbLf &
        "\pard Name: ________ Class: ________\par\pard\qc Unit Quiz\par" & vbLf &
        "\pard\b Multiple Choice\b0\par\pard\i Identify the choice that best answers the question.\i0\par" & vbLf &
        "\pard ____\tab 1.\tab What is {\b 2 + 2}?\par\pard\tab a.\tab 3\tab c.\tab 5\par\pard\tab b.\tab 4\tab d.\tab 6\par" & vbLf &
        "\pard\b True/False\b0\par\pard ____\tab 2.\tab The sky is blue.\par\pard {\pict\pngblip\picw1\pich1 89504e470d0a1a0a}\par" & vbLf &
        "\pard\b Multiple Response\b0\par\pard ____\tab 3.\tab Which are even?\par\pard\tab a.\tab 2\tab c.\tab 4\par\pard\tab b.\tab 3\par" & vbLf &
        "\pard\b Numeric Response\b0\par\pard\tab 4.\tab 6 x 7 = ?\par" & vbLf &
        "\pard\b Short Answer\b0\par\pard\tab 5.\tab Capital of France?\par" & vbLf &
        "\pard\b Essay\b0\par\pard\tab 6.\tab Explain photosynthesis.\par\page" & vbLf &
        "\pard\qc Unit Quiz\par\pard Answer Section\par" & vbLf &
        "\pard MULTIPLE CHOICE\par\pard\tab 1.\tab ANS:\tab B\tab PTS:\tab 2\par\pard\tab STA:\tab MA.1.2\par" & vbLf &
        "\pard TRUE/FALSE\par\pard\tab 2.\tab ANS:\tab T\tab PTS:\tab 1\par" & vbLf &
        "\pard MULTIPLE RESPONSE\par\pard\tab 3.\tab ANS:\tab A, C\tab PTS:\tab 1\par" & vbLf &
        "\pard NUMERIC RESPONSE\par\pard\tab 4.\tab ANS:\tab 42\tab PTS:\tab 1\par" & vbLf &
        "\pard SHORT ANSWER\par\pard\tab 5.\tab ANS:\tab Paris\tab PTS:\tab 1\par" & vbLf &
        "\pard ESSAY\par\pard\tab 6.\tab ANS:\tab Answers will vary.\tab PTS:\tab 5\par}"

    ''' <summary>
    ''' LoadExamviewRTF takes a file path, so the text goes to a uniquely named temporary .rtf that
    ''' is deleted even when the load throws; a file that is no ExamView test comes back as Nothing.
    ''' </summary>
    Private Shared Function Import(ByVal sContent As String) As TTSession
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".rtf")
        IO.File.WriteAllText(file, sContent)
        Try
            Return New TTImportRTF().LoadExamviewRTF(file)
        Finally
            IO.File.Delete(file)
        End Try
    End Function

    ''' <summary>
    ''' Values come out in answer order, so position 0 is choice a, 1 is b and so on.
    ''' </summary>
    Private Shared Function Kinds(ByVal q As MultiChoiceQuestion) As eValueType()
        Return q.Answers.Select(Function(a) a.ValueType).ToArray()
    End Function

    <Fact>
    Public Sub ExamViewTestBecomesQuestionsWithTheirKey()
        Dim s = Import(kTest)

        ' Six sections each give one question, in the order they appear.
        Assert.Equal(6, s.QuestionCount)
        Dim q1 = CType(s.Question(0), MultiChoiceQuestion)
        ' The plain text drops the RTF bold run, while the HTML text property keeps it as
        ' <strong>.
        Assert.Equal("What is 2 + 2?", q1.Text)
        Assert.Contains("<strong>2 + 2</strong>", q1.TTProperty(TTImportRTF.kHTMLTEXT))
        ' Choices laid out two to a line (a, c / b, d) must still come out as a, b, c, d; key B
        ' marks the second answer, and PTS 2 becomes the correct score 2.0.
        Assert.Equal({"3", "4", "5", "6"}, q1.Answers.Select(Function(a) a.Text).ToArray())
        Assert.Equal({eValueType.NoValue, eValueType.Correct, eValueType.NoValue, eValueType.NoValue}, Kinds(q1))
        Assert.Equal(2.0, q1.ScoringInfo.Correct)
        ' The STA line under question 1's key becomes its first standard.
        Assert.Equal("MA.1.2", q1.Standards(0).Text)

        Dim tf = CType(s.Question(1), MultiChoiceQuestion)
        Assert.Equal({"True", "False"}, tf.Answers.Select(Function(a) a.Text).ToArray())
        ' ANS T marks the first of the generated True/False answers.
        Assert.Equal({eValueType.Correct, eValueType.NoValue}, Kinds(tf))
        ' The picture in question 2 becomes one file in the session's working directory, deleted
        ' here so no file is left behind.
        Dim img = Assert.Single(tf.Files)
        Assert.True(IO.File.Exists(s.WorkingDirectory & img))
        IO.File.Delete(s.WorkingDirectory & img)

        Dim mr = CType(s.Question(2), MultiChoiceQuestion)
        ' ANS A, C marks answers 0 and 2 Correct, and the response limit equals those two keyed
        ' letters.
        Assert.Equal(2, mr.ResponseLimit)
        Assert.Equal({eValueType.Correct, eValueType.NoValue, eValueType.Correct}, Kinds(mr))
        Dim nr = CType(s.Question(3), NumericResponseQuestion)
        ' A lone numeric key of 42 gives CorrectOnly with 42 as the acceptable value.
        Assert.Equal(NumericResponseValueType.CorrectOnly, nr.NumericValueType)
        Assert.Equal(42.0, nr.AcceptableValue)
        Assert.Equal({"Paris"}, CType(s.Question(4), ShortAnswerQuestion).Keywords.ToArray())
        Assert.Equal(eQuestionType.Essay, s.Question(5).TPQuestionType)
        Assert.Equal("Explain photosynthesis.", s.Question(5).Text)
        ' The essay keeps its text and takes PTS 5 as its correct score.
        Assert.Equal(5.0, s.Question(5).ScoringInfo.Correct)
    End Sub

    <Fact>
    Public Sub ExamViewImportRefusesFilesThatAreNoTest()
        ' Plain text without an RTF header, and RTF with no question or answer section, are both
        ' refused.
        Assert.Null(Import("Name: ____" & vbCrLf & "1. What?"))
        Assert.Null(Import("{\rtf1\ansi \pard Just a letter.\par}"))
    End Sub

    <Fact>
    Public Sub LoadSchemesFindsTheShippedSchemes()
        Dim list As New TTSchemeList()
        ' LoadSchemes reports success with True, and the shipped schemes must then be in the list.
        Assert.True(list.LoadSchemes())

        Dim import = list.ImportSchemes.First(Function(x) x.Name = "Participant List")
        ' The participant list scheme is comma-delimited, quote-qualified, .csv, with one header
        ' line, and only built-in participant fields.
        Assert.Equal({",", """", "csv"}, {import.Delimiter, import.Qualifier, import.Extension})
        Assert.Equal(1, import.NumHeaderLines)
        Assert.Equal({TTSchemeColumn.eColumnType.BuiltInParticipantField}, import.Columns.Select(Function(c) c.Type).Distinct().ToArray())
        Dim export = list.ExportSchemes.First(Function(x) x.Name = "Results")
        Assert.True(export.RequiresSession)
        ' The Results export needs a session and gives each column its own header.
        Assert.Equal(export.Columns.Count(), export.HeaderColumns.Count())
        ' No shipped scheme carries a version above 1.1.
        Assert.DoesNotContain(list.Schemes, Function(x) x.Version > 1.1)
    End Sub

End Class
