<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTPrompt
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
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnThree = New System.Windows.Forms.Button()
        Me.pnlSpacer1 = New System.Windows.Forms.Panel()
        Me.btnOne = New System.Windows.Forms.Button()
        Me.pnlSpacer2 = New System.Windows.Forms.Panel()
        Me.btnTwo = New System.Windows.Forms.Button()
        Me.lblMessage = New CYVIRO.TTLabel()
        Me.pnlMessage = New System.Windows.Forms.Panel()
        Me.pnlButtons.SuspendLayout()
        Me.pnlMessage.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlButtons.AutoSize = True
        Me.pnlButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlButtons.Controls.Add(Me.btnThree)
        Me.pnlButtons.Controls.Add(Me.pnlSpacer1)
        Me.pnlButtons.Controls.Add(Me.btnOne)
        Me.pnlButtons.Controls.Add(Me.pnlSpacer2)
        Me.pnlButtons.Controls.Add(Me.btnTwo)
        Me.pnlButtons.Location = New System.Drawing.Point(15, 37)
        Me.pnlButtons.MinimumSize = New System.Drawing.Size(0, 35)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.pnlButtons.Size = New System.Drawing.Size(274, 35)
        Me.pnlButtons.TabIndex = 14
        '
        'btnThree
        '
        Me.btnThree.AutoSize = True
        Me.btnThree.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnThree.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnThree.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnThree.Location = New System.Drawing.Point(0, 5)
        Me.btnThree.MinimumSize = New System.Drawing.Size(82, 25)
        Me.btnThree.Name = "btnThree"
        Me.btnThree.Padding = New System.Windows.Forms.Padding(14, 1, 14, 1)
        Me.btnThree.Size = New System.Drawing.Size(82, 25)
        Me.btnThree.TabIndex = 15
        Me.btnThree.UseVisualStyleBackColor = True
        '
        'pnlSpacer1
        '
        Me.pnlSpacer1.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSpacer1.Location = New System.Drawing.Point(82, 5)
        Me.pnlSpacer1.Name = "pnlSpacer1"
        Me.pnlSpacer1.Size = New System.Drawing.Size(14, 25)
        Me.pnlSpacer1.TabIndex = 16
        '
        'btnOne
        '
        Me.btnOne.AutoSize = True
        Me.btnOne.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOne.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnOne.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOne.Location = New System.Drawing.Point(96, 5)
        Me.btnOne.MinimumSize = New System.Drawing.Size(82, 25)
        Me.btnOne.Name = "btnOne"
        Me.btnOne.Padding = New System.Windows.Forms.Padding(14, 1, 14, 1)
        Me.btnOne.Size = New System.Drawing.Size(82, 25)
        Me.btnOne.TabIndex = 12
        Me.btnOne.Text = "OK"
        Me.btnOne.UseVisualStyleBackColor = True
        '
        'pnlSpacer2
        '
        Me.pnlSpacer2.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSpacer2.Location = New System.Drawing.Point(178, 5)
        Me.pnlSpacer2.Name = "pnlSpacer2"
        Me.pnlSpacer2.Size = New System.Drawing.Size(14, 25)
        Me.pnlSpacer2.TabIndex = 14
        '
        'btnTwo
        '
        Me.btnTwo.AutoSize = True
        Me.btnTwo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnTwo.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnTwo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTwo.Location = New System.Drawing.Point(192, 5)
        Me.btnTwo.MinimumSize = New System.Drawing.Size(82, 25)
        Me.btnTwo.Name = "btnTwo"
        Me.btnTwo.Padding = New System.Windows.Forms.Padding(14, 1, 14, 1)
        Me.btnTwo.Size = New System.Drawing.Size(82, 25)
        Me.btnTwo.TabIndex = 13
        Me.btnTwo.Text = "Cancel"
        Me.btnTwo.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Black
        Me.lblMessage.Location = New System.Drawing.Point(2, 12)
        Me.lblMessage.MaximumSize = New System.Drawing.Size(576, 800)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Padding = New System.Windows.Forms.Padding(0, 0, 6, 0)
        Me.lblMessage.Size = New System.Drawing.Size(71, 13)
        Me.lblMessage.TabIndex = 6
        Me.lblMessage.Text = "<Message>"
        '
        'pnlMessage
        '
        Me.pnlMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMessage.AutoSize = True
        Me.pnlMessage.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlMessage.Controls.Add(Me.lblMessage)
        Me.pnlMessage.Location = New System.Drawing.Point(13, 0)
        Me.pnlMessage.Name = "pnlMessage"
        Me.pnlMessage.Padding = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.pnlMessage.Size = New System.Drawing.Size(76, 25)
        Me.pnlMessage.TabIndex = 15
        '
        'TTPrompt
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(302, 80)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlMessage)
        Me.DrawGlossGradient = False
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InvertDrawGradientFill = True
        Me.KeyPreview = True
        Me.Name = "TTPrompt"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ""
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.pnlMessage.ResumeLayout(False)
        Me.pnlMessage.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnOne As System.Windows.Forms.Button
    Friend WithEvents pnlSpacer2 As System.Windows.Forms.Panel
    Friend WithEvents btnTwo As System.Windows.Forms.Button
    Friend WithEvents lblMessage As CYVIRO.TTLabel
    Friend WithEvents pnlMessage As System.Windows.Forms.Panel
    Friend WithEvents btnThree As System.Windows.Forms.Button
    Friend WithEvents pnlSpacer1 As System.Windows.Forms.Panel

End Class
