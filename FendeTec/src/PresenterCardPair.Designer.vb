<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PresenterCardPair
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
        Me.lblPresCardPairTitle = New System.Windows.Forms.Label
        Me.lblPresCardPairCurChanDesc = New System.Windows.Forms.Label
        Me.lblPresCardPairCurChanValue = New System.Windows.Forms.Label
        Me.lblPresCardPairDeviceIdDesc = New System.Windows.Forms.Label
        Me.lblPresCardPairDeviceId = New System.Windows.Forms.Label
        Me.btnClearPairedDevice = New System.Windows.Forms.Button
        Me.btnPresPairCancel = New System.Windows.Forms.Button
        Me.btnPresPair = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblPresCardPairTitle
        '
        Me.lblPresCardPairTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPresCardPairTitle.Location = New System.Drawing.Point(12, 9)
        Me.lblPresCardPairTitle.Name = "lblPresCardPairTitle"
        Me.lblPresCardPairTitle.Size = New System.Drawing.Size(520, 31)
        Me.lblPresCardPairTitle.TabIndex = 0
        Me.lblPresCardPairTitle.Text = "Press any button on the PresenterCard you wish to pair."
        Me.lblPresCardPairTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPresCardPairCurChanDesc
        '
        Me.lblPresCardPairCurChanDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPresCardPairCurChanDesc.Location = New System.Drawing.Point(15, 44)
        Me.lblPresCardPairCurChanDesc.Name = "lblPresCardPairCurChanDesc"
        Me.lblPresCardPairCurChanDesc.Size = New System.Drawing.Size(282, 23)
        Me.lblPresCardPairCurChanDesc.TabIndex = 1
        Me.lblPresCardPairCurChanDesc.Text = "Current Channel: "
        Me.lblPresCardPairCurChanDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPresCardPairCurChanValue
        '
        Me.lblPresCardPairCurChanValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPresCardPairCurChanValue.Location = New System.Drawing.Point(303, 44)
        Me.lblPresCardPairCurChanValue.Name = "lblPresCardPairCurChanValue"
        Me.lblPresCardPairCurChanValue.Size = New System.Drawing.Size(229, 23)
        Me.lblPresCardPairCurChanValue.TabIndex = 2
        Me.lblPresCardPairCurChanValue.Text = "[none]"
        Me.lblPresCardPairCurChanValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPresCardPairDeviceIdDesc
        '
        Me.lblPresCardPairDeviceIdDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPresCardPairDeviceIdDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresCardPairDeviceIdDesc.Location = New System.Drawing.Point(14, 67)
        Me.lblPresCardPairDeviceIdDesc.Name = "lblPresCardPairDeviceIdDesc"
        Me.lblPresCardPairDeviceIdDesc.Size = New System.Drawing.Size(282, 23)
        Me.lblPresCardPairDeviceIdDesc.TabIndex = 1
        Me.lblPresCardPairDeviceIdDesc.Text = "Detected Device ID: "
        Me.lblPresCardPairDeviceIdDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPresCardPairDeviceId
        '
        Me.lblPresCardPairDeviceId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPresCardPairDeviceId.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresCardPairDeviceId.Location = New System.Drawing.Point(302, 67)
        Me.lblPresCardPairDeviceId.Name = "lblPresCardPairDeviceId"
        Me.lblPresCardPairDeviceId.Size = New System.Drawing.Size(229, 23)
        Me.lblPresCardPairDeviceId.TabIndex = 2
        Me.lblPresCardPairDeviceId.Text = "[none]"
        Me.lblPresCardPairDeviceId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClearPairedDevice
        '
        Me.btnClearPairedDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClearPairedDevice.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearPairedDevice.Location = New System.Drawing.Point(7, 115)
        Me.btnClearPairedDevice.Name = "btnClearPairedDevice"
        Me.btnClearPairedDevice.Size = New System.Drawing.Size(196, 23)
        Me.btnClearPairedDevice.TabIndex = 3
        Me.btnClearPairedDevice.Text = "Clear Paired Device"
        Me.btnClearPairedDevice.UseVisualStyleBackColor = True
        '
        'btnPresPairCancel
        '
        Me.btnPresPairCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPresPairCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPresPairCancel.Location = New System.Drawing.Point(332, 115)
        Me.btnPresPairCancel.Name = "btnPresPairCancel"
        Me.btnPresPairCancel.Size = New System.Drawing.Size(95, 23)
        Me.btnPresPairCancel.TabIndex = 3
        Me.btnPresPairCancel.Text = "Cancel"
        Me.btnPresPairCancel.UseVisualStyleBackColor = True
        '
        'btnPresPair
        '
        Me.btnPresPair.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPresPair.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPresPair.Location = New System.Drawing.Point(432, 115)
        Me.btnPresPair.Name = "btnPresPair"
        Me.btnPresPair.Size = New System.Drawing.Size(95, 23)
        Me.btnPresPair.TabIndex = 3
        Me.btnPresPair.Text = "Pair"
        Me.btnPresPair.UseVisualStyleBackColor = True
        '
        'PresenterCardPair
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(536, 147)
        Me.Controls.Add(Me.btnPresPair)
        Me.Controls.Add(Me.btnPresPairCancel)
        Me.Controls.Add(Me.btnClearPairedDevice)
        Me.Controls.Add(Me.lblPresCardPairDeviceId)
        Me.Controls.Add(Me.lblPresCardPairCurChanValue)
        Me.Controls.Add(Me.lblPresCardPairDeviceIdDesc)
        Me.Controls.Add(Me.lblPresCardPairCurChanDesc)
        Me.Controls.Add(Me.lblPresCardPairTitle)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(552, 185)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(552, 185)
        Me.Name = "PresenterCardPair"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pair PresenterCard"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPresCardPairTitle As System.Windows.Forms.Label
    Friend WithEvents lblPresCardPairCurChanDesc As System.Windows.Forms.Label
    Friend WithEvents lblPresCardPairCurChanValue As System.Windows.Forms.Label
    Friend WithEvents lblPresCardPairDeviceIdDesc As System.Windows.Forms.Label
    Friend WithEvents lblPresCardPairDeviceId As System.Windows.Forms.Label
    Friend WithEvents btnClearPairedDevice As System.Windows.Forms.Button
    Friend WithEvents btnPresPairCancel As System.Windows.Forms.Button
    Friend WithEvents btnPresPair As System.Windows.Forms.Button
End Class
