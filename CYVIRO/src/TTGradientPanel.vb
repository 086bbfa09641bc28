Option Explicit On

''' <summary>
''' Panel that paints an optional gradient and then an optional border in its own Paint handler.
''' </summary>
Public Class TTGradientPanel

#Region " Construction "

  Public Sub New()
    MyBase.New()

    InitializeComponent()

    ' UpdateStyles applies the new styles to the window straight away.
    Me.SetStyle(ControlStyles.UserPaint _
     Or ControlStyles.AllPaintingInWmPaint _
     Or ControlStyles.ResizeRedraw _
     Or ControlStyles.OptimizedDoubleBuffer, True)
    Me.UpdateStyles()

  End Sub
#Enable Warning BC42105, BC42111

#End Region

#Region " Private Fields "

  Private m_UseGradient As Boolean = True
  Private m_Color1 As Color = Color.Gray
  Private m_Color2 As Color = Color.Gray
  Private m_GradientMode As System.Drawing.Drawing2D.LinearGradientMode = Drawing2D.LinearGradientMode.Vertical

  Private m_Blend As Boolean = False
  ''' <summary>
  ''' Factors and positions go straight into a GDI+ Blend: both arrays need the same length, with
  ''' positions starting at 0 and ending at 1. The repeated 0.5 makes a hard step at the middle,
  ''' from 0.3 to 0.7.
  ''' </summary>
  Private m_BlendFactors() As Single = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
  Private m_BlendPositions() As Single = New Single() {0.0F, 0.5F, 0.5F, 1.0F}
  Private m_Border As Boolean = False
  ''' <summary>
  ''' Element order is left, right, top, bottom. At least four elements are needed when a square
  ''' border is drawn.
  ''' </summary>
  Private m_BorderEdges() As Boolean = New Boolean() {True, True, True, True}
  Private m_BorderColor As Color = Color.Black
  Private m_BorderThickness As Integer = 1

  Private m_Radius As Integer = 0

#End Region

#Region " Public Properties "

  ''' <summary>
  ''' Only Color1, Color2 and BorderEdges invalidate. The other setters take effect at the next
  ''' repaint.
  ''' </summary>
  Public Property UseGradient() As Boolean
    Get
      Return m_UseGradient
    End Get
    Set(ByVal Value As Boolean)
      m_UseGradient = Value
    End Set
  End Property

  Public Property Color1() As Color
    Get
      Return m_Color1
    End Get
    Set(ByVal Value As Color)
      m_Color1 = Value
      Invalidate()
    End Set
  End Property

  Public Property Color2() As Color
    Get
      Return m_Color2
    End Get
    Set(ByVal Value As Color)
      m_Color2 = Value
      Invalidate()
    End Set
  End Property

  Public Property GradientMode() As System.Drawing.Drawing2D.LinearGradientMode
    Get
      Return m_GradientMode
    End Get
    Set(ByVal Value As System.Drawing.Drawing2D.LinearGradientMode)
      m_GradientMode = Value
    End Set
  End Property

  Public Property Blend() As Boolean
    Get
      Return m_Blend
    End Get
    Set(ByVal Value As Boolean)
      m_Blend = Value
    End Set
  End Property

  ''' <summary>
  ''' The array itself is stored and returned, so changing its elements changes the panel's blend
  ''' without a setter call.
  ''' </summary>
  Public Property BlendFactors() As Single()
    Get
      Return m_BlendFactors
    End Get
    Set(ByVal Value() As Single)
      m_BlendFactors = Value
    End Set
  End Property

  Public Property BlendPositions() As Single()
    Get
      Return m_BlendPositions
    End Get
    Set(ByVal Value() As Single)
      m_BlendPositions = Value
    End Set
  End Property

  Public Property Border() As Boolean
    Get
      Return m_Border
    End Get
    Set(ByVal Value As Boolean)
      m_Border = Value
    End Set
  End Property

  Public Property BorderEdges() As Boolean()
    Get
      Return m_BorderEdges
    End Get
    Set(ByVal Value() As Boolean)
      m_BorderEdges = Value
      Invalidate()
    End Set
  End Property

  Public Property BorderColor() As Color
    Get
      Return m_BorderColor
    End Get
    Set(ByVal Value As Color)
      m_BorderColor = Value
    End Set
  End Property

  Public Property BorderThickness() As Integer
    Get
      Return m_BorderThickness
    End Get
    Set(ByVal Value As Integer)
      m_BorderThickness = Value
    End Set
  End Property

  Public Property Radius() As Integer
    Get
      Return m_Radius
    End Get
    Set(ByVal Value As Integer)
      m_Radius = Value
    End Set
  End Property

#End Region

