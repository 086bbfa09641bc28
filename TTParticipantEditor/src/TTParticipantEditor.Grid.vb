' Hosts the participant grid and its editing behaviour: it filters keystrokes in numeric columns,
' switches the grid's selection mode with where the mouse lands, and builds the right-click menus
' for cells and column headers. Each edited value is checked by ValidateCell, which stores a
' DevIDCellState in the cell's Tag. CellPainting reads that Tag back on each repaint and draws a
' red corner and a tooltip for each flagged cell. Added or removed rows renumber the grid. Value
' edits and column reordering set the dirty flag exposed by IsDirty.
Imports CYVIRO
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports ELLEREN
Imports Repository

Partial Public Class TTParticipantEditor
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared WithEvents so that assigning the current editing TextBox attaches
    ''' oCellEditor_KeyPress to it. Assigning Nothing detaches the handler.
    ''' </summary>
    Private WithEvents oCellEditor As TextBox

    ''' <summary>
    ''' Each row passed to RowsAdded is stored here once. The Contains check keeps a row from being
    ''' listed twice.
    ''' </summary>
    Private oCleanRowList As New List(Of DataGridViewRow)
    Private m_SearchList As New ArrayList
    Private m_ReplaceList As New ArrayList

    ''' <summary>
    ''' Backs DisplayControls. It also gates the context menus, column-header actions and
    ''' drag-and-drop effects.
    ''' </summary>
    Private _bDisplayControls As Boolean = True
    <System.ComponentModel.Category("Appearance")> _
    <System.ComponentModel.Description("Display Controls")> _
    Public Property DisplayControls() As Boolean
        Get
            Return _bDisplayControls
        End Get
        Set(ByVal value As Boolean)
            ' With the header and footer panels shown, the grid is undocked so its own bounds fit
            ' between them. With them hidden, it fills the whole control.
            If (value) Then
                Me.pnlFooter.Visible = True
                Me.pnlHeader.Visible = True
                Me.TtDataGridView1.Dock = DockStyle.None
            Else
                Me.pnlFooter.Visible = False
                Me.pnlHeader.Visible = False
                Me.TtDataGridView1.Dock = DockStyle.Fill
            End If
            _bDisplayControls = value
        End Set
    End Property

    Private _bIsNewCourse As Boolean = False
    Public ReadOnly Property IsNewCourse() As Boolean
        Get
            Return _bIsNewCourse
        End Get
    End Property

    Private _bDirty As Boolean = False
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return _bDirty
        End Get
    End Property

    Public Property DefaultNumParticipants() As Integer
        Get
            Return _DefaultNumParticipants
        End Get
        Set(ByVal value As Integer)
            _DefaultNumParticipants = value
        End Set
    End Property

    Private _ParticipantListName As String = ""
    Public Property ParticipantListName() As String
        Get
            Return _ParticipantListName
        End Get
        Set(ByVal value As String)
            _ParticipantListName = value
        End Set
    End Property

    Private _ParticipantListPath As String = ""
    Public Property ParticipantListPath() As String
        Get
            Return _ParticipantListPath
        End Get
        Set(ByVal value As String)
            _ParticipantListPath = value
        End Set
    End Property

    Public Property ParticipantListCreationDate() As Date
        Get
            Return _ParticipantListCreationDate
        End Get
        Set(ByVal value As Date)
            _ParticipantListCreationDate = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()

        ' Publishes this instance through a shared variable so other code can reach the editor.
        g_oParticipantEditor = Me

        ' Copying yields only cell values and no header row, so the clipboard text can be pasted
        ' straight back into cells.
        TtDataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
    End Sub

