Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTResponseSources

Friend Module ResponseDevices

    Private WithEvents m_oResponseSource As TTResponseSource
    Private WithEvents m_oChannelManager As TTChannelManager
    Private ePollingState As TTPollingState
    ''' <summary>The version code each device's invalid test was sent with, for frmValidateVersion's heading.</summary>
    Public InvalidVersionCodes As New Dictionary(Of String, String)

    Public Sub Initialize(ByVal oRS As TTResponseSource)
        Try
            ' Assigning the WithEvents field wires the Handles methods below. Events can only
            ' reach this module after this line.
            m_oResponseSource = oRS
            m_oResponseSource.RIDeviceStart()
            ' Cached here and used by HasReceiver and DevicesChanged. Channels and ChannelManager
            ' read the response source's manager instead.
            m_oChannelManager = m_oResponseSource.ChannelManager
            m_oResponseSource.AcceptUserData = True
        Catch ex As Exception
            '   We should not see an exception here.  
            '   If we do, we are in BIG trouble!
            Throw (ex)
        End Try
    End Sub

    Public Sub Dispose()
        Try
            ' Exceptions from disposal are swallowed. The cached channel manager is not cleared.
            If Not m_oResponseSource Is Nothing Then
                m_oResponseSource.Dispose()
                m_oResponseSource = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub PollTest(ByVal oTest As TTSession, _
                                ByVal bQuestionEnabled As Boolean)

        Dim eInputMode As Integer
        eInputMode = GetUserIDInputMode(oTest)

        ' Created once and reused, so user IDs collected in one poll stay in the buffer for later
        ' polls.
        If m_oUserIDBuffer Is Nothing Then
            m_oUserIDBuffer = New List(Of String)
        End If

        m_oResponseSource.StartTestPolling(m_ofrmMain.qParticipants,
                                           oTest,
                                           m_QuestionListName,
                                           m_oResponseSource.PollingMode,
                                           eInputMode,
                                           m_LocalSettings.UserIDLogin,
                                           m_LocalSettings.CompletedTestMessage,
                                           m_LocalSettings.PromptBeforeDisplaying,
                                           m_LocalSettings.CustomMessage,
                                           m_oUserIDBuffer,
                                           bQuestionEnabled)
    End Sub

    Public Sub ToggleTestStart(ByVal bShouldAllow As Boolean)
        m_oResponseSource.ToggleTestStart(bShouldAllow)
    End Sub

    Public Sub EndPolling()
        m_oResponseSource.EndPolling()
    End Sub

    Private Function GetUserIDInputMode(ByRef oTest As TTSession) As Integer
        Dim eInputMode As Integer = DalveRix.HIDDevice.UserIDInput.Numeric

        ' Full ID mode is used only when there is at least one participant and every participant's
        ' Userinfo is numeric. An empty roster or a single non-numeric entry switches to serial
        ' numbers.
        If oTest.ParticipantCount = 0 Then
            eInputMode = DalveRix.HIDDevice.UserIDInput.Alpha
        Else
            For i As Integer = 0 To oTest.ParticipantCount - 1
                Dim oParticipant = oTest.Participants(i)
                If Not IsNumeric(oParticipant.Userinfo) Then
                    eInputMode = DalveRix.HIDDevice.UserIDInput.Alpha
                    Exit For
                End If
            Next
        End If

        Return eInputMode
    End Function

#Region "Properties"

    ''' <summary>
    ''' This and the other properties, apart from IsPolling, dereference the response source without
    ''' a check, so they need Initialize to have run and Dispose not to have.
    ''' </summary>
    Public ReadOnly Property ChannelManager As TTChannelManager
        Get
            Return m_oResponseSource.ChannelManager
        End Get
    End Property

    Public ReadOnly Property IsPolling() As Boolean
        Get
            If m_oResponseSource Is Nothing Then
                Return False
            End If
            Return m_oResponseSource.IsPolling
        End Get
    End Property

    Public ReadOnly Property Channels As String
        Get
            Dim sChannels As String = ""
            If m_oResponseSource.ChannelManager.RFReceivers.Count > 0 Then
                For i As Integer = 0 To m_oResponseSource.ChannelManager.RFReceivers.Count - 1
                    With m_oResponseSource.ChannelManager.RFReceivers(i)
                        sChannels = sChannels & .Channel & ", "
                    End With
                Next
                ' Drops the trailing ", ", so receivers on channels 41 and 45 give "41, 45". With
                ' no receivers the result is "".
                sChannels = sChannels.Substring(0, sChannels.Length - 2)
            End If
            Return sChannels
        End Get
    End Property

    Public ReadOnly Property HasReceiver() As Boolean
        Get
            If m_oChannelManager.RFReceivers.Count > 0 Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property UnlimitedLicense() As Boolean
        Get
            Return m_oResponseSource.Unlimited
        End Get
    End Property

    Public ReadOnly Property PresenterLicense() As Boolean
        Get
            Return m_oResponseSource.LabEnabled
        End Get
    End Property

    Public ReadOnly Property Capacity() As Integer
        Get
            Return m_oResponseSource.Capacity
        End Get
    End Property

    ''' <summary>
    ''' Only stored here. Nothing in this module reads it to change polling.
    ''' </summary>
    Public Property PollingState() As TTPollingState
        Get
            Return ePollingState
        End Get
        Set(ByVal Value As TTPollingState)
            ePollingState = Value
        End Set
    End Property

