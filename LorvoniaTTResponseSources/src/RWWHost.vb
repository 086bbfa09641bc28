Imports System.Net
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTResponseSources.RWWHostService

Friend Class RWWHost
    Private baAES_Key As Byte() = New Byte(15) {}
    Private baAES_IV As Byte() = New Byte(15) {}
    Friend MasterCrypto As New AESEncryption(baAES_Key, baAES_IV)
    Public Const B_MSG_NO_SESSION = "B_MSG_NO_SESSION"
    Public Const B_MSG_INVALID_ACCESSCODE = "B_MSG_INVALID_ACCESSCODE"
    Public Const B_MSG_INVALID_PASSWORD = "B_MSG_INVALID_PASSWORD"
    Public Const B_MSG_CLOSED = "B_MSG_CLOSED"
    Private Const kTimeout As Integer = 10000
    'Data polling interval
    Private Const kDataRefreshDelay As Integer = 500
    'Decay factor applied to the error value on each refresh
    Private Const kErrorDecay As Single = 0.8
    Private Const kErrorTick As Integer = 100
    'Max tolerable error value
    Private Const kErrorThreshhold As Integer = 500
    'Web service name
    Private Const kService As String = "WebPadHost.asmx"
    'ResponseWare service objects
    Private oMasterHost As WebPadHost
    Private oSessionHost As WebPadHost
    'Communication error value (indicates instability)
    Friend ErrorCode As WebHostErrors = WebHostErrors.eNone
    'Current server used by this instance
    Private sServerURL As String
    Private sSessionURL As String
    'Tracks whether the user has logged in to the web service
    Private oLoginInfo As LoginInfo
    'keeps information about remote pooling
    Private oRPInfo As RemotePollInfo
    Private oRPMonitorHost As RPMonitor.WebStatus
    'Proxy information
    Private oProxy As WebProxy
    'Web error codes
    Public StatusCode As WebExceptionStatus = WebExceptionStatus.Success
    Public Function IsCurrentURL(ByVal URL As String) As Boolean
        '------------------------------------------------------------------
        'This method determines if the specified server is the current one
        '  that this instance is set to use.
        '
        'Parameters: URL - (String) the url to which we are comparing
        'Returns:    Boolean - (true) if the specified url matches the
        '               current server
        'Modification history:
        '
        ' 12/21/2010  Created to support checking the URL in
        '             InternetSettings between sessions.
        '------------------------------------------------------------------
        'Standardize the server url
        URL = LCase(URL)
        If Not URL.StartsWith("http://") Then
            If Not URL.StartsWith("https://") Then
                URL = "http://" + URL
            End If
        End If
        If Not URL.EndsWith("/") Then
            URL &= "/"
        End If
        URL &= kService
        'Compare our current server url to the specified one 
        If URL = oMasterHost.Url Then
            Return True
        Else
            Return False
        End If
    End Function
    Shared Function IsValidURL(ByVal URL As String) As Boolean
        '------------------------------------------------------------------
        'This method determines if the specified server is valid
        '
        'Parameters: URL - (String) the url that we are verifying
        'Returns:    Boolean - (true) if the specified url is valid
        'Modification history:
        '
        ' 12/21/2010  Created to support checking the URL in
        '             InternetSettings page.
        '------------------------------------------------------------------
        'Standardize the server url
        URL = LCase(URL)
        If Not URL.StartsWith("http://") Then
            If Not URL.StartsWith("https://") Then
                URL = "http://" + URL
            End If
        End If
        If Not URL.EndsWith("/") Then
            URL &= "/"
        End If
        URL &= kService

        'Verify if the URL is a valid URL
        Try
            If Not Uri.IsWellFormedUriString(URL, UriKind.Absolute) Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Property ServerURL() As String
        '------------------------------------------------------------------
        'This propoerty gets and sets the server URL
        '
        'Modification history:
        '
        ' 12/21/2010  Changed method to update all the Web Services
        '             URLs
        '------------------------------------------------------------------
        Get
            Return Me.sServerURL
        End Get
        Set(ByVal Value As String)
            Value = LCase(Value)
            If Not Value.StartsWith("http://") Then
                If Not Value.StartsWith("https://") Then
                    Value = "http://" + Value
                End If
            End If
            If Not Value.EndsWith("/") Then
                Value &= "/"
            End If
            Me.sServerURL = Value
            Me.oMasterHost.Url = Me.sServerURL & kService
        End Set
    End Property
    Public Sub ChangeSessionFlags()
        If Me.bConnected Then
            Try
                Me.oSessionHost.ChangeSessionFlags(Me.sSessionID, Me.sTicket, Me.oSessionFlags)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Function BuildProxy(ByVal oInfo As ProxyInfo) As WebProxy
        '------------------------------------------------------------------
        'This function is uses to create a proxy for com object that need
        'to contact any web service hosted on the internet.
        '
        'Parameters: 
        '   oInfo as ProxyInfo -- contain specific information to build a proxy
        '------------------------------------------------------------------
        If Not oInfo.UseProxy Then
            Return Nothing
        End If

        If LCase(oInfo.Autodetect) = "false" Then
            Try
                Dim uProxyAddress As New System.Uri(oInfo.Address & ":" & oInfo.Port)

                Me.oProxy = New WebProxy
                Me.oProxy.Address = uProxyAddress

                If oInfo.Auth IsNot Nothing AndAlso oInfo.Auth <> "" Then
                    Dim sBuffer As String = MasterCrypto.Decrypt(oInfo.Auth)
                    Dim Params() As String = Split(sBuffer, "||")
                    Me.oProxy.Credentials = New NetworkCredential(Params(0), Params(1), Params(2))
                End If

                If Me.oMasterHost IsNot Nothing Then
                    Me.oMasterHost.Proxy = Me.oProxy
                End If

                If Me.oSessionHost IsNot Nothing Then
                    Me.oSessionHost.Proxy = Me.oProxy
                End If

                If Me.oRPMonitorHost IsNot Nothing Then
                    Me.oRPMonitorHost.Proxy = Me.oProxy
                End If
            Catch ex As Exception
                Me.oProxy = Nothing
                Return Nothing
            End Try
        Else 'it's an Automatic Proxy Date Building
            Me.oProxy = New WebProxy
            If WebRequest.DefaultWebProxy.GetProxy(New Uri("http://www.poll.example/")).AbsoluteUri <> "http://www.poll.example/" Then
                Me.oProxy.Address = WebRequest.DefaultWebProxy.GetProxy(New Uri("http://www.poll.example"))   'A known host is used because we can't have the Session Web Service
                'url before we start a session. This will return the proxy address & port (as a singleline string)
            End If

            If Me.oProxy.Address IsNot Nothing Then
                Dim sAutoProxyAddres As String = Me.oProxy.Address.ToString
                Dim pParams(2) As String

                If sAutoProxyAddres.LastIndexOf(":") > -1 Then
                    If sAutoProxyAddres.Substring(sAutoProxyAddres.LastIndexOf(":"), 2) = ":/" Then 'means the 
                        'socket contain no Port information. "http://203.0.113.34:" is the same as "http://203.0.113.34/"
                        oInfo.Address = sAutoProxyAddres
                    Else
                        'The socket contain Port information
                        pParams(0) = sAutoProxyAddres.Substring(0, sAutoProxyAddres.LastIndexOf(":"))
                        pParams(1) = sAutoProxyAddres.Substring(sAutoProxyAddres.LastIndexOf(":") + 1, sAutoProxyAddres.Length - 1 - sAutoProxyAddres.LastIndexOf(":")).Replace("/", "")  'the socket used: http:// .....
                        oInfo.Address = pParams(0)
                        oInfo.Port = pParams(1)
                    End If
                End If

            End If
        End If

        Return Me.oProxy
    End Function

    Public Function GenerateSession() As Boolean
        '------------------------------------------------------------------
        'This method attempts to claim a session number from the web service
        '
        'Parameters: none
        'Returns:    Boolean - (true) if a valid session is returned
        'Modification history:
        '
        ' 12/23/2010  Changed to return success or failure instead of
        '             a 0 if Generate Session failed
        ' 03/19/2011  Initialize errorCode to eUnstable to retry
        '             connection until it times out
        ' 03/22/2011  Changed to initialize errorCode to eNone
        '------------------------------------------------------------------
        'Attempt to contact server and generate a new session
        Try
            Dim oSession As SessionStruct
            oSession = Me.oMasterHost.GenerateSession(Me.oLoginInfo.UserTicket, "DraleZa", Me.oSessionFlags)
            If oSession.Failure = "" Then
                'Store the returned session number and ticket
                Me.sSessionID = oSession.SessionID
                'Prepare to connect to the session host
                Me.oSessionHost = New WebPadHost
                If Me.oProxy IsNot Nothing Then
                    Me.oSessionHost.Proxy = Me.oProxy
                End If
                Me.oSessionHost.Url = Me.oMasterHost.Url
                Me.sTicket = oSession.SessionTicket
                Me.oSessionFlags = oSession.SessionFlags
                'set up communication
                Me.oThread = New Threading.Thread(AddressOf Process)
                Me.bConnected = True
                Me.ErrorCode = WebHostErrors.eNone
                'Clear out data just in case any leftover stragglers came down
                Me.Data.Clear()
                Me.oAllDevices.Clear()
                Me.oCurrentDevices.Clear()
                Me.oThread.Start()
                'Show our welcome message
                ShowText(DisplayString(My.Resources.WelcomeRW, oSession.SessionID), My.Resources.WaitRW)
                m_oResponseSource.ChannelManager.RaiseEventDevicesChanged()
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    Public Sub New(ByVal URL As String, ByVal Verification As String, ByVal defaultFlags As eSessionFlags)
        '------------------------------------------------------------------
        'Class constructor.  This sub should load any persistent data that
        'will be used by each host - such as flag values, etc.
        '
        'Parameters: URL - (String) The server to connect to
        'Modification history:
        '
        ' 12/23/2010  Added comment on Verification parameter
        ' 12/23/2010  Added comment on defaultFlags parameter
        ' 12/23/2010  Integrate the defaultFlags parameter with
        '             SessionFlags variable
        '------------------------------------------------------------------
        'Set server according to exe.config file
        '
        'NOTE that the Verification parameter is no longer used. It was
        '      previously used to install the WebHost.asmx file onto a
        '      server when an initial connection was made. However,
        '      verification will no longer occur on the WebHost server
        '      as part of responsewarriors setup. It will be handled
        '      when a user deploys their web service.
        '
        'Integrate the defaultFlags parameter with SessionFlags variable
        Me.oSessionFlags = defaultFlags

        'Set up communication
        'Terminal host first
        oMasterHost = New WebPadHost
        Me.oMasterHost.Timeout = kTimeout
        If Me.oProxy IsNot Nothing Then
            Me.oMasterHost.Proxy = Me.oProxy
        End If
        'ServerURL parses out the url ending at the header directory.  This allows the
        'user to specify just the server name, or the full address.
        Me.ServerURL = URL
        'Then session host
        Try
            Me.oRPMonitorHost = New RPMonitor.WebStatus
            Me.oRPMonitorHost.Url = Me.sServerURL & "webstatus.asmx"
            If Me.oProxy IsNot Nothing Then
                Me.oRPMonitorHost.Proxy = Me.oProxy
            End If
            'Ignore it if failed; will retry
        Catch ex As Exception

        End Try
    End Sub
    Public Event NewResponse(ByVal DeviceID As String, ByVal Response As String, ByVal Time As Date)
    Public Event UserData(ByVal DeviceID As String, ByVal FirstName As String, ByVal LastName As String, ByVal UserID As String)
    Public Event UserFeedback(ByVal DeviceID As String, ByVal Message As String)
    Public Event ConnectionRequest(ByVal DeviceID As String, ByVal Licensed As Boolean, ByVal FirstName As String, ByVal LastName As String, ByVal UserID As String)
    Public Event ConnectionTermination(ByVal DeviceID As String)
    Public Event WebServiceError(ByVal Err As WebHostErrors)
    Private sSessionID As String
    Private sTicket As String
    Private bConnected As Boolean
    Private iPollingMode As RWWHostService.PollingMode = RWWHostService.PollingMode.Closed
