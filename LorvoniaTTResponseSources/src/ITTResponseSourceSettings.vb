''' <summary>
''' These are settings that we expect to find in the hostign client.
''' There is a matching set in the application that we turn to for
''' providing values for these settings if somethign goes wrong. We monitor
''' It for changes and update our settins when it does.
''' </summary>
''' <remarks></remarks>
Public Interface ITTResponseSourceSettings

    ReadOnly Property ProductName() As String
    ReadOnly Property LanguageCode() As String
    ReadOnly Property ProxyInfo() As ProxyInfo

    ''' <summary>
    ''' Specifies the receiver channels. Note: These need to be set
    ''' because we cannot have the same receiver key in different devices.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Property ReceiverChannels(ByVal index As Integer) As Integer

    Property ForceChannelChange() As Boolean
    Property AllowMessaging() As Boolean

    ''Remote Poll
    Property EnableRemotePoll() As Boolean
    ''' <summary>
    ''' Enabling the poll and enabling its monitor are separate switches, each with its own port
    ''' below.
    ''' </summary>
    Property EnableRemotePollMonitor() As Boolean

    Property RemotePollPort() As Integer
    Property RemotePollMonitorPort() As Integer

    ''' <summary>
    ''' NoSelection is 0, the default of an unset enum, so a fresh GuestAccounts value means neither
    ''' choice was made.
    ''' </summary>
    Enum GuestAccountType
        NoSelection = 0
        AllowGuests = 1
        DontAllowGuests = 2
    End Enum

    ''' <summary>
    ''' These 4 are all about the RWW Host.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property RWWUsername As String
    Property RWWPassword As String
    Property RWWURL As String
    Property RWWSessionID As String

    Property Agreement As String

    Property GuestAccounts() As GuestAccountType
End Interface
