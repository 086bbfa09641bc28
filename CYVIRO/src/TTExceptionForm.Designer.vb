<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTExceptionForm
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
        Me.btnContinue = New CYVIRO.TTButton()
        Me.btnExit = New CYVIRO.TTButton()
        Me.lblError = New CYVIRO.TTLabel()
        Me.btnDetails = New CYVIRO.TTButton()
        Me.txtDetails = New System.Windows.Forms.TextBox()
        Me.pnlMain = New CYVIRO.TTPanel()
        Me.pnlDetails = New CYVIRO.TTPanel()
        Me.pnlMidLayer = New System.Windows.Forms.Panel()
        Me.pnlMain.SuspendLayout()
        Me.pnlDetails.SuspendLayout()
        Me.pnlMidLayer.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnContinue
        '
        Me.btnContinue.AntiAlias = False
        Me.btnContinue.AsHyperlink = False
        Me.btnContinue.AutoAdjustImageColor = True
        Me.btnContinue.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnContinue.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnContinue.ButtonAlpha = 255
        Me.btnContinue.ButtonText = "Continue"
        Me.btnContinue.CornerRadius = 7
        Me.btnContinue.DefaultImageColor = Common.DefaultImageColor.Black
        Me.btnContinue.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnContinue.DisplayMenuArrow = Common.MenuArrow.None
        Me.btnContinue.DrawBGColor = False
        Me.btnContinue.DropDownContextMenuStrip = Nothing
        Me.btnContinue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinue.ForeColor = System.Drawing.Color.White
        Me.btnContinue.Highlight = True
        Me.btnContinue.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnContinue.Image = Nothing
        Me.btnContinue.Location = New System.Drawing.Point(253, 75)
        Me.btnContinue.Margin = New System.Windows.Forms.Padding(4)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Selected = False
        Me.btnContinue.ShowFocus = True
        Me.btnContinue.Size = New System.Drawing.Size(75, 23)
        Me.btnContinue.TabIndex = 0
        Me.btnContinue.Toggleable = False
        Me.btnContinue.UseDarkStyle = False
        Me.btnContinue.UseTPStyle = True
        '
        'btnExit
        '
        Me.btnExit.AntiAlias = False
        Me.btnExit.AsHyperlink = False
        Me.btnExit.AutoAdjustImageColor = True
        Me.btnExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnExit.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnExit.ButtonAlpha = 255
        Me.btnExit.ButtonText = "Exit"
        Me.btnExit.CornerRadius = 7
        Me.btnExit.DefaultImageColor = Common.DefaultImageColor.Black
        Me.btnExit.DisplayMenuArrow = Common.MenuArrow.None
        Me.btnExit.DrawBGColor = False
        Me.btnExit.DropDownContextMenuStrip = Nothing
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.Highlight = True
        Me.btnExit.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnExit.Image = Nothing
        Me.btnExit.Location = New System.Drawing.Point(346, 75)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Selected = False
        Me.btnExit.ShowFocus = True
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Toggleable = False
        Me.btnExit.UseDarkStyle = False
        Me.btnExit.UseTPStyle = True
        '
        'lblError
        '
        Me.lblError.BackColor = System.Drawing.Color.Transparent
        Me.lblError.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.Black
        Me.lblError.Location = New System.Drawing.Point(26, 9)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(410, 53)
        Me.lblError.TabIndex = 2
        Me.lblError.Text = "An Unhandled Exception has occurred.   We recommend you Exit the application and " & _
            "restart.  If the Exception persists please contact our Tech Support at..."
        '
        'btnDetails
        '
        Me.btnDetails.AntiAlias = False
        Me.btnDetails.AsHyperlink = False
        Me.btnDetails.AutoAdjustImageColor = True
        Me.btnDetails.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnDetails.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDetails.ButtonAlpha = 255
        Me.btnDetails.ButtonText = "Details"
        Me.btnDetails.CornerRadius = 7
        Me.btnDetails.DefaultImageColor = Common.DefaultImageColor.Black
        Me.btnDetails.DisplayMenuArrow = Common.MenuArrow.None
        Me.btnDetails.DrawBGColor = False
        Me.btnDetails.DropDownContextMenuStrip = Nothing
        Me.btnDetails.ForeColor = System.Drawing.Color.White
        Me.btnDetails.Highlight = True
        Me.btnDetails.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnDetails.Image = Nothing
        Me.btnDetails.Location = New System.Drawing.Point(29, 75)
        Me.btnDetails.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.Selected = False
        Me.btnDetails.ShowFocus = True
        Me.btnDetails.Size = New System.Drawing.Size(75, 23)
        Me.btnDetails.TabIndex = 3
        Me.btnDetails.Toggleable = False
        Me.btnDetails.UseDarkStyle = False
        Me.btnDetails.UseTPStyle = True
        '
        'txtDetails
        '
        Me.txtDetails.BackColor = System.Drawing.Color.LightGray
        Me.txtDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDetails.ForeColor = System.Drawing.Color.Black
        Me.txtDetails.Location = New System.Drawing.Point(0, 0)
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ReadOnly = True
        Me.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDetails.Size = New System.Drawing.Size(428, 219)
        Me.txtDetails.TabIndex = 4
        Me.txtDetails.Visible = False
        '
        'pnlMain
        '
        Me.pnlMain.BorderColor = System.Drawing.Color.Gray
        Me.pnlMain.Controls.Add(Me.lblError)
        Me.pnlMain.Controls.Add(Me.btnContinue)
        Me.pnlMain.Controls.Add(Me.btnDetails)
        Me.pnlMain.Controls.Add(Me.btnExit)
        Me.pnlMain.DrawCustomBorder = False
        Me.pnlMain.DrawGlossGradient = False
        Me.pnlMain.DrawPill = False
        Me.pnlMain.FillArea = False
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.PillFillColor = System.Drawing.Color.White
        Me.pnlMain.PillHeight = 8
        Me.pnlMain.PillText = Nothing
        Me.pnlMain.Size = New System.Drawing.Size(452, 108)
        Me.pnlMain.TabIndex = 5
        Me.pnlMain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlDetails
        '
        Me.pnlDetails.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlDetails.BorderColor = System.Drawing.Color.Gray
        Me.pnlDetails.Controls.Add(Me.pnlMidLayer)
        Me.pnlDetails.DrawCustomBorder = False
        Me.pnlDetails.DrawGlossGradient = False
        Me.pnlDetails.DrawPill = True
        Me.pnlDetails.FillArea = True
        Me.pnlDetails.InvertDrawGradientFill = True
        Me.pnlDetails.Location = New System.Drawing.Point(0, 108)
        Me.pnlDetails.Name = "pnlDetails"
        Me.pnlDetails.PillFillColor = System.Drawing.Color.White
        Me.pnlDetails.PillHeight = 207
        Me.pnlDetails.PillText = Nothing
        Me.pnlDetails.Size = New System.Drawing.Size(452, 237)
        Me.pnlDetails.TabIndex = 6
        Me.pnlDetails.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlMidLayer
        '
        Me.pnlMidLayer.BackColor = System.Drawing.Color.White
        Me.pnlMidLayer.Controls.Add(Me.txtDetails)
        Me.pnlMidLayer.Location = New System.Drawing.Point(12, 6)
        Me.pnlMidLayer.Name = "pnlMidLayer"
        Me.pnlMidLayer.Size = New System.Drawing.Size(428, 219)
        Me.pnlMidLayer.TabIndex = 5
        '
        'TTExceptionForm
        '
        Me.AcceptButton = Me.btnExit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnContinue
        Me.ClientSize = New System.Drawing.Size(452, 107)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlDetails)
        Me.Controls.Add(Me.pnlMain)
        Me.DrawGlossGradient = False
        Me.Name = "TTExceptionForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DraleZa Exception"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlDetails.ResumeLayout(False)
        Me.pnlMidLayer.ResumeLayout(False)
        Me.pnlMidLayer.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnContinue As TTButton
    Friend WithEvents btnExit As TTButton
    Friend WithEvents lblError As TTLabel
    Friend WithEvents btnDetails As TTButton
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents pnlMain As TTPanel
    Friend WithEvents pnlDetails As TTPanel
    Friend WithEvents pnlMidLayer As System.Windows.Forms.Panel

End Class