#Region "Connections"
    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return Me.bConnected
        End Get
    End Property
    Public ReadOnly Property PollingMode() As RWWHostService.PollingMode
        Get
            Return Me.iPollingMode
        End Get
    End Property
    'Data/Event handling
    Private Data As New Queue(Of WebPadData)
    Private oThread As Threading.Thread
    Private slckUpdate As New Threading.Semaphore(1, 1)
    Public Sub Update()
        '------------------------------------------------------------------
        'This sub updates the host's data queue.  It retrieves a single
        'batch of data from the master web service.  This data is then
        'sorted into the host's data queue.  These values can then be
        'raised as events etc.
        'Parameters: None
        'Modification history:
        '
        ' 03/21/2011  Updated comment on top of Sub
        ' 03/21/2011  Added ErrorCode eNone to reset State when
        '             communication failed then succeeded again
        '------------------------------------------------------------------
        Static bRunning As Boolean = False

        If Not Me.bConnected Then
            Exit Sub
        End If

        If Me.ErrorCode <> WebHostErrors.eNone Then
            Disconnect()
            RaiseEvent WebServiceError(Me.ErrorCode)
            Me.ErrorCode = WebHostErrors.eNone
        End If

        If bRunning Then Exit Sub
        Me.slckUpdate.WaitOne()
        bRunning = True

        Try
            While Data.Count > 0
                Dim oDataGram As WebPadData
                Dim oConn As DeviceData
                Dim oResp As ResponseStruct
                Dim p() As String
                Dim u As String
                SyncLock Data
                    oDataGram = Data.Dequeue
                End SyncLock

                'Process only what we need to.

                'If we have any user feedback, raise it
                If oDataGram.Feedback IsNot Nothing Then
                    If oDataGram.Feedback.Length > 0 Then
                        For Each oResp In oDataGram.Feedback
                            RaiseEvent UserFeedback(oResp.DeviceID, oResp.Response)
                        Next
                    End If
                End If

                'If we have any responses, raise them
                If oDataGram.Responses IsNot Nothing Then
                    If oDataGram.Responses.Length > 0 Then
                        For Each oResp In oDataGram.Responses
                            'This check to see if an empty byte[] was returned to check and see if the device is actually still connected.
                            If Not oResp.Response Is Nothing Then
                                RaiseEvent NewResponse(oResp.DeviceID, oResp.Response, Now)
                            End If
                        Next
                    End If
                End If

                'If we have any new devices, raise them
                If oDataGram.NewDevices IsNot Nothing Then
                    If oDataGram.NewDevices.Length > 0 Then
                        For Each oConn In oDataGram.NewDevices
                            p = Split(Me.MasterCrypto.Decrypt(oConn.EncryptedData), "|")
                            RaiseEvent ConnectionRequest(oConn.DeviceID, True, p(0), p(1), p(2))
                        Next
                    End If
                End If

                'If we have any updated devices, raise them
                If oDataGram.UpdateDevices IsNot Nothing Then
                    If oDataGram.UpdateDevices.Length > 0 Then
                        For Each oConn In oDataGram.UpdateDevices
                            p = Split(Me.MasterCrypto.Decrypt(oConn.EncryptedData), "|")
                            RaiseEvent UserData(oConn.DeviceID, p(0), p(1), p(2))
                        Next
                    End If
                End If

                'Raise the flagged devices as removed.
                If oDataGram.RemovedDevices IsNot Nothing Then
                    If oDataGram.RemovedDevices.Length > 0 Then
                        For Each u In oDataGram.RemovedDevices
                            If Me.oCurrentDevices.Contains(u) Then
                                Me.oCurrentDevices.Remove(u)
                            End If
                            RaiseEvent ConnectionTermination(u)
                        Next
                    End If
                End If
                oDataGram = Nothing
            End While
        Catch ex As Exception
            'We should never hit this case. However, we do not wish the update thread
            'to ever throw an exception because it skips the bRunning = False situation.
        Finally
            bRunning = False
            Me.slckUpdate.Release()
        End Try

    End Sub
