' Drives the login, participant-update, session-export and course-import screens of the LMS form
' by swapping panels, moving controls and keeping check-list selections in step with their
' buttons. RDBUpdateList and RDBSession decide what btnUpdateParticipant does, and its caption
' ("Update List" or "Export") is the marker other handlers test. Choosing sessions rebuilds the
' export list through BindSessions, which can pre-check items through getsessioninfo. The export
' click gathers the checked names into str_sessions and chkExportSessioncount and can fill a
' per-session summary grid. The methods share form state such as oCourse, oDescriptor, flagUpdate
' and the selected cboLMS entry.
Imports System.IO
Imports Lorvonia.TTSessionLibrary
Imports ELLEREN.LMS.Services
Imports ELLEREN.LMS.Services.WRT
Imports Lorvonia.Repository
Imports System.Web.Script.Serialization
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Web.Services.Protocols
Imports ELLEREN.Helper

Partial Public Class frmLMS
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Keeps the text after the last backslash and before the last dot, so "C:\lists\Class A.csv"
    ''' gives "Class A". With no backslash, LastIndexOf gives -1 and Substring(0) keeps the whole
    ''' string.
    ''' </summary>
    Private Function GetPListNameFromFilename(ByVal sFilename As String) As String
        Dim sPListName As String = sFilename
        Try
            ' drop the path
            sPListName = sPListName.Substring(sPListName.LastIndexOf("\") + 1)
            ' drop the extension
            sPListName = sPListName.Remove(sPListName.LastIndexOf("."))

        Catch
            ' A name with no dot makes Remove(-1) throw, so the caller gets back the input
            ' unchanged, path included.
            Return sFilename
        End Try

        Return sPListName
    End Function

    ''Function to back WRT login page to start session
    Private Sub Btnback_method()
        ' Three separate checks restore the login panel from the update screen, the import screen
        ' or the alternate login panel. The first block hides btnImport, so the second block runs
        ' only when the import screen was the one showing.
        Try
            If btnUpdateParticipant.Visible = True Then
                btnConnect.Visible = True
                BtnBack.Visible = False
                loadImage.Visible = False
                txtPwd.Text = ""
                btnUpdateParticipant.Visible = False
                btnImport.Visible = False
                Me.AcceptButton = btnConnect
                PnlUpdateParticipantList.Visible = False
                pnlLogin.Visible = True
                pnlLogin.BringToFront()
            End If
            If btnImport.Visible = True Then
                btnConnect.Visible = True
                BtnBack.Visible = False
                loadImage.Visible = False
                txtPwd.Text = ""
                btnUpdateParticipant.Visible = False
                btnImport.Visible = False
                Me.AcceptButton = btnConnect
                pnlselectcourse.Visible = False
                pnlLogin.Visible = True
                pnlLogin.BringToFront()
            End If
            If pnlAltLogin.Visible = True Then
                pnlAltLogin.Visible = False
                pnlAltLogin.SendToBack()
                loadImage.Visible = False
                txtPwd.Text = ""
                Me.AcceptButton = btnConnect
                pnlLogin.Visible = True
                pnlLogin.BringToFront()
            End If
            ' flagUpdate is cleared before CheckUpdateParticipatntStatus runs, so the status check
            ' sees the reset value. The authentication flags are also cleared, so the user has to
            ' connect again.
            flagUpdate = False
            CheckUpdateParticipatntStatus()
            EnableDisableControlsWhilelogin(True)
            Me.Text = "Connect to Integration"
            checkauthentication = False
            _flag_d2l_auth = False
            btnConnect.Enabled = False
            ' If cboLMS has no selection, SelectedItem is Nothing and ToString throws; the Catch
            ' below turns that into a message box. For Desire2Learn and Canvas the username and
            ' password boxes stay disabled.
            If cboLMS.SelectedItem.ToString = "Web Registration Tool" Then
                ResetControls_WRT()
                EnableConnect_WRT()
            ElseIf cboLMS.SelectedItem.ToString = "Desire2Learn" Or cboLMS.SelectedItem.ToString = "Canvas" Then
                pnlAltLogin.Hide()
                EnableConnect_WRT()
                txtUname.Enabled = False
                txtPwd.Enabled = False
            End If
            Me.SetLogInScreenTabIndex()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try
    End Sub

    ''' <summary>
    ''' Fixed tab order 1 to 7 for the login controls. Btnback_method calls this after it makes the
    ''' login panel visible again.
    ''' </summary>
    Private Sub SetLogInScreenTabIndex()
        cboLMS.TabIndex = 1
        txtServerName.TabIndex = 2
        txtUname.TabIndex = 3
        txtPwd.TabIndex = 4
        chkRemInfo.TabIndex = 5
        btnConnect.TabIndex = 6
        btnCancel.TabIndex = 7
    End Sub

    ''' <summary>
    ''' One button with two roles, chosen by the radio buttons: update the participant list, or move
    ''' on to the export panel. The two If blocks are checked independently.
    ''' </summary>
    Private Sub btnUpdateParticipant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateParticipant.Click

        If RDBUpdateList.Checked = True Then

            ' For non-WRT systems the selected institution is passed with the course's LMS source
            ' and name. Only success sets flagUpdate and refreshes the update status; both
            ' outcomes fill <LMSNAME> in the localized message.
            If cboLMS.SelectedItem.ToString <> "Web Registration Tool" Then
                selected_institute = cboInstitution.SelectedItem.ToString()
                If UpdateParticipant(oCourse.LMSSource, oCourse.Name, selected_institute.ToString) Then
                    lblUserMessage.Text = Replace(Language.DISPLAYTEXT("Update-Participant-Success"), "<LMSNAME>", cboLMS.SelectedItem.ToString)
                    flagUpdate = True
                    Me.CheckUpdateParticipatntStatus()
                Else
                    lblUserMessage.Text = Replace(Language.DISPLAYTEXT("Update-Participant-Fail"), "<LMSNAME>", cboLMS.SelectedItem.ToString)
                End If
            Else
                ' The WRT participant list is built before the unassigned check, so it is created
                ' even when no update call follows. In the zero-unassigned case the success
                ' message is shown, but flagUpdate is not set and the status is not refreshed.
                Dim strWRT As String = WRT_ServiceAdapter.CreatePartListWRT(oCourse)
                'With no unassigned participants there is nothing to update, so report success.
                'Otherwise the list goes to UpdateParticipantWRT.
                If (oCourse.Unassigned.Count = 0) Then
                    lblUserMessage.Text = Replace(Language.DISPLAYTEXT("Update-Participant-Success"), "<LMSNAME>", cboLMS.SelectedItem.ToString)
                ElseIf UpdateParticipantWRT(strWRT, oCourse) Then
                    lblUserMessage.Text = Replace(Language.DISPLAYTEXT("Update-Participant-Success"), "<LMSNAME>", cboLMS.SelectedItem.ToString)
                    flagUpdate = True
                    Me.CheckUpdateParticipatntStatus()
                Else
                    lblUserMessage.Text = Replace(Language.DISPLAYTEXT("Update-Participant-Fail"), "<LMSNAME>", cboLMS.SelectedItem.ToString)
                End If
            End If
            lblUserMessage.TextAlign = ContentAlignment.TopCenter
        End If

        ' Leaves the update panel for the export panel, pinned at (12,12) on the form.
        If RDBSession.Checked = True Then
            PnlUpdateParticipantList.Visible = False
            PnlUpdateParticipantList.SendToBack()
            pnlExportSession.Visible = True
            pnlExportSession.BringToFront()
            pnlExportSession.Location = New Point(12, 12)
            Me.Text = "Export to Integration"

            ' Joins the checked names in list order, separated by commas, with no trailing comma.
            ' For items A, B and C with A and C checked, str_sessions becomes "A,C" and the count
            ' is 2, which fills <NOOFCOLUMNS>.
            chkExportSessioncount = 0
            Dim chkExportSession As Integer = chklstboxexportsession.Items.Count
            str_sessions = ""

            Dim i As Integer
            For i = 0 To chkExportSession - 1
                If chklstboxexportsession.GetItemChecked(i) Then
                    chkExportSessioncount = chkExportSessioncount + 1
                    If str_sessions = "" Then
                        str_sessions = chklstboxexportsession.Items(i).ToString
                    Else
                        str_sessions = str_sessions & "," & chklstboxexportsession.Items(i).ToString
                    End If
                End If
            Next
            lblExportSessionMessage.Text = Replace(Replace(Language.DISPLAYTEXT("SESSION-EXPORT-MESSAGE"), "<LMSNAME>", cboLMS.SelectedItem.ToString()), "<NOOFCOLUMNS>", CStr(chkExportSessioncount))

            ' Only the kFenraRiaDescription LMS gets the extra summary grid. Other LMSs hide it
            ' and move the message up to (8,90).
            If Not oDescriptor.LMSDescription = kFenraRiaDescription Then
                lblExportSessionMessage.Location = New Point(8, 90)
                ToggleAdditionalExportInfo(False)
            Else
                ToggleAdditionalExportInfo(True)
            End If

            ' Tab order is applied last, after all panels have their final visibility.
            SetTabExportSession()
        End If
    End Sub

    ''' <summary>
    ''' Showing the panel always rebuilds the grid, so it reflects the sessions checked at that
    ''' moment.
    ''' </summary>
    Private Sub ToggleAdditionalExportInfo(ByVal display As Boolean)
        If display Then
            pnlAdditionalExportInfo.Visible = True
            PopulateExportInfoGrid()
        Else
            pnlAdditionalExportInfo.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' For each checked export item, finds the course session with the same name, resolves its
    ''' loaded session through the repository GUID, and adds one grid row with the name, the valid
    ''' PM question count, the valid participant count and the extra mastery levels.
    ''' </summary>
    Private Sub PopulateExportInfoGrid()
        Me.dgvExportInfo.Rows.Clear()
        Dim sessionMetaData As TTSessionMetaData = Nothing
        Dim ttSession As TTSession = Nothing
        Dim sessionName As String = Nothing
        Dim validPMQuestionCount As Integer = 0
        Dim validParticipantCount As Integer = 0
        Dim additionalLevelOfMastery As Integer = 0
        Dim p_questioncount As Integer

        ' Items are matched to oCourse.Sessions by name. The first metadata entry with that name
        ' wins.
        For Each item As CCBoxItem In chklstboxexportsession.CheckedItems
            sessionName = item.Name

            For Each metaData As TTSessionMetaData In oCourse.Sessions
                If metaData.Name = sessionName Then
                    sessionMetaData = metaData
                    Exit For
                End If
            Next

            If Not IsNothing(sessionMetaData) Then
                Dim sessionInfo As TTSessionInfo = oCourse.Info.Session(sessionMetaData.RepositoryGUID)
                If Not IsNothing(sessionInfo) Then
                    ttSession = sessionInfo.Session
                End If
            End If

            If Not IsNothing(ttSession) Then
                validPMQuestionCount = 0
                additionalLevelOfMastery = 0

                '' Calculate number of Valid PM Questions 
                For Each ttQuestion As TTQuestion In ttSession.Questions
                    If IsValidPMQuestion(ttQuestion) Then
                        validPMQuestionCount += 1
                        p_questioncount = ttQuestion.Standards.Count
                        If p_questioncount > 1 Then
                            additionalLevelOfMastery += p_questioncount - 1
                        End If
                    End If
                Next
                validParticipantCount = 0

                '' Calculate number of Valid Participants
                For Each ttParticipant As TTParticipant In ttSession.Participants
                    If IsValidPMParticipant(ttParticipant) Then
                        validParticipantCount += 1
                    End If
                Next

                ' The header font is reset to regular on every row added. The Rows.Add arguments
                ' must stay in the grid's column order.
                Me.dgvExportInfo.ColumnHeadersDefaultCellStyle.Font = New Font(dgvExportInfo.ColumnHeadersDefaultCellStyle.Font, FontStyle.Regular)
                Me.dgvExportInfo.Rows.Add(sessionName, validPMQuestionCount, validParticipantCount, additionalLevelOfMastery)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Imports only when at least one course is checked; otherwise an error box is shown. Back
    ''' becomes visible either way.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click
        CoursesCheckedCount = chkCourseImport.CheckedItems.Count
        If CoursesCheckedCount <> 0 Then
            ImportParticipantList()
        Else
            MsgBox(Language.DISPLAYTEXT("NO-COURSE-SELECTED"), MsgBoxStyle.Critical, "DraleZa")
        End If
        BtnBack.Visible = True
    End Sub

    Private Sub BtnImportCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImportCancel.Click
        ' Setting DialogResult on a form shown modally closes it with Cancel. The other cancel
        ' buttons do the same.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BtnUpdateCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnUpdateCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' CheckedChanged fires when the radio button is unchecked as well as checked, so the export
    ''' layout code runs on both transitions.
    ''' </summary>
    Private Sub RDBSession_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RDBSession.CheckedChanged
        rdbSessionCheckedChanged()
    End Sub

    ''' <summary>
    ''' Lays out the export controls. When ChkOverriding is False, a warning label about overriding
    ''' takes the top space and the session group sits lower and shorter. When it is True, the group
    ''' moves up and grows by 20 pixels.
    ''' </summary>
    Private Sub rdbSessionCheckedChanged()
        btnUpdateParticipant.Text = "Export"
        If oDescriptor.ChkOverriding = False Then
            lblExportSessionOverridable.Location = New Point(45, 65)
            lblExportSessionOverridable.Size = New Point(400, 35)
            lblExportSessionOverridable.Visible = True
            lblExportSessionOverridable.Text = Replace(Language.DISPLAYTEXT("SESSION-EXPORT-OVERRIDABLE"), "<LMSNAME>", cboLMS.SelectedItem.ToString)

            GrpSessionList.Location = New Point(35, 100)
            GrpSessionList.Size = New Point(420, 120)
            GrpSessionList.Visible = True : GrpSessionList.BringToFront()

            chklstboxexportsession.Location = New Point(10, 20)
            chklstboxexportsession.Size = New Point(400, 100)
            chklstboxexportsession.Visible = True : chklstboxexportsession.BringToFront()

            chksessionselectall.Visible = True : chksessionselectall.BringToFront()
            chksessionselectall.Location = New Point(45, 225)
        Else
            lblExportSessionOverridable.Visible = False

            GrpSessionList.Location = New Point(35, 70)
            GrpSessionList.Size = New Point(420, 140)
            GrpSessionList.Visible = True : GrpSessionList.BringToFront()

            chklstboxexportsession.Location = New Point(10, 20)
            chklstboxexportsession.Size = New Point(400, 120)
            chklstboxexportsession.Visible = True : chklstboxexportsession.BringToFront()

            chksessionselectall.Visible = True : chksessionselectall.BringToFront()
            chksessionselectall.Location = New Point(45, 220)

        End If
        ' The list is rebuilt first, and then Select-All is cleared. Setting Checked in code does
        ' not raise Click, so any items that getsessioninfo pre-checked stay checked.
        BindSessions()
        chksessionselectall.Checked = False

        lblUserMessage.Visible = False
        BtnUpdateCancel.Text = "Cancel"
    End Sub

    Private Sub RDBUpdateList_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RDBUpdateList.CheckedChanged
        rdbUpdateListCheckedChanged()
        SetTabPnlUpdateParticipantList()
    End Sub

    ''' <summary>
    ''' Hides the whole session group and brings back the message area. The button is always enabled
    ''' here, since updating the list needs no selection.
    ''' </summary>
    Private Sub rdbUpdateListCheckedChanged()
        btnUpdateParticipant.Text = "Update List"

        ''Group and it's children.
        GrpSessionList.Visible = False : GrpSessionList.SendToBack()
        chklstboxexportsession.Visible = False : chklstboxexportsession.SendToBack()
        chksessionselectall.Visible = False : chksessionselectall.SendToBack()
        lblExportSessionOverridable.Visible = False : lblExportSessionOverridable.SendToBack()

        lblUserMessage.Location = New Point(50, 120)
        lblUserMessage.Size = New Point(400, 100)
        lblUserMessage.Visible = True
        btnUpdateParticipant.Enabled = True

        CheckUpdateParticipatntStatus()
    End Sub

    ''' <summary>
    ''' This selects the first item so the KeyDown toggle has an index to work on. An empty list is
    ''' left with no selection.
    ''' </summary>
    Private Sub chkCourseImport_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCourseImport.GotFocus
        If chkCourseImport.Items.Count > 0 Then
            chkCourseImport.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' For Space, the selected item is flipped, the Select-All and Import checks run against that flipped
    ''' state, and then the item is flipped back, so the checked states end unchanged. With no item
    ''' selected (an empty list), only the checks run, since GetItemChecked(-1) throws.
    ''' </summary>
    Private Sub chkCourseImport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkCourseImport.KeyDown
        If e.KeyCode = Keys.Space AndAlso chkCourseImport.SelectedIndex >= 0 Then
            chkcourseImport_ChangeFlag()
            chkCourseImport_events()
            chkcourseImport_ChangeFlag()
        Else
            ' For every key other than Space, and for Space with no selection, the checks run on
            ' the current checked states.
            chkCourseImport_events()
        End If
    End Sub

    Private Sub chkCourseImport_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkCourseImport.MouseDoubleClick
        chkCourseImport_events()
    End Sub

    Private Sub chkCourseImport_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCourseImport.SelectedIndexChanged
        chkCourseImport_events()
    End Sub

    ''' <summary>
    ''' The first loop only ever clears Select-All, at the first unchecked item; it never sets it.
    ''' The second loop leaves Import enabled once it reaches a checked item, so [unchecked,
    ''' checked] ends enabled and all unchecked ends disabled. An empty list changes neither
    ''' control.
    ''' </summary>
    Private Sub chkCourseImport_events()
        Dim count As Integer = chkCourseImport.Items.Count
        Dim flag As Boolean = True
        Dim i As Integer
        For i = 0 To count - 1
            If chkCourseImport.GetItemChecked(i) = False Then
                chkSelectDeselctAll.Checked = False
                Exit For
            End If
        Next

        For i = 0 To count - 1
            If chkCourseImport.GetItemChecked(i) = True Then
                btnImport.Enabled = True
                Exit For
            Else
                btnImport.Enabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Toggles the checked state of the selected item. The caller must make sure SelectedIndex is
    ''' not -1. The round trip through a string yields the same index number.
    ''' </summary>
    Private Sub chkcourseImport_ChangeFlag()
        If chkCourseImport.GetItemChecked(Convert.ToInt32(chkCourseImport.SelectedIndex.ToString())) = True Then
            chkCourseImport.SetItemChecked(Convert.ToInt32(chkCourseImport.SelectedIndex.ToString()), False)
        ElseIf chkCourseImport.GetItemChecked(Convert.ToInt32(chkCourseImport.SelectedIndex.ToString())) = False Then
            chkCourseImport.SetItemChecked(Convert.ToInt32(chkCourseImport.SelectedIndex.ToString()), True)
        End If
    End Sub

    ''' <summary>
    ''' Applies the box's new state to every course. The Import button follows the box directly, so
    ''' it is enabled even when the list is empty.
    ''' </summary>
    Private Sub chkSelectDeselctAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSelectDeselctAll.Click
        Try
            If chkCourseImport.Items.Count >= 1 Then
                Dim i As Integer
                For i = 0 To chkCourseImport.Items.Count - 1
                    chkCourseImport.SetItemChecked(i, chkSelectDeselctAll.Checked)
                Next
            End If
            If chkSelectDeselctAll.Checked = False Then
                btnImport.Enabled = False
            Else
                btnImport.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try
    End Sub

    ''' <summary>
    ''' Returns to the update panel and re-selects RDBSession. If that button was already checked,
    ''' no CheckedChanged fires, so the session list and its checks are kept rather than rebuilt.
    ''' </summary>
    Private Sub btnBackExportSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackExportSession.Click
        Me.Text = "Update with Integration"
        pnlExportSession.Visible = False
        pnlExportSession.SendToBack()
        PnlUpdateParticipantList.Visible = True
        PnlUpdateParticipantList.BringToFront()
        RDBSession.Checked = True
        SetTabPnlUpdateParticipantList()
    End Sub

    Private Sub btnCancelExportSession_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelExportSession.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Focuses whichever radio button is checked, then applies tab order for the panel. The login
    ''' panel is hidden so it cannot take focus.
    ''' </summary>
    Private Sub SetTabPnlUpdateParticipantList()
        pnlLogin.Hide()
        If RDBUpdateList.Checked = True Then
            RDBUpdateList.Focus()
        End If
        If RDBSession.Checked = True Then
            RDBSession.Focus()
        End If
        settaborder(PnlUpdateParticipantList)
    End Sub

    Private Sub SetTabExportSession()
        settaborder(pnlExportSession)
    End Sub

    ''' <summary>
    ''' Checks or unchecks every session item. The action button is adjusted only when its caption
    ''' shows the export role, so the update mode keeps its button enabled.
    ''' </summary>
    Private Sub chksessionselectall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chksessionselectall.Click
        Try
            If chklstboxexportsession.Items.Count >= 1 Then
                Dim i As Integer
                For i = 0 To chklstboxexportsession.Items.Count - 1
                    chklstboxexportsession.SetItemChecked(i, chksessionselectall.Checked)
                Next
            End If
            If btnUpdateParticipant.Text = "Export" Then
                If chksessionselectall.Checked = False Then
                    btnUpdateParticipant.Enabled = False
                Else
                    btnUpdateParticipant.Enabled = True
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try
    End Sub

    ''' <summary>
    ''' Key presses, double clicks and selection changes all re-sync the session Select-All box and
    ''' the Export button.
    ''' </summary>
    Private Sub chklstboxexportsession_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chklstboxexportsession.KeyPress
        chklstboxexportsession_events()
    End Sub

    Private Sub chklstboxexportsession_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chklstboxexportsession.MouseDoubleClick
        chklstboxexportsession_events()
    End Sub

    Private Sub chklstboxexportsession_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chklstboxexportsession.SelectedIndexChanged
        chklstboxexportsession_events()
    End Sub

    ''' <summary>
    ''' Mirrors chkCourseImport_events for the export list. The button caption decides whether the
    ''' Export button's enabled state is managed here.
    ''' </summary>
    Private Sub chklstboxexportsession_events()
        Dim count As Integer = chklstboxexportsession.Items.Count
        Dim flag As Boolean = True
        Dim i As Integer
        For i = 0 To count - 1
            If chklstboxexportsession.GetItemChecked(i) = False Then
                chksessionselectall.Checked = False
                Exit For
            End If
        Next
        If btnUpdateParticipant.Text = "Export" Then

            'Enable or disable the button on the Export screen.
            EnableDisable_btnUpdateParticipant(count)

        End If
    End Sub

    ''' <summary>
    ''' Enables the button when any of the first count items is checked and disables it when none
    ''' is. A count of 0 leaves the button unchanged. Callers pass Items.Count, since a larger value
    ''' would make GetItemChecked throw.
    ''' </summary>
    Private Sub EnableDisable_btnUpdateParticipant(ByVal count As Integer)
        Dim i As Integer
        For i = 0 To count - 1
            If chklstboxexportsession.GetItemChecked(i) = True Then
                btnUpdateParticipant.Enabled = True
                Exit For
            Else
                btnUpdateParticipant.Enabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the export list from the course's non-excluded sessions. For kFenraRiaDescription,
    ''' a session is listed only if its session info resolves and, unless it is manual, its file
    ''' exists on disk. sessionnonexist starts True for each non-excluded session and is cleared
    ''' when either check fails.
    ''' </summary>
    Public Overloads Sub BindSessions()
        Try
            chklstboxexportsession.Items.Clear()
            Dim iteration As Integer = 0
            Dim sessionnonexist As Boolean = False
            Dim sessionInfo As TTSessionInfo = Nothing

            For Each tsmd As TTSessionMetaData In oCourse.Sessions
                If (tsmd.IsExcluded = False) Then
                    sessionnonexist = True
                    If oDescriptor.LMSDescription = kFenraRiaDescription Then

                        sessionInfo = oCourse.Info.Session(tsmd.RepositoryGUID)

                        If Not IsNothing(sessionInfo) Then
                            If Not tsmd.IsManual AndAlso Not File.Exists(sessionInfo.FilePath) Then
                                sessionnonexist = False
                            End If
                        Else
                            sessionnonexist = False
                        End If
                    End If

                    If sessionnonexist Then
                        Dim obj As New CCBoxItem(tsmd.Name, "Session")
                        chklstboxexportsession.Items.Add(obj)
                        iteration += 1
                    End If
                End If
            Next
            ' iteration counts only real session items. When there is at least one, non-kFenraRia
            ' LMSs also get three "NonSession" totals items. Four sessions with one excluded give
            ' 3 sessions plus 3 totals, so 6 items.
            If (iteration > 0) Then
                If Not oDescriptor.LMSDescription = kFenraRiaDescription Then
                    Dim totalPerformanceItem = New CCBoxItem(Language.DISPLAYTEXT("TotalPerformance"), "NonSession")
                    Dim totalAttendanceItem = New CCBoxItem(Language.DISPLAYTEXT("TotalAttendance"), "NonSession")
                    Dim totalPointsItem = New CCBoxItem(Language.DISPLAYTEXT("TotalPoints"), "NonSession")
                    chklstboxexportsession.Items.Add(totalPerformanceItem)
                    chklstboxexportsession.Items.Add(totalAttendanceItem)
                    chklstboxexportsession.Items.Add(totalPointsItem)
                End If

                If oDescriptor.ChkOverriding Then
                    getsessioninfo()
                End If

                ' The count includes the totals items, so a pre-checked total also enables the
                ' button.
                EnableDisable_btnUpdateParticipant(chklstboxexportsession.Items.Count)
                chksessionselectall.Enabled = True
            Else
                ' With no exportable session, both the button and Select-All are disabled, even if
                ' totals would otherwise apply.
                btnUpdateParticipant.Enabled = False
                chksessionselectall.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try
    End Sub
    ''' <summary>
    ''' Pre-checks saved sessions, but only when the saved course name matches the current course,
    ''' ignoring case and surrounding spaces. SessionNames is split on commas with no trimming, so
    ''' "Quiz 1,Quiz 3" checks those two items if present, while " Quiz 3" with a leading space
    ''' would match nothing.
    ''' </summary>
    Private Sub getsessioninfo()
        Try
            oSessDescriptor = help.getsessionsvalue()
            If Not oSessDescriptor Is Nothing Then
                If oSessDescriptor.CourseName.ToUpper.Trim.ToString = oCourse.Name.ToUpper.Trim.ToString Then
                    Dim sessionName() As String = oSessDescriptor.SessionNames.Split(","c)
                    Dim chksession As Integer = chklstboxexportsession.Items.Count
                    Dim sessioncout As Integer = sessionName.Count
                    Dim i As Integer
                    For i = 0 To sessioncout - 1
                        Dim j As Integer
                        For j = 0 To chksession - 1
                            If (chklstboxexportsession.Items(j).ToString = sessionName(i).ToString) Then
                                chklstboxexportsession.SetItemChecked(j, True)
                            End If
                        Next
                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try
    End Sub

    Public Shared Function isEmail(ByVal inputEmail As String) As Boolean
        Dim strRegex As String = "^([a-zA-Z0-9_\-\.]+)@((\[[0-9]" & "{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-" & "9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$"
        Dim re As New Regex(strRegex)
        If re.IsMatch(inputEmail) Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

End Class
