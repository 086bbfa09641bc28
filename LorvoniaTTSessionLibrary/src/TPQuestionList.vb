' Defines the contract for a list of questions and the enumerations that the session library
' stores and reports with. A question list is either a session's or a version's. It looks up
' questions by index or key and participants by index or device ID, counts questions per type, and
' computes active participants, average score and demographics. iTPSessionWatcher receives each
' new question and participant, plus progress, warning and error messages as an eTPSessionCode
' with a data string.
Option Strict On
Option Explicit On
Imports System.Web

Public Interface ITTQuestionList
    ReadOnly Property Text() As String

    Enum eQuestionListType
        Unknown = 0
        Session = 1000
        Version = 2000
    End Enum

    ReadOnly Property QuestionListType() As eQuestionListType

    'All questions in the list
    ReadOnly Property Questions As IEnumerable(Of ITTQuestion)
    ''' <summary>
    ''' Question is the default property in two overloads, so an Integer argument picks by position
    ''' and a String argument picks by key; under Option Strict the argument's type chooses the
    ''' overload at compile time.
    ''' </summary>
    Default ReadOnly Property Question(ByVal Index As Integer) As ITTQuestion
    Default ReadOnly Property Question(ByVal Key As String) As ITTQuestion
    ReadOnly Property QuestionCount(ByVal questionType As eQuestionType) As Integer
    ReadOnly Property HasResponses() As Boolean
    ReadOnly Property ParticipantCount() As Integer
    ReadOnly Property Participant(ByVal Index As Integer) As TTParticipant
    ReadOnly Property Participant(ByVal DeviceID As String) As TTParticipant
    ReadOnly Property ActiveParticipants() As IEnumerable(Of TTParticipant)
    ReadOnly Property ActiveParticipantsCount() As Integer
    ReadOnly Property AverageScore() As Double
    ReadOnly Property BaseSession() As TTSession
    ReadOnly Property IsMasterList() As Boolean
    Function ContainsQuestion(ByVal oQuestion As ITTQuestion) As Boolean
    Function BuildDemographics() As List(Of TTDemographic)
    Sub MoveQuestion(ByVal iOriginalPosition As Integer, ByVal iNewPosition As Integer)
    Sub MakeDirty()

End Interface

Public Enum TTSessionType
    Unknown = -500
    QuestionList = -1000
    Manual = -1
    DraleZa = 0
    ZENRODOR = 1
    RCAW = 2
    TorleVia = 1000
    TestingPoint = 1001
    HighStakes = 1002
End Enum

Public Enum TTSubmitStatus
    NoSubmit
    SubmitValid
    SubmitInvalid
    InProgress
End Enum

Public Enum eQuestionType
    Unknown = 0
    SingleResponse = 1
    MultiResponse = 2
    M2M = 3
    ''' <summary>
    ''' M2MLegacy sits at 1000, out of sequence, and 8 is never assigned, so these values cannot be
    ''' treated as a dense 0..N range.
    ''' </summary>
    M2MLegacy = 1000
    ShortAnswer = 4
    Essay = 5
    Matching = 6
    Numeric = 7
    PriorityRanking = 9
    WordCloud = 10
    SoftwareControl = 11
    Custom = 12
    Leaderboard = 13
    Keyword = 14
    QP = 15
    e_SemanticDifferential = 16
    ' Kinds that 002's polling bar and results window test for; no question class has them.
    TrueFalse = 17
    YesNo = 18
    Polling_True_False = 19
    Polling_Group = 20
    Discrete_Data = 21
    Poll = 22
    Activity = 23
    Scale = 24
    FIBAlphanumeric = 25
    OpenEnded = 26
    Survey = 27
    Summary = 28
    eventIDCommand = 29
    DemographicQuestionWithText = 30
End Enum

Public Enum eBulletStyle
    Normal = 0
    Zero = 1
    UpperAlpha = 2
    LowerAlpha = 3
    UpperRoman = 4
    LowerRoman = 5
    Checkbox = 6
End Enum

'Don't change the values in this enumeration!!!
Public Enum eValueType
    ''' <summary>
    ''' The values are signed around NoValue = 0: Correct is +1 and Incorrect is -1.
    ''' </summary>
    Incorrect = -1
    NoValue = 0
    Correct = 1
End Enum

Public Enum NumericResponseValueType
    None = 0
    CorrectOnly = 1
    RangeOnly = 2
    ''' <summary>
    ''' CorrectAndRange is 3, the same number as CorrectOnly Or RangeOnly (1 Or 2).
    ''' </summary>
    CorrectAndRange = 3
End Enum

Public Enum eTPSessionCode
    ''' <summary>
    ''' Unnumbered members count up from the one before. Success is 0 and Unknown is 1.
    ''' LoadingParticipantList through LoadingResponses run 11 to 17 after LoadingSessionFile = 10.
    ''' UnsupportedVersion through UnknownXMLNode run 1002 to 1005 after NotSessionFile = 1001.
    ''' Inserting a member shifts every later value.
    ''' </summary>
    Success
    Unknown
    '* Loading Messages
    LoadingSessionFile = 10
    LoadingParticipantList
    LoadingQuestions
    OnQuestion
    OnParticipant


    Scoring
    CalculatingResults
    LoadingResponses
    '* Error events
    NotSessionFile = 1001
    UnsupportedVersion
    UnknownQuestionType
    InvalidQuestionStructure
    UnknownXMLNode
End Enum

Public Enum TTStandardHeaders
    ''' <summary>
    ''' Numbered implicitly from Custom = 0 to DeviceID = 20 in declaration order, so reordering or
    ''' inserting members changes the numeric values.
    ''' </summary>
    Custom
    FirstName
    LastName
    VotingWeight
    Address1
    Address2
    City
    State
    ZipCode
    Country
    Phone
    Mobile
    Fax
    Company
    Title
    Email
    Department
    StudentID
    InitialPoints
    UserData
    DeviceID
End Enum

''' <summary>
''' How a leaderboard shows a participant; the values are those of the slide tag.
''' </summary>
Public Enum eParticipantDisplay
    LastFirst = 1
    UserID = 2
    Device = 3
End Enum

''' <summary>
''' Response keys of a true/false question, whose answers are True then False.
''' </summary>
Public Enum eMultiChoiceAnswer
    [True] = 1
    [False] = 2
End Enum

''' <summary>
''' Leaderboard scores over the whole session; 2 (the ScoreCalculation message value) is the
''' current question's score.
''' </summary>
Public Enum TTResultScoreCalculation
    Cumulative = 1
End Enum


Public Interface iTPSessionWatcher
    Sub NewQuestion(ByVal oQuestion As TTQuestion)
    Sub NewParticipant(ByVal oParticipant As TTParticipant)
    Sub ErrorMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
    Sub WarningMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
    Sub ProgressMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
End Interface
