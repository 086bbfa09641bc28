Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Interaction
Imports System.Text
Module Common
    Public Const TPAWNAME As String = "CHANGE THIS"
    'Replace Special Characters Commmands
    'If the character is not a control Character, then add it to the new string, otherwise add a string.
    'Only do this if special chars are not to be supported
    Function ReplaceSpecialChars(ByVal SpecialCharString As String) As String
        Dim i As Integer
        Dim MyStringBuilder As New StringBuilder
        For i = 0 To SpecialCharString.Length - 1
            If (Char.IsControl(SpecialCharString(i)) = False) Then
                MyStringBuilder.Append(SpecialCharString(i).ToString())
            Else
                ' One space per control character keeps the result's length equal to the input's.
                MyStringBuilder.Append(" ")
            End If
        Next
        Return MyStringBuilder.ToString()
    End Function
    Sub TPMessageBox(ByVal sMessage As String, ByVal sTitle As String)
        MsgBox(sMessage, , sTitle)
    End Sub
    Function TrimAnswerValZeros(ByVal AnswerVal As String) As String
        ' The string is converted to a number here, so "0.00" returns "0" and non-numeric text
        ' throws.
        If AnswerVal = 0 Then
            Return "0"
        Else
            ' Going through Double drops trailing zeros, e.g. "2.500" becomes "2.5".
            Return CDbl(AnswerVal).ToString()
        End If
    End Function
End Module
