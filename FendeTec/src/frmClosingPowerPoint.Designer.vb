<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClosingPowerPoint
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmClosingPowerPoint))
        Me.lblCleanup = New CYVIRO.TTLabel
        Me.SuspendLayout()
        '
        'lblCleanup
        '
        Me.lblCleanup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCleanup.ForeColor = System.Drawing.Color.Black
        Me.lblCleanup.Location = New System.Drawing.Point(2, 9)
        Me.lblCleanup.Name = "lblCleanup"
        Me.lblCleanup.Size = New System.Drawing.Size(204, 53)
        Me.lblCleanup.TabIndex = 0
        Me.lblCleanup.Text = "PowerPoint is shutting down. Please wait while DraleZa cleans up temporary f" & _
            "iles."
        '
        'frmClosingPowerPoint
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(218, 68)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblCleanup)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmClosingPowerPoint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DraleZa"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCleanup As CYVIRO.TTLabel
End Class
