''' <summary>
''' A dialog for viewing, pairing or clearing the presenter card device ID stored in g_oSettings.
''' The constructor shows the stored ID and the current channels, using the none text for empty
''' values. PairNewPresenterCard only stages an ID on the form. The settings change only through
''' SaveChanges: Pair writes the staged or stored ID, and Clear writes an empty string. Both buttons
''' then close the form, while Cancel closes it without writing anything.
''' </summary>
Public Class PresenterCardPair
    ''' <summary>
    ''' Holds the ID that Pair will save. It starts empty, is loaded from settings in the
    ''' constructor, and can be replaced by PairNewPresenterCard.
    ''' </summary>
    Public sCurrentDeviceId As String = ""

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Sets every caption to its default first, so the channel and device labels set below must
        ' come after this call or they would be reset to the none text.
        SetFormText()
        Dim sDeviceId As String = g_oSettings.PresentationCardPairedDeviceId
        ' Copied before the next line substitutes the none text, so this field keeps the raw
        ' stored ID and the placeholder only reaches the label.
        sCurrentDeviceId = sDeviceId
        If sDeviceId Is String.Empty Then sDeviceId = My.Resources.Main.PresCardForm_None
        If ResponseDevices.Channels Is String.Empty Then
            lblPresCardPairCurChanValue.Text = My.Resources.Main.PresCardForm_None
        Else
            lblPresCardPairCurChanValue.Text = ResponseDevices.Channels
        End If
        lblPresCardPairDeviceId.Text = sDeviceId
        ' Pair stays off until a device ID is known; an ID that equals the none text also
        ' counts as unpaired.
        If sCurrentDeviceId Is String.Empty OrElse sCurrentDeviceId = My.Resources.Main.PresCardForm_None Then btnPresPair.Enabled = False

    End Sub
    ''' <summary>
    ''' An empty ID is ignored, which leaves any staged ID and the Pair button as they were. Nothing
    ''' is saved until Pair is clicked.
    ''' </summary>
    Public Sub PairNewPresenterCard(ByRef sNewDeviceId As String)
        If sNewDeviceId Is String.Empty Then Exit Sub
        lblPresCardPairDeviceId.Text = sNewDeviceId
        sCurrentDeviceId = sNewDeviceId
        btnPresPair.Enabled = True
    End Sub
    Private Sub SetFormText()
        Me.Text = "DraleZa"
        lblPresCardPairTitle.Text = My.Resources.Main.PresCardForm_Title
        lblPresCardPairCurChanDesc.Text = My.Resources.Main.PresCardForm_CurChanDesc
        lblPresCardPairCurChanValue.Text = My.Resources.Main.PresCardForm_None
        lblPresCardPairDeviceIdDesc.Text = My.Resources.Main.PresCardForm_DeviceIdDesc
        lblPresCardPairDeviceId.Text = My.Resources.Main.PresCardForm_None
        btnClearPairedDevice.Text = My.Resources.Main.PresCardForm_btnClear
        btnPresPairCancel.Text = My.Resources.Main.btnCancel
        btnPresPair.Text = My.Resources.Main.PresCardForm_btnPair
    End Sub
    Private Sub btnPresPairCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPresPairCancel.Click
        ' Nothing is written to settings, so an ID staged by PairNewPresenterCard is dropped.
        Me.Close()
    End Sub
    Private Sub btnClearPairedDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearPairedDevice.Click
        lblPresCardPairDeviceId.Text = My.Resources.Main.PresCardForm_None
        ' Stores an empty string, which the constructor check treats as
        ' unpaired.
        SaveChanges(String.Empty)
        Me.Close()
    End Sub
    Private Sub btnPresPair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPresPair.Click
        ' Saves whichever ID was last staged, or the one loaded from settings if none was staged.
        SaveChanges(sCurrentDeviceId)
        Me.Close()
    End Sub
    ''' <summary>
    ''' The only place this form writes the pairing to g_oSettings.
    ''' </summary>
    Private Sub SaveChanges(ByRef sDeviceId As String)
        g_oSettings.PresentationCardPairedDeviceId = sDeviceId
    End Sub
End Class
