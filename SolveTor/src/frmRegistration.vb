' Shows a participant list in a ten-row grid so that each participant can be paired with a
' response device while polling runs. The constructor takes the list and the response source. On
' load the grid gets its ten rows, CheckParticipants filters the list, PopulateInternalPages
' splits it into pages of ten and ShowNewPage writes the current page into the grid. After
' TogglePolling raises StartPolling with the form itself, each incoming Response goes to
' SetDevice, where a keypad digit picks a grid row and the sending device ID is assigned to that
' row's participant. The back and forward buttons wrap around the pages, and each row's color
' follows whether its device column is filled.
Option Explicit On

Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTResponseSources
Public Class frmRegistration : Inherits CYVIRO.TTForm
    Implements TTPollingObject

    ''' <summary>
    ''' Caption for the message forms that TogglePolling shows.
    ''' </summary>
    Const APPNAME As String = "DraleZa"
    Friend m_oSession As TTSession
    ''' <summary>
    ''' These events, with the Response method, form the polling contract: StartPolling hands this
    ''' form to a listener, and responses then arrive through Response until EndPolling is raised.
    ''' </summary>
    Public Event EndPolling() Implements TTPollingObject.EndPolling
    Public Event StartPolling(ByVal PollingObject As TTPollingObject) Implements TTPollingObject.StartPolling

    ''' <summary>
    ''' Response source given to the constructor; TogglePolling checks it before it will start
    ''' polling.
    ''' </summary>
    Private _RS As TTResponseSource

    'DIRTY BIT
    Private bIsDirty As Boolean

    'Variables
    Private oPartList As TTParticipantList
    ''' <summary>
    ''' Participants that passed CheckParticipants, kept in their original order; the list is
    ''' rebuilt on every call.
    ''' </summary>
    Private oList As List(Of TTParticipant)
    ''' <summary>
    ''' Pages of at most ten participants, where page k holds oList items 10k to 10k+9; the grid
    ''' always shows oPagesList(iCurrentPage).
    ''' </summary>
    Private oPagesList As List(Of List(Of TTParticipant))
    ''' <summary>
    ''' Index into oPagesList; ChangePage keeps it between 0 and Count - 1, and LoadParticipantList
    ''' resets it to 0.
    ''' </summary>
    Private iCurrentPage As Integer
    Private iPartsMatchedCount As Integer
    Private bCurrentSessionList As Boolean
    ''' <summary>
    ''' Participants skipped for having no ID or no name data at all; created once in the
    ''' constructor and added to by each CheckParticipants call.
    ''' </summary>
    Private oNoNameParts As List(Of TTParticipant)

    Private _BulletStyle As eBulletStyle
    ''' <summary>
    ''' Backing field for IsPolling; TogglePolling sets it after raising the matching event.
    ''' </summary>
    Private _IsPolling As Boolean

