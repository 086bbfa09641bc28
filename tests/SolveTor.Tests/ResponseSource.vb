Imports System.Collections.Generic
Imports System.Threading
Imports System.Windows.Forms
Imports Lorvonia.TTResponseSources
Imports Xunit

''' <summary>
''' The response source a host hands to registration and messaging, created as the core creates it:
''' one per process, living with the windows of a test on a thread of its own that runs the message
''' loop the source's events come through.
''' </summary>
Public Class ResponseSource
    Implements IDisposable

    Public RS As TTResponseSource
    Private oWindow As Form

    Public Sub New()
        Dim oReady As New ManualResetEvent(False)
        Dim oThread As New Thread(Sub()
                                      oWindow = New Form
                                      Dim h As IntPtr = oWindow.Handle
                                      RS = TTResponseSource.Create("", New ResponseSourceSettings With {.AllowMessaging = True}, oWindow, New SortedList(Of String, String))
                                      oReady.Set()
                                      Application.Run()
                                  End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.IsBackground = True
        oThread.Start()
        oReady.WaitOne()
    End Sub

    ''' <summary>Runs a test's steps on the source's thread, as the program's window thread runs them.</summary>
    Public Sub Run(ByVal Steps As Action)
        oWindow.Invoke(Steps)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oWindow.Invoke(Sub()
                           RS.Dispose()
                           Application.ExitThread()
                       End Sub)
    End Sub

End Class

<CollectionDefinition("ResponseSource")>
Public Class ResponseSourceCollection
    Implements ICollectionFixture(Of ResponseSource)
End Class
