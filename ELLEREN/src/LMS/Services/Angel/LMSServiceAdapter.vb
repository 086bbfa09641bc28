' Holds completion-argument types for asynchronous web service calls, and an adapter that talks to
' an LMS web service through a proxy. Each interface method on the adapter first copies the
' descriptor's URL into the shared host field. It then calls getBlackboardService, which builds
' one cached proxy or points it at that host plus the service path, so host must be set before
' each call. Replies come back as XML strings, which XPath queries turn into institutions,
' instructor courses, participant lists or an export status code. Failures are rethrown as
' LMSException with a localized message chosen by exception type or message text, and a
' participant list can then be saved to the repository or to a file picked in a save dialog.
Imports System.Net.NetworkInformation
Imports System.Xml
Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository
Imports ELLEREN.LMSDescriptor
Imports ELLEREN.LMS.API
Imports ELLEREN.Helper

Namespace LMS.Services.Angel
''' <summary>
''' Carries the outcome of an asynchronous grade export, and Result reads the first item of the
''' results array as a string.
''' </summary>
<System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class ExportGradesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Values handed over by the completed call; only index 0 is ever read.
    ''' </summary>
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' RaiseExceptionIfNecessary throws when the operation failed or was cancelled, so
            ' Result only yields a value from a call that completed normally.
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), String)
        End Get
    End Property
End Class

''' <summary>
''' Carries the outcome of an asynchronous user authentication, and Result reads the first item of
''' the results array as a string.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")> _
Public Class UserAuthenticationCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' Reading Result after a failed or cancelled call throws instead of returning a value.
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), String)
        End Get
    End Property
End Class

