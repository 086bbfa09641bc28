Imports System.IO.Pipes

''' <summary>
''' Server end of the pipe, one per process, for one add-in at a time. When a client connects it
''' is greeted with ServerMessages.FoundServer and FoundClient is raised; when it leaves, LostClient
''' is raised and the pipe waits for the next client. ClientMessages.Focus raises
''' ReceivedFocusMessage on the reading thread; every other message that is not a reply raises
''' ReceivedClientMessage on the synchronizing object's thread.
''' </summary>
Public Module NamedPipeCommunication
    Public Event ReceivedClientMessage(ByVal lMsg As Messages.ClientMessages, ByVal oMsg As TTMessage)
    Public Event ReceivedFocusMessage()

    Private _SyncObject As System.ComponentModel.ISynchronizeInvoke
    Private _Pipe As NamedPipeServerStream
    Private _Listener As Threading.Thread
    Private _Connected As Boolean
    Private ReadOnly _WriteLock As New Object
    Private ReadOnly _Results As New Dictionary(Of Integer, TTMessage)

    ''' <summary>
    ''' The pipe exists once this returns. Later calls only change the synchronizing object.
    ''' </summary>
    Public Sub StartupServer(ByVal iSyncObject As System.ComponentModel.ISynchronizeInvoke)
        _SyncObject = iSyncObject
        If _Listener IsNot Nothing Then Exit Sub

        _Pipe = CreatePipe()
        _Listener = New Threading.Thread(AddressOf Listen)
        _Listener.IsBackground = True
        _Listener.Name = "TTNamedPipe server"
        _Listener.Start()
    End Sub

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return _Connected
        End Get
    End Property

    ''' <summary>
    ''' Dropped when no client is connected.
    ''' </summary>
    Public Sub SendServerMessage(ByVal oMsg As TTMessage)
        If Not _Connected Then Exit Sub
        Try
            PipeWire.Write(_Pipe, _WriteLock, oMsg)
        Catch ex As Exception
            ' A broken pipe ends the connection in Listen.
        End Try
    End Sub

    Public Function HasResult(ByVal MsgID As Integer) As Boolean
        SyncLock _Results
            Return _Results.ContainsKey(MsgID)
        End SyncLock
    End Function

    ''' <summary>
    ''' Takes the reply out, so a second call returns Nothing.
    ''' </summary>
    Public Function GrabResult(ByVal MsgID As Integer) As TTMessage
        SyncLock _Results
            Dim oMsg As TTMessage = Nothing
            If _Results.TryGetValue(MsgID, oMsg) Then _Results.Remove(MsgID)
            Return oMsg
        End SyncLock
    End Function

    Private Function CreatePipe() As NamedPipeServerStream
        Return New NamedPipeServerStream(PipeWire.PipeName(), PipeDirection.InOut, 1, PipeTransmissionMode.Byte, PipeOptions.Asynchronous)
    End Function

    Private Sub Listen()
        Do
            Try
                _Pipe.WaitForConnection()
                _Connected = True
                PipeWire.Write(_Pipe, _WriteLock, New TTMessage(Messages.ServerMessages.FoundServer, 0))
                Dispatch(New TTMessage(Messages.ClientMessages.FoundClient, 0))

                Do
                    Dim oMsg As TTMessage = TTMessage.ReadFrom(_Pipe)
                    If oMsg Is Nothing Then Exit Do

                    If oMsg.ID > PipeWire.LastClientID Then
                        SyncLock _Results
                            _Results(oMsg.ID) = oMsg
                        End SyncLock
                    ElseIf oMsg.MessageType = Messages.ClientMessages.Focus Then
                        RaiseEvent ReceivedFocusMessage()
                    Else
                        Dispatch(oMsg)
                    End If
                Loop
            Catch ex As Exception
            End Try

            If _Connected Then
                _Connected = False
                Dispatch(New TTMessage(Messages.ClientMessages.LostClient, 0))
            End If

            ' A new instance of the pipe for the next client.
            Try
                _Pipe.Dispose()
                _Pipe = CreatePipe()
            Catch ex As Exception
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Private Sub Dispatch(ByVal oMsg As TTMessage)
        PipeWire.Post(_SyncObject, Sub() RaiseEvent ReceivedClientMessage(CType(oMsg.MessageType, Messages.ClientMessages), oMsg))
    End Sub
End Module
