Imports System.Runtime.InteropServices


''' <summary>
''' Windows API declarations for the performance counter. The private constructor means this class
''' is used only through its shared members.
''' </summary>
Public NotInheritable Class Win32
    ''' <summary>
    ''' This is private so that no instance can be created.
    ''' </summary>
    Private Sub New()

    End Sub

    '/// <summary> 
    '/// The QueryPerformanceCounter function retrieves the current value of 
    '/// the performance counter, which is a high resolution (<1us) time 
    '/// stamp that can be used for time-interval measurements. 
    '/// </summary> 
    '/// <param name="counter"> 
    '/// A variable that receives the current performance-counter value. 
    '/// </param> 
    '/// <returns> 
    '/// If the function succeeds, the return value is nonzero. 
    '/// </returns> 

    <System.Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> Public Shared Function QueryPerformanceCounter(ByRef Counter As Long) As Integer
    End Function


    '/// <summary> 
    '/// The QueryPerformanceFrequency function retrieves the frequency of 
    '/// the performance counter.The frequency of the performance counter is 
    '/// fixed at system boot and is consistent across all processors. 
    '/// Therefore, the frequency need only be queried upon application 
    '/// initialization, and the result can be cached. 
    '/// </summary> 
    '/// <param name="frequency"> 
    '/// A variable that receives the current performance-counter frequency, 
    '/// in counts per second. If the installed hardware does not support a 
    '/// high-resolution performance counter, this parameter can be zero. 
    '/// </param> 
    '/// <returns> 
    '/// If the function succeeds, the return value is nonzero. 
    '/// </returns> 
    <System.Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> Public Shared Function QueryPerformanceFrequency(ByRef counter As Long) As Integer
    End Function

End Class 'Win32
