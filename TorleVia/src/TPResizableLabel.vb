Imports System.ComponentModel
Imports System.Runtime.InteropServices


''' <summary>
''' Draws LabelText with a font grown or shrunk to fit the control, and keeps height at 0.3 of width
''' while the user drags its frame.
''' </summary>
Public Class TPResizableLabel
    Inherits System.Windows.Forms.UserControl

    Private sText As String                     'The text of the label
    Private bHiddenForEmpty As Boolean          'True while the label is hidden because its text is empty
    Private oColor As Color                     'The foreground color
    Private fontBrush As Brush                  'The brush for writing the text
    Private sTemplate As String                 'A Template string which defines the maximum visible text
    ''' <summary>
    ''' At 0.3, a 200 px wide control is held 60 px high.
    ''' </summary>
    Private aspect_ratio As Double = 0.3        'Height to width ratio kept while resizing
    Private eAlignment As LabelTextAlignment    'The alignment of the text
    Private iSize As Integer = 30
    Private oFont As Font = New Font("Tahoma", iSize, FontStyle.Regular, GraphicsUnit.Pixel)

    'Windows Rectangle Structure
    <StructLayout(LayoutKind.Sequential)> _
    Structure Rect
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
    End Structure

    'Windows Message Constants
    Private Const WMSZ_LEFT = 1         'Left  edge
    Private Const WMSZ_TOP = 3          'Upper edge
    Private Const WMSZ_TOPLEFT = 4      'Upper-left corner
    Private Const WMSZ_TOPRIGHT = 5     'Upper-right corner
    Private Const WMSZ_RIGHT = 2        'Right edge
    Private Const WMSZ_BOTTOM = 6       'Bottom edge
    Private Const WMSZ_BOTTOMLEFT = 7   'Lower-left corner
    Private Const WMSZ_BOTTOMRIGHT = 8  'Lower-right corner

    'Windows Message
    Private Const WM_SIZING = 532

    'A blank constructor
    Public Sub New()
        '
        ' This call is required by the Windows Form Designer.
        '
        InitializeComponent()
        Me.DoubleBuffered = True
        sText = "TPResizeableLabel"
        oColor = Color.Black
        eAlignment = LabelTextAlignment.MiddleCenter

    End Sub

    'Property accessor for the LabelText (the text of the label)
    <DefaultValue(""), _
       Category("Appearance"), _
      Description("The text of the label.")> _
    Public Property LabelText() As String
        Get
            Return sText
        End Get
        Set(ByVal value As String)
            If (value = sText) Then Return
            sText = value
            If bHiddenForEmpty AndAlso Trim(sText) <> "" Then
                bHiddenForEmpty = False
                Me.Visible = True
            End If
            Invalidate()
        End Set
    End Property

    'Property accessor for the LabelTemplate (the minimum width of the label)
    <DefaultValue(""), _
      Category("Appearance"), _
      Description("String representing max width.")> _
    Public Property LabelTemplate() As String
        Get
            Return sTemplate
        End Get
        Set(ByVal value As String)
            If (value = sTemplate) Then Return
            sTemplate = value
            Invalidate()
        End Set
    End Property

    'Property accessor for LabelFont (The font of the label)
    <Category("Appearance"), _
      Description("Font style of the label."), _
      DefaultValue("")> _
      Public Property LabelFont() As Font
        Get
            Return oFont
        End Get
        Set(ByVal value As Font)
            ' Compared by reference. Paint and Resize both replace oFont, so only the family and
            ' style of an assigned font last.
            If (value Is oFont) Then Return
            oFont = value
            Invalidate()
        End Set
    End Property

    'Property accessor for LabelColor (color of the label)
    <Category("Appearance"), _
      Description("The color of the text.")> _
      Public Property LabelColor() As Color
        Get
            Return oColor
        End Get
        Set(ByVal value As Color)
            If (value = oColor) Then Return
            oColor = value
            Invalidate()
        End Set
    End Property

    'Property Accessor for LabelAlignment (align left, right or middle)
    <Category("Appearance"), _
      Description("The alignment of the text.")> _
    Public Property LabelAlignment() As LabelTextAlignment
        Get
            Return eAlignment
        End Get
        Set(ByVal value As LabelTextAlignment)
            If (eAlignment = value) Then Return
            eAlignment = value
            Invalidate()
        End Set
    End Property


    'Draws the text of the label, scaling the font to fit the control
    Private Sub TPResizableLabel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim iCount As Integer
        Dim oFormat As StringFormat = New StringFormat
        Dim totalLabelSize As SizeF


        'If the label is empty, make it invisible
        If sText Is Nothing OrElse Trim(sText) = "" Then
            Me.Visible = False
            bHiddenForEmpty = True
        Else
            Me.Visible = True
        End If


        oFormat.Alignment = StringAlignment.Center

        If (eAlignment = LabelTextAlignment.MiddleLeft) Then
            oFormat.Alignment = StringAlignment.Near
            oFormat.LineAlignment = StringAlignment.Center
        Else
            oFormat.Alignment = StringAlignment.Center
            oFormat.LineAlignment = StringAlignment.Center
        End If


        'Pick a string to use for testing and the initial font size
        Dim testString As String
        ' When a template is set, sizing is measured on it, so the font size does not change with
        ' the text.
        If sTemplate Is Nothing OrElse sTemplate = "" Then
            testString = sText
        Else
            testString = sTemplate
        End If
        If fontBrush IsNot Nothing Then fontBrush.Dispose()
        fontBrush = New SolidBrush(oColor)
        If (eAlignment = LabelTextAlignment.MiddleLeft) Then
            totalLabelSize = e.Graphics.MeasureString(testString, oFont, New PointF(0, 1000), oFormat)
        Else
            totalLabelSize = e.Graphics.MeasureString(testString, oFont, New PointF(1000, 1000), oFormat)
        End If
        iCount = 0
        Dim initialFontSize As Integer = CInt(oFont.Size)
        Dim startFont As Font = oFont

        'Increase font size by one until the string is 80% as wide as the Rectangle
        While ((totalLabelSize.Width / Me.Width < 0.8) Or (totalLabelSize.Height / Me.Height < 0.8)) AndAlso iCount < 100
            ReplaceFont(New Font(oFont.FontFamily, oFont.Size + 1.0F, oFont.Style, GraphicsUnit.Point), startFont)
            totalLabelSize = e.Graphics.MeasureString(testString, oFont, New SizeF(1000, 1000))
            iCount += 1
        End While

        'If the limit was reached, go back to the initial font size
        If (iCount = 100) Then
            ReplaceFont(New Font(oFont.FontFamily, initialFontSize, oFont.Style, GraphicsUnit.Point), startFont)
        End If

        'In case the font is too big, decrease font size until the string is less than 100% as wide as the rectangle
        iCount = 0
        ' Shrinks while the text overflows either dimension, stopping before size 0 because Font
        ' rejects a zero size.
        While ((totalLabelSize.Width / Me.Width > 1.0F) Or (totalLabelSize.Height / Me.Height > 1.0F)) AndAlso iCount < 100
            ' Breaks loops when font size reaches 0, even before iteration reaches 100
            If oFont.Size - 1.0F <= 0 Then
                Exit While
            End If
            ReplaceFont(New Font(oFont.FontFamily, oFont.Size - 1.0F, oFont.Style, GraphicsUnit.Point), startFont)

            totalLabelSize = e.Graphics.MeasureString(testString, oFont, New SizeF(1000, 1000))

            iCount += 1
        End While

        'Draw the text of the label
        If (eAlignment = LabelTextAlignment.MiddleLeft) Then
            ' MiddleLeft text starts 5 px from the left; other alignments are centred on Width/2 -
            ' 5.
            e.Graphics.DrawString(sText, oFont, fontBrush, 5.0F, CInt(Me.Height / 2), oFormat)

        Else
            e.Graphics.DrawString(sText, oFont, fontBrush, CInt(Me.Width / 2 - 5), CInt(Me.Height / 2), oFormat)
        End If


    End Sub


    'Sets oFont to newFont, disposing the previous font unless it is keepFont
    Private Sub ReplaceFont(ByVal newFont As Font, ByVal keepFont As Font)
        If oFont IsNot keepFont Then oFont.Dispose()
        oFont = newFont
    End Sub

    Private Sub TPResizableLabel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.SuspendLayout()
        Dim conversionFactor As Double
        Dim newFont As Font
        ' The font size works out to 0.0864 × Width pixels, clamped to 12-96: width 200 gives
        ' 17.28; widths under about 139 get 12 and widths over about 1111 get 96.
        conversionFactor = Me.Width * 0.3 / 100
        Dim newSize As Object = 24 * conversionFactor * 1.2 'use em square of font to determine size

        If newSize < 12 Then
            newSize = 12
        ElseIf newSize > 96 Then
            newSize = 96
        End If

        newFont = New Font(oFont.FontFamily, newSize, oFont.Style, GraphicsUnit.Pixel)
        ' Assigning to Integer rounds the size.
        iSize = newSize
        oFont = newFont
        Me.ResumeLayout()

    End Sub

    'Override the wndproc to keep the aspect ratio while sizing

    'The MyBase.WndProc statement allows you to ignore any incoming message 
    'and have the default windows processor handle it. It is done by calling 
    'MyBase.WndProc, passing the Message structure and returning, so that 
    'the code below isn't executed. If you process a message then you should 
    'leave out this line otherwise your message won't be handled.
    ' 

    Protected Overrides Sub WndProc( _
      ByRef m As System.Windows.Forms.Message)
        Static isFirstCall As Boolean = True

        ' Other messages go to the base handler; a handled WM_SIZING does not.
        If m.Msg = WM_SIZING And m.HWnd.Equals(Handle) Then
            Dim view_rectangle As Rect

            view_rectangle = CType(Marshal.PtrToStructure( _
                m.LParam, GetType(Rect)), Rect)

            Dim wide As Double = view_rectangle.right - _
                view_rectangle.left
            Dim high As Double = view_rectangle.bottom - _
                view_rectangle.top
            ' The dimension that is too small is enlarged: a 200×100 drag becomes 333×100, and a
            ' 200×40 drag becomes 200×60.
            If high / wide > aspect_ratio Then
                wide = high / aspect_ratio
            Else
                high = wide * aspect_ratio
            End If

            ' The edge opposite the dragged one stays put; the dragged edge moves to fit.
            If m.WParam.ToInt32 = WMSZ_TOP Or _
                m.WParam.ToInt32 = WMSZ_TOPLEFT Or _
                m.WParam.ToInt32 = WMSZ_TOPRIGHT _
                 Then
                view_rectangle.top = view_rectangle.bottom - CInt(high)
            Else
                view_rectangle.bottom = view_rectangle.top + CInt(high)
            End If

            If m.WParam.ToInt32 = WMSZ_LEFT Or _
              m.WParam.ToInt32 = WMSZ_TOPLEFT Or _
              m.WParam.ToInt32 = WMSZ_BOTTOMLEFT _
              Then
                view_rectangle.left = view_rectangle.right - CInt(wide)
            Else
                view_rectangle.right = view_rectangle.left + CInt(wide)
            End If

            ' Writing the rectangle back into lParam makes Windows use the corrected size.
            Marshal.StructureToPtr( _
                view_rectangle, m.LParam, True)
        Else
            MyBase.WndProc(m)
        End If
    End Sub


    End Class'TPResizableLabel