''' <summary>
''' Carries the outcome of an asynchronous single sign-on authentication, and Result reads the first
''' item of the results array as a string.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class SSOAuthenticationCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' Reading Result after a failed or cancelled call throws instead of returning a value.
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), String)
        End Get
    End Property
End Class

End Namespace
Namespace LMS.Services.Blackboard
''' <summary>
''' One instance keeps the last host and a reused proxy, so every call made on the same instance
''' shares that state.
''' </summary>
Public Class BlackboardServiceAdapter
    Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter

    Dim help As New LMSHelper()

    ''' <summary>
    ''' Base URL of the LMS server, overwritten from the descriptor by each interface method before
    ''' the proxy is fetched; getBlackboardService reads it to build the endpoint.
    ''' </summary>
    Dim host As String = ""

    ''' <summary>
    ''' Proxy created on first use and re-pointed on later calls instead of being rebuilt.
    ''' </summary>
    Dim bbService As BlackBoardWebService

    ''' <summary>
    ''' These three fields record the last list saved through SaveParticipantList as a non-template;
    ''' nothing else in the class sets them.
    ''' </summary>
    Private _ParticipantListName As String = ""
    Private _ParticipantListPath As String = ""
    Private _ParticipantListCreationDate As Date


    ''' <summary>
    ''' Checks the descriptor's user name and password against the server and returns True only when
    ''' the reply's ValidUser element reads exactly "true"; the comparison is case-sensitive, so
    ''' "True" gives False.
    ''' </summary>
    Public Function login(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor) As Boolean Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.login

        host = lmsType.LMSUrl
        Dim authToken As String = lmsType.UserName
        Dim authSecret As String = lmsType.Password
        Dim ok As Boolean = False

        Dim result As String = Nothing
        Try
            ' Network availability is checked first so that an offline machine gets the connection
            ' message instead of a login failure; the Catch below matches the thrown text again.
            If NetworkInterface.GetIsNetworkAvailable() = True Then
                result = getBlackboardService.validateUser(host, "", authToken, authSecret)
            Else
                Throw New Exception("Internet not available")
            End If
        Catch ex As Exception
            Dim msg As String
            ' The exception text is matched by substring to pick a message: offline maps to the
            ' connection message, property-file and loader errors get their own messages, and bad
            ' URIs, 404s, unresolved names and everything else report a failed login, all rethrown
            ' as LMSLoginError.
            If ex.Message.Contains("Internet not available") Then
                msg = ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableConnect")
            ElseIf ex.Message.Contains("Invalid URI") Then
                msg = ELLEREN.LMS.Common.Messages.getMessage("LOGIN-FAILED")
            ElseIf ex.Message.Contains("HTTP status 404") Then
                msg = ELLEREN.LMS.Common.Messages.getMessage("LOGIN-FAILED")
            ElseIf ex.Message.Contains("remote name could not be resolved") Then
                msg = ELLEREN.LMS.Common.Messages.getMessage("LOGIN-FAILED")
            ElseIf ex.Message.Contains("Property file could not be loaded") Then
                ' The <LMSNAME> placeholder in the message is filled with the LMS name.
                msg = Replace(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-BBPropertiesNotSet"), "<LMSNAME>", "Blackboard")
            ElseIf ex.Message.Contains("loader constraints violated when linking") Then
                msg = ELLEREN.LMS.Common.Messages.getMessage("LMSServices-BBLoaderConstraints")
            Else
                msg = ELLEREN.LMS.Common.Messages.getMessage("LOGIN-FAILED")
            End If
            Throw New LMSException(msg, ex, LMSException.Type.LMSLoginError)
        End Try

        ' A Nothing reply counts as not validated rather than as an error; parsing runs outside
        ' the Try, so malformed reply XML surfaces as an XmlException instead of an LMSException.
        If result Is Nothing Then
            Return False
        Else
            Dim doc As New XmlDocument
            doc.LoadXml(result)
            Dim rootnode As XmlElement
            ' A reply without the ValidUser element also yields False.
            rootnode = doc.SelectSingleNode("/DraleZa_BB/ValidUser")
            If rootnode Is Nothing Then
                Return False
            Else
                If rootnode.InnerText = "true" Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If

    End Function
    Private Function getBlackboardService() As BlackBoardWebService
        ' A bare server URL gets this service path appended, while a host that already ends with
        ' the service path is used as is, so both forms of URL reach the same endpoint.
        Dim wsLoc As String = "/webapps/bb32-Blackboard-DraleZa-bb_bb60/services/bbtp_v3_2"
        If Not host Is Nothing AndAlso host.EndsWith("services/bbtp_v3_2") Then
            wsLoc = ""
        End If
        ' Only one proxy object exists per adapter; later calls just change its Url to the current
        ' host.
        If bbService Is Nothing Then
            bbService = New BlackBoardWebService(host & wsLoc)
        Else
            bbService.Url = host & wsLoc
        End If
        Return bbService
    End Function

    ''' <summary>
    ''' Returns one institution per Institution element, using the element's text as both its id and
    ''' its display name; when no elements match, the list comes back empty.
    ''' </summary>
    Public Function getInstitutions(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor) As List(Of ELLEREN.LMS.API.ILMSInstitution) Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.getInstitutions
        Dim institutions As List(Of ELLEREN.LMS.API.ILMSInstitution) = New List(Of ELLEREN.LMS.API.ILMSInstitution)
        host = lmsType.LMSUrl
        Dim xmlstring As String = ""
        Dim xmldoc As New XmlDocument

        Try
            xmlstring = getBlackboardService().getInstitutionsList(host)
            xmldoc.LoadXml(xmlstring)
            Dim rootelement As XmlElement
            Dim rootnodes As XmlNodeList
            rootnodes = xmldoc.SelectNodes("/DraleZa_BB/BB_Institutions/Institution")
            For Each rootelement In rootnodes
                Dim institutionid As String = rootelement.InnerText
                Dim inst As ELLEREN.LMS.API.LMSInstitution = New ELLEREN.LMS.API.LMSInstitution(institutionid, institutionid)
                institutions.Add(inst)
            Next
        Catch ex As System.Net.WebException
            Throw New LMSException(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableConnect"), ex, LMSException.Type.LMSGeneral)
        Catch ex As Exception
            Dim msg As String = ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableGetInst")
            If ex.Message.Contains("Property file could not be loaded") Then
                msg = Replace(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-BBPropertiesNotSet"), "<LMSNAME>", "Blackboard")
            ElseIf ex.Message.Contains("loader constraints violated when linking") Then
                msg = ELLEREN.LMS.Common.Messages.getMessage("LMSServices-BBLoaderConstraints")
            End If
            Throw New LMSException(msg, ex, LMSException.Type.LMSGeneral)
        End Try

        Return institutions
    End Function

    ''' <summary>
    ''' Returns only courses the user teaches, taking each Course element's batch_uid as the id and
    ''' its text as the name.
    ''' </summary>
    Public Function GetCourse(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor, ByVal institutionid As String) As List(Of ILMSCourse) Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.GetCourse
        host = lmsType.LMSUrl

        Dim courses As List(Of ILMSCourse) = New List(Of ILMSCourse)
        Dim xmlstring As String = ""

        Dim xmldoc As New XmlDocument

        Try

            xmlstring = getBlackboardService.getCourseList(host, institutionid, lmsType.UserName)
            xmldoc.LoadXml(xmlstring)
            Dim rootelement As XmlElement
            Dim rootnodes As XmlNodeList
            rootnodes = xmldoc.SelectNodes("/DraleZa_BB/BB_Courses/Course")
            For Each rootelement In rootnodes
                Dim courseid As String = rootelement.GetAttribute("batch_uid")
                Dim coursename As String = rootelement.InnerText
                ' Both attributes must exist before a course is considered, and then role
                ' INSTRUCTOR or act_as_instructor TRUE in any case keeps it. For example, role
                ' student with act_as_instructor true is kept, but a course lacking the role
                ' attribute is skipped whatever act_as_instructor says.
                If rootelement.HasAttribute("role") And rootelement.HasAttribute("act_as_instructor") Then
                    If UCase(rootelement.GetAttribute("role")) = "INSTRUCTOR" Or UCase(rootelement.GetAttribute("act_as_instructor")) = "TRUE" Then
                        Dim course As ELLEREN.LMS.API.LMSCourse = New ELLEREN.LMS.API.LMSCourse(courseid, coursename)
                        courses.Add(course)
                    End If
                End If

            Next

        Catch wex As System.Net.WebException
            ' Failures here show a message box before rethrowing, so the message reaches the user
            ' both here and through the LMSException.
            MsgBox(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableConnect"), MsgBoxStyle.Critical, "DraleZa")
            Throw New LMSException(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableConnect"), wex, LMSException.Type.LMSGeneral)
        Catch ex As Exception
            MsgBox(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableGetCourses"), MsgBoxStyle.Critical, "DraleZa")
            Throw New LMSException(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableGetCourses"), ex, LMSException.Type.LMSGeneral)
        End Try

        Return courses

    End Function

    ''' <summary>
    ''' Builds a participant list for one course from the server's user XML, leaving out users who
    ''' act as instructor.
    ''' </summary>
    Public Function getParticipantList(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor, ByVal institutionid As String, ByVal courseid As String, ByVal coursename As String) As Lorvonia.TTSessionLibrary.TTParticipantList Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.getParticipantList
        host = lmsType.LMSUrl
        ' The service takes an array of course ids, and only the one given is sent.
        Dim ch() As String = {courseid}
        Dim deviceCount As Integer = 0
        Dim xStr As String
        Try
            xStr = getBlackboardService().importParticipantListExt(host, institutionid, lmsType.UserName, ch)
        Catch wex As System.Net.WebException
            Throw New LMSException(ELLEREN.LMS.Common.Messages.getMessage("NO-CONNECTION-FOR-IMPORT"), wex, LMSException.Type.LMSGeneral)
        Catch wex As System.Exception
            Throw New LMSException(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableToImport"), wex, LMSException.Type.LMSGeneral)
        End Try

        Dim doc As New XmlDocument
        ' Parsing runs outside the Try, so a malformed reply raises XmlException unwrapped.
        doc.LoadXml(xStr)
        Dim rootnodes As XmlNodeList = doc.SelectNodes("/DraleZa_BB/BB_Users/BB_User")

        Dim list As New Lorvonia.TTSessionLibrary.TTParticipantList
        Dim instructor As Boolean
        ' The list is named after the course, records the course id as its LMS source and stamps
        ' both dates with the import time.
        list.Name = coursename
        list.LMSSource = courseid
        list.CreationDate = Now
        list.ModifiedDate = Now

        ' Three header columns are added before any participant is created.
        list.AddHeader("firstname")
        list.AddHeader("lastname")
        list.AddHeader("userid")

        For Each rootelement As XmlElement In rootnodes
            Dim bbCourse As XmlNode = rootelement.SelectSingleNode("BB_Course")
            ' The attribute text is converted to Boolean implicitly: "true" or "false" in any case
            ' converts, while text that is neither Boolean nor numeric throws
            ' InvalidCastException, and a user without a BB_Course child throws
            ' NullReferenceException.
            instructor = bbCourse.Attributes("act_as_instructor").Value
            If Not instructor Then
                Dim deviceidsonline As String
                Dim parts() As String
                Dim firstname, lastname, userinfo As String
                ' Each of these child elements must exist, since a missing one makes InnerText
                ' throw NullReferenceException.
                firstname = rootelement.SelectSingleNode("First_Name").InnerText
                lastname = rootelement.SelectSingleNode("Last_Name").InnerText
                deviceidsonline = rootelement.SelectSingleNode("Device_Id").InnerText
                userinfo = rootelement.SelectSingleNode("BB_User_Id").InnerText


                Dim part As Lorvonia.TTSessionLibrary.TTParticipant
                part = list.AddParticipant()
                part.FirstName = firstname
                part.LastName = lastname
                part.Userinfo = userinfo

                ' Device_Id holds comma-separated device ids, and at most the first ten are
                ' registered; for example "a,b,c" registers three, and a list of twelve registers
                ' only the first ten.
                parts = Split(deviceidsonline, ",")
                deviceCount = parts.Count

                If deviceCount > 10 Then
                    deviceCount = 10
                End If

                For i As Integer = 0 To deviceCount - 1
                    part.Register(parts(i))
                Next
            End If
        Next
        Return list
    End Function

    ''' <summary>
    ''' Creates a repository course from the list, stores the list's LMS source as the course's LMS
    ''' info and saves it. Returns a boxed Boolean, True on success or False if any step throws, and
    ''' the exception is discarded.
    ''' </summary>
    Public Function SaveIntoRepository(ByVal objPartList As TTParticipantList) As Object

        Dim ok As Boolean
        Try
            Dim ttcourse As TTCourse = New TTCourse()
            ttcourse = Global.Lorvonia.Repository.Repository.CreateCourse(objPartList, False)
            ttcourse.UpdateLMSInfo(objPartList.LMSSource, objPartList.LMSSource)
            ttcourse.SaveFile()
            ok = True
        Catch ex As Exception
            ok = False
        End Try
        Return ok
    End Function

    ''' <summary>
    ''' Opens a save dialog prefilled with the list name and a timestamp; unless the user cancels,
    ''' the list is renamed after the chosen file and written there.
    ''' </summary>
    Public Sub SaveParticipantList(ByVal objPartList As TTParticipantList, Optional ByVal bSaveAsTemplate As Boolean = False)
        Dim pList As TTParticipantList = Nothing
        pList = objPartList
        ' The timestamp is day-month-year and hour-minute-second joined by hyphens, since colons
        ' are not allowed in file names.
        _ParticipantListName = objPartList.Name & " " & Now.ToString("dd-MM-yyyy HH-mm-ss")

        Dim dlgSave As SaveFileDialog = New SaveFileDialog()
        dlgSave.Filter = "Participant List (*.temptpl)|*.temptpl"
        dlgSave.FileName = _ParticipantListName

        If dlgSave.ShowDialog() <> DialogResult.Cancel Then
            ' pList refers to the caller's object, so the caller's list is renamed as well.
            pList.Name = GetPListNameFromFilename(dlgSave.FileName)
            pList.SaveFile(dlgSave.FileName, bSaveAsTemplate)
            ' A template is written to disk but not recorded as the current list.
            If Not bSaveAsTemplate Then
                _ParticipantListName = pList.Name
                _ParticipantListCreationDate = pList.CreationDate
                _ParticipantListPath = dlgSave.FileName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Example: C:\lists\Math 101.temptpl gives Math 101. With no backslash the whole string is
    ''' kept, and with no dot Remove(-1) throws, so the full input is returned unchanged.
    ''' </summary>
    Private Function GetPListNameFromFilename(ByVal sFilename As String) As String
        Dim sName As String = sFilename
        Try           'strip the file name out of the path
            sName = sName.Substring(sName.LastIndexOf("\") + 1)
            sName = sName.Remove(sName.LastIndexOf("."))
        Catch
            Return sFilename
        End Try
        Return sName
    End Function

    ''' <summary>
    ''' This method sets host from the given descriptor, so it exports to that descriptor's server.
    ''' </summary>
    Public Function ExportSessionData(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor, ByVal strxmlsessiondata As String) As String Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.ExportSessionData
        Dim retval As String = ""
        host = lmsType.LMSUrl

        Try
            Dim xmlresults As String = ""
            ' Credentials and the session XML go straight to the export call, and the reply's
            ' error element carries a status code.
            xmlresults = getBlackboardService().exportGradesExt(lmsType.UserName, lmsType.Password, strxmlsessiondata)
            ' The String return type turns these values into text: no response or no error node
            ' gives "1", and an error code of "0" gives "0".
            If xmlresults Is Nothing Then Return 1
            Dim xdoc As New XmlDocument
            xdoc.LoadXml(xmlresults)
            Dim xNode As XmlElement
            xNode = xdoc.SelectSingleNode("/ExportedData/error")
            If xNode Is Nothing Then Return 1
            ' The code is read from the error element's first attribute by position, whatever its
            ' name; an element with no attributes makes this throw, which is then reported as an
            ' export failure.
            retval = xNode.Attributes.Item(0).Value
            If retval <> "0" Then
                Return retval
            Else
                Return 0
            End If
        Catch wex As System.Net.WebException
            Throw New LMSException(Replace(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableConnectExport"), "<LMSNAME>", "Blackboard"), wex, LMSException.Type.LMSGeneral)
        Catch ex As Exception
            Throw New LMSException(ELLEREN.LMS.Common.Messages.getMessage("LMSServices-UnableToExport"), ex, LMSException.Type.LMSGeneral)
        End Try
    End Function

    Public Function GetLDAPData(ByVal lmsType As ELLEREN.LMSDescriptor.LMSDescriptor) As System.Collections.Hashtable Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.GetLDAPData

    End Function

End Class
End Namespace
