' Editing operations for a participant grid control: row and column management, sorting, clipboard
' cut, copy and paste, find, file and template import, and conversion of the grid into a
' TTParticipantList. All of them work directly on TtDataGridView1, and sorting, adding and
' removing rows, template import and adding the sessions column set _bDirty to record unsaved
' changes. Rows held in oCleanRowList are left out when FillPListFromGrid builds the list, so
' RemoveRow takes deleted rows out of that list too. Column header texts link the grid to the
' list's internal header names through LookupInternalHeader and LookupDisplayHeader, and a column
' named SESSIONS is skipped by both pasting and saving.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTSessionLibrary.UIUtilities
Imports TTImport
Imports System.Web.HttpUtility
Imports CYVIRO
Imports System.IO
Imports System.Web
Imports Lorvonia.ELLEREN

Partial Public Class TTParticipantEditor
    Inherits System.Windows.Forms.UserControl

    'Flags

    Private Sub SortColumn(Optional ByVal iColumnIndex As Integer = -1)
        ' Sorts the grid by one column and toggles the direction. With no index, the target is the
        ' single selected column, and there is none when zero or several columns are selected.
        ' Sorting the column that is already sorted ascending gives descending; every other case
        ' sorts ascending and first clears the glyph on the previously sorted column. For example,
        ' calling this twice for Last Name sorts it ascending and then descending, and a later
        ' call for First Name sorts that column ascending and removes the glyph from Last Name.
        Dim SortDirection As ListSortDirection
        Dim oSortColumn As DataGridViewColumn = Nothing
        Dim oCurrentSortColumn As DataGridViewColumn = Nothing

        If iColumnIndex = -1 Then
            If TtDataGridView1.Columns.GetColumnCount(DataGridViewElementStates.Selected) = 1 Then
                oSortColumn = TtDataGridView1.SelectedColumns(0)
            End If
        Else
            If TtDataGridView1.Columns(iColumnIndex) IsNot Nothing Then
                oSortColumn = TtDataGridView1.Columns(iColumnIndex)
            End If
        End If

        If TtDataGridView1.SortedColumn IsNot Nothing Then
            oCurrentSortColumn = TtDataGridView1.SortedColumn
        End If

        If oCurrentSortColumn IsNot Nothing Then
            If oCurrentSortColumn Is oSortColumn AndAlso TtDataGridView1.SortOrder = SortOrder.Ascending Then
                SortDirection = ListSortDirection.Descending
            Else
                SortDirection = ListSortDirection.Ascending
                'Remove sort glyph
                oCurrentSortColumn.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            SortDirection = ListSortDirection.Ascending
        End If

        If oSortColumn IsNot Nothing Then
            TtDataGridView1.Sort(oSortColumn, SortDirection)

            If SortDirection = ListSortDirection.Ascending Then
                oSortColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            Else
                oSortColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
            End If
        End If

        ' Row header numbers follow row positions, so the rows are renumbered after the sort has
        ' moved them.
        _bDirty = True
        UpdateRowNumbers()
    End Sub

    ''' <summary>
    ''' The selection counts as a single row only when every selected cell lies in the same row, and
    ''' a row is then inserted directly below it unless it is the last row. With no selection, cells
    ''' in several rows, or the last row selected, iNumRows rows are appended at the end instead.
    ''' Example: with 5 rows and cells selected only in row 2, a row is inserted at index 3; with
    ''' cells in rows 1 and 3, the rows are appended.
    ''' </summary>
    Public Sub AddRow(Optional ByVal iNumRows As Integer = 1)
        Dim fNonContiguousSelection As Boolean = False
        Dim x As Integer
        Dim LastRowIndex As Integer = -1
        ' Nothing happens when the grid has no columns, because a DataGridView cannot take rows
        ' until it has columns.
        If TtDataGridView1.Columns.Count > 0 Then

            If TtDataGridView1.SelectedCells.Count = 0 Then
                fNonContiguousSelection = True
            Else
                For x = 0 To TtDataGridView1.SelectedCells.Count - 1
                    ' LastRowIndex keeps the row of the first selected cell, and the loop stops at
                    ' the first cell found in a different row.
                    If LastRowIndex <> -1 Then
                        If LastRowIndex = TtDataGridView1.SelectedCells(x).RowIndex Then
                        Else
                            fNonContiguousSelection = True
                            Exit For
                        End If
                    Else
                        'First pass
                        LastRowIndex = TtDataGridView1.SelectedCells(x).RowIndex
                    End If
                Next
            End If

            If LastRowIndex >= TtDataGridView1.Rows.Count - 1 OrElse fNonContiguousSelection Then
                TtDataGridView1.Rows.Add(iNumRows)
            Else
                TtDataGridView1.Rows.Insert(LastRowIndex + 1)
            End If

            _bDirty = True
        End If
    End Sub

    ''' <summary>
    ''' The four header texts are exactly the display names that LookupInternalHeader turns into
    ''' deviceid, lastname, firstname and userid when the grid is saved to a list.
    ''' </summary>
    Private Sub AddDefaultColumns()
        AddTextBoxColumn("Device ID(s)")
        AddTextBoxColumn("Last Name")
        AddTextBoxColumn("First Name")
        AddTextBoxColumn("User ID")
    End Sub

    ''' <summary>
    ''' Deletes every row that holds at least one selected cell. The rows are first collected
    ''' without duplicates, since several selected cells can share one row, and the new-row
    ''' placeholder is skipped because a DataGridView does not allow it to be removed. Each deleted
    ''' row also leaves oCleanRowList, and Common.ValidateGrid is called once all removals are done.
    ''' </summary>
    Private Sub RemoveRow()
        Dim dgvc As DataGridViewCell
        Dim lRowList As List(Of DataGridViewRow) = Nothing
        Dim i As Integer

        If TtDataGridView1.SelectedCells.Count > 0 Then 'If there is at least one selected cell
            If lRowList Is Nothing Then
                lRowList = New List(Of DataGridViewRow)
            End If

            For Each dgvc In TtDataGridView1.SelectedCells
                If Not lRowList.Contains(TtDataGridView1.Rows(dgvc.RowIndex)) Then
                    lRowList.Add(TtDataGridView1.Rows(dgvc.RowIndex))
                End If
            Next

            For i = 0 To lRowList.Count - 1
                If Not lRowList(i).IsNewRow Then
                    If oCleanRowList.Contains(lRowList(i)) Then
                        oCleanRowList.Remove(lRowList(i))
                    End If
                    TtDataGridView1.Rows.Remove(lRowList(i))
                End If
            Next

            Common.ValidateGrid()
            _bDirty = True
        End If

    End Sub

    ''' <summary>
    ''' Writes a 1-based number into the header of each row in Rows, the new-row placeholder
    ''' included when present; rows at indexes 0 to 3 show 1 to 4.
    ''' </summary>
    Private Sub UpdateRowNumbers()
        Dim i As Integer
        Dim iRowCount As Integer
        iRowCount = TtDataGridView1.Rows.Count - 1

        For i = 0 To iRowCount
            TtDataGridView1.Rows(i).HeaderCell.Value = CStr(i + 1)
        Next
    End Sub

    ''' <summary>
    ''' Loads a delimited file and passes its name, its text and TtDataGridView1 to
    ''' frmImportDelimitedParticipantList. With no file name given, the open dialog supplies one,
    ''' and the import stops when the name is still Nothing afterwards. When Common.LoadFile reports
    ''' failure no form is shown; otherwise the form is shown modally and disposed once it closes.
    ''' </summary>
    Private Sub Import(ByVal filter As String, Optional ByVal fileName As String = Nothing)
        Dim sData As String = Nothing

        'if file is not passed, prompt for it
        If IsNothing(fileName) Then
            DisplayOpenDelimitedFileDialog(filter, fileName)
            If IsNothing(fileName) Then
                Return
            End If
        End If

        If Common.LoadFile(fileName, sData) Then
            Dim fmTemplate As New frmImportDelimitedParticipantList(System.IO.Path.GetFileName(fileName), sData, TtDataGridView1)
            fmTemplate.ShowDialog(Me)
            fmTemplate.Dispose()
            fmTemplate = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Opens a .tptx template. When there are unsaved changes the user is asked first, and only a
    ''' Yes raises SaveMe so the owner can save before the template is opened; any other answer
    ''' carries on without saving. Both an empty path and Nothing mean no file was chosen, and the
    ''' editor is marked dirty only after a template has been opened.
    ''' </summary>
    Private Sub ImportTemplate()
        Dim Res As DialogResult
        Dim FilePath As String
        Dim Filter As String

        'If dirty, ask user to save first.
        If _bDirty Then
            Res = DradaVan.ShowForm("Would you like to save your changes?", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK")
            If Res = Windows.Forms.DialogResult.Yes Then
                RaiseEvent SaveMe()
            End If
        End If

        Filter = "(*.tptx)|*.tptx"
        FilePath = ""
        DisplayOpenDelimitedFileDialog(Filter, FilePath)

        If Not FilePath Is Nothing AndAlso FilePath <> "" Then
            OpenAndDisplayTemplate(FilePath, "")
            _bDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Shows a modeless find form over the grid and closes any form from an earlier call first, so
    ''' this method keeps a single one open. Every new form receives the same m_SearchList and
    ''' m_ReplaceList fields.
    ''' </summary>
    Private Sub Find()
        If ofrmFind IsNot Nothing Then
            ofrmFind.Close()
            ofrmFind = Nothing
        End If
        ofrmFind = New frmFind(TtDataGridView1, m_SearchList, m_ReplaceList)
        ofrmFind.Show(Me)
    End Sub


    ''' <summary>
    ''' Copies either the selected text of the cell being edited or the selected grid cells, and
    ''' does nothing while _bDisplayControls is False. When the active editor is not a text box the
    ''' cast throws, the exception is ignored, and the grid selection is copied instead.
    ''' </summary>
    Private Sub Copy()
        If Not _bDisplayControls Then
            Return
        End If

        If TtDataGridView1.EditingControl IsNot Nothing Then
            Try
                Dim tb As DataGridViewTextBoxEditingControl = CType(TtDataGridView1.EditingControl, DataGridViewTextBoxEditingControl)
                tb.Copy()
                Return
            Catch ex As Exception
                'Just eat it.
            End Try
        End If

        ' Passing True to SetDataObject keeps the copied data on the clipboard after the
        ' application exits.
        If TtDataGridView1.GetClipboardContent IsNot Nothing Then
            Clipboard.SetDataObject(TtDataGridView1.GetClipboardContent, True)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as Copy and then clears the selected cells by setting each value to
    ''' Nothing.
    ''' </summary>
    Private Sub Cut()
        If Not _bDisplayControls Then
            Return
        End If

        ' While a cell is being edited, only the text box text is cut. If the editor is not a
        ' text box, execution carries on into the grid copy and the clearing of selected cells below.
        If TtDataGridView1.EditingControl IsNot Nothing Then
            Try
                Dim tb As DataGridViewTextBoxEditingControl = CType(TtDataGridView1.EditingControl, DataGridViewTextBoxEditingControl)
                tb.Cut()
                Return
            Catch ex As Exception
                'Just eat it for now
            End Try
        End If

        If TtDataGridView1.GetClipboardContent IsNot Nothing Then
            Clipboard.SetDataObject(TtDataGridView1.GetClipboardContent, True)
        End If

        ' The values are cleared only after the clipboard copy, so the clipboard still holds the
        ' original text.
        For i As Integer = 0 To TtDataGridView1.SelectedCells.Count - 1
            TtDataGridView1.Item( _
                        TtDataGridView1.SelectedCells(i).ColumnIndex, _
                        TtDataGridView1.SelectedCells(i).RowIndex).Value = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Pastes clipboard text into the grid. With a text box editor active, the text goes into that
    ''' editor as one line. Otherwise the paste starts at the top-left of the selection: a single
    ''' value without tabs fills every selected cell, and tab- and line-delimited text fills a block
    ''' of rows and visible columns. Rows are added as needed, and each cell that gets written is
    ''' passed to ValidateCell.
    ''' </summary>
    Private Sub Paste()
        If Not _bDisplayControls Then
            Return
        End If

        Dim row As Integer, col As Integer
        Dim startRow As Integer = -1, startCol As Integer = -1

        Dim tb As DataGridViewTextBoxEditingControl
        Dim tccol As DataGridViewComboBoxColumn

        Dim rowSeparator As Char() = New Char() {ControlChars.Cr, ControlChars.Lf}
        Dim fieldSeparator As Char() = New Char() {ControlChars.Tab}

        'Get the text that is in the clipboard
        Dim data As IDataObject = Clipboard.GetDataObject()

        ' In edit mode every tab, line break and vertical tab is removed, so a block copied from
        ' several cells lands in the current cell as one line; "a<tab>b<CrLf>" is pasted as "ab".
        If TtDataGridView1.EditingControl IsNot Nothing Then
            Try
                Dim clip As String
                If data.GetDataPresent(DataFormats.Text) Then
                    clip = data.GetData(DataFormats.Text)
                Else
                    Return
                End If
                'when pasting into edit mode, the paste should paste what is on the clipboard without special formatting
                clip = Replace(clip, ControlChars.Tab, "")
                clip = Replace(clip, ControlChars.Lf, "")
                clip = Replace(clip, ControlChars.CrLf, "")
                clip = Replace(clip, ControlChars.VerticalTab, "")
                clip = Replace(clip, ControlChars.Cr, "")
                tb = CType(TtDataGridView1.EditingControl, DataGridViewTextBoxEditingControl)
                tb.Paste(clip)
                Return
            Catch ex As Exception
                'Just eat it for now
            End Try
        End If

        ' Commits any edit still pending, so the typed value is not left behind in the editor
        ' while the cells are overwritten.
        If TtDataGridView1.IsCurrentCellInEditMode Then
            TtDataGridView1.EndEdit()
        End If

        ' With nothing selected, cell (0,0) becomes the start, and a row is added first when the
        ' grid is empty so that this cell exists.
        If TtDataGridView1.SelectedCells.Count < 1 Then
            If TtDataGridView1.RowCount = 0 Then
                TtDataGridView1.Rows.Add()
            End If

            TtDataGridView1(0, 0).Selected = True
            startRow = TtDataGridView1.SelectedCells(0).RowIndex
            startCol = TtDataGridView1.SelectedCells(0).ColumnIndex
        ElseIf TtDataGridView1.SelectedCells.Count = 1 Then
            startRow = TtDataGridView1.SelectedCells(0).RowIndex
            startCol = TtDataGridView1.SelectedCells(0).ColumnIndex
        ElseIf TtDataGridView1.SelectedCells.Count > 1 Then
            ' The start is the smallest row and the smallest column over all selected cells, which
            ' need not be one of the selected cells: selecting (row 2, col 3) and (row 4, col 1)
            ' starts at row 2, col 1.
            startRow = TtDataGridView1.SelectedCells(0).RowIndex
            startCol = TtDataGridView1.SelectedCells(0).ColumnIndex
            For i As Integer = 0 To TtDataGridView1.SelectedCells.Count - 1
                If startRow > TtDataGridView1.SelectedCells(i).RowIndex Then
                    startRow = TtDataGridView1.SelectedCells(i).RowIndex
                End If
                If startCol > TtDataGridView1.SelectedCells(i).ColumnIndex Then
                    startCol = TtDataGridView1.SelectedCells(i).ColumnIndex
                End If
            Next
        Else
            startRow = TtDataGridView1.SelectedCells(0).RowIndex
            startCol = TtDataGridView1.SelectedCells(0).ColumnIndex
        End If

        If data.GetDataPresent(DataFormats.Text) Then
            Dim clip As String = data.GetData(DataFormats.Text)
            ' Each CrLf becomes one Lf first, so that CrLf, Lf and Cr each end one row and an empty
            ' line stays an empty row.
            Dim lines As String() = clip.Replace(ControlChars.CrLf, ControlChars.Lf).Split(rowSeparator)

            If lines.Length > 0 Then
                ' A final line break leaves an empty last piece, which is dropped.
                If lines(lines.Length - 1) = "" Then
                    ' For example, "a<tab>b<CrLf>c<tab>d<CrLf>" splits into "a<tab>b", "c<tab>d"
                    ' and "", and after the empty piece is dropped two lines remain.
                    ReDim Preserve lines(lines.Length - 2)
                End If
            End If

            ' Rows are appended until row startRow plus the line count exists: starting at row 3
            ' with two lines in a 4-row grid, one row is added.
            If TtDataGridView1.RowCount < startRow + lines.Length Then
                TtDataGridView1.Rows.Add(startRow + lines.Length - TtDataGridView1.RowCount)
            End If

            ' A single line without tabs is treated as one value and written into each selected
            ' cell instead of being laid out as a block.
            If lines.Length = 1 AndAlso Not lines(0).Contains(vbTab) AndAlso Not lines(0).Contains(ControlChars.CrLf) Then
                For row = 0 To TtDataGridView1.SelectedCells.Count - 1
                    ' A combo box cell only takes the value when it matches one of its column's
                    ' items ignoring case, and the item's own spelling is stored; with no match
                    ' the cell keeps its old value and is not validated.
                    If TtDataGridView1.SelectedCells(row).GetType Is GetType(DataGridViewComboBoxCell) Then
                        tccol = CType(TtDataGridView1.Columns(TtDataGridView1.SelectedCells(row).ColumnIndex), DataGridViewComboBoxColumn)
                        For i As Integer = 0 To tccol.Items.Count - 1
                            If tccol.Items(i).ToString.ToUpper = lines(0).ToUpper Then
                                TtDataGridView1.SelectedCells(row).Value = tccol.Items(i).ToString
                                ValidateCell(TtDataGridView1.SelectedCells(row).ColumnIndex, TtDataGridView1.SelectedCells(row).RowIndex)
                            End If
                        Next
                    Else
                        TtDataGridView1.SelectedCells(row).Value = lines(0)
                        ValidateCell(TtDataGridView1.SelectedCells(row).ColumnIndex, TtDataGridView1.SelectedCells(row).RowIndex)
                    End If
                Next row
            Else
                'The first thing to do is figure out where the starting col is from the starting row.

                Dim iStartCol As Integer = 0
                ' iIndexArrayList maps paste positions to actual column indexes, in display order
                ' and for visible columns only, and iStartCol is the position of the start column
                ' in that list. With columns A, B and C displayed in that order and B hidden, the
                ' list holds A and C, so "x<tab>y" pasted at A fills A and C. When the start
                ' column is hidden, iStartCol stays 0 and the paste begins at the first visible
                ' column.
                Dim iIndexArrayList As New List(Of Integer)

                'Get visible columns first
                For j As Integer = 0 To TtDataGridView1.Columns.Count - 1
                    'Go through the column display indexes in order
                    For iCounter As Integer = 0 To TtDataGridView1.Columns.Count - 1
                        If TtDataGridView1.Columns.Item(iCounter).DisplayIndex = j Then
                            If TtDataGridView1.Columns.Item(iCounter).Visible Then
                                'j will only coincide with visible columns.
                                iIndexArrayList.Add(iCounter)
                                If iCounter = startCol Then iStartCol = iIndexArrayList.Count - 1
                            Else
                                'DisplayIndex of visible columns should never be higher than that of a hidden column
                                'Break out of loop
                                Exit For
                            End If
                            Exit For
                        End If
                    Next
                Next

                ' Each line fills one row from startRow downward, and each tab-separated field
                ' goes to the next visible column; fields beyond the last visible column are
                ' dropped.
                For row = 0 To lines.Length - 1
                    Dim cellsFromClipBoard As String() = lines(row).Split(fieldSeparator)
                    For col = 0 To cellsFromClipBoard.Length - 1
                        'need to use the index from the list because it is possible that there
                        'are non-visible columns above the col being edited.
                        If iIndexArrayList.Count > (iStartCol + col) Then
                            'if the number of visible columns is greater than the pasted data, then don't
                            'copy any extra columns.

                            Dim iIndexActualCol As Integer = iIndexArrayList(iStartCol + col)
                            ' Strips any Lf left in the field.
                            cellsFromClipBoard(col) = Replace(cellsFromClipBoard(col), ControlChars.Lf, "")

                            ' A field that falls on the SESSIONS column still uses up its position
                            ' but is never written.
                            If (TtDataGridView1.Columns(iIndexActualCol).Name <> "SESSIONS") Then
                                If TtDataGridView1(iIndexActualCol, startRow + row).GetType Is GetType(DataGridViewComboBoxCell) Then
                                    ' Combo box cells take a case-insensitive match to an item, as
                                    ' in the single-value case; when nothing matches, or an
                                    ' exception is thrown, the cell keeps its value, and
                                    ' ValidateCell still runs on it.
                                    Try
                                        tccol = CType(TtDataGridView1.Columns(iIndexActualCol), DataGridViewComboBoxColumn)
                                        For i As Integer = 0 To tccol.Items.Count - 1
                                            If tccol.Items(i).ToString.ToUpper = cellsFromClipBoard(col).ToUpper Then
                                                TtDataGridView1.Rows(startRow + row).Cells(iIndexActualCol).Value = tccol.Items(i).ToString
                                            End If
                                        Next
                                    Catch ex As Exception
                                        'Eat this. It probably wasn't cool. All defaulting to defaults
                                    End Try
                                Else
                                    TtDataGridView1.Rows(startRow + row).Cells(iIndexActualCol).Value = cellsFromClipBoard(col)
                                End If
                                ValidateCell(iIndexActualCol, startRow + row)
                                ' Each pasted cell is added to the selection, so the selection
                                ' grows to cover the pasted block while earlier selected cells
                                ' stay selected.
                                TtDataGridView1.Item(iIndexActualCol, startRow + row).Selected = True
                            End If
                        End If
                    Next col
                Next row
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a TTParticipantList named ParticipantListName from the grid. Columns are walked in
    ''' display order, so headers are added in the order the user sees them. aHeaderList, indexed by
    ''' actual column index, then holds the header name each column writes to, or an empty string
    ''' for a column that is not saved. Each row that is neither the new-row placeholder nor in
    ''' oCleanRowList becomes a participant, and its cell values are stored under those headers.
    ''' </summary>
    Private Function FillPListFromGrid() As TTParticipantList
        Dim bEmptyRow As Boolean
        Dim oPList As TTParticipantList

        Dim oParticipant As TTParticipant

        Dim row As Integer
        Dim col As Integer

        Dim iDisplayCol As Integer

        Dim oActualColumnIndexList As List(Of Integer)
        Dim aHeaderList As String()

        Dim oGroupColumnState As GroupColumnState
        Dim oGroupHeader As TTParticipantHeader

        Dim sCellValue As String
        Dim iGroupCtr As Integer

        oPList = New TTParticipantList
        oPList.Name = ParticipantListName

        ReDim aHeaderList((TtDataGridView1.Columns.Count - 1))
        oActualColumnIndexList = New List(Of Integer)
        ' oActualColumnIndexList(n) ends up holding the actual index of the column shown at
        ' display position n.
        For iDisplayCol = 0 To TtDataGridView1.Columns.Count - 1
            For iActualCol As Integer = 0 To TtDataGridView1.Columns.Count - 1
                If TtDataGridView1.Columns.Item(iActualCol).DisplayIndex = iDisplayCol Then
                    oActualColumnIndexList.Add(iActualCol)
                    Exit For
                End If
            Next
        Next

        For iDisplayCol = 0 To oActualColumnIndexList.Count - 1 'For each displayed column
            oGroupHeader = Nothing
            If TtDataGridView1.Columns(oActualColumnIndexList(iDisplayCol)).Name <> "SESSIONS" Then  'If the column is not sessions

                ' A combo box column becomes a group header built from the GroupColumnState in its
                ' Tag, with its name, its team flag and each of its choices in order; a combo box
                ' column without that Tag gets no header.
                If TtDataGridView1.Columns(oActualColumnIndexList(iDisplayCol)).GetType() Is GetType(DataGridViewComboBoxColumn) Then  'If the column is a combobox column
                    oGroupColumnState = CType(TtDataGridView1.Columns(oActualColumnIndexList(iDisplayCol)).Tag, GroupColumnState)
                    If Not oGroupColumnState Is Nothing Then
                        oGroupHeader = oPList.AddGroupHeader(oGroupColumnState.HeaderName, oGroupColumnState.IsTeam)
                        For iGroupCtr = 0 To oGroupColumnState.Choices.Count - 1
                            oGroupHeader.AddChoice(oGroupColumnState.Choices(iGroupCtr))
                        Next
                    End If

                Else  'If the column is not a combobox column
                    ' Any other column becomes a plain header under its internal name, so "Last
                    ' Name" is saved as lastname, while header text that LookupInternalHeader does
                    ' not know is used as it stands.
                    oGroupHeader = oPList.AddHeader(LookupInternalHeader(TtDataGridView1.Columns.Item(oActualColumnIndexList(iDisplayCol)).HeaderText))
                End If
            End If

            If Not oGroupHeader Is Nothing Then
                aHeaderList(oActualColumnIndexList(iDisplayCol)) = oGroupHeader.Name
            ElseIf LookupInternalHeader(TtDataGridView1.Columns.Item(oActualColumnIndexList(iDisplayCol)).HeaderText) = "deviceid" Then
                aHeaderList(oActualColumnIndexList(iDisplayCol)) = "deviceid"
            Else
                aHeaderList(oActualColumnIndexList(iDisplayCol)) = "" 'This column is being ignored since it doesn't translate back into a tppx header
            End If
        Next

        bEmptyRow = False

        'now create the list of participants
        For row = 0 To TtDataGridView1.RowCount - 1
            If Not TtDataGridView1.Rows(row).IsNewRow AndAlso Not oCleanRowList.Contains(TtDataGridView1.Rows(row)) Then

                ' bEmptyRow starts False for each row and becomes True once one saved cell holds
                ' non-empty text, so it is still False at the end only when every saved cell was
                ' blank or Nothing.
                bEmptyRow = False
                oParticipant = oPList.AddParticipant

                'Loop over the columns and add the headers.
                For col = 0 To TtDataGridView1.ColumnCount - 1
                    If aHeaderList(col) <> "" Then
                        ' The cell value is converted to a String, so an empty cell gives Nothing,
                        ' and that Nothing is still written to the header.
                        sCellValue = TtDataGridView1.Item(col, row).Value
                        oParticipant.Header(aHeaderList(col)) = sCellValue

                        If Not bEmptyRow Then
                            If Not sCellValue Is Nothing AndAlso sCellValue.Length > 0 Then
                                bEmptyRow = True
                            End If

                        End If
                    End If
                Next

                If bEmptyRow = False Then 'Blank rows no longer count, so ignore them.
                    ' A row whose saved cells are all blank is removed from the list again only
                    ' when the participant also has no ID; a blank row that does have an ID stays
                    ' in the list.
                    If oParticipant.ID Is Nothing OrElse oParticipant.ID.Length = 0 Then
                        'Only remove it if it is added since it has no id.
                        oParticipant.Remove()
                    End If
                End If
            End If
        Next
        Return oPList
    End Function

    ''' <summary>
    ''' Maps an internal header name to the grid's display text, the reverse of
    ''' LookupInternalHeader; any name not listed is returned unchanged.
    ''' </summary>
    Private Function LookupDisplayHeader(ByVal sHeaderLookup As String) As String
        Select Case sHeaderLookup
            Case "deviceid"
                sHeaderLookup = "Device ID(s)"
            Case "lastname"
                sHeaderLookup = "Last Name"
            Case "firstname"
                sHeaderLookup = "First Name"
            Case "userid"
                sHeaderLookup = "User ID"
            Case "initialpoints"
                sHeaderLookup = "Initial Points"
            Case "votingweight"
                sHeaderLookup = "Voting Weight"
        End Select
        Return sHeaderLookup
    End Function

    ''' <summary>
    ''' Maps grid header text back to the internal header name, for example "Voting Weight" to
    ''' votingweight. The match is case-sensitive, and unknown text such as "Sessions" is returned
    ''' unchanged.
    ''' </summary>
    Private Function LookupInternalHeader(ByVal sHeaderLookup As String) As String
        Select Case sHeaderLookup
            Case "Device ID(s)"
                sHeaderLookup = "deviceid"
            Case "Last Name"
                sHeaderLookup = "lastname"
            Case "First Name"
                sHeaderLookup = "firstname"
            Case "User ID"
                sHeaderLookup = "userid"
            Case "Initial Points"
                sHeaderLookup = "initialpoints"
            Case "Voting Weight"
                sHeaderLookup = "votingweight"
        End Select
        Return sHeaderLookup
    End Function

    ''' <summary>
    ''' Adds the hidden, read-only SESSIONS column. It is inserted directly after the selected
    ''' column when every selected cell lies in that one column, and it is appended at the end when
    ''' nothing is selected or the selected cells span several columns. New cells show "New" from
    ''' the cell template, and the column sorts only programmatically.
    ''' </summary>
    Private Function AddSessionsColumn() As Integer
        Dim bNonContiguousSelection As Boolean = False
        Dim i As Integer
        Dim iLastColumnSelected As Integer = -1
        Dim oDataGridViewColumn As DataGridViewTextBoxColumn

        If TtDataGridView1.SelectedCells.Count = 0 Then
            bNonContiguousSelection = True
        Else
            For i = 0 To TtDataGridView1.SelectedCells.Count - 1
                If iLastColumnSelected = -1 Then
                    iLastColumnSelected = TtDataGridView1.SelectedCells(i).ColumnIndex
                Else
                    'Check for multiple column selection
                    If iLastColumnSelected <> TtDataGridView1.SelectedCells(i).ColumnIndex Then
                        bNonContiguousSelection = True
                        Exit For
                    End If
                End If
            Next
        End If

        oDataGridViewColumn = New DataGridViewTextBoxColumn
        oDataGridViewColumn.Name = "SESSIONS"
        oDataGridViewColumn.HeaderText = "Sessions"
        oDataGridViewColumn.ReadOnly = True
        oDataGridViewColumn.SortMode = DataGridViewColumnSortMode.Programmatic
        oDataGridViewColumn.CellTemplate.Style.BackColor = Color.White
        oDataGridViewColumn.CellTemplate.Value = "New"
        oDataGridViewColumn.Visible = False
        If bNonContiguousSelection Then
            ' Columns.Add returns the index of the appended column, and on this path that index is
            ' what the function returns.
            iLastColumnSelected = TtDataGridView1.Columns.Add(oDataGridViewColumn)
        Else
            TtDataGridView1.Columns.Insert(iLastColumnSelected + 1, oDataGridViewColumn)
        End If

        Select Case oDataGridViewColumn.Name

            Case "COLVOTING WEIGHT"
                For i = 0 To (TtDataGridView1.RowCount - 1)
                    TtDataGridView1.Item(oDataGridViewColumn.Index, i).Value = "1"
                Next i
            Case "COLINITIAL POINTS"
                For i = 0 To (TtDataGridView1.RowCount - 1)
                    TtDataGridView1.Item(oDataGridViewColumn.Index, i).Value = "0"
                Next i
            Case Else

        End Select
        _bDirty = True
        Return iLastColumnSelected
    End Function

End Class
