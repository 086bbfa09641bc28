' Lists a session's questions with an icon on those that have standards, passes the selected
' questions to ucStandards, and updates the icons when that control reports standards added or all
' removed. Row 0 stands for the whole list, so row n is question n-1. InitializeForm must run
' before the form loads, since Load and the selection handler read mQuestionList. A save in the
' control closes the form.
Imports Lorvonia.TTSessionLibrary

Public Class frmTPStandards

    ''' <summary>
    ''' Holds the single "standards" image, so ImageIndex 0 shows the icon and -1 shows none.
    ''' </summary>
    Private oImageList As ImageList
    Private mQuestionList As TTSession

    Public Sub New()
        InitializeComponent()

        'Set up the image list
        oImageList = New ImageList
        Dim oBitmap As Image = My.Resources.StandardsOnly
        oImageList.Images.Add("standards", oBitmap)
        lstvQuestions.SmallImageList = oImageList
        oImageList.ImageSize = New Size(16, 16)

        ' wire up events for the standards control
        AddHandler ucStandards.SaveClicked, AddressOf TTStandard_SaveClicked
        AddHandler ucStandards.StandardAdded, AddressOf TTStandard_StandardAdded
        AddHandler ucStandards.AllStandardsRemoved, AddressOf TTStandard_AllStandardsRemoved

    End Sub

    ''' <summary>
    ''' Stores the session for Load; if it stays Nothing, Load adds no rows.
    ''' </summary>
    Public Sub InitializeForm(ByRef oSession As TTSession)
        ' set the variables
        Me.mQuestionList = oSession

    End Sub


    Private Sub frmTPStandards_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim oFrmProgress As CYVIRO.frmProgress = CYVIRO.frmProgress.GetForm
        ' TP is the token that StopProgress needs to end this same progress display.
        Dim TP As Integer = oFrmProgress.StartProgress("Loading Standards...", True, False)


        If (Me.mQuestionList Is Nothing) = False Then
            ' Load up all the questions from the session
            lstvQuestions.BeginUpdate()
            Dim oLviQuestion As ListViewItem
            ' first item stands for the whole question list
            oLviQuestion = New ListViewItem(New String() {"", CStr(IIf(mQuestionList.Name.Length = 0, "Question List", mQuestionList.Name))})
            lstvQuestions.Items.Add(oLviQuestion)
            For hlpi As Integer = 0 To mQuestionList.QuestionCount - 1
                Dim oQuestion As TTQuestion = mQuestionList.Question(hlpi)
                Dim hlpQuestionText As String
                ' CR is dropped and LF becomes a space, so "A" CR LF "B" shows as "A B"; text that
                ' ends up empty uses EmptyQuestionText.
                hlpQuestionText = oQuestion.Text.Replace(vbCr, "")
                hlpQuestionText = hlpQuestionText.Replace(vbLf, " ")
                If hlpQuestionText = "" Then
                    hlpQuestionText = oQuestion.EmptyQuestionText
                End If
                ' Numbers are 1-based, so the question at index 2 shows as "3. ...".
                oLviQuestion = New ListViewItem(New String() {"", hlpi + 1 & ". " & hlpQuestionText})
                If oQuestion.Standards.Count > 0 Then oLviQuestion.ImageIndex = 0
                lstvQuestions.Items.Add(oLviQuestion)
            Next
            lstvQuestions.EndUpdate()
        End If

        oFrmProgress.StopProgress(TP)
    End Sub

    Private Sub lstvQuestions_Resize(sender As Object, e As EventArgs) Handles lstvQuestions.Resize
        ' The question column takes all client width left over from the image column.
        colQuestions.Width = lstvQuestions.ClientRectangle.Width - colImages.Width
    End Sub

    Private Sub lstvQuestions_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
      Handles lstvQuestions.SelectedIndexChanged
        ' call QuestionSelected to Select the question for all Items selected at the same time

        ' first nothing selected
        If lstvQuestions.SelectedItems.Count = 0 Then
            ' Passing Nothing tells the control no question is selected.
            ucStandards.QuestionSelected(Nothing)
        ElseIf lstvQuestions.SelectedItems.Count = 1 Then
            ' The header row alone sends every question at once; the Count check skips the call
            ' for a session with no questions.
            If lstvQuestions.SelectedItems(0).Index = 0 Then
                ' use multiple question procedure to set all the questions
                Dim oQuestions As New List(Of TTQuestion)

                For hlpi As Integer = 0 To mQuestionList.QuestionCount - 1
                    oQuestions.Add(mQuestionList.Question(hlpi))

                Next

                If oQuestions.Count > 0 Then
                    ucStandards.MultipleQuestionsSelected(oQuestions)
                End If


            Else
                ' Subtracts one to skip the header row.
                ucStandards.QuestionSelected(mQuestionList.Question(lstvQuestions.SelectedItems(0).Index - 1))
            End If

        Else
            'multiple items selected
            'build up a list of questions
            Dim oQuestions As New List(Of TTQuestion)
            ' When the header is among several selected rows, every question is used and the
            ' selection is cut down to the header alone, which raises SelectedIndexChanged again.
            If lstvQuestions.SelectedIndices.Contains(0) Then
                'if all selected clear the selection then select it
                'and add all the questions
                For hlpi As Integer = 0 To mQuestionList.QuestionCount - 1
                    oQuestions.Add(mQuestionList.Question(hlpi))

                Next
                lstvQuestions.BeginUpdate()
                lstvQuestions.SelectedIndices.Clear()
                lstvQuestions.SelectedIndices.Add(0)
                lstvQuestions.EndUpdate()
            Else
                'only add the questions for the ones selected
                For hlpi As Integer = 0 To lstvQuestions.SelectedItems.Count - 1
                    ' Rows 2 and 5 selected give the questions at indices 1 and 4.
                    oQuestions.Add(mQuestionList.Question(lstvQuestions.SelectedItems(hlpi).Index - 1))
                Next
            End If
            If oQuestions.Count > 0 Then

                ucStandards.MultipleQuestionsSelected(oQuestions)
            End If


        End If

    End Sub

    Private Sub TTStandard_SaveClicked()
        Close()
    End Sub

    ''' <summary>
    ''' Sets the icon on each selected question row; a selected header row sets it on every question
    ''' row. The QuestionCount check keeps the row within the question list.
    ''' </summary>
    Private Sub TTStandard_StandardAdded()
        Dim hlpQIndex As Integer


        lstvQuestions.BeginUpdate()


        For Each hlpIndex As Integer In lstvQuestions.SelectedIndices
            If hlpIndex > 0 And mQuestionList.QuestionCount >= hlpIndex Then
                lstvQuestions.Items(hlpIndex).ImageIndex = 0
            ElseIf hlpIndex = 0 Then

                For hlpQIndex = 0 To mQuestionList.QuestionCount - 1
                    lstvQuestions.Items(hlpQIndex + 1).ImageIndex = 0
                Next
            End If
        Next

        lstvQuestions.EndUpdate()

    End Sub

    ''' <summary>
    ''' NoStandards holds the GUIDs of questions left with no standards; only the selected rows (or
    ''' all rows, if the header is selected) whose question GUID is in it lose the icon.
    ''' </summary>
    Private Sub TTStandard_AllStandardsRemoved(ByVal NoStandards As ArrayList)
        'Remove the removed standard for the questions in the arraylist from all the selected questions

        lstvQuestions.BeginUpdate()
        For Each hlpIndex As Integer In lstvQuestions.SelectedIndices
            If hlpIndex > 0 And mQuestionList.QuestionCount >= hlpIndex Then
                Dim hlpQuestion As TTQuestion = mQuestionList.Question(hlpIndex - 1)
                If NoStandards.Contains(hlpQuestion.GUID) Then lstvQuestions.Items(hlpIndex).ImageIndex = -1
            ElseIf hlpIndex = 0 Then
                For hlpQIndex As Integer = 0 To mQuestionList.QuestionCount - 1
                    Dim hlpQuestion As TTQuestion = mQuestionList.Question(hlpQIndex)
                    If NoStandards.Contains(hlpQuestion.GUID) Then lstvQuestions.Items(hlpQIndex + 1).ImageIndex = -1
                Next

            End If
        Next

        lstvQuestions.EndUpdate()
    End Sub

End Class
