<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComparativeResultsOptions
    Inherits Lorvonia.SoldeTec.BaseReportOptions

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
        Me.cboQuestion1 = New System.Windows.Forms.ComboBox
        Me.cboQuestion2 = New System.Windows.Forms.ComboBox
        Me.lblQuestion1 = New System.Windows.Forms.Label
        Me.lblQuestion2 = New System.Windows.Forms.Label
        Me.chkFirstQuestion = New System.Windows.Forms.CheckBox
        Me.chkSecondQuestion = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cboQuestion1
        '
        Me.cboQuestion1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboQuestion1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQuestion1.FormattingEnabled = True
        Me.cboQuestion1.Location = New System.Drawing.Point(32, 30)
        Me.cboQuestion1.Name = "cboQuestion1"
        Me.cboQuestion1.Size = New System.Drawing.Size(156, 21)
        Me.cboQuestion1.TabIndex = 0
        '
        'cboQuestion2
        '
        Me.cboQuestion2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboQuestion2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQuestion2.FormattingEnabled = True
        Me.cboQuestion2.Location = New System.Drawing.Point(32, 118)
        Me.cboQuestion2.Name = "cboQuestion2"
        Me.cboQuestion2.Size = New System.Drawing.Size(156, 21)
        Me.cboQuestion2.TabIndex = 1
        '
        'lblQuestion1
        '
        Me.lblQuestion1.AutoSize = True
        Me.lblQuestion1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuestion1.Location = New System.Drawing.Point(22, 9)
        Me.lblQuestion1.Name = "lblQuestion1"
        Me.lblQuestion1.Size = New System.Drawing.Size(154, 13)
        Me.lblQuestion1.TabIndex = 2
        Me.lblQuestion1.Text = "First Question to Compare"
        '
        'lblQuestion2
        '
        Me.lblQuestion2.AutoSize = True
        Me.lblQuestion2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuestion2.Location = New System.Drawing.Point(22, 98)
        Me.lblQuestion2.Name = "lblQuestion2"
        Me.lblQuestion2.Size = New System.Drawing.Size(170, 13)
        Me.lblQuestion2.TabIndex = 3
        Me.lblQuestion2.Text = "Second Question to Compare"
        '
        'chkFirstQuestion
        '
        Me.chkFirstQuestion.AutoSize = True
        Me.chkFirstQuestion.Location = New System.Drawing.Point(32, 61)
        Me.chkFirstQuestion.Name = "chkFirstQuestion"
        Me.chkFirstQuestion.Size = New System.Drawing.Size(106, 17)
        Me.chkFirstQuestion.TabIndex = 4
        Me.chkFirstQuestion.Text = "Display Question"
        Me.chkFirstQuestion.UseVisualStyleBackColor = True
        '
        'chkSecondQuestion
        '
        Me.chkSecondQuestion.AutoSize = True
        Me.chkSecondQuestion.Location = New System.Drawing.Point(32, 148)
        Me.chkSecondQuestion.Name = "chkSecondQuestion"
        Me.chkSecondQuestion.Size = New System.Drawing.Size(106, 17)
        Me.chkSecondQuestion.TabIndex = 5
        Me.chkSecondQuestion.Text = "Display Question"
        Me.chkSecondQuestion.UseVisualStyleBackColor = True
        '
        'ComparativeResultsOptions
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.chkSecondQuestion)
        Me.Controls.Add(Me.chkFirstQuestion)
        Me.Controls.Add(Me.lblQuestion2)
        Me.Controls.Add(Me.lblQuestion1)
        Me.Controls.Add(Me.cboQuestion2)
        Me.Controls.Add(Me.cboQuestion1)
        Me.Name = "ComparativeResultsOptions"
        Me.Size = New System.Drawing.Size(200, 179)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboQuestion1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboQuestion2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblQuestion1 As System.Windows.Forms.Label
    Friend WithEvents lblQuestion2 As System.Windows.Forms.Label
    Friend WithEvents chkFirstQuestion As System.Windows.Forms.CheckBox
    Friend WithEvents chkSecondQuestion As System.Windows.Forms.CheckBox

End Class
