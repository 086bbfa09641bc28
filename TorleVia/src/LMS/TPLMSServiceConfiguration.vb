' Reads LMS integration descriptors from an XML resource embedded in the calling assembly and
' creates service adapters for them by reflection. The constructor loads the XML once into
' mConfig. The descriptors property parses it on first read into LMSDescriptor objects and returns
' that same list afterwards. getLMSService takes one of those descriptors, creates the adapter
' class named by its service attribute, and caches it by descriptor name so later calls return the
' same instance.
Imports System.IO
Imports System.Xml
Imports TorleVia.LMS.API
Imports TorleVia.LMS.Services

Namespace LMS
    Public Class TPLMSServiceConfiguration


        Private Const LMS_SERVICE_DESCRIPTORS_TAG As String = "//LMS_Descriptors"
        Private Const LMS_SERVICE_DESCRIPTOR_TAG As String = "//LMS_Descriptor"
        Private Const LMS_SERVICE_DESCRIPTOR_NAME_TAG As String = "Name"
        Private Const LMS_SERVICE_DESCRIPTOR_DESC_TAG As String = "Description"
        Private Const LMS_SERVICE_DESCRIPTOR_ID_TAG As String = "id"
        Private Const LMS_SERVICE_DESCRIPTOR_SERVICE_TAG As String = "service"
        Private Const LMS_SERVICE_DESCRIPTOR_VERSION_TAG As String = "Version"
        Private Const LMS_SERVICE_DESCRIPTOR_URL_TAG As String = "URL"
        Private Const LMS_SERVICE_DESCRIPTOR_URL_CHANGE_TAG As String = "@allowChange"
        Private Const LMS_SERVICE_DESCRIPTOR_LANG_TAG As String = "Language"
        Private Const LMS_SERVICE_DESCRIPTOR_EX_PREVIEW_TAG As String = "ShowExportPreview"

        ''' <summary>
        ''' Stays Nothing until descriptors is first read, then holds the one parsed list for the
        ''' life of this object.
        ''' </summary>
        Private mDescriptors As List(Of ILMSDescriptor)
        ''' <summary>
        ''' Adapter cache keyed by descriptor Name; only non-Nothing adapters are stored, so a
        ''' failed creation is tried again on the next call.
        ''' </summary>
        Private mServices As New Generic.Dictionary(Of String, LMSServiceAdapter)
        Private mConfig As XmlDocument

        Public ReadOnly Property descriptors() As List(Of ILMSDescriptor)
            Get

                If mDescriptors Is Nothing Then
                    mDescriptors = New List(Of ILMSDescriptor)

                    Dim list As XmlNodeList
                    Dim descriptorNode As XmlElement
                    Dim listNode As XmlElement
                    Dim descriptor As LMSDescriptor
                    Dim stitle As String
                    Dim sdesc As String
                    Dim sid As String
                    Dim sservice As String
                    Dim sversion As String
                    Dim surl As String
                    Dim canChangeURL As Boolean
                    Dim language As String
                    Dim expPreview As String

                    listNode = mConfig.SelectSingleNode(LMS_SERVICE_DESCRIPTORS_TAG)
                    ' Because the path begins with //, it matches every LMS_Descriptor element in
                    ' the document, not only those under listNode; listNode itself must exist or
                    ' this line throws.
                    list = listNode.SelectNodes(LMS_SERVICE_DESCRIPTOR_TAG)
                    For Each descriptorNode In list
                        ' Name, Description and Version children are required: if one is missing,
                        ' SelectSingleNode returns Nothing and reading InnerText throws. The id
                        ' and service attributes come back as empty strings when absent.
                        stitle = descriptorNode.SelectSingleNode(LMS_SERVICE_DESCRIPTOR_NAME_TAG).InnerText
                        sdesc = descriptorNode.SelectSingleNode(LMS_SERVICE_DESCRIPTOR_DESC_TAG).InnerText
                        sid = descriptorNode.GetAttribute(LMS_SERVICE_DESCRIPTOR_ID_TAG)
                        sservice = descriptorNode.GetAttribute(LMS_SERVICE_DESCRIPTOR_SERVICE_TAG)
                        sversion = descriptorNode.SelectSingleNode(LMS_SERVICE_DESCRIPTOR_VERSION_TAG).InnerText
                        ' URL changes are allowed by default; when the allowChange attribute is
                        ' present, only text exactly "true" keeps them allowed, so "True" or "yes"
                        ' turn them off.
                        canChangeURL = True
                        Dim urlNode As XmlElement = descriptorNode.SelectSingleNode(LMS_SERVICE_DESCRIPTOR_URL_TAG)
                        If urlNode IsNot Nothing Then
                            surl = urlNode.InnerText
                            Dim canChangeURLValueNode As XmlAttribute = urlNode.SelectSingleNode(LMS_SERVICE_DESCRIPTOR_URL_CHANGE_TAG)
                            If canChangeURLValueNode IsNot Nothing Then
                                canChangeURL = ("true" = canChangeURLValueNode.InnerText)
                            End If
                        Else
                            surl = Nothing
                        End If

                        Dim oLanguageNode = descriptorNode.SelectSingleNode(LMS_SERVICE_DESCRIPTOR_LANG_TAG)
                        If oLanguageNode IsNot Nothing Then
                            language = oLanguageNode.InnerText
                        Else
                            language = Nothing
                        End If

                        Dim oExportPreviewNode = descriptorNode.SelectSingleNode(LMS_SERVICE_DESCRIPTOR_EX_PREVIEW_TAG)
                        ' Preview is on when the element is absent; when present, only exact
                        ' lowercase "true" turns it on, so "false" or "TRUE" both give False.
                        If oExportPreviewNode IsNot Nothing Then
                            If "true".Equals(oExportPreviewNode.innerText) Then
                                expPreview = True
                            Else
                                expPreview = False
                            End If
                        Else
                            expPreview = True
                        End If

                        descriptor = New LMSDescriptor(sid, stitle, sversion, sdesc, sservice)
                        descriptor.URL = surl
                        descriptor.CanChangeURL = canChangeURL
                        descriptor.LanguageID = language
                        descriptor.ShowPreview = expPreview
                        mDescriptors.Add(descriptor)
                    Next

                End If

                Return mDescriptors
            End Get
        End Property

        Public Function getLMSService(ByVal lms As ILMSDescriptor) As LMSServiceAdapter
            Dim rservice As LMSServiceAdapter = Nothing
            ' A descriptor without a Name cannot be cached or looked up, so it yields Nothing
            ' rather than an adapter.
            If (lms Is Nothing OrElse lms.Name Is Nothing) Then
                Return Nothing
            End If

            ' Two descriptors with the same Name share one adapter, even if their service
            ' attributes differ.
            If Me.mServices.ContainsKey(lms.Name) Then
                rservice = Me.mServices(lms.Name)
            End If

            If (rservice Is Nothing) Then
                Try
                    Dim executingAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
                    ' The type name is the root namespace "TorleVia." followed by the service
                    ' attribute, and it is looked up in the executing assembly. Any failure to
                    ' create or cast the adapter leaves rservice as Nothing.
                    rservice = DirectCast(executingAssembly.CreateInstance("TorleVia." & lms.Service), LMSServiceAdapter)
                    If (Not rservice Is Nothing) Then
                        Me.mServices.Add(lms.Name, rservice)
                    End If
                Catch e As Exception

                End Try
            End If
            Return rservice
        End Function

        Public Sub New()
            If mConfig Is Nothing Then
                mConfig = New XmlDocument
                Dim assembly = System.Reflection.Assembly.GetCallingAssembly
                ' The XML comes from the manifest of the assembly that called this constructor,
                ' under a fixed resource name, not necessarily from the assembly defining this
                ' class.
                Using configStream As Stream = assembly.GetManifestResourceStream("TorleVia.lms_properties_torlevia.xml")
                    mConfig.Load(configStream)
                End Using
            End If
        End Sub
    End Class
End Namespace
