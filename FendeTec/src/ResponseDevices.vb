Option Explicit On
Imports Lorvonia
Imports Lorvonia.TTResponseSources
Imports Lorvonia.TTSessionLibrary
Imports System.Xml
Imports System.Management
Imports System.Text

''' <summary>
''' Shared response-handling state for the whole program. It wraps the response source handed to
''' Initialize, checks each incoming device against license capacity and the participant list, and
''' files responses, feedback and user data into m_oSession. It also runs a remote poll server that
''' speaks a delimited text protocol, runs a monitor server, and answers PresenterWare requests.
''' Initialize must run before most members, because several of them use m_oResponseSource without
''' checking it; Terminate tears the state down again.
''' </summary>
Friend Module ResponseDevices

#Region "Response Source"

    ''' <summary>
    ''' Set by Initialize and cleared by Terminate. Because it is WithEvents, the handlers below
    ''' that name it receive events only while it holds an object. PollingAvailable, Capacity,
    ''' LoginInfo, the Send members and the handlers use it unchecked, so they need Initialize to
    ''' have run first.
    ''' </summary>
    Private WithEvents m_oResponseSource As TTResponseSources.TTResponseSource
    ''' <summary>
    ''' Taken from the response source in Initialize so that DevicesChanged can refresh the
    ''' connection form; Terminate sets it to Nothing, which also detaches that handler.
    ''' </summary>
    Private WithEvents m_oChannelManager As TTChannelManager
    ''' <summary>
    ''' Configured in Initialize from the settings: the polling app, the local port, the advertised
    ''' name and whether data is accepted. The PresenterWare handlers near the end of this module
    ''' answer its requests, and Terminate shuts it down.
    ''' </summary>
    Friend WithEvents m_oPresenterware As TTPresenterWare


    Private _bOverWriteUserData As Boolean

    ''' <summary>
    ''' Holds the question EndPolling has just closed, so wagering, scoring, anonymity and the
    ''' participant-list step all act on the same object.
    ''' </summary>
    Private oLastQuestion As TTQuestion
    Private bUseDefaultQuestion As Boolean

#Region "Remote Poll"
#Region "Remote Poll Types"

    ''' <summary>
    ''' The numeric values, not the names, go on the wire: SendPollMode writes CStr of this enum
    ''' into vp2SETMODE, so renumbering a member changes what every remote client receives.
    ''' </summary>
    Private Enum PollingMode
        pmSilent = 0
        pmSingle = 1
        pmMulti = 2
        pmMtoM = 3
        pmText = 4
    End Enum

    ''' <summary>
    ''' Also sent as its number in the last vp2SETMODE field, with the implicit values None 0, Essay
    ''' 1, FIB 2 and Numeric 3; ShortAnswer polls are reported as Essay.
    ''' </summary>
    Private Enum TextPollMode
        [None]
        Essay
        FIB
        Numeric
    End Enum

    ''' <summary>
    ''' Matches the signature of the main form's MakeAnonymous so that BeginAnonymous can marshal
    ''' that call with Invoke.
    ''' </summary>
    Private Delegate Sub MakeAnonymous()

    Private Delegate Function DetectCanFocus() As Boolean

    Private Delegate Sub ToggleCountdown()
    Private Delegate Sub ToggleCountdownMain()

    ''' <summary>
    ''' One raw chunk of text received on a remote poll connection, together with the connection id
    ''' it came from; OnDataIn queues these and tmrProcessRPData_Tick consumes them in arrival
    ''' order.
    ''' </summary>
    Public Structure RPData
        Dim Data As String
        Dim Index As Integer

        Sub New(ByVal Text As String, _
                ByVal ConnectionID As Integer)

            Data = Text
            Index = ConnectionID

        End Sub
    End Structure

    ''' <summary>
    ''' A device ID and socket pair returned by the RPInfoList lookups; Socket is a string, so the
    ''' integer socket from the list is converted to text when a pair is built.
    ''' </summary>
    Public Structure RPInfo
        Dim DeviceID As String
        Dim Socket As String

        Sub New(ByVal DevID As String, _
                ByVal Sckt As String)
            DeviceID = DevID
            Socket = Sckt
        End Sub

    End Structure

    ''' <summary>
    ''' Two parallel lists in which position i of DeviceIDs and position i of Sockets describe the
    ''' same connection. As a Structure its fields start as Nothing, so Initialize must run before
    ''' Add, Contains, Clear or any lookup. Device IDs are stored upper-cased, so lookups by ID
    ''' ignore case.
    ''' </summary>
    Public Structure RPInfoList
        Private DeviceIDs As List(Of String)
        Private Sockets As List(Of Integer)

        Public Sub Add(ByVal DeviceID As String, _
                       ByVal Socket As Integer)

            Dim Index As Integer

            'check for match on device id.
            If DeviceIDs.Contains(UCase(DeviceID)) Then
                Index = DeviceIDs.IndexOf(DeviceID)
                DeviceIDs.RemoveAt(Index)
                Sockets.RemoveAt(Index)
            End If

            'check for match on socket.
            If Sockets.Contains(Socket) Then
                ' A socket that now belongs to a new device loses its old pairing first. Example:
                ' IDs [A, B] with sockets [1, 2], then Add("c", 2). There is no ID match; socket 2
                ' sits at position 1 and is removed, leaving [A]/[1], and the append gives [A,
                ' C]/[1, 2].
                Index = Sockets.IndexOf(Socket)
                DeviceIDs.RemoveAt(Index)
                Sockets.RemoveAt(Index)
            End If

            'add to lists
            DeviceIDs.Add(UCase(DeviceID))
            ' Appending to both lists together keeps their positions aligned; each removal above
            ' also removed the same position from both lists.
            Sockets.Add(Socket)

        End Sub

        ''' <summary>
        ''' Used when a connection closes or errors; a socket that is not in the list leaves both
        ''' lists unchanged.
        ''' </summary>
        Public Sub RemoveBySocket(ByVal Socket As Integer)

            Dim Index As Integer

            'check for match on socket.
            If Sockets.Contains(Socket) Then
                Index = Sockets.IndexOf(Socket)
                DeviceIDs.RemoveAt(Index)
                Sockets.RemoveAt(Index)
            End If


        End Sub


        ''' <summary>
        ''' The Integer overload treats its argument as a socket number, not a list position, and
        ''' reuses the parameter to hold the position it finds. Example: with sockets [4, 9],
        ''' Value(9) returns the pair at position 1. A socket that is not listed yields a default
        ''' RPInfo whose fields are Nothing.
        ''' </summary>
        Default Public ReadOnly Property Value(ByVal Index As Integer) As RPInfo
            Get
                If Sockets.Contains(Index) Then
                    Index = Sockets.IndexOf(Index)
                    Return New RPInfo(DeviceIDs(Index), Sockets(Index))
                Else
                    Return New RPInfo
                End If

            End Get
        End Property

        ''' <summary>
        ''' The String overload finds the device regardless of case. The DeviceID it returns is the
        ''' upper-cased form that was stored, not the caller's spelling.
        ''' </summary>
        Default Public ReadOnly Property Value(ByVal DeviceID As String) As RPInfo
            Get
                Dim Index As Integer

                If DeviceIDs.Contains(UCase(DeviceID)) Then
                    Index = DeviceIDs.IndexOf(UCase(DeviceID))
                    Return New RPInfo(DeviceIDs(Index), Sockets(Index))
                Else
                    Return New RPInfo
                End If

            End Get
        End Property

        ''' <summary>
        ''' Contains mirrors the two lookups: a string argument is checked against the upper-cased
        ''' IDs, and an integer against the sockets.
        ''' </summary>
        Public Function Contains(ByVal DeviceID As String) As Boolean
            Return DeviceIDs.Contains(UCase(DeviceID))
        End Function

        Public Function Contains(ByVal Index As Integer) As Boolean
            Return Sockets.Contains(Index)
        End Function

        ''' <summary>
        ''' Replaces both lists with new empty ones, so calling it again drops every pair;
        ''' InitializeRP does this on each call.
        ''' </summary>
        Public Sub Initialize()
            DeviceIDs = New List(Of String)()
            Sockets = New List(Of Integer)()

        End Sub

        ''' <summary>
        ''' Empties both lists in place, so it needs the lists that Initialize created.
        ''' </summary>
        Public Sub Clear()
            DeviceIDs.Clear()
            Sockets.Clear()
        End Sub
    End Structure

#End Region 'Remote Poll Types
#Region "Remote Poll Devices"

#Region "Remote Poll Storage"

    ''' <summary>
    ''' Created once by InitializeRP and kept for later calls, which may only change its port or
    ''' restart it. While it listens, Dispose sends every connected client a disconnect message and
    ''' shuts it down.
    ''' </summary>
    Public WithEvents m_oRPHost As TTResponseSources.RemotePoll
    ''' <summary>
    ''' A Windows Forms timer, so its Tick handler runs on the thread that pumps this program's
    ''' messages. InitializeRP creates a new one at 100 ms on every call, and StartListeningRP
    ''' starts it.
    ''' </summary>
    Private WithEvents tmrProcessRPData As Windows.Forms.Timer

    ''' <summary>
    ''' First-in, first-out queue between the server's data event and the parsing timer: OnDataIn
    ''' appends at the end and the tick removes from the front.
    ''' </summary>
    Private m_oRPData As New List(Of RPData)
    ''' <summary>
    ''' Socket and device pairs. InitializeRP empties it, a reset clears it, and a disconnect or
    ''' error drops the pair for that socket.
    ''' </summary>
    Private m_oRPs As RPInfoList
    ''' <summary>
    ''' The leftover text of an unterminated command for each connection, indexed directly by
    ''' connection id. OnConnected grows the array so that index is valid, and the tick prepends
    ''' this text to the next chunk from the same connection.
    ''' </summary>
    Private m_sRPBuffer() As String
    ''' <summary>
    ''' The highest connection id seen so far; it only grows. Broadcast loops visit ids 1 up to this
    ''' value and skip any that are no longer connected. When no connection has ever arrived it is
    ''' 0, so those loops run no iterations.
    ''' </summary>
    Public m_iRPConnectionsAllocated As Integer
    ''' <summary>
    ''' Raised by one at each session StartPolling and sent in every vp2QUES message as a running
    ''' poll number.
    ''' </summary>
    Private m_iPollIndex As Integer

#End Region 'Remote Poll Storage
#Region "Remote Poll Setup"

    ''' <summary>
    ''' Sent in clear text as soon as a connection opens, followed by the protocol version and two
    ''' False flags.
    ''' </summary>
    Private Const kVPadAccept As String = "vp2ACCEPT"
    ''' <summary>
    ''' Separates a command from its parameters: "vp2SETMODE_|2_|3_|True_|0" splits into five items,
    ''' with the command first.
    ''' </summary>
    Private Const kVPadParameterDelimiter As String = "_|"
    ''' <summary>
    ''' Ends every command. The tick treats any text after the last terminator as incomplete and
    ''' holds it back until more data arrives.
    ''' </summary>
    Private Const kVPadCommandDelimiter As String = "_]"
    ''' <summary>
    ''' The protocol version announced in the accept message. The parser below handles this
    ''' version's commands for connections the host reports as connected.
    ''' </summary>
    Private Const kVPadProtocolVersion As String = "3"
    ''' <summary>
    ''' Marks a wrapped command: the single parameter after it is the encrypted text that Send
    ''' builds and the tick decrypts.
    ''' </summary>
    Private Const kVPadSecure As String = "vp2SECURE"

    ''' <summary>
    ''' Carries a key of m_oRPInfoCollection; receiving it marks that remote device as disconnected.
    ''' </summary>
    Private Const kVPadGoodbye As String = "vp2GOODBYE"
    Private Const kVPadHello As String = "vp2HELLO"
    Private Const kVPadInfo As String = "vp2INFO"
    ''' <summary>
    ''' A client that sends this with no parameters is flagged as a vLinks connection and receives
    ''' the welcome, the poll mode and the question.
    ''' </summary>
    Private Const kvLinksHello As String = "vp2VLHELLO"
    Private Const kVPadWelcome As String = "vp2WELCOME"

    Private Const kVPadUserInfo As String = "vp2PI"
    Private Const kVPadData As String = "vp2DATA"
    Private Const kVPadCommand As String = "vp2CMD"

    ''' <summary>
    ''' The three vLinks commands are parsed with two parameters each: the device ID, then either
    ''' the response text, the feedback text, or the tab-separated first name, last name and user
    ''' info.
    ''' </summary>
    Private Const kvLinksUserInfo As String = "vp2VLPI"
    Private Const kvLinksData As String = "vp2VLDATA"
    Private Const kvLinksFeedback As String = "vp2VLFEEDBACK"

    Private Const kVPadFlag As String = "vp2FLAG"
    ''' <summary>
    ''' These tags build the question message in SendRPQnA: the question tag, the answers marker and
    ''' text, the slide ID marker and the question GUID, then the flag marker with the type letter,
    ''' the poll index and the box-style flag.
    ''' </summary>
    Private Const kVPadQuestion As String = "vp2QUES"
    Private Const kvLinksQuestionAnswers As String = "vp2VLQNA"
    Private Const kvLinksSlideIDDelimiter As String = "vp2VLQID"
    Private Const kVPadSetMode As String = "vp2SETMODE"

    ''' <summary>
    ''' Key and IV bytes handed to DESEncryption the first time InitializeRP runs. DES uses an
    ''' 8-byte key and 8-byte blocks, which is the length of both arrays.
    ''' </summary>
    Private ReadOnly bKey As Byte() = {0, 0, 0, 0, 0, 0, 0, 0}
    Private ReadOnly bIV As Byte() = {0, 0, 0, 0, 0, 0, 0, 0}
    ''' <summary>
    ''' Created once in InitializeRP and shared by Send, which wraps outgoing commands, and by the
    ''' tick, which unwraps vp2SECURE commands. It is Nothing until InitializeRP runs, so encrypted
    ''' sends need InitializeRP first.
    ''' </summary>
    Private DES As DESEncryption

#End Region 'Remote Poll Setup
#End Region 'Remote Poll Devices
#Region "Remote Poll Monitor Types"

    ''' <summary>
    ''' The monitor server's counterpart of RPData. Index is declared as text, so the connection id
    ''' is stored as its decimal string.
    ''' </summary>
    Public Structure RPMonitorData
        Dim Data As String
        Dim Index As String

        Sub New(ByVal Text As String, _
                ByVal ConnectionID As Integer)

            Data = Text
            Index = ConnectionID

        End Sub
    End Structure

    ''' <summary>
    ''' The pair type returned by the RPMonitorInfoList lookups, with the socket held as text.
    ''' </summary>
    Public Structure RPMonitorInfo
        Dim DeviceID As String
        Dim Socket As String

        Sub New(ByVal DevID As String, _
                ByVal Sckt As String)
            DeviceID = DevID
            Socket = Sckt
        End Sub

    End Structure

    ''' <summary>
    ''' Follows the same rules as RPInfoList: parallel lists, Initialize before any other member,
    ''' upper-cased IDs, and Add dropping any existing pair on the same ID or socket before
    ''' appending.
    ''' </summary>
    Public Structure RPMonitorInfoList
        Private DeviceIDs As List(Of String)
        Private Sockets As List(Of Integer)

        Public Sub Add(ByVal DeviceID As String, _
                       ByVal Socket As Integer)
            Dim Index As Integer

            'check for match on device id.
            If DeviceIDs.Contains(UCase(DeviceID)) Then
                Index = DeviceIDs.IndexOf(DeviceID)
                DeviceIDs.RemoveAt(Index)
                Sockets.RemoveAt(Index)
            End If

            'check for match on socket.
            If Sockets.Contains(Socket) Then
                Index = Sockets.IndexOf(Socket)
                DeviceIDs.RemoveAt(Index)
                Sockets.RemoveAt(Index)
            End If

            'add to lists
            DeviceIDs.Add(UCase(DeviceID))
            Sockets.Add(Socket)
        End Sub

        Public Sub RemoveBySocket(ByVal Socket As Integer)
            Dim Index As Integer

            'check for match on socket.
            If Sockets.Contains(Socket) Then
                Index = Sockets.IndexOf(Socket)
                DeviceIDs.RemoveAt(Index)
                Sockets.RemoveAt(Index)
            End If

        End Sub

        Default Public ReadOnly Property Value(ByVal Index As Integer) As RPMonitorInfo
            Get
                If Sockets.Contains(Index) Then
                    Index = Sockets.IndexOf(Index)
                    Return New RPMonitorInfo(DeviceIDs(Index), Sockets(Index))
                Else
                    Return New RPMonitorInfo
                End If

            End Get
        End Property

        Default Public ReadOnly Property Value(ByVal DeviceID As String) As RPMonitorInfo
            Get
                Dim Index As Integer

                If DeviceIDs.Contains(UCase(DeviceID)) Then
                    Index = DeviceIDs.IndexOf(UCase(DeviceID))
                    Return New RPMonitorInfo(DeviceIDs(Index), Sockets(Index))
                Else
                    Return New RPMonitorInfo
                End If

            End Get
        End Property

        Public Function Contains(ByVal DeviceID As String) As Boolean
            Return DeviceIDs.Contains(UCase(DeviceID))
        End Function

        Public Function Contains(ByVal Index As Integer) As Boolean
            Return Sockets.Contains(Index)
        End Function

        ''' <summary>
        ''' InitializeRPMonitor calls this on each call, so monitor pairs do not survive a
        ''' re-initialization.
        ''' </summary>
        Public Sub Initialize()
            DeviceIDs = New List(Of String)
            Sockets = New List(Of Integer)
        End Sub

        Public Sub Clear()
            DeviceIDs.Clear()
            Sockets.Clear()
        End Sub
    End Structure

#End Region 'Remote Poll Monitor Types
#Region "Remote Poll Monitor Devices"

#Region "Remote Poll Monitor Storage"

    ''' <summary>
    ''' Created once by InitializeRPMonitor and reused. While it listens, Dispose sends every
    ''' connected monitor a disconnect element and shuts it down.
    ''' </summary>
    Public WithEvents m_oRPMonitorHost As TTResponseSources.RemotePollMonitor
    ''' <summary>
    ''' Drains m_oRPMonitorData every 500 ms once StartListeningRPMonitor starts it; each
    ''' InitializeRPMonitor call makes a new instance.
    ''' </summary>
    Private WithEvents tmrProcessRPMonitorData As System.Windows.Forms.Timer
    ''' <summary>
    ''' Created by InitializeRP at 1000 ms and started by StartListeningRP. Each tick marks remote
    ''' devices that have been silent longer than tsDisconnected as disconnected.
    ''' </summary>
    Private WithEvents tmrManageRPInfo As System.Windows.Forms.Timer

    ''' <summary>
    ''' Remote device records keyed by the guid in their vp2INFO XML. vp2INFO adds or refreshes an
    ''' entry; goodbye and tmrManageRPInfo mark it disconnected, with SignalStrength and
    ''' ResponseCount set to -1. Being a SortedList, its Values come out in key order.
    ''' </summary>
    Public m_oRPInfoCollection As New SortedList(Of String, RemotePollInfo)
    Private m_oRPMonitorData As New List(Of RPMonitorData)
    Private m_oRPMonitors As RPMonitorInfoList
    Private m_sRPMonitorBuffer() As String
    ''' <summary>
    ''' The highest monitor connection id seen; it only grows, and it bounds the disconnect loop in
    ''' Dispose.
    ''' </summary>
    Public m_iRPMonitorConnectionsAllocated As Integer

