' Keeps one course's roster and its per-session grade metadata in step as sessions are imported,
' updated, moved, removed and saved to an XML course file. Participants live in three lists: the
' master list of current members, a removed list that keeps former members' IDs and devices so
' their grades still resolve, and an unassigned list of device-only placeholders for grade entries
' that have no participant. Incoming session participants are matched to master or removed members
' by ID first, then by unique userid and name keys or device keys from the nested lookup class; a
' new member and new grade entries are created where nothing matches. Device reassignments flow
' into grade entries through the unassigned-device search, and sessions touched by a roster change
' are rebuilt from metadata and rewritten. Save writes the course and flushes dirty sessions, and
' Load reads the same layout and then rebuilds the unassigned list.
Option Explicit On
Option Infer Off

Imports System.Xml
Imports System.Xml.XPath
Imports System.IO
Imports CYVIRO

Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTSessionLibrary.PublicMethods

Public Class TTCourse
    ''' <summary>
    ''' Reset to False at the start of ImportSession and UpdateSession, then raised by
    ''' MergeParticipantData and wherever a member, header or choice is added; when it ends True,
    ''' every other session is rebuilt from its metadata and rewritten.
    ''' </summary>
    Private bUpdateCourseSessions As Boolean = False
    ''' <summary>
    ''' A fresh GUID per instance until Load overwrites it; SaveFile and Load build the course file
    ''' name from it, so two courses never share a file unless they share this ID.
    ''' </summary>
    Friend _CourseID As Guid = Guid.NewGuid
    Friend _Name As String = ""
    Friend _Description As String = ""
    ''' <summary>
    ''' Default to construction time; Load replaces both from the course element's attributes when
    ''' they are present.
    ''' </summary>
    Friend _DateCreated As DateTime = Now()
    Friend _DateModified As Date = Now()
    ''' <summary>
    ''' The Name, Description, DateCreated and DateModified setters write through to this object, so
    ''' it has to be set before any of those setters runs.
    ''' </summary>
    Friend _CourseInfo As TTCourseInfo

    Friend _LMSDescription As String = ""
    Friend _LMSSource As String = ""

    ''' <summary>
    ''' When the flag is True, TotalPoints uses _OverridenMaxPoints in place of the summed session
    ''' points; Save writes overriddenmaxpoints only in that case, and reading that node sets the
    ''' flag again.
    ''' </summary>
    Friend bOverriden As Boolean = False
    Friend _OverridenMaxPoints As Double = 0
    ''' <summary>
    ''' A cache, not a live value: recomputed by the CalculatedMaxPerformancePoints getter and by
    ''' Refresh, bumped by AddManual and AddSession, and written to the scoring node by Save.
    ''' </summary>
    Friend _CalculatedMaxPoints As Double = 0
    ''' <summary>
    ''' Stored and saved as a plain number on the same scale as the performance ranges, with 70 as
    ''' the starting value.
    ''' </summary>
    Friend _Benchmark As Double = 70.0
    ''' <summary>
    ''' Kept index-aligned with the course info's session list: ImportSession and AddManual append
    ''' to both, MoveSession moves both, and Refresh rebuilds this list in the info list's order.
    ''' </summary>
    Friend oSessions As New List(Of TTSessionMetaData)

    ''' <summary>
    ''' Master holds current members, removed holds former members whose IDs still appear in grade
    ''' entries, and unassigned holds ID-less placeholders, one per device that has a
    ''' participant-less grade entry.
    ''' </summary>
    Friend oMasterList As TTParticipantList
    Friend oRemovedList As TTParticipantList
    Friend oUnassigned As TTParticipantList

    ''' <summary>
    ''' The constructor sets these to 0 and 0.5; BuildNewMetadata copies them into any session
    ''' imported without its own metadata, and the scoring node saves and restores them.
    ''' </summary>
    Public Property DefAttendancePoints As Double
    Public Property DefAttendanceThreshold As Double

    ''' <summary>
    ''' GetPerformance walks this list from the front, so it must stay ordered from the highest
    ''' minimum to the lowest.
    ''' </summary>
    Friend oRanges As New List(Of Range)

    ''' <summary>
    ''' For each grade entry of the given session that carries both a participant ID and a device,
    ''' makes that participant the device's only holder, taking the device from whoever holds it in
    ''' the master or removed list. Returns how many entries went through AssignDevice; entries
    ''' whose participant already held the device are fixed in place and not counted.
    ''' </summary>
    Public Function MakeAssignmentsPermanent(ByVal oMeta As TTSessionMetaData) As Integer
        Dim n As Integer
        Dim oGrade As TTGradeEntry
        Dim oPart As TTParticipant
        Dim iCount As Integer = 0
        ' Entries lacking either an ID or a device are left alone, so device-only placeholders
        ' survive this pass.
        For n = 0 To oMeta.GradeEntryCount - 1
            oGrade = oMeta.GradeEntry(n)
            If oGrade.ParticipantID <> "" AndAlso oGrade.AssignedDevice <> "" Then
                'Student has an assigned device
                oPart = oMasterList.Participants(oGrade.AssignedDevice)
                ' Indexing the list by a device string yields the member holding that device; a
                ' holder other than the entry's own participant gives the device up here.
                If oPart IsNot Nothing AndAlso oPart.ID <> oGrade.ParticipantID Then
                    'The device is currently assigned to someone else.
                    'Unphysically "disassign" the user from the device because it was just reassigned
                    oPart.Unregister(oGrade.AssignedDevice)
                    oPart = Nothing
                End If
                ' The removed list is searched unless the entry's own participant holds the
                ' device in the master list.
                If oPart Is Nothing Then
                    'Self-Paced Situation
                    oPart = oRemovedList.Participants(oGrade.AssignedDevice)
                    ' Same release step against the removed list, for self-paced sessions whose
                    ' device holder has since left the course.
                    If oPart IsNot Nothing AndAlso oPart.ID <> oGrade.ParticipantID Then
                        oPart.Unregister(oGrade.AssignedDevice)
                        oPart = Nothing
                    End If
                End If
                ' The participant already holds the device: every device is dropped and only this
                ' one re-registered. Example: holding "12" and "40" with an entry for "12" leaves
                ' just "12". The loop relies on Unregister removing Devices(0) so DeviceCount
                ' falls each pass.
                If oPart IsNot Nothing AndAlso oPart.ID = oGrade.ParticipantID Then
                    ' This person is properly assigned
                    ' But just in case...
                    While oPart IsNot Nothing AndAlso oPart.DeviceCount > 0
                        oPart.Unregister(oPart.Devices(0))
                    End While
                    ' Registering directly skips AssignDevice, so no unassigned grade entries move
                    ' and iCount is not increased for this entry.
                    oPart.Register(oGrade.AssignedDevice)
                ElseIf oPart Is Nothing Then
                    ' They are somehow not properly assigned
                    ' Find them in the lists and assign them here.
                    oPart = oMasterList.FindParticipantByID(oGrade.ParticipantID)
                    ' Overkill check to make sure the device is unregistered anywhere
                    While oPart IsNot Nothing AndAlso oPart.DeviceCount > 0
                        ' Strips every device from the participant if found in the master list, so
                        ' the AssignDevice call below cannot be refused because the device is
                        ' already held.
                        oPart.Unregister(oPart.Devices(0))
                    End While

                    ' Only when the participant is not in the master list is the removed list
                    ' stripped in the same way.
                    If oPart Is Nothing Then
                        oPart = oRemovedList.FindParticipantByID(oGrade.ParticipantID)
                        ' Overkill check to make sure the device is unregistered anywhere
                        While oPart IsNot Nothing AndAlso oPart.DeviceCount > 0
                            oPart.Unregister(oPart.Devices(0))
                        End While
                    End If

                    ' Should remove device from someone else
                    oPart = oMasterList.FindParticipantByID(oGrade.ParticipantID)
                    ' The participant is looked up again in master first, then removed; an ID
                    ' found in neither list leaves the entry unchanged and uncounted.
                    If oPart Is Nothing Then oPart = oRemovedList.FindParticipantByID(oGrade.ParticipantID)
                    If oPart IsNot Nothing Then
                        ' AssignDevice also hands over unassigned grade entries for this device;
                        ' the counter rises even if AssignDevice returns False, for example when
                        ' the participant already holds ten devices.
                        AssignDevice(oPart, oGrade.AssignedDevice)
                        iCount += 1
                    End If
                End If
            End If
        Next
        Return iCount
    End Function

    ''' <summary>
    ''' Reassigns devices from WRT roster nodes by matching userid to master members, then lets
    ''' grade entries follow the moved devices. Each node needs deviceid, userid, firstname and
    ''' lastname children, since InnerText is read from each SelectSingleNode result without a
    ''' check. Always returns True.
    ''' </summary>
    Public Function UpdateParticipantListFromWRT(ByVal oList As XmlNodeList) As Boolean
        Dim iDevices As New List(Of String)
        Dim i As Integer, xNode As XmlNode, sID As String, sFirst As String, sLast As String, sUserID As String
        Dim oNewMatches As New SortedList(Of String, TTParticipant)
        Dim sUserMatch As New List(Of String)
        Dim oMatch As TTParticipant, oPart As TTParticipant, oMatches As New Dictionary(Of String, TTParticipant)

        For Each xNode In oList
            ' The four values are read per node before any filtering, so a node missing one of
            ' these children fails here rather than being skipped.
            sID = xNode.SelectSingleNode("deviceid").InnerText
            sUserID = xNode.SelectSingleNode("userid").InnerText
            sFirst = xNode.SelectSingleNode("firstname").InnerText
            sLast = xNode.SelectSingleNode("lastname").InnerText
            ' The device ID goes through the same LTrimZeros normalisation used for device
            ' comparisons elsewhere in the class before the emptiness test.
            sID = PublicMethods.LTrimZeros(sID)
            ' A row is kept only with a device, a userid and at least one name part; iDevices and
            ' sUserMatch are filled together and stay index-aligned for the loop below.
            If sID <> "" AndAlso Not String.IsNullOrEmpty(sUserID) Then
                'Missing a deviceid will cause it to default to "0", so I think ""or "0" should be treated as no 'deviceid'
                '    Not much more we can do now that I've decided we can match by Userid.
                If Not String.IsNullOrEmpty(sLast) OrElse Not String.IsNullOrEmpty(sFirst) Then
                    'Not much more we can do if there is no name
                    iDevices.Add(sID)
                    ' Userids are lowercased here and again on lookup, so matching ignores case.
                    sUserMatch.Add(LCase(sUserID))
                End If
            End If
        Next

        ' Dictionary should contains : Key -> userid , Value: participant
        For Each oMatch In oMasterList.Participants
            ' Builds a lowercase userid to member map; a userid seen twice maps to Nothing, so an
            ' ambiguous userid never claims a device. Example: two members with userid "ab" leave
            ' the key "ab" holding Nothing.
            sUserID = oMatch.Userinfo
            If oMatches.ContainsKey(LCase(sUserID)) Then oMatches(LCase(sUserID)) = Nothing Else oMatches.Add(LCase(sUserID), oMatch)
        Next

        ' For each kept row whose userid names exactly one member, the device is moved to that
        ' member unless they already hold it.
        For i = 0 To iDevices.Count - 1
            If oMatches.ContainsKey(LCase(sUserMatch(i))) Then
                oMatch = oMatches(LCase(sUserMatch(i)))
                If oMatch IsNot Nothing Then
                    oPart = oMasterList.Participants(iDevices(i))
                    If oMatch IsNot oPart Then
                        If oPart IsNot Nothing Then
                            oPart.Unregister(iDevices(i))
                        End If
                        oMatch.Register(iDevices(i))
                        ' Records the move for the grade-entry pass; SortedList.Add throws on a
                        ' repeated key, so a device can be moved by at most one row per call.
                        oNewMatches.Add(iDevices(i), oMatch)
                    End If
                End If
            End If
        Next
        ' Runs even when nothing moved; with an empty list it changes nothing and dirties no
        ' sessions.
        UpdateSessionMetadataFromNewDeviceAssignments(oNewMatches)
        Return True
    End Function
    ''' <summary>
    ''' For each newly assigned device, hands its participant-less grade entries to the new holder
    ''' in every session where the holder's own entry has no device, then drops the device's
    ''' placeholder if every such entry was handed over. All sessions are dirtied afterwards so the
    ''' next save rewrites them.
    ''' </summary>
    Private Sub UpdateSessionMetadataFromNewDeviceAssignments(ByVal oNewMatches As SortedList(Of String, TTParticipant))
        Dim sDevice As String
        Dim oEntry As TTGradeEntry = Nothing
        Dim oFound As TTGradeEntry = Nothing
        Dim oPart As TTParticipant
        Dim bSkip As Boolean

        ' Devices are processed in the SortedList's key order; each device's holder comes from the
        ' same list.
        For Each sDevice In oNewMatches.Keys
            oEntry = Nothing
            oFound = Nothing
            bSkip = False

            oPart = oNewMatches(sDevice)
            ' For every gradeentry with a deviceid that we just outmatched
            For Each oEntry In GradeEntriesByUnassignedDevice(sDevice)
                ' If we can find a matching participant
                oFound = oEntry.Parent.GradeEntry(oPart.ID)
                ' And that person doesn't already have a score...
                If oFound Is Nothing Then
                    ' Otherwise no score and there is no one to "gain" the score.
                    bSkip = True
                    ' No entry for the holder in that session means the unassigned score has
                    ' nobody to go to; the skip keeps the placeholder, and DoEvents lets the UI
                    ' process messages during long runs.
                    Application.DoEvents()
                ElseIf oFound.AssignedDevice = "" Then ' Implicit check to see if their device is different 
                    ' The holder's entry has no device of its own, so the session metadata merges
                    ' the unassigned entry into it.
                    oFound.Parent.AssignDeviceToParticipant(oEntry, oFound)
                Else
                    ' The holder already has a device-bound entry in this session, so the
                    ' unassigned entry stays unassigned.
                    bSkip = True
                End If
            Next
            ' A single skipped session keeps the placeholder for all sessions, because the
            ' unassigned list holds one placeholder per device across the whole course.
            If bSkip = False AndAlso oUnassigned.Participants(sDevice) IsNot Nothing Then
                oUnassigned.Participants(sDevice).Remove()
            End If
        Next
        ' Every session is dirtied, not only those touched, whenever at least one device moved.
        If oNewMatches.Count > 0 Then
            ' Dirty all the gradeEntries to flag they were modified (meaning they need to be saved)
            Dim oMeta As TTSessionMetaData
            For Each oMeta In oSessions
                oMeta.MakeDirty()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Replaces the roster with oNewList while keeping grades linked. All current members are first
    ''' moved to the removed list; each new participant then tries to take an old member's ID by ID,
    ''' userinfo, name and finally device, and each matched old record is deleted from the removed
    ''' list. Leftovers get a new ID and grade entries, sessions are rebuilt and saved, and the
    ''' course file is saved. Always returns True.
    ''' </summary>
    Public Function UpdateParticipantList(ByVal oNewList As TTParticipantList, Optional ByVal bFromEditor As Boolean = False) As Boolean
        Dim bMatch As Boolean
        Dim i As Integer
        Dim iDevice As Integer
        Dim oHeader As TTParticipantHeader
        Dim oNewHeader As TTParticipantHeader
        Dim oNewPart As TTParticipant
        Dim oPart As TTParticipant
        Dim oParts As New List(Of TTParticipant)
        Dim oMatches As New ParticipantListCompareResults
        Dim sUserinfo As String = ""
        Dim sName As String = ""
        Dim sDevice As String = ""
        Dim oMeta As TTSessionMetaData
        Dim oMet As TTSessionMetaData

        Dim oDevMatch As New SortedList(Of String, TTParticipant)
        Dim oNewMatches As New SortedList(Of String, TTParticipant)

        Dim sSourceColumns As New List(Of String)

        ' Copies each member into the removed list and deletes it from master; the loop depends on
        ' Remove shrinking the master list so Count reaches zero.
        While oMasterList.Count > 0
            oNewPart = oRemovedList.AddParticipant()
            oMasterList.Participants(0).CopyInfoTo(oNewPart, False)
            oMasterList.Participants(0).Remove()
        End While

        ' Merge mode: sSourceColumns collects headers the old roster had but the new one lacks, so
        ' their values can later be copied from the matched old record into the new participant
        ' instead of being lost.
        If bFromEditor = False Then
            For Each oHeader In oMasterList.Headers
                If oNewList.HeaderExists(oHeader.Name) = False Then
                    sSourceColumns.Add(oHeader.Name)
                End If
            Next
            For Each oHeader In oNewList.Headers
                If oMasterList.HeaderExists(oHeader.Name) = False Then
                    oMasterList.AddHeader(oHeader.Name)
                End If
            Next
            ' The new list's headers are rebuilt from master's union so new, master and removed
            ' lists end with identical headers and choices. Example: master A,B and new B,C give
            ' sSourceColumns {A} and A,B,C on all three lists.
            oNewList.ClearHeaders()

            ' Removed gets the same rebuilt header set, including the choices of group and team
            ' headers.
            oRemovedList.ClearHeaders()
            For Each oHeader In oMasterList.Headers
                If oHeader.Team OrElse oHeader.Group Then
                    oNewHeader = oRemovedList.AddGroupHeader(oHeader.Name, oHeader.Team)
                    For i = 0 To oHeader.ChoiceCount - 1
                        oNewHeader.AddChoice(oHeader.Choice(i))
                    Next
                    oNewHeader = oNewList.AddGroupHeader(oHeader.Name, oHeader.Team)
                    For i = 0 To oHeader.ChoiceCount - 1
                        oNewHeader.AddChoice(oHeader.Choice(i))
                    Next
                Else
                    oRemovedList.AddHeader(oHeader.Name)
                    oNewList.AddHeader(oHeader.Name)
                End If
            Next
        Else ' Editor version will always remove all information from participantlist (no merging)
            ' Clear both current (master) and removed 
            oRemovedList.ClearHeaders()
            ' Editor mode: the new list's headers replace master's and removed's outright;
            ' sSourceColumns stays empty, so no old column values are copied.
            oMasterList.ClearHeaders()

            ' Copy all headers from New to Removed (which contains no headers) and Master List
            For Each oHeader In oNewList.Headers
                ' Group and team headers are recreated with their choices, while plain headers are
                ' copied by name only.
                If oHeader.Team OrElse oHeader.Group Then
                    oNewHeader = oRemovedList.AddGroupHeader(oHeader.Name, oHeader.Team)
                    For i = 0 To oHeader.ChoiceCount - 1
                        oNewHeader.AddChoice(oHeader.Choice(i))
                    Next

                    oNewHeader = oMasterList.AddGroupHeader(oHeader.Name, oHeader.Team)
                    For i = 0 To oHeader.ChoiceCount - 1
                        oNewHeader.AddChoice(oHeader.Choice(i))
                    Next
                Else
                    oRemovedList.AddHeader(oHeader.Name)
                    oMasterList.AddHeader(oHeader.Name)
                End If
            Next
        End If

        ' Set the new creationdate, because we are "copying" the detailes to the new list,
        ' except the actual participants themself
        oNewList.CreationDate = oMasterList.CreationDate
        ' Creation date and LMS source are moved onto the new list before it takes the master's
        ' place, since only the participants come from the new list.
        oNewList.LMSSource = oMasterList.LMSSource

        ' At this point, the User Interface has had a chance to fully update "oNewList"
        ' Make it the new "official participantlist"

        oMasterList = oNewList ' From this point on, MasterList HAS to be a reference towards oNewList

        ' oParts is the working set of still-unmatched new participants; each matching pass
        ' removes the ones it pairs.
        For Each oPart In oMasterList.Participants
            oParts.Add(oPart)
        Next
        bMatch = False

        ' tempid represents a position in "oParts", the single list of new participants
        ' Check for a match via tempid
        i = 0
        ' ID pass. The index advances only when nothing matched, because RemoveAt shifts the next
        ' participant into slot i.
        While i < oParts.Count
            bMatch = 0
            oPart = oParts(i)
            ' Participants without an ID skip this pass and go on to the fuzzier ones.
            If oPart.ID <> "" Then
                oPart.ID = PublicMethods.LTrimZeros(oPart.ID)
                oNewPart = oRemovedList.FindParticipantByID(oPart.ID)
                If oNewPart IsNot Nothing Then
                    oMatches.oRemoved.Add(oNewPart.ID, oNewPart)
                    oPart.ID = oNewPart.ID
                    bMatch = 1
                    If sSourceColumns.Count > 0 Then oNewPart.CopyHeaderInfoTo(oPart, sSourceColumns)
                    For Each sDevice In oPart.Devices
                        ' Devices the new participant holds but the old record did not are queued,
                        ' first owner wins, so their unassigned grade entries can be reassigned to
                        ' this person later.
                        If oNewPart.HasDevice(sDevice) = False And oNewMatches.ContainsKey(sDevice) = False Then
                            oNewMatches.Add(sDevice, oPart)
                        End If
                    Next
                    ' The matched old record is deleted from the removed list, leaving that list
                    ' with only people not in the new roster.
                    oParts.RemoveAt(i)
                    oNewPart.Remove()
                End If
            End If

            ' The index stays put after a match because the list shifted down into slot i.
            If bMatch = 0 Then i = i + 1
        End While

        ' Check for match via userinfo
        If oParts.Count > 0 Then
            ' Userinfo pass: keys are uppercased userinfo; when two leftovers share a value only
            ' the first is indexed and the other waits for later passes.
            bMatch = 0
            sUserinfo = ""
            oDevMatch.Clear()
            For Each oPart In oParts
                If oPart.Userinfo <> "" Then
                    ' Blank userinfo is never indexed, so it cannot pair with blank old records.
                    If oDevMatch.ContainsKey(UCase(oPart.Userinfo)) = False Then oDevMatch.Add(UCase(oPart.Userinfo), oPart)
                End If
            Next
            If oDevMatch.Count > 0 Then
                i = 0
                If oRemovedList IsNot Nothing Then
                    i = 1
                    ' Walks the removed list by a 1-based counter; a matched record is deleted so
                    ' the counter stays, and the loop ends early once every key has been used.
                    While i <= oRemovedList.Count AndAlso oDevMatch.Count > 0
                        oPart = oRemovedList.Participants(i - 1)
                        sUserinfo = UCase(oPart.Userinfo)
                        ' The oRemoved check stops an old ID from being claimed twice, which would
                        ' also make SortedList.Add throw.
                        If oDevMatch.ContainsKey(sUserinfo) AndAlso oMatches.oRemoved.ContainsKey(oPart.ID) = False Then
                            oMatches.oRemoved.Add(oPart.ID, oPart)
                            oDevMatch(sUserinfo).ID = oPart.ID
                            If sSourceColumns.Count > 0 Then oPart.CopyHeaderInfoTo(oDevMatch(sUserinfo), sSourceColumns)
                            For Each sDevice In oDevMatch(sUserinfo).Devices
                                If oPart.HasDevice(sDevice) = False And oNewMatches.ContainsKey(sDevice) = False Then
                                    oNewMatches.Add(sDevice, oDevMatch(sUserinfo))
                                End If
                            Next
                            ' The paired participant leaves both the working set and the key map
                            ' so it cannot match again.
                            oParts.Remove(oDevMatch(sUserinfo))
                            oDevMatch.Remove(sUserinfo)
                            oPart.Remove()
                        Else
                            i += 1
                        End If
                    End While
                End If
            End If
        End If

        ' Check for match via Name
        If oParts.Count > 0 Then
            ' Name pass: the key is first name, a CR LF, then last name, uppercased, so
            ' "Ann"/"Lee" gives "ANN" CR LF "LEE"; participants with both names blank are not
            ' indexed.
            sName = ""
            oDevMatch.Clear()
            For Each oPart In oParts
                If oPart.FirstName <> "" Or oPart.LastName <> "" Then
                    ' As with userinfo, the first leftover with a given name wins and duplicates
                    ' wait for the device pass.
                    If oDevMatch.ContainsKey(UCase(oPart.FirstName & vbNewLine & oPart.LastName)) = False Then oDevMatch.Add(UCase(oPart.FirstName & vbNewLine & oPart.LastName), oPart)
                End If
            Next
            If oDevMatch.Count > 0 Then
                i = 0
                If oRemovedList IsNot Nothing Then
                    i = 1
                    ' Unlike the userinfo pass, this walk runs over the whole removed list even
                    ' after every key is used.
                    While i <= oRemovedList.Count
                        oPart = oRemovedList.Participants(i - 1)
                        sName = UCase(oPart.FirstName & vbNewLine & oPart.LastName)
                        ' A removed record already claimed in an earlier pass is skipped even if
                        ' its name matches.
                        If oDevMatch.ContainsKey(sName) AndAlso oMatches.oRemoved.ContainsKey(oPart.ID) = False Then
                            oMatches.oRemoved.Add(oPart.ID, oPart)
                            oDevMatch(sName).ID = oPart.ID
                            If sSourceColumns.Count > 0 Then oPart.CopyHeaderInfoTo(oDevMatch(sName), sSourceColumns)
                            For Each sDevice In oDevMatch(sName).Devices
                                If oPart.HasDevice(sDevice) = False And oNewMatches.ContainsKey(sDevice) = False Then
                                    oNewMatches.Add(sDevice, oDevMatch(sName))
                                End If
                            Next
                            oParts.Remove(oDevMatch(sName))
                            oDevMatch.Remove(sName)
                            oPart.Remove()
                        Else
                            i += 1
                        End If
                    End While
                End If
            End If
        End If

        ' Check for match via Devices
        If oParts.Count > 0 Then
            ' Device pass: maps each leftover's normalised device IDs to that participant; the
            ' first participant listing a device keeps it.
            sUserinfo = ""
            oDevMatch.Clear()
            For Each oPart In oParts
                For i = 0 To oPart.DeviceCount - 1
                    sUserinfo = PublicMethods.LTrimZeros(oPart.Device(i))
                    ' Devices are normalised with LTrimZeros on both sides so the same device
                    ' written with and without leading zeros still matches.
                    If oDevMatch.ContainsKey(sUserinfo) = False Then oDevMatch.Add(sUserinfo, oPart)
                Next
            Next

            i = 0
            If oRemovedList IsNot Nothing Then
                i = 1
                ' Only old records with no first name, last name or userinfo are candidates, so
                ' named people are never paired on a device alone.
                While i <= oRemovedList.Count
                    oPart = oRemovedList.Participants(i - 1)
                    ' We can maybe just match zero people.
                    ' Should we try to expand this to not "zero" people? In people we need information both in the newlist and the oldlist
                    ' After working with the Wrong XML for a day and trying to not "zero" people, I came to the conclusion that this is not a 
                    ' good idea.
                    If oPart.FirstName = "" AndAlso oPart.LastName = "" AndAlso oPart.Userinfo = "" Then
                        ' Each of the old record's devices is tried; a match also needs the new
                        ' participant to still have an empty ID, so someone already paired in an
                        ' earlier pass is not overwritten.
                        For iDevice = 0 To oPart.DeviceCount - 1
                            sUserinfo = PublicMethods.LTrimZeros(oPart.Devices(iDevice))
                            ' On a match the old ID is adopted, extra columns copied, new devices
                            ' queued, and the old record deleted.
                            If oDevMatch.ContainsKey(sUserinfo) AndAlso oMatches.oRemoved.ContainsKey(oPart.ID) = False AndAlso oDevMatch(sUserinfo).ID = "" Then
                                oMatches.oRemoved.Add(oPart.ID, oPart)
                                oDevMatch(sUserinfo).ID = oPart.ID
                                If sSourceColumns.Count > 0 Then oPart.CopyHeaderInfoTo(oDevMatch(sUserinfo), sSourceColumns)
                                For Each sDevice In oDevMatch(sUserinfo).Devices
                                    If oPart.HasDevice(sDevice) = False AndAlso oNewMatches.ContainsKey(sDevice) = False Then
                                        oNewMatches.Add(sDevice, oDevMatch(sUserinfo))
                                    End If
                                Next
                                oParts.Remove(oDevMatch(sUserinfo))
                                oPart.Remove()
                                Exit For
                            End If
                        Next
                        ' After a completed For loop iDevice equals DeviceCount, so the counter
                        ' moves on only when nothing matched. Example: a record with two devices
                        ' matching on the first exits with iDevice 0 and i unchanged, since that
                        ' record was deleted.
                        If iDevice = oPart.DeviceCount Then i += 1
                    Else
                        i += 1
                    End If
                End While
            End If
        End If

        ' Finally, the remainder should try to be respected as single individuals.
        ' Assign a unique ID to this person and be done with it.
        For i = 0 To oParts.Count - 1
            ' Every leftover is reported as new; those that arrived with an ID keep it, the rest
            ' get a fresh GUID formatted by XMLMethods.ShowGUID.
            oMatches.oNew.Add(oParts(i))
            oPart = oParts(i)
            If oPart.ID = "" Then oPart.ID = XMLMethods.ShowGUID(Guid.NewGuid)

            ' Add this participant to all the existing gradetables? Could slow down the process, 
            ' so may postpone till needed.
            For Each oMet In oSessions
                ' Only sessions where the person has no entry yet are touched, so existing scores
                ' are never replaced.
                If oMet.GradeEntry(oPart.ID) Is Nothing Then
                    Dim oEntry As TTGradeEntry = Nothing
                    Dim x As Integer
                    For x = 0 To oPart.DeviceCount - 1
                        ' Looks for an entry on one of the person's devices that has no
                        ' participant; x keeps the index of the device found because Exit For
                        ' leaves it there.
                        oEntry = oMet.FindGradeEntryByDeviceID(oPart.Device(x))
                        If oEntry IsNot Nothing AndAlso oEntry.ParticipantID = "" Then
                            Exit For
                        Else
                            oEntry = Nothing
                        End If
                    Next
                    ' Without such an entry a blank one is added; otherwise the unassigned entry
                    ' is claimed so its scores go to this person.
                    If oEntry Is Nothing Then
                        oEntry = oMet.AddGradeEntry(New TTGradeEntry(oMet))
                        oEntry.ParticipantID = oPart.ID
                    Else
                        oEntry.ParticipantID = oPart.ID
                        ' Once no session reports an unassigned entry for that device, its
                        ' placeholder is removed from the unassigned list.
                        If GradeEntriesByUnassignedDevice(oPart.Device(x)).Count = 0 Then
                            oUnassigned.Participants(oPart.Device(x)).Remove()
                        End If
                    End If
                End If
            Next
            ' So we don't need to remove them from everywhere
        Next

        ' With sessions present, queued device moves are applied to grade entries and each session
        ' that can be loaded is rebuilt from metadata and saved to its own file.
        If oSessions.Count > 0 Then
            ' Updates anyone without a perfect match
            UpdateSessionMetadataFromNewDeviceAssignments(oNewMatches)

            ' Update all the gradetables with all the deviceinfo (matched or new)
            Dim oSession As TTSessionInfo, oSesh As TTSession
            ' Sessions whose info entry or loaded session object is missing are skipped and keep
            ' their old files.
            For Each oMeta In oSessions
                oSession = Info.Session(oMeta.RepositoryGUID)
                If oSession IsNot Nothing Then
                    oSesh = Info.Session(oMeta.RepositoryGUID).Session
                    If oSesh IsNot Nothing Then
                        UpdateSessionFromMetadata(oMeta, oSesh)
                        SaveSessionFile(oSesh, oMeta, oSesh.FileName, False)
                    End If
                End If
            Next
        Else
            ' With no sessions there are no grades to keep linked, so the removed list is emptied.
            oRemovedList.Clear()
        End If

        ' The new master takes the course's ID and name before the course file is written.
        DateModified = Now
        oNewList.GUID = CourseID
        oNewList.Name = Name

        oMasterList = oNewList

        ' Writing the course file also rewrites any session still marked dirty, through Save.
        SaveFile()

        Return True


    End Function

    ''' <summary>
    ''' Dry run of ImportSession's matching that leaves course lists untouched and returns session
    ''' participants grouped as matching a current member (keyed by that member's ID), matching a
    ''' removed member, or new. Participants with IDs are settled first so fuzzy matching cannot
    ''' claim those members. The lookups are local and are the only objects changed.
    ''' </summary>
    Public Function PreviewImportSession(ByVal oSession As TTSession) As ParticipantListCompareResults
        Dim bMatch As Boolean
        Dim oMatch As TTParticipant

        Dim oParticipants As New ParticipantListCompareResults

        ' Match via ID
        ' Match via userinfo && device
        ' Match via userinfo
        ' Match via name (all 3)

        ' Match via Device

        Dim oIDLookup As New CustomLookup(Me, "userid", "lastname", "firstname")
        ' Keys from weakest to strongest ambiguity: userid plus names, userid alone, names alone,
        ' then devices; the header lookups index master and removed members, while the device
        ' lookup indexes master only.
        Dim oUserIDLookup As New CustomLookup(Me, "userid")
        Dim oNameLookup As New CustomLookup(Me, "lastname", "firstname")
        Dim oDeviceLookup As New CustomLookup(Me)

        ' First pass settles participants that already carry an ID; an unknown ID is reported as
        ' new.
        For Each oPart As TTParticipant In oSession.Participants
            bMatch = False

            ' If this person has an id of a removed person
            If oPart.ID <> "" Then
                ' Master is searched before removed, so an ID present in both counts as a current
                ' member.
                oMatch = oMasterList.FindParticipantByID(oPart.ID)
                If oMatch Is Nothing Then
                    oMatch = oRemovedList.FindParticipantByID(oPart.ID)
                End If

                ' If we found a matching id
                If oMatch IsNot Nothing Then
                    ' We found someone with the same id as them (maybe info changed, but it's still the same person)
                    If oMatch.Parent Is oMasterList Then oParticipants.oMatches.Add(oMatch.ID, oPart) Else oParticipants.oRemoved.Add(oMatch.ID, oPart)
                Else
                    oParticipants.oNew.Add(oPart)
                End If

                ' A claimed member leaves every lookup so the ID-less pass cannot pair a second
                ' participant with it.
                If oMatch IsNot Nothing Then
                    oIDLookup.Remove(oMatch)
                    oUserIDLookup.Remove(oMatch)
                    oNameLookup.Remove(oMatch)
                    oDeviceLookup.Remove(oMatch)
                End If
            End If
        Next

        ' Second pass: ID-less participants try each key in turn, and the first unique hit wins.
        For Each oPart As TTParticipant In oSession.Participants
            bMatch = False

            ' An ID that matched nobody in the first pass is not retried here, since this pass
            ' only handles blank IDs.
            If oPart.ID = "" Then
                oMatch = Nothing

                ' A brand new ID, but a matching userid, lastname, firstname a very strong indicator of the same person
                '
                ' Do not match if the matched person has matched something already
                ' Match via userinfo
                If oIDLookup.IsMulti(oPart) Then
                    ' Multiple people may have the same data as oPart, do not attempt to "guess a match"
                    ' For MultiMatch, do not attempt to match via only part of the data
                ElseIf oIDLookup.FindMatch(oPart) IsNot Nothing Then
                    ' A key shared by several members hits an empty IsMulti branch, which ends the
                    ' chain for that participant; weaker keys are not tried. Example: two members
                    ' sharing userid and names give no match even if the device is unique.
                    oMatch = oIDLookup.FindMatch(oPart)
                    If oMatch.Parent Is oMasterList Then oParticipants.oMatches.Add(oMatch.ID, oPart) Else oParticipants.oRemoved.Add(oMatch.ID, oPart)
                ElseIf oUserIDLookup.IsMulti(oPart) Then
                    ' Don't use this for matching suggestions
                ElseIf oUserIDLookup.FindMatch(oPart) IsNot Nothing Then
                    oMatch = oUserIDLookup.FindMatch(oPart)
                    If oMatch.Parent Is oMasterList Then oParticipants.oMatches.Add(oMatch.ID, oPart) Else oParticipants.oRemoved.Add(oMatch.ID, oPart)
                ElseIf oNameLookup.IsMulti(oPart) Then
                    ' Ditto
                ElseIf oNameLookup.FindMatch(oPart) IsNot Nothing Then
                    oMatch = oNameLookup.FindMatch(oPart)
                    If oMatch.Parent Is oMasterList Then oParticipants.oMatches.Add(oMatch.ID, oPart) Else oParticipants.oRemoved.Add(oMatch.ID, oPart)
                ElseIf oDeviceLookup.FindMatch(oPart) IsNot Nothing Then
                    ' The device lookup has no IsMulti guard, so a device held by several members
                    ' simply finds nothing.
                    oMatch = oDeviceLookup.FindMatch(oPart)
                    If oMatch.Parent Is oMasterList Then oParticipants.oMatches.Add(oMatch.ID, oPart) Else oParticipants.oRemoved.Add(oMatch.ID, oPart)
                ElseIf oPart.AssignedDeviceID <> "" Then
                    'but if it has no id and no userid and no device..
                    ' Oldest importing schema made no provisions for name, so I really have to find some way to import the 
                    ' Self-paced people. There is only one piece of information that can reliably differentiate between individuals
                    ' Userinfo, which for classroom self-paced mode is the one thing I absolutely have to have. If I don't have that
                    ' then I cannot differentiate between individuals.
                    ' When importing new users due to a device being activated first, then user. All I have is a deviceid until
                    ' the user is added in via the user interface. If the session was imported before the user interface registration
                    ' then the user simply has no scores. But what if the session is imported after the user interface updates the
                    ' sessions, what if the user simply has no name.

                    oParticipants.oNew.Add(oPart)
                End If

                ' Existing users are always "ok"
                If oMatch IsNot Nothing Then
                    ' Claimed members are removed from all lookups, so later participants with the
                    ' same data see the key as ambiguous instead of matched.
                    oIDLookup.Remove(oMatch)
                    oUserIDLookup.Remove(oMatch)
                    oNameLookup.Remove(oMatch)
                    oDeviceLookup.Remove(oMatch)
                End If
            End If
        Next

        Return oParticipants
    End Function

    ''' <summary>
    ''' Adds a session to the course. The session is tied to the master roster, headers and group
    ''' choices are merged into master and mirrored to the removed list, and participants are
    ''' matched and merged as in PreviewImportSession, with unknown people added as members with
    ''' entries in every session. Metadata is then built, registered, added to both session lists
    ''' and saved; when the roster changed, every session is rebuilt. The course file and course
    ''' list are saved at the end.
    ''' </summary>
    Public Function ImportSession(ByVal oSession As TTSession) As TTSessionInfo
        Dim i As Integer
        Dim iCount As Integer = 0
        Dim oHeader As TTParticipantHeader
        Dim oNewHeader As TTParticipantHeader
        Dim oMatch As TTParticipant
        Dim oMeta As TTSessionMetaData
        Dim oEntry As TTGradeEntry

        ' The flag starts False so only changes made by this import decide whether other sessions
        ' get rebuilt.
        bUpdateCourseSessions = False

        ' A session whose participant list carries another GUID is first put through
        ' ApplyParticipantList with the master roster.
        If oSession.ParticipantList.GUID <> MasterList.GUID Then
            oSession.ApplyParticipantList(MasterList, Nothing, False)
        End If

        ' Headers missing from master are added with their choices and raise the flag.
        For Each oHeader In oSession.ParticipantList.Headers
            If oMasterList.HeaderExists(oHeader.Name) = False Then
                bUpdateCourseSessions = True
                If oHeader.Team OrElse oHeader.Group Then
                    oNewHeader = oMasterList.AddGroupHeader(oHeader.Name, oHeader.Team)
                    For i = 0 To oHeader.ChoiceCount - 1
                        oNewHeader.AddChoice(oHeader.Choice(i))
                    Next
                Else
                    oMasterList.AddHeader(oHeader.Name)
                End If
            Else
                ' For existing group or team headers the session's choices are added again; a
                ' higher ChoiceCount afterwards means real new choices. Example: 3 choices before,
                ' 4 after raises the flag.
                If oHeader.Team OrElse oHeader.Group Then
                    oNewHeader = oMasterList.Header(oHeader.Name)
                    iCount = oNewHeader.ChoiceCount
                    For i = 0 To oHeader.ChoiceCount - 1
                        oNewHeader.AddChoice(oHeader.Choice(i))
                    Next
                    If iCount < oNewHeader.ChoiceCount Then bUpdateCourseSessions = True
                End If
            End If
        Next
        ' The removed list's headers are replaced by copies of master's so both lists keep the
        ' same columns.
        oRemovedList.ClearHeaders()
        For Each oHeader In oMasterList.Headers
            oRemovedList.CopyHeader(oHeader)
        Next

        ' Match via Userid (don't need to test is previously matched)
        ' Match via ID
        ' Match via userinfo && device
        ' Match via userinfo
        ' Match via name (all 3)

        ' Match via Device

        Dim oIDLookup As New CustomLookup(Me, "userid", "lastname", "firstname")
        ' The lookups are built after the header merge, so keys read columns that now exist on
        ' master.
        Dim oUserIDLookup As New CustomLookup(Me, "userid")
        Dim oNameLookup As New CustomLookup(Me, "lastname", "firstname")
        Dim oDeviceLookup As New CustomLookup(Me)

        ' ID pass: a known ID merges session data into the member; an unknown ID becomes a new
        ' master member keeping that ID.
        For Each oPart As TTParticipant In oSession.Participants
            If oPart.ID <> "" Then
                oMatch = oMasterList.FindParticipantByID(oPart.ID)

                If oMatch Is Nothing Then
                    oMatch = oRemovedList.FindParticipantByID(oPart.ID)
                End If

                ' The merge also copies the member's ID onto the session participant and registers
                ' its devices.
                If oMatch IsNot Nothing Then
                    MergeParticipantData(oPart, oMatch)

                    oIDLookup.Remove(oMatch)
                    oUserIDLookup.Remove(oMatch)
                    oNameLookup.Remove(oMatch)
                    oDeviceLookup.Remove(oMatch)
                Else
                    ' The new member gets a blank grade entry in every existing session so course
                    ' totals include them from now on.
                    oMatch = oMasterList.AddParticipant()
                    oPart.CopyInfoTo(oMatch, True)
                    bUpdateCourseSessions = True

                    For Each oMeta In oSessions
                        If oMeta.GradeEntry(oPart.ID) Is Nothing Then
                            oEntry = oMeta.AddGradeEntry(New TTGradeEntry(oMeta))
                            oEntry.ParticipantID = oPart.ID
                        End If
                    Next
                End If
            End If
        Next

        ' ID-less pass, same key order and ambiguity stop as PreviewImportSession, but matches are
        ' applied through SoloMatchMade.
        For Each oPart As TTParticipant In oSession.Participants
            oMatch = Nothing
            If oPart.ID = "" Then
                ' Empty IsMulti branches end the chain for that participant without trying weaker
                ' keys.
                If oIDLookup.IsMulti(oPart) Then
                ElseIf oIDLookup.FindMatch(oPart) IsNot Nothing Then
                    ' SoloMatchMade returns Nothing when that member is already on the session
                    ' list, in which case no lookup is trimmed.
                    oMatch = SoloMatchMade(oPart, oIDLookup.FindMatch(oPart))
                ElseIf oUserIDLookup.IsMulti(oPart) Then
                ElseIf oUserIDLookup.FindMatch(oPart) IsNot Nothing Then
                    oMatch = SoloMatchMade(oPart, oUserIDLookup.FindMatch(oPart))
                ElseIf oNameLookup.IsMulti(oPart) Then
                ElseIf oNameLookup.FindMatch(oPart) IsNot Nothing Then
                    oMatch = SoloMatchMade(oPart, oNameLookup.FindMatch(oPart))
                ElseIf oDeviceLookup.FindMatch(oPart) IsNot Nothing Then
                    oMatch = SoloMatchMade(oPart, oDeviceLookup.FindMatch(oPart))
                ElseIf oPart.AssignedDeviceID <> "" AndAlso oPart.HasInfo = True Then

                    ' Unmatched participants become members only with an assigned device and
                    ' HasInfo; the new ID comes from Guid.ToString and is copied back onto the
                    ' session participant.
                    oMatch = oMasterList.AddParticipant()
                    oPart.CopyInfoTo(oMatch, True)
                    oMatch.ID = Guid.NewGuid.ToString
                    oPart.ID = oMatch.ID

                    bUpdateCourseSessions = True

                    ' Entries are added without a check because a freshly made ID cannot have
                    ' entries yet.
                    For Each oMeta In oSessions
                        oEntry = oMeta.AddGradeEntry(New TTGradeEntry(oMeta))
                        oEntry.ParticipantID = oPart.ID
                    Next
                End If
            End If

            If oMatch IsNot Nothing Then
                oIDLookup.Remove(oMatch)
                oUserIDLookup.Remove(oMatch)
                oNameLookup.Remove(oMatch)
                oDeviceLookup.Remove(oMatch)
            End If
        Next

        ' Metadata is built only after every ID is final, so each grade entry points at the
        ' settled member.
        oMeta = BuildNewMetadata(oSession)
        oSession.MetaData = oMeta

        If oSession.Name Is Nothing OrElse oSession.Name = "" Then oSession.Name = oSession.PlainFileName

        oMeta.Name = oSession.Name

        ' AddFile registers the session path; the repository's ID is written back into both
        ' metadata and session so all three agree.
        Dim rfFile As TTRepositoryFile = AddFile(oSession.FileName, oMeta.RepositoryGUID)
        oMeta.RepositoryGUID = rfFile.RepositoryID
        oSession.RepositoryID = rfFile.RepositoryID

        ' Creates placeholders for the new session's participant-less entries and drops entries
        ' whose participant is in neither list.
        UpdateUnassignedList(oMeta)

        Dim oInfo As New TTSessionInfo(MyClass.Info)
        oInfo.Update(oMeta, False)

        ' Info and metadata are appended together, keeping the two session lists index-aligned for
        ' MoveSession and Refresh.
        MyClass.Info.oSessions.Add(oInfo)

        ' Only after this append do other course methods that walk the session list see the new
        ' session.
        oSessions.Add(oMeta)

        ' Add this course ID and session ID to the session file, since we want to know what course this session belonged to at the time...
        SaveSessionFile(oSession, oMeta, oSession.FileName, False)

        If bUpdateCourseSessions Then
            ' If a new participant has been found

            Dim oSesh2 As TTSession
            ' The rebuild covers every session, including the one just imported, through
            ' GetSessionObject and PutSessionObject.
            For Each oMeta In oSessions
                If Info.Session(oMeta.RepositoryGUID) IsNot Nothing Then
                    oSesh2 = MyClass.Info.Session(oMeta.RepositoryGUID).GetSessionObject()
                    If oSesh2 IsNot Nothing Then
                        UpdateSessionFromMetadata(oMeta, oSesh2)
                        MyClass.Info.Session(oMeta.RepositoryGUID).PutSessionObject(oSesh2)
                    End If
                End If
            Next
        End If

        ' Course is dirty since we just added a new file/session, this doesn't effect the file date modified.
        DateModified = Now
        ' Both the course and the repository file record the change time.
        rfFile._DateModified = Now

        ' The course file is written before the course list that refers to the new session.
        SaveFile()
        ' The course list is saved after the course file, so it refers to a course file that
        ' already holds the new session.
        SaveCourses()
        ' The active set is rebuilt last, after both files are written.
        Call Repository.CreateActiveSet()

        Return oInfo
    End Function

    ''' <summary>
    ''' Re-reads a session the course already holds. Matching and member creation follow
    ''' ImportSession without the header merge, then the session's metadata is rebuilt and put in
    ''' place of the old entry. Other sessions are rewritten when the roster changed, and the
    ''' session's own file is saved, but the course file is not written here.
    ''' </summary>
    Friend Function UpdateSession(ByVal oSession As TTSession) As TTSessionInfo

        Dim oNameLookup As New CustomLookup(Me, "userid", "lastname", "firstname")
        ' An empty second header is skipped when keys are built, so this lookup keys on userid
        ' alone.
        Dim oUserIDLookup As New CustomLookup(Me, "userid", "")
        Dim oLastFirstLookup As New CustomLookup(Me, "lastname", "firstname")
        Dim oDeviceLookup As New CustomLookup(Me)
        Dim oMatch As TTParticipant
        Dim oNewPart As TTParticipant
        Dim oMeta As TTSessionMetaData
        Dim oEntry As TTGradeEntry

        ' Reset so only this update's changes decide whether other sessions are rewritten.
        bUpdateCourseSessions = False

        Dim i As Integer

        ' Match via Userid (don't need to test is previously matched)
        ' Match via ID
        ' Match via userinfo && device
        ' Match via userinfo
        ' Match via name (all 3)

        ' Match via Device
        For Each oPart As TTParticipant In oSession.Participants
            ' ID pass, identical to ImportSession's: known IDs are merged, unknown IDs become
            ' members with entries in every session.
            If oPart.ID <> "" Then
                oMatch = oMasterList.FindParticipantByID(oPart.ID)

                If oMatch Is Nothing Then
                    oMatch = oRemovedList.FindParticipantByID(oPart.ID)
                End If

                If oMatch IsNot Nothing Then
                    ' Participant matched,
                    ' Get rid of unnecessary information
                    ' Do not allow for the course to get rid of grades
                    MergeParticipantData(oPart, oMatch)

                    oNameLookup.Remove(oMatch)
                    oUserIDLookup.Remove(oMatch)
                    oLastFirstLookup.Remove(oMatch)
                    oDeviceLookup.Remove(oMatch)
                Else
                    ' The new member keeps the session's ID, so later reads of this session match
                    ' it directly.
                    oMatch = oMasterList.AddParticipant()
                    oPart.CopyInfoTo(oMatch, True)
                    bUpdateCourseSessions = True

                    For Each oMeta In oSessions
                        If oMeta.GradeEntry(oPart.ID) Is Nothing Then
                            oEntry = oMeta.AddGradeEntry(New TTGradeEntry(oMeta))
                            oEntry.ParticipantID = oPart.ID
                        End If
                    Next

                End If
            End If

        Next
        ' Fuzzy pass for ID-less participants; an ambiguous key ends the chain for that
        ' participant.
        For Each oPart As TTParticipant In oSession.Participants
            oNewPart = Nothing

            If oPart.ID = "" Then
                ' Try to slowly revert back to fuzzy searches
                ' These are the MOST likely to succeed
                If oNameLookup.IsMulti(oPart) Then
                ElseIf oNameLookup.FindMatch(oPart) IsNot Nothing Then
                    ' The strongest key, userid plus both names, is tried first.
                    oNewPart = SoloMatchMade(oPart, oNameLookup.FindMatch(oPart))

                ElseIf oUserIDLookup.IsMulti(oPart) Then
                ElseIf oUserIDLookup.FindMatch(oPart) IsNot Nothing Then
                    oNewPart = SoloMatchMade(oPart, oUserIDLookup.FindMatch(oPart))

                ElseIf oLastFirstLookup.IsMulti(oPart) Then
                ElseIf oLastFirstLookup.FindMatch(oPart) IsNot Nothing Then
                    oNewPart = SoloMatchMade(oPart, oLastFirstLookup.FindMatch(oPart))

                ElseIf oDeviceLookup.FindMatch(oPart) IsNot Nothing Then
                    ' The device lookup covers master members only, so removed members are never
                    ' matched by device.
                    oNewPart = SoloMatchMade(oPart, oDeviceLookup.FindMatch(oPart))

                ElseIf oPart.AssignedDeviceID <> "" AndAlso oPart.HasInfo = True Then
                    ' Participant has no ID, but has a deviceid, and they are up to something important...

                    oNewPart = oMasterList.AddParticipant()
                    ' New members need a device and HasInfo; a fresh ID from Guid.ToString is
                    ' copied to both records.
                    oPart.CopyInfoTo(oNewPart, True)
                    oNewPart.ID = Guid.NewGuid.ToString
                    oPart.ID = oNewPart.ID

                    bUpdateCourseSessions = True

                    For Each oMeta In oSessions
                        oEntry = oMeta.AddGradeEntry(New TTGradeEntry(oMeta))
                        oEntry.ParticipantID = oPart.ID
                    Next
                End If
            End If

            If oNewPart IsNot Nothing Then
                oNameLookup.Remove(oNewPart)
                oUserIDLookup.Remove(oNewPart)
                oLastFirstLookup.Remove(oNewPart)
                oDeviceLookup.Remove(oNewPart)
            End If
        Next

        ' Metadata is rebuilt from the session and replaces the old entry in place, keeping its
        ' position in the session list.
        Dim oMetadata As TTSessionMetaData = BuildNewMetadata(oSession)
        For i = 0 To oSessions.Count - 1
            ' When no entry has this repository ID, the new metadata is attached to the session
            ' but not added to the course's list.
            If oSessions(i).RepositoryGUID = oSession.RepositoryID Then
                ' Silent replacement, meaning some data WILL BE lost
                ' Like grade entries, etc.
                oSessions(i) = oMetadata
                UpdateUnassignedList(oMetadata)
                Exit For
            End If
        Next
        ' The session keeps a reference to the same metadata object stored in the course.
        oSession.MetaData = oMetadata

        If oSession.Name Is Nothing OrElse oSession.Name = "" Then oSession.Name = oSession.PlainFileName

        oMetadata.Name = oSession.Name

        ' A repository file is registered only if none exists for this ID.
        Dim rfFile As TTRepositoryFile = FindRepositoryFileByGUID(oMetadata.RepositoryGUID)

        If rfFile Is Nothing Then
            rfFile = AddFile(oSession.FileName, oMetadata.RepositoryGUID)
        End If

        ' Rewrites other sessions only when members or header values changed.
        If bUpdateCourseSessions = True Then
            Dim oSesh2 As TTSession
            For Each oMeta In oSessions
                ' The session being updated is skipped here because its file is saved below with
                ' the new metadata.
                If oMeta.RepositoryGUID <> oMetadata.RepositoryGUID Then
                    If Info.Session(oMeta.RepositoryGUID) IsNot Nothing Then
                        oSesh2 = Info.Session(oMeta.RepositoryGUID).Session
                        If oSesh2 IsNot Nothing Then
                            UpdateSessionFromMetadata(oMeta, oSesh2)
                            SaveSessionFile(oSesh2, oMeta, oSesh2.FileName, False)
                        End If
                    End If
                End If
            Next
        End If

        ' The course info must already hold this session; Update is called without a Nothing
        ' check.
        Dim oInfo As TTSessionInfo = Info.Session(oMetadata.RepositoryGUID)
        oInfo.Update(oMetadata, True)

        ' Add this course ID and session ID to the session file, since we want to know what course this session belonged to at the time...
        SaveSessionFile(oSession, oMetadata, oSession.FileName, False)

        ' Save Session and Course
        DateModified = Now
        rfFile._DateModified = Now

        ' Refreshes the active set after the session file is written.
        Call Repository.CreateActiveSet()
        Return oInfo


    End Function

    ''' <summary>
    ''' Ties a session participant to a course member: registers devices, copies the member's ID
    ''' onto the session participant and fills header values. Throws when the member is in neither
    ''' master nor removed list.
    ''' </summary>
    Private Sub MergeParticipantData(ByVal oSessionPart As TTParticipant, ByVal oMatch As TTParticipant)
        Dim i As Integer

        ' Master members take only devices no master member holds yet, so a device is never shared
        ' within master; removed members take every device. A True return from Register marks a
        ' change.
        If oMatch.Parent Is MasterList Then
            ' Register any new devices
            For i = 0 To oSessionPart.DeviceCount - 1
                If oMasterList.Participants(oSessionPart.Device(i)) Is Nothing Then
                    If oMatch.Register(oSessionPart.Device(i)) Then
                        bUpdateCourseSessions = True
                    End If
                End If
            Next
        ElseIf oMatch.Parent Is RemovedList Then
            For i = 0 To oSessionPart.DeviceCount - 1
                If oMatch.Register(oSessionPart.Device(i)) Then
                    bUpdateCourseSessions = True
                End If
            Next
        Else
            ' A member outside both lists means the caller passed a participant from another
            ' roster.
            Throw New Exception("Matched Participant does not exist in Master or Removed list")
        End If

        ' From here on the session participant carries the course member's ID.
        oSessionPart.ID = oMatch.ID

        ' Headers are walked on the session list and read by index on the participant, so the
        ' participant's values must follow its parent's header order.
        For i = 0 To oSessionPart.Parent.HeaderCount - 1
            ' The standard deviceid column is skipped because devices were registered above.
            If oSessionPart.Parent.Headers(i).Standard = True AndAlso oSessionPart.Parent.Headers(i).Name = "deviceid" Then
                Continue For
            End If

            ' A non-blank team or group value overwrites the member's, even if equal; other
            ' columns only fill blanks. Example: member lastname "Lee" stays when the session says
            ' "Li", but team "Blue" becomes "Red".
            If (oSessionPart.Parent.Headers(i).Team OrElse oSessionPart.Parent.Headers(i).Group) AndAlso oSessionPart.Header(oSessionPart.Parent.Headers(i).Name) <> "" Then
                ' Team Assignment trumps the "recently blanked out team selection"
                oMatch.Header(oSessionPart.Parent.Headers(i).Name) = oSessionPart.Header(i)
                bUpdateCourseSessions = True
            ElseIf oMatch.Header(oSessionPart.Parent.Headers(i).Name) = "" Then
                ' Filling a blank column raises the flag even when the session value is also
                ' blank.
                oMatch.Header(oSessionPart.Parent.Headers(i).Name) = oSessionPart.Header(i)
                bUpdateCourseSessions = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Applies a fuzzy match unless the session list already has someone with that member's ID,
    ''' returning Nothing in that case so the caller keeps the member in its lookups.
    ''' </summary>
    Private Function SoloMatchMade(ByVal oSessionPart As TTParticipant, ByVal oMatch As TTParticipant) As TTParticipant
        ' If the part is already on the session list (because it came from somewhere else matched with this person) return nothing
        If oSessionPart.Parent.FindParticipantByID(oMatch.ID) IsNot Nothing Then Return Nothing

        ' Copy participant info (all non-blank info applied to the match)
        MergeParticipantData(oSessionPart, oMatch)

        ' The member is returned so the caller can remove it from every lookup.
        oSessionPart.ID = oMatch.ID
        Return oMatch
    End Function

    ''' <summary>
    ''' Builds fresh metadata for a session. Session-level fields come from the session's old
    ''' metadata when present, else from the session with course attendance defaults. Each master
    ''' member gets an entry with carried-over overrides and scores loaded from the session, then
    ''' removed members in the session and ID-less participants get entries.
    ''' </summary>
    Private Function BuildNewMetadata(ByVal oSession As TTSession) As TTSessionMetaData
        Dim oEntry As TTGradeEntry
        Dim oPart As TTParticipant
        Dim oOriginal As TTGradeEntry
        Dim oNew As New TTSessionMetaData
        Dim list As SortedList(Of String, String)
        Dim sTag As String, sLookup As String

        ' Old metadata supplies repository ID, question list, dates, exclusion, type, attendance
        ' and tags; retake data is not carried.
        If oSession.MetaData IsNot Nothing Then
            'This is stating: if we imported a wrt and saved it as a session, and then import that session into a course-
            ' then just copy all available information from the existing session (WRT) metadata
            ' If the WRT metadata is empty of the information, then just leave it blank.
            oNew.CourseID = CourseID
            oNew.RepositoryGUID = oSession.MetaData.RepositoryGUID
            oNew.QuestionListGUID = oSession.MetaData.QuestionListGUID
            oNew.DateCreated = oSession.MetaData.DateCreated
            oNew.IsExcluded = oSession.MetaData.IsExcluded
            oNew.Name = oSession.MetaData.Name
            oNew.Description = oSession.MetaData.Description
            oNew.SessionType = oSession.MetaData.SessionType
            oNew.AttendancePoints = oSession.MetaData.AttendancePoints
            oNew.AttendanceThreshold = oSession.MetaData.AttendanceThreshold
            ' Max points are copied only when the old metadata had them overridden.
            If oSession.MetaData.IsOverriden Then oNew.OverrideMaxPoints(oSession.MetaData.PerformancePoints)
            ' Tags 
            For Each sTag In oSession.MetaData.Tags
                oNew.Tags.Add(sTag)
            Next

            ' Retake information is lost, since it relates to the "export WRT" that previously occured
            ' Session Type and retake&repository shouldn't interact, but I'm sure I could put something in to make it do this
            ' for a future development (repository retakes)

            ' Participant specific information is overridden with the most recent scores that are known
            ' Or at least, eventually it should be.
        Else
            oNew.CourseID = CourseID
            oNew.RepositoryGUID = oSession.SessionID
            oNew.DateCreated = oSession.CreationDate
            oNew.IsExcluded = False
            oNew.Name = oSession.Name
            oNew.Description = oSession.Description
            oNew.SessionType = oSession.SessionType
            oNew.AttendancePoints = Me.DefAttendancePoints
            oNew.AttendanceThreshold = Me.DefAttendanceThreshold
            ' Tags
            For Each sTag In oSession.Tags
                oNew.Tags.Add(sTag)
            Next

        End If

        ' Read-only state and the question list source come from the session in both cases.
        oNew.IsReadOnly = oSession.IsReadOnly

        list = oSession.CopyQuestionListSource()

        For Each sLookup In list.Keys
            oNew.QuestionListSource(sLookup) = list(sLookup)
        Next

        For Each oPart In MasterList.Participants
            ' The metadata is new, so this lookup finds an entry only if master lists an ID twice;
            ' otherwise a new entry is built and added below.
            oEntry = oNew.GradeEntry(oPart.ID)
            If oEntry Is Nothing Then
                oEntry = New TTGradeEntry(oNew)
                oEntry.ParticipantID = oPart.ID
            End If

            ' Copy information from the current session if it exists into the metadata
            ' This was already accounted for by the MasterList Build
            If oSession.MetaData IsNot Nothing Then
                ' Only overrides come from the old entry; scores are reloaded from the session
                ' participant.
                oOriginal = oSession.MetaData.GradeEntry(oEntry.ParticipantID)

                If oOriginal IsNot Nothing Then
                    If oOriginal.IsAttendanceOverriden Then oEntry.OverrideAttendancePoints(oOriginal.AttendancePoints)
                    If oOriginal.IsOverriden Then oEntry.SetPointOverride(oOriginal.Score)
                End If
            End If

            oPart = oSession.ParticipantList.FindParticipantByID(oEntry.ParticipantID)

            ' Members absent from the session keep an entry with no loaded scores, so every master
            ' member appears in every session.
            If oPart IsNot Nothing Then oEntry.Load(oPart)

            oNew.AddGradeEntry(oEntry)
        Next

        ' Session participants are scanned again for people the master loop could not cover.
        For Each oPart In oSession.Participants
            If oPart.ID = "" Then
                ' Add new information into the  metadata
                oEntry = oNew.AddGradeEntry(oPart)
                ' ID-less participants get entries built from the participant itself, so their
                ' device scores stay in the metadata.
                oEntry.Load(oPart)
            ElseIf oRemovedList.FindParticipantByID(oPart.ID) IsNot Nothing Then
                ' Removed members who took part keep their scores here even though the master loop
                ' skipped them.
                oEntry = oNew.AddGradeEntry(oPart)
                oEntry.Load(oPart)
            End If
        Next

        ' Points and question count come from the session itself, after all entries are added.
        oNew.PerformancePoints = oSession.PerformancePoints
        oNew.QuestionCount = oSession.QuestionCount

        Return oNew

    End Function

    ' Still assumes that they're the same person
    Public Sub UpdateSessionFromMetadata(ByVal oMetadata As TTSessionMetaData, ByVal oSession As TTSession)
        ' Reshapes a session's participant list to follow metadata: merges master headers, drops
        ' device-less participants, then for each entry with an ID refreshes or adds the person
        ' and loads the entry. Entries without an ID clear the identity on the session participant
        ' holding that device. Does nothing when the session is Nothing.
        Dim i As Integer, oPart As TTParticipant

        If oSession Is Nothing Then Exit Sub

        ' Headers are merged first so member info copied below has columns to land in.
        oSession.ParticipantList.MergeHeaders(oMasterList)

        i = 0
        ' The index advances only when nothing was removed, since Remove shifts the next
        ' participant into slot i.
        While i < oSession.ParticipantList.Count
            oPart = oSession.ParticipantList.Participants(i)
            If oPart.AssignedDeviceID Is Nothing OrElse oPart.AssignedDeviceID = "" Then
                oPart.Remove()
            Else
                i += 1
            End If
        End While

        Dim oEntry As TTGradeEntry, oMatch As TTParticipant
        ' Entries are processed in metadata order; a person with several entries is touched once
        ' per entry.
        For i = 0 To oMetadata.GradeEntryCount - 1
            oEntry = oMetadata.GradeEntry(i)
            ' Entries with an ID look up the member in master first.
            If oEntry.ParticipantID <> "" Then
                oMatch = oMasterList.FindParticipantByID(oEntry.ParticipantID)
                If oMatch Is Nothing Then
                    ' Removed members are brought back into the session only when their entry
                    ' carries an attendance or score override.
                    If oEntry.IsAttendanceOverriden OrElse oEntry.IsOverriden Then
                        oMatch = oRemovedList.FindParticipantByID(oEntry.ParticipantID)
                    End If
                End If

                If oMatch IsNot Nothing Then
                    ' Reuses the session participant with the same ID, or adds one with that ID.
                    oPart = oSession.ParticipantList.FindParticipantByID(oEntry.ParticipantID)
                    If oPart Is Nothing Then
                        oPart = oSession.ParticipantList.AddParticipant()
                        oPart.ID = oEntry.ParticipantID
                    End If
                    ' Master or removed data overwrites the session copy, so course-side edits
                    ' win.
                    oMatch.CopyInfoTo(oPart, False)
                    ' Muliple grade entries for the same person may require this line to be called more than once
                    oPart.AssignDeviceID(oEntry.AssignedDevice)
                    oEntry.Load(oPart)
                End If
            Else
                ' Entries without an ID find the session participant by the entry's device.
                oPart = oSession.ParticipantList.Participants(oEntry.AssignedDevice)
                If oPart IsNot Nothing Then
                    ' An identified person whose assigned device is this one loses the assignment
                    ' but keeps their identity.
                    If oPart.ID <> "" AndAlso oPart.AssignedDeviceID = oEntry.AssignedDevice Then
                        ' In case multiple grade entries are here (multiple devices assigned to an individual)
                        oPart.UnassignDeviceID()
                    Else
                        ' Otherwise the name and userinfo are blanked so the device record carries
                        ' no identity.
                        oPart.Userinfo = ""
                        oPart.FirstName = ""
                        oPart.LastName = ""
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Default attendance settings, three empty lists and the default grade scale; Load may replace
    ''' all of them.
    ''' </summary>
    Public Sub New()
        DefAttendancePoints = 0.0
        DefAttendanceThreshold = 0.5

        oMasterList = New TTParticipantList()
        oRemovedList = New TTParticipantList()
        oUnassigned = New TTParticipantList()
        SetDefaultRanges()

    End Sub

#Region "Load Range"
    ''' <summary>
    ''' One grade band: percentages at or above Minimum map to Text until a higher band applies.
    ''' </summary>
    Public Class Range
        Public Minimum As Double
        Public Text As String
        Public Sub New(ByVal dMin As Double, ByVal sText As String)
            Minimum = dMin
            Text = sText
        End Sub
    End Class
    Public Property Ranges() As List(Of Range)
        Get
            Return oRanges
        End Get
        Set(ByVal value As List(Of Range))
            oRanges = value
        End Set
    End Property
    ''' <summary>
    ''' Bands ordered from highest minimum to lowest, as GetPerformance requires; the 0 band catches
    ''' anything from 0 up to just below 1.
    ''' </summary>
    Public Sub SetDefaultRanges()
        oRanges.Clear()
        oRanges.Add(New Range(90.0, "A"))
        oRanges.Add(New Range(80.0, "B"))
        oRanges.Add(New Range(70.0, "C"))
        oRanges.Add(New Range(60.0, "D"))
        oRanges.Add(New Range(1.0, "F"))
        oRanges.Add(New Range(0.0, "INC"))
    End Sub
    ''' <summary>
    ''' Returns the label of the first band whose minimum is at or below the percentage. Example
    ''' with the defaults: 85 is below 90, then not below 80, so "B"; 0.5 gives "INC".
    ''' </summary>
    Public Function GetPerformance(ByVal dPercent As Double) As String
        Dim i As Integer = 0
        ' Needs at least one band, since oRanges(0) is read before any count check.
        While dPercent < oRanges(i).Minimum
            i += 1
            ' Values below every minimum, such as -5, run off the end and get the last band's
            ' label.
            If i >= oRanges.Count Then Return oRanges(oRanges.Count - 1).Text
        End While
        Return oRanges(i).Text
    End Function
