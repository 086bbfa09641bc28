<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertChartWarning
    Inherits CYVIRO.TTForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsertChartWarning))
        Me.lblWarning = New CYVIRO.TTLabel()
        Me.btnYes = New CYVIRO.TTButton()
        Me.btnNo = New CYVIRO.TTButton()
        Me.SuspendLayout()
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Black
        Me.lblWarning.Location = New System.Drawing.Point(24, 21)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(262, 80)
        Me.lblWarning.TabIndex = 0
        Me.lblWarning.Text = resources.GetString("lblWarning.Text")
        '
        'btnYes
        '
        Me.btnYes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnYes.AntiAlias = False
        Me.btnYes.AsHyperlink = False
        Me.btnYes.AutoAdjustImageColor = True
        Me.btnYes.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnYes.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnYes.ButtonAlpha = 255
        Me.btnYes.ButtonText = "Yes"
        Me.btnYes.CornerRadius = 7
        Me.btnYes.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Dark
        Me.btnYes.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnYes.DrawBGColor = False
        Me.btnYes.DropDownContextMenuStrip = Nothing
        Me.btnYes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnYes.Highlight = True
        Me.btnYes.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnYes.Image = Nothing
        Me.btnYes.Location = New System.Drawing.Point(177, 117)
        Me.btnYes.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Selected = False
        Me.btnYes.ShowFocus = True
        Me.btnYes.Size = New System.Drawing.Size(56, 23)
        Me.btnYes.TabIndex = 1
        Me.btnYes.Toggleable = False
        Me.btnYes.UseDarkStyle = False
        Me.btnYes.UseTPStyle = True
        '
        'btnNo
        '
        Me.btnNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNo.AntiAlias = False
        Me.btnNo.AsHyperlink = False
        Me.btnNo.AutoAdjustImageColor = True
        Me.btnNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnNo.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNo.ButtonAlpha = 255
        Me.btnNo.ButtonText = "No"
        Me.btnNo.CornerRadius = 7
        Me.btnNo.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Dark
        Me.btnNo.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnNo.DrawBGColor = False
        Me.btnNo.DropDownContextMenuStrip = Nothing
        Me.btnNo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNo.Highlight = True
        Me.btnNo.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnNo.Image = Nothing
        Me.btnNo.Location = New System.Drawing.Point(241, 117)
        Me.btnNo.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Selected = False
        Me.btnNo.ShowFocus = True
        Me.btnNo.Size = New System.Drawing.Size(56, 23)
        Me.btnNo.TabIndex = 2
        Me.btnNo.Toggleable = False
        Me.btnNo.UseDarkStyle = False
        Me.btnNo.UseTPStyle = True
        '
        'frmInsertChartWarning
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(310, 152)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.lblWarning)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmInsertChartWarning"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DraleZa"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblWarning As CYVIRO.TTLabel
    Friend WithEvents btnYes As CYVIRO.TTButton
    Friend WithEvents btnNo As CYVIRO.TTButton
End Class