#End Region
#Region "RWWebPadHost"
    Public ReadOnly Property SessionID() As String
        Get
            Return sSessionID
        End Get
    End Property
    Public ReadOnly Property Connections() As Integer
        Get
            Return Me.oAllDevices.Count
        End Get
    End Property
    Public ReadOnly Property CurrentConnections() As Integer
        Get
            Return Me.oCurrentDevices.Count
        End Get
    End Property
    Private oCurrentDevices As New Hashtable
    Private oAllDevices As New Hashtable
    Public Sub AcceptDevice(ByVal DeviceID As String)
        'Accepts the device ID implicitly with the web host
        Try
            Me.oSessionHost.AcceptDevice(sSessionID, sTicket, DeviceID)
            If Not Me.oCurrentDevices.Contains(DeviceID) Then
                Me.oCurrentDevices.Add(DeviceID, DeviceID)
            End If
            If Not Me.oAllDevices.Contains(DeviceID) Then
                Me.oAllDevices.Add(DeviceID, DeviceID)
            End If
        Catch
        End Try
    End Sub
    Public Sub RejectDevice(ByVal DeviceID As String, Optional ByVal Reason As String = "")
        '------------------------------------------------------------------
        'This function is called to reject the device specified by the
        'passed deviceId.  It does this by deleting its response entries
        'from the session database.
        'Parameters: DeviceID as String - ID of device to reject
        '            Reason as String - Message to send
        'Modification history:
        '
        ' 03/11/2011  Added Comment and removed a debug.Writeline()
        '------------------------------------------------------------------
        Try
            If Me.oCurrentDevices.Contains(DeviceID) Then
                Me.oCurrentDevices.Remove(DeviceID)
            End If
            Me.oSessionHost.RejectDevice(sSessionID, sTicket, DeviceID, Reason)
        Catch
        End Try
    End Sub
    Public Sub SendSessionMessage(ByVal Message As String)
        '------------------------------------------------------------------
        'This function is called to send a message to SS devices
        '
        'Parameters: Message as String - message to display
        '------------------------------------------------------------------
        Try
            Me.oSessionHost.SetSessionMessage(sSessionID, sTicket, Message)
        Catch
        End Try
    End Sub
    Public Sub ShowText(ByVal Title As String, ByVal Text As String)
        '------------------------------------------------------------------
        'This function is called to display a block of text on the terminal
        'preceded by a title
        '
        'Parameters: Title as String - Title to display in underline format
        '            Text as String - Text to display
        'Modification history:
        '
        ' 03/16/2011  Changed comment
        '------------------------------------------------------------------
        Try
            Me.oSessionHost.ShowMessage(sSessionID, sTicket, Title, Text)
            Me.iPollingMode = RWWHostService.PollingMode.TextMode
        Catch
        End Try
    End Sub
    Public Sub ShowResults(ByVal Title As String, ByVal Results() As Double, ByVal MaxResult As Integer)
        '------------------------------------------------------------------
        'This method displays results to devices and changes the session
        '  status to showing results mode.
        'Parameters: Title - (String) The question title
        '            Results - (Double()) The array of results for each
        '               response option
        '            MaxResult - (Integer) The length of the MC items on
        '               which devices are sent results
        'Modification history:
        '
        ' 03/24/2011  Commented out the debug.writeline
        '------------------------------------------------------------------
        Dim i As Integer
        'Prepare our title to be sent

        Dim oAns() As String = Nothing
        Dim sTitle As String
        Try
            sTitle = Title.Replace(vbVerticalTab, vbCrLf)
            'Prepare the answers to be sent
            If Me.sAnswers IsNot Nothing Then
                ReDim oAns(Me.sAnswers.Length - 1)
                For i = 0 To Me.sAnswers.Length - 1
                    oAns(i) = Me.sAnswers(i).Replace(vbVerticalTab, vbCrLf)
                Next
            End If
            'Send the data down
            Me.oSessionHost.ShowResults(Me.sSessionID, Me.sTicket, sTitle, oAns, Results, MaxResult)
            Me.iPollingMode = RWWHostService.PollingMode.ResultsMode
        Catch ex As Exception
        End Try
    End Sub
    Public Sub ShowPollingClosed()
        '------------------------------------------------------------------
        'This method tells devices that polling is closed unless the
        '  session is closed or showing text.
        '------------------------------------------------------------------
        If Me.PollingMode <> RWWHostService.PollingMode.Closed Then
            If Me.iPollingMode = RWWHostService.PollingMode.TextMode Then Exit Sub
            Try
                Me.oSessionHost.ShowClosed(sSessionID, sTicket)
            Catch
            End Try
        End If
    End Sub
    Public Sub SendDeviceMessage(ByVal DeviceID As String, ByVal Message As String)
        '------------------------------------------------------------------
        'This function is called to send a message to the specified device
        'unless there is no DeviceID, in which case a message is sent to
        'all SS devices using SendSessionMessage.
        '
        'Parameters: DeviceID as String - DeviceID to display the message
        '            Message as String - message to display
        'Modification history:
        '
        ' 12/20/2010  Removed unnecessary local variable ticket
        '------------------------------------------------------------------
        If DeviceID = "" Then
            SendSessionMessage(Message)
        Else
            Try
                'Send the string down
                Me.oSessionHost.SetDeviceMessage(sSessionID, sTicket, DeviceID, Message)
            Catch
            End Try
        End If
    End Sub
