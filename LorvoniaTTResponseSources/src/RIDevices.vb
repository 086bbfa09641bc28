' Tracks a set of USB response receivers, relays their events and builds fixed 37-byte command
' frames for them. The constructor only counts attached devices. Refresh closes and rebuilds the
' receiver list through Initialize, which keeps each receiver whose device name matches the
' expected prefix and points its six events at this object's forwarding methods. Those methods
' re-raise each event with the receiver's SerialNumber in place of the sender object. The polling
' methods loop over the list under a one-slot semaphore, and every Send* builder hands its frame
' to SendMessage, which queues it on each receiver reporting version 4.7 or later.
Imports System.Threading
Imports System.Security.Cryptography
Friend Class RIDevices

	''' <summary>
	''' A receiver's raw events arrive through the handler fields below and are re-raised here,
	''' keyed by the receiver's serial number instead of the receiver object.
	''' </summary>
	Public Event Response(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String)
	Public Event MultiDigitResponse(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String)
	Public Event Feedback(ByVal ReceiverID As String, ByVal DeviceID As String, ByVal Feedback As String)
    Public Event UserData(ByVal ReceiverID As String, ByVal Deviceid As String, ByVal FName As String, ByVal LName As String, ByVal UserInfo As String)
    Public Event PresentationData(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Command As String)
    ''' <summary>
    ''' These four events are raised only through the Friend Raise* methods below, because a VB
    ''' event can be raised only from inside its declaring class.
    ''' </summary>
    Public Event TestBlock(ByVal e As NXTTestResponseEventArgs)
    Public Event TestData(ByVal ReceiverID As String, ByVal DeviceID As String, ByVal Control As String, ByVal Data() As String)
    Public Event TestMessage(ByVal e As NXTTestResponseEventArgs)
    Public Event TestResponse(ByVal e As NXTTestResponseEventArgs)
    Public Event TestSend(ByVal e As NXTTestResponseEventArgs)

    ''' <summary>
    ''' One delegate per event kind, created once and shared by every receiver, so all receivers
    ''' feed the same forwarding methods.
    ''' </summary>
    Private NewResponseHandler As iReceiver.ResponseEventHandler = AddressOf Responses
	Private NewMultiDigitResponseHandler As iReceiver.MultiDigitResponseEventHandler = AddressOf MultiDigitResponses
    Private NewFeedbackHandler As iReceiver.FeedbackEventHandler = AddressOf Feedbacks
    Private NewUserDataHandler As iReceiver.UserDataEventHandler = AddressOf UserDatas
    Private NewTestDataHandler As iReceiver.TestDataEventHandler = AddressOf TestDatas
    Private NewPresentationDataHandler As iReceiver.PresentationDataEventHandler = AddressOf PresentationDatas

    ''' <summary>
    ''' Cleared and refilled by Initialize, and set to Nothing by Shutdown. Initialize recreates it
    ''' when it is Nothing, so Refresh works after Shutdown.
    ''' </summary>
    Private _Receivers As New List(Of iReceiver)
    ''' <summary>
    ''' Count reported by the device library; it is zero when that call fails.
    ''' </summary>
    Private _ReceiversDetected As Integer = 0
    Private _Initialized As Boolean = False
    Private _PollOpen As Boolean = False
    ''' <summary>
    ''' Bit set of ReceiverModes flags. It is read and written through the default ReceiverMode
    ''' property or as a raw integer through ReceiveMode.
    ''' </summary>
    Friend _ReceiveMode As ReceiverModes
    Friend _AdvReceiveMode As AdvancedReceiverModes = AdvancedReceiverModes.None
    Friend bZeroBased As Boolean = False
    Friend bAllowDuplicates As Boolean = False
    Private oLock As New Semaphore(1, 1)

    ''' <summary>
    ''' Each member is a distinct power of two, so modes can be combined with Or and tested with
    ''' And.
    ''' </summary>
    Enum ReceiverModes
        Disabled = 0 '00000000000000000000000000000000
        KeyData = 1 '00000000000000000000000000000001
        UserData = 2 '00000000000000000000000000000010
        AlphaData = 4 '00000000000000000000000000000100
        MultiDigitData = 8 '00000000000000000000000000001000
        QuestionData = 16 '00000000000000000000000000010000
        PresenterData = 32 '00000000000000000000000000100000
        CorrectPollData = 64 '00000000000000000000000001000000
        MultiDigitTestData = 128 '00000000000000000000000010000000 
        SingleDigitTestData = 256 '00000000000000000000000100000000
        SpecialUserData = 512 '00000000000000000000001000000000
        StreamData = 65536
    End Enum
    ''' <summary>
    ''' StartUserDataPolling resets this to None before starting.
    ''' </summary>
    Enum AdvancedReceiverModes
        None = 0
        Alpha = 97
        MultRespNumeric = 138
        Numeric = 120
        [Fraction] = 121
        Equation = 133
        [Essay] = 134
        MultRespAlpha = 137
        TrueFalse = 140
        SingleNumeric = 142
        SingleAlpha = 143
        StudentID = 144
    End Enum

    ''' <summary>
    ''' Each Raise* wrapper lets other code in the assembly raise the matching event on this object.
    ''' </summary>
    Friend Sub RaiseTestBlock(ByVal oMsg As NXTTestResponseEventArgs)
        RaiseEvent TestBlock(oMsg)
    End Sub
    Friend Sub RaiseTestMessage(ByVal oMsg As NXTTestResponseEventArgs)
        RaiseEvent TestMessage(oMsg)
    End Sub
    Friend Sub RaiseTestResponse(ByVal oMsg As NXTTestResponseEventArgs)
        RaiseEvent TestResponse(oMsg)
    End Sub
    Friend Sub RaiseTestSend(ByVal oMsg As NXTTestResponseEventArgs)
        RaiseEvent TestSend(oMsg)
    End Sub
    ''' <summary>
    ''' Tests or sets a single flag. For example, with _ReceiveMode = KeyData Or UserData = 3,
    ''' ReceiverMode(UserData) gives 3 And 2 = 2 and returns True, and setting it False leaves 3 And
    ''' Not 2 = 1.
    ''' </summary>
    Default Public Property ReceiverMode(ByVal iMode As ReceiverModes) As Boolean
        Get
            ' Disabled is 0, so asking for Disabled always returns True, since 0 And x is 0.
            Return (_ReceiveMode And iMode) = iMode
        End Get
        Set(ByVal bValue As Boolean)
            If bValue Then
                _ReceiveMode = _ReceiveMode Or iMode
            Else
                _ReceiveMode = _ReceiveMode And (Not (iMode))
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the default property, this replaces the whole flag set and accepts any integer,
    ''' including bits that no enum member names.
    ''' </summary>
    Public Property ReceiveMode() As Integer
        Get
            Return _ReceiveMode
        End Get
        Set(ByVal Value As Integer)
            _ReceiveMode = Value
        End Set
    End Property
    Public Property AdvReceiveMode() As AdvancedReceiverModes
        Get
            Return _AdvReceiveMode
        End Get
        Set(ByVal Value As AdvancedReceiverModes)
            _AdvReceiveMode = Value
        End Set
    End Property
	''' <summary>
	''' Returns 32 uppercase hex digits of an MD5 hash, rotated right by one character.
	''' </summary>
	Private Function GenKey(ByVal NewValue As String) As String
		Dim oMD5 As New MD5CryptoServiceProvider()
		' Calculate the hash value of local string.
		Dim iCharSum As Integer = 0
		Dim i As Integer
		Dim b As Byte()
		For i = 0 To NewValue.Length - 1
			' Adds up the character codes. For "AB" that is 65 + 66 = 131, so the text hashed is
			' "131AB".
			iCharSum += Asc(NewValue.Substring(i, 1))
		Next
		' The decimal sum is put before the input, so two strings with the same characters in a
		' different order still hash different text.
		b = oMD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(iCharSum.ToString() & NewValue))
		Dim sb As New System.Text.StringBuilder(32)
		For i = 0 To b.Length - 1
			sb.AppendFormat("{0,2:X2}", b(i))
		Next
		' Moves the last hex digit to the front, so for a 32-digit string the result is digit 32
		' followed by digits 1 to 31.
		Return sb.ToString().Substring(sb.ToString().Length - 1, 1) & sb.ToString().Substring(0, sb.ToString().Length - 1)
	End Function
	''' <summary>
	''' Rebuilds the receiver list from scratch. Returns False as soon as a built receiver reports
	''' Disabled or building one throws; receivers after it are not built and _Initialized keeps its old value. Otherwise
	''' returns True, even when no device was found.
	''' </summary>
	Private Function Initialize() As Boolean
		' The list is emptied before counting. After a failed rebuild it holds only the receivers
		' built before the failure.
		If _Receivers Is Nothing Then _Receivers = New List(Of iReceiver)
		_Receivers.Clear()
		' Refreshes _ReceiversDetected. When the count call fails it is zero, the block below is
		' skipped, and the method still returns True.
		CheckDevices()
        System.Console.WriteLine("Devices Detected = " & _ReceiversDetected)
        If _ReceiversDetected > 0 Then
            Try
                oLock.WaitOne()
                Dim oReceiver As FTDIReceiver
                Dim cName As String
                For i As Integer = 0 To _ReceiversDetected - 1
                    ' Fixed 64-space buffer for the name call. If that call throws, the buffer
                    ' stays all spaces, matches neither prefix test, and the device is skipped.
                    cName = Space(64)
                    Try
                        FT_Status = FT_GetDeviceString(i, cName, 1073741826)
                    Catch e As Exception

                    End Try
                    ' Devices whose name starts with the longer prefix but lacks "Receiver" are
                    ' skipped. Other names that start with the shorter prefix are built on the
                    ' next line.
                    If cName.StartsWith("ResponseCard(R) RF") And Not cName.Contains("Receiver") Then Continue For
                    If cName.StartsWith("ResponseCard") Then
                        oReceiver = New FTDIReceiver(i, Me)
                        System.Console.WriteLine("Built Receiver " & i)
                        ' The Finally below still releases the lock. Receivers already added stay
                        ' in the list with their handlers attached.
                        If oReceiver.Disabled Then Return False
                        _Receivers.Add(oReceiver)
                        ' Handlers are attached only after the receiver is added, and only for
                        ' receivers that were not Disabled.
                        AddHandler oReceiver.Response, NewResponseHandler
                        AddHandler oReceiver.MultiDigitResponse, NewMultiDigitResponseHandler
                        AddHandler oReceiver.Feedback, NewFeedbackHandler
                        AddHandler oReceiver.UserData, NewUserDataHandler
                        AddHandler oReceiver.TestData, NewTestDataHandler
                        AddHandler oReceiver.PresentationData, NewPresentationDataHandler
                    End If
                Next
            Catch
                Return False
            Finally
                oLock.Release()
            End Try
        End If
        _Initialized = True
        Return _Initialized
	End Function
	''' <summary>
	''' Writes the device count straight into _ReceiversDetected through the ByRef argument, then
	''' forces it to zero on any nonzero status.
	''' </summary>
	Private Sub CheckDevices()
		FT_Status = FT_GetNumberOfDevices(_ReceiversDetected, vbNullChar, &H80000000)
        If FT_Status <> 0 Then _ReceiversDetected = 0
	End Sub
	''' <summary>
	''' Each forwarder drops the sender object and passes its SerialNumber as ReceiverID.
	''' </summary>
	Private Sub Responses(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Response As String)
		RaiseEvent Response(Sender.SerialNumber, DeviceId, Response)
	End Sub
	Private Sub MultiDigitResponses(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Response As String)
		RaiseEvent MultiDigitResponse(Sender.SerialNumber, DeviceId, Response)
	End Sub
    Private Sub Feedbacks(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Feedback As String)
		RaiseEvent Feedback(Sender.SerialNumber, DeviceId, Feedback)
    End Sub
    ''' <summary>
    ''' The Control argument is received but not passed on, since the public UserData event has no
    ''' such parameter.
    ''' </summary>
    Private Sub UserDatas(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Control As String, ByVal FName As String, ByVal LName As String, ByVal UserInfo As String)
        RaiseEvent UserData(Sender.SerialNumber, DeviceId, FName, LName, UserInfo)
    End Sub
    Private Sub TestDatas(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Control As String, ByVal Data() As String)
        RaiseEvent TestData(Sender.SerialNumber, DeviceId, Control, Data)
    End Sub
    Private Sub PresentationDatas(ByRef Sender As iReceiver, ByVal DeviceId As String, ByVal Command As String)
        RaiseEvent PresentationData(Sender.SerialNumber, DeviceId, Command)
    End Sub
    ''' <summary>
    ''' Only counts devices. No receiver exists until Refresh runs Initialize, so the list stays
    ''' empty until then.
    ''' </summary>
    Public Sub New()
        FT_Status = FT_GetNumberOfDevices(_ReceiversDetected, vbNullChar, &H80000000)
    End Sub
    ''' <summary>
    ''' Stops polling and closes open receivers before rebuilding, so no receiver of the old list is
    ''' left open or polling.
    ''' </summary>
    Public Sub Refresh()
        If _Receivers IsNot Nothing AndAlso _Receivers.Count > 0 Then
            ' EndPolling takes and releases the lock before Initialize waits on it, so the two
            ' waits happen one after the other.
            If _PollOpen Then EndPolling()
            For i As Integer = 0 To _Receivers.Count - 1
                With _Receivers(i)
                    If .IsOpen Then .Close()
                End With
            Next
        End If
        ' The Boolean result is discarded. After a failure the list holds whatever Initialize
        ' built before it stopped.
        Initialize()
    End Sub
    ''' <summary>
    ''' Unlike the other start methods, this takes no lock and catches nothing. An exception stops
    ''' the loop and leaves _PollOpen unchanged.
    ''' </summary>
    Public Sub StartPolling()
        If _Receivers IsNot Nothing AndAlso _Receivers.Count > 0 Then
            For Each oReciever As iReceiver In _Receivers
                oReciever.StartPolling()
            Next
            _PollOpen = True
        End If
    End Sub
    Public Sub ToggleTestStart(ByVal bShouldAllow As Boolean)
        If _Receivers IsNot Nothing AndAlso _Receivers.Count > 0 Then
            For Each oReciever As iReceiver In _Receivers
                oReciever.ToggleTestStart(bShouldAllow)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each receiver's failure is swallowed, so one failing receiver does not stop the others from
    ''' starting.
    ''' </summary>
    Public Sub StartUserDataPolling()
        _AdvReceiveMode = AdvancedReceiverModes.None
        If _Receivers IsNot Nothing AndAlso _Receivers.Count > 0 Then
            Try
                oLock.WaitOne()
                For Each oReciever As iReceiver In _Receivers
                    Try
                        oReciever.StartUserDataPolling()
                    Catch ex As Exception

                    End Try
                Next
            Catch e As Exception

            Finally
                oLock.Release()
            End Try
            ' Also reached when a receiver threw inside the loop. In that case the receivers after
            ' it are still started.
            _PollOpen = True
        End If
    End Sub
    ''' <summary>
    ''' Passes the same answer string to every receiver, following the same lock and per-receiver
    ''' catch pattern as StartUserDataPolling.
    ''' </summary>
    Public Sub StartCorrectPolling(ByVal sAnswers As String)
        If _Receivers IsNot Nothing AndAlso _Receivers.Count > 0 Then
            Try
                oLock.WaitOne()
                For Each oReciever As iReceiver In _Receivers
                    Try
                        oReciever.StartCorrectPolling(sAnswers)
                    Catch ex As Exception

                    End Try
                Next
            Catch e As Exception

            Finally
                oLock.Release()
            End Try
            _PollOpen = True
        End If
    End Sub
    ''' <summary>
    ''' Shutdown and Refresh call this when _PollOpen is set. Per-receiver errors are swallowed, so
    ''' the flag is cleared even when a receiver failed to stop.
    ''' </summary>
    Public Sub EndPolling()
        If _Receivers IsNot Nothing AndAlso _Receivers.Count > 0 Then
            Try
                oLock.WaitOne()
                For Each oReciever As iReceiver In _Receivers
                    Try
                        oReciever.EndPolling()
                    Catch ex As Exception

                    End Try
                Next
            Catch e As Exception

            Finally
                oLock.Release()
            End Try
            _PollOpen = False
        End If
    End Sub
    Public ReadOnly Property IsPolling() As Boolean
        Get
            Return _PollOpen
        End Get
    End Property
    ''' <summary>
    ''' Closes and removes receivers from the front until the list is empty, then drops the list
    ''' itself.
    ''' </summary>
    Public Sub Shutdown()
		If _Receivers IsNot Nothing Then
			If _Receivers.Count > 0 Then
				If _PollOpen Then EndPolling()
				Do While _Receivers.Count > 0
                    If _Receivers(0).IsOpen Then _Receivers(0).Close()
                    _Receivers.RemoveAt(0)
                Loop
			End If
			_Receivers.Clear()
			' From here on, Receivers returns Nothing until Refresh rebuilds the list.
			_Receivers = Nothing
		End If
	End Sub
    Public ReadOnly Property Receivers() As IEnumerable(Of iReceiver)
        Get
            Return _Receivers
        End Get
    End Property
    ''' <summary>
    ''' An index outside 0 to Count - 1 gives Nothing instead of throwing.
    ''' </summary>
    Public ReadOnly Property Receiver(ByVal Index As Integer) As iReceiver
        Get
            If Index >= 0 AndAlso Index < _Receivers.Count Then
                Return _Receivers.Item(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property ReceiverCount() As Integer
        Get
            Return _Receivers.Count
        End Get
    End Property
    ''' <summary>
    ''' Has no declared return type, so it returns the Boolean as Object. The result is True only if
    ''' at least one receiver accepted the frame.
    ''' </summary>
    Public Function SendMessage(ByVal Msg() As Byte)
        Dim bGood As Boolean = False
        Dim oDo As FTDIReceiver
        For Each oDo In _Receivers
            ' Val parses the leading number of the version text, so "4.10" reads as 4.1 and is
            ' skipped, while "5.0" passes.
            If Val(oDo.Version) >= 4.7 Then
                oDo.AddMessage(Msg)
                bGood = True
            End If
        Next
        Return bGood
	End Function
	''' <summary>
	''' Every builder below fills the same 37-byte frame. Bytes 0 and 1 are constant start bytes,
	''' bytes 2 to 7 are the first six DeviceID characters, byte 8 is a command code and byte 35 is
	''' 3. DeviceID must have at least six characters.
	''' </summary>
	Public Sub SendTestStartResponse(ByVal DeviceID As String, ByVal bVersionPrompt As Boolean, ByVal bHighStakes As Boolean, ByVal iStudentIDMode As DalveRix.HIDDevice.StudentIDMode, ByVal iResultsMode As DalveRix.HIDDevice.ResultsMode, ByVal iUserIDInput As DalveRix.HIDDevice.UserIDInput, ByVal iVersionInput As DalveRix.HIDDevice.VersionInput, ByVal bNameVerify As Boolean, ByVal bTimed As Boolean, ByVal bWipe As Boolean, ByVal iTotalSeconds As Integer, ByVal iTestStartMode As DalveRix.HIDDevice.TestStartMode, ByVal DeviceIndex As Integer)
		Dim bMsg(36) As Byte
		bMsg(0) = 2
		bMsg(1) = 84
		Dim iPtr As Integer
		For iPtr = 0 To 5
			bMsg(iPtr + 2) = AscW(DeviceID.Chars(iPtr))
		Next
		bMsg(8) = &HF1S 'Test Start Characteristics
        ' Byte 9 packs TestStartMode×64, UserIDInput×16 and VersionInput×4 with HighStakes (+1)
        ' and Wipe (+2). For example, modes 1, 2 and 1 with HighStakes give 64 + 32 + 4 + 1 = 101.
        ' Each value must stay within its bit range, or the sum passes 255 and cannot be stored in
        ' a byte.
        bMsg(9) = iTestStartMode * 64
        If bHighStakes Then bMsg(9) += 1
		If bWipe Then bMsg(9) += 2
		bMsg(9) += (iUserIDInput * &H10S) + (iVersionInput * 4)
        ' Byte 10 packs StudentIDMode×64 and ResultsMode×4 with VersionPrompt (+32), a constant
        ' 16, NameVerify (+2) and Timed (+1).
        bMsg(10) = (iStudentIDMode * 64) + (iResultsMode * 4)
		If bVersionPrompt Then bMsg(10) += 32
		bMsg(10) += 16
		If bNameVerify Then bMsg(10) += 2
		If bTimed Then bMsg(10) += 1
		' Writes DeviceIndex as six ASCII digits, most significant first, so 1234 becomes
		' "001234". Digits above the sixth are dropped.
		For iPtr = 5 To 0 Step -1
			bMsg(11 + iPtr) = (DeviceIndex Mod 10 + &H30S)
			DeviceIndex = Math.Floor(DeviceIndex / 10)
		Next
		' Time fields are characters offset from '0'. Here "\" is integer division, so each
		' digit is truncated rather than rounded.
		bMsg(17) = (iTotalSeconds \ 36000 + &H30S)
		' Digits are hh, mm and ss. For example, 5025 seconds gives 0, 1, 2, 3, 4, 5, so "012345"
		' means 1:23:45.
		bMsg(18) = (iTotalSeconds \ 3600 Mod 10 + &H30S)
		bMsg(19) = (iTotalSeconds \ 600 Mod 6 + &H30S)
		bMsg(20) = (iTotalSeconds \ 60 Mod 10 + &H30S)
		bMsg(21) = (iTotalSeconds \ 10 Mod 6 + &H30S)
		bMsg(22) = (iTotalSeconds Mod 10 + &H30S)
		For iPtr = 0 To 12
			bMsg(23 + iPtr) = &H20S
		Next
		bMsg(35) = 3
		SendMessage(bMsg)
	End Sub
    ''' <summary>
    ''' Same frame layout as the start response, but with command code F2. Byte 9's top field is 64
    ''' when the version is accepted, instead of a start mode.
    ''' </summary>
    Public Sub SendTestVersionResponse(ByVal DeviceID As String, ByVal bVersionPrompt As Boolean, ByVal bHighStakes As Boolean, ByVal iStudentIDMode As DalveRix.HIDDevice.StudentIDMode, ByVal iResultsMode As DalveRix.HIDDevice.ResultsMode, ByVal iUserIDInput As DalveRix.HIDDevice.UserIDInput, ByVal iVersionInput As DalveRix.HIDDevice.VersionInput, ByVal bNameVerify As Boolean, ByVal bTimed As Boolean, ByVal bWipe As Boolean, ByVal iTotalSeconds As Integer, ByVal bVersionAccepted As Boolean, ByVal TotalQuestions As Integer)
		Dim bMsg(36) As Byte
		bMsg(0) = 2
		bMsg(1) = 84
		Dim iPtr As Integer
		For iPtr = 0 To 5
			bMsg(iPtr + 2) = AscW(DeviceID.Chars(iPtr))
		Next
		bMsg(8) = &HF2S 'Test Start Characteristics
        If bVersionAccepted Then bMsg(9) = 64 Else bMsg(9) = 0
		If bHighStakes Then bMsg(9) += 1
		If bWipe Then bMsg(9) += 2
		bMsg(9) += (iUserIDInput * &H10S) + (iVersionInput * 4)
        bMsg(10) = (iStudentIDMode * 64) + (iResultsMode * 4)
		If bVersionPrompt Then bMsg(10) += 32
		bMsg(10) += 16
		If bNameVerify Then bMsg(10) += 2
		If bTimed Then bMsg(10) += 1
		' Three ASCII digits of TotalQuestions, so 123 gives "123". Counts above 999 do not fit in
		' three digits.
		bMsg(11) = (TotalQuestions \ 100 + &H30S)
		bMsg(12) = (TotalQuestions \ 10 Mod 10 + &H30S)
		bMsg(13) = (TotalQuestions Mod 10 + &H30S)
		bMsg(14) = (iTotalSeconds \ 36000 + &H30S)
		bMsg(15) = (iTotalSeconds \ 3600 Mod 10 + &H30S)
		bMsg(16) = (iTotalSeconds \ 600 Mod 6 + &H30S)
		bMsg(17) = (iTotalSeconds \ 60 Mod 10 + &H30S)
		bMsg(18) = (iTotalSeconds \ 10 Mod 6 + &H30S)
		bMsg(19) = (iTotalSeconds Mod 10 + &H30S)
		For iPtr = 0 To 15
			bMsg(20 + iPtr) = &H20S
		Next
		bMsg(35) = 3
		SendMessage(bMsg)
	End Sub
    ''' <summary>
    ''' Identical in layout to SendTestVersionResponse, except for command code F3 and the
    ''' acceptance flag, which here reports the user ID.
    ''' </summary>
    Public Sub SendTestUserIDVerifyResponse(ByVal DeviceID As String, ByVal bVersionPrompt As Boolean, ByVal bHighStakes As Boolean, ByVal iStudentIDMode As DalveRix.HIDDevice.StudentIDMode, ByVal iResultsMode As DalveRix.HIDDevice.ResultsMode, ByVal iUserIDInput As DalveRix.HIDDevice.UserIDInput, ByVal iVersionInput As DalveRix.HIDDevice.VersionInput, ByVal bNameVerify As Boolean, ByVal bTimed As Boolean, ByVal bWipe As Boolean, ByVal iTotalSeconds As Integer, ByVal bUserIDAccepted As Boolean, ByVal TotalQuestions As Integer)
		Dim bMsg(36) As Byte
		bMsg(0) = 2
		bMsg(1) = 84
		Dim iPtr As Integer
		For iPtr = 0 To 5
			bMsg(iPtr + 2) = AscW(DeviceID.Chars(iPtr))
		Next
		bMsg(8) = &HF3S 'Test Start Characteristics
        If bUserIDAccepted Then bMsg(9) = 64 Else bMsg(9) = 0
		If bHighStakes Then bMsg(9) += 1
		If bWipe Then bMsg(9) += 2
		bMsg(9) += (iUserIDInput * &H10S) + (iVersionInput * 4)
        bMsg(10) = (iStudentIDMode * 64) + (iResultsMode * 4)
		If bVersionPrompt Then bMsg(10) += 32
		bMsg(10) += 16
		If bNameVerify Then bMsg(10) += 2
		If bTimed Then bMsg(10) += 1
		bMsg(11) = (TotalQuestions \ 100 + &H30S)
		bMsg(12) = (TotalQuestions \ 10 Mod 10 + &H30S)
		bMsg(13) = (TotalQuestions Mod 10 + &H30S)
		bMsg(14) = (iTotalSeconds \ 36000 + &H30S)
		bMsg(15) = (iTotalSeconds \ 3600 Mod 10 + &H30S)
		bMsg(16) = (iTotalSeconds \ 600 Mod 6 + &H30S)
		bMsg(17) = (iTotalSeconds \ 60 Mod 10 + &H30S)
		bMsg(18) = (iTotalSeconds \ 10 Mod 6 + &H30S)
		bMsg(19) = (iTotalSeconds Mod 10 + &H30S)
		For iPtr = 0 To 15
			bMsg(20 + iPtr) = &H20S
		Next
		bMsg(35) = 3
		SendMessage(bMsg)
	End Sub
	''' <summary>
	''' Uses command code F5 and puts the description bytes where the other builders put the index,
	''' question count and time.
	''' </summary>
	Public Sub SendTestDescriptionResponse(ByVal DeviceID As String, ByVal bVersionPrompt As Boolean, ByVal bHighStakes As Boolean, ByVal iStudentIDMode As DalveRix.HIDDevice.StudentIDMode, ByVal iResultsMode As DalveRix.HIDDevice.ResultsMode, ByVal iUserIDInput As DalveRix.HIDDevice.UserIDInput, ByVal iVersionInput As DalveRix.HIDDevice.VersionInput, ByVal bNameVerify As Boolean, ByVal bTimed As Boolean, ByVal bWipe As Boolean, ByVal iTestStartMode As DalveRix.HIDDevice.TestStartMode, ByVal Description() As Byte)
		Dim bMsg(36) As Byte
		bMsg(0) = 2
		bMsg(1) = 84
		Dim iPtr As Integer
		For iPtr = 0 To 5
			bMsg(iPtr + 2) = AscW(DeviceID.Chars(iPtr))
		Next
		bMsg(8) = &HF5S 'Test Start Characteristics
        bMsg(9) = iTestStartMode * 64
        If bHighStakes Then bMsg(9) += 1
		If bWipe Then bMsg(9) += 2
		bMsg(9) += (iUserIDInput * &H10S) + (iVersionInput * 4)
        bMsg(10) = (iStudentIDMode * 64) + (iResultsMode * 4)
		If bVersionPrompt Then bMsg(10) += 32
		bMsg(10) += 16
		If bNameVerify Then bMsg(10) += 2
		If bTimed Then bMsg(10) += 1
        ' Description fills bytes 11-34: cut at 24 bytes, and shorter ones are space-padded.
        For iPtr = 0 To Math.Min(Description.Length, 24) - 1
            bMsg(11 + iPtr) = Description(iPtr)
		Next
		' Runs only when Description is shorter than 24 bytes. It starts right after the copied
		' bytes.
		For iPtr = Description.Length To 23
			bMsg(11 + iPtr) = &H20S
		Next
		bMsg(35) = 3
		SendMessage(bMsg)
	End Sub
	''' <summary>
	''' Same fields as the version response, but byte 9 carries the test start mode. The question
	''' digits use Math.Floor on a division, which gives the same digits as integer division for
	''' non-negative counts.
	''' </summary>
	Public Sub SendTestInfoResponse(ByVal DeviceID As String, ByVal bVersionPrompt As Boolean, ByVal bHighStakes As Boolean, ByVal iStudentIDMode As DalveRix.HIDDevice.StudentIDMode, ByVal iResultsMode As DalveRix.HIDDevice.ResultsMode, ByVal iUserIDInput As DalveRix.HIDDevice.UserIDInput, ByVal iVersionInput As DalveRix.HIDDevice.VersionInput, ByVal bNameVerify As Boolean, ByVal bTimed As Boolean, ByVal bWipe As Boolean, ByVal iTotalSeconds As Integer, ByVal iTestStartMode As DalveRix.HIDDevice.TestStartMode, ByVal TotalQuestions As Integer)
		Dim bMsg(36) As Byte
		bMsg(0) = 2
		bMsg(1) = 84
		Dim iPtr As Integer
		For iPtr = 0 To 5
			bMsg(iPtr + 2) = AscW(DeviceID.Chars(iPtr))
		Next
		bMsg(8) = &HF4S 'Test Start Characteristics
        bMsg(9) = iTestStartMode * 64
        If bHighStakes Then bMsg(9) += 1
		If bWipe Then bMsg(9) += 2
		bMsg(9) += (iUserIDInput * &H10S) + (iVersionInput * 4)
        bMsg(10) = (iStudentIDMode * 64) + (iResultsMode * 4)
		If bVersionPrompt Then bMsg(10) += 32
		bMsg(10) += 16
		If bNameVerify Then bMsg(10) += 2
		If bTimed Then bMsg(10) += 1
		bMsg(11) = (Math.Floor(TotalQuestions / 100) + &H30S)
		bMsg(12) = (Math.Floor(TotalQuestions / 10) Mod 10 + &H30S)
		bMsg(13) = (TotalQuestions Mod 10 + &H30S)
		bMsg(14) = (iTotalSeconds \ 36000 + &H30S)
		bMsg(15) = (iTotalSeconds \ 3600 Mod 10 + &H30S)
		bMsg(16) = (iTotalSeconds \ 600 Mod 6 + &H30S)
		bMsg(17) = (iTotalSeconds \ 60 Mod 10 + &H30S)
		bMsg(18) = (iTotalSeconds \ 10 Mod 6 + &H30S)
		bMsg(19) = (iTotalSeconds Mod 10 + &H30S)
		For iPtr = 0 To 15
			bMsg(20 + iPtr) = &H20S
		Next
		bMsg(35) = 3
		SendMessage(bMsg)
	End Sub
	''' <summary>
	''' Sends one 25-byte slice of Data, chosen by the block number and carried in the frame after
	''' command code 87.
	''' </summary>
	Public Sub SendTestBlock(ByVal DeviceID As String, ByVal iBlock As Integer, ByVal Data() As Byte)
		Dim bMsg(36) As Byte
		bMsg(0) = 2
		bMsg(1) = 84
		Dim iPtr As Integer
		For iPtr = 0 To 5
			bMsg(iPtr + 2) = AscW(DeviceID.Chars(iPtr))
		Next
		bMsg(8) = &H87S
        ' Block numbers wrap at 128, and byte 9 carries the number with its high bit set, so block
        ' 5 is sent as 133.
        iBlock = iBlock Mod &H80
		bMsg(9) = (iBlock + &H80)
		' Bytes still left from this block's offset, capped at 25. For example, with 60 bytes of
		' data, block 2 copies Data(50) to Data(59) into bytes 10 to 19 and pads bytes 20 to 34
		' with spaces.
		Dim iChars As Integer = Data.Length - (iBlock * 25)
		If iChars > 25 Then iChars = 25
        For iPtr = 0 To iChars - 1
            bMsg(10 + iPtr) = Data(iPtr + (iBlock * 25))
		Next
		For iPtr = iChars To 24
			bMsg(10 + iPtr) = &H20S
		Next
		bMsg(35) = 3
        SendMessage(bMsg)
	End Sub
	Public Sub SendTestResults(ByVal DeviceID As String, ByVal sLine1() As Byte, ByVal sLine2() As Byte)
		Dim bMsg(36) As Byte
		bMsg(0) = 2
		bMsg(1) = 84
		Dim iPtr As Integer
		For iPtr = 0 To 5
			bMsg(iPtr + 2) = AscW(DeviceID.Chars(iPtr))
		Next
		bMsg(8) = &HF6S
		Dim iChars As Integer = sLine1.Length
		If iChars > 16 Then iChars = 16
        For iPtr = 0 To iChars - 1
            bMsg(9 + iPtr) = sLine1(iPtr)
		Next
		For iPtr = iChars To 16
			bMsg(9 + iPtr) = &H20S
		Next
		iChars = sLine2.Length
		If iChars > 10 Then iChars = 10
        For iPtr = 0 To iChars - 1
            bMsg(25 + iPtr) = sLine2(iPtr)
		Next
		bMsg(35) = 3
		SendMessage(bMsg)
	End Sub
End Class
