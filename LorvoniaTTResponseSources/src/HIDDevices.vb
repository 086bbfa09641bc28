' Manages USB HID receivers through one shared HIDDevice. Initialize creates and initializes that
' device once and sets its character maps. It then enumerates the available devices and wraps each
' one that connects in a HIDReceiver, held in a lock-guarded list. StartPolling,
' StartCorrectPolling, EndPolling and ToggleTestStart go out to every listed receiver. Each
' receiver pushes the shared ReceiveMode, AdvancedReceiveMode, ZeroBased and AllowDuplicates
' values to the device for its own serial before it polls. Data arriving from the device is raised
' again as this class's events, keyed by receiver serial and device id.
Imports DalveRix

Friend Class HIDDevices
    Private oRS As TTResponseSource
    Public Sub New(ByVal oResponseSource As TTResponseSource)
        oRS = oResponseSource
    End Sub

    ''' <summary>
    ''' Remove, Initialize and the fan-out methods touch this list under oLock, but ReceiverCount,
    ''' Receiver and Shutdown read or change it without the lock.
    ''' </summary>
    Private oReceivers As New List(Of HIDReceiver)
    ''' <summary>
    ''' A one-slot semaphore used as a mutex. It is not reentrant, so code already holding it must
    ''' not call Remove (for example through a receiver's Disconnect) or it blocks itself.
    ''' </summary>
    Private oLock As New Threading.Semaphore(1, 1)
    ''' <summary>
    ''' Passed unchanged to oHID.Initialize when the device object is first created.
    ''' </summary>
    Private Const kINITSTRING As String = "85EE46D056C2"

    Public Event Response(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String)
    Public Event PresentationData(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String)
    Public Event MultiDigitResponse(ByVal ReceiverID As String, ByVal DeviceId As String, ByVal Response As String)

    Public Event Feedback(ByVal ReceiverID As String, ByVal DeviceID As String, ByVal Feedback As String)
    ''' <summary>
    ''' FName and LName are empty when the source is IDData, and filled from tab-separated fields
    ''' when it is UserData.
    ''' </summary>
    Public Event UserData(ByVal ReceiverID As String, ByVal Deviceid As String, ByVal FName As String, ByVal LName As String, ByVal UserInfo As String)

    Public Event TestData(ByVal ReceiverID As String, ByVal DeviceID As String, ByVal Control As String, ByVal Data() As String)

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below receive the device's events. Assigning a
    ''' new HIDDevice rewires them, and setting Nothing detaches them.
    ''' </summary>
    Friend WithEvents oHID As HIDDevice

    Public Event TestBlock(ByVal e As NXTTestResponseEventArgs)

    Public Event TestMessage(ByVal e As NXTTestResponseEventArgs)

    Public Event TestResponse(ByVal e As NXTTestResponseEventArgs)

    Public Event TestSend(ByVal e As NXTTestResponseEventArgs)

    ''' <summary>
    ''' Called from HIDReceiver.Disconnect. It must not run while a fan-out loop holds the lock, or
    ''' during a For Each over the list.
    ''' </summary>
    Friend Sub Remove(ByVal oReceiver As HIDReceiver)
        oLock.WaitOne()
        Try
            oReceivers.Remove(oReceiver)
        Finally
            oLock.Release()
        End Try
    End Sub

    Public ReadOnly Property ReceiverCount() As Integer
        Get
            Return oReceivers.Count
        End Get
    End Property

    ''' <summary>
    ''' For an HIDReceiver, IsOpen is always True and Close does nothing, so this loop only empties
    ''' the list from the front.
    ''' </summary>
    Public Sub Shutdown()

        If oReceivers.Count > 0 Then
            While oReceivers.Count > 0
                If oReceivers(0).IsOpen Then
                    oReceivers(0).Close()
                End If
                oReceivers.RemoveAt(0)
            End While
        End If
        oReceivers.Clear()

        If oHID IsNot Nothing Then
            oHID.Clear()
        End If

        ' Initialize never recreates the list. After Shutdown, ReceiverCount throws, and the
        ' polling methods hit an exception that their empty Catch swallows.
        oReceivers = Nothing

    End Sub

    ''' <summary>
    ''' An out-of-range index returns Nothing rather than throwing. With two receivers, Receiver(2)
    ''' and Receiver(-1) are both Nothing.
    ''' </summary>
    Default Public ReadOnly Property Receiver(ByVal Index As Integer) As iReceiver
        Get
            If Index >= 0 AndAlso Index < oReceivers.Count Then
                Return oReceivers(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only the first successful call creates the device. Every call rebuilds the receiver list
    ''' from a fresh enumeration. The function returns True even when no device connects, and False
    ''' only when initialization fails or the connect loop throws.
    ''' </summary>
    Public Function Initialize() As Boolean
        If oHID Is Nothing Then
            oHID = New HIDDevice
            Dim iStartError As Integer = oHID.Initialize(kINITSTRING)

            Dim sPrefLang As String = Common.m_oSettings.LanguageCode
            'This function will set the character maps for the preferred language.
            oHID.SetCharacterMaps(Common.GetXRMap(sPrefLang), Common.caNXTMap)
            ' Only a result of 1 is treated as success. On failure, oHID goes back to Nothing, so
            ' the next call retries creating the device.
            If iStartError <> 1 Then
                oLock.WaitOne()
                oReceivers.Clear()
                oLock.Release()
                oHID = Nothing
                Return False
            End If
        End If

        Try
            oLock.WaitOne()
            ' Receivers from an earlier call are dropped here without Disconnect being called on
            ' them.
            While oReceivers.Count > 0
                oReceivers.RemoveAt(0)
            End While
        Catch
        Finally
            oLock.Release()
        End Try

        ' The returned count bounds the AvailableDevices index. A result of 3 tries indices 0, 1
        ' and 2.
        Dim iErrorCount As Integer = oHID.Enumerate()
        Try
            oLock.WaitOne()
            Dim i As Integer
            For i = 0 To iErrorCount - 1
                Dim sSerial As String = oHID.AvailableDevices(i)
                ' Only a 0 result counts as connected. Any other result skips that serial without
                ' error.
                If oHID.ConnectToHID(sSerial) = 0 Then
                    Dim oReceiver As New HIDReceiver(Me, sSerial)
                    oReceivers.Add(oReceiver)
                End If
            Next
        Catch ex As Exception
            ' The Finally block still runs after this Return, so the lock is released.
            Return False
        Finally
            oLock.Release()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' ReceiveMode, AdvancedReceiveMode, ZeroBased and AllowDuplicates are only stored here. Each
    ''' receiver sends them to the device when its polling starts, so a change affects only
    ''' receivers started afterwards.
    ''' </summary>
    Private iReceiveMode As Integer = 0
    Public Property ReceiveMode() As Integer
        Get
            Return iReceiveMode
        End Get
        Set(ByVal value As Integer)
            iReceiveMode = value
        End Set
    End Property

    Private iAdvancedReceiveMode As Integer = 0
    Public Property AdvancedReceiveMode() As Integer
        Get
            Return iAdvancedReceiveMode
        End Get
        Set(ByVal value As Integer)
            iAdvancedReceiveMode = value
        End Set
    End Property

    Private bZeroBased As Boolean
    Public Property ZeroBased() As Boolean
        Get
            Return bZeroBased
        End Get
        Set(ByVal value As Boolean)
            bZeroBased = value
        End Set
    End Property

    Private bAllowDuplicates As Boolean
    Public Property AllowDuplicates() As Boolean
        Get
            Return bAllowDuplicates
        End Get
        Set(ByVal value As Boolean)
            bAllowDuplicates = value
        End Set
    End Property

    ''' <summary>
    ''' Each receiver's exception is swallowed, so one failing receiver does not stop the rest from
    ''' starting.
    ''' </summary>
    Public Sub StartCorrectPolling(ByVal sValid As String)
        Try
            oLock.WaitOne()
            For Each oReceiver As HIDReceiver In oReceivers
                Try
                    oReceiver.StartCorrectPolling(sValid)
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
        Finally
            oLock.Release()
        End Try
    End Sub

    Public Sub StartPolling()
        Try
            oLock.WaitOne()
            For Each oReceiver As HIDReceiver In oReceivers
                Try
                    oReceiver.StartPolling()
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
        Finally
            oLock.Release()
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other fan-out methods, there is no per-receiver Try here. The first exception
    ''' ends the loop for the remaining receivers.
    ''' </summary>
    Public Sub ToggleTestStart(ByVal enabled As Boolean)
        Try
            oLock.WaitOne()
            For Each oReceiver As HIDReceiver In oReceivers
                oReceiver.ToggleTestStart(enabled)
            Next
        Catch ex As Exception
        Finally
            oLock.Release()
        End Try
    End Sub

    Public Sub EndPolling()
        Try
            oLock.WaitOne()
            For Each oReceiver As HIDReceiver In oReceivers
                Try
                    oReceiver.EndPolling()
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
        Finally
            oLock.Release()
        End Try
    End Sub

    ''' <summary>
    ''' Alpha data and plain responses both surface through the same Response event.
    ''' </summary>
    Private Sub oHID_AlphaData(ByVal sender As Object, ByVal e As HIDResponseEventArgs) Handles oHID.AlphaData
        RaiseEvent Response(e.SerialNumber, e.DeviceId, e.Response)
    End Sub

    ''' <summary>
    ''' Heartbeats are received but deliberately ignored.
    ''' </summary>
    Private Sub oHID_HeartBeat(ByVal ErrorCode As String, ByVal SerialNumber As String) Handles oHID.HeartBeat
        ' Do Nothing

    End Sub

    Private Sub oHID_MultiDigitData(ByVal sender As Object, ByVal e As HIDResponseEventArgs) Handles oHID.MultiDigitData
        RaiseEvent MultiDigitResponse(e.SerialNumber, e.DeviceId, e.Response)
    End Sub

    Private Sub oHID_NXTTestBlock(ByVal sender As Object, ByVal e As NXTTestResponseEventArgs) Handles oHID.NXTTestBlock
        RaiseEvent TestBlock(e)
    End Sub

    Private Sub oHID_NXTTestMessage(ByVal sender As Object, ByVal e As NXTTestResponseEventArgs) Handles oHID.NXTTestMessage
        RaiseEvent TestMessage(e)
    End Sub

    Private Sub oHID_NXTTestResponse(ByVal sender As Object, ByVal e As NXTTestResponseEventArgs) Handles oHID.NXTTestResponse
        RaiseEvent TestResponse(e)
    End Sub

    Private Sub oHID_NXTTestSend(ByVal sender As Object, ByVal e As NXTTestResponseEventArgs) Handles oHID.NXTTestSend
        RaiseEvent TestSend(e)
    End Sub

    ''' <summary>
    ''' Question data is surfaced as Feedback.
    ''' </summary>
    Private Sub oHID_QuestionData(ByVal sender As Object, ByVal e As HIDResponseEventArgs) Handles oHID.QuestionData
        RaiseEvent Feedback(e.SerialNumber, e.DeviceId, e.Response)
    End Sub

    Private Sub oHID_Response(ByVal sender As Object, ByVal e As HIDResponseEventArgs) Handles oHID.Response
        RaiseEvent Response(e.SerialNumber, e.DeviceId, e.Response)
    End Sub

    ''' <summary>
    ''' The whole ID response goes out as UserInfo, with empty first and last names.
    ''' </summary>
    Private Sub oHID_IDData(ByVal sender As Object, ByVal e As HIDResponseEventArgs) Handles oHID.IDData
        RaiseEvent UserData(e.SerialNumber, e.DeviceId, "", "", e.Response)
    End Sub

    Private Sub oHID_UserData(ByVal sender As Object, ByVal e As HIDResponseEventArgs) Handles oHID.UserData
        ' Expects at least three tab-separated fields. "Ann\tLee\tx" gives FName Ann, LName Lee
        ' and UserInfo x. Fields after the third are dropped, and fewer than three throws
        ' IndexOutOfRangeException in this handler.
        Dim sFields() As String = Split(e.Response, vbTab)
        RaiseEvent UserData(e.SerialNumber, e.DeviceId, sFields(0), sFields(1), sFields(2))
    End Sub

    Private Sub oHID_PresentationData(ByVal sender As Object, ByVal e As HIDResponseEventArgs) Handles oHID.PresentationData
        RaiseEvent PresentationData(e.SerialNumber, e.DeviceId, e.Response)
    End Sub

    Private Sub oHID_SingleDigitTestData(ByVal sender As Object, ByVal e As HIDResponseEventArgs) Handles oHID.SingleDigitTestData
        ' The test response is split on tabs, so "1\t2" arrives as a two-element Data array.
        RaiseEvent TestData(e.SerialNumber, e.DeviceId, e.ControlNumber, Split(e.Response, vbTab))
    End Sub
End Class

''' <summary>
''' Represents one connected receiver, identified by its serial number. It shares the parent's
''' HIDDevice, and every call passes sSerial so the device acts on this receiver only.
''' </summary>
Friend Class HIDReceiver
    Implements iReceiver

    Private oHID As HIDDevice
    Private oParent As HIDDevices
    Private sSerial As String
    Private sValid As String = ""
    ''' <summary>
    ''' Cached channel. bStillGood marks it as loaded from the device.
    ''' </summary>
    Private _Channel As String
    Private bStillGood As Boolean = False

    ''' <summary>
    ''' Records which kind of polling was last started, so the Channel setter can stop it and
    ''' restart the same kind.
    ''' </summary>
    Private iPollingMode As ePollingMode = ePollingMode.Closed


    Private Enum ePollingMode
        Closed
        Standard
        Correct

    End Enum

    Public Sub New(ByVal Parent As HIDDevices, ByVal SerialNumber As String)
        'Called by Initialize(). Parent is the HIDDevices (plural) object.
        oHID = Parent.oHID
        oParent = Parent
        sSerial = SerialNumber
    End Sub

    ''' <summary>
    ''' Disconnects at the device, then removes this receiver from the parent list under the
    ''' parent's lock.
    ''' </summary>
    Public Sub Disconnect() Implements iReceiver.Disconnect
        oHID.Disconnect(sSerial)
        oParent.Remove(Me)
    End Sub

    Public Property Channel() As String Implements iReceiver.Channel
        Get
            ' After the first read, the channel comes from the cache and the device is not asked
            ' again.
            If bStillGood Then
                Return _Channel
            Else
                _Channel = oHID.GetRFChannel(sSerial)
                bStillGood = True
                Return _Channel
            End If
        End Get
        Set(ByVal value As String)
            ' Non-numeric values are silently ignored. Polling is stopped around the channel
            ' change so the device is idle while its channel is set.
            If IsNumeric(value) Then
                If iPollingMode = ePollingMode.Correct Then
                    oHID.EndCorrectPolling(sSerial)
                ElseIf iPollingMode = ePollingMode.Standard Then
                    oHID.StopPolling(sSerial)
                End If

                ' The value is rounded to an integer and padded to two digits: "5" becomes "05",
                ' "7.6" becomes "08", and "123" stays "123". The cache keeps the raw value, such
                ' as "5".
                oHID.SetRFChannel(sSerial, CStr(CInt(value)).PadLeft(2, "0"c))
                _Channel = value

                'Start the original polling mode back up

                If iPollingMode = ePollingMode.Correct Then
                    ' Restarts correct polling with the Valid string saved by StartCorrectPolling.
                    oHID.StartCorrectPolling(sValid, sSerial)
                ElseIf iPollingMode = ePollingMode.Standard Then
                    oHID.StartPolling(sSerial)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' There is no per-receiver open state. Close and Open always report success, and IsOpen is
    ''' always True.
    ''' </summary>
    Public Function Close() As Boolean Implements iReceiver.Close
        Return True
    End Function

    Public ReadOnly Property Description() As String Implements iReceiver.Description
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The mode is set to Closed, so a later Channel change does not restart polling.
    ''' </summary>
    Public Function EndPolling() As Boolean Implements iReceiver.EndPolling
        iPollingMode = ePollingMode.Closed
        oHID.StopPolling(sSerial)
        Return True
    End Function

    Public Event Feedback As iReceiver.FeedbackEventHandler Implements iReceiver.Feedback

    Public ReadOnly Property IsOpen() As Boolean Implements iReceiver.IsOpen
        Get
            Return True
        End Get
    End Property

    Public Function Open() As Boolean Implements iReceiver.Open
        Return True
    End Function

    Public Event PacketError As iReceiver.PacketErrorEventHandler Implements iReceiver.PacketError

    Public Event Response As iReceiver.ResponseEventHandler Implements iReceiver.Response

    Public Event MultiDigitResponse As iReceiver.MultiDigitResponseEventHandler Implements iReceiver.MultiDigitResponse

    Public Event PresentationData As iReceiver.PresentationDataEventHandler Implements iReceiver.PresentationData


    Public ReadOnly Property SerialNumber() As String Implements iReceiver.SerialNumber
        Get
            Return sSerial
        End Get
    End Property

    ''' <summary>
    ''' Stores Valid so a channel change can restart the same polling, and pushes the parent's four
    ''' settings before starting. The ASCII round trip turns any non-ASCII character in Valid into
    ''' '?'.
    ''' </summary>
    Public Function StartCorrectPolling(ByVal Valid As String) As Boolean Implements iReceiver.StartCorrectPolling
        iPollingMode = ePollingMode.Correct
        sValid = Valid
        oHID.SetReceiveMode(sSerial, oParent.ReceiveMode)
        oHID.SetAdvReceiveMode(sSerial, oParent.AdvancedReceiveMode)
        oHID.SetZeroBased(sSerial, oParent.ZeroBased)
        oHID.SetAllowDuplicates(sSerial, oParent.AllowDuplicates)
        oHID.StartCorrectPolling(System.Text.Encoding.ASCII.GetChars(System.Text.Encoding.ASCII.GetBytes(Valid)), sSerial)


        oHID.ModifyPolling(sSerial, 112, True)

        Return True
    End Function

    ''' <summary>
    ''' Sends the same four settings as StartCorrectPolling, then starts standard polling.
    ''' </summary>
    Public Function StartPolling() As Boolean
        oHID.SetReceiveMode(sSerial, oParent.ReceiveMode)
        oHID.SetAdvReceiveMode(sSerial, oParent.AdvancedReceiveMode)
        oHID.SetZeroBased(sSerial, oParent.ZeroBased)
        oHID.SetAllowDuplicates(sSerial, oParent.AllowDuplicates)
        iPollingMode = ePollingMode.Standard
        oHID.StartPolling(sSerial)
        Return True
    End Function
    ''' <summary>
    ''' The interface's StartPolling and StartUserDataPolling both map to the same standard polling.
    ''' </summary>
    Private Function iReceiver_StartPolling() As Boolean Implements iReceiver.StartPolling
        Return Me.StartPolling()
    End Function
    Private Function StartUserDataPolling() As Boolean Implements iReceiver.StartUserDataPolling
        Return Me.StartPolling()
    End Function

    ''' <summary>
    ''' Turns the device's NXT test question flag on or off for this receiver only.
    ''' </summary>
    Public Function ToggleTestStart(ByVal bShouldAllow As Boolean) As Boolean Implements iReceiver.ToggleTestStart
        oHID.ModifyPolling(sSerial, HIDDevice.NXT_TEST_QUESTION_ENABLED, bShouldAllow)
        Return True
    End Function

    Public Event TestData As iReceiver.TestDataEventHandler Implements iReceiver.TestData

    ''' <summary>
    ''' Type, UserArea, Version and LicenseData are read from the device on every access, unlike
    ''' Channel, which is cached.
    ''' </summary>
    Public ReadOnly Property Type() As String Implements iReceiver.Type
        Get
            Return oHID.GetType(sSerial)
        End Get
    End Property

    ''' <summary>
    ''' Returns the same serial as SerialNumber.
    ''' </summary>
    Public ReadOnly Property USBSerialNumber() As String Implements iReceiver.USBSerialNumber
        Get
            Return sSerial
        End Get
    End Property

    Public ReadOnly Property UserArea() As String Implements iReceiver.UserArea
        Get
            Return oHID.GetUserArea(sSerial)
        End Get
    End Property

    Public Event UserData As iReceiver.UserDataEventHandler Implements iReceiver.UserData

    Public ReadOnly Property Version() As String Implements iReceiver.Version
        Get
            Return oHID.GetVersion(sSerial)
        End Get
    End Property

    Public ReadOnly Property LicenseData() As Byte() Implements iReceiver.LicenseData
        Get
            Return oHID.GetLicenseData(sSerial)
        End Get
    End Property
End Class
