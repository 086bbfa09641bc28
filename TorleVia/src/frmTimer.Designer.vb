<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimer
    Inherits TorleVia.TPForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTimer))
        Me.pnlMain = New TorleVia.TPPanel
        Me.btnCancel = New CYVIRO.TTButton
        Me.btnSet = New CYVIRO.TTButton
        Me.gbSetTimer = New CYVIRO.TTGroupBox
        Me.rdoDuration = New System.Windows.Forms.RadioButton
        Me.rdoNoTimer = New System.Windows.Forms.RadioButton
        Me.txtHours = New CYVIRO.TTNumericBox
        Me.txtMinutes = New CYVIRO.TTNumericBox
        Me.rdoEndTime = New System.Windows.Forms.RadioButton
        Me.lblHours = New CYVIRO.TTLabel
        Me.dtTime = New System.Windows.Forms.DateTimePicker
        Me.lblMinutes = New CYVIRO.TTLabel
        Me.pnlMain.SuspendLayout()
        Me.gbSetTimer.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.btnCancel)
        Me.pnlMain.Controls.Add(Me.btnSet)
        Me.pnlMain.Controls.Add(Me.gbSetTimer)
        Me.pnlMain.CornerRadius = 30
        Me.pnlMain.DarkGradientColor = System.Drawing.Color.White
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.DrawGlossGradient = False
        Me.pnlMain.DrawPill = False
        Me.pnlMain.FillArea = False
        Me.pnlMain.FillRectangle = True
        Me.pnlMain.FillSolidPill = True
        Me.pnlMain.LightGradientColor = System.Drawing.Color.White
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.PillFillColor = System.Drawing.Color.White
        Me.pnlMain.PillHeight = 211
        Me.pnlMain.PillInset_Top = 0
        Me.pnlMain.PillText = Nothing
        Me.pnlMain.Size = New System.Drawing.Size(468, 272)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.btnCancel.DefaultImageColor = CYVIRO.Common.DefaultImageColor.DarkStyle
        Me.btnCancel.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnCancel.DrawBGColor = False
        Me.btnCancel.DropDownContextMenuStrip = Nothing
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Highlight = True
        Me.btnCancel.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnCancel.Image = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(364, 235)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Selected = False
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(87, 25)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Toggleable = False
        Me.btnCancel.UseDarkStyle = False
        Me.btnCancel.UseTPStyle = True
        '
        'btnSet
        '
        Me.btnSet.AntiAlias = False
        Me.btnSet.AsHyperlink = False
        Me.btnSet.AutoAdjustImageColor = True
        Me.btnSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnSet.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSet.ButtonAlpha = 255
        Me.btnSet.ButtonText = "Set"
        Me.btnSet.CornerRadius = 7
        Me.btnSet.DefaultImageColor = CYVIRO.Common.DefaultImageColor.DarkStyle
        Me.btnSet.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnSet.DrawBGColor = False
        Me.btnSet.DropDownContextMenuStrip = Nothing
        Me.btnSet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSet.Highlight = True
        Me.btnSet.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnSet.Image = Nothing
        Me.btnSet.Location = New System.Drawing.Point(269, 235)
        Me.btnSet.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Selected = False
        Me.btnSet.ShowFocus = True
        Me.btnSet.Size = New System.Drawing.Size(87, 25)
        Me.btnSet.TabIndex = 11
        Me.btnSet.Toggleable = False
        Me.btnSet.UseDarkStyle = False
        Me.btnSet.UseTPStyle = True
        '
        'gbSetTimer
        '
        Me.gbSetTimer.BackColor = System.Drawing.Color.Transparent
        Me.gbSetTimer.BorderColor = System.Drawing.Color.Black
        Me.gbSetTimer.BorderThickness = CType(1, Short)
        Me.gbSetTimer.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.gbSetTimer.Controls.Add(Me.rdoDuration)
        Me.gbSetTimer.Controls.Add(Me.rdoNoTimer)
        Me.gbSetTimer.Controls.Add(Me.txtHours)
        Me.gbSetTimer.Controls.Add(Me.txtMinutes)
        Me.gbSetTimer.Controls.Add(Me.rdoEndTime)
        Me.gbSetTimer.Controls.Add(Me.lblHours)
        Me.gbSetTimer.Controls.Add(Me.dtTime)
        Me.gbSetTimer.Controls.Add(Me.lblMinutes)
        Me.gbSetTimer.CornerRadius = 12
        Me.gbSetTimer.DrawGradientBox = False
        Me.gbSetTimer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSetTimer.GradientColor1 = System.Drawing.Color.Empty
        Me.gbSetTimer.GradientColor2 = System.Drawing.Color.Empty
        Me.gbSetTimer.Location = New System.Drawing.Point(33, 31)
        Me.gbSetTimer.Name = "gbSetTimer"
        Me.gbSetTimer.Size = New System.Drawing.Size(404, 176)
        Me.gbSetTimer.TabIndex = 9
        Me.gbSetTimer.TabStop = False
        Me.gbSetTimer.Text = "Set Timer"
        Me.gbSetTimer.TextBackColor = System.Drawing.Color.White
        Me.gbSetTimer.TitleInBorder = False
        '
        'rdoDuration
        '
        Me.rdoDuration.AutoSize = True
        Me.rdoDuration.BackColor = System.Drawing.Color.Transparent
        Me.rdoDuration.Location = New System.Drawing.Point(42, 33)
        Me.rdoDuration.Name = "rdoDuration"
        Me.rdoDuration.Size = New System.Drawing.Size(66, 17)
        Me.rdoDuration.TabIndex = 0
        Me.rdoDuration.TabStop = True
        Me.rdoDuration.Text = "Duration"
        Me.rdoDuration.UseVisualStyleBackColor = False
        '
        'rdoNoTimer
        '
        Me.rdoNoTimer.AutoSize = True
        Me.rdoNoTimer.BackColor = System.Drawing.Color.Transparent
        Me.rdoNoTimer.Location = New System.Drawing.Point(42, 142)
        Me.rdoNoTimer.Name = "rdoNoTimer"
        Me.rdoNoTimer.Size = New System.Drawing.Size(67, 17)
        Me.rdoNoTimer.TabIndex = 2
        Me.rdoNoTimer.TabStop = True
        Me.rdoNoTimer.Text = "No Timer"
        Me.rdoNoTimer.UseVisualStyleBackColor = False
        '
        'txtHours
        '
        Me.txtHours.BlankAction = CYVIRO.TTNumericBox.RevertType.RestoreToMinimum
        Me.txtHours.Location = New System.Drawing.Point(68, 57)
        Me.txtHours.Maximum = 23
        Me.txtHours.Minimum = 0
        Me.txtHours.Name = "txtHours"
        Me.txtHours.RemoveLeadingZeroes = True
        Me.txtHours.ShortcutsEnabled = False
        Me.txtHours.Size = New System.Drawing.Size(69, 21)
        Me.txtHours.TabIndex = 1
        Me.txtHours.UsePlaceHolder = True
        Me.txtHours.ValidateOnEnter = False
        '
        'txtMinutes
        '
        Me.txtMinutes.BlankAction = CYVIRO.TTNumericBox.RevertType.RestoreToMinimum
        Me.txtMinutes.Location = New System.Drawing.Point(232, 57)
        Me.txtMinutes.Maximum = 59
        Me.txtMinutes.Minimum = 0
        Me.txtMinutes.Name = "txtMinutes"
        Me.txtMinutes.RemoveLeadingZeroes = True
        Me.txtMinutes.ShortcutsEnabled = False
        Me.txtMinutes.Size = New System.Drawing.Size(69, 21)
        Me.txtMinutes.TabIndex = 2
        Me.txtMinutes.UsePlaceHolder = True
        Me.txtMinutes.ValidateOnEnter = False
        '
        'rdoEndTime
        '
        Me.rdoEndTime.AutoSize = True
        Me.rdoEndTime.BackColor = System.Drawing.Color.Transparent
        Me.rdoEndTime.Location = New System.Drawing.Point(42, 86)
        Me.rdoEndTime.Name = "rdoEndTime"
        Me.rdoEndTime.Size = New System.Drawing.Size(68, 17)
        Me.rdoEndTime.TabIndex = 1
        Me.rdoEndTime.TabStop = True
        Me.rdoEndTime.Text = "End Time"
        Me.rdoEndTime.UseVisualStyleBackColor = False
        '
        'lblHours
        '
        Me.lblHours.AutoSize = True
        Me.lblHours.BackColor = System.Drawing.Color.Transparent
        Me.lblHours.ForeColor = System.Drawing.Color.Black
        Me.lblHours.Location = New System.Drawing.Point(143, 63)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New System.Drawing.Size(35, 13)
        Me.lblHours.TabIndex = 3
        Me.lblHours.Text = "Hours"
        '
        'dtTime
        '
        Me.dtTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtTime.Location = New System.Drawing.Point(68, 110)
        Me.dtTime.Name = "dtTime"
        Me.dtTime.ShowUpDown = True
        Me.dtTime.Size = New System.Drawing.Size(136, 21)
        Me.dtTime.TabIndex = 5
        '
        'lblMinutes
        '
        Me.lblMinutes.AutoSize = True
        Me.lblMinutes.BackColor = System.Drawing.Color.Transparent
        Me.lblMinutes.ForeColor = System.Drawing.Color.Black
        Me.lblMinutes.Location = New System.Drawing.Point(307, 63)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(44, 13)
        Me.lblMinutes.TabIndex = 4
        Me.lblMinutes.Text = "Minutes"
        '
        'frmTimer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(468, 272)
        Me.Controls.Add(Me.pnlMain)
        Me.DrawGlossGradient = False
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.InvertDrawGradientFill = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTimer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmTimer"
        Me.pnlMain.ResumeLayout(False)
        Me.gbSetTimer.ResumeLayout(False)
        Me.gbSetTimer.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As TorleVia.TPPanel
    Friend WithEvents rdoEndTime As System.Windows.Forms.RadioButton
    Friend WithEvents dtTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblMinutes As CYVIRO.TTLabel
    Friend WithEvents lblHours As CYVIRO.TTLabel
    Friend WithEvents txtMinutes As CYVIRO.TTNumericBox
    Friend WithEvents txtHours As CYVIRO.TTNumericBox
    Friend WithEvents gbSetTimer As CYVIRO.TTGroupBox
    Friend WithEvents rdoDuration As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNoTimer As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As CYVIRO.TTButton
    Friend WithEvents btnSet As CYVIRO.TTButton

End Class
