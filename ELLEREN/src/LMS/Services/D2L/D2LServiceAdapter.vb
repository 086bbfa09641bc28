' Connects the application to a Desire2Learn server through a SOAP web-service client and turns
' its XML replies into the application's objects: institutions, courses, participant lists, login
' and grade-export results, and authentication settings. Each public service method first copies
' the descriptor's LMSUrl into the shared host field and then calls getD2LService, which creates a
' single cached client or re-points it at that host, so host must be set before any client call.
' Replies are loaded into an XmlDocument and read by fixed XPath paths and child positions. Most
' failures are rethrown as LMSException with a localized message chosen from the exception text.
' SaveParticipantList and SaveIntoRepository pass a built participant list to a save dialog or to
' the repository.
Imports System.Xml

Imports Lorvonia.TTSessionLibrary

Imports Lorvonia.Repository

Imports ELLEREN.LMS.API

Imports ELLEREN.LMS.Common

Imports ELLEREN.Helper

Imports ELLEREN.LMSServiceAdapter

Imports ELLEREN.LMS.Services.D2L



Namespace LMS.Services.D2L

Public Class D2LServiceAdapter

    Implements ILMSServiceAdapter

    Dim help As New LMSHelper

    ''' <summary>
    ''' Base server URL, taken from the last descriptor's LMSUrl; getD2LService reads it to form the
    ''' endpoint address, so every caller sets it first.
    ''' </summary>
    Dim host As String = ""
    ''' <summary>
    ''' Cached web-service client, created on first use by getD2LService and re-pointed at the
    ''' current host on later calls rather than rebuilt.
    ''' </summary>
    Private d2lService As D2LWebService

    ''' <summary>
    ''' Name, path and creation date of the last list saved as a non-template by
    ''' SaveParticipantList; the name is also set to the suggested file name before the dialog
    ''' opens.
    ''' </summary>
    Private _ParticipantListName As String = ""
    Private _ParticipantListPath As String = ""
    Private _ParticipantListCreationDate As Date

    ''' <summary>
    ''' Authenticates with the descriptor's user name and password and returns True only when the
    ''' reply's d2l/response/status node reads exactly "success". A missing reply, a missing status
    ''' node or any other status returns False, while a failed call throws LMSException.
    ''' </summary>
    Public Function login(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Boolean Implements ILMSServiceAdapter.login
        Dim xmlresult As String
        Dim doclogin As XmlDocument
        Dim ponodevalue As XmlElement
        Dim userid As String
        Dim password As String
        Dim islogedin As Boolean = False
        host = lmsType.LMSUrl
        userid = lmsType.UserName
        password = lmsType.Password
        xmlresult = Nothing
        Try
            ' When no network interface is up, the exception below is raised inside the Try, so it
            ' lands in the same Catch and maps to the unable-to-connect message rather than the
            ' generic login failure.
            If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable = True Then
                xmlresult = getD2LService().authenticateUser(userid, password)
            Else
                Throw New Exception("Internet not available")
            End If
        Catch ex As Exception
            Dim sMessage As String
            ' The message is chosen by searching the original exception text; an invalid URI, an
            ' HTTP 404 and an unresolved host all map to the same login-failed message as any
            ' unmatched error, and the original exception is kept as the inner exception.
            If ex.Message.Contains("Internet not available") Then
                sMessage = Messages.getMessage("LMSServices-UnableConnect")
            ElseIf ex.Message.Contains("Invalid URI") Then
                sMessage = Messages.getMessage("LOGIN-FAILED")
            ElseIf ex.Message.Contains("HTTP status 404") Then
                sMessage = Messages.getMessage("LOGIN-FAILED")
            ElseIf ex.Message.Contains("remote name could not be resolved") Then
                sMessage = Messages.getMessage("LOGIN-FAILED")
            ElseIf ex.Message.Contains("Property file could not be loaded") Then
                sMessage = Replace(Messages.getMessage("LMSServices-BBPropertiesNotSet"), "<LMSNAME>", "Desire2Learn")
            ElseIf ex.Message.Contains("loader constraints violated when linking") Then
                sMessage = Messages.getMessage("LMSServices-BBLoaderConstraints")
            Else
                sMessage = Messages.getMessage("LOGIN-FAILED")
            End If
            Throw New LMSException(sMessage, ex, LMSException.Type.LMSLoginError)
        End Try
        ' xmlresult starts as Nothing, so a client call that returns Nothing ends here with False
        ' instead of failing in LoadXml.
        If xmlresult Is Nothing Then Return False
        doclogin = New XmlDocument
        doclogin.LoadXml(xmlresult)

        ponodevalue = doclogin.SelectSingleNode("d2l/response/status")
        If ponodevalue Is Nothing Then
            Return False
        Else
            If ponodevalue.InnerText = "success" Then
                Return True
            Else
                Return False
            End If
        End If

    End Function
    ''' <summary>
    ''' Builds the list from each d2l/response/responsedata/institutions/institute element, taking
    ''' the first child as the id and the second as the name. A reply with no such elements yields
    ''' an empty list. The descriptor's LDAP flag is passed through to the service.
    ''' </summary>
    Public Function getInstitutions(ByVal lmsType As LMSDescriptor.LMSDescriptor) As List(Of API.ILMSInstitution) _
        Implements ILMSServiceAdapter.getInstitutions


        Dim InstitutionList As New List(Of LMS.API.ILMSInstitution)
        host = lmsType.LMSUrl

        Dim stringoutput As String = ""
        Dim xinstitutiondoc As New XmlDocument

        Dim Inst_id As String
        Dim Inst_Name As String
        Dim institutes As XmlNodeList
        Dim oneinst As XmlElement
        Try
            stringoutput = getD2LService().getInstitutionList(lmsType.UserName, lmsType.Password, lmsType.ChkLDAP)

            xinstitutiondoc.LoadXml(stringoutput)

            institutes = xinstitutiondoc.SelectNodes("d2l/response/responsedata/institutions/institute")


            For Each oneinst In institutes

                Inst_id = oneinst.ChildNodes(0).InnerText
                Inst_Name = oneinst.ChildNodes(1).InnerText
                Dim item As New LMS.API.LMSInstitution(Inst_id, Inst_Name)
                InstitutionList.Add(item)
            Next

        Catch ex As Net.WebException
            ' WebException is caught before the general handler so a network failure gets the
            ' unable-to-connect message. Any other error, including malformed XML or an institute
            ' with fewer than two children, gets the unable-to-get-institutions message unless its
            ' text matches one of the two property or loader cases.
            Throw New LMSException(Messages.getMessage("LMSServices-UnableConnect"), ex, LMSException.Type.LMSGeneral)
        Catch ex As Exception

            Dim msg As String = Messages.getMessage("LMSServices-UnableGetInst")
            If ex.Message.Contains("Property file could not be loaded") Then
                msg = Replace(Messages.getMessage("LMSServices-BBPropertiesNotSet"), "<LMSNAME>", "Desire2Learn")
            ElseIf ex.Message.Contains("loader constraints violated when linking") Then
                msg = Messages.getMessage("LMSServices-BBLoaderConstraints")
            End If
            Throw New LMSException(msg, ex, LMSException.Type.LMSGeneral)

        End Try

        Return InstitutionList
    End Function

    ''' <summary>
    ''' Keeps only courses whose third child converts to True with CBool; for example, a course with
    ''' children 101, Algebra and true becomes id 101 named Algebra, while one ending in false is
    ''' dropped. Text that CBool cannot convert throws and is reported as a course-retrieval
    ''' failure.
    ''' </summary>
    Public Function GetCourse(ByVal lmsType As LMSDescriptor.LMSDescriptor, _
                                   ByVal institutionid As String) As List(Of ILMSCourse) Implements ILMSServiceAdapter.GetCourse
        host = lmsType.LMSUrl
        Dim stringoutput As String
        Dim xcoursedoc As XmlDocument
        Dim coursess As XmlNodeList
        Dim onecourse As XmlElement
        Dim courseid As String
        Dim courseName As String
        Dim isCourseCurrent As Boolean
        Dim courseList As New List(Of ILMSCourse)
        stringoutput = ""
        xcoursedoc = New XmlDocument
        Try
            stringoutput = getD2LService().getCourseList(lmsType.UserName, lmsType.Password, lmsType.ChkLDAP)


            xcoursedoc.LoadXml(stringoutput)
            coursess = xcoursedoc.SelectNodes("d2l/responsedata/courses/course")
            For Each onecourse In coursess
                courseid = onecourse.ChildNodes(0).InnerText
                courseName = onecourse.ChildNodes(1).InnerText
                isCourseCurrent = CBool(onecourse.ChildNodes(2).InnerText)
                If isCourseCurrent Then
                    courseList.Add(New LMS.API.LMSCourse(courseid, courseName))
                End If
            Next
        Catch ex As Net.WebException
            ' Both failure paths show a critical message box with the same text as the
            ' LMSException they then throw.
            MsgBox(Messages.getMessage("LMSServices-UnableConnect"), MsgBoxStyle.Critical, "DraleZa")
            Throw New LMSException(Messages.getMessage("LMSServices-UnableConnect"), ex, LMSException.Type.LMSGeneral)
        Catch ex As Exception
            MsgBox(Messages.getMessage("LMSServices-UnableGetCourses"), MsgBoxStyle.Critical, "DraleZa")
            Throw New LMSException(Messages.getMessage("LMSServices-UnableGetCourses"), ex, LMSException.Type.LMSGeneral)
        End Try
        Return courseList
    End Function
    ''' <summary>
    ''' Fetches the course roster and builds an unsaved TTParticipantList named after the course,
    ''' with the course id as LMSSource and both dates set to now. Only students are added, each
    ''' with a first name, last name and user id, matching the three headers added in that order.
    ''' </summary>
    Public Function getParticipantList(ByVal lmsType As LMSDescriptor.LMSDescriptor, _
                                          ByVal institutionid As String, _
                                          ByVal courseid As String, _
                                          ByVal coursename As String) As TTParticipantList Implements ILMSServiceAdapter.getParticipantList
        host = lmsType.LMSUrl
        Dim i As Integer
        Dim connectedDevices As String
        Dim activeCRIDs(0) As String
        activeCRIDs(0) = courseid
        Dim DevicesCount As Integer = 0
        Dim participantlist As String

        Try
            participantlist = getD2LService().getParticipantList(lmsType.UserName, lmsType.Password, courseid, lmsType.ChkLDAP)
        Catch ex As Net.WebException
            Throw New LMSException(Messages.getMessage("NO-CONNECTION-FOR-IMPORT"), ex, LMSException.Type.LMSGeneral)
        Catch ex As Exception
            Throw New LMSException(Messages.getMessage("LMSServices-UnableToImport"), ex, LMSException.Type.LMSGeneral)
        End Try

        Dim doc As New XmlDocument
        Dim saveparticipantList As New TTParticipantList
        saveparticipantList.Name = coursename
        saveparticipantList.LMSSource = courseid
        saveparticipantList.CreationDate = Now
        saveparticipantList.ModifiedDate = Now
        saveparticipantList.AddHeader("firstname")
        saveparticipantList.AddHeader("lastname")
        saveparticipantList.AddHeader("userid")

        Dim firstName As String
        Dim lastName As String
        Dim userId As String
        Dim DeviceIds() As String
        Dim EMail As String

        Dim roles As String
        doc.LoadXml(participantlist)

        ' Participants are read only when the reply has no d2l/response/status node; when that
        ' node is present, the list comes back with its headers but no participants.
        Dim root As XmlNode = doc.SelectSingleNode("/d2l/response/status")
        If (root Is Nothing) Then
            Dim participantNodes As XmlNodeList = doc.SelectNodes("/d2l/responsedata/participants/participant")
            If (Not participantNodes Is Nothing) Then
                Dim oneparticipant As XmlElement
                For Each oneparticipant In participantNodes
                    ' Role, names, device list and e-mail come from attributes on the
                    ' participant's first child element, while the user id is an attribute of the
                    ' participant element itself. The role test is a case-insensitive substring
                    ' match, so roletypes such as student and StudentTA both pass.
                    roles = oneparticipant.FirstChild.Attributes("roletype").Value
                    If UCase(roles).Contains("STUDENT") Then
                        firstName = oneparticipant.FirstChild.Attributes("firstname").InnerText
                        lastName = oneparticipant.FirstChild.Attributes("lastname").InnerText
                        connectedDevices = oneparticipant.FirstChild.Attributes("deviceId").InnerText
                        EMail = oneparticipant.FirstChild.Attributes("email").Value
                        userId = oneparticipant.Attributes("userid").Value
                        Dim ttp As TTParticipant = saveparticipantList.AddParticipant()
                        ttp.FirstName = firstName
                        ttp.LastName = lastName
                        ttp.Userinfo = userId
                        ' The deviceId attribute holds a comma-separated list, and at most its
                        ' first ten entries are registered; for example, twelve ids register the
                        ' first ten, and a,b registers a and b.
                        DeviceIds = Split(connectedDevices, ",")
                        DevicesCount = DeviceIds.Count
                        If DevicesCount > 10 Then
                            DevicesCount = 10
                        End If
                        For i = 0 To DevicesCount - 1
                            ttp.Register(DeviceIds(i))
                        Next
                    End If
                Next
            End If
        End If
        Return saveparticipantList
    End Function

    ''' <summary>
    ''' Creates a repository course from the participant list, passes its LMSSource as both LMS
    ''' values, and writes the course file. Returns True boxed as Object on success; any exception
    ''' from creation, update or save is caught and gives False.
    ''' </summary>
    Public Function SaveIntoRepository(ByVal objPartList As TTParticipantList) As Object
        Try
            Dim ttcourse As New Lorvonia.Repository.TTCourse
            ttcourse = Global.Lorvonia.Repository.Repository.CreateCourse(objPartList, False)

            ttcourse.UpdateLMSInfo(objPartList.LMSSource, objPartList.LMSSource)
            ttcourse.SaveFile()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks the user for a .temptpl file location and saves the list there. The list is renamed to
    ''' the chosen file's base name, and because saveparticipantList is the same object as
    ''' objPartList, the caller's list carries the new name. Only a non-template save records the
    ''' name, creation date and path in the fields.
    ''' </summary>
    Public Sub SaveParticipantList(ByVal objPartList As TTParticipantList, Optional ByVal bSaveAsTemplate As Boolean = False)
        Dim saveparticipantList As TTParticipantList = Nothing
        saveparticipantList = objPartList
        ' The suggested file name is the list name plus a timestamp with a 24-hour hour, so a
        ' morning and an afternoon save suggest different names.
        _ParticipantListName = objPartList.Name & " " & Now.ToString("dd-MM-yyyy HH-mm-ss")
        '' CREATE A FILE DIALOG
        Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog
        SaveFileDialog1.Filter = "Participant List (*.temptpl)|*.temptpl"
        SaveFileDialog1.FileName = _ParticipantListName
        ' If it is not closed by cancel then save the file
        If SaveFileDialog1.ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then
            saveparticipantList.Name = GetPListNameFromFilename(SaveFileDialog1.FileName)
            saveparticipantList.SaveFile(SaveFileDialog1.FileName, bSaveAsTemplate)
            If bSaveAsTemplate = False Then
                _ParticipantListName = saveparticipantList.Name
                _ParticipantListCreationDate = saveparticipantList.CreationDate
                _ParticipantListPath = SaveFileDialog1.FileName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Strips the folder and the last extension from a full path; for example,
    ''' C:\lists\Math.temptpl gives Math. A file part with no dot makes Remove receive -1 and throw,
    ''' so the whole path is returned unchanged.
    ''' </summary>
    Private Function GetPListNameFromFilename(ByVal sFilename As String) As String
        Dim sPListName As String = sFilename

        Try
            sPListName = sPListName.Substring(sPListName.LastIndexOf("\") + 1)
            sPListName = sPListName.Remove(sPListName.LastIndexOf("."))
        Catch ex As Exception
            Return sFilename
        End Try

        Return sPListName
    End Function

    ''' <summary>
    ''' The declared return type is String, so callers get "0" on success, and "1" for any other
    ''' status or when there is no reply or no status node.
    ''' </summary>
    Public Function ExportSessionData(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal strxmlsessiondata As String) As String Implements ILMSServiceAdapter.ExportSessionData
        host = lmsType.LMSUrl

        Try

            Dim resultXmldoc As XmlDocument
            Dim resultstring As String = ""
            ' Sends the session XML as given, with the user's credentials and LDAP flag; only the
            ' status node of the reply decides the result.
            resultstring = getD2LService().exportGrade(lmsType.UserName, lmsType.Password, strxmlsessiondata, lmsType.ChkLDAP)

            If resultstring Is Nothing Then
                Return 1
            End If

            resultXmldoc = New XmlDocument

            resultXmldoc.LoadXml(resultstring)
            Dim root As XmlElement
            root = CType(resultXmldoc.SelectSingleNode("/d2l/response/status"), XmlElement)
            If root Is Nothing Then Return 1
            If root.InnerText = "success" Then
                Return 0
            Else
                Return 1
            End If
        Catch Wex As Net.WebException
            ' Network failures get the export-connection message with Desire2Learn put in place of
            ' <LMSNAME>; any other error, including reply XML that cannot be parsed, gets the
            ' generic export-failure message.
            Throw New LMSException(Replace(Messages.getMessage("LMSServices-UnableConnectExport"), "<LMSNAME>", "Desire2Learn"), Wex, LMSException.Type.LMSGeneral)
        Catch ex As Exception
            Throw New LMSException(Messages.getMessage("LMSServices-UnableToExport"), ex, LMSException.Type.LMSGeneral)

        End Try
    End Function

    ''' <summary>
    ''' Returns the single client pointed at host plus the SOAP endpoint path. A host H becomes H
    ''' followed by /registrationsystem/services/d2LSync.d2LSyncHttpSoap11Endpoint/, while a host
    ''' that already ends in d2LSync.d2LSyncHttpSoap11Endpoint/ is used as given.
    ''' </summary>
    Private Function getD2LService() As D2LWebService
        Dim PostfixUrl As String = "/registrationsystem/services/d2LSync.d2LSyncHttpSoap11Endpoint/"
        ' The Nothing check guards EndsWith; a Nothing host still concatenates, giving just the
        ' postfix path.
        If Not host Is Nothing AndAlso host.EndsWith("d2LSync.d2LSyncHttpSoap11Endpoint/") Then
            PostfixUrl = ""
        End If
        If (d2lService Is Nothing) Then
            d2lService = New D2LWebService(host & PostfixUrl)
        Else
            d2lService.Url = host & PostfixUrl
        End If
        Return d2lService
    End Function
    Public Function GetLDAPData(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Hashtable Implements ILMSServiceAdapter.GetLDAPData

        Dim ldappro As New Hashtable
        Try
            host = lmsType.LMSUrl
            Dim response As getLdapDetailsResponse = getD2LService().getLdapDetails
            Dim isAvailable As Boolean = True
            If Not response Is Nothing Then
                Dim result As String = response.[return]
                Dim orxmlDoc As XmlDocument
                orxmlDoc = New XmlDocument
                orxmlDoc.LoadXml(result)
                Dim typeNode As XmlElement = CType(orxmlDoc.SelectSingleNode("/authenticationinfo/type"), XmlElement)
                Dim portalAddressNode As XmlElement = CType(orxmlDoc.SelectSingleNode("/authenticationinfo/portaladdress"), XmlElement)
                Dim portNode As XmlElement = CType(orxmlDoc.SelectSingleNode("/authenticationinfo/port"), XmlElement)
                Dim appIdNode As XmlElement = CType(orxmlDoc.SelectSingleNode("/authenticationinfo/appid"), XmlElement)
                Dim appKeyNode As XmlElement = CType(orxmlDoc.SelectSingleNode("/authenticationinfo/appkey"), XmlElement)
                Dim homePageKeyNode As XmlElement = CType(orxmlDoc.SelectSingleNode("/authenticationinfo/homePageKey"), XmlElement)
                ' Every node is checked before anything is added, so the table holds either all
                ' six settings with Y or only the values code.
                If IsNothing(typeNode) Then
                    isAvailable = False
                End If
                If IsNothing(portalAddressNode) Then
                    isAvailable = False
                End If
                If IsNothing(portNode) Then
                    isAvailable = False
                End If
                If IsNothing(appIdNode) Then
                    isAvailable = False
                End If
                If IsNothing(appKeyNode) Then
                    isAvailable = False
                End If
                If IsNothing(homePageKeyNode) Then
                    isAvailable = False
                End If
                If isAvailable Then
                    ldappro.Add("values", "Y")
                    ldappro.Add("type", typeNode.InnerText)
                    ldappro.Add("portaladdress", portalAddressNode.InnerText)
                    ldappro.Add("port", portNode.InnerText)
                    ldappro.Add("appid", appIdNode.InnerText)
                    ldappro.Add("appkey", appKeyNode.InnerText)
                    ' The homePageKey node's text is stored under the key matchingurl rather than
                    ' under its own name.
                    ldappro.Add("matchingurl", homePageKeyNode.InnerText)
                Else
                    ldappro.Add("values", "C")
                End If

            Else
                ldappro.Add("values", "N")
            End If

        Catch Wex As Net.WebException
            ldappro.Add("values", "I")
        Catch aex As Exception
            ldappro.Add("values", "N")
        End Try

        Return ldappro
    End Function

End Class

End Namespace
