<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFlashCharts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFlashCharts))
        Me.oFlashChart = New AxShockwaveFlashObjects.AxShockwaveFlash
        Me.cmbFlashCharts = New System.Windows.Forms.ComboBox
        Me.btnToggle = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnForward = New System.Windows.Forms.Button
        CType(Me.oFlashChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'oFlashChart
        '
        Me.oFlashChart.Enabled = True
        Me.oFlashChart.Location = New System.Drawing.Point(12, 32)
        Me.oFlashChart.Name = "oFlashChart"
        Me.oFlashChart.OcxState = CType(resources.GetObject("oFlashChart.OcxState"), System.Windows.Forms.AxHost.State)
        Me.oFlashChart.Size = New System.Drawing.Size(969, 494)
        Me.oFlashChart.TabIndex = 0
        Me.oFlashChart.TabStop = False
        '
        'cmbFlashCharts
        '
        Me.cmbFlashCharts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFlashCharts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFlashCharts.FormattingEnabled = True
        Me.cmbFlashCharts.Location = New System.Drawing.Point(731, 5)
        Me.cmbFlashCharts.Name = "cmbFlashCharts"
        Me.cmbFlashCharts.Size = New System.Drawing.Size(151, 21)
        Me.cmbFlashCharts.TabIndex = 1
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.BackgroundImage = CType(resources.GetObject("btnToggle.BackgroundImage"), System.Drawing.Image)
        Me.btnToggle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnToggle.Location = New System.Drawing.Point(888, 2)
        Me.btnToggle.Name = "btnToggle"
        Me.btnToggle.Size = New System.Drawing.Size(27, 26)
        Me.btnToggle.TabIndex = 2
        Me.btnToggle.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.BackgroundImage = CType(resources.GetObject("btnBack.BackgroundImage"), System.Drawing.Image)
        Me.btnBack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnBack.Location = New System.Drawing.Point(921, 2)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(27, 26)
        Me.btnBack.TabIndex = 3
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnForward
        '
        Me.btnForward.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnForward.BackgroundImage = CType(resources.GetObject("btnForward.BackgroundImage"), System.Drawing.Image)
        Me.btnForward.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnForward.Location = New System.Drawing.Point(954, 2)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Size = New System.Drawing.Size(27, 26)
        Me.btnForward.TabIndex = 0
        Me.btnForward.UseVisualStyleBackColor = True
        '
        'frmFlashCharts
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1008, 538)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnForward)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnToggle)
        Me.Controls.Add(Me.cmbFlashCharts)
        Me.Controls.Add(Me.oFlashChart)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFlashCharts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmFlashCharts"
        Me.TopMost = True
        CType(Me.oFlashChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbFlashCharts As System.Windows.Forms.ComboBox
    Friend WithEvents btnToggle As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnForward As System.Windows.Forms.Button
    Friend WithEvents oFlashChart As AxShockwaveFlashObjects.AxShockwaveFlash
End Class
