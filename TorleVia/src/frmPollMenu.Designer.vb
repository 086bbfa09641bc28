<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPollMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPollMenu))
        Me.pnlMain = New TorleVia.TPPanel
        Me.TtGroupBox1 = New CYVIRO.TTGroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlDuration = New System.Windows.Forms.Panel
        Me.tbHours = New CYVIRO.TTNumericBox
        Me.lblMinutes = New System.Windows.Forms.Label
        Me.lblHours = New System.Windows.Forms.Label
        Me.tbMinutes = New CYVIRO.TTNumericBox
        Me.chkAllowMessaging = New System.Windows.Forms.CheckBox
        Me.cboTimeLimit = New System.Windows.Forms.ComboBox
        Me.lblTimeLimit = New System.Windows.Forms.Label
        Me.chkPrompt = New System.Windows.Forms.CheckBox
        Me.txtCustom = New TTRestrictedTextBox
        Me.cboTestMessage = New System.Windows.Forms.ComboBox
        Me.cboUserID = New System.Windows.Forms.ComboBox
        Me.lblTestMessage = New System.Windows.Forms.Label
        Me.lblUserID = New System.Windows.Forms.Label
        Me.lblParticipantList = New System.Windows.Forms.Label
        Me.lblTestName = New System.Windows.Forms.Label
        Me.pnlEndTime = New System.Windows.Forms.Panel
        Me.dtTime = New System.Windows.Forms.DateTimePicker
        Me.btnCancel = New CYVIRO.TTButton
        Me.btnOK = New CYVIRO.TTButton
        Me.chkRememberSelections = New System.Windows.Forms.CheckBox
        Me.pnlMain.SuspendLayout()
        Me.TtGroupBox1.SuspendLayout()
        Me.pnlDuration.SuspendLayout()
        Me.pnlEndTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.TtGroupBox1)
        Me.pnlMain.Controls.Add(Me.btnCancel)
        Me.pnlMain.Controls.Add(Me.btnOK)
        Me.pnlMain.Controls.Add(Me.chkRememberSelections)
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
        Me.pnlMain.PillHeight = 300
        Me.pnlMain.PillInset_Top = 0
        Me.pnlMain.PillText = Nothing
        Me.pnlMain.Size = New System.Drawing.Size(588, 368)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlMain.UseManualColorBounds = True
        '
        'TtGroupBox1
        '
        Me.TtGroupBox1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TtGroupBox1.BorderThickness = 1
        Me.TtGroupBox1.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.TtGroupBox1.Controls.Add(Me.Label1)
        Me.TtGroupBox1.Controls.Add(Me.pnlDuration)
        Me.TtGroupBox1.Controls.Add(Me.chkAllowMessaging)
        Me.TtGroupBox1.Controls.Add(Me.cboTimeLimit)
        Me.TtGroupBox1.Controls.Add(Me.lblTimeLimit)
        Me.TtGroupBox1.Controls.Add(Me.chkPrompt)
        Me.TtGroupBox1.Controls.Add(Me.txtCustom)
        Me.TtGroupBox1.Controls.Add(Me.cboTestMessage)
        Me.TtGroupBox1.Controls.Add(Me.cboUserID)
        Me.TtGroupBox1.Controls.Add(Me.lblTestMessage)
        Me.TtGroupBox1.Controls.Add(Me.lblUserID)
        Me.TtGroupBox1.Controls.Add(Me.lblParticipantList)
        Me.TtGroupBox1.Controls.Add(Me.lblTestName)
        Me.TtGroupBox1.Controls.Add(Me.pnlEndTime)
        Me.TtGroupBox1.CornerRadius = 12
        Me.TtGroupBox1.DrawGradientBox = False
        Me.TtGroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TtGroupBox1.GradientColor1 = System.Drawing.Color.Empty
        Me.TtGroupBox1.GradientColor2 = System.Drawing.Color.Empty
        Me.TtGroupBox1.Location = New System.Drawing.Point(21, 12)
        Me.TtGroupBox1.Name = "TtGroupBox1"
        Me.TtGroupBox1.Size = New System.Drawing.Size(547, 304)
        Me.TtGroupBox1.TabIndex = 18
        Me.TtGroupBox1.TabStop = False
        Me.TtGroupBox1.TextBackColor = System.Drawing.Color.White
        Me.TtGroupBox1.TitleInBorder = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(6, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(633, 1)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Label1"
        '
        'pnlDuration
        '
        Me.pnlDuration.BackColor = System.Drawing.Color.Transparent
        Me.pnlDuration.Controls.Add(Me.tbHours)
        Me.pnlDuration.Controls.Add(Me.lblMinutes)
        Me.pnlDuration.Controls.Add(Me.lblHours)
        Me.pnlDuration.Controls.Add(Me.tbMinutes)
        Me.pnlDuration.Location = New System.Drawing.Point(186, 153)
        Me.pnlDuration.Name = "pnlDuration"
        Me.pnlDuration.Size = New System.Drawing.Size(330, 27)
        Me.pnlDuration.TabIndex = 26
        '
        'tbHours
        '
        Me.tbHours.BlankAction = CYVIRO.TTNumericBox.RevertType.NoAction
        Me.tbHours.ForeColor = System.Drawing.Color.Gray
        Me.tbHours.Location = New System.Drawing.Point(20, 3)
        Me.tbHours.Maximum = 23
        Me.tbHours.Minimum = 0
        Me.tbHours.Name = "tbHours"
        Me.tbHours.RemoveLeadingZeroes = True
        Me.tbHours.Size = New System.Drawing.Size(56, 21)
        Me.tbHours.TabIndex = 9
        Me.tbHours.UsePlaceHolder = True
        Me.tbHours.ValidateOnEnter = False
        '
        'lblMinutes
        '
        Me.lblMinutes.AutoSize = True
        Me.lblMinutes.BackColor = System.Drawing.Color.Transparent
        Me.lblMinutes.Location = New System.Drawing.Point(191, 6)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(44, 13)
        Me.lblMinutes.TabIndex = 11
        Me.lblMinutes.Text = "Minutes"
        '
        'lblHours
        '
        Me.lblHours.AutoSize = True
        Me.lblHours.BackColor = System.Drawing.Color.Transparent
        Me.lblHours.Location = New System.Drawing.Point(85, 6)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New System.Drawing.Size(35, 13)
        Me.lblHours.TabIndex = 8
        Me.lblHours.Text = "Hours"
        '
        'tbMinutes
        '
        Me.tbMinutes.BlankAction = CYVIRO.TTNumericBox.RevertType.NoAction
        Me.tbMinutes.ForeColor = System.Drawing.Color.Gray
        Me.tbMinutes.Location = New System.Drawing.Point(140, 3)
        Me.tbMinutes.Maximum = 59
        Me.tbMinutes.Minimum = 0
        Me.tbMinutes.Name = "tbMinutes"
        Me.tbMinutes.RemoveLeadingZeroes = True
        Me.tbMinutes.Size = New System.Drawing.Size(41, 21)
        Me.tbMinutes.TabIndex = 10
        Me.tbMinutes.UsePlaceHolder = True
        Me.tbMinutes.ValidateOnEnter = False
        '
        'chkAllowMessaging
        '
        Me.chkAllowMessaging.AutoSize = True
        Me.chkAllowMessaging.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowMessaging.Location = New System.Drawing.Point(31, 277)
        Me.chkAllowMessaging.Name = "chkAllowMessaging"
        Me.chkAllowMessaging.Size = New System.Drawing.Size(221, 17)
        Me.chkAllowMessaging.TabIndex = 25
        Me.chkAllowMessaging.Text = "Allow Participant Messaging to Presenter"
        Me.chkAllowMessaging.UseVisualStyleBackColor = False
        Me.chkAllowMessaging.Visible = False
        '
        'cboTimeLimit
        '
        Me.cboTimeLimit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeLimit.FormattingEnabled = True
        Me.cboTimeLimit.Location = New System.Drawing.Point(186, 125)
        Me.cboTimeLimit.Name = "cboTimeLimit"
        Me.cboTimeLimit.Size = New System.Drawing.Size(342, 21)
        Me.cboTimeLimit.TabIndex = 24
        '
        'lblTimeLimit
        '
        Me.lblTimeLimit.BackColor = System.Drawing.Color.Transparent
        Me.lblTimeLimit.Location = New System.Drawing.Point(31, 125)
        Me.lblTimeLimit.Name = "lblTimeLimit"
        Me.lblTimeLimit.Size = New System.Drawing.Size(148, 22)
        Me.lblTimeLimit.TabIndex = 23
        Me.lblTimeLimit.Text = "Time Limit:"
        Me.lblTimeLimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkPrompt
        '
        Me.chkPrompt.AutoSize = True
        Me.chkPrompt.BackColor = System.Drawing.Color.Transparent
        Me.chkPrompt.Location = New System.Drawing.Point(261, 247)
        Me.chkPrompt.Name = "chkPrompt"
        Me.chkPrompt.Size = New System.Drawing.Size(190, 17)
        Me.chkPrompt.TabIndex = 22
        Me.chkPrompt.Text = "Prompt before displaying message"
        Me.chkPrompt.UseVisualStyleBackColor = False
        '
        'txtCustom
        '
        Me.txtCustom.Location = New System.Drawing.Point(186, 219)
        Me.txtCustom.MaxLength = 24
        Me.txtCustom.Name = "txtCustom"
        Me.txtCustom.Size = New System.Drawing.Size(342, 21)
        Me.txtCustom.TabIndex = 21
        '
        'cboTestMessage
        '
        Me.cboTestMessage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTestMessage.FormattingEnabled = True
        Me.cboTestMessage.Location = New System.Drawing.Point(186, 190)
        Me.cboTestMessage.Name = "cboTestMessage"
        Me.cboTestMessage.Size = New System.Drawing.Size(342, 21)
        Me.cboTestMessage.TabIndex = 18
        '
        'cboUserID
        '
        Me.cboUserID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserID.DropDownWidth = 325
        Me.cboUserID.FormattingEnabled = True
        Me.cboUserID.Location = New System.Drawing.Point(186, 97)
        Me.cboUserID.Name = "cboUserID"
        Me.cboUserID.Size = New System.Drawing.Size(342, 21)
        Me.cboUserID.TabIndex = 16
        '
        'lblTestMessage
        '
        Me.lblTestMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblTestMessage.Location = New System.Drawing.Point(28, 193)
        Me.lblTestMessage.Name = "lblTestMessage"
        Me.lblTestMessage.Size = New System.Drawing.Size(151, 14)
        Me.lblTestMessage.TabIndex = 20
        Me.lblTestMessage.Text = "Completed Test Message:"
        Me.lblTestMessage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUserID
        '
        Me.lblUserID.BackColor = System.Drawing.Color.Transparent
        Me.lblUserID.Location = New System.Drawing.Point(34, 100)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(145, 14)
        Me.lblUserID.TabIndex = 15
        Me.lblUserID.Text = "Participant Login:"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblParticipantList
        '
        Me.lblParticipantList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblParticipantList.BackColor = System.Drawing.Color.Transparent
        Me.lblParticipantList.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParticipantList.Location = New System.Drawing.Point(28, 49)
        Me.lblParticipantList.Name = "lblParticipantList"
        Me.lblParticipantList.Size = New System.Drawing.Size(499, 27)
        Me.lblParticipantList.TabIndex = 19
        Me.lblParticipantList.Text = "Participant List: Auto"
        Me.lblParticipantList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTestName
        '
        Me.lblTestName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTestName.BackColor = System.Drawing.Color.Transparent
        Me.lblTestName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestName.Location = New System.Drawing.Point(28, 18)
        Me.lblTestName.Name = "lblTestName"
        Me.lblTestName.Size = New System.Drawing.Size(499, 27)
        Me.lblTestName.TabIndex = 17
        Me.lblTestName.Text = "Question List:"
        Me.lblTestName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTestName.UseMnemonic = False
        '
        'pnlEndTime
        '
        Me.pnlEndTime.BackColor = System.Drawing.Color.Transparent
        Me.pnlEndTime.Controls.Add(Me.dtTime)
        Me.pnlEndTime.Location = New System.Drawing.Point(186, 153)
        Me.pnlEndTime.Name = "pnlEndTime"
        Me.pnlEndTime.Size = New System.Drawing.Size(203, 27)
        Me.pnlEndTime.TabIndex = 27
        '
        'dtTime
        '
        Me.dtTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtTime.Location = New System.Drawing.Point(17, 4)
        Me.dtTime.Name = "dtTime"
        Me.dtTime.ShowUpDown = True
        Me.dtTime.Size = New System.Drawing.Size(163, 21)
        Me.dtTime.TabIndex = 0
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
        Me.btnCancel.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Image_Disabled_Color
        Me.btnCancel.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnCancel.DrawBGColor = False
        Me.btnCancel.DropDownContextMenuStrip = Nothing
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Highlight = True
        Me.btnCancel.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnCancel.Image = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(481, 331)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Selected = False
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(87, 25)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Toggleable = False
        Me.btnCancel.UseDarkStyle = False
        Me.btnCancel.UseTPStyle = True
        '
        'btnOK
        '
        Me.btnOK.AntiAlias = False
        Me.btnOK.AsHyperlink = False
        Me.btnOK.AutoAdjustImageColor = True
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnOK.ButtonAlpha = 255
        Me.btnOK.ButtonText = "OK"
        Me.btnOK.CornerRadius = 7
        Me.btnOK.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Image_Disabled_Color
        Me.btnOK.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnOK.DrawBGColor = False
        Me.btnOK.DropDownContextMenuStrip = Nothing
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnOK.Highlight = True
        Me.btnOK.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnOK.Image = Nothing
        Me.btnOK.Location = New System.Drawing.Point(388, 331)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Selected = False
        Me.btnOK.ShowFocus = True
        Me.btnOK.Size = New System.Drawing.Size(87, 25)
        Me.btnOK.TabIndex = 16
        Me.btnOK.Toggleable = False
        Me.btnOK.UseDarkStyle = False
        Me.btnOK.UseTPStyle = True
        '
        'chkRememberSelections
        '
        Me.chkRememberSelections.AutoSize = True
        Me.chkRememberSelections.BackColor = System.Drawing.Color.Transparent
        Me.chkRememberSelections.Location = New System.Drawing.Point(39, 342)
        Me.chkRememberSelections.Name = "chkRememberSelections"
        Me.chkRememberSelections.Size = New System.Drawing.Size(128, 17)
        Me.chkRememberSelections.TabIndex = 7
        Me.chkRememberSelections.Text = "Remember Selections"
        Me.chkRememberSelections.UseVisualStyleBackColor = False
        '
        'frmPollMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(588, 368)
        Me.Controls.Add(Me.pnlMain)
        Me.DrawGlossGradient = False
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.InvertDrawGradientFill = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPollMenu"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmPollMenu"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.TtGroupBox1.ResumeLayout(False)
        Me.TtGroupBox1.PerformLayout()
        Me.pnlDuration.ResumeLayout(False)
        Me.pnlDuration.PerformLayout()
        Me.pnlEndTime.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As TorleVia.TPPanel
    Friend WithEvents chkRememberSelections As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As CYVIRO.TTButton
    Friend WithEvents btnOK As CYVIRO.TTButton
    Friend WithEvents TtGroupBox1 As CYVIRO.TTGroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlEndTime As System.Windows.Forms.Panel
    Friend WithEvents dtTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents pnlDuration As System.Windows.Forms.Panel
    Friend WithEvents tbHours As CYVIRO.TTNumericBox
    Friend WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents lblHours As System.Windows.Forms.Label
    Friend WithEvents tbMinutes As CYVIRO.TTNumericBox
    Friend WithEvents chkAllowMessaging As System.Windows.Forms.CheckBox
    Friend WithEvents cboTimeLimit As System.Windows.Forms.ComboBox
    Friend WithEvents lblTimeLimit As System.Windows.Forms.Label
    Friend WithEvents chkPrompt As System.Windows.Forms.CheckBox
    Friend WithEvents txtCustom As TTRestrictedTextBox
    Friend WithEvents cboTestMessage As System.Windows.Forms.ComboBox
    Friend WithEvents cboUserID As System.Windows.Forms.ComboBox
    Friend WithEvents lblTestMessage As System.Windows.Forms.Label
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents lblParticipantList As System.Windows.Forms.Label
    Friend WithEvents lblTestName As System.Windows.Forms.Label
End Class
