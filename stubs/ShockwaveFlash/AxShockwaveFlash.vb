' Stand-in for the Flash Player ActiveX control (AxShockwaveFlashObjects.AxShockwaveFlash), with the members that 009
' (frmFlashCharts) uses. A renderer that can't be had here: it keeps the movie URL and whether it is playing, and
' shows nothing.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class AxShockwaveFlash
    Inherits Control
    Implements ISupportInitialize

    ''' <summary>The ActiveX control's saved state; the stand-in has none to restore.</summary>
    Public Property OcxState As AxHost.State
    Public Property Movie As String = ""
    Public ReadOnly Property Playing As Boolean

    Public Sub Rewind()
        _Playing = False
    End Sub

    Public Sub Play()
        _Playing = True
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class
