Imports System.IO
Imports Lorvonia.TTSessionLibrary
Imports System.Drawing.Imaging

Public Class frmProgressMonitor

    Private WithEvents oInitTimer As Timer
    Private WithEvents oUpdateTimer As Timer
    Private oEventQueue As Queue(Of AKProgress)
    Private bInitializing As Boolean                     'Indicates we are in the form initializon process and the selection of pnlIndividual sets the form width to the non collapsed size
    Private oAnimate As Animation.Property.IntegerProperty
    Private iNormalWidth As Integer                     'Length of form side when non collaped size
    Private iShrunkWidth As Integer                     'Length of form side when collapsed animation
    Private eCurrentPanel As ActivePanel                'Current Panel being displayed
    Public Enum ActivePanel
        IndividualProgress
        OverallProgress
        Feedback
    End Enum
    Private eSortOrder As SortOrder = SortOrder.None     'Current SortOrder for Status Column
    Private ilComplete As ImageList = Nothing            'Image List Declared in main form used to set status images
    Public Event UpdateFeedbackStatus(ByVal NewMessages As Boolean)


#Region "Form Events"
    Public Sub New(ByVal eActivePanel As ActivePanel)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        bInitializing = True                                 'Indicates we are in the form initializon process and the selection of pnlIndividual sets the form width to the non collapsed size

        If Me.IsDisposed Then                                'Checks to see if the form is alreaady disposed
        Else
            Me.DoubleBuffered = True                         'Flicker control for DataGrid Displays

            dgvIndividual.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(255, 237, 243, 254)                'the row alternating color of both the overall and individual grid is set here
            dgvIndividual.AlternatingRowsDefaultCellStyle.SelectionBackColor = Color.FromArgb(255, 51, 153, 255)
            dgvOverall.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(255, 237, 243, 254)
            dgvOverall.AlternatingRowsDefaultCellStyle.SelectionBackColor = Color.FromArgb(255, 51, 153, 255)
            ' While bInitializing is True, DisplayPanel applies the layout even when the requested
            ' panel equals eCurrentPanel. eCurrentPanel starts at IndividualProgress (0), so
            ' without the flag opening on that panel would skip sizing and docking.
            DisplayPanel(eActivePanel)                       'Display Panel to be shown upon loading

            SetFormText()

            ' QueueEvent fills this queue and oUpdateTimer drains it; null events are never
            ' enqueued.
            oEventQueue = New Queue(Of AKProgress)           'Sets up the queue mechanism for recieving events from the polling object
            oInitTimer = New Timer                           'intial setup of the update timer
            oInitTimer.Interval = 500

            oUpdateTimer = New Timer                         'initial setup of the feedback timer
            oUpdateTimer.Interval = 500

            CreateParticipantColumns()                       'Creates the participant based columns and gives them proper other events
            CreateQuestionColumns()                          'Creates the question based columns and gives them proper other events
            ' The init timer stops itself on its first tick, so InitIndividualGrid runs once, 500
            ' ms after the message loop starts. By then the window handle exists, which the
            ' Me.Invoke calls inside it need; the constructor runs before the handle is created.
            oInitTimer.Start()                               'Starts the timers
            oUpdateTimer.Start()
            InitFeedbackPanel()                              'Initializes the feedback panel upon the form being loaded
            ' The order of images is a contract: 0 blank, 1 submitted complete, 2 invalid
            ' (submitted incomplete), 3 ellipsis, 4 in testing. GetReceivedStatus and
            ' GetReceivedStatusImage index into this list by number. It must be filled before the
            ' first init timer tick, which calls GetReceivedStatus.
            If ilComplete Is Nothing Then                    'Checks to see if the status image list has not yet been initialized
                ilComplete = New ImageList                   'Initalizes new image list
                Dim BlankTest As Image = My.Resources.BlankTest
                ilComplete.Images.Add(BlankTest)
                Dim Submitted As Image = My.Resources._1_submittedCompleted
                ilComplete.Images.Add(Submitted)
                Dim InvalidTest As Image = My.Resources.InvalidTest
                ilComplete.Images.Add(InvalidTest)
                Dim IncompleteTest As Image = My.Resources._1_elipsis
                ilComplete.Images.Add(IncompleteTest)
                Dim InProgress As Image = My.Resources._1_inTesting
                ilComplete.Images.Add(InProgress)
                ilComplete.TransparentColor = Color.White
            End If
        End If
        bInitializing = False                                'done with the initialization process
    End Sub
    ''' <summary>
    ''' The toolbar grows by 15 and each panel moves down by 15 and shrinks by 15, so the panels
    ''' keep their bottom edge below the taller toolbar.
    ''' </summary>
    Private Sub ResizeForTranslations()
        Dim heightAdjust As Integer = 15
        Me.Size = New Size(Me.Width, Me.Height + heightAdjust)
        pnlOverall.Location = New Point(pnlOverall.Location.X, pnlOverall.Location.Y + heightAdjust)
        pnlOverall.Size = New Size(pnlOverall.Size.Width, pnlOverall.Size.Height - heightAdjust)
        pnlIndividual.Location = New Point(pnlIndividual.Location.X, pnlIndividual.Location.Y + heightAdjust)
        pnlIndividual.Size = New Size(pnlIndividual.Size.Width, pnlIndividual.Size.Height - heightAdjust)
        pnlFeedback.Location = New Point(pnlFeedback.Location.X, pnlFeedback.Location.Y + heightAdjust)
        pnlFeedback.Size = New Size(pnlFeedback.Size.Width, pnlFeedback.Size.Height - heightAdjust)
        pnlToolbar.Size = New Size(pnlToolbar.Width, pnlToolbar.Height + heightAdjust)
    End Sub


    Private Sub InitializeAnimators()
        ' These widths match the sizes DisplayPanel sets for the Individual and Overall panels.
        iNormalWidth = 950                                  'non collapsed form width
        iShrunkWidth = 540                                  'Collapsed form width
        oAnimate = New Animation.Property.IntegerProperty   'Creates a new instance of the animation used to shrink and expand the grids on the feedback panel
        oAnimate.propertyName = "Width"                     'What to set
        oAnimate.targetObject = Me                          'Where to set it equals the form
        DisplayPanel(ActivePanel.IndividualProgress)        'displays the individual panel
    End Sub
    Public Sub SetFormText()
        Me.Text = "Live Results Monitor"                    'Sets Form Title
        ' The symbols and colours are set here to match the values AddResponse writes into the
        ' grid.
        lblCheckmark.Text = "✓"                      'Sets the unicode values of the status symbols on the Progress Form
        lblCheckmark.ForeColor = Color.Lime
        lblX.Text = "✗"
        lblX.ForeColor = Color.Red
        lblCircleSlash.Text = "⊘"
        lblCircleSlash.ForeColor = Color.Gray
