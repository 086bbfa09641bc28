' Sizes a top and a bottom panel between fixed small and large heights. The top panel's controls
' are shown only while DisplayToolbar is on, and that visibility is applied each time the form
' paints.
Imports CYVIRO.Common
Public Class TTWavesForm

    ''' <summary>
    ''' Heights are in pixels: 10 when collapsed, and 68 for the header or 35 for the footer when
    ''' expanded.
    ''' </summary>
    Private Const kMinimizedHeaderHeight As Integer = 10
    Private Const kMaximizedHeaderHeight As Integer = 68
    Private Const kMinimizedFooterHeight As Integer = 10
    Private Const kMaximizedFooterHeight As Integer = 35

    Private _DisplayToolbar As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    <System.ComponentModel.Category("TTProperties"), System.ComponentModel.Description("Display a toolbar at the top of the form")> Public Property DisplayToolbar() As Boolean
        Get
            Return _DisplayToolbar
        End Get
        Set(ByVal Value As Boolean)
            ' Returns early when the value is unchanged, so assigning the default False leaves the
            ' panel at whatever height it already has.
            If _DisplayToolbar = Value Then Return
            _DisplayToolbar = Value
            If _DisplayToolbar Then
                Me.pnlTop.Height = kMaximizedHeaderHeight
            Else
                Me.pnlTop.Height = kMinimizedHeaderHeight
            End If
        End Set
    End Property

    Private _ExpandFooter As Boolean = False
    <System.ComponentModel.Category("TTProperties"), System.ComponentModel.Description("The text of the title on the form")> Public Property ExpandFooter() As Boolean
        Get
            Return _ExpandFooter
        End Get
        Set(ByVal Value As Boolean)
            ' Same early return as DisplayToolbar.
            If _ExpandFooter = Value Then Return
            _ExpandFooter = Value
            If _ExpandFooter Then
                Me.pnlBottom.Height = kMaximizedFooterHeight
            Else
                Me.pnlBottom.Height = kMinimizedFooterHeight
            End If
        End Set
    End Property

    Private Sub TTWavesForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim component As Control
        ' The setter only resizes the panel; child visibility follows the flag here on the next
        ' paint.
        For Each component In pnlTop.Controls
            component.Visible = _DisplayToolbar
        Next
    End Sub
End Class
