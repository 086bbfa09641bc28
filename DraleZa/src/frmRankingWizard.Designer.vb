<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRankingWizard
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
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1. Lowest Ranking")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2. ...")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3. ...")
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("4. ...")
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("5. ...")
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("6. ...")
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("7. ...")
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("8. ...")
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("9. ...")
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("10. Highest Ranking")
        Me.lstItems = New System.Windows.Forms.ListBox
        Me.lblItems = New System.Windows.Forms.Label
        Me.txtXAxis = New System.Windows.Forms.TextBox
        Me.lblXAxis = New System.Windows.Forms.Label
        Me.lblYAxis = New System.Windows.Forms.Label
        Me.txtYAxis = New System.Windows.Forms.TextBox
        Me.lblZAxis = New System.Windows.Forms.Label
        Me.txtZAxis = New System.Windows.Forms.TextBox
        Me.optPairedComparison = New System.Windows.Forms.RadioButton
        Me.optStandardComparison = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkNoPreference = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optGroupItem = New System.Windows.Forms.RadioButton
        Me.optGroupCriteria = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkFirstResponse = New System.Windows.Forms.CheckBox
        Me.chkAutoAdvance = New System.Windows.Forms.CheckBox
        Me.chkShowChart = New System.Windows.Forms.CheckBox
        Me.chkAutoPoll = New System.Windows.Forms.CheckBox
        Me.pnlPage1 = New System.Windows.Forms.Panel
        Me.btnAddItem = New System.Windows.Forms.Button
        Me.btnItemsSave = New CYVIRO.TTButton
        Me.btnItemsImport = New CYVIRO.TTButton
        Me.btnSaveScale = New CYVIRO.TTButton
        Me.btnImportScale = New CYVIRO.TTButton
        Me.btnResetScale = New System.Windows.Forms.Button
        Me.lstvScale = New DraleZa.frmRankingWizard.FauxListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.txtNewItem = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlPageTwo = New System.Windows.Forms.Panel
        Me.picSlide = New System.Windows.Forms.PictureBox
        Me.picCriteria = New System.Windows.Forms.PictureBox
        Me.lblProgress = New System.Windows.Forms.Label
        Me.prgProgress = New System.Windows.Forms.ProgressBar
        Me.lstCriteriaImage = New System.Windows.Forms.Label
        Me.lblSlideImage = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnContinue = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnlPage1.SuspendLayout()
        Me.pnlPageTwo.SuspendLayout()
        CType(Me.picSlide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstItems
        '
        Me.lstItems.FormattingEnabled = True
        Me.lstItems.HorizontalScrollbar = True
        Me.lstItems.Location = New System.Drawing.Point(6, 54)
        Me.lstItems.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lstItems.Name = "lstItems"
        Me.lstItems.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstItems.Size = New System.Drawing.Size(281, 134)
        Me.lstItems.TabIndex = 0
        '
        'lblItems
        '
        Me.lblItems.AutoSize = True
        Me.lblItems.Location = New System.Drawing.Point(4, 9)
        Me.lblItems.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblItems.Name = "lblItems"
        Me.lblItems.Size = New System.Drawing.Size(106, 13)
        Me.lblItems.TabIndex = 2
        Me.lblItems.Text = "1. List Items to Rank"
        '
        'txtXAxis
        '
        Me.txtXAxis.Location = New System.Drawing.Point(305, 48)
        Me.txtXAxis.Name = "txtXAxis"
        Me.txtXAxis.Size = New System.Drawing.Size(232, 21)
        Me.txtXAxis.TabIndex = 4
        '
        'lblXAxis
        '
        Me.lblXAxis.AutoSize = True
        Me.lblXAxis.Location = New System.Drawing.Point(305, 30)
        Me.lblXAxis.Name = "lblXAxis"
        Me.lblXAxis.Size = New System.Drawing.Size(143, 13)
        Me.lblXAxis.TabIndex = 5
        Me.lblXAxis.Text = "First Criterion (X coordinate)"
        '
        'lblYAxis
        '
        Me.lblYAxis.AutoSize = True
        Me.lblYAxis.Location = New System.Drawing.Point(305, 72)
        Me.lblYAxis.Name = "lblYAxis"
        Me.lblYAxis.Size = New System.Drawing.Size(202, 13)
        Me.lblYAxis.TabIndex = 7
        Me.lblYAxis.Text = "Second Criterion (Y coordinate, optional)"
        '
        'txtYAxis
        '
        Me.txtYAxis.Enabled = False
        Me.txtYAxis.Location = New System.Drawing.Point(305, 89)
        Me.txtYAxis.Name = "txtYAxis"
        Me.txtYAxis.Size = New System.Drawing.Size(232, 21)
        Me.txtYAxis.TabIndex = 6
        '
        'lblZAxis
        '
        Me.lblZAxis.AutoSize = True
        Me.lblZAxis.Location = New System.Drawing.Point(305, 113)
        Me.lblZAxis.Name = "lblZAxis"
        Me.lblZAxis.Size = New System.Drawing.Size(191, 13)
        Me.lblZAxis.TabIndex = 9
        Me.lblZAxis.Text = "Third Criterion (Z coordinate, optional)"
        '
        'txtZAxis
        '
        Me.txtZAxis.Enabled = False
        Me.txtZAxis.Location = New System.Drawing.Point(305, 131)
        Me.txtZAxis.Name = "txtZAxis"
        Me.txtZAxis.Size = New System.Drawing.Size(232, 21)
        Me.txtZAxis.TabIndex = 8
        '
        'optPairedComparison
        '
        Me.optPairedComparison.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optPairedComparison.Location = New System.Drawing.Point(4, 40)
        Me.optPairedComparison.Name = "optPairedComparison"
        Me.optPairedComparison.Size = New System.Drawing.Size(200, 18)
        Me.optPairedComparison.TabIndex = 6
        Me.optPairedComparison.TabStop = True
        Me.optPairedComparison.Text = "Paired Comparison"
        '
        'optStandardComparison
        '
        Me.optStandardComparison.Checked = True
        Me.optStandardComparison.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optStandardComparison.Location = New System.Drawing.Point(4, 20)
        Me.optStandardComparison.Name = "optStandardComparison"
        Me.optStandardComparison.Size = New System.Drawing.Size(200, 14)
        Me.optStandardComparison.TabIndex = 5
        Me.optStandardComparison.TabStop = True
        Me.optStandardComparison.Text = "Standard X/XY/XYZ"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkNoPreference)
        Me.GroupBox1.Controls.Add(Me.optPairedComparison)
        Me.GroupBox1.Controls.Add(Me.optStandardComparison)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(183, 92)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Present Items"
        '
        'chkNoPreference
        '
        Me.chkNoPreference.Enabled = False
        Me.chkNoPreference.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkNoPreference.Location = New System.Drawing.Point(6, 64)
        Me.chkNoPreference.Name = "chkNoPreference"
        Me.chkNoPreference.Size = New System.Drawing.Size(172, 18)
        Me.chkNoPreference.TabIndex = 12
        Me.chkNoPreference.Text = "Include ""No Preference"""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optGroupItem)
        Me.GroupBox2.Controls.Add(Me.optGroupCriteria)
        Me.GroupBox2.Location = New System.Drawing.Point(194, 17)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(158, 58)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Slide Order"
        '
        'optGroupItem
        '
        Me.optGroupItem.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optGroupItem.Location = New System.Drawing.Point(5, 36)
        Me.optGroupItem.Name = "optGroupItem"
        Me.optGroupItem.Size = New System.Drawing.Size(178, 13)
        Me.optGroupItem.TabIndex = 8
        Me.optGroupItem.TabStop = True
        Me.optGroupItem.Text = "Grouped by List Item"
        '
        'optGroupCriteria
        '
        Me.optGroupCriteria.Checked = True
        Me.optGroupCriteria.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optGroupCriteria.Location = New System.Drawing.Point(5, 17)
        Me.optGroupCriteria.Name = "optGroupCriteria"
        Me.optGroupCriteria.Size = New System.Drawing.Size(178, 14)
        Me.optGroupCriteria.TabIndex = 7
        Me.optGroupCriteria.TabStop = True
        Me.optGroupCriteria.Text = "Grouped by Criteria"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkFirstResponse)
        Me.GroupBox3.Controls.Add(Me.chkAutoAdvance)
        Me.GroupBox3.Controls.Add(Me.chkShowChart)
        Me.GroupBox3.Controls.Add(Me.chkAutoPoll)
        Me.GroupBox3.Location = New System.Drawing.Point(358, 20)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(183, 106)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Polling Options"
        '
        'chkFirstResponse
        '
        Me.chkFirstResponse.Checked = True
        Me.chkFirstResponse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFirstResponse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFirstResponse.Location = New System.Drawing.Point(14, 84)
        Me.chkFirstResponse.Name = "chkFirstResponse"
        Me.chkFirstResponse.Size = New System.Drawing.Size(147, 16)
        Me.chkFirstResponse.TabIndex = 12
        Me.chkFirstResponse.Text = "First Response Only"
        '
        'chkAutoAdvance
        '
        Me.chkAutoAdvance.Checked = True
        Me.chkAutoAdvance.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoAdvance.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutoAdvance.Location = New System.Drawing.Point(14, 43)
        Me.chkAutoAdvance.Name = "chkAutoAdvance"
        Me.chkAutoAdvance.Size = New System.Drawing.Size(147, 16)
        Me.chkAutoAdvance.TabIndex = 11
        Me.chkAutoAdvance.Text = "Auto-advance"
        '
        'chkShowChart
        '
        Me.chkShowChart.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkShowChart.Location = New System.Drawing.Point(14, 65)
        Me.chkShowChart.Name = "chkShowChart"
        Me.chkShowChart.Size = New System.Drawing.Size(147, 13)
        Me.chkShowChart.TabIndex = 10
        Me.chkShowChart.Text = "Show Results"
        '
        'chkAutoPoll
        '
        Me.chkAutoPoll.Checked = True
        Me.chkAutoPoll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoPoll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutoPoll.Location = New System.Drawing.Point(14, 21)
        Me.chkAutoPoll.Name = "chkAutoPoll"
        Me.chkAutoPoll.Size = New System.Drawing.Size(147, 16)
        Me.chkAutoPoll.TabIndex = 9
        Me.chkAutoPoll.Text = "Automatic open polling"
        '
        'pnlPage1
        '
        Me.pnlPage1.Controls.Add(Me.btnAddItem)
        Me.pnlPage1.Controls.Add(Me.btnItemsSave)
        Me.pnlPage1.Controls.Add(Me.btnItemsImport)
        Me.pnlPage1.Controls.Add(Me.btnSaveScale)
        Me.pnlPage1.Controls.Add(Me.btnImportScale)
        Me.pnlPage1.Controls.Add(Me.btnResetScale)
        Me.pnlPage1.Controls.Add(Me.lstvScale)
        Me.pnlPage1.Controls.Add(Me.txtNewItem)
        Me.pnlPage1.Controls.Add(Me.Label1)
        Me.pnlPage1.Controls.Add(Me.lblItems)
        Me.pnlPage1.Controls.Add(Me.lstItems)
        Me.pnlPage1.Controls.Add(Me.lblXAxis)
        Me.pnlPage1.Controls.Add(Me.txtXAxis)
        Me.pnlPage1.Controls.Add(Me.txtYAxis)
        Me.pnlPage1.Controls.Add(Me.lblZAxis)
        Me.pnlPage1.Controls.Add(Me.lblYAxis)
        Me.pnlPage1.Controls.Add(Me.txtZAxis)
        Me.pnlPage1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPage1.Location = New System.Drawing.Point(0, 0)
        Me.pnlPage1.Name = "pnlPage1"
        Me.pnlPage1.Size = New System.Drawing.Size(549, 363)
        Me.pnlPage1.TabIndex = 20
        '
        'btnAddItem
        '
        Me.btnAddItem.Enabled = False
        Me.btnAddItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddItem.Location = New System.Drawing.Point(233, 29)
        Me.btnAddItem.Name = "btnAddItem"
        Me.btnAddItem.Size = New System.Drawing.Size(54, 23)
        Me.btnAddItem.TabIndex = 24
        Me.btnAddItem.Text = "Add"
        Me.btnAddItem.UseVisualStyleBackColor = True
        '
        'btnItemsSave
        '
        Me.btnItemsSave.AntiAlias = False
        Me.btnItemsSave.AsHyperlink = False
        Me.btnItemsSave.AutoAdjustImageColor = True
        Me.btnItemsSave.BackColor = System.Drawing.Color.Transparent
        Me.btnItemsSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnItemsSave.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnItemsSave.ButtonAlpha = 0
        Me.btnItemsSave.ButtonText = Nothing
        Me.btnItemsSave.CornerRadius = 7
        Me.btnItemsSave.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnItemsSave.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnItemsSave.DrawBGColor = False
        Me.btnItemsSave.DropDownContextMenuStrip = Nothing
        Me.btnItemsSave.Highlight = True
        Me.btnItemsSave.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnItemsSave.Image = Global.DraleZa.My.Resources.Resources.save_session
        Me.btnItemsSave.Location = New System.Drawing.Point(260, 6)
        Me.btnItemsSave.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnItemsSave.Name = "btnItemsSave"
        Me.btnItemsSave.RoundCorners = CYVIRO.Common.Corners.None
        Me.btnItemsSave.Selected = False
        Me.btnItemsSave.ShowBorder = False
        Me.btnItemsSave.ShowFocus = True
        Me.btnItemsSave.Size = New System.Drawing.Size(27, 23)
        Me.btnItemsSave.TabIndex = 17
        Me.btnItemsSave.Toggleable = False
        Me.btnItemsSave.UseDarkStyle = False
        Me.btnItemsSave.UseTPStyle = False
        '
        'btnItemsImport
        '
        Me.btnItemsImport.AntiAlias = False
        Me.btnItemsImport.AsHyperlink = False
        Me.btnItemsImport.AutoAdjustImageColor = True
        Me.btnItemsImport.BackColor = System.Drawing.Color.Transparent
        Me.btnItemsImport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnItemsImport.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnItemsImport.ButtonAlpha = 0
        Me.btnItemsImport.ButtonText = Nothing
        Me.btnItemsImport.CornerRadius = 7
        Me.btnItemsImport.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnItemsImport.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnItemsImport.DrawBGColor = False
        Me.btnItemsImport.DropDownContextMenuStrip = Nothing
        Me.btnItemsImport.Highlight = True
        Me.btnItemsImport.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnItemsImport.Image = Global.DraleZa.My.Resources.Resources.folder_open16
        Me.btnItemsImport.Location = New System.Drawing.Point(225, 6)
        Me.btnItemsImport.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnItemsImport.Name = "btnItemsImport"
        Me.btnItemsImport.RoundCorners = CYVIRO.Common.Corners.None
        Me.btnItemsImport.Selected = False
        Me.btnItemsImport.ShowBorder = False
        Me.btnItemsImport.ShowFocus = True
        Me.btnItemsImport.Size = New System.Drawing.Size(27, 23)
        Me.btnItemsImport.TabIndex = 16
        Me.btnItemsImport.Toggleable = False
        Me.btnItemsImport.UseDarkStyle = False
        Me.btnItemsImport.UseTPStyle = False
        '
        'btnSaveScale
        '
        Me.btnSaveScale.AntiAlias = False
        Me.btnSaveScale.AsHyperlink = False
        Me.btnSaveScale.AutoAdjustImageColor = True
        Me.btnSaveScale.BackColor = System.Drawing.Color.Transparent
        Me.btnSaveScale.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSaveScale.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSaveScale.ButtonAlpha = 0
        Me.btnSaveScale.ButtonText = Nothing
        Me.btnSaveScale.CornerRadius = 7
        Me.btnSaveScale.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnSaveScale.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnSaveScale.DrawBGColor = False
        Me.btnSaveScale.DropDownContextMenuStrip = Nothing
        Me.btnSaveScale.Highlight = True
        Me.btnSaveScale.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnSaveScale.Image = Global.DraleZa.My.Resources.Resources.save_session
        Me.btnSaveScale.Location = New System.Drawing.Point(509, 161)
        Me.btnSaveScale.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnSaveScale.Name = "btnSaveScale"
        Me.btnSaveScale.RoundCorners = CYVIRO.Common.Corners.None
        Me.btnSaveScale.Selected = False
        Me.btnSaveScale.ShowBorder = False
        Me.btnSaveScale.ShowFocus = True
        Me.btnSaveScale.Size = New System.Drawing.Size(27, 23)
        Me.btnSaveScale.TabIndex = 15
        Me.btnSaveScale.Toggleable = False
        Me.btnSaveScale.UseDarkStyle = False
        Me.btnSaveScale.UseTPStyle = False
        '
        'btnImportScale
        '
        Me.btnImportScale.AntiAlias = False
        Me.btnImportScale.AsHyperlink = False
        Me.btnImportScale.AutoAdjustImageColor = True
        Me.btnImportScale.BackColor = System.Drawing.Color.Transparent
        Me.btnImportScale.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnImportScale.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnImportScale.ButtonAlpha = 0
        Me.btnImportScale.ButtonText = Nothing
        Me.btnImportScale.CornerRadius = 7
        Me.btnImportScale.DefaultImageColor = CYVIRO.Common.DefaultImageColor.ColorImage
        Me.btnImportScale.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnImportScale.DrawBGColor = False
        Me.btnImportScale.DropDownContextMenuStrip = Nothing
        Me.btnImportScale.Highlight = True
        Me.btnImportScale.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnImportScale.Image = Global.DraleZa.My.Resources.Resources.folder_open16
        Me.btnImportScale.Location = New System.Drawing.Point(474, 161)
        Me.btnImportScale.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnImportScale.Name = "btnImportScale"
        Me.btnImportScale.RoundCorners = CYVIRO.Common.Corners.None
        Me.btnImportScale.Selected = False
        Me.btnImportScale.ShowBorder = False
        Me.btnImportScale.ShowFocus = True
        Me.btnImportScale.Size = New System.Drawing.Size(27, 23)
        Me.btnImportScale.TabIndex = 14
        Me.btnImportScale.Toggleable = False
        Me.btnImportScale.UseDarkStyle = False
        Me.btnImportScale.UseTPStyle = False
        '
        'btnResetScale
        '
        Me.btnResetScale.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetScale.Location = New System.Drawing.Point(308, 161)
        Me.btnResetScale.Name = "btnResetScale"
        Me.btnResetScale.Size = New System.Drawing.Size(105, 23)
        Me.btnResetScale.TabIndex = 13
        Me.btnResetScale.Text = "Reset Scale"
        Me.btnResetScale.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnResetScale.UseVisualStyleBackColor = True
        '
        'lstvScale
        '
        Me.lstvScale.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstvScale.CheckBoxes = True
        Me.lstvScale.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstvScale.FullRowSelect = True
        Me.lstvScale.GridLines = True
        Me.lstvScale.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstvScale.HideSelection = False
        ListViewItem1.Checked = True
        ListViewItem1.StateImageIndex = 1
        ListViewItem2.Checked = True
        ListViewItem2.StateImageIndex = 1
        ListViewItem3.Checked = True
        ListViewItem3.StateImageIndex = 1
        ListViewItem4.Checked = True
        ListViewItem4.StateImageIndex = 1
        ListViewItem5.Checked = True
        ListViewItem5.StateImageIndex = 1
        ListViewItem6.Checked = True
        ListViewItem6.StateImageIndex = 1
        ListViewItem7.Checked = True
        ListViewItem7.StateImageIndex = 1
        ListViewItem8.Checked = True
        ListViewItem8.StateImageIndex = 1
        ListViewItem9.Checked = True
        ListViewItem9.StateImageIndex = 1
        ListViewItem10.Checked = True
        ListViewItem10.StateImageIndex = 1
        Me.lstvScale.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6, ListViewItem7, ListViewItem8, ListViewItem9, ListViewItem10})
        Me.lstvScale.LabelEdit = True
        Me.lstvScale.Location = New System.Drawing.Point(6, 190)
        Me.lstvScale.Name = "lstvScale"
        Me.lstvScale.Size = New System.Drawing.Size(531, 167)
        Me.lstvScale.TabIndex = 12
        Me.lstvScale.UseCompatibleStateImageBehavior = False
        Me.lstvScale.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "3. Ranking Scale"
        Me.ColumnHeader1.Width = 658
        '
        'txtNewItem
        '
        Me.txtNewItem.Location = New System.Drawing.Point(6, 30)
        Me.txtNewItem.Name = "txtNewItem"
        Me.txtNewItem.Size = New System.Drawing.Size(221, 21)
        Me.txtNewItem.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(303, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "2. Enter Ranking Criteria"
        '
        'pnlPageTwo
        '
        Me.pnlPageTwo.Controls.Add(Me.picSlide)
        Me.pnlPageTwo.Controls.Add(Me.picCriteria)
        Me.pnlPageTwo.Controls.Add(Me.lblProgress)
        Me.pnlPageTwo.Controls.Add(Me.prgProgress)
        Me.pnlPageTwo.Controls.Add(Me.GroupBox1)
        Me.pnlPageTwo.Controls.Add(Me.GroupBox2)
        Me.pnlPageTwo.Controls.Add(Me.GroupBox3)
        Me.pnlPageTwo.Controls.Add(Me.lstCriteriaImage)
        Me.pnlPageTwo.Controls.Add(Me.lblSlideImage)
        Me.pnlPageTwo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPageTwo.Location = New System.Drawing.Point(0, 363)
        Me.pnlPageTwo.Name = "pnlPageTwo"
        Me.pnlPageTwo.Size = New System.Drawing.Size(549, 363)
        Me.pnlPageTwo.TabIndex = 21
        Me.pnlPageTwo.Visible = False
        '
        'picSlide
        '
        Me.picSlide.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSlide.Image = Global.DraleZa.My.Resources.Resources.individual
        Me.picSlide.InitialImage = Global.DraleZa.My.Resources.Resources.Criteria_1
        Me.picSlide.Location = New System.Drawing.Point(12, 148)
        Me.picSlide.Name = "picSlide"
        Me.picSlide.Size = New System.Drawing.Size(250, 186)
        Me.picSlide.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSlide.TabIndex = 23
        Me.picSlide.TabStop = False
        '
        'picCriteria
        '
        Me.picCriteria.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCriteria.Image = Global.DraleZa.My.Resources.Resources.Criteria_1
        Me.picCriteria.InitialImage = Global.DraleZa.My.Resources.Resources.Criteria_1
        Me.picCriteria.Location = New System.Drawing.Point(269, 148)
        Me.picCriteria.Name = "picCriteria"
        Me.picCriteria.Size = New System.Drawing.Size(268, 186)
        Me.picCriteria.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCriteria.TabIndex = 22
        Me.picCriteria.TabStop = False
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(38, 335)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(0, 13)
        Me.lblProgress.TabIndex = 21
        Me.lblProgress.Visible = False
        '
        'prgProgress
        '
        Me.prgProgress.Location = New System.Drawing.Point(33, 340)
        Me.prgProgress.Name = "prgProgress"
        Me.prgProgress.Size = New System.Drawing.Size(486, 10)
        Me.prgProgress.TabIndex = 20
        Me.prgProgress.Visible = False
        '
        'lstCriteriaImage
        '
        Me.lstCriteriaImage.AutoSize = True
        Me.lstCriteriaImage.Location = New System.Drawing.Point(266, 132)
        Me.lstCriteriaImage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lstCriteriaImage.Name = "lstCriteriaImage"
        Me.lstCriteriaImage.Size = New System.Drawing.Size(77, 13)
        Me.lstCriteriaImage.TabIndex = 24
        Me.lstCriteriaImage.Text = "Example Chart"
        '
        'lblSlideImage
        '
        Me.lblSlideImage.AutoSize = True
        Me.lblSlideImage.Location = New System.Drawing.Point(9, 132)
        Me.lblSlideImage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSlideImage.Name = "lblSlideImage"
        Me.lblSlideImage.Size = New System.Drawing.Size(72, 13)
        Me.lblSlideImage.TabIndex = 25
        Me.lblSlideImage.Text = "Example Slide"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(469, 734)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnContinue
        '
        Me.btnContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnContinue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinue.Location = New System.Drawing.Point(388, 734)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(75, 23)
        Me.btnContinue.TabIndex = 23
        Me.btnContinue.Text = "Create"
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.Location = New System.Drawing.Point(6, 734)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 24
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyleBackColor = True
        Me.btnBack.Visible = False
        '
        'frmRankingWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 765)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnlPageTwo)
        Me.Controls.Add(Me.pnlPage1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRankingWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ranking Wizard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.pnlPage1.ResumeLayout(False)
        Me.pnlPage1.PerformLayout()
        Me.pnlPageTwo.ResumeLayout(False)
        Me.pnlPageTwo.PerformLayout()
        CType(Me.picSlide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstItems As System.Windows.Forms.ListBox
    Friend WithEvents lblItems As System.Windows.Forms.Label
    Friend WithEvents txtXAxis As System.Windows.Forms.TextBox
    Friend WithEvents lblXAxis As System.Windows.Forms.Label
    Friend WithEvents lblYAxis As System.Windows.Forms.Label
    Friend WithEvents txtYAxis As System.Windows.Forms.TextBox
    Friend WithEvents lblZAxis As System.Windows.Forms.Label
    Friend WithEvents txtZAxis As System.Windows.Forms.TextBox
    Friend WithEvents optPairedComparison As System.Windows.Forms.RadioButton
    Friend WithEvents optStandardComparison As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optGroupItem As System.Windows.Forms.RadioButton
    Friend WithEvents optGroupCriteria As System.Windows.Forms.RadioButton
    Friend WithEvents chkNoPreference As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowChart As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoPoll As System.Windows.Forms.CheckBox
    Friend WithEvents pnlPage1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlPageTwo As System.Windows.Forms.Panel
    Friend WithEvents btnImportScale As CYVIRO.TTButton
    Friend WithEvents btnResetScale As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtNewItem As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveScale As CYVIRO.TTButton
    Friend WithEvents btnItemsSave As CYVIRO.TTButton
    Friend WithEvents btnItemsImport As CYVIRO.TTButton
    Friend WithEvents chkFirstResponse As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoAdvance As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnAddItem As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents prgProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblSlideImage As System.Windows.Forms.Label
    Friend WithEvents lstCriteriaImage As System.Windows.Forms.Label
    Friend WithEvents picSlide As System.Windows.Forms.PictureBox
    Friend WithEvents picCriteria As System.Windows.Forms.PictureBox
    Friend WithEvents lstvScale As DraleZa.frmRankingWizard.FauxListView
End Class
