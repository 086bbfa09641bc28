''' <summary>
''' Carries one queued update of four kinds, tagged by ProgressType: participant info, a response to
''' a question, device feedback, or a question whose answer changed. Each constructor fills only the
''' fields its kind needs and sets the tag, so readers should check ProgressType before reading the
''' other properties. The participant and response kinds look up DeviceID from the participant
''' through ControlModule.GetParticipantDeviceID. The feedback kind takes the device ID, text and
''' time as given, with no participant.
''' </summary>
Public Class AKProgress
    Private eProgressType As AKProgressType
    Private oParticipant As Lorvonia.TTSessionLibrary.TTParticipant
    Private oResponse As Lorvonia.TTSessionLibrary.TTResponse
    ''' <summary>
    ''' Only the response constructor sets this, so -1 means no question index applies.
    ''' </summary>
    Private iQuestionIndex As Integer = -1
    Private sDeviceID As String
    Private sFeedback As String
    Private oTimeStamp As Date
    Private oQuestion As Lorvonia.TTSessionLibrary.TTQuestion

    Public Sub New(ByVal _Participant As Lorvonia.TTSessionLibrary.TTParticipant)
        oParticipant = _Participant
        sDeviceID = ControlModule.GetParticipantDeviceID(oParticipant)
        eProgressType = AKProgressType.UpdateParticipantInfo
    End Sub

    Public Sub New(ByVal _Response As Lorvonia.TTSessionLibrary.TTResponse, ByVal QuestionIndex As Integer)
        ' The participant comes from the response's responder, so a response without a responder
        ' throws here.
        oParticipant = _Response.Responder.Participant
        sDeviceID = ControlModule.GetParticipantDeviceID(oParticipant)
        oResponse = _Response
        iQuestionIndex = QuestionIndex
        eProgressType = AKProgressType.UpdateResponse
    End Sub

    Public Sub New(ByVal _DeviceID As String, ByVal _Feedback As String, ByVal _TimeStamp As Date)
        oParticipant = Nothing
        sDeviceID = _DeviceID
        sFeedback = _Feedback
        oTimeStamp = _TimeStamp
        eProgressType = AKProgressType.UpdateFeedback
    End Sub

    ''' <summary>
    ''' Participant, DeviceID and Response stay Nothing for this kind, and TimeStamp keeps the
    ''' default Date.
    ''' </summary>
    Public Sub New(ByVal _Question As Lorvonia.TTSessionLibrary.TTQuestion)
        oQuestion = _Question
        eProgressType = AKProgressType.UpdateAnswer
    End Sub


    Public ReadOnly Property ProgressType() As AKProgressType
        Get
            Return eProgressType
        End Get
    End Property

    Public ReadOnly Property Participant() As Lorvonia.TTSessionLibrary.TTParticipant
        Get
            Return oParticipant
        End Get
    End Property

    Public ReadOnly Property Response() As Lorvonia.TTSessionLibrary.TTResponse
        Get
            Return oResponse
        End Get
    End Property

    Public ReadOnly Property QuestionIndex() As Integer
        Get
            Return iQuestionIndex
        End Get
    End Property

    Public ReadOnly Property DeviceID() As String
        Get
            Return sDeviceID
        End Get
    End Property

    Public ReadOnly Property Feedback() As String
        Get
            Return sFeedback
        End Get
    End Property

    Public ReadOnly Property TimeStamp() As Date
        Get
            Return oTimeStamp
        End Get
    End Property

    Public ReadOnly Property Question() As Lorvonia.TTSessionLibrary.TTQuestion
        Get
            Return oQuestion
        End Get
    End Property
End Class
