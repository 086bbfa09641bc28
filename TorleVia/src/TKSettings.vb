' Stores test-session settings as plain read-write properties, with no validation and no links
' between them. Hours, Minutes, TimeLimit and EndTime are separate fields, so setting one never
' updates the others; keeping them consistent is up to callers.
Imports Lorvonia.TTSessionLibrary

Public Class TKSettings

#Region "Private Member Variables"
    Private _UserIDLogin As Integer
    Private _TimeLimit As Integer
    Private _Hours As Integer
    Private _Minutes As Integer
    ''' <summary>
    ''' Holds DateTime.MinValue until it is assigned.
    ''' </summary>
    Private _EndTime As DateTime
    Private _CompletedTestMessage As Integer
    ''' <summary>
    ''' Starts as Nothing, while the numeric and Boolean fields start at 0 or False, so readers must
    ''' handle a null string.
    ''' </summary>
    Private _CustomMessage As String
    Private _PromptBeforeDisplaying As Boolean
    Private _AllowParticipantMessaging As Boolean
#End Region

#Region "Properties"
    ''' <summary>
    ''' Each property passes straight through to its backing field; a setter stores any value,
    ''' including negative numbers.
    ''' </summary>
    Public Property UserIDLogin As Integer
        Get
            Return _UserIDLogin
        End Get
        Set(value As Integer)
            _UserIDLogin = value
        End Set
    End Property

    Public Property TimeLimit As Integer
        Get
            Return _TimeLimit
        End Get
        Set(value As Integer)
            _TimeLimit = value
        End Set
    End Property

    Public Property Hours As Integer
        Get
            Return _Hours
        End Get
        Set(value As Integer)
            _Hours = value
        End Set
    End Property

    Public Property Minutes As Integer
        Get
            Return _Minutes
        End Get
        Set(value As Integer)
            _Minutes = value
        End Set
    End Property

    Public Property EndTime As DateTime
        Get
            Return _EndTime
        End Get
        Set(value As DateTime)
            _EndTime = value
        End Set
    End Property

    Public Property CompletedTestMessage As Integer
        Get
            Return _CompletedTestMessage
        End Get
        Set(value As Integer)
            _CompletedTestMessage = value
        End Set
    End Property

    Public Property CustomMessage As String
        Get
            Return _CustomMessage
        End Get
        Set(value As String)
            _CustomMessage = value
        End Set
    End Property
    Public Property PromptBeforeDisplaying As Boolean
        Get
            Return _PromptBeforeDisplaying
        End Get
        Set(value As Boolean)
            _PromptBeforeDisplaying = value
        End Set
    End Property
    Public Property AllowParticipantMessaging As Boolean
        Get
            Return _AllowParticipantMessaging
        End Get
        Set(value As Boolean)
            _AllowParticipantMessaging = value
        End Set
    End Property

#End Region

End Class
