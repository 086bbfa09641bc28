Public Class TTPrompt

    ''' <summary>
    ''' used for returning which button was pressed from a prompt dialog
    ''' </summary>
    Public Enum ePromptResults
        Button1
        Button2
        Button3
    End Enum

    Public Shared Function ShowForm(ByVal message As String, Optional ByVal title As String = "", Optional ByVal buttonOneText As String = "OK", Optional ByVal buttonTwoText As String = "Cancel", Optional ByVal buttonThreeText As String = Nothing, Optional ByVal owner As Form = Nothing) As ePromptResults
        Dim newPrompt As New TTPrompt(message, title, buttonOneText, buttonTwoText, buttonThreeText)
        newPrompt.ShowDialog(owner)
        ' ShowDialog does not dispose the form, so the result is copied out before the form is
        ' disposed here.
        Dim result As ePromptResults = newPrompt.m_Result
        newPrompt.Dispose()
        Return result
    End Function

    Private Sub New(ByVal message As String, Optional ByVal Title As String = "", Optional ByVal buttonOneText As String = "OK", Optional ByVal buttonTwoText As String = "Cancel", Optional ByVal buttonThreeText As String = Nothing)

        InitializeComponent()

        Me.Text = Title
        lblMessage.Text = message

        btnOne.Text = buttonOneText
        
        ' Nothing hides the button and its spacer; an empty string still shows an empty button.
        If Not IsNothing(buttonTwoText) Then
            btnTwo.Text = buttonTwoText
        Else
            btnTwo.Visible = False
            pnlSpacer2.Visible = False
        End If

        If Not IsNothing(buttonThreeText) Then
            btnThree.Text = buttonThreeText
        Else
            btnThree.Visible = False
            pnlSpacer1.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' now that we know the biggest control on the form, we can set the size of the form relative to the biggest control
    ''' </summary>
    Private Sub TTPrompt_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        ' Runs on every activation, so the sizing must give the same result when repeated.
        ' Example: a 400-wide message panel gives a form width of 432 and buttons at x = (432 -
        ' 274 - 3) / 2, rounded to 78.
        If pnlMessage.Width > pnlButtons.Width Then
            Me.Width = pnlMessage.Width + 32
            pnlButtons.Location = New Point((Me.Width - pnlButtons.Width - 3) / 2, pnlButtons.Location.Y)
        Else
            Me.Width = pnlButtons.Width + 32
        End If

        lblMessage.MaximumSize = New Drawing.Size(Me.Width - 30, Me.Height - 30)
        Me.Height = pnlMessage.Height + pnlButtons.Height + 46

    End Sub

#Region " Button Click Handlers "

    ''' <summary>
    ''' event fires when button one clicked
    ''' </summary>
    Private Sub btnOne_Click(sender As System.Object, e As System.EventArgs) Handles btnOne.Click
        m_Result = ePromptResults.Button1
        Me.Close()
    End Sub

    ''' <summary>
    ''' event fires when button two clicked
    ''' </summary>
    Private Sub btnTwo_Click(sender As System.Object, e As System.EventArgs) Handles btnTwo.Click
        m_Result = ePromptResults.Button2
        Me.Close()
    End Sub

    ''' <summary>
    ''' event fires when button three clicked
    ''' </summary>
    Private Sub btnThree_Click(sender As System.Object, e As System.EventArgs) Handles btnThree.Click
        m_Result = ePromptResults.Button3
        Me.Close()
    End Sub

#End Region

#Region " Members "

    ''' <summary>
    ''' Defaults to Button2, so closing the dialog without pressing a button reports the second
    ''' button.
    ''' </summary>
    Private m_Result As ePromptResults = ePromptResults.Button2

#End Region

End Class
