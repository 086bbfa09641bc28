' Adapts a SOAP client of type Canvas to the ILMSServiceAdapter interface. Each working public
' method copies the descriptor's LMSUrl into host, gets the shared client from getCanvasService,
' calls one remote operation with the descriptor's password and often its user name, and parses
' the XML string reply with fixed XPath paths. The parsed results are institutions, courses, a
' participant list, an export status code or an authorization table. Because the client is cached
' and only re-pointed, host must be set before every getCanvasService call. Connection and other
' failures are wrapped in LMSException with message keys, except in GetLDAPData, which reports
' them as codes in its result.
Imports System.IO

Imports Lorvonia.TTSessionLibrary
Imports System.Net
Imports ELLEREN.LMSDescriptor
Imports Lorvonia.TTSessionLibrary.TTDataStore
Imports System.Xml

Namespace LMS.Services.Canvas
    Public Class CanvasServiceAdapter
        Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter

        Private help As New ELLEREN.Helper.LMSHelper
        ''' <summary>
        ''' Base address of the service. Each public method that calls getCanvasService sets it
        ''' from LMSUrl first.
        ''' </summary>
        Private host As String = ""
        ''' <summary>
        ''' Created on the first getCanvasService call and kept for the adapter's lifetime; later
        ''' calls only change its Url.
        ''' </summary>
        Private _Service As Canvas
        Private _ParticipantListName As String = ""
        Private _ParticipantListPath As String = ""
        Private _ParticipantListCreationDate As Date

        Public Function login(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor) As Boolean Implements LMSServiceAdapter.ILMSServiceAdapter.login

        End Function

        ''' <summary>
        ''' Only the password is sent to the service. An empty or missing institutions section
        ''' yields an empty list rather than an error.
        ''' </summary>
        Public Function getInstitutions(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor) As Generic.List(Of API.ILMSInstitution) Implements LMSServiceAdapter.ILMSServiceAdapter.getInstitutions
            Dim institutions As List(Of API.ILMSInstitution) = New List(Of API.ILMSInstitution)
            Dim xmlstring As String
            host = lmsType.LMSUrl

            xmlstring = ""

            Dim doc As XmlDocument = New XmlDocument()
            Dim name As String
            Dim id As String
            Try
                xmlstring = getCanvasService().getInstitutionList(lmsType.Password)

                doc.LoadXml(xmlstring)

                Dim el As XmlElement
                Dim nodeList As XmlNodeList
                ' This path contains a response element, unlike the course and participant paths,
                ' which start at /canvas/responsedata.
                nodeList = doc.SelectNodes("/canvas/response/responsedata/institutions/institute")

                For Each el In nodeList
                    ' Fields are read by position, not by element name: the first child is the id
                    ' and the second is the name. An institute element with fewer than two
                    ' children throws, and the catch below wraps that as LMSException.
                    id = el.ChildNodes(0).InnerText()
                    name = el.ChildNodes(1).InnerText()
                    Dim inst As API.LMSInstitution = New API.LMSInstitution(id, name)
                    institutions.Add(inst)
                Next
            Catch ex As System.Net.WebException
                ' WebException is caught before the general Exception clause, so connection
                ' failures get the connect message instead of the institution message.
                Throw New LMSException(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)
            Catch exp As Exception
                Dim message As String = ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableGetInst", Nothing, Nothing, Nothing)
                ' The generic message is replaced only when the inner exception text contains one
                ' of these phrases; the placeholder <LMSNAME> is filled with Blackboard.
                If (exp.Message.Contains("Property file could not be loaded")) Then
                    message = Replace(Common.Messages.getMessage("LMSServices-BBPropertiesNotSet", Nothing, Nothing, Nothing), "<LMSNAME>", "Blackboard")
                ElseIf (exp.Message.Contains("loader constraints violated when linking")) Then
                    message = ELLEREN.LMS.Common.Messages.getMessage("LMSServices-BBLoaderConstraints", Nothing, Nothing, Nothing)
                End If
                Throw New LMSException(message, exp, LMSException.Type.LMSGeneral)
            End Try


            Return institutions

        End Function

        ''' <summary>
        ''' Sends the password and user name; the institutionid argument is not passed to the
        ''' service.
        ''' </summary>
        Public Function GetCourse(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor, ByVal institutionid As String) As System.Collections.Generic.List(Of ILMSCourse) Implements LMSServiceAdapter.ILMSServiceAdapter.GetCourse
            host = lmsType.LMSUrl
            Dim courses As List(Of ILMSCourse) = New List(Of ILMSCourse)
            Dim xmlstring As String
            Dim doc As XmlDocument = New XmlDocument()
            xmlstring = ""
            Dim id As String
            Dim name As String
            Try
                xmlstring = getCanvasService().getCourseList(lmsType.Password, lmsType.UserName)

                doc.LoadXml(xmlstring)

                Dim xnl As XmlNodeList
                ' Each course element must have at least four children (id, name, membership flag,
                ' role), read by position. If there are fewer, the exception is wrapped as
                ' LMSException by the second catch.
                xnl = doc.SelectNodes("/canvas/responsedata/courses/course")
                Dim el As XmlElement
                For Each el In xnl
                    id = el.ChildNodes(0).InnerText()
                    name = el.ChildNodes(1).InnerText()
                    Dim ismember As String = el.ChildNodes(2).InnerText()
                    Dim role As String = el.ChildNodes(3).InnerText()
                    ' The comparison ignores case. For example, role Student with flag true is
                    ' kept, role INSTRUCTOR with flag false is kept, and role student with flag
                    ' false is skipped. Or does not short-circuit, but both values were already
                    ' read, so this has no effect here.
                    If UCase(role) = "INSTRUCTOR" Or UCase(ismember) = "TRUE" Then
                        Dim crs As ILMSCourse = New API.LMSCourse(id, name)
                        courses.Add(crs)
                    End If

                Next
            Catch ex As System.Net.WebException
                ' Both catch clauses show a message box before throwing, so the user sees a dialog
                ' and the caller still receives the exception.
                MsgBox(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing), MsgBoxStyle.Critical, "DraleZa")
                Throw New LMSException(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)
            Catch exp As Exception
                MsgBox(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableGetCourses", Nothing, Nothing, Nothing), MsgBoxStyle.Critical, "DraleZa")
                Throw New LMSException(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableGetCourses", Nothing, Nothing, Nothing), exp, LMSException.Type.LMSGeneral)
            End Try

            Return courses
        End Function

        ''' <summary>
        ''' Only the service call is inside the Try. Errors from parsing the reply or reading
        ''' missing attributes reach the caller unwrapped, not as LMSException.
        ''' </summary>
        Public Function getParticipantList(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor, ByVal institutionid As String, ByVal courseid As String, ByVal coursename As String) As TTParticipantList Implements LMSServiceAdapter.ILMSServiceAdapter.getParticipantList
            host = lmsType.LMSUrl
            Dim part As TTParticipantList
            Dim exportxml As String
            Try
                exportxml = getCanvasService().getParticipantList(lmsType.Password, lmsType.UserName, courseid)
            Catch ex1 As WebException
                Throw New LMSException(Common.Messages.getMessage("NO-CONNECTION-FOR-IMPORT", Nothing, Nothing, Nothing), ex1, LMSException.Type.LMSGeneral)
            Catch ex2 As Exception
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableToImport", Nothing, Nothing, Nothing), ex2, LMSException.Type.LMSGeneral)
            End Try

            Dim doc As XmlDocument = New XmlDocument()
            doc.LoadXml(exportxml)

            Dim nodeList As XmlNodeList
            nodeList = doc.SelectNodes("/canvas/responsedata/participants/participant")

            ' Name and LMSSource come from the caller's arguments, not from the reply. Both dates
            ' are set to the current local time.
            part = New TTParticipantList
            part.Name = coursename
            part.LMSSource = courseid
            part.CreationDate = Now
            part.ModifiedDate = Now

            'add the header to each ParticipantList
            part.AddHeader("firstname")
            ' The three headers match the three fields set on each participant below.
            part.AddHeader("lastname")
            part.AddHeader("userid")
            Dim firstname, lastname, userid, deviceID, role As String

            For Each el As System.Xml.XmlElement In nodeList

                ' The role, names and device ids are attributes of the participant's first child
                ' element, while userid is an attribute of the participant element itself. A
                ' missing attribute makes .Value throw on Nothing.
                role = el.FirstChild.Attributes("roletype").Value
                ' Only rows whose role equals PARTNER_STUDENT, ignoring case, become participants;
                ' all other roles are skipped silently.
                If UCase(role) = "PARTNER_STUDENT" Then
                    firstname = el.FirstChild.Attributes("firstname").Value
                    lastname = el.FirstChild.Attributes("lastname").Value
                    deviceID = el.FirstChild.Attributes("deviceId").Value
                    userid = el.Attributes("userid").Value

                    Dim p As TTParticipant = part.AddParticipant()
                    p.FirstName = firstname
                    p.LastName = lastname
                    p.Userinfo = userid
                    ' Device ids arrive as one comma-separated attribute. For example, a,b,c
                    ' registers three devices, and twelve ids register only the first ten. An
                    ' empty attribute still splits into one empty element, so Register receives an
                    ' empty string once.
                    Dim deviceIDs() As String = Split(deviceID, ",")
                    Dim deviceCount As Integer = deviceIDs.Count
                    If deviceCount > 10 Then
                        deviceCount = 10
                    End If
                    For i As Integer = 0 To deviceCount - 1
                        p.Register(deviceIDs(i))
                    Next

                End If
            Next

            Return part
        End Function

        ''' <summary>
        ''' The string result comes from implicit conversion: "0" when the status is SUCCESS in any
        ''' case, and "1" for any other status or when the service returns Nothing.
        ''' </summary>
        Public Function ExportSessionData(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor, ByVal strxmlsessiondata As String) As String Implements LMSServiceAdapter.ILMSServiceAdapter.ExportSessionData
            ' Only the service call and the parsing are guarded. The Return statements inside the
            ' Try exit the method directly.
            Dim status As String = ""
            Try
                Dim responsedata As String
                Dim doc As XmlDocument
                Dim hostname As String
                host = lmsType.LMSUrl
                hostname = getCanvasService().Url
                responsedata = ""
                ' The second getCanvasService call returns the same cached client with the same
                ' Url, because host has not changed.
                responsedata = getCanvasService().exportGrade(lmsType.Password, strxmlsessiondata, lmsType.UserName)
                If responsedata Is Nothing Then
                    Return 1
                End If
                'create the document object and load the response
                doc = New XmlDocument()
                doc.LoadXml(responsedata)

                Dim el As XmlElement

                ' A reply without a /canvas/response/status element counts as failure, the same as
                ' a Nothing reply.
                el = doc.SelectSingleNode("/canvas/response/status")
                If (el Is Nothing) Then
                    Return 1
                End If
                status = el.InnerText

                If (UCase(status) = "SUCCESS") Then
                    Return 0
                Else
                    Return 1
                End If


            Catch exw As System.Net.WebException
                ' The connect message's <LMSNAME> placeholder is filled with the text Angel.
                Throw New LMSException(Replace(Common.Messages.getMessage("LMSServices-UnableConnectExport", Nothing, Nothing, Nothing), "<LMSNAME>", "Angel"), exw, LMSException.Type.LMSGeneral)
            Catch ex As Exception
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableToExport", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)
            End Try
        End Function

        ''' <summary>
        ''' Appends the fixed endpoint path to host unless host already ends with the endpoint
        ''' segment. For example, a bare server address gets the full CanvasRegistrationSystem path
        ''' added, while an address already ending in canvasSyncHttpSoap11Endpoint/ is used as is.
        ''' If host is Nothing, the URL becomes the postfix alone.
        ''' </summary>
        Private Function getCanvasService() As Canvas
            Dim PostfixUrl As String
            PostfixUrl = "/CanvasRegistrationSystem/services/canvasSync.canvasSyncHttpSoap11Endpoint/"
            If host IsNot Nothing Then
                If host.EndsWith("canvasSyncHttpSoap11Endpoint/") Then
                    PostfixUrl = ""
                End If
            End If
            ' The client is built only once; after that, just its Url is replaced, so one adapter
            ' instance can switch hosts between calls.
            If (_Service Is Nothing) Then
                _Service = New Canvas(host + PostfixUrl)
            Else
                _Service.Url = host + PostfixUrl
            End If
            Return _Service

        End Function

        ''' <summary>
        ''' Reports the outcome through the values key: Y when all six settings were found, C when
        ''' any is missing, F on a WebException and N on any other error. If the service returns
        ''' Nothing, the table is left empty.
        ''' </summary>
        Public Function GetLDAPData(lmsType As ELLEREN.LMSDescriptor.LMSDescriptor) As Hashtable Implements LMSServiceAdapter.ILMSServiceAdapter.GetLDAPData
            Dim ldapData As New Hashtable
            Try
                host = lmsType.LMSUrl
                Dim returnresults As getAuthorizationDetailsResponse
                Dim validateYN As Boolean = True
                returnresults = getCanvasService().getAuthorizationDetails()
                If returnresults IsNot Nothing Then
                    Dim xml As String = returnresults.[return]

                    Dim doc As XmlDocument = New XmlDocument()
                    doc.LoadXml(xml)

                    ' The paths start at the authenticationinfo root, not at the canvas root used
                    ' by the other replies.
                    Dim authtype As XmlElement = doc.SelectSingleNode("/authenticationinfo/authtype")
                    Dim tokenurl As XmlElement = doc.SelectSingleNode("/authenticationinfo/tokenurl")
                    Dim clientid As XmlElement = doc.SelectSingleNode("/authenticationinfo/clientid")
                    Dim clientsecret As XmlElement = doc.SelectSingleNode("/authenticationinfo/clientsecret")
                    Dim responsetype As XmlElement = doc.SelectSingleNode("/authenticationinfo/responsetype")
                    Dim redirecturi As XmlElement = doc.SelectSingleNode("/authenticationinfo/redirecturi")
                    If IsNothing(authtype) Then
                        validateYN = False
                    End If
                    If IsNothing(tokenurl) Then
                        validateYN = False
                    End If
                    If IsNothing(clientid) Then
                        validateYN = False
                    End If
                    If IsNothing(clientsecret) Then
                        validateYN = False
                    End If
                    If IsNothing(responsetype) Then
                        validateYN = False
                    End If
                    If IsNothing(redirecturi) Then
                        validateYN = False
                    End If


                    ' The InnerText reads below are reached only when all six elements exist, so
                    ' none of them is Nothing here.
                    If validateYN = True Then
                        ldapData.Add("values", "Y")
                        ldapData.Add("type", "LDAP")
                        ldapData.Add("authtype", authtype.InnerText)
                        ldapData.Add("tokenurl", tokenurl.InnerText)
                        ldapData.Add("clientid", clientid.InnerText)
                        ldapData.Add("clientsecret", clientsecret.InnerText)
                        ldapData.Add("responsetype", responsetype.InnerText)
                        ldapData.Add("redirecturi", redirecturi.InnerText)
                    Else
                        ldapData.Add("values", "C")
                    End If
                End If

            Catch ex1 As System.Net.WebException
                ldapData.Add("values", "F")

            Catch ex2 As Exception
                ldapData.Add("values", "N")

            End Try

            Return ldapData
        End Function
    End Class
End Namespace
