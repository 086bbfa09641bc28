Imports System.Web
Imports System.Text
Imports System.Windows.Forms

Imports Lorvonia.TTSessionLibrary

''' <summary>
''' The base class for all SoldeTec.
''' </summary>
Public MustInherit Class TTBaseReport

    ''' <summary>
    ''' m_ReportTitle feeds the title element, the heading div and the default export file name.
    ''' Subclasses must set it before AddHeader or HtmlExportSaveDialog.
    ''' </summary>
    Protected m_ReportTitle As String
    Protected m_HTMLString As StringBuilder

    ''' <summary>
    ''' The type of this report.
    ''' </summary>
    Protected m_ReportType As eReportType = eReportType.Unknown

    ''' <summary>
    ''' An event that will be fired when a report begins processing.
    ''' </summary>
    Public Event ReportStarted()

#Region " Constants "

    ''' <summary>
    ''' These markers are raw HTML. Append them directly and do not pass them through
    ''' HTMLEncode, or the tags appear as text.
    ''' </summary>
    Protected Const CORRECT_ANSWER_INDICATOR As String = "<i>( c )</i>"

    ''' <summary>
    ''' This marker is raw HTML, just like CORRECT_ANSWER_INDICATOR.
    ''' </summary>
    Protected Const INCORRECT_ANSWER_INDICATOR As String = "<i>( i )</i>"

    ''' <summary>
    ''' A string used as a format specifier that rounds doubles to integers.
    ''' </summary>
    Protected Const DOUBLE_FORMAT_ZERO_DECIMALS As String = "0"

    ''' <summary>
    ''' A string used as a format specifier that rounds doubles to two decimal places.
    ''' </summary>
    Protected Const DOUBLE_FORMAT_TWO_DECIMALS As String = "0.00"

    ''' <summary>
    ''' A string used as a format specifier that rounds doubles to three decimal places.
    ''' </summary>
    Protected Const DOUBLE_FORMAT_THREE_DECIMALS As String = "0.000"

    ''' <summary>
    ''' A default string for the error message displayed when the export fails.
    ''' </summary>
    Protected Const EXPORT_ERROR As String = "An error occurred while attempting to export the report."

#End Region

#Region " Enumerations "

    ''' <summary>
    ''' None is -1 so that it stays outside the statistic values, which start at 0.
    ''' </summary>
    Public Enum TPStatObjectType
        None = -1
        Mean = 0
        Median = 1
        Variance = 2
        Stand_Dev = 3
    End Enum

    ''' <summary>
    ''' Defines the type of report object.
    ''' </summary>
    Public Enum eReportType
        ''' <summary>
        ''' Unknown is the first member, value 0, so an enum value that was never assigned reads
        ''' as Unknown.
        ''' </summary>
        Unknown
        SessionInfo
        ResultsByQuestion
        ResultsByParticipant
        ResultsDetail
        ResultsByDemographic
        ComparativeResults
        SessionLog
        StudentQuestionList
        TeacherQuestionList
        AnswerKey
        Participant
    End Enum

#End Region

