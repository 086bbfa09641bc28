' Acts as the controller of a polling session and serves a named-pipe client. Each client message
' reaches g_oPipeServer_ReceivedMessage, which dispatches on the message ID to open or close
' polling, build results, change participant lists or show dialogs. Replies go back through
' g_oPipeServer, and a reply to a request carries that request's ID. Every handler shares
' m_oSession, the ID of the slide on show, and m_oLastPollingInstance, which EndPolling fills with
' slide GUID to last-polled question GUID; all result lookups go through that map. A timer started
' by InitTimer and stopped by TermTimer pushes live results, status and M2M progress.
' CheckDirtySave must pass before ResetSession or ContinueSession replaces m_oSession.
Imports Lorvonia.TTSessionLibrary


Imports System.Runtime.InteropServices
Imports Lorvonia.Repository
Imports FendeTec.TPFileHandler
Imports System.Timers
Imports Lorvonia.TTResponseSources

''' <summary>
''' Members of a VB Module are shared, so every field below holds one process-wide copy that all
''' handlers read and write.
''' </summary>
Module ControlModule

#Region " Constants "

    ''' <summary>
    ''' Serves as the title of the message boxes and dialogs below and as the ProductName stamped on
    ''' each session CreateSession builds.
    ''' </summary>
    Public Const APPNAME As String = "DraleZa"
    Public Const TTECHLLCNAME As String = "AlvaTra, LLC"
    Public Const TTECHNAME As String = "AlvaTra"

    'Optionally Display HTML tags for SmartDraw annotations for right_to_left layout
    Public Const RTLHTMLTAG As String = " dir=""rtl"""


#End Region

    ''' <summary>
    ''' IsPolling defers to this source's IsPolling. The PresenterWare settings handler writes into
    ''' it, and BuildStatusMessage reads its session ID and receiver lists from it.
    ''' </summary>
    Public WithEvents g_oResponseSource As Lorvonia.TTResponseSources.TTResponseSource
    ''' <summary>
    ''' The Handles clauses on the settings handlers below are wired to whatever object this field
    ''' holds, so those events fire only while it is assigned.
    ''' </summary>
    Public WithEvents g_oSettings As iTTTPSettings

    ''' <summary>
    ''' Every outbound message in this module is created and sent through this server. Its
    ''' ReceivedMessage, Focus and LostClient events drive the whole module.
    ''' </summary>
    Public WithEvents g_oPipeServer As Lorvonia.TTNamedPipe.TTPipeServer
    Public m_ParticipantList As TTParticipantList
    Public m_CourseInfo As Lorvonia.Repository.TTCourseInfo
    Friend m_QuestionPath As String
    Friend m_WorkingSessionPath As String
    Public m_Auto As Boolean
    Public m_Anonymous As Boolean
    ''' <summary>
    ''' Filled by splitting the "Files" value of the save, reset, continue and close messages on
    ''' newlines, one path per entry.
    ''' </summary>
    Friend m_oPresentations As String() = Nothing
    ''' <summary>
    ''' Created by PollWager. While it is set and IsPolling is False, ResponseCount reports its
    ''' wager count instead of the current question's responses.
    ''' </summary>
    Friend m_oActiveWager As WagerHandler = Nothing
    ''' <summary>
    ''' Set from the SlideIndex of the slide messages and used in the event-log text for viewing,
    ''' opening and repolling.
    ''' </summary>
    Public m_iSlideIndex As Integer = 0
    ''' <summary>
    ''' Receives the current slide index when a "repoll" command is sent. PollQuestion compares it
    ''' with the incoming SlideIndex: if they match, the event is logged as a repoll; otherwise it
    ''' is reset to 0. Example: repoll on slide 4 sets 4, and the next PollQuestion with SlideIndex
    ''' 4 logs "repolled".
    ''' </summary>
    Public m_iRepollIndex As Integer = 0
    ''' <summary>
    ''' Latch for CheckForWinner, so the Winner message goes out once. ResetSession clears it so the
    ''' next session can announce a winner again.
    ''' </summary>
    Private m_bMetThreshold As Boolean = False

    Public m_oResultsManagerProcess As Process
    Public m_oSession As TTSession
    Public m_ofrmPresenterCardPair As PresenterCardPair = Nothing
    Public m_ofrmMain As frmShowbar
    Public m_ofrmConnectionInfo As frmConnectionInfo
    Public m_ofrmAnonymousQuestion As frmAnonymousQuestion = Nothing
    Public m_ofrmDataSlicing As frmDataSlicing
    Public m_bCountdownPreviouslyViewed As Boolean = False
    Public m_ofrmAuthenticate As Lorvonia.TTResponseSources.frmAuthentication

    ' In the Feedback Dialog, if the TaskPane is no open, this will be 
    '   set to true after the feedback is displayed the first time
    '   to change the behavior such that the feedback question list is not 
    '   displayed each time feedback comes in.
    Public m_bQListDisplayed As Boolean = True

    ' Approved samples are only good for other solutions 
    '   and should not be displayed in any TP Products.
    Public m_oScreenshots As New Dictionary(Of String, IO.MemoryStream)

    ''' <summary>
    ''' A System.Timers.Timer. InitTimer sets its SynchronizingObject, so Elapsed is marshalled to
    ''' the thread of that object instead of running on a pool thread.
    ''' </summary>
    Private WithEvents tmrPeriodic As Timers.Timer

    ''' <summary>
    ''' Keyed by slide GUID, with the GUID of the question last polled on that slide as the value.
    ''' ContainsKey is checked before Add because SortedList.Add throws on a duplicate key.
    ''' Repolling a slide overwrites its entry, so lookups return the latest polling instance.
    ''' </summary>
    Private m_oLastPollingInstance As New SortedList(Of Guid, Guid)

    ' Used to check if a product already has a window open.
    Private oProcess As Process

    Public Const MAX_FILEPATH_LENGTH As Integer = 255
    ''' <summary>
    ''' Holds the TPSlideID text of the polling slide on show, or "" when the slide does not poll.
    ''' EndPolling and DataSliced parse it as a Guid, so a non-empty value must be valid GUID text.
    ''' </summary>
    Private _CurrentSlideID As String = ""
    Private _CurrentQuestionID As String = ""
    Private oListOfPolledSlides As Object
    ''' <summary>
    ''' NewResponse sets this and the timer clears it when it sends live results. It lets the timer
    ''' skip sending when nothing has changed.
    ''' </summary>
    Private bResponsesChanged As Boolean = False
    Public TPSlideType As eTPSlideType
#Region " Enumerations "

    ''' <summary>
    ''' The members are compared with the numeric SlideType the client sends in its slide message,
    ''' so each value must stay equal to the client's number. A number not listed still converts
    ''' through CType without error but matches no member.
    ''' </summary>
    Enum eTPSlideType As Long

        ' Data polling slide types
        PowerPointSlide = 0
        MultiChoiceSlide = 101
        ShortAnswerSlide = 102
        NumericSlide = 103
        EssaySlide = 104
        M2MSlide = 105
        TrueFalse = 106
        WagerSlide = 301
        RankingDataSlide = 302
        GroupAssignmentSlide = 401

        ' Results only slide types
        DemographicComparisonSlide = 1002
        ComparativeLinkSlide = 1003
        RankingChartSlide = 1004
        TeamLeaderboardSlide = 1101
        ParticipantLeaderboardSlide = 1102
        TeamMVPSlide = 1103
        FastestResponderSlide = 1104

        ' Presenter slide types
        RacingSlide = 1201  'CustomSlideType.ePresenter + CustomPresenterType.eRacing
        RFChannelSlide = 2001
        ResponseWareSlide = 2002

    End Enum

#End Region

#Region " Files "

    ''' <summary>
    ''' TurnOnLiveResults sets it and EndPolling clears it. The LiveResults property reports it only
    ''' while the session has a current question.
    ''' </summary>
    Private _LiveResults As Boolean = False
    ''' <summary>
    ''' Set by PollM2M and cleared by EndPolling. The timer watches this reference to send an M2M
    ''' update each time a new period is reached.
    ''' </summary>
    Private oM2M As M2MQuestion = Nothing

#End Region

