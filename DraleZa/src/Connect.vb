Imports System.IO
Imports System.Runtime.InteropServices
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office

Imports Microsoft.Win32
Imports stdole
Imports System.Windows.Forms

Imports System.Reflection
Imports Lorvonia.TTNamedPipe
Imports NamedPipe = Lorvonia.TTNamedPipe

'''<summary>The object for implementing an Add-in.</summary>
''' 
<Guid("E42B2F92-73E7-46A3-B49B-63B451A7DD1E"), ProgId("_DraleZa5.Connect")> _
Public Class Connect
    Implements Extensibility.IDTExtensibility2
    Implements Microsoft.Office.Core.IRibbonExtensibility    ' Added to support the Ribbon in PowerPoint 2007 or later
    Implements Microsoft.Office.Core.ICustomTaskPaneConsumer

    ''' <summary>
    ''' Fires every second from startup until both dropdowns have been populated by the ribbon; see
    ''' the tick handler for when it stops.
    ''' </summary>
    Private WithEvents tmrInvalidateDropdowns As System.Windows.Forms.Timer
    Private applicationObject As Object
    ''' <summary>
    ''' Starts True so the timer keeps invalidating the polling source dropdown until the ribbon
    ''' asks for its item count.
    ''' </summary>
    Private bInvalidSource As Boolean = True
    ''' <summary>
    ''' Starts True so the timer keeps invalidating the participant list dropdown until the ribbon
    ''' asks for its item count.
    ''' </summary>
    Private bInvalidPList As Boolean = True

    Public Sub New()
        ' Runs in the constructor so visual styles are on before any form of this add-in is
        ' created.
        System.Windows.Forms.Application.EnableVisualStyles()
        Common.Initialize()
    End Sub

    ' Gets called after the constructor and before OnConnection so is used just to set the Ribbon UI object...
    Public Sub OnLoad(ByVal ribbonUI As Microsoft.Office.Core.IRibbonUI) Implements Microsoft.Office.Core.IRibbonExtensibility.OnLoad
        TPLog.LogMessage("Connect.OnLoad")

        ' Save the RibbonUI object and activate its tab
        g_oTPRibbon = ribbonUI
        ' The tab id must match the id in the ribbon XML that GetCustomUI returns.
        Try
            g_oTPRibbon.ActivateTab("DraleZa.Tab")
        Catch ex As Exception

        End Try

    End Sub

    'PPT calls this function when the add-in is loaded.  This must be implemented, or else the add-in isn't loaded.
    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, _
                            ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
        TPLog.LogMessage("Connect.OnConnect")

        Dim x As Integer
        Dim oClickerAddIn As Microsoft.Office.Core.COMAddIn
        Dim bFound As Boolean = False
        Dim oSelectAddinForm As frmAddinConflict

        ' Any failure here is swallowed. That includes a failed cast of the host object, and it
        ' leaves the globals unset.
        Try
            PPApp = CType(application, PowerPoint.Application)
            ' Val keeps only the leading number of the version string, so "14.0" gives 14. The
            ' later branches rely on this: above 11 means ribbon, below 12 means command bar,
            ' below 14 means delayed content.
            PowerPointVersion = Val(PPApp.Version)
            applicationObject = application
            g_oAddInInstance = addInInst
        Catch ex As Exception
        End Try

        ' Check for conflicting Add-ins
        For x = 1 To PPApp.COMAddIns.Count
            ' Reset for every add-in, so a match on an earlier entry does not carry over to this
            ' one.
            bFound = False
            ' These four GUIDs differ from this class's own GUID only in the last character. This
            ' add-in's own GUID is not in the list, so it never matches itself.
            Select Case PPApp.COMAddIns.Item(x).Guid
                Case Is = "{E42B2F92-73E7-46A3-B49B-63B451A7DD1A}" 'PREFIX - DraleZa
                    bFound = True
                Case Is = "{E42B2F92-73E7-46A3-B49B-63B451A7DD1B}" 'PREFIX_Simulated- DraleZa Simulated
                    bFound = True
                Case Is = "{E42B2F92-73E7-46A3-B49B-63B451A7DD1C}" 'PREFIX_AudEx - DraleZa AudEx
                    bFound = True
                Case Is = "{E42B2F92-73E7-46A3-B49B-63B451A7DD1D}" 'PREFIX_AudExSim - DraleZa AudExSim
                    bFound = True
                Case Else
            End Select

            If bFound = True Then
                oClickerAddIn = PPApp.COMAddIns.Item(x)

                ' Only an add-in that is currently connected triggers the choice; a registered but
                ' disconnected one is left alone.
                If oClickerAddIn.Connect = True Then
                    oSelectAddinForm = New frmAddinConflict
                    oSelectAddinForm.ShowDialog()
                    ' Only the first connected conflict is resolved, because both choices leave
                    ' the loop. Any other result of the form leaves both add-ins as they were and
                    ' goes on scanning.
                    Select Case oSelectAddinForm.eTPLaunchVersion
                        Case frmAddinConflict.TPVersion.NewTP
                            ' Keeping this add-in means disconnecting the other one.
                            PPApp.COMAddIns.Item(x).Connect = False
                            Exit For
                        Case frmAddinConflict.TPVersion.OldTP
                            ' Clearing both globals is how this instance gives way.
                            ' OnStartupComplete exits at its null check, GetCustomUI returns an
                            ' empty string, and OnBeginShutdown exits before it talks to the
                            ' server.
                            g_oAddInInstance = Nothing
                            PPApp = Nothing
                            Exit For
                    End Select
                End If
            End If
        Next

    End Sub

    'PPT calls this function after all add-ins are loaded.
    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete
        ' The Static flag makes the startup work run at most once for this instance, even if the
        ' host calls this method again.
        Static bStartupFinished As Boolean = False
        If bStartupFinished = True Then
            TPLog.LogMessage("Connect.OnStartupComplete  ** ALREADY RAN **")
            Exit Sub
        End If

        bStartupFinished = True

        TPLog.LogMessage("Connect.OnStartupComplete")
        ' Nothing here means the user kept the other version, so no pane, server connection or UI
        ' is created.
        If g_oAddInInstance Is Nothing = True Then Exit Sub

        If g_oAddInInstance.Connect = False Then Exit Sub

        Try
            g_frmQuestionSettingsPane = New frmSettingsPane
            ' Show creates the window handle, so the pane exists as a real window before it is
            ' hidden and later positioned.
            g_frmQuestionSettingsPane.Show()   'Remember to show before hiding the window.       
            g_frmQuestionSettingsPane.Hide()
            ' These steps share one Try, so a failure in any of them skips the rest; the error is
            ' shown and the progress form is still closed.
            ControlModule.Initialize()    'Connect to Clicker Server
            RequestSettings()
            g_frmQuestionSettingsPane.SetLocation() 'Before Pane is displayed so Pane only needs to be displayed when changing presentations.
            CloseProgressForm()

        Catch ex As Exception
            CYVIRO.TTExceptionForm.Display(ex, "Connect.OnStartupComplete")
            Try
                CloseProgressForm()
            Catch
            End Try
        End Try

        Try
            ' The single-argument DeleteSubKey throws when the key does not exist, so an
            ' already-removed key is ignored.
            Registry.CurrentUser.DeleteSubKey("Software\Microsoft\Office\PowerPoint\Addins\_DraleZa5.Connect")
        Catch ex As Exception

        End Try

        'Steps:
        FetchCourseInfo()       'Creates Initial PList
        FetchStartingContent()  'Creates Starting Question Lists

        Try
            If PowerPointVersion > 11 Then
                Try
                    ' Always writes under the 12.0 path, whatever the running version is.
                    ' OnBeginShutdown sets the same value back to 0.
                    Dim oRegChartKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\12.0\Common\Charting\")
                    oRegChartKey.SetValue("MSGraphEnable", "1", RegistryValueKind.DWord)
                    oRegChartKey.Close()
                Catch ex As Exception

                End Try
            Else
                'Build CommandBar in 2003.
                TPCommandBar.BuildCommandBar()
                ' Only reached on versions 11 and below, which have no ribbon.
                UpdatePowerPoint2003UI()
            End If

            TPRightClick.BuildRightClickItems()

            'Open Default List
            If LoadedContent = False Then
                'Delay the opening of the default content for PPT XP and earlier because we need to create the Toolbar
                'in order to capture when this presentation is marked as having default content open.
                If PowerPointVersion < 14 Then
                    'This hurts the 2010 startup, and makes the PowerPoint interface less responsive to users.
                    'We are looking at alternative ways of loading 2010 startup content.
                    StartOpenContentTimer()
                Else
                    ' Only reached when content has not been loaded yet.
                    OpenContent()
                End If
            End If

            'Set up Timer to update drop down lists everytime user clicks on ticker 
            'This timer will be disposed when the application closes.
            tmrInvalidateDropdowns = New Timer
            ' A one-second interval; each tick invalidates the dropdowns until both have been
            ' filled.
            tmrInvalidateDropdowns.Interval = 1000
            tmrInvalidateDropdowns.Start()
        Catch ex As Exception
            CYVIRO.TTExceptionForm.Display(ex, "Connect.OnStartupComplete")
        End Try

    End Sub

    Public Function GetCustomUI(ByVal RibbonID As String) As String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI
        TPLog.LogMessage("Connect.GetCustomUI")
        'Create new CustomUI
        'Find more details abotu callbacks here:  http://msdn.microsoft.com/en-us/library/aa722523(office.11).aspx
        If g_oAddInInstance Is Nothing = False Then
            ' Office asks for the ribbon XML here. An empty string means no ribbon is shown, which
            ' is what happens when this instance gave way to another version.
            Return TPRibbon.CreateRibbonXML
        Else
            Return ""
        End If

    End Function

    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
        TPLog.LogMessage("Connect.Disconnection")
    End Sub

    'PPT Calls this function when the application is unloaded.
    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown
        TPLog.LogMessage("Connect.OnBeginShutdown")

        Try
            'Send Stop to server, and tell them to save session.
            If PPApp Is Nothing = True Then
                ' PPApp is Nothing when this instance gave way at connection, so nothing is sent
                ' to the server and no UI is removed.
                Exit Sub
            End If
            Dim iMainWindowHwnd As Integer
            ' The closing message tells the server to stop and save the session.
            Dim oMessage As TTMessage = g_oPipeClient.CreateMessage(NamedPipe.Messages.ClientMessages.ClosePowerPoint)
            If g_oSettings.IncludePPPresentation = True Then
                ' Polled presentations are attached only when the setting asks for them.
                oMessage.Value("Files") = PrepPolledPresentations()
            End If
            ' A missing reply is tolerated. Only a reply with a non-empty Handle brings the
            ' server's window to the front.
            Dim oReply As TTMessage = g_oPipeClient.GetData(oMessage, 2000)
            If oReply Is Nothing = False Then
                If oReply.Value("Handle") <> "" Then
                    ' The handle arrives as a string and is converted implicitly to an Integer.
                    iMainWindowHwnd = oReply.Value("Handle")
                    frmTPActivity.SetForegroundWindow(CType(iMainWindowHwnd, IntPtr))
                End If
            End If

            If PowerPointVersion > 11 Then
                Try
                    Dim oRegChartKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\12.0\Common\Charting\")
                    ' Undoes the value set to 1 in OnStartupComplete.
                    oRegChartKey.SetValue("MSGraphEnable", 0, RegistryValueKind.DWord)
                    oRegChartKey.Close()
                Catch ex As Exception

                End Try
            End If

            'Remove Timer
            ' Fix for Crash - the g_frmQuestionSettingsPane can get disposed before the timer - causes crash in VS or silenrtly in runtime
            If Not g_frmQuestionSettingsPane Is Nothing Then
                If Not g_frmQuestionSettingsPane.IsDisposed Then
                    If Not g_frmQuestionSettingsPane.tmrPPTWindowState Is Nothing Then
                        ' The threading timer is halted before the pane closes and is disposed
                        ' last, so no callback runs against a closing form. The pane is closed
                        ' only inside this check.
                        g_frmQuestionSettingsPane.tmrPPTWindowState.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
                        g_frmQuestionSettingsPane.Close()
                        g_frmQuestionSettingsPane.tmrPPTWindowState.Dispose()
                    End If
                End If
            End If
            'Delete CommandBar.
            If PowerPointVersion < 12 Then
                TPCommandBar.DeleteCommandBar()
            End If

            TPRightClick.DeleteRightClickItems()

            ' Runs last, after the UI items this add-in added have been removed.
            Terminate()
        Catch ex As Exception
            CYVIRO.TTExceptionForm.Display(ex, "Connect.OnBeginShutdown")
        End Try

    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
        TPLog.LogMessage("Connect.OnAddInsUpdate")
    End Sub

    Public Sub CTPFactoryAvailable(ByVal CTPFactoryInst As Microsoft.Office.Core.ICTPFactory) Implements Microsoft.Office.Core.ICustomTaskPaneConsumer.CTPFactoryAvailable
    End Sub

    ' This method is used to return text from the manifest resources
    ' embedded in this assembly. 
    Public Shared Function GetResourceText(ByVal resourceName As String) As String
        ' Matches by suffix, so the first resource whose name ends with the given text wins.
        ' Returns Nothing when none match.
        TPLog.LogMessage("Connect.GetResourceText", resourceName)

        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        Dim s As StreamReader
        For Each name As String In resourceNames
            If name.EndsWith(resourceName) Then
                s = New StreamReader(asm.GetManifestResourceStream(name))
                If Not s Is Nothing Then
                    Try
                        Return s.ReadToEnd
                    Finally
                        s.Dispose()
                    End Try
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Inherits AxHost only to reach its protected shared GetIPictureDispFromPicture. The ribbon
    ''' callbacks need an IPictureDisp rather than a .NET image.
    ''' </summary>
    Friend Class ImageConverter

        Inherits AxHost
        Public Sub New()
            ' No ActiveX class id is passed; the control is never hosted.
            MyBase.New(Nothing)
        End Sub

        Public Shared Function convert(ByVal image As System.Drawing.Image) As IPictureDisp
            Return DirectCast(GetIPictureDispFromPicture(image), IPictureDisp)
        End Function

    End Class ' ImageConverter


    ''' <summary>
    ''' Unlike GetResourceText, this needs the exact name "DraleZa." plus the file name. Returns
    ''' Nothing when the resource is missing or its stream is Nothing.
    ''' </summary>
    Public Shared Function GetResourceBitmap(ByVal resourceName As String) As System.Drawing.Bitmap
        ' This method is used to return images from the manifest resources
        ' embedded in this assembly. 

        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()

        Dim img As Bitmap = Nothing
        For Each name As String In resourceNames
            If (name = "DraleZa." & resourceName) Then
                ' Clone the bitmap manually to be on the safe side. It seems that the bitmap returned from 
                ' the resource stream cannot get disposed correctly.
                Dim input As System.IO.Stream = asm.GetManifestResourceStream(name)
                If (input Is Nothing) Then
                    Exit For
                End If

                ' The extension is lower-cased before matching. Icons go through Icon.ToBitmap;
                ' the ".jpg"/".bmp" branch does the same as the default branch.
                Select Case System.IO.Path.GetExtension(resourceName).ToLower()
                    Case ".ico"
                        Dim iconImage As Icon = New Icon(input)
                        img = (iconImage.ToBitmap)
                    Case ".jpg", ".bmp"
                        img = New Bitmap(input)
                        img.MakeTransparent()
                    Case Else
                        img = New Bitmap(input)
                        img.MakeTransparent()
                End Select
                input.Close()

                Exit For
            End If
        Next
        Return img

    End Function

