''' <summary>
''' Grid variant whose GridType makes the base AddObject insert nonresponse.png.
''' </summary>
Public Class TPGridNonResponse
    Inherits TPGrids

#Region "Properties"
    Public Overrides ReadOnly Property GridType() As TPGridType
        Get
            Return TPGridType.NonResponseGrid
        End Get
    End Property
#End Region
End Class
