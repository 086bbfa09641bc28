<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintList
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
        Me.lvPListFields = New System.Windows.Forms.ListView()
        Me.Fields = New System.Windows.Forms.ColumnHeader()
        Me.pnlMain = New CYVIRO.TTPanel()
        Me.checkBoxCheckAll = New System.Windows.Forms.CheckBox()
        Me.cboPageOrientation = New System.Windows.Forms.ComboBox()
        Me.btnPreview = New CYVIRO.TTButton()
        Me.Button1 = New CYVIRO.TTButton()
        Me.btnCancel = New CYVIRO.TTButton()
        Me.btnPrint = New CYVIRO.TTButton()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlMain.SuspendLayout
        Me.SuspendLayout
        '
        'lvPListFields
        '
        Me.lvPListFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lvPListFields.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvPListFields.CheckBoxes = true
        Me.lvPListFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Fields})
        Me.lvPListFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lvPListFields.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvPListFields.Location = New System.Drawing.Point(33, 48)
        Me.lvPListFields.Name = "lvPListFields"
        Me.lvPListFields.Size = New System.Drawing.Size(401, 196)
        Me.lvPListFields.TabIndex = 4
        Me.lvPListFields.UseCompatibleStateImageBehavior = false
        Me.lvPListFields.View = System.Windows.Forms.View.Details
        '
        'Fields
        '
        Me.Fields.Text = ""
        Me.Fields.Width = 400
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.Transparent
        Me.pnlMain.BorderColor = System.Drawing.Color.Gray
        Me.pnlMain.Controls.Add(Me.lvPListFields)
        Me.pnlMain.Controls.Add(Me.checkBoxCheckAll)
        Me.pnlMain.Controls.Add(Me.cboPageOrientation)
        Me.pnlMain.Controls.Add(Me.btnPreview)
        Me.pnlMain.Controls.Add(Me.Button1)
        Me.pnlMain.Controls.Add(Me.btnCancel)
        Me.pnlMain.Controls.Add(Me.btnPrint)
        Me.pnlMain.Controls.Add(Me.lblTitle)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.DrawCustomBorder = false
        Me.pnlMain.DrawGlossGradient = false
        Me.pnlMain.DrawPill = false
        Me.pnlMain.FillArea = false
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.PillFillColor = System.Drawing.Color.White
        Me.pnlMain.PillHeight = 8
        Me.pnlMain.PillText = Nothing
        Me.pnlMain.Size = New System.Drawing.Size(465, 345)
        Me.pnlMain.TabIndex = 5
        Me.pnlMain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'checkBoxCheckAll
        '
        Me.checkBoxCheckAll.AutoSize = true
        Me.checkBoxCheckAll.BackColor = System.Drawing.Color.Transparent
        Me.checkBoxCheckAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.checkBoxCheckAll.ForeColor = System.Drawing.Color.Black
        Me.checkBoxCheckAll.Location = New System.Drawing.Point(37, 254)
        Me.checkBoxCheckAll.Name = "checkBoxCheckAll"
        Me.checkBoxCheckAll.Size = New System.Drawing.Size(112, 18)
        Me.checkBoxCheckAll.TabIndex = 8
        Me.checkBoxCheckAll.Text = "Select All Fields"
        Me.checkBoxCheckAll.UseVisualStyleBackColor = false
        '
        'cboPageOrientation
        '
        Me.cboPageOrientation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboPageOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPageOrientation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboPageOrientation.ForeColor = System.Drawing.Color.Black
        Me.cboPageOrientation.FormattingEnabled = true
        Me.cboPageOrientation.Location = New System.Drawing.Point(304, 256)
        Me.cboPageOrientation.Name = "cboPageOrientation"
        Me.cboPageOrientation.Size = New System.Drawing.Size(130, 22)
        Me.cboPageOrientation.TabIndex = 7
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnPreview.AsHyperlink = false
        Me.btnPreview.AutoAdjustImageColor = true
        Me.btnPreview.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
        Me.btnPreview.ButtonAlpha = 255
        Me.btnPreview.ButtonText = "Preview"
        Me.btnPreview.CornerRadius = 7
        Me.btnPreview.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnPreview.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnPreview.DrawBGColor = false
        Me.btnPreview.DropDownContextMenuStrip = Nothing
        Me.btnPreview.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnPreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPreview.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157,Byte),Integer), CType(CType(214,Byte),Integer), CType(CType(244,Byte),Integer))
        Me.btnPreview.Image = Nothing
        Me.btnPreview.Location = New System.Drawing.Point(45, 303)
        Me.btnPreview.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Selected = false
        Me.btnPreview.ShowFocus = true
        Me.btnPreview.Size = New System.Drawing.Size(120, 23)
        Me.btnPreview.TabIndex = 1
        Me.btnPreview.Toggleable = false
        Me.btnPreview.UseDarkStyle = false
        Me.btnPreview.UseTPStyle = true
        '
        'Button1
        '
        Me.Button1.AsHyperlink = false
        Me.Button1.AutoAdjustImageColor = true
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
        Me.Button1.ButtonAlpha = 255
        Me.Button1.ButtonText = "Print"
        Me.Button1.CornerRadius = 7
        Me.Button1.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.Button1.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.Button1.DrawBGColor = false
        Me.Button1.DropDownContextMenuStrip = Nothing
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157,Byte),Integer), CType(CType(214,Byte),Integer), CType(CType(244,Byte),Integer))
        Me.Button1.Image = Nothing
        Me.Button1.Location = New System.Drawing.Point(190, 142)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Selected = false
        Me.Button1.ShowFocus = true
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Toggleable = false
        Me.Button1.UseDarkStyle = false
        Me.Button1.UseTPStyle = true
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnCancel.AsHyperlink = false
        Me.btnCancel.AutoAdjustImageColor = true
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
        Me.btnCancel.ButtonAlpha = 255
        Me.btnCancel.ButtonText = "Cancel"
        Me.btnCancel.CornerRadius = 7
        Me.btnCancel.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnCancel.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnCancel.DrawBGColor = false
        Me.btnCancel.DropDownContextMenuStrip = Nothing
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157,Byte),Integer), CType(CType(214,Byte),Integer), CType(CType(244,Byte),Integer))
        Me.btnCancel.Image = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(314, 303)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Selected = false
        Me.btnCancel.ShowFocus = true
        Me.btnCancel.Size = New System.Drawing.Size(120, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Toggleable = false
        Me.btnCancel.UseDarkStyle = false
        Me.btnCancel.UseTPStyle = true
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnPrint.AsHyperlink = false
        Me.btnPrint.AutoAdjustImageColor = true
        Me.btnPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer), CType(CType(250,Byte),Integer))
        Me.btnPrint.ButtonAlpha = 255
        Me.btnPrint.ButtonText = "Print"
        Me.btnPrint.CornerRadius = 7
        Me.btnPrint.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnPrint.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnPrint.DrawBGColor = false
        Me.btnPrint.DropDownContextMenuStrip = Nothing
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPrint.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157,Byte),Integer), CType(CType(214,Byte),Integer), CType(CType(244,Byte),Integer))
        Me.btnPrint.Image = Nothing
        Me.btnPrint.Location = New System.Drawing.Point(180, 303)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Selected = false
        Me.btnPrint.ShowFocus = true
        Me.btnPrint.Size = New System.Drawing.Size(120, 23)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Toggleable = false
        Me.btnPrint.UseDarkStyle = false
        Me.btnPrint.UseTPStyle = true
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Location = New System.Drawing.Point(15, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(428, 31)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Available Participant List Fields"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmPrintList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237,Byte),Integer), CType(CType(237,Byte),Integer), CType(CType(237,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(465, 345)
        Me.Controls.Add(Me.pnlMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.MinimumSize = New System.Drawing.Size(471, 343)
        Me.Name = "frmPrintList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print Participant List"
        Me.pnlMain.ResumeLayout(false)
        Me.pnlMain.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents lvPListFields As System.Windows.Forms.ListView
    Friend WithEvents btnPrint As CYVIRO.TTButton
    Friend WithEvents Fields As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlMain As CYVIRO.TTPanel
    Friend WithEvents btnCancel As CYVIRO.TTButton
    Friend WithEvents btnPreview As CYVIRO.TTButton
    Friend WithEvents Button1 As CYVIRO.TTButton
    Friend WithEvents cboPageOrientation As System.Windows.Forms.ComboBox
    Friend WithEvents checkBoxCheckAll As System.Windows.Forms.CheckBox
End Class
