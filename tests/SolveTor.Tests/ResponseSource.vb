Imports System.Collections.Generic
Imports System.Threading
Imports System.Windows.Forms
Imports Lorvonia.TTResponseSources
Imports Xunit

''' <summary>
''' The response source a host hands to registration and messaging, created as the core creates it:
''' one per process, living with the windows of a test on a thread of its own that runs the message
''' loop the source's events come through.
''' </summary>
Public Class ResponseSource
    Implements IDisposable

    Private Class Settings
        Implements ITTResponseSourceSettings
        Private ReadOnly iaChannels() As Integer = {21, 26, 31, 36, 41, 46, 51, 56, 61, 66}
        Public ReadOnly Property ProductName As String = "DraleZa" Implements ITTResponseSourceSettings.ProductName
        Public ReadOnly Property LanguageCode As String = "en" Implements ITTResponseSourceSettings.LanguageCode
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
        Public Property AllowMessaging As Boolean = True Implements ITTResponseSourceSettings.AllowMessaging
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

    Public RS As TTResponseSource
    Private oWindow As Form

    Public Sub New()
        Dim oReady As New ManualResetEvent(False)
        Dim oThread As New Thread(Sub()
                                      oWindow = New Form
                                      Dim h As IntPtr = oWindow.Handle
                                      RS = TTResponseSource.Create("", New Settings, oWindow, New SortedList(Of String, String))
                                      oReady.Set()
                                      Application.Run()
                                  End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.IsBackground = True
        oThread.Start()
        oReady.WaitOne()
    End Sub

    ''' <summary>Runs a test's steps on the source's thread, as the program's window thread runs them.</summary>
    Public Sub Run(ByVal Steps As Action)
        oWindow.Invoke(Steps)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oWindow.Invoke(Sub()
                           RS.Dispose()
                           Application.ExitThread()
                       End Sub)
    End Sub

End Class

<CollectionDefinition("ResponseSource")>
Public Class ResponseSourceCollection
    Implements ICollectionFixture(Of ResponseSource)
End Class
