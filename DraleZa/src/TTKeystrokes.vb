Imports System.Reflection
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class TTKeystrokes
    Public KeyboardHandle As IntPtr
  <MarshalAs(UnmanagedType.FunctionPtr)> Private callback As KeyboardHookDelegate 'Keep this reference so it's not garbage collected
    Private Const HC_ACTION As Integer = 0
    Private Const LLKHF_EXTENDED As Integer = &H1
    Private Const LLKHF_INJECTED As Integer = &H10
    Private Const LLKHF_ALTDOWN As Integer = &H20
    Private Const LLKHF_UP As Integer = &H80


    '
    ' Virtual-key codes
    '
    Public Const VK_TAB As Byte = &H9
    Private Const VK_SHIFT As Byte = &H10
    Public Const VK_CONTROL As Byte = &H11
    Public Const VK_MENU As Byte = &H12
    Public Const VK_ESCAPE As Byte = &H1B
    Public Const VK_DELETE As Byte = &H2E
    Public Const VK_PAUSE As Byte = &H13
    Public Const VK_D As Byte = &H44
    Public Const VK_G As Byte = &H47
    Public Const VK_0 As Byte = &H30
    Public Const VK_1 As Byte = &H31
    Public Const VK_2 As Byte = &H32
    Public Const VK_3 As Byte = &H33
    Public Const VK_4 As Byte = &H34
    Public Const VK_5 As Byte = &H35
    Public Const VK_6 As Byte = &H36
    Public Const VK_7 As Byte = &H37
    Public Const VK_8 As Byte = &H38
    Public Const VK_9 As Byte = &H39
    Public Const VK_NUMPAD0 As Byte = &H60
    Public Const VK_NUMPAD1 As Byte = &H61
    Public Const VK_NUMPAD2 As Byte = &H62
    Public Const VK_NUMPAD3 As Byte = &H63
    Public Const VK_NUMPAD4 As Byte = &H64
    Public Const VK_NUMPAD5 As Byte = &H65
    Public Const VK_NUMPAD6 As Byte = &H66
    Public Const VK_NUMPAD7 As Byte = &H67
    Public Const VK_NUMPAD8 As Byte = &H68
    Public Const VK_NUMPAD9 As Byte = &H69
    Public Const VK_F1 As Byte = &H70
    Public Const VK_F2 As Byte = &H71
    Public Const VK_F3 As Byte = &H72
    Public Const VK_F4 As Byte = &H73
    Public Const VK_F5 As Byte = &H74
    Public Const VK_F6 As Byte = &H75
    Public Const VK_F7 As Byte = &H76
    Public Const VK_F8 As Byte = &H77
    Public Const VK_F9 As Byte = &H78
    Public Const VK_F10 As Byte = &H79
    Public Const VK_F11 As Byte = &H7A
    Public Const VK_F12 As Byte = &H7B


    Private Const VK_LSHIFT As Byte = &HA0
    Private Const VK_RSHIFT As Byte = &HA1
    Private Const VK_LCONTROL As Byte = &HA2
    Private Const VK_RCONTROL As Byte = &HA3
    Private Const VK_LMENU As Byte = &HA4
    Private Const VK_RMENU As Byte = &HA5

    Private Const VK_LWIN As Byte = &H5B
    Private Const VK_RWIN As Byte = &H5C


    Private Const WH_KEYBOARD_LL As Int32 = 13

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure KBDLLHOOKSTRUCT
        Public vkCode As Int32
        Public scanCode As Int32
        Public flags As Int32
        Public time As Int32
        Public dwExtraInfo As Int32
    End Structure

    Public Declare Function UnhookWindowsHookEx Lib "user32" (ByVal hHook As IntPtr) As Integer
    Public Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As Integer, ByVal lpfn As KeyboardHookDelegate, ByVal hmod As IntPtr, ByVal dwThreadId As Integer) As IntPtr
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Integer

    Private Declare Function CallNextHookEx Lib "user32" (ByVal hHook As IntPtr, ByVal nCode As Integer, ByVal wParam As Integer, ByRef lParam As KBDLLHOOKSTRUCT) As Integer

    Public Event KeyDown As KeyDownEventHandler

    Public Delegate Sub KeyDownEventHandler(ByVal KeyCode As Integer, ByVal Other As Boolean)
    Public Delegate Function KeyboardHookDelegate(ByVal Code As Integer, ByVal wParam As Integer, ByRef lParam As KBDLLHOOKSTRUCT) As Integer
    Private m_bKeyBuffer(256) As Boolean

    Private oKeyList As New List(Of TPKeyShortCuts)
    Private Shared oSingleton As TTKeystrokes = Nothing
    Private Shared Counter As Integer = 0

    Public Class TPKeyShortCuts
        Public CTRL As Boolean
        Public ALT As Boolean
        Public SHIFT As Boolean
        Public Key As Keys = Keys.A
        Public Event ShortCutPressed(Sender As TTKeystrokes.TPKeyShortCuts)
        Private bClicked As Boolean = False
        Private sKeystring As String = ""
        Friend dtLastClick As Date = Now
        Friend oParent As TTKeystrokes = Nothing

        Public Sub New(oKey As Keys, Optional bCtrl As Boolean = False, Optional bAlt As Boolean = False, Optional bShift As Boolean = False)
            Key = oKey
            CTRL = bCtrl
            ALT = bAlt
            SHIFT = bShift
            ' KeyString is only set for Tab here. Other keys built this way report an empty
            ' string.
            If Key = Keys.Tab Then
                sKeystring = "TAB"
            End If
        End Sub

        Public ReadOnly Property KeyString As String
            Get
                Return sKeystring
            End Get
        End Property
        Private Sub SetKeyStroke(ByVal sKey As String)
            If sKey Is Nothing OrElse sKey = "" Then
                Key = Keys.None
                Exit Sub
            End If
            sKey = UCase(sKey)

            ' Modifiers are found by substring removal, so their order in the text does not
            ' matter.
            If sKey.Contains("CTRL+") Then
                CTRL = True
                sKey = Replace(sKey, "CTRL+", "")
            Else
                CTRL = False
            End If

            If sKey.Contains("ALT+") Then
                ALT = True
                sKey = Replace(sKey, "ALT+", "")
            Else
                ALT = False
            End If

            If sKey.Contains("SHIFT+") Then
                SHIFT = True
                sKey = Replace(sKey, "SHIFT+", "")
            Else
                SHIFT = False
            End If

            sKey = Trim(sKey)
            ' "7" gives 48+7 = 55 (D7), and "G" gives 65+6 = 71 (Keys.G). Only upper-case letters
            ' map correctly, hence the UCase above.
            If sKey.Length = 1 Then
                If IsNumeric(sKey) Then
                    Key = CType(Keys.D0 + CInt(sKey), Keys)
                Else
                    Key = Keys.A + (Asc(sKey) - 65)
                End If
            ElseIf sKey.StartsWith("F") Then
                ' "F5" gives 112+5-1 = 116 (Keys.F5). A non-numeric suffix makes CInt throw. Other
                ' strings leave Key at its default, Keys.A.
                Key = CType(Keys.F1 + CInt(sKey.Substring(1)) - 1, [Keys])
            End If

        End Sub

        ''' <summary>
        ''' KeyString is not compared. Nothing never matches.
        ''' </summary>
        Public Function SameShortcutAs(oShortcut As TPKeyShortCuts) As Boolean

            If (oShortcut IsNot Nothing) Then
                If oShortcut.ALT = Me.ALT AndAlso oShortcut.CTRL = Me.CTRL AndAlso _
                oShortcut.SHIFT = Me.SHIFT AndAlso oShortcut.Key = Me.Key Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        End Function
        Public Sub New(ByVal sKey As String)

            sKeystring = sKey
            SetKeyStroke(sKey)

        End Sub
        ''' <summary>
        ''' Fires at most once per 500 ms. Because dtLastClick starts at construction time, a new
        ''' shortcut cannot fire during its first 500 ms.
        ''' </summary>
        Friend Sub RaiseShortCut()
            If bClicked Then
                Return
            End If
            If (Now - dtLastClick).TotalMilliseconds < 500 Then
                Exit Sub
            End If
            ' bClicked only blocks re-entry while handlers run, since callers call Release
            ' straight after.
            bClicked = True
            RaiseEvent ShortCutPressed(Me)

            dtLastClick = Now

        End Sub
        Friend Sub Release()
            bClicked = False
        End Sub
        Public Sub Remove()
            If oParent IsNot Nothing Then
                oParent.oKeyList.Remove(Me)
                oParent = Nothing
            End If
        End Sub

    End Class
    ''' <summary>
    ''' The first access installs the hook. The constructor is private, so this is the only
    ''' instance.
    ''' </summary>
    Public Shared ReadOnly Property Keystrokes() As TTKeystrokes
        Get
            If oSingleton Is Nothing Then
                oSingleton = New TTKeystrokes()

            End If
            Return oSingleton
        End Get
    End Property
   
    Private Sub New()
        HookKeyboard()
    End Sub
    Public Sub AddShortCut(oKeyShortCut As TPKeyShortCuts)
        ' oParent is set even for a rejected Alt+F4 shortcut, so its Remove does nothing useful.
        oKeyShortCut.oParent = Me
        ' Alt+F4 is never registered, so window closing cannot be captured.
        If oKeyShortCut.ALT AndAlso oKeyShortCut.Key = Keys.F4 Then
            Return
        End If

        oKeyList.Add(oKeyShortCut)
    End Sub
    Public Sub Clear()
        oKeyList.Clear()
    End Sub
    Public Function ContainsShortcut(oShortcut As TPKeyShortCuts) As Boolean
        For Each oKey As TPKeyShortCuts In oKeyList
            If oKey.SameShortcutAs(oShortcut) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub ProcessKey(sKey As String)
        Dim bAlt As Boolean
        Dim bCtrl As Boolean
        Dim bShift As Boolean
        Dim oKeyCode As Keys = Keys.A
        If sKey Is Nothing OrElse sKey = "" Then
            oKeyCode = Keys.None
            Exit Sub
        End If
        sKey = UCase(sKey)
        If sKey.Contains("CTRL+") Then
            bCtrl = True
            sKey = Replace(sKey, "CTRL+", "")
        Else
            bCtrl = False
        End If
        If sKey.Contains("ALT+") Then
            bAlt = True
            sKey = Replace(sKey, "ALT+", "")
        Else
            bAlt = False
        End If
        If sKey.Contains("SHIFT+") Then
            bShift = True
            sKey = Replace(sKey, "SHIFT+", "")
        Else
            bShift = False
        End If
        sKey = Trim(sKey)
        If sKey.Length = 1 Then
            If IsNumeric(sKey) Then
                oKeyCode = CType(Keys.D0 + CInt(sKey), Keys)
            Else
                oKeyCode = Keys.A + (Asc(sKey) - 65)
            End If
        ElseIf sKey.StartsWith("F") Then
            oKeyCode = CType(Keys.F1 + CInt(sKey.Substring(1)) - 1, [Keys])

        Else
            ' Text that is neither a single character nor starts with F is ignored.
            Return
        End If
        ' Modifier bits are OR'd into the key data so e.Control, e.Alt and e.Shift reflect the
        ' text, e.g. "ctrl+shift+f5" gives F5 Or Control Or Shift.
        If bCtrl Then
            oKeyCode = oKeyCode Or Keys.Control
        End If
        If bAlt Then
            oKeyCode = oKeyCode Or Keys.Alt
        End If
        If bShift Then
            oKeyCode = oKeyCode Or Keys.Shift
        End If
        HandleKeyDown(New KeyEventArgs(oKeyCode))
    End Sub
    Public Function HandleKeyDown(e As KeyEventArgs) As Boolean
        Dim ctrl As Boolean = False
        Dim alt As Boolean = False
        Dim shift As Boolean = False
        ctrl = (GetAsyncKeyState(VK_CONTROL) <> 0)
        alt = (GetAsyncKeyState(VK_MENU) <> 0)
        shift = (GetAsyncKeyState(LLKHF_INJECTED) <> 0)
        Dim keyCode As Keys = e.KeyCode
        ' Numpad digits count as top-row digits, e.g. NumPad3 (99) becomes D3 (51).
        If keyCode >= Keys.NumPad0 AndAlso keyCode <= Keys.NumPad9 Then
            keyCode = Keys.D0 + keyCode - Keys.NumPad0

        End If
        For Each oShortcut In oKeyList
            If keyCode = oShortcut.Key AndAlso oShortcut.CTRL = e.Control AndAlso oShortcut.ALT = e.Alt AndAlso oShortcut.SHIFT = e.Shift Then
                oShortcut.RaiseShortCut()
                oShortcut.Release()
                Return True
            End If
        Next
        Return False
    End Function
    Public Function IsHooked(ByRef Hookstruct As KBDLLHOOKSTRUCT) As Boolean
        Dim CTRL_Down As Boolean = False
        Dim Alt_Down As Boolean = False
        Dim Shift_down As Boolean = False
        ' Synthetic input (e.g. SendInput) is ignored, so only physical keystrokes can fire
        ' shortcuts here.
        If (Hookstruct.flags And LLKHF_INJECTED) = LLKHF_INJECTED Then
            Return False
        End If
        Counter = Counter + 1
        ' A key-up releases every shortcut on that key, whatever modifiers it has.
        If (Hookstruct.flags And LLKHF_UP) = LLKHF_UP Then
            For Each oShortcut In oKeyList
                If (Hookstruct.vkCode = CInt(oShortcut.Key)) Then
                    oShortcut.Release()
                End If
            Next
            Return False
        End If
        ' Only the high bit counts as down. The low bit only means the key was pressed since the
        ' last query.
        CTRL_Down = ((GetAsyncKeyState(VK_CONTROL) And &H8000) <> 0)
        Alt_Down = ((GetAsyncKeyState(VK_MENU) And &H8000) <> 0)
        ' &H10 is also VK_SHIFT's value, so this reads the Shift key's state.
        Shift_down = ((GetAsyncKeyState(LLKHF_INJECTED) And &H8000) <> 0)
        For Each oShortcut In oKeyList
            ' Modifiers must match exactly, so Ctrl+Shift+A does not fire a Ctrl+A shortcut.
            ' Numpad codes are not mapped here, unlike in HandleKeyDown.
            If Hookstruct.vkCode = CInt(oShortcut.Key) AndAlso oShortcut.CTRL = CTRL_Down AndAlso oShortcut.ALT = Alt_Down AndAlso oShortcut.SHIFT = Shift_down Then
                oShortcut.RaiseShortCut()
                oShortcut.Release()
                ' Returning right after the event means a handler that adds or removes shortcuts
                ' does not break the enumeration.
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Keys are never swallowed, because the result of IsHooked is ignored and the event always
    ''' goes on down the chain.
    ''' </summary>
    Public Function KeyboardCallback(ByVal Code As Integer, ByVal wParam As Integer, ByRef lParam As KBDLLHOOKSTRUCT) As Integer
        If (Code = HC_ACTION) Then
            IsHooked(lParam)
        End If

        ' The next hook procedure in the hook chain is always called.
        Return CallNextHookEx(KeyboardHandle, Code, wParam, lParam)
    End Function

    Public Sub HookKeyboard()

        callback = AddressOf KeyboardCallback
        ' Low-level hooks with thread id 0 see keyboard input for the whole desktop. Windows calls
        ' the hook on this thread, so this thread must keep pumping messages.
        KeyboardHandle = SetWindowsHookEx(WH_KEYBOARD_LL, callback, Marshal.GetHINSTANCE(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0)), 0)
        CheckHooked()
    End Sub

    Public Sub CheckHooked()

        ' Did we install successfullly?
        If Not Hooked() Then
            ' Declare functions record the Win32 error, so this is the code from SetWindowsHookEx,
            ' provided no other native call has run since.
            MsgBox("Keyboard hook failed: " & Err.LastDllError)
        End If

    End Sub

    Private Function Hooked() As Boolean

        Return (KeyboardHandle <> IntPtr.Zero)

    End Function

    Public Sub UnhookKeyboard()

        ' Have been hooked? Unhook when we're leaving.
        If Hooked() Then
            ' KeyboardHandle is not reset, so Hooked() still returns True afterward.
            UnhookWindowsHookEx(KeyboardHandle)
        End If

    End Sub

End Class