#End Region
#Region "Polling"
    Public Sub ResetPollingData()
        '------------------------------------------------------------------
        'This method resets the question setup variables in preparation for
        '  a new question.
        'Parameters: None
        'Modification history:
        '
        ' 03/28/2011  Changed the method name to use full word and not
        '             acronym.
        '------------------------------------------------------------------
        sQuestion = ""
        sAnswers = Nothing
        iResponseLength = 1
        sValidResponses = ""
        oQuestionFlags = 0
    End Sub
    Public Enum eQuestionFlags
        ZeroBased = 1
        AllowDuplicates = 2
        AlphaBullets = 256
        CapitalBullets = 512
        RomanBullets = 1024
    End Enum
    Private oQuestionFlags As eQuestionFlags
    Default Public Property QuestionFlags(ByVal iFlag As eQuestionFlags) As Boolean
        '------------------------------------------------------------------
        'This method gets or sets the desired question answers flag
        'parameter passed to the write response asp service.
        'Parameters: iFlag - (eQuestionFlags) Flag for which to set or get
        '               the value.
        'Returns: Boolean
        '------------------------------------------------------------------
        Get
            Return iFlag = (Me.oQuestionFlags And iFlag)
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                Me.oQuestionFlags = Me.oQuestionFlags Or iFlag
            Else
                Me.oQuestionFlags = Me.oQuestionFlags And Not iFlag
            End If
        End Set
    End Property
    Private oSessionFlags As eSessionFlags = 0
    Public ReadOnly Property SessionURL() As String
        '------------------------------------------------------------------
        'This returns the Session Web Service URL with the session
        'Data used to connect to the current session.
        '
        'Modification history:
        '
        ' 01/18/2011  Created for the rw3 web client
        '------------------------------------------------------------------
        Get
            Return Me.oSessionHost.Url
        End Get
    End Property
    Public Property SessionFlags(ByVal iFlag As eSessionFlags) As Boolean
        '------------------------------------------------------------------
        'This method gets or sets the desired session flag
        'parameter passed to the write response asp service.
        'Parameters: iFlag - (eSessionFlags) Flag for which to set or get
        '               the value.
        'Returns: Boolean
        'Modification history:
        '
        ' 02/04/2011  Added ChangeSessionFlags() in the change flags
        '------------------------------------------------------------------
        Get
            Return iFlag = (Me.oSessionFlags And iFlag)
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                Me.oSessionFlags = Me.oSessionFlags Or iFlag
            Else
                Me.oSessionFlags = Me.oSessionFlags And Not iFlag
            End If
            If Me.bConnected Then
                Me.ChangeSessionFlags()
            End If
        End Set
    End Property
    Private sQuestion As String
    Public Property Question() As String
        Get
            Return Me.sQuestion
        End Get
        Set(ByVal Value As String)
            Me.sQuestion = Value
        End Set
    End Property
    Private sAnswers() As String
    Public Property Answers() As String()
        Get
            Return Me.sAnswers
        End Get
        Set(ByVal Value As String())
            Me.sAnswers = Value
        End Set
    End Property
    Private iResponseLength As Integer = 1
    Public Property ResponseLength() As Integer
        Get
            Return Me.iResponseLength
        End Get
        Set(ByVal Value As Integer)
            'Validated in presentation
            Me.iResponseLength = Value

        End Set
    End Property
    Private sValidResponses As String
    Public Property ValidResponses() As String
        Get
            Return Me.sValidResponses
        End Get
        Set(ByVal Value As String)
            Me.sValidResponses = Value
        End Set
    End Property
    Public Sub StartPolling(ByVal Mode As RWWHostService.PollingMode)
        '------------------------------------------------------------------
        ' This method starts polling in the specified mode and sends the
        ' set up variables to the session web service.
        '
        'Parameters: Mode - (PollingMode) the start polling mode to use
        'Modification history:
        '
        ' 02/04/2011  Added the check if the polling mode is already
        '             polling, then don't restart it
        '------------------------------------------------------------------
        'Return if already in polling mode
        If Me.iPollingMode = CType(10, RWWHostService.PollingMode) Then Exit Sub
        'Send all of the data down
        Dim iAns As Integer
        Dim oAns() As String = Nothing
        Dim sQuestionText As String
        Try
            sQuestionText = Me.sQuestion.Replace(vbVerticalTab, vbCrLf)
            'Prepare the answers to be sent
            If Me.sAnswers IsNot Nothing Then
                ReDim oAns(Me.sAnswers.Length - 1)
                For iAns = 0 To Me.sAnswers.Length - 1
                    oAns(iAns) = Me.sAnswers(iAns).Replace(vbVerticalTab, vbCrLf)
                Next
            End If
            'Send the data down
            Me.oSessionHost.SetQuestionData(Me.sSessionID, Me.sTicket, Me.oQuestionFlags, sQuestionText, Me.iResponseLength, Me.sValidResponses, oAns)
            'Start Polling
            Me.oSessionHost.StartPolling(Me.sSessionID, Me.sTicket, Mode)
            Me.iPollingMode = Mode
        Catch
            'Error occurred
            RaiseEvent WebServiceError(WebHostErrors.eStartFailed)
        End Try
    End Sub
    Public Sub EndPolling()
        '------------------------------------------------------------------
        ' This class ends polling and handles the return of the last
        ' component of data from the session.
        '------------------------------------------------------------------
        Try
            Dim oData As WebPadData
            oData = Me.oSessionHost.EndPolling(Me.sSessionID, Me.sTicket)
            If oData.Result = "" Then
                SyncLock Data
                    Data.Enqueue(oData)
                End SyncLock
            End If
            Update()
            Me.iPollingMode = RWWHostService.PollingMode.Closed
        Catch ex As Exception
            'error occurred
            RaiseEvent WebServiceError(WebHostErrors.eEndFailed)
        End Try
    End Sub
    Public Sub UploadParticipantList(ByVal bRestricted As Boolean, ByVal oParticipants() As PartStruc)
        '------------------------------------------------------------------
        'This methods uploads the participant list to the web service and
        '  prevents unregistered devices from getting connected.
        'Parameters: bRestricted - (Boolean) (true) if unregistered devices
        '               cannot connect during this session
        '            oParticipants - (PartStruc()) participant information
        'Modification history:
        '
        ' 03/16/2011  Change comment
        '------------------------------------------------------------------
        Try
            Me.oSessionHost.UploadParticipantList(sSessionID, sTicket, bRestricted, oParticipants)
            If bRestricted Then
                SessionFlags(eSessionFlags.AcceptAllDevices) = False
            Else
                SessionFlags(eSessionFlags.AcceptAllDevices) = True
            End If
        Catch
        End Try
    End Sub
