Imports System.ComponentModel

''' <summary>
''' The settings dialog of DisplaySettings and DisplayHardwareSettings: the settings object in a
''' property grid (for the hardware settings only its Category("Hardware") members), OK and Cancel.
''' Its buttons pair a presenter card (PresenterCardPair), let in an iPad that waits for its challenge
''' code (PresenterWare, frmAuthentication) and, in the settings, apply the selected per-slide setting
''' to all slides (ApplyAll).
''' </summary>
Friend Class frmTTSettings
    Inherits Form

    Private WithEvents pgSettings As New PropertyGrid
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button
    Private WithEvents btnPresenterCard As New Button With {.Name = "btnPresenterCard", .Text = "Presenter Card...", .AutoSize = True}
    Private WithEvents btnPresenterWare As New Button With {.Name = "btnPresenterWare", .Text = "PresenterWare...", .AutoSize = True}
    Private WithEvents btnApplyAll As New Button With {.Name = "btnApplyAll", .Text = "Apply to All Slides", .AutoSize = True, .Enabled = False}
    Private ReadOnly oSettings As TTSettings

    Public Sub New(ByVal oSettings As TTSettings, ByVal bHardware As Boolean)
        Me.oSettings = oSettings
        Text = If(bHardware, "DraleZa Hardware Settings", "DraleZa Settings")
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(560, 520)
        ShowInTaskbar = False

        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = My.Resources.Main.btnCancel
        btnCancel.DialogResult = DialogResult.Cancel
        btnPresenterWare.Enabled = ResponseDevices.m_oPresenterware IsNot Nothing AndAlso ResponseDevices.m_oPresenterware.WaitingForAuthentication
        btnApplyAll.Visible = Not bHardware
        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
        pnlButtons.Controls.AddRange(New Control() {btnCancel, btnOK, btnApplyAll, btnPresenterWare, btnPresenterCard})

        pgSettings.Dock = DockStyle.Fill
        ' Mono's grid keeps new BrowsableAttributes only once its getter has made the default ones.
        If bHardware AndAlso pgSettings.BrowsableAttributes IsNot Nothing Then pgSettings.BrowsableAttributes = New AttributeCollection(New CategoryAttribute("Hardware"))
        pgSettings.SelectedObject = oSettings

        Controls.Add(pgSettings)
        Controls.Add(pnlButtons)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Sub btnPresenterCard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPresenterCard.Click
        ResponseDevices.ShowPresenterCardPair()
        pgSettings.Refresh()
    End Sub

    Private Sub btnPresenterWare_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPresenterWare.Click
        m_ofrmAuthenticate = New Lorvonia.TTResponseSources.frmAuthentication(ResponseDevices.m_oPresenterware)
        m_ofrmAuthenticate.ShowDialog()
        m_ofrmAuthenticate = Nothing
    End Sub

    Private Sub pgSettings_SelectedGridItemChanged(ByVal sender As Object, ByVal e As SelectedGridItemChangedEventArgs) Handles pgSettings.SelectedGridItemChanged
        btnApplyAll.Enabled = e.NewSelection IsNot Nothing AndAlso e.NewSelection.PropertyDescriptor IsNot Nothing AndAlso TTSettings.SlideSetting(e.NewSelection.PropertyDescriptor.Name) IsNot Nothing
    End Sub

    Private Sub btnApplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApplyAll.Click
        oSettings.ApplyToAllSlides(pgSettings.SelectedGridItem.PropertyDescriptor.Name, CStr(pgSettings.SelectedGridItem.Value))
    End Sub
End Class
