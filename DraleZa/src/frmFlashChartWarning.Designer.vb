<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFlashChartWarning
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
        Me.TtLabel1 = New CYVIRO.TTLabel()
        Me.TtLabel2 = New CYVIRO.TTLabel()
        Me.btnClose = New CYVIRO.TTButton()
        Me.lnkAdobeFlashPlayer = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'TtLabel1
        '
        Me.TtLabel1.ForeColor = System.Drawing.Color.Black
        Me.TtLabel1.Location = New System.Drawing.Point(12, 22)
        Me.TtLabel1.Name = "TtLabel1"
        Me.TtLabel1.Size = New System.Drawing.Size(268, 55)
        Me.TtLabel1.TabIndex = 0
        Me.TtLabel1.Text = "Animated 2D/3D charts require Adobe Flash Player to be installed on Internet Expl" & _
            "orer."
        '
        'TtLabel2
        '
        Me.TtLabel2.AutoSize = True
        Me.TtLabel2.ForeColor = System.Drawing.Color.Black
        Me.TtLabel2.Location = New System.Drawing.Point(12, 64)
        Me.TtLabel2.Name = "TtLabel2"
        Me.TtLabel2.Size = New System.Drawing.Size(212, 13)
        Me.TtLabel2.TabIndex = 1
        Me.TtLabel2.Text = "Click below to download the latest version:"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.AntiAlias = False
        Me.btnClose.AsHyperlink = False
        Me.btnClose.AutoAdjustImageColor = True
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnClose.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClose.ButtonAlpha = 255
        Me.btnClose.ButtonText = "Close"
        Me.btnClose.CornerRadius = 7
        Me.btnClose.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Dark
        Me.btnClose.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnClose.DrawBGColor = False
        Me.btnClose.DropDownContextMenuStrip = Nothing
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Highlight = True
        Me.btnClose.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnClose.Image = Nothing
        Me.btnClose.Location = New System.Drawing.Point(216, 170)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Selected = False
        Me.btnClose.ShowFocus = True
        Me.btnClose.Size = New System.Drawing.Size(70, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Toggleable = False
        Me.btnClose.UseDarkStyle = False
        Me.btnClose.UseTPStyle = True
        '
        'lnkAdobeFlashPlayer
        '
        Me.lnkAdobeFlashPlayer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkAdobeFlashPlayer.Location = New System.Drawing.Point(5, 97)
        Me.lnkAdobeFlashPlayer.Name = "lnkAdobeFlashPlayer"
        Me.lnkAdobeFlashPlayer.Size = New System.Drawing.Size(275, 19)
        Me.lnkAdobeFlashPlayer.TabIndex = 70
        Me.lnkAdobeFlashPlayer.TabStop = True
        Me.lnkAdobeFlashPlayer.Text = "http://get.adobe.com/flashplayer/"
        Me.lnkAdobeFlashPlayer.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmFlashChartWarning
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(300, 205)
        Me.Controls.Add(Me.lnkAdobeFlashPlayer)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.TtLabel2)
        Me.Controls.Add(Me.TtLabel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmFlashChartWarning"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DraleZa"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TtLabel1 As CYVIRO.TTLabel
    Friend WithEvents TtLabel2 As CYVIRO.TTLabel
    Friend WithEvents btnClose As CYVIRO.TTButton
    Friend WithEvents lnkAdobeFlashPlayer As System.Windows.Forms.LinkLabel
End Class
