''' <summary>
''' Acts as the server end of the pipe on top of the shared NamedPipeCommunication module. It turns
''' incoming client messages into events and offers both one-way sends and a blocking
''' request/response call. Focus notifications are marshalled onto the thread of the supplied
''' ISynchronizeInvoke, while client messages are raised directly from the module's callback.
''' WaitForResponse tags each outgoing message with a fresh ID and polls the module until a result
''' with that ID arrives or the timeout passes.
''' </summary>
Public Class TTPipeServer
    ''' <summary>
    ''' Request IDs cycle from 30001 to 60000. After 60000 is handed out, the counter wraps back to
    ''' 30001.
    ''' </summary>
    Private _NextMsgID As Integer = 30001
    ''' <summary>
    ''' Allows only one WaitForResponse at a time, so ID allocation, sending and polling are never
    ''' interleaved between callers.
    ''' </summary>
    Private oLock As New Threading.Semaphore(1, 1)

    Public Event ReceivedMessage(ByVal MsgID As Messages.ClientMessages, ByVal oMsg As TTMessage)
    Public Event Focus()
    Public Event ClientConnected()
    Public Event LostClient()

    Private Delegate Sub RaiseFocusDelegate()
    Private _SyncObject As System.ComponentModel.ISynchronizeInvoke

    Private Sub RaiseFocus()
        RaiseEvent Focus()
    End Sub

    Private oRaiseFocus As New RaiseFocusDelegate(AddressOf RaiseFocus)

    Public Sub New(ByVal iSyncObject As System.ComponentModel.ISynchronizeInvoke)
        _SyncObject = iSyncObject

        NamedPipeCommunication.StartupServer(iSyncObject)
        AddHandler NamedPipeCommunication.ReceivedClientMessage, AddressOf ReceivedClientMessage
        AddHandler NamedPipeCommunication.ReceivedFocusMessage, AddressOf ReceivedFocusMessage
    End Sub
    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return NamedPipeCommunication.IsConnected
        End Get
    End Property
    Private Sub ReceivedFocusMessage()
        ' BeginInvoke returns at once and runs RaiseFocus on the sync object's thread, so Focus
        ' handlers can work with objects owned by that thread.
        _SyncObject.BeginInvoke(oRaiseFocus, Nothing)
    End Sub
    Private Sub ReceivedClientMessage(ByVal lMsg As Messages.ClientMessages, ByVal oMsg As TTMessage)
        If lMsg = Messages.ClientMessages.LostClient Then
            RaiseEvent LostClient()

        ElseIf lMsg = Messages.ClientMessages.FoundClient Then
            RaiseEvent ClientConnected()

        Else
            RaiseEvent ReceivedMessage(lMsg, oMsg)
        End If
    End Sub
    Public Function CreateMessage(ByVal lMsg As Messages.ServerMessages, Optional ByVal ID As Integer = 0) As TTMessage
        Return New TTMessage(CLng(lMsg), ID)

    End Function
    Public Sub SendMessage(ByVal oMsg As TTMessage)
        NamedPipeCommunication.SendServerMessage(oMsg)
    End Sub
    Public Function HasResult(ByVal MsgID As Integer) As Boolean
        Return NamedPipeCommunication.HasResult(MsgID)
    End Function
    Public Function GetResponse(ByVal MsgID As Integer) As TTMessage
        Return NamedPipeCommunication.GrabResult(MsgID)
    End Function
    ''' <summary>
    ''' Returns Nothing on an exception, and also on timeout, because the function then ends without
    ''' a Return.
    ''' </summary>
    Public Function WaitForResponse(ByVal oMsg As TTMessage, Optional ByVal msTimeOut As Integer = 2000) As TTMessage
        oLock.WaitOne()
        Try
            Dim oStartTime As Date = Now
            Dim lMsgId As Integer = _NextMsgID

            _NextMsgID += 1

            If _NextMsgID > 60000 Then _NextMsgID = 30001
            oMsg.ID = lMsgId

            NamedPipeCommunication.SendServerMessage(oMsg)

            ' Checks every 5 ms, so the default 2000 ms timeout allows roughly 400 checks.
            Do Until HasResult(lMsgId) OrElse (Now - oStartTime).TotalMilliseconds >= msTimeOut
                Threading.Thread.Sleep(5)
            Loop

            If NamedPipeCommunication.HasResult(lMsgId) Then
                Return NamedPipeCommunication.GrabResult(lMsgId)
            End If
        Catch ex As Exception
            Return Nothing
        Finally
            oLock.Release()

        End Try


    End Function
End Class
