' A messaging dialog that sends text either to every device, to one listed device, or to a
' participant typed by device ID, user name or user data, and records what was sent. The recipient
' combo is bound to an ArrayList with a fixed layout: the "all devices" entry first, the "specific
' device" entry last, and known devices between them. AddRecipient rebuilds that middle span from
' a dictionary keyed by device ID. The participant-information combo decides which
' RecipientDisplay property the recipient combo shows and how typed text is looked up when
' sending. The form hides instead of closing, so one instance and its recipient list stay alive
' across uses.
Namespace MessagingForm
Friend Class frmMessaging
    Inherits CYVIRO.TTForm

    Friend _Session As Lorvonia.TTSessionLibrary.TTSession

    ''' <summary>
    ''' Bound to cboRecipient; index 0 and the last index are the fixed entries, and the handlers
    ''' below rely on that layout.
    ''' </summary>
    Private oRecipientComboData As ArrayList
    Private oRecipientDisplay As Dictionary(Of String, RecipientDisplay)

    ''' <summary>
    ''' Add device/participant to messaging dialog
    ''' </summary>
    Public Sub AddRecipient(ByVal sDeviceID As String, ByVal oParticipant As Lorvonia.TTSessionLibrary.TTParticipant)

        ' A device already listed is ignored, so repeated calls for one device add no duplicates.
        If oRecipientDisplay.ContainsKey(sDeviceID) Then Exit Sub

        Dim oDisplay As RecipientDisplay
        Dim sUserID As String = ""
        Dim sDisplayText As String = sDeviceID
        Dim sDeviceUserData As String = sDeviceID
        If oParticipant IsNot Nothing Then

            ' Falls back to the device ID unless the participant has a first or last name; user
            ' data likewise falls back to the device ID.
            If oParticipant.FirstName <> "" Or oParticipant.LastName <> "" Then
                sDisplayText = oParticipant.DisplayName
            End If
            If oParticipant.Userinfo <> "" Then
                sDeviceUserData = oParticipant.Userinfo
            End If
        End If

        oDisplay = New RecipientDisplay(sDeviceID, sDisplayText, sDeviceUserData)

        ' Add to the display list
        oRecipientDisplay.Add(sDeviceID, oDisplay)

        ' Add to the data list for the combo
        If oRecipientComboData.Count > 2 Then
            oRecipientComboData.RemoveRange(1, oRecipientComboData.Count - 2)
        End If
        oRecipientComboData.InsertRange(1, oRecipientDisplay.Values)

        ' Keeps the current selection so it can be restored after re-binding, since swapping the
        ' data source can move the selection.
        oDisplay = CType(cboRecipient.SelectedItem, RecipientDisplay)

        ' If the "SpecificDev" option is selected, keep the text and restore it after re-binding the data source
        If cboRecipient.SelectedIndex = cboRecipient.Items.Count - 1 Then
            sUserID = txtDevID.Text
        End If

        ' Changes the list so update the data source
        cboRecipient.BindingContext.Item(cboRecipient.DataSource).SuspendBinding()
        cboRecipient.DataSource = oRecipientComboData
        cboRecipient.BindingContext.Item(cboRecipient.DataSource).ResumeBinding()
        ' Mono's ResumeBinding leaves the list as it was; Refresh shows the added device.
        DirectCast(cboRecipient.BindingContext.Item(cboRecipient.DataSource), CurrencyManager).Refresh()

        cboRecipient.SelectedItem = oDisplay

        If sUserID <> "" Then
            txtDevID.Text = sUserID
        End If
    End Sub

    Public Sub New()
        InitializeComponent()

        SetFormText()

        ' The device-ID box stays disabled until the last, "specific device" entry is chosen.
        txtDevID.Enabled = False

        ' Both collections must exist before InitializeRecipientCombo, which adds the fixed
        ' entries to oRecipientComboData.
        oRecipientComboData = New ArrayList()
        oRecipientDisplay = New Dictionary(Of String, RecipientDisplay)

        ' _Session has not been assigned yet, so this call offers only the device-ID option;
        ' calling it again once a session is set adds the name and user-data options.
        InitializeParticipantInfo()

        InitializeRecipientCombo()
    End Sub

    Public Sub SetFormText()
        Me.Text = My.Resources.Messaging
        btnClearHistory.Text = My.Resources.ClearHist
        btnSendMsg.Text = My.Resources.SendMsg
        lblSendMsg.Text = My.Resources.SendMsgTo
        lblParticipantInformation.Text = My.Resources.ParticipantInfoColon
    End Sub

    Public Sub InitializeParticipantInfo()
        ' Remembers the chosen index so a rebuild keeps the same option selected; on the first
        ' call it selects the first option, device ID.
        Dim iSelected As Integer = 0

        If cboParticipantInformation.Items.Count > 0 Then
            iSelected = cboParticipantInformation.SelectedIndex
            cboParticipantInformation.Items.Clear()
        End If

        cboParticipantInformation.Items.Add(My.Resources.FieldDevID)
        If (_Session IsNot Nothing) AndAlso (_Session.ParticipantList.HeaderExists("firstname") Or _Session.ParticipantList.HeaderExists("lastname")) Then
            cboParticipantInformation.Items.Add(My.Resources.FieldUserName)
        End If
        If (_Session IsNot Nothing) AndAlso _Session.ParticipantList.HeaderExists("userid") Then
            cboParticipantInformation.Items.Add(My.Resources.FieldUserData)
        End If

        cboParticipantInformation.SelectedIndex = iSelected
    End Sub

    ''' <summary>
    ''' The two fixed entries carry the same resource text in all three fields, so they read the
    ''' same whatever DisplayMember is chosen.
    ''' </summary>
    Public Sub InitializeRecipientCombo()
        oRecipientComboData.Add(New RecipientDisplay(My.Resources.AllDevices, My.Resources.AllDevices, My.Resources.AllDevices))
        oRecipientComboData.Add(New RecipientDisplay(My.Resources.SpecificDev, My.Resources.SpecificDev, My.Resources.SpecificDev))
        cboRecipient.Items.Clear()

        'changes the list so update the data source
        cboRecipient.DataSource = oRecipientComboData
        ' These strings must match the RecipientDisplay property names; renaming a property breaks
        ' the binding without a compile error.
        cboRecipient.ValueMember = "DeviceID"
        cboRecipient.DisplayMember = "DeviceID"
    End Sub

    Private Sub cboRecipient_SelectedIndexChanged(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) _
                                              Handles cboRecipient.SelectedIndexChanged
        ' Only the last entry allows typing a recipient; any other choice disables and empties the
        ' box.
        If cboRecipient.SelectedIndex = cboRecipient.Items.Count - 1 Then
            txtDevID.Enabled = True
        Else
            txtDevID.Enabled = False
            txtDevID.Text = ""
        End If
    End Sub

    Private Sub cboParticipantInformation_SelectedIndexChanged(ByVal sender As System.Object, _
                                                               ByVal e As System.EventArgs) _
                                                           Handles cboParticipantInformation.SelectedIndexChanged
        ' Switches the recipient combo between showing device IDs, names or user data; the same
        ' choice also drives the lookup in btnSendMsg_Click.
        Dim sValue As String = CType(cboParticipantInformation.SelectedItem, String)
        Select Case sValue
            Case My.Resources.FieldDevID
                cboRecipient.DisplayMember = "DeviceID"
            Case My.Resources.FieldUserName
                cboRecipient.DisplayMember = "Name"
            Case My.Resources.FieldUserData
                cboRecipient.DisplayMember = "UserID"
        End Select
    End Sub

    Private Sub btnClearHistory_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) _
                                  Handles btnClearHistory.Click
        txtMsgHistory.Clear()

        ' Reset the UserFeedback letting the user know to display the next message received
        _Session.ResetUserFeedback()
    End Sub

    Private Sub btnSendMsg_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                             Handles btnSendMsg.Click
        ' Three cases follow: index 0 sends to the whole session, the last index looks up the
        ' typed recipient, and any index in between sends to that listed device; anything else,
        ' including an empty message, returns without recording.
        If cboRecipient.SelectedIndex = 0 AndAlso txtMessage.Text <> "" Then 'send to everyone
            RaiseSendSessionMessage(txtMessage.Text)

            AddFeedback("", txtDevID.Text, txtMessage.Text, Now)

        ElseIf (cboRecipient.SelectedIndex = cboRecipient.Items.Count() - 1) AndAlso (txtDevID.Text <> "") AndAlso (txtMessage.Text <> "") Then 'send to specific person
            Dim oRecipient As Lorvonia.TTSessionLibrary.TTParticipant = Nothing
            Dim sDevID As String
            Dim sFilterType As String

            ' Find the participant by the type selected from the filter box
            sFilterType = CType(cboParticipantInformation.SelectedItem, String)
            Select Case sFilterType
                Case My.Resources.FieldDevID
                    oRecipient = _Session.ParticipantList.Participants(txtDevID.Text)
                Case My.Resources.FieldUserName
                    oRecipient = _Session.ParticipantList.FindParticipantByDisplayName(txtDevID.Text)
                Case My.Resources.FieldUserData
                    oRecipient = _Session.ParticipantList.FindParticipantByUserID(txtDevID.Text)
            End Select

            ' Could not find a participant, see if they just typed a device ID instead 
            If (oRecipient Is Nothing) AndAlso (sFilterType <> My.Resources.FieldDevID) Then
                oRecipient = _Session.ParticipantList.Participants(txtDevID.Text)
            End If

            ' Could not find the participant, don't send the message
            If oRecipient Is Nothing Then
                Exit Sub
            Else : sDevID = oRecipient.AssignedDeviceID()
            End If

            ' No assigned device ID, try to get the 1st device
            If (sDevID = "") AndAlso (oRecipient.DeviceCount > 0) Then
                sDevID = oRecipient.Device(0)
            End If

            ' Valid device ID so send the message and record the feedback
            If sDevID <> "" Then
                RaiseSendDeviceMessage(sDevID, txtMessage.Text)

                AddFeedback("", sDevID, txtMessage.Text, Now)
            End If
        ElseIf (cboRecipient.SelectedIndex > 0) AndAlso (cboRecipient.SelectedIndex < cboRecipient.Items.Count() - 1) AndAlso (txtMessage.Text <> "") Then 'send to the selected device
            Dim oDisplay As RecipientDisplay = CType(cboRecipient.SelectedItem, RecipientDisplay)

            If oDisplay Is Nothing Then Exit Sub

            RaiseSendDeviceMessage(oDisplay.DeviceID, txtMessage.Text)

            AddFeedback("", oDisplay.DeviceID, txtMessage.Text, Now)
        Else
            Exit Sub
        End If

        ' Update the SessionSaveList
        If _Session IsNot Nothing Then
            _Session.AddFeedback("P", txtMessage.Text, Now)
        End If


        'Clear txtMessage
        txtMessage.Text = ""
    End Sub

    Private Sub frmMessaging_Activated(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) _
                               Handles MyBase.Activated
        RaiseMessagesViewedEvent()
    End Sub

    Private Sub frmFeedback_FormClosing(ByVal sender As Object, _
                                        ByVal e As FormClosingEventArgs) _
                                Handles MyBase.FormClosing
        ' Cancelling the close keeps the form and its recipient list alive so it can be shown
        ' again; RaiseClosing still signals that the user closed it.
        Me.Hide()
        e.Cancel = True

        RaiseClosing()
    End Sub

    Private Sub frmFeedback_Resize(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                           Handles MyBase.Resize
        Me.Refresh()
    End Sub

    Private Sub txtMessage_TextChanged(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
                               Handles txtMessage.TextChanged
        ' Send stays disabled while the message is empty; btnSendMsg_Click also checks for empty
        ' text.
        If txtMessage.Text.Length > 0 Then
            btnSendMsg.Enabled = True
        Else
            btnSendMsg.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Immutable holder bound into cboRecipient; its property names are the DisplayMember and
    ''' ValueMember strings used above.
    ''' </summary>
    Public Class RecipientDisplay
        Public Sub New(ByVal sDeviceID As String, ByVal sName As String, ByVal sUserID As String)
            _DeviceID = sDeviceID
            _Name = sName
            _UserID = sUserID
        End Sub

        Private _DeviceID As String
        Public ReadOnly Property DeviceID() As String
            Get
                Return _DeviceID
            End Get
        End Property

        Private _Name As String
        Public ReadOnly Property Name() As String
            Get
                Return _Name
            End Get
        End Property

        Private _UserID As String
        Public ReadOnly Property UserID() As String
            Get
                Return _UserID
            End Get
        End Property
    End Class

End Class
End Namespace
