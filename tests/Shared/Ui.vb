' Shared by the test projects that drive windows (CYVIRO.Tests, RENRENO.Tests, TTParticipantEditor.Tests).
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test bodies on one UI thread with a message loop, as the program's main thread, and answers the dialogs they
''' open from a timer on that thread, as a user would.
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
                                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                           f.Dispose()
                                                       Next
                                                       done.Set()
                                                   End Try
                                               End Sub))
        If Not done.Wait(TimeSpan.FromSeconds(60)) Then Throw New TimeoutException("A dialog was not answered.")
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Once a visible form of type T (that fits, if given) is open, runs act on it (once).
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(ByVal act As Action(Of T), Optional ByVal fits As Func(Of T, Boolean) = Nothing)
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso (fits Is Nothing OrElse fits(x)))
                                   If f Is Nothing Then Exit Sub
                                   timer.Stop()
                                   timer.Dispose()
                                   act(f)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Answers the next message box (CYVIRO.DradaVan) with a button, keeping its text.</summary>
    Friend Sub Answer(ByVal button As String, Optional ByVal said As List(Of String) = Nothing)
        WhenShown(Of CYVIRO.DradaVan)(Sub(f)
                                          If said IsNot Nothing Then said.Add(Find(Of Control)(f, "lblPrompt").Text)
                                          Click(f, button)
                                      End Sub)
    End Sub

    Friend Function Find(Of C As Control)(ByVal parent As Control, ByVal name As String) As C
        Return DirectCast(parent.Controls.Find(name, True).Single(), C)
    End Function

    Friend Sub Click(ByVal parent As Control, ByVal name As String)
        DirectCast(Find(Of Control)(parent, name), IButtonControl).PerformClick()
    End Sub

    ''' <summary>A menu item of one of the editor's toolbar buttons.</summary>
    Friend Function MenuItem(ByVal editor As Control, ByVal button As String, ByVal item As String) As ToolStripItem
        Return Find(Of CYVIRO.TTButton)(editor, button).DropDownContextMenuStrip.Items.Find(item, True).Single()
    End Function

End Module