#Region "Translation"
        btnIndividual.ButtonText = My.Resources.Main.IndividualProgress
        btnOverall.ButtonText = My.Resources.Main.OverallProgress
        btnMessages.ButtonText = My.Resources.Main.Messages
        btnClearHistory.Text = My.Resources.Main.ClearHistory
        lblFeedbackLog.Text = My.Resources.Main.MessageLog
        lblCorrect.Text = My.Resources.Main.EqualsCorrect
        lblIncorrect.Text = My.Resources.Main.EqualsIncorrect
        lblNoValue.Text = My.Resources.Main.EqualsNoValue
        lblNoResponse.Text = My.Resources.Main.EqualsNoResponse
        colAvgAns.HeaderText = My.Resources.Main.AverageAnswered
        colAvgScore.HeaderText = My.Resources.Main.AverageScore
        colVersion.HeaderText = My.Resources.Main.Version
        lblEntireTest.Text = My.Resources.Main.EntireTest
#End Region

    End Sub
#End Region

#Region "Individual Progress"
    Private IndividualData As New DataTable


    '*********************************PROCEDURE TO REPOPULATE THE INDIVIDUAL GRID*************************************
    Public Sub RepopulateIndividualGrid()               'Recreates the individual progress grid
        ' The order matters: the table and grid are emptied first, then columns are rebuilt for
        ' the current question count, then the rows are filled by InitIndividualGrid.
        IndividualData.Rows.Clear()                     'Clears the Data Rows
        IndividualData.Columns.Clear()                  'Clears the Data Columns
        dgvIndividual.DataBindings.Clear()              'Clears the Data Bindings
        dgvIndividual.Columns.Clear()
        CreateParticipantColumns()                      'Creates the Participant Based Columns
        CreateQuestionColumns()                         'Creates the Question Based Columns
        InitIndividualGrid()                            'Intial Setup of the Individual Grid
    End Sub

    Private Sub SetIndividualColumns()
        dgvIndividual.Columns(1).Width = 70
        ' Columns 1 to 9 are frozen so participant details stay in view while the question columns
        ' scroll horizontally.
        dgvIndividual.Columns(1).Frozen = True
        dgvIndividual.Columns(1).MinimumWidth = dgvIndividual.Columns(1).Width
        dgvIndividual.Columns(1).HeaderText = "Status"


        dgvIndividual.Columns(2).Width = 85
        dgvIndividual.Columns(2).Frozen = True
        dgvIndividual.Columns(2).MinimumWidth = dgvIndividual.Columns(2).Width

        dgvIndividual.Columns(3).Width = 85
        dgvIndividual.Columns(3).Frozen = True
        dgvIndividual.Columns(3).MinimumWidth = dgvIndividual.Columns(3).Width

        dgvIndividual.Columns(4).Width = 85
        dgvIndividual.Columns(4).Frozen = True
        dgvIndividual.Columns(4).MinimumWidth = dgvIndividual.Columns(4).Width

        dgvIndividual.Columns(5).Width = 85
        dgvIndividual.Columns(5).Frozen = True
        dgvIndividual.Columns(5).MinimumWidth = dgvIndividual.Columns(5).Width

        dgvIndividual.Columns(6).Width = 60
        dgvIndividual.Columns(6).Frozen = True
        dgvIndividual.Columns(6).MinimumWidth = dgvIndividual.Columns(6).Width
        dgvIndividual.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgvIndividual.Columns(7).Width = 60
        dgvIndividual.Columns(7).Frozen = True
        dgvIndividual.Columns(7).MinimumWidth = dgvIndividual.Columns(7).Width
        dgvIndividual.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgvIndividual.Columns(8).Width = 90
        dgvIndividual.Columns(8).Frozen = True
        dgvIndividual.Columns(8).MinimumWidth = dgvIndividual.Columns(8).Width
        dgvIndividual.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


        dgvIndividual.Columns(9).Width = dgvIndividual.Columns(9).MinimumWidth
        dgvIndividual.Columns(9).Frozen = True
        dgvIndividual.Columns(9).Visible = False 'Used for tooltips.

        ' This relies on CreateQuestionColumns having created exactly HighestQuestionCount
        ' question columns from index 10. If the count has changed since, Columns(i + 10) can be
        ' out of range.
        For i = 0 To ControlModule.m_oSession.HighestQuestionCount - 1
            dgvIndividual.Columns(i + 10).Width = 30
            dgvIndividual.Columns(i + 10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvIndividual.Columns(i + 10).SortMode = DataGridViewColumnSortMode.NotSortable
            dgvIndividual.Columns(i + 10).Resizable = DataGridViewTriState.False
        Next
    End Sub

    '*********************************PROCEDURE TO CREATE PARTICIPANT COLUMNS*************************************
    Private Sub CreateParticipantColumns()
        Dim oColumn As DataGridViewColumn

        ' Column 0 carries the participant ID, which FindPartMatch compares against, and is hidden
        ' from view.
        dgvIndividual.Columns.Add("ParticipantID", "") 'Sets the first column to participant ID and makes it invisible
        dgvIndividual.Columns(0).Visible = False
        dgvIndividual.Columns(0).DataPropertyName = "ParticipantID"

        ' The image column is bound to the Byte() "Status" column of IndividualData.
        oColumn = New DataGridViewImageColumn
        oColumn.DataPropertyName = "Status"  'Allows the Status Column to be updated to images 
        oColumn.SortMode = DataGridViewColumnSortMode.Automatic

        dgvIndividual.Columns.Add(oColumn)
        IndividualData.DefaultView.Sort = ""
        IndividualData.Columns.Clear()
        IndividualData.Rows.Clear()
        IndividualData.Columns.Add("ParticipantID", System.Type.GetType("System.String"))
        IndividualData.Columns.Add("Status", System.Type.GetType("System.Byte[]"))


#Region "Translations"
        IndividualData.Columns.Add(My.Resources.Main.FieldDevID)
        IndividualData.Columns.Add(My.Resources.Main.FieldFName)
        IndividualData.Columns.Add(My.Resources.Main.FieldLName)
        IndividualData.Columns.Add(My.Resources.Main.FieldUserData)
        IndividualData.Columns.Add(My.Resources.Main.Version)
        IndividualData.Columns.Add(My.Resources.Main.Progress)
        IndividualData.Columns.Add(My.Resources.Main.Score)
#End Region

        IndividualData.Columns.Add("ToolTip")
    End Sub

    Private Sub dgvIndividual_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvIndividual.ColumnWidthChanged
        ' After initialization, fixed columns can be narrowed but never widened past these caps.
        ' Question columns (10 and up) and column 9 are not capped.
        If bInitializing = False Then
            Dim desiredWidth As Integer = -1

            Select Case e.Column.Index
                Case 1          'Status
                    desiredWidth = 70
                Case 2, 3, 4, 5
                    desiredWidth = 115
                Case 6          'Version
                    desiredWidth = 60
                Case 7, 8       'Progress Score
                    desiredWidth = 90
            End Select

            If desiredWidth >= 0 AndAlso dgvIndividual.Columns(e.Column.Index).Width > desiredWidth Then
                dgvIndividual.Columns(e.Column.Index).Width = desiredWidth
            End If
        End If
    End Sub

    '*********************************PROCEDURE TO CREATE QUESTION COLUMNS*************************************
    Public Sub CreateQuestionColumns() 'populates the Question Columns and deletes the overfullow from the last question
        If Not ControlModule.m_oSession Is Nothing Then
            ' The table has 10 fixed columns (0 ParticipantID to 9 ToolTip), so Count - 10 is the
            ' number of question columns. Columns are grown or trimmed from the end to match
            ' HighestQuestionCount.
            If ControlModule.m_oSession.HighestQuestionCount >= (IndividualData.Columns.Count - 10) Then

                While (IndividualData.Columns.Count - 10) < ControlModule.m_oSession.HighestQuestionCount
                    ' Headers are 1-based question numbers. With 10 columns the first added header
                    ' is "1" (10 - 9), the next "2".
                    IndividualData.Columns.Add((IndividualData.Columns.Count - 9).ToString)
                End While

            Else
                While (IndividualData.Columns.Count - 10) > ControlModule.m_oSession.HighestQuestionCount
                    IndividualData.Columns.RemoveAt(IndividualData.Columns.Count - 1)
                End While
            End If
        End If
    End Sub

    '*********************************PROCEDURE TO INITIALIZE INDIVIDUAL GRID*************************************
    Private bInitializingIndividualGrid As Boolean
    Private oPreviousResponders As New List(Of String)
    Public Sub InitIndividualGrid()             'Sets up the intitial display for the individual view grid
        bInitializingIndividualGrid = True
        Dim oArgs() As Object

        If Not Me.IsDisposed Then
            oPreviousResponders = New List(Of String)   'Creates a new list that holds the Device IDs of participants with in the site

            If Not ControlModule.m_oSession Is Nothing Then
                oTableLookup = New SortedList(Of String, Integer)  'creates a new sorted list that holds the Table lookup values

                For Each oPart In ControlModule.m_oSession.ParticipantList.Participants  'loops through the participants in the site and adds them to the dtGrid
                    UpdateParticipantInfo(oPart)
                Next

                dgvIndividual.DataSource = IndividualData           'Binds the IndividualData Table to the dgvIndividual DataGridView
                SetIndividualColumns()                              'Formats the IndividiaulColumns

                If ControlModule.m_oSession.HasVersions Then        'If the session contains versions

                    'If we have versions then we need to be sure that we iterate thought the questions based on the correct version.
                    'Otherwise we could get into a situation where we are iterating through 3 question version but the version has really
                    'only 2 questions and a response gets set for index 2 causing problems.
                    For Each oVersion In ControlModule.m_oSession.Versions              'For each version in the session
                        For i = 0 To oVersion.QuestionCount - 1                         'Iterates through the questions contained in each version
                            Dim oVersionedQ As TTVersionedQuestion = oVersion.Questions(i)
                            For Each oResponse In oVersionedQ.Base.Responses            'Iterates through the Responses for the questions
                                ' Only responses from participants on this version are added, so i
                                ' is the question index within that version, as the comment above
                                ' requires.
                                If Not oResponse.Responder Is Nothing AndAlso oResponse.Responder.Participant.ValidVersionRef Is oVersion Then    'for each response associated with the same version as the response
                                    oArgs = New Object() {oResponse.Responder.Participant, oResponse, i}
                                    Me.Invoke(oUpdateResponse, oArgs)                                   'Add them to the data grid.
                                End If
                            Next
                        Next
                    Next
                Else
                    For i = 0 To ControlModule.m_oSession.QuestionCount - 1                             'For each Question in each version of the session Add Repsonses to the datagrid
                        Dim oQuestion As TTQuestion = ControlModule.m_oSession.Question(i)
                        For Each oResponse In oQuestion.Responses                                       'Iterates through the Responses for the questions
                            If Not oResponse.Responder Is Nothing Then                                  'If the Reponse is not nothing then if their is no response target then do not include them in the view
                                oArgs = New Object() {oResponse.Responder.Participant, oResponse, i}
                                Me.Invoke(oUpdateResponse, oArgs)                                       'Add them to the datagird
                            End If
                        Next
                    Next
                End If
            End If

        End If
        bInitializingIndividualGrid = False

    End Sub

    Private Sub dgvIndividual_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        Exit Sub
    End Sub

    '*********************************PROCEDURE TO CHANGE TOOLTIP EVENT*************************************
    '       Makes changes to the personal variables of the tooltip control
    Private Sub dgvIndividual_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvIndividual.DataBindingComplete
        For Each row As DataGridViewRow In dgvIndividual.Rows
            ' Column 9 is hidden and holds the status text; it is copied into the Status cell's
            ' tooltip after every binding.
            row.Cells(1).ToolTipText = row.Cells(9).Value.ToString
        Next
    End Sub
#End Region

#Region "Events: Sort, Dispose, Close, Timers"
    Private Sub frmProgressMonitor_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The update timer is stopped so no tick drains the queue after disposal.
        If Not oUpdateTimer Is Nothing Then
            oUpdateTimer.Stop()
        End If
        oQuestionFont.Dispose()
    End Sub

    Private Sub frmProgressMonitor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The log text is saved so the next window restores it in InitFeedbackPanel. The global
        ' reference is cleared so a new monitor window is created next time.
        ControlModule.m_sCurrentFeedback = txtFeedback.Text 'Used to reset the controlmodule dialogue mechanism
        ControlModule.m_ofrmProgress = Nothing
    End Sub

    Private Sub oInitTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oInitTimer.Tick
        oInitTimer.Stop()
        InitIndividualGrid()
    End Sub

    ''' <summary>
    ''' Events are applied on the UI thread every 500 ms. An exception drops the event being
    ''' processed and leaves the rest queued for the next tick.
    ''' </summary>
    Private Sub oUpdateTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oUpdateTimer.Tick
        Try
            If Not Me.IsDisposed Then                               'Checks to see if the form is still not disposed

                While oEventQueue.Count > 0                             'if the number of written events is greater that 0 process the events
                    ProcessEvent(oEventQueue.Dequeue)
                End While

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnIndividual_ButtonClicked() Handles btnIndividual.ButtonClicked
        DisplayPanel(ActivePanel.IndividualProgress)
    End Sub

    Private Sub btnOverall_ButtonClicked() Handles btnOverall.ButtonClicked
        DisplayPanel(ActivePanel.OverallProgress)
    End Sub

    Private Sub btnMessages_ButtonClicked() Handles btnMessages.ButtonClicked
        DisplayPanel(ActivePanel.Feedback)
    End Sub

    Private Sub dgvIndividual_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvIndividual.ColumnHeaderMouseClick
        If e.ColumnIndex = 1 AndAlso ColumnContainsData(e.ColumnIndex) = True Then
            If eSortOrder = SortOrder.None OrElse eSortOrder = SortOrder.Ascending Then
                eSortOrder = SortOrder.Descending
            Else
                eSortOrder = SortOrder.Ascending
            End If
            Dim oSort As New RowComparer(eSortOrder)
            oSort.ColumnIndex = e.ColumnIndex
        End If
    End Sub

    ''' <summary>
    ''' This returns True at the first cell whose Tag is set and is not "NoSubmit"; with no rows it
    ''' returns False.
    ''' </summary>
    Private Function ColumnContainsData(ByVal ColumnIndex As Integer) As Boolean
        For i = 0 To dgvIndividual.Rows.Count - 1
            If dgvIndividual.Rows(i).Cells(ColumnIndex).Tag IsNot Nothing Then
                If dgvIndividual.Rows(i).Cells(ColumnIndex).Tag.ToString <> "NoSubmit" Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

#End Region

#Region "Question Cell Tooltip events"
    Private oQuestionFont As New Font("Arial Unicode MS", 8.25)
    Private Sub dgvIndividual_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvIndividual.CellFormatting
        If e.RowIndex >= 0 AndAlso dgvIndividual.Columns.Count > 0 Then
            If e.ColumnIndex >= 10 Then
                'Getting Question Response

                Dim oParticipant As TTParticipant
                Dim oResponse As TTResponse = Nothing
                Dim sResponse As String = "-"

                ' Arial Unicode MS is set so the ✓, ✗ and ⊘ symbols render in the question cells.
                e.CellStyle.Font = oQuestionFont

                ' Column 2 holds the device ID, which is also the key used to look up the
                ' participant.
                If dgvIndividual.Rows(e.RowIndex).Cells(2).Value IsNot Nothing Then 'gets the participant is user data
                    oParticipant = ControlModule.m_oSession.ParticipantList.Participants(dgvIndividual.Rows(e.RowIndex).Cells(2).Value.ToString)
                    If Not oParticipant Is Nothing AndAlso ControlModule.m_oSession.IsAnonymous = False Then

                        If Not oParticipant.ValidVersionRef Is Nothing Then
                            ' For a versioned participant the column is mapped through their own
                            ' version's question list, not through the session's question list.
                            Dim oQuestion As TTVersionedQuestion = oParticipant.ValidVersionRef.Questions(e.ColumnIndex - 10)
                            If Not oQuestion Is Nothing Then
                                oResponse = oParticipant.ValidVersionRef.Questions(e.ColumnIndex - 10).Responses(oParticipant.AssignedDeviceID)
                                If Not oResponse Is Nothing Then
                                    sResponse = Join(oResponse.Answers(True, False, True), ", ")
                                End If
                            End If
                        Else
                            Dim oQuestion As TTQuestion = ControlModule.m_oSession.Question(e.ColumnIndex - 10)
                            If Not oQuestion Is Nothing Then
                                oResponse = ControlModule.m_oSession.Question(e.ColumnIndex - 10).Responses(oParticipant.AssignedDeviceID)
                                If Not oResponse Is Nothing Then
                                    sResponse = Join(oResponse.Answers(False, False, True), ", ")
                                End If
                            End If
                        End If
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = "Response: " & sResponse
                    End If
                    If dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is DBNull.Value Then
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Black
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.SelectionForeColor = Color.Black
                    ElseIf dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "✓" Then
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Green
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.SelectionForeColor = Color.Green
                    ElseIf dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "⊘" Then
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Gray
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.SelectionForeColor = Color.Gray
                    ElseIf dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "✗" Then
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Red
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.SelectionForeColor = Color.Red
                    Else
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Black
                        dgvIndividual.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.SelectionForeColor = Color.Black
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "Feedback Panel"
    Private Sub btnClearHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearHistory.Click
        txtFeedback.Clear()
        ControlModule.m_ofrmMain.ClearFeedbackCount()
        ' "" rather than Nothing marks the log as cleared, so InitFeedbackPanel will not rebuild
        ' it from the session.
        ControlModule.m_sCurrentFeedback = ""
    End Sub

    Public Sub DisplayPanel(ByVal ePanel As ActivePanel)
        ' Showing the Messages panel always clears the new-message state, even when that panel is
        ' already active.
        If ePanel = ActivePanel.Feedback Then
            btnMessages.ButtonImage = My.Resources.noAvailableMessages_32
            ControlModule.m_ofrmMain.UpdateFeedback(False)
            ControlModule.m_bNewFeedback = False
        End If

        If Not eCurrentPanel = ePanel OrElse bInitializing Then

            Select Case ePanel

                Case ActivePanel.IndividualProgress
                    btnIndividual.Toggled = True
                    btnOverall.Toggled = False
                    btnMessages.Toggled = False
                    ' Only the minimum width changes; the current minimum height is kept.
                    Me.MinimumSize = New Size(650, Me.MinimumSize.Height)

                    Me.Height = 685
                    Me.Width = 950
                    pnlIndividual.BringToFront()
                    pnlIndividual.Dock = DockStyle.Fill
                    Me.FormBorderStyle = FormBorderStyle.Sizable
                    Me.MaximizeBox = True

                Case ActivePanel.OverallProgress
                    InitOverallGrid()
                    ' The window is returned to Normal first so the fixed size below takes effect
                    ' on a window that was maximized on the Individual panel.
                    Me.WindowState = FormWindowState.Normal
                    btnIndividual.Toggled = False
                    btnOverall.Toggled = True
                    btnMessages.Toggled = False
                    ' MinimumSize is lowered before the width is set. The form cannot be narrower
                    ' than its MinimumSize, so a width of 540 would otherwise be held at the
                    ' earlier minimum.
                    Me.MinimumSize = New Size(540, 640)

                    Me.Width = 540
                    Me.Height = 640
                    pnlOverall.BringToFront()
                    pnlOverall.Dock = DockStyle.Fill

                    Me.FormBorderStyle = FormBorderStyle.Sizable
                    Me.MaximizeBox = False
                    InitOverallGrid()

                Case ActivePanel.Feedback
                    Me.WindowState = FormWindowState.Normal
                    Me.Height = 600

                    btnIndividual.Toggled = False
                    btnOverall.Toggled = False
                    btnMessages.Toggled = True
                    pnlFeedback.BringToFront()
                    pnlFeedback.Dock = DockStyle.Fill
                    Me.FormBorderStyle = FormBorderStyle.Sizable
                    Me.MaximizeBox = False
            End Select
        End If
        ' The panel is recorded even when nothing was redrawn, so the next call compares against
        ' the requested panel.
        eCurrentPanel = ePanel
    End Sub

    Public Sub ClearFeedback()
        txtFeedback.Clear()
        btnMessages.ButtonImage = My.Resources.noAvailableMessages_32
        ControlModule.m_ofrmMain.UpdateFeedback(False)
    End Sub
    Private Sub InitFeedbackPanel()
        If ControlModule.m_bNewFeedback Then
            btnMessages.ButtonImage = My.Resources.availableMessages_32
            ControlModule.m_ofrmMain.UpdateFeedback(True)
        End If
        ' Nothing means no earlier window has saved the log, so it is rebuilt from the session's
        ' feedback list. Clear History stores "" instead, so a cleared log stays empty on reopen
        ' rather than being rebuilt.
        If ControlModule.m_sCurrentFeedback Is Nothing Then
            '*********************************PROCEDURE TO CURRENT FEEDBACK*************************************
            '       Continues the history of the current feedback
            Dim ofb As TTUserFeedback
            For Each ofb In ControlModule.m_oSession.UserFeedBack
                AddFeedback(ofb.ID, ofb.Message, ofb.Time)
            Next
            ControlModule.m_sCurrentFeedback = txtFeedback.Text 'Sets is to form manipulation variables
        Else
            txtFeedback.Text = ControlModule.m_sCurrentFeedback
        End If
    End Sub

#End Region

#Region "Overall Progress"
    '*********************************PROCEDURE TO INITIALIZE OVERALL GRID*************************************
    Public Sub InitOverallGrid()
        dgvOverall.Rows.Clear()
        dgvOverall.Rows.Add(20)

        If ControlModule.m_oSession.HasVersions Then
            For i = 0 To ControlModule.m_oSession.VersionCount - 1
                dgvOverall.Rows(i).Tag = ControlModule.m_oSession.Version(i).Code
                dgvOverall.Rows(i).Cells(0).Value = ControlModule.DisplayString(My.Resources.Main.VersionSpaceNumber, ControlModule.m_oSession.Version(i).Code)
                dgvOverall.Rows(i).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvOverall.Rows(i).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next
        Else
            ' An unversioned session has a single row; its tag only has to be non-empty.
            dgvOverall.Rows(0).Tag = "0"
            dgvOverall.Rows(0).Cells(0).Value = ControlModule.m_QuestionListName
            dgvOverall.Rows(0).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvOverall.Rows(0).Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        End If
        UpdateOverallGrid()
    End Sub

    '*********************************PROCEDURE TO UPDATE OVERALL GRID*************************************
    Private Sub UpdateOverallGrid()                             'Makes changes to the Overall Tab
        '*****This Sub Updates by Overwrite*****

        Dim dAvgScore As Double                                 'Average Score Amongst all participants over all Questions in session
        Dim iPartiCountForScore As Integer                      'Calculates the total number of questions answered
        Dim iPCount As Integer                                  'Number of Participants
        Dim oAvgQScoreList As New List(Of Double)               'List of the Average Scores Registered per Question
        Dim oAvgQPartiCountForScoreList As New List(Of Integer) 'List of the Number of Participants calculated for the average
        dAvgScore = 0
        iPartiCountForScore = 0
        iPCount = 0

        If ControlModule.m_oSession.HasVersions Then
            ' The loop stops at the first untagged row. InitOverallGrid adds 20 rows and tags only
            ' the first VersionCount of them, so the trailing rows stay blank. The 20 fixed rows
            ' mean at most 20 versions can be listed.
            For i = 0 To dgvOverall.Rows.Count - 1
                Dim sTag As String = dgvOverall.Rows(i).Tag
                If sTag Is Nothing OrElse sTag = "" Then
                    Exit For
                End If
                iPCount += ControlModule.m_oSession.Version(sTag).AverageResponseCountPerResponder
                oAvgQScoreList.Add(ControlModule.m_oSession.Version(sTag).AverageCalculatedScore)
                oAvgQPartiCountForScoreList.Add(ControlModule.m_oSession.Version(sTag).HighestResponseCount)

                dgvOverall.Rows(i).Cells(1).Value = ControlModule.m_oSession.Version(sTag).AverageResponseCountPerResponder & " / " & ControlModule.m_oSession.Version(sTag).QuestionCount
                dgvOverall.Rows(i).Cells(2).Value = Math.Round(ControlModule.m_oSession.Version(sTag).AverageCalculatedScore * 100, 2) & "%"
            Next
        Else
            iPCount += ControlModule.m_oSession.AverageResponseCountPerResponder
            oAvgQScoreList.Add(ControlModule.m_oSession.AverageCalculatedScore)
            oAvgQPartiCountForScoreList.Add(ControlModule.m_oSession.HighestResponseCount)

            dgvOverall.Rows(0).Cells(1).Value = ControlModule.m_oSession.AverageResponseCountPerResponder & " / " & ControlModule.m_oSession.QuestionCount
            dgvOverall.Rows(0).Cells(2).Value = Math.Round(ControlModule.m_oSession.AverageCalculatedScore * 100, 2) & "%"
        End If
        For i = 0 To oAvgQScoreList.Count - 1                     'For the total Average, count the average for how many people were calculated for the average of that question
            dAvgScore += oAvgQScoreList(i) * oAvgQPartiCountForScoreList(i) 'add to total
            iPartiCountForScore += oAvgQPartiCountForScoreList(i)           'add to the overall count
        Next
        ' This is a weighted mean of the per-version averages, weighted by HighestResponseCount.
        ' Example: version A 0.8 with 10 and version B 0.5 with 30 give (8 + 15) / 40 = 0.575,
        ' shown as 57.5%. With no counts this is 0 / 0, which in Double is NaN, so the text is
        ' passed through Replace("NaN", "0").
        dAvgScore = dAvgScore / iPartiCountForScore               'Divide to find overall average
        ' During the constructor the handle does not exist yet and Control.Invoke would throw, so
        ' the labels are set directly. At any other time the update goes through Me.Invoke.
        If bInitializing = True Then
            UpdateAverageScore(ControlModule.DisplayString(My.Resources.Main.AverageScoreNumber, Math.Round(dAvgScore * 100, 2)).ToString.Replace("NaN", "0"))            'Replace NaN with 0 to display correctly when there are no values for the average score
            ' Average answered is iPCount divided by RespondedVersionCount. With no responded
            ' versions this is 0 / 0, which gives NaN and is shown as "0".
            UpdateAverageAnswered(ControlModule.DisplayString(My.Resources.Main.AvgNumberAnsQuestionsColon, Val(iPCount / ControlModule.m_oSession.RespondedVersionCount) & " / " & ControlModule.m_oSession.HighestQuestionCount).ToString.Replace("NaN", "0")) 'Replace NaN with 0 to display correctly when there are no values for the average score
        Else
            Dim oAverages(0) As String
            Dim oArgs(0) As Object
            oAverages(0) = ControlModule.DisplayString(My.Resources.Main.AverageScoreNumber, Math.Round(dAvgScore * 100, 2)).ToString.Replace("NaN", "0")
            oArgs(0) = oAverages(0)
            Me.Invoke(oUpdateAverageScore, oArgs)
            oAverages(0) = ControlModule.DisplayString(My.Resources.Main.AvgNumberAnsQuestionsColon, Val(iPCount / ControlModule.m_oSession.RespondedVersionCount) & " / " & ControlModule.m_oSession.HighestQuestionCount).ToString.Replace("NaN", "0")
            oArgs(0) = oAverages(0)
            Me.Invoke(oUpdateAverageAnswered, oArgs)
        End If
    End Sub

#End Region

#Region "Common data collection"
    Public Sub QueueEvent(ByVal oProgress As AKProgress)
        If Not oProgress Is Nothing Then
            oEventQueue.Enqueue(oProgress)
        End If
    End Sub

    ''' <summary>
    ''' Each event is dispatched by its ProgressType; unknown types are ignored.
    ''' </summary>
    Private Sub ProcessEvent(ByVal oProgress As AKProgress)
        If Not Me.IsDisposed Then
            If Not oProgress Is Nothing Then
                Select Case oProgress.ProgressType
                    Case AKProgressType.UpdateParticipantInfo
                        AddParticipantInfo(oProgress.Participant)                                                       'Updates the Individual Grid with Participant Information
                    Case AKProgressType.UpdateResponse
                        AddResponse(oProgress.Participant, oProgress.Response, oProgress.QuestionIndex)                 'Updates the Reponse Column Entires
                    Case AKProgressType.UpdateFeedback
                        AddFeedback(oProgress.DeviceID, oProgress.Feedback, oProgress.TimeStamp)                        'Updates Feedback Panel
                    Case AKProgressType.UpdateAnswer
                        AddAnswer(oProgress.Participant, oProgress.Question)
                End Select
            End If
        End If
    End Sub

    Private Function FindPartMatch(ByVal oParticipant As TTParticipant) As Integer
        ' While the grid is being built the linear scan is skipped. oTableLookup was just
        ' recreated, so participants are matched by device ID alone.
        If bInitializingIndividualGrid Then
            Return -1
        End If

        If oParticipant Is Nothing OrElse oParticipant.ID = "" Then
            Return -1
        End If

        For i As Integer = 0 To IndividualData.Rows.Count - 1
            If IndividualData.Rows(i).Item(0) = oParticipant.ID Then
                Return i
            End If
        Next

        Return -1
    End Function

    Private oTableLookup As SortedList(Of String, Integer)  'HashTable Holding the Participant Device IDs 
    ''' <summary>
    ''' oTableLookup maps a device ID to its row index in IndividualData. The indices stay valid
    ''' because rows are only appended here. Rows are cleared only by RepopulateIndividualGrid,
    ''' which then rebuilds the lookup through InitIndividualGrid. An empty device ID returns -1 and
    ''' the participant gets no row.
    ''' </summary>
    Private Function AddParticipantToGrid(ByVal oParticipant As TTParticipant) As Integer       'Function used to keep track of Participants in the HashTable
        If oParticipant Is Nothing = False Then
            Dim sDeviceID As String = ControlModule.GetParticipantDeviceID(oParticipant)
            Dim iRowIndex As Integer
            If sDeviceID <> "" Then
                If oTableLookup.ContainsKey(sDeviceID) Then
                    iRowIndex = oTableLookup.Item(sDeviceID)
                Else                                       'Adds new participant to the HashTable
                    Dim iIndex As Integer = FindPartMatch(oParticipant)
                    If iIndex >= 0 Then
                        iRowIndex = iIndex
                    Else
                        Dim oNewRow As DataRow = IndividualData.Rows.Add(oParticipant.ID, GetReceivedStatus(oParticipant), ControlModule.GetParticipantDeviceID(oParticipant), oParticipant.FirstName, oParticipant.LastName, _
                                          oParticipant.Userinfo, GetVersionNumber(oParticipant), oParticipant.ResponseCount & " / " & ControlModule.m_oSession.HighestQuestionCount, oParticipant.CalculatedPoints, _
                                          GetStatusTooltip(oParticipant, IndividualData.Rows.Count + 1))       'Adds the new row with participant info to the IndividualGrid
                        iRowIndex = IndividualData.Rows.IndexOf(oNewRow)
                        oTableLookup.Add(sDeviceID, iRowIndex)
                    End If
                End If
            Else
                Return -1
            End If
            Return iRowIndex
        End If
    End Function

    '*********************************PROCEDURE TO ADD PARTICIPANT INFO*************************************
    Private Sub AddParticipantInfo(ByVal oParticipant As TTParticipant) 'Updates Participant Info on the Individual Tab Upon Receiving Answers
        Dim iRowIndex As Integer = AddParticipantToGrid(oParticipant)               'local index of the row, uses the addparticiant grid function to grab the recieved index of the row
        ' Before the table is bound (the first pass of InitIndividualGrid) RowCount is 0, so
        ' nothing is overwritten here. The row keeps the values written by AddParticipantToGrid.
        If iRowIndex < dgvIndividual.RowCount AndAlso iRowIndex >= 0 Then           'If the index is less than the number of rows in the Individual Grid and is greater that 0 then 
            IndividualData.Rows(iRowIndex).Item(0) = oParticipant.ID                'Replace any current info with the most recent Participant Info
            IndividualData.Rows(iRowIndex).Item(1) = GetReceivedStatus(oParticipant)
            IndividualData.Rows(iRowIndex).Item(2) = ControlModule.GetParticipantDeviceID(oParticipant)
            IndividualData.Rows(iRowIndex).Item(3) = oParticipant.FirstName
            IndividualData.Rows(iRowIndex).Item(4) = oParticipant.LastName
            IndividualData.Rows(iRowIndex).Item(5) = oParticipant.Userinfo
            IndividualData.Rows(iRowIndex).Item(6) = GetVersionNumber(oParticipant)
            IndividualData.Rows(iRowIndex).Item(7) = (oParticipant.ResponseCount & " / " & ControlModule.m_oSession.HighestQuestionCount)
            If ControlModule.m_oSession.IsAnonymous = False Then
                IndividualData.Rows(iRowIndex).Item(8) = (oParticipant.RunningPoints)
            Else
                IndividualData.Rows(iRowIndex).Item(8) = ("")
            End If
            IndividualData.Rows(iRowIndex).Item(9) = GetStatusTooltip(oParticipant, iRowIndex)
        End If

    End Sub

    '*********************************PROCEDURE TO ADD RESPONSE*************************************
    Private Sub AddResponse(ByVal oParticipant As TTParticipant, ByVal oResponse As TTResponse, ByVal iQuestionIndex As Integer, Optional ByVal UpdateSameResponse As Boolean = False)
        'Adds the response to the individual grid and overall grid
        Dim iRowIndex As Integer = AddParticipantToGrid(oParticipant)   'Determine the rowindex of the participant 

        If iRowIndex < 0 Then                                           'If participant could not be added to the hashtable for any reason (no deviceID), do not process the response.
            Exit Sub
        End If


        ' Question i lives in column i + 10. Example: with 12 table columns only indices 0 and 1
        ' exist, so index 2 gives 12 >= 12 and the response is dropped.
        If iQuestionIndex + 10 >= IndividualData.Columns.Count Then 'If the current index is greater than 10 then the index is part of a question column
            Exit Sub                                                'if the question is not part of the question column then exit sub
        End If


        IndividualData.Rows(iRowIndex).Item(6) = GetVersionNumber(oParticipant) 'Grabs the participant version number

        Dim oMCQ As ITTMultiChoiceQuestion = Nothing
        If (oResponse.Question Is Nothing = False) AndAlso (oResponse.Question.BaseQuestionType = eQuestionType.SingleResponse Or oResponse.Question.BaseQuestionType = eQuestionType.MultiResponse) Then
            oMCQ = oResponse.Question
        End If

        ' With an anonymous session, no question, or a multiple choice question with zero answers,
        ' there is no correct answer to judge. The cell then only shows whether something was
        ' sent: "-" when empty, "⊘" when not.
        If ControlModule.m_oSession.IsAnonymous = True _
                OrElse (oResponse.Question Is Nothing OrElse (Not oMCQ Is Nothing AndAlso oMCQ.AnswerCount = 0)) Then
            If oResponse.Response = "" Then
                ' These four strings ("-", "⊘", "✓", "✗") are compared literally in
                ' dgvIndividual_CellFormatting to pick the cell colour. Any change here must be
                ' made there as well.
                IndividualData.Rows(iRowIndex).Item(iQuestionIndex + 10) = "-"
            Else
                IndividualData.Rows(iRowIndex).Item(iQuestionIndex + 10) = "⊘"
            End If
        Else
            If oResponse.Response = "" Then
                IndividualData.Rows(iRowIndex).Item(iQuestionIndex + 10) = "-"
            ElseIf oResponse.State = Lorvonia.TTSessionLibrary.eValueType.Correct Then
                IndividualData.Rows(iRowIndex).Item(iQuestionIndex + 10) = "✓"
            ElseIf oResponse.State = Lorvonia.TTSessionLibrary.eValueType.NoValue Then
                IndividualData.Rows(iRowIndex).Item(iQuestionIndex + 10) = "⊘"
            Else
                IndividualData.Rows(iRowIndex).Item(iQuestionIndex + 10) = "✗"
            End If
        End If

        If IndividualData.Rows(iRowIndex).Item(1) IsNot GetReceivedStatus(oParticipant) Then
            IndividualData.Rows(iRowIndex).Item(1) = GetReceivedStatus(oParticipant)
        End If

        Dim iQCount As Integer = ControlModule.m_oSession.HighestQuestionCount
        ' A versioned participant's progress is measured against the question count of their own
        ' version. Otherwise the session's highest question count is used.
        If ControlModule.m_oSession.HasVersions AndAlso Not oParticipant.ValidVersionRef Is Nothing Then
            iQCount = oParticipant.ValidVersionRef.QuestionCount
        End If

        IndividualData.Rows(iRowIndex).Item(7) = (oParticipant.ResponseCount & " / " & iQCount)
        If ControlModule.m_oSession.IsAnonymous = False Then
            IndividualData.Rows(iRowIndex).Item(8) = (oParticipant.CalculatedPoints)
        Else
            IndividualData.Rows(iRowIndex).Item(8) = ("")
        End If

        ' This runs once per device per grid build, because oPreviousResponders is reset in
        ' InitIndividualGrid. On a device's first response its still-empty question cells become
        ' "-", so unanswered questions read as no response rather than blank.
        If Not oPreviousResponders.Contains(ControlModule.GetParticipantDeviceID(oParticipant)) Then
            For i = 10 To IndividualData.Columns.Count - 1
                If IndividualData.Rows(iRowIndex).Item(i) Is DBNull.Value Then
                    IndividualData.Rows(iRowIndex).Item(i) = "-"
                End If
            Next

            oPreviousResponders.Add(ControlModule.GetParticipantDeviceID(oParticipant))
        End If


        ' The overall figures are recomputed only while that panel is visible. DisplayPanel
        ' rebuilds them whenever the panel is shown.
        If eCurrentPanel = ActivePanel.OverallProgress Then
            UpdateOverallGrid()
        End If
    End Sub

    Private Sub AddAnswer(ByVal oParticipant As TTParticipant, ByVal oQuestion As TTQuestion)
        For Each oResponse In oQuestion.Responses
            If Not oResponse.Responder Is Nothing Then
                AddResponse(oResponse.Responder.Participant, oResponse, oQuestion.Index, True)
            End If
        Next
    End Sub

    Private Sub AddFeedback(ByVal sDeviceID As String, ByVal sFeedback As String, ByVal oTimeStamp As DateTime)  'Adds Feedback to the FeedBack Panel
        Dim sPrefix As String

        If ControlModule.m_oSession.IsAnonymous = False Then
            Dim oParticipant As TTParticipant = ControlModule.m_oSession.ParticipantList.Participants(sDeviceID)
            If Not oParticipant Is Nothing AndAlso oParticipant.Userinfo <> "" Then
                sPrefix = oParticipant.Userinfo
            Else
                ' Without user info the sender is shown by device ID with leading zeros removed.
                sPrefix = "Device ID " & PublicMethods.LTrimZeros(sDeviceID)

            End If
        Else
            sPrefix = My.Resources.Main.AnonymousDeviceId
        End If
        If sFeedback <> "" Then
            txtFeedback.AppendText(sPrefix & " says (" & oTimeStamp.ToLongTimeString & "): " & sFeedback & vbNewLine & vbNewLine) 'Adds a message with raw feedback
        Else
            ' A message with no text still logs that the device sent something, with its time.
            txtFeedback.AppendText(sPrefix & " has a question or comment. (" & oTimeStamp.ToLongTimeString & ")" & vbNewLine & vbNewLine) 'Adds a message without the feedback in case of a form error
        End If
        ' Messages replayed during construction, or arriving while the Messages panel is shown, do
        ' not raise the new-message indicator.
        If Not eCurrentPanel = ActivePanel.Feedback AndAlso Not bInitializing Then           'If the current display panel is not the feedback panel then
            btnMessages.ButtonImage = My.Resources.availableMessages_32                        'The feedback status image is set to flash and a new piece of feedback is reported
            ControlModule.m_ofrmMain.UpdateFeedback(True)
        End If
    End Sub
#End Region

#Region "Common Data Functions"


    ''' <summary>
    ''' The Status column is a Byte() column shown by a DataGridViewImageColumn, so the image is
    ''' stored as PNG bytes. While logins are still being accepted a started test shows the ellipsis
    ''' image; otherwise it shows the in-testing image.
    ''' </summary>
    Private Function GetReceivedStatus(ByVal oParticipant As TTParticipant) As Byte()

        Dim Stream As New MemoryStream
        Dim img As Image
        Select Case oParticipant.TestSubmitStatus
            Case TTSubmitStatus.SubmitValid
                img = ilComplete.Images(1)
            Case TTSubmitStatus.SubmitInvalid
                img = ilComplete.Images(2)
            Case TTSubmitStatus.InProgress
                If ResponseDevices.PollingState = TTPollingState.AcceptingLogins Then
                    img = ilComplete.Images(3)
                Else
                    img = ilComplete.Images(4)
                End If
            Case Else 'TTSubmitStatus.testNotSubmitted
                img = ilComplete.Images(0)
        End Select

        img.Save(Stream, ImageFormat.Png)
        img.Dispose()
        Return Stream.ToArray

    End Function

    ''' <summary>
    ''' The texts follow the same status cases as GetReceivedStatus, so the tooltip matches the
    ''' image shown.
    ''' </summary>
    Private Function GetStatusTooltip(ByVal oParticipant As TTParticipant, Optional ByVal Index As Integer = 0) As String

        Select Case oParticipant.TestSubmitStatus
            Case TTSubmitStatus.SubmitValid
                Return "Test Received"
            Case TTSubmitStatus.SubmitInvalid
                Return ""
            Case TTSubmitStatus.InProgress
                If ResponseDevices.PollingState = TTPollingState.AcceptingLogins Then
                    Return "Logged In"
                Else
                    Return "In Progress"
                End If
            Case Else 'TTSubmitStatus.testNotSubmitted
                Return ""
        End Select
    End Function

    Private Function GetReceivedStatusImage(ByVal oParticipant As TTParticipant) As Image

        Select Case oParticipant.TestSubmitStatus
            Case TTSubmitStatus.SubmitValid
                Return ilComplete.Images(1)
            Case TTSubmitStatus.SubmitInvalid
                Return ilComplete.Images(2)
            Case TTSubmitStatus.InProgress
                If ResponseDevices.PollingState = TTPollingState.AcceptingLogins Then
                    Return ilComplete.Images(3)
                Else
                    Return ilComplete.Images(4)
                End If
            Case Else 'TTSubmitStatus.testNotSubmitted
                Return ilComplete.Images(0)
        End Select


    End Function

    Private Function GetVersionNumber(ByVal oParticipant As TTParticipant) As String
        If Not oParticipant.ValidVersionRef Is Nothing Then
            Return oParticipant.ValidVersionRef.Code
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' These delegates are passed to Me.Invoke so grid and label updates run on the UI thread.
    ''' </summary>
    Private Delegate Sub UpdateResponseDelegate(ByVal oParticipant As TTParticipant, ByVal oResponse As TTResponse, ByVal iQuestionIndex As Integer)
    Private oUpdateResponse As New UpdateResponseDelegate(AddressOf UpdateResponse)
    Private Sub UpdateResponse(ByVal oParticipant As TTParticipant, ByVal oResponse As TTResponse, ByVal iQuestionIndex As Integer)
        AddResponse(oParticipant, oResponse, iQuestionIndex)
    End Sub

    Private Delegate Sub UpdateParticipantInfoDelegate(ByVal oParticipant As TTParticipant)
    Private oUpdateParticipantInfo As New UpdateParticipantInfoDelegate(AddressOf UpdateParticipantInfo)
    Private Sub UpdateParticipantInfo(ByVal oParticipant As TTParticipant)
        AddParticipantInfo(oParticipant)

    End Sub

    Private Delegate Sub UpdateAverageScoreDelegate(ByVal sScore As String)
    Private oUpdateAverageScore As New UpdateAverageScoreDelegate(AddressOf UpdateAverageScore)
    Private Sub UpdateAverageScore(ByVal sScore As String)
        lblAvgScore.Text = sScore
    End Sub

    Private Delegate Sub UpdateAverageAnsweredDelegate(ByVal sAnswered As String)
    Private oUpdateAverageAnswered As New UpdateAverageAnsweredDelegate(AddressOf UpdateAverageAnswered)
    Private Sub UpdateAverageAnswered(ByVal sAnswered As String)
        lblAvgAnswered.Text = sAnswered
    End Sub
#End Region

#Region "UnUsed Events"
    Private Sub frmProgressMonitor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub

    Private Sub frmProgressMonitor_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize


    End Sub

#End Region
End Class
