''' <summary>
''' Plain record of one control's size, location and anchor styles.
''' </summary>
Public Class TPControlInfo

    Public ControlSize As Size
    Public ControlLoc As Point
    Public ControlAnchor As AnchorStyles

End Class