#End Region

#Region "Old Functions"

    Public Sub ReadDevices()
        ' Only flags the response source to refresh its devices. Nothing is read here.
        m_oResponseSource.WorkerNeedsUpdated = True
    End Sub

#End Region

#Region "Event Handlers"

    Private Sub m_oResponseSource_InvalidResponder(ByVal DeviceID As String, ByVal oPart As Lorvonia.TTSessionLibrary.TTParticipant) Handles m_oResponseSource.InvalidResponder
        '   1.) If the frmInvalidResponder is up then we will need an AddInvalid function here.
        '       AddInvalid already ensures that we do not double add responders.
        frmInvalidResponse.AddInvalid(DeviceID, oPart)
    End Sub

    Private Sub m_oResponseSource_InvalidDevice(ByVal DeviceID As String, ByVal oPart As Lorvonia.TTSessionLibrary.TTParticipant) Handles m_oResponseSource.InvalidDevice
        ' Each invalid list is filled here and emptied by its matching handler: responders by
        ' LoggingIn, versions by ValidVersion.
        frmInvalidDevice.AddInvalid(DeviceID, oPart)
    End Sub

    Private Sub m_oResponseSource_LoggingIn(ByVal DeviceID As String) Handles m_oResponseSource.LoggingIn
        '   Remove will only remove if the responder is actually in the list. We do not need to 
        '   check first.
        frmInvalidResponse.RemoveInvalid(DeviceID)
    End Sub

    Private Sub m_oResponseSource_InvalidVersion(ByVal DeviceID As String, ByVal oPart As Lorvonia.TTSessionLibrary.TTParticipant) Handles m_oResponseSource.InvalidVersion
        frmInvalidVersion.AddInvalid(DeviceID, oPart)
    End Sub

    Private Sub m_oResponseSource_ValidVersion(ByVal DeviceID As String, ByVal oPart As Lorvonia.TTSessionLibrary.TTParticipant) Handles m_oResponseSource.ValidVersion
        frmInvalidVersion.RemoveInvalid(DeviceID)
    End Sub

    Private Sub m_oResponseSource_NewFeedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String) Handles m_oResponseSource.NewFeedback

        Dim sResponder As String = ""
        ' In anonymous mode feedback is filed under the responder's AnonymousID. If the device has
        ' no responder yet, the name stays "".
        If Not m_Anonymous Then
            sResponder = DeviceID
        Else
            If Not IsNothing(m_oSession) Then
                Dim oResponder As TTResponder = m_oSession.Responder(DeviceID)
                If Not IsNothing(oResponder) Then
                    sResponder = oResponder.AnonymousID
                End If
            End If
        End If

        ' "?" is stored as blank feedback, and this path does not check that the device is a known
        ' responder.
        If Feedback = "?" Then
            Feedback = ""
            If Not m_oSession Is Nothing Then
                m_oSession.AddFeedback(sResponder, Feedback, Now)
            End If
        Else
            ' Other feedback is kept only from devices that already have a responder in the
            ' session.
            If Not m_oSession Is Nothing Then

                If Not m_oSession.Responder(DeviceID) Is Nothing Then
                    m_oSession.AddFeedback(sResponder, Feedback, Now)
                End If

            End If

        End If

    End Sub

    Private Sub m_oResponseSource_NewTestData(ByVal Source As String, _
                                                    ByVal ControlNumber As String, _
                                                    ByVal DeviceID As String, _
                                                    ByVal Data() As String) Handles m_oResponseSource.NewTestData

        '   1.) We have new test data.
        '   2.) The responder should have a significant time out so that it will know to deal with it.
        If m_oSession Is Nothing Then
            Exit Sub
        End If

        ' Devices not in the participant list are dropped here without any invalid-device event.
        If m_oSession.ParticipantList.Participants(DeviceID) Is Nothing Then
            Exit Sub
        End If

        '  Turn the Data Array into a List.

        '  Get the participant
        Dim oPart = m_oSession.ParticipantList.Participants(DeviceID)

        '  Get the Data Responses.
        Dim oResponses As New List(Of String)
        For i As Integer = 0 To Data.Length - 1
            oResponses.Add(Data(i))
        Next

        '   If the responder is null then we need to update the control number to its actual value so 
        '   that we do not assign this device to the first version.
        If m_oSession.Responder(DeviceID) Is Nothing Then
            ' A device with no responder yet gets its control number reduced to the number after
            ' the first character, so " A03 " becomes "03", then 3, then "3". A one-character
            ' control number becomes "0".
            ControlNumber = Val(ControlNumber.Trim.Substring(1)).ToString()
        End If


        '       121607  - We are keeping track of the answers and the control number, but we have not sent this
        '           information to the session library.  We only responder the participant.  It is very possible
        '           that between the time the student submits the first answer and the time that the session library
        '           deals with the answer that the teacher could change assignments such that we mark the version
        '           here and then assign another version when the version information is transferred from here to
        '           the session library.  To ensure that the session library is notified as to the version we
        '           will take a copy of the versino information here.
        '       Raise the Received Event so that the session library can clear the device
        '       of previous answers if it is still being used.
        oPart.TestSubmitStatus = TTSubmitStatus.InProgress
        ' Queued before any answer is stored or any version is checked. It is queued even when the
        ' version lookup later fails.
        m_ofrmMain.qParticipants.Enqueue(oPart)


        '       Update the answers here and assign to a version based on the control number.
        '       If the control number is in the list of version then we need to update only that version (45532)
        Dim iDeviceTestIndex As Integer = 0
        ' Read after the control number fix. A device with no responder yet uses index 0.
        Dim oResponder = m_oSession.Responder(DeviceID)
        If Not oResponder Is Nothing Then
            iDeviceTestIndex = oResponder.DeviceTestIndex
        End If

        '========================

        '   We need to figure out which version this device resonds to. We need to have the software
        '   table of devices and b) probably not save the response value for the score.
        Dim oVer As TTVersion = Nothing
        ' With versions, answers go to the version matched by the control number. Without
        ' versions, they go to the session's own questions.
        If m_oSession.HasVersions Then
            oVer = m_oSession.Version(ControlNumber)

            If Not oVer Is Nothing Then
                ' Need to call with the successful version number too, so the FoundationLibrary
                ' can create a new TTResponder object with the correct TTVersion reference from
                ' the response sources object.  Must be done before the new response comes in so 
                ' the rest of the responses for that version get mapped to the correct question/response index.
                m_oResponseSource.CallValidVersion(DeviceID, oPart)

                ' Only the first matched version is kept on the participant. Later submissions
                ' with another control number do not replace it.
                If oPart.ValidVersionRef Is Nothing Then
                    oPart.ValidVersionRef = oVer
                End If

                ' Questions past the end of the submitted data are treated as blank. Extra data
                ' past the question count is ignored. For example, 3 values against 5 questions
                ' leave questions 4 and 5 blank.
                For j As Integer = 0 To oVer.QuestionCount - 1
                    Dim sResponse As String

                    If j < oResponses.Count Then
                        sResponse = oResponses.Item(j)
                    Else
                        '  Just use a blank
                        sResponse = ""
                    End If

                    Dim bNotBlank As Boolean
                    Dim oResp As TTResponse = oVer.Questions(j).Responses(DeviceID)

                    '   Update the data if:
                    '       1. Responses are not blank
                    '   AND
                    '       2. Responses do not match.
                    bNotBlank = sResponse <> ""

                    Dim bDifferent As Boolean
                    ' bDifferent is False only when a stored response exists and equals the new
                    ' one. A missing response or a changed answer counts as different.
                    If Not oResp Is Nothing AndAlso (oResp Is Nothing OrElse oResp.Response = sResponse) Then
                        bDifferent = False
                    Else
                        bDifferent = True
                    End If

                    ' A non-blank changed answer is stored. A blank answer is written only over an
                    ' existing response, to clear it. A blank with nothing stored adds nothing,
                    ' and an identical answer keeps the existing response.
                    If bNotBlank And bDifferent Then
                        oResp = oVer.Questions(j).AddResponse(DeviceID, sResponse, Now)
                    ElseIf sResponse = "" And Not oResp Is Nothing Then
                        oResp = oVer.Questions(j).AddResponse(DeviceID, "", Now)
                    End If

                    ' This also runs for an unchanged existing response, so every resubmission
                    ' resets the responder to Received and refreshes the progress screen.
                    If Not oResp Is Nothing Then
                        oResp.Responder.SetVersion(oVer)
                        oResp.Responder.DeviceTestIndex = iDeviceTestIndex
                        oResp.Responder.TestState = TTResponder.eTestState.Finalized
                        UpdateResponse(oResp, j)
                    End If

                    '   Score Question
                    oVer.Questions(j).Score()
                Next
            Else
                ' The participant was already queued as Pending above. The answers are kept, in
                ' the order sent, on the session's own questions and the test is marked invalid:
                ' frmValidateVersion scores them under the version the presenter picks. This exit
                ' skips the "test received" event.
                For j As Integer = 0 To Math.Min(oResponses.Count, m_oSession.QuestionCount) - 1
                    If oResponses(j) <> "" Then m_oSession.Question(j).AddResponse(DeviceID, oResponses(j), Now)
                Next
                InvalidVersionCodes(DeviceID) = ControlNumber
                oPart.TestSubmitStatus = TTSubmitStatus.SubmitInvalid
                ParticipantInfoChanged(oPart)
                m_oResponseSource.CallInvalidVersion(DeviceID, oPart)
                '   No version found so we can just exit at this point.
                Exit Sub
            End If

        Else

            For j As Integer = 0 To m_oSession.QuestionCount - 1
                Dim sResponse As String
                If j < oResponses.Count Then
                    sResponse = oResponses.Item(j)
                Else
                    '  Just use a blank
                    sResponse = ""
                End If

                Dim bNotBlank As Boolean
                Dim oResp As TTResponse

                '   Update the data if:
                '       1. Responses are not blank
                '   AND
                '       2. Responses do not match.
                oResp = m_oSession.Question(j).Responses(DeviceID)
                bNotBlank = sResponse <> ""

                Dim bDifferent As Boolean
                If Not oResp Is Nothing AndAlso (oResp Is Nothing OrElse oResp.Response = sResponse) Then
                    bDifferent = False
                Else
                    bDifferent = True
                End If

                If bNotBlank And bDifferent Then
                    oResp = m_oSession.Question(j).AddResponse(DeviceID, sResponse, Now)
                ElseIf sResponse = "" And Not oResp Is Nothing Then
                    oResp = m_oSession.Question(j).AddResponse(DeviceID, "", Now)
                End If

                If Not oResp Is Nothing Then
                    oResp.Responder.DeviceTestIndex = iDeviceTestIndex
                    oResp.Responder.TestState = TTResponder.eTestState.Finalized
                    UpdateResponse(oResp, j)
                End If

                '   Score Question
                m_oSession.Question(j).Score()
            Next
        End If

        '========================

        '       The whole test is in and scored: it counts as received (status grid, completed tests).
        oPart.TestSubmitStatus = TTSubmitStatus.SubmitValid
        '       Raise the event for the response update
        '       Raise the event to update the participant
        ParticipantInfoChanged(oPart)

        '       Write an event so that repeats of the same test
        '       stay differenciated. Will note whether a version was
        '       populated or not. 
        If IsNothing(oVer) Then
            ' The version name in the event text keeps repeated submissions of different versions
            ' apart.
            m_oSession.AddEvent("test received", Now, oPart.AssignedDeviceID)
        Else
            m_oSession.AddEvent("test received, " & oVer.Text, Now, oPart.AssignedDeviceID)
        End If

    End Sub

    Private Sub m_oResponseSource_NewUserData(ByVal Source As String, _
                                                ByVal DeviceID As String, _
                                                ByVal FirstName As String, _
                                                ByVal LastName As String, _
                                                ByVal UserInfo As String) Handles m_oResponseSource.UserData
        ' A keypad's login: its responder takes the name and user ID, which match it to the participant of the list,
        ' whose row then shows it logged in.
        If m_oSession Is Nothing Then Exit Sub
        m_oSession.AddResponder(DeviceID, FirstName, LastName, UserInfo)
        Dim oPart As TTParticipant = m_oSession.ParticipantList.Participants(DeviceID)
        If oPart Is Nothing Then Exit Sub
        oPart.TestSubmitStatus = TTSubmitStatus.InProgress
        m_ofrmMain.qParticipants.Enqueue(oPart)
    End Sub

    Private Sub m_oResponseSource_TestResponseReceived(ByRef Response As Lorvonia.TTSessionLibrary.TTResponse, ByVal QuestionIndex As Integer) Handles m_oResponseSource.NewTestResponse
        Dim oProgress As New AKProgress(Response, QuestionIndex)
        If Not m_ofrmProgress Is Nothing Then
            m_ofrmProgress.QueueEvent(oProgress)
        End If

        '   Check to see if the update feedback panel is visible in the main window
        If Not m_ofrmMain Is Nothing Then
            ' Only UpdateFeedback progress refreshes the main window's feedback panel. All
            ' progress still goes to the progress form when it exists.
            If oProgress.ProgressType = AKProgressType.UpdateFeedback Then
                m_ofrmMain.UpdateFeedback(True)
            End If
        End If
    End Sub


    Private Sub m_oResponseSource_NewResponse(ByRef Source As String, ByRef DeviceID As String, ByRef Response As String) Handles m_oResponseSource.NewResponse

    End Sub

    Private Sub m_oChannelManager_DevicesChanged() Handles m_oChannelManager.DevicesChanged
        If Not m_ofrmMain Is Nothing Then
            m_ofrmMain.UpdateReceiverChannels()
        End If
    End Sub

    Private Sub ParticipantInfoChanged(ByVal oParticipant As TTParticipant)
        '   Raise an event to communicate the progress of this object's task(s).
        If Not m_ofrmProgress Is Nothing Then
            Dim oProgress As New AKProgress(oParticipant)
            m_ofrmProgress.QueueEvent(oProgress)
        End If

    End Sub

    Private Sub UpdateResponse(ByVal oResponse As TTResponse, ByVal QuestionIndex As Integer)
        '   Update the responses displayed on the form
        If Not oResponse Is Nothing Then
            If Not m_ofrmProgress Is Nothing Then
                Dim oProgress As New AKProgress(oResponse, QuestionIndex)
                m_ofrmProgress.QueueEvent(oProgress)
            End If
        End If

    End Sub

#End Region

End Module
