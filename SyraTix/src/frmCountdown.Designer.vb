<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCountdown
    Inherits CYVIRO.PillBoxForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCountdown))
        Me.btnClose = New CYVIRO.TTButton
        Me.gbSubtract = New CYVIRO.TTGroupBox
        Me.btnSubtract = New CYVIRO.TTButton
        Me.gbAdd = New CYVIRO.TTGroupBox
        Me.btnAdd = New CYVIRO.TTButton
        Me.gbPausePlay = New CYVIRO.TTGroupBox
        Me.btnStartStop = New CYVIRO.TTButton
        Me.gbPoll = New CYVIRO.TTGroupBox
        Me.lblTime = New CYVIRO.TTLabel
        Me.gbSubtract.SuspendLayout()
        Me.gbAdd.SuspendLayout()
        Me.gbPausePlay.SuspendLayout()
        Me.gbPoll.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.AntiAlias = False
        Me.btnClose.AsHyperlink = False
        Me.btnClose.AutoAdjustImageColor = True
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClose.ButtonAlpha = 0
        Me.btnClose.ButtonText = Nothing
        Me.btnClose.CornerRadius = 7
        Me.btnClose.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnClose.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnClose.DrawBGColor = False
        Me.btnClose.DropDownContextMenuStrip = Nothing
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Highlight = True
        Me.btnClose.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(139, 1)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Selected = False
        Me.btnClose.ShowBorder = False
        Me.btnClose.ShowFocus = False
        Me.btnClose.Size = New System.Drawing.Size(16, 16)
        Me.btnClose.TabIndex = 31
        Me.btnClose.Toggleable = False
        Me.btnClose.UseDarkStyle = False
        Me.btnClose.UseTPStyle = False
        '
        'gbSubtract
        '
        Me.gbSubtract.BackColor = System.Drawing.Color.Transparent
        Me.gbSubtract.BorderColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.gbSubtract.BorderThickness = 1
        Me.gbSubtract.BoxColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.gbSubtract.Controls.Add(Me.btnSubtract)
        Me.gbSubtract.CornerRadius = 8
        Me.gbSubtract.DrawGradientBox = False
        Me.gbSubtract.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSubtract.GradientColor1 = System.Drawing.Color.Empty
        Me.gbSubtract.GradientColor2 = System.Drawing.Color.Empty
        Me.gbSubtract.Location = New System.Drawing.Point(126, 87)
        Me.gbSubtract.Name = "gbSubtract"
        Me.gbSubtract.Size = New System.Drawing.Size(29, 29)
        Me.gbSubtract.TabIndex = 10
        Me.gbSubtract.TabStop = False
        Me.gbSubtract.TextBackColor = System.Drawing.Color.White
        Me.gbSubtract.TitleInBorder = False
        '
        'btnSubtract
        '
        Me.btnSubtract.AntiAlias = False
        Me.btnSubtract.AsHyperlink = False
        Me.btnSubtract.AutoAdjustImageColor = True
        Me.btnSubtract.BackColor = System.Drawing.Color.Transparent
        Me.btnSubtract.BorderColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.btnSubtract.ButtonAlpha = 0
        Me.btnSubtract.ButtonText = My.Resources.Resources.About
        Me.btnSubtract.CornerRadius = 7
        Me.btnSubtract.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnSubtract.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnSubtract.DrawBGColor = False
        Me.btnSubtract.DropDownContextMenuStrip = Nothing
        Me.btnSubtract.Font = New System.Drawing.Font("Tahoma", 25.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSubtract.ForeColor = System.Drawing.Color.White
        Me.btnSubtract.Highlight = True
        Me.btnSubtract.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnSubtract.Image = CType(resources.GetObject("btnSubtract.Image"), System.Drawing.Image)
        Me.btnSubtract.Location = New System.Drawing.Point(2, 5)
        Me.btnSubtract.Margin = New System.Windows.Forms.Padding(10, 9, 10, 9)
        Me.btnSubtract.Name = "btnSubtract"
        Me.btnSubtract.Selected = False
        Me.btnSubtract.ShowBorder = False
        Me.btnSubtract.ShowFocus = False
        Me.btnSubtract.Size = New System.Drawing.Size(24, 22)
        Me.btnSubtract.TabIndex = 6
        Me.btnSubtract.Toggleable = False
        Me.btnSubtract.UseDarkStyle = False
        Me.btnSubtract.UseTPStyle = False
        '
        'gbAdd
        '
        Me.gbAdd.BackColor = System.Drawing.Color.Transparent
        Me.gbAdd.BorderColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.gbAdd.BorderThickness = 1
        Me.gbAdd.BoxColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.gbAdd.Controls.Add(Me.btnAdd)
        Me.gbAdd.CornerRadius = 8
        Me.gbAdd.DrawGradientBox = False
        Me.gbAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbAdd.GradientColor1 = System.Drawing.Color.Empty
        Me.gbAdd.GradientColor2 = System.Drawing.Color.Empty
        Me.gbAdd.Location = New System.Drawing.Point(126, 56)
        Me.gbAdd.Name = "gbAdd"
        Me.gbAdd.Size = New System.Drawing.Size(29, 30)
        Me.gbAdd.TabIndex = 9
        Me.gbAdd.TabStop = False
        Me.gbAdd.TextBackColor = System.Drawing.Color.White
        Me.gbAdd.TitleInBorder = False
        '
        'btnAdd
        '
        Me.btnAdd.AntiAlias = False
        Me.btnAdd.AsHyperlink = False
        Me.btnAdd.AutoAdjustImageColor = True
        Me.btnAdd.BackColor = System.Drawing.Color.Transparent
        Me.btnAdd.BorderColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.btnAdd.ButtonAlpha = 0
        Me.btnAdd.ButtonText = My.Resources.Resources.About
        Me.btnAdd.CornerRadius = 7
        Me.btnAdd.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnAdd.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnAdd.DrawBGColor = False
        Me.btnAdd.DropDownContextMenuStrip = Nothing
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 25.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.Highlight = True
        Me.btnAdd.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.Location = New System.Drawing.Point(2, 4)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Selected = False
        Me.btnAdd.ShowBorder = False
        Me.btnAdd.ShowFocus = False
        Me.btnAdd.Size = New System.Drawing.Size(24, 24)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Toggleable = False
        Me.btnAdd.UseDarkStyle = False
        Me.btnAdd.UseTPStyle = False
        '
        'gbPausePlay
        '
        Me.gbPausePlay.BackColor = System.Drawing.Color.Transparent
        Me.gbPausePlay.BorderColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.gbPausePlay.BorderThickness = 1
        Me.gbPausePlay.BoxColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.gbPausePlay.Controls.Add(Me.btnStartStop)
        Me.gbPausePlay.CornerRadius = 8
        Me.gbPausePlay.DrawGradientBox = False
        Me.gbPausePlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbPausePlay.GradientColor1 = System.Drawing.Color.Empty
        Me.gbPausePlay.GradientColor2 = System.Drawing.Color.Empty
        Me.gbPausePlay.Location = New System.Drawing.Point(126, 25)
        Me.gbPausePlay.Name = "gbPausePlay"
        Me.gbPausePlay.Size = New System.Drawing.Size(29, 30)
        Me.gbPausePlay.TabIndex = 8
        Me.gbPausePlay.TabStop = False
        Me.gbPausePlay.TextBackColor = System.Drawing.Color.White
        Me.gbPausePlay.TitleInBorder = False
        '
        'btnStartStop
        '
        Me.btnStartStop.AntiAlias = False
        Me.btnStartStop.AsHyperlink = False
        Me.btnStartStop.AutoAdjustImageColor = True
        Me.btnStartStop.BackColor = System.Drawing.Color.Transparent
        Me.btnStartStop.BorderColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.btnStartStop.ButtonAlpha = 0
        Me.btnStartStop.ButtonText = My.Resources.Resources.About
        Me.btnStartStop.CornerRadius = 7
        Me.btnStartStop.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnStartStop.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnStartStop.DrawBGColor = False
        Me.btnStartStop.DropDownContextMenuStrip = Nothing
        Me.btnStartStop.ForeColor = System.Drawing.Color.White
        Me.btnStartStop.Highlight = True
        Me.btnStartStop.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.btnStartStop.Image = CType(resources.GetObject("btnStartStop.Image"), System.Drawing.Image)
        Me.btnStartStop.Location = New System.Drawing.Point(3, 5)
        Me.btnStartStop.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnStartStop.Name = "btnStartStop"
        Me.btnStartStop.Selected = False
        Me.btnStartStop.ShowBorder = False
        Me.btnStartStop.ShowFocus = False
        Me.btnStartStop.Size = New System.Drawing.Size(24, 22)
        Me.btnStartStop.TabIndex = 1
        Me.btnStartStop.Toggleable = False
        Me.btnStartStop.UseDarkStyle = False
        Me.btnStartStop.UseTPStyle = False
        '
        'gbPoll
        '
        Me.gbPoll.BackColor = System.Drawing.Color.Transparent
        Me.gbPoll.BorderColor = System.Drawing.Color.Black
        Me.gbPoll.BorderThickness = 1
        Me.gbPoll.BoxColor = System.Drawing.Color.Empty
        Me.gbPoll.Controls.Add(Me.lblTime)
        Me.gbPoll.CornerRadius = 8
        Me.gbPoll.DrawGradientBox = False
        Me.gbPoll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbPoll.GradientColor1 = System.Drawing.Color.Empty
        Me.gbPoll.GradientColor2 = System.Drawing.Color.Empty
        Me.gbPoll.Location = New System.Drawing.Point(4, 25)
        Me.gbPoll.Name = "gbPoll"
        Me.gbPoll.Size = New System.Drawing.Size(117, 91)
        Me.gbPoll.TabIndex = 7
        Me.gbPoll.TabStop = False
        Me.gbPoll.TextBackColor = System.Drawing.Color.White
        Me.gbPoll.TitleInBorder = False
        '
        'lblTime
        '
        Me.lblTime.BackColor = System.Drawing.Color.Transparent
        Me.lblTime.Font = New System.Drawing.Font("Tahoma", 44.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.White
        Me.lblTime.Location = New System.Drawing.Point(-2, 11)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(123, 71)
        Me.lblTime.TabIndex = 0
        Me.lblTime.Text = "99"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmCountdown
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(159, 124)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.gbSubtract)
        Me.Controls.Add(Me.gbAdd)
        Me.Controls.Add(Me.gbPausePlay)
        Me.Controls.Add(Me.gbPoll)
        Me.DrawPill = False
        Me.EnableGradient = False
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.FormTitle = "Countdown Timer"
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCountdown"
        Me.ShowInTaskbar = False
        Me.Text = "Countdown Timer"
        Me.TopMost = True
        Me.gbSubtract.ResumeLayout(False)
        Me.gbAdd.ResumeLayout(False)
        Me.gbPausePlay.ResumeLayout(False)
        Me.gbPoll.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTime As CYVIRO.TTLabel
    Friend WithEvents btnStartStop As CYVIRO.TTButton
    Friend WithEvents btnAdd As CYVIRO.TTButton
    Friend WithEvents btnSubtract As CYVIRO.TTButton
    Friend WithEvents gbPoll As CYVIRO.TTGroupBox
    Friend WithEvents gbPausePlay As CYVIRO.TTGroupBox
    Friend WithEvents gbAdd As CYVIRO.TTGroupBox
    Friend WithEvents gbSubtract As CYVIRO.TTGroupBox
    Friend WithEvents btnClose As CYVIRO.TTButton
End Class
