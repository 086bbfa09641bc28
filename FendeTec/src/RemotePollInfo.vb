' Holds descriptive and status data for one remote polling source, reachable either as a
' ResponseWare device or by IP. Each property is a plain get and set over its own private field,
' with no checks or side effects, so callers fill and read instances freely.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTNamedPipe.Messages

Public Class RemotePollInfo

    Dim _ID As String
    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property

    Dim _LocationName As String
    Public Property LocationName() As String
        Get
            Return _LocationName
        End Get
        Set(ByVal value As String)
            _LocationName = value
        End Set
    End Property

    Dim _IP As String
    Public Property IP() As String
        Get
            Return _IP
        End Get
        Set(ByVal value As String)
            _IP = value
        End Set
    End Property

    ''' <summary>
    ''' No range is enforced, so any integer the caller sets is kept as is.
    ''' </summary>
    Dim _SignalStrength As Integer
    Public Property SignalStrength() As Integer
        Get
            Return _SignalStrength
        End Get
        Set(ByVal value As Integer)
            _SignalStrength = value
        End Set
    End Property

    Dim _ResponseCount As Integer
    Public Property ResponseCount() As Integer
        Get
            Return _ResponseCount
        End Get
        Set(ByVal value As Integer)
            _ResponseCount = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as True, so a new instance counts as connected until a caller sets otherwise.
    ''' </summary>
    Dim _Connected As Boolean = True
    Public Property Connected() As Boolean
        Get
            Return _Connected
        End Get
        Set(ByVal value As Boolean)
            _Connected = value
        End Set
    End Property

    ''' <summary>
    ''' Left at the DateTime default until a caller sets it.
    ''' </summary>
    Dim _Time As DateTime
    Public Property Time() As DateTime
        Get
            Return _Time
        End Get
        Set(ByVal value As DateTime)
            _Time = value
        End Set
    End Property

    ''' <summary>
    ''' The members are numbered from 1, so the field below starts at 0, which matches neither
    ''' member until ConnectType is assigned.
    ''' </summary>
    Public Enum ConnectionType As Integer

        ResponseWare = 1
        IP = 2

    End Enum
    Dim _ConnectType As ConnectionType
    Public Property ConnectType() As ConnectionType
        Get
            Return _ConnectType
        End Get
        Set(ByVal value As ConnectionType)
            _ConnectType = value
        End Set
    End Property

End Class
