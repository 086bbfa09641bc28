<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Me.cboPresCardButton1 = New System.Windows.Forms.ComboBox()
        Me.cboPresCardButton2 = New System.Windows.Forms.ComboBox()
        Me.cboPresCardButton3 = New System.Windows.Forms.ComboBox()
        Me.chkDisplayPresentationWindow = New System.Windows.Forms.CheckBox()
        Me.btnChangePresenterCard = New CYVIRO.TTButton()
        Me.lblPresCardDeviceID = New CYVIRO.TTLabel()
        Me.lblPresCardButtonThree = New CYVIRO.TTLabel()
        Me.lblPresCardButtonTwo = New CYVIRO.TTLabel()
        Me.lblPresCardButtonOne = New CYVIRO.TTLabel()
        Me.lblPresCardDeviceIDText = New CYVIRO.TTLabel()
        Me.lblPresenterCard = New CYVIRO.TTLabel()
        Me.btnCancel = New CYVIRO.TTButton()
        Me.btnSave = New CYVIRO.TTButton()
        Me.lblCountdownTime = New CYVIRO.TTLabel()
        Me.tbCountdownTime = New CYVIRO.TTNumericBox()
        Me.SuspendLayout()
        '
        'cboPresCardButton1
        '
        Me.cboPresCardButton1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPresCardButton1.FormattingEnabled = True
        Me.cboPresCardButton1.Location = New System.Drawing.Point(158, 92)
        Me.cboPresCardButton1.Name = "cboPresCardButton1"
        Me.cboPresCardButton1.Size = New System.Drawing.Size(216, 21)
        Me.cboPresCardButton1.TabIndex = 9
        '
        'cboPresCardButton2
        '
        Me.cboPresCardButton2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPresCardButton2.FormattingEnabled = True
        Me.cboPresCardButton2.Location = New System.Drawing.Point(158, 126)
        Me.cboPresCardButton2.Name = "cboPresCardButton2"
        Me.cboPresCardButton2.Size = New System.Drawing.Size(216, 21)
        Me.cboPresCardButton2.TabIndex = 10
        '
        'cboPresCardButton3
        '
        Me.cboPresCardButton3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPresCardButton3.FormattingEnabled = True
        Me.cboPresCardButton3.Location = New System.Drawing.Point(158, 160)
        Me.cboPresCardButton3.Name = "cboPresCardButton3"
        Me.cboPresCardButton3.Size = New System.Drawing.Size(216, 21)
        Me.cboPresCardButton3.TabIndex = 11
        '
        'chkDisplayPresentationWindow
        '
        Me.chkDisplayPresentationWindow.AutoSize = True
        Me.chkDisplayPresentationWindow.Location = New System.Drawing.Point(16, 221)
        Me.chkDisplayPresentationWindow.Name = "chkDisplayPresentationWindow"
        Me.chkDisplayPresentationWindow.Size = New System.Drawing.Size(164, 17)
        Me.chkDisplayPresentationWindow.TabIndex = 13
        Me.chkDisplayPresentationWindow.Text = "Display Presentation Window"
        Me.chkDisplayPresentationWindow.UseVisualStyleBackColor = True
        '
        'btnChangePresenterCard
        '
        Me.btnChangePresenterCard.AsHyperlink = False
        Me.btnChangePresenterCard.AutoAdjustImageColor = True
        Me.btnChangePresenterCard.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnChangePresenterCard.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnChangePresenterCard.ButtonAlpha = 255
        Me.btnChangePresenterCard.ButtonText = "Change"
        Me.btnChangePresenterCard.CornerRadius = 7
        Me.btnChangePresenterCard.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Dark
        Me.btnChangePresenterCard.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnChangePresenterCard.DrawBGColor = False
        Me.btnChangePresenterCard.DropDownContextMenuStrip = Nothing
        Me.btnChangePresenterCard.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnChangePresenterCard.Image = Nothing
        Me.btnChangePresenterCard.Location = New System.Drawing.Point(274, 58)
        Me.btnChangePresenterCard.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnChangePresenterCard.Name = "btnChangePresenterCard"
        Me.btnChangePresenterCard.Selected = False
        Me.btnChangePresenterCard.ShowFocus = True
        Me.btnChangePresenterCard.Size = New System.Drawing.Size(100, 23)
        Me.btnChangePresenterCard.TabIndex = 8
        Me.btnChangePresenterCard.Toggleable = False
        Me.btnChangePresenterCard.UseDarkStyle = False
        Me.btnChangePresenterCard.UseTPStyle = True
        '
        'lblPresCardDeviceID
        '
        Me.lblPresCardDeviceID.ForeColor = System.Drawing.Color.Black
        Me.lblPresCardDeviceID.Location = New System.Drawing.Point(155, 61)
        Me.lblPresCardDeviceID.Name = "lblPresCardDeviceID"
        Me.lblPresCardDeviceID.Size = New System.Drawing.Size(112, 15)
        Me.lblPresCardDeviceID.TabIndex = 7
        '
        'lblPresCardButtonThree
        '
        Me.lblPresCardButtonThree.AutoSize = True
        Me.lblPresCardButtonThree.ForeColor = System.Drawing.Color.Black
        Me.lblPresCardButtonThree.Location = New System.Drawing.Point(13, 163)
        Me.lblPresCardButtonThree.Name = "lblPresCardButtonThree"
        Me.lblPresCardButtonThree.Size = New System.Drawing.Size(139, 13)
        Me.lblPresCardButtonThree.TabIndex = 6
        Me.lblPresCardButtonThree.Text = "Programmable Button Three"
        '
        'lblPresCardButtonTwo
        '
        Me.lblPresCardButtonTwo.AutoSize = True
        Me.lblPresCardButtonTwo.ForeColor = System.Drawing.Color.Black
        Me.lblPresCardButtonTwo.Location = New System.Drawing.Point(13, 129)
        Me.lblPresCardButtonTwo.Name = "lblPresCardButtonTwo"
        Me.lblPresCardButtonTwo.Size = New System.Drawing.Size(132, 13)
        Me.lblPresCardButtonTwo.TabIndex = 5
        Me.lblPresCardButtonTwo.Text = "Programmable Button Two"
        '
        'lblPresCardButtonOne
        '
        Me.lblPresCardButtonOne.AutoSize = True
        Me.lblPresCardButtonOne.ForeColor = System.Drawing.Color.Black
        Me.lblPresCardButtonOne.Location = New System.Drawing.Point(13, 95)
        Me.lblPresCardButtonOne.Name = "lblPresCardButtonOne"
        Me.lblPresCardButtonOne.Size = New System.Drawing.Size(131, 13)
        Me.lblPresCardButtonOne.TabIndex = 4
        Me.lblPresCardButtonOne.Text = "Programmable Button One"
        '
        'lblPresCardDeviceIDText
        '
        Me.lblPresCardDeviceIDText.AutoSize = True
        Me.lblPresCardDeviceIDText.ForeColor = System.Drawing.Color.Black
        Me.lblPresCardDeviceIDText.Location = New System.Drawing.Point(13, 61)
        Me.lblPresCardDeviceIDText.Name = "lblPresCardDeviceIDText"
        Me.lblPresCardDeviceIDText.Size = New System.Drawing.Size(125, 13)
        Me.lblPresCardDeviceIDText.TabIndex = 3
        Me.lblPresCardDeviceIDText.Text = "PresenterCard Device ID"
        '
        'lblPresenterCard
        '
        Me.lblPresenterCard.AutoSize = True
        Me.lblPresenterCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresenterCard.ForeColor = System.Drawing.Color.Black
        Me.lblPresenterCard.Location = New System.Drawing.Point(13, 29)
        Me.lblPresenterCard.Name = "lblPresenterCard"
        Me.lblPresenterCard.Size = New System.Drawing.Size(87, 13)
        Me.lblPresenterCard.TabIndex = 2
        Me.lblPresenterCard.Text = "PresenterCard"
        '
        'btnCancel
        '
        Me.btnCancel.AsHyperlink = False
        Me.btnCancel.AutoAdjustImageColor = True
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnCancel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCancel.ButtonAlpha = 255
        Me.btnCancel.ButtonText = "Cancel"
        Me.btnCancel.CornerRadius = 7
        Me.btnCancel.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Dark
        Me.btnCancel.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnCancel.DrawBGColor = False
        Me.btnCancel.DropDownContextMenuStrip = Nothing
        Me.btnCancel.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnCancel.Image = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(158, 346)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Selected = False
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(100, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Toggleable = False
        Me.btnCancel.UseDarkStyle = False
        Me.btnCancel.UseTPStyle = True
        '
        'btnSave
        '
        Me.btnSave.AsHyperlink = False
        Me.btnSave.AutoAdjustImageColor = True
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnSave.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSave.ButtonAlpha = 255
        Me.btnSave.ButtonText = "Save"
        Me.btnSave.CornerRadius = 7
        Me.btnSave.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Dark
        Me.btnSave.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnSave.DrawBGColor = False
        Me.btnSave.DropDownContextMenuStrip = Nothing
        Me.btnSave.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnSave.Image = Nothing
        Me.btnSave.Location = New System.Drawing.Point(266, 346)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Selected = False
        Me.btnSave.ShowFocus = True
        Me.btnSave.Size = New System.Drawing.Size(100, 23)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Toggleable = False
        Me.btnSave.UseDarkStyle = False
        Me.btnSave.UseTPStyle = True
        '
        'lblCountdownTime
        '
        Me.lblCountdownTime.AutoSize = True
        Me.lblCountdownTime.ForeColor = System.Drawing.Color.Black
        Me.lblCountdownTime.Location = New System.Drawing.Point(16, 269)
        Me.lblCountdownTime.Name = "lblCountdownTime"
        Me.lblCountdownTime.Size = New System.Drawing.Size(124, 13)
        Me.lblCountdownTime.TabIndex = 14
        Me.lblCountdownTime.Text = "Default Countdown Time"
        '
        'tbCountdownTime
        '
        Me.tbCountdownTime.BlankAction = CYVIRO.TTNumericBox.RevertType.RevertToPrevious
        Me.tbCountdownTime.ForeColor = System.Drawing.Color.Gray
        Me.tbCountdownTime.Location = New System.Drawing.Point(158, 266)
        Me.tbCountdownTime.Maximum = 999.0R
        Me.tbCountdownTime.Minimum = 1.0R
        Me.tbCountdownTime.Name = "tbCountdownTime"
        Me.tbCountdownTime.PlaceHolderText = My.Resources.Resources.NoWorkingDir
        Me.tbCountdownTime.RemoveLeadingZeroes = True
        Me.tbCountdownTime.Size = New System.Drawing.Size(63, 20)
        Me.tbCountdownTime.TabIndex = 15
        Me.tbCountdownTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbCountdownTime.UsePlaceHolder = False
        Me.tbCountdownTime.ValidateOnEnter = False
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 381)
        Me.Controls.Add(Me.tbCountdownTime)
        Me.Controls.Add(Me.lblCountdownTime)
        Me.Controls.Add(Me.chkDisplayPresentationWindow)
        Me.Controls.Add(Me.cboPresCardButton3)
        Me.Controls.Add(Me.cboPresCardButton2)
        Me.Controls.Add(Me.cboPresCardButton1)
        Me.Controls.Add(Me.btnChangePresenterCard)
        Me.Controls.Add(Me.lblPresCardDeviceID)
        Me.Controls.Add(Me.lblPresCardButtonThree)
        Me.Controls.Add(Me.lblPresCardButtonTwo)
        Me.Controls.Add(Me.lblPresCardButtonOne)
        Me.Controls.Add(Me.lblPresCardDeviceIDText)
        Me.Controls.Add(Me.lblPresenterCard)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSave As CYVIRO.TTButton
    Friend WithEvents btnCancel As CYVIRO.TTButton
    Friend WithEvents lblPresenterCard As CYVIRO.TTLabel
    Friend WithEvents lblPresCardDeviceIDText As CYVIRO.TTLabel
    Friend WithEvents lblPresCardButtonOne As CYVIRO.TTLabel
    Friend WithEvents lblPresCardButtonTwo As CYVIRO.TTLabel
    Friend WithEvents lblPresCardButtonThree As CYVIRO.TTLabel
    Friend WithEvents lblPresCardDeviceID As CYVIRO.TTLabel
    Friend WithEvents btnChangePresenterCard As CYVIRO.TTButton
    Friend WithEvents cboPresCardButton1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboPresCardButton2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboPresCardButton3 As System.Windows.Forms.ComboBox
    Friend WithEvents chkDisplayPresentationWindow As System.Windows.Forms.CheckBox
    Friend WithEvents lblCountdownTime As CYVIRO.TTLabel
    Friend WithEvents tbCountdownTime As CYVIRO.TTNumericBox
End Class
