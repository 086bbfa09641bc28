<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnswerViewItem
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
        Me.btnRemoveAns = New System.Windows.Forms.Button
        Me.txtAnswer = New System.Windows.Forms.TextBox
        Me.cboAnsValue = New System.Windows.Forms.ComboBox
        Me.txtPoints = New CYVIRO.TTNumericBox
        Me.SuspendLayout()
        '
        'btnRemoveAns
        '
        Me.btnRemoveAns.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnRemoveAns.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveAns.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRemoveAns.Location = New System.Drawing.Point(489, 7)
        Me.btnRemoveAns.Name = "btnRemoveAns"
        Me.btnRemoveAns.Size = New System.Drawing.Size(27, 21)
        Me.btnRemoveAns.TabIndex = 3
        Me.btnRemoveAns.Text = "X"
        '
        'txtAnswer
        '
        Me.txtAnswer.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtAnswer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAnswer.Location = New System.Drawing.Point(24, 7)
        Me.txtAnswer.MaxLength = 500
        Me.txtAnswer.Name = "txtAnswer"
        Me.txtAnswer.Size = New System.Drawing.Size(298, 20)
        Me.txtAnswer.TabIndex = 0
        '
        'cboAnsValue
        '
        Me.cboAnsValue.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cboAnsValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnsValue.FormattingEnabled = True
        Me.cboAnsValue.Location = New System.Drawing.Point(328, 7)
        Me.cboAnsValue.Name = "cboAnsValue"
        Me.cboAnsValue.Size = New System.Drawing.Size(88, 22)
        Me.cboAnsValue.TabIndex = 1
        '
        'txtPoints
        '
        Me.txtPoints.AllowDecimal = True
        Me.txtPoints.AllowNoValue = True
        Me.txtPoints.BlankAction = CYVIRO.TTNumericBox.RevertType.LeaveBlank
        Me.txtPoints.Location = New System.Drawing.Point(422, 8)
        Me.txtPoints.Maximum = 10000
        Me.txtPoints.MaxLength = 8
        Me.txtPoints.Minimum = -10000
        Me.txtPoints.Name = "txtPoints"
        Me.txtPoints.PlaceHolderText = ""
        Me.txtPoints.Size = New System.Drawing.Size(60, 20)
        Me.txtPoints.TabIndex = 2
        Me.txtPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPoints.ValidateOnEnter = False
        '
        'AnswerViewItem
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.txtPoints)
        Me.Controls.Add(Me.cboAnsValue)
        Me.Controls.Add(Me.btnRemoveAns)
        Me.Controls.Add(Me.txtAnswer)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "AnswerViewItem"
        Me.Size = New System.Drawing.Size(519, 35)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnRemoveAns As System.Windows.Forms.Button
    Friend WithEvents txtAnswer As System.Windows.Forms.TextBox
    Friend WithEvents cboAnsValue As System.Windows.Forms.ComboBox
    Friend WithEvents txtPoints As CYVIRO.TTNumericBox

End Class
