<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoadTest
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
        Me.btnAddParticipants = New System.Windows.Forms.Button
        Me.nudParticipants = New System.Windows.Forms.NumericUpDown
        Me.lblAddParticipants = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnAddResponses = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblPartCount = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.nudFeedback = New System.Windows.Forms.NumericUpDown
        Me.btnAddFeedback = New System.Windows.Forms.Button
        Me.lblFBCount = New System.Windows.Forms.Label
        Me.lstQuestionCount = New System.Windows.Forms.ComboBox
        CType(Me.nudParticipants, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFeedback, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAddParticipants
        '
        Me.btnAddParticipants.Location = New System.Drawing.Point(309, 44)
        Me.btnAddParticipants.Name = "btnAddParticipants"
        Me.btnAddParticipants.Size = New System.Drawing.Size(107, 23)
        Me.btnAddParticipants.TabIndex = 0
        Me.btnAddParticipants.Text = "Add Participants"
        Me.btnAddParticipants.UseVisualStyleBackColor = True
        '
        'nudParticipants
        '
        Me.nudParticipants.Increment = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudParticipants.Location = New System.Drawing.Point(174, 44)
        Me.nudParticipants.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
        Me.nudParticipants.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.nudParticipants.Name = "nudParticipants"
        Me.nudParticipants.Size = New System.Drawing.Size(129, 20)
        Me.nudParticipants.TabIndex = 1
        Me.nudParticipants.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'lblAddParticipants
        '
        Me.lblAddParticipants.AutoSize = True
        Me.lblAddParticipants.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddParticipants.Location = New System.Drawing.Point(54, 46)
        Me.lblAddParticipants.Name = "lblAddParticipants"
        Me.lblAddParticipants.Size = New System.Drawing.Size(114, 14)
        Me.lblAddParticipants.TabIndex = 2
        Me.lblAddParticipants.Text = "Add (x) participants:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(28, 132)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 14)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Add responses to question number:"
        '
        'btnAddResponses
        '
        Me.btnAddResponses.Location = New System.Drawing.Point(309, 129)
        Me.btnAddResponses.Name = "btnAddResponses"
        Me.btnAddResponses.Size = New System.Drawing.Size(107, 23)
        Me.btnAddResponses.TabIndex = 3
        Me.btnAddResponses.Text = "Add Responses"
        Me.btnAddResponses.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(54, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(339, 21)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "The button below adds a response for each participant in the grid."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(28, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Response Addition:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(28, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(132, 12)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Participant Addition:"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(367, 260)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblPartCount
        '
        Me.lblPartCount.AutoSize = True
        Me.lblPartCount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartCount.Location = New System.Drawing.Point(157, 21)
        Me.lblPartCount.Name = "lblPartCount"
        Me.lblPartCount.Size = New System.Drawing.Size(67, 14)
        Me.lblPartCount.TabIndex = 11
        Me.lblPartCount.Text = "(Currently )"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(28, 172)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(122, 12)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Feedback Addition:"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(54, 192)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(339, 17)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "The button below will add (x) randomly placed feedback entries."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(28, 218)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(142, 14)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Add (x) feedback entries:"
        '
        'nudFeedback
        '
        Me.nudFeedback.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.nudFeedback.Location = New System.Drawing.Point(174, 216)
        Me.nudFeedback.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudFeedback.Minimum = New Decimal(New Integer() {25, 0, 0, 0})
        Me.nudFeedback.Name = "nudFeedback"
        Me.nudFeedback.Size = New System.Drawing.Size(129, 20)
        Me.nudFeedback.TabIndex = 15
        Me.nudFeedback.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'btnAddFeedback
        '
        Me.btnAddFeedback.Location = New System.Drawing.Point(309, 216)
        Me.btnAddFeedback.Name = "btnAddFeedback"
        Me.btnAddFeedback.Size = New System.Drawing.Size(107, 23)
        Me.btnAddFeedback.TabIndex = 14
        Me.btnAddFeedback.Text = "Add Feedback"
        Me.btnAddFeedback.UseVisualStyleBackColor = True
        '
        'lblFBCount
        '
        Me.lblFBCount.AutoSize = True
        Me.lblFBCount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFBCount.Location = New System.Drawing.Point(157, 172)
        Me.lblFBCount.Name = "lblFBCount"
        Me.lblFBCount.Size = New System.Drawing.Size(67, 14)
        Me.lblFBCount.TabIndex = 17
        Me.lblFBCount.Text = "(Currently )"
        '
        'lstQuestionCount
        '
        Me.lstQuestionCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstQuestionCount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstQuestionCount.FormattingEnabled = True
        Me.lstQuestionCount.Location = New System.Drawing.Point(234, 130)
        Me.lstQuestionCount.Name = "lstQuestionCount"
        Me.lstQuestionCount.Size = New System.Drawing.Size(69, 22)
        Me.lstQuestionCount.TabIndex = 18
        '
        'frmLoadTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstQuestionCount)
        Me.Controls.Add(Me.lblFBCount)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.nudFeedback)
        Me.Controls.Add(Me.btnAddFeedback)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblPartCount)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAddResponses)
        Me.Controls.Add(Me.lblAddParticipants)
        Me.Controls.Add(Me.nudParticipants)
        Me.Controls.Add(Me.btnAddParticipants)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLoadTest"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TK UI Load Test"
        CType(Me.nudParticipants, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFeedback, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAddParticipants As System.Windows.Forms.Button
    Friend WithEvents nudParticipants As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAddParticipants As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAddResponses As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblPartCount As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents nudFeedback As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnAddFeedback As System.Windows.Forms.Button
    Friend WithEvents lblFBCount As System.Windows.Forms.Label
    Friend WithEvents lstQuestionCount As System.Windows.Forms.ComboBox
End Class
