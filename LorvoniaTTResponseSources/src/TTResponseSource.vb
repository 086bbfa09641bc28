Imports System.ComponentModel
Imports System.Timers
Imports Lorvonia.TTSessionLibrary
Imports DalveRix
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms.Form

Public Class TTResponseSource
    ''' <summary>
    ''' Selects the text the F6 results request sends back to a device: a point total, a percentage,
    ''' both, or a custom message; with None the text stays "N/A", and StartTestPolling maps None to
    ''' the NoResults mode.
    ''' </summary>
    Public Enum NXTTestComplete As Integer
        None = 0
        PointTotal = 1
        Percentage = 2
        PointTotalPercentage = 3
        Custom = 4
    End Enum

    ''' <summary>
    ''' Holds the key made on the first read of ObtainKey; being Shared, every instance in the
    ''' process sees the same value.
    ''' </summary>
    Private Shared sKey As String

    ''' <summary>
    ''' Lazily makes a GUID and keeps its 32 hex digits with the dashes removed, so later reads
    ''' return the same string for the life of the process.
    ''' </summary>
    Public Shared ReadOnly Property ObtainKey() As String
        Get
            If sKey Is Nothing Then
                Dim oGuid As Guid = Guid.NewGuid
                sKey = oGuid.ToString.Replace("-", "")
            End If

            Return sKey
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the same bNeedsUpdated flag as WorkerNeedsUpdated; setting it True makes
    ''' UpdateWorker rebuild the device list on its next pass.
    ''' </summary>
    Public Property WorkNeedsUpdated() As Boolean
        Get
            Return bNeedsUpdated
        End Get
        Set(ByVal value As Boolean)
            bNeedsUpdated = value
        End Set
    End Property

    ''' <summary>
    ''' The language table and settings go into Common before the settings check, so they stay
    ''' stored even when Nothing is returned. Each successful call builds a new instance and
    ''' replaces Common.m_oResponseSource, through which oChannelManager_LicenseWarning raises its
    ''' error.
    ''' </summary>
    Public Shared Function Create(ByVal AuthenticationCode As String, ByVal Settings As ITTResponseSourceSettings, ByVal oSyncObject As ISynchronizeInvoke, ByVal oLanguage As SortedList(Of String, String)) As TTResponseSource
        Common.m_oLanguageEntries = oLanguage
        Common.m_oSettings = Settings

        ' StartPolling reads Common.m_oSettings.AllowMessaging, so no instance is built without
        ' settings.
        If Common.m_oSettings Is Nothing Then
            Return Nothing
        End If

        Common.m_oResponseSource = New TTResponseSource(oSyncObject)
        Return Common.m_oResponseSource
    End Function


    ''' <summary>
    ''' Replaces the target used by every Call* method from now on; the update timer keeps the
    ''' SynchronizingObject the constructor gave it.
    ''' </summary>
    Public Sub ChangeSyncSource(ByVal oSyncObject As ISynchronizeInvoke)
        Me.oSyncObject = oSyncObject
    End Sub

    '--------------------- Events

    ''' <summary>
    ''' This event provides the mechanism for alerting the system about a new
    ''' device response has been received.  This will only be called for all of
    ''' those that are not registered to a class or if is polling in a mode.
    ''' </summary>
    ''' <param name="DeviceId">The ID for the device that the information was received
    ''' from.</param>
    ''' <param name="Response">The response received from the device and returned by
    ''' the device.</param>
    Public Event NewResponse(ByRef Source As String, ByRef DeviceID As String, ByRef Response As String)

    ''' <summary>
    ''' Runs on the sync-object thread when reached through CallNewResponse. While a polling object
    ''' is attached through SetPollingObject it receives the response and NewResponse is not raised,
    ''' so listeners see responses only when no polling object is set.
    ''' </summary>
    Private Sub RaiseNewResponse(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String)
        If oPollingObject IsNot Nothing Then
            oPollingObject.Response(Source, DeviceID, Response)
        Else
            RaiseEvent NewResponse(Source, DeviceID, Response)
        End If
    End Sub

    Private Sub CallNewResponse(ByRef Source As String, ByRef DeviceID As String, ByRef Response As String)
        ' BeginInvoke queues the raise and returns at once, so the receiver thread is not held
        ' while handlers run; the response is trimmed before it is queued.
        oSyncObject.BeginInvoke(oRaiseNewResponse, New Object() {Source, DeviceID, Trim(Response)})
    End Sub

    ''' <summary>
    ''' This event provides the mechanism for alerting the system about a new
    ''' test response has been received through one of the connected USBBases.
    ''' This will contain as much information as possible associated with
    ''' the response based on all of the registered participants within the
    ''' system.
    ''' </summary>
    Public Event NewTestResponse(ByRef Response As TTResponse, ByVal QuestionIndex As Integer)
    ''' <summary>
    ''' Raised directly by oHIDDevices_TestResponse, on whatever thread delivered the device event;
    ''' CallNewTestResponse is the marshalled form.
    ''' </summary>
    Private Sub RaiseNewTestResponse(ByVal Response As TTResponse, ByVal QuestionIndex As Integer)
        RaiseEvent NewTestResponse(Response, QuestionIndex)
    End Sub

    Private Sub CallNewTestResponse(ByRef Response As TTResponse, ByVal QuestionIndex As Integer)
        oSyncObject.BeginInvoke(oRaiseNewTestResponse, New Object() {Response, QuestionIndex})
    End Sub

    Public Event InvalidResponder(ByVal DeviceID As String, ByVal oPart As TTParticipant)
    Private Sub RaiseInvalidResponder(ByVal DeviceID As String, ByVal oPart As TTParticipant)
        RaiseEvent InvalidResponder(DeviceID, oPart)
    End Sub

    ''' <summary>
    ''' Used by the test handlers when a device sends answers or submit data without a responder in
    ''' the current test; oPart may be Nothing.
    ''' </summary>
    Private Sub CallInvalidResponder(ByVal DeviceID As String, ByVal oPart As TTParticipant)
        oSyncObject.BeginInvoke(oRaiseInvalidResponder, New Object() {DeviceID, oPart})
    End Sub


    ''' <summary>
    ''' User information was transmitted over the radio which isnt valid within the 
    ''' ResponseRange.
    ''' </summary>
    Public Event InvalidDevice(ByVal DeviceID As String, ByVal oPart As TTParticipant)
    Private Sub RaiseInvalidDevice(ByVal DeviceID As String, ByVal oPart As TTParticipant)
        RaiseEvent InvalidDevice(DeviceID, oPart)
    End Sub

    Private Sub CallInvalidDevice(ByVal DeviceID As String, ByVal oPart As TTParticipant)
        oSyncObject.BeginInvoke(oRaiseInvalidDevice, New Object() {DeviceID, oPart})
    End Sub


    Public Event ValidVersion(ByVal DeviceID As String, ByVal oPart As TTParticipant)
    Private Sub RaiseValidVersion(ByVal DeviceID As String, ByVal oPart As TTParticipant)
        RaiseEvent ValidVersion(DeviceID, oPart)
    End Sub

    ''' <summary>
    ''' Public so outside code can report a version result through the sync object; the call returns
    ''' before handlers run.
    ''' </summary>
    Public Sub CallValidVersion(ByVal DeviceID As String, ByVal oPart As TTParticipant)
        oSyncObject.BeginInvoke(oRaiseValidVersion, New Object() {DeviceID, oPart})
    End Sub


    Public Event InvalidVersion(ByVal DeviceID As String, ByVal oPart As TTParticipant)
    Private Sub RaiseInvalidVersion(ByVal DeviceID As String, ByVal oPart As TTParticipant)
        RaiseEvent InvalidVersion(DeviceID, oPart)
    End Sub

    Public Sub CallInvalidVersion(ByVal DeviceID As String, ByVal oPart As TTParticipant)
        oSyncObject.BeginInvoke(oRaiseInvalidVersion, New Object() {DeviceID, oPart})
    End Sub


    Public Event LoggingIn(ByVal DeviceID As String)
    Private Sub RaiseLoggingIn(ByVal DeviceID As String)
        RaiseEvent LoggingIn(DeviceID)
    End Sub

    ''' <summary>
    ''' Called on each F1 login request, before any responder lookup.
    ''' </summary>
    Private Sub CallLoggingIn(ByVal DeviceID As String)
        oSyncObject.BeginInvoke(oRaiseLoggingIn, New Object() {DeviceID})
    End Sub


    Public Event NewPresentationData(ByRef Source As String, ByRef DeviceID As String, ByRef PresentationData As String)
    Private Sub RaiseNewPresentationData(ByVal Source As String, ByVal DeviceID As String, ByVal PresentationData As String)
        RaiseEvent NewPresentationData(Source, DeviceID, PresentationData)
    End Sub

    ''' <summary>
    ''' Presentation data is trimmed and queued without waiting; unlike responses it never goes to
    ''' the polling object.
    ''' </summary>
    Private Sub CallNewPresentationData(ByRef Source As String, ByRef DeviceID As String, ByRef PresentationData As String)
        oSyncObject.BeginInvoke(oRaiseNewPresentationData, New Object() {Source, DeviceID, Trim(PresentationData)})
    End Sub

    Public Event ClearResponse(ByRef DeviceID As String)
    Private Sub RaiseClearResponse(ByVal DeviceID As String)
        RaiseEvent ClearResponse(DeviceID)
    End Sub

    Private Sub CallClearResponse(ByRef DeviceID As String)
        oSyncObject.BeginInvoke(oRaiseClearResponse, New Object() {DeviceID})
    End Sub

    Public Event NewFeedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String)
    ''' <summary>
    ''' Same routing as RaiseNewResponse: with a polling object attached, feedback reaches its
    ''' Response method, so a "?" from a device arrives there as an ordinary response.
    ''' </summary>
    Private Sub RaiseNewFeedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String)
        If oPollingObject IsNot Nothing Then
            oPollingObject.Response(Source, DeviceID, Feedback)
        Else
            RaiseEvent NewFeedback(Source, DeviceID, Feedback)
        End If
    End Sub

    Private Sub CallNewFeedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String)
        ' Invoke, unlike the BeginInvoke used for responses, blocks the calling thread until the
        ' handlers on the sync-object thread have finished.
        oSyncObject.Invoke(oRaiseNewFeedback, New Object() {Source, DeviceID, Trim(Feedback)})
    End Sub

    ''' <summary>
    ''' This event provides the mechanism for alerting the system about
    ''' that a new userdata packet has been received. This is especially
    ''' useful wihen the system is in userdata mode.
    ''' </summary>
    ''' <param name="DeviceID">The ID of the device that the packet was received from.</param>
    ''' <param name="FirstName">The first name that was received from the receiver and
    ''' subsequently from the device.</param>
    ''' <param name="LastName">The last name that was received from the receiver and
    ''' subsequently from the device.</param>
    ''' <param name="UserInfo">The userid that was received from the receiver and
    ''' subsequently from the device.</param>
    Public Event NewUserData(ByVal Source As String, ByVal DeviceID As String, ByVal FirstName As String, ByVal LastName As String, ByVal UserInfo As String)

    ''' <summary>
    ''' This provides the visual interface for a form to utilize for the
    ''' condition that new user data information is available.
    ''' </summary>
    ''' <param name="DeviceID">Device id which the data came from.</param>
    ''' <param name="FirstName">Responder first name.</param>
    ''' <param name="LastName">Responder last name.</param>
    ''' <param name="UserInfo">User id which is suppose to be used for the slot.</param>
    ''' <remarks>Generally used for determining user information presence, not intended
    ''' for use when polling is enabled and being updated.</remarks>
    Public Event UserData(ByVal Source As String, ByVal DeviceID As String, ByVal FirstName As String, ByVal LastName As String, ByVal UserInfo As String)

    ''' <summary>
    ''' This provides the interface for a form to know that a request to connect
    ''' has been requested through this class.
    ''' </summary>
    Public Event ConnectionRequest(ByVal Source As String, ByVal DeviceID As String, ByVal FirstName As String, ByVal LastName As String, ByVal UserInfo As String, ByVal IsLicensed As Boolean)


    ''' <summary>
    ''' Raised with kRWWeb as the source when the web host reports a terminated connection.
    ''' </summary>
    Public Event Disconnection(ByVal Source As String, ByVal DeviceID As String)

    ''' <summary>
    ''' This event provides the mechanism for alerting the system about a Test Data 
    ''' packet has been received
    ''' </summary>
    ''' <param name="DeviceId">The ID for the device that the information was received
    ''' from.</param>
    Public Event NewTestData(ByVal Source As String, ByVal ControlNumber As String, ByVal DeviceID As String, ByVal Data() As String)

    ''' <summary>
    ''' Mechanism for telling application shell about a warning message
    ''' </summary>
    Public Event WarningMessage(ByVal Message As String)
    ''' <summary>
    ''' Friend so other classes in the assembly can raise warnings directly; it runs on the caller's
    ''' thread.
    ''' </summary>
    Friend Sub RaiseWarningMessage(ByVal message As String)
        RaiseEvent WarningMessage(message)
    End Sub

    Private Sub CallWarningMessage(ByVal message As String)
        ' Invoke blocks until handlers on the sync-object thread return.
        oSyncObject.Invoke(oRaiseWarningMessage, New Object() {message})
    End Sub

    ''' <summary>
    ''' Mechanism for telling application shell about an error message
    ''' </summary>
    Public Event ErrorMessage(ByVal ErrorCode As TTResponseSourceCodes, ByVal Data As String)
    ''' <summary>
    ''' Called directly by the web-service error and license-warning handlers; Data defaults to an
    ''' empty string.
    ''' </summary>
    Friend Sub RaiseErrorMessage(ByVal ErrorCode As TTResponseSourceCodes, Optional ByVal Data As String = "")
        RaiseEvent ErrorMessage(ErrorCode, Data)
    End Sub

    Private Sub CallErrorMessage(ByVal ErrorCode As TTResponseSourceCodes, ByVal Data As String)
        ' VerifyPacket reports bad packets through here, and Invoke holds the receiver thread
        ' until the handlers finish.
        oSyncObject.Invoke(oRaiseErrorMessage, New Object() {ErrorCode, Data})
    End Sub


    ''' <summary>
    ''' Each delegate matches one Raise* method so BeginInvoke or Invoke can call it with an Object
    ''' array; the order of values in those arrays must follow these parameter lists.
    ''' </summary>
    Private Delegate Sub RaiseNewResponseDelegate(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String)
    Private Delegate Sub RaiseNewTestResponseDelegate(ByVal Response As TTResponse, ByVal QuestionIndex As Integer)
    Private Delegate Sub RaiseInvalidResponderDelegate(ByVal DeviceID As String, ByVal oPart As TTParticipant)
    Private Delegate Sub RaiseInvalidDeviceDelegate(ByVal DeviceID As String, ByVal oPart As TTParticipant)
    Private Delegate Sub RaiseValidVersionDelegate(ByVal DeviceID As String, ByVal oPart As TTParticipant)
    Private Delegate Sub RaiseInvalidVersionDelegate(ByVal DeviceID As String, ByVal oPart As TTParticipant)
    Private Delegate Sub RaiseLoggingInDelegate(ByVal DeviceID As String)
    Private Delegate Sub RaiseNewPresentationDataDelegate(ByVal Source As String, ByVal DeviceID As String, ByVal PresentationData As String)
    Private Delegate Sub RaiseClearResponseDelegate(ByVal DeviceID As String)
    Private Delegate Sub RaiseNewFeedbackDelegate(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String)
    Private Delegate Sub RaiseWarningMessageDelegate(ByVal message As String)
    Private Delegate Sub RaiseErrorMessageDelegate(ByVal ErrorCode As TTResponseSourceCodes, ByVal Data As String)

    ''' <summary>
    ''' Built once per instance, so every marshalled call reuses the same delegate object.
    ''' </summary>
    Private oRaiseNewResponse As New RaiseNewResponseDelegate(AddressOf RaiseNewResponse)
    Private oRaiseNewTestResponse As New RaiseNewTestResponseDelegate(AddressOf RaiseNewTestResponse)
    Private oRaiseInvalidResponder As New RaiseInvalidResponderDelegate(AddressOf RaiseInvalidResponder)
    Private oRaiseInvalidDevice As New RaiseInvalidDeviceDelegate(AddressOf RaiseInvalidDevice)
    Private oRaiseValidVersion As New RaiseValidVersionDelegate(AddressOf RaiseValidVersion)
    Private oRaiseInvalidVersion As New RaiseInvalidVersionDelegate(AddressOf RaiseInvalidVersion)
    Private oRaiseLoggingIn As New RaiseLoggingInDelegate(AddressOf RaiseLoggingIn)
    Private oRaiseNewPresentationData As New RaiseNewPresentationDataDelegate(AddressOf RaiseNewPresentationData)
    Private oRaiseClearResponse As New RaiseClearResponseDelegate(AddressOf RaiseClearResponse)
    Private oRaiseNewFeedback As New RaiseNewFeedbackDelegate(AddressOf RaiseNewFeedback)
    Private oRaiseWarningMessage As New RaiseWarningMessageDelegate(AddressOf RaiseWarningMessage)
    Private oRaiseErrorMessage As New RaiseErrorMessageDelegate(AddressOf RaiseErrorMessage)

    ''' <summary>
    ''' Passed as the Data of ErrorMessage when the web host is disconnected after an unstable
    ''' web-service error.
    ''' </summary>
    Public Const ERR_RWHostDisconnect As String = "RWHOSTDISCONNECT"

    Public Const MASTERVERSION As Integer = 0 ' used to determine differences between ttsession functionality

#Region " Enumerations and Structures "
    ''' <summary>
    ''' This enumeration represents the possible current modes of this object;
    ''' it is similar to TPPollingMode in that it shows when polling and when not
    ''' but it can potentially show when other actions are performed which also
    ''' is dependent on the TPPollingMode method.
    ''' </summary>
    Public Enum TPMode As Integer
        Inactive = 0
        Polling = 1
        DisplayResults = 100
        ShowText = 101
    End Enum

    ''' <summary>
    ''' This enumeration represents the possible polling modes that the
    ''' TPResponseSource objects can be engaged in to, this refers to the
    ''' StartPolling method in this object.
    ''' </summary>
    Public Enum TPPollingMode As Integer
        Closed = 0          'When closed, no polling is currently happening
        SingleResponse = 1  'Standard polling mode
        MultiResponse = 2   'Select any that are correct
        MomentToMoment = 3  'allow all devices all the time and return messages from actives as they happen.
        ShortAnswer = 4     'Typed response for short answer
        Essay = 5           'Typed response for paragraph answer
        Numeric = 6         'Number from 1-99
        FIB = 7             'Fill in the blank, supports alphanumeric response.
        TestData = 10       'Polling is opened to accept Test Data packets from NXT.
    End Enum

    ''' <summary>
    ''' Answer-count codes for the high nibble of each question type byte; SetbQuestion adds one to
    ''' a QType value, which fits in the low nibble.
    ''' </summary>
    Public Enum AnsCnt As Byte
        ''' <summary>
        ''' Used for questions without a choice count, so their bytes carry &amp;HF in the high
        ''' nibble.
        ''' </summary>
        ZERO = &HF0
        TWO = &H20
        THREE = &H30
        FOUR = &H40
        FIVE = &H50
        SIX = &H60
        SEVEN = &H70
        EIGHT = &H80
        NINE = &H90
        TEN = &HA0
    End Enum

    ''' <summary>
    ''' Low-nibble question kinds numbered 0 to 15 in declaration order; SetbQuestion adds an AnsCnt
    ''' to one of these to form a single byte per question.
    ''' </summary>
    Public Enum QType As Byte
        SNGL_ALPHA
        SNGL_NUM_BASE0
        SNGL_NUM
        TRUE_FALSE
        FILL_IN
        NUMERIC
        ESSAY
        MULTI_NUM_BASE0_DUP
        MULTI_NUM_DUP
        MULTI_NUM_BASE0
        MULTI_NUM
        MULTI_ALPHA_DUP
        MULTI_ALPHA
        FRACTION
        EQUATION
        UNUSED
    End Enum

