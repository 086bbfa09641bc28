' Shared helpers that map standard header enum values to field keys and display labels, plus
' lenient parsing of strings and XML attributes. FieldName and FieldText are parallel arrays
' indexed by the TTStandardHeaders value. Slot 0 is empty, and the lookups return it when nothing
' matches.
Imports System.Xml
Imports Lorvonia.TTSessionLibrary

Friend Module Common

    ''' <summary>
    ''' Positions must line up with FieldText and with the TTStandardHeaders values; inserting an
    ''' entry shifts every later mapping.
    ''' </summary>
    Public FieldName() As String = {"", "firstname", "lastname", "weight", "address1", "address2", "city", "stateprovince", _
        "zippostalcode", "country", "phone", "mobile", "fax", "company", "title", "email", "department", _
        "studentid", "initialpoints", "userdata", "deviceid", "id"}
    ''' <summary>
    ''' Labels can repeat: "Student ID" sits at indexes 17 and 21, so LookupFieldText for it returns
    ''' 17.
    ''' </summary>
    Public FieldText() As String = {"", "firstname", "lastname", "weight", "Address 1", "Address 2", "City", "State/Province", _
        "Zip/Postal Code", "Country", "Phone", "Mobile", "Fax", "Company", "Title", "Email", "Department", _
        "Student ID", "initialpoints", "userid", "Device ID", "Student ID"}

    Public Function ShowGUID(ByVal oGUID As Guid) As String

        Return oGUID.ToString().Replace("-", "").ToUpper()
    End Function

    Public Function LTrimZeros(ByVal CurString As String) As String

        If CurString Is Nothing Then
            Return Nothing
        End If

        ' An all-zero number such as "000" comes back unchanged instead of stripped to empty; the
        ' "e" test sends forms like "0e0" to the stripping loop, giving "E0".
        If IsNumeric(CurString) AndAlso CurString.IndexOf("e", StringComparison.OrdinalIgnoreCase) = -1 AndAlso Replace(CurString, "0", "") = "" Then
            Return CurString.ToUpper()
        End If

        ' Strips leading zeros and upper-cases the rest, e.g. "00a5" becomes "A5"; an empty string
        ' skips the loop and returns empty.
        For j As Integer = 0 To CurString.Length - 1

            If CurString.Substring(j, 1) <> "0" Then
                Return CurString.Substring(j).ToUpper()
            End If
        Next

        Return ""
    End Function

    Public Function GetFieldText(ByVal iField As TTStandardHeaders) As String

        ' An enum value outside the array bounds throws IndexOutOfRangeException.
        Return FieldText(CInt(iField))
    End Function

    Public Function GetFieldName(ByVal iField As TTStandardHeaders) As String

        Return FieldName(CInt(iField))
    End Function

    Public Function LookupFieldName(ByVal sField As String) As TTStandardHeaders

        ' Starts at 1 so empty slot 0 never matches; the comparison is case-sensitive.
        For i As Integer = 1 To UBound(FieldName)

            If FieldName(i) = sField Then

                Return CType(i, TTStandardHeaders)
            End If
        Next

        Return CType(0, TTStandardHeaders)
    End Function

    Public Function LookupFieldText(ByVal sField As String) As TTStandardHeaders

        For i As Integer = 1 To UBound(FieldText)

            If FieldText(i) = sField Then

                Return CType(i, TTStandardHeaders)
            End If
        Next

        Return CType(0, TTStandardHeaders)
    End Function

    Public Function GetAttrValue(ByVal oNode As XmlAttribute) As String

        If oNode Is Nothing Then

            Return Nothing
        End If

        Return oNode.Value
    End Function

    Public Function GetDouble(ByVal sValue As String) As Double

        Try

            ' Val reads only the leading numeric part, e.g. "12.5kg" gives 12.5 and "abc" gives 0.
            Return Val(sValue)
        Catch ex As Exception

            Return 0
        End Try
    End Function

    Public Function ReadBoolean(ByVal sValue As String) As Boolean

        If sValue Is Nothing Then

            Return False
        End If

        ' Only "true" in any letter case, after trimming, counts; "1" or "yes" give False.
        If UCase(sValue.Trim) = "TRUE" Then

            Return True
        End If

        Return False
    End Function
End Module
