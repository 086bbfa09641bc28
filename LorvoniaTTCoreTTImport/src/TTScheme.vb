Imports System.Xml

''' <summary>
''' This class contains the base information for Imports, Exports, and Hardcoding. This class should be extended to support using this paradigm of import/export. This class is used to interface with other applications to generate these schemes.
''' </summary>
Public MustInherit Class TTBaseScheme

    ''' <summary>
    ''' 0 is not a member; each subclass constructor sets m_Type.
    ''' </summary>
    Enum eSchemeType
        [Import] = 1
        Export = 2
    End Enum

    '/ <constant></ constant>
    '/ <summary>Delineator.</summary>
    Protected m_Delimiter As String
    '/ <constant></ constant>
    '/ <summary>Qualifier.</summary>
    Protected m_Qualifier As String
    '/ <constant></ constant>
    '/ <summary>Extension.</summary>
    Protected m_Extension As String
    '/ <constant></ constant>
    '/ <summary>Column Info.</summary>
    Protected m_Columns As List(Of TTSchemeColumn) = New List(Of TTSchemeColumn)
    '/ <constant></ constant>
    '/ <summary>Import or export.</summary>
    Protected m_Type As eSchemeType
    '/ <constant></ constant>
    '/ <summary>Scheme name - used when saving scheme into database.</summary>
    Protected m_Name As String
    '/ <constant></ constant>
    '/ <summary>Scheme unique id.</summary>
    Protected m_Id As String
    '/ <constant></ constant>
    '/ <summary>Whether scheme is hardcoded or not.</summary>
    Protected m_Hardcoded As Boolean = False
    '/ <constant></ constant>
    '/ <summary>Version.</summary>
    Protected m_Version As Double = -1

    ''' <summary>
    ''' Placeholders in scheme XML for a space or tab delimiter or qualifier, because
    ''' whitespace-only element text can be dropped when a document is loaded without
    ''' PreserveWhitespace.
    ''' </summary>
    Protected Const kSpace As String = "[TTSpace]"
    Protected Const kTab As String = "[TTTab]"
    Public Const kIndex As String = "[TTIndex]"
    Public Const kQuestionText As String = "[TTQuestionText]"

    '/ <constant></ constant>
    '/ <summary>Scheme Node.</summary>
    Protected Const kScheme As String = "scheme"
    '/ <constant></ constant>
    '/ <summary>Scheme version.</summary>
    Protected Const kSchemeVersion As String = "ttxmlversion"
    '/ <constant></ constant>
    '/ <summary>Designates whether data (import or export) is Included (used currently only for exports).</summary>
    Protected Const kIsIncluded As String = "isincluded"
    '/ <constant></ constant>
    '/ <summary>Scheme unique Id.</summary>
    Protected Const kGuid As String = "guid"
    '/ <constant></ constant>
    '/ <summary>Scheme delimiter.</summary>
    Protected Const kDelimiter As String = "delimiter"
    '/ <constant></ constant>
    '/ <summary>Scheme qualifier.</summary>
    Protected Const kQualifier As String = "qualifier"
    '/ <constant></ constant>
    '/ <summary>Scheme extension.</summary>
    Protected Const kExtension As String = "extension"
    '/ <constant></ constant>
    '/ <summary>Number of columns.</summary>
    Protected Const kColumns As String = "columns"
    '/ <constant></ constant>
    '/ <summary>Columns tag.</summary>
    Protected Const kColumn As String = "column"
    '/ <constant></ constant>
    '/ <summary>Column type.</summary>
    Protected Const kType As String = "type"
    '/ <constant></ constant>
    '/ <summary>Column value.</summary>
    Protected Const kValue As String = "value"
    '/ <constant></ constant>
    '/ <summary>Hardcoded attribute for schemes.</summary>
    Protected Const kHardcoded As String = "hardcoded"
    '/ <constant></ constant>
    '/ <summary>Trim string to be removed from beginning of TT Session object value: MC Question, MR Question, Survey question, or Hot Spot question.</summary>
    Protected Const ktrimString As String = "trimstring"
    '/ <constant></ constant>
    '/ <summary>Whether to trim the trim string from beginning or end, or not do trimming at all.</summary>
    Protected Const kTrimLocation As String = "trimlocation"

    '/ <summary>Default constructor</summary>
    '/ <remarks>Constructor.</remarks>
    Public Sub New()

    End Sub

    Public Property Delimiter() As String
        Get
            Return m_Delimiter
        End Get
        Set(ByVal value As String)
            m_Delimiter = value
        End Set
    End Property

    Public Property Qualifier() As String
        Get
            Return m_Qualifier
        End Get
        Set(ByVal value As String)
            m_Qualifier = value
        End Set
    End Property

    Public Property Extension() As String
        Get
            Return m_Extension
        End Get
        Set(ByVal value As String)
            m_Extension = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the internal list without a copy; add entries through AddColumn.
    ''' </summary>
    Public ReadOnly Property Columns() As IEnumerable(Of TTSchemeColumn)
        Get
            Return m_Columns
        End Get
    End Property

    ''' <summary>
    ''' An index outside the list throws ArgumentOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property Columns(ByVal index As Integer) As TTSchemeColumn
        Get
            Return m_Columns(index)
        End Get
    End Property

    Public Property Name() As String
        Get
            ' Never returns Nothing, so toString gives "" for an unnamed scheme.
            If IsNothing(m_Name) = False Then
                Return m_Name
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public Property Id() As String
        Get
            Return m_Id
        End Get
        Set(ByVal value As String)
            m_Id = value
        End Set
    End Property

    Public Property Hardcoded() As Boolean
        Get
            Return m_Hardcoded
        End Get
        Set(ByVal value As Boolean)
            m_Hardcoded = value
        End Set
    End Property

    ''' <summary>
    ''' Stays -1 when the scheme has no ttxmlversion attribute or it does not parse.
    ''' </summary>
    Public Property Version() As Double
        Get
            Return m_Version
        End Get
        Set(ByVal value As Double)
            m_Version = value
        End Set
    End Property

    '/ <summary>
    '/ Populates the scheme from the scheme node of the xml document.
    '/ </summary>
    '/ <param name='xmlDoc'>Document holding the scheme node.</param>
    Public Overridable Function LoadFromXml(ByVal xmlDoc As XmlDocument) As Boolean

        Dim oSchemesNode As XmlNode

        ' The path is relative to the document, so "scheme" must be the root element. Returns
        ' False when it is absent.
        oSchemesNode = xmlDoc.SelectSingleNode(kScheme)

        If IsNothing(oSchemesNode) Then

            Return False
        End If

        ' Read before delegating so the subclass loader already sees the version.
        GetSchemeVersion(oSchemesNode)

        ' Fields are not cleared first: loading twice into one instance appends the columns again.
        Return LoadFromXml(oSchemesNode)
    End Function

    '/ <summary>
    '/ Get the version of the scheme.
    '/ </summary>
    '/ <param name='schemeNode'>Scheme node</param>
    Private Sub GetSchemeVersion(ByVal schemeNode As XmlNode)

        Dim schemeVersionAttr As XmlAttribute

        ' The attribute name match is case-sensitive, unlike the element names in the loaders.
        schemeVersionAttr = schemeNode.Attributes(kSchemeVersion)
        If IsNothing(schemeVersionAttr) Then Exit Sub
        Try
            ' Converts with the current culture; a value that fails to parse is ignored and leaves
            ' the previous version.
            m_Version = CType(schemeVersionAttr.Value, Double)
        Catch ex As Exception

        End Try
    End Sub

    '/ <summary>
    '/ Parses the DisplayColumns/Column xmlnodes, returning a list of TTSchemeColumn objects
    '/ </summary>
    '/ <param name='node'>DisplayColumns node</param>
    '/ <returns>list of TTSchemeColumn objects</returns>
    '/ <remarks>Returns list of TTSchemeColumn objects.</remarks>
    Protected Function ParseColumns(ByVal node As XmlNode) As List(Of TTSchemeColumn)
        Dim column As TTSchemeColumn
        Dim cols As New List(Of TTSchemeColumn)
        Dim colNode As System.Xml.XmlNode
        Dim colAttr As System.Xml.XmlAttribute
        column = Nothing
        ' Only children named "column", in any case, become columns; other children are skipped
        ' and document order is kept.
        For Each colNode In node.ChildNodes
            If colNode.Name.ToLower = kColumn Then
                column = New TTSchemeColumn
                For Each colAttr In colNode.Attributes
                    ' Compared in lowercase, so the k constants must stay lowercase. Unknown
                    ' attributes are ignored and missing ones leave the column defaults.
                    Select Case colAttr.Name.ToLower
                        Case kType
                            ' The text must be numeric; other text throws, and the loaders catch
                            ' it and return False.
                            column.Type = CType(colAttr.Value, TTSchemeColumn.eColumnType)
                        Case kValue
                            column.Value = colAttr.Value
                        Case ktrimString
                            column.TrimString = colAttr.Value
                        Case kTrimLocation
                            column.TrimLocation = CType(colAttr.Value, TTSchemeColumn.eTrimType)
                    End Select
                Next
                cols.Add(column)
            End If
        Next
        Return cols
    End Function

    ''' <summary>
    ''' Appends after any columns loaded from XML and returns the column so the caller can set its
    ''' other properties.
    ''' </summary>
    Public Function AddColumn(ByVal type As TTSchemeColumn.eColumnType, ByVal value As String) As TTSchemeColumn

        Dim column As New TTSchemeColumn
        column.Type = type
        column.Value = value
        Me.m_Columns.Add(column)
        Return column
    End Function

    Protected MustOverride Function LoadFromXml(ByVal firstChild As XmlNode) As Boolean

    Public Overrides Function toString() As String

        Return Me.Name
    End Function



End Class
''' <summary>
''' This class is used to interface with other applications to generate Export schemes.
''' </summary>
Public Class TTExportScheme

    Inherits TTBaseScheme

    Private m_AllExportFieldsRequired As Boolean = False
    Private m_ActiveParticipantsOnly As Boolean = False
    Private m_HeaderColumns As List(Of TTSchemeColumn) = New List(Of TTSchemeColumn)
    Private m_IsQualifierOptional As Boolean = False

    Private Const kExport As String = "export"
    Private Const kAllExportFieldsRequired As String = "allexportfieldsrequired"
    Private Const kActiveParticipantsOnly As String = "activeparticipantsonly"
    Private Const kHeaderColumns As String = "headercolumns"
    Private Const kIsQualifierOptional As String = "isoptional"
    ''' <summary>
    ''' Kept in the dashless uppercase form that ShowGUID produces, so compare it against that form.
    ''' </summary>
    Public Const kDatawiseExportSchemeId As String = "C9677E09AD72445497B62C96451B33FC"

    Public Sub New()

        MyBase.New()
        m_Type = eSchemeType.Export
    End Sub

    Public Property AllExportFieldsRequired() As Boolean
        Get
            Return m_AllExportFieldsRequired
        End Get
        Set(ByVal value As Boolean)
            m_AllExportFieldsRequired = value
        End Set
    End Property

    Public Property ActiveParticipantsOnly() As Boolean
        Get
            Return m_ActiveParticipantsOnly
        End Get
        Set(ByVal value As Boolean)
            m_ActiveParticipantsOnly = value
        End Set
    End Property

    Public ReadOnly Property HeaderColumns() As IEnumerable(Of TTSchemeColumn)
        Get
            Return m_HeaderColumns
        End Get
    End Property

    Public ReadOnly Property HeaderColumns(ByVal index As Integer) As TTSchemeColumn
        Get
            Return m_HeaderColumns(index)
        End Get
    End Property

    Public Property IsQualifierOptional() As Boolean
        Get
            Return m_IsQualifierOptional
        End Get
        Set(ByVal value As Boolean)
            m_IsQualifierOptional = value
        End Set
    End Property

    Public Function AddHeaderColumn(ByVal type As TTSchemeColumn.eColumnType, ByVal value As String) As TTSchemeColumn

        Dim column As New TTSchemeColumn
        column.Type = type
        column.Value = value
        Me.m_HeaderColumns.Add(column)
        Return column
    End Function
    ''/ <summary>
    ''/ Populates the scheme with the export information.
    ''/ </summary>
    ''/ <param name='schemeNode'>Current scheme node.</param>
    Protected Overrides Function LoadFromXml(ByVal schemeNode As XmlNode) As Boolean

        Dim exportNode As XmlNode
        Dim attrExports As XmlAttribute
        Dim attrQualifierOptional As XmlAttribute
        Dim exportSubNode As XmlNode

        If IsNothing(schemeNode) Then

            Return False
        End If

        exportNode = schemeNode.SelectSingleNode(kExport)
        If IsNothing(exportNode) Then

            Return False
        End If

        attrExports = exportNode.Attributes(kIsIncluded)

        If IsNothing(attrExports) OrElse attrExports.Value.ToUpper <> "TRUE" Then

            Return False
        End If
        Try
            attrQualifierOptional = Nothing
            ' Element names match in any case. For a repeated element the last scalar value wins,
            ' while column lists accumulate.
            For Each exportSubNode In exportNode.ChildNodes
                Select Case exportSubNode.Name.ToLower
                    Case kGuid
                        m_Id = exportSubNode.InnerText
                    Case kAllExportFieldsRequired
                        ' Exact "true" in any case only; unlike ReadBoolean there is no trimming,
                        ' so " true " gives False.
                        m_AllExportFieldsRequired = exportSubNode.InnerText.ToUpper = "TRUE"
                    Case kActiveParticipantsOnly
                        m_ActiveParticipantsOnly = exportSubNode.InnerText.ToUpper = "TRUE"
                    Case kDelimiter
                        m_Delimiter = exportSubNode.InnerText.Replace(kSpace, " ").Replace(kTab, ControlChars.Tab)
                    Case kQualifier
                        m_Qualifier = exportSubNode.InnerText.Replace(kSpace, " ").Replace(kTab, ControlChars.Tab)
                        ' The optional flag is read only from the qualifier element; without the
                        ' attribute it is False.
                        attrQualifierOptional = exportSubNode.Attributes(kIsQualifierOptional)
                        m_IsQualifierOptional = Not IsNothing(attrQualifierOptional) AndAlso attrQualifierOptional.Value.ToUpper = "TRUE"
                    Case kExtension
                        m_Extension = exportSubNode.InnerText
                    Case kHeaderColumns
                        m_HeaderColumns.AddRange(ParseColumns(exportSubNode).ToArray)
                    Case kColumns
                        m_Columns.AddRange(ParseColumns(exportSubNode).ToArray)
                    Case kHardcoded
                        m_Hardcoded = Not IsNothing(exportSubNode.InnerText) AndAlso exportSubNode.InnerText.ToUpper = "TRUE"
                End Select
            Next
        Catch ex As Exception
            ' Values read before the failure stay set, so a False result can leave a partly loaded
            ' scheme.
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' True when any header or data column is of type QuestionResponses.
    ''' </summary>
    Public ReadOnly Property RequiresSession() As Boolean
        Get
            Dim col As TTSchemeColumn
            For Each col In m_HeaderColumns
                If col.Type = TTSchemeColumn.eColumnType.QuestionResponses Then
                    Return True
                End If
            Next

            For Each col In m_Columns
                If col.Type = TTSchemeColumn.eColumnType.QuestionResponses Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

