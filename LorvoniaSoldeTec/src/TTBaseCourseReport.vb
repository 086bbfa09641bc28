Imports Lorvonia.Repository

Public MustInherit Class TTBaseCourseReport
    Inherits TTBaseReport

    Protected m_Course As TTCourse

    Public Property Course() As TTCourse
        Get
            Return m_Course
        End Get
        Set(ByVal value As TTCourse)
            m_Course = value
        End Set
    End Property

    ''' <summary>
    ''' Initiates the Report HTML and calls the child methods that display the 
    ''' report data
    ''' </summary>
    ''' <param name="browser"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitiateReport(ByRef browser As System.Windows.Forms.WebBrowser, Optional ByVal displayTitle As Boolean = True)

        ' Any failure resets the builder and blanks the browser, so no partial HTML from a failed
        ' run reaches the next report.
        Try

            RaiseReportStartedEvent()

            'BUILD REPORT
            AddHeader(displayTitle)


            'DISPLAY REPORT ELEMENTS
            If IsNothing(m_Course) Then
                ' Header and footer still wrap this message, so the page keeps its normal frame.
                m_HTMLString.Append("No Course Loaded")
            Else
                DisplayReport()
            End If

            'ADD REPORT FOOTER
            AddFooter()
            ' The builder is reset after this, so the same report object starts empty on its next
            ' run.
            browser.DocumentText = m_HTMLString.ToString

            'reset HTML string
            m_HTMLString = New Text.StringBuilder

        Catch ex As Exception
            'reset HTML string
            m_HTMLString = New Text.StringBuilder
            browser.DocumentText = ""
            CYVIRO.DradaVan.ShowForm("DraleZa cannot generate the selected report. The report may be too large for the system's memory.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        End Try

    End Sub

    Public Overrides Sub ExportAsHtml(ByVal html As String)
    End Sub


End Class
