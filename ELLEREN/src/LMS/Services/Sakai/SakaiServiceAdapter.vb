Imports System.Xml
Imports Lorvonia.LMS
Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Imports System.Net

Namespace LMS.Services.Sakai


  ''' <summary>
  ''' Implements the LMS adapter interface over SakaiWebService. Each service call sends the user
  ''' name and password and returns XML text rooted at /response/responsedata. Every interface
  ''' method first copies the descriptor's LMSUrl into host and only then calls getSakaiService, so
  ''' the endpoint always follows the descriptor of the latest call.
  ''' </summary>
  Public Class SakaiServiceAdapter
    Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter
    Dim help As New ELLEREN.Helper.LMSHelper
    Private host As String = ""
    Dim sakaiService As SakaiWebService
    Private _ParticipantListName As String = ""
    Private _ParticipantListPath As String = ""
    Private _ParticipantListCreationDate As Date
    Private key As Byte() = Convert.FromBase64String("KeyPlaceholderAAAAAAAA==")
    Private iv As Byte() = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    ''' <summary>
    ''' Field initializers run in declaration order, so key and iv must stay declared above this
    ''' line. Moved below it, AESEncryption would receive Nothing for both.
    ''' </summary>
    Private cryptoManager As New AESEncryption(key, iv)

    ''' <summary>
    ''' Delegates to the single AESEncryption instance, so every call on this adapter uses the same
    ''' key material.
    ''' </summary>
    Function FinalEncrypt(toEncrypt As String) As String
      Return cryptoManager.Encrypt(toEncrypt)
    End Function


    ''' <summary>
    ''' Returns True only when responsedata reads exactly "true". Any other text, a missing element
    ''' or a Nothing reply gives False. Transport and service failures surface as LMSException of
    ''' type LMSLoginError.
    ''' </summary>
    Function login(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Boolean Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.login
      'Authentication would be done here
      Dim isLoggedIn As Boolean = False
      host = lmsType.LMSUrl
      Dim user As String = lmsType.UserName
      Dim pass As String = lmsType.Password
      Dim loginResult As String = Nothing
      Try
        ' With no network interface up, the service is not called. The exception below is thrown
        ' inside the Try so that its own handler maps it to the connection message.
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable Then
          loginResult = getSakaiService().authenticateUser(user, pass)
        Else
          Throw New Exception("Internet not available")
        End If
      Catch ex As Exception
        Dim errMsg As String
        ' Exceptions are classified by substrings of their message, tested in this order. For
        ' example, a message containing "HTTP status 404" ends in LOGIN-FAILED, the same as any
        ' unmatched text falling to Else.
        If (ex.Message.Contains("Internet not available")) Then
          errMsg = Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing)
        ElseIf (ex.Message.Contains("Invalid URI")) Then
          errMsg = Common.Messages.getMessage("LOGIN-FAILED", Nothing, Nothing, Nothing)
        ElseIf (ex.Message.Contains("HTTP status 404")) Then
          errMsg = Common.Messages.getMessage("LOGIN-FAILED", Nothing, Nothing, Nothing)
        ElseIf (ex.Message.Contains("remote name could not be resolved")) Then
          errMsg = Common.Messages.getMessage("LOGIN-FAILED", Nothing, Nothing, Nothing)
        ElseIf (ex.Message.Contains("Property file could not be loaded")) Then
          errMsg = Replace(Common.Messages.getMessage("LMSServices-BBPropertiesNotSet", Nothing, Nothing, Nothing), "<LMSNAME>", "Blackboard")
        ElseIf (ex.Message.Contains("loader constraints violated when linking")) Then
          errMsg = Common.Messages.getMessage("LMSServices-BBLoaderConstraints", Nothing, Nothing, Nothing)
        Else
          errMsg = Common.Messages.getMessage("LOGIN-FAILED", Nothing, Nothing, Nothing)
        End If
        Throw New LMSException(errMsg, ex, LMSException.Type.LMSLoginError)
      End Try
      If (loginResult Is Nothing) Then Return False
      Dim xmlDoc As New Xml.XmlDocument
      ' Parsing is outside the Try, so a reply that is not well-formed XML escapes as an
      ' XmlException rather than an LMSException.
      xmlDoc.LoadXml(loginResult)
      Dim xmlresponsedata As XmlElement = xmlDoc.SelectSingleNode("/response/responsedata")
      If (xmlresponsedata Is Nothing) Then Return False
      ' The comparison is case-sensitive and exact, so "True" or "true " yields False.
      If (xmlresponsedata.InnerText = "true") Then
        Return True
      Else
        Return False
      End If
    End Function

    ''' <summary>
    ''' Keeps one client per adapter and refreshes its Url from host on every call, so a later call
    ''' with another LMSUrl retargets the same client.
    ''' </summary>
    Private Function getSakaiService() As SakaiWebService
      Dim suffix As String = "/pridaria-tool/ws/phoenix"
      ' The service path is appended unless host already ends with it. For example, "server"
      ' becomes "server/pridaria-tool/ws/phoenix", while a host already ending in that path is
      ' used unchanged, avoiding a doubled path.
      If (Not host Is Nothing AndAlso host.EndsWith("pridaria-tool/ws/phoenix")) Then suffix = ""
      If (sakaiService Is Nothing) Then
        sakaiService = New SakaiWebService(host & suffix)
      Else
        sakaiService.Url = host & suffix
      End If
      Return sakaiService
    End Function

    ''' <summary>
    ''' Turns each institute element into an LMSInstitution built from its instituteid and
    ''' institutename children, in document order. A reply with no institutes gives an empty list,
    ''' not an error.
    ''' </summary>
    Function getInstitutions(ByVal lmsType As LMSDescriptor.LMSDescriptor) As System.Collections.Generic.List(Of LMS.API.ILMSInstitution) Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.getInstitutions
      Dim lstILMSInstitution As New List(Of LMS.API.ILMSInstitution)
      host = lmsType.LMSUrl
      Dim xmlListResult As String = ""
      Dim xmlDoc As New Xml.XmlDocument
      Try
        xmlListResult = getSakaiService().getInstitutionList(lmsType.UserName, lmsType.password)
        xmlDoc.LoadXml(xmlListResult)
        Dim institutename, instituteid As String
        Dim xmlinstitute As XmlElement
        Dim xmllist As XmlNodeList = xmlDoc.SelectNodes("/response/responsedata/institutions/institute")
        For Each xmlinstitute In xmllist
          ' A missing child makes SelectSingleNode return Nothing and InnerText throw
          ' NullReferenceException. The general handler below reports that as the institution-list
          ' failure.
          instituteid = xmlinstitute.SelectSingleNode("instituteid").InnerText
          institutename = xmlinstitute.SelectSingleNode("institutename").InnerText
          Dim objlmsinstitution As New API.LMSInstitution(instituteid, institutename)
          lstILMSInstitution.Add(objlmsinstitution)
        Next
      Catch webEx As WebException
        ' This handler must precede the general one because WebException derives from Exception.
        ' Reversed, every network failure would get the generic message.
        Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing), webEx, LMSException.Type.LMSGeneral)
      Catch ex As Exception
        Dim errMsg As String = Common.Messages.getMessage("LMSServices-UnableGetInst", Nothing, Nothing, Nothing)
        If (ex.Message.Contains("Property file could not be loaded")) Then
          errMsg = Replace(Common.Messages.getMessage("LMSServices-BBPropertiesNotSet", Nothing, Nothing, Nothing), "<LMSNAME>", "Blackboard")
        ElseIf (ex.Message.Contains("loader constraints violated when linking")) Then
          errMsg = Common.Messages.getMessage("LMSServices-BBLoaderConstraints", Nothing, Nothing, Nothing)
        End If
        Throw New LMSException(errMsg, ex, LMSException.Type.LMSGeneral)
      End Try
      Return lstILMSInstitution
    End Function

    Public Function GetCourse(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal institutionid As String) As System.Collections.Generic.List(Of ILMSCourse) Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.GetCourse
      host = lmsType.LMSUrl
      Dim lstILMSCourse As New List(Of ILMSCourse)
      Dim xmlListResult As String = ""
      Dim xmlDoc As New Xml.XmlDocument
      Try
        xmlListResult = getSakaiService().getCourseList(lmsType.UserName, lmsType.password)
        xmlDoc.LoadXml(xmlListResult)
        Dim xmlcourse As XmlElement
        Dim xmllist As XmlNodeList = xmlDoc.SelectNodes("/response/responsedata/courses/course")
        For Each xmlcourse In xmllist
          Dim sCourseID As String = xmlcourse.SelectSingleNode("courseid").InnerText
          Dim sCourseName As String = xmlcourse.SelectSingleNode("coursename").InnerText
          lstILMSCourse.Add(New API.LMSCourse(sCourseID, sCourseName))
        Next
      Catch webEx As WebException
        ' The modal box blocks until dismissed, and only then is the LMSException thrown.
        MsgBox(Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing), vbCritical, "DraleZa")
        Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing), webEx, LMSException.Type.LMSGeneral)
      Catch ex As Exception
        MsgBox(Common.Messages.getMessage("LMSServices-UnableGetCourses", Nothing, Nothing, Nothing), vbCritical, "DraleZa")
        Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableGetCourses", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)
      End Try
      Return lstILMSCourse
    End Function

    ''' <summary>
    ''' Builds a list named after the course, with LMSSource set to the course id and both dates set
    ''' to now. It holds only participants whose roletype is student. Only the service call is
    ''' wrapped, so parse errors and missing attributes propagate with their raw exception types.
    ''' </summary>
    Public Function getParticipantList(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal institutionid As String, ByVal courseid As String, ByVal coursename As String) As TTParticipantList Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.getParticipantList
      host = lmsType.LMSUrl
      Dim strAssignTP() As String
      Dim deviceCount As Integer = 0
      Dim firstname, lastname, deviceid, sakaiuserid As String
      Dim objTTParticipantList As TTParticipantList
      Dim sXmlResult As String
      Try
        sXmlResult = getSakaiService.getParticipantList(lmsType.UserName, lmsType.password, courseid)
      Catch webEx As WebException
        Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing), webEx, LMSException.Type.LMSGeneral)
      Catch ex As Exception
        Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableToImport", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)
      End Try

      Dim xmlDoc As New Xml.XmlDocument
      xmlDoc.LoadXml(sXmlResult)
      Dim xmlNodeList As XmlNodeList = xmlDoc.SelectNodes("/response/responsedata/participants/participant")
      ' No participant elements at all counts as an import failure. If every participant is a
      ' non-student, the result still passes and is a list with headers but no participants.
      If xmlNodeList.Count = 0 Then
        Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableToImport", Nothing, Nothing, Nothing), LMSException.Type.LMSGeneral)
      End If
      objTTParticipantList = New TTParticipantList
      objTTParticipantList.Name = coursename
      objTTParticipantList.LMSSource = courseid
      objTTParticipantList.CreationDate = Now
      objTTParticipantList.ModifiedDate = Now

      objTTParticipantList.AddHeader("firstname")
      objTTParticipantList.AddHeader("lastname")
      objTTParticipantList.AddHeader("userid")
      Dim xmlNamedData As XmlNode
      Dim xmlNode As XmlElement
      Dim roletype As String
      For Each xmlNode In xmlNodeList
        xmlNamedData = xmlNode.SelectSingleNode("participantdetails")
        ' Role and names come from attributes of the participantdetails child, while userid is
        ' read from the participant element itself. A missing child or attribute raises
        ' NullReferenceException here.
        roletype = xmlNamedData.Attributes("roletype").Value
        ' UCase makes the match case-insensitive, so "Student" and "student" both pass.
        If (UCase(roletype) = "STUDENT") Then
          firstname = xmlNamedData.Attributes("firstName").Value
          lastname = xmlNamedData.Attributes("lastName").Value
          deviceid = xmlNamedData.Attributes("deviceId").Value
          sakaiuserid = xmlNode.Attributes("userid").Value
          Dim obTTParticipant As TTParticipant = objTTParticipantList.AddParticipant
          obTTParticipant.FirstName = firstname
          obTTParticipant.LastName = lastname
          obTTParticipant.Userinfo = sakaiuserid
          ' deviceId is a comma-separated list, and each entry is registered on the participant,
          ' capped at ten. For example, "a,b,c" registers three ids, while twelve ids register
          ' only the first ten.
          strAssignTP = Split(deviceid, ",")
          deviceCount = strAssignTP.Count
          If (deviceCount > 10) Then
            deviceCount = 10
          End If
          For count As Integer = 0 To deviceCount - 1
            obTTParticipant.Register(strAssignTP(count))
          Next
        End If
      Next
      Return objTTParticipantList
    End Function

    ''' <summary>
    ''' Creates a repository course from the list, stamps it with the list's LMSSource and saves it.
    ''' Returns True on success and False if any step throws, discarding the exception.
    ''' </summary>
    Function SaveIntoRepository(ByVal objPartList As Lorvonia.TTSessionLibrary.TTParticipantList) As Object
      Try
        Dim courseObject As New TTCourse
        courseObject = Global.Lorvonia.Repository.Repository.CreateCourse(objPartList, False)
        courseObject.UpdateLMSInfo(objPartList.LMSSource, objPartList.LMSSource)
        courseObject.SaveFile()
        Return True
      Catch ex As Exception
        Return False
      End Try
    End Function


    ''' <summary>
    ''' Reports the exportGrade outcome as an LMSException.Type value. It is LMSSuccess only when
    ''' responsedata reads exactly "true", and LMSGeneral for a Nothing reply, a missing element or
    ''' any other text. Call and parse failures are thrown as LMSException instead.
    ''' </summary>
    Function ExportSessionData(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal strxmlsessiondata As String) As String Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.ExportSessionData
      host = lmsType.LMSUrl
      Try
        Dim sXmlResult As String = ""
        sXmlResult = getSakaiService.exportGrade(lmsType.UserName, lmsType.password, strxmlsessiondata)
        If (sXmlResult Is Nothing) Then
          Return LMSException.Type.LMSGeneral
        End If
        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.LoadXml(sXmlResult)
        Dim xmlresponsedata As XmlElement = xmlDoc.SelectSingleNode("/response/responsedata")
        If (xmlresponsedata Is Nothing) Then
          Return LMSException.Type.LMSGeneral
        End If
        If (xmlresponsedata.InnerText = "true") Then
          Return LMSException.Type.LMSSuccess
        End If
        Return LMSException.Type.LMSGeneral
      Catch webEx As WebException
        ' Connection failures get the export-connect message. Any other failure, including
        ' malformed reply XML, gets the generic export message.
        Throw New LMSException(Replace(Common.Messages.getMessage("LMSServices-UnableConnectExport", Nothing, Nothing, Nothing), "<LMSNAME>", "Blackboard"), webEx, LMSException.Type.LMSGeneral)
      Catch ex As Exception
        Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableToExport", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)
      End Try

    End Function

    Function GetLDAPData(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Hashtable Implements ELLEREN.LMSServiceAdapter.ILMSServiceAdapter.GetLDAPData

    End Function
  End Class
End Namespace
