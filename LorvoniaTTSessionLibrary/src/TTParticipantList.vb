Imports System.Text
Imports System.Xml
Imports System.IO

Public Class TTParticipantList
    'This class represents a list of participants, for the current iteration of ResponseWare, the only list created from polresult files for the current presentation.
    'The class implements one object is participants, the other as devices. It assumes that more than one participant can be associated with a given device. A participant
    'may be associated with more than one device, although that's unlikely. It is also possible to have multiple participants with the same device ID
    'of zero, the may ONLY be in the oMultiParticipantLookup, never in the single device loookup. All other multidevice lookups go into the SINGLE device lookup, no matter how many
    'there may be (though not with a participant with a device ID of zero).

    'In participant list, we will determine that there is group information if at least one participant has information in a particular group.

    'Constants - public properties for the header names**************************************************************
    Public Const kFirstName As String = "firstname"
    Public Const kLastName As String = "lastname"
    Public Const kUserID As String = "userid"
    Public Const kVotingWeight As String = "votingweight"
    Public Const kInitialPoints As String = "initialpoints"

    'General properties *********************************************************************************************
    Friend oHeaders As New List(Of TTParticipantHeader) 'header list
    Friend oParticipantDeviceLookup As New Dictionary(Of String, TTParticipant) 'single device participant, accounts for the majority of devices/participants
    Friend oParticipants As New List(Of TTParticipant) 'list of all the participants
    Friend oParticipantIDLookup As New Dictionary(Of String, TTParticipant)  'key is GUID, but everything has a globally unique identifer.
    Friend oExistingDeviceIDCounts As New Dictionary(Of String, Integer)
    Friend oMultiParticipantLookup As New Dictionary(Of String, List(Of TTParticipant)) 'multiple participants with the SAME device ID.
    Friend oSession As TTSession = Nothing

    Public Property GUID As Guid = Guid.NewGuid   'May be null guid if not associated with a presentaiton
    Public Property Name As String                'May be the same as a globally known or a file name. These should not be the same as the participant list, but can be.
    Public LongName As String                     'May not be used
    Public Property LMSSource As String = ""      'What, if any source this came from
    Public Property CreationDate As Date = Now()      'Core property
    Public Property ModifiedDate As Date = Now()      'Core property
    Public Property OriginalVersion As String = "2011"  'Core property
    Public Property EnforceParticipantList As Boolean = False
    Friend NextAnonymousIndex As Integer = 1
    Friend bAutoList As Boolean = False
    Friend bAnonymousList As Boolean = False

    'Counter used to assign participant keys
    Private Shared key As Integer = 0

    'Events
    Public Event AddedParticipant(ByVal oPart As TTParticipant)                   'We added a participant to the list
    Public Event ParticipantInfoChanged(ByVal oPart As TTParticipant)             'Name change to participant

    'We will use group header to determine if we show a series of demographic questions, namely, if one or more participants has a response in  a header field
    'Since we no longer use the temporary participant list, we can no longer compile the demographic groups from the whole list. Instead, we must req
    'the session object to give us this info.
    'Typically, we only show demographic questions on the participant list for those responses we actually have. 

    ''' <summary>
    ''' Read-only, true if at least one participant arguably has user information for the headers that have that.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property HasUserInformation() As Boolean
        Get
            ' False only when none of userid, firstname and lastname is a header. Otherwise it
            ' asks each participant.
            If Not Me.HeaderExists(TTParticipantList.kUserID) Then
                If Not Me.HeaderExists(TTParticipantList.kFirstName) Then
                    If Not Me.HeaderExists(TTParticipantList.kLastName) Then
                        Return False
                    End If
                End If
            End If
            For i As Integer = 0 To Me.oParticipants.Count - 1
                If Me.oParticipants(i).HasInfo Then Return True
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property Headers() As IEnumerable(Of TTParticipantHeader)
        Get
            Return oHeaders
        End Get
    End Property

    Public ReadOnly Property Headers(ByVal Index As Integer) As TTParticipantHeader
        Get
            If Index >= 0 And Index < oHeaders.Count Then
                Return Me.oHeaders(Index)
            End If
            Return Nothing
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As TTParticipantHeader
        Get
            Return Headers(Index)
        End Get
    End Property

    Public ReadOnly Property Header(ByVal sName As String) As TTParticipantHeader
        Get
            Dim iNumber As Integer = Me.FindHeader(sName)
            If iNumber = -1 Then Return Nothing
            Return oHeaders(iNumber)
        End Get
    End Property

    Public ReadOnly Property HeaderCount() As Integer
        Get
            Return oHeaders.Count
        End Get
    End Property

    Private Function FindHeader(ByVal Name As String) As Integer
        For i As Integer = 0 To Me.oHeaders.Count - 1
            If Me.oHeaders(i).Name = Name Then Return i
        Next
        Return -1
    End Function

    Public Sub ClearHeaders()
        Me.oHeaders.Clear()
        ' deviceid is put back at index 0, so the list is never left without it.
        Me.oHeaders.Add(New TTParticipantHeader("deviceid", False, False))  'We always have a device ID header. 
    End Sub 'Clear the headers, except for device ID. 

    Public Sub RenameHeader(ByVal OldName As String, ByVal NewName As String)
        Dim iHeader As Integer = Me.FindHeader(OldName)
        ' deviceid can be neither renamed nor removed.
        If OldName = "deviceid" Then Return
        If iHeader > -1 Then
            oHeaders(iHeader).Name = NewName
            For Each oPart As TTParticipant In Me.Participants
                ' Each participant's value is copied from the old name to the new one.
                oPart.Header(NewName) = oPart.Header(OldName)
            Next
        End If
    End Sub

    Public ReadOnly Property HeaderExists(ByVal Key As String) As Boolean
        Get
            Return (Me.FindHeader(Key) <> -1)
        End Get
    End Property

    Public Sub MergeHeaders(ByVal oSource As TTParticipantList)
        For Each oHead As TTParticipantHeader In oSource.oHeaders
            Dim oMerge As TTParticipantHeader = Me.Header(oHead.Name)
            If oMerge Is Nothing Then
                ' Merge rules: a new group header copies its choices and team flag. An existing
                ' group gains the source choices, and its team flag can only be switched on. A
                ' plain source header turns an existing group back into a plain header with no
                ' choices. A group source over a plain header changes nothing.
                If oHead._Group Then
                    oMerge = AddGroupHeader(oHead.Name, oHead._Team)
                    For Each sOption As String In oHead._choices
                        oMerge.AddChoice(sOption)
                    Next
                Else
                    AddHeader(oHead.Name)
                End If
            ElseIf oHead._Group AndAlso oMerge._Group Then
                For Each sOption As String In oHead._choices
                    oMerge.AddChoice(sOption)
                Next
                If Not oMerge._Team Then
                    oMerge._Team = oHead._Team
                End If

            ElseIf Not oHead._Group And oMerge._Group Then
                oMerge._Group = False
                oMerge._Team = False
                oMerge._choices.Clear()
            End If

        Next
    End Sub 'Used for when copying termplate

    Public Function CopyHeader(ByVal oSource As TTParticipantHeader) As TTParticipantHeader
        If Me.FindHeader(oSource.Name) = -1 Then
            ' Created with team off, then given the source team flag only if it is a group, so a
            ' copied plain header is never a team.
            Dim oHead As TTParticipantHeader = New TTParticipantHeader(oSource.Name, oSource._Group, False)
            If oHead._Group Then
                oHead._Team = oSource.Team
                For Each sOption As String In oSource._choices
                    oHead.AddChoice(sOption)
                Next
            End If
            If oSource.Name = "deviceid" Then
                ' deviceid is always inserted at index 0, so it stays the first header and column.
                oHeaders.Insert(0, oHead)
            Else
                oHeaders.Add(oHead)
            End If
            Return oHead
        End If
        Return Nothing
    End Function

    Public Function AddHeader(ByVal Name As String) As TTParticipantHeader
        If Me.FindHeader(Name) = -1 Then
            Dim oHead As New TTParticipantHeader(Name, False, False)
            If Name = "deviceid" Then
                Me.oHeaders.Insert(0, oHead)
            Else
                Me.oHeaders.Add(oHead)
            End If
            Return oHead
        End If
        Return Nothing
    End Function

    Public Function AddGroupHeader(ByVal Name As String, Optional ByVal Checked As Boolean = False) As TTParticipantHeader
        If Me.FindHeader(Name) = -1 Then
            Dim oHead As New TTParticipantHeader(Name, True, Checked)
            Me.oHeaders.Add(oHead)
            Return oHead
        End If
        Return Nothing
    End Function

    Public Sub RemoveHeader(ByVal Name As String)
        Dim iHeader As Integer = Me.FindHeader(Name)
        If Name = "deviceid" Then Return
        If iHeader > -1 Then
            oHeaders.RemoveAt(iHeader)
        End If
    End Sub 'Still need to remove participant fields

    ''' <summary>
    ''' Move a header from one index into the other
    ''' </summary>
    ''' <param name="OldIndex"></param>
    ''' <param name="NewIndex"></param>
    ''' <remarks></remarks>
    Public Sub MoveHeader(ByVal OldIndex As Integer, ByVal NewIndex As Integer)
        ' An OldIndex out of range throws here, so the Nothing check only catches a stored
        ' Nothing. Indices shift after RemoveAt. With 5 headers, moving index 1 to 4 leaves a
        ' count of 4, so 4 is out of range and the header is appended, ending up at index 4.
        Dim oHead As TTParticipantHeader = Me.oHeaders(OldIndex)
        If oHead Is Nothing Then Return
        Me.oHeaders.RemoveAt(OldIndex)
        If NewIndex >= 0 And NewIndex < Me.oHeaders.Count Then
            Me.oHeaders.Insert(NewIndex, oHead)
        Else
            Me.oHeaders.Add(oHead)
        End If
    End Sub 'Move a header from one index into the other

    Public Function MakeCopy() As TTParticipantList
        Dim oNewList As New TTParticipantList()
        Dim xWriter As XmlWriter
        Dim oStream As New System.IO.MemoryStream
        'First, save THIS list, save as template is smae as save as file
        xWriter = XmlWriter.Create(oStream)
        xWriter.WriteStartDocument()
        Me.Save(xWriter, "participantlist", False)
        xWriter.WriteEndDocument()
        xWriter.Close()
        ' Rewind so the reader starts at the beginning of what was just written.
        oStream.Position = 0
        Dim xReader As XmlReader = XmlReader.Create(oStream)
        ' The first Read reaches the XML declaration written by WriteStartDocument. The second
        ' reaches the root element.
        xReader.Read()
        xReader.Read() 'Start out setting up
        oNewList.Load(xReader, "participantlist")
        xReader.Close()
        oStream.Close()
        Return oNewList
    End Function

    Public Function Load(ByVal sData As Stream) As Boolean
        ' Find the root node: 
        Dim xreader As System.Xml.XmlReader = System.Xml.XmlReader.Create(sData)
        ' ReadOuterXml consumes a whole non-matching element with its children, so a
        ' participantlist nested inside another element is never picked up.
        Do While Not xreader.Name = "participantlist"
            If xreader.EOF Then Return False
            If xreader.NodeType = Xml.XmlNodeType.Element Then
                xreader.ReadOuterXml()
            Else
                xreader.Read()
            End If
        Loop
        Return Me.Load(xreader, "participantlist")

    End Function

    Public Function Load(ByVal srData As XmlReader, Optional ByVal sNodeName As String = "participantlist") As Boolean
        Dim sText As String
        Me.bAutoList = False
        PublicMethods.SetCultureInfo()
        Try
            Do Until srData.Name = sNodeName
                If srData.EOF Then
                    Return False
                End If
                srData.Read()
            Loop
            ' An empty participantlist element returns False and changes nothing, not even GUID or
            ' bAutoList.
            If srData.IsEmptyElement Then
                srData.Read()
                Return False
            End If
            ' GUID is reset before reading the children, so a file with no guid node loads as
            ' Guid.Empty rather than keeping the value from the constructor. Save writes no guid for
            ' auto or anonymous lists or for an empty GUID, so those also load as Guid.Empty.
            Me.GUID = Guid.Empty
            srData.Read()
            'Grab Each next node
            Do While Not (srData.NodeType = XmlNodeType.EndElement And srData.Name = sNodeName)

                Select Case srData.Name
                    Case "ttxmlversion"
                        Me.OriginalVersion = ReadXMLString(srData)
                    Case "auto" 'Auto detect
                        Me.bAutoList = ReadXMLBoolean(srData)
                        Me.GUID = Guid.Empty
                    Case "anonymous" 'Anon to reduce clutter
                        Me.bAnonymousList = ReadXMLBoolean(srData)
                        Me.GUID = Guid.Empty
                    Case "guid"
                        sText = ReadXMLString(srData)
                        ' Empty text keeps Guid.Empty. Non-empty text must be in a form the Guid
                        ' constructor accepts, or it throws FormatException.
                        If sText <> "" Then Me.GUID = New Guid(sText)

                    Case "name"
                        Me.Name = ReadXMLString(srData)

                    Case "created"
                        Me.CreationDate = ReadXMLDate(srData)

                    Case "modified"
                        Me.ModifiedDate = ReadXMLDate(srData)

                    Case "headers"
                        LoadHeaders(srData)
                    Case "lmssource"
                        Me.LMSSource = ReadXMLString(srData)

                    Case "participants"
                        LoadParticipants(srData)
                    Case Else 'Unknown node, skip it.
                        DestroyUnknownNode(srData)
                End Select
                EatWhiteSpace(srData)
            Loop
            ' Steps past the closing tag, so the caller's reader sits on the node after the list.
            srData.Read()
            Return True
        Finally
            PublicMethods.RestoreCultureInfo()
        End Try
    End Function

    Private Sub LoadHeaders(ByVal srData As XmlReader)
        If srData.IsEmptyElement Then
            srData.Read()
            Return
        End If

        srData.Read()
        EatWhiteSpace(srData)
        'Grab Each next node
        Do While Not (srData.NodeType = XmlNodeType.EndElement And srData.Name = "headers")

            Select Case srData.Name
                Case kFirstName
                    Me.AddHeader(TTParticipantList.kFirstName)
                    ' Fixed headers are stored as empty elements. The content is read only to move
                    ' past the node.
                    ReadXMLString(srData)
                Case kLastName
                    Me.AddHeader(TTParticipantList.kLastName)
                    ReadXMLString(srData)
                Case "deviceid"
                    ' The constructor already added deviceid, so this AddHeader returns Nothing
                    ' and no duplicate is made.
                    Me.AddHeader("deviceid")
                    ReadXMLString(srData)
                Case kVotingWeight
                    Me.AddHeader(TTParticipantList.kVotingWeight)
                    ReadXMLString(srData)
                Case kInitialPoints
                    Me.AddHeader(TTParticipantList.kInitialPoints)
                    ReadXMLString(srData)
                Case kUserID
                    Me.AddHeader(TTParticipantList.kUserID)
                    ReadXMLString(srData)
                Case "custom"
                    ' For a custom header, the element text is the header name.
                    Me.AddHeader(ReadXMLString(srData))
                Case "group"
                    'This is a demographic item
                    Dim oGroupHead As TTParticipantHeader = Nothing
                    srData.Read()
                    'We now need to convert this structure

                    Do While Not (srData.Name = "group" AndAlso srData.NodeType = XmlNodeType.EndElement)

                        Select Case srData.Name
                            Case "name"
                                ' Options attach to the header created by the name node, so name
                                ' must come before any option. AddGroupHeader returns Nothing when
                                ' a header with that name already exists, and the options then go
                                ' to that header.
                                Dim sGroupName As String = ReadXMLString(srData)
                                oGroupHead = AddGroupHeader(sGroupName)
                                If oGroupHead Is Nothing Then oGroupHead = Me.Header(sGroupName)
                            Case "options"
                                srData.Read()
                            Case "option"
                                oGroupHead.AddChoice(ReadXMLString(srData))
                            Case Else
                                DestroyUnknownNode(srData)
                        End Select
                        EatWhiteSpace(srData)
                    Loop
                    srData.Read()


                Case "team"
                    'This is a demographic for a team item
                    Dim oTeamHead As TTParticipantHeader = Nothing
                    srData.Read()
                    'We now need to convert this structure

                    Do While Not (srData.Name = "team" AndAlso srData.NodeType = XmlNodeType.EndElement)

                        Select Case srData.Name
                            Case "name"
                                Dim sTeamName As String = ReadXMLString(srData)
                                oTeamHead = AddGroupHeader(sTeamName, True)
                                If oTeamHead Is Nothing Then oTeamHead = Me.Header(sTeamName)
                            Case "options"
                                srData.Read()
                            Case "option"
                                oTeamHead.AddChoice(ReadXMLString(srData))
                            Case Else
                                DestroyUnknownNode(srData)
                        End Select
                        EatWhiteSpace(srData)
                    Loop
                    srData.Read()

                Case Else 'Unknown node, skip it.
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    Private Sub LoadParticipants(ByVal srData As XmlReader)
        Dim oPart As TTParticipant
        If srData.IsEmptyElement Then
            srData.Read()
            Return
        End If

        srData.Read()
        EatWhiteSpace(srData)
        'Grab Each next node
        Do While Not (srData.NodeType = XmlNodeType.EndElement And srData.Name = "participants")
            'Now cycle through the participant list, which represents the meat of the file. Nodes here should repeat
            If srData.NodeType = XmlNodeType.Element AndAlso srData.Name = "participant" Then
                ' AddParticipant raises AddedParticipant before Load fills the participant in, so
                ' handlers see it empty. Loaded participants go into oParticipants only, not into
                ' the device or ID lookups.
                oPart = Me.AddParticipant()
                oPart.Load(srData)
            End If

            EatWhiteSpace(srData)
        Loop
        srData.Read()

    End Sub

    Private Sub SaveDemoHeader(ByVal xWriter As XmlWriter, ByVal oHeader As TTParticipantHeader)
        If oHeader.Team Then
            xWriter.WriteStartElement("team")
        Else
            xWriter.WriteStartElement("group")
        End If

        SimpleNode(xWriter, "name", oHeader.Name)
        xWriter.WriteStartElement("options")
        For k As Integer = 0 To oHeader.ChoiceCount - 1
            SimpleNode(xWriter, "option", oHeader(k))
        Next
        xWriter.WriteEndElement()
        xWriter.WriteEndElement()
    End Sub

    Private Sub SaveHeaders(ByVal xWriter As XmlWriter)
        xWriter.WriteStartElement("headers")
        For Each oHead As TTParticipantHeader In Headers
            Select Case oHead.Name
                Case TTParticipantList.kFirstName
                    Call SimpleNode(xWriter, TTParticipantList.kFirstName, "")
                Case TTParticipantList.kLastName
                    SimpleNode(xWriter, TTParticipantList.kLastName, "")
                Case TTParticipantList.kUserID
                    Call SimpleNode(xWriter, TTParticipantList.kUserID, "")
                Case TTParticipantList.kVotingWeight
                    Call SimpleNode(xWriter, TTParticipantList.kVotingWeight, "")
                Case TTParticipantList.kInitialPoints
                    Call SimpleNode(xWriter, TTParticipantList.kInitialPoints, "")
                Case "deviceid"
                    Call SimpleNode(xWriter, "deviceid", "")
                Case Else
                    If oHead.Team Then
                        SaveDemoHeader(xWriter, oHead)
                    ElseIf oHead.Group Then
                        SaveDemoHeader(xWriter, oHead)
                    Else
                        Call SimpleNode(xWriter, "custom", oHead.Name)
                    End If
            End Select

        Next
        xWriter.WriteEndElement()
    End Sub

    Private Sub SaveParticipants(ByVal xWriter As XmlWriter)
        xWriter.WriteStartElement("participants")
        For Each oPart As TTParticipant In Participants
            xWriter.WriteStartElement("participant")
            ConditionalNode(xWriter, "participantid", oPart.ID) 'These lists always have GUIDs or we will assign them one on the fly.
            ConditionalNode(xWriter, "assigneddevice", oPart._assignedDeviceID)   'And if we know a device ID, this is it.
            If oPart.oDeviceIDs.Count > 0 Then  'these are likely other registrations of the same user to other devices, not recorded here.
                xWriter.WriteStartElement("devices")
                For Each sDev As String In oPart.oDeviceIDs
                    SimpleNode(xWriter, "device", sDev)
                Next
                xWriter.WriteEndElement()
            End If
            'Now cycle through all header, and record the components that are filled in on each header.
            For Each oHead As TTParticipantHeader In Headers
                Select Case oHead.Name
                    Case TTParticipantList.kFirstName
                        ConditionalNode(xWriter, TTParticipantList.kFirstName, oPart.FirstName)
                    Case TTParticipantList.kLastName
                        ConditionalNode(xWriter, TTParticipantList.kLastName, oPart.LastName)
                    Case TTParticipantList.kUserID
                        ConditionalNode(xWriter, TTParticipantList.kUserID, oPart.Userinfo)
                    Case TTParticipantList.kVotingWeight
                        ' Voting weight and initial points are written even when zero, formatted
                        ' with the current culture.
                        SimpleNode(xWriter, TTParticipantList.kVotingWeight, CStr(oPart.VotingWeight))
                    Case TTParticipantList.kInitialPoints
                        SimpleNode(xWriter, TTParticipantList.kInitialPoints, CStr(oPart.InitialPoints))
                    Case "deviceid"
                        ' Device IDs are saved from assigneddevice and devices above, not as a
                        ' header field.
                        Continue For
                    Case Else
                        ' Nothing and empty values are left out, so a participant only carries the
                        ' custom, group or team fields it has filled in.
                        If oPart.Header(oHead.Name) IsNot Nothing AndAlso oPart.Header(oHead.Name) <> "" Then
                            Dim sItem As String
                            ' Team is tested before Group, the same order as in SaveHeaders. A
                            ' team header is always saved as a team, never as a group.
                            If oHead.Team Then
                                sItem = "team"
                            ElseIf oHead.Group Then
                                sItem = "group"
                            Else
                                sItem = "custom"
                            End If
                            xWriter.WriteStartElement(sItem)
                            SimpleNode(xWriter, "id", oHead.Name)
                            SimpleNode(xWriter, "text", oPart.Header(oHead.Name))
                            xWriter.WriteEndElement()
                        End If

                End Select

            Next
            xWriter.WriteEndElement()
        Next
        xWriter.WriteEndElement()
    End Sub

    Public Sub Save(ByRef xWriter As XmlWriter, Optional ByVal sNodeName As String = "participantlist", Optional ByVal bSaveAsTemplate As Boolean = False)
        PublicMethods.SetCultureInfo()
        xWriter.WriteStartElement(sNodeName)
        ' Always "2011", whatever OriginalVersion was loaded as.
        Call SimpleNode(xWriter, "ttxmlversion", "2011")
        ' An auto list skips guid, lmssource and name, but still writes dates, headers and
        ' participants.
        If bAutoList Then
            ConditionalNode(xWriter, "auto", Me.bAutoList)
        ElseIf Me.bAnonymousList Then
            ' An anonymous list writes only the version and the flag, then closes the element. No
            ' dates, headers or participants are saved.
            ConditionalNode(xWriter, "anonymous", Me.bAnonymousList)
            xWriter.WriteEndElement()
            PublicMethods.RestoreCultureInfo()
            Return
        Else 'Introduce GUIDS for future online browsing capabilities.
            'We do not write a GUID on an auto list or an anonymous list
            If Me.GUID <> Guid.Empty Then
                If Not bSaveAsTemplate Then
                    Call SimpleNode(xWriter, "guid", PublicMethods.ShowGUID(Me.GUID))
                Else
                    ' A template does not carry this list's identity, so copies made from it do
                    ' not share its GUID.
                    Call SimpleNode(xWriter, "guid", PublicMethods.ShowGUID(Guid.Empty))
                End If
            End If

            ConditionalNode(xWriter, "lmssource", Me.LMSSource) 'If it exists, represents the source of the participant list. NTHP
            Call SimpleNode(xWriter, "name", _Name)
        End If
        ' CStr on a Date depends on the current culture, so the text written here depends on the
        ' setting made at the start of Save. ReadXMLDate has to read it back under a matching
        ' setting.
        Call SimpleNode(xWriter, "created", CStr(Me._CreationDate))
        Call SimpleNode(xWriter, "modified", CStr(Me._ModifiedDate))
        SaveHeaders(xWriter)

        SaveParticipants(xWriter)
        xWriter.WriteEndElement()
        PublicMethods.RestoreCultureInfo()
    End Sub

    Public Function SaveFile(ByVal Filename As String, Optional ByVal bSaveAsTemplate As Boolean = False) As Boolean
        Try
            Dim oBytes() As Byte
            'To allow simple streaming of the objects
            Dim oStream As New System.IO.MemoryStream
            Dim oSetting As New XmlWriterSettings
            oSetting.Indent = True
            oSetting.IndentChars = Space(4)
            oSetting.Encoding = Encoding.UTF8
            'First, save THIS list, save as template is same as save as file
            Dim xWriter As XmlWriter = XmlWriter.Create(oStream, oSetting)
            xWriter.WriteStartDocument()
            Me.Save(xWriter, "participantlist", bSaveAsTemplate)
            xWriter.WriteEndDocument()
            ' The writer buffers its output, so without Flush the stream position would be short
            ' and the file would be cut off.
            xWriter.Flush()
            ' Flush has already pushed the buffered output into the stream, so Position is the
            ' byte count. ReDim takes an upper bound, not a length: 1200 bytes written gives ReDim
            ' oBytes(1199), which is 1200 elements.
            ReDim oBytes(CInt(oStream.Position - 1))
            oStream.Position = 0

            oStream.Read(oBytes, 0, oBytes.Length)
            ' The file is only opened once the whole list has been written in memory. If Save
            ' throws, the existing file is left as it was.
            IO.File.WriteAllBytes(Filename, oBytes)
            Return True
        Catch
            ' Any exception, from writing the XML or the file, is turned into False, and the
            ' caller gets no detail.
            Return False
        End Try
    End Function

    Public Sub New()
        Call Me.AddHeader("deviceid") 'Always has a device header. 
    End Sub

    Private _OnThefly As Boolean = False 'We added a response on the fly to our list.
    Public ReadOnly Property OnTheFly() As Boolean
        Get
            Return Me._OnThefly
        End Get
    End Property

    Public ReadOnly Property Participants() As IEnumerable(Of TTParticipant)
        Get
            Return Me.oParticipants
        End Get
    End Property

    ReadOnly Property Participants(ByVal Index As Integer) As TTParticipant
        Get
            If Index >= 0 And Index < oParticipants.Count Then
                Return Me.oParticipants.Item(Index)
            End If
            Return Nothing
        End Get
    End Property

    ReadOnly Property Participants(ByVal DeviceID As String) As TTParticipant
        Get
            DeviceID = PublicMethods.LTrimZeros(DeviceID)
            ' A Nothing key would make ContainsKey throw ArgumentNullException, so it is caught
            ' here.
            If DeviceID Is Nothing Then
                Return Nothing
            End If
            If oParticipantDeviceLookup.ContainsKey(DeviceID) Then Return oParticipantDeviceLookup(DeviceID)
            Return Nothing
        End Get
    End Property

    ReadOnly Property Count() As Integer
        Get
            Return Me.oParticipants.Count
        End Get
    End Property

    ReadOnly Property IsValid() As Boolean
        Get
            'The only overlap we currently have is multiple users using the same device ID during a given presentation/session.
            If Me.oMultiParticipantLookup.Count > 0 Then Return False
            Return True
        End Get
    End Property

    Function FindParticipantByID(ByVal sID As String) As TTParticipant
        If Me.oParticipantIDLookup.ContainsKey(sID) Then Return oParticipantIDLookup(sID)
        Return Nothing
    End Function

    Function FindParticipantByUserID(ByVal sUserID As String) As TTParticipant
        Dim bFound As Boolean = False
        Dim oFound As TTParticipant = Nothing
        For Each oPart As TTParticipant In Me.oParticipants
            ' Case-insensitive under the current culture. Two or more matches return Nothing, the
            ' same as no match.
            If String.Equals(oPart.Userinfo, sUserID, StringComparison.CurrentCultureIgnoreCase) Then
                If Not bFound Then
                    bFound = True : oFound = oPart
                Else
                    Return Nothing
                End If
            End If
        Next
        Return oFound
    End Function

    Function FindParticipantByDisplayName(ByVal sDisplayName As String) As TTParticipant
        Dim bFound As Boolean = False
        Dim oFound As TTParticipant = Nothing
        For Each oPart As TTParticipant In Me.oParticipants
            ' Exact, case-sensitive comparison. Two or more matches return Nothing.
            If oPart.DisplayName = sDisplayName Then
                If Not bFound Then
                    bFound = True : oFound = oPart
                Else
                    Return Nothing
                End If
            End If
        Next
        Return oFound

    End Function

    ''' <summary>
    ''' Removes this participant's lookup entries for every device except its assigned one. A
    ''' single-lookup entry is removed only if it points to this participant. An emptied multi list
    ''' loses its key. oPart.oDeviceIDs itself is not changed.
    ''' </summary>
    Friend Sub DisassociateFromAllButAssignedDeviceID(ByVal oPart As TTParticipant)
        If oPart.oDeviceIDs.Count <= 0 Then Return
        For Each sDev As String In oPart.oDeviceIDs
            If oPart._assignedDeviceID <> sDev Then
                'Find it
                If oParticipantDeviceLookup.ContainsKey(sDev) Then
                    If oParticipantDeviceLookup(sDev) Is oPart Then oParticipantDeviceLookup.Remove(sDev)
                ElseIf oMultiParticipantLookup.ContainsKey(sDev) Then
                    Dim oList As List(Of TTParticipant) = oMultiParticipantLookup(sDev)
                    If oList IsNot Nothing Then
                        If oList.Contains(oPart) Then
                            oList.Remove(oPart)
                            If oList.Count = 0 Then
                                oMultiParticipantLookup.Remove(sDev)
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    Public Function AddParticipant(ByVal oResponder As TTResponder, Optional ByVal IgnoreMatching As Boolean = False) As TTParticipant
        ' This is set on every call, even when an existing participant is matched and no new one
        ' is added.
        Me._OnThefly = True

        If Not IgnoreMatching Then
            ' Matching order: exact device ID in the single lookup, then a user ID match among the
            ' participants sharing this device, then a user ID match anywhere in the list. If none
            ' of these hits, a new participant is created below.
            If oParticipantDeviceLookup.ContainsKey(oResponder.DeviceID) Then 'Same device ID
                Dim oPart As TTParticipant = oParticipantDeviceLookup(oResponder.DeviceID)
                oPart.SetResponder(oResponder, False)
                DisassociateFromAllButAssignedDeviceID(oPart)
                ' A matched participant raises no AddedParticipant event.
                Return oPart
            ElseIf oMultiParticipantLookup.ContainsKey(oResponder.DeviceID) AndAlso oResponder.oUserData IsNot Nothing Then
                'Look to see if any match by user ID, if so, make that the default and move it to the 
                Dim oPartList As List(Of TTParticipant) = oMultiParticipantLookup(oResponder.DeviceID)
                Dim oPart As TTParticipant
                For i As Integer = 0 To oPartList.Count - 1
                    oPart = oPartList(i)
                    If oPart.Userinfo = oResponder.oUserData.UserId Then
                        'Match. For excessive clarity, move it from the poly lookup to the single lookup.
                        oPart.SetResponder(oResponder, False)
                        ' Removing the key drops every participant that shared this device from
                        ' the multi lookup, not just the one that matched. The Add below cannot
                        ' collide, because this branch only runs when the device ID is absent from
                        ' the single lookup.
                        oMultiParticipantLookup.Remove(oResponder.DeviceID)
                        oParticipantDeviceLookup.Add(oResponder.DeviceID, oPart)
                        DisassociateFromAllButAssignedDeviceID(oPart)
                        Return oPart
                    End If
                Next
            ElseIf oResponder.UserID <> "" AndAlso FindParticipantByUserID(oResponder.UserID) IsNot Nothing Then 'Different device ID
                'Sets included the user ID
                'Look by user ID
                'The base TTI 4~8 systems have passed classkeys in the past, but started saving them as BC02A12B12C12D12E12 which we save
                'In the userinfo field. We use those values to allow similar things to be detected.
                Dim oPart As TTParticipant = FindParticipantByUserID(oResponder.oUserData.UserId)
                ' Only a participant with no assigned device adopts the new device. A participant
                ' already tied to a device falls through, and a new participant is created for
                ' this responder.
                If oPart.AssignedDeviceID = "" Then
                    'Matched for the first time with an unknown device ID, make this the default device ID for this participant
                    oPart.SetResponder(oResponder, False) 'This will later respond to this device. The old IDs will just be lost. Really only makes sense to do this once.
                    oParticipantDeviceLookup.Add(oResponder.DeviceID, oPart)
                    DisassociateFromAllButAssignedDeviceID(oPart)
                    Return oPart
                End If
            End If
        End If
        Dim oNewPart As New TTParticipant(Me)
        ' key is Shared, so keys are unique across every list in the process, not just within this
        ' one.
        oNewPart._key = key  'This allows us to test for object equality
        key += 1
        ' With an empty ID, this participant is not in oParticipantIDLookup.
        oNewPart.ID = ""

        oParticipants.Add(oNewPart)
        ' With IgnoreMatching set, the device ID may already be in the single lookup. Its
        ' participant then gives up the responder, and the new participant takes the device.
        ' Without it, every path that reaches here has already found the key absent.
        If oParticipantDeviceLookup.ContainsKey(oResponder.DeviceID) Then oParticipantDeviceLookup(oResponder.DeviceID).SetResponder(Nothing)
        oParticipantDeviceLookup(oResponder.DeviceID) = oNewPart
        ' The participant is put into the list and the lookup before SetResponder and
        ' UpdateParticipantInfo run. AddedParticipant is raised last, so handlers see a filled-in
        ' participant.
        oNewPart.SetResponder(oResponder, IgnoreMatching)
        oResponder.UpdateParticipantInfo(False)

        RaiseEvent AddedParticipant(oNewPart) 'Let the presentation frame know a new participant was added.
        Return oNewPart
    End Function

    Public Function AddParticipant() As TTParticipant
        Dim oNewPart As New TTParticipant(Me)
        oNewPart._key = key  'This allows us to test for object equality
        key += 1
        oParticipants.Add(oNewPart)
        RaiseEvent AddedParticipant(oNewPart)
        Return oNewPart
    End Function

    Public Function AddParticipant(ByVal oPart As TTParticipant) As TTParticipant
        oPart._key = key
        key += 1
        oParticipants.Add(oPart)
        RaiseEvent AddedParticipant(oPart)
        Return oPart
    End Function

    Public Function CanAddParticipant(ByVal DeviceID As String) As Boolean
        'If we do not have restricted device, OK, we do not know about this device or we do know about it from this list.

        DeviceID = PublicMethods.LTrimZeros(DeviceID)
        If oParticipantDeviceLookup.ContainsKey(DeviceID) Then
            'We know about this
            Dim oPart As TTParticipant = Me.oParticipantDeviceLookup(DeviceID)
            ' Asking about a known device raises ParticipantInfoChanged as a side effect.
            If Me.oSession IsNot Nothing Then Me.oSession.RaiseParticipantInfoChanged(oPart)
            Return True
        End If

        'We do not know about it from this list, if we accept new devices, this is a new device return True, otherwise the list says no.
        'If the session has not been started and not attached, allow this
        If Me.oSession Is Nothing OrElse Me.oSession.AcceptNewDevices Then Return True
        Return False

    End Function

    Public Function CheckAddParticipant(ByVal DeviceID As String) As TTParticipant
        DeviceID = PublicMethods.LTrimZeros(DeviceID)
        Dim oPart As TTParticipant
        ' oSession must be set. It is dereferenced on both paths below.
        If oParticipantDeviceLookup.ContainsKey(DeviceID) Then
            oPart = Me.oParticipantDeviceLookup(DeviceID)
            Me.oSession.RaiseParticipantInfoChanged(oPart)
            Return oParticipantDeviceLookup(DeviceID)
        End If

        If oSession.AcceptNewDevices Then
            oPart = New TTParticipant(Me, DeviceID)
            oPart.Devices.Add(DeviceID)
            oPart.AssignDeviceID(DeviceID)
            oPart.ID = PublicMethods.ShowGUID(System.Guid.NewGuid)
            oParticipants.Add(oPart)
            oExistingDeviceIDCounts(DeviceID) = 1
            ' AddedParticipant is raised before ParticipantInfoChanged.
            RaiseEventParticipantAdded(oPart)
            Me.oSession.RaiseParticipantInfoChanged(oPart)
            Return oPart
        Else
            Return Nothing
        End If
    End Function

    Friend Sub RaiseEventParticipantAdded(ByVal oParticipant As TTParticipant)
        RaiseEvent AddedParticipant(oParticipant)
    End Sub

    Public Sub Clear()
        oParticipants.Clear()
        oParticipantIDLookup.Clear()
        oParticipantDeviceLookup.Clear()
        oMultiParticipantLookup.Clear()
        ' Unlike ClearHeaders, this also removes the deviceid header.
        oHeaders.Clear()
    End Sub

    Public ReadOnly Property HasDemographics() As Boolean
        Get
            For i As Integer = 0 To oHeaders.Count - 1
                If oHeaders(i).Group Then Return True
            Next
            ' Reached only when no header is a group. A list with no session has no questions to ask.
            If oSession Is Nothing Then Return False
            For i As Integer = 0 To oSession.QuestionCount - 1
                If oSession.Question(i).GroupAssignment Then Return True
            Next
            Return False
        End Get
    End Property

    Private oDemographics As New List(Of TTDemographic)

    Private Sub RefreshDemographicData()

        oDemographics.Clear()

        For i As Integer = 0 To oHeaders.Count - 1
            If oHeaders(i).Group Then
                ' The cast holds because Participants returns oParticipants, which is a List.
                oDemographics.Add(TTDemographic.MakeDemographic(CType(Me.Participants, List(Of TTParticipant)), oHeaders(i)))
            End If
        Next
        'Even if we did not detect a entry point, we are free to query a session associated with this session. It will have additional demographics.
        If oSession IsNot Nothing Then
            For i As Integer = 0 To oSession.QuestionCount - 1
                If oSession.Question(i).GroupAssignment Then
                    oDemographics.Add(TTDemographic.MakeDemographic(CType(Me.Participants, List(Of TTParticipant)), oSession.Question(i), True))
                End If
            Next
        End If
    End Sub

    Public ReadOnly Property Demographics() As List(Of TTDemographic)
        Get
            ' Rebuilt on every access into the same list instance, so a reference kept by a caller
            ' changes on the next call.
            RefreshDemographicData()
            Return oDemographics
        End Get
    End Property

    Public ReadOnly Property Demographic(ByVal sName As String) As TTDemographic
        Get
            Me.RefreshDemographicData()
            For i As Integer = 0 To Me.oDemographics.Count - 1
                ' The first match wins. Header demographics are added before session question
                ' demographics.
                If Me.oDemographics(i).Name = sName Then
                    Return Me.oDemographics(i)
                End If
            Next
            Return Nothing

        End Get
    End Property

End Class
