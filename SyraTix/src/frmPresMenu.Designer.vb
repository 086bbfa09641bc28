<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPresMenu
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
        Me.btnShowbar = New CYVIRO.TTButton()
        Me.btnWindowMode = New CYVIRO.TTButton()
        Me.SuspendLayout()
        '
        'btnShowbar
        '
        Me.btnShowbar.AntiAlias = False
        Me.btnShowbar.AsHyperlink = False
        Me.btnShowbar.AutoAdjustImageColor = False
        Me.btnShowbar.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnShowbar.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnShowbar.ButtonAlpha = 255
        Me.btnShowbar.ButtonText = Nothing
        Me.btnShowbar.CornerRadius = 7
        Me.btnShowbar.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnShowbar.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnShowbar.DrawBGColor = False
        Me.btnShowbar.DropDownContextMenuStrip = Nothing
        Me.btnShowbar.Highlight = True
        Me.btnShowbar.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnShowbar.Image = My.Resources.Resources.showbar
        Me.btnShowbar.Location = New System.Drawing.Point(57, 4)
        Me.btnShowbar.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnShowbar.Name = "btnShowbar"
        Me.btnShowbar.Selected = False
        Me.btnShowbar.ShowFocus = True
        Me.btnShowbar.Size = New System.Drawing.Size(39, 26)
        Me.btnShowbar.TabIndex = 1
        Me.btnShowbar.Toggleable = True
        Me.btnShowbar.UseDarkStyle = False
        Me.btnShowbar.UseTPStyle = True
        '
        'btnWindowMode
        '
        Me.btnWindowMode.AntiAlias = False
        Me.btnWindowMode.AsHyperlink = False
        Me.btnWindowMode.AutoAdjustImageColor = False
        Me.btnWindowMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnWindowMode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnWindowMode.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnWindowMode.ButtonAlpha = 255
        Me.btnWindowMode.ButtonText = Nothing
        Me.btnWindowMode.CornerRadius = 7
        Me.btnWindowMode.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnWindowMode.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnWindowMode.DrawBGColor = False
        Me.btnWindowMode.DropDownContextMenuStrip = Nothing
        Me.btnWindowMode.Highlight = True
        Me.btnWindowMode.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnWindowMode.Image = My.Resources.Resources.presentation_min
        Me.btnWindowMode.Location = New System.Drawing.Point(12, 4)
        Me.btnWindowMode.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnWindowMode.Name = "btnWindowMode"
        Me.btnWindowMode.Selected = False
        Me.btnWindowMode.ShowFocus = True
        Me.btnWindowMode.Size = New System.Drawing.Size(39, 26)
        Me.btnWindowMode.TabIndex = 0
        Me.btnWindowMode.Toggleable = False
        Me.btnWindowMode.UseDarkStyle = False
        Me.btnWindowMode.UseTPStyle = True
        '
        'frmPresMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(114, 34)
        Me.Controls.Add(Me.btnShowbar)
        Me.Controls.Add(Me.btnWindowMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPresMenu"
        Me.ShowInTaskbar = False
        Me.Text = "frmPresMenu"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnWindowMode As CYVIRO.TTButton
    Friend WithEvents btnShowbar As CYVIRO.TTButton
End Class