#End Region
#Region "Communication and updates"
    Private Sub Process() 'Procedure to be handled asynchronously
        '------------------------------------------------------------------
        'This sub is run in an asynchronous thread; it tracks communication
        'errors with the master web host and stops communication if too
        'many are received in a row.
        '
        ' 03/16/2011  Changed Loop while to include the Connection flag
        '             and the ErrorValue
        '------------------------------------------------------------------
        While Me.bConnected And Me.ErrorCode = WebHostErrors.eNone
            Try
                'Sleep for the appropriate amount of time before polling
                Threading.Thread.Sleep(kDataRefreshDelay)
                CheckHost()
                'Decay our value a bit - because we have to get quickly sucessive errors
                Me.ErrorValue = CInt(Me.ErrorValue * kErrorDecay)
            Catch ex As Exception
                'threw an exception while checking for data
                Me.ErrorCount += 1
                Me.ErrorValue += kErrorTick
            End Try
            If Me.ErrorValue > kErrorThreshhold Then
                Me.ErrorCode = WebHostErrors.eUnstable
            End If
        End While
        Threading.Thread.CurrentThread.Abort()
    End Sub
    Public ReadOnly Property OverallCommunicationCondition() As Double
        '------------------------------------------------------------------
        'This function returns the current communication condition as a
        '  percentage.  The value is comprised of the average response
        '  time, and the rate of errors observed in the current session.
        '------------------------------------------------------------------
        Get
            Dim dCondition As Double
            'Start based on response time.  Assume worst and adjust.
            If Me.dAvgRespTime < 200 Then
                'excellent response time
                dCondition = 1
            ElseIf Me.dAvgRespTime < 400 Then
                'good response time
                dCondition = 0.8
            ElseIf Me.dAvgRespTime < 800 Then
                'ok response time
                dCondition = 0.6
            ElseIf Me.dAvgRespTime < 1600 Then
                'poor response time
                dCondition = 0.4
            ElseIf Me.dAvgRespTime < 2400 Then
                'horrible response time
                dCondition = 0.2
            Else
                'completely unresponsive; no connectivity possible
                Return 0.0
            End If
            'Calculate deviations from the expected error rate for the comm mode
            Dim e As Double = Me.ErrorCount / Me.lDataReads
            If e < 0.001 Then
                'Excellent error rate
                If dCondition > 1 Then
                    dCondition = 1
                End If
            ElseIf e < 0.005 Then
                'Good error rate
                If dCondition > 0.8 Then
                    dCondition = 0.8
                End If
            ElseIf e < 0.01 Then
                'Okay error rate
                If dCondition > 0.6 Then
                    dCondition = 0.6
                End If
            ElseIf e < 0.02 Then
                'Poor error rate
                If dCondition > 0.4 Then
                    dCondition = 0.4
                End If
            ElseIf e < 0.04 Then
                'Horrible error rate
                If dCondition > 0.2 Then
                    dCondition = 0.2
                End If
            Else
                'Completely unresponsive; no connectivity possible
                Return 0.0
            End If
            'Done!
            Return dCondition
        End Get
    End Property
    Public ReadOnly Property AverageResponseTime() As Double
        Get
            Return Me.dAvgRespTime
        End Get
    End Property
    Public ReadOnly Property ReadErrors() As Long
        Get
            Return Me.ErrorCount
        End Get
    End Property
    Public ReadOnly Property ReadCount() As Long
        Get
            Return Me.lDataReads
        End Get
    End Property
