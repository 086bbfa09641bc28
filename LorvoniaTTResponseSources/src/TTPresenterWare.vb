Option Strict On
Option Explicit On

Imports Lorvonia.TTResponseSources
Namespace Global.Lorvonia.TTResponseSources

    Public Class TTPresenterWare

        'ResponseInput States 
        Private bAccept As Boolean = False  'Determines if we are accepting data on our listening socket.
        ''' <summary>
        ''' Set to True by RunServer before it starts waiting for a client, and set to False when a
        ''' session or a listen attempt ends. While it is False, Send and ConnectionTest do nothing.
        ''' </summary>
        Private bActive As Boolean = False  'Is there an active connection to an iPad?

        'Listening port:
        Private iLocalPort As Integer = 6090
        ''' <summary>
        ''' Name used for the advertised service. If it is Nothing or empty, ManageReaderThread and
        ''' tmrBonjourInstalled_Tick skip registration entirely and leave bBonjourInstalled as it
        ''' was.
        ''' </summary>
        Private sBonjourName As String = Environment.UserName

        'Do we have the Bonjour service available?
        Private bBonjourInstalled As Boolean = False

        'Events that are fired into the DalveRix object:
        Public Event Connect(ByRef oCommandNode As System.Xml.XmlNode)
        Public Event DisableUI()
        Public Event EnableUI()
        Public Event StateRequest()
        Public Event ConnectionRequest()
        Public Event SlideRequest(ByRef oCommandNode As System.Xml.XmlNode)
        Public Event ResultsRequest()
        Public Event SlideListRequest()
        Public Event SelectSlide(ByRef oCommandNode As System.Xml.XmlNode)
        Public Event AvailableSlidesRequest()
        Public Event InsertSlide(ByRef oCommandNode As System.Xml.XmlNode)
        Public Event ToggleResponseGrid()
        Public Event ToggleNonResponseGrid()
        Public Event BeginAnonymous()
        Public Event MoveForward()
        Public Event MoveBack()
        Public Event Repoll()
        Public Event Advance()
        Public Event ChartDisplay()
        Public Event PresentationDisplay()
        Public Event PresentationFullScreen()
        Public Event CountdownTimer()

        Private Delegate Sub ToggleMainConnect(ByVal bShow As Boolean)

#Region "Structures"

        ''' <summary>
        ''' Drains the queue of received messages every 100 ms. Each call to ManageReaderThread with
        ''' accepting on creates a new one. Its Elapsed event runs on a thread-pool thread, not on
        ''' the UI thread.
        ''' </summary>
        Private WithEvents tmrProcessiPadData As System.Timers.Timer '100ms
        ''' <summary>
        ''' Callback for tmrConnectionTest. It is built once, with the object, and reused for every
        ''' connection's timer.
        ''' </summary>
        Private ConnectionTestDelegate As New System.Threading.TimerCallback(AddressOf ConnectionTest)
        ''' <summary>
        ''' Created fresh for each accepted connection in RunServer with a 5000 ms due time and
        ''' period. Every Send pushes it back, so a test message goes out only after 5 seconds
        ''' without outgoing traffic.
        ''' </summary>
        Private WithEvents tmrConnectionTest As System.Threading.Timer
        ''' <summary>
        ''' A Forms timer, so Tick runs on the thread that owns the message loop. It first fires 100
        ''' ms after construction, then every 30 seconds.
        ''' </summary>
        Private WithEvents tmrBonjourInstalled As System.Windows.Forms.Timer 'Used to detect if/when Bonjour is installed for us.
        ''' <summary>
        ''' Passed to every Register call. If it cannot be created in the constructor, Bonjour is
        ''' treated as absent until a later registration succeeds.
        ''' </summary>
        Public WithEvents MyEventManager As Bonjour.DNSSDEventManager

        ''' <summary>
        ''' Service object that owns the current registration. It is stopped before being replaced
        ''' and on shutdown, which withdraws the advertisement.
        ''' </summary>
        Private oBonjService As Bonjour.DNSSDService 'Bonjour object (if installed)
        Private oBonjRegistrar As Bonjour.DNSSDService
        ''' <summary>
        ''' Short-lived probe created in tmrBonjourInstalled_Tick to test whether the Bonjour
        ''' objects can be created, then released.
        ''' </summary>
        Private oBonjDetection As Bonjour.DNSSDService

        ''' <summary>
        ''' Chooses the prompt text in Challenge. For NONE and TK, the challengeaccepted reply
        ''' carries no prompt attribute.
        ''' </summary>
        Public Enum ePollingApp
            NONE = -1
            TPADDIN = 1
            ZENRODOR = 2
            TK = 3
        End Enum

        ''' <summary>
        ''' Per-connection record, replaced on each accepted connection. Because it is a Structure
        ''' held in a field, assignments such as oClient.Authenticated = True change the stored
        ''' value directly.
        ''' </summary>
        Public oClient As Client

        ''' <summary>
        ''' FIFO queue of complete messages shared between threads. RunServer appends under SyncLock
        ''' and the processing timer removes from the front under the same lock.
        ''' </summary>
        Private m_oiPadData As New List(Of iPhoneData)

#End Region

