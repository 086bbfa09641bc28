<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucAcuityImport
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblDistrict = New System.Windows.Forms.Label()
        Me.cboDistrict = New System.Windows.Forms.ComboBox()
        Me.lblSchool = New System.Windows.Forms.Label()
        Me.cboSchool = New System.Windows.Forms.ComboBox()
        Me.lblClass = New System.Windows.Forms.Label()
        Me.cboClass = New System.Windows.Forms.ComboBox()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.cboSubject = New System.Windows.Forms.ComboBox()
        Me.lblAssessment = New System.Windows.Forms.Label()
        Me.cboAssessment = New System.Windows.Forms.ComboBox()
        Me.lblAssignments = New System.Windows.Forms.Label()
        Me.dgvAssignments = New System.Windows.Forms.DataGridView()
        Me.colChecked = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStartDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEndDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnDeselectAll = New System.Windows.Forms.Button()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.gbAssessment = New CYVIRO.TTGroupBox()
        CType(Me.dgvAssignments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbAssessment.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDistrict
        '
        Me.lblDistrict.BackColor = System.Drawing.Color.Transparent
        Me.lblDistrict.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDistrict.Location = New System.Drawing.Point(18, 20)
        Me.lblDistrict.Name = "lblDistrict"
        Me.lblDistrict.Size = New System.Drawing.Size(100, 17)
        Me.lblDistrict.TabIndex = 0
        Me.lblDistrict.Text = "District:"
        Me.lblDistrict.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboDistrict
        '
        Me.cboDistrict.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDistrict.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDistrict.FormattingEnabled = True
        Me.cboDistrict.Location = New System.Drawing.Point(124, 19)
        Me.cboDistrict.Name = "cboDistrict"
        Me.cboDistrict.Size = New System.Drawing.Size(363, 21)
        Me.cboDistrict.TabIndex = 1
        '
        'lblSchool
        '
        Me.lblSchool.BackColor = System.Drawing.Color.Transparent
        Me.lblSchool.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSchool.Location = New System.Drawing.Point(18, 47)
        Me.lblSchool.Name = "lblSchool"
        Me.lblSchool.Size = New System.Drawing.Size(100, 17)
        Me.lblSchool.TabIndex = 2
        Me.lblSchool.Text = "School:"
        Me.lblSchool.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSchool
        '
        Me.cboSchool.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSchool.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSchool.FormattingEnabled = True
        Me.cboSchool.Location = New System.Drawing.Point(124, 46)
        Me.cboSchool.Name = "cboSchool"
        Me.cboSchool.Size = New System.Drawing.Size(363, 21)
        Me.cboSchool.TabIndex = 3
        '
        'lblClass
        '
        Me.lblClass.BackColor = System.Drawing.Color.Transparent
        Me.lblClass.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblClass.Location = New System.Drawing.Point(18, 74)
        Me.lblClass.Name = "lblClass"
        Me.lblClass.Size = New System.Drawing.Size(100, 17)
        Me.lblClass.TabIndex = 4
        Me.lblClass.Text = "Class:"
        Me.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboClass
        '
        Me.cboClass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClass.FormattingEnabled = True
        Me.cboClass.Location = New System.Drawing.Point(124, 73)
        Me.cboClass.Name = "cboClass"
        Me.cboClass.Size = New System.Drawing.Size(363, 21)
        Me.cboClass.TabIndex = 5
        '
        'lblSubject
        '
        Me.lblSubject.BackColor = System.Drawing.Color.Transparent
        Me.lblSubject.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSubject.Location = New System.Drawing.Point(18, 101)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(100, 17)
        Me.lblSubject.TabIndex = 6
        Me.lblSubject.Text = "Subject:"
        Me.lblSubject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSubject
        '
        Me.cboSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSubject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubject.FormattingEnabled = True
        Me.cboSubject.Location = New System.Drawing.Point(124, 100)
        Me.cboSubject.Name = "cboSubject"
        Me.cboSubject.Size = New System.Drawing.Size(363, 21)
        Me.cboSubject.TabIndex = 7
        '
        'lblAssessment
        '
        Me.lblAssessment.BackColor = System.Drawing.Color.Transparent
        Me.lblAssessment.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAssessment.Location = New System.Drawing.Point(18, 128)
        Me.lblAssessment.Name = "lblAssessment"
        Me.lblAssessment.Size = New System.Drawing.Size(100, 17)
        Me.lblAssessment.TabIndex = 8
        Me.lblAssessment.Text = "Assessment:"
        Me.lblAssessment.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboAssessment
        '
        Me.cboAssessment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAssessment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAssessment.FormattingEnabled = True
        Me.cboAssessment.Location = New System.Drawing.Point(124, 127)
        Me.cboAssessment.Name = "cboAssessment"
        Me.cboAssessment.Size = New System.Drawing.Size(363, 21)
        Me.cboAssessment.TabIndex = 9
        '
        'lblAssignments
        '
        Me.lblAssignments.BackColor = System.Drawing.Color.Transparent
        Me.lblAssignments.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAssignments.Location = New System.Drawing.Point(18, 154)
        Me.lblAssignments.Name = "lblAssignments"
        Me.lblAssignments.Size = New System.Drawing.Size(100, 17)
        Me.lblAssignments.TabIndex = 10
        Me.lblAssignments.Text = "Assignments:"
        Me.lblAssignments.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgvAssignments
        '
        Me.dgvAssignments.AllowUserToAddRows = False
        Me.dgvAssignments.AllowUserToDeleteRows = False
        Me.dgvAssignments.AllowUserToResizeRows = False
        Me.dgvAssignments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvAssignments.BackgroundColor = System.Drawing.Color.White
        Me.dgvAssignments.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvAssignments.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvAssignments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAssignments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colChecked, Me.colName, Me.colStartDate, Me.colEndDate})
        Me.dgvAssignments.Location = New System.Drawing.Point(124, 154)
        Me.dgvAssignments.Name = "dgvAssignments"
        Me.dgvAssignments.RowHeadersVisible = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvAssignments.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvAssignments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvAssignments.Size = New System.Drawing.Size(360, 115)
        Me.dgvAssignments.TabIndex = 64
        '
        'colChecked
        '
        Me.colChecked.HeaderText = ""
        Me.colChecked.Name = "colChecked"
        Me.colChecked.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colChecked.Width = 20
        '
        'colName
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.colName.DefaultCellStyle = DataGridViewCellStyle5
        Me.colName.HeaderText = "Assignment Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colName.Width = 140
        '
        'colStartDate
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.colStartDate.DefaultCellStyle = DataGridViewCellStyle6
        Me.colStartDate.HeaderText = "Start Date"
        Me.colStartDate.Name = "colStartDate"
        Me.colStartDate.ReadOnly = True
        Me.colStartDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colStartDate.Width = 90
        '
        'colEndDate
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.colEndDate.DefaultCellStyle = DataGridViewCellStyle7
        Me.colEndDate.HeaderText = "End Date"
        Me.colEndDate.Name = "colEndDate"
        Me.colEndDate.ReadOnly = True
        Me.colEndDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colEndDate.Width = 90
        '
        'btnDeselectAll
        '
        Me.btnDeselectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeselectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeselectAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDeselectAll.Location = New System.Drawing.Point(222, 274)
        Me.btnDeselectAll.Name = "btnDeselectAll"
        Me.btnDeselectAll.Size = New System.Drawing.Size(92, 23)
        Me.btnDeselectAll.TabIndex = 21
        Me.btnDeselectAll.Text = "Deselect All"
        Me.btnDeselectAll.UseVisualStyleBackColor = True
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSelectAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSelectAll.Location = New System.Drawing.Point(124, 274)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(92, 23)
        Me.btnSelectAll.TabIndex = 65
        Me.btnSelectAll.Text = "Select All"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'gbAssessment
        '
        Me.gbAssessment.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbAssessment.BorderThickness = 1
        Me.gbAssessment.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.gbAssessment.Controls.Add(Me.btnDeselectAll)
        Me.gbAssessment.Controls.Add(Me.dgvAssignments)
        Me.gbAssessment.Controls.Add(Me.btnSelectAll)
        Me.gbAssessment.Controls.Add(Me.lblAssignments)
        Me.gbAssessment.Controls.Add(Me.cboAssessment)
        Me.gbAssessment.Controls.Add(Me.lblAssessment)
        Me.gbAssessment.Controls.Add(Me.cboSubject)
        Me.gbAssessment.Controls.Add(Me.lblSubject)
        Me.gbAssessment.Controls.Add(Me.cboClass)
        Me.gbAssessment.Controls.Add(Me.lblClass)
        Me.gbAssessment.Controls.Add(Me.cboSchool)
        Me.gbAssessment.Controls.Add(Me.lblSchool)
        Me.gbAssessment.Controls.Add(Me.cboDistrict)
        Me.gbAssessment.Controls.Add(Me.lblDistrict)
        Me.gbAssessment.CornerRadius = 12
        Me.gbAssessment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbAssessment.DrawGradientBox = False
        Me.gbAssessment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gbAssessment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbAssessment.GradientColor1 = System.Drawing.Color.Empty
        Me.gbAssessment.GradientColor2 = System.Drawing.Color.Empty
        Me.gbAssessment.Location = New System.Drawing.Point(0, 0)
        Me.gbAssessment.Name = "gbAssessment"
        Me.gbAssessment.Size = New System.Drawing.Size(490, 302)
        Me.gbAssessment.TabIndex = 22
        Me.gbAssessment.TabStop = False
        Me.gbAssessment.Tag = ""
        Me.gbAssessment.Text = "Select a district, school, class, subject, assessment, and at least one assignme" & _
            "nt to continue"
        Me.gbAssessment.TextBackColor = System.Drawing.Color.White
        Me.gbAssessment.TitleInBorder = False
        '
        'ucAcuityImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbAssessment)
        Me.Name = "ucAcuityImport"
        Me.Size = New System.Drawing.Size(490, 302)
        CType(Me.dgvAssignments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAssessment.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDistrict As System.Windows.Forms.Label
    Friend WithEvents cboDistrict As System.Windows.Forms.ComboBox
    Friend WithEvents lblSchool As System.Windows.Forms.Label
    Friend WithEvents cboSchool As System.Windows.Forms.ComboBox
    Friend WithEvents lblClass As System.Windows.Forms.Label
    Friend WithEvents cboClass As System.Windows.Forms.ComboBox
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents cboSubject As System.Windows.Forms.ComboBox
    Friend WithEvents lblAssessment As System.Windows.Forms.Label
    Friend WithEvents cboAssessment As System.Windows.Forms.ComboBox
    Friend WithEvents lblAssignments As System.Windows.Forms.Label
    Friend WithEvents dgvAssignments As System.Windows.Forms.DataGridView
    Friend WithEvents colChecked As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStartDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEndDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnDeselectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents gbAssessment As CYVIRO.TTGroupBox

End Class
