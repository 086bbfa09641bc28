''' <summary>
''' RemotePollInfo holds what is known about one remote polling source: its ID, location name, IP,
''' signal strength, response count, connection state, a timestamp and the kind of connection. Each
''' property just reads or writes its backing field, with no checks or conversions.
''' </summary>
Public Class RemotePollInfo

    Private _ID As String
    Private _LocationName As String
    Private _IP As String
    Private _SignalStrength As Integer
    Private _ResponseCount As Integer
    ''' <summary>
    ''' A new instance counts as connected until Connected is set to False.
    ''' </summary>
    Private _Connected As Boolean = True
    ''' <summary>
    ''' Until Time is assigned, it holds DateTime.MinValue.
    ''' </summary>
    Private _Time As DateTime
    ''' <summary>
    ''' Until ConnectType is assigned, this field is 0, which matches neither enum member.
    ''' </summary>
    Private _ConnectType As ConnectionType

    ''' <summary>
    ''' The members start at 1, so the default 0 stays separate from both kinds of connection.
    ''' </summary>
    Public Enum ConnectionType
        ResponseWare = 1
        IP = 2
    End Enum

    Public Property ConnectType() As ConnectionType
        Get
            Return _ConnectType
        End Get
        Set(ByVal value As ConnectionType)
            _ConnectType = value
        End Set
    End Property

    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property

    Public Property LocationName() As String
        Get
            Return _LocationName
        End Get
        Set(ByVal value As String)
            _LocationName = value
        End Set
    End Property

    Public Property IP() As String
        Get
            Return _IP
        End Get
        Set(ByVal value As String)
            _IP = value
        End Set
    End Property

    Public Property SignalStrength() As Integer
        Get
            Return _SignalStrength
        End Get
        Set(ByVal value As Integer)
            _SignalStrength = value
        End Set
    End Property

    Public Property ResponseCount() As Integer
        Get
            Return _ResponseCount
        End Get
        Set(ByVal value As Integer)
            _ResponseCount = value
        End Set
    End Property

    Public Property Connected() As Boolean
        Get
            Return _Connected
        End Get
        Set(ByVal value As Boolean)
            _Connected = value
        End Set
    End Property

    Public Property Time() As DateTime
        Get
            Return _Time
        End Get
        Set(ByVal value As DateTime)
            _Time = value
        End Set
    End Property

End Class