#End Region

    ''' <summary>
    ''' Changing the name also renames the course info and master list and rebuilds the active set;
    ''' setting the same name does nothing.
    ''' </summary>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            ' No longer uses the set contents for a dirty flag
            If _Name <> value Then
                ' _CourseInfo must be set, since it is written without a check.
                _Name = value

                _CourseInfo._Name = _Name
                oMasterList.Name = _Name
                CreateActiveSet()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Description and the date setters write through to the course info on every set, without a
    ''' change check.
    ''' </summary>
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
            _CourseInfo._Description = _Description
        End Set
    End Property
    Public Property DateCreated() As Date
        Get
            Return _DateCreated
        End Get
        Set(ByVal value As DateTime)
            _DateCreated = value
            _CourseInfo._DateCreated = _DateCreated
        End Set
    End Property
    Public Property DateModified() As Date
        Get
            Return _DateModified
        End Get
        Set(ByVal value As DateTime)
            _DateModified = value
            _CourseInfo._DateModified = _DateModified
        End Set
    End Property

    Public ReadOnly Property CourseID() As Guid
        Get
            Return _CourseID
        End Get
    End Property
    Public ReadOnly Property Info() As TTCourseInfo
        Get
            Return _CourseInfo
        End Get
    End Property
    ''' <summary>
    ''' Copies every cached field, plus the master participant count, into the course info and then
    ''' marks the course dirty.
    ''' </summary>
    Public Sub UpdateInfo()
        ' This has to happen on it's own, MergeData does not take that into account
        _CourseInfo._Name = _Name
        _CourseInfo._CourseID = _CourseID
        _CourseInfo._Description = _Description
        _CourseInfo._DateCreated = _DateCreated
        _CourseInfo._DateModified = _DateModified
        ' Only master members are counted; removed members are not.
        _CourseInfo._ParticipantCount = oMasterList.Count
        MakeDirty()
    End Sub

    Public ReadOnly Property LMSDescription() As String
        Get
            Return _LMSDescription
        End Get
    End Property
    Public ReadOnly Property LMSSource() As String
        Get
            Return _LMSSource
        End Get
    End Property
    ''' <summary>
    ''' The LMS source is stored on the course and mirrored to the master list;
    ''' UpdateParticipantList copies it onto a replacement roster.
    ''' </summary>
    Public Sub UpdateLMSInfo(ByVal Description As String, ByVal Source As String)
        _LMSDescription = Description
        _LMSSource = Source
        oMasterList.LMSSource = Source
    End Sub
    Public Sub ClearLMSInfo()
        _LMSDescription = ""
        _LMSSource = ""
        oMasterList.LMSSource = ""
    End Sub


    ''' <summary>
    ''' Max performance points, overridden or summed from included sessions, plus max attendance
    ''' points. Example: override 80 with two included sessions worth 5 attendance points each gives
    ''' 90.
    ''' </summary>
    Public ReadOnly Property TotalPoints() As Double
        Get
            ' The override replaces only the performance part; attendance points are still added.
            If bOverriden = True Then Return _OverridenMaxPoints + MaxAttendancePoints
            Return CalculatedMaxPerformancePoints + MaxAttendancePoints
        End Get
    End Property
    ''' <summary>
    ''' Sums each master member's entry Total over all included sessions, then divides by member
    ''' count. Example: two members with totals 30 and 50 give 40.
    ''' </summary>
    Public ReadOnly Property AveragePoints() As Double
        Get
            Dim dTotal As Double = 0
            Dim oEntry As TTGradeEntry
            Dim oPart As TTParticipant, oMeta As TTSessionMetaData

            ' An empty master list returns 0 before the division.
            If MasterList.Count = 0 Then Return 0.0

            For Each oPart In MasterList.Participants
                For Each oMeta In oSessions
                    If oMeta.IsExcluded = False Then
                        oEntry = oMeta.GradeEntry(oPart.ID)
                        If Not IsNothing(oEntry) Then
                            dTotal += oEntry.Total
                        End If
                    End If
                Next
            Next

            ' Members without an entry in a session add nothing, which lowers the average; removed
            ' members are not counted at all.
            Return dTotal / MasterList.Count()
        End Get
    End Property
    ''' <summary>
    ''' Average points as a percentage of total points. Example: 150 of 200 gives 75.
    ''' </summary>
    Public ReadOnly Property AverageScore() As Double
        Get
            Dim dTotal As Double
            dTotal = TotalPoints()
            If dTotal = 0 Then Return 0.0
            Return (AveragePoints / dTotal) * 100
        End Get

    End Property
    ''' <summary>
    ''' Reading this property also refreshes the cached _CalculatedMaxPoints that Save writes out.
    ''' </summary>
    Public ReadOnly Property CalculatedMaxPerformancePoints() As Double
        Get
            ' Manual sessions count here; only excluded sessions are left out.
            _CalculatedMaxPoints = 0
            Dim oMeta As TTSessionMetaData
            For Each oMeta In oSessions
                If oMeta.IsExcluded = False Then _CalculatedMaxPoints += oMeta.Points
            Next
            Return _CalculatedMaxPoints
        End Get
    End Property
    ''' <summary>
    ''' Attendance maxima come from each included session's own setting, not from the course
    ''' default.
    ''' </summary>
    Public ReadOnly Property MaxAttendancePoints() As Double
        Get
            Dim oMeta As TTSessionMetaData
            Dim dRet As Double = 0
            For Each oMeta In oSessions
                If oMeta.IsExcluded = False Then dRet += oMeta.AttendancePoints
            Next
            Return dRet
        End Get
    End Property

    ''' <summary>
    ''' The value is stored only; nothing else in the course reacts to a change.
    ''' </summary>
    Public Property Benchmark() As Double
        Get
            Return _Benchmark
        End Get
        Set(ByVal value As Double)
            If _Benchmark <> value Then
                _Benchmark = value
            End If
        End Set
    End Property
    Public Sub UnsetPointOverride()
        bOverriden = False
    End Sub
    ''' <summary>
    ''' Sets the override used by TotalPoints and saved with the scoring data.
    ''' </summary>
    Public Sub SetPointOverride(ByVal dPoints As Double)
        bOverriden = True
        _OverridenMaxPoints = dPoints
    End Sub

    ' How best to deal with changing a device between students
    ' How best to deal with reusing devices between students
    Public Function AssignDevice(ByVal oPart As TTParticipant, ByVal sDevice As String) As Boolean
        ' Gives a device to a member of master or removed list and hands that device's unassigned
        ' grade entries to them. Returns False for a blank device, a participant outside both
        ' lists, a device already held, or a member already holding ten devices.
        If oPart Is Nothing OrElse sDevice = Nothing OrElse Trim(sDevice) = "" Then Return False
        If oPart.Parent IsNot oMasterList AndAlso oPart.Parent IsNot oRemovedList Then Return False
        ' The held-device test compares against the zero-trimmed device, while Register below gets
        ' the device as passed.
        If oPart.Devices.Contains(LTrimZeros(sDevice)) = True Then Return False
        ' DeviceCount above 9 refuses, so ten devices is the limit.
        If oPart.DeviceCount > 9 Then Return False
        ' Registration happens before the grade-entry pass, so the device is held even if no
        ' entries move.
        oPart.Register(sDevice)

        Dim bFound As Boolean = False
        ' Update every gradeentry on every session that has this deviceid (currently assigned)
        Dim oGrade As TTGradeEntry
        Dim oPartGrade As TTGradeEntry
        Dim oList As List(Of TTGradeEntry)
        Dim oUnassignedPart As TTParticipant
        ' Without a placeholder there is nothing to hand over, and the call still returns True.
        oUnassignedPart = oUnassigned.Participants(sDevice)
        If oUnassignedPart IsNot Nothing Then
            oList = GradeEntriesByUnassignedDevice(oUnassignedPart.AssignedDeviceID)
            For Each oGrade In oList
                ' Per session: with no member entry, the unassigned entry takes the member's ID;
                ' with a device-less member entry, that entry is removed and the unassigned one
                ' takes its ID, device and overrides; with a device-bound member entry, nothing
                ' moves.
                oPartGrade = oGrade.Parent.GradeEntry(oPart.ID)
                If oPartGrade IsNot Nothing Then
                    If oPartGrade IsNot oGrade Then
                        ' The member's device-less entry is discarded in favour of the device's
                        ' entry, so its scores are replaced and only overrides are kept.
                        If oPartGrade.AssignedDevice = "" Then
                            oGrade.Parent.RemoveGradeEntry(oPartGrade)
                            oGrade.AssignedDevice = sDevice
                            oGrade.ParticipantID = oPart.ID
                            If oPartGrade.IsAttendanceOverriden Then
                                oGrade.OverrideAttendancePoints(oPartGrade.AttendancePoints)
                            End If
                            If oPartGrade.IsOverriden Then
                                oGrade.SetPointOverride(oPartGrade.Score)
                            End If
                        Else
                            ' This participant is assigned to something else
                            bFound = True
                        End If
                    Else
                        ' Probably means multiple devices fit to 1 gradeentry in the same course on different sessions got assigned to the same person.
                        ' It's possible, but not very likely
                    End If
                Else
                    ' The unassigned entry simply becomes the member's entry for that session.
                    oGrade.ParticipantID = oPart.ID
                End If
            Next

            ' The placeholder is removed only when no session was blocked by a device-bound member
            ' entry.
            If bFound = False Then oUnassignedPart.Remove()
        End If
        ' True means the device was registered, whether or not any grade entries moved.
        Return True
    End Function
    ''' <summary>
    ''' Removes a device from a member of master or removed list; grade entries and placeholders are
    ''' not changed.
    ''' </summary>
    Public Function UnassignDevice(ByVal oPart As TTParticipant, ByVal sDevice As String) As Boolean

        ' Blank devices and participants outside both lists are refused.
        If oPart Is Nothing OrElse sDevice = Nothing OrElse Trim(sDevice) = "" Then Return False
        If oPart.Parent IsNot oMasterList AndAlso oPart.Parent IsNot oRemovedList Then Return False
        ' The device must already be held, compared after zero trimming.
        If oPart.Devices.Contains(LTrimZeros(sDevice)) = False Then Return False
        sDevice = LTrimZeros(sDevice)

        ' The trimmed form is unregistered, matching how the holding check compares it.
        oPart.Unregister(sDevice)
        Return True
    End Function

    Public ReadOnly Property MasterList() As TTParticipantList
        Get
            Return oMasterList
        End Get
    End Property

    Public ReadOnly Property RemovedList() As TTParticipantList
        Get
            Return oRemovedList
        End Get
    End Property

    ''' <summary>
    ''' Device-only placeholders, rebuilt from grade entries on Load and never written by Save.
    ''' </summary>
    Public ReadOnly Property Unassigned() As TTParticipantList
        Get
            Return oUnassigned
        End Get
    End Property

    Public ReadOnly Property SessionCount() As Integer
        Get
            Return oSessions.Count
        End Get
    End Property

    ''' <summary>
    ''' Counts sessions marked excluded, whether manual or not.
    ''' </summary>
    Public ReadOnly Property ExcludedSessionCount() As Integer
        Get
            Dim oMeta As TTSessionMetaData
            Dim iRet As Integer = 0
            For Each oMeta In oSessions
                If oMeta.IsExcluded Then iRet += 1
            Next
            Return iRet
        End Get
    End Property

    ''' <summary>
    ''' Counts manual sessions, whether excluded or not.
    ''' </summary>
    Public ReadOnly Property ManualSessionCount() As Integer
        Get
            Dim oMeta As TTSessionMetaData
            Dim iRet As Integer = 0
            For Each oMeta In oSessions
                If oMeta.IsManual Then iRet += 1
            Next
            Return iRet
        End Get
    End Property

    ''' <summary>
    ''' Sessions that are neither excluded nor manual; manual sessions still count toward max points
    ''' elsewhere.
    ''' </summary>
    Public ReadOnly Property IncludedSessionCount() As Integer
        Get
            Dim oMeta As TTSessionMetaData
            Dim iRet As Integer = 0
            For Each oMeta In oSessions
                If oMeta.IsExcluded = False AndAlso oMeta.IsManual = False Then iRet += 1
            Next
            Return iRet
        End Get
    End Property


    Public ReadOnly Property Sessions() As IEnumerable(Of TTSessionMetaData)
        Get
            Return oSessions
        End Get
    End Property

    ''' <summary>
    ''' Linear search by repository ID; the first match wins and Nothing means not found.
    ''' </summary>
    Public Function FindSession(ByVal ID As Guid) As TTSessionMetaData
        Dim i As Integer

        For i = 0 To oSessions.Count - 1
            If oSessions(i).RepositoryGUID = ID Then
                Return oSessions(i)
            End If
        Next

        Return Nothing
    End Function

    Public Function SessionIndex(ByVal oSession As TTSessionMetaData) As Integer
        Return oSessions.IndexOf(oSession)
    End Function

    ''' <summary>
    ''' Out-of-range indexes return Nothing instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property Session(ByVal Index As Integer) As TTSessionMetaData
        Get
            If Index < 0 OrElse Index >= oSessions.Count Then Return Nothing
            Return oSessions(Index)
        End Get
    End Property

#Region "Move"
    ''' <summary>
    ''' Moves a Session to a defined position within the Course's ordered list of Sessions.
    ''' </summary>
    ''' <param name="iOldPosition">The current position of the Session.</param>
    ''' <param name="iNewPosition">The new position of the Session.</param>
    ''' <remarks></remarks>
    Public Sub MoveSession(ByVal iOldPosition As Integer, ByVal iNewPosition As Integer)
        ' Either index outside the list exits without changes.
        If iOldPosition < 0 OrElse iOldPosition >= oSessions.Count Then Exit Sub
        If iNewPosition < 0 OrElse iNewPosition >= oSessions.Count Then Exit Sub
        Try
            Dim oMet As TTSessionMetaData = oSessions(iOldPosition)
            oSessions.RemoveAt(iOldPosition)
            Dim oSession As TTSessionInfo = _CourseInfo.oSessions(iOldPosition)
            _CourseInfo.oSessions.RemoveAt(iOldPosition)
            ' When moving forward the target drops by one after the removal; with five sessions,
            ' moving 1 to 3 removes index 1 and inserts at index 2, in both lists.
            If iNewPosition > iOldPosition Then iNewPosition -= 1
            oSessions.Insert(iNewPosition, oMet)
            _CourseInfo.oSessions.Insert(iNewPosition, oSession)
        Catch ex As Exception
        End Try


    End Sub
#End Region

    ''' <summary>
    ''' Same result as PreviewImportSession; nothing in the course changes.
    ''' </summary>
    Public Function CompareParticipantLists(ByVal oSession As TTSession) As ParticipantListCompareResults
        Return PreviewImportSession(oSession)
    End Function

    ''' <summary>
    ''' Adds a manual session: metadata updated from this course, appended with a matching info
    ''' entry, and its points added to the cached maximum if included.
    ''' </summary>
    Friend Function AddManual(ByVal Name As String) As TTSessionInfo
        Dim oInfo As TTSessionInfo

        Dim oManual As New TTManualMetadata
        oManual.Name = Name
        ' Update receives the course so the manual metadata can read its roster.
        oManual.Update(Me)

        oSessions.Add(oManual)

        oInfo = New TTSessionInfo(_CourseInfo)
        oInfo.Name = Name
        oInfo.InitialPopulation(oManual)

        _CourseInfo.oSessions.Add(oInfo)

        ' The cache is bumped in place instead of recomputed.
        If oManual.IsExcluded = False Then _CalculatedMaxPoints += oManual.Points

        CreateActiveSet()

        Return oInfo
    End Function

    ''' <summary>
    ''' Imports a session unless the repository already lists its path with an assigned ID, in which
    ''' case a message is shown and Nothing returned.
    ''' </summary>
    Friend Function AddSession(ByVal oSession As TTSession) As TTSessionInfo
        If oSession Is Nothing Then Return Nothing

        ' Lookup is by file path, so the same session under another path is not caught here.
        Dim rfFile As TTRepositoryFile = Repository.FindRepositoryFileByPath(oSession.FileName)

        If rfFile IsNot Nothing Then
            If rfFile.RepositoryID <> Guid.Empty Then
                DradaVan.ShowForm("File already exists in Repository.", MsgBoxStyle.OkOnly, "File Exists", Nothing, "OK")


                Return Nothing
            End If
        End If

        ' ImportSession does the matching, metadata and saving; the cached max points are bumped
        ' after.
        Dim oInfo As TTSessionInfo = ImportSession(oSession)
        If oSession.MetaData.IsExcluded = False Then _CalculatedMaxPoints += oSession.MetaData.Points

        CreateActiveSet()

        Return oInfo
    End Function

    ''' <summary>
    ''' Drops session metadata; for non-manual sessions also prunes placeholders whose device no
    ''' longer has an unassigned entry in any remaining session, then saves the course.
    ''' </summary>
    Friend Sub RemoveSession(ByVal oSession As TTSessionMetaData)
        If oSession Is Nothing Then Exit Sub
        ' Manual sessions have no device entries, so no placeholder pruning is needed.
        If oSession.IsManual = True Then
            oSessions.Remove(oSession)
        Else
            'things are getting complicated
            'but only if it's the only session the user has unassigned device records for.
            ' Seems to be a very specific situation... Not happy with the need for it. It seems messy and problematic
            oSessions.Remove(oSession)
            ' The index advances only when nothing was removed, since Remove shifts the next
            ' placeholder into slot i.
            Dim i As Integer = 0
            Dim oPart As TTParticipant
            While i < oUnassigned.Count
                Dim oList As List(Of TTGradeEntry)
                oPart = oUnassigned.Participants(i)
                oList = GradeEntriesByUnassignedDevice(oPart.AssignedDeviceID)
                ' Runs after the session left the list, so its entries no longer count.
                If oList.Count = 0 Then
                    oPart.Remove()
                Else
                    i += 1
                End If
            End While

        End If
        ' The course file is written, then the active set rebuilt.
        SaveFile()
        CreateActiveSet()
    End Sub

    ' Also saves/updates/ and writes the session file
    Public Sub SaveAll()
        ' Writes every dirty session: manual ones only refresh their info, others are rebuilt from
        ' metadata, saved to their own file, then refresh their info. All are marked clean, then
        ' the course file and course list are saved.
        Dim oInfo As TTSessionInfo
        Dim oMeta As TTSessionMetaData

        For Each oMeta In oSessions
            If oMeta.IsDirty Then
                oInfo = MyClass.Info.Session(oMeta.RepositoryGUID)
                ' The info entry must exist for each dirty session, since its type is read without
                ' a check.
                If oInfo.SessionType = TTSessionType.Manual Then
                    oInfo.Update(oMeta, True)
                    oMeta.MakeClean()
                Else
                    ' Sessions whose object cannot be loaded still get their info refreshed and
                    ' are marked clean.
                    If Not IsNothing(oInfo.Session) Then
                        UpdateSessionFromMetadata(oMeta, oInfo.Session)
                        SaveSessionFile(oInfo.Session, oMeta, oInfo.Session.FileName, False)
                    End If
                    oInfo.Update(oMeta, True)
                    oMeta.MakeClean()
                End If
            End If
        Next

        ' The field is set directly, so the course info's copy of the date is not updated.
        _DateModified = Now
        ' File will not be dirty (uncommitted changes) after this call
        SaveFile()
        ' The course list is written after the course file.
        SaveCourses()
    End Sub

    ''' <summary>
    ''' Serialises the course into memory first, so a failure inside Save leaves the disk untouched,
    ''' then swaps files: write GUID.xml.updated, move the current file to .backup, move .updated
    ''' into place, delete the backup.
    ''' </summary>
    Public Sub SaveFile()
        Dim oWrite As XmlWriter
        Dim oStream As MemoryStream
        Dim oSettings As New XmlWriterSettings

        ' The culture setting wraps the whole write so CStr formats dates and numbers the way Load
        ' parses them.
        SetCultureInfo()

        Dim oByte As Byte()
        ' All data is gathered first
        ' Once all data is gathered, it is saved to file
        oStream = New MemoryStream

        ' Four-space indentation, UTF-8 output.
        oSettings.Indent = True
        oSettings.IndentChars = Space(4)

        oSettings.Encoding = System.Text.Encoding.UTF8
        oWrite = XmlWriter.Create(oStream, oSettings)

        oWrite.WriteStartDocument()

        Save(oWrite)

        oWrite.WriteEndDocument()
        oWrite.Flush()

        ' VB ReDim takes an upper bound, so Position - 1 gives exactly Position bytes; 1200 bytes
        ' written gives indexes 0 to 1199.
        ReDim oByte(oStream.Position - 1)
        oStream.Position = 0
        oStream.Read(oByte, 0, oByte.Length)

        ' Attempt at safe deleting the file in case anything (virus, anti-virus, un-removable part of directory) does not allow it to work
        If File.Exists(Repository.m_oRepositoryDataDirectory & ShowGUID(_CourseID) & ".xml.updated") = True Then _
                File.Delete(Repository.m_oRepositoryDataDirectory & ShowGUID(_CourseID) & ".xml.updated")
        ' The new content is fully on disk before the current file is touched.
        File.WriteAllBytes(Repository.m_oRepositoryDataDirectory & ShowGUID(_CourseID) & ".xml.updated", oByte)
        ' On first save there is no current file, so nothing is moved to backup.
        If File.Exists(Repository.m_oRepositoryDataDirectory & ShowGUID(_CourseID) & ".xml") = True Then _
                File.Move(Repository.m_oRepositoryDataDirectory & ShowGUID(_CourseID) & ".xml", Repository.m_oRepositoryDataDirectory & ShowGUID(_CourseID) & ".xml.backup")
        ' File.Move fails if a target exists, which is why the current file is moved aside first.
        File.Move(Repository.m_oRepositoryDataDirectory & ShowGUID(_CourseID) & ".xml.updated", Repository.m_oRepositoryDataDirectory & ShowGUID(_CourseID) & ".xml")
        ' The backup is deleted only after the new file is in place.
        File.Delete(Repository.m_oRepositoryDataDirectory & ShowGUID(_CourseID) & ".xml.backup")

        oStream.Close()

        RestoreCultureInfo()
    End Sub

    ''' <summary>
    ''' Writes the course element: identity, dates, texts, scoring, grade scale, master and removed
    ''' rosters, and one node per session. Dirty sessions also get their own files saved and are
    ''' marked clean while the XML is written.
    ''' </summary>
    Friend Sub Save(ByRef xWriter As XmlWriter)
        Dim oRange As Range
        Dim oMeta As TTSessionMetaData
        Dim oInfo As TTSessionInfo
        Dim oSession As TTSession

        SetCultureInfo()
        xWriter.WriteStartElement("course")

        ' The master list takes the course name before it is saved, so both always agree on disk.
        oMasterList.Name = _Name

        WriteAttribute(xWriter, "guid", ShowGUID(_CourseID))
        WriteAttribute(xWriter, "datecreated", CStr(_DateCreated))
        ' datemodified is written as the save time rather than _DateModified.
        WriteAttribute(xWriter, "datemodified", CStr(Now))

        SimpleNode(xWriter, "name", _Name)
        ConditionalNode(xWriter, "description", _Description)

        ConditionalNode(xWriter, "lmsdescription", _LMSDescription)
        ConditionalNode(xWriter, "lmssource", _LMSSource)


        xWriter.WriteStartElement("scoring")
        SimpleNode(xWriter, "attendancepoints", CStr(DefAttendancePoints))
        SimpleNode(xWriter, "attendancethreshold", CStr(DefAttendanceThreshold))
        SimpleNode(xWriter, "calculatedmaxpoints", CStr(_CalculatedMaxPoints))
        ' overriddenmaxpoints appears only while the override is set, which is how Load knows to
        ' set it.
        If bOverriden = True Then SimpleNode(xWriter, "overriddenmaxpoints", CStr(_OverridenMaxPoints))
        SimpleNode(xWriter, "benchmark", CStr(_Benchmark))
        xWriter.WriteEndElement()

        xWriter.WriteStartElement("performancescale")
        For Each oRange In oRanges
            xWriter.WriteStartElement("range")
            SimpleNode(xWriter, "minimum", CStr(oRange.Minimum))
            SimpleNode(xWriter, "name", oRange.Text)
            xWriter.WriteEndElement()
        Next
        xWriter.WriteEndElement()

        ' The master list is written even when empty; the removed list only when it holds someone.
        oMasterList.Save(xWriter, "masterlist", False)
        ' Load keeps whatever removed list it had when the node is absent.
        If oRemovedList IsNot Nothing AndAlso oRemovedList.Count > 0 Then
            oRemovedList.Save(xWriter, "removedlist", False)

        End If

        ' The columns node holds one sessionmetadata element per session, in list order, which
        ' Load restores as the same order.
        If oSessions.Count > 0 Then
            xWriter.WriteStartElement("columns")
            For Each oMeta In oSessions
                oMeta.Save(xWriter)

                ' File is only saved upon changing something within the file (actual score)
                ' So real changes should only ever effects the data contained within the file
                If oMeta.IsDirty = True Then
                    ' Session files are written from inside the course write, so a failure here
                    ' stops the course XML part-way.
                    oSession = Nothing
                    oInfo = _CourseInfo.Session(oMeta.RepositoryGUID)
                    If Not IsNothing(oInfo) Then
                        oSession = oInfo.Session
                    End If
                    If oSession IsNot Nothing Then SaveSessionFile(oSession, oMeta, oSession.FileName, False)
                    ' Marked clean even when the session object could not be loaded, so that file
                    ' is not retried.
                    oMeta.MakeClean()
                End If
            Next
            xWriter.WriteEndElement()
        End If

        xWriter.WriteEndElement()

        RestoreCultureInfo()
    End Sub

