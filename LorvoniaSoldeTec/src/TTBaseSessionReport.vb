Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository

''' <summary>
''' Base report that works with question lists and sessions
''' </summary>
Public MustInherit Class TTBaseSessionReport
    Inherits TTBaseReport

#Region "Variables"

    Protected m_Session As ITTQuestionList
    Protected m_CourseInfo As TTCourseInfo

#End Region

#Region "Constructors"

    Protected Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' courseInfo is optional and stays Nothing when omitted, so code reading m_CourseInfo has
    ''' to allow for that.
    ''' </summary>
    Public Sub SetSession(ByVal session As ITTQuestionList, Optional ByVal courseInfo As TTCourseInfo = Nothing)
        m_Session = session
        m_CourseInfo = courseInfo
    End Sub

    ''' <summary>
    ''' Header first, then the body or a status message, then the footer. The browser gets the
    ''' text once, only after the whole document is built.
    ''' </summary>
    Public Overrides Sub InitiateReport(ByRef browser As System.Windows.Forms.WebBrowser, Optional ByVal displayTitle As Boolean = True)
        Try
            RaiseReportStartedEvent()
            AddHeader(displayTitle)
            If IsNothing(m_Session) Then
                ' A report titled "Session Overview" shows no message when no session is set;
                ' every other report says "No Session Loaded".
                If m_ReportTitle <> "Session Overview" Then
                    m_HTMLString.Append("No Session Loaded")
                End If
            ElseIf m_Session.Questions.Count = 0 Then
                m_HTMLString.Append("No Session Data")
            Else
                DisplayReport()
            End If
            AddFooter()
            browser.DocumentText = m_HTMLString.ToString
            ' Kept with the browser too: under Mono its DocumentText reads back empty.
            browser.Tag = m_HTMLString.ToString
            ' The builder is reset after each run so the next InitiateReport starts from an
            ' empty document instead of appending to this one.
            m_HTMLString = New System.Text.StringBuilder
        Catch ex As Exception
            ' A failure partway through also drops the partial HTML, so a later run does not
            ' inherit half a report.
            m_HTMLString = New System.Text.StringBuilder
            browser.DocumentText = ""
            browser.Tag = ""
            CYVIRO.DradaVan.ShowForm("DraleZa cannot generate the selected report. The report may be too large for the system's memory.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        End Try
    End Sub

    ''' <summary>
    ''' Returns a list of all the standards tagged to the questions in the session
    ''' </summary>
    ''' <returns>List(of TTStandard)</returns>
    Protected Function GetStandards() As List(Of TTStandard)
        ' Requires SetSession to have been called with a session; m_Session is read without a
        ' null check.
        Dim l As New List(Of TTStandard)

        For i As Integer = 0 To m_Session.Questions.Count - 1
            For Each standard As TTStandard In m_Session.Question(i).Base.Standards
                ' Contains uses TTStandard's equality, so a standard tagged on several
                ' questions is listed once, in order of first appearance.
                If Not l.Contains(standard) Then
                    l.Add(standard)
                End If
            Next
        Next

        Return l
    End Function

    ''' <summary>
    ''' Returns if the session contains at least one wager
    ''' </summary>
    ''' <returns>Boolean</returns>
    Protected Function ContainsWager() As Boolean
        For i As Integer = 0 To m_Session.Questions.Count - 1
            If Not IsNothing(m_Session.Question(i).Base.Wager) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns if there are any overridden responses
    ''' </summary>
    ''' <returns>Boolean</returns>
    Protected Function ContainsOverriddenPoints() As Boolean
        For Each p As TTParticipant In CObj(m_Session).Participants
            If p.IsOverriden Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Save the HTML as a file
    ''' </summary>
    ''' <param name="html">The HTML to write to the file (String)</param>
    Public Overrides Sub ExportAsHtml(ByVal html As String)
        Dim filename As String = HtmlExportSaveDialog()
        ' A cancelled save dialog returns an empty name, and nothing is written.
        If String.IsNullOrEmpty(filename) Then
            Exit Sub
        End If
        ExportHtmlFile(filename, html)
    End Sub

#End Region

End Class
