' Holds the application-wide state that the forms share: the session, settings, response source,
' main form and progress monitor. It also provides string helpers for answers, tooltips, feedback
' and display text. InitializeControlModule dereferences g_oSettings and passes g_oResponseSource
' on, so both should be assigned before it runs. TerminateControlModule undoes that setup. Session
' events are forwarded as queued events to the progress monitor and the main form, but only to
' whichever of them currently exists. Feedback that arrives while no progress monitor exists is
' built up in m_sCurrentFeedback instead.
Option Strict On
Option Explicit On 
Imports Lorvonia
Imports System.Data.OleDb
Imports Lorvonia.TTSessionLibrary.PublicMethods
Imports System.Security.AccessControl

Module ControlModule
    Public Const AKNAME As String = "DraleZa"
    Public kValidAnswer As String = "ABCDEFGHIJ"
    Public kValidNumeric As String = "1234567890"
    Public Const kValidFinalTestMessage As String = "!""#$%&'()*+,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_`abcdefghijklmnopqrstuvwxyz{|}~ "
    Public TempIsPolling As Boolean = False
    Public HasLoggedIn As Boolean = False
    Public oTestDuration As TimeSpan = Nothing
    Public oTestEndTime As DateTime = Nothing      'This is used to tell if the Test has timed out or not.
    Public bTimerSet As Boolean = False
    Public DefaultFileLocation As String
    Friend m_QuestionPath As String
    Friend m_WorkingSessionPath As String
    Public m_QuestionListFile As String
    Public m_Auto As Boolean    'Auto Generate grids
    Public m_Anonymous As Boolean
    Public m_ParticipantList As TTSessionLibrary.TTParticipantList
    Public Const kTKBackupFile As String = "TTSession.xml"
    Public bRepopulateProgMon As Boolean = True
    Public WithEvents m_oSession As TTSessionLibrary.TTSession
    Public m_CourseInfo As Repository.TTCourseInfo
    Public m_QuestionListName As String
    Public WithEvents g_oSettings As ITTTKSettings
    Public m_LocalSettings As TKSettings
    Public WithEvents g_oResponseSource As TTResponseSources.TTResponseSource
    Public m_ofrmMain As frmMain
    Public m_ofrmProgress As frmProgressMonitor
    Public m_bSetQuestionStartTime As Boolean
    Public m_oUserIDBuffer As List(Of String)
    Public m_oKeyStrokes As Repository.TTKeystrokes
    Public WithEvents m_oCountdownPlayPause As Repository.TTKeystrokes.TPKeyShortCuts

    Public m_sCurrentFeedback As String = Nothing
    Public m_bNewFeedback As Boolean = False
    Public m_bReceiversChanged As Boolean = False

    Public m_bEditorCollapsed As Boolean = True

    Public m_iEssayQuestionLimit As Integer = 50

    Private bModuleInitialized As Boolean = False
    Sub InitializeControlModule()
        m_LocalSettings = New TKSettings
        ResponseDevices.Initialize(g_oResponseSource)
        ResponseDevices.PollingState = TTPollingState.PollingClosed

        InitializeShortcutKeys()

        bModuleInitialized = True
    End Sub

    ''' <summary>
    ''' Registers a single play/pause shortcut, using the key currently held in the settings, with
    ''' the shared keystroke registry.
    ''' </summary>
    Private Sub InitializeShortcutKeys()
        m_oKeyStrokes = Repository.TTKeystrokes.Keystrokes

        ' Because m_oCountdownPlayPause is WithEvents, assigning a new object here moves the
        ' ShortCutPressed handler onto it.
        m_oCountdownPlayPause = New Repository.TTKeystrokes.TPKeyShortCuts(g_oSettings.ShortcutKey_PlayPauseCountdownTimer)

        m_oKeyStrokes.AddShortCut(m_oCountdownPlayPause)

    End Sub

    ''' <summary>
    ''' The registry is cleared before registering again, so a changed key replaces the old shortcut
    ''' instead of both staying active.
    ''' </summary>
    Private Sub ShortcutKeyChangedHandler() Handles g_oSettings.ShortcutKeyChanged
        m_oKeyStrokes.Clear()
        InitializeShortcutKeys()

    End Sub


    ''' <summary>
    ''' Clears the three invalid-item lists, stops polling if it is active, then drops the response
    ''' source's test info and resets the main form's backup files.
    ''' </summary>
    Sub TerminateControlModule()

        frmInvalidResponse.Clear()
        frmInvalidDevice.Clear()
        frmInvalidVersion.Clear()

        If ResponseDevices.IsPolling Then
            ResponseDevices.EndPolling
        End If
        g_oResponseSource.ClearTestInfo()

        m_ofrmMain.ResetAllBackupFiles()
        m_oKeyStrokes.Clear()
    End Sub

    ''' <summary>
    ''' Normalises a numeric answer by parsing it and printing it again. For example, "007.50" gives
    ''' 7.5 and so "7.5", and "0.000" gives "0". Parsing and printing both use the current culture,
    ''' and text that is not a number makes Double.Parse throw.
    ''' </summary>
    Function TrimAnswerValZeros(ByVal AnswerVal As String) As String
        Dim dValue As Double = Double.Parse(AnswerVal)
        If dValue <> 0 Then
            Return dValue.ToString()
        End If
        Return "0"
    End Function

    ''' <summary>
    ''' Every control character, including tab, CR and LF, becomes one space, so the result keeps
    ''' the input's length. Nothing gives "".
    ''' </summary>
    Function ReplaceSpecialChars(ByVal SpecialCharString As String) As String
        If SpecialCharString Is Nothing Then
            Return ""
        End If
        Dim i As Integer
        Dim oStringBuilder As New Text.StringBuilder
        For i = 0 To SpecialCharString.Length - 1
            If Not Char.IsControl(SpecialCharString(i)) Then
                oStringBuilder.Append(SpecialCharString(i).ToString())
            Else
                oStringBuilder.Append(" ")
            End If

        Next
        Return oStringBuilder.ToString()
    End Function

    Friend Enum eValueType
        NoValue = 0
        Correct = 1
        Incorrect = 2
        Value = 3
    End Enum

    ''' <summary>
    ''' Wraps text for a tooltip. Words are added until the line exceeds 70 characters, and then a
    ''' CrLf is appended after that line.
    ''' </summary>
    Friend Function SplitToolTip(ByVal sOrig As String) As String
        Dim sLineBreak As String, sNew As String, sSeparator As String, sLine As String
        Const Inc As Integer = 70
        sSeparator = " "
        sLineBreak = vbCrLf
        sLine = ""
        Dim sResult As String = Nothing
        sNew = sOrig
        For Each sWord As String In sNew.Split(CChar(sSeparator))
            sLine = sLine & sWord & sSeparator
            ' The line that crosses 70 characters is kept whole, so a wrapped line is always
            ' longer than 70.
            If Len(sLine) > Inc Then
                sResult = sResult & sLine & sLineBreak
                sLine = ""
            End If
        Next sWord
        ' A final line shorter than 8 characters (70 \ 8) is joined to the previous line by
        ' cutting the last two characters, the CrLf, off sResult. The check on sResult prevents
        ' this when no break was ever made.
        If Len(sLine) < Inc \ 8 AndAlso sResult IsNot Nothing Then
            sResult = sResult.Substring(0, sResult.Length - 2)
        End If
        Return sResult + sLine
    End Function

    Private Sub m_oSession_ParticipantListChanged() Handles m_oSession.ParticipantListChanged

        '-----------There can be zero occurrences of this to handle.....
        If Not m_ofrmProgress Is Nothing AndAlso bRepopulateProgMon = True Then
            m_ofrmProgress.RepopulateIndividualGrid()
        End If
    End Sub

    Private Sub m_oSession_QuestionAdded(ByVal oQues As Lorvonia.TTSessionLibrary.TTQuestion) Handles m_oSession.QuestionAdded
        If Not m_ofrmProgress Is Nothing Then
            m_ofrmProgress.CreateQuestionColumns()
        End If
    End Sub

    Private Sub m_oSession_QuestionRemoved() Handles m_oSession.QuestionRemoved
        If Not m_ofrmProgress Is Nothing Then
            m_ofrmProgress.CreateQuestionColumns()
        End If
    End Sub

    Private Sub m_oSession_ResponsesCleared() Handles m_oSession.ResponsesCleared
        If Not m_ofrmProgress Is Nothing Then
            m_ofrmProgress.InitIndividualGrid()
        End If
    End Sub

    ''' <summary>
    ''' One participant change goes to two consumers: an event for the progress monitor's queue and
    ''' the participant itself for the main form's qParticipants queue.
    ''' </summary>
    Private Sub m_oSession_ParticipantInfoChanged(ByVal oParticipant As TTSessionLibrary.TTParticipant) Handles m_oSession.ParticipantInfoChanged


        If Not m_ofrmProgress Is Nothing Then
            Dim oProgMonEvent As AKProgress = New AKProgress(oParticipant)
            m_ofrmProgress.QueueEvent(oProgMonEvent)
        End If

        If Not m_ofrmMain Is Nothing Then
            m_ofrmMain.qParticipants.Enqueue(oParticipant)
        End If

    End Sub

    Private Sub m_oSession_VersionChanged(ByVal oVersion As TTSessionLibrary.TTVersion) Handles m_oSession.VersionChanged
        If m_ofrmProgress IsNot Nothing Then
            m_ofrmProgress.InitOverallGrid()
        End If
    End Sub

    ''' <summary>
    ''' With a progress monitor, the feedback becomes a queued event. Without one, it is appended to
    ''' m_sCurrentFeedback. Either way, the main form gets an event and its feedback count goes up
    ''' by one.
    ''' </summary>
    Private Sub m_oSession_FeedbackAdded(ByVal oUserFeedback As Lorvonia.TTSessionLibrary.TTUserFeedback) Handles m_oSession.FeedbackAdded
        Dim oProgMonEvent As AKProgress = Nothing

        If Not m_ofrmProgress Is Nothing Then
            oProgMonEvent = New AKProgress(oUserFeedback.ID, oUserFeedback.Message, oUserFeedback.Time)
            m_ofrmProgress.QueueEvent(oProgMonEvent)
        Else
            AddToFeedbackString(oUserFeedback.ID, oUserFeedback.Message, oUserFeedback.Time)
        End If

        ' Reuses the event already queued on the progress monitor when there is one, so both forms
        ' receive the same object.
        If oProgMonEvent Is Nothing Then
            oProgMonEvent = New AKProgress(oUserFeedback.ID, oUserFeedback.Message, oUserFeedback.Time)
        End If

        m_ofrmMain.QueueEvent(oProgMonEvent)

        m_ofrmMain.IncrementFeedbackCount(1)

    End Sub

    Private Sub m_oSession_AnswersChanged(ByVal oQuestion As TTSessionLibrary.TTQuestion) Handles m_oSession.AnswersChanged
        'AnswersChanged happens when a user answers a question

        If Not m_ofrmProgress Is Nothing Then
            Dim oProgMonEvent As AKProgress = New AKProgress(oQuestion)
            m_ofrmProgress.QueueEvent(oProgMonEvent)
        End If

    End Sub

    ''' <summary>
    ''' Appends one entry to the feedback text and sets m_bNewFeedback. Each entry ends with a blank
    ''' line, and its form depends on whether Feedback is empty.
    ''' </summary>
    Public Sub AddToFeedbackString(ByVal DeviceID As String, ByVal Feedback As String, ByVal TimeStamp As DateTime)
        m_bNewFeedback = True
        If m_sCurrentFeedback Is Nothing Then
            m_sCurrentFeedback = ""
        End If
        Dim sIDString As String
        ' The label is picked in this order: the anonymous resource text in an anonymous session,
        ' then the participant's Userinfo if set, otherwise the device ID passed through
        ' LTrimZeros.
        If m_oSession.IsAnonymous = False Then
            Dim oPart As TTSessionLibrary.TTParticipant = m_oSession.ParticipantList.Participants(DeviceID)
            If Not oPart Is Nothing AndAlso oPart.Userinfo <> "" Then
                sIDString = oPart.Userinfo
            Else
                sIDString = LTrimZeros(DeviceID)
            End If
        Else
            sIDString = My.Resources.Main.AnonymousDeviceId
        End If

        If Feedback <> "" Then
            m_sCurrentFeedback = m_sCurrentFeedback & sIDString & " says (" & TimeStamp.ToLongTimeString & "): " & Feedback & ControlChars.NewLine & ControlChars.NewLine
        Else
            m_sCurrentFeedback = m_sCurrentFeedback & sIDString & " has a question or comment. (" & TimeStamp.ToLongTimeString & ")" & ControlChars.NewLine & ControlChars.NewLine
        End If
    End Sub

    ''' <summary>
    ''' Turns tabs, CrLf pairs and vertical tabs into spaces and removes null characters. A lone CR
    ''' or LF is left alone. Nothing is returned unchanged.
    ''' </summary>
    Function ValidateString(ByVal sText As String) As String
        Try
            If sText IsNot Nothing Then
                sText = sText.Replace(vbTab, " ").Replace(ControlChars.CrLf, " ").Replace(ControlChars.VerticalTab, " ").Replace(ControlChars.NullChar, "")
            End If
            Return sText
        Catch ex As Exception
            Return sText
        End Try

    End Function

    ''' <summary>
    ''' The assigned device ID comes first. If it is empty after LTrimZeros, the participant's first
    ''' device is used instead, and the result is upper-cased.
    ''' </summary>
    Public Function GetParticipantDeviceID(ByVal oPart As TTSessionLibrary.TTParticipant) As String
        Dim sReturn As String = LTrimZeros(oPart.AssignedDeviceID).ToUpper()
        If sReturn = "" AndAlso oPart.DeviceCount > 0 Then
            sReturn = LTrimZeros(oPart.Device(0)).ToUpper()
        End If
        Return sReturn
    End Function

    ''' <summary>
    ''' Placeholders are numbered from {1}, not from {0} as in String.Format, and each one is a
    ''' plain text replacement.
    ''' </summary>
    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String) As String
        Return Message.Replace("{1}", Param1)
    End Function

    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String, ByVal Param2 As String) As String
        Return Message.Replace("{1}", Param1).Replace("{2}", Param2)
    End Function

    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String, ByVal Param2 As String, ByVal Param3 As String) As String
        Return Message.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3)
    End Function

    ''' <summary>
    ''' Toggles the countdown only when the main form can take focus and polling is open.
    ''' </summary>
    Private Sub m_oCountdownPlayPause_ShortCutPressed() Handles m_oCountdownPlayPause.ShortCutPressed
        'Keyboard ShortCuts should only work if the main form is Focused.
        If m_ofrmMain.CanFocus Then
            If ResponseDevices.PollingState = TTPollingState.PollingOpen Then
                If Not IsNothing(oTestDuration) Then
                    m_ofrmMain.PlayPauseTimer()
                End If
            End If
        End If
    End Sub


End Module
