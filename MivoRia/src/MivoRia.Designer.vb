<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MivoRia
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MivoRia))
        Me.tabStandardType = New System.Windows.Forms.TabControl()
        Me.tabBuiltIn = New System.Windows.Forms.TabPage()
        Me.btnAddRemoveStandards = New CYVIRO.TTButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboGrade = New System.Windows.Forms.ComboBox()
        Me.cboSubject = New System.Windows.Forms.ComboBox()
        Me.cboTopic = New System.Windows.Forms.ComboBox()
        Me.cboState = New System.Windows.Forms.ComboBox()
        Me.tabCustom = New System.Windows.Forms.TabPage()
        Me.btnDeleteFile = New CYVIRO.TTButton()
        Me.btnExport = New CYVIRO.TTButton()
        Me.btnLoadFile = New CYVIRO.TTButton()
        Me.btnNewFile = New CYVIRO.TTButton()
        Me.cboFiles = New System.Windows.Forms.ComboBox()
        Me.pnlStandards = New System.Windows.Forms.Panel()
        Me.btnSaveAndClose = New CYVIRO.TTButton()
        Me.btnEdit = New CYVIRO.TTButton()
        Me.btnClearAll = New CYVIRO.TTButton()
        Me.btnRemove = New CYVIRO.TTButton()
        Me.btnAddStandard = New CYVIRO.TTButton()
        Me.btnAddCategory = New CYVIRO.TTButton()
        Me.splStandards = New System.Windows.Forms.SplitContainer()
        Me.treStandards = New System.Windows.Forms.TreeView()
        Me.btnRemoveFromStandardList = New CYVIRO.TTButton()
        Me.btnAddToStandardList = New CYVIRO.TTButton()
        Me.lstvStandards = New System.Windows.Forms.ListView()
        Me.chStandards = New System.Windows.Forms.ColumnHeader()
        Me.lblDisplay = New System.Windows.Forms.Label()
        Me.cmnuTree = New System.Windows.Forms.ContextMenu()
        Me.menuNew = New System.Windows.Forms.MenuItem()
        Me.menuCategory = New System.Windows.Forms.MenuItem()
        Me.menuStandard = New System.Windows.Forms.MenuItem()
        Me.menuAdd = New System.Windows.Forms.MenuItem()
        Me.menuRemove = New System.Windows.Forms.MenuItem()
        Me.menuEdit = New System.Windows.Forms.MenuItem()
        Me.tipStandards = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabStandardType.SuspendLayout()
        Me.tabBuiltIn.SuspendLayout()
        Me.tabCustom.SuspendLayout()
        Me.pnlStandards.SuspendLayout()
        Me.splStandards.Panel1.SuspendLayout()
        Me.splStandards.Panel2.SuspendLayout()
        Me.splStandards.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabStandardType
        '
        Me.tabStandardType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabStandardType.Controls.Add(Me.tabBuiltIn)
        Me.tabStandardType.Controls.Add(Me.tabCustom)
        Me.tabStandardType.Location = New System.Drawing.Point(3, 3)
        Me.tabStandardType.Name = "tabStandardType"
        Me.tabStandardType.SelectedIndex = 0
        Me.tabStandardType.Size = New System.Drawing.Size(719, 113)
        Me.tabStandardType.TabIndex = 1
        '
        'tabBuiltIn
        '
        Me.tabBuiltIn.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.tabBuiltIn.Controls.Add(Me.btnAddRemoveStandards)
        Me.tabBuiltIn.Controls.Add(Me.Label4)
        Me.tabBuiltIn.Controls.Add(Me.Label3)
        Me.tabBuiltIn.Controls.Add(Me.Label2)
        Me.tabBuiltIn.Controls.Add(Me.Label1)
        Me.tabBuiltIn.Controls.Add(Me.cboGrade)
        Me.tabBuiltIn.Controls.Add(Me.cboSubject)
        Me.tabBuiltIn.Controls.Add(Me.cboTopic)
        Me.tabBuiltIn.Controls.Add(Me.cboState)
        Me.tabBuiltIn.Location = New System.Drawing.Point(4, 22)
        Me.tabBuiltIn.Name = "tabBuiltIn"
        Me.tabBuiltIn.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBuiltIn.Size = New System.Drawing.Size(711, 87)
        Me.tabBuiltIn.TabIndex = 0
        Me.tabBuiltIn.Text = "Downloaded Standards"
        '
        'btnAddRemoveStandards
        '
        Me.btnAddRemoveStandards.AntiAlias = False
        Me.btnAddRemoveStandards.AsHyperlink = False
        Me.btnAddRemoveStandards.AutoAdjustImageColor = True
        Me.btnAddRemoveStandards.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnAddRemoveStandards.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAddRemoveStandards.ButtonAlpha = 255
        Me.btnAddRemoveStandards.ButtonText = "Add/Remove/Update"
        Me.btnAddRemoveStandards.CornerRadius = 7
        Me.btnAddRemoveStandards.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnAddRemoveStandards.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnAddRemoveStandards.DrawBGColor = False
        Me.btnAddRemoveStandards.DropDownContextMenuStrip = Nothing
        Me.btnAddRemoveStandards.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddRemoveStandards.ForeColor = System.Drawing.Color.Black
        Me.btnAddRemoveStandards.Highlight = True
        Me.btnAddRemoveStandards.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnAddRemoveStandards.Image = Nothing
        Me.btnAddRemoveStandards.Location = New System.Drawing.Point(529, 58)
        Me.btnAddRemoveStandards.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnAddRemoveStandards.Name = "btnAddRemoveStandards"
        Me.btnAddRemoveStandards.Selected = False
        Me.btnAddRemoveStandards.ShowFocus = True
        Me.btnAddRemoveStandards.Size = New System.Drawing.Size(166, 22)
        Me.btnAddRemoveStandards.TabIndex = 35
        Me.btnAddRemoveStandards.Toggleable = False
        Me.btnAddRemoveStandards.UseDarkStyle = False
        Me.btnAddRemoveStandards.UseTPStyle = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(529, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Select a Grade..."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(354, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Select a Subject..."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(179, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Select a Topic..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Select a State or Country..."
        '
        'cboGrade
        '
        Me.cboGrade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGrade.FormattingEnabled = True
        Me.cboGrade.Location = New System.Drawing.Point(529, 28)
        Me.cboGrade.Name = "cboGrade"
        Me.cboGrade.Size = New System.Drawing.Size(166, 21)
        Me.cboGrade.TabIndex = 4
        '
        'cboSubject
        '
        Me.cboSubject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubject.FormattingEnabled = True
        Me.cboSubject.Location = New System.Drawing.Point(354, 28)
        Me.cboSubject.Name = "cboSubject"
        Me.cboSubject.Size = New System.Drawing.Size(166, 21)
        Me.cboSubject.TabIndex = 3
        '
        'cboTopic
        '
        Me.cboTopic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTopic.FormattingEnabled = True
        Me.cboTopic.Location = New System.Drawing.Point(179, 28)
        Me.cboTopic.Name = "cboTopic"
        Me.cboTopic.Size = New System.Drawing.Size(166, 21)
        Me.cboTopic.TabIndex = 2
        '
        'cboState
        '
        Me.cboState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboState.FormattingEnabled = True
        Me.cboState.Location = New System.Drawing.Point(4, 28)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(166, 21)
        Me.cboState.TabIndex = 1
        '
        'tabCustom
        '
        Me.tabCustom.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.tabCustom.Controls.Add(Me.btnDeleteFile)
        Me.tabCustom.Controls.Add(Me.btnExport)
        Me.tabCustom.Controls.Add(Me.btnLoadFile)
        Me.tabCustom.Controls.Add(Me.btnNewFile)
        Me.tabCustom.Controls.Add(Me.cboFiles)
        Me.tabCustom.Location = New System.Drawing.Point(4, 22)
        Me.tabCustom.Name = "tabCustom"
        Me.tabCustom.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCustom.Size = New System.Drawing.Size(711, 87)
        Me.tabCustom.TabIndex = 1
        Me.tabCustom.Text = "Custom Standards"
        '
        'btnDeleteFile
        '
        Me.btnDeleteFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteFile.AntiAlias = False
        Me.btnDeleteFile.AsHyperlink = False
        Me.btnDeleteFile.AutoAdjustImageColor = True
        Me.btnDeleteFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnDeleteFile.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDeleteFile.ButtonAlpha = 255
        Me.btnDeleteFile.ButtonText = "Delete"
        Me.btnDeleteFile.CornerRadius = 7
        Me.btnDeleteFile.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnDeleteFile.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnDeleteFile.DrawBGColor = False
        Me.btnDeleteFile.DropDownContextMenuStrip = Nothing
        Me.btnDeleteFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteFile.ForeColor = System.Drawing.Color.Black
        Me.btnDeleteFile.Highlight = True
        Me.btnDeleteFile.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnDeleteFile.Image = Nothing
        Me.btnDeleteFile.Location = New System.Drawing.Point(621, 29)
        Me.btnDeleteFile.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnDeleteFile.Name = "btnDeleteFile"
        Me.btnDeleteFile.Selected = False
        Me.btnDeleteFile.ShowFocus = True
        Me.btnDeleteFile.Size = New System.Drawing.Size(74, 22)
        Me.btnDeleteFile.TabIndex = 39
        Me.btnDeleteFile.Toggleable = False
        Me.btnDeleteFile.UseDarkStyle = False
        Me.btnDeleteFile.UseTPStyle = True
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.AntiAlias = False
        Me.btnExport.AsHyperlink = False
        Me.btnExport.AutoAdjustImageColor = True
        Me.btnExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnExport.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnExport.ButtonAlpha = 255
        Me.btnExport.ButtonText = "Export"
        Me.btnExport.CornerRadius = 7
        Me.btnExport.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnExport.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnExport.DrawBGColor = False
        Me.btnExport.DropDownContextMenuStrip = Nothing
        Me.btnExport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExport.ForeColor = System.Drawing.Color.Black
        Me.btnExport.Highlight = True
        Me.btnExport.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnExport.Image = Nothing
        Me.btnExport.Location = New System.Drawing.Point(540, 29)
        Me.btnExport.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Selected = False
        Me.btnExport.ShowFocus = True
        Me.btnExport.Size = New System.Drawing.Size(74, 22)
        Me.btnExport.TabIndex = 38
        Me.btnExport.Toggleable = False
        Me.btnExport.UseDarkStyle = False
        Me.btnExport.UseTPStyle = True
        '
        'btnLoadFile
        '
        Me.btnLoadFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadFile.AntiAlias = False
        Me.btnLoadFile.AsHyperlink = False
        Me.btnLoadFile.AutoAdjustImageColor = True
        Me.btnLoadFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnLoadFile.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnLoadFile.ButtonAlpha = 255
        Me.btnLoadFile.ButtonText = "Import"
        Me.btnLoadFile.CornerRadius = 7
        Me.btnLoadFile.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnLoadFile.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnLoadFile.DrawBGColor = False
        Me.btnLoadFile.DropDownContextMenuStrip = Nothing
        Me.btnLoadFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadFile.ForeColor = System.Drawing.Color.Black
        Me.btnLoadFile.Highlight = True
        Me.btnLoadFile.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnLoadFile.Image = Nothing
        Me.btnLoadFile.Location = New System.Drawing.Point(459, 29)
        Me.btnLoadFile.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnLoadFile.Name = "btnLoadFile"
        Me.btnLoadFile.Selected = False
        Me.btnLoadFile.ShowFocus = True
        Me.btnLoadFile.Size = New System.Drawing.Size(74, 22)
        Me.btnLoadFile.TabIndex = 37
        Me.btnLoadFile.Toggleable = False
        Me.btnLoadFile.UseDarkStyle = False
        Me.btnLoadFile.UseTPStyle = True
        '
        'btnNewFile
        '
        Me.btnNewFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNewFile.AntiAlias = False
        Me.btnNewFile.AsHyperlink = False
        Me.btnNewFile.AutoAdjustImageColor = True
        Me.btnNewFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnNewFile.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNewFile.ButtonAlpha = 255
        Me.btnNewFile.ButtonText = "New"
        Me.btnNewFile.CornerRadius = 7
        Me.btnNewFile.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnNewFile.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnNewFile.DrawBGColor = False
        Me.btnNewFile.DropDownContextMenuStrip = Nothing
        Me.btnNewFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewFile.ForeColor = System.Drawing.Color.Black
        Me.btnNewFile.Highlight = True
        Me.btnNewFile.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnNewFile.Image = Nothing
        Me.btnNewFile.Location = New System.Drawing.Point(378, 29)
        Me.btnNewFile.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnNewFile.Name = "btnNewFile"
        Me.btnNewFile.Selected = False
        Me.btnNewFile.ShowFocus = True
        Me.btnNewFile.Size = New System.Drawing.Size(74, 22)
        Me.btnNewFile.TabIndex = 36
        Me.btnNewFile.Toggleable = False
        Me.btnNewFile.UseDarkStyle = False
        Me.btnNewFile.UseTPStyle = True
        '
        'cboFiles
        '
        Me.cboFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFiles.FormattingEnabled = True
        Me.cboFiles.Location = New System.Drawing.Point(6, 29)
        Me.cboFiles.Name = "cboFiles"
        Me.cboFiles.Size = New System.Drawing.Size(361, 21)
        Me.cboFiles.TabIndex = 0
        '
        'pnlStandards
        '
        Me.pnlStandards.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStandards.BackColor = System.Drawing.Color.Transparent
        Me.pnlStandards.Controls.Add(Me.btnSaveAndClose)
        Me.pnlStandards.Controls.Add(Me.btnEdit)
        Me.pnlStandards.Controls.Add(Me.btnClearAll)
        Me.pnlStandards.Controls.Add(Me.btnRemove)
        Me.pnlStandards.Controls.Add(Me.btnAddStandard)
        Me.pnlStandards.Controls.Add(Me.btnAddCategory)
        Me.pnlStandards.Controls.Add(Me.splStandards)
        Me.pnlStandards.Location = New System.Drawing.Point(0, 118)
        Me.pnlStandards.Name = "pnlStandards"
        Me.pnlStandards.Size = New System.Drawing.Size(723, 310)
        Me.pnlStandards.TabIndex = 2
        '
        'btnSaveAndClose
        '
        Me.btnSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAndClose.AntiAlias = False
        Me.btnSaveAndClose.AsHyperlink = False
        Me.btnSaveAndClose.AutoAdjustImageColor = True
        Me.btnSaveAndClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnSaveAndClose.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSaveAndClose.ButtonAlpha = 255
        Me.btnSaveAndClose.ButtonText = "Close"
        Me.btnSaveAndClose.CornerRadius = 7
        Me.btnSaveAndClose.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnSaveAndClose.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnSaveAndClose.DrawBGColor = False
        Me.btnSaveAndClose.DropDownContextMenuStrip = Nothing
        Me.btnSaveAndClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveAndClose.ForeColor = System.Drawing.Color.Black
        Me.btnSaveAndClose.Highlight = True
        Me.btnSaveAndClose.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnSaveAndClose.Image = Nothing
        Me.btnSaveAndClose.Location = New System.Drawing.Point(602, 283)
        Me.btnSaveAndClose.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnSaveAndClose.Name = "btnSaveAndClose"
        Me.btnSaveAndClose.Selected = False
        Me.btnSaveAndClose.ShowFocus = True
        Me.btnSaveAndClose.Size = New System.Drawing.Size(101, 22)
        Me.btnSaveAndClose.TabIndex = 42
        Me.btnSaveAndClose.Toggleable = False
        Me.btnSaveAndClose.UseDarkStyle = False
        Me.btnSaveAndClose.UseTPStyle = True
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.AntiAlias = False
        Me.btnEdit.AsHyperlink = False
        Me.btnEdit.AutoAdjustImageColor = True
        Me.btnEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnEdit.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEdit.ButtonAlpha = 255
        Me.btnEdit.ButtonText = "Edit"
        Me.btnEdit.CornerRadius = 7
        Me.btnEdit.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnEdit.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnEdit.DrawBGColor = False
        Me.btnEdit.DropDownContextMenuStrip = Nothing
        Me.btnEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.ForeColor = System.Drawing.Color.Black
        Me.btnEdit.Highlight = True
        Me.btnEdit.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnEdit.Image = Nothing
        Me.btnEdit.Location = New System.Drawing.Point(339, 283)
        Me.btnEdit.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Selected = False
        Me.btnEdit.ShowFocus = True
        Me.btnEdit.Size = New System.Drawing.Size(101, 22)
        Me.btnEdit.TabIndex = 40
        Me.btnEdit.Toggleable = False
        Me.btnEdit.UseDarkStyle = False
        Me.btnEdit.UseTPStyle = True
        '
        'btnClearAll
        '
        Me.btnClearAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearAll.AntiAlias = False
        Me.btnClearAll.AsHyperlink = False
        Me.btnClearAll.AutoAdjustImageColor = True
        Me.btnClearAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnClearAll.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClearAll.ButtonAlpha = 255
        Me.btnClearAll.ButtonText = "Clear All"
        Me.btnClearAll.CornerRadius = 7
        Me.btnClearAll.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnClearAll.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnClearAll.DrawBGColor = False
        Me.btnClearAll.DropDownContextMenuStrip = Nothing
        Me.btnClearAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearAll.ForeColor = System.Drawing.Color.Black
        Me.btnClearAll.Highlight = True
        Me.btnClearAll.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnClearAll.Image = Nothing
        Me.btnClearAll.Location = New System.Drawing.Point(493, 283)
        Me.btnClearAll.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Selected = False
        Me.btnClearAll.ShowFocus = True
        Me.btnClearAll.Size = New System.Drawing.Size(101, 22)
        Me.btnClearAll.TabIndex = 41
        Me.btnClearAll.Toggleable = False
        Me.btnClearAll.UseDarkStyle = False
        Me.btnClearAll.UseTPStyle = True
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.AntiAlias = False
        Me.btnRemove.AsHyperlink = False
        Me.btnRemove.AutoAdjustImageColor = True
        Me.btnRemove.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnRemove.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRemove.ButtonAlpha = 255
        Me.btnRemove.ButtonText = "Delete"
        Me.btnRemove.CornerRadius = 7
        Me.btnRemove.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnRemove.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnRemove.DrawBGColor = False
        Me.btnRemove.DropDownContextMenuStrip = Nothing
        Me.btnRemove.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.ForeColor = System.Drawing.Color.Black
        Me.btnRemove.Highlight = True
        Me.btnRemove.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnRemove.Image = Nothing
        Me.btnRemove.Location = New System.Drawing.Point(231, 283)
        Me.btnRemove.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Selected = False
        Me.btnRemove.ShowFocus = True
        Me.btnRemove.Size = New System.Drawing.Size(101, 22)
        Me.btnRemove.TabIndex = 39
        Me.btnRemove.Toggleable = False
        Me.btnRemove.UseDarkStyle = False
        Me.btnRemove.UseTPStyle = True
        '
        'btnAddStandard
        '
        Me.btnAddStandard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddStandard.AntiAlias = False
        Me.btnAddStandard.AsHyperlink = False
        Me.btnAddStandard.AutoAdjustImageColor = True
        Me.btnAddStandard.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnAddStandard.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAddStandard.ButtonAlpha = 255
        Me.btnAddStandard.ButtonText = "Add Standard"
        Me.btnAddStandard.CornerRadius = 7
        Me.btnAddStandard.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnAddStandard.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnAddStandard.DrawBGColor = False
        Me.btnAddStandard.DropDownContextMenuStrip = Nothing
        Me.btnAddStandard.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddStandard.ForeColor = System.Drawing.Color.Black
        Me.btnAddStandard.Highlight = True
        Me.btnAddStandard.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnAddStandard.Image = Nothing
        Me.btnAddStandard.Location = New System.Drawing.Point(123, 283)
        Me.btnAddStandard.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnAddStandard.Name = "btnAddStandard"
        Me.btnAddStandard.Selected = False
        Me.btnAddStandard.ShowFocus = True
        Me.btnAddStandard.Size = New System.Drawing.Size(101, 22)
        Me.btnAddStandard.TabIndex = 38
        Me.btnAddStandard.Toggleable = False
        Me.btnAddStandard.UseDarkStyle = False
        Me.btnAddStandard.UseTPStyle = True
        '
        'btnAddCategory
        '
        Me.btnAddCategory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddCategory.AntiAlias = False
        Me.btnAddCategory.AsHyperlink = False
        Me.btnAddCategory.AutoAdjustImageColor = True
        Me.btnAddCategory.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnAddCategory.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAddCategory.ButtonAlpha = 255
        Me.btnAddCategory.ButtonText = "Add Category"
        Me.btnAddCategory.CornerRadius = 7
        Me.btnAddCategory.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnAddCategory.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnAddCategory.DrawBGColor = False
        Me.btnAddCategory.DropDownContextMenuStrip = Nothing
        Me.btnAddCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddCategory.ForeColor = System.Drawing.Color.Black
        Me.btnAddCategory.Highlight = True
        Me.btnAddCategory.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnAddCategory.Image = Nothing
        Me.btnAddCategory.Location = New System.Drawing.Point(15, 283)
        Me.btnAddCategory.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnAddCategory.Name = "btnAddCategory"
        Me.btnAddCategory.Selected = False
        Me.btnAddCategory.ShowFocus = True
        Me.btnAddCategory.Size = New System.Drawing.Size(101, 22)
        Me.btnAddCategory.TabIndex = 37
        Me.btnAddCategory.Toggleable = False
        Me.btnAddCategory.UseDarkStyle = False
        Me.btnAddCategory.UseTPStyle = True
        '
        'splStandards
        '
        Me.splStandards.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splStandards.Location = New System.Drawing.Point(3, 4)
        Me.splStandards.Name = "splStandards"
        '
        'splStandards.Panel1
        '
        Me.splStandards.Panel1.Controls.Add(Me.treStandards)
        '
        'splStandards.Panel2
        '
        Me.splStandards.Panel2.Controls.Add(Me.btnRemoveFromStandardList)
        Me.splStandards.Panel2.Controls.Add(Me.btnAddToStandardList)
        Me.splStandards.Panel2.Controls.Add(Me.lstvStandards)
        Me.splStandards.Size = New System.Drawing.Size(723, 268)
        Me.splStandards.SplitterDistance = 334
        Me.splStandards.TabIndex = 9
        '
        'treStandards
        '
        Me.treStandards.AllowDrop = True
        Me.treStandards.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.treStandards.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treStandards.HideSelection = False
        Me.treStandards.Location = New System.Drawing.Point(0, 0)
        Me.treStandards.Name = "treStandards"
        Me.treStandards.ShowLines = False
        Me.treStandards.ShowRootLines = False
        Me.treStandards.Size = New System.Drawing.Size(334, 268)
        Me.treStandards.TabIndex = 0
        '
        'btnRemoveFromStandardList
        '
        Me.btnRemoveFromStandardList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnRemoveFromStandardList.AntiAlias = False
        Me.btnRemoveFromStandardList.AsHyperlink = False
        Me.btnRemoveFromStandardList.AutoAdjustImageColor = True
        Me.btnRemoveFromStandardList.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnRemoveFromStandardList.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRemoveFromStandardList.ButtonAlpha = 255
        Me.btnRemoveFromStandardList.ButtonText = Nothing
        Me.btnRemoveFromStandardList.CornerRadius = 0
        Me.btnRemoveFromStandardList.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnRemoveFromStandardList.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnRemoveFromStandardList.DrawBGColor = False
        Me.btnRemoveFromStandardList.DropDownContextMenuStrip = Nothing
        Me.btnRemoveFromStandardList.Highlight = True
        Me.btnRemoveFromStandardList.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnRemoveFromStandardList.Image = CType(resources.GetObject("btnRemoveFromStandardList.Image"), System.Drawing.Image)
        Me.btnRemoveFromStandardList.Location = New System.Drawing.Point(5, 132)
        Me.btnRemoveFromStandardList.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnRemoveFromStandardList.Name = "btnRemoveFromStandardList"
        Me.btnRemoveFromStandardList.RoundCorners = CType(0, CYVIRO.Common.Corners)
        Me.btnRemoveFromStandardList.Selected = False
        Me.btnRemoveFromStandardList.ShowFocus = True
        Me.btnRemoveFromStandardList.Size = New System.Drawing.Size(22, 20)
        Me.btnRemoveFromStandardList.TabIndex = 3
        Me.btnRemoveFromStandardList.Toggleable = False
        Me.btnRemoveFromStandardList.UseDarkStyle = False
        Me.btnRemoveFromStandardList.UseTPStyle = True
        '
        'btnAddToStandardList
        '
        Me.btnAddToStandardList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnAddToStandardList.AntiAlias = False
        Me.btnAddToStandardList.AsHyperlink = False
        Me.btnAddToStandardList.AutoAdjustImageColor = True
        Me.btnAddToStandardList.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnAddToStandardList.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAddToStandardList.ButtonAlpha = 255
        Me.btnAddToStandardList.ButtonText = Nothing
        Me.btnAddToStandardList.CornerRadius = 0
        Me.btnAddToStandardList.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnAddToStandardList.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnAddToStandardList.DrawBGColor = False
        Me.btnAddToStandardList.DropDownContextMenuStrip = Nothing
        Me.btnAddToStandardList.Highlight = True
        Me.btnAddToStandardList.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnAddToStandardList.Image = CType(resources.GetObject("btnAddToStandardList.Image"), System.Drawing.Image)
        Me.btnAddToStandardList.Location = New System.Drawing.Point(5, 106)
        Me.btnAddToStandardList.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnAddToStandardList.Name = "btnAddToStandardList"
        Me.btnAddToStandardList.RoundCorners = CType(0, CYVIRO.Common.Corners)
        Me.btnAddToStandardList.Selected = False
        Me.btnAddToStandardList.ShowFocus = True
        Me.btnAddToStandardList.Size = New System.Drawing.Size(22, 20)
        Me.btnAddToStandardList.TabIndex = 2
        Me.btnAddToStandardList.Toggleable = False
        Me.btnAddToStandardList.UseDarkStyle = False
        Me.btnAddToStandardList.UseTPStyle = True
        '
        'lstvStandards
        '
        Me.lstvStandards.AllowDrop = True
        Me.lstvStandards.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstvStandards.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstvStandards.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chStandards})
        Me.lstvStandards.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstvStandards.Location = New System.Drawing.Point(36, 0)
        Me.lstvStandards.Name = "lstvStandards"
        Me.lstvStandards.Size = New System.Drawing.Size(343, 268)
        Me.lstvStandards.TabIndex = 1
        Me.lstvStandards.UseCompatibleStateImageBehavior = False
        Me.lstvStandards.View = System.Windows.Forms.View.Details
        '
        'chStandards
        '
        Me.chStandards.Text = "Standards for Current Selection"
        Me.chStandards.Width = 337
        '
        'lblDisplay
        '
        Me.lblDisplay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDisplay.BackColor = System.Drawing.Color.White
        Me.lblDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDisplay.Location = New System.Drawing.Point(3, 435)
        Me.lblDisplay.Name = "lblDisplay"
        Me.lblDisplay.Size = New System.Drawing.Size(718, 68)
        Me.lblDisplay.TabIndex = 3
        '
        'cmnuTree
        '
        Me.cmnuTree.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuNew, Me.menuAdd, Me.menuRemove, Me.menuEdit})
        '
        'menuNew
        '
        Me.menuNew.Index = 0
        Me.menuNew.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuCategory, Me.menuStandard})
        Me.menuNew.Text = "New"
        '
        'menuCategory
        '
        Me.menuCategory.Index = 0
        Me.menuCategory.Text = "Category"
        '
        'menuStandard
        '
        Me.menuStandard.Index = 1
        Me.menuStandard.Text = "Standard"
        '
        'menuAdd
        '
        Me.menuAdd.Index = 1
        Me.menuAdd.Text = "Add"
        Me.menuAdd.Visible = False
        '
        'menuRemove
        '
        Me.menuRemove.Index = 2
        Me.menuRemove.Text = "Remove"
        '
        'menuEdit
        '
        Me.menuEdit.Index = 3
        Me.menuEdit.Text = "Edit Field"
        '
        'tipStandards
        '
        Me.tipStandards.AutoPopDelay = 5000
        Me.tipStandards.InitialDelay = 500
        Me.tipStandards.ReshowDelay = 100
        '
        'MivoRia
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Controls.Add(Me.lblDisplay)
        Me.Controls.Add(Me.pnlStandards)
        Me.Controls.Add(Me.tabStandardType)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "MivoRia"
        Me.Size = New System.Drawing.Size(724, 505)
        Me.tabStandardType.ResumeLayout(False)
        Me.tabBuiltIn.ResumeLayout(False)
        Me.tabBuiltIn.PerformLayout()
        Me.tabCustom.ResumeLayout(False)
        Me.pnlStandards.ResumeLayout(False)
        Me.splStandards.Panel1.ResumeLayout(False)
        Me.splStandards.Panel2.ResumeLayout(False)
        Me.splStandards.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabStandardType As System.Windows.Forms.TabControl
    Friend WithEvents tabBuiltIn As System.Windows.Forms.TabPage
    Friend WithEvents tabCustom As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboGrade As System.Windows.Forms.ComboBox
    Friend WithEvents cboSubject As System.Windows.Forms.ComboBox
    Friend WithEvents cboTopic As System.Windows.Forms.ComboBox
    Friend WithEvents cboState As System.Windows.Forms.ComboBox
    Friend WithEvents pnlStandards As System.Windows.Forms.Panel
    Friend WithEvents lstvStandards As System.Windows.Forms.ListView
    Friend WithEvents lblDisplay As System.Windows.Forms.Label
    Friend WithEvents splStandards As System.Windows.Forms.SplitContainer
    Friend WithEvents cmnuTree As System.Windows.Forms.ContextMenu
    Friend WithEvents menuNew As System.Windows.Forms.MenuItem
    Friend WithEvents menuCategory As System.Windows.Forms.MenuItem
    Friend WithEvents menuStandard As System.Windows.Forms.MenuItem
    Friend WithEvents menuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents menuRemove As System.Windows.Forms.MenuItem
    Friend WithEvents menuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents chStandards As System.Windows.Forms.ColumnHeader
    Friend WithEvents cboFiles As System.Windows.Forms.ComboBox
    Friend WithEvents tipStandards As System.Windows.Forms.ToolTip
    Friend WithEvents treStandards As System.Windows.Forms.TreeView
    Friend WithEvents btnAddToStandardList As CYVIRO.TTButton
    Friend WithEvents btnRemoveFromStandardList As CYVIRO.TTButton
    Friend WithEvents btnAddRemoveStandards As CYVIRO.TTButton
    Friend WithEvents btnNewFile As CYVIRO.TTButton
    Friend WithEvents btnDeleteFile As CYVIRO.TTButton
    Friend WithEvents btnExport As CYVIRO.TTButton
    Friend WithEvents btnLoadFile As CYVIRO.TTButton
    Friend WithEvents btnAddCategory As CYVIRO.TTButton
    Friend WithEvents btnAddStandard As CYVIRO.TTButton
    Friend WithEvents btnRemove As CYVIRO.TTButton
    Friend WithEvents btnEdit As CYVIRO.TTButton
    Friend WithEvents btnClearAll As CYVIRO.TTButton
    Friend WithEvents btnSaveAndClose As CYVIRO.TTButton

End Class
