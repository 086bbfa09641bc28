<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResponseGrid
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResponseGrid))
        Me.tmrRotate = New System.Windows.Forms.Timer(Me.components)
        Me.pnlControls = New VelmeNix.GridPanel
        Me.lblRotate = New System.Windows.Forms.Label
        Me.btnBack = New VelmeNix.GridButton
        Me.btnForward = New VelmeNix.GridButton
        Me.lblFontSize = New System.Windows.Forms.Label
        Me.btnSmaller = New VelmeNix.GridButton
        Me.btnLarger = New VelmeNix.GridButton
        Me.pnlControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrRotate
        '
        Me.tmrRotate.Enabled = True
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.BackColor = System.Drawing.Color.Black
        Me.pnlControls.Controls.Add(Me.lblRotate)
        Me.pnlControls.Controls.Add(Me.btnBack)
        Me.pnlControls.Controls.Add(Me.btnForward)
        Me.pnlControls.Controls.Add(Me.lblFontSize)
        Me.pnlControls.Controls.Add(Me.btnSmaller)
        Me.pnlControls.Controls.Add(Me.btnLarger)
        Me.pnlControls.Location = New System.Drawing.Point(2, 217)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(162, 66)
        Me.pnlControls.TabIndex = 0
        Me.pnlControls.TransparentColor = System.Drawing.Color.Black
        '
        'lblRotate
        '
        Me.lblRotate.ForeColor = System.Drawing.Color.White
        Me.lblRotate.Location = New System.Drawing.Point(0, 1)
        Me.lblRotate.Name = "lblRotate"
        Me.lblRotate.Size = New System.Drawing.Size(80, 30)
        Me.lblRotate.TabIndex = 5
        Me.lblRotate.Text = "Rotate"
        Me.lblRotate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBack.BackColor = System.Drawing.Color.LightGray
        Me.btnBack.ButtonImage = VelmeNix.GridButton.ImageType.LeftArrow
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.Black
        Me.btnBack.Location = New System.Drawing.Point(10, 34)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(30, 30)
        Me.btnBack.TabIndex = 2
        Me.btnBack.TabStop = False
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnForward
        '
        Me.btnForward.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnForward.BackColor = System.Drawing.Color.LightGray
        Me.btnForward.ButtonImage = VelmeNix.GridButton.ImageType.RightArrow
        Me.btnForward.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnForward.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnForward.ForeColor = System.Drawing.Color.Black
        Me.btnForward.Location = New System.Drawing.Point(41, 34)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Size = New System.Drawing.Size(30, 30)
        Me.btnForward.TabIndex = 3
        Me.btnForward.TabStop = False
        Me.btnForward.UseVisualStyleBackColor = False
        '
        'lblFontSize
        '
        Me.lblFontSize.ForeColor = System.Drawing.Color.White
        Me.lblFontSize.Location = New System.Drawing.Point(81, 1)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Size = New System.Drawing.Size(80, 30)
        Me.lblFontSize.TabIndex = 4
        Me.lblFontSize.Text = "Font Size:  8"
        Me.lblFontSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSmaller
        '
        Me.btnSmaller.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSmaller.BackColor = System.Drawing.Color.LightGray
        Me.btnSmaller.ButtonImage = VelmeNix.GridButton.ImageType.None
        Me.btnSmaller.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSmaller.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSmaller.Location = New System.Drawing.Point(85, 33)
        Me.btnSmaller.Name = "btnSmaller"
        Me.btnSmaller.Size = New System.Drawing.Size(30, 30)
        Me.btnSmaller.TabIndex = 0
        Me.btnSmaller.TabStop = False
        Me.btnSmaller.Text = "A"
        Me.btnSmaller.UseVisualStyleBackColor = False
        '
        'btnLarger
        '
        Me.btnLarger.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLarger.BackColor = System.Drawing.Color.LightGray
        Me.btnLarger.ButtonImage = VelmeNix.GridButton.ImageType.None
        Me.btnLarger.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLarger.Font = New System.Drawing.Font("Times New Roman", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLarger.Location = New System.Drawing.Point(121, 33)
        Me.btnLarger.Name = "btnLarger"
        Me.btnLarger.Size = New System.Drawing.Size(30, 30)
        Me.btnLarger.TabIndex = 1
        Me.btnLarger.TabStop = False
        Me.btnLarger.Text = "A"
        Me.btnLarger.UseVisualStyleBackColor = False
        '
        'frmResponseGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(569, 286)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(196, 80)
        Me.Name = "frmResponseGrid"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Response Grid"
        Me.TopMost = True
        Me.pnlControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrRotate As System.Windows.Forms.Timer
    Friend WithEvents pnlControls As GridPanel
    Friend WithEvents btnLarger As GridButton
    Friend WithEvents btnSmaller As GridButton
    Friend WithEvents btnForward As GridButton
    Friend WithEvents btnBack As GridButton
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents lblRotate As System.Windows.Forms.Label
End Class
