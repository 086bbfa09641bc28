Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Lorvonia.TTSessionLibrary
Imports StandardsServer
Imports Xunit

''' <summary>
''' The standards control and its download dialog, against the stand-in standards server, with the standards folders
''' in a temporary folder. Each test runs on a UI thread of its own; the message boxes it raises are answered and kept.
''' </summary>
Public Class StandardsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own uniquely named temporary folder, so the standards files and
    ''' the settings file written by one test never reach another; Dispose deletes it with
    ''' everything in it.
    ''' </summary>
    Private ReadOnly sTemp As String = Path.Combine(Path.GetTempPath(), "MivoRiaTests-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The sets are read from a "Sets" folder beside the server's assembly; the control test copies
    ''' CC/CC_Math.xml from there, so the control reads the same file the server serves.
    ''' </summary>
    Private ReadOnly sSets As String = Path.Combine(Path.GetDirectoryName(GetType(StandardsDownloadServer).Assembly.Location), "Sets")
    Private ReadOnly oServer As New StandardsDownloadServer(sSets)
    ''' <summary>
    ''' Texts of the message boxes that RunUi's timer closed, in the order seen; tests check it
    ''' after RunUi returns, so an empty list means no box appeared.
    ''' </summary>
    Private ReadOnly oMessages As New List(Of String)

    ''' <summary>
    ''' The Common and Standards members are shared, so each test resets them here and no downloaded
    ''' list or prompt flag carries over from an earlier test. Only the Standards folder is created;
    ''' the Custom folder and Standards.xml are left to the code under test.
    ''' </summary>
    Public Sub New()
        Common.g_StandardsPath = Path.Combine(sTemp, "Standards")
        Common.g_CustomStandardsPath = Path.Combine(sTemp, "Custom")
        Common.g_StandardsSettingsFile = Path.Combine(sTemp, "Standards.xml")
        Directory.CreateDirectory(Common.g_StandardsPath)
        Standards.g_DownloadedStandards.Clear()
        Standards.g_PromptForStandardUpdate = True
        Standards.g_AutomaticallyUpdateStandards = False
        Standards.g_DefaultStandardState = ""

        ' Binding to port 0 lets the system pick a free loopback port; the listener is stopped at
        ' once so the server can bind that port.
        Dim oFree As New TcpListener(IPAddress.Loopback, 0)
        oFree.Start()
        Dim iPort As Integer = CType(oFree.LocalEndpoint, IPEndPoint).Port
        oFree.Stop()
        oServer.Start(iPort)
        ' Points the control's web-service setting at the local server, so every download in these
        ' tests goes to it.
        Global.MivoRia.My.MySettings.Default("MivoRia_WSStandards_StandardsDownload") = oServer.Url
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oServer.Dispose()
        Directory.Delete(sTemp, True)
    End Sub

    <Fact>
    Public Sub Selection_EnablesTheServersSets_AndDownloadsTheCheckedOne()
        ' The server offers the CC and Texas sets but not Alabama, as the checkboxes' Enabled
        ' states show; checking only CC and clicking Done downloads that one set.
        RunUi(Sub()
                  Using f As New frmStandardsSelection
                      Assert.True(f.chkCommonCore.Enabled)
                      Assert.True(f.chkTexas.Enabled)
                      Assert.False(f.chkAlabama.Enabled)
                      f.Show()
                      f.chkCommonCore.Checked = True
                      f.btnDone.PerformClick()
                  End Using
              End Sub)

        Assert.Equal({"Standards have been downloaded/removed successfully."}, oMessages)
        Assert.Equal({"CC_Math.xml"}, Directory.GetFiles(Common.g_StandardsPath).Select(Function(f) Path.GetFileName(f)))
        ' Clearing the in-memory list and reloading shows the download was written to
        ' Standards.xml, not only kept in memory.
        Standards.g_DownloadedStandards.Clear()
        Standards.LoadStandardsXML()
        Dim oCC As Standard = Standards.g_DownloadedStandards.Single()
        Assert.Equal("CC", oCC.StateCode)
        Assert.Equal(New Date(2014, 6, 1), oCC.UpdateDate)
    End Sub

    <Fact>
    Public Sub Selection_OffersTheServersNewerSet_AndUpdatesIt()
        ' A CC file and a listing dated 1 Jan 2012 make the server's set, dated 1 Jun 2014, the
        ' newer one, so the selection form offers an update while it is constructed.
        File.WriteAllText(Path.Combine(Common.g_StandardsPath, "CC_Math.xml"), "<old/>")
        Standards.g_DownloadedStandards.Add(New Standard With {.StateCode = "CC", .UpdateDate = New Date(2012, 1, 1)})
        Standards.WriteStandardsXML()
        Dim sOffered As String = ""

        RunUi(Sub()
                  ' The Using block below is empty, so the prompt appears during construction;
                  ' WhenShown is armed first so its timer is already running when the prompt
                  ' shows.
                  WhenShown(Of frmUpdateStandards)(Sub(p)
                                                       sOffered = String.Join(",", p.lstStandards.Items.Cast(Of String)())
                                                       ' Ticking "don't ask again" before Yes is what
                                                       ' leaves g_PromptForStandardUpdate False and
                                                       ' g_AutomaticallyUpdateStandards True afterwards.
                                                       p.cbDontAskAgain.Checked = True
                                                       p.btnYes.PerformClick()
                                                   End Sub)
                  Using f As New frmStandardsSelection
                  End Using
              End Sub)

        Assert.Equal("Common Core", sOffered)
        ' The update taken through the prompt raises no message box, unlike the Done path of the
        ' first test.
        Assert.Empty(oMessages)
        ' The "<old/>" contents were replaced by the file fetched from the server.
        Assert.Contains("Common Core State Standards", File.ReadAllText(Path.Combine(Common.g_StandardsPath, "CC_Math.xml")))
        Standards.LoadStandardsXML()
        Assert.Equal(New Date(2014, 6, 1), Standards.g_DownloadedStandards.Single().UpdateDate)
        Assert.False(Standards.g_PromptForStandardUpdate)
        Assert.True(Standards.g_AutomaticallyUpdateStandards)
    End Sub

    <Fact>
    Public Sub Selection_KeepsTheOldDate_WhenTheOfferedUpdateCannotBeFetched()
        File.WriteAllText(Path.Combine(Common.g_StandardsPath, "CC_Math.xml"), "<old/>")
        Standards.g_DownloadedStandards.Add(New Standard With {.StateCode = "CC", .UpdateDate = New Date(2012, 1, 1)})
        Standards.WriteStandardsXML()

        RunUi(Sub()
                  WhenShown(Of frmUpdateStandards)(Sub(p)
                                                       ' The connection is lost before the update is fetched.
                                                       oServer.Stop()
                                                       p.btnYes.PerformClick()
                                                   End Sub)
                  Using f As New frmStandardsSelection
                  End Using
              End Sub)

        ' The set is still listed with its old date, so the next start offers the update again.
        Standards.LoadStandardsXML()
        ' The failed fetch must not move the date on to 1 Jun 2014.
        Assert.Equal(New Date(2012, 1, 1), Standards.g_DownloadedStandards.Single().UpdateDate)
    End Sub

    <Fact>
    Public Sub Control_TagsTheSelectedQuestion_TheSessionKeepsIt_AndRemovingItRaisesAllStandardsRemoved()
        ' Only the set file is copied in, with no entry in Standards.xml, and the state list still
        ' offers CC.
        File.Copy(Path.Combine(sSets, "CC", "CC_Math.xml"), Path.Combine(Common.g_StandardsPath, "CC_Math.xml"))
        Dim s As New TTSession(TTSessionType.DraleZa)
        ' AddQuestion's result is cast to TTQuestion to reach its Standards list.
        Dim q As TTQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), TTQuestion)
        Dim oRemoved As ArrayList = Nothing

        RunUi(Sub()
                  Using host As New Form, uc As New MivoRia
                      AddHandler uc.AllStandardsRemoved, Sub(list) oRemoved = list
                      host.Controls.Add(uc)
                      host.Show()
                      Assert.Equal({"CC - Common Core"}, uc.cboState.Items.Cast(Of String)())
                      ' Selecting the state fills the grade box, which defaults to Kindergarten,
                      ' and the tree; the node three levels down is K.CC.1.
                      uc.cboState.SelectedIndex = 0
                      Assert.Equal("K - Kindergarten", uc.cboGrade.SelectedItem)
                      Dim oNode As TreeNode = uc.treStandards.Nodes(0).Nodes(0).Nodes(0)

                      ' QuestionSelected comes before the add, since the add button tags the
                      ' question the control was last given.
                      uc.QuestionSelected(q)
                      uc.treStandards.SelectedNode = oNode
                      uc.btnAddToStandardList.PerformClick()
                      Dim oStandard As TTStandard = q.Standards.Single()
                      Assert.Equal("K.CC.1 - Count to 100 by ones and by tens.", oStandard.Text)
                      Assert.Equal("3F2B8C1E6D4A4E8B9C7D1A2B3C4D5E01", oStandard.ID)
                      Assert.Equal(TTStandard.AcademicBenchmarks, oStandard.Source)

                      ' A save and reload checks that the standard's ID survives the session's
                      ' serialisation.
                      Dim ms = s.Save()
                      ms.Position = 0
                      Dim loaded As New TTSession()
                      Assert.True(loaded.Load(ms))
                      Assert.Equal("3F2B8C1E6D4A4E8B9C7D1A2B3C4D5E01", loaded.Question(0).Standards.Single().ID)

                      ' Removing the only standard empties the list and raises AllStandardsRemoved
                      ' with an ArrayList holding the question's GUID.
                      uc.lstvStandards.Items(0).Selected = True
                      uc.btnRemoveFromStandardList.PerformClick()
                  End Using
              End Sub)

        Assert.Empty(q.Standards)
        Assert.Equal({q.GUID}, oRemoved.Cast(Of Guid)())
        ' The grade chosen in the control was written to Standards.xml, and the reload reads it
        ' back into g_DefaultStandardGrade.
        Standards.LoadStandardsXML()
        Assert.Equal("K - Kindergarten", Standards.g_DefaultStandardGrade)
    End Sub

    ''' <summary>Runs body on a UI thread of its own; every message box it shows is closed and its text kept.</summary>
    Private Sub RunUi(ByVal body As Action)
        ' The exception is captured so it can be rethrown on the test thread with its original
        ' stack trace.
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim t As New Thread(Sub()
                                ' A Forms timer ticks only while its thread pumps messages, as
                                ' inside a shown dialog; each tick records the lblPrompt text of
                                ' every visible DradaVan and closes it.
                                Dim oTimer As New Windows.Forms.Timer With {.Interval = 50}
                                AddHandler oTimer.Tick, Sub()
                                                            ' ToList takes a snapshot, because closing a form
                                                            ' removes it from OpenForms during the loop.
                                                            For Each f In Application.OpenForms.OfType(Of CYVIRO.DradaVan).Where(Function(x) x.Visible).ToList()
                                                                oMessages.Add(f.Controls.Find("lblPrompt", True).Single().Text)
                                                                f.Close()
                                                            Next
                                                        End Sub
                                oTimer.Start()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ExceptionDispatchInfo.Capture(ex)
                                End Try
                                oTimer.Dispose()
                            End Sub)
        ' Windows Forms needs a single-threaded apartment.
        t.SetApartmentState(ApartmentState.STA)
        ' As a background thread it does not keep the test process alive if the UI hangs past the
        ' timeout.
        t.IsBackground = True
        t.Start()
        ' After 60 seconds the test fails with a timeout.
        If Not t.Join(TimeSpan.FromSeconds(60)) Then Throw New TimeoutException("The UI did not finish.")
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Once a visible form of type T is open, runs act on it (once).</summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        ' The timer is disposed before act runs, so act runs once even if it opens a nested
        ' message loop in which the timer could tick again.
        Dim oTimer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler oTimer.Tick, Sub()
                                    Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                    If f Is Nothing Then Exit Sub
                                    oTimer.Dispose()
                                    act(f)
                                End Sub
        oTimer.Start()
    End Sub

End Class