#Region "Web Polling"
    '''
    ''' <summary>
    ''' Upon a new session, set the lDataReads to 1 because we subtract
    ''' counts from the slots 1 to 40 to achieve a 40 datapoint rolling
    ''' average response time. Resetting to 0 would insure a divide by
    ''' zero operation.
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private oTimeRPPush As Date = Now
    Private bLoggedIn As Boolean = False
#End Region
    Private ErrorCount As Integer = 0, ErrorValue As Integer = 0
    Private dAvgRespTime As Double
    Private lDataReads As Long = 1
#End Region
    Public Sub SetBulletStyle(ByVal Style As eBulletStyle)
        '------------------------------------------------------------------
        'This method sets the flags for specific symbols on the bullets
        'Parameters: Style - (eBulletStyle) the style for the it to be
        '               displaying for the question
        'Modification history:
        '
        ' 02/04/2011  Changed case 0 to case eBulletStyle.eBulletNone
        '             , Case 1 to eBulletStyle.eBulletNumber
        '------------------------------------------------------------------
        Select Case Style
            Case eBulletStyle.UpperAlpha
                Me.QuestionFlags(eQuestionFlags.AlphaBullets) = True
                Me.QuestionFlags(eQuestionFlags.RomanBullets) = False
                Me.QuestionFlags(eQuestionFlags.CapitalBullets) = False
            Case eBulletStyle.LowerAlpha
                Me.QuestionFlags(eQuestionFlags.AlphaBullets) = False
                Me.QuestionFlags(eQuestionFlags.RomanBullets) = True
                Me.QuestionFlags(eQuestionFlags.CapitalBullets) = False
            Case eBulletStyle.Normal
                Me.QuestionFlags(eQuestionFlags.AlphaBullets) = False
                Me.QuestionFlags(eQuestionFlags.RomanBullets) = False
                Me.QuestionFlags(eQuestionFlags.CapitalBullets) = False
            Case eBulletStyle.UpperRoman
                Me.QuestionFlags(eQuestionFlags.AlphaBullets) = True
                Me.QuestionFlags(eQuestionFlags.RomanBullets) = False
                Me.QuestionFlags(eQuestionFlags.CapitalBullets) = True
            Case eBulletStyle.LowerRoman
                Me.QuestionFlags(eQuestionFlags.AlphaBullets) = False
                Me.QuestionFlags(eQuestionFlags.RomanBullets) = True
                Me.QuestionFlags(eQuestionFlags.CapitalBullets) = True
            Case eBulletStyle.Zero
                Me.QuestionFlags(eQuestionFlags.AlphaBullets) = False
                Me.QuestionFlags(eQuestionFlags.RomanBullets) = False
                Me.QuestionFlags(eQuestionFlags.CapitalBullets) = False
                Me.QuestionFlags(eQuestionFlags.ZeroBased) = True
        End Select
    End Sub
    Public Sub CheckHost()
        '------------------------------------------------------------------
        'This sub retrieves the session data from the master host and
        'updates the remote poll status.
        '------------------------------------------------------------------
        Dim iSampleCount As Integer
        Dim oRP() As RPMonitor.RemotePollStatus = Nothing
        Dim oTimeResponse As Date = Now
        Dim oData As WebPadData = oMasterHost.GetData(sSessionID, sTicket)   'The return don't give polling mode status per device.
        Me.lDataReads += 1

        If Me.lDataReads > 40 Then
            iSampleCount = 40
        Else
            iSampleCount = Me.lDataReads
        End If

        dAvgRespTime += ((Now - oTimeResponse).TotalMilliseconds - (dAvgRespTime)) / iSampleCount
