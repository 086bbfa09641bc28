Imports System.IO.Pipes

''' <summary>
''' Client end of the pipe, used by the add-in. From construction on it connects by itself as soon
''' as the server's pipe exists, and again after the server has gone. ServerConnected is raised when
''' the server greets the client with ServerMessages.FoundServer; other server messages that are
''' not replies raise ReceivedMessage. Both are raised on the synchronizing object's thread.
''' </summary>
Public Class TTPipeClient
    Public Event ReceivedMessage(ByVal MsgID As Messages.ServerMessages, ByVal oMsg As TTMessage)
    Public Event ServerConnected()

    Private ReadOnly _SyncObject As System.ComponentModel.ISynchronizeInvoke
    Private ReadOnly _PipeName As String
    Private _Pipe As NamedPipeClientStream
    Private ReadOnly _WriteLock As New Object
    Private ReadOnly _Results As New Dictionary(Of Integer, TTMessage)
    Private _MsgID As Integer = 0

    Public Sub New(ByVal iSyncObject As System.ComponentModel.ISynchronizeInvoke)
        _SyncObject = iSyncObject
        _PipeName = PipeWire.PipeName()

        Dim oThread As New Threading.Thread(AddressOf Connect)
        oThread.IsBackground = True
        oThread.Name = "TTNamedPipe client"
        oThread.Start()
    End Sub

    Public ReadOnly Property PipeExists() As Boolean
        Get
            Return PipeWire.PipeExists(_PipeName)
        End Get
    End Property

    Public Function CreateMessage(ByVal lMsg As Messages.ClientMessages, Optional ByVal ID As Integer = 0) As TTMessage
        Return New TTMessage(CLng(lMsg), ID)
    End Function

    ''' <summary>
    ''' Next request ID, from 1 to 30000 and then 1 again.
    ''' </summary>
    Public Function CreateMessageID() As Integer
        SyncLock _WriteLock
            _MsgID = If(_MsgID >= PipeWire.LastClientID, 1, _MsgID + 1)
            Return _MsgID
        End SyncLock
    End Function

    ''' <summary>
    ''' Dropped when no server is connected.
    ''' </summary>
    Public Sub SendMessage(ByVal oMsg As TTMessage)
        Dim oPipe As NamedPipeClientStream = _Pipe
        If oPipe Is Nothing Then Exit Sub
        Try
            PipeWire.Write(oPipe, _WriteLock, oMsg)
        Catch ex As Exception
            ' A broken pipe ends the connection in Connect.
        End Try
    End Sub

    ''' <summary>
    ''' Sends oMsg under a new ID and waits up to msTimeOut for the reply with that ID. Returns
    ''' Nothing when none arrives in time.
    ''' </summary>
    Public Function GetData(ByVal oMsg As TTMessage, Optional ByVal msTimeOut As Integer = 2000) As TTMessage
        Dim oStartTime As Date = Now
        oMsg.ID = CreateMessageID()
        SendMessage(oMsg)

        Do Until HasResult(oMsg.ID) OrElse (Now - oStartTime).TotalMilliseconds >= msTimeOut
            Threading.Thread.Sleep(5)
        Loop
        Return GetResponse(oMsg.ID)
    End Function

    Public Function HasResult(ByVal MsgID As Integer) As Boolean
        SyncLock _Results
            Return _Results.ContainsKey(MsgID)
        End SyncLock
    End Function

    ''' <summary>
    ''' Takes the reply out, so a second call returns Nothing.
    ''' </summary>
    Public Function GetResponse(ByVal MsgID As Integer) As TTMessage
        SyncLock _Results
            Dim oMsg As TTMessage = Nothing
            If _Results.TryGetValue(MsgID, oMsg) Then _Results.Remove(MsgID)
            Return oMsg
        End SyncLock
    End Function

    Private Sub Connect()
        Do
            If Not PipeExists Then
                Threading.Thread.Sleep(20)
                Continue Do
            End If

            Dim oPipe As New NamedPipeClientStream(".", _PipeName, PipeDirection.InOut, PipeOptions.Asynchronous)
            Try
                oPipe.Connect(500)
                _Pipe = oPipe
                Do
                    Dim oMsg As TTMessage = TTMessage.ReadFrom(oPipe)
                    If oMsg Is Nothing Then Exit Do

                    If oMsg.ID > 0 AndAlso oMsg.ID <= PipeWire.LastClientID Then
                        SyncLock _Results
                            _Results(oMsg.ID) = oMsg
                        End SyncLock
                    Else
                        Dispatch(oMsg)
                    End If
                Loop
            Catch ex As Exception
                Threading.Thread.Sleep(20)
            End Try
            _Pipe = Nothing
            oPipe.Dispose()
        Loop
    End Sub

    Private Sub Dispatch(ByVal oMsg As TTMessage)
        If oMsg.MessageType = Messages.ServerMessages.FoundServer Then
            PipeWire.Post(_SyncObject, Sub() RaiseEvent ServerConnected())
        Else
            PipeWire.Post(_SyncObject, Sub() RaiseEvent ReceivedMessage(CType(oMsg.MessageType, Messages.ServerMessages), oMsg))
        End If
    End Sub
End Class
