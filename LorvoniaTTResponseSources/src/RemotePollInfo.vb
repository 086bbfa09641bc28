''' <summary>
''' Holds the details of one remote polling source as read/write properties over private fields,
''' with no validation, so whatever a caller assigns is returned unchanged.
''' </summary>
Public Class RemotePollInfo
    Private _ID As String
    Private _LocationName As String
    Private _IP As String
    Private _SignalStrength As Integer
    Private _ResponseCount As Integer
    ''' <summary>
    ''' Starts as True, so a new instance reports connected until a caller sets Connected to False.
    ''' </summary>
    Private _Connected As Boolean = True
    ''' <summary>
    ''' Until assigned, this holds the default Date value rather than a real poll time.
    ''' </summary>
    Private _Time As Date
    ''' <summary>
    ''' Until assigned, this holds 0, which matches no ConnectionType member because the enum starts
    ''' at 1.
    ''' </summary>
    Private _ConnectType As ConnectionType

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

    Public Property Time() As Date
        Get
            Return _Time
        End Get
        Set(ByVal value As Date)
            _Time = value
        End Set
    End Property

    ''' <summary>
    ''' Members have explicit values starting at 1, so the default 0 is left unnamed; renumbering
    ''' them changes the values that ConnectType holds.
    ''' </summary>
    Enum ConnectionType
        ResponseWare = 1
        IP = 2
    End Enum
End Class
