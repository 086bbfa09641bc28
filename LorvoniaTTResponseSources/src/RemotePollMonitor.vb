' Runs a TCP server that accepts remote clients on a port (2010 by default), gives each one an
' integer connection id, and serves each client on its own thread. While a client is quiet, that
' thread sends it an XML status document every second and pings it to keep the connection alive.
' The Listen thread posts one asynchronous accept at a time and waits on allDone until
' acceptCallback signals it. acceptCallback picks an id, starts a ClientHandler and adds it to
' ClientSockets. A Reclaim thread scans that list every 200 ms and removes handlers whose threads
' have ended. Setting Listening to True starts both background threads, and StopListening joins
' them. ClientSockets and oFreedConnIds are synchronized lists shared by those threads and by
' public callers, and the events are raised on whichever thread detects the change.
Imports System
Imports System.Net
Imports System.Net.Sockets
Imports System.Timers
Imports System.Text
Imports System.Threading
Imports System.IO
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml


''' <summary>
''' Events from this class come from worker, pool and caller threads, so handlers must not assume
''' the thread of the code that created the monitor.
''' </summary>
Public Class RemotePollMonitor
	
	#Region "Declarations"
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	' CLASS MEMBERS DECLARATION
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private m_sHost As System.Net.Sockets.Socket
	''' <summary>
	''' Result of resolving the local host name; its first address sets the family of the
	''' constructor's socket and is the LocalAddress fallback.
	''' </summary>
	Private m_oHostEntry As IPHostEntry
	Private m_oIPAddress As IPAddress
	''' <summary>
	''' The constructor builds this endpoint on the resolved address, but StartListening replaces it
	''' with one on IPAddress.Any before binding.
	''' </summary>
	Private m_oIPEndPoint As IPEndPoint
	Private m_iPort As Integer
	Private m_bIsListening As Boolean
	''' <summary>
	''' Holds ClientHandler objects, not raw sockets; the constructor swaps it for a synchronized
	''' wrapper because the accept callback, the Reclaim thread and callers all change it.
	''' </summary>
	Private ClientSockets As New System.Collections.ArrayList()
	''' <summary>
	''' Keeps the Listen loop posting accepts; StopListening clears it before releasing allDone so
	''' the loop ends instead of posting again.
	''' </summary>
	Private m_bWork As Boolean = False
       ''' <summary>
       ''' Queue of connection ids released by disconnects; acceptCallback takes from its front, and
       ''' a full Shutdown replaces it with an empty list.
       ''' </summary>
       Protected oFreedConnIds As System.Collections.ArrayList
       ''' <summary>
       ''' Loop flag for the Reclaim thread; StopListening clears it and then joins that thread.
       ''' </summary>
       Private ContinueReclaim As Boolean = True
       Private ThreadReclaim As Thread
	''' <summary>
	''' Backlog passed to Socket.Listen; it is 5 unless set through ConnectionBacklog or the
	''' Listening setter.
	''' </summary>
	Private m_iBackL As Integer
	Private bKeepAlive As Boolean = False
	Private sEOL As String = ControlChars.CrLf
	Private ThreadListener As Thread
	''' <summary>
	''' Shared by every instance: Listen resets it and waits, acceptCallback and StopListening set
	''' it to let the loop continue.
	''' </summary>
	Private Shared allDone As New ManualResetEvent(False)
	''' <summary>
	''' Shared by every instance and read by each new ClientHandler when it builds its socket's
	''' LingerOption.
	''' </summary>
	Private Shared bLinger As Boolean = True
	''' <summary>
	''' Next fresh connection id, starting at 1; it only advances when no freed id is available.
	''' </summary>
	Private iCounter As Integer
       ''' <summary>
       ''' Shared across instances and overwritten by each Send, so it holds the size of the last
       ''' message rather than a running total.
       ''' </summary>
       Private Shared LBytesSent As Integer = 0
	Private ReaderThread As Thread
       Private iLocalPort As Integer = 2010
	Private bEnabled As Boolean = true
	
	#End Region
	
	#Region "Class Construction"
	' Class Construction
	Public Sub New()
           bEnabled = True
		oFreedConnIds = Collections.ArrayList.Synchronized(New Collections.ArrayList)     ' Initialises the collection

		ClientSockets = Collections.ArrayList.Synchronized(New Collections.ArrayList)
		m_iBackL = 5
		
		iCounter = 1
		
		
		m_iPort = 2010
		' Host name resolution can list an IPv6 address first, in which case this first socket is
		' IPv6; StartListening replaces it anyway.
		m_oHostEntry = Dns.GetHostEntry(Dns.GetHostName())
		m_oIPAddress = m_oHostEntry.AddressList(0)
		m_oIPEndPoint = New IPEndPoint(m_oIPAddress, m_iPort)
		
	
		' Create a TCP/IP socket
           m_sHost = New Socket(m_oIPAddress.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
		' ReuseAddress lets the port be bound again while earlier connections on it are still
		' closing.
		m_sHost.ExclusiveAddressUse = False
           Try
               m_sHost.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
           Catch ex As Exception
               ' A failure to set the option only pauses an attached debugger; construction
               ' continues with the socket as it is.
               Debugger.Break()
           End Try
	End Sub
	
	#End Region
	
	#Region "Class Properties"
	' Class properties
	
    Public ReadOnly Property BytesSent() As Int32
    	Get
    		' Reports the UTF-8 byte length of the most recent Send from any instance, counted
    		' even when that socket was not connected.
    		Return LBytesSent
    	End Get
    End Property
    
	''' <summary>
	''' Default property, so monitor(id) reads the socket state of the handler with that id; the
	''' search is linear and an unknown id gives False.
	''' </summary>
	Default Public Property Connected(ByVal connectionId As Int32) As Boolean
		Get
			Dim i As Integer = 0
			
			For i = 0 To ClientSockets.Count - 1
				Dim ch As ClientHandler = CType(ClientSockets(i), ClientHandler)
				If (ch.iConnID = connectionId) Then
					Return ch.ClientSocket.Connected
				End If
			Next
			Return False
		End Get
		Set(ByVal Value As Boolean)
			' Assigning True does nothing. Assigning False sends the disconnect tag and drops the
			' socket without raising OnDisconnected here. Once the handler's thread ends, Reclaim
			' removes it and, unless Process has already set disCon, raises the event and queues
			' the id.
			If Not (Value) Then
				Dim i As Integer = 0
				
				For i = 0 To ClientSockets.Count - 1
					Dim ch As ClientHandler = CType(ClientSockets(i), ClientHandler)
					If (ch.iConnID = connectionId) Then
						' The disconnect message seems to be causing problems at the PresentationHost end
						Send(ch.ClientSocket, "<disconnect />")
						ch.ClientSocket.Disconnect(False)
                           Exit Property
					End If
                   Next
			End If
		End Set
	End Property
	
	''' <summary>
	''' The stored backlog only takes effect on the next StartListening; changing it while listening
	''' alters nothing until a restart.
	''' </summary>
	Public Property ConnectionBacklog() As Integer
		Get
			Return m_iBackL
		End Get
		Set(ByVal Value As Integer)
			m_iBackL = Value
		End Set
	End Property
	
	''' <summary>
	''' Includes handlers whose threads have ended but which Reclaim has not yet removed, so the
	''' count can lag by up to one 200 ms pass.
	''' </summary>
	Public ReadOnly Property ConnectionCount() As Integer
		Get
			Return ClientSockets.Count
		End Get
	End Property
	
	Public WriteOnly Property DataToSend(ByVal connectionId As Int32) As String
		Set(ByVal Value As String)
			Send(connectionId, Value)
		End Set
       End Property

	Public WriteOnly Property DataToSendB(ByVal connectionId As Int32) As Byte()
		Set(ByVal Value As Byte())
			' The bytes are decoded as UTF-8 and then re-encoded by Send, so invalid UTF-8
			' sequences reach the client as replacement characters.
			Send(connectionId, Text.Encoding.UTF8.GetString(Value))
		End Set
	End Property
	
	Public Property EOL(ByVal index As Integer) As String
		Get
			' The index is ignored; one end-of-line string is kept for the whole monitor.
			Return sEOL
		End Get
		Set(ByVal Value As String)
			sEOL = Value
		End Set
	End Property
	
	Public Property EOLB(ByVal index As Integer) As Byte()
		Get
			Return Text.Encoding.UTF8.GetBytes(sEOL)
		End Get
		Set(ByVal Value As Byte())
			sEOL = Text.Encoding.UTF8.GetString(Value)
		End Set
	End Property
	
	Public Property KeepAlive() As Boolean
		Get
			Return bKeepAlive
		End Get
		Set(ByVal Value As Boolean)
			bKeepAlive = Value
		End Set
	End Property
	
	Public Property Linger() As Boolean
		Get
			Return bLinger
		End Get
		Set(ByVal Value As Boolean)
			' Stores the shared flag for handlers created later, then applies it with a 10-second
			' linger time to every socket already in the list.
			Dim i As Integer = 0
			bLinger = Value
			For i = 0 To ClientSockets.Count - 1
				Dim ch As ClientHandler = CType(ClientSockets(i), ClientHandler)
				ch.ClientSocket.LingerState = New LingerOption(Value, 10)
			Next
		End Set
	End Property
	
       Public Property Listening() As Boolean
           Get
               Return m_bIsListening
           End Get
           Set(ByVal Value As Boolean)
               ' StartListening and StopListening each return early when already in the requested
               ' state, so repeated assignments are harmless.
               If Value Then
                   StartListening(m_iBackL)
               Else

                   StopListening()
               End If

           End Set
       End Property

	' Get IP Address
	Public ReadOnly Property LocalAddress() As String
		Get
			Dim address As String
			Dim addrInfo As System.Net.NetworkInformation.UnicastIPAddressInformation
			For Each adapter As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
				' make sure this adapter has a real gateway address - then grab the ip address
				If Not adapter.GetIPProperties().GetIPv4Properties Is Nothing And adapter.GetIPProperties.GatewayAddresses.Count > 0 Then
					If Not adapter.GetIPProperties.GatewayAddresses(0).Address.ToString() = "0.0.0.0" Then
						For Each addrInfo In adapter.GetIPProperties.UnicastAddresses
							If addrInfo.Address.AddressFamily = AddressFamily.InterNetwork Then
								address = addrInfo.Address.ToString
								Return address
							End If
						Next addrInfo
					End If
				End If
			Next adapter
			Return m_oIPAddress.ToString
		End Get
	End Property		

	'Localhost is the name of the machine on the network
	Public ReadOnly Property LocalHost() As String
		Get
			Return System.Net.Dns.GetHostName
		End Get
	End Property

	' Get PortNumber
	Public Property LocalPort() As Integer
		Get
			Return m_iPort
		End Get
		Set(ByVal Value As Integer)
			' Changing the port while listening stops, stores and restarts, so the new socket
			' binds the new port; when not listening the value is only stored.
			Dim oldListeningState As Boolean = m_bIsListening

			If m_bIsListening = True Then
				StopListening()
			End If
			m_iPort = Value

			If oldListeningState = True Then
				StartListening(m_iBackL)
			End If
		End Set
	End Property
	
	#End Region

	#Region "Event Declarations"
	' --------------------------------------------------------------------------------------
	' Events to catch
	' --------------------------------------------------------------------------------------

	Public Event OnConnected As OnConnectedEventHandler
	Public Event OnConnectionRequest As OnConnectionRequestEventHandler
	''' <summary>
	''' Raised from each handler's own thread with the text of one raw read, which may hold part of
	''' a message or several.
	''' </summary>
	Public Event OnDataIn As OnDataInEventHandler
	Public Event OnDisconnected As OnDisconnectedEventHandler
	''' <summary>
	''' errorCode is 1 for a failed accept and -1 for a dropped client connection.
	''' </summary>
	Public Event OnError As OnErrorEventHandler
	Public Event OnReadyToSend As OnReadyToSendEventHandler
	
	#End Region	
	
	#Region "Core methods"
	
	' The core monitor process will do:
	' 1: Before it commences a reclaim loops process, it checks the oFreedConnIds, which contains the ID's of any that have dropped out.
	'    instead of retiring the provided ID, it uses it once this is occured. If there are no ID's it incremenets its counter, which is
	'    only incremented if there's nothing in the collection. This stops it from growing unnecessarily.
	
	' ============================
	' START SUB SHUTDOWN
	'
	' shuts down all of our connections.
	' ============================
	
	Public Sub Shutdown(Optional ByVal AllConnections As Boolean = False)
		' Close socket
		Dim i As Int32
		' Stopping first joins the Reclaim thread, so it cannot remove entries while this loop
		' walks the list by index.
		StopListening()
		' The walk runs backwards so RemoveAt does not shift entries that are still to be visited.
		For i = ClientSockets.Count - 1 To 0 Step -1
			Dim ch As ClientHandler = CType(ClientSockets(i), ClientHandler)
			' With AllConnections False only listening stops; client threads keep running and,
			' with Reclaim stopped, ended handlers stay in the list.
			If AllConnections Then
				If ch.Alive Then
					' StopSock blocks until the handler's thread has closed its socket.
					ch.StopSock()
				End If
				' Marking the handler stops Reclaim from raising a second OnDisconnected for it if
				' it runs again.
				ch.disCon = True
				' Fire the event and say we've gone
				Dim dea As New DisconnectedEventArgs
				dea.connectionId = ch.iConnID
				dea.description = "OK"
				dea.statusCode = 0
				RaiseEvent OnDisconnected(dea)
				oFreedConnIds.Add(ch.iConnID)         ' Put into the collection
				' Safely remove
				ClientSockets.RemoveAt(i)
			End If
		Next
		If AllConnections Then
			' Dropping the freed ids and resetting the counter makes ids start again at 1 for the
			' next clients.
			oFreedConnIds = Collections.ArrayList.Synchronized(New Collections.ArrayList)     ' Reinitialise the collection
			iCounter = 1
			Try
				' Errors are ignored because StopListening may already have closed this socket.
				m_sHost.Shutdown(SocketShutdown.Both)
			Catch ex As Exception
				' Ignore
			End Try
		End If
	End Sub
	
	' ============================
	' START SUB LISTEN
	'
	' Starts listening to a port for client application
	' to attempt to connect
	' ============================
	
	Private Function StartListening(ByVal BackLog As Integer) As Boolean
		Dim bReturn As Boolean
		
		' Returning False here stops a second Reclaim and Listen thread from being started
		' alongside the running pair.
		If m_bIsListening Then
			Return False
		End If
		
		Try
			#If Not WindowsPC Then
			Try
				Dim i As Int32
				' Unless WindowsPC is defined, every live client is dropped before rebinding:
				' Disconnect raises OnDisconnected and queues the id, and the entry is removed at
				' once. The walk is backwards so removals keep the indexes valid.
				For i = ClientSockets.Count - 1 To 0 Step -1
					Dim ch As ClientHandler = CType(ClientSockets(i), ClientHandler)
					If ch.Alive Then
						Me.Disconnect(ch.iConnID)
						ClientSockets.RemoveAt(i)
					End If
                   Next
               Catch ex As Exception
                   ' just seeing if we were successful in disconnecting from app
               End Try

               Try
                   m_sHost.Disconnect(True)
               Catch ex As Exception
                   ' ignore
               End Try
               #End If

			' The old socket is closed every time, because a closed or bound socket cannot be
			' bound again.
			m_sHost.Close()

			' Resolved again so the LocalAddress fallback follows changes in the host's addresses.
			m_oHostEntry = Dns.GetHostEntry(Dns.GetHostName())
			m_oIPAddress = m_oHostEntry.AddressList(0)
		
			' Create a TCP/IP socket
			m_oIPEndPoint = New IPEndPoint(IPAddress.Any, m_iPort)
               m_sHost = New Socket(m_oIPEndPoint.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
               ' The option has to be set before Bind to apply to this bind.
               m_sHost.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
               m_sHost.ExclusiveAddressUse = False


               m_sHost.Bind(m_oIPEndPoint)
               ' Start listening to the port
			m_sHost.Listen(BackLog)

			m_iBackL = BackLog
			m_bIsListening = True
			m_bWork = True
			
			' Reclaim starts before the listener, so handlers created by the first accept are
			' already watched.
			ContinueReclaim = True
			ThreadReclaim = new Thread(AddressOf Me.Reclaim)
			ThreadReclaim.Start()

			ThreadListener = new Thread(AddressOf Me.Listen)
               ThreadListener.Start()

               bReturn = True

		Catch ex As SocketException
               ' Only access-denied and address-in-use are reported, as a port-in-use message
               ' carrying the port number; any other socket error just returns False.
               Select Case ex.SocketErrorCode
                   Case SocketError.AccessDenied, SocketError.AddressAlreadyInUse
                       Common.m_oResponseSource.RaiseErrorMessage(TTResponseSourceCodes.RemotePollPortInUse, CStr(m_iPort))
               End Select
               Return False
           Catch ex As Exception
               ' Non-socket failures reach callers only through OnError, with no connection id
               ' set.
               Dim ea As ErrorEventArgs = New ErrorEventArgs
               ea.description = ex.Message
               RaiseEvent OnError(ea)
               Return False
           End Try

           Return bReturn
       End Function

       ' ============================
       ' START SUB accept call back
       '
       ' Callback executed once the remote end has connected
       ' ============================

       Public Class StateObject
           ' Client socket
           Public workSocket As Socket = Nothing
           ' starts the read buffer size
           Public BufferSize As Int32
           ' The buffer itself, which stores inbound bytes
           Public buffer() As Byte
           ' The string builder that holds the messages.
           Public sb As StringBuilder


           ''' <summary>
           ''' ReDim takes an upper bound, so the buffer has 1025 elements while each receive asks
           ''' for at most 1024 bytes.
           ''' </summary>
           Sub New()
               BufferSize = 1024
               Redim buffer(BufferSize)
               sb = New StringBuilder()
           End Sub
       End Class

       ''' <summary>
       ''' Runs on a thread-pool thread for each completed or cancelled accept, including the one
       ''' cancelled when StopListening closes the listener.
       ''' </summary>
       Public Sub acceptCallback(ByVal ar As IAsyncResult)
           Dim iConnId As Int32
           Try
               ' Signalled first so the Listen loop posts the next accept even if handling this
               ' client fails below.
               allDone.Set()
               If m_bIsListening Then
                   ' This is a provisional id from the counter, replaced below under the lock by a
                   ' freed id or by the counter's value then.
                   iConnId = iCounter
                   Dim bNewId As Boolean = False
                   ' Get the socket that handles the client request
                   Dim listener As Socket = CType(ar.AsyncState, Socket)
                   ' Once StopListening has closed the listener, EndAccept throws
                   ' ObjectDisposedException, which the first Catch swallows.
                   Dim handler As Socket = listener.EndAccept(ar)

                   ' Freed ids are reused oldest first, and the counter only advances when a new
                   ' id is issued. For example, with ids 1, 2 and 3 live and iCounter at 4, id 2
                   ' drops and is queued. The next client gets 2 and iCounter stays 4; the one
                   ' after gets 4 and iCounter becomes 5. The counter is read and advanced under
                   ' the lock, as the next client's accept may be set up alongside this one.
                   SyncLock oFreedConnIds.SyncRoot
                   If (oFreedConnIds.Count > 0) Then
                       bNewId = False
                       iConnId = Cint(oFreedConnIds(0))
                       oFreedConnIds.RemoveAt(0)
                   Else
                       bNewId = True
                       iConnId = iCounter
                   End If
                   if bNewId Then
                       iCounter = iCounter + 1
                   End If
                   End SyncLock

                   ' Start the handler, then add it to the client handling collection, so
                   ' Reclaim never sees a handler without its thread
                   Dim ch As ClientHandler = New ClientHandler(handler, Me, iConnId)
                   ch.Start()
                   ClientSockets.Add(ch)

                   ' Fire the event
                   Dim cea As New ConnectedEventArgs
                   cea.connectionId = iConnId
                   cea.description = "0K"
                   cea.statusCode = 0
                   ' The handler thread is already running, so OnDataIn for this id can arrive
                   ' before OnConnected does.
                   RaiseEvent OnConnected(cea)

               End If
           Catch ex As ObjectDisposedException
               ' Listening Socket is closing
           Catch ex As Exception
               Dim ea As ErrorEventArgs = New ErrorEventArgs
               ' If the failure happens before the lock, this is still the provisional counter
               ' value rather than the id the client would have had.
               ea.connectionId = iConnId
               ea.description = "Error on connection"
               ea.errorCode = 1
               RaiseEvent OnError(ea)
           End Try
	End Sub
	
	''' <summary>
	''' Appends each received chunk as ASCII and re-arms the receive with the same state, so reading
	''' continues until EndReceive returns 0, meaning the peer has closed.
	''' </summary>
	Public Shared Sub readcallback(ByVal ar As IAsyncResult)
		Dim State As StateObject = CTYpe(ar.AsyncState, StateObject)
		Dim sock As Socket = State.workSocket
		Dim iread As Int32 = sock.EndReceive(ar)
		If iread > 0 Then
			state.sb.Append(Encoding.ASCII.GetString(state.buffer, 0, iread))
			sock.BeginReceive(state.buffer,0,state.BufferSize,0,AddressOf readcallback,state)
		Else
			If state.sb.length > 1 Then
				Dim sResponse As String = state.sb.ToString
			End If
		End If
	End Sub
	
	#End Region
	
	#Region "Communication Methods"
	
	' Global send, fires off the data to be sent
	' Private sub, so is only called by the remote machine from the class,
	Private Shared Sub Send(ByVal handler As Socket, ByVal data As String)
		Dim byteData As Byte()
		' Text is always sent as UTF-8, so a string with non-ASCII characters takes more bytes
		' than its Length.
		byteData = Text.Encoding.UTF8.GetBytes(data)
		
           LBytesSent = byteData.length
		' A disconnected socket is skipped silently; the send itself completes asynchronously in
		' SendCallback.
		If (handler.Connected) Then
			handler.BeginSend(byteData, 0, byteData.Length, 0, AddressOf SendCallback, handler)
		End If
		
	End Sub
	
	Public Sub Send(ByVal connectionId As int32, ByVal data() As Byte)
		Dim i As Integer = 0
		
		For i = 0 To ClientSockets.Count - 1
			Dim ch As ClientHandler = CType(ClientSockets(i), ClientHandler)
			If (ch.iConnID = connectionId) Then
				' Bytes are turned back into a string so the shared Send can re-encode them;
				' invalid UTF-8 is replaced on the way.
				Send(ch.ClientSocket, Encoding.UTF8.GetString(data))
				Exit Sub
			End If
		Next
	End Sub
	
	Public Sub Send(ByVal connectionId As Integer, ByVal data As String)
		Dim i As Integer = 0
		
		' An unknown id is ignored without error; only the first handler with a matching id gets
		' the data.
		For i = 0 To ClientSockets.Count - 1
			Dim ch As ClientHandler = CType(ClientSockets(i), ClientHandler)
			If (ch.iConnID = connectionId) Then
				Send(ch.ClientSocket, data)
				Exit Sub
			End If
		Next
	End Sub
	
	Public Sub SendLine(ByVal connectionId As Integer, ByVal data As String)
		' The line ending is fixed at CrLf here.
		Send(connectionId, data & ControlChars.CrLf)
	End Sub
	
	Private Shared Sub SendCallback(ByVal ar As IAsyncResult)
		Try
			Dim handler As Socket = CType(ar.AsyncState, Socket)
			' EndSend completes the asynchronous send; its failures are only written to the
			' console and never reach OnError.
			Dim bytesSent As Integer = handler.EndSend(ar)
		Catch e As Exception
               Console.WriteLine(e.ToString())
           End Try
       End Sub

       Public Sub Disconnect(ByVal ConnectionId As Integer)
           Dim i As Integer = 0

           For i = 0 To ClientSockets.Count - 1
               Dim ch As ClientHandler = CType(ClientSockets(i), ClientHandler)
               If (ch.iConnID = ConnectionId) Then
                   ' Setting disCon first keeps Reclaim from raising OnDisconnected and queuing
                   ' the id a second time once the handler's thread ends.
                   ch.disCon = True
                   ' This send is asynchronous, while the socket is disconnected and closed on the
                   ' next lines, so the tag may not reach the peer.
                   Send(ch.ClientSocket, "<disconnect />")
                   ch.ClientSocket.Disconnect(False)
                   ch.clientSocket.Close()
                   Dim dea As New DisconnectedEventArgs
                   ' The handler stays in ClientSockets until its thread notices the closed socket
                   ' and Reclaim removes it.
                   dea.connectionId = ConnectionId
                   dea.description = "OK"
                   dea.statusCode = 0
                   RaiseEvent OnDisconnected(dea)
                   oFreedConnIds.Add(ConnectionId)
                   Exit Sub
               End If
           Next
	End Sub
	
	#End Region
	
	#Region "Private Functions"
	
	' ============================
	' START SUB STOPLISTENING
	'
	' Shuts down the listening process
	' if it has started.
	' ============================
	
	Private Function StopListening() As Boolean
		' Returns False without doing anything when not listening, which is what lets Shutdown and
		' the Listening setter call it freely.
		If Not m_bIsListening Then
			Return False
		End If			
           Try
               If m_sHost.Connected Then
                   m_sHost.Shutdown(SocketShutdown.Both)
               End If
               ' Closing the listener cancels the pending BeginAccept; its callback then fails
               ' inside EndAccept and ends quietly.
               m_sHost.Close()
           Catch ex As Exception
               ' Ignore It
           End Try

		' The order matters: clearing m_bWork before setting allDone makes the released Listen
		' loop exit instead of posting another accept, so Join can return.
		m_bWork = False
           
           allDone.Set()
           ThreadListener.Join()

           ' Join can wait up to one 200 ms Reclaim sleep before the flag is seen.
           ContinueReclaim = False
           ThreadReclaim.Join()

		' The flag is cleared last, after both threads are stopped.
		m_bIsListening = False
		Return True
       End Function

       ' ============================
       ' START SUB RECLAIM
       '
       ' This sub will remove the unused Client Sockets from the
       ' client handler collection.
       ' ============================

       Private Sub Reclaim()
           ' Reclaims the objects when they go bad..
           While ContinueReclaim
               Dim i As Int32
               ' The walk runs backwards because entries are removed during it.
               For i = ClientSockets.Count - 1 To 0 Step -1
                   Dim ch As ClientHandler = CType(ClientSockets(i), ClientHandler)
                   ' A handler counts as dead once its thread has ended; Process clears up its own
                   ' socket before that.
                   If Not ch.Alive Then
                       ' disCon is set by every path that has already raised the event and freed
                       ' the id, so this block only covers threads that ended some other way, such
                       ' as the peer closing cleanly.
                       If Not ch.disCon = True Then
                           ' Fire the event and say we've gone
                           Dim dea As New DisconnectedEventArgs
                           dea.connectionId = ch.iConnID
                           dea.description = "OK"
                           dea.statusCode = 0
                           RaiseEvent OnDisconnected(dea)
                           oFreedConnIds.Add(ch.iConnID)         ' Put into the collection
                           ' safely remove.
                       End If
                       ClientSockets.Remove(ch)
                   End If
               Next
               ' Sets the reaping interval: a dead handler stays in the list for up to about 200
               ' ms.
               Thread.Sleep(200)
           End While
       End Sub

#End Region

#Region "Event functions"
       ' ============================
       ' START SUB FIRE EVENTS..
       '
       ' EVENT TRIGGERS
       ' ============================

       Private Sub FireOnDataInEvent(ByVal e as DataInEventArgs)
           ' These wrappers exist because RaiseEvent only works inside the declaring class; the
           ' nested ClientHandler calls them through its sClass reference.
           RaiseEvent OnDataIn(e)
       End Sub
       
       Private Sub FireOnConnectedEvent(ByVal e As ConnectedEventArgs)
           RaiseEvent OnConnected(e)
       End Sub

       Private Sub FireOnConnectionRequestEvent(ByVal e As ConnectionRequestEventArgs)
           RaiseEvent OnConnectionRequest(e)
       End Sub

       Private Sub FireOnDisconnectedEvent(ByVal e As DisconnectedEventArgs)
           RaiseEvent OnDisconnected(e)
       End Sub

       Private Sub FireOnErrorEvent(ByVal e As ErrorEventArgs)
           RaiseEvent OnError(e)
       End Sub

       Private Sub FireOnReadyToSendEvent(ByVal e As ReadyToSendEventArgs)
           RaiseEvent OnReadyToSend(e)
       End Sub

#End Region

       ' ============================
       ' START SUB LISTENING (AND FIRES EVENTS)
       '
       ' Fires the event when required.
       ' Simply cycles through, waiting for command.
       ' ============================

       Private Sub Listen()
           Dim bytes() As Byte
           Redim bytes(1024)

           Try
               While (m_bWork = True)
                   ' Reset before posting, so a set left over from a previous accept cannot let
                   ' the loop post a second accept at once.
                   allDone.Reset()
                   m_sHost.BeginAccept(New AsyncCallback(AddressOf acceptCallback), m_sHost)
                   ' Blocks until acceptCallback or StopListening sets the event, so only one
                   ' accept is pending at a time.
                   allDone.WaitOne()
               End While
           Catch ex As Exception
               ' Ignore this.
           End Try

       End Sub
	
#Region "Classes"
	
	' ============================
	' START INTERNAL CLASS *CLIENT HANDLER*
	'
	' our server. Keeps our connections and services them.
	' ============================
	Private Class ClientHandler
		#Region "Declares.."
		
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		' CLASS MEMBERS DECLARATION
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		
		Public ClientSocket As System.Net.Sockets.Socket
		''' <summary>
		''' Cleared by StopSock to end the Process loop within one pass.
		''' </summary>
		Public ContinueProcess As Boolean = False
		Public ClientThread As Thread
		''' <summary>
		''' Time of the last incoming data; only reads update it, so the status pushes this side
		''' sends do not keep a silent client alive.
		''' </summary>
		Private dtLastRead As System.DateTime = Now
		Private dtLastSend As System.DateTime = Now
		Private bDoPrivatePing As Boolean = False
		''' <summary>
		''' After 20 seconds with no incoming data a single ping is sent.
		''' </summary>
		Private tsAliveTimer As TimeSpan = TimeSpan.FromSeconds(20)
		''' <summary>
		''' After 30 seconds with no incoming data the connection is dropped; for example, last data
		''' at 0 s gives a ping just after 20 s and a drop just after 30 s.
		''' </summary>
		Private tsAliveTimeOut As TimeSpan = TimeSpan.FromSeconds(30)
		''' <summary>
		''' Interval between status pushes while the client is quiet.
		''' </summary>
		Private tsResendTimer As TimeSpan = TimeSpan.FromSeconds(1)
		''' <summary>
		''' Limits the ping to one per silent period; any incoming data clears it.
		''' </summary>
		Private bWaitingForPing As Boolean = False
		
		' Connection number	
		Public iConnID As Int32
		''' <summary>
		''' True once this handler has raised its own disconnect or error events and queued its id,
		''' which tells Reclaim to skip them.
		''' </summary>
		Public disCon As Boolean
		
		' Pointer to parent class
		Public sClass As RemotePollMonitor
		
		Public PingText As String = "<ping />"
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''
           ' CLASS MEMBERS DECLARATION
           ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
           #End Region

		' ============================
		' START SUB NEW
		'
		' constructor using client socket
		' as param
		' ============================

		Public Sub New(ByRef Sock As System.Net.Sockets.Socket, byRef you As RemotePollMonitor, ByVal iCID As Int32)
			sClass = you

			ClientSocket = Sock
			' Takes the shared linger flag with a fixed 10-second linger time.
			ClientSocket.LingerState = New LingerOption(bLinger, 10)
               iConnID = iCID
               disCon = False
		End Sub
		
		' ============================
		' START SUB START
		'
		' starts our client handeling process
		' ============================
		
		Public Sub Start()
			' Set before the thread starts so Process does not see the default False and exit at
			' once.
			ContinueProcess = True            ' Allow work, assume all is ok
			ClientThread = New Thread(AddressOf Me.Process)
			ClientThread.Start()
			dtLastRead = Now		'The current time, used for the keep-alive
		End Sub
		
		' ============================
		' START SUB STOPSOCK
		'
		'
		' ============================
		
		Public Sub StopSock()
			ContinueProcess = False
			' Disconnect the client. We wont worry if this fails
			Send(Me.ClientSocket, "<disconnect />")
			' The join is skipped when the thread never started or has already ended, so StopSock
			' does not block in those cases.
			If Not ClientThread Is Nothing AndAlso ClientThread.IsAlive Then ClientThread.Join()
		End Sub
		
		' ============================
		' START SUB ALIVE
		'
		' property returning whether the ClientThread 
		' class is alive trhough the thread we just set.
		' ============================
		
		Public ReadOnly Property Alive() As Boolean
			Get
				' False before Start as well as after the thread ends, which is why acceptCallback
				' starts the handler before listing it.
				If Not ClientThread Is Nothing AndAlso ClientThread.IsAlive Then
					Return True
				Else
					Return False
				End If
			End Get
		End Property
		
		' ============================
		' START SUB PROCESS
		'
		' handles the sending of bytes
		' and parses it into strings.
		' ============================
		
		Public Sub Process()
			Dim sInput As String = ""   ' the parsed string
			
			Dim ClientBytes() As Byte	'the data from the socket in bytes
               Dim ns As New NetworkStream(clientSocket, False)
               Dim sResponse As String = ""


               If Not ClientSocket Is Nothing Then
                   ' The 100 ms receive timeout bounds how long a blocked read can hold the loop.
                   clientSocket.ReceiveTimeout = 100
                   ns = New NetworkStream(clientsocket, False)

                   ' The loop also ends when the socket reports it is no longer connected, as
                   ' after Disconnect from the monitor.
                   While (ContinueProcess And ClientSocket.Connected)
                       ' The array is re-created each pass, so bytes past the read count are zero.
                       Redim ClientBytes(clientSocket.ReceiveBufferSize)
                       If ns.DataAvailable Then
                           dtLastRead = Now
                           bWaitingForPing = False
                           Try
                               ' A single read returns whatever has arrived, up to the receive
                               ' buffer size, with no message framing.
                               Dim ibRead As Int32 = Ns.Read(ClientBytes, 0, ClientSocket.ReceiveBufferSize)
                               If ibRead > 0 Then
                                   sInput = Text.Encoding.UTF8.GetString(ClientBytes, 0, ibRead)
                                   If Not sInput = Nothing Then
                                       ' A disconnect tag anywhere in the chunk ends the
                                       ' connection, and any other text in that chunk is not
                                       ' delivered.
                                       If sInput.Contains("<disconnect />") Then
                                           disCon = True
                                           Dim dea As New DisconnectedEventArgs
                                           dea.connectionId = iConnID
                                           dea.description = "OK"
                                           dea.statusCode = 0
                                           sClass.FireOnDisconnectedEvent(dea)
                                           sClass.oFreedConnIds.Add(iConnID)         ' Put into the collection
                                           Exit While
                                       End If
                                       ' Every "<pong />" and "<ping />" in the chunk is removed;
                                       ' a chunk that was only "<ping />" becomes an empty string
                                       ' and is still raised as OnDataIn.
                                       If sInput.Length > 7 AndAlso sInput.Contains("<pong />") Then
                                           sInput = sInput.Replace("<pong />", "")
                                       End If
                                       If sInput.length > 7 AndAlso sInput.Contains("<ping />") Then
                                           sInput = sInput.Replace("<ping />", "")
                                       End If
                                       Console.WriteLine(sInput)
                                       Dim dia As New DataInEventArgs
                                       dia.connectionId = iConnID
                                       dia.text = sInput
                                       ' textB is the whole receive array, not trimmed to the
                                       ' bytes read, so consumers must rely on text for the
                                       ' length.
                                       dia.textB = ClientBytes
                                       sClass.FireOnDataInEvent(dia)
                                   End If
                               End If
                           Catch e As IOException ' When the socket is abruptly closed
                               ' The IOException path raises only OnError, not OnDisconnected, but
                               ' still frees the id and marks the handler so Reclaim stays silent.
                               disCon = True
                               Dim ea As ErrorEventArgs = New ErrorEventArgs
                               ea.connectionId = iConnID
                               ea.description = "Abrupt disconnection"
                               ea.errorCode = -1
                               sClass.FireOnErrorEvent(ea)

                               sClass.oFreedConnIds.Add(iConnID)   ' add to the collection...
                               ' Safely remove
                               Exit While

                           Catch e As SocketException ' When the socket is closed
                               ' A SocketException raises both OnError and OnDisconnected before
                               ' freeing the id.
                               disCon = True
                               Dim ea As ErrorEventArgs = New ErrorEventArgs
                               ea.connectionId = iConnID
                               ea.description= "Abrupt disconnection"
                               ea.errorCode = -1
                               sClass.FireOnErrorEvent(ea)

                               Dim dea As New DisconnectedEventArgs
                               dea.connectionId = iConnID
                               dea.description = "OK"
                               dea.statusCode = 0
                               sClass.FireOnDisconnectedEvent(dea)

                               sClass.oFreedConnIds.Add(iConnID)         ' Put into the collection
                               ' safely remove
                               Exit While
                           End Try
                       Else
                           Try
                               ' if a second has passed, send the remote machine connection information
                               If dtLastSend + tsResendTimer < Now Then
                                   ' The status document is sent synchronously on this thread at
                                   ' most once a second, and failures are ignored so the
                                   ' keep-alive checks still run.
                                   Dim sConnectionSend As String = GetConnectionInfo()
                                   Dim bConnectionSend As Byte() = Encoding.UTF8.GetBytes(sConnectionSend)
                                   ClientSocket.Send(bConnectionSend, bConnectionSend.Length, SocketFlags.None)
                                   dtLastSend = Now
                               End If
                           Catch ex As Exception
                               ' These errors actually seem to not affect the system.
                               ' When a connection comes back, it seems to piece back together.
                           End Try
                           Try
                               ' Throwing here sends a timeout down the same catch path as a
                               ' failed ping send.
                               If dtLastRead + tsAliveTimeOut < Now Then
                                   Throw New Exception("TimeOut")
                               End If
                               If dtLastRead + tsAliveTimer < Now And Not bWaitingForPing Then
                                   bWaitingForPing = True
                                   ' The byte count passed is the string's length, which equals
                                   ' its UTF-8 byte count because the ping text is ASCII.
                                   ClientSocket.Send(Encoding.UTF8.GetBytes(PingText), PingText.Length, SocketFlags.None)
                               End If
                           Catch ex As Exception
                               Try
                                   ' The goodbye is best effort: any failure is swallowed so the
                                   ' events below are still raised.
                                   Send(ClientSocket, "<disconnect />")
                               Catch
                               End Try
                               disCon = True
                               Dim ea As ErrorEventArgs = New ErrorEventArgs
                               ea.connectionId = iConnID
                               ea.description = "Abrupt disconnection"
                               ea.errorCode = -1
                               sClass.FireOnErrorEvent(ea)

                               ' Fire the event and say we've gone
                               Dim dea As New DisconnectedEventArgs
                               dea.connectionId = iConnID
                               dea.description = "OK"
                               dea.statusCode = 0
                               sClass.FireOnDisconnectedEvent(dea)

                               sClass.oFreedConnIds.Add(iConnID)         ' Put into the collection
                               Exit While
                           End Try
                       End If
                       ' Sets the polling rate: a quiet client is checked about every 50 ms.
                       Thread.Sleep(50)
                   End While
                   ' The stream was created without owning the socket, so the socket has to be
                   ' closed as well.
                   ns.Close()
                   ClientSocket.Close()
               End If
           End Sub

           ''' <summary>
           ''' Builds one connectioninfo element with a location child for each entry in the shared
           ''' location collection, each holding id, name, ip, strength, responsecount, connected
           ''' and time.
           ''' </summary>
           Public Function GetConnectionInfo() As String
               Dim oXmlDoc As XmlDocument = New XmlDocument
               Dim xeLocType As XmlElement
               Dim xeValue As XmlElement

               Dim xeConType As XmlElement = oXmlDoc.CreateElement("connectioninfo")
               ' polling is "1" only while polling is on and PollTest is off, and "0" otherwise.
               If Common.m_oResponseSource.IsPolling AndAlso Not Common.m_oResponseSource.PollTest Then
                   xeConType.SetAttribute("polling", "1")
               Else
                   xeConType.SetAttribute("polling", "0")
               End If
               oXmlDoc.AppendChild(xeConType)
               Dim i As Int32
               For i = 0 To Common.m_oRPInfoCollection.Values.Count - 1
                   xeLocType = oXmlDoc.CreateElement("location")

                   xeValue = oXmlDoc.CreateElement("id")
                   xeValue.InnerText = Common.m_oRPInfoCollection.Values(i).ID
                   xeLocType.AppendChild(xeValue)

                   xeValue = oXmlDoc.CreateElement("name")
                   xeValue.InnerText = Common.m_oRPInfoCollection.Values(i).LocationName
                   xeLocType.AppendChild(xeValue)

                   xeValue = oXmlDoc.CreateElement("ip")
                   xeValue.InnerText = Common.m_oRPInfoCollection.Values(i).IP
                   xeLocType.AppendChild(xeValue)

                   xeValue = oXmlDoc.CreateElement("strength")
                   xeValue.InnerText = CStr(Common.m_oRPInfoCollection.Values(i).SignalStrength)
                   xeLocType.AppendChild(xeValue)

                   xeValue = oXmlDoc.CreateElement("responsecount")
                   xeValue.InnerText = CStr(Common.m_oRPInfoCollection.Values(i).ResponseCount)
                   xeLocType.AppendChild(xeValue)

                   xeValue = oXmlDoc.CreateElement("connected")
                   xeValue.InnerText = CStr(Common.m_oRPInfoCollection.Values(i).Connected)
                   xeLocType.AppendChild(xeValue)

                   xeValue = oXmlDoc.CreateElement("time")
                   xeValue.InnerText = CStr(Common.m_oRPInfoCollection.Values(i).Time)
                   xeLocType.AppendChild(xeValue)

                   xeConType.AppendChild(xeLocType)
               Next

               ' InnerXml gives the markup with no XML declaration or trailing newline, so
               ' successive pushes reach the client back to back.
               Return oXmlDoc.InnerXml
           End Function

	End Class

	#End Region
	
       #Region "Event Delegates"
       Public Delegate Sub OnConnectedEventHandler(ByVal e As ConnectedEventArgs)	
       Public Delegate Sub OnConnectionRequestEventHandler(ByVal e As ConnectionRequestEventArgs)
       Public Delegate Sub OnDataInEventHandler(ByVal e As DataInEventArgs)
       Public Delegate Sub OnDisconnectedEventHandler(ByVal e As DisconnectedEventArgs)
       Public Delegate Sub OnErrorEventHandler(ByVal e As ErrorEventArgs)
       Public Delegate Sub OnReadyToSendEventHandler(ByVal e As ReadyToSendEventArgs)
       #End Region

       #Region "Event Args"
       Public Class ConnectedEventArgs
           Public connectionId As Int32
           Public statusCode As Int32 = 0
           Public description As String = "OK"
       End Class

       Public Class ConnectionRequestEventArgs
           ''' <summary>
           ''' Defaults to accepting the connection.
           ''' </summary>
           Private bAccept As Boolean = True
           ' Allows Running for reception of whether we are accepting or not the incoming connection.
           Public Property Accept() As Boolean
               Get
                   Return bAccept
               End Get
               Set(ByVal Value As Boolean)
                   bAccept = value
               End Set
           End Property
       End Class

       Public Class DataInEventArgs
           Public connectionId As Int32
           Public text As String
           Public textB() As Byte
           ''' <summary>
           ''' Defaults to True, and Process does not change it.
           ''' </summary>
           Public EOL As Boolean = True
       End Class

       Public Class DisconnectedEventArgs
           Public connectionId As Int32
           Public statusCode As Int32
           Public description As String
       End Class

       Public Class ErrorEventArgs
           ''' <summary>
           ''' Holds 1 for accept failures and -1 for dropped client connections.
           ''' </summary>
           Public errorCode As Int32
           Public description As String
           Public connectionId As Int32
       End Class

       Public Class ReadyToSendEventArgs
           Public connectionId As Int32
       End Class
       #End Region

   End Class
