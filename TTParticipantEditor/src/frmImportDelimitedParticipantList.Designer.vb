<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportDelimitedParticipantList
    Inherits CYVIRO.TTForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gridViewImportPreview As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancel As CYVIRO.TTButton
    Friend WithEvents btnImport As CYVIRO.TTButton
    Friend WithEvents radioBtnTab As System.Windows.Forms.RadioButton
    Friend WithEvents radioBtnComma As System.Windows.Forms.RadioButton
    Friend WithEvents lblTextQualifier As System.Windows.Forms.Label
    Friend WithEvents cboStartingRow As System.Windows.Forms.ComboBox
    Friend WithEvents lblStartingRow As System.Windows.Forms.Label
    Friend WithEvents txtOther As System.Windows.Forms.TextBox
    Friend WithEvents radioBtnOther As System.Windows.Forms.RadioButton
    Friend WithEvents lblStartingCol As System.Windows.Forms.Label
    Friend WithEvents cboStartingCol As System.Windows.Forms.ComboBox
    Friend WithEvents cboTextQualifier As System.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.radioBtnTab = New System.Windows.Forms.RadioButton()
        Me.radioBtnComma = New System.Windows.Forms.RadioButton()
        Me.cboUserIdHeader = New System.Windows.Forms.ComboBox()
        Me.lblUserIdHeader = New System.Windows.Forms.Label()
        Me.lblDeviceIdHeader = New System.Windows.Forms.Label()
        Me.cboDeviceIdHeader = New System.Windows.Forms.ComboBox()
        Me.lblContainsHeaders = New System.Windows.Forms.Label()
        Me.cbxContainsHeaders = New System.Windows.Forms.CheckBox()
        Me.lblStartingCol = New System.Windows.Forms.Label()
        Me.cboStartingCol = New System.Windows.Forms.ComboBox()
        Me.lblStartingRow = New System.Windows.Forms.Label()
        Me.cboStartingRow = New System.Windows.Forms.ComboBox()
        Me.lblTextQualifier = New System.Windows.Forms.Label()
        Me.cboTextQualifier = New System.Windows.Forms.ComboBox()
        Me.txtOther = New System.Windows.Forms.TextBox()
        Me.radioBtnOther = New System.Windows.Forms.RadioButton()
        Me.gridViewImportPreview = New System.Windows.Forms.DataGridView()
        Me.btnCancel = New CYVIRO.TTButton()
        Me.btnImport = New CYVIRO.TTButton()
        Me.lblPreview = New CYVIRO.TTLabel()
        Me.gbDelimiter = New CYVIRO.TTGroupBox()
        Me.gbData = New CYVIRO.TTGroupBox()
        CType(Me.gridViewImportPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDelimiter.SuspendLayout()
        Me.gbData.SuspendLayout()
        Me.SuspendLayout()
        '
        'radioBtnTab
        '
        Me.radioBtnTab.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radioBtnTab.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioBtnTab.ForeColor = System.Drawing.Color.White
        Me.radioBtnTab.Location = New System.Drawing.Point(144, 31)
        Me.radioBtnTab.Name = "radioBtnTab"
        Me.radioBtnTab.Size = New System.Drawing.Size(58, 24)
        Me.radioBtnTab.TabIndex = 1
        Me.radioBtnTab.Tag = "0"
        Me.radioBtnTab.Text = "Tab"
        '
        'radioBtnComma
        '
        Me.radioBtnComma.Checked = True
        Me.radioBtnComma.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radioBtnComma.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioBtnComma.ForeColor = System.Drawing.Color.White
        Me.radioBtnComma.Location = New System.Drawing.Point(20, 31)
        Me.radioBtnComma.Name = "radioBtnComma"
        Me.radioBtnComma.Size = New System.Drawing.Size(67, 24)
        Me.radioBtnComma.TabIndex = 2
        Me.radioBtnComma.TabStop = True
        Me.radioBtnComma.Tag = "1"
        Me.radioBtnComma.Text = "Comma"
        '
        'cboUserIdHeader
        '
        Me.cboUserIdHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserIdHeader.Enabled = False
        Me.cboUserIdHeader.Location = New System.Drawing.Point(462, 66)
        Me.cboUserIdHeader.Name = "cboUserIdHeader"
        Me.cboUserIdHeader.Size = New System.Drawing.Size(104, 22)
        Me.cboUserIdHeader.TabIndex = 24
        '
        'lblUserIdHeader
        '
        Me.lblUserIdHeader.AutoSize = True
        Me.lblUserIdHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblUserIdHeader.Location = New System.Drawing.Point(407, 70)
        Me.lblUserIdHeader.Name = "lblUserIdHeader"
        Me.lblUserIdHeader.Size = New System.Drawing.Size(49, 14)
        Me.lblUserIdHeader.TabIndex = 23
        Me.lblUserIdHeader.Text = "User ID:"
        '
        'lblDeviceIdHeader
        '
        Me.lblDeviceIdHeader.AutoSize = True
        Me.lblDeviceIdHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblDeviceIdHeader.Location = New System.Drawing.Point(165, 70)
        Me.lblDeviceIdHeader.Name = "lblDeviceIdHeader"
        Me.lblDeviceIdHeader.Size = New System.Drawing.Size(63, 14)
        Me.lblDeviceIdHeader.TabIndex = 22
        Me.lblDeviceIdHeader.Text = "Device ID:"
        '
        'cboDeviceIdHeader
        '
        Me.cboDeviceIdHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeviceIdHeader.Enabled = False
        Me.cboDeviceIdHeader.Location = New System.Drawing.Point(235, 66)
        Me.cboDeviceIdHeader.Name = "cboDeviceIdHeader"
        Me.cboDeviceIdHeader.Size = New System.Drawing.Size(104, 22)
        Me.cboDeviceIdHeader.TabIndex = 21
        '
        'lblContainsHeaders
        '
        Me.lblContainsHeaders.AutoSize = True
        Me.lblContainsHeaders.BackColor = System.Drawing.Color.Transparent
        Me.lblContainsHeaders.Location = New System.Drawing.Point(15, 70)
        Me.lblContainsHeaders.Name = "lblContainsHeaders"
        Me.lblContainsHeaders.Size = New System.Drawing.Size(103, 14)
        Me.lblContainsHeaders.TabIndex = 20
        Me.lblContainsHeaders.Text = "Contains Headers"
        '
        'cbxContainsHeaders
        '
        Me.cbxContainsHeaders.AutoSize = True
        Me.cbxContainsHeaders.Location = New System.Drawing.Point(125, 70)
        Me.cbxContainsHeaders.Name = "cbxContainsHeaders"
        Me.cbxContainsHeaders.Size = New System.Drawing.Size(15, 14)
        Me.cbxContainsHeaders.TabIndex = 19
        Me.cbxContainsHeaders.UseVisualStyleBackColor = True
        '
        'lblStartingCol
        '
        Me.lblStartingCol.BackColor = System.Drawing.Color.Transparent
        Me.lblStartingCol.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartingCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartingCol.Location = New System.Drawing.Point(370, 24)
        Me.lblStartingCol.Name = "lblStartingCol"
        Me.lblStartingCol.Size = New System.Drawing.Size(90, 21)
        Me.lblStartingCol.TabIndex = 18
        Me.lblStartingCol.Text = "Starting Column:"
        Me.lblStartingCol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStartingCol
        '
        Me.cboStartingCol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartingCol.Items.AddRange(New Object() {1, 0})
        Me.cboStartingCol.Location = New System.Drawing.Point(463, 24)
        Me.cboStartingCol.Name = "cboStartingCol"
        Me.cboStartingCol.Size = New System.Drawing.Size(103, 22)
        Me.cboStartingCol.TabIndex = 17
        '
        'lblStartingRow
        '
        Me.lblStartingRow.BackColor = System.Drawing.Color.Transparent
        Me.lblStartingRow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartingRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartingRow.Location = New System.Drawing.Point(153, 26)
        Me.lblStartingRow.Name = "lblStartingRow"
        Me.lblStartingRow.Size = New System.Drawing.Size(75, 18)
        Me.lblStartingRow.TabIndex = 16
        Me.lblStartingRow.Text = "Starting Row:"
        Me.lblStartingRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboStartingRow
        '
        Me.cboStartingRow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartingRow.Items.AddRange(New Object() {1, 0})
        Me.cboStartingRow.Location = New System.Drawing.Point(235, 24)
        Me.cboStartingRow.Name = "cboStartingRow"
        Me.cboStartingRow.Size = New System.Drawing.Size(104, 22)
        Me.cboStartingRow.TabIndex = 15
        '
        'lblTextQualifier
        '
        Me.lblTextQualifier.BackColor = System.Drawing.Color.Transparent
        Me.lblTextQualifier.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextQualifier.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTextQualifier.Location = New System.Drawing.Point(391, 35)
        Me.lblTextQualifier.Name = "lblTextQualifier"
        Me.lblTextQualifier.Size = New System.Drawing.Size(80, 16)
        Me.lblTextQualifier.TabIndex = 14
        Me.lblTextQualifier.Text = "Text Qualifier:"
        Me.lblTextQualifier.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTextQualifier
        '
        Me.cboTextQualifier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTextQualifier.Items.AddRange(New Object() {"(None)", """", "'"})
        Me.cboTextQualifier.Location = New System.Drawing.Point(475, 33)
        Me.cboTextQualifier.Name = "cboTextQualifier"
        Me.cboTextQualifier.Size = New System.Drawing.Size(63, 22)
        Me.cboTextQualifier.TabIndex = 13
        '
        'txtOther
        '
        Me.txtOther.Enabled = False
        Me.txtOther.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOther.Location = New System.Drawing.Point(307, 33)
        Me.txtOther.MaxLength = 1
        Me.txtOther.Name = "txtOther"
        Me.txtOther.Size = New System.Drawing.Size(24, 20)
        Me.txtOther.TabIndex = 12
        '
        'radioBtnOther
        '
        Me.radioBtnOther.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radioBtnOther.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radioBtnOther.ForeColor = System.Drawing.Color.White
        Me.radioBtnOther.Location = New System.Drawing.Point(256, 31)
        Me.radioBtnOther.Name = "radioBtnOther"
        Me.radioBtnOther.Size = New System.Drawing.Size(49, 24)
        Me.radioBtnOther.TabIndex = 11
        Me.radioBtnOther.Tag = "2"
        Me.radioBtnOther.Text = "Other"
        '
        'gridViewImportPreview
        '
        Me.gridViewImportPreview.AllowUserToAddRows = False
        Me.gridViewImportPreview.AllowUserToDeleteRows = False
        Me.gridViewImportPreview.AllowUserToResizeRows = False
        Me.gridViewImportPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridViewImportPreview.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.gridViewImportPreview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridViewImportPreview.Location = New System.Drawing.Point(15, 232)
        Me.gridViewImportPreview.Name = "gridViewImportPreview"
        Me.gridViewImportPreview.ReadOnly = True
        Me.gridViewImportPreview.RowHeadersVisible = False
        Me.gridViewImportPreview.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.gridViewImportPreview.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.gridViewImportPreview.ShowCellErrors = False
        Me.gridViewImportPreview.ShowCellToolTips = False
        Me.gridViewImportPreview.ShowEditingIcon = False
        Me.gridViewImportPreview.ShowRowErrors = False
        Me.gridViewImportPreview.Size = New System.Drawing.Size(610, 174)
        Me.gridViewImportPreview.TabIndex = 32
        '
        'btnCancel
        '
        Me.btnCancel.AsHyperlink = False
        Me.btnCancel.AutoAdjustImageColor = True
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnCancel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCancel.ButtonAlpha = 255
        Me.btnCancel.ButtonText = "Cancel"
        Me.btnCancel.CornerRadius = 7
        Me.btnCancel.DefaultImageColor = CYVIRO.Common.DefaultImageColor.None
        Me.btnCancel.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnCancel.DrawBGColor = False
        Me.btnCancel.DropDownContextMenuStrip = Nothing
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnCancel.Image = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(529, 419)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Selected = False
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(96, 22)
        Me.btnCancel.TabIndex = 33
        Me.btnCancel.Toggleable = False
        Me.btnCancel.UseDarkStyle = True
        Me.btnCancel.UseTPStyle = True
        '
        'btnImport
        '
        Me.btnImport.AsHyperlink = False
        Me.btnImport.AutoAdjustImageColor = True
        Me.btnImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnImport.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnImport.ButtonAlpha = 255
        Me.btnImport.ButtonText = "Import"
        Me.btnImport.CornerRadius = 7
        Me.btnImport.DefaultImageColor = CYVIRO.Common.DefaultImageColor.None
        Me.btnImport.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnImport.DrawBGColor = False
        Me.btnImport.DropDownContextMenuStrip = Nothing
        Me.btnImport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImport.ForeColor = System.Drawing.Color.White
        Me.btnImport.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnImport.Image = Nothing
        Me.btnImport.Location = New System.Drawing.Point(414, 419)
        Me.btnImport.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Selected = False
        Me.btnImport.ShowFocus = True
        Me.btnImport.Size = New System.Drawing.Size(96, 22)
        Me.btnImport.TabIndex = 34
        Me.btnImport.Toggleable = False
        Me.btnImport.UseDarkStyle = True
        Me.btnImport.UseTPStyle = True
        '
        'lblPreview
        '
        Me.lblPreview.AutoSize = True
        Me.lblPreview.BackColor = System.Drawing.Color.Transparent
        Me.lblPreview.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreview.ForeColor = System.Drawing.Color.DimGray
        Me.lblPreview.Location = New System.Drawing.Point(14, 213)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(61, 13)
        Me.lblPreview.TabIndex = 45
        Me.lblPreview.Text = "Preview:"
        '
        'gbDelimiter
        '
        Me.gbDelimiter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbDelimiter.BorderThickness = 1
        Me.gbDelimiter.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.gbDelimiter.Controls.Add(Me.txtOther)
        Me.gbDelimiter.Controls.Add(Me.radioBtnComma)
        Me.gbDelimiter.Controls.Add(Me.radioBtnTab)
        Me.gbDelimiter.Controls.Add(Me.radioBtnOther)
        Me.gbDelimiter.Controls.Add(Me.lblTextQualifier)
        Me.gbDelimiter.Controls.Add(Me.cboTextQualifier)
        Me.gbDelimiter.CornerRadius = 12
        Me.gbDelimiter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDelimiter.Location = New System.Drawing.Point(15, 5)
        Me.gbDelimiter.Name = "gbDelimiter"
        Me.gbDelimiter.Size = New System.Drawing.Size(610, 80)
        Me.gbDelimiter.TabIndex = 25
        Me.gbDelimiter.TabStop = False
        Me.gbDelimiter.Text = "Delimiter"
        Me.gbDelimiter.TextBackColor = System.Drawing.Color.White
        Me.gbDelimiter.TitleInBorder = True
        '
        'gbData
        '
        Me.gbData.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbData.BorderThickness = 1
        Me.gbData.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.gbData.Controls.Add(Me.cboUserIdHeader)
        Me.gbData.Controls.Add(Me.lblUserIdHeader)
        Me.gbData.Controls.Add(Me.lblStartingRow)
        Me.gbData.Controls.Add(Me.cboStartingRow)
        Me.gbData.Controls.Add(Me.lblDeviceIdHeader)
        Me.gbData.Controls.Add(Me.cboDeviceIdHeader)
        Me.gbData.Controls.Add(Me.cboStartingCol)
        Me.gbData.Controls.Add(Me.lblStartingCol)
        Me.gbData.Controls.Add(Me.lblContainsHeaders)
        Me.gbData.Controls.Add(Me.cbxContainsHeaders)
        Me.gbData.CornerRadius = 12
        Me.gbData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbData.Location = New System.Drawing.Point(15, 92)
        Me.gbData.Name = "gbData"
        Me.gbData.Size = New System.Drawing.Size(610, 105)
        Me.gbData.TabIndex = 46
        Me.gbData.TabStop = False
        Me.gbData.Text = "Data"
        Me.gbData.TextBackColor = System.Drawing.Color.White
        Me.gbData.TitleInBorder = True
        '
        'frmImportDelimitedParticipantList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(642, 453)
        Me.Controls.Add(Me.gbData)
        Me.Controls.Add(Me.lblPreview)
        Me.Controls.Add(Me.gbDelimiter)
        Me.Controls.Add(Me.gridViewImportPreview)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnCancel)
        Me.DrawGlossGradient = False
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InvertDrawGradientFill = True
        Me.KeyPreview = True
        Me.Name = "frmImportDelimitedParticipantList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import File"
        Me.TopMost = True
        CType(Me.gridViewImportPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDelimiter.ResumeLayout(False)
        Me.gbDelimiter.PerformLayout()
        Me.gbData.ResumeLayout(False)
        Me.gbData.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblContainsHeaders As System.Windows.Forms.Label
    Friend WithEvents cbxContainsHeaders As System.Windows.Forms.CheckBox
    Friend WithEvents lblDeviceIdHeader As System.Windows.Forms.Label
    Friend WithEvents cboDeviceIdHeader As System.Windows.Forms.ComboBox
    Friend WithEvents cboUserIdHeader As System.Windows.Forms.ComboBox
    Friend WithEvents lblUserIdHeader As System.Windows.Forms.Label
    Friend WithEvents lblPreview As CYVIRO.TTLabel
    Friend WithEvents gbDelimiter As CYVIRO.TTGroupBox
    Friend WithEvents gbData As CYVIRO.TTGroupBox
End Class
