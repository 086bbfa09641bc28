<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResponseWareWeb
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
        Me.components = New System.ComponentModel.Container
        Me.btnClose = New System.Windows.Forms.Button
        Me.pnlLogin = New System.Windows.Forms.Panel
        Me.gbReservedSessionID = New CYVIRO.TTGroupBox
        Me.txtEventCode = New System.Windows.Forms.TextBox
        Me.lblOptional = New System.Windows.Forms.Label
        Me.lblEventCode = New System.Windows.Forms.Label
        Me.lblEventWhat = New System.Windows.Forms.Label
        Me.grpLogin = New CYVIRO.TTGroupBox
        Me.chkProxy = New System.Windows.Forms.CheckBox
        Me.btnProxy = New System.Windows.Forms.Button
        Me.chkRememberMe = New System.Windows.Forms.CheckBox
        Me.lblURLData = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.btnChangeURL = New System.Windows.Forms.Button
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.lblURL = New System.Windows.Forms.Label
        Me.txtURL = New System.Windows.Forms.TextBox
        Me.grpOptions = New CYVIRO.TTGroupBox
        Me.lblRequireLoginDescr = New System.Windows.Forms.Label
        Me.lblAllowGuestsDescr = New System.Windows.Forms.Label
        Me.optAllowGuests = New System.Windows.Forms.RadioButton
        Me.optForceLogin = New System.Windows.Forms.RadioButton
        Me.lblError = New System.Windows.Forms.Label
        Me.btnLogin = New System.Windows.Forms.Button
        Me.pnlWelcome = New System.Windows.Forms.Panel
        Me.btnLogout = New System.Windows.Forms.Button
        Me.lblSessionID = New System.Windows.Forms.Label
        Me.lblSessionIDData = New System.Windows.Forms.Label
        Me.btnGenerateID = New System.Windows.Forms.Button
        Me.lblName = New System.Windows.Forms.Label
        Me.lblWelcome = New System.Windows.Forms.Label
        Me.gbSessionData = New CYVIRO.TTGroupBox
        Me.lblBasicMode = New System.Windows.Forms.Label
        Me.lblBasic = New System.Windows.Forms.Label
        Me.lblErrorRate = New System.Windows.Forms.Label
        Me.lblAvgRespTime = New System.Windows.Forms.Label
        Me.lblErrorRateData = New System.Windows.Forms.Label
        Me.lblCurConnectData = New System.Windows.Forms.Label
        Me.lblCurConnect = New System.Windows.Forms.Label
        Me.lblAvgRespTimeData = New System.Windows.Forms.Label
        Me.ssRWSite = New Lorvonia.TTResponseSources.ucSignalStrength
        Me.tmrUpdateSignalStrength = New System.Windows.Forms.Timer(Me.components)
        Me.toolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlLogin.SuspendLayout()
        Me.gbReservedSessionID.SuspendLayout()
        Me.grpLogin.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.pnlWelcome.SuspendLayout()
        Me.gbSessionData.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(333, 422)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(91, 23)
        Me.btnClose.TabIndex = 54
        Me.btnClose.Text = "Cancel"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'pnlLogin
        '
        Me.pnlLogin.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLogin.BackColor = System.Drawing.Color.Transparent
        Me.pnlLogin.Controls.Add(Me.gbReservedSessionID)
        Me.pnlLogin.Controls.Add(Me.grpLogin)
        Me.pnlLogin.Controls.Add(Me.grpOptions)
        Me.pnlLogin.Location = New System.Drawing.Point(3, 2)
        Me.pnlLogin.Name = "pnlLogin"
        Me.pnlLogin.Size = New System.Drawing.Size(436, 407)
        Me.pnlLogin.TabIndex = 12
        Me.pnlLogin.TabStop = True
        '
        'gbReservedSessionID
        '
        Me.gbReservedSessionID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReservedSessionID.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbReservedSessionID.BorderThickness = 1
        Me.gbReservedSessionID.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.gbReservedSessionID.Controls.Add(Me.txtEventCode)
        Me.gbReservedSessionID.Controls.Add(Me.lblOptional)
        Me.gbReservedSessionID.Controls.Add(Me.lblEventCode)
        Me.gbReservedSessionID.Controls.Add(Me.lblEventWhat)
        Me.gbReservedSessionID.CornerRadius = 12
        Me.gbReservedSessionID.DrawGradientBox = False
        Me.gbReservedSessionID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbReservedSessionID.GradientColor1 = System.Drawing.Color.Empty
        Me.gbReservedSessionID.GradientColor2 = System.Drawing.Color.Empty
        Me.gbReservedSessionID.Location = New System.Drawing.Point(9, 337)
        Me.gbReservedSessionID.Name = "gbReservedSessionID"
        Me.gbReservedSessionID.Size = New System.Drawing.Size(419, 61)
        Me.gbReservedSessionID.TabIndex = 30
        Me.gbReservedSessionID.TabStop = False
        Me.gbReservedSessionID.Text = "Reserved Session ID"
        Me.gbReservedSessionID.TextBackColor = System.Drawing.Color.White
        Me.gbReservedSessionID.TitleInBorder = False
        '
        'txtEventCode
        '
        Me.txtEventCode.Location = New System.Drawing.Point(127, 27)
        Me.txtEventCode.Name = "txtEventCode"
        Me.txtEventCode.Size = New System.Drawing.Size(101, 21)
        Me.txtEventCode.TabIndex = 31
        '
        'lblOptional
        '
        Me.lblOptional.Location = New System.Drawing.Point(254, 29)
        Me.lblOptional.Name = "lblOptional"
        Me.lblOptional.Size = New System.Drawing.Size(104, 17)
        Me.lblOptional.TabIndex = 100
        Me.lblOptional.Text = "(Optional)"
        Me.lblOptional.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOptional.Visible = False
        '
        'lblEventCode
        '
        Me.lblEventCode.Location = New System.Drawing.Point(6, 28)
        Me.lblEventCode.Name = "lblEventCode"
        Me.lblEventCode.Size = New System.Drawing.Size(112, 17)
        Me.lblEventCode.TabIndex = 100
        Me.lblEventCode.Text = "Reserved Session ID:"
        Me.lblEventCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEventWhat
        '
        Me.lblEventWhat.AutoSize = True
        Me.lblEventWhat.Cursor = System.Windows.Forms.Cursors.Help
        Me.lblEventWhat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEventWhat.ForeColor = System.Drawing.Color.Blue
        Me.lblEventWhat.Location = New System.Drawing.Point(234, 29)
        Me.lblEventWhat.Name = "lblEventWhat"
        Me.lblEventWhat.Size = New System.Drawing.Size(17, 17)
        Me.lblEventWhat.TabIndex = 100
        Me.lblEventWhat.Text = "?"
        Me.lblEventWhat.Visible = False
        '
        'grpLogin
        '
        Me.grpLogin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLogin.BackColor = System.Drawing.Color.Transparent
        Me.grpLogin.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.grpLogin.BorderThickness = 1
        Me.grpLogin.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.grpLogin.Controls.Add(Me.chkProxy)
        Me.grpLogin.Controls.Add(Me.btnProxy)
        Me.grpLogin.Controls.Add(Me.chkRememberMe)
        Me.grpLogin.Controls.Add(Me.lblURLData)
        Me.grpLogin.Controls.Add(Me.lblUserName)
        Me.grpLogin.Controls.Add(Me.btnChangeURL)
        Me.grpLogin.Controls.Add(Me.lblPassword)
        Me.grpLogin.Controls.Add(Me.txtPassword)
        Me.grpLogin.Controls.Add(Me.txtUserName)
        Me.grpLogin.Controls.Add(Me.lblURL)
        Me.grpLogin.Controls.Add(Me.txtURL)
        Me.grpLogin.CornerRadius = 12
        Me.grpLogin.DrawGradientBox = False
        Me.grpLogin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLogin.GradientColor1 = System.Drawing.Color.Empty
        Me.grpLogin.GradientColor2 = System.Drawing.Color.Empty
        Me.grpLogin.Location = New System.Drawing.Point(9, 3)
        Me.grpLogin.Name = "grpLogin"
        Me.grpLogin.Size = New System.Drawing.Size(421, 170)
        Me.grpLogin.TabIndex = 10
        Me.grpLogin.TabStop = False
        Me.grpLogin.Text = "Login"
        Me.grpLogin.TextBackColor = System.Drawing.Color.White
        Me.grpLogin.TitleInBorder = False
        '
        'chkProxy
        '
        Me.chkProxy.Location = New System.Drawing.Point(42, 128)
        Me.chkProxy.Name = "chkProxy"
        Me.chkProxy.Size = New System.Drawing.Size(259, 36)
        Me.chkProxy.TabIndex = 101
        Me.chkProxy.Text = "I connect to the internet through a proxy server"
        Me.chkProxy.UseVisualStyleBackColor = True
        '
        'btnProxy
        '
        Me.btnProxy.Enabled = False
        Me.btnProxy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnProxy.Location = New System.Drawing.Point(315, 133)
        Me.btnProxy.Name = "btnProxy"
        Me.btnProxy.Size = New System.Drawing.Size(92, 24)
        Me.btnProxy.TabIndex = 102
        Me.btnProxy.Text = "Settings"
        '
        'chkRememberMe
        '
        Me.chkRememberMe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkRememberMe.Location = New System.Drawing.Point(127, 107)
        Me.chkRememberMe.Name = "chkRememberMe"
        Me.chkRememberMe.Size = New System.Drawing.Size(246, 21)
        Me.chkRememberMe.TabIndex = 15
        Me.chkRememberMe.Text = "Save information"
        Me.chkRememberMe.UseVisualStyleBackColor = True
        '
        'lblURLData
        '
        Me.lblURLData.Location = New System.Drawing.Point(6, 27)
        Me.lblURLData.Name = "lblURLData"
        Me.lblURLData.Size = New System.Drawing.Size(112, 16)
        Me.lblURLData.TabIndex = 100
        Me.lblURLData.Text = "Server URL:"
        Me.lblURLData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUserName
        '
        Me.lblUserName.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblUserName.Location = New System.Drawing.Point(6, 51)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(112, 23)
        Me.lblUserName.TabIndex = 100
        Me.lblUserName.Text = "Username:"
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnChangeURL
        '
        Me.btnChangeURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChangeURL.BackColor = System.Drawing.SystemColors.Control
        Me.btnChangeURL.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnChangeURL.Location = New System.Drawing.Point(317, 23)
        Me.btnChangeURL.Name = "btnChangeURL"
        Me.btnChangeURL.Size = New System.Drawing.Size(92, 24)
        Me.btnChangeURL.TabIndex = 12
        Me.btnChangeURL.Text = "Change"
        Me.btnChangeURL.UseVisualStyleBackColor = False
        '
        'lblPassword
        '
        Me.lblPassword.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPassword.Location = New System.Drawing.Point(6, 78)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(112, 23)
        Me.lblPassword.TabIndex = 100
        Me.lblPassword.Text = "Password:"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(127, 80)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(282, 22)
        Me.txtPassword.TabIndex = 14
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserName.Location = New System.Drawing.Point(127, 53)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(282, 21)
        Me.txtUserName.TabIndex = 13
        '
        'lblURL
        '
        Me.lblURL.AutoEllipsis = True
        Me.lblURL.ForeColor = System.Drawing.Color.Black
        Me.lblURL.Location = New System.Drawing.Point(127, 25)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(177, 21)
        Me.lblURL.TabIndex = 100
        Me.lblURL.Text = "http://www.poll.example"
        Me.lblURL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtURL
        '
        Me.txtURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtURL.Location = New System.Drawing.Point(127, 26)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(182, 21)
        Me.txtURL.TabIndex = 11
        Me.txtURL.Visible = False
        '
        'grpOptions
        '
        Me.grpOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpOptions.BackColor = System.Drawing.Color.Transparent
        Me.grpOptions.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.grpOptions.BorderThickness = 1
        Me.grpOptions.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.grpOptions.Controls.Add(Me.lblRequireLoginDescr)
        Me.grpOptions.Controls.Add(Me.lblAllowGuestsDescr)
        Me.grpOptions.Controls.Add(Me.optAllowGuests)
        Me.grpOptions.Controls.Add(Me.optForceLogin)
        Me.grpOptions.Controls.Add(Me.lblError)
        Me.grpOptions.CornerRadius = 12
        Me.grpOptions.DrawGradientBox = False
        Me.grpOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOptions.GradientColor1 = System.Drawing.Color.Empty
        Me.grpOptions.GradientColor2 = System.Drawing.Color.Empty
        Me.grpOptions.Location = New System.Drawing.Point(9, 183)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(421, 142)
        Me.grpOptions.TabIndex = 20
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Participant Options"
        Me.grpOptions.TextBackColor = System.Drawing.Color.White
        Me.grpOptions.TitleInBorder = False
        '
        'lblRequireLoginDescr
        '
        Me.lblRequireLoginDescr.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRequireLoginDescr.Location = New System.Drawing.Point(53, 110)
        Me.lblRequireLoginDescr.Name = "lblRequireLoginDescr"
        Me.lblRequireLoginDescr.Size = New System.Drawing.Size(324, 30)
        Me.lblRequireLoginDescr.TabIndex = 100
        Me.lblRequireLoginDescr.Text = "Participants must log in to participate in your session."
        '
        'lblAllowGuestsDescr
        '
        Me.lblAllowGuestsDescr.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblAllowGuestsDescr.Location = New System.Drawing.Point(53, 60)
        Me.lblAllowGuestsDescr.Name = "lblAllowGuestsDescr"
        Me.lblAllowGuestsDescr.Size = New System.Drawing.Size(324, 30)
        Me.lblAllowGuestsDescr.TabIndex = 100
        Me.lblAllowGuestsDescr.Text = "Participants can attend your session without logging in."
        '
        'optAllowGuests
        '
        Me.optAllowGuests.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optAllowGuests.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optAllowGuests.Location = New System.Drawing.Point(18, 41)
        Me.optAllowGuests.Name = "optAllowGuests"
        Me.optAllowGuests.Size = New System.Drawing.Size(388, 16)
        Me.optAllowGuests.TabIndex = 21
        Me.optAllowGuests.TabStop = True
        Me.optAllowGuests.Text = "Allow Guests"
        Me.optAllowGuests.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optAllowGuests.UseVisualStyleBackColor = True
        '
        'optForceLogin
        '
        Me.optForceLogin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optForceLogin.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optForceLogin.Location = New System.Drawing.Point(19, 89)
        Me.optForceLogin.Name = "optForceLogin"
        Me.optForceLogin.Size = New System.Drawing.Size(388, 18)
        Me.optForceLogin.TabIndex = 22
        Me.optForceLogin.TabStop = True
        Me.optForceLogin.Text = "Require Login"
        Me.optForceLogin.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optForceLogin.UseVisualStyleBackColor = True
        '
        'lblError
        '
        Me.lblError.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(3, 22)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(415, 16)
        Me.lblError.TabIndex = 100
        Me.lblError.Text = "Required; select one of the options below."
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnLogin
        '
        Me.btnLogin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLogin.BackColor = System.Drawing.SystemColors.Control
        Me.btnLogin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLogin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogin.Location = New System.Drawing.Point(229, 422)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(92, 23)
        Me.btnLogin.TabIndex = 53
        Me.btnLogin.Text = "Login"
        Me.btnLogin.UseVisualStyleBackColor = False
        '
        'pnlWelcome
        '
        Me.pnlWelcome.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlWelcome.BackColor = System.Drawing.Color.Transparent
        Me.pnlWelcome.Controls.Add(Me.btnLogout)
        Me.pnlWelcome.Controls.Add(Me.lblSessionID)
        Me.pnlWelcome.Controls.Add(Me.lblSessionIDData)
        Me.pnlWelcome.Controls.Add(Me.btnGenerateID)
        Me.pnlWelcome.Controls.Add(Me.lblName)
        Me.pnlWelcome.Controls.Add(Me.lblWelcome)
        Me.pnlWelcome.Controls.Add(Me.gbSessionData)
        Me.pnlWelcome.Location = New System.Drawing.Point(3, 2)
        Me.pnlWelcome.Name = "pnlWelcome"
        Me.pnlWelcome.Size = New System.Drawing.Size(433, 407)
        Me.pnlWelcome.TabIndex = 50
        Me.pnlWelcome.TabStop = True
        '
        'btnLogout
        '
        Me.btnLogout.BackColor = System.Drawing.SystemColors.Control
        Me.btnLogout.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLogout.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogout.Location = New System.Drawing.Point(306, 81)
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.Size = New System.Drawing.Size(105, 24)
        Me.btnLogout.TabIndex = 52
        Me.btnLogout.Text = "Logout"
        Me.btnLogout.UseVisualStyleBackColor = False
        '
        'lblSessionID
        '
        Me.lblSessionID.AutoEllipsis = True
        Me.lblSessionID.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSessionID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.lblSessionID.Location = New System.Drawing.Point(145, 12)
        Me.lblSessionID.Name = "lblSessionID"
        Me.lblSessionID.Size = New System.Drawing.Size(130, 21)
        Me.lblSessionID.TabIndex = 100
        Me.lblSessionID.Text = "tp00FF00"
        Me.lblSessionID.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSessionIDData
        '
        Me.lblSessionIDData.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSessionIDData.Location = New System.Drawing.Point(5, 11)
        Me.lblSessionIDData.Name = "lblSessionIDData"
        Me.lblSessionIDData.Size = New System.Drawing.Size(134, 22)
        Me.lblSessionIDData.TabIndex = 100
        Me.lblSessionIDData.Text = "Session ID:"
        Me.lblSessionIDData.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'btnGenerateID
        '
        Me.btnGenerateID.BackColor = System.Drawing.SystemColors.Control
        Me.btnGenerateID.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGenerateID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGenerateID.Location = New System.Drawing.Point(21, 81)
        Me.btnGenerateID.Name = "btnGenerateID"
        Me.btnGenerateID.Size = New System.Drawing.Size(270, 24)
        Me.btnGenerateID.TabIndex = 51
        Me.btnGenerateID.Text = "Get New Session ID"
        Me.btnGenerateID.UseVisualStyleBackColor = False
        '
        'lblName
        '
        Me.lblName.AutoEllipsis = True
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(21, Byte), Integer))
        Me.lblName.Location = New System.Drawing.Point(146, 46)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(131, 23)
        Me.lblName.TabIndex = 100
        Me.lblName.Text = "tpName"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWelcome
        '
        Me.lblWelcome.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelcome.Location = New System.Drawing.Point(5, 46)
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Size = New System.Drawing.Size(133, 23)
        Me.lblWelcome.TabIndex = 100
        Me.lblWelcome.Text = "Welcome:"
        Me.lblWelcome.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbSessionData
        '
        Me.gbSessionData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbSessionData.BackColor = System.Drawing.Color.Transparent
        Me.gbSessionData.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbSessionData.BorderThickness = 1
        Me.gbSessionData.BoxColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.gbSessionData.Controls.Add(Me.lblBasicMode)
        Me.gbSessionData.Controls.Add(Me.lblBasic)
        Me.gbSessionData.Controls.Add(Me.lblErrorRate)
        Me.gbSessionData.Controls.Add(Me.lblAvgRespTime)
        Me.gbSessionData.Controls.Add(Me.lblErrorRateData)
        Me.gbSessionData.Controls.Add(Me.lblCurConnectData)
        Me.gbSessionData.Controls.Add(Me.lblCurConnect)
        Me.gbSessionData.Controls.Add(Me.lblAvgRespTimeData)
        Me.gbSessionData.Controls.Add(Me.ssRWSite)
        Me.gbSessionData.CornerRadius = 12
        Me.gbSessionData.DrawGradientBox = False
        Me.gbSessionData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSessionData.GradientColor1 = System.Drawing.Color.Empty
        Me.gbSessionData.GradientColor2 = System.Drawing.Color.Empty
        Me.gbSessionData.Location = New System.Drawing.Point(21, 123)
        Me.gbSessionData.Name = "gbSessionData"
        Me.gbSessionData.Size = New System.Drawing.Size(390, 262)
        Me.gbSessionData.TabIndex = 100
        Me.gbSessionData.TabStop = False
        Me.gbSessionData.TextBackColor = System.Drawing.Color.White
        Me.gbSessionData.TitleInBorder = False
        '
        'lblBasicMode
        '
        Me.lblBasicMode.Location = New System.Drawing.Point(6, 18)
        Me.lblBasicMode.Name = "lblBasicMode"
        Me.lblBasicMode.Size = New System.Drawing.Size(139, 23)
        Me.lblBasicMode.TabIndex = 100
        Me.lblBasicMode.Text = "Use Basic Mode:"
        Me.lblBasicMode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBasic
        '
        Me.lblBasic.ForeColor = System.Drawing.Color.Black
        Me.lblBasic.Location = New System.Drawing.Point(156, 23)
        Me.lblBasic.Name = "lblBasic"
        Me.lblBasic.Size = New System.Drawing.Size(54, 23)
        Me.lblBasic.TabIndex = 100
        Me.lblBasic.Text = "True"
        '
        'lblErrorRate
        '
        Me.lblErrorRate.ForeColor = System.Drawing.Color.Black
        Me.lblErrorRate.Location = New System.Drawing.Point(156, 113)
        Me.lblErrorRate.Name = "lblErrorRate"
        Me.lblErrorRate.Size = New System.Drawing.Size(58, 23)
        Me.lblErrorRate.TabIndex = 100
        Me.lblErrorRate.Text = "tpErrorRate:"
        '
        'lblAvgRespTime
        '
        Me.lblAvgRespTime.ForeColor = System.Drawing.Color.Black
        Me.lblAvgRespTime.Location = New System.Drawing.Point(156, 83)
        Me.lblAvgRespTime.Name = "lblAvgRespTime"
        Me.lblAvgRespTime.Size = New System.Drawing.Size(59, 23)
        Me.lblAvgRespTime.TabIndex = 100
        Me.lblAvgRespTime.Text = "tpAvg Resp Time"
        '
        'lblErrorRateData
        '
        Me.lblErrorRateData.Location = New System.Drawing.Point(4, 108)
        Me.lblErrorRateData.Name = "lblErrorRateData"
        Me.lblErrorRateData.Size = New System.Drawing.Size(139, 23)
        Me.lblErrorRateData.TabIndex = 100
        Me.lblErrorRateData.Text = "Error Rate:"
        Me.lblErrorRateData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCurConnectData
        '
        Me.lblCurConnectData.Location = New System.Drawing.Point(6, 48)
        Me.lblCurConnectData.Name = "lblCurConnectData"
        Me.lblCurConnectData.Size = New System.Drawing.Size(139, 23)
        Me.lblCurConnectData.TabIndex = 100
        Me.lblCurConnectData.Text = "Number of Connections:"
        Me.lblCurConnectData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCurConnect
        '
        Me.lblCurConnect.ForeColor = System.Drawing.Color.Black
        Me.lblCurConnect.Location = New System.Drawing.Point(156, 53)
        Me.lblCurConnect.Name = "lblCurConnect"
        Me.lblCurConnect.Size = New System.Drawing.Size(56, 23)
        Me.lblCurConnect.TabIndex = 100
        Me.lblCurConnect.Text = "tpCurrent Connections:"
        '
        'lblAvgRespTimeData
        '
        Me.lblAvgRespTimeData.Location = New System.Drawing.Point(3, 78)
        Me.lblAvgRespTimeData.Name = "lblAvgRespTimeData"
        Me.lblAvgRespTimeData.Size = New System.Drawing.Size(139, 23)
        Me.lblAvgRespTimeData.TabIndex = 100
        Me.lblAvgRespTimeData.Text = "Average Response Time:"
        Me.lblAvgRespTimeData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ssRWSite
        '
        Me.ssRWSite.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ssRWSite.BackColor = System.Drawing.Color.Transparent
        Me.ssRWSite.Location = New System.Drawing.Point(218, 14)
        Me.ssRWSite.Name = "ssRWSite"
        Me.ssRWSite.Size = New System.Drawing.Size(166, 233)
        Me.ssRWSite.TabIndex = 100
        Me.ssRWSite.TabStop = False
        Me.ssRWSite.TestSignal = 0
        '
        'tmrUpdateSignalStrength
        '
        Me.tmrUpdateSignalStrength.Enabled = True
        Me.tmrUpdateSignalStrength.Interval = 1000
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.BackColor = System.Drawing.Color.Transparent
        Me.pnlMain.Controls.Add(Me.btnClose)
        Me.pnlMain.Controls.Add(Me.btnLogin)
        Me.pnlMain.Controls.Add(Me.pnlLogin)
        Me.pnlMain.Controls.Add(Me.pnlWelcome)
        Me.pnlMain.Location = New System.Drawing.Point(12, 12)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(442, 449)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.TabStop = True
        '
        'frmResponseWareWeb
        '
        Me.AcceptButton = Me.btnLogin
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(466, 473)
        Me.Controls.Add(Me.pnlMain)
        Me.DrawGlossGradient = False
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.InvertDrawGradientFill = True
        Me.Name = "frmResponseWareWeb"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ResponseWare"
        Me.pnlLogin.ResumeLayout(False)
        Me.gbReservedSessionID.ResumeLayout(False)
        Me.gbReservedSessionID.PerformLayout()
        Me.grpLogin.ResumeLayout(False)
        Me.grpLogin.PerformLayout()
        Me.grpOptions.ResumeLayout(False)
        Me.pnlWelcome.ResumeLayout(False)
        Me.gbSessionData.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlLogin As System.Windows.Forms.Panel
    Friend WithEvents pnlWelcome As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblURLData As System.Windows.Forms.Label
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents btnChangeURL As System.Windows.Forms.Button
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents lblWelcome As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents btnLogout As System.Windows.Forms.Button
    Friend WithEvents lblCurConnectData As System.Windows.Forms.Label
    Friend WithEvents lblSessionIDData As System.Windows.Forms.Label
    Friend WithEvents lblCurConnect As System.Windows.Forms.Label
    Friend WithEvents lblSessionID As System.Windows.Forms.Label
    Friend WithEvents btnGenerateID As System.Windows.Forms.Button
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents chkRememberMe As System.Windows.Forms.CheckBox
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents ssRWSite As ucSignalStrength
    Friend WithEvents tmrUpdateSignalStrength As System.Windows.Forms.Timer
    Friend WithEvents lblErrorRate As System.Windows.Forms.Label
    Friend WithEvents lblErrorRateData As System.Windows.Forms.Label
    Friend WithEvents lblAvgRespTime As System.Windows.Forms.Label
    Friend WithEvents lblAvgRespTimeData As System.Windows.Forms.Label
    Friend WithEvents gbSessionData As CYVIRO.TTGroupBox
    Friend WithEvents txtEventCode As System.Windows.Forms.TextBox
    Friend WithEvents lblEventCode As System.Windows.Forms.Label
    Friend WithEvents toolTips As System.Windows.Forms.ToolTip
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents lblBasicMode As System.Windows.Forms.Label
    Friend WithEvents lblBasic As System.Windows.Forms.Label
    Friend WithEvents grpLogin As CYVIRO.TTGroupBox
    Friend WithEvents grpOptions As CYVIRO.TTGroupBox
    Friend WithEvents lblEventWhat As System.Windows.Forms.Label
    Friend WithEvents lblOptional As System.Windows.Forms.Label
    Friend WithEvents optForceLogin As System.Windows.Forms.RadioButton
    Friend WithEvents optAllowGuests As System.Windows.Forms.RadioButton
    Friend WithEvents gbReservedSessionID As CYVIRO.TTGroupBox
    Friend WithEvents lblRequireLoginDescr As System.Windows.Forms.Label
    Friend WithEvents lblAllowGuestsDescr As System.Windows.Forms.Label
    Friend WithEvents chkProxy As System.Windows.Forms.CheckBox
    Friend WithEvents btnProxy As System.Windows.Forms.Button
End Class
