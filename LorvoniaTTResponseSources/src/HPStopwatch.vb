' Times intervals with the Windows high-resolution performance counter. HPStopwatch stores raw
' counter readings at Start and Stop and converts the difference to milliseconds. It uses the
' frequency HPCounter reads once, when that class is first used. Win32 declares the two kernel32
' calls that both classes rely on.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

Public Class HPStopwatch

    Private m_StartCounter As Long
    Private m_EndCounter As Long
    Private m_IsRunning As Boolean

    ''' <summary>
    ''' Shared instance created with the class, for callers that need one common watch.
    ''' </summary>
    Private Shared m_Stopwatch As New HPStopwatch()
    Public Shared ReadOnly Property DefaultWatch() As HPStopwatch
        Get
            Return m_Stopwatch
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub Start()
        m_StartCounter = HPCounter.Counter
        m_IsRunning = True
    End Sub

    ''' <summary>
    ''' While running, this is the ticks since Start; after Stop it is frozen at Stop minus Start.
    ''' Calling Start again resets the origin.
    ''' </summary>
    Public ReadOnly Property Counter() As Long
        Get
            If m_IsRunning Then
                Return HPCounter.Counter - m_StartCounter
            Else
                Return m_EndCounter - m_StartCounter
            End If
        End Get
    End Property

    ''' <summary>
    ''' Ticks divided by ticks per second, times 1000: 25,000 ticks at a frequency of 10,000,000
    ''' gives 2.5 ms.
    ''' </summary>
    Public ReadOnly Property TotalMilliSeconds() As Double
        Get
            Return Counter / HPCounter.Frequency * 1000
        End Get
    End Property

    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return m_IsRunning
        End Get
    End Property

    Public Sub [Stop]()
        m_EndCounter = HPCounter.Counter
        m_IsRunning = False
    End Sub

End Class

Public NotInheritable Class HPCounter
    Private Shared m_Frequency As Long

    ''' <summary>
    ''' Reads the frequency once; it does not change while the system runs, so every later
    ''' conversion reuses m_Frequency.
    ''' </summary>
    Shared Sub New()
        Win32.QueryPerformanceFrequency(m_Frequency)
    End Sub

    Private Sub New()

    End Sub

    Public Shared ReadOnly Property Counter() As Long
        Get
            Dim value As Long = 0
            Win32.QueryPerformanceCounter(value)

            Return value
        End Get
    End Property

    Public Shared ReadOnly Property Frequency() As Long
        Get
            Return m_Frequency
        End Get
    End Property

    Public Shared ReadOnly Property TotalSeconds() As Double
        Get
            Return Counter / m_Frequency
        End Get
    End Property

End Class

Public NotInheritable Class Win32

    ''' <summary>
    ''' ByRef Long is passed as a pointer to a 64-bit integer, which the API fills in.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="QueryPerformanceCounter", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Shared Function QueryPerformanceCounter(ByRef Counter As Long) As Integer
        ' The function returns nonzero if the installed hardware supports a high-resolution performance counter; otherwise, it returns 0. 
    End Function

    <DllImport("kernel32.dll", EntryPoint:="QueryPerformanceFrequency", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Shared Function QueryPerformanceFrequency(ByRef counter As Long) As Integer
        ' The return value is nonzero on systems that support a high-resolution performance counter; otherwise, 0.
    End Function

    Private Sub New()

    End Sub

End Class
