Imports System.Threading
Imports FTD2XXStandIn
Imports Lorvonia.Repository
Imports Lorvonia.TTResponseSources
Imports Lorvonia.TTResponseSources.Settings
Imports Xunit

' One response source and one UI thread for the whole run, as in the program: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The settings the start hands to TKShowBar.Show (the test defaults, saved nowhere).</summary>
Public Class TestSettings
    Implements TorleVia.ITTTKSettings, ITTResponseSourceSettings

    Public Event ShortcutKeyChanged() Implements TorleVia.ITTTKSettings.ShortcutKeyChanged
    Public Property UserIDLogin As Integer Implements TorleVia.ITTTKSettings.UserIDLogin
    Public Property TKTimeLimit As Integer Implements TorleVia.ITTTKSettings.TKTimeLimit
    Public Property TKHours As Integer Implements TorleVia.ITTTKSettings.TKHours
    Public Property TKMinutes As Integer Implements TorleVia.ITTTKSettings.TKMinutes
    Public Property TKEndTime As Date Implements TorleVia.ITTTKSettings.TKEndTime
    Public Property TestComplete As Integer Implements TorleVia.ITTTKSettings.TestComplete
    Public Property CustomTestCompleteMessage As String = "" Implements TorleVia.ITTTKSettings.CustomTestCompleteMessage
    Public Property PromptDisplayMessage As Boolean Implements TorleVia.ITTTKSettings.PromptDisplayMessage
    Public Property TKEnforceParticipantList As Boolean Implements TorleVia.ITTTKSettings.TKEnforceParticipantList
    Public Property AllowParticipantMessaging As Boolean Implements TorleVia.ITTTKSettings.AllowParticipantMessaging, ITTResponseSourceSettings.AllowMessaging
    Public Property ShowLoginWindow As Boolean Implements TorleVia.ITTTKSettings.ShowLoginWindow
    Public Property AutoSaveSessions As Boolean = True Implements TorleVia.ITTTKSettings.AutoSaveSessions
    Public Property ShortcutKey_PlayPauseCountdownTimer As String = "" Implements TorleVia.ITTTKSettings.ShortcutKey_PlayPauseCountdownTimer
    Public Property RememberLMS As String = "" Implements TorleVia.ITTTKSettings.RememberLMS
    Public Property RememberUsername As String = "" Implements TorleVia.ITTTKSettings.RememberUsername
    Public Property RememberServer As String = "" Implements TorleVia.ITTTKSettings.RememberServer
    Public Property EnableiPadPresenter As Boolean Implements TorleVia.ITTTKSettings.EnableiPadPresenter
    Public Property IpadPresenterPort As Integer Implements TorleVia.ITTTKSettings.IpadPresenterPort
    Public Property BonjourName As String = "" Implements TorleVia.ITTTKSettings.BonjourName
    Public Sub SaveFormLocation(ByVal oForm As Form) Implements TorleVia.ITTTKSettings.SaveFormLocation
    End Sub
    Public Sub LoadFormLocation(ByVal oForm As Form) Implements TorleVia.ITTTKSettings.LoadFormLocation
    End Sub
    ''' <summary>How often the host's preferences were asked for.</summary>
    Public SettingsShown As Integer
    Public Sub DisplaySettings() Implements TorleVia.ITTTKSettings.DisplaySettings
        SettingsShown += 1
    End Sub

    Private ReadOnly iaChannels() As Integer = {21, 26, 31, 36, 41, 46, 51, 56, 61, 66}
    Public ReadOnly Property ProductName As String = "DraleZa" Implements ITTResponseSourceSettings.ProductName
    Public ReadOnly Property LanguageCode As String = "ENGLISH-US" Implements ITTResponseSourceSettings.LanguageCode
    Public ReadOnly Property ProxyInfo As New ProxyInfo Implements ITTResponseSourceSettings.ProxyInfo
    Default Public Property ReceiverChannels(ByVal index As Integer) As Integer Implements ITTResponseSourceSettings.ReceiverChannels
        Get
            Return iaChannels(index)
        End Get
        Set(ByVal value As Integer)
            iaChannels(index) = value
        End Set
    End Property
    Public Property ForceChannelChange As Boolean Implements ITTResponseSourceSettings.ForceChannelChange
    Public Property EnableRemotePoll As Boolean Implements ITTResponseSourceSettings.EnableRemotePoll
    Public Property EnableRemotePollMonitor As Boolean Implements ITTResponseSourceSettings.EnableRemotePollMonitor
    Public Property RemotePollPort As Integer Implements ITTResponseSourceSettings.RemotePollPort
    Public Property RemotePollMonitorPort As Integer Implements ITTResponseSourceSettings.RemotePollMonitorPort
    Public Property RWWUsername As String = "" Implements ITTResponseSourceSettings.RWWUsername
    Public Property RWWPassword As String = "" Implements ITTResponseSourceSettings.RWWPassword
    Public Property RWWURL As String = "" Implements ITTResponseSourceSettings.RWWURL
    Public Property RWWSessionID As String = "" Implements ITTResponseSourceSettings.RWWSessionID
    Public Property Agreement As String = "" Implements ITTResponseSourceSettings.Agreement
    Public Property GuestAccounts As ITTResponseSourceSettings.GuestAccountType Implements ITTResponseSourceSettings.GuestAccounts
End Class

''' <summary>
''' What the start sets up (repository in a temporary folder, settings, response source) on a UI thread that
''' runs its message loop, with the stand-in RF receiver (FTDI) plugged in. TKShowBar.Show runs on that thread;
''' the tests act on its windows through Run. The message boxes it raises are answered and kept in Messages.
''' </summary>
Public Class SelfPacedFixture
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "TorleViaTests-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Settings As New TestSettings
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The file a save or open dialog picks when it shows.</summary>
    Public ChooseFile As String
    Public RS As TTResponseSource
    ''' <summary>What ended TKShowBar.Show early, as it ends the program.</summary>
    Public ShowError As Exception
    Private oUI As Form
    Private ReadOnly oThread As Thread

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"))
        FTDIStandIn.Attach(True)
        Dim oReady As New ManualResetEvent(False)
        Dim oError As Exception = Nothing
        oThread = New Thread(Sub()
                                      Try
                                          oUI = New Form
                                          Dim h As IntPtr = oUI.Handle
                                          Repository.SetInstallPaths()
                                          Repository.ChangeSavePath(Path.Combine(Root, "docs"))
                                          Repository.Initialize()
                                          RS = TTResponseSource.Create(TTResponseSource.ObtainKey, Settings, oUI, Nothing)
                                      Catch ex As Exception
                                          oError = ex
                                          oReady.Set()
                                          Return
                                      End Try
                                      Dim oTimer As New Windows.Forms.Timer With {.Interval = 50}
                                      AddHandler oTimer.Tick, AddressOf AnswerMessages
                                      oTimer.Start()
                                      oReady.Set()
                                      Application.Run()
                                  End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        ' A foreground thread, as a program's main thread is (the LMS wizard tells its UI thread by that).
        oThread.Start()
        oReady.WaitOne()
        If oError IsNot Nothing Then Throw oError
    End Sub

    Private Sub AnswerMessages(ByVal sender As Object, ByVal e As EventArgs)
        For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible).ToList()
            Dim sText As String
            If f.GetType().Name = "DialogForm" Then
                ' Mono's file dialog: type the chosen name and press its Open/Save button.
                FileDialogs.ChooseFile(f, ChooseFile)
                Continue For
            ElseIf TypeOf f Is CYVIRO.DradaVan Then
                sText = f.Controls.Find("lblPrompt", True).Single().Text
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                ' Mono's MessageBox.Show
                sText = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
            Else
                Continue For
            End If
            SyncLock Messages
                Messages.Add(sText)
            End SyncLock
            f.Close()
        Next
    End Sub

    ''' <summary>Runs the action on the UI thread and waits for it.</summary>
    Public Sub Run(ByVal a As Action)
        oUI.Invoke(a)
    End Sub

    Public Function Run(Of T)(ByVal f As Func(Of T)) As T
        Return CType(oUI.Invoke(f), T)
    End Function

    ''' <summary>Starts self-paced testing of the question list, as the start does, and waits for its window.</summary>
    Public Function Show(ByVal sFile As String) As TorleVia.frmMain
        ShowError = Nothing
        oUI.BeginInvoke(Sub()
                            Try
                                TorleVia.TKShowBar.Show(sFile, Repository.Auto, Settings, RS)
                            Catch ex As Exception
                                ShowError = ex
                            End Try
                        End Sub)
        Assert.True(WaitFor(Function() Run(Function() TorleVia.ControlModule.m_ofrmMain IsNot Nothing AndAlso TorleVia.ControlModule.m_ofrmMain.Visible), 20000))
        ' The window started the receivers (RIDeviceStart); their scan finds the stand-in.
        Assert.True(WaitFor(Function() RS.ChannelManager.RFReceivers.Count > 0, 20000), "no RF receiver")
        Return Run(Function() TorleVia.ControlModule.m_ofrmMain)
    End Function

    ''' <summary>Closes the window of Show (its session saved, AutoSaveSessions) and waits until Show has returned.</summary>
    Public Sub Close(ByVal oMain As TorleVia.frmMain)
        Run(Sub()
                For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible AndAlso x IsNot oMain).ToList()
                    f.Close()
                Next
            End Sub)
        Run(Sub() oMain.Close())
        Assert.True(WaitFor(Function() Run(Function() Not oMain.Visible), 10000))
        TorleVia.ControlModule.m_ofrmMain = Nothing
        Assert.Null(ShowError)
    End Sub

    ''' <summary>Calls a method of a window that a button of it calls.</summary>
    Public Function Click(ByVal oForm As Object, ByVal sMethod As String, ByVal ParamArray args() As Object) As Object
        Return Run(Function() oForm.GetType().GetMethod(sMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(oForm, args))
    End Function

    Public Shared Function WaitFor(ByVal Condition As Func(Of Boolean), ByVal Milliseconds As Integer) As Boolean
        Dim oWatch As Stopwatch = Stopwatch.StartNew()
        While Not Condition()
            If oWatch.ElapsedMilliseconds > Milliseconds Then Return False
            Thread.Sleep(20)
        End While
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        oUI.BeginInvoke(Sub()
                            RS.Dispose()
                            Repository.Terminate()
                            Application.ExitThread()
                        End Sub)
        ' A window thread still held by a failed test does not keep the run from ending.
        If Not oThread.Join(10000) Then oThread.IsBackground = True
        FTDIStandIn.Attach(False)
        Try
            Directory.Delete(Root, True)
        Catch
        End Try
    End Sub
End Class
