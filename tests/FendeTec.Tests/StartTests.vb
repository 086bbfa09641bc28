Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Xml.Linq
Imports FendeTec
Imports Lorvonia.TTNamedPipe
Imports Xunit

''' <summary>
''' DraleZa.exe as the add-in starts it: "servermode" in a child process with a home folder of its own
''' (the settings file under HOME/.config, as 010's registration writes it) and a pipe name of its own
''' (TT_PIPE_NAME). The test holds the add-in's end, a TTPipeClient whose events come on the pipe's thread (no second
''' window thread beside the core's: Mono's windows want one).
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Ends the client as the add-in's process ending would: its pipe closes, and it no longer finds
    ''' the server's pipe to connect again.
    ''' </summary>
    Private Shared Sub CloseClient(ByVal oClient As TTPipeClient)
        Dim t As Type = GetType(TTPipeClient)
        t.GetField("_PipeName", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oClient, "closed-" & Guid.NewGuid.ToString("N"))
        CType(t.GetField("_Pipe", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oClient), IDisposable).Dispose()
    End Sub

    <Fact>
    Public Sub ServerModeServesTheSettingsUntilTheAddInGoes()
        Dim sHome As String = Path.Combine(Path.GetTempPath, "FendeTecTests-" & Guid.NewGuid.ToString("N"))
        Dim sSettings As String = Path.Combine(sHome, ".config", "TTRepository", ".settings")
        Directory.CreateDirectory(Path.GetDirectoryName(sSettings))
        File.WriteAllText(sSettings, "<ttsettings><AddInAlwaysLoaded datatype=""Boolean"">True</AddInAlwaysLoaded></ttsettings>")
        ' A session that a crashed core left in its working folder, which the add-in is to be offered.
        Directory.CreateDirectory(Path.Combine(sHome, ".config", "TTRepository", "ActiveSession"))
        File.WriteAllText(Path.Combine(sHome, ".config", "TTRepository", "ActiveSession", "TTSession.xml"), "<session/>")
        Dim sPipe As String = "tt-017-" & Guid.NewGuid.ToString("N")
        Environment.SetEnvironmentVariable("TT_PIPE_NAME", sPipe)

        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(Path.GetDirectoryName(GetType(TTSettings).Assembly.Location), "DraleZa.exe") & """ servermode")
        psi.UseShellExecute = False
        psi.EnvironmentVariables("HOME") = sHome
        psi.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(sHome, ".config")
        psi.EnvironmentVariables("TT_PIPE_NAME") = sPipe
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim oServer As Process = Process.Start(psi)
        Try
            Dim oConnected As New ManualResetEventSlim()
            Dim oClient As New TTPipeClient(Nothing)
            AddHandler oClient.ServerConnected, Sub() oConnected.Set()
            Assert.True(oConnected.Wait(60000), "no server pipe")

            Dim oReply As TTMessage = oClient.GetData(oClient.CreateMessage(Messages.ClientMessages.RequestSettings), 30000)
            Assert.NotNull(oReply)
            Dim oXml As XElement = XElement.Parse(oReply.Value("Settings"))
            Assert.Equal("ttsettings", oXml.Name.LocalName)
            Assert.Equal("True", oXml.Element("AddInAlwaysLoaded").Value)
            Assert.Equal("Int32", oXml.Element("DefaultCountdownTime").@datatype)
            Assert.NotNull(oXml.Element("TPChartColors.9"))
            Assert.NotNull(oXml.Element("TPCellText"))
            Assert.Equal("True", oClient.GetData(oClient.CreateMessage(Messages.ClientMessages.StartingContent), 30000).Value("HasBackupData"))

            CloseClient(oClient)
            Assert.True(oServer.WaitForExit(60000), "the core did not end with the add-in")
            Assert.Equal(0, oServer.ExitCode)
            ' On its way out the core writes every setting back to the file.
            Assert.Equal("True", XElement.Load(sSettings).Element("AddInAlwaysLoaded").Value)
            Assert.NotNull(XElement.Load(sSettings).Element("ShowQuestionStats"))
        Finally
            If Not oServer.HasExited Then oServer.Kill()
            Try
                Directory.Delete(sHome, True)
            Catch
            End Try
        End Try
    End Sub

End Class
