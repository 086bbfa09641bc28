' Orders DataGridView rows for a custom sort by comparing, as strings, the Tag of each row's cell
' at ColumnIndex, and negates the result for descending order.
Imports System.Windows.Forms
Imports System.Collections.Generic

Public Class RowComparer
    Implements System.Collections.IComparer

    Private sortOrderModifier As Integer = 1
    ''' <summary>
    ''' While this is -1, Compare returns 0 for every pair, so ColumnIndex must be set before
    ''' sorting.
    ''' </summary>
    Private iColumnIndex As Integer = -1

    ''' <summary>
    ''' SortOrder.None leaves the modifier at 1, which sorts ascending.
    ''' </summary>
    Public Sub New(ByVal sortOrder As SortOrder)
        If (sortOrder = SortOrder.Descending) Then
            sortOrderModifier = -1
        ElseIf (sortOrder = SortOrder.Ascending) Then
            sortOrderModifier = 1
        End If
    End Sub

    Public Property ColumnIndex() As Integer
        Get
            Return iColumnIndex
        End Get
        Set(ByVal value As Integer)
            iColumnIndex = value
        End Set
    End Property

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        If iColumnIndex >= 0 Then
            Dim DataGridViewRow1 As DataGridViewRow = CType(x, DataGridViewRow)
            Dim DataGridViewRow2 As DataGridViewRow = CType(y, DataGridViewRow)

            'Try to sort based on the Tag property.
            Dim CompareResult As Integer = String.Compare(CType(DataGridViewRow1.Cells(iColumnIndex).Tag, String), CType(DataGridViewRow2.Cells(iColumnIndex).Tag, String))
            ' For example, tags "a" and "b" compare negative, and descending turns that positive,
            ' so "b" comes first.
            Return CompareResult * sortOrderModifier
        Else
            Return 0
        End If
    End Function
End Class
