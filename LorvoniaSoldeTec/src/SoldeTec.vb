' Hosts a report viewer control that builds the session reports, renders the selected one into an
' embedded browser below a session-info header, and prints, previews, zooms or exports it.
' LoadAvailableReports must run before anything that reads the report selection, because it
' creates the report objects and selects the first one. After that, the report and version combo
' boxes call DisplayReport again, gated by m_ReportsLoaded and m_IsSettingSession. Print and
' preview take the report's HTML and splice the session-info body in after its opening body tag;
' the results-detail report is first re-rendered into a hidden browser, whose DocumentCompleted
' event finishes the job. Export merges both browsers' HTML into one page, runs external Java
' programs on it and moves the converted file to a path the user picks.
#Region " Imports "

Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports CYVIRO
Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Imports System.Drawing
Imports System.Diagnostics
Imports System.Data.OleDb
Imports Microsoft.Win32

#End Region

Partial Public Class SoldeTec

#Region " Declarations "

    ''' <summary>
    ''' Current session. DisplayReport hands this session, or the chosen version, to the selected
    ''' report; a later SetSession with Nothing leaves it unchanged.
    ''' </summary>
    Private m_oSession As TTSession
    ''' <summary>
    ''' Passed to the new session-info report built on every DisplaySessionInfo call.
    ''' </summary>
    Private m_oSessionInfo As TTSessionInfo
    ''' <summary>
    ''' Data source of cboVersions: the session itself first, then each of its versions, so index 0
    ''' means the whole session.
    ''' </summary>
    Private m_VersionList As New BindingList(Of ITTQuestionList)
    ''' <summary>
    ''' Stays False until LoadAvailableReports has chosen the first title, which keeps that initial
    ''' selection from rendering a report.
    ''' </summary>
    Private m_ReportsLoaded As Boolean = False
    ''' <summary>
    ''' Report objects in the same order as the titles in cboAvailableReports, so the combo's
    ''' SelectedIndex indexes this list directly.
    ''' </summary>
    Private m_Reports As New List(Of TTBaseSessionReport)
    ''' <summary>
    ''' Last accepted zoom percentage, kept within kMinZoom..kMaxZoom by UpdateZoom and used as the
    ''' fallback for input that cannot be read.
    ''' </summary>
    Private m_ZoomLevel As Integer = 100
    ''' <summary>
    ''' True while SetSession rebinds cboVersions, so the SelectedIndexChanged raised by that
    ''' rebinding does not render a report midway.
    ''' </summary>
    Private m_IsSettingSession As Boolean = False

    ''' <summary>
    ''' Set by mnuPrint_Click and cleared at the end of Print; tells the hidden browser's
    ''' DocumentCompleted handler to print.
    ''' </summary>
    Private m_Print As Boolean = False
    ''' <summary>
    ''' Same role as m_Print, but for preview.
    ''' </summary>
    Private m_Preview As Boolean = False

    Private WithEvents m_ResultsByQuestionReport As TTResultsByQuestionReport
    Private WithEvents m_ResultsByParticipantReport As TTResultsByParticipantReport
    Private WithEvents m_ResultsDetailReport As TTResultsDetailReport
    Private WithEvents m_DemographicReport As TTDemographicReport
    Private WithEvents m_ComparativeResultsReport As TTComparativeResultsReport
    Private WithEvents m_SessionLogReport As TTSessionLogReport
    ''' <summary>
    ''' Target into which the results-detail report is re-rendered with print settings; its
    ''' DocumentCompleted event then completes the print or preview.
    ''' </summary>
    Private WithEvents oHiddenBrowser As WebBrowser = New WebBrowser
    ''' <summary>
    ''' Replaced by a fresh form on every print or preview, after the previous one is disposed.
    ''' </summary>
    Private frmPrinter As frmReportPrinter = New frmReportPrinter

    ' ActiveX commands for zooming WebBrowser controls
    Const OLECMDID_OPTICAL_ZOOM As Integer = &H3F
    ''' <summary>
    ''' Arguments for the late-bound ExecWB call in Zoom; the second one keeps the browser from
    ''' showing a prompt.
    ''' </summary>
    Const OLECMDEXECOPT_DONTPROMPTUSER As Integer = 2

    ' Zoom constants
    Const kMinZoom As Integer = 50
    ''' <summary>
    ''' Bounds enforced by UpdateZoom; typed values outside them are pulled to the nearest bound.
    ''' </summary>
    Const kMaxZoom As Integer = 300

    ''' <summary>
    ''' Matched literally, so only a bare lowercase body tag without attributes is found in report
    ''' HTML.
    ''' </summary>
    Const kBodyTagOpen As String = "<body>"
    Const kBodyTagClose As String = "</body>"

