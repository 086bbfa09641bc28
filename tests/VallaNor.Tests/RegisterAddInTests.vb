Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Security.Principal
Imports System.Xml.Linq
Imports Xunit

' RegCom.exe makes RegisterAddIn's three calls (RegisterTP, AddLoadBehavior, AddAlwaysLoadedSetting). Mono reads HOME
' once at start-up, so the run goes into a child process with a home folder of its own: HKCU is kept under
' HOME/.mono/registry, HKLM under MONO_REGISTRY_PATH, ApplicationData is HOME/.config. Each key is a folder (names in
' lower case) holding values.xml.
Public Class RegisterAddInTests
    Const CLSID As String = "{e42b2f92-73e7-46a3-b49b-63b451a7dd1e}"

    Private Shared Function RegValue(ByVal sStore As String, ByVal sKey As String, ByVal sName As String) As String
        Dim sFile As String = Path.Combine(sStore, sKey.ToLowerInvariant.Replace("\"c, "/"c), "values.xml")
        If Not File.Exists(sFile) Then Return Nothing
        Return XDocument.Load(sFile).Root.Elements("value").Where(Function(v) v.@name = sName).Select(Function(v) v.@type & ":" & v.Value).FirstOrDefault
    End Function

    <Fact>
    Public Sub RegComWritesKeysAndSetting()
        Dim sHome As String = Path.Combine(Path.GetTempPath, "VallaNorTests-" & Guid.NewGuid.ToString("N"))
        Dim sUser As String = Path.Combine(sHome, ".mono", "registry", "CurrentUser")
        ' RegisterTP writes under HKLM when it runs as administrator (root under Mono), else under HKCU.
        Dim sHive As String = If(New WindowsPrincipal(WindowsIdentity.GetCurrent).IsInRole(WindowsBuiltInRole.Administrator),
            Path.Combine(sHome, "machine", "LocalMachine"), sUser)
        Const INPROC As String = "Software\Classes\CLSID\" & CLSID & "\InprocServer32"
        ' A value from an earlier registration, which the new one must not keep.
        Dim sOld As String = Path.Combine(sHive, INPROC.ToLowerInvariant.Replace("\"c, "/"c))
        Directory.CreateDirectory(sOld)
        File.WriteAllText(Path.Combine(sOld, "values.xml"), "<values><value name=""CodeBase"" type=""string"">old</value></values>")
        Dim sBin As String = Path.GetDirectoryName(GetType(RegisterAddInTests).Assembly.Location)
        Try
            Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(sBin, "RegCom.exe") & """")
            psi.UseShellExecute = False
            psi.EnvironmentVariables("HOME") = sHome
            psi.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(sHome, "machine")
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            psi.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
            Using p As Process = Process.Start(psi)
                Assert.True(p.WaitForExit(60000))
                Assert.Equal(0, p.ExitCode)
            End Using

            Assert.Equal("string:Connect Class", RegValue(sHive, "Software\Classes\_DraleZa5.Connect", ""))
            Assert.Equal("string:" & CLSID, RegValue(sHive, "Software\Classes\_DraleZa5.Connect\CLSID", ""))
            Assert.Equal("string:_DraleZa5.Connect", RegValue(sHive, "Software\Classes\CLSID\" & CLSID, ""))
            Assert.Equal("string:_DraleZa5.Connect", RegValue(sHive, "Software\Classes\CLSID\" & CLSID & "\ProgID", ""))
            Assert.Equal("string:" & sBin & "\DraleZaShim_x86.dll", RegValue(sHive, INPROC, ""))
            Assert.Equal("string:Apartment", RegValue(sHive, INPROC, "ThreadingModel"))
            Assert.Null(RegValue(sHive, INPROC, "CodeBase"))

            Const ADDIN As String = "Software\Microsoft\Office\PowerPoint\Addins\_DraleZa5.Connect"
            Assert.Equal("int:3", RegValue(sUser, ADDIN, "LoadBehavior"))
            Assert.Equal("string:DraleZa", RegValue(sUser, ADDIN, "FriendlyName"))
            Assert.Equal("string:DraleZa", RegValue(sUser, ADDIN, "Description"))

            Dim oSetting As XElement = XDocument.Load(Path.Combine(sHome, ".config", "TTRepository", ".settings")).Root.Element("AddInAlwaysLoaded")
            Assert.Equal("Boolean", oSetting.@datatype)
            Assert.Equal("True", oSetting.Value)
        Finally
            Directory.Delete(sHome, True)
        End Try
    End Sub
End Class
