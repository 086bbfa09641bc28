Option Strict On
Option Explicit On

Imports Lorvonia.Repository
Imports Lorvonia.Repository.TTKeystrokes
Imports Lorvonia.TTSessionLibrary


''' <summary>
''' Holds one shortcut object per presenter action. The WithEvents fields route the fixed handlers
''' below, and SetupShortcuts rebuilds every object from the current settings.
''' </summary>
Module TPShortcutKeys

    Public WithEvents m_oRepollSlide As TPKeyShortCuts
    Public WithEvents m_oToggleCountdown As TPKeyShortCuts
    Public WithEvents m_oToggleConnectionInfo As TPKeyShortCuts
    Public WithEvents m_oToggleChart As TPKeyShortCuts
    Public WithEvents m_oTogglePresentation As TPKeyShortCuts
    Public WithEvents m_oToggleResponses As TPKeyShortCuts
    Public WithEvents m_oCountdownPlayPause As TPKeyShortCuts
    Public WithEvents m_oShowHideShowbar As TPKeyShortCuts
    Public WithEvents m_oToggleResponseGrid As TPKeyShortCuts
    Public WithEvents m_oToggleNonResponseGrid As TPKeyShortCuts
    Public WithEvents m_oTabKey As TPKeyShortCuts

    'Data Slicing Shortcuts.
    Public WithEvents m_oDSNone As TPKeyShortCuts
    Public WithEvents m_oDSAnswer1 As TPKeyShortCuts
    Public WithEvents m_oDSAnswer2 As TPKeyShortCuts
    Public WithEvents m_oDSAnswer3 As TPKeyShortCuts
    Public WithEvents m_oDSAnswer4 As TPKeyShortCuts
    Public WithEvents m_oDSAnswer5 As TPKeyShortCuts
    Public WithEvents m_oDSAnswer6 As TPKeyShortCuts
    Public WithEvents m_oDSAnswer7 As TPKeyShortCuts
    Public WithEvents m_oDSAnswer8 As TPKeyShortCuts
    Public WithEvents m_oDSAnswer9 As TPKeyShortCuts
    Public WithEvents m_oDSAnswer10 As TPKeyShortCuts
    Public WithEvents m_oDSGroup As TPKeyShortCuts

    Public m_oKeyStrokes As TTKeystrokes

    ''' <summary>
    ''' Picks up all the shortcut assignments from the settings frame - assigns them as required,
    ''' clearing out the existing keystrokes variable first.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetupShortcuts()

        ' first we need to clear out the old list of shortcuts
        m_oKeyStrokes.Clear()

        'CountdownTimer
        m_oCountdownPlayPause = New TPKeyShortCuts(g_oSettings.ShortcutKey_PlayPauseCountdownTimer)
        m_oKeyStrokes.AddShortCut(m_oCountdownPlayPause)

        'ShowHideShowbar
        m_oShowHideShowbar = New TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHideShowbar)
        m_oKeyStrokes.AddShortCut(m_oShowHideShowbar)

        'ShowHideResponseGrid
        m_oToggleResponseGrid = New TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHideResponseGrid)
        m_oKeyStrokes.AddShortCut(m_oToggleResponseGrid)

        'RepollSlide
        m_oRepollSlide = New TPKeyShortCuts(g_oSettings.ShortcutKey_RepollSlide)
        m_oKeyStrokes.AddShortCut(m_oRepollSlide)

        'ShowHideResponseDisplay
        m_oToggleResponses = New TPKeyShortCuts(g_oSettings.ShortcutKey_ToggleResponses)
        m_oKeyStrokes.AddShortCut(m_oToggleResponses)

        'ShowHideCountdownTimer
        m_oToggleCountdown = New TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHideCountdownTimer)
        m_oKeyStrokes.AddShortCut(m_oToggleCountdown)

        'ShowHideConnectionInfo
        m_oToggleConnectionInfo = New TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHideConnectionInfo)
        m_oKeyStrokes.AddShortCut(m_oToggleConnectionInfo)

        'ShowHideResponseChart
        m_oToggleChart = New TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHideConnectionInfo)
        m_oKeyStrokes.AddShortCut(m_oToggleChart)

        'ShowHidePresentationWindow
        m_oTogglePresentation = New TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHidePresentationWindow)
        m_oKeyStrokes.AddShortCut(m_oTogglePresentation)

        'tab advances the leaderboard
        m_oTabKey = New TPKeyShortCuts(Keys.Tab, False, False, False)
        m_oKeyStrokes.AddShortCut(m_oTabKey)

        'All of these shortcuts are the same.
        'Data Slicing:
        'Zero Always Means No Response.
        'One always means all first options. (IE A, T, 1).
        'Two always means all second options. (IE B, F, 2)

        'None
        'Define it First so the Min/Max is assigned correctly in the Form.
        m_oDSNone = New TPKeyShortCuts(Keys.N, False, False, False)
        ' The data slicing fields have no Handles clause, so this AddHandler is their only route
        ' to DataSlicingHandler. Each call builds a new object, so the handler is attached to that
        ' instance only.
        AddHandler m_oDSNone.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSNone)

        'Group
        m_oDSGroup = New TPKeyShortCuts(Keys.G, False, False, False)
        AddHandler m_oDSGroup.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSGroup)

        'Answer1
        m_oDSAnswer1 = New TPKeyShortCuts(Keys.D1, False, False, False)
        AddHandler m_oDSAnswer1.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSAnswer1)

        'Answer2
        m_oDSAnswer2 = New TPKeyShortCuts(Keys.D2, False, False, False)
        AddHandler m_oDSAnswer2.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSAnswer2)

        'Answer3
        m_oDSAnswer3 = New TPKeyShortCuts(Keys.D3, False, False, False)
        AddHandler m_oDSAnswer3.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSAnswer3)

        'Answer4
        m_oDSAnswer4 = New TPKeyShortCuts(Keys.D4, False, False, False)
        AddHandler m_oDSAnswer4.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSAnswer4)

        'Answer5
        m_oDSAnswer5 = New TPKeyShortCuts(Keys.D5, False, False, False)
        AddHandler m_oDSAnswer5.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSAnswer5)

        'Answer6
        m_oDSAnswer6 = New TPKeyShortCuts(Keys.D6, False, False, False)
        AddHandler m_oDSAnswer6.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSAnswer6)

        'Answer7
        m_oDSAnswer7 = New TPKeyShortCuts(Keys.D7, False, False, False)
        AddHandler m_oDSAnswer7.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSAnswer7)

        'Answer8
        m_oDSAnswer8 = New TPKeyShortCuts(Keys.D8, False, False, False)
        AddHandler m_oDSAnswer8.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSAnswer8)

        'Answer9
        m_oDSAnswer9 = New TPKeyShortCuts(Keys.D9, False, False, False)
        AddHandler m_oDSAnswer9.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSAnswer9)

        'Answer10
        m_oDSAnswer10 = New TPKeyShortCuts(Keys.D0, False, False, False)
        AddHandler m_oDSAnswer10.ShortCutPressed, AddressOf DataSlicingHandler
        m_oKeyStrokes.AddShortCut(m_oDSAnswer10)

    End Sub

    ''' <summary>
    ''' All data slicing keys share this handler. Sender.Key.ToString passes the enum name, not a
    ''' digit, so Keys.D1 arrives as "D1", Keys.D0 as "D0", Keys.N as "N" and Keys.G as "G", and the
    ''' toolbar must translate those names.
    ''' </summary>
    Private Sub DataSlicingHandler(ByVal Sender As TPKeyShortCuts)

        'Call into our Data Slicing Toolbar to translate the key name into the right data slicing value.
        'The Data Slicing Toolbar has a number of properties that let it properly translate the keystoke and
        'know what type of question is currently in the main window.
        frmDataSlicingBar.Keystoke(Sender.Key.ToString)

    End Sub

    ''' <summary>
    ''' Method to initialize the global keystrokes variable to a new variable
    ''' and initializes it with the currently chosen keystrokes from the settings
    ''' This method should be called at the start of the program only.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()
        ' This takes the shared Keystrokes instance from the repository. SetupShortcuts and
        ' Dispose both dereference m_oKeyStrokes, so this must run before either.
        m_oKeyStrokes = Lorvonia.Repository.TTKeystrokes.Keystrokes
        m_oKeyStrokes.Clear()
        SetupShortcuts()
    End Sub

    ''' <summary>
    ''' Dispose dereferences m_oKeyStrokes, m_oToggleResponseGrid and m_oCountdownPlayPause, so
    ''' Initialize must have run before it.
    ''' </summary>
    Public Sub Dispose()
        m_oKeyStrokes.UnhookKeyboard()
        m_oKeyStrokes.Clear()

        ' remove the response_grid key handler...
        m_oToggleResponseGrid.Remove()
        m_oCountdownPlayPause.Remove()
    End Sub

