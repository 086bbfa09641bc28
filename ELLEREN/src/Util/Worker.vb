Imports System.ComponentModel

Namespace Util

    ''' <summary>
    ''' Base for background jobs. Subclasses put the job in Work, which runs on a thread-pool
    ''' thread, and can use the protected worker to report progress or poll CancellationPending.
    ''' </summary>
    Public MustInherit Class Worker

        Private busy As Boolean = False


        Protected MustOverride Sub Work()

        Protected WithEvents worker As BackgroundWorker

        Public Sub New()
            worker = New BackgroundWorker
            worker.WorkerReportsProgress = True
            worker.WorkerSupportsCancellation = True

        End Sub

        Public Sub Start()

            ' If the background operation is already executing, do nothing. 
            If Not worker.IsBusy AndAlso Not worker.CancellationPending Then
                ' Start the async operation.
                worker.RunWorkerAsync()
                ' busy is set only when a run actually starts, and is cleared in the completion
                ' handler.
                busy = True
            End If

        End Sub

        Public Sub Cancel()

            ' Cancel the asynchronous operation.

            If worker.IsBusy AndAlso Not worker.CancellationPending Then
                ' This only requests cancellation; Work has to check worker.CancellationPending
                ' and return.
                worker.CancelAsync()

            End If

        End Sub


        ''' <summary>
        ''' Reports this class's own flag, which stays True until after WorkCompleted handlers have
        ''' run.
        ''' </summary>
        Public ReadOnly Property IsBusy() As Boolean
            Get
                Return busy
            End Get
        End Property

#Region "Background Worker Thread Events"

        Private Sub OnDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles worker.DoWork
            ' An exception thrown by Work surfaces in the completed event's e.Error, not here.
            Work()
        End Sub

        ' Define a completed event to end the operation
        Public Event WorkCompleted As System.ComponentModel.RunWorkerCompletedEventHandler
        Private Sub OnRunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles worker.RunWorkerCompleted
            ' The event is raised before busy is cleared, so handlers still see IsBusy as True.
            OnRunWorkerCompleted(e)
            ' to add additional post completed events that don't need to know if the ended normally or with an error.
            busy = False
        End Sub
        Protected Overridable Sub OnRunWorkerCompleted(ByVal e As RunWorkerCompletedEventArgs)
            RaiseEvent WorkCompleted(Me, e)
        End Sub

        ' Define an updated event to update progress
        Public Event ProgressChanged As System.ComponentModel.ProgressChangedEventHandler

        Private Sub OnProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles worker.ProgressChanged
            OnProgressChanged(e)
        End Sub

        Protected Overridable Sub OnProgressChanged(ByVal e As ProgressChangedEventArgs)
            RaiseEvent ProgressChanged(Me, e)
        End Sub
#End Region


    End Class

End Namespace
