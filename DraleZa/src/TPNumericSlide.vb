' Turns PowerPoint slides into numeric-response polling slides and shows their results.
' Convert2008Slide reads scoring, keyword and range settings from the slide's tags into a new
' numeric question, deletes every shape except the one named "TPQuestion", adds a vertical chart,
' a results table and a keywords table, then runs the base conversion and saves. PopulateSlide
' runs the base population first and then swaps shape 2 for fresh tables. ShowResults passes only
' the top six results on to the base class.
Imports DraleZa.Utils

Imports Lorvonia.TTSessionLibrary
Imports Microsoft.Office.Interop
Imports DraleZa.ResultUtils
Imports System.Windows.Forms
Imports DraleZa.TPSlideUtil


Public Class TPNumericSlide
	Inherits TPPollingSlide

    Public Sub New()
        MyBase.New()
    End Sub


    Public Overrides Sub ValidateSlide()
        MyBase.ValidateSlide()
    End Sub


    Public Overrides ReadOnly Property SupportsStats() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Convert2008Slide(ByRef oSlide As PowerPoint.Slide)

        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(Lorvonia.TTSessionLibrary.TTSessionType.DraleZa)
        Dim oNumericQ As NumericResponseQuestion

        _Slide = oSlide

        oSlide.Tags.Add("Type", CStr(ITPSlide.TPSlideType.NumericSlide))

        _Question = oSession.AddQuestion(eQuestionType.Numeric)
        'set base class properties
        oNumericQ = _Question

        oNumericQ.ShowResults = True

        'correct point value
        If oSlide.Tags("CorrectPointValue") <> "" Then
            ' Val reads the leading number of the tag text and gives 0 when there is none, so a
            ' non-numeric tag sets a score of zero rather than failing.
            oNumericQ.ScoringInfo.Correct = Val(oSlide.Tags("CorrectPointValue"))
        End If

        'incorrect point value
        If oSlide.Tags("IncorrectPointValue") <> "" Then
            oNumericQ.ScoringInfo.Incorrect = Val(oSlide.Tags("IncorrectPointValue"))
        End If

        ' Correct is the default, so a Values tag whose text matches none of the cases below
        ' leaves it as Correct.
        oNumericQ.ScoringInfo.KeywordValueType = eValueType.Correct

        'values
        If oSlide.Tags("Values") <> "" Then
            Select Case oSlide.Tags("Values").ToUpper()
                Case "CORRECT"
                    oNumericQ.ScoringInfo.KeywordValueType = eValueType.Correct
                Case "INCORRECT"
                    oNumericQ.ScoringInfo.KeywordValueType = eValueType.Incorrect
                Case "NO VALUE"
                    oNumericQ.ScoringInfo.KeywordValueType = eValueType.NoValue
            End Select
        End If

        ' A non-empty Keywords tag becomes the single acceptable answer, for example "42" gives
        ' AcceptableValue 42.
        If oSlide.Tags("Keywords") <> "" Then
            'if keywords arent blank then create an acceptable value for numeric 
            oNumericQ.NumericValueType = NumericResponseValueType.CorrectOnly
            oNumericQ.AcceptableValue = Val(oSlide.Tags("Keywords"))
            oNumericQ.UseCorrectAnswerIndicator = True
        End If

        'Minumum
        If oSlide.Tags("NRMinimum") <> "" Then
            ' The range type depends on whether a correct value was set, for example Keywords "5"
            ' with NRMinimum "1" gives CorrectAndRange, while NRMinimum alone gives RangeOnly.
            If oNumericQ.NumericValueType = NumericResponseValueType.CorrectOnly Then
                oNumericQ.NumericValueType = NumericResponseValueType.CorrectAndRange
            Else
                oNumericQ.NumericValueType = NumericResponseValueType.RangeOnly
            End If

            oNumericQ.MinimumValue = Val(oSlide.Tags("NRMinimum"))
        End If

        'Maximum
        If oSlide.Tags("NRMaximum") <> "" Then
            ' Checking the Keywords tag here gives the same choice as the minimum block, so a
            ' maximum alone also yields RangeOnly.
            If oSlide.Tags("Keywords") <> "" Then
                oNumericQ.NumericValueType = NumericResponseValueType.CorrectAndRange
            Else
                oNumericQ.NumericValueType = NumericResponseValueType.RangeOnly
            End If
            oNumericQ.MaximumValue = Val(oSlide.Tags("NRMaximum"))
        End If

        'Add Auto Open Poll 
        oSlide.Tags.Add("AutoOpenPoll", "True")
        oSlide.Tags.Add("LiveCharting", "False")


        ' Deleting shapes shifts the later indices down, so the loop runs backwards to avoid
        ' skipping any shape.
        For i As Integer = oSlide.Shapes.Count To 1 Step -1
            If oSlide.Shapes(i).Name <> "TPQuestion" Then oSlide.Shapes(i).Delete()
        Next
        AddChart(ITPSlide.TPSlideType.NumericSlide, ITPChart.TPChartType.Vertical)

        AddResultsTable(oSlide)

        AddKeywordsTable(oSlide, -1, -1)


        ' The base conversion runs after the question and tables are set up, and SaveSlide comes
        ' last so that everything is saved.
        MyBase.Convert2008Slide(oSlide)

        SaveSlide()
    End Sub

    Public Overrides Sub PopulateSlide(ByRef oSlide As PowerPoint.Slide)
        Dim oNumericQuestion As NumericResponseQuestion

        MyBase.PopulateSlide(oSlide)

        oNumericQuestion = _Question

        ' Shape 2 is removed before the tables are added again, which stops duplicates if the
        ' slide is populated more than once.
        oSlide.Shapes(2).Delete()

        AddResultsTable(oSlide)
        AddKeywordsTable(oSlide, -1, -1)
    End Sub

    Public Overrides Sub ShowResults(ByVal oResults As TTResults)
        ' Nothing results are ignored; otherwise only the top six are passed to the base class.
        If oResults Is Nothing Then Exit Sub

        'always show top 6 results
        MyBase.ShowResults(oResults.ShowTopResults(6, True))


    End Sub


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Numeric"
        End Get
    End Property

    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.NumericSlide
        End Get
    End Property

End Class
