<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettingsPane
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettingsPane))
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.TTSlideSettings = New TTSlideSettings()
        Me.TtQuestionSettings = New SolveTor.TTQuestionSettings()
        Me.pnlBorder = New System.Windows.Forms.Panel()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.pnlFooter = New CYVIRO.TTPanel()
        Me.lblHeader2 = New System.Windows.Forms.Label()
        Me.pbxExpandCollapse2 = New System.Windows.Forms.PictureBox()
        Me.pnlHeader = New CYVIRO.TTPanel()
        Me.picConditionalBranching = New System.Windows.Forms.PictureBox()
        Me.lblHeader1 = New System.Windows.Forms.Label()
        Me.pbxExpandCollapse1 = New System.Windows.Forms.PictureBox()
        Me.pnlSettings.SuspendLayout()
        Me.pnlBorder.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        CType(Me.pbxExpandCollapse2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picConditionalBranching, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxExpandCollapse1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlSettings
        '
        Me.pnlSettings.AutoScroll = True
        Me.pnlSettings.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.pnlSettings.Controls.Add(Me.TTSlideSettings)
        Me.pnlSettings.Controls.Add(Me.TtQuestionSettings)
        Me.pnlSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSettings.Location = New System.Drawing.Point(0, 20)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Size = New System.Drawing.Size(217, 506)
        Me.pnlSettings.TabIndex = 5
        '
        'TTSlideSettings
        '
        Me.TTSlideSettings.AutoScroll = True
        Me.TTSlideSettings.AutoSize = True
        Me.TTSlideSettings.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TTSlideSettings.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TTSlideSettings.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TTSlideSettings.InDraleZa = False
        Me.TTSlideSettings.Location = New System.Drawing.Point(0, 0)
        Me.TTSlideSettings.Name = "TTSlideSettings"
        Me.TTSlideSettings.Size = New System.Drawing.Size(216, 25)
        Me.TTSlideSettings.TabIndex = 5
        '
        'TtQuestionSettings
        '
        Me.TtQuestionSettings.AutoScroll = True
        Me.TtQuestionSettings.AutoSize = True
        Me.TtQuestionSettings.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TtQuestionSettings.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TtQuestionSettings.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TtQuestionSettings.GroupingOptionsExpanded = True
        Me.TtQuestionSettings.InDraleZa = True
        Me.TtQuestionSettings.IsInSessionEditor = False
        Me.TtQuestionSettings.IsOffice2007 = False
        Me.TtQuestionSettings.Location = New System.Drawing.Point(0, 0)
        Me.TtQuestionSettings.Name = "TtQuestionSettings"
        Me.TtQuestionSettings.PollingOptionsExpanded = False
        Me.TtQuestionSettings.QuestionOptionsExpanded = True
        Me.TtQuestionSettings.ScoringOptionsExpanded = False
        Me.TtQuestionSettings.Size = New System.Drawing.Size(216, 25)
        Me.TtQuestionSettings.TabIndex = 4
        '
        'pnlBorder
        '
        Me.pnlBorder.Controls.Add(Me.pnlSettings)
        Me.pnlBorder.Controls.Add(Me.pnlBottom)
        Me.pnlBorder.Controls.Add(Me.pnlHeader)
        Me.pnlBorder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBorder.Location = New System.Drawing.Point(3, 3)
        Me.pnlBorder.Name = "pnlBorder"
        Me.pnlBorder.Size = New System.Drawing.Size(217, 544)
        Me.pnlBorder.TabIndex = 8
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.DarkOrange
        Me.pnlBottom.Controls.Add(Me.pnlFooter)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 526)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(217, 18)
        Me.pnlBottom.TabIndex = 8
        '
        'pnlFooter
        '
        Me.pnlFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pnlFooter.BorderColor = System.Drawing.Color.Gray
        Me.pnlFooter.Controls.Add(Me.lblHeader2)
        Me.pnlFooter.Controls.Add(Me.pbxExpandCollapse2)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.DrawCustomBorder = False
        Me.pnlFooter.DrawPill = True
        Me.pnlFooter.FillArea = False
        Me.pnlFooter.Location = New System.Drawing.Point(0, -2)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.PillFillColor = System.Drawing.Color.White
        Me.pnlFooter.PillHeight = 8
        Me.pnlFooter.PillText = Nothing
        Me.pnlFooter.Size = New System.Drawing.Size(217, 20)
        Me.pnlFooter.TabIndex = 7
        Me.pnlFooter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHeader2
        '
        Me.lblHeader2.AutoSize = True
        Me.lblHeader2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader2.Location = New System.Drawing.Point(4, 2)
        Me.lblHeader2.Name = "lblHeader2"
        Me.lblHeader2.Size = New System.Drawing.Size(105, 13)
        Me.lblHeader2.TabIndex = 2
        Me.lblHeader2.Text = "Slide Preferences"
        Me.lblHeader2.Visible = False
        '
        'pbxExpandCollapse2
        '
        Me.pbxExpandCollapse2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxExpandCollapse2.BackgroundImage = CType(resources.GetObject("pbxExpandCollapse2.BackgroundImage"), System.Drawing.Image)
        Me.pbxExpandCollapse2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbxExpandCollapse2.Location = New System.Drawing.Point(194, -1)
        Me.pbxExpandCollapse2.Name = "pbxExpandCollapse2"
        Me.pbxExpandCollapse2.Size = New System.Drawing.Size(23, 22)
        Me.pbxExpandCollapse2.TabIndex = 1
        Me.pbxExpandCollapse2.TabStop = False
        Me.pbxExpandCollapse2.Visible = False
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.pnlHeader.BorderColor = System.Drawing.Color.Gray
        Me.pnlHeader.Controls.Add(Me.picConditionalBranching)
        Me.pnlHeader.Controls.Add(Me.lblHeader1)
        Me.pnlHeader.Controls.Add(Me.pbxExpandCollapse1)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.DrawCustomBorder = False
        Me.pnlHeader.DrawPill = True
        Me.pnlHeader.FillArea = False
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PillFillColor = System.Drawing.Color.White
        Me.pnlHeader.PillHeight = 8
        Me.pnlHeader.PillText = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(217, 20)
        Me.pnlHeader.TabIndex = 6
        Me.pnlHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'picConditionalBranching
        '
        Me.picConditionalBranching.Image = My.Resources.Resources.Branching
        Me.picConditionalBranching.InitialImage = My.Resources.Resources.Branching
        Me.picConditionalBranching.Location = New System.Drawing.Point(172, 2)
        Me.picConditionalBranching.Name = "picConditionalBranching"
        Me.picConditionalBranching.Size = New System.Drawing.Size(20, 14)
        Me.picConditionalBranching.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picConditionalBranching.TabIndex = 2
        Me.picConditionalBranching.TabStop = False
        '
        'lblHeader1
        '
        Me.lblHeader1.AutoSize = True
        Me.lblHeader1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader1.Location = New System.Drawing.Point(4, 2)
        Me.lblHeader1.Name = "lblHeader1"
        Me.lblHeader1.Size = New System.Drawing.Size(105, 13)
        Me.lblHeader1.TabIndex = 1
        Me.lblHeader1.Text = "Slide Preferences"
        '
        'pbxExpandCollapse1
        '
        Me.pbxExpandCollapse1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbxExpandCollapse1.BackgroundImage = CType(resources.GetObject("pbxExpandCollapse1.BackgroundImage"), System.Drawing.Image)
        Me.pbxExpandCollapse1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbxExpandCollapse1.Location = New System.Drawing.Point(194, -2)
        Me.pbxExpandCollapse1.Name = "pbxExpandCollapse1"
        Me.pbxExpandCollapse1.Size = New System.Drawing.Size(23, 22)
        Me.pbxExpandCollapse1.TabIndex = 0
        Me.pbxExpandCollapse1.TabStop = False
        '
        'frmSettingsPane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(223, 550)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBorder)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(115, 300)
        Me.Name = "frmSettingsPane"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlSettings.PerformLayout()
        Me.pnlBorder.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlFooter.ResumeLayout(False)
        Me.pnlFooter.PerformLayout()
        CType(Me.pbxExpandCollapse2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picConditionalBranching, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxExpandCollapse1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TtQuestionSettings As SolveTor.TTQuestionSettings
    Private WithEvents pnlSettings As System.Windows.Forms.Panel
    Private WithEvents TTSlideSettings As TTSlideSettings
    Friend WithEvents pnlHeader As CYVIRO.TTPanel
    Friend WithEvents pnlFooter As CYVIRO.TTPanel
    Friend WithEvents pbxExpandCollapse1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBorder As System.Windows.Forms.Panel
    Friend WithEvents lblHeader1 As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pbxExpandCollapse2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblHeader2 As System.Windows.Forms.Label
    Friend WithEvents picConditionalBranching As System.Windows.Forms.PictureBox
End Class
