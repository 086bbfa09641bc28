<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuthentication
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
        Me.lblDirections = New System.Windows.Forms.Label
        Me.cmbCode3 = New System.Windows.Forms.ComboBox
        Me.cmbCode4 = New System.Windows.Forms.ComboBox
        Me.cmbCode1 = New System.Windows.Forms.ComboBox
        Me.cmbCode2 = New System.Windows.Forms.ComboBox
        Me.btnAccept = New System.Windows.Forms.Button
        Me.btnDeny = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblDirections
        '
        Me.lblDirections.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDirections.ForeColor = System.Drawing.Color.Black
        Me.lblDirections.Location = New System.Drawing.Point(12, 9)
        Me.lblDirections.Name = "lblDirections"
        Me.lblDirections.Size = New System.Drawing.Size(304, 100)
        Me.lblDirections.TabIndex = 5
        Me.lblDirections.Text = "A presenter client that has not been paired with this machine is attempting to co" & _
            "nnect. Please enter the challenge code from the client and click 'Accept' to allo" & _
            "w this pairing."
        '
        'cmbCode3
        '
        Me.cmbCode3.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCode3.FormatString = "N0"
        Me.cmbCode3.FormattingEnabled = True
        Me.cmbCode3.Location = New System.Drawing.Point(163, 119)
        Me.cmbCode3.MaxDropDownItems = 10
        Me.cmbCode3.MaxLength = 1
        Me.cmbCode3.Name = "cmbCode3"
        Me.cmbCode3.Size = New System.Drawing.Size(79, 63)
        Me.cmbCode3.TabIndex = 8
        '
        'cmbCode4
        '
        Me.cmbCode4.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCode4.FormatString = "N0"
        Me.cmbCode4.FormattingEnabled = True
        Me.cmbCode4.Location = New System.Drawing.Point(248, 119)
        Me.cmbCode4.MaxDropDownItems = 10
        Me.cmbCode4.MaxLength = 1
        Me.cmbCode4.Name = "cmbCode4"
        Me.cmbCode4.Size = New System.Drawing.Size(67, 63)
        Me.cmbCode4.TabIndex = 9
        '
        'cmbCode1
        '
        Me.cmbCode1.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCode1.FormatString = "N0"
        Me.cmbCode1.FormattingEnabled = True
        Me.cmbCode1.Location = New System.Drawing.Point(11, 119)
        Me.cmbCode1.MaxDropDownItems = 10
        Me.cmbCode1.MaxLength = 1
        Me.cmbCode1.Name = "cmbCode1"
        Me.cmbCode1.Size = New System.Drawing.Size(67, 63)
        Me.cmbCode1.TabIndex = 6
        '
        'cmbCode2
        '
        Me.cmbCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCode2.FormatString = "N0"
        Me.cmbCode2.FormattingEnabled = True
        Me.cmbCode2.Location = New System.Drawing.Point(84, 119)
        Me.cmbCode2.MaxDropDownItems = 10
        Me.cmbCode2.MaxLength = 1
        Me.cmbCode2.Name = "cmbCode2"
        Me.cmbCode2.Size = New System.Drawing.Size(73, 63)
        Me.cmbCode2.TabIndex = 7
        '
        'btnAccept
        '
        Me.btnAccept.Enabled = False
        Me.btnAccept.Location = New System.Drawing.Point(185, 221)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(62, 28)
        Me.btnAccept.TabIndex = 10
        Me.btnAccept.TabStop = False
        Me.btnAccept.Text = "Accept"
        Me.btnAccept.UseVisualStyleBackColor = True
        '
        'btnDeny
        '
        Me.btnDeny.Location = New System.Drawing.Point(253, 221)
        Me.btnDeny.Name = "btnDeny"
        Me.btnDeny.Size = New System.Drawing.Size(62, 28)
        Me.btnDeny.TabIndex = 11
        Me.btnDeny.Text = "Deny"
        Me.btnDeny.UseVisualStyleBackColor = True
        '
        'frmAuthentication
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(327, 261)
        Me.Controls.Add(Me.btnDeny)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.cmbCode3)
        Me.Controls.Add(Me.cmbCode4)
        Me.Controls.Add(Me.cmbCode1)
        Me.Controls.Add(Me.cmbCode2)
        Me.Controls.Add(Me.lblDirections)
        Me.Name = "frmAuthentication"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DraleZa"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDirections As System.Windows.Forms.Label
    Friend WithEvents cmbCode3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCode4 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCode1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCode2 As System.Windows.Forms.ComboBox
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnDeny As System.Windows.Forms.Button
End Class
