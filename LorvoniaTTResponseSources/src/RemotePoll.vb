' Runs a TCP server that accepts many clients, gives each an integer connection id and reports
' their traffic through events. Setting Listening to True binds a socket on every local address at
' LocalPort and starts two threads: Listen issues one BeginAccept at a time and waits on allDone,
' which acceptCallback signals before building a ClientHandler whose own thread polls that
' client's socket. Each handler answers ping tokens, drops a client that stays silent for 30
' seconds, and raises OnDataIn with the text left after tokens are stripped. Reclaim removes
' handlers whose thread has ended, and ids freed on any close path go to oFreedConnIds for reuse
' before iCounter is advanced.
Imports System
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports System.Xml

Public Class RemotePoll

    '/// Host 
    Private m_sHost As Socket
    Private m_oHostEntry As IPHostEntry
    Private m_oIPAddress As IPAddress
    Private m_oIPEndPoint As IPEndPoint

    Private m_iPort As Integer

    '/// Listening Status
    Private m_bIsListening As Boolean

    ''' <summary>
    ''' Shared by every RemotePoll instance: Listen resets it before each BeginAccept and waits on
    ''' it, acceptCallback sets it so the next accept can be issued, and StopListening sets it to
    ''' wake Listen so it can see m_bWork is False.
    ''' </summary>
    Private Shared allDone As New ManualResetEvent(False)

    ''' <summary>
    ''' Shared across instances; each new ClientHandler reads it in its constructor, so a change
    ''' through Linger reaches both existing and later clients.
    ''' </summary>
    Private Shared bLinger As Boolean = True
    ''' <summary>
    ''' Holds the byte count of the most recent send made through the shared Send, not a running
    ''' total, and is shared by all instances.
    ''' </summary>
    Private Shared LBytesSent As Integer = 0
    ''' <summary>
    ''' One ClientHandler per accepted client. Lookups by id walk it under SyncRoot; Reclaim is the
    ''' usual place entries leave it.
    ''' </summary>
    Private ClientSockets As New System.Collections.ArrayList
    Private m_bWork As Boolean = False

    ''' <summary>
    ''' Ids of closed connections waiting to be handed out again. acceptCallback takes index 0
    ''' first, so the oldest freed id is reused first.
    ''' </summary>
    Protected oFreedConnIds As System.Collections.ArrayList

    ''' <summary>
    ''' Loop flag for the Reclaim thread; StopListening clears it and then joins that thread.
    ''' </summary>
    Private ContinueReclaim As Boolean = True
    Private ThreadReclaim As Thread
    Private m_iBackL As Integer
    Private bKeepAlive As Boolean = False
    Private sEOL As String = vbNewLine
    Private ThreadListener As Thread

    ''' <summary>
    ''' Next fresh connection id, starting at 1. It only moves forward when no freed id is
    ''' available, and Shutdown(True) puts it back to 1.
    ''' </summary>
    Private iCounter As Integer
    Private ReaderThread As Thread
    Private iLocalPort As Integer = 2010
    Private bEnabled As Boolean = True

    ''' <summary>
    ''' Both lists are wrapped with ArrayList.Synchronized because they are touched from the accept
    ''' callback, every handler thread, the Reclaim thread and callers. The socket built here is
    ''' only a placeholder: StartListening closes it and binds a fresh one on IPAddress.Any.
    ''' </summary>
    Public Sub New()
        bEnabled = True
        oFreedConnIds = System.Collections.ArrayList.Synchronized(New System.Collections.ArrayList)
        ClientSockets = System.Collections.ArrayList.Synchronized(New System.Collections.ArrayList)

        m_iBackL = 5
        iCounter = 1
        m_iPort = 2010

        '/// Set up for listening using an IP Address
        m_oHostEntry = Dns.GetHostEntry(Dns.GetHostName)
        ' The first address from the host's DNS entry sets the family of this initial socket and
        ' is the value LocalAddress falls back to.
        m_oIPAddress = m_oHostEntry.AddressList(0)
        m_oIPEndPoint = New IPEndPoint(m_oIPAddress, m_iPort)
        m_sHost = New Socket(m_oIPAddress.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
        m_sHost.ExclusiveAddressUse = False
        Try
            m_sHost.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Catch Ex As Exception
            Debugger.Break()
        End Try

    End Sub

    Public ReadOnly Property BytesSent As Integer
        Get
            Return LBytesSent
        End Get
    End Property


    ''' <summary>
    ''' Looks the id up under the list lock. An id that is not in ClientSockets reads as False, the
    ''' same as a closed socket.
    ''' </summary>
    Default Public Property Connected(ByVal connectionId As Integer) As Boolean
        Get

            SyncLock ClientSockets.SyncRoot
                For I As Integer = 0 To ClientSockets.Count - 1
                    Dim oHandler As ClientHandler
                    oHandler = ClientSockets(I)
                    If oHandler.iConnID = connectionId Then Return oHandler.ClientSocket.Connected

                Next
            End SyncLock

            Return False


        End Get
        Set(ByVal Value As Boolean)

            ' Only False has an effect. It sends the disconnect token and shuts the socket without
            ' closing it or setting disCon; the handler's loop then ends because Connected is
            ' False, its thread closes the socket, and Reclaim raises OnDisconnected and frees the
            ' id.
            If Value = False Then

                SyncLock ClientSockets.SyncRoot
                    For I As Integer = 0 To ClientSockets.Count - 1
                        Dim oHandler As ClientHandler
                        oHandler = ClientSockets(I)
                        If oHandler.iConnID = connectionId Then
                            Send(oHandler.ClientSocket, "<disconnect />")
                            oHandler.ClientSocket.Disconnect(False)
                            Return
                        End If

                    Next
                End SyncLock


            End If


        End Set
    End Property

    ''' <summary>
    ''' Marks the handler with this id through vLinksConnection; an unknown id leaves every handler
    ''' as it was.
    ''' </summary>
    Public Sub SetAsvLinksConnection(ByVal ConnnectionID As Integer)
        'added to support ASV Links style XML protocol
        SyncLock ClientSockets.SyncRoot
            For I As Integer = 0 To ClientSockets.Count - 1
                Dim oHandler As ClientHandler
                oHandler = ClientSockets(I)
                If oHandler.iConnID = ConnnectionID Then
                    oHandler.vLinksConnection = True
                    Exit For
                End If
            Next
        End SyncLock

    End Sub

    Public Property ConnectionBacklog() As Integer

        Get
            Return m_iBackL
        End Get
        Set(ByVal Value As Integer)
            m_iBackL = Value
        End Set
    End Property

    ''' <summary>
    ''' Counts handlers still in the list, which can include ones whose thread has already ended but
    ''' which Reclaim has not yet removed, for up to about 200 ms.
    ''' </summary>
    Public ReadOnly Property ConnectionCount As Integer
        Get
            Return ClientSockets.Count
        End Get
    End Property

    Public WriteOnly Property DataToSend(ByVal connectionId As Integer) As String
        Set(ByVal Value As String)
            Send(connectionId, Value)
        End Set
    End Property

    ''' <summary>
    ''' The bytes are decoded as UTF-8 and the string is encoded again inside Send, so byte
    ''' sequences that are not valid UTF-8 do not reach the wire unchanged.
    ''' </summary>
    Public WriteOnly Property DataToSendB(ByVal connectionId As Integer) As Byte()
        Set(ByVal Value() As Byte)
            Send(connectionId, System.Text.Encoding.UTF8.GetString(Value))
        End Set
    End Property

    Public Property EOL(ByVal index As Integer) As String
        Get
            Return sEOL
        End Get
        Set(ByVal Value As String)
            sEOL = Value
        End Set
    End Property

    Public Property EOLB(ByVal index As Integer) As Byte()
        Get
            Return System.Text.Encoding.UTF8.GetBytes(sEOL)
        End Get
        Set(ByVal Value As Byte())
            sEOL = System.Text.Encoding.UTF8.GetString(Value)
        End Set
    End Property

    Public Property KeepAlive As Boolean

        Get
            Return bKeepAlive
        End Get
        Set(ByVal Value As Boolean)
            bKeepAlive = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter applies a 10-second linger timeout with the new flag to every connected client
    ''' right away, while holding the list lock.
    ''' </summary>
    Public Property Linger As Boolean
        Get
            Return bLinger
        End Get
        Set(ByVal Value As Boolean)
            bLinger = Value

            SyncLock ClientSockets.SyncRoot
                For I As Integer = 0 To ClientSockets.Count - 1
                    Dim oHandler As ClientHandler
                    oHandler = ClientSockets(I)
                    oHandler.ClientSocket.LingerState = New LingerOption(Value, 10)
                Next
            End SyncLock

        End Set

    End Property

    Public Function Config(ByVal ConfigurationString As String) As String

        Return ""

    End Function

    ''' <summary>
    ''' Setting True with the listener already running does nothing, because StartListening returns
    ''' False at once; setting False when idle returns False from StopListening the same way.
    ''' </summary>
    Public Property Listening() As Boolean
        Get
            Return m_bIsListening
        End Get
        Set(ByVal Value As Boolean)

            If Value = True Then
                '/// Start listening with the current backlog
                StartListening(m_iBackL)
            Else
                '/// Stop listening
                StopListening()
            End If

        End Set
    End Property

    Public ReadOnly Property LocalAddress As String
        Get
            Dim sAllAdapters As NetworkInformation.NetworkInterface() = NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
            Dim sAdapter As NetworkInformation.NetworkInterface
            For Each sAdapter In sAllAdapters
                '// Is IPv4 Enabled on this adapter
                If sAdapter.GetIPProperties.GetIPv4Properties IsNot Nothing And sAdapter.GetIPProperties.GatewayAddresses.Count > 0 Then
                    '// Is there a Default Gateway on this adapter, and is it not 0.0.0.0
                    If sAdapter.GetIPProperties.GatewayAddresses(0).Address.ToString <> "0.0.0.0" Then
                        '// A viable configuration, enumerate through unicast ip addresses and return the
                        '// first IPv4 IP Address assigned to this machine
                        For Each sUnicast As NetworkInformation.UnicastIPAddressInformation In sAdapter.GetIPProperties.UnicastAddresses
                            If sUnicast.Address.AddressFamily = Sockets.AddressFamily.InterNetwork Then Return sUnicast.Address.ToString

                        Next

                    End If

                End If

            Next

            '// No suitable IPv4 address could be found, use the Dns method instead
            Return m_oIPAddress.ToString
        End Get
    End Property

    Public ReadOnly Property LocalHost() As String
        Get
            Return Dns.GetHostName
        End Get
    End Property

    ''' <summary>
    ''' Changing the port while listening stops the listener, which disconnects nothing, and then
    ''' starts it again; StartListening disconnects and removes every live client before binding the
    ''' new port.
    ''' </summary>
    Public Property LocalPort() As Integer
        Get
            Return m_iPort
        End Get
        Set(ByVal Value As Integer)
            Dim bWasListening As Boolean
            bWasListening = m_bIsListening
            If m_bIsListening Then StopListening()
            m_iPort = Value
            If bWasListening Then StartListening(m_iBackL)
        End Set
    End Property

    ''' <summary>
    ''' These events are raised from several threads: OnConnected from the accept callback, OnDataIn
    ''' and the handler's own OnError and OnDisconnected from that client's thread, Reclaim's
    ''' OnDisconnected from the Reclaim thread, and the rest on the caller's thread. Handlers must
    ''' be written for concurrent calls.
    ''' </summary>
    Public Event OnConnected As OnConnectedEventHandler
    Public Event OnConnectionRequest As OnConnectionRequestEventHandler
    Public Event OnDataIn As OnDataInEventHandler
    Public Event OnDisconnected As OnDisconnectedEventHandler
    Public Event OnError As OnErrorEventHandler
    Public Event OnReadyToSend As OnReadyToSendEventHandler


    ''' <summary>
    ''' With AllConnections False this only stops the listener and leaves connected clients running.
    ''' With True, each handler that is still alive is stopped and joined, its disconnect is
    ''' reported, and it is removed. The freed ids added in the loop are then thrown away when the
    ''' list is replaced, and numbering starts again at 1.
    ''' </summary>
    Public Sub Shutdown(Optional AllConnections As Boolean = False)
        Me.StopListening()
        'disconnect existing sockets
        For I As Integer = ClientSockets.Count - 1 To 0 Step -1
            Dim oHandler As ClientHandler
            oHandler = ClientSockets(I)
            If AllConnections = True Then

                If oHandler.Alive Then oHandler.StopSock()
                ' Setting disCon keeps Reclaim from reporting this client a second time if it sees
                ' the handler before it is removed.
                oHandler.disCon = True
                Dim oDiscEventArgs As New DisconnectedEventArgs
                oDiscEventArgs.connectionId = oHandler.iConnID
                oDiscEventArgs.description = "OK"
                oDiscEventArgs.statusCode = 0
                RaiseEvent OnDisconnected(oDiscEventArgs)
                oFreedConnIds.Add(oHandler.iConnID)
                ClientSockets.RemoveAt(I)
            End If
        Next

        If AllConnections Then

            oFreedConnIds = System.Collections.ArrayList.Synchronized(New System.Collections.ArrayList)
            iCounter = 1
            Try
                m_sHost.Shutdown(SocketShutdown.Both)
            Catch ex As Exception
                'Some TT's Dont Like this Being Called.
            End Try
        End If


    End Sub


    ''' <summary>
    ''' Returns True once both threads have started, and False if already listening. AccessDenied
    ''' and AddressAlreadyInUse are rethrown as "PORTINUSE". Any other SocketException falls out of
    ''' the Try, and the function returns its default value, False, without listening.
    ''' </summary>
    Private Function StartListening(ByVal BackLog As Integer) As Boolean

        '/// Start the listener if it is not already enabled

        If Not m_bIsListening Then
            Try

                'disconnect existing sockets
                Try
                    ' Walks backwards because entries are removed during the walk. Disconnect
                    ' raises OnDisconnected and frees each id, so the entries are removed here and
                    ' not left for Reclaim.
                    For I As Integer = ClientSockets.Count - 1 To 0 Step -1
                        Dim oHandler As ClientHandler
                        oHandler = ClientSockets(I)
                        If oHandler.Alive Then
                            Me.Disconnect(oHandler.iConnID)
                            ClientSockets.RemoveAt(I)
                        End If
                    Next
                Catch ex2 As Exception
                End Try

                Try
                    m_sHost.Disconnect(True)
                Catch Ex3 As Exception
                    'Some TT's Don't Like This Being Called,
                End Try

                m_sHost.Close()
                m_oHostEntry = Dns.GetHostEntry(Dns.GetHostName)
                m_oIPAddress = m_oHostEntry.AddressList(0)

                ' Binds on IPAddress.Any, so the server accepts on every interface, while
                ' m_oIPAddress is still refreshed for LocalAddress to fall back on.
                m_oIPEndPoint = New IPEndPoint(IPAddress.Any, m_iPort)

                m_sHost = New Socket(m_oIPEndPoint.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
                m_sHost.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
                m_sHost.ExclusiveAddressUse = False
                m_sHost.Bind(m_oIPEndPoint)
                m_sHost.Listen(BackLog)

                m_iBackL = BackLog

                '/// Set status to listening
                m_bIsListening = True
                ' The flags are set before the threads start, because Listen and Reclaim loop only
                ' while m_bWork and ContinueReclaim are True.
                m_bWork = True
                ContinueReclaim = True
                ThreadReclaim = New Thread(AddressOf Reclaim)
                ThreadReclaim.Start()

                ThreadListener = New Thread(AddressOf Listen)
                ThreadListener.Start()

                Return True

            Catch objSockEx As SocketException
                Select Case objSockEx.SocketErrorCode
                    Case SocketError.AccessDenied, SocketError.AddressAlreadyInUse
                        Throw New Exception("PORTINUSE")

                End Select

            Catch objEx As Exception
                Throw objEx


            End Try
        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread for each completed BeginAccept. When StopListening closes the
    ''' host socket, the pending accept completes and EndAccept throws ObjectDisposedException,
    ''' which is caught and ignored below.
    ''' </summary>
    Public Sub acceptCallback(ByVal ar As IAsyncResult)

        Dim connectionId As Integer

        Try
            '/// Inform calling thread we have a connection
            allDone.Set()


            '/// Get the socket from which this was called
            If m_bIsListening = True Then
                ' Provisional value; it is replaced under the lock below. It is the id reported in
                ' OnError if EndAccept fails first.
                connectionId = iCounter
                Dim bManaged As Boolean = False
                Dim sockListener As Socket
                sockListener = ar.AsyncState

                '/// Get client socket and obtain IP EndPoint information
                Dim sockClient As Socket = sockListener.EndAccept(ar)

                ' bManaged records whether the id came from iCounter, so that the counter is only
                ' advanced for fresh ids. The counter is read and advanced under the lock, as the
                ' next client's accept may be set up alongside this one.
                SyncLock oFreedConnIds.SyncRoot
                ' Example: with freed ids [3, 7] and iCounter 5, the client gets id 3, the list
                ' becomes [7], and iCounter stays 5. With an empty list it gets 5, and iCounter
                ' becomes 6.
                If oFreedConnIds.Count > 0 Then
                    bManaged = False
                    connectionId = oFreedConnIds.Item(0)
                    oFreedConnIds.RemoveAt(0)
                Else
                    bManaged = True
                    connectionId = iCounter
                End If
                If bManaged Then
                    iCounter += 1
                End If
                End SyncLock

                '/// Create new client handler
                Dim objClientHandler As New ClientHandler(sockClient, Me, connectionId)

                '/// Start processing client on new thread, before Reclaim can see the handler
                objClientHandler.Start()
                ClientSockets.Add(objClientHandler)

                '/// Fire OnConnect Event
                Dim objConnEventArgs As ConnectedEventArgs = New ConnectedEventArgs
                objConnEventArgs.connectionId = connectionId
                objConnEventArgs.description = "0K"
                objConnEventArgs.statusCode = 0
                RaiseEvent OnConnected(objConnEventArgs)

            End If
        Catch objObjEx As ObjectDisposedException

            '/// A .Stop call occured
            '/// Let it happen silently

        Catch objEx As Exception
            ' Any failure after the accept, including in the handler's constructor or an
            ' OnConnected handler, is reported as errorCode 1 with the id assigned so far.
            Dim objError As ErrorEventArgs = New ErrorEventArgs
            objError.connectionId = connectionId
            objError.description = "Error on connection"
            objError.errorCode = 1

            RaiseEvent OnError(objError)

        End Try

    End Sub

    ''' <summary>
    ''' Receives again after each non-empty read, adding ASCII text to oState.sb, and stops once a
    ''' read returns 0 bytes, which is what EndReceive returns after the remote side closes.
    ''' </summary>
    Public Shared Sub readcallback(ByVal ar As IAsyncResult)

        '// Retrieve the state object and the client socket from the asynchronous state object

        Dim oState As StateObject = CType(ar.AsyncState, StateObject)
        Dim oHandler As Socket = oState.workSocket

        Dim bytesRead As Integer = oHandler.EndReceive(ar)

        If bytesRead > 0 Then
            oState.sb.Append(Encoding.ASCII.GetString(oState.buffer, 0, bytesRead))
            oHandler.BeginReceive(oState.buffer, 0, oState.BufferSize, 0, New AsyncCallback(AddressOf readcallback), oState)
        Else
            If oState.sb.Length > 1 Then

                Dim sContent As String = oState.sb.ToString


            End If
        End If

    End Sub


    ''' <summary>
    ''' Shared, so the nested ClientHandler can call it without an instance. The send is
    ''' asynchronous and returns before the bytes leave. Nothing is sent once the socket reports it
    ''' is not connected, and a failure to start the send closes the socket.
    ''' </summary>
    Private Shared Sub Send(ByVal handler As Socket, ByVal data As String)

        '/// Convert the string data to byte data using UTF8 encoding
        Dim byteData As Byte() = System.Text.Encoding.UTF8.GetBytes(data)
        LBytesSent = byteData.Length

        '/// Begin sending the data to the remote device
        Try
            If handler.Connected Then
                handler.BeginSend(byteData, 0, byteData.Length, 0, AddressOf SendCallback, handler)
            End If
        Catch objEx As Exception
            Try
                handler.Close()
            Catch objEx2 As Exception
            End Try

        End Try

    End Sub

    ''' <summary>
    ''' An id with no matching handler is ignored without an error. The send happens while the list
    ''' lock is held.
    ''' </summary>
    Public Sub Send(ByVal connectionId As Integer, ByVal data As Byte())

        '/// Get reference to the relevent client handler
        SyncLock ClientSockets.SyncRoot
            For I As Integer = 0 To ClientSockets.Count - 1
                Dim oHandler As ClientHandler
                oHandler = ClientSockets(I)
                If oHandler.iConnID = connectionId Then
                    RemotePoll.Send(oHandler.ClientSocket, System.Text.Encoding.UTF8.GetString(data))
                    Exit Sub
                End If
            Next
        End SyncLock


    End Sub
    Public Sub Send(ByVal connectionId As Integer, ByVal data As String)

        '/// Begin sending the data to the remote device

        SyncLock ClientSockets.SyncRoot
            For I As Integer = 0 To ClientSockets.Count - 1
                Dim oHandler As ClientHandler
                oHandler = ClientSockets(I)
                If oHandler.iConnID = connectionId Then
                    RemotePoll.Send(oHandler.ClientSocket, data)
                    Exit Sub
                End If
            Next
        End SyncLock

    End Sub

    ''' <summary>
    ''' Appends vbNewLine; the EOL and EOLB properties are not read here.
    ''' </summary>
    Public Sub SendLine(ByVal connectionId As Integer, ByVal data As String)

        Me.Send(connectionId, data & vbNewLine)

    End Sub
    ''' <summary>
    ''' Finishes the BeginSend started in the shared Send. Errors are only written to the console
    ''' and do not reach OnError.
    ''' </summary>
    Private Shared Sub SendCallback(ByVal ar As IAsyncResult)

        Try
            Dim handler As Socket = CType(ar.AsyncState, Socket)
            Dim iBytesSent As Integer = handler.EndSend(ar)
        Catch objEx As Exception
            Console.WriteLine(objEx.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Sends "&lt;disconnect /&gt;" before closing so the client can tell a deliberate close from a
    ''' drop. OnDisconnected is raised and the id put on the freed list here, and disCon keeps Reclaim
    ''' from doing either again. The handler entry itself is left for Reclaim.
    ''' </summary>
    Public Sub Disconnect(ByVal ConnectionId As Integer)

        'disconnect existing sockets
        SyncLock ClientSockets.SyncRoot
            For I As Integer = 0 To ClientSockets.Count - 1
                Dim oHandler As ClientHandler
                oHandler = ClientSockets(I)
                If oHandler.iConnID = ConnectionId Then
                    oHandler.disCon = True
                    Send(oHandler.ClientSocket, "<disconnect />")
                    oHandler.ClientSocket.Disconnect(False)
                    oHandler.ClientSocket.Close()
                    Dim oDiscEventArgs As New DisconnectedEventArgs
                    oDiscEventArgs.connectionId = ConnectionId
                    oDiscEventArgs.description = "OK"
                    oDiscEventArgs.statusCode = 0
                    RaiseEvent OnDisconnected(oDiscEventArgs)
                    oFreedConnIds.Add(ConnectionId)
                    Exit For
                End If
            Next
        End SyncLock

    End Sub


    ''' <summary>
    ''' The listener thread is joined before Reclaim is stopped, so Reclaim keeps removing dead
    ''' handlers until the accept loop has ended. m_bIsListening is cleared last, so acceptCallback
    ''' still runs fully for any accept that completes during the joins.
    ''' </summary>
    Private Function StopListening() As Boolean

        If m_bIsListening Then

            '/// Disable Listener
            Try
                If m_sHost.Connected Then m_sHost.Shutdown(SocketShutdown.Both)
                m_sHost.Close()
            Catch objEx As Exception
                'Some TT's do not like having their socket closed
            End Try

            ' m_bWork must be False before allDone is set; otherwise Listen could wake, loop, and
            ' issue another BeginAccept on the closed socket.
            m_bWork = False
            allDone.Set()
            ThreadListener.Join()
            ContinueReclaim = False
            ThreadReclaim.Join()
            m_bIsListening = False

            Return True

        Else
            '/// We were not listening
            Return False
        End If

    End Function

    ''' <summary>
    ''' Runs every 200 ms while listening. It walks the list backwards because entries are removed
    ''' during the walk; a removal waits while the host walks the list under its SyncRoot. A handler
    ''' whose thread has ended is dropped. OnDisconnected is raised and the id freed only when disCon
    ''' is False. Paths that set disCon add the id to oFreedConnIds themselves.
    ''' </summary>
    Private Sub Reclaim()

        Do While ContinueReclaim = True
            'disconnect existing sockets
            For I As Integer = ClientSockets.Count - 1 To 0 Step -1
                Dim oHandler As ClientHandler
                oHandler = ClientSockets(I)
                If oHandler.Alive = False Then
                    If oHandler.disCon = False Then

                        Dim oDiscEventArgs As New DisconnectedEventArgs
                        oDiscEventArgs.connectionId = oHandler.iConnID
                        oDiscEventArgs.description = "OK"
                        oDiscEventArgs.statusCode = 0
                        RaiseEvent OnDisconnected(oDiscEventArgs)
                        oFreedConnIds.Add(oHandler.iConnID)

                    End If

                    ClientSockets.Remove(oHandler)

                End If
            Next

            Thread.Sleep(200)
        Loop

    End Sub


    ''' <summary>
    ''' These wrappers exist because RaiseEvent only works inside the class that declares the event,
    ''' and the nested ClientHandler reaches the outer events by calling them.
    ''' </summary>
    Private Sub FireOnDataInEvent(ByVal e As RemotePoll.DataInEventArgs)
        RaiseEvent OnDataIn(e)
    End Sub

    Private Sub FireOnConnectedEvent(ByVal e As RemotePoll.ConnectedEventArgs)
        RaiseEvent OnConnected(e)
    End Sub

    Private Sub FireOnConnectionRequestEvent(ByVal e As RemotePoll.ConnectionRequestEventArgs)
        RaiseEvent OnConnectionRequest(e)
    End Sub

    Private Sub FireOnDisconnectedEvent(ByVal e As RemotePoll.DisconnectedEventArgs)
        RaiseEvent OnDisconnected(e)
    End Sub

    Private Sub FireOnErrorEvent(ByVal e As RemotePoll.ErrorEventArgs)
        RaiseEvent OnError(e)
    End Sub

    Private Sub FireOnReadyToSendEvent(ByVal e As RemotePoll.ReadyToSendEventArgs)
        RaiseEvent OnReadyToSend(e)
    End Sub

    ''' <summary>
    ''' Keeps one accept outstanding at a time. Reset comes before BeginAccept so that a Set from an
    ''' accept that completes at once is not lost. An exception, such as BeginAccept on a closed
    ''' socket, ends the loop quietly.
    ''' </summary>
    Private Sub Listen()

        Dim bytes() As Byte = New [Byte](1024) {}

        '// Listen for a connection
        Try

            '// Start an asynchronous socket to listen for connections
            While m_bWork = True
                '// Set the event to non-signaled state
                allDone.Reset()

                '//begin accepting a connection
                '//callback will be executed on the incoming connection
                m_sHost.BeginAccept(New AsyncCallback(AddressOf acceptCallback), m_sHost)

                '// Wait until a connection is made before continuing
                allDone.WaitOne()
            End While
        Catch objEx As Exception
        End Try

    End Sub
#Region " ClientHandler Class "
    ' ClientState holds the info about the individual client & the data stream
    Private Class ClientHandler

        ''' <summary>
        ''' Owns one accepted client socket and the thread that polls it. disCon set to True means
        ''' the disconnect has already been reported and the id freed, so Reclaim only drops the
        ''' entry.
        ''' </summary>
        Public ClientSocket As Socket

        Public ContinueProcess As Boolean = False
        Public ClientThread As Thread
        ''' <summary>
        ''' Time of the last received data. The keepalive timings below are measured from it: a ping
        ''' after 20 seconds of silence, then a drop after 30 seconds.
        ''' </summary>
        Private dtLastRead As Date = Microsoft.VisualBasic.DateAndTime.Now
        Private dtLastSend As Date = Microsoft.VisualBasic.DateAndTime.Now
        Private bDoPrivatePing As Boolean = False

        'Keep alive 

        Private tsAliveTimer As TimeSpan = TimeSpan.FromSeconds(20)
        Private tsAliveTimeOut As TimeSpan = TimeSpan.FromSeconds(30)
        Private tsResendTimer As TimeSpan = TimeSpan.FromSeconds(1)


        Private bWaitingForPing As Boolean = False


        Public iConnID As Integer
        Public disCon As Boolean
        Public sClass As RemotePoll
        Public PingText As String = "vp2PING_]"
        Private _vLinksConnection As Boolean = False

        ''' <summary>
        ''' The linger option is copied from the shared bLinger, with a 10-second timeout, when the
        ''' handler is built.
        ''' </summary>
        Public Sub New(ByRef Sock As Socket, ByRef you As RemotePoll, ByVal iCID As Integer)
            sClass = you
            ClientSocket = Sock
            ClientSocket.LingerState = New LingerOption(bLinger, 10)
            iConnID = iCID
            disCon = False
        End Sub

        Public Property vLinksConnection As Boolean
            'Property for ASV Links style connection
            Get
                Return _vLinksConnection
            End Get
            Set(value As Boolean)
                _vLinksConnection = value
            End Set
        End Property


        ''' <summary>
        ''' dtLastRead is reset after the thread starts, so the keepalive timing starts from when
        ''' processing began and not from when the object was built.
        ''' </summary>
        Public Sub Start()

            ' Start continuous processing on a background thread

            ContinueProcess = True

            ClientThread = New Thread(AddressOf Process)

            ClientThread.Start()

            dtLastRead = Microsoft.VisualBasic.DateAndTime.Now()


        End Sub

        ''' <summary>
        ''' Clears ContinueProcess and sends both close tokens, then blocks until the polling thread
        ''' ends. The thread closes the socket itself on leaving its loop, within about one 50 ms
        ''' cycle.
        ''' </summary>
        Public Sub StopSock()

            ContinueProcess = False

            Send(ClientSocket, "vp2KILL_]")
            Send(ClientSocket, "<disconnect />")

            If ClientThread Is Nothing = False AndAlso ClientThread.IsAlive Then
                ClientThread.Join()

            End If

        End Sub

        ''' <summary>
        ''' False before Start has created the thread and after Process returns. Reclaim relies on
        ''' this to find handlers to remove.
        ''' </summary>
        Public ReadOnly Property Alive As Boolean

            Get
                If ClientThread Is Nothing = False AndAlso ClientThread.IsAlive Then
                    Return True
                Else
                    Return False
                End If
            End Get

        End Property

        ''' <summary>
        ''' Polls every 50 ms while ContinueProcess is True and the socket is connected. When data
        ''' is waiting it does one read, handles tokens, and raises OnDataIn. Otherwise it checks
        ''' the keepalive timers. Each exit path closes the stream and the socket, so the thread
        ''' ends and Alive becomes False.
        ''' </summary>
        Public Sub Process()

            Dim bytes As [Byte]()
            Dim strBuffer As [String] = ""


            If Not (ClientSocket Is Nothing) Then

                Dim oNetworkStream As New NetworkStream(ClientSocket, False)

                ClientSocket.ReceiveTimeout = 100

                oNetworkStream = New NetworkStream(ClientSocket, False)

                While ContinueProcess AndAlso ClientSocket.Connected
                    ' The VB upper bound makes the array ReceiveBufferSize + 1 long. textB later
                    ' carries this whole array, so only its first iRead bytes come from this read.
                    bytes = New Byte(ClientSocket.ReceiveBufferSize) {}

                    '/// Do we have data to process?
                    If oNetworkStream.DataAvailable Then

                        dtLastRead = Microsoft.VisualBasic.DateAndTime.Now()
                        bWaitingForPing = False

                        Try
                            Dim iRead As Integer = oNetworkStream.Read(bytes, 0, ClientSocket.ReceiveBufferSize)
                            If iRead > 0 Then
                                strBuffer = Encoding.UTF8.GetString(bytes, 0, iRead)
                                If strBuffer <> Nothing Then
                                    ' A close token anywhere in the read ends the connection, and
                                    ' the rest of that read is not passed on. OnDisconnected is
                                    ' raised here and the id freed, and disCon stops Reclaim from
                                    ' doing either again.
                                    If strBuffer.Contains("<disconnect />") OrElse strBuffer.Contains("vp2KILL_]") Then
                                        disCon = True
                                        Dim oDiscEventArgs As New DisconnectedEventArgs
                                        oDiscEventArgs.connectionId = iConnID
                                        oDiscEventArgs.description = "OK"
                                        oDiscEventArgs.statusCode = 0
                                        sClass.FireOnDisconnectedEvent(oDiscEventArgs)
                                        sClass.oFreedConnIds.Add(iConnID)
                                        Exit While
                                    Else
                                        ' Pong tokens are only removed, because any read has
                                        ' already cleared bWaitingForPing and reset dtLastRead
                                        ' above.
                                        If strBuffer.Contains("vp2PONG_]") Then
                                            strBuffer = strBuffer.Replace("vp2PONG_]", "")

                                        End If

                                        If strBuffer.Contains("vp2PING_]") Then
                                            strBuffer = strBuffer.Replace("vp2PING_]", "")
                                            ' The byte count 9 is the length of the token, since
                                            ' it is all single-byte UTF-8 characters. Replies go
                                            ' out with a blocking Send on this thread, not through
                                            ' the shared asynchronous Send.
                                            ClientSocket.Send(Encoding.UTF8.GetBytes("vp2PONG_]"), 9, 0)

                                        End If

                                        ' This token is acknowledged with 8 bytes but is not
                                        ' removed, so it stays in the text passed to OnDataIn.
                                        If strBuffer.Contains("vp2INFO_|") Then
                                            ClientSocket.Send(Encoding.UTF8.GetBytes("vp2ACK_]"), 8, 0)

                                        End If

                                        If strBuffer.Contains("<pong />") Then
                                            strBuffer = strBuffer.Replace("<pong />", "")
                                        End If

                                        ' An XML-style ping is answered with the same pong token
                                        ' as the other ping form.
                                        If strBuffer.Contains("<ping />") Then
                                            strBuffer = strBuffer.Replace("<ping />", "")
                                            ClientSocket.Send(Encoding.UTF8.GetBytes("vp2PONG_]"), 9, 0)

                                        End If


                                        ' The event receives the read with all tokens except the
                                        ' info token removed, and this can be an empty string when
                                        ' the read held only tokens.
                                        Console.WriteLine(strBuffer)
                                        Dim objDIArgs As New DataInEventArgs
                                        objDIArgs.connectionId = iConnID
                                        objDIArgs.text = strBuffer
                                        objDIArgs.textB = bytes
                                        sClass.FireOnDataInEvent(objDIArgs)

                                    End If

                                End If

                            End If

                        Catch objIOEx As System.IO.IOException
                            disCon = True
                            Dim oError As New ErrorEventArgs
                            oError.connectionId = iConnID
                            oError.description = "Abrupt disconnection"
                            oError.errorCode = -1

                            sClass.FireOnErrorEvent(oError)
                            sClass.oFreedConnIds.Add(iConnID)

                            Exit While



                        Catch objSocketEx As System.Net.Sockets.SocketException

                            disCon = True
                            Dim oError As New ErrorEventArgs
                            oError.connectionId = iConnID
                            oError.description = "Abrupt disconnection"
                            oError.errorCode = -1

                            sClass.FireOnErrorEvent(oError)

                            Dim objDiscEventArgs As New DisconnectedEventArgs
                            objDiscEventArgs.connectionId = iConnID
                            objDiscEventArgs.description = "OK"
                            objDiscEventArgs.statusCode = 0
                            sClass.FireOnDisconnectedEvent(objDiscEventArgs)

                            sClass.oFreedConnIds.Add(iConnID)
                            Exit While

                        End Try

                    Else
                        '/// Do we need to ping the client?
                        Try
                            Dim dtNow As Date = Microsoft.VisualBasic.DateAndTime.Now()

                            ' Example: data last arrived at 0 s. Just after 20 s with nothing
                            ' read, one ping is sent and bWaitingForPing stops it being sent
                            ' again. If nothing arrives by just after 30 s, this throw takes the
                            ' catch below, which sends the close tokens and ends the connection.
                            If dtLastRead + tsAliveTimeOut < dtNow Then
                                Throw New System.Exception("TimeOut")
                            End If

                            If dtLastRead + tsAliveTimer < Microsoft.VisualBasic.DateAndTime.Now And Not bWaitingForPing Then
                                bWaitingForPing = True
                                ClientSocket.Send(Encoding.UTF8.GetBytes(PingText), PingText.Length(), 0)

                            End If

                        Catch objEx As Exception
                            ' The close tokens go through the asynchronous Send. The socket is
                            ' closed after the loop, possibly before those sends finish.
                            Try
                                Send(ClientSocket, "<disconnect />")
                                Send(ClientSocket, "vp2KILL_]")
                            Catch
                            End Try

                            disCon = True
                            Dim oError As New ErrorEventArgs
                            oError.connectionId = iConnID
                            oError.description = "Abrupt disconnection"
                            oError.errorCode = -1

                            sClass.FireOnErrorEvent(oError)

                            Dim objDiscEventArgs As New DisconnectedEventArgs
                            objDiscEventArgs.connectionId = iConnID
                            objDiscEventArgs.description = "OK"
                            objDiscEventArgs.statusCode = 0
                            sClass.FireOnDisconnectedEvent(objDiscEventArgs)

                            sClass.oFreedConnIds.Add(iConnID)

                            Exit While

                        End Try

                    End If

                    Thread.Sleep(50)

                End While

                ' The stream was made with ownsSocket False, so closing it leaves the socket open
                ' until the next line closes it.
                oNetworkStream.Close()

                ClientSocket.Close()
            End If

        End Sub

    End Class
#End Region


#Region " Event Args "

    ''' <summary>
    ''' statusCode and description default to 0 and "OK"; acceptCallback sets its own description
    ''' when it raises the event.
    ''' </summary>
    Public Class ConnectedEventArgs

        Public connectionId As Integer
        Public statusCode As Integer = 0
        Public description As String = "OK"

    End Class

    ''' <summary>
    ''' Accept starts as True.
    ''' </summary>
    Public Class ConnectionRequestEventArgs

        Private bAccept As Boolean = True

        Public Property Accept() As Boolean
            Get
                Return bAccept
            End Get
            Set(ByVal Value As Boolean)
                bAccept = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' EOL keeps its default of True, since Process does not set it.
    ''' </summary>
    Public Class DataInEventArgs

        Public connectionId As Integer
        Public text As String
        Public textB As Byte()
        Public EOL As Boolean = True

    End Class

    Public Class DisconnectedEventArgs

        Public connectionId As Integer
        Public statusCode As Integer
        Public description As String

    End Class

    Public Class ErrorEventArgs

        Public errorCode As Integer
        Public description As String
        Public connectionId As Integer

    End Class

    Public Class ReadyToSendEventArgs

        Public connectionId As Integer

    End Class
#End Region

#Region " State Object Class "

    ''' <summary>
    ''' Per-receive state for readcallback. The VB upper bound makes the buffer BufferSize + 1 long,
    ''' which is 1025 bytes by default, while receives ask for only BufferSize bytes.
    ''' </summary>
    Public Class StateObject

        Public workSocket As Socket = Nothing

        Public BufferSize As Integer = 1024

        Public buffer As Byte() = New Byte(BufferSize) {}

        Public sb As New StringBuilder

    End Class

#End Region

#Region " Delegates "

    ''' <summary>
    ''' Each event passes a single argument object, so handlers read the connection id and status
    ''' from its fields.
    ''' </summary>
    Public Delegate Sub OnConnectedEventHandler(ByVal e As ConnectedEventArgs)
    Public Delegate Sub OnConnectionRequestEventHandler(ByVal e As ConnectionRequestEventArgs)
    Public Delegate Sub OnDataInEventHandler(ByVal e As DataInEventArgs)
    Public Delegate Sub OnDisconnectedEventHandler(ByVal e As DisconnectedEventArgs)
    Public Delegate Sub OnErrorEventHandler(ByVal e As ErrorEventArgs)
    Public Delegate Sub OnReadyToSendEventHandler(ByVal e As ReadyToSendEventArgs)

#End Region

End Class
