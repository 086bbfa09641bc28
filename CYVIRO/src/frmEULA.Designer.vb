<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEULA
    Inherits TTForm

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
        Me.chkAccept = New System.Windows.Forms.CheckBox()
        Me.btnDecline = New CYVIRO.TTButton()
        Me.btnAcceptClose = New CYVIRO.TTButton()
        Me.btnPrint = New CYVIRO.TTButton()
        Me.webEula = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'chkAccept
        '
        Me.chkAccept.AutoSize = True
        Me.chkAccept.Location = New System.Drawing.Point(12, 388)
        Me.chkAccept.Name = "chkAccept"
        Me.chkAccept.Size = New System.Drawing.Size(239, 17)
        Me.chkAccept.TabIndex = 0
        Me.chkAccept.Text = "I have read the End User License Agreement"
        Me.chkAccept.UseVisualStyleBackColor = True
        '
        'btnDecline
        '
        Me.btnDecline.AntiAlias = False
        Me.btnDecline.AsHyperlink = False
        Me.btnDecline.AutoAdjustImageColor = True
        Me.btnDecline.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnDecline.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDecline.ButtonAlpha = 255
        Me.btnDecline.ButtonText = "Decline"
        Me.btnDecline.CornerRadius = 7
        Me.btnDecline.DefaultImageColor = Common.DefaultImageColor.Black
        Me.btnDecline.DisplayMenuArrow = Common.MenuArrow.None
        Me.btnDecline.DrawBGColor = False
        Me.btnDecline.DropDownContextMenuStrip = Nothing
        Me.btnDecline.Highlight = True
        Me.btnDecline.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnDecline.Image = Nothing
        Me.btnDecline.Location = New System.Drawing.Point(283, 382)
        Me.btnDecline.Name = "btnDecline"
        Me.btnDecline.Selected = False
        Me.btnDecline.ShowFocus = True
        Me.btnDecline.Size = New System.Drawing.Size(90, 23)
        Me.btnDecline.TabIndex = 1
        Me.btnDecline.Toggleable = False
        Me.btnDecline.UseDarkStyle = False
        Me.btnDecline.UseTPStyle = True
        '
        'btnAcceptClose
        '
        Me.btnAcceptClose.AntiAlias = False
        Me.btnAcceptClose.AsHyperlink = False
        Me.btnAcceptClose.AutoAdjustImageColor = True
        Me.btnAcceptClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnAcceptClose.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAcceptClose.ButtonAlpha = 255
        Me.btnAcceptClose.ButtonText = "Accept"
        Me.btnAcceptClose.CornerRadius = 7
        Me.btnAcceptClose.DefaultImageColor = Common.DefaultImageColor.Black
        Me.btnAcceptClose.DisplayMenuArrow = Common.MenuArrow.None
        Me.btnAcceptClose.DrawBGColor = False
        Me.btnAcceptClose.DropDownContextMenuStrip = Nothing
        Me.btnAcceptClose.Enabled = False
        Me.btnAcceptClose.Highlight = True
        Me.btnAcceptClose.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnAcceptClose.Image = Nothing
        Me.btnAcceptClose.Location = New System.Drawing.Point(391, 382)
        Me.btnAcceptClose.Name = "btnAcceptClose"
        Me.btnAcceptClose.Selected = False
        Me.btnAcceptClose.ShowFocus = True
        Me.btnAcceptClose.Size = New System.Drawing.Size(90, 23)
        Me.btnAcceptClose.TabIndex = 2
        Me.btnAcceptClose.Toggleable = False
        Me.btnAcceptClose.UseDarkStyle = False
        Me.btnAcceptClose.UseTPStyle = True
        '
        'btnPrint
        '
        Me.btnPrint.AntiAlias = False
        Me.btnPrint.AsHyperlink = False
        Me.btnPrint.AutoAdjustImageColor = True
        Me.btnPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnPrint.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPrint.ButtonAlpha = 255
        Me.btnPrint.ButtonText = "Print"
        Me.btnPrint.CornerRadius = 7
        Me.btnPrint.DefaultImageColor = Common.DefaultImageColor.Black
        Me.btnPrint.DisplayMenuArrow = Common.MenuArrow.None
        Me.btnPrint.DrawBGColor = False
        Me.btnPrint.DropDownContextMenuStrip = Nothing
        Me.btnPrint.Highlight = True
        Me.btnPrint.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnPrint.Image = Nothing
        Me.btnPrint.Location = New System.Drawing.Point(391, 331)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Selected = False
        Me.btnPrint.ShowFocus = True
        Me.btnPrint.Size = New System.Drawing.Size(90, 23)
        Me.btnPrint.TabIndex = 3
        Me.btnPrint.Toggleable = False
        Me.btnPrint.UseDarkStyle = False
        Me.btnPrint.UseTPStyle = True
        '
        'webEula
        '
        Me.webEula.Location = New System.Drawing.Point(12, 21)
        Me.webEula.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webEula.Name = "webEula"
        Me.webEula.Size = New System.Drawing.Size(469, 304)
        Me.webEula.TabIndex = 4
        '
        'frmEULA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(493, 417)
        Me.Controls.Add(Me.webEula)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnAcceptClose)
        Me.Controls.Add(Me.btnDecline)
        Me.Controls.Add(Me.chkAccept)
        Me.Name = "frmEULA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DraleZa License Agreement"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkAccept As System.Windows.Forms.CheckBox
    Friend WithEvents btnDecline As CYVIRO.TTButton
    Friend WithEvents btnAcceptClose As CYVIRO.TTButton
    Friend WithEvents btnPrint As CYVIRO.TTButton
    Friend WithEvents webEula As System.Windows.Forms.WebBrowser
End Class
