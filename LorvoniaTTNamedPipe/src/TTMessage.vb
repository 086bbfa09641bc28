''' <summary>
''' One message on the pipe: a code from ServerMessages or ClientMessages, an ID that pairs a reply
''' with its request (0 when no reply is awaited), and named string values. Keys are matched
''' without regard to case, and a key never set reads as "".
''' </summary>
Public Class TTMessage
    Private ReadOnly _MessageType As Long
    Private ReadOnly _Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal MessageType As Long, ByVal ID As Integer)
        _MessageType = MessageType
        Me.ID = ID
    End Sub

    Public Property ID() As Integer

    Friend ReadOnly Property MessageType() As Long
        Get
            Return _MessageType
        End Get
    End Property

    Public Property Value(ByVal Key As String) As String
        Get
            Dim sValue As String = Nothing
            If _Values.TryGetValue(Key, sValue) Then Return sValue
            Return ""
        End Get
        Set(ByVal sValue As String)
            _Values(Key) = If(sValue, "")
        End Set
    End Property

    ''' <summary>
    ''' Wire form of one message: its payload length (Int32), then the code (Int64), the ID (Int32),
    ''' the number of values (Int32) and each key and value as length-prefixed UTF-8 strings.
    ''' </summary>
    Friend Function ToBytes() As Byte()
        Dim oPayload As New IO.MemoryStream()
        Dim oWriter As New IO.BinaryWriter(oPayload, Text.Encoding.UTF8)
        oWriter.Write(0)
        oWriter.Write(_MessageType)
        oWriter.Write(ID)
        oWriter.Write(_Values.Count)
        For Each oPair As KeyValuePair(Of String, String) In _Values
            oWriter.Write(oPair.Key)
            oWriter.Write(oPair.Value)
        Next
        oWriter.Flush()
        Dim bytes() As Byte = oPayload.ToArray()
        BitConverter.GetBytes(bytes.Length - 4).CopyTo(bytes, 0)
        Return bytes
    End Function

    ''' <summary>
    ''' Reads the next message, or returns Nothing when the other end has closed the pipe.
    ''' </summary>
    Friend Shared Function ReadFrom(ByVal oStream As IO.Stream) As TTMessage
        Dim lengthBytes() As Byte = ReadExactly(oStream, 4)
        If lengthBytes Is Nothing Then Return Nothing
        Dim payload() As Byte = ReadExactly(oStream, BitConverter.ToInt32(lengthBytes, 0))
        If payload Is Nothing Then Return Nothing

        Dim oReader As New IO.BinaryReader(New IO.MemoryStream(payload), Text.Encoding.UTF8)
        Dim oMsg As New TTMessage(oReader.ReadInt64(), oReader.ReadInt32())
        For i As Integer = 1 To oReader.ReadInt32()
            Dim sKey As String = oReader.ReadString()
            oMsg.Value(sKey) = oReader.ReadString()
        Next
        Return oMsg
    End Function

    Private Shared Function ReadExactly(ByVal oStream As IO.Stream, ByVal count As Integer) As Byte()
        Dim bytes(count - 1) As Byte
        Dim done As Integer = 0
        Do While done < count
            Dim n As Integer = oStream.Read(bytes, done, count - done)
            If n <= 0 Then Return Nothing
            done += n
        Loop
        Return bytes
    End Function
End Class

''' <summary>
''' What both ends share: the pipe's name, how to see that the server's pipe exists, and the ID
''' ranges. IDs 1 to 30000 are the client's requests (TTPipeClient.CreateMessageID) and 30001 to
''' 60000 the server's (TTPipeServer.WaitForResponse); a message carrying an ID from the other
''' end's range is a reply and is kept for HasResult and GrabResult instead of being raised.
''' </summary>
Friend Module PipeWire
    Friend Const LastClientID As Integer = 30000

    ''' <summary>
    ''' The environment variable TT_PIPE_NAME overrides the name, so that tests and several
    ''' installations can run side by side.
    ''' </summary>
    Friend Function PipeName() As String
        Dim sName As String = Environment.GetEnvironmentVariable("TT_PIPE_NAME")
        If String.IsNullOrEmpty(sName) Then sName = "Lorvonia.TTNamedPipe"
        Return sName
    End Function

    Friend Function PipeExists(ByVal sName As String) As Boolean
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Return Array.IndexOf(IO.Directory.GetFiles("\\.\pipe\"), "\\.\pipe\" & sName) >= 0
        End If
        ' Mono on Unix keeps a pipe server as a Unix domain socket in the temp folder, removed when
        ' the server closes.
        Return IO.File.Exists(IO.Path.Combine(IO.Path.GetTempPath(), "CoreFxPipe_" & sName))
    End Function

    Friend Sub Write(ByVal oStream As IO.Stream, ByVal oLock As Object, ByVal oMsg As TTMessage)
        Dim bytes() As Byte = oMsg.ToBytes()
        SyncLock oLock
            oStream.Write(bytes, 0, bytes.Length)
            oStream.Flush()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs oAction on the synchronizing object's thread without waiting for it, so the reading
    ''' thread keeps storing replies while a handler shows a dialog or waits for a response.
    ''' </summary>
    Friend Sub Post(ByVal oSync As System.ComponentModel.ISynchronizeInvoke, ByVal oAction As Action)
        If oSync IsNot Nothing AndAlso oSync.InvokeRequired Then
            oSync.BeginInvoke(oAction, Nothing)
        Else
            oAction()
        End If
    End Sub
End Module
