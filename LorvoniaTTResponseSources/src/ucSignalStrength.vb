''' <summary>
''' Signal bars for the ResponseWare connection on frmResponseWareWeb. SetSignal takes the
''' connection condition from RWWHost.OverallCommunicationCondition (0 to 1) and lights one bar
''' for each fifth of it; TestSignal sets the same value at design time.
''' </summary>
Public Class ucSignalStrength
    Inherits System.Windows.Forms.UserControl

    Private Const BarCount As Integer = 5
    Private dSignal As Double = 0

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint, True)
    End Sub

    Public Property TestSignal() As Double
        Get
            Return dSignal
        End Get
        Set(ByVal value As Double)
            SetSignal(value)
        End Set
    End Property

    Public Sub SetSignal(ByVal Signal As Double)
        dSignal = Math.Max(0, Math.Min(1, Signal))
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim iLit As Integer = CInt(Math.Round(dSignal * BarCount))
        Dim iWidth As Integer = Math.Max(1, Width \ (BarCount * 2))
        For i As Integer = 0 To BarCount - 1
            Dim iHeight As Integer = CInt(Height * (i + 1) / BarCount)
            Dim oRect As New Rectangle(i * iWidth * 2, Height - iHeight, iWidth, iHeight)
            Using oBrush As New SolidBrush(If(i < iLit, Color.ForestGreen, Color.LightGray))
                e.Graphics.FillRectangle(oBrush, oRect)
            End Using
        Next
    End Sub
End Class
