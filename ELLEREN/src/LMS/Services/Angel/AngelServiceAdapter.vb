' Talks to a SOAP web service over HTTP to authenticate a user, list institutions and courses,
' fetch a course's participants and post grade data, implementing the adapter interface the rest
' of the program calls. Each public entry point copies the descriptor's URL into the shared host
' field, derives the service URL from it, builds a method-specific body with one of the
' Get...String helpers and passes it to getresponsefromservice. That method wraps the body in a
' SOAP envelope, posts it and returns the text of the method's Result element. The text is itself
' an XML document with /response/status and /response/responsedata, which each caller loads and
' reads. Failures are rethrown as LMSException with a message looked up from Common.Messages, and
' fetched participant lists can be saved to the repository or, through a save dialog, to a file.
Imports System.Net
Imports System.Xml
Imports System.Text
Imports System.Windows.Forms
Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Imports ELLEREN.LMS.API

Namespace LMS.Services.Angel
    Public Class AngelServiceAdapter
        Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter

        Private help As New ELLEREN.Helper.LMSHelper
        ''' <summary>
        ''' Shared by every call: each public entry point overwrites it from the descriptor before
        ''' getAngelServiceurl or getAngelService reads it, so those two must only be called after
        ''' it is set, otherwise they build a URL from an empty host.
        ''' </summary>
        Private host As String = ""
        ''' <summary>
        ''' Cached proxy created on first use by getAngelService and then only re-pointed at the
        ''' current host.
        ''' </summary>
        Private _Service As Phoenix

        ''' <summary>
        ''' Holds the proposed "name timestamp" default while the save dialog is open, and after a
        ''' non-template save the name taken from the chosen file.
        ''' </summary>
        Private _ParticipantListName As String = ""
        Private _ParticipantListPath As String = ""
        Private _ParticipantListCreationDate As Date

        Public Function login(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Boolean Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.login


            Dim auth As Boolean = False
            host = lmsType.LMSUrl
            Dim username As String = lmsType.UserName
            Dim password As String = lmsType.Password
            Dim response As String = Nothing
            Dim angelserviceUrl As String = getAngelServiceurl()
            Try

                ' This only checks that some network interface is up. The exception thrown here is
                ' caught by this method's own Catch, whose text match turns it into the
                ' UnableConnect message.
                If Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then
                    response = getresponsefromservice(angelserviceUrl, GetLoginString(help.Adjusturl(host), username, password), "UserAuthentication")
                Else
                    Throw New Exception("Internet not available")
                End If

                ' A Nothing response is reported as a failed login rather than as an exception.
                If response Is Nothing Then
                    Return auth
                End If
                Dim status As XmlElement
                Dim xmldoc As New XmlDocument
                ' With no resolver, the loader does not fetch external DTDs or entities referenced
                ' by the response.
                xmldoc.XmlResolver = Nothing

                xmldoc.LoadXml(response)
                status = CType(xmldoc.SelectSingleNode("/response/status"), XmlElement)

                If status Is Nothing Then
                    Return False
                End If

                ' This comparison is exact and case-sensitive, unlike the other methods that use
                ' UCase, so a status of "Success" returns False here.
                If status.InnerText = "success" Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                ' The exception is classified by substrings of its message. For example, a
                ' malformed host makes WebRequest.Create throw a UriFormatException whose message
                ' contains "Invalid URI", which maps to LOGIN-FAILED, as does any message not
                ' matched here.
                Dim errMessage As String
                If ex.Message.Contains("Internet not available") Then
                    errMessage = Common.Messages.getMessage("LMSServices-UnableConnect")
                ElseIf ex.Message.Contains("Invalid URI") Then
                    errMessage = Common.Messages.getMessage("LOGIN-FAILED")
                ElseIf ex.Message.Contains("HTTP status 404") Then
                    errMessage = Common.Messages.getMessage("LOGIN-FAILED")
                ElseIf ex.Message.Contains("remote name could not be resolved") Then
                    errMessage = Common.Messages.getMessage("LOGIN-FAILED")
                ElseIf ex.Message.Contains("Property file could not be loaded") Then
                    ' The looked-up message carries a "<LMSNAME>" placeholder that is filled in
                    ' with "Angel".
                    errMessage = Replace(Common.Messages.getMessage("LMSServices-BBPropertiesNotSet"), "<LMSNAME>", "Angel")
                ElseIf ex.Message.Contains("loader constraints violated when linking") Then
                    errMessage = Common.Messages.getMessage("LMSServices-BBLoaderConstraints")
                Else
                    errMessage = Common.Messages.getMessage("LOGIN-FAILED")
                End If

                Throw New LMSException(errMessage, ex, LMSException.Type.LMSLoginError)
            End Try
        End Function

        ''' <summary>
        ''' Builds the UserAuthentication body. SecurityElement.Escape turns &amp;, &lt;, &gt;,
        ''' quotes and apostrophes into entities, so credentials containing them cannot alter the
        ''' element structure.
        ''' </summary>
        Public Function GetLoginString(ByVal host As String, ByVal username As String, ByVal password As String) As String
            Dim sb As New System.Text.StringBuilder

            sb.Append("<UserAuthentication xmlns=""http://tempuri.org/"">")
            sb.Append("<UserName>" + System.Security.SecurityElement.Escape(username) + "</UserName>")
            sb.Append("<UserPassword>" + System.Security.SecurityElement.Escape(password) + "</UserPassword>")
            sb.Append("<Host>" + System.Security.SecurityElement.Escape(host) + "</Host>")
            sb.Append("</UserAuthentication>")
            Return sb.ToString()
        End Function

        Public Function getInstitutions(ByVal lmsType As LMSDescriptor.LMSDescriptor) As System.Collections.Generic.List(Of ELLEREN.LMS.API.ILMSInstitution) Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.getInstitutions
            Dim institutions As New List(Of ILMSInstitution)

            Dim response As String
            host = lmsType.LMSUrl

            Dim angelserviceUrl As String = getAngelServiceurl()
            response = ""
            Dim xmldoc As New XmlDocument
            xmldoc.XmlResolver = Nothing
            Try
                ' GetInstituteList is called without credentials, and the host field set above
                ' only selects the endpoint.
                response = getresponsefromservice(angelserviceUrl, GetInstituteString(), "GetInstituteList")
                xmldoc.LoadXml(response)
                ' If the response has no status node, SelectSingleNode returns Nothing and reading
                ' InnerText throws NullReferenceException, which the general handler below reports
                ' as UnableGetInst.
                Dim Status As String = xmldoc.SelectSingleNode("/response/status").InnerText
                If UCase(Status) = "SUCCESS" Then
                    Dim objXMLnodelist As XmlNodeList
                    objXMLnodelist = xmldoc.SelectNodes("/response/responsedata/institutes/institute")
                    Dim element As XmlElement
                    Dim key As String
                    Dim value As String
                    ' Each institute element yields one institution keyed by its instituteid
                    ' attribute. A missing attribute makes Attributes(...) return Nothing and the
                    ' loop fails with the general error.
                    For Each element In objXMLnodelist
                        key = element.Attributes("instituteid").Value
                        value = element.Attributes("institutename").Value
                        Dim inst As New LMS.API.LMSInstitution(key, value)
                        institutions.Add(inst)
                    Next
                    Return institutions
                End If
            Catch exWeb As System.Net.WebException
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableConnect"), exWeb, LMSException.Type.LMSGeneral)

            Catch ex As Exception
                Dim errMessage As String = Common.Messages.getMessage("LMSServices-UnableGetInst")
                If ex.Message.Contains("Property file could not be loaded") Then
                    errMessage = Replace(Common.Messages.getMessage("LMSServices-BBPropertiesNotSet"), "<LMSNAME>", "Angel")
                ElseIf ex.Message.Contains("loader constraints violated when linking") Then
                    errMessage = Common.Messages.getMessage("LMSServices-BBLoaderConstraints")
                End If
                Throw New LMSException(errMessage, ex, LMSException.Type.LMSGeneral)

            End Try

            ' Reached only when the status is not SUCCESS, giving the caller an empty list rather
            ' than an error.
            Return institutions
        End Function

        Public Function GetInstituteString() As String
            Dim sb As New System.Text.StringBuilder

            sb.Append(" <GetInstituteList xmlns=""http://tempuri.org/"" />")
            Return sb.ToString()
        End Function

        Public Function GetCourse(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal institutionid As String) As System.Collections.Generic.List(Of ILMSCourse) Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.GetCourse
            host = lmsType.LMSUrl
            Dim Courses As New List(Of ILMSCourse)

            Dim angelserviceUrl As String = getAngelServiceurl()
            Dim response As String = ""
            Dim xmldoc As New XmlDocument
            xmldoc.XmlResolver = Nothing
            Try
                ' The institutionid argument is not sent; courses are looked up by host and user
                ' credentials alone.
                response = getresponsefromservice(angelserviceUrl, GetCourseString(help.Adjusturl(host), lmsType.UserName, lmsType.Password), "GetCourseList")

                xmldoc.LoadXml(response)
                Dim Status As String = xmldoc.SelectSingleNode("/response/status").InnerText
                If UCase(Status) = "SUCCESS" Then

                    Dim objXMLnodelist As XmlNodeList
                    objXMLnodelist = xmldoc.SelectNodes("/response/responsedata/lessons/lesson")
                    Dim element As XmlElement
                    Dim key As String
                    Dim value As String
                    For Each element In objXMLnodelist
                        ' The key joins both ids with "¶", so COURSE_ID "12" and LESSON_ID "7"
                        ' give "12¶7". getParticipantList later splits on the same character to
                        ' recover "12".
                        key = element.Attributes("COURSE_ID").Value + "¶" + element.Attributes("LESSON_ID").Value
                        value = element.Attributes("LESSON_TITLE").Value

                        Dim crs As New LMS.API.LMSCourse(key, value)
                        Courses.Add(crs)
                    Next
                End If

            Catch exWeb As System.Net.WebException
                ' The message box is shown before the throw, so the user sees it even if the
                ' caller handles the LMSException silently.
                MsgBox(Common.Messages.getMessage("LMSServices-UnableConnect"), MsgBoxStyle.Critical, "DraleZa")
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableConnect"), exWeb, LMSException.Type.LMSGeneral)
            Catch ex As Exception
                MsgBox(Common.Messages.getMessage("LMSServices-UnableGetCourses"), MsgBoxStyle.Critical, "DraleZa")
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableGetCourses"), ex, LMSException.Type.LMSGeneral)
            End Try

            ' When the status is not SUCCESS, no exception is raised and the list comes back
            ' empty.
            Return Courses
        End Function

        Public Function GetCourseString(ByVal host As String, ByVal username As String, ByVal password As String) As String
            Dim sb As New System.Text.StringBuilder
            sb.Append("<GetCourseList xmlns=""http://tempuri.org/"">")
            sb.Append("<Host>" + System.Security.SecurityElement.Escape(host) + "</Host>")
            sb.Append("<UserName>" + System.Security.SecurityElement.Escape(username) + "</UserName>")
            sb.Append("<UserPassword>" + System.Security.SecurityElement.Escape(password) + "</UserPassword>")
            sb.Append("</GetCourseList>")
            Return sb.ToString()
        End Function

        Public Function getParticipantList(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal institutionid As String, ByVal courseid As String, ByVal coursename As String) As Lorvonia.TTSessionLibrary.TTParticipantList Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.getParticipantList
            host = lmsType.LMSUrl
            Dim angelserviceUrl As String = getAngelServiceurl()
            Dim responsedeviceids As String
            Dim divalue() As String
            Dim devicecount As Integer = 0
            Dim courseidparts() As String
            Try
                ' A course id without "¶" splits into a one-element array, so the whole id is sent
                ' as the course id.
                courseidparts = courseid.Split("¶"c)
                responsedeviceids = getresponsefromservice(angelserviceUrl, GetParticipantString(help.Adjusturl(host), lmsType.UserName, lmsType.Password, courseidparts(0).ToString()), "GetParticipantList")
            Catch exWeb As System.Net.WebException
                Throw New LMSException(Common.Messages.getMessage("NO-CONNECTION-FOR-IMPORT"), exWeb, LMSException.Type.LMSGeneral)
            Catch ex As Exception
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableToImport"), ex, LMSException.Type.LMSGeneral)
            End Try
            ' Parsing happens outside the Try, so a malformed response surfaces as an XmlException
            ' rather than an LMSException.
            Dim xmldeviceiddoc As New XmlDocument
            xmldeviceiddoc.XmlResolver = Nothing
            xmldeviceiddoc.LoadXml(responsedeviceids)
            Dim objXMLnodelist As XmlNodeList
            objXMLnodelist = xmldeviceiddoc.SelectNodes("/response/responsedata/participants/participant")
            Dim element As XmlElement
            Dim part As Lorvonia.TTSessionLibrary.TTParticipant
            ' LMSSource keeps the full composite course id, not just the part sent to the service,
            ' and SaveIntoRepository reuses it.
            Dim participantlist As New Lorvonia.TTSessionLibrary.TTParticipantList
            participantlist.Name = coursename
            participantlist.LMSSource = courseid
            participantlist.CreationDate = Now
            participantlist.ModifiedDate = Now
            ' These three headers name the columns that the FirstName, LastName and Userinfo
            ' values of each participant fill.
            participantlist.AddHeader("firstname")
            participantlist.AddHeader("lastname")
            participantlist.AddHeader("userid")
            Dim firstname As String
            Dim lastname As String
            Dim deviceId As String
            Dim uniqueid As String
            Dim role As String
            Dim rights As String

            For Each element In objXMLnodelist
                role = element.Attributes("Role").Value
                rights = element.Attributes("Rights").Value
                ' Only participants whose Rights attribute is exactly "2" are added; all others
                ' are skipped. Role, Rights and the other attributes must exist on every element,
                ' or reading .Value throws.
                If rights = "2" Then
                    firstname = element.Attributes("FirstName").Value
                    lastname = element.Attributes("LastName").Value
                    deviceId = element.Attributes("deviceId").Value
                    uniqueid = element.Attributes("UserId").Value
                    part = participantlist.AddParticipant
                    part.FirstName = firstname
                    part.LastName = lastname
                    part.Userinfo = uniqueid
                    ' The deviceId attribute is a comma-separated list. "a,b,c" registers three
                    ' devices; an empty attribute splits into one empty string, which is still
                    ' passed to Register.
                    divalue = Split(deviceId, ",")
                    devicecount = divalue.Count
                    Dim deviceindex As Integer
                    ' At most the first ten device ids are registered per participant, so a list
                    ' of twelve ids registers ids 0 through 9.
                    If devicecount > 10 Then
                        devicecount = 10
                    End If
                    For deviceindex = 0 To devicecount - 1
                        part.Register(divalue(deviceindex))

                    Next
                End If
            Next
            Return participantlist
        End Function

        Public Function GetParticipantString(ByVal host As String, ByVal username As String, ByVal password As String, ByVal courseid As String) As String
            Dim sb As New System.Text.StringBuilder
            sb.Append("<GetParticipantList xmlns=""http://tempuri.org/"">")
            sb.Append("<Host>" + System.Security.SecurityElement.Escape(host) + "</Host>")
            sb.Append("<UserName>" + System.Security.SecurityElement.Escape(username) + "</UserName>")
            sb.Append("<UserPassword>" + System.Security.SecurityElement.Escape(password) + "</UserPassword>")
            sb.Append("<CourseId>" + courseid + "</CourseId>")
            sb.Append("</GetParticipantList>")
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Returns True once the course is created, given the list's LMS source and saved, and
        ''' False if any of these steps throws; the exception itself is discarded.
        ''' </summary>
        Public Function SaveIntoRepository(ByVal objPartList As Lorvonia.TTSessionLibrary.TTParticipantList) As Object
            Try
                Dim obj As New TTCourse
                obj = Global.Lorvonia.Repository.Repository.CreateCourse(objPartList, False)
                obj.UpdateLMSInfo(objPartList.LMSSource, objPartList.LMSSource)
                obj.SaveFile()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub SaveParticipantList(ByVal objPartList As Lorvonia.TTSessionLibrary.TTParticipantList, Optional ByVal bSaveAsTemplate As Boolean = False)
            Dim selectedParticipantList As TTParticipantList = Nothing
            selectedParticipantList = objPartList
            ' The timestamp uses hyphens instead of colons because colons are not allowed in
            ' Windows file names, giving defaults in the form "name dd-MM-yyyy HH-mm-ss".
            Me._ParticipantListName = objPartList.Name + " " + Now.ToString("dd-MM-yyyy HH-mm-ss")

            Dim saveFile As New SaveFileDialog()
            saveFile.Filter = "Participant List (*.temptpl)|*.temptpl"
            saveFile.FileName = Me._ParticipantListName

            ' Cancelling leaves the list and the three fields untouched, except that
            ' _ParticipantListName keeps the proposed default set above.
            If saveFile.ShowDialog() <> DialogResult.Cancel Then
                ' The list is renamed after the file the user chose, so editing the name in the
                ' dialog also changes the list name written into the file.
                selectedParticipantList.Name = Me.GetPListNameFromFilename(saveFile.FileName)
                selectedParticipantList.SaveFile(saveFile.FileName, bSaveAsTemplate)
                ' Template saves write the file but do not record it as the current list's name,
                ' date or path.
                If bSaveAsTemplate = False Then
                    Me._ParticipantListName = selectedParticipantList.Name
                    Me._ParticipantListCreationDate = selectedParticipantList.CreationDate
                    Me._ParticipantListPath = saveFile.FileName
                End If
            End If
        End Sub

        ''' <summary>
        ''' Strips the folder and the last extension: "C:\lists\Bio 101.temptpl" becomes "Bio 101".
        ''' A name with no "." makes Remove(-1) throw, and the original full input is returned
        ''' instead.
        ''' </summary>
        Private Function GetPListNameFromFilename(ByVal sFilename As String) As String
            GetPListNameFromFilename = sFilename
            Try

                GetPListNameFromFilename = GetPListNameFromFilename.Substring(GetPListNameFromFilename.LastIndexOf("\") + 1)
                GetPListNameFromFilename = GetPListNameFromFilename.Remove(GetPListNameFromFilename.LastIndexOf("."))
            Catch
                Return sFilename
            End Try
            Return GetPListNameFromFilename

        End Function

        ''' <summary>
        ''' Returns "0" on SUCCESS, the service's errorcode text on FAILURE when one is present, and
        ''' "1" for every other outcome. The integer literals are converted to the String return
        ''' type.
        ''' </summary>
        Public Function ExportSessionData(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal strxmlsessiondata As String) As String Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.ExportSessionData
            Dim strstatus As String = ""
            Dim strerrorcode As String = ""
            Try
                Dim responsedeviceids As String
                host = lmsType.LMSUrl
                Dim angelserviceUrl As String = getAngelServiceurl()
                responsedeviceids = ""
                responsedeviceids = getresponsefromservice(angelserviceUrl, GetExportString(help.Adjusturl(lmsType.LMSUrl), lmsType.UserName, lmsType.Password, strxmlsessiondata), "ExportGrades")
                ' A response with no status node or an unknown status also ends in "1", so callers
                ' cannot tell these cases apart by the return value.
                If responsedeviceids Is Nothing Then
                    Return 1
                End If
                Dim xmldeviceiddoc As New XmlDocument
                xmldeviceiddoc.XmlResolver = Nothing
                xmldeviceiddoc.LoadXml(responsedeviceids)

                Dim status As XmlElement = CType(xmldeviceiddoc.SelectSingleNode("/response/status"), XmlElement)
                If status Is Nothing Then
                    Return 1
                End If
                strstatus = status.InnerText

                If UCase(strstatus) = "SUCCESS" Then
                    Return 0
                ElseIf UCase(strstatus) = "FAILURE" Then
                    ' On FAILURE, an absent or empty errorcode element falls back to "1".
                    Dim errorcode As XmlElement = CType(xmldeviceiddoc.SelectSingleNode("/response/responsedata/error/errorcode"), XmlElement)
                    If errorcode IsNot Nothing Then strerrorcode = errorcode.InnerText
                    If String.IsNullOrEmpty(strerrorcode) Then
                        Return 1
                    Else
                        Return strerrorcode
                    End If
                Else
                    Return 1
                End If

            Catch ex As WebException
                ' Transport failures get a connection message naming "Angel", while any other
                ' failure, including unparsable XML, gets the generic export message.
                Throw New LMSException(Replace(Common.Messages.getMessage("LMSServices-UnableConnectExport"), "<LMSNAME>", "Angel"), ex, LMSException.Type.LMSGeneral)
            Catch ex As Exception
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableToExport"), ex, LMSException.Type.LMSGeneral)
            End Try
        End Function

        ''' <summary>
        ''' Element order here matches GetCourseString and GetParticipantString: host, user name,
        ''' password, then the payload.
        ''' </summary>
        Public Function GetExportString(ByVal host As String, ByVal username As String, ByVal password As String, ByVal Exportdata As String) As String
            Dim db As New System.Text.StringBuilder
            db.Append("<ExportGrades xmlns=""http://tempuri.org/"">")
            db.Append("<Host>" + System.Security.SecurityElement.Escape(host) + "</Host>")
            db.Append("<UserName>" + System.Security.SecurityElement.Escape(username) + "</UserName>")
            db.Append("<UserPassword>" + System.Security.SecurityElement.Escape(password) + "</UserPassword>")
            ' The session XML is sent as element text, so "&", "<" and ">" become "&amp;", "&lt;"
            ' and "&gt;". "<a>" travels as "&lt;a&gt;" and comes back out as "<a>" when the server
            ' reads the text.
            db.Append("<ExportString>" + Replace(Replace(Replace(Exportdata, "&", "&amp;"), "<", "&lt;"), ">", "&gt;") + "</ExportString>")
            db.Append("</ExportGrades>")
            Return db.ToString()
        End Function

        ''' <summary>
        ''' Builds a proxy for the service rather than posting raw SOAP. This suffix check tests for
        ''' "Phoenix.asmx" without "?wsdl", so a host already ending in "Phoenix.asmx" is used as is
        ''' and any other host gets the full path appended.
        ''' </summary>
        Private Function getAngelService() As Phoenix
            Dim txtpath As String = "/api/V8.0/Phoenix.asmx?wsdl"
            If Not host Is Nothing AndAlso host.EndsWith("Phoenix.asmx") Then txtpath = ""
            If (_Service Is Nothing) Then
                _Service = New Phoenix(host & txtpath)
            Else
                _Service.Url = host & txtpath
            End If
            Return _Service
        End Function

        ''' <summary>
        ''' For a host "h" this returns "h/api/V8.0/Phoenix.asmx?wsdl". A host that already ends in
        ''' "Phoenix.asmx?wsdl" is returned unchanged, so either form can be configured.
        ''' </summary>
        Private Function getAngelServiceurl() As String
            Dim txtpath As String = "/api/V8.0/Phoenix.asmx?wsdl"
            If Not host Is Nothing AndAlso host.EndsWith("Phoenix.asmx?wsdl") Then txtpath = ""
            Return host & txtpath
        End Function

        ''' <summary>
        ''' Wraps the method body in a SOAP 1.1 envelope and posts it. Any WebException from
        ''' connecting or from a non-success HTTP status propagates to the caller, whose Catch
        ''' chooses the user message.
        ''' </summary>
        Public Function getresponsefromservice(ByVal url As String, ByVal param As String, ByVal methodname As String) As String
            Dim sb As New StringBuilder()
            sb.Append("<?xml version=""1.0"" encoding=""utf-8""?>")

            sb.Append("<soap:Envelope  xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"">")

            sb.Append("<soap:Body>")
            sb.Append(param)
            sb.Append("</soap:Body>")
            sb.Append("</soap:Envelope>")


            ' The result is implicitly cast to HttpWebRequest, so only http and https URLs work
            ' here; other schemes fail the cast.
            Dim objWebRequest As HttpWebRequest = WebRequest.Create(url)
            ' KeepAlive off closes the connection after each call, so every service call opens a
            ' new connection.
            objWebRequest.KeepAlive = False
            ' The SOAPAction value is the method name under the same namespace the body elements
            ' declare, wrapped in double quotes as SOAP 1.1 expects.
            objWebRequest.Headers.Add("SOAPAction", """http://tempuri.org/" & methodname & """")
            objWebRequest.ContentType = "text/xml;charset=""utf-8"""
            objWebRequest.Accept = "text/xml"
            objWebRequest.Method = "POST"
            ' The body must be fully written and the request stream closed before GetResponse,
            ' which completes the request and waits for the reply.
            Using objWebRequestStream As IO.Stream = objWebRequest.GetRequestStream()

                Using objWebRequestWriter As New IO.StreamWriter(objWebRequestStream)
                    ' StreamWriter's default UTF-8 encoding matches the charset declared in the
                    ' content type and in the envelope's XML declaration.
                    objWebRequestWriter.Write(sb)
                End Using
            End Using
            Dim responsestring As String
            Using objWebResponse As WebResponse = objWebRequest.GetResponse
                Using objWebResponseStream As IO.Stream = objWebResponse.GetResponseStream()
                    Dim objWebResponseReader As New IO.StreamReader(objWebResponseStream)
                    responsestring = objWebResponseReader.ReadToEnd()
                End Using
            End Using

            ' For "GetCourseList" the result is read from the element "GetCourseListResult".
            Return ParseResponsefromService(responsestring, methodname + "Result")
        End Function

        Private Function ParseResponsefromService(ByVal response As String, ByVal tagname As String) As String
            Dim xmlresponsedoc As New XmlDocument
            xmlresponsedoc.XmlResolver = Nothing

            xmlresponsedoc.LoadXml(response)

            ' Returns the text of the first node inside the first element with that name. That
            ' text is the escaped inner XML document, which XmlDocument has already unescaped
            ' here. If the element is absent, Item(0) is Nothing and a NullReferenceException is
            ' thrown.
            Return xmlresponsedoc.GetElementsByTagName(tagname).Item(0).FirstChild.Value
        End Function

        Public Function GetLDAPData(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Hashtable Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.GetLDAPData
            'Nothing for Angel
        End Function

    End Class
End Namespace
