<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRWWLicense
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
        Me.pnlLicense = New System.Windows.Forms.Panel()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.btnDecline = New System.Windows.Forms.Button()
        Me.pnlBrowser = New System.Windows.Forms.Panel()
        Me.webBrowser = New System.Windows.Forms.WebBrowser()
        Me.chkAgree = New System.Windows.Forms.CheckBox()
        Me.chkTerms = New System.Windows.Forms.CheckBox()
        Me.chkPrivacy = New System.Windows.Forms.CheckBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.pnlLicense.SuspendLayout()
        Me.pnlBrowser.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLicense
        '
        Me.pnlLicense.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlLicense.BackColor = System.Drawing.Color.White
        Me.pnlLicense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLicense.Controls.Add(Me.btnAccept)
        Me.pnlLicense.Controls.Add(Me.btnDecline)
        Me.pnlLicense.Controls.Add(Me.pnlBrowser)
        Me.pnlLicense.Controls.Add(Me.chkAgree)
        Me.pnlLicense.Controls.Add(Me.chkTerms)
        Me.pnlLicense.Controls.Add(Me.chkPrivacy)
        Me.pnlLicense.Controls.Add(Me.lblDescription)
        Me.pnlLicense.Controls.Add(Me.lblHeader)
        Me.pnlLicense.Location = New System.Drawing.Point(12, 12)
        Me.pnlLicense.Name = "pnlLicense"
        Me.pnlLicense.Size = New System.Drawing.Size(508, 561)
        Me.pnlLicense.TabIndex = 0
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAccept.Enabled = False
        Me.btnAccept.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAccept.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAccept.Location = New System.Drawing.Point(404, 510)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(85, 23)
        Me.btnAccept.TabIndex = 1
        Me.btnAccept.Text = "Accept"
        Me.btnAccept.UseVisualStyleBackColor = True
        '
        'btnDecline
        '
        Me.btnDecline.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDecline.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDecline.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDecline.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDecline.Location = New System.Drawing.Point(308, 510)
        Me.btnDecline.Name = "btnDecline"
        Me.btnDecline.Size = New System.Drawing.Size(90, 23)
        Me.btnDecline.TabIndex = 2
        Me.btnDecline.Text = "Decline"
        Me.btnDecline.UseVisualStyleBackColor = True
        '
        'pnlBrowser
        '
        Me.pnlBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBrowser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBrowser.Controls.Add(Me.webBrowser)
        Me.pnlBrowser.Location = New System.Drawing.Point(16, 184)
        Me.pnlBrowser.Name = "pnlBrowser"
        Me.pnlBrowser.Size = New System.Drawing.Size(473, 280)
        Me.pnlBrowser.TabIndex = 8
        '
        'webBrowser
        '
        Me.webBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.webBrowser.Location = New System.Drawing.Point(0, 0)
        Me.webBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webBrowser.Name = "webBrowser"
        Me.webBrowser.Size = New System.Drawing.Size(472, 278)
        Me.webBrowser.TabIndex = 7
        '
        'chkAgree
        '
        Me.chkAgree.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAgree.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAgree.Location = New System.Drawing.Point(16, 482)
        Me.chkAgree.Name = "chkAgree"
        Me.chkAgree.Size = New System.Drawing.Size(426, 22)
        Me.chkAgree.TabIndex = 4
        Me.chkAgree.Text = "I have read both the Privacy Statement and the Terms of Use Agreement"
        Me.chkAgree.UseVisualStyleBackColor = True
        '
        'chkTerms
        '
        Me.chkTerms.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkTerms.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkTerms.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkTerms.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTerms.Location = New System.Drawing.Point(114, 133)
        Me.chkTerms.Name = "chkTerms"
        Me.chkTerms.Size = New System.Drawing.Size(284, 24)
        Me.chkTerms.TabIndex = 6
        Me.chkTerms.Text = "View Terms of Use Agreement..."
        Me.chkTerms.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkTerms.UseVisualStyleBackColor = True
        '
        'chkPrivacy
        '
        Me.chkPrivacy.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkPrivacy.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPrivacy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPrivacy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrivacy.Location = New System.Drawing.Point(114, 103)
        Me.chkPrivacy.Name = "chkPrivacy"
        Me.chkPrivacy.Size = New System.Drawing.Size(284, 24)
        Me.chkPrivacy.TabIndex = 5
        Me.chkPrivacy.Text = "View Privacy Statment..."
        Me.chkPrivacy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkPrivacy.UseVisualStyleBackColor = True
        '
        'lblDescription
        '
        Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(17, 46)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(472, 54)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Text = "The Next Generation in Response Technology. ResponseWare - our revolutionary new" & _
            " response system for mobile devices and more."
        '
        'lblHeader
        '
        Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(16, 9)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(473, 23)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Welcome to ResponseWare"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmRWWLicense
        '
        Me.AcceptButton = Me.btnAccept
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.CancelButton = Me.btnDecline
        Me.ClientSize = New System.Drawing.Size(532, 585)
        Me.Controls.Add(Me.pnlLicense)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmRWWLicense"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "ResponseWare Web - License Agreement"
        Me.pnlLicense.ResumeLayout(False)
        Me.pnlBrowser.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlLicense As System.Windows.Forms.Panel
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnDecline As System.Windows.Forms.Button
    Friend WithEvents chkAgree As System.Windows.Forms.CheckBox
    Friend WithEvents webBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents chkTerms As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrivacy As System.Windows.Forms.CheckBox
    Friend WithEvents pnlBrowser As System.Windows.Forms.Panel

End Class
