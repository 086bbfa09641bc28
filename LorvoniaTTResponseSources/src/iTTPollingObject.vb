Imports Lorvonia.TTSessionLibrary

''' <summary>
''' This should be the answer to all of our IR communication standardization.
''' The basic rule is that we are either always polling for everyone or not.
''' With this interface we should be able to say, 
'''     1) Start/Stop poll
'''     2) What are you polling
''' </summary>
''' <remarks>
''' </remarks>
Public Interface iTTPollingObject

    ''' <summary>
    ''' Listeners track polling through these two events. Under the all-or-nothing rule above, there
    ''' is no per-device polling event.
    ''' </summary>
    Event EndPolling()
    Event StartPolling()

    ''' <summary>
    ''' Writable, so a caller can switch polling through this property as well as observe it.
    ''' </summary>
    Property IsPolling() As Boolean


    ''' <summary>
    ''' Title, AnswerCount and Answer are read-only. Answer is indexed 0 to AnswerCount - 1, so
    ''' AnswerCount 4 exposes Answer(0) through Answer(3).
    ''' </summary>
    ReadOnly Property Title() As String

    ''' <summary>What is the bullet style for the items that the poll object will display?</summary>
    Property BulletStyle() As eBulletStyle

    ''' <summary>How many different answers options are there?</summary>
    ReadOnly Property AnswerCount() As Integer

    ''' <summary>What are all the different answers? (0 based)</summary>
    ReadOnly Property Answer(ByVal Index As Integer) As String

    ''' <summary>
    ''' This is raised when a response is received from a device. For the response sources to broadcast to the
    ''' rest of the poll. If the device is Normal polling, poll object will return the text for Answer. If the 
    ''' Device is UserData polling, it will return the data for both fname, lname, and user data.
    ''' </summary>
    ''' <param name="Source"></param>
    ''' <param name="DeviceID"></param>
    ''' <param name="Response"></param>
    ''' <remarks></remarks>
    Sub Response(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String)

    ''' <summary>
    ''' This is raised when a Feedback is received from a device. Feedback can be sent
    ''' by users to the host with either the Led or vibrate buttons.
    ''' </summary>
    ''' <param name="Source"></param>
    ''' <param name="DeviceID"></param>
    ''' <param name="Feedback"></param>
    ''' <remarks></remarks>
    Sub Feedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String)

    ' This is for connected devices to inform the polling that not all
    ' devices are allowed to respond. This could happen if we are working with MS
    ' and have full devices and Tx8s.
    Sub DevicesChanged(ByVal oResponseSource As TTResponseSource)


End Interface
