Imports ELLEREN.MoodleFunctionalCapabilitiesWS
Imports ELLEREN.MoodleGradeWS
Imports ELLEREN.MoodleCourseWS
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports System.Linq
Imports ELLEREN.LMSServiceAdapter
Imports ELLEREN.LMSDescriptor
Imports ELLEREN.Helper
Imports System.Web.Script.Serialization
Namespace LMS.Services.Moodle

    ''' <summary>
    ''' Adapter that connects the application's ILMSServiceAdapter contract to SOAP services on a
    ''' Moodle host. Each LMS-facing call follows the same steps. It first copies the descriptor URL
    ''' into host, then encrypts the username and password with FinalEncrypt. It then calls a proxy
    ''' from one of the private getters, which rebuild the proxy Url from host. Service failures are
    ''' rethrown as LMSException carrying a localized message.
    ''' </summary>
    Public Class MoodleServiceAdapter

        Implements ILMSServiceAdapter

        Dim help As New LMSHelper
        ''' <summary>
        ''' Base URL shared by all three proxy getters. Every public method that reaches the LMS
        ''' assigns it before calling a getter, because the getters only append a fixed path to
        ''' whatever value host holds at that moment.
        ''' </summary>
        Dim host As String = ""


#Region "Moodle services"
        ''' <summary>
        ''' Each proxy is created lazily on first use and then reused for the life of the adapter.
        ''' Its Url is reassigned on every getter call, so a later descriptor with a different
        ''' LMSUrl still reaches the right server.
        ''' </summary>
        Private capabilitiesService As FunctionalCapabilityService
        Private gradeService As GradesService
        Private courseService As CoursesService
        ''' <summary>
        ''' Field initializers run in declaration order, so key and iv must stay above
        ''' cryptoManager; otherwise AESEncryption would be constructed with Nothing for both.
        ''' </summary>
        Private key As Byte() = Convert.FromBase64String("PLACEHOLDERKEY00000000==") 'same as Categorie service key
        Private iv As Byte() = New Byte(15) {} '{0,0,0,0,0,0.............0}
        Private cryptoManager As New AESEncryption(key, iv)
#End Region

        ' Properties
        Private _ParticipantListName As String = ""
        ''' <summary>
        ''' Set only by SaveParticipantList, and only when the list is saved as a non-template file.
        ''' </summary>
        Private _ParticipantListPath As String = ""
        Private _ParticipantListCreationDate As DateTime
        Private m_AES As New AesCryptoServiceProvider
        Private m_utf8 As New UTF8Encoding

        Private m_key As Byte()
        Private m_iv As Byte()