#Region "Returned Data type Validation"
        If oData.Result = "" Then
            'no error
            SyncLock Data
                Data.Enqueue(oData)
            End SyncLock
        Else
            Select Case oData.Result
                Case B_MSG_NO_SESSION
                    'Event ended
                    ErrorCode = WebHostErrors.eSessionEnded
                Case B_MSG_INVALID_PASSWORD
                    ErrorCode = WebHostErrors.eSessionEnded
            End Select
        End If
#End Region
#Region "Switch around the values if 2 seconds have passed"
        If (Now - oTimeRPPush).TotalSeconds > 1.5 AndAlso Me.oRPMonitorHost IsNot Nothing Then
            oTimeRPPush = Now
            Try
                oRP = Me.oRPMonitorHost.GetRemotePollStatus(sSessionID, sTicket)
            Catch ex As Exception
                'Ignore it if failed; will be retried.
            End Try
            If Not oRP Is Nothing Then
                For i As Integer = 0 To oRP.Length - 1
                    If Common.m_oRPInfoCollection.Count > 0 AndAlso Common.m_oRPInfoCollection.ContainsKey(oRP(i).ID) Then
                        Me.oRPInfo = Common.m_oRPInfoCollection(oRP(i).ID)
                        'Process received signal
                        If Me.oRPInfo.ConnectType = RemotePollInfo.ConnectionType.IP AndAlso Me.oRPInfo.Connected Then
                            Continue For
                        End If
                        Me.oRPInfo.ConnectType = RemotePollInfo.ConnectionType.ResponseWare
                        Me.oRPInfo.Time = oRP(i).LastUpdate
                        If (Now - oRP(i).LastUpdate).TotalSeconds > 5.0 Then
                            'set the flag connected to false
                            Me.oRPInfo.ResponseCount = -1
                            Me.oRPInfo.SignalStrength = -1
                            Me.oRPInfo.Connected = False
                        Else
                            'set the flag connected to True
                            Me.oRPInfo = Common.m_oRPInfoCollection(oRP(i).ID)
                            Me.oRPInfo.IP = oRP(i).IPAddress
                            Me.oRPInfo.LocationName = oRP(i).Name
                            If Trim(Me.oRPInfo.LocationName) = "" Then
                                Me.oRPInfo.LocationName = Me.oRPInfo.IP
                            End If
                            Me.oRPInfo.ResponseCount = oRP(i).Responses
                            Me.oRPInfo.SignalStrength = oRP(i).SignalStrength

                            If Me.oRPInfo.SignalStrength = -1 Then
                                Me.oRPInfo.Connected = False
                            Else
                                Me.oRPInfo.Connected = True
                            End If
                        End If
                    Else
                        Dim Delay As TimeSpan = Now - oRP(i).LastUpdate
                        Me.oRPInfo = New RemotePollInfo
                        Me.oRPInfo.ConnectType = RemotePollInfo.ConnectionType.ResponseWare
                        Me.oRPInfo.ID = oRP(i).ID
                        Me.oRPInfo.IP = oRP(i).IPAddress
                        Me.oRPInfo.LocationName = oRP(i).Name
                        If Trim(Me.oRPInfo.LocationName) = "" Then
                            Me.oRPInfo.LocationName = Me.oRPInfo.IP
                        End If
                        Me.oRPInfo.Time = oRP(i).LastUpdate
                        Me.oRPInfo.ResponseCount = oRP(i).Responses
                        Me.oRPInfo.SignalStrength = oRP(i).SignalStrength
                        Common.m_oRPInfoCollection.Add(oRP(i).ID, Me.oRPInfo)
                    End If
                Next
            End If
        End If