#End Region

#Region " Class Level Declarations "
    Private MaxNXTVersion As New Version(1, 2, 0) ' maximum nxt version to receive data packets
#End Region

    ' Events used to alert forms when polling requested information is received, 
    ' and to update user devices when changes occur
    Friend bNeedsUpdated As Boolean = False
    ''' <summary>
    ''' Characters accepted as answers for the current question; StartPolling builds it and passes
    ''' it to StartCorrectPolling, the simulator and the web host.
    ''' </summary>
    Friend sValid As String = ""



    ''' <summary>
    ''' Eleven characters beginning with "0", so Substring(0, n) gives zero-based choices and
    ''' Substring(1, n) one-based ones; ten one-based choices give "1234567890".
    ''' </summary>
    Private kVALID As String = "01234567890"        ' used to define possible values for the device

    ''' <summary>
    ''' Valid set used for moment-to-moment polling.
    ''' </summary>
    Private kVALID_M2M As String = "12345"        ' used to define possible values for the device

#Region " Local Variables "
    'Used to set the polling response information
    Private iPollingMode As TPPollingMode = TPPollingMode.Closed
    ''' <summary>
    ''' Polling from StartPolling or StartTestPolling until EndPolling, otherwise Inactive;
    ''' IsPolling, the RW restart paths and the test handlers read it.
    ''' </summary>
    Private iMode As TPMode = TPMode.Inactive

    ''' <summary>
    ''' Bit mask sent to receivers as ReceiveMode; StartPolling and StartTestPolling rebuild it and
    ''' ToggleTestStart changes its &amp;H100 bit.
    ''' </summary>
    Private iReceiverMode As Integer
    ''' <summary>
    ''' Sent as the advanced receive mode; EndPolling resets it to 0.
    ''' </summary>
    Private iAdvancedReceiverMode As Integer
    ''' <summary>
    ''' True only when the answers use the Zero bullet style; passed to HID receivers and the
    ''' simulator.
    ''' </summary>
    Private bZeroBased As Boolean
    Private bAllowDuplicates As Boolean

#End Region

#Region " NXT Test Variables "
    ''' <summary>
    ''' Tells devices whether to prompt for a test version; the F1 handler recomputes it from the
    ''' test's versions before replying to each new login.
    ''' </summary>
    Private bRequestVersion As Boolean = True
    Private bUseHighStakes As Boolean = False
    ''' <summary>
    ''' Chosen by StartTestPolling from the test-complete setting and the results prompt flag.
    ''' </summary>
    Private eResultMode As HIDDevice.ResultsMode = HIDDevice.ResultsMode.ResultsPrompt
    ''' <summary>
    ''' Holds an NXTTestComplete value that picks the text built for the F6 results request.
    ''' </summary>
    Private iTestComplete As Integer = NXTTestComplete.None
    Private sCustomTestCompleteMessage As String = ""
    Private eStudentIDRequest As HIDDevice.StudentIDMode = HIDDevice.StudentIDMode.PromptOnBlank
    Private eUserIDInput As HIDDevice.UserIDInput = HIDDevice.UserIDInput.Alpha
    Private eVersionInput As HIDDevice.VersionInput = HIDDevice.VersionInput.Numeric
    Private bNameVerify As Boolean = False
    Private bTimed As Boolean = False
    Private bWipe As Boolean = False
    Private iTotalSeconds As Integer = 0

    '' Storage things for reminding which answers have already been collected
    Private oIndexBuffer As New Dictionary(Of String, TTResponder)
    ''' <summary>
    ''' Device IDs whose next login or start should be written to the test's event log; an ID is
    ''' removed once that entry is written.
    ''' </summary>
    Private oDeviceBuffer As New List(Of String)
    ''' <summary>
    ''' Set by ShowResponseWareForm before the form is created or shown.
    ''' </summary>
    Friend IsFIPSCompliant As Boolean = False

    ''' <summary>
    ''' Caller-owned list of device IDs whose participant still has to be queued for recording; the
    ''' test handlers add and remove IDs.
    ''' </summary>
    Public m_oUserIDBuffer As List(Of String)

    ''' <summary>
    ''' Caller-owned queue that receives participants after login, user-ID and answer messages so
    ''' they can be recorded.
    ''' </summary>
    Public m_qParticipants As Queue(Of TTParticipant)
    ''' <summary>
    ''' The session the test handlers write into; each test handler returns at once while it is
    ''' Nothing, and ClearTestInfo sets it so.
    ''' </summary>
    Public oTest As TTSession = Nothing
    ''' <summary>
    ''' Name sent to devices for the F5 description request, cut to 16 characters there.
    ''' </summary>
    Public m_QuestionListName As String
    ''' <summary>
    ''' Filled by BuildQuestionBlocks; TestBlock looks up the array by the responder's version code,
    ''' or under key "0" when the responder has no version.
    ''' </summary>
    Private oVersionBytes As New SortedList(Of String, Byte()) ' collection of all questions by versions, uses "0" for versionless tests

    Public Property Title As String = ""
    Public Property Message As String = ""
    ''' <summary>
    ''' Answer texts of the current question, passed to the web host by StartRWWPolling; Nothing
    ''' when the caller gives none.
    ''' </summary>
    Public Answers() As String
    Public Property BulletStyle As eBulletStyle = eBulletStyle.Normal
    ''' <summary>
    ''' StartPolling writes its backing field directly and SingleResponse forces it to 1;
    ''' StartRWWPolling passes it to the web host.
    ''' </summary>
    Public Property ResponseLength As Integer = 1

