Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test bodies on one UI thread with a message loop, as a program's main thread (Mono's
''' WinForms wants one), and answers the modal dialogs they open from a timer on that thread.
''' </summary>
Friend Module Ui

    Private ReadOnly oMarshal As Control = StartUiThread()

    Private Function StartUiThread() As Control
        Dim ready As New ManualResetEventSlim()
        Dim target As Control = Nothing
        Dim t As New Thread(Sub()
                                target = New Control()
                                target.CreateControl()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ready.Wait()
        Return target
    End Function

    Friend Sub RunSta(ByVal body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim()
        oMarshal.BeginInvoke(New MethodInvoker(Sub()
                                                   Try
                                                       body()
                                                   Catch ex As Exception
                                                       failure = ExceptionDispatchInfo.Capture(ex)
                                                   Finally
                                                       done.Set()
                                                   End Try
                                               End Sub))
        If Not done.Wait(TimeSpan.FromSeconds(30)) Then Throw New TimeoutException("The dialog was not answered.")
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Once a visible form of type T is open, runs act on it (once).
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                   If f Is Nothing Then Exit Sub
                                   timer.Stop()
                                   timer.Dispose()
                                   act(f)
                               End Sub
        timer.Start()
    End Sub

    Friend Function Find(Of C As Control)(ByVal f As Form, ByVal name As String) As C
        Return DirectCast(f.Controls.Find(name, True).Single(), C)
    End Function

    Friend Sub Click(ByVal f As Form, ByVal name As String)
        DirectCast(Find(Of Control)(f, name), IButtonControl).PerformClick()
    End Sub

End Module
