Friend Partial Class frmMain

' The file keeps the backend portion of frmMain. It is recommended that
' common, standard resources go in this form. This allows for other UI to
' be used while maintaining the bulk of the same functionality and avoid
' code duplication.

#Region "Form Methods"
    ''' <summary>
    ''' Starts a new session, discarding the current session
    ''' </summary>
    ''' <remarks>
    ''' This checks if there is an existing session and if it is dirty,
    ''' prompting the user for action if needed.  The session is then
    ''' replaced by a new session.
    ''' </remarks>
    Public Sub ResetSession()
        ' Dirty session: Yes saves first and stops if the save is cancelled, No discards, Cancel
        ' keeps the current session. A clean session is treated as Yes.
        Dim iSaveResult As DialogResult
        If m_oSession.IsDirty Then
            iSaveResult = TPMessageBox(My.Resources.Main.ResetSessionMsg, "DraleZa", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Nothing)
            If (iSaveResult = System.Windows.Forms.DialogResult.Yes) Then
                If Not SaveSession(False) Then
                    'User pressed cancel save as.
                    Exit Sub
                End If
            End If
        Else
            ' Don't need to save diry file but need to do rest of resetting.
            iSaveResult = DialogResult.Yes
        End If

        If iSaveResult <> System.Windows.Forms.DialogResult.Cancel Then
            ' Create a new session
            m_oSession = New Lorvonia.TTSessionLibrary.TTSession(Lorvonia.TTSessionLibrary.TTSessionType.DraleZa)
            ' Must be set before ClearFolder, which clears the new session's working directory.
            m_oSession.WorkingDirectory = m_WorkingSessionPath

            ' Clear local working copy
            Lorvonia.Repository.TTDirectory.ClearFolder(m_oSession.WorkingDirectory)

            ' Clear session information
            ResponseDevices.ResetSession()

            ' Setup the session
            If m_Auto Then
                ' Auto takes precedence over Anonymous; otherwise a participant list is applied
                ' only when one exists.
                m_oSession.MakeAutoList()
            ElseIf m_Anonymous Then
                m_oSession.MakeAnonymous()
            Else
                If Not (m_ParticipantList Is Nothing) Then
                    m_oSession.ApplyParticipantList(m_ParticipantList, Nothing, False)
                End If
            End If

            ' Clear local screenshot collection.
            m_oScreenshots.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the user picks Cancel or cancels the save; True means the caller may go on.
    ''' </summary>
    Public Function CheckForUnsavedData() As Boolean
        Dim iResult As DialogResult
        ' Make sure we have saved the participant lists
        If m_oSession IsNot Nothing AndAlso m_oSession.QuestionCount > 0 AndAlso m_oSession.IsDirty Then
            ' A lone question with no responses is not worth a prompt.
            If m_oSession.QuestionCount = 1 AndAlso (m_oSession.CurrentQuestion IsNot Nothing AndAlso m_oSession.CurrentQuestion.ResponseCount = 0) Then
                ' if we only have 1 question and there is no data do not force the user to save
                ' just continue.
                Return True
            End If

            iResult = TPMessageBox(My.Resources.Main.UnsavedSessionMsg, "DraleZa", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Nothing)
            If iResult = Windows.Forms.DialogResult.Yes Then
                ' Don't save new empty question
                If m_oSession.CurrentQuestion IsNot Nothing AndAlso m_oSession.CurrentQuestion.ResponseCount = 0 Then
                    ' An empty current question is dropped so it is not saved.
                    m_oSession.CurrentQuestion.Remove()
                End If

                If Not SaveSession(False) Then
                    'User pressed cancel save as.
                    Return False
                End If
            ElseIf iResult = Windows.Forms.DialogResult.Cancel Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Updates the polling status.
    ''' </summary>
    Public Sub UpdatePollingStatus()
    End Sub

    Public Sub EndPolling(Optional ByVal OverrideShowResults As Boolean = False)
        ' Polling on the devices ends before the current question check, so it stops even with no
        ' current question.
        ResponseDevices.EndPolling()

        If m_oSession.CurrentQuestion Is Nothing Then
            Exit Sub
        End If

        If ResponseDevices.HasFreshData Then
            Dim oResults As Lorvonia.TTSessionLibrary.TTResults = m_oSession.CurrentQuestion.GetResults()
        End If
    End Sub

    Public Sub UpdateStatusLabel(ByVal bPolling As Boolean)
    End Sub
#End Region

End Class
