Imports System.Runtime.ExceptionServices
Imports System.Threading

' Mono's libgdiplus is not safe for windows drawn on several threads at once.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test on a thread of its own, as a program's UI thread, and answers the modal dialogs it
''' opens from a timer on that thread.
''' </summary>
Friend Module Ui

    Friend Sub RunSta(ByVal body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ExceptionDispatchInfo.Capture(ex)
                                End Try
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        If Not t.Join(TimeSpan.FromSeconds(60)) Then Throw New TimeoutException("The dialog was not answered.")
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Once a visible form that fits is open, runs act on it (once).
    ''' </summary>
    Friend Sub WhenShown(ByVal fits As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso fits(x))
                                   If f Is Nothing Then Exit Sub
                                   timer.Stop()
                                   timer.Dispose()
                                   act(f)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Answers the next save dialog (Mono's own file dialog form) with path.
    ''' </summary>
    Friend Sub WhenSaveDialogShown(ByVal path As String)
        WhenShown(Function(f) f.GetType().Name = "DialogForm",
                  Sub(f) FileDialogs.ChooseFile(f, path))
    End Sub

    Friend Function Find(Of C As Control)(ByVal parent As Control, ByVal name As String) As C
        Return DirectCast(parent.Controls.Find(name, True).Single(), C)
    End Function

End Module
