' Models one session participant: roster identity (ID, names, user id), the device IDs registered
' to it, custom header values, and scores taken from the responses of a linked TTResponder and
' from grade entries in the session metadata. Device and ID ownership is state shared with the
' parent TTParticipantList. oParticipantDeviceLookup maps a device to one participant,
' oMultiParticipantLookup maps it to a list, and oParticipantIDLookup maps IDs. Register,
' Unregister, AssignDeviceID, Remove and the ID setter keep those maps in step with this
' participant's own fields, so device and ID changes should go through them. Load rebuilds a
' participant from XML by registering all devices before assigning the chosen one. Scores are
' either a gradebook override or the summed response points, with attendance points added on top.
Imports System.Web
Imports System.Xml

''' <summary>Represents a participant.</summary>
Public Class TTParticipant
    ''' <summary>
    ''' Owning list; its lookup tables, headers, anonymous counter and session are read and edited
    ''' throughout this class.
    ''' </summary>
    Public Parent As TTParticipantList

    ''' <summary>
    ''' Set by the constructors from the list's NextAnonymousIndex counter, which they then
    ''' increment.
    ''' </summary>
    Public AnonymousName As String

    Public ValidVersionRef As TTVersion
    ' the valid version for grading

    Private _RunningPointsIndex As Integer = 0
    ' keeps a track on the index of the last response that was scored
    Private _RunningPoints As Double = 0.0
    ' the running total of points; recalcuated only if the responsecount changes

    Friend oResponder As TTResponder = Nothing

    Friend bFromParticipantFile As Boolean = False
    ' for counting the number of participants in ParticipantFiles

    Friend _assignedDeviceID As String = ""
    Friend bUnassignedAnonymous As Boolean = False

    ''' <summary>
    ''' Every device ID registered to this participant, as normalized by PublicMethods.LTrimZeros in
    ''' Register. The lookup tables decide which of these the participant currently owns.
    ''' </summary>
    Friend oDeviceIDs As New List(Of String)

    ''' <summary>
    ''' Exposed read-only through Key; nothing in this class assigns it.
    ''' </summary>
    Friend _key As Integer

    Friend sFirstName As String = ""
    Friend sLastName As String = ""
    Friend sUserId As String = ""
    ''' <summary>
    ''' Backing field for ID; the ID setter keeps oParticipantIDLookup in step with it.
    ''' </summary>
    Friend _ID As String = ""

    Private eSubmitTest As TTSubmitStatus

    ''' <summary>
    ''' Starts at 1; the VotingWeight setter ignores values of zero or below, so it stays positive.
    ''' </summary>
    Private _VotingWeight As Integer = 1
    Private [Return] As Boolean

    Private _InitialPoints As Double = 0.0
    Friend Wager As Double = 0.0

    Private dRunningScore As Double = 0.0

    Private iLastResponseScored As Integer = 0
    '  index to compare currently

    Public ReadOnly Property PercentCorrect() As Double
        Get
            ' Fraction (0 to 1) of graded questions answered correctly. The question set comes
            ' from the participant's valid version when one is set, otherwise from every session
            ' question.
            Dim iNumberCorrect As Integer = 0
            Dim iTotalQuestions As Integer = 0
            ' Get the total number of questions
            If Not (ValidVersionRef Is Nothing) Then
                ' The version is looked up again by its code in the session, so its graded
                ' questions are the ones counted, not those on ValidVersionRef itself.
                For Each oQuestion As TTVersionedQuestion In Parent.oSession.Version(ValidVersionRef.Code).Questions
                    If oQuestion.IsGraded Then
                        iTotalQuestions += 1
                        ' Unanswered graded questions still count in the denominator. Example: 4
                        ' graded, 3 correct, 1 unanswered gives 0.75.
                        Dim oResponse As TTResponse = Responses(oQuestion.Key)
                        If Not (oResponse Is Nothing) Then
                            If oResponse.State = eValueType.Correct Then
                                iNumberCorrect += 1
                            End If
                        End If
                    End If
                Next
            Else
                For Each oQuestion As TTQuestion In Parent.oSession.Questions
                    If oQuestion.IsGraded Then
                        iTotalQuestions += 1
                        Dim oResponse As TTResponse = Responses(oQuestion.Key)
                        If Not (oResponse Is Nothing) Then
                            If oResponse.State = eValueType.Correct Then
                                iNumberCorrect += 1
                            End If
                        End If
                    End If
                Next
            End If
            ' Returning early on zero correct means a total of zero questions never reaches the
            ' division, because any correct answer implies a graded question was counted.
            If iNumberCorrect = 0 Then
                Return 0.0
            End If
            Return iNumberCorrect / iTotalQuestions
        End Get
    End Property

    ''' <summary>
    ''' Counts correct answers among this participant's own responses, so unlike PercentCorrect it
    ''' does not depend on which version or question list is in use.
    ''' </summary>
    Public ReadOnly Property TotalCorrect() As Integer
        Get
            Dim iNumberCorrect As Integer = 0
            ' Responses is Nothing when no responder is linked.
            If Responses Is Nothing Then
                Return 0
            End If
            For Each oResponse As TTResponse In Responses
                If oResponse.Question.IsGraded Then
                    If oResponse.State = eValueType.Correct Then
                        iNumberCorrect += 1
                    End If
                End If
            Next
            Return iNumberCorrect
        End Get
    End Property

    '---------------------------------------------------------------------------
    ' IsOverriden
    ' Purpose:  Checks the entry in the gradebook to see if the score for this
    '           participant has an override
    '
    '
    ' Called by:    TTKeyValueEvents.TTSession.ParticipantScoreXML
    '---------------------------------------------------------------------------
    Friend bCheckedGradeEntry As Boolean = False

    ''' <summary>
    ''' Each read repeats the gradebook lookup and marks bCheckedGradeEntry, so callers such as
    ''' IsOverriden that read it twice look it up twice.
    ''' </summary>
    Private ReadOnly Property GradeEntry() As TTGradeEntry
        Get
            bCheckedGradeEntry = True
            ' Without a session or metadata there is no gradebook, and every grade-derived
            ' property below falls back to False or 0.
            If (Parent.oSession Is Nothing) _
                OrElse Parent.oSession.MetaData Is Nothing Then
                Return Nothing
            End If

            ' A roster ID takes priority. Only participants with a blank ID are matched through
            ' their assigned device.
            If ID IsNot Nothing AndAlso ID <> "" Then
                Return Parent.oSession.MetaData.GradeEntry(ID)
            Else
                Return Parent.oSession.MetaData.FindGradeEntryByDeviceID(AssignedDeviceID)
            End If
        End Get
    End Property

    Public ReadOnly Property IsOverriden() As Boolean
        Get
            If GradeEntry Is Nothing Then
                Return False
            End If
            Return GradeEntry.bOverriden
        End Get
    End Property

    '-----------------------------------------------------------------------
    ' TotalPoints, AttendancePoints, PerformancePoints
    ' Purpose:  Return the score info for this participant
    '
    ' Note:     In the future, Total Points will likely become an overridable
    '           function that other grading systems can plug into
    '-----------------------------------------------------------------------
    Public ReadOnly Property IsAttendanceOverriden() As Boolean
        Get
            If IsNothing(GradeEntry) Then
                Return False
            End If
            Return GradeEntry.IsAttendanceOverriden
        End Get
    End Property

    ''' <summary>
    ''' The override score replaces only the calculated performance part; attendance is still added
    ''' separately by TotalPoints.
    ''' </summary>
    Private ReadOnly Property OverridePoints() As Double
        Get
            If GradeEntry Is Nothing Then
                Return 0
            End If
            Return GradeEntry._OverridenScore
        End Get
    End Property

    ''' <summary>
    ''' Example: an overridden entry with score 7 and attendance 2 gives 9. Without an override,
    ''' responses worth 3 and 4 plus 1 initial point and 2 attendance give 10.
    ''' </summary>
    Public ReadOnly Property TotalPoints() As Double
        Get
            If IsOverriden Then
                Return OverridePoints + AttendancePoints
            End If
            Return CalculatedPoints() + AttendancePoints
        End Get
    End Property

    Public ReadOnly Property AttendancePoints() As Double
        Get
            If GradeEntry Is Nothing Then
                Return 0
            End If
            Return GradeEntry.AttendancePoints
        End Get
    End Property

    Public ReadOnly Property PerformancePoints() As Double
        Get
            If IsOverriden Then
                Return OverridePoints
            End If
            Return CalculatedPoints
        End Get
    End Property

    '---------------------------------------------------------------------------
    ' RunningPoints
    ' Purpose:  Return the total of the points earned for answering questions
    '           correctly, but doesn't count any initial points granted at 
    '           startup.  Also only includes things that count towards the 
    '           roster.
    '
    ' Called by:    RQSession.RunningScore
    ' Calls:        eParticipant.CurrentResponse.IsPreTest
    '               PublicDeclarations.IsPreTest
    '               TTParticipant.Initialpoints
    '               TTResponse.Points
    '---------------------------------------------------------------------------
    Public Function RunningPoints() As Double
        ' CalculatedPoints adds InitialPoints, so they are taken off again here.
        Return CalculatedPoints() - InitialPoints
    End Function

    ''' <summary>
    ''' Sums Points over every response on each read and adds InitialPoints. It also stores the
    ''' response sum and response count in the running-points fields as it goes.
    ''' </summary>
    Public ReadOnly Property CalculatedPoints() As Double
            
        Get
            Dim iResponse As TTResponse
            Dim dResult As Double = 0.0
            ' With no responses (or no responder) the loop is skipped, so the result is just
            ' InitialPoints and the stored running values are left unchanged.
            If Not ResponseCount = 0 Then
                For Each iResponse In Responses
                    dResult += iResponse.Points
                Next
                _RunningPoints = dResult
                _RunningPointsIndex = ResponseCount
            End If
            Return dResult + InitialPoints
        End Get
    End Property

    Public Property VotingWeight() As Integer
        Get
            Return _VotingWeight
        End Get
        Set(ByVal Value As Integer)
            If Value > 0 Then
                _VotingWeight = Value
            End If
        End Set
    End Property

    Public Property InitialPoints() As Double
        Get
            Return _InitialPoints
        End Get
        Set(ByVal Value As Double)
            _InitialPoints = Value
        End Set
    End Property

    Public ReadOnly Property Key() As Integer
        Get
            Return _key
        End Get
    End Property

    '-------------------------------------------------------------------------------
    ' SetResponder
    ' Purpose:  Connects us to the TTResponder associated with this participant
    '-------------------------------------------------------------------------------
    Friend Sub SetResponder(responder As TTResponder, Optional IgnoreMatching As Boolean = False)
        ' Only the responder and the fallback device ID are updated here; the device lookup tables
        ' are not touched.
        oResponder = responder
        If responder IsNot Nothing Then
            ' Records the responder's DeviceID even for anonymous lists; AssignedDeviceID reads
            ' the responder directly while one is linked.
            _assignedDeviceID = oResponder.DeviceID
        Else
            _assignedDeviceID = ""
        End If
    End Sub
    Public ReadOnly Property Responder As TTResponder
        Get
            Return oResponder
        End Get
    End Property
    ''' <summary>
    ''' Walks the list's header definitions in their order and collects this participant's value for
    ''' each header flagged as a group. Group headers with no value for this participant are
    ''' skipped, so the result can be shorter than the number of group headers.
    ''' </summary>
    Public Function GetGroups() As List(Of String)
        Dim groups As New List(Of String)
        For Each header As TTParticipantHeader In Parent.oHeaders
            If header.Group Then
                If oHeaders.ContainsKey(header.Name) Then
                    groups.Add(oHeaders(header.Name))
                End If
            End If
        Next
        Return groups
    End Function

    Public ReadOnly Property DisplayName() As String
        Get
            ' Builds "Last, First" and trims commas and spaces from both ends. Example: empty last
            ' name and first name "Ann" gives ", Ann", which trims to "Ann".
            Dim sName As String = sLastName & _
                ", " & sFirstName


            ' Only when both names are empty does it fall back, in order, to user id, assigned
            ' device, then the first registered device.
            If sName = ", " Then
                sName = sUserId
                If sName = "" Then
                    sName = AssignedDeviceID
                    If sName = "" AndAlso oDeviceIDs.Count > 0 Then
                        sName = oDeviceIDs(0)
                    End If
                End If
            Else
                sName = sName.Trim(", ".ToCharArray)
            End If
            Return sName
        End Get
    End Property

    ''' <summary>
    ''' The integer is compared against eParticipantDisplay values; any value not matched falls
    ''' through to DisplayName.
    ''' </summary>
    Friend Function GrabDisplayString(ByVal iParticipantDisplay As Integer) As String
        ' An anonymous session hides identity whatever display mode is requested.
        If Parent.oSession.IsAnonymous Then
            Return "Anonymous"
        ElseIf iParticipantDisplay = eParticipantDisplay.LastFirst Then
            Dim sName As String = sLastName & _
                 ", " & sFirstName
            If sName = ", " Then
                Return AssignedDeviceID
            End If
            Return sName.Trim(", ".ToCharArray)
        ElseIf iParticipantDisplay = eParticipantDisplay.UserID Then
            ' The UserID and LastFirst modes fall back to the device ID when their text is empty,
            ' unlike DisplayName's longer chain.
            If Userinfo = "" Then
                Return AssignedDeviceID
            End If
            Return Userinfo
        ElseIf iParticipantDisplay = eParticipantDisplay.Device Then
            Return AssignedDeviceID
        Else
            Return DisplayName
        End If
    End Function

    ''' <summary>
    ''' A linked responder wins over the stored field. On an anonymous list it reports the
    ''' responder's AnonymousID instead of its hardware DeviceID.
    ''' </summary>
    Public ReadOnly Property AssignedDeviceID() As String
        Get
            If oResponder IsNot Nothing Then
                If Parent.bAnonymousList Then
                    Return oResponder.AnonymousID
                End If
                Return oResponder.DeviceID
            End If
            Return _assignedDeviceID
        End Get
    End Property

    '------------------------------------------------------------------------
    ' AssignDeviceID
    ' Purpose:  Assign the participant a device ID to link the responder to.
    '           If the device ID is already assigned to another participant
    '           then reassign it to this participant, and remove any
    '           duplicates
    '
    ' Called by:    RQSession.LoadSessionXML
    '               RQSession.AddResponder
    '               TTParticipantList.CreateParticipant
    '               TTResponder.AssignDeviceID
    '               TTParticipant.Register
    '               TTParticipant.Unregister
    ' Calls:        TTParticipant.UnassignDeviceID
    '               PublicMethods.LTrimZeros
    '               RQSession parms
    '               TTParticipantList parms
    '------------------------------------------------------------------------
    Public Function AssignDeviceID(ByVal sNewDeviceID As String) As Boolean
        ' Normalizing first makes the comparisons and lookup keys below match IDs stored by
        ' Register and the other methods that use LTrimZeros.
        sNewDeviceID = PublicMethods.LTrimZeros(sNewDeviceID)
        ' If we're assigned to one device, try to blank that assignment
        If _assignedDeviceID IsNot Nothing AndAlso _assignedDeviceID <> "" AndAlso
            _assignedDeviceID <> sNewDeviceID Then
            ' Giving up the old device. The lookup entry is dropped, the responder is handed back
            ' to the list as its own participant, and this participant's other registered IDs are
            ' put back into the lookups.
            Parent.oParticipantDeviceLookup.Remove(_assignedDeviceID)
            _assignedDeviceID = ""
            Dim responder As TTResponder = oResponder
            oResponder = Nothing

            If responder IsNot Nothing Then
                Parent.AddParticipant(responder, True)
            End If
            ReassignAllDeviceIDs()

            ' set the reponser to nothing *after* reassigning the ids
            ' which may require passing the responder to another 
            ' reassigned person
            oResponder = Nothing
        End If

        ' If newDevice is null, then we're done
        ' This participant will also unassign from the current device id, if any
        If sNewDeviceID Is Nothing OrElse sNewDeviceID = "" Then
            ' was the blank requested, if so don't remove
            If ID = "" Then
                ' A participant with no roster ID and no device left has nothing identifying it,
                ' so it removes itself from the list.
                If _assignedDeviceID = "" OrElse _assignedDeviceID Is Nothing Then
                    Remove()
                End If
            End If
            ' Every path through this function returns True.
            Return True
        End If

        Dim otherParticipant As TTParticipant
        ' Free device: this participant takes it, then releases its other registered IDs from the
        ' lookups so it is reachable only through the assigned one.
        If Not Parent.oParticipantDeviceLookup.ContainsKey(sNewDeviceID) Then
            ' The new device ID is not already assigned, just assign it
            _assignedDeviceID = sNewDeviceID
            Parent.oParticipantDeviceLookup.Add  _
                (sNewDeviceID, Me)
            ' Remove this device from the multi-lookup which "sort of" could be considered a bug
            RemoveAllButAssignedDevice()
        Else
            ' Since the device ID is already assigned, we need to reassign it
            ' here, and remove all other instances
            otherParticipant = Parent.oParticipantDeviceLookup _
                (sNewDeviceID)

            ' Device held by another participant: that participant's responder moves here and its
            ' assignment is cleared. It is removed entirely when it has no roster ID and no
            ' responses.
            If otherParticipant IsNot Me Then
                oResponder = otherParticipant.oResponder
                otherParticipant.oResponder = Nothing
                otherParticipant._assignedDeviceID = ""
                Parent.oParticipantDeviceLookup.Remove(sNewDeviceID)
                If otherParticipant.ID = "" AndAlso otherParticipant.ResponseCount = 0 Then
                        otherParticipant.Remove()
                End If

                _assignedDeviceID = sNewDeviceID
                Parent.oParticipantDeviceLookup.Add _
                    (sNewDeviceID, Me)
                ' Remove this device from the multi-lookup which "sort of" could be considered a bug

                RemoveAllButAssignedDevice()
            Else
                ' Already the owner, so only the field is refreshed and the lookups stay as they
                ' are.
                _assignedDeviceID = sNewDeviceID
            End If
        End If
        Return True
    End Function

    Public Function UnassignDeviceID() As Boolean
        ' Unregister drops the ID from oDeviceIDs before it can call back into UnassignDeviceID.
        ' That nested call then finds nothing to unregister, which bounds the recursion.
        Unregister(_assignedDeviceID)
        Return AssignDeviceID(Nothing)
    End Function

    '------------------------------------------------------------------------
    ' Register
    ' Purpose:  Register a device ID to this participant.  If the device ID
    '           is already assigned, it just adds it as another ID for this
    '           participant. Otherwise, it assigns the ID and registers.
    '
    ' Called by:    RQSession.LoadSessionXML
    '               RQSession.LoadSessionSerial
    '               RQSession.AddResponder
    '               TTParticipantList.CreateParticipant
    '               TTParticipant.SetDeviceID
    '               TTParticipant.set_Header
    ' Calls:        TTParticipant.AssignDeviceID
    '------------------------------------------------------------------------
    Public Function Register(ByVal sNewDeviceID As String) As Boolean
        ' Returns True only when the ID is new to this participant and it did not collide with a
        ' single owner. Blank IDs and IDs already in this participant's list return False with no
        ' change.
        sNewDeviceID = PublicMethods.LTrimZeros(sNewDeviceID)
        If sNewDeviceID Is Nothing OrElse (Trim(sNewDeviceID) = "") Then
            Return False
        End If

        ' The ID is added to this participant's own list before the ownership checks, so it stays
        ' registered here even when another participant owns the lookup entry.
        If Not (oDeviceIDs.Contains(sNewDeviceID)) Then
            oDeviceIDs.Add(sNewDeviceID)
            If (Parent.oParticipantDeviceLookup.ContainsKey(sNewDeviceID)) Then
                Return False
            End If
            ' An ID already shared through the multi-lookup gains this participant as one more
            ' sharer. Otherwise this participant becomes its single owner.
            If (Parent.oMultiParticipantLookup.ContainsKey(sNewDeviceID)) Then
                If Not Parent.oMultiParticipantLookup(sNewDeviceID).Contains(Me) Then
                    Parent.oMultiParticipantLookup(sNewDeviceID).Add(Me)
                End If
            Else
                Parent.oParticipantDeviceLookup.Add(sNewDeviceID, Me)
            End If
            Return True
        End If
        Return False
    End Function

    '-----------------------------------------------------------------------
    '  RemoveAllButAssignedDevice
    '  Purpose:  Remove this particular device from all lookups since we
    '            have been assigned another device
    '-----------------------------------------------------------------------
    Private Sub RemoveAllButAssignedDevice()
        ' Only the lookups change; oDeviceIDs keeps every ID, so the participant stays registered
        ' to devices it no longer owns.
        For Each sDeviceID As String In oDeviceIDs
            sDeviceID = PublicMethods.LTrimZeros(sDeviceID)
            If sDeviceID <> AssignedDeviceID Then
                If Parent.oParticipantDeviceLookup.ContainsKey(sDeviceID) _
                    Then
                    If Parent.oParticipantDeviceLookup(sDeviceID) Is Me Then
                        Parent.oParticipantDeviceLookup.Remove(sDeviceID)
                    End If
                ElseIf Parent.oMultiParticipantLookup.ContainsKey(sDeviceID) _
                    Then
                    Dim aList As List(Of TTParticipant) = Parent.oMultiParticipantLookup _
                        (sDeviceID)
                    If aList.Contains(Me) Then
                        aList.Remove(Me)
                        ' Example: a multi list of three sharers losing this participant keeps the
                        ' other two; a list of two left with one moves that one into the
                        ' single-owner lookup; an emptied list is dropped.
                        If aList.Count = 1 Then
                            Dim oRemaining As TTParticipant = aList(0)
                            Parent.oMultiParticipantLookup.Remove(sDeviceID)
                            Parent.oParticipantDeviceLookup.Add(sDeviceID, oRemaining)
                        ElseIf aList.Count = 0 Then
                            Parent.oMultiParticipantLookup.Remove(sDeviceID)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    '-----------------------------------------------------------------------
    ' ReassignAllDeviceIDs
    ' Purpose:  Reassign all of the device IDs associated with this 
    '           participant.  There are times, mainly from Remove() where
    '           the assigned device exists but there are possibly other
    '           device IDs already assigned to other participants.
    '           So, we grab the first available ID and call AssignDeviceID
    '
    ' Called by: TTParticipant.AssignDeviceID
    '-----------------------------------------------------------------------
    Private Sub ReassignAllDeviceIDs()
        ' Puts each registered ID back into the lookups without displacing anyone. An ID with a
        ' single owner is left alone, an ID in a shared list gains this participant, and a free ID
        ' becomes this participant's.
        For Each sDeviceID As String In oDeviceIDs
            sDeviceID = PublicMethods.LTrimZeros(sDeviceID)
            If Parent.oParticipantDeviceLookup.ContainsKey(sDeviceID) Then
            ElseIf Parent.oMultiParticipantLookup.ContainsKey(sDeviceID) Then
                If Not Parent.oMultiParticipantLookup(sDeviceID).Contains(Me) Then
                    Parent.oMultiParticipantLookup(sDeviceID).Add(Me)
                End If
            Else
                Parent.oParticipantDeviceLookup.Add(sDeviceID, Me)
            End If
        Next
    End Sub

    '-----------------------------------------------------------------------
    ' Unregister
    ' Purpose:  Unregister a device ID to this participant.   Does some
    '           cleanup also.  If we happen to get the last device ID 
    '           registered for this participant, we keep the participant
    '
    ' Called by:    TTParticipantList.RemoveDuplicates
    '               TTParticipant.UnassignDeviceID
    ' Calls:        TTParticipant.AssignDeviceID
    '-----------------------------------------------------------------------
    Public Sub Unregister(ByVal sDeviceID As String)
        ' Does nothing unless the normalized ID is in this participant's own list.
        sDeviceID = PublicMethods.LTrimZeros(sDeviceID)
        If oDeviceIDs.Contains(sDeviceID) Then
            oDeviceIDs.Remove(sDeviceID)
            If Parent.oParticipantDeviceLookup.ContainsKey(sDeviceID) _
                Then
                If Parent.oParticipantDeviceLookup(sDeviceID) Is Me Then
                    ' Unregistering the assigned device goes through UnassignDeviceID so the
                    ' responder and assignment are released too. Other owned IDs just leave the
                    ' lookup.
                    If AssignedDeviceID = sDeviceID Then
                        UnassignDeviceID()
                    Else
                        Parent.oParticipantDeviceLookup.Remove(sDeviceID)
                    End If
                End If
            ElseIf Parent.oMultiParticipantLookup.ContainsKey(sDeviceID) _
                Then
                Dim aList As List(Of TTParticipant) = Parent.oMultiParticipantLookup _
                    (sDeviceID)
                If aList.Contains(Me) Then
                    aList.Remove(Me)
                    ' Same collapse rule as RemoveAllButAssignedDevice: a list of one moves to the
                    ' single-owner lookup, and an empty list is removed.
                    If aList.Count = 1 Then
                        Dim oRemaining As TTParticipant = aList(0)
                        Parent.oMultiParticipantLookup.Remove(sDeviceID)
                        Parent.oParticipantDeviceLookup.Add(sDeviceID, oRemaining)
                    ElseIf aList.Count = 0 Then
                        Parent.oMultiParticipantLookup.Remove(sDeviceID)
                    End If
                End If
            End If
        End If
    End Sub

    Public ReadOnly Property DeviceCount() As Integer
        Get
            Return oDeviceIDs.Count
        End Get
    End Property

    ''' <summary>
    ''' Default indexer over registered devices; an out-of-range index returns Nothing instead of
    ''' throwing.
    ''' </summary>
    Default Public ReadOnly Property Device(ByVal Index As Integer) As String
        Get
            If (Index < 0 OrElse Index >= oDeviceIDs.Count) Then
                Return Nothing
            End If
            Return oDeviceIDs(Index)
        End Get
    End Property

    ''' <summary>
    ''' Returns the participant's own list object, so edits made through it bypass the lookup
    ''' bookkeeping done by Register and Unregister.
    ''' </summary>
    Public ReadOnly Property Devices() As List(Of String)
        Get
            Return oDeviceIDs
        End Get
    End Property

    Public ReadOnly Property HasDevice _
        (ByVal sDeviceID As String)
        Get
            Return oDeviceIDs.Contains(sDeviceID)
        End Get
    End Property

    ''' <summary>
    ''' True when any device, first name, last name or user id is present. Roster ID and custom
    ''' headers do not count.
    ''' </summary>
    Public ReadOnly Property HasInfo() As Boolean
        Get
            If oDeviceIDs.Count > 0 Then
                Return True
            End If
            If (Not sFirstName Is Nothing AndAlso _
                sFirstName.Length > 0) Then
                Return True
            End If
            If (Not sLastName Is Nothing AndAlso _
                sLastName.Length > 0) Then
                Return True
            End If
            If (Not sUserId Is Nothing AndAlso _
                sUserId.Length > 0) Then
                Return True
            End If
            Return False
        End Get
    End Property

    '----------------------------------------------------------------------------
    ' FormatedDeviceID
    ' Purpose:  Return the text to attach to the SubmitStatus's XML message.
    '           It just ensures the device id is six characters long, 
    '           excluding leading zeroes
    '----------------------------------------------------------------------------
    Public ReadOnly Property FormatedDeviceID() As String
        Get
            ' With no assigned device, the first registered device is shown only if no participant
            ' owns it or this one does; otherwise the result is empty.
            If _assignedDeviceID = "" Then
                If Not Devices Is Nothing AndAlso Devices.Count > 0 Then
                    If Not Parent.oParticipantDeviceLookup.ContainsKey(Devices.Item(0)) _
                        Then
                        Return Devices.Item(0).PadLeft(6, "0"c)
                    ElseIf Parent.oParticipantDeviceLookup(Devices(0)) Is Me Then
                        Return Devices.Item(0).PadLeft(6, "0"c)
                    End If
                End If
            Else
                ' Example: "42" pads to "000042", while "1234567" is returned unchanged because
                ' padding never shortens.
                If _assignedDeviceID.Length >= 6 Then
                    Return _assignedDeviceID
                End If
                Return _assignedDeviceID.PadLeft(6, "0"c)
            End If
            Return ""
        End Get
    End Property

    Public Property TestSubmitStatus() As TTSubmitStatus
        Get
            Return eSubmitTest
        End Get
        Set(ByVal Value As TTSubmitStatus)
            ' The info-changed event is raised on every set, even when the value is unchanged.
            eSubmitTest = Value
            Parent.oSession.RaiseParticipantInfoChanged(Me)
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return sFirstName
        End Get
        Set(ByVal Value As String)
            sFirstName = Value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return sLastName
        End Get
        Set(ByVal Value As String)
            sLastName = Value
        End Set
    End Property

    Public Property Userinfo() As String
        Get
            Return sUserId
        End Get
        Set(ByVal Value As String)
            sUserId = Value
        End Set
    End Property

    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal Value As String)
            ' The old ID leaves the lookup only if this participant was its entry, so another
            ' participant's entry is never removed here.
            If Not _ID Is Nothing AndAlso _ID <> "" AndAlso _
                Parent.oParticipantIDLookup.ContainsKey(_ID) AndAlso _
                Parent.oParticipantIDLookup(_ID) Is Me Then
                Parent.oParticipantIDLookup.Remove(_ID)
            End If
            ' If Value is already taken in the lookup, this participant still stores it but is not
            ' the lookup's entry for it.
            If Not Value Is Nothing AndAlso Value <> "" AndAlso _
                Not Parent.oParticipantIDLookup.ContainsKey(Value) Then
                Parent.oParticipantIDLookup.Add(Value, Me)
            End If
            _ID = Value
        End Set
    End Property

    Friend bValid As Boolean = True

    Public ReadOnly Property Valid() As Boolean
        Get
            Return bValid
        End Get
    End Property

    Public Sub Remove()
        ' Responses are cleared through the responder before the participant leaves the list.
        ClearResponses()
        Parent.oParticipants.Remove(Me)
        If Not _ID Is Nothing AndAlso _
            Parent.oParticipantIDLookup.ContainsKey _
            (_ID) AndAlso Parent.oParticipantIDLookup(_ID) Is Me Then
            Parent.oParticipantIDLookup.Remove(_ID)
        End If
        ' Drops the assigned device's lookup entry, then walks every registered ID to leave shared
        ' lists and any single entries it owns.
        If Parent.oParticipantDeviceLookup.ContainsKey _
            (AssignedDeviceID) Then
            Parent.oParticipantDeviceLookup.Remove _
                (AssignedDeviceID)
        End If
        For Each sDeviceID As String In oDeviceIDs
            If Parent.oMultiParticipantLookup.ContainsKey _
                (sDeviceID) Then
                Dim aList As List(Of TTParticipant) = Parent.oMultiParticipantLookup _
                    (sDeviceID)
                aList.Remove(Me)
                ' When one sharer remains, that participant becomes the device's single owner.
                If aList.Count = 1 Then
                    Parent.oMultiParticipantLookup.Remove _
                        (sDeviceID)
                    Parent.oParticipantDeviceLookup.Add _
                        (sDeviceID, aList(0))
                End If
            ElseIf Parent.oParticipantDeviceLookup.ContainsKey _
                (sDeviceID) Then
                If Parent.oParticipantDeviceLookup(sDeviceID) Is Me Then
                    Parent.oParticipantDeviceLookup.Remove _
                        (sDeviceID)
                End If
            End If
        Next
    End Sub

    '-----------------------------------------------------------------------
    ' ClearResponses
    ' Purpose: Clear all recorded responses.
    ' Called By: TTResponder.Clear
    '-----------------------------------------------------------------------
    Public Sub ClearResponses()
        ' Without a linked responder there are no stored responses to clear.
        If Not oResponder Is Nothing Then
            oResponder.ClearResponses()
        End If
    End Sub

    Public ReadOnly Property CurrentResponse() As TTResponse
        Get
            If oResponder Is Nothing Then
                Return Nothing
            End If
            Return oResponder.CurrentResponse
        End Get
    End Property

    Public ReadOnly Property Responses() _
        As IEnumerable(Of TTResponse)
        Get
            If oResponder Is Nothing Then
                Return Nothing
            End If
            Return oResponder.Responses
        End Get
    End Property

    Public ReadOnly Property Responses _
        (ByVal Key As Integer) As TTResponse
        Get
            If oResponder Is Nothing Then
                Return Nothing
            End If
            Return oResponder(Key)
        End Get
    End Property

    Public ReadOnly Property ResponseCount() As Integer
        Get
            If oResponder Is Nothing Then
                Return 0
            End If
            Return oResponder.ResponseCount
        End Get
    End Property

    '-----------------------------------------------------------------------
    ' SaveResponses
    ' Purpose:  Saves responses to an XMLWriter
    '-----------------------------------------------------------------------
    Public Sub Save(ByRef xWriter As Xml.XmlWriter)
    End Sub

    '-----------------------------------------------------------------------
    ' CopyHeaderInfoTo
    ' Purpose:  Copies information from one participant to another
    ' PreCondition (none)
    ' PostCondition     Copies information from one participant to another
    '                   on a temporary basis not focused on the roster
    '-----------------------------------------------------------------------
    Public Sub CopyHeaderInfoTo( _
        ByVal Destination As TTParticipant, ByVal oHeaders _
            As List(Of String))
        ' Goes through the Header properties on both sides, so a "deviceid" key re-registers
        ' devices on the destination and other keys follow the same rules as the setter.
        For Each sID As String In oHeaders
            Destination.Header(sID) = Header(sID)
        Next
    End Sub

    '-----------------------------------------------------------------------
    ' CopyInfoTo
    ' Purpose:  Copies information from one participant to another
    ' PreCondition (none)
    ' PostCondition     Copies information from one participant to another
    '                   focused on on the roster.
    '
    ' Called by:    TTParticipantList.MergeUsingHeaders
    '-----------------------------------------------------------------------
    Public Sub CopyInfoTo( _
        ByVal Destination As TTParticipant, Optional _
            ByVal bUniqueDevices As Boolean = False)

        ' The ID setter runs on the destination, so it joins its list's ID lookup unless that ID
        ' is already taken there.
        Destination.ID = ID
        Destination.FirstName = FirstName
        Destination.LastName = LastName
        Destination.Userinfo = Userinfo
        Destination.VotingWeight = VotingWeight
        Destination.InitialPoints = InitialPoints
        For Each sDeviceID As String In oDeviceIDs
            ' With bUniqueDevices, a device already resolving to a participant in the
            ' destination's list is not copied again.
            If Not bUniqueDevices OrElse Destination.Parent.Participants(sDeviceID) Is Nothing Then
                Destination.Register(sDeviceID)
            End If
        Next
        ' Custom headers are copied in the sorted key order of oHeaders.
        For iLoop As Integer = 0 To oHeaders.Count - 1
            Destination.Header(oHeaders.Keys(iLoop)) = oHeaders _
                (oHeaders.Keys(iLoop))
        Next
    End Sub

    '-----------------------------------------------------------------------
    ' Load
    ' Purpose:  Loads participant info from an XMLReader
    ' PreCondition: XMLReader is positioned at the start of a participant tag
    ' PostCondition: Loads participant info from XMLreader including
    '                device ids and custom headers
    '                XMLReader is positioned at the end of the participant tag
    '
    ' Called by:    TTParticipantList.Load
    ' Calls:        TTParticipant.Header
    '               TTParticipant.ID
    '               TTParticipant.AssignDeviceID
    '               TTParticipant.Register
    '               TTParticipant.FirstName
    '               TTParticipant.LastName
    '               TTParticipant.Userinfo
    '               TTParticipant.VotingWeight
    '               TTParticipant.InitialPoints
    '               XMLMethods.DestroyUnknownNode
    '               XMLMethods.EatWhiteSpace
    '-----------------------------------------------------------------------
    Public Function Load(ByVal srData As System.Xml.XmlReader) As Boolean
        ' Check for immediate blank node:   <participant />
        If srData.IsEmptyElement Then
            ' A self-closing <participant /> is consumed and reported as False, meaning no
            ' participant data was read.
            srData.Read()
            Return False
        End If
        Dim sDeviceID As String = Nothing
        Dim sTemp As String
        srData.Read() ' eat <participant> tag
        ' Get Participant info
        Do Until (srData.NodeType = System.Xml.XmlNodeType.EndElement) AndAlso _
                (srData.Name = "participant")    ' eat </Participant> tag

            ' Each case consumes its own element. Unknown elements are skipped whole so the loop
            ' always moves forward to the closing participant tag.
            Select Case srData.Name
                Case "participantid"
                    sTemp = XMLMethods.ReadXMLString(srData)
                    ID = sTemp
                Case "assigneddevice"
                    sTemp = XMLMethods.ReadXMLString(srData)
                    sDeviceID = sTemp
                Case "firstname"
                    sTemp = XMLMethods.ReadXMLString(srData)
                    FirstName = sTemp
                Case "lastname"
                    sTemp = XMLMethods.ReadXMLString(srData)
                    LastName = sTemp
                Case "devices"
                    ' eat parent devives node
                    srData.Read()
                Case "deviceid", "device"
                    sTemp = XMLMethods.ReadXMLString(srData)
                    Register(sTemp)
                Case "userid"
                    sTemp = XMLMethods.ReadXMLString(srData)
                    Userinfo = sTemp
                Case "votingweight"
                    ' Integer and double values are round-tripped through strings before reaching
                    ' their property setters, so VotingWeight still ignores non-positive values.
                    sTemp = CStr(XMLMethods.ReadXMLInteger(srData))
                    VotingWeight = CInt(sTemp)
                Case "initialpoints"
                    sTemp = CStr(XMLMethods.ReadXMLDouble(srData))
                    InitialPoints = CDbl(sTemp)
                Case "custom"
                    LoadHeader(srData, "custom")
                Case "group"
                    LoadHeader(srData, "group")
                Case "team"
                    LoadHeader(srData, "team")
                Case Else
                    XMLMethods.DestroyUnknownNode(srData)
            End Select
            XMLMethods.EatWhiteSpace(srData)
        Loop
        ' The assigned device is applied after the loop so every listed device is already
        ' registered when AssignDeviceID resolves ownership.
        If Not sDeviceID Is Nothing Then
            AssignDeviceID(sDeviceID)
        End If
        srData.Read()   ' eat </Participant> tag
        Return True
    End Function

    ''' <summary>
    ''' Reads id/text pairs inside a custom, group or team element. Each text is stored under the
    ''' most recent id, so a text before any id is stored under the empty key.
    ''' </summary>
    Private Sub LoadHeader(ByVal srData As Xml.XmlReader, ByVal sType As String)
        Dim sID As String = ""
        srData.Read()   ' eat tag
        XMLMethods.EatWhiteSpace(srData)
        Do Until (srData.NodeType = XmlNodeType.EndElement) AndAlso _
                (srData.Name = sType)    ' eat </custom> tag
            Select Case srData.Name
                Case "id"
                    sID = XMLMethods.ReadXMLString(srData)
                Case "text"
                    oHeaders(sID) = XMLMethods.ReadXMLString(srData)
                Case Else
                    XMLMethods.DestroyUnknownNode(srData)
            End Select
            XMLMethods.EatWhiteSpace(srData)
        Loop
        ' Consumes the closing tag named by sType, leaving the reader on the next sibling for
        ' Load's loop.
        srData.Read()   ' eat parent node
    End Sub

    Public Property Header(ByVal Index As Integer) _
        As String
        Get
            ' Resolves the position to a header definition on the parent list, then reads by name
            ' through the string-keyed Header.
            Return Header(Parent(Index).Name)
        End Get
        Set(ByVal Value As String)
            Dim oHeader As TTParticipantHeader = Parent(Index)
            ' An index with no header definition is ignored by the setter.
            If oHeader Is Nothing Then
                Exit Property
            End If
            Header(oHeader.Name) = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the value of the header named Key, as the Header(Key) property does.
    ''' </summary>
    Public Sub SetHeader(ByVal Key As String, ByVal Value As String)
        Header(Key) = Value
    End Sub

    Public Property Header(ByVal Key As String) _
        As String
        Get
            Dim iIndex As Integer
            Dim sTemp As String
            ' Built-in keys map to the participant's fields; any other key is a custom header, and
            ' a missing one reads as Nothing.
            Select Case Key
                Case "deviceid"
                    ' Several devices are joined with "; ". Example: IDs "12" and "7" read as "12;
                    ' 7".
                    Select Case oDeviceIDs.Count
                        Case 0
                            Return ""
                        Case 1
                            Return oDeviceIDs(0)
                        Case Else
                            sTemp = oDeviceIDs(0)
                            For iIndex = 1 To oDeviceIDs.Count - 1
                                sTemp &= "; " & oDeviceIDs(iIndex)
                            Next
                            Return sTemp
                    End Select
                Case "firstname"
                    Return FirstName
                Case "lastname"
                    Return LastName
                Case "userid"
                    Return Userinfo
                Case "votingweight"
                    Return CStr(VotingWeight)
                Case "initialpoints"
                    Return CStr(InitialPoints)
                Case Else
                    If oHeaders.ContainsKey(Key) Then
                        Return oHeaders(Key)
                    Else
                        Return Nothing
                    End If
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Key
                Case "deviceid"

                    ' Rebuilds the device list from a ";"-separated value. IDs in both old and new
                    ' lists are kept without re-registering, new IDs go through Register (which
                    ' adds them to the list), and duplicates in the value are skipped.
                    Dim currentList As List(Of String) = oDeviceIDs
                    oDeviceIDs = New List(Of String)
                    Dim sDevice As String
                    Dim saDevices() As String = Split(Value, ";")
                    For Each sDevice In saDevices
                        sDevice = PublicMethods.LTrimZeros(sDevice)
                        If Not oDeviceIDs.Contains(sDevice) Then
                            If currentList.Contains(sDevice) Then
                                oDeviceIDs.Add(sDevice)
                                currentList.Remove(sDevice)
                            Else
                                Register(sDevice)
                            End If
                        End If
                    Next
                    ' Dropped IDs are put back into the list first because Unregister only acts on
                    ' IDs this participant holds; it then removes them and cleans up their
                    ' lookups.
                    For Each sDevice In currentList
                        sDevice = PublicMethods.LTrimZeros(sDevice)
                        oDeviceIDs.Add(sDevice)
                        Unregister(sDevice)
                    Next
                Case "firstname"
                    ' These keys set the fields directly, bypassing the property setters; the
                    ' result is the same.
                    sFirstName = Value
                Case "lastname"
                    sLastName = Value
                Case "userid"
                    sUserId = Value
                Case "votingweight"
                    ' Converted through Long before Integer; the VotingWeight setter then discards
                    ' values of zero or below.
                    VotingWeight = CInt(CLng(Value))
                Case "initialpoints"
                    InitialPoints = CDbl(Value)
                ' Unknown keys create a custom header entry or overwrite its existing value.
                Case Else
                    If oHeaders.ContainsKey(Key) Then
                        oHeaders(Key) = Value
                    Else
                        oHeaders.Add(Key, Value)
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Custom header values keyed by header name; SortedList keeps the keys in order.
    ''' </summary>
    Friend oHeaders As _
        New SortedList(Of String, String)

    Friend Sub New(ByVal oParent As TTParticipantList)
        MyBase.New()
        Parent = oParent
        ' Each new participant takes the next value of the list's counter, so participants built
        ' through these constructors get distinct anonymous names.
        AnonymousName = CStr(oParent.NextAnonymousIndex)
        oParent.NextAnonymousIndex += 1
    End Sub

    Friend sDeviceID As String
    Friend Sub New(ByVal oParent As TTParticipantList, _
        ByVal DeviceID As String)
        MyBase.New()
        Parent = oParent
        ' Stores the given device ID only in this field; it is not registered or entered into any
        ' lookup here.
        sDeviceID = DeviceID
        AnonymousName = CStr(oParent.NextAnonymousIndex)
        oParent.NextAnonymousIndex += 1
        gUniqueID = System.Guid.NewGuid
        dRunningScore = 0
    End Sub

    ''' <summary>
    ''' Set to a new GUID only by the constructor that takes a device ID.
    ''' </summary>
    Private gUniqueID As Guid
End Class
