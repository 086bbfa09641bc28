''' <summary>
''' The program's data grid: a DataGridView that paints through a double buffer, so large
''' participant lists scroll without flicker.
''' </summary>
Public Class TTDataGridView
    Inherits DataGridView

    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
        ' Under Mono a grid without a BindingContext gets one when a combo box cell's editor first
        ' asks for it, and rebinding then ends that edit and drops the editor before it is shown.
        Me.BindingContext = New BindingContext()
    End Sub

End Class
