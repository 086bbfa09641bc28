''' <summary>
''' Keeps the label's fore color matched to the shared TPStyle: the constructor derives it once, and
''' each style BackColorChanged event re-derives it from the new color.
''' </summary>
Public Class TPLabel
    Private WithEvents labelStyle As TPStyle = TPStyle.GetInstance
    Public Sub New()

        InitializeComponent()
        ' Fore color follows the style's form background, not this label's own BackColor;
        ' BackColorChanged re-derives it.
        Dim newForeColor As Color = TPStyle.TextColor(labelStyle.FormBackColor)
        If newForeColor <> Me.ForeColor Then
            Me.ForeColor = newForeColor
        End If

    End Sub
    Private Sub handleBackColorChanged(ByVal newColor As Color) Handles labelStyle.BackColorChanged

        Dim newForeColor As Color = TPStyle.TextColor(newColor)
        If newForeColor <> newColor Then
            Me.ForeColor = newForeColor
        End If


    End Sub

    Private Sub handleDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        ' Setting a WithEvents field to Nothing unhooks the Handles handler, so the shared style
        ' stops calling this disposed label.
        labelStyle = Nothing
    End Sub

End Class
