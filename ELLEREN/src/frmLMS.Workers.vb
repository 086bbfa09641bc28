' Runs the form's slow LMS operations on background workers. Each nested class derives from
' Util.Worker and does its call in Work. Most store the outcome in ok and any LMSException in ex,
' and expose them through Result and an error property for the form to read afterwards.
' WorkCompleted handlers then hide form.loadImage and re-enable controls. Intermediate objects
' such as objPartList, appContext and uri are written straight onto the form, and controls used
' from Work are reached through form.Invoke.
Imports System.Web.Services.Protocols
Imports ELLEREN.LMS.Services.WRT
Imports ELLEREN.LMS.Services
Imports ELLEREN.LMSDescriptor
Imports System.Security.Cryptography
Imports System.IO
Imports ELLEREN.Util
Imports System.ComponentModel
Imports Lorvonia.Repository
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Globalization.DateTimeFormatInfo
Imports D2L.Extensibility.AuthSdk
Imports System.Web.Script.Serialization

Partial Public Class frmLMS
    Inherits System.Windows.Forms.Form

    Partial Private Class UpdateParticipantworker
        Inherits ELLEREN.Util.Worker


        Public ReadOnly Property UpdateParticipantError As System.Exception
            Get
                Return ex
            End Get
        End Property

        Protected Overrides Sub Work()
            If (form.objILMSService IsNot Nothing) Then
                If (form.oDescriptor IsNot Nothing) Then
                End If
            End If
            Try
                errorMessage = Nothing
                ' Split keeps the text before the first "(", so a course ID of "BIO101 (Fall)"
                ' gives "BIO101 ". Only the name part is trimmed; the ID part is passed with its
                ' trailing space.
                Dim courseIDParts() As String = Split(_CourseID, "(")
                Dim courseNameParts() As String = Split(_CourseName, "(")
                ' The import goes ahead if either the course ID or inst is non-empty; only when
                ' both are empty does Work return early with ok unchanged.
                If Not String.IsNullOrEmpty(courseIDParts(0).ToString()) OrElse Not String.IsNullOrEmpty(inst) Then
                    ' The list is stored on the form, not the worker, so the form can use it after
                    ' the worker finishes.
                    form.objPartList = form.objILMSService.getParticipantList(lms, inst.ToString(), courseIDParts(0).ToString(), Trim(courseNameParts(0).ToString()))
                    ' An empty list sets ok to False without calling UpdateParticipantList, so the
                    ' course is left untouched.
                    If form.objPartList.Count = 0 Then
                        ok = False
                    Else
                        ok = form.oCourse.UpdateParticipantList(form.objPartList, False)
                    End If
                Else
                    Return
                End If
            Catch exp As LMSException
                ex = exp

            End Try
        End Sub

        Private Sub WorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Me.WorkCompleted
            form.loadImage.Visible = False
            form.BtnUpdateCancel.Enabled = True
            form.BtnBack.Enabled = True
            form.btnUpdateParticipant.Enabled = True
        End Sub

    End Class

    ''' <summary>
    ''' Purpose: This class is export session error exception to LMS connectivity
    ''' </summary>
    ''' <remarks>Exports session data to selected LMS</remarks>
    Private Class ExportSessionworker
        Inherits ELLEREN.Util.Worker

        Dim form As frmLMS
        Dim ex As LMSException
        Dim lms As LMSDescriptor.LMSDescriptor
        Dim _ExportSessionXmlData As String
        Dim errorMessage As String
        ''' <summary>
        ''' Result is a String here because it holds whatever ExportSessionData returns, unlike the
        ''' Boolean results of the other workers.
        ''' </summary>
        Dim ok As String

        Sub New(ByRef form As frmLMS, ByVal lms As LMSDescriptor.LMSDescriptor, ByVal ExportSessionXmlData As String)
            Me.form = form
            _ExportSessionXmlData = ExportSessionXmlData
            Me.lms = lms
        End Sub

        Public ReadOnly Property Result As String
            Get
                Return ok
            End Get
        End Property

        Public ReadOnly Property ExportSessionError As System.Exception
            Get
                Return ex
            End Get
        End Property

        Protected Overrides Sub Work()
            ' Without a service object Work does nothing, so both Result and ExportSessionError
            ' stay Nothing.
            If (form.objILMSService IsNot Nothing) Then
                Try
                    ' Clearing ex first keeps a reused worker from reporting an earlier run's
                    ' error.
                    ex = Nothing
                    ok = form.objILMSService.ExportSessionData(lms, _ExportSessionXmlData)
                Catch exp As LMSException
                    ex = exp
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Only the loading image is hidden here; this worker re-enables no buttons.
        ''' </summary>
        Private Sub WorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Me.WorkCompleted
            form.loadImage.Visible = False
        End Sub
    End Class

    Private Class LoginWorker_WRT
        Inherits ELLEREN.Util.Worker

        Dim form As frmLMS
        Dim ex As LMSException
        Dim url As String
        Dim ok As Boolean = False
        Sub New(ByRef form As frmLMS, ByVal url As String)
            Me.form = form
            Me.url = url
        End Sub

        Public ReadOnly Property Result As Boolean
            Get
                Return ok
            End Get
        End Property

        Public ReadOnly Property LoginError As System.Exception
            Get
                Return ex
            End Get
        End Property

        Protected Overrides Sub Work()

            Try
                ex = Nothing
                ' ok takes the Boolean from the form's CheckURLExist and stays False if that call
                ' throws an LMSException.
                ok = form.CheckURLExist(url)

            Catch exp As LMSException
                ex = exp
            End Try

        End Sub

        Private Sub WorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Me.WorkCompleted
            form.loadImage.Visible = False
            form.btnConnect.Enabled = True
        End Sub
    End Class

    Private Class UpdateParticipantworkerWRT
        Inherits ELLEREN.Util.Worker

        Dim form As frmLMS
        Dim ex As LMSException
        Dim _partlist As String
        Dim _course As TTCourse
        Dim errorMessage As String
        Dim ok As Boolean


        Sub New(ByRef form As frmLMS, ByVal partlist As String, ByVal Course As TTCourse)
            Me.form = form
            _partlist = partlist
            _course = Course
        End Sub

        Public ReadOnly Property Result As Boolean
            Get
                Return ok
            End Get
        End Property

        Public ReadOnly Property UpdateParticipantError As System.Exception
            Get
                Return ex
            End Get
        End Property

        Protected Overrides Sub Work()
            Try
                errorMessage = Nothing
                ' An empty or Nothing participant list returns without contacting the server,
                ' leaving ok at its default of False.
                If Not String.IsNullOrEmpty(_partlist) Then
                    Dim wrt As WRT_ServiceAdapter = New WRT_ServiceAdapter()
                    ' The text box is read through form.Invoke, so the control is accessed on the
                    ' thread that owns it rather than on the worker's thread.
                    Dim serverName As String = CStr(form.Invoke(New Func(Of String)(Function() form.txtServerName.Text)))
                    ok = wrt.UpdateParticipantListWRT(_partlist, _course, Trim(serverName))
                Else

                    Return
                End If
            Catch exp As LMSException
                ex = exp
            End Try
        End Sub

        Private Sub WorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Me.WorkCompleted
            form.loadImage.Visible = False
            form.BtnUpdateCancel.Enabled = True
            form.BtnBack.Enabled = True
            form.btnUpdateParticipant.Enabled = True
        End Sub
    End Class

    Private Class BrowserLoginWorker
        Inherits ELLEREN.Util.Worker
        Dim form As frmLMS
        Dim ex As LMSException
        Dim lms As LMSDescriptor.LMSDescriptor
        Dim ok As Boolean = False

        Sub New(ByRef form As frmLMS)
            Me.form = form
            Me.lms = lms
        End Sub

        Public ReadOnly Property Result As Boolean
            Get
                Return ok
            End Get
        End Property

        Public ReadOnly Property LoginError As System.Exception
            Get
                Return ex
            End Get
        End Property

        Protected Overrides Sub Work()
            Dim secondsToTimeout As Integer
            If (form.objILMSService IsNot Nothing) Then
                Try
                    ex = Nothing
                    secondsToTimeout = 100

                    ' The login flow depends on the exact string in _CurrentLMS, which must match
                    ' Language.D2LNAME or CANVASNAME; any other value navigates nowhere.
                    If (form._CurrentLMS = "Desire2Learn") Then
                        form.appContext = form.factory.Create(form.strparameters("appid").ToString(), form.strparameters("appkey").ToString())

                        ' resultUri is the return address for the D2L authentication, taken from
                        ' Language._D2L_Request_URL; CreateUrlForAuthentication combines it with
                        ' the https host and port into form.uri.
                        form.resultUri = New UriBuilder(Language._D2L_Request_URL).Uri

                        ' The port comes from strparameters through CInt, so a non-numeric value
                        ' throws InvalidCastException, which this Catch for LMSException does not
                        ' handle.
                        form.uri = form.appContext.CreateUrlForAuthentication(
                            New HostSpec("https", form.strparameters("portaladdress").ToString(), CInt(form.strparameters("port").ToString())),
                            form.resultUri)

                        ' Navigation is posted through Invoke because the browser control belongs
                        ' to the form's thread.
                        form.Invoke(New Action(Sub() form.browserAltLogin.Navigate(form.uri.ToString())))
                    ElseIf (form._CurrentLMS = "Canvas") Then
                        ' The authorization URL is built by plain concatenation without escaping.
                        ' With redirecturi R and authtype A it reads
                        ' R/A?client_id=...&response_type=...&redirect_uri=R, so R appears both as
                        ' the base and as the redirect target.
                        Dim myUrl As String = form.strparameters("redirecturi").ToString() & "/" & form.strparameters("authtype").ToString() & "?client_id=" & form.strparameters("clientid").ToString() & "&response_type=" & form.strparameters("responsetype").ToString() & "&redirect_uri=" & form.strparameters("redirecturi").ToString()
                        form.uri = New Uri(myUrl)
                        form.Invoke(New Action(Sub() form.browserAltLogin.Navigate(form.uri.ToString())))
                    End If
                Catch exp As LMSException
                    ex = exp

                End Try
            End If
        End Sub

        Private Sub WorkDone(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Me.WorkCompleted
        End Sub

        Sub AddressChangedCallback(ByVal sender As Object, ByVal e As EventArgs)
            MessageBox.Show("Connection Lost")
        End Sub
    End Class

    ''' <summary>
    ''' Public lower-case fields let a serializer that maps by member name, such as the imported
    ''' JavaScriptSerializer, fill user and access_token from keys of the same names.
    ''' </summary>
    <Serializable>
    Public Class ReturnData
        Public user As IDictionary
        Public access_token As String
    End Class

    ''' <summary>
    ''' Members mirror the OLE command identifiers and execution options of the same names, so their
    ''' numbers must stay as they are.
    ''' </summary>
    Private Enum Exec As Integer
        OLECMDID_OPTICAL_ZOOM = 63
        OLECMDID_ZOOM = 19
    End Enum

    Private Enum ExecOpt As Integer
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
        OLECMDEXECOPT_SHOWHELP = 3
    End Enum

End Class
