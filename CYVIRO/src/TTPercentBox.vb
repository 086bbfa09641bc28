' Makes a text box act as a percentage entry whose range defaults to 0–100. Digit keys without
' Ctrl or Alt reach the base KeyDown handler, and of the other keys only Tab does. The remaining
' keys OnKeyDown handles edit the text directly. The range is consulted only when a sign key adds
' or removes a leading minus. Emptied text is replaced by a selected "0".
Imports System.Windows.Forms
Public Class TTPercentBox
    Inherits TextBox
    Private dMin As Double
    Private dMax As Double

    Sub New()

        dMin = 0.0
        dMax = 100.0


    End Sub

    <System.ComponentModel.CategoryAttribute("TT Settings"), _
    System.ComponentModel.Description("Minimum Value allowed"), _
    System.ComponentModel.DefaultValue(0)> _
    Public Property Minimum() As Double
        Get
            Return dMin
        End Get

        Set(ByVal Value As Double)
            ' A Minimum above Maxiumum, or a Maxiumum below Minimum, is dropped without notice.
            If Value > dMax Then Exit Property

            dMin = Value

        End Set
    End Property

    <System.ComponentModel.Category("TT Settings"), _
     System.ComponentModel.Description("Maximum Value Allowed"), _
     System.ComponentModel.DefaultValue(100)> _
    Public Property Maxiumum() As Double
        Get
            Return dMax
        End Get
        Set(ByVal Value As Double)
            If Value < dMin Then Exit Property
            dMax = Value
        End Set
    End Property


    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' The "0" assignment re-enters this method with non-empty text, so it stops after one
        ' pass; selecting it lets the next digit replace it.
        If Me.Text = "" Then
            Me.Text = "0"
            Me.SelectAll()

        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        If (e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D9) OrElse (e.KeyCode >= Keys.NumPad0 AndAlso e.KeyCode <= Keys.NumPad9) Then
            If e.Control = False AndAlso e.Alt = False Then
                MyBase.OnKeyDown(e)
            End If


        Else
            Select Case e.KeyCode
                Case Keys.Subtract
                    ' Keypad minus inserts a leading "-" only when Minimum is negative and none is
                    ' there; keypad plus removes one unless Maxiumum is negative.
                    If dMin >= 0 Then
                    ElseIf Me.Text.StartsWith("-") Then
                    Else
                        Me.SelectionStart = 0
                        Me.SelectionLength = 0
                        Me.SelectedText = "-"
                    End If
                Case Keys.Add
                    If dMax < 0 Then
                    ElseIf Me.Text.StartsWith("-") Then
                        Me.SelectionStart = 0
                        Me.SelectionLength = 1
                        Me.SelectedText = ""
                    End If
                Case Keys.Delete
                    Me.Text = 0
                    Me.SelectAll()
                ' Page Up and Right add 10, Page Down and Left subtract 10, and Up and Down step
                ' by 1, each from the Val of the text; e.g. "45" with Up becomes "46", fully
                ' selected.
                Case Keys.Prior
                    Me.Text = Val(Me.Text) + 10
                    Me.SelectAll()
                Case Keys.Next
                    Me.Text = Val(Me.Text) - 10
                    Me.SelectAll()
                Case Keys.Tab
                    MyBase.OnKeyDown(e)
                Case Keys.Up
                    Me.Text = Val(Me.Text) + 1
                    Me.SelectAll()
                Case Keys.Down
                    Me.Text = Val(Me.Text) - 1
                    Me.SelectAll()
                Case Keys.Left
                    Me.Text = Val(Me.Text) - 10
                    Me.SelectAll()
                Case Keys.Right
                    Me.Text = Val(Me.Text) + 10
                    Me.SelectAll()
            End Select

        End If

    End Sub


    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)

    End Sub

End Class
