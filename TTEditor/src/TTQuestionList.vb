' Shows the questions of one ITTQuestionList in a three-column ListView (number label, text,
' percent correct), with each row's Tag holding its question, and lets the user reorder, delete,
' copy, paste and add questions to session versions. Populate must run first, because most
' handlers read oQuestionList. Selection changes only set a flag, and a 50 ms timer then raises
' QuestionSelected or QuestionsChanged, so a burst of changes gives one event. Drag reordering
' moves rows live during DragOver and repeats each move on the data list through MoveQuestion.
' bInIndexChange and bPasteAdd stop selection handling while bulk changes run.
Imports Lorvonia.TTSessionLibrary
<System.AttributeUsage(System.AttributeTargets.All)> _
Public Class TTQuestionList : Inherits UserControl

    ''' <summary>
    ''' The list being shown. Clear sets it to Nothing, and DragDrop, UpdateQuestion, DeleteQuestion
    ''' and paste all read it.
    ''' </summary>
    Private WithEvents oQuestionList As ITTQuestionList
    ''' <summary>
    ''' Set only from ItemDrag until the drag ends. While it is set, SelectedIndexChanged does
    ''' nothing, because DragOver's Remove and Insert calls change the selection.
    ''' </summary>
    Private oDragItem As ListViewItem
    ''' <summary>
    ''' The text payload of the current drag. DragEnter accepts only data equal to it, so text
    ''' dragged in from elsewhere is refused.
    ''' </summary>
    Private sDragID As String
    ''' <summary>
    ''' Compared with the item's index after DoDragDrop returns, to tell whether the drag moved it.
    ''' </summary>
    Private iDragOriginalIndex As Integer
    Private bMultipleSelections As Boolean = False

    ''' <summary>
    ''' Set by SelectedIndexChanged and cleared by the timer tick, which raises the selection
    ''' events.
    ''' </summary>
    Private bUpdateAnswerView As Boolean = False
    ''' <summary>
    ''' A Windows Forms timer, so Tick runs on the UI thread along with the ListView handlers.
    ''' </summary>
    Private WithEvents oAnswerViewUpdateTimer As New Timer

    ''' <summary>
    ''' Raised with Nothing when no row is selected or the list has been emptied; multiple
    ''' selections raise QuestionsChanged.
    ''' </summary>
    Public Event QuestionSelected(ByVal oQuestion As ITTQuestion)
    Public Event QuestionDelete(ByVal oQuestion As ITTQuestion)
    Public Event QuestionsChanged(ByVal oList As List(Of ITTQuestion))
    Public Event ShowChart(ByVal oQuestion As ITTQuestion)
    Public Event ShowScreenshot(ByVal oQuestion As ITTQuestion)


    <System.ComponentModel.Category("TT Settings"), _
     System.ComponentModel.Description("Allow Drag and Drop to alter the order of Questions."), _
     System.ComponentModel.DefaultValue(False)> _
    Public Property AllowReorder() As Boolean
        Get
            Return bDragDropEnabled
        End Get
        Set(ByVal value As Boolean)
            bDragDropEnabled = value
        End Set

    End Property
    Private bDragDropEnabled As Boolean = False

    ''' <summary>
    ''' The setter resizes column 0 and attaches or detaches the 35-pixel icon strip built in the
    ''' constructor.
    ''' </summary>
    <System.ComponentModel.Description("Show chart and screenshot icon and trigger display when clicked."), _
         System.ComponentModel.Category("TT Settings"), _
         System.ComponentModel.DefaultValue(False)> _
    Public Property ShowChartAndScreenshotIcon() As Boolean
        Get
            Return bShowChartAndScreenshot
        End Get
        Set(ByVal value As Boolean)
            bShowChartAndScreenshot = value
            If value = False Then
                lstViewQuestions.Columns(0).Width = 55
                lstViewQuestions.SmallImageList = Nothing
            Else
                ' 80 pixels leaves room for the 35-pixel image next to the number label; 55 is the
                ' width without icons.
                lstViewQuestions.Columns(0).Width = 80
                lstViewQuestions.SmallImageList = oImageList
            End If
        End Set
    End Property

    Public Overrides Property RightToLeft() As System.Windows.Forms.RightToLeft
        Get
            Return MyBase.RightToLeft
        End Get
        Set(ByVal value As System.Windows.Forms.RightToLeft)
            ' The list is docked to Fill again before the base control applies the new direction.
            lstViewQuestions.Dock = DockStyle.Fill
            MyBase.RightToLeft = value
        End Set
    End Property

    <System.ComponentModel.Category("TT Settings"), _
             System.ComponentModel.Description("Display the Percent Correct in a column."), _
             System.ComponentModel.DefaultValue(True)> _
    Public Property ShowPercentCorrect() As Boolean
        Get
            ' Has no field of its own: a width of 0 for column 2 means hidden, and any other width
            ' means shown.
            Return Not (lstViewQuestions.Columns(2).Width = 0)
        End Get
        Set(ByVal value As Boolean)
            If value Then
                lstViewQuestions.Columns(2).Width = 75
            Else
                lstViewQuestions.Columns(2).Width = 0
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Allows multiple questions to be selected at once."), _
         System.ComponentModel.Category("TT Settings"), _
         System.ComponentModel.DefaultValue(True)> _
    Public Property MultiSelect() As Boolean
        Get
            Return lstViewQuestions.MultiSelect
        End Get
        Set(ByVal value As Boolean)
            lstViewQuestions.MultiSelect = value
        End Set
    End Property

    <System.ComponentModel.Description("Allow questions to be deleted from the list."), _
      System.ComponentModel.Category("TT Settings"), _
      System.ComponentModel.DefaultValue(False)> _
    Public Property AllowDelete() As Boolean
        Get
            Return bAllowDelete
        End Get
        Set(ByVal value As Boolean)
            bAllowDelete = value
        End Set
    End Property
    Private bAllowDelete As Boolean = False

    <System.ComponentModel.Description("Allow questions to be deleted from the list."), _
         System.ComponentModel.Category("TT Settings"), _
         System.ComponentModel.DefaultValue(False)> _
    Public Property AllowCutPaste() As Boolean
        Get
            Return bAllowCutPaste
        End Get
        Set(ByVal value As Boolean)
            ' Controls copy, paste, Add To and whether the context menu opens at all.
            bAllowCutPaste = value
        End Set
    End Property
    Private bAllowCutPaste As Boolean = False

    Public Sub Clear()
        oQuestionList = Nothing
        ' Menu visibility set by the last Populate stays as it was.
        lstViewQuestions.Items.Clear()
    End Sub

    Public Sub Populate(ByVal oList As ITTQuestionList)
        Dim iMarker As Integer = 0
        Dim oQuestion As ITTQuestion
        Dim oItem As ListViewItem
        Dim oMenuItem As ToolStripMenuItem


        Clear()
        oQuestionList = oList

        ' Counting from 1 lets iMarker serve as the label while iMarker - 1 is the question index.
        For iMarker = 1 To oQuestionList.Questions.Count
            oQuestion = oQuestionList.Question(iMarker - 1)
            oItem = lstViewQuestions.Items.Add(iMarker & ".")
            oItem.Tag = oQuestion
            ' Index 1 is the second image added in the constructor, the one keyed "both".
            oItem.ImageIndex = 1

            If oQuestion.Text <> "" Then
                oItem.SubItems.Add(Common.ReplaceSpecialChars(oQuestion.Text))
            Else
                oItem.SubItems.Add("")
            End If

            ' PercentCorrect is a fraction. Math.Round rounds halves to even, so 0.456 gives "46%"
            ' and 0.125 gives 12.5, shown as "12%".
            oItem.SubItems.Add(Math.Round(oQuestion.PercentCorrect * 100, 0) & "%")

        Next

        If oQuestionList.QuestionListType = ITTQuestionList.eQuestionListType.Session Then
            msAddTo.Visible = True
            mnuAddTo.Visible = True

            ' For a session, the Add To submenu is rebuilt with one entry per version code, and
            ' each entry's Click goes to mnuAddToClick.
            Dim oSession As TTSession = CType(oQuestionList, TTSession)

            ' Old entries are removed first so that repeated Populate calls do not pile up
            ' duplicate version codes.
            While mnuAddTo.DropDown.Items.Count > 0
                mnuAddTo.DropDown.Items.RemoveAt(0)
            End While
            For iMarker = 0 To oSession.VersionCount - 1
                oMenuItem = New ToolStripMenuItem(oSession.Version(iMarker).Code)
                mnuAddTo.DropDown.Items.Add(oMenuItem)
                AddHandler oMenuItem.Click, AddressOf mnuAddToClick
            Next
        ElseIf oQuestionList.QuestionListType = ITTQuestionList.eQuestionListType.Version Then
            msAddTo.Visible = False
            mnuAddTo.Visible = False
        End If

        ' Runs after the list-type branch so that a list with responses hides Add To even for a
        ' session.
        If oQuestionList.HasResponses Then
            mnuAddTo.Visible = False
            msAddTo.Visible = False
            mnuCopy.Visible = False
            mnuPaste.Visible = False
            msDelete.Visible = False
        Else
            mnuCopy.Visible = True
            mnuPaste.Visible = True
            msDelete.Visible = True
        End If

        If lstViewQuestions.Items.Count > 0 Then
            ' Selecting the first row goes through SelectedIndexChanged, so the next timer tick
            ' raises QuestionSelected for it.
            lstViewQuestions.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' The row was already moved during DragOver, so the drop only passes the event on and marks
    ''' the list dirty. Clearing oDragItem turns selection handling back on.
    ''' </summary>
    Private Sub lstViewQuestions_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstViewQuestions.DragDrop
        Me.OnDragDrop(e)
        oQuestionList.MakeDirty()
        oDragItem = Nothing
    End Sub

    Private Sub lstViewQuestions_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstViewQuestions.DragEnter
        If Not e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.None
            oDragItem = Nothing
            Exit Sub
        End If
        ' Only a drag started by this control's ItemDrag, whose payload matches, may move rows.
        If e.Data.GetData(DataFormats.Text) = sDragID Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
            oDragItem = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Reorders while the pointer moves. The screen coordinates in e are first converted to
    ''' ListView client coordinates.
    ''' </summary>
    Private Sub lstViewQuestions_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstViewQuestions.DragOver
        If Not e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.None
            oDragItem = Nothing
            Exit Sub
        End If
        If oDragItem Is Nothing Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        Dim p As Point = lstViewQuestions.PointToClient(New Point(e.X, e.Y))
        Dim oOverListViewItem As ListViewItem = lstViewQuestions.GetItemAt(p.X, p.Y)
        Dim i As Integer
        Dim iFrom, iTo As Integer

        iFrom = oDragItem.Index
        ' Below the last row, the dragged row moves to the end unless it is already there.
        ' Example: 5 rows, dragging index 1; after Remove the count is 4, so iTo = 4, which is the
        ' new last index.
        If oOverListViewItem Is Nothing Then
            If oDragItem.Index < (lstViewQuestions.Items.Count - 1) Then
                oDragItem.Remove()
                iTo = lstViewQuestions.Items.Count
                lstViewQuestions.Items.Add(oDragItem)
            Else
                Exit Sub
            End If
        Else
            ' The row is inserted before the hovered row. Hovering over itself or over the row
            ' just after it would leave it where it is, so nothing moves.
            If oOverListViewItem Is oDragItem Then
                e.Effect = DragDropEffects.Move
                Exit Sub
            End If
            If oOverListViewItem.Index = (oDragItem.Index + 1) Then
                e.Effect = DragDropEffects.Move
                Exit Sub
            End If
            ' Example: dragging index 1 over index 4 gives iTo = 3. After Remove, the hovered row
            ' sits at 3, so inserting at 3 puts the dragged row just before it. Dragging 3 over 1
            ' keeps iTo = 1.
            iTo = oOverListViewItem.Index
            If iTo >= oDragItem.Index Then
                iTo = iTo - 1
            End If
            oDragItem.Remove()
            lstViewQuestions.Items.Insert(iTo, oDragItem)
        End If

        ' Applies the same from and to indices to the data list, keeping its order matched to the
        ' rows. The loop below then rewrites every number label.
        oQuestionList.MoveQuestion(iFrom, iTo)

        oDragItem.Focused = True
        For i = 0 To lstViewQuestions.Items.Count - 1
            lstViewQuestions.Items.Item(i).SubItems.Item(0).Text = i + 1 & "."
        Next

        ' Auto-scroll begins within 20 pixels of the bottom, and fewer pauses mean faster
        ' scrolling near the edge. Example: height 300 and p.Y 290 give i = 10, so 11 pauses
        ' (about 110 ms); p.Y 299 gives i = 19, so 2 pauses. DoEvents keeps the control painting
        ' during each pause.
        i = (p.Y + 20) - lstViewQuestions.ClientRectangle.Height
        If i > 0 Then
            ' need to scroll down 
            Dim x As Integer
            For x = 0 To 20 - i
                System.Threading.Thread.Sleep(10)
                Application.DoEvents()
            Next
            ' Showing the row after the dragged one scrolls the view down by one row.
            If oDragItem.Index < (lstViewQuestions.Items.Count - 1) Then
                lstViewQuestions.Items.Item(oDragItem.Index + 1).EnsureVisible()
            Else
                oDragItem.EnsureVisible()
            End If

        Else
            i = p.Y
            ' Top edge works the same way. Example: p.Y 5 gives 6 pauses, about 60 ms.
            If i < 20 Then
                ' need to scroll up
                Dim x As Integer
                For x = 0 To i
                    System.Threading.Thread.Sleep(10)
                    Application.DoEvents()
                Next
                ' Showing the row before the dragged one scrolls the view up by one row.
                If oDragItem.Index > 0 Then
                    lstViewQuestions.Items.Item(oDragItem.Index - 1).EnsureVisible()
                End If
            End If
        End If

    End Sub

    Private ReadOnly Property CanDragDrop() As Boolean
        Get
            ' Reordering needs AllowReorder set and bMultipleSelections False.
            Return (bDragDropEnabled And Not bMultipleSelections)
        End Get
    End Property

    Private Sub lstViewQuestions_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstViewQuestions.ItemDrag
        If CanDragDrop Then
            oDragItem = CType(e.Item, ListViewItem)
            ' The payload is the text "QEI " followed by the start index, for example "QEI 3".
            sDragID = "QEI " & oDragItem.Index
            iDragOriginalIndex = oDragItem.Index
            ' DoDragDrop blocks until the drag ends. Meanwhile DragDrop, MouseUp or a refused
            ' DragEnter may clear oDragItem.
            DoDragDrop(sDragID, DragDropEffects.Move)
            ' Catches drags that moved rows in DragOver but ended without DragDrop, which would
            ' otherwise have marked the list dirty.
            If oDragItem IsNot Nothing AndAlso oDragItem.Index <> iDragOriginalIndex Then
                oQuestionList.MakeDirty()
            End If
            oDragItem = Nothing
        End If
    End Sub

    Public Sub UpdateQuestion(ByVal oQuestion As ITTQuestion)
        ' Does nothing when no row is selected. The first selected row is checked first; otherwise
        ' rows are searched for the same object reference.
        If oQuestionList.ContainsQuestion(oQuestion) Then
            If lstViewQuestions.SelectedItems.Count > 0 Then
                Dim iMarker As Integer = 0

                If lstViewQuestions.SelectedItems(0).Tag Is oQuestion Then
                    lstViewQuestions.SelectedItems(0).SubItems(1).Text = Common.ReplaceSpecialChars(oQuestion.Text)
                    ' Score runs before PercentCorrect is read, so the column shows the value
                    ' after scoring.
                    oQuestion.Score()
                    lstViewQuestions.SelectedItems(0).SubItems(2).Text = Math.Round(oQuestion.PercentCorrect * 100, 0) & "%"
                Else
                    For iMarker = 0 To lstViewQuestions.Items.Count - 1
                        If lstViewQuestions.Items(iMarker).Tag Is oQuestion Then
                            lstViewQuestions.Items(iMarker).SubItems(1).Text = Common.ReplaceSpecialChars(oQuestion.Text)
                            oQuestion.Score()
                            lstViewQuestions.Items(iMarker).SubItems(2).Text = Math.Round(oQuestion.PercentCorrect * 100, 0) & "%"
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    Public Sub DeleteQuestions(ByVal oList As List(Of ITTQuestion))
        If bAllowDelete Then
            For Each oQuestion As ITTQuestion In oList
                DeleteQuestion(oQuestion)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Expects at least one selected row, because SelectedItems(0) is read first. Afterwards
    ''' iMarker holds the removed row's index: it is set directly, or kept by Exit For in the
    ''' search.
    ''' </summary>
    Public Sub DeleteQuestion(ByVal oQuestion As ITTQuestion)
        If bAllowDelete Then
            If oQuestionList.ContainsQuestion(oQuestion) Then
                Dim iMarker As Integer

                If lstViewQuestions.SelectedItems(0).Tag Is oQuestion Then
                    iMarker = lstViewQuestions.SelectedItems(0).Index
                    lstViewQuestions.SelectedItems(0).Remove()
                Else
                    For iMarker = 0 To lstViewQuestions.Items.Count - 1
                        If lstViewQuestions.Items(iMarker).Tag Is oQuestion Then
                            lstViewQuestions.Items(iMarker).Remove()
                            Exit For
                        End If
                    Next

                End If
                ' Removes the question from the data, while the lines above removed only its row.
                oQuestion.Remove()
                oQuestionList.MakeDirty()
                ' The row is reselected only once nothing is left selected, so during a
                ' multi-delete the rows still selected stay selected. Example: with 4 rows,
                ' deleting index 1 selects the row that moves into 1 and renumbers the labels.
                ' Deleting index 3 selects index 2.
                If lstViewQuestions.SelectedItems.Count = 0 Then
                    If iMarker < lstViewQuestions.Items.Count Then
                        If lstViewQuestions.SelectedItems.Count <= 0 Then
                            lstViewQuestions.Items(iMarker).Selected = True
                            lstViewQuestions.FocusedItem = lstViewQuestions.Items(iMarker)
                        End If
                        For iMarker = 0 To lstViewQuestions.Items.Count - 1
                            lstViewQuestions.Items(iMarker).SubItems(0).Text = iMarker + 1 & "."
                        Next
                        RaiseEvent QuestionSelected(CType(lstViewQuestions.SelectedItems(0).Tag, ITTQuestion))
                    ElseIf iMarker > 0 Then
                        If lstViewQuestions.SelectedItems.Count <= 0 Then
                            lstViewQuestions.Items(iMarker - 1).Selected = True
                            lstViewQuestions.FocusedItem = lstViewQuestions.Items(iMarker - 1)
                        End If
                        RaiseEvent QuestionSelected(CType(lstViewQuestions.SelectedItems(0).Tag, ITTQuestion))
                    Else
                        RaiseEvent QuestionSelected(Nothing)
                    End If
                End If

            End If
        End If
    End Sub

    Private Sub InternalDelete()
        If bAllowDelete Then
            ' A single delete needs at least two rows, so the last question is never removed this
            ' way.
            If lstViewQuestions.SelectedIndices.Count = 1 Then
                If lstViewQuestions.Items.Count > 1 Then
                    DeleteQuestion(CType(lstViewQuestions.SelectedItems(0).Tag, ITTQuestion))
                End If
            ElseIf lstViewQuestions.SelectedIndices.Count > 1 Then
                Dim oList As New List(Of ITTQuestion)
                Dim i As Integer
                ' When every row is selected, the loop starts at 1 so the first selected question
                ' survives. Example: 5 of 5 selected deletes 4.
                If lstViewQuestions.SelectedItems.Count = lstViewQuestions.Items.Count Then
                    For i = 1 To lstViewQuestions.SelectedItems.Count - 1
                        oList.Add(CType(lstViewQuestions.SelectedItems(i).Tag, ITTQuestion))
                    Next
                Else
                    For i = 0 To lstViewQuestions.SelectedItems.Count - 1
                        oList.Add(CType(lstViewQuestions.SelectedItems(i).Tag, ITTQuestion))
                    Next
                End If
                DeleteQuestions(oList)
            End If
        End If
    End Sub

    Private Sub lstViewQuestions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstViewQuestions.KeyDown
        If e.KeyCode = Keys.Delete Then
            If lstViewQuestions.Items.Count > 1 Then
                InternalDelete()
            End If
        ElseIf e.KeyCode = Keys.C AndAlso e.Control Then
            If lstViewQuestions.SelectedItems.Count > 0 Then
                CopyQuestions()
            End If
        ElseIf e.KeyCode = Keys.V AndAlso e.Control Then
            ' Same rule as the menu: Paste is hidden for a list with responses.
            If mnuPaste.Available Then
                PasteQuestions()
            End If
        ElseIf e.KeyCode = Keys.A AndAlso e.Control Then
            Dim oItem As ListViewItem
            ' Selecting rows one by one would trigger the handler for each row. With the guard
            ' set, the single call after the loop flags one update.
            bInIndexChange = True
            For Each oItem In lstViewQuestions.Items
                oItem.Selected = True
            Next
            bInIndexChange = False
            lstViewQuestions_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub lstViewQuestions_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstViewQuestions.MouseClick
        Dim oHitTest As ListViewHitTestInfo = lstViewQuestions.HitTest(e.Location)

        If oHitTest.Item IsNot Nothing Then
            ' The image slot is 35 pixels wide: x up to 16 is the chart icon and 19 to 35 the
            ' screenshot icon. Clicks at 17 and 18 do nothing.
            If oHitTest.Location = ListViewHitTestLocations.Image Then
                If e.X <= 16 Then
                    RaiseEvent ShowChart(CType(oHitTest.Item.Tag, ITTQuestion))
                ElseIf e.X > 18 AndAlso e.X <= 35 Then
                    RaiseEvent ShowScreenshot(CType(oHitTest.Item.Tag, ITTQuestion))
                End If
            End If
        End If
    End Sub

    Private Sub lstViewQuestions_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstViewQuestions.MouseUp
        ' A mouse release ends any drag state, so selection handling resumes.
        oDragItem = Nothing
    End Sub

    Private Sub lstViewQuestions_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewQuestions.Resize
        If lstViewQuestions.Items.Count = 0 Then
            Exit Sub
        End If
        Dim oLast As ListViewItem = lstViewQuestions.Items(lstViewQuestions.Items.Count - 1)
        If oLast Is Nothing Then
            Exit Sub
        End If
        ' Column 1 takes the width left over after columns 0 and 2, minus 22 pixels. Example:
        ' width 400, 55 and 75 leave 248.
        If oLast.Position.X + oLast.Position.Y > Me.ClientRectangle.Height Then
            ' scrollbars
            lstViewQuestions.Columns(1).Width = Me.Width - lstViewQuestions.Columns(0).Width - lstViewQuestions.Columns(2).Width - 22
        Else
            lstViewQuestions.Columns(1).Width = Me.Width - lstViewQuestions.Columns(0).Width - lstViewQuestions.Columns(2).Width - 22
        End If
    End Sub

    Private iLastIndex As Integer = -1
    Private bInIndexChange As Boolean = False

    ''' <summary>
    ''' Raises no events itself; it only flags an update for the timer, so a run of changes within
    ''' one 50 ms interval gives one event.
    ''' </summary>
    Private Sub lstViewQuestions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewQuestions.SelectedIndexChanged
        If oDragItem IsNot Nothing Then
            Exit Sub
        End If
        ' Guards against re-entry, and lets Ctrl+A and paste hold off handling until they call
        ' this method once at the end.
        If bInIndexChange = True Then
            Exit Sub
        End If
        bInIndexChange = True
        If lstViewQuestions.SelectedItems.Count > 0 Then
            iLastIndex = lstViewQuestions.SelectedItems(0).Index
            bUpdateAnswerView = True
        Else
            iLastIndex = -1
            bUpdateAnswerView = True
        End If
        bInIndexChange = False
    End Sub

    Private Sub oAnswerViewUpdateTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles oAnswerViewUpdateTimer.Tick
        ' The timer is stopped while subscribers run and restarted afterwards, so a handler that
        ' pumps messages cannot get a second tick in the middle.
        oAnswerViewUpdateTimer.Enabled = False
        If bUpdateAnswerView = True Then
            bUpdateAnswerView = False
            If lstViewQuestions.SelectedItems.Count = 1 Then
                Dim oQuestion As ITTQuestion = CType(lstViewQuestions.SelectedItems(0).Tag, ITTQuestion)
                RaiseEvent QuestionSelected(oQuestion)
            ElseIf lstViewQuestions.SelectedItems.Count = 0 Then
                RaiseEvent QuestionSelected(Nothing)
            Else
                Dim oList As New List(Of ITTQuestion)
                Dim oItem As ListViewItem
                For Each oItem In lstViewQuestions.SelectedItems
                    oList.Add(CType(oItem.Tag, ITTQuestion))
                Next
                RaiseEvent QuestionsChanged(oList)
            End If


        End If
        oAnswerViewUpdateTimer.Enabled = True
    End Sub

    Private oImageList As ImageList

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oImageList = New ImageList
        oImageList.Images.Add("chart", My.Resources.charticon)
        oImageList.Images.Add("both", My.Resources.screenshoticon)
        ' Both icons are drawn into one 35 by 16 slot, which the click test in MouseClick matches.
        oImageList.ImageSize = New System.Drawing.Size(35, 16)

        If bShowChartAndScreenshot Then
            lstViewQuestions.SmallImageList = oImageList
            lstViewQuestions.Columns(0).Width += 19
        End If

        ' Starts the 50 ms polling that turns selection flags into events for the life of the
        ' control.
        oAnswerViewUpdateTimer.Interval = 50
        oAnswerViewUpdateTimer.Enabled = True

    End Sub
    Public Sub AddQuestion(ByVal oQuestion As ITTQuestion)
        Dim iMarker As Integer = 0

        ' The new row gets label Count + 1. Only the ListView changes here; the question must
        ' already be in the data list.
        iMarker = lstViewQuestions.Items.Count + 1

        Dim oItem As ListViewItem = lstViewQuestions.Items.Add(CStr(iMarker) & ".")
        oItem.Tag = oQuestion
        oItem.SubItems.Add(Common.ReplaceSpecialChars(oQuestion.Text))
        oItem.SubItems.Add(Math.Round(oQuestion.PercentCorrect * 100, 0) & "%")
        ' During a paste, earlier pasted rows stay selected, so the whole pasted batch ends up
        ' selected.
        If Not bPasteAdd Then
            lstViewQuestions.SelectedItems.Clear()
        End If
        oItem.Selected = True

    End Sub

    Private bShowChartAndScreenshot As Boolean = False
    Private bPasteAdd As Boolean = False
    ''' <summary>
    ''' A private clipboard for this control instance. It keeps its contents after a paste, so the
    ''' same copy can be pasted again.
    ''' </summary>
    Private oCopySession As New TTSession(TTSessionType.QuestionList)

    Private Sub CopyQuestions()
        Dim iMarker As Integer

        If Not bAllowCutPaste Then
            Exit Sub
        End If
        ' Removing Question(0) repeatedly empties the clipboard, since each Remove lowers
        ' QuestionCount.
        While oCopySession.QuestionCount > 0
            oCopySession.Question(0).Remove()
        End While

        For iMarker = 0 To lstViewQuestions.SelectedItems.Count - 1
            oCopySession.CopyQuestion(CType(lstViewQuestions.SelectedItems(iMarker).Tag, TTQuestion))
        Next
    End Sub

    Private Sub PasteQuestions()
        If Not bAllowCutPaste Then
            Exit Sub
        End If
        Dim oQuestion, oNew As ITTQuestion


        bPasteAdd = True
        lstViewQuestions.SelectedItems.Clear()

        bInIndexChange = True
        For Each oQuestion In oCopySession.Questions
            ' Each clipboard question is copied again into the current list, so repeated pastes
            ' add independent questions and leave the clipboard intact.
            oNew = CType(oQuestionList, TTSession).CopyQuestion(CType(oQuestion, TTQuestion))
            AddQuestion(oNew)
        Next

        bInIndexChange = False
        lstViewQuestions_SelectedIndexChanged(Nothing, Nothing)
        bPasteAdd = False
    End Sub

    Private Sub AddToQuestions(ByVal sCode As String)
        Dim oSession As TTSession = CType(oQuestionList, TTSession)
        Dim oItem As ListViewItem

        If Not bAllowCutPaste Then
            Exit Sub
        End If

        For Each oItem In lstViewQuestions.SelectedItems
            ' Adds the selected question objects themselves, taken from the row tags, to the
            ' version named by sCode.
            oSession.Version(sCode).AddQuestion(oItem.Tag)
        Next

    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        CopyQuestions()
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        PasteQuestions()
    End Sub

    Private Sub msQuestionMenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles msQuestionMenu.Opening
        ' Cancels the menu when cut and paste are not allowed. The rest still runs and sets item
        ' states.
        If Not bAllowCutPaste Then
            e.Cancel = True
        End If

        If lstViewQuestions.SelectedIndices.Count = 0 Then
            mnuCopy.Enabled = False
            mnuDelete.Enabled = False
        Else
            mnuCopy.Enabled = True
            mnuDelete.Enabled = True
        End If

        ' Matches InternalDelete, which never removes the only remaining row.
        If lstViewQuestions.Items.Count <= 1 Then
            mnuDelete.Enabled = False
        End If

        ' Paste is enabled only when CopyQuestions has filled the clipboard.
        If oCopySession.QuestionCount > 0 Then
            mnuPaste.Enabled = True
        Else
            mnuPaste.Enabled = False
        End If

        ' Available holds the item's own setting; Visible reads False until the menu is on screen.
        If bAllowDelete Then
            ' Shows the delete separator only when Copy has not been hidden by Populate for a list
            ' with responses.
            If mnuCopy.Available Then
                msDelete.Visible = True
            End If
            mnuDelete.Visible = True
        Else
            If mnuCopy.Available Then
                msDelete.Visible = False
            End If
            mnuDelete.Visible = False
        End If
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        InternalDelete()
    End Sub

    Private Sub mnuAddToClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is a menu item that Populate created with a version code as its text. The
        ' text is read late-bound and passed on as that code.
        AddToQuestions(sender.text)
    End Sub



End Class
