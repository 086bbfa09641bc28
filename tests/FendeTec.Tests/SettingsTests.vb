Imports System.Drawing
Imports System.IO
Imports FendeTec
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' The settings as the start keeps them: saved to the settings file under ApplicationData
''' (XDG_CONFIG_HOME here), loaded by a new settings object.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub SavedSettingsLoadWithTheirValues()
        Dim sConfig As String = Path.Combine(Path.GetTempPath, "FendeTecSettings-" & Guid.NewGuid.ToString("N"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", sConfig)
        Try
            Dim o As New TTSettings
            o.AddInAlwaysLoaded = True
            o.DefaultCountdownTime = 45
            o.DefaultIncorrectPointValue = -12.5
            o.RWWURL = "http://127.0.0.1/rww"
            o.ShortcutKey_RepollSlide = "CTRL+F5"
            o.TPResponseGridType = TTQuestion.eResponseGrid.NonResponseGrid
            o.DefaultBulletStyle = eBulletStyle.LowerRoman
            o.CountdownTimer = iTTTPSettings.TPCountdownType.None
            o.ParticipantInfoType = Lorvonia.SoldeTec.TTResultsDetailReport.ParticipantInformationType.DeviceId
            o.DisplayFont = New Font("Tahoma", 20, FontStyle.Bold)
            o.TPCellColor2 = Color.FromArgb(10, 20, 30)
            o.AWChartColors(3) = Color.Red
            o.TPChartColors(9) = 12345
            o(2) = 42
            o.ProxyInfo.Address = "127.0.0.1"
            o.ShowQuestionStats = False
            o.SaveFile()

            Dim n As New TTSettings
            n.LoadFile()
            Assert.True(n.AddInAlwaysLoaded)
            Assert.Equal(45, n.DefaultCountdownTime)
            Assert.Equal(-12.5, n.DefaultIncorrectPointValue)
            Assert.Equal("http://127.0.0.1/rww", n.RWWURL)
            Assert.Equal("CTRL+F5", n.ShortcutKey_RepollSlide)
            Assert.Equal(TTQuestion.eResponseGrid.NonResponseGrid, n.TPResponseGridType)
            Assert.Equal(eBulletStyle.LowerRoman, n.DefaultBulletStyle)
            Assert.Equal(iTTTPSettings.TPCountdownType.None, n.CountdownTimer)
            Assert.Equal(Lorvonia.SoldeTec.TTResultsDetailReport.ParticipantInformationType.DeviceId, n.ParticipantInfoType)
            Assert.Equal(20, n.DisplayFont.Size)
            Assert.True(n.DisplayFont.Bold)
            Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb, n.TPCellColor2.ToArgb)
            Assert.Equal(Color.Red.ToArgb, n.AWChartColors(3).ToArgb)
            Assert.Equal(12345, n.TPChartColors(9))
            Assert.Equal(42, n(2))
            Assert.Equal("127.0.0.1", n.ProxyInfo.Address)
            Assert.False(n.ShowQuestionStats)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
            Try
                Directory.Delete(sConfig, True)
            Catch
            End Try
        End Try
    End Sub

End Class
