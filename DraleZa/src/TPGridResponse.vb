''' <summary>
''' Grid variant whose GridType makes the base AddObject insert response.png.
''' </summary>
Public Class TPGridResponse
    Inherits TPGrids

#Region "Properties"
    Public Overrides ReadOnly Property GridType() As TPGridType
        Get
            Return TPGridType.ResponseGrid
        End Get
    End Property
#End Region
End Class
