<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpenSession
  Inherits TPForm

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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpenSession))
    Me.pnlMain = New TPPanel
    Me.TtGroupBox1 = New CYVIRO.TTGroupBox
    Me.lblOpenSession = New System.Windows.Forms.Label
    Me.btnCancel = New CYVIRO.TTButton
    Me.btnContinueSession = New CYVIRO.TTButton
    Me.btnStartNew = New CYVIRO.TTButton
    Me.pnlMain.SuspendLayout()
    Me.TtGroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'pnlMain
    '
    Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
    Me.pnlMain.Controls.Add(Me.TtGroupBox1)
    Me.pnlMain.Controls.Add(Me.btnCancel)
    Me.pnlMain.Controls.Add(Me.btnContinueSession)
    Me.pnlMain.Controls.Add(Me.btnStartNew)
    Me.pnlMain.CornerRadius = 30
    Me.pnlMain.DarkGradientColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
    Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlMain.DrawGlossGradient = False
    Me.pnlMain.DrawPill = False
    Me.pnlMain.FillArea = False
    Me.pnlMain.LightGradientColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
    Me.pnlMain.Location = New System.Drawing.Point(0, 0)
    Me.pnlMain.Name = "pnlMain"
    Me.pnlMain.PillFillColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
    Me.pnlMain.PillHeight = 75
    Me.pnlMain.PillInset_Top = 0
    Me.pnlMain.PillText = Nothing
    Me.pnlMain.Size = New System.Drawing.Size(484, 143)
    Me.pnlMain.TabIndex = 0
    Me.pnlMain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.pnlMain.UseManualColorBounds = True
    '
    'TtGroupBox1
    '
    Me.TtGroupBox1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.TtGroupBox1.BorderThickness = 1
    Me.TtGroupBox1.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
    Me.TtGroupBox1.Controls.Add(Me.lblOpenSession)
    Me.TtGroupBox1.CornerRadius = 12
    Me.TtGroupBox1.DrawGradientBox = False
    Me.TtGroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TtGroupBox1.GradientColor1 = System.Drawing.Color.Empty
    Me.TtGroupBox1.GradientColor2 = System.Drawing.Color.Empty
    Me.TtGroupBox1.Location = New System.Drawing.Point(14, 12)
    Me.TtGroupBox1.Name = "TtGroupBox1"
    Me.TtGroupBox1.Size = New System.Drawing.Size(458, 78)
    Me.TtGroupBox1.TabIndex = 7
    Me.TtGroupBox1.TabStop = False
    Me.TtGroupBox1.TextBackColor = System.Drawing.Color.White
    Me.TtGroupBox1.TitleInBorder = False
    '
    'lblOpenSession
    '
    Me.lblOpenSession.BackColor = System.Drawing.Color.Transparent
    Me.lblOpenSession.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblOpenSession.Location = New System.Drawing.Point(27, 29)
    Me.lblOpenSession.Name = "lblOpenSession"
    Me.lblOpenSession.Size = New System.Drawing.Size(409, 25)
    Me.lblOpenSession.TabIndex = 4
    Me.lblOpenSession.Text = "A polling session is currently open."
    Me.lblOpenSession.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'btnCancel
    '
    Me.btnCancel.AntiAlias = False
    Me.btnCancel.AsHyperlink = False
    Me.btnCancel.AutoAdjustImageColor = True
    Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.btnCancel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnCancel.ButtonAlpha = 255
    Me.btnCancel.ButtonText = "Cancel"
    Me.btnCancel.CornerRadius = 7
    Me.btnCancel.DefaultImageColor = CYVIRO.Common.DefaultImageColor.None
    Me.btnCancel.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
    Me.btnCancel.DrawBGColor = False
    Me.btnCancel.DropDownContextMenuStrip = Nothing
    Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.btnCancel.Highlight = True
    Me.btnCancel.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
    Me.btnCancel.Image = Nothing
    Me.btnCancel.Location = New System.Drawing.Point(383, 108)
    Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Selected = False
    Me.btnCancel.ShowFocus = True
    Me.btnCancel.Size = New System.Drawing.Size(87, 25)
    Me.btnCancel.TabIndex = 6
    Me.btnCancel.Toggleable = False
    Me.btnCancel.UseDarkStyle = False
    Me.btnCancel.UseTPStyle = True
    '
    'btnContinueSession
    '
    Me.btnContinueSession.AntiAlias = False
    Me.btnContinueSession.AsHyperlink = False
    Me.btnContinueSession.AutoAdjustImageColor = True
    Me.btnContinueSession.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.btnContinueSession.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnContinueSession.ButtonAlpha = 255
    Me.btnContinueSession.ButtonText = "Continue current session"
    Me.btnContinueSession.CornerRadius = 7
    Me.btnContinueSession.DefaultImageColor = CYVIRO.Common.DefaultImageColor.None
    Me.btnContinueSession.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
    Me.btnContinueSession.DrawBGColor = False
    Me.btnContinueSession.DropDownContextMenuStrip = Nothing
    Me.btnContinueSession.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.btnContinueSession.Highlight = True
    Me.btnContinueSession.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
    Me.btnContinueSession.Image = Nothing
    Me.btnContinueSession.Location = New System.Drawing.Point(198, 108)
    Me.btnContinueSession.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
    Me.btnContinueSession.Name = "btnContinueSession"
    Me.btnContinueSession.Selected = False
    Me.btnContinueSession.ShowFocus = True
    Me.btnContinueSession.Size = New System.Drawing.Size(177, 25)
    Me.btnContinueSession.TabIndex = 5
    Me.btnContinueSession.Toggleable = False
    Me.btnContinueSession.UseDarkStyle = False
    Me.btnContinueSession.UseTPStyle = True
    '
    'btnStartNew
    '
    Me.btnStartNew.AntiAlias = False
    Me.btnStartNew.AsHyperlink = False
    Me.btnStartNew.AutoAdjustImageColor = True
    Me.btnStartNew.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
    Me.btnStartNew.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.btnStartNew.ButtonAlpha = 255
    Me.btnStartNew.ButtonText = "Start a new session"
    Me.btnStartNew.CornerRadius = 7
    Me.btnStartNew.DefaultImageColor = CYVIRO.Common.DefaultImageColor.None
    Me.btnStartNew.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
    Me.btnStartNew.DrawBGColor = False
    Me.btnStartNew.DropDownContextMenuStrip = Nothing
    Me.btnStartNew.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.btnStartNew.Highlight = True
    Me.btnStartNew.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
    Me.btnStartNew.Image = Nothing
    Me.btnStartNew.Location = New System.Drawing.Point(42, 108)
    Me.btnStartNew.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
    Me.btnStartNew.Name = "btnStartNew"
    Me.btnStartNew.Selected = False
    Me.btnStartNew.ShowFocus = True
    Me.btnStartNew.Size = New System.Drawing.Size(149, 25)
    Me.btnStartNew.TabIndex = 4
    Me.btnStartNew.Toggleable = False
    Me.btnStartNew.UseDarkStyle = False
    Me.btnStartNew.UseTPStyle = True
    '
    'frmOpenSession
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(484, 143)
    Me.Controls.Add(Me.pnlMain)
    Me.DrawGlossGradient = False
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.InvertDrawGradientFill = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmOpenSession"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "frmOpenSession"
    Me.pnlMain.ResumeLayout(False)
    Me.TtGroupBox1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
    Friend WithEvents pnlMain As TPPanel
    Friend WithEvents btnCancel As CYVIRO.TTButton
    Friend WithEvents btnContinueSession As CYVIRO.TTButton
    Friend WithEvents btnStartNew As CYVIRO.TTButton
    Friend WithEvents TtGroupBox1 As CYVIRO.TTGroupBox
    Friend WithEvents lblOpenSession As System.Windows.Forms.Label

End Class
