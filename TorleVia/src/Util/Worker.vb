' Wraps a BackgroundWorker so that subclasses only implement Work, which runs on a background
' thread after Start. Progress and completion are raised again as this class's own events through
' overridable hooks.
Imports System.ComponentModel

Namespace Util
    Public MustInherit Class Worker
        Private busy As Boolean = False
        Private runCount As Integer = 0

        Protected WithEvents worker As BackgroundWorker

        Public Sub New()
            worker = New BackgroundWorker()
            worker.WorkerReportsProgress = True
            worker.WorkerSupportsCancellation = True
        End Sub

        Protected MustOverride Sub Work()

        Public Sub Start()
            ' A start request is ignored while a run is active or a cancel is pending, so at most
            ' one Work call runs at a time.
            If Not worker.IsBusy() AndAlso Not worker.CancellationPending Then
                busy = True
                runCount += 1
                worker.RunWorkerAsync()
            End If
        End Sub

        Public Sub Cancel()
            If worker.IsBusy AndAlso Not worker.CancellationPending Then
                ' Cancel only sets CancellationPending; for the run to stop, Work must check it
                ' and return.
                worker.CancelAsync()
            End If
        End Sub

        ReadOnly Property IsBusy() As Boolean
            Get
                Return busy
            End Get
        End Property

        Private Sub OnDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles worker.DoWork
            Work()
        End Sub

        Public Event WorkCompleted As RunWorkerCompletedEventHandler

        Private Sub OnRunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles worker.RunWorkerCompleted
            ' If the completion hook calls Start again, runCount grows and busy stays True for the
            ' new run. For example, run 1 finishing with a restart leaves runCount at 2 and busy
            ' True.
            Dim run As Integer = runCount
            OnRunWorkerCompleted(e)
            If runCount = run Then busy = False
        End Sub

        Protected Overridable Sub OnRunWorkerCompleted(ByVal e As RunWorkerCompletedEventArgs)
            RaiseEvent WorkCompleted(Me, e)
        End Sub

        Public Event ProgressChanged As ProgressChangedEventHandler

        Private Sub OnProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles worker.ProgressChanged
            OnProgressChanged(e)
        End Sub

        Protected Overridable Sub OnProgressChanged(ByVal e As ProgressChangedEventArgs)
            RaiseEvent ProgressChanged(Me, e)
        End Sub
    End Class
End Namespace
