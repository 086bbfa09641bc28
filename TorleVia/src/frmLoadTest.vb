' Builds load on the current session by simulating participants joining, answering a question and
' sending feedback, all through one UILoadTest object. It reads and changes the shared m_oSession,
' checks PollingState, and sets m_LocalSettings when it opens. Participants must be added first,
' because the response and feedback handlers refuse to run with none. Those two handlers also need
' polling to be open.
Imports Lorvonia.TTSessionLibrary

Public Class frmLoadTest

    ''' <summary>
    ''' One simulator is shared by all handlers, so every simulated message goes through the same
    ''' object for the form's lifetime.
    ''' </summary>
    Private oUITest As New UILoadTest
    Private iQCount As Integer = 0
    ''' <summary>
    ''' A single Random is kept for the form, so the responses in one batch are drawn from one
    ''' sequence.
    ''' </summary>
    Private oResponseRnd As New Random


    Private Sub btnAddParticipants_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles btnAddParticipants.Click
        Dim pCount As Integer
        Dim x As Integer

        Me.Cursor = Cursors.WaitCursor
        ' Nothing more is added once the session holds 20000 participants. The cursor is reset
        ' here because it was just switched to the wait cursor.
        If m_oSession.ParticipantCount >= 20000 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Numbering continues after the existing participants. In a VB For loop the end bound is
        ' evaluated once, so with 5 participants and a count of 10, x runs from 6 to 15 even if
        ' the session grows during the loop.
        pCount = m_oSession.ParticipantCount + 1
        For x = pCount To m_oSession.ParticipantCount + nudParticipants.Value
            Dim sMsg As String = x.ToString
            Dim bRF As Byte = 241
            Dim iBridge As Integer = 1
            ' The user ID and both names carry the same number x, so each simulated participant
            ' can be told apart.
            Dim sUserID As String = "u" & x.ToString
            Dim sFName As String = "Student-" & x.ToString
            Dim sLName As String = "Tester-" & x.ToString
            Call oUITest.Simulate_TestMessage(sMsg, bRF, iBridge, sFName, sLName, sUserID)
            ' This stops the batch at participant number 20000, even when the requested count
            ' would go past it.
            If x >= 20000 Then Exit For
        Next

        Me.lblPartCount.Text = "(Currently " & m_oSession.ParticipantCount.ToString & ")"

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    Private Sub btnAddResponses_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles btnAddResponses.Click
        If PollingState <> TTPollingState.PollingOpen Then
            MsgBox("Please start polling before attempting to add responses.", MsgBoxStyle.OkOnly, "Polling Not Open")
            Exit Sub
        End If

        If m_oSession.ParticipantCount <= 0 Then
            MsgBox("Please add some participants before attempting to add responses.", MsgBoxStyle.OkOnly, "No Participants")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        ' The selected position is a zero-based question index, used below to read that question's
        ' limits.
        iQCount = lstQuestionCount.SelectedIndex

        Dim oPartic As TTParticipant

        For Each oPartic In m_oSession.Participants
            Dim rnd As Integer
            Dim sResp As String
            Dim iMaxChoice As Integer

            ' The highest answer number is chosen by question type. Matching questions use
            ' ResponseLimit. Ranking and choice questions use ResponseLimit only when it is above
            ' 1, and otherwise use AnswerCount.
            With m_oSession.Question(iQCount)
                Select Case .TPQuestionType
                    Case eQuestionType.Matching
                        Dim oQ As MatchingQuestion = m_oSession.Question(iQCount)
                        iMaxChoice = oQ.ResponseLimit
                    Case eQuestionType.PriorityRanking
                        Dim oQ As PriorityRankingQuestion = m_oSession.Question(iQCount)
                        If oQ.ResponseLimit > 1 Then
                            iMaxChoice = oQ.ResponseLimit
                        Else
                            iMaxChoice = oQ.AnswerCount
                        End If
                    Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
                        Dim oQ As MultiChoiceQuestion = m_oSession.Question(iQCount)
                        If oQ.ResponseLimit > 1 Then
                            iMaxChoice = oQ.ResponseLimit
                        Else
                            iMaxChoice = oQ.AnswerCount
                        End If
                End Select

            End With

            ' The upper bound of Next is exclusive, so this returns 1 to iMaxChoice. With 4
            ' answers, the response is "1" to "4".
            rnd = oResponseRnd.Next(1, iMaxChoice + 1)
            sResp = rnd.ToString

            ' A participant with no assigned device answers from its first device. The question
            ' number sent is one-based.
            If oPartic.AssignedDeviceID = "" Then
                Call oUITest.Simulate_TestResponse(oPartic.Device(0), _
                                               lstQuestionCount.SelectedIndex + 1, _
                                               sResp)
            Else
                Call oUITest.Simulate_TestResponse(oPartic.AssignedDeviceID, _
                                               lstQuestionCount.SelectedIndex + 1, _
                                               sResp)
            End If

        Next
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub frmLoadTest_Load(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        Randomize()
        With lstQuestionCount
            .Items.Clear()
            For i = 1 To m_oSession.QuestionCount
                .Items.Add(i)
            Next
            ' The first question is selected only when there is one, because selecting index 0
            ' of an empty list throws.
            If .Items.Count > 0 Then .SelectedIndex = 0
        End With

        Me.lblPartCount.Text = "(Currently " & m_oSession.ParticipantCount.ToString & ")"
        Me.lblFBCount.Text = "(Currently " & m_oSession.UserSubmittedFeedbackCount.ToString & ")"


        'now set the local setting allowparticipant messaging to true'
        m_LocalSettings.AllowParticipantMessaging = True
    End Sub


    Private Sub btnAddFeedback_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles btnAddFeedback.Click
        Dim i As Integer
        Dim sDevice As String

        ' Feedback is not added once the session holds 20000 items.
        If m_oSession.UserSubmittedFeedbackCount >= 20000 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If PollingState <> TTPollingState.PollingOpen Then
            MsgBox("Please start polling before attempting to add feeback.", MsgBoxStyle.OkOnly, "Polling Not Open")
            Exit Sub
        End If

        If m_oSession.ParticipantCount <= 0 Then
            MsgBox("Please add some participants before attempting to add feedback.", MsgBoxStyle.OkOnly, "No Participants")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor


        ' This loop runs the number of times set in nudFeedback, limited by the check at the end
        ' of the loop.
        For i = 1 To nudFeedback.Value
            Dim oPartic As TTParticipant
            Dim rndr As Random
            Dim sFeedback As String


            ' A new time-seeded Random is created on each pass. The 25 ms pause helps keep
            ' consecutive instances from repeating the same seed and picking the same participant.
            Randomize()
            rndr = New Random
            System.Threading.Thread.Sleep(25)
            ' Next excludes its upper bound, so this picks from 0 to ParticipantCount - 1. With
            ' 300 participants, indexes 0 to 299 can be chosen.
            oPartic = m_oSession.Participants(rndr.Next(0, m_oSession.ParticipantCount))
            If oPartic.AssignedDeviceID = "" Then
                sDevice = oPartic.Device(0)
            Else
                sDevice = oPartic.AssignedDeviceID
            End If
            ' The feedback text includes the device and the current time, so separate submissions
            ' can be told apart.
            sFeedback = "sample feedback for Device " & sDevice & " at " & Now()
            Call oUITest.Simulate_Feedback("", sDevice, sFeedback)
            ' This caps one batch at 20000 submissions, counted by this loop and not by the
            ' session total.
            If i >= 20000 Then Exit For
        Next
        Me.Cursor = Cursors.Default

        Me.lblFBCount.Text = "(Currently " & m_oSession.UserSubmittedFeedbackCount.ToString & ")"

    End Sub

End Class
