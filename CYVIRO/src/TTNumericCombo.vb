' Restricts a combo box's text to numbers within Minimum and Maximum. OnKeyPress filters keys
' through NumbersOnly, where True means reject. When ValidateOnTextChange is set, ValidateValue
' clamps the text on each change; it clamps again on losing focus, when numeric text is also
' rewritten in its Val form. Blank text skips clamping, and NoValue reports it only when
' AllowNoValue is set.
Imports System.Windows.Forms
Public Class TTNumericCombo
    Inherits ComboBox

    Private dMin As Double, dMax As Double
    Private bDecimal As Boolean, bAllowNoValue As Boolean
    Private bValidateOnTextChange As Boolean
    ''' <summary>
    ''' When True, the next OnTextChanged clears it and returns without validating or calling the
    ''' base method, so that one change raises no TextChanged.
    ''' </summary>
    Private bIgnoreChange As Boolean
    Private bRaiseTextChangeAnyway As Boolean

    Public Sub New()
        dMin = Double.MinValue
        dMax = Double.MaxValue
        bDecimal = False
        bAllowNoValue = False
        bValidateOnTextChange = True
        bIgnoreChange = False
        bRaiseTextChangeAnyway = False
    End Sub

    <System.ComponentModel.Category("TT Settings"), _
      System.ComponentModel.DefaultValue(False), _
      System.ComponentModel.Description("Decimal Values allowed")> _
      Public Property AllowDecimal() As Boolean
        Get
            Return bDecimal
        End Get
        Set(ByVal Value As Boolean)
            bDecimal = Value
        End Set
    End Property


    <System.ComponentModel.Category("TT Settings"), _
        System.ComponentModel.DefaultValue(True), _
        System.ComponentModel.Description("Validate on Text Change")> _
        Public Property ValidateOnTextChange() As Boolean
        Get
            Return bValidateOnTextChange
        End Get
        Set(ByVal Value As Boolean)
            bValidateOnTextChange = Value
        End Set
    End Property

    <System.ComponentModel.Category("TT Settings"), _
      System.ComponentModel.DefaultValue(Double.MinValue), _
      System.ComponentModel.Description("Minimum Value allowed")> _
    Public Property Minimum() As Double
        Get
            Return dMin
        End Get

        Set(ByVal Value As Double)
            ' A Minimum above Maximum is dropped silently, as is a Maximum below Minimum, so order
            ' matters: to move 0–10 to 20–30, set Maximum to 30 first, because Minimum 20 set
            ' first is ignored since 20 > 10.
            If Value > dMax Then Exit Property
            dMin = Value
        End Set
    End Property

    <System.ComponentModel.Category("TT Settings"), _
      System.ComponentModel.DefaultValue(Double.MaxValue), _
      System.ComponentModel.Description("Maximum Value Allowed")> _
    Public Property Maximum() As Double
        Get
            Return dMax
        End Get
        Set(ByVal Value As Double)
            If Value < dMin Then Exit Property

            dMax = Value

        End Set
    End Property

    <System.ComponentModel.Category("TT Settings"), _
      System.ComponentModel.DefaultValue(False), _
      System.ComponentModel.Description("No Value (Blank) allowed")> _
    Public Property AllowNoValue() As Boolean
        Get
            Return bAllowNoValue
        End Get
        Set(ByVal Value As Boolean)
            bAllowNoValue = Value
        End Set
    End Property

    Public ReadOnly Property Value() As Double
        Get
            ' Val reads the text as a number, e.g. "12.5" gives 12.5; blank or other text
            ' IsNumeric rejects gives 0.
            If IsNumeric(Me.Text) Then
                Value = Val(Me.Text)
            Else
                Value = 0.0
            End If
        End Get
    End Property

    Public ReadOnly Property NoValue() As Boolean
        Get
            If bAllowNoValue AndAlso Trim(Me.Text) = "" Then
                NoValue = True
            Else
                NoValue = False
            End If
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)

        If bIgnoreChange Then
            bIgnoreChange = False
            Exit Sub
        End If

        ' Clamping assigns Text, which re-enters this method; the clamped value is in range, so
        ' the second pass changes nothing.
        If bValidateOnTextChange Then
            ValidateValue()
        End If

        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        ValidateValue()

        ' Lets the rewrite below, e.g. "007.50" becoming "7.5", skip validation and TextChanged;
        ' the flag is cleared afterwards in case the assignment raised no change and left it set.
        bIgnoreChange = True
        If Trim(Me.Text) = "" AndAlso bAllowNoValue Then
            Me.Text = ""
        ElseIf IsNumeric(Me.Text) Then
            Me.Text = Val(Me.Text)
        End If
        bIgnoreChange = False

        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)

        MyBase.OnResize(e)

        If (Me.Focused = False) Then
            Me.SelectionLength = 0
        End If
    End Sub


    Protected Sub ValidateValue()
        Try
            If Trim(Me.Text) = "" Then
                Exit Sub
            End If

            ' E.g. with Maximum 100, "150" becomes "100" with the caret at 3; text Val can't read
            ' counts as 0, so "abc" with Minimum 5 becomes "5". Any exception is swallowed.
            If (Val(Me.Text) > dMax) Then
                Me.Text = dMax
                Me.SelectionStart = Me.Text.ToString.Length
            ElseIf (Val(Me.Text) < dMin) Then
                Me.Text = dMin
                Me.SelectionStart = Me.Text.ToString.Length
            End If

        Catch
        End Try

    End Sub

    Private Function NumbersOnly(ByVal pstrChar As Char) As Boolean
        Dim iSelection As Integer, iSelectLen As Integer
        iSelection = Me.SelectionStart
        iSelectLen = Me.SelectionLength
        bRaiseTextChangeAnyway = False

        ' Both '-' and '+' toggle a leading minus when Minimum is negative and are otherwise
        ' ignored; the sign key itself is always rejected. E.g. "12" with the caret at 2 becomes
        ' "-12" with the caret at 3.
        If System.Convert.ToString(pstrChar) = "-" OrElse System.Convert.ToString(pstrChar) = "+" Then
            If dMin < 0 Then
                If Not (Me.Text.StartsWith("-")) Then
                    Me.Text = Me.Text.Insert(0, "-")
                    iSelection = iSelection + 1
                Else
                    Me.Text = Me.Text.Remove(0, 1)
                    iSelection = iSelection - 1
                End If

                bRaiseTextChangeAnyway = True

                ' Removing the minus with the caret at 0 leaves -1, so the selection is not
                ' restored.
                If iSelection = -1 Then Return True

                Me.SelectionStart = iSelection
                Me.SelectionLength = iSelectLen

                Return True
            Else
                Return True
            End If
        End If

        ' Moves the caret past a leading minus so a typed digit lands after the sign.
        If (Me.Text.StartsWith("-")) AndAlso ((iSelection = 0) AndAlso iSelectLen = 0) Then Me.SelectionStart = 1

        ' A point is accepted only when AllowDecimal is set and Text has no point yet.
        If System.Convert.ToString(pstrChar) = "." Then
            If Not bDecimal Then
                Return True
            Else
                If InStr(Me.Text, ".") Then Return True
            End If
            Return False
        End If

        ' Digits and control keys (Backspace, clipboard shortcuts) are accepted, since the
        ' function's default return is False; any other character is rejected.
        If Not Char.IsControl(pstrChar) Then
            NumbersOnly = IIf(IsNumeric(pstrChar), False, True)
        End If
    End Function

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' A rejected key skips the base handler, so no KeyPress event is raised for it.
        e.Handled = NumbersOnly(e.KeyChar)

        If e.Handled = False Then MyBase.OnKeyPress(e)

        ' A sign toggle rewrote Text in code, so TextUpdate is raised to report that edit.
        If bRaiseTextChangeAnyway Then
            MyBase.OnTextUpdate(New EventArgs)
        End If

    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        MyBase.OnLeave(e)
    End Sub
End Class
