<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTWavesForm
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlBottom = New CYVIRO.TTPanel
        Me.pnlTop = New CYVIRO.TTPanel
        Me.picBottom = New System.Windows.Forms.PictureBox
        Me.picTop = New System.Windows.Forms.PictureBox
        CType(Me.picBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.DrawGlossGradient = False
        Me.pnlBottom.DrawPill = False
        Me.pnlBottom.FillArea = False
        Me.pnlBottom.InvertDrawGradientFill = True
        Me.pnlBottom.Location = New System.Drawing.Point(0, 617)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.PillFillColor = System.Drawing.Color.White
        Me.pnlBottom.PillHeight = 8
        Me.pnlBottom.PillText = Nothing
        Me.pnlBottom.Size = New System.Drawing.Size(724, 10)
        Me.pnlBottom.TabIndex = 2
        Me.pnlBottom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.DrawDarkGradient = True
        Me.pnlTop.DrawGlossGradient = False
        Me.pnlTop.DrawPill = False
        Me.pnlTop.FillArea = False
        Me.pnlTop.InvertDrawGradientFill = True
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.PillFillColor = System.Drawing.Color.White
        Me.pnlTop.PillHeight = 8
        Me.pnlTop.PillText = Nothing
        Me.pnlTop.Size = New System.Drawing.Size(724, 10)
        Me.pnlTop.TabIndex = 0
        Me.pnlTop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'picBottom
        '
        Me.picBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picBottom.Image = My.Resources.Resources.PhoenixWaveBottomTransparent
        Me.picBottom.Location = New System.Drawing.Point(0, 587)
        Me.picBottom.Name = "picBottom"
        Me.picBottom.Size = New System.Drawing.Size(724, 30)
        Me.picBottom.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBottom.TabIndex = 3
        Me.picBottom.TabStop = False
        '
        'picTop
        '
        Me.picTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.picTop.Image = My.Resources.Resources.PhoenixWaveTopTransparent
        Me.picTop.Location = New System.Drawing.Point(0, 10)
        Me.picTop.Name = "picTop"
        Me.picTop.Size = New System.Drawing.Size(724, 30)
        Me.picTop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTop.TabIndex = 1
        Me.picTop.TabStop = False
        '
        'TTWavesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(724, 627)

        Me.Controls.Add(Me.picBottom)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.picTop)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "TTWavesForm"
        Me.Text = "TTWavesForm"
        CType(Me.picBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents pnlTop As CYVIRO.TTPanel
    Public WithEvents picTop As System.Windows.Forms.PictureBox
    Public WithEvents picBottom As System.Windows.Forms.PictureBox
    Public WithEvents pnlBottom As CYVIRO.TTPanel

End Class
