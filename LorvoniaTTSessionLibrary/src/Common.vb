Imports System.IO

Friend Module Common

    ''' <summary>
    ''' Header names of the standard participant fields, indexed by TTStandardHeaders; slot 0 is
    ''' Custom and never matches.
    ''' </summary>
    Private ReadOnly FieldName() As String = {"", "firstname", "lastname", "weight", "address1", "address2", "city", "stateprovince",
        "zippostalcode", "country", "phone", "mobile", "fax", "company", "title", "email", "department",
        "studentid", "initialpoints", "userdata", "deviceid"}

    ''' <summary>
    ''' Case-sensitive; Custom when the name is no standard field.
    ''' </summary>
    Public Function LookupFieldName(ByVal sField As String) As TTStandardHeaders
        For i As Integer = 1 To UBound(FieldName)
            If FieldName(i) = sField Then Return CType(i, TTStandardHeaders)
        Next
        Return TTStandardHeaders.Custom
    End Function

    ''' <summary>
    ''' Val reads the leading number with a dot decimal point whatever the culture, e.g. "12.5kg"
    ''' gives 12.5.
    ''' </summary>
    Public Function GetDouble(ByVal sValue As String) As Double
        Try
            Return Val(sValue)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Copies sSource to sDestDir &amp; sRelName, creating the folders of sRelName (such as
    ''' images\). An existing target is overwritten; a missing source is skipped.
    ''' </summary>
    Public Sub CopyFile(ByVal sSource As String, ByVal sDestDir As String, ByVal sRelName As String)
        If Not File.Exists(sSource) Then Return
        Dim sDest As String = sDestDir
        If Not (sDest.EndsWith("\") OrElse sDest.EndsWith("/")) Then sDest &= "\"
        sDest &= sRelName.TrimStart("\"c, "/"c)
        Dim iSlash As Integer = Math.Max(sDest.LastIndexOf("\"c), sDest.LastIndexOf("/"c))
        If iSlash > 0 Then Directory.CreateDirectory(sDest.Substring(0, iSlash))
        File.Copy(sSource, sDest, True)
    End Sub

End Module
