Public Class TTInputBox

    Private _ValueToReturn As String

    Private _OriginalValue As String

    Private _AllowBlank As Boolean
    Private _InvalidChars() As Char

    Private _OKText As String
    Private _CancelText As String

    ''' <summary>
    ''' Shows the input box to the user and get the value the entered.
    ''' </summary>
    ''' <param name="Title">Form title.</param>
    ''' <param name="Description">Description on what to input.</param>
    ''' <param name="DefaultValue">Default value.</param>
    ''' <param name="AllowBlank">Indicates whether this input box allows blank values.</param>
    ''' <param name="ParentForm">The parent form</param>
    ''' <returns>Returns the value the user entered.</returns>
    Public Shared Function ShowForm(ByVal Title As String, ByVal Description As String, _
                                    Optional ByVal DefaultValue As String = "", _
                                    Optional ByVal AllowBlank As Boolean = False, _
                                    Optional ByVal ParentForm As Form = Nothing, _
                                    Optional ByVal InvalidChars() As Char = Nothing, _
                                    Optional ByVal okText As String = "OK", _
                                    Optional ByVal cancelText As String = "Cancel", _
                                    Optional ByVal NumberOfChars As Integer = -1) As String

        ' Missing or empty title or description returns Nothing, not an empty string, and no
        ' dialog is shown.
        If Title Is Nothing OrElse Title = "" OrElse Description Is Nothing OrElse Description = "" Then
            Return Nothing
        End If

        If DefaultValue Is Nothing Then
            DefaultValue = ""
        End If

        'we are creating the InputBox locally so that we can dispose of it before returning from this procedure.
        Dim objInputBox As New TTInputBox(Title, Description, DefaultValue, AllowBlank, InvalidChars, okText, cancelText, NumberOfChars)
        'show the input box.
        objInputBox.ShowDialog()

        Dim TempActiveForm As Form = Form.ActiveForm

        ' The value must be read before the form is disposed below.
        Dim RetValue As String = objInputBox.ValueToReturn

        'revive the parent or we will have the main form problem and make DraleZa never regain focus
        'until minimized and restored.
        If ParentForm IsNot Nothing Then
            ParentForm.Focus()
        End If

        If TempActiveForm IsNot Nothing Then
            TempActiveForm.Focus()
        End If

        ' A cancelled dialog always yields an empty string, so with AllowBlank set a caller cannot
        ' tell cancel from an accepted blank entry.
        If objInputBox.DialogResult = DialogResult.Cancel Then
            RetValue = ""
        End If

        'dispose of the input box when its dialog result.
        objInputBox.Dispose()

        'return the value.
        Return RetValue
    End Function

    ''' <summary>
    ''' Creates an instance of the input box object.
    ''' </summary>
    Private Sub New(ByVal Title As String, ByVal Description As String, ByVal DefaultValue As String, ByVal bAllowBlank As Boolean, ByVal InvalidChars() As Char, _
                    Optional ByVal okText As String = "OK", _
                    Optional ByVal cancelText As String = "Cancel", _
                    Optional ByVal NumberOfChars As Integer = -1)

        Me.InitializeComponent()

        ' Set result to cancel so closing the form counts as cancel.
        Me.DialogResult = DialogResult.Cancel

        ' Set title bar text and control label from description.
        _OKText = okText
        _CancelText = cancelText
        ' SetFormText reads both button captions, so they must be assigned before this call.
        Me.SetFormText()
        Me.Text = Title

        'resize the label containing text.
        Dim g As Graphics = Me.CreateGraphics()
        ' Text wider than 400 pixels wraps; a measured width of 380 gives a 390-wide label.
        Dim msSize As SizeF = g.MeasureString(Description, Me.lblDescription.Font, 400)
        g.Dispose()
        Me.lblDescription.Width = CType(msSize.Width + 10, Integer)
        Me.lblDescription.Height = CType(msSize.Height, Integer)
        Me.lblDescription.Text = Description

        Dim totalWidth As Integer
        totalWidth = Me.lblDescription.Width + (Me.lblDescription.Left * 2)

        ' Set main text box to default value.
        Me.txtInput.Text = DefaultValue
        Me._ValueToReturn = DefaultValue
        Me._OriginalValue = DefaultValue
        Me._AllowBlank = bAllowBlank
        Me._InvalidChars = InvalidChars

        ' -1 means leave the text box's own maximum length in place.
        If NumberOfChars <> -1 Then
            Me.txtInput.MaxLength = NumberOfChars
        End If
    End Sub

    Private Sub SetFormText()
        Me.btnOK.Text = _OKText
        Me.btnCancel.Text = _CancelText
    End Sub

    Public ReadOnly Property ValueToReturn() As String
        Get
            Return _ValueToReturn
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ReturnInput() Then
            Me.DialogResult = DialogResult.OK
            Me.Hide()
        Else
            'focus in the text box so they don't have to click into it to fix their error
            Me.txtInput.Focus()
            Return
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ReturnCancel()
    End Sub

    Private Sub TTInputBox_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not _AllowBlank Then
            ' While the value is empty and blanks are not allowed, the close still goes ahead:
            ' under Mono a modal form that is only hidden leaves the other windows disabled.
            If Me._ValueToReturn = Nothing Or Me._ValueToReturn = "" Then
                Return
            End If
        End If
    End Sub

    Private Sub TTInputBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.ReturnCancel()
        End If
    End Sub

    Private Sub ReturnCancel()
        ' Cancel restores the default value, which keeps FormClosing from seeing an edited or
        ' emptied entry.
        Me._ValueToReturn = Me._OriginalValue
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then

            ' On failure ReturnInput has already shown its message and the dialog stays open.
            If Me.ReturnInput() Then
                Me.DialogResult = DialogResult.OK
                Me.Hide()
                Return
            End If

        End If
    End Sub

    Private Function ReturnInput() As Boolean

        ' Trim is used only for the blank test; the stored value keeps its spaces, so "  a " is
        ' returned unchanged.
        If _AllowBlank OrElse Not String.IsNullOrEmpty(txtInput.Text.Trim()) Then
            Me._ValueToReturn = Me.txtInput.Text
        Else
            DradaVan.ShowForm("Name is a required field.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Return False
        End If

        ' The blank check runs first, so an empty entry reports the required-field message rather
        ' than the invalid-character one.
        If _InvalidChars Is Nothing OrElse Me.txtInput.Text.IndexOfAny(_InvalidChars) = -1 Then
            Return True
        Else
            DradaVan.ShowForm("Name contains invalid characters.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Return False
        End If

    End Function

    Private Sub TTInputBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
