<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTGradientPanel
  Inherits System.Windows.Forms.Panel

#Region " Component Designer generated code "

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing Then
        If Not (components Is Nothing) Then
          components.Dispose()
        End If
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Component Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Component Designer
  'It can be modified using the Component Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.SuspendLayout()
    '
    'TTGradientPanel
    '
    Me.Name = "TTGradientPanel"
    Me.Size = New System.Drawing.Size(150, 60)
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class