#Region "Loading"

    ''' <summary>
    ''' Reads the course file that SaveFile writes (data folder, GUID.xml), under the same culture.
    ''' A missing file leaves a new, empty course with this ID. The session metadata comes in the
    ''' order it was saved, the same order as the course info's sessions.
    ''' </summary>
    Public Sub Load(ByVal ID As Guid)
        ' The ID is set before the file check, so a missing file still leaves a course with this
        ' ID and default values.
        _CourseID = ID
        Dim sFile As String = Repository.m_oRepositoryDataDirectory & ShowGUID(_CourseID) & ".xml"
        ' The culture is set only after this early exit, so the Finally block never restores one
        ' that was not set.
        If Not File.Exists(sFile) Then Exit Sub
        SetCultureInfo()
        Dim oStream As FileStream = File.OpenRead(sFile)
        Dim srData As XmlReader = XmlReader.Create(oStream)
        Try
            ' Skips to the course element, reading past any other element whole; end of input
            ' exits, and Exit Sub inside Try still runs the Finally block.
            While Not srData.Name = "course"
                If srData.EOF Then Exit Sub
                If srData.NodeType = XmlNodeType.Element Then srData.ReadOuterXml() Else srData.Read()
            End While
            Dim s As String = srData.GetAttribute("datecreated")
            ' Dates are parsed with CDate under the same culture Save used with CStr.
            If s <> "" Then _DateCreated = CDate(s)
            s = srData.GetAttribute("datemodified")
            If s <> "" Then _DateModified = CDate(s)
            ' An empty course element leaves all defaults.
            If srData.IsEmptyElement Then Exit Sub
            srData.Read()
            EatWhiteSpace(srData)
            ' Each child is dispatched by name; unknown nodes are consumed so the loop always
            ' moves forward.
            While Not (srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "course")
                Select Case srData.Name
                    Case "name"
                        _Name = ReadXMLString(srData)
                    Case "description"
                        _Description = ReadXMLString(srData)
                    Case "lmsdescription"
                        _LMSDescription = ReadXMLString(srData)
                    Case "lmssource"
                        _LMSSource = ReadXMLString(srData)
                    Case "scoring", "performancescale", "columns"
                        LoadList(srData)
                    Case "masterlist"
                        oMasterList.Load(srData, "masterlist")
                    Case "removedlist"
                        oRemovedList.Load(srData, "removedlist")
                    Case Else
                        ' Tolerates nodes this version does not read, so newer files still load.
                        DestroyUnknownNode(srData)
                End Select
                EatWhiteSpace(srData)
            End While
            ' The unassigned placeholders are not saved; they are rebuilt from the grade entries.
            For Each oMeta As TTSessionMetaData In oSessions
                UpdateUnassignedList(oMeta)
            Next
        Finally
            ' Reader, stream and culture are restored on every exit path, including the early
            ' ones.
            srData.Close()
            oStream.Close()
            RestoreCultureInfo()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the children of scoring, performancescale (which replaces the default ranges) or
    ''' columns (one sessionmetadata each).
    ''' </summary>
    Private Sub LoadList(ByVal srData As XmlReader)
        ' The element name decides which children are accepted.
        Dim sList As String = srData.Name
        ' A scale node replaces the default bands even if it turns out empty.
        If sList = "performancescale" Then oRanges.Clear()
        ' An empty element is consumed and nothing else changes.
        If srData.IsEmptyElement Then
            srData.Read()
            Exit Sub
        End If
        srData.Read()
        EatWhiteSpace(srData)
        While srData.NodeType <> XmlNodeType.EndElement
            If srData.NodeType <> XmlNodeType.Element Then
                DestroyUnknownNode(srData)
            ElseIf sList = "performancescale" AndAlso srData.Name = "range" Then
                LoadRange(srData)
            ElseIf sList = "columns" AndAlso srData.Name = "sessionmetadata" Then
                Dim oMeta As TTSessionMetaData
                ' The ismanual attribute picks the manual subclass; CBool reads "True" and "False"
                ' text.
                If srData.GetAttribute("ismanual") <> "" AndAlso CBool(srData.GetAttribute("ismanual")) Then oMeta = New TTManualMetadata Else oMeta = New TTSessionMetaData
                oMeta.Load(srData)
                oSessions.Add(oMeta)
            ElseIf sList = "scoring" AndAlso srData.Name = "attendancepoints" Then
                DefAttendancePoints = ReadXMLDouble(srData)
            ElseIf sList = "scoring" AndAlso srData.Name = "attendancethreshold" Then
                DefAttendanceThreshold = ReadXMLDouble(srData)
            ElseIf sList = "scoring" AndAlso srData.Name = "calculatedmaxpoints" Then
                _CalculatedMaxPoints = ReadXMLDouble(srData)
            ElseIf sList = "scoring" AndAlso srData.Name = "overriddenmaxpoints" Then
                ' The node's presence alone sets the override, matching Save writing it only when
                ' set.
                bOverriden = True
                _OverridenMaxPoints = ReadXMLDouble(srData)
            ElseIf sList = "scoring" AndAlso srData.Name = "benchmark" Then
                _Benchmark = ReadXMLDouble(srData)
            Else
                DestroyUnknownNode(srData)
            End If
            EatWhiteSpace(srData)
        End While
        ' Consumes the closing tag so the caller continues at the next sibling.
        srData.Read()
    End Sub

    ''' <summary>
    ''' Reads one band; a missing minimum stays 0 and a missing name stays blank.
    ''' </summary>
    Private Sub LoadRange(ByVal srData As XmlReader)
        Dim dMin As Double, sText As String = ""
        ' An empty range element adds no band.
        If srData.IsEmptyElement Then Exit Sub
        srData.Read()
        While Not (srData.Name = "range" AndAlso srData.NodeType = XmlNodeType.EndElement)
            Select Case srData.Name
                Case "minimum"
                    dMin = ReadXMLDouble(srData)
                Case "name"
                    sText = ReadXMLString(srData)
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        End While
        ' Bands are appended in file order, so GetPerformance needs them saved highest first.
        oRanges.Add(New Range(dMin, sText))
        srData.Read()
    End Sub