#Region "Events"

    Private Sub frmRegistration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Raised on every close, even if polling never started, so any listener is told to stop.
        RaiseEvent EndPolling()

    End Sub

    Private Sub frmRegistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The ten rows must exist before LoadParticipantList runs, because ClearPage and
        ' ShowNewPage index rows 0 to 9 directly.
        InitializeGrid()
        ' Both navigation buttons stay disabled unless LoadParticipantList finds more than one
        ' page.
        btnBack.Enabled = False
        btnForward.Enabled = False

        LoadParticipantList()
    End Sub

    Private Sub frmRegistration_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Name and user data both take 70% because the combo box shows only one of them at a time,
        ' so the visible columns total 100%.
        colRegNum.Width = CInt(dgvRegistration.Width * 0.1)
        colName.Width = CInt(dgvRegistration.Width * 0.7)
        colUserID.Width = CInt(dgvRegistration.Width * 0.7)
        colDevID.Width = CInt(dgvRegistration.Width * 0.2)

        'Resize Rows
        For Each oRow As DataGridViewRow In dgvRegistration.Rows
            ' Splits the space below the header, less a 10-pixel margin, into ten equal rows: a
            ' 400-pixel grid with a 30-pixel header gives (400 - 30 - 10) * 0.1 = 36.
            oRow.Height = CInt(((dgvRegistration.Height - dgvRegistration.ColumnHeadersHeight) - 10) * 0.1)
        Next

    End Sub

    'Change Columns Display
    Private Sub cboFieldDisplay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFieldDisplay.SelectedIndexChanged
        ' Index 0 is the name entry and index 1 the user data entry, in the order SetFormText adds
        ' them.
        If cboFieldDisplay.SelectedIndex = 0 Then
            colUserID.Visible = False
            colName.Visible = True
        ElseIf cboFieldDisplay.SelectedIndex = 1 Then
            colName.Visible = False
            colUserID.Visible = True
        End If
    End Sub

    'Fix odd color bug
    Private Sub dgvRegistration_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvRegistration.SelectionChanged
        ' Reapplies the row's own colors on each selection change; since SetRowColor sets the
        ' selection colors equal to the normal ones, a selected row keeps its white or blue shade.
        SetRowColor(dgvRegistration.CurrentRow.Index)
    End Sub

#End Region

#Region "Functions and Subs"

    ''' <summary>
    ''' Loads a new RegList
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadParticipantList()
        ' With no list, the grid stays as InitializeGrid left it.
        If oPartList IsNot Nothing Then
            iCurrentPage = 0
            ' A fresh list discards the pages of any earlier load before they are rebuilt.
            oPagesList = New List(Of List(Of TTParticipant))

            'Load Participants
            PopulateInternalPages()
            ShowNewPage()
            ' Relies on the grid having a current row, which the ten rows from InitializeGrid
            ' provide.
            SetRowColor(dgvRegistration.CurrentRow.Index)

            'Set NAv state
            btnBack.Enabled = oPagesList.Count > 1
            ' Paging wraps around, so both directions are enabled together whenever there is a
            ' second page.
            btnForward.Enabled = oPagesList.Count > 1

        End If
    End Sub

    Private Sub SetFormText()
        ' All visible text comes from resources; this must run before any code that selects a
        ' combo box item.
        Me.Text = My.Resources.RegToolHeader

        lblRegistration.Text = My.Resources.RegistrationClosed
        lblRegistration.Visible = False

        colDevID.HeaderText = My.Resources.FieldDevID
        colName.HeaderText = My.Resources.FieldName
        colUserID.HeaderText = My.Resources.FieldUserData

        lblPartRegister.Text = My.Resources.PartsRegistered

        'Set Combobox Items
        cboFieldDisplay.Items.Clear()
        ' The order matters: CheckParticipants and the combo box handler treat index 0 as names
        ' and index 1 as user data.
        cboFieldDisplay.Items.Add(My.Resources.FieldName)
        cboFieldDisplay.Items.Add(My.Resources.FieldUserData)

        SetToolTips()
    End Sub

    Private Sub SetToolTips()
        RegisterToolTip.SetToolTip(btnForward, My.Resources.TT_RegForward)
        RegisterToolTip.SetToolTip(btnBack, My.Resources.TT_RegBack)

    End Sub

    Private Sub InitializeGrid()
        ' The grid always has exactly these ten rows, one for each keypad digit; pages are written
        ' into them, and rows are never added or removed.
        dgvRegistration.Rows.Add(10)
    End Sub

