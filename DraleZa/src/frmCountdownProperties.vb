''' <summary>
''' The countdown timer's properties on a polling slide: its length in seconds (1 to 999) and an
''' optional sound file played while it runs. The caller reads nudSeconds and txtSoundFile after OK.
''' </summary>
Public Class frmCountdownProperties
    Inherits CYVIRO.TTForm

    ''' <summary>
    ''' Friend so the caller can read Value after OK; Minimum and Maximum below limit it to 1 to
    ''' 999.
    ''' </summary>
    Friend nudSeconds As New NumericUpDown
    Friend txtSoundFile As New TextBox
    ''' <summary>
    ''' Only this button needs WithEvents, because OK and Cancel close the dialog through their
    ''' DialogResult rather than a handler.
    ''' </summary>
    Private WithEvents btnBrowse As New Button
    Private btnOK As New Button
    Private btnCancel As New Button

    Public Sub New()
        Dim lblSeconds As New Label With {.Text = "Seconds:", .Location = New Point(12, 15), .Size = New Size(80, 20)}
        nudSeconds.SetBounds(95, 12, 70, 22)
        ' The range is set before Value, so the default of 30 is checked against 1 to 999; a value
        ' outside the range would throw ArgumentOutOfRangeException.
        nudSeconds.Minimum = 1
        nudSeconds.Maximum = 999
        nudSeconds.Value = 30
        Dim lblSound As New Label With {.Text = "Sound file:", .Location = New Point(12, 46), .Size = New Size(80, 20)}
        txtSoundFile.SetBounds(95, 43, 220, 22)
        btnBrowse.SetBounds(321, 42, 30, 24)
        btnBrowse.Text = "..."
        btnOK.SetBounds(195, 80, 75, 26)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.SetBounds(276, 80, 75, 26)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange(New Control() {lblSeconds, nudSeconds, lblSound, txtSoundFile, btnBrowse, btnOK, btnCancel})
        ' Enter then acts as OK and Esc as Cancel.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(363, 118)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowIcon = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Countdown Timer Properties"
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Sound Files (*.wav;*.mp3;*.wma)|*.wav;*.mp3;*.wma|All Files (*.*)|*.*"
            ' Cancelling the picker leaves any typed path untouched, and the All Files filter lets
            ' non-sound files through.
            If dlg.ShowDialog() = DialogResult.OK Then txtSoundFile.Text = dlg.FileName
        End Using
    End Sub

End Class
