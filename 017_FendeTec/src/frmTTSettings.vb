Imports System.ComponentModel

''' <summary>
''' The settings dialog of DisplaySettings and DisplayHardwareSettings: the settings object in a
''' property grid (for the hardware settings only its Category("Hardware") members), OK and Cancel.
''' </summary>
Friend Class frmTTSettings
    Inherits Form

    Private WithEvents pgSettings As New PropertyGrid
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button

    Public Sub New(ByVal oSettings As TTSettings, ByVal bHardware As Boolean)
        Text = If(bHardware, "DraleZa Hardware Settings", "DraleZa Settings")
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(460, 520)
        ShowInTaskbar = False

        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = My.Resources.Main.btnCancel
        btnCancel.DialogResult = DialogResult.Cancel
        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
        pnlButtons.Controls.AddRange(New Control() {btnCancel, btnOK})

        pgSettings.Dock = DockStyle.Fill
        If bHardware Then pgSettings.BrowsableAttributes = New AttributeCollection(New CategoryAttribute("Hardware"))
        pgSettings.SelectedObject = oSettings

        Controls.Add(pgSettings)
        Controls.Add(pnlButtons)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub
End Class
