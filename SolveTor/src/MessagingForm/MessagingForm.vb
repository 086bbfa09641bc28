Imports Lorvonia.TTSessionLibrary

Namespace MessagingForm
''' <summary>
''' Holds one shared messaging form, created on first use, and relays its actions to the host
''' through the module events below.
''' </summary>
Public Module MessagingForm


#Region "Declare Globals"
    Private oForm As frmMessaging   'reference to form itself

    Public Event NewFeedback()
    Public Event Showing()
    Public Event Closing()
    Public Event SendSessionMessage(ByVal sMessage As String)
    Public Event SendDeviceMessage(ByVal sDeviceID As String, ByVal sMessage As String)
    Public Event MessagesViewed()

    Private _Anonymous As Boolean

    Public Property Anonymous() As Boolean
        Get
            Return _Anonymous
        End Get
        Set(ByVal Value As Boolean)
            _Anonymous = Value
        End Set
    End Property


    Private _RS As Lorvonia.TTResponseSources.TTResponseSource

#End Region

    ''' <summary>
    ''' Must run before Display, because Display calls the device handler, which reads _RS.
    ''' Assigning ChannelManager here also hooks its DevicesChanged event to the handler below.
    ''' </summary>
    Public Sub Init(ByVal oRS As Lorvonia.TTResponseSources.TTResponseSource)

        _RS = oRS
        ChannelManager = oRS.ChannelManager

    End Sub

    ''' <summary>
    ''' Every entry point that touches oForm calls this first. After Dispose, the next call builds a
    ''' new form.
    ''' </summary>
    Private Sub Create()

        If oForm Is Nothing Then oForm = New frmMessaging

    End Sub

    Friend Sub RaiseSendSessionMessage(ByVal sMessage As String)

        RaiseEvent SendSessionMessage(sMessage)

    End Sub

    Friend Sub RaiseSendDeviceMessage(ByVal sDeviceID As String, ByVal sMessage As String)

        RaiseEvent SendDeviceMessage(sDeviceID, sMessage)

    End Sub

    Friend Sub RaiseClosing()

        RaiseEvent Closing()

    End Sub

    Friend Sub RaiseMessagesViewedEvent()

        RaiseEvent MessagesViewed()

    End Sub

    Public Sub Display()

        Create()

        'reset the participant info
        oForm.InitializeParticipantInfo()

        ' DevicesChanged only fires when devices change, so it is called directly here to match
        ' the send controls to the current connection state before showing.
        ChannelManager_DevicesChanged()

        'show the message form
        oForm.Show()
        RaiseEvent Showing()
        oForm.BringToFront()

    End Sub

    ''' <summary>
    ''' Hiding before any Display still creates the form, invisible.
    ''' </summary>
    Public Sub Hide()

        Create()
        oForm.Visible = False

    End Sub

    Public Sub Dispose()

        If Not oForm Is Nothing Then
            oForm.Dispose()
            ' Cleared so that Create builds a fresh form on the next call.
            oForm = Nothing
        End If

    End Sub
    Public Sub SetSession(ByVal oSession As TTSession)
        '-------------------------------------------------------------------------------------------------------------
        '-- Simple change of reference
        '-------------------------------------------------------------------------------------------------------------

        Create()

        ' The session may be Nothing, in which case the history stays empty.
        oForm._Session = oSession

        'Load the feedback into the display box
        ClearFeedback()
        GetFeedbackFromSession()

    End Sub
    ''' <summary>
    ''' An empty Sender means the line is from the presenter. An empty Destination on a presenter
    ''' line means it went to all devices.
    ''' </summary>
    Public Sub AddFeedback(ByVal Sender As String, ByVal Destination As String, ByVal Message As String, ByVal TimeStamp As DateTime)

        Create()

        Dim sUserFormat As String
        Dim oParticipant As Lorvonia.TTSessionLibrary.TTParticipant

        Dim sTime As String
        Dim strInfoType As String
        ' The time shown is the time stamp passed in for the line.
        sTime = TimeStamp.ToLongTimeString
        ' The chosen item selects the label: user name, user data, or the device ID by default.
        strInfoType = oForm.cboParticipantInformation.SelectedItem

        If Sender <> "" Then
            'from participant
            'msg convert, person; name, id

            oParticipant = oForm._Session.ParticipantList.Participants(Sender)

            'add to recipients list if not already there
            oForm.AddRecipient(Sender, oParticipant)

            'Get name/userID for the device - blank if not in session
            If Message = "" OrElse Message = "?" Then

                ' An empty message or "?" from a device is shown as a question notice. The device
                ' ID format stays unless the participant has a name or user data for the chosen
                ' label.
                sUserFormat = My.Resources.DevHasQues

                'Check if there is a display name or UserInfo for the device
                If Not oParticipant Is Nothing Then
                    Select Case strInfoType
                        Case My.Resources.FieldUserName
                            ' A name counts if either the first or the last name is set.
                            If oParticipant.FirstName <> "" Or oParticipant.LastName <> "" Then
                                sUserFormat = My.Resources.UserNameHasQues
                                Sender = oParticipant.DisplayName
                            End If
                        Case My.Resources.FieldUserData
                            If oParticipant.Userinfo <> "" Then
                                sUserFormat = My.Resources.UserIDHasQues
                                Sender = oParticipant.Userinfo
                            End If
                    End Select
                End If
                'add confirm that student is there and has responded
                If Anonymous = True Then
                    ' When anonymous, no name, user data or device ID appears in either the notice
                    ' or the header.
                    Message = Common.DisplayString(sUserFormat, "[" & My.Resources.plwiz_Anon & "]")
                Else
                    Message = Common.DisplayString(sUserFormat, Sender)
                End If
            End If

            ' Sender may already hold the display name or user data from the notice above;
            ' resolving it again gives the same value.
            sUserFormat = My.Resources.DevIDSays

            'Check if there is a display name or UserInfo for the device
            If Not oParticipant Is Nothing Then
                Select Case strInfoType
                    Case My.Resources.FieldUserName
                        If oParticipant.FirstName <> "" Or oParticipant.LastName <> "" Then
                            sUserFormat = My.Resources.UserNameSays
                            Sender = oParticipant.DisplayName
                        End If
                    Case My.Resources.FieldUserData
                        If oParticipant.Userinfo <> "" Then
                            sUserFormat = My.Resources.UserIDSays
                            Sender = oParticipant.Userinfo
                        End If
                End Select
            End If

            If Anonymous = True Then

                oForm.txtMsgHistory.AppendText(Common.DisplayString(sUserFormat, My.Resources.plwiz_Anon) & " (" & sTime & "):")

            Else
                'format text with name/userID and add to message window
                oForm.txtMsgHistory.AppendText(Common.DisplayString(sUserFormat, Sender) & " (" & sTime & "):")
            End If

        Else
            'from instructor
            'msg convert, from instructor

            'must also get the participant via the destination(device)
            If Destination = "" Then
                oForm.txtMsgHistory.AppendText(My.Resources.YouSaidAllDevs & " (" & sTime & "):")
            Else
                ' An unknown device leaves oParticipant Nothing, so the device ID format is used.
                oParticipant = oForm._Session.ParticipantList.Participants(Destination)

                'msg convert to specific device
                'msg convert to specific person, name, id
                sUserFormat = My.Resources.YouSaidSpecDev

                'Check if there is a display name or UserInfo for the device
                If Not oParticipant Is Nothing Then
                    Select Case strInfoType
                        Case My.Resources.FieldUserName
                            If oParticipant.FirstName <> "" Or oParticipant.LastName <> "" Then
                                sUserFormat = My.Resources.YouSaidSpecUserName
                                Destination = oParticipant.DisplayName
                            End If
                        Case My.Resources.FieldUserData
                            If oParticipant.Userinfo <> "" Then
                                sUserFormat = My.Resources.YouSaidSpecUserID
                                Destination = oParticipant.Userinfo
                            End If
                    End Select
                End If

                oForm.txtMsgHistory.AppendText(Common.DisplayString(sUserFormat, Destination) & " (" & sTime & "):")

            End If
        End If

        'fix message - remove any CR/LFs
        Message = Message.Replace(vbCr, " ")
        ' CR and LF are replaced separately, so each message stays on one line under its header.
        ' Example: "a" CR LF "b" becomes "a  b" with two spaces.
        Message = Message.Replace(vbLf, " ")
        oForm.txtMsgHistory.AppendText(vbNewLine & Message.Replace(vbCrLf, " ").Replace(vbVerticalTab, " ").Replace(vbLf, " ").Replace(vbCr, " ") & vbCrLf & vbCrLf)

        'Notify parent that a new feedback message has arrived if not viewing
        If oForm.Visible = False Then
            RaiseEvent NewFeedback()
        End If

    End Sub

    Public Sub ClearFeedback()
        '-------------------------------------------------------------------------------------------------------------
        '-- We'll keep this one real simple. Make a separate function for generating
        '   msg html file.
        '-------------------------------------------------------------------------------------------------------------

        Create()

        oForm.txtMsgHistory.Clear()

    End Sub
    ''' <summary>
    ''' Returns False when there is no session. Feedback with ID "P" is shown as from the presenter
    ''' to all devices; feedback with an empty ID is skipped.
    ''' </summary>
    Public Function GetFeedbackFromSession() As Boolean

        Create()

        Dim feedback As Lorvonia.TTSessionLibrary.TTUserFeedback
        Dim counter As Integer = 0

        If Not oForm._Session Is Nothing Then


            ' Cleared first so that reloading does not duplicate lines.
            oForm.txtMsgHistory.Clear()

            For Each feedback In oForm._Session.UserFeedBack

                If feedback.ID = "P" Then
                    'From Pen
                    AddFeedback("", "", feedback.Message, feedback.Time)

                ElseIf feedback.ID <> "" Then

                    AddFeedback(feedback.ID, "", feedback.Message, feedback.Time)
                    counter += 1

                End If
            Next

            Return True

        Else

            Return False

        End If
    End Function

    ''' <summary>
    ''' Does not create the form.
    ''' </summary>
    Public Sub UpdateLanguage()

        'Update language elements without showing form
        If Not oForm Is Nothing Then
            oForm.SetFormText()
        End If

    End Sub

    ''' <summary>
    ''' False when the form was never created or was disposed.
    ''' </summary>
    Public Function FormVisible() As Boolean

        Return (Not oForm Is Nothing AndAlso oForm.Visible)

    End Function

    Public Function HasFocus() As Boolean

        Return (Not oForm Is Nothing AndAlso oForm.ContainsFocus)

    End Function

    Public Sub UpdateParticipantInfo()

        If Not oForm Is Nothing Then

            oForm.InitializeParticipantInfo()

        End If
    End Sub

    Friend WithEvents ChannelManager As Lorvonia.TTResponseSources.TTChannelManager

    ''' <summary>
    ''' Only acts if the form exists. When disconnected, the recipient resets to index 0 and the
    ''' draft is cleared, so cboRecipient must hold at least one item.
    ''' </summary>
    Private Sub ChannelManager_DevicesChanged() Handles ChannelManager.DevicesChanged

        'Ensure that user can send messages
        If Not oForm Is Nothing Then
            oForm.btnSendMsg.Enabled = _RS.RWWConnected
            oForm.txtMessage.Enabled = _RS.RWWConnected
            oForm.cboRecipient.Enabled = _RS.RWWConnected
            If Not _RS.RWWConnected Then
                oForm.cboRecipient.SelectedIndex = 0
                oForm.txtMessage.Text = ""
            End If
        End If

    End Sub
End Module
End Namespace
