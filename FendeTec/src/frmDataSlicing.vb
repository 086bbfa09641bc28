' Lets the user pick a question answer or a participant grouping by which to slice session data,
' then hands the choice to frmDataSlicingBar. SetSession fills two trees from the session. Each
' top-level node holds its question or header in Tag, and a child node's position becomes the
' chosen index. On Select, a demographic is built from the session's participants and passed with
' that index to the bar form, and this form closes.
Imports Lorvonia.TTSessionLibrary
Imports System.Windows.Forms

Public Class frmDataSlicing
    Private _Session As TTSession = Nothing

    Private Sub PopulateQuestions()
        trvQuestions.Nodes.Clear()
        Dim Node As TreeNode

        ' Only single-response questions and graded questions get a node; ungraded questions of
        ' other types are skipped.
        For Each Question As TTQuestion In _Session.Questions
            If Question.BaseQuestionType = eQuestionType.SingleResponse Then
                Dim MCQuestion As MultiChoiceQuestion = Question
                Dim MainNode As TreeNode = trvQuestions.Nodes.Add((MCQuestion.Index + 1).ToString() + ". " + MCQuestion.Text)
                MainNode.Tag = MCQuestion
                ' Child order fixes the choice index: answers first, then Correct and Incorrect.
                ' With three answers, Correct is index 3 and Incorrect is index 4.
                For Each Answer As TTAnswer In MCQuestion.Answers
                    Node = MainNode.Nodes.Add(Answer.Text)
                Next

                If MCQuestion.IsGraded Then
                    Node = MainNode.Nodes.Add("Correct")
                    Node = MainNode.Nodes.Add("Incorrect")
                End If
            ElseIf Question.IsGraded Then
                ' Graded questions that are not single-response get only Correct at index 0 and
                ' Incorrect at index 1.
                Dim MainNode As TreeNode = trvQuestions.Nodes.Add((Question.Index + 1).ToString() + ". " + Question.Text)
                MainNode.Tag = Question
                Node = MainNode.Nodes.Add("Correct")
                Node = MainNode.Nodes.Add("Incorrect")
            End If
        Next
    End Sub
    Private Sub PopulateHeaders()
        trvHeaders.Nodes.Clear()
        Dim Node As TreeNode
        For Each ParticipantHeader As TTParticipantHeader In _Session.ParticipantList.Headers
            ' Only headers flagged as groups are listed; child x shows Choice(x), so a node's
            ' index equals the header's choice number.
            If ParticipantHeader.Group Then
                Dim MainNode As TreeNode = trvHeaders.Nodes.Add(ParticipantHeader.Name)
                MainNode.Tag = ParticipantHeader
                For x As Integer = 0 To ParticipantHeader.ChoiceCount - 1
                    Node = MainNode.Nodes.Add(ParticipantHeader.Choice(x))
                Next
            End If
        Next
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Dim Choice As Integer
        Dim Question As TTQuestion = Nothing
        Dim Header As TTParticipantHeader = Nothing
        Dim Demographic As TTDemographic = Nothing
        If TabControl1.SelectedIndex = 0 Then
            ' Question Data
            If trvQuestions.SelectedNode Is Nothing Then
                Return
            ElseIf trvQuestions.SelectedNode.Level = 1 Then
                Question = trvQuestions.SelectedNode.Parent.Tag
                Choice = trvQuestions.SelectedNode.Index
            ElseIf trvQuestions.SelectedNode.Level = 0 Then
                Question = trvQuestions.SelectedNode.Tag
                Choice = 0
            Else
                Return
            End If

            Demographic = TTDemographic.MakeDemographic(_Session.ParticipantList.Participants, Question, False)
            ' Prefixes the first AnswerCount group names with 1-based numbers to match the tree
            ' labels, so an answer named Yes at position 0 becomes "1. Yes".
            For x As Integer = 0 To Question.AnswerCount - 1
                Demographic.GroupName(x) = (x + 1).ToString() + ". " + Demographic.GroupName(x)
            Next
        Else
            ' Groups
            If trvHeaders.SelectedNode Is Nothing Then
                Return
            ElseIf trvHeaders.SelectedNode.Level = 1 Then
                Header = trvHeaders.SelectedNode.Parent.Tag
                Choice = trvHeaders.SelectedNode.Index
            ElseIf trvHeaders.SelectedNode.Level = 0 Then
                Header = trvHeaders.SelectedNode.Tag
                Choice = 0
            Else
                Return
            End If

            Demographic = TTDemographic.MakeDemographic(_Session.ParticipantList.Participants, Header)
        End If

        ' Create the demographic and show the slicing form
        If Not Demographic Is Nothing Then
            frmDataSlicingBar.ShowDemographic(Demographic, Choice)
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Clears and rebuilds both trees from the new session, which must not be Nothing because its
    ''' questions and participant list are read at once.
    ''' </summary>
    Public Sub SetSession(ByVal oSession As TTSession)
        _Session = oSession
        PopulateQuestions()
        PopulateHeaders()
    End Sub

    Public Sub New(ByVal oSession As TTSession)
        InitializeComponent()
        SetSession(oSession)
        TopMost = True
    End Sub

    Private Sub trvHeaders_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvHeaders.AfterSelect
        ' A node's Level is zero or more, so selecting any node enables Select.
        If e.Node.Level >= 0 Then
            btnSelect.Enabled = True
        Else
            btnSelect.Enabled = False
        End If
    End Sub

    Private Sub trvQuestions_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvQuestions.AfterSelect
        If e.Node.Level >= 0 Then
            btnSelect.Enabled = True
        Else
            btnSelect.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Resets Select to match the selection in the tab now showing, because each tree keeps its own
    ''' selection.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 0 Then
            ' Questions
            If trvQuestions.SelectedNode Is Nothing Then
                btnSelect.Enabled = False
            Else
                btnSelect.Enabled = (trvQuestions.SelectedNode.Level >= 0)
            End If
        Else
            ' Groups
            If trvHeaders.SelectedNode Is Nothing Then
                btnSelect.Enabled = False
            Else
                btnSelect.Enabled = (trvHeaders.SelectedNode.Level >= 0)
            End If
        End If
    End Sub

    Private Sub frmDataSlicing_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Showing this picker hides the slicing bar form.
        If Me.Visible Then
            frmDataSlicingBar.HideForm()
        End If
    End Sub

    ''' <summary>
    ''' Cancel only hides the form, so its trees survive for the next showing, while Select closes
    ''' it.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Hide()
    End Sub
End Class
