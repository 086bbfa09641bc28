<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStandardsSelection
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
        Me.pnlStandards = New System.Windows.Forms.Panel()
        Me.chkUnitedKingdom = New System.Windows.Forms.CheckBox()
        Me.chkIreland = New System.Windows.Forms.CheckBox()
        Me.chkCanada = New System.Windows.Forms.CheckBox()
        Me.chkAustralia = New System.Windows.Forms.CheckBox()
        Me.chkWyoming = New System.Windows.Forms.CheckBox()
        Me.chkWisconsin = New System.Windows.Forms.CheckBox()
        Me.chkWestVirginia = New System.Windows.Forms.CheckBox()
        Me.chkWashington = New System.Windows.Forms.CheckBox()
        Me.chkVirginia = New System.Windows.Forms.CheckBox()
        Me.chkVermont = New System.Windows.Forms.CheckBox()
        Me.chkUtah = New System.Windows.Forms.CheckBox()
        Me.chkTexas = New System.Windows.Forms.CheckBox()
        Me.chkTennessee = New System.Windows.Forms.CheckBox()
        Me.chkSouthDakota = New System.Windows.Forms.CheckBox()
        Me.chkSouthCarolina = New System.Windows.Forms.CheckBox()
        Me.chkRhodeIsland = New System.Windows.Forms.CheckBox()
        Me.chkPennsylvania = New System.Windows.Forms.CheckBox()
        Me.chkOregon = New System.Windows.Forms.CheckBox()
        Me.chkOklahoma = New System.Windows.Forms.CheckBox()
        Me.chkOhio = New System.Windows.Forms.CheckBox()
        Me.chkNorthDakota = New System.Windows.Forms.CheckBox()
        Me.chkNorthCarolina = New System.Windows.Forms.CheckBox()
        Me.chkNewYork = New System.Windows.Forms.CheckBox()
        Me.chkNewMexico = New System.Windows.Forms.CheckBox()
        Me.chkNewJersey = New System.Windows.Forms.CheckBox()
        Me.chkNewHampshire = New System.Windows.Forms.CheckBox()
        Me.chkNevada = New System.Windows.Forms.CheckBox()
        Me.chkNebraska = New System.Windows.Forms.CheckBox()
        Me.chkMontana = New System.Windows.Forms.CheckBox()
        Me.chkMissouri = New System.Windows.Forms.CheckBox()
        Me.chkMississippi = New System.Windows.Forms.CheckBox()
        Me.chkMinnesota = New System.Windows.Forms.CheckBox()
        Me.chkMichigan = New System.Windows.Forms.CheckBox()
        Me.chkMassachusetts = New System.Windows.Forms.CheckBox()
        Me.chkMaryland = New System.Windows.Forms.CheckBox()
        Me.chkMaine = New System.Windows.Forms.CheckBox()
        Me.chkLouisiana = New System.Windows.Forms.CheckBox()
        Me.chkKentucky = New System.Windows.Forms.CheckBox()
        Me.chkKansas = New System.Windows.Forms.CheckBox()
        Me.chkIndiana = New System.Windows.Forms.CheckBox()
        Me.chkIllinois = New System.Windows.Forms.CheckBox()
        Me.chkIdaho = New System.Windows.Forms.CheckBox()
        Me.chkHawaii = New System.Windows.Forms.CheckBox()
        Me.chkGeorgia = New System.Windows.Forms.CheckBox()
        Me.chkFlorida = New System.Windows.Forms.CheckBox()
        Me.chkDC = New System.Windows.Forms.CheckBox()
        Me.chkDelaware = New System.Windows.Forms.CheckBox()
        Me.chkConnecticut = New System.Windows.Forms.CheckBox()
        Me.chkColorado = New System.Windows.Forms.CheckBox()
        Me.chkCalifornia = New System.Windows.Forms.CheckBox()
        Me.chkArkansas = New System.Windows.Forms.CheckBox()
        Me.chkArizona = New System.Windows.Forms.CheckBox()
        Me.chkAlaska = New System.Windows.Forms.CheckBox()
        Me.chkAlabama = New System.Windows.Forms.CheckBox()
        Me.chkCommonCore = New System.Windows.Forms.CheckBox()
        Me.pnlStandardsBottom = New System.Windows.Forms.Panel()
        Me.proStandards = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.btnDeselectAll = New System.Windows.Forms.Button()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.pnlStandards.SuspendLayout()
        Me.pnlStandardsBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStandards
        '
        Me.pnlStandards.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStandards.Controls.Add(Me.chkUnitedKingdom)
        Me.pnlStandards.Controls.Add(Me.chkIreland)
        Me.pnlStandards.Controls.Add(Me.chkCanada)
        Me.pnlStandards.Controls.Add(Me.chkAustralia)
        Me.pnlStandards.Controls.Add(Me.chkWyoming)
        Me.pnlStandards.Controls.Add(Me.chkWisconsin)
        Me.pnlStandards.Controls.Add(Me.chkWestVirginia)
        Me.pnlStandards.Controls.Add(Me.chkWashington)
        Me.pnlStandards.Controls.Add(Me.chkVirginia)
        Me.pnlStandards.Controls.Add(Me.chkVermont)
        Me.pnlStandards.Controls.Add(Me.chkUtah)
        Me.pnlStandards.Controls.Add(Me.chkTexas)
        Me.pnlStandards.Controls.Add(Me.chkTennessee)
        Me.pnlStandards.Controls.Add(Me.chkSouthDakota)
        Me.pnlStandards.Controls.Add(Me.chkSouthCarolina)
        Me.pnlStandards.Controls.Add(Me.chkRhodeIsland)
        Me.pnlStandards.Controls.Add(Me.chkPennsylvania)
        Me.pnlStandards.Controls.Add(Me.chkOregon)
        Me.pnlStandards.Controls.Add(Me.chkOklahoma)
        Me.pnlStandards.Controls.Add(Me.chkOhio)
        Me.pnlStandards.Controls.Add(Me.chkNorthDakota)
        Me.pnlStandards.Controls.Add(Me.chkNorthCarolina)
        Me.pnlStandards.Controls.Add(Me.chkNewYork)
        Me.pnlStandards.Controls.Add(Me.chkNewMexico)
        Me.pnlStandards.Controls.Add(Me.chkNewJersey)
        Me.pnlStandards.Controls.Add(Me.chkNewHampshire)
        Me.pnlStandards.Controls.Add(Me.chkNevada)
        Me.pnlStandards.Controls.Add(Me.chkNebraska)
        Me.pnlStandards.Controls.Add(Me.chkMontana)
        Me.pnlStandards.Controls.Add(Me.chkMissouri)
        Me.pnlStandards.Controls.Add(Me.chkMississippi)
        Me.pnlStandards.Controls.Add(Me.chkMinnesota)
        Me.pnlStandards.Controls.Add(Me.chkMichigan)
        Me.pnlStandards.Controls.Add(Me.chkMassachusetts)
        Me.pnlStandards.Controls.Add(Me.chkMaryland)
        Me.pnlStandards.Controls.Add(Me.chkMaine)
        Me.pnlStandards.Controls.Add(Me.chkLouisiana)
        Me.pnlStandards.Controls.Add(Me.chkKentucky)
        Me.pnlStandards.Controls.Add(Me.chkKansas)
        Me.pnlStandards.Controls.Add(Me.chkIndiana)
        Me.pnlStandards.Controls.Add(Me.chkIllinois)
        Me.pnlStandards.Controls.Add(Me.chkIdaho)
        Me.pnlStandards.Controls.Add(Me.chkHawaii)
        Me.pnlStandards.Controls.Add(Me.chkGeorgia)
        Me.pnlStandards.Controls.Add(Me.chkFlorida)
        Me.pnlStandards.Controls.Add(Me.chkDC)
        Me.pnlStandards.Controls.Add(Me.chkDelaware)
        Me.pnlStandards.Controls.Add(Me.chkConnecticut)
        Me.pnlStandards.Controls.Add(Me.chkColorado)
        Me.pnlStandards.Controls.Add(Me.chkCalifornia)
        Me.pnlStandards.Controls.Add(Me.chkArkansas)
        Me.pnlStandards.Controls.Add(Me.chkArizona)
        Me.pnlStandards.Controls.Add(Me.chkAlaska)
        Me.pnlStandards.Controls.Add(Me.chkAlabama)
        Me.pnlStandards.Controls.Add(Me.chkCommonCore)
        Me.pnlStandards.Location = New System.Drawing.Point(12, 12)
        Me.pnlStandards.Name = "pnlStandards"
        Me.pnlStandards.Size = New System.Drawing.Size(765, 324)
        Me.pnlStandards.TabIndex = 0
        '
        'chkUnitedKingdom
        '
        Me.chkUnitedKingdom.AutoSize = True
        Me.chkUnitedKingdom.Enabled = False
        Me.chkUnitedKingdom.Location = New System.Drawing.Point(629, 280)
        Me.chkUnitedKingdom.Name = "chkUnitedKingdom"
        Me.chkUnitedKingdom.Size = New System.Drawing.Size(101, 17)
        Me.chkUnitedKingdom.TabIndex = 54
        Me.chkUnitedKingdom.Text = "United Kingdom"
        Me.chkUnitedKingdom.UseVisualStyleBackColor = True
        '
        'chkIreland
        '
        Me.chkIreland.AutoSize = True
        Me.chkIreland.Enabled = False
        Me.chkIreland.Location = New System.Drawing.Point(629, 257)
        Me.chkIreland.Name = "chkIreland"
        Me.chkIreland.Size = New System.Drawing.Size(58, 17)
        Me.chkIreland.TabIndex = 53
        Me.chkIreland.Text = "Ireland"
        Me.chkIreland.UseVisualStyleBackColor = True
        '
        'chkCanada
        '
        Me.chkCanada.AutoSize = True
        Me.chkCanada.Enabled = False
        Me.chkCanada.Location = New System.Drawing.Point(629, 234)
        Me.chkCanada.Name = "chkCanada"
        Me.chkCanada.Size = New System.Drawing.Size(63, 17)
        Me.chkCanada.TabIndex = 52
        Me.chkCanada.Text = "Canada"
        Me.chkCanada.UseVisualStyleBackColor = True
        '
        'chkAustralia
        '
        Me.chkAustralia.AutoSize = True
        Me.chkAustralia.Enabled = False
        Me.chkAustralia.Location = New System.Drawing.Point(629, 211)
        Me.chkAustralia.Name = "chkAustralia"
        Me.chkAustralia.Size = New System.Drawing.Size(66, 17)
        Me.chkAustralia.TabIndex = 51
        Me.chkAustralia.Text = "Australia"
        Me.chkAustralia.UseVisualStyleBackColor = True
        '
        'chkWyoming
        '
        Me.chkWyoming.AutoSize = True
        Me.chkWyoming.Enabled = False
        Me.chkWyoming.Location = New System.Drawing.Point(629, 188)
        Me.chkWyoming.Name = "chkWyoming"
        Me.chkWyoming.Size = New System.Drawing.Size(70, 17)
        Me.chkWyoming.TabIndex = 50
        Me.chkWyoming.Text = "Wyoming"
        Me.chkWyoming.UseVisualStyleBackColor = True
        '
        'chkWisconsin
        '
        Me.chkWisconsin.AutoSize = True
        Me.chkWisconsin.Enabled = False
        Me.chkWisconsin.Location = New System.Drawing.Point(629, 165)
        Me.chkWisconsin.Name = "chkWisconsin"
        Me.chkWisconsin.Size = New System.Drawing.Size(75, 17)
        Me.chkWisconsin.TabIndex = 49
        Me.chkWisconsin.Text = "Wisconsin"
        Me.chkWisconsin.UseVisualStyleBackColor = True
        '
        'chkWestVirginia
        '
        Me.chkWestVirginia.AutoSize = True
        Me.chkWestVirginia.Enabled = False
        Me.chkWestVirginia.Location = New System.Drawing.Point(629, 142)
        Me.chkWestVirginia.Name = "chkWestVirginia"
        Me.chkWestVirginia.Size = New System.Drawing.Size(88, 17)
        Me.chkWestVirginia.TabIndex = 48
        Me.chkWestVirginia.Text = "West Virginia"
        Me.chkWestVirginia.UseVisualStyleBackColor = True
        '
        'chkWashington
        '
        Me.chkWashington.AutoSize = True
        Me.chkWashington.Enabled = False
        Me.chkWashington.Location = New System.Drawing.Point(629, 119)
        Me.chkWashington.Name = "chkWashington"
        Me.chkWashington.Size = New System.Drawing.Size(83, 17)
        Me.chkWashington.TabIndex = 47
        Me.chkWashington.Text = "Washington"
        Me.chkWashington.UseVisualStyleBackColor = True
        '
        'chkVirginia
        '
        Me.chkVirginia.AutoSize = True
        Me.chkVirginia.Enabled = False
        Me.chkVirginia.Location = New System.Drawing.Point(629, 96)
        Me.chkVirginia.Name = "chkVirginia"
        Me.chkVirginia.Size = New System.Drawing.Size(60, 17)
        Me.chkVirginia.TabIndex = 46
        Me.chkVirginia.Text = "Virginia"
        Me.chkVirginia.UseVisualStyleBackColor = True
        '
        'chkVermont
        '
        Me.chkVermont.AutoSize = True
        Me.chkVermont.Enabled = False
        Me.chkVermont.Location = New System.Drawing.Point(629, 75)
        Me.chkVermont.Name = "chkVermont"
        Me.chkVermont.Size = New System.Drawing.Size(65, 17)
        Me.chkVermont.TabIndex = 45
        Me.chkVermont.Text = "Vermont"
        Me.chkVermont.UseVisualStyleBackColor = True
        '
        'chkUtah
        '
        Me.chkUtah.AutoSize = True
        Me.chkUtah.Enabled = False
        Me.chkUtah.Location = New System.Drawing.Point(629, 51)
        Me.chkUtah.Name = "chkUtah"
        Me.chkUtah.Size = New System.Drawing.Size(49, 17)
        Me.chkUtah.TabIndex = 44
        Me.chkUtah.Text = "Utah"
        Me.chkUtah.UseVisualStyleBackColor = True
        '
        'chkTexas
        '
        Me.chkTexas.AutoSize = True
        Me.chkTexas.Enabled = False
        Me.chkTexas.Location = New System.Drawing.Point(629, 27)
        Me.chkTexas.Name = "chkTexas"
        Me.chkTexas.Size = New System.Drawing.Size(55, 17)
        Me.chkTexas.TabIndex = 43
        Me.chkTexas.Text = "Texas"
        Me.chkTexas.UseVisualStyleBackColor = True
        '
        'chkTennessee
        '
        Me.chkTennessee.AutoSize = True
        Me.chkTennessee.Enabled = False
        Me.chkTennessee.Location = New System.Drawing.Point(629, 4)
        Me.chkTennessee.Name = "chkTennessee"
        Me.chkTennessee.Size = New System.Drawing.Size(79, 17)
        Me.chkTennessee.TabIndex = 42
        Me.chkTennessee.Text = "Tennessee"
        Me.chkTennessee.UseVisualStyleBackColor = True
        '
        'chkSouthDakota
        '
        Me.chkSouthDakota.AutoSize = True
        Me.chkSouthDakota.Enabled = False
        Me.chkSouthDakota.Location = New System.Drawing.Point(424, 303)
        Me.chkSouthDakota.Name = "chkSouthDakota"
        Me.chkSouthDakota.Size = New System.Drawing.Size(92, 17)
        Me.chkSouthDakota.TabIndex = 41
        Me.chkSouthDakota.Text = "South Dakota"
        Me.chkSouthDakota.UseVisualStyleBackColor = True
        '
        'chkSouthCarolina
        '
        Me.chkSouthCarolina.AutoSize = True
        Me.chkSouthCarolina.Enabled = False
        Me.chkSouthCarolina.Location = New System.Drawing.Point(424, 280)
        Me.chkSouthCarolina.Name = "chkSouthCarolina"
        Me.chkSouthCarolina.Size = New System.Drawing.Size(95, 17)
        Me.chkSouthCarolina.TabIndex = 40
        Me.chkSouthCarolina.Text = "South Carolina"
        Me.chkSouthCarolina.UseVisualStyleBackColor = True
        '
        'chkRhodeIsland
        '
        Me.chkRhodeIsland.AutoSize = True
        Me.chkRhodeIsland.Enabled = False
        Me.chkRhodeIsland.Location = New System.Drawing.Point(424, 257)
        Me.chkRhodeIsland.Name = "chkRhodeIsland"
        Me.chkRhodeIsland.Size = New System.Drawing.Size(89, 17)
        Me.chkRhodeIsland.TabIndex = 39
        Me.chkRhodeIsland.Text = "Rhode Island"
        Me.chkRhodeIsland.UseVisualStyleBackColor = True
        '
        'chkPennsylvania
        '
        Me.chkPennsylvania.AutoSize = True
        Me.chkPennsylvania.Enabled = False
        Me.chkPennsylvania.Location = New System.Drawing.Point(424, 234)
        Me.chkPennsylvania.Name = "chkPennsylvania"
        Me.chkPennsylvania.Size = New System.Drawing.Size(89, 17)
        Me.chkPennsylvania.TabIndex = 38
        Me.chkPennsylvania.Text = "Pennsylvania"
        Me.chkPennsylvania.UseVisualStyleBackColor = True
        '
        'chkOregon
        '
        Me.chkOregon.AutoSize = True
        Me.chkOregon.Enabled = False
        Me.chkOregon.Location = New System.Drawing.Point(424, 211)
        Me.chkOregon.Name = "chkOregon"
        Me.chkOregon.Size = New System.Drawing.Size(61, 17)
        Me.chkOregon.TabIndex = 37
        Me.chkOregon.Text = "Oregon"
        Me.chkOregon.UseVisualStyleBackColor = True
        '
        'chkOklahoma
        '
        Me.chkOklahoma.AutoSize = True
        Me.chkOklahoma.Enabled = False
        Me.chkOklahoma.Location = New System.Drawing.Point(424, 188)
        Me.chkOklahoma.Name = "chkOklahoma"
        Me.chkOklahoma.Size = New System.Drawing.Size(74, 17)
        Me.chkOklahoma.TabIndex = 36
        Me.chkOklahoma.Text = "Oklahoma"
        Me.chkOklahoma.UseVisualStyleBackColor = True
        '
        'chkOhio
        '
        Me.chkOhio.AutoSize = True
        Me.chkOhio.Enabled = False
        Me.chkOhio.Location = New System.Drawing.Point(424, 165)
        Me.chkOhio.Name = "chkOhio"
        Me.chkOhio.Size = New System.Drawing.Size(48, 17)
        Me.chkOhio.TabIndex = 35
        Me.chkOhio.Text = "Ohio"
        Me.chkOhio.UseVisualStyleBackColor = True
        '
        'chkNorthDakota
        '
        Me.chkNorthDakota.AutoSize = True
        Me.chkNorthDakota.Enabled = False
        Me.chkNorthDakota.Location = New System.Drawing.Point(424, 142)
        Me.chkNorthDakota.Name = "chkNorthDakota"
        Me.chkNorthDakota.Size = New System.Drawing.Size(90, 17)
        Me.chkNorthDakota.TabIndex = 34
        Me.chkNorthDakota.Text = "North Dakota"
        Me.chkNorthDakota.UseVisualStyleBackColor = True
        '
        'chkNorthCarolina
        '
        Me.chkNorthCarolina.AutoSize = True
        Me.chkNorthCarolina.Enabled = False
        Me.chkNorthCarolina.Location = New System.Drawing.Point(424, 119)
        Me.chkNorthCarolina.Name = "chkNorthCarolina"
        Me.chkNorthCarolina.Size = New System.Drawing.Size(93, 17)
        Me.chkNorthCarolina.TabIndex = 33
        Me.chkNorthCarolina.Text = "North Carolina"
        Me.chkNorthCarolina.UseVisualStyleBackColor = True
        '
        'chkNewYork
        '
        Me.chkNewYork.AutoSize = True
        Me.chkNewYork.Enabled = False
        Me.chkNewYork.Location = New System.Drawing.Point(424, 96)
        Me.chkNewYork.Name = "chkNewYork"
        Me.chkNewYork.Size = New System.Drawing.Size(73, 17)
        Me.chkNewYork.TabIndex = 32
        Me.chkNewYork.Text = "New York"
        Me.chkNewYork.UseVisualStyleBackColor = True
        '
        'chkNewMexico
        '
        Me.chkNewMexico.AutoSize = True
        Me.chkNewMexico.Enabled = False
        Me.chkNewMexico.Location = New System.Drawing.Point(424, 73)
        Me.chkNewMexico.Name = "chkNewMexico"
        Me.chkNewMexico.Size = New System.Drawing.Size(85, 17)
        Me.chkNewMexico.TabIndex = 31
        Me.chkNewMexico.Text = "New Mexico"
        Me.chkNewMexico.UseVisualStyleBackColor = True
        '
        'chkNewJersey
        '
        Me.chkNewJersey.AutoSize = True
        Me.chkNewJersey.Enabled = False
        Me.chkNewJersey.Location = New System.Drawing.Point(424, 51)
        Me.chkNewJersey.Name = "chkNewJersey"
        Me.chkNewJersey.Size = New System.Drawing.Size(81, 17)
        Me.chkNewJersey.TabIndex = 30
        Me.chkNewJersey.Text = "New Jersey"
        Me.chkNewJersey.UseVisualStyleBackColor = True
        '
        'chkNewHampshire
        '
        Me.chkNewHampshire.AutoSize = True
        Me.chkNewHampshire.Enabled = False
        Me.chkNewHampshire.Location = New System.Drawing.Point(424, 27)
        Me.chkNewHampshire.Name = "chkNewHampshire"
        Me.chkNewHampshire.Size = New System.Drawing.Size(101, 17)
        Me.chkNewHampshire.TabIndex = 29
        Me.chkNewHampshire.Text = "New Hampshire"
        Me.chkNewHampshire.UseVisualStyleBackColor = True
        '
        'chkNevada
        '
        Me.chkNevada.AutoSize = True
        Me.chkNevada.Enabled = False
        Me.chkNevada.Location = New System.Drawing.Point(424, 4)
        Me.chkNevada.Name = "chkNevada"
        Me.chkNevada.Size = New System.Drawing.Size(64, 17)
        Me.chkNevada.TabIndex = 28
        Me.chkNevada.Text = "Nevada"
        Me.chkNevada.UseVisualStyleBackColor = True
        '
        'chkNebraska
        '
        Me.chkNebraska.AutoSize = True
        Me.chkNebraska.Enabled = False
        Me.chkNebraska.Location = New System.Drawing.Point(219, 303)
        Me.chkNebraska.Name = "chkNebraska"
        Me.chkNebraska.Size = New System.Drawing.Size(72, 17)
        Me.chkNebraska.TabIndex = 27
        Me.chkNebraska.Text = "Nebraska"
        Me.chkNebraska.UseVisualStyleBackColor = True
        '
        'chkMontana
        '
        Me.chkMontana.AutoSize = True
        Me.chkMontana.Enabled = False
        Me.chkMontana.Location = New System.Drawing.Point(219, 280)
        Me.chkMontana.Name = "chkMontana"
        Me.chkMontana.Size = New System.Drawing.Size(68, 17)
        Me.chkMontana.TabIndex = 26
        Me.chkMontana.Text = "Montana"
        Me.chkMontana.UseVisualStyleBackColor = True
        '
        'chkMissouri
        '
        Me.chkMissouri.AutoSize = True
        Me.chkMissouri.Enabled = False
        Me.chkMissouri.Location = New System.Drawing.Point(219, 257)
        Me.chkMissouri.Name = "chkMissouri"
        Me.chkMissouri.Size = New System.Drawing.Size(64, 17)
        Me.chkMissouri.TabIndex = 25
        Me.chkMissouri.Text = "Missouri"
        Me.chkMissouri.UseVisualStyleBackColor = True
        '
        'chkMississippi
        '
        Me.chkMississippi.AutoSize = True
        Me.chkMississippi.Enabled = False
        Me.chkMississippi.Location = New System.Drawing.Point(219, 234)
        Me.chkMississippi.Name = "chkMississippi"
        Me.chkMississippi.Size = New System.Drawing.Size(75, 17)
        Me.chkMississippi.TabIndex = 24
        Me.chkMississippi.Text = "Mississippi"
        Me.chkMississippi.UseVisualStyleBackColor = True
        '
        'chkMinnesota
        '
        Me.chkMinnesota.AutoSize = True
        Me.chkMinnesota.Enabled = False
        Me.chkMinnesota.Location = New System.Drawing.Point(219, 211)
        Me.chkMinnesota.Name = "chkMinnesota"
        Me.chkMinnesota.Size = New System.Drawing.Size(75, 17)
        Me.chkMinnesota.TabIndex = 23
        Me.chkMinnesota.Text = "Minnesota"
        Me.chkMinnesota.UseVisualStyleBackColor = True
        '
        'chkMichigan
        '
        Me.chkMichigan.AutoSize = True
        Me.chkMichigan.Enabled = False
        Me.chkMichigan.Location = New System.Drawing.Point(219, 188)
        Me.chkMichigan.Name = "chkMichigan"
        Me.chkMichigan.Size = New System.Drawing.Size(69, 17)
        Me.chkMichigan.TabIndex = 22
        Me.chkMichigan.Text = "Michigan"
        Me.chkMichigan.UseVisualStyleBackColor = True
        '
        'chkMassachusetts
        '
        Me.chkMassachusetts.AutoSize = True
        Me.chkMassachusetts.Enabled = False
        Me.chkMassachusetts.Location = New System.Drawing.Point(219, 165)
        Me.chkMassachusetts.Name = "chkMassachusetts"
        Me.chkMassachusetts.Size = New System.Drawing.Size(97, 17)
        Me.chkMassachusetts.TabIndex = 21
        Me.chkMassachusetts.Text = "Massachusetts"
        Me.chkMassachusetts.UseVisualStyleBackColor = True
        '
        'chkMaryland
        '
        Me.chkMaryland.AutoSize = True
        Me.chkMaryland.Enabled = False
        Me.chkMaryland.Location = New System.Drawing.Point(219, 142)
        Me.chkMaryland.Name = "chkMaryland"
        Me.chkMaryland.Size = New System.Drawing.Size(69, 17)
        Me.chkMaryland.TabIndex = 20
        Me.chkMaryland.Text = "Maryland"
        Me.chkMaryland.UseVisualStyleBackColor = True
        '
        'chkMaine
        '
        Me.chkMaine.AutoSize = True
        Me.chkMaine.Enabled = False
        Me.chkMaine.Location = New System.Drawing.Point(219, 119)
        Me.chkMaine.Name = "chkMaine"
        Me.chkMaine.Size = New System.Drawing.Size(55, 17)
        Me.chkMaine.TabIndex = 19
        Me.chkMaine.Text = "Maine"
        Me.chkMaine.UseVisualStyleBackColor = True
        '
        'chkLouisiana
        '
        Me.chkLouisiana.AutoSize = True
        Me.chkLouisiana.Enabled = False
        Me.chkLouisiana.Location = New System.Drawing.Point(219, 96)
        Me.chkLouisiana.Name = "chkLouisiana"
        Me.chkLouisiana.Size = New System.Drawing.Size(71, 17)
        Me.chkLouisiana.TabIndex = 18
        Me.chkLouisiana.Text = "Louisiana"
        Me.chkLouisiana.UseVisualStyleBackColor = True
        '
        'chkKentucky
        '
        Me.chkKentucky.AutoSize = True
        Me.chkKentucky.Enabled = False
        Me.chkKentucky.Location = New System.Drawing.Point(219, 73)
        Me.chkKentucky.Name = "chkKentucky"
        Me.chkKentucky.Size = New System.Drawing.Size(71, 17)
        Me.chkKentucky.TabIndex = 17
        Me.chkKentucky.Text = "Kentucky"
        Me.chkKentucky.UseVisualStyleBackColor = True
        '
        'chkKansas
        '
        Me.chkKansas.AutoSize = True
        Me.chkKansas.Enabled = False
        Me.chkKansas.Location = New System.Drawing.Point(219, 51)
        Me.chkKansas.Name = "chkKansas"
        Me.chkKansas.Size = New System.Drawing.Size(61, 17)
        Me.chkKansas.TabIndex = 16
        Me.chkKansas.Text = "Kansas"
        Me.chkKansas.UseVisualStyleBackColor = True
        '
        'chkIndiana
        '
        Me.chkIndiana.AutoSize = True
        Me.chkIndiana.Enabled = False
        Me.chkIndiana.Location = New System.Drawing.Point(219, 27)
        Me.chkIndiana.Name = "chkIndiana"
        Me.chkIndiana.Size = New System.Drawing.Size(61, 17)
        Me.chkIndiana.TabIndex = 15
        Me.chkIndiana.Text = "Indiana"
        Me.chkIndiana.UseVisualStyleBackColor = True
        '
        'chkIllinois
        '
        Me.chkIllinois.AutoSize = True
        Me.chkIllinois.Enabled = False
        Me.chkIllinois.Location = New System.Drawing.Point(219, 4)
        Me.chkIllinois.Name = "chkIllinois"
        Me.chkIllinois.Size = New System.Drawing.Size(54, 17)
        Me.chkIllinois.TabIndex = 14
        Me.chkIllinois.Text = "Illinois"
        Me.chkIllinois.UseVisualStyleBackColor = True
        '
        'chkIdaho
        '
        Me.chkIdaho.AutoSize = True
        Me.chkIdaho.Enabled = False
        Me.chkIdaho.Location = New System.Drawing.Point(14, 303)
        Me.chkIdaho.Name = "chkIdaho"
        Me.chkIdaho.Size = New System.Drawing.Size(53, 17)
        Me.chkIdaho.TabIndex = 13
        Me.chkIdaho.Text = "Idaho"
        Me.chkIdaho.UseVisualStyleBackColor = True
        '
        'chkHawaii
        '
        Me.chkHawaii.AutoSize = True
        Me.chkHawaii.Enabled = False
        Me.chkHawaii.Location = New System.Drawing.Point(14, 280)
        Me.chkHawaii.Name = "chkHawaii"
        Me.chkHawaii.Size = New System.Drawing.Size(58, 17)
        Me.chkHawaii.TabIndex = 12
        Me.chkHawaii.Text = "Hawaii"
        Me.chkHawaii.UseVisualStyleBackColor = True
        '
        'chkGeorgia
        '
        Me.chkGeorgia.AutoSize = True
        Me.chkGeorgia.Enabled = False
        Me.chkGeorgia.Location = New System.Drawing.Point(14, 257)
        Me.chkGeorgia.Name = "chkGeorgia"
        Me.chkGeorgia.Size = New System.Drawing.Size(63, 17)
        Me.chkGeorgia.TabIndex = 11
        Me.chkGeorgia.Text = "Georgia"
        Me.chkGeorgia.UseVisualStyleBackColor = True
        '
        'chkFlorida
        '
        Me.chkFlorida.AutoSize = True
        Me.chkFlorida.Enabled = False
        Me.chkFlorida.Location = New System.Drawing.Point(14, 234)
        Me.chkFlorida.Name = "chkFlorida"
        Me.chkFlorida.Size = New System.Drawing.Size(57, 17)
        Me.chkFlorida.TabIndex = 10
        Me.chkFlorida.Text = "Florida"
        Me.chkFlorida.UseVisualStyleBackColor = True
        '
        'chkDC
        '
        Me.chkDC.AutoSize = True
        Me.chkDC.Enabled = False
        Me.chkDC.Location = New System.Drawing.Point(14, 211)
        Me.chkDC.Name = "chkDC"
        Me.chkDC.Size = New System.Drawing.Size(118, 17)
        Me.chkDC.TabIndex = 9
        Me.chkDC.Text = "District Of Columbia"
        Me.chkDC.UseVisualStyleBackColor = True
        '
        'chkDelaware
        '
        Me.chkDelaware.AutoSize = True
        Me.chkDelaware.Enabled = False
        Me.chkDelaware.Location = New System.Drawing.Point(14, 188)
        Me.chkDelaware.Name = "chkDelaware"
        Me.chkDelaware.Size = New System.Drawing.Size(71, 17)
        Me.chkDelaware.TabIndex = 8
        Me.chkDelaware.Text = "Delaware"
        Me.chkDelaware.UseVisualStyleBackColor = True
        '
        'chkConnecticut
        '
        Me.chkConnecticut.AutoSize = True
        Me.chkConnecticut.Enabled = False
        Me.chkConnecticut.Location = New System.Drawing.Point(14, 165)
        Me.chkConnecticut.Name = "chkConnecticut"
        Me.chkConnecticut.Size = New System.Drawing.Size(83, 17)
        Me.chkConnecticut.TabIndex = 7
        Me.chkConnecticut.Text = "Connecticut"
        Me.chkConnecticut.UseVisualStyleBackColor = True
        '
        'chkColorado
        '
        Me.chkColorado.AutoSize = True
        Me.chkColorado.Enabled = False
        Me.chkColorado.Location = New System.Drawing.Point(14, 142)
        Me.chkColorado.Name = "chkColorado"
        Me.chkColorado.Size = New System.Drawing.Size(68, 17)
        Me.chkColorado.TabIndex = 6
        Me.chkColorado.Text = "Colorado"
        Me.chkColorado.UseVisualStyleBackColor = True
        '
        'chkCalifornia
        '
        Me.chkCalifornia.AutoSize = True
        Me.chkCalifornia.Enabled = False
        Me.chkCalifornia.Location = New System.Drawing.Point(14, 119)
        Me.chkCalifornia.Name = "chkCalifornia"
        Me.chkCalifornia.Size = New System.Drawing.Size(69, 17)
        Me.chkCalifornia.TabIndex = 5
        Me.chkCalifornia.Text = "California"
        Me.chkCalifornia.UseVisualStyleBackColor = True
        '
        'chkArkansas
        '
        Me.chkArkansas.AutoSize = True
        Me.chkArkansas.Enabled = False
        Me.chkArkansas.Location = New System.Drawing.Point(14, 96)
        Me.chkArkansas.Name = "chkArkansas"
        Me.chkArkansas.Size = New System.Drawing.Size(70, 17)
        Me.chkArkansas.TabIndex = 4
        Me.chkArkansas.Text = "Arkansas"
        Me.chkArkansas.UseVisualStyleBackColor = True
        '
        'chkArizona
        '
        Me.chkArizona.AutoSize = True
        Me.chkArizona.Enabled = False
        Me.chkArizona.Location = New System.Drawing.Point(14, 73)
        Me.chkArizona.Name = "chkArizona"
        Me.chkArizona.Size = New System.Drawing.Size(61, 17)
        Me.chkArizona.TabIndex = 3
        Me.chkArizona.Text = "Arizona"
        Me.chkArizona.UseVisualStyleBackColor = True
        '
        'chkAlaska
        '
        Me.chkAlaska.AutoSize = True
        Me.chkAlaska.Enabled = False
        Me.chkAlaska.Location = New System.Drawing.Point(14, 50)
        Me.chkAlaska.Name = "chkAlaska"
        Me.chkAlaska.Size = New System.Drawing.Size(58, 17)
        Me.chkAlaska.TabIndex = 2
        Me.chkAlaska.Text = "Alaska"
        Me.chkAlaska.UseVisualStyleBackColor = True
        '
        'chkAlabama
        '
        Me.chkAlabama.AutoSize = True
        Me.chkAlabama.Enabled = False
        Me.chkAlabama.Location = New System.Drawing.Point(14, 27)
        Me.chkAlabama.Name = "chkAlabama"
        Me.chkAlabama.Size = New System.Drawing.Size(67, 17)
        Me.chkAlabama.TabIndex = 1
        Me.chkAlabama.Text = "Alabama"
        Me.chkAlabama.UseVisualStyleBackColor = True
        '
        'chkCommonCore
        '
        Me.chkCommonCore.AutoSize = True
        Me.chkCommonCore.Enabled = False
        Me.chkCommonCore.Location = New System.Drawing.Point(14, 4)
        Me.chkCommonCore.Name = "chkCommonCore"
        Me.chkCommonCore.Size = New System.Drawing.Size(92, 17)
        Me.chkCommonCore.TabIndex = 0
        Me.chkCommonCore.Text = "Common Core"
        Me.chkCommonCore.UseVisualStyleBackColor = True
        '
        'pnlStandardsBottom
        '
        Me.pnlStandardsBottom.Controls.Add(Me.proStandards)
        Me.pnlStandardsBottom.Controls.Add(Me.btnCancel)
        Me.pnlStandardsBottom.Controls.Add(Me.btnDone)
        Me.pnlStandardsBottom.Controls.Add(Me.btnDeselectAll)
        Me.pnlStandardsBottom.Controls.Add(Me.btnSelectAll)
        Me.pnlStandardsBottom.Location = New System.Drawing.Point(13, 338)
        Me.pnlStandardsBottom.Name = "pnlStandardsBottom"
        Me.pnlStandardsBottom.Size = New System.Drawing.Size(754, 47)
        Me.pnlStandardsBottom.TabIndex = 1
        '
        'proStandards
        '
        Me.proStandards.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.proStandards.Location = New System.Drawing.Point(216, 12)
        Me.proStandards.Name = "proStandards"
        Me.proStandards.Size = New System.Drawing.Size(324, 23)
        Me.proStandards.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.proStandards.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(656, 9)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(89, 29)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnDone
        '
        Me.btnDone.Location = New System.Drawing.Point(556, 9)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(89, 29)
        Me.btnDone.TabIndex = 2
        Me.btnDone.Text = "Save"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'btnDeselectAll
        '
        Me.btnDeselectAll.Location = New System.Drawing.Point(102, 9)
        Me.btnDeselectAll.Name = "btnDeselectAll"
        Me.btnDeselectAll.Size = New System.Drawing.Size(89, 29)
        Me.btnDeselectAll.TabIndex = 1
        Me.btnDeselectAll.Text = "Deselect All"
        Me.btnDeselectAll.UseVisualStyleBackColor = True
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(7, 9)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(89, 29)
        Me.btnSelectAll.TabIndex = 0
        Me.btnSelectAll.Text = "Select All"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'frmStandardsSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(789, 407)
        Me.Controls.Add(Me.pnlStandardsBottom)
        Me.Controls.Add(Me.pnlStandards)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(795, 435)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(795, 435)
        Me.Name = "frmStandardsSelection"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Standards Selection"
        Me.pnlStandards.ResumeLayout(False)
        Me.pnlStandards.PerformLayout()
        Me.pnlStandardsBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlStandards As System.Windows.Forms.Panel
    Friend WithEvents chkUnitedKingdom As System.Windows.Forms.CheckBox
    Friend WithEvents chkIreland As System.Windows.Forms.CheckBox
    Friend WithEvents chkCanada As System.Windows.Forms.CheckBox
    Friend WithEvents chkAustralia As System.Windows.Forms.CheckBox
    Friend WithEvents chkWyoming As System.Windows.Forms.CheckBox
    Friend WithEvents chkWisconsin As System.Windows.Forms.CheckBox
    Friend WithEvents chkWestVirginia As System.Windows.Forms.CheckBox
    Friend WithEvents chkWashington As System.Windows.Forms.CheckBox
    Friend WithEvents chkVirginia As System.Windows.Forms.CheckBox
    Friend WithEvents chkVermont As System.Windows.Forms.CheckBox
    Friend WithEvents chkUtah As System.Windows.Forms.CheckBox
    Friend WithEvents chkTexas As System.Windows.Forms.CheckBox
    Friend WithEvents chkTennessee As System.Windows.Forms.CheckBox
    Friend WithEvents chkSouthDakota As System.Windows.Forms.CheckBox
    Friend WithEvents chkSouthCarolina As System.Windows.Forms.CheckBox
    Friend WithEvents chkRhodeIsland As System.Windows.Forms.CheckBox
    Friend WithEvents chkPennsylvania As System.Windows.Forms.CheckBox
    Friend WithEvents chkOregon As System.Windows.Forms.CheckBox
    Friend WithEvents chkOklahoma As System.Windows.Forms.CheckBox
    Friend WithEvents chkOhio As System.Windows.Forms.CheckBox
    Friend WithEvents chkNorthDakota As System.Windows.Forms.CheckBox
    Friend WithEvents chkNorthCarolina As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewYork As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewMexico As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewJersey As System.Windows.Forms.CheckBox
    Friend WithEvents chkNewHampshire As System.Windows.Forms.CheckBox
    Friend WithEvents chkNevada As System.Windows.Forms.CheckBox
    Friend WithEvents chkNebraska As System.Windows.Forms.CheckBox
    Friend WithEvents chkMontana As System.Windows.Forms.CheckBox
    Friend WithEvents chkMissouri As System.Windows.Forms.CheckBox
    Friend WithEvents chkMississippi As System.Windows.Forms.CheckBox
    Friend WithEvents chkMinnesota As System.Windows.Forms.CheckBox
    Friend WithEvents chkMichigan As System.Windows.Forms.CheckBox
    Friend WithEvents chkMassachusetts As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaryland As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaine As System.Windows.Forms.CheckBox
    Friend WithEvents chkLouisiana As System.Windows.Forms.CheckBox
    Friend WithEvents chkKentucky As System.Windows.Forms.CheckBox
    Friend WithEvents chkKansas As System.Windows.Forms.CheckBox
    Friend WithEvents chkIndiana As System.Windows.Forms.CheckBox
    Friend WithEvents chkIllinois As System.Windows.Forms.CheckBox
    Friend WithEvents chkIdaho As System.Windows.Forms.CheckBox
    Friend WithEvents chkHawaii As System.Windows.Forms.CheckBox
    Friend WithEvents chkGeorgia As System.Windows.Forms.CheckBox
    Friend WithEvents chkFlorida As System.Windows.Forms.CheckBox
    Friend WithEvents chkDC As System.Windows.Forms.CheckBox
    Friend WithEvents chkDelaware As System.Windows.Forms.CheckBox
    Friend WithEvents chkConnecticut As System.Windows.Forms.CheckBox
    Friend WithEvents chkColorado As System.Windows.Forms.CheckBox
    Friend WithEvents chkCalifornia As System.Windows.Forms.CheckBox
    Friend WithEvents chkArkansas As System.Windows.Forms.CheckBox
    Friend WithEvents chkArizona As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlaska As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlabama As System.Windows.Forms.CheckBox
    Friend WithEvents chkCommonCore As System.Windows.Forms.CheckBox
    Friend WithEvents pnlStandardsBottom As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents btnDeselectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents proStandards As System.Windows.Forms.ProgressBar
End Class
