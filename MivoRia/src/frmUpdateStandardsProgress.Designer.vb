<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateStandardsProgress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblUpdating = New System.Windows.Forms.Label()
        Me.proUpdatingStandards = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'lblUpdating
        '
        Me.lblUpdating.Location = New System.Drawing.Point(12, 9)
        Me.lblUpdating.Name = "lblUpdating"
        Me.lblUpdating.Size = New System.Drawing.Size(300, 20)
        Me.lblUpdating.Text = "Updating standards..."
        '
        'proUpdatingStandards
        '
        Me.proUpdatingStandards.Location = New System.Drawing.Point(12, 32)
        Me.proUpdatingStandards.Name = "proUpdatingStandards"
        Me.proUpdatingStandards.Size = New System.Drawing.Size(300, 23)
        '
        'frmUpdateStandardsProgress
        '
        Me.ClientSize = New System.Drawing.Size(324, 67)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblUpdating)
        Me.Controls.Add(Me.proUpdatingStandards)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmUpdateStandardsProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Standards Updates"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblUpdating As System.Windows.Forms.Label
    Friend WithEvents proUpdatingStandards As System.Windows.Forms.ProgressBar
End Class
