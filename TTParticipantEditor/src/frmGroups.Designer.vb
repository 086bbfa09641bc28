<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroups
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
        Me.btnOK = New CYVIRO.TTButton()
        Me.btnCancel = New CYVIRO.TTButton()
        Me.cbxCompetition = New System.Windows.Forms.CheckBox()
        Me.lblGroupName = New CYVIRO.TTLabel()
        Me.txtGroupName = New System.Windows.Forms.TextBox()
        Me.lblGroupOptions = New CYVIRO.TTLabel()
        Me.txtGroupOptions = New System.Windows.Forms.TextBox()
        Me.btnAdd = New CYVIRO.TTButton()
        Me.lbxGroups = New System.Windows.Forms.ListBox()
        Me.btnRemove = New CYVIRO.TTButton()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.AsHyperlink = False
        Me.btnOK.AutoAdjustImageColor = True
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnOK.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnOK.ButtonAlpha = 255
        Me.btnOK.ButtonText = "OK"
        Me.btnOK.CornerRadius = 7
        Me.btnOK.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnOK.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnOK.DrawBGColor = False
        Me.btnOK.DropDownContextMenuStrip = Nothing
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnOK.Image = Nothing
        Me.btnOK.Location = New System.Drawing.Point(125, 221)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RoundCorners = CYVIRO.Common.Corners.All
        Me.btnOK.Selected = False
        Me.btnOK.ShowFocus = True
        Me.btnOK.Size = New System.Drawing.Size(90, 22)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Toggleable = False
        Me.btnOK.UseDarkStyle = True
        Me.btnOK.UseTPStyle = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.AsHyperlink = False
        Me.btnCancel.AutoAdjustImageColor = True
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnCancel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCancel.ButtonAlpha = 255
        Me.btnCancel.ButtonText = "Cancel"
        Me.btnCancel.CornerRadius = 7
        Me.btnCancel.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnCancel.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnCancel.DrawBGColor = False
        Me.btnCancel.DropDownContextMenuStrip = Nothing
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnCancel.Image = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(226, 221)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RoundCorners = CYVIRO.Common.Corners.All
        Me.btnCancel.Selected = False
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Size = New System.Drawing.Size(90, 22)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Toggleable = False
        Me.btnCancel.UseDarkStyle = True
        Me.btnCancel.UseTPStyle = True
        '
        'cbxCompetition
        '
        Me.cbxCompetition.AutoSize = True
        Me.cbxCompetition.BackColor = System.Drawing.Color.Transparent
        Me.cbxCompetition.ForeColor = System.Drawing.Color.Black
        Me.cbxCompetition.Location = New System.Drawing.Point(15, 188)
        Me.cbxCompetition.Name = "cbxCompetition"
        Me.cbxCompetition.Size = New System.Drawing.Size(140, 18)
        Me.cbxCompetition.TabIndex = 6
        Me.cbxCompetition.Text = "Use for Competitions"
        Me.cbxCompetition.UseVisualStyleBackColor = False
        '
        'lblGroupName
        '
        Me.lblGroupName.AutoSize = True
        Me.lblGroupName.BackColor = System.Drawing.Color.Transparent
        Me.lblGroupName.ForeColor = System.Drawing.Color.Black
        Me.lblGroupName.Location = New System.Drawing.Point(12, 18)
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Size = New System.Drawing.Size(204, 14)
        Me.lblGroupName.TabIndex = 9
        Me.lblGroupName.Text = "Demographic Grouping (ex. Gender):"
        '
        'txtGroupName
        '
        Me.txtGroupName.Location = New System.Drawing.Point(12, 36)
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(226, 20)
        Me.txtGroupName.TabIndex = 1
        '
        'lblGroupOptions
        '
        Me.lblGroupOptions.AutoSize = True
        Me.lblGroupOptions.BackColor = System.Drawing.Color.Transparent
        Me.lblGroupOptions.ForeColor = System.Drawing.Color.Black
        Me.lblGroupOptions.Location = New System.Drawing.Point(12, 68)
        Me.lblGroupOptions.Name = "lblGroupOptions"
        Me.lblGroupOptions.Size = New System.Drawing.Size(187, 14)
        Me.lblGroupOptions.TabIndex = 10
        Me.lblGroupOptions.Text = "Group Options (ex. Male, Female):"
        '
        'txtGroupOptions
        '
        Me.txtGroupOptions.Location = New System.Drawing.Point(12, 86)
        Me.txtGroupOptions.Name = "txtGroupOptions"
        Me.txtGroupOptions.Size = New System.Drawing.Size(226, 20)
        Me.txtGroupOptions.TabIndex = 2
        '
        'btnAdd
        '
        Me.btnAdd.AsHyperlink = False
        Me.btnAdd.AutoAdjustImageColor = True
        Me.btnAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnAdd.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAdd.ButtonAlpha = 255
        Me.btnAdd.ButtonText = "Add"
        Me.btnAdd.CornerRadius = 7
        Me.btnAdd.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnAdd.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnAdd.DrawBGColor = False
        Me.btnAdd.DropDownContextMenuStrip = Nothing
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnAdd.Image = Nothing
        Me.btnAdd.Location = New System.Drawing.Point(245, 86)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.RoundCorners = CYVIRO.Common.Corners.All
        Me.btnAdd.Selected = False
        Me.btnAdd.ShowFocus = True
        Me.btnAdd.Size = New System.Drawing.Size(71, 20)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Toggleable = False
        Me.btnAdd.UseDarkStyle = True
        Me.btnAdd.UseTPStyle = True
        '
        'lbxGroups
        '
        Me.lbxGroups.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbxGroups.FormattingEnabled = True
        Me.lbxGroups.ItemHeight = 14
        Me.lbxGroups.Location = New System.Drawing.Point(12, 127)
        Me.lbxGroups.Name = "lbxGroups"
        Me.lbxGroups.Size = New System.Drawing.Size(225, 44)
        Me.lbxGroups.TabIndex = 4
        '
        'btnRemove
        '
        Me.btnRemove.AsHyperlink = False
        Me.btnRemove.AutoAdjustImageColor = True
        Me.btnRemove.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.btnRemove.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRemove.ButtonAlpha = 255
        Me.btnRemove.ButtonText = "Remove"
        Me.btnRemove.CornerRadius = 7
        Me.btnRemove.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnRemove.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnRemove.DrawBGColor = False
        Me.btnRemove.DropDownContextMenuStrip = Nothing
        Me.btnRemove.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnRemove.Image = Nothing
        Me.btnRemove.Location = New System.Drawing.Point(245, 127)
        Me.btnRemove.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.RoundCorners = CYVIRO.Common.Corners.All
        Me.btnRemove.Selected = False
        Me.btnRemove.ShowFocus = True
        Me.btnRemove.Size = New System.Drawing.Size(71, 20)
        Me.btnRemove.TabIndex = 5
        Me.btnRemove.Toggleable = False
        Me.btnRemove.UseDarkStyle = True
        Me.btnRemove.UseTPStyle = True
        '
        'frmGroups
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(332, 256)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.lbxGroups)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtGroupOptions)
        Me.Controls.Add(Me.lblGroupOptions)
        Me.Controls.Add(Me.txtGroupName)
        Me.Controls.Add(Me.lblGroupName)
        Me.Controls.Add(Me.cbxCompetition)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.DrawGlossGradient = False
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InvertDrawGradientFill = True
        Me.Name = "frmGroups"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ""
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As CYVIRO.TTButton
    Friend WithEvents btnCancel As CYVIRO.TTButton
    Friend WithEvents cbxCompetition As System.Windows.Forms.CheckBox
    Friend WithEvents lblGroupName As CYVIRO.TTLabel
    Friend WithEvents txtGroupName As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupOptions As CYVIRO.TTLabel
    Friend WithEvents txtGroupOptions As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As CYVIRO.TTButton
    Friend WithEvents lbxGroups As System.Windows.Forms.ListBox
    Friend WithEvents btnRemove As CYVIRO.TTButton
End Class
