Partial Class frmResults
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResults))
        Me.cmsRightClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SetAsCorrectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsToggle = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PercentageNoDecimalPlacesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PercentageOneDecimalPlaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PercentageTwoDecimalPlacesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AbsoluteCountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblEssayQuestion = New System.Windows.Forms.Label
        Me.pnlFIBNumericTable = New System.Windows.Forms.TableLayoutPanel
        Me.pnlLeaderBoard = New System.Windows.Forms.TableLayoutPanel
        Me.cmsChangeDisplay = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNone = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTeamLeaderboard = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPartLeaderBoard = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFastestResponders = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlFIBNumericMain = New System.Windows.Forms.Panel
        Me.btnFIBNumericDisplay = New CYVIRO.TTButton
        Me.pnlFIBNumericChart = New CYVIRO.TTDoubleBufferedPanel
        Me.pnlFIBNumericData = New System.Windows.Forms.TableLayoutPanel
        Me.cmsDemographics = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNone_Demographics = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlDemographics = New System.Windows.Forms.Panel
        Me.btnNextDemographic = New CYVIRO.TTButton
        Me.btnPreviousDemographic = New CYVIRO.TTButton
        Me.pnlDemographicsChart = New CYVIRO.TTDoubleBufferedPanel
        Me.lblDemographicName = New System.Windows.Forms.Label
        Me.pnlChart = New CYVIRO.TTDoubleBufferedPanel
        Me.pnlMenu = New CYVIRO.TTPanel
        Me.btnToggleMenu = New CYVIRO.TTButton
        Me.pnlMenuContent = New CYVIRO.TTPanel
        Me.btnDemographic = New CYVIRO.TTButton
        Me.btnChangeDisplay = New CYVIRO.TTButton
        Me.lblComparative = New CYVIRO.TTLabel
        Me.btnEditMode = New CYVIRO.TTButton
        Me.cboLink = New System.Windows.Forms.ComboBox
        Me.btnToggle = New CYVIRO.TTButton
        Me.lblChartToggle = New CYVIRO.TTLabel
        Me.cmsRightClick.SuspendLayout()
        Me.cmsToggle.SuspendLayout()
        Me.cmsChangeDisplay.SuspendLayout()
        Me.pnlFIBNumericMain.SuspendLayout()
        Me.cmsDemographics.SuspendLayout()
        Me.pnlDemographics.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.pnlMenuContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsRightClick
        '
        Me.cmsRightClick.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetAsCorrectToolStripMenuItem})
        Me.cmsRightClick.Name = "cmsRightClick"
        Me.cmsRightClick.Size = New System.Drawing.Size(166, 26)
        '
        'SetAsCorrectToolStripMenuItem
        '
        Me.SetAsCorrectToolStripMenuItem.Name = "SetAsCorrectToolStripMenuItem"
        Me.SetAsCorrectToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.SetAsCorrectToolStripMenuItem.Text = "Set as Correct"
        '
        'cmsToggle
        '
        Me.cmsToggle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsToggle.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PercentageNoDecimalPlacesToolStripMenuItem, Me.PercentageOneDecimalPlaceToolStripMenuItem, Me.PercentageTwoDecimalPlacesToolStripMenuItem, Me.AbsoluteCountToolStripMenuItem})
        Me.cmsToggle.Name = "cmsToggle"
        Me.cmsToggle.Size = New System.Drawing.Size(310, 92)
        '
        'PercentageNoDecimalPlacesToolStripMenuItem
        '
        Me.PercentageNoDecimalPlacesToolStripMenuItem.Name = "PercentageNoDecimalPlacesToolStripMenuItem"
        Me.PercentageNoDecimalPlacesToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.PercentageNoDecimalPlacesToolStripMenuItem.Text = "0%    (Percentage: No Decimal Places)"
        '
        'PercentageOneDecimalPlaceToolStripMenuItem
        '
        Me.PercentageOneDecimalPlaceToolStripMenuItem.Name = "PercentageOneDecimalPlaceToolStripMenuItem"
        Me.PercentageOneDecimalPlaceToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.PercentageOneDecimalPlaceToolStripMenuItem.Text = "0.0%  (Percentage: One Decimal Place)"
        '
        'PercentageTwoDecimalPlacesToolStripMenuItem
        '
        Me.PercentageTwoDecimalPlacesToolStripMenuItem.Name = "PercentageTwoDecimalPlacesToolStripMenuItem"
        Me.PercentageTwoDecimalPlacesToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.PercentageTwoDecimalPlacesToolStripMenuItem.Text = "0.00% (Percentage: Two Decimal Places)"
        '
        'AbsoluteCountToolStripMenuItem
        '
        Me.AbsoluteCountToolStripMenuItem.Name = "AbsoluteCountToolStripMenuItem"
        Me.AbsoluteCountToolStripMenuItem.Size = New System.Drawing.Size(309, 22)
        Me.AbsoluteCountToolStripMenuItem.Text = "0     (Response Count)"
        '
        'lblEssayQuestion
        '
        Me.lblEssayQuestion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEssayQuestion.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEssayQuestion.Location = New System.Drawing.Point(0, 0)
        Me.lblEssayQuestion.Name = "lblEssayQuestion"
        Me.lblEssayQuestion.Size = New System.Drawing.Size(784, 474)
        Me.lblEssayQuestion.TabIndex = 5
        Me.lblEssayQuestion.Text = "No results to display"
        Me.lblEssayQuestion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblEssayQuestion.Visible = False
        '
        'pnlFIBNumericTable
        '
        Me.pnlFIBNumericTable.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFIBNumericTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlFIBNumericTable.BackColor = System.Drawing.Color.Gray
        Me.pnlFIBNumericTable.ColumnCount = 2
        Me.pnlFIBNumericTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 69.38776!))
        Me.pnlFIBNumericTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.61225!))
        Me.pnlFIBNumericTable.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.pnlFIBNumericTable.Location = New System.Drawing.Point(60, 36)
        Me.pnlFIBNumericTable.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlFIBNumericTable.Name = "pnlFIBNumericTable"
        Me.pnlFIBNumericTable.RowCount = 6
        Me.pnlFIBNumericTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.pnlFIBNumericTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.pnlFIBNumericTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.pnlFIBNumericTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.pnlFIBNumericTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.pnlFIBNumericTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.pnlFIBNumericTable.Size = New System.Drawing.Size(664, 296)
        Me.pnlFIBNumericTable.TabIndex = 6
        Me.pnlFIBNumericTable.Visible = False
        '
        'pnlLeaderBoard
        '
        Me.pnlLeaderBoard.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlLeaderBoard.BackColor = System.Drawing.Color.Gray
        Me.pnlLeaderBoard.ColumnCount = 6
        Me.pnlLeaderBoard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.pnlLeaderBoard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.5!))
        Me.pnlLeaderBoard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 0.5!))
        Me.pnlLeaderBoard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 0.5!))
        Me.pnlLeaderBoard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.pnlLeaderBoard.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.5!))
        Me.pnlLeaderBoard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLeaderBoard.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.pnlLeaderBoard.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeaderBoard.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLeaderBoard.Name = "pnlLeaderBoard"
        Me.pnlLeaderBoard.RowCount = 10
        Me.pnlLeaderBoard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.pnlLeaderBoard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.pnlLeaderBoard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.pnlLeaderBoard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.pnlLeaderBoard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.pnlLeaderBoard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.pnlLeaderBoard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.pnlLeaderBoard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.07173!))
        Me.pnlLeaderBoard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.75949!))
        Me.pnlLeaderBoard.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.pnlLeaderBoard.Size = New System.Drawing.Size(784, 474)
        Me.pnlLeaderBoard.TabIndex = 8
        Me.pnlLeaderBoard.Visible = False
        '
        'cmsChangeDisplay
        '
        Me.cmsChangeDisplay.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsChangeDisplay.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNone, Me.mnuTeamLeaderboard, Me.mnuPartLeaderBoard, Me.mnuFastestResponders})
        Me.cmsChangeDisplay.Name = "cmsChangeDisplay"
        Me.cmsChangeDisplay.Size = New System.Drawing.Size(215, 92)
        '
        'mnuNone
        '
        Me.mnuNone.Name = "mnuNone"
        Me.mnuNone.Size = New System.Drawing.Size(214, 22)
        Me.mnuNone.Text = "[None]"
        '
        'mnuTeamLeaderboard
        '
        Me.mnuTeamLeaderboard.Name = "mnuTeamLeaderboard"
        Me.mnuTeamLeaderboard.Size = New System.Drawing.Size(214, 22)
        Me.mnuTeamLeaderboard.Text = "Team Leaderboard"
        '
        'mnuPartLeaderBoard
        '
        Me.mnuPartLeaderBoard.Name = "mnuPartLeaderBoard"
        Me.mnuPartLeaderBoard.Size = New System.Drawing.Size(214, 22)
        Me.mnuPartLeaderBoard.Text = "Participant Leaderboard"
        '
        'mnuFastestResponders
        '
        Me.mnuFastestResponders.Name = "mnuFastestResponders"
        Me.mnuFastestResponders.Size = New System.Drawing.Size(214, 22)
        Me.mnuFastestResponders.Text = "Fastest Responder"
        '
        'pnlFIBNumericMain
        '
        Me.pnlFIBNumericMain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlFIBNumericMain.Controls.Add(Me.btnFIBNumericDisplay)
        Me.pnlFIBNumericMain.Controls.Add(Me.pnlFIBNumericChart)
        Me.pnlFIBNumericMain.Controls.Add(Me.pnlFIBNumericData)
        Me.pnlFIBNumericMain.Controls.Add(Me.pnlFIBNumericTable)
        Me.pnlFIBNumericMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFIBNumericMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlFIBNumericMain.Name = "pnlFIBNumericMain"
        Me.pnlFIBNumericMain.Size = New System.Drawing.Size(784, 474)
        Me.pnlFIBNumericMain.TabIndex = 0
        '
        'btnFIBNumericDisplay
        '
        Me.btnFIBNumericDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFIBNumericDisplay.AsHyperlink = False
        Me.btnFIBNumericDisplay.AutoAdjustImageColor = True
        Me.btnFIBNumericDisplay.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnFIBNumericDisplay.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnFIBNumericDisplay.ButtonAlpha = 255
        Me.btnFIBNumericDisplay.ButtonText = Nothing
        Me.btnFIBNumericDisplay.CornerRadius = 7
        Me.btnFIBNumericDisplay.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Gray
        Me.btnFIBNumericDisplay.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnFIBNumericDisplay.DrawBGColor = False
        Me.btnFIBNumericDisplay.DropDownContextMenuStrip = Nothing
        Me.btnFIBNumericDisplay.Highlight = True
        Me.btnFIBNumericDisplay.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnFIBNumericDisplay.Image = My.Resources.Resources.ToggleChart
        Me.btnFIBNumericDisplay.Location = New System.Drawing.Point(18, 349)
        Me.btnFIBNumericDisplay.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnFIBNumericDisplay.Name = "btnFIBNumericDisplay"
        Me.btnFIBNumericDisplay.Selected = False
        Me.btnFIBNumericDisplay.ShowFocus = True
        Me.btnFIBNumericDisplay.Size = New System.Drawing.Size(36, 36)
        Me.btnFIBNumericDisplay.TabIndex = 9
        Me.btnFIBNumericDisplay.Toggleable = False
        Me.btnFIBNumericDisplay.UseDarkStyle = False
        Me.btnFIBNumericDisplay.UseTPStyle = True
        '
        'pnlFIBNumericChart
        '
        Me.pnlFIBNumericChart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFIBNumericChart.Location = New System.Drawing.Point(60, 9)
        Me.pnlFIBNumericChart.Name = "pnlFIBNumericChart"
        Me.pnlFIBNumericChart.Size = New System.Drawing.Size(664, 323)
        Me.pnlFIBNumericChart.TabIndex = 8
        '
        'pnlFIBNumericData
        '
        Me.pnlFIBNumericData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFIBNumericData.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlFIBNumericData.BackColor = System.Drawing.Color.Gray
        Me.pnlFIBNumericData.ColumnCount = 2
        Me.pnlFIBNumericData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.10219!))
        Me.pnlFIBNumericData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.89781!))
        Me.pnlFIBNumericData.Location = New System.Drawing.Point(60, 349)
        Me.pnlFIBNumericData.Name = "pnlFIBNumericData"
        Me.pnlFIBNumericData.RowCount = 2
        Me.pnlFIBNumericData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlFIBNumericData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlFIBNumericData.Size = New System.Drawing.Size(664, 114)
        Me.pnlFIBNumericData.TabIndex = 7
        '
        'cmsDemographics
        '
        Me.cmsDemographics.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsDemographics.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNone_Demographics})
        Me.cmsDemographics.Name = "cmsChangeDisplay"
        Me.cmsDemographics.Size = New System.Drawing.Size(114, 26)
        '
        'mnuNone_Demographics
        '
        Me.mnuNone_Demographics.Checked = True
        Me.mnuNone_Demographics.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuNone_Demographics.Name = "mnuNone_Demographics"
        Me.mnuNone_Demographics.Size = New System.Drawing.Size(113, 22)
        Me.mnuNone_Demographics.Text = "[None]"
        '
        'pnlDemographics
        '
        Me.pnlDemographics.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlDemographics.Controls.Add(Me.btnNextDemographic)
        Me.pnlDemographics.Controls.Add(Me.btnPreviousDemographic)
        Me.pnlDemographics.Controls.Add(Me.pnlDemographicsChart)
        Me.pnlDemographics.Controls.Add(Me.lblDemographicName)
        Me.pnlDemographics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDemographics.Location = New System.Drawing.Point(0, 0)
        Me.pnlDemographics.Name = "pnlDemographics"
        Me.pnlDemographics.Size = New System.Drawing.Size(784, 474)
        Me.pnlDemographics.TabIndex = 10
        '
        'btnNextDemographic
        '
        Me.btnNextDemographic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNextDemographic.AsHyperlink = False
        Me.btnNextDemographic.AutoAdjustImageColor = True
        Me.btnNextDemographic.BackColor = System.Drawing.Color.Transparent
        Me.btnNextDemographic.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNextDemographic.ButtonAlpha = 0
        Me.btnNextDemographic.ButtonText = Nothing
        Me.btnNextDemographic.CornerRadius = 7
        Me.btnNextDemographic.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Gray
        Me.btnNextDemographic.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnNextDemographic.DrawBGColor = False
        Me.btnNextDemographic.DropDownContextMenuStrip = Nothing
        Me.btnNextDemographic.Highlight = True
        Me.btnNextDemographic.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnNextDemographic.Image = My.Resources.Resources.arrowright
        Me.btnNextDemographic.Location = New System.Drawing.Point(730, 9)
        Me.btnNextDemographic.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnNextDemographic.Name = "btnNextDemographic"
        Me.btnNextDemographic.Selected = False
        Me.btnNextDemographic.ShowBorder = False
        Me.btnNextDemographic.ShowFocus = False
        Me.btnNextDemographic.Size = New System.Drawing.Size(44, 44)
        Me.btnNextDemographic.TabIndex = 3
        Me.btnNextDemographic.Toggleable = False
        Me.btnNextDemographic.UseDarkStyle = False
        Me.btnNextDemographic.UseTPStyle = False
        '
        'btnPreviousDemographic
        '
        Me.btnPreviousDemographic.AsHyperlink = False
        Me.btnPreviousDemographic.AutoAdjustImageColor = True
        Me.btnPreviousDemographic.BackColor = System.Drawing.Color.Transparent
        Me.btnPreviousDemographic.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPreviousDemographic.ButtonAlpha = 0
        Me.btnPreviousDemographic.ButtonText = Nothing
        Me.btnPreviousDemographic.CornerRadius = 7
        Me.btnPreviousDemographic.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Gray
        Me.btnPreviousDemographic.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnPreviousDemographic.DrawBGColor = False
        Me.btnPreviousDemographic.DropDownContextMenuStrip = Nothing
        Me.btnPreviousDemographic.Highlight = True
        Me.btnPreviousDemographic.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnPreviousDemographic.Image = My.Resources.Resources.arrowleft
        Me.btnPreviousDemographic.Location = New System.Drawing.Point(11, 9)
        Me.btnPreviousDemographic.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnPreviousDemographic.Name = "btnPreviousDemographic"
        Me.btnPreviousDemographic.Selected = False
        Me.btnPreviousDemographic.ShowBorder = False
        Me.btnPreviousDemographic.ShowFocus = False
        Me.btnPreviousDemographic.Size = New System.Drawing.Size(44, 44)
        Me.btnPreviousDemographic.TabIndex = 2
        Me.btnPreviousDemographic.Toggleable = False
        Me.btnPreviousDemographic.UseDarkStyle = False
        Me.btnPreviousDemographic.UseTPStyle = False
        '
        'pnlDemographicsChart
        '
        Me.pnlDemographicsChart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDemographicsChart.Location = New System.Drawing.Point(12, 49)
        Me.pnlDemographicsChart.Name = "pnlDemographicsChart"
        Me.pnlDemographicsChart.Size = New System.Drawing.Size(760, 418)
        Me.pnlDemographicsChart.TabIndex = 1
        '
        'lblDemographicName
        '
        Me.lblDemographicName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDemographicName.AutoEllipsis = True
        Me.lblDemographicName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDemographicName.Location = New System.Drawing.Point(63, 13)
        Me.lblDemographicName.Name = "lblDemographicName"
        Me.lblDemographicName.Size = New System.Drawing.Size(658, 23)
        Me.lblDemographicName.TabIndex = 0
        Me.lblDemographicName.Text = "Group Name"
        Me.lblDemographicName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlChart
        '
        Me.pnlChart.BackColor = System.Drawing.Color.White
        Me.pnlChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChart.Location = New System.Drawing.Point(0, 0)
        Me.pnlChart.Name = "pnlChart"
        Me.pnlChart.Size = New System.Drawing.Size(784, 474)
        Me.pnlChart.TabIndex = 3
        '
        'pnlMenu
        '
        Me.pnlMenu.BackColor = System.Drawing.Color.Transparent
        Me.pnlMenu.BorderColor = System.Drawing.Color.Gray
        Me.pnlMenu.Controls.Add(Me.btnToggleMenu)
        Me.pnlMenu.Controls.Add(Me.pnlMenuContent)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMenu.DrawCustomBorder = False
        Me.pnlMenu.DrawPill = True
        Me.pnlMenu.FillArea = False
        Me.pnlMenu.Location = New System.Drawing.Point(0, 474)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.PillFillColor = System.Drawing.Color.White
        Me.pnlMenu.PillHeight = 8
        Me.pnlMenu.PillText = Nothing
        Me.pnlMenu.Size = New System.Drawing.Size(784, 88)
        Me.pnlMenu.TabIndex = 10
        Me.pnlMenu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnToggleMenu
        '
        Me.btnToggleMenu.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnToggleMenu.AsHyperlink = False
        Me.btnToggleMenu.AutoAdjustImageColor = True
        Me.btnToggleMenu.BackColor = System.Drawing.Color.White
        Me.btnToggleMenu.BorderColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnToggleMenu.ButtonAlpha = 255
        Me.btnToggleMenu.ButtonText = Nothing
        Me.btnToggleMenu.CornerRadius = 7
        Me.btnToggleMenu.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Gray
        Me.btnToggleMenu.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnToggleMenu.DrawBGColor = False
        Me.btnToggleMenu.DropDownContextMenuStrip = Nothing
        Me.btnToggleMenu.Highlight = True
        Me.btnToggleMenu.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.btnToggleMenu.Image = My.Resources.Resources.windowShadeDown
        Me.btnToggleMenu.Location = New System.Drawing.Point(284, 0)
        Me.btnToggleMenu.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnToggleMenu.Name = "btnToggleMenu"
        Me.btnToggleMenu.RoundCorners = CYVIRO.Common.Corners.None
        Me.btnToggleMenu.Selected = False
        Me.btnToggleMenu.ShowFocus = False
        Me.btnToggleMenu.Size = New System.Drawing.Size(214, 24)
        Me.btnToggleMenu.TabIndex = 0
        Me.btnToggleMenu.Toggleable = False
        Me.btnToggleMenu.UseDarkStyle = False
        Me.btnToggleMenu.UseTPStyle = False
        '
        'pnlMenuContent
        '
        Me.pnlMenuContent.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnlMenuContent.BorderColor = System.Drawing.Color.Gray
        Me.pnlMenuContent.Controls.Add(Me.btnDemographic)
        Me.pnlMenuContent.Controls.Add(Me.btnChangeDisplay)
        Me.pnlMenuContent.Controls.Add(Me.lblComparative)
        Me.pnlMenuContent.Controls.Add(Me.btnEditMode)
        Me.pnlMenuContent.Controls.Add(Me.cboLink)
        Me.pnlMenuContent.Controls.Add(Me.btnToggle)
        Me.pnlMenuContent.Controls.Add(Me.lblChartToggle)
        Me.pnlMenuContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMenuContent.DrawCustomBorder = True
        Me.pnlMenuContent.DrawPill = True
        Me.pnlMenuContent.FillArea = False
        Me.pnlMenuContent.Location = New System.Drawing.Point(0, 0)
        Me.pnlMenuContent.Name = "pnlMenuContent"
        Me.pnlMenuContent.PillFillColor = System.Drawing.Color.White
        Me.pnlMenuContent.PillHeight = 8
        Me.pnlMenuContent.PillText = Nothing
        Me.pnlMenuContent.Size = New System.Drawing.Size(784, 88)
        Me.pnlMenuContent.TabIndex = 12
        Me.pnlMenuContent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnDemographic
        '
        Me.btnDemographic.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDemographic.AsHyperlink = False
        Me.btnDemographic.AutoAdjustImageColor = False
        Me.btnDemographic.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnDemographic.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDemographic.ButtonAlpha = 255
        Me.btnDemographic.ButtonText = Nothing
        Me.btnDemographic.CornerRadius = 7
        Me.btnDemographic.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Gray
        Me.btnDemographic.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnDemographic.DrawBGColor = False
        Me.btnDemographic.DropDownContextMenuStrip = Nothing
        Me.btnDemographic.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDemographic.Highlight = True
        Me.btnDemographic.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnDemographic.Image = My.Resources.Resources.Demographics
        Me.btnDemographic.Location = New System.Drawing.Point(129, 41)
        Me.btnDemographic.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnDemographic.Name = "btnDemographic"
        Me.btnDemographic.Selected = False
        Me.btnDemographic.ShowFocus = True
        Me.btnDemographic.Size = New System.Drawing.Size(34, 34)
        Me.btnDemographic.TabIndex = 10
        Me.btnDemographic.Toggleable = False
        Me.btnDemographic.UseDarkStyle = False
        Me.btnDemographic.UseTPStyle = True
        Me.btnDemographic.Visible = False
        '
        'btnChangeDisplay
        '
        Me.btnChangeDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnChangeDisplay.AsHyperlink = False
        Me.btnChangeDisplay.AutoAdjustImageColor = False
        Me.btnChangeDisplay.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnChangeDisplay.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnChangeDisplay.ButtonAlpha = 255
        Me.btnChangeDisplay.ButtonText = Nothing
        Me.btnChangeDisplay.CornerRadius = 7
        Me.btnChangeDisplay.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Gray
        Me.btnChangeDisplay.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnChangeDisplay.DrawBGColor = False
        Me.btnChangeDisplay.DropDownContextMenuStrip = Nothing
        Me.btnChangeDisplay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeDisplay.Highlight = True
        Me.btnChangeDisplay.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnChangeDisplay.Image = My.Resources.Resources.Competition
        Me.btnChangeDisplay.Location = New System.Drawing.Point(9, 41)
        Me.btnChangeDisplay.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnChangeDisplay.Name = "btnChangeDisplay"
        Me.btnChangeDisplay.Selected = False
        Me.btnChangeDisplay.ShowFocus = True
        Me.btnChangeDisplay.Size = New System.Drawing.Size(34, 34)
        Me.btnChangeDisplay.TabIndex = 7
        Me.btnChangeDisplay.Toggleable = False
        Me.btnChangeDisplay.UseDarkStyle = False
        Me.btnChangeDisplay.UseTPStyle = True
        '
        'lblComparative
        '
        Me.lblComparative.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblComparative.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComparative.ForeColor = System.Drawing.Color.Black
        Me.lblComparative.Location = New System.Drawing.Point(406, 27)
        Me.lblComparative.Name = "lblComparative"
        Me.lblComparative.Size = New System.Drawing.Size(184, 21)
        Me.lblComparative.TabIndex = 9
        Me.lblComparative.Text = "Compare with question :"
        Me.lblComparative.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblComparative.Visible = False
        '
        'btnEditMode
        '
        Me.btnEditMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditMode.AsHyperlink = False
        Me.btnEditMode.AutoAdjustImageColor = False
        Me.btnEditMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnEditMode.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEditMode.ButtonAlpha = 255
        Me.btnEditMode.ButtonText = Nothing
        Me.btnEditMode.CornerRadius = 7
        Me.btnEditMode.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Gray
        Me.btnEditMode.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnEditMode.DrawBGColor = False
        Me.btnEditMode.DropDownContextMenuStrip = Nothing
        Me.btnEditMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditMode.Highlight = True
        Me.btnEditMode.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnEditMode.Image = My.Resources.Resources.Correct_Incorrect
        Me.btnEditMode.Location = New System.Drawing.Point(89, 41)
        Me.btnEditMode.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnEditMode.Name = "btnEditMode"
        Me.btnEditMode.Selected = False
        Me.btnEditMode.ShowFocus = True
        Me.btnEditMode.Size = New System.Drawing.Size(34, 34)
        Me.btnEditMode.TabIndex = 3
        Me.btnEditMode.Toggleable = True
        Me.btnEditMode.UseDarkStyle = False
        Me.btnEditMode.UseTPStyle = True
        '
        'cboLink
        '
        Me.cboLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLink.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLink.Enabled = False
        Me.cboLink.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLink.FormattingEnabled = True
        Me.cboLink.Location = New System.Drawing.Point(409, 52)
        Me.cboLink.Name = "cboLink"
        Me.cboLink.Size = New System.Drawing.Size(366, 23)
        Me.cboLink.TabIndex = 5
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.AsHyperlink = False
        Me.btnToggle.AutoAdjustImageColor = False
        Me.btnToggle.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnToggle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnToggle.ButtonAlpha = 255
        Me.btnToggle.ButtonText = Nothing
        Me.btnToggle.CornerRadius = 7
        Me.btnToggle.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Gray
        Me.btnToggle.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnToggle.DrawBGColor = False
        Me.btnToggle.DropDownContextMenuStrip = Nothing
        Me.btnToggle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnToggle.Highlight = True
        Me.btnToggle.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnToggle.Image = My.Resources.Resources.Numeric_Percent
        Me.btnToggle.Location = New System.Drawing.Point(49, 41)
        Me.btnToggle.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnToggle.Name = "btnToggle"
        Me.btnToggle.Selected = False
        Me.btnToggle.ShowFocus = True
        Me.btnToggle.Size = New System.Drawing.Size(34, 34)
        Me.btnToggle.TabIndex = 2
        Me.btnToggle.Toggleable = False
        Me.btnToggle.UseDarkStyle = False
        Me.btnToggle.UseTPStyle = True
        '
        'lblChartToggle
        '
        Me.lblChartToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblChartToggle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChartToggle.ForeColor = System.Drawing.Color.Black
        Me.lblChartToggle.Location = New System.Drawing.Point(133, 45)
        Me.lblChartToggle.Name = "lblChartToggle"
        Me.lblChartToggle.Size = New System.Drawing.Size(382, 30)
        Me.lblChartToggle.TabIndex = 4
        Me.lblChartToggle.Text = "Click chart to toggle correct/incorrect answer values"
        Me.lblChartToggle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblChartToggle.Visible = False
        '
        'frmResults
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.lblEssayQuestion)
        Me.Controls.Add(Me.pnlLeaderBoard)
        Me.Controls.Add(Me.pnlFIBNumericMain)
        Me.Controls.Add(Me.pnlDemographics)
        Me.Controls.Add(Me.pnlChart)
        Me.Controls.Add(Me.pnlMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(575, 375)
        Me.Name = "frmResults"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Results"
        Me.cmsRightClick.ResumeLayout(False)
        Me.cmsToggle.ResumeLayout(False)
        Me.cmsChangeDisplay.ResumeLayout(False)
        Me.pnlFIBNumericMain.ResumeLayout(False)
        Me.cmsDemographics.ResumeLayout(False)
        Me.pnlDemographics.ResumeLayout(False)
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlMenuContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
