''' <summary>
''' A find-and-replace dialog that works on a DataGridView owned by the caller, along with two
''' history lists of earlier search and replacement strings. Load copies both histories into the
''' combo boxes and starts with the replace controls hidden. The tab buttons show or hide those
''' controls through ToggleControls. The Find Next and Replace buttons pass one step to
''' FindOrReplaceValue, which starts at the current cell, wraps past the end of the grid, and
''' selects and scrolls to the first cell whose whole text matches without regard to case. Find All
''' and Replace All go over every cell in one pass, and each button adds strings it has not seen
''' before to the histories.
''' </summary>
Public Class frmFind
    ''' <summary>
    ''' Replaced by the caller's grid in the constructor, so every search reads and edits that grid.
    ''' </summary>
    Private PLGridView As New DataGridView
    ''' <summary>
    ''' After the constructor this holds the caller's ArrayList reference, so strings added here are
    ''' visible to the caller once the dialog closes.
    ''' </summary>
    Private m_SearchList As New ArrayList
    Private m_ReplaceList As New ArrayList

    ''' <summary>
    ''' Only references are stored here; nothing is read from the grid or the lists until Load runs.
    ''' </summary>
    Public Sub New(ByRef Grid As DataGridView, ByRef SearchList As ArrayList, ByVal ReplaceList As ArrayList)
        'This method is called when the form is instantiated
        InitializeComponent()
        m_SearchList = SearchList
        m_ReplaceList = ReplaceList
        PLGridView = Grid
    End Sub

    Private Sub frmFind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Focus is requested before the lists are filled, so the find box is the active control
        ' when the dialog opens.
        cboFind.Focus()

        Dim i As Integer = 0
        ' Empty histories leave the combo boxes with no items; the loops simply copy entries in
        ' their stored order.
        If m_SearchList.Count > 0 Then
            For i = 0 To m_SearchList.Count - 1
                cboFind.Items.Add(m_SearchList(i))
            Next
        End If
        If m_ReplaceList.Count > 0 Then
            For i = 0 To m_ReplaceList.Count - 1
                cboReplace.Items.Add(m_ReplaceList(i))
            Next
        End If

        ' The dialog always opens in find mode, whatever mode it was last used in.
        ToggleControls(False)
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click

        ' An empty grid is ignored, so the later cell indexing never runs on zero rows.
        If PLGridView.Rows.Count < 1 Then
            Exit Sub
        End If
        If cboFind.Text <> "" Then
            ' The search runs before the history update, so a new string is searched for and
            ' recorded in the same click.
            FindOrReplaceValue(cboFind.Text, False)
            ' Checking Items first keeps duplicates out of both the combo box and the shared
            ' history list.
            If Not cboFind.Items.Contains(cboFind.Text) Then
                cboFind.Items.Add(cboFind.Text)
                m_SearchList.Add(cboFind.Text)
            End If
        End If
    End Sub

    Private Sub btnFindAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindAll.Click

        If PLGridView.Rows.Count < 1 Then
            Exit Sub
        End If

        ' With empty find text nothing changes, including the current selection.
        If cboFind.Text <> "" Then
            Dim R As Integer
            Dim C As Integer
            For R = 0 To PLGridView.RowCount - 1
                For C = 0 To PLGridView.ColumnCount - 1
                    ' A cell is selected only when it is not a checkbox cell, its value is not
                    ' empty, and its whole text equals the search text after both are upper-cased;
                    ' every other cell is deselected, so afterwards only the matches stay
                    ' highlighted.
                    If PLGridView(C, R).GetType IsNot GetType(System.Windows.Forms.DataGridViewCheckBoxCell) AndAlso PLGridView(C, R).Value <> "" AndAlso PLGridView(C, R).Value.ToString.ToUpper = cboFind.Text.ToUpper Then
                        PLGridView(C, R).Selected = True
                    Else
                        PLGridView(C, R).Selected = False
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click

        If PLGridView.Rows.Count < 1 Then
            Exit Sub
        End If

        ' Both texts must be non-empty, so clearing a value with an empty replacement is not
        ' possible from this dialog.
        If cboFind.Text <> "" AndAlso cboReplace.Text <> "" Then
            ' Replace mode does not skip the starting cell, so a match that Find Next just
            ' highlighted is the one that gets replaced.
            FindOrReplaceValue(cboFind.Text, True)
            If Not cboFind.Items.Contains(cboFind.Text) Then
                cboFind.Items.Add(cboFind.Text)
                m_SearchList.Add(cboFind.Text)
            End If
            If Not cboReplace.Items.Contains(cboReplace.Text) Then
                cboReplace.Items.Add(cboReplace.Text)
                m_ReplaceList.Add(cboReplace.Text)
            End If
        End If
    End Sub

    Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click

        If PLGridView.Rows.Count < 1 Then
            Exit Sub
        End If

        If cboFind.Text <> "" AndAlso cboReplace.Text <> "" Then
            Dim R As Integer
            Dim C As Integer
            ' Every non-checkbox cell whose text matches without regard to case is overwritten in
            ' a single pass; the selection is not used and no wrap-around is needed.
            For R = 0 To PLGridView.RowCount - 1
                For C = 0 To PLGridView.ColumnCount - 1
                    If PLGridView(C, R).GetType IsNot GetType(System.Windows.Forms.DataGridViewCheckBoxCell) Then
                        If PLGridView(C, R).Value <> "" Then
                            If PLGridView(C, R).Value.ToString.ToUpper = cboFind.Text.ToUpper Then
                                PLGridView(C, R).Value = cboReplace.Text
                            End If
                        End If
                    End If
                Next
            Next
            If Not cboFind.Items.Contains(cboFind.Text) Then
                cboFind.Items.Add(cboFind.Text)
                m_SearchList.Add(cboFind.Text)
            End If
            If Not cboReplace.Items.Contains(cboReplace.Text) Then
                cboReplace.Items.Add(cboReplace.Text)
                m_ReplaceList.Add(cboReplace.Text)
            End If
        End If
        ' This runs even when no replacement took place, and it selects the top-left cell after a
        ' Replace All.
        PLGridView(0, 0).Selected = True
    End Sub

    Private Sub btnTabFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTabFind.Click
        ' The tab buttons only change which controls are shown; the histories and the grid are not
        ' touched.
        ToggleControls(False)
    End Sub

    Private Sub btnTabReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTabReplace.Click
        ToggleControls(True)
    End Sub

    ''' <summary>
    ''' Finds the next cell whose full text equals sVal without regard to case, skipping checkbox
    ''' cells. When Replace is set, that cell's text becomes cboReplace.Text. The method then
    ''' selects only that cell, scrolls it into view and returns. If no match is found, the
    ''' selection stays on the starting cell.
    ''' </summary>
    Private Sub FindOrReplaceValue(ByVal sVal As String, ByVal Replace As Boolean)
        Dim iColumnStart As Integer
        Dim iRowStart As Integer
        Dim iColCount As Integer
        Dim iRowCount As Integer
        ' The first selected cell is the starting point; if nothing is selected, the Else branch
        ' scans the whole grid from the top-left.
        If PLGridView.SelectedCells.Count > 0 Then
            iRowStart = PLGridView.SelectedCells(0).RowIndex
            iColumnStart = PLGridView.SelectedCells(0).ColumnIndex
            PLGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            PLGridView.SelectionMode = DataGridViewSelectionMode.CellSelect
            ' Mono keeps the selection when the mode changes; it is cleared here as .NET does.
            PLGridView.ClearSelection()
            ' The starting cell is selected again so that it can later be read back from
            ' SelectedCells(0) as the wrap-around limit.
            PLGridView(iColumnStart, iRowStart).Selected = True

            ' Forward pass: the rest of the starting row, then every later row in full.
            For iRowCount = iRowStart To PLGridView.RowCount - 1
                If iRowCount = iRowStart Then
                    If Not Replace Then
                        ' Find mode begins one column past the start so a repeated Find Next moves
                        ' past the current match. If the start is in the last column, this row's
                        ' loop runs zero times and the search goes on to the next row.
                        iColumnStart = iColumnStart + 1
                    End If
                    For iColCount = iColumnStart To PLGridView.ColumnCount - 1
                        If PLGridView(iColCount, iRowCount).GetType IsNot GetType(System.Windows.Forms.DataGridViewCheckBoxCell) Then
                            If PLGridView(iColCount, iRowCount).Value <> "" Then
                                If PLGridView(iColCount, iRowCount).Value.ToString.ToUpper = sVal.ToString.ToUpper Then
                                    ' The same mode toggle and clear used at the start make sure
                                    ' only the matching cell stays selected.
                                    PLGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                                    PLGridView.SelectionMode = DataGridViewSelectionMode.CellSelect
                                    PLGridView.ClearSelection()
                                    If Replace Then
                                        PLGridView(iColCount, iRowCount).Value = cboReplace.Text
                                    End If
                                    PLGridView(iColCount, iRowCount).Selected = True
                                    ' Scrolling happens only when the row or column is off screen,
                                    ' so a visible match does not make the grid jump.
                                    If Not PLGridView.Rows(iRowCount).Displayed = True Then
                                        PLGridView.FirstDisplayedScrollingRowIndex = iRowCount
                                    End If
                                    If Not PLGridView.Columns(iColCount).Displayed = True Then
                                        PLGridView.FirstDisplayedScrollingColumnIndex = iColCount
                                    End If
                                    Exit Sub
                                End If
                            End If
                        End If
                    Next
                Else
                    For iColCount = 0 To PLGridView.ColumnCount - 1
                        If PLGridView(iColCount, iRowCount).GetType IsNot GetType(System.Windows.Forms.DataGridViewCheckBoxCell) Then
                            If PLGridView(iColCount, iRowCount).Value <> "" Then
                                If PLGridView(iColCount, iRowCount).Value.ToString.ToUpper = sVal.ToString.ToUpper Then
                                    PLGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                                    PLGridView.SelectionMode = DataGridViewSelectionMode.CellSelect
                                    PLGridView.ClearSelection()
                                    If Replace Then
                                        PLGridView(iColCount, iRowCount).Value = cboReplace.Text
                                    End If
                                    PLGridView(iColCount, iRowCount).Selected = True
                                    If Not PLGridView.Rows(iRowCount).Displayed = True Then
                                        PLGridView.FirstDisplayedScrollingRowIndex = iRowCount
                                    End If
                                    If Not PLGridView.Columns(iColCount).Displayed = True Then
                                        PLGridView.FirstDisplayedScrollingColumnIndex = iColCount
                                    End If
                                    Exit Sub
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            ' The start column is read back from the selection because the local copy may have
            ' been moved on in find mode. Example: with 3 columns and the start at column 1, row
            ' 2, the forward pass checks (2,2) and then row 3. The wrap pass checks rows 0 and 1
            ' in full and then (0,2). The start cell itself is not checked again.
            iColumnStart = PLGridView.SelectedCells(0).ColumnIndex
            ' When the search starts at the top-left cell, the forward pass has already covered
            ' the grid, so the wrap pass is skipped.
            If iRowStart > 0 OrElse iColumnStart > 0 Then
                For iRowCount = 0 To iRowStart Step 1
                    If iRowCount = iRowStart Then
                        ' On the starting row the wrap pass stops before the start column, so no
                        ' cell is visited twice.
                        For iColCount = 0 To iColumnStart - 1 Step 1
                            If PLGridView(iColCount, iRowCount).GetType IsNot GetType(System.Windows.Forms.DataGridViewCheckBoxCell) Then
                                If PLGridView(iColCount, iRowCount).Value <> "" Then
                                    If PLGridView(iColCount, iRowCount).Value.ToString.ToUpper = sVal.ToString.ToUpper Then
                                        PLGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                                        PLGridView.SelectionMode = DataGridViewSelectionMode.CellSelect
                                        PLGridView.ClearSelection()
                                        If Replace Then
                                            PLGridView(iColCount, iRowCount).Value = cboReplace.Text
                                        End If
                                        PLGridView(iColCount, iRowCount).Selected = True
                                        If Not PLGridView.Rows(iRowCount).Displayed = True Then
                                            PLGridView.FirstDisplayedScrollingRowIndex = iRowCount
                                        End If
                                        If Not PLGridView.Columns(iColCount).Displayed = True Then
                                            PLGridView.FirstDisplayedScrollingColumnIndex = iColCount
                                        End If
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Next
                    Else
                        For iColCount = 0 To PLGridView.ColumnCount - 1 Step 1
                            If PLGridView(iColCount, iRowCount).GetType IsNot GetType(System.Windows.Forms.DataGridViewCheckBoxCell) Then
                                If PLGridView(iColCount, iRowCount).Value <> "" Then
                                    If PLGridView(iColCount, iRowCount).Value.ToString.ToUpper = sVal.ToString.ToUpper Then
                                        PLGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                                        PLGridView.SelectionMode = DataGridViewSelectionMode.CellSelect
                                        PLGridView.ClearSelection()
                                        If Replace Then
                                            PLGridView(iColCount, iRowCount).Value = cboReplace.Text
                                        End If
                                        PLGridView(iColCount, iRowCount).Selected = True
                                        If Not PLGridView.Rows(iRowCount).Displayed = True Then
                                            PLGridView.FirstDisplayedScrollingRowIndex = iRowCount
                                        End If
                                        If Not PLGridView.Columns(iColCount).Displayed = True Then
                                            PLGridView.FirstDisplayedScrollingColumnIndex = iColCount
                                        End If
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        Else
            ' With no selection the mode toggle and clear reset the grid, and the top-left cell is
            ' selected so a miss leaves a defined current cell.
            PLGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            PLGridView.SelectionMode = DataGridViewSelectionMode.CellSelect
            PLGridView.ClearSelection()
            PLGridView(0, 0).Selected = True
            For iRowCount = 0 To PLGridView.RowCount - 1
                For iColCount = 0 To PLGridView.ColumnCount - 1
                    ' This branch tests the column type instead of the cell type; checkbox columns
                    ' are skipped in the same way.
                    If PLGridView.Columns(iColCount).GetType IsNot GetType(System.Windows.Forms.DataGridViewCheckBoxColumn) Then
                        If PLGridView(iColCount, iRowCount).Value <> "" Then
                            If PLGridView(iColCount, iRowCount).Value.ToString.ToUpper = sVal.ToString.ToUpper Then
                                PLGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                                PLGridView.SelectionMode = DataGridViewSelectionMode.CellSelect
                                PLGridView.ClearSelection()
                                If Replace Then
                                    PLGridView(iColCount, iRowCount).Value = cboReplace.Text
                                End If
                                PLGridView(iColCount, iRowCount).Selected = True
                                If Not PLGridView.Rows(iRowCount).Displayed = True Then
                                    PLGridView.FirstDisplayedScrollingRowIndex = iRowCount
                                End If
                                If Not PLGridView.Columns(iColCount).Displayed = True Then
                                    PLGridView.FirstDisplayedScrollingColumnIndex = iColCount
                                End If
                                Exit Sub
                            End If
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides all four replace controls together and sets the replace tab button's Selected
    ''' state to match.
    ''' </summary>
    Private Sub ToggleControls(ByVal bShowReplace As Boolean)
        ' Layout is suspended so the four visibility changes are applied in one layout pass,
        ' followed by a full repaint.
        Me.SuspendLayout()
        If bShowReplace Then
            lblReplace.Visible = True
            cboReplace.Visible = True
            btnReplace.Visible = True
            btnReplaceAll.Visible = True
            btnTabReplace.Selected = True
        Else
            lblReplace.Visible = False
            cboReplace.Visible = False
            btnReplace.Visible = False
            btnReplaceAll.Visible = False
            btnTabReplace.Selected = False
        End If
        Me.ResumeLayout()
        Me.Refresh()
    End Sub
End Class
