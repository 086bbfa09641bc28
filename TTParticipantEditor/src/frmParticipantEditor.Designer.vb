<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParticipantEditor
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
        Me.oTTParticipantEditor = New TTParticipantEditor
        Me.SuspendLayout()
        '
        'oTTParticipantEditor
        '
        Me.oTTParticipantEditor.BackColor = System.Drawing.Color.FromArgb(CType(237, Byte), CType(237, Byte), CType(237, Byte))
        Me.oTTParticipantEditor.DefaultNumParticipants = 0
        Me.oTTParticipantEditor.DisplayControls = True
        Me.oTTParticipantEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.oTTParticipantEditor.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.oTTParticipantEditor.Location = New System.Drawing.Point(0, 0)
        Me.oTTParticipantEditor.Name = "oTTParticipantEditor"
        Me.oTTParticipantEditor.ParticipantListCreationDate = New Date(CType(0, Long))
        Me.oTTParticipantEditor.ParticipantListName = ""
        Me.oTTParticipantEditor.ParticipantListPath = ""
        Me.oTTParticipantEditor.Size = New System.Drawing.Size(875, 484)
        Me.oTTParticipantEditor.TabIndex = 0
        '
        'frmParticipantEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(875, 484)
        Me.Controls.Add(Me.oTTParticipantEditor)
        Me.MinimumSize = New System.Drawing.Size(643, 378)
        Me.Name = "frmParticipantEditor"
        Me.ShowIcon = False
        Me.Text = "Participant Editor"
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents oTTParticipantEditor As TTParticipantEditor
End Class
