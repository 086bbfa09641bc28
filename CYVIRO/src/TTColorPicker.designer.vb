<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTColorPicker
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
        Me.gbColor = New CYVIRO.TTGroupBox()
        Me.SuspendLayout()
        '
        'gbColor
        '
        Me.gbColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gbColor.BorderColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.gbColor.BorderThickness = 1
        Me.gbColor.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.gbColor.CornerRadius = 0
        Me.gbColor.DrawGradientBox = False
        Me.gbColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbColor.GradientColor1 = System.Drawing.Color.Empty
        Me.gbColor.GradientColor2 = System.Drawing.Color.Empty
        Me.gbColor.Location = New System.Drawing.Point(4, 2)
        Me.gbColor.Name = "gbColor"
        Me.gbColor.Size = New System.Drawing.Size(49, 13)
        Me.gbColor.TabIndex = 2
        Me.gbColor.TabStop = False
        Me.gbColor.TextBackColor = System.Drawing.Color.White
        Me.gbColor.TitleInBorder = False
        '
        'TTColorPicker
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.LightGray
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.gbColor)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "TTColorPicker"
        Me.Size = New System.Drawing.Size(59, 21)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbColor As CYVIRO.TTGroupBox

End Class
