<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmProgressMonitor
    Inherits TPForm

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
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgressMonitor))
        Me.pnlToolbar = New TorleVia.TPPanel
        Me.btnMessages = New TorleVia.TPButtonAndText
        Me.btnOverall = New TorleVia.TPButtonAndText
        Me.btnIndividual = New TorleVia.TPButtonAndText
        Me.pnlIndividual = New TorleVia.TPPanel
        Me.TtPnlIndivGrid = New CYVIRO.TTPanel
        Me.dgvIndividual = New System.Windows.Forms.DataGridView
        Me.pnlIndv_bottombar = New CYVIRO.TTPanel
        Me.lblNoResponse = New System.Windows.Forms.Label
        Me.lblNoValue = New System.Windows.Forms.Label
        Me.lblIncorrect = New System.Windows.Forms.Label
        Me.lblCorrect = New System.Windows.Forms.Label
        Me.lblDash = New System.Windows.Forms.Label
        Me.lblCircleSlash = New System.Windows.Forms.Label
        Me.lblX = New System.Windows.Forms.Label
        Me.lblCheckmark = New System.Windows.Forms.Label
        Me.pnlFeedback = New TorleVia.TPPanel
        Me.TpPanel3 = New TorleVia.TPPanel
        Me.txtFeedback = New System.Windows.Forms.TextBox
        Me.pnlFeedback_bottombar = New TorleVia.TPPanel
        Me.btnClearHistory = New System.Windows.Forms.Button
        Me.lblFeedbackLog = New System.Windows.Forms.Label
        Me.pnlOverall = New TorleVia.TPPanel
        Me.dgvOverall = New System.Windows.Forms.DataGridView
        Me.colVersion = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAvgAns = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAvgScore = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.pnlOverall_BottomBar = New TorleVia.TPPanel
        Me.lblAvgScore = New System.Windows.Forms.Label
        Me.lblAvgAnswered = New System.Windows.Forms.Label
        Me.lblEntireTest = New System.Windows.Forms.Label
        Me.OrgUnitManagementServicev1_01 = New TorleVia.D2LCourseWS.OrgUnitManagementServicev1_0
        Me.pnlToolbar.SuspendLayout()
        Me.pnlIndividual.SuspendLayout()
        Me.TtPnlIndivGrid.SuspendLayout()
        CType(Me.dgvIndividual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlIndv_bottombar.SuspendLayout()
        Me.pnlFeedback.SuspendLayout()
        Me.TpPanel3.SuspendLayout()
        Me.pnlFeedback_bottombar.SuspendLayout()
        Me.pnlOverall.SuspendLayout()
        CType(Me.dgvOverall, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOverall_BottomBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolbar
        '
        Me.pnlToolbar.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.pnlToolbar.Controls.Add(Me.btnMessages)
        Me.pnlToolbar.Controls.Add(Me.btnOverall)
        Me.pnlToolbar.Controls.Add(Me.btnIndividual)
        Me.pnlToolbar.DarkGradientColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.pnlToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlToolbar.DrawPill = False
        Me.pnlToolbar.FillArea = False
        Me.pnlToolbar.LightGradientColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlToolbar.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolbar.Name = "pnlToolbar"
        Me.pnlToolbar.PillFillColor = System.Drawing.Color.White
        Me.pnlToolbar.PillHeight = 8
        Me.pnlToolbar.PillInset_Top = 0
        Me.pnlToolbar.PillText = Nothing
        Me.pnlToolbar.Size = New System.Drawing.Size(934, 69)
        Me.pnlToolbar.TabIndex = 19
        Me.pnlToolbar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlToolbar.UseManualColorBounds = True
        '
        'btnMessages
        '
        Me.btnMessages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMessages.BackColor = System.Drawing.Color.Transparent
        Me.btnMessages.ButtonImage = My.Resources.Resources.noAvailableMessages_32
        Me.btnMessages.ButtonText = "Messaging"
        Me.btnMessages.DisplayArrow = False
        Me.btnMessages.DynamicallyResize = False
        Me.btnMessages.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMessages.Location = New System.Drawing.Point(245, 8)
        Me.btnMessages.Name = "btnMessages"
        Me.btnMessages.ShowBorder = False
        Me.btnMessages.Size = New System.Drawing.Size(82, 58)
        Me.btnMessages.TabIndex = 8
        Me.btnMessages.TextColor = System.Drawing.Color.Black
        Me.btnMessages.Toggled = False
        '
        'btnOverall
        '
        Me.btnOverall.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOverall.BackColor = System.Drawing.Color.Transparent
        Me.btnOverall.ButtonImage = My.Resources.Resources.groupProgress_32
        Me.btnOverall.ButtonText = "Overall Progress"
        Me.btnOverall.DisplayArrow = False
        Me.btnOverall.DynamicallyResize = False
        Me.btnOverall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOverall.Location = New System.Drawing.Point(129, 8)
        Me.btnOverall.Name = "btnOverall"
        Me.btnOverall.ShowBorder = False
        Me.btnOverall.Size = New System.Drawing.Size(113, 58)
        Me.btnOverall.TabIndex = 7
        Me.btnOverall.TextColor = System.Drawing.Color.Black
        Me.btnOverall.Toggled = False
        '
        'btnIndividual
        '
        Me.btnIndividual.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnIndividual.BackColor = System.Drawing.Color.Transparent
        Me.btnIndividual.ButtonImage = My.Resources.Resources.Participant
        Me.btnIndividual.ButtonText = "Individual Progress"
        Me.btnIndividual.DisplayArrow = False
        Me.btnIndividual.DynamicallyResize = False
        Me.btnIndividual.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIndividual.Location = New System.Drawing.Point(0, 8)
        Me.btnIndividual.Name = "btnIndividual"
        Me.btnIndividual.ShowBorder = False
        Me.btnIndividual.Size = New System.Drawing.Size(127, 58)
        Me.btnIndividual.TabIndex = 6
        Me.btnIndividual.TextColor = System.Drawing.Color.Black
        Me.btnIndividual.Toggled = False
        '
        'pnlIndividual
        '
        Me.pnlIndividual.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnlIndividual.Controls.Add(Me.TtPnlIndivGrid)
        Me.pnlIndividual.Controls.Add(Me.pnlIndv_bottombar)
        Me.pnlIndividual.CornerRadius = 30
        Me.pnlIndividual.DarkGradientColor = System.Drawing.Color.White
        Me.pnlIndividual.DrawGlossGradient = False
        Me.pnlIndividual.DrawPill = False
        Me.pnlIndividual.FillArea = True
        Me.pnlIndividual.FillRectangle = True
        Me.pnlIndividual.FillSolidPill = True
        Me.pnlIndividual.LightGradientColor = System.Drawing.Color.White
        Me.pnlIndividual.Location = New System.Drawing.Point(175, 223)
        Me.pnlIndividual.Name = "pnlIndividual"
        Me.pnlIndividual.PillFillColor = System.Drawing.Color.White
        Me.pnlIndividual.PillHeight = 131
        Me.pnlIndividual.PillInset_Top = 70
        Me.pnlIndividual.PillText = Nothing
        Me.pnlIndividual.Size = New System.Drawing.Size(648, 231)
        Me.pnlIndividual.TabIndex = 20
        Me.pnlIndividual.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TtPnlIndivGrid
        '
        Me.TtPnlIndivGrid.BorderColor = System.Drawing.Color.Gray
        Me.TtPnlIndivGrid.Controls.Add(Me.dgvIndividual)
        Me.TtPnlIndivGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TtPnlIndivGrid.DrawCustomBorder = False
        Me.TtPnlIndivGrid.DrawPill = True
        Me.TtPnlIndivGrid.FillArea = False
        Me.TtPnlIndivGrid.Location = New System.Drawing.Point(0, 0)
        Me.TtPnlIndivGrid.Name = "TtPnlIndivGrid"
        Me.TtPnlIndivGrid.PillFillColor = System.Drawing.Color.White
        Me.TtPnlIndivGrid.PillHeight = 8
        Me.TtPnlIndivGrid.PillText = Nothing
        Me.TtPnlIndivGrid.Size = New System.Drawing.Size(648, 208)
        Me.TtPnlIndivGrid.TabIndex = 25
        Me.TtPnlIndivGrid.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgvIndividual
        '
        Me.dgvIndividual.AllowUserToAddRows = False
        Me.dgvIndividual.AllowUserToDeleteRows = False
        Me.dgvIndividual.AllowUserToResizeRows = False
        Me.dgvIndividual.BackgroundColor = System.Drawing.Color.White
        Me.dgvIndividual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvIndividual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvIndividual.Location = New System.Drawing.Point(0, 0)
        Me.dgvIndividual.Name = "dgvIndividual"
        Me.dgvIndividual.ReadOnly = True
        Me.dgvIndividual.RowHeadersVisible = False
        Me.dgvIndividual.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvIndividual.Size = New System.Drawing.Size(648, 208)
        Me.dgvIndividual.TabIndex = 15
        '
        'pnlIndv_bottombar
        '
        Me.pnlIndv_bottombar.BorderColor = System.Drawing.Color.Gray
        Me.pnlIndv_bottombar.Controls.Add(Me.lblNoResponse)
        Me.pnlIndv_bottombar.Controls.Add(Me.lblNoValue)
        Me.pnlIndv_bottombar.Controls.Add(Me.lblIncorrect)
        Me.pnlIndv_bottombar.Controls.Add(Me.lblCorrect)
        Me.pnlIndv_bottombar.Controls.Add(Me.lblDash)
        Me.pnlIndv_bottombar.Controls.Add(Me.lblCircleSlash)
        Me.pnlIndv_bottombar.Controls.Add(Me.lblX)
        Me.pnlIndv_bottombar.Controls.Add(Me.lblCheckmark)
        Me.pnlIndv_bottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlIndv_bottombar.DrawCustomBorder = False
        Me.pnlIndv_bottombar.DrawPill = True
        Me.pnlIndv_bottombar.FillArea = False
        Me.pnlIndv_bottombar.Location = New System.Drawing.Point(0, 208)
        Me.pnlIndv_bottombar.Name = "pnlIndv_bottombar"
        Me.pnlIndv_bottombar.PillFillColor = System.Drawing.Color.White
        Me.pnlIndv_bottombar.PillHeight = 8
        Me.pnlIndv_bottombar.PillText = Nothing
        Me.pnlIndv_bottombar.Size = New System.Drawing.Size(648, 23)
        Me.pnlIndv_bottombar.TabIndex = 24
        Me.pnlIndv_bottombar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNoResponse
        '
        Me.lblNoResponse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoResponse.BackColor = System.Drawing.Color.Transparent
        Me.lblNoResponse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoResponse.ForeColor = System.Drawing.Color.Black
        Me.lblNoResponse.Location = New System.Drawing.Point(418, 5)
        Me.lblNoResponse.Name = "lblNoResponse"
        Me.lblNoResponse.Size = New System.Drawing.Size(196, 17)
        Me.lblNoResponse.TabIndex = 26
        Me.lblNoResponse.Text = "= No Response"
        '
        'lblNoValue
        '
        Me.lblNoValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoValue.BackColor = System.Drawing.Color.Transparent
        Me.lblNoValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoValue.ForeColor = System.Drawing.Color.Black
        Me.lblNoValue.Location = New System.Drawing.Point(207, 5)
        Me.lblNoValue.Name = "lblNoValue"
        Me.lblNoValue.Size = New System.Drawing.Size(170, 17)
        Me.lblNoValue.TabIndex = 25
        Me.lblNoValue.Text = "= No Value"
        '
        'lblIncorrect
        '
        Me.lblIncorrect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblIncorrect.BackColor = System.Drawing.Color.Transparent
        Me.lblIncorrect.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncorrect.ForeColor = System.Drawing.Color.Black
        Me.lblIncorrect.Location = New System.Drawing.Point(12, 5)
        Me.lblIncorrect.Name = "lblIncorrect"
        Me.lblIncorrect.Size = New System.Drawing.Size(154, 17)
        Me.lblIncorrect.TabIndex = 24
        Me.lblIncorrect.Text = "= Incorrect"
        '
        'lblCorrect
        '
        Me.lblCorrect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCorrect.BackColor = System.Drawing.Color.Transparent
        Me.lblCorrect.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCorrect.ForeColor = System.Drawing.Color.Black
        Me.lblCorrect.Location = New System.Drawing.Point(-192, 5)
        Me.lblCorrect.Name = "lblCorrect"
        Me.lblCorrect.Size = New System.Drawing.Size(150, 17)
        Me.lblCorrect.TabIndex = 23
        Me.lblCorrect.Text = "= Correct"
        '
        'lblDash
        '
        Me.lblDash.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDash.BackColor = System.Drawing.Color.Transparent
        Me.lblDash.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblDash.ForeColor = System.Drawing.Color.Black
        Me.lblDash.Location = New System.Drawing.Point(398, 1)
        Me.lblDash.Name = "lblDash"
        Me.lblDash.Size = New System.Drawing.Size(19, 23)
        Me.lblDash.TabIndex = 27
        Me.lblDash.Text = "-"
        '
        'lblCircleSlash
        '
        Me.lblCircleSlash.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCircleSlash.BackColor = System.Drawing.Color.Transparent
        Me.lblCircleSlash.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblCircleSlash.ForeColor = System.Drawing.Color.Black
        Me.lblCircleSlash.Location = New System.Drawing.Point(184, 1)
        Me.lblCircleSlash.Name = "lblCircleSlash"
        Me.lblCircleSlash.Size = New System.Drawing.Size(19, 23)
        Me.lblCircleSlash.TabIndex = 28
        Me.lblCircleSlash.Text = "-"
        '
        'lblX
        '
        Me.lblX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblX.BackColor = System.Drawing.Color.Transparent
        Me.lblX.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblX.ForeColor = System.Drawing.Color.Black
        Me.lblX.Location = New System.Drawing.Point(-14, 1)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(19, 23)
        Me.lblX.TabIndex = 29
        Me.lblX.Text = "-"
        '
        'lblCheckmark
        '
        Me.lblCheckmark.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCheckmark.BackColor = System.Drawing.Color.Transparent
        Me.lblCheckmark.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblCheckmark.ForeColor = System.Drawing.Color.Black
        Me.lblCheckmark.Location = New System.Drawing.Point(-218, 1)
        Me.lblCheckmark.Name = "lblCheckmark"
        Me.lblCheckmark.Size = New System.Drawing.Size(19, 23)
        Me.lblCheckmark.TabIndex = 30
        Me.lblCheckmark.Text = "-"
        '
        'pnlFeedback
        '
        Me.pnlFeedback.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFeedback.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.pnlFeedback.Controls.Add(Me.TpPanel3)
        Me.pnlFeedback.Controls.Add(Me.pnlFeedback_bottombar)
        Me.pnlFeedback.Controls.Add(Me.lblFeedbackLog)
        Me.pnlFeedback.CornerRadius = 30
        Me.pnlFeedback.DarkGradientColor = System.Drawing.Color.White
        Me.pnlFeedback.DrawDarkGradient = True
        Me.pnlFeedback.DrawGlossGradient = False
        Me.pnlFeedback.DrawPill = False
        Me.pnlFeedback.FillArea = True
        Me.pnlFeedback.FillRectangle = True
        Me.pnlFeedback.FillSolidPill = True
        Me.pnlFeedback.LightGradientColor = System.Drawing.Color.White
        Me.pnlFeedback.Location = New System.Drawing.Point(81, 256)
        Me.pnlFeedback.Name = "pnlFeedback"
        Me.pnlFeedback.PillFillColor = System.Drawing.Color.White
        Me.pnlFeedback.PillHeight = 248
        Me.pnlFeedback.PillInset_Top = 0
        Me.pnlFeedback.PillText = Nothing
        Me.pnlFeedback.Size = New System.Drawing.Size(742, 278)
        Me.pnlFeedback.TabIndex = 16
        Me.pnlFeedback.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TpPanel3
        '
        Me.TpPanel3.Controls.Add(Me.txtFeedback)
        Me.TpPanel3.DarkGradientColor = System.Drawing.Color.White
        Me.TpPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TpPanel3.DrawPill = True
        Me.TpPanel3.FillArea = False
        Me.TpPanel3.LightGradientColor = System.Drawing.Color.White
        Me.TpPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TpPanel3.Name = "TpPanel3"
        Me.TpPanel3.PillFillColor = System.Drawing.Color.White
        Me.TpPanel3.PillHeight = 8
        Me.TpPanel3.PillInset_Top = 0
        Me.TpPanel3.PillText = Nothing
        Me.TpPanel3.Size = New System.Drawing.Size(742, 222)
        Me.TpPanel3.TabIndex = 21
        Me.TpPanel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFeedback
        '
        Me.txtFeedback.BackColor = System.Drawing.Color.White
        Me.txtFeedback.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFeedback.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtFeedback.Location = New System.Drawing.Point(0, 0)
        Me.txtFeedback.Multiline = True
        Me.txtFeedback.Name = "txtFeedback"
        Me.txtFeedback.ReadOnly = True
        Me.txtFeedback.Size = New System.Drawing.Size(742, 222)
        Me.txtFeedback.TabIndex = 1
        '
        'pnlFeedback_bottombar
        '
        Me.pnlFeedback_bottombar.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.pnlFeedback_bottombar.Controls.Add(Me.btnClearHistory)
        Me.pnlFeedback_bottombar.DarkGradientColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.pnlFeedback_bottombar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFeedback_bottombar.DrawGlossGradient = False
        Me.pnlFeedback_bottombar.DrawPill = False
        Me.pnlFeedback_bottombar.FillArea = False
        Me.pnlFeedback_bottombar.LightGradientColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.pnlFeedback_bottombar.Location = New System.Drawing.Point(0, 222)
        Me.pnlFeedback_bottombar.Name = "pnlFeedback_bottombar"
        Me.pnlFeedback_bottombar.PillFillColor = System.Drawing.Color.Empty
        Me.pnlFeedback_bottombar.PillHeight = 135
        Me.pnlFeedback_bottombar.PillInset_Top = 0
        Me.pnlFeedback_bottombar.PillText = Nothing
        Me.pnlFeedback_bottombar.Size = New System.Drawing.Size(742, 56)
        Me.pnlFeedback_bottombar.TabIndex = 20
        Me.pnlFeedback_bottombar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlFeedback_bottombar.UseManualColorBounds = True
        '
        'btnClearHistory
        '
        Me.btnClearHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearHistory.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClearHistory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearHistory.Location = New System.Drawing.Point(594, 16)
        Me.btnClearHistory.Name = "btnClearHistory"
        Me.btnClearHistory.Size = New System.Drawing.Size(129, 23)
        Me.btnClearHistory.TabIndex = 19
        Me.btnClearHistory.Text = "Clear History"
        Me.btnClearHistory.UseVisualStyleBackColor = True
        '
        'lblFeedbackLog
        '
        Me.lblFeedbackLog.AutoSize = True
        Me.lblFeedbackLog.BackColor = System.Drawing.Color.White
        Me.lblFeedbackLog.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFeedbackLog.Location = New System.Drawing.Point(38, 32)
        Me.lblFeedbackLog.Name = "lblFeedbackLog"
        Me.lblFeedbackLog.Size = New System.Drawing.Size(86, 16)
        Me.lblFeedbackLog.TabIndex = 19
        Me.lblFeedbackLog.Text = "Feedback Log"
        Me.lblFeedbackLog.Visible = False
        '
        'pnlOverall
        '
        Me.pnlOverall.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOverall.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.pnlOverall.Controls.Add(Me.dgvOverall)
        Me.pnlOverall.Controls.Add(Me.pnlOverall_BottomBar)
        Me.pnlOverall.CornerRadius = 30
        Me.pnlOverall.DarkGradientColor = System.Drawing.Color.White
        Me.pnlOverall.DrawDarkGradient = True
        Me.pnlOverall.DrawGlossGradient = False
        Me.pnlOverall.DrawPill = False
        Me.pnlOverall.FillArea = True
        Me.pnlOverall.FillRectangle = True
        Me.pnlOverall.FillSolidPill = True
        Me.pnlOverall.LightGradientColor = System.Drawing.Color.White
        Me.pnlOverall.Location = New System.Drawing.Point(24, 97)
        Me.pnlOverall.Name = "pnlOverall"
        Me.pnlOverall.PillFillColor = System.Drawing.Color.White
        Me.pnlOverall.PillHeight = 245
        Me.pnlOverall.PillInset_Top = 0
        Me.pnlOverall.PillText = Nothing
        Me.pnlOverall.Size = New System.Drawing.Size(865, 275)
        Me.pnlOverall.TabIndex = 15
        Me.pnlOverall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgvOverall
        '
        Me.dgvOverall.AllowUserToAddRows = False
        Me.dgvOverall.AllowUserToDeleteRows = False
        Me.dgvOverall.AllowUserToResizeRows = False
        Me.dgvOverall.BackgroundColor = System.Drawing.Color.White
        Me.dgvOverall.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOverall.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colVersion, Me.colAvgAns, Me.colAvgScore})
        Me.dgvOverall.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOverall.Location = New System.Drawing.Point(0, 0)
        Me.dgvOverall.Name = "dgvOverall"
        Me.dgvOverall.ReadOnly = True
        Me.dgvOverall.RowHeadersVisible = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvOverall.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvOverall.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOverall.Size = New System.Drawing.Size(865, 208)
        Me.dgvOverall.TabIndex = 22
        '
        'colVersion
        '
        Me.colVersion.HeaderText = "Version"
        Me.colVersion.Name = "colVersion"
        Me.colVersion.ReadOnly = True
        Me.colVersion.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colVersion.Width = 135
        '
        'colAvgAns
        '
        Me.colAvgAns.HeaderText = "Average Number of Answered Questions"
        Me.colAvgAns.Name = "colAvgAns"
        Me.colAvgAns.ReadOnly = True
        Me.colAvgAns.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colAvgAns.Width = 250
        '
        'colAvgScore
        '
        Me.colAvgScore.HeaderText = "Average Score"
        Me.colAvgScore.Name = "colAvgScore"
        Me.colAvgScore.ReadOnly = True
        Me.colAvgScore.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colAvgScore.Width = 135
        '
        'pnlOverall_BottomBar
        '
        Me.pnlOverall_BottomBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(159, Byte), Integer))
        Me.pnlOverall_BottomBar.Controls.Add(Me.lblAvgScore)
        Me.pnlOverall_BottomBar.Controls.Add(Me.lblAvgAnswered)
        Me.pnlOverall_BottomBar.Controls.Add(Me.lblEntireTest)
        Me.pnlOverall_BottomBar.DarkGradientColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.pnlOverall_BottomBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlOverall_BottomBar.DrawGlossGradient = False
        Me.pnlOverall_BottomBar.DrawPill = False
        Me.pnlOverall_BottomBar.FillArea = False
        Me.pnlOverall_BottomBar.LightGradientColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.pnlOverall_BottomBar.Location = New System.Drawing.Point(0, 208)
        Me.pnlOverall_BottomBar.Name = "pnlOverall_BottomBar"
        Me.pnlOverall_BottomBar.PillFillColor = System.Drawing.Color.White
        Me.pnlOverall_BottomBar.PillHeight = 135
        Me.pnlOverall_BottomBar.PillInset_Top = 0
        Me.pnlOverall_BottomBar.PillText = Nothing
        Me.pnlOverall_BottomBar.Size = New System.Drawing.Size(865, 67)
        Me.pnlOverall_BottomBar.TabIndex = 21
        Me.pnlOverall_BottomBar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlOverall_BottomBar.UseManualColorBounds = True
        '
        'lblAvgScore
        '
        Me.lblAvgScore.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblAvgScore.BackColor = System.Drawing.Color.Transparent
        Me.lblAvgScore.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvgScore.Location = New System.Drawing.Point(224, 48)
        Me.lblAvgScore.Name = "lblAvgScore"
        Me.lblAvgScore.Size = New System.Drawing.Size(419, 17)
        Me.lblAvgScore.TabIndex = 21
        Me.lblAvgScore.Text = "Score (Average): 0%"
        Me.lblAvgScore.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAvgAnswered
        '
        Me.lblAvgAnswered.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblAvgAnswered.BackColor = System.Drawing.Color.Transparent
        Me.lblAvgAnswered.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvgAnswered.Location = New System.Drawing.Point(223, 27)
        Me.lblAvgAnswered.Name = "lblAvgAnswered"
        Me.lblAvgAnswered.Size = New System.Drawing.Size(422, 17)
        Me.lblAvgAnswered.TabIndex = 19
        Me.lblAvgAnswered.Text = "Progress (Average): 0/0"
        Me.lblAvgAnswered.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblEntireTest
        '
        Me.lblEntireTest.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblEntireTest.BackColor = System.Drawing.Color.Transparent
        Me.lblEntireTest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntireTest.Location = New System.Drawing.Point(224, 8)
        Me.lblEntireTest.Name = "lblEntireTest"
        Me.lblEntireTest.Size = New System.Drawing.Size(421, 17)
        Me.lblEntireTest.TabIndex = 18
        Me.lblEntireTest.Text = "Entire Session:"
        Me.lblEntireTest.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'OrgUnitManagementServicev1_01
        '
        Me.OrgUnitManagementServicev1_01.Credentials = Nothing
        Me.OrgUnitManagementServicev1_01.RequestHeader = Nothing
        Me.OrgUnitManagementServicev1_01.ResponseHeader = Nothing
        Me.OrgUnitManagementServicev1_01.Url = "http://localhost/D2LWS/OrgUnitManagementService-v1.asmx"
        Me.OrgUnitManagementServicev1_01.UseDefaultCredentials = False
        '
        'frmProgressMonitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(934, 633)
        Me.Controls.Add(Me.pnlToolbar)
        Me.Controls.Add(Me.pnlIndividual)
        Me.Controls.Add(Me.pnlFeedback)
        Me.Controls.Add(Me.pnlOverall)
        Me.DrawGlossGradient = False
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.InvertDrawGradientFill = True
        Me.MinimumSize = New System.Drawing.Size(950, 600)
        Me.Name = "frmProgressMonitor"
        Me.Text = "frmProgressMonitor"
        Me.pnlToolbar.ResumeLayout(False)
        Me.pnlIndividual.ResumeLayout(False)
        Me.TtPnlIndivGrid.ResumeLayout(False)
        CType(Me.dgvIndividual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlIndv_bottombar.ResumeLayout(False)
        Me.pnlFeedback.ResumeLayout(False)
        Me.pnlFeedback.PerformLayout()
        Me.TpPanel3.ResumeLayout(False)
        Me.TpPanel3.PerformLayout()
        Me.pnlFeedback_bottombar.ResumeLayout(False)
        Me.pnlOverall.ResumeLayout(False)
        CType(Me.dgvOverall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOverall_BottomBar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlOverall As TorleVia.TPPanel
    Friend WithEvents pnlFeedback As TorleVia.TPPanel
    Friend WithEvents lblFeedbackLog As System.Windows.Forms.Label
    Friend WithEvents TpPanel3 As TorleVia.TPPanel
    Friend WithEvents txtFeedback As System.Windows.Forms.TextBox
    Friend WithEvents pnlFeedback_bottombar As TorleVia.TPPanel
    Friend WithEvents btnClearHistory As System.Windows.Forms.Button
    Friend WithEvents pnlToolbar As TorleVia.TPPanel
    Friend WithEvents btnMessages As TorleVia.TPButtonAndText
    Friend WithEvents btnOverall As TorleVia.TPButtonAndText
    Friend WithEvents btnIndividual As TorleVia.TPButtonAndText
    Friend WithEvents pnlIndividual As TorleVia.TPPanel
    Friend WithEvents TtPnlIndivGrid As CYVIRO.TTPanel
    Friend WithEvents dgvIndividual As System.Windows.Forms.DataGridView
    Friend WithEvents pnlIndv_bottombar As CYVIRO.TTPanel
    Friend WithEvents lblNoResponse As System.Windows.Forms.Label
    Friend WithEvents lblNoValue As System.Windows.Forms.Label
    Friend WithEvents lblIncorrect As System.Windows.Forms.Label
    Friend WithEvents lblCorrect As System.Windows.Forms.Label
    Friend WithEvents lblDash As System.Windows.Forms.Label
    Friend WithEvents lblCircleSlash As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblCheckmark As System.Windows.Forms.Label
    Friend WithEvents dgvOverall As System.Windows.Forms.DataGridView
    Friend WithEvents pnlOverall_BottomBar As TorleVia.TPPanel
    Friend WithEvents lblAvgScore As System.Windows.Forms.Label
    Friend WithEvents lblAvgAnswered As System.Windows.Forms.Label
    Friend WithEvents lblEntireTest As System.Windows.Forms.Label
    Friend WithEvents colVersion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAvgAns As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAvgScore As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OrgUnitManagementServicev1_01 As TorleVia.D2LCourseWS.OrgUnitManagementServicev1_0
End Class