#Region " Properties "

    ''' <summary>
    ''' When the poll asked for the response counter, this holds the participant count at the time
    ''' polling opened; otherwise it is 0. NewResponse closes polling on its own once this many
    ''' responses arrive, and 0 turns that check off.
    ''' </summary>
    Private _ExpectedParticipantCount As Integer = 0
    ''' <summary>
    ''' Set when the client announces it is closing, and exposed through InClosing.
    ''' </summary>
    Private bInClosing As Boolean = False
    ''' <summary>
    ''' Keeps the last participant subset passed to DataSliced.
    ''' </summary>
    Private _DemoList As List(Of TTParticipant) = Nothing


    Public ReadOnly Property InClosing() As Boolean
        Get
            Return bInClosing
        End Get
    End Property


#End Region

#Region " Variable checks "

    ' See if the session is dirty.  If it is prompt to save the data.
    Public Function CheckDirtySave(Optional ByVal bSupressCancel As Boolean = False) As Boolean

        Lorvonia.Repository.TTLog.LogMessage("TPShowbar.ControlModule.CheckDirtySave", Nothing)

        If m_oSession.IsDirty Then
            If g_oSettings.AutoSaveSessions Then

                ' Create a session name since it has never been saved
                If m_oSession.FileName = "" Then
                    ' The first candidate has no suffix; after that, iFileInd starts at 1 and is
                    ' raised before use, so the names run base.tpzx, base_2.tpzx, base_3.tpzx and
                    ' so on until no file with that name exists. The date and time separators are
                    ' replaced by "-" because "/" and ":" cannot appear in file names.
                    Dim iFileInd As Integer
                    Dim sExt As String

                    ' Create the backup file
                    m_oSession.FileName = _
                        Repository.SessionDirectory & "New Session " & Now.ToShortDateString.Replace("/", "-") & " " & _
                            Now.ToShortTimeString.Replace(":", "-")

                    ' get a valid session file name
                    sExt = ".tpzx"
                    iFileInd = 1
                    Do While IO.File.Exists(m_oSession.FileName & sExt)
                        iFileInd = iFileInd + 1
                        sExt = "_" & iFileInd & ".tpzx"
                    Loop
                    m_oSession.FileName = m_oSession.FileName & sExt

                End If

                If SaveSession(False) Then
                    CleanWorkingDirectory()
                    Return True
                End If

            End If

            ' Yes saves and returns False only if the save fails. No discards the changes and, if
            ' the setting is on, writes a backup copy first. Cancel returns False. Any other
            ' result falls through to the cleanup and returns True. SupressCancel is passed to the
            ' dialog as the caller gave it.
            Dim ofrm As New SolveTor.frmUnsavedSession
            CenterToPowerPoint(ofrm)
            ofrm.Text = APPNAME
            ofrm.SupressCancel = bSupressCancel
            Select Case ofrm.ShowDialog()

                Case DialogResult.Yes
                    If Not SaveSession(False) Then
                        frmTPActivity.ShowForm()
                        Return False
                    End If
                Case DialogResult.No
                    If g_oSettings.BackupSessions Then
                        Repository.SaveBackupSessionFile(m_oSession, Nothing)
                    End If
                Case DialogResult.Cancel
                    frmTPActivity.ShowForm()
                    Return False

            End Select

        End If
        CleanWorkingDirectory()

        Return True
    End Function
#End Region

    ''' <summary>
    ''' Recomputes the results of the question last polled on the current slide, restricted to
    ''' oList. It sends them to the client as DataSlicingResults and shows them on the response
    ''' devices. Any exception is swallowed, so when no polling slide is on show (an empty
    ''' _CurrentSlideID makes the Guid constructor throw) nothing is sent, although _DemoList has
    ''' already been stored.
    ''' </summary>
    Public Sub DataSliced(ByVal oList As Generic.List(Of TTParticipant))
        _DemoList = oList

        ' Send out the results
        Try
            ' Send new results to PowerPoint Add-ins
            Dim oQuestion As TTQuestion
            Dim oGUID As New Guid(_CurrentSlideID)
            ' The lookup goes through m_oLastPollingInstance, so only a slide whose polling has
            ' been closed by EndPolling yields a question.
            oQuestion = FindQuestionByLastRepoll(oGUID)
            If oQuestion IsNot Nothing Then
                Dim oResults As TTResults
                oResults = oQuestion.GetResults(_DemoList)
                If oResults IsNot Nothing Then

                    Dim o As Lorvonia.TTNamedPipe.TTMessage = _
                        g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.DataSlicingResults, 0)

                    o.Value("Results") = oResults.Save()
                    g_oPipeServer.SendMessage(o)

                    ResponseDevices.ShowResults(oResults)
                End If
            End If
            
        Catch ex As Exception

        End Try

    End Sub


    Private Sub CleanWorkingDirectory()

        TPFileCheck.DeleteFiles(Repository.ActiveSessionPath, "", True, True)

    End Sub

    ''' <summary>
    ''' If the user cancels at the save prompt, this returns False and leaves the old session and
    ''' the winner latch untouched. Otherwise it builds a fresh session, clears the latch, refreshes
    ''' the participant monitor if it is open, and resets the main form's message-window icon to its
    ''' no-feedback image.
    ''' </summary>
    Public Function ResetSession() As Boolean

        If CheckDirtySave(False) Then
            CreateSession()
            m_bMetThreshold = False
            If TPShowBar.m_frmPMonitor IsNot Nothing AndAlso Not TPShowBar.m_frmPMonitor.IsDisposed Then
                TPShowBar.m_frmPMonitor.UpdateGrids()
            End If
            m_ofrmMain.tsbMessageWindow.Image = My.Resources.WithoutFeedback

            Return True
        Else
            Return False
        End If

    End Function



    ''' <summary>
    ''' Builds a new normal session and applies the list type last chosen in m_sPListType: auto,
    ''' anonymous, or the stored list. Any other value applies no list here. The working folder is
    ''' emptied after the participant grid is loaded, and Messaging receives the new session last.
    ''' </summary>
    Public Sub CreateSession()


        m_oSession = New TTSession(TTSessionType.DraleZa)
        m_oSession.WorkingDirectory = m_WorkingSessionPath

        Select Case TPShowBar.m_sPListType

            Case "auto"
                m_oSession.MakeAutoList()

            Case "anonymous"
                m_oSession.MakeAnonymous()

            Case "plist"
                m_oSession.ApplyParticipantList(TPShowBar.m_oParticipantList, Nothing, False)

        End Select

        m_oSession.SessionType = TTSessionType.DraleZa
        m_oSession.ProductName = APPNAME
        m_oSession.ProductVersion = Application.ProductVersion

        ' Setup the participant grid based upon the current participant list
        ResponseGrids.m_oGrid.LoadParticipants(m_oSession.ParticipantList)

        TTDirectory.ClearFolder(m_oSession.WorkingDirectory)

        Messaging.SetSession(m_oSession)


    End Sub

    ''' <summary>
    ''' The "A" alias binds the ANSI entry point, so the strings in the structure are marshalled as
    ''' ANSI text.
    ''' </summary>
    Private Declare Function SHFileOperation Lib "shell32.dll" _
    Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Int32

    ''' <summary>
    ''' FO_DELETE selects deletion. FOF_ALLOWUNDO makes the shell move the file to the Recycle Bin
    ''' instead of removing it, and FOF_NOCONFIRMATION suppresses the shell's confirmation prompt.
    ''' </summary>
    Private Const FO_DELETE As Short = 3
    Private Const FOF_ALLOWUNDO As Short = &H40
    Private Const FOF_NOCONFIRMATION As Short = &H10

    ''' <summary>
    ''' Passed ByRef to the shell, so the fields must keep this order to match the native layout the
    ''' function reads.
    ''' </summary>
    Private Structure SHFILEOPSTRUCT
        Public hwnd As Int32
        Public wFunc As Int32
        Public pFrom As String
        Public pTo As String
        Public fFlags As Int16
        Public fAnyOperationsAborted As Boolean
        Public hNameMappings As Int32
        Public lpszProgressTitle As String
    End Structure

    ''' <summary>
    ''' Remembered after a successful browse so that BuildCourseList can offer the browsed list as
    ''' an entry. The Type field holds the list's GUID as text, and that text is what the client
    ''' sends back to pick the list.
    ''' </summary>
    Private _LastParticipantListFile As String = ""
    Private _LastParticipantListName As String = ""
    Private _LastParticipantListType As String = ""

    ''' <summary>
    ''' Returns True only when a list was loaded and placed in TPShowBar.m_oParticipantList. Cancel,
    ''' an unreadable file, or an extension that matches neither case, returns False. The extension
    ''' test ignores letter case, so ".TPLX" matches.
    ''' </summary>
    Private Function BrowseParticipantList() As Boolean

        Dim ofd As New OpenFileDialog
        ofd.Filter = "Participant List File|*.tplx;*.tpl"

        If ofd.ShowDialog(frmTPActivity.Instance) = Windows.Forms.DialogResult.OK Then

            Dim Plist As New TTParticipantList
            Dim sFileContent As String = ""

            Dim oStream As IO.StreamReader = Nothing

            Try
                ' The whole file is read into a string first, so the Finally block can close the
                ' reader before any parsing starts. A read failure is reported to the user and
                ' returns False.
                oStream = New System.IO.StreamReader(ofd.FileName)

                sFileContent = sFileContent & oStream.ReadToEnd
            Catch ex As Exception
                MsgBox("Failed to load file: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
                Return False
            Finally
                If Not (IsNothing(oStream)) Then oStream.Close()
            End Try


            ' A .tplx file is read as XML from its "participantlist" element and keeps the GUID
            ' stored in the file. A parse error is not caught here and goes up to the caller's
            ' exception handler.
            If ofd.FileName.EndsWith(".tplx", StringComparison.OrdinalIgnoreCase) Then
                Dim oXMLReader As Xml.XmlReader = _
                    Xml.XmlReader.Create(New IO.StringReader(sFileContent))
                Plist.Load(oXMLReader, "participantlist")

                TPShowBar.m_oParticipantList = Plist

                _LastParticipantListFile = ofd.FileName
                _LastParticipantListName = Plist.Name
                _LastParticipantListType = ShowGUID(Plist.GUID)
                Return True
            ElseIf ofd.FileName.EndsWith(".tpl", StringComparison.OrdinalIgnoreCase) Then
                ' A .tpl file goes through the importer. The resulting list gets a new GUID and is
                ' named after the file, so importing the same file twice gives two lists with
                ' different GUIDs. A Nothing result falls through to return False.
                Dim oImport As New Lorvonia.TTCore.TTImport.TTImportTPZ
                Dim oDOC As New Xml.XmlDocument
                oDOC.LoadXml(sFileContent)
                Plist = oImport.LoadParticipantList(oDOC)
                If Plist IsNot Nothing Then

                    Plist.GUID = Guid.NewGuid
                    Plist.Name = IO.Path.GetFileNameWithoutExtension(ofd.FileName)
                    TPShowBar.m_oParticipantList = Plist

                    _LastParticipantListFile = ofd.FileName
                    _LastParticipantListName = Plist.Name
                    _LastParticipantListType = ShowGUID(Plist.GUID)
                    Return True
                End If
            End If

            Return False

        End If

        Return False

    End Function

    ''' <summary>
    ''' Devices get no list for auto and anonymous sessions. Any other session sets m_sPListType to
    ''' "plist", so a later CreateSession reapplies the stored list.
    ''' </summary>
    Public Sub UpdateParticipantList()

        If (m_oSession.IsAnonymous OrElse m_oSession.IsAutoList) Then
            ResponseDevices.SetParticipantList(Nothing)
        Else
            TPShowBar.m_sPListType = "plist"
            ResponseDevices.SetParticipantList(m_oSession.ParticipantList)
        End If

        If TPShowBar.m_frmPMonitor IsNot Nothing AndAlso Not TPShowBar.m_frmPMonitor.IsDisposed Then
            TPShowBar.m_frmPMonitor.UpdateGrids()
        End If
        ' Setup the participant grid based upon the current participant list
        ResponseGrids.m_oGrid.LoadParticipants(m_oSession.ParticipantList)


    End Sub

    ''' <summary>
    ''' The "id" value selects the list: "auto", "anonymous", "browse", or the GUID text of a
    ''' repository course. A cancelled browse and an unknown course exit early, before
    ''' UpdateParticipantList runs. Any exception, such as an id that is not GUID text, is
    ''' swallowed, so the session keeps whichever list it had reached.
    ''' </summary>
    Public Sub ChangeParticipantList(ByVal oMsg As Lorvonia.TTNamedPipe.TTMessage)

        Dim oCourse As Lorvonia.Repository.TTCourseInfo

        Try
            Select Case oMsg.Value("id")
                Case "auto"
                    m_oSession.MakeAutoList()
                    TPShowBar.m_sPListType = "auto"
                Case "anonymous"
                    m_oSession.MakeAnonymous()
                    TPShowBar.m_sPListType = "anonymous"
                Case "browse"
                    If BrowseParticipantList() Then
                        m_oSession.ApplyParticipantList(TPShowBar.m_oParticipantList, Nothing, False)
                    Else
                        Exit Sub
                    End If
                Case Else
                    Dim oGUID As New Guid(oMsg.Value("ID"))
                    oCourse = Repository.FindCourse(oGUID)

                    If oCourse Is Nothing Then
                        CYVIRO.DradaVan.ShowForm("Course could not be located", MsgBoxStyle.OkOnly, "Error", Nothing, "OK")
                        Exit Sub
                    End If


                    ' The course's master list becomes the stored list. UpdateParticipantList then
                    ' sets the stored type to "plist", so a later CreateSession applies this list
                    ' again.
                    TPShowBar.m_oParticipantList = oCourse.OpenCourse.MasterList
                    m_oSession.ApplyParticipantList(TPShowBar.m_oParticipantList, Nothing, False)
            End Select

            UpdateParticipantList()

        Catch ex As Exception
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Loops on the file dialog until a session loads or the user cancels. An unreadable file shows
    ''' the corrupted-session message, and a session of the self-paced type is rejected; both reopen
    ''' the dialog. Each presentation file (.pptx, .pptm, .ppt, compared in lower case) in
    ''' m_oSession's working directory is moved into PresentationsPath, replacing any file with the
    ''' same name. The new paths go into the reply's "Files", one per CRLF-ended line.
    ''' </summary>
    Public Sub ContinueSession(ByVal oMsg As Lorvonia.TTNamedPipe.TTMessage)

        Dim oSession As TTSession = Nothing
        Dim bUserCancelled As Boolean = False
        Dim ofd As New OpenFileDialog
        Dim sFileList As String = ""

        Try
            If Not CheckDirtySave(False) Then
                ' An empty "Files" tells the client that no presentation files came with the
                ' session when the user cancels at the save prompt.
                oMsg.Value("Files") = ""
                Exit Sub
            End If

            ofd.Filter = "DraleZa Session|*.tpzx"

            Do While oSession Is Nothing AndAlso bUserCancelled = False

                If ofd.ShowDialog(frmTPActivity.Instance) = Windows.Forms.DialogResult.OK Then
                    oSession = Repository.LoadSessionFile(ofd.FileName, m_WorkingSessionPath, Nothing)

                    If (oSession Is Nothing) Then
                        Repository.DisplayCorruptedSessionMessage(Nothing)
                        oSession = Nothing
                    Else
                        If oSession.SessionType = TTSessionType.TorleVia Then
                            oSession = Nothing
                            CYVIRO.DradaVan.ShowForm("Sessions polled as self-paced may not be selected. The session was not loaded.", MsgBoxStyle.OkOnly, APPNAME, Nothing, "OK")
                        End If

                        For Each sFile As String In System.IO.Directory.GetFiles(m_oSession.WorkingDirectory)
                            Select Case LCase(sFile.Substring(sFile.LastIndexOf(".")))
                                Case ".pptx", ".pptm", ".ppt"
                                    'Copy the file to the active session path and update the file path list
                                    If Not IO.Directory.Exists(Repository.PresentationsPath) Then
                                        IO.Directory.CreateDirectory(Repository.PresentationsPath)
                                    End If

                                    ' The destination keeps only the file name. Example: a
                                    ' working-directory file "...\Deck.pptx" becomes
                                    ' PresentationsPath & "Deck.pptx". A move that throws is
                                    ' skipped, and that file is left out of the list.
                                    Dim sDest As String = Repository.PresentationsPath & sFile.Substring(sFile.LastIndexOf("\") + 1)
                                    Try
                                        TTDirectory.DeleteIfExists(sDest)
                                        IO.File.Move(sFile, sDest)
                                        sFileList = sFileList & sDest & vbCrLf
                                    Catch ex As Exception

                                    End Try
                            End Select

                        Next
                        oMsg.Value("Files") = sFileList
                    End If
                Else
                    bUserCancelled = True
                    oSession = Nothing
                End If
            Loop
            ' The loaded session's Simulated flag decides whether devices use simulated responses,
            ' and Messaging is pointed at the new session. CheckDirtySave has already emptied the
            ' old session's working directory.
            If oSession IsNot Nothing Then
                m_oSession = oSession
                If m_oSession.Simulated Then
                    ResponseDevices.UseSimulated = True
                Else
                    ResponseDevices.UseSimulated = False
                End If

                Messaging.SetSession(m_oSession)

            End If

        Catch ex As Exception

        End Try

    End Sub

#Region " Responded Question Counting "

    Private _IsWagerPolling As Boolean = False
    ''' <summary>
    ''' Set by PollWager. It makes ResponseCount report wager counts, and it lets IsPolling ask the
    ''' response source even while a polling object is registered with ResponseDevices.
    ''' </summary>
    Public Property IsWagerPolling() As Boolean
        Get
            Return _IsWagerPolling
        End Get
        Set(ByVal Value As Boolean)
            _IsWagerPolling = Value
        End Set
    End Property

    ''' <summary>
    ''' Checked in this order: an active wager poll, then a wager that is still held while no
    ''' polling runs, and finally the current question's response count. The count is 0 when there
    ''' is no session or no current question.
    ''' </summary>
    Public ReadOnly Property ResponseCount() As Integer
        Get
            Dim iResponses As Integer

            If IsWagerPolling Then
                Return m_oActiveWager.WagerCount
            End If

            If m_oActiveWager IsNot Nothing AndAlso Not IsPolling Then
                Return m_oActiveWager.WagerCount
            End If

            ' If no session then there are no responses
            If m_oSession Is Nothing Then
                iResponses = 0
            ElseIf m_oSession.CurrentQuestion Is Nothing Then
                iResponses = 0
            Else
                iResponses = m_oSession.CurrentQuestion.ResponseCount
            End If

            Return iResponses

        End Get
    End Property

    ''' <summary>
    ''' The static counter lives for the whole process and records the feedback count seen on the
    ''' last call. The result is True once for each rise in that count, unless the messaging form is
    ''' visible and has focus. Example: the count goes from 2 to 3, so the first call returns True
    ''' and stores 3, and the next call returns False. A drop in the count, as with a new session,
    ''' resynchronises the counter and returns False.
    ''' </summary>
    Public ReadOnly Property DisplayNewFeedback() As Boolean

        Get
            Static iLastFeedbackCount As Integer = 0

            If m_oSession Is Nothing Then Return False

            Dim bReturn As Boolean

            If iLastFeedbackCount < m_oSession.UserSubmittedFeedbackCount Then

                iLastFeedbackCount = m_oSession.UserSubmittedFeedbackCount

                If (SolveTor.MessagingForm.MessagingForm.FormVisible() AndAlso SolveTor.MessagingForm.MessagingForm.HasFocus()) Then
                    bReturn = False
                Else
                    bReturn = True
                End If
            Else
                iLastFeedbackCount = m_oSession.UserSubmittedFeedbackCount
                bReturn = False
            End If

            Return bReturn

        End Get

    End Property

    Public ReadOnly Property UserFeedback() As Integer

        Get
            If m_oSession Is Nothing Then
                Return 0
            Else
                Return m_oSession.UserSubmittedFeedbackCount
            End If
        End Get
    End Property

    ''' <summary>
    ''' Like the properties around it, this reads straight from the session and reports 0 when no
    ''' session exists.
    ''' </summary>
    Public ReadOnly Property ResponderCount() As Integer

        Get
            If m_oSession Is Nothing Then
                Return 0
            Else
                Return m_oSession.ResponderCount
            End If

        End Get

    End Property

    Public ReadOnly Property ParticipantCount() As Integer
        Get
            If m_oSession Is Nothing Then
                Return 0
            Else
                Return m_oSession.ParticipantCount
            End If
        End Get
    End Property


    Public ReadOnly Property QuestionsAsked() As Integer

        Get
            If m_oSession Is Nothing Then
                Return 0
            Else
                Return m_oSession.QuestionCount
            End If

        End Get

    End Property

#End Region

    ''' <summary>
    ''' While ResponseDevices holds a polling object other than a wager (the registration dialog
    ''' registers one), this reports False, so that collection does not count as question polling.
    ''' </summary>
    Public ReadOnly Property IsPolling() As Boolean
        Get
            If g_oResponseSource Is Nothing Then Return False
            If ResponseDevices.HasPollingObject And Not IsWagerPolling Then Return False
            Return g_oResponseSource.IsPolling
        End Get
    End Property

    ''' <summary>
    ''' Milliseconds from the current question's StartTime to now. The value keeps growing after
    ''' polling closes, for as long as that question stays current.
    ''' </summary>
    Public ReadOnly Property PollingTime() As Double

        Get

            ' No session implies no polling time
            If m_oSession Is Nothing Then
                Return 0

                ' No question in session
            ElseIf m_oSession.CurrentQuestion Is Nothing Then
                Return 0
            Else
                Return (Now - m_oSession.CurrentQuestion.StartTime).TotalMilliseconds
            End If

        End Get
    End Property

    Public ReadOnly Property LiveResults() As Boolean
        Get
            ' No session implies no live results
            If m_oSession Is Nothing Then
                Return False

                ' No question in session
            ElseIf m_oSession.CurrentQuestion Is Nothing Then
                Return False
            Else
                Return _LiveResults
            End If
        End Get
    End Property

#Region "Active Demographic"

    Private _ActiveDemographic As TTDemographic
    Public Property ActiveDemographic() As TTDemographic
        Get
            Return _ActiveDemographic
        End Get
        Set(ByVal value As TTDemographic)
            _ActiveDemographic = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Repolling is allowed whenever IsPolling is False, including when there is no response
    ''' source.
    ''' </summary>
    Public ReadOnly Property CanRepoll() As Boolean

        Get

            If IsPolling Then Return False

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Marks the responses as changed for the timer's live results. With the response counter on,
    ''' polling closes once the count is reached. Example: with 25 participants and ResponseCounter
    ''' TRUE, the 25th response ends polling, sends PollingClosed flagged as from the counter with
    ''' the question GUID, and then sends the final results.
    ''' </summary>
    Public Sub NewResponse()

        bResponsesChanged = True

        ' Check if responder expected count has been reached
        If _
            _ExpectedParticipantCount > 0 _
            AndAlso _ExpectedParticipantCount <= m_oSession.CurrentQuestion.ResponseCount Then
            EndPolling()

            ' Send the polling closed message
            Dim oMsg As Lorvonia.TTNamedPipe.TTMessage
            oMsg = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.PollingClosed, 0)
            oMsg.Value("FromResponseCounter") = "TRUE"
            oMsg.Value("TPQuestionID") = ShowGUID(m_oSession.CurrentQuestion.GUID)

            g_oPipeServer.SendMessage(oMsg)
            ' Send the results to the results manager
            SendFinalResults(m_oSession.CurrentQuestion)

        End If

    End Sub


    ''' <summary>
    ''' The property name is matched in upper case, so the sender's letter case does not matter.
    ''' Values are converted with CBool or CInt, so text that does not convert throws out of the
    ''' handler. Names not listed are ignored.
    ''' </summary>
    Private Sub g_oSettings_PW_PropertyChanged(ByVal PropertyName As String, ByVal PropertyValue As String) Handles g_oSettings.PW_PropertyChanged
        Select Case PropertyName.ToUpper
            Case "ENABLEIPADPRESENTER"
                g_oResponseSource.PresenterWare.AcceptData = CBool(PropertyValue)
            Case "IPADPRESENTERPORT"
                g_oResponseSource.PresenterWare.LocalPort = CInt(PropertyValue)
            Case "BONJOURNAME"
                g_oResponseSource.PresenterWare.BonjourName = PropertyValue
        End Select
    End Sub

    Private Sub ShortcutKeyChangedHandler() Handles g_oSettings.ShortcutKeyChanged
        TPShortcutKeys.SetupShortcuts()
    End Sub

    ''' <summary>
    ''' Ticks every 10 ms. The Elapsed handler stops the timer on entry and restarts it at the end,
    ''' so ticks never overlap and each 10 ms runs from the end of the previous tick. The sync
    ''' object decides which thread runs the ticks, and TermTimer relies on that thread pumping
    ''' messages.
    ''' </summary>
    Public Sub InitTimer(ByVal oSyncObject As ComponentModel.ISynchronizeInvoke)



        tmrPeriodic = New Timers.Timer(10)

        tmrPeriodic.SynchronizingObject = oSyncObject

        tmrPeriodic.Start()

    End Sub

    ''' <summary>
    ''' Handshake flag: TermTimer sets it, and the next Elapsed tick clears it and leaves the timer
    ''' stopped instead of restarting it.
    ''' </summary>
    Private _KillTimer As Boolean = False

    ''' <summary>
    ''' Blocks until the next tick clears _KillTimer, pumping messages so that a tick marshalled to
    ''' the UI thread can run. Only then is the timer stopped and disposed, so no tick is still
    ''' running when tmrPeriodic becomes Nothing. InitTimer must have run first, because the loop
    ''' ends only from inside the Elapsed handler (or once the main form, through which ticks come, is gone).
    ''' </summary>
    Public Sub TermTimer()

        _KillTimer = True
        ' Losing the add-in (LostClient) may already have closed the main form, the timer's synchronizing object.
        Do While _KillTimer AndAlso Not m_ofrmMain.IsDisposed
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        ' The flag is cleared here as well, because the loop can end when the main form is
        ' disposed before any tick has cleared it, and a stale True would make a later timer stop
        ' after its first tick.
        _KillTimer = False
        tmrPeriodic.Stop()
        tmrPeriodic.Dispose()
        tmrPeriodic = Nothing
    End Sub

#Region "Localization"

    Sub LoadLanguage()

    End Sub

    ''' <summary>
    ''' The open forms and their Visible states are first copied into two parallel lists, because
    ''' hiding and realigning forms can change Application.OpenForms while it is being walked. Entry
    ''' i of bFormState belongs to form i, which is how the last loop restores each form's
    ''' visibility. The main form is realigned separately in addition to the snapshot.
    ''' </summary>
    Public Sub ChangeLanguage()

        Dim oOpenForms As New List(Of Form)
        Dim bFormState As New List(Of Boolean)
        Dim frm As Form
        Dim i As Integer
        i = 0

        Application.DoEvents()
        While i < Application.OpenForms.Count
            oOpenForms.Add(Application.OpenForms(i))
            bFormState.Add(Application.OpenForms(i).Visible)
            'Be Sure each child form is invisible to avoid docking bugs
            i = i + 1
        End While

        For Each frm In oOpenForms
            frm.Visible = False
        Next frm

        For Each frm In oOpenForms
            RTLAlignForm(frm)
        Next frm

        RTLAlignForm(m_ofrmMain)

        Application.DoEvents()

        If ResponseGrids.m_oGrid IsNot Nothing Then
            ResponseGrids.m_oGrid.SetFormText()
        End If

        For i = 0 To oOpenForms.Count - 1
            oOpenForms(i).Visible = bFormState(i)
            'Reset the form visibility back to original state
        Next

    End Sub
#End Region

    Public Sub DisplaySettings(Optional ByVal RDFocus As Boolean = False)

    End Sub

#Region " Timer Functionality "

    ''' <summary>
    ''' Returns -1 after telling the user that the file does not exist. Otherwise it hands the path
    ''' to the shell for a Recycle Bin delete and returns 0 once the call has been made, whatever
    ''' the shell reports. Exceptions from the call are swallowed.
    ''' </summary>
    Public Function Recycle(ByRef sPath As String) As Integer

        If Not System.IO.File.Exists(sPath) Then
            Common.TPMessageBox( _
                My.Resources.Main.CtlMod_CouldNotFind & " " & sPath & "." & vbCrLf & _
                My.Resources.Main.CtlMod_VrfyPath, _
                APPNAME, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Asterisk, _
                MessageBoxDefaultButton.Button1, _
                Nothing)

            Return -1
        Else

            Dim udtStruct As New SHFILEOPSTRUCT

            udtStruct.wFunc = FO_DELETE
            ' The shell reads pFrom as a list of names ended by two nulls. The marshaller appends
            ' one null, and the explicit vbNullChar supplies the other. pTo is not used for a
            ' delete.
            udtStruct.pFrom = sPath & vbNullChar
            udtStruct.pTo = vbNullChar
            udtStruct.fFlags = FOF_ALLOWUNDO Or FOF_NOCONFIRMATION

            udtStruct.lpszProgressTitle = Common.DisplayString(My.Resources.Main.CtlMod_2RcyclBin, sPath)
            Try
                SHFileOperation(udtStruct)
            Catch ex As Exception
            End Try
            Return 0
        End If

    End Function

#End Region

#Region " Miscellaneous Functions "

    ''' <summary>
    ''' Shows Prompt under Title (APPNAME by default) with a warning icon and an OK button, through
    ''' the same TPMessageBox routine as the two functions below.
    ''' </summary>
    Public Function DisplayWarning(ByVal Prompt As String, _
                                   Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, _
                                   Optional ByVal Title As String = APPNAME) As DialogResult

        'If we wish to do something else with the warning, encode it here
        Return _
            Common.TPMessageBox( _
                Prompt, Title, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, Nothing)

    End Function

    Public Function DisplayError(ByVal Prompt As String, Optional ByVal Details As String = "", _
                                 Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, _
                                 Optional ByVal Title As String = APPNAME) As DialogResult

        'If we wish to do something else with the error, encode it here
        Return _
            Common.TPMessageBox( _
                Prompt, Title, Buttons, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Nothing)

    End Function

    ''' <summary>
    ''' Produces the same box as DisplayError: the caller's buttons with the asterisk icon.
    ''' </summary>
    Public Function DisplayInfo(ByVal Prompt As String, _
                                Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, _
                                Optional ByVal Title As String = APPNAME) As DialogResult

        'If we wish to do something else with the error, encode it here
        Return _
            Common.TPMessageBox( _
                Prompt, Title, Buttons, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, Nothing)

    End Function

    ''' <summary>
    ''' Walks every open form. Each form that can take focus is made TopMost, and its handle
    ''' replaces the previous one, so the last focusable form in OpenForms order wins. The -1
    ''' sentinel means no form qualified, and then the activity form's handle is used.
    ''' </summary>
    Private Function GetWindowHandle() As IntPtr
        Dim _Handle As IntPtr = CType(-1, IntPtr)


        For iForm As Integer = 0 To Application.OpenForms.Count - 1
            If Application.OpenForms(iForm).CanFocus Then
                _Handle = Application.OpenForms(iForm).Handle
                If Application.OpenForms(iForm).CanFocus Then
                    Application.OpenForms(iForm).TopMost = True
                End If

            End If
        Next

        If _Handle = CType(-1, IntPtr) Then
            _Handle = frmTPActivity.GetHandle
        End If

        Return _Handle
    End Function

#End Region
    ''' <summary>
    ''' Answers the client's focus event with a window handle, written as decimal text after
    ''' conversion to Integer, that the client can bring forward.
    ''' </summary>
    Private Sub g_oPipeServer_Focus() _
        Handles g_oPipeServer.Focus
        Dim iHandle As IntPtr = GetWindowHandle()
        Dim oMsg As Lorvonia.TTNamedPipe.TTMessage = _
                g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Focus, 0)

        oMsg.Value("Handle") = CStr(CType(iHandle, Integer))
        g_oPipeServer.SendMessage(oMsg)
    End Sub


    Private Sub g_oPipeServer_LostClient() _
        Handles g_oPipeServer.LostClient
        m_ofrmMain.Close()
    End Sub

    ''' <summary>
    ''' Sent by the timer every 500 ms. Flags are written with CStr, so they read "True" or "False".
    ''' Receiver channels are joined with "; ", for example "41; 7" for two RF receivers on channels
    ''' 41 and 7. The response count is sent as 0 unless the devices are polling. The list kind is
    ''' "Auto", "Anonymous", or the literal "participantlist" for a named list.
    ''' </summary>
    Private Function BuildStatusMessage() As Lorvonia.TTNamedPipe.TTMessage

        Dim oMsg As Lorvonia.TTNamedPipe.TTMessage = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.StatusUpdate, 0)

        oMsg.Value("usingsimulated") = CStr(ResponseDevices.UseSimulated)

        oMsg.Value("responseware") = g_oResponseSource.SessionID

        Dim sChannels As String
        If g_oResponseSource.ChannelManager.RFReceivers.Count > 0 Then
            sChannels = CStr(g_oResponseSource.ChannelManager.RFReceivers(0).Channel)
            For i As Integer = 1 To g_oResponseSource.ChannelManager.RFReceivers.Count - 1
                sChannels = sChannels & "; " & CStr(g_oResponseSource.ChannelManager.RFReceivers(i).Channel)
            Next
        Else
            sChannels = ""
        End If
        oMsg.Value("channels") = sChannels

        If g_oResponseSource.ChannelManager.IRReceivers.Count > 0 Then
            oMsg.Value("ir") = "True"
        Else
            oMsg.Value("ir") = "False"
        End If

        oMsg.Value("hasdata") = CStr(m_oSession.HasResponses)
        oMsg.Value("dirtysession") = CStr(m_oSession.IsDirty)
        oMsg.Value("participantcount") = CStr(m_oSession.ParticipantCount)
        oMsg.Value("expectedparticipantcount") = CStr(_ExpectedParticipantCount)
        If Not ResponseDevices.IsPolling Then
            oMsg.Value("responsecount") = CStr(0)
        Else
            oMsg.Value("responsecount") = CStr(ResponseCount)
        End If


        If m_oSession.IsAutoList Then
            oMsg.Value("participantlist") = "Auto"
        ElseIf m_oSession.IsAnonymous Then
            oMsg.Value("participantlist") = "Anonymous"
        Else
            oMsg.Value("participantlist") = "participantlist"
        End If

        oMsg.Value("participantlistname") = m_oSession.ParticipantList.Name

        oMsg.Value("ispolling") = CStr(IsPolling())

        Return oMsg

    End Function

    ''' <summary>
    ''' Builds two parallel newline-separated lists: the display names and the ids the client later
    ''' sends back as "id" in ParticipantListChange. Example: with a browsed list "Period 3" and one
    ''' course "Biology", the names are Auto, Anonymous, Period 3, Biology, and the ids are auto,
    ''' anonymous, the list's GUID and the course's GUID. The current selection is then reported by
    ''' type and name.
    ''' </summary>
    Private Sub BuildCourseList(ByVal oMsg As Lorvonia.TTNamedPipe.TTMessage)
        Dim sList As String = ""
        Dim sFiles As String = ""
        Dim oCourse As Lorvonia.Repository.TTCourseInfo

        sList = "Auto" + vbNewLine + "Anonymous"
        sFiles = "auto" + vbNewLine + "anonymous"

        If _LastParticipantListFile.Length > 0 Then
            sList = sList & vbNewLine & _LastParticipantListName
            sFiles = sFiles & vbNewLine & _LastParticipantListType
        End If

        For Each oCourse In Repository.Courses
            sList = sList & vbNewLine & oCourse.Name
            sFiles = sFiles & vbNewLine & ShowGUID(oCourse.CourseID)
        Next
        oMsg.Value("participantlists") = sList
        oMsg.Value("participantlistfiles") = sFiles

        If m_oSession.IsAnonymous Then
            oMsg.Value("participantlisttype") = "anonymous"
            oMsg.Value("participantlist") = "Anonymous"
        ElseIf m_oSession.IsAutoList Then
            oMsg.Value("participantlisttype") = "auto"
            oMsg.Value("participantlist") = "Auto"
        Else
            oMsg.Value("participantlisttype") = ShowGUID(m_oSession.ParticipantList.GUID)

            oMsg.Value("participantlist") = m_oSession.ParticipantList.Name
        End If


    End Sub


    ''' <summary>
    ''' Returns one line per grouping, each made of a name followed by tab-separated choices.
    ''' Grouping headers from the participant list come first, then group-assignment questions whose
    ''' groups are not in the participant list. Example: header "Team" with choices Red and Blue
    ''' gives "Team", Tab, "Red", Tab, "Blue", newline. Tabs and newlines in answer text become
    ''' spaces so they cannot break this layout.
    ''' </summary>
    Private Function BuildDemographicGroups() As String

        Dim oHeader As TTParticipantHeader
        Dim i As Integer
        Dim s As String = ""
        Dim oQuestion As TTQuestion
        Dim oMCQ As MultiChoiceQuestion

        For Each oHeader In m_oSession.ParticipantList.Headers

            If oHeader.Group Then
                ' Add in the header
                s = s & oHeader.Name
                For i = 0 To oHeader.ChoiceCount - 1
                    s = s & vbTab & oHeader.Choice(i)
                Next
                s = s & vbNewLine
            End If

        Next

        For Each oQuestion In m_oSession.Questions

            If oQuestion.GroupAssignment Then
                oMCQ = CType(oQuestion, MultiChoiceQuestion)

                If Not oMCQ.IncludeinParticipantList Then

                    ' Add in the header
                    s = s & oMCQ.GroupName
                    For i = 0 To oMCQ.AnswerCount - 1
                        s = _
                            s & vbTab & Replace(
                                    Replace(oMCQ.Answers(i).Text, vbNewLine, " ", , , CompareMethod.Binary), vbTab, " ", ,
                                    , CompareMethod.Binary)
                    Next
                    s = s & vbNewLine

                End If
            End If

        Next

        Return s

    End Function

    ''' <summary>
    ''' The key is a slide GUID as recorded by EndPolling, not a question GUID. Nothing is returned
    ''' for a slide whose polling was never closed through EndPolling.
    ''' </summary>
    Public Function FindQuestionByLastRepoll(ByVal RepollID As Guid) As TTQuestion
        Dim oPolledQuestionID As Guid
        If m_oLastPollingInstance.ContainsKey(RepollID) Then
            oPolledQuestionID = m_oLastPollingInstance(RepollID)
            Return m_oSession.FindQuestionByID(oPolledQuestionID)
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Returns an empty ComparisonData, addressed to the request's ID, unless both slides resolve
    ''' to polled questions. The header's answer texts come from one shared array: the secondary
    ''' question's texts overwrite the primary's, and the array grows if the secondary has more
    ''' answers. Example: primary with 4 answers and secondary with 3 gives three secondary texts
    ''' followed by the primary's fourth.
    ''' </summary>
    Private Function BuildComparativeLinkResults(ByVal oMSg As Lorvonia.TTNamedPipe.TTMessage) As Lorvonia.TTNamedPipe.TTMessage


        Dim oPrimQuestion As MultiChoiceQuestion = Nothing
        Dim oSecondQuestion As MultiChoiceQuestion = Nothing
        Dim oQGUID As New Guid(oMSg.Value("PrimaryGUID"))
        oPrimQuestion = FindQuestionByLastRepoll(oQGUID)

        oQGUID = New Guid(oMSg.Value("SecondaryGUID"))
        oSecondQuestion = FindQuestionByLastRepoll(oQGUID)

        Dim eFormat As TTChart.ITTChartSettings.DataValueFormat
        eFormat = CType(CInt(oMSg.Value("NumberFormat")), TTChart.ITTChartSettings.DataValueFormat)

        ' Setup the response message
        Dim oRMsg As Lorvonia.TTNamedPipe.TTMessage = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.FetchedComparativeLinkResults, oMSg.ID)

        oRMsg.Value("ComparisonData") = ""

        Dim sHeader As String


        Dim j, i As Integer
        Dim oPrimResults As TTResults       ' Results from the Primary Question


        ' Make sure both questions are here
        If oSecondQuestion Is Nothing OrElse oPrimQuestion Is Nothing Then
            'Return an empty message
            Return oRMsg
        End If

        ' get the first question results
        Dim sQuestions(oPrimQuestion.AnswerCount - 1) As String
        For i = 0 To oPrimQuestion.AnswerCount - 1
            sQuestions(i) = oPrimQuestion.Answers(i).Text
        Next

        If oSecondQuestion.AnswerCount > sQuestions.Length Then
            ReDim Preserve sQuestions(oSecondQuestion.AnswerCount - 1)
        End If
        For i = 0 To oSecondQuestion.AnswerCount - 1
            sQuestions(i) = oSecondQuestion.Answers(i).Text
        Next

        sHeader = vbTab & Join(sQuestions, vbTab)
        Dim sRowheader As String = ""
        For i = 0 To 1

            Dim sRow As String = ""


            If i = 0 Then
                oPrimResults = oPrimQuestion.GetResults()
            Else
                oPrimResults = oSecondQuestion.GetResults()
            End If


            ' The loop stops one short of the last result so that only the last value goes without
            ' a trailing tab. A VB For leaves j one past its end, so the Select below writes the
            ' entry at Count - 1. Example: with 4 results, the loop writes entries 0 to 2 with
            ' tabs, and j = 3 is written afterwards.
            For j = 0 To oPrimResults.Results.Count - 2

                ' Change all over the place
                Select Case eFormat
                    Case TTChart.ITTChartSettings.DataValueFormat.AbsCount
                        sRow = sRow & CStr(oPrimResults.Result(j).Count) & vbTab

                    ' Percentages divide each count by the question's Responses. Example: 5 of 20
                    ' gives 25 with Per0Dec and 25.0 with Per1Dec, formatted in the current
                    ' culture. A format outside the four listed adds nothing, leaving the row
                    ' empty.
                    Case TTChart.ITTChartSettings.DataValueFormat.Per0Dec
                        sRow = _
                            sRow & FormatNumber(100 * oPrimResults.Result(j).Count / oPrimResults.Responses, 0) & "%" & vbTab

                    Case TTChart.ITTChartSettings.DataValueFormat.Per1Dec
                        sRow = _
                            sRow & FormatNumber(100 * oPrimResults.Result(j).Count / oPrimResults.Responses, 1) & "%" & vbTab

                    Case TTChart.ITTChartSettings.DataValueFormat.Per2Dec
                        sRow = _
                            sRow & FormatNumber(100 * oPrimResults.Result(j).Count / oPrimResults.Responses, 2) & "%" & _
                            vbTab

                End Select

            Next

            Select Case eFormat
                Case TTChart.ITTChartSettings.DataValueFormat.AbsCount
                    sRow = sRow & CStr(oPrimResults.Result(j).Count)
                Case TTChart.ITTChartSettings.DataValueFormat.Per0Dec
                    sRow = sRow & FormatNumber(100 * oPrimResults.Result(j).Count / oPrimResults.Responses, 0) & "%"
                Case TTChart.ITTChartSettings.DataValueFormat.Per1Dec
                    sRow = sRow & FormatNumber(100 * oPrimResults.Result(j).Count / oPrimResults.Responses, 1) & "%"
                Case TTChart.ITTChartSettings.DataValueFormat.Per2Dec
                    sRow = sRow & FormatNumber(100 * oPrimResults.Result(j).Count / oPrimResults.Responses, 2) & "%"
            End Select


            If i = 0 Then
                sRowheader = "First Slide"
            Else
                sRowheader = "Second Slide"
            End If


            sHeader = sHeader & vbNewLine & sRowheader & vbTab & sRow
        Next

        ' Set the data into the message
        oRMsg.Value("ComparisonData") = sHeader

        Return oRMsg

    End Function

    ''' <summary>
    ''' The demographic is taken from the participant list by the DemoHeader GUID text. When that is
    ''' empty, it is built from the participants' answers to a demographic slide polled earlier.
    ''' Each group then gets one row: the compared slide's results restricted to that group's
    ''' participants. Either part failing to resolve returns an empty DemographicData addressed to
    ''' the request's ID.
    ''' </summary>
    Private Function BuildDemographicComparisonResults(ByVal oMsg As Lorvonia.TTNamedPipe.TTMessage) As Lorvonia.TTNamedPipe.TTMessage

        ' Get the active demographic
        Dim sGUID As String = oMsg.Value("DemoHeader")
        Dim oDemo As TTDemographic
        If sGUID <> "" Then
            oDemo = m_oSession.ParticipantList.Demographic(sGUID)
        Else
            Dim oGUID As New Guid(oMsg.Value("DemoSlideGUID"))
            Dim oDemoSlide As MultiChoiceQuestion = FindQuestionByLastRepoll(oGUID)
            If oDemoSlide IsNot Nothing Then
                oDemo = TTDemographic.MakeDemographic(m_oSession.ParticipantList.Participants, oDemoSlide, False)
            Else
                oDemo = Nothing
            End If

        End If


        sGUID = oMsg.Value("QuestionGUID")

        Dim eFormat As TTChart.ITTChartSettings.DataValueFormat
        eFormat = CType(CInt(oMsg.Value("NumberFormat")), TTChart.ITTChartSettings.DataValueFormat)


        ' Get the comparison member
        Dim oQGUID As New Guid(sGUID)
        Dim oSlide As MultiChoiceQuestion = FindQuestionByLastRepoll(oQGUID)


        ' Setup the response message
        Dim oRMsg As Lorvonia.TTNamedPipe.TTMessage = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.FetchedDemographicComparisonResults, oMsg.ID)

        oRMsg.Value("DemographicData") = ""


        If oDemo Is Nothing OrElse oSlide Is Nothing Then
            Return oRMsg
        End If

        Dim sHeader As String = ""

        Dim j, i As Integer
        Dim oResults As TTResults


        For i = 0 To oSlide.AnswerCount - 1
            sHeader = sHeader & vbTab & oSlide.Answers(i).Text
        Next
        sHeader = sHeader & vbNewLine

        Dim sRow As String


        For j = 0 To oDemo.GroupCount - 1


            sRow = ""
            oResults = oSlide.GetResults(oDemo.GroupList(j))

            ' As in the comparative builder, the loop stops one short and i is left at AnswerCount
            ' - 1, so the last answer is written by the Select below without a tab. The columns
            ' follow the slide's AnswerCount.
            For i = 0 To oSlide.AnswerCount - 2

                ' Change all over the place
                Select Case eFormat
                    Case TTChart.ITTChartSettings.DataValueFormat.AbsCount
                        sRow = sRow & CStr(oResults.Result(i).Count) & vbTab

                    ' Here the divisor is the group's participant count, not its responses.
                    ' Example: 2 of a group's 8 participants choosing an answer gives 25%.
                    Case TTChart.ITTChartSettings.DataValueFormat.Per0Dec
                        sRow = _
                            sRow & _
                            FormatNumber(100*oResults.Result(i).Count/IIf(oResults.Participants < 1, 0, oResults.Participants),
                                         0) & "%" & vbTab

                    Case TTChart.ITTChartSettings.DataValueFormat.Per1Dec
                        sRow = _
                            sRow & _
                            FormatNumber(100*oResults.Result(i).Count/IIf(oResults.Participants < 1, 0, oResults.Participants),
                                         1) & "%" & vbTab

                    Case TTChart.ITTChartSettings.DataValueFormat.Per2Dec
                        sRow = _
                            sRow & _
                            FormatNumber(100*oResults.Result(i).Count/IIf(oResults.Participants < 1, 0, oResults.Participants),
                                         2) & "%" & _
                            vbTab

                End Select

            Next

            Select Case eFormat
                Case TTChart.ITTChartSettings.DataValueFormat.AbsCount
                    sRow = sRow & CStr(oResults.Result(i).Count)
                Case TTChart.ITTChartSettings.DataValueFormat.Per0Dec
                    sRow =
                        sRow &
                        FormatNumber(100*oResults.Result(i).Count/IIf(oResults.Participants < 1, 0, oResults.Participants),
                                     0) & "%"
                Case TTChart.ITTChartSettings.DataValueFormat.Per1Dec
                    sRow =
                        sRow &
                        FormatNumber(100*oResults.Result(i).Count/IIf(oResults.Participants < 1, 0, oResults.Participants),
                                     1) & "%"
                Case TTChart.ITTChartSettings.DataValueFormat.Per2Dec
                    sRow =
                        sRow &
                        FormatNumber(100*oResults.Result(i).Count/IIf(oResults.Participants < 1, 0, oResults.Participants),
                                     2) & "%"
            End Select

            sHeader = sHeader & oDemo.GroupName(j) & vbTab & sRow & vbNewLine
        Next

        ' Set the data into the message
        oRMsg.Value("DemographicData") = sHeader

        Return oRMsg

    End Function


    ''' <summary>
    ''' A polling instance is recorded only when the devices report that polling ended and a polling
    ''' slide is on show. With no current question, the slide maps to Guid.Empty. Hiding the grid
    ''' and clearing the M2M and live-results state happen every time, even if nothing was polling,
    ''' which is why slide changes can call this freely.
    ''' </summary>
    Private Sub EndPolling()

        If ResponseDevices.EndPolling Then
            ' If there is a current question, then mark that the question has been polled
            If _CurrentSlideID <> "" Then
                Dim oGUID As New Guid(_CurrentSlideID)

                If Not m_oLastPollingInstance.ContainsKey(oGUID) Then
                    m_oLastPollingInstance.Add(oGUID, Guid.Empty)
                End If

                If m_oSession.CurrentQuestion IsNot Nothing Then
                    m_oLastPollingInstance(oGUID) = m_oSession.CurrentQuestion.GUID
                Else
                    m_oLastPollingInstance(oGUID) = Guid.Empty
                End If

            End If
        End If
        ResponseGrids.HideResponseGrid()

        oM2M = Nothing
        _LiveResults = False

    End Sub

    ''' <summary>
    ''' "repoll" is matched case-insensitively and marks the current slide as the repoll target
    ''' before the command goes out. The message has ID 0, so no reply is expected.
    ''' </summary>
    Public Sub SendPresenterCommand( _
        ByVal sCommand As String _
        )

        Dim oMsg As Lorvonia.TTNamedPipe.TTMessage

        Select Case UCase(sCommand)
            Case "REPOLL"
                m_iRepollIndex = m_iSlideIndex
        End Select

        oMsg = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.PresenterCommand, 0)
        oMsg.Value("Command") = sCommand

        g_oPipeServer.SendMessage(oMsg)

    End Sub

    ''' <summary>
    ''' Works like SendPresenterCommand, but the command goes to the presenter channel, and "Data"
    ''' is included only when sData is not empty.
    ''' </summary>
    Public Sub SendPresenterWareCommand( _
        ByVal sCommand As String, _
        Optional ByVal sData As String = "" _
        )

        Dim oMsg As Lorvonia.TTNamedPipe.TTMessage

        Select Case UCase(sCommand)
            Case "REPOLL"
                m_iRepollIndex = m_iSlideIndex
        End Select

        oMsg = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.PresenterWareCommand, 0)
        oMsg.Value("Command") = sCommand
        If sData <> "" Then
            oMsg.Value("Data") = sData
        End If

        g_oPipeServer.SendMessage(oMsg)

    End Sub

    ''' <summary>
    ''' Blocks for up to 30000 ms waiting for the client's reply and returns whatever
    ''' WaitForResponse returns.
    ''' </summary>
    Public Function SendPresenterWareRequest( _
        ByVal sCommand As String, _
        Optional ByVal sData As String = "" _
        ) As Lorvonia.TTNamedPipe.TTMessage

        Dim oMsgOut As Lorvonia.TTNamedPipe.TTMessage
        Dim oMsgIn As Lorvonia.TTNamedPipe.TTMessage
        Dim sResults As String = ""

        oMsgOut = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.PresenterWareRequest, 0)
        oMsgOut.Value("Command") = sCommand
        If sData <> "" Then
            oMsgOut.Value("Data") = sData
        End If

        oMsgIn = g_oPipeServer.WaitForResponse(oMsgOut, 30000)
        Return oMsgIn

    End Function

    ''' <summary>
    ''' An M2M question is sent as its per-period series. Any other question has its results saved
    ''' into the message, or an empty TTResults is saved when there are none. Results the question
    ''' allows to be shown go to the response source, divided by participants, responses or, for any
    ''' other setting, responders. The winner check runs before the send, so a Winner message
    ''' reaches the client ahead of FinalResults.
    ''' </summary>
    Public Sub SendFinalResults(ByVal oQuestion As TTQuestion)

        Dim oResultsMsg As Lorvonia.TTNamedPipe.TTMessage = _
            g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.FinalResults, 0)

        Dim oResults As TTResults
        Dim oM2M As M2MQuestion

        Select Case oQuestion.TPQuestionType

            Case eQuestionType.M2M

                oM2M = CType(oQuestion, Lorvonia.TTSessionLibrary.M2MQuestion)
                FillM2MResultMessage(oResultsMsg, oM2M)

            Case Else

                ' Get the results to the current question
                oResults = oQuestion.GetResults()

                If oResults Is Nothing Then _
                    oResultsMsg.Value("Results") = (New TTResults).Save Else _
                    oResultsMsg.Value("Results") = oResults.Save()

                ' Send the results to the appropriate responseware
                If oQuestion.ShowResults Then

                    Select Case g_oSettings.TPResponseDivisor
                        Case TTChart.ITTChartSettings.TTResponseDivisor.Participants
                            g_oResponseSource.ShowResults(oResults, oResults.Participants)
                        Case TTChart.ITTChartSettings.TTResponseDivisor.Responses
                            g_oResponseSource.ShowResults(oResults, oResults.Responses)
                        Case Else
                            g_oResponseSource.ShowResults(oResults, oResults.Responders)
                    End Select

                End If

        End Select

        If g_oSettings.RacingWinnerBoard Then
            CheckForWinner()
        End If

        g_oPipeServer.SendMessage(oResultsMsg)

    End Sub

    ''' <summary>
    ''' Reads the session's team leaderboard (200 entries) and compares the top count with the
    ''' configured threshold. Example: threshold 100 and a top team at 104 sends Winner and sets the
    ''' latch, so later calls return at once until ResetSession clears it.
    ''' </summary>
    Private Sub CheckForWinner()
        If m_bMetThreshold Then Exit Sub

        Dim oResults As TTResults

        oResults = m_oSession.GetTeamLeaderboard(200, True)
        If oResults Is Nothing Then Exit Sub
        If oResults.Highest Is Nothing Then Exit Sub
        If oResults.Highest.Count >= g_oSettings.Threshhold Then
            m_bMetThreshold = True
            Dim oMsg As Lorvonia.TTNamedPipe.TTMessage
            oMsg = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Winner, 0)
            oMsg.Value("Results") = oResults.Save
            g_oPipeServer.SendMessage(oMsg)
        End If

    End Sub


    ''' <summary>
    ''' The message name is logged on entry. Any exception is logged with its stack trace, and if
    ''' the request carried a nonzero ID a Done reply is still sent, so a client waiting on that ID
    ''' is answered. Replies to requests either pass oMsg.ID to CreateMessage or set ID afterwards.
    ''' Messages sent with ID 0 expect no reply.
    ''' </summary>
    Private Sub g_oPipeServer_ReceivedMessage(ByVal MsgID As Lorvonia.TTNamedPipe.Messages.ClientMessages, ByVal oMsg As Lorvonia.TTNamedPipe.TTMessage) _
    Handles g_oPipeServer.ReceivedMessage

        Try
            Lorvonia.Repository.TTLog.LogMessage("TPShowbar.ControlModule.g_oPipeServer_ReceivedMessage", System.Enum.GetName(GetType(Lorvonia.TTNamedPipe.Messages.ClientMessages), MsgID))
            Select Case MsgID

                ' Ignored when the devices are not polling. Otherwise polling is recorded and
                ' ended, and the client receives the final results, or a plain Done when no
                ' question is current.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ClosePolling
                    If Not ResponseDevices.IsPolling Then Exit Select
                    EndPolling()
                    If m_oSession.CurrentQuestion IsNot Nothing Then
                        SendFinalResults(m_oSession.CurrentQuestion)
                    Else
                        Dim omsg2 As Lorvonia.TTNamedPipe.TTMessage = _
                            g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, 0)
                        g_oPipeServer.SendMessage(omsg2)
                    End If
                    If TPShowBar.m_frmPMonitor IsNot Nothing AndAlso Not TPShowBar.m_frmPMonitor.IsDisposed Then
                        TPShowBar.m_frmPMonitor.UpdateGrids()
                    End If
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.PollQuestion

                    ' The question XML is parsed into a throwaway list session of type QuestionList, and
                    ' only its first question is polled. The value PollQuestion returns, not the
                    ' parsed question, becomes CurrentQuestion.
                    Dim oListSession As New TTSession(TTSessionType.QuestionList)
                    Dim oqstrm As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(oMsg.Value("Question")))
                    oListSession.LoadQuestionList(oqstrm, Nothing, True)

                    m_oSession.CurrentQuestion = m_oSession.PollQuestion(oListSession.Question(0))

                    ' Arms the automatic close in NewResponse with the participant count at the
                    ' moment polling opens.
                    If UCase(oMsg.Value("ResponseCounter")) = "TRUE" Then
                        _ExpectedParticipantCount = m_oSession.ParticipantCount
                    Else
                        _ExpectedParticipantCount = 0
                    End If

                    ResponseDevices.StartPolling()
                    Dim iSlideIndex As Integer = CInt(oMsg.Value("SlideIndex"))
                    ' The incoming SlideIndex is compared, but the logged number is m_iSlideIndex
                    ' from the last slide message. Any other slide clears the repoll target.
                    If m_iRepollIndex = iSlideIndex Then
                        m_oSession.AddEvent("Slide " & m_iSlideIndex & " repolled", Now, Nothing)
                    Else
                        m_iRepollIndex = 0
                        m_oSession.AddEvent("Slide " & m_iSlideIndex & " polling opened", Now, Nothing)
                    End If

                    ' Anonymous questions bring up the anonymous notice, creating it if it was
                    ' never made or was closed. A named question closes any notice still open.
                    If m_oSession.CurrentQuestion.Anonymous Then
                        If m_ofrmAnonymousQuestion Is Nothing OrElse m_ofrmAnonymousQuestion.IsDisposed Then
                            m_ofrmAnonymousQuestion = New frmAnonymousQuestion("Anonymous")
                        End If
                        m_ofrmAnonymousQuestion.Show()
                    Else
                        If m_ofrmAnonymousQuestion IsNot Nothing AndAlso Not m_ofrmAnonymousQuestion.IsDisposed Then
                            m_ofrmAnonymousQuestion.Close()
                        End If
                    End If

                ' The parsed question must be an M2MQuestion, otherwise the CType throws into the
                ' handler's catch. Setting oM2M starts the timer's period updates for this poll.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.PollM2M

                    Dim oListSession As New TTSession(TTSessionType.QuestionList)
                    Dim oqstrm As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(oMsg.Value("Question")))
                    oListSession.LoadQuestionList(oqstrm, Nothing, True)

                    m_oSession.CurrentQuestion = m_oSession.PollQuestion(oListSession.Question(0))

                    oM2M = CType(m_oSession.CurrentQuestion, M2MQuestion)

                    ResponseDevices.StartPolling()
                    ResponseGrids.ShowResponseGrid(m_oSession.CurrentQuestion.ResponseGrid)

                ' No question becomes current for a wager. Only the parsed question's bullet style
                ' is copied into a new WagerHandler, which is registered as the polling object and
                ' handed to StartPolling. IsWagerPolling then makes IsPolling and ResponseCount
                ' follow the wager.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.PollWager

                    Dim oListSession As New TTSession(TTSessionType.QuestionList)
                    Dim oqstrm As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(oMsg.Value("Question")))
                    oListSession.LoadQuestionList(oqstrm, Nothing, True)

                    m_oActiveWager = New WagerHandler()
                    m_oActiveWager.BulletStyle = oListSession.Question(0).BulletStyle
                    IsWagerPolling = True

                    ResponseDevices.SetPollingObject(m_oActiveWager)
                    ResponseDevices.StartPolling(m_oActiveWager)


                ' The QuestionID value is looked up as a key of m_oLastPollingInstance, so it is
                ' matched against slide GUIDs. The reply is always sent with the request's ID, and
                ' it has no Results when the slide has no recorded question.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.GetResults

                    Dim oMSg2 As Lorvonia.TTNamedPipe.TTMessage
                    Dim oGUID As Guid

                    oMSg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.FetchedResults, 0)
                    oMSg2.ID = oMsg.ID

                    oGUID = New Guid(oMsg.Value("QuestionID"))

                    Dim oQuestion As TTQuestion = FindQuestionByLastRepoll(oGUID)

                    If oQuestion IsNot Nothing Then
                        oMSg2.Value("Results") = oQuestion.GetResults().Save()
                        g_oPipeServer.SendMessage(oMSg2)
                    Else
                        g_oPipeServer.SendMessage(oMSg2)
                    End If


                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.GetDemographicGroups

                    Dim oMSg2 As Lorvonia.TTNamedPipe.TTMessage

                    oMSg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.FetchedDemographicGroups, 0)
                    oMSg2.ID = oMsg.ID

                    oMSg2.Value("DemographicGroups") = BuildDemographicGroups()

                    g_oPipeServer.SendMessage(oMSg2)

                ' Both builders return messages already addressed to the request's ID, so they are
                ' sent as they are.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.GetCompartiveResults

                    g_oPipeServer.SendMessage(BuildComparativeLinkResults(oMsg))

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.GetRankingResults

                    g_oPipeServer.SendMessage(RankingWizard.BuildRankingResults(oMsg))

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.GetDemographicComparisonResults

                    g_oPipeServer.SendMessage(BuildDemographicComparisonResults(oMsg))

                ' The timer then sends LiveResults at most once per second while responses change,
                ' until EndPolling clears the flag.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.TurnOnLiveResults

                    _LiveResults = True

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.FunnelKeyStroke

                    TPShortcutKeys.m_oKeyStrokes.ProcessKey(oMsg.Value("Key"))

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.SimulatedPolling

                    ResponseDevices.UseSimulated = True

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.LivePolling

                    ResponseDevices.UseSimulated = False

                ' Reads the session's last question. Count, CorrectOnly and ParticipantDisplay are
                ' parsed with CInt and CBool, so a malformed value throws into the catch, which
                ' answers with Done.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.GetFastest

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.FetchedFastest, 0)
                    oMsg2.ID = oMsg.ID

                    If m_oSession.LastQuestion IsNot Nothing Then
                        oMsg2.Value("Results") = m_oSession.LastQuestion.GetFastestResponderResults(CInt(oMsg.Value("Count")), CBool(oMsg.Value("CorrectOnly")), CInt(oMsg.Value("ParticipantDisplay"))).Save()
                    Else
                        oMsg2.Value("Results") = (New TTResults).Save()
                    End If

                    g_oPipeServer.SendMessage(oMsg2)

                ' A ScoreCalculation of "2" scores only the last question; any other value scores
                ' the whole session. The same choice applies to the team leaderboard and MVP
                ' requests below. With "2" and no last question, the call throws and the catch
                ' answers with Done.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.GetParticipantLeaders

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.FetchedParticipantLeaders, 0)
                    oMsg2.ID = oMsg.ID
                    If oMsg.Value("ScoreCalculation") = "2" Then
                        oMsg2.Value("Results") = m_oSession.LastQuestion.GetParticipantLeaderboard(CInt(oMsg.Value("Count")), CInt(oMsg.Value("ParticipantDisplay"))).Save()
                    Else
                        oMsg2.Value("Results") = m_oSession.GetParticipantLeaderboard(CInt(oMsg.Value("Count")), CInt(oMsg.Value("ParticipantDisplay"))).Save()
                    End If

                    g_oPipeServer.SendMessage(oMsg2)

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.GetTeamLeaderboard

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.FetchedTeamLeaderboard, 0)
                    oMsg2.ID = oMsg.ID
                    If oMsg.Value("ScoreCalculation") = "2" Then
                        oMsg2.Value("Results") = m_oSession.LastQuestion.GetTeamLeaderboard(CInt(oMsg.Value("Count")), CBool(oMsg.Value("DisplayPointsLessThanOne"))).Save()
                    Else
                        oMsg2.Value("Results") = m_oSession.GetTeamLeaderboard(CInt(oMsg.Value("Count")), CBool(oMsg.Value("DisplayPointsLessThanOne"))).Save()
                    End If

                    g_oPipeServer.SendMessage(oMsg2)


                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.GetTeamMVP
                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.FetchedTeamMVP, 0)
                    oMsg2.ID = oMsg.ID
                    If oMsg.Value("ScoreCalculation") = "2" Then
                        oMsg2.Value("Results") = m_oSession.LastQuestion.GetTeamMVP(CInt(oMsg.Value("Count")), CInt(oMsg.Value("ParticipantDisplay")), CBool(oMsg.Value("DisplayPointsLessThanOne"))).Save()
                    Else
                        oMsg2.Value("Results") = m_oSession.GetTeamMVP(CInt(oMsg.Value("Count")), CInt(oMsg.Value("ParticipantDisplay")), CBool(oMsg.Value("DisplayPointsLessThanOne"))).Save()
                    End If

                    g_oPipeServer.SendMessage(oMsg2)

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.Focus
                    WindowsAPI.SetForegroundWindow(m_ofrmMain.Handle)


                ' The client's presentation paths are stored before saving. Done is sent whether
                ' or not the save succeeded.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.SaveSession

                    frmTPActivity.ShowForm()

                    m_oPresentations = Split(oMsg.Value("Files"), vbNewLine)
                    WindowsAPI.SetForegroundWindow(m_ofrmMain.Handle)

                    SaveSession(CBool(oMsg.Value("SaveAs")))

                    g_oPipeServer.SendMessage(g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID))

                    frmTPActivity.CloseForm()

                ' The reply's "Reset" value reads "True" or "False" to match ResetSession's
                ' result, so the client knows whether the user cancelled.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ResetSession

                    frmTPActivity.ShowForm()

                    m_oPresentations = Split(oMsg.Value("Files"), vbNewLine)
                    WindowsAPI.SetForegroundWindow(m_ofrmMain.Handle)
                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    oMsg2.Value("Reset") = CStr(ResetSession())
                    g_oPipeServer.SendMessage(oMsg2)

                    frmTPActivity.CloseForm()

                ' The reply is built first and handed to ContinueSession, which fills in its
                ' "Files" list before it is sent.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ContinueSession

                    frmTPActivity.ShowForm()

                    m_oPresentations = Split(oMsg.Value("Files"), vbNewLine)
                    WindowsAPI.SetForegroundWindow(m_ofrmMain.Handle)

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    ContinueSession(oMsg2)
                    g_oPipeServer.SendMessage(oMsg2)

                    frmTPActivity.CloseForm()

                ' Marks the module as closing and replies with the closing form's window handle,
                ' converted to Integer text.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ClosePowerPoint

                    bInClosing = True

                    frmClosingPowerPoint.ShowForm()

                    m_oPresentations = Split(oMsg.Value("Files"), vbNewLine)

                    ' Just acknowledge the closed message
                    Dim oMSgAck As Lorvonia.TTNamedPipe.TTMessage
                    oMSgAck = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    oMSgAck.Value("Handle") = CStr(CType(frmClosingPowerPoint.InstanceHandle(), Integer))
                    g_oPipeServer.SendMessage(oMSgAck)

                ' The working folder is emptied after the recovery check.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.RecoverBackupData

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage

                    Recovery.CheckForRecoveryData()
                    TTDirectory.ClearFolder(m_oSession.WorkingDirectory)

                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    g_oPipeServer.SendMessage(oMsg2)

                ' Tells the client which question-list file is loaded and whether backup data is
                ' waiting to be recovered.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.StartingContent

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage

                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    oMsg2.Value("ContentFile") = TPShowBar.sQuestionListFile
                    oMsg2.Value("HasBackupData") = CStr(Recovery.HasRecoveryData)

                    g_oPipeServer.SendMessage(oMsg2)


                ' The course list is sent back even when the change was cancelled or failed, so
                ' the client's choices show the list that is actually in use.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ParticipantListChange

                    WindowsAPI.SetForegroundWindow(m_ofrmMain.Handle)
                    ChangeParticipantList(oMsg)

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)

                    BuildCourseList(oMsg2)

                    g_oPipeServer.SendMessage(oMsg2)


                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ParticipantListBrowse

                    frmTPActivity.ShowForm()

                    WindowsAPI.SetForegroundWindow(m_ofrmMain.Handle)

                    ' The list is applied only when the browse succeeded. The reply still carries
                    ' the refreshed course list so the client can show the browsed entry.
                    If BrowseParticipantList() Then
                        m_oSession.ApplyParticipantList(TPShowBar.m_oParticipantList, Nothing, False)
                        UpdateParticipantList()
                    End If

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    BuildCourseList(oMsg2)
                    g_oPipeServer.SendMessage(oMsg2)

                    frmTPActivity.CloseForm()

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.LoadCourses

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.FetchedCourses, 0)
                    oMsg2.ID = oMsg.ID
                    BuildCourseList(oMsg2)
                    g_oPipeServer.SendMessage(oMsg2)

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ResetParticipantList

                ' The settings are serialised into the reply, and the shortcut keys are set up
                ' again after it is sent.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.RequestSettings

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    oMsg2.Value("Settings") = SettingsIO.Save()
                    g_oPipeServer.SendMessage(oMsg2)

                    TPShortcutKeys.Initialize()

                ' Stores the client's pane layout in the settings. No reply is sent.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.SendTaskPaneSetting

                    g_oSettings.TaskPaneLocation = oMsg.Value("TaskPaneLocation")
                    g_oSettings.QuestionOptionsExpanded = CBool(oMsg.Value("QuestionOptionsExpanded"))
                    g_oSettings.ScoringOptionsExpanded = CBool(oMsg.Value("ScoringOptionsExpanded"))
                    g_oSettings.GroupingOptionsExpanded = CBool(oMsg.Value("GroupingOptionsExpanded"))
                    g_oSettings.PollingOptionsExpanded = CBool(oMsg.Value("PollingOptionsExpanded"))

                ' Registration needs a named list with user information. While the modal form is
                ' open it is the devices' polling object, so responses go to it instead of to a
                ' question. Afterwards it is unregistered. Done is sent in every case.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowRealTimeRegistration

                    If Not m_oSession.IsAutoList AndAlso Not m_oSession.IsAnonymous AndAlso m_oSession.ParticipantList.HasUserInformation Then
                        Dim ofm As New SolveTor.frmRegistration(m_oSession.ParticipantList, g_oResponseSource)
                        ResponseDevices.SetPollingObject(ofm)
                        WindowsAPI.SetForegroundWindow(m_ofrmMain.Handle)

                        If m_ofrmMain IsNot Nothing AndAlso Not m_ofrmMain.IsDisposed Then
                            ofm.ShowDialog(m_ofrmMain)
                        Else
                            ofm.ShowDialog()
                        End If

                        ResponseDevices.SetPollingObject(Nothing)
                    Else
                        CYVIRO.DradaVan.ShowForm("Real-Time Registration cannot be run with the current Participant List", MsgBoxStyle.OkOnly, APPNAME, Nothing, "OK")

                    End If

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    g_oPipeServer.SendMessage(oMsg2)

                ' A reports window that is already open is left alone. Otherwise a new one is
                ' shown modally over the main form when that form exists. Done is sent after it
                ' closes.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowReports
                    If IsNothing(TPShowBar.m_frmReports) OrElse TPShowBar.m_frmReports.IsDisposed Then
                        TPShowBar.m_frmReports = New frmReports
                        TPShowBar.m_frmReports.ShowSession(m_oSession)
                        If IsNothing(m_ofrmMain) OrElse m_ofrmMain.IsDisposed Then
                            TPShowBar.m_frmReports.ShowDialog()
                        Else
                            TPShowBar.m_frmReports.ShowDialog(m_ofrmMain)
                        End If

                        TPShowBar.m_frmReports = Nothing
                    End If

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    g_oPipeServer.SendMessage(oMsg2)


                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowStandards
                    ' The session from the message is loaded into a separate session object of
                    ' type Unknown and returned as UpdatedSession. m_oSession is not used.
                    Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(TTSessionType.Unknown)
                    Dim oSessionStream As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(oMsg.Value("Session")))
                    ' When a standards form is already open, the stream is not loaded, and the
                    ' reply carries the XML of the new, empty session object.
                    If TPShowBar.m_frmStandards Is Nothing OrElse TPShowBar.m_frmStandards.IsDisposed Then
                        TPShowBar.m_frmStandards = New frmTPStandards()
                        oSession.Load(oSessionStream, Nothing)
                        TPShowBar.m_frmStandards.InitializeForm(oSession)

                        If IsNothing(TPShowBar.m_frmStandards) OrElse TPShowBar.m_frmStandards.IsDisposed Then
                            TPShowBar.m_frmStandards.ShowDialog()
                        Else
                            TPShowBar.m_frmStandards.ShowDialog(m_ofrmMain)
                        End If


                        TPShowBar.m_frmStandards = Nothing
                    End If

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    oMsg2.Value("UpdatedSession") = CStr(oSession.GetXMLString())
                    g_oPipeServer.SendMessage(oMSg2)

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowResponseWare
                    ResponseDevices.ShowResponseWare()

                    Dim omsg2 As Lorvonia.TTNamedPipe.TTMessage
                    omsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    omsg2.Value("Handle") = CStr(CType(ResponseDevices.ResponseWareHandle, Integer))
                    g_oPipeServer.SendMessage(omsg2)

                ' Both settings dialogs are modal. The reply is built after they close, so it
                ' carries any changes the user made. The general settings dialog also pushes new
                ' settings into the response grid.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowReceivers
                    g_oSettings.DisplayHardwareSettings()
                    Dim omsg2 As Lorvonia.TTNamedPipe.TTMessage
                    omsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    omsg2.Value("Settings") = SettingsIO.Save()
                    g_oPipeServer.SendMessage(omsg2)

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowSettings
                    g_oSettings.DisplaySettings()

                    UpdateSettings()

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    oMsg2.Value("Settings") = SettingsIO.Save()
                    g_oPipeServer.SendMessage(oMsg2)

                ' A slide that does not poll closes any open poll first. The slide IDs are then
                ' cleared so that later EndPolling and DataSliced calls do not attach to this
                ' slide. The showbar is allowed but not shown.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.NoninteractiveSlide

                    EndPolling()

                    m_ofrmMain.CanShow = True ' Allow the showbar to be displayed

                    m_ofrmMain.TryShow = False ' Need to set this so the showbar doesn't show

                    m_iSlideIndex = CInt(oMsg.Value("SlideIndex"))

                    m_oSession.AddEvent("Slide " & m_iSlideIndex & " viewed", Now, Nothing)
                    TPSlideType = eTPSlideType.PowerPointSlide
                    _CurrentSlideID = ""
                    _CurrentQuestionID = ""

                    If Not m_ofrmAnonymousQuestion Is Nothing AndAlso Not m_ofrmAnonymousQuestion.IsDisposed Then
                        m_ofrmAnonymousQuestion.Close()
                    End If

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.DraleZaSlide
                    ' EndPolling runs before _CurrentSlideID is replaced, so a poll still open on
                    ' the previous slide is recorded under that slide's GUID and not the new one.
                    EndPolling()
                    frmDataSlicingBar.HideForm()

                    If Not m_ofrmMain Is Nothing Then
                        If g_oSettings.DisplayShowbar Then
                            ' With the collapse setting on, the showbar is collapsed before it is
                            ' shown, and only if it is not already collapsed, since ExpandCollapse
                            ' toggles it.
                            If g_oSettings.CollapseShowbar Then
                                If m_ofrmMain.DisplayState <> frmShowbar.eDisplayState.Collapsed Then
                                    m_ofrmMain.ExpandCollapse()
                                End If
                            End If
                            m_ofrmMain.CanShow = True ' Allow the showbar to be displayed
                            m_ofrmMain.TryShow = True
                        End If
                    End If

                    m_iSlideIndex = CInt(oMsg.Value("SlideIndex"))
                    m_oSession.AddEvent("Slide " & m_iSlideIndex & " viewed", Now, Nothing)
                    TPSlideType = CType(CLng(oMsg.Value("SlideType")), eTPSlideType)
                    _CurrentSlideID = oMsg.Value("TPSlideID")
                    _CurrentQuestionID = oMsg.Value("TPQuestionID")

                    If Not m_ofrmAnonymousQuestion Is Nothing AndAlso Not m_ofrmAnonymousQuestion.IsDisposed Then
                        m_ofrmAnonymousQuestion.Close()
                    End If

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.SlideShowActivate
                    If m_ofrmMain IsNot Nothing Then
                        If m_ofrmMain.Visible AndAlso g_oSettings.DisplayShowbar Then
                            m_ofrmMain.TopMost = True
                            m_ofrmMain.Show()
                        End If
                    End If

                ' A new slideshow clears the slide IDs and both slide indexes, so a repoll target
                ' from an earlier show cannot match.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.SlideShowStarted
                    m_oSession.AddEvent(oMsg.Value("Name") & " slideshow started", Now, Nothing)

                    m_ofrmMain.CanShow = True ' Allow the showbar to be displayed

                    _CurrentSlideID = ""
                    _CurrentQuestionID = ""
                    m_iSlideIndex = 0
                    m_iRepollIndex = 0

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.SlideShowEnded

                    ' Polling is ended before the IDs are cleared, for the same recording reason
                    ' as on slide changes. The showbar is then barred and the connection, custom
                    ' and anonymous windows are put away.
                    EndPolling()
                    m_ofrmMain.CanShow = False ' Disallow the showbar to be displayed
                    m_ofrmMain.TryShow = False ' Need to set this so the showbar doesn't show
                    _CurrentSlideID = ""
                    _CurrentQuestionID = ""
                    If m_ofrmConnectionInfo IsNot Nothing AndAlso Not m_ofrmConnectionInfo.IsDisposed Then
                        m_ofrmConnectionInfo.Hide()
                    End If

                    If TPShowBar.m_frmCustom IsNot Nothing AndAlso Not TPShowBar.m_frmCustom.IsDisposed Then
                        TPShowBar.m_frmCustom.Close()
                    End If
                    If m_ofrmAnonymousQuestion IsNot Nothing AndAlso Not m_ofrmAnonymousQuestion.IsDisposed Then
                        m_ofrmAnonymousQuestion.Close()
                    End If
                    m_oSession.AddEvent(oMsg.Value("Name") & " slideshow ended", Now, Nothing)
                    TPSlideType = eTPSlideType.PowerPointSlide

                ' Toggles the monitor: an open one is closed, and otherwise a new one is created
                ' and shown.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowParticipantMonitor
                    If TPShowBar.m_frmPMonitor IsNot Nothing AndAlso Not TPShowBar.m_frmPMonitor.IsDisposed Then
                        TPShowBar.m_frmPMonitor.Close()
                    Else
                        TPShowBar.m_frmPMonitor = New frmParticipantMonitor()
                        TPShowBar.m_frmPMonitor.Show()
                    End If

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowResponseGrid
                    ResponseGrids.ShowResponseGrid(TTQuestion.eResponseGrid.ResponseGrid)

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowNonResponseGrid
                    ResponseGrids.ShowResponseGrid(TTQuestion.eResponseGrid.NonResponseGrid)

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowResponseTable
                    ResponseGrids.ShowResponseGrid(TTQuestion.eResponseGrid.ResponseTable)

                ' The editor reports its result through HandleCourse. Done is sent with a
                ' refreshed course list so the client sees a newly created course.
                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.CreateParticipantList
                    Dim oParticipantEditor As New TTParticipantEditor.frmParticipantEditor
                    If oParticipantEditor.CreateParticipantList(AddressOf HandleCourse) Then
                        oParticipantEditor.ShowDialog()
                    End If

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    BuildCourseList(oMsg2)
                    g_oPipeServer.SendMessage(oMSg2)

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.EditCurrentParticipantList
                    ' No course is found for a list that is not in the repository, such as an
                    ' imported one. The editor then receives Nothing for the course.
                    Dim oCourseInfo As Lorvonia.Repository.TTCourseInfo = Repository.FindCourse(m_oSession.ParticipantList.GUID)
                    Dim oCourse As Lorvonia.Repository.TTCourse = Nothing
                    Dim oParticipantEditor As New TTParticipantEditor.frmParticipantEditor
                    If oCourseInfo IsNot Nothing Then
                        oCourse = oCourseInfo.OpenCourse
                    End If
                    If oParticipantEditor.ShowParticipantList(m_oSession.ParticipantList, oCourse, AddressOf HandleCourse) Then
                        oParticipantEditor.oTTParticipantEditor.ParticipantListName = m_oSession.ParticipantList.Name
                        oParticipantEditor.oTTParticipantEditor.ParticipantListCreationDate = m_oSession.ParticipantList.CreationDate
                        oParticipantEditor.ShowDialog()
                    End If

                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    BuildCourseList(oMsg2)
                    g_oPipeServer.SendMessage(oMsg2)

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.CloseProgressForm
                    Dim frm As CYVIRO.frmProgress = CYVIRO.frmProgress.GetForm()
                    frm.StopProgress(1)

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.PresenterWareChart
                    ' The add-in reports a chart it showed; nothing is due here.

                Case Lorvonia.TTNamedPipe.Messages.ClientMessages.ShowHelp
                    SolveTor.frmHelp.DisplayHelp(SolveTor.frmHelp.eHelpType.PowerPoint)
                    Dim oMsg2 As Lorvonia.TTNamedPipe.TTMessage
                    oMsg2 = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                    g_oPipeServer.SendMessage(oMsg2)
                ' An unknown ID still gets a Done reply when it carries a request ID, so a client
                ' waiting on it is answered.
                Case Else
                    WindowsAPI.SetForegroundWindow(m_ofrmMain.Handle)
                    CYVIRO.DradaVan.ShowForm("Unknown Command", MsgBoxStyle.OkOnly, APPNAME, Nothing, "OK")
                    If Not oMsg.ID = 0 Then

                        Dim oMsgReturn As Lorvonia.TTNamedPipe.TTMessage
                        oMsgReturn = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                        g_oPipeServer.SendMessage(oMsgReturn)
                    End If
            End Select
        Catch ex As Exception
            Lorvonia.Repository.TTLog.LogMessage("TPShowbar.ControlModule.g_oPipeServer_ReceivedMessage", ex.Message & vbNewLine & ex.StackTrace)
            If Not oMsg.ID = 0 Then

                Dim oMsgReturn As Lorvonia.TTNamedPipe.TTMessage
                oMsgReturn = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.Done, oMsg.ID)
                g_oPipeServer.SendMessage(oMsgReturn)
            End If
        End Try
        Lorvonia.Repository.TTLog.LogMessage("TPShowbar.ControlModule.g_oPipeServer_ReceivedMessage", "Exiting")
    End Sub

    ''' <summary>
    ''' A new list becomes a repository course, and its master list is applied with no device map.
    ''' An edited list updates the existing course, if one is found, and is applied again with each
    ''' participant's assigned device carried over by participant ID. Participants missing either an
    ''' ID or a device are left out of the map, and a duplicate participant ID makes SortedList.Add
    ''' throw. Both paths end by marking the repository dirty and updating it.
    ''' </summary>
    Private Sub HandleCourse(ByVal NewCourse As Boolean, ByVal oPList As TTParticipantList)

        If NewCourse = True Then
            ' Create a new participant list
            Dim oCourse As Lorvonia.Repository.TTCourse = Repository.CreateCourse(oPList, False)
            TPShowBar.m_oParticipantList = oCourse.MasterList

            m_oSession.ApplyParticipantList(TPShowBar.m_oParticipantList, Nothing, False)

            ResponseDevices.SetParticipantList(m_oSession.ParticipantList)

            ' Setup the participant grid based upon the current participant list
            ResponseGrids.m_oGrid.LoadParticipants(m_oSession.ParticipantList)

        Else
            Dim oCourse As Lorvonia.Repository.TTCourseInfo = Repository.FindCourse(m_oSession.ParticipantList.GUID)
            If oCourse IsNot Nothing Then oCourse.OpenCourse.UpdateParticipantList(oPList, True)

            ' Keep device associations during the reload
            Dim oIDDevice As New Generic.SortedList(Of String, String)
            For Each oPart As TTParticipant In m_oSession.ParticipantList.Participants
                If oPart.ID <> "" AndAlso oPart.AssignedDeviceID <> "" Then
                    oIDDevice.Add(oPart.ID, oPart.AssignedDeviceID)
                End If
            Next

            ' Save the device associations  
            m_oSession.ApplyParticipantList(oPList, oIDDevice, False)

            ResponseDevices.SetParticipantList(m_oSession.ParticipantList)

            ' Setup the participant grid based upon the current participant list
            ResponseGrids.m_oGrid.LoadParticipants(m_oSession.ParticipantList)
        End If
        Repository.MakeDirty()
        Repository.Update()
    End Sub

    ''' <summary>
    ''' Maps a programmable presenter-card button to an action. The non-response grid is toggled
    ''' only during polling, and a repoll is requested only when nothing is polling. None performs
    ''' no action.
    ''' </summary>
    Friend Sub DoActionProgButton(ByRef PresCardProgButtonPressed As Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions)

        Select Case PresCardProgButtonPressed
            Case Settings.TPPresentationCardProgOptions.None

            Case Settings.TPPresentationCardProgOptions.ShowPausePlayCountdown
                SendPresenterWareCommand("pause", "")

            Case Settings.TPPresentationCardProgOptions.ShowHideResponseGrid
                If IsPolling Then
                    ResponseGrids.ToggleResponseGrid(TTQuestion.eResponseGrid.NonResponseGrid)
                End If


            Case Settings.TPPresentationCardProgOptions.MarkQuestionAnon
                m_ofrmMain.MakeAnonymous()
            Case Settings.TPPresentationCardProgOptions.ShowHideConnInfo
                'Check Responses
                m_ofrmMain.ToggleConnectionInformation()

            Case Settings.TPPresentationCardProgOptions.Repoll
                If IsPolling = False Then
                    SendPresenterCommand("repoll")
                End If
            Case Settings.TPPresentationCardProgOptions.TogglePercentCount
                SendPresenterCommand("togglechartvalue")
        End Select


    End Sub

    ''' <summary>
    ''' The static timestamps keep each throttle's last firing time between ticks. The Nothing check
    ''' skips a tick that arrives after TermTimer. The timer is stopped on entry, so a slow tick
    ''' cannot overlap the next. Exceptions are swallowed so that one failed send does not stop the
    ''' periodic work.
    ''' </summary>
    Private Sub tmrPeriodic_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) _
        Handles tmrPeriodic.Elapsed
        Static dResultSend As DateTime = Now
        Static dUIUpdate As DateTime = Now
        Static dStatusMsg As DateTime = Now
        Static iLastPeriod As Integer = 0
        Static oLast As Lorvonia.TTSessionLibrary.M2MQuestion = Nothing

        If tmrPeriodic Is Nothing Then
            Exit Sub
        End If

        tmrPeriodic.Stop()

        Try

            ' Send live results.
            If bResponsesChanged AndAlso LiveResults Then
                ' bResponsesChanged is cleared only when a message goes out, so changes inside the
                ' one-second window are combined. Example: responses 0.2 s and 0.5 s after the
                ' last send produce one message on the first tick past 1 s.
                If (Now - dResultSend).TotalMilliseconds > 1000 Then
                    bResponsesChanged = False
                    dResultSend = Now
                    Dim oMsg As Lorvonia.TTNamedPipe.TTMessage
                    oMsg = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.LiveResults, 0)
                    oMsg.Value("Results") = m_oSession.CurrentQuestion.GetResults.Save
                    g_oPipeServer.SendMessage(oMsg)
                End If

            End If


            ' The UI refreshes every 100 ms and the status message every 500 ms, each measured on
            ' its own clock.
            If (Now - dUIUpdate).TotalMilliseconds > 100 Then
                m_ofrmMain.UpdateStatus()
                dUIUpdate = Now
            End If

            If (Now - dStatusMsg).TotalMilliseconds > 500 Then
                g_oPipeServer.SendMessage(BuildStatusMessage())
                dStatusMsg = Now
            End If

            ' Send M2M update
            If Not oM2M Is oLast Then
                oLast = oM2M
                iLastPeriod = 0
            End If
            If Not oM2M Is Nothing Then

                If oM2M.HighestPeriod > iLastPeriod Then
                    iLastPeriod = oM2M.HighestPeriod

                    Dim oMsg As Lorvonia.TTNamedPipe.TTMessage
                    oMsg = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.M2MResults, 0)
                    FillM2MResultMessage(oMsg, oM2M)

                    g_oPipeServer.SendMessage(oMsg)
                End If
            End If

        Catch ex As Exception
        End Try

        ' TermTimer's request is honoured here: the flag is cleared and the timer stays stopped,
        ' which is what ends TermTimer's wait.
        If _KillTimer Then
            _KillTimer = False
            Exit Sub
        End If

        If tmrPeriodic IsNot Nothing Then
            tmrPeriodic.Start()
        End If
    End Sub

