' Holds proxy settings and round-trips them through one semicolon-separated string.
Option Explicit On
Option Strict On

Public Class ProxyInfo

    Public Sub New()
        UseProxy = False
        Autodetect = "True"
        Port = ""
        Address = ""
        Auth = ""
    End Sub

    Public Property UseProxy() As Boolean                ' True or False
    Public Property Autodetect() As String               ' use Autodetect?               
    Public Property Port() As String
    Public Property Address() As String
    Public Property Auth() As String

    ''' <summary>
    ''' Field order is UseProxy;Autodetect;Address;Port;Auth, which Load reads back by position, so
    ''' no value may contain a semicolon.
    ''' </summary>
    Public Function Save() As String

        Return UseProxy.ToString & ";" & Autodetect & ";" & Address & ";" & Port & ";" & Auth

    End Function

    Public Sub Load(ByVal sValue As String)

        ' Any failure is swallowed. For "True;False" the first two fields update, then sSplit(2)
        ' throws and the rest keep their old values.
        Try

            Dim sSplit() As String = Split(sValue, ";")

            _UseProxy = CBool(sSplit(0))
            _Autodetect = sSplit(1)
            _Address = sSplit(2)
            _Port = sSplit(3)
            _Auth = sSplit(4)

        Catch ex As Exception

        End Try

    End Sub

End Class
