''' <summary>
''' Keeps a per-device log of responses with their timestamps. ResponseEntry is a read-only pair of
''' response text and time. ResponseHistory is created for one device ID, appends entries through
''' AddResponseEntry and exposes them in arrival order through Entries.
''' </summary>
Public Class ResponseEntry
    Friend _Response As String
    Friend _Time As Date

    Public ReadOnly Property Response() As String
        Get
            Return _Response
        End Get
    End Property

    Public ReadOnly Property TimeStamp() As Date
        Get
            Return _Time
        End Get
    End Property

    Friend Sub New(ByVal Response As String, ByVal TimeStamp As Date)
        _Response = Response
        _Time = TimeStamp
    End Sub
End Class

Public Class ResponseHistory
    Friend _DeviceID As String = ""
    Friend _ResponseHistory As New List(Of ResponseEntry)

    Friend Sub AddResponseEntry(ByVal Response As String, ByVal TimeStamp As Date)
        If (_ResponseHistory Is Nothing) Then
            _ResponseHistory = New List(Of ResponseEntry)
        End If
        'if the response is the same as the last one and they entered it less than 10 ms apart, drop it
        If (_ResponseHistory.Count > 0) Then
            Dim last = _ResponseHistory(_ResponseHistory.Count - 1)
            ' Only the last entry is compared: "A" at 0 ms then "A" at 5 ms keeps one entry, while
            ' "A" at 15 ms adds a second. A timestamp earlier than the last gives a negative gap,
            ' which also counts as under 10 ms.
            If last._Response = Response AndAlso (TimeStamp - last._Time).TotalMilliseconds < 10 Then
                Exit Sub
            End If
        End If
        _ResponseHistory.Add(New ResponseEntry(Response, TimeStamp))

    End Sub
    Public ReadOnly Property Entries() As IEnumerable(Of ResponseEntry)
        Get
            Return _ResponseHistory
        End Get
    End Property
    Public ReadOnly Property DeviceID() As String
        Get
            Return _DeviceID
        End Get
    End Property

    Public Sub New(ByVal sDeviceID As String)
        _DeviceID = sDeviceID
    End Sub
End Class
