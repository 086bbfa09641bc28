Imports System.Runtime.InteropServices

' Shared by the test projects that reach a window through the X server (DraleZa.Tests, SyraTix.Tests).
''' <summary>
''' Windows of the X display: the core (DraleZa.exe) is another process on the same display, so its dialogs are
''' found by title among the display's top-level windows and closed as the window's close box closes them; a
''' click goes through the X server, and takes Mono's input path as the mouse's does.
''' </summary>
Friend Module XWindows
    <DllImport("libX11.so.6")> Private Function XOpenDisplay(ByVal sName As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XCloseDisplay(ByVal oDisplay As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XDefaultRootWindow(ByVal oDisplay As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XQueryTree(ByVal oDisplay As IntPtr, ByVal w As IntPtr, ByRef oRoot As IntPtr, ByRef oParent As IntPtr, ByRef pChildren As IntPtr, ByRef iCount As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XFetchName(ByVal oDisplay As IntPtr, ByVal w As IntPtr, ByRef pName As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XGetWindowAttributes(ByVal oDisplay As IntPtr, ByVal w As IntPtr, ByVal pAttributes As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XInternAtom(ByVal oDisplay As IntPtr, ByVal sName As String, ByVal bOnlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XSendEvent(ByVal oDisplay As IntPtr, ByVal w As IntPtr, ByVal bPropagate As Boolean, ByVal iMask As IntPtr, ByVal pEvent As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XFlush(ByVal oDisplay As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XFree(ByVal p As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XGrabServer(ByVal oDisplay As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XUngrabServer(ByVal oDisplay As IntPtr) As Integer
    End Function

    ''' <summary>Whether a shown top-level window titled sTitle is on the display; with bClose it is closed.</summary>
    Public Function Shown(ByVal sTitle As String, Optional ByVal bClose As Boolean = False) As Boolean
        Dim oDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim pBuffer As IntPtr = Marshal.AllocHGlobal(256)
        ' No window goes away while they are looked at.
        XGrabServer(oDisplay)
        Try
            Dim oRoot, oParent, pChildren As IntPtr
            Dim iCount As Integer
            XQueryTree(oDisplay, XDefaultRootWindow(oDisplay), oRoot, oParent, pChildren, iCount)
            Dim oWindows(iCount - 1) As IntPtr
            If iCount > 0 Then Marshal.Copy(pChildren, oWindows, 0, iCount) : XFree(pChildren)
            For Each w As IntPtr In oWindows
                Dim pName As IntPtr
                If XFetchName(oDisplay, w, pName) = 0 OrElse pName = IntPtr.Zero Then Continue For
                Dim sName As String = Marshal.PtrToStringAnsi(pName)
                XFree(pName)
                ' map_state (2: viewable) of XWindowAttributes, at offset 92 on 64 bits.
                XGetWindowAttributes(oDisplay, w, pBuffer)
                If sName <> sTitle OrElse Marshal.ReadInt32(pBuffer, 92) <> 2 Then Continue For
                If bClose Then
                    ' A ClientMessage WM_PROTOCOLS / WM_DELETE_WINDOW, as a window manager sends for the close box.
                    SendEvent(oDisplay, w, 33, pBuffer, Sub()
                                                            Marshal.WriteIntPtr(pBuffer, 40, XInternAtom(oDisplay, "WM_PROTOCOLS", False))
                                                            Marshal.WriteInt32(pBuffer, 48, 32)
                                                            Marshal.WriteIntPtr(pBuffer, 56, XInternAtom(oDisplay, "WM_DELETE_WINDOW", False))
                                                        End Sub)
                    XFlush(oDisplay)
                End If
                Return True
            Next
            Return False
        Finally
            XUngrabServer(oDisplay)
            Marshal.FreeHGlobal(pBuffer)
            XCloseDisplay(oDisplay)
        End Try
    End Function

    ''' <summary>A right click at (x, y) in the X window w: the button's press and release go through the X server to the program.</summary>
    Public Sub RightClick(ByVal w As IntPtr, ByVal x As Integer, ByVal y As Integer)
        Dim oDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim pEvent As IntPtr = Marshal.AllocHGlobal(192)
        ' XButtonEvent (64 bits) of button 3: ButtonPress (4), then ButtonRelease (5).
        For Each iType As Integer In {4, 5}
            SendEvent(oDisplay, w, iType, pEvent, Sub()
                                                       Marshal.WriteInt32(pEvent, 64, x)
                                                       Marshal.WriteInt32(pEvent, 68, y)
                                                       Marshal.WriteInt32(pEvent, 84, 3)
                                                       Marshal.WriteInt32(pEvent, 88, 1)
                                                   End Sub)
        Next
        XCloseDisplay(oDisplay)
        Marshal.FreeHGlobal(pEvent)
    End Sub

    ''' <summary>Sends the X event of type iType to the window w: pEvent (192 bytes) is cleared, given its type, display and
    ''' window (64 bits), and then the fields that Fill writes.</summary>
    Private Sub SendEvent(ByVal oDisplay As IntPtr, ByVal w As IntPtr, ByVal iType As Integer, ByVal pEvent As IntPtr, ByVal Fill As Action)
        For i As Integer = 0 To 191 Step 4
            Marshal.WriteInt32(pEvent, i, 0)
        Next
        Marshal.WriteInt32(pEvent, 0, iType)
        Marshal.WriteIntPtr(pEvent, 24, oDisplay)
        Marshal.WriteIntPtr(pEvent, 32, w)
        Fill()
        XSendEvent(oDisplay, w, False, IntPtr.Zero, pEvent)
    End Sub
End Module
