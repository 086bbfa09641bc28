Imports SyraTix.ControlModule
Public Class PresenterCardPair

    Public sCurrentDeviceId As String = ""

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


        'Set Form Text
        SetFormText()

        ' Assign values to the form controls
        Dim sDeviceId As String = g_oSettings.PresentationCardPairedDeviceId
        sCurrentDeviceId = sDeviceId
        If String.IsNullOrEmpty(sDeviceId) Then
            sDeviceId = My.Resources.Main.PresCardForm_None
        End If
        If String.IsNullOrEmpty(ResponseDevices.Channels) Then
            lblPresCardPairCurChanValue.Text = My.Resources.Main.PresCardForm_None
        Else
            lblPresCardPairCurChanValue.Text = ResponseDevices.Channels
        End If

        lblPresCardPairDeviceId.Text = sDeviceId

        ' Clear saves the None resource text rather than an empty string, so both values mean no
        ' device is paired and Pair stays disabled.
        If String.IsNullOrEmpty(sCurrentDeviceId) OrElse (sCurrentDeviceId = My.Resources.Main.PresCardForm_None) Then
            btnPresPair.Enabled = False
        End If

        ' This field refers to the form only while it is open; FormClosing sets it back to
        ' Nothing.
        m_ofrmPresenterCardPair = Me

    End Sub


    ''' <summary>
    ''' An empty ID is ignored. A new ID is kept only in the form and reaches the settings only when
    ''' Pair is clicked.
    ''' </summary>
    Public Sub PairNewPresenterCard(ByRef sNewDeviceId As String)
        If Not String.IsNullOrEmpty(sNewDeviceId) Then
            ' Update the form control and set save the device id for later saving if OK is pressed
            lblPresCardPairDeviceId.Text = sNewDeviceId
            sCurrentDeviceId = sNewDeviceId
            btnPresPair.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This overwrites both value labels with the None text, so it must run before the constructor
    ''' fills in the real values.
    ''' </summary>
    Private Sub SetFormText()
        Me.Text = "DraleZa"
        Me.lblPresCardPairTitle.Text = My.Resources.Main.PresCardForm_Title
        Me.lblPresCardPairCurChanDesc.Text = My.Resources.Main.PresCardForm_CurChanDesc
        Me.lblPresCardPairCurChanValue.Text = My.Resources.Main.PresCardForm_None
        Me.lblPresCardPairDeviceIdDesc.Text = My.Resources.Main.PresCardForm_DeviceIdDesc
        Me.lblPresCardPairDeviceId.Text = My.Resources.Main.PresCardForm_None
        Me.btnClearPairedDevice.Text = My.Resources.Main.PresCardForm_btnClear
        Me.btnPresPairCancel.Text = My.Resources.Main.btnCancel
        Me.btnPresPair.Text = My.Resources.Main.PresCardForm_btnPair
    End Sub

    ''' <summary>
    ''' Closes without saving, so any ID detected since opening is discarded.
    ''' </summary>
    Private Sub btnPresPairCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPresPairCancel.Click
        ' Do nothing - close the form
        Me.Close()
    End Sub

    Private Sub btnClearPairedDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearPairedDevice.Click
        ' Save the current device ID of None, and close the form
        lblPresCardPairDeviceId.Text = My.Resources.Main.PresCardForm_None
        SaveChanges(My.Resources.Main.PresCardForm_None)
        Me.Close()
    End Sub

    Private Sub btnPresPair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPresPair.Click
        ' Save the current device ID, and close the form
        SaveChanges(sCurrentDeviceId)
        Me.Close()
    End Sub

    Private Sub SaveChanges(ByRef sDeviceId As String)
        g_oSettings.PresentationCardPairedDeviceId = sDeviceId
    End Sub


    Private Sub PresenterCardPair_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        m_ofrmPresenterCardPair = Nothing
    End Sub
End Class