#Region "Grid Shading"

    'Set Background Color for rows
    Private Sub SetRowColor(ByVal RowIndex As Integer)
        ' Shades all four cells of one row from its device column (cell 3). Light blue means a
        ' device is assigned and white means none, with the selection colors matched to the normal
        ' colors.
        If dgvRegistration.Rows(RowIndex) IsNot Nothing Then
            ' A null cell and an empty string both count as unassigned.
            If dgvRegistration.Rows(RowIndex).Cells(3).Value Is Nothing OrElse dgvRegistration.Rows(RowIndex).Cells(3).Value.ToString = "" Then
                'White out through the grid
                dgvRegistration.Rows(RowIndex).Cells(0).Style.BackColor = Color.White
                dgvRegistration.Rows(RowIndex).Cells(1).Style.BackColor = Color.White
                dgvRegistration.Rows(RowIndex).Cells(2).Style.BackColor = Color.White
                dgvRegistration.Rows(RowIndex).Cells(3).Style.BackColor = Color.White
                dgvRegistration.Rows(RowIndex).Cells(0).Style.SelectionBackColor = Color.White
                dgvRegistration.Rows(RowIndex).Cells(1).Style.SelectionBackColor = Color.White
                dgvRegistration.Rows(RowIndex).Cells(2).Style.SelectionBackColor = Color.White
                dgvRegistration.Rows(RowIndex).Cells(3).Style.SelectionBackColor = Color.White
                dgvRegistration.Rows(RowIndex).Cells(0).Style.ForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(1).Style.ForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(2).Style.ForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(3).Style.ForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(0).Style.SelectionForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(1).Style.SelectionForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(2).Style.SelectionForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(3).Style.SelectionForeColor = Color.Black

            Else
                'Light Blue
                dgvRegistration.Rows(RowIndex).Cells(0).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(RowIndex).Cells(1).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(RowIndex).Cells(2).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(RowIndex).Cells(3).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(RowIndex).Cells(0).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(RowIndex).Cells(1).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(RowIndex).Cells(2).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(RowIndex).Cells(3).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(RowIndex).Cells(0).Style.ForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(1).Style.ForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(2).Style.ForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(3).Style.ForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(0).Style.SelectionForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(1).Style.SelectionForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(2).Style.SelectionForeColor = Color.Black
                dgvRegistration.Rows(RowIndex).Cells(3).Style.SelectionForeColor = Color.Black
            End If
        End If
    End Sub

    'Lost the deviceID, unset the row
    Private Sub UnsetRow(ByVal DeviceID As String)

        ' Looks through the grid rows for the one showing this device, clears its device cell and
        ' recolors it white.
        For i = 0 To dgvRegistration.Rows.Count - 1
            ' Both sides go through LTrimZeros, so a match is made on the same normal form that
            ' SetDevice stores.
            If LTrimZeros(dgvRegistration.Rows(i).Cells(3).Value.ToString) = LTrimZeros(DeviceID) Then
                dgvRegistration.Rows(i).Cells(3).Value = ""
                SetRowColor(i)
                ' Stops at the first match; SetDevice keeps a device on at most one row, so one
                ' match is enough.
                Exit For
            End If
        Next
    End Sub

#End Region

