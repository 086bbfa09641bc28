''' <summary>
''' State the response grid shares: the settings object handed to frmResponseGrid, and the
''' string formatting of its resource texts.
''' </summary>
Module Common
    Public oSettings As iTTGridSettings

    ''' <summary>
    ''' Puts Param1 in place of "{1}" in a resource text, e.g. "Font Size: {1}" and 12 give
    ''' "Font Size: 12".
    ''' </summary>
    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String) As String
        Return Message.Replace("{1}", Param1)
    End Function
End Module
