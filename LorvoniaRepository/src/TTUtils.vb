#Region "Imports"
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

#End Region

#Region "Module TTLog"
''' <summary>
''' Every member has an empty body and CheckLog always returns Nothing, so callers can log freely
''' with no file or other side effect.
''' </summary>
Public Module TTLog

    Private oLog As FileStream

    Private baSeperator() As Byte = (System.Text.Encoding.UTF8.GetBytes(vbNewLine & "*****" & vbNewLine))

    Public Function CheckLog() As String

        Return (Nothing)

    End Function

    Public Sub Initialize()

    End Sub

    Public Sub Clear()

    End Sub

    Public Sub LogMessage(ByVal Message As String, Optional ByVal Body As String = Nothing)

    End Sub


End Module
#End Region

#Region "Class TTKeystrokes"
''' <summary>
''' Only one instance exists, reached through Keystrokes. Creating it installs a system-wide
''' low-level keyboard hook, so the first read of Keystrokes starts watching every key press on the
''' machine.
''' </summary>
Public Class TTKeystrokes

#Region "Hook declarations"

    Private Const HC_ACTION As Integer = 0

    ''' <summary>
    ''' The field order must match the native structure, because the hook's lParam is marshalled
    ''' into this layout field by field.
    ''' </summary>
    Public Structure KBDLLHOOKSTRUCT '  For Low-level keyboard hook
        Dim vkCode As Integer       ' virtual key code.
        Dim scanCode As Integer     ' hardware scan code for key.
        Dim flags As Integer        '  specifies extended-key flag, event-injected flag, context code, and transition-state flag.
        Dim time As Integer         ' time stamp for this message.
        Dim dwExtraInfo As Integer  ' extra information associated with this message.
    End Structure

    Public Declare Function UnhookWindowsHookEx Lib "user32" (ByVal hHook As IntPtr) As Integer
    Public Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As Integer, ByVal lpfn As KeyboardHookDelegate, ByVal hmod As IntPtr, ByVal dwThreadId As Integer) As IntPtr
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Integer
    Private Declare Function CallNextHookEx Lib "user32" (ByVal hHook As IntPtr, ByVal nCode As Integer, ByVal wParam As Integer, ByRef lParam As KBDLLHOOKSTRUCT) As Integer


    '  http://www.codeproject.com/Articles/4771/Manage-Your-Keyboard-Layout-Keyboard-State-Global

    Public Event KeyDown(ByVal KeyCode As Integer, ByVal Other As Boolean)


    Private Const LLKHF_EXTENDED As Integer = &H1
    Private Const LLKHF_INJECTED As Integer = &H10
    Private Const LLKHF_ALTDOWN As Integer = &H20
    Private Const LLKHF_UP As Integer = &H80

    Public Const VK_TAB As Byte = &H9
    Private Const VK_SHIFT As Byte = &H10
    Public Const VK_CONTROL As Byte = &H11
    Public Const VK_MENU As Byte = &H12
    Public Const VK_ESCAPE As Byte = &H1B
    Public Const VK_DELETE As Byte = &H2E
    Public Const VK_PAUSE As Byte = &H13
    '  Number keys match their ascii keycodes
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

    Private Const WH_KEYBOARD_LL As Integer = 13

    Public KeyboardHandle As IntPtr
    ''' <summary>
    ''' The delegate is kept in a field so the garbage collector cannot reclaim it while the native
    ''' hook still holds its pointer. A collected delegate would fail on the next key event.
    ''' </summary>
    <MarshalAs(UnmanagedType.FunctionPtr)>
    Private callback As KeyboardHookDelegate
    Public Delegate Function KeyboardHookDelegate(ByVal Code As Integer, ByVal wParam As Integer, ByRef lParam As KBDLLHOOKSTRUCT) As Integer

    Private m_bKeyBuffer(256) As Boolean

#End Region

#Region "Subclasses"


    Private Shared oSingleton As TTKeystrokes = Nothing


    ''' <summary>
    ''' The first read creates the instance and installs the hook on the calling thread. Low-level
    ''' hook callbacks are delivered through that thread's message loop, so the first read belongs
    ''' on a thread that pumps messages.
    ''' </summary>
    Public Shared ReadOnly Property Keystrokes As TTKeystrokes
        Get
            If oSingleton Is Nothing Then oSingleton = New TTKeystrokes

            Return oSingleton
        End Get
    End Property

    Private oKeyList As New List(Of TPKeyShortCuts)

    Private Sub New()

        HookKeyboard()

    End Sub

    Shared Counter As Integer = 0

    ''' <summary>
    ''' The parent is set before the Alt+F4 check, so a rejected Alt+F4 shortcut still points here.
    ''' Its Remove then finds nothing to remove. Alt+F4 is never added, so the usual close-window
    ''' key is never claimed.
    ''' </summary>
    Public Sub AddShortCut(ByVal oKeyShortCut As TPKeyShortCuts)

        oKeyShortCut.oParent = Me

        If oKeyShortCut.ALT AndAlso oKeyShortCut.Key = Windows.Forms.Keys.F4 Then

            Return

        End If

        oKeyList.Add(oKeyShortCut)

    End Sub

    Public Sub Clear()

        oKeyList.Clear()

    End Sub

    ''' <summary>
    ''' Compares by key and modifier flags, not by reference, so an equal shortcut built separately
    ''' counts as present.
    ''' </summary>
    Public Function ContainsShortcut(ByVal oShortcut As TPKeyShortCuts) As Boolean

        For Each oKey In oKeyList

            If oKey.SameShortcutAs(oShortcut) Then

                Return True

            End If

        Next oKey

        Return False

    End Function

    Public Class TPKeyShortCuts

        Public CTRL As Boolean
        Public ALT As Boolean
        Public SHIFT As Boolean
        Public Key As System.Windows.Forms.Keys = Keys.A

        Public Event ShortCutPressed(ByVal Sender As TPKeyShortCuts)

        Private bClicked As Boolean = False

        ''' <summary>
        ''' Starts at construction time, so a new shortcut cannot fire within its first 500 ms.
        ''' </summary>
        Friend dtLastClick As Date = Now
        Friend oParent As TTKeystrokes = Nothing

        Sub New(ByVal oKey As Windows.Forms.Keys, Optional bCtrl As Boolean = False, Optional bAlt As Boolean = False, Optional bShift As Boolean = False)

            Me.Key = oKey

            Me.CTRL = bCtrl
            Me.ALT = bAlt
            Me.SHIFT = bShift

        End Sub

        ''' <summary>
        ''' Matching is case-insensitive and modifier prefixes may appear in any order. For example,
        ''' "shift+ctrl+f5" sets CTRL and SHIFT and gives &amp;H70 + 5 - 1 = &amp;H74 (F5). "7"
        ''' gives &amp;H30 + 7 = &amp;H37 and "C" gives 65 + 2 = 67. Empty input sets Keys.None but
        ''' leaves the modifiers as they were. A multi-character name not starting with F leaves Key
        ''' unchanged, and an F name with a non-numeric rest throws from CInt.
        ''' </summary>
        Public Sub SetKeyStroke(ByVal sKey As String)
            If sKey Is Nothing OrElse sKey = "" Then
                Key = Windows.Forms.Keys.None
                Return
            End If

            sKey = UCase(sKey)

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

            If sKey.Length = 1 Then
                If IsNumeric(sKey) Then
                    Key = VK_0 + CInt(sKey)
                Else
                    Key = Keys.A + (Asc(sKey) - Asc("A"))
                End If
            ElseIf sKey.StartsWith("F") Then
                Key = VK_F1 + CInt(sKey.Substring(1)) - 1
            End If

        End Sub

        Public Function SameShortcutAs(ByVal oShortcut As TPKeyShortCuts) As Boolean
            If oShortcut IsNot Nothing Then
                Return ((oShortcut.ALT = ALT) AndAlso
                        (oShortcut.CTRL = CTRL) AndAlso
                        (oShortcut.SHIFT = SHIFT) AndAlso
                        (oShortcut.Key = Key))
            Else
                Return False
            End If
        End Function

        Sub New(ByVal sKey As String)
            SetKeyStroke(sKey)
        End Sub

        ''' <summary>
        ''' Fires at most once per 500 ms. Callers call Release straight after, so in practice the
        ''' time window, not bClicked, is what suppresses auto-repeat key-downs.
        ''' </summary>
        Friend Sub RaiseShortCut()

            If bClicked = False Then
                If (Now - dtLastClick).TotalMilliseconds >= 500 Then
                    bClicked = True
                    RaiseEvent ShortCutPressed(Me)
                    ' The time is stamped after the handlers return, so the 500 ms is counted from
                    ' the end of the handler, not from the key press.
                    dtLastClick = Now
                End If
            End If

        End Sub

        Friend Sub Release()

            bClicked = False

        End Sub

        ''' <summary>
        ''' A second call does nothing, because oParent is cleared on the first.
        ''' </summary>
        Public Sub Remove()

            If oParent IsNot Nothing Then

                oParent.oKeyList.Remove(Me)
                oParent = Nothing

            End If

        End Sub

    End Class

