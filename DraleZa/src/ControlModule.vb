' Connects the PowerPoint add-in to a separate core process through a named-pipe client, and keeps
' module-wide state that mirrors the server's status messages: participant lists, hardware and
' ResponseWare flags, response counts, and the dirty and has-data flags. Initialize must run
' first. It creates g_oPipeClient, launches the core executable in server mode when no pipe
' exists, and waits for the ServerConnected event before any other member uses the pipe. Server
' messages arrive through the ReceivedMessage handler, which sends each one to the current
' slide-show slide, to the first slide-show window, or to request handlers that answer with a Done
' message carrying the request's ID. Timers retry course loading and run content opening and the
' countdown dialog a moment later. Save and reset gather the presentations tagged as polled and
' send their file paths to the server.
Imports Microsoft.Office.Interop
Imports Lorvonia.TTSessionLibrary
Imports System.Runtime.InteropServices.Marshal
Imports DraleZa.TPLog
Imports System.Diagnostics
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.IO.Path
Imports Lorvonia.TTNamedPipe
Imports DraleZa.frmTPActivity
Imports DraleZa.Common
Imports DraleZa.TPSlides
Imports DraleZa.TPCommandBar
Imports System.Timers
Imports CYVIRO
Public Module ControlModule


    ''' <summary>
    ''' Default caption for the message-box helpers below and for the confirmation form in
    ''' CreateNewParticipantList.
    ''' </summary>
    Public Const APPNAME As String = "DraleZa"
    Public Const TTECHLLCNAME As String = "AlvaTra, LLC"
    Public Const TTECHNAME As String = "AlvaTra"

    ''' <summary>
    ''' Attribute text placed inside an HTML start tag to set right-to-left direction.
    ''' </summary>
    Public Const RTLHTMLTAG As String = " dir=""rtl"""

#Region "Connection to Core App"

    ''' <summary>
    ''' Set by LaunchCoreApp each time the core executable is started.
    ''' </summary>
    Private oCoreProcess As Process

    ''' <summary>
    ''' Declared WithEvents so the ReceivedMessage and ServerConnected handlers below bind to
    ''' whichever client Initialize assigns.
    ''' </summary>
    Public WithEvents g_oPipeClient As TTPipeClient
    ''' <summary>
    ''' Stays 0 until it is set outside this module. Checks here use above 11 for the ribbon path,
    ''' below 12 for the command-bar path, and 14 or more for the REPOLL path, so at 0 the
    ''' command-bar path runs.
    ''' </summary>
    Public PowerPointVersion As Integer = 0
    ''' <summary>
    ''' Display names of the participant lists. Initialize adds the two defaults, and UpdateCourses
    ''' replaces the contents with lines from the server.
    ''' </summary>
    Public oPLists As New List(Of String)
    ''' <summary>
    ''' File names for the participant lists. Initialize adds them alongside oPLists, while
    ''' UpdateCourses splits them from a separate server field.
    ''' </summary>
    Public oPListFiles As New List(Of String)

    ''' <summary>
    ''' These three flags are overwritten by ReadStatusMessage on every StatusUpdate from the
    ''' server.
    ''' </summary>
    Public Property DirtySession As Boolean = False
    Public Property HasData As Boolean = False
    Public Property UsingSimulated As Boolean = False


    ''' <summary>
    ''' Refreshed on each status update and passed to the slide's response counter, which draws
    ''' them.
    ''' </summary>
    Public Property ResponseCount As Integer = 0
    Public Property ParticipantCount As Integer = 0
    Public Property ExpectedParticipantCount As Integer = 0
    ''' <summary>
    ''' "AUTO" after Initialize, then whatever text the server sends. Comparisons here differ in
    ''' case handling: IsAutoOrAnonymousList ignores case, while CreateNewParticipantList tests for
    ''' the exact text "anonymous".
    ''' </summary>
    Public Property ParticpantListType As String = ""

    ''' <summary>
    ''' True for the "auto" and "anonymous" list types in any letter case, as the startup default
    ''' is "AUTO".
    ''' </summary>
    Friend Function IsAutoOrAnonymousList() As Boolean
        Return LCase(ParticpantListType) = "auto" OrElse LCase(ParticpantListType) = "anonymous"
    End Function
    Public Property ParticpantListName As String = ""
    Public Property DisplayWinnerBoard As Boolean = False

    ''' <summary>
    ''' True while a REPOLL command is being handled. Any REPOLL that arrives in that time is
    ''' ignored.
    ''' </summary>
    Private _InRepoll As Boolean = False


    ''' <summary>
    ''' OpenContentTimer and CountdownPropertiesTimerHack get the settings pane as
    ''' SynchronizingObject, so their Elapsed handlers run on the pane's thread. UpdateCoursesTimer
    ''' does not.
    ''' </summary>
    Private WithEvents OpenContentTimer As System.Timers.Timer
    Private WithEvents UpdateCoursesTimer As System.Timers.Timer
    Private WithEvents CountdownPropertiesTimerHack As System.Timers.Timer

    ''' <summary>
    ''' Set once OpenContent has run, whether or not any content was pending.
    ''' </summary>
    Public LoadedContent As Boolean = False
    ''' <summary>
    ''' One GUID string shared by every presentation tagged during the current round. An empty value
    ''' means nothing is tagged, and CheckPolledPresentation then matches nothing.
    ''' </summary>
    Private sPolledSlideID As String = ""
    ''' <summary>
    ''' Holds file paths of polled presentations, not slides. Paths accumulate across calls until
    ''' ClearPolledPresentations empties the list.
    ''' </summary>
    Private oPolledSlides As New List(Of String)
    ''' <summary>
    ''' Filled from the StartingContent reply and used once by OpenContent.
    ''' </summary>
    Private bHasBackupData As Boolean = False

    ''' <summary>
    ''' Loaded from the settings text the server sends, either on request or in a Settings message.
    ''' </summary>
    Public g_oSettings As New TTTPSettings
    ''' <summary>
    ''' A TTPresentationTemp folder under the user's temp path, recreated empty by Initialize.
    ''' Copies of unsaved polled presentations are written here.
    ''' </summary>
    Friend m_OptionalPresentationPath As String
    Friend m_oRepositoryChartingURL As String
    Public m_BranchSlide As Integer = 0

    ''' <summary>
    ''' The foreground-window and thread-process calls identify the process that owns the active
    ''' window for FORWARD and BACK. SetForegroundWindow serves the Focus message.
    ''' </summary>
    Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr
    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hwnd As IntPtr, ByRef lpdwProcessID As Integer) As Integer
    Private Declare Function GetWindowTextLength Lib "user32.dll" Alias "GetWindowTextLengthA" (ByVal hwnd As Long) As Integer
    Private Declare Auto Function SetForegroundWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Long

#End Region

