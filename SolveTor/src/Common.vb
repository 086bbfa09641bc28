''' <summary>
''' Provides string helpers: one strips leading zeros from a value and upper-cases what is left, and
''' three overloads fill numbered placeholders into a message.
''' </summary>
Module Common

    Public Function LTrimZeros(ByVal CurString As String) As String
        If CurString Is Nothing Then
            Return Nothing
        End If
        ' An all-zero numeric string such as "000" is returned whole rather than emptied, so a
        ' zero value keeps its digits; strings with an exponent skip this case.
        If IsNumeric(CurString) AndAlso CurString.IndexOf("e", StringComparison.OrdinalIgnoreCase) = -1 AndAlso (Replace(CurString, "0", "") = "") Then
            Return CurString.ToUpper
        End If
        For Index As Integer = 0 To CurString.Length - 1
            If CurString.Substring(Index, 1) <> "0" Then
                Return CurString.Substring(Index).ToUpper
            End If
        Next
        ' Only an empty string gets here, because any other string returns above.
        Return ""
    End Function

    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String) As String
        Return Message.Replace("{1}", Param1)
    End Function

    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String, ByVal Param2 As String) As String
        Return Message.Replace("{1}", Param1).Replace("{2}", Param2)
    End Function

    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String, ByVal Param2 As String, ByVal Param3 As String) As String
        Return Message.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3)
    End Function

End Module
