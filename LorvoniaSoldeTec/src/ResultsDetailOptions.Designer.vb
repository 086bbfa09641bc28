<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultsDetailOptions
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
        Me.lblParticipants = New System.Windows.Forms.Label
        Me.cboParticipantInfo = New System.Windows.Forms.ComboBox
        Me.chkActiveParticipantsOnly = New System.Windows.Forms.CheckBox
        Me.lblData = New System.Windows.Forms.Label
        Me.chkTotalPoints = New System.Windows.Forms.CheckBox
        Me.chkScore = New System.Windows.Forms.CheckBox
        Me.chkAnswers = New System.Windows.Forms.CheckBox
        Me.chkExpand = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'lblParticipants
        '
        Me.lblParticipants.AutoSize = True
        Me.lblParticipants.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParticipants.Location = New System.Drawing.Point(22, 8)
        Me.lblParticipants.Name = "lblParticipants"
        Me.lblParticipants.Size = New System.Drawing.Size(74, 13)
        Me.lblParticipants.TabIndex = 27
        Me.lblParticipants.Text = "Participants"
        '
        'cboParticipantInfo
        '
        Me.cboParticipantInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboParticipantInfo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParticipantInfo.FormattingEnabled = True
        Me.cboParticipantInfo.Items.AddRange(New Object() {"Name", "User ID", "Device ID"})
        Me.cboParticipantInfo.Location = New System.Drawing.Point(38, 31)
        Me.cboParticipantInfo.Name = "cboParticipantInfo"
        Me.cboParticipantInfo.Size = New System.Drawing.Size(146, 21)
        Me.cboParticipantInfo.TabIndex = 28
        '
        'chkActiveParticipantsOnly
        '
        Me.chkActiveParticipantsOnly.AutoSize = True
        Me.chkActiveParticipantsOnly.Location = New System.Drawing.Point(38, 61)
        Me.chkActiveParticipantsOnly.Name = "chkActiveParticipantsOnly"
        Me.chkActiveParticipantsOnly.Size = New System.Drawing.Size(140, 17)
        Me.chkActiveParticipantsOnly.TabIndex = 29
        Me.chkActiveParticipantsOnly.Text = "Active Participants Only"
        Me.chkActiveParticipantsOnly.UseVisualStyleBackColor = True
        '
        'lblData
        '
        Me.lblData.AutoSize = True
        Me.lblData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.Location = New System.Drawing.Point(22, 90)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(34, 13)
        Me.lblData.TabIndex = 30
        Me.lblData.Text = "Data"
        '
        'chkTotalPoints
        '
        Me.chkTotalPoints.AutoSize = True
        Me.chkTotalPoints.Location = New System.Drawing.Point(38, 155)
        Me.chkTotalPoints.Name = "chkTotalPoints"
        Me.chkTotalPoints.Size = New System.Drawing.Size(82, 17)
        Me.chkTotalPoints.TabIndex = 31
        Me.chkTotalPoints.Text = "Total Points"
        Me.chkTotalPoints.UseVisualStyleBackColor = True
        '
        'chkScore
        '
        Me.chkScore.AutoSize = True
        Me.chkScore.Location = New System.Drawing.Point(38, 184)
        Me.chkScore.Name = "chkScore"
        Me.chkScore.Size = New System.Drawing.Size(53, 17)
        Me.chkScore.TabIndex = 36
        Me.chkScore.Text = "Score"
        Me.chkScore.UseVisualStyleBackColor = True
        '
        'chkAnswers
        '
        Me.chkAnswers.AutoSize = True
        Me.chkAnswers.Location = New System.Drawing.Point(38, 110)
        Me.chkAnswers.Name = "chkAnswers"
        Me.chkAnswers.Size = New System.Drawing.Size(67, 17)
        Me.chkAnswers.TabIndex = 37
        Me.chkAnswers.Text = "Answers"
        Me.chkAnswers.UseVisualStyleBackColor = True
        '
        'chkExpand
        '
        Me.chkExpand.AutoSize = True
        Me.chkExpand.Location = New System.Drawing.Point(59, 131)
        Me.chkExpand.Name = "chkExpand"
        Me.chkExpand.Size = New System.Drawing.Size(62, 17)
        Me.chkExpand.TabIndex = 38
        Me.chkExpand.Text = "Expand"
        Me.chkExpand.UseVisualStyleBackColor = True
        '
        'ResultsDetailOptions
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.chkExpand)
        Me.Controls.Add(Me.chkAnswers)
        Me.Controls.Add(Me.chkScore)
        Me.Controls.Add(Me.chkTotalPoints)
        Me.Controls.Add(Me.lblData)
        Me.Controls.Add(Me.chkActiveParticipantsOnly)
        Me.Controls.Add(Me.cboParticipantInfo)
        Me.Controls.Add(Me.lblParticipants)
        Me.Name = "ResultsDetailOptions"
        Me.Size = New System.Drawing.Size(200, 220)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblParticipants As System.Windows.Forms.Label
    Friend WithEvents cboParticipantInfo As System.Windows.Forms.ComboBox
    Friend WithEvents chkActiveParticipantsOnly As System.Windows.Forms.CheckBox
    Friend WithEvents lblData As System.Windows.Forms.Label
    Friend WithEvents chkTotalPoints As System.Windows.Forms.CheckBox
    Friend WithEvents chkScore As System.Windows.Forms.CheckBox
    Friend WithEvents chkAnswers As System.Windows.Forms.CheckBox
    Friend WithEvents chkExpand As System.Windows.Forms.CheckBox

End Class
