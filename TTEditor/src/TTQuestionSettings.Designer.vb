<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTQuestionSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TTQuestionSettings))
        Me.lblIncorrectValue = New System.Windows.Forms.Label()
        Me.lblCorrectValue = New System.Windows.Forms.Label()
        Me.chkAnonymous = New System.Windows.Forms.CheckBox()
        Me.chkUseCAIndicator = New System.Windows.Forms.CheckBox()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.lblQuestionHeader = New CYVIRO.TTTitleSeparator()
        Me.chkDemographic = New System.Windows.Forms.CheckBox()
        Me.cmbNumResponses = New System.Windows.Forms.ComboBox()
        Me.lblResponses = New System.Windows.Forms.Label()
        Me.pnlPresentation = New System.Windows.Forms.Panel()
        Me.lblPresentationHeader = New CYVIRO.TTTitleSeparator()
        Me.txtSeconds = New CYVIRO.TTNumericBox()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.chkCountDown = New System.Windows.Forms.CheckBox()
        Me.pnlEmpty = New System.Windows.Forms.Panel()
        Me.lblNoQuestion = New System.Windows.Forms.Label()
        Me.pnlPriorityRanking = New System.Windows.Forms.Panel()
        Me.lblWeights = New CYVIRO.TTTitleSeparator()
        Me.pnlMultiChoice = New System.Windows.Forms.Panel()
        Me.pnlM2M = New System.Windows.Forms.Panel()
        Me.lblMilliseconds = New System.Windows.Forms.Label()
        Me.lblPeriodLength = New System.Windows.Forms.Label()
        Me.txtPeriodLength = New CYVIRO.TTNumericBox()
        Me.pnlAllowDuplicates = New System.Windows.Forms.Panel()
        Me.chkAllowDuplicates = New System.Windows.Forms.CheckBox()
        Me.pnlScoring = New System.Windows.Forms.Panel()
        Me.chkSpeed = New System.Windows.Forms.CheckBox()
        Me.txtCorrectValue = New CYVIRO.TTNumericBox()
        Me.txtIncorrectValue = New CYVIRO.TTNumericBox()
        Me.btnExclude = New System.Windows.Forms.Button()
        Me.pnlExlude = New System.Windows.Forms.Panel()
        Me.pnlShortAnswer = New System.Windows.Forms.Panel()
        Me.chkCaseSensitive = New System.Windows.Forms.CheckBox()
        Me.chkFirstResponseOnly = New System.Windows.Forms.CheckBox()
        Me.pnlMain.SuspendLayout()
        Me.pnlPresentation.SuspendLayout()
        Me.pnlEmpty.SuspendLayout()
        Me.pnlPriorityRanking.SuspendLayout()
        Me.pnlMultiChoice.SuspendLayout()
        Me.pnlM2M.SuspendLayout()
        Me.pnlAllowDuplicates.SuspendLayout()
        Me.pnlScoring.SuspendLayout()
        Me.pnlExlude.SuspendLayout()
        Me.pnlShortAnswer.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblIncorrectValue
        '
        resources.ApplyResources(Me.lblIncorrectValue, "lblIncorrectValue")
        Me.lblIncorrectValue.ForeColor = System.Drawing.Color.Black
        Me.lblIncorrectValue.Name = "lblIncorrectValue"
        '
        'lblCorrectValue
        '
        resources.ApplyResources(Me.lblCorrectValue, "lblCorrectValue")
        Me.lblCorrectValue.ForeColor = System.Drawing.Color.Black
        Me.lblCorrectValue.Name = "lblCorrectValue"
        '
        'chkAnonymous
        '
        resources.ApplyResources(Me.chkAnonymous, "chkAnonymous")
        Me.chkAnonymous.ForeColor = System.Drawing.Color.Black
        Me.chkAnonymous.Name = "chkAnonymous"
        Me.chkAnonymous.UseVisualStyleBackColor = True
        '
        'chkUseCAIndicator
        '
        resources.ApplyResources(Me.chkUseCAIndicator, "chkUseCAIndicator")
        Me.chkUseCAIndicator.ForeColor = System.Drawing.Color.Black
        Me.chkUseCAIndicator.Name = "chkUseCAIndicator"
        Me.chkUseCAIndicator.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblQuestionHeader)
        Me.pnlMain.Controls.Add(Me.chkAnonymous)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'lblQuestionHeader
        '
        resources.ApplyResources(Me.lblQuestionHeader, "lblQuestionHeader")
        Me.lblQuestionHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblQuestionHeader.ForeColor = System.Drawing.Color.Black
        Me.lblQuestionHeader.Gradient = True
        Me.lblQuestionHeader.LineThickness = 2
        Me.lblQuestionHeader.Name = "lblQuestionHeader"
        '
        'chkDemographic
        '
        resources.ApplyResources(Me.chkDemographic, "chkDemographic")
        Me.chkDemographic.ForeColor = System.Drawing.Color.Black
        Me.chkDemographic.Name = "chkDemographic"
        Me.chkDemographic.UseVisualStyleBackColor = True
        '
        'cmbNumResponses
        '
        Me.cmbNumResponses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNumResponses.FormattingEnabled = True
        resources.ApplyResources(Me.cmbNumResponses, "cmbNumResponses")
        Me.cmbNumResponses.Name = "cmbNumResponses"
        '
        'lblResponses
        '
        resources.ApplyResources(Me.lblResponses, "lblResponses")
        Me.lblResponses.ForeColor = System.Drawing.Color.Black
        Me.lblResponses.Name = "lblResponses"
        '
        'pnlPresentation
        '
        Me.pnlPresentation.Controls.Add(Me.lblPresentationHeader)
        Me.pnlPresentation.Controls.Add(Me.txtSeconds)
        Me.pnlPresentation.Controls.Add(Me.lblTime)
        Me.pnlPresentation.Controls.Add(Me.chkCountDown)
        Me.pnlPresentation.Controls.Add(Me.chkUseCAIndicator)
        resources.ApplyResources(Me.pnlPresentation, "pnlPresentation")
        Me.pnlPresentation.Name = "pnlPresentation"
        '
        'lblPresentationHeader
        '
        resources.ApplyResources(Me.lblPresentationHeader, "lblPresentationHeader")
        Me.lblPresentationHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblPresentationHeader.ForeColor = System.Drawing.Color.Black
        Me.lblPresentationHeader.Gradient = True
        Me.lblPresentationHeader.LineThickness = 2
        Me.lblPresentationHeader.Name = "lblPresentationHeader"
        '
        'txtSeconds
        '
        resources.ApplyResources(Me.txtSeconds, "txtSeconds")
        Me.txtSeconds.Maximum = 999.0R
        Me.txtSeconds.Minimum = 1.0R
        Me.txtSeconds.Name = "txtSeconds"
        Me.txtSeconds.PlaceHolderText = ""
        Me.txtSeconds.RevertOnBlank = True
        '
        'lblTime
        '
        resources.ApplyResources(Me.lblTime, "lblTime")
        Me.lblTime.ForeColor = System.Drawing.Color.Black
        Me.lblTime.Name = "lblTime"
        '
        'chkCountDown
        '
        resources.ApplyResources(Me.chkCountDown, "chkCountDown")
        Me.chkCountDown.ForeColor = System.Drawing.Color.Black
        Me.chkCountDown.Name = "chkCountDown"
        Me.chkCountDown.UseVisualStyleBackColor = True
        '
        'pnlEmpty
        '
        Me.pnlEmpty.Controls.Add(Me.lblNoQuestion)
        resources.ApplyResources(Me.pnlEmpty, "pnlEmpty")
        Me.pnlEmpty.Name = "pnlEmpty"
        '
        'lblNoQuestion
        '
        resources.ApplyResources(Me.lblNoQuestion, "lblNoQuestion")
        Me.lblNoQuestion.ForeColor = System.Drawing.Color.DarkGray
        Me.lblNoQuestion.Name = "lblNoQuestion"
        '
        'pnlPriorityRanking
        '
        Me.pnlPriorityRanking.Controls.Add(Me.lblWeights)
        resources.ApplyResources(Me.pnlPriorityRanking, "pnlPriorityRanking")
        Me.pnlPriorityRanking.Name = "pnlPriorityRanking"
        '
        'lblWeights
        '
        resources.ApplyResources(Me.lblWeights, "lblWeights")
        Me.lblWeights.BackColor = System.Drawing.Color.Transparent
        Me.lblWeights.ForeColor = System.Drawing.Color.Black
        Me.lblWeights.Gradient = True
        Me.lblWeights.LineThickness = 1
        Me.lblWeights.Name = "lblWeights"
        '
        'pnlMultiChoice
        '
        Me.pnlMultiChoice.Controls.Add(Me.chkDemographic)
        Me.pnlMultiChoice.Controls.Add(Me.cmbNumResponses)
        Me.pnlMultiChoice.Controls.Add(Me.lblResponses)
        resources.ApplyResources(Me.pnlMultiChoice, "pnlMultiChoice")
        Me.pnlMultiChoice.Name = "pnlMultiChoice"
        '
        'pnlM2M
        '
        Me.pnlM2M.Controls.Add(Me.lblMilliseconds)
        Me.pnlM2M.Controls.Add(Me.lblPeriodLength)
        Me.pnlM2M.Controls.Add(Me.txtPeriodLength)
        resources.ApplyResources(Me.pnlM2M, "pnlM2M")
        Me.pnlM2M.Name = "pnlM2M"
        '
        'lblMilliseconds
        '
        resources.ApplyResources(Me.lblMilliseconds, "lblMilliseconds")
        Me.lblMilliseconds.ForeColor = System.Drawing.Color.Black
        Me.lblMilliseconds.Name = "lblMilliseconds"
        '
        'lblPeriodLength
        '
        resources.ApplyResources(Me.lblPeriodLength, "lblPeriodLength")
        Me.lblPeriodLength.ForeColor = System.Drawing.Color.Black
        Me.lblPeriodLength.Name = "lblPeriodLength"
        '
        'txtPeriodLength
        '
        Me.txtPeriodLength.AllowDecimal = True
        resources.ApplyResources(Me.txtPeriodLength, "txtPeriodLength")
        Me.txtPeriodLength.ForeColor = System.Drawing.Color.Black
        Me.txtPeriodLength.Maximum = 10000.0R
        Me.txtPeriodLength.Minimum = 100.0R
        Me.txtPeriodLength.Name = "txtPeriodLength"
        Me.txtPeriodLength.PlaceHolderText = ""
        Me.txtPeriodLength.RevertOnBlank = True
        '
        'pnlAllowDuplicates
        '
        Me.pnlAllowDuplicates.Controls.Add(Me.chkAllowDuplicates)
        resources.ApplyResources(Me.pnlAllowDuplicates, "pnlAllowDuplicates")
        Me.pnlAllowDuplicates.Name = "pnlAllowDuplicates"
        '
        'chkAllowDuplicates
        '
        resources.ApplyResources(Me.chkAllowDuplicates, "chkAllowDuplicates")
        Me.chkAllowDuplicates.ForeColor = System.Drawing.Color.Black
        Me.chkAllowDuplicates.Name = "chkAllowDuplicates"
        Me.chkAllowDuplicates.UseVisualStyleBackColor = True
        '
        'pnlScoring
        '
        Me.pnlScoring.Controls.Add(Me.chkFirstResponseOnly)
        Me.pnlScoring.Controls.Add(Me.chkSpeed)
        Me.pnlScoring.Controls.Add(Me.txtCorrectValue)
        Me.pnlScoring.Controls.Add(Me.lblIncorrectValue)
        Me.pnlScoring.Controls.Add(Me.lblCorrectValue)
        Me.pnlScoring.Controls.Add(Me.txtIncorrectValue)
        resources.ApplyResources(Me.pnlScoring, "pnlScoring")
        Me.pnlScoring.Name = "pnlScoring"
        '
        'chkSpeed
        '
        resources.ApplyResources(Me.chkSpeed, "chkSpeed")
        Me.chkSpeed.ForeColor = System.Drawing.Color.Black
        Me.chkSpeed.Name = "chkSpeed"
        Me.chkSpeed.UseVisualStyleBackColor = True
        '
        'txtCorrectValue
        '
        Me.txtCorrectValue.AllowDecimal = True
        resources.ApplyResources(Me.txtCorrectValue, "txtCorrectValue")
        Me.txtCorrectValue.Maximum = 10000.0R
        Me.txtCorrectValue.Minimum = -10000.0R
        Me.txtCorrectValue.Name = "txtCorrectValue"
        Me.txtCorrectValue.PlaceHolderText = ""
        Me.txtCorrectValue.RevertOnBlank = True
        '
        'txtIncorrectValue
        '
        Me.txtIncorrectValue.AllowDecimal = True
        resources.ApplyResources(Me.txtIncorrectValue, "txtIncorrectValue")
        Me.txtIncorrectValue.Maximum = 10000.0R
        Me.txtIncorrectValue.Minimum = -10000.0R
        Me.txtIncorrectValue.Name = "txtIncorrectValue"
        Me.txtIncorrectValue.PlaceHolderText = ""
        Me.txtIncorrectValue.RevertOnBlank = True
        '
        'btnExclude
        '
        resources.ApplyResources(Me.btnExclude, "btnExclude")
        Me.btnExclude.Name = "btnExclude"
        Me.btnExclude.UseVisualStyleBackColor = True
        '
        'pnlExlude
        '
        Me.pnlExlude.Controls.Add(Me.btnExclude)
        resources.ApplyResources(Me.pnlExlude, "pnlExlude")
        Me.pnlExlude.Name = "pnlExlude"
        '
        'pnlShortAnswer
        '
        Me.pnlShortAnswer.Controls.Add(Me.chkCaseSensitive)
        resources.ApplyResources(Me.pnlShortAnswer, "pnlShortAnswer")
        Me.pnlShortAnswer.Name = "pnlShortAnswer"
        '
        'chkCaseSensitive
        '
        resources.ApplyResources(Me.chkCaseSensitive, "chkCaseSensitive")
        Me.chkCaseSensitive.ForeColor = System.Drawing.Color.Black
        Me.chkCaseSensitive.Name = "chkCaseSensitive"
        Me.chkCaseSensitive.UseVisualStyleBackColor = True
        '
        'chkFirstResponseOnly
        '
        resources.ApplyResources(Me.chkFirstResponseOnly, "chkFirstResponseOnly")
        Me.chkFirstResponseOnly.ForeColor = System.Drawing.Color.Black
        Me.chkFirstResponseOnly.Name = "chkFirstResponseOnly"
        Me.chkFirstResponseOnly.UseVisualStyleBackColor = True
        '
        'TTQuestionSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlEmpty)
        Me.Controls.Add(Me.pnlPresentation)
        Me.Controls.Add(Me.pnlPriorityRanking)
        Me.Controls.Add(Me.pnlAllowDuplicates)
        Me.Controls.Add(Me.pnlMultiChoice)
        Me.Controls.Add(Me.pnlShortAnswer)
        Me.Controls.Add(Me.pnlExlude)
        Me.Controls.Add(Me.pnlScoring)
        Me.Controls.Add(Me.pnlM2M)
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "TTQuestionSettings"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlPresentation.ResumeLayout(False)
        Me.pnlPresentation.PerformLayout()
        Me.pnlEmpty.ResumeLayout(False)
        Me.pnlPriorityRanking.ResumeLayout(False)
        Me.pnlMultiChoice.ResumeLayout(False)
        Me.pnlM2M.ResumeLayout(False)
        Me.pnlM2M.PerformLayout()
        Me.pnlAllowDuplicates.ResumeLayout(False)
        Me.pnlScoring.ResumeLayout(False)
        Me.pnlScoring.PerformLayout()
        Me.pnlExlude.ResumeLayout(False)
        Me.pnlShortAnswer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtIncorrectValue As CYVIRO.TTNumericBox
    Friend WithEvents lblIncorrectValue As System.Windows.Forms.Label
    Friend WithEvents txtCorrectValue As CYVIRO.TTNumericBox
    Friend WithEvents lblCorrectValue As System.Windows.Forms.Label
    Friend WithEvents chkAnonymous As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseCAIndicator As System.Windows.Forms.CheckBox
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlPresentation As System.Windows.Forms.Panel
    Friend WithEvents txtSeconds As CYVIRO.TTNumericBox
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents chkCountDown As System.Windows.Forms.CheckBox
    Friend WithEvents lblQuestionHeader As CYVIRO.TTTitleSeparator
    Friend WithEvents lblPresentationHeader As CYVIRO.TTTitleSeparator
    Friend WithEvents pnlEmpty As System.Windows.Forms.Panel
    Friend WithEvents lblNoQuestion As System.Windows.Forms.Label
    Friend WithEvents lblResponses As System.Windows.Forms.Label
    Friend WithEvents cmbNumResponses As System.Windows.Forms.ComboBox
    Friend WithEvents chkDemographic As System.Windows.Forms.CheckBox
    Friend WithEvents pnlPriorityRanking As System.Windows.Forms.Panel
    Friend WithEvents lblWeights As CYVIRO.TTTitleSeparator
    Friend WithEvents pnlMultiChoice As System.Windows.Forms.Panel
    Friend WithEvents pnlM2M As System.Windows.Forms.Panel
    Friend WithEvents lblMilliseconds As System.Windows.Forms.Label
    Friend WithEvents lblPeriodLength As System.Windows.Forms.Label
    Friend WithEvents txtPeriodLength As CYVIRO.TTNumericBox
    Friend WithEvents pnlAllowDuplicates As System.Windows.Forms.Panel
    Friend WithEvents chkAllowDuplicates As System.Windows.Forms.CheckBox
    Friend WithEvents pnlScoring As System.Windows.Forms.Panel
    Friend WithEvents btnExclude As System.Windows.Forms.Button
    Friend WithEvents pnlExlude As System.Windows.Forms.Panel
    Friend WithEvents chkSpeed As System.Windows.Forms.CheckBox
    Friend WithEvents chkFirstResponseOnly As System.Windows.Forms.CheckBox
    Friend WithEvents pnlShortAnswer As System.Windows.Forms.Panel
    Friend WithEvents chkCaseSensitive As System.Windows.Forms.CheckBox

End Class