#Region "Shortcut Handlers"

    '****************************************************
    'NOW WHILE IN PRESENTATION
    Private Sub m_oCountdownPlayPause_ShortCutPressed() Handles m_oCountdownPlayPause.ShortCutPressed
        SendPresenterWareCommand("pause", "")
    End Sub

    Private Sub m_oToggleNonResponseGrid_ShortCutPressed() Handles m_oToggleNonResponseGrid.ShortCutPressed
        ' The non-response grid only toggles while a poll is running. A press at any other time
        ' does nothing.
        If g_oResponseSource.IsPolling Then
            ToggleResponseGrid(TTQuestion.eResponseGrid.NonResponseGrid)
        End If
    End Sub

    Private Sub m_oToggleResponseGrid_ShortCutPressed() Handles m_oToggleResponseGrid.ShortCutPressed
        ' The response grid follows the same rule and ignores presses when no poll is running.
        If g_oResponseSource.IsPolling Then
            ' Focus is read before the toggle and given back afterwards only if the main form had
            ' it, so toggling the grid leaves keyboard focus where it was.
            Dim bFocus As Boolean = m_ofrmMain.Focused
            ToggleResponseGrid(TTQuestion.eResponseGrid.ResponseGrid)

            If bFocus Then
                m_ofrmMain.Focus()
            End If
        End If
    End Sub

    Private Sub m_oTabKey_ShortCutPressed() Handles m_oTabKey.ShortCutPressed
        SendPresenterWareCommand("advanceleaderboard", "")
    End Sub

    Private Sub m_oShowHideShowbar_ShortCutPressed() Handles m_oShowHideShowbar.ShortCutPressed
        ' The shortcut can fire while the main form is missing or already disposed. This check
        ' skips the toggle in that case instead of touching a dead form.
        If Not m_ofrmMain Is Nothing AndAlso Not m_ofrmMain.IsDisposed Then
            ' TryShow is flipped on each press, so two presses return the showbar to its starting
            ' state.
            If m_ofrmMain.TryShow = True Then
                m_ofrmMain.TryShow = False
            Else
                m_ofrmMain.TryShow = True
            End If
        End If
    End Sub

    Private Sub m_oRepollSlide_ShortCutPressed() Handles m_oRepollSlide.ShortCutPressed
        ' Repoll is only sent when no poll is running, so pressing it during an active poll does
        ' nothing.
        If Not ResponseDevices.IsPolling Then SendPresenterCommand("REPOLL")
    End Sub

    ''' <summary>
    ''' Changes the chart type used in form_results
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_oToggleChart_ShortCutPressed() Handles m_oToggleChart.ShortCutPressed
    End Sub

    ''' <summary>
    ''' Toggles the connection information in the form results
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_oToggleConnectionInfo_ShortCutPressed() Handles m_oToggleConnectionInfo.ShortCutPressed
        m_ofrmMain.ToggleConnectionInformation()
    End Sub

    ''' <summary>
    ''' Changes the visibility of the countdown timer
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_oToggleCountdown_ShortCutPressed() Handles m_oToggleCountdown.ShortCutPressed
    End Sub

    Private Sub m_oTogglePresentation_ShortCutPressed() Handles m_oTogglePresentation.ShortCutPressed
        SendPresenterCommand("TOGGLEBLACKOUT")
    End Sub

#End Region ' Shortcut Handlers

    Private Sub m_oToggleResponses_ShortCutPressed() Handles m_oToggleResponses.ShortCutPressed
        SendPresenterCommand("TOGGLECHARTVALUE")
    End Sub

End Module
