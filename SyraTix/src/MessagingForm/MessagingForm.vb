Imports Lorvonia.TTSessionLibrary

Namespace MessagingForm
''' <summary>
''' Holds one lazily created message window. Every caller that writes to it goes through Create, so
''' a window closed with Dispose is rebuilt on next use.
''' </summary>
Public Module MessagingForm

    Private oForm As frmMessaging

    Public Event NewFeedback()
    Public Event MessagesViewed()

    Private Sub Create()
        If IsNothing(oForm) OrElse oForm.IsDisposed Then
            oForm = New frmMessaging
        End If
    End Sub
    ''' <summary>
    ''' Participant info is reloaded before every Show, because names or user data may have changed
    ''' while the window was hidden.
    ''' </summary>
    Public Sub Display()
        Create()

        'Refresh the form before displaying since it may have become stale since it was last used
        oForm.InitializeParticipantInfo()

        'Now show everything
        oForm.Show()
        oForm.BringToFront()
    End Sub

    ''' <summary>
    ''' This creates the window if needed, so hiding also works before anything has been shown.
    ''' </summary>
    Public Sub Hide()
        Create()
        oForm.Visible = False
    End Sub
    Public Sub Dispose()
        If Not IsNothing(oForm) Then
            oForm.Dispose()
            oForm = Nothing
        End If
    End Sub
    Public Sub AddFeedback(ByVal Sender As String, ByVal Destination As String, ByVal Message As String)
        Create()

        Dim Participant As TTParticipant
        Dim sResource As String
        Dim MsgTimes As String = Now.ToLongTimeString
        ' The selected label is matched against the name and user-data field captions. When
        ' neither matches, entries keep the device wording.
        Dim ParticipantCol As String = CStr(oForm.cboParticipantInformation.SelectedItem)

        'first check who the user is from and set the user name or user data properly
        If Sender = "" Then
            '''''''''''''''''''''''''''''''''''''''''
            'this is a message from the proctor
            If Destination = "" Then
                'directed to all users
                oForm.txtMsgHistory.AppendText(My.Resources.Main.YouSaidAllDevs & " (" & MsgTimes & "):")
            Else
                'directed to a specific user
                Participant = m_oSession.ParticipantList.Participants(Destination)
                ' The device wording is the fallback. It is kept when the participant is unknown
                ' or lacks the selected field, so Destination stays the raw device ID.
                sResource = My.Resources.Main.YouSaidSpecDev
                If Not (Participant Is Nothing) Then
                    Select Case ParticipantCol
                        Case My.Resources.Main.FieldUserName 'display string name if we have the full string name
                            If (Participant.FirstName <> "") Or (Participant.LastName <> "") Then
                                sResource = My.Resources.Main.YouSaidSpecUserName
                                Destination = Participant.DisplayName
                            End If
                        Case My.Resources.Main.FieldUserData 'display user data if we have the person's user data
                            If Participant.Userinfo <> "" Then
                                sResource = My.Resources.Main.YouSaidSpecUserID
                                Destination = Participant.Userinfo
                            End If
                    End Select
                End If
                oForm.txtMsgHistory.AppendText(Common.DisplayString(sResource, Destination) & " (" & MsgTimes & "):")
            End If
        Else
            '''''''''''''''''''''''''''''''''''''''''
            'this is a message from a device or user

            'add this device to the combo box
            Participant = m_oSession.ParticipantList.Participants(Sender)
            ' The sender is added to the recipient list even when no participant record exists for
            ' that ID.
            oForm.AddRecipient(Sender, Participant)

            'if this is an empty message or a question mark then we make this message about chat or ask a question
            If Message = "" OrElse Message = "?" Then
                ' An empty message or a lone "?" is replaced by a "has a question" line, so the
                ' body becomes that text instead of the raw input.
                sResource = My.Resources.Main.DevHasQues
                If Not (Participant Is Nothing) Then
                    Select Case ParticipantCol
                        Case My.Resources.Main.FieldUserName 'display string name if we have the full string name
                            If (Participant.FirstName <> "") Or (Participant.LastName <> "") Then
                                sResource = My.Resources.Main.UserNameHasQues
                                Sender = Participant.DisplayName
                            End If
                        Case My.Resources.Main.FieldUserData 'display user data if we have the person's user data
                            If Participant.Userinfo <> "" Then
                                sResource = My.Resources.Main.UserIDHasQues
                                Sender = Participant.Userinfo
                            End If
                    End Select
                End If

                'Now figure out whether we're going to display 'Anon' or the user's ID
                If m_Anonymous Or m_ofrmMain.mnuAnonymousQuestion.Checked Then
                    Message = Common.DisplayString(sResource, "[" & My.Resources.Main.plwiz_Anon & "]")
                Else
                    Message = Common.DisplayString(sResource, Sender)
                End If
            End If
            ' The header is worked out again after the question text is built, using the same
            ' rules as above.
            sResource = My.Resources.Main.DevIDSays
            If Not (Participant Is Nothing) Then
                Select Case ParticipantCol
                    Case My.Resources.Main.FieldUserName 'display string name if we have the full string name
                        If (Participant.FirstName <> "") Or (Participant.LastName <> "") Then
                            sResource = My.Resources.Main.UserNameSays
                            Sender = Participant.DisplayName
                        End If
                    Case My.Resources.Main.FieldUserData 'display user data if we have the person's user data
                        If Participant.Userinfo <> "" Then
                            sResource = My.Resources.Main.UserIDSays
                            Sender = Participant.Userinfo
                        End If
                End Select
            End If

            'Now figure out whether we're going to display 'Anon' or the user's ID
            If m_Anonymous Or m_ofrmMain.mnuAnonymousQuestion.Checked Then
                oForm.txtMsgHistory.AppendText(Common.DisplayString(sResource, My.Resources.Main.plwiz_Anon) & " (" & MsgTimes & "):")
            Else
                oForm.txtMsgHistory.AppendText(Common.DisplayString(sResource, Sender) & " (" & MsgTimes & "):")
            End If
        End If

        'Make sure the message is formatted properly to fit in the textbox
        Message = Message.Replace(vbCr, " ")
        Message = Message.Replace(vbLf, " ")
        'Now add the message to the history
        oForm.txtMsgHistory.AppendText(vbCrLf & Message.Replace(vbCrLf, " ").Replace(vbVerticalTab, " ").Replace(vbLf, " ").Replace(vbCr, " ") & vbCrLf & vbCrLf)
        ' The notification only fires while the window is hidden. Messages that arrive while it is
        ' open raise nothing.
        If Not oForm.Visible() Then RaiseEvent NewFeedback()
    End Sub

    Public Sub ClearFeedback()
        Create()
        oForm.txtMsgHistory.Clear()
    End Sub

    ''' <summary>
    ''' Returns False and leaves the history untouched when there is no session. Otherwise the
    ''' history is rebuilt from the session.
    ''' </summary>
    Public Function GetFeedbackFromSession() As Boolean
        Create()

        'for each response in the session's user feedback collection
        Dim UserResponse As TTUserFeedback
        Dim ItemCount As Integer = 0
        If Not (m_oSession Is Nothing) Then
            oForm.txtMsgHistory.Clear()
            ' Replayed entries are stamped with the current time, not the time they were sent.
            ' Each one can raise NewFeedback while the window is hidden.
            For Each UserResponse In m_oSession.UserFeedBack
                If UserResponse.ID = "P" Then 'this is a message from the proctor so lets do some formatting to make it clear

                    ' Proctor messages replay as sent to all devices, because no destination is
                    ' stored.
                    Call AddFeedback("", "", UserResponse.Message) 'tell the message form to output a message from the proctor
                ElseIf Not (UserResponse.ID = "") Then
                    Call AddFeedback(UserResponse.ID, "", UserResponse.Message) 'tell the message form to output a message from a device
                    'only increment if the response isn't empty since we just display the int
                    ItemCount = ItemCount + 1
                End If
            Next
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Refreshes displayed text to match selected language
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateLanguage()
        ' This does nothing until the window exists. The text is set when the window is created.
        If Not IsNothing(oForm) Then
            oForm.SetFormText()
        End If
    End Sub

    Public Function FormVisible() As Boolean

        If Not IsNothing(oForm) Then
            If oForm.Visible Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Public Function HasFocus() As Boolean

        Dim rslt As Boolean
        If Not IsNothing(oForm) Then
            ' ContainsFocus is also true when a child control has the focus.
            rslt = oForm.ContainsFocus
        Else
            rslt = False
        End If

        Return rslt

    End Function

    Public Sub UpdateParticipantInfo()
        If Not IsNothing(oForm) Then

            oForm.InitializeParticipantInfo()

        End If
    End Sub

    Public Sub RaiseMessagesViewedEvent()
        RaiseEvent MessagesViewed()
    End Sub

End Module
End Namespace