#Region " Overrides "

  ''' <summary>
  ''' Painting runs in the Paint event, after the base background. The border is painted after
  ''' the gradient, so it wins wherever the two overlap.
  ''' </summary>
  Private Sub TTGradientPanel_Paint(ByVal sender As Object, _
   ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

    ' Create the path that will define the shape of our Panel
    Dim panelPath As System.Drawing.Drawing2D.GraphicsPath = _
     Me.RoundRectangle(Me.ClientRectangle, Me.m_Radius)

    ' Paint the gradient background
    Me.PaintGradientBackground(e, panelPath)

    ' Paint the border over the background
    Me.DrawBorder(e, panelPath)

    panelPath.Dispose()

  End Sub

#End Region

#Region " Painting "

  Private Sub DrawBorder(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal borderPath As System.Drawing.Drawing2D.GraphicsPath)

    If Me.m_Border Then

      ' Create a new border pen
      Dim p As New System.Drawing.Pen(Me.m_BorderColor, CSng(Me.m_BorderThickness))

      ' A rounded border follows the panel path. The pen is only used in this branch.
      If Me.m_Radius > 0 Then

        ' If we're going to show rounded corners, draw a rounded border
        e.Graphics.DrawPath(p, borderPath)

      Else

        ' If we are not going to show rounded corners then we can get fancy in
        ' determining which sides of the Panel will have borders

        ' Initialize the border thicknesses to the border thickness of the 
        ' panel.
        Dim lftThickness As Integer = Me.m_BorderThickness
        Dim rgtThickness As Integer = Me.m_BorderThickness
        Dim topThickness As Integer = Me.m_BorderThickness
        Dim btmThickness As Integer = Me.m_BorderThickness

        ' An edge is switched off by giving it zero thickness.
        If Me.m_BorderEdges(0) = False Then lftThickness = 0
        If Me.m_BorderEdges(1) = False Then rgtThickness = 0
        If Me.m_BorderEdges(2) = False Then topThickness = 0
        If Me.m_BorderEdges(3) = False Then btmThickness = 0

        ' Draw the border
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, _
         Me.m_BorderColor, lftThickness, ButtonBorderStyle.Solid, _
         Me.m_BorderColor, rgtThickness, ButtonBorderStyle.Solid, _
         Me.m_BorderColor, topThickness, ButtonBorderStyle.Solid, _
         Me.m_BorderColor, btmThickness, ButtonBorderStyle.Solid)

      End If

      ' Dispose of the border pen
      p.Dispose()

    End If


  End Sub

  Private Sub PaintGradientBackground(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal panelPath As System.Drawing.Drawing2D.GraphicsPath)


    ' With the gradient off, only the base background and any border remain. A gradient brush
    ' cannot be built on an empty rectangle, so a zero-size panel gets no gradient either.
    If Not Me.m_UseGradient Then Exit Sub
    If Me.ClientRectangle.Width <= 0 OrElse Me.ClientRectangle.Height <= 0 Then Exit Sub

    ' Create a new background gradient brush
    Dim b As New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
     Me.m_Color1, Me.m_Color2, Me.m_GradientMode)

    ' Set the blend (if necessary)
    If Me.m_Blend Then

      Dim bl As New Drawing2D.Blend
      bl.Factors = Me.m_BlendFactors
      bl.Positions = Me.m_BlendPositions
      b.Blend = bl

    End If

    ' Paint the gradient background
    If Not Me.m_Border AndAlso Me.m_Radius <= 0 Then

      ' If we're not showing a rounded corners, just flood fill the Panel
      ' rectangle.
      e.Graphics.FillRectangle(b, Me.ClientRectangle)

    Else

      ' If we're going to show rounded corners then fill the Panel path
      e.Graphics.FillPath(b, panelPath)

    End If

    b.Dispose()

  End Sub

#End Region

#Region " Utility "

  ''' <summary>
  ''' Same clamping and one-pixel shrink as the form version, with all four corners rounded. The
  ''' radius is the arc box size.
  ''' </summary>
  Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer) As System.Drawing.Drawing2D.GraphicsPath

    Dim path As New System.Drawing.Drawing2D.GraphicsPath
    r.Width = r.Width - 1
    r.Height = r.Height - 1

    If radius > r.Width Then radius = r.Width
    If radius > r.Height Then radius = r.Height

    If radius > 0 Then

      path.AddArc(r.Left, r.Top, radius, radius, 180, 90)
      path.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
      path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
      path.AddArc(r.Left, r.Bottom - radius, radius, radius, 90, 90)
      path.CloseFigure()

    Else

      path.AddRectangle(r)

    End If

    Return path

  End Function

#End Region

End Class
