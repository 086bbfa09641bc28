<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmValidateVersion
    Inherits TPForm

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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmValidateVersion))
        Me.pnlMain = New TorleVia.TPPanel()
        Me.btnOK = New CYVIRO.TTButton()
        Me.btnCancel = New CYVIRO.TTButton()
        Me.lblPointsData = New System.Windows.Forms.Label()
        Me.lblPercentageData = New System.Windows.Forms.Label()
        Me.lblPoints = New System.Windows.Forms.Label()
        Me.lblPercentage = New System.Windows.Forms.Label()
        Me.cboVersions = New System.Windows.Forms.ComboBox()
        Me.dgvResponses = New System.Windows.Forms.DataGridView()
        Me.colQuestion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colResponse = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblDescriptionMessage = New System.Windows.Forms.Label()
        Me.pnlMain.SuspendLayout()
        CType(Me.dgvResponses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.btnOK)
        Me.pnlMain.Controls.Add(Me.btnCancel)
        Me.pnlMain.Controls.Add(Me.lblPointsData)
        Me.pnlMain.Controls.Add(Me.lblPercentageData)
        Me.pnlMain.Controls.Add(Me.lblPoints)
        Me.pnlMain.Controls.Add(Me.lblPercentage)
        Me.pnlMain.Controls.Add(Me.cboVersions)
        Me.pnlMain.Controls.Add(Me.dgvResponses)
        Me.pnlMain.Controls.Add(Me.lblDescriptionMessage)
        Me.pnlMain.CornerRadius = 30
        Me.pnlMain.DarkGradientColor = System.Drawing.Color.White
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.DrawGlossGradient = False
        Me.pnlMain.DrawPill = False
        Me.pnlMain.FillArea = False
        Me.pnlMain.FillRectangle = True
        Me.pnlMain.FillSolidPill = True
        Me.pnlMain.LightGradientColor = System.Drawing.Color.White
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.PillFillColor = System.Drawing.Color.White
        Me.pnlMain.PillHeight = 240
        Me.pnlMain.PillInset_Top = 0
        Me.pnlMain.PillText = Nothing
        Me.pnlMain.Size = New System.Drawing.Size(500, 306)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOK
        '
        Me.btnOK.AntiAlias = False
        Me.btnOK.AsHyperlink = False
        Me.btnOK.AutoAdjustImageColor = True
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnOK.ButtonAlpha = 255
        Me.btnOK.ButtonText = "OK"
        Me.btnOK.CornerRadius = 7
        Me.btnOK.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Dark
        Me.btnOK.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnOK.DrawBGColor = False
        Me.btnOK.DropDownContextMenuStrip = Nothing
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnOK.Highlight = True
        Me.btnOK.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnOK.Image = Nothing
        Me.btnOK.Location = New System.Drawing.Point(399, 269)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Selected = False
        Me.btnOK.ShowFocus = True
        Me.btnOK.Size = New System.Drawing.Size(87, 25)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Toggleable = False
        Me.btnOK.UseDarkStyle = False
        Me.btnOK.UseTPStyle = True
        '
        'btnCancel
        '
        Me.btnCancel.AntiAlias = False
        Me.btnCancel.AsHyperlink = False
        Me.btnCancel.AutoAdjustImageColor = True
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnCancel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCancel.ButtonAlpha = 255
        Me.btnCancel.ButtonText = "Cancel"
        Me.btnCancel.CornerRadius = 7
        Me.btnCancel.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Dark
        Me.btnCancel.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnCancel.DrawBGColor = False
        Me.btnCancel.DropDownContextMenuStrip = Nothing
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Highlight = True
        Me.btnCancel.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnCancel.Image = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(304, 269)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Selected = False
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(87, 25)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Toggleable = False
        Me.btnCancel.UseDarkStyle = False
        Me.btnCancel.UseTPStyle = True
        '
        'lblPointsData
        '
        Me.lblPointsData.BackColor = System.Drawing.Color.Transparent
        Me.lblPointsData.Location = New System.Drawing.Point(385, 146)
        Me.lblPointsData.Name = "lblPointsData"
        Me.lblPointsData.Size = New System.Drawing.Size(73, 14)
        Me.lblPointsData.TabIndex = 19
        Me.lblPointsData.Text = "0"
        Me.lblPointsData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPercentageData
        '
        Me.lblPercentageData.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentageData.Location = New System.Drawing.Point(392, 121)
        Me.lblPercentageData.Name = "lblPercentageData"
        Me.lblPercentageData.Size = New System.Drawing.Size(76, 14)
        Me.lblPercentageData.TabIndex = 18
        Me.lblPercentageData.Text = "0%"
        Me.lblPercentageData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPoints
        '
        Me.lblPoints.BackColor = System.Drawing.Color.Transparent
        Me.lblPoints.Location = New System.Drawing.Point(294, 146)
        Me.lblPoints.Name = "lblPoints"
        Me.lblPoints.Size = New System.Drawing.Size(76, 14)
        Me.lblPoints.TabIndex = 17
        Me.lblPoints.Text = "Points:"
        Me.lblPoints.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPercentage
        '
        Me.lblPercentage.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentage.Location = New System.Drawing.Point(294, 121)
        Me.lblPercentage.Name = "lblPercentage"
        Me.lblPercentage.Size = New System.Drawing.Size(84, 14)
        Me.lblPercentage.TabIndex = 16
        Me.lblPercentage.Text = "Percentage:"
        Me.lblPercentage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboVersions
        '
        Me.cboVersions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVersions.FormattingEnabled = True
        Me.cboVersions.Location = New System.Drawing.Point(281, 80)
        Me.cboVersions.Name = "cboVersions"
        Me.cboVersions.Size = New System.Drawing.Size(179, 21)
        Me.cboVersions.TabIndex = 15
        '
        'dgvResponses
        '
        Me.dgvResponses.AllowUserToAddRows = False
        Me.dgvResponses.AllowUserToDeleteRows = False
        Me.dgvResponses.AllowUserToResizeRows = False
        Me.dgvResponses.BackgroundColor = System.Drawing.Color.White
        Me.dgvResponses.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvResponses.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colQuestion, Me.colResponse})
        Me.dgvResponses.Location = New System.Drawing.Point(44, 80)
        Me.dgvResponses.Name = "dgvResponses"
        Me.dgvResponses.ReadOnly = True
        Me.dgvResponses.RowHeadersVisible = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvResponses.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvResponses.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvResponses.Size = New System.Drawing.Size(230, 160)
        Me.dgvResponses.TabIndex = 14
        '
        'colQuestion
        '
        Me.colQuestion.Frozen = True
        Me.colQuestion.HeaderText = "Question"
        Me.colQuestion.Name = "colQuestion"
        Me.colQuestion.ReadOnly = True
        Me.colQuestion.Width = 70
        '
        'colResponse
        '
        Me.colResponse.Frozen = True
        Me.colResponse.HeaderText = "Response"
        Me.colResponse.Name = "colResponse"
        Me.colResponse.ReadOnly = True
        '
        'lblDescriptionMessage
        '
        Me.lblDescriptionMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblDescriptionMessage.Location = New System.Drawing.Point(41, 38)
        Me.lblDescriptionMessage.Name = "lblDescriptionMessage"
        Me.lblDescriptionMessage.Size = New System.Drawing.Size(420, 39)
        Me.lblDescriptionMessage.TabIndex = 0
        Me.lblDescriptionMessage.Text = "(481516) has submitted an invalid version code (101). Select a valid version to r" & _
            "e-align the responses to a valid version."
        '
        'frmValidateVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 306)
        Me.Controls.Add(Me.pnlMain)
        Me.DrawGlossGradient = False
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.InvertDrawGradientFill = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmValidateVersion"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmValidateVersion"
        Me.pnlMain.ResumeLayout(False)
        CType(Me.dgvResponses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As TorleVia.TPPanel
    Friend WithEvents lblDescriptionMessage As System.Windows.Forms.Label
    Friend WithEvents lblPoints As System.Windows.Forms.Label
    Friend WithEvents lblPercentage As System.Windows.Forms.Label
    Friend WithEvents cboVersions As System.Windows.Forms.ComboBox
    Friend WithEvents dgvResponses As System.Windows.Forms.DataGridView
    Friend WithEvents lblPointsData As System.Windows.Forms.Label
    Friend WithEvents lblPercentageData As System.Windows.Forms.Label
    Friend WithEvents colQuestion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colResponse As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnOK As CYVIRO.TTButton
    Friend WithEvents btnCancel As CYVIRO.TTButton
End Class
