<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTM2MChart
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TTM2MChart))
        Me.cboPeriods = New System.Windows.Forms.ComboBox()
        Me.btnTagLocate = New System.Windows.Forms.Button()
        Me.lblTagTime = New System.Windows.Forms.Label()
        Me.txtTagDescription = New System.Windows.Forms.TextBox()
        Me.pnlM2MBottom = New System.Windows.Forms.Panel()
        Me.cboTags = New System.Windows.Forms.ComboBox()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.chkFreeze = New System.Windows.Forms.CheckBox()
        Me.scrPeriod = New System.Windows.Forms.HScrollBar()
        Me.lblMagenta = New System.Windows.Forms.Label()
        Me.cboMagenta = New System.Windows.Forms.ComboBox()
        Me.lblPurple = New System.Windows.Forms.Label()
        Me.pnlM2MDetails = New System.Windows.Forms.Panel()
        Me.cboPurple = New System.Windows.Forms.ComboBox()
        Me.lblGreen = New System.Windows.Forms.Label()
        Me.cboGreen = New System.Windows.Forms.ComboBox()
        Me.lblRed = New System.Windows.Forms.Label()
        Me.cboRed = New System.Windows.Forms.ComboBox()
        Me.lblBlue = New System.Windows.Forms.Label()
        Me.cboBlue = New System.Windows.Forms.ComboBox()
        Me.oM2MTimer = New System.Windows.Forms.Timer(Me.components)
        Me.oChart = New TTChart.TTSimpleLineChart()
        Me.pnlM2MDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboPeriods
        '
        Me.cboPeriods.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPeriods.FormattingEnabled = True
        Me.cboPeriods.Items.AddRange(New Object() {"60", "120", "300", "600"})
        Me.cboPeriods.Location = New System.Drawing.Point(51, 42)
        Me.cboPeriods.Name = "cboPeriods"
        Me.cboPeriods.Size = New System.Drawing.Size(118, 21)
        Me.cboPeriods.TabIndex = 14
        '
        'btnTagLocate
        '
        Me.btnTagLocate.Location = New System.Drawing.Point(134, 334)
        Me.btnTagLocate.Name = "btnTagLocate"
        Me.btnTagLocate.Size = New System.Drawing.Size(63, 23)
        Me.btnTagLocate.TabIndex = 16
        Me.btnTagLocate.Text = "Show"
        Me.btnTagLocate.UseVisualStyleBackColor = True
        '
        'lblTagTime
        '
        Me.lblTagTime.Location = New System.Drawing.Point(48, 360)
        Me.lblTagTime.Name = "lblTagTime"
        Me.lblTagTime.Size = New System.Drawing.Size(121, 20)
        Me.lblTagTime.TabIndex = 15
        Me.lblTagTime.Text = "00 : 00 : 00" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblTagTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTagDescription
        '
        Me.txtTagDescription.Location = New System.Drawing.Point(6, 383)
        Me.txtTagDescription.Multiline = True
        Me.txtTagDescription.Name = "txtTagDescription"
        Me.txtTagDescription.Size = New System.Drawing.Size(191, 109)
        Me.txtTagDescription.TabIndex = 14
        '
        'pnlM2MBottom
        '
        Me.pnlM2MBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlM2MBottom.Location = New System.Drawing.Point(0, 454)
        Me.pnlM2MBottom.Name = "pnlM2MBottom"
        Me.pnlM2MBottom.Size = New System.Drawing.Size(723, 100)
        Me.pnlM2MBottom.TabIndex = 16
        '
        'cboTags
        '
        Me.cboTags.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTags.FormattingEnabled = True
        Me.cboTags.Location = New System.Drawing.Point(6, 336)
        Me.cboTags.Name = "cboTags"
        Me.cboTags.Size = New System.Drawing.Size(121, 21)
        Me.cboTags.TabIndex = 13
        '
        'lblTime
        '
        Me.lblTime.Location = New System.Drawing.Point(48, 66)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(121, 23)
        Me.lblTime.TabIndex = 12
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkFreeze
        '
        Me.chkFreeze.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkFreeze.Location = New System.Drawing.Point(48, 12)
        Me.chkFreeze.Name = "chkFreeze"
        Me.chkFreeze.Size = New System.Drawing.Size(121, 24)
        Me.chkFreeze.TabIndex = 10
        Me.chkFreeze.Text = "Freeze"
        Me.chkFreeze.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkFreeze.UseVisualStyleBackColor = True
        '
        'scrPeriod
        '
        Me.scrPeriod.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.scrPeriod.Enabled = False
        Me.scrPeriod.Location = New System.Drawing.Point(0, 437)
        Me.scrPeriod.Name = "scrPeriod"
        Me.scrPeriod.Size = New System.Drawing.Size(723, 17)
        Me.scrPeriod.TabIndex = 15
        '
        'lblMagenta
        '
        Me.lblMagenta.BackColor = System.Drawing.Color.DarkCyan
        Me.lblMagenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMagenta.ForeColor = System.Drawing.Color.White
        Me.lblMagenta.Location = New System.Drawing.Point(48, 265)
        Me.lblMagenta.Name = "lblMagenta"
        Me.lblMagenta.Size = New System.Drawing.Size(121, 17)
        Me.lblMagenta.TabIndex = 9
        Me.lblMagenta.Text = "0"
        Me.lblMagenta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboMagenta
        '
        Me.cboMagenta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMagenta.FormattingEnabled = True
        Me.cboMagenta.Location = New System.Drawing.Point(48, 285)
        Me.cboMagenta.Name = "cboMagenta"
        Me.cboMagenta.Size = New System.Drawing.Size(121, 21)
        Me.cboMagenta.TabIndex = 8
        '
        'lblPurple
        '
        Me.lblPurple.BackColor = System.Drawing.Color.Indigo
        Me.lblPurple.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPurple.ForeColor = System.Drawing.Color.White
        Me.lblPurple.Location = New System.Drawing.Point(48, 221)
        Me.lblPurple.Name = "lblPurple"
        Me.lblPurple.Size = New System.Drawing.Size(121, 17)
        Me.lblPurple.TabIndex = 7
        Me.lblPurple.Text = "0"
        Me.lblPurple.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlM2MDetails
        '
        Me.pnlM2MDetails.Controls.Add(Me.cboPeriods)
        Me.pnlM2MDetails.Controls.Add(Me.btnTagLocate)
        Me.pnlM2MDetails.Controls.Add(Me.lblTagTime)
        Me.pnlM2MDetails.Controls.Add(Me.txtTagDescription)
        Me.pnlM2MDetails.Controls.Add(Me.cboTags)
        Me.pnlM2MDetails.Controls.Add(Me.lblTime)
        Me.pnlM2MDetails.Controls.Add(Me.chkFreeze)
        Me.pnlM2MDetails.Controls.Add(Me.lblMagenta)
        Me.pnlM2MDetails.Controls.Add(Me.cboMagenta)
        Me.pnlM2MDetails.Controls.Add(Me.lblPurple)
        Me.pnlM2MDetails.Controls.Add(Me.cboPurple)
        Me.pnlM2MDetails.Controls.Add(Me.lblGreen)
        Me.pnlM2MDetails.Controls.Add(Me.cboGreen)
        Me.pnlM2MDetails.Controls.Add(Me.lblRed)
        Me.pnlM2MDetails.Controls.Add(Me.cboRed)
        Me.pnlM2MDetails.Controls.Add(Me.lblBlue)
        Me.pnlM2MDetails.Controls.Add(Me.cboBlue)
        Me.pnlM2MDetails.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlM2MDetails.Location = New System.Drawing.Point(723, 0)
        Me.pnlM2MDetails.Name = "pnlM2MDetails"
        Me.pnlM2MDetails.Size = New System.Drawing.Size(200, 554)
        Me.pnlM2MDetails.TabIndex = 17
        '
        'cboPurple
        '
        Me.cboPurple.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPurple.FormattingEnabled = True
        Me.cboPurple.Location = New System.Drawing.Point(48, 241)
        Me.cboPurple.Name = "cboPurple"
        Me.cboPurple.Size = New System.Drawing.Size(121, 21)
        Me.cboPurple.TabIndex = 6
        '
        'lblGreen
        '
        Me.lblGreen.BackColor = System.Drawing.Color.Green
        Me.lblGreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGreen.ForeColor = System.Drawing.Color.White
        Me.lblGreen.Location = New System.Drawing.Point(48, 177)
        Me.lblGreen.Name = "lblGreen"
        Me.lblGreen.Size = New System.Drawing.Size(121, 17)
        Me.lblGreen.TabIndex = 5
        Me.lblGreen.Text = "0"
        Me.lblGreen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboGreen
        '
        Me.cboGreen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGreen.FormattingEnabled = True
        Me.cboGreen.Location = New System.Drawing.Point(48, 197)
        Me.cboGreen.Name = "cboGreen"
        Me.cboGreen.Size = New System.Drawing.Size(121, 21)
        Me.cboGreen.TabIndex = 4
        '
        'lblRed
        '
        Me.lblRed.BackColor = System.Drawing.Color.Red
        Me.lblRed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRed.ForeColor = System.Drawing.Color.White
        Me.lblRed.Location = New System.Drawing.Point(48, 133)
        Me.lblRed.Name = "lblRed"
        Me.lblRed.Size = New System.Drawing.Size(121, 17)
        Me.lblRed.TabIndex = 3
        Me.lblRed.Text = "0"
        Me.lblRed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboRed
        '
        Me.cboRed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRed.FormattingEnabled = True
        Me.cboRed.Location = New System.Drawing.Point(48, 153)
        Me.cboRed.Name = "cboRed"
        Me.cboRed.Size = New System.Drawing.Size(121, 21)
        Me.cboRed.TabIndex = 2
        '
        'lblBlue
        '
        Me.lblBlue.BackColor = System.Drawing.Color.Blue
        Me.lblBlue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlue.ForeColor = System.Drawing.Color.White
        Me.lblBlue.Location = New System.Drawing.Point(48, 89)
        Me.lblBlue.Name = "lblBlue"
        Me.lblBlue.Size = New System.Drawing.Size(121, 17)
        Me.lblBlue.TabIndex = 1
        Me.lblBlue.Text = "0"
        Me.lblBlue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboBlue
        '
        Me.cboBlue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBlue.FormattingEnabled = True
        Me.cboBlue.Location = New System.Drawing.Point(48, 109)
        Me.cboBlue.Name = "cboBlue"
        Me.cboBlue.Size = New System.Drawing.Size(121, 21)
        Me.cboBlue.TabIndex = 0
        '
        'oM2MTimer
        '
        '
        'oChart
        '
        Me.oChart.BackColor = System.Drawing.Color.White
        Me.oChart.BackgroundImage = CType(resources.GetObject("oChart.BackgroundImage"), System.Drawing.Image)
        Me.oChart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.oChart.DisplayPeriods = 60
        Me.oChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.oChart.Frozen = False
        Me.oChart.Location = New System.Drawing.Point(0, 0)
        Me.oChart.Name = "oChart"
        Me.oChart.Size = New System.Drawing.Size(723, 437)
        Me.oChart.StartPeriod = 1
        Me.oChart.TabIndex = 18
        '
        'TTM2MChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.oChart)
        Me.Controls.Add(Me.scrPeriod)
        Me.Controls.Add(Me.pnlM2MBottom)
        Me.Controls.Add(Me.pnlM2MDetails)
        Me.Name = "TTM2MChart"
        Me.Size = New System.Drawing.Size(923, 554)
        Me.pnlM2MDetails.ResumeLayout(False)
        Me.pnlM2MDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboPeriods As System.Windows.Forms.ComboBox
    Friend WithEvents btnTagLocate As System.Windows.Forms.Button
    Friend WithEvents lblTagTime As System.Windows.Forms.Label
    Friend WithEvents txtTagDescription As System.Windows.Forms.TextBox
    Friend WithEvents pnlM2MBottom As System.Windows.Forms.Panel
    Friend WithEvents cboTags As System.Windows.Forms.ComboBox
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents chkFreeze As System.Windows.Forms.CheckBox
    Friend WithEvents scrPeriod As System.Windows.Forms.HScrollBar
    Friend WithEvents lblMagenta As System.Windows.Forms.Label
    Friend WithEvents cboMagenta As System.Windows.Forms.ComboBox
    Friend WithEvents lblPurple As System.Windows.Forms.Label
    Friend WithEvents pnlM2MDetails As System.Windows.Forms.Panel
    Friend WithEvents cboPurple As System.Windows.Forms.ComboBox
    Friend WithEvents lblGreen As System.Windows.Forms.Label
    Friend WithEvents cboGreen As System.Windows.Forms.ComboBox
    Friend WithEvents lblRed As System.Windows.Forms.Label
    Friend WithEvents cboRed As System.Windows.Forms.ComboBox
    Friend WithEvents lblBlue As System.Windows.Forms.Label
    Friend WithEvents cboBlue As System.Windows.Forms.ComboBox
    Friend WithEvents oM2MTimer As System.Windows.Forms.Timer
    Friend WithEvents oChart As TTSimpleLineChart
End Class
