' Holds one participant's grade within a session: a calculated score and response count taken from
' the participant's device, an optional manual score override, and attendance points that are
' either overridden or earned from the response rate. The AssignedDevice and ParticipantID setters
' keep the owning TTSessionMetaData's device and ID lookups in step, and most changes call
' MakeDirty. Total adds the effective score to the attendance points. Data arrives either from a
' TTParticipant or from a gradeentry XML element, and Save writes the shape the XML Load reads, so
' override flags survive a round trip through the presence of their elements.
Imports System.Xml

Public Class TTGradeEntry

    ''' <summary>
    ''' Owning session, set by the constructor; the setters and the attendance calculation read its
    ''' lookups and settings through it.
    ''' </summary>
    Friend oParent As TTSessionMetaData = Nothing
    Friend _ParticipantID As String = ""
    Friend _CalculatedScore As Double = 0
    ''' <summary>
    ''' When set, Score returns _OverridenScore instead of _CalculatedScore; the calculated value is
    ''' kept, so removing the override restores it.
    ''' </summary>
    Friend bOverriden As Boolean = False
    Friend _OverridenScore As Double = 0

    Friend _ResponseCount As Double = 0
    Friend _Attendance As Double = 0
    ''' <summary>
    ''' When set, AttendancePoints returns _Attendance; otherwise attendance is earned from the
    ''' response rate.
    ''' </summary>
    Friend bAttendanceOverriden As Boolean = False

    Friend _AssignedDevice As String = ""
    Public Property AssignedDevice() As String
        Get
            Return _AssignedDevice
        End Get
        Set(ByVal value As String)
            ' Nothing is treated as no device, so the empty string is the only unassigned value,
            ' and it is never put in the lookup.
            If value Is Nothing Then
                value = ""
            End If

            ' Assigning the current device changes nothing and skips MakeDirty.
            If value = _AssignedDevice Then Exit Property
            ' The old device's mapping is removed only if it still points at this entry, so a slot
            ' another entry has since taken over is left alone.
            If oParent.oDeviceLookup.ContainsKey(_AssignedDevice) AndAlso oParent.oDeviceLookup.Item(_AssignedDevice) Is Me Then
                oParent.oDeviceLookup.Remove(_AssignedDevice)
            End If

            _AssignedDevice = value
            If _AssignedDevice <> "" Then
                ' A device already mapped to another entry is handed to this one; the other entry
                ' keeps its _AssignedDevice text but no longer owns the lookup slot.
                If oParent.oDeviceLookup.ContainsKey(_AssignedDevice) = False Then
                    oParent.oDeviceLookup.Add(_AssignedDevice, Me)
                Else
                    oParent.oDeviceLookup.Item(_AssignedDevice) = Me
                    value = ""
                End If
            End If
            oParent.MakeDirty()
        End Set
    End Property

    Public Sub New(ByVal oSessionMetaData As TTSessionMetaData)
        oParent = oSessionMetaData
    End Sub

    Public ReadOnly Property HasScore() As Boolean
        Get
            ' An entry counts as scored when it has a device or either override; an entry with
            ' only an ID has no score.
            If AssignedDevice = "" AndAlso bOverriden = False AndAlso bAttendanceOverriden = False Then Return False
            Return True
        End Get
    End Property

    Public Property ParticipantID() As String
        Get
            Return _ParticipantID
        End Get
        Set(ByVal value As String)
            If _ParticipantID = value Then Exit Property
            ' The old ID leaves oIDLookup before the new one is added with Add, whereas the device
            ' setter overwrites an existing mapping.
            If _ParticipantID <> "" Then
                oParent.oIDLookup.Remove(_ParticipantID)
            End If

            _ParticipantID = value
            If _ParticipantID <> "" Then
                oParent.oIDLookup.Add(_ParticipantID, Me)
            End If
            oParent.MakeDirty()
        End Set
    End Property

    Public ReadOnly Property ResponseCount() As Integer
        Get
            ' Stored as Double; CInt rounds to the nearest integer, with halves going to the even
            ' neighbour.
            Return CInt(_ResponseCount)
        End Get
    End Property

    Public ReadOnly Property IsOverriden() As Boolean
        Get
            Return bOverriden
        End Get
    End Property

    Public ReadOnly Property IsAttendanceOverriden() As Boolean
        Get
            Return bAttendanceOverriden
        End Get
    End Property

    Public Sub UnsetOverrideAttendancePoints()
        bAttendanceOverriden = False
        oParent.MakeDirty()
    End Sub

    Public Sub OverrideAttendancePoints(ByVal dValue As Double)
        bAttendanceOverriden = True
        ' Clamped to ±2,500,000, so 3,000,000 is stored as 2,500,000; the flag is set and
        ' MakeDirty called even when the value is unchanged.
        If dValue > 2500000.0 Then
            dValue = 2500000.0
        ElseIf dValue < -2500000.0 Then
            dValue = -2500000.0
        End If
        _Attendance = dValue
        oParent.MakeDirty()
    End Sub

    Public ReadOnly Property AttendancePoints() As Double
        Get
            ' An override wins; otherwise an entry with an ID earns the session's AttendancePoints
            ' only when its response rate is strictly above AttendanceThreshold: 8 responses to 10
            ' questions gives 0.8, which passes a 0.75 threshold but not a 0.8 one.
            If bAttendanceOverriden Then Return _Attendance
            If _ParticipantID Is Nothing OrElse _ParticipantID = "" Then Return 0
            If oParent.AttendanceThreshold < _ResponseCount / oParent.QuestionCount Then Return oParent.AttendancePoints
            Return 0
        End Get
    End Property

    Public ReadOnly Property Score() As Double
        Get
            If bOverriden Then
                Return _OverridenScore
            End If
            Return CalculatedScore
        End Get
    End Property

    Public ReadOnly Property CalculatedScore() As Double
        Get
            Return _CalculatedScore
        End Get
    End Property

    Public Sub UnsetPointOverride()
        ' Clears and marks dirty only when an override exists, unlike
        ' UnsetOverrideAttendancePoints, which always calls MakeDirty.
        If bOverriden Then
            bOverriden = False
            oParent.MakeDirty()
        End If
    End Sub

    Public Sub SetPointOverride(ByVal dPoints As Double)
        If dPoints > 2500000.0 Then
            dPoints = 2500000.0
        ElseIf dPoints < -2500000.0 Then
            dPoints = -2500000.0
        End If
        bOverriden = True
        _OverridenScore = dPoints
        oParent.MakeDirty()
    End Sub

    Public ReadOnly Property Total() As Double
        Get
            ' Example: an override of 80 plus 5 earned attendance points gives 85.
            Return Score + AttendancePoints
        End Get
    End Property

    Public ReadOnly Property Parent() As Lorvonia.TTSessionLibrary.TTSessionMetaData
        Get
            Return oParent
        End Get
    End Property

    Public Sub Load(ByVal oPart As TTParticipant)
        ' AssignedDevice goes through its setter, so the lookup is updated and the session marked
        ' dirty when the device changes, while the two numbers are written directly.
        If oPart.AssignedDeviceID <> "" Then
            AssignedDevice = oPart.AssignedDeviceID
            _ResponseCount = oPart.ResponseCount
            _CalculatedScore = oPart.CalculatedPoints
        Else
            AssignedDevice = ""
            _ResponseCount = 0
            _CalculatedScore = 0
        End If
    End Sub

    Friend Sub Save(ByRef xWriter As System.Xml.XmlWriter)
        xWriter.WriteStartElement("gradeentry")
        ' Calculated score and response count are written only with a device, and the override
        ' elements only when their flags are set.
        WriteAttribute(xWriter, "participantid", _ParticipantID)
        ConditionalNode(xWriter, "assigneddevice", _AssignedDevice)
        If _AssignedDevice IsNot Nothing AndAlso _AssignedDevice <> "" Then
            SimpleNode(xWriter, "calculatedscore", CStr(_CalculatedScore))
        End If
        If bOverriden Then
            SimpleNode(xWriter, "overriddenscore", CStr(_OverridenScore))
        End If
        If bAttendanceOverriden Then
            SimpleNode(xWriter, "attendancepoints", CStr(_Attendance))
        End If
        If _AssignedDevice IsNot Nothing AndAlso _AssignedDevice <> "" Then
            SimpleNode(xWriter, "responsecount", CStr(_ResponseCount))
        End If
        xWriter.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Expects the reader on a gradeentry start tag and leaves it past the end tag. An empty
    ''' element (a participant with no device and no override) holds only its participantid. The
    ''' ID bypasses its setter, so oIDLookup is not updated, but the device goes through its setter
    ''' and updates oDeviceLookup.
    ''' </summary>
    Public Sub Load(ByVal srData As XmlReader)
        _ParticipantID = srData.GetAttribute("participantid")
        If srData.IsEmptyElement Then
            srData.Read()
            Exit Sub
        End If
        srData.Read()
        Do While srData.NodeType <> XmlNodeType.EndElement OrElse srData.Name <> "gradeentry"
            Select Case srData.Name
                Case "assigneddevice"
                    AssignedDevice = ReadXMLString(srData)
                Case "calculatedscore"
                    _CalculatedScore = ReadXMLDouble(srData)
                Case "overriddenscore"
                    bOverriden = True
                    _OverridenScore = ReadXMLDouble(srData)
                Case "responsecount"
                    _ResponseCount = ReadXMLInteger(srData)
                Case "attendancepoints"
                    bAttendanceOverriden = True
                    _Attendance = ReadXMLDouble(srData)
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

End Class
