' Converts between .NET Image objects and COM IPictureDisp pictures by inheriting AxHost, whose
' protected shared helpers are reachable only from a subclass.
Imports System.Windows.Forms.AxHost
Imports System.Drawing
Public Class ConvertImage : Inherits AxHost

    Sub New()
        MyBase.New("59EE46BA-677D-4d20-BF10-8D8067CB8B33")
    End Sub

    ''' <summary>
    ''' The helper returns Object, so DirectCast throws if the result is not an IPictureDisp.
    ''' </summary>
    Public Shared Function ImageToIPicture(ByVal Image As Image) As stdole.IPictureDisp
        Return DirectCast(AxHost.GetIPictureFromPicture(Image), stdole.IPictureDisp)
    End Function

    Public Shared Function IPictureToImage(ByVal Image As stdole.IPictureDisp) As Image
        Return AxHost.GetPictureFromIPicture(Image)
    End Function

End Class
