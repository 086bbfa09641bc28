<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReports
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
        Me.SoldeTec1 = New Lorvonia.SoldeTec.SoldeTec
        Me.SuspendLayout()
        '
        'SoldeTec1
        '
        Me.SoldeTec1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SoldeTec1.Location = New System.Drawing.Point(0, 0)
        Me.SoldeTec1.Name = "SoldeTec1"
        Me.SoldeTec1.Size = New System.Drawing.Size(747, 451)
        Me.SoldeTec1.TabIndex = 0
        '
        'frmReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(747, 451)
        Me.Controls.Add(Me.SoldeTec1)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(763, 489)
        Me.Name = "frmReports"
        Me.ShowIcon = False
        Me.Text = "DraleZa Reports"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SoldeTec1 As Lorvonia.SoldeTec.SoldeTec
End Class
