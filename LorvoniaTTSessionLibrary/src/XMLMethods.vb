' Helpers for the XmlReader and XmlWriter code that loads and saves session data. The ReadXML
' functions expect the reader on a value element and leave it past that element. An empty element
' yields a default (empty string, 0, False or the current time), and content that fails to convert
' is skipped with DestroyUnknownNode. On the writing side, SimpleNode and ConditionalNode emit
' elements with illegal characters replaced.
Imports System.Xml
Imports System.Text

Module XMLMethods
    ''' <summary>
    ''' Both escape functions return their input unchanged; XmlWriter already escapes the text it
    ''' writes.
    ''' </summary>
    Public Function XMLEscape(ByVal sXML As String) As String
        Return sXML
    End Function

    Public Function XMLUnEscape(ByVal sInputString As String) As String
        Return sInputString
    End Function

    Public Sub EatWhiteSpace(ByVal srData As XmlReader)
        Do While srData.NodeType = XmlNodeType.Whitespace
            srData.Read()
        Loop
    End Sub

    ''' <summary>
    ''' Advances the reader by at least one node: an element is consumed together with its whole
    ''' subtree, and any other node by one Read. At None (reader not started or past the end) it
    ''' throws, which stops loops such as the skip loop in LoadWager from spinning forever.
    ''' </summary>
    Public Sub DestroyUnknownNode(ByVal srdata As XmlReader)
        If srdata.NodeType = XmlNodeType.Element Then
            srdata.ReadOuterXml()
        ElseIf srdata.NodeType = XmlNodeType.Whitespace Then
            srdata.Read()
        ElseIf srdata.NodeType = XmlNodeType.Attribute Then
            srdata.Read()
        ElseIf srdata.NodeType = XmlNodeType.EndElement Then
            srdata.Read()
        ElseIf srdata.NodeType = XmlNodeType.None Then
            Throw New Exception("XML Parsing Error")
        Else
            srdata.Read()
        End If
    End Sub

    Public Sub WriteAttribute(ByVal xWriter As XmlWriter, ByVal sName As String, ByVal sValue As String)
        xWriter.WriteAttributeString(sName, sValue)
    End Sub

    Public Function ReadXMLString(ByVal srData As XmlReader) As String
        Dim result As String
        If srData.IsEmptyElement Then
            srData.Read()
            Return ""
        End If

        Try
            result = srData.ReadElementContentAsString
        Catch ex As Exception
            DestroyUnknownNode(srData)
            result = CStr(0)
        End Try
        Return result
    End Function

    Public Function ReadXMLInteger(ByVal srData As XmlReader) As Integer
        Dim result As Integer
        If srData.IsEmptyElement Then
            srData.Read()
            Return 0
        End If

        Try
            result = srData.ReadElementContentAsInt
        Catch ex As Exception
            DestroyUnknownNode(srData)
            result = 0
        End Try
        Return result
    End Function

    Public Function ReadXMLDouble(ByVal srData As XmlReader) As Double
        Dim result As Double

        If srData.IsEmptyElement Then
            srData.Read()
            Return 0
        End If
        Try
            result = srData.ReadElementContentAsDouble
        Catch ex As Exception
            DestroyUnknownNode(srData)
            result = 0
        End Try
        Return result
    End Function

    Public Function ReadXMLBoolean(ByVal srData As XmlReader) As Boolean
        Dim result As Boolean

        If srData.IsEmptyElement Then
            srData.Read()
            Return False
        End If
        Try
            ' CBool accepts "True" and "False" in any case, as well as numeric strings (non-zero
            ' is True); anything else throws, and the node is skipped.
            result = CBool(srData.ReadElementContentAsString())
        Catch ex As Exception
            DestroyUnknownNode(srData)
            result = False
        End Try
        Return result
    End Function

    Public Function ReadXMLDate(ByVal srData As XmlReader) As Date
        Dim result As Date

        If srData.IsEmptyElement Then
            srData.Read()
            Return Now
        End If

        Try
            ' ReadXMLString has already moved past the element, so a parse failure here returns
            ' the current time without skipping anything. CDate parses with the current culture.
            Dim sDate As String = XMLMethods.XMLUnEscape(ReadXMLString(srData))
            result = CDate(sDate)

        Catch ex As Exception
            result = Now
        End Try
        Return result
    End Function

    Public Function RemoveIllegalXMLCharacters(ByVal Content As String) As String

        Dim iCode As Integer
        Dim sb As StringBuilder = New StringBuilder

        If (Content Is Nothing) OrElse (Content = String.Empty) Then Return String.Empty

        ' Each UTF-16 unit is checked against the XML 1.0 character ranges, and any other unit
        ' becomes "$"; for example "a" & ChrW(1) & "b" gives "a$b". A single Char never exceeds
        ' &HFFFF, so a character outside the Basic Multilingual Plane arrives as two surrogate
        ' halves, each outside the ranges, and turns into "$$".
        For i As Integer = 0 To Content.Length - 1
            iCode = AscW(Content(i))
            If (iCode = &H9) OrElse (iCode = &HA) OrElse (iCode = &HD) OrElse _
               ((iCode >= &H20) AndAlso (iCode <= &HD7FF)) OrElse _
               ((iCode >= &HE000) AndAlso (iCode <= &HFFFD)) OrElse _
               ((iCode >= &H10000) AndAlso (iCode <= &H10FFFF)) Then
                sb.Append(Content(i))
            Else
                sb.Append("$")
            End If
        Next
        Return sb.ToString()
    End Function

    Public Sub SimpleNode(ByRef xWriter As XmlWriter, ByVal sName As String, ByVal sValue As String)
        ' A null or empty value produces an empty element, which the ReadXML functions read back
        ' as their default, so an empty string round-trips as "".
        If (sValue Is Nothing) OrElse (sValue = "") Then
            xWriter.WriteStartElement(sName)
            xWriter.WriteEndElement()
        Else
            xWriter.WriteElementString(sName, RemoveIllegalXMLCharacters(sValue))
        End If
    End Sub

    Public Sub ConditionalNode(ByRef xWriter As XmlWriter, ByVal sName As String, ByVal sValue As String)
        If (Not (sValue Is Nothing)) AndAlso (Not sValue = "") Then
            SimpleNode(xWriter, sName, sValue)
        End If
    End Sub

    Public Sub ConditionalNode(ByRef xWriter As XmlWriter, ByVal sName As String, ByVal bValue As Boolean)
        If bValue Then
            ' CStr(True) is "True", which ReadXMLBoolean parses back; False writes no node at all.
            SimpleNode(xWriter, sName, CStr(True))
        End If
    End Sub

    Public Function WriteXMLDate(ByVal oDate As Date) As String
        ' hh and tt give a 12-hour clock with AM/PM, so 14:07:09 is written as 02:07:09 PM. The
        ' "/" separator and the AM/PM designator come from the current culture, as does the CDate
        ' parse in ReadXMLDate.
        Return oDate.ToString("M/d/yyyy hh:mm:ss tt")
    End Function

End Module
