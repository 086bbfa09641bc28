Imports System.ComponentModel
Imports System.Threading
Imports System.Drawing

Partial Class frmMain
    Inherits TPForm

    'NOTE: The following procedure Is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do Not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim dgvCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuMain = New TorleVia.TPMenuStrip(Me.components)
        Me.mnuSession = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuContinuePriorSession = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuResetAnsKeySession = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAnsKeySession = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAsNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetTimer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuProgressMonitor = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuIntegrations = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuChangeSize = New System.Windows.Forms.ToolStripMenuItem
        Me.sepTools2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUILoadTest = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpContents = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlMain = New TorleVia.TPPanel
        Me.gbPartList = New CYVIRO.TTGroupBox
        Me.lblLoginsData = New System.Windows.Forms.Label
        Me.lblLogins = New CYVIRO.TTLabel
        Me.lblPartCountData = New CYVIRO.TTLabel
        Me.lblPartCount = New CYVIRO.TTLabel
        Me.lblTestsReceivedData = New System.Windows.Forms.LinkLabel
        Me.dgvParticipants = New System.Windows.Forms.DataGridView
        Me.colParticipantID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDeviceID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFirstName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colLastName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUserID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colComplete = New System.Windows.Forms.DataGridViewImageColumn
        Me.gbLoadedTest = New CYVIRO.TTGroupBox
        Me.tbTags = New System.Windows.Forms.TextBox
        Me.lblTags = New CYVIRO.TTLabel
        Me.lblQuestionList = New CYVIRO.TTLabel
        Me.lblTestName = New CYVIRO.TTLabel
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblVersionsData = New CYVIRO.TTLabel
        Me.lblQuestionsData = New CYVIRO.TTLabel
        Me.lblVersions = New CYVIRO.TTLabel
        Me.lblQuestions = New CYVIRO.TTLabel
        Me.lblDescription = New CYVIRO.TTLabel
        Me.lblConnectionInfo = New CYVIRO.TTLabel
        Me.sepConnectionInfo = New TorleVia.TPTitleSeparator
        Me.pnlToolbarLeft = New TorleVia.TPPanel
        Me.btnLiveResults = New TorleVia.TPButtonAndText
        Me.btnPoll = New TorleVia.TPButtonAndText
        Me.btnSetTimer = New TorleVia.TPButtonAndText
        Me.pnlToolbarRight = New TorleVia.TPPanel
        Me.btnMessages = New TorleVia.TPButtonAndText
        Me.btnHelp = New TorleVia.TPButtonAndText
        Me.pnlTime = New TorleVia.TPPanel
        Me.TtGroupBox3 = New CYVIRO.TTGroupBox
        Me.btnRemoveTime = New TorleVia.TPButton
        Me.btnAddTime = New TorleVia.TPButton
        Me.lblTime = New System.Windows.Forms.Label
        Me.pnlInfo = New TorleVia.TPPanel
        Me.gbCompactTime = New CYVIRO.TTGroupBox
        Me.btnRemoveTimeCompact = New TorleVia.TPButton
        Me.btnAddTimeCompact = New TorleVia.TPButton
        Me.lblCompactTime = New System.Windows.Forms.Label
        Me.pnlPolling = New TorleVia.TPPanel
        Me.picPoll = New TorleVia.TPButtonAndText
        Me.pnlTimer = New TorleVia.TPPanel
        Me.picTimer = New System.Windows.Forms.PictureBox
        Me.pnlCompact = New TorleVia.TPPanel
        Me.mnuMain.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.gbPartList.SuspendLayout()
        CType(Me.dgvParticipants, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLoadedTest.SuspendLayout()
        Me.pnlToolbarLeft.SuspendLayout()
        Me.pnlToolbarRight.SuspendLayout()
        Me.pnlTime.SuspendLayout()
        Me.TtGroupBox3.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.gbCompactTime.SuspendLayout()
        Me.pnlPolling.SuspendLayout()
        Me.pnlTimer.SuspendLayout()
        CType(Me.picTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCompact.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.mnuMain.ForeColor = System.Drawing.Color.White
        Me.mnuMain.GripMargin = New System.Windows.Forms.Padding(0)
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSession, Me.mnuTools, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Padding = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.mnuMain.Size = New System.Drawing.Size(806, 24)
        Me.mnuMain.TabIndex = 2
        '
        'mnuSession
        '
        Me.mnuSession.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContinuePriorSession, Me.mnuResetAnsKeySession, Me.mnuSaveAnsKeySession, Me.mnuSaveAsNew})
        Me.mnuSession.ForeColor = System.Drawing.Color.Black
        Me.mnuSession.Name = "mnuSession"
        Me.mnuSession.Size = New System.Drawing.Size(58, 20)
        Me.mnuSession.Text = "Session"
        '
        'mnuContinuePriorSession
        '
        Me.mnuContinuePriorSession.Name = "mnuContinuePriorSession"
        Me.mnuContinuePriorSession.Size = New System.Drawing.Size(193, 22)
        Me.mnuContinuePriorSession.Text = "Continue Prior Session"
        '
        'mnuResetAnsKeySession
        '
        Me.mnuResetAnsKeySession.Name = "mnuResetAnsKeySession"
        Me.mnuResetAnsKeySession.Size = New System.Drawing.Size(193, 22)
        Me.mnuResetAnsKeySession.Text = "Reset Session"
        '
        'mnuSaveAnsKeySession
        '
        Me.mnuSaveAnsKeySession.Name = "mnuSaveAnsKeySession"
        Me.mnuSaveAnsKeySession.Size = New System.Drawing.Size(193, 22)
        Me.mnuSaveAnsKeySession.Text = "Save Session"
        '
        'mnuSaveAsNew
        '
        Me.mnuSaveAsNew.Name = "mnuSaveAsNew"
        Me.mnuSaveAsNew.Size = New System.Drawing.Size(193, 22)
        Me.mnuSaveAsNew.Text = "Save as New Session"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSetTimer, Me.mnuProgressMonitor, Me.mnuIntegrations, Me.ToolStripSeparator1, Me.mnuChangeSize, Me.sepTools2, Me.mnuSettings, Me.mnuUILoadTest})
        Me.mnuTools.ForeColor = System.Drawing.Color.Black
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(48, 20)
        Me.mnuTools.Text = "Tools"
        '
        'mnuSetTimer
        '
        Me.mnuSetTimer.Name = "mnuSetTimer"
        Me.mnuSetTimer.Size = New System.Drawing.Size(199, 22)
        Me.mnuSetTimer.Text = "Set Timer"
        '
        'mnuProgressMonitor
        '
        Me.mnuProgressMonitor.Name = "mnuProgressMonitor"
        Me.mnuProgressMonitor.Size = New System.Drawing.Size(199, 22)
        Me.mnuProgressMonitor.Text = "Live Results Feedback"
        '
        'mnuIntegrations
        '
        Me.mnuIntegrations.Name = "mnuIntegrations"
        Me.mnuIntegrations.Size = New System.Drawing.Size(199, 22)
        Me.mnuIntegrations.Text = "Connect to Integrations"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(196, 6)
        '
        'mnuChangeSize
        '
        Me.mnuChangeSize.Name = "mnuChangeSize"
        Me.mnuChangeSize.Size = New System.Drawing.Size(199, 22)
        Me.mnuChangeSize.Text = "View Compact"
        '
        'sepTools2
        '
        Me.sepTools2.Name = "sepTools2"
        Me.sepTools2.Size = New System.Drawing.Size(196, 6)
        '
        'mnuSettings
        '
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New System.Drawing.Size(199, 22)
        Me.mnuSettings.Text = "Preferences"
        '
        'mnuUILoadTest
        '
        Me.mnuUILoadTest.Name = "mnuUILoadTest"
        Me.mnuUILoadTest.Size = New System.Drawing.Size(199, 22)
        Me.mnuUILoadTest.Text = "UI Load Test"
        Me.mnuUILoadTest.Visible = False
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpContents})
        Me.mnuHelp.ForeColor = System.Drawing.Color.Black
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Name = "mnuHelpContents"
        Me.mnuHelpContents.Size = New System.Drawing.Size(150, 22)
        Me.mnuHelpContents.Text = "Help Contents"
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.gbPartList)
        Me.pnlMain.Controls.Add(Me.gbLoadedTest)
        Me.pnlMain.Controls.Add(Me.lblConnectionInfo)
        Me.pnlMain.Controls.Add(Me.sepConnectionInfo)
        Me.pnlMain.CornerRadius = 30
        Me.pnlMain.DarkGradientColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.pnlMain.DrawGlossGradient = False
        Me.pnlMain.DrawPill = False
        Me.pnlMain.FillArea = False
        Me.pnlMain.FillSolidPill = True
        Me.pnlMain.LightGradientColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.pnlMain.Location = New System.Drawing.Point(0, 91)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.PillFillColor = System.Drawing.Color.WhiteSmoke
        Me.pnlMain.PillHeight = 290
        Me.pnlMain.PillInset_Top = 0
        Me.pnlMain.PillText = Nothing
        Me.pnlMain.Size = New System.Drawing.Size(806, 336)
        Me.pnlMain.TabIndex = 3
        Me.pnlMain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlMain.UseManualColorBounds = True
        '
        'gbPartList
        '
        Me.gbPartList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbPartList.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.gbPartList.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbPartList.BorderThickness = 2
        Me.gbPartList.BoxColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.gbPartList.Controls.Add(Me.lblLoginsData)
        Me.gbPartList.Controls.Add(Me.lblLogins)
        Me.gbPartList.Controls.Add(Me.lblPartCountData)
        Me.gbPartList.Controls.Add(Me.lblPartCount)
        Me.gbPartList.Controls.Add(Me.lblTestsReceivedData)
        Me.gbPartList.Controls.Add(Me.dgvParticipants)
        Me.gbPartList.CornerRadius = 12
        Me.gbPartList.DrawGradientBox = False
        Me.gbPartList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbPartList.ForeColor = System.Drawing.Color.Black
        Me.gbPartList.GradientColor1 = System.Drawing.Color.Empty
        Me.gbPartList.GradientColor2 = System.Drawing.Color.Empty
        Me.gbPartList.Location = New System.Drawing.Point(371, 59)
        Me.gbPartList.Name = "gbPartList"
        Me.gbPartList.Size = New System.Drawing.Size(423, 255)
        Me.gbPartList.TabIndex = 27
        Me.gbPartList.TabStop = False
        Me.gbPartList.Text = "list name"
        Me.gbPartList.TextBackColor = System.Drawing.Color.White
        Me.gbPartList.TitleInBorder = False
        '
        'lblLoginsData
        '
        Me.lblLoginsData.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblLoginsData.BackColor = System.Drawing.Color.Transparent
        Me.lblLoginsData.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoginsData.Location = New System.Drawing.Point(82, 232)
        Me.lblLoginsData.Name = "lblLoginsData"
        Me.lblLoginsData.Size = New System.Drawing.Size(31, 23)
        Me.lblLoginsData.TabIndex = 38
        Me.lblLoginsData.Text = "0"
        Me.lblLoginsData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLogins
        '
        Me.lblLogins.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblLogins.BackColor = System.Drawing.Color.Transparent
        Me.lblLogins.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblLogins.ForeColor = System.Drawing.Color.Black
        Me.lblLogins.Location = New System.Drawing.Point(4, 232)
        Me.lblLogins.Name = "lblLogins"
        Me.lblLogins.Size = New System.Drawing.Size(78, 23)
        Me.lblLogins.TabIndex = 36
        Me.lblLogins.Text = "Logged in:"
        Me.lblLogins.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPartCountData
        '
        Me.lblPartCountData.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblPartCountData.BackColor = System.Drawing.Color.Transparent
        Me.lblPartCountData.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblPartCountData.ForeColor = System.Drawing.Color.Black
        Me.lblPartCountData.Location = New System.Drawing.Point(236, 232)
        Me.lblPartCountData.Name = "lblPartCountData"
        Me.lblPartCountData.Size = New System.Drawing.Size(27, 23)
        Me.lblPartCountData.TabIndex = 35
        Me.lblPartCountData.Text = "0"
        Me.lblPartCountData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPartCountData.Visible = False
        '
        'lblPartCount
        '
        Me.lblPartCount.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblPartCount.BackColor = System.Drawing.Color.Transparent
        Me.lblPartCount.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblPartCount.ForeColor = System.Drawing.Color.Black
        Me.lblPartCount.Location = New System.Drawing.Point(121, 232)
        Me.lblPartCount.Name = "lblPartCount"
        Me.lblPartCount.Size = New System.Drawing.Size(117, 23)
        Me.lblPartCount.TabIndex = 34
        Me.lblPartCount.Text = "Participant Count:"
        Me.lblPartCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPartCount.Visible = False
        '
        'lblTestsReceivedData
        '
        Me.lblTestsReceivedData.ActiveLinkColor = System.Drawing.Color.Black
        Me.lblTestsReceivedData.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblTestsReceivedData.BackColor = System.Drawing.Color.Transparent
        Me.lblTestsReceivedData.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.lblTestsReceivedData.ForeColor = System.Drawing.Color.Black
        Me.lblTestsReceivedData.LinkColor = System.Drawing.Color.Black
        Me.lblTestsReceivedData.Location = New System.Drawing.Point(256, 232)
        Me.lblTestsReceivedData.Name = "lblTestsReceivedData"
        Me.lblTestsReceivedData.Size = New System.Drawing.Size(154, 23)
        Me.lblTestsReceivedData.TabIndex = 32
        Me.lblTestsReceivedData.TabStop = True
        Me.lblTestsReceivedData.Text = "Completed Tests: 0"
        Me.lblTestsReceivedData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTestsReceivedData.VisitedLinkColor = System.Drawing.Color.Black
        '
        'dgvParticipants
        '
        Me.dgvParticipants.AllowUserToAddRows = False
        Me.dgvParticipants.AllowUserToDeleteRows = False
        Me.dgvParticipants.AllowUserToResizeRows = False
        Me.dgvParticipants.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvParticipants.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgvParticipants.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvParticipants.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colParticipantID, Me.colDeviceID, Me.colFirstName, Me.colLastName, Me.colUserID, Me.colComplete})
        Me.dgvParticipants.Location = New System.Drawing.Point(13, 27)
        Me.dgvParticipants.Name = "dgvParticipants"
        Me.dgvParticipants.ReadOnly = True
        Me.dgvParticipants.RowHeadersVisible = False
        dgvCellStyle13.BackColor = System.Drawing.Color.White
        dgvCellStyle13.ForeColor = System.Drawing.Color.Black
        dgvCellStyle13.SelectionBackColor = System.Drawing.Color.White
        dgvCellStyle13.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvParticipants.RowsDefaultCellStyle = dgvCellStyle13
        Me.dgvParticipants.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvParticipants.Size = New System.Drawing.Size(401, 204)
        Me.dgvParticipants.TabIndex = 31
        '
        'colParticipantID
        '
        Me.colParticipantID.DataPropertyName = "ParticipantID"
        Me.colParticipantID.HeaderText = "ParticipantID"
        Me.colParticipantID.Name = "colParticipantID"
        Me.colParticipantID.ReadOnly = True
        Me.colParticipantID.Visible = False
        '
        'colDeviceID
        '
        Me.colDeviceID.DataPropertyName = "DeviceID"
        Me.colDeviceID.HeaderText = "Device ID"
        Me.colDeviceID.MinimumWidth = 80
        Me.colDeviceID.Name = "colDeviceID"
        Me.colDeviceID.ReadOnly = True
        Me.colDeviceID.Width = 90
        '
        'colFirstName
        '
        Me.colFirstName.DataPropertyName = "FirstName"
        Me.colFirstName.HeaderText = "First Name"
        Me.colFirstName.MinimumWidth = 85
        Me.colFirstName.Name = "colFirstName"
        Me.colFirstName.ReadOnly = True
        Me.colFirstName.Width = 86
        '
        'colLastName
        '
        Me.colLastName.DataPropertyName = "LastName"
        Me.colLastName.HeaderText = "Last Name"
        Me.colLastName.MinimumWidth = 85
        Me.colLastName.Name = "colLastName"
        Me.colLastName.ReadOnly = True
        Me.colLastName.Width = 86
        '
        'colUserID
        '
        Me.colUserID.DataPropertyName = "UserID"
        Me.colUserID.HeaderText = "User ID"
        Me.colUserID.MinimumWidth = 69
        Me.colUserID.Name = "colUserID"
        Me.colUserID.ReadOnly = True
        Me.colUserID.Width = 69
        '
        'colComplete
        '
        Me.colComplete.DataPropertyName = "Status"
        Me.colComplete.HeaderText = "Status"
        Me.colComplete.MinimumWidth = 57
        Me.colComplete.Name = "colComplete"
        Me.colComplete.ReadOnly = True
        Me.colComplete.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colComplete.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colComplete.Width = 57
        '
        'gbLoadedTest
        '
        Me.gbLoadedTest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbLoadedTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.gbLoadedTest.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbLoadedTest.BorderThickness = 2
        Me.gbLoadedTest.BoxColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.gbLoadedTest.Controls.Add(Me.tbTags)
        Me.gbLoadedTest.Controls.Add(Me.lblTags)
        Me.gbLoadedTest.Controls.Add(Me.lblQuestionList)
        Me.gbLoadedTest.Controls.Add(Me.lblTestName)
        Me.gbLoadedTest.Controls.Add(Me.txtDescription)
        Me.gbLoadedTest.Controls.Add(Me.lblVersionsData)
        Me.gbLoadedTest.Controls.Add(Me.lblQuestionsData)
        Me.gbLoadedTest.Controls.Add(Me.lblVersions)
        Me.gbLoadedTest.Controls.Add(Me.lblQuestions)
        Me.gbLoadedTest.Controls.Add(Me.lblDescription)
        Me.gbLoadedTest.CornerRadius = 12
        Me.gbLoadedTest.DrawGradientBox = False
        Me.gbLoadedTest.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbLoadedTest.GradientColor1 = System.Drawing.Color.Empty
        Me.gbLoadedTest.GradientColor2 = System.Drawing.Color.Empty
        Me.gbLoadedTest.Location = New System.Drawing.Point(14, 14)
        Me.gbLoadedTest.Name = "gbLoadedTest"
        Me.gbLoadedTest.Size = New System.Drawing.Size(343, 302)
        Me.gbLoadedTest.TabIndex = 26
        Me.gbLoadedTest.TabStop = False
        Me.gbLoadedTest.TextBackColor = System.Drawing.Color.White
        Me.gbLoadedTest.TitleInBorder = False
        '
        'tbTags
        '
        Me.tbTags.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTags.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tbTags.Location = New System.Drawing.Point(117, 200)
        Me.tbTags.Multiline = True
        Me.tbTags.Name = "tbTags"
        Me.tbTags.ReadOnly = True
        Me.tbTags.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbTags.Size = New System.Drawing.Size(194, 70)
        Me.tbTags.TabIndex = 45
        Me.tbTags.Visible = False
        '
        'lblTags
        '
        Me.lblTags.AutoSize = True
        Me.lblTags.BackColor = System.Drawing.Color.Transparent
        Me.lblTags.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTags.ForeColor = System.Drawing.Color.Black
        Me.lblTags.Location = New System.Drawing.Point(66, 202)
        Me.lblTags.Name = "lblTags"
        Me.lblTags.Size = New System.Drawing.Size(41, 16)
        Me.lblTags.TabIndex = 44
        Me.lblTags.Text = "Tags:"
        Me.lblTags.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTags.Visible = False
        '
        'lblQuestionList
        '
        Me.lblQuestionList.BackColor = System.Drawing.Color.Transparent
        Me.lblQuestionList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuestionList.ForeColor = System.Drawing.Color.Black
        Me.lblQuestionList.Location = New System.Drawing.Point(-11, 13)
        Me.lblQuestionList.Name = "lblQuestionList"
        Me.lblQuestionList.Size = New System.Drawing.Size(117, 20)
        Me.lblQuestionList.TabIndex = 43
        Me.lblQuestionList.Text = "Question List:"
        Me.lblQuestionList.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTestName
        '
        Me.lblTestName.AutoEllipsis = True
        Me.lblTestName.BackColor = System.Drawing.Color.Transparent
        Me.lblTestName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblTestName.ForeColor = System.Drawing.Color.Black
        Me.lblTestName.Location = New System.Drawing.Point(116, 14)
        Me.lblTestName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lblTestName.Name = "lblTestName"
        Me.lblTestName.Size = New System.Drawing.Size(219, 18)
        Me.lblTestName.TabIndex = 42
        Me.lblTestName.Text = "Test Name Goes Here"
        Me.lblTestName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDescription.Location = New System.Drawing.Point(117, 130)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(194, 56)
        Me.txtDescription.TabIndex = 41
        '
        'lblVersionsData
        '
        Me.lblVersionsData.BackColor = System.Drawing.Color.Transparent
        Me.lblVersionsData.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersionsData.ForeColor = System.Drawing.Color.Black
        Me.lblVersionsData.Location = New System.Drawing.Point(117, 72)
        Me.lblVersionsData.Name = "lblVersionsData"
        Me.lblVersionsData.Size = New System.Drawing.Size(234, 41)
        Me.lblVersionsData.TabIndex = 40
        Me.lblVersionsData.Text = "0"
        '
        'lblQuestionsData
        '
        Me.lblQuestionsData.BackColor = System.Drawing.Color.Transparent
        Me.lblQuestionsData.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuestionsData.ForeColor = System.Drawing.Color.Black
        Me.lblQuestionsData.Location = New System.Drawing.Point(117, 44)
        Me.lblQuestionsData.Name = "lblQuestionsData"
        Me.lblQuestionsData.Size = New System.Drawing.Size(90, 19)
        Me.lblQuestionsData.TabIndex = 39
        Me.lblQuestionsData.Text = "0"
        Me.lblQuestionsData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersions
        '
        Me.lblVersions.BackColor = System.Drawing.Color.Transparent
        Me.lblVersions.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersions.ForeColor = System.Drawing.Color.Black
        Me.lblVersions.Location = New System.Drawing.Point(16, 70)
        Me.lblVersions.Name = "lblVersions"
        Me.lblVersions.Size = New System.Drawing.Size(90, 19)
        Me.lblVersions.TabIndex = 37
        Me.lblVersions.Text = "Versions:"
        Me.lblVersions.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblQuestions
        '
        Me.lblQuestions.BackColor = System.Drawing.Color.Transparent
        Me.lblQuestions.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuestions.ForeColor = System.Drawing.Color.Black
        Me.lblQuestions.Location = New System.Drawing.Point(-12, 44)
        Me.lblQuestions.Name = "lblQuestions"
        Me.lblQuestions.Size = New System.Drawing.Size(118, 19)
        Me.lblQuestions.TabIndex = 36
        Me.lblQuestions.Text = "Questions:"
        Me.lblQuestions.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.Color.Black
        Me.lblDescription.Location = New System.Drawing.Point(-8, 127)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(114, 25)
        Me.lblDescription.TabIndex = 38
        Me.lblDescription.Text = "Description:"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblConnectionInfo
        '
        Me.lblConnectionInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblConnectionInfo.AutoEllipsis = True
        Me.lblConnectionInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblConnectionInfo.Font = New System.Drawing.Font("Tahoma", 14.7696!)
        Me.lblConnectionInfo.ForeColor = System.Drawing.Color.Black
        Me.lblConnectionInfo.Location = New System.Drawing.Point(377, 18)
        Me.lblConnectionInfo.Margin = New System.Windows.Forms.Padding(6, 5, 6, 5)
        Me.lblConnectionInfo.Name = "lblConnectionInfo"
        Me.lblConnectionInfo.Size = New System.Drawing.Size(414, 28)
        Me.lblConnectionInfo.TabIndex = 1
        Me.lblConnectionInfo.Text = "Channel(s): N/A"
        Me.lblConnectionInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'sepConnectionInfo
        '
        Me.sepConnectionInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sepConnectionInfo.BackColor = System.Drawing.Color.Transparent
        Me.sepConnectionInfo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sepConnectionInfo.ForeColor = System.Drawing.Color.Black
        Me.sepConnectionInfo.LineThickness = 1.0R
        Me.sepConnectionInfo.Location = New System.Drawing.Point(374, 42)
        Me.sepConnectionInfo.Name = "sepConnectionInfo"
        Me.sepConnectionInfo.Size = New System.Drawing.Size(420, 14)
        Me.sepConnectionInfo.TabIndex = 2
        Me.sepConnectionInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlToolbarLeft
        '
        Me.pnlToolbarLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.pnlToolbarLeft.Controls.Add(Me.btnLiveResults)
        Me.pnlToolbarLeft.Controls.Add(Me.btnPoll)
        Me.pnlToolbarLeft.Controls.Add(Me.btnSetTimer)
        Me.pnlToolbarLeft.DarkGradientColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.pnlToolbarLeft.DrawGlossGradient = False
        Me.pnlToolbarLeft.DrawPill = False
        Me.pnlToolbarLeft.FillArea = False
        Me.pnlToolbarLeft.LightGradientColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlToolbarLeft.Location = New System.Drawing.Point(0, 23)
        Me.pnlToolbarLeft.Name = "pnlToolbarLeft"
        Me.pnlToolbarLeft.PillFillColor = System.Drawing.Color.White
        Me.pnlToolbarLeft.PillHeight = 8
        Me.pnlToolbarLeft.PillInset_Top = 0
        Me.pnlToolbarLeft.PillText = Nothing
        Me.pnlToolbarLeft.Size = New System.Drawing.Size(218, 69)
        Me.pnlToolbarLeft.TabIndex = 5
        Me.pnlToolbarLeft.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlToolbarLeft.UseManualColorBounds = True
        '
        'btnLiveResults
        '
        Me.btnLiveResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLiveResults.BackColor = System.Drawing.Color.Transparent
        Me.btnLiveResults.ButtonImage = My.Resources.Resources.sessions_321
        Me.btnLiveResults.ButtonText = "Live Results"
        Me.btnLiveResults.DisplayArrow = False
        Me.btnLiveResults.DynamicallyResize = False
        Me.btnLiveResults.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLiveResults.Location = New System.Drawing.Point(118, 5)
        Me.btnLiveResults.Name = "btnLiveResults"
        Me.btnLiveResults.ShowBorder = False
        Me.btnLiveResults.Size = New System.Drawing.Size(89, 58)
        Me.btnLiveResults.TabIndex = 10
        Me.btnLiveResults.TextColor = System.Drawing.Color.Black
        Me.btnLiveResults.Toggled = False
        '
        'btnPoll
        '
        Me.btnPoll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPoll.BackColor = System.Drawing.Color.Transparent
        Me.btnPoll.ButtonImage = My.Resources.Resources.acceptLogins_32
        Me.btnPoll.ButtonText = "Accept Logins"
        Me.btnPoll.DisplayArrow = False
        Me.btnPoll.DynamicallyResize = False
        Me.btnPoll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPoll.Location = New System.Drawing.Point(23, 5)
        Me.btnPoll.Name = "btnPoll"
        Me.btnPoll.ShowBorder = False
        Me.btnPoll.Size = New System.Drawing.Size(83, 58)
        Me.btnPoll.TabIndex = 7
        Me.btnPoll.TextColor = System.Drawing.Color.Black
        Me.btnPoll.Toggled = False
        '
        'btnSetTimer
        '
        Me.btnSetTimer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetTimer.BackColor = System.Drawing.Color.Transparent
        Me.btnSetTimer.ButtonImage = My.Resources.Resources.timer_32
        Me.btnSetTimer.ButtonText = "Timer"
        Me.btnSetTimer.DisplayArrow = False
        Me.btnSetTimer.DynamicallyResize = False
        Me.btnSetTimer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetTimer.Location = New System.Drawing.Point(136, 5)
        Me.btnSetTimer.Name = "btnSetTimer"
        Me.btnSetTimer.ShowBorder = False
        Me.btnSetTimer.Size = New System.Drawing.Size(65, 58)
        Me.btnSetTimer.TabIndex = 8
        Me.btnSetTimer.TextColor = System.Drawing.Color.Black
        Me.btnSetTimer.Toggled = False
        Me.btnSetTimer.Visible = False
        '
        'pnlToolbarRight
        '
        Me.pnlToolbarRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlToolbarRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.pnlToolbarRight.Controls.Add(Me.btnMessages)
        Me.pnlToolbarRight.Controls.Add(Me.btnHelp)
        Me.pnlToolbarRight.DarkGradientColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.pnlToolbarRight.DrawGlossGradient = False
        Me.pnlToolbarRight.DrawPill = False
        Me.pnlToolbarRight.FillArea = False
        Me.pnlToolbarRight.LightGradientColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlToolbarRight.Location = New System.Drawing.Point(570, 23)
        Me.pnlToolbarRight.Name = "pnlToolbarRight"
        Me.pnlToolbarRight.PillFillColor = System.Drawing.Color.White
        Me.pnlToolbarRight.PillHeight = 8
        Me.pnlToolbarRight.PillInset_Top = 0
        Me.pnlToolbarRight.PillText = Nothing
        Me.pnlToolbarRight.Size = New System.Drawing.Size(236, 69)
        Me.pnlToolbarRight.TabIndex = 6
        Me.pnlToolbarRight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlToolbarRight.UseManualColorBounds = True
        '
        'btnMessages
        '
        Me.btnMessages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMessages.BackColor = System.Drawing.Color.Transparent
        Me.btnMessages.ButtonImage = My.Resources.Resources.noAvailableMessages_32
        Me.btnMessages.ButtonText = "Messaging"
        Me.btnMessages.DisplayArrow = False
        Me.btnMessages.DynamicallyResize = False
        Me.btnMessages.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMessages.Location = New System.Drawing.Point(22, 5)
        Me.btnMessages.Name = "btnMessages"
        Me.btnMessages.ShowBorder = False
        Me.btnMessages.Size = New System.Drawing.Size(79, 58)
        Me.btnMessages.TabIndex = 11
        Me.btnMessages.TextColor = System.Drawing.Color.Black
        Me.btnMessages.Toggled = False
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.BackColor = System.Drawing.Color.Transparent
        Me.btnHelp.ButtonImage = My.Resources.Resources.helpButton_32
        Me.btnHelp.ButtonText = "Help"
        Me.btnHelp.DisplayArrow = False
        Me.btnHelp.DynamicallyResize = False
        Me.btnHelp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(118, 5)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.ShowBorder = False
        Me.btnHelp.Size = New System.Drawing.Size(69, 58)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.TextColor = System.Drawing.Color.Black
        Me.btnHelp.Toggled = False
        '
        'pnlTime
        '
        Me.pnlTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.pnlTime.Controls.Add(Me.TtGroupBox3)
        Me.pnlTime.DarkGradientColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.pnlTime.DrawGlossGradient = False
        Me.pnlTime.DrawPill = False
        Me.pnlTime.FillArea = False
        Me.pnlTime.LightGradientColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlTime.Location = New System.Drawing.Point(217, 23)
        Me.pnlTime.Name = "pnlTime"
        Me.pnlTime.PillFillColor = System.Drawing.Color.White
        Me.pnlTime.PillHeight = 59
        Me.pnlTime.PillInset = 5
        Me.pnlTime.PillInset_Top = 0
        Me.pnlTime.PillText = Nothing
        Me.pnlTime.Size = New System.Drawing.Size(354, 69)
        Me.pnlTime.TabIndex = 6
        Me.pnlTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlTime.UseManualColorBounds = True
        '
        'TtGroupBox3
        '
        Me.TtGroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TtGroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.TtGroupBox3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TtGroupBox3.BorderThickness = 2
        Me.TtGroupBox3.BoxColor = System.Drawing.Color.Transparent
        Me.TtGroupBox3.Controls.Add(Me.btnRemoveTime)
        Me.TtGroupBox3.Controls.Add(Me.btnAddTime)
        Me.TtGroupBox3.Controls.Add(Me.lblTime)
        Me.TtGroupBox3.CornerRadius = 12
        Me.TtGroupBox3.DrawGradientBox = True
        Me.TtGroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TtGroupBox3.GradientColor1 = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TtGroupBox3.GradientColor2 = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.TtGroupBox3.Location = New System.Drawing.Point(10, 11)
        Me.TtGroupBox3.Name = "TtGroupBox3"
        Me.TtGroupBox3.Size = New System.Drawing.Size(333, 44)
        Me.TtGroupBox3.TabIndex = 29
        Me.TtGroupBox3.TabStop = False
        Me.TtGroupBox3.TextBackColor = System.Drawing.Color.White
        Me.TtGroupBox3.TitleInBorder = False
        '
        'btnRemoveTime
        '
        Me.btnRemoveTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveTime.AsHyperlink = False
        Me.btnRemoveTime.AutoAdjustImageColor = True
        Me.btnRemoveTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRemoveTime.ButtonText = Nothing
        Me.btnRemoveTime.DefaultImageColor = DefaultImageColor.Black
        Me.btnRemoveTime.DisplayMenuArrow = MenuArrow.None
        Me.btnRemoveTime.DropDownContextMenuStrip = Nothing
        Me.btnRemoveTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveTime.Image = My.Resources.Resources.RemoveTime
        Me.btnRemoveTime.Location = New System.Drawing.Point(309, 23)
        Me.btnRemoveTime.Name = "btnRemoveTime"
        Me.btnRemoveTime.Selected = False
        Me.btnRemoveTime.ShowFocus = True
        Me.btnRemoveTime.Size = New System.Drawing.Size(19, 17)
        Me.btnRemoveTime.TabIndex = 31
        Me.btnRemoveTime.Toggleable = False
        Me.btnRemoveTime.UseTPStyle = True
        '
        'btnAddTime
        '
        Me.btnAddTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddTime.AsHyperlink = False
        Me.btnAddTime.AutoAdjustImageColor = True
        Me.btnAddTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAddTime.ButtonText = Nothing
        Me.btnAddTime.DefaultImageColor = DefaultImageColor.Black
        Me.btnAddTime.DisplayMenuArrow = MenuArrow.None
        Me.btnAddTime.DropDownContextMenuStrip = Nothing
        Me.btnAddTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTime.Image = My.Resources.Resources.AddTime
        Me.btnAddTime.Location = New System.Drawing.Point(309, 5)
        Me.btnAddTime.Name = "btnAddTime"
        Me.btnAddTime.Selected = False
        Me.btnAddTime.ShowFocus = True
        Me.btnAddTime.Size = New System.Drawing.Size(19, 17)
        Me.btnAddTime.TabIndex = 30
        Me.btnAddTime.Toggleable = False
        Me.btnAddTime.UseTPStyle = True
        '
        'lblTime
        '
        Me.lblTime.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTime.Font = New System.Drawing.Font("Tahoma", 28.0!)
        Me.lblTime.ForeColor = System.Drawing.Color.Black
        Me.lblTime.Location = New System.Drawing.Point(6, 0)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(321, 40)
        Me.lblTime.TabIndex = 32
        Me.lblTime.Text = "--:--:--"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlInfo
        '
        Me.pnlInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.pnlInfo.Controls.Add(Me.gbCompactTime)
        Me.pnlInfo.CornerRadius = 12
        Me.pnlInfo.DarkGradientColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.pnlInfo.DrawGlossGradient = False
        Me.pnlInfo.DrawPill = False
        Me.pnlInfo.FillArea = False
        Me.pnlInfo.LightGradientColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.PillFillColor = System.Drawing.Color.White
        Me.pnlInfo.PillHeight = 78
        Me.pnlInfo.PillInset_Top = 0
        Me.pnlInfo.PillText = Nothing
        Me.pnlInfo.Size = New System.Drawing.Size(333, 79)
        Me.pnlInfo.TabIndex = 7
        Me.pnlInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlInfo.UseManualColorBounds = True
        '
        'gbCompactTime
        '
        Me.gbCompactTime.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbCompactTime.BackColor = System.Drawing.Color.Transparent
        Me.gbCompactTime.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbCompactTime.BorderThickness = 2
        Me.gbCompactTime.BoxColor = System.Drawing.Color.Transparent
        Me.gbCompactTime.Controls.Add(Me.btnRemoveTimeCompact)
        Me.gbCompactTime.Controls.Add(Me.btnAddTimeCompact)
        Me.gbCompactTime.Controls.Add(Me.lblCompactTime)
        Me.gbCompactTime.CornerRadius = 12
        Me.gbCompactTime.DrawGradientBox = True
        Me.gbCompactTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbCompactTime.GradientColor1 = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.gbCompactTime.GradientColor2 = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.gbCompactTime.Location = New System.Drawing.Point(10, 11)
        Me.gbCompactTime.Name = "gbCompactTime"
        Me.gbCompactTime.Size = New System.Drawing.Size(312, 59)
        Me.gbCompactTime.TabIndex = 32
        Me.gbCompactTime.TabStop = False
        Me.gbCompactTime.TextBackColor = System.Drawing.Color.White
        Me.gbCompactTime.TitleInBorder = False
        '
        'btnRemoveTimeCompact
        '
        Me.btnRemoveTimeCompact.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveTimeCompact.AsHyperlink = False
        Me.btnRemoveTimeCompact.AutoAdjustImageColor = True
        Me.btnRemoveTimeCompact.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRemoveTimeCompact.ButtonText = Nothing
        Me.btnRemoveTimeCompact.DefaultImageColor = DefaultImageColor.Black
        Me.btnRemoveTimeCompact.DisplayMenuArrow = MenuArrow.None
        Me.btnRemoveTimeCompact.DropDownContextMenuStrip = Nothing
        Me.btnRemoveTimeCompact.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveTimeCompact.Image = My.Resources.Resources.RemoveTime
        Me.btnRemoveTimeCompact.Location = New System.Drawing.Point(287, 32)
        Me.btnRemoveTimeCompact.Name = "btnRemoveTimeCompact"
        Me.btnRemoveTimeCompact.Selected = False
        Me.btnRemoveTimeCompact.ShowFocus = True
        Me.btnRemoveTimeCompact.Size = New System.Drawing.Size(19, 17)
        Me.btnRemoveTimeCompact.TabIndex = 34
        Me.btnRemoveTimeCompact.Toggleable = False
        Me.btnRemoveTimeCompact.UseTPStyle = True
        '
        'btnAddTimeCompact
        '
        Me.btnAddTimeCompact.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddTimeCompact.AsHyperlink = False
        Me.btnAddTimeCompact.AutoAdjustImageColor = True
        Me.btnAddTimeCompact.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAddTimeCompact.ButtonText = Nothing
        Me.btnAddTimeCompact.DefaultImageColor = DefaultImageColor.Black
        Me.btnAddTimeCompact.DisplayMenuArrow = MenuArrow.None
        Me.btnAddTimeCompact.DropDownContextMenuStrip = Nothing
        Me.btnAddTimeCompact.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeCompact.Image = My.Resources.Resources.AddTime
        Me.btnAddTimeCompact.Location = New System.Drawing.Point(287, 5)
        Me.btnAddTimeCompact.Name = "btnAddTimeCompact"
        Me.btnAddTimeCompact.Selected = False
        Me.btnAddTimeCompact.ShowFocus = True
        Me.btnAddTimeCompact.Size = New System.Drawing.Size(19, 17)
        Me.btnAddTimeCompact.TabIndex = 33
        Me.btnAddTimeCompact.Toggleable = False
        Me.btnAddTimeCompact.UseTPStyle = True
        '
        'lblCompactTime
        '
        Me.lblCompactTime.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCompactTime.Font = New System.Drawing.Font("Tahoma", 28.0!)
        Me.lblCompactTime.ForeColor = System.Drawing.Color.Black
        Me.lblCompactTime.Location = New System.Drawing.Point(6, 3)
        Me.lblCompactTime.Name = "lblCompactTime"
        Me.lblCompactTime.Size = New System.Drawing.Size(300, 50)
        Me.lblCompactTime.TabIndex = 35
        Me.lblCompactTime.Text = "--:--:--"
        Me.lblCompactTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPolling
        '
        Me.pnlPolling.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.pnlPolling.Controls.Add(Me.picPoll)
        Me.pnlPolling.CornerRadius = 100
        Me.pnlPolling.DarkGradientColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.pnlPolling.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPolling.DrawGlossGradient = False
        Me.pnlPolling.DrawPill = False
        Me.pnlPolling.FillArea = False
        Me.pnlPolling.LightGradientColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlPolling.Location = New System.Drawing.Point(0, 0)
        Me.pnlPolling.Name = "pnlPolling"
        Me.pnlPolling.PillFillColor = System.Drawing.Color.White
        Me.pnlPolling.PillHeight = 70
        Me.pnlPolling.PillInset_Top = 0
        Me.pnlPolling.PillText = Nothing
        Me.pnlPolling.Size = New System.Drawing.Size(100, 79)
        Me.pnlPolling.TabIndex = 8
        Me.pnlPolling.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlPolling.UseManualColorBounds = True
        '
        'picPoll
        '
        Me.picPoll.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.picPoll.BackColor = System.Drawing.Color.Transparent
        Me.picPoll.ButtonImage = My.Resources.Resources.acceptLogins_32
        Me.picPoll.ButtonText = "Accept Logins"
        Me.picPoll.DisplayArrow = False
        Me.picPoll.DynamicallyResize = False
        Me.picPoll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPoll.Location = New System.Drawing.Point(10, 11)
        Me.picPoll.Name = "picPoll"
        Me.picPoll.ShowBorder = False
        Me.picPoll.Size = New System.Drawing.Size(86, 60)
        Me.picPoll.TabIndex = 8
        Me.picPoll.TextColor = System.Drawing.Color.Black
        Me.picPoll.Toggled = False
        '
        'pnlTimer
        '
        Me.pnlTimer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTimer.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlTimer.Controls.Add(Me.pnlInfo)
        Me.pnlTimer.Controls.Add(Me.picTimer)
        Me.pnlTimer.CornerRadius = 100
        Me.pnlTimer.DarkGradientColor = System.Drawing.Color.White
        Me.pnlTimer.DrawDarkGradient = True
        Me.pnlTimer.DrawGlossGradient = False
        Me.pnlTimer.DrawPill = False
        Me.pnlTimer.FillArea = False
        Me.pnlTimer.InvertDrawGradientFill = True
        Me.pnlTimer.LightGradientColor = System.Drawing.Color.White
        Me.pnlTimer.Location = New System.Drawing.Point(100, 0)
        Me.pnlTimer.Name = "pnlTimer"
        Me.pnlTimer.PillFillColor = System.Drawing.Color.White
        Me.pnlTimer.PillHeight = 70
        Me.pnlTimer.PillInset_Top = 0
        Me.pnlTimer.PillText = Nothing
        Me.pnlTimer.Size = New System.Drawing.Size(333, 79)
        Me.pnlTimer.TabIndex = 9
        Me.pnlTimer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'picTimer
        '
        Me.picTimer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTimer.BackColor = System.Drawing.Color.Transparent
        Me.picTimer.Image = My.Resources.Resources.timer_64
        Me.picTimer.Location = New System.Drawing.Point(27, 22)
        Me.picTimer.Name = "picTimer"
        Me.picTimer.Size = New System.Drawing.Size(280, 10)
        Me.picTimer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picTimer.TabIndex = 2
        Me.picTimer.TabStop = False
        Me.picTimer.Visible = False
        '
        'pnlCompact
        '
        Me.pnlCompact.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.pnlCompact.Controls.Add(Me.pnlPolling)
        Me.pnlCompact.Controls.Add(Me.pnlTimer)
        Me.pnlCompact.DarkGradientColor = System.Drawing.Color.White
        Me.pnlCompact.DrawPill = False
        Me.pnlCompact.FillArea = False
        Me.pnlCompact.LightGradientColor = System.Drawing.Color.White
        Me.pnlCompact.Location = New System.Drawing.Point(207, 80)
        Me.pnlCompact.Name = "pnlCompact"
        Me.pnlCompact.PillFillColor = System.Drawing.Color.White
        Me.pnlCompact.PillHeight = 8
        Me.pnlCompact.PillInset_Top = 0
        Me.pnlCompact.PillText = Nothing
        Me.pnlCompact.Size = New System.Drawing.Size(432, 79)
        Me.pnlCompact.TabIndex = 24
        Me.pnlCompact.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(806, 426)
        Me.Controls.Add(Me.pnlCompact)
        Me.Controls.Add(Me.pnlToolbarLeft)
        Me.Controls.Add(Me.pnlTime)
        Me.Controls.Add(Me.pnlToolbarRight)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.mnuMain)
        Me.DrawGlossGradient = False
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.InvertDrawGradientFill = True
        Me.MainMenuStrip = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(814, 453)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ""
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.gbPartList.ResumeLayout(False)
        CType(Me.dgvParticipants, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLoadedTest.ResumeLayout(False)
        Me.gbLoadedTest.PerformLayout()
        Me.pnlToolbarLeft.ResumeLayout(False)
        Me.pnlToolbarRight.ResumeLayout(False)
        Me.pnlTime.ResumeLayout(False)
        Me.TtGroupBox3.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.gbCompactTime.ResumeLayout(False)
        Me.pnlPolling.ResumeLayout(False)
        Me.pnlTimer.ResumeLayout(False)
        CType(Me.picTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCompact.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
