' Holds the application's shared state in one module: settings, the response source, the current
' session, and references to the main and helper forms that other code reads directly. Initialize
' must run after g_oSettings and g_oResponseSource are assigned. It hands the source to
' ResponseDevices, registers one keyboard shortcut per settings value, and picks a backup file
' name. Settings events then either rebuild the shortcuts or push presenter values into the live
' response source, and each shortcut handler routes its key press to the main form. The module
' also supplies message boxes that honour right-to-left layout, small string helpers, and
' SaveBackupFile, which zips the session's working directory.
Imports Lorvonia.Repository

Module ControlModule
    Public Const APPNAME As String = "DraleZa"
    Public Const TTECHLLCNAME As String = "Northwind Labs, LLC"
    Public Const TTECHNAME As String = "Northwind Labs"

    ''' <summary>
    ''' Starts with a space so it can be appended directly inside an HTML opening tag to make that
    ''' element right-to-left.
    ''' </summary>
    Public Const RTLHTMLTAG As String = " dir=""rtl"""


    Public g_oResponseSource As Lorvonia.TTResponseSources.TTResponseSource

    ''' <summary>
    ''' Declared WithEvents so the settings handlers below stay subscribed to whatever object is
    ''' assigned here.
    ''' </summary>
    Public WithEvents g_oSettings As iTTTPAWSettings
    Public m_QuestionListFile As String
    Public m_ParticipantList As Lorvonia.TTSessionLibrary.TTParticipantList
    Public m_CourseInfo As TTCourseInfo
    Friend m_QuestionPath As String
    Friend m_WorkingSessionPath As String
    Public m_Auto As Boolean
    Public m_Anonymous As Boolean
    Public m_QuestionListName As String
    Public m_BackupFile As String
    Public m_oTest As Lorvonia.TTSessionLibrary.TTSession = Nothing
    Public m_oSession As Lorvonia.TTSessionLibrary.TTSession
    Public m_ofrmCountdown As frmCountdown

    Public m_ofrmPresenterCardPair As PresenterCardPair = Nothing

    ''' <summary>
    ''' WithEvents lets the FormClosing handler below keep the main form's grid button in step with
    ''' this form.
    ''' </summary>
    Public WithEvents m_oGrid As VelmeNix.frmResponseGrid
    Public m_oKeyStrokes As TTKeystrokes
    ''' <summary>
    ''' Each shortcut field is WithEvents, so when InitializeShortcutKeys assigns a new object, its
    ''' handler moves to the new instance without further wiring.
    ''' </summary>
    Public WithEvents m_oCountdownShowHide As TTKeystrokes.TPKeyShortCuts
    Public WithEvents m_oCountdownPlayPause As TTKeystrokes.TPKeyShortCuts
    Public WithEvents m_oToggleResponseGrid As TTKeystrokes.TPKeyShortCuts
    Public WithEvents m_oToggleConnectionInfo As TTKeystrokes.TPKeyShortCuts
    Public WithEvents m_oToggleChart As TTKeystrokes.TPKeyShortCuts
    Public WithEvents m_oTogglePresentationWindow As TTKeystrokes.TPKeyShortCuts
    Public WithEvents m_oTogglePolling As TTKeystrokes.TPKeyShortCuts
    Public WithEvents m_oToggleResponses As TTKeystrokes.TPKeyShortCuts
    Public m_bShowPresentation As Boolean = False
    Public m_ofrmMain As frmMain
    Public m_bQListDisplayed As Boolean = True
    ''' <summary>
    ''' In-memory screenshot streams keyed by a string; the dictionary exists from startup, so
    ''' callers never need a null check.
    ''' </summary>
    Public m_oScreenshots As New Dictionary(Of String, IO.MemoryStream)
    Public m_ofrmPresentation As frmPresentation
    Public oResultsForm As frmResults

    ''' <summary>
    ''' Order matters: devices are set up first, and then shortcuts are built from g_oSettings,
    ''' which must already be assigned or the first read fails.
    ''' </summary>
    Public Sub Initialize()
        ResponseDevices.Initialize(ControlModule.g_oResponseSource)
        InitializeShortcutKeys()
        SetBackupFile()
    End Sub

    Private Sub InitializeShortcutKeys()
        ' Builds one shortcut per configurable action from its current settings value and adds
        ' each to the shared keystroke collection; calling it again without clearing would
        ' register the same keys twice.
        m_oKeyStrokes = TTKeystrokes.Keystrokes
        m_oCountdownShowHide = New TTKeystrokes.TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHideCountdownTimer)
        m_oKeyStrokes.AddShortCut(m_oCountdownShowHide)
        m_oCountdownPlayPause = New TTKeystrokes.TPKeyShortCuts(g_oSettings.ShortcutKey_PlayPauseCountdownTimer)
        m_oKeyStrokes.AddShortCut(m_oCountdownPlayPause)
        m_oToggleResponseGrid = New TTKeystrokes.TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHideResponseGrid)
        m_oKeyStrokes.AddShortCut(m_oToggleResponseGrid)
        m_oToggleConnectionInfo = New TTKeystrokes.TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHideConnectionInfo)
        m_oKeyStrokes.AddShortCut(m_oToggleConnectionInfo)
        m_oToggleChart = New TTKeystrokes.TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHideChart)
        m_oKeyStrokes.AddShortCut(m_oToggleChart)
        m_oTogglePresentationWindow = New TTKeystrokes.TPKeyShortCuts(g_oSettings.ShortcutKey_ShowHidePresentationWindow)
        m_oKeyStrokes.AddShortCut(m_oTogglePresentationWindow)
        m_oTogglePolling = New TTKeystrokes.TPKeyShortCuts(g_oSettings.ShortcutKey_StartStopPolling)
        m_oKeyStrokes.AddShortCut(m_oTogglePolling)
        m_oToggleResponses = New TTKeystrokes.TPKeyShortCuts(g_oSettings.ShortcutKey_ToggleResponses)
        m_oKeyStrokes.AddShortCut(m_oToggleResponses)
    End Sub

    Private Sub g_oSettings_PW_PropertyChanged(ByVal PropertyName As String, ByVal PropertyValue As String) Handles g_oSettings.PW_PropertyChanged
        ' Settings can change before ResponseDevices has a source, and in that case there is
        ' nothing to update yet.
        If ResponseDevices.m_oResponseSource Is Nothing Then
            Return
        End If

        ' Upper-casing makes the property name match regardless of case, and names that are not
        ' listed are ignored. CBool and CInt throw if the value text cannot be converted.
        Select Case PropertyName.ToUpper
            Case "ENABLEIPADPRESENTER"
                ResponseDevices.m_oResponseSource.PresenterWare.AcceptData = CBool(PropertyValue)
            Case "IPADPRESENTERPORT"
                ResponseDevices.m_oResponseSource.PresenterWare.LocalPort = CInt(PropertyValue)
            Case "BONJOURNAME"
                ResponseDevices.m_oResponseSource.PresenterWare.BonjourName = PropertyValue
        End Select
    End Sub

    Private Sub ShortcutKeyChangedHandler() Handles g_oSettings.ShortcutKeyChanged
        ' Clearing first drops every old registration, so rebuilding leaves exactly one entry per
        ' action, each holding the new key.
        m_oKeyStrokes.Clear()
        InitializeShortcutKeys()
    End Sub

    Public Sub Dispose()
        ' Shuts down the response devices before the shortcuts are cleared and the recovery files
        ' removed.
        ResponseDevices.Terminate()

        m_oKeyStrokes.Clear()
        Lorvonia.Repository.Recovery.DeleteRecoveryFiles()
    End Sub
    Public Sub LoadLanguage()

    End Sub
    Public Sub ChangeLanguage()

        Dim ii As Integer
        Dim OpenForm As Form
        Dim OpenForms As List(Of Form) = New List(Of Form)
        Dim Visibles As List(Of Boolean) = New List(Of Boolean)

        'Set visible of the open forms to false until the Update Language process is completed
        ii = 0
        ' Lets pending UI messages run before the open-form list is read.
        Application.DoEvents()
        ' Snapshots the forms and their visibility into two parallel lists, so the later loops
        ' never walk the live OpenForms collection while forms are hidden and restyled. Index ii
        ' in one list matches the same index in the other.
        While ii < Application.OpenForms.Count
            OpenForms.Add(Application.OpenForms(ii))
            Visibles.Add(Application.OpenForms(ii).Visible)
            ii = ii + 1
        End While

        For Each OpenForm In OpenForms
            OpenForm.Visible = False
        Next

        For Each OpenForm In OpenForms
            RTLAlignForm(OpenForm)
        Next

        ' The main form is aligned explicitly, so it is covered even if it was not in the
        ' snapshot.
        RTLAlignForm(m_ofrmMain)

        '' Continue with specific calls to the Sub procedures loading form labels and to display the relevant forms
        Application.DoEvents()


        '' Update Fonts to Ensure That RTL Fonts are Appropriately Set
        SyraTix.TPLoginInfo.LoginInfo.UpdateLoginInfo()


        If Not m_ofrmPresentation Is Nothing Then
            m_ofrmPresentation.SetFormText()
        End If

        If Not oResultsForm Is Nothing Then
            oResultsForm.SetFormText()
            oResultsForm.SetFormDimensions()
            oResultsForm.Refresh()
        End If

        MessagingForm.MessagingForm.UpdateLanguage()

        If Not m_oGrid Is Nothing Then
            m_oGrid.SetFormText()
        End If

        ' Restores each form's original visibility by index, so forms that were hidden before the
        ' language change stay hidden.
        For ii = 0 To OpenForms.Count - 1
            OpenForms(ii).Visible = Visibles(ii)
        Next

    End Sub

    Public Function DisplayWarning(ByVal Prompt As String, Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal Title As String = APPNAME) As DialogResult
        Return TPMessageBox(Prompt, Title, Buttons, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
    End Function

    Public Function DisplayError(ByVal Prompt As String, Optional ByVal Details As String = "", Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal Title As String = APPNAME) As DialogResult
        ' Details follow the prompt after one blank line; an empty Details leaves the prompt
        ' unchanged.
        If Details <> "" Then Prompt = Prompt & vbCrLf & vbCrLf & Details
        Return TPMessageBox(Prompt, Title, Buttons, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Function

    Private Sub m_oCountdownPlayPause_ShortCutPressed() Handles m_oCountdownPlayPause.ShortCutPressed
        'Make sure form is focused
        If Not m_ofrmMain.CanFocus Then Return

        ' Play/pause only works while polling. With no countdown form open, the main form's
        ' countdown menu check is changed instead.
        If ResponseDevices.IsPolling Then
            If Not m_ofrmCountdown Is Nothing Then
                m_ofrmCountdown.ToggleTimer()
            Else
                m_ofrmMain.ChangeCountdownMenuCheck()
            End If
        End If

        'Refocus - Sending the cmd Focus() throws an exception due to the CanFocus 
        'parameter. However, this Focus allows the shortcut keys to continue to 
        'respond when a mini-form is left frocused
        m_ofrmMain.Focus()
    End Sub

    Private Sub m_oCountdownShowHide_ShortCutPressed() Handles m_oCountdownShowHide.ShortCutPressed
        'Make sure form is focused
        If Not m_ofrmMain.CanFocus Then Return

        ' Showing or hiding the countdown is ignored unless polling is active.
        If ResponseDevices.IsPolling Then
            m_ofrmMain.ToggleCountdown(False)
        End If
    End Sub

    Private Sub m_oToggleResponseGrid_ShortCutPressed() Handles m_oToggleResponseGrid.ShortCutPressed
        'Make sure form is focused
        If Not m_ofrmMain.CanFocus Then Return

        m_ofrmMain.ToggleResponseGrid(False)

        'Refocus - Sending the cmd Focus() throws an exception due to the CanFocus 
        'parameter. However, this Focus allows the shortcut keys to continue to 
        'respond when a mini-form is left frocused
        m_ofrmMain.Focus()
    End Sub

    Private Sub m_oToggleConnectionInfo_ShortCutPressed() Handles m_oToggleConnectionInfo.ShortCutPressed
        'Make sure form is focused
        If Not m_ofrmMain.CanFocus Then Return

        ' Passes the opposite of the button's current Selected state, so each press flips the
        ' connection info panel.
        m_ofrmMain.ToggleLoginInfo(Not m_ofrmMain.btnConnInfo.Selected)

        'Refocus - Sending the cmd Focus() throws an exception due to the CanFocus 
        'parameter. However, this Focus allows the shortcut keys to continue to 
        'respond when a mini-form is left frocused
        m_ofrmMain.Focus()
    End Sub


    Private Sub m_oToggleChart_ShortCutPressed() Handles m_oToggleChart.ShortCutPressed
        'Make sure form is focused
        If Not m_ofrmMain.CanFocus Then Return

        ' Same flip pattern as the connection info shortcut, using the charts button state.
        m_ofrmMain.ToggleChart(Not m_ofrmMain.btnCharts.Selected)

        'Refocus - Sending the cmd Focus() throws an exception due to the CanFocus 
        'parameter. However, this Focus allows the shortcut keys to continue to 
        'respond when a mini-form is left frocused
        m_ofrmMain.Focus()
    End Sub

    Private Sub m_oTogglePresentationWindow_ShortCutPressed() Handles m_oTogglePresentationWindow.ShortCutPressed
        'Make sure form is focused
        If Not m_ofrmMain.CanFocus Then Return

        m_ofrmMain.TogglePresWindowVisibility()
    End Sub

    Private Sub m_oTogglePolling_ShortCutPressed() Handles m_oTogglePolling.ShortCutPressed
        'Make sure form is focused
        If Not m_ofrmMain.CanFocus Then Return

        m_ofrmMain.TogglePolling()
    End Sub

    Private Sub m_oToggleResponses_ShortCutPressed() Handles m_oToggleResponses.ShortCutPressed
        'Make sure form is focused
        If Not m_ofrmMain.CanFocus Then Return

        ' Does nothing unless a results form exists, is not disposed and is visible, so a closed
        ' or hidden results window never reacts to the key.
        If Not IsNothing(oResultsForm) Then
            If oResultsForm.IsDisposed Then Return
            If Not oResultsForm.Visible Then Return

            oResultsForm.TogglePercentCount()
        End If
    End Sub

    ''' <summary>
    ''' Replaces all special characters in the string with spaces
    ''' </summary>
    Public Function ReplaceSpecialChars(ByVal SpecialCharString As String) As String
        Dim ii As Integer
        Dim oSb As Text.StringBuilder

        ' In Visual Basic, comparing a string with Nothing is also true for the empty string, so
        ' both null and empty input return an empty string.
        If SpecialCharString = Nothing Then Return ""

        oSb = New Text.StringBuilder
        For ii = 0 To SpecialCharString.Length - 1
            ' Each control character becomes one space, so the output keeps the input's length;
            ' for example a tab or CR/LF between words becomes spaces.
            If Not Char.IsControl(SpecialCharString(ii)) Then
                oSb.Append(SpecialCharString(ii).ToString)      'ansi=insert as is
            Else
                oSb.Append(" ")
            End If
        Next

        Return oSb.ToString
    End Function

    ''' <summary>
    '''Replaces trailing zeros with nothing
    ''' </summary>
    Public Function TrimAnswerValZeros(ByVal AnswerVal As String) As String
        ' Converting through Double drops trailing zeros: "2.500" becomes "2.5", and any zero form
        ' such as "0.00" returns "0". Text that is not numeric makes CDbl throw, and parsing
        ' follows the current culture.
        If CDbl(AnswerVal) <> 0 Then
            Return CDbl(AnswerVal).ToString
        Else
            Return "0"
        End If


    End Function

    ''' <summary>
    ''' Sets Response keeping utility in Anonymous mode if required.
    ''' </summary>
    Public Sub SetAnonymous(ByVal bState As Boolean)
        ' Anonymous mode hides the grid and locks its button. Leaving it re-enables the button
        ' only while polling is running.
        If bState Then
            m_ofrmMain.HideResponseGrid()
            m_ofrmMain.btnResponseGrid.Enabled = False
        Else
            m_ofrmMain.btnResponseGrid.Enabled = ResponseDevices.IsPolling
        End If
    End Sub

    '''<summary>
    '''Unloads ResponseGrid Form
    '''</summary>
    Private Sub m_oGrid_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles m_oGrid.FormClosing
        ' Clears the toggle button whenever the grid closes, however it was closed.
        m_ofrmMain.btnResponseGrid.Selected = False
    End Sub

    Public Function TPMessageBox( _
            ByVal text As String, _
            Optional ByVal caption As String = APPNAME, _
            Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, _
            Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Asterisk, _
            Optional ByVal defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, _
            Optional ByVal oParent As System.Windows.Forms.IWin32Window = Nothing) As DialogResult

        Dim oResult As DialogResult

        ' With no explicit owner, the main form is the default parent.
        If oParent Is Nothing Then
            oParent = m_ofrmMain
        End If

        ' Right-to-left languages add RtlReading. The owner overload is used only while the main
        ' form is alive; otherwise the box is shown without an owner.
        If m_bRightToLeft Then
            If Not m_ofrmMain Is Nothing AndAlso Not (m_ofrmMain.IsDisposed) Then
                oResult = MessageBox.Show(oParent, text, caption, buttons, icon, defaultButton, MessageBoxOptions.RtlReading)
            Else
                oResult = MessageBox.Show(text, caption, buttons, icon, defaultButton, MessageBoxOptions.RtlReading, False)
            End If
        Else
            If Not m_ofrmMain Is Nothing AndAlso Not (m_ofrmMain.IsDisposed) Then
                oResult = MessageBox.Show(oParent, text, caption, buttons, icon, defaultButton, Nothing)
            Else
                oResult = MessageBox.Show(text, caption, buttons, icon, defaultButton, Nothing, False)
            End If
        End If

        ' Brings the main form back to the front after the dialog closes, when it still exists.
        If Not m_ofrmMain Is Nothing AndAlso Not (m_ofrmMain.IsDisposed) Then
            m_ofrmMain.BringToFront()
        End If

        Return oResult

    End Function


    Public Sub SaveBackupFile()
        Dim bSuccess = False
        ' Runs only when there is a session and SetBackupFile has produced a name.
        If Not m_oSession Is Nothing AndAlso m_BackupFile <> "" Then


            Try
                Dim ms As System.IO.MemoryStream = m_oSession.Save()
                ' The array is sized from the stream's position after Save, so it holds exactly
                ' the bytes before that position; Position is then reset to 0 so Read copies them
                ' from the start.
                Dim arr As Byte() = New Byte(CInt(ms.Position - 1)) {}
                ms.Position = 0
                ms.Read(arr, 0, arr.Length)


                System.IO.File.WriteAllBytes(m_oSession.WorkingDirectory & "TTSession.xml", arr)
                ms.Close()
                ' Removes older session files from the working directory so the archive built
                ' below holds only the files written here.
                TTDirectory.DeleteIfExists(m_oSession.WorkingDirectory & "TPSession.xml")
                TTDirectory.DeleteIfExists(m_oSession.WorkingDirectory & "TTSession.dat")
                TTDirectory.DeleteIfExists(m_oSession.WorkingDirectory & "Metadata.xml")

                ' Something special in the win7 comparision with the file header
                ' dat
                System.IO.File.WriteAllBytes(m_oSession.WorkingDirectory & "TTSession.dat", System.Text.ASCIIEncoding.ASCII.GetBytes(m_oSession.RepositoryID.ToString()))
                Dim oZip As New Chilkat.Zip()

                oZip.UnlockComponent("CHILKAT_UNLOCK_CODE")

                ' Creates the archive in the repository backup directory under the name chosen by
                ' SetBackupFile.
                oZip.NewZip(Repository.RepositoryBackupDirectory & m_BackupFile)

                'DO NOT INCLUDE SCREEENSHOTS IN BACKUP FILE(S)
                oZip.ExcludeDir(m_oSession.WorkingDirectory & "Screenshots")
                ' The True argument makes the append recurse, so subfolders other than the
                ' excluded Screenshots folder are included.
                oZip.AppendFiles(m_oSession.WorkingDirectory & "*.*", True)

                ' Any exception while saving, writing or zipping is caught here, and the method
                ' returns without a backup.
                bSuccess = oZip.WriteZipAndClose()

            Catch oEx As Exception
            End Try

        End If
    End Sub


#Region " FileFolder Functionality "
    ''' <summary>
    ''' Paths of exactly 255 characters pass ValidateFilePathLength; 256 or more fail.
    ''' </summary>
    Public Const MAX_FILEPATH_LENGTH As Integer = 255

    ''' <summary>
    ''' Field layout for the shell32 SHFileOperation call declared below; the constants select the
    ''' delete operation and its flags.
    ''' </summary>
    Private Structure SHFILEOPSTRUCT
        Public hwnd As Integer
        Public wFunc As Integer
        Public pFrom As String
        Public pTo As String
        Public fFlags As Short
        Public fAnyOperationsAborted As Boolean
        Public hNameMappings As Integer
        Public lpszProgressTitle As String
    End Structure

    Const FO_DELETE As Short = 3
    Const FOF_ALLOWUNDO As Short = 64
    Const FOF_NOCONFIRMATION As Short = &H10
    Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer

#End Region

    Public Function ValidateFilePathLength( _
            ByVal SavePath As String) As Boolean

        ' Only length is checked. A null SavePath throws on .Length instead of returning False.
        If SavePath.Length > MAX_FILEPATH_LENGTH Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adds " (2)", " (3)" and so on until no file with that name and extension exists. For
    ''' example, if "x.tpzx" and "x (2).tpzx" exist, it returns "x (3)". The number is always added
    ''' to the base name, never to an earlier numbered name.
    ''' </summary>
    Private Function HandleDuplicateNames(ByVal name As String, ByVal directory As String, ByVal extension As String) As String
        Dim ii As Integer
        Dim newname As String = name
        ii = 2
        While System.IO.File.Exists(directory & newname & extension)
            newname = name & " (" & ii & ")"
            ii += 1
        End While

        Return newname
    End Function
    Public Sub SetBackupFile()
        ' Slashes and colons from the culture's short date and time formats are replaced with
        ' dashes because they are not allowed in file names.
        Dim Name As String = "zenrodor_" & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToShortTimeString.Replace(":", "-")
        ' HandleDuplicateNames returns the name without the extension, so ".tpzx" is appended
        ' again here. Two backups made in the same minute therefore get a numbered suffix instead
        ' of overwriting each other.
        m_BackupFile = HandleDuplicateNames(Name, Repository.RepositoryBackupDirectory, ".tpzx") & ".tpzx"
    End Sub
End Module
