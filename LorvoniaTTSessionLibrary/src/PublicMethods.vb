Imports System.Globalization
Imports System.Threading

''' <summary>
''' Helpers shared by the session library and the programs that use it.
''' </summary>
Public Module PublicMethods

    ''' <summary>
    ''' Numbers and dates in the files are written and read with CStr/CDate under this culture.
    ''' </summary>
    Private ReadOnly oFileCulture As CultureInfo = CultureInfo.GetCultureInfo("en-US")

    <ThreadStatic> Private iCultureDepth As Integer
    <ThreadStatic> Private oSavedCulture As CultureInfo

    ''' <summary>
    ''' 32 uppercase hex digits with no dashes. For display and file names, not for comparing.
    ''' </summary>
    Public Function ShowGUID(ByVal oGUID As Guid) As String
        Return oGUID.ToString().Replace("-", "").ToUpper()
    End Function

    ''' <summary>
    ''' Drops leading zeros and upper-cases the rest ("007ab" gives "7AB"). A string made only of
    ''' zeros, such as "000", is returned whole.
    ''' </summary>
    Public Function LTrimZeros(ByVal CurString As String) As String
        If CurString Is Nothing Then Return Nothing

        If IsNumeric(CurString) AndAlso CurString.IndexOf("e", StringComparison.OrdinalIgnoreCase) = -1 AndAlso Replace(CurString, "0", "") = "" Then
            Return CurString.ToUpper()
        End If

        For j As Integer = 0 To CurString.Length - 1
            If CurString.Substring(j, 1) <> "0" Then Return CurString.Substring(j).ToUpper()
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Switches the thread to the file culture until the matching RestoreCultureInfo. Calls nest:
    ''' only the outermost pair saves and restores the user's culture.
    ''' </summary>
    Public Sub SetCultureInfo()
        If iCultureDepth = 0 Then oSavedCulture = Thread.CurrentThread.CurrentCulture
        iCultureDepth += 1
        Thread.CurrentThread.CurrentCulture = oFileCulture
    End Sub

    Public Sub RestoreCultureInfo()
        If iCultureDepth = 0 Then Return
        iCultureDepth -= 1
        If iCultureDepth = 0 AndAlso oSavedCulture IsNot Nothing Then
            Thread.CurrentThread.CurrentCulture = oSavedCulture
            oSavedCulture = Nothing
        End If
    End Sub

End Module
