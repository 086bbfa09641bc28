<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessaging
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMessaging))
        Me.Splitter = New System.Windows.Forms.SplitContainer()
        Me.btnClearHistory = New CYVIRO.TTButton()
        Me.cboParticipantInformation = New System.Windows.Forms.ComboBox()
        Me.lblParticipantInformation = New System.Windows.Forms.Label()
        Me.txtMsgHistory = New System.Windows.Forms.TextBox()
        Me.btnSendMsg = New CYVIRO.TTButton()
        Me.txtDevID = New System.Windows.Forms.TextBox()
        Me.cboRecipient = New System.Windows.Forms.ComboBox()
        Me.lblSendMsg = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.Splitter.Panel1.SuspendLayout()
        Me.Splitter.Panel2.SuspendLayout()
        Me.Splitter.SuspendLayout()
        Me.SuspendLayout()
        '
        'Splitter
        '
        Me.Splitter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Splitter.BackColor = System.Drawing.Color.Transparent
        Me.Splitter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Splitter.Location = New System.Drawing.Point(14, 15)
        Me.Splitter.Name = "Splitter"
        Me.Splitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Splitter.Panel1
        '
        Me.Splitter.Panel1.BackColor = System.Drawing.Color.White
        Me.Splitter.Panel1.Controls.Add(Me.btnClearHistory)
        Me.Splitter.Panel1.Controls.Add(Me.cboParticipantInformation)
        Me.Splitter.Panel1.Controls.Add(Me.lblParticipantInformation)
        Me.Splitter.Panel1.Controls.Add(Me.txtMsgHistory)
        Me.Splitter.Panel1.Margin = New System.Windows.Forms.Padding(3)
        Me.Splitter.Panel1MinSize = 100
        '
        'Splitter.Panel2
        '
        Me.Splitter.Panel2.BackColor = System.Drawing.Color.White
        Me.Splitter.Panel2.Controls.Add(Me.btnSendMsg)
        Me.Splitter.Panel2.Controls.Add(Me.txtDevID)
        Me.Splitter.Panel2.Controls.Add(Me.cboRecipient)
        Me.Splitter.Panel2.Controls.Add(Me.lblSendMsg)
        Me.Splitter.Panel2.Controls.Add(Me.txtMessage)
        Me.Splitter.Panel2.Margin = New System.Windows.Forms.Padding(3)
        Me.Splitter.Panel2MinSize = 100
        Me.Splitter.Size = New System.Drawing.Size(742, 494)
        Me.Splitter.SplitterDistance = 291
        Me.Splitter.TabIndex = 0
        '
        'btnClearHistory
        '
        Me.btnClearHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearHistory.AsHyperlink = False
        Me.btnClearHistory.AutoAdjustImageColor = True
        Me.btnClearHistory.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnClearHistory.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClearHistory.ButtonAlpha = 255
        Me.btnClearHistory.ButtonText = "Clear History"
        Me.btnClearHistory.CornerRadius = 7
        Me.btnClearHistory.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Gray
        Me.btnClearHistory.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnClearHistory.DrawBGColor = False
        Me.btnClearHistory.DropDownContextMenuStrip = Nothing
        Me.btnClearHistory.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearHistory.Highlight = True
        Me.btnClearHistory.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnClearHistory.Image = Nothing
        Me.btnClearHistory.Location = New System.Drawing.Point(582, 253)
        Me.btnClearHistory.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnClearHistory.Name = "btnClearHistory"
        Me.btnClearHistory.Selected = False
        Me.btnClearHistory.ShowFocus = True
        Me.btnClearHistory.Size = New System.Drawing.Size(138, 22)
        Me.btnClearHistory.TabIndex = 3
        Me.btnClearHistory.Toggleable = False
        Me.btnClearHistory.UseDarkStyle = False
        Me.btnClearHistory.UseTPStyle = True
        '
        'cboParticipantInformation
        '
        Me.cboParticipantInformation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboParticipantInformation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParticipantInformation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParticipantInformation.FormattingEnabled = True
        Me.cboParticipantInformation.Location = New System.Drawing.Point(150, 253)
        Me.cboParticipantInformation.Name = "cboParticipantInformation"
        Me.cboParticipantInformation.Size = New System.Drawing.Size(121, 22)
        Me.cboParticipantInformation.TabIndex = 3
        '
        'lblParticipantInformation
        '
        Me.lblParticipantInformation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblParticipantInformation.AutoSize = True
        Me.lblParticipantInformation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParticipantInformation.Location = New System.Drawing.Point(13, 256)
        Me.lblParticipantInformation.Name = "lblParticipantInformation"
        Me.lblParticipantInformation.Size = New System.Drawing.Size(131, 14)
        Me.lblParticipantInformation.TabIndex = 2
        Me.lblParticipantInformation.Text = "Participant Information:"
        '
        'txtMsgHistory
        '
        Me.txtMsgHistory.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMsgHistory.BackColor = System.Drawing.Color.White
        Me.txtMsgHistory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMsgHistory.Location = New System.Drawing.Point(13, 12)
        Me.txtMsgHistory.Multiline = True
        Me.txtMsgHistory.Name = "txtMsgHistory"
        Me.txtMsgHistory.ReadOnly = True
        Me.txtMsgHistory.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMsgHistory.Size = New System.Drawing.Size(707, 230)
        Me.txtMsgHistory.TabIndex = 1
        '
        'btnSendMsg
        '
        Me.btnSendMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSendMsg.AsHyperlink = False
        Me.btnSendMsg.AutoAdjustImageColor = True
        Me.btnSendMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnSendMsg.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSendMsg.ButtonAlpha = 255
        Me.btnSendMsg.ButtonText = "Send Message"
        Me.btnSendMsg.CornerRadius = 7
        Me.btnSendMsg.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Gray
        Me.btnSendMsg.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnSendMsg.DrawBGColor = False
        Me.btnSendMsg.DropDownContextMenuStrip = Nothing
        Me.btnSendMsg.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendMsg.Highlight = True
        Me.btnSendMsg.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnSendMsg.Image = Nothing
        Me.btnSendMsg.Location = New System.Drawing.Point(582, 159)
        Me.btnSendMsg.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnSendMsg.Name = "btnSendMsg"
        Me.btnSendMsg.Selected = False
        Me.btnSendMsg.ShowFocus = True
        Me.btnSendMsg.Size = New System.Drawing.Size(138, 22)
        Me.btnSendMsg.TabIndex = 4
        Me.btnSendMsg.Toggleable = False
        Me.btnSendMsg.UseDarkStyle = False
        Me.btnSendMsg.UseTPStyle = True
        '
        'txtDevID
        '
        Me.txtDevID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtDevID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDevID.Location = New System.Drawing.Point(301, 161)
        Me.txtDevID.Name = "txtDevID"
        Me.txtDevID.Size = New System.Drawing.Size(258, 20)
        Me.txtDevID.TabIndex = 5
        '
        'cboRecipient
        '
        Me.cboRecipient.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboRecipient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRecipient.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRecipient.FormattingEnabled = True
        Me.cboRecipient.Location = New System.Drawing.Point(150, 159)
        Me.cboRecipient.Name = "cboRecipient"
        Me.cboRecipient.Size = New System.Drawing.Size(145, 22)
        Me.cboRecipient.TabIndex = 4
        '
        'lblSendMsg
        '
        Me.lblSendMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSendMsg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSendMsg.Location = New System.Drawing.Point(13, 155)
        Me.lblSendMsg.Name = "lblSendMsg"
        Me.lblSendMsg.Size = New System.Drawing.Size(119, 30)
        Me.lblSendMsg.TabIndex = 3
        Me.lblSendMsg.Text = "Send message to:"
        Me.lblSendMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessage.Location = New System.Drawing.Point(13, 12)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(707, 137)
        Me.txtMessage.TabIndex = 2
        '
        'frmMessaging
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(771, 526)
        Me.Controls.Add(Me.Splitter)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(777, 551)
        Me.Name = "frmMessaging"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Messaging"
        Me.Splitter.Panel1.ResumeLayout(False)
        Me.Splitter.Panel1.PerformLayout()
        Me.Splitter.Panel2.ResumeLayout(False)
        Me.Splitter.Panel2.PerformLayout()
        Me.Splitter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Splitter As System.Windows.Forms.SplitContainer
    Friend WithEvents txtMsgHistory As System.Windows.Forms.TextBox
    Friend WithEvents txtDevID As System.Windows.Forms.TextBox
    Friend WithEvents cboRecipient As System.Windows.Forms.ComboBox
    Friend WithEvents lblSendMsg As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents cboParticipantInformation As System.Windows.Forms.ComboBox
    Friend WithEvents lblParticipantInformation As System.Windows.Forms.Label
    Friend WithEvents btnClearHistory As CYVIRO.TTButton
    Friend WithEvents btnSendMsg As CYVIRO.TTButton
End Class
