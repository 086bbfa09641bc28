''' <summary>
''' The program's data grid: a DataGridView that paints through a double buffer, so large
''' participant lists scroll without flicker.
''' </summary>
Public Class TTDataGridView
    Inherits DataGridView

    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
    End Sub

End Class