#Region "Callbacks"

#Region "Page Load and Unload"
#End Region    'Page Load and Unload

#Region "Get Images"
    ''' <summary>
    ''' Each control.Id must match an id in the ribbon XML. An unknown id returns Nothing.
    ''' </summary>
    Public Function callbackGetImage(ByVal control As Microsoft.Office.Core.IRibbonControl) As IPictureDisp

        ' This one always returns 32x32.
        TPLog.LogMessage("Connect.callbackGetImage", control.Id)
        Dim originalImage As IPictureDisp = Nothing

        Select Case control.Id
            Case Is = "NewContent"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_New.png"))
            Case Is = "Objects"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Objects.png"))
            Case Is = "Compete"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Compete.png"))
            Case Is = "ConvertToPicture"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Convert.png"))
            Case Is = "Import"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Import.png"))
            Case Is = "Tools"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Tools.png"))
            Case Is = "Continue"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Continue.png"))
            Case Is = "Reset"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Reset.png"))
            Case Is = "Save"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Save.png"))
            Case Is = "Manage"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Manage.png"))
            Case Is = "LoadList"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_LoadList.png"))
            Case Is = "ParticipantMonitor"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_ParticipantMonitor.png"))
            Case Is = "RTR"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_RTR.png"))
            Case Is = "Reports"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Reports.png"))
            Case Is = "Receiver"
                ' The Receiver and ResponseWare images depend on the current state. They change on
                ' screen only when Office calls this again after the control is invalidated.
                If HasHardware = True Then
                    originalImage = ImageConverter.convert(GetResourceBitmap("R_ReceiverConnected.png"))
                Else
                    originalImage = ImageConverter.convert(GetResourceBitmap("R_ReceiverDisconnected.png"))
                End If
            Case Is = "ResponseWare"
                ' A non-empty session id selects the connected image.
                If RWWSessionID <> "" Then
                    originalImage = ImageConverter.convert(GetResourceBitmap("R_RWConnected.png"))
                Else
                    originalImage = ImageConverter.convert(GetResourceBitmap("R_RWDisconnected.png"))
                End If
            Case Is = "Help"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Help.png"))
            Case Is = "Settings"
                originalImage = ImageConverter.convert(GetResourceBitmap("R_Settings.png"))
        End Select
        Return originalImage

    End Function
#End Region    'Get Images

#Region "Get Visible"
    Public Function callbackGetVisible(ByVal control As Microsoft.Office.Core.IRibbonControl) As Object
        Select Case control.Id
            Case Is = "EditCurrentList"
                ' Edit is hidden for the "auto" and "anonymous" list types and shown for every
                ' other value, in any letter case.
                If IsAutoOrAnonymousList() Then Return False Else Return True
        End Select

        Return True

    End Function
#End Region    'Get Visible

#Region "Save"

#Region "Buttons"

    '----------------------------------------
    '---------------- SAVE ------------------
    '----------------------------------------

    Public Sub controlSave(ByVal control As Microsoft.Office.Core.IRibbonControl)
        SaveSession(False) 'Save - Save overwrites the original file that was opened unless it is the first save.  
    End Sub

    '----------------------------------------
    '--------------- SAVE AS ----------------
    '----------------------------------------

    Public Sub controlSaveAs(ByVal control As Microsoft.Office.Core.IRibbonControl)
        SaveSession(True)  'Save As - Save As gives you a save menu and allows you to save to another location
    End Sub

#End Region    'Buttons

#End Region    'Save

#Region "Reset Session"

    '----------------------------------------
    '------------- RESET SESSION ------------
    '----------------------------------------

    Public Sub controlResetSession(ByVal control As Microsoft.Office.Core.IRibbonControl)
        ResetSession() 'Reset Session - deletes all TP5 data from this session.
    End Sub

    Public Sub controlResetCharts(ByVal control As Microsoft.Office.Core.IRibbonControl)
        ResetCharts() 'reset the currently selected chart.
    End Sub

    Public Sub controlReports(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayReports()
    End Sub

    Public Sub controlContinue(ByVal control As Microsoft.Office.Core.IRibbonControl)
        ContinueSession() 'Continue Session - In TP3 this always pulls the previous session down and allows the user to add to it.
    End Sub

#End Region    'Reset Session

#Region "Question Types"

    '----------------------------------------
    '-------------- QUESTIONS ---------------
    '----------------------------------------

#Region "Graded"

    Public Sub controlMultipleChoice(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertMultipleChoice(1, "", Nothing, False)
    End Sub

    Public Sub controlShortAnswer(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertShortAnswer(False)
    End Sub

    Public Sub controlNumericResponse(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertNumericResponse(False)
    End Sub

    Public Sub controlTrueFalse(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertTrueFalse(False)
    End Sub

    Public Sub controlMatching(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertMatching()
    End Sub

    Public Sub controlPriorityRanking(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertPriorityRanking(False)
    End Sub

#End Region    'Graded

#Region "Ungraded"

    Public Sub controlDemographicAssignment(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertDemographicAssignment(1, False, False)
    End Sub

    Public Sub controlTeamAssignment(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertDemographicAssignment(1, True, False)
    End Sub

    Public Sub controlEssay(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertEssay(False)
    End Sub

    Public Sub controlAnalogy(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertAnalogy(False)
    End Sub

    Public Sub controlLikert(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertLikert(False)
    End Sub

    Public Sub controlWordScramble(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertWordScramble(False)
    End Sub

#End Region    'Ungraded

#End Region    'Questions

#Region "Elements"

    '----------------------------------------
    '-------------- ELEMENTS ----------------
    '----------------------------------------

    '----------------------------------------------------------------------
    '--- Inserts Leader Boards.  THESE NEED AN IMAGE AND NEW LABEL ---
    '----------------------------------------------------------------------

    Public Sub controlPartLeaderBoard(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertPartLeaderBoard(False)
    End Sub

    Public Sub controlTeamLeaderBoard(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertTeamLeaderBoard(False)
    End Sub

    Public Sub controlTeamMVPBoard(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertTeamMVPBoard(False)
    End Sub

    Public Sub controlFastestResponders(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertFastestResponders(False)
    End Sub

    Public Sub controlRacingBoard(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertRacingBoard(False)
    End Sub

    '----------------------------------------------------------------------
    '--- converts tp slides to pictures
    '----------------------------------------------------------------------

    Public Sub controlConvertToPicture(ByVal control As Microsoft.Office.Core.IRibbonControl)
        ConvertToPictureSlide()
    End Sub

    '----------------------------------------------------------------------
    '--- Inserts Multiple Answer Question
    '----------------------------------------------------------------------

    Public Sub controlM2M(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertM2M(False)
    End Sub

    '----------------------------------------------------------------------
    '--- Inserts Open Standards
    '----------------------------------------------------------------------

    Public Sub controlStandards(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayStandards()
    End Sub

    '----------------------------------------------------------------------
    '--- Inserts Wagering Question
    '----------------------------------------------------------------------

    Public Sub controlWager(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertWager(False)
    End Sub

    '--- Labels ---

    Public Sub controlResponseCounter(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertResponseCounters(0, Nothing)
    End Sub

    Public Sub controlMean(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertStats(0, Nothing)
    End Sub

    Public Sub controlMedian(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertStats(1, Nothing)
    End Sub

    Public Sub controlVariance(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertStats(2, Nothing)
    End Sub

    Public Sub controlStandardDeviation(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertStats(3, Nothing)
    End Sub

    '--- Grids ---

    Public Sub controlTable(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertGrid(2, Nothing)
    End Sub

    Public Sub controlResponse(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertGrid(0, Nothing)
    End Sub

    Public Sub controlNonresponse(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertGrid(1, Nothing)
    End Sub

    '--- Prompts ---

    Public Sub controlBevel(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertPrompt(0, Nothing)
    End Sub

    Public Sub controlExplosion(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertPrompt(1, Nothing)
    End Sub

    Public Sub controlSpeech(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertPrompt(3, Nothing)
    End Sub

    Public Sub controlMarquis(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertPrompt(2, Nothing)
    End Sub

    '--- Timers (display as counters) ---

    Public Sub controlSquare(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCountdownTimer(0, Nothing)
    End Sub

    Public Sub controlLetter(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCountdownTimer(1, Nothing)
    End Sub

    Public Sub controlClock(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCountdownTimer(2, Nothing)
    End Sub

    Public Sub controlGemstone(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCountdownTimer(3, Nothing)
    End Sub

    '----------------------------------------
    '--------------- CHARTS -----------------
    '----------------------------------------

    Public Sub controlVertical(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.Vertical)
    End Sub

    Public Sub controlHorizontal(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.Horizontal)
    End Sub

    Public Sub controlPie(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.Pie)
    End Sub

    Public Sub controlDistributedPie(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.DistributedPie)
    End Sub

    Public Sub controlOffset(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.Offset)
    End Sub

    Public Sub controlDoughnut(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.Doughnut)
    End Sub

    Public Sub controlResponsesOnly(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.ResponsesOnly)
    End Sub

    Public Sub controlThreeDColumnChart(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.ThreeDColumn)
    End Sub

    Public Sub controlTwoDColumnChart(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.TwoDColumn)
    End Sub

    Public Sub controlThreeDPieChart(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.ThreeDPie)
    End Sub

    Public Sub controlTwoDPieChart(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.TwoDPie)
    End Sub

    Public Sub controlThreeDDoughnutChart(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.ThreeDDoughnut)
    End Sub

    Public Sub controlTwoDDoughnutChart(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.TwoDDoughnut)
    End Sub

    Public Sub controlTwoDBarChart(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertChart(ITPChart.TPChartType.TwoDBar)
    End Sub

    '----------------------------------------
    '------- CORRECT ANSWER INDICATOR -------
    '----------------------------------------

    Public Sub controlRectangle(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCorrectAnswerIndicator(0, Nothing)
    End Sub

    Public Sub controlCheckmark(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCorrectAnswerIndicator(1, Nothing)
    End Sub

    Public Sub controlSmiley(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCorrectAnswerIndicator(2, Nothing)
    End Sub

    Public Sub controlStar(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCorrectAnswerIndicator(3, Nothing)
    End Sub

    Public Sub controlArrow(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCorrectAnswerIndicator(4, Nothing)
    End Sub

    Public Sub controlBlinkingRectangle(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCorrectAnswerIndicator(5, Nothing)
    End Sub

    Public Sub controlCustom(ByVal control As Microsoft.Office.Core.IRibbonControl)
        InsertCorrectAnswerIndicator(10, Nothing)
    End Sub

#End Region    'Elements

#Region "Tools"

    '----------------------------------------
    '-------------- TOOLS -------------------
    '----------------------------------------

    Public Sub controlConditionalBranching(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayConditionalBranching()
    End Sub

    Public Sub controlDemoCompare(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayDemoComparison()
    End Sub

    Public Sub controlComparativeLinks(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayComparativeLinks()
    End Sub

    Public Sub controlRankingWizard(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayRankingWizard()
    End Sub

    Public Sub controlImport(ByVal control As Microsoft.Office.Core.IRibbonControl)
        frmImport.BrowseForQuestionList()
    End Sub

    Public Sub controlParticipantList(ByVal control As Microsoft.Office.Core.IRibbonControl)
    End Sub

    ' firestyle function, called from the dropdown description XML
    ' essentually you need to return the count of items in the box
    Public Function GetPollingSourceItemCount(ByVal control As Microsoft.Office.Core.IRibbonControl) As Integer
        TPLog.LogMessage("Connect.GetPollingSourceItemCount")
        ' Always two items: index 0 is Live and index 1 is Simulated.
        ' GetPollingSourceSelectedItemIndex and OnPollingSourceChange use the same mapping.
        GetPollingSourceItemCount = 2
        ' Once Office has asked for the count, the dropdown has been built, so the timer no longer
        ' needs to invalidate it.
        bInvalidSource = False  'Don't check to see if dropdowns need to be set up by the timer
    End Function

    Public Function GetPollingSourceItemLabel(ByVal control As Microsoft.Office.Core.IRibbonControl, ByRef index As Integer) As String
        TPLog.LogMessage("Connect.GetPollingSourceItemLabel")

        If index = 0 Then
            ' Any index other than 0 is labelled Simulated.
            Return ("Live Polling")
        Else
            Return ("Simulated Polling")
        End If
    End Function

    Public Function GetPollingSourceItemID(ByVal control As Microsoft.Office.Core.IRibbonControl, ByRef index As Integer) As String
        ' use this if you need to record the ID of an item to go into a  dropdown item tag
        ' or if you are proving a list system with a "selected" item (index value) -
        ' - http://gallery.live.com/liveItemDetail.aspx?li=940d865b-f06a-4273-8aa7-3b63845e0d73
        Return Nothing
    End Function

    Public Function GetPollingSourceSelectedItemIndex(ByVal control As Microsoft.Office.Core.IRibbonControl) As Integer
        ' Return the index of the selected item if you want to implement pre-selection
        TPLog.LogMessage("Connect.GetPollingSourceItemIndex")
        ' Returns the index that matches the label order in GetPollingSourceItemLabel.
        If UsingSimulated = True Then
            Return 1
        Else
            Return 0
        End If

    End Function

    Public Sub OnPollingSourceChange(ByVal control As Microsoft.Office.Core.IRibbonControl, ByVal selectedId As String, ByVal selectedIndex As Integer)
        ' With session data present, switching between live and simulated needs a reset first.
        ' Without data, the switch goes straight to the server.
        If HasData = True Then
            If UsingSimulated = True And selectedIndex = 0 Then
                If CYVIRO.DradaVan.ShowForm("The session will need to be reset before changing to Live Polling. Would you like to reset the session?", MsgBoxStyle.OkCancel, "DraleZa", Nothing, "Reset") <> Windows.Forms.DialogResult.OK Then
                    ' Invalidating makes Office ask again for the selected index, so the dropdown
                    ' shows the mode that is still active.
                    g_oTPRibbon.InvalidateControl("PollingSource")
                    Exit Sub
                Else
                    ' If the reset does not succeed, the dropdown is restored and nothing is sent
                    ' to the server.
                    If ResetSession() = False Then
                        g_oTPRibbon.InvalidateControl("PollingSource")
                        Exit Sub
                    End If
                End If
            ElseIf UsingSimulated = False And selectedIndex = 1 Then
                If CYVIRO.DradaVan.ShowForm("The session will need to be reset before changing to Simulated Polling. Would you like to reset the session?", MsgBoxStyle.OkCancel, "DraleZa", Nothing, "Reset") <> Windows.Forms.DialogResult.OK Then
                    g_oTPRibbon.InvalidateControl("PollingSource")
                    Exit Sub
                Else
                    ' If the reset does not succeed, the dropdown is restored and nothing is sent
                    ' to the server.
                    If ResetSession() = False Then
                        g_oTPRibbon.InvalidateControl("PollingSource")
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' Sent on every change that gets this far, including when no session data exists.
        If selectedIndex = 0 Then
            g_oPipeClient.SendMessage(g_oPipeClient.CreateMessage(NamedPipe.Messages.ClientMessages.LivePolling))
        Else
            g_oPipeClient.SendMessage(g_oPipeClient.CreateMessage(NamedPipe.Messages.ClientMessages.SimulatedPolling))
        End If

    End Sub

    ' setup list combobox
    Public Sub controlLoadList(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayLoadList()
    End Sub

    Public Sub controlCreateNewList(ByVal control As Microsoft.Office.Core.IRibbonControl)
        CreateNewParticipantList()
        ' The Edit button's visibility depends on the list type, so Office is made to ask again.
        g_oTPRibbon.InvalidateControl("EditCurrentList")
    End Sub

    Public Sub controlEditCurrentList(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayEditList()
    End Sub

    Public Sub controlRTR(ByVal control As Microsoft.Office.Core.IRibbonControl)
        Dim oMessage As TTMessage
        oMessage = g_oPipeClient.CreateMessage(NamedPipe.Messages.ClientMessages.ShowRealTimeRegistration)
        frmTPActivity.ShowPhoenixForm(oMessage)
    End Sub

    Public Function getEnabledRTR(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        ' Real-time response is disabled for "auto" and "anonymous" lists and in simulated
        ' polling. Office reads this only when the control is invalidated.
        If IsAutoOrAnonymousList() Then Return False
        If UsingSimulated = True Then Return False
        Return True
    End Function

    Public Function getEnabledReset(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        ' Reset is disabled only while the current show slide is a polling slide that is actively
        ' polling.
        If g_oCurrentShowTPSlide Is Nothing = False Then
            If g_oCurrentShowTPSlide.IsPollingSlide = True Then
                Dim oPollingSlide As TPPollingSlide = CType(g_oCurrentShowTPSlide, TPPollingSlide)
                If oPollingSlide.IsPolling = True Then Return False
            End If
        End If
        Return True
    End Function

    Public Function getEnabledPollingSource(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        ' Same rule as getEnabledReset: the source cannot change while a slide is polling.
        If g_oCurrentShowTPSlide Is Nothing = False Then
            If g_oCurrentShowTPSlide.IsPollingSlide = True Then
                Dim oPollingSlide As TPPollingSlide = CType(g_oCurrentShowTPSlide, TPPollingSlide)
                If oPollingSlide.IsPolling = True Then Return False
            End If
        End If
        Return True
    End Function

    Public Sub controlParticipantMonitor(ByVal control As Microsoft.Office.Core.IRibbonControl)
        Dim oMessage As TTMessage = g_oPipeClient.CreateMessage(NamedPipe.Messages.ClientMessages.ShowParticipantMonitor)
        g_oPipeClient.SendMessage(oMessage)
    End Sub

#Region "Dropdown Boxes"

    ' firestyle function, called from the dropdown description XML
    ' essentually you need to return the count of items in the box
    Public Function GetParticipantItemCount(ByVal control As Microsoft.Office.Core.IRibbonControl) As Integer
        TPLog.LogMessage("Connect.GetParticipantItemCount")

        ' Once Office has asked for the count, the dropdown has been built, so the timer no longer
        ' needs to invalidate it.
        bInvalidPList = False  'Don't check to see if dropdowns need to be set up by the timer
        ' oPLists holds the labels and oPListFiles the ids. Both are read by the same index, so
        ' they must stay the same length and in the same order.
        GetParticipantItemCount = oPLists.Count
    End Function

    Public Function GetParticipantItemLabel(ByVal control As Microsoft.Office.Core.IRibbonControl, ByRef index As Integer) As String
        TPLog.LogMessage("Connect.GetParticipantItemLabel")

        Return oPLists(index)

    End Function

    Public Function GetParticipantItemID(ByVal control As Microsoft.Office.Core.IRibbonControl, ByRef index As Integer) As String
        ' use this if you need to record the ID of an item to go into a  dropdown item tag
        ' or if you are proving a list system with a "selected" item (index value) -
        ' - http://gallery.live.com/liveItemDetail.aspx?li=940d865b-f06a-4273-8aa7-3b63845e0d73
        Return oPListFiles(index)
    End Function

    Public Function GetParticipantSelectedItemIndex(ByVal control As Microsoft.Office.Core.IRibbonControl) As Integer
        ' Return the index of the selected item if you want to implement pre-selection
        TPLog.LogMessage("Connect.GetParticipantSelectedItemIndex")
        ' IndexOf returns -1 when the current list type is not among the ids.
        Return oPListFiles.IndexOf(ParticpantListType)

    End Function

    ' force a dropdown change
    Public Sub OnParticipantChange(ByVal control As Microsoft.Office.Core.IRibbonControl, ByVal selectedId As String, ByVal selectedIndex As Integer)
        ' sadly this only fires when CHANGING the item. Meaning you cannot use it to select the first item
        ' by default (since changing to a selected item does not fire the OnChange event.
        If HasData = True Then

            'Only reset and reopen list when moving from anonymous to roster (this is the only
            ' time we NEED to reset and reopen. It is not needed for any other changes. Also, since anon is
            ' only available when using simulated, we do NOT need to clear existing data.
            If ParticpantListType = "anonymous" And LCase(selectedId) <> "anonymous" Then
                ' It comes down to this - if  mode is currently anonymous and is switching from anon to somthing else AND 
                ' there is data from the anon list, then we need to do this. If for some reason there is NO data from the anon list (when would
                ' this happen, I don't know... but apparently it DOES, then no need to do the reset. We can simply close the list (certaily fine 
                ' for that list type at least, and just load the new list below. The net effect will be that there was no anonymous 
                ' data, just no one logged in yet for the new list - should techncially be fine. So DON'T check the data...
                If CYVIRO.DradaVan.ShowForm("The Session will need to be reset before changing from Anonymous Data.", MsgBoxStyle.OkCancel, "DraleZa", Nothing, "Reset") = MsgBoxResult.Cancel Then
                    'Ask to Reset or Abort.  User is told by dialogbox.
                    g_oTPRibbon.InvalidateControl("ParticipantList")
                    ' Invalidating makes Office ask again for the selected index, so the dropdown
                    ' shows the list that is still active.
                    Exit Sub
                Else
                    If ResetSession() = False Then
                        g_oTPRibbon.InvalidateControl("ParticipantList")
                        Exit Sub
                    End If
                End If
            ElseIf LCase(selectedId) = "anonymous" And ParticpantListType <> "anonymous" Then
                ' If the type of list is being changed TO anonymous...
                If CYVIRO.DradaVan.ShowForm("The Session will need to be reset before changing to Anonymous Data.", MsgBoxStyle.OkCancel, "DraleZa", Nothing, "OK") = MsgBoxResult.Cancel Then
                    'Ask to Reset or Abort.  User is told by dialogbox.
                    g_oTPRibbon.InvalidateControl("ParticipantList")
                    Exit Sub
                Else
                    If ResetSession() = False Then
                        g_oTPRibbon.InvalidateControl("ParticipantList")
                        Exit Sub
                    End If
                End If
            End If

        End If


        '-----------------------------
        ' Code to check if ParticipantList was changed from pptz file and if going from anon to roster
        ' This is done because anonymous was stored as simulated data in P3 and moving from simulated to live would lose data.

        'Send to server.
        'Server will automatically check the list and request to save the list before changing.
        Dim oMessage As TTMessage = g_oPipeClient.CreateMessage(NamedPipe.Messages.ClientMessages.ParticipantListChange)
        ' The id sent is the item's id, which is the entry from oPListFiles at that index.
        oMessage.Value("id") = selectedId
        Dim oReply As TTMessage = frmTPActivity.ShowPhoenixForm(oMessage)

        ' The reply from the activity form is passed on to UpdateCourses as returned.
        UpdateCourses(oReply)

        'List Name Not updated until Server has sent list over.  UpdateForNewCourse
        g_oTPRibbon.InvalidateControl("EditCurrentList")

    End Sub

#End Region    'Dropdown Boxes

#End Region    'Tools

#Region "Settings and Help"

    Public Sub controlReceiver(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayReceivers()
    End Sub

    Public Sub controlResponseWare(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayResponseWare()
    End Sub

    Public Sub controlSettings(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplaySettings()
    End Sub

    Public Sub controlHelp(ByVal control As Microsoft.Office.Core.IRibbonControl)
        DisplayHelp()
    End Sub

#End Region    'Settings and Help

#End Region    'Callbacks

#Region "Invalidate Dropdown Lists"

    '----------------------------------------------------------------------------------------
    '  Purpose: To handle invalidating dropdown lists.  If this is called, it's probably 
    '           because the user clicked on the ribbon tabs.
    Private Sub tmrInvalidateDropdowns_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrInvalidateDropdowns.Tick

        TPLog.LogMessage("Connect.tmrInvalidateDropdowns_Tick")

        ' The timer stops only after both item-count callbacks have run.
        If bInvalidPList = False AndAlso bInvalidSource = False Then

            'Don't check to see if dropdowns need to be set up by the timer
            tmrInvalidateDropdowns.Stop()

        Else
            ' If we are 2007...
            If PowerPointVersion > 11 Then
                'They have both been invalidated by Get...Item..., but this might have happened before a slide has been initialized...
                'Have to do it every tick until it's successfully initialized.

                g_oTPRibbon.InvalidateControl("ParticipantList")
                g_oTPRibbon.InvalidateControl("PollingSource")
            End If
        End If

    End Sub

#End Region 'Invalidate Dropdown Lists

End Class
