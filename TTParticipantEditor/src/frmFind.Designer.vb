<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFind))
        Me.pnlMain = New CYVIRO.TTPanel
        Me.btnTabReplace = New CYVIRO.TTButton
        Me.btnTabFind = New CYVIRO.TTButton
        Me.pnlFindReplace = New System.Windows.Forms.Panel
        Me.btnFindAll = New CYVIRO.TTButton
        Me.btnFindNext = New CYVIRO.TTButton
        Me.btnReplace = New CYVIRO.TTButton
        Me.cboReplace = New System.Windows.Forms.ComboBox
        Me.lblReplace = New CYVIRO.TTLabel
        Me.btnReplaceAll = New CYVIRO.TTButton
        Me.cboFind = New System.Windows.Forms.ComboBox
        Me.lblFind2 = New CYVIRO.TTLabel
        Me.pnlMain.SuspendLayout()
        Me.pnlFindReplace.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.Transparent
        Me.pnlMain.BorderColor = System.Drawing.Color.Gray
        Me.pnlMain.Controls.Add(Me.btnTabReplace)
        Me.pnlMain.Controls.Add(Me.btnTabFind)
        Me.pnlMain.Controls.Add(Me.pnlFindReplace)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.DrawCustomBorder = False
        Me.pnlMain.DrawGlossGradient = False
        Me.pnlMain.DrawPill = True
        Me.pnlMain.FillArea = False
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.PillFillColor = System.Drawing.Color.White
        Me.pnlMain.PillHeight = 25
        Me.pnlMain.PillInset = 10
        Me.pnlMain.PillText = Nothing
        Me.pnlMain.Size = New System.Drawing.Size(437, 180)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnTabReplace
        '
        Me.btnTabReplace.AsHyperlink = False
        Me.btnTabReplace.AutoAdjustImageColor = True
        Me.btnTabReplace.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnTabReplace.ButtonAlpha = 255
        Me.btnTabReplace.ButtonText = "Replace"
        Me.btnTabReplace.CornerRadius = 7
        Me.btnTabReplace.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnTabReplace.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnTabReplace.DrawBGColor = False
        Me.btnTabReplace.DropDownContextMenuStrip = Nothing
        Me.btnTabReplace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTabReplace.ForeColor = System.Drawing.Color.Black
        Me.btnTabReplace.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnTabReplace.Image = Nothing
        Me.btnTabReplace.Location = New System.Drawing.Point(103, 10)
        Me.btnTabReplace.Name = "btnTabReplace"
        Me.btnTabReplace.Selected = False
        Me.btnTabReplace.ShowFocus = True
        Me.btnTabReplace.Size = New System.Drawing.Size(88, 21)
        Me.btnTabReplace.TabIndex = 1
        Me.btnTabReplace.Toggleable = True
        Me.btnTabReplace.UseDarkStyle = False
        Me.btnTabReplace.UseTPStyle = True
        '
        'btnTabFind
        '
        Me.btnTabFind.AsHyperlink = False
        Me.btnTabFind.AutoAdjustImageColor = True
        Me.btnTabFind.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnTabFind.ButtonAlpha = 255
        Me.btnTabFind.ButtonText = "Find"
        Me.btnTabFind.CornerRadius = 7
        Me.btnTabFind.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnTabFind.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnTabFind.DrawBGColor = False
        Me.btnTabFind.DropDownContextMenuStrip = Nothing
        Me.btnTabFind.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTabFind.ForeColor = System.Drawing.Color.Black
        Me.btnTabFind.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnTabFind.Image = Nothing
        Me.btnTabFind.Location = New System.Drawing.Point(10, 10)
        Me.btnTabFind.Name = "btnTabFind"
        Me.btnTabFind.Selected = False
        Me.btnTabFind.ShowFocus = True
        Me.btnTabFind.Size = New System.Drawing.Size(85, 21)
        Me.btnTabFind.TabIndex = 0
        Me.btnTabFind.Toggleable = False
        Me.btnTabFind.UseDarkStyle = False
        Me.btnTabFind.UseTPStyle = True
        '
        'pnlFindReplace
        '
        Me.pnlFindReplace.BackColor = System.Drawing.Color.Transparent
        Me.pnlFindReplace.Controls.Add(Me.btnFindAll)
        Me.pnlFindReplace.Controls.Add(Me.btnFindNext)
        Me.pnlFindReplace.Controls.Add(Me.btnReplace)
        Me.pnlFindReplace.Controls.Add(Me.cboReplace)
        Me.pnlFindReplace.Controls.Add(Me.lblReplace)
        Me.pnlFindReplace.Controls.Add(Me.btnReplaceAll)
        Me.pnlFindReplace.Controls.Add(Me.cboFind)
        Me.pnlFindReplace.Controls.Add(Me.lblFind2)
        Me.pnlFindReplace.ForeColor = System.Drawing.Color.Black
        Me.pnlFindReplace.Location = New System.Drawing.Point(10, 37)
        Me.pnlFindReplace.Name = "pnlFindReplace"
        Me.pnlFindReplace.Size = New System.Drawing.Size(415, 128)
        Me.pnlFindReplace.TabIndex = 0
        '
        'btnFindAll
        '
        Me.btnFindAll.AsHyperlink = False
        Me.btnFindAll.AutoAdjustImageColor = True
        Me.btnFindAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnFindAll.ButtonAlpha = 255
        Me.btnFindAll.ButtonText = "Find All"
        Me.btnFindAll.CornerRadius = 7
        Me.btnFindAll.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnFindAll.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnFindAll.DrawBGColor = False
        Me.btnFindAll.DropDownContextMenuStrip = Nothing
        Me.btnFindAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFindAll.ForeColor = System.Drawing.Color.Black
        Me.btnFindAll.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnFindAll.Image = Nothing
        Me.btnFindAll.Location = New System.Drawing.Point(218, 104)
        Me.btnFindAll.Name = "btnFindAll"
        Me.btnFindAll.Selected = False
        Me.btnFindAll.ShowFocus = True
        Me.btnFindAll.Size = New System.Drawing.Size(92, 21)
        Me.btnFindAll.TabIndex = 6
        Me.btnFindAll.Toggleable = False
        Me.btnFindAll.UseDarkStyle = False
        Me.btnFindAll.UseTPStyle = True
        '
        'btnFindNext
        '
        Me.btnFindNext.AsHyperlink = False
        Me.btnFindNext.AutoAdjustImageColor = True
        Me.btnFindNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnFindNext.ButtonAlpha = 255
        Me.btnFindNext.ButtonText = "Find Next"
        Me.btnFindNext.CornerRadius = 7
        Me.btnFindNext.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnFindNext.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnFindNext.DrawBGColor = False
        Me.btnFindNext.DropDownContextMenuStrip = Nothing
        Me.btnFindNext.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFindNext.ForeColor = System.Drawing.Color.Black
        Me.btnFindNext.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnFindNext.Image = Nothing
        Me.btnFindNext.Location = New System.Drawing.Point(317, 104)
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Selected = False
        Me.btnFindNext.ShowFocus = True
        Me.btnFindNext.Size = New System.Drawing.Size(92, 21)
        Me.btnFindNext.TabIndex = 3
        Me.btnFindNext.Toggleable = False
        Me.btnFindNext.UseDarkStyle = False
        Me.btnFindNext.UseTPStyle = True
        '
        'btnReplace
        '
        Me.btnReplace.AsHyperlink = False
        Me.btnReplace.AutoAdjustImageColor = True
        Me.btnReplace.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnReplace.ButtonAlpha = 255
        Me.btnReplace.ButtonText = "Replace"
        Me.btnReplace.CornerRadius = 7
        Me.btnReplace.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnReplace.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnReplace.DrawBGColor = False
        Me.btnReplace.DropDownContextMenuStrip = Nothing
        Me.btnReplace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReplace.ForeColor = System.Drawing.Color.Black
        Me.btnReplace.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnReplace.Image = Nothing
        Me.btnReplace.Location = New System.Drawing.Point(105, 104)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Selected = False
        Me.btnReplace.ShowFocus = True
        Me.btnReplace.Size = New System.Drawing.Size(92, 21)
        Me.btnReplace.TabIndex = 4
        Me.btnReplace.Toggleable = False
        Me.btnReplace.UseDarkStyle = False
        Me.btnReplace.UseTPStyle = True
        '
        'cboReplace
        '
        Me.cboReplace.ForeColor = System.Drawing.Color.Black
        Me.cboReplace.FormattingEnabled = True
        Me.cboReplace.Location = New System.Drawing.Point(7, 70)
        Me.cboReplace.Name = "cboReplace"
        Me.cboReplace.Size = New System.Drawing.Size(400, 22)
        Me.cboReplace.TabIndex = 2
        '
        'lblReplace
        '
        Me.lblReplace.AutoSize = True
        Me.lblReplace.ForeColor = System.Drawing.Color.Black
        Me.lblReplace.Location = New System.Drawing.Point(5, 54)
        Me.lblReplace.Name = "lblReplace"
        Me.lblReplace.Size = New System.Drawing.Size(80, 14)
        Me.lblReplace.TabIndex = 4
        Me.lblReplace.Text = "Replace with:"
        '
        'btnReplaceAll
        '
        Me.btnReplaceAll.AsHyperlink = False
        Me.btnReplaceAll.AutoAdjustImageColor = True
        Me.btnReplaceAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnReplaceAll.ButtonAlpha = 255
        Me.btnReplaceAll.ButtonText = "Replace All"
        Me.btnReplaceAll.CornerRadius = 7
        Me.btnReplaceAll.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnReplaceAll.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnReplaceAll.DrawBGColor = False
        Me.btnReplaceAll.DropDownContextMenuStrip = Nothing
        Me.btnReplaceAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReplaceAll.ForeColor = System.Drawing.Color.Black
        Me.btnReplaceAll.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnReplaceAll.Image = Nothing
        Me.btnReplaceAll.Location = New System.Drawing.Point(7, 104)
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.btnReplaceAll.Selected = False
        Me.btnReplaceAll.ShowFocus = True
        Me.btnReplaceAll.Size = New System.Drawing.Size(92, 21)
        Me.btnReplaceAll.TabIndex = 5
        Me.btnReplaceAll.Toggleable = False
        Me.btnReplaceAll.UseDarkStyle = False
        Me.btnReplaceAll.UseTPStyle = True
        '
        'cboFind
        '
        Me.cboFind.ForeColor = System.Drawing.Color.Black
        Me.cboFind.FormattingEnabled = True
        Me.cboFind.Location = New System.Drawing.Point(7, 23)
        Me.cboFind.Name = "cboFind"
        Me.cboFind.Size = New System.Drawing.Size(400, 22)
        Me.cboFind.TabIndex = 0
        '
        'lblFind2
        '
        Me.lblFind2.AutoSize = True
        Me.lblFind2.ForeColor = System.Drawing.Color.Black
        Me.lblFind2.Location = New System.Drawing.Point(5, 7)
        Me.lblFind2.Name = "lblFind2"
        Me.lblFind2.Size = New System.Drawing.Size(62, 14)
        Me.lblFind2.TabIndex = 1
        Me.lblFind2.Text = "Find what:"
        '
        'frmFind
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(437, 180)
        Me.Controls.Add(Me.pnlMain)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(325, 135)
        Me.Name = "frmFind"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.pnlMain.ResumeLayout(False)
        Me.pnlFindReplace.ResumeLayout(False)
        Me.pnlFindReplace.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As CYVIRO.TTPanel
    Friend WithEvents pnlFindReplace As System.Windows.Forms.Panel
    Friend WithEvents cboFind As System.Windows.Forms.ComboBox
    Friend WithEvents lblFind2 As CYVIRO.TTLabel
    Friend WithEvents btnTabReplace As CYVIRO.TTButton
    Friend WithEvents btnTabFind As CYVIRO.TTButton
    Friend WithEvents btnFindNext As CYVIRO.TTButton
    Friend WithEvents btnReplace As CYVIRO.TTButton
    Friend WithEvents cboReplace As System.Windows.Forms.ComboBox
    Friend WithEvents lblReplace As CYVIRO.TTLabel
    Friend WithEvents btnReplaceAll As CYVIRO.TTButton
    Friend WithEvents btnFindAll As CYVIRO.TTButton
End Class