#Region " DataGridView Interaction "

    ''' <summary>
    ''' Only typed characters are filtered here. A key is dropped by setting e.Handled. Voting
    ''' weight accepts digits and Backspace. Initial points also accept "." and "-", so values such
    ''' as "-2.5" can be typed.
    ''' </summary>
    Private Sub oCellEditor_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles oCellEditor.KeyPress
        If TtDataGridView1.Columns(Me.TtDataGridView1.CurrentCell.ColumnIndex).Name = "COLVOTING WEIGHT" Then
            If (e.KeyChar < "0" OrElse e.KeyChar > "9") AndAlso e.KeyChar <> ControlChars.Back Then
                e.Handled = True
            End If
        ElseIf TtDataGridView1.Columns(Me.TtDataGridView1.CurrentCell.ColumnIndex).Name = "COLINITIAL POINTS" Then
            If (e.KeyChar < "0" OrElse e.KeyChar > "9") Then
                If e.KeyChar <> ControlChars.Back AndAlso e.KeyChar <> "." AndAlso e.KeyChar <> "-" Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The top-left corner cell (-1, -1) selects everything. Elsewhere the selection mode follows
    ''' the target. Left-click on a data cell or column header gives CellSelect, and on a row header
    ''' gives FullRowSelect. The right button has its own branches.
    ''' </summary>
    Private Sub TtDataGridView1_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles TtDataGridView1.CellMouseDown
        If e.ColumnIndex = -1 AndAlso e.RowIndex = -1 Then
            TtDataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect
            Me.TtDataGridView1.SelectAll()
        Else
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left
                    If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
                        TtDataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect
                    Else
                        If e.ColumnIndex >= 0 Then TtDataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect
                        If e.RowIndex >= 0 Then TtDataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    End If
                Case Windows.Forms.MouseButtons.Right
                    ' Right-click on a column header rebuilds the column-visibility submenu from
                    ' scratch. The device-ID column is left out of it. Each remaining column gets
                    ' an item that is checked when the column is visible.
                    If e.RowIndex = -1 AndAlso e.ColumnIndex >= 0 Then
                        Me.mnuRCViewColumns.DropDown.Items.Clear()
                        For i As Integer = 0 To TtDataGridView1.Columns.Count - 1
                            If TtDataGridView1.Columns(i).Name.ToUpper <> "COLDEVICE ID(S)" Then
                                Dim itm As ToolStripMenuItem = Me.mnuRCViewColumns.DropDown.Items.Add(TtDataGridView1.Columns(i).HeaderText, Nothing, AddressOf ToolStripMenu_Click)
                                If TtDataGridView1.Columns(i).Visible Then
                                    itm.Checked = True
                                Else
                                    itm.Checked = False
                                End If
                            End If
                        Next
                        ' The separator and the Show All / Hide All items are added only when the
                        ' grid has at least one column.
                        If TtDataGridView1.Columns.Count > 0 Then
                            Me.mnuRCViewColumns.DropDownItems.Add(New ToolStripSeparator)
                            Me.mnuRCViewColumns.DropDown.Items.Add("Show All", Nothing, AddressOf ToolStripMenu_Click)
                            Me.mnuRCViewColumns.DropDown.Items.Add("Hide All", Nothing, AddressOf ToolStripMenu_Click)
                        End If


                        ' FullColumnSelect needs every column's SortMode to be something other
                        ' than Automatic, which ColumnAdded ensures. The loop then clears any
                        ' selected columns and selects the clicked column.
                        TtDataGridView1.SelectionMode = DataGridViewSelectionMode.FullColumnSelect
                        For Each column As DataGridViewColumn In TtDataGridView1.SelectedColumns
                            column.Selected = False
                        Next
                        If TtDataGridView1.SelectedColumns.Count <= 1 Then
                            TtDataGridView1.Columns(e.ColumnIndex).Selected = True
                        End If
                    ElseIf e.RowIndex >= 0 AndAlso e.ColumnIndex = -1 Then
                        TtDataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    Else
                        ' Right-click on a data cell shows the cell menu. If the clicked cell was
                        ' not already selected, the old selection is cleared first, so the menu
                        ' acts on that one cell. Right-clicking inside an existing selection keeps
                        ' it.
                        If _bDisplayControls Then cmnuRCCellMenu.Show(MousePosition)
                        If TtDataGridView1(e.ColumnIndex, e.RowIndex).Selected = False Then
                            While (TtDataGridView1.SelectedCells.Count <> 0)
                                TtDataGridView1.SelectedCells(0).Selected = False
                            End While
                        End If
                        TtDataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect
                        TtDataGridView1(e.ColumnIndex, e.RowIndex).Selected = True
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Paints a flagged cell itself. It fills the background, then fills a red triangle whose
    ''' points are the cell's bottom-right and top-right corners and a point on the bottom edge,
    ''' then redraws the bottom and right grid lines in the grid colour. The text is drawn last, in
    ''' white when the cell is selected and black otherwise.
    ''' </summary>
    Private Sub FormatInvalidCell(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
        Dim bgcolor As SolidBrush
        If TtDataGridView1(e.ColumnIndex, e.RowIndex).Selected Then
            bgcolor = New SolidBrush(e.CellStyle.SelectionBackColor)
        Else
            bgcolor = New SolidBrush(e.CellStyle.BackColor)
        End If
        Dim backColorBrush As SolidBrush = New SolidBrush(TtDataGridView1.GridColor)
        Dim cellRectangle As Rectangle = New Rectangle(e.CellBounds.X + 1, _
                e.CellBounds.Y + 1, e.CellBounds.Width - 4, _
                e.CellBounds.Height - 4)
        Dim firstPoint As PointF = New PointF(e.CellBounds.Right, e.CellBounds.Top)
        Dim secondPoint As PointF = New PointF(e.CellBounds.Right, e.CellBounds.Bottom)
        Dim trianglePoint As PointF = New PointF(e.CellBounds.Right - 21.275, e.CellBounds.Bottom)

        Dim graphicsPath As GraphicsPath = New GraphicsPath()
        Dim pt() As PointF = New PointF() {trianglePoint, secondPoint, firstPoint}
        graphicsPath.AddLines(pt)

        e.Graphics.FillRectangle(bgcolor, e.CellBounds)

        ' Fill triangle.
        e.Graphics.FillPath(Brushes.Red, graphicsPath)

        ' Paint the lines last.
        Dim triPen As Pen = New Pen(backColorBrush)

        'Bottom side
        e.Graphics.DrawLine(triPen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
        'Right side
        e.Graphics.DrawLine(triPen, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)

        triPen.Dispose()
        backColorBrush.Dispose()
        bgcolor.Dispose()
        graphicsPath.Dispose()

        If TtDataGridView1(e.ColumnIndex, e.RowIndex).Selected Then
            e.Graphics.DrawString(Convert.ToString(e.Value), _
                  e.CellStyle.Font, _
                  Brushes.White, _
                  e.CellBounds.X + 1, _
                  e.CellBounds.Y + 4, _
                  StringFormat.GenericDefault)
        Else
            e.Graphics.DrawString(Convert.ToString(e.Value), _
                e.CellStyle.Font, _
                Brushes.Black, _
                e.CellBounds.X + 1, _
                e.CellBounds.Y + 4, _
                StringFormat.GenericDefault)
        End If


        ' Marks the paint as done, so the grid does not draw its default content over the custom
        ' rendering.
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Invalid cells are flagged through a DevIDCellState kept in the cell's Tag. The Try leaves oDevIDCellState
    ''' as Nothing when the Tag cannot be converted. Tooltips are set here, so they only change when
    ''' the cell repaints.
    ''' </summary>
    Private Sub TtDataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles TtDataGridView1.CellPainting
        Dim oDevIDCellState As DevIDCellState = Nothing
        If e.ColumnIndex <> -1 AndAlso e.RowIndex <> -1 Then
            Select Case TtDataGridView1.Columns(e.ColumnIndex).Name.ToUpper
                Case "COLDEVICE ID(S)"
                    Try
                        oDevIDCellState = TtDataGridView1(e.ColumnIndex, e.RowIndex).Tag
                    Catch ex As Exception

                    End Try
                    ' A device-ID cell with no state just gets a white background. The checks
                    ' below run in priority order, so a cell with both a duplicate and too many
                    ' IDs shows the combined tooltip.
                    If oDevIDCellState Is Nothing Then
                        e.CellStyle.BackColor = Color.White

                    ElseIf oDevIDCellState.DuplicateDeviceID AndAlso oDevIDCellState.TooManyIDs Then
                        FormatInvalidCell(e)
                        TtDataGridView1(e.ColumnIndex, e.RowIndex).ToolTipText = "Duplicate Device ID - Too Many IDs"
                    ElseIf oDevIDCellState.DuplicateDeviceID Then
                        FormatInvalidCell(e)
                        TtDataGridView1(e.ColumnIndex, e.RowIndex).ToolTipText = "Duplicate Device ID"
                    ElseIf oDevIDCellState.TooManyIDs Then
                        FormatInvalidCell(e)
                        TtDataGridView1(e.ColumnIndex, e.RowIndex).ToolTipText = "Too Many IDs"
                    ElseIf oDevIDCellState.BlankDeviceID Then
                        FormatInvalidCell(e)
                        TtDataGridView1(e.ColumnIndex, e.RowIndex).ToolTipText = "No Device ID"
                    Else
                        TtDataGridView1(e.ColumnIndex, e.RowIndex).ToolTipText = ""
                    End If
                Case "COLVOTING WEIGHT"
                    Try
                        oDevIDCellState = TtDataGridView1(e.ColumnIndex, e.RowIndex).Tag
                    Catch ex As Exception
                    End Try
                    ' For voting weight and initial points, a missing state leaves the cell style
                    ' and tooltip as they were. Only a present state sets a flag or clears one.
                    If oDevIDCellState IsNot Nothing Then
                        If oDevIDCellState.InvalidVotingWeight Then
                            FormatInvalidCell(e)
                            TtDataGridView1(e.ColumnIndex, e.RowIndex).ToolTipText = "Invalid Voting Weight"
                        Else
                            e.CellStyle.BackColor = Color.White
                            TtDataGridView1(e.ColumnIndex, e.RowIndex).ToolTipText = ""
                        End If
                    End If
                Case "COLINITIAL POINTS"
                    Try
                        oDevIDCellState = TtDataGridView1(e.ColumnIndex, e.RowIndex).Tag
                    Catch ex As Exception
                    End Try
                    If oDevIDCellState IsNot Nothing Then
                        If oDevIDCellState.InvalidInitialPoints Then
                            FormatInvalidCell(e)
                            TtDataGridView1(e.ColumnIndex, e.RowIndex).ToolTipText = "Invalid Initial Points"
                        Else
                            e.CellStyle.BackColor = Color.White
                            TtDataGridView1(e.ColumnIndex, e.RowIndex).ToolTipText = ""
                        End If
                    End If

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Any value change, including one made in code, marks the editor dirty and revalidates that
    ''' cell.
    ''' </summary>
    Private Sub TtDataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TtDataGridView1.CellValueChanged
        _bDirty = True
        ValidateCell(e.ColumnIndex, e.RowIndex)
    End Sub

    Private Sub TtDataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TtDataGridView1.CellEndEdit
        ' Guards against re-entry in case the work below causes another end-edit while this one is
        ' still running.
        If bHandlingCellValueChanged Then
            Exit Sub
        End If
        bHandlingCellValueChanged = True

        ValidateCell(e.ColumnIndex, e.RowIndex)
        ' Under Mono a value typed into the new row reaches the grid only after this event, as the
        ' row is added: it is validated again then.
        If TtDataGridView1.Rows(e.RowIndex).IsNewRow Then BeginInvoke(New Action(Of Integer, Integer)(AddressOf ValidateCell), e.ColumnIndex, e.RowIndex)

        bHandlingCellValueChanged = False
    End Sub

    Private Sub TtDataGridView1_ColumnAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles TtDataGridView1.ColumnAdded
        ' Programmatic sorting keeps header clicks from sorting on their own, so SortColumn does
        ' the sorting. It also lets CellMouseDown switch the grid to FullColumnSelect.
        e.Column.SortMode = DataGridViewColumnSortMode.Programmatic
        e.Column.MinimumWidth = 65
    End Sub

    Private Sub TtDataGridView1_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles TtDataGridView1.ColumnDisplayIndexChanged
        _bDirty = True
    End Sub

    ''' <summary>
    ''' Right-click enables the header menu items by column kind. Combo-box columns can be renamed
    ''' and removed. The device-ID column can do neither. Last name, first name and user ID can only
    ''' be removed. Any other column allows both. Other buttons sort by the clicked column.
    ''' </summary>
    Private Sub TtDataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles TtDataGridView1.ColumnHeaderMouseClick
        If Not _bDisplayControls Then
            Exit Sub
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If TtDataGridView1.Columns(e.ColumnIndex).GetType Is GetType(DataGridViewComboBoxColumn) Then
                mnuRCEditRename.Enabled = True
                mnuRCRemove.Enabled = True
            ElseIf TtDataGridView1.Columns(e.ColumnIndex).Name.ToUpper = "COLDEVICE ID(S)" Then
                mnuRCRemove.Enabled = False
                mnuRCEditRename.Enabled = False
            ElseIf TtDataGridView1.Columns(e.ColumnIndex).Name.ToUpper = "COLLAST NAME" OrElse _
                   TtDataGridView1.Columns(e.ColumnIndex).Name.ToUpper = "COLFIRST NAME" OrElse _
                   TtDataGridView1.Columns(e.ColumnIndex).Name.ToUpper = "COLUSER ID" Then
                mnuRCRemove.Enabled = True
                mnuRCEditRename.Enabled = False
            Else
                mnuRCRemove.Enabled = True
                mnuRCEditRename.Enabled = True
            End If
            If _bDisplayControls Then cmnuRCColumnMenu.Show(MousePosition)
        Else
            SortColumn(e.ColumnIndex)
        End If
    End Sub

    ''' <summary>
    ''' With a handler attached, the grid does not show its default error dialog, so a failed value
    ''' conversion or formatting error is dropped without a message.
    ''' </summary>
    Private Sub TtDataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles TtDataGridView1.DataError

    End Sub

    Private Sub tbDropTarget_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TtDataGridView1.DragDrop
        Dim FileList() As String
        ' Only the first dropped file is imported. Any further files in the drop are ignored.
        FileList = CType(e.Data.GetData(DataFormats.FileDrop), String())
        Import("(*.txt,*.csv)|*.txt;*.csv", FileList(0))
    End Sub

    Private Sub tbDropTarget_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TtDataGridView1.DragEnter
        ' While the controls are hidden, the drop effect is left unchanged and IsValidDrag is not
        ' consulted.
        If _bDisplayControls Then
            If IsValidDrag(e) Then
                e.Effect = DragDropEffects.All
            Else
                e.Effect = DragDropEffects.None
            End If
        End If

    End Sub

    Private Sub TtDataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles TtDataGridView1.EditingControlShowing
        ' Gives the editing control the same context menu as the cells, so right-clicking while
        ' typing still offers the cell actions.
        e.Control.ContextMenuStrip = Me.cmnuRCCellMenu
        ' TryCast yields Nothing for non-text editors such as combo boxes. KeyPress filtering then
        ' stops until a TextBox editor is shown again.
        Me.oCellEditor = TryCast(e.Control, TextBox)
    End Sub

    Private Sub TtDataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TtDataGridView1.KeyDown
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Enter Then
            If TtDataGridView1.Rows.Count > 0 Then
                ' Enter adds a row only when a cell in the last row is selected. That cell is
                ' deselected first. A left click on column 0 of the last row is then replayed
                ' through CellMouseDown, so the grid ends in CellSelect mode. With no rows at all,
                ' a row is added directly.
                For i As Integer = 0 To TtDataGridView1.Rows(TtDataGridView1.Rows.Count - 1).Cells.Count - 1
                    If TtDataGridView1.Rows(TtDataGridView1.Rows.Count - 1).Cells(i).Selected Then
                        TtDataGridView1.Rows(TtDataGridView1.Rows.Count - 1).Cells(i).Selected = False
                        TtDataGridView1.Rows.Add()
                        Dim mea As MouseEventArgs = New System.Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, TtDataGridView1.CurrentCellAddress.X, TtDataGridView1.CurrentCellAddress.Y, 0)
                        Dim args As DataGridViewCellMouseEventArgs = New DataGridViewCellMouseEventArgs(0, TtDataGridView1.Rows.Count - 1, TtDataGridView1.CurrentCellAddress.X, TtDataGridView1.CurrentCellAddress.Y, mea)
                        TtDataGridView1_CellMouseDown(sender, args)
                        Exit For
                    End If
                Next
            Else
                TtDataGridView1.Rows.Add()
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            ' Delete and the Ctrl+C, Ctrl+X and Ctrl+V shortcuts are passed to this control's own
            ' clipboard helpers.
            ClearSelection()
        ElseIf e.KeyCode = Keys.C AndAlso e.Control Then
            Copy()
        ElseIf e.KeyCode = Keys.X AndAlso e.Control Then
            Cut()
        ElseIf e.KeyCode = Keys.V AndAlso e.Control Then
            Paste()
        End If
    End Sub

    Private Sub TtDataGridView1_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles TtDataGridView1.RowsAdded
        ' Row numbers are refreshed before the new rows are looked at. Rows are then addressed as
        ' e.RowIndex plus an offset, from 0 to e.RowCount - 1.
        UpdateRowNumbers()
        For i As Integer = 0 To e.RowCount - 1
            If Not oCleanRowList.Contains(TtDataGridView1.Rows(e.RowIndex + i)) Then
                oCleanRowList.Add(TtDataGridView1.Rows(e.RowIndex + i))
            End If
            If TtDataGridView1.Rows(e.RowIndex + i).IsNewRow Then

                'we want a default of "1" for the voting weight for new participants.
                If (TtDataGridView1.Columns("COLVOTING WEIGHT")) IsNot Nothing Then
                    TtDataGridView1.Rows(e.RowIndex + i).Cells("COLVOTING WEIGHT").Value = "1"
                End If
            End If
        Next
    End Sub

    Private Sub TtDataGridView1_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles TtDataGridView1.RowsRemoved
        ' Removing rows shifts the rows after them, so the numbering is rebuilt.
        UpdateRowNumbers()
    End Sub

#End Region

End Class
