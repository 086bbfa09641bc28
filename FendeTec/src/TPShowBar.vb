' Prepares and runs one DraleZa session driven over a named pipe. SetInformation records the
' question list and chooses whether the session is anonymous, an auto list or tied to a course
' participant list. Show reads that choice, fills the shared ControlModule state, starts devices,
' messaging, shortcut keys and grids, and opens the main showbar form. Show then blocks, pumping
' window messages, until the pipe client disconnects. After that it saves a backup if needed,
' deletes recovery files and clears the shared state again.
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTSessionLibrary
Imports CYVIRO
Imports Lorvonia.Repository



Public Module TPShowBar

    Friend m_frmCustom As New frmCustomQuestion

    ''' <summary>
    ''' Holds one of "auto", "anonymous" or "plist". Show's Select Case matches these exact strings,
    ''' so any other value leaves the session's list setup untouched. Show resets it to "auto" on a
    ''' normal exit.
    ''' </summary>
    Friend m_sPListType As String = "auto"
    ''' <summary>
    ''' Assigned only for ordinary courses and kept after a later special course, but Show reads it
    ''' only in the "plist" case.
    ''' </summary>
    Friend m_oParticipantList As TTParticipantList
    Friend sQuestionListFile As String

    Friend m_frmPMonitor As frmParticipantMonitor
    Friend m_frmReports As frmReports

    Friend m_frmStandards As frmTPStandards


    ''' <summary>
    ''' Must run before Show, which reads m_sPListType and m_oParticipantList. When oCourseInfo is
    ''' Nothing, both keep their earlier values.
    ''' </summary>
    Public Sub SetInformation(ByVal sQuestionList As String, ByVal oCourseInfo As Lorvonia.Repository.TTCourseInfo)
        TTLog.LogMessage("FendeTec.TPShowBar.SetInformation - Question List", sQuestionList)
        sQuestionListFile = sQuestionList


        If (oCourseInfo IsNot Nothing) Then
            TTLog.LogMessage("FendeTec.TPShowBar.SetInformation - Course Info", oCourseInfo.Name)


            If (oCourseInfo.IsSpecialCourse) Then
                ' This is an identity test. Only the Repository.Anonymous instance gives an
                ' anonymous session; every other special course falls back to an auto list.
                If oCourseInfo Is Repository.Anonymous Then
                    m_sPListType = "anonymous"
                Else
                    m_sPListType = "auto"
                End If
            Else
                m_sPListType = "plist"

                ' The course's master list is kept so that Show can apply it to the new session.
                m_oParticipantList = oCourseInfo.OpenCourse.MasterList

            End If

        End If

    End Sub

    Public Sub Show(ByVal oServer As Lorvonia.TTNamedPipe.TTPipeServer, ByVal oSettings As iTTTPSettings, ByVal oRS As Lorvonia.TTResponseSources.TTResponseSource)
        Try
            TTLog.LogMessage("TPShowbar.TPShowBar.Show", Nothing)


            ControlModule.m_ParticipantList = Nothing
            ControlModule.m_Auto = IIf(ControlModule.m_ParticipantList Is Nothing, True, False)
            ControlModule.m_Anonymous = False
            ControlModule.g_oResponseSource = oRS
            ControlModule.g_oSettings = oSettings


            ControlModule.m_QuestionPath = Repository.WorkingQuestionListPath
            ' The session directory is created if it is missing, because the new session's
            ' WorkingDirectory points at it and that folder may be cleared below.
            ControlModule.m_WorkingSessionPath = Repository.ActiveSessionPath

            If Not System.IO.Directory.Exists(ControlModule.m_WorkingSessionPath) Then
                System.IO.Directory.CreateDirectory(ControlModule.m_WorkingSessionPath)
            End If


            ' Create a new session object
            ControlModule.m_oSession = New TTSession(TTSessionType.DraleZa)
            ControlModule.m_oSession.WorkingDirectory = ControlModule.m_WorkingSessionPath


            ' Setup session as Anonymous, Auto or participant list

            Select Case m_sPListType
                Case "auto"
                    ControlModule.m_oSession.MakeAutoList()
                Case "anonymous"
                    ControlModule.m_oSession.MakeAnonymous()
                Case "plist"
                    ControlModule.m_oSession.ApplyParticipantList(m_oParticipantList, Nothing, False)

            End Select


            ControlModule.m_oSession.SessionType = TTSessionType.DraleZa
            ControlModule.m_oSession.ProductName = "DraleZa"
            ControlModule.m_oSession.ProductVersion = Application.ProductVersion

            '' Clear the working directory, but for a crashed session's data, which the add-in is
            '' offered first (StartingContent, RecoverBackupData).
            If Not Recovery.HasRecoveryData Then TTDirectory.ClearFolder(ControlModule.m_oSession.WorkingDirectory)

            ControlModule.g_oPipeServer = oServer

            ResponseDevices.Initialize(ControlModule.g_oResponseSource)
            Messaging.Initialize()

            Messaging.SetSession(ControlModule.m_oSession)
            AddHandler frmDataSlicingBar.DemographicChanged, AddressOf ControlModule.DataSliced

            ' Anonymous and auto sessions pass Nothing, so the devices are not limited to a list.
            ' A plist session passes the list that was just applied.
            If ControlModule.m_oSession.IsAnonymous OrElse ControlModule.m_oSession.IsAutoList Then
                ' get all devices first
                ResponseDevices.SetParticipantList(Nothing)
            Else
                ResponseDevices.SetParticipantList(ControlModule.m_oSession.ParticipantList)
            End If

            TPShortcutKeys.Initialize()

            ResponseGrids.Initialize()

            ' The main form must exist before InitTimer, which receives it, and before the pipe
            ' client is told that the server was found.
            ControlModule.m_ofrmMain = New frmShowbar

            ControlModule.InitTimer(ControlModule.m_ofrmMain)


            ' Tells the connected pipe client that the server is ready, sending 0 as the message
            ' argument.
            ControlModule.g_oPipeServer.SendMessage(ControlModule.g_oPipeServer.CreateMessage(Messages.ServerMessages.FoundServer, 0))

            DradaVan.ScreenToCenter = Centering.GetPowerPointScreen()


            ' Show blocks here for the whole session. DoEvents keeps the forms responsive, and the
            ' 1 ms sleep keeps the loop from spinning at full load. The loop ends only when the
            ' pipe disconnects.
            While ControlModule.g_oPipeServer.IsConnected = True
                Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(1)
            End While

            DradaVan.ScreenToCenter = Nothing

            TTLog.LogMessage("TPShowbar.TPShowBar.Show", "Exiting - START")
            If Not m_frmPMonitor Is Nothing AndAlso Not m_frmPMonitor.IsDisposed Then
                m_frmPMonitor.Close()
            End If

            frmClosingPowerPoint.ShowForm()

            'save session in temp and backup
            Messaging.Terminate()
            ' clean up
            If Not ControlModule.CheckDirtySave(True) AndAlso ControlModule.g_oSettings.BackupSessions Then
                Repository.SaveBackupSessionFile(ControlModule.m_oSession, Nothing)
            End If
            Lorvonia.Repository.Recovery.DeleteRecoveryFiles()
            frmClosingPowerPoint.DeleteForm()

            TTLog.LogMessage("TPShowbar.TPShowBar.Show", "Exiting - frmClosingPowerPoint.DeleteForm()")


            ' Resets the list type, so a later Show without a new SetInformation call builds an
            ' auto list.
            m_sPListType = "auto"

            ControlModule.TermTimer()

            If Not ResponseGrids.m_oGrid Is Nothing Then
                ResponseGrids.m_oGrid.Close()
                ResponseGrids.m_oGrid = Nothing
            End If

            ControlModule.g_oResponseSource = Nothing
            ControlModule.m_QuestionPath = Nothing
            ControlModule.m_WorkingSessionPath = Nothing
            ControlModule.m_oSession = Nothing


            ControlModule.g_oPipeServer = Nothing

            TTLog.LogMessage("TPShowbar.TPShowBar.Show", "Exiting - Object Disposing 1")

            TPShortcutKeys.Dispose()
            ResponseDevices.Terminate()

            ' The main form is closed only after the timer, the grid, the devices and the shortcut
            ' keys have been shut down.
            ControlModule.m_ofrmMain.Close()
            ControlModule.m_ofrmMain.Dispose()
            TTLog.LogMessage("TPShowbar.TPShowBar.Show", "Exiting - Object Disposing 2")


            If (Not ControlModule.m_ofrmConnectionInfo Is Nothing AndAlso Not ControlModule.m_ofrmConnectionInfo.IsDisposed) Then
                ControlModule.m_ofrmConnectionInfo.Close()
                ControlModule.m_ofrmConnectionInfo.Dispose()

            End If
            ControlModule.g_oPipeServer = Nothing
            ControlModule.g_oSettings = Nothing
        Catch ex As Exception
            TTLog.LogMessage("TPShowbar.TPShowBar.Show", "Exception :" + ex.Message + ControlChars.NewLine + ex.StackTrace)
            TTExceptionForm.Display(ex, "TPShowBar.Show")
        End Try
        TTLog.LogMessage("TPShowbar.TPShowBar.Show", "Exiting - DONE")
    End Sub

    Public Sub DisplayProgressForm(ByVal sDisplayText As String)
        ' Gets the progress form from frmProgress.GetForm and starts it showing sDisplayText.
        Dim oProgressForm As frmProgress = frmProgress.GetForm()
        Dim iID As Integer = oProgressForm.StartProgress(sDisplayText, False, True)
    End Sub

End Module
