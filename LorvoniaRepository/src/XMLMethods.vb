#Region "Imports"
Imports System.Xml
#End Region
Module XMLMethods


    ''' <summary>
    ''' Both functions return their input unchanged. XmlWriter and XmlReader already escape and
    ''' unescape element text.
    ''' </summary>
    Function XMLEscape(sXML As String) As String

        Return sXML

    End Function

    Function XMLUnEscape(sInputString As String) As String

        Return sInputString

    End Function
    ''' <summary>
    ''' Guid.Empty gives "". Otherwise the result is 32 uppercase hex digits with no hyphens.
    ''' </summary>
    Friend Function ShowGUID(ByVal oGUID As Guid) As String

        If oGUID = Guid.Empty Then Return ""

        Return oGUID.ToString.Replace("-", "").ToUpper

    End Function

    Sub EatWhiteSpace(ByVal srData As XmlReader)

        While srData.NodeType = XmlNodeType.Whitespace
            srData.Read()
        End While

    End Sub

    ''' <summary>
    ''' Every branch but None moves the reader forward at least one node, so parse loops that call
    ''' this on unknown input keep advancing. None means no node to read and throws.
    ''' </summary>
    Public Sub DestroyUnknownNode(ByVal srdata As XmlReader)

        If srdata.NodeType = XmlNodeType.Element Then
            srdata.ReadOuterXml()
        ElseIf srdata.NodeType = XmlNodeType.Whitespace Then
            srdata.Read()
        ElseIf srdata.NodeType = XmlNodeType.Attribute Then
            '  this is because the outer xml leaves the element positioned on the value,
            '  so an Eatwhitespace, or a Not-an-Element read winds up in an attribute
            srdata.Read()
        ElseIf srdata.NodeType = XmlNodeType.EndElement Then
            '  this is because the outer xml leaves the element positioned on the value,
            '  so an Eatwhitespace, or a Not-an-Element read winds up in an attribute
            srdata.Read()
        ElseIf srdata.NodeType = XmlNodeType.None Then
            Throw New Exception("XML Parsing Error")
        Else
            srdata.Read()  '  Shouldn't get this far, but move past the end element...
        End If

    End Sub

    Public Function ReadXMLString(ByVal srData As XmlReader) As String

        Try
            Return srData.ReadElementContentAsString
        Catch ex As Exception
            DestroyUnknownNode(srData)
            ' On a failed read the node is skipped and the 0 converts to the string "0".
            Return 0
        End Try


    End Function

    Public Function ReadXMLInteger(ByVal srData As XmlReader) As Integer

        Try
            Return srData.ReadElementContentAsInt
        Catch ex As Exception
            DestroyUnknownNode(srData)
            Return 0
        End Try

    End Function

    Public Function ReadXMLDouble(ByVal srData As XmlReader) As Double

        Try
            Return srData.ReadElementContentAsDouble
        Catch ex As Exception
            DestroyUnknownNode(srData)
            Return 0
        End Try

    End Function

    Public Function ReadXMLBoolean(ByVal srData As XmlReader) As Boolean

        Try
            ' CBool accepts "True"/"False" in any case and numeric text. Anything else skips the
            ' node and yields False.
            Return CBool(srData.ReadElementContentAsString)
        Catch ex As Exception
            DestroyUnknownNode(srData)
            Return 0
        End Try


    End Function

    Public Function ReadXMLDate(ByVal srData As XmlReader) As Date

        Try

            Dim sDate As String = XMLUnEscape(ReadXMLString(srData))

            Return CDate(sDate)

        Catch ex As Exception

            ' Text that cannot be parsed yields the current time instead of throwing.
            Return Now

        End Try

    End Function

    Public Sub WriteAttribute(ByVal xWriter As XmlWriter, ByVal sName As String, ByVal sValue As String)

        xWriter.WriteAttributeString(sName, sValue)

    End Sub

    Public Sub SimpleNode(ByRef xWriter As XmlWriter, ByVal sName As String, ByVal sValue As String)

        ' Nothing or "" writes an empty element, so the tag is still present.
        If sValue Is Nothing OrElse sValue = "" Then
            xWriter.WriteStartElement(sName)
            xWriter.WriteEndElement()
        Else
            xWriter.WriteElementString(sName, sValue)
        End If

    End Sub
    Public Sub ConditionalNode(ByRef xWriter As XmlWriter, ByVal sName As String, ByVal sValue As String)

        If sValue Is Nothing OrElse sValue = "" Then Return

        SimpleNode(xWriter, sName, sValue)

    End Sub

    Public Sub ConditionalNode(ByRef xWriter As XmlWriter, ByVal sName As String, ByVal bValue As Boolean)

        If Not bValue Then Return

        ' Writes only when true, as the text "True", which ReadXMLBoolean reads back.
        SimpleNode(xWriter, sName, True)

    End Sub

    Public Function WriteXMLDate(ByVal oDate As DateTime) As String

        ' Uses a 12-hour clock with the culture's date separator and AM/PM designator. For
        ' example, 14:05:09 is written as "02:05:09 PM" under en-US.
        Return oDate.ToString("M/d/yyyy hh:mm:ss tt")


    End Function

End Module
