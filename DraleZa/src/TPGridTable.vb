''' <summary>
''' Grid variant whose GridType makes the base AddObject insert table.png.
''' </summary>
Public Class TPGridTable
    Inherits TPGrids

#Region "Properties"
    Public Overrides ReadOnly Property GridType() As TPGridType
        Get
            Return TPGridType.ResponseTable
        End Get
    End Property
#End Region
End Class
