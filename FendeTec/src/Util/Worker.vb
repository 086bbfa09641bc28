Imports System.ComponentModel


'Note: This is seriously powerful.  One background thread can stay open and repeatedly call the worker
'This allows a background thread to stay open, but allows asyncronous calling from the main thread

Namespace Util
''' <summary>
''' Base class for background jobs. Subclasses put the job in Work, which runs off the UI thread,
''' and completion and progress are raised again as WorkCompleted and ProgressChanged.
''' </summary>
Public MustInherit Class Worker
    Private busy As Boolean = False
    Protected WithEvents worker As BackgroundWorker

    Protected MustOverride Sub Work()

    Public Sub New()
        worker = New BackgroundWorker()
        worker.WorkerReportsProgress = True
        worker.WorkerSupportsCancellation = True
    End Sub

    Public Sub Start()
        ' A repeated Start while the job runs or a cancel is pending does nothing; RunWorkerAsync
        ' would throw if the worker were busy.
        If Not worker.IsBusy AndAlso Not worker.CancellationPending Then
            worker.RunWorkerAsync()
            ' busy is cleared only after the completion handlers return, so IsBusy still reads
            ' True inside a WorkCompleted handler.
            busy = True
        End If
    End Sub

    Public Sub Cancel()
        If worker.IsBusy AndAlso Not worker.CancellationPending Then
            worker.CancelAsync()
        End If
    End Sub

    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return busy
        End Get
    End Property

    Private Sub OnDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles worker.DoWork
        ' Cancel only sets CancellationPending, so Work must check worker.CancellationPending
        ' itself for a cancel to take effect.
        Work()
    End Sub

    Public Event WorkCompleted As RunWorkerCompletedEventHandler

    Private Sub OnRunWorkerCompleted(ByVal sender As Object, _
    ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
    Handles worker.RunWorkerCompleted
        OnRunWorkerCompleted(e)
        busy = False
    End Sub

    Protected Overridable Sub OnRunWorkerCompleted(ByVal e As RunWorkerCompletedEventArgs)
        RaiseEvent WorkCompleted(Me, e)
    End Sub

    Public Event ProgressChanged As ProgressChangedEventHandler

    Private Sub OnProgressChanged(ByVal sender As Object, _
    ByVal e As ProgressChangedEventArgs) _
    Handles worker.ProgressChanged
        OnProgressChanged(e)
    End Sub

    Protected Overridable Sub OnProgressChanged(ByVal e As ProgressChangedEventArgs)
        RaiseEvent ProgressChanged(Me, e)
    End Sub

End Class
End Namespace
