<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateStandards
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
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lstStandards = New System.Windows.Forms.ListBox()
        Me.cbDontAskAgain = New System.Windows.Forms.CheckBox()
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(12, 9)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(300, 32)
        Me.lblMessage.Text = "Updates are available for the following standards. Do you want to download them now?"
        '
        'lstStandards
        '
        Me.lstStandards.Location = New System.Drawing.Point(12, 44)
        Me.lstStandards.Name = "lstStandards"
        Me.lstStandards.Size = New System.Drawing.Size(300, 95)
        '
        'cbDontAskAgain
        '
        Me.cbDontAskAgain.Location = New System.Drawing.Point(12, 146)
        Me.cbDontAskAgain.Name = "cbDontAskAgain"
        Me.cbDontAskAgain.Size = New System.Drawing.Size(300, 20)
        Me.cbDontAskAgain.Text = "Don't ask me again"
        '
        'btnYes
        '
        Me.btnYes.Location = New System.Drawing.Point(156, 174)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(75, 23)
        Me.btnYes.Text = "Yes"
        '
        'btnNo
        '
        Me.btnNo.Location = New System.Drawing.Point(237, 174)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(75, 23)
        Me.btnNo.Text = "No"
        '
        'frmUpdateStandards
        '
        Me.ClientSize = New System.Drawing.Size(324, 209)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lstStandards)
        Me.Controls.Add(Me.cbDontAskAgain)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.btnNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdateStandards"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Standards Updates"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lstStandards As System.Windows.Forms.ListBox
    Friend WithEvents cbDontAskAgain As System.Windows.Forms.CheckBox
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
End Class