#Region "Participant Functions"

    'Populates the internal list of participants
    Private Sub PopulateInternalPages()

        ' Position within the page being built, counting 0 to 9.
        Dim iPageCount As Integer = 0

        Dim oInternalPageList As List(Of TTParticipant) = Nothing
        CheckParticipants()

        ' Cuts oList into pages of ten; with 23 participants the loop closes pages at items 9 and
        ' 19, and the three left over become a third page after the loop.
        For i As Integer = 0 To oList.Count - 1
            If iPageCount = 0 Then
                'Start a new page
                oInternalPageList = New List(Of TTParticipant)
            End If

            'Add participant
            oInternalPageList.Add(oList.Item(i))

            'See if we have filled the page
            If iPageCount = 9 Then
                'New page
                iPageCount = -1
                ' The page is added when its tenth item goes in; setting the counter to -1 lets
                ' the increment below bring it back to 0, so the next item starts a new page.
                oPagesList.Add(oInternalPageList)

            End If
            ' Advances the position within the current page.
            iPageCount = iPageCount + 1
        Next

        ' The final page is added here only when it is partial and not empty. With exactly 20
        ' participants the last list was already added inside the loop, so Contains prevents a
        ' duplicate page.
        If oInternalPageList IsNot Nothing Then
            If oInternalPageList.Count > 0 Then
                If Not oPagesList.Contains(oInternalPageList) Then
                    oPagesList.Add(oInternalPageList)
                End If
            End If
        End If
    End Sub

    'Checks for participants with no names
    Private Sub CheckParticipants()
        ' Counts of kept participants with a first or last name and of those with user info; they
        ' decide which column is shown.
        Dim iParticipantCounter As Integer = 0
        Dim iParticipantWithNameCount As Integer = 0
        Dim iParticipantWithMRNCount As Integer = 0

        oList = New List(Of TTParticipant)
        ' Excludes a participant whose ID is empty, or whose first name, last name and user info
        ' are all null or empty; everyone else goes to oList.
        While iParticipantCounter < oPartList.Count

            'Contains no items, exclude
            If oPartList.Participants(iParticipantCounter).ID = "" OrElse ((oPartList.Participants(iParticipantCounter).FirstName Is Nothing OrElse oPartList.Participants(iParticipantCounter).FirstName = "") AndAlso (oPartList.Participants(iParticipantCounter).LastName Is Nothing OrElse oPartList.Participants(iParticipantCounter).LastName = "") AndAlso (oPartList.Participants(iParticipantCounter).Userinfo Is Nothing OrElse oPartList.Participants(iParticipantCounter).Userinfo = "")) Then
                'Have no name data
                oNoNameParts.Add(oPartList.Participants(iParticipantCounter))
            Else
                'Add to list
                oList.Add(oPartList.Participants(iParticipantCounter))

                'Display to the user
                If (oPartList.Participants(iParticipantCounter).FirstName IsNot Nothing AndAlso oPartList.Participants(iParticipantCounter).FirstName <> "") Or (oPartList.Participants(iParticipantCounter).LastName IsNot Nothing AndAlso oPartList.Participants(iParticipantCounter).LastName <> "") Then
                    ' Counts a participant with either a first or a last name.
                    iParticipantWithNameCount += 1
                End If
                If oPartList.Participants(iParticipantCounter).Userinfo IsNot Nothing AndAlso oPartList.Participants(iParticipantCounter).Userinfo <> "" Then
                    ' Counts a participant with any user info; one person can add to both counts.
                    iParticipantWithMRNCount += 1
                End If
            End If

            'Increment counter
            iParticipantCounter += 1
        End While

        ' User data is shown only when more participants have it than have names; a tie keeps the
        ' name column.
        If iParticipantWithMRNCount > iParticipantWithNameCount Then
            cboFieldDisplay.SelectedIndex = 1
        Else
            cboFieldDisplay.SelectedIndex = 0
        End If

    End Sub

    'Shows a new page of participants
    Private Sub ShowNewPage()
        Dim i As Integer

        ' Leaves the grid untouched when nothing is paged; pages are never added empty, so any
        ' page found here has at least one participant.
        If oPagesList.Count = 0 Then
            Exit Sub
        End If
        Dim iMaxCount As Integer
        ' On a full page the first nine go in the loop and the tenth is written after it into row
        ' 9; a shorter page fills rows 0 to Count - 1, and ClearPage blanks the rest.
        If oPagesList(iCurrentPage).Count = 10 Then
            iMaxCount = oPagesList(iCurrentPage).Count - 2

        Else
            iMaxCount = oPagesList(iCurrentPage).Count - 1
        End If

        ' Blanks all ten rows first, so nothing from the previous page is left in rows this page
        ' does not fill.
        ClearPage()

        For i = 0 To iMaxCount
            ' Rows show keys 1 to 9, matching the digit a device sends for that row in SetDevice.
            dgvRegistration.Rows(i).Cells(0).Value = i + 1
            ' This cell always holds at least a space, so every filled row has a non-empty name
            ' cell; SetDevice relies on this to find the rows that hold a participant.
            dgvRegistration.Rows(i).Cells(1).Value = oPagesList(iCurrentPage)(i).FirstName & " " & oPagesList(iCurrentPage)(i).LastName
            dgvRegistration.Rows(i).Cells(2).Value = oPagesList(iCurrentPage)(i).Userinfo

            ' Already-assigned participants get their device shown and shaded blue when the page
            ' is redrawn.
            If oPagesList(iCurrentPage)(i).AssignedDeviceID IsNot Nothing AndAlso oPagesList(iCurrentPage)(i).AssignedDeviceID <> "" Then

                'Show that they are selected, set accordingly
                dgvRegistration.Rows(i).Cells(3).Value = oPagesList(iCurrentPage)(i).AssignedDeviceID
                'Light Blue
                dgvRegistration.Rows(i).Cells(0).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(1).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(2).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(3).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(0).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(1).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(2).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(3).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
            End If
        Next

        ' After a loop to 8, the loop variable i is 9, so Rows(i) here is the last grid row.
        If oPagesList(iCurrentPage).Count = 10 Then
            ' The tenth participant is shown with key 0, which SetDevice maps back to row 9.
            dgvRegistration.Rows(i).Cells(0).Value = 0
            dgvRegistration.Rows(i).Cells(1).Value = oPagesList(iCurrentPage)(9).FirstName & " " & oPagesList(iCurrentPage)(9).LastName
            dgvRegistration.Rows(i).Cells(2).Value = oPagesList(iCurrentPage)(9).Userinfo

            ' Row 9 is written both through i and as a literal; the two are equal here.
            If oPagesList(iCurrentPage)(9).AssignedDeviceID IsNot Nothing AndAlso oPagesList(iCurrentPage)(9).AssignedDeviceID <> "" Then
                'Show that they are selected, set accordingly
                dgvRegistration.Rows(i).Cells(3).Value = oPagesList(iCurrentPage)(9).AssignedDeviceID
                'Light Blue
                dgvRegistration.Rows(9).Cells(0).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(9).Cells(1).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(9).Cells(2).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(9).Cells(3).Style.BackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(0).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(1).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(2).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                dgvRegistration.Rows(i).Cells(3).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)

            End If
        End If

        'Set to row 1 highlighted
        SetRowColor(0)

    End Sub

    'Clears the page
    Private Sub ClearPage()
        Dim i As Integer
        ' Resets text and both background colors on all ten rows; foreground colors are not
        ' changed.
        For i = 0 To 9
            dgvRegistration.Rows(i).Cells(0).Value = ""
            dgvRegistration.Rows(i).Cells(1).Value = ""
            dgvRegistration.Rows(i).Cells(2).Value = ""
            dgvRegistration.Rows(i).Cells(3).Value = ""

            dgvRegistration.Rows(i).Cells(0).Style.BackColor = Color.White
            dgvRegistration.Rows(i).Cells(1).Style.BackColor = Color.White
            dgvRegistration.Rows(i).Cells(2).Style.BackColor = Color.White
            dgvRegistration.Rows(i).Cells(3).Style.BackColor = Color.White
            dgvRegistration.Rows(i).Cells(0).Style.SelectionBackColor = Color.White
            dgvRegistration.Rows(i).Cells(1).Style.SelectionBackColor = Color.White
            dgvRegistration.Rows(i).Cells(2).Style.SelectionBackColor = Color.White
            dgvRegistration.Rows(i).Cells(3).Style.SelectionBackColor = Color.White

        Next

    End Sub

    'PAGING/Navigation
