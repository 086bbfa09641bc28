' Keeps the main form's participant grid and login count in step with the session, and runs the
' poll button through its states. A timer takes queued participants one at a time and puts each
' one in a table row. The row is found through the device-ID map (oGridMap) or a participant-ID
' match, and its Status column holds PNG bytes chosen from the submit status. TogglePolling and
' EndPolling move the button through Accept Logins, Start Polling, Stop Polling and Save, and
' start or stop the countdown and backup timers. UpdatePartGrid rebuilds the whole table while
' bInitializingParticipantGrid is set, which makes FindPartMatch return -1 and holds back the
' completed-tests label until the end. QueueEvent only enqueues progress events, and oUpdateTimer
' processes them on its tick.
Option Explicit On

Imports Lorvonia.TTSessionLibrary.PublicMethods
Imports Lorvonia.TTSessionLibrary.ResponseAnalysis
Imports TorleVia.ControlModule
Imports TorleVia.frmRespOptions
Imports System.IO
Imports Lorvonia.TTSessionLibrary
Imports Microsoft.Win32
Imports TorleVia.CustomImage

Partial Public Class frmMain
    Inherits TPForm

#Region "Helper Page Functions"
    ''' <summary>
    ''' Clicking the received-tests label opens the progress monitor on its overall-progress panel.
    ''' </summary>
    Private Sub lblTestsReceivedData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTestsReceivedData.Click
        ShowProgressMonitor(frmProgressMonitor.ActivePanel.OverallProgress)
    End Sub
    ''' <summary>
    ''' Reuses the form held in m_ofrmProgress once it exists. On later calls it restores the form
    ''' from minimized, brings it forward and switches to the requested panel, instead of creating a
    ''' second monitor.
    ''' </summary>
    Private Sub ShowProgressMonitor(ByVal eActivePanel As frmProgressMonitor.ActivePanel)
        If m_ofrmProgress Is Nothing Then
            m_ofrmProgress = New frmProgressMonitor(eActivePanel)
            m_ofrmProgress.Show()
        Else
            If m_ofrmProgress.WindowState = FormWindowState.Minimized Then
                m_ofrmProgress.WindowState = FormWindowState.Normal
            End If
            m_ofrmProgress.BringToFront()
            m_ofrmProgress.DisplayPanel(eActivePanel)
        End If

    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button both open help through the same call.
    ''' </summary>
    Private Sub mnuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click
        TKShowBar.DisplayHelp()
    End Sub
    Private Sub btnHelp_Click() Handles btnHelp.ButtonClicked
        TKShowBar.DisplayHelp()
    End Sub

    ''' <summary>
    ''' The integrations menu is enabled only while the poll button shows the literal text "Accept
    ''' Logins", which TogglePolling and EndPolling set for the idle state. The test is on the
    ''' caption, so those captions and this string must stay identical.
    ''' </summary>
    Private Sub mnuTools_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTools.DropDownOpening
        If btnPoll.ButtonText = "Accept Logins" Then
            Me.mnuIntegrations.Enabled = True
        Else
            Me.mnuIntegrations.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Empties the whole queue on each tick. Peek leaves the participant at the head until Dequeue
    ''' hands it to AddParticipantToGrid. A NoSubmit participant first has its device unregistered
    ''' and its login removed from the count, and is then still added. Its NoSubmit status falls to
    ''' the default image in GetReceivedStatus.
    ''' </summary>
    Private Sub oUpdateGridTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oUpdateGridTimer.Tick
        While qParticipants.Count > 0
            If CheckRemoveParticipant(qParticipants.Peek) = True Then
                RemoveDeviceIDFromParticipantList(qParticipants.Peek)
                ProcessLogoutCount(qParticipants.Peek.AssignedDeviceID)
            End If
            AddParticipantToGrid(qParticipants.Dequeue)
        End While
    End Sub

    ''' <summary>
    ''' Scans column 0 (ParticipantID) row by row and returns the first exact match, or -1. During a
    ''' full rebuild it always returns -1. It also returns -1 for a missing participant or an empty
    ''' ID, so rows without an ID are never merged by this search.
    ''' </summary>
    Private Function FindPartMatch(ByVal oParticipant As TTParticipant) As Integer
        'find part row matching participant
        If bInitializingParticipantGrid Then Return -1
        If oParticipant Is Nothing OrElse oParticipant.ID = "" Then Return -1

        For i As Integer = 0 To ParticipantData.Rows.Count - 1
            If ParticipantData.Rows(i)(0).ToString() = oParticipant.ID Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' adds a participant to the grid and updates the completed tests count
    ''' </summary>
    ''' <param name="oPart"> a quiz participant </param>
    Public Sub AddParticipantToGrid(ByVal oPart As TTParticipant)
        Dim iIndex As Integer
        ' Picks the target row. A mapped device ID reuses its row. An unmapped device ID reuses a
        ' participant-ID match, or else appends a blank row and maps it. With no device ID, a
        ' match is reused or an unmapped row is appended. Example: participant "P7" arrives on new
        ' device "2B" while "P7" sits in row 3; it gets row 3, and "2B" is not added to oGridMap.
        Dim sDeviceID As String = GetParticipantDeviceID(oPart)
        If sDeviceID <> "" Then
            If oGridMap.ContainsKey(sDeviceID) Then
                iIndex = oGridMap(sDeviceID)
            Else
                Dim iExistingPartIndex As Integer = FindPartMatch(oPart)
                If iExistingPartIndex >= 0 Then
                    iIndex = iExistingPartIndex
                Else
                    ' The five empty strings fill columns 0 to 4, and the Status byte-array column
                    ' stays null until the status image is written below.
                    Dim oRow As DataRow = ParticipantData.Rows.Add("", "", "", "", "")
                    ' The index comes from the table's Rows collection, so it does not move when
                    ' the grid's view is sorted. Grid row positions do move.
                    iIndex = ParticipantData.Rows.IndexOf(oRow)
                    oGridMap.Add(sDeviceID, iIndex)
                End If
            End If
        Else
            Dim iExistingPartIndex As Integer = FindPartMatch(oPart)
            If iExistingPartIndex >= 0 Then
                iIndex = iExistingPartIndex
            Else
                Dim oRow As DataRow = ParticipantData.Rows.Add("", "", "", "", "")
                iIndex = ParticipantData.Rows.IndexOf(oRow)
            End If
        End If

        ' The ID is always overwritten, so a row found by device ID takes on the incoming
        ' participant's ID.
        ParticipantData.Rows(iIndex)(0) = oPart.ID
        ' The device ID is shown only for an assigned device or a participant with exactly one
        ' device. Otherwise the cell is blanked even when sDeviceID is not empty.
        If (oPart.AssignedDeviceID IsNot Nothing AndAlso oPart.AssignedDeviceID.Length > 0) OrElse oPart.DeviceCount = 1 Then
            ParticipantData.Rows(iIndex)(1) = ValidateString(sDeviceID)
        Else
            ParticipantData.Rows(iIndex)(1) = ""
        End If
        ParticipantData.Rows(iIndex)(2) = ValidateString(oPart.FirstName)
        ParticipantData.Rows(iIndex)(3) = ValidateString(oPart.LastName)
        ParticipantData.Rows(iIndex)(4) = ValidateString(oPart.Userinfo)

        ' GetReceivedStatus writes tooltips on the grid row that shows this table row, if any.
        ' It also counts a login for pending participants, so a rebuild of this row can raise the
        ' login count.
        ParticipantData.Rows(iIndex)(5) = GetReceivedStatus(oPart, iIndex)
        ' Skipped during a rebuild; UpdatePartGrid sets this label once after all rows are added.
        If bInitializingParticipantGrid = False Then
            lblTestsReceivedData.Text = My.Resources.Main.CompletedTests & " " & m_oSession.CompletedTests
        End If

    End Sub
    ''' <summary>
    ''' True exactly when the participant's status is NoSubmit.
    ''' </summary>
    Private Function CheckRemoveParticipant(ByVal oPart As TTParticipant) As Boolean
        If oPart.TestSubmitStatus = TTSubmitStatus.NoSubmit Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' The ID is passed through LTrimZeros before it is checked against oPListExistingDeviceIDs.
    ''' The participant lookup and Unregister then use the ID unchanged. A device found in that
    ''' existing list is never unregistered here.
    ''' </summary>
    Private Sub RemoveDeviceIDFromParticipantList(ByVal oPart As TTParticipant)
        Dim deviceID As String = GetParticipantDeviceID(oPart)
        If m_ofrmMain.oPListExistingDeviceIDs.Contains(Lorvonia.TTSessionLibrary.PublicMethods.LTrimZeros(deviceID)) = False Then
            If m_oSession.ParticipantList.Participants(deviceID) IsNot Nothing Then
                m_oSession.ParticipantList.Participants(deviceID).Unregister(deviceID)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the grid row that is bound to a given table row. It first tries the same position,
    ''' which matches while the view is unsorted, and then compares DataRow references across all
    ''' grid rows. Example: sorted by status, table row 2 may be shown at grid row 0; the fast check
    ''' fails on the reference and the scan returns grid row 0. An out-of-range index or an unbound
    ''' row gives Nothing.
    ''' </summary>
    Private Function GetGridRowForDataRow(ByVal Index As Integer) As DataGridViewRow
        If Index < 0 OrElse Index >= ParticipantData.Rows.Count Then Return Nothing
        Dim oDataRow As DataRow = ParticipantData.Rows(Index)
        ' Unsorted, the grid row has the table row's index; sorted, it is looked for.
        If Index < dgvParticipants.Rows.Count Then
            Dim oSame As DataRowView = TryCast(dgvParticipants.Rows(Index).DataBoundItem, DataRowView)
            If oSame IsNot Nothing AndAlso oSame.Row Is oDataRow Then Return dgvParticipants.Rows(Index)
        End If
        For Each oGridRow As DataGridViewRow In dgvParticipants.Rows
            Dim oView As DataRowView = TryCast(oGridRow.DataBoundItem, DataRowView)
            If oView IsNot Nothing AndAlso oView.Row Is oDataRow Then Return oGridRow
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Chooses the status image. SubmitValid gives ilComplete(1) and SubmitInvalid gives
    ''' ilInvalid(1). InProgress gives ilComplete(3) while logins are accepted and ilComplete(4)
    ''' otherwise, and any other status gives ilComplete(0). Tooltips are written only when a bound
    ''' grid row exists, and the statuses that set none leave any earlier tooltip in place.
    ''' </summary>
    Private Function GetReceivedStatus(ByVal oParticipant As TTParticipant, Optional ByVal Index As Integer = 0) As Byte()
        Dim oImage As System.Drawing.Image
        Dim ms As New MemoryStream()
        Dim oGridRow As DataGridViewRow = GetGridRowForDataRow(Index)

        Select Case oParticipant.TestSubmitStatus
            Case TTSubmitStatus.SubmitValid
                oImage = ilComplete.Images(1)
                If oGridRow IsNot Nothing Then oGridRow.Cells(5).ToolTipText = "Test Received"
            Case TTSubmitStatus.SubmitInvalid
                oImage = ilInvalid.Images(1)
            Case TTSubmitStatus.InProgress
                If ResponseDevices.PollingState = TTPollingState.AcceptingLogins Then
                    oImage = ilComplete.Images(3)
                    If oGridRow IsNot Nothing Then oGridRow.Cells(5).ToolTipText = "Logged In"
                    ' ProcessLoginCount raises the count only the first time a device ID is seen,
                    ' so repeated rebuilds of the same InProgress row count it once.
                    ProcessLoginCount(oParticipant.AssignedDeviceID)
                Else
                    oImage = ilComplete.Images(4)
                    If oGridRow IsNot Nothing Then oGridRow.Cells(5).ToolTipText = "In Progress"
                    ProcessLoginCount(oParticipant.AssignedDeviceID)
                End If
            Case Else
                oImage = ilComplete.Images(0)
        End Select
        ' The image is returned as PNG bytes because the Status column is typed Byte(), which the
        ' bound grid shows as an image.
        oImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
        oImage.Dispose()
        Return ms.ToArray()
    End Function

    ''' <summary>
    ''' The sort is cleared first so the view does not keep sorting on a column that is about to be
    ''' removed. The six columns are then defined in a fixed order that is relied on by position:
    ''' AddParticipantToGrid writes cells 0 to 5, GetReceivedStatus sets tooltips on cell 5, and
    ''' UpdatePartGrid sizes columns by index. Columns given no type default to String.
    ''' </summary>
    Private Sub InitializeParticipantData()
        ParticipantData.DefaultView.Sort = ""
        ParticipantData.Columns.Clear()
        ParticipantData.Rows.Clear()

        ParticipantData.Columns.Add("ParticipantID", System.Type.GetType("System.String"))
        ParticipantData.Columns.Add("DeviceID")
        ParticipantData.Columns.Add("FirstName")
        ParticipantData.Columns.Add("LastName")
        ParticipantData.Columns.Add("UserID")
        ParticipantData.Columns.Add("Status", System.Type.GetType("System.Byte[]"))
    End Sub

    ''' <summary>
    ''' A full rebuild runs in order: title, fresh table, cleared map, every participant re-added,
    ''' grid bound, columns sized, label updated. Because the flag makes FindPartMatch return -1,
    ''' rows merge only through device IDs. Participants without a device ID each get their own row.
    ''' </summary>
    Private Sub UpdatePartGrid()
        bInitializingParticipantGrid = True

        ' An anonymous session takes precedence. An auto list, or a list with an empty name, comes
        ' next; otherwise the list's own name is used.
        If m_oSession.IsAnonymous Then
            gbPartList.Text = My.Resources.Main.AnonymousList

        ElseIf m_oSession.IsAutoList = True Or m_oSession.ParticipantList.Name = "" Then
            gbPartList.Text = My.Resources.Main.AutoList
        Else
            Dim sListName As String
            sListName = m_oSession.ParticipantList.Name
            ' Example: a 75-character name becomes its first 60 characters followed by "..." and
            ' five spaces.
            If sListName.Length > 60 Then
                sListName = sListName.Substring(0, 60)
                sListName = sListName & "...     "
            End If

            gbPartList.Text = sListName
        End If

        InitializeParticipantData()   'set up data columns in table

        ' The map holds table row indexes, which InitializeParticipantData has just discarded, so
        ' it must be cleared together with the table.
        oGridMap.Clear()
        For Each oPart As TTParticipant In m_oSession.ParticipantList.Participants
            AddParticipantToGrid(oPart)
        Next

        ' Binding happens after the table is filled, so the rows already exist when the grid takes
        ' the source.
        dgvParticipants.DataSource = ParticipantData

        ' Columns are sized only when binding produced all six, since each is addressed by index.
        ' Column 0 holds the ID and is hidden.
        If Me.dgvParticipants.ColumnCount >= 6 Then
            dgvParticipants.Columns(0).Visible = False     'hide ID column
            dgvParticipants.Columns(1).Width = 90    'device ID
            dgvParticipants.Columns(2).Width = 86   'first name
            dgvParticipants.Columns(3).Width = 86  'last name
            dgvParticipants.Columns(4).Width = 69  'user ID
            dgvParticipants.Columns(5).Width = Math.Max(50, dgvParticipants.Columns(5).MinimumWidth)  'status (not below its minimum, which Mono refuses)
            dgvParticipants.Columns(5).SortMode = DataGridViewColumnSortMode.Automatic

        End If

        lblTestsReceivedData.Text = My.Resources.Main.CompletedTests & " " & m_oSession.CompletedTests
        bInitializingParticipantGrid = False
    End Sub

    ''' <summary>
    ''' Records a device ID in aLogins and raises iLoggedIn only if the ID is not already there. The
    ''' label is refreshed on every call, whether or not the count changed.
    ''' </summary>
    Private Sub ProcessLoginCount(ByVal sDeviceID As String)
        Dim bFound As Boolean = False
        If aLogins IsNot Nothing Then
            For i As Integer = 0 To UBound(aLogins)
                If aLogins(i) = sDeviceID Then
                    bFound = True
                    Exit For
                Else
                    Continue For
                End If
            Next i
        Else
            ' ReDim to -1 makes an empty array whose UBound is -1. The append below then grows it
            ' to one entry at index 0.
            ReDim aLogins(-1)
        End If


        If Not bFound Then
            ' aLogins holds distinct device IDs, and iLoggedIn rises only the first time an ID is
            ' seen. For example, with aLogins = {"1A"} and sDeviceID "2B", the array grows to two
            ' entries and iLoggedIn goes from 1 to 2. Seeing "1A" again changes nothing.
            ReDim Preserve aLogins(UBound(aLogins) + 1)
            aLogins(UBound(aLogins)) = sDeviceID
            iLoggedIn += 1
        End If

        lblLoginsData.Text = CStr(iLoggedIn)
    End Sub

    ''' <summary>
    ''' Reverses ProcessLoginCount and decrements only when the ID is present, so a logout for a
    ''' device never counted leaves iLoggedIn unchanged. Example: aLogins = {"1A","2B"} and
    ''' sDeviceID "1A" give {"2B"}, and iLoggedIn goes from 2 to 1.
    ''' </summary>
    Private Sub ProcessLogoutCount(ByVal sDeviceID As String)
        Dim bFound As Boolean = False
        If aLogins IsNot Nothing Then
            For i As Integer = 0 To UBound(aLogins)
                If aLogins(i) = sDeviceID Then
                    bFound = True
                    Exit For
                Else
                    Continue For
                End If
            Next i
        End If

        If bFound Then
            ' Arrays cannot drop an element in place, so the array is copied into an ArrayList.
            ' The first matching entry is removed there and a String() is rebuilt; entries are
            ' distinct, so one removal clears the ID.
            Dim oTempList As New ArrayList(aLogins)
            oTempList.Remove(sDeviceID)
            aLogins = DirectCast(oTempList.ToArray(GetType(String)), String())
            iLoggedIn -= 1
        End If

        lblLoginsData.Text = CStr(iLoggedIn)
    End Sub

    ''' <summary>
    ''' Acts only on body cells in column index 4, and only while not polling. It reads the device
    ''' ID from column 1, trims leading zeros and upper-cases it. A blank device cell gives "" and
    ''' nothing happens.
    ''' </summary>
    Private Sub dgvParticipants_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvParticipants.CellMouseClick
        If e.RowIndex = -1 Then
            Return
        End If
        If e.ColumnIndex = 4 AndAlso Not ResponseDevices.IsPolling Then
            Dim sDeviceID As String = Lorvonia.TTSessionLibrary.PublicMethods.LTrimZeros(dgvParticipants.Rows(e.RowIndex).Cells(1).Value.ToString()).ToUpper()
            If sDeviceID <> "" Then
                Dim oPart As TTParticipant = m_oSession.ParticipantList.CheckAddParticipant(sDeviceID)

                ' The validation dialog opens only for a participant that has responses and an
                ' invalid submission.
                If oPart.ResponseCount > 0 Then
                    If oPart.TestSubmitStatus = TTSubmitStatus.SubmitInvalid Then
                        Dim ofrmValidate As New frmValidateVersion(oPart)
                        ofrmValidate.ShowDialog()
                        ofrmValidate.Dispose()
                        ' A full rebuild follows the dialog so every row's status image reflects
                        ' any change made there.
                        UpdatePartGrid()
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True as soon as any grid row's cell in the column has a Tag other than
    ''' "NOTRECEIVED". A grid with no rows returns False.
    ''' </summary>
    Private Function ColumnContainsData(ByVal ColumnIndex As Integer) As Boolean
        Dim i As Integer
        For i = 0 To dgvParticipants.Rows.Count - 1
            If dgvParticipants.Rows(i).Cells(ColumnIndex).Tag <> "NOTRECEIVED" Then
                Return True
            End If
        Next
        Return False
    End Function
    Private Sub dgvParticipants_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvParticipants.CellMouseDoubleClick
    End Sub

    Private Sub dgvParticipants_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvParticipants.CellMouseEnter
        If Not ResponseDevices.IsPolling() Then
            If e.RowIndex >= 0 AndAlso e.ColumnIndex = 4 Then
                If dgvParticipants.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag IsNot Nothing Then
                    If dgvParticipants.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString.ToUpper = "INVALID" Then
                    End If
                End If
            End If
        End If

    End Sub
    Private Sub dgvParticipants_CellMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvParticipants.CellMouseLeave
        If Not ResponseDevices.IsPolling() Then
            If e.RowIndex >= 0 AndAlso e.ColumnIndex = 4 Then
                If dgvParticipants.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag IsNot Nothing Then
                    If dgvParticipants.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString.ToUpper = "INVALID" Then
                    End If
                End If
            End If
        End If

    End Sub
    Public Sub ToggleInvalidTestButtons()
        If ResponseDevices.IsPolling Then
            For Each row As DataGridViewRow In dgvParticipants.Rows
                If row.Cells(4).Tag IsNot Nothing Then
                    If row.Cells(4).Tag.ToString.ToUpper = "INVALID" Then
                    End If
                End If
            Next
        Else
            For Each row As DataGridViewRow In dgvParticipants.Rows
                If row.Cells(4).Tag IsNot Nothing Then
                    If row.Cells(4).Tag.ToString.ToUpper = "INVALID" Then
                    End If
                End If
            Next
        End If

    End Sub
    Private Sub dgvParticipants_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvParticipants.ColumnHeaderMouseClick

    End Sub

    Private Sub dgvParticipants_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvParticipants.DataBindingComplete

    End Sub
#End Region
#Region "Polling Page Functions"

    ''' <summary>
    ''' The backup timer starts when polling opens and is stopped only in EndPolling. Each tick
    ''' writes the session file.
    ''' </summary>
    Private WithEvents oBackupTimer As Timer

#Region "Polling Button Logic"
    ''' <summary>
    ''' Ignores a click that comes less than 500 ms after the last accepted one; for example, a
    ''' second click 0.3 s later is dropped. dClickTime starts as Nothing, so the first click always
    ''' passes. picPoll shares the same field.
    ''' </summary>
    Private Sub btnPoll_ButtonClicked() Handles btnPoll.ButtonClicked
        If dClickTime <> Nothing Then
            Dim oSpan As TimeSpan = Now - dClickTime
            Dim oMinInterval As TimeSpan = New TimeSpan(days:=0, hours:=0, minutes:=0, seconds:=0, milliseconds:=500)
            If oSpan < oMinInterval Then
                Return
            End If
        End If

        dClickTime = Now
        TogglePolling()
    End Sub

    ''' <summary>
    ''' Same debounce as the poll button. Because both use dClickTime, a click on one followed
    ''' within 500 ms by a click on the other counts once.
    ''' </summary>
    Private Sub picPoll_Click() Handles picPoll.ButtonClicked
        If dClickTime <> Nothing Then
            Dim oSpan As TimeSpan = Now - dClickTime
            Dim oMinInterval As TimeSpan = New TimeSpan(days:=0, hours:=0, minutes:=0, seconds:=0, milliseconds:=500)
            If oSpan < oMinInterval Then
                Return
            End If
        End If

        dClickTime = Now
        TogglePolling()
    End Sub
    Private Sub TogglePolling()
        ' A zero TimeSpan, compared below to tell whether a test duration was set.
        Dim runDuration As New TimeSpan

        ' Before any login, a session needs at least one RF receiver and one question. Once
        ' bResetSessionPrompt is set, the user chooses: StartNew resets the session,
        ' ContinueCurrent marks logged in, and Cancel does nothing. Either way that opens login
        ' polling, StartNew only if HasLoggedIn is now true. Every path here exits, so the menu
        ' updates at the end are skipped.
        If Not HasLoggedIn Then
            If g_oResponseSource.ChannelManager.RFReceivers.Count = 0 OrElse
                      m_oSession.QuestionCount = 0 Then
                CYVIRO.DradaVan.ShowForm("Self-Paced Polling requires a Question List and RF Receiver in order to begin the session.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Exit Sub
            End If
            If bResetSessionPrompt Then
                Dim Result As frmOpenSession.Result = frmOpenSession.ShowForm()
                If Result = frmOpenSession.Result.StartNew Then
                    ResetSession(True)
                    ShowPollMenu()

                    ' Login polling opens only if HasLoggedIn is true at this point. Otherwise the
                    ' button is left as it was.
                    If HasLoggedIn Then
                        btnPoll.ButtonImage = My.Resources.startPoll_32
                        picPoll.ButtonImage = My.Resources.startPoll_32
                        btnPoll.ButtonText = My.Resources.Main.StartPolling
                        picPoll.ButtonText = My.Resources.Main.StartPolling
                        OpenLoginPolling()
                        ResponseDevices.PollingState = TTPollingState.AcceptingLogins
                    End If
                    Exit Sub
                ElseIf Result = frmOpenSession.Result.Cancel Then

                    Exit Sub
                ElseIf Result = frmOpenSession.Result.ContinueCurrent Then
                    HasLoggedIn = True
                    btnPoll.ButtonImage = My.Resources.startPoll_32
                    picPoll.ButtonImage = My.Resources.startPoll_32
                    btnPoll.ButtonText = My.Resources.Main.StartPolling
                    picPoll.ButtonText = My.Resources.Main.StartPolling
                    OpenLoginPolling()
                    ResponseDevices.PollingState = TTPollingState.AcceptingLogins
                    Exit Sub

                End If
            Else
                ShowPollMenu()
                If HasLoggedIn Then
                    btnPoll.ButtonImage = My.Resources.startPoll_32
                    picPoll.ButtonImage = My.Resources.startPoll_32
                    btnPoll.ButtonText = My.Resources.Main.StartPolling
                    picPoll.ButtonText = My.Resources.Main.StartPolling
                    OpenLoginPolling()
                    ResponseDevices.PollingState = TTPollingState.AcceptingLogins
                Else
                    ' The idle state sets the exact "Accept Logins" caption that
                    ' mnuTools_DropDownOpening compares against.
                    btnPoll.ButtonImage = My.Resources.acceptLogins_32
                    picPoll.ButtonImage = My.Resources.acceptLogins_32
                    btnPoll.ButtonText = "Accept Logins"
                    picPoll.ButtonText = "Accept Logins"
                    EndPolling()
                    ResponseDevices.PollingState = TTPollingState.PollingClosed
                End If
                Exit Sub

            End If

        End If

        ' From AcceptingLogins, polling opens when the session has versions or questions. A
        ' question-list source of "Acuity" always enforces the roster and refuses new devices.
        ' Otherwise enforcement follows TKEnforceParticipantList, and AcceptNewDevices is its
        ' opposite.
        If ResponseDevices.PollingState = TTPollingState.AcceptingLogins Then

            If m_oSession IsNot Nothing AndAlso (m_oSession.VersionCount > 0 Or m_oSession.QuestionCount > 0) Then
                If m_oSession.QuestionListSource("lmsname") = "Acuity" Then
                    m_oSession.ParticipantList.EnforceParticipantList = True
                    m_oSession.AcceptNewDevices = False
                Else
                    m_oSession.ParticipantList.EnforceParticipantList = g_oSettings.TKEnforceParticipantList
                    m_oSession.AcceptNewDevices = Not g_oSettings.TKEnforceParticipantList
                End If

                btnPoll.ButtonImage = My.Resources.stopPoll_32
                btnPoll.ButtonText = My.Resources.Main.StopPolling
                picPoll.ButtonImage = My.Resources.stopPoll_32
                picPoll.ButtonText = My.Resources.Main.StopPolling

                ' The countdown starts when a duration differs from zero or an end time is set.
                ' With an end time, pausing is disabled. Example: duration zero with an end time
                ' set starts the timer and disables the pause button.
                If oTestDuration <> runDuration OrElse oTestEndTime <> Nothing Then
                    oTimer.Start()
                    bTimerCounting = True
                    btnSetTimer.ButtonImage = My.Resources.PauseTimer
                    If oTestEndTime <> Nothing Then
                        bPauseTimerEnabled = False
                        btnSetTimer.Disable()
                        picTimer.Image = My.Resources.PauseTimerDisabled_Large
                    Else
                        bPauseTimerEnabled = True
                        picTimer.Image = My.Resources.PauseTimerNormal_Large
                    End If

                End If
                oBackupTimer.Start()
                ResponseDevices.PollingState = TTPollingState.PollingOpen

                ' When login polling was open, the devices switch to test start instead of
                ' starting a new poll. The flag is cleared so that a later open uses PollTest.
                If bLoginPollingOpen Then
                    bLoginPollingOpen = False
                    ResponseDevices.ToggleTestStart(True)
                Else
                    ResponseDevices.PollTest(m_oSession, True)


                End If


                ' After polling has opened once, the pre-login path asks whether to start a new
                ' session or continue.
                bResetSessionPrompt = True


                ' Question start times are stamped only while m_bSetQuestionStartTime is set, so
                ' reopening polling keeps the earlier start times.
                If m_bSetQuestionStartTime Then
                    SetQuestionStartTime()
                    m_bSetQuestionStartTime = False
                End If

                m_oSession.AddEvent(m_QuestionListName & " polling opened", Now, Nothing)

            Else
                MessageBox.Show(My.Resources.Main.LoadAnswerKeyBeforePoll, "DraleZa")
            End If
        ElseIf ResponseDevices.PollingState = TTPollingState.PollingOpen Then
            ' PollingOpen moves to closing.
            EndPolling()
        ElseIf ResponseDevices.PollingState = TTPollingState.PollingClosed Then
            ' PollingClosed means the button shows Save, so this click saves the session.
            SaveSession(False)
        End If

        ' Save, reset and settings are disabled while polling is open, and continue-prior is
        ' enabled only when polling is closed.
        mnuSaveAnsKeySession.Enabled = (ResponseDevices.PollingState <> TTPollingState.PollingOpen)
        mnuResetAnsKeySession.Enabled = (ResponseDevices.PollingState <> TTPollingState.PollingOpen)
        mnuContinuePriorSession.Enabled = (ResponseDevices.PollingState = TTPollingState.PollingClosed)

        mnuSettings.Enabled = (ResponseDevices.PollingState <> TTPollingState.PollingOpen)

    End Sub

    ''' <summary>
    ''' Stops the devices, then stamps every question with one end time and chooses the next state.
    ''' A session with responses or responders moves to Save. Any other session returns to Accept
    ''' Logins and clears HasLoggedIn and the reset prompt, so the next click starts over without
    ''' asking. Both paths set PollingClosed.
    ''' </summary>
    Private Sub EndPolling()
        ResponseDevices.EndPolling()

        SetQuestionEndTime()
        If m_oSession IsNot Nothing AndAlso (m_oSession.HasResponses OrElse _
            m_oSession.ResponderCount > 0) Then
            btnPoll.ButtonImage = My.Resources.save_32
            picPoll.ButtonImage = My.Resources.save_32
            btnPoll.ButtonText = My.Resources.Main.Save
            picPoll.ButtonText = My.Resources.Main.Save
            ResponseDevices.PollingState = TTPollingState.PollingClosed
        Else
            bResetSessionPrompt = False
            btnPoll.ButtonImage = My.Resources.acceptLogins_32
            picPoll.ButtonImage = My.Resources.acceptLogins_32
            btnPoll.ButtonText = "Accept Logins"
            picPoll.ButtonText = "Accept Logins"
            HasLoggedIn = False
            ResponseDevices.PollingState = TTPollingState.PollingClosed
        End If

        ' Clears the duration and end time and restores the timer buttons. CalculateTimeRemaining
        ' runs before oTimer stops.
        oTestDuration = Nothing
        oTestEndTime = Nothing
        bTimerSet = False
        picTimer.Image = My.Resources.SetTimer_Large
        btnSetTimer.ButtonImage = My.Resources.timer_32
        btnSetTimer.Enable()

        bPauseTimerEnabled = True
        CalculateTimeRemaining()
        oTimer.Stop()
        bTimerCounting = False
        ' The backup timer stops first, then one last backup is written directly.
        oBackupTimer.Stop()

        BackupSessionData()

        m_oSession.AddEvent(m_QuestionListName & " polling closed", Now, Nothing)
    End Sub

    ''' <summary>
    ''' The file name is appended to ActiveSessionPath by plain concatenation, so that path has to
    ''' end with a directory separator for the file to land inside it.
    ''' </summary>
    Public Function BackupSessionData() As Boolean
        m_oSession.SaveFile(Lorvonia.Repository.Repository.ActiveSessionPath & "TTSession.xml")
    End Function

    Private Sub oBackupTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oBackupTimer.Tick
        BackupSessionData()
    End Sub

    ''' <summary>
    ''' One timestamp is taken before the loop, so every question gets the identical start time. A
    ''' session that is Nothing or has no questions changes nothing.
    ''' </summary>
    Private Sub SetQuestionStartTime()
        Dim oNow = Now
        If m_oSession IsNot Nothing Then
            For i As Integer = 0 To m_oSession.QuestionCount - 1
                Dim oQuestion As TTQuestion = m_oSession.Question(i)
                oQuestion.StartTime = oNow
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Mirrors SetQuestionStartTime with a single shared end time for all questions.
    ''' </summary>
    Private Sub SetQuestionEndTime()
        Dim oNow = Now
        If m_oSession IsNot Nothing Then
            For i As Integer = 0 To m_oSession.QuestionCount - 1
                Dim oQuestion As TTQuestion = m_oSession.Question(i)
                oQuestion.EndTime = oNow
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Only enqueues, and Nothing is ignored. The work happens when oUpdateTimer next ticks and
    ''' calls ProcessEvent.
    ''' </summary>
    Public Sub QueueEvent(oProgress As AKProgress)
        If oProgress Is Nothing Then Exit Sub
        oEventQueue.Enqueue(oProgress)
    End Sub

    ''' <summary>
    ''' Drains the queue on each tick. If ProcessEvent throws, the rest of the drain stops for this
    ''' tick and the remaining events wait for the next one. The event that threw has already been
    ''' dequeued and is not retried.
    ''' </summary>
    Private Sub oUpdateTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oUpdateTimer.Tick
        Try
            If Me.IsDisposed Then Exit Sub
            While oEventQueue.Count > 0
                ProcessEvent(oEventQueue.Dequeue)
            End While

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only UpdateFeedback events lead to a call. Events of any other type are dequeued and
    ''' dropped.
    ''' </summary>
    Private Sub ProcessEvent(oProgress As AKProgress)
        If Me.IsDisposed Then Exit Sub
        If oProgress Is Nothing Then Exit Sub

        Select Case oProgress.ProgressType
            Case AKProgressType.UpdateFeedback
                UpdateFeedback(True)
        End Select

    End Sub
#End Region

#End Region

#Region "Timer Page Functions"

    ''' <summary>
    ''' The test countdown timer. TogglePolling starts it when a duration or end time exists, and
    ''' EndPolling stops it.
    ''' </summary>
    Private WithEvents oTimer As Timer
#End Region

End Class
