''' <summary>
''' Asked at connection when another version of the add-in is already connected: keep this version
''' (the other is disconnected) or the other one (this one gives way). Closing the window decides
''' nothing.
''' </summary>
Public Class frmAddinConflict
    Inherits CYVIRO.TTForm

    Public Enum TPVersion
        None = -1
        NewTP = 0
        OldTP = 1
    End Enum

    Public eTPLaunchVersion As TPVersion = TPVersion.None

    Private WithEvents btnNewTP As New Button
    Private WithEvents btnOldTP As New Button

    Public Sub New()
        Dim lblMessage As New Label With {.Location = New Point(12, 12), .Size = New Size(356, 48),
            .Text = "Another version of DraleZa is loaded in PowerPoint. Only one version can run at a time. Which version do you want to use?"}
        btnNewTP.SetBounds(12, 70, 175, 26)
        btnNewTP.Text = "This version"
        btnOldTP.SetBounds(193, 70, 175, 26)
        btnOldTP.Text = "The version already loaded"
        Me.Controls.AddRange(New Control() {lblMessage, btnNewTP, btnOldTP})
        Me.ClientSize = New Size(380, 108)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "DraleZa"
    End Sub

    Private Sub btnNewTP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNewTP.Click
        eTPLaunchVersion = TPVersion.NewTP
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnOldTP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOldTP.Click
        eTPLaunchVersion = TPVersion.OldTP
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
