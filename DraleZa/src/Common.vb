' Holds the PowerPoint application, ribbon, settings pane and session globals, hooks PowerPoint's
' application events through the WithEvents PPApp field, and supplies helpers for fonts, bullets,
' COM release, text placeholders, right-to-left layout and thread culture. Edit-time events such
' as selection change, right-click, new slide, open, save and close save and reload
' TPSlides.g_oCurrentEditTPSlide, one slide at a time, and show or hide the question settings pane
' to match. Slide-show events track TPSlides.g_oCurrentShowTPSlide, finish a running poll when the
' show moves on or ends, and report each slide over ControlModule.g_oPipeClient as a named-pipe
' message. Presentations get version tags before each save, and on open those tagged as 2008 are
' offered a conversion. The right-to-left helpers all read the m_bRightToLeft flag, and
' RestoreCulture depends on SetCulture having recorded the culture to return to.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Interop
Imports System.Drawing
Imports Lorvonia.TTSessionLibrary
Imports CYVIRO
Imports System.Windows.Forms
Imports System.Globalization
Imports TTTP = Lorvonia.TTSessionLibrary

Module Common

#Region "Office constants and variables"
    ''' <summary>
    ''' Assigning this field attaches every handler below that is marked Handles PPApp; until it is
    ''' set, no PowerPoint event reaches this module.
    ''' </summary>
    Public WithEvents PPApp As Microsoft.Office.Interop.PowerPoint.Application
    Public g_oAddInInstance As Microsoft.Office.Core.COMAddIn
    Public g_oTPRibbon As Microsoft.Office.Core.IRibbonUI
    ''' <summary>
    ''' The selection-change and right-click handlers call this pane without a null check, so it
    ''' must be created before those events can fire.
    ''' </summary>
    Public g_frmQuestionSettingsPane As frmSettingsPane
    Friend g_oSession As TTTP.TTSession
    Friend g_oParticipantList As TTTP.TTParticipantList
