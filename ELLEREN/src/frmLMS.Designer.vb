Partial Class frmLMS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLMS))
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.txtUname = New System.Windows.Forms.TextBox()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.cboLMS = New System.Windows.Forms.ComboBox()
        Me.cboInstitution = New System.Windows.Forms.ComboBox()
        Me.lblIntegration = New System.Windows.Forms.Label()
        Me.lblServAdd = New System.Windows.Forms.Label()
        Me.lblUName = New System.Windows.Forms.Label()
        Me.lblPwd = New System.Windows.Forms.Label()
        Me.lblInst = New System.Windows.Forms.Label()
        Me.chkRemInfo = New System.Windows.Forms.CheckBox()
        Me.pnlLogin = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.pnlselectcourse = New System.Windows.Forms.Panel()
        Me.GPImportPartList = New System.Windows.Forms.GroupBox()
        Me.chkSelectDeselctAll = New System.Windows.Forms.CheckBox()
        Me.chkCourseImport = New System.Windows.Forms.CheckedListBox()
        Me.BtnImportCancel = New System.Windows.Forms.Button()
        Me.btnImportback = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.PnlUpdateParticipantList = New System.Windows.Forms.Panel()
        Me.GrpSessionList = New System.Windows.Forms.GroupBox()
        Me.chklstboxexportsession = New System.Windows.Forms.CheckedListBox()
        Me.lblExportSessionOverridable = New System.Windows.Forms.Label()
        Me.chksessionselectall = New System.Windows.Forms.CheckBox()
        Me.lblUserMessage = New System.Windows.Forms.Label()
        Me.RDBUpdateList = New System.Windows.Forms.RadioButton()
        Me.BtnUpdateCancel = New System.Windows.Forms.Button()
        Me.btnUpdateParticipant = New System.Windows.Forms.Button()
        Me.BtnBack = New System.Windows.Forms.Button()
        Me.RDBSession = New System.Windows.Forms.RadioButton()
        Me.btnBackExportSession = New System.Windows.Forms.Button()
        Me.btnCancelExportSession = New System.Windows.Forms.Button()
        Me.btnExportSession = New System.Windows.Forms.Button()
        Me.pnlExportSession = New System.Windows.Forms.Panel()
        Me.pnlAdditionalExportInfo = New System.Windows.Forms.Panel()
        Me.dgvExportInfo = New System.Windows.Forms.DataGridView()
        Me.SessionName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValidQuestions = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Responders = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StandardsRemoved = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblExportSessionMessage = New System.Windows.Forms.Label()
        Me.loadImage = New System.Windows.Forms.PictureBox()
        Me.pnlAltLogin = New System.Windows.Forms.Panel()
        Me.btnaltloginback = New System.Windows.Forms.Button()
        Me.btnaltloginCancel = New System.Windows.Forms.Button()
        Me.browserAltLogin = New System.Windows.Forms.WebBrowser()
        Me.pnlLogin.SuspendLayout()
        Me.pnlselectcourse.SuspendLayout()
        Me.GPImportPartList.SuspendLayout()
        Me.PnlUpdateParticipantList.SuspendLayout()
        Me.GrpSessionList.SuspendLayout()
        Me.pnlExportSession.SuspendLayout()
        Me.pnlAdditionalExportInfo.SuspendLayout()
        CType(Me.dgvExportInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loadImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAltLogin.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(175, 72)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(273, 21)
        Me.txtServerName.TabIndex = 2
        '
        'txtUname
        '
        Me.txtUname.Location = New System.Drawing.Point(175, 110)
        Me.txtUname.Name = "txtUname"
        Me.txtUname.Size = New System.Drawing.Size(273, 21)
        Me.txtUname.TabIndex = 3
        '
        'txtPwd
        '
        Me.txtPwd.Location = New System.Drawing.Point(175, 147)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(273, 21)
        Me.txtPwd.TabIndex = 4
        '
        'cboLMS
        '
        Me.cboLMS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLMS.FormattingEnabled = True
        Me.cboLMS.Location = New System.Drawing.Point(175, 37)
        Me.cboLMS.Name = "cboLMS"
        Me.cboLMS.Size = New System.Drawing.Size(273, 21)
        Me.cboLMS.TabIndex = 1
        '
        'cboInstitution
        '
        Me.cboInstitution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInstitution.FormattingEnabled = True
        Me.cboInstitution.ItemHeight = 13
        Me.cboInstitution.Location = New System.Drawing.Point(175, 184)
        Me.cboInstitution.Name = "cboInstitution"
        Me.cboInstitution.Size = New System.Drawing.Size(273, 21)
        Me.cboInstitution.TabIndex = 20
        '
        'lblIntegration
        '
        Me.lblIntegration.AutoSize = True
        Me.lblIntegration.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblIntegration.Location = New System.Drawing.Point(76, 45)
        Me.lblIntegration.Name = "lblIntegration"
        Me.lblIntegration.Size = New System.Drawing.Size(65, 13)
        Me.lblIntegration.TabIndex = 16
        Me.lblIntegration.Text = "Integration:"
        '
        'lblServAdd
        '
        Me.lblServAdd.AutoSize = True
        Me.lblServAdd.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblServAdd.Location = New System.Drawing.Point(55, 78)
        Me.lblServAdd.Name = "lblServAdd"
        Me.lblServAdd.Size = New System.Drawing.Size(85, 13)
        Me.lblServAdd.TabIndex = 21
        Me.lblServAdd.Text = "Server Address:"
        '
        'lblUName
        '
        Me.lblUName.AutoSize = True
        Me.lblUName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblUName.Location = New System.Drawing.Point(81, 116)
        Me.lblUName.Name = "lblUName"
        Me.lblUName.Size = New System.Drawing.Size(59, 13)
        Me.lblUName.TabIndex = 22
        Me.lblUName.Text = "Username:"
        '
        'lblPwd
        '
        Me.lblPwd.AutoSize = True
        Me.lblPwd.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblPwd.Location = New System.Drawing.Point(84, 153)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Size = New System.Drawing.Size(57, 13)
        Me.lblPwd.TabIndex = 23
        Me.lblPwd.Text = "Password:"
        '
        'lblInst
        '
        Me.lblInst.AutoSize = True
        Me.lblInst.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblInst.Location = New System.Drawing.Point(34, 190)
        Me.lblInst.Name = "lblInst"
        Me.lblInst.Size = New System.Drawing.Size(107, 13)
        Me.lblInst.TabIndex = 24
        Me.lblInst.Text = "Select an Institution:"
        '
        'chkRemInfo
        '
        Me.chkRemInfo.AutoSize = True
        Me.chkRemInfo.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkRemInfo.Location = New System.Drawing.Point(29, 247)
        Me.chkRemInfo.Name = "chkRemInfo"
        Me.chkRemInfo.Size = New System.Drawing.Size(154, 17)
        Me.chkRemInfo.TabIndex = 6
        Me.chkRemInfo.Text = "Remember this information"
        Me.chkRemInfo.UseVisualStyleBackColor = True
        '
        'pnlLogin
        '
        Me.pnlLogin.BackColor = System.Drawing.Color.Transparent
        Me.pnlLogin.Controls.Add(Me.lblIntegration)
        Me.pnlLogin.Controls.Add(Me.txtServerName)
        Me.pnlLogin.Controls.Add(Me.btnCancel)
        Me.pnlLogin.Controls.Add(Me.btnConnect)
        Me.pnlLogin.Controls.Add(Me.txtUname)
        Me.pnlLogin.Controls.Add(Me.chkRemInfo)
        Me.pnlLogin.Controls.Add(Me.txtPwd)
        Me.pnlLogin.Controls.Add(Me.lblInst)
        Me.pnlLogin.Controls.Add(Me.cboLMS)
        Me.pnlLogin.Controls.Add(Me.lblPwd)
        Me.pnlLogin.Controls.Add(Me.cboInstitution)
        Me.pnlLogin.Controls.Add(Me.lblUName)
        Me.pnlLogin.Controls.Add(Me.lblServAdd)
        Me.pnlLogin.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.pnlLogin.Location = New System.Drawing.Point(0, 0)
        Me.pnlLogin.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLogin.Name = "pnlLogin"
        Me.pnlLogin.Size = New System.Drawing.Size(496, 294)
        Me.pnlLogin.TabIndex = 30
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(363, 242)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(233, 242)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(85, 23)
        Me.btnConnect.TabIndex = 7
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'pnlselectcourse
        '
        Me.pnlselectcourse.BackColor = System.Drawing.Color.Transparent
        Me.pnlselectcourse.Controls.Add(Me.GPImportPartList)
        Me.pnlselectcourse.Controls.Add(Me.BtnImportCancel)
        Me.pnlselectcourse.Controls.Add(Me.btnImportback)
        Me.pnlselectcourse.Controls.Add(Me.btnImport)
        Me.pnlselectcourse.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.pnlselectcourse.Location = New System.Drawing.Point(512, 0)
        Me.pnlselectcourse.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlselectcourse.Name = "pnlselectcourse"
        Me.pnlselectcourse.Size = New System.Drawing.Size(488, 294)
        Me.pnlselectcourse.TabIndex = 28
        Me.pnlselectcourse.Visible = False
        '
        'GPImportPartList
        '
        Me.GPImportPartList.Controls.Add(Me.chkSelectDeselctAll)
        Me.GPImportPartList.Controls.Add(Me.chkCourseImport)
        Me.GPImportPartList.Location = New System.Drawing.Point(0, 0)
        Me.GPImportPartList.Margin = New System.Windows.Forms.Padding(0)
        Me.GPImportPartList.Name = "GPImportPartList"
        Me.GPImportPartList.Size = New System.Drawing.Size(488, 228)
        Me.GPImportPartList.TabIndex = 31
        Me.GPImportPartList.TabStop = False
        Me.GPImportPartList.Text = "Select Course(s) to Import"
        '
        'chkSelectDeselctAll
        '
        Me.chkSelectDeselctAll.AutoSize = True
        Me.chkSelectDeselctAll.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkSelectDeselctAll.Location = New System.Drawing.Point(36, 200)
        Me.chkSelectDeselctAll.Name = "chkSelectDeselctAll"
        Me.chkSelectDeselctAll.Size = New System.Drawing.Size(69, 17)
        Me.chkSelectDeselctAll.TabIndex = 73
        Me.chkSelectDeselctAll.Text = "Select All"
        Me.chkSelectDeselctAll.UseVisualStyleBackColor = True
        '
        'chkCourseImport
        '
        Me.chkCourseImport.CheckOnClick = True
        Me.chkCourseImport.FormattingEnabled = True
        Me.chkCourseImport.HorizontalScrollbar = True
        Me.chkCourseImport.Location = New System.Drawing.Point(36, 25)
        Me.chkCourseImport.Name = "chkCourseImport"
        Me.chkCourseImport.Size = New System.Drawing.Size(403, 164)
        Me.chkCourseImport.TabIndex = 33
        '
        'BtnImportCancel
        '
        Me.BtnImportCancel.Location = New System.Drawing.Point(355, 242)
        Me.BtnImportCancel.Name = "BtnImportCancel"
        Me.BtnImportCancel.Size = New System.Drawing.Size(85, 23)
        Me.BtnImportCancel.TabIndex = 71
        Me.BtnImportCancel.Text = "Cancel"
        Me.BtnImportCancel.UseVisualStyleBackColor = True
        '
        'btnImportback
        '
        Me.btnImportback.Location = New System.Drawing.Point(36, 242)
        Me.btnImportback.Name = "btnImportback"
        Me.btnImportback.Size = New System.Drawing.Size(75, 23)
        Me.btnImportback.TabIndex = 72
        Me.btnImportback.Text = "Back"
        Me.btnImportback.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(240, 242)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(85, 23)
        Me.btnImport.TabIndex = 70
        Me.btnImport.Text = "Import"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'PnlUpdateParticipantList
        '
        Me.PnlUpdateParticipantList.Controls.Add(Me.GrpSessionList)
        Me.PnlUpdateParticipantList.Controls.Add(Me.lblExportSessionOverridable)
        Me.PnlUpdateParticipantList.Controls.Add(Me.chksessionselectall)
        Me.PnlUpdateParticipantList.Controls.Add(Me.lblUserMessage)
        Me.PnlUpdateParticipantList.Controls.Add(Me.RDBUpdateList)
        Me.PnlUpdateParticipantList.Controls.Add(Me.BtnUpdateCancel)
        Me.PnlUpdateParticipantList.Controls.Add(Me.btnUpdateParticipant)
        Me.PnlUpdateParticipantList.Controls.Add(Me.BtnBack)
        Me.PnlUpdateParticipantList.Controls.Add(Me.RDBSession)
        Me.PnlUpdateParticipantList.Location = New System.Drawing.Point(9, 309)
        Me.PnlUpdateParticipantList.Margin = New System.Windows.Forms.Padding(0)
        Me.PnlUpdateParticipantList.Name = "PnlUpdateParticipantList"
        Me.PnlUpdateParticipantList.Size = New System.Drawing.Size(491, 320)
        Me.PnlUpdateParticipantList.TabIndex = 34
        Me.PnlUpdateParticipantList.Visible = False
        '
        'GrpSessionList
        '
        Me.GrpSessionList.Controls.Add(Me.chklstboxexportsession)
        Me.GrpSessionList.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GrpSessionList.Location = New System.Drawing.Point(78, 163)
        Me.GrpSessionList.Name = "GrpSessionList"
        Me.GrpSessionList.Size = New System.Drawing.Size(206, 47)
        Me.GrpSessionList.TabIndex = 83
        Me.GrpSessionList.TabStop = False
        Me.GrpSessionList.Text = "Select column(s) to export."
        '
        'chklstboxexportsession
        '
        Me.chklstboxexportsession.CheckOnClick = True
        Me.chklstboxexportsession.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chklstboxexportsession.FormattingEnabled = True
        Me.chklstboxexportsession.Location = New System.Drawing.Point(14, 26)
        Me.chklstboxexportsession.Name = "chklstboxexportsession"
        Me.chklstboxexportsession.Size = New System.Drawing.Size(177, 4)
        Me.chklstboxexportsession.TabIndex = 2
        Me.chklstboxexportsession.Visible = False
        '
        'lblExportSessionOverridable
        '
        Me.lblExportSessionOverridable.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblExportSessionOverridable.Location = New System.Drawing.Point(89, 86)
        Me.lblExportSessionOverridable.Name = "lblExportSessionOverridable"
        Me.lblExportSessionOverridable.Size = New System.Drawing.Size(304, 74)
        Me.lblExportSessionOverridable.TabIndex = 82
        '
        'chksessionselectall
        '
        Me.chksessionselectall.AutoSize = True
        Me.chksessionselectall.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chksessionselectall.Location = New System.Drawing.Point(81, 208)
        Me.chksessionselectall.Name = "chksessionselectall"
        Me.chksessionselectall.Size = New System.Drawing.Size(69, 17)
        Me.chksessionselectall.TabIndex = 3
        Me.chksessionselectall.Text = "Select All"
        Me.chksessionselectall.UseVisualStyleBackColor = True
        Me.chksessionselectall.Visible = False
        '
        'lblUserMessage
        '
        Me.lblUserMessage.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblUserMessage.Location = New System.Drawing.Point(78, 73)
        Me.lblUserMessage.Name = "lblUserMessage"
        Me.lblUserMessage.Size = New System.Drawing.Size(341, 105)
        Me.lblUserMessage.TabIndex = 2
        '
        'RDBUpdateList
        '
        Me.RDBUpdateList.AutoSize = True
        Me.RDBUpdateList.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.RDBUpdateList.Location = New System.Drawing.Point(172, 15)
        Me.RDBUpdateList.Name = "RDBUpdateList"
        Me.RDBUpdateList.Size = New System.Drawing.Size(133, 17)
        Me.RDBUpdateList.TabIndex = 0
        Me.RDBUpdateList.TabStop = True
        Me.RDBUpdateList.Text = "Update Participant List"
        Me.RDBUpdateList.UseVisualStyleBackColor = True
        '
        'BtnUpdateCancel
        '
        Me.BtnUpdateCancel.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.BtnUpdateCancel.Location = New System.Drawing.Point(361, 248)
        Me.BtnUpdateCancel.Name = "BtnUpdateCancel"
        Me.BtnUpdateCancel.Size = New System.Drawing.Size(85, 23)
        Me.BtnUpdateCancel.TabIndex = 6
        Me.BtnUpdateCancel.Text = "Cancel"
        Me.BtnUpdateCancel.UseVisualStyleBackColor = True
        '
        'btnUpdateParticipant
        '
        Me.btnUpdateParticipant.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnUpdateParticipant.Location = New System.Drawing.Point(255, 248)
        Me.btnUpdateParticipant.Name = "btnUpdateParticipant"
        Me.btnUpdateParticipant.Size = New System.Drawing.Size(85, 23)
        Me.btnUpdateParticipant.TabIndex = 5
        Me.btnUpdateParticipant.Text = "Update List"
        Me.btnUpdateParticipant.UseVisualStyleBackColor = True
        '
        'BtnBack
        '
        Me.BtnBack.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.BtnBack.Location = New System.Drawing.Point(45, 248)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(75, 23)
        Me.BtnBack.TabIndex = 4
        Me.BtnBack.Text = "Back"
        Me.BtnBack.UseVisualStyleBackColor = True
        Me.BtnBack.Visible = False
        '
        'RDBSession
        '
        Me.RDBSession.AutoSize = True
        Me.RDBSession.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.RDBSession.Location = New System.Drawing.Point(172, 36)
        Me.RDBSession.Name = "RDBSession"
        Me.RDBSession.Size = New System.Drawing.Size(109, 17)
        Me.RDBSession.TabIndex = 1
        Me.RDBSession.TabStop = True
        Me.RDBSession.Text = "Export Session(s)"
        Me.RDBSession.UseVisualStyleBackColor = True
        '
        'btnBackExportSession
        '
        Me.btnBackExportSession.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnBackExportSession.Location = New System.Drawing.Point(8, 247)
        Me.btnBackExportSession.Name = "btnBackExportSession"
        Me.btnBackExportSession.Size = New System.Drawing.Size(75, 23)
        Me.btnBackExportSession.TabIndex = 90
        Me.btnBackExportSession.Text = "Back"
        Me.btnBackExportSession.UseVisualStyleBackColor = True
        '
        'btnCancelExportSession
        '
        Me.btnCancelExportSession.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnCancelExportSession.Location = New System.Drawing.Point(395, 247)
        Me.btnCancelExportSession.Name = "btnCancelExportSession"
        Me.btnCancelExportSession.Size = New System.Drawing.Size(85, 23)
        Me.btnCancelExportSession.TabIndex = 89
        Me.btnCancelExportSession.Text = "Cancel"
        Me.btnCancelExportSession.UseVisualStyleBackColor = True
        '
        'btnExportSession
        '
        Me.btnExportSession.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnExportSession.Location = New System.Drawing.Point(286, 247)
        Me.btnExportSession.Name = "btnExportSession"
        Me.btnExportSession.Size = New System.Drawing.Size(85, 23)
        Me.btnExportSession.TabIndex = 88
        Me.btnExportSession.Text = "Export"
        Me.btnExportSession.UseVisualStyleBackColor = True
        '
        'pnlExportSession
        '
        Me.pnlExportSession.Controls.Add(Me.pnlAdditionalExportInfo)
        Me.pnlExportSession.Controls.Add(Me.lblExportSessionMessage)
        Me.pnlExportSession.Controls.Add(Me.btnBackExportSession)
        Me.pnlExportSession.Controls.Add(Me.btnExportSession)
        Me.pnlExportSession.Controls.Add(Me.btnCancelExportSession)
        Me.pnlExportSession.Location = New System.Drawing.Point(512, 335)
        Me.pnlExportSession.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlExportSession.Name = "pnlExportSession"
        Me.pnlExportSession.Size = New System.Drawing.Size(488, 294)
        Me.pnlExportSession.TabIndex = 82
        Me.pnlExportSession.Visible = False
        '
        'pnlAdditionalExportInfo
        '
        Me.pnlAdditionalExportInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlAdditionalExportInfo.Controls.Add(Me.dgvExportInfo)
        Me.pnlAdditionalExportInfo.Controls.Add(Me.lblDescription)
        Me.pnlAdditionalExportInfo.Location = New System.Drawing.Point(8, 39)
        Me.pnlAdditionalExportInfo.Name = "pnlAdditionalExportInfo"
        Me.pnlAdditionalExportInfo.Size = New System.Drawing.Size(472, 205)
        Me.pnlAdditionalExportInfo.TabIndex = 91
        Me.pnlAdditionalExportInfo.Visible = False
        '
        'dgvExportInfo
        '
        Me.dgvExportInfo.AllowUserToAddRows = False
        Me.dgvExportInfo.AllowUserToDeleteRows = False
        Me.dgvExportInfo.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvExportInfo.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvExportInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvExportInfo.BackgroundColor = System.Drawing.Color.White
        Me.dgvExportInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvExportInfo.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvExportInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvExportInfo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SessionName, Me.ValidQuestions, Me.Responders, Me.StandardsRemoved})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvExportInfo.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvExportInfo.EnableHeadersVisualStyles = False
        Me.dgvExportInfo.Location = New System.Drawing.Point(3, 105)
        Me.dgvExportInfo.MultiSelect = False
        Me.dgvExportInfo.Name = "dgvExportInfo"
        Me.dgvExportInfo.ReadOnly = True
        Me.dgvExportInfo.RowHeadersVisible = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvExportInfo.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvExportInfo.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvExportInfo.ShowCellErrors = False
        Me.dgvExportInfo.ShowEditingIcon = False
        Me.dgvExportInfo.ShowRowErrors = False
        Me.dgvExportInfo.Size = New System.Drawing.Size(466, 92)
        Me.dgvExportInfo.TabIndex = 1
        '
        'SessionName
        '
        Me.SessionName.HeaderText = "Session Name"
        Me.SessionName.Name = "SessionName"
        Me.SessionName.ReadOnly = True
        Me.SessionName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SessionName.Width = 113
        '
        'ValidQuestions
        '
        Me.ValidQuestions.HeaderText = "Valid Questions"
        Me.ValidQuestions.Name = "ValidQuestions"
        Me.ValidQuestions.ReadOnly = True
        Me.ValidQuestions.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ValidQuestions.Width = 114
        '
        'Responders
        '
        Me.Responders.HeaderText = "Responders"
        Me.Responders.Name = "Responders"
        Me.Responders.ReadOnly = True
        Me.Responders.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Responders.Width = 113
        '
        'StandardsRemoved
        '
        Me.StandardsRemoved.HeaderText = "Standards Removed"
        Me.StandardsRemoved.Name = "StandardsRemoved"
        Me.StandardsRemoved.ReadOnly = True
        Me.StandardsRemoved.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.StandardsRemoved.Width = 113
        '
        'lblDescription
        '
        Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(9, 3)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(460, 92)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        '
        'lblExportSessionMessage
        '
        Me.lblExportSessionMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblExportSessionMessage.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportSessionMessage.Location = New System.Drawing.Point(8, 4)
        Me.lblExportSessionMessage.Name = "lblExportSessionMessage"
        Me.lblExportSessionMessage.Size = New System.Drawing.Size(471, 32)
        Me.lblExportSessionMessage.TabIndex = 82
        Me.lblExportSessionMessage.Text = "lblExportSessionMessage"
        '
        'loadImage
        '
        Me.loadImage.Image = CType(resources.GetObject("loadImage.Image"), System.Drawing.Image)
        Me.loadImage.Location = New System.Drawing.Point(423, 288)
        Me.loadImage.Name = "loadImage"
        Me.loadImage.Size = New System.Drawing.Size(25, 18)
        Me.loadImage.TabIndex = 69
        Me.loadImage.TabStop = False
        Me.loadImage.Visible = False
        '
        'pnlAltLogin
        '
        Me.pnlAltLogin.Controls.Add(Me.btnaltloginback)
        Me.pnlAltLogin.Controls.Add(Me.btnaltloginCancel)
        Me.pnlAltLogin.Controls.Add(Me.browserAltLogin)
        Me.pnlAltLogin.Location = New System.Drawing.Point(9, 642)
        Me.pnlAltLogin.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlAltLogin.Name = "pnlAltLogin"
        Me.pnlAltLogin.Size = New System.Drawing.Size(491, 320)
        Me.pnlAltLogin.TabIndex = 84
        Me.pnlAltLogin.Visible = False
        '
        'btnaltloginback
        '
        Me.btnaltloginback.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnaltloginback.Location = New System.Drawing.Point(51, 244)
        Me.btnaltloginback.Name = "btnaltloginback"
        Me.btnaltloginback.Size = New System.Drawing.Size(75, 23)
        Me.btnaltloginback.TabIndex = 93
        Me.btnaltloginback.Text = "Back"
        Me.btnaltloginback.UseVisualStyleBackColor = True
        '
        'btnaltloginCancel
        '
        Me.btnaltloginCancel.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnaltloginCancel.Location = New System.Drawing.Point(358, 244)
        Me.btnaltloginCancel.Name = "btnaltloginCancel"
        Me.btnaltloginCancel.Size = New System.Drawing.Size(85, 23)
        Me.btnaltloginCancel.TabIndex = 92
        Me.btnaltloginCancel.Text = "Cancel"
        Me.btnaltloginCancel.UseVisualStyleBackColor = True
        '
        'browserAltLogin
        '
        Me.browserAltLogin.AllowWebBrowserDrop = False
        Me.browserAltLogin.IsWebBrowserContextMenuEnabled = False
        Me.browserAltLogin.Location = New System.Drawing.Point(20, 18)
        Me.browserAltLogin.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browserAltLogin.Name = "browserAltLogin"
        Me.browserAltLogin.Size = New System.Drawing.Size(452, 210)
        Me.browserAltLogin.TabIndex = 0
        Me.browserAltLogin.Url = New System.Uri("", System.UriKind.Relative)
        '
        'frmLMS
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(499, 297)
        Me.Controls.Add(Me.pnlAltLogin)
        Me.Controls.Add(Me.pnlLogin)
        Me.Controls.Add(Me.pnlExportSession)
        Me.Controls.Add(Me.pnlselectcourse)
        Me.Controls.Add(Me.PnlUpdateParticipantList)
        Me.Controls.Add(Me.loadImage)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLMS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Connect to Integration"
        Me.pnlLogin.ResumeLayout(False)
        Me.pnlLogin.PerformLayout()
        Me.pnlselectcourse.ResumeLayout(False)
        Me.GPImportPartList.ResumeLayout(False)
        Me.GPImportPartList.PerformLayout()
        Me.PnlUpdateParticipantList.ResumeLayout(False)
        Me.PnlUpdateParticipantList.PerformLayout()
        Me.GrpSessionList.ResumeLayout(False)
        Me.pnlExportSession.ResumeLayout(False)
        Me.pnlAdditionalExportInfo.ResumeLayout(False)
        CType(Me.dgvExportInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loadImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAltLogin.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
