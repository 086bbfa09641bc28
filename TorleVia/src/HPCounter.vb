Public NotInheritable Class HPCounter
    ' Member variables 
    Private Shared m_Frequency As Long

    ''' <summary>
    ''' The frequency is read once and cached, since it stays fixed while the system is running.
    ''' </summary>
    Shared Sub New()
        Win32.QueryPerformanceFrequency(HPCounter.m_Frequency)
    End Sub 'New
    Private Sub New()

    End Sub

    ' High resolution Counter 
    Public Shared ReadOnly Property Counter() As Long
        Get
            Dim x As Long = 0
            Win32.QueryPerformanceCounter(x)
            Return x
        End Get
    End Property

    ' High resolution Frequency 
    Public Shared ReadOnly Property Frequency() As Long
        Get
            Return m_Frequency
        End Get
    End Property

    ' Elapsed time in seconds since Windows boot 
    Public Shared ReadOnly Property TotalSeconds() As Double
        Get
            ' For example, a count of 30,000,000 at 10,000,000 per second gives 3.0. A zero
            ' frequency gives a non-finite result.
            Return HPCounter.Counter / HPCounter.m_Frequency
        End Get
    End Property

End Class