#Region "ILMSServiceAdapater implementation"

        ''' <summary>
        ''' Success is signalled by the capability call returning without an exception. Any
        ''' exception is mapped to a localized message and rethrown as an LMSLoginError, so callers
        ''' should treat an exception, not the Boolean, as the failure case.
        ''' </summary>
        Public Function login(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Boolean Implements ILMSServiceAdapter.login
            Dim logInSuccess As Boolean = False
            host = lmsType.LMSUrl
            Dim encryptedUsername As String = FinalEncrypt(lmsType.UserName)
            Dim encryptedPassword As String = FinalEncrypt(lmsType.Password)

            Dim userHasPermission As String = Nothing
            Dim userCoursesWithAdminPermission As Object() = Nothing

            Try

                ' This call acts as the connectivity and credential check; any failure here,
                ' including a bad URL or rejected credentials, lands in the Catch below.
                Dim featurePermissionArr As functionalCapabilityDto() = getCapabilitiesService().getFunctionalCapabilities(encryptedUsername, encryptedPassword)

            Catch ex As Exception
                ' Translate Moodle-specific exceptions here into translated error messages
                Dim message As String
                ' The exception text is tested against English substrings in this order, and the
                ' first match wins. For example, "Unable to connect" and "remote name could not be
                ' resolved" both give LMSServices-UnableConnect, while any unmatched text falls
                ' through to LOGIN-FAILED.
                If ex.Message.Contains("Unable to connect") Then
                    message = Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing)
                ElseIf ex.Message.Contains("Invalid URI") Then
                    message = Common.Messages.getMessage("LOGIN-FAILED", Nothing, Nothing, Nothing)
                ElseIf ex.Message.Contains("HTTP status 404") Then
                    message = Common.Messages.getMessage("LOGIN-FAILED", Nothing, Nothing, Nothing)
                ElseIf ex.Message.Contains("remote name could not be resolved") Then
                    message = Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing)
                ElseIf ex.Message.Contains("Property file could not be loaded") Then
                    ' The stored message contains an <LMSNAME> token, which is replaced with
                    ' "Moodle" here.
                    message = Replace(Common.Messages.getMessage("LMSServices-BBPropertiesNotSet", Nothing, Nothing, Nothing), "<LMSNAME>", "Moodle")
                ElseIf ex.Message.Contains("loader constraints violated when linking") Then
                    message = Common.Messages.getMessage("LMSServices-BBLoaderConstraints", Nothing, Nothing, Nothing)
                Else
                    message = Common.Messages.getMessage("LOGIN-FAILED", Nothing, Nothing, Nothing)
                End If
                ' The original exception is kept as the inner exception so the underlying
                ' transport or SOAP detail is not lost.
                Throw New LMSException(message, ex, LMSException.Type.LMSLoginError)

            End Try
            Return True
        End Function

        ''' <summary>
        ''' Always returns one institution, "Default", whatever the descriptor holds.
        ''' </summary>
        Public Function getInstitutions(ByVal lmsType As LMSDescriptor.LMSDescriptor) As List(Of API.ILMSInstitution) Implements ILMSServiceAdapter.getInstitutions

            Dim institutions As New List(Of API.ILMSInstitution)
            Dim institution As New API.LMSInstitution("Default", "Default")
            institutions.Add(institution)
            Return institutions

        End Function

        ''' <summary>
        ''' Lists only the courses returned by getTaughtCoursesExt for the encrypted credentials.
        ''' Each result is mapped to an LMSCourse built from its id and title.
        ''' </summary>
        Public Function GetCourse(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal institutionid As String) As List(Of ILMSCourse) Implements ILMSServiceAdapter.GetCourse
            'We must set the host before we get the token
            host = lmsType.LMSUrl
            Dim encryptedUsername As String = FinalEncrypt(lmsType.UserName)
            Dim encryptedPassword As String = FinalEncrypt(lmsType.Password)
            Dim courses As New List(Of ILMSCourse)

            Try

                'We only want my courses view... canImport courses will tell whether or not the user has rights to import and export

                Dim courseView As MoodleCourseWS.courseSiteView()
                courseView = getCourseService().getTaughtCoursesExt(encryptedUsername, encryptedPassword)

                ' A Nothing response is treated as "no courses" and returns the empty list instead
                ' of raising an error.
                If courseView Is Nothing Then Return courses

                For Each moodleCourse As MoodleCourseWS.courseSiteView In courseView
                    courses.Add(New API.LMSCourse(moodleCourse.id, moodleCourse.title))
                Next

            Catch ex As System.Net.WebException

                ' We could not connect to LMS
                MsgBox(Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing), MsgBoxStyle.Critical, "DraleZa")
                ' The user sees a modal message box first, and the same message is then thrown.
                ' The caller therefore receives the exception only after the dialog is dismissed.
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableConnect", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)

            Catch ex As Exception

                ' Connection OK, but we got some other error
                MsgBox(Common.Messages.getMessage("LMSServices-UnableGetCourses", Nothing, Nothing, Nothing), MsgBoxStyle.Critical, "DraleZa")
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableGetCourses", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)

            End Try

            Return courses

        End Function

        ''' <summary>
        ''' Fetches the class roster for courseid and turns it into a TTParticipantList. The
        ''' roster's name comes from coursename, and courseid is recorded as LMSSource. Only the
        ''' fetch is wrapped in Try, so any error while building the list reaches the caller
        ''' unwrapped.
        ''' </summary>
        Public Function getParticipantList(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal institutionid As String, ByVal courseid As String, ByVal coursename As String) As TTParticipantList Implements ILMSServiceAdapter.getParticipantList
            'We must set the host before we get the token
            host = lmsType.LMSUrl
            Dim encryptedUsername As String = FinalEncrypt(lmsType.UserName)
            Dim encryptedPassword As String = FinalEncrypt(lmsType.Password)

            Dim courseParticipantArr As MoodleCourseWS.courseParticipantDto()

            Try

                courseParticipantArr = getCourseService().getClassRosterExt(encryptedUsername, encryptedPassword, courseid)

            Catch ex As System.Net.WebException

                ' We could not connect to LMS
                Throw New LMSException(Common.Messages.getMessage("NO-CONNECTION-FOR-IMPORT", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)

            Catch ex As Exception

                ' Connection OK, but we got some other error
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableToImport", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)

            End Try

            Dim partList As New TTParticipantList()
            partList.Name = coursename
            ' SaveIntoRepository later reads LMSSource to link the repository course back to this
            ' LMS course.
            partList.LMSSource = courseid
            partList.CreationDate = Now()
            partList.ModifiedDate = Now()

            ' Headers are added in the order first name, last name, user id, matching the three
            ' fields copied onto each participant below.
            partList.AddHeader("firstname")
            partList.AddHeader("lastname")
            partList.AddHeader("userid")

            Dim fname, lname, strdevice, userid As String
            Dim deviceArr As String()
            Dim newParticipant As TTParticipant
            Dim deviceCount As Integer = 0
            ' With no roster data, the list still has its name, dates and headers but no
            ' participants.
            If courseParticipantArr Is Nothing Then Return partList
            For Each participant As MoodleCourseWS.courseParticipantDto In courseParticipantArr
                fname = participant.firstName
                lname = participant.lastName
                strdevice = participant.deviceId
                userid = participant.userId
                newParticipant = partList.AddParticipant()
                newParticipant.FirstName = fname
                newParticipant.LastName = lname
                newParticipant.Userinfo = userid
                'Register
                deviceArr = Split(strdevice, ",")
                deviceCount = deviceArr.Count
                If deviceCount > 10 Then
                    deviceCount = 10
                End If
                For i = 0 To deviceCount - 1
                    newParticipant.Register(deviceArr(i))
                Next

            Next

            Return partList

        End Function

        ''' <summary>
        ''' Builds a repository course from the list and stores LMSSource in both LMS fields of
        ''' UpdateLMSInfo before saving the file. The result is a boxed Boolean: False means an
        ''' exception occurred, and that exception is not passed on.
        ''' </summary>
        Public Function SaveIntoRepository(ByVal objPartList As TTParticipantList) As Object

            Try
                ' Create repository course
                Dim objRepositoryCourse As New TTCourse()
                objRepositoryCourse = Repository.CreateCourse(objPartList, False)
                objRepositoryCourse.UpdateLMSInfo(objPartList.LMSSource, objPartList.LMSSource)
                objRepositoryCourse.SaveFile()
                Return True

            Catch ex As Exception

                Return False

            End Try

        End Function

        ''' <summary>
        ''' objTTParticipantList points to the same object as objPartList, so the rename after
        ''' saving also changes the caller's list. The suggested file name is the list name followed
        ''' by a "dd-MM-yyyy HH-mm-ss" timestamp, which uses hyphens so the time contains no
        ''' characters that are invalid in file names.
        ''' </summary>
        Public Sub SaveParticipantList(ByVal objPartList As TTParticipantList, Optional ByVal bSaveAsTemplate As Boolean = False)

            ' Local Variables
            Dim objTTParticipantList As TTParticipantList = Nothing

            ' Setup Property
            objTTParticipantList = objPartList

            ' Setup Name
            _ParticipantListName = objPartList.Name + " " + Now().ToString("dd-MM-yyyy HH-mm-ss")

            ' Show Dialog
            ' Prompt the user for where to save the file
            Dim saveDialog As SaveFileDialog = New SaveFileDialog()

            saveDialog.Filter = "Participant List (*.temptpl)|*.temptpl"
            saveDialog.FileName = _ParticipantListName
            ' Cancelling leaves the list and all _ParticipantList fields unchanged. Any other
            ' result saves the file, and the name, date and path fields are updated only when the
            ' file is not a template.
            If saveDialog.ShowDialog() <> DialogResult.Cancel Then

                ' Fix PList name to match filename
                objTTParticipantList.Name = GetPListNameFromFilename(saveDialog.FileName)

                ' Save File
                objTTParticipantList.SaveFile(saveDialog.FileName, bSaveAsTemplate)

                ' Setup Name
                If Not bSaveAsTemplate Then

                    ' Setup Name
                    _ParticipantListName = objTTParticipantList.Name

                    ' Setup Date Created
                    _ParticipantListCreationDate = objTTParticipantList.CreationDate

                    ' Setup Path
                    _ParticipantListPath = saveDialog.FileName

                End If

            End If

        End Sub

        ''' <summary>
        ''' Takes the text after the last backslash, then cuts it at the last dot. For example,
        ''' "C:\Lists\Bio 1.temptpl" becomes "Bio 1". If there is no dot, LastIndexOf returns -1,
        ''' Remove throws, and the full path is returned unchanged.
        ''' </summary>
        Private Function GetPListNameFromFilename(ByVal sFilename As String) As String

            ' Local Variables
            Dim sPListname As String = sFilename

            Try

                ' Get Name
                sPListname = sPListname.Substring(sPListname.LastIndexOf("\") + 1)

                ' Remove Extension
                sPListname = sPListname.Remove(sPListname.LastIndexOf("."))

            Catch
                Return sFilename
            End Try

            Return sPListname

        End Function

        ''' <summary>
        ''' Sends the XML session data to the grade service and turns the reply into a status
        ''' string. A Nothing reply gives "1", and otherwise the first error code of the first
        ''' response is returned. Because the whole body sits inside Try, any failure, including
        ''' empty response arrays, surfaces as an LMSException.
        ''' </summary>
        Public Function ExportSessionData(ByVal lmsType As LMSDescriptor.LMSDescriptor, ByVal strxmlsessiondata As String) As String Implements ILMSServiceAdapter.ExportSessionData

            Try
                host = lmsType.LMSUrl
                Dim encryptedUsername As String = FinalEncrypt(lmsType.UserName)
                Dim encryptedPassword As String = FinalEncrypt(lmsType.Password)

                Dim exportResponse As MoodleGradeWS.exportSessionDataResponseDto()
                exportResponse = getGradeService().exportSessionData(encryptedUsername, encryptedPassword, strxmlsessiondata)

                If exportResponse Is Nothing Then
                    Return 1
                End If

                ' A code of "0" returns 0, which the String return type turns into "0". Any other
                ' code, for example "3", is returned as received.
                If exportResponse(0).ExportedData.error(0).code = "0" Then
                    Return 0
                Else
                    Return exportResponse(0).ExportedData.error(0).code
                End If

            Catch ex As System.Net.WebException
                ' We could not connect to LMS
                Throw New LMSException(Replace(Common.Messages.getMessage("LMSServices-UnableConnectExport", Nothing, Nothing, Nothing), "<LMSNAME>", "Moodle"), ex, LMSException.Type.LMSGeneral)
            Catch ex As Exception
                ' Connection OK, but we got some other error
                Throw New LMSException(Common.Messages.getMessage("LMSServices-UnableToExport", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)
            End Try

        End Function

        ''' <summary>
        ''' Every service call passes both the username and the password through this method before
        ''' sending them. Encryption is delegated to the single AESEncryption instance built from
        ''' key and iv.
        ''' </summary>
        Public Function FinalEncrypt(ByVal toEncrypt As String) As String

            'This function will take a string and encrypt it.

            Return cryptoManager.Encrypt(toEncrypt)

        End Function

#End Region

#Region "Private methods"
        Private Function getCapabilitiesService() As FunctionalCapabilityService
            If capabilitiesService Is Nothing Then
                capabilitiesService = New FunctionalCapabilityService()
            End If
            ' The path is appended on each call, so this proxy always targets the current host
            ' rather than the host in use when it was first created.
            capabilitiesService.Url = host + "/mod/garbeno/soap/functionalCapabilityService.php"
            Return capabilitiesService
        End Function

        Private Function getCourseService() As CoursesService
            If courseService Is Nothing Then
                courseService = New CoursesService()
            End If
            courseService.Url = host + "/mod/garbeno/soap/coursesService.php"
            Return courseService
        End Function

        Private Function getGradeService() As GradesService
            If gradeService Is Nothing Then
                gradeService = New GradesService()
            End If
            gradeService.Url = host + "/mod/garbeno/soap/gradesService.php"
            Return gradeService
        End Function

#End Region

        ''' <summary>
        ''' Returns Nothing for every descriptor, so callers must handle a missing table.
        ''' </summary>
        Public Function GetLDAPData(ByVal lmsType As LMSDescriptor.LMSDescriptor) As Hashtable Implements ILMSServiceAdapter.GetLDAPData

            'Placeholder for non-universtiy LMS's that do not permit an LDAP query
            Return Nothing

        End Function

    End Class

End Namespace
