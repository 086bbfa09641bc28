<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPresentation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPresentation))
        Me.wbPresentation = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'wbPresentation
        '
        Me.wbPresentation.AllowWebBrowserDrop = False
        Me.wbPresentation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbPresentation.IsWebBrowserContextMenuEnabled = False
        Me.wbPresentation.Location = New System.Drawing.Point(0, 0)
        Me.wbPresentation.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbPresentation.Name = "wbPresentation"
        Me.wbPresentation.ScriptErrorsSuppressed = True
        Me.wbPresentation.Size = New System.Drawing.Size(1016, 734)
        Me.wbPresentation.TabIndex = 0
        Me.wbPresentation.TabStop = False
        Me.wbPresentation.WebBrowserShortcutsEnabled = False
        '
        'frmPresentation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.wbPresentation)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(117, 66)
        Me.Name = "frmPresentation"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wbPresentation As System.Windows.Forms.WebBrowser
End Class
