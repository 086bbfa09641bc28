Public Class frmInsertChartWarning

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Default answer is No until a button sets otherwise.
        Me.DialogResult = Windows.Forms.DialogResult.No
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Only this handler yields Yes; treat any other result as no.
    ''' </summary>
    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

End Class
