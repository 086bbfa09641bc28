Public Class frmOpenSession

#Region " Member Variables "

  ''' <summary>
  ''' Stays Cancel when the window is closed without pressing a button, so the caller treats that as
  ''' cancel.
  ''' </summary>
  Private formResult As Result = Result.Cancel

#End Region

#Region " Constructors "

  ''' <summary>
  ''' Private so callers go through ShowForm.
  ''' </summary>
  Private Sub New()
    InitializeComponent()

    ' Must follow InitializeComponent, whose designer texts would otherwise overwrite these
    ' resource strings.
    Me.SetFormText()
  End Sub

#End Region

#Region " Public Methods "

  'Creates a frmOpenSession form and returns the user's choice for the next action
  Public Shared Function ShowForm() As Result
    Using form As New frmOpenSession()
      form.ShowDialog()
      ' ShowDialog blocks until the form closes, so this reads the final choice.
      Return form.formResult
    End Using
  End Function

#End Region

#Region " Private Methods "

  'Sets the text for the form controls.
  Private Sub SetFormText()
    Me.Text = "DraleZa"
    Me.btnCancel.ButtonText = My.Resources.Main.btnCancel
    Me.btnStartNew.ButtonText = My.Resources.Main.btnStartNewSession
    Me.btnContinueSession.ButtonText = My.Resources.Main.btnContinueSession
    Me.lblOpenSession.Text = My.Resources.Main.PollingSessionOpen
  End Sub

#End Region

#Region " Event Handlers "

  'Return Result.StartNew as the formResult when the user clicks the Start New Session button.
  Private Sub btnStartNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartNew.Click
    Me.formResult = Result.StartNew
    Me.Close()
  End Sub

  'Return Result.ContinueCurrent as the formResult when the user clicks the Continue Current Session button.
  Private Sub btnContinueSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinueSession.Click
    Me.formResult = Result.ContinueCurrent
    Me.Close()
  End Sub

  'Return Result.Cancel as the formResult when the user clicks the Cancel button.
  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.formResult = Result.Cancel
    Me.Close()
  End Sub

#End Region

#Region " Public Enums "

  Public Enum Result
    [Cancel]
    StartNew
    ContinueCurrent
  End Enum

#End Region

End Class
