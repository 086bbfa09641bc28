<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTSlideSettings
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
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlChart = New System.Windows.Forms.Panel()
        Me.pnlChartFooter = New System.Windows.Forms.Panel()
        Me.cboChartLabels = New System.Windows.Forms.ComboBox()
        Me.lblChartLabels = New System.Windows.Forms.Label()
        Me.lblChartValue = New System.Windows.Forms.Label()
        Me.cboChartValue = New System.Windows.Forms.ComboBox()
        Me.pnlColors = New CYVIRO.TTExpandingPanel()
        Me.cpChartColor10 = New CYVIRO.TTColorPicker()
        Me.cpDefinedLabelColor = New CYVIRO.TTColorPicker()
        Me.lblChartColor10 = New System.Windows.Forms.Label()
        Me.lblDefinedLabelColors = New System.Windows.Forms.Label()
        Me.cpChartColor9 = New CYVIRO.TTColorPicker()
        Me.lblChartColor9 = New System.Windows.Forms.Label()
        Me.cpChartColor8 = New CYVIRO.TTColorPicker()
        Me.lblChartColor8 = New System.Windows.Forms.Label()
        Me.cpChartColor7 = New CYVIRO.TTColorPicker()
        Me.lblChartColor7 = New System.Windows.Forms.Label()
        Me.cpChartColor6 = New CYVIRO.TTColorPicker()
        Me.lblChartColor6 = New System.Windows.Forms.Label()
        Me.cpChartColor5 = New CYVIRO.TTColorPicker()
        Me.lblChartColor5 = New System.Windows.Forms.Label()
        Me.cpChartColor4 = New CYVIRO.TTColorPicker()
        Me.lblChartColor4 = New System.Windows.Forms.Label()
        Me.cpChartColor3 = New CYVIRO.TTColorPicker()
        Me.lblChartColor3 = New System.Windows.Forms.Label()
        Me.lblChartColor1 = New System.Windows.Forms.Label()
        Me.cpChartColor1 = New CYVIRO.TTColorPicker()
        Me.cpChartColor2 = New CYVIRO.TTColorPicker()
        Me.lblChartColor2 = New System.Windows.Forms.Label()
        Me.pnlChartHeader = New System.Windows.Forms.Panel()
        Me.cboChartColors = New System.Windows.Forms.ComboBox()
        Me.lblChartColors = New System.Windows.Forms.Label()
        Me.pnlRacingOptions = New CYVIRO.TTExpandingPanel()
        Me.lblAnimatedImage = New System.Windows.Forms.Label()
        Me.txtAnimatedImage = New System.Windows.Forms.TextBox()
        Me.lblAnimationSpeed = New System.Windows.Forms.Label()
        Me.btnAnimatedImage = New CYVIRO.TTButton()
        Me.lblAnimation = New System.Windows.Forms.Label()
        Me.cboAnimationSpeed = New System.Windows.Forms.ComboBox()
        Me.cboAnimation = New System.Windows.Forms.ComboBox()
        Me.pnlWagerSettings = New System.Windows.Forms.Panel()
        Me.chkAutomaticallyOpenPolling = New System.Windows.Forms.CheckBox()
        Me.lblBulletStyle = New System.Windows.Forms.Label()
        Me.cboBulletStyle = New System.Windows.Forms.ComboBox()
        Me.pnlDisplayParticipant = New System.Windows.Forms.Panel()
        Me.cboDisplayParticipant = New System.Windows.Forms.ComboBox()
        Me.lblDisplayParticipant = New System.Windows.Forms.Label()
        Me.chkDisplayCorrectRespondersOnly = New System.Windows.Forms.CheckBox()
        Me.chkIncludeTeamsLessThanOne = New System.Windows.Forms.CheckBox()
        Me.pnlScoreCalculations = New System.Windows.Forms.Panel()
        Me.cboScoreCalculations = New System.Windows.Forms.ComboBox()
        Me.lblScoreCalculations = New System.Windows.Forms.Label()
        Me.pnlNumberToDisplay = New System.Windows.Forms.Panel()
        Me.cboNumberToDisplay = New System.Windows.Forms.ComboBox()
        Me.lblNumberToDisplay = New System.Windows.Forms.Label()
        Me.lblNoSlideSelected = New System.Windows.Forms.Label()
        Me.pnlMain.SuspendLayout()
        Me.pnlChart.SuspendLayout()
        Me.pnlChartFooter.SuspendLayout()
        Me.pnlColors.SuspendLayout()
        Me.pnlChartHeader.SuspendLayout()
        Me.pnlRacingOptions.SuspendLayout()
        Me.pnlWagerSettings.SuspendLayout()
        Me.pnlDisplayParticipant.SuspendLayout()
        Me.pnlScoreCalculations.SuspendLayout()
        Me.pnlNumberToDisplay.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.AutoSize = True
        Me.pnlMain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlMain.Controls.Add(Me.pnlChart)
        Me.pnlMain.Controls.Add(Me.pnlRacingOptions)
        Me.pnlMain.Controls.Add(Me.pnlWagerSettings)
        Me.pnlMain.Controls.Add(Me.pnlDisplayParticipant)
        Me.pnlMain.Controls.Add(Me.chkDisplayCorrectRespondersOnly)
        Me.pnlMain.Controls.Add(Me.chkIncludeTeamsLessThanOne)
        Me.pnlMain.Controls.Add(Me.pnlScoreCalculations)
        Me.pnlMain.Controls.Add(Me.pnlNumberToDisplay)
        Me.pnlMain.Controls.Add(Me.lblNoSlideSelected)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(246, 873)
        Me.pnlMain.TabIndex = 6
        '
        'pnlChart
        '
        Me.pnlChart.Controls.Add(Me.pnlChartFooter)
        Me.pnlChart.Controls.Add(Me.pnlColors)
        Me.pnlChart.Controls.Add(Me.pnlChartHeader)
        Me.pnlChart.Location = New System.Drawing.Point(6, 385)
        Me.pnlChart.Name = "pnlChart"
        Me.pnlChart.Size = New System.Drawing.Size(213, 485)
        Me.pnlChart.TabIndex = 20
        '
        'pnlChartFooter
        '
        Me.pnlChartFooter.Controls.Add(Me.cboChartLabels)
        Me.pnlChartFooter.Controls.Add(Me.lblChartLabels)
        Me.pnlChartFooter.Controls.Add(Me.lblChartValue)
        Me.pnlChartFooter.Controls.Add(Me.cboChartValue)
        Me.pnlChartFooter.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlChartFooter.Location = New System.Drawing.Point(0, 71)
        Me.pnlChartFooter.Name = "pnlChartFooter"
        Me.pnlChartFooter.Size = New System.Drawing.Size(213, 86)
        Me.pnlChartFooter.TabIndex = 36
        '
        'cboChartLabels
        '
        Me.cboChartLabels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChartLabels.FormattingEnabled = True
        Me.cboChartLabels.Items.AddRange(New Object() {"Answer Text", "Bullets"})
        Me.cboChartLabels.Location = New System.Drawing.Point(33, 19)
        Me.cboChartLabels.Name = "cboChartLabels"
        Me.cboChartLabels.Size = New System.Drawing.Size(120, 21)
        Me.cboChartLabels.TabIndex = 28
        '
        'lblChartLabels
        '
        Me.lblChartLabels.AutoSize = True
        Me.lblChartLabels.Location = New System.Drawing.Point(8, 3)
        Me.lblChartLabels.Name = "lblChartLabels"
        Me.lblChartLabels.Size = New System.Drawing.Size(71, 13)
        Me.lblChartLabels.TabIndex = 27
        Me.lblChartLabels.Text = "Chart Labels:"
        '
        'lblChartValue
        '
        Me.lblChartValue.AutoSize = True
        Me.lblChartValue.Location = New System.Drawing.Point(9, 43)
        Me.lblChartValue.Name = "lblChartValue"
        Me.lblChartValue.Size = New System.Drawing.Size(72, 13)
        Me.lblChartValue.TabIndex = 29
        Me.lblChartValue.Text = "Chart Values:"
        '
        'cboChartValue
        '
        Me.cboChartValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChartValue.FormattingEnabled = True
        Me.cboChartValue.Items.AddRange(New Object() {"Response Count", "0%", "0.0%", "0.00%"})
        Me.cboChartValue.Location = New System.Drawing.Point(33, 61)
        Me.cboChartValue.Name = "cboChartValue"
        Me.cboChartValue.Size = New System.Drawing.Size(120, 21)
        Me.cboChartValue.TabIndex = 30
        '
        'pnlColors
        '
        Me.pnlColors.CollapsedImage = My.Resources.Resources.CollapsedArrow
        Me.pnlColors.Controls.Add(Me.cpChartColor10)
        Me.pnlColors.Controls.Add(Me.cpDefinedLabelColor)
        Me.pnlColors.Controls.Add(Me.lblChartColor10)
        Me.pnlColors.Controls.Add(Me.lblDefinedLabelColors)
        Me.pnlColors.Controls.Add(Me.cpChartColor9)
        Me.pnlColors.Controls.Add(Me.lblChartColor9)
        Me.pnlColors.Controls.Add(Me.cpChartColor8)
        Me.pnlColors.Controls.Add(Me.lblChartColor8)
        Me.pnlColors.Controls.Add(Me.cpChartColor7)
        Me.pnlColors.Controls.Add(Me.lblChartColor7)
        Me.pnlColors.Controls.Add(Me.cpChartColor6)
        Me.pnlColors.Controls.Add(Me.lblChartColor6)
        Me.pnlColors.Controls.Add(Me.cpChartColor5)
        Me.pnlColors.Controls.Add(Me.lblChartColor5)
        Me.pnlColors.Controls.Add(Me.cpChartColor4)
        Me.pnlColors.Controls.Add(Me.lblChartColor4)
        Me.pnlColors.Controls.Add(Me.cpChartColor3)
        Me.pnlColors.Controls.Add(Me.lblChartColor3)
        Me.pnlColors.Controls.Add(Me.lblChartColor1)
        Me.pnlColors.Controls.Add(Me.cpChartColor1)
        Me.pnlColors.Controls.Add(Me.cpChartColor2)
        Me.pnlColors.Controls.Add(Me.lblChartColor2)
        Me.pnlColors.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlColors.Expanded = False
        Me.pnlColors.ExpandedHeight = 347.0R
        Me.pnlColors.ExpandedImage = My.Resources.Resources.ExpandedArrow
        Me.pnlColors.Location = New System.Drawing.Point(0, 48)
        Me.pnlColors.Name = "pnlColors"
        Me.pnlColors.Size = New System.Drawing.Size(213, 23)
        Me.pnlColors.TabIndex = 9
        Me.pnlColors.Title = "Defined Chart Colors"
        Me.pnlColors.TitleFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'cpChartColor10
        '
        Me.cpChartColor10.BackColor = System.Drawing.Color.Transparent
        Me.cpChartColor10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpChartColor10.Color = System.Drawing.Color.Gray
        Me.cpChartColor10.ColorIndex = -1
        Me.cpChartColor10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpChartColor10.Location = New System.Drawing.Point(114, 287)
        Me.cpChartColor10.Name = "cpChartColor10"
        Me.cpChartColor10.Size = New System.Drawing.Size(61, 23)
        Me.cpChartColor10.TabIndex = 24
        Me.cpChartColor10.UseLimitedColors = True
        '
        'cpDefinedLabelColor
        '
        Me.cpDefinedLabelColor.BackColor = System.Drawing.Color.Transparent
        Me.cpDefinedLabelColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpDefinedLabelColor.Color = System.Drawing.Color.Gray
        Me.cpDefinedLabelColor.ColorIndex = -1
        Me.cpDefinedLabelColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpDefinedLabelColor.Location = New System.Drawing.Point(114, 316)
        Me.cpDefinedLabelColor.Name = "cpDefinedLabelColor"
        Me.cpDefinedLabelColor.Size = New System.Drawing.Size(61, 23)
        Me.cpDefinedLabelColor.TabIndex = 26
        Me.cpDefinedLabelColor.UseLimitedColors = True
        '
        'lblChartColor10
        '
        Me.lblChartColor10.AutoSize = True
        Me.lblChartColor10.Location = New System.Drawing.Point(27, 293)
        Me.lblChartColor10.Name = "lblChartColor10"
        Me.lblChartColor10.Size = New System.Drawing.Size(81, 13)
        Me.lblChartColor10.TabIndex = 23
        Me.lblChartColor10.Text = "Chart Color 10:"
        '
        'lblDefinedLabelColors
        '
        Me.lblDefinedLabelColors.AutoSize = True
        Me.lblDefinedLabelColors.Location = New System.Drawing.Point(31, 322)
        Me.lblDefinedLabelColors.Name = "lblDefinedLabelColors"
        Me.lblDefinedLabelColors.Size = New System.Drawing.Size(64, 13)
        Me.lblDefinedLabelColors.TabIndex = 25
        Me.lblDefinedLabelColors.Text = "Label Color:"
        '
        'cpChartColor9
        '
        Me.cpChartColor9.BackColor = System.Drawing.Color.Transparent
        Me.cpChartColor9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpChartColor9.Color = System.Drawing.Color.Gray
        Me.cpChartColor9.ColorIndex = -1
        Me.cpChartColor9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpChartColor9.Location = New System.Drawing.Point(114, 258)
        Me.cpChartColor9.Name = "cpChartColor9"
        Me.cpChartColor9.Size = New System.Drawing.Size(61, 23)
        Me.cpChartColor9.TabIndex = 22
        Me.cpChartColor9.UseLimitedColors = True
        '
        'lblChartColor9
        '
        Me.lblChartColor9.AutoSize = True
        Me.lblChartColor9.Location = New System.Drawing.Point(27, 263)
        Me.lblChartColor9.Name = "lblChartColor9"
        Me.lblChartColor9.Size = New System.Drawing.Size(75, 13)
        Me.lblChartColor9.TabIndex = 21
        Me.lblChartColor9.Text = "Chart Color 9:"
        '
        'cpChartColor8
        '
        Me.cpChartColor8.BackColor = System.Drawing.Color.Transparent
        Me.cpChartColor8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpChartColor8.Color = System.Drawing.Color.Gray
        Me.cpChartColor8.ColorIndex = -1
        Me.cpChartColor8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpChartColor8.Location = New System.Drawing.Point(114, 229)
        Me.cpChartColor8.Name = "cpChartColor8"
        Me.cpChartColor8.Size = New System.Drawing.Size(61, 23)
        Me.cpChartColor8.TabIndex = 20
        Me.cpChartColor8.UseLimitedColors = True
        '
        'lblChartColor8
        '
        Me.lblChartColor8.AutoSize = True
        Me.lblChartColor8.Location = New System.Drawing.Point(27, 234)
        Me.lblChartColor8.Name = "lblChartColor8"
        Me.lblChartColor8.Size = New System.Drawing.Size(75, 13)
        Me.lblChartColor8.TabIndex = 19
        Me.lblChartColor8.Text = "Chart Color 8:"
        '
        'cpChartColor7
        '
        Me.cpChartColor7.BackColor = System.Drawing.Color.Transparent
        Me.cpChartColor7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpChartColor7.Color = System.Drawing.Color.Gray
        Me.cpChartColor7.ColorIndex = -1
        Me.cpChartColor7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpChartColor7.Location = New System.Drawing.Point(114, 200)
        Me.cpChartColor7.Name = "cpChartColor7"
        Me.cpChartColor7.Size = New System.Drawing.Size(61, 23)
        Me.cpChartColor7.TabIndex = 18
        Me.cpChartColor7.UseLimitedColors = True
        '
        'lblChartColor7
        '
        Me.lblChartColor7.AutoSize = True
        Me.lblChartColor7.Location = New System.Drawing.Point(27, 205)
        Me.lblChartColor7.Name = "lblChartColor7"
        Me.lblChartColor7.Size = New System.Drawing.Size(75, 13)
        Me.lblChartColor7.TabIndex = 17
        Me.lblChartColor7.Text = "Chart Color 7:"
        '
        'cpChartColor6
        '
        Me.cpChartColor6.BackColor = System.Drawing.Color.Transparent
        Me.cpChartColor6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpChartColor6.Color = System.Drawing.Color.Gray
        Me.cpChartColor6.ColorIndex = -1
        Me.cpChartColor6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpChartColor6.Location = New System.Drawing.Point(114, 171)
        Me.cpChartColor6.Name = "cpChartColor6"
        Me.cpChartColor6.Size = New System.Drawing.Size(61, 23)
        Me.cpChartColor6.TabIndex = 16
        Me.cpChartColor6.UseLimitedColors = True
        '
        'lblChartColor6
        '
        Me.lblChartColor6.AutoSize = True
        Me.lblChartColor6.Location = New System.Drawing.Point(27, 176)
        Me.lblChartColor6.Name = "lblChartColor6"
        Me.lblChartColor6.Size = New System.Drawing.Size(75, 13)
        Me.lblChartColor6.TabIndex = 15
        Me.lblChartColor6.Text = "Chart Color 6:"
        '
        'cpChartColor5
        '
        Me.cpChartColor5.BackColor = System.Drawing.Color.Transparent
        Me.cpChartColor5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpChartColor5.Color = System.Drawing.Color.Gray
        Me.cpChartColor5.ColorIndex = -1
        Me.cpChartColor5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpChartColor5.Location = New System.Drawing.Point(114, 142)
        Me.cpChartColor5.Name = "cpChartColor5"
        Me.cpChartColor5.Size = New System.Drawing.Size(61, 23)
        Me.cpChartColor5.TabIndex = 14
        Me.cpChartColor5.UseLimitedColors = True
        '
        'lblChartColor5
        '
        Me.lblChartColor5.AutoSize = True
        Me.lblChartColor5.Location = New System.Drawing.Point(27, 147)
        Me.lblChartColor5.Name = "lblChartColor5"
        Me.lblChartColor5.Size = New System.Drawing.Size(75, 13)
        Me.lblChartColor5.TabIndex = 13
        Me.lblChartColor5.Text = "Chart Color 5:"
        '
        'cpChartColor4
        '
        Me.cpChartColor4.BackColor = System.Drawing.Color.Transparent
        Me.cpChartColor4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpChartColor4.Color = System.Drawing.Color.Gray
        Me.cpChartColor4.ColorIndex = -1
        Me.cpChartColor4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpChartColor4.Location = New System.Drawing.Point(114, 113)
        Me.cpChartColor4.Name = "cpChartColor4"
        Me.cpChartColor4.Size = New System.Drawing.Size(61, 23)
        Me.cpChartColor4.TabIndex = 12
        Me.cpChartColor4.UseLimitedColors = True
        '
        'lblChartColor4
        '
        Me.lblChartColor4.AutoSize = True
        Me.lblChartColor4.Location = New System.Drawing.Point(27, 118)
        Me.lblChartColor4.Name = "lblChartColor4"
        Me.lblChartColor4.Size = New System.Drawing.Size(75, 13)
        Me.lblChartColor4.TabIndex = 11
        Me.lblChartColor4.Text = "Chart Color 4:"
        '
        'cpChartColor3
        '
        Me.cpChartColor3.BackColor = System.Drawing.Color.Transparent
        Me.cpChartColor3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpChartColor3.Color = System.Drawing.Color.Gray
        Me.cpChartColor3.ColorIndex = -1
        Me.cpChartColor3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpChartColor3.Location = New System.Drawing.Point(114, 84)
        Me.cpChartColor3.Name = "cpChartColor3"
        Me.cpChartColor3.Size = New System.Drawing.Size(61, 23)
        Me.cpChartColor3.TabIndex = 10
        Me.cpChartColor3.UseLimitedColors = True
        '
        'lblChartColor3
        '
        Me.lblChartColor3.AutoSize = True
        Me.lblChartColor3.Location = New System.Drawing.Point(27, 89)
        Me.lblChartColor3.Name = "lblChartColor3"
        Me.lblChartColor3.Size = New System.Drawing.Size(75, 13)
        Me.lblChartColor3.TabIndex = 9
        Me.lblChartColor3.Text = "Chart Color 3:"
        '
        'lblChartColor1
        '
        Me.lblChartColor1.AutoSize = True
        Me.lblChartColor1.Location = New System.Drawing.Point(26, 31)
        Me.lblChartColor1.Name = "lblChartColor1"
        Me.lblChartColor1.Size = New System.Drawing.Size(75, 13)
        Me.lblChartColor1.TabIndex = 5
        Me.lblChartColor1.Text = "Chart Color 1:"
        '
        'cpChartColor1
        '
        Me.cpChartColor1.BackColor = System.Drawing.Color.Transparent
        Me.cpChartColor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpChartColor1.Color = System.Drawing.Color.Gray
        Me.cpChartColor1.ColorIndex = -1
        Me.cpChartColor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpChartColor1.Location = New System.Drawing.Point(114, 26)
        Me.cpChartColor1.Name = "cpChartColor1"
        Me.cpChartColor1.Size = New System.Drawing.Size(61, 23)
        Me.cpChartColor1.TabIndex = 6
        Me.cpChartColor1.UseLimitedColors = True
        '
        'cpChartColor2
        '
        Me.cpChartColor2.BackColor = System.Drawing.Color.Transparent
        Me.cpChartColor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cpChartColor2.Color = System.Drawing.Color.Gray
        Me.cpChartColor2.ColorIndex = -1
        Me.cpChartColor2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cpChartColor2.Location = New System.Drawing.Point(114, 55)
        Me.cpChartColor2.Name = "cpChartColor2"
        Me.cpChartColor2.Size = New System.Drawing.Size(61, 23)
        Me.cpChartColor2.TabIndex = 8
        Me.cpChartColor2.UseLimitedColors = True
        '
        'lblChartColor2
        '
        Me.lblChartColor2.AutoSize = True
        Me.lblChartColor2.Location = New System.Drawing.Point(26, 60)
        Me.lblChartColor2.Name = "lblChartColor2"
        Me.lblChartColor2.Size = New System.Drawing.Size(75, 13)
        Me.lblChartColor2.TabIndex = 7
        Me.lblChartColor2.Text = "Chart Color 2:"
        '
        'pnlChartHeader
        '
        Me.pnlChartHeader.Controls.Add(Me.cboChartColors)
        Me.pnlChartHeader.Controls.Add(Me.lblChartColors)
        Me.pnlChartHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlChartHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlChartHeader.Name = "pnlChartHeader"
        Me.pnlChartHeader.Size = New System.Drawing.Size(213, 48)
        Me.pnlChartHeader.TabIndex = 35
        '
        'cboChartColors
        '
        Me.cboChartColors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChartColors.FormattingEnabled = True
        Me.cboChartColors.Items.AddRange(New Object() {"PowerPoint Scheme", "Defined", "Correct/Incorrect"})
        Me.cboChartColors.Location = New System.Drawing.Point(34, 21)
        Me.cboChartColors.Name = "cboChartColors"
        Me.cboChartColors.Size = New System.Drawing.Size(120, 21)
        Me.cboChartColors.TabIndex = 3
        '
        'lblChartColors
        '
        Me.lblChartColors.AutoSize = True
        Me.lblChartColors.Location = New System.Drawing.Point(9, 6)
        Me.lblChartColors.Name = "lblChartColors"
        Me.lblChartColors.Size = New System.Drawing.Size(71, 13)
        Me.lblChartColors.TabIndex = 2
        Me.lblChartColors.Text = "Chart Colors:"
        '
        'pnlRacingOptions
        '
        Me.pnlRacingOptions.CollapsedImage = My.Resources.Resources.CollapsedArrow
        Me.pnlRacingOptions.Controls.Add(Me.lblAnimatedImage)
        Me.pnlRacingOptions.Controls.Add(Me.txtAnimatedImage)
        Me.pnlRacingOptions.Controls.Add(Me.lblAnimationSpeed)
        Me.pnlRacingOptions.Controls.Add(Me.btnAnimatedImage)
        Me.pnlRacingOptions.Controls.Add(Me.lblAnimation)
        Me.pnlRacingOptions.Controls.Add(Me.cboAnimationSpeed)
        Me.pnlRacingOptions.Controls.Add(Me.cboAnimation)
        Me.pnlRacingOptions.Expanded = False
        Me.pnlRacingOptions.ExpandedHeight = 144.0R
        Me.pnlRacingOptions.ExpandedImage = My.Resources.Resources.ExpandedArrow
        Me.pnlRacingOptions.Location = New System.Drawing.Point(5, 352)
        Me.pnlRacingOptions.Name = "pnlRacingOptions"
        Me.pnlRacingOptions.Size = New System.Drawing.Size(213, 23)
        Me.pnlRacingOptions.TabIndex = 19
        Me.pnlRacingOptions.Title = "Racing Options"
        Me.pnlRacingOptions.TitleFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        '
        'lblAnimatedImage
        '
        Me.lblAnimatedImage.AutoSize = True
        Me.lblAnimatedImage.Location = New System.Drawing.Point(13, 30)
        Me.lblAnimatedImage.Name = "lblAnimatedImage"
        Me.lblAnimatedImage.Size = New System.Drawing.Size(89, 13)
        Me.lblAnimatedImage.TabIndex = 21
        Me.lblAnimatedImage.Text = "Animated Image:"
        '
        'txtAnimatedImage
        '
        Me.txtAnimatedImage.Location = New System.Drawing.Point(34, 53)
        Me.txtAnimatedImage.Name = "txtAnimatedImage"
        Me.txtAnimatedImage.ReadOnly = True
        Me.txtAnimatedImage.Size = New System.Drawing.Size(120, 21)
        Me.txtAnimatedImage.TabIndex = 22
        '
        'lblAnimationSpeed
        '
        Me.lblAnimationSpeed.AutoSize = True
        Me.lblAnimationSpeed.Location = New System.Drawing.Point(13, 81)
        Me.lblAnimationSpeed.Name = "lblAnimationSpeed"
        Me.lblAnimationSpeed.Size = New System.Drawing.Size(91, 13)
        Me.lblAnimationSpeed.TabIndex = 24
        Me.lblAnimationSpeed.Text = "Animation Speed:"
        '
        'btnAnimatedImage
        '
        Me.btnAnimatedImage.AntiAlias = False
        Me.btnAnimatedImage.AsHyperlink = False
        Me.btnAnimatedImage.AutoAdjustImageColor = True
        Me.btnAnimatedImage.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnAnimatedImage.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAnimatedImage.ButtonAlpha = 255
        Me.btnAnimatedImage.ButtonText = "..."
        Me.btnAnimatedImage.CornerRadius = 7
        Me.btnAnimatedImage.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnAnimatedImage.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnAnimatedImage.DrawBGColor = False
        Me.btnAnimatedImage.DropDownContextMenuStrip = Nothing
        Me.btnAnimatedImage.Highlight = True
        Me.btnAnimatedImage.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnAnimatedImage.Image = Nothing
        Me.btnAnimatedImage.Location = New System.Drawing.Point(161, 56)
        Me.btnAnimatedImage.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnAnimatedImage.Name = "btnAnimatedImage"
        Me.btnAnimatedImage.Selected = False
        Me.btnAnimatedImage.ShowFocus = True
        Me.btnAnimatedImage.Size = New System.Drawing.Size(26, 20)
        Me.btnAnimatedImage.TabIndex = 23
        Me.btnAnimatedImage.Toggleable = False
        Me.btnAnimatedImage.UseDarkStyle = False
        Me.btnAnimatedImage.UseTPStyle = True
        '
        'lblAnimation
        '
        Me.lblAnimation.AutoSize = True
        Me.lblAnimation.Location = New System.Drawing.Point(13, 28)
        Me.lblAnimation.Name = "lblAnimation"
        Me.lblAnimation.Size = New System.Drawing.Size(58, 13)
        Me.lblAnimation.TabIndex = 20
        Me.lblAnimation.Text = "Animation:"
        Me.lblAnimation.Visible = False
        '
        'cboAnimationSpeed
        '
        Me.cboAnimationSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnimationSpeed.FormattingEnabled = True
        Me.cboAnimationSpeed.Items.AddRange(New Object() {"Slowest", "Slow", "Medium", "Fast", "Fastest"})
        Me.cboAnimationSpeed.Location = New System.Drawing.Point(33, 104)
        Me.cboAnimationSpeed.Name = "cboAnimationSpeed"
        Me.cboAnimationSpeed.Size = New System.Drawing.Size(121, 21)
        Me.cboAnimationSpeed.TabIndex = 3
        '
        'cboAnimation
        '
        Me.cboAnimation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnimation.FormattingEnabled = True
        Me.cboAnimation.Items.AddRange(New Object() {"Horizontal Race", "Vertical Race"})
        Me.cboAnimation.Location = New System.Drawing.Point(171, 20)
        Me.cboAnimation.Name = "cboAnimation"
        Me.cboAnimation.Size = New System.Drawing.Size(13, 21)
        Me.cboAnimation.TabIndex = 2
        Me.cboAnimation.Visible = False
        '
        'pnlWagerSettings
        '
        Me.pnlWagerSettings.Controls.Add(Me.chkAutomaticallyOpenPolling)
        Me.pnlWagerSettings.Controls.Add(Me.lblBulletStyle)
        Me.pnlWagerSettings.Controls.Add(Me.cboBulletStyle)
        Me.pnlWagerSettings.Location = New System.Drawing.Point(0, 270)
        Me.pnlWagerSettings.Name = "pnlWagerSettings"
        Me.pnlWagerSettings.Size = New System.Drawing.Size(220, 75)
        Me.pnlWagerSettings.TabIndex = 18
        '
        'chkAutomaticallyOpenPolling
        '
        Me.chkAutomaticallyOpenPolling.AutoSize = True
        Me.chkAutomaticallyOpenPolling.Location = New System.Drawing.Point(18, 52)
        Me.chkAutomaticallyOpenPolling.Name = "chkAutomaticallyOpenPolling"
        Me.chkAutomaticallyOpenPolling.Size = New System.Drawing.Size(152, 17)
        Me.chkAutomaticallyOpenPolling.TabIndex = 22
        Me.chkAutomaticallyOpenPolling.Text = "Automatically Open Polling"
        Me.chkAutomaticallyOpenPolling.UseVisualStyleBackColor = True
        '
        'lblBulletStyle
        '
        Me.lblBulletStyle.AutoSize = True
        Me.lblBulletStyle.Location = New System.Drawing.Point(18, 4)
        Me.lblBulletStyle.Name = "lblBulletStyle"
        Me.lblBulletStyle.Size = New System.Drawing.Size(74, 13)
        Me.lblBulletStyle.TabIndex = 19
        Me.lblBulletStyle.Text = "Bullet Format:"
        '
        'cboBulletStyle
        '
        Me.cboBulletStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBulletStyle.FormattingEnabled = True
        Me.cboBulletStyle.Items.AddRange(New Object() {"A, B, C, D", "a, b, c, d", "1, 2, 3, 4", "0, 1, 2, 3"})
        Me.cboBulletStyle.Location = New System.Drawing.Point(38, 24)
        Me.cboBulletStyle.Name = "cboBulletStyle"
        Me.cboBulletStyle.Size = New System.Drawing.Size(121, 21)
        Me.cboBulletStyle.TabIndex = 18
        '
        'pnlDisplayParticipant
        '
        Me.pnlDisplayParticipant.AutoSize = True
        Me.pnlDisplayParticipant.Controls.Add(Me.cboDisplayParticipant)
        Me.pnlDisplayParticipant.Controls.Add(Me.lblDisplayParticipant)
        Me.pnlDisplayParticipant.Location = New System.Drawing.Point(0, 220)
        Me.pnlDisplayParticipant.Name = "pnlDisplayParticipant"
        Me.pnlDisplayParticipant.Size = New System.Drawing.Size(220, 51)
        Me.pnlDisplayParticipant.TabIndex = 13
        '
        'cboDisplayParticipant
        '
        Me.cboDisplayParticipant.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDisplayParticipant.FormattingEnabled = True
        Me.cboDisplayParticipant.Items.AddRange(New Object() {"Names", "User ID", "Device ID"})
        Me.cboDisplayParticipant.Location = New System.Drawing.Point(38, 22)
        Me.cboDisplayParticipant.Name = "cboDisplayParticipant"
        Me.cboDisplayParticipant.Size = New System.Drawing.Size(121, 21)
        Me.cboDisplayParticipant.TabIndex = 1
        '
        'lblDisplayParticipant
        '
        Me.lblDisplayParticipant.AutoSize = True
        Me.lblDisplayParticipant.Location = New System.Drawing.Point(18, 4)
        Me.lblDisplayParticipant.Name = "lblDisplayParticipant"
        Me.lblDisplayParticipant.Size = New System.Drawing.Size(99, 13)
        Me.lblDisplayParticipant.TabIndex = 0
        Me.lblDisplayParticipant.Text = "Display Participant:"
        '
        'chkDisplayCorrectRespondersOnly
        '
        Me.chkDisplayCorrectRespondersOnly.AutoSize = True
        Me.chkDisplayCorrectRespondersOnly.Location = New System.Drawing.Point(18, 196)
        Me.chkDisplayCorrectRespondersOnly.Name = "chkDisplayCorrectRespondersOnly"
        Me.chkDisplayCorrectRespondersOnly.Size = New System.Drawing.Size(177, 17)
        Me.chkDisplayCorrectRespondersOnly.TabIndex = 12
        Me.chkDisplayCorrectRespondersOnly.Text = "Display correct responders only"
        Me.chkDisplayCorrectRespondersOnly.UseVisualStyleBackColor = True
        '
        'chkIncludeTeamsLessThanOne
        '
        Me.chkIncludeTeamsLessThanOne.AutoSize = True
        Me.chkIncludeTeamsLessThanOne.Location = New System.Drawing.Point(18, 172)
        Me.chkIncludeTeamsLessThanOne.Name = "chkIncludeTeamsLessThanOne"
        Me.chkIncludeTeamsLessThanOne.Size = New System.Drawing.Size(168, 17)
        Me.chkIncludeTeamsLessThanOne.TabIndex = 11
        Me.chkIncludeTeamsLessThanOne.Text = "Include teams with points < 1"
        Me.chkIncludeTeamsLessThanOne.UseVisualStyleBackColor = True
        '
        'pnlScoreCalculations
        '
        Me.pnlScoreCalculations.AutoSize = True
        Me.pnlScoreCalculations.Controls.Add(Me.cboScoreCalculations)
        Me.pnlScoreCalculations.Controls.Add(Me.lblScoreCalculations)
        Me.pnlScoreCalculations.Location = New System.Drawing.Point(0, 113)
        Me.pnlScoreCalculations.Name = "pnlScoreCalculations"
        Me.pnlScoreCalculations.Size = New System.Drawing.Size(220, 51)
        Me.pnlScoreCalculations.TabIndex = 9
        '
        'cboScoreCalculations
        '
        Me.cboScoreCalculations.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScoreCalculations.FormattingEnabled = True
        Me.cboScoreCalculations.Items.AddRange(New Object() {"Cumulative", "Single"})
        Me.cboScoreCalculations.Location = New System.Drawing.Point(38, 22)
        Me.cboScoreCalculations.Name = "cboScoreCalculations"
        Me.cboScoreCalculations.Size = New System.Drawing.Size(121, 21)
        Me.cboScoreCalculations.TabIndex = 1
        '
        'lblScoreCalculations
        '
        Me.lblScoreCalculations.AutoSize = True
        Me.lblScoreCalculations.Location = New System.Drawing.Point(18, 4)
        Me.lblScoreCalculations.Name = "lblScoreCalculations"
        Me.lblScoreCalculations.Size = New System.Drawing.Size(98, 13)
        Me.lblScoreCalculations.TabIndex = 0
        Me.lblScoreCalculations.Text = "Score Calculations:"
        '
        'pnlNumberToDisplay
        '
        Me.pnlNumberToDisplay.AutoSize = True
        Me.pnlNumberToDisplay.Controls.Add(Me.cboNumberToDisplay)
        Me.pnlNumberToDisplay.Controls.Add(Me.lblNumberToDisplay)
        Me.pnlNumberToDisplay.Location = New System.Drawing.Point(0, 54)
        Me.pnlNumberToDisplay.Name = "pnlNumberToDisplay"
        Me.pnlNumberToDisplay.Size = New System.Drawing.Size(220, 51)
        Me.pnlNumberToDisplay.TabIndex = 8
        '
        'cboNumberToDisplay
        '
        Me.cboNumberToDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNumberToDisplay.FormattingEnabled = True
        Me.cboNumberToDisplay.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.cboNumberToDisplay.Location = New System.Drawing.Point(38, 22)
        Me.cboNumberToDisplay.Name = "cboNumberToDisplay"
        Me.cboNumberToDisplay.Size = New System.Drawing.Size(121, 21)
        Me.cboNumberToDisplay.TabIndex = 1
        '
        'lblNumberToDisplay
        '
        Me.lblNumberToDisplay.AutoSize = True
        Me.lblNumberToDisplay.Location = New System.Drawing.Point(18, 4)
        Me.lblNumberToDisplay.Name = "lblNumberToDisplay"
        Me.lblNumberToDisplay.Size = New System.Drawing.Size(98, 13)
        Me.lblNumberToDisplay.TabIndex = 0
        Me.lblNumberToDisplay.Text = "Number to Display:"
        '
        'lblNoSlideSelected
        '
        Me.lblNoSlideSelected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoSlideSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoSlideSelected.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblNoSlideSelected.Location = New System.Drawing.Point(4, 11)
        Me.lblNoSlideSelected.Name = "lblNoSlideSelected"
        Me.lblNoSlideSelected.Size = New System.Drawing.Size(238, 20)
        Me.lblNoSlideSelected.TabIndex = 7
        Me.lblNoSlideSelected.Text = "No Slide Selected"
        Me.lblNoSlideSelected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblNoSlideSelected.Visible = False
        '
        'TTSlideSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlMain)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "TTSlideSettings"
        Me.Size = New System.Drawing.Size(246, 873)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlChart.ResumeLayout(False)
        Me.pnlChartFooter.ResumeLayout(False)
        Me.pnlChartFooter.PerformLayout()
        Me.pnlColors.ResumeLayout(False)
        Me.pnlColors.PerformLayout()
        Me.pnlChartHeader.ResumeLayout(False)
        Me.pnlChartHeader.PerformLayout()
        Me.pnlRacingOptions.ResumeLayout(False)
        Me.pnlRacingOptions.PerformLayout()
        Me.pnlWagerSettings.ResumeLayout(False)
        Me.pnlWagerSettings.PerformLayout()
        Me.pnlDisplayParticipant.ResumeLayout(False)
        Me.pnlDisplayParticipant.PerformLayout()
        Me.pnlScoreCalculations.ResumeLayout(False)
        Me.pnlScoreCalculations.PerformLayout()
        Me.pnlNumberToDisplay.ResumeLayout(False)
        Me.pnlNumberToDisplay.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents lblNoSlideSelected As System.Windows.Forms.Label
    Friend WithEvents pnlNumberToDisplay As System.Windows.Forms.Panel
    Friend WithEvents lblNumberToDisplay As System.Windows.Forms.Label
    Friend WithEvents cboNumberToDisplay As System.Windows.Forms.ComboBox
    Friend WithEvents chkIncludeTeamsLessThanOne As System.Windows.Forms.CheckBox
    Friend WithEvents pnlScoreCalculations As System.Windows.Forms.Panel
    Friend WithEvents cboScoreCalculations As System.Windows.Forms.ComboBox
    Friend WithEvents lblScoreCalculations As System.Windows.Forms.Label
    Friend WithEvents chkDisplayCorrectRespondersOnly As System.Windows.Forms.CheckBox
    Friend WithEvents pnlDisplayParticipant As System.Windows.Forms.Panel
    Friend WithEvents cboDisplayParticipant As System.Windows.Forms.ComboBox
    Friend WithEvents lblDisplayParticipant As System.Windows.Forms.Label
    Friend WithEvents pnlWagerSettings As System.Windows.Forms.Panel
    Friend WithEvents lblBulletStyle As System.Windows.Forms.Label
    Friend WithEvents cboBulletStyle As System.Windows.Forms.ComboBox
    Friend WithEvents chkAutomaticallyOpenPolling As System.Windows.Forms.CheckBox
    Friend WithEvents pnlRacingOptions As CYVIRO.TTExpandingPanel
    Friend WithEvents lblAnimationSpeed As System.Windows.Forms.Label
    Friend WithEvents btnAnimatedImage As CYVIRO.TTButton
    Friend WithEvents txtAnimatedImage As System.Windows.Forms.TextBox
    Friend WithEvents lblAnimatedImage As System.Windows.Forms.Label
    Friend WithEvents lblAnimation As System.Windows.Forms.Label
    Friend WithEvents cboAnimationSpeed As System.Windows.Forms.ComboBox
    Friend WithEvents cboAnimation As System.Windows.Forms.ComboBox
    Friend WithEvents pnlChart As System.Windows.Forms.Panel
    Friend WithEvents lblChartColors As System.Windows.Forms.Label
    Friend WithEvents cboChartColors As System.Windows.Forms.ComboBox
    Friend WithEvents lblChartColor1 As System.Windows.Forms.Label
    Friend WithEvents cpChartColor1 As CYVIRO.TTColorPicker
    Friend WithEvents lblChartColor2 As System.Windows.Forms.Label
    Friend WithEvents pnlColors As CYVIRO.TTExpandingPanel
    Friend WithEvents cpChartColor2 As CYVIRO.TTColorPicker
    Friend WithEvents lblChartColor3 As System.Windows.Forms.Label
    Friend WithEvents cpChartColor3 As CYVIRO.TTColorPicker
    Friend WithEvents lblChartColor4 As System.Windows.Forms.Label
    Friend WithEvents cpChartColor4 As CYVIRO.TTColorPicker
    Friend WithEvents lblChartColor5 As System.Windows.Forms.Label
    Friend WithEvents cpChartColor5 As CYVIRO.TTColorPicker
    Friend WithEvents lblChartColor6 As System.Windows.Forms.Label
    Friend WithEvents cpChartColor6 As CYVIRO.TTColorPicker
    Friend WithEvents lblChartColor7 As System.Windows.Forms.Label
    Friend WithEvents cpChartColor7 As CYVIRO.TTColorPicker
    Friend WithEvents lblChartColor8 As System.Windows.Forms.Label
    Friend WithEvents cpChartColor8 As CYVIRO.TTColorPicker
    Friend WithEvents lblChartColor9 As System.Windows.Forms.Label
    Friend WithEvents cpChartColor9 As CYVIRO.TTColorPicker
    Friend WithEvents lblChartColor10 As System.Windows.Forms.Label
    Friend WithEvents cpChartColor10 As CYVIRO.TTColorPicker
    Friend WithEvents lblDefinedLabelColors As System.Windows.Forms.Label
    Friend WithEvents cpDefinedLabelColor As CYVIRO.TTColorPicker
    Friend WithEvents lblChartLabels As System.Windows.Forms.Label
    Friend WithEvents cboChartLabels As System.Windows.Forms.ComboBox
    Friend WithEvents lblChartValue As System.Windows.Forms.Label
    Friend WithEvents cboChartValue As System.Windows.Forms.ComboBox
    Friend WithEvents pnlChartFooter As System.Windows.Forms.Panel
    Friend WithEvents pnlChartHeader As System.Windows.Forms.Panel

End Class
