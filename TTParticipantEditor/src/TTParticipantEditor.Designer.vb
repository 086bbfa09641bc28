Partial Class TTParticipantEditor
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TTParticipantEditor))
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.btnSave = New CYVIRO.TTButton
        Me.btnPrint = New CYVIRO.TTButton
        Me.btnGroups = New CYVIRO.TTButton
        Me.cmnuGroups = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.btnColumns = New CYVIRO.TTButton
        Me.cmnuColumns = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddColumn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveColumn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRenameColumn = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlVerticalBar = New System.Windows.Forms.Panel
        Me.btnEdit = New CYVIRO.TTButton
        Me.cmnuEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClear = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem
        Me.lblPListName = New CYVIRO.TTLabel
        Me.btnRows = New CYVIRO.TTButton
        Me.cmnuRows = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddRow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveRow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDuplicateList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportCSV = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportTXT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportCSV = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportHTML = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuRCCellMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRCCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRCCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRCPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRCClearCell = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRCSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuRCColumnMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRCAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRCRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRCEditRename = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRCClearColumn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRCSort = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRCViewColumns = New System.Windows.Forms.ToolStripMenuItem
        Me.ofdPList = New System.Windows.Forms.OpenFileDialog
        Me.pnlFooter = New System.Windows.Forms.Panel
        Me.btnOpen = New CYVIRO.TTButton
        Me.btnSaveClose = New CYVIRO.TTButton
        Me.btnCancel = New CYVIRO.TTButton
        Me.TtDataGridView1 = New CYVIRO.TTDataGridView
        Me.pnlHeader.SuspendLayout()
        Me.cmnuGroups.SuspendLayout()
        Me.cmnuColumns.SuspendLayout()
        Me.cmnuEdit.SuspendLayout()
        Me.cmnuRows.SuspendLayout()
        Me.cmnuRCCellMenu.SuspendLayout()
        Me.cmnuRCColumnMenu.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        CType(Me.TtDataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        resources.ApplyResources(Me.pnlHeader, "pnlHeader")
        Me.pnlHeader.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeader.Controls.Add(Me.btnSave)
        Me.pnlHeader.Controls.Add(Me.btnPrint)
        Me.pnlHeader.Controls.Add(Me.btnGroups)
        Me.pnlHeader.Controls.Add(Me.btnColumns)
        Me.pnlHeader.Controls.Add(Me.pnlVerticalBar)
        Me.pnlHeader.Controls.Add(Me.btnEdit)
        Me.pnlHeader.Controls.Add(Me.lblPListName)
        Me.pnlHeader.Controls.Add(Me.btnRows)
        Me.pnlHeader.Name = "pnlHeader"
        '
        'btnSave
        '
        Me.btnSave.AntiAlias = False
        Me.btnSave.AsHyperlink = False
        Me.btnSave.AutoAdjustImageColor = True
        Me.btnSave.BackColor = System.Drawing.Color.Transparent
        Me.btnSave.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSave.ButtonAlpha = 0
        Me.btnSave.ButtonText = "Save"
        Me.btnSave.CornerRadius = 5
        Me.btnSave.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnSave.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnSave.DrawBGColor = False
        Me.btnSave.DropDownContextMenuStrip = Nothing
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnSave.Highlight = True
        Me.btnSave.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnSave.Image = Global.TTParticipantEditor.My.Resources.Resources.Save
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Selected = False
        Me.btnSave.ShowBorder = False
        Me.btnSave.ShowFocus = False
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.Toggleable = False
        Me.btnSave.UseDarkStyle = False
        Me.btnSave.UseTPStyle = False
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
        Me.btnPrint.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnPrint.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnPrint.DrawBGColor = False
        Me.btnPrint.DropDownContextMenuStrip = Nothing
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnPrint.Highlight = True
        Me.btnPrint.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnPrint.Image = Global.TTParticipantEditor.My.Resources.Resources.Print
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Selected = False
        Me.btnPrint.ShowBorder = False
        Me.btnPrint.ShowFocus = False
        Me.btnPrint.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPrint.Toggleable = False
        Me.btnPrint.UseDarkStyle = False
        Me.btnPrint.UseTPStyle = False
        '
        'btnGroups
        '
        Me.btnGroups.AntiAlias = False
        Me.btnGroups.AsHyperlink = False
        Me.btnGroups.AutoAdjustImageColor = True
        Me.btnGroups.BackColor = System.Drawing.Color.Transparent
        Me.btnGroups.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnGroups.ButtonAlpha = 0
        Me.btnGroups.ButtonText = "Demographic"
        Me.btnGroups.CornerRadius = 5
        Me.btnGroups.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnGroups.DisplayMenuArrow = CYVIRO.Common.MenuArrow.Triangle
        Me.btnGroups.DrawBGColor = False
        Me.btnGroups.DropDownContextMenuStrip = Me.cmnuGroups
        resources.ApplyResources(Me.btnGroups, "btnGroups")
        Me.btnGroups.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnGroups.Highlight = True
        Me.btnGroups.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnGroups.Image = Global.TTParticipantEditor.My.Resources.Resources.Demographics
        Me.btnGroups.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnGroups.Name = "btnGroups"
        Me.btnGroups.Selected = False
        Me.btnGroups.ShowBorder = False
        Me.btnGroups.ShowFocus = False
        Me.btnGroups.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnGroups.Toggleable = False
        Me.btnGroups.UseDarkStyle = False
        Me.btnGroups.UseTPStyle = False
        '
        'cmnuGroups
        '
        Me.cmnuGroups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddGroup, Me.mnuRemoveGroup, Me.mnuEditGroup})
        Me.cmnuGroups.Name = "cmnuGroups"
        resources.ApplyResources(Me.cmnuGroups, "cmnuGroups")
        '
        'mnuAddGroup
        '
        Me.mnuAddGroup.Name = "mnuAddGroup"
        resources.ApplyResources(Me.mnuAddGroup, "mnuAddGroup")
        '
        'mnuRemoveGroup
        '
        Me.mnuRemoveGroup.Name = "mnuRemoveGroup"
        resources.ApplyResources(Me.mnuRemoveGroup, "mnuRemoveGroup")
        '
        'mnuEditGroup
        '
        Me.mnuEditGroup.Name = "mnuEditGroup"
        resources.ApplyResources(Me.mnuEditGroup, "mnuEditGroup")
        '
        'btnColumns
        '
        Me.btnColumns.AntiAlias = False
        Me.btnColumns.AsHyperlink = False
        Me.btnColumns.AutoAdjustImageColor = True
        Me.btnColumns.BackColor = System.Drawing.Color.Transparent
        Me.btnColumns.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnColumns.ButtonAlpha = 0
        Me.btnColumns.ButtonText = "Column"
        Me.btnColumns.CornerRadius = 5
        Me.btnColumns.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnColumns.DisplayMenuArrow = CYVIRO.Common.MenuArrow.Triangle
        Me.btnColumns.DrawBGColor = False
        Me.btnColumns.DropDownContextMenuStrip = Me.cmnuColumns
        resources.ApplyResources(Me.btnColumns, "btnColumns")
        Me.btnColumns.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnColumns.Highlight = True
        Me.btnColumns.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnColumns.Image = Global.TTParticipantEditor.My.Resources.Resources.Column
        Me.btnColumns.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnColumns.Name = "btnColumns"
        Me.btnColumns.Selected = False
        Me.btnColumns.ShowBorder = False
        Me.btnColumns.ShowFocus = False
        Me.btnColumns.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnColumns.Toggleable = False
        Me.btnColumns.UseDarkStyle = False
        Me.btnColumns.UseTPStyle = False
        '
        'cmnuColumns
        '
        Me.cmnuColumns.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddColumn, Me.mnuRemoveColumn, Me.mnuRenameColumn})
        Me.cmnuColumns.Name = "cmnuColumns"
        resources.ApplyResources(Me.cmnuColumns, "cmnuColumns")
        '
        'mnuAddColumn
        '
        Me.mnuAddColumn.Name = "mnuAddColumn"
        resources.ApplyResources(Me.mnuAddColumn, "mnuAddColumn")
        '
        'mnuRemoveColumn
        '
        Me.mnuRemoveColumn.Name = "mnuRemoveColumn"
        resources.ApplyResources(Me.mnuRemoveColumn, "mnuRemoveColumn")
        '
        'mnuRenameColumn
        '
        Me.mnuRenameColumn.Name = "mnuRenameColumn"
        resources.ApplyResources(Me.mnuRenameColumn, "mnuRenameColumn")
        '
        'pnlVerticalBar
        '
        Me.pnlVerticalBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(137, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(137, Byte), Integer))
        resources.ApplyResources(Me.pnlVerticalBar, "pnlVerticalBar")
        Me.pnlVerticalBar.Name = "pnlVerticalBar"
        '
        'btnEdit
        '
        Me.btnEdit.AntiAlias = False
        Me.btnEdit.AsHyperlink = False
        Me.btnEdit.AutoAdjustImageColor = True
        Me.btnEdit.BackColor = System.Drawing.Color.Transparent
        Me.btnEdit.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEdit.ButtonAlpha = 0
        Me.btnEdit.ButtonText = "Edit"
        Me.btnEdit.CornerRadius = 5
        Me.btnEdit.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnEdit.DisplayMenuArrow = CYVIRO.Common.MenuArrow.Triangle
        Me.btnEdit.DrawBGColor = False
        Me.btnEdit.DropDownContextMenuStrip = Me.cmnuEdit
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnEdit.Highlight = True
        Me.btnEdit.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnEdit.Image = Global.TTParticipantEditor.My.Resources.Resources.Edit
        Me.btnEdit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Selected = False
        Me.btnEdit.ShowBorder = False
        Me.btnEdit.ShowFocus = False
        Me.btnEdit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEdit.Toggleable = False
        Me.btnEdit.UseDarkStyle = False
        Me.btnEdit.UseTPStyle = False
        '
        'cmnuEdit
        '
        Me.cmnuEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuClear, Me.mnuSelectAll, Me.mnuFind})
        Me.cmnuEdit.Name = "cmnuEdit"
        resources.ApplyResources(Me.cmnuEdit, "cmnuEdit")
        '
        'mnuCut
        '
        Me.mnuCut.Name = "mnuCut"
        resources.ApplyResources(Me.mnuCut, "mnuCut")
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        resources.ApplyResources(Me.mnuCopy, "mnuCopy")
        '
        'mnuPaste
        '
        Me.mnuPaste.Name = "mnuPaste"
        resources.ApplyResources(Me.mnuPaste, "mnuPaste")
        '
        'mnuClear
        '
        Me.mnuClear.Name = "mnuClear"
        resources.ApplyResources(Me.mnuClear, "mnuClear")
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Name = "mnuSelectAll"
        resources.ApplyResources(Me.mnuSelectAll, "mnuSelectAll")
        '
        'mnuFind
        '
        Me.mnuFind.Name = "mnuFind"
        resources.ApplyResources(Me.mnuFind, "mnuFind")
        '
        'lblPListName
        '
        resources.ApplyResources(Me.lblPListName, "lblPListName")
        Me.lblPListName.AutoEllipsis = True
        Me.lblPListName.ForeColor = System.Drawing.Color.Black
        Me.lblPListName.Name = "lblPListName"
        '
        'btnRows
        '
        Me.btnRows.AntiAlias = False
        Me.btnRows.AsHyperlink = False
        Me.btnRows.AutoAdjustImageColor = True
        Me.btnRows.BackColor = System.Drawing.Color.Transparent
        Me.btnRows.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRows.ButtonAlpha = 0
        Me.btnRows.ButtonText = "Participant"
        Me.btnRows.CornerRadius = 5
        Me.btnRows.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnRows.DisplayMenuArrow = CYVIRO.Common.MenuArrow.Triangle
        Me.btnRows.DrawBGColor = False
        Me.btnRows.DropDownContextMenuStrip = Me.cmnuRows
        resources.ApplyResources(Me.btnRows, "btnRows")
        Me.btnRows.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.btnRows.Highlight = True
        Me.btnRows.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnRows.Image = Global.TTParticipantEditor.My.Resources.Resources.Participant
        Me.btnRows.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRows.Name = "btnRows"
        Me.btnRows.Selected = False
        Me.btnRows.ShowBorder = False
        Me.btnRows.ShowFocus = False
        Me.btnRows.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRows.Toggleable = False
        Me.btnRows.UseDarkStyle = False
        Me.btnRows.UseTPStyle = False
        '
        'cmnuRows
        '
        Me.cmnuRows.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddRow, Me.mnuRemoveRow, Me.mnuDuplicateList, Me.mnuImport, Me.mnuExport})
        Me.cmnuRows.Name = "cmnuRows"
        resources.ApplyResources(Me.cmnuRows, "cmnuRows")
        '
        'mnuAddRow
        '
        Me.mnuAddRow.Name = "mnuAddRow"
        resources.ApplyResources(Me.mnuAddRow, "mnuAddRow")
        '
        'mnuRemoveRow
        '
        Me.mnuRemoveRow.Name = "mnuRemoveRow"
        resources.ApplyResources(Me.mnuRemoveRow, "mnuRemoveRow")
        '
        'mnuDuplicateList
        '
        Me.mnuDuplicateList.Name = "mnuDuplicateList"
        resources.ApplyResources(Me.mnuDuplicateList, "mnuDuplicateList")
        '
        'mnuImport
        '
        Me.mnuImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImportCSV, Me.mnuImportTXT, Me.mnuImportTemplate})
        Me.mnuImport.Name = "mnuImport"
        resources.ApplyResources(Me.mnuImport, "mnuImport")
        '
        'mnuImportCSV
        '
        Me.mnuImportCSV.Name = "mnuImportCSV"
        resources.ApplyResources(Me.mnuImportCSV, "mnuImportCSV")
        '
        'mnuImportTXT
        '
        Me.mnuImportTXT.Name = "mnuImportTXT"
        resources.ApplyResources(Me.mnuImportTXT, "mnuImportTXT")
        '
        'mnuImportTemplate
        '
        Me.mnuImportTemplate.Name = "mnuImportTemplate"
        resources.ApplyResources(Me.mnuImportTemplate, "mnuImportTemplate")
        '
        'mnuExport
        '
        Me.mnuExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportCSV, Me.mnuExportHTML, Me.mnuExportTemplate})
        Me.mnuExport.Name = "mnuExport"
        resources.ApplyResources(Me.mnuExport, "mnuExport")
        '
        'mnuExportCSV
        '
        Me.mnuExportCSV.Name = "mnuExportCSV"
        resources.ApplyResources(Me.mnuExportCSV, "mnuExportCSV")
        '
        'mnuExportHTML
        '
        Me.mnuExportHTML.Name = "mnuExportHTML"
        resources.ApplyResources(Me.mnuExportHTML, "mnuExportHTML")
        '
        'mnuExportTemplate
        '
        Me.mnuExportTemplate.Name = "mnuExportTemplate"
        resources.ApplyResources(Me.mnuExportTemplate, "mnuExportTemplate")
        '
        'cmnuRCCellMenu
        '
        Me.cmnuRCCellMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRCCut, Me.mnuRCCopy, Me.mnuRCPaste, Me.mnuRCClearCell, Me.ToolStripSeparator3, Me.mnuRCSelectAll})
        Me.cmnuRCCellMenu.Name = "mnuCellMenu"
        resources.ApplyResources(Me.cmnuRCCellMenu, "cmnuRCCellMenu")
        '
        'mnuRCCut
        '
        Me.mnuRCCut.Name = "mnuRCCut"
        resources.ApplyResources(Me.mnuRCCut, "mnuRCCut")
        '
        'mnuRCCopy
        '
        Me.mnuRCCopy.Name = "mnuRCCopy"
        resources.ApplyResources(Me.mnuRCCopy, "mnuRCCopy")
        '
        'mnuRCPaste
        '
        Me.mnuRCPaste.Name = "mnuRCPaste"
        resources.ApplyResources(Me.mnuRCPaste, "mnuRCPaste")
        '
        'mnuRCClearCell
        '
        Me.mnuRCClearCell.Name = "mnuRCClearCell"
        resources.ApplyResources(Me.mnuRCClearCell, "mnuRCClearCell")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'mnuRCSelectAll
        '
        Me.mnuRCSelectAll.Name = "mnuRCSelectAll"
        resources.ApplyResources(Me.mnuRCSelectAll, "mnuRCSelectAll")
        '
        'cmnuRCColumnMenu
        '
        Me.cmnuRCColumnMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRCAdd, Me.mnuRCRemove, Me.mnuRCEditRename, Me.ToolStripSeparator2, Me.mnuRCClearColumn, Me.mnuRCSort, Me.ToolStripSeparator1, Me.mnuRCViewColumns})
        Me.cmnuRCColumnMenu.Name = "mnuColumnMenu"
        resources.ApplyResources(Me.cmnuRCColumnMenu, "cmnuRCColumnMenu")
        '
        'mnuRCAdd
        '
        Me.mnuRCAdd.Name = "mnuRCAdd"
        resources.ApplyResources(Me.mnuRCAdd, "mnuRCAdd")
        '
        'mnuRCRemove
        '
        Me.mnuRCRemove.Name = "mnuRCRemove"
        resources.ApplyResources(Me.mnuRCRemove, "mnuRCRemove")
        '
        'mnuRCEditRename
        '
        Me.mnuRCEditRename.Name = "mnuRCEditRename"
        resources.ApplyResources(Me.mnuRCEditRename, "mnuRCEditRename")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'mnuRCClearColumn
        '
        Me.mnuRCClearColumn.Name = "mnuRCClearColumn"
        resources.ApplyResources(Me.mnuRCClearColumn, "mnuRCClearColumn")
        '
        'mnuRCSort
        '
        Me.mnuRCSort.Name = "mnuRCSort"
        resources.ApplyResources(Me.mnuRCSort, "mnuRCSort")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'mnuRCViewColumns
        '
        Me.mnuRCViewColumns.Name = "mnuRCViewColumns"
        resources.ApplyResources(Me.mnuRCViewColumns, "mnuRCViewColumns")
        '
        'ofdPList
        '
        Me.ofdPList.FileName = "OpenFileDialog1"
        '
        'pnlFooter
        '
        resources.ApplyResources(Me.pnlFooter, "pnlFooter")
        Me.pnlFooter.BackColor = System.Drawing.Color.Transparent
        Me.pnlFooter.Controls.Add(Me.btnOpen)
        Me.pnlFooter.Controls.Add(Me.btnSaveClose)
        Me.pnlFooter.Controls.Add(Me.btnCancel)
        Me.pnlFooter.Name = "pnlFooter"
        '
        'btnOpen
        '
        Me.btnOpen.AntiAlias = False
        Me.btnOpen.AsHyperlink = False
        Me.btnOpen.AutoAdjustImageColor = True
        Me.btnOpen.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnOpen.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnOpen.ButtonAlpha = 255
        Me.btnOpen.ButtonText = "Open"
        Me.btnOpen.CornerRadius = 7
        Me.btnOpen.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnOpen.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnOpen.DrawBGColor = False
        Me.btnOpen.DropDownContextMenuStrip = Nothing
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.ForeColor = System.Drawing.Color.Black
        Me.btnOpen.Highlight = True
        Me.btnOpen.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnOpen.Image = Nothing
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Selected = False
        Me.btnOpen.ShowFocus = True
        Me.btnOpen.Toggleable = False
        Me.btnOpen.UseDarkStyle = False
        Me.btnOpen.UseTPStyle = True
        '
        'btnSaveClose
        '
        resources.ApplyResources(Me.btnSaveClose, "btnSaveClose")
        Me.btnSaveClose.AntiAlias = False
        Me.btnSaveClose.AsHyperlink = False
        Me.btnSaveClose.AutoAdjustImageColor = True
        Me.btnSaveClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnSaveClose.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSaveClose.ButtonAlpha = 255
        Me.btnSaveClose.ButtonText = "Save and Close"
        Me.btnSaveClose.CornerRadius = 7
        Me.btnSaveClose.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnSaveClose.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnSaveClose.DrawBGColor = False
        Me.btnSaveClose.DropDownContextMenuStrip = Nothing
        Me.btnSaveClose.ForeColor = System.Drawing.Color.Black
        Me.btnSaveClose.Highlight = True
        Me.btnSaveClose.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnSaveClose.Image = Nothing
        Me.btnSaveClose.Name = "btnSaveClose"
        Me.btnSaveClose.Selected = False
        Me.btnSaveClose.ShowFocus = True
        Me.btnSaveClose.Toggleable = False
        Me.btnSaveClose.UseDarkStyle = False
        Me.btnSaveClose.UseTPStyle = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.AntiAlias = False
        Me.btnCancel.AsHyperlink = False
        Me.btnCancel.AutoAdjustImageColor = True
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnCancel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCancel.ButtonAlpha = 255
        Me.btnCancel.ButtonText = "Cancel"
        Me.btnCancel.CornerRadius = 7
        Me.btnCancel.DefaultImageColor = CYVIRO.Common.DefaultImageColor.White
        Me.btnCancel.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnCancel.DrawBGColor = False
        Me.btnCancel.DropDownContextMenuStrip = Nothing
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Highlight = True
        Me.btnCancel.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnCancel.Image = Nothing
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Selected = False
        Me.btnCancel.ShowFocus = True
        Me.btnCancel.Toggleable = False
        Me.btnCancel.UseDarkStyle = False
        Me.btnCancel.UseTPStyle = True
        '
        'TtDataGridView1
        '
        Me.TtDataGridView1.AllowDrop = True
        Me.TtDataGridView1.AllowUserToDeleteRows = False
        Me.TtDataGridView1.AllowUserToOrderColumns = True
        Me.TtDataGridView1.AllowUserToResizeRows = False
        resources.ApplyResources(Me.TtDataGridView1, "TtDataGridView1")
        Me.TtDataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.TtDataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TtDataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TtDataGridView1.Name = "TtDataGridView1"
        Me.TtDataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.TtDataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'TTParticipantEditor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.TtDataGridView1)
        resources.ApplyResources(Me, "$this")
        Me.Name = "TTParticipantEditor"
        Me.pnlHeader.ResumeLayout(False)
        Me.cmnuGroups.ResumeLayout(False)
        Me.cmnuColumns.ResumeLayout(False)
        Me.cmnuEdit.ResumeLayout(False)
        Me.cmnuRows.ResumeLayout(False)
        Me.cmnuRCCellMenu.ResumeLayout(False)
        Me.cmnuRCColumnMenu.ResumeLayout(False)
        Me.pnlFooter.ResumeLayout(False)
        CType(Me.TtDataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
