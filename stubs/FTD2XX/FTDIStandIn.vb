' Stand-in for an RF receiver on the FTDI driver: plugs the receiver of ftd2xx_standin.c in or out and
' presses keys on keypads and presenter cards, sends keypads' tests, logins and messages, for a caller or a
' test. 022 reaches the same receiver through FTD2XX.DLL.

''' <summary>The receiver of the FTD2XX.DLL stand-in.</summary>
Public NotInheritable Class FTDIStandIn
    Private Declare Function FTStandIn_Attach Lib "FTD2XX.DLL" (ByVal attached As Integer) As Integer
    Private Declare Function FTStandIn_PressKey Lib "FTD2XX.DLL" (ByVal deviceId As String, ByVal keys As String) As Integer
    Private Declare Function FTStandIn_PressPresenterKey Lib "FTD2XX.DLL" (ByVal deviceId As String, ByVal keys As String) As Integer
    Private Declare Function FTStandIn_SendTest Lib "FTD2XX.DLL" (ByVal deviceId As String, ByVal control As String, ByVal answers As String) As Integer
    Private Declare Function FTStandIn_Login Lib "FTD2XX.DLL" (ByVal deviceId As String, ByVal userData As String) As Integer
    Private Declare Function FTStandIn_SendMessage Lib "FTD2XX.DLL" (ByVal deviceId As String, ByVal text As String) As Integer

    Private Sub New()
    End Sub

    ''' <summary>Plugs the receiver in (True) or pulls it out (False).</summary>
    Public Shared Sub Attach(ByVal attached As Boolean)
        FTStandIn_Attach(If(attached, 1, 0))
    End Sub

    ''' <summary>The keypad with the 6-character DeviceID presses each key of Keys (in the essay mode, 0x86,
    ''' it types Keys as one answer). Returns how many packets the receiver passed on: none while it is not
    ''' receiving (not open, or not polling).</summary>
    Public Shared Function PressKey(ByVal DeviceID As String, ByVal Keys As String) As Integer
        Return FTStandIn_PressKey(DeviceID, Keys)
    End Function

    ''' <summary>The presenter card with the 6-character DeviceID presses Keys. Returns the packets the
    ''' receiver passed on: none while it is not receiving presentation data.</summary>
    Public Shared Function PressPresenterKey(ByVal DeviceID As String, ByVal Keys As String) As Integer
        Return FTStandIn_PressPresenterKey(DeviceID, Keys)
    End Function

    ''' <summary>The keypad with the 6-character DeviceID sends its test in the self-paced test mode: the
    ''' Answers (tab-separated) under the Control code of its version. Returns the packets passed on: none
    ''' while the receiver is not taking tests.</summary>
    Public Shared Function SendTest(ByVal DeviceID As String, ByVal Control As String, ByVal Answers As String) As Integer
        Return FTStandIn_SendTest(DeviceID, Control, Answers)
    End Function

    ''' <summary>The keypad with the 6-character DeviceID logs in with the names and student ID. Returns the
    ''' packets passed on: none while the receiver is not taking user data.</summary>
    Public Shared Function Login(ByVal DeviceID As String, ByVal FirstName As String, ByVal LastName As String, ByVal StudentID As String) As Integer
        Return FTStandIn_Login(DeviceID, String.Join(vbTab, FirstName, LastName, StudentID))
    End Function

    ''' <summary>The keypad with the 6-character DeviceID sends a typed message. Returns the packets passed
    ''' on: none while the receiver is not taking messages.</summary>
    Public Shared Function SendMessage(ByVal DeviceID As String, ByVal Text As String) As Integer
        Return FTStandIn_SendMessage(DeviceID, Text)
    End Function
End Class
