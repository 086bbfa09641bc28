Option Strict On

Imports Microsoft.VisualBasic
Imports System.Math
Imports System.IO
Imports SyraTix.ResponseDevices
Imports SyraTix.TTQuestionInfo
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports SyraTix.My.Resources
Imports System.Xml.Serialization
Imports Lorvonia.VelmeNix
Imports Lorvonia.VelmeNix.DefaultResponses
Imports Lorvonia.TTResponseSources


Partial Public Class frmMain
    Inherits CYVIRO.PillBoxForm


    ''' <summary>
    ''' Sets every menu, button, title and the backup timer to match ResponseDevices.IsPolling.
    ''' Question type, session and settings items are disabled while polling, so the question being
    ''' captured cannot be changed or saved mid-poll.
    ''' </summary>
    Public Sub UpdatePollingStatus()

        Dim bIsPolling As Boolean = ResponseDevices.IsPolling

        Me.mnu2Answer.Enabled = Not bIsPolling
        Me.mnu3Answer.Enabled = Not bIsPolling
        Me.mnu4Answer.Enabled = Not bIsPolling
        Me.mnu5Answer.Enabled = Not bIsPolling
        Me.mnu6Answer.Enabled = Not bIsPolling
        Me.mnu7Answer.Enabled = Not bIsPolling
        Me.mnu8Answer.Enabled = Not bIsPolling
        Me.mnu9Answer.Enabled = Not bIsPolling
        Me.mnu10Answer.Enabled = Not bIsPolling
        Me.mnuNumericResp.Enabled = Not bIsPolling
        Me.mnuShortAnswer.Enabled = Not bIsPolling
        Me.mnuEssay.Enabled = Not bIsPolling
        Me.mnuGroupAssignment.Enabled = Not bIsPolling
        Me.mnuTeamAssignment.Enabled = Not bIsPolling
        Me.mnuCustomQuestion.Enabled = Not bIsPolling

        Me.mnuContinueSession.Enabled = Not bIsPolling
        Me.mnuResetSession.Enabled = Not bIsPolling
        Me.mnuSaveSession.Enabled = Not bIsPolling
        Me.mnuSaveAsNewSession.Enabled = Not bIsPolling
        Me.mnuSettings.Enabled = Not bIsPolling

        'The only stopwatch menu item that is enabled when responses are being captured
        Me.btnTimer.Enabled = bIsPolling

        'See if it's allowed to do registration
        If m_oSession IsNot Nothing AndAlso Not m_Anonymous AndAlso Not m_Auto AndAlso Not bIsPolling Then
            Me.mnuRegistrationTool.Enabled = ValidRegistrationParticipants(m_oSession.ParticipantList)
        Else
            Me.mnuRegistrationTool.Enabled = False
        End If

        ' Do not allow the user to switch the Question List if we're capturing responses.
        If bIsPolling Then
            Me.mnuCloseQuestionList.Enabled = False
            Me.btnCloseQList.Enabled = False
            Me.cmbQuestionList.Enabled = False
        Else
            ' Closing or switching the question list only makes sense when one is loaded.
            Me.mnuCloseQuestionList.Enabled = (Not m_oTest Is Nothing)
            Me.btnCloseQList.Enabled = (Not m_oTest Is Nothing)
            Me.cmbQuestionList.Enabled = (Not m_oTest Is Nothing)
        End If

        ' An anonymous question stays anonymous for the whole poll. The menu item is disabled so
        ' it cannot be unchecked until EndPolling enables it again.
        If ResponseDevices.IsPolling Then
            If mnuAnonymousQuestion.Checked Then
                mnuAnonymousQuestion.Enabled = False
                SetAnonymous(True)
            End If
            DisplayStopPollingButton()
        Else
            DisplayStartPollingButton()
        End If

        ' Update the GUI for the polling state
        UpdateStatusLabel(bIsPolling)
        If g_oSettings.ShowBalloonTip Then
            SetBalloonText(bIsPolling)
        End If
        Me.mnuStopPolling.Visible = bIsPolling
        Me.ToolStripSeparator12.Visible = bIsPolling

        ' Stopping writes a backup at once, so the final responses are saved without waiting for
        ' another tick.
        If bIsPolling Then
            oUnsavedDataTimer.Start()
        Else
            oUnsavedDataTimer.Stop()
            BackupUnsavedData()
        End If

    End Sub ' UpdatePollingStatus


    ''' <summary>
    ''' Update button state and status label to the polling status
    ''' </summary>
    ''' <remarks>Should only be called if already on the main form</remarks>
    Public Sub EndPolling(Optional OverrideShowResults As Boolean = False)

        ' Stops the devices, then resets anonymity, refreshes the presentation window, saves a
        ' screenshot, shows charts and backs up, in that order.
        ResponseDevices.EndPolling()


        ' The grid is only hidden once the devices report that polling has stopped.
        If ResponseDevices.IsPolling = False Then
            HideResponseGrid()
            Me.btnResponseGrid.Enabled = False
            Me.btnCharts.Enabled = True ' Data gathered can now be presented in graphs
        End If

        ' In an anonymous session anonymity stays on. Only a per-question anonymous setting is
        ' cleared here.
        If m_Anonymous = False Then
            mnuAnonymousQuestion.Enabled = True ' enable in GUI
            SetAnonymous(False)
        End If

        mnuAnonymousQuestion.Checked = False ' setAnonymous(False) unchecks all menu items due to the last page fix

        ' If this quesion was anonymous, and the next is too, then check the menu item
        If Not m_oTest Is Nothing AndAlso m_oTest.Question(QuestionInfo.Index - 1).Anonymous Then
            mnuAnonymousQuestion.Checked = True
        End If

        ' Everything below needs a current question. Without one, the read-only flag reset and the
        ' backup at the end are skipped as well.
        If m_oSession.CurrentQuestion Is Nothing Then Exit Sub

        ' Update the presentation window now all has finished
        If (Not m_ofrmPresentation Is Nothing AndAlso
            Not IsNothing(m_oTest) AndAlso
            g_oSettings.ShowPresentationWindow AndAlso
            m_ofrmPresentation.Visible AndAlso
            (Not m_oSession.CurrentQuestion Is Nothing)) AndAlso
                (m_oSession.CurrentQuestion.TPQuestionType <> eQuestionType.Poll AndAlso
                 m_oSession.CurrentQuestion.TPQuestionType <> eQuestionType.Activity AndAlso
                 m_oSession.CurrentQuestion.TPQuestionType <> eQuestionType.Scale) Then ' Don't show last poll results window if the question is a Poll or Activity.

            frmPresentation.DisplayQuestion(m_oSession.CurrentQuestion, m_oSession.CurrentQuestion.UseCorrectAnswerIndicator)

        End If

        '' Create Charts
        '' a successful poll now allows the user to show charts for it.
        Me.btnCharts.Enabled = True

        'calculate the result values
        If ResponseDevices.HasFreshData Then

            Dim oResults As TTResults

            ' Results are only fetched when there is fresh data. Otherwise oResults is never
            ' assigned.
            oResults = m_oSession.CurrentQuestion.GetResults

            If bStartPollingButtonFlag AndAlso (Not oResults Is Nothing) AndAlso m_oSession.CurrentQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                'truncate answers
                '' If we're in read only mode, then we have to make the answers equal
                ' to the equivalent ID returned.  Also, if there are no answers
                ' then we need to create answers - one for each possible response.
                TruncateAnswers(oResults)
            End If

            'The screenshot that we want should be the main presentation window with no dialogs
            If g_oSettings.IncludeScreenshots Then

                ' GetScreenShot returns Nothing on any failure, so the screenshot is skipped and
                ' ending the poll carries on.
                Dim bm As Bitmap = GetScreenShot()
                If bm IsNot Nothing Then
                    ' WorkingDirectory is joined directly and must end with a separator. The file
                    ' is named by the question's GUID, so polling the same question again
                    ' overwrites its earlier screenshot.
                    If Directory.Exists(m_oSession.WorkingDirectory & "Screenshots\") = False Then Directory.CreateDirectory(m_oSession.WorkingDirectory & "Screenshots\")
                    bm.Save(m_oSession.WorkingDirectory & "Screenshots\" & ShowGUID(m_oSession.CurrentQuestion.GUID) & ".jpg", Imaging.ImageFormat.Jpeg)
                    bm.Dispose()
                End If
                bm = Nothing
            End If


            ' Graph the responses if the user has set the Options to do so and if there are participants
            If (Not OverrideShowResults) AndAlso (m_oSession.CurrentQuestion.ShowResults Or b_ShowCharts) Then
                ' With a question list loaded, results go to the devices only if the question has
                ' ShowResults. Without a list, b_ShowCharts alone is enough. Activity questions
                ' never show results.
                If (m_oSession.CurrentQuestion.TPQuestionType <> eQuestionType.Activity) _
                    AndAlso ((m_oSession.CurrentQuestion.ShowResults AndAlso m_oTest IsNot Nothing) OrElse m_oTest Is Nothing) Then

                    ResponseDevices.ShowResults(oResults)
                End If
                ' The main menu is disabled while the chart opens and re-enabled just below.
                mnuMain.Enabled = False
                If m_oSession.CurrentQuestion.TPQuestionType <> eQuestionType.Activity Then
                    ToggleChart(True)
                End If
            End If

            mnuMain.Enabled = True
        Else
            'make sure the results form is cleared
            If Not oResultsForm Is Nothing AndAlso Not oResultsForm.IsDisposed Then oResultsForm.UpdateData(m_oSession.CurrentQuestion, Nothing, True)

            If Not b_ShowCharts Then
                ' Destroy the Show Results Window just in case, no data is fresh.. 
                ' This was previously not being done 
                ' and as a result the form was not properly being closed.
                DestroyResultsForm()
            End If

        End If

        ' The read-only flag applies to one poll only. Clearing it stops the next poll from
        ' truncating answers.
        m_ofrmMain.bStartPollingButtonFlag = False

        ' Runs after results are processed, so the backup includes them.
        Recovery.BackupSessionData(m_oSession)

    End Sub ' EndPolling

    ''' <summary>
    ''' Me.Text always reflects the state, but FormTitle only shows it while the bar is expanded.
    ''' </summary>
    Public Sub UpdateStatusLabel(ByVal bPolling As Boolean)
        If bPolling = True Then
            Me.Text = Main.PollingOpen
        Else
            Me.Text = Main.PollingClosed
        End If

        If ShowbarExpanded Then
            FormTitle = Me.Text
        Else
            FormTitle = ""
        End If
    End Sub


    ''' <summary>
    ''' Captures the whole desktop across all monitors as one bitmap. Returns Nothing on any
    ''' failure.
    ''' </summary>
    Public Function GetScreenShot() As Bitmap

        Dim bm As Bitmap

        Try
            Dim allscreens() As Screen

            'multiple screens
            allscreens = Screen.AllScreens


            '' Loop through all screens, determining their bounds
            Dim area As Rectangle = Rectangle.Empty

            ' Starting at MaxValue lets the first screen set the minimum. Monitors to the left of
            ' or above the primary have negative coordinates. For example, a 1920x1080 monitor at
            ' (-1920,0) beside a primary at (0,0) gives a 3840x1080 area copied from (-1920,0).
            Dim allscreensleft As Integer = Integer.MaxValue
            Dim allscreenstop As Integer = Integer.MaxValue

            For Each s As Screen In Screen.AllScreens

                '' Calculate total combined area requied
                area = Rectangle.Union(area, s.Bounds)

                If s.Bounds.Left < allscreensleft Then allscreensleft = s.Bounds.Left
                If s.Bounds.Top < allscreenstop Then allscreenstop = s.Bounds.Top

            Next

            '' Now loop through taking screenshots
            Dim sz As New Size
            sz.Width = area.Width
            sz.Height = area.Height
            bm = New Bitmap(area.Width, area.Height)

            Using g As Graphics = Graphics.FromImage(bm)
                g.CopyFromScreen(allscreensleft, allscreenstop, 0, 0, sz, CopyPixelOperation.SourceCopy)
            End Using

            Return bm

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ' Right click top button
    Private Sub btnPoll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPoll.MouseDown

        ' The quick-poll menu opens under the button on right-click, and only when the bar is
        ' collapsed.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso Not ShowbarExpanded Then
            Me.mnuPoll.Show(btnPoll, 0, btnPoll.Height)
        End If

    End Sub


    ''' <summary>
    ''' Called on every timer tick and whenever polling stops.
    ''' </summary>
    Public Function BackupUnsavedData() As Boolean

        Recovery.BackupSessionData(m_oSession)

    End Function

    Private Sub oUnsavedDataTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles oUnsavedDataTimer.Tick

        BackupUnsavedData()

    End Sub


    ''' <summary>
    ''' Is the question panel visible?
    ''' </summary>
    Public Property QuestionPanelVisible() As Boolean
        Get
            Return pnlQuestionInfo.Visible
        End Get
        Set(ByVal value As Boolean)
            pnlQuestionInfo.Visible = value
            mnuItemQuestionInfo.Checked = value

            ' Showing the panel grows the form only when the gap between the pill boxes is smaller
            ' than the panel. Hiding shrinks it only when the gap is larger than the panel.
            If value Then
                PillGradientOffset = -19

                'If we have spare vertical space on the form between the two pill boxes then
                'increase the height of the form, to avoid resizing the buttons
                If gbButtons.Top - gbPoll.Bottom < pnlQuestionInfo.Height Then Me.Height += pnlQuestionInfo.Height
                m_bQListDisplayed = True
            Else
                PillGradientOffset = -2
                'If the height decreases then the buttons resize
                If gbButtons.Top - gbPoll.Bottom > pnlQuestionInfo.Height Then
                    Me.Height -= pnlQuestionInfo.Height
                End If
                m_bQListDisplayed = False
            End If
        End Set

    End Property

    Public Sub populateQuestionListCombo()
        ' While this is True, combo selection changes must not requery the question list.
        bPopulatingQuestionListCombo = True

        Dim j As Integer = 0

        Dim sListQuestion As String


        If m_oTest IsNot Nothing Then

            m_ofrmMain.cmbQuestionList.Items.Clear()
            m_ofrmMain.cmbQuestionList.ClearSeparators()

            ' Items are numbered from 1, for example "3) text" for the third question. Empty
            ' question text is replaced by EmptyQuestionText.
            For j = 0 To m_oTest.QuestionCount - 1

                sListQuestion = m_oTest.Question(j).Text

                If sListQuestion = "" Then sListQuestion = m_oTest.Question(j).EmptyQuestionText

                m_ofrmMain.cmbQuestionList.Items.Add(ReplaceSpecialChars(CType(j + 1, String) & ") " & sListQuestion))
            Next
        End If

        ' Add the blank item
        m_ofrmMain.cmbQuestionList.Items.Add(Blank)

        ' Add a separator right above the "Blank" item in the list
        m_ofrmMain.cmbQuestionList.SetSeparator(-1)

        ' Index is 0 when no list is loaded. That gives -1, which leaves nothing selected.
        m_ofrmMain.cmbQuestionList.SelectedIndex = TTQuestionInfo.QuestionInfo.Index - 1

        bPopulatingQuestionListCombo = False

    End Sub

    Public Sub setCurrentQuestion(ByVal q As String)

        q = ReplaceSpecialChars(q)

    End Sub

    ''' <summary>
    ''' Assigning only on change avoids raising SelectedIndexChanged, which would reread the
    ''' question list.
    ''' </summary>
    Public Sub setQLlistComboIndex(ByVal index As Integer)

        ''Prevents rereading the QuestionList if the index is already set correctly
        If Me.cmbQuestionList.SelectedIndex <> index Then
            Me.cmbQuestionList.SelectedIndex = index
        End If

    End Sub

    ''' <summary>
    ''' index is one-based. An out-of-range value leaves the QuestionInfo position unchanged.
    ''' </summary>
    Public Sub setQuestionNumber(ByVal index As Integer, Optional bUpdatePresWindow As Boolean = True)

        ' Setting CurrentQuestion will change the question number above as well
        setCurrentQuestion(QuestionInfo.NextQuestion(index))

        If bUpdatePresWindow = True Then
            ' Setting up a blank presentation question if needed
            m_oPresentationQuestion = Nothing

            ' An index past the list means the Blank item was chosen, so a generated blank
            ' question is shown. Otherwise the question stays Nothing and updatePresentation falls
            ' back to the list's current question.
            If index > QuestionInfo.Count Then SetBlankQuestion()

            If frmPresentation.IsVisible = True Then
                updatePresentation(m_oPresentationQuestion)
            End If

            bShowLastPolled = False
        Else
            bShowLastPolled = True
        End If

    End Sub

    ''' <summary>
    ''' Builds a quick-poll multiple choice question inside its own new TTSession, so it is not
    ''' added to the open session. With 4 questions in the session, it is numbered 5. A
    ''' DefaultAnswersCount of 0 gives no answers.
    ''' </summary>
    Public Sub SetBlankQuestion()

        m_oPresentationQuestion = New MultiChoiceQuestion(New TTSession)
        Dim oAnswer As TTAnswer

        With DirectCast(m_oPresentationQuestion, MultiChoiceQuestion)
            If g_oSettings.QuickPollMultipleResponses Then
                .ResponseLimit = g_oSettings.DefaultResponseLimit
            Else
                .ResponseLimit = 1
            End If
            .AllowDuplicates = g_oSettings.DefaultAllowDuplicates
            .AllOrNothingScoring = g_oSettings.AllOrNothingScoring
            .BulletStyle = g_oSettings.DefaultBulletStyle

            .Text = DisplayString(DefQuestText, CType(m_oSession.QuestionCount + 1, String))
            .HTML = "<SPAN style='FONT-FAMILY: " & g_oSettings.QuickPollFontFamily & "; FONT-SIZE: " & CType(g_oSettings.QuickPollFontSize, String) & "px;'>" & .Text & "</SPAN>"
            oAnswer = Nothing

            Dim i As Integer
            For i = 0 To g_oSettings.DefaultAnswersCount - 1
                oAnswer = .AddAnswer(DisplayString(DefAnswerText, .GetBullet(i)))
                oAnswer.HTML = "<SPAN style='FONT-FAMILY: " & g_oSettings.QuickPollFontFamily & "; FONT-SIZE: " & CType(g_oSettings.QuickPollFontSize, String) & "px;'>" & oAnswer.Text & "</SPAN>"
            Next
        End With

        ' Parent is that new session. Copying the template fonts makes the blank question look
        ' like the session's questions.
        m_oPresentationQuestion.Parent.Template.QuestionFont = m_oSession.Template.QuestionFont
        m_oPresentationQuestion.Parent.Template.QuestionFontSize = m_oSession.Template.QuestionFontSize
        m_oPresentationQuestion.Parent.Template.AnswerFont = m_oSession.Template.AnswerFont
        m_oPresentationQuestion.Parent.Template.AnswerFontSize = m_oSession.Template.AnswerFontSize


    End Sub

    ' Toggle presentation window visibility
    Public Sub TogglePresWindowVisibility()

        If frmPresentation.IsVisible Then
            frmPresentation.MakeHidden()

        Else

            ' While polling with the presentation window setting on, the displayed content is left
            ' as it is.
            If Not ResponseDevices.IsPolling OrElse Not g_oSettings.ShowPresentationWindow Then
                'Display the next question that is about to be polled unless the last polled question
                'is to be displayed while polling
                updatePresentation(m_oPresentationQuestion)
            End If

            frmPresentation.MakeVisible(bShowLastPolled)

        End If

    End Sub


    Private Sub btnPresentation_Click(sender As System.Object, e As System.EventArgs) Handles btnPresentation.Click

        TogglePresWindowVisibility()

    End Sub

    Private Sub updatePresentation(Optional ByVal oQuestion As TTQuestion = Nothing, Optional ByVal bShowCAIndicator As Boolean = False)

        ' If no question specified, display the current question
        If oQuestion Is Nothing AndAlso Not m_oTest Is Nothing AndAlso m_oTest.QuestionCount > QuestionInfo.Index - 1 Then oQuestion = m_oTest.Question(QuestionInfo.Index - 1)

        If Not oQuestion Is Nothing Then frmPresentation.DisplayQuestion(oQuestion, bShowCAIndicator)

    End Sub

End Class
