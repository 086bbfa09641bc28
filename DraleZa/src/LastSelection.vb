''' <summary>
''' Bundles a PowerPoint selection type with a list of slide indexes and a list of shape names.
''' </summary>
Public Class LastSelection
    Public SelectionType As Microsoft.Office.Interop.PowerPoint.PpSelectionType,
            oSlideIndexes As New List(Of Integer),
            oShapeNames As New List(Of String)

End Class
