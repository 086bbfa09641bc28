<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportPrinter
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
        Me.pdfViewer = New RENRENO.RENRENOViewer
        Me.SuspendLayout()
        '
        'pdfViewer
        '
        Me.pdfViewer.BackupBrowserEnabled = False
        Me.pdfViewer.ConversionTimeoutSeconds = 120
        Me.pdfViewer.CurrentPage = -1
        Me.pdfViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pdfViewer.Location = New System.Drawing.Point(0, 0)
        Me.pdfViewer.Name = "pdfViewer"
        Me.pdfViewer.PageLayout = PdfViewer4WinNet.PageLayoutMode.SinglePage
        Me.pdfViewer.ShowBookmarkPane = True
        Me.pdfViewer.ShowToolbar = True
        Me.pdfViewer.Size = New System.Drawing.Size(584, 562)
        Me.pdfViewer.TabIndex = 0
        Me.pdfViewer.ZoomPercentage = -1
        '
        'frmReportPrinter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 562)
        Me.Controls.Add(Me.pdfViewer)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmReportPrinter"
        Me.ShowIcon = False
        Me.Text = "Print Preview"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pdfViewer As RENRENO.RENRENOViewer
End Class
