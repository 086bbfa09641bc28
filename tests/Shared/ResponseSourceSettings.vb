' Shared by the test projects that create a response source (LorvoniaTTResponseSources.Tests, SolveTor.Tests).
Imports Lorvonia.TTResponseSources

''' <summary>The settings a host hands to TTResponseSource.Create.</summary>
Public Class ResponseSourceSettings
    Implements ITTResponseSourceSettings
    ''' <summary>
    ''' Ten receiver channels, 21 to 66 in steps of 5; the indexer reads and writes this array, so
    ''' an index outside 0 to 9 throws IndexOutOfRangeException, and a write changes only this
    ''' instance.
    ''' </summary>
    Private ReadOnly iaChannels() As Integer = {21, 26, 31, 36, 41, 46, 51, 56, 61, 66}
    ''' <summary>
    ''' Product name and language are read-only, so each instance hands the same values to Create.
    ''' </summary>
    Public ReadOnly Property ProductName As String = "DraleZa" Implements ITTResponseSourceSettings.ProductName
    Public ReadOnly Property LanguageCode As String = "en" Implements ITTResponseSourceSettings.LanguageCode
    ''' <summary>
    ''' Each instance gets its own new ProxyInfo.
    ''' </summary>
    Public ReadOnly Property ProxyInfo As New ProxyInfo Implements ITTResponseSourceSettings.ProxyInfo
    Default Public Property ReceiverChannels(ByVal index As Integer) As Integer Implements ITTResponseSourceSettings.ReceiverChannels
        Get
            Return iaChannels(index)
        End Get
        Set(ByVal value As Integer)
            iaChannels(index) = value
        End Set
    End Property
    ''' <summary>
    ''' The Boolean switches start False and the two ports start at 0 unless a test sets them.
    ''' </summary>
    Public Property ForceChannelChange As Boolean Implements ITTResponseSourceSettings.ForceChannelChange
    Public Property AllowMessaging As Boolean Implements ITTResponseSourceSettings.AllowMessaging
    Public Property EnableRemotePoll As Boolean Implements ITTResponseSourceSettings.EnableRemotePoll
    Public Property EnableRemotePollMonitor As Boolean Implements ITTResponseSourceSettings.EnableRemotePollMonitor
    Public Property RemotePollPort As Integer Implements ITTResponseSourceSettings.RemotePollPort
    Public Property RemotePollMonitorPort As Integer Implements ITTResponseSourceSettings.RemotePollMonitorPort
    ''' <summary>
    ''' The RWW strings and Agreement start as empty strings, not Nothing.
    ''' </summary>
    Public Property RWWUsername As String = "" Implements ITTResponseSourceSettings.RWWUsername
    Public Property RWWPassword As String = "" Implements ITTResponseSourceSettings.RWWPassword
    Public Property RWWURL As String = "" Implements ITTResponseSourceSettings.RWWURL
    Public Property RWWSessionID As String = "" Implements ITTResponseSourceSettings.RWWSessionID
    Public Property Agreement As String = "" Implements ITTResponseSourceSettings.Agreement
    ''' <summary>
    ''' GuestAccounts is left at the enum's default value.
    ''' </summary>
    Public Property GuestAccounts As ITTResponseSourceSettings.GuestAccountType Implements ITTResponseSourceSettings.GuestAccounts
End Class
