''' <summary>
''' Represents one responding device in a session and keeps its responses in a list keyed by
''' question key, which questions fill when they record an answer. Optional name and user-ID data
''' attached through AddUserData is pushed to the session's matching participant: in auto-list mode
''' it overwrites the names, and otherwise it fills blanks and can bind an unassigned participant
''' with the same user ID. A responder can be tied to a version once, at which point responses on
''' the base questions are carried into that version's questions. A numeric anonymous ID is handed
''' out on demand.
''' </summary>
Public Class TTResponder
    ''' <summary>
    ''' Shared by every responder in the process, so anonymous IDs are unique across sessions rather
    ''' than restarting for each session.
    ''' </summary>
    Private Shared AnonymousIndex As Integer = 1
    Private _AnonymousID As String = ""

    Public Property DeviceID As String = ""
    Public Property DeviceTestIndex As Integer = 0

    Private oSession As TTSession
    Private oVersion As TTVersion

    Public Enum eTestState
        Unknown = -1
        LoggedIn
        Provisional
        Finalized
    End Enum
    Public Property TestState As eTestState = eTestState.Unknown


    ''' <summary>
    ''' Keyed by question Key as a string. SortedList orders keys as strings, so "10" comes before
    ''' "2", and ResponseByIndex follows that order.
    ''' </summary>
    Friend oResponses As New SortedList(Of String, TTResponse)

    Friend Class TTUserData
        Public FirstName As String = Nothing
        Public LastName As String = Nothing
        Public UserId As String = Nothing
    End Class

    Friend oUserData As TTUserData = Nothing

    Public ReadOnly Property AnonymousID As String
        Get
            ' Assigned lazily on first read, so IDs follow the order in which responders are first
            ' asked for one; the first is "1".
            If _AnonymousID = "" Then
                _AnonymousID = AnonymousIndex
                AnonymousIndex = AnonymousIndex + 1
            End If
            Return _AnonymousID
        End Get
    End Property

    Public Sub New(ByVal Session As TTSession)
        oSession = Session
    End Sub

    Public ReadOnly Property FirstName As String
        Get
            If oUserData Is Nothing Then Return ""
            Return oUserData.FirstName
        End Get
    End Property

    Public ReadOnly Property LastName As String
        Get
            If oUserData Is Nothing Then Return ""
            Return oUserData.LastName
        End Get
    End Property

    Public ReadOnly Property UserID As String
        Get
            If oUserData Is Nothing Then Return ""
            Return oUserData.UserId
        End Get
    End Property

    ''' <summary>
    ''' Does nothing for anonymous sessions, when the device has no participant, or when no user
    ''' data has been added.
    ''' </summary>
    Friend Sub UpdateParticipantInfo(Optional ByVal IgnoreMatching As Boolean = False)
        If oSession.IsAnonymous Then Return

        Dim oParticipant As TTParticipant = Participant
        With oParticipant
            If oParticipant Is Nothing Then Return
            If oUserData Is Nothing Then Return

            ' Auto-list mode overwrites the names and fills Userinfo only if it is blank.
            ' Otherwise only blank fields are filled, after first trying to bind an unassigned
            ' participant whose user ID matches, unless IgnoreMatching is set.
            If (oSession.IsAutoList) Then
                If oParticipant IsNot Nothing Then
                    .FirstName = oUserData.FirstName
                    .LastName = oUserData.LastName
                    If (.Userinfo Is Nothing OrElse .Userinfo = "") Then
                        .Userinfo = oUserData.UserId
                    End If

                    ' Headers are added only for non-empty values, so the participant list only
                    ' gains columns that have data.
                    If Not (oUserData.FirstName Is Nothing) AndAlso oUserData.FirstName.Length > 0 Then oSession.ParticipantList.AddHeader("firstname")
                    If Not (oUserData.LastName Is Nothing) AndAlso oUserData.LastName.Length > 0 Then oSession.ParticipantList.AddHeader("lastname")
                End If
            Else
                If Not .HasInfo AndAlso Not IgnoreMatching Then
                    Dim oPotential = oSession.ParticipantList.FindParticipantByUserID(Me.UserID)
                    If oPotential IsNot Nothing AndAlso oPotential.AssignedDeviceID = "" Then
                        oPotential.SetResponder(Me, False)
                    End If
                End If
                If (.FirstName Is Nothing OrElse .FirstName = "") Then
                    .FirstName = oUserData.FirstName
                End If
                If (.LastName Is Nothing OrElse .LastName = "") Then
                    .LastName = oUserData.LastName
                End If
                If (.Userinfo Is Nothing OrElse .Userinfo = "") Then
                    .Userinfo = oUserData.UserId
                End If
            End If

            If (Not oUserData.UserId Is Nothing) AndAlso (oUserData.UserId.Length > 0) Then oSession.ParticipantList.AddHeader("userid")

        End With
    End Sub

    ''' <summary>
    ''' Replaces any earlier user data as a whole, then pushes it to the participant.
    ''' </summary>
    Public Sub AddUserData(ByVal sFirstName As String, ByVal sLastName As String, ByVal sUserData As String)
        oUserData = New TTUserData
        oUserData.FirstName = sFirstName
        oUserData.LastName = sLastName
        oUserData.UserId = sUserData
        UpdateParticipantInfo()
    End Sub

    Public ReadOnly Property Version As TTVersion
        Get
            Return oVersion
        End Get
    End Property
    ''' <summary>
    ''' A version can be assigned only once; later calls return False and change nothing. DeviceID
    ''' must be set first, because it is used to find this device's response on each base question.
    ''' That response is added to the version question unless the question already holds one for the
    ''' device.
    ''' </summary>
    Public Function SetVersion(ByVal version As TTVersion) As Boolean
        If Not oVersion Is Nothing Then Return False

        oVersion = version
        oVersion.oResponders.Add(Me)

        For Each q In oVersion.oQuestions
            Dim oBaseResponse = q.oBase.Responses(Me.DeviceID)
            If Not (oBaseResponse Is Nothing) Then
                If q.oResponses.ContainsKey(DeviceID) Then Continue For
                q.oResponses.Add(DeviceID, oBaseResponse)
            End If
        Next
        Return True
    End Function


    Public Sub ClearResponses()
        ' Snapshotting first means the loop does not enumerate oResponses while Remove runs, which
        ' matters if Remove edits that list.
        Dim oDoomed As New List(Of TTResponse)
        For Each Response In oResponses.Values
            oDoomed.Add(Response)
        Next

        Do While oDoomed.Count > 0
            oDoomed(0).Remove()
            oDoomed.RemoveAt(0)
        Loop
    End Sub

    Public ReadOnly Property CurrentResponse As TTResponse
        Get
            If oSession Is Nothing Then Return Nothing
            If oSession.CurrentQuestion Is Nothing Then Return Nothing

            ' Looks up the response by the current question's Key and returns Nothing when this
            ' device has not answered it.
            Return Me(oSession.CurrentQuestion.Key)
        End Get
    End Property

    Public ReadOnly Property Responses As IEnumerable(Of TTResponse)
        Get
            Return oResponses.Values
        End Get
    End Property

    Public ReadOnly Property Responses(ByVal Key As Integer) As TTResponse
        Get
            ' The integer key is turned into its string form, so 7 looks up "7".
            Return Item(CStr(Key))
        End Get
    End Property

    ''' <summary>
    ''' Looks up the response by question key. Returns Nothing when there is none.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As String) As TTResponse
        Get
            If oResponses.ContainsKey(Key) Then Return oResponses(Key)
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ResponseByIndex(ByVal Index As Integer) As TTResponse
        Get
            ' Index is a position in key order, not a question key; an index at or past Count
            ' returns Nothing.
            If Index < oResponses.Count Then Return oResponses.Values(Index)
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ResponseCount As Integer
        Get
            Return oResponses.Count
        End Get
    End Property

    Public ReadOnly Property Participant As TTParticipant 'For convenience
        Get
            Return oSession.ParticipantList.Participants(Me.DeviceID)
        End Get
    End Property

End Class
