' Looks up display text by key and falls back to the key itself, then fills up to three
' placeholders; an omitted parameter erases its placeholder.
Namespace LMS.Common
Public Class Messages
    Public Shared Function getMessage(key As String, Optional param1 As String = Nothing, Optional param2 As String = Nothing, Optional param3 As String = Nothing) As String
        Dim message As String = Language.DISPLAYTEXT(key)
        If (message Is Nothing) Then
            Return key
        End If
        message = message.Replace("{1}", param1).Replace("{2}", param2).Replace("{3}", param3)
        Return message
    End Function
End Class
End Namespace
