' Text queued in oList is moved into the output box on each timer tick; closing only hides the
' form, so its text survives.
Option Explicit On


Namespace TPDebugOutput
Public Module TPDebugForm
    Friend oList As New Queue(Of String)
End Module

Partial Friend Class frmDebugOutput
    Inherits CYVIRO.TTForm

    Private Sub tmrUpdate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
        ' Update output
        While oList.Count > 0
            ' Text is appended as-is, with no line break added.
            txtOutput.AppendText(oList.Dequeue())
        End While
    End Sub

    Private Sub frmDebugOutput_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = True
        Me.Hide()
    End Sub
End Class
End Namespace
