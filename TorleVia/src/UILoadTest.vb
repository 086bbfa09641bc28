' Simulates device traffic by applying test events directly to the shared session m_oSession and
' queueing the affected participants on the main form. Simulate_TestMessage with sub-command 241
' and Simulate_TestResponse create a responder when the session has none for the device. They add
' it to the session and also park it in oIndexBuffer. A later Simulate_TestBlock for that device
' removes it from the buffer and adds it to the session again before the participant checks. Each
' recorded response is scored at once and announced through NewTestResponse_Simulated.
Imports Lorvonia.TTSessionLibrary

Public Class UILoadTest
    ''' <summary>
    ''' Responders created by the simulation, keyed by device ID; an entry is replaced when the same
    ''' device creates another one and removed when Simulate_TestBlock handles that device.
    ''' </summary>
    Private oIndexBuffer As New Generic.Dictionary(Of String, TTResponder)
    Private bRequestVersion As Boolean = True

#Region "TS Events"

    Public Event NewTestData_Simulated(ByVal Source As String, ByVal ControlNumber As String, ByVal DeviceID As String, ByVal Data() As String)
    Public Event NewTestResponse_Simulated(ByRef Response As TTResponse, ByVal QuestionIndex As Integer)
#End Region

#Region "Control Module Events"

    Public Event NewFeedback_Simulated(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String)