#End Region

    Public Const CONSONANTS As String = "BCDFGHJKLMNPQRSTVWXYZ"
    Public Const VOWELS As String = "AEIOU"

    Private Declare Function User32FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As Long) As Long
    Private Declare Function User32LockWindowUpdate Lib "user32" Alias "LockWindowUpdate" (ByVal hwndLock As Long) As Long

    ''' <summary>
    ''' Without user32 (Mono) no window is found: 0.
    ''' </summary>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As Long) As Long
        ' Only a missing user32 library or entry point is caught and mapped to 0, meaning no
        ' window found; any other exception still reaches the caller.
        Try
            Return User32FindWindow(lpClassName, lpWindowName)
        Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Without user32 (Mono) no window is locked, and the caller goes on.
    ''' </summary>
    Public Function LockWindowUpdate(ByVal hwndLock As Long) As Long
        ' As with FindWindow, only a missing library or entry point becomes 0, so callers on such
        ' platforms carry on without locking redraw.
        Try
            Return User32LockWindowUpdate(hwndLock)
        Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
            Return 0
        End Try
    End Function

    Public Sub Initialize()

    End Sub

    ''' <summary>
    ''' A plain file is deleted directly. A directory is deleted recursively with all its contents.
    ''' A path that is neither is ignored.
    ''' </summary>
    Public Sub DeleteIfExists(ByVal sFile As String)
        If System.IO.File.Exists(sFile) Then
            System.IO.File.Delete(sFile)
        ElseIf System.IO.Directory.Exists(sFile) Then
            System.IO.Directory.Delete(sFile, True)
        End If
    End Sub

    ''' <summary>
    ''' The variable is passed ByRef so that the Finally block can clear the caller's own reference,
    ''' even when the release throws.
    ''' </summary>
    Public Sub ReleaseCOMObjects(ByRef o As Object)
        Try
            ' Release failures, for example on an object that is not a COM wrapper, are swallowed
            ' on purpose, so callers can use this during cleanup without a guard.
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(o)
        Catch
            'do nothing
        Finally
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Snaps a size to the nearest allowed font size at or above it, within 8 to 24. For example,
    ''' 13 becomes 14, 17 becomes 18 and 23 becomes 24; values of 8 or less give 8, and values of 24
    ''' or more give 24.
    ''' </summary>
    Public Function GetClosestFont(ByVal Value As Integer) As Integer
        Select Case Value
            Case Is <= 8
                Return 8
            Case Is >= 24
                Return 24
        End Select

        ' Once past the clamp, Value is always below 24, so sign is always -1. VB treats -1 as
        ' True, so the loop below only ever steps upward.
        Dim sign As Integer
        If Value < 24 Then
            sign = -1  'search up
        End If

        ' The loop ends because stepping up from any value between 9 and 23 reaches a listed size
        ' within two steps at most.
        While True
            Select Case Value
                Case 8, 9, 10, 11, 12, 14, 16, 18, 20, 22, 24
                    Return Value
            End Select

            If sign Then
                Value += 1
            Else
                Value -= 1
            End If
        End While
    End Function

    ''' <summary>
    ''' Finds the first shape whose Name equals sShapeName, using PowerPoint's 1-based Shapes
    ''' collection. It returns Nothing for a null slide or when no shape matches.
    ''' </summary>
    Public Function GetShape(ByVal oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal sShapeName As String) As Microsoft.Office.Interop.PowerPoint.Shape
        If oSlide Is Nothing Then Return Nothing
        Dim i As Integer
        For i = 1 To oSlide.Shapes.Count
            If oSlide.Shapes(i).Name = sShapeName Then
                Return oSlide.Shapes(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Every style returns exactly 26 labels, so the label for the item at zero-based position i is
    ''' element i. For example, item 3 is "d." in LowerAlpha and "iv." in UpperRoman.
    ''' </summary>
    Public Function GetBullets(ByVal BulletStyle As eBulletStyle) As String()
        Select Case BulletStyle
            Case eBulletStyle.LowerAlpha
                Return New String() {"a.", "b.", "c.", "d.", "e.", "f.", "g.", "h.", "i.", _
                    "j.", "k.", "l.", "m.", "n.", "o.", "p.", "q.", "r.", "s.", "t.", "u.", "v.", _
                    "w.", "x.", "y.", "z."}
            Case eBulletStyle.LowerRoman
                Return New String() {"i.", "ii.", "iii.", "iv.", "v.", "vi.", "vii.", "viii.", "ix.", "x.", "xi.", _
                    "xii.", "xiii.", "xiv.", "xv.", "xvi.", "xvii.", "xviii.", "xix.", "xx.", "xxi.", _
                    "xxii.", "xxiii.", "xxiv.", "xxv.", "xxvi."}
            Case eBulletStyle.UpperAlpha
                Return New String() {"A.", "B.", "C.", "D.", "E.", "F.", "G.", "H.", "I.", "J.", "K.", _
                    "L.", "M.", "N.", "O.", "P.", "Q.", "R.", "S.", "T.", "U.", "V.", _
                    "W.", "X.", "Y.", "Z."}
            Case eBulletStyle.UpperRoman
                Return New String() {"I.", "II.", "III.", "IV.", "V.", "VI.", "VII.", "VIII.", "IX.", "X.", "XI.", _
                    "XII.", "XIII.", "XIV.", "XV.", "XVI.", "XVII.", "XVIII.", "XIX.", "XX.", "XXI.", _
                    "XXII.", "XXIII.", "XXIV.", "XXV.", "XXVI."}
            ' Zero numbering starts at "0." and ends at "25.", one less than the default list,
            ' which runs from "1." to "26.".
            Case eBulletStyle.Zero
                Return New String() {"0.", "1.", "2.", "3.", "4.", "5.", "6.", "7.", "8.", "9.", "10.", _
                    "11.", "12.", "13.", "14.", "15.", "16.", "17.", "18.", "19.", "20.", "21.", _
                    "22.", "23.", "24.", "25."}
            ' Any style without its own case, including unknown values, falls back to numbering
            ' that starts at 1.
            Case Else
                Return New String() {"1.", "2.", "3.", "4.", "5.", "6.", "7.", "8.", "9.", "10.", "11.", _
                    "12.", "13.", "14.", "15.", "16.", "17.", "18.", "19.", "20.", "21.", _
                    "22.", "23.", "24.", "25.", "26."}
        End Select
    End Function

    Private Sub PPApp_ColorSchemeChanged(ByVal SldRange As PowerPoint.SlideRange) Handles PPApp.ColorSchemeChanged

    End Sub

    Private Sub PPApp_NewPresentation(ByVal Pres As PowerPoint.Presentation) Handles PPApp.NewPresentation
        TPLog.LogMessage("Common.PPApp_NewPresentation", Nothing)
    End Sub

    ''' <summary>
    ''' For PowerPoint versions below 14, the settings pane is cleared here when a presentation
    ''' closes, and then the control module checks whether the closing presentation was polled.
    ''' </summary>
    Private Sub PPApp_PresentationClose(ByVal Pres As PowerPoint.Presentation) Handles PPApp.PresentationClose
        If ControlModule.PowerPointVersion < 14 Then
            If Not g_frmQuestionSettingsPane Is Nothing Then
                g_frmQuestionSettingsPane.ShowTPSlide(Nothing)
            End If
        End If
        ControlModule.CheckPolledPresentation(Pres)
    End Sub

    ''' <summary>
    ''' The pane is cleared here on every version, after PowerPoint has finished closing the
    ''' presentation.
    ''' </summary>
    Private Sub PPApp_PresentationCloseFinal(ByVal Pres As PowerPoint.Presentation) Handles PPApp.PresentationCloseFinal
        If Not g_frmQuestionSettingsPane Is Nothing Then
            g_frmQuestionSettingsPane.ShowTPSlide(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' A newly created polling slide gets a fresh GUID, so it does not share the identifier of the
    ''' slide it was made from.
    ''' </summary>
    Private Sub PPApp_PresentationNewSlide(ByVal Sld As PowerPoint.Slide) Handles PPApp.PresentationNewSlide
        Dim oTPSlide As ITPSlide = TPSlides.LoadSlide(Sld, False)
        If Not oTPSlide Is Nothing AndAlso oTPSlide.IsPollingSlide Then
            oTPSlide.SlideGUID = Guid.NewGuid()
        End If
    End Sub

    ''' <summary>
    ''' Versions above 11 process the presentation at once. Version 11 and below defer it by 500 ms
    ''' through a timer.
    ''' </summary>
    Private Sub PPApp_PresentationOpen(ByVal Pres As PowerPoint.Presentation) Handles PPApp.PresentationOpen
        If ControlModule.PowerPointVersion > 11 Then
            OpenPresentation(Pres)
            Exit Sub
        ElseIf ControlModule.PowerPointVersion <= 11 Then
                ' Only one presentation is held while the timer waits. A second open before the
                ' tick replaces it, and only that one is processed.
                m_oOpen2003Pres = Pres
                If m_tmrOpen2003Pres Is Nothing Then m_tmrOpen2003Pres = New System.Windows.Forms.Timer
                m_tmrOpen2003Pres.Interval = 500
                m_tmrOpen2003Pres.Start()
                Exit Sub
        End If
    End Sub

    Private WithEvents m_tmrOpen2003Pres As System.Windows.Forms.Timer
    Private m_oOpen2003Pres As PowerPoint.Presentation
    ''' <summary>
    ''' The timer is stopped first so the deferred open runs once, and the held reference is cleared
    ''' afterwards so the presentation is not kept alive.
    ''' </summary>
    Private Sub m_tmrOpen2003Pres_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_tmrOpen2003Pres.Tick
        m_tmrOpen2003Pres.Stop()
        OpenPresentation(m_oOpen2003Pres)
        m_oOpen2003Pres = Nothing
    End Sub

    ''' <summary>
    ''' Presentations already tagged "5" are left alone. Only the tag value "2008" triggers the
    ''' conversion prompt, and any other mismatch is ignored.
    ''' </summary>
    Private Sub OpenPresentation(ByVal oPres As PowerPoint.Presentation)
        If oPres Is Nothing Then Exit Sub
        Dim newVersion As String
        newVersion = "5"

        If Not oPres.Tags("TPVersion") = newVersion Then
            If oPres.Tags("TPVersion") = "2008" Then
                ' Conversion runs only when the user confirms with OK. Cancel leaves the
                ' presentation unconverted, and this check runs again at the next open.
                If CYVIRO.DradaVan.ShowForm("This presentation was created using DraleZa 2008.  " & _
                "Once converted, it will no longer work with the older program.", MsgBoxStyle.OKCancel, "DraleZa", Nothing, "OK") = System.Windows.Forms.DialogResult.OK Then
                    TPSlides.ConvertPresentation(oPres)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tags are written before every save, so a reopened file carries "5" and skips the
    ''' conversion check in OpenPresentation.
    ''' </summary>
    Private Sub PPApp_PresentationBeforeSave(ByVal Pres As PowerPoint.Presentation, ByRef Cancel As Boolean) Handles PPApp.PresentationBeforeSave
        Pres.Tags.Add("TPVersion", "5")
        Pres.Tags.Add("TPFullVersion", System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString())
        Pres.Tags.Add("PPTVersion", ControlModule.PowerPointVersion.ToString)
        Pres.Tags.Add("TPOS", CType(Environment.OsVersion.Platform(), String))
    End Sub

    Private Sub PPApp_PresentationSave(ByVal Pres As PowerPoint.Presentation) Handles PPApp.PresentationSave

    End Sub

    ''' <summary>
    ''' Before switching slides, the outgoing edit slide flushes its selection state and saves, but
    ''' only while it is still valid; an invalid one is simply dropped.
    ''' </summary>
    Private Sub PPApp_SlideSelectionChanged(ByVal SldRange As PowerPoint.SlideRange) Handles PPApp.SlideSelectionChanged
        Dim bHideQuestionSettings As Boolean = False
        If PPApp.ActivePresentation.Slides.Count > 0 Then
            If Not TPSlides.g_oCurrentEditTPSlide Is Nothing AndAlso TPSlides.g_oCurrentEditTPSlide.IsValid Then
                TPSlides.g_oCurrentEditTPSlide.HandleWindowSelectionChanged(Nothing)
                TPSlides.g_oCurrentEditTPSlide.SaveSlide()
                TPSlides.g_oCurrentEditTPSlide = Nothing
            Else
                TPSlides.g_oCurrentEditTPSlide = Nothing
            End If
            ' Only a single selected slide is loaded for editing. Several selected slides, or a
            ' slide that is not one of this add-in's slides, hide the settings pane.
            If SldRange.Count = 1 Then
                TPSlides.g_oCurrentEditTPSlide = TPSlides.LoadSlide(SldRange(1), False)
                If Not TPSlides.g_oCurrentEditTPSlide Is Nothing Then
                    g_frmQuestionSettingsPane.ShowTPSlide(TPSlides.g_oCurrentEditTPSlide)
                Else
                    bHideQuestionSettings = True
                End If
            Else
                TPSlides.g_oCurrentEditTPSlide = Nothing
                bHideQuestionSettings = True
            End If
        Else
            TPSlides.g_oCurrentEditTPSlide = Nothing
            bHideQuestionSettings = True
        End If
        If bHideQuestionSettings Then
            g_frmQuestionSettingsPane.ShowTPSlide(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The edit slide is saved first so the show uses its latest settings. The branch target is
    ''' reset, and the pipe server is told which presentation started.
    ''' </summary>
    Private Sub PPApp_SlideShowBegin(ByVal Wn As PowerPoint.SlideShowWindow) Handles PPApp.SlideShowBegin
        If Not TPSlides.g_oCurrentEditTPSlide Is Nothing Then
            TPSlides.g_oCurrentEditTPSlide.HandleWindowSelectionChanged(Nothing)
            TPSlides.g_oCurrentEditTPSlide.SaveSlide()
        End If
        ControlModule.m_BranchSlide = 0
        Dim oMessage As Lorvonia.TTNamedPipe.TTMessage = ControlModule.g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.SlideShowStarted)
        oMessage.Value("Name") = Wn.Presentation.Name
        ControlModule.g_oPipeClient.SendMessage(oMessage)
    End Sub

    Private Sub PPApp_SlideShowEnd(ByVal Pres As PowerPoint.Presentation) Handles PPApp.SlideShowEnd
        ' A poll still running when the show ends is closed with a first argument of True, unlike
        ' the False used when moving to the next slide. Its animations are then removed and the
        ' chart shown.
        If Not TPSlides.g_oCurrentShowTPSlide Is Nothing Then
            If TPSlides.g_oCurrentShowTPSlide.IsPollingSlide Then
                With CType(TPSlides.g_oCurrentShowTPSlide, TPPollingSlide)
                    If .IsPolling Then
                        .EndPolling(True, False)
                    End If
                    .RemoveEndPollAnimation()
                    .RemovePromptAnimation()
                    .MakeChartVisible()
                End With
            End If
            TPSlides.g_oCurrentShowTPSlide = Nothing
        End If
        ' The branch target is cleared so it cannot carry over into the next show.
        ControlModule.m_BranchSlide = 0
        Dim oMessage As Lorvonia.TTNamedPipe.TTMessage = ControlModule.g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.SlideShowEnded)
        oMessage.Value("Name") = Pres.Name
        ControlModule.g_oPipeClient.SendMessage(oMessage)
    End Sub

    Private Sub PPApp_SlideShowNextClick(ByVal Wn As PowerPoint.SlideShowWindow, ByVal nEffect As PowerPoint.Effect) Handles PPApp.SlideShowNextClick

    End Sub

    Private Sub PPApp_SlideShowNextSlide(ByVal Wn As PowerPoint.SlideShowWindow) Handles PPApp.SlideShowNextSlide
        ' A pending branch target takes priority. The show jumps to that slide index, and the
        ' target is cleared so the jump happens only once.
        If ControlModule.m_BranchSlide > 0 Then
            PPApp.SlideShowWindows.Item(1).View.GotoSlide(ControlModule.m_BranchSlide, MsoTriState.msoTrue)
            ControlModule.m_BranchSlide = 0
        Else
            ' When leaving a polling slide, an open poll is ended and the slide is reset to show
            ' its chart before the next slide is loaded.
            If Not TPSlides.g_oCurrentShowTPSlide Is Nothing Then
                If TPSlides.g_oCurrentShowTPSlide.IsPollingSlide Then
                    With CType(TPSlides.g_oCurrentShowTPSlide, TPPollingSlide)
                        If .IsPolling Then
                            .EndPolling(False, False)
                        End If
                        .RemoveEndPollAnimation()
                        .RemovePromptAnimation()
                        .MakeChartVisible()
                    End With
                End If
            End If
            ' When the racing winner board is enabled and requested, the request is consumed and a
            ' winner slide is inserted instead of loading the current slide.
            If ControlModule.g_oSettings.RacingWinnerBoard AndAlso ControlModule.DisplayWinnerBoard Then
                ControlModule.DisplayWinnerBoard = False
                TPSlides.InsertTeamWinnerSlide()
            Else
                ' The current show slide is loaded from the window's slide index. Nothing means
                ' the slide is plain PowerPoint content.
                TPSlides.g_oCurrentShowTPSlide = TPSlides.LoadSlide(Wn.Presentation.Slides(Wn.View.Slide.SlideIndex), True)

                ' Plain slides, whether not loaded or flagged as PowerPoint slides, are sent as
                ' NoninteractiveSlide. Add-in slides are sent as DraleZaSlide with their display
                ' type and GUID.
                If TPSlides.g_oCurrentShowTPSlide Is Nothing Then
                    Dim oMessage As Lorvonia.TTNamedPipe.TTMessage = ControlModule.g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.NoninteractiveSlide)
                    oMessage.Value("SlideIndex") = Wn.View.Slide.SlideIndex
                    ControlModule.g_oPipeClient.SendMessage(oMessage)
                Else
                    If TPSlides.g_oCurrentShowTPSlide.IsPowerPointSlide Then
                        Dim oMessage As Lorvonia.TTNamedPipe.TTMessage = ControlModule.g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.NoninteractiveSlide)
                        oMessage.Value("SlideIndex") = TPSlides.g_oCurrentShowTPSlide.PowerPointSlide.SlideIndex
                        ControlModule.g_oPipeClient.SendMessage(oMessage)
                    Else
                        Dim oMessage As Lorvonia.TTNamedPipe.TTMessage = ControlModule.g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.DraleZaSlide)
                        oMessage.Value("SlideIndex") = TPSlides.g_oCurrentShowTPSlide.PowerPointSlide.SlideIndex
                        oMessage.Value("SlideType") = TPSlides.g_oCurrentShowTPSlide.DisplaySlideType
                        oMessage.Value("TPSlideID") = PublicMethods.ShowGUID(TPSlides.g_oCurrentShowTPSlide.SlideGUID)
                        ControlModule.g_oPipeClient.SendMessage(oMessage)
                    End If
                    TPSlides.g_oCurrentShowTPSlide.HandleSlideShowNextSlide()
                End If
            End If
        End If
    End Sub

    Private Sub PPApp_SlideShowNextBuild(ByVal Wn As PowerPoint.SlideShowWindow) Handles PPApp.SlideShowNextBuild
        ' Animation steps are forwarded only to polling slides, and any exception is shown in the
        ' exception form instead of reaching PowerPoint.
        If ControlModule.PowerPointVersion < 12 Then  '2007 or later has a different event model for animations. Don't want to double fire.
            Try
                If Not TPSlides.g_oCurrentShowTPSlide Is Nothing AndAlso TPSlides.g_oCurrentShowTPSlide.IsPollingSlide Then
                    TPSlides.g_oCurrentShowTPSlide.HandleNextAnimation()
                End If
            Catch ex As Exception
                CYVIRO.TTExceptionForm.Display(ex, "Common.PPApp.SlideShowNextBuild")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Forwards each forward animation step of a polling show slide. Errors are displayed rather
    ''' than thrown.
    ''' </summary>
    Private Sub PPApp_SlideShowOnNext(ByVal Wn As PowerPoint.SlideShowWindow) Handles PPApp.SlideShowOnNext
        Try
            If Not TPSlides.g_oCurrentShowTPSlide Is Nothing AndAlso TPSlides.g_oCurrentShowTPSlide.IsPollingSlide Then
                TPSlides.g_oCurrentShowTPSlide.HandleNextAnimation()
            End If
        Catch ex As Exception
            CYVIRO.TTExceptionForm.Display(ex, "Common.PPApp.SlideShowOnNext")
        End Try
    End Sub

    ''' <summary>
    ''' Backward steps are forwarded to the polling slide so it can undo its animation state.
    ''' </summary>
    Private Sub PPApp_SlideShowOnPrevious(ByVal Wn As PowerPoint.SlideShowWindow) Handles PPApp.SlideShowOnPrevious
        Try
            If Not TPSlides.g_oCurrentShowTPSlide Is Nothing AndAlso TPSlides.g_oCurrentShowTPSlide.IsPollingSlide Then
                TPSlides.g_oCurrentShowTPSlide.HandlePreviousAnimation()
            End If
        Catch ex As Exception
            CYVIRO.TTExceptionForm.Display(ex, "Common.PPApp.SlideShowOnPrevious")
        End Try
    End Sub

    ''' <summary>
    ''' The pipe server is notified only while at least one slide-show window is open.
    ''' </summary>
    Private Sub PPApp_WindowActivate(ByVal Pres As PowerPoint.Presentation, ByVal Wn As PowerPoint.DocumentWindow) Handles PPApp.WindowActivate
        If PPApp.SlideShowWindows.Count > 0 Then
            Dim oMessage As Lorvonia.TTNamedPipe.TTMessage = ControlModule.g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.SlideShowActivate)
            ControlModule.g_oPipeClient.SendMessage(oMessage)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same save-then-reload sequence as PPApp_SlideSelectionChanged, so a right-click
    ''' on another slide first saves the current one.
    ''' </summary>
    Private Sub PPApp_WindowBeforeRightClick(ByVal Sel As PowerPoint.Selection, ByRef Cancel As Boolean) Handles PPApp.WindowBeforeRightClick
        Dim bHideQuestionSettings As Boolean = False

        If Not TPSlides.g_oCurrentEditTPSlide Is Nothing AndAlso TPSlides.g_oCurrentEditTPSlide.IsValid Then
            TPSlides.g_oCurrentEditTPSlide.HandleWindowSelectionChanged(Nothing)
            TPSlides.g_oCurrentEditTPSlide.SaveSlide()
            TPSlides.g_oCurrentEditTPSlide = Nothing
        Else
            TPSlides.g_oCurrentEditTPSlide = Nothing
        End If
        If Sel.SlideRange.Count = 1 Then
            TPSlides.g_oCurrentEditTPSlide = TPSlides.LoadSlide(Sel.SlideRange(1), False)
            Try
                If Not TPSlides.g_oCurrentEditTPSlide Is Nothing Then
                    'HandleWindowBeforeRightClick for any slide type.  Maniuplates the right-click menu based on slide type.  IE: chart slides need the chart right-clck menu
                    'and graph slides just need the regular menu.  The regular menu equates to IsPollingSlide or IsLeaderBoardSlide is True.
                    If TPSlides.g_oCurrentEditTPSlide.IsPollingSlide OrElse TPSlides.g_oCurrentEditTPSlide.IsLeaderBoardSlide Then
                        TPSlides.g_oCurrentEditTPSlide.HandleWindowBeforeRightClick(Sel, Cancel)
                        ' Only polling and leaderboard slides adjust the right-click menu and
                        ' refresh the settings pane. Other slides have the polling menu items
                        ' hidden.
                        g_frmQuestionSettingsPane.ShowTPSlide(TPSlides.g_oCurrentEditTPSlide)
                    Else
                        'Turn off the polling items.
                        TPRightClick.HidePollingItems()
                    End If
                Else
                    'Turn off the polling items.
                    TPRightClick.HidePollingItems()
                End If
            Catch ex As Exception
                CYVIRO.TTExceptionForm.Display(ex, "Common.PPApp.WindowBeforeRightClick")
            End Try
        Else
            TPSlides.g_oCurrentEditTPSlide = Nothing
            bHideQuestionSettings = True
        End If
        If bHideQuestionSettings Then
            g_frmQuestionSettingsPane.ShowTPSlide(Nothing)
        End If
    End Sub

    Private Sub PPApp_WindowDeactivate(ByVal Pres As PowerPoint.Presentation, ByVal Wn As PowerPoint.DocumentWindow) Handles PPApp.WindowDeactivate

    End Sub

    ''' <summary>
    ''' Selection changes go only to the current edit slide, and any exception is ignored, so a
    ''' failure here never interrupts the user's editing.
    ''' </summary>
    Private Sub PPApp_WindowSelectionChange(ByVal Sel As PowerPoint.Selection) Handles PPApp.WindowSelectionChange
        Try
            If Not TPSlides.g_oCurrentEditTPSlide Is Nothing Then
                TPSlides.g_oCurrentEditTPSlide.HandleWindowSelectionChanged(Sel)
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' The placeholders are 1-based ({1}, {2}, {3}) rather than String.Format's {0}. For example,
    ''' "Slide {1} of {2}" with "3" and "10" gives "Slide 3 of 10".
    ''' </summary>
    Public Function DisplayString(ByVal Message As String) As Object
        Return Message
    End Function

    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String) As String
        Return Message.Replace("{1}", Param1)
    End Function

    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String, ByVal Param2 As String) As String
        ' Replacement runs in order, so a "{2}" inside Param1 is itself replaced by Param2. A
        ' Nothing parameter removes its placeholder, following String.Replace.
        Return Message.Replace("{1}", Param1).Replace("{2}", Param2)
    End Function

    Public Function DisplayString(ByVal Message As String, ByVal Param1 As String, ByVal Param2 As String, ByVal Param3 As String) As String
        Return Message.Replace("{1}", Param1).Replace("{2}", Param2).Replace("{3}", Param3)
    End Function

    ''' <summary>
    ''' Target direction for every RTL helper below: True lays out right-to-left, and False restores
    ''' left-to-right.
    ''' </summary>
    Public m_bRightToLeft As Boolean = False

    ''' <summary>
    ''' Mirrors the image horizontally in place and returns the same instance, so applying it twice
    ''' restores the original. Nothing is returned unchanged.
    ''' </summary>
    Public Function FlipImage(ByRef oSource As System.Drawing.Image) As Image
        If oSource Is Nothing Then Return oSource
        oSource.RotateFlip(RotateFlipType.RotateNoneFlipX)
        Return oSource
    End Function

    ''' <summary>
    ''' Skips the work only when RTL is off and the form was never mirrored, so it runs both to
    ''' apply RTL and to undo it on a form left in RTL layout.
    ''' </summary>
    Public Sub RTLAlignForm(ByVal oForm As System.Windows.Forms.Form)
        If Not m_bRightToLeft And Not oForm.RightToLeftLayout Then Exit Sub

        ' The form is hidden and layout suspended while controls are changed, then its earlier
        ' visibility is restored.
        Dim bVisible As Boolean = oForm.Visible
        oForm.Visible = False

        oForm.SuspendLayout()

        oForm.RightToLeftLayout = m_bRightToLeft

        If m_bRightToLeft Then
            oForm.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Else
            oForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        End If

        Dim o As System.Windows.Forms.Control
        For Each o In oForm.Controls
            Try
                ' WebBrowser controls are skipped at this level. Any exception while setting a
                ' control pumps messages and moves on to the next control instead of aborting.
                If Not TypeOf (o) Is WebBrowser Then
                    If m_bRightToLeft Then
                        o.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                    Else
                        o.RightToLeft = System.Windows.Forms.RightToLeft.No
                    End If
                    RTLAlignContainer_Internal(o)
                End If
            Catch ex As Exception
                System.Windows.Forms.Application.DoEvents()
            End Try
        Next

        oForm.ResumeLayout()

        oForm.Visible = bVisible
    End Sub

    ''' <summary>
    ''' Returns early when the container already matches the target direction. This keeps the
    ''' mirroring below, which reverses itself when repeated, from running twice.
    ''' </summary>
    Public Sub RTLAlignContainer(ByVal oContainer As System.Windows.Forms.Control)
        If Not m_bRightToLeft And oContainer.RightToLeft = System.Windows.Forms.RightToLeft.No Then Exit Sub
        If m_bRightToLeft And oContainer.RightToLeft = System.Windows.Forms.RightToLeft.Yes Then Exit Sub

        RTLAlignContainer_Internal(oContainer)
    End Sub

    ''' <summary>
    ''' ListView, TreeView and TabControl get RightToLeftLayout and then continue to their children.
    ''' A SplitContainer is handled only through its two panels, which are recursed in the same
    ''' order in either direction.
    ''' </summary>
    Private Sub RTLAlignContainer_Internal(ByVal oContainer As System.Windows.Forms.Control)

        If TypeOf (oContainer) Is System.Windows.Forms.ListView Then
            Dim oListView As System.Windows.Forms.ListView
            oListView = CType(oContainer, System.Windows.Forms.ListView)
            oListView.RightToLeftLayout = m_bRightToLeft
        ElseIf TypeOf (oContainer) Is System.Windows.Forms.TreeView Then
            Dim oTreeView As System.Windows.Forms.TreeView
            oTreeView = CType(oContainer, System.Windows.Forms.TreeView)
            oTreeView.RightToLeftLayout = m_bRightToLeft
        ElseIf TypeOf (oContainer) Is System.Windows.Forms.TabControl Then
            Dim oTabControl As System.Windows.Forms.TabControl
            oTabControl = CType(oContainer, System.Windows.Forms.TabControl)
            oTabControl.RightToLeftLayout = m_bRightToLeft
        ElseIf TypeOf (oContainer) Is System.Windows.Forms.SplitContainer Then
            Dim oSplit As System.Windows.Forms.SplitContainer
            oSplit = CType(oContainer, System.Windows.Forms.SplitContainer)

            If m_bRightToLeft Then
                RTLAlignContainer_Internal(oSplit.Panel1)
                RTLAlignContainer_Internal(oSplit.Panel2)
            Else
                RTLAlignContainer_Internal(oSplit.Panel1)
                RTLAlignContainer_Internal(oSplit.Panel2)
            End If
            Exit Sub
        End If

        If Not oContainer.HasChildren Then
            Exit Sub
        End If

        Dim oCurrentObject As System.Windows.Forms.Control
        Dim oButton As CYVIRO.TTButton

        ' Each child takes the target direction, except WebBrowser controls. Every child,
        ' WebBrowser included, is then recursed.
        For Each oCurrentObject In oContainer.Controls
            If Not TypeOf (oCurrentObject) Is WebBrowser Then
                If m_bRightToLeft Then
                    oCurrentObject.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                Else
                    oCurrentObject.RightToLeft = System.Windows.Forms.RightToLeft.No
                End If
            End If

            ' Button images are flipped on every pass, which mirrors them when RTL is applied and
            ' mirrors them back when it is removed.
            If TypeOf (oCurrentObject) Is CYVIRO.TTButton Then
                oButton = CType(oCurrentObject, CYVIRO.TTButton)

                oButton.Image = FlipImage(oButton.Image)
            End If

            ' Controls docked Fill, Top or Bottom span the width and keep their place. All others
            ' have their anchors and position mirrored.
            If Not (oCurrentObject.Dock = System.Windows.Forms.DockStyle.Fill Or _
                oCurrentObject.Dock = System.Windows.Forms.DockStyle.Top Or _
                oCurrentObject.Dock = System.Windows.Forms.DockStyle.Bottom) Then

                ' A left-only anchor becomes right-only, and a right-only anchor becomes
                ' left-only. For example, Top|Left becomes Top|Right, and an anchor with both Left
                ' and Right stays as it is.
                If (oCurrentObject.Anchor And System.Windows.Forms.AnchorStyles.Left) = System.Windows.Forms.AnchorStyles.Left Then
                    If Not ((oCurrentObject.Anchor And System.Windows.Forms.AnchorStyles.Right) = System.Windows.Forms.AnchorStyles.Right) Then
                        oCurrentObject.Anchor = (oCurrentObject.Anchor Or System.Windows.Forms.AnchorStyles.Right) And Not System.Windows.Forms.AnchorStyles.Left
                    End If
                ElseIf (oCurrentObject.Anchor And System.Windows.Forms.AnchorStyles.Right) = System.Windows.Forms.AnchorStyles.Right Then
                    oCurrentObject.Anchor = (oCurrentObject.Anchor Or System.Windows.Forms.AnchorStyles.Left) And Not System.Windows.Forms.AnchorStyles.Right
                End If

                ' Mirrors the horizontal position within the container. For example, width 300,
                ' Left 20 and Width 80 gives a new Left of 300-20-80=200, and repeating the step
                ' returns it to 20.
                oCurrentObject.Left = oContainer.Width - oCurrentObject.Left - oCurrentObject.Width

                ' Left and Right docking are swapped as well, so side panels move to the opposite
                ' edge.
                If oCurrentObject.Dock = System.Windows.Forms.DockStyle.Left Then
                    oCurrentObject.Dock = System.Windows.Forms.DockStyle.Right
                ElseIf oCurrentObject.Dock = System.Windows.Forms.DockStyle.Right Then
                    oCurrentObject.Dock = System.Windows.Forms.DockStyle.Left
                End If

            End If
            RTLAlignContainer_Internal(oCurrentObject)
        Next
    End Sub

    ''' <summary>
    ''' Swaps left and right in the inline text-align and border-left/border-right styles through
    ''' temporary tokens. For example, "text-align: left;" becomes "text-align: r;" and then
    ''' "text-align: right;" without being swapped back by the other replace. Only that exact
    ''' spelling, with one space and a semicolon, is matched.
    ''' </summary>
    Public Function RTLAlignHTML(ByVal sHTML As String) As String
        Dim s As String

        If m_bRightToLeft Then
            s = sHTML.Replace("text-align: right;", "text-align: l;")
            s = s.Replace("text-align: left;", "text-align: r;")
            s = s.Replace("text-align: r;", "text-align: right;").Replace("text-align: l;", "text-align: left;")

            s = s.Replace("border-left:", "border-r:")
            s = s.Replace("border-right:", "border-l:")
            s = s.Replace("border-r:", "border-right:").Replace("border-l:", "border-left:")

            Return s
        End If
        Return sHTML
    End Function

    ''' <summary>
    ''' Set only when SetCulture actually changes the culture. RestoreCulture reads it.
    ''' </summary>
    Private oOriginalCulture As CultureInfo

    ''' <summary>
    ''' Switches the current thread to PowerPoint's UI language and returns True when a change was
    ''' made. It returns False when the culture already matches or when the language ID cannot be
    ''' made into a culture.
    ''' </summary>
    Public Function SetCulture() As Boolean
        Try
            If Not System.Threading.Thread.CurrentThread.CurrentCulture.LCID = New System.Globalization.CultureInfo(PPApp.LanguageSettings.LanguageID(Microsoft.Office.Core.MsoAppLanguageID.msoLanguageIDUI)).LCID Then
                oOriginalCulture = System.Threading.Thread.CurrentThread.CurrentCulture
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(PPApp.LanguageSettings.LanguageID(Microsoft.Office.Core.MsoAppLanguageID.msoLanguageIDUI))
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when it switched the culture back. If SetCulture never stored a culture,
    ''' the Nothing field makes the LCID check throw, and the catch turns that into False.
    ''' </summary>
    Public Function RestoreCulture() As Boolean
        Try
            If Not (System.Threading.Thread.CurrentThread.CurrentCulture.LCID = oOriginalCulture.LCID) Then
                System.Threading.Thread.CurrentThread.CurrentCulture = oOriginalCulture
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