#End Region

#Region "Keyboard Instance Methods"

    ''' <summary>
    ''' Uses the same parsing rules as SetKeyStroke and also accepts "TAB". Unrecognised names
    ''' return without dispatching. Modifier flags are ORed into the key data so that
    ''' KeyEventArgs.Control, Alt and Shift report them, while KeyCode still gives the bare key.
    ''' </summary>
    Public Sub ProcessKey(ByVal sKey As String)

        Dim bAlt As Boolean
        Dim bCtrl As Boolean
        Dim oKey As Keys = Keys.A

        If sKey Is Nothing OrElse sKey = "" Then
            oKey = Keys.None
            Return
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
        Dim bShift As Boolean
        If sKey.Contains("SHIFT+") Then
            bShift = True
            sKey = Replace(sKey, "SHIFT+", "")
        Else
            bShift = False
        End If

        sKey = Trim(sKey)

        If sKey.Length = 1 Then
            If IsNumeric(sKey) Then
                oKey = VK_0 + CInt(sKey)
            Else
                oKey = Keys.A + (Asc(sKey) - Asc("A"))
            End If
        ElseIf sKey.StartsWith("F") Then
            oKey = VK_F1 + CInt(sKey.Substring(1)) - 1
        ElseIf sKey = "TAB" Then
            oKey = Keys.Tab
        Else
            Return
        End If

        If bCtrl Then oKey = oKey Or Keys.Control
        If bAlt Then oKey = oKey Or Keys.Alt
        If bShift Then oKey = oKey Or Keys.Shift

        HandleKeyDown(New KeyEventArgs(oKey))

    End Sub

    ''' <summary>
    ''' Matching uses the modifiers carried in e, not the live keyboard state. The first match wins.
    ''' True is returned on a match even when the 500 ms window kept the event from firing.
    ''' </summary>
    Public Function HandleKeyDown(ByVal e As KeyEventArgs) As Boolean

        Dim bControl As Boolean = False
        Dim bAlt As Boolean = False
        Dim bShift As Boolean = False

        Try
            bControl = GetAsyncKeyState(VK_CONTROL) <> 0
            bAlt = GetAsyncKeyState(VK_MENU) <> 0
            bShift = GetAsyncKeyState(VK_SHIFT) <> 0
        Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
        End Try

        Dim oKey As Keys = e.KeyCode

        ' Numpad digits count as top-row digits, e.g. VK_NUMPAD3 &H63 becomes &H30 + &H63 - &H60 =
        ' &H33.
        If oKey >= VK_NUMPAD0 AndAlso oKey <= VK_NUMPAD9 Then
            oKey = VK_0 + oKey - VK_NUMPAD0
        End If

        For Each oShortcutKey As TPKeyShortCuts In oKeyList

            If oKey = oShortcutKey.Key AndAlso
                oShortcutKey.CTRL = e.Control AndAlso
                oShortcutKey.ALT = e.Alt AndAlso
                oShortcutKey.SHIFT = e.Shift Then

                oShortcutKey.RaiseShortCut()
                oShortcutKey.Release()

                Return True

            End If

        Next oShortcutKey

        Return False

    End Function

    ''' <summary>
    ''' Unlike HandleKeyDown, this compares vkCode to Key directly, so numpad digits do not match
    ''' digit shortcuts here.
    ''' </summary>
    Public Function IsHooked(ByRef Hookstruct As KBDLLHOOKSTRUCT) As Boolean


        Dim bControl As Boolean = False
        Dim bAlt As Boolean = False
        Dim bShift As Boolean = False

        ' Injected events, such as those sent with SendInput or ProcessKey-style simulations from
        ' other programs, never trigger shortcuts.
        If (Hookstruct.flags And LLKHF_INJECTED) = LLKHF_INJECTED Then

            Return False

        End If

        ' Counts every non-injected event, both key-down and key-up.
        Counter += 1

        ' A key-up releases every shortcut on that key, whatever its modifiers.
        If (Hookstruct.flags And LLKHF_UP) = LLKHF_UP Then

            For Each kKeyShortcut As TPKeyShortCuts In oKeyList

                If Hookstruct.vkCode = kKeyShortcut.Key Then

                    kKeyShortcut.Release()

                End If

            Next kKeyShortcut

            Return False

        End If

        ' VK_CONTROL, VK_MENU and VK_SHIFT report either the left or the right key.
        bControl = (GetAsyncKeyState(VK_CONTROL) And &H8000) <> 0
        bAlt = (GetAsyncKeyState(VK_MENU) And &H8000) <> 0
        bShift = (GetAsyncKeyState(VK_SHIFT) And &H8000) <> 0

        For Each kKeyShortcut As TPKeyShortCuts In oKeyList

            If Hookstruct.vkCode = kKeyShortcut.Key AndAlso
               kKeyShortcut.CTRL = bControl AndAlso
               kKeyShortcut.ALT = bAlt AndAlso
               kKeyShortcut.SHIFT = bShift Then

                kKeyShortcut.RaiseShortCut()
                kKeyShortcut.Release()

                Return True

            End If

        Next kKeyShortcut

        Return False


    End Function

    ''' <summary>
    ''' IsHooked's result is ignored and every event is passed on. Matched shortcut keys therefore
    ''' still reach the focused application. Negative codes must go straight to CallNextHookEx.
    ''' </summary>
    Public Function KeyboardCallback(ByVal Code As Integer, ByVal wParam As Integer, ByRef lParam As KBDLLHOOKSTRUCT) As Integer

        If Code = HC_ACTION Then

            IsHooked(lParam)

        End If

        Return CallNextHookEx(KeyboardHandle, Code, wParam, lParam)

    End Function

    Public Sub HookKeyboard()

        callback = New KeyboardHookDelegate(AddressOf KeyboardCallback)
        ' WH_KEYBOARD_LL (13) needs a module handle and a thread id of 0, which makes the hook
        ' global. Zero is returned on failure.
        Try
            KeyboardHandle = SetWindowsHookEx(WH_KEYBOARD_LL, callback, Marshal.GetHINSTANCE(System.Reflection.Assembly.GetExecutingAssembly().GetModules()(0)), 0)
        Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
            ' No user32 here (Mono): no global hook, shortcuts still arrive through HandleKeyDown and ProcessKey.
            Return
        End Try
        CheckHooked()

    End Sub

    Public Sub CheckHooked()

        ' Declare calls record the Win32 error, so LastDllError holds the reason SetWindowsHookEx
        ' failed.
        If Not Hooked() Then MsgBox("Keyboard hook failed: " & Err.LastDllError)

    End Sub

    Private Function Hooked() As Boolean

        Return KeyboardHandle <> IntPtr.Zero

    End Function

    Public Sub UnhookKeyboard()

        ' Does nothing when the hook was never installed.
        If Hooked() Then UnhookWindowsHookEx(KeyboardHandle)

    End Sub

#End Region


End Class
#End Region