#End Region


    ''' <summary>
    ''' Sent as the anonymous flag when RWWStart or RWWRestart generates a web session;
    ''' StartRWWPolling later sets that flag from AcceptUserData instead.
    ''' </summary>
    Private bAnonymous As Boolean = False
    Friend bUnlimited As Boolean = False
    Friend bLuidiaEnabled As Boolean = False
    Friend bPresenterLicense As Boolean = False

    Private WithEvents oWatcher As USBWatcher
    Friend WithEvents oRIDevice As RIDevices
    Friend WithEvents oHIDDevices As HIDDevices
    Private WithEvents oRWHost As RWWHost
    ''' <summary>
    ''' Built with a reference back to this instance; UpdateWorker calls UpdateDevices on it and its
    ''' LicenseWarning event becomes an ErrorMessage.
    ''' </summary>
    Private WithEvents oChannelManager As TTChannelManager = New TTChannelManager(Me)
    Private WithEvents oSimulated As TTSimulated = New TTSimulated
    Private oRandom As New Random

    Private WithEvents oPresenterWare As TTPresenterWare = New TTPresenterWare

    ''' <summary>
    ''' Fires first after three seconds and then every 100 ms; each tick starts the update thread if
    ''' needed and services a connected web host.
    ''' </summary>
    Private WithEvents oUpdateTimer As System.Timers.Timer

    ''' <summary>
    ''' Target of every Call* marshal and of the timer's SynchronizingObject.
    ''' </summary>
    Friend oSyncObject As ISynchronizeInvoke

    ''' <summary>
    ''' When True, single-response polling hands sValid to the receivers through
    ''' StartCorrectPolling.
    ''' </summary>
    Private bInvalidResponseNotification As Boolean = False
    Private bAcceptUserData As Boolean = False
    Private bFTDISupport As Boolean = True

    Private bEnforceList As Boolean = False

    ''' <summary>
    ''' Represents the boolean value which determines if the output shall be 0-9 for spit or 0-8 for this 
    ''' version of the code.
    ''' </summary>
    Private bPollTest As Boolean = False

    '. Represents the number of simulated votes to have available in at once.
    Private iSimulateCount As Integer = 0

    ''' <summary>
    ''' Represents the number of USB Connections this license provides,
    ''' a higher amount means that atemt to connect more USB devices will
    ''' result in a licensing violation
    ''' </summary>
    Friend iCapacity As Integer = 0

    ''' <summary>
    ''' Represents if simulated data has been selected for use by friend assemblies
    ''' </summary>
    Private bSimulated As Boolean = False

    ''' <summary>
    ''' This represents the ttparticipantlist that is currently utilized for the current
    ''' state of the system.
    ''' </summary>
    Private oPList As TTParticipantList = Nothing

    ''' <summary>
    ''' This represents any session level flags that are to be used for RWWHost information
    ''' </summary>
    Private iSessionFlags As eSessionFlags
    ''' <summary>
    ''' Source name used in events that come from the web host.
    ''' </summary>
    Public Const kRWWeb As String = "ResponseWare"

    ''' <summary>
    ''' Runs UpdateWorker; created unstarted, started by CheckUpdate on the first timer tick, and
    ''' aborted in Dispose.
    ''' </summary>
    Private oUpdateThread As New Thread(AddressOf UpdateWorker)
    ''' <summary>
    ''' True while UpdateWorker rebuilds devices; StartRIDevicePolling and ToggleTestStart return at
    ''' once while it is set, and the worker restarts polling afterwards.
    ''' </summary>
    Friend bUpdating As Boolean = False

    Public ReadOnly Property ChannelManager() As TTChannelManager
        Get
            Return oChannelManager
        End Get
    End Property

    Public ReadOnly Property PresenterWare() As TTPresenterWare
        Get
            Return oPresenterWare
        End Get
    End Property

    Public Property InvalidResponseNotification() As Boolean
        Get
            Return bInvalidResponseNotification
        End Get
        Set(ByVal value As Boolean)
            bInvalidResponseNotification = value
        End Set
    End Property

    ''' <summary>
    ''' Lorvonia this on starts user-data listening at once. Lorvonia it off only takes effect the
    ''' next time polling modes are set.
    ''' </summary>
    Public Property AcceptUserData() As Boolean
        Get
            Return bAcceptUserData
        End Get
        Set(ByVal value As Boolean)
            ' Setting the current value again does nothing, so re-setting True does not restart
            ' listening.
            If bAcceptUserData = value Then Exit Property

            bAcceptUserData = value
            If bAcceptUserData Then
                ListenForUserData()
            End If
        End Set
    End Property

    Public ReadOnly Property FTDISupport() As Boolean
        Get
            Return bFTDISupport
        End Get
    End Property

    Public Property EnforceParticipantList() As Boolean
        Get
            Return bEnforceList
        End Get
        Set(ByVal value As Boolean)
            bEnforceList = value
        End Set
    End Property

    Public Property PollTest() As Boolean
        Get
            Return bPollTest
        End Get
        Set(ByVal value As Boolean)
            bPollTest = value
        End Set
    End Property

    Public Property WorkerNeedsUpdated() As Boolean
        Get
            Return bNeedsUpdated
        End Get
        Set(ByVal value As Boolean)
            bNeedsUpdated = value
        End Set
    End Property

    ''' <summary>
    ''' True while a polling object is attached through SetPollingObject.
    ''' </summary>
    Public ReadOnly Property HasPollingObject() As Boolean
        Get
            If oPollingObject Is Nothing Then Return False
            Return True
        End Get
    End Property

    Public ReadOnly Property IsPolling() As Boolean
        Get
            Return iMode = TPMode.Polling
        End Get
    End Property

    Public ReadOnly Property PollingMode() As TPPollingMode
        Get
            Return iPollingMode
        End Get
    End Property

    Public Property SimulateCount() As Integer
        Get
            Return iSimulateCount
        End Get
        Set(ByVal value As Integer)
            iSimulateCount = value
        End Set
    End Property

    ''' <summary>
    ''' True when any RI or HID receiver is present or the web host is connected; the simulator does
    ''' not count.
    ''' </summary>
    Public ReadOnly Property HasResponseSource() As Boolean
        Get
            If oRIDevice IsNot Nothing AndAlso oRIDevice.ReceiverCount > 0 Then Return True
            If oHIDDevices IsNot Nothing AndAlso oHIDDevices.ReceiverCount > 0 Then Return True
            If oRWHost IsNot Nothing AndAlso oRWHost.IsConnected Then Return True
            Return False
        End Get
    End Property

    Public ReadOnly Property LabEnabled() As Boolean
        Get
            Return bPresenterLicense
        End Get
    End Property

    Public ReadOnly Property Unlimited() As Boolean
        Get
            Return bUnlimited
        End Get
    End Property

    Public ReadOnly Property Capacity() As Integer
        Get
            Return iCapacity
        End Get
    End Property

    Public Property UseSimulated() As Boolean
        Get
            Return bSimulated
        End Get
        Set(ByVal value As Boolean)
            bSimulated = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the list also hands it to the simulator and uploads it to the web host, which does
    ''' nothing unless the host is connected.
    ''' </summary>
    Public Property ParticipantList() As TTParticipantList
        Get
            Return oPList
        End Get
        Set(ByVal value As TTParticipantList)
            oPList = value
            oSimulated.ParticipantList = oPList
            RWWUploadParticipantList()
        End Set
    End Property


    ''' <summary>
    ''' Private, so instances come only from Create. The sync object is stored first because the
    ''' timer set up just after marshals through it.
    ''' </summary>
    Private Sub New(ByVal oControl As ISynchronizeInvoke)
        oSyncObject = oControl
        oChannelManager = New TTChannelManager(Me)
        ' The first interval is three seconds; oUpdateTimer_Elapsed shortens it to 100 ms after
        ' the first tick.
        oUpdateTimer = New System.Timers.Timer(3 * 1000)
        ' Makes Elapsed run on the sync object's thread rather than a thread-pool thread.
        oUpdateTimer.SynchronizingObject = oSyncObject
        oUpdateTimer.Start()

        ' setup the characters mappings
        Common.BuildCharacterMappings()

        ' Creates the receivers and the USB watcher; the update thread is not running yet.
        RIDeviceStart()
    End Sub


    ''' <summary>
    ''' Same receiver setup as RIDeviceStart without the watcher; each family is created only if
    ''' missing, so calling it again leaves existing receivers in place.
    ''' </summary>
    Friend Sub RIDeviceRestart()
        ' Each family has its own Try, so a failure to create the RI receivers still lets the HID
        ' receivers start, and the reverse.
        Try
            If oRIDevice Is Nothing Then
                oRIDevice = New RIDevices
                ' Asks UpdateWorker to rebuild the device list now that new receivers exist.
                bNeedsUpdated = True
                bFTDISupport = True
            End If
        Catch ex As Exception
            ' A failed RIDevices constructor is recorded as no FTDI support, which FTDISupport
            ' reports.
            bFTDISupport = False
            oRIDevice = Nothing
        End Try

        Try
            If oHIDDevices Is Nothing Then
                oHIDDevices = New HIDDevices(Me)
                bNeedsUpdated = True
            End If
        Catch ex As Exception
            oHIDDevices = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Returns True even when neither receiver family could be created; FTDISupport and
    ''' HasResponseSource show the real outcome.
    ''' </summary>
    Public Function RIDeviceStart() As Boolean
        Try
            If oRIDevice Is Nothing Then
                oRIDevice = New RIDevices()
                bNeedsUpdated = True
                bFTDISupport = True
            End If
        Catch ex As Exception
            bFTDISupport = False
            oRIDevice = Nothing

        End Try

        Try
            If oHIDDevices Is Nothing Then
                oHIDDevices = New HIDDevices(Me)
                bNeedsUpdated = True
            End If
        Catch ex As Exception
            oHIDDevices = Nothing
        End Try


        ' There is only one watcher per instance. Its insert, modify and remove events just
        ' set bNeedsUpdated.
        ' Mono has no WMI: its ManagementEventWatcher ends the process from its finalizer.
        If oWatcher Is Nothing AndAlso Type.GetType("Mono.Runtime") Is Nothing Then
            oWatcher = New USBWatcher
            oWatcher.Initiate()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Drops the RI receivers and stops the USB watcher; the HID receivers are kept.
    ''' </summary>
    Private Sub RIDeviceStop()
        oRIDevice = Nothing
        oWatcher.Terminate()
    End Sub

#Region " Simulated Data "

    ''' <summary>
    ''' Gives the simulator the same receive settings as real devices, including the &amp;H20 bit
    ''' the device path adds, and starts it with sValid, which on this path has no "?" appended.
    ''' </summary>
    Private Sub SimulateData()
        oSimulated.ReceiveMode = iReceiverMode Or &H20
        oSimulated.AdvancedReceiveMode = iAdvancedReceiverMode
        oSimulated.ZeroBased = bZeroBased
        oSimulated.AllowDuplicates = bAllowDuplicates
        oSimulated.Start(sValid)
    End Sub
#End Region


#Region " RWW Control "

    ''' <summary>
    ''' Reports the total number of responses collected by the connected ResponseWare Server
    ''' over the last 1-minute time frame.
    ''' </summary>
    Public ReadOnly Property RWWReadCount() As Integer
        Get
            ' Each RWW statistic returns 0 when there is no host or it is disconnected, so callers
            ' need no null checks.
            If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Return 0

            Return oRWHost.ReadCount
        End Get
    End Property

    ''' <summary>
    ''' Reports the number of responses that could not be tranferred to the
    ''' server due to creation errors within the associated processes.
    ''' </summary>
    Public ReadOnly Property RWWReadErrors() As Integer
        Get
            If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Return 0

            Return oRWHost.ReadErrors
        End Get
    End Property

    ''' <summary>
    ''' Reports the average response time for responses sent by the server
    ''' to be incorporated into the final question.
    ''' </summary>
    Public ReadOnly Property RWWAvgReadTime() As Double
        Get
            If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Return 0

            Return oRWHost.AverageResponseTime
        End Get
    End Property

    ''' <summary>
    ''' Reports the total number of user devices that are connected to this session
    ''' </summary>
    Public ReadOnly Property RWWUserCount() As Integer
        Get
            If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Return 0

            Return oRWHost.CurrentConnections()
        End Get
    End Property

    ''' <summary>
    ''' Reports the final connection status of the object for RWW processing
    ''' </summary>
    Public ReadOnly Property RWWConnected() As Boolean
        Get
            If oRWHost Is Nothing Then Return False
            Return oRWHost.IsConnected
        End Get
    End Property

    Public ReadOnly Property RWWStrength() As Double
        Get
            If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Return 0

            Return oRWHost.OverallCommunicationCondition
        End Get
    End Property

    Public ReadOnly Property SessionID() As String
        Get
            If oRWHost IsNot Nothing AndAlso oRWHost.IsConnected = True Then
                Return oRWHost.SessionID
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Joins the host's first and last name with one space; empty when disconnected.
    ''' </summary>
    Public ReadOnly Property RWWLoginName() As String
        Get
            If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Return ""


            Return oRWHost.FirstName & " " & oRWHost.LastName
        End Get
    End Property

    ''' <summary>
    ''' Default indexed property: without a host it reads a local flag mask, with one it asks the
    ''' host. Writes always update the local mask as well, so a host later built by RWWLogin or
    ''' RWWStart starts with these flags. Example: mask 0, setting flag F to True gives mask F, and
    ''' reading F without a host then gives True because F And mask is above 0.
    ''' </summary>
    Default Public Property RWWSessionFlags(ByVal eFlag As eSessionFlags) As Boolean
        Get
            If oRWHost Is Nothing Then
                Return ((eFlag And iSessionFlags) > 0)
            Else
                Return oRWHost.SessionFlags(eFlag)
            End If

        End Get
        Set(ByVal value As Boolean)
            If oRWHost IsNot Nothing Then oRWHost.SessionFlags(eFlag) = value

            If value = True Then
                iSessionFlags = iSessionFlags Or eFlag
            Else
                ' Clears only the given flag bits and keeps the rest.
                iSessionFlags = (iSessionFlags And Not eFlag)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Returns False without a connected host; otherwise asks the host to reset its session.
    ''' </summary>
    Public Function RWWReset() As Boolean
        If oRWHost IsNot Nothing AndAlso oRWHost.IsConnected = True Then
            oRWHost.ResetSession()
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Disconnects and drops the host, so the RWW properties report disconnected and a later
    ''' RWWStart builds a new one.
    ''' </summary>
    Public Sub RWWStop()
        If oRWHost IsNot Nothing Then
            oRWHost.Disconnect()
            oRWHost = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Logs in without generating a session. A host is built only when none exists and only after
    ''' its URL passes RWWHost.IsValidURL. Any reply other than SUCCESS discards the host; replies
    ''' are matched case-insensitively and unknown ones give UnknownError.
    ''' </summary>
    Public Function RWWLogin(ByVal URL As String, ByVal User As String, ByVal Password As String, Optional ByVal EventCode As String = Nothing) As TTResponseSourceCodes
        ' An empty event code is passed to the host as Nothing.
        If EventCode = "" Then EventCode = Nothing

        Dim sResponse As String

        If oRWHost Is Nothing Then
            If RWWHost.IsValidURL(URL) = False Then
                Return TTResponseSourceCodes.BadURL
            End If

            oRWHost = New RWWHost(URL, "", iSessionFlags)

        End If

        ' Also runs against an existing host, which logs in again with the given credentials.
        sResponse = oRWHost.Login(User, Password, EventCode)

        Select Case UCase(sResponse)
            Case "SUCCESS"
                Return TTResponseSourceCodes.Success


            Case Else
                ' Dropping the host means the next login or start builds a new one.
                oRWHost = Nothing

                Select Case UCase(sResponse)
                    Case "SUCCESS" : Return TTResponseSourceCodes.Success

                    Case "ERR_EV_REQ" : Return TTResponseSourceCodes.EventRequired
                    Case "ERR_EV_END" : Return TTResponseSourceCodes.EventOver
                    Case "ERR_EV_NOSTART" : Return TTResponseSourceCodes.EventNotStarted
                    Case "ERR_EV_INVALID" : Return TTResponseSourceCodes.EventInvalid
                    Case "ERR_EV_NOTIME" : Return TTResponseSourceCodes.EventUnlicensed

                    Case "ERR_LOGIN_INVALID" : Return TTResponseSourceCodes.LoginInvalid
                    Case "ERR_LOGIN_DISABLED" : Return TTResponseSourceCodes.LoginDisabled
                    Case "ERR_LOGIN_NOHOST" : Return TTResponseSourceCodes.LoginNoHost
                    Case "ERR_ACCOUNT_DISABLED" : Return TTResponseSourceCodes.AccountDisabled
                    Case "ERR_ACCOUNT_NOLICENSE" : Return TTResponseSourceCodes.AccountNotLicensed
                    Case "ERROR_COMM" : Return TTResponseSourceCodes.NoResponseSources
                    Case Else
                        Return TTResponseSourceCodes.UnknownError
                End Select
        End Select


    End Function

    ''' <summary>
    ''' Explanation: RWWUploadParticipantList
    ''' This class is responsible for uploading the participant list over to the rww service
    ''' information objects.
    ''' </summary>
    Public Sub RWWUploadParticipantList()
        Dim oPart As TTParticipant
        Dim iCount As Integer
        Dim PartList() As RWWHostService.PartStruc


        If oRWHost Is Nothing Then Exit Sub
        If oRWHost.IsConnected <> True Then Exit Sub

        ' With enforcement on and a list present, the host receives one entry per participant with
        ' its assigned device ID and name; otherwise it is told enforcement is off and given no
        ' list. Example: three participants give an array with indexes 0 to 2.
        If bEnforceList AndAlso oPList IsNot Nothing Then
            iCount = 0
            ' Sized from Count, and each participant enumerated fills the next slot.
            ReDim PartList(oPList.Count - 1)

            For Each oPart In oPList.Participants
                PartList(iCount) = New RWWHostService.PartStruc
                PartList(iCount).DeviceID = oPart.AssignedDeviceID
                PartList(iCount).FirstName = oPart.FirstName
                PartList(iCount).LastName = oPart.LastName
                iCount += 1
            Next
            oRWHost.UploadParticipantList(bEnforceList, PartList)
        Else
            PartList = Nothing
            oRWHost.UploadParticipantList(False, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' This populates the RWWData so that reading and sending can occur properly
    ''' </summary>
    Public Function RWWRestart() As TTResponseSourceCodes
        ' Needs a host from an earlier login; reports LoginInvalid otherwise.
        If oRWHost Is Nothing Then
            Return TTResponseSourceCodes.LoginInvalid
        End If

        ' A connected host is disconnected first so GenerateSession opens a fresh session on the
        ' same login.
        If oRWHost.IsConnected = True Then
            oRWHost.Disconnect()
        End If

        If oRWHost.GenerateSession() = True Then
            ' The anonymous flag is pushed and sent with ChangeSessionFlags before the participant
            ' list upload.
            oRWHost.SessionFlags(eSessionFlags.AnonymousSession) = bAnonymous
            oRWHost.ChangeSessionFlags()

            RWWUploadParticipantList()

            '' starts the polling back up again
            If bSimulated = False Then
                ' Brings the web side in line with the local state: only Polling restarts the
                ' current question there, every other mode shows polling closed, and simulated
                ' mode always shows it closed.
                Select Case iMode
                    Case TPMode.ShowText
                        oRWHost.ShowPollingClosed()
                    Case TPMode.Inactive
                        oRWHost.ShowPollingClosed()
                    Case TPMode.DisplayResults
                        oRWHost.ShowPollingClosed()
                    Case TPMode.Polling
                        StartRWWPolling()
                End Select
            Else
                oRWHost.ShowPollingClosed()
            End If

            Return TTResponseSourceCodes.Success
        End If

        ' GenerateSession failed; the host is kept here, whereas RWWStart stops it in the same
        ' case.
        Return TTResponseSourceCodes.UnknownError
    End Function


    ''' <summary>
    ''' This is the main connection process for setting up the responseware web remote
    ''' class and ensuring that a connection is initiated properly.
    ''' </summary>
    Public Function RWWStart(ByVal URL As String, ByVal User As String, ByVal Password As String, Optional ByVal EventCode As String = Nothing) As TTResponseSourceCodes
        ' Reuses a host that is already logged in and logs in a new or logged-out one; on SUCCESS
        ' it builds a session and matches the web side to the current polling state. Any other
        ' reply drops the host and maps the reply to a code.
        If EventCode = "" Then EventCode = Nothing

        Dim sResponse As String

        If oRWHost Is Nothing Then

            If RWWHost.IsValidURL(URL) = False Then
                Return TTResponseSourceCodes.BadURL
            End If

            oRWHost = New RWWHost(URL, "", iSessionFlags)

            sResponse = oRWHost.Login(User, Password, EventCode)

        Else
            If oRWHost.IsLoggedIn = False Then
                sResponse = oRWHost.Login(User, Password, EventCode)
            Else
                ' An existing logged-in host skips the login call and goes straight to session
                ' creation.
                sResponse = "SUCCESS"
            End If

        End If

        Select Case UCase(sResponse)
            Case "SUCCESS"
                If oRWHost.GenerateSession() = True Then
                    oRWHost.SessionFlags(eSessionFlags.AnonymousSession) = bAnonymous
                    oRWHost.ChangeSessionFlags()

                    RWWUploadParticipantList()

                    '' starts the polling back up again
                    If bSimulated = False Then
                        Select Case iMode
                            Case TPMode.ShowText
                                oRWHost.ShowPollingClosed()
                            Case TPMode.Inactive
                                oRWHost.ShowPollingClosed()
                            Case TPMode.DisplayResults
                                oRWHost.ShowPollingClosed()
                            Case TPMode.Polling
                                StartRWWPolling()
                        End Select
                    Else
                        oRWHost.ShowPollingClosed()
                    End If

                    Return TTResponseSourceCodes.Success
                Else
                    ' Session creation failed, so the host is disconnected and dropped and a later
                    ' call starts fresh.
                    RWWStop()
                    Return TTResponseSourceCodes.UnknownError
                End If

            Case Else
                oRWHost = Nothing

                Select Case UCase(sResponse)
                    Case "SUCCESS" : Return TTResponseSourceCodes.Success

                    Case "ERR_EV_REQ" : Return TTResponseSourceCodes.EventRequired
                    Case "ERR_EV_END" : Return TTResponseSourceCodes.EventOver
                    Case "ERR_EV_NOSTART" : Return TTResponseSourceCodes.EventNotStarted
                    Case "ERR_EV_INVALID" : Return TTResponseSourceCodes.EventInvalid
                    Case "ERR_EV_NOTIME" : Return TTResponseSourceCodes.EventUnlicensed

                    Case "ERR_LOGIN_INVALID" : Return TTResponseSourceCodes.LoginInvalid
                    Case "ERR_LOGIN_DISABLED" : Return TTResponseSourceCodes.LoginDisabled
                    Case "ERR_LOGIN_NOHOST" : Return TTResponseSourceCodes.LoginNoHost
                    Case "ERR_ACCOUNT_DISABLED" : Return TTResponseSourceCodes.AccountDisabled
                    Case "ERR_ACCOUNT_NOLICENSE" : Return TTResponseSourceCodes.AccountNotLicensed
                    Case "ERROR_COMM" : Return TTResponseSourceCodes.NoResponseSources
                    Case Else
                        Return TTResponseSourceCodes.UnknownError
                End Select
        End Select


    End Function

    ''' <summary>
    ''' Both calls are ignored when no host exists.
    ''' </summary>
    Public Sub RWWAccept(ByVal DeviceID As String)
        If oRWHost IsNot Nothing Then oRWHost.AcceptDevice(DeviceID)
    End Sub

    Public Sub RWWRejct(ByVal DeviceID As String)
        If oRWHost IsNot Nothing Then oRWHost.RejectDevice(DeviceID, "")
    End Sub

    ''' <summary>
    ''' Each request is passed on as ConnectionRequest and then accepted here, whatever the handlers
    ''' do and whether or not the device is licensed.
    ''' </summary>
    Private Sub oRWHost_ConnectionRequest(ByVal DeviceID As String, ByVal Licensed As Boolean, ByVal FirstName As String, ByVal LastName As String, ByVal UserID As String) Handles oRWHost.ConnectionRequest
        RaiseEvent ConnectionRequest(kRWWeb, DeviceID, FirstName, LastName, UserID, Licensed)
        oRWHost.AcceptDevice(DeviceID)

    End Sub

    ''' <summary>
    ''' Raised directly with kRWWeb as the source, without marshalling.
    ''' </summary>
    Private Sub oRWHost_ConnectionTermination(ByVal DeviceID As String) Handles oRWHost.ConnectionTermination
        RaiseEvent Disconnection(kRWWeb, DeviceID)
    End Sub

    Private Sub oRWHost_NewResponse(ByVal DeviceID As String, ByVal Response As String, ByVal Time As Date) Handles oRWHost.NewResponse
        ' Web answers are dropped while polling is closed, as device answers are.
        If iPollingMode <> TPPollingMode.Closed Then
            ' In multi-response mode listeners are told to clear the device's earlier selection
            ' before the new one arrives.
            If iPollingMode = TPPollingMode.MultiResponse Then
                RaiseEvent ClearResponse(DeviceID)
            End If
            ' RaiseNewResponse is called directly, without marshalling through the sync object.
            If iPollingMode = TPPollingMode.FIB Then
                RaiseNewResponse(kRWWeb, DeviceID, Response)
            Else
                RaiseNewResponse(kRWWeb, DeviceID, Response)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Raised directly with kRWWeb as the source, whatever the polling state.
    ''' </summary>
    Private Sub oRWHost_UserData(ByVal DeviceID As String, ByVal FirstName As String, ByVal LastName As String, ByVal UserID As String) Handles oRWHost.UserData
        RaiseEvent UserData(kRWWeb, DeviceID, FirstName, LastName, UserID)
    End Sub

    ''' <summary>
    ''' Web feedback is marshalled synchronously, the same way device feedback is.
    ''' </summary>
    Private Sub oRWHost_UserFeedback(ByVal DeviceID As String, ByVal Message As String) Handles oRWHost.UserFeedback
        CallNewFeedback(kRWWeb, DeviceID, Message)
    End Sub

    ''' <summary>
    ''' Only eUnstable is handled: the host is disconnected but kept, ErrorMessage is raised with
    ''' ERR_RWHostDisconnect, and listeners are told the device set changed. Other errors are
    ''' ignored.
    ''' </summary>
    Private Sub oRWHost_WebServiceError(ByVal Err As RWWHost.WebHostErrors) Handles oRWHost.WebServiceError

        Select Case Err
            Case RWWHost.WebHostErrors.eUnstable
                oRWHost.Disconnect()
                RaiseErrorMessage(TTResponseSourceCodes.NoResponseSources, ERR_RWHostDisconnect)
                oChannelManager.RaiseEventDevicesChanged()

        End Select
    End Sub


#End Region

    ''' <summary>
    ''' Main function responsible for starting up the polling, based upon the information that's
    ''' provided for it.  This will generally result in behavior designed to elicit a response
    ''' from the system and also only works with the RF_Receiver.
    ''' </summary>
    ''' <param name="iNewMode">Type of polling mode that is desired for the current state of the
    ''' system.  This is usually a single response, but can also be representative of other situations
    ''' that require multiple responses.</param>
    Public Sub StartPolling(ByVal iNewMode As TPPollingMode, ByVal sTitle As String, Optional ByVal saAnswers() As String = Nothing, _
          Optional ByVal iBulletStyle As eBulletStyle = eBulletStyle.Normal, Optional ByVal iLength As Integer = 1, Optional ByVal AllowDuplicates As Boolean = False)

        If iPollingMode <> TPPollingMode.Closed Then
        End If

        ' A running poll is fully ended first, which also restarts user-data listening; otherwise
        ' only the receivers' polling is stopped. Either way the settings below replace what was
        ' there.
        If iMode = TPMode.Polling Then
            EndPolling()
        Else
            If oRIDevice IsNot Nothing Then oRIDevice.EndPolling()
            If oHIDDevices IsNot Nothing Then oHIDDevices.EndPolling()
        End If


        ' Set before the receivers are reconfigured; the handlers compare iPollingMode with
        ' Closed, so answers are accepted from here on.
        iMode = TPMode.Polling
        iPollingMode = iNewMode

        ' this ensures that it will stop polling if the program is closed... and enables things scanning...
        Me.Title = sTitle
        ' Stored as given; StartRWWPolling passes it on, and the valid set below is derived from
        ' its length.
        Answers = saAnswers ' does not check to see if first answer blank
        Me.BulletStyle = iBulletStyle ' automatically sets up stuff if blank answers array...

        ' Writes the backing field of ResponseLength; SingleResponse overrides it to 1 below.
        Me._ResponseLength = iLength
        bZeroBased = False
        bAllowDuplicates = AllowDuplicates
        ' set up the tooling to get the radio frequencies to come back
        If Common.m_oSettings.AllowMessaging = True Then
            ' The mode starts at &H10 when Common settings allow messaging and at 0 otherwise, and
            ' the adds below build the rest. Example: messaging on, user data on, SingleResponse
            ' gives &H10 + &H2 + 1 = &H13, sent to receivers as &H33 after Or &H20.
            iReceiverMode = &H10
        Else
            iReceiverMode = 0
        End If

        ' Reset here; only the mode cases below that need an advanced mode set one.
        iAdvancedReceiverMode = 0

        If bAcceptUserData Then
            iReceiverMode += &H2
        End If

        '' Avoids anything bad from happening by defaulting back to a base case polling mode
        If saAnswers Is Nothing OrElse saAnswers.Length = 0 Then
            ' No answers falls back to ten one-based choices, "1234567890".
            sValid = kVALID.Substring(1, 10)
        Else
            ' Example: four answers give "0123" with the Zero style and "1234" otherwise.
            ' Substring limits this to 11 answers in the Zero style and 10 in the others.
            If Me.BulletStyle = eBulletStyle.Zero Then
                bZeroBased = True
                sValid = kVALID.Substring(0, saAnswers.Length)
            Else
                sValid = kVALID.Substring(1, saAnswers.Length)
            End If
        End If

        ' start up a polling session
        Select Case iNewMode
            ' Single answer: length forced to 1, mode bit 1 added, and alpha or numeric advanced
            ' mode chosen from the bullet style.
            Case TPPollingMode.SingleResponse
                Me._ResponseLength = 1
                iReceiverMode += 1

                Select Case Me.BulletStyle
                    Case eBulletStyle.UpperAlpha, eBulletStyle.LowerAlpha : iAdvancedReceiverMode = RIDevices.AdvancedReceiverModes.SingleAlpha
                    Case Else : iAdvancedReceiverMode = RIDevices.AdvancedReceiverModes.SingleNumeric
                End Select
            ' Multi-response adds 8 and picks the alpha or numeric multi-response mode from the
            ' bullet style.
            Case TPPollingMode.MultiResponse
                iReceiverMode += 8
                Select Case Me.BulletStyle
                    Case eBulletStyle.UpperAlpha, eBulletStyle.LowerAlpha : iAdvancedReceiverMode = RIDevices.AdvancedReceiverModes.MultRespAlpha
                    Case Else : iAdvancedReceiverMode = RIDevices.AdvancedReceiverModes.MultRespNumeric
                End Select

            ' Typed-answer modes replace the valid set with all of kVALID and add 4; they differ
            ' only in the advanced receive mode.
            Case TPPollingMode.Essay, TPPollingMode.ShortAnswer
                sValid = kVALID
                iReceiverMode += 4
                iAdvancedReceiverMode = RIDevices.AdvancedReceiverModes.Essay

            Case TPPollingMode.FIB
                sValid = kVALID
                iReceiverMode += 4
                iAdvancedReceiverMode = RIDevices.AdvancedReceiverModes.Alpha

            Case TPPollingMode.Numeric
                sValid = kVALID
                iReceiverMode += 4
                iAdvancedReceiverMode = RIDevices.AdvancedReceiverModes.Numeric

            ' Adds 1 like single response but accepts only "12345" and leaves the advanced mode at
            ' 0.
            Case TPPollingMode.MomentToMoment
                sValid = kVALID_M2M
                iReceiverMode += 1

            ' Sets the &H100 bit that StartRIDevicePolling checks before calling ToggleTestStart
            ' on HID receivers.
            Case TPPollingMode.TestData
                iReceiverMode += &H100
        End Select

        ' Simulated mode feeds the simulator instead of the receivers and the web host.
        If bSimulated = True Then
            SimulateData()
        Else
            ' Appended for real sources only; the response handlers turn a "?" answer into
            ' feedback instead of a response.
            sValid &= "?"

            StartRIDevicePolling()

            ' Does nothing unless a web host is connected.
            StartRWWPolling()

        End If
    End Sub

#Region " Polling Procedures "


    ''' <summary>
    ''' Pushes the current modes to each receiver family and starts polling; with no receivers it
    ''' does nothing.
    ''' </summary>
    Private Sub StartRIDevicePolling()
        ' Nothing starts while UpdateWorker rebuilds devices; the worker calls this again when it
        ' finishes.
        If bUpdating Then Exit Sub

        If oRIDevice IsNot Nothing Then
            ' Both families get the &H20 bit on top of the current mode.
            oRIDevice.ReceiveMode = iReceiverMode Or &H20
            oRIDevice.AdvReceiveMode = iAdvancedReceiverMode

            ' Only single-response polling with InvalidResponseNotification on passes sValid to
            ' the receivers; every other case starts plain polling.
            If bInvalidResponseNotification = True AndAlso (PollingMode = TPPollingMode.SingleResponse) Then
                oRIDevice.StartCorrectPolling(sValid)
            Else
                oRIDevice.StartPolling()
            End If
        End If

        If oHIDDevices IsNot Nothing Then
            oHIDDevices.ReceiveMode = iReceiverMode Or &H20
            oHIDDevices.AdvancedReceiveMode = iAdvancedReceiverMode
            ' HID receivers also get the zero-based and duplicate settings, which the RI receivers
            ' are not given.
            oHIDDevices.ZeroBased = bZeroBased
            oHIDDevices.AllowDuplicates = bAllowDuplicates

            If bInvalidResponseNotification = True AndAlso (PollingMode = TPPollingMode.SingleResponse) Then
                oHIDDevices.StartCorrectPolling(sValid)
            Else
                oHIDDevices.StartPolling()
                ' The test-start toggle is sent only on the plain polling path and only when the
                ' &H100 bit is set, as TestData mode and StartTestPolling leave it.
                If (iReceiverMode And &H100) = &H100 Then
                    oHIDDevices.ToggleTestStart(True)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Stops any poll, records the test options, loads the test's existing responders into
    ''' oIndexBuffer, sets receiver modes, builds the question bytes and then opens or holds test
    ''' taking through ToggleTestStart. The caller keeps the participant queue and user-ID list,
    ''' which the test handlers change later.
    ''' </summary>
    Public Sub StartTestPolling(ByRef qParticipants As Queue(Of TTParticipant), ByVal Test As TTSession, ByVal QuestionListName As String, ByVal iNewMode As TPPollingMode, _
         ByVal UserIDInput As Integer, ByVal StudentIDRequest As Integer, ByVal TestComplete As Integer, ByVal bResultsPrompt As Boolean, ByVal CustomTestCompleteMessage As String, _
         ByVal UserIDBuffer As List(Of String), ByVal bQuestionEnabled As Boolean)

        If iPollingMode <> TPPollingMode.Closed Then
        End If

        If iMode = TPMode.Polling Then
            EndPolling()
        Else
            If oRIDevice IsNot Nothing Then oRIDevice.EndPolling()
            If oHIDDevices IsNot Nothing Then oHIDDevices.EndPolling()
        End If

        ' Polling mode is left Closed here; ToggleTestStart sets it to TestData.
        iMode = TPMode.Polling
        iPollingMode = TPPollingMode.Closed

        ' this ensures that it will stop polling if the program is closed... and enables things scanning...
        eUserIDInput = UserIDInput
        eStudentIDRequest = StudentIDRequest
        iTestComplete = TestComplete
        ' Any completion option other than None makes devices show results with or without a
        ' prompt, chosen by bResultsPrompt; None means no results.
        If iTestComplete <> NXTTestComplete.None Then ' when completing the test on a device.
            If bResultsPrompt = True Then ' Show the reults, otherwise user transmit results
                eResultMode = HIDDevice.ResultsMode.ResultsPrompt
            Else
                eResultMode = HIDDevice.ResultsMode.ResultsNoPrompt
            End If
        Else
            eResultMode = HIDDevice.ResultsMode.NoResults
        End If
        sCustomTestCompleteMessage = CustomTestCompleteMessage

        m_oUserIDBuffer = UserIDBuffer

        m_qParticipants = qParticipants

        oTest = Test
        ' Both buffers are emptied so devices from an earlier test start over.
        oDeviceBuffer.Clear()
        oIndexBuffer.Clear()

        Dim oResponder As TTResponder

        ' Dictionary.Add throws ArgumentException when two responders share a DeviceID, so the
        ' test's responder IDs must be unique.
        For Each oResponder In oTest.Responders
            oIndexBuffer.Add(oResponder.DeviceID, oResponder)
        Next

        m_QuestionListName = QuestionListName


        ' Test mode starts from &H10 whatever the messaging setting StartPolling reads, then adds
        ' &H2 for user data and &H100 for test data.
        iReceiverMode = &H10

        ' set up the tooling to get the radio frequencies to come back
        If bAcceptUserData Then
            iReceiverMode += &H2
        End If

        iReceiverMode += &H100

        ' Fixed advanced receive mode used for tests.
        iAdvancedReceiverMode = &H76

        ' Must run before devices ask for question blocks, since TestBlock reads oVersionBytes.
        BuildQuestionBlocks(oTest, iNewMode)
        ToggleTestStart(bQuestionEnabled)

    End Sub

    ''' <summary>
    ''' Opens (True) or holds (False) test taking on the devices; skipped while the worker rebuilds
    ''' devices.
    ''' </summary>
    Public Sub ToggleTestStart(ByVal bShouldAllow As Boolean)
        If bUpdating Then Exit Sub

        iPollingMode = TPPollingMode.TestData
        If bShouldAllow Then
            iReceiverMode = iReceiverMode Or &H100
        Else
            ' Clears the &H100 bit and keeps the other low bits; example: &H132 And &HFEFF gives
            ' &H32.
            iReceiverMode = iReceiverMode And &HFEFF
        End If

        ' Restarts polling with the new mode first; the lines after write ReceiveMode again
        ' without the &H20 bit and send the toggle to each family.
        StartRIDevicePolling()
        If oRIDevice IsNot Nothing Then
            oRIDevice.ReceiveMode = iReceiverMode
            oRIDevice.ToggleTestStart(bShouldAllow)
        End If

        If oHIDDevices IsNot Nothing Then
            oHIDDevices.ReceiveMode = iReceiverMode
            oHIDDevices.ToggleTestStart(bShouldAllow)
        End If
    End Sub

    Public Sub ClearTestInfo()
        oTest = Nothing
    End Sub

    ''' <summary>
    ''' Puts receivers into listening between polls. The local iMode hides the field of the same
    ''' name, so the object's mode is unchanged. The mode is &amp;H30, or &amp;H32 when user data is
    ''' accepted.
    ''' </summary>
    Private Sub ListenForUserData()
        Dim iMode As Integer = 0
        Dim bStop As Boolean = False

        If bAcceptUserData = True Then iMode = &H2
        iMode = iMode Or &H20 Or &H10

        If oRIDevice IsNot Nothing Then
            oRIDevice.ReceiveMode = iMode
            oRIDevice.StartUserDataPolling()
        End If

        If oHIDDevices IsNot Nothing Then
            oHIDDevices.ReceiveMode = iMode
            ' HID receivers also get their advanced mode reset to 0 before polling restarts.
            oHIDDevices.AdvancedReceiveMode = 0
            oHIDDevices.StartPolling()
        End If
    End Sub

    ''' <summary>
    ''' Sends the current question to a connected web host and opens polling there.
    ''' </summary>
    Private Sub StartRWWPolling()
        If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Exit Sub

        ' Answers are cleared before the new question text is set and then assigned again.
        oRWHost.Answers = Nothing
        oRWHost.Question = Title
        oRWHost.Answers = Answers
        ' Web sessions are anonymous unless user data is accepted, and unactivated devices are
        ' always refused.
        oRWHost.SessionFlags(eSessionFlags.AnonymousSession) = (bAcceptUserData = False)
        oRWHost.SessionFlags(eSessionFlags.AllowUnactivatedDevices) = False
        oRWHost.ChangeSessionFlags()

        ' Zero-based follows the bullet style, matching bZeroBased from StartPolling.
        oRWHost.QuestionFlags(RWWHost.eQuestionFlags.ZeroBased) = (BulletStyle = eBulletStyle.Zero)
        oRWHost.QuestionFlags(RWWHost.eQuestionFlags.AllowDuplicates) = bAllowDuplicates
        oRWHost.SetBulletStyle(BulletStyle)
        oRWHost.ResponseLength = _ResponseLength
        oRWHost.ValidResponses = sValid


        Dim iRWWPollMode As RWWHostService.PollingMode
        ' FIB, Numeric and ShortAnswer share the host's blank mode; every other mode is cast by
        ' number, so those TPPollingMode values must equal the matching RWWHostService.PollingMode
        ' values.
        Select Case iPollingMode
            Case TPPollingMode.FIB
                iRWWPollMode = RWWHostService.PollingMode.BlankMode
            Case TPPollingMode.Numeric
                iRWWPollMode = RWWHostService.PollingMode.BlankMode
            Case TPPollingMode.ShortAnswer
                iRWWPollMode = RWWHostService.PollingMode.BlankMode
            Case Else
                iRWWPollMode = CType(iPollingMode, RWWHostService.PollingMode)
        End Select

        oRWHost.StartPolling(iRWWPollMode)
    End Sub


    ''' <summary>
    ''' Closes polling on the web host, the RI receivers and the simulator, resets the modes to
    ''' Inactive and Closed, then returns the receivers to user-data listening. HID receivers are
    ''' not ended here; ListenForUserData restarts them in listening mode.
    ''' </summary>
    Public Overloads Sub EndPolling()
        If oRWHost IsNot Nothing AndAlso oRWHost.IsConnected = True Then oRWHost.EndPolling()
        If oRIDevice IsNot Nothing Then
            oRIDevice.EndPolling()
        End If
        oSimulated.EndPolling()

        iAdvancedReceiverMode = 0

        iMode = TPMode.Inactive
        iPollingMode = TPPollingMode.Closed

        ListenForUserData()

    End Sub

    ''' <summary>
    ''' This command responsible for showing the text inside of the Responseware
    ''' web system.  If Responseware is not connected, this will be silently
    ''' ignored by this object.
    ''' </summary>
    ''' <param name="Title">Title of the text block.</param>
    ''' <param name="Message">Message information.</param>
    Public Sub ShowText(ByVal Title As String, ByVal Message As String)
        If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Exit Sub
        oRWHost.ShowText(Title, Message)
    End Sub

    ''' <summary>
    ''' This command shows the results of the question.  If ResponseWare Web is not
    ''' connected, this command is silently ignored.
    ''' </summary>
    Public Sub ShowResults(ByVal oResults As TTResults, ByVal Divisor As Integer)
        If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Exit Sub

        ' The answers from the results replace the host's current ones before the title, counts
        ' and divisor are sent.
        oRWHost.Answers = oResults.GetAnswers
        oRWHost.ShowResults(oResults.Title, oResults.GetCounts, Divisor)
    End Sub

    Public Sub SendSessionMessage(ByVal Message As String)
        If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Exit Sub
        oRWHost.SendSessionMessage(Message)
    End Sub

    Public Sub SendDeviceMessage(ByVal Destination As String, ByVal Message As String)
        If oRWHost Is Nothing OrElse oRWHost.IsConnected = False Then Exit Sub
        oRWHost.SendDeviceMessage(Destination, Message)
    End Sub

#End Region

    ''' <summary>
    ''' This worker method is used to handle pull
    ''' </summary>
    Private Sub UpdateWorker()
        ' Loops forever on oUpdateThread, checking the flag every 100 ms. A rebuild sets bUpdating
        ' so no polling starts, waits a second, clears the flag, stops RI polling, updates the
        ' channel manager, then restarts polling or listening to match IsPolling. Because the flag
        ' is cleared before UpdateDevices, a change during the rebuild triggers another pass.
        While True

            ' when device arises, lets them device control there own business off this thread
            If bNeedsUpdated Then
                bUpdating = True
                ' Changes reported during this pause are covered by the same pass, since the flag
                ' is cleared after it.
                Thread.Sleep(1000)

                bNeedsUpdated = False

                If oRIDevice IsNot Nothing Then
                    oRIDevice.EndPolling()
                End If

                oChannelManager.UpdateDevices()

                ' Cleared before polling restarts, because StartRIDevicePolling returns early
                ' while it is set.
                bUpdating = False

                If IsPolling = True Then
                    StartRIDevicePolling()
                Else
                    ListenForUserData()
                End If
            End If

            Thread.Sleep(100)
        End While
    End Sub

    ''' <summary>
    ''' Starts the worker thread once; later calls see it running and do nothing.
    ''' </summary>
    Private Sub CheckUpdate()
        If oUpdateThread.ThreadState = System.Threading.ThreadState.Unstarted Then
            oUpdateThread.Start()
        End If
    End Sub

#Region " USB Device Watching "

    ''' <summary>
    ''' Watcher events only raise the flag; UpdateWorker does the rebuild on its own thread.
    ''' </summary>
    Private Sub oWatcher_DeviceInserted(ByVal Name As String, ByVal Data As String) Handles oWatcher.DeviceInserted
        bNeedsUpdated = True
    End Sub

    Private Sub oWatcher_DeviceModified(ByVal Name As String, ByVal Data As String) Handles oWatcher.DeviceModified
        bNeedsUpdated = True
    End Sub

    Private Sub oWatcher_DeviceRemoved(ByVal Name As String, ByVal Data As String) Handles oWatcher.DeviceRemoved
        bNeedsUpdated = True
    End Sub

    ''' <summary>
    ''' Handles the RI Feedback event; only the device ID and feedback text are validated, and the
    ''' polling state is not checked.
    ''' </summary>
    Private Sub oRIDevice_QuestionData(ByVal SerialNumber As String, ByVal DeviceID As String, ByVal Feedback As String) Handles oRIDevice.Feedback
        If VerifyPacket(DeviceID, , , Feedback) = False Then Exit Sub
        CallNewFeedback(SerialNumber, DeviceID, Feedback)
    End Sub

    ''' <summary>
    ''' Shared by RI receivers and the simulator. Answers are dropped while polling is closed or
    ''' when validation fails; otherwise the device's earlier answer is cleared, "?" goes out as
    ''' feedback and anything else as a response.
    ''' </summary>
    Private Sub oRIDevice_MultiDigitResponse(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String) Handles oRIDevice.MultiDigitResponse, oSimulated.MultiDigitResponse
        If iPollingMode = TPPollingMode.Closed Then Exit Sub

        If VerifyPacket(DeviceId, Response) = False Then Exit Sub

        ' ClearResponse is raised directly, before the marshalled response and also before a "?"
        ' feedback.
        RaiseEvent ClearResponse(DeviceId)

        ' seperates out feedback communication from responses only.
        If Response = "?" Then
            CallNewFeedback(ReceiverID, DeviceId, Response)
            Exit Sub
        End If

        CallNewResponse(ReceiverID, DeviceId, Response)
    End Sub

    ''' <summary>
    ''' Presentation data is passed on without validation or a polling check.
    ''' </summary>
    Private Sub oRIDevice_PresentationData(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Command As String) Handles oRIDevice.PresentationData
        CallNewPresentationData(ReceiverID, DeviceId, Command)
    End Sub

    ''' <summary>
    ''' Also handles simulator answers; unlike the multi-digit path no ClearResponse is raised, and
    ''' the answer is trimmed here as well as in CallNewResponse.
    ''' </summary>
    Private Sub oRIDevice_Response(ByVal SerialNumber As String, ByVal DeviceID As String, ByVal Response As String) Handles oRIDevice.Response, oSimulated.Response
        If iPollingMode = TPPollingMode.Closed Then Exit Sub
        If VerifyPacket(DeviceID, Response) = False Then Exit Sub

        If Response = "?" Then
            CallNewFeedback(SerialNumber, DeviceID, Response)
            Exit Sub
        End If

        CallNewResponse(SerialNumber, DeviceID, Response.Trim)
    End Sub

    ''' <summary>
    ''' User data is validated as one joined string and the event is raised directly, whatever the
    ''' polling state.
    ''' </summary>
    Private Sub oRIDevice_UserData(ByVal SerialNumber As String, ByVal DeviceID As String, ByVal FName As String, ByVal LName As String, ByVal UserInfo As String) Handles oRIDevice.UserData
        If VerifyPacket(DeviceID, , FName & LName & UserInfo) = False Then Exit Sub
        RaiseEvent UserData(SerialNumber, DeviceID, FName, LName, UserInfo)
    End Sub

