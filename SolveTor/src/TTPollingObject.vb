Public Interface TTPollingObject

    ' Events for starting and stopping polling
    Event EndPolling()
    ''' <summary>
    ''' The object passes itself so a listener knows which one started polling.
    ''' </summary>
    Event StartPolling(ByVal oPollingObject As TTPollingObject)

    ' Properties specified for polling process.
    Property IsPolling() As Boolean
    Property BulletStyle() As Lorvonia.TTSessionLibrary.eBulletStyle

    ' required properties for display control, answer count most importantly.
    ReadOnly Property Title() As String
    ''' <summary>
    ''' A display control reads AnswerCount and then each label through the default Answer
    ''' indexer.
    ''' </summary>
    ReadOnly Property AnswerCount() As Integer
    Default ReadOnly Property Answer(ByVal Index As Integer) As String

    ''' <summary>
    ''' Responses and feedback arrive tagged with their source and device ID.
    ''' </summary>
    Sub Response(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String)
    Sub Feedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String)


End Interface
