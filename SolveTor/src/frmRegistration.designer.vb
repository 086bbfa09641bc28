<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistration
    Inherits CYVIRO.TTForm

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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistration))
        Me.pnlHeader = New CYVIRO.TTPanel
        Me.cboFieldDisplay = New System.Windows.Forms.ComboBox
        Me.lblParticipantListName = New CYVIRO.TTLabel
        Me.lblRegistration = New CYVIRO.TTLabel
        Me.picLight = New System.Windows.Forms.PictureBox
        Me.dgvRegistration = New System.Windows.Forms.DataGridView
        Me.colRegNum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUserID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDevID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblPartRegister = New CYVIRO.TTLabel
        Me.lblPartCount = New CYVIRO.TTLabel
        Me.RegisterToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnPoll = New CYVIRO.TTButton
        Me.btnBack = New CYVIRO.TTButton
        Me.btnForward = New CYVIRO.TTButton
        Me.pnlButtons = New CYVIRO.TTGradientPanel
        Me.pnlBottom = New CYVIRO.TTGradientPanel
        Me.pnlHeader.SuspendLayout()
        CType(Me.picLight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRegistration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnlHeader.BorderColor = System.Drawing.Color.Gray
        Me.pnlHeader.Controls.Add(Me.cboFieldDisplay)
        Me.pnlHeader.Controls.Add(Me.lblParticipantListName)
        Me.pnlHeader.Controls.Add(Me.lblRegistration)
        Me.pnlHeader.Controls.Add(Me.picLight)
        Me.pnlHeader.CornerRadius = 2
        Me.pnlHeader.DrawCustomBorder = False
        Me.pnlHeader.DrawGlossGradient = False
        Me.pnlHeader.DrawPill = True
        Me.pnlHeader.FillArea = True
        Me.pnlHeader.Location = New System.Drawing.Point(1, 2)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PillFillColor = System.Drawing.Color.White
        Me.pnlHeader.PillHeight = 41
        Me.pnlHeader.PillInset = 5
        Me.pnlHeader.PillText = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(686, 72)
        Me.pnlHeader.TabIndex = 2
        Me.pnlHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFieldDisplay
        '
        Me.cboFieldDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldDisplay.FormattingEnabled = True
        Me.cboFieldDisplay.Location = New System.Drawing.Point(11, 26)
        Me.cboFieldDisplay.Name = "cboFieldDisplay"
        Me.cboFieldDisplay.Size = New System.Drawing.Size(121, 21)
        Me.cboFieldDisplay.TabIndex = 22
        '
        'lblParticipantListName
        '
        Me.lblParticipantListName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblParticipantListName.AutoEllipsis = True
        Me.lblParticipantListName.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParticipantListName.ForeColor = System.Drawing.Color.Black
        Me.lblParticipantListName.Location = New System.Drawing.Point(161, 20)
        Me.lblParticipantListName.Name = "lblParticipantListName"
        Me.lblParticipantListName.Size = New System.Drawing.Size(365, 25)
        Me.lblParticipantListName.TabIndex = 21
        Me.lblParticipantListName.Text = "Participant List"
        Me.lblParticipantListName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblRegistration
        '
        Me.lblRegistration.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRegistration.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistration.ForeColor = System.Drawing.Color.Red
        Me.lblRegistration.Location = New System.Drawing.Point(268, 49)
        Me.lblRegistration.Name = "lblRegistration"
        Me.lblRegistration.Size = New System.Drawing.Size(150, 18)
        Me.lblRegistration.TabIndex = 20
        Me.lblRegistration.Text = "Registration Closed"
        Me.lblRegistration.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'picLight
        '
        Me.picLight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLight.BackColor = System.Drawing.Color.Transparent
        Me.picLight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picLight.ForeColor = System.Drawing.Color.White
        Me.picLight.Image = My.Resources.Resources.reddot
        Me.picLight.Location = New System.Drawing.Point(635, 29)
        Me.picLight.Name = "picLight"
        Me.picLight.Size = New System.Drawing.Size(19, 18)
        Me.picLight.TabIndex = 19
        Me.picLight.TabStop = False
        Me.picLight.Visible = False
        '
        'dgvRegistration
        '
        Me.dgvRegistration.AllowUserToAddRows = False
        Me.dgvRegistration.AllowUserToDeleteRows = False
        Me.dgvRegistration.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvRegistration.BackgroundColor = System.Drawing.Color.White
        Me.dgvRegistration.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvRegistration.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRegistration.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colRegNum, Me.colName, Me.colUserID, Me.colDevID})
        Me.dgvRegistration.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvRegistration.Location = New System.Drawing.Point(-1, 75)
        Me.dgvRegistration.MultiSelect = False
        Me.dgvRegistration.Name = "dgvRegistration"
        Me.dgvRegistration.RowHeadersVisible = False
        Me.dgvRegistration.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRegistration.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRegistration.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRegistration.RowTemplate.Height = 40
        Me.dgvRegistration.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRegistration.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRegistration.Size = New System.Drawing.Size(691, 423)
        Me.dgvRegistration.TabIndex = 3
        '
        'colRegNum
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colRegNum.DefaultCellStyle = DataGridViewCellStyle2
        Me.colRegNum.Frozen = True
        Me.colRegNum.HeaderText = My.Resources.Resources.About
        Me.colRegNum.Name = "colRegNum"
        Me.colRegNum.ReadOnly = True
        Me.colRegNum.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colRegNum.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colRegNum.Width = 46
        '
        'colName
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.colName.DefaultCellStyle = DataGridViewCellStyle3
        Me.colName.Frozen = True
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colName.Width = 415
        '
        'colUserID
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.colUserID.DefaultCellStyle = DataGridViewCellStyle4
        Me.colUserID.Frozen = True
        Me.colUserID.HeaderText = "User ID"
        Me.colUserID.Name = "colUserID"
        Me.colUserID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colUserID.Visible = False
        Me.colUserID.Width = 415
        '
        'colDevID
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.colDevID.DefaultCellStyle = DataGridViewCellStyle5
        Me.colDevID.Frozen = True
        Me.colDevID.HeaderText = "Device ID"
        Me.colDevID.Name = "colDevID"
        Me.colDevID.ReadOnly = True
        Me.colDevID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colDevID.Width = 130
        '
        'lblPartRegister
        '
        Me.lblPartRegister.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPartRegister.AutoSize = True
        Me.lblPartRegister.BackColor = System.Drawing.Color.Transparent
        Me.lblPartRegister.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartRegister.ForeColor = System.Drawing.Color.Black
        Me.lblPartRegister.Location = New System.Drawing.Point(22, 32)
        Me.lblPartRegister.Name = "lblPartRegister"
        Me.lblPartRegister.Size = New System.Drawing.Size(150, 14)
        Me.lblPartRegister.TabIndex = 17
        Me.lblPartRegister.Text = "Participants Registered"
        Me.lblPartRegister.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblPartRegister.Visible = False
        '
        'lblPartCount
        '
        Me.lblPartCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPartCount.AutoSize = True
        Me.lblPartCount.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblPartCount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartCount.ForeColor = System.Drawing.Color.Black
        Me.lblPartCount.Location = New System.Drawing.Point(70, 54)
        Me.lblPartCount.Name = "lblPartCount"
        Me.lblPartCount.Size = New System.Drawing.Size(45, 16)
        Me.lblPartCount.TabIndex = 18
        Me.lblPartCount.Text = "(0 / 0)"
        Me.lblPartCount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblPartCount.Visible = False
        '
        'btnPoll
        '
        Me.btnPoll.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnPoll.AntiAlias = True
        Me.btnPoll.AsHyperlink = False
        Me.btnPoll.AutoAdjustImageColor = True
        Me.btnPoll.BackColor = System.Drawing.Color.White
        Me.btnPoll.BorderColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnPoll.ButtonAlpha = 255
        Me.btnPoll.ButtonText = My.Resources.Resources.About
        Me.btnPoll.CornerRadius = 90
        Me.btnPoll.DefaultImageColor = CYVIRO.Common.DefaultImageColor.None
        Me.btnPoll.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnPoll.DrawBGColor = False
        Me.btnPoll.DropDownContextMenuStrip = Nothing
        Me.btnPoll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPoll.ForeColor = System.Drawing.Color.White
        Me.btnPoll.Highlight = True
        Me.btnPoll.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnPoll.Image = My.Resources.Resources.poll4
        Me.btnPoll.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPoll.Location = New System.Drawing.Point(89, 9)
        Me.btnPoll.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnPoll.Name = "btnPoll"
        Me.btnPoll.Selected = False
        Me.btnPoll.ShowFocus = False
        Me.btnPoll.Size = New System.Drawing.Size(72, 72)
        Me.btnPoll.TabIndex = 2
        Me.btnPoll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPoll.Toggleable = False
        Me.btnPoll.UseDarkStyle = False
        Me.btnPoll.UseTPStyle = False
        '
        'btnBack
        '
        Me.btnBack.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnBack.AntiAlias = True
        Me.btnBack.AsHyperlink = False
        Me.btnBack.AutoAdjustImageColor = True
        Me.btnBack.BackColor = System.Drawing.Color.White
        Me.btnBack.BorderColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnBack.ButtonAlpha = 255
        Me.btnBack.ButtonText = My.Resources.Resources.About
        Me.btnBack.CornerRadius = 14
        Me.btnBack.DefaultImageColor = CYVIRO.Common.DefaultImageColor.None
        Me.btnBack.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnBack.DrawBGColor = False
        Me.btnBack.DropDownContextMenuStrip = Nothing
        Me.btnBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.White
        Me.btnBack.Highlight = True
        Me.btnBack.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnBack.Image = My.Resources.Resources.Backward1
        Me.btnBack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBack.Location = New System.Drawing.Point(16, 31)
        Me.btnBack.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Selected = False
        Me.btnBack.ShowFocus = False
        Me.btnBack.Size = New System.Drawing.Size(67, 34)
        Me.btnBack.TabIndex = 5
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBack.Toggleable = False
        Me.btnBack.UseDarkStyle = False
        Me.btnBack.UseTPStyle = False
        '
        'btnForward
        '
        Me.btnForward.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnForward.AntiAlias = True
        Me.btnForward.AsHyperlink = False
        Me.btnForward.AutoAdjustImageColor = True
        Me.btnForward.BackColor = System.Drawing.Color.White
        Me.btnForward.BorderColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.btnForward.ButtonAlpha = 255
        Me.btnForward.ButtonText = My.Resources.Resources.About
        Me.btnForward.CornerRadius = 14
        Me.btnForward.DefaultImageColor = CYVIRO.Common.DefaultImageColor.None
        Me.btnForward.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnForward.DrawBGColor = False
        Me.btnForward.DropDownContextMenuStrip = Nothing
        Me.btnForward.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnForward.ForeColor = System.Drawing.Color.White
        Me.btnForward.Highlight = True
        Me.btnForward.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.btnForward.Image = My.Resources.Resources.Forward1
        Me.btnForward.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnForward.Location = New System.Drawing.Point(167, 31)
        Me.btnForward.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Selected = False
        Me.btnForward.ShowFocus = False
        Me.btnForward.Size = New System.Drawing.Size(67, 34)
        Me.btnForward.TabIndex = 4
        Me.btnForward.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnForward.Toggleable = False
        Me.btnForward.UseDarkStyle = False
        Me.btnForward.UseTPStyle = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pnlButtons.BackColor = System.Drawing.Color.Transparent
        Me.pnlButtons.Blend = False
        Me.pnlButtons.BlendFactors = New Single() {0.0!, 0.3!, 0.7!, 1.0!}
        Me.pnlButtons.BlendPositions = New Single() {0.0!, 0.5!, 0.5!, 1.0!}
        Me.pnlButtons.Border = True
        Me.pnlButtons.BorderColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.pnlButtons.BorderEdges = New Boolean() {True, True, True, True}
        Me.pnlButtons.BorderThickness = 1
        Me.pnlButtons.Color1 = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.pnlButtons.Color2 = System.Drawing.Color.FromArgb(CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.pnlButtons.Controls.Add(Me.btnPoll)
        Me.pnlButtons.Controls.Add(Me.btnBack)
        Me.pnlButtons.Controls.Add(Me.btnForward)
        Me.pnlButtons.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.pnlButtons.Location = New System.Drawing.Point(219, 5)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Radius = 14
        Me.pnlButtons.Size = New System.Drawing.Size(250, 90)
        Me.pnlButtons.TabIndex = 19
        '
        'pnlBottom
        '
        Me.pnlBottom.Blend = False
        Me.pnlBottom.BlendFactors = New Single() {0.0!, 0.3!, 0.7!, 1.0!}
        Me.pnlBottom.BlendPositions = New Single() {0.0!, 0.5!, 0.5!, 1.0!}
        Me.pnlBottom.Border = True
        Me.pnlBottom.BorderColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.pnlBottom.BorderEdges = New Boolean() {True, True, True, True}
        Me.pnlBottom.BorderThickness = 1
        Me.pnlBottom.Color1 = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.pnlBottom.Color2 = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.pnlBottom.Controls.Add(Me.pnlButtons)
        Me.pnlBottom.Controls.Add(Me.lblPartCount)
        Me.pnlBottom.Controls.Add(Me.lblPartRegister)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.pnlBottom.Location = New System.Drawing.Point(0, 500)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Radius = 0
        Me.pnlBottom.Size = New System.Drawing.Size(689, 102)
        Me.pnlBottom.TabIndex = 20
        '
        'frmRegistration
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(689, 602)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.dgvRegistration)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.MinimumSize = New System.Drawing.Size(685, 433)
        Me.Name = "frmRegistration"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Real-Time Registration"
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.picLight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRegistration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeader As CYVIRO.TTPanel
    Friend WithEvents dgvRegistration As System.Windows.Forms.DataGridView
    Friend WithEvents btnForward As CYVIRO.TTButton
    Friend WithEvents btnBack As CYVIRO.TTButton
    Friend WithEvents lblPartRegister As CYVIRO.TTLabel
    Friend WithEvents lblPartCount As CYVIRO.TTLabel
    Friend WithEvents btnPoll As CYVIRO.TTButton
    Friend WithEvents RegisterToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents picLight As System.Windows.Forms.PictureBox
    Friend WithEvents lblRegistration As CYVIRO.TTLabel
    Friend WithEvents lblParticipantListName As CYVIRO.TTLabel
    Friend WithEvents cboFieldDisplay As System.Windows.Forms.ComboBox
    Friend WithEvents pnlButtons As CYVIRO.TTGradientPanel
    Friend WithEvents pnlBottom As CYVIRO.TTGradientPanel
    Friend WithEvents colRegNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUserID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDevID As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