#Region "Initialization / Startup / Shutdown Logic"

    ''' <summary>
    ''' Returns False when the pipe does not appear within about 2 s of launching the core, or when
    ''' ServerConnected is not raised within a second 2 s wait. Both waits sleep 20 ms and pump
    ''' Windows messages between checks, about 100 checks each.
    ''' </summary>
    Public Function Initialize() As Boolean
        LogMessage("ControlModule.Initialize", Nothing)

        Dim dLaunchCore As Date

        ' GetTempPath ends with a separator, so the folder name is appended directly. Deleting and
        ' then recreating the folder leaves it empty at every start, so old copies are never sent.
        m_OptionalPresentationPath = Path.GetTempPath & "TTPresentationTemp"
        DeleteIfExists(m_OptionalPresentationPath)
        Directory.CreateDirectory(m_OptionalPresentationPath)

        Try
            ' With no file named "install." in the application folder, the chart data path sits
            ' beside the add-in assembly. Otherwise it goes under the roaming application-data
            ' folder. Any exception is ignored, leaving m_oRepositoryChartingURL unset.
            If Not File.Exists(My.Application.Info.DirectoryPath + "\install.") Then
                m_oRepositoryChartingURL = (IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\Charting\data.xml")
            Else
                m_oRepositoryChartingURL = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TTRepository\Charting\data.xml"
            End If

            ' The folder is the text before the last backslash, so "...\Charting\data.xml" yields
            ' "...\Charting", which is created when missing.
            If Not Directory.Exists(m_oRepositoryChartingURL.Substring(0, m_oRepositoryChartingURL.LastIndexOf("\"))) Then
                Directory.CreateDirectory(m_oRepositoryChartingURL.Substring(0, m_oRepositoryChartingURL.LastIndexOf("\")))
            End If
        Catch ex As Exception

        End Try



        dLaunchCore = Now
        g_oSession = New TTSession(TTSessionType.Unknown)

        'Fill Lists w/ defaults
        oPLists = New List(Of String)
        oPListFiles = New List(Of String)
        oPLists.Add("Auto")
        oPLists.Add("Anonymous")
        oPListFiles.Add("AUTO")
        oPListFiles.Add("ANONYMOUS")
        ParticpantListType = "AUTO"


        g_oPipeClient = New TTPipeClient(g_frmQuestionSettingsPane)
        ' Without an existing pipe, the core is launched and the pipe is polled until it exists or
        ' 2000 ms pass.
        If Not g_oPipeClient.PipeExists Then
            LaunchCoreApp()
            Application.DoEvents()
            dLaunchCore = Now
            Do While Not g_oPipeClient.PipeExists AndAlso (Now - dLaunchCore).TotalMilliseconds < 2000
                System.Threading.Thread.Sleep(20)
                Application.DoEvents()
            Loop
            If Not g_oPipeClient.PipeExists Then
                Return False
            End If
        End If

        ' The clock is restarted so the server-connected wait gets its own full 2 s window.
        ' bServerFound is set only by the ServerConnected handler.
        dLaunchCore = Now
        Do While Not bServerFound AndAlso (Now - dLaunchCore).TotalMilliseconds < 2000
            System.Threading.Thread.Sleep(20)
            Application.DoEvents()
        Loop
        If Not bServerFound Then
            Return False
        Else
            Application.DoEvents()
        End If

        Return True
    End Function

    Private _Channels As String = ""
    ''' <summary>
    ''' The setter calls HardwareChanged only when the value actually differs. ReadStatusMessage
    ''' assigns this on every status update, so the UI refreshes only on a real change.
    ''' </summary>
    Public Property Channels() As String
        Get
            Return _Channels
        End Get
        Set(ByVal Value As String)
            If _Channels <> Value Then
                _Channels = Value
                HardwareChanged()
            End If
        End Set
    End Property
    Private _HasInfrared As Boolean = False
    ''' <summary>
    ''' Same change-only rule as Channels, so a repeated infrared flag does not refresh the receiver
    ''' control.
    ''' </summary>
    Public Property HasInfrared() As Boolean
        Get
            Return _HasInfrared
        End Get
        Set(ByVal Value As Boolean)
            If _HasInfrared <> Value Then
                _HasInfrared = Value
                HardwareChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' True when infrared is present or the channel text is non-empty, such as any value other than
    ''' "".
    ''' </summary>
    Public ReadOnly Property HasHardware() As Boolean
        Get
            If _HasInfrared OrElse _Channels.Length > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Private _RWSessionID As String = ""
    ''' <summary>
    ''' Setting a different session ID calls ResponseWareChanged. Repeating the same ID does
    ''' nothing.
    ''' </summary>
    Public Property RWWSessionID() As String
        Get
            Return _RWSessionID
        End Get
        Set(ByVal Value As String)
            If _RWSessionID <> Value Then
                _RWSessionID = Value
                ResponseWareChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Above version 11, the ribbon's Receiver control is invalidated so it is queried again. When
    ''' no ribbon object exists yet, nothing is refreshed. Older versions toggle the command-bar
    ''' icon instead.
    ''' </summary>
    Public Sub HardwareChanged()
        LogMessage("ControlModule.HardwareChanged", Nothing)
        If PowerPointVersion > 11 Then
            If Not g_oTPRibbon Is Nothing Then
                g_oTPRibbon.InvalidateControl("Receiver")
            End If
        Else
            ToggleReceiverIcon()
        End If
    End Sub
    ''' <summary>
    ''' Same version split as HardwareChanged, applied to the ResponseWare control.
    ''' </summary>
    Public Sub ResponseWareChanged()
        LogMessage("ControlModule.ResponseWareChanged", Nothing)
        If PowerPointVersion > 11 Then
            If Not g_oTPRibbon Is Nothing Then
                g_oTPRibbon.InvalidateControl("ResponseWare")
            End If
        Else
            ToggleResponseWareIcon()
        End If
    End Sub

    Private bServerFound As Boolean = False


    Private sContentFile As String = ""
    ''' <summary>
    ''' Waits up to 2000 ms for the reply. With no reply, sContentFile and bHasBackupData keep their
    ''' values. Exceptions, including a HasBackupData value that CBool cannot convert, are ignored.
    ''' </summary>
    Public Sub FetchStartingContent()
        Dim oMsg As TTMessage
        Try
            oMsg = g_oPipeClient.CreateMessage(Messages.ClientMessages.StartingContent)
            oMsg = g_oPipeClient.GetData(oMsg, 2000)
            If Not oMsg Is Nothing Then
                sContentFile = oMsg.Value("ContentFile")
                bHasBackupData = CBool(oMsg.Value("HasBackupData"))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A missing reply is still passed on, and UpdateCourses then starts its retry timer.
    ''' </summary>
    Public Sub FetchCourseInfo()
        Try
            Dim oMsg As TTMessage
            oMsg = g_oPipeClient.CreateMessage(Messages.ClientMessages.LoadCourses)
            oMsg = g_oPipeClient.GetData(oMsg, 2000)
            UpdateCourses(oMsg)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A missing reply, or one with an empty participantlisttype, enables a 1000 ms retry timer
    ''' whose handler calls this again with a fresh reply. A usable reply replaces both lists and
    ''' the current list type and name, then refreshes the list controls.
    ''' </summary>
    Friend Sub UpdateCourses(ByVal oMsg As TTMessage)
        LogMessage("ControlModule.UpdateCourses", "Starting")

        If oMsg Is Nothing OrElse oMsg.Value("participantlisttype") = "" Then
            If UpdateCoursesTimer Is Nothing Then
                UpdateCoursesTimer = New System.Timers.Timer(1000)
            End If
            UpdateCoursesTimer.Enabled = True
        Else
            LogMessage("ControlModule.Updating", Nothing)
            oPLists.Clear()
            oPListFiles.Clear()
            ' Each field is split on CR+LF, so "Auto" CR+LF "Team A" gives two entries. An empty
            ' field still yields one empty entry.
            oPLists.AddRange(Split((oMsg.Value("participantlists")), vbNewLine))
            oPListFiles.AddRange(Split((oMsg.Value("participantlistfiles")), vbNewLine))

            ParticpantListType = oMsg.Value("participantlisttype")
            ParticpantListName = oMsg.Value("participantlist")

            ' Below version 12, the command bars are updated. Otherwise, the ribbon's
            ' ParticipantList and RTR controls are invalidated so the ribbon reads the new values.
            If PowerPointVersion < 12 Then
                UpdatePowerPoint2003UI()
            Else
                If Not g_oTPRibbon Is Nothing Then
                    g_oTPRibbon.InvalidateControl("ParticipantList")
                    g_oTPRibbon.InvalidateControl("RTR")
                End If

            End If
            LogMessage("ControlModule.Updated", Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Does nothing above version 11. For auto or anonymous lists, RTR is disabled and list editing
    ''' is hidden. For named lists, RTR is enabled unless simulated data is in use, and editing is
    ''' shown.
    ''' </summary>
    Public Sub UpdatePowerPoint2003UI()
        If PowerPointVersion < 12 Then
            FillParticipantListComboBox()
            If IsAutoOrAnonymousList() Then
                TPCommandBar.SetCommandEnabled("RTR", False)
                TPCommandBar.SetCommandVisible("EDITPARTICIPANTLIST", False)
            Else
                If UsingSimulated Then
                    TPCommandBar.SetCommandEnabled("RTR", False)
                Else
                    TPCommandBar.SetCommandEnabled("RTR", True)
                End If
                TPCommandBar.SetCommandVisible("EDITPARTICIPANTLIST", True)
            End If
        End If

    End Sub

    Private oPolledPresentations As New List(Of String)

    ''' <summary>
    ''' The first call after a clear creates the round's GUID, and every later call reuses it.
    ''' Because the tag value must match sPolledSlideID, presentations tagged before the last
    ''' ClearPolledPresentations no longer count.
    ''' </summary>
    Public Sub AddPolledPresentation(ByVal oPresentation As Microsoft.Office.Interop.PowerPoint.Presentation)
        If sPolledSlideID = "" Then
            sPolledSlideID = Lorvonia.TTSessionLibrary.PublicMethods.ShowGUID(System.Guid.NewGuid)
        End If
        oPresentation.Tags.Add("WasPolled", sPolledSlideID)
    End Sub
    ''' <summary>
    ''' Dropping the GUID means the next AddPolledPresentation starts a new round.
    ''' </summary>
    Public Sub ClearPolledPresentations()
        sPolledSlideID = ""
        oPolledSlides.Clear()
    End Sub
    ''' <summary>
    ''' When Saved reports msoTrue, the presentation's FullName is used. Otherwise a copy is saved
    ''' into the temp folder. For example, "Lesson" at version 14 becomes
    ''' "&lt;temp&gt;\TTPresentationTemp\Lesson.pptx", or ".ppt" at version 11 or below. A path
    ''' already in the list is not added again.
    ''' </summary>
    Public Sub CheckPolledPresentation(ByVal oPres As Microsoft.Office.Interop.PowerPoint.Presentation)
        If sPolledSlideID <> "" Then
            If oPres.Tags("WasPolled") = sPolledSlideID Then
                Dim sFile As String = ""
                If oPres.Saved = Microsoft.Office.Core.MsoTriState.msoTrue Then
                    sFile = oPres.FullName
                Else
                    sFile = oPres.Name
                    sFile = m_OptionalPresentationPath & "\" & sFile
                    If PowerPointVersion > 11 Then
                        If Not LCase(sFile).EndsWith(".pptx") Then sFile &= ".pptx"
                    Else
                        If Not LCase(sFile).EndsWith(".ppt") Then sFile &= ".ppt"
                    End If
                    oPres.SaveCopyAs(sFile, Microsoft.Office.Interop.PowerPoint.PpSaveAsFileType.ppSaveAsDefault, Microsoft.Office.Core.MsoTriState.msoTriStateMixed)
                End If
                If Not oPolledSlides.Contains(sFile) Then oPolledSlides.Add(sFile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks every open presentation, then returns all collected paths joined by CR+LF, in the
    ''' order they were first found. The list is not cleared here, so paths from earlier calls in
    ''' the same round are included.
    ''' </summary>
    Public Function PrepPolledPresentations() As String
        Dim sRet As String = ""

        For Each oPres As Microsoft.Office.Interop.PowerPoint.Presentation In PPApp.Presentations
            CheckPolledPresentation(oPres)
        Next

        Return Join(oPolledSlides.ToArray, vbNewLine)
    End Function

    ''' <summary>
    ''' The Files list is attached only when the setting to include presentations is on. The message
    ''' is then handed to the activity form, which talks to the server.
    ''' </summary>
    Public Sub SaveSession(Optional ByVal SaveAs As Boolean = False)
        Dim oMsg As TTMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.SaveSession)
        If g_oSettings.IncludePPPresentation Then
            oMsg.Value("Files") = PrepPolledPresentations()
        End If
        oMsg.Value("SaveAs") = SaveAs
        frmTPActivity.ShowPhoenixForm(oMsg)
    End Sub

    ''' <summary>
    ''' The polled paths must be gathered before ClearPolledPresentations runs. Clearing drops the
    ''' GUID and the path list, so no file would be attached.
    ''' </summary>
    Public Function ResetSession() As Boolean


        oPolledPresentations.Clear()
        Dim oMsg As TTMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.ResetSession)
        If g_oSettings.IncludePPPresentation Then
            oMsg.Value("Files") = PrepPolledPresentations()
        End If
        ClearPolledPresentations()
        oMsg = ShowPhoenixForm(oMsg)
        ' Charts on the slides are reset only when the server reply says the session was actually
        ' reset. A cancelled dialog, or no reply at all, leaves them untouched.
        If oMsg IsNot Nothing AndAlso CBool(oMsg.Value("Reset")) Then
            ResetCharts()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shows a block progress bar from 0 to the slide count and advances it once per slide. Slides
    ''' that LoadSlide returns as Nothing are skipped. Nothing happens when the active presentation
    ''' has no slides.
    ''' </summary>
    Public Sub ResetCharts()
        If PPApp.ActivePresentation.Slides.Count > 0 Then
            Dim nSlide As Integer

            With frmProgress.GetForm()
                .SetPBarStyle(ProgressBarStyle.Blocks)
                .SetPBarMinMax(0, PPApp.ActivePresentation.Slides.Count)
                .Show()

                Dim oSlide As ITPSlide
                For nSlide = 1 To PPApp.ActivePresentation.Slides.Count
                    .SetPBarValue(nSlide)
                    .UpdateProgressText("Resetting Slide " & nSlide & " of " & PPApp.ActivePresentation.Slides.Count)
                    oSlide = LoadSlide(PPApp.ActivePresentation.Slides(nSlide), False)
                    If Not oSlide Is Nothing Then oSlide.ResetSlide()
                Next
                .Close()
            End With
        End If
    End Sub


    Public Sub Terminate()
        If Not oCoreProcess Is Nothing Then

        End If
    End Sub


    ''' <summary>
    ''' Looks for the core executable beside the add-in assembly. When it is missing, the user is
    ''' asked to pick it. The process is started with the argument "servermode".
    ''' </summary>
    Private Sub LaunchCoreApp()
        Dim sAppPath As String

        sAppPath = System.Reflection.Assembly.GetExecutingAssembly.Location
        sAppPath = IO.Path.GetDirectoryName(sAppPath)
        sAppPath = IO.Path.Combine(sAppPath, "DraleZa.exe")

        oCoreProcess = New Process()

        If Not File.Exists(sAppPath) Then
            MessageBox.Show("Could not find DraleZa.EXE.  Please specify where DraleZa is installed.", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Dim dlg As New OpenFileDialog
            dlg.Filter = "DraleZa (DraleZa.EXE)|DraleZa.EXE"
            dlg.InitialDirectory = "C:\Program Files\"
            dlg.ShowDialog()
            ' A cancelled dialog leaves FileName empty. Start then throws, the exception is
            ' ignored, and Initialize's pipe wait times out.
            sAppPath = dlg.FileName
        End If

        oCoreProcess.StartInfo.FileName = sAppPath
        oCoreProcess.StartInfo.Arguments = "servermode"

        Try
            oCoreProcess.Start()
        Catch ex As Exception

        End Try


    End Sub
#End Region

#Region "Response Message Handling"
    ''' <summary>
    ''' Uses right-to-left reading when m_bRightToLeft is set. Otherwise it passes zero as the
    ''' options, which means none.
    ''' </summary>
    Public Function TPMessageBox(ByVal text As String, Optional ByVal caption As String = "DraleZa", Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Information, Optional ByVal defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, Optional ByVal oParent As IWin32Window = Nothing) As DialogResult
        If m_bRightToLeft Then
            Return MessageBox.Show(text, caption, buttons, icon, defaultButton, MessageBoxOptions.RtlReading, False)
        Else
            Return MessageBox.Show(text, caption, buttons, icon, defaultButton, CType(0, MessageBoxOptions), False)
        End If
    End Function
    Public Function DisplayWarning(ByVal Prompt As String, Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal Title As String = APPNAME) As DialogResult
        Return TPMessageBox(Prompt, Title, Buttons, MessageBoxIcon.Warning)
    End Function
    Public Function DisplayError(ByVal Prompt As String, Optional ByVal Details As String = "", Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal Title As String = APPNAME) As DialogResult
        ' Details, when given, are shown first in their own box, then the prompt.
        If Details <> "" Then MsgBox(Details, MsgBoxStyle.OkOnly, APPNAME)
        Return TPMessageBox(Prompt, Title, Buttons, MessageBoxIcon.Error)
    End Function
    Public Function DisplayInfo(ByVal Prompt As String, Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal Title As String = APPNAME) As DialogResult
        Return TPMessageBox(Prompt, Title, Buttons, MessageBoxIcon.Information)
    End Function

    ''' <summary>
    ''' Blocks for up to 2000 ms. With no reply, the current settings stay as they are.
    ''' </summary>
    Public Sub RequestSettings()
        Dim oMsg As TTMessage = g_oPipeClient.GetData(g_oPipeClient.CreateMessage(Messages.ClientMessages.RequestSettings), 2000)
        If Not oMsg Is Nothing Then
            g_oSettings.Load(oMsg.Value("Settings"))
        End If
    End Sub

    ''' <summary>
    ''' The reply is discarded, but the call still blocks until it arrives or 2000 ms pass.
    ''' </summary>
    Public Sub CloseProgressForm()
        '' DONT NEED MESSAGES FOR CLOSE PROGRESS
        Dim oMsg As TTMessage
        oMsg = g_oPipeClient.CreateMessage(Messages.ClientMessages.CloseProgressForm)
        oMsg = g_oPipeClient.GetData(oMsg, 2000)
    End Sub

    ''' <summary>
    ''' Dispatches each server message by its ID. Any exception thrown while handling one is shown
    ''' in the exception form, not raised to the pipe client.
    ''' </summary>
    Private Sub g_oPipeClient_ReceivedMessage(ByVal MsgID As Lorvonia.TTNamedPipe.Messages.ServerMessages, ByVal oMsg As Lorvonia.TTNamedPipe.TTMessage) Handles g_oPipeClient.ReceivedMessage
        Try
            Select Case MsgID
                ' The status fields are read first, so the response counter is drawn with the new
                ' counts. Only the first counter found on the current polling slide is updated.
                Case Messages.ServerMessages.StatusUpdate
                    ReadStatusMessage(oMsg)
                    If Not g_oCurrentShowTPSlide Is Nothing AndAlso g_oCurrentShowTPSlide.IsPollingSlide Then
                        Dim oResponseCounters As New List(Of iTPSlideObject)
                        Dim oTPSlide As TPPollingSlide = DirectCast(g_oCurrentShowTPSlide, TPPollingSlide)
                        oResponseCounters = oTPSlide.GetSlideObject(iTPSlideObject.TPSlideObjectType.ResponseCounter)
                        If oResponseCounters.Count >= 1 Then
                            Dim oResponseCounter As TPResponseCounter = oResponseCounters.Item(0)
                            If Not oResponseCounter Is Nothing Then
                                oResponseCounter.UpdateText(oTPSlide.PowerPointSlide, ResponseCount, ParticipantCount, ExpectedParticipantCount)
                            End If
                        End If
                    End If
                Case Messages.ServerMessages.PresenterWareCommand
                    ProcessPresenterWareCommand(oMsg)
                Case Messages.ServerMessages.PresenterWareRequest
                    ProcessPresenterWareRequest(oMsg)
                Case Messages.ServerMessages.PresenterCommand
                    ProcessPresenterCommand(oMsg)
                ' This message is accepted without doing anything.
                Case Messages.ServerMessages.OpenContent
                Case Messages.ServerMessages.PollingClosed
                    'This notification can fire whenever the session polling status changes so it is possible
                    '    the TPPollingSlide no longer exists or that our current slide is the wrong type
                    If Not g_oCurrentShowTPSlide Is Nothing AndAlso g_oCurrentShowTPSlide.IsPollingSlide Then
                        Dim oSlide As TPPollingSlide = DirectCast(g_oCurrentShowTPSlide, TPPollingSlide)
                        'Check if this is coming from a ResponseCounter click
                        If oMsg.Value("FromResponseCounter").ToString.ToUpper = "TRUE" AndAlso g_oSettings.AutoAdvanceAfterObjects = True Then
                            oSlide.EndPolling(False, True)
                        Else
                            oSlide.EndPolling(False, False)
                        End If
                    End If
                Case Messages.ServerMessages.DataSlicingResults
                    'This notification can fire whenever the session polling status changes so it is possible
                    '    the TPPollingSlide no longer exists or that our current slide is the wrong type
                    If Not g_oCurrentShowTPSlide Is Nothing AndAlso g_oCurrentShowTPSlide.IsPollingSlide Then
                        ' GetResults returns Nothing for empty results text, and that Nothing is
                        ' passed to ShowResults.
                        DirectCast(g_oCurrentShowTPSlide, TPPollingSlide).ShowResults(GetResults(oMsg.Value("Results")))
                    End If
                Case Messages.ServerMessages.M2MResults
                    'This notification can fire whenever the session polling status changes so it is possible
                    '    the TPPollingSlide no longer exists or that our current slide is the wrong type
                    If Not g_oCurrentShowTPSlide Is Nothing AndAlso g_oCurrentShowTPSlide.SlideType = ITPSlide.TPSlideType.M2MSlide Then
                        ' The seconds value must convert with CInt. If it does not, the exception
                        ' goes to the handler's catch block.
                        DirectCast(g_oCurrentShowTPSlide, TPM2MSlide).ShowM2MResults(oMsg.Value("Results"), CInt(oMsg.Value("Seconds")))
                    End If
                Case Messages.ServerMessages.LiveResults
                    'This notification can fire whenever the session polling status changes so it is possible
                    '    the TPPollingSlide no longer exists or that our current slide is the wrong type
                    If Not g_oCurrentShowTPSlide Is Nothing AndAlso g_oCurrentShowTPSlide.IsPollingSlide Then
                        DirectCast(g_oCurrentShowTPSlide, TPPollingSlide).ShowResults(GetResults(oMsg.Value("Results")))
                    End If
                Case Messages.ServerMessages.ToggleFlashChart
                    'This notification can fire whenever the session polling status changes so it is possible
                    '    the TPPollingSlide no longer exists or that our current slide is the wrong type
                    If Not g_oCurrentShowTPSlide Is Nothing AndAlso g_oCurrentShowTPSlide.IsPollingSlide Then
                        ToggleFusionChart(oMsg, DirectCast(g_oCurrentShowTPSlide, TPPollingSlide).NumberFormat)
                    End If
                Case Messages.ServerMessages.Settings
                    'this is really only called when Options are changed
                    g_oSettings.Load(oMsg.Value("Settings"))
                ' The Done reply carries the request's ID, so the server can pair it with the
                ' request after every slide has been updated.
                Case Messages.ServerMessages.ApplySetting
                    'this is really only called when Options are changed
                    SettingApplyAll(oMsg.Value("Setting"), oMsg.Value("Value"))
                    Dim oReplyMsg As TTMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.Done)
                    oReplyMsg.ID = oMsg.ID
                    g_oPipeClient.SendMessage(oReplyMsg)
                Case Messages.ServerMessages.Focus
                    Dim nHandle As Integer
                    nHandle = CInt(oMsg.Value("Handle"))

                    ' A handle of -1 closes the activity form. Any other value is used as a window
                    ' handle to bring to the front.
                    If nHandle = -1 Then
                        ClosePhoenixForm()
                    Else
                        SetForegroundWindow(CType(CInt(oMsg.Value("Handle")), IntPtr))
                    End If
                Case Messages.ServerMessages.FinalResults
                    ' Final results are stored in the PowerPoint slide's tags. An M2M slide
                    ' reaches this case only when it also reports IsPollingSlide.
                    If Not g_oCurrentShowTPSlide Is Nothing AndAlso g_oCurrentShowTPSlide.IsPollingSlide Then
                        Select Case g_oCurrentShowTPSlide.SlideType
                            Case ITPSlide.TPSlideType.M2MSlide
                                ' M2M results are stored as the raw text received.
                                Dim xml As String = oMsg.Value("Results")
                                Dim Seconds As String = CStr(CInt(oMsg.Value("Seconds")))
                                Dim oSlide As TPM2MSlide = g_oCurrentShowTPSlide
                                If Not oSlide.PowerPointSlide Is Nothing Then
                                    'Add xml and then add to oSlide.PowerPointSlide.Tags
                                    oSlide.PowerPointSlide.Tags.Add("Results", xml)
                                    'If something is at some point changed further on in the presentation then these results will be out of date
                                    oSlide.PowerPointSlide.Tags.Add("HasResults", "True")
                                End If
                            Case Else
                                ' Other polling slides store the results after they are loaded
                                ' into TTResults and saved back to text. Empty results text gives
                                ' Nothing, and no tags are written.
                                Dim oResults As TTResults = GetResults(oMsg.Value("Results"))
                                If Not oResults Is Nothing Then
                                    Dim oSlide As TPPollingSlide = g_oCurrentShowTPSlide
                                    If Not oSlide Is Nothing AndAlso Not oSlide.PowerPointSlide Is Nothing Then
                                        'Add xml and then add to oSlide.PowerPointSlide.Tags
                                        oSlide.PowerPointSlide.Tags.Add("Results", oResults.Save)
                                        'If something is at some point changed further on in the presentation then these results will be out of date
                                        oSlide.PowerPointSlide.Tags.Add("HasResults", "True")
                                    End If
                                End If
                        End Select
                    End If
                Case Messages.ServerMessages.Winner
                    ' Only sets the flag. Other code acts on it.
                    DisplayWinnerBoard = True
            End Select
        Catch ex As Exception
            TTExceptionForm.Display(ex, "ControlModule.g_oPipeClient.ReceivedMessage")
        End Try
    End Sub

    ''' <summary>
    ''' Exactly one reply is sent at the end for every request, with the request's ID, including for
    ''' unknown commands, which get a reply with no values. Setting XmlResolver to Nothing stops the
    ''' document from fetching external resources while it loads received XML.
    ''' </summary>
    Friend Sub ProcessPresenterWareRequest(ByVal oMsg As TTMessage)
        Dim oXMLDoc As New Xml.XmlDocument()
        oXMLDoc.XmlResolver = Nothing
        Dim sValue As String = ""
        Dim sText As String = ""
        Dim bFound As Boolean = False
        Dim oReplyMsg As TTMessage
        Dim xRoot As Xml.XmlElement
        Dim xElement2 As Xml.XmlElement

        oReplyMsg = g_oPipeClient.CreateMessage(Messages.ClientMessages.Done)
        oReplyMsg.ID = oMsg.ID

        Select Case UCase(oMsg.Value("Command"))
            Case "INSERTSLIDE"
                ' When the root element has a non-empty id, that number picks a built-in slide and
                ' the rest is skipped. Ids 1 to 9 insert multiple choice with id+1 answers, so 1
                ' gives 2 and 9 gives 10. Ids 10 to 18 insert the other slide types, and any other
                ' id inserts nothing.
                oXMLDoc.LoadXml(oMsg.Value("Data"))
                If oXMLDoc.ChildNodes(0).Attributes("id") IsNot Nothing AndAlso
                    oXMLDoc.ChildNodes(0).Attributes("id").Value <> "" Then
                    ' Val reads the leading number, so "3x" gives 3 and "x" gives 0, which matches
                    ' no case.
                    Select Case CInt(Val(oXMLDoc.ChildNodes(0).Attributes("id").Value))
                        Case 1
                            InsertMultipleChoice(2, "", Nothing, False)
                        Case 2
                            InsertMultipleChoice(3, "", Nothing, False)
                        Case 3
                            InsertMultipleChoice(4, "", Nothing, False)
                        Case 4
                            InsertMultipleChoice(5, "", Nothing, False)
                        Case 5
                            InsertMultipleChoice(6, "", Nothing, False)
                        Case 6
                            InsertMultipleChoice(7, "", Nothing, False)
                        Case 7
                            InsertMultipleChoice(8, "", Nothing, False)
                        Case 8
                            InsertMultipleChoice(9, "", Nothing, False)
                        Case 9
                            InsertMultipleChoice(10, "", Nothing, False)
                        Case 10
                            InsertShortAnswer(False)
                        Case 11
                            InsertNumericResponse(False)
                        Case 12
                            InsertEssay(False)
                        Case 13
                            InsertTrueFalse(False)
                        Case 14
                            InsertLikert(False)
                        Case 15
                            InsertFastestResponders(False)
                        Case 16
                            InsertPartLeaderBoard(False)
                        Case 17
                            InsertTeamLeaderBoard(False)
                        Case 18
                            InsertTeamMVPBoard(False)
                    End Select
                    Exit Select
                End If


                Dim oElement As Xml.XmlNode
                Dim oNode As Xml.XmlNode
                Dim oAnswer As Xml.XmlNode

                ' Without an id, a child <slide type="1"> supplies a title and an <answers> list.
                ' For example, three <answer> nodes give three answers, inserted with that title.
                oElement = oXMLDoc.ChildNodes(0).SelectSingleNode("slide")
                If Not oElement Is Nothing Then
                    Dim sTitle As String = ""
                    If Not oElement.Attributes("type") Is Nothing AndAlso
                        oElement.Attributes("type").Value <> "" Then
                        Dim nSlideType As Integer = CInt(Val(oElement.Attributes("type").Value))
                        Select Case nSlideType
                            Case 1
                                Dim sOutput As String() = Nothing
                                For Each oNode In oElement.ChildNodes
                                    If oNode.Name = "title" Then
                                        sTitle = oNode.InnerText
                                    ElseIf oNode.Name = "answers" Then
                                        For Each oAnswer In oNode.ChildNodes
                                            If oAnswer.Name = "answer" Then
                                                If sOutput Is Nothing Then
                                                    ReDim sOutput(0)
                                                    sOutput(0) = oAnswer.InnerText
                                                Else
                                                    ' Grows the array by one and keeps its contents. A
                                                    ' length of 2 becomes 3, and the new text goes in
                                                    ' index 2.
                                                    ReDim Preserve sOutput(sOutput.Length)
                                                    sOutput(sOutput.Length - 1) = oAnswer.InnerText
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                                ' A type-1 slide with no answer nodes inserts nothing.
                                If Not sOutput Is Nothing Then
                                    InsertMultipleChoice(sOutput.Count, sTitle, sOutput, False)
                                End If
                        End Select

                    End If
                    oNode = Nothing
                    oAnswer = Nothing
                    oElement = Nothing
                End If
            Case "SELECTSLIDE"
                ' Data is zero-based, while PowerPoint slide indexes start at 1, so 0 becomes
                ' slide 1.
                Dim nSlide As Integer = oMsg.Value("Data")
                nSlide += 1
                If Not Common.PPApp.ActivePresentation Is Nothing Then
                    If Common.PPApp.SlideShowWindows.Count > 0 Then
                        ' A finished show is sent straight to the slide. A running show moves only
                        ' when it is on a different slide, and a failed move is ignored.
                        If Common.PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowDone Then
                            Common.PPApp.SlideShowWindows(1).View.GotoSlide(nSlide)
                        Else
                            If Not nSlide = Common.PPApp.SlideShowWindows(1).View.Slide.SlideIndex Then
                                Try
                                    Common.PPApp.SlideShowWindows(1).View.GotoSlide(nSlide)
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If
                End If
            ' Builds <slidelist> with one <slide><title> per slide of the show in the first
            ' slide-show window. With no show running, the reply holds only an empty slidelist
            ' element.
            Case "SLIDELISTREQUEST"
                Dim oSlides As Xml.XmlElement
                Dim oSlide As Xml.XmlElement

                Dim oTitle As Xml.XmlElement
                oSlides = oXMLDoc.CreateElement("slidelist")
                oXMLDoc.AppendChild(oSlides)

                If Common.PPApp.SlideShowWindows.Count > 0 AndAlso
                    Not Common.PPApp.SlideShowWindows(1).Presentation Is Nothing AndAlso
                    Common.PPApp.SlideShowWindows(1).Presentation.Slides.Count > 0 Then
                    Dim nSlideCount As Integer
                    For nSlideCount = 1 To Common.PPApp.SlideShowWindows(1).Presentation.Slides.Count
                        'New Slide
                        bFound = False
                        sText = ""
                        oSlide = oXMLDoc.CreateElement("slide")
                        oSlides.AppendChild(oSlide)

                        oTitle = oXMLDoc.CreateElement("title")

                        ' Slides tagged with a SlideGUID take their title from a shape named
                        ' TPQuestion. If that shape has no text, they use "Slide n".
                        If Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Tags("SlideGUID") <> "" Then
                            Dim nObjectCount As Integer
                            For nObjectCount = 1 To Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Shapes.Count
                                If Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Shapes(nObjectCount).Name = "TPQuestion" Then
                                    bFound = True
                                    If Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Shapes(nObjectCount).HasTextFrame AndAlso
                                        Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Shapes(nObjectCount).TextFrame.HasText Then
                                        sText = Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Shapes(nObjectCount).TextFrame.TextRange.Text
                                    Else
                                        sText = "Slide " & nSlideCount
                                    End If
                                    Exit For
                                End If
                            Next
                        End If

                        ' Otherwise the first title or centre-title placeholder is used. Shapes
                        ' without placeholder formatting throw and are skipped. "Slide n" is used
                        ' when nothing is found.
                        If Not bFound Then
                            Dim nObjectCount As Integer
                            For nObjectCount = 1 To Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Shapes.Count
                                Try
                                    'Check if this is the placeholder from a linked slide
                                    If Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Shapes(nObjectCount).PlaceholderFormat.Type = Microsoft.Office.Interop.PowerPoint.PpPlaceholderType.ppPlaceholderTitle OrElse
                                        Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Shapes(nObjectCount).PlaceholderFormat.Type = Microsoft.Office.Interop.PowerPoint.PpPlaceholderType.ppPlaceholderCenterTitle Then
                                        bFound = True
                                        If Len(Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Shapes(nObjectCount).TextFrame.TextRange.Text) > 0 Then
                                            sText = Common.PPApp.SlideShowWindows(1).Presentation.Slides(nSlideCount).Shapes(nObjectCount).TextFrame.TextRange.Text
                                        Else
                                            sText = "Slide " & nSlideCount
                                        End If
                                        Exit For
                                    End If
                                Catch ex As Exception

                                End Try
                            Next
                            If sText = "" Then sText = "Slide " & nSlideCount
                        End If
                        ' Line breaks and tabs are removed so each title is one line. For example,
                        ' "Q1" CR+LF "Pick" becomes "Q1Pick".
                        sText = Replace(sText, vbNewLine, "")
                        sText = Replace(sText, vbCr, "")
                        sText = Replace(sText, vbLf, "")
                        sText = Replace(sText, vbVerticalTab, "")
                        sText = Replace(sText, vbTab, "")
                        oTitle.InnerText = sText
                        oSlide.AppendChild(oTitle)
                    Next
                End If
                oXMLDoc.AppendChild(oSlides)
                oReplyMsg.Value("XML") = oXMLDoc.InnerXml
            Case "SLIDEREQUEST"
                xRoot = oXMLDoc.CreateElement("slide")

                Dim nSlideCount As Integer
                ' Zero-based like SELECTSLIDE. After adding 1, the index must fall within the
                ' active presentation's slides, or the reply is just an empty <slide> element.
                nSlideCount = oMsg.Value("Data")
                Dim oShape As Microsoft.Office.Interop.PowerPoint.Shape
                Try
                    nSlideCount += 1
                    If Not Common.PPApp.ActivePresentation Is Nothing AndAlso
                        nSlideCount > 0 AndAlso nSlideCount <= Common.PPApp.ActivePresentation.Slides.Count Then
                        xElement2 = oXMLDoc.CreateElement("notes")
                        ' Text from every body placeholder on the notes page is joined with no
                        ' separator into one <notes> element. Errors are ignored and still give a
                        ' reply.
                        For Each oShape In Common.PPApp.ActivePresentation.Slides(nSlideCount).NotesPage.Shapes
                            If oShape.Type = Microsoft.Office.Core.MsoShapeType.msoPlaceholder Then
                                If oShape.HasTextFrame Then
                                    If oShape.TextFrame.HasText Then
                                        If oShape.PlaceholderFormat.Type = Microsoft.Office.Interop.PowerPoint.PpPlaceholderType.ppPlaceholderBody Then
                                            sValue &= oShape.TextFrame.TextRange.Text
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        xElement2.InnerText = sValue
                        xRoot.AppendChild(xElement2)
                    End If
                Catch ex As Exception

                End Try

                oXMLDoc.AppendChild(xRoot)
                oReplyMsg.Value("XML") = oXMLDoc.InnerXml
            ' SlideIndex is returned zero-based, so showing slide 3 reports 2. It is 0 when no
            ' show exists, when there is no current slide, or when reading it throws. SlideCount
            ' is added only when an active presentation exists.
            Case "STATEREQUEST"
                oReplyMsg.Value("SlideShowWindows") = Common.PPApp.SlideShowWindows.Count
                If Common.PPApp.SlideShowWindows.Count > 0 Then
                    Try
                        If Not Common.PPApp.SlideShowWindows(1).View.Slide Is Nothing Then
                            oReplyMsg.Value("SlideIndex") = Common.PPApp.SlideShowWindows(1).View.Slide.SlideIndex - 1
                        Else
                            oReplyMsg.Value("SlideIndex") = 0
                        End If
                    Catch ex As Exception
                        oReplyMsg.Value("SlideIndex") = 0

                    End Try
                Else
                    oReplyMsg.Value("SlideIndex") = 0
                End If
                If Not Common.PPApp.ActivePresentation Is Nothing Then
                    oReplyMsg.Value("SlideCount") = Common.PPApp.ActivePresentation.Slides.Count
                End If
        End Select
        g_oPipeClient.SendMessage(oReplyMsg)
    End Sub

    ''' <summary>
    ''' No reply is sent for these commands. INSERTSLIDE and BEGINANONYMOUS are accepted without
    ''' doing anything.
    ''' </summary>
    Friend Sub ProcessPresenterWareCommand(ByVal oMsg As TTMessage)
        Dim oCountdownTimers As List(Of iTPSlideObject)

        Select Case UCase(oMsg.Value("Command"))
            Case "PAUSE"

                If Not g_oCurrentShowTPSlide Is Nothing Then
                    If g_oCurrentShowTPSlide.IsPollingSlide Then
                        Dim oSlide As TPPollingSlide = DirectCast(g_oCurrentShowTPSlide, TPPollingSlide)
                        oCountdownTimers = oSlide.GetSlideObject(iTPSlideObject.TPSlideObjectType.CountdownTimer)
                        ' Pausing happens only when the polling slide has exactly one countdown
                        ' timer. With none or several, nothing is paused.
                        If oCountdownTimers.Count = 1 Then

                            Dim oCD As TPCountdownTimer = oCountdownTimers.Item(0)
                            If Not oCD Is Nothing Then
                                oCD.PauseCountdownTimer(oSlide.PowerPointSlide, oSlide.SlideType)
                            End If
                        End If
                    End If

                End If
            Case "TOGGLEBLACKOUT"
                If Common.PPApp.SlideShowWindows.Count > 0 Then
                    ' Leaving black screen sets the Running state. If the window stays black, the
                    ' show window is activated and Escape is sent to it.
                    If Common.PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowBlackScreen Then
                        Common.PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowRunning
                        If Common.PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowBlackScreen Then
                            Common.PPApp.ActivePresentation.SlideShowWindow.Activate()
                            System.Windows.Forms.SendKeys.SendWait("{ESC}")
                        End If
                    Else
                        Common.PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowBlackScreen
                    End If
                End If
            Case "TOGGLEWHITEOUT"
                'sorta isn't really toggle, when it goes white we just show the slide
                If Common.PPApp.SlideShowWindows.Count > 0 Then
                    If Common.PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowWhiteScreen Then
                        Common.PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowRunning
                    Else
                        Common.PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowWhiteScreen

                    End If
                End If
            Case "INSERTSLIDE"

            Case "BEGINANONYMOUS"

            ' Moves to the next page only when the current show slide is a leader board.
            Case "ADVANCELEADERBOARD"
                If Not g_oCurrentShowTPSlide Is Nothing Then
                    If g_oCurrentShowTPSlide.IsLeaderBoardSlide Then
                        Dim oLeaderBoardSlide As TPLeaderBoardSlide = DirectCast(g_oCurrentShowTPSlide, TPLeaderBoardSlide)
                        oLeaderBoardSlide.AdvancePage()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Commands that drive PowerPoint or the flash-chart form, and that send no reply.
    ''' </summary>
    Friend Sub ProcessPresenterCommand(ByVal oMsg As TTMessage)
        Select Case UCase(oMsg.Value("Command"))
            Case "FOCUS"
                'PowerPoint Activate
                PPApp.Activate()
            ' When the foreground window belongs to the process whose name is checked here, Page
            ' Down is sent to it. Otherwise a visible flash-chart form is closed with the
            ' direction recorded, or the first slide-show window moves to the next step.
            Case "FORWARD"
                Dim ph As IntPtr
                Dim pid As Integer
                Dim PC As Diagnostics.Process = Nothing

                ' Failures finding the foreground process are ignored. PC stays Nothing, and
                ' navigation falls through to the chart form or the slide show.
                Try
                    ph = GetForegroundWindow()
                    GetWindowThreadProcessId(ph, pid)
                    PC = System.Diagnostics.Process.GetProcessById(pid)
                Catch ex As Exception

                End Try
                If Not PC Is Nothing AndAlso PC.ProcessName = "AcroRd32" Then
                    System.Windows.Forms.SendKeys.Send("{PGDN}")
                    Exit Select
                End If


                Dim oFlashForm As frmFlashCharts = frmFlashCharts.GetForm
                If Not oFlashForm Is Nothing AndAlso
                    Not oFlashForm.IsDisposed AndAlso
                    oFlashForm.Visible Then

                    oFlashForm.eNavigation = frmFlashCharts.Navigation.Forward
                    oFlashForm.Close()

                Else
                    If PPApp.SlideShowWindows.Count > 0 Then
                        PPApp.SlideShowWindows(1).Activate()
                        PPApp.SlideShowWindows(1).View.Next()
                    End If
                End If
            ' Mirror of FORWARD, with Page Up, the Back navigation value and View.Previous.
            Case "BACK"
                Dim ph As IntPtr
                Dim pid As Integer
                Dim PC As Diagnostics.Process = Nothing

                Try
                    ph = GetForegroundWindow()
                    GetWindowThreadProcessId(ph, pid)
                    PC = System.Diagnostics.Process.GetProcessById(pid)
                Catch ex As Exception

                End Try
                If Not PC Is Nothing AndAlso PC.ProcessName = "AcroRd32" Then
                    System.Windows.Forms.SendKeys.Send("{PGUP}")
                    Exit Select
                End If

                Dim oFlashForm As frmFlashCharts = frmFlashCharts.GetForm
                If Not oFlashForm Is Nothing AndAlso
                    Not oFlashForm.IsDisposed AndAlso
                    oFlashForm.Visible Then

                    oFlashForm.eNavigation = frmFlashCharts.Navigation.Back
                    oFlashForm.Close()

                Else
                    If PPApp.SlideShowWindows.Count > 0 Then
                        PPApp.SlideShowWindows(1).Activate()
                        PPApp.SlideShowWindows(1).View.Previous()
                    End If
                End If
            ' Resets the current polling slide and restarts it. At version 14 or later, the
            ' slide's next-slide handling runs, with errors ignored, and then GotoClick(0) replays
            ' the slide's builds. Earlier versions go to the same slide index again.
            Case "REPOLL"
                If Not _InRepoll Then
                    _InRepoll = True
                    If Not g_oCurrentShowTPSlide Is Nothing AndAlso g_oCurrentShowTPSlide.IsPollingSlide Then
                        g_oCurrentShowTPSlide.ResetSlide()

                        If PowerPointVersion >= 14 Then
                            Try
                                g_oCurrentShowTPSlide.HandleSlideShowNextSlide()
                            Catch ex As Exception

                            End Try
                            If PPApp.SlideShowWindows.Count > 0 Then
                                PPApp.SlideShowWindows(1).View.GotoClick(0)
                            End If
                        Else
                            If PPApp.SlideShowWindows.Count > 0 Then
                                PPApp.SlideShowWindows(1).View.GotoSlide(g_oCurrentShowTPSlide.PowerPointSlide.SlideIndex)
                            End If
                        End If
                    End If
                    _InRepoll = False
                End If
            ' Polling slides and information slides each toggle their own chart value. Other
            ' slides ignore the command.
            Case "TOGGLECHARTVALUE"
                If Not g_oCurrentShowTPSlide Is Nothing Then
                    If g_oCurrentShowTPSlide.IsPollingSlide Then
                        DirectCast(g_oCurrentShowTPSlide, TPPollingSlide).ToggleChartValue()
                    ElseIf g_oCurrentShowTPSlide.IsInformationSlide Then
                        DirectCast(g_oCurrentShowTPSlide, TPChartSlide).ToggleChartValue()
                    End If
                End If
            Case "SHOWORIGINALCHARTVALUE"
                If Not g_oCurrentShowTPSlide Is Nothing AndAlso g_oCurrentShowTPSlide.IsPollingSlide Then
                    DirectCast(g_oCurrentShowTPSlide, TPPollingSlide).ShowOriginalChartValue()
                End If
            ' Same black-screen logic as the presenter-ware command of the same name.
            Case "TOGGLEBLACKOUT"
                If PPApp.SlideShowWindows.Count > 0 Then
                    If PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowBlackScreen Then
                        PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowRunning
                        If PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowBlackScreen Then
                            PPApp.ActivePresentation.SlideShowWindow.Activate()
                            System.Windows.Forms.SendKeys.SendWait("{ESC}")
                        End If
                    Else
                        PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowBlackScreen
                    End If
                End If
            Case "TOGGLEWHITEOUT"
                'sorta isn't really toggle, when it goes white we just show the slide
                If PPApp.SlideShowWindows.Count > 0 Then
                    If PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowWhiteScreen Then
                        PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowRunning
                    Else
                        PPApp.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowWhiteScreen

                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Null or empty text gives Nothing, so callers must handle a missing result. Anything else is
    ''' loaded into a new TTResults.
    ''' </summary>
    Friend Function GetResults(ByVal sData As String) As TTResults
        If sData Is Nothing OrElse sData.Length = 0 Then
            Return Nothing
        Else
            Dim OResults As New TTResults

            OResults.Load(sData)

            Return OResults
        End If
    End Function

    ''' <summary>
    ''' Each field is converted with CBool or CInt. Text that will not convert throws into the
    ''' message handler's catch block, and the fields after it keep their old values.
    ''' </summary>
    Private Sub ReadStatusMessage(ByVal oMsg As TTMessage)
        Dim bIsPolling As Boolean = False
        DirtySession = CBool(oMsg.Value("dirtysession"))
        HasData = CBool(oMsg.Value("hasdata"))
        ' The controls are refreshed only when the simulated flag changes. The ribbon path is used
        ' when a ribbon object exists, and the command bars otherwise.
        If UsingSimulated <> CBool(oMsg.Value("usingsimulated")) Then
            UsingSimulated = CBool(oMsg.Value("usingsimulated"))
            If Not g_oTPRibbon Is Nothing Then
                g_oTPRibbon.InvalidateControl("PollingSource")
                g_oTPRibbon.InvalidateControl("RTR")
            Else
                UpdatePowerPoint2003UI()
            End If
        End If

        ParticpantListName = oMsg.Value("participantlistname")
        ' These go through property setters, which refresh the receiver and ResponseWare controls
        ' only on a change.
        HasInfrared = CBool(oMsg.Value("ir"))
        Channels = oMsg.Value("channels")
        RWWSessionID = oMsg.Value("responseware")
        ParticipantCount = CInt(oMsg.Value("participantcount"))
        ExpectedParticipantCount = CInt(oMsg.Value("expectedparticipantcount"))
        ResponseCount = CInt(oMsg.Value("responsecount"))
        bIsPolling = CBool(oMsg.Value("ispolling"))
        ' When the server reports polling but no slide show is open, the client asks the server to
        ' close polling.
        If bIsPolling AndAlso PPApp.SlideShowWindows.Count = 0 Then
            g_oPipeClient.SendMessage(g_oPipeClient.CreateMessage(Messages.ClientMessages.ClosePolling))
        End If
    End Sub

    ''' <summary>
    ''' Raised when the server connects. Initialize's second wait loop watches this flag.
    ''' </summary>
    Private Sub g_oPipeClient_ServerConnected() Handles g_oPipeClient.ServerConnected
        bServerFound = True
    End Sub
#End Region

    ''' <summary>
    ''' The branching-rules dialog is modal, and it is disposed once it closes.
    ''' </summary>
    Friend Sub ShowConditionalBranching()
        Dim oForm As New frmBranchingRules
        oForm.ShowDialog()
        oForm.Dispose()
        oForm = Nothing
    End Sub

    ''' <summary>
    ''' Chart types from ThreeDColumn through TwoDBar build a matching flash chart, show the results
    ''' on the chart form, and tell the server a chart was shown. The results text is parsed anew
    ''' for each GetResults call.
    ''' </summary>
    Private Sub ToggleFusionChart(ByRef oMsg As TTMessage, ByVal NumberFormat As TTTPSettings.DataValueFormat)
        Dim nChartType As ITPChart.TPChartType = CInt(oMsg.Value("ChartType"))

        Select Case nChartType
            ' The range follows the enum's numeric order. A type outside it does nothing, and no
            ' PresenterWareChart message is sent.
            Case ITPChart.TPChartType.ThreeDColumn To ITPChart.TPChartType.TwoDBar
                Select Case nChartType
                    Case ITPChart.TPChartType.ThreeDColumn
                        Dim oFlashChart As New TPThreeDColumnFlash
                        oFlashChart.ShowResults(GetResults(oMsg.Value("Results")), Nothing, NumberFormat)
                    Case ITPChart.TPChartType.TwoDColumn
                        Dim oFlashChart As New TPTwoDColumnFlash
                        oFlashChart.ShowResults(GetResults(oMsg.Value("Results")), Nothing, NumberFormat)
                    Case ITPChart.TPChartType.ThreeDPie
                        Dim oFlashChart As New TPThreeDPieFlash
                        oFlashChart.ShowResults(GetResults(oMsg.Value("Results")), Nothing, NumberFormat)
                    Case ITPChart.TPChartType.TwoDPie
                        Dim oFlashChart As New TPTwoDPieFlash
                        oFlashChart.ShowResults(GetResults(oMsg.Value("Results")), Nothing, NumberFormat)
                    Case ITPChart.TPChartType.ThreeDDoughnut
                        Dim oFlashChart As New TPThreeDDoughnutFlash
                        oFlashChart.ShowResults(GetResults(oMsg.Value("Results")), Nothing, NumberFormat)
                    Case ITPChart.TPChartType.TwoDDoughnut
                        Dim oFlashChart As New TPTwoDDoughnutFlash
                        oFlashChart.ShowResults(GetResults(oMsg.Value("Results")), Nothing, NumberFormat)
                    Case ITPChart.TPChartType.TwoDBar
                        Dim oFlashChart As New TPTwoDBarFlash
                        oFlashChart.ShowResults(GetResults(oMsg.Value("Results")), Nothing, NumberFormat)
                End Select

                ' The chart form is shown only when GetForm returns an undisposed instance.
                Dim oForm As frmFlashCharts = frmFlashCharts.GetForm
                If Not oForm Is Nothing AndAlso Not oForm.IsDisposed Then
                    oForm.ShowForm(GetResults(oMsg.Value("Results")), nChartType, False, Nothing, NumberFormat)
                End If

                Dim oChartShownMsg As TTMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.PresenterWareChart)
                If Not oChartShownMsg Is Nothing Then
                    g_oPipeClient.SendMessage(oChartShownMsg)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' When data exists and the list type is exactly "anonymous", the user must confirm and the
    ''' session reset must succeed before a list is created. Cancelling either step stops here.
    ''' </summary>
    Public Sub CreateNewParticipantList()
        If HasData AndAlso ParticpantListType = "anonymous" Then
            If CYVIRO.DradaVan.ShowForm("The Session will need to be reset before changing from Anonymous Data.", MsgBoxStyle.OkCancel, APPNAME, Nothing, "Reset") = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                If Not ResetSession() Then Exit Sub
            End If
        End If

        Dim oMsg As TTMessage
        oMsg = g_oPipeClient.CreateMessage(Messages.ClientMessages.CreateParticipantList)


        ' The server's reply from the activity form goes to UpdateCourses. A missing or empty
        ' reply starts the 1 s retry timer.
        Dim oReturnMsg As TTMessage = ShowPhoenixForm(oMsg)

        UpdateCourses(oReturnMsg)
    End Sub

    ''' <summary>
    ''' Applies the setting to every slide LoadSlide recognizes, then saves each one. The settings
    ''' pane is refreshed only when LoadSlide returns the very instance being edited, because the
    ''' check compares references.
    ''' </summary>
    Private Sub SettingApplyAll(ByVal sSetting As String, ByVal sValue As String)
        Dim oTPSlide As ITPSlide
        Dim nSlide As Integer
        For nSlide = 1 To PPApp.ActivePresentation.Slides.Count
            oTPSlide = LoadSlide(PPApp.ActivePresentation.Slides(nSlide), False)
            If Not oTPSlide Is Nothing Then
                oTPSlide.ApplySetting(sSetting, sValue)
                If oTPSlide Is g_oCurrentEditTPSlide Then
                    g_frmQuestionSettingsPane.ShowTPSlide(g_oCurrentEditTPSlide)
                End If
                oTPSlide.SaveSlide()
            End If
        Next
    End Sub

    Private Sub UpdateCoursesTimer_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles UpdateCoursesTimer.Elapsed
        ' The timer is disabled first so each tick is a single retry. UpdateCourses re-enables it
        ' if the reply is still unusable. With no SynchronizingObject set, this handler runs on a
        ' thread-pool thread, so the waits for the replies do not hold up the UI; UpdateCourses,
        ' which refills the shared lists and the controls, and the settings load, which sets up
        ' the keyboard hook and the pane on the first load, are handed to the pane's thread.
        UpdateCoursesTimer.Enabled = False
        Try
            Dim oMsg As TTMessage = g_oPipeClient.GetData(g_oPipeClient.CreateMessage(Messages.ClientMessages.LoadCourses), 2000)
            g_frmQuestionSettingsPane.BeginInvoke(New Action(Of TTMessage)(AddressOf UpdateCourses), oMsg)
        Catch ex As Exception

        End Try
        ' Settings are requested even when the course request failed. With no reply within 2000
        ' ms, they are left as they are.
        Dim oSettings As TTMessage = g_oPipeClient.GetData(g_oPipeClient.CreateMessage(Messages.ClientMessages.RequestSettings), 2000)
        If Not oSettings Is Nothing Then
            g_frmQuestionSettingsPane.BeginInvoke(New Action(Of String)(AddressOf g_oSettings.Load), oSettings.Value("Settings"))
        End If
    End Sub

    ''' <summary>
    ''' The 100 ms timer is created once and fires on the settings pane's thread. Its Elapsed
    ''' handler disables it, so each Start gives one delayed call.
    ''' </summary>
    Public Sub ShowCountDownProperties()
        If CountdownPropertiesTimerHack Is Nothing Then
            CountdownPropertiesTimerHack = New System.Timers.Timer
            CountdownPropertiesTimerHack.SynchronizingObject = g_frmQuestionSettingsPane
            CountdownPropertiesTimerHack.Interval = 100
        End If

        CountdownPropertiesTimerHack.Start()
    End Sub

    Private Sub CountdownPropertiesTimerHack_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles CountdownPropertiesTimerHack.Elapsed
        CountdownPropertiesTimerHack.Enabled = False
        ' The slide being edited is converted to a polling slide. Another kind of slide makes this
        ' conversion throw.
        Dim oSlide As TPPollingSlide = g_oCurrentEditTPSlide
        oSlide.DisplayCountdownProperties()
    End Sub

    ''' <summary>
    ''' A 400 ms single-shot delay on the pane's thread before OpenContent runs. Calling again while
    ''' it is pending restarts the wait.
    ''' </summary>
    Public Sub StartOpenContentTimer()
        If OpenContentTimer Is Nothing Then
            OpenContentTimer = New System.Timers.Timer
            OpenContentTimer.SynchronizingObject = g_frmQuestionSettingsPane
            OpenContentTimer.Interval = 400
        End If

        OpenContentTimer.Start()
    End Sub

    Private Sub OpenContentTimer_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles OpenContentTimer.Elapsed
        OpenContentTimer.Enabled = False
        OpenContent()
    End Sub

    ''' <summary>
    ''' Opens the content file named by the StartingContent reply, then clears it so it opens only
    ''' once. The extension is the text from the last dot, so "C:\x\Deck.pptx" gives ".pptx".
    ''' Extensions not listed below are cleared without being opened.
    ''' </summary>
    Public Sub OpenContent()
        LogMessage("ControlModule.OpenContent", Nothing)
        LoadedContent = True

        If Not sContentFile Is Nothing AndAlso sContentFile <> "" Then
            Dim sExt As String = sContentFile.Substring(sContentFile.LastIndexOf("."))
            Select Case LCase(sExt)
                Case ".pptx", ".pptm", ".ppt"
                    ' The file is opened as not read-only and not untitled, with a window.
                    PPApp.Presentations.Open(sContentFile, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue)
                Case ".tpqx"
                    'Force Pop-up Library to Show
                    If PPApp.Presentations.Count = 0 Then
                        PPApp.Presentations.Add(Microsoft.Office.Core.MsoTriState.msoTrue)
                    End If
                    If PPApp.Windows.Count > 0 Then
                        PPApp.Windows(1).Activate()
                    End If
                    frmImport.ImportQuestionList(sContentFile)
            End Select
            sContentFile = ""
        End If

        ' The flag is cleared before the backup form opens, so the recovery offer appears once.
        ' Failures showing it are ignored.
        If bHasBackupData Then
            bHasBackupData = False
            Try
                ShowPhoenixForm(g_oPipeClient.CreateMessage(Messages.ClientMessages.RecoverBackupData))
            Catch ex As Exception

            End Try
        End If
    End Sub

End Module
