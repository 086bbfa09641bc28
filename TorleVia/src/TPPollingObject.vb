''' <summary>
''' Declares the calls a polling source makes on a consumer, each tagged with a source and a device
''' ID: responses, feedback, test control codes with data, user names and info, and a stop call.
''' </summary>
Public Interface TPPollingObject
    Sub Response(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String)
    Sub Feedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String)
    Sub Test(ByVal Source As String, ByVal DeviceID As String, ByVal ControlCode As String, ByVal Data() As String)
    Sub UserData(ByVal Source As String, ByVal DeviceID As String, ByVal FirstName As String, ByVal LastName As String, ByVal UserInfo As String)
    Sub KillPolling()
End Interface
