<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPDFView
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
        Me.pdfViewerControl = New PdfViewer4WinNet.PdfViewer
        Me.SuspendLayout()
        '
        'pdfViewerControl
        '
        Me.pdfViewerControl.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pdfViewerControl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pdfViewerControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pdfViewerControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pdfViewerControl.LicenseKey = Nothing
        Me.pdfViewerControl.Location = New System.Drawing.Point(0, 0)
        Me.pdfViewerControl.Name = "pdfViewerControl"
        Me.pdfViewerControl.OpenPassword = ""
        Me.pdfViewerControl.ShowToolbarMode = PdfViewer4WinNet.ShowToolbarMode.Off
        Me.pdfViewerControl.Size = New System.Drawing.Size(584, 562)
        Me.pdfViewerControl.TabIndex = 8
        Me.pdfViewerControl.ZoomPercentage = CType(-1.0!, Single)
        '
        'frmPDFView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 562)
        Me.Controls.Add(Me.pdfViewerControl)
        Me.Name = "frmPDFView"
        Me.ShowIcon = False
        Me.Text = "Print Preview"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents pdfViewerControl As PdfViewer4WinNet.PdfViewer

End Class