#End Region

    ''' <summary>
    ''' Stopping the timer while the tick runs keeps ticks from overlapping; it restarts at 100 ms
    ''' at the end.
    ''' </summary>
    Private Sub oUpdateTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles oUpdateTimer.Elapsed
        oUpdateTimer.Stop()

        ' The first tick starts the worker, three seconds after construction.
        CheckUpdate()

        If oRWHost IsNot Nothing AndAlso oRWHost.IsConnected = True Then
            ' Lets a connected web host do its periodic work on the sync-object thread.
            oRWHost.Update()
        End If

        oUpdateTimer.Interval = 100
        oUpdateTimer.Start()
    End Sub

#Region " Destructors "

    ''' <summary>
    ''' Shuts down the timer, watcher and receivers only on the first call; every call disconnects a
    ''' remaining web host and aborts the update thread.
    ''' </summary>
    Public Sub Dispose()
        ' A Static local keeps its value between calls on the same instance.
        Static bClosed As Boolean = False

        If bClosed = False Then
            ' shutts down the timer function which does polling for devices.
            If oUpdateTimer IsNot Nothing Then oUpdateTimer.Close()

            If oWatcher IsNot Nothing Then oWatcher.Terminate()
            If oRIDevice IsNot Nothing Then oRIDevice.Shutdown()
            If oHIDDevices IsNot Nothing Then oHIDDevices.Shutdown()

            bClosed = True
        End If

        If oRWHost IsNot Nothing Then  ' only closes if ended gracefully
            oRWHost.Disconnect()
        End If

        oUpdateThread.Abort()
    End Sub

