<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPollingTest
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
        Me.lstvPollingTest = New System.Windows.Forms.ListView()
        Me.colDevice = New System.Windows.Forms.ColumnHeader()
        Me.colSource = New System.Windows.Forms.ColumnHeader()
        Me.colResponse = New System.Windows.Forms.ColumnHeader()
        Me.btnClose = New CYVIRO.TTButton()
        Me.SuspendLayout()
        '
        'lstvPollingTest
        '
        Me.lstvPollingTest.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstvPollingTest.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDevice, Me.colSource, Me.colResponse})
        Me.lstvPollingTest.FullRowSelect = True
        Me.lstvPollingTest.Location = New System.Drawing.Point(12, 12)
        Me.lstvPollingTest.MultiSelect = False
        Me.lstvPollingTest.Name = "lstvPollingTest"
        Me.lstvPollingTest.Size = New System.Drawing.Size(360, 162)
        Me.lstvPollingTest.TabIndex = 0
        Me.lstvPollingTest.UseCompatibleStateImageBehavior = False
        Me.lstvPollingTest.View = System.Windows.Forms.View.Details
        '
        'colDevice
        '
        Me.colDevice.Text = "Device ID"
        Me.colDevice.Width = 87
        '
        'colSource
        '
        Me.colSource.Text = "Source"
        Me.colSource.Width = 86
        '
        'colResponse
        '
        Me.colResponse.Text = "Response"
        Me.colResponse.Width = 87
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.AsHyperlink = False
        Me.btnClose.AutoAdjustImageColor = True
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.btnClose.BorderColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClose.ButtonAlpha = 255
        Me.btnClose.ButtonText = "Close"
        Me.btnClose.CornerRadius = 7
        Me.btnClose.DefaultImageColor = CYVIRO.Common.DefaultImageColor.Black
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.DisplayMenuArrow = CYVIRO.Common.MenuArrow.None
        Me.btnClose.DrawBGColor = False
        Me.btnClose.DropDownContextMenuStrip = Nothing
        Me.btnClose.Highlight = True
        Me.btnClose.HighlightColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.btnClose.Image = Nothing
        Me.btnClose.Location = New System.Drawing.Point(285, 180)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Selected = False
        Me.btnClose.ShowFocus = True
        Me.btnClose.Size = New System.Drawing.Size(87, 25)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Toggleable = False
        Me.btnClose.UseDarkStyle = False
        Me.btnClose.UseTPStyle = True
        '
        'frmPollingTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(384, 212)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lstvPollingTest)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 250)
        Me.Name = "frmPollingTest"
        Me.ShowIcon = False
        Me.Text = "Polling Test"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstvPollingTest As System.Windows.Forms.ListView
    Friend WithEvents colDevice As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSource As System.Windows.Forms.ColumnHeader
    Friend WithEvents colResponse As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnClose As CYVIRO.TTButton
End Class
