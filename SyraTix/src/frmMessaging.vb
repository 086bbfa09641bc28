' Runs a messaging window that sends text either to all devices through the session or to one
' device, and keeps a recipient list of known participants. AddRecipient stores each device once
' in a dictionary and rebuilds the recipient combo's list, so the all-devices entry stays first,
' the specific-device entry stays last, and known recipients sit between them. The
' participant-information combo picks which RecipientDisplay property the recipient combo shows,
' and how typed text is matched to a participant when sending. Sending is possible only while the
' response source reports RWWConnected, which is read at load and again on each DevicesChanged
' event from the channel manager.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTResponseSources

Public Class frmMessaging
    Inherits CYVIRO.TTForm

    ''' <summary>
    ''' Data source of cboRecipient. Index 0 is the all-devices entry and the last index is the
    ''' specific-device entry; btnSendMsg_Click and the selection handler depend on these positions.
    ''' </summary>
    Private oRecipientComboData As ArrayList
    ''' <summary>
    ''' Keyed by device ID. It rejects repeat adds and supplies the entries placed between the two
    ''' fixed ones.
    ''' </summary>
    Private oRecipientDisplay As Dictionary(Of String, RecipientDisplay)

    ' Channel Manager objects
    Private WithEvents oChannelManager As TTChannelManager = ResponseDevices.m_oChannelManager
    ''' <summary>
    ''' Cached connection state that gates btnSendMsg in both txtMessage_TextChanged and
    ''' ToggleSendMessageOption.
    ''' </summary>
    Private m_RWWConnected As Boolean = False

    ''' <summary>
    ''' Immutable display row. The property names are used as ValueMember and DisplayMember strings,
    ''' so renaming them breaks the combo binding.
    ''' </summary>
    Public Class RecipientDisplay
        Private _DeviceID As String
        Private _Name As String
        Private _UserID As String

        Public Sub New( _
            ByVal sDeviceID As String, _
            ByVal sName As String, _
            ByVal sUserID As String _
        )
            _DeviceID = sDeviceID
            _Name = sName
            _UserID = sUserID
        End Sub

        Public ReadOnly Property DeviceID() As String
            Get
                Return _DeviceID
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return _Name
            End Get
        End Property

        Public ReadOnly Property UserID() As String
            Get
                Return _UserID
            End Get
        End Property
    End Class
    '
    ' AddRecipient
    '
    Public Sub AddRecipient(ByVal sDeviceID As String, ByVal oParticipant As TTParticipant)
        ' A repeated device ID returns with no change, so the first participant data recorded for
        ' a device is kept.
        If oRecipientDisplay.ContainsKey(sDeviceID) Then Return

        Dim oParticipantDisplay As RecipientDisplay
        Dim sText As String = ""
        ' Name and user ID fall back to the device ID. For example, a participant with empty first
        ' and last names but Userinfo "U7" gives Name equal to the device ID and UserID "U7".
        Dim sName = sDeviceID
        Dim sUserID = sDeviceID
        If oParticipant IsNot Nothing Then
            If oParticipant.FirstName <> "" Or oParticipant.LastName <> "" Then
                sName = oParticipant.DisplayName
            End If
            If oParticipant.Userinfo <> "" Then
                sUserID = oParticipant.Userinfo
            End If
        End If
        oParticipantDisplay = New RecipientDisplay(sDeviceID, sName, sUserID)
        ' The list is then rebuilt: everything between the fixed ends is removed and all
        ' dictionary values are inserted at index 1. For example, [All, R1, Specific] becomes
        ' [All, Specific], then [All, R1, R2, Specific].
        oRecipientDisplay.Add(sDeviceID, oParticipantDisplay)

        'if added participant is not already existing,
        'add to recipient combobox
        ' Clear old data
        If oRecipientComboData.Count > 2 Then oRecipientComboData.RemoveRange(1, oRecipientComboData.Count - 2)
        ' .. add again
        oRecipientComboData.InsertRange(1, oRecipientDisplay.Values)

        ' The selection is captured before rebinding because swapping the DataSource can move it.
        ' Typed text is kept when the last entry is selected, since the selection handler clears
        ' txtDevID whenever the index moves off the last entry.
        oParticipantDisplay = cboRecipient.SelectedItem

        ' Remember current text when add/remove recipients affects the controls display
        If cboRecipient.SelectedIndex = cboRecipient.Items.Count - 1 Then sText = txtDevID.Text

        ' Binding on the old source is suspended while the DataSource is swapped, then resumed;
        ' afterwards the saved item is selected again.
        cboRecipient.BindingContext(cboRecipient.DataSource).SuspendBinding()
        ' .. bind control to indexed data
        cboRecipient.DataSource = oRecipientComboData
        ' .. reset binding
        cboRecipient.BindingContext(cboRecipient.DataSource).ResumeBinding()
        ' .. do this as it appears to be reset after updates with resumebinding
        cboRecipient.SelectedItem = oParticipantDisplay

        ' Reset anything cleared by add/remove recipients from the combobox
        If sText <> "" Then txtDevID.Text = sText
    End Sub

    ''' <summary>
    ''' Both collections must exist before InitializeRecipientCombo adds the two fixed entries to
    ''' oRecipientComboData. txtDevID starts disabled until the specific-device entry is chosen.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Call RTLAlignForm(Me)
        SetFormText()

        txtDevID.Enabled = False
        ' Add any initialization after the InitializeComponent() call.
        oRecipientComboData = New ArrayList
        oRecipientDisplay = New Dictionary(Of String, RecipientDisplay)

        ' Set the participant info combo box
        InitializeParticipantInfo()
        ' Set the recipient combo box
        InitializeRecipientCombo()

    End Sub

    ''' <summary>
    ''' Sets captions from the localized Main resources.
    ''' </summary>
    Sub SetFormText()
        Me.Text = My.Resources.Main.Messaging
        btnClearHistory.Text = My.Resources.Main.ClearHist
        btnSendMsg.Text = My.Resources.Main.SendMsg
        lblSendMsg.Text = My.Resources.Main.SendMsgTo
        lblParticipantInformation.Text = My.Resources.Main.ParticipantInfoColon
    End Sub

    '
    ' InitializeParticipantInfo
    '
    Public Sub InitializeParticipantInfo()
        ' The current choice is kept by its field across a rebuild, falling back to item 0. Device
        ' ID is always item 0; the name and user-data items are added only when the session's
        ' participant list has those headers.
        Dim iIndex As Integer = 0
        Dim sField As String = Nothing
        If cboParticipantInformation.Items.Count > 0 Then
            sField = CStr(cboParticipantInformation.SelectedItem)
            cboParticipantInformation.Items.Clear()
        End If
        cboParticipantInformation.Items.Add(My.Resources.Main.FieldDevID)
        If m_oSession IsNot Nothing AndAlso _
            (m_oSession.ParticipantList.HeaderExists("firstname") Or _
                m_oSession.ParticipantList.HeaderExists("lastname")) _
        Then cboParticipantInformation.Items.Add(My.Resources.Main.FieldUserName)
        If m_oSession IsNot Nothing AndAlso _
            m_oSession.ParticipantList.HeaderExists("userid") _
        Then cboParticipantInformation.Items.Add(My.Resources.Main.FieldUserData)
        If sField IsNot Nothing Then iIndex = Math.Max(0, cboParticipantInformation.Items.IndexOf(sField))
        cboParticipantInformation.SelectedIndex = iIndex
    End Sub

    '
    ' Initialize Recipient combo box
    '
    Public Sub InitializeRecipientCombo()
        ' Both fixed entries use the same text for all three properties, so they read the same
        ' whichever DisplayMember is active.
        oRecipientComboData.Add(New RecipientDisplay(My.Resources.Main.AllDevices, My.Resources.Main.AllDevices, My.Resources.Main.AllDevices))
        oRecipientComboData.Add(New RecipientDisplay(My.Resources.Main.SpecificDev, My.Resources.Main.SpecificDev, My.Resources.Main.SpecificDev))
        cboRecipient.Items.Clear()
        cboRecipient.DataSource = oRecipientComboData
        cboRecipient.ValueMember = "DeviceID"
        cboRecipient.DisplayMember = "DeviceID"
    End Sub

    Private Sub cboRecipient_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboRecipient.SelectedIndexChanged
        ' The last entry means the device is typed in txtDevID. Any other choice disables and
        ' empties the box.
        If cboRecipient.SelectedIndex = cboRecipient.Items.Count - 1 Then
            txtDevID.Enabled = True
        Else
            txtDevID.Enabled = False
            txtDevID.Text = ""
        End If
    End Sub

    Private Sub cboParticipantInformation_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboParticipantInformation.SelectedIndexChanged
        ' The chosen field text sets which property the recipient combo displays. The same field
        ' also decides how btnSendMsg_Click looks up typed text, and an unmatched value leaves
        ' DisplayMember as it was.
        Select Case CStr(cboParticipantInformation.SelectedItem)
            Case My.Resources.Main.FieldDevID
                cboRecipient.DisplayMember = "DeviceID"
            Case My.Resources.Main.FieldUserName
                cboRecipient.DisplayMember = "Name"
            Case My.Resources.Main.FieldUserData
                cboRecipient.DisplayMember = "UserID"
        End Select
    End Sub

    ''' <summary>
    ''' Clears both the on-screen history and the session's stored feedback.
    ''' </summary>
    Private Sub btnClearHistory_Click(sender As Object, e As System.EventArgs) Handles btnClearHistory.Click
        txtMsgHistory.Clear()
        If m_oSession IsNot Nothing Then
            m_oSession.ResetUserFeedback()
        End If
    End Sub

    ''' <summary>
    ''' Dispatches by recipient index: 0 broadcasts, the last index resolves typed text, and middle
    ''' indexes use the chosen recipient. An empty message, empty typed ID, unknown participant or
    ''' missing device exits without clearing the message or recording feedback.
    ''' </summary>
    Private Sub btnSendMsg_Click(sender As System.Object, e As System.EventArgs) Handles btnSendMsg.Click

        ' check if cboRecipient is All Devices
        If cboRecipient.SelectedIndex = 0 AndAlso txtMessage.Text <> "" Then
            ' Send Message and add feedback to form
            SendSessionMessage(txtMessage.Text)
            MessagingForm.AddFeedback("", txtDevID.Text, txtMessage.Text)
        ElseIf cboRecipient.SelectedIndex = (cboRecipient.Items.Count - 1) AndAlso _
               txtDevID.Text <> "" And txtMessage.Text <> "" Then
            Dim oParticipant As TTParticipant = Nothing
            Dim strDevice As String
            ' The participant-information field decides whether the typed text is treated as a
            ' device ID, a display name or user data.
            Dim strField As String = cboParticipantInformation.SelectedItem
            Select Case strField
                Case My.Resources.Main.FieldDevID
                    oParticipant = m_oSession.ParticipantList.Participants(txtDevID.Text)
                Case My.Resources.Main.FieldUserName
                    oParticipant = m_oSession.ParticipantList.FindParticipantByDisplayName(txtDevID.Text)
                Case My.Resources.Main.FieldUserData
                    oParticipant = m_oSession.ParticipantList.FindParticipantByUserID(txtDevID.Text)
            End Select
            ' try with devID which is what its supposed to be a device id
            If oParticipant Is Nothing Then
                ' If a name or user-data lookup finds nothing, the text is retried as a device ID.
                ' For example, "1A2B" under the user-name field falls back to
                ' Participants("1A2B").
                If strField <> My.Resources.Main.FieldDevID Then oParticipant = m_oSession.ParticipantList.Participants(txtDevID.Text)
            End If

            ' no participant found
            If oParticipant Is Nothing Then Exit Sub

            ' The assigned device is preferred, otherwise the participant's first device is used.
            ' With neither, nothing is sent.
            strDevice = oParticipant.AssignedDeviceID
            If strDevice = "" AndAlso oParticipant.DeviceCount > 0 Then strDevice = oParticipant.Device(0)

            If strDevice <> "" Then
                ' Send Message and add feedback to form
                SendDeviceMessage(strDevice, txtMessage.Text)
                MessagingForm.AddFeedback("", strDevice, txtMessage.Text)
            Else
                Exit Sub
            End If
        ElseIf cboRecipient.SelectedIndex > 0 AndAlso _
               cboRecipient.SelectedIndex < (cboRecipient.Items.Count - 1) AndAlso _
               txtMessage.Text <> "" Then
            ' Middle entries are RecipientDisplay objects, so the send always uses DeviceID,
            ' whatever the combo displays.
            Dim oRecipient As RecipientDisplay = cboRecipient.SelectedItem
            If oRecipient Is Nothing Then Exit Sub

            ' Send Message and add feedback to form
            SendDeviceMessage(oRecipient.DeviceID, txtMessage.Text)
            MessagingForm.AddFeedback("", oRecipient.DeviceID, txtMessage.Text)
        Else
            Exit Sub
        End If

        ' Add the feedback to the session object
        If m_oSession IsNot Nothing Then
            ' Reached only after one of the three send paths has sent, and stamped with the
            ' current time.
            m_oSession.AddFeedback("P", txtMessage.Text, Now)
        End If

        ' Clearing the message raises TextChanged, which disables the send button again.
        txtMessage.Text = ""
    End Sub

    Private Sub frmMessaging_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' Each activation raises the messages-viewed event on MessagingForm.
        MessagingForm.RaiseMessagesViewedEvent()
    End Sub

    Private Sub frmMessaging_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing by the user only hides the form, so history and recipients survive for reuse. The
        ' main window's messaging button is deselected to match. Exit or shutdown closes it.
        If e.CloseReason <> CloseReason.UserClosing Then Return
        Me.Hide()
        e.Cancel = True
        If Not IsNothing(ControlModule.m_ofrmMain) Then
            ControlModule.m_ofrmMain.btnMessaging.Selected = False
        End If
    End Sub

    Private Sub frmMessaging_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' The connection state is read once here and refreshed only by DevicesChanged.
        m_RWWConnected = ResponseDevices.m_oResponseSource.RWWConnected

        ToggleSendMessageOption(m_RWWConnected)

    End Sub

    Private Sub frmMessaging_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' Repaints the whole form after each resize.
        Me.Refresh()
    End Sub

    Private Sub txtMessage_TextChanged(sender As Object, e As System.EventArgs) Handles txtMessage.TextChanged
        ' Mirrors ToggleSendMessageOption, so both places agree that sending needs text and a
        ' connection.
        If txtMessage.Text.Length > 0 AndAlso m_RWWConnected Then
            btnSendMsg.Enabled = True
        Else
            btnSendMsg.Enabled = False
        End If
    End Sub

    Private Sub oChannelManager_DevicesChanged() Handles oChannelManager.DevicesChanged

        ' Re-reads the connection whenever the channel manager reports a device change.
        m_RWWConnected = ResponseDevices.m_oResponseSource.RWWConnected
        ToggleSendMessageOption(m_RWWConnected)

    End Sub

    ''' <summary>
    ''' When disconnected, the recipient combo is also disabled. When connected, the send button
    ''' still needs a non-empty message.
    ''' </summary>
    Private Sub ToggleSendMessageOption(ByVal enabled As Boolean)
        cboRecipient.Enabled = enabled
        btnSendMsg.Enabled = enabled AndAlso txtMessage.Text.Length > 0
    End Sub

End Class
