' Supplies ToolStrip colors from the shared TPStyle instance: TPMenuRenderer is a professional
' renderer built around a TPColorTable. That table's overridden properties pass FormBackColor
' through TPStyle.LightenColor or TPStyle.DarkenColor at fixed percentages, and several also
' branch on FlatStyle. Each property reads the style again whenever the renderer asks, so a
' changed FormBackColor or FlatStyle shows on the next repaint.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class TPMenuRenderer
    Inherits ToolStripProfessionalRenderer
    Public Sub New()
        ' The color table is fixed at construction; the renderer queries its properties while
        ' painting.
        MyBase.New(New TPColorTable())
    End Sub
End Class
Friend Class TPColorTable
    Inherits ProfessionalColorTable

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property SeparatorDark() As Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 50)
        End Get
    End Property
    Public Overrides ReadOnly Property SeparatorLight() As Color
        Get
            ' Built from SeparatorDark rather than FormBackColor, so the light line is a further
            ' LightenColor step from the dark one.
            Return TPStyle.LightenColor(Me.SeparatorDark, 70)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemSelected() As Color
        Get
            ' Non-flat styles return a color with alpha 0, so painting with it adds nothing.
            If TPStyle.GetInstance.FlatStyle Then
                Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 75)
            Else
                ' transparent
                Return Color.FromArgb(0, 0, 0, 0)
            End If
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 50)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 50)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 50)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle() As Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 50)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 50)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuBorder() As Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 25)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemBorder() As Color
        Get
            ' Flat styles pass FormBackColor through LightenColor at 50, other styles through
            ' DarkenColor at 25.
            If TPStyle.GetInstance.FlatStyle Then
                Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 50)
            Else
                Return TPStyle.DarkenColor(TPStyle.GetInstance.FormBackColor, 25)
            End If
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
        Get
            ' Flat styles begin the image margin at FormBackColor itself instead of a lightened
            ' shade.
            If TPStyle.GetInstance.FlatStyle Then
                Return TPStyle.GetInstance.FormBackColor

            Else
                Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 60)
            End If
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 20)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 30)
        End Get
    End Property

End Class
