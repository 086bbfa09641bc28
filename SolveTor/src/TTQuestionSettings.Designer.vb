Partial Class TTQuestionSettings
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlExcludeFromGrading = New System.Windows.Forms.Panel()
        Me.btnExcludeFromGrading = New CYVIRO.TTButton()
        Me.pnlM2M = New System.Windows.Forms.Panel()
        Me.lblM2MSeconds = New System.Windows.Forms.Label()
        Me.cboPollingCycle = New System.Windows.Forms.ComboBox()
        Me.lblPollingCycle = New System.Windows.Forms.Label()
        Me.pnlAnswers = New System.Windows.Forms.Panel()
        Me.pnlMatching = New System.Windows.Forms.Panel()
        Me.pnlAnswerValueSettings = New System.Windows.Forms.Panel()
        Me.pnlAnswerValue = New System.Windows.Forms.Panel()
        Me.cboCorrectValue = New System.Windows.Forms.ComboBox()
        Me.lblAnswerValue = New System.Windows.Forms.Label()
        Me.pnlMCAnswers = New System.Windows.Forms.Panel()
        Me.pnlTrueFalse = New System.Windows.Forms.Panel()
        Me.rdoNoCorrect = New System.Windows.Forms.RadioButton()
        Me.rdoFalse = New System.Windows.Forms.RadioButton()
        Me.rdoTrue = New System.Windows.Forms.RadioButton()
        Me.pnlNumericResponse = New System.Windows.Forms.Panel()
        Me.tbMaximum = New CYVIRO.TTNumericBox()
        Me.tbMinimum = New CYVIRO.TTNumericBox()
        Me.lblMax = New System.Windows.Forms.Label()
        Me.lblMin = New System.Windows.Forms.Label()
        Me.lblAcceptableValue = New System.Windows.Forms.Label()
        Me.lblAcceptableRange = New System.Windows.Forms.Label()
        Me.tbAcceptableValue = New CYVIRO.TTNumericBox()
        Me.chkEnforceCapitalization = New System.Windows.Forms.CheckBox()
        Me.lblCorrectKeywords = New System.Windows.Forms.Label()
        Me.tbKeywords = New System.Windows.Forms.TextBox()
        Me.lblKeywordText = New System.Windows.Forms.Label()
        Me.pnlPollingOptionsOuter = New System.Windows.Forms.Panel()
        Me.pnlPollingOptions = New System.Windows.Forms.Panel()
        Me.cboLiveCharting = New System.Windows.Forms.ComboBox()
        Me.chkAutomaticallyOpenPolling = New System.Windows.Forms.CheckBox()
        Me.chkFirstResponseOnly = New System.Windows.Forms.CheckBox()
        Me.pnlCountdownTimerSeconds = New System.Windows.Forms.Panel()
        Me.lblSeconds = New System.Windows.Forms.Label()
        Me.tbCountdownTime = New CYVIRO.TTNumericBox()
        Me.chkCountdownTimer = New System.Windows.Forms.CheckBox()
        Me.cboResponseGrid = New System.Windows.Forms.ComboBox()
        Me.chkResponseGrid = New System.Windows.Forms.CheckBox()
        Me.chkCorrectAnswerIndicator = New System.Windows.Forms.CheckBox()
        Me.chkShowResults = New System.Windows.Forms.CheckBox()
        Me.btnPollingOptions = New CYVIRO.TTButton()
        Me.pnlQuestionOptions = New System.Windows.Forms.Panel()
        Me.lblResponseWeights = New System.Windows.Forms.Label()
        Me.pnlResponseWeights = New System.Windows.Forms.Panel()
        Me.chkMatchingAllOrNothing = New System.Windows.Forms.CheckBox()
        Me.avAnswers = New TTEditor.AnswerView()
        Me.lblPRResponses = New System.Windows.Forms.Label()
        Me.cboPRResponses = New System.Windows.Forms.ComboBox()
        Me.chkPRAllowDuplicates = New System.Windows.Forms.CheckBox()
        Me.chkMultipleResponse = New System.Windows.Forms.CheckBox()
        Me.lblBulletStyle = New System.Windows.Forms.Label()
        Me.pnlMultipleResponse = New System.Windows.Forms.Panel()
        Me.chkAllowDuplicates = New System.Windows.Forms.CheckBox()
        Me.lblResponses = New System.Windows.Forms.Label()
        Me.cboResponses = New System.Windows.Forms.ComboBox()
        Me.chkAllOrNothing = New System.Windows.Forms.CheckBox()
        Me.cboBulletStyle = New System.Windows.Forms.ComboBox()
        Me.chkAnonymous = New System.Windows.Forms.CheckBox()
        Me.pnlScoringOptionsOuter = New System.Windows.Forms.Panel()
        Me.pnlScoringOptions = New System.Windows.Forms.Panel()
        Me.chkSpeedScoring = New System.Windows.Forms.CheckBox()
        Me.lblCorrectPointValue = New System.Windows.Forms.Label()
        Me.tbCorrectValue = New CYVIRO.TTNumericBox()
        Me.chkShowAdvancedScoring = New System.Windows.Forms.CheckBox()
        Me.lblIncorrectPointValue = New System.Windows.Forms.Label()
        Me.tbIncorrectValue = New CYVIRO.TTNumericBox()
        Me.btnScoringOptions = New CYVIRO.TTButton()
        Me.pnlQuestionOptionsHeader = New System.Windows.Forms.Panel()
        Me.btnQuestionOptions = New CYVIRO.TTButton()
        Me.lblNoQuestionSelected = New System.Windows.Forms.Label()
        Me.pnlGroupingOptionsOuter = New System.Windows.Forms.Panel()
        Me.pnlGroupingOptions = New System.Windows.Forms.Panel()
        Me.lblSaveToPListMsg = New System.Windows.Forms.Label()
        Me.chkSaveToParticipantList = New System.Windows.Forms.CheckBox()
        Me.lblGroupName = New System.Windows.Forms.Label()
        Me.tbGroupName = New System.Windows.Forms.TextBox()
        Me.lblUseInCompetitionText = New System.Windows.Forms.Label()
        Me.chkUseInCompetition = New System.Windows.Forms.CheckBox()
        Me.btnDemographicOptions = New CYVIRO.TTButton()
        Me.lblCorrectAnswer = New System.Windows.Forms.Label()
        Me.pnlMain.SuspendLayout()
        Me.pnlExcludeFromGrading.SuspendLayout()
        Me.pnlM2M.SuspendLayout()
        Me.pnlAnswers.SuspendLayout()
        Me.pnlAnswerValueSettings.SuspendLayout()
        Me.pnlAnswerValue.SuspendLayout()
        Me.pnlTrueFalse.SuspendLayout()
        Me.pnlNumericResponse.SuspendLayout()
        Me.pnlPollingOptionsOuter.SuspendLayout()
        Me.pnlPollingOptions.SuspendLayout()
        Me.pnlCountdownTimerSeconds.SuspendLayout()
        Me.pnlQuestionOptions.SuspendLayout()
        Me.pnlMultipleResponse.SuspendLayout()
        Me.pnlScoringOptionsOuter.SuspendLayout()
        Me.pnlScoringOptions.SuspendLayout()
        Me.pnlQuestionOptionsHeader.SuspendLayout()
        Me.pnlGroupingOptionsOuter.SuspendLayout()
        Me.pnlGroupingOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.AutoSize = True
        Me.pnlMain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlMain.Controls.Add(Me.pnlExcludeFromGrading)
        Me.pnlMain.Controls.Add(Me.pnlM2M)
        Me.pnlMain.Controls.Add(Me.pnlAnswers)
        Me.pnlMain.Controls.Add(Me.pnlPollingOptionsOuter)
        Me.pnlMain.Controls.Add(Me.pnlQuestionOptions)
        Me.pnlMain.Controls.Add(Me.pnlScoringOptionsOuter)
        Me.pnlMain.Controls.Add(Me.pnlQuestionOptionsHeader)
        Me.pnlMain.Controls.Add(Me.lblNoQuestionSelected)
        Me.pnlMain.Controls.Add(Me.pnlGroupingOptionsOuter)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(241, 1905)
        Me.pnlMain.TabIndex = 6
        '
        'pnlExcludeFromGrading
        '
        Me.pnlExcludeFromGrading.Controls.Add(Me.btnExcludeFromGrading)
        Me.pnlExcludeFromGrading.Location = New System.Drawing.Point(0, 4)
        Me.pnlExcludeFromGrading.Name = "pnlExcludeFromGrading"
        Me.pnlExcludeFromGrading.Size = New System.Drawing.Size(238, 48)
        Me.pnlExcludeFromGrading.TabIndex = 0
        '
        'btnExcludeFromGrading
        '
        Me.btnExcludeFromGrading.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnExcludeFromGrading.AntiAlias = False
        Me.btnExcludeFromGrading.AsHyperlink = False
        Me.btnExcludeFromGrading.AutoAdjustImageColor = True
        Me.btnExcludeFromGrading.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnExcludeFromGrading.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnExcludeFromGrading.ButtonAlpha = 255
        Me.btnExcludeFromGrading.ButtonText = "Exclude from Grading"
        Me.btnExcludeFromGrading.CornerRadius = 7
        Me.btnExcludeFromGrading.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnExcludeFromGrading.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnExcludeFromGrading.DrawBGColor = False
        Me.btnExcludeFromGrading.DropDownContextMenuStrip = Nothing
        Me.btnExcludeFromGrading.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExcludeFromGrading.Highlight = True
        Me.btnExcludeFromGrading.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnExcludeFromGrading.Image = Nothing
        Me.btnExcludeFromGrading.Location = New System.Drawing.Point(11, 11)
        Me.btnExcludeFromGrading.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnExcludeFromGrading.Name = "btnExcludeFromGrading"
        Me.btnExcludeFromGrading.Selected = False
        Me.btnExcludeFromGrading.ShowFocus = True
        Me.btnExcludeFromGrading.Size = New System.Drawing.Size(174, 26)
        Me.btnExcludeFromGrading.TabIndex = 0
        Me.btnExcludeFromGrading.Toggleable = False
        Me.btnExcludeFromGrading.UseDarkStyle = False
        Me.btnExcludeFromGrading.UseTPStyle = True
        '
        'pnlM2M
        '
        Me.pnlM2M.Controls.Add(Me.lblM2MSeconds)
        Me.pnlM2M.Controls.Add(Me.cboPollingCycle)
        Me.pnlM2M.Controls.Add(Me.lblPollingCycle)
        Me.pnlM2M.Location = New System.Drawing.Point(0, 1816)
        Me.pnlM2M.Name = "pnlM2M"
        Me.pnlM2M.Size = New System.Drawing.Size(228, 56)
        Me.pnlM2M.TabIndex = 12
        '
        'lblM2MSeconds
        '
        Me.lblM2MSeconds.AutoSize = True
        Me.lblM2MSeconds.Location = New System.Drawing.Point(129, 32)
        Me.lblM2MSeconds.Name = "lblM2MSeconds"
        Me.lblM2MSeconds.Size = New System.Drawing.Size(54, 13)
        Me.lblM2MSeconds.TabIndex = 2
        Me.lblM2MSeconds.Text = "(seconds)"
        '
        'cboPollingCycle
        '
        Me.cboPollingCycle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPollingCycle.FormattingEnabled = True
        Me.cboPollingCycle.Location = New System.Drawing.Point(48, 29)
        Me.cboPollingCycle.Name = "cboPollingCycle"
        Me.cboPollingCycle.Size = New System.Drawing.Size(69, 21)
        Me.cboPollingCycle.TabIndex = 1
        '
        'lblPollingCycle
        '
        Me.lblPollingCycle.AutoSize = True
        Me.lblPollingCycle.Location = New System.Drawing.Point(29, 9)
        Me.lblPollingCycle.Name = "lblPollingCycle"
        Me.lblPollingCycle.Size = New System.Drawing.Size(70, 13)
        Me.lblPollingCycle.TabIndex = 0
        Me.lblPollingCycle.Text = "Polling Cycle:"
        '
        'pnlAnswers
        '
        Me.pnlAnswers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAnswers.Controls.Add(Me.pnlMatching)
        Me.pnlAnswers.Controls.Add(Me.pnlAnswerValueSettings)
        Me.pnlAnswers.Controls.Add(Me.pnlMCAnswers)
        Me.pnlAnswers.Controls.Add(Me.pnlTrueFalse)
        Me.pnlAnswers.Controls.Add(Me.pnlNumericResponse)
        Me.pnlAnswers.Controls.Add(Me.chkEnforceCapitalization)
        Me.pnlAnswers.Controls.Add(Me.lblCorrectKeywords)
        Me.pnlAnswers.Controls.Add(Me.tbKeywords)
        Me.pnlAnswers.Controls.Add(Me.lblKeywordText)
        Me.pnlAnswers.Location = New System.Drawing.Point(0, 457)
        Me.pnlAnswers.Name = "pnlAnswers"
        Me.pnlAnswers.Size = New System.Drawing.Size(241, 600)
        Me.pnlAnswers.TabIndex = 11
        '
        'pnlMatching
        '
        Me.pnlMatching.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMatching.BackColor = System.Drawing.Color.Transparent
        Me.pnlMatching.Location = New System.Drawing.Point(0, 51)
        Me.pnlMatching.Name = "pnlMatching"
        Me.pnlMatching.Size = New System.Drawing.Size(241, 40)
        Me.pnlMatching.TabIndex = 1
        '
        'pnlAnswerValueSettings
        '
        Me.pnlAnswerValueSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAnswerValueSettings.Controls.Add(Me.pnlAnswerValue)
        Me.pnlAnswerValueSettings.Controls.Add(Me.lblAnswerValue)
        Me.pnlAnswerValueSettings.Location = New System.Drawing.Point(0, 209)
        Me.pnlAnswerValueSettings.Name = "pnlAnswerValueSettings"
        Me.pnlAnswerValueSettings.Size = New System.Drawing.Size(241, 75)
        Me.pnlAnswerValueSettings.TabIndex = 3
        '
        'pnlAnswerValue
        '
        Me.pnlAnswerValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAnswerValue.Controls.Add(Me.cboCorrectValue)
        Me.pnlAnswerValue.Location = New System.Drawing.Point(0, 24)
        Me.pnlAnswerValue.Name = "pnlAnswerValue"
        Me.pnlAnswerValue.Size = New System.Drawing.Size(241, 35)
        Me.pnlAnswerValue.TabIndex = 1
        '
        'cboCorrectValue
        '
        Me.cboCorrectValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCorrectValue.FormattingEnabled = True
        Me.cboCorrectValue.Items.AddRange(New Object() {"No Value", "Correct"})
        Me.cboCorrectValue.Location = New System.Drawing.Point(48, 7)
        Me.cboCorrectValue.Name = "cboCorrectValue"
        Me.cboCorrectValue.Size = New System.Drawing.Size(121, 21)
        Me.cboCorrectValue.TabIndex = 0
        '
        'lblAnswerValue
        '
        Me.lblAnswerValue.AutoSize = True
        Me.lblAnswerValue.Location = New System.Drawing.Point(27, 8)
        Me.lblAnswerValue.Name = "lblAnswerValue"
        Me.lblAnswerValue.Size = New System.Drawing.Size(76, 13)
        Me.lblAnswerValue.TabIndex = 0
        Me.lblAnswerValue.Text = "Answer Value:"
        '
        'pnlMCAnswers
        '
        Me.pnlMCAnswers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMCAnswers.Location = New System.Drawing.Point(0, 12)
        Me.pnlMCAnswers.Name = "pnlMCAnswers"
        Me.pnlMCAnswers.Size = New System.Drawing.Size(241, 28)
        Me.pnlMCAnswers.TabIndex = 0
        '
        'pnlTrueFalse
        '
        Me.pnlTrueFalse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTrueFalse.Controls.Add(Me.lblCorrectAnswer)
        Me.pnlTrueFalse.Controls.Add(Me.rdoNoCorrect)
        Me.pnlTrueFalse.Controls.Add(Me.rdoFalse)
        Me.pnlTrueFalse.Controls.Add(Me.rdoTrue)
        Me.pnlTrueFalse.Location = New System.Drawing.Point(0, 97)
        Me.pnlTrueFalse.Name = "pnlTrueFalse"
        Me.pnlTrueFalse.Size = New System.Drawing.Size(241, 106)
        Me.pnlTrueFalse.TabIndex = 2
        '
        'rdoNoCorrect
        '
        Me.rdoNoCorrect.AutoSize = True
        Me.rdoNoCorrect.Location = New System.Drawing.Point(48, 73)
        Me.rdoNoCorrect.Name = "rdoNoCorrect"
        Me.rdoNoCorrect.Size = New System.Drawing.Size(77, 17)
        Me.rdoNoCorrect.TabIndex = 2
        Me.rdoNoCorrect.TabStop = True
        Me.rdoNoCorrect.Text = "No Correct"
        Me.rdoNoCorrect.UseVisualStyleBackColor = True
        '
        'rdoFalse
        '
        Me.rdoFalse.AutoSize = True
        Me.rdoFalse.Location = New System.Drawing.Point(48, 51)
        Me.rdoFalse.Name = "rdoFalse"
        Me.rdoFalse.Size = New System.Drawing.Size(50, 17)
        Me.rdoFalse.TabIndex = 1
        Me.rdoFalse.TabStop = True
        Me.rdoFalse.Text = "False"
        Me.rdoFalse.UseVisualStyleBackColor = True
        '
        'rdoTrue
        '
        Me.rdoTrue.AutoSize = True
        Me.rdoTrue.Location = New System.Drawing.Point(48, 29)
        Me.rdoTrue.Name = "rdoTrue"
        Me.rdoTrue.Size = New System.Drawing.Size(47, 17)
        Me.rdoTrue.TabIndex = 0
        Me.rdoTrue.TabStop = True
        Me.rdoTrue.Text = "True"
        Me.rdoTrue.UseVisualStyleBackColor = True
        '
        'pnlNumericResponse
        '
        Me.pnlNumericResponse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNumericResponse.Controls.Add(Me.tbMaximum)
        Me.pnlNumericResponse.Controls.Add(Me.tbMinimum)
        Me.pnlNumericResponse.Controls.Add(Me.lblMax)
        Me.pnlNumericResponse.Controls.Add(Me.lblMin)
        Me.pnlNumericResponse.Controls.Add(Me.lblAcceptableValue)
        Me.pnlNumericResponse.Controls.Add(Me.lblAcceptableRange)
        Me.pnlNumericResponse.Controls.Add(Me.tbAcceptableValue)
        Me.pnlNumericResponse.Location = New System.Drawing.Point(0, 290)
        Me.pnlNumericResponse.Name = "pnlNumericResponse"
        Me.pnlNumericResponse.Size = New System.Drawing.Size(241, 134)
        Me.pnlNumericResponse.TabIndex = 4
        Me.pnlNumericResponse.Visible = False
        '
        'tbMaximum
        '
        Me.tbMaximum.AllowDecimal = True
        Me.tbMaximum.AllowNoValue = True
        Me.tbMaximum.BlankAction = CYVIRO.TTNumericBox.RevertType.NoAction
        Me.tbMaximum.ForeColor = System.Drawing.Color.Black
        Me.tbMaximum.Location = New System.Drawing.Point(84, 103)
        Me.tbMaximum.MaxLength = 14
        Me.tbMaximum.Name = "tbMaximum"
        Me.tbMaximum.RemoveLeadingZeroes = True
        Me.tbMaximum.Size = New System.Drawing.Size(85, 21)
        Me.tbMaximum.TabIndex = 6
        Me.tbMaximum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbMaximum.UsePlaceHolder = False
        Me.tbMaximum.ValidateOnEnter = False
        '
        'tbMinimum
        '
        Me.tbMinimum.AllowDecimal = True
        Me.tbMinimum.AllowNoValue = True
        Me.tbMinimum.BlankAction = CYVIRO.TTNumericBox.RevertType.NoAction
        Me.tbMinimum.ForeColor = System.Drawing.Color.Black
        Me.tbMinimum.Location = New System.Drawing.Point(84, 75)
        Me.tbMinimum.MaxLength = 14
        Me.tbMinimum.Name = "tbMinimum"
        Me.tbMinimum.RemoveLeadingZeroes = True
        Me.tbMinimum.Size = New System.Drawing.Size(85, 21)
        Me.tbMinimum.TabIndex = 4
        Me.tbMinimum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbMinimum.UsePlaceHolder = False
        Me.tbMinimum.ValidateOnEnter = False
        '
        'lblMax
        '
        Me.lblMax.AutoSize = True
        Me.lblMax.Location = New System.Drawing.Point(45, 106)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Size = New System.Drawing.Size(31, 13)
        Me.lblMax.TabIndex = 5
        Me.lblMax.Text = "Max:"
        '
        'lblMin
        '
        Me.lblMin.AutoSize = True
        Me.lblMin.Location = New System.Drawing.Point(45, 78)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Size = New System.Drawing.Size(27, 13)
        Me.lblMin.TabIndex = 3
        Me.lblMin.Text = "Min:"
        '
        'lblAcceptableValue
        '
        Me.lblAcceptableValue.AutoSize = True
        Me.lblAcceptableValue.Location = New System.Drawing.Point(28, 4)
        Me.lblAcceptableValue.Name = "lblAcceptableValue"
        Me.lblAcceptableValue.Size = New System.Drawing.Size(93, 13)
        Me.lblAcceptableValue.TabIndex = 0
        Me.lblAcceptableValue.Text = "Acceptable Value:"
        '
        'lblAcceptableRange
        '
        Me.lblAcceptableRange.AutoSize = True
        Me.lblAcceptableRange.Location = New System.Drawing.Point(28, 54)
        Me.lblAcceptableRange.Name = "lblAcceptableRange"
        Me.lblAcceptableRange.Size = New System.Drawing.Size(98, 13)
        Me.lblAcceptableRange.TabIndex = 2
        Me.lblAcceptableRange.Text = "Acceptable Range:"
        '
        'tbAcceptableValue
        '
        Me.tbAcceptableValue.AllowDecimal = True
        Me.tbAcceptableValue.AllowNoValue = True
        Me.tbAcceptableValue.BlankAction = CYVIRO.TTNumericBox.RevertType.NoAction
        Me.tbAcceptableValue.ForeColor = System.Drawing.Color.Black
        Me.tbAcceptableValue.Location = New System.Drawing.Point(48, 26)
        Me.tbAcceptableValue.MaxLength = 14
        Me.tbAcceptableValue.Name = "tbAcceptableValue"
        Me.tbAcceptableValue.RemoveLeadingZeroes = True
        Me.tbAcceptableValue.Size = New System.Drawing.Size(121, 21)
        Me.tbAcceptableValue.TabIndex = 1
        Me.tbAcceptableValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbAcceptableValue.UsePlaceHolder = False
        Me.tbAcceptableValue.ValidateOnEnter = False
        '
        'chkEnforceCapitalization
        '
        Me.chkEnforceCapitalization.AutoSize = True
        Me.chkEnforceCapitalization.Location = New System.Drawing.Point(30, 577)
        Me.chkEnforceCapitalization.Name = "chkEnforceCapitalization"
        Me.chkEnforceCapitalization.Size = New System.Drawing.Size(130, 17)
        Me.chkEnforceCapitalization.TabIndex = 8
        Me.chkEnforceCapitalization.Text = "Enforce Capitalization"
        Me.chkEnforceCapitalization.UseVisualStyleBackColor = True
        '
        'lblCorrectKeywords
        '
        Me.lblCorrectKeywords.AutoSize = True
        Me.lblCorrectKeywords.Location = New System.Drawing.Point(28, 434)
        Me.lblCorrectKeywords.Name = "lblCorrectKeywords"
        Me.lblCorrectKeywords.Size = New System.Drawing.Size(101, 13)
        Me.lblCorrectKeywords.TabIndex = 5
        Me.lblCorrectKeywords.Text = "Correct Keyword(s)"
        '
        'tbKeywords
        '
        Me.tbKeywords.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbKeywords.Location = New System.Drawing.Point(31, 453)
        Me.tbKeywords.MaxLength = 1000
        Me.tbKeywords.Multiline = True
        Me.tbKeywords.Name = "tbKeywords"
        Me.tbKeywords.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbKeywords.Size = New System.Drawing.Size(204, 75)
        Me.tbKeywords.TabIndex = 6
        '
        'lblKeywordText
        '
        Me.lblKeywordText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKeywordText.Location = New System.Drawing.Point(27, 530)
        Me.lblKeywordText.Name = "lblKeywordText"
        Me.lblKeywordText.Size = New System.Drawing.Size(211, 35)
        Me.lblKeywordText.TabIndex = 7
        Me.lblKeywordText.Text = "Multiple keywords should be separated with a semicolon."
        Me.lblKeywordText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlPollingOptionsOuter
        '
        Me.pnlPollingOptionsOuter.AutoSize = True
        Me.pnlPollingOptionsOuter.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlPollingOptionsOuter.BackColor = System.Drawing.Color.Transparent
        Me.pnlPollingOptionsOuter.Controls.Add(Me.pnlPollingOptions)
        Me.pnlPollingOptionsOuter.Controls.Add(Me.btnPollingOptions)
        Me.pnlPollingOptionsOuter.Location = New System.Drawing.Point(0, 1295)
        Me.pnlPollingOptionsOuter.Name = "pnlPollingOptionsOuter"
        Me.pnlPollingOptionsOuter.Size = New System.Drawing.Size(201, 284)
        Me.pnlPollingOptionsOuter.TabIndex = 3
        Me.pnlPollingOptionsOuter.Visible = False
        '
        'pnlPollingOptions
        '
        Me.pnlPollingOptions.Controls.Add(Me.cboLiveCharting)
        Me.pnlPollingOptions.Controls.Add(Me.chkAutomaticallyOpenPolling)
        Me.pnlPollingOptions.Controls.Add(Me.chkFirstResponseOnly)
        Me.pnlPollingOptions.Controls.Add(Me.pnlCountdownTimerSeconds)
        Me.pnlPollingOptions.Controls.Add(Me.chkCountdownTimer)
        Me.pnlPollingOptions.Controls.Add(Me.cboResponseGrid)
        Me.pnlPollingOptions.Controls.Add(Me.chkResponseGrid)
        Me.pnlPollingOptions.Controls.Add(Me.chkCorrectAnswerIndicator)
        Me.pnlPollingOptions.Controls.Add(Me.chkShowResults)
        Me.pnlPollingOptions.Location = New System.Drawing.Point(0, 30)
        Me.pnlPollingOptions.Name = "pnlPollingOptions"
        Me.pnlPollingOptions.Size = New System.Drawing.Size(198, 251)
        Me.pnlPollingOptions.TabIndex = 1
        Me.pnlPollingOptions.Visible = False
        '
        'cboLiveCharting
        '
        Me.cboLiveCharting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLiveCharting.FormattingEnabled = True
        Me.cboLiveCharting.Items.AddRange(New Object() {"After Polling", "During Polling"})
        Me.cboLiveCharting.Location = New System.Drawing.Point(48, 61)
        Me.cboLiveCharting.Name = "cboLiveCharting"
        Me.cboLiveCharting.Size = New System.Drawing.Size(121, 21)
        Me.cboLiveCharting.TabIndex = 2
        Me.cboLiveCharting.Visible = False
        '
        'chkAutomaticallyOpenPolling
        '
        Me.chkAutomaticallyOpenPolling.AutoSize = True
        Me.chkAutomaticallyOpenPolling.Location = New System.Drawing.Point(30, 7)
        Me.chkAutomaticallyOpenPolling.Name = "chkAutomaticallyOpenPolling"
        Me.chkAutomaticallyOpenPolling.Size = New System.Drawing.Size(152, 17)
        Me.chkAutomaticallyOpenPolling.TabIndex = 0
        Me.chkAutomaticallyOpenPolling.Text = "Automatically Open Polling"
        Me.chkAutomaticallyOpenPolling.UseVisualStyleBackColor = True
        '
        'chkFirstResponseOnly
        '
        Me.chkFirstResponseOnly.AutoSize = True
        Me.chkFirstResponseOnly.Location = New System.Drawing.Point(30, 96)
        Me.chkFirstResponseOnly.Name = "chkFirstResponseOnly"
        Me.chkFirstResponseOnly.Size = New System.Drawing.Size(122, 17)
        Me.chkFirstResponseOnly.TabIndex = 3
        Me.chkFirstResponseOnly.Text = "First Response Only"
        Me.chkFirstResponseOnly.UseVisualStyleBackColor = True
        '
        'pnlCountdownTimerSeconds
        '
        Me.pnlCountdownTimerSeconds.Controls.Add(Me.lblSeconds)
        Me.pnlCountdownTimerSeconds.Controls.Add(Me.tbCountdownTime)
        Me.pnlCountdownTimerSeconds.Location = New System.Drawing.Point(48, 221)
        Me.pnlCountdownTimerSeconds.Name = "pnlCountdownTimerSeconds"
        Me.pnlCountdownTimerSeconds.Size = New System.Drawing.Size(137, 29)
        Me.pnlCountdownTimerSeconds.TabIndex = 6
        Me.pnlCountdownTimerSeconds.Visible = False
        '
        'lblSeconds
        '
        Me.lblSeconds.AutoSize = True
        Me.lblSeconds.Location = New System.Drawing.Point(69, 8)
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.Size = New System.Drawing.Size(46, 13)
        Me.lblSeconds.TabIndex = 1
        Me.lblSeconds.Text = "seconds"
        '
        'tbCountdownTime
        '
        Me.tbCountdownTime.BlankAction = CYVIRO.TTNumericBox.RevertType.RestoreToMinimum
        Me.tbCountdownTime.ForeColor = System.Drawing.Color.Black
        Me.tbCountdownTime.Location = New System.Drawing.Point(3, 5)
        Me.tbCountdownTime.Maximum = 999.0R
        Me.tbCountdownTime.Minimum = 1.0R
        Me.tbCountdownTime.Name = "tbCountdownTime"
        Me.tbCountdownTime.RemoveLeadingZeroes = True
        Me.tbCountdownTime.Size = New System.Drawing.Size(62, 21)
        Me.tbCountdownTime.TabIndex = 1
        Me.tbCountdownTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbCountdownTime.UsePlaceHolder = True
        Me.tbCountdownTime.ValidateOnEnter = False
        '
        'chkCountdownTimer
        '
        Me.chkCountdownTimer.AutoSize = True
        Me.chkCountdownTimer.Location = New System.Drawing.Point(30, 205)
        Me.chkCountdownTimer.Name = "chkCountdownTimer"
        Me.chkCountdownTimer.Size = New System.Drawing.Size(110, 17)
        Me.chkCountdownTimer.TabIndex = 5
        Me.chkCountdownTimer.Text = "Countdown Timer"
        Me.chkCountdownTimer.UseVisualStyleBackColor = True
        '
        'cboResponseGrid
        '
        Me.cboResponseGrid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResponseGrid.FormattingEnabled = True
        Me.cboResponseGrid.Items.AddRange(New Object() {"Table", "Response", "Non-response"})
        Me.cboResponseGrid.Location = New System.Drawing.Point(48, 173)
        Me.cboResponseGrid.Name = "cboResponseGrid"
        Me.cboResponseGrid.Size = New System.Drawing.Size(121, 21)
        Me.cboResponseGrid.TabIndex = 8
        Me.cboResponseGrid.Visible = False
        '
        'chkResponseGrid
        '
        Me.chkResponseGrid.AutoSize = True
        Me.chkResponseGrid.Location = New System.Drawing.Point(30, 154)
        Me.chkResponseGrid.Name = "chkResponseGrid"
        Me.chkResponseGrid.Size = New System.Drawing.Size(95, 17)
        Me.chkResponseGrid.TabIndex = 7
        Me.chkResponseGrid.Text = "Response Grid"
        Me.chkResponseGrid.UseVisualStyleBackColor = True
        '
        'chkCorrectAnswerIndicator
        '
        Me.chkCorrectAnswerIndicator.AutoSize = True
        Me.chkCorrectAnswerIndicator.Location = New System.Drawing.Point(30, 125)
        Me.chkCorrectAnswerIndicator.Name = "chkCorrectAnswerIndicator"
        Me.chkCorrectAnswerIndicator.Size = New System.Drawing.Size(147, 17)
        Me.chkCorrectAnswerIndicator.TabIndex = 4
        Me.chkCorrectAnswerIndicator.Text = "Correct Answer Indicator"
        Me.chkCorrectAnswerIndicator.UseVisualStyleBackColor = True
        '
        'chkShowResults
        '
        Me.chkShowResults.AutoSize = True
        Me.chkShowResults.Location = New System.Drawing.Point(30, 37)
        Me.chkShowResults.Name = "chkShowResults"
        Me.chkShowResults.Size = New System.Drawing.Size(90, 17)
        Me.chkShowResults.TabIndex = 1
        Me.chkShowResults.Text = "Show Results"
        Me.chkShowResults.UseVisualStyleBackColor = True
        '
        'btnPollingOptions
        '
        Me.btnPollingOptions.AntiAlias = False
        Me.btnPollingOptions.AsHyperlink = False
        Me.btnPollingOptions.AutoAdjustImageColor = True
        Me.btnPollingOptions.BackColor = System.Drawing.Color.Transparent
        Me.btnPollingOptions.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPollingOptions.ButtonAlpha = 0
        Me.btnPollingOptions.ButtonText = "Polling Options"
        Me.btnPollingOptions.CornerRadius = 7
        Me.btnPollingOptions.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnPollingOptions.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnPollingOptions.DrawBGColor = False
        Me.btnPollingOptions.DropDownContextMenuStrip = Nothing
        Me.btnPollingOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPollingOptions.Highlight = False
        Me.btnPollingOptions.HighlightColor = System.Drawing.Color.Transparent
        Me.btnPollingOptions.Image = My.Resources.Resources.CollapsedArrow
        Me.btnPollingOptions.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnPollingOptions.Location = New System.Drawing.Point(9, 6)
        Me.btnPollingOptions.Name = "btnPollingOptions"
        Me.btnPollingOptions.Selected = False
        Me.btnPollingOptions.ShowBorder = False
        Me.btnPollingOptions.ShowFocus = True
        Me.btnPollingOptions.Size = New System.Drawing.Size(115, 20)
        Me.btnPollingOptions.TabIndex = 0
        Me.btnPollingOptions.Toggleable = False
        Me.btnPollingOptions.UseDarkStyle = False
        Me.btnPollingOptions.UseTPStyle = False
        '
        'pnlQuestionOptions
        '
        Me.pnlQuestionOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlQuestionOptions.Controls.Add(Me.lblResponseWeights)
        Me.pnlQuestionOptions.Controls.Add(Me.pnlResponseWeights)
        Me.pnlQuestionOptions.Controls.Add(Me.chkMatchingAllOrNothing)
        Me.pnlQuestionOptions.Controls.Add(Me.avAnswers)
        Me.pnlQuestionOptions.Controls.Add(Me.lblPRResponses)
        Me.pnlQuestionOptions.Controls.Add(Me.cboPRResponses)
        Me.pnlQuestionOptions.Controls.Add(Me.chkPRAllowDuplicates)
        Me.pnlQuestionOptions.Controls.Add(Me.chkMultipleResponse)
        Me.pnlQuestionOptions.Controls.Add(Me.lblBulletStyle)
        Me.pnlQuestionOptions.Controls.Add(Me.pnlMultipleResponse)
        Me.pnlQuestionOptions.Controls.Add(Me.cboBulletStyle)
        Me.pnlQuestionOptions.Controls.Add(Me.chkAnonymous)
        Me.pnlQuestionOptions.Location = New System.Drawing.Point(0, 81)
        Me.pnlQuestionOptions.Name = "pnlQuestionOptions"
        Me.pnlQuestionOptions.Size = New System.Drawing.Size(241, 370)
        Me.pnlQuestionOptions.TabIndex = 2
        '
        'lblResponseWeights
        '
        Me.lblResponseWeights.AutoSize = True
        Me.lblResponseWeights.Location = New System.Drawing.Point(26, 330)
        Me.lblResponseWeights.Name = "lblResponseWeights"
        Me.lblResponseWeights.Size = New System.Drawing.Size(100, 13)
        Me.lblResponseWeights.TabIndex = 9
        Me.lblResponseWeights.Text = "Response Weights:"
        '
        'pnlResponseWeights
        '
        Me.pnlResponseWeights.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlResponseWeights.Location = New System.Drawing.Point(0, 347)
        Me.pnlResponseWeights.Name = "pnlResponseWeights"
        Me.pnlResponseWeights.Size = New System.Drawing.Size(241, 23)
        Me.pnlResponseWeights.TabIndex = 29
        '
        'chkMatchingAllOrNothing
        '
        Me.chkMatchingAllOrNothing.AutoSize = True
        Me.chkMatchingAllOrNothing.Location = New System.Drawing.Point(30, 310)
        Me.chkMatchingAllOrNothing.Name = "chkMatchingAllOrNothing"
        Me.chkMatchingAllOrNothing.Size = New System.Drawing.Size(128, 17)
        Me.chkMatchingAllOrNothing.TabIndex = 8
        Me.chkMatchingAllOrNothing.Text = "All or Nothing Scoring"
        Me.chkMatchingAllOrNothing.UseVisualStyleBackColor = True
        '
        'avAnswers
        '
        Me.avAnswers.AllowReorder = False
        Me.avAnswers.AllowTextEdit = True
        Me.avAnswers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.avAnswers.CanAddDeleteAnswers = False
        Me.avAnswers.CanChangeAnswers = True
        Me.avAnswers.CanOverridePoints = True
        Me.avAnswers.Location = New System.Drawing.Point(0, 890)
        Me.avAnswers.Name = "avAnswers"
        Me.avAnswers.ScoringLocked = False
        Me.avAnswers.ShowAnswerText = True
        Me.avAnswers.Size = New System.Drawing.Size(241, 46)
        Me.avAnswers.TabIndex = 2
        '
        'lblPRResponses
        '
        Me.lblPRResponses.AutoSize = True
        Me.lblPRResponses.Location = New System.Drawing.Point(27, 231)
        Me.lblPRResponses.Name = "lblPRResponses"
        Me.lblPRResponses.Size = New System.Drawing.Size(63, 13)
        Me.lblPRResponses.TabIndex = 5
        Me.lblPRResponses.Text = "Responses:"
        '
        'cboPRResponses
        '
        Me.cboPRResponses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPRResponses.FormattingEnabled = True
        Me.cboPRResponses.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cboPRResponses.Location = New System.Drawing.Point(48, 250)
        Me.cboPRResponses.Name = "cboPRResponses"
        Me.cboPRResponses.Size = New System.Drawing.Size(121, 21)
        Me.cboPRResponses.TabIndex = 6
        '
        'chkPRAllowDuplicates
        '
        Me.chkPRAllowDuplicates.AutoSize = True
        Me.chkPRAllowDuplicates.Location = New System.Drawing.Point(30, 283)
        Me.chkPRAllowDuplicates.Name = "chkPRAllowDuplicates"
        Me.chkPRAllowDuplicates.Size = New System.Drawing.Size(103, 17)
        Me.chkPRAllowDuplicates.TabIndex = 7
        Me.chkPRAllowDuplicates.Text = "Allow Duplicates"
        Me.chkPRAllowDuplicates.UseVisualStyleBackColor = True
        '
        'chkMultipleResponse
        '
        Me.chkMultipleResponse.AutoSize = True
        Me.chkMultipleResponse.Location = New System.Drawing.Point(30, 89)
        Me.chkMultipleResponse.Name = "chkMultipleResponse"
        Me.chkMultipleResponse.Size = New System.Drawing.Size(117, 17)
        Me.chkMultipleResponse.TabIndex = 3
        Me.chkMultipleResponse.Text = "Multiple Responses"
        Me.chkMultipleResponse.UseVisualStyleBackColor = True
        '
        'lblBulletStyle
        '
        Me.lblBulletStyle.AutoSize = True
        Me.lblBulletStyle.Location = New System.Drawing.Point(28, 34)
        Me.lblBulletStyle.Name = "lblBulletStyle"
        Me.lblBulletStyle.Size = New System.Drawing.Size(74, 13)
        Me.lblBulletStyle.TabIndex = 1
        Me.lblBulletStyle.Text = "Bullet Format:"
        '
        'pnlMultipleResponse
        '
        Me.pnlMultipleResponse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMultipleResponse.Controls.Add(Me.chkAllowDuplicates)
        Me.pnlMultipleResponse.Controls.Add(Me.lblResponses)
        Me.pnlMultipleResponse.Controls.Add(Me.cboResponses)
        Me.pnlMultipleResponse.Controls.Add(Me.chkAllOrNothing)
        Me.pnlMultipleResponse.Location = New System.Drawing.Point(0, 114)
        Me.pnlMultipleResponse.Name = "pnlMultipleResponse"
        Me.pnlMultipleResponse.Size = New System.Drawing.Size(241, 112)
        Me.pnlMultipleResponse.TabIndex = 4
        Me.pnlMultipleResponse.Visible = False
        '
        'chkAllowDuplicates
        '
        Me.chkAllowDuplicates.AutoSize = True
        Me.chkAllowDuplicates.Location = New System.Drawing.Point(30, 60)
        Me.chkAllowDuplicates.Name = "chkAllowDuplicates"
        Me.chkAllowDuplicates.Size = New System.Drawing.Size(103, 17)
        Me.chkAllowDuplicates.TabIndex = 2
        Me.chkAllowDuplicates.Text = "Allow Duplicates"
        Me.chkAllowDuplicates.UseVisualStyleBackColor = True
        '
        'lblResponses
        '
        Me.lblResponses.AutoSize = True
        Me.lblResponses.Location = New System.Drawing.Point(28, 7)
        Me.lblResponses.Name = "lblResponses"
        Me.lblResponses.Size = New System.Drawing.Size(116, 13)
        Me.lblResponses.TabIndex = 0
        Me.lblResponses.Text = "Number of Responses:"
        '
        'cboResponses
        '
        Me.cboResponses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResponses.FormattingEnabled = True
        Me.cboResponses.Items.AddRange(New Object() {"2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cboResponses.Location = New System.Drawing.Point(48, 30)
        Me.cboResponses.Name = "cboResponses"
        Me.cboResponses.Size = New System.Drawing.Size(69, 21)
        Me.cboResponses.TabIndex = 1
        '
        'chkAllOrNothing
        '
        Me.chkAllOrNothing.AutoSize = True
        Me.chkAllOrNothing.Location = New System.Drawing.Point(30, 87)
        Me.chkAllOrNothing.Name = "chkAllOrNothing"
        Me.chkAllOrNothing.Size = New System.Drawing.Size(128, 17)
        Me.chkAllOrNothing.TabIndex = 3
        Me.chkAllOrNothing.Text = "All or Nothing Scoring"
        Me.chkAllOrNothing.UseVisualStyleBackColor = True
        '
        'cboBulletStyle
        '
        Me.cboBulletStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBulletStyle.FormattingEnabled = True
        Me.cboBulletStyle.Items.AddRange(New Object() {"A, B, C, D", "a, b, c, d", "1, 2, 3, 4", "0, 1, 2, 3"})
        Me.cboBulletStyle.Location = New System.Drawing.Point(48, 53)
        Me.cboBulletStyle.Name = "cboBulletStyle"
        Me.cboBulletStyle.Size = New System.Drawing.Size(121, 21)
        Me.cboBulletStyle.TabIndex = 2
        '
        'chkAnonymous
        '
        Me.chkAnonymous.AutoSize = True
        Me.chkAnonymous.Location = New System.Drawing.Point(30, 3)
        Me.chkAnonymous.Name = "chkAnonymous"
        Me.chkAnonymous.Size = New System.Drawing.Size(82, 17)
        Me.chkAnonymous.TabIndex = 0
        Me.chkAnonymous.Text = "Anonymous"
        Me.chkAnonymous.UseVisualStyleBackColor = True
        '
        'pnlScoringOptionsOuter
        '
        Me.pnlScoringOptionsOuter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlScoringOptionsOuter.BackColor = System.Drawing.Color.Transparent
        Me.pnlScoringOptionsOuter.Controls.Add(Me.pnlScoringOptions)
        Me.pnlScoringOptionsOuter.Controls.Add(Me.btnScoringOptions)
        Me.pnlScoringOptionsOuter.Location = New System.Drawing.Point(0, 1079)
        Me.pnlScoringOptionsOuter.Name = "pnlScoringOptionsOuter"
        Me.pnlScoringOptionsOuter.Size = New System.Drawing.Size(241, 205)
        Me.pnlScoringOptionsOuter.TabIndex = 10
        '
        'pnlScoringOptions
        '
        Me.pnlScoringOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlScoringOptions.BackColor = System.Drawing.Color.Transparent
        Me.pnlScoringOptions.Controls.Add(Me.chkSpeedScoring)
        Me.pnlScoringOptions.Controls.Add(Me.lblCorrectPointValue)
        Me.pnlScoringOptions.Controls.Add(Me.tbCorrectValue)
        Me.pnlScoringOptions.Controls.Add(Me.chkShowAdvancedScoring)
        Me.pnlScoringOptions.Controls.Add(Me.lblIncorrectPointValue)
        Me.pnlScoringOptions.Controls.Add(Me.tbIncorrectValue)
        Me.pnlScoringOptions.Location = New System.Drawing.Point(0, 30)
        Me.pnlScoringOptions.Name = "pnlScoringOptions"
        Me.pnlScoringOptions.Size = New System.Drawing.Size(241, 172)
        Me.pnlScoringOptions.TabIndex = 1
        Me.pnlScoringOptions.Visible = False
        '
        'chkSpeedScoring
        '
        Me.chkSpeedScoring.AutoSize = True
        Me.chkSpeedScoring.Location = New System.Drawing.Point(30, 114)
        Me.chkSpeedScoring.Name = "chkSpeedScoring"
        Me.chkSpeedScoring.Size = New System.Drawing.Size(94, 17)
        Me.chkSpeedScoring.TabIndex = 4
        Me.chkSpeedScoring.Text = "Speed Scoring"
        Me.chkSpeedScoring.UseVisualStyleBackColor = True
        Me.chkSpeedScoring.Visible = False
        '
        'lblCorrectPointValue
        '
        Me.lblCorrectPointValue.AutoSize = True
        Me.lblCorrectPointValue.Location = New System.Drawing.Point(27, 8)
        Me.lblCorrectPointValue.Name = "lblCorrectPointValue"
        Me.lblCorrectPointValue.Size = New System.Drawing.Size(103, 13)
        Me.lblCorrectPointValue.TabIndex = 0
        Me.lblCorrectPointValue.Text = "Correct Point Value:"
        '
        'tbCorrectValue
        '
        Me.tbCorrectValue.AllowDecimal = True
        Me.tbCorrectValue.BlankAction = CYVIRO.TTNumericBox.RevertType.RestoreToMinimum
        Me.tbCorrectValue.ForeColor = System.Drawing.Color.Black
        Me.tbCorrectValue.Location = New System.Drawing.Point(48, 26)
        Me.tbCorrectValue.Maximum = 10000.0R
        Me.tbCorrectValue.MaxLength = 8
        Me.tbCorrectValue.Minimum = -10000.0R
        Me.tbCorrectValue.Name = "tbCorrectValue"
        Me.tbCorrectValue.RemoveLeadingZeroes = True
        Me.tbCorrectValue.Size = New System.Drawing.Size(100, 21)
        Me.tbCorrectValue.TabIndex = 1
        Me.tbCorrectValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbCorrectValue.UsePlaceHolder = True
        Me.tbCorrectValue.ValidateOnEnter = False
        '
        'chkShowAdvancedScoring
        '
        Me.chkShowAdvancedScoring.AutoSize = True
        Me.chkShowAdvancedScoring.Location = New System.Drawing.Point(30, 141)
        Me.chkShowAdvancedScoring.Name = "chkShowAdvancedScoring"
        Me.chkShowAdvancedScoring.Size = New System.Drawing.Size(141, 17)
        Me.chkShowAdvancedScoring.TabIndex = 5
        Me.chkShowAdvancedScoring.Text = "Show Advanced Scoring"
        Me.chkShowAdvancedScoring.UseVisualStyleBackColor = True
        '
        'lblIncorrectPointValue
        '
        Me.lblIncorrectPointValue.AutoSize = True
        Me.lblIncorrectPointValue.Location = New System.Drawing.Point(27, 57)
        Me.lblIncorrectPointValue.Name = "lblIncorrectPointValue"
        Me.lblIncorrectPointValue.Size = New System.Drawing.Size(111, 13)
        Me.lblIncorrectPointValue.TabIndex = 2
        Me.lblIncorrectPointValue.Text = "Incorrect Point Value:"
        '
        'tbIncorrectValue
        '
        Me.tbIncorrectValue.AllowDecimal = True
        Me.tbIncorrectValue.BlankAction = CYVIRO.TTNumericBox.RevertType.RestoreToMinimum
        Me.tbIncorrectValue.ForeColor = System.Drawing.Color.Black
        Me.tbIncorrectValue.Location = New System.Drawing.Point(48, 76)
        Me.tbIncorrectValue.Maximum = 10000.0R
        Me.tbIncorrectValue.MaxLength = 8
        Me.tbIncorrectValue.Minimum = -10000.0R
        Me.tbIncorrectValue.Name = "tbIncorrectValue"
        Me.tbIncorrectValue.RemoveLeadingZeroes = True
        Me.tbIncorrectValue.Size = New System.Drawing.Size(100, 21)
        Me.tbIncorrectValue.TabIndex = 3
        Me.tbIncorrectValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbIncorrectValue.UsePlaceHolder = True
        Me.tbIncorrectValue.ValidateOnEnter = False
        '
        'btnScoringOptions
        '
        Me.btnScoringOptions.AntiAlias = False
        Me.btnScoringOptions.AsHyperlink = False
        Me.btnScoringOptions.AutoAdjustImageColor = True
        Me.btnScoringOptions.BackColor = System.Drawing.Color.Transparent
        Me.btnScoringOptions.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnScoringOptions.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnScoringOptions.ButtonAlpha = 0
        Me.btnScoringOptions.ButtonText = "Scoring Options"
        Me.btnScoringOptions.CornerRadius = 7
        Me.btnScoringOptions.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnScoringOptions.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnScoringOptions.DrawBGColor = False
        Me.btnScoringOptions.DropDownContextMenuStrip = Nothing
        Me.btnScoringOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScoringOptions.Highlight = False
        Me.btnScoringOptions.HighlightColor = System.Drawing.Color.Transparent
        Me.btnScoringOptions.Image = My.Resources.Resources.CollapsedArrow
        Me.btnScoringOptions.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnScoringOptions.Location = New System.Drawing.Point(9, 5)
        Me.btnScoringOptions.Name = "btnScoringOptions"
        Me.btnScoringOptions.Selected = False
        Me.btnScoringOptions.ShowBorder = False
        Me.btnScoringOptions.ShowFocus = True
        Me.btnScoringOptions.Size = New System.Drawing.Size(121, 20)
        Me.btnScoringOptions.TabIndex = 0
        Me.btnScoringOptions.Toggleable = False
        Me.btnScoringOptions.UseDarkStyle = False
        Me.btnScoringOptions.UseTPStyle = False
        '
        'pnlQuestionOptionsHeader
        '
        Me.pnlQuestionOptionsHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlQuestionOptionsHeader.Controls.Add(Me.btnQuestionOptions)
        Me.pnlQuestionOptionsHeader.Location = New System.Drawing.Point(0, 55)
        Me.pnlQuestionOptionsHeader.Name = "pnlQuestionOptionsHeader"
        Me.pnlQuestionOptionsHeader.Size = New System.Drawing.Size(241, 24)
        Me.pnlQuestionOptionsHeader.TabIndex = 1
        '
        'btnQuestionOptions
        '
        Me.btnQuestionOptions.AntiAlias = False
        Me.btnQuestionOptions.AsHyperlink = False
        Me.btnQuestionOptions.AutoAdjustImageColor = True
        Me.btnQuestionOptions.BackColor = System.Drawing.Color.Transparent
        Me.btnQuestionOptions.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnQuestionOptions.ButtonAlpha = 0
        Me.btnQuestionOptions.ButtonText = "Question Options"
        Me.btnQuestionOptions.CornerRadius = 7
        Me.btnQuestionOptions.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnQuestionOptions.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnQuestionOptions.DrawBGColor = False
        Me.btnQuestionOptions.DropDownContextMenuStrip = Nothing
        Me.btnQuestionOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQuestionOptions.Highlight = False
        Me.btnQuestionOptions.HighlightColor = System.Drawing.Color.Transparent
        Me.btnQuestionOptions.Image = My.Resources.Resources.ExpandedArrow
        Me.btnQuestionOptions.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnQuestionOptions.Location = New System.Drawing.Point(9, 1)
        Me.btnQuestionOptions.Name = "btnQuestionOptions"
        Me.btnQuestionOptions.Selected = False
        Me.btnQuestionOptions.ShowBorder = False
        Me.btnQuestionOptions.ShowFocus = True
        Me.btnQuestionOptions.Size = New System.Drawing.Size(130, 20)
        Me.btnQuestionOptions.TabIndex = 5
        Me.btnQuestionOptions.Toggleable = False
        Me.btnQuestionOptions.UseDarkStyle = False
        Me.btnQuestionOptions.UseTPStyle = False
        '
        'lblNoQuestionSelected
        '
        Me.lblNoQuestionSelected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoQuestionSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoQuestionSelected.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblNoQuestionSelected.Location = New System.Drawing.Point(3, 1885)
        Me.lblNoQuestionSelected.Name = "lblNoQuestionSelected"
        Me.lblNoQuestionSelected.Size = New System.Drawing.Size(233, 20)
        Me.lblNoQuestionSelected.TabIndex = 7
        Me.lblNoQuestionSelected.Text = "No Question Selected"
        Me.lblNoQuestionSelected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNoQuestionSelected.Visible = False
        '
        'pnlGroupingOptionsOuter
        '
        Me.pnlGroupingOptionsOuter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlGroupingOptionsOuter.Controls.Add(Me.pnlGroupingOptions)
        Me.pnlGroupingOptionsOuter.Controls.Add(Me.btnDemographicOptions)
        Me.pnlGroupingOptionsOuter.Location = New System.Drawing.Point(0, 1582)
        Me.pnlGroupingOptionsOuter.Name = "pnlGroupingOptionsOuter"
        Me.pnlGroupingOptionsOuter.Size = New System.Drawing.Size(241, 228)
        Me.pnlGroupingOptionsOuter.TabIndex = 0
        '
        'pnlGroupingOptions
        '
        Me.pnlGroupingOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlGroupingOptions.Controls.Add(Me.lblSaveToPListMsg)
        Me.pnlGroupingOptions.Controls.Add(Me.chkSaveToParticipantList)
        Me.pnlGroupingOptions.Controls.Add(Me.lblGroupName)
        Me.pnlGroupingOptions.Controls.Add(Me.tbGroupName)
        Me.pnlGroupingOptions.Controls.Add(Me.lblUseInCompetitionText)
        Me.pnlGroupingOptions.Controls.Add(Me.chkUseInCompetition)
        Me.pnlGroupingOptions.Location = New System.Drawing.Point(0, 24)
        Me.pnlGroupingOptions.Name = "pnlGroupingOptions"
        Me.pnlGroupingOptions.Size = New System.Drawing.Size(241, 201)
        Me.pnlGroupingOptions.TabIndex = 1
        '
        'lblSaveToPListMsg
        '
        Me.lblSaveToPListMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSaveToPListMsg.Location = New System.Drawing.Point(29, 151)
        Me.lblSaveToPListMsg.Name = "lblSaveToPListMsg"
        Me.lblSaveToPListMsg.Size = New System.Drawing.Size(203, 45)
        Me.lblSaveToPListMsg.TabIndex = 5
        Me.lblSaveToPListMsg.Text = "(edits made to this question will not be reflected in the participant list)"
        '
        'chkSaveToParticipantList
        '
        Me.chkSaveToParticipantList.AutoSize = True
        Me.chkSaveToParticipantList.Location = New System.Drawing.Point(30, 131)
        Me.chkSaveToParticipantList.Name = "chkSaveToParticipantList"
        Me.chkSaveToParticipantList.Size = New System.Drawing.Size(136, 17)
        Me.chkSaveToParticipantList.TabIndex = 4
        Me.chkSaveToParticipantList.Text = "Save to Participant List"
        Me.chkSaveToParticipantList.UseVisualStyleBackColor = True
        '
        'lblGroupName
        '
        Me.lblGroupName.AutoSize = True
        Me.lblGroupName.Location = New System.Drawing.Point(29, 4)
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupName.TabIndex = 0
        Me.lblGroupName.Text = "Demographic Grouping:"
        '
        'tbGroupName
        '
        Me.tbGroupName.Location = New System.Drawing.Point(48, 27)
        Me.tbGroupName.Name = "tbGroupName"
        Me.tbGroupName.Size = New System.Drawing.Size(126, 21)
        Me.tbGroupName.TabIndex = 1
        '
        'lblUseInCompetitionText
        '
        Me.lblUseInCompetitionText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUseInCompetitionText.Location = New System.Drawing.Point(28, 75)
        Me.lblUseInCompetitionText.Name = "lblUseInCompetitionText"
        Me.lblUseInCompetitionText.Size = New System.Drawing.Size(200, 53)
        Me.lblUseInCompetitionText.TabIndex = 3
        Me.lblUseInCompetitionText.Text = "(will ignore any teams assigned in the Participant List for the duration of the s" & _
            "ession)"
        '
        'chkUseInCompetition
        '
        Me.chkUseInCompetition.AutoSize = True
        Me.chkUseInCompetition.Location = New System.Drawing.Point(30, 54)
        Me.chkUseInCompetition.Name = "chkUseInCompetition"
        Me.chkUseInCompetition.Size = New System.Drawing.Size(115, 17)
        Me.chkUseInCompetition.TabIndex = 2
        Me.chkUseInCompetition.Text = "Use in Competition"
        Me.chkUseInCompetition.UseVisualStyleBackColor = True
        '
        'btnDemographicOptions
        '
        Me.btnDemographicOptions.AntiAlias = False
        Me.btnDemographicOptions.AsHyperlink = False
        Me.btnDemographicOptions.AutoAdjustImageColor = True
        Me.btnDemographicOptions.BackColor = System.Drawing.Color.Transparent
        Me.btnDemographicOptions.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDemographicOptions.ButtonAlpha = 0
        Me.btnDemographicOptions.ButtonText = "Demographic Options"
        Me.btnDemographicOptions.CornerRadius = 7
        Me.btnDemographicOptions.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnDemographicOptions.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnDemographicOptions.DrawBGColor = False
        Me.btnDemographicOptions.DropDownContextMenuStrip = Nothing
        Me.btnDemographicOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDemographicOptions.Highlight = False
        Me.btnDemographicOptions.HighlightColor = System.Drawing.Color.Transparent
        Me.btnDemographicOptions.Image = My.Resources.Resources.ExpandedArrow
        Me.btnDemographicOptions.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnDemographicOptions.Location = New System.Drawing.Point(9, -1)
        Me.btnDemographicOptions.Name = "btnDemographicOptions"
        Me.btnDemographicOptions.Selected = False
        Me.btnDemographicOptions.ShowBorder = False
        Me.btnDemographicOptions.ShowFocus = True
        Me.btnDemographicOptions.Size = New System.Drawing.Size(154, 20)
        Me.btnDemographicOptions.TabIndex = 0
        Me.btnDemographicOptions.Toggleable = False
        Me.btnDemographicOptions.UseDarkStyle = False
        Me.btnDemographicOptions.UseTPStyle = False
        '
        'lblCorrectAnswer
        '
        Me.lblCorrectAnswer.AutoSize = True
        Me.lblCorrectAnswer.Location = New System.Drawing.Point(29, 9)
        Me.lblCorrectAnswer.Name = "lblCorrectAnswer"
        Me.lblCorrectAnswer.Size = New System.Drawing.Size(86, 13)
        Me.lblCorrectAnswer.TabIndex = 4
        Me.lblCorrectAnswer.Text = "Correct Answer:"
        '
        'TTQuestionSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlMain)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "TTQuestionSettings"
        Me.Size = New System.Drawing.Size(241, 1905)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlExcludeFromGrading.ResumeLayout(False)
        Me.pnlM2M.ResumeLayout(False)
        Me.pnlM2M.PerformLayout()
        Me.pnlAnswers.ResumeLayout(False)
        Me.pnlAnswers.PerformLayout()
        Me.pnlAnswerValueSettings.ResumeLayout(False)
        Me.pnlAnswerValueSettings.PerformLayout()
        Me.pnlAnswerValue.ResumeLayout(False)
        Me.pnlTrueFalse.ResumeLayout(False)
        Me.pnlTrueFalse.PerformLayout()
        Me.pnlNumericResponse.ResumeLayout(False)
        Me.pnlNumericResponse.PerformLayout()
        Me.pnlPollingOptionsOuter.ResumeLayout(False)
        Me.pnlPollingOptions.ResumeLayout(False)
        Me.pnlPollingOptions.PerformLayout()
        Me.pnlCountdownTimerSeconds.ResumeLayout(False)
        Me.pnlCountdownTimerSeconds.PerformLayout()
        Me.pnlQuestionOptions.ResumeLayout(False)
        Me.pnlQuestionOptions.PerformLayout()
        Me.pnlMultipleResponse.ResumeLayout(False)
        Me.pnlMultipleResponse.PerformLayout()
        Me.pnlScoringOptionsOuter.ResumeLayout(False)
        Me.pnlScoringOptions.ResumeLayout(False)
        Me.pnlScoringOptions.PerformLayout()
        Me.pnlQuestionOptionsHeader.ResumeLayout(False)
        Me.pnlGroupingOptionsOuter.ResumeLayout(False)
        Me.pnlGroupingOptions.ResumeLayout(False)
        Me.pnlGroupingOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