#End Region 'Remote Poll Monitor Storage
#End Region 'Remote Poll Monitor Devices
#End Region 'Remote Poll

    ''' <summary>
    ''' While this is set, every response and piece of feedback goes to this object instead of the
    ''' session and skips device validation. The session StartPolling clears it. Because it is
    ''' WithEvents, assigning it moves the EndPolling and StartPolling handlers to the new object.
    ''' </summary>
    Private WithEvents oPollingObject As SolveTor.TTPollingObject
    Private bCountdownTimerLastState As Boolean
    Private bPresenterCardShowHide As Boolean

    ''' <summary>
    ''' The time of the last presenter card key that was acted on. It starts at Date.MinValue, so
    ''' the first key always passes presenterCardCheckTime.
    ''' </summary>
    Private oPresenterCardLastKeyPress As Date

    ''' <summary>
    ''' EndPolling reads this to trim unused answers from the question, and resets it once a
    ''' question with responses is closed.
    ''' </summary>
    Private m_bOnTheFlyTeamSlide As Boolean
    Private bPollingFromQuestionList As Boolean
    ''' <summary>
    ''' True after EndPolling has saved a question that had responses, and False after it removed
    ''' one that had none; HasFreshData exposes it.
    ''' </summary>
    Private bHasFreshData As Boolean

    ''' <summary>
    ''' Fifteen minutes: tmrManageRPInfo marks a remote device as disconnected when its last vp2INFO
    ''' time is older than this.
    ''' </summary>
    Private tsDisconnected As TimeSpan = New TimeSpan(0, 15, 0)
    Private tsRemove As TimeSpan

#End Region 'Response Source

    ''' <summary>
    ''' Passes on the object through which the response source raises its events; before Initialize
    ''' it does nothing. SetParticipantList and SetPollTest below use the same guard against a
    ''' missing source.
    ''' </summary>
    Public Sub ChangeSyncObject(ByVal oSync As System.ComponentModel.ISynchronizeInvoke)
        If m_oResponseSource IsNot Nothing Then m_oResponseSource.ChangeSyncSource(oSync)
    End Sub

    Public Sub SetParticipantList(ByVal oList As TTParticipantList)
        If m_oResponseSource IsNot Nothing Then m_oResponseSource.ParticipantList = oList
    End Sub

    Public Sub SetPollTest(ByVal bIsPollTest As Boolean)
        If m_oResponseSource IsNot Nothing Then m_oResponseSource.PollTest = bIsPollTest
    End Sub

    ''' <summary>
    ''' False before Initialize; AndAlso keeps the source from being read while it is Nothing.
    ''' </summary>
    Public ReadOnly Property PollTest As Boolean
        Get
            Return m_oResponseSource IsNot Nothing AndAlso m_oResponseSource.PollTest
        End Get
    End Property

    ''' <summary>
    ''' True when simulation is on, or when it is off and the source reports a real response source;
    ''' only simulation off with no source gives False. There is no Nothing check, so Initialize
    ''' must have run.
    ''' </summary>
    Public ReadOnly Property PollingAvailable As Boolean
        Get
            If m_oResponseSource.UseSimulated = False Then
                If m_oResponseSource.HasResponseSource = False Then
                    Return False
                End If
            End If
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Polls for an external polling object. The mode is always SingleResponse with a limit of 1
    ''' and no duplicates, whatever the object's question, and the answers are copied in order. With
    ''' AnswerCount 0 the array is declared with an upper bound of -1, which gives an empty array.
    ''' </summary>
    Public Sub StartPolling(ByVal oPollObject As SolveTor.TTPollingObject)
        Dim ePollMode As TTResponseSources.TTResponseSource.TPPollingMode
        Dim i As Integer

        ePollMode = TTResponseSources.TTResponseSource.TPPollingMode.SingleResponse
        Dim saAnswers(oPollObject.AnswerCount - 1) As String

        For i = 0 To oPollObject.AnswerCount - 1
            saAnswers(i) = oPollObject.Answer(i)
        Next

        m_oResponseSource.StartPolling(ePollMode, oPollObject.Title, saAnswers, oPollObject.BulletStyle, 1, False)

    End Sub

    ''' <summary>
    ''' A module-level polling object counts even when the source has none; otherwise the source's
    ''' own answer decides.
    ''' </summary>
    Public ReadOnly Property HasPollingObject As Boolean
        Get
            If oPollingObject IsNot Nothing Then Return True
            Return m_oResponseSource.HasPollingObject
        End Get
    End Property

    Public Sub SetPollingObject(ByVal oPollObject As SolveTor.TTPollingObject)
        oPollingObject = oPollObject
    End Sub

    ''' <summary>
    ''' Picks the count that results are divided by from the TP divisor setting; any setting other
    ''' than Participants or Responses falls through to Responders. The call goes to
    ''' g_oResponseSource, not to this module's own source.
    ''' </summary>
    Public Sub ShowResults(ByVal oResults As TTResults)
        Select Case g_oSettings.TPResponseDivisor
            Case TTChart.ITTChartSettings.TTResponseDivisor.Participants
                g_oResponseSource.ShowResults(oResults, oResults.Participants)
            Case TTChart.ITTChartSettings.TTResponseDivisor.Responses
                g_oResponseSource.ShowResults(oResults, oResults.Responses)
            Case Else
                g_oResponseSource.ShowResults(oResults, oResults.Responders)
        End Select

    End Sub


    Public Sub SendSessionMessage(ByVal Message As String)
        m_oResponseSource.SendSessionMessage(Message)
    End Sub

    Public Sub SendDeviceMessage(ByVal Destination As String, ByVal Message As String)
        m_oResponseSource.SendDeviceMessage(Destination, Message)
    End Sub

    Public ReadOnly Property ResponseWareHandle As IntPtr
        Get
            Return m_oResponseSource.ResponseWareHandle
        End Get
    End Property

    ''' <summary>
    ''' Shows the source's form and passes on the repository's FIPS flag.
    ''' </summary>
    Public Sub ShowResponseWare()
        m_oResponseSource.ShowResponseWareForm(Lorvonia.Repository.Repository.FIPSEnabled)
    End Sub

    ''' <summary>
    ''' While the dialog is open, m_ofrmPresenterCardPair is set, so PresentationData hands every
    ''' card key press to PairNewPresenterCard instead of running commands. Clearing it afterwards
    ''' sends later presses back to the command path.
    ''' </summary>
    Public Sub ShowPresenterCardPair()
        m_ofrmPresenterCardPair = New PresenterCardPair
        m_ofrmPresenterCardPair.ShowDialog()
        m_ofrmPresenterCardPair.Close()

        m_ofrmPresenterCardPair = Nothing
    End Sub

    ''' <summary>
    ''' Closes the current poll and files its results. When nothing is polling, it only hides the
    ''' grid and returns False. Otherwise the source stops, remote clients get the new mode and a
    ''' close event is logged. A question with responses is then trimmed, wagered, scored, made
    ''' anonymous and added to the participant list when flagged, saved and backed up; a question
    ''' with no responses is removed. Both of those cases return True.
    ''' </summary>
    Public Function EndPolling() As Boolean
        If IsPolling = False Then
            If m_oGrid IsNot Nothing Then m_oGrid.Hide()
            Return False
        End If

        m_oResponseSource.EndPolling()
        ' Runs after the source has stopped, so the mode that SendPollMode reads and broadcasts is
        ' the one the source reports after closing.
        SendPollMode()

        m_oSession.AddEvent("Slide " & CStr(m_iSlideIndex) & " polling closed", Now)
        If m_oSession.CurrentQuestion IsNot Nothing Then
            If m_oSession.CurrentQuestion.ResponseCount > 0 Then
                m_oSession.CurrentQuestion.EndTime = Now

                If m_bOnTheFlyTeamSlide Then
                    ' Removes the answers above the highest one that received a response. It
                    ' counts down so that removals do not shift positions still to be visited.
                    ' Example: with 10 answers at positions 0 to 9 and HighestResponse 3,
                    ' positions 9 down to 4 are removed, leaving 4 answers. The question must be a
                    ' MultiChoiceQuestion, or the CType fails.
                    For i As Integer = m_oSession.CurrentQuestion.AnswerCount - 1 To CType(m_oSession.CurrentQuestion, MultiChoiceQuestion).HighestResponse + 1 Step -1
                        m_oSession.CurrentQuestion.RemoveAnswer(i)
                    Next
                End If
                m_bOnTheFlyTeamSlide = False

                oLastQuestion = m_oSession.CurrentQuestion

                ' A pending wager is applied only once, and only when this was not the wager poll
                ' itself; clearing it keeps a later question from applying it again.
                If Not IsWagerPolling Then
                    If m_oActiveWager IsNot Nothing Then
                        m_oActiveWager.ApplyWager(oLastQuestion)
                        m_oActiveWager = Nothing
                    End If

                End If

                ' Scoring comes first; the anonymity and participant-list steps then work on the
                ' scored question.
                oLastQuestion.Score()
                If oLastQuestion.Anonymous Then
                    oLastQuestion.MakeAnonymous()
                End If

                If oLastQuestion.IncludeinParticipantList Then
                    oLastQuestion.AddToParticipantList()
                End If

                m_oSession.MakeDirty()
                If UseSimulated Then
                    m_oSession.Simulated = True
                End If

                ' The session is saved into its working directory before the recovery backup is
                ' taken; bHasFreshData then tells callers that a saved result exists.
                m_oSession.SaveFile(m_oSession.WorkingDirectory & "TTSession.xml")
                Lorvonia.Repository.Recovery.BackupSessionData(m_oSession)
                bHasFreshData = True
            Else
                ' A question that nobody answered is removed from the session instead of being
                ' saved.
                m_oSession.CurrentQuestion.Remove()
                bHasFreshData = False
            End If
        End If

        ' Reset on every path that closed a poll, so the next poll starts as an ordinary one.
        IsWagerPolling = False
        m_ofrmMain.UpdateStatus()

        Return True
    End Function

    ''' <summary>
    ''' The order matters. The source is stored before ReadSettings, which writes to it, and before
    ''' the channel manager and PresenterWare are taken from it. The accepted-device cache is
    ''' emptied and simulation is turned off. PresenterWare gets its port, name and accept flag from
    ''' the settings, and each remote server is created and forced to listen only when its setting
    ''' is on.
    ''' </summary>
    Public Sub Initialize(ByVal oRS As TTResponseSources.TTResponseSource)
        m_oResponseSource = oRS
        m_oResponseSource.RIDeviceStart()
        ReadSettings()
        m_oChannelManager = m_oResponseSource.ChannelManager
        UseSimulated = False
        oValidDevices.Clear()
        m_oPresenterware = m_oResponseSource.PresenterWare
        m_oPresenterware.PollingApp = TTPresenterWare.ePollingApp.TPADDIN
        m_oPresenterware.LocalPort = g_oSettings.IpadPresenterPort
        m_oPresenterware.BonjourName = g_oSettings.BonjourName
        m_oPresenterware.AcceptData = g_oSettings.EnableiPadPresenter
        If g_oSettings.EnableRemotePoll Then InitializeRP(True)
        If g_oSettings.EnableRemotePollMonitor Then InitializeRPMonitor(True)
    End Sub

    ''' <summary>
    ''' Dispose runs first, while the remote hosts and the source still exist; then simulation is
    ''' switched off and the references are dropped. m_oPresenterware is shut down last and keeps
    ''' its reference.
    ''' </summary>
    Public Sub Terminate()
        Dispose()
        m_oResponseSource.UseSimulated = False
        m_oResponseSource = Nothing
        m_oChannelManager = Nothing
        oValidDevices.Clear()
        m_oPresenterware.Shutdown()
    End Sub

    ''' <summary>
    ''' Emptying the accepted-device cache also resets the count that IsValidDevice compares with
    ''' the license capacity.
    ''' </summary>
    Public Sub ResetSession()
        oValidDevices.Clear()
        m_oResponseSource.RWWReset()
    End Sub

    ''' <summary>
    ''' For each remote server that is listening, a disconnect message goes to every id from 1 to
    ''' the highest allocated that is still connected, and then the server shuts down. Errors while
    ''' sending are swallowed so that Shutdown still runs. The RP info timer is stopped and disposed
    ''' last.
    ''' </summary>
    Public Sub Dispose()
        Dim i As Integer
        Dim j As Integer

        'tell the remote poll clients to disconnect and shut down the server
        If m_oRPHost IsNot Nothing AndAlso m_oRPHost.Listening Then
            Try
                For i = 1 To m_iRPConnectionsAllocated
                    If m_oRPHost.Connected(i) Then
                        ' Plain UTF-8 text with no command terminator and no encryption, unlike
                        ' everything sent through Send.
                        m_oRPHost.Send(i, Encoding.UTF8.GetBytes("VPAD_DISCONNECT"))
                    End If
                Next
            Catch ex As Exception
            End Try
            m_oRPHost.Shutdown(True)
        End If

        'tell the monitors to disconnect and shut down the monitor server
        If m_oRPMonitorHost IsNot Nothing AndAlso m_oRPMonitorHost.Listening Then
            Try
                For j = 1 To m_iRPMonitorConnectionsAllocated
                    If m_oRPMonitorHost.Connected(j) Then
                        ' Monitors get an XML element rather than a protocol command.
                        m_oRPMonitorHost.Send(j, Encoding.UTF8.GetBytes("<disconnect />"))
                    End If
                Next
            Catch ex As Exception
            End Try
            m_oRPMonitorHost.Shutdown(True)
        End If

        Try
            If tmrManageRPInfo IsNot Nothing Then
                tmrManageRPInfo.Stop()
                tmrManageRPInfo.Dispose()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property ChannelManager As TTChannelManager
        Get
            If m_oResponseSource Is Nothing Then Return Nothing
            Return m_oResponseSource.ChannelManager
        End Get
    End Property

    ''' <summary>
    ''' Builds a status line. With simulation on, it is only the simulated text. Otherwise, with
    ''' session ABC and RF receivers on channels 41 and 43, it is the session-ID text, " = ABC", a
    ''' line break, the channels text and " 41 43". With neither a session nor RF receivers, it
    ''' falls back to the IR-only text when IR receivers exist, and to the no-source text otherwise.
    ''' </summary>
    Public ReadOnly Property LoginInfo As String
        Get
            If m_oResponseSource.UseSimulated Then
                Return My.Resources.Main.Simulated
            End If

            Dim sInfo As String = m_oResponseSource.SessionID
            If sInfo <> "" Then
                sInfo = My.Resources.Main.SessionID & " = " & sInfo
            End If

            Dim oReceiver As TPReceiverInfo
            If m_oResponseSource.ChannelManager.RFReceivers.Count > 0 Then
                If sInfo <> "" Then
                    sInfo &= vbCrLf
                End If
                sInfo &= My.Resources.Main.Channels
                For Each oReceiver In m_oResponseSource.ChannelManager.RFReceivers
                    sInfo = sInfo & " " & CStr(oReceiver.Channel)
                Next
            End If

            If sInfo = "" Then
                If m_oResponseSource.ChannelManager.IRReceivers.Count > 0 Then
                    Return My.Resources.Main.IROnly
                End If
                Return My.Resources.Main.NoResponseSource
            End If

            Return sInfo
        End Get
    End Property

    ''' <summary>
    ''' Lists the RF channels separated by ", " and cuts off the last separator. Example: channels
    ''' 41 and 43 build "41, 43, ", and Substring drops the final two characters to give "41, 43".
    ''' With no source or no RF receivers the result is empty, which PresenterCardPair shows as its
    ''' none text.
    ''' </summary>
    Public ReadOnly Property Channels As String
        Get
            Dim sChannels As String = ""
            If m_oResponseSource IsNot Nothing AndAlso m_oResponseSource.ChannelManager.RFReceivers.Count > 0 Then
                Dim i As Integer = 0
                While i < m_oResponseSource.ChannelManager.RFReceivers.Count
                    Dim oReceiver As TPReceiverInfo = m_oResponseSource.ChannelManager.RFReceivers(i)
                    sChannels = sChannels & CStr(oReceiver.Channel) & ", "
                    i += 1
                End While
                sChannels = sChannels.Substring(0, sChannels.Length - 2)
            End If
            Return sChannels
        End Get
    End Property

    Public ReadOnly Property Session As String
        Get
            If m_oResponseSource Is Nothing Then Return ""
            Return m_oResponseSource.SessionID
        End Get
    End Property

    ''' <summary>
    ''' Reads as False and ignores writes while there is no source.
    ''' </summary>
    Public Property UseSimulated As Boolean
        Get
            If m_oResponseSource Is Nothing Then Return False
            Return m_oResponseSource.UseSimulated
        End Get
        Set(ByVal value As Boolean)
            If m_oResponseSource IsNot Nothing Then m_oResponseSource.UseSimulated = value
        End Set
    End Property

    ''' <summary>
    ''' These read-only checks all return False before Initialize instead of failing.
    ''' </summary>
    Public ReadOnly Property UsingIR As Boolean
        Get
            If m_oResponseSource Is Nothing Then Return False
            Return m_oResponseSource.ChannelManager.IRReceivers.Count > 0
        End Get
    End Property

    Public ReadOnly Property IsPolling As Boolean
        Get
            If m_oResponseSource Is Nothing Then Return False
            Return m_oResponseSource.IsPolling
        End Get
    End Property

    Public ReadOnly Property UnlimitedLicense As Boolean
        Get
            If m_oResponseSource Is Nothing Then Return False
            Return m_oResponseSource.Unlimited
        End Get
    End Property

    Public ReadOnly Property PresenterLicense As Boolean
        Get
            If m_oResponseSource Is Nothing Then Return False
            Return m_oResponseSource.LabEnabled
        End Get
    End Property

    ''' <summary>
    ''' There is no Nothing check here, unlike the properties above.
    ''' </summary>
    Public ReadOnly Property Capacity As Integer
        Get
            Return m_oResponseSource.Capacity
        End Get
    End Property

    Public ReadOnly Property HasFreshData As Boolean
        Get
            Return bHasFreshData
        End Get
    End Property

    ''' <summary>
    ''' RW connection requests are accepted or rejected only by the participant-list rule in
    ''' IsValidRWDevice; license capacity is not checked here.
    ''' </summary>
    Private Sub m_oResponseSource_ConnectionRequest(ByVal Source As String, ByVal DeviceID As String, ByVal FirstName As String, ByVal LastName As String, ByVal UserInfo As String, ByVal IsLicensed As Boolean) Handles m_oResponseSource.ConnectionRequest
        If IsValidRWDevice(DeviceID) Then
            m_oResponseSource.RWWAccept(DeviceID)
        Else
            m_oResponseSource.RWWRejct(DeviceID)
        End If
    End Sub

    Private Sub m_oResponseSource_WarningMessage(ByVal Message As String) Handles m_oResponseSource.WarningMessage

    End Sub

    ''' <summary>
    ''' The four receiver and channel codes only add an event to the session, and only when a
    ''' session exists. Any other code shows a message only for the RWHOSTDISCONNECT text and is
    ''' otherwise dropped.
    ''' </summary>
    Private Sub m_oResponseSource_ErrorMessage(ByVal ErrorCode As TTResponseSourceCodes, ByVal Message As String) Handles m_oResponseSource.ErrorMessage
        Select Case ErrorCode
            Case TTResponseSourceCodes.ReceiverAdded
                If m_oSession IsNot Nothing Then m_oSession.AddEvent(Message, Now)
            Case TTResponseSourceCodes.ReceiverInfo
                If m_oSession IsNot Nothing Then m_oSession.AddEvent(Message, Now)
            Case TTResponseSourceCodes.ReceiverRemoved
                If m_oSession IsNot Nothing Then m_oSession.AddEvent(Message, Now)
            Case TTResponseSourceCodes.ChannelChanged
                If m_oSession IsNot Nothing Then m_oSession.AddEvent(Message, Now)
            Case Else
                Select Case Message
                    Case "RWHOSTDISCONNECT"
                        DisplayError(My.Resources.Main.RWWDisconnectMsg, "", MessageBoxButtons.OK, "DraleZa")
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' NewDeviceID prefixes the ID before anything else, so the polling object, the validators and
    ''' the session all see the same form. A polling object takes the feedback without any
    ''' validation. Otherwise the source name picks the validator; remote poll calls pass an empty
    ''' source, so they go through IsValidDevice.
    ''' </summary>
    Public Sub m_oResponseSource_NewFeedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String) Handles m_oResponseSource.NewFeedback
        DeviceID = NewDeviceID(DeviceID)

        'the polling object takes the feedback if one is set
        If oPollingObject IsNot Nothing Then
            oPollingObject.Feedback(Source, DeviceID, Feedback)
            Exit Sub
        End If

        If Source = "ResponseWare" Then
            If Not IsValidRWDevice(DeviceID) Then Exit Sub
        ElseIf Not IsValidDevice(DeviceID) Then
            Exit Sub
        End If

        m_oSession.AddFeedback(DeviceID, Feedback, Now)
    End Sub

    ''' <summary>
    ''' The parameters are ByRef, so the prefixed ID also replaces the caller's variable. Unlike
    ''' feedback, a response is dropped while the source reports the Closed mode, before the polling
    ''' object or validation sees it.
    ''' </summary>
    Public Sub m_oResponseSource_NewResponse(ByRef Source As String, ByRef DeviceID As String, ByRef Response As String) Handles m_oResponseSource.NewResponse
        DeviceID = NewDeviceID(DeviceID)

        If m_oResponseSource.PollingMode = TTResponseSources.TTResponseSource.TPPollingMode.Closed Then Exit Sub

        'the polling object takes the response if one is set
        If oPollingObject IsNot Nothing Then
            oPollingObject.Response(Source, DeviceID, Response)
            ControlModule.NewResponse()
            Exit Sub
        End If

        If Source = "ResponseWare" Then
            If Not IsValidRWDevice(DeviceID) Then Exit Sub
        ElseIf Not IsValidDevice(DeviceID) Then
            Exit Sub
        End If

        ' AddResponse can return Nothing. The count label still refreshes, but the grid is toggled
        ' only for a response that was created.
        Dim oResponse As TTResponse = m_oSession.CurrentQuestion.AddResponse(DeviceID, Response, Now)
        m_ofrmMain.lblResponses.Text = CStr(m_oSession.CurrentQuestion.ResponseCount)
        ControlModule.NewResponse()

        If m_oGrid IsNot Nothing AndAlso oResponse IsNot Nothing Then
            m_oGrid.Toggle(CStr(oResponse.Responder.Participant.Key), oResponse.Response)
        End If
    End Sub

    ''' <summary>
    ''' Finds the device's response in the current question by the ID as raised. When found, the
    ''' response is removed and its grid cell cleared; when not found, nothing changes.
    ''' </summary>
    Private Sub m_oResponseSource_ClearResponse(ByRef DeviceID As String) Handles m_oResponseSource.ClearResponse
        Dim oResponse As TTResponse = m_oSession.CurrentQuestion.Responses(DeviceID)

        If oResponse IsNot Nothing Then
            oResponse.Remove()
            If m_oGrid IsNot Nothing Then
                m_oGrid.Toggle(CStr(oResponse.Responder.Participant.Key), Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts a key only when more than 500 ms have passed since the last accepted one, and moves
    ''' the mark only on acceptance. Example: with presses at 0, 300 and 700 ms, 0 is accepted, 300
    ''' is refused because 300 is not over 500 and leaves the mark unchanged, and 700 is accepted.
    ''' </summary>
    Private Function presenterCardCheckTime() As Boolean
        'ignore key presses that come in faster than half a second
        If Now.Subtract(oPresenterCardLastKeyPress).TotalMilliseconds > 500 Then
            oPresenterCardLastKeyPress = Now
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only the seven listed keys are handled, compared in lower case. While the pairing dialog is
    ''' open, a key from any card pairs that card. Otherwise only keys from the paired device act,
    ''' at most one per half second, with the main form activated before and after the command. Keys
    ''' 2 and 6 go forward, 4 goes back, 7 to 9 run the three programmable actions, and ":" toggles
    ''' blackout.
    ''' </summary>
    Private Sub m_oResponseSource_PresentationData(ByRef Source As String, ByRef DeviceID As String, ByRef PresentationData As String) Handles m_oResponseSource.NewPresentationData
        Dim oKeys As ArrayList
        Dim sPairedDeviceID As String
        Dim sKey As String = PresentationData.ToLower

        sPairedDeviceID = g_oSettings.PresentationCardPairedDeviceId
        oKeys = New ArrayList
        oKeys.AddRange(New String() {"2", "4", "6", "7", "8", "9", ":"})

        If Not oKeys.Contains(sKey) Then Exit Sub

        ' Pairing takes precedence: while the dialog is open, no card key runs a command, not even
        ' one from the paired card.
        If m_ofrmPresenterCardPair IsNot Nothing AndAlso Not m_ofrmPresenterCardPair.IsDisposed Then
            m_ofrmPresenterCardPair.PairNewPresenterCard(DeviceID)
        ElseIf m_ofrmMain IsNot Nothing AndAlso Not m_ofrmMain.IsDisposed AndAlso DeviceID = sPairedDeviceID Then
            ' The time check comes after the device match, so keys from other cards neither act
            ' nor move the half-second mark.
            If Not presenterCardCheckTime() Then Exit Sub

            m_ofrmMain.Activate()
            Select Case sKey
                Case "2"
                    SendPresenterCommand("Forward")
                Case "4"
                    SendPresenterCommand("Back")
                Case "6"
                    SendPresenterCommand("Forward")
                Case "7"
                    DoActionProgButton(g_oSettings.PresentationCardProg1)
                Case "8"
                    DoActionProgButton(g_oSettings.PresentationCardProg2)
                Case "9"
                    DoActionProgButton(g_oSettings.PresentationCardProg3)
                Case ":"
                    SendPresenterCommand("ToggleBlackout")
            End Select
            m_ofrmMain.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Flips the main form between Normal and Minimized; a Maximized form is given its own state
    ''' back and stays as it is. Minimizing also hides the grid, while restoring leaves the grid
    ''' hidden.
    ''' </summary>
    Private Sub PresenterCardShowHide()
        Dim eState As FormWindowState = m_ofrmMain.WindowState

        If eState = FormWindowState.Normal Then
            eState = FormWindowState.Minimized
        ElseIf eState = FormWindowState.Minimized Then
            eState = FormWindowState.Normal
        End If

        m_ofrmMain.WindowState = eState

        If eState = FormWindowState.Minimized AndAlso m_oGrid IsNot Nothing Then
            m_oGrid.Visible = False
        End If
    End Sub

    Private Sub MarkCorrectAnswer()

    End Sub

    ''' <summary>
    ''' UserInfo is passed to IsValidDevice so that a participant found by user ID without an
    ''' assigned device is admitted. A known responder gets the new data added, and an unknown one
    ''' becomes a new responder.
    ''' </summary>
    Public Sub m_oResponseSource_UserData(ByVal Source As String, ByVal DeviceID As String, ByVal FirstName As String, ByVal LastName As String, ByVal UserInfo As String) Handles m_oResponseSource.UserData
        DeviceID = NewDeviceID(DeviceID)

        If Source = "ResponseWare" Then
            If Not IsValidRWDevice(DeviceID) Then Exit Sub
        ElseIf Not IsValidDevice(DeviceID, UserInfo) Then
            Exit Sub
        End If

        If m_oSession.Responder(DeviceID) Is Nothing Then
            m_oSession.AddResponder(DeviceID, FirstName, LastName, UserInfo)
        Else
            m_oSession.Responder(DeviceID).AddUserData(FirstName, LastName, UserInfo)
        End If
    End Sub

    ''' <summary>
    ''' Decides whether a non-RW device may respond, and caches every accepted ID. An ID already
    ''' cached passes at once; otherwise the license check runs, then the participant-list rule.
    ''' Rejected IDs are not cached, so every later attempt is checked again. Example: with capacity
    ''' 2, a cache holding A and B, and a new device C on a limited license without simulation, 2
    ''' &lt;= 2, so C is refused.
    ''' </summary>
    Private Function IsValidDevice(ByVal DeviceID As String, Optional ByVal UserId As String = Nothing) As Boolean
        Dim bValid As Boolean = True

        ' LTrimZeros normalizes the ID before the cache lookup, so the cache and the participant
        ' lookup both use that form.
        DeviceID = LTrimZeros(DeviceID)

        'already accepted
        If oValidDevices.ContainsKey(DeviceID) Then Return True

        ' The number of accepted devices is compared with the license capacity; an unlimited
        ' license or simulation skips this check.
        If Not m_oResponseSource.Unlimited AndAlso Not UseSimulated AndAlso m_oResponseSource.Capacity <= oValidDevices.Count Then
            'license capacity reached
            bValid = False
        ElseIf g_oSettings.EnforceParticipantList AndAlso Not m_oSession.IsAutoList AndAlso Not m_oSession.Anonymous AndAlso m_oSession.ParticipantList.Participants(DeviceID) Is Nothing Then
            ' With an enforced list, a named session that is neither automatic nor anonymous
            ' refuses a device that is not on the list, unless the user ID rule below admits it.
            bValid = False
            'allow a participant found by user id that has no assigned device
            If UserId IsNot Nothing Then
                Dim oParticipant As TTParticipant = m_oSession.ParticipantList.FindParticipantByUserID(UserId)
                If oParticipant IsNot Nothing Then
                    ' Nothing and the empty string both count as no assigned device.
                    If oParticipant.AssignedDeviceID Is Nothing OrElse oParticipant.AssignedDeviceID = "" Then
                        bValid = True
                    End If
                End If
            End If
        End If

        ' The early return above ensures Add never meets a duplicate key.
        If bValid Then oValidDevices.Add(DeviceID, "")

        Return bValid
    End Function

    ''' <summary>
    ''' Applies only the participant-list rule, with no capacity check, no cache and no ID
    ''' normalization. The enforcement flag comes from the source, which ReadSettings copies from
    ''' the settings.
    ''' </summary>
    Private Function IsValidRWDevice(ByVal DeviceID As String) As Boolean
        If m_oResponseSource.EnforceParticipantList AndAlso Not m_oSession.IsAutoList AndAlso Not m_oSession.Anonymous AndAlso m_oSession.ParticipantList.Participants(DeviceID) Is Nothing Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies the settings into the source. User data is accepted when there is no session or the
    ''' session is not anonymous. A session, when present, accepts new devices only when the list is
    ''' not enforced. Runs from Initialize, after the source is stored.
    ''' </summary>
    Private Sub ReadSettings()
        m_oResponseSource.EnforceParticipantList = g_oSettings.EnforceParticipantList
        m_oResponseSource.InvalidResponseNotification = g_oSettings.InvalidResponseNotification
        m_oResponseSource.AcceptUserData = m_oSession Is Nothing OrElse Not m_oSession.Anonymous
        If m_oSession IsNot Nothing Then
            m_oSession.AcceptNewDevices = Not m_oResponseSource.EnforceParticipantList
        End If
    End Sub

    ''' <summary>
    ''' Opens a poll for the session's current question. The poll index rises and the polling object
    ''' is cleared first, so responses go to the session. The question type picks the source mode
    ''' and, for choice types, the answer texts; Leaderboard and unknown types return before
    ''' anything opens, though the index has already risen. After opening, remote clients get the
    ''' question and mode unless this is a poll test, and the grid is cleared and then shown when
    ''' the question asks for one.
    ''' </summary>
    Friend Sub StartPolling()
        m_iPollIndex += 1
        oPollingObject = Nothing
        m_ofrmMain.lblResponses.Text = "0"

        Dim ePollMode As TTResponseSources.TTResponseSource.TPPollingMode
        Dim saAnswers() As String = Nothing

        ' ShortAnswer and Essay both open in Essay mode; Numeric has its own mode and no answer
        ' list.
        Select Case m_oSession.CurrentQuestion.TPQuestionType
            Case eQuestionType.ShortAnswer
                ePollMode = TTResponseSources.TTResponseSource.TPPollingMode.Essay
            Case eQuestionType.Numeric
                ePollMode = TTResponseSources.TTResponseSource.TPPollingMode.Numeric
            Case eQuestionType.SingleResponse
                ePollMode = TTResponseSources.TTResponseSource.TPPollingMode.SingleResponse
                Dim iAnswer As Integer = 0
                ReDim saAnswers(m_oSession.CurrentQuestion.AnswerCount - 1)
                For Each oAnswer As TTAnswer In m_oSession.CurrentQuestion.Answers
                    saAnswers(iAnswer) = oAnswer.Text
                    iAnswer += 1
                Next
            Case eQuestionType.M2M
                ePollMode = TTResponseSources.TTResponseSource.TPPollingMode.MomentToMoment
                ' Moment-to-moment polls always offer the five fixed answers 1 to 5.
                ReDim saAnswers(4)
                saAnswers = New String() {"1", "2", "3", "4", "5"}
            Case eQuestionType.MultiResponse, eQuestionType.PriorityRanking
                ePollMode = TTResponseSources.TTResponseSource.TPPollingMode.MultiResponse
                Dim iAnswer As Integer = 0
                ReDim saAnswers(m_oSession.CurrentQuestion.AnswerCount - 1)
                For Each oAnswer As TTAnswer In m_oSession.CurrentQuestion.Answers
                    saAnswers(iAnswer) = oAnswer.Text
                    iAnswer += 1
                Next
            Case eQuestionType.Essay
                ePollMode = TTResponseSources.TTResponseSource.TPPollingMode.Essay
            Case eQuestionType.Custom
                ' A custom question with a response limit above 1 is multi-response: a limit of 3
                ' gives MultiResponse, and a limit of 1 or 0 gives SingleResponse.
                If m_oSession.CurrentQuestion.ResponseLimit > 1 Then
                    ePollMode = TTResponseSources.TTResponseSource.TPPollingMode.MultiResponse
                Else
                    ePollMode = TTResponseSources.TTResponseSource.TPPollingMode.SingleResponse
                End If
                Dim iAnswer As Integer = 0
                ReDim saAnswers(m_oSession.CurrentQuestion.AnswerCount - 1)
                For Each oAnswer As TTAnswer In m_oSession.CurrentQuestion.Answers
                    saAnswers(iAnswer) = oAnswer.Text
                    iAnswer += 1
                Next
            Case eQuestionType.Leaderboard
                Exit Sub
            Case Else
                Exit Sub
        End Select

        ' StartTime is set only once a mode has been chosen, just before the source opens the
        ' poll.
        m_oSession.CurrentQuestion.StartTime = Now
        m_oResponseSource.StartPolling(ePollMode, m_oSession.CurrentQuestion.Text, saAnswers, m_oSession.CurrentQuestion.BulletStyle, m_oSession.CurrentQuestion.ResponseLimit, m_oSession.CurrentQuestion.AllowDuplicates)

        ' During a poll test, remote clients are not told about the question or the mode.
        If Not m_oResponseSource.PollTest Then
            SendRPQnA()
            SendPollMode()
        End If

        If m_oGrid IsNot Nothing Then m_oGrid.Clear()

        If m_oSession.CurrentQuestion.ResponseGrid <> TTQuestion.eResponseGrid.None Then
            ShowResponseGrid(m_oSession.CurrentQuestion.ResponseGrid)
        End If

        bPollingFromQuestionList = False
    End Sub

    ''' <summary>
    ''' Makes sure a session exists and the response source is usable. Because the flag is Static,
    ''' the wait for device work runs only until it first finishes in this process, and later calls
    ''' skip it. The wait pumps messages and sleeps 100 ms per round until WorkNeedsUpdated is
    ''' False; ReadDevices sets it to True. A simulated session with simulation off, or no real
    ''' source with simulation off, gives a warning and returns False.
    ''' </summary>
    Private Function IsSessionReady() As Boolean
        Static bReady As Boolean = False

        If m_oSession Is Nothing Then
            m_oSession = New TTSession
        End If

        If m_oSession.Simulated Then
            If m_oResponseSource.UseSimulated = False Then
                DisplayWarning(My.Resources.Main.SimulatedWarning, MessageBoxButtons.OK, "DraleZa")
                Return False
            End If
        End If

        While bReady = False
            Application.DoEvents()
            If Not m_oResponseSource.WorkNeedsUpdated Then
                bReady = True
            End If
            System.Threading.Thread.Sleep(100)
        End While

        If m_oResponseSource.UseSimulated = False Then
            If m_oResponseSource.HasResponseSource = False Then
                DisplayWarning(My.Resources.Main.NoResponseSourceWarning, MessageBoxButtons.OK, "DraleZa")
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Network availability as the platform reports it.
    ''' </summary>
    Public ReadOnly Property HasNetworkConnection As Boolean
        Get
            Return My.Computer.Network.IsAvailable()
        End Get
    End Property

    ''' <summary>
    ''' In right-to-left mode, IDs get U+200E, the Unicode left-to-right mark, in front: "123"
    ''' becomes a four-character string that starts with that mark. The prefixed form is what the
    ''' session and the device cache store.
    ''' </summary>
    Private Function NewDeviceID(ByVal sDeviceID As String) As String
        If m_bRightToLeft Then
            Return ChrW(8206) & sDeviceID
        Else
            Return sDeviceID
        End If

    End Function


    ''' <summary>
    ''' Used as a set of accepted device IDs, with empty values. Its count is compared with the
    ''' license capacity, and Initialize, Terminate and ResetSession empty it.
    ''' </summary>
    Private oValidDevices As New Dictionary(Of String, String)

    ''' <summary>
    ''' Raises the flag that IsSessionReady waits on until the source clears it.
    ''' </summary>
    Public Sub ReadDevices()
        m_oResponseSource.WorkNeedsUpdated = True
    End Sub


#Region "Remote Poll"

    ''' <summary>
    ''' Sets up the remote poll server. Every call makes new timers and empties the device list; DES
    ''' is created only once. With Reset and an existing host, the host is shut down and the list
    ''' cleared. A changed port stops a listening server, sets the new port and restarts it;
    ''' otherwise the server starts only when ForceListen is True. Example: a server listening on
    ''' 5000 with the setting now 5001 stops, moves to 5001 and starts again.
    ''' </summary>
    Public Sub InitializeRP(Optional ByVal ForceListen As Boolean = False, Optional ByVal Reset As Boolean = False)
        'Initialize the remote poll objects - server, lists, timers and the secure channel.

        Dim bListenerWasRunning As Boolean = False

        'start with new timers
        tmrProcessRPData = New System.Windows.Forms.Timer
        tmrProcessRPData.Interval = 100
        tmrManageRPInfo = New System.Windows.Forms.Timer
        tmrManageRPInfo.Interval = 1000

        'initialize the device list and the secure channel
        m_oRPs.Initialize()
        If DES Is Nothing Then DES = New DESEncryption(bKey, bIV)

        'If reset, shutdown the server and clear the list
        If Reset AndAlso m_oRPHost IsNot Nothing Then
            m_oRPHost.Shutdown(False)
            m_oRPs.Clear()
        End If

        'create the RP object if it isn't already created
        If m_oRPHost Is Nothing Then
            m_oRPHost = New Lorvonia.TTResponseSources.RemotePoll
            ' The backlog of 100 pending connections, keep-alive and no linger are applied only
            ' when the host is first created.
            m_oRPHost.ConnectionBacklog = 100
            m_oRPHost.KeepAlive = True
            m_oRPHost.Linger = False
        End If

        'check for a changed port and set the property accordingly
        If m_oRPHost.LocalPort <> g_oSettings.RemotePollPort Then
            'shutdown the server if it is running.
            If m_oRPHost.Listening = True Then
                m_oRPHost.Listening = False
                bListenerWasRunning = True
            End If

            m_oRPHost.LocalPort = g_oSettings.RemotePollPort
        End If

        'start listening if it was listening when this sub was called.
        If bListenerWasRunning Or ForceListen Then StartListeningRP()

    End Sub

    ''' <summary>
    ''' Does nothing when already listening. Both timers start before the listener, so if listening
    ''' fails, the error message appears while the timers keep running.
    ''' </summary>
    Public Sub StartListeningRP()
        If m_oRPHost.Listening = True Then Exit Sub

        Try
            tmrManageRPInfo.Start()
            tmrProcessRPData.Start()
            m_oRPHost.Listening = True

        Catch ex As Exception
            TPMessageBox(My.Resources.Main.Setup_ErrVPServerConnect, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Parses all queued remote poll data. Each chunk from a connected client is joined to that
    ''' client's held-back text and split on "_]" into commands. Each complete command is split on
    ''' "_|" and dispatched by its number of parameters, with vp2SECURE commands decrypted first.
    ''' Chunks from a connection no longer reported as connected take the second branch, which acts
    ''' only on goodbye. Because of the outer Try, an exception ends this tick, and the remaining
    ''' chunks wait for the next one.
    ''' </summary>
    Private Sub tmrProcessRPData_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrProcessRPData.Tick
        Dim sSend As String
        Dim iLoop As Integer
        Dim oRPInfo As RemotePollInfo


        Dim ePollMode As PollingMode = PollingMode.pmSilent
        Dim saCheckResponse() As String
        Dim saData() As String
        Dim iMode As Integer
        Dim saUserInfo() As String
        Dim oRP As RPData
        Dim sDeviceID As String

        ' An empty queue returns before the Try.
        If m_oRPData.Count = 0 Then Exit Sub

        Try 'process all sockets. 
            'main thread setup and settings checks.
            While m_oRPData.Count > 0

                ' The item is removed before it is processed, so a chunk whose processing throws
                ' is not retried.
                oRP = m_oRPData.Item(0)
                m_oRPData.RemoveAt(0)

                ' Data from connections the host still reports as connected gets the full command
                ' set; the other branch handles only goodbye.
                If m_oRPHost.Connected(oRP.Index) Then
                    '////// vPad, version 3 (current standard)
                    sSend = ""
                    iLoop = oRP.Index

                    'grab and release the buffer
                    If Not m_sRPBuffer(iLoop) = "" Then
                        sSend = m_sRPBuffer(iLoop)
                        m_sRPBuffer(iLoop) = ""
                    End If

                    'add the new data
                    Try
                        sSend &= oRP.Data
                    Catch ex As Exception

                    End Try


                    'update PollingMode for remote poll polling mode.
                    Try
                        Select Case m_oResponseSource.PollingMode
                            Case TTResponseSources.TTResponseSource.TPPollingMode.Closed
                                'do not process data.
                            Case TTResponseSources.TTResponseSource.TPPollingMode.Essay
                                ePollMode = PollingMode.pmText
                            Case TTResponseSources.TTResponseSource.TPPollingMode.FIB
                                ePollMode = PollingMode.pmText
                            Case TTResponseSources.TTResponseSource.TPPollingMode.MomentToMoment
                                ePollMode = PollingMode.pmMtoM
                            Case TTResponseSources.TTResponseSource.TPPollingMode.MultiResponse
                                ePollMode = PollingMode.pmMulti
                            Case TTResponseSources.TTResponseSource.TPPollingMode.Numeric
                                ePollMode = PollingMode.pmText
                            Case TTResponseSources.TTResponseSource.TPPollingMode.ShortAnswer
                                ePollMode = PollingMode.pmText
                            Case TTResponseSources.TTResponseSource.TPPollingMode.SingleResponse
                                ePollMode = PollingMode.pmSingle
                            Case Else

                        End Select
                    Catch ex As Exception

                    End Try


                    'Split the data input into individual commands
                    If Len(sSend) > 1 Then
                        ' A fully terminated text splits with an empty last element: "A_]B_]"
                        ' gives A, B and "". An unterminated text leaves its partial command in
                        ' the last element, which is moved to the buffer and blanked. Either way,
                        ' the loop stops one short of the last element. The Len check above
                        ' guarantees the two characters that the terminator test needs.
                        saCheckResponse = Split(sSend, kVPadCommandDelimiter)

                        'Check for and resolve an incomplete command (missing)
                        If Not (sSend.Substring(sSend.Length - 2) = kVPadCommandDelimiter) Then
                            'Save the partial command to the receive buffer
                            m_sRPBuffer(iLoop) = saCheckResponse(UBound(saCheckResponse))

                            'Delete the partial command from the list so it is not processed
                            saCheckResponse(UBound(saCheckResponse)) = ""
                        End If

                        'Process each command separately
                        For iMode = LBound(saCheckResponse) To UBound(saCheckResponse) - 1
                            'Divide a command into its Data Items (command + parameters)
                            'All commands are _| delimited.  Giving {command, param1, param2, param3, etc.}
                            saData = Split(saCheckResponse(iMode), kVPadParameterDelimiter)

                            'check if the first "cmd" is secure
                            If saData(0) = kVPadSecure Then
                                'decrypt data
                                saData = Split(DES.Decrypt(saData(1)), kVPadCommandDelimiter)
                                ' Send wraps a command as "vp2SECURE_|" + Encrypt(ticks + "_]" +
                                ' command) + "_]", and the command itself ends with "_]". The
                                ' decrypted text therefore splits into ticks, command and an empty
                                ' tail, and element 1 is the command, which is then split into its
                                ' parameters like a plain one. The ticks are skipped and not
                                ' checked.
                                saData = Split(saData(1), kVPadParameterDelimiter)
                            End If

                            'attach device id to data.
                            Try
                                'remove leading zero's, force case match
                                sDeviceID = LTrimZeros(saData(1).ToUpper)
                            Catch ex As Exception
                                ' A command with no parameter has no element 1, so the read above
                                ' throws and the device ID becomes the unknown text. Otherwise the
                                ' ID is upper-cased and passed through LTrimZeros.
                                sDeviceID = My.Resources.Main.Unknown
                            End Try

                            ' UBound is the number of parameters: 0 for a bare command, 1 for one
                            ' parameter, and so on. Example: "vp2VLDATA_|12_|B" has UBound 2 and
                            ' is filed as response "B" from device 12 after LTrimZeros. A command
                            ' whose name does not match its parameter count is ignored.
                            Select Case UBound(saData)
                                Case 2
                                    'LinqID_|Data|Data2
                                    Select Case Trim(saData(0))
                                        Case kvLinksData
                                            'vp2VLDATA cmd with response data
                                            m_oResponseSource_NewResponse("", sDeviceID, Trim(saData(2)))

                                        Case kvLinksFeedback
                                            'vp2VLFEEDBACK cmd with feedback information
                                            m_oResponseSource_NewFeedback("", sDeviceID, Trim(saData(2)))

                                        Case kvLinksUserInfo
                                            'vp2VLPI with user data
                                            saUserInfo = Split(saData(2), vbTab)
                                            ' The user info must hold at least three tab-separated
                                            ' fields; fewer throws, and the outer Try then ends
                                            ' this tick.
                                            m_oResponseSource_UserData("", sDeviceID, saUserInfo(0), saUserInfo(1), saUserInfo(2))
                                    End Select

                                Case 1
                                    'cmd needs a value.  Otherwise would be a Case 0
                                    'LinqID_|Data|Data2
                                    Select Case Trim(saData(0))
                                        ' The parameter is the guid key of m_oRPInfoCollection,
                                        ' not a device ID; an unknown key is ignored.
                                        Case kVPadGoodbye
                                            'Close connection with response app
                                            sSend = saData(1)

                                            'mark the device as disconnected.
                                            If m_oRPInfoCollection.ContainsKey(sSend) Then
                                                oRPInfo = m_oRPInfoCollection.Item(sSend)
                                                oRPInfo.Connected = False
                                                oRPInfo.SignalStrength = -1
                                                oRPInfo.ResponseCount = -1
                                            End If

                                        Case kVPadInfo
                                            'cmd sending the device info xml
                                            'LinqID_|vp2INFO_|Data|Data2...

                                            Dim xDoc As New XmlDocument
                                            ' The XML root must have guid, name, responsecount and
                                            ' strength children, plus ip for a new device. A
                                            ' missing node throws and is caught here, so no entry
                                            ' is added, though an existing entry may already have
                                            ' been partly updated by then.
                                            Try
                                                'load the data.
                                                xDoc.LoadXml(saData(1))

                                                'get the guid from the xml Doc to find the proper RP in existing list.
                                                sSend = xDoc.DocumentElement.SelectSingleNode("guid").InnerText

                                                'no guid, not a real remote master app.
                                                If sSend = "" Then Exit Select

                                                'if guid is in collection, replace data with new data.
                                                If m_oRPInfoCollection.Count > 0 AndAlso m_oRPInfoCollection.ContainsKey(sSend) Then
                                                    ' An existing device keeps its stored IP, and a
                                                    ' blank name falls back to that IP. Val reads the
                                                    ' leading number of the text, so "12abc" gives 12
                                                    ' and "abc" gives 0.
                                                    oRPInfo = m_oRPInfoCollection.Item(sSend)

                                                    'update connection type and time.
                                                    oRPInfo.ConnectType = RemotePollInfo.ConnectionType.IP
                                                    oRPInfo.Time = Now

                                                    'get the new location name, SignalStrength and ResponseCount
                                                    oRPInfo.LocationName = xDoc.DocumentElement.SelectSingleNode("name").InnerText


                                                    If oRPInfo.LocationName = "" Then oRPInfo.LocationName = oRPInfo.IP

                                                    oRPInfo.ResponseCount = Val( _
                                                        xDoc.DocumentElement.SelectSingleNode("responsecount").InnerText)

                                                    oRPInfo.SignalStrength = Val( _
                                                        xDoc.DocumentElement.SelectSingleNode("strength").InnerText)

                                                    oRPInfo.Connected = True

                                                Else
                                                    'create new remote poll info item.
                                                    oRPInfo = New RemotePollInfo()
                                                    ' A guid not yet known gets a new record with its IP
                                                    ' from the XML. Add cannot meet a duplicate key,
                                                    ' because the ContainsKey check above sent known
                                                    ' guids to the update branch.
                                                    oRPInfo.ConnectType = RemotePollInfo.ConnectionType.IP

                                                    'add data to RemotePollInfo
                                                    '   ID = Xml Id
                                                    '   IP = to device ip
                                                    '   Location Name from xml
                                                    oRPInfo.ID = sSend
                                                    oRPInfo.IP = xDoc.DocumentElement.SelectSingleNode("ip").InnerText

                                                    'get the new location name, SignalStrength and ResponseCount
                                                    oRPInfo.LocationName = xDoc.DocumentElement.SelectSingleNode("name").InnerText
                                                    If oRPInfo.LocationName = "" Then oRPInfo.LocationName = oRPInfo.IP

                                                    oRPInfo.ResponseCount = Val( _
                                                        xDoc.DocumentElement.SelectSingleNode("responsecount").InnerText)

                                                    oRPInfo.SignalStrength = Val( _
                                                        xDoc.DocumentElement.SelectSingleNode("strength").InnerText)

                                                    'update time and connected status
                                                    oRPInfo.Time = Now
                                                    oRPInfo.Connected = True

                                                    'add to the collection
                                                    m_oRPInfoCollection.Add(oRPInfo.ID, oRPInfo)
                                                End If
                                            Catch ex As Exception
                                                'bad xml or missing node.
                                            Finally
                                                xDoc = Nothing
                                            End Try
                                    End Select

                                Case 3
                                    'LinqID_|Data|Data2
                                    Select Case Trim(saData(0))
                                        Case kVPadUserInfo
                                            'cmd sending new data.
                                            'LinqID_|vp2PI_|firstname_|lastname_|userinfo (up to 1024 bytes - UTF8) 
                                            Dim saNewUserInfo(2) As String
                                            saNewUserInfo(0) = sDeviceID
                                            saNewUserInfo(1) = saData(2)
                                            saNewUserInfo(2) = saData(3)

                                            ' A vp2PI command with three parameters is answered
                                            ' with the current poll mode, sent to that connection
                                            ' only.
                                            SendPollMode(iLoop)
                                    End Select

                                Case 0
                                    'cmd with no value needed.
                                    'LinqID_|Data|Data2
                                    Select Case Trim(saData(0))
                                        ' Marks the connection as vLinks and sends the welcome,
                                        ' encrypted through Send. Unless a poll test is running,
                                        ' the current mode and question then go to this connection
                                        ' alone.
                                        Case kvLinksHello
                                            'cmd + no data. HELLO_]
                                            'Response app Hello command
                                            m_oRPHost.SetAsvLinksConnection(iLoop)
                                            Send(iLoop, kVPadWelcome & kVPadCommandDelimiter)  'send Id with welcome. (VL Add)

                                            If m_oResponseSource.PollTest = False Then
                                                'Send general mode command & QnA
                                                SendPollMode(iLoop)
                                                SendRPQnA(iLoop)
                                            End If

                                        ' A keep-alive: it is accepted and gets no reply.
                                        Case "vp2PING"
                                            'command to alert the receiving app that the connection is stable.

                                    End Select

                            End Select
                        Next

                    End If

                Else
                    '////// Legacy VPAD (no secure)
                    sSend = ""
                    ' Uses the same buffering and splitting as the branch above, but secure
                    ' commands are not unwrapped and no device ID is read.
                    iLoop = oRP.Index

                    'grab and release the buffer
                    If Not m_sRPBuffer(iLoop) = "" Then
                        sSend = m_sRPBuffer(iLoop)
                        m_sRPBuffer(iLoop) = ""
                    End If

                    'add the new data
                    Try
                        sSend &= oRP.Data
                    Catch ex As Exception

                    End Try


                    'Split the data input into individual commands
                    If Len(sSend) > 1 Then
                        saCheckResponse = Split(sSend, kVPadCommandDelimiter)

                        'Check for and resolve an incomplete command (missing)
                        If Not (sSend.Substring(sSend.Length - 2) = kVPadCommandDelimiter) Then
                            'Save the partial command to the receive buffer
                            m_sRPBuffer(iLoop) = saCheckResponse(UBound(saCheckResponse))

                            'Delete the partial command from the list so it is not processed
                            saCheckResponse(UBound(saCheckResponse)) = ""
                        End If

                        'Process each command separately
                        For iMode = LBound(saCheckResponse) To UBound(saCheckResponse) - 1
                            'Divide a command into its Data Items (command + parameters)
                            'All commands are _| delimited.  Giving {command, param1, param2, param3, etc.}
                            saData = Split(saCheckResponse(iMode), kVPadParameterDelimiter)

                            ' Only a one-parameter goodbye acts here; bare commands and
                            ' two-parameter commands are dropped.
                            Select Case UBound(saData)
                                Case 2

                                Case 1
                                    'cmd needs a value.  Otherwise would be a Case 0
                                    'LinqID_|Data|Data2
                                    Select Case Trim(saData(0))
                                        Case kVPadGoodbye
                                            'Close connection with response app
                                            sSend = saData(1)

                                            'mark the device as disconnected.
                                            If m_oRPInfoCollection.ContainsKey(sSend) Then
                                                oRPInfo = m_oRPInfoCollection.Item(sSend)
                                                oRPInfo.Connected = False
                                                oRPInfo.SignalStrength = -1
                                                oRPInfo.ResponseCount = -1
                                            End If
                                    End Select


                                Case 0

                            End Select
                        Next

                    End If
                End If

            End While

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Grows the buffer array so that every id up to the highest seen is a valid index; ReDim
    ''' Preserve keeps any partial commands already held. Example: ids 1 and 2 give indices 0 to 2.
    ''' Id 5 then raises the count to 5 and the array to indices 0 to 5, while a later id 3 changes
    ''' neither. The accept message "vp2ACCEPT_|3_|False_|False_]" goes out unencrypted.
    ''' </summary>
    Private Sub m_oRPHost_OnConnected(ByVal e As TTResponseSources.RemotePoll.ConnectedEventArgs) Handles m_oRPHost.OnConnected

        If e.connectionId > m_iRPConnectionsAllocated Then m_iRPConnectionsAllocated = e.connectionId
        ReDim Preserve m_sRPBuffer(m_iRPConnectionsAllocated)
        Dim sSend As String = kVPadAccept & kVPadParameterDelimiter & kVPadProtocolVersion & kVPadParameterDelimiter & CStr(False) & kVPadParameterDelimiter & CStr(False) & kVPadCommandDelimiter
        Send(e.connectionId, sSend, True)

    End Sub

    Private Sub m_oRPHost_OnConnectionRequest(ByVal e As TTResponseSources.RemotePoll.ConnectionRequestEventArgs) Handles m_oRPHost.OnConnectionRequest

    End Sub

    ''' <summary>
    ''' Only queues the text with its connection id; parsing waits for the next tick of
    ''' tmrProcessRPData.
    ''' </summary>
    Private Sub m_oRPHost_OnDataIn(ByVal e As TTResponseSources.RemotePoll.DataInEventArgs) Handles m_oRPHost.OnDataIn
        'need to add data to list of major command strings
        'begin processing command
        m_oRPData.Add(New RPData(e.text, e.connectionId))
    End Sub

    ''' <summary>
    ''' Drops the device pair for that socket; disconnect and error are handled the same way.
    ''' </summary>
    Private Sub m_oRPHost_OnDisconnected(ByVal e As TTResponseSources.RemotePoll.DisconnectedEventArgs) Handles m_oRPHost.OnDisconnected
        m_oRPs.RemoveBySocket(e.connectionId)
    End Sub

    Private Sub m_oRPHost_OnError(ByVal e As TTResponseSources.RemotePoll.ErrorEventArgs) Handles m_oRPHost.OnError
        m_oRPs.RemoveBySocket(e.connectionId)
    End Sub

    Private Sub m_oRPHost_OnReadyToSend(ByVal e As TTResponseSources.RemotePoll.ReadyToSendEventArgs) Handles m_oRPHost.OnReadyToSend

    End Sub

    ''' <summary>
    ''' Without ForceOpen the command is wrapped: "vp2WELCOME_]" becomes "vp2SECURE_|" +
    ''' Encrypt(ticks + "_]vp2WELCOME_]") + "_]". If encryption raises a CryptographicException, the
    ''' command is not sent at all. CID -1 sends to every connected id from 1 to the host's
    ''' ConnectionCount; any other value sends to that one connection. Text goes out as UTF-8.
    ''' </summary>
    Private Sub Send(ByVal CID As Integer, ByVal Data As String, Optional ByVal ForceOpen As Boolean = False)
        'send data, if forceopen is true or false is determined by the caller. bForce implies command is open.
        'mostly used to contain open data used after the version exchange in the Accept command. Other commands
        'should be in secure mode after protocol version exchange.
        Dim iLoop As Integer

        If ForceOpen = False Then
            Try
                Data = kVPadSecure & kVPadParameterDelimiter & _
                                        DES.Encrypt(Date.Now.Ticks.ToString & _
                                        kVPadCommandDelimiter & Data) & kVPadCommandDelimiter
            Catch ex As Security.Cryptography.CryptographicException
                ' DES refuses the key (a known weak key): the secure command is not sent.
                Exit Sub
            End Try
        End If

        'check for "all clients".  Then start with the first connected socket and send the data to every connected socket.
        If CID = -1 Then
            For iLoop = 1 To m_oRPHost.ConnectionCount
                If m_oRPHost.Connected(iLoop) Then
                    m_oRPHost.Send(iLoop, Encoding.UTF8.GetBytes(Data))
                End If
            Next
        Else
            m_oRPHost.Send(CID, Encoding.UTF8.GetBytes(Data))
        End If
    End Sub

    ''' <summary>
    ''' Sends the question as one message:
    ''' "vp2QUES_|vp2VLQNA_|text_|vp2VLQID_|guid_|vp2FLAG_|type_|index_|box_]". Nothing is sent
    ''' without a session and a current question. CID -1 goes to every allocated id that is
    ''' connected, each copy through Send, so each copy is encrypted separately.
    ''' </summary>
    Private Sub SendRPQnA(Optional ByVal CID As Integer = -1)
        'sends the current questions and answers to the Locations.

        Dim sQuestion, sAnswers, sPollType As String
        Dim i As Integer
        Dim bBoxStyle As Boolean

        sPollType = Nothing
        sAnswers = Nothing
        bBoxStyle = False

        'check for online session and valid question
        'if true; take question text and add all answer text to it. 
        'NOTE: Assumption that CurrentQuestion Type will always be multiple choice!!
        If Not m_oSession Is Nothing AndAlso Not m_oSession.CurrentQuestion Is Nothing Then
            sQuestion = m_oSession.CurrentQuestion.Text
            ' The question's own line breaks become spaces, and each answer is appended on its own
            ' CRLF line. Example: "Pick one" with Red and Blue gives "Pick one" CRLF "Red" CRLF
            ' "Blue". Short-answer questions send the question alone.
            sAnswers = Replace(sQuestion, ControlChars.CrLf, " ")
            If Not m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.ShortAnswer Then           ' no answers for text
                If m_oSession.CurrentQuestion.AnswerCount > 0 Then      'has answers and not text
                    For i = 0 To m_oSession.CurrentQuestion.AnswerCount - 1
                        sAnswers &= ControlChars.CrLf & m_oSession.CurrentQuestion.Answers(i).Text
                    Next
                End If
            End If

            ' The type letter is E for essay, F for short answer, M for moment-to-moment, Z for
            ' multi-response, N for numeric, and Q for single response and unknown. Other types
            ' leave it Nothing, which is joined into the message as empty text.
            Select Case m_oSession.CurrentQuestion.TPQuestionType
                Case eQuestionType.Essay
                    sPollType = "E"
                Case eQuestionType.ShortAnswer
                    sPollType = "F"
                Case eQuestionType.M2M
                    sPollType = "M"
                Case eQuestionType.MultiResponse
                    sPollType = "Z"
                Case eQuestionType.Numeric
                    sPollType = "N"
                Case eQuestionType.SingleResponse
                    sPollType = "Q"
                Case eQuestionType.Unknown
                    sPollType = "Q"
            End Select

            If m_oSession.CurrentQuestion.BulletStyle = _
                TTSessionLibrary.eBulletStyle.Checkbox Then bBoxStyle = True

            If CID = -1 Then
                For i = 1 To m_iRPConnectionsAllocated
                    If m_oRPHost.Connected(i) Then Send(i, kVPadQuestion & kVPadParameterDelimiter & kvLinksQuestionAnswers & kVPadParameterDelimiter & sAnswers & kVPadParameterDelimiter & kvLinksSlideIDDelimiter & kVPadParameterDelimiter & m_oSession.CurrentQuestion.GUID.ToString & kVPadParameterDelimiter & kVPadFlag & kVPadParameterDelimiter & sPollType & kVPadParameterDelimiter & CStr(m_iPollIndex) & kVPadParameterDelimiter & CStr(bBoxStyle) & kVPadCommandDelimiter)       '//set their mode
                Next
            Else
                Send(CID, kVPadQuestion & kVPadParameterDelimiter & kvLinksQuestionAnswers & kVPadParameterDelimiter & sAnswers & kVPadParameterDelimiter & kvLinksSlideIDDelimiter & kVPadParameterDelimiter & m_oSession.CurrentQuestion.GUID.ToString & kVPadParameterDelimiter & kVPadFlag & kVPadParameterDelimiter & sPollType & kVPadParameterDelimiter & CStr(m_iPollIndex) & kVPadParameterDelimiter & CStr(bBoxStyle) & kVPadCommandDelimiter)       '//set their mode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tells remote clients the answering mode as "vp2SETMODE_|mode_|max_|box_|text_]", before Send
    ''' wraps it. Example: a multi-response poll with a limit of 3 and check boxes sends
    ''' "vp2SETMODE_|2_|3_|True_|0_]". Every mode other than multi sends 0 as the maximum, and the
    ''' Closed mode sends silent mode 0 and text mode 0. When no connection was ever allocated, the
    ''' broadcast loop runs no iterations, so EndPolling can call this even when no remote server
    ''' was made.
    ''' </summary>
    Public Sub SendPollMode(Optional ByVal CID As Integer = -1)
        Dim i As Integer
        Dim ePollMode As PollingMode
        Dim eTextPollQuestion As TextPollMode = TextPollMode.None
        Dim bBoxStyle As Boolean
        Dim iMultiSelectMax As Integer

        ' Any source mode not named below keeps the silent mode.
        ePollMode = PollingMode.pmSilent    'changed from single. This is a code chnage based on observered action of never setting mode to single.
        bBoxStyle = False
        iMultiSelectMax = 0

        'calculates the polling mode for the question type. Allows a better use of the answer apps (not simple Multi/Single/Tx/Silent mode)
        Select Case m_oResponseSource.PollingMode
            Case TTResponseSources.TTResponseSource.TPPollingMode.Closed
                eTextPollQuestion = TextPollMode.None
            Case TTResponseSources.TTResponseSource.TPPollingMode.Essay
                eTextPollQuestion = TextPollMode.Essay
                ePollMode = PollingMode.pmText
            Case TTResponseSources.TTResponseSource.TPPollingMode.FIB
                eTextPollQuestion = TextPollMode.FIB
                ePollMode = PollingMode.pmText
            Case TTResponseSources.TTResponseSource.TPPollingMode.MomentToMoment
                eTextPollQuestion = TextPollMode.None
                ePollMode = PollingMode.pmMtoM
            Case TTResponseSources.TTResponseSource.TPPollingMode.MultiResponse
                eTextPollQuestion = TextPollMode.None
                ePollMode = PollingMode.pmMulti
            Case TTResponseSources.TTResponseSource.TPPollingMode.Numeric
                eTextPollQuestion = TextPollMode.Numeric
                ePollMode = PollingMode.pmText
            Case TTResponseSources.TTResponseSource.TPPollingMode.ShortAnswer
                eTextPollQuestion = TextPollMode.Essay
                ePollMode = PollingMode.pmText
            Case TTResponseSources.TTResponseSource.TPPollingMode.SingleResponse
                eTextPollQuestion = TextPollMode.None
                ePollMode = PollingMode.pmSingle
            'no default, if missed, will be pmsilent mode. See initialization of ePollMode at top of sub.
        End Select

        'check for valid currentq & get data if available.
        If Not m_oSession Is Nothing AndAlso Not m_oSession.CurrentQuestion Is Nothing Then
            ' The box flag and the response limit come from the current question when there is
            ' one; otherwise they stay False and 0.
            If m_oSession.CurrentQuestion.BulletStyle = TTSessionLibrary.eBulletStyle.Checkbox Then bBoxStyle = True
            iMultiSelectMax = m_oSession.CurrentQuestion.ResponseLimit
        End If


        If CID = -1 Then
            For i = 1 To m_iRPConnectionsAllocated
                If m_oRPHost.Connected(i) Then
                    'check for multi as special circumstance that requires passing max number of allowed answers.
                    If Not ePollMode = PollingMode.pmMulti Then
                        Send(i, kVPadSetMode & kVPadParameterDelimiter & CStr(ePollMode) & kVPadParameterDelimiter & CStr(0) & kVPadParameterDelimiter & CStr(bBoxStyle) & kVPadParameterDelimiter & CStr(eTextPollQuestion) & kVPadCommandDelimiter)       '//set their mode
                    Else
                        Send(i, kVPadSetMode & kVPadParameterDelimiter & CStr(ePollMode) & kVPadParameterDelimiter & iMultiSelectMax.ToString & kVPadParameterDelimiter & CStr(bBoxStyle) & kVPadParameterDelimiter & CStr(eTextPollQuestion) & kVPadCommandDelimiter)       '//set their mode
                    End If
                End If
            Next
        Else
            If Not ePollMode = PollingMode.pmMulti Then
                'singleselect, yes/no, s/u, tf, numeric, Essay, prefer not to answer.
                Send(CID, kVPadSetMode & kVPadParameterDelimiter & CStr(ePollMode) & kVPadParameterDelimiter & CStr(0) & kVPadParameterDelimiter & CStr(bBoxStyle) & kVPadParameterDelimiter & CStr(eTextPollQuestion) & kVPadCommandDelimiter)       '//set their mode
            Else
                'Multiselect poll question
                Send(CID, kVPadSetMode & kVPadParameterDelimiter & CStr(ePollMode) & kVPadParameterDelimiter & iMultiSelectMax.ToString & kVPadParameterDelimiter & CStr(bBoxStyle) & kVPadParameterDelimiter & CStr(eTextPollQuestion) & kVPadCommandDelimiter)       '//set their mode

            End If
        End If


    End Sub

    ''' <summary>
    ''' Stops the data timer and the listener, ignoring any failure. tmrManageRPInfo keeps running,
    ''' and chunks already queued stay queued until the timer runs again.
    ''' </summary>
    Public Sub StopListeningRP()
        Try

            tmrProcessRPData.Stop()

            If Not m_oRPHost Is Nothing AndAlso m_oRPHost.Listening Then
                m_oRPHost.Listening = False
            End If
        Catch ex As Exception
            'oo well. Tried.
        End Try

    End Sub
#End Region

#Region "Remote Poll Monitor"

    ''' <summary>
    ''' Follows the same pattern as InitializeRP for the monitor server. Each call makes a new 500
    ''' ms timer and empties the pair list, while the host is created only once. The port is read
    ''' from the setting with Val, and the server restarts when the port changed while listening or
    ''' when ForceListen is set. Reset calls Shutdown without checking the host, so it needs a host
    ''' from an earlier call. Example: setting "8080" gives port 8080, and a non-numeric setting
    ''' gives 0.
    ''' </summary>
    Public Sub InitializeRPMonitor(Optional ByVal ForceListen As Boolean = False, Optional ByVal Reset As Boolean = False)
        'Initialize the remote poll monitor objects - server, lists and timer.

        Dim bListenerWasRunning As Boolean = False

        'start with a new timer
        tmrProcessRPMonitorData = New System.Windows.Forms.Timer

        'initialize & config the timer
        tmrProcessRPMonitorData.Interval = 500

        'initialize and clear the IP list object
        m_oRPMonitors.Initialize()


        'If reset, shutdown the server and clear the list
        If Reset Then
            m_oRPMonitorHost.Shutdown(False)
            m_oRPMonitors.Clear()
        End If


        'create the RP Monitor object if it isn't already created
        If m_oRPMonitorHost Is Nothing Then
            m_oRPMonitorHost = New Lorvonia.TTResponseSources.RemotePollMonitor
            m_oRPMonitorHost.ConnectionBacklog = 100
            m_oRPMonitorHost.KeepAlive = True
            m_oRPMonitorHost.Linger = False
        End If

        'check for bad read on port and set property accordingly
        If m_oRPMonitorHost.LocalPort <> Val(g_oSettings.RemotePollMonitorPort) Then
            'shutdown the websocket server if it is running.
            If m_oRPMonitorHost.Listening = True Then
                m_oRPMonitorHost.Listening = False
                bListenerWasRunning = True
            End If

            m_oRPMonitorHost.LocalPort = Val(g_oSettings.RemotePollMonitorPort)
        End If

        'start listening if it was listening when this sub was called.
        If bListenerWasRunning Or ForceListen Then StartListeningRPMonitor()

    End Sub

    ''' <summary>
    ''' Does nothing if already listening; a failure to listen shows the setup error and leaves the
    ''' timer running.
    ''' </summary>
    Public Sub StartListeningRPMonitor()
        If m_oRPMonitorHost.Listening = True Then Exit Sub

        Try
            tmrProcessRPMonitorData.Start()
            m_oRPMonitorHost.Listening = True

        Catch ex As Exception
            TPMessageBox(My.Resources.Main.Setup_ErrVPServerConnect, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Drains the monitor queue from the front while the timer is disabled, so a tick cannot start
    ''' again in the middle of a drain, and then re-enables it.
    ''' </summary>
    Private Sub tmrProcessRPMonitorData_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrProcessRPMonitorData.Tick

        'disable timer
        tmrProcessRPMonitorData.Enabled = False

        'process all sockets. 
        While m_oRPMonitorData.Count > 0
            'init loop variables
            Dim oRPMonitorData As RPMonitorData = m_oRPMonitorData.Item(0)
            Dim sData As String = oRPMonitorData.Data

            'remove data object from the queque
            m_oRPMonitorData.RemoveAt(0)

            Select Case sData
                Case "connectionrequest"
                Case "disconnect"
                Case "invalid request"

            End Select


        End While

        'enable timer
        tmrProcessRPMonitorData.Enabled = True
    End Sub

    ''' <summary>
    ''' Marks each remote device silent longer than tsDisconnected as disconnected, with
    ''' SignalStrength and ResponseCount set to -1. Example: with the last report at 10:00 and the
    ''' tick at 10:16, 16 minutes is over 15, so the device is marked; exactly 15 minutes is not
    ''' over and leaves it. The timer is stopped for the pass and restarted afterwards; an empty
    ''' collection returns without stopping it.
    ''' </summary>
    Private Sub tmrManageRPInfo_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrManageRPInfo.Tick
        'marks devices that have not reported in time as disconnected

        Dim iLoop As Integer


        'exit if no devices in the list
        If m_oRPInfoCollection.Count = 0 Then Exit Sub

        'disable timer
        tmrManageRPInfo.Stop()

        Try
            'work with values instead of keys. Done due to the way the list rewrites itself
            For iLoop = 0 To m_oRPInfoCollection.Values.Count - 1
                ' The loop indexes Values instead of iterating the SortedList, and any exception
                ' is swallowed so that the timer still restarts.
                If Now - m_oRPInfoCollection.Values.Item(iLoop).Time > tsDisconnected Then
                    'initialize values to disconnected.
                    m_oRPInfoCollection.Values.Item(iLoop).Connected = False
                    m_oRPInfoCollection.Values.Item(iLoop).SignalStrength = -1
                    m_oRPInfoCollection.Values.Item(iLoop).ResponseCount = -1
                End If
            Next

        Catch ex As Exception
        End Try

        'enable timer
        tmrManageRPInfo.Start()

    End Sub
    ''' <summary>
    ''' Grows the monitor buffer the same way as the remote poll buffer, keeping entries already
    ''' held.
    ''' </summary>
    Private Sub m_oRPMonitorHost_OnConnected(ByVal e As TTResponseSources.RemotePollMonitor.ConnectedEventArgs) Handles m_oRPMonitorHost.OnConnected

        If e.connectionId > m_iRPMonitorConnectionsAllocated Then m_iRPMonitorConnectionsAllocated = e.connectionId
        ReDim Preserve m_sRPMonitorBuffer(m_iRPMonitorConnectionsAllocated)

    End Sub

    ''' <summary>
    ''' Drops the monitor pair for that socket on disconnect or error.
    ''' </summary>
    Private Sub m_oRPMonitorHost_OnDisconnected(ByVal e As TTResponseSources.RemotePollMonitor.DisconnectedEventArgs) Handles m_oRPMonitorHost.OnDisconnected
        m_oRPMonitors.RemoveBySocket(e.connectionId)
    End Sub

    Private Sub m_oRPMonitorHost_OnError(ByVal e As TTResponseSources.RemotePollMonitor.ErrorEventArgs) Handles m_oRPMonitorHost.OnError
        m_oRPMonitors.RemoveBySocket(e.connectionId)
    End Sub

    ''' <summary>
    ''' Only queues the monitor text; the 500 ms timer drains it.
    ''' </summary>
    Private Sub m_oRPMonitorHost_OnDataIn(ByVal e As TTResponseSources.RemotePollMonitor.DataInEventArgs) Handles m_oRPMonitorHost.OnDataIn
        'need to add data to list of major command strings
        'begin processing command
        m_oRPMonitorData.Add(New RPMonitorData(e.text, e.connectionId))
    End Sub
#End Region

    ''' <summary>
    ''' Refreshes the connection form only while it is open and not disposed.
    ''' </summary>
    Private Sub m_oChannelManager_DevicesChanged() Handles m_oChannelManager.DevicesChanged
        If Not m_ofrmConnectionInfo Is Nothing AndAlso Not m_ofrmConnectionInfo.IsDisposed Then
            m_ofrmConnectionInfo.UpdateConnectionInfo()
        End If
    End Sub

    ''' <summary>
    ''' The polling object's end event closes the poll through this module's EndPolling, so its
    ''' results are filed like any other poll's.
    ''' </summary>
    Private Sub oPollingObject_EndPolling() Handles oPollingObject.EndPolling
        'stops polling and saves poll data
        EndPolling()
    End Sub

    ''' <summary>
    ''' The polling object's start event opens a single-response poll with the object's title and
    ''' answers.
    ''' </summary>
    Private Sub oPollingObject_StartPolling(ByVal oPollingObject As SolveTor.TTPollingObject) Handles oPollingObject.StartPolling
        'starts polling using specified UI object
        StartPolling(oPollingObject)
    End Sub

#Region "Presenterware"

#Region "ResponseWare Passthrough"

    ''' <summary>
    ''' Replies with a fixed list of 18 slide types, ids 1 to 18 in this order, but only when the
    ''' client is authenticated; otherwise the reply is an empty availableslides element. The XML is
    ''' sent as ASCII, so any non-ASCII character would become a question mark.
    ''' </summary>
    Private Sub m_oPresenterware_AvailableSlidesRequest() Handles m_oPresenterware.AvailableSlidesRequest
        Dim oSlideNode As XmlElement
        Dim oTitleNode As XmlElement
        Dim bData() As Byte

        'Build the response top-down...  
        Dim oDoc As New XmlDocument
        Dim oXSlides As XmlElement = oDoc.CreateElement("availableslides")
        oDoc.AppendChild(oXSlides)

        If m_oPresenterware.oClient.Authenticated Then
            'Add slides as they should be used in the presentation
            'so the presenter can add them in order...

            'Create the response elements
            'IMPORTANT: KEEP ADDING NEW SLIDES BELOW!
            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "1")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "2 Answers"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)


            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "2")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "3 Answers"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "3")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "4 Answers"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "4")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "5 Answers"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "5")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "6 Answers"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "6")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "7 Answers"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "7")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "8 Answers"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "8")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "9 Answers"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "9")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "10 Answers"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "10")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "Short Answer"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "11")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "Numeric Response"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "12")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "Essay"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "13")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "True/False"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "14")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "Likert 7 Scale"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "15")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "Fastest Responders"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "16")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "Participant Leader Board"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "17")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "Team Leader Board"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

            'Add a slide element
            oSlideNode = oDoc.CreateElement("slide")
            oSlideNode.SetAttribute("id", "18")
            'Add a title element
            oTitleNode = oDoc.CreateElement("title")
            oTitleNode.InnerText = "Team MVP Board"
            'Low-level XML stuff...
            oXSlides.AppendChild(oSlideNode)
            oSlideNode.AppendChild(oTitleNode)

        End If

        'Send it in XML format
        bData = System.Text.Encoding.ASCII.GetBytes(oDoc.InnerXml)

        m_oPresenterware.Send(bData)

        oSlideNode = Nothing
        oXSlides = Nothing
        oTitleNode = Nothing
        oDoc = Nothing
        bData = Nothing

    End Sub

    ''' <summary>
    ''' Accepts only a command whose version attribute has a Val of 1, so "1" and "1.0" pass, while
    ''' "2" or a missing attribute gets a denied element. The presenter ID is the user name followed
    ''' by the first baseboard serial number with its periods removed. Example: user "user1" and
    ''' serial "AB.12" give "user1AB12". Only NotImplementedException from the WMI query is caught.
    ''' The reply goes through the source's PresenterWare, the object that Initialize stored in
    ''' m_oPresenterware.
    ''' </summary>
    Private Sub m_oPresenterware_Connect(ByRef oCommandNode As System.Xml.XmlNode) Handles m_oPresenterware.Connect
        Dim sPresenterID As String
        Dim oDoc As New XmlDocument
        Dim bData() As Byte
        Dim oAttrNode As XmlElement
        Dim oReceiver As ManagementObject
        Dim oReceivers As ManagementObjectCollection
        Dim oSearch As ManagementObjectSearcher

        If Not oCommandNode.Attributes("version") Is Nothing AndAlso _
            Val(oCommandNode.Attributes("version").Value) = 1 Then

            sPresenterID = ""

            'get the MotherBoard Serial Number and add that to the PresenterID
            oSearch = New ManagementObjectSearcher("Select * From Win32_BaseBoard")
            Try
                oReceivers = oSearch.Get()
                For Each oReceiver In oReceivers
                    sPresenterID = CStr(oReceiver.Item("SerialNumber"))
                    'remove periods from the computer id.
                    sPresenterID = Replace(sPresenterID, ".", "")
                    Exit For
                Next
            Catch ex As NotImplementedException
                ' No WMI (Mono): the id is the user name alone.
            End Try

            'make sure there is still an Id
            sPresenterID = System.Environment.UserName & sPresenterID

            oAttrNode = oDoc.CreateElement("accept")
            oAttrNode.SetAttribute("type", "1")
            oAttrNode.SetAttribute("version", "1.0")
            oAttrNode.SetAttribute("id", sPresenterID)
            oDoc.AppendChild(oAttrNode)

            oSearch = Nothing
            oReceivers = Nothing
            oReceiver = Nothing
        Else
            oAttrNode = oDoc.CreateElement("denied")
            oDoc.AppendChild(oAttrNode)

        End If

        'Send it in XML format
        bData = System.Text.Encoding.ASCII.GetBytes(oDoc.InnerXml)

        m_oResponseSource.PresenterWare.Send(bData)

        oDoc = Nothing
        oAttrNode = Nothing
        bData = Nothing

    End Sub

    ''' <summary>
    ''' Replies with a connection element. For an authenticated client, it holds a channels element
    ''' with one channel per RF receiver and, when a session ID exists, a responsewaresession
    ''' element holding that ID. With no session, the second AppendChild re-adds the channels
    ''' element, which the DOM moves rather than copies. Exceptions are swallowed, so whatever was
    ''' built is still sent.
    ''' </summary>
    Private Sub m_oPresenterware_ConnectionRequest() Handles m_oPresenterware.ConnectionRequest
        Dim i As Integer
        Dim oRootNode As System.Xml.XmlElement
        Dim oListNode As XmlElement
        Dim oItemNode As XmlElement
        Dim oDoc As New XmlDocument
        Dim bData() As Byte

        'Build the response top-down...
        oRootNode = oDoc.CreateElement("connection")
        oDoc.AppendChild(oRootNode)

        Try

            If m_oPresenterware.oClient.Authenticated Then
                'Add channels information 
                oListNode = oDoc.CreateElement("channels")
                If ChannelManager.RFReceivers.Count > 0 Then
                    For i = 0 To ChannelManager.RFReceivers.Count - 1
                        oItemNode = oDoc.CreateElement("channel")
                        oItemNode.InnerText = CStr(ChannelManager.RFReceivers.Item(i).Channel)
                        oListNode.AppendChild(oItemNode)
                    Next
                End If
                oRootNode.AppendChild(oListNode)

                'Add session information
                If Session <> "" Then
                    oListNode = oDoc.CreateElement("responsewaresession")
                    oListNode.InnerText = Session
                End If
                oRootNode.AppendChild(oListNode)
            End If
        Catch ex As Exception
        End Try

        'Send it in XML format
        bData = System.Text.Encoding.ASCII.GetBytes(oDoc.InnerXml)

        m_oPresenterware.Send(bData)

        oDoc = Nothing
        oRootNode = Nothing
        oListNode = Nothing
        oItemNode = Nothing
        bData = Nothing

    End Sub

    ''' <summary>
    ''' Forwards the command's outer XML to the add-in and acknowledges it; unlike the move
    ''' commands, there is no authentication check here.
    ''' </summary>
    Private Sub m_oPresenterware_InsertSlide(ByRef oCommandNode As System.Xml.XmlNode) Handles m_oPresenterware.InsertSlide

        'Show an insertion point...
        ControlModule.SendPresenterWareRequest("INSERTSLIDE", oCommandNode.OuterXml)
        m_oPresenterware.SendACK()
        oCommandNode = Nothing

    End Sub

    ''' <summary>
    ''' Moves only for an authenticated client, but the acknowledgment is always sent.
    ''' </summary>
    Private Sub m_oPresenterware_MoveBack() Handles m_oPresenterware.MoveBack
        If m_oPresenterware.oClient.Authenticated Then
            ControlModule.SendPresenterCommand("BACK")
        End If
        m_oPresenterware.SendACK()

    End Sub

    Private Sub m_oPresenterware_MoveForward() Handles m_oPresenterware.MoveForward
        If (m_oPresenterware.oClient.Authenticated) Then
            ControlModule.SendPresenterCommand("FORWARD")
        End If
        m_oPresenterware.SendACK()

    End Sub

    ''' <summary>
    ''' Repoll is sent only when the client is authenticated and no poll is open; the acknowledgment
    ''' goes out either way.
    ''' </summary>
    Private Sub m_oPresenterware_Repoll() Handles m_oPresenterware.Repoll
        ' if you're polling silently, then repolling does nothing.
        If (m_oPresenterware.oClient.Authenticated) AndAlso (IsPolling() = False) Then
            ControlModule.SendPresenterCommand("REPOLL")
        End If
        m_oPresenterware.SendACK()

    End Sub

    ''' <summary>
    ''' Sends a results element. Counts are added only for an authenticated client whose current
    ''' question is single or multi response, with the divisor taken from the AW setting; a divisor
    ''' setting outside the three cases leaves no divisor attribute. Example: counts 3, 5 and 0 with
    ''' 8 responders give results divisor="8" holding result elements 3, 5 and 0. For an
    ''' unauthenticated client the element is never appended, so an empty document, and therefore
    ''' zero bytes, are sent.
    ''' </summary>
    Private Sub m_oPresenterware_ResultsRequest() Handles m_oPresenterware.ResultsRequest
        Dim i As Integer
        Dim oItemNode As XmlElement
        Dim oListNode As XmlElement

        Dim oDoc As New XmlDocument
        Dim bData() As Byte
        Dim oResults As TTResults
        Dim daResults() As Double

        'Build the response top-down...
        oListNode = oDoc.CreateElement("results")

        Try
            'Build the response top-down...
            If (m_oPresenterware.oClient.Authenticated) Then
                If (m_oSession IsNot Nothing) AndAlso (m_oSession.CurrentQuestion IsNot Nothing) Then
                    If (m_oSession.CurrentQuestion.TPQuestionType = TTSessionLibrary.eQuestionType.SingleResponse) _
                    OrElse (m_oSession.CurrentQuestion.TPQuestionType = TTSessionLibrary.eQuestionType.MultiResponse) Then
                        'Add result information (the polling results) 
                        oResults = m_oSession.CurrentQuestion.GetResults()
                        daResults = oResults.GetCounts()
                        Select Case g_oSettings.AWResponseDivisor
                            Case TTChart.ITTChartSettings.TTResponseDivisor.Participants
                                oListNode.SetAttribute("divisor", CStr(oResults.Participants))
                            Case TTChart.ITTChartSettings.TTResponseDivisor.Responders
                                oListNode.SetAttribute("divisor", CStr(oResults.Responders))
                            Case TTChart.ITTChartSettings.TTResponseDivisor.Responses
                                oListNode.SetAttribute("divisor", CStr(oResults.Responses))

                        End Select

                        oDoc.AppendChild(oListNode)

                        'Add a result element for each Results item
                        For i = 0 To daResults.Length - 1
                            oItemNode = oDoc.CreateElement("result")
                            oItemNode.InnerText = CStr(daResults(i))
                            oListNode.AppendChild(oItemNode)
                        Next

                    Else
                        'Response contains the results information
                        oDoc.AppendChild(oListNode)

                    End If
                Else
                    'Response contains the state information
                    oDoc.AppendChild(oListNode)

                End If

            End If

        Catch ex As Exception
        End Try

        'Send it in XML format
        bData = System.Text.Encoding.ASCII.GetBytes(oDoc.InnerXml)

        m_oPresenterware.Send(bData)

        oDoc = Nothing
        bData = Nothing
        oListNode = Nothing
        oItemNode = Nothing

    End Sub

    ''' <summary>
    ''' Forwards the raw index text when the attribute exists and its Val is not negative: "3" is
    ''' forwarded, "-1" is not. The acknowledgment is sent either way.
    ''' </summary>
    Private Sub m_oPresenterware_SelectSlide(ByRef oCommandNode As System.Xml.XmlNode) Handles m_oPresenterware.SelectSlide

        If Not oCommandNode.Attributes("index") Is Nothing _
        AndAlso (Val(oCommandNode.Attributes("index").Value) >= 0) Then
            ControlModule.SendPresenterWareRequest("SELECTSLIDE", oCommandNode.Attributes("index").Value)

        End If

        'Acknowledge the command
        m_oPresenterware.SendACK()

        oCommandNode = Nothing

    End Sub

    ''' <summary>
    ''' Asks the add-in for the slide list and relays its XML as UTF-8. A null reply sends nothing,
    ''' not even an acknowledgment. There is no authentication check here, and an exception from
    ''' LoadXml on bad XML is not caught.
    ''' </summary>
    Private Sub m_oPresenterware_SlideListRequest() Handles m_oPresenterware.SlideListRequest
        Dim bData() As Byte
        Dim oResponse As TTNamedPipe.TTMessage
        Dim oDoc As New XmlDocument

        'Ask for the data...
        oResponse = ControlModule.SendPresenterWareRequest("SLIDELISTREQUEST", "")

        'No data?  Request failed...
        If oResponse Is Nothing Then Exit Sub

        'Parse the response XML back into a DOCUMENT
        oDoc.LoadXml(oResponse.Value("XML"))

        'Send it in XML format
        bData = System.Text.Encoding.UTF8.GetBytes(oDoc.InnerXml)

        m_oPresenterware.Send(bData)

        bData = Nothing
        oDoc = Nothing

    End Sub

    ''' <summary>
    ''' The index text is read with Val and rounded by CInt, which rounds halves to even: "4.6" asks
    ''' for slide 5 and "4.5" for slide 4. An unauthenticated client, or a missing or empty index,
    ''' gets an empty document, so zero bytes are sent; a null reply from the add-in sends nothing.
    ''' </summary>
    Private Sub m_oPresenterware_SlideRequest(ByRef oCommandNode As System.Xml.XmlNode) Handles m_oPresenterware.SlideRequest
        Dim iSlideIndex As Integer
        Dim bData() As Byte
        Dim oResponse As TTNamedPipe.TTMessage
        Dim oDoc As New XmlDocument

        'Ask for the data for the requested slide...
        If (m_oPresenterware.oClient.Authenticated) _
        AndAlso (oCommandNode.Attributes("index") IsNot Nothing) _
        AndAlso (oCommandNode.Attributes("index").Value <> "") _
        Then
            iSlideIndex = CInt(Val(oCommandNode.Attributes("index").Value))

            'Ask for the slide
            oResponse = ControlModule.SendPresenterWareRequest("SLIDEREQUEST", CStr(iSlideIndex))

            'No data?  Request failed...
            If (oResponse Is Nothing) Then Exit Sub

            'Parse the response XML back into a DOCUMENT
            oDoc.LoadXml(oResponse.Value("XML"))


        End If

        'Send it in XML format
        bData = System.Text.Encoding.UTF8.GetBytes(oDoc.InnerXml)

        m_oPresenterware.Send(bData)

        oDoc = Nothing
        bData = Nothing
        oCommandNode = Nothing

    End Sub

    ''' <summary>
    ''' Asks the add-in for the slide state before checking authentication, and sends nothing when
    ''' the add-in does not answer. For an authenticated client, the state element says open with
    ''' the current response and feedback counts while a real poll runs, and closed with zeros
    ''' during a poll test. When nothing polls, it says closed with the session's counts, or zeros
    ''' without a session. An unauthenticated client gets an empty state element.
    ''' </summary>
    Private Sub m_oPresenterware_StateRequest() Handles m_oPresenterware.StateRequest
        Dim iIndex As Integer
        Dim iCount As Integer
        Dim bData() As Byte
        Dim oResponse As TTNamedPipe.TTMessage
        Dim oDoc As New XmlDocument
        Dim oStateNode As XmlElement

        'Ask for the state
        oResponse = ControlModule.SendPresenterWareRequest("STATEREQUEST", "")

        'No data?  Request failed...
        If oResponse Is Nothing Then Exit Sub

        'Read the slide index and count from the response
        iIndex = CInt(oResponse.Value("SlideIndex"))
        ' CInt throws on non-numeric values, and these conversions sit outside the Try.
        iCount = CInt(oResponse.Value("SlideCount"))
        oStateNode = oDoc.CreateElement("state")

        'Build the response top-down...
        Try
            If (m_oPresenterware.oClient.Authenticated) Then
                Dim iSlideCount As Integer

                If m_oResponseSource.IsPolling Then
                    If Not m_oResponseSource.PollTest Then
                        oStateNode.SetAttribute("polling", "open")
                        oStateNode.SetAttribute("response", CStr(m_oSession.CurrentQuestion.ResponseCount))
                        oStateNode.SetAttribute("feedback", CStr(m_oSession.UserSubmittedFeedbackCount))

                        If iSlideCount > 0 Then
                            'Only if there are slides...
                            oStateNode.SetAttribute("index", CStr(iIndex))
                            oStateNode.SetAttribute("count", CStr(iCount))

                        End If
                    Else
                        oStateNode.SetAttribute("polling", "closed")
                        oStateNode.SetAttribute("response", "0")
                        oStateNode.SetAttribute("feedback", "0")

                    End If
                Else
                    oStateNode.SetAttribute("polling", "closed")
                    If m_oSession IsNot Nothing Then
                        oStateNode.SetAttribute("response", CStr(m_oSession.CurrentQuestion.ResponseCount))
                        oStateNode.SetAttribute("feedback", CStr(m_oSession.UserSubmittedFeedbackCount))
                    Else
                        oStateNode.SetAttribute("response", "0")
                        oStateNode.SetAttribute("feedback", "0")

                    End If
                    If iSlideCount > 0 Then
                        'Only if there are slides...
                        oStateNode.SetAttribute("index", CStr(iIndex))
                        oStateNode.SetAttribute("count", CStr(iCount))

                    End If

                End If

            End If

        Catch ex As Exception
        End Try

        oDoc.AppendChild(oStateNode)
        'Send it in XML format
        bData = System.Text.Encoding.ASCII.GetBytes(oDoc.InnerXml)

        m_oPresenterware.Send(bData)

        oDoc = Nothing
        oStateNode = Nothing

        bData = Nothing

    End Sub

#End Region

#Region "New Presenterware"

    ''' <summary>
    ''' Both grid-toggle requests call the same ToggleGrids on the main form. Invoke blocks this
    ''' thread until the form's thread has run it, and a request that arrives before the form has a
    ''' handle is dropped.
    ''' </summary>
    Private Sub m_oPresenterware_ToggleNonResponseGrid() Handles m_oPresenterware.ToggleNonResponseGrid
        ' Raised on the PresenterWare timer's thread: the grids are toggled on the show bar's thread.
        If m_oPresenterware.oClient.Authenticated AndAlso m_ofrmMain.IsHandleCreated Then
            m_ofrmMain.Invoke(New MethodInvoker(AddressOf m_ofrmMain.ToggleGrids))

        End If
        'NOTE: We leave no break in lieu of an explicit ACK

    End Sub

    ''' <summary>
    ''' Works like the handler above: it acts only for an authenticated client when the form has a
    ''' handle, and otherwise ignores the request.
    ''' </summary>
    Private Sub m_oPresenterware_ToggleResponseGrid() Handles m_oPresenterware.ToggleResponseGrid
        If (m_oPresenterware.oClient.Authenticated) AndAlso m_ofrmMain.IsHandleCreated Then
            m_ofrmMain.Invoke(New MethodInvoker(AddressOf m_ofrmMain.ToggleGrids))

        End If
        'NOTE: We leave no break in lieu of an explicit ACK

    End Sub

    ''' <summary>
    ''' The acknowledgment is sent even when the client is not authenticated or the form has no
    ''' handle yet, in which case nothing is made anonymous.
    ''' </summary>
    Private Sub m_oPresenterware_BeginAnonymous() Handles m_oPresenterware.BeginAnonymous
        ' Raised on the PresenterWare timer's thread: the show bar, once it has shown on a slide, makes
        ' the question anonymous on its own thread.
        If m_oPresenterware.oClient.Authenticated AndAlso m_ofrmMain.IsHandleCreated Then
            m_ofrmMain.Invoke(New MakeAnonymous(AddressOf m_ofrmMain.MakeAnonymous))
        End If
        m_oPresenterware.SendACK()

    End Sub

#End Region   'New Presenterware

#End Region   'Presenterware


End Module