#Region "Initialization & Properties"

        Private _PollingApp As ePollingApp = TTPresenterWare.ePollingApp.NONE
        Public Property PollingApp() As ePollingApp
            Get
                Return _PollingApp
            End Get
            Set(ByVal value As ePollingApp)
                _PollingApp = value
            End Set
        End Property

        ''' <summary>
        ''' Attempts to create the Bonjour event manager. Any exception, such as a missing runtime,
        ''' marks Bonjour as not installed rather than failing construction.
        ''' </summary>
        Public Sub New()

            'Add our initialization calls here:
            Try
                ' Always Nothing on a new instance, so the creation is attempted exactly once per
                ' object.
                If (MyEventManager Is Nothing) Then

                    MyEventManager = New Bonjour.DNSSDEventManagerClass
                    bBonjourInstalled = True

                End If

            Catch ex As Exception
                bBonjourInstalled = False
            End Try

            'Create a timer to asynchronously check for the presence of Bonjour
            tmrBonjourInstalled = New System.Windows.Forms.Timer
            ' The first availability check runs 100 ms after construction. The Tick handler then
            ' lengthens the interval.
            tmrBonjourInstalled.Interval = 100
            tmrBonjourInstalled.Start()

        End Sub

        Public ReadOnly Property BonjourInstalled() As Boolean
            Get
                Return bBonjourInstalled
            End Get
        End Property

        Public Property Active() As Boolean
            Get
                Return bActive
            End Get
            Set(ByVal value As Boolean)
                bActive = value
            End Set
        End Property

        ''' <summary>
        ''' Assigning a new value restarts or tears down the listener through ManageReaderThread.
        ''' Assigning the current value does nothing.
        ''' </summary>
        Public Property AcceptData() As Boolean
            Get
                Return bAccept
            End Get
            Set(ByVal value As Boolean)
                If bAccept = value Then Return
                bAccept = value
                ManageReaderThread()
            End Set
        End Property

        Public Property LocalPort() As Integer
            Get
                Return iLocalPort
            End Get
            Set(ByVal value As Integer)
                ' A port change only takes effect through the restart in ManageReaderThread. When
                ' not accepting, that call only closes any existing connection.
                If iLocalPort = value Then Return
                iLocalPort = value
                ManageReaderThread()
            End Set
        End Property

        Public Property BonjourName() As String
            Get
                Return sBonjourName
            End Get
            Set(ByVal value As String)
                ' When accepting, the restart stops the old registration and registers again under
                ' the new name.
                If sBonjourName = value Then Return
                sBonjourName = value

                'Modify our advertised name: Push down the service.
                ManageReaderThread()
            End Set
        End Property

        ''' <summary>
        ''' True from a challenge until a continue command arrives or the session ends. RunServer
        ''' clears it whenever a connection drops.
        ''' </summary>
        Private bWaitingForAuthentication As Boolean
        Public ReadOnly Property WaitingForAuthentication() As Boolean
            Get
                Return bWaitingForAuthentication
            End Get
        End Property

        ''' <summary>
        ''' Holds the code attribute of the most recently accepted challenge. It can also be set
        ''' from outside.
        ''' </summary>
        Private sAuthenticationCode As String
        Public Property AuthenticationCode() As String
            Get
                Return sAuthenticationCode
            End Get
            Set(ByVal value As String)
                sAuthenticationCode = value
            End Set
        End Property

#End Region

#Region "Expose Raw Listener"

        'Our raw listener interface - This is intended to be simple 
        'output to the listener.  Nothing more.

        'Write to the listener.

        Dim tcpListener As System.Net.Sockets.TcpListener
        ''' <summary>
        ''' Replaced by RunServer for each accepted connection. It is shared with Send, Disconnect
        ''' and ConnectionTest, which run on other threads.
        ''' </summary>
        Public tcpClient As System.Net.Sockets.TcpClient
        Public tcpNetworkStream As System.Net.Sockets.NetworkStream

        ''' <summary>
        ''' Encodes the text as ASCII before writing. Any character outside 0–127 becomes '?', so
        ''' "é" is sent as byte 63.
        ''' </summary>
        Public Sub Send(ByVal Text As String)

            'Writes output from the PresenterWare object to the network stream.  Note that, at the moment, this
            'is plain text: In the future we may need to use Unicode or some other format...

            'Marshalling cross-thread calls?  Not for now, unless it becomes a problem.
            If Me.bActive = False Then Exit Sub

            'Write to our network object:
            Try
                ' Exceptions from encoding or writing are swallowed below, so callers cannot tell
                ' whether the text was delivered.
                Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(Text)
                ' The stream can still be Nothing while bActive is already True, because RunServer
                ' sets bActive before AcceptTcpClient returns.
                If tcpNetworkStream IsNot Nothing AndAlso tcpNetworkStream.CanWrite Then
                    tcpNetworkStream.Write(bytes, 0, bytes.Length)
                End If

                If tmrConnectionTest IsNot Nothing Then
                    ' Any outgoing message counts as a keep-alive: the next connection test moves
                    ' to 5 seconds after this write.
                    tmrConnectionTest.Change(5000, 5000)
                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Byte overload used by every internal reply. It follows the same rules as the string
        ''' version: nothing is written while inactive, and write errors are swallowed.
        ''' </summary>
        Public Sub Send(ByVal Text() As Byte)

            'Writes output from the PresenterWare object to the network stream.  Note that, at the moment, this
            'is plain text: In the future we may need to use Unicode or some other format...

            'Marshalling cross-thread calls?  Not for now, unless it becomes a problem.
            If Me.bActive = False Then Exit Sub

            'Write to our network object:
            Try
                Dim bytes() As Byte = Text

                If tcpNetworkStream IsNot Nothing AndAlso tcpNetworkStream.CanWrite Then
                    tcpNetworkStream.Write(bytes, 0, bytes.Length)
                End If

                If tmrConnectionTest IsNot Nothing Then
                    tmrConnectionTest.Change(5000, 5000)
                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Reply sent when the connected device issues continue. The wrapping Try adds nothing,
        ''' since Send already catches its own errors.
        ''' </summary>
        Public Function SendACK() As Boolean

            Try
                Send(System.Text.Encoding.ASCII.GetBytes("<acknowledge />"))
            Catch ex As Exception

            End Try

        End Function

