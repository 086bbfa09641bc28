' Connects the application to a remote school-data web service over three SOAP-style clients
' (login, course menus and tests) and turns their responses into institutions, courses, rosters
' and export results. Each service call returns a StructMap whose "pmdoc" entry holds an XML
' document; getPMDoc and getValue extract it and the public methods read fields by XPath. Calls
' must follow an order: login stores the session token and user id that every later call sends,
' and getInstitutions fills the institution list that GetCourse searches. The host field is shared
' by all three clients, and most public methods reset it from the descriptor before calling out.
Imports System.Xml
Imports ELLEREN.LMS.Services.FenraRia
Imports Lorvonia.TTSessionLibrary
Imports ELLEREN.LMSDescriptor
Imports ELLEREN.LMS.Common
Imports ELLEREN.LMS.API

Namespace LMS.Services.FenraRia

    Public Class FenraRiaServiceAdapter
        Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter

        ''' <summary>
        ''' Declared and created with the adapter, though no member shown here reads it.
        ''' </summary>
        Dim help As New ELLEREN.Helper.LMSHelper

        ''' <summary>
        ''' Base address or full endpoint used by the getPM*Service helpers; rewritten by login from
        ''' the server's reply and by most public methods from the descriptor.
        ''' </summary>
        Private host As String = ""

        ''' <summary>
        ''' Service clients are created lazily on first use and then reused, with only their Url
        ''' updated on later calls.
        ''' </summary>
        Private pmLoginService As loginService
        Private pmCourseService As courseService
        Private pmGradeService As gradeService

        ''' <summary>
        ''' Session values filled in by login and sent with every later service request; they stay
        ''' Nothing until login has parsed a reply.
        ''' </summary>
        Private m_SessionToken As String
        Private m_UserId As String
        Private m_DistrictId As String

        ''' <summary>
        ''' Cache of the last getInstitutions result; GetCourse looks institutions up here rather
        ''' than calling the service again.
        ''' </summary>
        Private m_Institutions As List(Of ILMSInstitution)

        ''' <summary>
        ''' Set by callers through CourseId; GetTests sends it as the class whose tests are listed.
        ''' </summary>
        Private m_CourseId As String = Nothing
        Private m_SessionName As String = Nothing

        ''' <summary>
        ''' Test name to test id, rebuilt by GetTests each time it runs.
        ''' </summary>
        Private m_TestIds As SortedList(Of String, String) = Nothing

        Public ReadOnly Property SessionToken() As String
            Get
                Return m_SessionToken
            End Get
        End Property

        Public ReadOnly Property UserId() As String
            Get
                Return m_UserId
            End Get
        End Property

        Public ReadOnly Property DistrictId() As String
            Get
                Return m_DistrictId
            End Get
        End Property

        Public Property CourseId() As String
            Get
                Return m_CourseId
            End Get
            Set(ByVal value As String)
                m_CourseId = value
            End Set
        End Property

        Public Property SessionName() As String
            Get
                Return m_SessionName
            End Get
            Set(ByVal value As String)
                m_SessionName = value
            End Set
        End Property

        ''' <summary>
        ''' Returns False when the service gives no reply or the reply's validLogin is not exactly
        ''' "true"; every exception raised inside the Try, including a missing XML node, is rethrown
        ''' as an LMSException of type LMSLoginError.
        ''' </summary>
        Public Function login(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Boolean Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.login

            Const err_pm_unable_connect As String = "LMSServices-UnableConnect"
            Const err_pm_login_failed As String = "LOGIN-FAILED"

            Dim loggedIntoPM As Boolean = False
            ' Used only to reach the login endpoint; the reply's serviceURL replaces it below.
            Me.host = lmsType.LMSUrl
            Dim usr As String = lmsType.UserName
            Dim pwd As String = lmsType.Password
            Dim structMap As StructMap = Nothing
            Try
                ' The thrown message is matched again in the Catch block, which maps it to the
                ' unable-connect text, so the two strings must stay identical.
                If Not System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable Then
                    'throw exception if network not available
                    Throw New System.Exception("Internet not available")
                Else
                    structMap = getPMLoginService().GetAuthentication(usr, pwd, "Lorvonia", False)
                End If

                If structMap Is Nothing Then
                    Return False
                End If

                ' A reply without the "pmdoc" entry yields an empty document, so the next
                ' SelectSingleNode returns Nothing and reading InnerText throws, ending in the
                ' generic login-failed message.
                Dim xmlDoc As XmlDocument = getPMDoc(structMap)
                ' Token, user id and district id are stored before validLogin is checked, so they
                ' are set even when login returns False.
                Me.m_SessionToken = xmlDoc.SelectSingleNode("/pmDoc/sessionCode").InnerText

                Me.m_UserId = xmlDoc.SelectSingleNode("/pmDoc/PMUserId").InnerText
                Me.m_DistrictId = xmlDoc.SelectSingleNode("/pmDoc/PMDistrictId").InnerText
                ' The server-supplied address becomes the host for later calls, trimmed of
                ' surrounding whitespace.
                Me.host = xmlDoc.SelectSingleNode("pmDoc/serviceURL").InnerText
                If Me.host IsNot Nothing Then Me.host = Me.host.Trim

                Dim validLogin As String = xmlDoc.SelectSingleNode("pmDoc/validLogin").InnerText
                ' The comparison is exact, so "True" or "TRUE" counts as a failed login.
                If String.IsNullOrEmpty(validLogin) OrElse (validLogin <> "true") Then
                    Return False
                End If
            Catch execpt As Exception
                Dim logError As String
                ' Known fragments of the exception text choose the user message; anything
                ' unmatched falls back to login-failed.
                If (execpt.Message.Contains("Internet not available")) Then
                    logError = Messages.getMessage(err_pm_unable_connect)
                ElseIf (execpt.Message.Contains("Invalid URI")) Then
                    logError = Messages.getMessage(err_pm_login_failed)
                ElseIf (execpt.Message.Contains("HTTP status 404")) Then
                    logError = Messages.getMessage(err_pm_login_failed)
                ElseIf (execpt.Message.Contains("remote name could not be resolved")) Then
                    logError = Messages.getMessage(err_pm_login_failed)
                ElseIf (execpt.Message.Contains("Property file could not be loaded")) Then
                    ' The <LMSNAME> placeholder in the message is filled with the PMNAME constant.
                    logError = Replace(Messages.getMessage("LMSServices-BBPropertiesNotSet"), "<LMSNAME>", PMNAME)
                ElseIf (execpt.Message.Contains("loader constraints violated when linking")) Then
                    logError = Messages.getMessage("LMSServices-BBLoaderConstraints")
                Else
                    logError = Messages.getMessage(err_pm_login_failed)
                End If
                Throw New LMSException(logError, execpt, LMSException.Type.LMSLoginError)
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Requires a prior successful login, because the request carries m_SessionToken and
        ''' m_UserId.
        ''' </summary>
        Public Function getInstitutions(ByVal lmsType As LMSDescriptor.LMSDescriptor) As System.Collections.Generic.List(Of ELLEREN.LMS.API.ILMSInstitution) Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.getInstitutions

            ' Resetting before the Try means a failed call leaves an empty list, not the previous
            ' one, so GetCourse then finds no institution.
            m_Institutions = New List(Of ILMSInstitution) 'reset everytime it is called
            Me.host = lmsType.LMSUrl
            Try
                Dim structMap As StructMap = Nothing
                ' A Nothing reply makes getValue throw on structMap.item, which lands in the
                ' general Catch and reports unable-to-get-institutions.
                structMap = getPMCourseService().GetBuildings(m_SessionToken, m_UserId, False)

                Dim xmlDoc As XmlDocument = getPMDoc(structMap)

                Dim buildingList As XmlNodeList = xmlDoc.SelectNodes("/pmDoc/buildings/building")
                Dim buildingId, buildingName, buildingtype As String
                Dim lmsInst As ELLEREN.LMS.API.LMSInstitution = Nothing
                For Each building As XmlNode In buildingList
                    ' Each building must have all three child elements; a missing one throws and
                    ' aborts the whole list.
                    buildingId = building.SelectSingleNode("buildingId").InnerText
                    buildingName = building.SelectSingleNode("buildingName").InnerText
                    buildingtype = building.SelectSingleNode("buildingType").InnerText
                    lmsInst = New ELLEREN.LMS.API.LMSInstitution(buildingId, buildingName)
                    lmsInst.Type = buildingtype
                    m_Institutions.Add(lmsInst)
                Next
            Catch exwebexcept As System.Net.WebException
                ' Network-level failures get the connect message; all other errors are mapped
                ' below.
                Throw New LMSException(Messages.getMessage("LMSServices-UnableConnect"), exwebexcept, LMSException.Type.LMSGeneral)
            Catch execpt As Exception
                Dim logError As String = Messages.getMessage("LMSServices-UnableGetInst")
                If (execpt.Message.Contains("Property file could not be loaded")) Then
                    logError = Replace(Messages.getMessage("LMSServices-BBPropertiesNotSet"), "<LMSNAME>", PMNAME)
                ElseIf (execpt.Message.Contains("loader constraints violated when linking")) Then
                    logError = Messages.getMessage("LMSServices-BBLoaderConstraints")
                End If
                Throw New LMSException(logError, execpt, LMSException.Type.LMSGeneral)
            End Try

            Return m_Institutions
        End Function

        ''' <summary>
        ''' institutionid is compared to each cached institution's Name, not its Id, and only the
        ''' first match is used; with no match inst stays Nothing, inst.Id throws, and the user sees
        ''' the unable-to-get-courses box.
        ''' </summary>
        Public Function GetCourse(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal institutionid As String) As System.Collections.Generic.List(Of ILMSCourse) Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.GetCourse
            Me.host = lmsType.LMSUrl
            Dim courses As New List(Of ILMSCourse)
            Dim structMap As StructMap = Nothing
            Dim xmlDoc As XmlDocument
            Try
                Dim buildingId, classId, className, studentCount As String
                Dim classList As XmlNodeList
                Dim lmsCourse As ELLEREN.LMS.API.LMSCourse = Nothing
                Dim inst As ILMSInstitution = Nothing
                ' Throws if getInstitutions was never called, since m_Institutions is then
                ' Nothing; the error is reported like any other.
                For Each candidate As ILMSInstitution In m_Institutions
                    If candidate.Name = institutionid Then
                        inst = candidate
                        Exit For
                    End If
                Next

                ' The user id is sent twice, once as the caller and once as the teacher whose
                ' classes are listed.
                structMap = getPMCourseService().GetBuildingTeacherClasses(m_SessionToken, m_UserId, inst.Id, m_UserId, False)
                xmlDoc = getPMDoc(structMap)

                classList = xmlDoc.SelectNodes("/pmDoc/classes/class")
                For Each pmClass As XmlNode In classList 'classId, buildingId, className, studentCount
                    classId = pmClass.SelectSingleNode("classId").InnerText
                    buildingId = pmClass.SelectSingleNode("buildingId").InnerText
                    className = pmClass.SelectSingleNode("className").InnerText
                    studentCount = pmClass.SelectSingleNode("studentCount").InnerText
                    lmsCourse = New ELLEREN.LMS.API.LMSCourse(classId, className)
                    lmsCourse.BuildingId = buildingId
                    lmsCourse.StudentCount = studentCount
                    courses.Add(lmsCourse)
                Next
            Catch exwebexcept As System.Net.WebException
                ' This method shows a message box before rethrowing, unlike the other methods, so
                ' callers should not show a second one for the same error.
                MsgBox(Messages.getMessage("LMSServices-UnableConnect"), MsgBoxStyle.Critical, "DraleZa")
                Throw New LMSException(Messages.getMessage("LMSServices-UnableConnect"), exwebexcept, LMSException.Type.LMSGeneral)
            Catch execpt As Exception
                MsgBox(Messages.getMessage("LMSServices-UnableGetCourses"), MsgBoxStyle.Critical, "DraleZa")
                Throw New LMSException(Messages.getMessage("LMSServices-UnableGetCourses"), execpt, LMSException.Type.LMSGeneral)
            End Try

            Return courses
        End Function

        ''' <summary>
        ''' The header list is created before the Try and the service is queried inside it, so any
        ''' failure discards the partly built list and throws an LMSException instead.
        ''' </summary>
        Public Function getParticipantList(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal institutionid As String, ByVal courseid As String, ByVal coursename As String) As Lorvonia.TTSessionLibrary.TTParticipantList Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.getParticipantList

            ' courseid is sent to the service as the class id and also kept as the list's
            ' LMSSource.
            Me.host = lmsType.LMSUrl
            Dim structMap As StructMap = Nothing

            Dim list As New TTParticipantList
            list.Name = coursename
            list.LMSSource = courseid
            list.CreationDate = Now
            list.ModifiedDate = Now

            ' Headers are added in this order: last name, first name, user id, then the key
            ' column.
            list.addHeader("lastname")
            list.addHeader("firstname")
            list.addHeader("userid")

            ' Per-participant values are set under kFenraRiaId, so this header has to
            ' use the same constant.
            list.addHeader(MakePrimary(kFenraRiaId))

            Try

                structMap = getPMCourseService().GetClassStudents(m_SessionToken, m_UserId, courseid, False)
                Dim xmlDoc As XmlDocument = getPMDoc(structMap)

                Dim studentList As XmlNodeList = xmlDoc.SelectNodes("/pmDoc/students/student")
                Dim userinfo, studentid, lastname, firstname, deviceid As String
                deviceid = ""
                Dim studentRegistered As Boolean = False
                Dim participant As Lorvonia.TTSessionLibrary.TTParticipant = Nothing
                For Each student As XmlNode In studentList
                    ' The service's own student id goes into the key column, and the SIS id
                    ' becomes UserInfo.
                    studentid = student.SelectSingleNode("PMStudentId").InnerText
                    userinfo = student.SelectSingleNode("SISStudentId").InnerText
                    lastname = student.SelectSingleNode("lastName").InnerText
                    firstname = student.SelectSingleNode("firstName").InnerText
                    ' A missing device_id element or an empty one both leave the participant
                    ' unregistered at this point.
                    If Not IsNothing(student.SelectSingleNode("device_id")) Then
                        deviceid = student.SelectSingleNode("device_id").InnerText
                    Else
                        deviceid = Nothing
                    End If
                    participant = list.AddParticipant()
                    participant.SetHeader(kFenraRiaId, studentid)
                    participant.UserInfo = userinfo
                    participant.LastName = lastname
                    participant.FirstName = firstname
                    ' One student with a device id is enough to turn off the automatic numbering
                    ' below.
                    If Not String.IsNullOrEmpty(deviceid) Then
                        studentRegistered = True
                        participant.Register(deviceid)
                    End If
                Next
                'Set all the participants to auto-register
                If studentRegistered = False Then
                    For i As Integer = 0 To (list.Count - 1)
                        list.Participants(i).Register(i + 1)
                    Next
                End If
            Catch exwebexcept As System.Net.WebException
                Throw New LMSException(Messages.getMessage("LMSServices-UnableConnect"), exwebexcept, LMSException.Type.LMSGeneral)
            Catch execpt As Exception
                Throw New LMSException(Messages.getMessage("LMSServices-UnableToImport"), execpt, LMSException.Type.LMSGeneral)
            End Try

            Return list
        End Function

        ''' <summary>
        ''' Unlike the other public methods, host is not reset from lmsType here, so the request
        ''' goes to whatever host the previous call left.
        ''' </summary>
        Public Function ExportSessionData(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal strxmlsessiondata As String) As String Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.ExportSessionData
            Try
                ' Blocks the calling thread for one second before each export.
                System.Threading.Thread.Sleep(1000)
                Dim structMap As StructMap = Nothing
                structMap = getPMGradeService().AddStudentTestResults(m_SessionToken, m_UserId, strxmlsessiondata, False)
                ' Status values are returned as the String this interface method declares.
                If IsNothing(structMap) Then
                    Return TTExportStatus.Failed
                End If
                Dim returnValue As String = getValue(structMap, "returnValue")
                ' A missing returnValue or "0" means failure; any other value is taken as success.
                If IsNothing(returnValue) OrElse (returnValue = "0") Then
                    Return TTExportStatus.Failed
                End If
            Catch exwebexcept As System.Net.WebException
                ' Connection failures during export name the LMS through the <LMSNAME>
                ' placeholder.
                Throw New LMSException(Replace(Messages.getMessage("LMSServices-UnableConnectExport"), "<LMSNAME>", PMNAME), exwebexcept, LMSException.Type.LMSGeneral)
            Catch execpt As Exception
                Throw New LMSException(Messages.getMessage("LMSServices-UnableToExport"), execpt, LMSException.Type.LMSGeneral)
            End Try
            Return TTExportStatus.Successful
        End Function

        ''' <summary>
        ''' Needs CourseId to be set and login to have run; returns False on a Nothing reply or any
        ''' exception, and in the latter case m_TestIds may be partly filled.
        ''' </summary>
        Private Function GetTests() As Boolean
            m_TestIds = New SortedList(Of String, String)
            Dim sessionObjId As String = Nothing
            Dim sessionObjValue As String = Nothing
            Dim structMap As StructMap = Nothing
            Try
                structMap = getPMCourseService().GetClassTests(m_SessionToken, m_UserId, m_CourseId, False)
                If IsNothing(structMap) Then Return False
                Dim xmlDoc As XmlDocument = getPMDoc(structMap)
                ' If the reply has no tests element this is Nothing, the loop throws, and the
                ' method returns False.
                Dim xmlObjects As XmlNode = xmlDoc.SelectSingleNode("/pmDoc/tests")
                sessionObjId = Nothing
                sessionObjValue = Nothing
                For Each obj As XmlNode In xmlObjects.ChildNodes
                    ' Each test's id and name are read from the PRE child of testId and testName.
                    sessionObjId = obj.SelectSingleNode("testId/PRE").InnerText
                    sessionObjValue = obj.SelectSingleNode("testName/PRE").InnerText
                    ' Keyed by name, so when two tests share a name the first id read is kept.
                    If Not m_TestIds.ContainsKey(sessionObjValue) Then
                        m_TestIds.Add(sessionObjValue, sessionObjId)
                    End If

                Next
            Catch execpt As Exception
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Always returns Nothing; this adapter supplies no directory data.
        ''' </summary>
        Public Function GetLDAPData(ByVal lmsType As LMSDescriptor.LMSDescriptor) As System.Collections.Hashtable Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.GetLDAPData
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns an empty XmlDocument rather than Nothing when the "pmdoc" entry is absent, so
        ''' callers fail later at node lookup instead of here.
        ''' </summary>
        Private Function getPMDoc(ByVal structMap As StructMap) As XmlDocument
            Dim xmlDoc As New XmlDocument
            Dim pmResponse As String = getValue(structMap, "pmdoc")
            If pmResponse IsNot Nothing Then
                xmlDoc.LoadXml(pmResponse)
            End If
            Return xmlDoc
        End Function

        ''' <summary>
        ''' Scans the StructMap's items in order and returns the val of the first item whose key
        ''' equals dataType, or Nothing when none does; the members are reached late-bound, and a
        ''' Nothing structMap throws.
        ''' </summary>
        Private Function getValue(ByVal structMap As StructMap, ByVal dataType As String) As String
            For Each item As Object In structMap.item
                If item.key = dataType Then
                    Return item.val
                End If
            Next
            Return Nothing
        End Function

        Private Function getPMLoginService() As loginService
            Dim webPath As String = "/ws/lorvonia/login.cfc"
            ' host may hold either a base address or the full endpoint. The path is appended only
            ' to a base address: "/ws/lorvonia/login.cfc" is added unless host already ends with
            ' it.
            If (host IsNot Nothing) AndAlso host.EndsWith("ws/lorvonia/login.cfc") Then
                webPath = ""
            End If
            If pmLoginService Is Nothing Then
                pmLoginService = New loginService(host + webPath)
            Else
                pmLoginService.Url = host + webPath
            End If
            Return pmLoginService
        End Function

        ''' <summary>
        ''' Same rule as getPMLoginService for the menu-selection endpoint: a host of "h/app"
        ''' becomes "h/app/ws/lorvonia/menuSelections.cfc", while a host already ending in that path
        ''' is used as given.
        ''' </summary>
        Private Function getPMCourseService() As courseService

            Dim webPath As String = "/ws/lorvonia/menuSelections.cfc"
            If (host IsNot Nothing) AndAlso host.EndsWith("ws/lorvonia/menuSelections.cfc") Then
                webPath = ""
            End If

            ' The client is built once and then only repointed, so its settings carry over between
            ' calls while its address follows the current host.
            If pmCourseService Is Nothing Then
                pmCourseService = New courseService(host + webPath)
            Else
                pmCourseService.Url = host + webPath
            End If
            Return pmCourseService
        End Function

        ''' <summary>
        ''' Builds the tests endpoint used by ExportSessionData, with the same
        ''' append-unless-already-present rule as the other two helpers.
        ''' </summary>
        Private Function getPMGradeService() As gradeService

            Dim webPath As String = "/ws/lorvonia/tests.cfc"
            If (host IsNot Nothing) AndAlso host.EndsWith("ws/lorvonia/tests.cfc") Then
                webPath = ""
            End If

            If pmGradeService Is Nothing Then
                pmGradeService = New gradeService(host + webPath)
            Else
                pmGradeService.Url = host + webPath
            End If
            Return pmGradeService
        End Function


        ''' <summary>
        ''' Header name of the roster's key column and the key under which each participant's
        ''' service id is stored.
        ''' </summary>
        Public Const kFenraRiaId As String = "Performance Matters ID"

        ''' <summary>
        ''' Name of the roster's key column. Participants store the Performance Matters id under this
        ''' header (SetHeader) and the export reads it back by the same name, so it keeps its name.
        ''' </summary>
        Private Shared Function MakePrimary(ByVal headerName As String) As String
            Return headerName
        End Function
        ''' <summary>
        ''' Substituted for &lt;LMSNAME&gt; in user-facing error messages.
        ''' </summary>
        Private Const PMNAME As String = "Performance Matters"

    End Class

End Namespace