#End Region

    ' Should be run within the loading class.
    Public Sub UpdateUnassignedList(ByVal oSession As TTSessionMetaData)
        ' Walks one session's entries: ID-less entries get a placeholder for their device if none
        ' exists, and entries whose participant is in neither roster are deleted.
        Dim oGrade As TTGradeEntry
        Dim oPart As TTParticipant
        Dim n As Integer
        n = 0
        While n < oSession.GradeEntryCount
            oGrade = oSession.GradeEntry(n)
            ' One placeholder per device serves every session with an unassigned entry for it.
            If oGrade.ParticipantID = "" OrElse oGrade.ParticipantID Is Nothing Then
                oPart = oUnassigned.Participants(oGrade.AssignedDevice)
                ' The placeholder has an empty ID and only the assigned device set.
                If oPart Is Nothing Then
                    oPart = oUnassigned.AddParticipant()
                    oPart.ID = ""
                    oPart.AssignDeviceID(oGrade.AssignedDevice)
                End If
            Else
                oPart = oMasterList.FindParticipantByID(oGrade.ParticipantID)
                If oPart Is Nothing Then
                    oPart = oRemovedList.FindParticipantByID(oGrade.ParticipantID)
                End If
                ' An entry whose person left both rosters is dropped, losing its scores.
                If oPart Is Nothing Then
                    oSession.RemoveGradeEntry(oGrade)
                    ' Decrementing before the shared increment rereads the same index, which now
                    ' holds the next entry.
                    n -= 1
                End If
            End If
            n += 1
        End While
    End Sub

    ''' <summary>
    ''' Updates metadata from its loaded session and saves the session file; manual sessions and
    ''' unloadable sessions are skipped.
    ''' </summary>
    Public Sub RefreshSession(ByVal oMeta As TTSessionMetaData)
        If oMeta Is Nothing Then Exit Sub
        If oMeta.SessionType = TTSessionType.Manual Then Exit Sub
        ' The course info must hold this session, since its Session is read without a check.
        Dim oSession As TTSession = _CourseInfo.Session(oMeta.RepositoryGUID).Session
        If oSession Is Nothing Then Exit Sub
        ' Metadata is refreshed before the file write so the file gets current values.
        oMeta.Update(oSession)

        SaveSessionFile(oSession, oMeta, oSession.FileName, False)
    End Sub

    ''' <summary>
    ''' Rebuilds the session metadata list in the course info's order. Unforced, existing metadata
    ''' is kept unless the repository file is newer than the course; otherwise metadata is taken
    ''' from the info or session and updated. Sessions with no metadata are dropped from the info,
    ''' orphan device-less entries are pruned, and max points are recomputed.
    ''' </summary>
    Public Sub Refresh(Optional ByVal bForce As Boolean = False)
        Dim oNewList As New List(Of TTSessionMetaData)

        Dim dUpdatedMaxPoints As Double = 0.0
        Dim i As Integer
        Dim oMeta As TTSessionMetaData
        Dim oGrade As TTGradeEntry
        Dim oSess As TTSessionInfo
        Dim oSession As TTSession
        Dim oFile As TTRepositoryFile

        i = 0
        While i < _CourseInfo.SessionCount
            oSess = _CourseInfo.Session(i)
            oMeta = Nothing

            ' Only time to check if there is another version of the session.
            ' Only to check if the "Refresh" call has been forced.
            If bForce = False Then
                ' Reuse is tried only when not forced, so a forced refresh always reloads.
                oMeta = FindSession(oSess.RepositoryID)
                If oMeta IsNot Nothing Then
                    oFile = Repository.FindRepositoryFileByGUID(oSess.RepositoryID)
                    If oFile IsNot Nothing Then
                        ' The file must be more than one second newer than the course to reload.
                        ' Example: file 10:00:05 against course 10:00:03 reloads; file 10:00:04
                        ' does not.
                        If oFile.DateModified.AddSeconds(-1) > _DateModified Then
                            oMeta = Nothing
                        End If
                    End If
                End If
            End If

            ' Retreive the session's metadata from  active state
            ' If i cannot find it, make it.
            If oMeta Is Nothing Then

                ' Falls back to the metadata held by the info, then to the session's own metadata.
                oMeta = oSess.Metadata

                If oMeta Is Nothing Then
                    If oSess.SessionType <> TTSessionType.Manual Then
                        oSession = oSess.Session()
                        If Not IsNothing(oSession) Then
                            oMeta = oSession.MetaData()
                            If Not IsNothing(oMeta) Then
                                oMeta.Update(oSession)
                            End If
                        End If
                    End If
                Else
                    ' Manual sessions keep their metadata as is, since they have no session file
                    ' to read.
                    If oSess.SessionType <> TTSessionType.Manual Then
                        oSession = oSess.Session()
                        If Not IsNothing(oSession) Then
                            oMeta.Update(oSession)
                        End If
                    End If
                End If
            End If

            ' Only sessions with metadata are kept, and i advances only for them.
            If oMeta IsNot Nothing Then
                oNewList.Add(oMeta)

                Dim j As Integer = 0
                While j < oMeta.GradeEntryCount
                    oGrade = oMeta.GradeEntry(j)
                    ' An entry whose person is in neither roster is dropped only when it has no
                    ' device; with a device its scores are kept.
                    If oGrade.ParticipantID <> "" AndAlso oMasterList.FindParticipantByID(oGrade.ParticipantID) Is Nothing AndAlso oRemovedList.FindParticipantByID(oGrade.ParticipantID) Is Nothing Then
                        ' Determines that this was a deleted user that didn't have an assigned device, so we remove him/her from the session.
                        If oGrade.AssignedDevice = "" Then
                            ' Stepping j back rereads the slot the next entry shifted into.
                            oMeta.RemoveGradeEntry(oGrade)
                            j -= 1
                        End If
                    End If
                    j += 1
                End While
                ' Excluded sessions add nothing to the recomputed maximum.
                If oMeta.IsExcluded = False Then dUpdatedMaxPoints += oMeta.Points

                i += 1
            Else

                ' Removing the info entry keeps the two lists aligned; i stays because the next
                ' entry shifted into slot i.
                _CourseInfo.oSessions.RemoveAt(i)
            End If
        End While

        ' The new list replaces the old one only after the whole walk.
        _DateModified = Now
        _CalculatedMaxPoints = dUpdatedMaxPoints
        ' Metadata dropped here is no longer reachable from the course.
        oSessions = oNewList

    End Sub


    ''' <summary>
    ''' Collects at most one unassigned entry per session for a device, in session order; an empty
    ''' list means no session still has one.
    ''' </summary>
    Public Function GradeEntriesByUnassignedDevice(ByVal sDevice As String) As List(Of TTGradeEntry)
        Dim oGrade As TTGradeEntry
        Dim oMeta As TTSessionMetaData
        Dim oRet As New List(Of TTGradeEntry)
        For Each oMeta In oSessions
            ' For each session, find the unassigned gradeentry that matches this deviceid
            oGrade = oMeta.FindUnassignedGradeEntry(sDevice)
            ' Sessions without such an entry add nothing.
            If oGrade IsNot Nothing Then
                oRet.Add(oGrade)
            End If
        Next
        Return oRet
    End Function
    ''' <summary>
    ''' Only entries that report a score are returned; GradeEntries returns every entry.
    ''' </summary>
    Public Function ActiveGradeEntries(ByVal oPart As TTParticipant) As List(Of TTGradeEntry)
        Dim oGrade As TTGradeEntry
        Dim oMeta As TTSessionMetaData
        Dim oRet As New List(Of TTGradeEntry)
        If oPart IsNot Nothing Then
            For Each oMeta In oSessions
                oGrade = oMeta.GradeEntry(oPart.ID)
                If oGrade IsNot Nothing AndAlso oGrade.HasScore() Then
                    oRet.Add(oGrade)
                End If
            Next
        End If
        Return oRet
    End Function

    ''' <summary>
    ''' One entry per session at most; a Nothing participant gives an empty list.
    ''' </summary>
    Public Function GradeEntries(ByVal oPart As TTParticipant) As List(Of TTGradeEntry)
        Dim oGrade As TTGradeEntry
        Dim oMeta As TTSessionMetaData
        Dim oRet As New List(Of TTGradeEntry)
        If oPart IsNot Nothing Then
            For Each oMeta In oSessions
                oGrade = oMeta.GradeEntry(oPart.ID)
                If oGrade IsNot Nothing Then
                    oRet.Add(oGrade)
                End If
            Next
        End If
        Return oRet
    End Function
    ''' <summary>
    ''' Master is searched before removed, so an ID in both resolves to the current member.
    ''' </summary>
    Public Function FindParticipant(ByVal sID As String) As TTParticipant
        Dim oPart As TTParticipant

        oPart = MasterList.FindParticipantByID(sID)

        If oPart Is Nothing Then
            oPart = RemovedList.FindParticipantByID(sID)
        End If

        Return oPart

    End Function

#Region "Custom Lookup Table"
    ''' <summary>
    ''' Index of course members by one key built from up to three header values, or by each device.
    ''' Keys held by exactly one member sit in oLookup; shared keys sit in oMulti. Claimed members
    ''' are removed so they cannot be matched twice.
    ''' </summary>
    Private Class CustomLookup
        ''' <summary>
        ''' FindMatch reads only this unique map.
        ''' </summary>
        Private oLookup As New SortedList(Of String, TTParticipant)
        ''' <summary>
        ''' IsMulti reads this map; a key present here is treated as ambiguous.
        ''' </summary>
        Private oMulti As New SortedList(Of String, List(Of TTParticipant))
        Private _Header As String = ""
        Private _Header2 As String = ""
        Private _Header3 As String = ""

        ''' <summary>
        ''' Device mode keys on the assigned device; header mode joins values with CR LF and trims,
        ''' so all-blank values give "".
        ''' </summary>
        Private Function BuildLookup(ByVal oPart As TTParticipant) As String
            Dim sRet As String = ""
            ' Device mode uses the assigned device only, while the index was built from every held
            ' device.
            If _Header = "" Then Return oPart.AssignedDeviceID
            sRet &= oPart.Header(_Header)
            If _Header2 <> "" Then
                sRet &= vbNewLine & oPart.Header(_Header2)
            End If
            If _Header3 <> "" Then
                sRet &= vbNewLine & oPart.Header(_Header3)
            End If
            ' Trim also strips the separators, so a participant with blank values gets an empty
            ' key that is never indexed.
            Return sRet.Trim()
        End Function

        ''' <summary>
        ''' Takes a claimed member out. A unique key moves to oMulti with that member, so later
        ''' participants with the same key read it as ambiguous; in header mode a shared key drops
        ''' the member and becomes unique again when one remains.
        ''' </summary>
        Public Sub Remove(ByVal oPart As TTParticipant)
            Dim sVal As String = ""
            ' Device mode handles each device the member holds.
            If _Header = "" Then
                For Each sVal In oPart.Devices
                    If oLookup.ContainsKey(sVal) Then
                        oLookup.Remove(sVal)
                        If oMulti.ContainsKey(sVal) = False Then
                            Dim olist As New List(Of TTParticipant)
                            olist.Add(oPart)
                            oMulti.Add(sVal, olist)
                        End If
                    End If

                Next
            Else
                ' Header mode rebuilds the member's key the same way it was indexed.
                sVal = BuildLookup(oPart)
                If oLookup.ContainsKey(sVal) Then
                    oLookup.Remove(sVal)
                    If oMulti.ContainsKey(sVal) = False Then
                        Dim olist As New List(Of TTParticipant)
                        olist.Add(oPart)
                        oMulti.Add(sVal, olist)
                    End If
                ElseIf oMulti.ContainsKey(sVal) = True Then
                    ' Example: "ANN" CR LF "LEE" shared by two members; claiming one leaves the
                    ' other, who returns to the unique map.
                    Dim oList As List(Of TTParticipant) = oMulti(sVal)
                    If oList.Contains(oPart) Then
                        oList.Remove(oPart)
                    End If
                    ' With one member left the key becomes a unique match again.
                    If oList.Count = 1 Then
                        oLookup.Add(sVal, oList(0))
                        oMulti.Remove(sVal)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Adds a member under its key; a second member with the same key moves both into oMulti.
        ''' </summary>
        Private Sub AddHeaderLookup(ByVal oPart As TTParticipant)
            Dim sVal As String = ""

            sVal = BuildLookup(oPart)
            ' Blank keys are skipped so blank participants never match each other.
            If sVal <> "" Then
                If oMulti.ContainsKey(sVal) = False Then
                    ' A third or later member is appended to the existing oMulti list.
                    If oLookup.ContainsKey(sVal) = True Then
                        Dim olist As New List(Of TTParticipant)
                        olist.Add(oLookup(sVal))
                        oLookup.Remove(sVal)
                        olist.Add(oPart)
                        oMulti.Add(sVal, olist)
                    Else
                        oLookup.Add(sVal, oPart)
                    End If
                Else
                    oMulti(sVal).Add(oPart)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Adds a member under each device; a device held twice becomes ambiguous.
        ''' </summary>
        Private Sub AddDeviceLookup(ByVal oPart As TTParticipant)
            Dim sDevice As String

            ' No blank test here, unlike header keys.
            For Each sDevice In oPart.Devices
                If oMulti.ContainsKey(sDevice) = False Then
                    If oLookup.ContainsKey(sDevice) = True Then
                        Dim olist As New List(Of TTParticipant)
                        olist.Add(oLookup(sDevice))
                        oLookup.Remove(sDevice)
                        olist.Add(oPart)
                        oMulti.Add(sDevice, olist)
                    Else
                        oLookup.Add(sDevice, oPart)
                    End If
                Else
                    oMulti(sDevice).Add(oPart)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Device mode indexes master members only.
        ''' </summary>
        Public Sub New(ByVal oCourse As TTCourse)
            _Header = ""
            _Header2 = ""
            _Header3 = ""

            Dim oPart As TTParticipant
            For Each oPart In oCourse.oMasterList.Participants
                AddDeviceLookup(oPart)
            Next
        End Sub

        ''' <summary>
        ''' Header mode indexes master, then removed members, so both can be matched.
        ''' </summary>
        Public Sub New(ByVal oCourse As TTCourse, ByVal sHeader As String, Optional ByVal sHeader2 As String = "", Optional ByVal sHeader3 As String = "")
            _Header = sHeader
            _Header2 = sHeader2
            _Header3 = sHeader3
            Dim oPart As TTParticipant
            For Each oPart In oCourse.oMasterList.Participants
                AddHeaderLookup(oPart)
            Next

            For Each oPart In oCourse.oRemovedList.Participants
                AddHeaderLookup(oPart)
            Next
        End Sub

        ''' <summary>
        ''' True when the participant's key is shared, which callers treat as a reason to stop
        ''' matching.
        ''' </summary>
        Public Function IsMulti(ByVal oPart As TTParticipant) As Boolean
            Return oMulti.ContainsKey(BuildLookup(oPart))
        End Function

        ''' <summary>
        ''' Returns the single member holding this key, or Nothing when missing or shared.
        ''' </summary>
        Public Function FindMatch(ByVal oPart As TTParticipant) As TTParticipant
            Dim sCheck As String
            sCheck = BuildLookup(oPart)
            If oLookup.ContainsKey(sCheck) Then Return oLookup(sCheck)
            Return Nothing
        End Function

    End Class
#End Region

    ''' <summary>
    ''' Results of roster matching: matched and removed maps keyed by course member ID, plus a list
    ''' of unmatched participants.
    ''' </summary>
    Public Class ParticipantListCompareResults
        ''' <summary>
        ''' PreviewImportSession stores session participants here; UpdateParticipantList stores the
        ''' old removed records in oRemoved.
        ''' </summary>
        Friend oMatches As New SortedList(Of String, TTParticipant)
        Friend oRemoved As New SortedList(Of String, TTParticipant)
        Friend oNew As New List(Of TTParticipant)
        Friend _Course As TTCourse
        Friend _Session As TTSession

        Public ReadOnly Property Course() As TTCourse
            Get
                Return _Course
            End Get
        End Property

        Public ReadOnly Property Session() As TTSession
            Get
                Return _Session
            End Get
        End Property

        Public ReadOnly Property MatchesCount() As Integer
            Get
                Return oMatches.Count
            End Get
        End Property

        Public ReadOnly Property RemovedCount() As Integer
            Get
                Return oRemoved.Count
            End Get
        End Property

        Public ReadOnly Property NewCount() As Integer
            Get
                Return oNew.Count
            End Get
        End Property
    End Class
End Class
