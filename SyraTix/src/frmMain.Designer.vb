Partial Class frmMain
    Inherits CYVIRO.PillBoxForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuStartPollingContainer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAnonymousQuestion = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSession = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContinueSession = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuResetSession = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveSession = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAsNewSession = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParticipant = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectedPList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRegistrationTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQuestion = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectedQuestionList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewQuestionList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCloseQuestionList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuItemQuestionInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFeedback = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuResponseWare = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.HereToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblResponsesCaption = New CYVIRO.TTLabel()
        Me.nicoZENRODOR = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCloseQList = New CYVIRO.TTButton()
        Me.btnPresentation = New CYVIRO.TTButton()
        Me.btnMenu = New CYVIRO.TTButton()
        Me.btnExpand = New CYVIRO.TTButton()
        Me.btnCharts = New CYVIRO.TTButton()
        Me.btnResponseGrid = New CYVIRO.TTButton()
        Me.btnTimer = New CYVIRO.TTButton()
        Me.btnConnInfo = New CYVIRO.TTButton()
        Me.btnInsertMenu = New CYVIRO.TTButton()
        Me.btnMessaging = New CYVIRO.TTButton()
        Me.tmrUpdateChart = New System.Windows.Forms.Timer(Me.components)
        Me.mnuQuestionList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Question1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Question2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlQuestionInfo = New CYVIRO.TTPanel()
        Me.gbCloseQList = New CYVIRO.TTGroupBox()
        Me.cmbQuestionList = New CYVIRO.TTSeparatorComboBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmrMarquee = New System.Windows.Forms.Timer(Me.components)
        Me.btnMinimize = New CYVIRO.TTButton()
        Me.btnClose = New CYVIRO.TTButton()
        Me.btnPoll = New CYVIRO.TTButton()
        Me.gbPoll = New CYVIRO.TTGroupBox()
        Me.pnlPollingButtonDivider = New System.Windows.Forms.Panel()
        Me.mnuPoll = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuStopPolling = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCustomQuestion = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu2Answer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu3Answer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu4Answer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu5Answer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu6Answer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu7Answer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu8Answer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu9Answer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu10Answer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShortAnswer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNumericResp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEssay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupAssignment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTeamAssignment = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbButtons = New CYVIRO.TTGroupBox()
        Me.gbExpand = New CYVIRO.TTGroupBox()
        Me.gbMenu = New CYVIRO.TTGroupBox()
        Me.gbResponses = New CYVIRO.TTGroupBox()
        Me.lblResponses = New CYVIRO.TTLabel()
        Me.lblResponseCount = New CYVIRO.TTLabel()
        Me.mnuStartPollingContainer.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.mnuQuestionList.SuspendLayout()
        Me.pnlQuestionInfo.SuspendLayout()
        Me.gbCloseQList.SuspendLayout()
        Me.gbPoll.SuspendLayout()
        Me.mnuPoll.SuspendLayout()
        Me.gbButtons.SuspendLayout()
        Me.gbExpand.SuspendLayout()
        Me.gbMenu.SuspendLayout()
        Me.gbResponses.SuspendLayout()
        Me.SuspendLayout()
        'mnuStartPollingContainer
        Me.mnuStartPollingContainer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator8, Me.ToolStripMenuItem1, Me.ToolStripSeparator4})
        Me.mnuStartPollingContainer.Name = "mnuStartPollingContainer"
        Me.mnuStartPollingContainer.Size = New System.Drawing.Size(61, 22)
        'ToolStripSeparator8
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(57, 6)
        'ToolStripMenuItem1
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(57, 6)
        'ToolStripSeparator4
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(57, 6)
        'mnuMain
        Me.mnuMain.BackColor = System.Drawing.Color.White
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAnonymousQuestion, Me.ToolStripSeparator2, Me.mnuSession, Me.mnuParticipant, Me.mnuQuestion, Me.mnuView, Me.ToolStripMenuItem8, Me.mnuResponseWare, Me.mnuSettings, Me.mnuHelp, Me.ToolStripSeparator9, Me.mnuExit})
        Me.mnuMain.Name = "ContextMenuStrip1"
        Me.mnuMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.mnuMain.Size = New System.Drawing.Size(235, 242)
        'mnuAnonymousQuestion
        Me.mnuAnonymousQuestion.Name = "mnuAnonymousQuestion"
        Me.mnuAnonymousQuestion.Size = New System.Drawing.Size(234, 22)
        Me.mnuAnonymousQuestion.Text = "Mark Question as Anonymous"
        'ToolStripSeparator2
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(231, 6)
        'mnuSession
        Me.mnuSession.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContinueSession, Me.mnuResetSession, Me.mnuSaveSession, Me.mnuSaveAsNewSession})
        Me.mnuSession.Name = "mnuSession"
        Me.mnuSession.Size = New System.Drawing.Size(234, 22)
        Me.mnuSession.Text = "Session"
        'mnuContinueSession
        Me.mnuContinueSession.Name = "mnuContinueSession"
        Me.mnuContinueSession.Size = New System.Drawing.Size(193, 22)
        Me.mnuContinueSession.Text = "Continue Prior Session"
        'mnuResetSession
        Me.mnuResetSession.Name = "mnuResetSession"
        Me.mnuResetSession.Size = New System.Drawing.Size(193, 22)
        Me.mnuResetSession.Text = "Reset Session"
        'mnuSaveSession
        Me.mnuSaveSession.Name = "mnuSaveSession"
        Me.mnuSaveSession.Size = New System.Drawing.Size(193, 22)
        Me.mnuSaveSession.Text = "Save Session"
        'mnuSaveAsNewSession
        Me.mnuSaveAsNewSession.Name = "mnuSaveAsNewSession"
        Me.mnuSaveAsNewSession.Size = New System.Drawing.Size(193, 22)
        Me.mnuSaveAsNewSession.Text = "Save as New Session"
        'mnuParticipant
        Me.mnuParticipant.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectedPList, Me.ToolStripSeparator3, Me.mnuRegistrationTool})
        Me.mnuParticipant.Name = "mnuParticipant"
        Me.mnuParticipant.Size = New System.Drawing.Size(234, 22)
        Me.mnuParticipant.Text = "Participant List"
        'mnuSelectedPList
        Me.mnuSelectedPList.Name = "mnuSelectedPList"
        Me.mnuSelectedPList.Size = New System.Drawing.Size(194, 22)
        Me.mnuSelectedPList.Text = "Selected List"
        'ToolStripSeparator3
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(191, 6)
        'mnuRegistrationTool
        Me.mnuRegistrationTool.Enabled = False
        Me.mnuRegistrationTool.Name = "mnuRegistrationTool"
        Me.mnuRegistrationTool.Size = New System.Drawing.Size(194, 22)
        Me.mnuRegistrationTool.Text = "Real-Time Registration"
        'mnuQuestion
        Me.mnuQuestion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectedQuestionList, Me.ToolStripSeparator7, Me.mnuViewQuestionList, Me.mnuCloseQuestionList})
        Me.mnuQuestion.Name = "mnuQuestion"
        Me.mnuQuestion.Size = New System.Drawing.Size(234, 22)
        Me.mnuQuestion.Text = "Question List"
        'mnuSelectedQuestionList
        Me.mnuSelectedQuestionList.Name = "mnuSelectedQuestionList"
        Me.mnuSelectedQuestionList.Size = New System.Drawing.Size(185, 22)
        Me.mnuSelectedQuestionList.Text = "Selected question list"
        'ToolStripSeparator7
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(182, 6)
        'mnuViewQuestionList
        Me.mnuViewQuestionList.Name = "mnuViewQuestionList"
        Me.mnuViewQuestionList.Size = New System.Drawing.Size(185, 22)
        Me.mnuViewQuestionList.Text = "View Question List"
        'mnuCloseQuestionList
        Me.mnuCloseQuestionList.Name = "mnuCloseQuestionList"
        Me.mnuCloseQuestionList.Size = New System.Drawing.Size(185, 22)
        Me.mnuCloseQuestionList.Text = "Close Question List"
        'mnuView
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowbar, Me.ToolStripSeparator1, Me.mnuItemQuestionInfo, Me.ToolStripSeparator5, Me.mnuFeedback})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(234, 22)
        Me.mnuView.Text = "View"
        Me.mnuView.Visible = False
        'mnuShowbar
        Me.mnuShowbar.Name = "mnuShowbar"
        Me.mnuShowbar.Size = New System.Drawing.Size(207, 22)
        Me.mnuShowbar.Text = "Showbar"
        'ToolStripSeparator1
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(204, 6)
        'mnuItemQuestionInfo
        Me.mnuItemQuestionInfo.Name = "mnuItemQuestionInfo"
        Me.mnuItemQuestionInfo.Size = New System.Drawing.Size(207, 22)
        Me.mnuItemQuestionInfo.Text = "Question Info"
        'ToolStripSeparator5
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(204, 6)
        'mnuFeedback
        Me.mnuFeedback.Name = "mnuFeedback"
        Me.mnuFeedback.Size = New System.Drawing.Size(207, 22)
        Me.mnuFeedback.Text = "Messaging and Feedback"
        'ToolStripMenuItem8
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(231, 6)
        'mnuResponseWare
        Me.mnuResponseWare.Name = "mnuResponseWare"
        Me.mnuResponseWare.Size = New System.Drawing.Size(234, 22)
        Me.mnuResponseWare.Text = "ResponseWare"
        'mnuSettings
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New System.Drawing.Size(234, 22)
        Me.mnuSettings.Text = "Preferences"
        'mnuHelp
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(234, 22)
        Me.mnuHelp.Text = "Help"
        'ToolStripSeparator9
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(231, 6)
        'mnuExit
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(234, 22)
        Me.mnuExit.Text = "Close"
        'HereToolStripMenuItem
        Me.HereToolStripMenuItem.Name = "HereToolStripMenuItem"
        Me.HereToolStripMenuItem.Size = New System.Drawing.Size(32, 19)
        'lblResponsesCaption
        Me.lblResponsesCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResponsesCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblResponsesCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResponsesCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblResponsesCaption.Location = New System.Drawing.Point(5, 10)
        Me.lblResponsesCaption.Name = "lblResponsesCaption"
        Me.lblResponsesCaption.Size = New System.Drawing.Size(93, 15)
        Me.lblResponsesCaption.TabIndex = 13
        Me.lblResponsesCaption.Text = "Responses"
        Me.lblResponsesCaption.TextAlign = System.Drawing.ContentAlignment.TopCenter
        'nicoZENRODOR
        Me.nicoZENRODOR.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.nicoZENRODOR.BalloonTipText = "Polling Status = Closed" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Current Participant List = None" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Responses = 0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Feedback" & _
            " = 0"
        Me.nicoZENRODOR.ContextMenuStrip = Me.mnuMain
        Me.nicoZENRODOR.Icon = CType(resources.GetObject("nicoZENRODOR.Icon"), System.Drawing.Icon)
        Me.nicoZENRODOR.Text = "DraleZa"
        'btnCloseQList
        Me.btnCloseQList.AntiAlias = False
        Me.btnCloseQList.AsHyperlink = False
        Me.btnCloseQList.AutoAdjustImageColor = True
        Me.btnCloseQList.BackColor = System.Drawing.Color.Transparent
        Me.btnCloseQList.BorderColor = System.Drawing.Color.Transparent
        Me.btnCloseQList.ButtonAlpha = 0
        Me.btnCloseQList.ButtonText = Nothing
        Me.btnCloseQList.CornerRadius = 0
        Me.btnCloseQList.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnCloseQList.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnCloseQList.DrawBGColor = False
        Me.btnCloseQList.DropDownContextMenuStrip = Nothing
        Me.btnCloseQList.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseQList.ForeColor = System.Drawing.Color.Black
        Me.btnCloseQList.Highlight = True
        Me.btnCloseQList.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.btnCloseQList.Image = My.Resources.Resources.delete
        Me.btnCloseQList.Location = New System.Drawing.Point(4, 5)
        Me.btnCloseQList.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.btnCloseQList.Name = "btnCloseQList"
        Me.btnCloseQList.Selected = False
        Me.btnCloseQList.ShowFocus = False
        Me.btnCloseQList.Size = New System.Drawing.Size(18, 18)
        Me.btnCloseQList.TabIndex = 36
        Me.btnCloseQList.Toggleable = False
        Me.ToolTip1.SetToolTip(Me.btnCloseQList, "Close Question List")
        Me.btnCloseQList.UseDarkStyle = False
        Me.btnCloseQList.UseTPStyle = False
        'btnPresentation
        Me.btnPresentation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPresentation.AntiAlias = False
        Me.btnPresentation.AsHyperlink = False
        Me.btnPresentation.AutoAdjustImageColor = True
        Me.btnPresentation.BackColor = System.Drawing.Color.Transparent
        Me.btnPresentation.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPresentation.ButtonAlpha = 0
        Me.btnPresentation.ButtonText = Nothing
        Me.btnPresentation.CornerRadius = 7
        Me.btnPresentation.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnPresentation.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnPresentation.DrawBGColor = False
        Me.btnPresentation.DropDownContextMenuStrip = Nothing
        Me.btnPresentation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPresentation.ForeColor = System.Drawing.Color.White
        Me.btnPresentation.Highlight = True
        Me.btnPresentation.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.btnPresentation.Image = My.Resources.Resources.showbar_presentation
        Me.btnPresentation.Location = New System.Drawing.Point(31, 5)
        Me.btnPresentation.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnPresentation.Name = "btnPresentation"
        Me.btnPresentation.Selected = False
        Me.btnPresentation.ShowBorder = False
        Me.btnPresentation.ShowFocus = False
        Me.btnPresentation.Size = New System.Drawing.Size(20, 20)
        Me.btnPresentation.TabIndex = 28
        Me.btnPresentation.Toggleable = True
        Me.ToolTip1.SetToolTip(Me.btnPresentation, "Show/Hide Presentation")
        Me.btnPresentation.UseDarkStyle = False
        Me.btnPresentation.UseTPStyle = False
        'btnMenu
        Me.btnMenu.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnMenu.AntiAlias = False
        Me.btnMenu.AsHyperlink = False
        Me.btnMenu.AutoAdjustImageColor = True
        Me.btnMenu.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnMenu.ButtonAlpha = 0
        Me.btnMenu.ButtonText = Nothing
        Me.btnMenu.CornerRadius = 7
        Me.btnMenu.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnMenu.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnMenu.DrawBGColor = False
        Me.btnMenu.DropDownContextMenuStrip = Nothing
        Me.btnMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenu.ForeColor = System.Drawing.Color.White
        Me.btnMenu.Highlight = True
        Me.btnMenu.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.btnMenu.Image = My.Resources.Resources.showbar_settings
        Me.btnMenu.Location = New System.Drawing.Point(4, 4)
        Me.btnMenu.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Selected = False
        Me.btnMenu.ShowBorder = False
        Me.btnMenu.ShowFocus = False
        Me.btnMenu.Size = New System.Drawing.Size(17, 20)
        Me.btnMenu.TabIndex = 0
        Me.btnMenu.Toggleable = False
        Me.ToolTip1.SetToolTip(Me.btnMenu, "Options")
        Me.btnMenu.UseDarkStyle = False
        Me.btnMenu.UseTPStyle = False
        'btnExpand
        Me.btnExpand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExpand.AntiAlias = False
        Me.btnExpand.AsHyperlink = False
        Me.btnExpand.AutoAdjustImageColor = True
        Me.btnExpand.BackColor = System.Drawing.Color.Transparent
        Me.btnExpand.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnExpand.ButtonAlpha = 0
        Me.btnExpand.ButtonText = Nothing
        Me.btnExpand.CornerRadius = 7
        Me.btnExpand.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnExpand.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnExpand.DrawBGColor = False
        Me.btnExpand.DropDownContextMenuStrip = Nothing
        Me.btnExpand.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExpand.ForeColor = System.Drawing.Color.White
        Me.btnExpand.Highlight = True
        Me.btnExpand.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.btnExpand.Image = CType(resources.GetObject("btnExpand.Image"), System.Drawing.Image)
        Me.btnExpand.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExpand.Location = New System.Drawing.Point(3, 3)
        Me.btnExpand.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnExpand.Name = "btnExpand"
        Me.btnExpand.Selected = False
        Me.btnExpand.ShowBorder = False
        Me.btnExpand.ShowFocus = False
        Me.btnExpand.Size = New System.Drawing.Size(20, 20)
        Me.btnExpand.TabIndex = 10
        Me.btnExpand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExpand.Toggleable = False
        Me.ToolTip1.SetToolTip(Me.btnExpand, "Minimize Showbar")
        Me.btnExpand.UseDarkStyle = False
        Me.btnExpand.UseTPStyle = False
        'btnCharts
        Me.btnCharts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCharts.AntiAlias = False
        Me.btnCharts.AsHyperlink = False
        Me.btnCharts.AutoAdjustImageColor = True
        Me.btnCharts.BackColor = System.Drawing.Color.Transparent
        Me.btnCharts.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCharts.ButtonAlpha = 0
        Me.btnCharts.ButtonText = Nothing
        Me.btnCharts.CornerRadius = 7
        Me.btnCharts.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnCharts.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnCharts.DrawBGColor = False
        Me.btnCharts.DropDownContextMenuStrip = Nothing
        Me.btnCharts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCharts.ForeColor = System.Drawing.Color.White
        Me.btnCharts.Highlight = True
        Me.btnCharts.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.btnCharts.Image = My.Resources.Resources.showbar_chart
        Me.btnCharts.Location = New System.Drawing.Point(5, 4)
        Me.btnCharts.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCharts.Name = "btnCharts"
        Me.btnCharts.Selected = False
        Me.btnCharts.ShowBorder = False
        Me.btnCharts.ShowFocus = False
        Me.btnCharts.Size = New System.Drawing.Size(20, 20)
        Me.btnCharts.TabIndex = 11
        Me.btnCharts.Toggleable = True
        Me.ToolTip1.SetToolTip(Me.btnCharts, "Show/Hide Chart")
        Me.btnCharts.UseDarkStyle = False
        Me.btnCharts.UseTPStyle = False
        'btnResponseGrid
        Me.btnResponseGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnResponseGrid.AntiAlias = False
        Me.btnResponseGrid.AsHyperlink = False
        Me.btnResponseGrid.AutoAdjustImageColor = True
        Me.btnResponseGrid.BackColor = System.Drawing.Color.Transparent
        Me.btnResponseGrid.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnResponseGrid.ButtonAlpha = 0
        Me.btnResponseGrid.ButtonText = Nothing
        Me.btnResponseGrid.CornerRadius = 7
        Me.btnResponseGrid.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnResponseGrid.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnResponseGrid.DrawBGColor = False
        Me.btnResponseGrid.DropDownContextMenuStrip = Nothing
        Me.btnResponseGrid.Enabled = False
        Me.btnResponseGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResponseGrid.ForeColor = System.Drawing.Color.White
        Me.btnResponseGrid.Highlight = True
        Me.btnResponseGrid.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.btnResponseGrid.Image = My.Resources.Resources.showbar_responseGrid
        Me.btnResponseGrid.Location = New System.Drawing.Point(57, 4)
        Me.btnResponseGrid.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnResponseGrid.Name = "btnResponseGrid"
        Me.btnResponseGrid.Selected = False
        Me.btnResponseGrid.ShowBorder = False
        Me.btnResponseGrid.ShowFocus = False
        Me.btnResponseGrid.Size = New System.Drawing.Size(20, 20)
        Me.btnResponseGrid.TabIndex = 11
        Me.btnResponseGrid.Toggleable = True
        Me.ToolTip1.SetToolTip(Me.btnResponseGrid, "Show/Hide Response Grid")
        Me.btnResponseGrid.UseDarkStyle = False
        Me.btnResponseGrid.UseTPStyle = False
        'btnTimer
        Me.btnTimer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTimer.AntiAlias = False
        Me.btnTimer.AsHyperlink = False
        Me.btnTimer.AutoAdjustImageColor = True
        Me.btnTimer.BackColor = System.Drawing.Color.Transparent
        Me.btnTimer.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnTimer.ButtonAlpha = 0
        Me.btnTimer.ButtonText = Nothing
        Me.btnTimer.CornerRadius = 7
        Me.btnTimer.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnTimer.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnTimer.DrawBGColor = False
        Me.btnTimer.DropDownContextMenuStrip = Nothing
        Me.btnTimer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTimer.ForeColor = System.Drawing.Color.White
        Me.btnTimer.Highlight = True
        Me.btnTimer.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.btnTimer.Image = My.Resources.Resources.showbar_timer
        Me.btnTimer.Location = New System.Drawing.Point(83, 5)
        Me.btnTimer.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnTimer.Name = "btnTimer"
        Me.btnTimer.Selected = False
        Me.btnTimer.ShowBorder = False
        Me.btnTimer.ShowFocus = False
        Me.btnTimer.Size = New System.Drawing.Size(20, 20)
        Me.btnTimer.TabIndex = 11
        Me.btnTimer.Toggleable = True
        Me.ToolTip1.SetToolTip(Me.btnTimer, "Show/Hide Countdown Timer")
        Me.btnTimer.UseDarkStyle = False
        Me.btnTimer.UseTPStyle = False
        'btnConnInfo
        Me.btnConnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnConnInfo.AntiAlias = False
        Me.btnConnInfo.AsHyperlink = False
        Me.btnConnInfo.AutoAdjustImageColor = True
        Me.btnConnInfo.BackColor = System.Drawing.Color.Transparent
        Me.btnConnInfo.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnConnInfo.ButtonAlpha = 0
        Me.btnConnInfo.ButtonText = Nothing
        Me.btnConnInfo.CornerRadius = 7
        Me.btnConnInfo.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnConnInfo.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnConnInfo.DrawBGColor = False
        Me.btnConnInfo.DropDownContextMenuStrip = Nothing
        Me.btnConnInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConnInfo.ForeColor = System.Drawing.Color.White
        Me.btnConnInfo.Highlight = True
        Me.btnConnInfo.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.btnConnInfo.Image = My.Resources.Resources.showbar_connectionInformation
        Me.btnConnInfo.Location = New System.Drawing.Point(107, 4)
        Me.btnConnInfo.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnConnInfo.Name = "btnConnInfo"
        Me.btnConnInfo.Selected = False
        Me.btnConnInfo.ShowBorder = False
        Me.btnConnInfo.ShowFocus = False
        Me.btnConnInfo.Size = New System.Drawing.Size(20, 20)
        Me.btnConnInfo.TabIndex = 11
        Me.btnConnInfo.Toggleable = True
        Me.ToolTip1.SetToolTip(Me.btnConnInfo, "Show/Hide Connection Info")
        Me.btnConnInfo.UseDarkStyle = False
        Me.btnConnInfo.UseTPStyle = False
        'btnInsertMenu
        Me.btnInsertMenu.AntiAlias = False
        Me.btnInsertMenu.AsHyperlink = False
        Me.btnInsertMenu.AutoAdjustImageColor = True
        Me.btnInsertMenu.BackColor = System.Drawing.Color.Transparent
        Me.btnInsertMenu.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnInsertMenu.ButtonAlpha = 0
        Me.btnInsertMenu.ButtonText = Nothing
        Me.btnInsertMenu.CornerRadius = 7
        Me.btnInsertMenu.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnInsertMenu.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnInsertMenu.DrawBGColor = False
        Me.btnInsertMenu.DropDownContextMenuStrip = Nothing
        Me.btnInsertMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInsertMenu.ForeColor = System.Drawing.Color.White
        Me.btnInsertMenu.Highlight = True
        Me.btnInsertMenu.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(88, Byte), Integer))
        Me.btnInsertMenu.Image = My.Resources.Resources.quickpoll_smaller
        Me.btnInsertMenu.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnInsertMenu.Location = New System.Drawing.Point(77, 2)
        Me.btnInsertMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.btnInsertMenu.Name = "btnInsertMenu"
        Me.btnInsertMenu.Selected = False
        Me.btnInsertMenu.ShowBorder = False
        Me.btnInsertMenu.ShowFocus = False
        Me.btnInsertMenu.Size = New System.Drawing.Size(19, 51)
        Me.btnInsertMenu.TabIndex = 13
        Me.btnInsertMenu.Toggleable = False
        Me.ToolTip1.SetToolTip(Me.btnInsertMenu, "Quick Poll Menu")
        Me.btnInsertMenu.UseDarkStyle = False
        Me.btnInsertMenu.UseTPStyle = False
        'btnMessaging
        Me.btnMessaging.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMessaging.AntiAlias = False
        Me.btnMessaging.AsHyperlink = False
        Me.btnMessaging.AutoAdjustImageColor = True
        Me.btnMessaging.BackColor = System.Drawing.Color.Transparent
        Me.btnMessaging.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnMessaging.ButtonAlpha = 0
        Me.btnMessaging.ButtonText = Nothing
        Me.btnMessaging.CornerRadius = 7
        Me.btnMessaging.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnMessaging.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnMessaging.DrawBGColor = False
        Me.btnMessaging.DropDownContextMenuStrip = Nothing
        Me.btnMessaging.ForeColor = System.Drawing.Color.White
        Me.btnMessaging.Highlight = True
        Me.btnMessaging.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.btnMessaging.Image = My.Resources.Resources.showbar_messaging
        Me.btnMessaging.Location = New System.Drawing.Point(130, 4)
        Me.btnMessaging.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnMessaging.Name = "btnMessaging"
        Me.btnMessaging.Selected = False
        Me.btnMessaging.ShowBorder = False
        Me.btnMessaging.ShowFocus = False
        Me.btnMessaging.Size = New System.Drawing.Size(20, 20)
        Me.btnMessaging.TabIndex = 42
        Me.btnMessaging.Toggleable = True
        Me.ToolTip1.SetToolTip(Me.btnMessaging, "Display Messaging Window")
        Me.btnMessaging.UseDarkStyle = False
        Me.btnMessaging.UseTPStyle = False
        'tmrUpdateChart
        Me.tmrUpdateChart.Interval = 500
        'mnuQuestionList
        Me.mnuQuestionList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Question1ToolStripMenuItem, Me.Question2ToolStripMenuItem})
        Me.mnuQuestionList.Name = "mnuQuestionList"
        Me.mnuQuestionList.Size = New System.Drawing.Size(132, 48)
        'Question1ToolStripMenuItem
        Me.Question1ToolStripMenuItem.Name = "Question1ToolStripMenuItem"
        Me.Question1ToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.Question1ToolStripMenuItem.Text = "Question 1"
        'Question2ToolStripMenuItem
        Me.Question2ToolStripMenuItem.Name = "Question2ToolStripMenuItem"
        Me.Question2ToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.Question2ToolStripMenuItem.Text = "Question 2"
        'pnlQuestionInfo
        Me.pnlQuestionInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlQuestionInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlQuestionInfo.BorderColor = System.Drawing.Color.Gray
        Me.pnlQuestionInfo.Controls.Add(Me.gbCloseQList)
        Me.pnlQuestionInfo.Controls.Add(Me.cmbQuestionList)
        Me.pnlQuestionInfo.DrawCustomBorder = False
        Me.pnlQuestionInfo.DrawGlossGradient = False
        Me.pnlQuestionInfo.DrawPill = True
        Me.pnlQuestionInfo.FillArea = False
        Me.pnlQuestionInfo.Location = New System.Drawing.Point(0, 80)
        Me.pnlQuestionInfo.Name = "pnlQuestionInfo"
        Me.pnlQuestionInfo.PillFillColor = System.Drawing.Color.White
        Me.pnlQuestionInfo.PillHeight = 8
        Me.pnlQuestionInfo.PillText = Nothing
        Me.pnlQuestionInfo.Size = New System.Drawing.Size(226, 28)
        Me.pnlQuestionInfo.TabIndex = 22
        Me.pnlQuestionInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'gbCloseQList
        Me.gbCloseQList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbCloseQList.BackColor = System.Drawing.Color.Transparent
        Me.gbCloseQList.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbCloseQList.BorderThickness = 1
        Me.gbCloseQList.BoxColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.gbCloseQList.Controls.Add(Me.btnCloseQList)
        Me.gbCloseQList.CornerRadius = 8
        Me.gbCloseQList.DrawGradientBox = False
        Me.gbCloseQList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbCloseQList.ForeColor = System.Drawing.Color.Transparent
        Me.gbCloseQList.GradientColor1 = System.Drawing.Color.Empty
        Me.gbCloseQList.GradientColor2 = System.Drawing.Color.Empty
        Me.gbCloseQList.Location = New System.Drawing.Point(194, 1)
        Me.gbCloseQList.Margin = New System.Windows.Forms.Padding(0)
        Me.gbCloseQList.Name = "gbCloseQList"
        Me.gbCloseQList.Padding = New System.Windows.Forms.Padding(0)
        Me.gbCloseQList.Size = New System.Drawing.Size(24, 25)
        Me.gbCloseQList.TabIndex = 44
        Me.gbCloseQList.TabStop = False
        Me.gbCloseQList.TextBackColor = System.Drawing.Color.White
        Me.gbCloseQList.TitleInBorder = False
        'cmbQuestionList
        Me.cmbQuestionList.BackColor = System.Drawing.Color.White
        Me.cmbQuestionList.DisabledTextColor = System.Drawing.Color.DarkGray
        Me.cmbQuestionList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cmbQuestionList.DropDownHeight = 225
        Me.cmbQuestionList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbQuestionList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbQuestionList.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.cmbQuestionList.ForeColor = System.Drawing.Color.Black
        Me.cmbQuestionList.FormattingEnabled = True
        Me.cmbQuestionList.IntegralHeight = False
        Me.cmbQuestionList.Location = New System.Drawing.Point(9, 3)
        Me.cmbQuestionList.Name = "cmbQuestionList"
        Me.cmbQuestionList.SeparatorColor = System.Drawing.Color.Black
        Me.cmbQuestionList.SeparatorMargin = 1
        Me.cmbQuestionList.SeparatorStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.cmbQuestionList.SeparatorWidth = 1
        Me.cmbQuestionList.Size = New System.Drawing.Size(181, 23)
        Me.cmbQuestionList.TabIndex = 37
        'ContextMenuStrip1
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        'tmrMarquee
        Me.tmrMarquee.Interval = 30
        'btnMinimize
        Me.btnMinimize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMinimize.AntiAlias = False
        Me.btnMinimize.AsHyperlink = False
        Me.btnMinimize.AutoAdjustImageColor = True
        Me.btnMinimize.BackColor = System.Drawing.Color.Transparent
        Me.btnMinimize.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnMinimize.ButtonAlpha = 0
        Me.btnMinimize.ButtonText = Nothing
        Me.btnMinimize.CornerRadius = 7
        Me.btnMinimize.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnMinimize.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnMinimize.DrawBGColor = False
        Me.btnMinimize.DropDownContextMenuStrip = Nothing
        Me.btnMinimize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMinimize.ForeColor = System.Drawing.Color.White
        Me.btnMinimize.Highlight = True
        Me.btnMinimize.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnMinimize.Image = CType(resources.GetObject("btnMinimize.Image"), System.Drawing.Image)
        Me.btnMinimize.Location = New System.Drawing.Point(184, 1)
        Me.btnMinimize.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Selected = False
        Me.btnMinimize.ShowBorder = False
        Me.btnMinimize.ShowFocus = False
        Me.btnMinimize.Size = New System.Drawing.Size(15, 15)
        Me.btnMinimize.TabIndex = 31
        Me.btnMinimize.Toggleable = False
        Me.btnMinimize.UseDarkStyle = False
        Me.btnMinimize.UseTPStyle = False
        'btnClose
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.AntiAlias = False
        Me.btnClose.AsHyperlink = False
        Me.btnClose.AutoAdjustImageColor = True
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClose.ButtonAlpha = 0
        Me.btnClose.ButtonText = Nothing
        Me.btnClose.CornerRadius = 7
        Me.btnClose.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnClose.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnClose.DrawBGColor = False
        Me.btnClose.DropDownContextMenuStrip = Nothing
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Highlight = True
        Me.btnClose.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(202, 1)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Selected = False
        Me.btnClose.ShowBorder = False
        Me.btnClose.ShowFocus = False
        Me.btnClose.Size = New System.Drawing.Size(16, 16)
        Me.btnClose.TabIndex = 30
        Me.btnClose.Toggleable = False
        Me.btnClose.UseDarkStyle = False
        Me.btnClose.UseTPStyle = False
        'btnPoll
        Me.btnPoll.AntiAlias = False
        Me.btnPoll.AsHyperlink = False
        Me.btnPoll.AutoAdjustImageColor = True
        Me.btnPoll.BackColor = System.Drawing.Color.Transparent
        Me.btnPoll.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPoll.ButtonAlpha = 0
        Me.btnPoll.ButtonText = Nothing
        Me.btnPoll.CornerRadius = 7
        Me.btnPoll.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnPoll.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnPoll.DrawBGColor = False
        Me.btnPoll.DropDownContextMenuStrip = Nothing
        Me.btnPoll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPoll.ForeColor = System.Drawing.Color.White
        Me.btnPoll.Highlight = True
        Me.btnPoll.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(88, Byte), Integer))
        Me.btnPoll.Image = My.Resources.Resources.poll_small4
        Me.btnPoll.Location = New System.Drawing.Point(0, 2)
        Me.btnPoll.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPoll.Name = "btnPoll"
        Me.btnPoll.Selected = False
        Me.btnPoll.ShowBorder = False
        Me.btnPoll.ShowFocus = False
        Me.btnPoll.Size = New System.Drawing.Size(76, 51)
        Me.btnPoll.TabIndex = 12
        Me.btnPoll.Toggleable = False
        Me.btnPoll.UseDarkStyle = False
        Me.btnPoll.UseTPStyle = False
        'gbPoll
        Me.gbPoll.BackColor = System.Drawing.Color.Transparent
        Me.gbPoll.BorderColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.gbPoll.BorderThickness = 1
        Me.gbPoll.BoxColor = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(201, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.gbPoll.Controls.Add(Me.pnlPollingButtonDivider)
        Me.gbPoll.Controls.Add(Me.btnInsertMenu)
        Me.gbPoll.Controls.Add(Me.btnPoll)
        Me.gbPoll.CornerRadius = 8
        Me.gbPoll.DrawGradientBox = True
        Me.gbPoll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbPoll.ForeColor = System.Drawing.Color.Transparent
        Me.gbPoll.GradientColor1 = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(135, Byte), Integer))
        Me.gbPoll.GradientColor2 = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(161, Byte), Integer), CType(CType(56, Byte), Integer))
        Me.gbPoll.Location = New System.Drawing.Point(10, 24)
        Me.gbPoll.Margin = New System.Windows.Forms.Padding(0)
        Me.gbPoll.Name = "gbPoll"
        Me.gbPoll.Padding = New System.Windows.Forms.Padding(0)
        Me.gbPoll.Size = New System.Drawing.Size(96, 53)
        Me.gbPoll.TabIndex = 38
        Me.gbPoll.TabStop = False
        Me.gbPoll.TextBackColor = System.Drawing.Color.White
        Me.gbPoll.TitleInBorder = False
        'pnlPollingButtonDivider
        Me.pnlPollingButtonDivider.BackgroundImage = My.Resources.Resources.polling_button_divider
        Me.pnlPollingButtonDivider.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlPollingButtonDivider.Location = New System.Drawing.Point(76, 3)
        Me.pnlPollingButtonDivider.Name = "pnlPollingButtonDivider"
        Me.pnlPollingButtonDivider.Size = New System.Drawing.Size(2, 50)
        Me.pnlPollingButtonDivider.TabIndex = 14
        'mnuPoll
        Me.mnuPoll.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStopPolling, Me.ToolStripSeparator12, Me.mnuCustomQuestion, Me.ToolStripSeparator15, Me.mnu2Answer, Me.mnu3Answer, Me.mnu4Answer, Me.mnu5Answer, Me.mnu6Answer, Me.mnu7Answer, Me.mnu8Answer, Me.mnu9Answer, Me.mnu10Answer, Me.ToolStripSeparator13, Me.mnuShortAnswer, Me.mnuNumericResp, Me.mnuEssay, Me.mnuGroupAssignment, Me.mnuTeamAssignment})
        Me.mnuPoll.Name = "mnuPoll"
        Me.mnuPoll.Size = New System.Drawing.Size(289, 374)
        'mnuStopPolling
        Me.mnuStopPolling.Name = "mnuStopPolling"
        Me.mnuStopPolling.Size = New System.Drawing.Size(288, 22)
        Me.mnuStopPolling.Text = "Stop Polling"
        Me.mnuStopPolling.Visible = False
        'ToolStripSeparator12
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(285, 6)
        Me.ToolStripSeparator12.Visible = False
        'mnuCustomQuestion
        Me.mnuCustomQuestion.Name = "mnuCustomQuestion"
        Me.mnuCustomQuestion.Size = New System.Drawing.Size(288, 22)
        Me.mnuCustomQuestion.Text = "Custom..."
        'ToolStripSeparator15
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(285, 6)
        'mnu2Answer
        Me.mnu2Answer.Name = "mnu2Answer"
        Me.mnu2Answer.Size = New System.Drawing.Size(288, 22)
        Me.mnu2Answer.Text = "2 Answers"
        'mnu3Answer
        Me.mnu3Answer.Name = "mnu3Answer"
        Me.mnu3Answer.Size = New System.Drawing.Size(288, 22)
        Me.mnu3Answer.Text = "3 Answers"
        'mnu4Answer
        Me.mnu4Answer.Name = "mnu4Answer"
        Me.mnu4Answer.Size = New System.Drawing.Size(288, 22)
        Me.mnu4Answer.Text = "4 Answers"
        'mnu5Answer
        Me.mnu5Answer.Name = "mnu5Answer"
        Me.mnu5Answer.Size = New System.Drawing.Size(288, 22)
        Me.mnu5Answer.Text = "5 Answers"
        'mnu6Answer
        Me.mnu6Answer.Name = "mnu6Answer"
        Me.mnu6Answer.Size = New System.Drawing.Size(288, 22)
        Me.mnu6Answer.Text = "6 Answers"
        'mnu7Answer
        Me.mnu7Answer.Name = "mnu7Answer"
        Me.mnu7Answer.Size = New System.Drawing.Size(288, 22)
        Me.mnu7Answer.Text = "7 Answers"
        'mnu8Answer
        Me.mnu8Answer.Name = "mnu8Answer"
        Me.mnu8Answer.Size = New System.Drawing.Size(288, 22)
        Me.mnu8Answer.Text = "8 Answers"
        'mnu9Answer
        Me.mnu9Answer.Name = "mnu9Answer"
        Me.mnu9Answer.Size = New System.Drawing.Size(288, 22)
        Me.mnu9Answer.Text = "9 Answers"
        'mnu10Answer
        Me.mnu10Answer.Name = "mnu10Answer"
        Me.mnu10Answer.Size = New System.Drawing.Size(288, 22)
        Me.mnu10Answer.Text = "10 Answers"
        'ToolStripSeparator13
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(285, 6)
        'mnuShortAnswer
        Me.mnuShortAnswer.Name = "mnuShortAnswer"
        Me.mnuShortAnswer.Size = New System.Drawing.Size(288, 22)
        Me.mnuShortAnswer.Text = "Short Answer"
        'mnuNumericResp
        Me.mnuNumericResp.Name = "mnuNumericResp"
        Me.mnuNumericResp.Size = New System.Drawing.Size(288, 22)
        Me.mnuNumericResp.Text = "Numeric Response"
        'mnuEssay
        Me.mnuEssay.Name = "mnuEssay"
        Me.mnuEssay.Size = New System.Drawing.Size(288, 22)
        Me.mnuEssay.Text = "Essay"
        'mnuGroupAssignment
        Me.mnuGroupAssignment.Name = "mnuGroupAssignment"
        Me.mnuGroupAssignment.Size = New System.Drawing.Size(288, 22)
        Me.mnuGroupAssignment.Text = "Demographic Assignment"
        'mnuTeamAssignment
        Me.mnuTeamAssignment.Name = "mnuTeamAssignment"
        Me.mnuTeamAssignment.Size = New System.Drawing.Size(288, 22)
        Me.mnuTeamAssignment.Text = "Demographic Assignment (competition)"
        'gbButtons
        Me.gbButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbButtons.BackColor = System.Drawing.Color.Transparent
        Me.gbButtons.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbButtons.BorderThickness = 1
        Me.gbButtons.BoxColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.gbButtons.Controls.Add(Me.btnCharts)
        Me.gbButtons.Controls.Add(Me.btnMessaging)
        Me.gbButtons.Controls.Add(Me.btnResponseGrid)
        Me.gbButtons.Controls.Add(Me.btnTimer)
        Me.gbButtons.Controls.Add(Me.btnConnInfo)
        Me.gbButtons.Controls.Add(Me.btnPresentation)
        Me.gbButtons.CornerRadius = 8
        Me.gbButtons.DrawGradientBox = False
        Me.gbButtons.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbButtons.ForeColor = System.Drawing.Color.Transparent
        Me.gbButtons.GradientColor1 = System.Drawing.Color.Empty
        Me.gbButtons.GradientColor2 = System.Drawing.Color.Empty
        Me.gbButtons.Location = New System.Drawing.Point(36, 109)
        Me.gbButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.gbButtons.Name = "gbButtons"
        Me.gbButtons.Padding = New System.Windows.Forms.Padding(0)
        Me.gbButtons.Size = New System.Drawing.Size(154, 26)
        Me.gbButtons.TabIndex = 39
        Me.gbButtons.TabStop = False
        Me.gbButtons.TextBackColor = System.Drawing.Color.White
        Me.gbButtons.TitleInBorder = False
        'gbExpand
        Me.gbExpand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbExpand.BackColor = System.Drawing.Color.Transparent
        Me.gbExpand.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbExpand.BorderThickness = 1
        Me.gbExpand.BoxColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.gbExpand.Controls.Add(Me.btnExpand)
        Me.gbExpand.CornerRadius = 8
        Me.gbExpand.DrawGradientBox = False
        Me.gbExpand.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbExpand.ForeColor = System.Drawing.Color.Transparent
        Me.gbExpand.GradientColor1 = System.Drawing.Color.Empty
        Me.gbExpand.GradientColor2 = System.Drawing.Color.Empty
        Me.gbExpand.Location = New System.Drawing.Point(194, 109)
        Me.gbExpand.Margin = New System.Windows.Forms.Padding(0)
        Me.gbExpand.Name = "gbExpand"
        Me.gbExpand.Padding = New System.Windows.Forms.Padding(0)
        Me.gbExpand.Size = New System.Drawing.Size(24, 26)
        Me.gbExpand.TabIndex = 42
        Me.gbExpand.TabStop = False
        Me.gbExpand.TextBackColor = System.Drawing.Color.White
        Me.gbExpand.TitleInBorder = False
        'gbMenu
        Me.gbMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbMenu.BackColor = System.Drawing.Color.Transparent
        Me.gbMenu.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbMenu.BorderThickness = 1
        Me.gbMenu.BoxColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.gbMenu.Controls.Add(Me.btnMenu)
        Me.gbMenu.CornerRadius = 8
        Me.gbMenu.DrawGradientBox = False
        Me.gbMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbMenu.ForeColor = System.Drawing.Color.Transparent
        Me.gbMenu.GradientColor1 = System.Drawing.Color.Empty
        Me.gbMenu.GradientColor2 = System.Drawing.Color.Empty
        Me.gbMenu.Location = New System.Drawing.Point(8, 109)
        Me.gbMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.gbMenu.Name = "gbMenu"
        Me.gbMenu.Padding = New System.Windows.Forms.Padding(0)
        Me.gbMenu.Size = New System.Drawing.Size(24, 26)
        Me.gbMenu.TabIndex = 43
        Me.gbMenu.TabStop = False
        Me.gbMenu.TextBackColor = System.Drawing.Color.White
        Me.gbMenu.TitleInBorder = False
        'gbResponses
        Me.gbResponses.BackColor = System.Drawing.Color.Transparent
        Me.gbResponses.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbResponses.BorderThickness = 1
        Me.gbResponses.BoxColor = System.Drawing.Color.Transparent
        Me.gbResponses.Controls.Add(Me.lblResponsesCaption)
        Me.gbResponses.Controls.Add(Me.lblResponses)
        Me.gbResponses.CornerRadius = 12
        Me.gbResponses.DrawGradientBox = True
        Me.gbResponses.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbResponses.GradientColor1 = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.gbResponses.GradientColor2 = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gbResponses.Location = New System.Drawing.Point(116, 24)
        Me.gbResponses.Name = "gbResponses"
        Me.gbResponses.Size = New System.Drawing.Size(102, 53)
        Me.gbResponses.TabIndex = 15
        Me.gbResponses.TabStop = False
        Me.gbResponses.TextBackColor = System.Drawing.Color.White
        Me.gbResponses.TitleInBorder = False
        'lblResponses
        Me.lblResponses.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResponses.BackColor = System.Drawing.Color.Transparent
        Me.lblResponses.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResponses.ForeColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblResponses.Location = New System.Drawing.Point(18, 29)
        Me.lblResponses.Margin = New System.Windows.Forms.Padding(0)
        Me.lblResponses.Name = "lblResponses"
        Me.lblResponses.Size = New System.Drawing.Size(68, 20)
        Me.lblResponses.TabIndex = 14
        Me.lblResponses.Text = "0"
        Me.lblResponses.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblResponseCount
        Me.lblResponseCount.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblResponseCount.BackColor = System.Drawing.Color.Transparent
        Me.lblResponseCount.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResponseCount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.lblResponseCount.Location = New System.Drawing.Point(132, 52)
        Me.lblResponseCount.Margin = New System.Windows.Forms.Padding(0)
        Me.lblResponseCount.Name = "lblResponseCount"
        Me.lblResponseCount.Size = New System.Drawing.Size(68, 20)
        Me.lblResponseCount.TabIndex = 44
        Me.lblResponseCount.Text = "0"
        Me.lblResponseCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'frmMain
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(226, 142)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnMinimize)
        Me.Controls.Add(Me.gbMenu)
        Me.Controls.Add(Me.gbExpand)
        Me.Controls.Add(Me.gbButtons)
        Me.Controls.Add(Me.pnlQuestionInfo)
        Me.Controls.Add(Me.gbPoll)
        Me.Controls.Add(Me.gbResponses)
        Me.Controls.Add(Me.lblResponseCount)
        Me.CornerRadius = 50
        Me.DrawDarkGradient = True
        Me.DrawGlossGradient = False
        Me.DrawPill = False
        Me.EnableGradient = False
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.PillGradientOffset = -19
        Me.PillHeight = 45
        Me.PillInset = 25
        Me.Text = "   "
        Me.TopMost = True
        Me.mnuStartPollingContainer.ResumeLayout(False)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuQuestionList.ResumeLayout(False)
        Me.pnlQuestionInfo.ResumeLayout(False)
        Me.gbCloseQList.ResumeLayout(False)
        Me.gbPoll.ResumeLayout(False)
        Me.mnuPoll.ResumeLayout(False)
        Me.gbButtons.ResumeLayout(False)
        Me.gbExpand.ResumeLayout(False)
        Me.gbMenu.ResumeLayout(False)
        Me.gbResponses.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
