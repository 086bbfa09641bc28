' A TextBox subclass that accepts only numeric input, keeps the value within a minimum and
' maximum, and shows a gray hint while empty. OnKeyPress sends each keystroke through NumbersOnly,
' which blocks the key. OnTextChanged clamps the text through ValidateValue. OnGotFocus records
' the current text and clears the hint. OnLostFocus validates, applies the blank rules, normalizes
' the number and puts the hint back. The shared flag bPlaceholderValue marks when the base text is
' the hint rather than a value, and bIgnoreChange lets one text change skip validation.
Imports System.ComponentModel

Public Class TTNumericBox
    Inherits TextBox

    ''' <summary>
    ''' The Minimum and Maximum setters reject a value that would cross the other bound, so dMin
    ''' never exceeds dMax.
    ''' </summary>
    Private dMin As Double = Double.MinValue
    Private dMax As Double = Double.MaxValue
    Private bDecimal As Boolean = False
    Private bAllowNoValue As Boolean = False
    Private bRevertOnBlank As Boolean = False
    ''' <summary>
    ''' Captured in OnGotFocus and read in OnLostFocus, together with whether the hint was showing
    ''' at that moment.
    ''' </summary>
    Private sOriginal As String = ""
    Private bOriginalPlaceholder As Boolean = False
    Private sPlaceholder As String = ""
    ''' <summary>
    ''' True while MyBase.Text holds the hint instead of user data; the Text getter then reports an
    ''' empty string.
    ''' </summary>
    Private bPlaceholderValue As Boolean = False
    Private bUsePlaceholder As Boolean = True
    Private eRevertAction As RevertType = RevertType.Zero
    Private bRemoveLeadingZeroes As Boolean = True

    ''' <summary>
    ''' RevertToPrevious and NoAction share values with OnFocusValue and LeaveBlank. OnLostFocus
    ''' gives only OnFocusValue and LeaveBlank their own handling; the other members end in the
    ''' blank-to-zero path.
    ''' </summary>
    Public Enum RevertType As Integer
        Zero = 0
        OnFocusValue = 1
        LastValidValue = 2
        LeaveBlank = 3
        RestoreToMinimum = 4
        RevertToPrevious = OnFocusValue
        NoAction = LeaveBlank
    End Enum

    <Description("RevertOnBlank")>
    <Category("TT Settings")>
    <DefaultValue(False)>
    Public Property RevertOnBlank As Boolean
        Get
            Return bRevertOnBlank
        End Get
        Set(value As Boolean)
            bRevertOnBlank = value
        End Set
    End Property

    <DefaultValue("")>
    <Category("TT Settings")>
    <Description("Placeholder Text")>
    Public Property PlaceHolderText As String
        Get
            Return sPlaceholder
        End Get
        Set(value As String)
            sPlaceholder = value
            If sPlaceholder = "" Then 'Clearing placeholder text, use to display value after browse.
                If bPlaceholderValue Then 'There was an existing placeholder value - removing it
                    MyBase.Text = ""
                End If
                bPlaceholderValue = False
            ElseIf MyBase.Text = "" OrElse bPlaceholderValue Then
                MyBase.Text = sPlaceholder
                bPlaceholderValue = True
                ForeColor = Color.Gray
            End If
        End Set
    End Property

    <Description("Use Placeholder Text")>
    <Category("TT Settings")>
    Public Property UsePlaceHolder As Boolean
        Get
            Return bUsePlaceholder
        End Get
        Set(value As Boolean)
            bUsePlaceholder = value
        End Set
    End Property

    <DefaultValue(False)>
    <Description("Validate numeric value if user presses Enter")>
    <Category("TT Settings")>
    Private bValidateOnEnter As Boolean = False

    Public Property ValidateOnEnter As Boolean
        Get
            Return bValidateOnEnter
        End Get
        Set(value As Boolean)
            bValidateOnEnter = value
        End Set
    End Property

    ''' <summary>
    ''' The setter first assigns the raw value and then, for an empty value with UsePlaceHolder on,
    ''' assigns the hint, so OnTextChanged can run twice.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            If bPlaceholderValue Then Return ""
            Return MyBase.Text

        End Get
        Set(value As String)
            bPlaceholderValue = False
            MyBase.Text = value
            If value = "" And bUsePlaceholder Then
                bPlaceholderValue = True
                MyBase.Text = sPlaceholder
                MyBase.ForeColor = Color.Gray
            Else
                bPlaceholderValue = False
                MyBase.ForeColor = Color.Black
            End If
        End Set
    End Property

    <Category("TT Settings")>
    <Description("Decimal Values allowed")>
    <DefaultValue(False)>
    Public Property AllowDecimal As Boolean
        Get
            Return bDecimal
        End Get
        Set(value As Boolean)
            bDecimal = value
        End Set
    End Property

    <Category("TT Settings")>
    <DefaultValue(RevertType.Zero)>
    <Description("Action to take on Lost Focus when Text field is blank")>
    Public Property BlankAction As RevertType
        Get
            Return eRevertAction
        End Get
        Set(ByVal value As RevertType)
            eRevertAction = value
        End Set
    End Property

    Private bValidateOnTextChange As Boolean = True

    <Category("TT Settings")>
    <Description("Validate on Text Change")>
    <DefaultValue(True)>
    Public Property ValidateOnTextChange As Boolean
        Get
            Return bValidateOnTextChange
        End Get
        Set(value As Boolean)
            bValidateOnTextChange = value
        End Set
    End Property

    <Description("Minimum Value allowed")>
    <DefaultValue(Double.MinValue)>
    <Category("TT Settings")>
    Public Property Minimum As Double
        Get
            Return dMin
        End Get
        Set(value As Double)
            ' The order of setting matters. With bounds 0..10, setting Minimum to 20 is silently
            ' ignored; set Maximum to 30 first, then Minimum to 20.
            If value > dMax Then Exit Property
            dMin = value
        End Set
    End Property

    <Description("Maximum Value Allowed")>
    <DefaultValue(Double.MaxValue)>
    <Category("TT Settings")>
    Public Property Maximum As Double
        Get
            Return dMax
        End Get
        Set(value As Double)
            If value < dMin Then Exit Property
            dMax = value
        End Set
    End Property

    <DefaultValue(False)>
    <Description("No Value (Blank) allowed")>
    <Category("TT Settings")>
    Public Property AllowNoValue As Boolean
        Get
            Return bAllowNoValue
        End Get
        Set(value As Boolean)

            bAllowNoValue = value
        End Set
    End Property

    Public ReadOnly Property Value As Double
        Get
            ' Reads the base text, so a hint, a blank box or non-numeric text yields 0 unless the
            ' hint itself parses as a number.
            If IsNumeric(MyBase.Text) Then
                Return CDbl(MyBase.Text)
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Controls whether OnLostFocus rewrites the text from its parsed Double, for example "007.50"
    ''' becomes "7.5".
    ''' </summary>
    Public Property RemoveLeadingZeroes As Boolean
        Get
            Return bRemoveLeadingZeroes
        End Get
        Set(value As Boolean)
            bRemoveLeadingZeroes = value
        End Set
    End Property

    Private bIgnoreChange As Boolean = False
    ''' <summary>
    ''' The flag is consumed by the next OnTextChanged, which then skips validation and does not
    ''' raise TextChanged.
    ''' </summary>
    Public Sub StampText(sText As String)
        'used to set a value that wasn't triggered by the user.
        bIgnoreChange = True
        Text = sText
    End Sub

    Public ReadOnly Property NoValue As Boolean
        Get
            If bAllowNoValue AndAlso Trim(MyBase.Text = "") Then
                Return True
            End If
            Return False
        End Get

    End Property

    ''' <summary>
    ''' When ValidateValue clamps the text, it assigns MyBase.Text and re-enters this method, so the
    ''' TextChanged handlers run for the corrected text before the outer call raises its own.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        If bIgnoreChange Then
            bIgnoreChange = False
            Exit Sub
        End If

        ' Temporary acceptance lets partial entries stand while typing. With Minimum 10, typing
        ' "1" toward "15" is kept because Val("1") > 0; OnLostFocus later clamps anything still
        ' below 10.
        If bValidateOnTextChange Then ValidateValue(True)

        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnLostFocus(e As System.EventArgs)
        ' RevertOnBlank takes precedence over BlankAction whenever the box is blank on leaving.
        If Trim(MyBase.Text) = "" AndAlso bRevertOnBlank Then
            ' Restores the text captured in OnGotFocus as it was. Validation and blank handling are
            ' skipped; a hint shown at focus is shown again.
            If MyBase.Text <> sOriginal Then
                ' Stops the restore from being validated or raising TextChanged.
                bIgnoreChange = True
                MyBase.Text = sOriginal
            End If
            If bOriginalPlaceholder Then
                bPlaceholderValue = True
                MyBase.ForeColor = Color.Gray
            End If
            bIgnoreChange = False
            MyBase.OnLostFocus(e)
            Exit Sub
        End If

        ' Clamps out-of-range text; blank text returns early and is handled by the steps below.
        ValidateValue()

        ' OnFocusValue puts back the text the box held when it took focus (a hint shown then counts
        ' as blank); LeaveBlank keeps the box empty.
        If Trim(MyBase.Text) = "" AndAlso eRevertAction = RevertType.OnFocusValue AndAlso Not bOriginalPlaceholder Then MyBase.Text = sOriginal
        If Trim(MyBase.Text) = "" AndAlso (bAllowNoValue OrElse eRevertAction = RevertType.LeaveBlank) Then
            MyBase.Text = ""
        ElseIf MyBase.Text = "*" Then
        ElseIf MyBase.Text = "" Then
            MyBase.Text = "0"
        Else
            Try
                If bRemoveLeadingZeroes Then
                    ' Assigning the Double back to Text formats it with the current culture,
                    ' dropping leading zeroes and trailing decimal zeroes.
                    MyBase.Text = CDbl(MyBase.Text)
                Else
                    ' Parsed only so that non-numeric text throws and falls through to the catch,
                    ' which sets "0".
                    Dim dValue As Double = MyBase.Text
                End If
            Catch
                MyBase.Text = "0"
            End Try
        End If

        ' Brings the hint back when leaving the box blank.
        If MyBase.Text = "" AndAlso sPlaceholder <> "" AndAlso bUsePlaceholder Then
            MyBase.Text = sPlaceholder
            bPlaceholderValue = True
            MyBase.ForeColor = Color.Gray
        End If

        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        ' The text is saved before the hint is cleared, so sOriginal may hold the hint;
        ' bOriginalPlaceholder records that.
        sOriginal = MyBase.Text
        bOriginalPlaceholder = bPlaceholderValue
        If bPlaceholderValue Then
            bPlaceholderValue = False
            MyBase.Text = ""
        End If
        ForeColor = Color.Black
        MyBase.OnGotFocus(e)
    End Sub

    ''' <summary>
    ''' Unparsable text counts as 0, so a lone "-" survives when Minimum is 0 or below but is
    ''' replaced by the minimum when it is positive. With Maximum 100, typing "150" becomes "100"
    ''' and the caret moves to the end. Any exception undoes the last edit.
    ''' </summary>
    Protected Sub ValidateValue(Optional bAcceptTemporaryValues As Boolean = False)
        Try
            Dim d As Double
            If MyBase.Text = "" Then
                d = 0
            Else
                Try
                    d = CDbl(MyBase.Text)
                Catch ex As Exception
                    d = 0
                End Try

            End If

            If Trim(MyBase.Text) = "" Then Exit Sub
            ' A leading separator typed alone gets a zero in front so the text stays numeric.
            If Trim(MyBase.Text) = "." Then
                MyBase.Text = "0."
                SelectionStart = TextLength
            ElseIf d > dMax Then
                MyBase.Text = dMax
                SelectionStart = TextLength
            ElseIf d < dMin Then
                If bAcceptTemporaryValues AndAlso dMin > 0 AndAlso Val(MyBase.Text) > 0 Then

                Else
                    MyBase.Text = dMin
                    SelectionStart = TextLength
                End If
            End If
        Catch
            Undo()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True to block the key, since OnKeyPress stores the result in e.Handled.
    ''' </summary>
    Private Function NumbersOnly(pstrChar As Char) As Boolean
        'Early check for ENTER keypress - getting TextBox to trigger OkButton.Click
        If Asc(pstrChar) = Keys.Enter Then
            ' Enter is passed on unblocked after optional validation.
            If bValidateOnEnter Then ValidateValue()
            Return False
        End If
        ' Static in an instance method keeps one value per control, read once from the culture
        ' current at the first keystroke.
        Static strDecSeparator As String = ""
        If strDecSeparator = "" Then strDecSeparator = Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        'Used to handle pasting text
        If Not IsNumeric(MyBase.Text) AndAlso MyBase.Text <> "-" Then
            SelectionStart = 0
            SelectionLength = Text.Length
        End If
        Dim selectionStartPosition As Integer = SelectionStart
        Dim selectionLengthPosition As Integer = SelectionLength

        'Handle the '-' character
        If Convert.ToString(pstrChar) = "-" OrElse Convert.ToString(pstrChar) = "+" Then
            If dMin < 0 Then
                If Not MyBase.Text.StartsWith("-") Then
                    MyBase.Text = Text.Insert(0, "-")
                    selectionStartPosition += 1
                Else
                    MyBase.Text = MyBase.Text.Remove(0, 1)
                    selectionStartPosition -= 1
                End If
                ' Removing the sign with the caret at 0 would give position -1, so the selection
                ' is left as the base control set it.
                If selectionStartPosition = -1 Then
                    Return True
                End If
                SelectionStart = selectionStartPosition
                SelectionLength = selectionLengthPosition
                Return True
            Else
                Return True
            End If

        Else
            ' Keeps typed digits after the minus sign instead of before it.
            If MyBase.Text.StartsWith("-") AndAlso selectionStartPosition = 0 AndAlso
                selectionLengthPosition = 0 Then
                SelectionStart = 1
            End If
        End If

        If Convert.ToString(pstrChar) = strDecSeparator Then
            If Not bDecimal Then Return True
            ' Allows the separator only if decimals are enabled and none is present yet, because
            ' InStr returns 0 when it is absent.
            Return InStr(MyBase.Text, strDecSeparator) <> 0
        End If
        ' Only digits and control keys (Backspace, clipboard shortcuts) get through.
        Return Not Char.IsControl(pstrChar) AndAlso IIf(IsNumeric(pstrChar), False, True)
    End Function

    Protected Overrides Sub OnKeyPress(e As System.Windows.Forms.KeyPressEventArgs)
        ' Blocked keys never reach the base KeyPress handlers.
        e.Handled = NumbersOnly(e.KeyChar)
        If Not e.Handled Then
            MyBase.OnKeyPress(e)
        End If
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        ' Leave adds nothing here; range and blank handling happen in OnLostFocus.
        MyBase.OnLeave(e)
    End Sub

End Class