#End Region

    ''' <summary>
    ''' Loading about:blank and then writing an empty string gives each browser a document before
    ''' any report is rendered into it.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Initialize the browser with a blank document
        ' Under Mono the browsers have no Document, and there is nothing to clear.
        sessionInfoBrowser.Navigate("about:blank")
        sessionInfoBrowser.Document?.Write(String.Empty)

        oBrowser.Navigate("about:blank")
        oBrowser.Document?.Write(String.Empty)

        ' Add the hidden browser to the control
        oHiddenBrowser.Navigate("about:blank")
        oHiddenBrowser.Document?.Write(String.Empty)

        ' The hidden browser is created in code rather than by the designer, so it has to be added
        ' to Controls here.
        Me.Controls.Add(Me.oHiddenBrowser)

        ' Initialize the zoom level
        cboZoom.Text = m_ZoomLevel & "%"

    End Sub

#Region " Events "

    ''' <summary>
    ''' Raised by btnClose_Click only after RequestClose has run, so listeners receive the viewer
    ''' with its browsers already disposed.
    ''' </summary>
    Public Event Close()

#End Region

    ''' <summary>
    ''' Stores the session and hands it to every report already built. If the session has versions,
    ''' fills cboVersions with the session followed by those versions and selects the session. Given
    ''' Nothing, it only empties and hides the version list.
    ''' </summary>
    Public Sub SetSession(ByVal oSession As TTSession, ByVal oSessionInfo As TTSessionInfo)
        If IsNothing(oSession) Then
            Me.m_VersionList.Clear()
            Me.cboVersions.Visible = False
            Exit Sub
        End If
        m_oSessionInfo = oSessionInfo
        m_IsSettingSession = True 'keep the reports from updating as the version list is being set

        '//Set the session and go from there...
        Me.m_oSession = oSession
        ' Reports start out with the whole session; DisplayReport later passes in the chosen
        ' version instead.
        For Each report As TTBaseSessionReport In Me.m_Reports
            report.SetSession(oSession, Nothing)
        Next
        ' The combo is rebound on every call, so the version list always reflects the session
        ' passed most recently.
        If oSession.HasVersions = True Then
            Me.m_VersionList.Clear()
            m_VersionList.Add(oSession)
            For Each t As TTVersion In oSession.Versions
                m_VersionList.Add(t)
            Next
            Me.cboVersions.DataSource = m_VersionList
            Me.cboVersions.DisplayMember = "Text"
            ' Selecting the session object at index 0 makes the full session the default view.
            Me.cboVersions.SelectedItem = oSession
            Me.cboVersions.Visible = True
        Else
            Me.cboVersions.Visible = False
        End If
        m_IsSettingSession = False
    End Sub

    ''' <summary>
    ''' Stores the settings in the shared Common module; ResetReportOptions reads AnswersExpanded
    ''' from there after every detail-report print or preview.
    ''' </summary>
    Public Sub SetSettings(ByVal oSettings As ISoldeTecettings)
        Common.g_oSettings = oSettings
    End Sub

    Public Sub InitializeLanguage()
        Common.ReportLanguage()
    End Sub

    ''' <summary>
    ''' Creates six new report objects and lists them in a fixed order. That order must match the
    ''' titles in cboAvailableReports, because LoadAvailableReports adds those titles only once.
    ''' </summary>
    Private Sub GetAvailableReports()
        '//so that localization works, build the selector every time reports are shown...
        Me.m_Reports.Clear()
        ' Assigning a WithEvents field detaches the ReportStarted handler from the old instance
        ' and attaches it to the new one.
        Me.m_ResultsByQuestionReport = New TTResultsByQuestionReport()
        Me.m_ResultsByParticipantReport = New TTResultsByParticipantReport
        Me.m_ResultsDetailReport = New TTResultsDetailReport
        Me.m_DemographicReport = New TTDemographicReport
        Me.m_ComparativeResultsReport = New TTComparativeResultsReport
        Me.m_SessionLogReport = New TTSessionLogReport

        Me.m_Reports.Add(m_ResultsByQuestionReport)
        Me.m_Reports.Add(m_ResultsByParticipantReport)
        Me.m_Reports.Add(m_ResultsDetailReport)
        Me.m_Reports.Add(m_DemographicReport)
        Me.m_Reports.Add(m_ComparativeResultsReport)
        Me.m_Reports.Add(m_SessionLogReport)
    End Sub

    ''' <summary>
    ''' Rebuilds the report objects, fills the title combo only while it is empty, selects the first
    ''' report, and from then on lets selection changes render reports.
    ''' </summary>
    Public Sub LoadAvailableReports()
        Me.GetAvailableReports()
        If Me.cboAvailableReports.Items.Count < 1 Then
            For Each report As TTBaseSessionReport In Me.m_Reports
                Me.cboAvailableReports.Items.Add(report.Title)
            Next
        End If
        ' On the first call m_ReportsLoaded is still False, so this selection does not render; on
        ' later calls a render happens only if the index actually changes.
        cboAvailableReports.SelectedIndex = 0
        m_ReportsLoaded = True
    End Sub

    ''' <summary>
    ''' Ignored until LoadAvailableReports has finished, so filling the combo does not trigger
    ''' rendering.
    ''' </summary>
    Private Sub cboAvailableReports_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAvailableReports.SelectedIndexChanged
        If m_ReportsLoaded Then
            Me.DisplayReport()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the session-info header, then gives the selected report either the session or,
    ''' when the session has versions, the chosen version. It then docks that report's options
    ''' panel, if it has one, into pnlReportOptions and renders the report into oBrowser.
    ''' </summary>
    Public Sub DisplayReport()
        DisplaySessionInfo()
        ' Removes the previous report's options only if that control is named pnlReportOptions;
        ' controls with other names stay in the panel.
        Me.pnlReportOptions.Controls.RemoveByKey("pnlReportOptions")
        ' Only the upper bound is checked here; the index stays non-negative because
        ' LoadAvailableReports selects index 0.
        If cboAvailableReports.SelectedIndex < Me.m_Reports.Count Then
            If IsNothing(Me.m_oSession) OrElse Me.m_oSession.HasVersions = False Then
                m_Reports(cboAvailableReports.SelectedIndex).SetSession(Me.m_oSession, Nothing)
            Else
                ' SelectedItem is either the session itself (index 0) or a TTVersion, and is
                ' passed to SetSession unchanged.
                m_Reports(cboAvailableReports.SelectedIndex).SetSession(cboVersions.SelectedItem, Nothing)
            End If
            Dim currentOptions As BaseReportOptions = m_Reports(cboAvailableReports.SelectedIndex).GetOptions(oBrowser)
            If Not IsNothing(currentOptions) Then
                ' With Dock set to Fill, the control is sized to the panel, so this Location only
                ' matters until layout runs.
                currentOptions.Location = New Point(6, 40)
                currentOptions.Dock = DockStyle.Fill
                Me.pnlReportOptions.Controls.Add(currentOptions)
            End If

            m_Reports(cboAvailableReports.SelectedIndex).InitiateReport(oBrowser, True)
        End If
    End Sub

    ''' <summary>
    ''' Builds a new session-info report each time and renders it into sessionInfoBrowser. It makes
    ''' the same session-or-version choice as DisplayReport, so the header and the report describe
    ''' the same data.
    ''' </summary>
    Public Sub DisplaySessionInfo()
        Dim oSessInfoReport As New TTSessionInfoReport(Me.m_oSessionInfo)
        If IsNothing(Me.m_oSession) OrElse Me.m_oSession.HasVersions = False Then
            oSessInfoReport.SetSession(Me.m_oSession, Nothing)
        Else
            oSessInfoReport.SetSession(Me.cboVersions.SelectedItem, Nothing)
        End If

        oSessInfoReport.InitiateReport(sessionInfoBrowser, False)
    End Sub

    Private Sub UpdateForm()
    End Sub

    ''' <summary>
    ''' Suppressed while SetSession rebinds the combo; otherwise, picking a version re-renders both
    ''' the header and the report.
    ''' </summary>
    Private Sub cboVersions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVersions.SelectedIndexChanged
        If Not Me.m_IsSettingSession Then
            Me.DisplayReport()
        End If
    End Sub

    ''' <summary>
    ''' Fires after the detail report has been re-rendered into the hidden browser; the flag set by
    ''' the menu handler decides between print and preview. If neither flag is set, as when the
    ''' blank page from the constructor loads, nothing happens.
    ''' </summary>
    Private Sub oHiddenBrowser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles oHiddenBrowser.DocumentCompleted
        If Me.m_Print Then
            Print(oHiddenBrowser)
        ElseIf Me.m_Preview Then
            Preview(oHiddenBrowser)
        End If
    End Sub

    ''' <summary>
    ''' Takes the report HTML, adds the session-info header, prints it through a new printer form,
    ''' then restores the detail report's on-screen settings and clears m_Print.
    ''' </summary>
    Private Sub Print(ByVal browser As WebBrowser)
        Dim html As String = ReportHtml(browser)
        AddHeaderHtml(html)

        ' Disposing the previous form before replacing it keeps only one printer form alive at a
        ' time.
        If frmPrinter IsNot Nothing Then frmPrinter.Dispose()
        frmPrinter = New frmReportPrinter
        frmPrinter.LoadReport(html)
        frmPrinter.Print()

        ResetReportOptions()
        Me.m_Print = False
    End Sub

    ''' <summary>
    ''' Works like Print, but shows the printer form modally and disposes it when the dialog closes;
    ''' m_Preview is cleared only after the dialog returns.
    ''' </summary>
    Private Sub Preview(ByVal browser As WebBrowser)
        Dim html As String = ReportHtml(browser)

        AddHeaderHtml(html)
        If frmPrinter IsNot Nothing Then frmPrinter.Dispose()
        frmPrinter = New frmReportPrinter
        frmPrinter.LoadReport(html)
        frmPrinter.ShowDialog(Me)
        frmPrinter.Dispose()

        ResetReportOptions()
        Me.m_Preview = False
    End Sub

    ''' <summary>
    ''' Undoes the print layout that mnuPrint_Click and mnuPreview_Click put on the detail report:
    ''' questions are no longer divided, and full responses go back to the AnswersExpanded setting.
    ''' Other report types are left alone.
    ''' </summary>
    Private Sub ResetReportOptions()
        If CurrentReportType = TTBaseReport.eReportType.ResultsDetail Then
            ' This cast holds because the report type was just checked to be ResultsDetail.
            With CType(Me.m_Reports(Me.cboAvailableReports.SelectedIndex), TTResultsDetailReport)
                .DivideQuestions = False
                .DisplayFullResponse = Common.g_oSettings.AnswersExpanded
            End With
        End If
    End Sub

    ''' <summary>
    ''' Type of the report selected in cboAvailableReports; it needs a selection, which
    ''' LoadAvailableReports provides by selecting index 0.
    ''' </summary>
    Public ReadOnly Property CurrentReportType() As TTBaseReport.eReportType
        Get
            Return m_Reports.Item(cboAvailableReports.SelectedIndex).ReportType
        End Get
    End Property

    ''' <summary>
    ''' Splices the session-info body into html right after its first opening body tag, so the
    ''' header appears above the report. For example,
    ''' "&lt;html&gt;&lt;body&gt;R&lt;/body&gt;&lt;/html&gt;" with header body "S" becomes
    ''' "&lt;html&gt;&lt;body&gt;SR&lt;/body&gt;&lt;/html&gt;". html is left unchanged when the
    ''' header is empty or html contains no bare body tag.
    ''' </summary>
    Private Sub AddHeaderHtml(ByRef html As String)
        If Not IsNothing(sessionInfoBrowser.Document) Then
            ' A header document with no body, or an empty one, leaves html untouched.
            If IsNothing(sessionInfoBrowser.Document.Body) Then Exit Sub
            Dim body As String = sessionInfoBrowser.Document.Body.InnerHtml
            If String.IsNullOrEmpty(body) Then Exit Sub

            ' -1 means html has no bare body tag; the report then goes out without the header.
            Dim bodyStartPos As Integer = html.IndexOf(Me.kBodyTagOpen)
            If bodyStartPos = -1 Then Exit Sub

            ' Inserting at bodyStartPos plus the tag's length makes the header the first content
            ' of the body.
            html = html.Insert(bodyStartPos + Me.kBodyTagOpen.Length, body)
        ElseIf ReportHtml(sessionInfoBrowser).Contains(kBodyTagClose) AndAlso html.Contains(kBodyTagOpen) Then
            ' Under Mono the browser has no Document: the body comes from the HTML it was given.
            html = html.Insert(html.IndexOf(kBodyTagOpen) + kBodyTagOpen.Length, ReturnHTML(ReportHtml(sessionInfoBrowser), kBodyTagOpen, kBodyTagClose))
        End If
    End Sub

    ''' <summary>
    ''' The HTML a report put into browser: its DocumentText, or, where that reads back empty (Mono),
    ''' the HTML the report kept in the browser's Tag.
    ''' </summary>
    Private Shared Function ReportHtml(ByVal browser As WebBrowser) As String
        ' If(CStr(Tag), "") turns a Nothing Tag into an empty string, so callers always receive a
        ' string.
        If String.IsNullOrEmpty(browser.DocumentText) Then Return If(CStr(browser.Tag), "")
        Return browser.DocumentText
    End Function

#Region "mnuExport"

    ''' <summary>
    ''' Both export menu items call GenerateAndSaveFile; the extension chooses the dialog filter and
    ''' which converted file is kept.
    ''' </summary>
    Private Sub ExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelToolStripMenuItem.Click
        GenerateAndSaveFile(".xls")
    End Sub

    Private Sub CSVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVToolStripMenuItem.Click
        GenerateAndSaveFile(".csv")
    End Sub
    ''' <summary>
    ''' Registry key under HKEY_LOCAL_MACHINE where applications register their executable paths.
    ''' </summary>
    Private Const keyBase As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths"
    ''' <summary>
    ''' Returns the default value of the App Paths entry for fileName, or an empty string when that
    ''' key does not exist. GenerateAndSaveFile treats a non-empty result as a sign that Java Web
    ''' Start is installed.
    ''' </summary>
    Private Function GetPathForExe(ByVal fileName As String) As String
        Dim ThisKey As RegistryKey
        Dim regMachine As RegistryKey = Registry.LocalMachine

        ThisKey = regMachine.OpenSubKey(String.Format("{0}\{1}", keyBase, fileName))

        Dim path As String = ""
        If Not ThisKey Is Nothing Then
            ' GetValue(String.Empty) reads the key's default, unnamed value.
            path = ThisKey.GetValue(String.Empty)
        Else
            path = ""
        End If

        If Not ThisKey Is Nothing Then
            ThisKey.Close()
        End If
        Return path
    End Function

    ''' <summary>
    ''' Exports the displayed report. It merges the session-info and report HTML into one page and
    ''' writes it to a Reports folder under the user's Personal folder. It then runs
    ''' Integratorgraph.jar on that page, plus IntegrateCSV.jar for CSV, and lets the user choose
    ''' where the result goes. The Finally block re-enables btnData and removes the temporary files
    ''' however the method exits.
    ''' </summary>
    Private Sub GenerateAndSaveFile(ByVal filterType As String)
        Dim htmlPath As String = ""
        Dim excelPath As String = ""
        Dim resultGraphPath As String = ""
        Dim demoGraphPath As String = ""
        Dim comparativeGraphPath As String = ""
        Dim csvPath As String = ""
        Dim filePath As String = ""
        Dim deleted As Boolean = True
        Dim name As String = ""
        Dim del As Boolean = False
        Try
            Dim filter As String = String.Empty

            If filterType = ".xls" Then
                filter = "Excel 97-2003 Workbook (*.xls)|*.xls"
            ElseIf filterType = ".csv" Then
                filter = "Text CSV (*.csv)|*.csv"
            End If
            btnData.Enabled = False

            ' If the App Paths entry is missing, the user gets the Java download prompt instead of
            ' an export.
            Dim javaPath As String = GetPathForExe("javaws.exe")
            If Not javaPath = "" Then
                Dim sessionInfoString As String = ReportHtml(sessionInfoBrowser)
                Dim questionInfoString As String = ReportHtml(oBrowser)
                ' The body contents of both browsers and the report's head section are cut out
                ' with ReturnHTML, so each HTML string must contain the tags requested.
                Dim sessionInfoHTML As String = ReturnHTML(sessionInfoString, kBodyTagOpen, kBodyTagClose)
                Dim questionInfoHTML As String = ReturnHTML(questionInfoString, kBodyTagOpen, kBodyTagClose)
                Dim questionHead As String = ReturnHTML(questionInfoString, "<head class=""heading"" id=""headtag"">", "</head>")
                ' The report title, with spaces removed, becomes the base name for the temporary
                ' HTML, workbook and CSV and for the suggested save name; a title of "Results by
                ' Question" gives ResultsbyQuestion.html.
                Dim csvName As String = ReturnHTML(questionInfoString, "<title>", "</title>")
                Dim exportHTML As String = "<!doctype html><html><head class=""heading"" id=""headtag"">"
                exportHTML += questionHead
                exportHTML += "</head><body><div style=""width: 100%; float: left"">"
                exportHTML += sessionInfoHTML
                exportHTML += "<table style=""width: 100%"" class='sessionInfoTable' border=""0""><tr><td>"
                exportHTML += questionInfoHTML
                exportHTML += "</td></tr></table>"
                exportHTML += "</div>"
                exportHTML += "</body></html>"
                Dim htmlText As String = exportHTML.ToString()

                name = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) + "\Lorvonia\Reports\"
                htmlPath = name + Replace(csvName, " ", "") + ".html"
                excelPath = name + Replace(csvName, " ", "") + ".xls"
                csvPath = Replace(csvName, " ", "")
                resultGraphPath = name + "ResultGraph.xls"
                demoGraphPath = name + "DemoGraph.xls"
                comparativeGraphPath = name + "ComparativeGraph.xls"

                ' CreateDirectory also creates any missing parent folders.
                If Not Directory.Exists(name) Then
                    Directory.CreateDirectory(name)
                End If
                'deleting the excel documents
                If File.Exists(resultGraphPath) Then
                    File.Delete(resultGraphPath)
                End If
                If File.Exists(demoGraphPath) Then
                    File.Delete(demoGraphPath)
                End If
                If File.Exists(comparativeGraphPath) Then
                    File.Delete(comparativeGraphPath)
                End If
                ' File.Copy without the overwrite flag throws if the target already exists, which
                ' is why the three earlier copies were deleted first; the template workbooks come
                ' from the application's base directory.
                File.Copy(AppDomain.CurrentDomain.BaseDirectory + "ResultGraph.xls", resultGraphPath)
                File.Copy(AppDomain.CurrentDomain.BaseDirectory + "DemoGraph.xls", demoGraphPath)
                File.Copy(AppDomain.CurrentDomain.BaseDirectory + "ComparativeGraph.xls", comparativeGraphPath)
                '//Write the stream to disk
                Dim Writer As New System.IO.StreamWriter(htmlPath, False, System.Text.Encoding.UTF8)

                ' Because the writer was opened with append set to False, any earlier export with
                ' the same title is overwritten in UTF-8.
                If File.Exists(htmlPath) Then
                    Writer.Write(htmlText)
                    Writer.Close()
                Else
                    MkDir(htmlPath)
                    Writer.Write(htmlText)
                    Writer.Close()
                End If
                Dim locationOfJar As String = AppDomain.CurrentDomain.BaseDirectory + "Integratorgraph.jar"

                'Run the command
                Dim info As New ProcessStartInfo
                ' FileName names the jar itself, so starting it depends on how the system opens
                ' .jar files; the HTML path is quoted because the Personal folder path may contain
                ' spaces.
                info.FileName = locationOfJar
                info.Arguments = """" + htmlPath + """"
                info.WindowStyle = ProcessWindowStyle.Maximized
                Dim progress As CYVIRO.frmProgress = CYVIRO.frmProgress.GetForm()
                Dim task As Integer = progress.StartProgress("Exporting Report", False, False)
                Dim proc As Process = Process.Start(info)
                Dim exitTime As Date = Now.AddSeconds(120)
                ' Waits for the converter to exit, sleeping 100 ms per pass and pumping messages
                ' so the form stays responsive.
                While Not proc.HasExited
                    System.Threading.Thread.Sleep(100) 'this is how UI can be updated faster without lagtime
                    Application.DoEvents()
                End While
                ' For CSV, a second converter is run against the workbook path; it gets a fixed
                ' two-second start before polling begins.
                If Not del AndAlso filterType = ".csv" Then
                    locationOfJar = AppDomain.CurrentDomain.BaseDirectory + "IntegrateCSV.jar"
                    info.FileName = locationOfJar
                    info.Arguments = """" & excelPath & """"
                    info.WindowStyle = ProcessWindowStyle.Maximized
                    proc = Process.Start(info)
                    System.Threading.Thread.Sleep(2000) 'this is how UI can be updated faster without lagtime
                    While Not proc.HasExited
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(100) 'this is how UI can be updated faster without lagtime
                    End While
                End If
                progress.StopProgress(task)
                If del = False Then
                    Dim saveDialog As New SaveFileDialog()
                    saveDialog.Filter = filter
                    ' The suggested file name is the title without spaces plus the chosen
                    ' extension.
                    saveDialog.FileName = csvName.Replace(" ", "") & filterType
                    ' Exit Sub inside Try still runs the Finally block, so cancelling still
                    ' removes the temporary files and re-enables btnData.
                    If (saveDialog.ShowDialog() = DialogResult.Cancel) Then
                        Exit Sub
                    End If
                    ' Deleting the chosen target first shows whether it can be replaced: a file
                    ' locked by another process makes TryToDelete return False, and a missing file
                    ' counts as deleted.
                    deleted = TryToDelete(saveDialog.FileName)

                    If deleted Then
                        If filterType = ".csv" Then
                            ' The CSV is looked for in the Reports folder under the title-based
                            ' name; after it is moved, the intermediate workbook is deleted.
                            filePath = name + csvPath + ".csv"
                            If File.Exists(filePath) Then
                                File.Move(filePath, saveDialog.FileName)
                                File.Delete(excelPath)
                            Else
                                MsgBox("DraleZa is unable to generate the exported file.", MsgBoxStyle.Critical, "DraleZa")
                            End If
                        ElseIf filterType = ".xls" Then
                            If File.Exists(excelPath) Then
                                ' File.Move throws if the target exists, which the successful
                                ' TryToDelete above has ruled out.
                                File.Move(excelPath, saveDialog.FileName)
                            Else
                                MsgBox("DraleZa is unable to generate the exported file.", MsgBoxStyle.Critical, "DraleZa")
                            End If
                        End If
                    Else
                        MsgBox("The existing file you want to replace is open or being used by another process, please close the file or process and try again.", MsgBoxStyle.Critical, "DraleZa")
                        Exit Sub
                    End If
                End If
            Else

                CYVIRO.frmJavaDownload.Display("Exporting CSV or Excel files requires Java to be installed. If Java is not installed, please click below to download the latest version.")
                Exit Sub
            End If
        Catch ex As Exception
            ' Any exception is shown in a message box, and the Finally block still removes
            ' whichever temporary paths had been assigned.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
            Exit Sub
        Finally
            ' Paths still empty were never assigned, so only files the export got as far as naming
            ' are removed; files that are still locked are skipped, because TryToDelete catches
            ' the IOException.
            btnData.Enabled = True
            If Not htmlPath = "" Then
                TryToDelete(htmlPath)
            End If
            If Not excelPath = "" Then
                TryToDelete(excelPath)
            End If
            If Not filePath = "" Then
                TryToDelete(filePath)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Returns the text between the first StartTag and the first EndTag. For
    ''' "&lt;p&gt;&lt;body&gt;abc&lt;/body&gt;" with "&lt;body&gt;" and "&lt;/body&gt;", the start
    ''' is 3+6=9 and the length is 12-9=3, giving "abc". Callers pass HTML that contains both tags
    ''' in that order.
    ''' </summary>
    Private Function ReturnHTML(ByVal InputHTML As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Dim StartTagLoc As Integer = InputHTML.IndexOf(StartTag) + StartTag.Length
        Dim EndTagLoc As Integer = InputHTML.IndexOf(EndTag) - StartTagLoc
        Return InputHTML.Substring(StartTagLoc, EndTagLoc)
    End Function

    ''' <summary>
    ''' This function tests if file can be deleted
    ''' </summary>
    ''' <param name="f">path</param>
    ''' <returns>boolean, true means the file was successfully deleted</returns>
    ''' <remarks></remarks>
    Private Shared Function TryToDelete(ByVal f As String) As Boolean
        Dim deleteFlag As Boolean
        Try
            File.Delete(f) 'delete the file!
            deleteFlag = True
        Catch ex As IOException
            deleteFlag = False
        End Try
        Return deleteFlag
    End Function

    ''' <summary> 
    ''' <param name="sourceFile">excel file to create CSV file from</param> 
    ''' <param name="worksheetName">worksheet in excel file that contains data</param>
    ''' <param name="targetFile">csv file that will be created or overwritten </param>
    ''' <remarks></remarks>
    Private Sub convertExcelToCSV(ByVal sourceFile As String, ByVal worksheetName As String, ByVal targetFile As String)
        Dim connectionBuilder As New OleDbConnectionStringBuilder()
        connectionBuilder.Provider = "Microsoft.Jet.OLEDB.4.0"
        connectionBuilder.DataSource = sourceFile
        connectionBuilder("Extended Properties") = "Excel 8.0;HDR=Yes;IMEX=1"
        Dim excelConnectionString As String = connectionBuilder.ConnectionString

        'Connection String Explanation 
        '================================== 
        '"Provider=Microsoft.Jet.OLEDB.4.0" 
        'Uses new OLEDB Provider to allow for importing from Excel, MS-Access, etc... 
        'Use is discouraged for connection to SQL Server (use System.Data.SqlClient.SQLConnection instead). 
        '"Data Source=" + sourceFile 
        'Defines the Source of the Data (for our purposes the source excel file. 
        'Extended Properties="Excel 8.0" Extended OleDB Properties, in our case specifies the type of
        'source file -> in this case Excel Version 8.0 - aka 97 
        'HDR=Yes; Specifies that the source has a Header you want to use 
        'IMEX=1"""
        'Specifies ExportMode -> in this case "import" 

        Dim excelConnection As OleDbConnection = Nothing
        Dim csvWriter As StreamWriter = Nothing
        Dim selectCMD As OleDbCommand = Nothing
        Dim da As OleDbDataAdapter = Nothing
        Dim dt As DataTable
        Dim csvLine As String

        Try
            excelConnection = New OleDbConnection(excelConnectionString)
            excelConnection.Open()

            ' Square brackets are stripped from the sheet name so it cannot end the bracketed
            ' identifier early; the trailing $ addresses the whole sheet.
            selectCMD = New OleDbCommand("SELECT * FROM [" + worksheetName.Replace("[", "").Replace("]", "") + "$]", excelConnection)
            selectCMD.CommandType = CommandType.Text

            ' A StreamWriter created without an encoding writes UTF-8 and overwrites targetFile.
            csvWriter = New StreamWriter(targetFile)

            da = New OleDbDataAdapter(selectCMD)

            dt = New DataTable()

            da.Fill(dt)

            For i As Integer = 0 To dt.Rows.Count - 1
                csvLine = ""
                For j As Integer = 0 To dt.Columns.Count - 1
                    csvLine = csvLine + """" & dt.Rows(i)(j).ToString() & ""","
                Next
                csvWriter.WriteLine(csvLine)
            Next
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
            Console.ReadLine()
        Finally
            ' Cleanup runs whether or not the read failed; the writer is closed last, so rows
            ' already written remain in the file.
            If excelConnection IsNot Nothing Then
                If excelConnection.State = ConnectionState.Open Then
                    excelConnection.Close()
                End If

                excelConnection.Dispose()
            End If
            If selectCMD IsNot Nothing Then selectCMD.Dispose()
            If da IsNot Nothing Then da.Dispose()

            If csvWriter IsNot Nothing Then
                csvWriter.Close()
                csvWriter.Dispose()
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Briefly enables browser shortcuts so the Ctrl+F sent by SendKeys opens the browser's find
    ''' box. DoEvents lets that keystroke be processed before the shortcuts are turned off again.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        oBrowser.WebBrowserShortcutsEnabled = True
        oBrowser.Focus()
        SendKeys.Send("^f")
        Application.DoEvents()
        oBrowser.WebBrowserShortcutsEnabled = False
    End Sub

    ''' <summary>
    ''' Zoom is applied when focus leaves the box, when Enter is pressed, or when a preset is
    ''' chosen.
    ''' </summary>
    Private Sub cboZoom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboZoom.Leave
        UpdateZoom()
    End Sub

    ''' <summary>
    ''' Despite its name, this method handles KeyDown, which is where KeyCode is available.
    ''' </summary>
    Private Sub cboZoom_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboZoom.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            UpdateZoom()
        End If
    End Sub
    Private Sub cboZoom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboZoom.SelectedIndexChanged
        UpdateZoom()
    End Sub

    ''' <summary>
    ''' Parses the zoom box, clamps the value and applies it. " 150 %" gives 150, "20" gives 50
    ''' (kMinZoom), and "abc" fails CInt and falls back to the last level. The box is then rewritten
    ''' in normalized form, such as "150%".
    ''' </summary>
    Private Sub UpdateZoom()
        Dim zoomText As String = cboZoom.Text.Replace(" ", "")
        ' An empty box reuses the current level, which also keeps the next line from indexing into
        ' an empty string.
        If (zoomText.Length = 0) Then zoomText = m_ZoomLevel
        If (zoomText(zoomText.Length - 1) = "%") Then zoomText = zoomText.Remove(zoomText.Length - 1)

        Dim zoomLevel As Integer = m_ZoomLevel

        Try
            zoomLevel = CInt(zoomText)
            zoomText = zoomLevel & "%"
        Catch ex As Exception
            zoomLevel = m_ZoomLevel
            zoomText = m_ZoomLevel & "%"
        End Try

        If (zoomLevel < kMinZoom) Then
            zoomLevel = kMinZoom
            zoomText = kMinZoom & "%"
        ElseIf zoomLevel > (kMaxZoom) Then
            zoomLevel = kMaxZoom
            zoomText = kMaxZoom & "%"
        End If

        m_ZoomLevel = zoomLevel
        cboZoom.Text = zoomText

        Zoom(m_ZoomLevel)
    End Sub

    Public Sub Zoom(ByVal zoomLevel As Integer)
        Try
            ' Until the document has finished loading, the call is skipped, although m_ZoomLevel
            ' has already recorded the new level.
            If (oBrowser.ReadyState = WebBrowserReadyState.Complete) Then
                ' ActiveXInstance is typed as Object, so ExecWB is resolved late-bound at run
                ' time; any COM error is swallowed below.
                Dim activex As Object = oBrowser.ActiveXInstance
                activex.ExecWB(OLECMDID_OPTICAL_ZOOM, OLECMDEXECOPT_DONTPROMPTUSER, zoomLevel, IntPtr.Zero)
            End If
        Catch ex As Exception
            ' Ignore errors
        End Try
    End Sub

    ''' <summary>
    ''' RequestClose runs before the event, so the temp directory and the browsers are released
    ''' first.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        'create a fake FormClosing event
        RequestClose()
        RaiseEvent Close()
    End Sub

    ''' <summary>
    ''' Deletes the shared print temp directory with all of its contents and disposes both report
    ''' browsers; reports cannot be rendered into them afterwards.
    ''' </summary>
    Public Sub RequestClose()
        If Directory.Exists(Repository.Repository.PrintingTempDirectory) Then
            'delete the temp directory
            Directory.Delete(Repository.Repository.PrintingTempDirectory, True)
        End If
        oBrowser.Dispose()
        oHiddenBrowser.Dispose()
    End Sub

    ''' <summary>
    ''' Most reports are previewed straight from oBrowser. The detail report is first re-rendered
    ''' into oHiddenBrowser with questions divided and responses collapsed, and
    ''' oHiddenBrowser_DocumentCompleted calls Preview once that finishes. m_Preview must be set
    ''' before rendering so that handler knows what to do.
    ''' </summary>
    Private Sub mnuPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreview.Click
        '//Generating the report takes time - we wanna let people know we're doing something
        '//Show a hour glass until we fire the event
        Me.m_Preview = True
        If CurrentReportType <> TTBaseReport.eReportType.ResultsDetail Then
            Preview(oBrowser)
        Else
            With CType(Me.m_Reports(Me.cboAvailableReports.SelectedIndex), TTResultsDetailReport)
                .DivideQuestions = True
                .DisplayFullResponse = False
                .InitiateReport(oHiddenBrowser, True)
            End With
            ' Under Mono the browser loads no document and so raises no DocumentCompleted.
            If oHiddenBrowser.Document Is Nothing Then Preview(oHiddenBrowser)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors mnuPreview_Click for printing, using m_Print instead of m_Preview.
    ''' </summary>
    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        '//Generating the report takes time - we wanna let people know we're doing something
        '//Show a hour glass until we fire the event
        Me.m_Print = True
        If CurrentReportType <> TTBaseReport.eReportType.ResultsDetail Then
            Print(oBrowser)
        Else
            With CType(Me.m_Reports(Me.cboAvailableReports.SelectedIndex), TTResultsDetailReport)
                .DivideQuestions = True
                .DisplayFullResponse = False
                .InitiateReport(oHiddenBrowser, True)
            End With
            ' Under Mono the browser loads no document and so raises no DocumentCompleted.
            If oHiddenBrowser.Document Is Nothing Then Print(oHiddenBrowser)
        End If
    End Sub

    ''' <summary>
    ''' Exports the on-screen report with the session-info header spliced in; unlike print and
    ''' preview, the detail report keeps its screen settings.
    ''' </summary>
    Private Sub mnuHtml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHtml.Click
        Dim html As String = ReportHtml(oBrowser)
        AddHeaderHtml(html)
        m_Reports.Item(cboAvailableReports.SelectedIndex).ExportAsHtml(html)
    End Sub

    Private Sub oBrowser_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles oBrowser.DocumentCompleted

    End Sub

    Private Sub ReportStarted() Handles m_ResultsByQuestionReport.ReportStarted, m_ResultsByParticipantReport.ReportStarted, m_ResultsDetailReport.ReportStarted, m_DemographicReport.ReportStarted, m_ComparativeResultsReport.ReportStarted, m_SessionLogReport.ReportStarted
    End Sub

End Class