#Region " FillM2MResultMessage "

    ' This function is called in two places.  One when the message is received requesting the current state of the M2M.  
    '   The other is from the tick of the time, which sends a message when a new M2M secondary question has been passed.

    Private Sub FillM2MResultMessage(ByVal oMsg As Lorvonia.TTNamedPipe.TTMessage, ByVal oM2M As Lorvonia.TTSessionLibrary.M2MQuestion)

        ' Results are the M2M series as tab-separated CStr values in the current culture, and the
        ' series must hold at least one value. Seconds is HighestPeriod times PeriodLength in
        ' milliseconds, divided by 1000 and rounded by CInt, which rounds halves to even. Example:
        ' 7 periods of 500 ms gives 3.5, sent as 4, while 5 periods gives 2.5, sent as 2.
        Dim out As Generic.List(Of Double)
        Dim i As Integer
        Dim s As String


        out = oM2M.GetM2MResults
        s = CStr(out(0))
        For i = 1 To out.Count - 1
            s = s & vbTab & CStr(out(i))
        Next

        oMsg.Value("Results") = s
        oMsg.Value("Seconds") = CStr(CInt(oM2M.HighestPeriod * oM2M.PeriodLength / 1000))

    End Sub

#End Region

    ''' <summary>
    ''' Forwards a setting to the client and blocks for up to 30000 ms for its reply, which is not
    ''' used.
    ''' </summary>
    Private Sub g_oSettings_ApplyAll(ByVal Setting As String, ByVal Value As String) _
        Handles g_oSettings.ApplyAll

        Dim oMsg As Lorvonia.TTNamedPipe.TTMessage
        oMsg = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.ApplySetting, 0)
        oMsg.Value("Setting") = Setting
        oMsg.Value("Value") = Value

        g_oPipeServer.WaitForResponse(oMsg, 30000)
    End Sub

    ''' <summary>
    ''' Pushes new settings into the response grid only while it exists and is not disposed.
    ''' </summary>
    Private Sub UpdateSettings()
        If ResponseGrids.m_oGrid IsNot Nothing AndAlso Not ResponseGrids.m_oGrid.IsDisposed Then
            ResponseGrids.m_oGrid.UpdateSettings()
        End If
    End Sub

End Module
