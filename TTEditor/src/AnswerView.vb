' Shows one multiple-choice question as a scrolling stack of AnswerViewItem rows, one per answer,
' each placed at its index times the row height. ShowQuestion stores the question, and
' UpdateQuestion then matches the rows to its answers by reusing, creating or removing rows.
' Events raised by the rows come back here. A value change keeps the grading consistent and raises
' AnswersChanged, and the remove button deletes an answer. The mouse down, move and up handlers
' share the drag fields: they drag a row to a new slot and only write the new order to the
' question on release.
Imports System.Windows.Forms

Public Class AnswerView

    ''' <summary>
    ''' Question being edited. It is Nothing until ShowQuestion is called, and UpdateQuestion does
    ''' nothing while it is Nothing.
    ''' </summary>
    Private _Question As Lorvonia.TTSessionLibrary.ITTMultiChoiceQuestion
    ''' <summary>
    ''' Rows in display order. After UpdateQuestion, row i shows answer i of the question.
    ''' </summary>
    Private oAnswerViewItems As New List(Of AnswerViewItem)
    ''' <summary>
    ''' Last row built by AddAnswerViewItem. Its Height is the row height used when dragging and
    ''' repositioning, so those paths need at least one row to have been created.
    ''' </summary>
    Private oAVItem As AnswerViewItem
    ''' <summary>
    ''' Row picked by SelectItem; during a drag it is the row being moved.
    ''' </summary>
    Private oCurrent As AnswerViewItem
    Dim _AllowReorder As Boolean = True

    ''' <summary>
    ''' Drag state shared by the mouse handlers: bInMove is set on mouse down and cleared on mouse
    ''' up; iOriginalPosition and iNewPosition are the slot the row came from and the slot it
    ''' currently occupies.
    ''' </summary>
    Dim bInMove As Boolean = False
    Dim iHookPoint As Integer = 0
    Dim iSlot As Integer = 0
    Dim iOriginalPosition As Integer = 0
    Dim iNewPosition As Integer

    ''' <summary>
    ''' Flags behind the public properties below; each setter stores its value and then applies it
    ''' to the rows that already exist.
    ''' </summary>
    Friend _CanAddDeleteAnswers As Boolean = True
    Friend _CanChangeAnswers As Boolean = True
    Friend _CanOverridepoints As Boolean = True
    Friend _ScoringLocked As Boolean = False
    Friend _AllowTextEdit As Boolean = True
    Friend _ShowAnswerText As Boolean = True
    ''' <summary>
    ''' Vertical offset inside the grabbed row where the button went down, so the row keeps that
    ''' same offset under the pointer while it is dragged.
    ''' </summary>
    Dim iBase As Integer = 0

    Public Property AllowReorder() As Boolean
        Get
            Return _AllowReorder
        End Get
        Set(ByVal Value As Boolean)
            _AllowReorder = Value
        End Set
    End Property

    Public Event AnswersChanged(ByVal Question As Lorvonia.TTSessionLibrary.ITTMultiChoiceQuestion)

    Public Property ShowAnswerText() As Boolean
        Get
            Return _ShowAnswerText
        End Get
        Set(ByVal Value As Boolean)
            _ShowAnswerText = Value
            For Each oAnswer As AnswerViewItem In oAnswerViewItems
                oAnswer.txtAnswer.Visible = Value
            Next
        End Set
    End Property

    Public Property AllowTextEdit() As Boolean
        Get
            Return _AllowTextEdit
        End Get
        Set(ByVal Value As Boolean)
            _AllowTextEdit = Value
            For Each oAnswer As AnswerViewItem In oAnswerViewItems
                oAnswer.txtAnswer.Enabled = _AllowTextEdit
            Next
        End Set
    End Property

    ''' <summary>
    ''' Setting this calls UpdateQuestion, which redraws every row so the lock shows at once.
    ''' </summary>
    Public Property ScoringLocked() As Boolean
        Get
            Return _ScoringLocked
        End Get
        Set(ByVal Value As Boolean)
            _ScoringLocked = Value
            UpdateQuestion()
        End Set
    End Property

    Public Property CanOverridePoints() As Boolean
        Get
            Return _CanOverridepoints
        End Get
        Set(ByVal Value As Boolean)
            _CanOverridepoints = Value
            Dim index As Integer
            For index = 0 To oAnswerViewItems.Count - 1
                oAnswerViewItems(index).Redraw()
            Next
        End Set
    End Property

    ''' <summary>
    ''' Writes the same txtAnswer.Enabled property as AllowTextEdit, so whichever of the two is set
    ''' last decides.
    ''' </summary>
    Public Property CanChangeAnswers() As Boolean
        Get
            Return _CanChangeAnswers
        End Get
        Set(ByVal Value As Boolean)
            _CanChangeAnswers = Value
            Dim index As Integer
            For index = 0 To oAnswerViewItems.Count - 1
                oAnswerViewItems(index).txtAnswer.Enabled = Value
            Next
        End Set
    End Property

    Public Property CanAddDeleteAnswers() As Boolean
        Get
            Return _CanAddDeleteAnswers
        End Get
        Set(ByVal Value As Boolean)
            _CanAddDeleteAnswers = Value
            Dim index As Integer
            For index = 0 To oAnswerViewItems.Count - 1
                oAnswerViewItems(index).btnRemoveAns.Visible = Value
            Next
        End Set
    End Property

    Public Sub ShowQuestion(ByVal oQuestion As Lorvonia.TTSessionLibrary.ITTMultiChoiceQuestion)
        _Question = oQuestion
        UpdateQuestion()
    End Sub

    ''' <summary>
    ''' Adds a blank answer, starting as Incorrect on a graded question and NoValue otherwise. It
    ''' returns False if the library returns Nothing; otherwise it appends a row at the last index.
    ''' _Question is converted to MultiChoiceQuestion, which fails at run time if it is another
    ''' type.
    ''' </summary>
    Public Function AddAnswer() As Boolean
        Dim oAnswer As Lorvonia.TTSessionLibrary.TTAnswer

        Dim cQuestion As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = _Question
        If cQuestion.IsGraded Then
            oAnswer = cQuestion.AddAnswer("", Lorvonia.TTSessionLibrary.eValueType.Incorrect)
        Else
            oAnswer = cQuestion.AddAnswer("", Lorvonia.TTSessionLibrary.eValueType.NoValue)
        End If

        If oAnswer Is Nothing Then Return False

        AddAnswerViewItem(oAnswer, _Question.AnswerCount - 1)
        Return True
    End Function

    ''' <summary>
    ''' Builds a row, wires its events and places it across the full client width at Index times its
    ''' height. Index must equal the row's position in oAnswerViewItems because Add appends.
    ''' </summary>
    Private Sub AddAnswerViewItem(ByVal oAnswer As Lorvonia.TTSessionLibrary.TTAnswer, _
            ByVal Index As Integer)

        oAVItem = New AnswerViewItem(Me, Index, oAnswer)
        oAnswerViewItems.Add(oAVItem)
        AddHandler oAVItem.ButtonClick, AddressOf oAVItem_ButtonClick
        AddHandler oAVItem.AnswerChanged, AddressOf oAVItem_AnswerChanged
        AddHandler oAVItem.MouseDown, AddressOf oAVItem_MouseDown
        AddHandler oAVItem.MouseUp, AddressOf oAVItem_MouseUp
        AddHandler oAVItem.MouseMove, AddressOf oAVItem_MouseMove

        Me.Controls.Add(oAVItem)
        oAVItem.Left = 0
        oAVItem.Anchor = AnchorStyles.Left Or AnchorStyles.Top
        oAVItem.Width = Me.ClientRectangle.Width
        oAVItem.Top = oAVItem.Height * Index
    End Sub

    ''' <summary>
    ''' Reuses existing rows for the first answers, creates rows for any extra answers, then trims
    ''' the surplus. Example: 5 rows and 3 answers keeps rows 0 to 2 and removes the row at index 3
    ''' twice.
    ''' </summary>
    Public Sub UpdateQuestion()
        If _Question Is Nothing Then Exit Sub
        Dim i As Integer = 0
        Dim oAnswer As Lorvonia.TTSessionLibrary.TTAnswer

        Me.SuspendLayout()
        ' Child Top values are offset by the scroll position, so scrolling to the top first makes
        ' i times Height land at the content position.
        Me.VerticalScroll.Value = 0
        For i = 0 To _Question.AnswerCount - 1
            oAnswer = _Question.Answers(i)
            If oAnswerViewItems.Count > i Then
                oAnswerViewItems(i).ShowAnswer(i, oAnswer)
                oAnswerViewItems(i).Top = i * oAnswerViewItems(i).Height
                oAnswerViewItems(i).Width = Me.Width
            Else
                AddAnswerViewItem(oAnswer, i)
            End If
            oAnswerViewItems(i).Redraw()
        Next

        Do While oAnswerViewItems.Count > _Question.AnswerCount
            Me.Controls.Remove(oAnswerViewItems.Item(_Question.AnswerCount))
            oAnswerViewItems.RemoveAt(_Question.AnswerCount)
        Loop
        Me.ResumeLayout()
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Keeps grading consistent after a row changes its answer's value, then refreshes and always
    ''' raises AnswersChanged.
    ''' </summary>
    Private Sub oAVItem_AnswerChanged(ByVal oAVItem As AnswerViewItem, _
            ByVal oAnswer As Lorvonia.TTSessionLibrary.TTAnswer)
        ' On a graded question, clearing one answer to NoValue also turns every Correct answer
        ' into NoValue.
        If oAnswer.ValueType = Lorvonia.TTSessionLibrary.eValueType.NoValue Then
            If _Question.IsGraded Then
                Dim index As Integer
                Dim oOtherAnswer As Lorvonia.TTSessionLibrary.TTAnswer
                For index = 0 To _Question.AnswerCount - 1
                    oOtherAnswer = _Question.Answers(index)
                    If oOtherAnswer.ValueType = Lorvonia.TTSessionLibrary.eValueType.Correct Then
                        oOtherAnswer.ValueType = Lorvonia.TTSessionLibrary.eValueType.NoValue
                    End If
                Next index
                UpdateQuestion()
            End If
        ElseIf oAnswer.ValueType = Lorvonia.TTSessionLibrary.eValueType.Correct Then
            Dim index As Integer
            Dim oOtherAnswer As Lorvonia.TTSessionLibrary.TTAnswer
            For index = 0 To _Question.AnswerCount - 1
                oOtherAnswer = _Question.Answers(index)
                If oOtherAnswer.ValueType = Lorvonia.TTSessionLibrary.eValueType.NoValue Then
                    oOtherAnswer.ValueType = Lorvonia.TTSessionLibrary.eValueType.Incorrect
                End If
            Next index
            UpdateQuestion()
        ElseIf oAnswer.ValueType = Lorvonia.TTSessionLibrary.eValueType.Incorrect Then
        End If

        RaiseEvent AnswersChanged(_Question)
    End Sub

    Private Sub oAVItem_ButtonClick(ByVal oAnswer As Lorvonia.TTSessionLibrary.TTAnswer)
        Dim cQuestion As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = _Question

        ' Removal needs more than one answer and more answers than HighestResponse plus one.
        ' Example: with HighestResponse 2, a question with 3 answers keeps all of them, while one
        ' with 4 can lose one.
        If _Question.AnswerCount > 1 AndAlso _Question.AnswerCount > oAnswer.Question.HighestResponse + 1 Then
            cQuestion.RemoveAnswer(oAnswer)
            UpdateQuestion()
        End If
    End Sub

    Private Sub tmrMouseOver_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMouseOver.Tick
        If bInMove Then Exit Sub

    End Sub

    ''' <summary>
    ''' Hit-tests the screen pointer against this control's screen bounds, using strict comparisons
    ''' so the edges count as outside. Inside, only the row in the pointer's slot is marked
    ''' Selected. Outside, the current selection is cleared. oCurrent is replaced only when a row
    ''' index matches the slot.
    ''' </summary>
    Private Sub SelectItem()
        If oAnswerViewItems.Count = 0 Then Exit Sub

        Dim pntAbsolute As System.Drawing.Point = Control.MousePosition()
        Dim pntBase As System.Drawing.Point = Me.PointToScreen(New System.Drawing.Point(0, 0))

        If pntAbsolute.X > pntBase.X AndAlso _
                pntAbsolute.X < pntBase.X + Me.Width Then
            If pntAbsolute.Y > pntBase.Y AndAlso _
                    pntAbsolute.Y < pntBase.Y + Me.Height Then
                ' Every row is taken to be as tall as the first. With a height of 30, a pointer 75
                ' px below the top of the content (the scrolled-off part included) is in slot 2.
                iSlot = Math.Floor((pntAbsolute.Y - pntBase.Y - Me.AutoScrollPosition.Y) / oAnswerViewItems.Item(0).Height)
                Dim index As Integer
                For index = 0 To oAnswerViewItems.Count - 1
                    If index = iSlot Then
                        oCurrent = oAnswerViewItems.Item(index)
                        oAnswerViewItems.Item(index).Selected = True
                    Else
                        oAnswerViewItems.Item(index).Selected = False
                    End If
                Next
            Else
                If Not oCurrent Is Nothing Then
                    oCurrent.Selected = False
                    oCurrent = Nothing
                End If
            End If
        Else
            If Not oCurrent Is Nothing Then
                oCurrent.Selected = False
                oCurrent = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a drag only if the pointer lands on a row. BringToFront keeps the moving row drawn
    ''' above the rows it overlaps.
    ''' </summary>
    Private Sub oAVItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If AllowReorder Then
            SelectItem()
            If oCurrent Is Nothing Then Exit Sub
            bInMove = True
            Me.Cursor = Cursors.Hand

            iOriginalPosition = iSlot
            iNewPosition = iSlot
            iBase = e.Y

            oCurrent.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' bBusy is Static, so it persists across calls. It blocks re-entry, because
    ''' Application.DoEvents below can dispatch another MouseMove while this one is running.
    ''' </summary>
    Private Sub oAVItem_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Static bBusy As Boolean = False

        ' This local shadows the field, so the slot recorded by SelectItem stays as it was during
        ' the drag.
        Dim iSlot As Integer = 0
        Dim pntBase As System.Drawing.Point = Me.PointToScreen(New System.Drawing.Point(0, 0))
        Dim iNewTop As Integer

        If bInMove Then
            If bBusy Then Exit Sub
            Try
                bBusy = True

                ' Only moves reported by the grabbed row count; Finally still clears bBusy on this
                ' and every other exit from the Try.
                If Not sender Is oCurrent Then Exit Sub
                Dim list As New List(Of AnswerViewItem)
                Dim pntAbsolute As System.Drawing.Point = Control.MousePosition()
                iSlot = Math.Floor((pntAbsolute.Y - pntBase.Y - Me.AutoScrollPosition.Y) / oAnswerViewItems.Item(0).Height)
                If iSlot < 0 Then
                    iSlot = 0
                ElseIf iSlot >= oAnswerViewItems.Count Then
                    iSlot = oAnswerViewItems.Count - 1
                End If

                ' Follows the pointer while keeping the grab offset, clamped between the first and
                ' last slot tops. Example: with Top 60, the pointer 10 px into the row and iBase
                ' 25, iNewTop is 45.
                iNewTop = oCurrent.Top + oCurrent.PointToClient(Control.MousePosition()).Y - iBase
                If iNewTop < 0 Then
                    iNewTop = 0
                ElseIf iNewTop > oAVItem.Height * (oAnswerViewItems.Count - 1) Then
                    iNewTop = oAVItem.Height * (oAnswerViewItems.Count - 1)
                End If

                ' While the slot is unchanged, only the dragged row moves.
                If iSlot = iNewPosition Then
                    oCurrent.Top = iNewTop
                    Exit Sub
                End If

                ' Builds a temporary order without touching oAnswerViewItems. Example: with 4
                ' rows, original slot 0 and new slot 2, [1,2,3] becomes [1,2,0,3]. The other rows
                ' are renumbered and snapped to their slots.
                iNewPosition = iSlot
                Dim index As Integer
                For index = 0 To oAnswerViewItems.Count - 1
                    If Not index = iOriginalPosition Then _
                            list.Add(oAnswerViewItems.Item(index))
                Next

                list.Insert(iNewPosition, oAnswerViewItems.Item(iOriginalPosition))

                Me.SuspendLayout()
                For index = 0 To list.Count - 1
                    list.Item(index).SuspendLayout()
                    list.Item(index).ShowAnswer(index, list.Item(index).Answer)
                    list.Item(index).Top = index * oAVItem.Height
                Next

                ' Overrides the snapped top so the dragged row stays under the pointer.
                oCurrent.Top = iNewTop

                For index = 0 To list.Count - 1
                    list.Item(index).ResumeLayout()
                Next
                Me.ResumeLayout()
                Application.DoEvents()
                list.Clear()
            Catch
            Finally
                bBusy = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Renumbers the rows and restacks them in their list order at multiples of the row height.
    ''' </summary>
    Private Sub ResetPositions()
        Me.SuspendLayout()
        Dim index As Integer
        For index = 0 To oAnswerViewItems.Count - 1
            oAnswerViewItems(index).SuspendLayout()
            oAnswerViewItems(index).ShowAnswer(index, oAnswerViewItems(index).Answer)
            oAnswerViewItems(index).Top = index * oAVItem.Height
        Next
        Me.ResumeLayout()
        For index = 0 To oAnswerViewItems.Count - 1
            oAnswerViewItems(index).ResumeLayout()
        Next
    End Sub

    ''' <summary>
    ''' Writes the drag to the question, then UpdateQuestion rebuilds the rows from the model order,
    ''' replacing the temporary layout. A release in the original slot passes equal positions. The
    ''' selection is cleared whether or not a drag took place.
    ''' </summary>
    Private Sub oAVItem_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If bInMove Then
            bInMove = False
            Me.Cursor = Cursors.Default
            _Question.MoveAnswer(iOriginalPosition, iNewPosition)

            UpdateQuestion()
        End If
        If Not oCurrent Is Nothing Then
            oCurrent.Selected = False
            oCurrent = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rows are anchored only Left and Top, so their width is kept equal to the client width here.
    ''' </summary>
    Private Sub AnswerView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim index As Integer
        For index = 0 To oAnswerViewItems.Count - 1
            oAnswerViewItems(index).Width = Me.ClientRectangle.Width
        Next
    End Sub

    Sub New()
        MyBase.new()
        InitializeComponent()
        Me.HorizontalScroll.Enabled = False
    End Sub

    Private Sub AnswerView_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
    End Sub

    ''' <summary>
    ''' First switches the value list of rows holding Correct answers, then sets every row's value
    ''' list to the same index, clears its points text and calls UpdateOverriddenPoints.
    ''' </summary>
    Public Sub ResetAnswers()
        For Each oItem As AnswerViewItem In oAnswerViewItems
            If oItem.Answer.ValueType = Lorvonia.TTSessionLibrary.eValueType.Correct Then
                oItem.cboAnsValue.SelectedIndex = 2
            End If
        Next
        For Each oItem As AnswerViewItem In oAnswerViewItems
            oItem.cboAnsValue.SelectedIndex = 2
            oItem.txtPoints.Text = ""
            oItem.UpdateOverriddenPoints()
        Next
    End Sub

End Class
