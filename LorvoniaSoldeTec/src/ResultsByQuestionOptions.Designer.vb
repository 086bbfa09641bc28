<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultsByQuestionOptions
    Inherits Lorvonia.SoldeTec.BaseReportOptions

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
        Me.chkQuestionStatistics = New System.Windows.Forms.CheckBox
        Me.chkOverallStandards = New System.Windows.Forms.CheckBox
        Me.chkDifficultyDiscrimination = New System.Windows.Forms.CheckBox
        Me.chkScreenshots = New System.Windows.Forms.CheckBox
        Me.btnNext = New CYVIRO.TTButton
        Me.btnPrevious = New CYVIRO.TTButton
        Me.lblQuestion = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkQuestionStatistics
        '
        Me.chkQuestionStatistics.AutoSize = True
        Me.chkQuestionStatistics.Location = New System.Drawing.Point(24, 10)
        Me.chkQuestionStatistics.Name = "chkQuestionStatistics"
        Me.chkQuestionStatistics.Size = New System.Drawing.Size(115, 17)
        Me.chkQuestionStatistics.TabIndex = 5
        Me.chkQuestionStatistics.Text = "Question Statistics"
        Me.chkQuestionStatistics.UseVisualStyleBackColor = True
        '
        'chkOverallStandards
        '
        Me.chkOverallStandards.AutoSize = True
        Me.chkOverallStandards.Location = New System.Drawing.Point(24, 88)
        Me.chkOverallStandards.Name = "chkOverallStandards"
        Me.chkOverallStandards.Size = New System.Drawing.Size(112, 17)
        Me.chkOverallStandards.TabIndex = 4
        Me.chkOverallStandards.Text = "Overall Standards"
        Me.chkOverallStandards.UseVisualStyleBackColor = True
        '
        'chkDifficultyDiscrimination
        '
        Me.chkDifficultyDiscrimination.AutoSize = True
        Me.chkDifficultyDiscrimination.Location = New System.Drawing.Point(24, 36)
        Me.chkDifficultyDiscrimination.Name = "chkDifficultyDiscrimination"
        Me.chkDifficultyDiscrimination.Size = New System.Drawing.Size(168, 17)
        Me.chkDifficultyDiscrimination.TabIndex = 3
        Me.chkDifficultyDiscrimination.Text = "Difficulty/Discrimination Index"
        Me.chkDifficultyDiscrimination.UseVisualStyleBackColor = True
        '
        'chkScreenshots
        '
        Me.chkScreenshots.AutoSize = True
        Me.chkScreenshots.Location = New System.Drawing.Point(24, 62)
        Me.chkScreenshots.Name = "chkScreenshots"
        Me.chkScreenshots.Size = New System.Drawing.Size(85, 17)
        Me.chkScreenshots.TabIndex = 27
        Me.chkScreenshots.Text = "Screenshots"
        Me.chkScreenshots.UseVisualStyleBackColor = True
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
        Me.btnNext.DisplayMenuArrow = CYVIRO.Common.MenuArrow.none
        Me.btnNext.DrawBGColor = False
        Me.btnNext.DropDownContextMenuStrip = Nothing
        Me.btnNext.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnNext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnNext.Highlight = True
        Me.btnNext.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnNext.Image = My.Resources.Resources.arrowright
        Me.btnNext.Location = New System.Drawing.Point(91, 148)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Selected = False
        Me.btnNext.ShowBorder = False
        Me.btnNext.ShowFocus = False
        Me.btnNext.Size = New System.Drawing.Size(23, 22)
        Me.btnNext.TabIndex = 42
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
        Me.btnPrevious.DisplayMenuArrow = CYVIRO.Common.MenuArrow.none
        Me.btnPrevious.DrawBGColor = False
        Me.btnPrevious.DropDownContextMenuStrip = Nothing
        Me.btnPrevious.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnPrevious.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnPrevious.Highlight = True
        Me.btnPrevious.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnPrevious.Image = My.Resources.Resources.arrowleft
        Me.btnPrevious.Location = New System.Drawing.Point(5, 148)
        Me.btnPrevious.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Selected = False
        Me.btnPrevious.ShowBorder = False
        Me.btnPrevious.ShowFocus = False
        Me.btnPrevious.Size = New System.Drawing.Size(23, 22)
        Me.btnPrevious.TabIndex = 41
        Me.btnPrevious.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPrevious.Toggleable = False
        Me.btnPrevious.UseDarkStyle = False
        Me.btnPrevious.UseTPStyle = False
        '
        'lblQuestion
        '
        Me.lblQuestion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblQuestion.AutoSize = True
        Me.lblQuestion.Location = New System.Drawing.Point(35, 152)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.Size = New System.Drawing.Size(50, 13)
        Me.lblQuestion.TabIndex = 40
        Me.lblQuestion.Text = "Question"
        Me.lblQuestion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ResultsByQuestionOptions
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.lblQuestion)
        Me.Controls.Add(Me.chkScreenshots)
        Me.Controls.Add(Me.chkQuestionStatistics)
        Me.Controls.Add(Me.chkOverallStandards)
        Me.Controls.Add(Me.chkDifficultyDiscrimination)
        Me.Name = "ResultsByQuestionOptions"
        Me.Size = New System.Drawing.Size(200, 181)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#Region " Windows Form Designer generated variables "
    Friend WithEvents chkQuestionStatistics As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverallStandards As System.Windows.Forms.CheckBox
    Friend WithEvents chkDifficultyDiscrimination As System.Windows.Forms.CheckBox
    Friend WithEvents chkScreenshots As System.Windows.Forms.CheckBox
    Friend WithEvents btnNext As CYVIRO.TTButton
    Friend WithEvents btnPrevious As CYVIRO.TTButton
    Friend WithEvents lblQuestion As System.Windows.Forms.Label
#End Region
End Class
