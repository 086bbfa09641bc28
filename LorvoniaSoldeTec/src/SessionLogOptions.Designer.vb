<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SessionLogOptions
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
        Me.chkSessionEvents = New System.Windows.Forms.CheckBox
        Me.chkMessaging = New System.Windows.Forms.CheckBox
        Me.cboParticipantInfo = New System.Windows.Forms.ComboBox
        Me.lblParticipantInfo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkSessionEvents
        '
        Me.chkSessionEvents.AutoSize = True
        Me.chkSessionEvents.Location = New System.Drawing.Point(24, 10)
        Me.chkSessionEvents.Name = "chkSessionEvents"
        Me.chkSessionEvents.Size = New System.Drawing.Size(98, 17)
        Me.chkSessionEvents.TabIndex = 6
        Me.chkSessionEvents.Text = "Session Events"
        Me.chkSessionEvents.UseVisualStyleBackColor = True
        '
        'chkMessaging
        '
        Me.chkMessaging.AutoSize = True
        Me.chkMessaging.Location = New System.Drawing.Point(24, 33)
        Me.chkMessaging.Name = "chkMessaging"
        Me.chkMessaging.Size = New System.Drawing.Size(76, 17)
        Me.chkMessaging.TabIndex = 7
        Me.chkMessaging.Text = "Messaging"
        Me.chkMessaging.UseVisualStyleBackColor = True
        '
        'cboParticipantInfo
        '
        Me.cboParticipantInfo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParticipantInfo.FormattingEnabled = True
        Me.cboParticipantInfo.Items.AddRange(New Object() {"Name", "User ID", "Device ID"})
        Me.cboParticipantInfo.Location = New System.Drawing.Point(24, 79)
        Me.cboParticipantInfo.Name = "cboParticipantInfo"
        Me.cboParticipantInfo.Size = New System.Drawing.Size(154, 21)
        Me.cboParticipantInfo.TabIndex = 8
        '
        'lblParticipantInfo
        '
        Me.lblParticipantInfo.AutoSize = True
        Me.lblParticipantInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParticipantInfo.Location = New System.Drawing.Point(22, 57)
        Me.lblParticipantInfo.Name = "lblParticipantInfo"
        Me.lblParticipantInfo.Size = New System.Drawing.Size(115, 13)
        Me.lblParticipantInfo.TabIndex = 9
        Me.lblParticipantInfo.Text = "Participant Information:"
        '
        'SessionLogOptions
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.lblParticipantInfo)
        Me.Controls.Add(Me.cboParticipantInfo)
        Me.Controls.Add(Me.chkMessaging)
        Me.Controls.Add(Me.chkSessionEvents)
        Me.Name = "SessionLogOptions"
        Me.Size = New System.Drawing.Size(200, 181)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkSessionEvents As System.Windows.Forms.CheckBox
    Friend WithEvents chkMessaging As System.Windows.Forms.CheckBox
    Friend WithEvents cboParticipantInfo As System.Windows.Forms.ComboBox
    Friend WithEvents lblParticipantInfo As System.Windows.Forms.Label

End Class
