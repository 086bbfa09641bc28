Imports Lorvonia.TTSessionLibrary
Imports System.Management
Imports Lorvonia.CYVIRO.ResponseTypes

''' <summary>
''' Keeps a table of ten preferred channels that is mirrored into Common.m_oSettings by index, and
''' tracks the RF and IR receivers found on two device sources. Each RF receiver is tied to a slot,
''' so the receiver at slot k is meant to use table entry k. It also collects license data read from
''' the receivers to set the response source's capacity.
''' </summary>
Public Class TTChannelManager
    ''' <summary>
    ''' One entry per slot. The constructor overwrites every entry from settings, so these literals
    ''' mainly fix the length of 10 that the loops ending at 9 depend on.
    ''' </summary>
    Private iaPreferredChannels() As Integer = {21, 26, 31, 36, 41, 46, 51, 56, 61, 66}
    Friend bForceChannelChange As Boolean = False
    Private oRS As TTResponseSource
    ''' <summary>
    ''' Maps a device ID to whether it was seen in the current HaveDevicesChanged scan. Entries
    ''' persist between calls, which is how additions and removals are detected.
    ''' </summary>
    Private oDevices As New SortedList(Of String, Boolean)
    ''' <summary>
    ''' RF receivers in slot order. UpdateDevices turns each entry's list position into its iSlot.
    ''' </summary>
    Friend oRFInfo As New List(Of TPReceiverInfo)
    Friend oIRInfo As New List(Of TPReceiverInfo)

    ''' <summary>
    ''' The setter persists the flag immediately. UpdateDevices reads it to decide whether to push
    ''' the preferred channels onto every RF receiver or to keep each receiver's own channel.
    ''' </summary>
    Public Property ForceChannelChange As Boolean
        Get
            Return bForceChannelChange
        End Get
        Set(ByVal value As Boolean)
            bForceChannelChange = value
            Common.m_oSettings.ForceChannelChange = bForceChannelChange
        End Set
    End Property

    Private Delegate Sub RaiseDevicesChangedDelegate()
    Public Event DevicesChanged()
    Private Delegate Sub RaiseLicenseWarningDelegate()
    Public Event LicenseWarning()

    Private Sub RaiseLicenseWarning()
        RaiseEvent LicenseWarning()
    End Sub
    ''' <summary>
    ''' Marshals through oSyncObject.Invoke so LicenseWarning handlers run in the sync object's
    ''' context.
    ''' </summary>
    Public Sub RaiseEventLicenseWarning()
        oRS.oSyncObject.Invoke(New RaiseLicenseWarningDelegate(AddressOf RaiseLicenseWarning), Nothing)
    End Sub

    ''' <summary>
    ''' The polling object, when present, is told before the public event fires.
    ''' </summary>
    Private Sub RaiseDevicesChanged()
        If oRS.oPollingObject IsNot Nothing Then
            oRS.oPollingObject.DevicesChanged(oRS)
        End If
        RaiseEvent DevicesChanged()
    End Sub
    Public Sub RaiseEventDevicesChanged()
        ' Any exception from the invoke or from a handler is swallowed.
        Try
            oRS.oSyncObject.Invoke(New RaiseDevicesChangedDelegate(AddressOf RaiseDevicesChanged), Nothing)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Returns the live array itself, so a caller that writes to it changes the table without
    ''' updating settings or receivers.
    ''' </summary>
    Public ReadOnly Property Channels As Integer()
        Get
            Return iaPreferredChannels
        End Get
    End Property

    Default Public Property Channel(ByVal Index As Integer) As Integer
        Get
            ' An out-of-range index reads as 0 instead of throwing.
            If Index < 0 Or Index > 9 Then
                Return 0
            End If

            Return iaPreferredChannels(Index)
        End Get
        Set(ByVal value As Integer)
            ' Keeps channels unique across slots. With {21,26,31,...}, setting slot 0 to 31
            ' retunes receiver 0 to "031", moves 21 into slot 2 and retunes receiver 2 to "021",
            ' giving {31,26,21,...}. Setting slot 2 to 21 instead finds 21 in earlier slot 0, so
            ' nothing changes and only a DevicesChanged notification goes out.
            Try
                Dim i As Integer

                For i = 0 To Index - 1
                    If iaPreferredChannels(i) = value Then
                        RaiseEventDevicesChanged()
                        Return
                    End If
                Next

                If Index < RFReceivers.Count Then
                    ' Format pads to three digits, so 5 becomes "005". A slot with no receiver at
                    ' that index only updates the table.
                    RFReceivers(Index).Receiver.Channel = Format(value, "000")
                End If

                For i = Index + 1 To 9
                    If value = iaPreferredChannels(i) Then

                        iaPreferredChannels(i) = iaPreferredChannels(Index)
                        Common.m_oSettings(i) = iaPreferredChannels(Index)
                        If i < RFReceivers.Count Then
                            RFReceivers(i).Receiver.Channel = Format(iaPreferredChannels(i), "000")
                        End If
                        Exit For
                    End If
                Next

                iaPreferredChannels(Index) = value
                Common.m_oSettings(Index) = value
                RaiseEventDevicesChanged()
            Catch
            End Try
        End Set
    End Property

    Public ReadOnly Property IRReceivers() As List(Of TPReceiverInfo)
        Get
            Return oIRInfo
        End Get
    End Property

    Public ReadOnly Property RFReceivers() As List(Of TPReceiverInfo)
        Get
            Return oRFInfo
        End Get
    End Property


    ''' <summary>
    ''' Each slot i is read from Common.m_oSettings(i), the same index the setters write back to.
    ''' </summary>
    Friend Sub New(ByVal ResponseSource As TTResponseSource)
        Dim i As Integer

        oRS = ResponseSource

        'Loads the preferred channels from the settings
        For i = 0 To 9
            iaPreferredChannels(i) = Common.m_oSettings(i)
        Next

        'Loads whether the Force Channel Change setting is on/off
        bForceChannelChange = Common.m_oSettings.ForceChannelChange
    End Sub

    ''' <summary>
    ''' Only the RF list is searched. The IR list is cleared at the start of every UpdateDevices, so
    ''' IR entries are always rebuilt.
    ''' </summary>
    Private Function LookupInfo(ByVal SerialNumber As String) As TPReceiverInfo
        Dim oInfo As TPReceiverInfo

        For Each oInfo In oRFInfo
            If oInfo.SerialNumber = SerialNumber Then
                Return oInfo
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Expects oInfo.Receiver to be set and oInfo.iSlot within 0 to 9. The receiver is written
    ''' first, so the later oInfo.Channel reads back the new value. The loop then swaps that channel
    ''' out of any later slot before the slot itself is updated and persisted.
    ''' </summary>
    Friend Function WriteRIChannel(ByVal oInfo As TPReceiverInfo, ByVal Channel As Integer) As String
        oInfo.Receiver.Channel = Format(Channel, "000")
        For i As Integer = oInfo.iSlot + 1 To 9
            If oInfo.Channel = iaPreferredChannels(i) Then
                iaPreferredChannels(i) = iaPreferredChannels(oInfo.iSlot)
                Common.m_oSettings(i) = iaPreferredChannels(oInfo.iSlot)
                Exit For
            End If
        Next

        iaPreferredChannels(oInfo.iSlot) = Channel
        Common.m_oSettings(oInfo.iSlot) = Channel
        RaiseEventDevicesChanged()
        Return True
    End Function

    ''' <summary>
    ''' Only changes the in-memory table. It neither persists to settings, touches receivers, nor
    ''' raises an event.
    ''' </summary>
    Friend Sub SwapChannels(ByVal NewSlot As Integer, ByVal OldSlot As Integer, ByVal Channel As Integer)
        iaPreferredChannels(OldSlot) = iaPreferredChannels(NewSlot)
        iaPreferredChannels(NewSlot) = Channel
    End Sub

    ''' <summary>
    ''' Returns True when a matching device appeared or disappeared since the previous call. On the
    ''' first call, any matching device counts as new. Every known ID is first marked unseen, the
    ''' PnP entities are then scanned, and IDs still unseen afterwards are removed.
    ''' </summary>
    Public Function HaveDevicesChanged() As Boolean
        Dim Searcher As New ManagementObjectSearcher()
        Dim rv As Boolean

        rv = False

        For j As Integer = 0 To oDevices.Keys.Count - 1
            oDevices(oDevices.Keys(j)) = False
        Next

        Searcher.Query = New WqlObjectQuery("Select * FROM Win32_PnPEntity")
        Searcher.[Get]().Dispose()

        Using oResults As ManagementObjectCollection = Searcher.Get()
            For Each MO As ManagementObject In oResults
                Dim DeviceID As String

                ' A device is tracked when its DeviceID starts with one of the listed prefixes or,
                ' failing that, when its Caption starts with the listed text.
                If CStr(MO.Properties("DeviceID").Value).StartsWith("USB\VID_0403&PID_DB12") Then
                    DeviceID = MO.Properties("DeviceID").Value.ToString
                ElseIf CStr(MO.Properties("DeviceID").Value).StartsWith("HID\VID_0403&PID_DB10") Then
                    DeviceID = MO.Properties("DeviceID").Value.ToString
                ElseIf CStr(MO.Properties("DeviceID").Value).StartsWith("HID\VID_0403&PID_DB13") Then
                    DeviceID = MO.Properties("DeviceID").Value.ToString
                ElseIf CStr(MO.Properties("DeviceID").Value).StartsWith("HID\VID_04D8&PID_FEAF") Then
                    DeviceID = MO.Properties("DeviceID").Value.ToString
                ElseIf CStr(MO.Properties("DeviceID").Value).StartsWith("HID\VID_2047&PID_FFBF") Then
                    DeviceID = MO.Properties("DeviceID").Value.ToString
                ElseIf CStr(MO.Properties("DeviceID").Value).StartsWith("HID\VID_2047&PID_FFBE") Then
                    DeviceID = MO.Properties("DeviceID").Value.ToString
                ElseIf CStr(MO.Properties("DeviceID").Value).StartsWith("HID\VID_04D8&PID_FF2A") Then
                    DeviceID = MO.Properties("DeviceID").Value.ToString
                ElseIf CStr(MO.Properties("DeviceID").Value).StartsWith("HID\VID_2798&PID_0002") Then
                    DeviceID = MO.Properties("DeviceID").Value.ToString
                ElseIf CStr(MO.Properties("DeviceID").Value).StartsWith("HID\VID_2798&PID_0001") Then
                    DeviceID = MO.Properties("DeviceID").Value.ToString
                Else
                    ' A null Caption makes StartsWith throw. Such a device is then ignored.
                    Try
                        If CStr(MO.Properties("Caption").Value).StartsWith("Responsive Innovations") Then
                            DeviceID = MO.Properties("DeviceID").Value.ToString
                        Else
                            DeviceID = ""
                        End If
                    Catch
                        DeviceID = ""
                    End Try

                End If

                ' A known ID is re-marked as seen. An unknown ID is added and counts as a change.
                If DeviceID <> "" Then
                    If oDevices.ContainsKey(DeviceID) Then
                        oDevices(DeviceID) = True
                    Else
                        oDevices.Add(DeviceID, True)
                        rv = True
                    End If
                End If
            Next
        End Using
        Searcher.Dispose()

        Dim i As Integer = 0
        ' The index advances only when an entry is kept, because Remove shifts the following keys
        ' down.
        While i < oDevices.Count
            If oDevices(oDevices.Keys(i)) = False Then
                rv = True
                oDevices.Remove(oDevices.Keys(i))
            Else
                i += 1
            End If
        End While

        Return rv
    End Function

    ''' <summary>
    ''' Rebuilds the receiver lists from oRIDevice and then oHIDDevices, matching RF entries to
    ''' earlier ones by serial number. It re-reads every license and assigns slots and channels.
    ''' Returns True when receivers were added or removed, when there are no RF receivers, or when a
    ''' new receiver was forced onto a channel.
    ''' </summary>
    Public Function UpdateDevices() As Boolean
        Dim k As Integer
        Dim rv As Boolean
        Dim bTTInteractive As Boolean
        Dim iReceiverCount As Integer
        Dim bExpired As Boolean
        Dim iCount As Integer = 0

        rv = False
        bExpired = False


        ' Only licenses read during this pass count toward IsUnlimited and TotalCapacity.
        TTLicense.Clear()

        ' The IR count is remembered because that list is rebuilt from scratch, and a differing
        ' count is reported as a change.
        iCount = oIRInfo.Count

        oIRInfo.Clear()


        ' Existing RF entries start this pass as "not found yet" but "previous". Any entry that
        ' neither scan marks bExists again is removed further down. Receiver is cleared so no old
        ' handle survives.
        For Each oInfo As TPReceiverInfo In oRFInfo
            oInfo.bExists = False
            oInfo.bPrevious = True
            oInfo.Receiver = Nothing
        Next

        oRS.bLuidiaEnabled = False
        oRS.bPresenterLicense = False
        oRS.bUnlimited = False

        oRS.RIDeviceRestart()

        ' A failure here is treated as zero receivers on this source.
        Try
            oRS.oRIDevice.Refresh()
            iReceiverCount = oRS.oRIDevice.ReceiverCount
        Catch ex As Exception
            iReceiverCount = 0
        End Try

        ' At the end this is set only when a license is unlimited or the total capacity is 0. In
        ' any other case it stays 0.
        oRS.iCapacity = 0

        If iReceiverCount > 0 Then
            For k = 0 To oRS.oRIDevice.ReceiverCount - 1
                bTTInteractive = False
                ' Receivers with this description are skipped entirely: they are neither listed
                ' nor license-checked.
                If oRS.oRIDevice.Receiver(k).Description = "ResponseCard(R) RF" Then
                    bTTInteractive = True
                End If

                If bTTInteractive = False Then
                    Dim oInfo As TPReceiverInfo
                    oInfo = LookupInfo(oRS.oRIDevice.Receiver(k).SerialNumber)

                    'Adds receivers
                    If oInfo Is Nothing Then
                        oInfo = New TPReceiverInfo(Me)
                        oInfo.bPrevious = False


                        ' Here only an exact Type of "RF" goes to the RF list, whereas the HID
                        ' pass accepts any Type containing "RF".
                        If Not oRS.oRIDevice.Receiver(k).Type = "RF" Then
                            oIRInfo.Add(oInfo)
                        Else
                            oRFInfo.Add(oInfo)
                        End If
                    End If

                    oInfo.Receiver = oRS.oRIDevice.Receiver(k)

                    oInfo.SetSerialNumber(oInfo.Receiver.SerialNumber)
                    ' Index is the position within its own source, so RI and HID receivers can
                    ' share index values.
                    oInfo.Index = k
                    oInfo.bExists = True
                    oInfo.bOutOfDate = False

                    Dim sLicense As String
                    sLicense = oRS.oRIDevice.Receiver(k).UserArea
                    ' Each RI receiver's UserArea is parsed with the pre-2012 format.
                    TTLicense.ReadPre2012License(oRS.oRIDevice.Receiver(k).UserArea)
                End If
            Next
        End If

        Try
            iReceiverCount = 0
            oRS.oHIDDevices.Initialize()
            iReceiverCount = oRS.oHIDDevices.ReceiverCount
        Catch ex As Exception
            iReceiverCount = 0
        End Try

        If iReceiverCount > 0 Then
            k = 0
            ' A While loop is used because k is decremented after Disconnect. The following k += 1
            ' then re-examines the same index, which matters if disconnecting shrinks
            ' ReceiverCount.
            While k < oRS.oHIDDevices.ReceiverCount
                bTTInteractive = False
                If oRS.oHIDDevices(k).Description = "ResponseCard(R) RF" Then
                    bTTInteractive = True
                End If

                If bTTInteractive = False Then
                    Dim oInfo As TPReceiverInfo

                    oInfo = LookupInfo(oRS.oHIDDevices(k).SerialNumber)

                    'Adds receivers
                    If oInfo Is Nothing Then
                        oInfo = New TPReceiverInfo(Me)
                        oInfo.bPrevious = False

                        If Not oRS.oHIDDevices(k).Type.Contains("RF") Then
                            oIRInfo.Add(oInfo)
                        Else
                            oRFInfo.Add(oInfo)
                        End If
                    End If

                    oInfo.Receiver = oRS.oHIDDevices(k)

                    oInfo.SetSerialNumber(oInfo.Receiver.SerialNumber)
                    oInfo.Index = k
                    oInfo.bExists = True
                    oInfo.bOutOfDate = False

                    Dim sLicense As String
                    sLicense = oRS.oHIDDevices(k).UserArea

                    ' This early value is overwritten by TTLicense.IsUnlimited once both scans
                    ' finish.
                    oRS.bUnlimited = True

                    ' Receivers that supply LicenseData use the post-2012 reader. If decoding
                    ' fails, a warning is raised and the receiver is disconnected. Receivers
                    ' without it fall back to their UserArea.
                    If oRS.oHIDDevices(k).LicenseData IsNot Nothing Then
                        Dim oLicense As TTLicense
                        oLicense = TTLicense.ReadPost2012License(oRS.oHIDDevices(k).LicenseData)
                        If oLicense Is Nothing Then
                            RaiseEventLicenseWarning()
                            oRS.oHIDDevices(k).Disconnect()
                            k = k - 1
                        End If
                    Else
                        TTLicense.ReadPre2012License(sLicense)
                    End If
                End If
                k += 1
            End While

        End If

        ' New entries (bPrevious False) make the result True. bExpired, shared with the RF loop
        ' below, limits the out-of-date warning to one per call.
        If oIRInfo.Count > 0 Then
            k = 0
            While k < oIRInfo.Count
                If Not oIRInfo(k).bExists Then
                    oIRInfo.RemoveAt(k)
                    rv = True
                Else
                    If Not oIRInfo(k).bPrevious Then
                        rv = True
                    End If

                    If bExpired = False Then
                        If oIRInfo(k).bOutOfDate Then
                            bExpired = True
                            RaiseEventLicenseWarning()
                        End If
                    End If

                    k += 1
                End If
            End While
        End If

        If oIRInfo.Count <> iCount Then
            rv = True
        End If

        If oRFInfo.Count > 0 Then
            k = 0
            While k < oRFInfo.Count
                ' Removing missing entries keeps the survivors in their earlier order, and new
                ' receivers follow them. Slots are therefore stable for receivers that stay
                ' connected.
                If Not oRFInfo(k).bExists Then
                    oRFInfo.RemoveAt(k)
                    rv = True
                Else
                    If Not oRFInfo(k).bPrevious Then
                        rv = True
                    End If

                    If bExpired = False Then
                        If oRFInfo(k).bOutOfDate Then
                            bExpired = True
                            RaiseEventLicenseWarning()
                        End If
                    End If

                    k += 1
                End If


            End While

            ' Receiver k is set to table entry k. SetChannel refuses a channel already used by any
            ' RF receiver, including itself, so a receiver already on its preferred channel is
            ' left alone.
            If bForceChannelChange Then
                Dim oInfo As TPReceiverInfo
                Dim s As String

                k = 0
                For Each oInfo In oRFInfo
                    If oInfo.bPrevious Then
                        s = oInfo.Channel
                    Else
                        rv = True 'This is a new receiver, save the settings.
                    End If
                    oInfo.iSlot = k

                    oInfo.SetChannel(iaPreferredChannels(k))
                    k += 1
                Next
            Else
                ' Each receiver keeps its own channel unless an earlier receiver shares it, in
                ' which case it moves to its slot's preferred channel. That channel is then
                ' written into its slot, swapping with any later slot that held it. With table
                ' {21,26,31,...} and two receivers both on 26, receiver 0 keeps 26 and the table
                ' becomes {26,21,...}. Receiver 1 clashes and moves to 21, giving a final table of
                ' {26,21,31,...}.
                Dim i As Integer
                Dim j As Integer
                Dim l As Integer

                i = 0
                For Each oInfo As TPReceiverInfo In oRFInfo
                    oInfo.iSlot = i

                    For j = 0 To oInfo.iSlot - 1
                        If oInfo.Channel = oRFInfo(j).Channel Then
                            oInfo.SetChannel(iaPreferredChannels(oInfo.iSlot))
                            Exit For
                        End If
                    Next


                    For l = oInfo.iSlot + 1 To 9
                        Try
                            If oInfo.Channel = iaPreferredChannels(l) Then

                                iaPreferredChannels(l) = iaPreferredChannels(oInfo.iSlot)
                                Common.m_oSettings(l) = iaPreferredChannels(oInfo.iSlot)
                                Exit For
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                    i += 1


                    iaPreferredChannels(oInfo.iSlot) = oInfo.Channel
                    Common.m_oSettings(oInfo.iSlot) = oInfo.Channel
                Next
            End If


        Else
            ' No RF receivers at all is always reported as a change.
            rv = True
        End If

        ' Raised once per call, whether or not anything changed.
        RaiseEventDevicesChanged()

        ' Unlimited when any license read in this pass has capacity 65535. Otherwise 5 is used
        ' only when TotalCapacity is 0, which includes the case where no license was read.
        oRS.bUnlimited = TTLicense.IsUnlimited
        If oRS.bUnlimited Then
            oRS.iCapacity = 200000
        ElseIf TTLicense.TotalCapacity = 0 Then
            oRS.iCapacity = 5
        End If

        Return rv
    End Function

    ''' <summary>
    ''' Same uniqueness swap as WriteRIChannel, but limited to the in-memory table: no settings,
    ''' receivers or events are touched.
    ''' </summary>
    Friend Sub SwapPreferredChannel(ByVal iSlot As Integer, ByVal Channel As Integer)
        For i As Integer = iSlot + 1 To 9
            If Channel = iaPreferredChannels(i) Then
                iaPreferredChannels(i) = iaPreferredChannels(iSlot)
                Exit For
            End If
        Next

        iaPreferredChannels(iSlot) = Channel
    End Sub

    ''' <summary>
    ''' Shared registry of the licenses read during the current UpdateDevices pass. UpdateDevices
    ''' empties it through Clear before reading again.
    ''' </summary>
    Private Class TTLicense
        Private Shared oLicenses As New List(Of TTLicense)
        Private _Capacity As Integer
        Private _LicenseType As eLicenseType
        Private _Encoding As eEncoding
        Private _Generation As Integer

        ''' <summary>
        ''' For post-2012 licenses, the low four bits of the first data byte are cast to this type,
        ''' so only the values 0, 1 and 5 to 7 land on named members.
        ''' </summary>
        Enum eLicenseType
            Unknown
            Pre2012License
            Standard = 5
            HighStakesOnly
            StudentStick
        End Enum

        Enum eEncoding
            Unknown
            Pre2012Encoding
            AESEncrypted = 5
            PlainText
            Scramble
        End Enum

        Public Shared Sub Clear()
            oLicenses.Clear()
        End Sub

        ''' <summary>
        ''' True as soon as one license has capacity 65535. An empty registry gives False.
        ''' </summary>
        Public Shared ReadOnly Property IsUnlimited() As Boolean
            Get
                Dim iTotal As Integer = 0

                For Each oLicense As TTLicense In oLicenses
                    iTotal += oLicense.Capacity
                    If oLicense.Capacity = 65535 Then
                        Return True
                    End If
                Next

                Return False
            End Get
        End Property

        ''' <summary>
        ''' Sums the capacities. A license with capacity 0 makes the whole result 0, and so does an
        ''' empty registry.
        ''' </summary>
        Public Shared ReadOnly Property TotalCapacity() As Integer
            Get
                Dim iTotal As Integer = 0

                For Each oLicense As TTLicense In oLicenses
                    iTotal += oLicense.Capacity
                    If oLicense.Capacity = 0 Then
                        Return False
                    End If
                Next

                Return iTotal
            End Get
        End Property

        Public Property Capacity() As Integer
            Get
                Return _Capacity
            End Get
            Set(ByVal value As Integer)
                _Capacity = value
            End Set
        End Property

        Public Property LicenseType() As eLicenseType
            Get
                Return _LicenseType
            End Get
            Set(ByVal value As eLicenseType)
                _LicenseType = value
            End Set
        End Property

        Public Property Encoding() As eEncoding
            Get
                Return _Encoding
            End Get
            Set(ByVal value As eEncoding)
                _Encoding = value
            End Set
        End Property

        Public Property Generation() As Integer
            Get
                Return _Generation
            End Get
            Set(ByVal value As Integer)
                _Generation = value
            End Set
        End Property


        ''' <summary>
        ''' Capacity is 65535 when the text is 17 characters or shorter, or when character 17 is not
        ''' "/". Otherwise it is Val of Common.GetValue applied to the five characters starting at
        ''' offset 6, with a result of 0 also mapped to 65535. Every call adds its result to the
        ''' registry.
        ''' </summary>
        Public Shared Function ReadPre2012License(ByVal sLicense As String) As TTLicense
            Dim rv As New TTLicense

            rv.Generation = 0
            rv.LicenseType = eLicenseType.Pre2012License
            rv.Encoding = eEncoding.Pre2012Encoding

            If sLicense.Length > 17 Then
                If Not sLicense.Substring(17, 1) = "/" Then
                    rv.Capacity = 65535
                Else
                    rv.Capacity = Val(Common.GetValue(sLicense.Substring(6, 5)))
                    If rv.Capacity = 0 Then
                        rv.Capacity = 65535
                    End If
                End If
            Else
                rv.Capacity = 65535
            End If

            oLicenses.Add(rv)

            Return rv
        End Function

        ''' <summary>
        ''' The 44 ASCII characters starting at byte 2 are Base64-decoded and then AES-decrypted, so
        ''' the data needs at least 46 bytes. Any exception means an invalid license. A valid result
        ''' needs bytes 28 to 30 to equal &amp;HAA and byte 2 to equal the first raw byte. Capacity
        ''' is then read as a big-endian 16-bit value, so 01 2C gives 300.
        ''' </summary>
        Private Shared Function Read2012License(ByVal oLicense As TTLicense, ByVal baLicenseData As Byte()) As Boolean
            Dim baKey() As Byte = New Byte(15) {}
            Dim baIV() As Byte = New Byte(15) {}
            Dim oAES As New AESEncryption(baKey, baIV)

            oLicense.Encoding = eEncoding.AESEncrypted
            Dim baDecrypted() As Byte
            Try

                baDecrypted = Convert.FromBase64String(System.Text.Encoding.ASCII.GetString(baLicenseData, 2, 44))
                baDecrypted = oAES.Decrypt(baDecrypted)
            Catch ex As Exception
                Return False
            End Try

            If baDecrypted(28) = &HAA AndAlso baDecrypted(29) = &HAA AndAlso baDecrypted(30) = &HAA AndAlso baDecrypted(2) = baLicenseData(0) Then
                oLicense.Capacity = CInt(baDecrypted(0)) * 256 + CInt(baDecrypted(1))
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' The first byte carries the generation in bits 4 to 6 and the type in the low four bits.
        ''' For example, &amp;H35 (53) gives generation 3 and type 5 (Standard). The license is
        ''' added to the registry only if decoding succeeds, and Nothing is returned otherwise.
        ''' </summary>
        Public Shared Function ReadPost2012License(ByVal baLicenseData As Byte()) As TTLicense
            Dim rv As New TTLicense

            Dim iByte As Integer = baLicenseData(0)

            rv.Generation = ((iByte Mod 128) \ 16)
            rv.LicenseType = CType(iByte Mod 16, eLicenseType)

            If Read2012License(rv, baLicenseData) Then
                oLicenses.Add(rv)
                Return rv
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Private, so instances come only from the shared readers, which always add them to
        ''' oLicenses.
        ''' </summary>
        Private Sub New()
            Capacity = 0
            LicenseType = eLicenseType.Unknown
            Encoding = eEncoding.Unknown
            Generation = 0
        End Sub
    End Class
End Class

''' <summary>
''' Wraps one iReceiver with the bookkeeping that UpdateDevices uses to match receivers across scans
''' and to assign slots.
''' </summary>
Public Class TPReceiverInfo
    Public Name As String
    Friend iCapacity As Integer = -1
    Friend bOutOfDate As Boolean = False
    Friend Index As Integer = 0
    Private sSerialNumber As String = ""
    ''' <summary>
    ''' Set by UpdateDevices whenever a scan finds this receiver. It is cleared for RF entries
    ''' before each scan.
    ''' </summary>
    Friend bExists As Boolean = True
    ''' <summary>
    ''' False only for an entry created during the current UpdateDevices pass.
    ''' </summary>
    Friend bPrevious As Boolean = True
    ''' <summary>
    ''' Position in the RF list, used as the index into the preferred channel table.
    ''' </summary>
    Friend iSlot As Integer = 0
    Private oCM As TTChannelManager
    Friend Receiver As iReceiver = Nothing

    Friend Sub New(ByVal ChannelManager As TTChannelManager)
        oCM = ChannelManager
    End Sub

    Public ReadOnly Property SerialNumber As String
        Get
            Return sSerialNumber
        End Get
    End Property

    Friend Sub SetSerialNumber(ByVal SerialNumber As String)
        sSerialNumber = SerialNumber
    End Sub

    ''' <summary>
    ''' Returns 0 when there is no receiver or when its channel text is not numeric. Otherwise the
    ''' text is converted, so "031" gives 31.
    ''' </summary>
    Public ReadOnly Property Channel() As Integer
        Get
            Dim s As String

            If Receiver Is Nothing Then
                Return 0
            End If

            s = Receiver.Channel
            If Not IsNumeric(s) Then
                Return 0
            End If

            Return Receiver.Channel
        End Get
    End Property

    ''' <summary>
    ''' Accepts only 1 to 82 and refuses any channel already reported by an RF receiver, including
    ''' this one. On success WriteRIChannel retunes the receiver, updates and persists the slot
    ''' table, and raises DevicesChanged.
    ''' </summary>
    Public Function SetChannel(ByVal iChannel As Integer) As Boolean
        If iChannel < 1 OrElse iChannel > 82 Then
            Return False
        End If

        For Each oInfo As TPReceiverInfo In oCM.RFReceivers
            If iChannel = oInfo.Channel Then
                Return False
            End If
        Next

        oCM.WriteRIChannel(Me, iChannel)

        Return True
    End Function

    Public ReadOnly Property [Type] As String
        Get
            If Receiver Is Nothing Then
                Return ""
            End If

            Return Receiver.Type
        End Get
    End Property

    Public ReadOnly Property Version As String
        Get
            If Receiver Is Nothing Then
                Return ""
            End If

            Return Receiver.Version
        End Get
    End Property

    Public ReadOnly Property Capacity As Integer
        Get
            Return iCapacity
        End Get
    End Property
    Public ReadOnly Property OutOfDate
        Get
            Return bOutOfDate
        End Get
    End Property
End Class
