Imports Lorvonia.TTSessionLibrary

''' <summary>
''' Codes are grouped by range: 0 to 3 general, 1000 to 1006 generic and validation, the 1100s
''' login, the 1200s account, the 2000s receiver, the 3000s remote poll. New codes belong in their
''' block.
''' </summary>
Public Enum TTResponseSourceCodes
    Success = 0
    UnknownError = 1
    NoResponseSources = 2
    MultipleIRDevicesDetected = 3

    'Generic
    CommunicationFailure = 1000     'This is unable to talk to an IR dongle or RP
    BadURL = 1001

    'Validation
    EventRequired = 1002
    EventOver = 1003
    EventNotStarted = 1004
    EventInvalid = 1005
    EventUnlicensed = 1006

    'Login
    LoginInvalid = 1100
    LoginDisabled = 1101
    LoginNoHost = 1102

    'Account
    AccountDisabled = 1200
    AccountNotLicensed = 1201

    UnknownReceiverError = 2000
    ReceiverNotLicensed = 2001
    BadDeviceID = 2002
    BadResponse = 2003
    BadUserInformation = 2004
    BadFeedback = 2005
    ReceiverAdded = 2006
    ReceiverRemoved = 2007
    ReceiverInfo = 2008
    ChannelChanged = 2009

    ' Remote Poll Response Codes
    UnknownRemotePollErrror = 3000
    RemotePollPortInUse = 3001
End Enum

''' <summary>
''' These are settings that we expect to find in the hostign client.
''' There is a matching set in the application that we turn to for
''' providing values for these settings if something goes wrong. We monitor
''' It for changes and update our settings when it does.
''' </summary>
''' <remarks></remarks>
Public Module Settings

    ''' <summary>
    ''' Members take implicit values 0 to 9 in declaration order, so None is 9. Inserting a member
    ''' shifts every later value wherever these are stored or compared as numbers.
    ''' </summary>
    Public Enum TPPresentationCardProgOptions
        ShowPausePlayCountdown 'Shows pause/resume, changes top button to show countdown time left
        ShowHideResponseGrid ' Toggles the response grid on or off
        ShowHideChartWindow 'Toggles the chart window on or off
        ShowHidePresentationWindow 'This will be deactivated
        ShowHideConnInfo 'Toggles the conn info control Visible on/off
        MarkQuestionAnon 'We will have to tie in with other pollobject to figure this out (Marks question type anon or not)
        MarkCorrectAnswer 'We will have to tie in with other pollobject to figure this out (Marks question correct or not)
        Repoll 'Reactiavates the repoll functionality
        TogglePercentCount 'This will be deactivated
        None ' This one just does nothing, but we have it so that we won't disable the PPT Button if we doesn't want tohandle something - we will just setup the PPT button to give DoTaks(TPPresentationCardProgOption.None,true) every button press.
    End Enum

End Module
