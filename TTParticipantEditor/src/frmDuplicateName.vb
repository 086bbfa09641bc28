''' <summary>
''' Dialog asking for a list name: Cancel is the default result, and OK succeeds only when the
''' trimmed text is non-empty, otherwise it shows a message and leaves the dialog open.
''' </summary>
Public Class frmDuplicateName

    Public Sub New()
        InitializeComponent()

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Trim(txtName.Text) = "" Then
            CYVIRO.DradaVan.ShowForm("Please enter a list name.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
