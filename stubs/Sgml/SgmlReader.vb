' Replacement for the SgmlReader library (Sgml.SgmlReader): an XmlReader over HTML text. HtmlAgilityPack parses the
' HTML (closing what is left open, quoting attributes) and writes it as XML, which an ordinary XmlReader then reads.
' Only the members that 009 (frmImport.GenerateXHTML) calls: DocType, WhitespaceHandling, CaseFolding, InputStream.
Imports System.IO
Imports System.Xml

Public Enum CaseFolding
    None
    ToUpper
    ToLower
End Enum

Public Class SgmlReader
    Inherits XmlReader

    Private oInner As XmlReader

    Public Property DocType As String = "HTML"
    Public Property WhitespaceHandling As WhitespaceHandling = WhitespaceHandling.All
    Public Property CaseFolding As CaseFolding = CaseFolding.None
    Public Property InputStream As TextReader

    ''' <summary>The HTML, parsed on the first read, as an XML reader.</summary>
    Private ReadOnly Property R As XmlReader
        Get
            If oInner Is Nothing Then
                Dim oDoc As New HtmlAgilityPack.HtmlDocument With {.OptionOutputAsXml = True, .OptionOutputOriginalCase = (CaseFolding = CaseFolding.None)}
                oDoc.Load(InputStream)
                Dim sXml As String
                Using oWriter As New StringWriter
                    oDoc.Save(oWriter)
                    sXml = oWriter.ToString()
                End Using
                ' An HTML document's root is html: a fragment gets that element around it, as the HTML DTD implies.
                If String.Equals(DocType, "HTML", StringComparison.OrdinalIgnoreCase) Then
                    Dim oXml As New XmlDocument
                    oXml.LoadXml(sXml)
                    If Not String.Equals(oXml.DocumentElement.LocalName, "html", StringComparison.OrdinalIgnoreCase) Then
                        Dim oRoot As XmlElement = oXml.CreateElement("html")
                        oRoot.AppendChild(oXml.ReplaceChild(oRoot, oXml.DocumentElement))
                        sXml = oXml.OuterXml
                    End If
                End If
                If CaseFolding = CaseFolding.ToUpper Then sXml = Text.RegularExpressions.Regex.Replace(sXml, "</?[\w:]+", Function(m) m.Value.ToUpperInvariant())
                Dim oSettings As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing,
                    .IgnoreWhitespace = (WhitespaceHandling = WhitespaceHandling.None)}
                oInner = XmlReader.Create(New StringReader(sXml), oSettings)
            End If
            Return oInner
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeCount As Integer
        Get
            Return R.AttributeCount
        End Get
    End Property
    Public Overrides ReadOnly Property BaseURI As String
        Get
            Return R.BaseURI
        End Get
    End Property
    Public Overrides ReadOnly Property Depth As Integer
        Get
            Return R.Depth
        End Get
    End Property
    Public Overrides ReadOnly Property EOF As Boolean
        Get
            Return R.EOF
        End Get
    End Property
    Public Overrides ReadOnly Property IsEmptyElement As Boolean
        Get
            Return R.IsEmptyElement
        End Get
    End Property
    Public Overrides ReadOnly Property LocalName As String
        Get
            Return R.LocalName
        End Get
    End Property
    Public Overrides ReadOnly Property NamespaceURI As String
        Get
            Return R.NamespaceURI
        End Get
    End Property
    Public Overrides ReadOnly Property NameTable As XmlNameTable
        Get
            Return R.NameTable
        End Get
    End Property
    Public Overrides ReadOnly Property NodeType As XmlNodeType
        Get
            Return R.NodeType
        End Get
    End Property
    Public Overrides ReadOnly Property Prefix As String
        Get
            Return R.Prefix
        End Get
    End Property
    Public Overrides ReadOnly Property ReadState As ReadState
        Get
            Return If(oInner Is Nothing, ReadState.Initial, oInner.ReadState)
        End Get
    End Property
    Public Overrides ReadOnly Property Value As String
        Get
            Return R.Value
        End Get
    End Property
    Public Overrides Function GetAttribute(ByVal i As Integer) As String
        Return R.GetAttribute(i)
    End Function
    Public Overrides Function GetAttribute(ByVal name As String) As String
        Return R.GetAttribute(name)
    End Function
    Public Overrides Function GetAttribute(ByVal name As String, ByVal namespaceURI As String) As String
        Return R.GetAttribute(name, namespaceURI)
    End Function
    Public Overrides Function LookupNamespace(ByVal prefix As String) As String
        Return R.LookupNamespace(prefix)
    End Function
    Public Overrides Function MoveToAttribute(ByVal name As String) As Boolean
        Return R.MoveToAttribute(name)
    End Function
    Public Overrides Function MoveToAttribute(ByVal name As String, ByVal ns As String) As Boolean
        Return R.MoveToAttribute(name, ns)
    End Function
    Public Overrides Function MoveToElement() As Boolean
        Return R.MoveToElement()
    End Function
    Public Overrides Function MoveToFirstAttribute() As Boolean
        Return R.MoveToFirstAttribute()
    End Function
    Public Overrides Function MoveToNextAttribute() As Boolean
        Return R.MoveToNextAttribute()
    End Function
    Public Overrides Function Read() As Boolean
        Return R.Read()
    End Function
    Public Overrides Function ReadAttributeValue() As Boolean
        Return R.ReadAttributeValue()
    End Function
    Public Overrides Sub ResolveEntity()
        R.ResolveEntity()
    End Sub
End Class
