' Holds the stored record of one session: descriptive metadata, scoring settings and a gradebook
' of per-participant TTGradeEntry objects, and reads and writes it as a sessionmetadata XML
' element. The gradebook is a list with two sorted lookups beside it, one by participant ID and
' one by device ID, which Update, Load and the device-reassignment methods keep in step. Most
' mutators set a dirty flag that only MakeClean clears, and Load calls it after a full read.
' Update pulls names, counts, question-list source and scores from a live TTSession, and also
' pushes stored device assignments back into that session's participant list. SaveFile and
' LoadFile wrap Save and Load for whole documents, and both run under the culture that
' PublicMethods sets. TTStandard is a small record whose equality prefers ID over Text, and
' TTUserFeedback holds a timestamped message.
Imports System.IO
Imports System.Xml

Partial Public Class TTSessionMetaData

    Public Sub New()

    End Sub

    'common variables
    Private _RepositoryGUID As Guid = Guid.NewGuid
    Private _Name As String = ""
    Private _Description As String = ""
    Private _DateCreated As DateTime = Now
    Private _CourseID As Guid = Guid.Empty
    Private _IsExcluded As Boolean = False
    ''' <summary>
    ''' Protected, so derived classes can set it; callers outside see only the read-only IsManual,
    ''' and Load sets it from the ismanual attribute.
    ''' </summary>
    Protected _IsManual As Boolean = False

    ''' <summary>
    ''' Set by MakeDirty and cleared only by MakeClean. Plain setters such as Name, Description or
    ''' SessionType do not touch it; the IsExcluded, AttendanceThreshold and AttendancePoints
    ''' setters and the gradebook methods do.
    ''' </summary>
    Private _IsDirty As Boolean = False
    ''' <summary>
    ''' While true, Points returns dOverridenPoints instead of _PerformancePoints; OverrideMaxPoints
    ''' and UnsetMaxPoints change the flag and the value together.
    ''' </summary>
    Private _IsOverriden As Boolean = False

    'POL specific meta data
    Private _LMSSource As String = ""
    ''' <summary>
    ''' Save writes one child element per key, using the key as the element's name, and LoadList
    ''' reads each child's name back as the key.
    ''' </summary>
    Private _QuestionListSource As New SortedList(Of String, String)
    Private _IsReadOnly As Boolean = False

    'Manual sessions specific meta data
    Friend oTags As New List(Of String)
    Private _SessionType As TTSessionType = TTSessionType.Manual
    Private _QuestionListGUID As Guid = Guid.Empty
    Private _QuestionCount As Integer = 0
    ''' <summary>
    ''' Defaults to 0.1 and is saved and loaded under scoring/attendancethreshold.
    ''' </summary>
    Private _AttendanceThreshold As Double = 0.1
    Private _AttendancePoints As Double = 0
    ''' <summary>
    ''' Maximum points in force while _IsOverriden is true; UnsetMaxPoints resets it to 0, and it is
    ''' written only when the override is on.
    ''' </summary>
    Private dOverridenPoints As Double = 0
    Private _PerformancePoints As Double = 0


    Public Property RepositoryGUID() As Guid
        Get
            Return _RepositoryGUID
        End Get
        Set(ByVal Value As Guid)
            _RepositoryGUID = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
        End Set
    End Property

    Public Property DateCreated() As DateTime
        Get
            Return _DateCreated
        End Get
        Set(ByVal Value As DateTime)
            _DateCreated = Value
        End Set
    End Property

    Public Property CourseID() As Guid
        Get
            Return _CourseID
        End Get
        Set(ByVal value As Guid)
            _CourseID = value
        End Set
    End Property

    Public Property LMSSource() As String
        Get
            Return _LMSSource
        End Get
        Set(ByVal Value As String)
            _LMSSource = Value
        End Set
    End Property

    Public Property IsReadOnly() As Boolean
        Get
            Return _IsReadOnly
        End Get
        Set(ByVal Value As Boolean)
            _IsReadOnly = Value
        End Set
    End Property

    Public Property SessionType As TTSessionType
        Get
            Return _SessionType
        End Get
        Set(value As TTSessionType)
            _SessionType = value
        End Set
    End Property


    Public Property QuestionListGUID() As Guid
        Get
            Return _QuestionListGUID
        End Get
        Set(ByVal Value As Guid)
            _QuestionListGUID = Value
        End Set
    End Property

    Public Property QuestionCount() As Integer
        Get
            Return _QuestionCount
        End Get
        Set(ByVal Value As Integer)
            _QuestionCount = Value
        End Set
    End Property


    Public Property PerformancePoints() As Double
        Get
            Return _PerformancePoints
        End Get
        Set(ByVal Value As Double)
            _PerformancePoints = Value
        End Set
    End Property


    ''' <summary>
    ''' Default property, so meta("key") works. A missing key reads as "" instead of throwing, and
    ''' assignment either overwrites or inserts, so a key is never stored twice.
    ''' </summary>
    Default Public Property QuestionListSource(ByVal field As String) As String
        Get
            If _QuestionListSource.ContainsKey(field) Then
                Return _QuestionListSource.Item(field)
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            If _QuestionListSource.ContainsKey(field) Then
                _QuestionListSource.Item(field) = Value
            Else
                _QuestionListSource.Add(field, Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list, not a copy; changes made through it are saved with the object but do
    ''' not mark it dirty.
    ''' </summary>
    Public ReadOnly Property Tags() As List(Of String)
        Get
            Return oTags
        End Get
    End Property

    Public ReadOnly Property IsOverriden() As Boolean
        Get
            Return _IsOverriden
        End Get
    End Property

    Public ReadOnly Property IsManual() As Boolean
        Get
            Return _IsManual
        End Get
    End Property

    ''' <summary>
    ''' Counts entries whose AssignedDevice is non-empty, whether or not they have a participant.
    ''' Example: devices "A", "" and "B" give 2. VB's &lt;&gt; treats Nothing as "", so an entry
    ''' with a Nothing device is not counted.
    ''' </summary>
    Public ReadOnly Property ResponderCount() As Integer
        Get
            Dim iIndex As Integer
            Dim iCount As Integer = 0
            For iIndex = 0 To oGradeEntries.Count - 1
                If oGradeEntries.Item(iIndex).AssignedDevice <> "" Then
                    iCount = iCount + 1
                End If
            Next

            Return iCount
        End Get
    End Property

    Public Property IsExcluded() As Boolean
        Get
            Return _IsExcluded
        End Get
        Set(ByVal Value As Boolean)

            ' Exclusion is written as an attribute only when true, and Load reads a missing
            ' attribute as false.
            _IsExcluded = Value
            MakeDirty()
        End Set
    End Property

    Public ReadOnly Property IsDirty As Boolean
        Get
            Return _IsDirty
        End Get
    End Property

    Public Sub MakeDirty()
        _IsDirty = True
    End Sub

    Public Sub MakeClean()
        _IsDirty = False
    End Sub

    ''' <summary>
    ''' Moves a device and its results off an entry into a new entry that has no participant. The
    ''' source keeps its participant but loses the device, response count and score, and the new
    ''' entry takes all three. Returns the new entry, or Nothing when oSource is Nothing.
    ''' </summary>
    Public Function UnassignDevice(ByVal oSource As TTGradeEntry) As TTGradeEntry
        If oSource Is Nothing Then
            Return Nothing
        End If

        Dim oUnassignedEntry As New TTGradeEntry(oSource.Parent)

        With oSource
            Dim sDeviceID As String = .AssignedDevice
            .AssignedDevice = ""
            With oUnassignedEntry
                ' Added through Parent rather than oGradeEntries, so the new entry joins the
                ' gradebook that owns oSource.
                .Parent.oGradeEntries.Add(oUnassignedEntry)
                .AssignedDevice = sDeviceID
                ._ResponseCount = oSource._ResponseCount
                ._CalculatedScore = oSource._CalculatedScore
            End With
            ' Cleared only after the copy, so the responses and score end up held by exactly one
            ' of the two entries.
            oSource._ResponseCount = 0
            oSource._CalculatedScore = 0
        End With

        MakeDirty()
        Return oUnassignedEntry

    End Function

    ''' <summary>
    ''' Merges an unassigned entry into a participant's entry and drops the unassigned one from the
    ''' list and the device lookup. Returns Nothing without changing anything when either argument
    ''' is Nothing or the participant already has a non-empty device. Example: an unassigned entry
    ''' with device "D7", 5 responses and score 3, merged into a participant with no device, leaves
    ''' the participant with "D7", 5 and 3.
    ''' </summary>
    Public Function AssignDeviceToParticipant(ByVal oUnassigned As TTGradeEntry, ByVal oParticipant As TTGradeEntry) As TTGradeEntry

        If oUnassigned Is Nothing OrElse oParticipant Is Nothing OrElse (oParticipant.AssignedDevice <> "" AndAlso (oParticipant.AssignedDevice IsNot Nothing)) Then
            Return Nothing
        End If
        With oParticipant
            oParticipant._ResponseCount = oUnassigned._ResponseCount
            oParticipant._CalculatedScore = oUnassigned._CalculatedScore
        End With
        ' The key is removed using the device ID before that ID is copied onto the participant;
        ' this method does not add a new key for the participant.
        oDeviceLookup.Remove(oUnassigned.AssignedDevice)
        oGradeEntries.Remove(oUnassigned)
        oParticipant.AssignedDevice = oUnassigned.AssignedDevice


        MakeDirty()
        Return oParticipant


    End Function

#Region "GradeEntry Methods"
    ''' <summary>
    ''' Row order here is the order used by GradeEntry(Index), the aggregate properties and Save.
    ''' Entries with an empty ParticipantID are device-only rows.
    ''' </summary>
    Protected oGradeEntries As New List(Of TTGradeEntry)
    ''' <summary>
    ''' Participant ID to entry, read by GradeEntry(String) and Update. In this class it is filled
    ''' by Update and LoadList and pruned by RemoveGradeEntry.
    ''' </summary>
    Protected Friend oIDLookup As New SortedList(Of String, TTGradeEntry)
    ''' <summary>
    ''' Device ID to entry. A key can still point at an entry that has since lost or changed that
    ''' device, so the code that reads it checks that the entry still carries the key before using
    ''' it.
    ''' </summary>
    Protected Friend oDeviceLookup As New SortedList(Of String, TTGradeEntry)
    Public ReadOnly Property GradeEntry(ByVal oID As String) As TTGradeEntry
        Get
            If oIDLookup.ContainsKey(oID) Then
                Return oIDLookup(oID)
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Gets the number of entries in the gradebook
    ''' </summary>
    Public ReadOnly Property GradeEntryCount() As Integer
        Get
            Return oGradeEntries.Count
        End Get
    End Property

    ''' <summary>
    ''' Gets a gradebook object at the specified index
    ''' </summary>
    Public ReadOnly Property GradeEntry(ByVal Index As Integer) As TTGradeEntry
        Get
            ' An out-of-range index returns Nothing instead of throwing, which callers such as
            ' AveragePoints check for.
            If Index < 0 OrElse Index >= oGradeEntries.Count Then
                Return Nothing
            Else
                Return oGradeEntries.Item(Index)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Returns an entry only when the device's current entry has no participant. Unknown devices
    ''' and devices held by a participant both give Nothing.
    ''' </summary>
    Public Function FindUnassignedGradeEntry(ByVal sDeviceID As String) As TTGradeEntry
        Dim oGradeEntry As TTGradeEntry
        oGradeEntry = FindGradeEntryByDeviceID(sDeviceID)
        If oGradeEntry Is Nothing Then
            Return Nothing
        End If
        If oGradeEntry.ParticipantID = "" Then
            Return oGradeEntry
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the gradebook entry currently assigned to device
    ''' </summary>
    Public Function FindGradeEntryByDeviceID(ByVal sDeviceID As String) As TTGradeEntry
        If sDeviceID Is Nothing Then
            Return Nothing
        End If
        If oDeviceLookup.ContainsKey(sDeviceID) Then
            Dim oGradeEntry As TTGradeEntry
            oGradeEntry = oDeviceLookup.Item(sDeviceID)
            ' Guards against a stale key. Example: if "D7" still maps to an entry whose device is
            ' now "D9", a search for "D7" returns Nothing.
            If oGradeEntry.AssignedDevice = sDeviceID Then
                Return oGradeEntry
            Else
                Return Nothing
            End If
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Sees if a gradebook object with this ID already exists, if so returns that, otherwise creates a new one and returns that
    ''' </summary>
    Public Function AddGradeEntry(ByVal oPart As TTParticipant) As TTGradeEntry
        Dim oGradeEntry As TTGradeEntry

        ' Finds an existing entry only through oIDLookup, so an entry that exists but is not in
        ' that lookup is not found here.
        oGradeEntry = GradeEntry(oPart.ID)
        If oGradeEntry Is Nothing Then
            oGradeEntry = New TTGradeEntry(Me)
            oGradeEntry.ParticipantID = oPart.ID
            oGradeEntries.Add(oGradeEntry)
        End If

        ' Marks dirty even when an existing entry is returned unchanged.
        MakeDirty()
        Return oGradeEntry
    End Function

    Public Function AddGradeEntry(ByVal oGE As TTGradeEntry) As TTGradeEntry
        ' Appends without checking for duplicates, and this method updates neither lookup.
        oGradeEntries.Add(oGE)
        MakeDirty()
        Return oGE
    End Function

    ''' <summary>
    ''' Removes a gradebook entry from the collection. Use with caution!
    ''' </summary>
    Public Sub RemoveGradeEntry(ByVal oGE As TTGradeEntry)
        oGradeEntries.Remove(oGE)
        ' The ID lookup is updated only when the entry has a participant ID, and the device
        ' lookup only when its key still points at this entry.
        If oGE.ParticipantID <> "" Then oIDLookup.Remove(oGE.ParticipantID)
        If oGE.AssignedDevice <> "" AndAlso oDeviceLookup.ContainsKey(oGE.AssignedDevice) AndAlso oDeviceLookup(oGE.AssignedDevice) Is oGE Then oDeviceLookup.Remove(oGE.AssignedDevice)
        MakeDirty()
    End Sub
#End Region

#Region "Gradebook Properties"
    ''' <summary>
    ''' Gets the total number of grade entries that have scores in this gradebook
    ''' </summary>
    Public ReadOnly Property ActiveParticipantsCount() As Integer
        Get
            ' An entry counts when HasScore is true, whether or not it has a participant.
            Dim iCount As Integer = 0
            For i As Integer = 0 To GradeEntryCount - 1
                If GradeEntry(i).HasScore Then
                    iCount += 1
                End If
            Next
            Return iCount
        End Get
    End Property

    ''' <summary>
    ''' Total points (Max points + attendance)
    ''' </summary>
    Public ReadOnly Property TotalPoints() As Double
        Get
            ' Example: performance points 10 and attendance 2 give 12; after OverrideMaxPoints(8)
            ' the result is 10.
            Return Points + AttendancePoints
        End Get
    End Property

    ''' <summary>
    ''' The number of points that can be earned for responding to questions (attendance points excluded. )
    ''' This cannot be greater than the TotalPoints
    ''' </summary>
    Public ReadOnly Property Points() As Double
        Get
            ' An override wins even when it is 0.
            If _IsOverriden Then
                Return dOverridenPoints
            End If
            Return _PerformancePoints
        End Get
    End Property

    Public Property AttendanceThreshold() As Double
        Get
            Return _AttendanceThreshold
        End Get
        Set(ByVal Value As Double)
            _AttendanceThreshold = Value
            MakeDirty()
        End Set
    End Property

    Public Property AttendancePoints() As Double
        Get
            Return _AttendancePoints
        End Get
        Set(ByVal Value As Double)
            _AttendancePoints = Value
            MakeDirty()
        End Set
    End Property

    Public Sub OverrideMaxPoints(ByVal dValue As Double)
        ' The calculated _PerformancePoints is kept, so UnsetMaxPoints brings it back.
        _IsOverriden = True
        dOverridenPoints = dValue
        MakeDirty()
    End Sub

    Public Sub UnsetMaxPoints()
        _IsOverriden = False
        dOverridenPoints = 0
        MakeDirty()
    End Sub

    ''' <summary>
    ''' Calculates the points that the average (class) participant has received
    ''' </summary>
    Public ReadOnly Property AveragePoints As Double
        Get
            Dim dSum As Double = 0
            Dim iCount As Integer = 0
            ' Mean of Total over scored entries only. Example: totals 6 and 9 on two scored
            ' entries, with one unscored entry, give 15 / 2 = 7.5. With no scored entries the
            ' result is 0 and no division happens.
            For iIndex As Integer = 0 To GradeEntryCount - 1
                Dim oGradeEntry As TTGradeEntry = GradeEntry(iIndex)

                If oGradeEntry IsNot Nothing AndAlso oGradeEntry.HasScore Then
                    dSum += GradeEntry(iIndex).Total
                    iCount += 1
                End If
            Next

            If iCount = 0 Then
                Return 0
            Else
                Return dSum / iCount
            End If
        End Get
    End Property


    ''' <summary>
    ''' Average of average points divided by max points
    ''' </summary>
    Public ReadOnly Property AverageScore() As Double
        Get
            ' A fraction, not a percentage. Example: 7.5 / 12 = 0.625. A zero total returns 0
            ' instead of dividing.
            If TotalPoints = 0 Then
                Return 0
            Else
                Return AveragePoints / TotalPoints
            End If
        End Get
    End Property
#End Region


    Public Sub Update(ByVal oSession As TTSession)
        _Name = oSession.Name
        _Description = oSession.Description
        ' Syncing from a live session always makes this a DraleZa session, whatever it was
        ' before.
        _SessionType = TTSessionType.DraleZa
        _DateCreated = oSession.CreationDate


        _QuestionCount = oSession.QuestionCount
        _PerformancePoints = oSession.CalculatedPoints


        ' Takes a fresh copy from the session, so later edits on either side do not affect the
        ' other.
        _QuestionListSource = oSession.CopyQuestionListSource()

        _IsReadOnly = oSession.IsReadOnly


        ' Phase one works through the stored entries. Device-only entries are dropped, and each
        ' entry that has a participant is pushed into the session. The index moves forward only
        ' when an entry is kept, because RemoveAt shifts the next entry into the same slot.
        Dim iIndex As Integer = 0
        While iIndex < oGradeEntries.Count
            If oGradeEntries.Item(iIndex)._ParticipantID = "" Then
                ' The device key is removed only if it still points at this entry, so another
                ' entry's key is left alone.
                If oDeviceLookup.ContainsKey(oGradeEntries(iIndex).AssignedDevice) AndAlso oDeviceLookup(oGradeEntries(iIndex).AssignedDevice) Is oGradeEntries(iIndex) Then
                    oDeviceLookup.Remove(oGradeEntries(iIndex).AssignedDevice)
                End If

                oGradeEntries.RemoveAt(iIndex)
            Else
                Dim oSessionParticipant As TTParticipant
                'remove old, and assign current
                oSessionParticipant = oSession.ParticipantList.Participants(oGradeEntries.Item(iIndex).AssignedDevice)
                ' If the session participant now on this device is someone else, the device is
                ' taken from them first, so the entry's participant can take it without two
                ' participants sharing one device.
                If oSessionParticipant IsNot Nothing AndAlso oSessionParticipant.ID <> oGradeEntries.Item(iIndex).ParticipantID Then

                    oSessionParticipant.AssignDeviceID("")
                End If
                oSessionParticipant = oSession.ParticipantList.FindParticipantByID(oGradeEntries.Item(iIndex).ParticipantID)
                ' A participant who is in the gradebook but missing from the session is recreated
                ' there under the stored ID.
                If oSessionParticipant Is Nothing Then
                    oSessionParticipant = oSession.ParticipantList.AddParticipant()
                    oSessionParticipant.ID = oGradeEntries.Item(iIndex).ParticipantID
                End If
                If oSessionParticipant.AssignedDeviceID <> oGradeEntries.Item(iIndex).AssignedDevice Then
                    oSessionParticipant.AssignDeviceID(oGradeEntries(iIndex).AssignedDevice)
                End If
                iIndex = iIndex + 1
            End If
        End While

        'Should be synchronized now
        Dim oGE As TTGradeEntry

        ' Phase two adds or refreshes one entry for each session participant, so session
        ' participants missing from the gradebook gain an entry.
        For Each oPart As TTParticipant In oSession.ParticipantList.Participants
            'Check to see if participant is already in our list
            If oIDLookup.ContainsKey(oPart.ID) Then
                oGE = oIDLookup(oPart.ID)
            Else
                oGE = New TTGradeEntry(Me)
                oGE._ParticipantID = oPart.ID
                ' A participant with an empty ID gets an entry but no ID key; phase one drops such
                ' device-only entries again on the next Update.
                If oGE._ParticipantID <> "" Then
                    oIDLookup.Add(oGE._ParticipantID, oGE)
                End If

                oGradeEntries.Add(oGE)
            End If

            'Update device and score info
            If oGE.AssignedDevice <> oPart.AssignedDeviceID Then
                oGE.AssignedDevice = oPart.AssignedDeviceID
                ' An existing key for the device is not replaced, so it may still name another
                ' entry; this is why device lookups re-check AssignedDevice.
                If oGE.AssignedDevice <> "" AndAlso oDeviceLookup.ContainsKey(oGE.AssignedDevice) = False Then
                    oDeviceLookup.Add(oGE.AssignedDevice, oGE)
                End If
            End If

            ' Score and response count are copied on every call, even when the device did not
            ' change.
            oGE._CalculatedScore = oPart.CalculatedPoints
            oGE._ResponseCount = oPart.ResponseCount
        Next

    End Sub

    Public Function CopyQuestionListSource() As SortedList(Of String, String)
        ' Copies key by key, so the returned list can be changed without affecting this object's
        ' list.
        Dim sl As New SortedList(Of String, String)
        For Each sKey As String In _QuestionListSource.Keys()
            sl.Add(sKey, _QuestionListSource.Item(sKey))
        Next

        Return sl
    End Function


    Public Sub SaveFile(ByVal sFile As String)

        ' The document is built in memory first and only written to disk once it is complete. Any
        ' exception reaches the caller, so if building fails, no file is written.
        Dim msStream As New MemoryStream
        Dim xmlsettings As New XmlWriterSettings
        Dim bytes As Byte()

        xmlsettings.Indent = True
        xmlsettings.IndentChars = Space(4)
        xmlsettings.Encoding = System.Text.Encoding.UTF8
        Dim xWriter As XmlWriter = XmlWriter.Create(msStream, xmlsettings)

        xWriter.WriteStartDocument()
        Save(xWriter)
        xWriter.WriteEndDocument()
        xWriter.Flush()

        'Now save the file
        ReDim bytes(msStream.Position - 1)
        msStream.Position = 0
        msStream.Read(bytes, 0, bytes.Length)
        File.WriteAllBytes(sFile, bytes)
    End Sub

    Public Sub Save(ByRef xWriter As XmlWriter)
        'Make sure we are saving decimals correctly
        PublicMethods.SetCultureInfo()
        ' The Finally block restores the culture even when writing throws partway through.
        Try
            xWriter.WriteStartElement("sessionmetadata")

            ' Attributes come first because XmlWriter accepts attributes only before any child
            ' content of the element.
            XMLMethods.WriteAttribute(xWriter, "ismanual", _IsManual)
            XMLMethods.WriteAttribute(xWriter, "guid", PublicMethods.ShowGUID(_RepositoryGUID))
            XMLMethods.WriteAttribute(xWriter, "questionlistguid", PublicMethods.ShowGUID(_QuestionListGUID))
            XMLMethods.WriteAttribute(xWriter, "datecreated", Me._DateCreated)
            If _IsExcluded Then
                XMLMethods.WriteAttribute(xWriter, "excluded", _IsExcluded)
            End If


            XMLMethods.SimpleNode(xWriter, "name", _Name)
            XMLMethods.ConditionalNode(xWriter, "description", _Description)
            XMLMethods.ConditionalNode(xWriter, "readonly", _IsReadOnly)
            XMLMethods.SimpleNode(xWriter, "sessiontype", _SessionType)

            If _QuestionListSource.Count > 0 Then
                xWriter.WriteStartElement("questionlistsource")
                Dim sKey As String
                For Each sKey In _QuestionListSource.Keys
                    XMLMethods.SimpleNode(xWriter, sKey, _QuestionListSource.Item(sKey))
                Next
                xWriter.WriteEndElement()
            End If

            XMLMethods.ConditionalNode(xWriter, "lmssource", _LMSSource)

            If oTags.Count > 0 Then
                xWriter.WriteStartElement("tags")
                For Each sTag As String In oTags
                    ' Each tag is written as a tags element inside the tags list, which is the
                    ' pairing LoadList looks for.
                    XMLMethods.ConditionalNode(xWriter, "tags", sTag)
                Next
                xWriter.WriteEndElement()
            End If


            xWriter.WriteStartElement("scoring")
            XMLMethods.SimpleNode(xWriter, "questioncount", _QuestionCount)
            XMLMethods.SimpleNode(xWriter, "attendancepoints", _AttendancePoints)
            XMLMethods.SimpleNode(xWriter, "attendancethreshold", _AttendanceThreshold)
            XMLMethods.SimpleNode(xWriter, "calculatedmaxpoints", _PerformancePoints)
            If _IsOverriden Then
                ' Load turns the override on only when this element is present, so leaving it out
                ' while not overridden restores the same state.
                XMLMethods.SimpleNode(xWriter, "overriddenmaxpoints", dOverridenPoints)
            End If
            xWriter.WriteEndElement()

            If oGradeEntries.Count > 0 Then

                xWriter.WriteStartElement("gradeentries")
                For Each oGE As TTGradeEntry In oGradeEntries
                    ' Each entry writes its own element; LoadList accepts only children named
                    ' gradeentry.
                    oGE.Save(xWriter)
                Next

                xWriter.WriteEndElement()
            End If
            xWriter.WriteEndElement()
        Finally
            'Restore culture info for rest of program
            PublicMethods.RestoreCultureInfo()
        End Try
    End Sub

    ''' <summary>
    ''' Reads what Save writes, under the same culture, into this object. Expects the reader on
    ''' the sessionmetadata start tag and leaves it past the end tag.
    ''' </summary>
    Public Sub Load(ByVal srData As XmlReader)
        PublicMethods.SetCultureInfo()
        Try
            ' Lists, lookups and the override are reset so a reused instance does not mix old and
            ' new contents. Scalar fields absent from the XML keep their current values.
            oTags.Clear()
            _QuestionListSource.Clear()
            oGradeEntries.Clear()
            oIDLookup.Clear()
            oDeviceLookup.Clear()
            _IsOverriden = False

            Dim s As String = srData.GetAttribute("ismanual")
            If s <> "" Then _IsManual = CBool(s)
            s = srData.GetAttribute("guid")
            If s <> "" Then _RepositoryGUID = New Guid(s)
            s = srData.GetAttribute("questionlistguid")
            If s <> "" Then _QuestionListGUID = New Guid(s)
            s = srData.GetAttribute("datecreated")
            If s <> "" Then _DateCreated = CDate(s)
            s = srData.GetAttribute("excluded")
            _IsExcluded = (s <> "" AndAlso CBool(s))

            ' An empty element carries only attributes; on this path the lists stay empty and
            ' MakeClean is not called.
            If srData.IsEmptyElement Then
                srData.Read()
                Exit Sub
            End If
            srData.Read()
            EatWhiteSpace(srData)
            ' Ends at the sessionmetadata end tag. The loop moves forward only as each reader
            ' helper or DestroyUnknownNode consumes its node, and unrecognised children are
            ' skipped.
            Do Until srData.NodeType = XmlNodeType.EndElement
                Select Case srData.Name
                    Case "name"
                        _Name = ReadXMLString(srData)
                    Case "description"
                        _Description = ReadXMLString(srData)
                    Case "readonly"
                        _IsReadOnly = ReadXMLBoolean(srData)
                    Case "sessiontype"
                        _SessionType = CType(ReadXMLInteger(srData), TTSessionType)
                    Case "lmssource"
                        _LMSSource = ReadXMLString(srData)
                    Case "questionlistsource", "tags", "scoring", "gradeentries"
                        LoadList(srData)
                    Case Else
                        DestroyUnknownNode(srData)
                End Select
                EatWhiteSpace(srData)
            Loop
            ' Consumes the end tag, leaving the reader after the element as the summary promises.
            srData.Read()
            MakeClean()
        Finally
            PublicMethods.RestoreCultureInfo()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the children of one of the lists Save writes.
    ''' </summary>
    Private Sub LoadList(ByVal srData As XmlReader)
        ' The list's name is kept before Read moves the reader into its children, because it
        ' decides how every child is read.
        Dim sList As String = srData.Name
        If srData.IsEmptyElement Then
            srData.Read()
            Exit Sub
        End If
        srData.Read()
        EatWhiteSpace(srData)
        Do Until srData.NodeType = XmlNodeType.EndElement
            ' Non-element nodes such as comments are discarded before any name check.
            If srData.NodeType <> XmlNodeType.Element Then
                DestroyUnknownNode(srData)
            ElseIf sList = "questionlistsource" Then
                Dim sKey As String = srData.Name
                _QuestionListSource(sKey) = ReadXMLString(srData)
            ElseIf sList = "tags" AndAlso srData.Name = "tags" Then
                oTags.Add(ReadXMLString(srData))
            ElseIf sList = "gradeentries" AndAlso srData.Name = "gradeentry" Then
                Dim oGE As New TTGradeEntry(Me)
                oGE.Load(srData)
                oGradeEntries.Add(oGE)
                ' For a duplicate participant ID the first entry keeps the lookup key; this method
                ' adds no device keys.
                If oGE.ParticipantID <> "" AndAlso Not oIDLookup.ContainsKey(oGE.ParticipantID) Then oIDLookup.Add(oGE.ParticipantID, oGE)
            ElseIf sList = "scoring" Then
                Select Case srData.Name
                    Case "questioncount"
                        _QuestionCount = ReadXMLInteger(srData)
                    Case "attendancepoints"
                        _AttendancePoints = ReadXMLDouble(srData)
                    Case "attendancethreshold"
                        _AttendanceThreshold = ReadXMLDouble(srData)
                    Case "calculatedmaxpoints"
                        _PerformancePoints = ReadXMLDouble(srData)
                    Case "overriddenmaxpoints"
                        _IsOverriden = True
                        dOverridenPoints = ReadXMLDouble(srData)
                    Case Else
                        DestroyUnknownNode(srData)
                End Select
            Else
                DestroyUnknownNode(srData)
            End If
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    Public Function LoadFile(ByVal sData As Stream) As Boolean

        ' Elements that come before sessionmetadata are skipped whole with ReadOuterXml, so
        ' sessionmetadata is found only as a root or as a sibling that follows them. If the root
        ' has any other name, the whole document is skipped and the result is False.
        Dim xReader As XmlReader = XmlReader.Create(sData)

        Do While xReader.Name <> "sessionmetadata" AndAlso Not xReader.EOF
            If xReader.NodeType = XmlNodeType.Element Then
                xReader.ReadOuterXml()
            Else
                xReader.Read()
            End If

        Loop
        If xReader.EOF Then Return False
        Load(xReader)
        Return True
    End Function
End Class

''' <summary>
''' Identifies a standard by ID or Text and labels it with a Source. Equality compares IDs
''' case-insensitively when the other standard has an ID, and otherwise compares Text exactly.
''' </summary>
Public Class TTStandard
    Implements IEquatable(Of TTStandard)

    'Well-known Sources
    Public Shared AcademicBenchmarks As String = "Academic Benchmarks"
    ''' <summary>
    ''' Used as the Source whenever the constructor receives an empty source.
    ''' </summary>
    Public Shared Custom As String = "Custom"

    Public Sub New(ByVal sGUID As String, ByVal sText As String, Optional ByVal sSource As String = "")
        If sSource = "" Then
            sSource = Custom
        End If
        ' This one ID string is stored as an empty ID, so equality with such a standard falls back
        ' to comparing Text.
        If sGUID = "00000000000000000000000000000000" Then
            sGUID = ""
        End If
        ID = sGUID
        Text = sText
        Source = sSource


    End Sub
    Public ID As String
    Public Text As String
    Public Source As String

    Public Overloads Function Equals(ByVal other As TTStandard) As Boolean Implements IEquatable(Of TTStandard).Equals
        ' Only other.ID decides the path. Example: IDs "ab12" and "AB12" are equal even when their
        ' Texts differ, while with no ID on the other side "Reading" and "reading" are not equal.
        If Not other.ID Is Nothing AndAlso Not other.ID = "" Then
            If UCase(ID) = UCase(other.ID) Then
                Return True
            Else
                Return False
            End If
        End If
        If Text = other.Text Then
            Return True
        End If

        Return False
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        ' Goes through the = operator, which calls the typed Equals above.
        Return TypeOf obj Is TTStandard AndAlso CType(obj, TTStandard) = Me
    End Function


    Public Shared Operator =(oFirst As TTStandard, oSecond As TTStandard) As Boolean
        Return oFirst.Equals(oSecond)
    End Operator

    Public Shared Operator <>(oFirst As TTStandard, oSecond As TTStandard) As Boolean
        Return Not oFirst.Equals(oSecond)
    End Operator
End Class

Public Class TTUserFeedback
    ''' <summary>
    ''' Stamped with the time the object is created; the Friend constructor means only this assembly
    ''' can create instances.
    ''' </summary>
    Public Time As DateTime = Now
    Public ID As String = ""
    Public Message As String = ""

    Friend Sub New()
    End Sub

    Public Sub NewMethod()

    End Sub

    Public Sub Test()
        Dim i As Integer
        i += 1
    End Sub
End Class
