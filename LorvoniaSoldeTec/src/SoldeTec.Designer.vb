<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SoldeTec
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
        Me.components = New System.ComponentModel.Container
        Me.cboAvailableReports = New System.Windows.Forms.ComboBox
        Me.lblReportType = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cmnuPrint = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuExport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHtml = New System.Windows.Forms.ToolStripMenuItem
        Me.cboVersions = New System.Windows.Forms.ComboBox
        Me.oBrowser = New System.Windows.Forms.WebBrowser
        Me.sessionInfoBrowser = New System.Windows.Forms.WebBrowser
        Me.pnlRight = New CYVIRO.TTGradientPanel
        Me.btnClose = New CYVIRO.TTButton
        Me.lblZoom = New System.Windows.Forms.Label
        Me.lblOptions = New System.Windows.Forms.Label
        Me.cboZoom = New System.Windows.Forms.ComboBox
        Me.btnFind = New CYVIRO.TTButton
        Me.pnlReportOptions = New System.Windows.Forms.Panel
        Me.btnPrint = New CYVIRO.TTButton
        Me.btnData = New CYVIRO.TTButton
        Me.pnlTop.SuspendLayout()
        Me.cmnuPrint.SuspendLayout()
        Me.cmnuExport.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboAvailableReports
        '
        Me.cboAvailableReports.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAvailableReports.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAvailableReports.FormattingEnabled = True
        Me.cboAvailableReports.Location = New System.Drawing.Point(680, 23)
        Me.cboAvailableReports.Name = "cboAvailableReports"
        Me.cboAvailableReports.Size = New System.Drawing.Size(196, 21)
        Me.cboAvailableReports.TabIndex = 0
        '
        'lblReportType
        '
        Me.lblReportType.AutoSize = True
        Me.lblReportType.BackColor = System.Drawing.Color.White
        Me.lblReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportType.Location = New System.Drawing.Point(27, 60)
        Me.lblReportType.Name = "lblReportType"
        Me.lblReportType.Size = New System.Drawing.Size(0, 24)
        Me.lblReportType.TabIndex = 11
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTop.Controls.Add(Me.btnPrint)
        Me.pnlTop.Controls.Add(Me.btnData)
        Me.pnlTop.Controls.Add(Me.cboVersions)
        Me.pnlTop.Controls.Add(Me.cboAvailableReports)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(890, 70)
        Me.pnlTop.TabIndex = 9
        '
        'cmnuPrint
        '
        Me.cmnuPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPreview, Me.mnuPrint})
        Me.cmnuPrint.Name = "cmnuPrint"
        Me.cmnuPrint.Size = New System.Drawing.Size(116, 48)
        '
        'mnuPreview
        '
        Me.mnuPreview.Name = "mnuPreview"
        Me.mnuPreview.Size = New System.Drawing.Size(115, 22)
        Me.mnuPreview.Text = "Preview"
        '
        'mnuPrint
        '
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(115, 22)
        Me.mnuPrint.Text = "Print"
        '
        'cmnuExport
        '
        Me.cmnuExport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CSVToolStripMenuItem, Me.ExcelToolStripMenuItem, Me.mnuHtml})
        Me.cmnuExport.Name = "cmnuExport"
        Me.cmnuExport.Size = New System.Drawing.Size(153, 92)
        '
        'CSVToolStripMenuItem
        '
        Me.CSVToolStripMenuItem.Name = "CSVToolStripMenuItem"
        Me.CSVToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CSVToolStripMenuItem.Text = "CSV"
        '
        'ExcelToolStripMenuItem
        '
        Me.ExcelToolStripMenuItem.Name = "ExcelToolStripMenuItem"
        Me.ExcelToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExcelToolStripMenuItem.Text = "Excel"
        '
        'mnuHtml
        '
        Me.mnuHtml.Name = "mnuHtml"
        Me.mnuHtml.Size = New System.Drawing.Size(152, 22)
        Me.mnuHtml.Text = "HTML"
        '
        'cboVersions
        '
        Me.cboVersions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboVersions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVersions.FormattingEnabled = True
        Me.cboVersions.Location = New System.Drawing.Point(549, 23)
        Me.cboVersions.Name = "cboVersions"
        Me.cboVersions.Size = New System.Drawing.Size(117, 21)
        Me.cboVersions.TabIndex = 22
        '
        'oBrowser
        '
        Me.oBrowser.AllowWebBrowserDrop = False
        Me.oBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.oBrowser.IsWebBrowserContextMenuEnabled = False
        Me.oBrowser.Location = New System.Drawing.Point(0, 176)
        Me.oBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.oBrowser.Name = "oBrowser"
        Me.oBrowser.Size = New System.Drawing.Size(664, 312)
        Me.oBrowser.TabIndex = 15
        Me.oBrowser.WebBrowserShortcutsEnabled = False
        '
        'sessionInfoBrowser
        '
        Me.sessionInfoBrowser.AllowWebBrowserDrop = False
        Me.sessionInfoBrowser.Dock = System.Windows.Forms.DockStyle.Top
        Me.sessionInfoBrowser.IsWebBrowserContextMenuEnabled = False
        Me.sessionInfoBrowser.Location = New System.Drawing.Point(0, 70)
        Me.sessionInfoBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.sessionInfoBrowser.Name = "sessionInfoBrowser"
        Me.sessionInfoBrowser.ScrollBarsEnabled = False
        Me.sessionInfoBrowser.Size = New System.Drawing.Size(664, 106)
        Me.sessionInfoBrowser.TabIndex = 16
        Me.sessionInfoBrowser.WebBrowserShortcutsEnabled = False
        '
        'pnlRight
        '
        Me.pnlRight.BackColor = System.Drawing.Color.Transparent
        Me.pnlRight.Blend = False
        Me.pnlRight.BlendFactors = New Single() {0.0!, 0.3!, 0.7!, 1.0!}
        Me.pnlRight.BlendPositions = New Single() {0.0!, 0.5!, 0.5!, 1.0!}
        Me.pnlRight.Border = True
        Me.pnlRight.BorderColor = System.Drawing.Color.Black
        Me.pnlRight.BorderEdges = New Boolean() {True, False, True, True}
        Me.pnlRight.BorderThickness = 1
        Me.pnlRight.Color1 = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnlRight.Color2 = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnlRight.Controls.Add(Me.btnClose)
        Me.pnlRight.Controls.Add(Me.lblZoom)
        Me.pnlRight.Controls.Add(Me.lblOptions)
        Me.pnlRight.Controls.Add(Me.cboZoom)
        Me.pnlRight.Controls.Add(Me.btnFind)
        Me.pnlRight.Controls.Add(Me.pnlReportOptions)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRight.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.pnlRight.Location = New System.Drawing.Point(664, 70)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Radius = 0
        Me.pnlRight.Size = New System.Drawing.Size(226, 418)
        Me.pnlRight.TabIndex = 23
        Me.pnlRight.UseGradient = True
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
        Me.btnClose.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnClose.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnClose.DrawBGColor = False
        Me.btnClose.DropDownContextMenuStrip = Nothing
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.Black
        Me.btnClose.Highlight = True
        Me.btnClose.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnClose.Image = Nothing
        Me.btnClose.Location = New System.Drawing.Point(132, 382)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Selected = False
        Me.btnClose.ShowFocus = True
        Me.btnClose.Size = New System.Drawing.Size(82, 22)
        Me.btnClose.TabIndex = 38
        Me.btnClose.Toggleable = False
        Me.btnClose.UseDarkStyle = False
        Me.btnClose.UseTPStyle = True
        '
        'lblZoom
        '
        Me.lblZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblZoom.AutoSize = True
        Me.lblZoom.Location = New System.Drawing.Point(112, 14)
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.Size = New System.Drawing.Size(37, 13)
        Me.lblZoom.TabIndex = 37
        Me.lblZoom.Text = "Zoom:"
        Me.lblZoom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOptions
        '
        Me.lblOptions.AutoSize = True
        Me.lblOptions.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptions.Location = New System.Drawing.Point(10, 46)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(55, 14)
        Me.lblOptions.TabIndex = 36
        Me.lblOptions.Text = "Options"
        '
        'cboZoom
        '
        Me.cboZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboZoom.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboZoom.FormattingEnabled = True
        Me.cboZoom.Items.AddRange(New Object() {"50%", "75%", "100%", "125%", "150%", "175%", "200%", "225%", "250%", "275%", "300%"})
        Me.cboZoom.Location = New System.Drawing.Point(152, 10)
        Me.cboZoom.Name = "cboZoom"
        Me.cboZoom.Size = New System.Drawing.Size(61, 22)
        Me.cboZoom.TabIndex = 35
        '
        'btnFind
        '
        Me.btnFind.AntiAlias = False
        Me.btnFind.AsHyperlink = False
        Me.btnFind.AutoAdjustImageColor = True
        Me.btnFind.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnFind.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnFind.ButtonAlpha = 255
        Me.btnFind.ButtonText = "Find"
        Me.btnFind.CornerRadius = 7
        Me.btnFind.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnFind.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnFind.DrawBGColor = False
        Me.btnFind.DropDownContextMenuStrip = Nothing
        Me.btnFind.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFind.ForeColor = System.Drawing.Color.Black
        Me.btnFind.Highlight = True
        Me.btnFind.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnFind.Image = Nothing
        Me.btnFind.Location = New System.Drawing.Point(11, 10)
        Me.btnFind.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Selected = False
        Me.btnFind.ShowFocus = True
        Me.btnFind.Size = New System.Drawing.Size(71, 22)
        Me.btnFind.TabIndex = 34
        Me.btnFind.Toggleable = False
        Me.btnFind.UseDarkStyle = False
        Me.btnFind.UseTPStyle = True
        '
        'pnlReportOptions
        '
        Me.pnlReportOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlReportOptions.Location = New System.Drawing.Point(1, 63)
        Me.pnlReportOptions.Name = "pnlReportOptions"
        Me.pnlReportOptions.Size = New System.Drawing.Size(224, 352)
        Me.pnlReportOptions.TabIndex = 12
        '
        'btnPrint
        '
        Me.btnPrint.AntiAlias = False
        Me.btnPrint.AsHyperlink = False
        Me.btnPrint.AutoAdjustImageColor = True
        Me.btnPrint.BackColor = System.Drawing.Color.Transparent
        Me.btnPrint.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPrint.ButtonAlpha = 0
        Me.btnPrint.ButtonText = "Print"
        Me.btnPrint.CornerRadius = 5
        Me.btnPrint.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnPrint.DisplayMenuArrow = CYVIRO.Common.MenuArrow.Right
        Me.btnPrint.DrawBGColor = False
        Me.btnPrint.DropDownContextMenuStrip = Me.cmnuPrint
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnPrint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnPrint.Highlight = True
        Me.btnPrint.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnPrint.Image = Global.Lorvonia.SoldeTec.My.Resources.Resources.Print
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPrint.Location = New System.Drawing.Point(87, 7)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Selected = False
        Me.btnPrint.ShowBorder = False
        Me.btnPrint.ShowFocus = False
        Me.btnPrint.Size = New System.Drawing.Size(68, 56)
        Me.btnPrint.TabIndex = 34
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPrint.Toggleable = False
        Me.btnPrint.UseDarkStyle = False
        Me.btnPrint.UseTPStyle = False
        '
        'btnData
        '
        Me.btnData.AntiAlias = False
        Me.btnData.AsHyperlink = False
        Me.btnData.AutoAdjustImageColor = True
        Me.btnData.BackColor = System.Drawing.Color.Transparent
        Me.btnData.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnData.ButtonAlpha = 0
        Me.btnData.ButtonText = "Export"
        Me.btnData.CornerRadius = 5
        Me.btnData.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnData.DisplayMenuArrow = CYVIRO.Common.MenuArrow.Right
        Me.btnData.DrawBGColor = False
        Me.btnData.DropDownContextMenuStrip = Me.cmnuExport
        Me.btnData.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnData.Highlight = True
        Me.btnData.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnData.Image = Global.Lorvonia.SoldeTec.My.Resources.Resources.Export_32
        Me.btnData.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnData.Location = New System.Drawing.Point(11, 7)
        Me.btnData.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnData.Name = "btnData"
        Me.btnData.Selected = False
        Me.btnData.ShowBorder = False
        Me.btnData.ShowFocus = False
        Me.btnData.Size = New System.Drawing.Size(68, 56)
        Me.btnData.TabIndex = 33
        Me.btnData.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnData.Toggleable = False
        Me.btnData.UseDarkStyle = False
        Me.btnData.UseTPStyle = False
        '
        'SoldeTec
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.Controls.Add(Me.oBrowser)
        Me.Controls.Add(Me.sessionInfoBrowser)
        Me.Controls.Add(Me.lblReportType)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SoldeTec"
        Me.Size = New System.Drawing.Size(890, 488)
        Me.pnlTop.ResumeLayout(False)
        Me.cmnuPrint.ResumeLayout(False)
        Me.cmnuExport.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.pnlRight.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents oBrowser As System.Windows.Forms.WebBrowser
    Public WithEvents cboAvailableReports As System.Windows.Forms.ComboBox
    Friend WithEvents pnlReportOptions As System.Windows.Forms.Panel
    Friend WithEvents lblReportType As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents sessionInfoBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents cboVersions As System.Windows.Forms.ComboBox
    Friend WithEvents cmnuExport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlRight As CYVIRO.TTGradientPanel
    Friend WithEvents btnFind As CYVIRO.TTButton
    Friend WithEvents cboZoom As System.Windows.Forms.ComboBox
    Friend WithEvents lblZoom As System.Windows.Forms.Label
    Friend WithEvents lblOptions As System.Windows.Forms.Label
    Friend WithEvents btnClose As CYVIRO.TTButton
    Friend WithEvents btnData As CYVIRO.TTButton
    Friend WithEvents btnPrint As CYVIRO.TTButton
    Friend WithEvents cmnuPrint As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHtml As System.Windows.Forms.ToolStripMenuItem

End Class
