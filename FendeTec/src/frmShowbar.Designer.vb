<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowbar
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShowbar))
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.pnlDivider2 = New System.Windows.Forms.Panel()
        Me.pnlResponseCount = New System.Windows.Forms.Panel()
        Me.lblResponsesHeader = New System.Windows.Forms.Label()
        Me.lblResponses = New System.Windows.Forms.Label()
        Me.pnlDivider1 = New System.Windows.Forms.Panel()
        Me.pnlPollingStatus = New System.Windows.Forms.Panel()
        Me.lblPollingStatus = New System.Windows.Forms.Label()
        Me.pnlCenter = New System.Windows.Forms.Panel()
        Me.tspToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.tsbExpandCollapse = New System.Windows.Forms.ToolStripButton()
        Me.tsbToggleResponse = New System.Windows.Forms.ToolStripButton()
        Me.tsbRepoll = New System.Windows.Forms.ToolStripButton()
        Me.tsbResponseGrid = New System.Windows.Forms.ToolStripButton()
        Me.tsbInsertSlideOnFly = New System.Windows.Forms.ToolStripDropDownButton()
        Me.cmsOnTheFly = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.MultipleChoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2Answers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu3Answers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu4Answers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu5Answers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu6Answers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu7Answers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu8Answers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu9Answers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu10Answers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShortAnswer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNumericResponse = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompetitionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParticipantLeaderBoard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTeamLeaderBoard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTeamMVPBoard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFastestResponders = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbAnonymous = New System.Windows.Forms.ToolStripButton()
        Me.tsbDataSlicing = New System.Windows.Forms.ToolStripButton()
        Me.tsbShowChart = New System.Windows.Forms.ToolStripButton()
        Me.tsbParticipantMonitor = New System.Windows.Forms.ToolStripButton()
        Me.tsbConnectionInformation = New System.Windows.Forms.ToolStripButton()
        Me.tsbMessageWindow = New System.Windows.Forms.ToolStripButton()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlRight.SuspendLayout()
        Me.pnlResponseCount.SuspendLayout()
        Me.pnlPollingStatus.SuspendLayout()
        Me.pnlCenter.SuspendLayout()
        Me.tspToolStripMain.SuspendLayout()
        Me.cmsOnTheFly.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlRight
        '
        Me.pnlRight.BackColor = System.Drawing.Color.Transparent
        Me.pnlRight.Controls.Add(Me.pnlDivider2)
        Me.pnlRight.Controls.Add(Me.pnlResponseCount)
        Me.pnlRight.Controls.Add(Me.pnlDivider1)
        Me.pnlRight.Controls.Add(Me.pnlPollingStatus)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRight.Location = New System.Drawing.Point(275, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(225, 32)
        Me.pnlRight.TabIndex = 0
        '
        'pnlDivider2
        '
        Me.pnlDivider2.BackColor = System.Drawing.Color.Black
        Me.pnlDivider2.Location = New System.Drawing.Point(122, 3)
        Me.pnlDivider2.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlDivider2.Name = "pnlDivider2"
        Me.pnlDivider2.Size = New System.Drawing.Size(1, 24)
        Me.pnlDivider2.TabIndex = 3
        '
        'pnlResponseCount
        '
        Me.pnlResponseCount.BackColor = System.Drawing.Color.Transparent
        Me.pnlResponseCount.BackgroundImage = CType(resources.GetObject("pnlResponseCount.BackgroundImage"), System.Drawing.Image)
        Me.pnlResponseCount.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlResponseCount.Controls.Add(Me.lblResponsesHeader)
        Me.pnlResponseCount.Controls.Add(Me.lblResponses)
        Me.pnlResponseCount.Location = New System.Drawing.Point(10, 1)
        Me.pnlResponseCount.Name = "pnlResponseCount"
        Me.pnlResponseCount.Size = New System.Drawing.Size(109, 30)
        Me.pnlResponseCount.TabIndex = 1
        '
        'lblResponsesHeader
        '
        Me.lblResponsesHeader.AutoSize = True
        Me.lblResponsesHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResponsesHeader.Location = New System.Drawing.Point(25, 3)
        Me.lblResponsesHeader.Name = "lblResponsesHeader"
        Me.lblResponsesHeader.Size = New System.Drawing.Size(59, 13)
        Me.lblResponsesHeader.TabIndex = 1
        Me.lblResponsesHeader.Text = "Responses"
        '
        'lblResponses
        '
        Me.lblResponses.AutoSize = True
        Me.lblResponses.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResponses.Location = New System.Drawing.Point(48, 15)
        Me.lblResponses.Name = "lblResponses"
        Me.lblResponses.Size = New System.Drawing.Size(13, 13)
        Me.lblResponses.TabIndex = 0
        Me.lblResponses.Text = "0"
        '
        'pnlDivider1
        '
        Me.pnlDivider1.BackColor = System.Drawing.Color.Black
        Me.pnlDivider1.Location = New System.Drawing.Point(4, 3)
        Me.pnlDivider1.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlDivider1.Name = "pnlDivider1"
        Me.pnlDivider1.Size = New System.Drawing.Size(1, 24)
        Me.pnlDivider1.TabIndex = 2
        '
        'pnlPollingStatus
        '
        Me.pnlPollingStatus.BackColor = System.Drawing.Color.Chartreuse
        Me.pnlPollingStatus.Controls.Add(Me.lblPollingStatus)
        Me.pnlPollingStatus.Location = New System.Drawing.Point(127, 1)
        Me.pnlPollingStatus.Name = "pnlPollingStatus"
        Me.pnlPollingStatus.Size = New System.Drawing.Size(96, 30)
        Me.pnlPollingStatus.TabIndex = 0
        '
        'lblPollingStatus
        '
        Me.lblPollingStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPollingStatus.Location = New System.Drawing.Point(23, 0)
        Me.lblPollingStatus.Name = "lblPollingStatus"
        Me.lblPollingStatus.Size = New System.Drawing.Size(55, 30)
        Me.lblPollingStatus.TabIndex = 0
        Me.lblPollingStatus.Text = "Polling Open"
        Me.lblPollingStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlCenter
        '
        Me.pnlCenter.BackColor = System.Drawing.Color.Transparent
        Me.pnlCenter.Controls.Add(Me.tspToolStripMain)
        Me.pnlCenter.Location = New System.Drawing.Point(13, 0)
        Me.pnlCenter.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlCenter.Name = "pnlCenter"
        Me.pnlCenter.Size = New System.Drawing.Size(266, 32)
        Me.pnlCenter.TabIndex = 2
        '
        'tspToolStripMain
        '
        Me.tspToolStripMain.BackColor = System.Drawing.Color.Transparent
        Me.tspToolStripMain.CanOverflow = False
        Me.tspToolStripMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tspToolStripMain.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tspToolStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbExpandCollapse, Me.tsbToggleResponse, Me.tsbRepoll, Me.tsbResponseGrid, Me.tsbInsertSlideOnFly, Me.tsbAnonymous, Me.tsbDataSlicing, Me.tsbShowChart, Me.tsbParticipantMonitor, Me.tsbConnectionInformation, Me.tsbMessageWindow})
        Me.tspToolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.tspToolStripMain.Name = "tspToolStripMain"
        Me.tspToolStripMain.Padding = New System.Windows.Forms.Padding(0)
        Me.tspToolStripMain.Size = New System.Drawing.Size(266, 32)
        Me.tspToolStripMain.TabIndex = 0
        '
        'tsbExpandCollapse
        '
        Me.tsbExpandCollapse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExpandCollapse.Image = CType(resources.GetObject("tsbExpandCollapse.Image"), System.Drawing.Image)
        Me.tsbExpandCollapse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExpandCollapse.Name = "tsbExpandCollapse"
        Me.tsbExpandCollapse.Size = New System.Drawing.Size(23, 29)
        Me.tsbExpandCollapse.Text = "ToolStripButton1"
        Me.tsbExpandCollapse.ToolTipText = "Minimize Showbar"
        '
        'tsbToggleResponse
        '
        Me.tsbToggleResponse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbToggleResponse.Image = CType(resources.GetObject("tsbToggleResponse.Image"), System.Drawing.Image)
        Me.tsbToggleResponse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbToggleResponse.Name = "tsbToggleResponse"
        Me.tsbToggleResponse.Size = New System.Drawing.Size(23, 29)
        Me.tsbToggleResponse.Text = "ToolStripButton1"
        Me.tsbToggleResponse.ToolTipText = "Toggle Response Count"
        '
        'tsbRepoll
        '
        Me.tsbRepoll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRepoll.Image = CType(resources.GetObject("tsbRepoll.Image"), System.Drawing.Image)
        Me.tsbRepoll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRepoll.Name = "tsbRepoll"
        Me.tsbRepoll.Size = New System.Drawing.Size(23, 29)
        Me.tsbRepoll.Text = "ToolStripButton1"
        Me.tsbRepoll.ToolTipText = "Repoll Question"
        '
        'tsbResponseGrid
        '
        Me.tsbResponseGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbResponseGrid.Image = CType(resources.GetObject("tsbResponseGrid.Image"), System.Drawing.Image)
        Me.tsbResponseGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbResponseGrid.Name = "tsbResponseGrid"
        Me.tsbResponseGrid.Size = New System.Drawing.Size(23, 29)
        Me.tsbResponseGrid.Text = "ToolStripButton1"
        Me.tsbResponseGrid.ToolTipText = "Show/Hide Response Grid"
        '
        'tsbInsertSlideOnFly
        '
        Me.tsbInsertSlideOnFly.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbInsertSlideOnFly.DropDown = Me.cmsOnTheFly
        Me.tsbInsertSlideOnFly.Image = CType(resources.GetObject("tsbInsertSlideOnFly.Image"), System.Drawing.Image)
        Me.tsbInsertSlideOnFly.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbInsertSlideOnFly.Name = "tsbInsertSlideOnFly"
        Me.tsbInsertSlideOnFly.Size = New System.Drawing.Size(29, 29)
        Me.tsbInsertSlideOnFly.Text = "tsbInsertSlideOnFly"
        Me.tsbInsertSlideOnFly.ToolTipText = "Insert New Question"
        '
        'cmsOnTheFly
        '
        Me.cmsOnTheFly.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCustom, Me.MultipleChoiceToolStripMenuItem, Me.mnuShortAnswer, Me.mnuNumericResponse, Me.CompetitionsToolStripMenuItem})
        Me.cmsOnTheFly.Name = "cmsOnTheFly"
        Me.cmsOnTheFly.OwnerItem = Me.tsbInsertSlideOnFly
        Me.cmsOnTheFly.Size = New System.Drawing.Size(174, 136)
        '
        'mnuCustom
        '
        Me.mnuCustom.Name = "mnuCustom"
        Me.mnuCustom.Size = New System.Drawing.Size(173, 22)
        Me.mnuCustom.Text = "Custom"
        '
        'MultipleChoiceToolStripMenuItem
        '
        Me.MultipleChoiceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu2Answers, Me.mnu3Answers, Me.mnu4Answers, Me.mnu5Answers, Me.mnu6Answers, Me.mnu7Answers, Me.mnu8Answers, Me.mnu9Answers, Me.mnu10Answers})
        Me.MultipleChoiceToolStripMenuItem.Name = "MultipleChoiceToolStripMenuItem"
        Me.MultipleChoiceToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.MultipleChoiceToolStripMenuItem.Text = "Multiple Choice"
        '
        'mnu2Answers
        '
        Me.mnu2Answers.Name = "mnu2Answers"
        Me.mnu2Answers.Size = New System.Drawing.Size(133, 22)
        Me.mnu2Answers.Text = "2 Answers"
        '
        'mnu3Answers
        '
        Me.mnu3Answers.Name = "mnu3Answers"
        Me.mnu3Answers.Size = New System.Drawing.Size(133, 22)
        Me.mnu3Answers.Text = "3 Answers"
        '
        'mnu4Answers
        '
        Me.mnu4Answers.Name = "mnu4Answers"
        Me.mnu4Answers.Size = New System.Drawing.Size(133, 22)
        Me.mnu4Answers.Text = "4 Answers"
        '
        'mnu5Answers
        '
        Me.mnu5Answers.Name = "mnu5Answers"
        Me.mnu5Answers.Size = New System.Drawing.Size(133, 22)
        Me.mnu5Answers.Text = "5 Answers"
        '
        'mnu6Answers
        '
        Me.mnu6Answers.Name = "mnu6Answers"
        Me.mnu6Answers.Size = New System.Drawing.Size(133, 22)
        Me.mnu6Answers.Text = "6 Answers"
        '
        'mnu7Answers
        '
        Me.mnu7Answers.Name = "mnu7Answers"
        Me.mnu7Answers.Size = New System.Drawing.Size(133, 22)
        Me.mnu7Answers.Text = "7 Answers"
        '
        'mnu8Answers
        '
        Me.mnu8Answers.Name = "mnu8Answers"
        Me.mnu8Answers.Size = New System.Drawing.Size(133, 22)
        Me.mnu8Answers.Text = "8 Answers"
        '
        'mnu9Answers
        '
        Me.mnu9Answers.Name = "mnu9Answers"
        Me.mnu9Answers.Size = New System.Drawing.Size(133, 22)
        Me.mnu9Answers.Text = "9 Answers"
        '
        'mnu10Answers
        '
        Me.mnu10Answers.Name = "mnu10Answers"
        Me.mnu10Answers.Size = New System.Drawing.Size(133, 22)
        Me.mnu10Answers.Text = "10 Answers"
        '
        'mnuShortAnswer
        '
        Me.mnuShortAnswer.Name = "mnuShortAnswer"
        Me.mnuShortAnswer.Size = New System.Drawing.Size(173, 22)
        Me.mnuShortAnswer.Text = "Short Answer"
        '
        'mnuNumericResponse
        '
        Me.mnuNumericResponse.Name = "mnuNumericResponse"
        Me.mnuNumericResponse.Size = New System.Drawing.Size(173, 22)
        Me.mnuNumericResponse.Text = "Numeric Response"
        '
        'CompetitionsToolStripMenuItem
        '
        Me.CompetitionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuParticipantLeaderBoard, Me.mnuTeamLeaderBoard, Me.mnuTeamMVPBoard, Me.mnuFastestResponders})
        Me.CompetitionsToolStripMenuItem.Name = "CompetitionsToolStripMenuItem"
        Me.CompetitionsToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.CompetitionsToolStripMenuItem.Text = "Competitions"
        '
        'mnuParticipantLeaderBoard
        '
        Me.mnuParticipantLeaderBoard.Name = "mnuParticipantLeaderBoard"
        Me.mnuParticipantLeaderBoard.Size = New System.Drawing.Size(203, 22)
        Me.mnuParticipantLeaderBoard.Text = "Participant Leader Board"
        '
        'mnuTeamLeaderBoard
        '
        Me.mnuTeamLeaderBoard.Name = "mnuTeamLeaderBoard"
        Me.mnuTeamLeaderBoard.Size = New System.Drawing.Size(203, 22)
        Me.mnuTeamLeaderBoard.Text = "Team Leader Board"
        '
        'mnuTeamMVPBoard
        '
        Me.mnuTeamMVPBoard.Name = "mnuTeamMVPBoard"
        Me.mnuTeamMVPBoard.Size = New System.Drawing.Size(203, 22)
        Me.mnuTeamMVPBoard.Text = "Team MVP Board"
        '
        'mnuFastestResponders
        '
        Me.mnuFastestResponders.Name = "mnuFastestResponders"
        Me.mnuFastestResponders.Size = New System.Drawing.Size(203, 22)
        Me.mnuFastestResponders.Text = "Fastest Responders"
        '
        'tsbAnonymous
        '
        Me.tsbAnonymous.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAnonymous.Image = CType(resources.GetObject("tsbAnonymous.Image"), System.Drawing.Image)
        Me.tsbAnonymous.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAnonymous.Name = "tsbAnonymous"
        Me.tsbAnonymous.Size = New System.Drawing.Size(23, 29)
        Me.tsbAnonymous.Text = "ToolStripButton1"
        Me.tsbAnonymous.ToolTipText = "Set Anonymous"
        '
        'tsbDataSlicing
        '
        Me.tsbDataSlicing.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDataSlicing.Image = CType(resources.GetObject("tsbDataSlicing.Image"), System.Drawing.Image)
        Me.tsbDataSlicing.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDataSlicing.Name = "tsbDataSlicing"
        Me.tsbDataSlicing.Size = New System.Drawing.Size(23, 29)
        Me.tsbDataSlicing.Text = "ToolStripButton1"
        Me.tsbDataSlicing.ToolTipText = "Data Slice"
        '
        'tsbShowChart
        '
        Me.tsbShowChart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShowChart.Image = CType(resources.GetObject("tsbShowChart.Image"), System.Drawing.Image)
        Me.tsbShowChart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowChart.Name = "tsbShowChart"
        Me.tsbShowChart.Size = New System.Drawing.Size(23, 29)
        Me.tsbShowChart.Text = "ToolStripButton1"
        Me.tsbShowChart.ToolTipText = "View Original Chart"
        '
        'tsbParticipantMonitor
        '
        Me.tsbParticipantMonitor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbParticipantMonitor.Image = CType(resources.GetObject("tsbParticipantMonitor.Image"), System.Drawing.Image)
        Me.tsbParticipantMonitor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParticipantMonitor.Name = "tsbParticipantMonitor"
        Me.tsbParticipantMonitor.Size = New System.Drawing.Size(23, 29)
        Me.tsbParticipantMonitor.Text = "ToolStripButton1"
        Me.tsbParticipantMonitor.ToolTipText = "Display Participant Monitor"
        '
        'tsbConnectionInformation
        '
        Me.tsbConnectionInformation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConnectionInformation.Image = CType(resources.GetObject("tsbConnectionInformation.Image"), System.Drawing.Image)
        Me.tsbConnectionInformation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConnectionInformation.Name = "tsbConnectionInformation"
        Me.tsbConnectionInformation.Size = New System.Drawing.Size(23, 29)
        Me.tsbConnectionInformation.Text = "Connections"
        Me.tsbConnectionInformation.ToolTipText = "Show/Hide Connection Info"
        '
        'tsbMessageWindow
        '
        Me.tsbMessageWindow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMessageWindow.Image = CType(resources.GetObject("tsbMessageWindow.Image"), System.Drawing.Image)
        Me.tsbMessageWindow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMessageWindow.Name = "tsbMessageWindow"
        Me.tsbMessageWindow.Size = New System.Drawing.Size(23, 29)
        Me.tsbMessageWindow.Text = "Messaging"
        Me.tsbMessageWindow.ToolTipText = "Display Messaging Window"
        '
        'pnlLeft
        '
        Me.pnlLeft.BackColor = System.Drawing.Color.Transparent
        Me.pnlLeft.BackgroundImage = My.Resources.Resources.Grip
        Me.pnlLeft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlLeft.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(10, 32)
        Me.pnlLeft.TabIndex = 3
        '
        'frmShowbar
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(500, 32)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.pnlCenter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShowbar"
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.pnlRight.ResumeLayout(False)
        Me.pnlResponseCount.ResumeLayout(False)
        Me.pnlResponseCount.PerformLayout()
        Me.pnlPollingStatus.ResumeLayout(False)
        Me.pnlCenter.ResumeLayout(False)
        Me.pnlCenter.PerformLayout()
        Me.tspToolStripMain.ResumeLayout(False)
        Me.tspToolStripMain.PerformLayout()
        Me.cmsOnTheFly.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents pnlPollingStatus As System.Windows.Forms.Panel
    Friend WithEvents pnlCenter As System.Windows.Forms.Panel
    Friend WithEvents tspToolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbDataSlicing As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbToggleResponse As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbParticipantMonitor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbResponseGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbMessageWindow As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbConnectionInformation As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRepoll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbShowChart As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAnonymous As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbExpandCollapse As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlDivider1 As System.Windows.Forms.Panel
    Friend WithEvents pnlResponseCount As System.Windows.Forms.Panel
    Friend WithEvents lblPollingStatus As System.Windows.Forms.Label
    Friend WithEvents lblResponses As System.Windows.Forms.Label
    Friend WithEvents pnlDivider2 As System.Windows.Forms.Panel
    Friend WithEvents lblResponsesHeader As System.Windows.Forms.Label
    Friend WithEvents cmsOnTheFly As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCustom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MultipleChoiceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2Answers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu3Answers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu4Answers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu5Answers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu6Answers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu7Answers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu8Answers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu9Answers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu10Answers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShortAnswer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNumericResponse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompetitionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTeamLeaderBoard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParticipantLeaderBoard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFastestResponders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTeamMVPBoard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbInsertSlideOnFly As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