#End Region

    Sub Simulate_TestBlock(ByVal e_DeviceID As String)
        Dim oResponder As TTResponder
        ' The ID passed through LTrimZeros is the key for the buffer and session lookups, while
        ' CheckAddParticipant below still receives the raw e_DeviceID.
        Dim sDeviceID As String = PublicMethods.LTrimZeros(e_DeviceID)

        m_oSession.MakeDirty()

        If oIndexBuffer.ContainsKey(sDeviceID) Then
            oResponder = oIndexBuffer(sDeviceID)
            oIndexBuffer.Remove(sDeviceID)
            m_oSession.AddResponder(oResponder.DeviceID, oResponder.FirstName, oResponder.LastName, oResponder.UserID)
        End If

        'If the responder is not found in the roster, process as a participant.
        If m_oSession.Responder(sDeviceID) Is Nothing Then
            ' Only devices still listed in m_oUserIDBuffer become participants here, and each is
            ' removed first, so a repeated block for the same device does not enqueue it again.
            If m_oUserIDBuffer.Contains(sDeviceID) Then
                m_oUserIDBuffer.Remove(sDeviceID)
                Dim oParticipant As TTParticipant = m_oSession.ParticipantList.CheckAddParticipant(e_DeviceID)
                If oParticipant Is Nothing Then Exit Sub
                m_ofrmMain.qParticipants.Enqueue(oParticipant)
            End If
        End If
    End Sub

    Sub Simulate_TestMessage(ByVal e_DeviceID As String,
                             ByVal e_SubCommand As Byte,
                             ByRef e_Status As Integer,
                             ByVal e_FirstName As String,
                             ByVal e_LastName As String,
                             ByVal e_UserID As String)

        Dim oParticipant As TTParticipant
        Dim oResponderBuff As TTResponder
        Dim sDeviceID As String = PublicMethods.LTrimZeros(e_DeviceID)
        Dim userIDinput As DalveRix.HIDDevice.UserIDInput = DalveRix.HIDDevice.UserIDInput.Alpha

        m_oSession.MakeDirty()

        oParticipant = m_oSession.Participants(sDeviceID)

        If Not oParticipant Is Nothing Then
            If IsNumeric(oParticipant.Userinfo) Then
                userIDinput = DalveRix.HIDDevice.UserIDInput.Numeric
            Else
                userIDinput = DalveRix.HIDDevice.UserIDInput.Alpha
            End If
        End If

        ' Only 241 and 243 change anything; the other sub-commands are accepted and ignored.
        Select Case e_SubCommand

            Case 241	' Test Complete
                oResponderBuff = m_oSession.Responder(sDeviceID)

                If oResponderBuff Is Nothing Then
                    oResponderBuff = New TTResponder(m_oSession)
                    oResponderBuff.DeviceID = sDeviceID
                    ' The status argument serves as the device test index here, so e_Status 3
                    ' stores 3.
                    oResponderBuff.DeviceTestIndex = Val(e_Status)
                    If Not oResponderBuff.Version Is Nothing Then
                        oResponderBuff.Version.Code = eTestVersion.tvDefault
                    End If
                    m_oSession.AddResponder(oResponderBuff.DeviceID, oResponderBuff.FirstName, oResponderBuff.LastName, oResponderBuff.UserID)

                    If oIndexBuffer.ContainsKey(sDeviceID) Then
                        oIndexBuffer(sDeviceID) = oResponderBuff
                    Else
                        oIndexBuffer.Add(sDeviceID, oResponderBuff)
                    End If

                End If

                oParticipant = m_oSession.ParticipantList.CheckAddParticipant(e_DeviceID)

                ' Without a participant, both the name update and the queueing are skipped.
                If oParticipant Is Nothing Then Exit Select

                oParticipant.FirstName = e_FirstName
                oParticipant.LastName = e_LastName
                oParticipant.Userinfo = e_UserID

                bRequestVersion = False

                If Not oResponderBuff.Version Is Nothing Then
                    oResponderBuff.Version.Code = eTestVersion.tvDefault
                End If

                m_ofrmMain.qParticipants.Enqueue(m_oSession.ParticipantList.Participants(sDeviceID))

            Case 242	' Test Receipt

            Case 243	' UserID Submit

                m_ofrmMain.qParticipants.Enqueue(m_oSession.ParticipantList.Participants(sDeviceID))
            Case 244	' CNR

            Case 245	' Test Message Send

            Case 246	' Transmission Stop
        End Select
    End Sub

    Sub Simulate_TestResponse(ByVal e_DeviceID As String, ByRef e_Status As Integer, ByVal e_Response As String)
        Dim oResponderBuff As TTResponder
        Dim sResponse As String = e_Response

        ' Unlike the other methods, this one uses e_DeviceID as given, without LTrimZeros, for
        ' every lookup and buffer key.
        oResponderBuff = m_oSession.Responder(e_DeviceID)

        ' A blank device ID never creates a responder. New responders start at test index 1 and
        ' stay Provisional until a response is stored.
        If oResponderBuff Is Nothing And Not e_DeviceID = "" Then
            oResponderBuff = New TTResponder(m_oSession)
            oResponderBuff.DeviceID = e_DeviceID
            oResponderBuff.DeviceTestIndex = Val(1)
            If Not oResponderBuff.Version Is Nothing Then
                oResponderBuff.Version.Code = eTestVersion.tvDefault
            End If
            m_oSession.AddResponder(oResponderBuff.DeviceID, oResponderBuff.FirstName, oResponderBuff.LastName, oResponderBuff.UserID)

            If oIndexBuffer.ContainsKey(e_DeviceID) Then
                oIndexBuffer(e_DeviceID) = oResponderBuff
            Else
                oIndexBuffer.Add(e_DeviceID, oResponderBuff)
            End If
        End If

        If Not oResponderBuff Is Nothing Then
            oResponderBuff.TestState = TTResponder.eTestState.Provisional
        End If

        Dim oParticipant As TTParticipant = m_oSession.ParticipantList.Participants(e_DeviceID)
        ' With no participant, the answer is dropped: nothing is added, scored or queued.
        If oParticipant Is Nothing Then Exit Sub
        oParticipant.TestSubmitStatus = TTSubmitStatus.SubmitValid
        Dim oResponse As TTResponse
        If m_oSession.HasVersions Then
            ' The responder's version code picks the test version, and e_Status is a 1-based
            ' question number: e_Status 3 selects question index 2, which is also the index passed
            ' to the event and to the progress entry.
            Dim oTestVersion As TTVersion = m_oSession.Version(oResponderBuff.Version.Code)
            Dim oVersionedQuestion As TTVersionedQuestion = oTestVersion.Questions(e_Status - 1)

            oParticipant.ValidVersionRef = oTestVersion
            oResponse = oVersionedQuestion.AddResponse(e_DeviceID, sResponse, Now)
            If oResponse IsNot Nothing Then
                oResponse.Responder.SetVersion(oTestVersion)
                oResponse.Responder.DeviceTestIndex = oResponderBuff.DeviceTestIndex
                oResponse.Responder.TestState = TTResponder.eTestState.Finalized
            End If
            ' Scoring runs after every call, whether or not AddResponse returned a response.
            oVersionedQuestion.Score()
        Else
            Dim oQuestion As TTQuestion = m_oSession.Question(e_Status - 1)
            oResponse = oQuestion.AddResponse(e_DeviceID, sResponse, Now)
            If oResponse IsNot Nothing Then
                oResponse.Responder.DeviceTestIndex = oResponderBuff.DeviceTestIndex
                oResponse.Responder.TestState = TTResponder.eTestState.Finalized
            End If
            oQuestion.Score()
        End If
        If oResponse IsNot Nothing Then
            RaiseEvent NewTestResponse_Simulated(oResponse, e_Status - 1)
        End If
        m_ofrmMain.qParticipants.Enqueue(oParticipant)

        'If the progress bar is displayed 
        If m_ofrmProgress Is Nothing Then
        Else
            ' Progress entries are queued only while m_ofrmProgress exists and a response was
            ' actually recorded.
            If Not oResponse Is Nothing Then
                Dim oProgress As AKProgress = New AKProgress(oResponse, e_Status - 1)
                m_ofrmProgress.QueueEvent(oProgress)
            End If
        End If
    End Sub

    Public Sub oHIDDevices_TestSend(ByVal e_DeviceID As String, ByRef e_QuestionCount As Integer, ByVal e_Response As String)
    End Sub

    Sub Simulate_Feedback(ByVal ReceiverID As String, ByVal DeviceID As String, ByVal Feedback As String)
        ' Empty feedback is ignored, and feedback is stored only for a device that already has a
        ' responder; with no session, nothing happens.
        If Not m_oSession Is Nothing Then
            If Feedback = "" Then Exit Sub
        End If

        If Not m_oSession Is Nothing Then
            If Not m_oSession.Responder(DeviceID) Is Nothing Then
                m_oSession.AddFeedback(DeviceID, Feedback, Now)
            End If
        End If
    End Sub
End Class
