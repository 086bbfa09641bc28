' Registers keyboard shortcuts in a shared TTKeystrokes collection and forwards each press over a
' named pipe as a FunnelKeyStroke message that carries the shortcut's key string. Initialize gets
' the collection, clears it and calls SetupShortcuts, which builds one TPKeyShortCuts per
' configured or fixed key and adds it. Configured shortcuts and Tab reach Funnel through Handles
' clauses. The N, G and digit keys share DataSlicingHandler, attached with AddHandler. ALT+L opens
' the log locally instead of being forwarded. Dispose unhooks the keyboard and removes three of
' the shortcuts.
Option Strict Off
Option Explicit On
Module TPShortcutKeys
	
	''' <summary>
	''' Shared collection that every shortcut is added to; it is Nothing until Initialize runs, so
	''' SetupShortcuts and Dispose depend on Initialize having been called first.
	''' </summary>
	Public m_oKeyStrokes As TTKeystrokes
	
	''' <summary>
	''' Declared WithEvents so that when SetupShortcuts assigns a new instance, the matching
	''' Handles-clause handler below follows the new object automatically.
	''' </summary>
	Public WithEvents m_oRepollSlide As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oToggleCountdown As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oToggleConnectionInfo As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oToggleChart As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oTogglePresentation As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oToggleResponses As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oCountdownPlayPause As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oShowHideShowbar As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oToggleResponseGrid As TTKeystrokes.TPKeyShortCuts
	''' <summary>
	''' SetupShortcuts never creates this shortcut, which is why Dispose checks it for Nothing
	''' before removing it.
	''' </summary>
	Public WithEvents m_oToggleNonResponseGrid As TTKeystrokes.TPKeyShortCuts
	''' <summary>
	''' The data-slicing fields are wired with AddHandler rather than Handles clauses, because one
	''' handler that reads the event's Sender serves all twelve of them.
	''' </summary>
	Public WithEvents m_oDSNone As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSAnswer1 As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSAnswer2 As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSAnswer3 As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSAnswer4 As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSAnswer5 As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSAnswer6 As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSAnswer7 As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSAnswer8 As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSAnswer9 As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSAnswer10 As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oDSGroup As TTKeystrokes.TPKeyShortCuts
	
	Public WithEvents m_oTabKey As TTKeystrokes.TPKeyShortCuts
	Public WithEvents m_oTPLog As TTKeystrokes.TPKeyShortCuts
	
	Public Sub SetupShortcuts()
		' Clearing first means a repeated call starts from an empty collection rather than
		' stacking new shortcuts on top of the earlier ones.
		m_oKeyStrokes.Clear()
		
		' These key bindings are read from settings at this point, so a changed setting only takes
		' effect the next time SetupShortcuts runs.
		m_oCountdownPlayPause = New TTKeystrokes.TPKeyShortCuts(ControlModule.g_oSettings.ShortcutKey_PlayPauseCountdownTimer)
		m_oKeyStrokes.AddShortCut(m_oCountdownPlayPause)
		
		m_oShowHideShowbar = New TTKeystrokes.TPKeyShortCuts(ControlModule.g_oSettings.ShortcutKey_ShowHideShowbar)
		m_oKeyStrokes.AddShortCut(m_oShowHideShowbar)
		
		m_oToggleResponseGrid = New TTKeystrokes.TPKeyShortCuts(ControlModule.g_oSettings.ShortcutKey_ShowHideResponseGrid)
		m_oKeyStrokes.AddShortCut(m_oToggleResponseGrid)
		
		m_oRepollSlide = New TTKeystrokes.TPKeyShortCuts(ControlModule.g_oSettings.ShortcutKey_RepollSlide)
		m_oKeyStrokes.AddShortCut(m_oRepollSlide)
		
		m_oToggleResponses = New TTKeystrokes.TPKeyShortCuts(ControlModule.g_oSettings.ShortcutKey_ToggleResponses)
		m_oKeyStrokes.AddShortCut(m_oToggleResponses)
		
		m_oToggleCountdown = New TTKeystrokes.TPKeyShortCuts(ControlModule.g_oSettings.ShortcutKey_ShowHideCountdownTimer)
		m_oKeyStrokes.AddShortCut(m_oToggleCountdown)
		
		m_oToggleConnectionInfo = New TTKeystrokes.TPKeyShortCuts(ControlModule.g_oSettings.ShortcutKey_ShowHideConnectionInfo)
		m_oKeyStrokes.AddShortCut(m_oToggleConnectionInfo)
		
		m_oToggleChart = New TTKeystrokes.TPKeyShortCuts(ControlModule.g_oSettings.ShortcutKey_ShowHideChart)
		m_oKeyStrokes.AddShortCut(m_oToggleChart)
		
		m_oTogglePresentation = New TTKeystrokes.TPKeyShortCuts(ControlModule.g_oSettings.ShortcutKey_ShowHidePresentationWindow)
		m_oKeyStrokes.AddShortCut(m_oTogglePresentation)

        ' Tab is fixed rather than configurable; it is built from a Keys value with three False
        ' flags instead of from a key string.
        m_oTabKey = New TTKeystrokes.TPKeyShortCuts(System.Windows.Forms.Keys.Tab, False, False, False)
        m_oKeyStrokes.AddShortCut(m_oTabKey)

        ' Each AddHandler is attached to the freshly created object, so the handler follows the
        ' new instance when SetupShortcuts is called again.
        m_oDSNone = New TTKeystrokes.TPKeyShortCuts("N")
		AddHandler m_oDSNone.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSNone)
		
		m_oDSGroup = New TTKeystrokes.TPKeyShortCuts("G")
		AddHandler m_oDSGroup.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSGroup)
		
		m_oDSAnswer1 = New TTKeystrokes.TPKeyShortCuts("1")
		AddHandler m_oDSAnswer1.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSAnswer1)
		
		m_oDSAnswer2 = New TTKeystrokes.TPKeyShortCuts("2")
		AddHandler m_oDSAnswer2.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSAnswer2)
		
		m_oDSAnswer3 = New TTKeystrokes.TPKeyShortCuts("3")
		AddHandler m_oDSAnswer3.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSAnswer3)
		
		m_oDSAnswer4 = New TTKeystrokes.TPKeyShortCuts("4")
		AddHandler m_oDSAnswer4.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSAnswer4)
		
		m_oDSAnswer5 = New TTKeystrokes.TPKeyShortCuts("5")
		AddHandler m_oDSAnswer5.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSAnswer5)
		
		m_oDSAnswer6 = New TTKeystrokes.TPKeyShortCuts("6")
		AddHandler m_oDSAnswer6.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSAnswer6)
		
		m_oDSAnswer7 = New TTKeystrokes.TPKeyShortCuts("7")
		AddHandler m_oDSAnswer7.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSAnswer7)
		
		m_oDSAnswer8 = New TTKeystrokes.TPKeyShortCuts("8")
		AddHandler m_oDSAnswer8.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSAnswer8)
		
		m_oDSAnswer9 = New TTKeystrokes.TPKeyShortCuts("9")
		AddHandler m_oDSAnswer9.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSAnswer9)
		
		' The tenth answer shortcut is bound to "0", the key that follows 9 on the digit row.
		m_oDSAnswer10 = New TTKeystrokes.TPKeyShortCuts("0")
		AddHandler m_oDSAnswer10.ShortCutPressed, AddressOf DataSlicingHandler
		m_oKeyStrokes.AddShortCut(m_oDSAnswer10)
		
		' This is the only shortcut whose handler does not call Funnel, so ALT+L never travels
		' over the pipe.
		m_oTPLog = New TTKeystrokes.TPKeyShortCuts("ALT+L")
		m_oKeyStrokes.AddShortCut(m_oTPLog)
	End Sub
	
	Public Sub Initialize()
		' SetupShortcuts clears the collection again, so this Clear only matters if that call
		' order changes.
		m_oKeyStrokes = TTKeystrokes.Keystrokes()
		m_oKeyStrokes.Clear()
		SetupShortcuts()
	End Sub
	
	Public Sub Dispose()
		' The keyboard is unhooked before any shortcut is removed. Only the response grid,
		' countdown play/pause and (when set) non-response grid shortcuts are removed here. The
		' two unguarded calls assume SetupShortcuts has already assigned those fields.
		m_oKeyStrokes.UnhookKeyboard()
		
		If m_oToggleNonResponseGrid IsNot Nothing Then m_oToggleNonResponseGrid.Remove()
		m_oToggleResponseGrid.Remove()
		m_oCountdownPlayPause.Remove()
		
	End Sub
	
	''' <summary>
	''' Sender identifies which of the twelve data-slicing shortcuts fired. For example, the
	''' shortcut built from "3" forwards its own KeyString.
	''' </summary>
	Private Sub DataSlicingHandler(ByVal Sender As TTKeystrokes.TPKeyShortCuts)
		Funnel(Sender.KeyString)
	End Sub
	
	''' <summary>
	''' Builds one FunnelKeyStroke message, sets its "Key" value to sKey and sends it through the
	''' shared pipe client, which must already exist when any shortcut fires.
	''' </summary>
	Private Sub Funnel(ByVal sKey As String)
        Dim oMsg As Lorvonia.TTNamedPipe.TTMessage
		
        oMsg = ControlModule.g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.FunnelKeyStroke)
		oMsg.Value("Key") = sKey

        ControlModule.g_oPipeClient.SendMessage(oMsg)
	End Sub

	''' <summary>
	''' Each of these handlers forwards its own shortcut's KeyString, so the receiving side gets the
	''' configured key text rather than an action name.
	''' </summary>
	Private Sub m_oCountdownPlayPause_ShortCutPressed() Handles m_oCountdownPlayPause.ShortCutPressed
		Funnel(m_oCountdownPlayPause.KeyString)
	End Sub
	
	Private Sub m_oToggleNonResponseGrid_ShortCutPressed() Handles m_oToggleNonResponseGrid.ShortCutPressed
		Funnel(m_oToggleNonResponseGrid.KeyString)
	End Sub
	
	Private Sub m_oToggleResponseGrid_ShortCutPressed() Handles m_oToggleResponseGrid.ShortCutPressed
		Funnel(m_oToggleResponseGrid.KeyString)
	End Sub
	
	Private Sub m_oTabKey_ShortCutPressed() Handles m_oTabKey.ShortCutPressed
		Funnel(m_oTabKey.KeyString)
	End Sub

	Private Sub m_oShowHideShowbar_ShortCutPressed() Handles m_oShowHideShowbar.ShortCutPressed
		Funnel(m_oShowHideShowbar.KeyString)
	End Sub
	
	Private Sub m_oRepollSlide_ShortCutPressed() Handles m_oRepollSlide.ShortCutPressed
		Funnel(m_oRepollSlide.KeyString)
	End Sub

	Private Sub m_oToggleChart_ShortCutPressed() Handles m_oToggleChart.ShortCutPressed
		Funnel(m_oToggleChart.KeyString)
	End Sub
	
	Private Sub m_oToggleConnectionInfo_ShortCutPressed() Handles m_oToggleConnectionInfo.ShortCutPressed
		Funnel(m_oToggleConnectionInfo.KeyString)
	End Sub

	Private Sub m_oToggleCountdown_ShortCutPressed() Handles m_oToggleCountdown.ShortCutPressed
		Funnel(m_oToggleCountdown.KeyString)
	End Sub
	
	Private Sub m_oTogglePresentation_ShortCutPressed() Handles m_oTogglePresentation.ShortCutPressed
		Funnel(m_oTogglePresentation.KeyString)
	End Sub

	Private Sub m_oToggleResponses_ShortCutPressed() Handles m_oToggleResponses.ShortCutPressed
		Funnel(m_oToggleResponses.KeyString)
	End Sub
	
	''' <summary>
	''' Unlike the other handlers, this one takes the Sender parameter. It ignores Sender and shows
	''' the log in this process, sending nothing over the pipe.
	''' </summary>
	Private Sub m_oTPLog_ShortCutPressed(ByVal Sender As TTKeystrokes.TPKeyShortCuts) Handles m_oTPLog.ShortCutPressed
		TPLog.ShowLog()
	End Sub
End Module
