' Plain stand-in for the Desire2Learn sign-in library (D2L.Extensibility.AuthSdk) with the members 015 calls:
' an application context (app id and key) builds the sign-in URL of an LMS host and reads the user id and key
' that the LMS hands back in the callback URL (query parameters x_a and x_b).
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web

''' <summary>Scheme, host and port of an LMS.</summary>
Public Class HostSpec
    Public ReadOnly Property Scheme As String
    Public ReadOnly Property Host As String
    Public ReadOnly Property Port As Integer

    Public Sub New(scheme As String, host As String, port As Integer)
        Me.Scheme = scheme
        Me.Host = host
        Me.Port = port
    End Sub
End Class

''' <summary>The user id and key of a signed-in user.</summary>
Public Class UserContextProperties
    Public Property UserId As String
    Public Property UserKey As String
    Public Property Scheme As String
    Public Property HostName As String
    Public Property Port As Integer
End Class

Public Interface ID2LUserContext
    Function SaveUserContextProperties() As UserContextProperties
End Interface

Public Interface ID2LAppContext
    Function CreateUrlForAuthentication(authenticatingHost As HostSpec, landingUrl As Uri) As Uri
    Function CreateUserContext(authenticationCallbackUri As Uri, authenticatingHost As HostSpec) As ID2LUserContext
End Interface

Public Class D2LAppContextFactory
    Public Function Create(appId As String, appKey As String) As ID2LAppContext
        Return New AppContext(appId, appKey)
    End Function

    Private Class AppContext
        Implements ID2LAppContext
        Private ReadOnly m_AppId As String
        Private ReadOnly m_AppKey As String

        Public Sub New(appId As String, appKey As String)
            m_AppId = appId
            m_AppKey = appKey
        End Sub

        ''' <summary>https://host:port/d2l/auth/api/token?x_a=appId&amp;x_b=signature of the landing URL&amp;x_target=landing URL</summary>
        Public Function CreateUrlForAuthentication(authenticatingHost As HostSpec, landingUrl As Uri) As Uri Implements ID2LAppContext.CreateUrlForAuthentication
            Dim target As String = landingUrl.ToString()
            Dim sig As String
            Using h As New HMACSHA256(Encoding.UTF8.GetBytes(If(m_AppKey, "")))
                sig = Convert.ToBase64String(h.ComputeHash(Encoding.UTF8.GetBytes(target))).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
            End Using
            Dim b As New UriBuilder(authenticatingHost.Scheme, authenticatingHost.Host, authenticatingHost.Port, "/d2l/auth/api/token")
            b.Query = "x_a=" & Uri.EscapeDataString(m_AppId) & "&x_b=" & sig & "&x_target=" & Uri.EscapeDataString(target)
            Return b.Uri
        End Function

        ''' <summary>Nothing when the callback URL carries no user id and key.</summary>
        Public Function CreateUserContext(authenticationCallbackUri As Uri, authenticatingHost As HostSpec) As ID2LUserContext Implements ID2LAppContext.CreateUserContext
            Dim q = HttpUtility.ParseQueryString(authenticationCallbackUri.Query)
            If String.IsNullOrEmpty(q("x_a")) OrElse String.IsNullOrEmpty(q("x_b")) Then Return Nothing
            Return New UserContext(New UserContextProperties With {.UserId = q("x_a"), .UserKey = q("x_b"),
                .Scheme = authenticatingHost.Scheme, .HostName = authenticatingHost.Host, .Port = authenticatingHost.Port})
        End Function
    End Class

    Private Class UserContext
        Implements ID2LUserContext
        Private ReadOnly m_Props As UserContextProperties
        Public Sub New(props As UserContextProperties)
            m_Props = props
        End Sub
        Public Function SaveUserContextProperties() As UserContextProperties Implements ID2LUserContext.SaveUserContextProperties
            Return m_Props
        End Function
    End Class
End Class
