' Simulates a response receiver that produces fake answers instead of reading hardware. Start
' stores the valid answer characters, opens the poll and launches a BackgroundWorker. For each
' device, the worker schedules a random response time up to 5000 ms ahead and raises Response with
' a generated answer each time one comes due, until EndPolling clears the poll flag. Device IDs
' come from the participant list when one is set, otherwise "1" to "30". The answer's form follows
' the receive-mode flags, and events are raised on the worker's thread with "Simulated" as the
' receiver ID.
Imports System.Threading
Imports Lorvonia.DalveRix
Imports System.IO.Ports
Imports Lorvonia.TTSessionLibrary.SessionBus
Imports System.ComponentModel
Imports System.Management
Imports Lorvonia
Imports Lorvonia.ResponseInterpreter
Class TTSimulated
    Private _Initialized As Boolean = False
    Private _PollOpen As Boolean = False
    ''' <summary>
    ''' Bit flags, read and written one flag at a time through the default indexer, or as a whole
    ''' integer through ReceiveMode.
    ''' </summary>
    Friend _ReceiveMode As RIDevices.ReceiverModes
    Friend _AdvancedReceiveMode As RIDevices.AdvancedReceiverModes = RIDevices.AdvancedReceiverModes.None
    Friend bZeroBased As Boolean = False
    Friend bAllowDuplicates As Boolean = False
    ''' <summary>
    ''' Answer characters given to Start; key and multi-digit modes pick one character from it, so
    ''' it must be non-empty there, since Mod by a zero length throws DivideByZeroException.
    ''' </summary>
    Friend sValid As String
    Private oLock As New Semaphore(1, 1)
    Private WithEvents oBackground As New BackgroundWorker
    Public Event Response(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String)
    Public Event MultiDigitResponse(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String)
    Private oRandom As New Random
    Private _ParticipantList As TTSessionLibrary.TTParticipantList = Nothing

    ''' <summary>
    ''' GenerateRandomResponse and the worker read this value through AdvancedReceiveMode, not
    ''' through _AdvancedReceiveMode.
    ''' </summary>
    Private iAdvancedReceiveMode As Integer = 0
    Public Property ParticipantList() As TTSessionLibrary.TTParticipantList
        Get
            Return _ParticipantList
        End Get
        Set(ByVal value As TTSessionLibrary.TTParticipantList)
            _ParticipantList = value
        End Set
    End Property

    ''' <summary>
    ''' Get is True only when every bit of iMode is set, so with flags 1 and 4 set, asking for 4
    ''' gives (5 And 4) = 4, which is True. Set ORs the bits in or masks them out and leaves the
    ''' other flags untouched.
    ''' </summary>
    Default Public Property ReceiverMode(ByVal iMode As RIDevices.ReceiverModes) As Boolean
        Get
            Return (_ReceiveMode And iMode) = iMode
        End Get
        Set(ByVal value As Boolean)
            If value Then
                _ReceiveMode = _ReceiveMode Or iMode
            Else
                _ReceiveMode = _ReceiveMode And (Not iMode)
            End If
        End Set
    End Property

    Public Property ReceiveMode As Integer
        Get
            Return CInt(_ReceiveMode)
        End Get
        Set(ByVal value As Integer)
            _ReceiveMode = CType(value, RIDevices.ReceiverModes)
        End Set
    End Property
    Public Property AdvancedReceiveMode As Integer
        Get
            Return iAdvancedReceiveMode
        End Get
        Set(ByVal value As Integer)
            iAdvancedReceiveMode = value
        End Set
    End Property
    Public Property ZeroBased As Boolean
        Get
            Return bZeroBased
        End Get
        Set(ByVal value As Boolean)
            bZeroBased = value
        End Set
    End Property
    Public Property AllowDuplicates As Boolean
        Get
            Return bAllowDuplicates
        End Get
        Set(ByVal value As Boolean)
            bAllowDuplicates = value
        End Set
    End Property

    Private Function Initialize() As Boolean
        _Initialized = True
        Return _Initialized
    End Function
    Private Sub RaiseResponse(ByVal DeviceId As String, ByVal Response As String)
        RaiseEvent Response("Simulated", DeviceId, Response)
    End Sub
    Private Sub RaiseMultiDigitResponses(ByVal DeviceId As String, ByVal Response As String)
        RaiseEvent MultiDigitResponse("Simulated", DeviceId, Response)
    End Sub
    Public Sub New()
    End Sub
    Public Sub Refresh()
        Initialize()
    End Sub
    ''' <summary>
    ''' The poll flag is set before the worker starts so its loop condition holds on the first
    ''' check; calling Start while the worker is still busy makes RunWorkerAsync throw
    ''' InvalidOperationException.
    ''' </summary>
    Public Sub Start(ByVal sAnswers As String)
        sValid = sAnswers
        _PollOpen = True
        oBackground.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Only clears the flag; the worker stops after finishing its current pass and sleep.
    ''' </summary>
    Public Sub EndPolling()
        _PollOpen = False
    End Sub
    Public ReadOnly Property IsPolling() As Boolean
        Get
            Return _PollOpen
        End Get
    End Property
    Public Sub Shutdown()
    End Sub
    Dim saShortAnswers As String() = {"Short Answer A", "Short Answer B", "Short Answer C", "Short Answer D", _
                                      "Short Answer E", "Short Answer F", "Short Answer G", "Short Answer H", _
                                      "Short Answer I", "Short Answer J"}
    ''' <summary>
    ''' Modes are tested in a fixed order, so when several flags are set the first match wins.
    ''' Next() is non-negative, so Mod keeps the index in range: with sValid "ABCD" and Next() = 10,
    ''' 10 Mod 4 = 2 gives "C". If nothing matches, the answer is "1".
    ''' </summary>
    Private Function GenerateRandomResponse() As String
        If ReceiverMode(RIDevices.ReceiverModes.KeyData) Then
            Return sValid.Chars(oRandom.Next() Mod sValid.Length)
        ElseIf ReceiverMode(RIDevices.ReceiverModes.MultiDigitData) Then
            Return sValid.Chars(oRandom.Next() Mod sValid.Length)
        ElseIf (AdvancedReceiveMode Or RIDevices.AdvancedReceiverModes.Numeric) = RIDevices.AdvancedReceiverModes.Numeric Then
            Return CStr(oRandom.Next() Mod 10)
        ElseIf ReceiverMode(RIDevices.ReceiverModes.AlphaData) Then
            Return saShortAnswers(oRandom.Next() Mod saShortAnswers.Length)
        Else
            Return CStr(1)
        End If
    End Function
    Private Sub oBackground_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles oBackground.DoWork
        Dim iGenerated() As Long
        Dim iCurrent As Integer
        Dim saDevices() As String
        ' Last valid index into iGenerated and saDevices; the polling loop never reads past it.
        Dim iMax As Integer = 29
        Dim iStart As DateTime
        iStart = Now
        ' With no list, thirty devices "1" to "30" each get a first response time between 0 and
        ' 5000 ms after start.
        If _ParticipantList Is Nothing Then
            ReDim iGenerated(0 To 29)
            ReDim saDevices(0 To 29)
            iMax = 29
            For iCurrent = 0 To 29
                saDevices(iCurrent) = CStr(iCurrent + 1)
                iGenerated(iCurrent) = CLng(oRandom.NextDouble() * 5000)
            Next
        Else
            ' Arrays are sized Count+1, but only participants with an assigned ID or at least one
            ' device fill a slot. iMax becomes filled slots minus one, so the unused tail is never
            ' read, and with no usable participants it is -1 and the loop does nothing.
            ReDim iGenerated(0 To _ParticipantList.Count)
            ReDim saDevices(0 To _ParticipantList.Count)
            iCurrent = 0
            For Each Participant As TTSessionLibrary.TTParticipant In _ParticipantList.Participants
                If Participant.AssignedDeviceID <> "" Then
                    saDevices(iCurrent) = Participant.AssignedDeviceID
                    iGenerated(iCurrent) = CLng(oRandom.NextDouble() * 5000)
                    iCurrent = iCurrent + 1
                ElseIf Participant.DeviceCount > 0 Then
                    saDevices(iCurrent) = Participant.Device(0)
                    iGenerated(iCurrent) = CLng(oRandom.NextDouble() * 5000)
                    iCurrent = iCurrent + 1
                End If
            Next Participant
            iMax = iCurrent - 1
        End If
        Dim iCurrentTime As Long = 0
        Do While IsPolling
            ' Elapsed milliseconds since the worker began, compared against each device's due
            ' time.
            iCurrentTime = CLng((Now - iStart).TotalMilliseconds)
            For iCurrent = 0 To iMax
                ' A due device gets its next time by adding to its previous due time rather than
                ' to now. A device that fell behind can therefore fire on several passes in a row:
                ' due at 1200 with 3000 added gives 4200, even if the current time is 1300.
                If iGenerated(iCurrent) < iCurrentTime Then
                    If ReceiverMode(RIDevices.ReceiverModes.KeyData) Or _
                        ReceiverMode(RIDevices.ReceiverModes.MultiDigitData) Or _
                        ReceiverMode(RIDevices.ReceiverModes.AlphaData) Then
                        RaiseResponse(saDevices(iCurrent), GenerateRandomResponse())
                    Else
                        If (AdvancedReceiveMode Or -1) Then
                            RaiseResponse(saDevices(iCurrent), GenerateRandomResponse())
                        End If
                    End If
                    iGenerated(iCurrent) += oRandom.NextDouble() * 5000  ' max 5 seconds between responses
                End If
            Next
            ' A 1 ms pause keeps the loop from spinning a core at full load.
            Thread.Sleep(1)
        Loop

    End Sub
End Class