#End Region

#Region " Validity Check "


    ''' <summary>
    ''' Hex dump of ASCII bytes for error messages: each byte becomes a space and two hex digits,
    ''' with a leading zero below 16. Example: "A" followed by character 1 gives " 41 01".
    ''' Characters outside ASCII are encoded as "?" (3F).
    ''' </summary>
    Public Function GetHexStringFromASCII(ByVal sData As String) As String
        Dim bDat As Byte
        Dim oByte() As Byte
        Dim oBuild As New System.Text.StringBuilder

        oByte = System.Text.ASCIIEncoding.ASCII.GetBytes(sData)

        ' deals with the ascii encoding so that it's one character per byte, very lightweight'
        For Each bDat In oByte
            If bDat < 16 Then '' Makes sure that it drops 0 in palce for the proper translation and it can be read properly in hex
                oBuild.Append(" 0" & Hex(bDat))
            Else
                oBuild.Append(" " & Hex(bDat))
            End If

        Next

        Return oBuild.ToString
    End Function

    ''' <summary>
    ''' Same format over UTF-16 little-endian bytes, so each character gives two bytes: "A" becomes
    ''' " 41 00".
    ''' </summary>
    Public Function GetHexString(ByVal sData As String) As String
        Dim bDat As Byte
        Dim oByte() As Byte
        Dim oBuild As New System.Text.StringBuilder

        oByte = System.Text.ASCIIEncoding.Unicode.GetBytes(sData)

        For Each bDat In oByte
            If bDat < 16 Then '' Makes sure that it drops 0 in palce for the proper translation and it can be read properly in hex
                oBuild.Append(" 0" & Hex(bDat))
            Else
                oBuild.Append(" " & Hex(bDat))
            End If

        Next

        Return oBuild.ToString
    End Function

    ''' <summary>
    ''' This represents the verify packet method that is utilized to ensure that the data sent by externally connected
    ''' programs is valid.  Invalid data will lead to generated Error messages being transmitted.  This efectively discards
    ''' all sources of incorrect data by raises appropriate event messages.
    ''' </summary>
    ''' <param name="DeviceID">Represents the device id of the current packet, errors on this will result in the packet being
    ''' discarded.</param>
    ''' <param name="Response">Represents the response of the packet, invalid responses simply discard the
    ''' response and feedback is given, otherwise this value is unchanged.</param>
    ''' <param name="UserInformation">User information, if this is invalid, the packet will be discarded</param>
    ''' <param name="Feedback">Feedback will be transmitted correctly, with questionmark response ignored on analysis
    ''' of the response.  Invalid feedback messages will be dropped.</param>
    ''' <remarks>
    ''' This method is only concerned with getting the "placeholders" correct.</remarks>
    Private Function VerifyPacket(ByVal DeviceID As String, Optional ByVal Response As String = Nothing, Optional ByVal UserInformation As String = Nothing, _
        Optional ByVal Feedback As String = Nothing) As Boolean

        ' A device ID may hold only "0"-"9" and "A"-"F"; lower-case letters and any other
        ' character fail it, while an empty ID passes.
        Dim bValid As Boolean = True
        For Each c As Char In DeviceID
            Dim i As Integer = AscW(c)
            ' Codes below 48 lie below "0".
            If i < 48 Then
                bValid = False
                Exit For
            End If
            ' Codes 58 to 64 lie between "9" and "A".
            If (i > 57) AndAlso (i < 65) Then
                bValid = False
                Exit For
            End If
            ' Codes above 70 lie past "F".
            If i > 70 Then
                bValid = False
                Exit For
            End If
        Next

        If bValid = False Then
            ' The bad ID is replaced by its hex dump in braces, and that form is also used in any
            ' later message for this packet.
            DeviceID = "{" & GetHexStringFromASCII(DeviceID) & "}"
            CallErrorMessage(TTResponseSourceCodes.BadDeviceID, "Bad device id received " & DeviceID)
        End If

        ' Checks go on after a failure, so one packet can raise several ErrorMessage events, each
        ' synchronously through Invoke.
        If Response IsNot Nothing AndAlso VerifyData(Response) = False Then
            CallErrorMessage(TTResponseSourceCodes.BadResponse, "Bad response {" & GetHexString(Response) & "} received from " & DeviceID)
            bValid = False
        End If

        If Feedback IsNot Nothing AndAlso VerifyData(Feedback) = False Then
            CallErrorMessage(TTResponseSourceCodes.BadFeedback, "Bad feedback {" & GetHexString(Feedback) & "} received from " & DeviceID)
            bValid = False
        End If

        If UserInformation IsNot Nothing AndAlso VerifyData(UserInformation) = False Then
            CallErrorMessage(TTResponseSourceCodes.BadUserInformation, "Bad user information {" & GetHexString(UserInformation) & "} received from " & DeviceID)
            bValid = False
        End If

        ' Every caller drops the packet when this is False.
        Return bValid
    End Function

    ''' <summary>
    ''' This method ensures that the specified data contained in the Data string is valid by not
    ''' containing invalid or C0 and C1 control characters
    ''' </summary>
    ''' <param name="Data">Value to validate</param>
    ''' <returns>True if ok, false if an invalid character is found.</returns>
    Private Function VerifyData(ByVal Data As String) As Boolean
        ' Returns False at the first character outside the allowed set; an empty string passes.
        For Each c As Char In Data
            Dim i As Integer = AscW(c)
            Select Case i
                ' Tab, line feed and carriage return are the only codes below 32 that pass.
                Case 9, 10, 13 'tab, NL, CR
                ' Everything from space up to just below the surrogate range passes.
                Case 32 To 55295 '0x0020 to 0xd7ff
                ' Surrogate halves, U+D800 to U+DFFF, fail, as do U+FFFE and U+FFFF.
                Case 57344 To 65533 '0xe000 to 0xfffd
                Case 65536 To 1114111 '0x10000 to 0x10ffff
                Case Else 'Not allowed
                    Return False
            End Select
        Next
        Return True
    End Function

#End Region

    ''' <summary>
    ''' While a test is loaded, empty HID feedback is dropped before validation.
    ''' </summary>
    Private Sub oHIDDevices_Feedback(ByVal ReceiverID As String, ByVal DeviceID As String, ByVal Feedback As String) Handles oHIDDevices.Feedback

        If (oTest IsNot Nothing) AndAlso (Feedback = "") Then
            Exit Sub
        End If

        If VerifyPacket(DeviceID, , , Feedback) = False Then Exit Sub
        CallNewFeedback(ReceiverID, DeviceID, Feedback)


    End Sub

    ''' <summary>
    ''' HID form of the multi-digit handler: same checks and ClearResponse, then "?" as feedback and
    ''' anything else as a response.
    ''' </summary>
    Private Sub oHIDDevices_MultiDigitResponse(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String) Handles oHIDDevices.MultiDigitResponse
        If iPollingMode = TPPollingMode.Closed Then Exit Sub

        If VerifyPacket(DeviceId, Response) = False Then Exit Sub

        RaiseEvent ClearResponse(DeviceId)

        If Response = "?" Then
            CallNewFeedback(ReceiverID, DeviceId, Response)
        Else
            CallNewResponse(ReceiverID, DeviceId, Response)
        End If
    End Sub

    Private WithEvents oRWW As frmResponseWareWeb

    ''' <summary>
    ''' The FIPS flag is stored before the form is created or shown. A missing or disposed form is
    ''' recreated; an existing one is shown and brought to the front.
    ''' </summary>
    Public Sub ShowResponseWareForm(ByVal bFIPSEnabled As Boolean)
        IsFIPSCompliant = bFIPSEnabled
        If IsNothing(oRWW) OrElse oRWW.IsDisposed Then
            oRWW = New frmResponseWareWeb(Me)
        End If
        oRWW.Show()
        oRWW.BringToFront()

    End Sub

    ''' <summary>
    ''' Does nothing if the form was never created or is already disposed.
    ''' </summary>
    Public Sub HideResponseWareForm()

        If IsNothing(oRWW) OrElse oRWW.IsDisposed Then
            Exit Sub
        Else
            oRWW.Close()

        End If

    End Sub

    ''' <summary>
    ''' Zero until the form has been created.
    ''' </summary>
    Public ReadOnly Property ResponseWareHandle As IntPtr
        Get
            If oRWW IsNot Nothing Then
                Return oRWW.Handle
            End If
            Return IntPtr.Zero
        End Get
    End Property

    ''' <summary>
    ''' Notifies listeners that the devices changed once the ResponseWare form closes
    ''' </summary>
    Private Sub HandleResponseWareFormClosed() Handles oRWW.FormClosed
        ' Closing the form tells listeners the device set may have changed.
        oChannelManager.RaiseEventDevicesChanged()
    End Sub

    ''' <summary>
    ''' Like the multi-digit handler but without ClearResponse, and a "/" answer is discarded after
    ''' validation.
    ''' </summary>
    Private Sub oHIDDevices_Response(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String) Handles oHIDDevices.Response
        If iPollingMode = TPPollingMode.Closed Then Exit Sub

        If VerifyPacket(DeviceId, Response) = False Then Exit Sub

        If Response = "/" Then
            Exit Sub
        End If

        If Response = "?" Then
            CallNewFeedback(ReceiverID, DeviceId, Response)

        Else
            CallNewResponse(ReceiverID, DeviceId, Response)
        End If
    End Sub

    Private Sub oHIDDevices_PresentationData(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String) Handles oHIDDevices.PresentationData
        CallNewPresentationData(ReceiverID, DeviceId, Response)
    End Sub

    Private Sub oHIDDevices_UserData(ByVal ReceiverID As String, ByVal Deviceid As String, ByVal FName As String, ByVal LName As String, ByVal UserInfo As String) Handles oHIDDevices.UserData
        If VerifyPacket(Deviceid, , FName & LName & UserInfo) = False Then Exit Sub

        ' UserInfo is trimmed here, unlike on the RI user-data path.
        RaiseEvent UserData(ReceiverID, Deviceid, FName, LName, Trim(UserInfo))
    End Sub

    Private Sub oChannelManager_LicenseWarning() Handles oChannelManager.LicenseWarning
        ' Raised through the instance Create registered in Common, on the caller's thread.
        Common.m_oResponseSource.RaiseErrorMessage(TTResponseSourceCodes.ReceiverNotLicensed)
    End Sub

    ''' <summary>
    ''' Handles a device's request for question blocks. A responder still held in oIndexBuffer is
    ''' copied into the test with its version, a pending user ID queues the participant, and the
    ''' block bytes for the responder's version, or key "0" when it has none, are sent back with the
    ''' requested sub-command.
    ''' </summary>
    Private Sub oHIDDevices_TestBlock(ByVal e As NXTTestResponseEventArgs) Handles oHIDDevices.TestBlock, oRIDevice.TestBlock
        If oTest Is Nothing Then Exit Sub

        ' Marks the test changed on every block request.
        oTest.MakeDirty()

        Dim oResponder As TTResponder
        ' Buffers and test responders are keyed by the ID from LTrimZeros, while the participant
        ' lookup and the reply below use the raw e.DeviceId.
        Dim DeviceId As String = TTSessionLibrary.PublicMethods.LTrimZeros(e.DeviceId)

        If oIndexBuffer.ContainsKey(DeviceId) = True Then
            oResponder = oIndexBuffer(DeviceId)
            oTest.AddResponder(DeviceId, oResponder.FirstName, oResponder.LastName, oResponder.UserID)
            If oIndexBuffer(DeviceId).Version IsNot Nothing Then
                oTest.Responder(DeviceId).SetVersion(oIndexBuffer(DeviceId).Version)
            End If
        End If


        ' Devices without a responder in the test get no reply.
        If oTest.Responder(DeviceId) IsNot Nothing Then ' adds this responder as a "person" if Version isn't found 0, otherwise it's the version...

            ' Queue up the participant information
            If m_oUserIDBuffer.Contains(DeviceId) Then
                m_oUserIDBuffer.Remove(DeviceId)

                Dim oPart As TTParticipant = oTest.ParticipantList.CheckAddParticipant(e.DeviceId)
                If oPart IsNot Nothing Then
                    m_qParticipants.Enqueue(oPart)
                End If
            End If

            ' Gets the version and sends it back to the source as the bytes for this, as it's generally used on a
            ' fairly regular basis in the test taking process.  This makes sure that special processing stays with
            ' the tests right now as they aren't present for other stages of the process.
            If oTest.Responder(DeviceId).Version IsNot Nothing Then
                SendTestBlock(e.DeviceId, e.SubCommand, oVersionBytes(oTest.Responder(DeviceId).Version.Code))
            Else
                SendTestBlock(e.DeviceId, e.SubCommand, oVersionBytes.Item(0)) ' null version
            End If
        End If
    End Sub


    ''' <summary>
    ''' Handles the test control messages chosen by SubCommand: E1, E2 and E3 handle login, submit
    ''' and start, and F1 to F6 answer login, version, user-ID, question count, description and
    ''' results requests. Messages are ignored without a test or outside polling.
    ''' </summary>
    Private Sub oHIDDevices_TestMessage(ByVal e As NXTTestResponseEventArgs) Handles oHIDDevices.TestMessage, oRIDevice.TestMessage

        Dim oPart As TTParticipant

        If oTest Is Nothing Then Exit Sub
        If IsPolling = False Then Exit Sub

        oTest.MakeDirty()

        Dim oParticipant As Lorvonia.TTSessionLibrary.TTParticipant
        Dim oResponder As TTResponder
        Dim DeviceId As String = TTSessionLibrary.PublicMethods.LTrimZeros(e.DeviceId)
        Dim DeviceIdNoZeros As String = DeviceId

        ' Starts from the test-wide setting; a participant holding this device overrides it with
        ' Numeric when its stored user info is numeric and Alpha otherwise.
        Dim eUserIDInput As DalveRix.HIDDevice.UserIDInput = Me.eUserIDInput

        Dim oDevicePart As TTParticipant = oTest.ParticipantList.Participants(DeviceId)
        If oDevicePart IsNot Nothing Then
            If IsNumeric(oDevicePart.Userinfo) = True Then
                eUserIDInput = HIDDevice.UserIDInput.Numeric
            Else
                eUserIDInput = HIDDevice.UserIDInput.Alpha
            End If

        End If

        ' In anonymous tests the event log uses the participant's assigned device ID, or an empty
        ' string when no participant holds the device.
        If oTest.IsAnonymous = True Then
            If (Not IsNothing(oDevicePart)) Then
                DeviceIdNoZeros = oDevicePart.AssignedDeviceID
            Else
                DeviceIdNoZeros = ""
            End If
        End If

        ' logging in to system
        Select Case e.SubCommand

            ' E1: exits unless the device has a participant, which is marked in progress; a
            ' buffered responder goes back into the test as LoggedIn with its index and version,
            ' and a pending login is logged once.
            Case &HE1 ' unstart participant
                If oTest Is Nothing Then Exit Sub
                If oTest.ParticipantList Is Nothing Then Exit Sub
                If oTest.ParticipantList.Participants(e.DeviceId) Is Nothing Then Exit Sub

                oTest.ParticipantList.Participants(e.DeviceId).TestSubmitStatus = TTSessionLibrary.TTSubmitStatus.InProgress


                If oIndexBuffer.ContainsKey(DeviceId) Then
                    oResponder = oIndexBuffer(DeviceId)
                    oTest.AddResponder(oResponder.DeviceID, oResponder.FirstName, oResponder.LastName, oResponder.UserID)
                    If oIndexBuffer(DeviceId).Version IsNot Nothing Then
                        oTest.Responder(DeviceId).SetVersion(oIndexBuffer(DeviceId).Version)
                    End If
                    oTest.Responder(DeviceId).DeviceTestIndex = oResponder.DeviceTestIndex
                    oTest.Responder(DeviceId).TestState = TTResponder.eTestState.LoggedIn
                End If

                If oDeviceBuffer.Contains(DeviceId) = True Then
                    oDeviceBuffer.Remove(DeviceId)
                    oTest.AddEvent("logged in to test", Now, DeviceIdNoZeros)
                End If

            ' E2: exits unless the device has a participant. The responder is taken out of the
            ' test, a buffered responder is kept or a new empty one made, the device is marked so
            ' its next login is logged, and the submission is marked valid.
            Case &HE2 ' end dataset
                If oTest Is Nothing Then Exit Sub
                If oTest.ParticipantList Is Nothing Then Exit Sub
                If oTest.ParticipantList.Participants(e.DeviceId) Is Nothing Then Exit Sub


                If oIndexBuffer.ContainsKey(DeviceId) = False Then
                    oResponder = New TTResponder(oTest)
                    oResponder.DeviceID = e.DeviceId
                    oIndexBuffer.Add(DeviceId, oResponder)

                    oTest.RemoveResponder(DeviceId)

                End If
                ' Removed whether or not a buffered responder already existed.
                oTest.RemoveResponder(DeviceId)

                If oDeviceBuffer.Contains(DeviceId) = False Then
                    oDeviceBuffer.Add(DeviceId)
                End If

                oTest.ParticipantList.Participants(e.DeviceId).TestSubmitStatus = TTSessionLibrary.TTSubmitStatus.SubmitValid


            ' E3: a buffered responder moves into the test as Provisional and leaves the buffer; a
            ' pending user ID queues the participant; a pending login is logged, and "started
            ' test" always is.
            Case &HE3  ' start device

                If oIndexBuffer.ContainsKey(DeviceId) Then
                    oResponder = oIndexBuffer(DeviceId)
                    oTest.AddResponder(oResponder.DeviceID, oResponder.FirstName, oResponder.LastName, oResponder.UserID)
                    If oIndexBuffer(DeviceId).Version IsNot Nothing Then
                        oTest.Responder(DeviceId).SetVersion(oIndexBuffer(DeviceId).Version)
                    End If
                    oTest.Responder(DeviceId).DeviceTestIndex = oResponder.DeviceTestIndex
                    oTest.Responder(DeviceId).TestState = TTResponder.eTestState.Provisional
                    oIndexBuffer.Remove(DeviceId)
                End If

                If m_oUserIDBuffer.Contains(DeviceId) Then
                    m_oUserIDBuffer.Remove(DeviceId)

                    oParticipant = oTest.ParticipantList.CheckAddParticipant(e.DeviceId)
                    If oParticipant IsNot Nothing Then
                        m_qParticipants.Enqueue(oParticipant)
                    End If
                End If

                If oDeviceBuffer.Contains(DeviceId) = True Then
                    oDeviceBuffer.Remove(DeviceId)
                    oTest.AddEvent("logged in to test", Now, DeviceIdNoZeros)

                End If

                ' records both logged in and the fact that they started test
                oTest.AddEvent("started test", Now, DeviceIdNoZeros)

            ' F1 login: records the device language, then resumes, resends, refuses or starts the
            ' device. Status holds the device's stored test index: a matching index resumes
            ' (Provisional or LoggedIn) or resends (other states); a different non-zero index, or
            ' 0 with a responder that is not Provisional, is refused; every other case issues a
            ' new index.
            Case &HF1 ' response to login code -- find responder or let them scan in
                ' At least 14 bytes are needed: bytes 8 to 10 are read as a version and bytes 11
                ' to 13 as three ASCII characters of device language.
                If e.Data Is Nothing OrElse e.Data.Length < 14 Then Exit Sub
                Dim sLanguage As String = System.Text.ASCIIEncoding.ASCII.GetString(e.Data, 11, 3)
                Dim oVersion As New Version(e.Data(8), e.Data(9), e.Data(10))

                ' Stored per raw device ID in Common, replacing any earlier value.
                If Common.oDeviceLanguage.ContainsKey(e.DeviceId) Then
                    Common.oDeviceLanguage(e.DeviceId) = sLanguage
                Else
                    Common.oDeviceLanguage.Add(e.DeviceId, sLanguage)
                End If

                CallLoggingIn(e.DeviceId)

                oResponder = oTest.Responder(DeviceId)
                ' Reset a user that has been reset with an existing and saved SessionXML
                If oResponder IsNot Nothing AndAlso
                   oResponder.TestState = -1 Then
                    ' A responder with TestState -1 is removed from the test and treated as absent
                    ' below.
                    oTest.RemoveResponder(DeviceId)
                    oResponder = Nothing
                End If

                If oResponder IsNot Nothing AndAlso Val(e.Status) <> 0 Then
                    If Val(e.Status) = oResponder.DeviceTestIndex Then
                        If oResponder.TestState = TTResponder.eTestState.Provisional OrElse oResponder.TestState = TTResponder.eTestState.LoggedIn Then
                            SendTestStartResponse(e.DeviceId, bRequestVersion, bUseHighStakes, eStudentIDRequest, eResultMode, eUserIDInput, eVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, HIDDevice.TestStartMode.Resume, oResponder.DeviceTestIndex)
                        Else
                            SendTestStartResponse(e.DeviceId, bRequestVersion, bUseHighStakes, eStudentIDRequest, eResultMode, eUserIDInput, eVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, HIDDevice.TestStartMode.Resend, oResponder.DeviceTestIndex)
                        End If
                    Else
                        SendTestStartResponse(e.DeviceId, bRequestVersion, bUseHighStakes, eStudentIDRequest, eResultMode, eUserIDInput, eVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, HIDDevice.TestStartMode.Ineligible, CInt(Val(e.Status)))
                    End If
                ElseIf Val(e.Status) = 0 AndAlso oResponder IsNot Nothing AndAlso oResponder.TestState <> TTResponder.eTestState.Provisional Then
                    SendTestStartResponse(e.DeviceId, bRequestVersion, bUseHighStakes, eStudentIDRequest, eResultMode, eUserIDInput, eVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, HIDDevice.TestStartMode.Ineligible, CInt(Val(e.Status)))
                Else ' New index
                    ' find first non used index code and assign it to this device
                    Dim iIndex As Integer

                    ' The new index is one past the device's status, and status 999999 wraps to 1.
                    ' Example: status 0 gives 1, status 4 gives 5.
                    If Val(e.Status) = 999999 Then
                        iIndex = 1
                    Else
                        iIndex = Val(e.Status) + 1
                    End If

                    Dim eStartMode As HIDDevice.TestStartMode
                    ' The StudentIDMode field is tested as a Boolean: any non-zero mode queues the
                    ' device for a user ID and starts it. With mode 0 the device starts only if
                    ' the participant list can add it, and is refused otherwise.
                    If Me.eStudentIDRequest Then
                        If m_oUserIDBuffer.Contains(DeviceId) = False Then
                            m_oUserIDBuffer.Add(DeviceId)
                        End If

                        eStartMode = HIDDevice.TestStartMode.StartNew

                    Else
                        If oTest.ParticipantList.CanAddParticipant(e.DeviceId) Then
                            m_oUserIDBuffer.Add(DeviceId)
                            eStartMode = HIDDevice.TestStartMode.StartNew

                        Else
                            eStartMode = HIDDevice.TestStartMode.Ineligible
                        End If
                    End If

                    ' The new responder is LoggedIn and held in oIndexBuffer, not in the test,
                    ' until E3 or a block request moves it.
                    oResponder = New TTResponder(oTest)
                    oResponder.DeviceID = DeviceId
                    oResponder.DeviceTestIndex = iIndex
                    oResponder.TestState = TTResponder.eTestState.LoggedIn

                    ' Version prompting is off for unversioned tests and for a single version,
                    ' where a version with questions is given to the responder directly; it is on
                    ' when there are two or more versions.
                    If oTest.HasVersions = False Then
                        bRequestVersion = False
                    Else
                        If oTest.VersionCount = 1 Then
                            If oTest.Version(0).QuestionCount = 0 Then
                                bRequestVersion = False
                            Else
                                bRequestVersion = False ' set this to false
                                If oResponder.Version IsNot Nothing Then
                                    ' Assigns this particular responder to the only
                                    ' possible version that is in this test, otherwise
                                    ' the responders version set will be set above.
                                    oResponder.Version.Code = oTest.Version(0).Code
                                Else
                                    oResponder.SetVersion(oTest.Version(0))
                                End If

                            End If
                        Else
                            bRequestVersion = True
                        End If
                    End If


                    ' Replaces any earlier buffered responder for this device.
                    If oIndexBuffer.ContainsKey(DeviceId) Then
                        oIndexBuffer(DeviceId) = oResponder
                    Else
                        oIndexBuffer.Add(DeviceId, oResponder)
                    End If

                    If oDeviceBuffer.Contains(DeviceId) = False Then
                        oDeviceBuffer.Add(DeviceId)
                    End If

                    SendTestStartResponse(e.DeviceId, bRequestVersion, bUseHighStakes, eStudentIDRequest, eResultMode, eUserIDInput, eVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, eStartMode, oResponder.DeviceTestIndex)

                End If

            ' F2 version: normalises the typed code, accepts it only when the test has that
            ' version with at least one question, stores it on the buffered responder and replies
            ' with the question count. Devices without a buffered responder get no reply.
            Case &HF2 ' version
                If oIndexBuffer.ContainsKey(DeviceId) = False Then Exit Sub

                Dim iLen As Integer = (e.Data.Length)
                Dim bValid As Boolean
                Dim iTotalQuestions As Integer
                ' The whole payload is read as ASCII and trimmed.
                Dim sVersionCode As String = Trim(System.Text.ASCIIEncoding.ASCII.GetString(e.Data, 0, iLen))

                ' 0 is not a significant figure, designates the default value which in this case is a zero to be expected.
                ' This allows us to offer it's exact value.  The case of 0 will denote all entered values are zero.
                Do While sVersionCode <> "" AndAlso sVersionCode(0).ToString = "0"
                    ' Leading zeros are stripped but a lone "0" is kept. Example: "007" becomes
                    ' "7", and "000" becomes "0".
                    If sVersionCode.Length = 1 AndAlso sVersionCode = "0" Then
                        Exit Do
                    End If
                    sVersionCode = sVersionCode.Remove(0, 1)
                Loop

                bValid = oTest.ContainsVersion(sVersionCode)

                ' Empty or non-numeric codes fail even if the test contains them.
                If sVersionCode = "" OrElse IsNumeric(sVersionCode) = False Then
                    bValid = False
                End If

                ' makes sure that if valid is false... then we check to see if it's valid when there's missing data or such...
                If bValid = True AndAlso oTest.Version(sVersionCode).QuestionCount = 0 Then
                    bValid = False
                End If

                If bValid = True Then
                    If oIndexBuffer(DeviceId).Version Is Nothing Then
                        oIndexBuffer(DeviceId).SetVersion(oTest.Version(sVersionCode))
                    Else
                        oIndexBuffer(DeviceId).Version.Code = sVersionCode
                    End If
                End If

                ' Uses the whole test's count unless the test is versioned and the code was
                ' accepted.
                iTotalQuestions = oTest.QuestionCount
                If oTest.HasVersions = True Then
                    If bValid = True Then
                        iTotalQuestions = oTest.Version(oIndexBuffer(DeviceId).Version.Code).QuestionCount
                    End If
                End If

                SendTestVersionResponse(e.DeviceId, bRequestVersion, bUseHighStakes, eStudentIDRequest, eResultMode, eUserIDInput, eVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, bValid, iTotalQuestions)

            ' F3 user ID: builds a fresh responder for a buffered device with the user ID, keeping
            ' index and version, and names it from the participant holding the device. With
            ' enforcement the user ID must belong to a participant with no assigned device;
            ' without it any buffered device passes. Devices with no buffered responder are
            ' refused.
            Case &HF3 ' userinfo

                Dim bValid As Boolean
                Dim iLen As Integer = (e.Data.Length)
                Dim UserInfo As String = Trim(System.Text.ASCIIEncoding.ASCII.GetString(e.Data, 0, iLen))
                Dim oParticip As TTParticipant


                ' The buffered responder is replaced by one carrying the user ID, keeping the
                ' test index and version. The participant holding this device gives it its name
                ' and is queued for recording.
                oPart = oDevicePart
                If oIndexBuffer.ContainsKey(DeviceId) Then
                    oResponder = New TTResponder(oTest)
                    oResponder.DeviceID = DeviceId
                    If oPart IsNot Nothing Then
                        oResponder.AddUserData(oPart.FirstName, oPart.LastName, UserInfo)
                    Else
                        oResponder.AddUserData("", "", UserInfo)
                    End If
                    oResponder.DeviceTestIndex = oIndexBuffer(DeviceId).DeviceTestIndex
                    If oIndexBuffer(DeviceId).Version IsNot Nothing Then
                        oResponder.SetVersion(oIndexBuffer(DeviceId).Version)
                    End If

                    ' Remove then Add replaces the buffered entry.
                    oIndexBuffer.Remove(DeviceId)
                    oIndexBuffer.Add(DeviceId, oResponder)

                    If oDeviceBuffer.Contains(DeviceId) = False Then
                        oDeviceBuffer.Add(DeviceId)
                    End If

                    If m_oUserIDBuffer.Contains(DeviceId) Then
                        m_oUserIDBuffer.Remove(DeviceId)
                    End If

                    If oTest.ParticipantList.EnforceParticipantList Then
                        oParticip = oTest.ParticipantList.FindParticipantByUserID(UserInfo)
                        If oParticip Is Nothing OrElse String.IsNullOrEmpty(oParticip.AssignedDeviceID) = False Then
                            bValid = False
                        Else
                            bValid = True
                        End If
                    Else
                        bValid = True
                    End If

                    ' The device's participant is queued whether or not the user ID was accepted.
                    If oPart IsNot Nothing Then
                        m_qParticipants.Enqueue(oPart)
                    End If
                Else
                    bValid = False
                End If

                Dim iTotalQuestions As Integer = oTest.QuestionCount
                ' A versioned test whose buffered responder has a non-empty version code uses that
                ' version's count; anything else uses the test's count.
                If oTest.HasVersions = True AndAlso oIndexBuffer.ContainsKey(DeviceId) AndAlso oIndexBuffer(DeviceId).Version IsNot Nothing AndAlso oIndexBuffer(DeviceId).Version.Code <> "" Then
                    iTotalQuestions = oTest.Version(oIndexBuffer(DeviceId).Version.Code).QuestionCount
                Else
                    iTotalQuestions = oTest.QuestionCount
                End If

                SendTestUserIDVerifyResponse(e.DeviceId, bRequestVersion, bUseHighStakes, eStudentIDRequest, eResultMode, eUserIDInput, eVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, bValid, iTotalQuestions)

            ' F4: reports the question count, taken from the buffered responder's version for
            ' versioned tests.
            Case &HF4 ' total question request

                Dim iTotalQuestions As Integer = oTest.QuestionCount
                If oTest.HasVersions = True AndAlso oIndexBuffer.ContainsKey(DeviceId) Then
                    iTotalQuestions = oTest.Version(oIndexBuffer(DeviceId).Version.Code).QuestionCount
                Else
                    iTotalQuestions = oTest.QuestionCount
                End If

                SendTestInfoResponse(e.DeviceId, bRequestVersion, bUseHighStakes, eStudentIDRequest, eResultMode, eUserIDInput, eVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, HIDDevice.TestStartMode.StartNew, iTotalQuestions)

            ' F5: sends the question list name, or empty text without a test, encoded with the
            ' device's lookup table.
            Case &HF5

                Dim Description As String
                If oTest Is Nothing = False Then
                    Description = m_QuestionListName
                Else
                    Description = ""
                End If
                ' Names longer than 16 characters are cut to 13 plus "...", exactly 16.
                If Description.Length > 16 Then
                    Description = Description.Substring(0, 13) & "..."
                End If

                Dim sFeedBack() As Byte = Common.BuildStringDown(Description, Common.GetLookup(e.DeviceId))
                SendTestDescriptionResponse(e.DeviceId, bRequestVersion, bUseHighStakes, eStudentIDRequest, eResultMode, eUserIDInput, eVersionInput, bNameVerify, bTimed, bWipe, HIDDevice.TestStartMode.StartNew, sFeedBack)


            ' F6: builds the results text chosen by iTestComplete and sends it as two display
            ' lines; devices without a participant get nothing.
            Case &HF6 ' Total Feedback

                Dim Results As String
                Dim ResultsLines() As String

                ' Stays "N/A" when iTestComplete is None.
                Results = "N/A"

                If oTest.ParticipantList.Participants(e.DeviceId) Is Nothing Then Exit Sub

                Select Case iTestComplete
                    Case NXTTestComplete.PointTotal
                        Results = "Points:" & vbNewLine & CalculatePoints(oTest.ParticipantList.Participants(e.DeviceId))
                    Case NXTTestComplete.Percentage
                        Results = "Percent:" & vbNewLine & CalculatePercentage(oTest.ParticipantList.Participants(e.DeviceId))
                    Case NXTTestComplete.PointTotalPercentage
                        Results = "Pts: " & CalculatePoints(oTest.ParticipantList.Participants(e.DeviceId)) & vbNewLine & CalculatePercentage(oTest.ParticipantList.Participants(e.DeviceId))
                    Case NXTTestComplete.Custom
                        Results = sCustomTestCompleteMessage
                End Select

                ' Text over 16 characters is split at the last whitespace from position 15 down to
                ' 10; if none is found the loop ends at 9 and the split falls at 15. Example:
                ' "Great work on this test" has a space at 13, giving "Great work on" and " this
                ' test". The second part keeps the rest, whatever its length.
                If Results.Length > 16 Then
                    ReDim ResultsLines(1)
                    Dim SeperateIndex() As Char
                    SeperateIndex = Results.ToCharArray
                    Dim index As Integer
                    For index = 15 To 10 Step -1
                        If Char.IsWhiteSpace(SeperateIndex(index)) Then Exit For
                    Next
                    If index = 9 Then index = 15
                    ResultsLines(0) = Results.Substring(0, index)
                    ResultsLines(1) = Results.Substring(index)
                Else
                    ReDim ResultsLines(0)
                    ResultsLines(0) = Results
                End If

                Dim delScore As SortedList(Of Char, Byte) = Common.GetLookup(e.DeviceId)

                ' Text that fits one line sends an empty second line.
                If ResultsLines.Length = 2 Then
                    SendTestResults(e.DeviceId, Common.BuildStringDown(ResultsLines(0), delScore), Common.BuildStringDown(ResultsLines(1), delScore))
                ElseIf ResultsLines.Length = 1 Then
                    SendTestResults(e.DeviceId, Common.BuildStringDown(ResultsLines(0), delScore), Common.BuildStringDown("", delScore))
                Else
                    SendTestResults(e.DeviceId, Common.BuildStringDown("", delScore), Common.BuildStringDown("", delScore))
                End If

            ' Unrecognised sub-commands only pump the Windows message queue.
            Case Else
                System.Windows.Forms.Application.DoEvents()
        End Select
    End Sub


    ''' <summary>
    ''' Stores one answer from a device that has a responder in the test; others raise
    ''' InvalidResponder. Status is the 1-based question number, so Status 3 stores into question
    ''' index 2, and numbers outside the test or version are dropped.
    ''' </summary>
    Private Sub oHIDDevices_TestResponse(ByVal e As NXTTestResponseEventArgs) Handles oHIDDevices.TestResponse, oRIDevice.TestResponse
        ' adds the answer to the storage device and retrieves the next answer if there is one


        If oTest Is Nothing Then Exit Sub
        oTest.MakeDirty()
        ' Looked up by the raw ID, while the buffers below use the trimmed one.
        Dim oResponder As TTResponder = oTest.Responder(e.DeviceId)

        ' only happens if responder has logged in the system.
        If oResponder IsNot Nothing Then

            Dim sResponse As String
            Dim oResponse As TTResponse

            Dim deviceId As String = TTSessionLibrary.PublicMethods.LTrimZeros(e.DeviceId)
            Dim oParticipant As TTParticipant

            Dim DeviceIdNoZeros As String = deviceId
            ' The first answer after login writes "started test", with the anonymous ID in
            ' anonymous tests.
            If oDeviceBuffer.Contains(deviceId) Then
                oDeviceBuffer.Remove(deviceId)
                If oTest.IsAnonymous = True Then
                    DeviceIdNoZeros = oResponder.AnonymousID
                End If

                oTest.AddEvent("started test", Now, DeviceIdNoZeros)
            End If

            If oIndexBuffer.ContainsKey(deviceId) = True Then
                oResponder.DeviceTestIndex = oIndexBuffer(deviceId).DeviceTestIndex
            End If
            ' Each answer returns the responder to Provisional.
            oResponder.TestState = TTResponder.eTestState.Provisional

            ' Decoded with the device's character map over all data bytes, then trimmed.
            sResponse = Trim(Common.BuildString(e.Data, Common.GetNXTMap(e.DeviceId), 0, e.Data.Length))

            ' make sure it exists and is part of this session, otherwise ignore, makes sure that participant doesn't disappear
            oParticipant = (oTest.ParticipantList.Participants(e.DeviceId))

            ' Answers from devices without a participant are dropped after the state changes
            ' above.
            If oParticipant Is Nothing Then
                Exit Sub
            End If
            oParticipant.TestSubmitStatus = TTSubmitStatus.InProgress

            ' if this is a versioned test then we will add the response to the respective version of the question.
            If oTest.HasVersions = True Then
                ' gets version requested
                Dim oVersion As TTVersion = oTest.Version(oResponder.Version.Code)
                ' Range check against the chosen version's question count.
                If e.Status - 1 < 0 OrElse e.Status - 1 >= oVersion.QuestionCount Then Exit Sub
                ' added to version question
                Dim oVersionedQuestion As TTVersionedQuestion = oVersion.Questions(e.Status - 1)
                ' Kept on the participant so CalculatePercentage divides by this version's points.
                oParticipant.ValidVersionRef = oVersion ' adds a known reference after the test hsa been completed.

                oResponse = oVersionedQuestion.AddResponse(e.DeviceId, sResponse, Now)
                If oResponse IsNot Nothing Then
                    oResponse.Responder.SetVersion(oVersion)
                    oResponse.Responder.DeviceTestIndex = oResponder.DeviceTestIndex
                    oResponse.Responder.TestState = TTResponder.eTestState.Provisional
                End If
                ' Rescored after every answer, so the running points used by F6 stay current.
                oVersionedQuestion.Score()
            Else
                ' gets base question 
                If e.Status - 1 < 0 OrElse e.Status - 1 >= oTest.QuestionCount Then Exit Sub
                Dim oQuestion As TTQuestion = oTest.Question(e.Status - 1)
                ' adds response to the question
                oResponse = oQuestion.AddResponse(e.DeviceId, sResponse, Now)
                If oResponse IsNot Nothing Then
                    oResponse.Responder.TestState = TTResponder.eTestState.Provisional
                End If

                oQuestion.Score()
            End If
            ' raises the event to support sending and registering responses

            If oResponse IsNot Nothing Then
                ' Raised directly, on the thread that delivered the device event, with the
                ' zero-based question index.
                RaiseNewTestResponse(oResponse, e.Status - 1)
            End If

            ' This queues it up to be recorded in the system if it is available in the system
            m_qParticipants.Enqueue(oParticipant)
        Else
            ' The participant lookup uses the trimmed ID.
            Dim sDeviceId As String = TTSessionLibrary.PublicMethods.LTrimZeros(e.DeviceId)
            If oTest IsNot Nothing Then
                CallInvalidResponder(e.DeviceId, oTest.ParticipantList.Participants(sDeviceId))
            Else
                CallInvalidResponder(e.DeviceId, Nothing)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles a device's submitted data. The bytes are split at &amp;H1C separators into fields
    ''' and raised as NewTestData with the responder's version code or 0, after which the responder
    ''' is Finalized; without a responder InvalidResponder is raised.
    ''' </summary>
    Private Sub oHIDDevices_TestSend(ByVal e As NXTTestResponseEventArgs) Handles oHIDDevices.TestSend, oRIDevice.TestSend

        If oTest Is Nothing Then Exit Sub
        If IsPolling = False Then Exit Sub
        oTest.MakeDirty()

        Dim iCount As Integer
        Dim iStart As Integer = 0
        Dim sValues As New List(Of String)
        Dim sStatus As String = "N/A"

        Dim sValue As String = TTSessionLibrary.PublicMethods.LTrimZeros(e.DeviceId)
        ' logging in to system
        Dim oResponder As TTResponder = oTest.Responder(sValue)

        If oResponder IsNot Nothing Then

            Dim sItmCtl As String = 1
            Dim iDataLength As Integer = e.Data.Length
            ' Only the first Status bytes are scanned when Status is smaller than the data length.
            If e.Status < iDataLength Then iDataLength = e.Status
            For iCount = 0 To iDataLength - 1
                ' Each &H1C ends a field, decoded with the device map and trimmed. Example: "A",
                ' &H1C, "B" with Status 3 gives the fields "A" and "B".
                If e.Data(iCount) = &H1C Then  ' current entry must be valid
                    sValue = Trim(Common.BuildString(e.Data, Common.GetNXTMap(e.DeviceId), iStart, iCount - iStart))
                    sValues.Add(sValue)
                    sItmCtl += 1
                    ' After the loop iCount equals the scanned length, so the call below decodes
                    ' the bytes after the last separator.
                    iStart = iCount + 1

                End If
            Next

            ' adds in the final value
            sValue = Trim(Common.BuildString(e.Data, Common.GetNXTMap(e.DeviceId), iStart, iCount - iStart))

            ' as long as it is not empty that it exists.
            If sValue <> vbNullChar Then
                ' The final field is skipped only when it decodes to a single null character.
                sValues.Add(sValue)
            End If

            Dim sStatuses() As String
            ReDim sStatuses(sValues.Count - 1)

            For iCount = 0 To sValues.Count - 1
                sStatuses(iCount) = sValues(iCount)
            Next

            If oResponder.Version IsNot Nothing Then
                RaiseEvent NewTestData("", oResponder.Version.Code, oResponder.DeviceID, sStatuses)
            Else
                ' 0 is passed as the control number for responders without a version.
                RaiseEvent NewTestData("", 0, oResponder.DeviceID, sStatuses)
            End If

            oResponder.TestState = TTResponder.eTestState.Finalized

        Else
            If oTest IsNot Nothing Then
                CallInvalidResponder(e.DeviceId, oTest.ParticipantList.Participants(sValue))
            Else
                CallInvalidResponder(e.DeviceId, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the participant's running points as text, or "0" without a participant.
    ''' </summary>
    Private Function CalculatePoints(ByVal oParticipant As TTParticipant) As String
        If oParticipant Is Nothing Then Return "0"
        Return CStr(oParticipant.RunningPoints())
    End Function

    ''' <summary>
    ''' Percentage of the participant's points over the calculated points of their version, or of
    ''' the whole test when they have none, to two decimals. Example: 7 of 10 points gives "70.00%";
    ''' a divisor of 0 gives "0%".
    ''' </summary>
    Private Function CalculatePercentage(ByVal oParticipant As TTParticipant) As String
        If oParticipant Is Nothing Then Return "0%"

        Dim iDivisor As Integer = 0
        If oParticipant.ValidVersionRef IsNot Nothing Then
            iDivisor = oParticipant.ValidVersionRef.CalculatedPoints
        Else
            iDivisor = oTest.CalculatedPoints
        End If

        If iDivisor = 0 Then Return "0%"

        Return Format(oParticipant.RunningPoints / iDivisor * 100, "0.00") & "%"
    End Function

    ''' <summary>
    ''' Builds one type byte per question and stores the arrays in oVersionBytes, under "0" for an
    ''' unversioned test and under each version code otherwise, after clearing earlier contents.
    ''' </summary>
    Private Sub BuildQuestionBlocks(ByVal oTest As TTSession, ByVal iNewMode As TPPollingMode)
        Dim oQuestion As TTQuestion
        Dim oVersionedQuestion As TTVersionedQuestion
        Dim tVersion As TTVersion
        Dim bQType As Byte
        Dim ansEnumCnt As AnsCnt = AnsCnt.ZERO
        Dim byArray() As Byte
        Dim I As Integer

        oVersionBytes.Clear()
        If oTest.VersionCount = 0 Then
            ' Sized to the question count, so a test with no questions gives an empty array.
            ReDim byArray(oTest.QuestionCount - 1)
            For I = 0 To oTest.QuestionCount - 1
                bQType = &H0
                oQuestion = oTest.Question(I)
                ansEnumCnt = GetAnswerCountEnum(oQuestion)
                bQType = SetbQuestion(oQuestion, ansEnumCnt)
                byArray(I) = bQType
            Next
            oVersionBytes.Add("0", byArray)
        Else
            For Each tVersion In oTest.Versions
                ReDim byArray(tVersion.QuestionCount - 1)
                For I = 0 To tVersion.QuestionCount - 1
                    ' Versioned questions use their base question for both the count and the type.
                    ansEnumCnt = GetAnswerCountEnum(tVersion.Questions(I).Base)
                    oVersionedQuestion = tVersion.Questions(I)
                    bQType = SetbQuestion(oVersionedQuestion.Base, ansEnumCnt)
                    byArray(I) = bQType
                Next
                oVersionBytes.Add(tVersion.Code, byArray)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds the answer-count code to a QType chosen from the question type and bullet style.
    ''' Example: a numbered single-response question with four answers gives SNGL_NUM (2) + FOUR
    ''' (&amp;H40) = &amp;H42; an essay gives ESSAY (6) + ZERO (&amp;HF0) = &amp;HF6.
    ''' </summary>
    Private Function SetbQuestion(ByVal txtQuestion As TTSessionLibrary.TTQuestion, ByVal eAnswerCount As AnsCnt) As Byte
        Dim bQType As Byte = &H0
        Dim oQuestiontype As Byte
        Dim ansEnumCnt As AnsCnt = eAnswerCount

        oQuestiontype = txtQuestion.TPQuestionType
        Select Case oQuestiontype
            Case TTSessionLibrary.eQuestionType.Essay
                bQType = QType.ESSAY + ansEnumCnt
            Case TTSessionLibrary.eQuestionType.ShortAnswer
                bQType = QType.FILL_IN + ansEnumCnt
            ' Matching questions use the multi kinds that allow duplicates.
            Case TTSessionLibrary.eQuestionType.Matching
                Dim oOpinionQuestion As MatchingQuestion
                oOpinionQuestion = txtQuestion
                Select Case oOpinionQuestion.BulletStyle
                    Case eBulletStyle.UpperAlpha, eBulletStyle.LowerAlpha
                        bQType = QType.MULTI_ALPHA_DUP + ansEnumCnt
                    Case eBulletStyle.Zero
                        bQType = QType.MULTI_NUM_BASE0_DUP + ansEnumCnt
                    Case Else
                        bQType = QType.MULTI_NUM_DUP + ansEnumCnt
                End Select
            Case TTSessionLibrary.eQuestionType.MultiResponse, TTSessionLibrary.eQuestionType.SingleResponse
                Dim oMultiChoiceQuestion As MultiChoiceQuestion
                oMultiChoiceQuestion = txtQuestion
                Select Case oMultiChoiceQuestion.TPQuestionType
                    Case TTSessionLibrary.eQuestionType.MultiResponse
                        Select Case oMultiChoiceQuestion.BulletStyle
                            Case eBulletStyle.UpperAlpha, eBulletStyle.LowerAlpha
                                bQType = QType.MULTI_ALPHA + ansEnumCnt
                            Case eBulletStyle.Zero
                                bQType = QType.MULTI_NUM_BASE0 + ansEnumCnt
                            Case Else
                                bQType = QType.MULTI_NUM + ansEnumCnt
                        End Select
                    Case TTSessionLibrary.eQuestionType.SingleResponse
                        ' True/false questions use TRUE_FALSE whatever their bullet style.
                        If oMultiChoiceQuestion.TrueFalse Then
                            bQType = QType.TRUE_FALSE + ansEnumCnt
                        Else
                            Select Case oMultiChoiceQuestion.BulletStyle
                                Case eBulletStyle.UpperAlpha, eBulletStyle.LowerAlpha
                                    bQType = QType.SNGL_ALPHA + ansEnumCnt
                                Case eBulletStyle.Zero
                                    bQType = QType.SNGL_NUM_BASE0 + ansEnumCnt
                                Case Else
                                    bQType = QType.SNGL_NUM + ansEnumCnt
                            End Select
                        End If
                End Select
            Case TTSessionLibrary.eQuestionType.Numeric
                bQType = QType.NUMERIC + ansEnumCnt
            ' Priority ranking counts as multi when more than one response is allowed, otherwise
            ' as single.
            Case TTSessionLibrary.eQuestionType.PriorityRanking
                Dim oPriorityRankingQuestion As PriorityRankingQuestion
                oPriorityRankingQuestion = txtQuestion
                If oPriorityRankingQuestion.ResponseLimit > 1 Then
                    Select Case oPriorityRankingQuestion.BulletStyle
                        Case eBulletStyle.UpperAlpha, eBulletStyle.LowerAlpha
                            bQType = QType.MULTI_ALPHA + ansEnumCnt
                        Case eBulletStyle.Zero
                            bQType = QType.MULTI_NUM_BASE0 + ansEnumCnt
                        Case Else
                            bQType = QType.MULTI_NUM + ansEnumCnt
                    End Select
                Else
                    Select Case oPriorityRankingQuestion.BulletStyle
                        Case eBulletStyle.UpperAlpha, eBulletStyle.LowerAlpha
                            bQType = QType.SNGL_ALPHA + ansEnumCnt
                        Case eBulletStyle.Zero
                            bQType = QType.SNGL_NUM_BASE0 + ansEnumCnt
                        Case Else
                            bQType = QType.SNGL_NUM + ansEnumCnt
                    End Select
                End If
            ' Unlisted types are sent as essays.
            Case Else
                bQType = QType.ESSAY + ansEnumCnt
        End Select
        SetbQuestion = bQType
    End Function

    ''' <summary>
    ''' Uses a choice question's response limit when above 1, otherwise its answer count; matching
    ''' questions always use the response limit. Counts 2 to 9 map directly, and every other count,
    ''' including 0, 1 and anything above 9, becomes TEN.
    ''' </summary>
    Private Function GetAnswerCountEnum(ByVal oQuestion As TTSessionLibrary.TTQuestion) As AnsCnt
        Dim iAnsCnt As Integer
        Dim oOpinionQuestion As MatchingQuestion ' Used specifically to get the typed dimension and utilized properly

        Dim oPriorityRankingQuestion As PriorityRankingQuestion
        Dim oMultiChoiceQuestion As MultiChoiceQuestion
        Select Case oQuestion.TPQuestionType
            Case TTSessionLibrary.eQuestionType.Matching
                oOpinionQuestion = oQuestion
                iAnsCnt = oOpinionQuestion.ResponseLimit
            Case TTSessionLibrary.eQuestionType.PriorityRanking
                oPriorityRankingQuestion = oQuestion
                If oPriorityRankingQuestion.ResponseLimit > 1 Then
                    iAnsCnt = oPriorityRankingQuestion.ResponseLimit
                Else
                    iAnsCnt = oPriorityRankingQuestion.AnswerCount
                End If
            Case TTSessionLibrary.eQuestionType.MultiResponse, TTSessionLibrary.eQuestionType.SingleResponse
                oMultiChoiceQuestion = oQuestion
                If oMultiChoiceQuestion.ResponseLimit > 1 Then
                    iAnsCnt = oMultiChoiceQuestion.ResponseLimit
                Else
                    iAnsCnt = oMultiChoiceQuestion.AnswerCount
                End If
            ' Non-choice types get ZERO.
            Case Else
                Return AnsCnt.ZERO ' invalid type...
        End Select

        Select Case iAnsCnt
            Case 2 : Return AnsCnt.TWO
            Case 3 : Return AnsCnt.THREE
            Case 4 : Return AnsCnt.FOUR
            Case 5 : Return AnsCnt.FIVE
            Case 6 : Return AnsCnt.SIX
            Case 7 : Return AnsCnt.SEVEN
            Case 8 : Return AnsCnt.EIGHT
            Case 9 : Return AnsCnt.NINE
            Case Else : Return AnsCnt.TEN
        End Select
    End Function

#Region "Send NXT Info"

    ''' <summary>
    ''' This sends a message to the TPHIDDevice when first logging in after Scanning assigned number
    ''' </summary>
    Private Sub SendTestStartResponse(ByVal DeviceID As String, ByVal bVersionPrompt As Boolean, ByVal bHighStakes As Boolean, ByVal iStudentIDMode As HIDDevice.StudentIDMode, _
            ByVal iResultsMode As HIDDevice.ResultsMode, ByVal iUserIDInput As HIDDevice.UserIDInput, ByVal iVersionInput As HIDDevice.VersionInput, ByVal bNameVerify As Boolean, _
            ByVal bTimed As Boolean, ByVal bWipe As Boolean, ByVal iTotalSeconds As Integer, ByVal iTestStartMode As HIDDevice.TestStartMode, ByVal DeviceIndex As Integer)

        ' Each reply goes to both receiver families that exist (the HID one once its library has
        ' started). A device that does not know the ID is expected to ignore it.
        If oHIDDevices IsNot Nothing AndAlso oHIDDevices.oHID IsNot Nothing Then oHIDDevices.oHID.SendTestStartResponse(DeviceID, bVersionPrompt, bHighStakes, iStudentIDMode, iResultsMode, iUserIDInput, iVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, iTestStartMode, DeviceIndex)
        If oRIDevice IsNot Nothing Then oRIDevice.SendTestStartResponse(DeviceID, bVersionPrompt, bHighStakes, iStudentIDMode, iResultsMode, iUserIDInput, iVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, iTestStartMode, DeviceIndex)
    End Sub

    ''' <summary>
    ''' This is a response to TEST VERSION command from HID Device
    ''' </summary>
    Public Sub SendTestVersionResponse(ByVal DeviceID As String, ByVal bVersionPrompt As Boolean, ByVal bHighStakes As Boolean, ByVal iStudentIDMode As HIDDevice.StudentIDMode, _
            ByVal iResultsMode As HIDDevice.ResultsMode, ByVal iUserIDInput As HIDDevice.UserIDInput, ByVal iVersionInput As HIDDevice.VersionInput, ByVal bNameVerify As Boolean, _
            ByVal bTimed As Boolean, ByVal bWipe As Boolean, ByVal iTotalSeconds As Integer, ByVal bVersionAccepted As Boolean, ByVal TotalQuestions As Integer)

        If oHIDDevices IsNot Nothing AndAlso oHIDDevices.oHID IsNot Nothing Then oHIDDevices.oHID.SendTestVersionResponse(DeviceID, bVersionPrompt, bHighStakes, iStudentIDMode, iResultsMode, iUserIDInput, iVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, bVersionAccepted, TotalQuestions)
        If oRIDevice IsNot Nothing Then oRIDevice.SendTestVersionResponse(DeviceID, bVersionPrompt, bHighStakes, iStudentIDMode, iResultsMode, iUserIDInput, iVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, bVersionAccepted, TotalQuestions)
    End Sub

    ''' <summary>
    ''' This is response to USER ID command from the HID Device
    ''' </summary>
    Public Sub SendTestUserIDVerifyResponse(ByVal DeviceID As String, ByVal bVersionPrompt As Boolean, ByVal bHighStakes As Boolean, ByVal iStudentIDMode As HIDDevice.StudentIDMode, _
            ByVal iResultsMode As HIDDevice.ResultsMode, ByVal iUserIDInput As HIDDevice.UserIDInput, ByVal iVersionInput As HIDDevice.VersionInput, ByVal bNameVerify As Boolean, _
            ByVal bTimed As Boolean, ByVal bWipe As Boolean, ByVal iTotalSeconds As Integer, ByVal bUserIDAccepted As Boolean, ByVal TotalQuestions As Integer)

        If oHIDDevices IsNot Nothing AndAlso oHIDDevices.oHID IsNot Nothing Then oHIDDevices.oHID.SendTestUserIDVerifyResponse(DeviceID, bVersionPrompt, bHighStakes, iStudentIDMode, iResultsMode, iUserIDInput, iVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, bUserIDAccepted, TotalQuestions)
        If oRIDevice IsNot Nothing Then oRIDevice.SendTestUserIDVerifyResponse(DeviceID, bVersionPrompt, bHighStakes, iStudentIDMode, iResultsMode, iUserIDInput, iVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, bUserIDAccepted, TotalQuestions)
    End Sub

    ''' <summary>
    ''' This responds to the Test Description request from the HID Device
    ''' </summary>
    Public Sub SendTestDescriptionResponse(ByVal DeviceID As String, ByVal bVersionPrompt As Boolean, ByVal bHighStakes As Boolean, ByVal iStudentIDMode As HIDDevice.StudentIDMode, _
            ByVal iResultsMode As HIDDevice.ResultsMode, ByVal iUserIDInput As HIDDevice.UserIDInput, ByVal iVersionInput As HIDDevice.VersionInput, ByVal bNameVerify As Boolean, _
            ByVal bTimed As Boolean, ByVal bWipe As Boolean, ByVal iTestStartMode As HIDDevice.TestStartMode, ByVal Description() As Byte)
        If oHIDDevices IsNot Nothing AndAlso oHIDDevices.oHID IsNot Nothing Then oHIDDevices.oHID.SendTestDescriptionResponse(DeviceID, bVersionPrompt, bHighStakes, iStudentIDMode, iResultsMode, iUserIDInput, iVersionInput, bNameVerify, bTimed, bWipe, iTestStartMode, Description)
        If oRIDevice IsNot Nothing Then oRIDevice.SendTestDescriptionResponse(DeviceID, bVersionPrompt, bHighStakes, iStudentIDMode, iResultsMode, iUserIDInput, iVersionInput, bNameVerify, bTimed, bWipe, iTestStartMode, Description)
    End Sub

    ''' <summary>
    ''' This responds to the Test Questions Data request for total number of questions
    ''' </summary>
    Public Sub SendTestInfoResponse(ByVal DeviceID As String, ByVal bVersionPrompt As Boolean, ByVal bHighStakes As Boolean, ByVal iStudentIDMode As HIDDevice.StudentIDMode, _
            ByVal iResultsMode As HIDDevice.ResultsMode, ByVal iUserIDInput As HIDDevice.UserIDInput, ByVal iVersionInput As HIDDevice.VersionInput, ByVal bNameVerify As Boolean, _
            ByVal bTimed As Boolean, ByVal bWipe As Boolean, ByVal iTotalSeconds As Integer, ByVal iTestStartMode As HIDDevice.TestStartMode, ByVal TotalQuestions As Integer)
        If oHIDDevices IsNot Nothing AndAlso oHIDDevices.oHID IsNot Nothing Then oHIDDevices.oHID.SendTestInfoResponse(DeviceID, bVersionPrompt, bHighStakes, iStudentIDMode, iResultsMode, iUserIDInput, iVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, iTestStartMode, TotalQuestions)
        If oRIDevice IsNot Nothing Then oRIDevice.SendTestInfoResponse(DeviceID, bVersionPrompt, bHighStakes, iStudentIDMode, iResultsMode, iUserIDInput, iVersionInput, bNameVerify, bTimed, bWipe, iTotalSeconds, iTestStartMode, TotalQuestions)
    End Sub

    ''' <summary>
    ''' This responds to a TEST QUESTION BLOCK request from the HID Device
    ''' </summary>
    Public Sub SendTestBlock(ByVal DeviceID As String, ByVal iBlock As Integer, ByVal Data() As Byte)
        If oHIDDevices IsNot Nothing AndAlso oHIDDevices.oHID IsNot Nothing Then oHIDDevices.oHID.SendTestBlock(DeviceID, iBlock, Data)
        If oRIDevice IsNot Nothing Then oRIDevice.SendTestBlock(DeviceID, iBlock, Data)
    End Sub

    ''' <summary>
    ''' Sends the two encoded display lines of the results text.
    ''' </summary>
    Public Sub SendTestResults(ByVal DeviceID As String, ByVal sLine1() As Byte, ByVal sLine2() As Byte)
        If oHIDDevices IsNot Nothing AndAlso oHIDDevices.oHID IsNot Nothing Then oHIDDevices.oHID.SendTestResults(DeviceID, sLine1, sLine2)
        If oRIDevice IsNot Nothing Then oRIDevice.SendTestResults(DeviceID, sLine1, sLine2)
    End Sub
#End Region

    ''' <summary>
    ''' Handles test data packets, ignored without a test or outside polling; a device with no
    ''' responder is added with empty names. A non-empty Control loses its first character and the
    ''' rest becomes the control number through CInt, so "x12" gives 12; otherwise the responder's
    ''' version code or 0 is used. The responder is then Finalized.
    ''' </summary>
    Private Sub oHIDDevices_TestData(ByVal ReceiverID As String, ByVal DeviceID As String, ByVal Control As String, ByVal Data() As String) Handles oHIDDevices.TestData, oRIDevice.TestData
        If oTest Is Nothing Then Exit Sub
        If IsPolling = False Then Exit Sub

        oTest.MakeDirty()

        Dim Status As String = "N/A"
        ' The lookup uses the trimmed ID, but a missing responder is added under the raw DeviceID.
        Dim sValue As String = TTSessionLibrary.PublicMethods.LTrimZeros(DeviceID)
        ' logging in to system
        Dim oResponder As TTResponder = oTest.Responder(sValue)


        If oResponder Is Nothing Then
            oResponder = oTest.AddResponder(DeviceID, "", "", "")

        End If

        If oResponder Is Nothing = False Then
            If Control IsNot Nothing AndAlso Control <> "" Then

                RaiseEvent NewTestData(ReceiverID, CInt(Control.Substring(1)), oResponder.DeviceID, Data)
            Else
                If oResponder.Version IsNot Nothing Then
                    RaiseEvent NewTestData(ReceiverID, oResponder.Version.Code, oResponder.DeviceID, Data)
                Else
                    RaiseEvent NewTestData(ReceiverID, 0, oResponder.DeviceID, Data)
                End If
            End If

            oResponder.TestState = TTResponder.eTestState.Finalized

        End If

    End Sub

#Region " PollingObject "
    ''' <summary>
    ''' While set, responses and feedback go to it instead of the NewResponse and NewFeedback
    ''' events, and its StartPolling and EndPolling events drive this object.
    ''' </summary>
    Friend WithEvents oPollingObject As iTTPollingObject = Nothing

    ''' <summary>
    ''' This routine sets the PollingObject and creates various handlers for events.
    ''' </summary>
    ''' <param name="PollingObject">The Class which implements the iTTPollingObject Interface and will be doing the polling.  NOTHING to clear polling.</param>
    Public Sub SetPollingObject(ByVal PollingObject As iTTPollingObject)
        ' Passing Nothing detaches it, and events go back to listeners.
        oPollingObject = PollingObject
    End Sub

    Private Sub oPollingObject_EndPolling() Handles oPollingObject.EndPolling
        EndPolling()
    End Sub

    ''' <summary>
    ''' Always starts a single-response poll with the polling object's title, answers and bullet
    ''' style; response length and duplicates take their defaults.
    ''' </summary>
    Private Sub oPollingObject_StartPolling() Handles oPollingObject.StartPolling
        Dim eType As TTResponseSource.TPPollingMode = TPPollingMode.SingleResponse
        ' An AnswerCount of 0 gives an empty array, which StartPolling treats as ten default
        ' choices.
        Dim Answers(oPollingObject.AnswerCount - 1) As String
        Dim I As Integer

        For I = 0 To oPollingObject.AnswerCount - 1
            Answers(I) = oPollingObject.Answer(I)
        Next
        StartPolling(eType, oPollingObject.Title, Answers, oPollingObject.BulletStyle)
    End Sub

#End Region

End Class
