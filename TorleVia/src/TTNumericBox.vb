''' <summary>
''' A numeric text box that allows you to set the minimum and maximum numbers,
''' an option to allow decimals, and specify what happens if the user puts
''' in something not a number.
''' </summary>
Public Class TTNumericBox
    Inherits TextBox

#Region "Public Enums"

    ''' <summary>
    ''' Applied on lost focus when the text is blank; LeaveBlank leaves the text as typed.
    ''' </summary>
    Public Enum RevertType As Integer
        Zero = 0
        OnFocusValue = 1
        LastValidValue = 2
        LeaveBlank = 3
    End Enum

#End Region

    ''' <summary>
    ''' These defaults leave the range effectively open at both ends.
    ''' </summary>
    Private dMin As Double = Double.MinValue 'Default Minimum Value
    Private dMax As Double = Double.MaxValue 'Default Maximum Value
    Private bDecimal As Boolean = False
    Private eRevertAction As RevertType = RevertType.Zero
    Private dFocusValue As Double = 0
    Private dLastValidValue As Double = 0
    Private bValidateOnTextChange As Boolean = True

    <System.ComponentModel.Category("TT Settings")> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("Validate numeric value if user presses Enter")> _
    Private bValidateOnEnter As Boolean = False


    Public Sub New()
    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' Determines what to do with the shown value when the box has no data
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("TT Settings")> _
    <System.ComponentModel.Description("Action to take on Lost Focus when Text field is blank")> _
    <System.ComponentModel.DefaultValue(RevertType.Zero)> _
    Public Property BlankAction() As RevertType
        Get
            Return eRevertAction
        End Get
        Set(ByVal value As RevertType)
            eRevertAction = value
        End Set
    End Property

    ''' <summary>
    ''' Allow decimal values
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("Decimal Values allowed")> _
    <System.ComponentModel.Category("TT Settings")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property AllowDecimal() As Boolean
        Get
            Return bDecimal
        End Get
        Set(ByVal value As Boolean)
            bDecimal = value
        End Set
    End Property

    ''' <summary>
    ''' whether or not to validate on text change (if false, validated on lost focus)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("TT Settings")> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.Description("Validate on Text Change")> _
    Public Property ValidateOnTextChange() As Boolean
        Get
            Return bValidateOnTextChange
        End Get
        Set(ByVal value As Boolean)
            bValidateOnTextChange = value
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the minimum value allowed in the field.
    ''' If a user enters a number smaller than this value, it
    ''' will be set to the minimum number defined here.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("TT Settings")> _
    <System.ComponentModel.Description("Minimum Value allowed")> _
    <System.ComponentModel.DefaultValue(Double.MinValue)> _
    Public Property Minimum() As Double
        Get
            Return dMin
        End Get
        Set(ByVal value As Double)
            ' A minimum above the current maximum is ignored without error, so set Maximum
            ' first when moving the range upward.
            If value > dMax Then
                Exit Property
            End If
            dMin = value
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the maximum value allowed in the field. 
    ''' If a user enters a number larger than this value,
    ''' it will be set to the maximum value defined here.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("TT Settings")> _
    <System.ComponentModel.Description("Maximum Value Allowed")> _
    <System.ComponentModel.DefaultValue(Double.MaxValue)> _
    Public Property Maximum() As Double
        Get
            Return dMax
        End Get
        Set(ByVal value As Double)
            ' A maximum below the current minimum is ignored without error, so set Minimum
            ' first when moving the range downward.
            If value < dMin Then
                Exit Property
            End If
            dMax = value
        End Set
    End Property

    ''' <summary>
    ''' Validate the numeric value when the user presses Enter
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ValidateOnEnter() As Boolean
        Get
            Return bValidateOnEnter
        End Get
        Set(ByVal value As Boolean)
            bValidateOnEnter = value
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            'if the input text is the same as the current, prevents the cursor
            'from jumping to the end of the text
            If Me.Focused = True Then
                ' IsNot compares references, so the assignment is skipped only when the same
                ' string instance is passed back.
                If value IsNot MyBase.Text Then
                    MyBase.Text = value
                End If
            Else
                'the control doesnt have focus, so we SHOULD be safe
                MyBase.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is what you want to use to get the numeric value from the
    ''' text box. This will take the string in the text box and
    ''' attempt to convert it to the desired double value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Value() As Double
        Get
            ' Val reads the leading number using "." as the separator. Text that is neither
            ' numeric nor blank gives 0.
            If IsNumeric(Me.Text) Then
                Return Val(Me.Text)
            Else
                Select Case Trim(Me.Text)
                    Case Is = ""
                        ' LeaveBlank also returns 0; use NoValue to tell an empty box from a
                        ' zero.
                        Select Case eRevertAction
                            Case RevertType.Zero
                                Return 0
                            Case RevertType.LastValidValue
                                Return dLastValidValue
                            Case RevertType.OnFocusValue
                                Return dFocusValue
                            Case RevertType.LeaveBlank
                                Return 0
                            Case Else
                                Return 0
                        End Select

                    Case Else
                        Return 0
                End Select

            End If
        End Get
    End Property

    ''' <summary>
    ''' Checks the state of the NumericBox to see if the RevertAction property
    ''' is set to RevertType.LeaveBlank, and if it is, if the Text property
    ''' is really empty or not
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NoValue() As Boolean
        Get
            ' For any other BlankAction the getter falls through and returns the Boolean
            ' default, False.
            If eRevertAction = RevertType.LeaveBlank Then
                If Trim(Me.Text) = "" Then Return True
                Return False
            End If

        End Get
    End Property

#End Region

#Region "Overridden methods"

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' Swallows exactly one change without validating it or raising TextChanged. OnLostFocus
        ' clears the flag after its revert if no change used it up.
        If bIgnoreChange = True Then
            bIgnoreChange = False
            Exit Sub
        End If
        ' A clamp inside ValidateValue sets Text and re-enters this method before this call
        ' raises its own event.
        If bValidateOnTextChange = True Then ValidateValue(True)
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        ValidateValue()
        ' Set only after ValidateValue, so a clamp still runs through OnTextChanged and the
        ' flag covers only the revert below.
        bIgnoreChange = True
        ' Text made only of signs, points and spaces, such as "-" or "-.", counts as blank
        ' here, even though ValidateValue has already run on it.
        If Trim(Me.Text.Replace("-", "").Replace(".", "")) = "" Then
            Select Case eRevertAction
                Case RevertType.Zero
                    Me.Text = 0
                Case RevertType.LastValidValue
                    Me.Text = dLastValidValue
                Case RevertType.OnFocusValue
                    Me.Text = dFocusValue
                ' The text is left as it is, so a stray "-" or "." stays. Value then returns
                ' 0, and NoValue is True only when the text is blank after trimming.
                Case RevertType.LeaveBlank
                Case Else
                    Me.Text = 0
            End Select
        End If
        bIgnoreChange = False

        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        'Store a copy of the value
        If IsNumeric(Me.Text) Then dFocusValue = Val(Me.Text)
        bIgnoreChange = False
        MyBase.OnGotFocus(e)
    End Sub

#End Region

    Private bIgnoreChange As Boolean = False

    Protected Sub ValidateValue(Optional ByVal bAcceptTemporaryValues As Boolean = False)
        Try
            ' Blank text leaves the last valid value unchanged.
            If Trim(Me.Text) = "" Then Exit Sub

            If Val(Me.Text) > dMax Then
                'got too much
                Me.Text = dMax
                ' The caret is put after the clamped number because assigning Text resets it.
                Me.SelectionStart = Me.TextLength
            ElseIf Val(Me.Text) < dMin Then
                ' While typing, a positive entry below a positive minimum is left alone and not
                ' recorded. With a minimum of 10, typing "2" on the way to "25" is not forced to
                ' 10. Leaving the box clamps it.
                If bAcceptTemporaryValues AndAlso dMin > 0 AndAlso Val(Me.Text) > 0 Then Exit Sub
                'got too little
                Me.Text = dMin
                Me.SelectionStart = Me.TextLength
            End If

            ' Records the value after clamping; with Maximum 100, typing 150 stores 100.
            dLastValidValue = Val(Me.Text)
        Catch
            ' Any exception while parsing or clamping undoes the last edit and leaves the last
            ' valid value as it was.
            Me.Undo()
        End Try
    End Sub

    Private bRaiseTextChangeAnyway As Boolean = False
    ''' <summary>
    ''' Returns True when the key should be swallowed and False when the TextBox may insert it,
    ''' so every early Return True discards the keystroke.
    ''' </summary>
    Private Function NumbersOnly(ByVal pstrChar As Char) As Boolean
        ' The caret and selection are read before any edit, because assigning Text resets
        ' them.
        Dim iCurrentLocation As Integer = Me.SelectionStart
        Dim iCurrentLength As Integer = Me.SelectionLength
        Dim strChar As String

        If Me.ReadOnly = True Then Return True

        bRaiseTextChangeAnyway = False
        strChar = Convert.ToString(pstrChar)

        ' Both - and + toggle the leading sign, and only when Minimum is negative; otherwise
        ' the key is dropped. For example, "12" with the caret at 2 becomes "-12" with the
        ' caret at 3.
        If strChar = "-" OrElse strChar = "+" Then
            'User typed a - or +, either adding or removing a negative sign
            If dMin < 0 Then
                If Not Me.Text.StartsWith("-") Then
                    Me.Text = Me.Text.Insert(0, "-")
                    iCurrentLocation += 1
                Else
                    Me.Text = Me.Text.Remove(0, 1)
                    iCurrentLocation -= 1
                End If

                bRaiseTextChangeAnyway = True

                ' The caret was in front of the removed sign, so the selection is left where
                ' the Text assignment put it.
                If iCurrentLocation = -1 Then
                    Return True
                End If

                Me.SelectionStart = iCurrentLocation
                Me.SelectionLength = iCurrentLength
                Return True

            Else
                Return True
            End If

        End If


        ' Keeps typed digits after a leading minus sign instead of in front of it.
        If Me.Text.StartsWith("-") AndAlso iCurrentLocation = 0 AndAlso iCurrentLength = 0 Then
            Me.SelectionStart = 1
        End If

        ' A point is dropped when decimals are off or when the text already holds one, even if
        ' that point sits inside the selection being replaced.
        If strChar = "." Then
            If bDecimal = False Then Return True
            If InStr(Me.Text, ".") Then
                Return True
            Else
                Return False
            End If
        End If


        ' Control keys (Backspace, clipboard shortcuts) are not range-checked here; shortened or
        ' pasted text is clamped by ValidateValue on text change or on lost focus.
        If Not Char.IsControl(pstrChar) Then

            If IsNumeric(pstrChar) Then

                ' Builds the text as it would read once the key replaces the current
                ' selection; for example, "45" with the caret at 1 and "9" typed gives "495".
                strChar = Me.Text.Substring(0, Me.SelectionStart) & strChar & Me.Text.Substring(Me.SelectionStart + Me.SelectionLength)
                ' A candidate outside the range replaces the whole text with the bound and
                ' drops the key. With Maximum 100, typing 0 after "50" leaves "100". With
                ' Minimum 10, typing 0 into an empty box gives "10", while typing 2 is kept,
                ' as more digits may follow.
                If Val(strChar) > Maximum Then
                    Me.Text = Maximum
                    Return True
                ElseIf Val(strChar) < Minimum AndAlso Not (Minimum > 0 AndAlso Val(strChar) > 0) Then
                    Me.Text = Minimum
                    Return True
                Else
                    Return False

                End If


            Else
                'Not Numeric
                Return True
            End If
        Else
            'If it is a control key, such as Backspace, allow it
            Return False
        End If

    End Function

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' When Handled is True, the TextBox does not insert the character.
        e.Handled = NumbersOnly(e.KeyChar)

        If Not e.Handled Then MyBase.OnKeyPress(e)

        ' Calls the base handler directly, so this event skips ValidateValue and the ignore
        ' flag.
        If bRaiseTextChangeAnyway Then MyBase.OnTextChanged(New EventArgs)

    End Sub

    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)

        MyBase.OnLeave(e)
    End Sub

    Private Sub TTNumericBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.Enter) OrElse (e.KeyCode = Keys.Return) Then
            If bValidateOnEnter Then 'check If we should validate numerics on the user pressing the Enter key.
                ' Runs the whole lost-focus path, including the blank revert and the LostFocus
                ' event, while the control keeps focus.
                Me.OnLostFocus(New EventArgs)
            End If
        End If
    End Sub

End Class
