<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTButtonAndText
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
        Me.oLabel = New CYVIRO.TTLabel
        Me.oButton = New CYVIRO.TTButton
        Me.SuspendLayout()
        '
        'oLabel
        '
        Me.oLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.oLabel.ForeColor = System.Drawing.Color.Black
        Me.oLabel.Location = New System.Drawing.Point(3, 41)
        Me.oLabel.Name = "oLabel"
        Me.oLabel.Size = New System.Drawing.Size(61, 13)
        Me.oLabel.TabIndex = 1
        Me.oLabel.Text = "ButtonText"
        Me.oLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'oButton
        '
        Me.oButton.AsHyperlink = False
        Me.oButton.AutoAdjustImageColor = True
        Me.oButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.oButton.ButtonText = Nothing
        Me.oButton.DefaultImageColor = Common.DefaultImageColor.Black
        Me.oButton.DisplayMenuArrow = Common.MenuArrow.None
        Me.oButton.DropDownContextMenuStrip = Nothing
        Me.oButton.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oButton.Image = Nothing
        Me.oButton.Location = New System.Drawing.Point(16, 3)
        Me.oButton.Name = "oButton"
        Me.oButton.Selected = False
        Me.oButton.ShowBorder = False
        Me.oButton.ShowFocus = True
        Me.oButton.Size = New System.Drawing.Size(34, 32)
        Me.oButton.TabIndex = 0
        Me.oButton.Toggleable = False
        Me.oButton.UseTPStyle = True
        '
        'TPButtonAndText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.oLabel)
        Me.Controls.Add(Me.oButton)
        Me.Name = "TPButtonAndText"
        Me.Size = New System.Drawing.Size(66, 54)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents oButton As CYVIRO.TTButton
    Friend WithEvents oLabel As CYVIRO.TTLabel

End Class