#Region "Paging and Navigation Functions"

    Private Sub btnForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForward.Click
        'Can we move forward?
        ChangePage(True)
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ChangePage(False)
    End Sub

    'Moves back/forward
    Private Sub ChangePage(ByVal bMoveForward As Boolean)
        ' Wraps in both directions: with three pages, going forward from page 2 shows page 0, and
        ' going back from page 0 shows page 2.
        If bMoveForward Then
            If oPagesList IsNot Nothing Then
                'Move forward
                If iCurrentPage + 1 <= oPagesList.Count - 1 Then
                    iCurrentPage = iCurrentPage + 1
                Else
                    ' Past the last page, returns to the first.
                    iCurrentPage = 0
                End If
                ShowNewPage()
            End If
        Else
            'Move Back
            If oPagesList IsNot Nothing Then
                If iCurrentPage - 1 >= 0 Then
                    iCurrentPage = iCurrentPage - 1
                Else
                    ' Before the first page, goes to the last.
                    iCurrentPage = oPagesList.Count - 1
                End If
                ShowNewPage()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles one polling response: the digit picks a grid row on the current page, and the device
    ''' that sent it is assigned to that row's participant. Any row previously showing that device
    ''' is cleared first.
    ''' </summary>
    Public Sub SetDevice(ByVal DeviceID As String, ByVal Response As String)
        Dim iResponse As Integer
        ' Only a single digit 0 to 9 counts; "12", "-1" or text are ignored and leave the form
        ' unchanged.
        If Integer.TryParse(Response, iResponse) AndAlso iResponse >= 0 AndAlso iResponse <= 9 Then
            bIsDirty = True
            Dim i As Integer
            ' Keys 1 to 9 map to rows 0 to 8 and key 0 to row 9: "5" selects row 4, and "0"
            ' selects the tenth row.
            If iResponse <> 0 Then
                i = iResponse - 1
            Else
                i = 9
            End If

            ' A blank name cell means ClearPage left the row empty on a short page, so the digit
            ' has no participant and is ignored.
            If dgvRegistration.Rows(i).Cells(1).Value IsNot Nothing AndAlso dgvRegistration.Rows(i).Cells(1).Value <> "" Then
                ' The participant's device is set to Nothing before the new ID is assigned.
                oPagesList(iCurrentPage)(i).AssignDeviceID(Nothing)
                oPagesList(iCurrentPage)(i).AssignDeviceID(LTrimZeros(DeviceID))

                ' Runs before the new row's cell is written, so the row it finds is the one that
                ' showed this device earlier on this page; that row turns white.
                UnsetRow(LTrimZeros(DeviceID))

                'Set row
                dgvRegistration.Rows(i).Cells(3).Value = LTrimZeros(DeviceID)
                ' Turns the newly assigned row light blue.
                SetRowColor(i)
            End If

        End If

    End Sub

#End Region

#End Region

    Private Sub btnPoll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPoll.Click
        ' The poll button switches between starting and stopping polling.
        TogglePolling()
    End Sub
    ''' <summary>
    ''' Stored for the polling interface only; nothing else in the form reads it.
    ''' </summary>
    Public Property BulletStyle() As eBulletStyle Implements TTPollingObject.BulletStyle
        Get
            Return _BulletStyle
        End Get
        Set(ByVal value As eBulletStyle)

            _BulletStyle = value
        End Set
    End Property
    ''' <summary>
    ''' Plain flag; setting it does not raise the polling events, TogglePolling does that.
    ''' </summary>
    Public Property IsPolling() As Boolean Implements TTPollingObject.IsPolling
        Get
            Return _IsPolling
        End Get
        Set(ByVal value As Boolean)
            _IsPolling = value
        End Set
    End Property
    Private Sub TogglePolling()
        ' Polling can start or stop only after a list has been paged; otherwise the user is told
        ' to load one first.
        If oPagesList IsNot Nothing AndAlso oPagesList.Count > 0 Then
            If IsPolling Then
                ' The listener is told to stop before the flag and the indicators change to the
                ' closed state.
                RaiseEvent EndPolling()
                IsPolling = False

                lblRegistration.Text = My.Resources.RegistrationClosed
                lblRegistration.Visible = False
                lblRegistration.ForeColor = Color.Red
                picLight.Image = My.Resources.reddot
                btnPoll.Image = My.Resources.poll4
            Else

                ' Refuses to start when the source is not simulated and reports no response
                ' source, so no listener is started that could never receive responses.
                If _RS.UseSimulated = False AndAlso _RS.HasResponseSource = False Then
                    CYVIRO.DradaVan.ShowForm("There are no sources available for responses. Please plug in a receiver or connect to ResponseWare.", MsgBoxStyle.OkOnly, APPNAME, Nothing, "OK")
                    Exit Sub
                End If

                ' Passes this form as the polling object, so responses come back through its
                ' Response method.
                RaiseEvent StartPolling(Me)
                IsPolling = True
                lblRegistration.Text = My.Resources.RegistrationOpen
                lblRegistration.Visible = True
                lblRegistration.ForeColor = Color.Green
                picLight.Image = My.Resources.greendot
                btnPoll.Image = My.Resources.pause
            End If
        Else
            ' TopMost is turned off while the message is shown and restored afterward, so the
            ' message is not held beneath this form.
            Me.TopMost = False
            CYVIRO.DradaVan.ShowForm(My.Resources.LoadBeforeRegister, MsgBoxStyle.OkOnly, APPNAME, Nothing, "OK")
            Me.TopMost = True
        End If
    End Sub

    ''' <summary>
    ''' Order matters: SetFormText fills the combo box before SelectedIndex is set, and the list is
    ''' only stored here, then paged later by the Load handler.
    ''' </summary>
    Public Sub New(ByRef partList As TTParticipantList, ByRef responseSource As TTResponseSource)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Must come before setting cboFieldDisplay.SelectedIndex below, because the combo box
        ' items are added here.
        SetFormText()

        bIsDirty = False
        iCurrentPage = 0
        bCurrentSessionList = False
        iPartsMatchedCount = 0
        ' Created once, so CheckParticipants can add to it on every load.
        oNoNameParts = New List(Of TTParticipant)

        oPartList = partList
        ' Reads the list's name at once, so a null list fails in the constructor.
        lblParticipantListName.Text = oPartList.Name
        ' Shows the name column until CheckParticipants picks the column that has more data.
        cboFieldDisplay.SelectedIndex = 0

        ' Kept for the availability check in TogglePolling.
        _RS = responseSource

    End Sub
#Region "Polling Object"

    ''' <summary>
    ''' The title shown to the poller is the same registration-open text used on the form's label.
    ''' </summary>
    Public ReadOnly Property Title() As String Implements TTPollingObject.Title
        Get
            Return My.Resources.RegistrationOpen
        End Get
    End Property

    ''' <summary>
    ''' Feedback is accepted to meet the interface but ignored; only Response changes assignments.
    ''' </summary>
    Public Sub Feedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String) Implements TTPollingObject.Feedback
    End Sub

    ''' <summary>
    ''' Every response goes straight to SetDevice; Source is not used.
    ''' </summary>
    Public Sub Response(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String) Implements TTPollingObject.Response
        SetDevice(DeviceID, Response)
    End Sub

    ''' <summary>
    ''' Labels answers "1" to "10" for indexes 0 to 9, so Answer(9) is "10".
    ''' </summary>
    Public ReadOnly Property Answer(ByVal Index As Integer) As String Implements TTPollingObject.Answer
        Get
            Return CStr(Index + 1)
        End Get
    End Property

    ''' <summary>
    ''' Ten answers, one for each grid row.
    ''' </summary>
    Public ReadOnly Property AnswerCount() As System.Int32 Implements TTPollingObject.AnswerCount
        Get
            Return 10
        End Get
    End Property
#End Region

#End Region

End Class
