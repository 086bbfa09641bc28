' Defines the numeric message codes sent over the named pipe. ServerMessages holds what the server
' sends and ClientMessages holds what it receives from the client. Both enums are Long-based and
' grouped into ranges of values. Several numbers appear in both enums with different meanings,
' such as 101/102 and 201–205, so a code only makes sense together with its direction.
' TTPipeServer converts a ServerMessages value to Long with CLng when it builds a message, and
' treats the client's LostClient and FoundClient as connection events rather than ordinary
' messages.
Option Strict On
Option Explicit On

Public Module Messages
    ''' <summary>
    ''' Values are spaced into bands: 50s for presenter commands, 100s for polling, 150s for live
    ''' results and 200s for fetched data. New codes belong in the matching band and must not reuse
    ''' a number already in this enum.
    ''' </summary>
    Public Enum ServerMessages As Long
        None = 0
        LostServer = 1
        FoundServer = 2
        Done = 5
        StatusUpdate = 10
        Settings = 11
        ApplySetting = 12
        OpenContent = 13

        PresenterCommand = 50
        PresenterWareCommand = 51
        PresenterWareRequest = 52

        PollingQuestion = 101
        PollingClosed = 102

        LiveResults = 150
        FinalResults = 151
        M2MResults = 152
        DataSlicingResults = 153

        FetchedResults = 201
        FetchedFastest = 202
        FetchedParticipantLeaders = 203
        FetchedTeamLeaderboard = 204
        FetchedTeamMVP = 205

        FetchedDemographicGroups = 210

        FetchedDemographicComparisonResults = 211
        FetchedComparativeLinkResults = 212

        FetchedRankingResults = 213
        FetchedCourses = 214

        Winner = 250
        ToggleFlashChart = 300

        Focus = 10000
        FocusForm = 10001 'Used when trying to focus on a form, but keep focus redirection going
    End Enum
    ''' <summary>
    ''' Several bands share numbers with ServerMessages, for example GetResults 201 and
    ''' FetchedResults 201. The comparison requests at 250–252 do not line up with the Fetched codes
    ''' at 211–213.
    ''' </summary>
    Public Enum ClientMessages As Long
        None = 0
        LostClient = 1
        FoundClient = 2
        LivePolling = 3
        SimulatedPolling = 4
        Done = 5
        RequestSettings = 6
        SendTaskPaneSetting = 7
        ClosePowerPoint = 8
        RecoverBackupData = 9
        StartingContent = 10
        FunnelKeyStroke = 11
        CloseProgressForm = 12
        NoninteractiveSlide = 20
        DraleZaSlide = 21
        SlideShowStarted = 22
        SlideShowEnded = 23
        SlideShowActivate = 24
        PresenterWareChart = 25

        ResetSession = 50
        ContinueSession = 51
        ParticipantListChange = 52
        SaveSession = 53
        OpenQuestionList = 54
        LoadCourses = 55
        ParticipantListBrowse = 56
        CreateParticipantList = 57
        EditCurrentParticipantList = 58
        ResetParticipantList = 59

        PollQuestion = 101
        ClosePolling = 102
        PollWager = 103
        PollM2M = 104

        GetResults = 201
        GetFastest = 202
        GetParticipantLeaders = 203
        GetTeamLeaderboard = 204
        GetTeamMVP = 205

        TurnOnLiveResults = 220

        GetDemographicComparisonResults = 250
        GetCompartiveResults = 251
        GetRankingResults = 252

        GetConnectionInformation = 280
        GetDemographicGroups = 300
        GetPolledQuestions = 301

        ShowParticipantEditor = 400
        ShowReports = 401
        ShowExports = 402
        ShowIntegrations = 403
        ShowParticipantMonitor = 404
        ShowSettings = 405
        ShowRealTimeRegistration = 406
        ShowResponseWare = 407
        ShowChannels = 408
        ShowCourseManage = 409
        ShowReceivers = 410
        ShowHelp = 411
        ShowStandards = 412

        ShowResponseGrid = 420
        ShowNonResponseGrid = 421
        ShowResponseTable = 422

        Focus = 10000
    End Enum
End Module
