<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RENRENOViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.backupWebBrowser = New System.Windows.Forms.WebBrowser
        Me.SuspendLayout()
        '
        'backupWebBrowser
        '
        Me.backupWebBrowser.AllowWebBrowserDrop = False
        Me.backupWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.backupWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.backupWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.backupWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.backupWebBrowser.Name = "backupWebBrowser"
        Me.backupWebBrowser.Size = New System.Drawing.Size(667, 501)
        Me.backupWebBrowser.TabIndex = 0
        Me.backupWebBrowser.Visible = False
        Me.backupWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'RENRENOViewer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.backupWebBrowser)
        Me.Name = "RENRENOViewer"
        Me.Size = New System.Drawing.Size(667, 501)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents backupWebBrowser As System.Windows.Forms.WebBrowser

End Class