#Region "Responses & Failures"

        ''' <summary>
        ''' Sent by Shutdown while the stream is still open, so the device is told before the socket
        ''' closes.
        ''' </summary>
        Private Function SendDisconnect() As Boolean

            Try
                Send(System.Text.Encoding.ASCII.GetBytes("<disconnect />"))
            Catch ex As Exception
            End Try

        End Function

#End Region

        ''' <summary>
        ''' Closes the client and then the stream, each in its own Try so a failure in the first
        ''' still runs the second. RunServer's read loop then sees the client disconnected, ends the
        ''' session and goes back to listening if accepting is still on.
        ''' </summary>
        Public Sub Disconnect()

            'The iPad itself may be making this request:
            Try
                If tcpClient IsNot Nothing AndAlso tcpClient.Connected Then
                    tcpClient.Close()
                End If
            Catch ex As Exception

            End Try

            Try
                If tcpNetworkStream IsNot Nothing Then
                    tcpNetworkStream.Close(0)
                End If
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Order matters: the disconnect notice is written first, before the stream and client are
        ''' closed further down. The timers are stopped before the sockets so that no tick or
        ''' connection test touches a closed stream.
        ''' </summary>
        Public Sub Shutdown()

            'Disconnects active connections.
            SendDisconnect()

            ' Set on the field directly, not through AcceptData, so ManageReaderThread does not
            ' run and restart anything. RunServer's outer loop stops at its next check.
            bAccept = False

            'Disable our timers:
            If tmrBonjourInstalled IsNot Nothing Then
                tmrBonjourInstalled.Stop()
                tmrBonjourInstalled.Dispose()
            End If

            If oBonjService IsNot Nothing Then
                oBonjService.Stop()
            End If

            If oBonjDetection IsNot Nothing Then
                oBonjDetection.Stop()
            End If

            If tmrProcessiPadData IsNot Nothing Then
                tmrProcessiPadData.Stop()
                tmrProcessiPadData.Dispose()
            End If

            If tmrConnectionTest IsNot Nothing Then
                ' -1 is Timeout.Infinite for both due time and period. This disables the callback
                ' before Dispose.
                tmrConnectionTest.Change(-1, -1)
                tmrConnectionTest.Dispose()
            End If

            If m_oiPadData IsNot Nothing Then
                ' Locked because the reader thread may still be appending messages at this moment.
                SyncLock m_oiPadData
                    m_oiPadData.Clear()
                End SyncLock
            End If

            If tcpClient IsNot Nothing Then
                tcpClient.Close()
            End If

            ' Stopping the listener makes a pending AcceptTcpClient in RunServer throw. The outer
            ' Catch there absorbs it.
            If tcpListener IsNot Nothing Then
                tcpListener.Stop()
            End If

            If tcpNetworkStream IsNot Nothing Then
                tcpNetworkStream.Close()
                tcpNetworkStream.Dispose()
            End If

            If ReaderThread IsNot Nothing Then
                ReaderThread.Abort()
            End If

        End Sub

#End Region

