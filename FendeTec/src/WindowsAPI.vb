' Declares user32 window functions for finding and raising windows. SetForegroundWindow and
' GetForegroundWindow are wrapped, so a missing user32 library or entry point yields 0 or
' IntPtr.Zero instead of an exception. FocusPowerPoint combines FindWindow with the wrapped
' SetForegroundWindow to bring windows of processes named PowerPnt to the front.
Imports System.Runtime.InteropServices
Imports System.Diagnostics

Module WindowsAPI
    ''' <summary>
    ''' The fields follow the order Left, Top, Right, Bottom, which matches the unmanaged structure
    ''' that GetWindowRect fills. A structure's default sequential layout depends on that order, so
    ''' it must not change.
    ''' </summary>
    Structure RECT 'Declare a RECT Type, mimicking the unmanaged structure
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure


    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function FindWindowEx(ByVal parentHandle As IntPtr, ByVal childAfter As IntPtr, ByVal lclassName As String, ByVal windowTitle As String) As IntPtr
    End Function

    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function GetWindowRect(ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="SetForegroundWindow", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Private Function User32SetForegroundWindow(ByVal hWnd As IntPtr) As Long
    End Function

    ''' <summary>
    ''' Without user32 (Mono) no window is brought forward, and the caller goes on.
    ''' </summary>
    Friend Function SetForegroundWindow(ByVal hWnd As IntPtr) As Long
        Try
            Return User32SetForegroundWindow(hWnd)
        Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
            Return 0
        End Try
    End Function

    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Friend Function GetActiveWindow() As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="GetForegroundWindow", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Private Function User32GetForegroundWindow() As IntPtr
    End Function

    ''' <summary>
    ''' Without user32 (Mono) there is no foreground window to give: IntPtr.Zero.
    ''' </summary>
    Friend Function GetForegroundWindow() As IntPtr
        Try
            Return User32GetForegroundWindow()
        Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
            Return IntPtr.Zero
        End Try
    End Function

    Public Sub FocusPowerPoint()
        Dim hWnd As IntPtr
        ' Each matching process's main window title is looked up with no class name. Titles that
        ' find no window give IntPtr.Zero and are skipped. When several instances run, each found
        ' window is raised in turn, and the last one ends up in front.
        For Each pp As Process In Process.GetProcessesByName("PowerPnt")
            hWnd = FindWindow(Nothing, pp.MainWindowTitle)
            If hWnd <> IntPtr.Zero Then
                SetForegroundWindow(hWnd)
            End If
        Next
    End Sub
End Module