#End Region
    End Sub
#Region "Terminal Web Functions"
    Public Sub ResetSession()
        Try
            oAllDevices.Clear()
            oCurrentDevices.Clear()
            Me.oSessionHost.ResetSession(sSessionID, sTicket)
        Catch
        End Try
    End Sub
#End Region
    Public Sub Disconnect()
        If Me.bConnected Then
            Me.bConnected = False
            Do While Me.oThread.IsAlive
                Threading.Thread.Sleep(10)
            Loop
            Try
                Me.oCurrentDevices.Clear()
                Me.oSessionHost.EndSession(Me.sSessionID, Me.sTicket)
                Me.sSessionID = "Not Connected"
                m_oResponseSource.ChannelManager.RaiseEventDevicesChanged()
            Catch
            End Try
        End If
    End Sub
    Private Function GetMD5Hash(ByVal input As String) As String
        '------------------------------------------------------------------
        'This function hashes the input string
        '
        'Parameters:
        '   input as String -- Input of string to be hashed
        '------------------------------------------------------------------
        Static oMD5 As System.Security.Cryptography.MD5
        If oMD5 Is Nothing Then
            oMD5 = System.Security.Cryptography.MD5.Create()
        End If
        Dim md5Data() As Byte = oMD5.ComputeHash(System.Text.Encoding.Default.GetBytes(input))
        Return System.Convert.ToBase64String(md5Data)
    End Function

    Public Function Login(ByVal Username As String, ByVal Password As String, Optional ByVal EventCode As String = Nothing) As String
        '------------------------------------------------------------------
        'This sub validates the user
        '
        'Parameters: Username - (String) The user name
        '            Password - (String) the user's password
        '            EventCode - (String) That the user is modifying
        '               (different from the session id)
        'Modification history:
        '
        ' 12/10/2010  Removed the variable response
        'Remote poll
        ' 06/07/2011  Moved the proxy initial process to before the
        '             Try-Catch block
        '------------------------------------------------------------------
        Try
            BuildProxy(m_oSettings.ProxyInfo)
            If Me.oProxy IsNot Nothing Then
                Me.oMasterHost.Proxy = Me.oProxy
            End If
            'encrypt the password if we are not in FIPS mode
            Dim loginInfo As LoginInfo
            If Not m_oResponseSource.IsFIPSCompliant Then
                Password = GetMD5Hash(Password)
            End If
            If EventCode Is Nothing Then
                loginInfo = oMasterHost.Login(Me.MasterCrypto.Encrypt(Username & "|" & Password))
            Else
                loginInfo = oMasterHost.Login(Me.MasterCrypto.Encrypt(Username & "|" & Password & "|" & EventCode))
            End If
            If loginInfo.Failure Is Nothing OrElse loginInfo.Failure = "" Then 'success
                Me.oLoginInfo = loginInfo
                Me.bLoggedIn = True
                Return "Success"
            Else
                Me.bLoggedIn = False
                Return loginInfo.Failure
            End If
        Catch ex As WebException
            Me.bLoggedIn = False
            Me.StatusCode = ex.Status
            Return "ERROR_COMM"
        Catch ex As Exception
            Me.bLoggedIn = False
            Return "ERROR_COMM"
        End Try
    End Function
    Public Sub Logout()
        '------------------------------------------------------------------
        'This function logs the user out of all resource servers
        '
        'Modification history:
        '
        'Remote poll
        ' 06/07/2011  We log a user out after we have disconnected it
        '             from the web service and have deleted the proxy
        '             data.
        '------------------------------------------------------------------
        Try
            Me.bLoggedIn = False
            If Me.oSessionHost IsNot Nothing Then
                If Me.IsConnected() Then
                    Me.Disconnect()
                End If
                Me.oSessionHost.Logout(Me.oLoginInfo.UserTicket)
            End If
            If Me.oMasterHost IsNot Nothing Then
                Me.oMasterHost.Logout(Me.oLoginInfo.UserTicket)
            End If
            Me.oLoginInfo = New LoginInfo
        Catch
        End Try
    End Sub
    Public ReadOnly Property IsLoggedIn() As Boolean
        '------------------------------------------------------------------
        'This property returns whether the user is logged in.
        '
        'Modification history:
        '
        'Remote poll
        ' 06/07/2011  Added returning of the value Logged in
        ' 06/07/2011  Added the variable bLoggedIn need to be set at
        '             Login and Logout
        '------------------------------------------------------------------
        Get
            Return Me.bLoggedIn
        End Get
    End Property
    Public ReadOnly Property FirstName() As String
        Get
            Return Me.oLoginInfo.FirstName
        End Get
    End Property
    Public ReadOnly Property LastName() As String
        Get
            Return Me.oLoginInfo.LastName
        End Get
    End Property
    Public ReadOnly Property AllowOverages() As Boolean
        Get
            Return Me.oLoginInfo.AllowOverages
        End Get
    End Property
    Public ReadOnly Property LabEnabled() As Boolean
        Get
            Return Me.oLoginInfo.LabEnabled
        End Get
    End Property
    Public Enum WebHostErrors As Integer
        eNone = 0
        eUnstable = 1
        eStartFailed = 2
        eEndFailed = 3
        eSessionEnded = 4
    End Enum
End Class
