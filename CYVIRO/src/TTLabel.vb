''' <summary>
''' A label that sets its text color when built, from TTStyle.TextColor applied to the shared
''' style's form back color, and listens to that style until it is disposed.
''' </summary>
Public Class TTLabel

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Set Color
        Dim newForeColor As Color = TTStyle.TextColor(tpStyle.FormBackColor)
        If newForeColor <> Me.ForeColor Then
            Me.ForeColor = newForeColor
        End If

    End Sub

    Private WithEvents tpStyle As TTStyle = TTStyle.GetInstance

    Private Sub handleBackColorChanged(ByVal newColor As Color) Handles tpStyle.BackColorChanged

        Dim newForeColor = TTStyle.TextColor(newColor)
        If (newForeColor = newColor) Then
        Else
        End If
    End Sub

    Private Sub handleDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        ' Setting the WithEvents field to Nothing detaches the BackColorChanged handler from the
        ' shared style.
        tpStyle = Nothing
    End Sub

End Class