#Region "Incoming Connections"

        ''' <summary>
        ''' Runs RunServer. There is at most one live reference here, and ManageReaderThread
        ''' replaces it on every restart.
        ''' </summary>
        Private ReaderThread As System.Threading.Thread

        ''' <summary>
        ''' When accepting, it tears everything down and rebuilds it: thread, sockets, processing
        ''' timer, advertisement, then a new reader thread. When not accepting, it only closes
        ''' connections and stops the advertisement, and only if a reader thread was ever started.
        ''' </summary>
        Private Sub ManageReaderThread()

            'Simple procedure: If we are declared active...

            If bAccept = True Then

                ' The old thread is stopped first so that it cannot reopen a listener on the
                ' previous port after the new one starts.
                If ReaderThread IsNot Nothing AndAlso ReaderThread.IsAlive Then
                    ReaderThread.Abort()
                End If

                'Close our current socket...
                If tcpNetworkStream IsNot Nothing Then
                    tcpNetworkStream.Close(0)
                End If

                If tcpClient IsNot Nothing Then
                    tcpClient.Close()
                End If

                If tcpListener IsNot Nothing Then
                    tcpListener.Stop()
                End If

                If tmrProcessiPadData IsNot Nothing Then
                    tmrProcessiPadData.Stop()
                    tmrProcessiPadData.Dispose()
                End If

                ' A new processing timer starts each time the listener restarts, replacing the
                ' disposed one.
                tmrProcessiPadData = New System.Timers.Timer
                tmrProcessiPadData.Interval = 100
                tmrProcessiPadData.Start()

                'Add our bonjour publishing...
                'Push down the service as necessary:
                If oBonjService IsNot Nothing Then
                    oBonjService.Stop()
                End If

                Dim txtRecord As Bonjour.TXTRecord
                Try
                    ' An empty name skips advertising but still starts the listener, so clients
                    ' can connect only by address.
                    If sBonjourName IsNot Nothing AndAlso sBonjourName <> "" Then
                        oBonjService = New Bonjour.DNSSDServiceClass

                        ' Flags 0 and interface index 0 register on all interfaces in the local
                        ' domain, with the default host. The port cast to UInt16 throws
                        ' OverflowException for values outside 0–65535, which the Catch below
                        ' records as Bonjour not installed.
                        oBonjRegistrar = oBonjService.Register( _
                                    CType(0, Bonjour.DNSSDFlags), _
                                    CType(0, UInt32), _
                                    sBonjourName, _
                                    "_lorvonia-remote._tcp", _
                                    "local.", _
                                    Nothing, _
                                    CType(iLocalPort, UInt16), _
                                    txtRecord, _
                                    MyEventManager)

                        bBonjourInstalled = True

                    End If
                Catch ex As DllNotFoundException
                    ' Raised when the Bonjour runtime is missing. tmrBonjourInstalled_Tick retries
                    ' registration every 30 seconds while accepting.
                    bBonjourInstalled = False
                Catch ex As Exception
                    bBonjourInstalled = False
                End Try

                ' The thread runs RunServer until bAccept turns False.
                ReaderThread = New System.Threading.Thread(AddressOf RunServer)
                ReaderThread.Start()

            Else

                'Kill the thread:
                If ReaderThread IsNot Nothing Then
                    'Break our connections 
                    If tcpNetworkStream IsNot Nothing Then
                        tcpNetworkStream.Close(0)
                        tcpNetworkStream.Dispose()
                    End If

                    If tcpClient IsNot Nothing Then
                        tcpClient.Close()
                    End If

                    If tcpListener IsNot Nothing Then
                        tcpListener.Stop()
                    End If

                    ' Only stopped, not disposed. The next start in ManageReaderThread disposes it
                    ' and creates a new one.
                    If tmrProcessiPadData IsNot Nothing Then
                        tmrProcessiPadData.Stop()
                    End If

                    If oBonjService IsNot Nothing Then
                        oBonjService.Stop()
                    End If

                End If

            End If

        End Sub


        'Listener: Executes inside its own thread.  We will update events as error occur, etc.

        Private Sub RunServer()


            'Code executing inside our own thread to listen for incoming iPad connections.
            '-----------------------------------------------------------------------------
            '   We drop this thread when the user tells us to stop listening.
            '-----------------------------------------------------------------------------


            While bAccept

                ' Each pass of the outer loop serves exactly one client. A new listener is created
                ' each time because the previous pass stopped the old one.
                Try
                    Dim iBytesRead As Integer
                    Dim bytesNetwork As Byte()
                    Dim sPending As String = ""

                    bActive = True
                    ' Binds all local addresses on the port current at the start of the pass.
                    tcpListener = New System.Net.Sockets.TcpListener(System.Net.IPAddress.Any, iLocalPort)
                    tcpListener.Start()

                    ' Blocks until a device connects or the listener is stopped. Only one
                    ' connection is served at a time.
                    tcpClient = tcpListener.AcceptTcpClient()

                    tcpNetworkStream = tcpClient.GetStream()

                    'Create a new client:
                    oClient = New Client
                    ' Each new connection starts unauthenticated. Only the continue command sets
                    ' Authenticated.
                    oClient.AddFamily = tcpClient.Client.AddressFamily
                    oClient.Authenticated = False
                    oClient.Protocol = tcpClient.Client.ProtocolType
                    oClient.Socket = tcpClient.Client.SocketType

                    'Start monitoring the socket at this point: Also, start our connection ping.
                    tmrConnectionTest = New System.Threading.Timer( _
                                    ConnectionTestDelegate, _
                                    Nothing, _
                                    5000, _
                                    5000)

                    If tmrConnectionTest IsNot Nothing Then
                        tmrConnectionTest.Change(5000, 5000)
                    End If

                    ' Reads happen only when DataAvailable is True, so this timeout applies only
                    ' if a read still stalls.
                    tcpNetworkStream.ReadTimeout = 10000
                    ' A VB array bound is the upper index, so the buffer holds ReceiveBufferSize +
                    ' 1 bytes, and each Read asks for at most ReceiveBufferSize.
                    bytesNetwork = New Byte(tcpClient.ReceiveBufferSize) {}

                    'TCPNetwork stream is now available (tcpClient should be connected)


                    'So, in theory, I have a network stream readable at this point...

                    Try
                        ' Polls every 10 ms rather than blocking. This lets a closed client end
                        ' the loop through Connected turning False.
                        While tcpClient.Connected

                            Try
                                If tcpNetworkStream.CanRead AndAlso tcpNetworkStream.DataAvailable Then

                                    iBytesRead = tcpNetworkStream.Read( _
                                        bytesNetwork, _
                                        0, _
                                        tcpClient.ReceiveBufferSize)

                                    ' A zero-byte read means the peer closed its side, which ends
                                    ' this session.
                                    If iBytesRead = 0 Then
                                        Exit While
                                    End If

                                    ' Messages may be split across reads or arrive several per
                                    ' read, so text accumulates here. For example, with pending
                                    ' "<a/><b>x", "<a/>" (length 4) is queued and "<b>x" waits for
                                    ' more data.
                                    sPending &= System.Text.Encoding.ASCII.GetString(bytesNetwork, 0, iBytesRead)
                                    ' Each complete top-level element is queued as a separate
                                    ' message, in arrival order, until only an incomplete tail
                                    ' remains.
                                    Dim iLength As Integer = NextMessageLength(sPending)
                                    While iLength > 0
                                        SyncLock m_oiPadData
                                            m_oiPadData.Add(New iPhoneData(sPending.Substring(0, iLength)))
                                        End SyncLock
                                        sPending = sPending.Substring(iLength)
                                        iLength = NextMessageLength(sPending)
                                    End While

                                End If

                            Catch sex As Net.Sockets.SocketException
                                'Do nothing.
                            Catch iox As System.IO.IOException
                                'Do nothing.
                            End Try

                            ' Keeps the polling loop from spinning a core while idle.
                            System.Threading.Thread.Sleep(10)
                        End While

                    Catch ex As Exception
                        'Do nothing.
                    End Try

                    'We are no longer connected.

                    bActive = False
                    ' No device is connected any more, so any pending pairing is abandoned.
                    bWaitingForAuthentication = False

                    'Tell the display listeners that all is quiet...
                    RaiseEvent DisableUI()

                    ' Stops the ping for the dead connection. The next accepted connection creates
                    ' a new timer.
                    If tmrConnectionTest IsNot Nothing Then
                        tmrConnectionTest.Change(-1, -1)
                    End If

                    ' Everything is closed here so the next pass can bind the same port again.
                    tcpNetworkStream.Close(0)
                    tcpClient.Close()
                    tcpListener.Stop()

                Catch ex As Exception
                    ' Reached when, for example, the port is already in use or the listener was
                    ' stopped during Accept. The loop then tries again while bAccept stays True.
                    bActive = False
                End Try

            End While

            'We are no longer accepting connections: Fade away

        End Sub

        ''' <summary>
        ''' Scans tag by tag and tracks element depth. A '&gt;' inside a quoted attribute value does
        ''' not end a tag: "&lt;cmd a='x&gt;y'/&gt;rest" returns 14. Any text before the first
        ''' '&lt;' is counted into the returned length.
        ''' </summary>
        Private Function NextMessageLength(ByVal sBuffer As String) As Integer

            'Returns the length of the first complete top-level element in the buffer, or 0 if none is complete yet.
            Dim iDepth As Integer = 0
            ' Worked example: for "<a><b/></a>", <a> raises the depth to 1, <b/> is self-closing,
            ' and </a> lowers it to 0 at index 10, so the result is 11.
            Dim i As Integer = 0
            While i < sBuffer.Length
                If sBuffer.Chars(i) = "<"c Then
                    Dim j As Integer = i + 1
                    Dim cQuote As Char = ControlChars.NullChar
                    ' Scans to the closing '>' of the tag starting at i, remembering which quote
                    ' character, if any, is currently open.
                    While j < sBuffer.Length AndAlso (cQuote <> ControlChars.NullChar OrElse sBuffer.Chars(j) <> ">"c)
                        If cQuote = ControlChars.NullChar Then
                            If sBuffer.Chars(j) = """"c OrElse sBuffer.Chars(j) = "'"c Then cQuote = sBuffer.Chars(j)
                        ElseIf sBuffer.Chars(j) = cQuote Then
                            cQuote = ControlChars.NullChar
                        End If
                        j += 1
                    End While
                    ' The tag is not closed yet, so no complete message exists. The caller keeps
                    ' the text and waits.
                    If j >= sBuffer.Length Then Return 0
                    ' Tags starting with <? or <! (declarations, comments) change no depth and
                    ' never end a message by themselves. The element after them is included in the
                    ' same length.
                    Dim bDeclaration As Boolean = (sBuffer.Chars(i + 1) = "?"c OrElse sBuffer.Chars(i + 1) = "!"c)
                    If sBuffer.Chars(i + 1) = "/"c Then
                        iDepth -= 1
                    ElseIf Not bDeclaration AndAlso sBuffer.Chars(j - 1) <> "/"c Then
                        iDepth += 1
                    End If
                    ' Returns when the depth is back at or below zero. A stray closing tag at
                    ' depth 0 therefore ends a message too.
                    If iDepth <= 0 AndAlso Not bDeclaration Then Return j + 1
                    ' Moves i to the '>'; the increment below then steps past it.
                    i = j
                End If
                i += 1
            End While
            Return 0

        End Function

        Private Sub tmrProcessiPadData_Tick( _
             ByVal sender As System.Object, _
             ByVal e As EventArgs _
             ) Handles tmrProcessiPadData.Elapsed

            ' Disabled while draining so that overlapping Elapsed calls on pool threads cannot
            ' process the queue at the same time.
            tmrProcessiPadData.Enabled = False

            Dim oReceivedData As iPhoneData
            Dim oCommand As System.Xml.XmlNode
            Dim oXMLDoc As System.Xml.XmlDocument

            'Grab data from the array and execute our real-time functions from the main window.

            If m_oiPadData IsNot Nothing AndAlso m_oiPadData.Count > 0 Then

                While m_oiPadData.Count > 0

                    SyncLock m_oiPadData
                        ' Takes the oldest message first, preserving the order the device sent.
                        oReceivedData = m_oiPadData.Item(0)
                        m_oiPadData.RemoveAt(0)
                    End SyncLock
                    Dim sReceivedXML As String = oReceivedData.Data

                    Try
                        oXMLDoc = New System.Xml.XmlDocument
                        ' Malformed text is replaced by "<invalidrequest />". ExecuteFunctions
                        ' answers that by dropping the connection.
                        oXMLDoc.LoadXml(sReceivedXML)
                    Catch ex As Exception
                        oXMLDoc = New System.Xml.XmlDocument
                        oXMLDoc.LoadXml("<invalidrequest />")
                    End Try

                    ' Only the first child node is dispatched. Its name selects the command in
                    ' ExecuteFunctions.
                    oCommand = oXMLDoc.ChildNodes(0)

                    'Execute our code as needed: This may be a system wide function:
                    If oCommand IsNot Nothing Then ExecuteFunctions(oCommand)

                    ' Events raised from here, through ExecuteFunctions, run on this timer's pool
                    ' thread. Handlers that touch forms must marshal to the UI thread themselves.
                    sReceivedXML = ""
                    oCommand = Nothing
                    oXMLDoc = Nothing
                End While

            End If

            ' Re-enabled only after the queue is empty, so the next check follows 100 ms after
            ' this drain ends.
            tmrProcessiPadData.Enabled = True

            oReceivedData = Nothing
            oXMLDoc = Nothing
            oCommand = Nothing

        End Sub

        ''' <summary>
        ''' Runs on a thread-pool thread whenever 5 seconds pass without outgoing traffic. The Send
        ''' below also resets the timer. When the socket is found dead, it closes the stream and
        ''' client so RunServer's read loop ends the session.
        ''' </summary>
        Private Sub ConnectionTest( _
            ByVal state As Object)

            'Test the client connection: If an exception is thrown, then we will drop the
            'connection.  This can happen in a remote case, and we might as well clear it.

            Dim bConnected As Boolean = True

            If bActive = True Then
                'Write to our network object:
                Try
                    ' The device is expected to echo this back; ExecuteFunctions ignores the echo.
                    Send(System.Text.Encoding.ASCII.GetBytes("<connectiontest />"))
                Catch ex As Exception
                    bConnected = False
                End Try

                Try
                    ' tcpClient may be Nothing or already disposed here. The Catch absorbs that
                    ' case too.
                    If tcpClient.Connected = False OrElse bConnected = False Then

                        If tmrConnectionTest IsNot Nothing Then
                            tmrConnectionTest.Change(-1, -1)
                        End If
                        tcpNetworkStream.Close(0)
                        tcpClient.Close()

                    End If
                Catch ex As Exception

                End Try
            End If

        End Sub

        ''' <summary>
        ''' Probes for the Bonjour objects and, if no registration has succeeded yet while
        ''' accepting, registers the service. Either way it reschedules itself.
        ''' </summary>
        Private Sub tmrBonjourInstalled_Tick( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
            ) Handles tmrBonjourInstalled.Tick

            Dim txtRecord As Bonjour.TXTRecord

            ' Stopped so that a slow registration cannot cause overlapping ticks.
            tmrBonjourInstalled.Stop()

            Try
                ' If this object cannot be created, the outer Catch records Bonjour as absent.
                oBonjDetection = New Bonjour.DNSSDServiceClass

                'Try an installation if we haven't done so yet...
                If bBonjourInstalled = False AndAlso bAccept = True Then

                    Try
                        If sBonjourName IsNot Nothing AndAlso sBonjourName <> "" Then
                            oBonjService = New Bonjour.DNSSDServiceClass

                            oBonjRegistrar = oBonjService.Register( _
                                        CType(0, Bonjour.DNSSDFlags), _
                                        CType(0, UInt32), _
                                        sBonjourName, _
                                        "_lorvonia-remote._tcp", _
                                        "local.", _
                                        Nothing, _
                                        CType(iLocalPort, UInt16), _
                                        txtRecord, _
                                        MyEventManager)

                            bBonjourInstalled = True
                        End If
                    Catch ex As DllNotFoundException
                        bBonjourInstalled = False
                    Catch ex As Exception
                        bBonjourInstalled = False
                    End Try

                End If

            Catch ex As Exception
                bBonjourInstalled = False
            End Try

            ' The probe is released at once; it exists only to test creation.
            oBonjDetection = Nothing

            'Reset our timer for a single check every 30 seconds:
            tmrBonjourInstalled.Interval = 30000
            ' Later checks repeat every 30 seconds for as long as the object lives or until
            ' Shutdown stops the timer.
            tmrBonjourInstalled.Start()

        End Sub

#End Region

#Region "Execute Functions"

        'These functions are intended to be executed based on messages from an incoming stream.

        Private Sub ExecuteFunctions(ByRef oCommand As System.Xml.XmlNode)

            ' Lowercased first, so command names match regardless of case.
            Dim sCommand As String = oCommand.Name.ToLower()
            Select Case sCommand
                'Real time responses from the iPad, unbuffered, are given greater precedence and handled
                'within the DalveRix command where possible:

                Case "connect"
                    RaiseEvent Connect(oCommand)
                Case "disconnect"
                    ' Stops pinging before closing, so ConnectionTest does not write to a closing
                    ' stream.
                    If tmrConnectionTest IsNot Nothing Then
                        tmrConnectionTest.Change(-1, -1)
                    End If
                    Disconnect()
                Case "continue"
                    ' The device confirms pairing. ChallengeStatus reports challengemet from here
                    ' on, and the reply is an acknowledge.
                    bWaitingForAuthentication = False
                    oClient.Authenticated = True
                    Me.SendACK()
                Case "challenge"
                    Challenge(oCommand)
                Case "challengestatus"
                    ChallengeStatus(oCommand)
                ' The echo of this object's own ping needs no reply.
                Case "connectiontest"
                    'Do nothing.
                Case "staterequest"
                    RaiseEvent StateRequest()
                Case "connectionrequest"
                    RaiseEvent ConnectionRequest()
                Case "sliderequest"
                    RaiseEvent SlideRequest(oCommand)
                Case "resultsrequest"
                    RaiseEvent ResultsRequest()
                Case "slidelistrequest"
                    RaiseEvent SlideListRequest()
                Case "selectslide"
                    RaiseEvent SelectSlide(oCommand)
                Case "availableslidesrequest"
                    RaiseEvent AvailableSlidesRequest()
                Case "insertslide"
                    RaiseEvent InsertSlide(oCommand)
                Case "responsegrid"
                    RaiseEvent ToggleResponseGrid()
                Case "nonresponsegrid"
                    RaiseEvent ToggleNonResponseGrid()
                Case "beginanonymous"
                    RaiseEvent BeginAnonymous()
                Case "moveforward"
                    RaiseEvent MoveForward()
                Case "moveback"
                    RaiseEvent MoveBack()
                Case "repoll"
                    RaiseEvent Repoll()
                Case "advance"
                    RaiseEvent Advance()
                Case "chartdisplay"
                    RaiseEvent ChartDisplay()
                Case "presentationdisplay"
                    RaiseEvent PresentationDisplay()
                Case "presentationfullscreen"
                    RaiseEvent PresentationFullScreen()
                Case "countdowntimer"
                    RaiseEvent CountdownTimer()
                ' Produced by the processing timer when a message failed to parse.
                Case "invalidrequest"
                    If tmrConnectionTest IsNot Nothing Then
                        tmrConnectionTest.Change(-1, -1)
                    End If
                    Disconnect()
                ' Any unrecognized element closes the session, so each new command needs its own
                ' Case above.
                Case Else
                    If tmrConnectionTest IsNot Nothing Then
                        tmrConnectionTest.Change(-1, -1)
                    End If
                    Disconnect()
            End Select

        End Sub

        ''' <summary>
        ''' Escapes the five XML special characters. '&amp;' is replaced first; otherwise the
        ''' '&amp;' in "&amp;lt;" would be escaped again into "&amp;amp;lt;". For example, "a&lt;b"
        ''' becomes "a&amp;lt;b".
        ''' </summary>
        Private Function ValidateXML(ByVal sXML As String) As String
            sXML = Replace(sXML, "&", "&amp;")
            sXML = Replace(sXML, "<", "&lt;")
            sXML = Replace(sXML, ">", "&gt;")
            sXML = Replace(sXML, """", "&quot;")
            sXML = Replace(sXML, "'", "&apos;")

            Return sXML

        End Function

        ''' <summary>
        ''' A non-empty code attribute starts pairing: it replies challengeaccepted, stores the
        ''' code, marks pairing as pending and raises EnableUI. A missing or empty code is refused
        ''' with challengedenied, and the socket is closed.
        ''' </summary>
        Private Sub Challenge(ByRef oCommandNode As System.Xml.XmlNode)

            'Pairing code sent in from a connecting device.

            Dim oDoc As New System.Xml.XmlDocument
            Dim oElement As System.Xml.XmlElement
            Dim bytes() As Byte

            If oCommandNode.Attributes("code") IsNot Nothing AndAlso oCommandNode.Attributes("code").Value <> "" Then

                Try
                    'We have a code: Inform the user of the code address in the Preferences:
                    oElement = oDoc.CreateElement("challengeaccepted")
                    If PollingApp = ePollingApp.TPADDIN Then
                        oElement.SetAttribute("prompt", "This presenter device has never been connected to the host computer before and needs to be paired to allow the connection. Please confirm the PresenterWare connection by opening Preferences>Connections>PresenterWare from the DraleZa ribbon and entering the displayed challenge code.")

                    ElseIf PollingApp = ePollingApp.ZENRODOR Then
                        oElement.SetAttribute("prompt", "This presenter device has never been connected to the host computer before and needs to be paired to allow the connection. Please confirm the PresenterWare connection by opening Preferences>Connections>PresenterWare from the Anywhere Polling options menu and entering the displayed challenge code.")
                    End If

                    ' With a prompt, InnerXml serializes as a single challengeaccepted element
                    ' carrying the prompt attribute, which is then sent as ASCII.
                    oDoc.AppendChild(oElement)

                    bytes = System.Text.Encoding.ASCII.GetBytes(oDoc.InnerXml)
                    Send(bytes)
                    ' Stored only after the reply has been sent. If anything above throws, no code
                    ' is kept and EnableUI is not raised.
                    AuthenticationCode = oCommandNode.Attributes("code").Value
                    bWaitingForAuthentication = True
                    RaiseEvent EnableUI()
                Catch ex As Exception

                End Try

            Else

                ' No code: Send a denied message and close this connection.
                oClient.Authenticated = False
                bytes = System.Text.Encoding.ASCII.GetBytes("<challengedenied />")
                Send(bytes)
                ' Closing here ends RunServer's read loop. That in turn clears
                ' bWaitingForAuthentication and raises DisableUI.
                tcpNetworkStream.Close()
                tcpClient.Close()
                bWaitingForAuthentication = True

            End If

            oDoc = Nothing
            ' Because the parameter is ByRef through ExecuteFunctions, this also clears the
            ' processing timer's oCommand variable, which that handler resets afterwards anyway.
            oCommandNode = Nothing
            oElement = Nothing
            bytes = Nothing

        End Sub

        ''' <summary>
        ''' The answer depends only on oClient.Authenticated, which only the continue command sets
        ''' to True.
        ''' </summary>
        Private Sub ChallengeStatus(ByRef oCommandNode As System.Xml.XmlNode)
            'Challenge status requested: Transmit it back to the connected socket...
            'Assumes that the entity requesting this information is actually connected on the socket.

            Dim bytes() As Byte
            If oClient.Authenticated Then
                bytes = System.Text.Encoding.ASCII.GetBytes("<challengemet />")
            Else
                bytes = System.Text.Encoding.ASCII.GetBytes("<challengewaiting />")
            End If

            Send(bytes)
            bytes = Nothing

        End Sub

        ''' <summary>
        ''' Asynchronous registration failures are ignored, so bBonjourInstalled is not updated by
        ''' them.
        ''' </summary>
        Private Sub MyEventManager_OperationFailed(ByVal service As Bonjour.DNSSDService, ByVal [error] As Bonjour.DNSSDError) Handles MyEventManager.OperationFailed
            'Nothing

        End Sub

        Private Sub MyEventManager_ServiceFound(ByVal browser As Bonjour.DNSSDService, ByVal flags As Bonjour.DNSSDFlags, ByVal ifIndex As UInteger, ByVal serviceName As String, ByVal regtype As String, ByVal domain As String) Handles MyEventManager.ServiceFound
            'Nothing:  We're broadcasting this message.
        End Sub

        Private Sub MyEventManager_ServiceLost(ByVal browser As Bonjour.DNSSDService, ByVal flags As Bonjour.DNSSDFlags, ByVal ifIndex As UInteger, ByVal serviceName As String, ByVal regtype As String, ByVal domain As String) Handles MyEventManager.ServiceLost
            'Nothing:  We're broadcasting this message.
        End Sub

        Private Sub MyEventManager_ServiceRegistered(ByVal service As Bonjour.DNSSDService, ByVal flags As Bonjour.DNSSDFlags, ByVal name As String, ByVal regtype As String, ByVal domain As String) Handles MyEventManager.ServiceRegistered
            'Nothing:  We're broadcasting this message.
        End Sub

        Private Sub MyEventManager_ServiceResolved(ByVal service As Bonjour.DNSSDService, ByVal flags As Bonjour.DNSSDFlags, ByVal ifIndex As UInteger, ByVal fullname As String, ByVal hostname As String, ByVal port As UShort, ByVal record As Bonjour.TXTRecord) Handles MyEventManager.ServiceResolved
            'Nothing
        End Sub

        ''' <summary>
        ''' One complete top-level message, exactly as cut from the stream by NextMessageLength.
        ''' </summary>
        Public Structure iPhoneData
            Dim Data As String
            Sub New(ByVal Text As String)
                Data = Text
            End Sub
        End Structure

        ''' <summary>
        ''' Connection details captured at accept time, plus the pairing flag checked by
        ''' ChallengeStatus.
        ''' </summary>
        Public Structure Client
            Dim Authenticated As Boolean
            Dim AddFamily As System.Net.Sockets.AddressFamily
            Dim Protocol As System.Net.Sockets.ProtocolType
            Dim Socket As System.Net.Sockets.SocketType
        End Structure

#End Region

    End Class

End Namespace
