<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultsByParticipantOptions
    Inherits BaseReportOptions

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
        Me.btnNext = New CYVIRO.TTButton()
        Me.btnPrevious = New CYVIRO.TTButton()
        Me.lblParticipant = New System.Windows.Forms.Label()
        Me.chkActiveParticipantsOnly = New System.Windows.Forms.CheckBox()
        Me.chkOverallStandards = New System.Windows.Forms.CheckBox()
        Me.chkResponseTimes = New System.Windows.Forms.CheckBox()
        Me.chkResponseHistory = New System.Windows.Forms.CheckBox()
        Me.chkAnswerChoices = New System.Windows.Forms.CheckBox()
        Me.chkCorrectAnswers = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNext.AsHyperlink = False
        Me.btnNext.AutoAdjustImageColor = True
        Me.btnNext.BackColor = System.Drawing.Color.Transparent
        Me.btnNext.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNext.ButtonAlpha = 0
        Me.btnNext.ButtonText = ""
        Me.btnNext.CornerRadius = 5
        Me.btnNext.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnNext.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnNext.DrawBGColor = False
        Me.btnNext.DropDownContextMenuStrip = Nothing
        Me.btnNext.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnNext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNext.Highlight = True
        Me.btnNext.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnNext.Image = My.Resources.Resources.arrowright
        Me.btnNext.Location = New System.Drawing.Point(91, 202)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Selected = False
        Me.btnNext.ShowBorder = False
        Me.btnNext.ShowFocus = False
        Me.btnNext.Size = New System.Drawing.Size(23, 22)
        Me.btnNext.TabIndex = 35
        Me.btnNext.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNext.Toggleable = False
        Me.btnNext.UseDarkStyle = False
        Me.btnNext.UseTPStyle = False
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPrevious.AsHyperlink = False
        Me.btnPrevious.AutoAdjustImageColor = True
        Me.btnPrevious.BackColor = System.Drawing.Color.Transparent
        Me.btnPrevious.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPrevious.ButtonAlpha = 0
        Me.btnPrevious.ButtonText = ""
        Me.btnPrevious.CornerRadius = 5
        Me.btnPrevious.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnPrevious.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnPrevious.DrawBGColor = False
        Me.btnPrevious.DropDownContextMenuStrip = Nothing
        Me.btnPrevious.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnPrevious.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnPrevious.Highlight = True
        Me.btnPrevious.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnPrevious.Image = My.Resources.Resources.arrowleft
        Me.btnPrevious.Location = New System.Drawing.Point(5, 202)
        Me.btnPrevious.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Selected = False
        Me.btnPrevious.ShowBorder = False
        Me.btnPrevious.ShowFocus = False
        Me.btnPrevious.Size = New System.Drawing.Size(23, 22)
        Me.btnPrevious.TabIndex = 34
        Me.btnPrevious.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPrevious.Toggleable = False
        Me.btnPrevious.UseDarkStyle = False
        Me.btnPrevious.UseTPStyle = False
        '
        'lblParticipant
        '
        Me.lblParticipant.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblParticipant.AutoSize = True
        Me.lblParticipant.Location = New System.Drawing.Point(31, 206)
        Me.lblParticipant.Name = "lblParticipant"
        Me.lblParticipant.Size = New System.Drawing.Size(58, 13)
        Me.lblParticipant.TabIndex = 26
        Me.lblParticipant.Text = "Participant"
        Me.lblParticipant.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkActiveParticipantsOnly
        '
        Me.chkActiveParticipantsOnly.AutoSize = True
        Me.chkActiveParticipantsOnly.Location = New System.Drawing.Point(24, 140)
        Me.chkActiveParticipantsOnly.Name = "chkActiveParticipantsOnly"
        Me.chkActiveParticipantsOnly.Size = New System.Drawing.Size(140, 17)
        Me.chkActiveParticipantsOnly.TabIndex = 25
        Me.chkActiveParticipantsOnly.Text = "Active Participants Only"
        Me.chkActiveParticipantsOnly.UseVisualStyleBackColor = True
        '
        'chkOverallStandards
        '
        Me.chkOverallStandards.AutoSize = True
        Me.chkOverallStandards.Location = New System.Drawing.Point(24, 114)
        Me.chkOverallStandards.Name = "chkOverallStandards"
        Me.chkOverallStandards.Size = New System.Drawing.Size(112, 17)
        Me.chkOverallStandards.TabIndex = 10
        Me.chkOverallStandards.Text = "Overall Standards"
        Me.chkOverallStandards.UseVisualStyleBackColor = True
        '
        'chkResponseTimes
        '
        Me.chkResponseTimes.AutoSize = True
        Me.chkResponseTimes.Location = New System.Drawing.Point(24, 88)
        Me.chkResponseTimes.Name = "chkResponseTimes"
        Me.chkResponseTimes.Size = New System.Drawing.Size(103, 17)
        Me.chkResponseTimes.TabIndex = 9
        Me.chkResponseTimes.Text = "Response Times"
        Me.chkResponseTimes.UseVisualStyleBackColor = True
        '
        'chkResponseHistory
        '
        Me.chkResponseHistory.AutoSize = True
        Me.chkResponseHistory.Location = New System.Drawing.Point(24, 62)
        Me.chkResponseHistory.Name = "chkResponseHistory"
        Me.chkResponseHistory.Size = New System.Drawing.Size(110, 17)
        Me.chkResponseHistory.TabIndex = 8
        Me.chkResponseHistory.Text = "Response History"
        Me.chkResponseHistory.UseVisualStyleBackColor = True
        '
        'chkAnswerChoices
        '
        Me.chkAnswerChoices.AutoSize = True
        Me.chkAnswerChoices.Location = New System.Drawing.Point(24, 36)
        Me.chkAnswerChoices.Name = "chkAnswerChoices"
        Me.chkAnswerChoices.Size = New System.Drawing.Size(102, 17)
        Me.chkAnswerChoices.TabIndex = 7
        Me.chkAnswerChoices.Text = "Answer Choices"
        Me.chkAnswerChoices.UseVisualStyleBackColor = True
        '
        'chkCorrectAnswers
        '
        Me.chkCorrectAnswers.AutoSize = True
        Me.chkCorrectAnswers.Location = New System.Drawing.Point(24, 10)
        Me.chkCorrectAnswers.Name = "chkCorrectAnswers"
        Me.chkCorrectAnswers.Size = New System.Drawing.Size(106, 17)
        Me.chkCorrectAnswers.TabIndex = 6
        Me.chkCorrectAnswers.Text = "Correct Answers"
        Me.chkCorrectAnswers.UseVisualStyleBackColor = True
        '
        'ResultsByParticipantOptions
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.lblParticipant)
        Me.Controls.Add(Me.chkActiveParticipantsOnly)
        Me.Controls.Add(Me.chkOverallStandards)
        Me.Controls.Add(Me.chkResponseTimes)
        Me.Controls.Add(Me.chkResponseHistory)
        Me.Controls.Add(Me.chkAnswerChoices)
        Me.Controls.Add(Me.chkCorrectAnswers)
        Me.Name = "ResultsByParticipantOptions"
        Me.Size = New System.Drawing.Size(200, 235)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkCorrectAnswers As System.Windows.Forms.CheckBox
    Friend WithEvents chkAnswerChoices As System.Windows.Forms.CheckBox
    Friend WithEvents chkResponseHistory As System.Windows.Forms.CheckBox
    Friend WithEvents chkResponseTimes As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverallStandards As System.Windows.Forms.CheckBox
    Friend WithEvents chkActiveParticipantsOnly As System.Windows.Forms.CheckBox
    Friend WithEvents lblParticipant As System.Windows.Forms.Label
    Friend WithEvents btnPrevious As CYVIRO.TTButton
    Friend WithEvents btnNext As CYVIRO.TTButton

End Class
