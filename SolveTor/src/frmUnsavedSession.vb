''' <summary>
''' Winform with three buttons and a label, used as a dialog.
''' </summary>
''' <remarks>
''' To suppress the Cancel button and allow only Yes and No (Save and Don't save) responses,
''' set the <see cref="SupressCancel"/> property to true. 
''' </remarks>
Public Class frmUnsavedSession
    ''' <summary>
    ''' Cancel is shown unless the caller sets SupressCancel.
    ''' </summary>
    Private m_SupressCancel As Boolean = False

    ''' <summary>
    ''' Gets or sets the truth value of whether to remove the Cancel button from the form
    ''' and shrink the form slighly to fill in the space.
    ''' </summary>
    ''' <value><c>true</c> if [supress cancel]; otherwise, <c>false</c>.</value>
    Public Property SupressCancel() As Boolean
        Get
            Return m_SupressCancel
        End Get
        Set(ByVal value As Boolean)
            m_SupressCancel = value
        End Set
    End Property

    Private Sub frmUnsavedSession_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If m_SupressCancel Then
            btnCancel.Visible = False
            ' Runs at Load, so SupressCancel must be set before Show or ShowDialog; later changes
            ' have no effect. Width is the outer width, so the client area drops by 103 + 20 =
            ' 123, from 387 to 264. That leaves 19 pixels right of Don't Save (right edge 245),
            ' close to Save's 18-pixel left margin. lblMessage is anchored Right, so it narrows by
            ' the same amount.
            Me.Width = Me.Width - (btnCancel.Width + 20)
        End If
    End Sub

#Region "Button Event Handlers"
    ''' <summary>
    ''' Handles the Click event of the btnCancel control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The result is set before Close so that ShowDialog returns it; closing a modal form with
        ' no result gives Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
    ''' <summary>
    ''' Handles the KeyDown event of the btnCancel control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.KeyEventArgs"/> instance containing the event data.</param>
    Private Sub btnCancel_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnCancel.KeyDown
        ' Enter on the focused button gives the same result as clicking it.
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Handles the Click event of the btnSave control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Callers read Save as Yes, Don't Save as No and Cancel as Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()

    End Sub
    ''' <summary>
    ''' Handles the KeyDown event of the btnSave control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.KeyEventArgs"/> instance containing the event data.</param>
    Private Sub btnSave_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnSave.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Yes
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Handles the Click event of the btnDontSave control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    Private Sub btnDontSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDontSave.Click
        ' Under ShowDialog, assigning a result other than None ends the dialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.No

    End Sub
    ''' <summary>
    ''' Handles the KeyDown event of the btnDontSave control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.Windows.Forms.KeyEventArgs"/> instance containing the event data.</param>
    Private Sub btnDontSave_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnDontSave.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = System.Windows.Forms.DialogResult.No
            Me.Close()
        End If
    End Sub
#End Region
End Class
