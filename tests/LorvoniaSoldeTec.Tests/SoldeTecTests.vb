Imports System.Reflection
Imports Lorvonia.Repository
Imports Lorvonia.SoldeTec
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The reports control as 017's frmReports hosts it: shown for a session, then printed, previewed and exported from its
''' menus.
''' </summary>
Public Class SoldeTecTests

    Private Shared ReadOnly MachineRegistry As String = Path.Combine(Path.GetTempPath(), "SoldeTecTests-registry-" & Guid.NewGuid.ToString("N"))

    Private Shared Function ShowSession(ByVal reportIndex As Integer) As SoldeTec
        Dim c As New SoldeTec()
        c.InitializeLanguage()
        c.LoadAvailableReports()
        c.SetSettings(New Settings())
        c.SetSession(ReportSession.Build(), Nothing)
        c.DisplayReport()
        Find(Of ComboBox)(c, "cboAvailableReports").SelectedIndex = reportIndex
        Return c
    End Function

    Private Shared Sub ClickMenu(ByVal c As SoldeTec, ByVal item As String)
        DirectCast(GetType(SoldeTec).GetProperty(item, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c), ToolStripItem).PerformClick()
    End Sub

    ''' <summary>
    ''' Print and preview turn the report, under the session overview, into a PDF; the detail report is laid out for
    ''' print first (index 2), the others print as shown.
    ''' </summary>
    <Theory>
    <InlineData("mnuPrint", 0)>
    <InlineData("mnuPreview", 2)>
    Public Sub PrintAndPreview_MakeThePdf(ByVal item As String, ByVal reportIndex As Integer)
        Dim pdf As String = Path.Combine(Repository.PrintingTempDirectory, "Report.pdf")
        Dim previewed As Boolean = False
        RunSta(Sub()
                   Using c As SoldeTec = ShowSession(reportIndex)
                       File.Delete(pdf)
                       WhenShown(Function(f) TypeOf f Is frmReportPrinter, Sub(f)
                                                                                previewed = True
                                                                                f.Close()
                                                                            End Sub)
                       ClickMenu(c, item)
                   End Using
               End Sub)
        Assert.Equal("%PDF", File.ReadAllText(pdf).Substring(0, 4))
        Assert.Equal(item = "mnuPreview", previewed)
    End Sub

    <Fact>
    Public Sub ExportHtml_WritesReportUnderSessionOverview()
        Dim target As String = Path.Combine(Path.GetTempPath(), "SoldeTecTests-" & Guid.NewGuid.ToString("N") & ".html")
        Try
            RunSta(Sub()
                       Using c As SoldeTec = ShowSession(0)
                           WhenSaveDialogShown(target)
                           ClickMenu(c, "mnuHtml")
                       End Using
                   End Sub)
            Dim html As String = File.ReadAllText(target)
            Assert.True(html.IndexOf("<b>Session Name:</b> Week 3 Quiz") < html.IndexOf("Green <i>( c )</i></td><td>66.67%</td><td>2</td>"))
        Finally
            File.Delete(target)
            Directory.Delete(Path.ChangeExtension(target, Nothing) & "_files", True)
        End Try
    End Sub

    ''' <summary>
    ''' Excel and CSV export: with Java registered (App Paths in the registry, here a registry of the test's own), the
    ''' report's tables go through the export helpers (the stand-ins of the two jars) into the file chosen.
    ''' </summary>
    <Theory>
    <InlineData("ExcelToolStripMenuItem", ".xls")>
    <InlineData("CSVToolStripMenuItem", ".csv")>
    Public Sub ExportExcelAndCsv_WriteTheReportTables(ByVal item As String, ByVal extension As String)
        Const JAVA_KEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\javaws.exe"
        Dim folder As String = Path.Combine(Path.GetTempPath(), "SoldeTecTests-" & Guid.NewGuid.ToString("N"))
        Dim target As String = Path.Combine(folder, "export" & extension)
        Directory.CreateDirectory(folder)
        ' The export takes the templates and helpers from the program's folder, this one (the runner, started with
        ' -noappdomain, has its own).
        Dim setup As PropertyInfo = GetType(AppDomain).GetProperty("SetupInformationNoCopy", BindingFlags.NonPublic Or BindingFlags.Instance)
        CType(setup.GetValue(AppDomain.CurrentDomain), AppDomainSetup).ApplicationBase = Path.GetDirectoryName(GetType(SoldeTecTests).Assembly.Location) & Path.DirectorySeparatorChar
        ' Mono keeps HKLM under MONO_REGISTRY_PATH, read at its first use.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", MachineRegistry)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(JAVA_KEY)
            key.SetValue("", "javaws.exe")
        End Using
        Try
            RunSta(Sub()
                       Using c As SoldeTec = ShowSession(0)
                           WhenSaveDialogShown(target)
                           ClickMenu(c, item)
                       End Using
                       ' The progress window is one for the program; this test's thread ends with it.
                       CYVIRO.frmProgress.GetForm().Dispose()
                   End Sub)
            If extension = ".csv" Then
                Dim lines As String() = File.ReadAllLines(target)
                Assert.Contains("Session Name: Week 3 Quiz", lines)
                Assert.Contains("Green ( c ),66.67%,2", lines)
                Assert.Contains("Blue ( c ),33.33%,1", lines)
            Else
                Assert.Equal({&HD0, &HCF, &H11, &HE0}, File.ReadAllBytes(target).Take(4).Select(Function(b) CInt(b)))
            End If
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(JAVA_KEY, False)
            Directory.Delete(folder, True)
            If Directory.Exists(MachineRegistry) Then Directory.Delete(MachineRegistry, True)
        End Try
    End Sub

End Class
