' Positions dialogs on screen using Win32 calls declared here. HookWindowPosition installs a CBT
' hook that applies only to the calling thread. The first activation it sees is passed to
' CenteringHandler, which centers that window on the primary screen and removes the hook. The hook
' is therefore installed just before a dialog is shown, and UnhookWindowPosition removes it if no
' activation arrives. Separately, CenterToPowerPoint places a form on the screen holding the main
' window of the first POWERPNT process, and DialogPosition exposes that window's handle so it can
' be passed as a dialog owner.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Module Centering

    Public Structure RECT
        Dim Left As Int32
        Dim Top As Int32
        Dim Right As Int32
        Dim Bottom As Int32
    End Structure

    Public Structure WINDOWINFO
        Dim cbSize As Int32
        Dim rcWindow As RECT
        Dim rcClient As RECT
        Dim dwStyle As Int32
        Dim dwExStyle As Int32
        Dim dwWindowStatus As UInt32
        Dim cxWindowBorders As UInt32
        Dim cyWindowBorders As UInt32
        Dim atomWindowType As UInt16
        Dim wCreatorVersion As Int16
    End Structure

    ''' <summary>
    ''' Matches the hook procedure shape that SetWindowsHookEx expects: the hook code, then the two
    ''' message parameters whose meaning depends on that code.
    ''' </summary>
    Public Delegate Function CenteringHookDelegate(ByVal lMsg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Public Const GWL_HINSTANCE = (-6)
    Public Const SWP_NOSIZE = &H1
    Public Const SWP_NOZORDER = &H4
    Public Const SWP_NOACTIVATE = &H10

    Public Const HCBT_ACTIVATE = 5
    Public Const WH_CBT = 5
    Public hHook As Int64

    ''' <summary>
    ''' Holds the delegate passed to SetWindowsHookEx so the garbage collector cannot reclaim it
    ''' while unmanaged code still calls it.
    ''' </summary>
    <MarshalAs(UnmanagedType.FunctionPtr)> Private callback As CenteringHookDelegate

    Public Declare Function UnhookWindowsHookEx Lib "user32" (ByVal hHook As IntPtr) As Int32

    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As IntPtr, ByVal nIndex As Int32) As Int32

    Private Declare Function GetWindowLongPtr Lib "user32" Alias "GetWindowLongPtrA" (ByVal hwnd As IntPtr, ByVal nIndex As Int32) As IntPtr

    Public Declare Function GetCurrentThreadId Lib "kernel32" () As Int32

    Public Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As Int32, ByVal lpfn As CenteringHookDelegate, ByVal hmod As IntPtr, ByVal dwThreadId As Int32) As IntPtr

    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Int32, ByVal y As Int32, ByVal cx As Int32, ByVal cy As Int32, ByVal wFlags As Int32) As Int32

    Public Declare Function GetWindowRect Lib "user32" (ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Integer


#Region "Find location to anchor dialogs relative to powerpoint"
    ''' <summary>
    ''' One shared owner object; its Handle is looked up again on each read, so it follows the
    ''' POWERPNT window even if that process restarts.
    ''' </summary>
    Public PowerPointWindow As New DialogPosition
    ''' <summary>
    ''' GetWindowRect gives screen coordinates, and Screen.FromRectangle returns the screen that
    ''' overlaps that rectangle most. With no matching process it falls back to the primary screen.
    ''' </summary>
    Public Function GetPowerPointScreen() As Screen

        Dim apps() As Process = Process.GetProcessesByName("POWERPNT")

        'first try to see PowerPoint is running and then
        'based on the main window figure out the screen
        If (Not apps Is Nothing) AndAlso (apps.Count > 0) Then
            Dim hndl As IntPtr = apps(0).MainWindowHandle
            Dim r As New RECT()
            GetWindowRect(hndl, r)
            Dim rect As Rectangle = New Rectangle(r.Left, r.Top, r.Right - r.Left, r.Bottom - r.Top)

            Return Screen.FromRectangle(rect)
        End If

        'incase it does not work then get the screen based on primary screen
        Return Screen.FromRectangle(Screen.PrimaryScreen.WorkingArea)
    End Function
#End Region

    ''' <summary>
    ''' For a 400x300 dialog on a 1920x1080 primary screen at (0,0), X = 0 + 960 - 200 = 760 and Y =
    ''' 0 + 540 - 150 = 390. For HCBT_ACTIVATE, wParam is the handle of the window being activated.
    ''' </summary>
    Public Function CenteringHandler(ByVal lMsg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        If (lMsg = HCBT_ACTIVATE) Then
            Dim i_X As Int64 'horizontal position 
            Dim i_Y As Int64 'vertical position 

            Dim oFRect As RECT
            Dim oScreen As Screen = Screen.PrimaryScreen

            Dim bRetVal As Integer = GetWindowRect(wParam, oFRect) 'get dialog rectangle

            i_X = oScreen.Bounds.Left + (oScreen.Bounds.Width / 2) - ((oFRect.Right - oFRect.Left) / 2)
            i_Y = oScreen.Bounds.Top + (oScreen.Bounds.Height / 2) - ((oFRect.Bottom - oFRect.Top) / 2)

            ' NOSIZE makes the zero width and height ignored, and NOZORDER makes the insert-after
            ' handle ignored, so only the position changes.
            SetWindowPos(wParam, 0, i_X, i_Y, 0, 0, SWP_NOZORDER + SWP_NOSIZE + SWP_NOACTIVATE)

            ' Removes the hook after the first activation, so only one dialog is centered per
            ' HookWindowPosition call.
            UnhookWindowsHookEx(hHook)
        End If
        CenteringHandler = IntPtr.Zero
    End Function

    Public Sub CenterToPowerPoint(ByVal oForm As System.Windows.Forms.Form)
        ' Manual is needed so the Location set below is used when the form is shown instead of
        ' being replaced by the default placement.
        oForm.StartPosition = FormStartPosition.Manual

        Dim oScreen As Screen = GetPowerPointScreen()
        ' For a 1920x1080 screen starting at left 1920 and a 600x400 form, the form goes to
        ' (2580, 270).
        Dim iTop As Integer = ((oScreen.Bounds.Height - oForm.Height) / 2) + oScreen.Bounds.Top
        Dim iLeft As Integer = ((oScreen.Bounds.Width - oForm.Width) / 2) + oScreen.Bounds.Left

        oForm.Location = New System.Drawing.Point(iLeft, iTop)

    End Sub

    Sub UnhookWindowPosition()
        UnhookWindowsHookEx(hHook)
    End Sub

    Sub HookWindowPosition(ByVal oParent As System.Windows.Forms.Form)
        'Set up the windows hook
        Dim lHmod, lThreadID As Int64

        ' On 64-bit processes the pointer-sized call is used so the module instance handle is not
        ' cut to 32 bits.
        If IntPtr.Size = 8 Then
            lHmod = GetWindowLongPtr(oParent.Handle, GWL_HINSTANCE).ToInt64()
        Else
            lHmod = GetWindowLong(oParent.Handle, GWL_HINSTANCE)
        End If
        ' Restricts the hook to this thread, so only windows activated on the calling UI thread
        ' reach CenteringHandler.
        lThreadID = GetCurrentThreadId()

        Dim CenteringHook As CenteringHookDelegate = AddressOf Centering.CenteringHandler
        callback = CenteringHook
        hHook = SetWindowsHookEx(WH_CBT, callback, lHmod, lThreadID)
    End Sub
End Module

Public Class DialogPosition
    Implements IWin32Window

    ''' <summary>
    ''' Returns IntPtr.Zero when no POWERPNT process is found, so a dialog shown with this owner
    ''' then has no owner window.
    ''' </summary>
    Public ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
        Get
            Dim apps() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("POWERPNT")
            If apps.Length > 0 Then
                Return apps(0).MainWindowHandle
            End If
            Return IntPtr.Zero
        End Get
    End Property

End Class
