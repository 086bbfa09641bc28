' Reads an LMS list file into an ArrayList of LMSDescriptor objects in one forward pass. Each
' outer pass starts a fresh descriptor and reads one node. The inner loop then takes a run of
' consecutive start elements and copies the known child values, until an end tag or other
' non-element node stops it. Descriptors without a name are dropped, and in FIPS mode so are those
' not marked compliant.
Imports System.Xml
Imports System.Collections

Namespace LMSDescriptor
    Public Class LMSXmlParser
        Public Sub New()
        End Sub

        Public Function XmlParseforLMS(ByVal FilePath As String) As ArrayList
            Dim ObjxmlTextReader As New XmlTextReader(FilePath)
            Dim objList As New ArrayList
            Try


            'Do not return white space as a node.
            ObjxmlTextReader.WhitespaceHandling = WhitespaceHandling.None
            ObjxmlTextReader.XmlResolver = Nothing

            ' Loop through the whole file until an end tag of the end document.
            While ObjxmlTextReader.EOF = False
                ' A new descriptor per pass lets each settings block fill its own object: after
                ' the last child of one <LMS_Setting> the reader sits on its end tag, so the inner
                ' loop exits and that descriptor is kept. The next pass then begins on the
                ' following block.
                Dim objLMSDescriptor As New LMSDescriptor


                'check for <LMS_Setting>
                ObjxmlTextReader.Read()

                While ((ObjxmlTextReader.NodeType = XmlNodeType.Element))
                    ' Any element with attributes overwrites both values, and GetAttribute gives
                    ' Nothing for an absent one, so the last such element in a block wins.
                    If ObjxmlTextReader.HasAttributes Then
                        objLMSDescriptor.LMSService = ObjxmlTextReader.GetAttribute("service")
                        objLMSDescriptor.UrlAllowChange = ObjxmlTextReader.GetAttribute("allowChange")
                    End If
                    Select Case ObjxmlTextReader.Name


                        Case "Name"
                            objLMSDescriptor.LmsName = ObjxmlTextReader.ReadElementString("Name")

                        Case "Description"
                            objLMSDescriptor.LMSDescription = ObjxmlTextReader.ReadElementString("Description")

                        Case "URL"
                            objLMSDescriptor.LMSUrl = ObjxmlTextReader.ReadElementString("URL")

                        Case "Emailing"
                            ' CBool accepts True/False text and throws on anything else; the
                            ' Finally still closes the reader.
                            objLMSDescriptor.ChkEmailing = CBool(ObjxmlTextReader.ReadElementString("Emailing"))


                        Case "Overriding"
                            objLMSDescriptor.ChkOverriding = CBool(ObjxmlTextReader.ReadElementString("Overriding"))


                        Case "Version"
                            Dim LMSVersion As String = ObjxmlTextReader.ReadElementString("Version")

                        Case "ShowExportPreview"
                            Dim ExportPreview As String = ObjxmlTextReader.ReadElementString("ShowExportPreview")

                        Case "Language"
                            Dim LMSLanguage As String = ObjxmlTextReader.ReadElementString("Language")


                        Case "CourseName"
                            objLMSDescriptor.CourseName = ObjxmlTextReader.ReadElementString("CourseName")

                        Case "SessionName"
                            objLMSDescriptor.SessionNames = ObjxmlTextReader.ReadElementString("SessionName")

                        Case "FIPSCompliant"
                            objLMSDescriptor.FIPSCompliant = CBool(ObjxmlTextReader.ReadElementString("FIPSCompliant"))

                        Case Else

                            ' The root and container elements such as <LMS_Setting> land here, and
                            ' Read steps into them so their children reach the cases above.
                            ObjxmlTextReader.Read()
                    End Select
                End While


                ' Check for <LMS_Settings> - end of TP_LMS element
                If Not (String.IsNullOrEmpty(objLMSDescriptor.LmsName)) Then
                    If Global.Lorvonia.Repository.Repository.FIPSEnabled Then
                        If objLMSDescriptor.FIPSCompliant Then
                            objList.Add(objLMSDescriptor)
                        End If
                    Else
                        objList.Add(objLMSDescriptor)
                    End If


                End If


            End While

            Finally
                ObjxmlTextReader.Close()
            End Try
            Return objList
        End Function

    End Class
End Namespace