End Class

''' <summary>
''' This class is used to interface with other applications to generate Import schemes.
''' </summary>
Public Class TTImportScheme
    Inherits TTBaseScheme

    Private m_NumHeaderLines As Integer = 0

    Private Const kImport As String = "import"
    Public Const kNumHeaderLines As String = "numheaderlines"

    Public Sub New()

        MyBase.New()
        m_Type = eSchemeType.Import
    End Sub

    '/ <constant></ constant>
    '/ <summary>Number of header lines to skip.</summary>
    Public Property NumHeaderLines() As Integer
        Get
            Return m_NumHeaderLines
        End Get
        Set(ByVal value As Integer)
            m_NumHeaderLines = value
        End Set
    End Property

    '/ <summary>
    '/ Populates the scheme with the import information.
    '/ </summary>
    '/ <param name='schemeNode'>Current scheme node.</param>
    Protected Overrides Function LoadFromXml(ByVal schemeNode As XmlNode) As Boolean

        Dim importNode As XmlNode
        Dim attrImports As XmlAttribute
        Dim importSubNode As XmlNode

        If IsNothing(schemeNode) Then

            Return False
        End If

        ' Returns False, leaving the fields untouched, unless an import element exists with
        ' isincluded equal to "true" in any case.
        importNode = schemeNode.SelectSingleNode(kImport)
        If IsNothing(importNode) Then

            Return False
        End If

        attrImports = importNode.Attributes(kIsIncluded)
        'If the import is marked as included, then get columns, delimiter, qualifier, etc. of the (import) data.
        If IsNothing(attrImports) OrElse attrImports.Value.ToUpper <> "TRUE" Then

            Return False
        End If
        Try
            For Each importSubNode In importNode.ChildNodes
                Select Case importSubNode.Name.ToLower
                    Case kGuid
                        Me.m_Id = importSubNode.InnerText
                    Case kNumHeaderLines
                        ' Non-numeric text throws here, which ends the loop and returns False with
                        ' earlier values already set.
                        Me.m_NumHeaderLines = CType(importSubNode.InnerText, Integer)
                    Case kDelimiter
                        Me.m_Delimiter = importSubNode.InnerText.Replace(kSpace, " ").Replace(kTab, ControlChars.Tab)
                    Case kQualifier
                        Me.m_Qualifier = importSubNode.InnerText.Replace(kSpace, " ").Replace(kTab, ControlChars.Tab)
                    Case kExtension
                        Me.m_Extension = importSubNode.InnerText
                    Case kColumns
                        Me.m_Columns.AddRange(ParseColumns(importSubNode).ToArray)
                    Case kHardcoded
                        Me.m_Hardcoded = Not IsNothing(importSubNode.InnerText) AndAlso importSubNode.InnerText.ToUpper = "TRUE"
                End Select
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


End Class