#Region " Constructors "

    ''' <summary>
    ''' TTBaseReport constructor.
    ''' </summary>
    Public Sub New()
        ' The buffer only grows, because AddHeader, AddCSS and AddFooter append and never
        ' clear. Calling AddHeader once, then the body, then AddFooter once gives one complete
        ' document.
        Me.m_HTMLString = New StringBuilder("")
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets the title of this report.
    ''' </summary>
    Public ReadOnly Property Title() As String
        Get
            Return Me.m_ReportTitle
        End Get
    End Property

    ''' <summary>
    ''' Gets the type of this report.
    ''' </summary>
    Public ReadOnly Property ReportType() As eReportType
        Get
            Return Me.m_ReportType
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Begins initiating the report.
    ''' </summary>
    ''' <param name="browser">A WebBrowser control on which to load the report.</param>
    Public MustOverride Sub InitiateReport(ByRef browser As WebBrowser, Optional ByVal displayTitle As Boolean = True)

    ''' <summary>
    ''' Displays the report in the browser control.
    ''' </summary>
    Protected MustOverride Sub DisplayReport()

    ''' <summary>
    ''' Exports the report to HTML.
    ''' </summary>
    ''' <param name="html">The HTML to export.</param>
    Public MustOverride Sub ExportAsHtml(ByVal html As String)

    ''' <summary>
    ''' Adds HTML header to the report.
    ''' </summary>
    Public Sub AddHeader(Optional ByVal displayTitle As Boolean = True)

        Me.m_HTMLString.Append("<!doctype html>" & vbNewLine)
        Me.m_HTMLString.Append("<html>" & vbNewLine)
        Me.m_HTMLString.Append("<head class=""heading"" id=""headtag"">" & vbNewLine)
        Me.m_HTMLString.Append("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />" & vbNewLine)
        ' Concatenating a Nothing title gives an empty title element instead of an error.
        Me.m_HTMLString.Append("<title>" & Me.m_ReportTitle & "</title>" & vbNewLine)
        ' The style element must go inside head, so it is written before head is closed.
        Me.AddStyleSheet()
        Me.m_HTMLString.Append("</head>" & vbNewLine)

        Me.m_HTMLString.Append("<body>" & vbNewLine)
        If displayTitle Then
            Me.m_HTMLString.Append("<div class='title' style='float: left; width: 100%;'>" & Me.m_ReportTitle & "</div>" & vbNewLine)
        End If

    End Sub

    ''' <summary>
    ''' Adds a CSS stylesheet to the HTML report header.
    ''' </summary>
    Private Sub AddStyleSheet()

        Me.m_HTMLString.Append(vbNewLine)
        ' Listing both print and screen media makes printed reports use the same styling as
        ' the on-screen view.
        Me.m_HTMLString.Append("<style type=""text/css"" media=""print,screen"">" & vbNewLine & vbNewLine)
        Me.AddCSS()
        Me.m_HTMLString.Append(vbNewLine)
        Me.m_HTMLString.Append("</style>")
        Me.m_HTMLString.Append(vbNewLine)

    End Sub

    ''' <summary>
    ''' Everything appended here lands inside the style element. An override that leaves out
    ''' MyBase.AddCSS drops all of these shared classes.
    ''' </summary>
    Protected Overridable Sub AddCSS()

        Me.m_HTMLString.Append("body {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "background-color: #FFFFFF;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "font-weight: normal;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append(".title {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "font-weight: bold;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "font-size: 16pt;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "text-align: left;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-bottom: 20px;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append(".correctAnswer {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "color: green;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append(".incorrectAnswer {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "color: red;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append(".correctAnswerShaded {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "background-color: #71CD71;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append(".incorrectAnswerShaded {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "background-color: #F76464;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append("br.emptySpace {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "line-height: 10px; " & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append(".team {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "color: blue;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        ' This rule is appended without line breaks, so the next selector starts on the same
        ' output line, which CSS accepts.
        Me.m_HTMLString.Append(".wrapper{")
        Me.m_HTMLString.Append("position: relative;")
        Me.m_HTMLString.Append("float: left;")
        Me.m_HTMLString.Append("left: 0px;")
        Me.m_HTMLString.Append("width: 1440;")
        Me.m_HTMLString.Append("margin-bottom: 10px;")
        Me.m_HTMLString.Append("}")


        Me.m_HTMLString.Append("table.reportTable {" & vbNewLine)
        ' Collapsed borders make adjacent cell borders share one 1px line instead of drawing
        ' two.
        Me.m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "margin-top: 0px;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append("table.reportTable th {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "text-align: center;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "color: #FFFFFF;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "font-weight: bold;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "border: 1px #000000 solid;" & vbNewLine)
        ' Header cells have no bottom border, so the black header meets the first data row
        ' without a doubled line.
        Me.m_HTMLString.Append(vbTab & "border-bottom: 0px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "background-color: #000000;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-left: 20px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-right: 20px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-top: 6px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-bottom: 6px;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append("table.reportTable td {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "text-align: right;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "vertical-align: top;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-left: 10px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-right: 10px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "border: 1px #000000 solid;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "line-height: 22px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "word-wrap: break-word;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-top: 6px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-bottom: 6px;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append("table.reportTable td.responseColumn{" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "text-align: right;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-left: 5px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-right: 14px;" & vbNewLine)
        ' The side borders are transparent but still take 1px, then the right border is drawn
        ' black. Response cells keep the width of bordered cells while showing only a right
        ' divider.
        Me.m_HTMLString.Append(vbTab & "border: 1px Transparent solid;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "border-right: 1px #000000 solid;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "background-color: transparent;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)


        Me.m_HTMLString.Append("table.reportTable td.highlightedColumn {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "background-color: #D5D5D5;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append("table.reportTable tr.highlightedRow {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "background-color: #D5D5D5;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append("table.reportTable td.totals {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "background-color: #8E8E8E;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "font-weight: bold;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append("table.noBordersTable {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "float: left;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "margin-top: 0px;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        Me.m_HTMLString.Append("table.noBordersTable td {" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "text-align: left;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "vertical-align: top;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-left: 12px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-top: 6px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "padding-bottom: 6px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "line-height: 18px;" & vbNewLine)
        Me.m_HTMLString.Append(vbTab & "word-wrap: break-word;" & vbNewLine)
        Me.m_HTMLString.Append("}" & vbNewLine & vbNewLine)

    End Sub

    ''' <summary>
    ''' Adds HTML footer to the report.
    ''' </summary>
    Public Sub AddFooter()

        ' These tags close the ones opened in AddHeader, so this must be the last thing
        ' appended.
        Me.m_HTMLString.Append("</body>" & vbNewLine)
        Me.m_HTMLString.Append("</html>" & vbNewLine)

    End Sub

#Region " Helper Methods "

    ''' <summary>
    ''' Helper function that checks whether a given response is a keyword.
    ''' </summary>
    ''' <param name="question">The question to check (short answer)</param>
    ''' <param name="response">The response </param>
    Protected Function IsKeyword(ByVal question As ShortAnswerQuestion, ByVal response As String) As Boolean

        Dim keywords As List(Of String) = question.Keywords

        ' Make sure we take casing into account
        If Not (question.IsCaseSensitive) Then
            ' Only the whole response is compared with each keyword, never a substring. When
            ' the question is not case sensitive, both sides are uppercased with UCase before
            ' Contains.
            response = UCase(response)
            For i As Integer = 0 To keywords.Count - 1
                keywords(i) = UCase(keywords(i))
            Next
        End If

        Return keywords.Contains(response)

    End Function

    ''' <summary>
    ''' Checks whether a numeric response question has an acceptable value.
    ''' </summary>
    ''' <param name="question">The numeric response question to check.</param>
    Protected Function HasAcceptableValue(ByVal question As NumericResponseQuestion) As Boolean

        ' CorrectAndRange counts for both HasAcceptableValue and HasRange, so a response to such a
        ' question can pass either check.
        Return ((question.NumericValueType = NumericResponseValueType.CorrectOnly) _
            OrElse (question.NumericValueType = NumericResponseValueType.CorrectAndRange))

    End Function

    ''' <summary>
    ''' Checks whether a numeric response question has a range of values.
    ''' </summary>
    ''' <param name="question">The numeric response question to check.</param>
    Protected Function HasRange(ByVal question As NumericResponseQuestion) As Boolean

        Return ((question.NumericValueType = NumericResponseValueType.RangeOnly) _
            OrElse (question.NumericValueType = NumericResponseValueType.CorrectAndRange))

    End Function

    ''' <summary>
    ''' Checks whether a numeric response has a response that matches an acceptable value.
    ''' </summary>
    ''' <param name="question">The numeric response question to check.</param>
    ''' <param name="response">The response data.</param>
    Protected Function IsAcceptableValue(ByVal question As NumericResponseQuestion, ByVal response As String) As Boolean

        Dim isAcceptable As Boolean = False

        ' The literal "Other" is rejected before CDbl runs. Any other response must be text
        ' that CDbl can convert under the current culture, or an InvalidCastException is
        ' thrown.
        If (response = "Other") Then
            Return False
        End If

        If (Me.HasAcceptableValue(question)) Then
            ' The comparison is exact equality on doubles. "2.50" matches an acceptable value
            ' of 2.5, but a value that differs only in a far decimal does not.
            isAcceptable = (question.AcceptableValue = CDbl(response))
        End If
        Return isAcceptable

    End Function

    ''' <summary>
    ''' Checks whether a numeric response value matches a range value.
    ''' </summary>
    ''' <param name="question">The numeric response question to check.</param>
    ''' <param name="response">The response data.</param>
    Protected Function IsInRange(ByVal question As NumericResponseQuestion, ByVal response As String) As Boolean

        Dim isAcceptable As Boolean = False
        Dim value As Double = 0.0

        If (response = "Other") Then
            Return False
        End If


        ' The conversion happens before the HasRange check, so a non-numeric response throws
        ' even for a question that has no range.
        value = CDbl(response)
        If (Me.HasRange(question)) Then
            ' Both bounds are inclusive. With a minimum of 1 and a maximum of 5, "5" is in
            ' range and "5.01" is not.
            isAcceptable = ((value >= question.MinimumValue) AndAlso (value <= question.MaximumValue))
        End If
        Return isAcceptable

    End Function

    ''' <summary>
    ''' Helper method that will return HTML encoded string.
    ''' </summary>
    ''' <param name="text">The text to encode.</param>
    Protected Function HTMLEncode(ByVal text As String)
        Return HttpUtility.HtmlEncode(text)
    End Function

    Public Overridable Function GetOptions(ByVal browser As WebBrowser) As BaseReportOptions

        Dim options As New BaseReportOptions()
        options.Name = "pnlReportOptions"

        Return options

    End Function

    ''' <summary>
    ''' Throw up a FileSaveDialog to let the user choose where to write the HTML report to disk.
    ''' </summary>
    ''' <returns>A null reference will be returned if the user aborts the save.</returns>
    Protected Function HtmlExportSaveDialog() As String

        Dim dlg As New SaveFileDialog
        dlg.Filter = "HTML (*.html)|*.html"
        ' InitialDirectory is empty unless it is set, so Combine returns just the file name.
        ' Spaces are removed from the title, so "Team Scoring" is offered as
        ' "TeamScoring.html". m_ReportTitle must not be Nothing here, or Replace throws.
        dlg.FileName = IO.Path.Combine(dlg.InitialDirectory, Me.m_ReportTitle.Replace(" ", "") & ".html")
        ' Cancel or any other result apart from OK returns Nothing, and callers must check for
        ' it before calling ExportHtmlFile.
        If (dlg.ShowDialog() <> Windows.Forms.DialogResult.OK) Then
            Return Nothing
        End If
        Return dlg.FileName

    End Function

    ''' <summary>
    ''' Write HTML to filename. Catch generic error and inform user if something goes wrong.
    ''' </summary>
    ''' <param name="filename">Complete filename to write HTML to.</param>
    ''' <param name="html">HTML text.</param>
    ''' <returns>False if file writing failed. True otherwise.</returns>
    Protected Function ExportHtmlFile(ByVal filename As String, ByVal html As String) As Boolean

        Try
            ' StreamWriter(filename) overwrites any existing file and writes UTF-8 without a
            ' byte order mark, which matches the charset declared in the meta tag of
            ' AddHeader.
            Using outFile As New IO.StreamWriter(filename)
                outFile.Write(html)
            End Using
        Catch ex As Exception
            CYVIRO.DradaVan.ShowForm(EXPORT_ERROR, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Fires when an overriding report begins to initiate.
    ''' </summary>
    Protected Sub RaiseReportStartedEvent()
        ' Handlers run synchronously on this thread and finish before DoEvents is called.
        RaiseEvent ReportStarted()
        ' DoEvents lets handlers of ReportStarted repaint before the report is built. It also
        ' processes queued user input, so other event handlers can run before this method
        ' returns.
        System.Windows.Forms.Application.DoEvents()
    End Sub

#End Region

#End Region

End Class

Public Class TPLanguageOLD
    Private Shared oLanguage As TPLanguageOLD
    Private LanguageDoc As System.Xml.XmlDocument
    Friend LanguageDictionary As New Dictionary(Of String, TPLanguageEntry)
    Public m_bLanguageChanged As Boolean = False

    Public AllowedDups As ArrayList

    Public Shared ReadOnly Property Language() As TPLanguageOLD
        Get
            ' The first access creates the single shared instance. Every DISPLAYTEXT call
            ' reads that one dictionary.
            If oLanguage Is Nothing Then
                oLanguage = New TPLanguageOLD()
            End If
            Return oLanguage
        End Get
    End Property

#Region "Observed Text"
    ''' <summary>
    ''' Adds the report title texts to the language dictionary.
    ''' </summary>
    Public Sub ReportLanguage()

        'Report Titles
        AddLanguageEntry("ResultsByQuestion", "Results by Question", "Report Title")
        AddLanguageEntry("ResultsByQuestionScreenshots", "Results by Question with Screenshots", "Report Title")

        'Standards Rep Titles
        AddLanguageEntry("IndividualResults", "Individual Results", "Report Title")
        AddLanguageEntry("IndividualScore", "Individual Score", "Report Title")
        AddLanguageEntry("IndividualStandards", "Individual Standards", "Report Title")
        AddLanguageEntry("OverallStandards", "Overall Standards", "Report Title")

        'Discrete
        AddLanguageEntry("DifficultyIndexReport", "Difficulty and Discrimination Indexes", "Report Title")
        AddLanguageEntry("TeamScoringPts", "Team Scoring", "Report Title")

        'Demographic Comparison
        AddLanguageEntry("DemographicComparison", "Demographic Comparison", "Report Title")
    End Sub
#End Region

    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String)
        ' This overload passes no comment and keeps any existing entry for the key.
        AddLanguageEntry(key, text, Nothing, False)
    End Sub

    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal comment As String)
        AddLanguageEntry(key, text, comment, False)
    End Sub

    ''' <summary>
    ''' This overload replaces an existing entry when override is True.
    ''' </summary>
    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal override As Boolean)
        AddLanguageEntry(key, text, Nothing, override)
    End Sub

    Public Sub AddLanguageEntry(ByVal key As String, ByVal text As String, ByVal comment As String, ByVal override As Boolean)
        Dim sDupKey As String = ""
        Dim bDupKey As Boolean = False

        For Each sDupKey In LanguageDictionary.Keys
            If LanguageDictionary.Item(sDupKey).Text = text Then
                bDupKey = True
                Exit For
            End If
        Next
        Dim entry As New TPLanguageEntry()
        entry.Text = text
        entry.Comment = comment
        ' When override is True an existing key is replaced. A Nothing key throws
        ' ArgumentNullException here, because this path has no Try.
        If override Then
            LanguageDictionary.Item(key) = entry
        Else
            Try
                ' When override is False the first entry for a key wins. A repeated key or a
                ' Nothing key throws inside Add, and the empty Catch swallows it, so the call
                ' silently does nothing.
                LanguageDictionary.Add(key, entry)
            Catch ex As Exception
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Given a language key, return the associated text, or return Nothing
    ''' </summary>
    ''' <param name="key">The language key.</param>
    Public Shared Function DISPLAYTEXT(ByVal key As String) As String
        ' A missing key returns Nothing instead of throwing. Report titles resolve only after
        ' ReportLanguage has been called on the shared instance.
        If Language.LanguageDictionary.ContainsKey(key) Then
            Return Language.LanguageDictionary.Item(key).Text
        End If
        Return Nothing
    End Function

    Public Shared Function DISPLAYTEXT(ByVal key As String, ByVal Param1 As String)
        If Language.LanguageDictionary.ContainsKey(key) Then
            ' Only the literal "{1}" is replaced, and no String.Format is involved, so other
            ' braces stay as they are. "Score for {1}" with "Team A" gives "Score for Team A".
            ' A Nothing Param1 removes the placeholder.
            Return Language.LanguageDictionary.Item(key).Text.Replace("{1}", Param1)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Holds information about an individual dictionary entry
    ''' </summary>
    Public Class TPLanguageEntry
        Public Text As String
        Public Comment As String
    End Class

End Class
