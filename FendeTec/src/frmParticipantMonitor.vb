Imports Lorvonia.TTSessionLibrary

Public Class frmParticipantMonitor

#Region "Form Events"

    'Save the window position before this form goes away.
    Private Sub frmParticipantMonitor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveWindowInformation()
    End Sub

    'Load the participant monitor form.
    Private Sub frmParticipantMonitor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadWindowInformation()      'Load our settings.
        InitQuestionGrid()           'Get the data grid ready for data
        InitParticipantGrid()
    End Sub

    'Call this to keep the grids updated dynamically.
    Public Sub UpdateGrids()
        ' Details stay blank until a participant selection rebuilds them.
        dgvQuestionDetails.Rows.Clear()
        InitQuestionGrid()
        InitParticipantGrid()
    End Sub

    'Close this form
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

#End Region

#Region "Grid Stuff"

    'Initializes the question data grid 
    Private Sub InitQuestionGrid()
        With dgvQuestions
            Dim itmX As TTQuestion
            .Rows.Clear()
            For Each itmX In m_oSession.Questions
                Dim rowdata() As Object = New Object() {itmX.Text, itmX.PercentCorrect(), itmX.MaxPoints}
                .Rows.Add(rowdata)
                ' "P" multiplies by 100, so a fraction of 0.75 shows as 75.00 % under en-US.
                .Columns(1).DefaultCellStyle.Format = "P"
                .Rows(.RowCount - 1).Tag = itmX.Index
            Next
        End With
    End Sub

    'Initialize the participant data grid
    Private Sub InitParticipantGrid()
        Dim intCounter As Integer
        With dgvParticipants
            Dim itmX As TTParticipant
            .Rows.Clear()
            For Each itmX In m_oSession.Participants
                intCounter = intCounter + 1
                Dim rowdata() As Object = New Object(5) {}
                If (m_oSession.IsAnonymous) Then
                    ' In anonymous sessions participants are numbered in list order, and that
                    ' number replaces the device ID.
                    rowdata(0) = "Participant" & intCounter
                    rowdata(1) = ""
                    rowdata(2) = intCounter
                    rowdata(3) = ""
                Else
                    rowdata(0) = itmX.FirstName
                    rowdata(1) = itmX.LastName
                    rowdata(2) = itmX.FormatedDeviceID
                    rowdata(3) = itmX.Userinfo
                End If
                rowdata(4) = itmX.TotalPoints
                rowdata(5) = itmX.PercentCorrect
                .Rows.Add(rowdata)
                .Columns(5).DefaultCellStyle.Format = "P"
                ' The Tag keeps the formatted device ID even in anonymous sessions, because the
                ' details grid uses it to find the participant again.
                .Rows(.RowCount - 1).Tag = itmX.FormatedDeviceID
            Next
        End With
    End Sub

    'Create a new question detail view based on a participant who was selected.
    Private Sub InitQuestionDetailsGrid()
        ' With nothing selected, or a row not yet tagged, the details grid keeps its current rows.
        If dgvParticipants.SelectedRows.Count > 0 AndAlso dgvParticipants.SelectedRows(0).Tag IsNot Nothing Then
            Dim itmParticipant As TTParticipant
            Dim itmQuestion As TTQuestion
            Dim itmResponse As TTResponse
            ' The row Tag from InitParticipantGrid, the formatted device ID, is the key into the
            ' session's participant list.
            itmParticipant = m_oSession.ParticipantList.Participants(CStr(dgvParticipants.SelectedRows(0).Tag))
            With dgvQuestionDetails
                .Rows.Clear()
                For Each itmQuestion In m_oSession.Questions
                    Dim intResponseBin As Integer
                    Dim rowdata() As Object = New Object(2) {}
                    rowdata(0) = itmQuestion.Text
                    ' Anonymous questions show "?" with blank points even for a named participant.
                    If itmQuestion.Anonymous Then
                        rowdata(1) = "?"
                        rowdata(2) = ""
                    Else
                        If itmQuestion.TPQuestionType = eQuestionType.QP Or _
                            itmQuestion.TPQuestionType = eQuestionType.e_SemanticDifferential Then
                            rowdata(1) = ""
                            rowdata(2) = ""
                        Else
                            If Not itmParticipant Is Nothing Then
                                If Not itmParticipant.Responses Is Nothing Then
                                    ' Responses are looked up by the question's Key as an integer.
                                    intResponseBin = CInt(itmQuestion.Key)
                                    itmResponse = itmParticipant.Responses(intResponseBin)
                                    ' With no response for this question, both cells stay empty.
                                    If Not itmResponse Is Nothing Then
                                        rowdata(1) = itmResponse.Response
                                        rowdata(2) = itmResponse.Points
                                    End If
                                End If
                            End If
                        End If
                    End If
                    .Rows.Add(rowdata)
                Next
            End With
        End If
    End Sub

    'Paints the question grid if the selected participant changes
    Private Sub dgvParticipants_SelectionChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles dgvParticipants.SelectionChanged
        InitQuestionDetailsGrid()
    End Sub
#End Region

#Region "Helper Functions"

    'This gets called when the user resizes the form.  We want each panel to take up
    'approximately 1/3 of the available space.
    Private Sub frmParticipantMonitor_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Each panel gets a third of the form height minus the caption and one frame border, e.g.
        ' (630 - (4 + 23)) / 3 = 201.
        Panel1.Height = CInt((Me.Height - _
            (System.Windows.Forms.SystemInformation.FrameBorderSize.Width + _
            System.Windows.Forms.SystemInformation.CaptionHeight)) / 3)
        Panel2.Height = Panel1.Height
        Panel3.Height = Panel1.Height
        ' Panels are stacked below Panel1 so they never overlap after resizing.
        Panel2.Top = Panel1.Top + Panel1.Height
        Panel3.Top = Panel2.Top + Panel2.Height
    End Sub

    'Load the last position of this window
    Private Sub LoadWindowInformation()
        g_oSettings.LoadFormLocation(Me)
    End Sub

    'Save the position of this window so it re-opens nicely
    Private Sub SaveWindowInformation()
        g_oSettings.SaveFormLocation(Me)
    End Sub

#End Region

    Public Sub New()
        InitializeComponent()
        ' Load runs after the constructor, so any location LoadFormLocation sets is applied after
        ' this centering.
        Centering.CenterToPowerPoint(Me)
    End Sub
End Class
