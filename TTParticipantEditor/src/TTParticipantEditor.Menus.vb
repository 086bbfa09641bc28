' Wires the participant-list grid editor's main menu, toolbar and right-click menu to shared
' editing routines, and holds the column, group, clearing and validation helpers those routines
' use. Most handlers forward to one routine, so a main-menu item and its context-menu twin behave
' the same. Save and close paths share one order: check the grid with AbleToSaveParticipantList,
' optionally warn through ShowChangesWarning, raise SaveMe or CloseMe, then reset _bDirty and
' _bIsNewCourse. Columns are identified by Name, which is "COL" plus the upper-cased header, and
' the "COLDEVICE ID(S)" column is guarded so it is never removed, renamed or hidden.
Option Strict Off

Imports Lorvonia.TTSessionLibrary

Partial Public Class TTParticipantEditor
    Inherits System.Windows.Forms.UserControl

#Region "Declarations and Properties"

    'Data

#End Region

    ''' <summary>
    ''' Sets the Enabled state of the column and group menu items from the current selection. With
    ''' no cells selected nothing is changed, so the items keep whatever the previous selection
    ''' left.
    ''' </summary>
    Private Sub TtDataGridView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TtDataGridView1.SelectionChanged
        If TtDataGridView1.SelectedCells.Count > 1 Then
            ' If more than one cell is selected on the form, determine which menu items to disable.
            Dim ChosenCol As DataGridViewCell
            Dim columnIndexList As New List(Of Integer)
            For Each ChosenCol In TtDataGridView1.SelectedCells
                ' A device-ID cell anywhere in a multi-cell selection blocks Remove Column,
                ' because that column must stay in the grid.
                If TtDataGridView1.Columns(ChosenCol.ColumnIndex).Name = "COLDEVICE ID(S)" Then
                    mnuRemoveColumn.Enabled = False
                End If
                ' Rename and Edit Group need every selected cell in one column. A second distinct
                ' column disables them, and the scan ends once Remove Column is also disabled.
                ' Items not set in this branch keep the state left by the previous selection.
                If columnIndexList.Count = 0 Then
                    'check if first column added to list
                    columnIndexList.Add(ChosenCol.ColumnIndex)
                Else
                    'check multiple columns
                    If Not (columnIndexList.Contains(ChosenCol.ColumnIndex)) Then
                        mnuRenameColumn.Enabled = False
                        mnuEditGroup.Enabled = False
                        ' For example, selecting cells in a device-ID column and a "Notes" column
                        ' disables all three items, and the loop stops at the second column.
                        If Not mnuRemoveColumn.Enabled Then Exit For
                    End If
                End If
            Next
        ElseIf TtDataGridView1.SelectedCells.Count = 1 Then
            ' If only one cell is selected on the form, determine which menu items to disable.
            If (TtDataGridView1.Columns(TtDataGridView1.SelectedCells.Item(0).ColumnIndex).Name = "COLDEVICE ID(S)") Then
                ' If the chosen column is "DeviceID", disable all the top-left pulldown menu items.
                mnuRemoveColumn.Enabled = False
                mnuRenameColumn.Enabled = False
                mnuEditGroup.Enabled = False
                mnuRemoveGroup.Enabled = False
            Else
                ' The fixed last name, first name and user ID columns may be removed but not
                ' renamed. RenameColumn refuses the same names, so both stay in step.
                If (TtDataGridView1.Columns(TtDataGridView1.SelectedCells.Item(0).ColumnIndex).Name = "COLLAST NAME") OrElse (TtDataGridView1.Columns(TtDataGridView1.SelectedCells.Item(0).ColumnIndex).Name = "COLFIRST NAME") OrElse (TtDataGridView1.Columns(TtDataGridView1.SelectedCells.Item(0).ColumnIndex).Name = "COLUSER ID") Then
                    mnuRenameColumn.Enabled = False
                    mnuRemoveColumn.Enabled = True
                    mnuEditGroup.Enabled = False
                    mnuRemoveGroup.Enabled = False
                Else
                    ' Group columns are recognised by their exact column type. EditGroup relies on
                    ' this, because it casts the column to DataGridViewComboBoxColumn.
                    If (TtDataGridView1.Columns(TtDataGridView1.SelectedCells.Item(0).ColumnIndex).GetType Is GetType(DataGridViewComboBoxColumn)) Then
                        ' If the chosen column is a combo-box column (group), disable all the top-left pulldown menu items
                        ' except for "Remove Group" and "Edit Group".
                        mnuRenameColumn.Enabled = False
                        mnuRemoveColumn.Enabled = False
                        mnuEditGroup.Enabled = True
                        mnuRemoveGroup.Enabled = True
                    Else
                        ' If the chosen column is anything else, enable all the top-left pulldown menu items
                        ' except for "Remove Group" and "Edit Group".
                        mnuRemoveColumn.Enabled = True
                        mnuRenameColumn.Enabled = True
                        mnuEditGroup.Enabled = False
                        mnuRemoveGroup.Enabled = False
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when the list belongs to a course that already has sessions,
    ''' since only then can a save alter saved session data. In every other case it returns OK, so
    ''' callers go ahead without a prompt.
    ''' </summary>
    Private Function ShowChangesWarning() As System.Windows.Forms.DialogResult
        If _Course IsNot Nothing AndAlso _Course.SessionCount > 0 Then
            Return CYVIRO.DradaVan.ShowForm("Changes were made to this Participant List that will alter participant data or scores in all associated session files.", MsgBoxStyle.OkCancel, "", Nothing, "Save Changes")
        End If
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Validation comes first, so an invalid grid is never saved and no warning is shown. The flags
    ''' are cleared only after SaveMe has been raised and the user did not cancel.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If AbleToSaveParticipantList() Then
            If ShowChangesWarning() = DialogResult.Cancel Then Exit Sub
            RaiseEvent SaveMe()
            _bIsNewCourse = False
            _bDirty = False
        Else
            CYVIRO.DradaVan.ShowForm("Invalid fields in the participant list. Unable to save.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        End If

    End Sub

    ''' <summary>
    ''' Offers to save pending changes before copying. Answering No keeps the edits in the grid, and
    ''' they are carried into the duplicate.
    ''' </summary>
    Private Sub mnuDuplicateList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDuplicateList.Click
        If _bDirty Then
            If (CYVIRO.DradaVan.ShowForm("Do you wish to save changes before closing previous participant list?", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") = DialogResult.No) Then
                ' Declining the save still shows the session warning, because the unsaved edits
                ' become part of the new list.
                If ShowChangesWarning() = DialogResult.Cancel Then Exit Sub
            Else
                If AbleToSaveParticipantList() Then
                    RaiseEvent SaveMe()
                    _bDirty = False
                Else
                    CYVIRO.DradaVan.ShowForm("Invalid fields in the participant list. Unable to save.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                    Exit Sub
                End If
            End If
        End If

        Dim frmDuplicateList As New frmDuplicateName
        ' Cancelling the name dialog leaves the current list untouched, although any save made
        ' above has already happened.
        If frmDuplicateList.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Dim DuplicateList As TTParticipantList
        'save the existing participant list
        DuplicateList = FillPListFromGrid()

        ' FillPListFromGrid may return Nothing, and then the duplicate is abandoned without
        ' changing any flags.
        If IsNothing(DuplicateList) Then Exit Sub

        ' The copy is marked dirty and new, so the next save treats it as a new list rather than
        ' overwriting the source.
        _bDirty = True
        _bIsNewCourse = True

        With DuplicateList
            .Name = Trim(frmDuplicateList.txtName.Text)
            RemoveControlChars(.Name)

            _ParticipantListName = .Name
            lblPListName.Text = .Name

            .CreationDate = Now
            _ParticipantListCreationDate = Now
        End With
    End Sub

    ''' <summary>
    ''' Answering No clears _bDirty before CloseMe is raised, so close handlers see the edits as
    ''' discarded. Answering Yes leaves it set.
    ''' </summary>
    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If AbleToSaveParticipantList() Then
            If _bDirty Then
                If CYVIRO.DradaVan.ShowForm("Do you wish to save changes before closing?", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") = DialogResult.No Then
                    _bDirty = False
                End If
            End If
            RaiseEvent CloseMe()
        Else
            CYVIRO.DradaVan.ShowForm("Invalid fields in the participant list. Unable to save.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        End If
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Commits the cell being typed in, so the print form receives its value rather than the
        ' old one.
        If TtDataGridView1.IsCurrentCellInEditMode Then
            TtDataGridView1.EndEdit()
        End If
        Dim frmPrintList As New frmPrintList(Me.TtDataGridView1, _ParticipantListName, _ParticipantListCreationDate)
        frmPrintList.ShowDialog(Me)
    End Sub

    Private Sub mnuCut_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        Cut()
    End Sub

    Private Sub mnuCopy_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        Copy()
    End Sub

    Private Sub mnuPaste_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        Paste()
    End Sub

    Private Sub mnuClear_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        ClearSelection()
    End Sub

    Private Sub mnuSelectAll_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        TtDataGridView1.SelectAll()
    End Sub

    Private Sub mnuFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFind.Click
        Find()
    End Sub

    Private Sub mnuImportCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportCSV.Click
        ' Both import commands pass only a file-dialog filter and Nothing to the same Import
        ' routine.
        Import("(*.csv)|*.csv", Nothing)
    End Sub

    Private Sub mnuImportTXT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportTXT.Click
        Import("(*.txt)|*.txt", Nothing)
    End Sub

    Private Sub mnuImportTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportTemplate.Click
        ImportTemplate()
    End Sub

    Private Sub mnuExportCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportCSV.Click
        ExportCSV()
    End Sub

    Private Sub mnuHTML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportHTML.Click
        ExportHTML()
    End Sub

    Private Sub mnuExportTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportTemplate.Click
        ExportTemplate()
    End Sub

    Private Sub mnuAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddRow.Click
        ' Adds exactly one row per click.
        AddRow(1)
    End Sub

    Private Sub mnuRemoveRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveRow.Click
        RemoveRow()
    End Sub

    Private Sub mnuAddColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddColumn.Click
        AddColumn()
    End Sub

    Private Sub mnuRemoveColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveColumn.Click
        RemoveColumn()
    End Sub

    Private Sub mnuRenameColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRenameColumn.Click
        If TtDataGridView1.SelectedCells.Count > 0 Then
            ' Only the column of the first selected cell is renamed, even when several columns are
            ' selected.
            RenameColumn(TtDataGridView1.SelectedCells.Item(0).ColumnIndex)
        End If
    End Sub

    Private Sub mnuAddGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddGroup.Click
        AddGroup()
    End Sub

    Private Sub mnuEditGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditGroup.Click
        EditGroup()
    End Sub

    Private Sub mnuRemoveGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveGroup.Click
        ' A group is an ordinary grid column, so it is removed with the same confirmation and
        ' device-ID guard as any other column.
        RemoveColumn()
    End Sub

#Region "ElvoTec Toolbar"
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
    End Sub

    ''' <summary>
    ''' Shows the session warning only for unsaved edits, then raises CloseMe and never SaveMe. Both
    ''' flags are reset after the event has run.
    ''' </summary>
    Private Sub btnSaveClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveClose.Click
        If AbleToSaveParticipantList() Then
            If _bDirty Then
                If ShowChangesWarning() = DialogResult.Cancel Then Exit Sub
            End If
            RaiseEvent CloseMe()
            _bIsNewCourse = False
            _bDirty = False
        Else
            CYVIRO.DradaVan.ShowForm("Invalid fields in the participant list. Unable to save.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If _bDirty Then
            ' Any answer other than Yes keeps the editor open with its edits intact.
            If CYVIRO.DradaVan.ShowForm("Are you sure you wish to discard unsaved changes?", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") <> DialogResult.Yes Then
                Exit Sub
            End If
            _bDirty = False
        End If
        RaiseEvent CloseMe()
    End Sub
#End Region

#Region "Context Menu Commands (Right Click)"
    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCCut.Click
        Cut()
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCCopy.Click
        Copy()
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCPaste.Click
        Paste()
    End Sub

    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCClearCell.Click
        ClearSelection()
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCSelectAll.Click
        TtDataGridView1.SelectAll()
    End Sub

    Private Sub mnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCAdd.Click
        AddColumn()
    End Sub

    Private Sub mnuRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCRemove.Click
        RemoveColumn()
    End Sub

    Private Sub mnuEditRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCEditRename.Click
        If TtDataGridView1.SelectedCells.Count > 0 Then
            ' Combo-box columns are group columns, so this single command opens the group editor
            ' for them and the rename dialog for everything else.
            If (TtDataGridView1.Columns(TtDataGridView1.SelectedCells.Item(0).ColumnIndex).GetType Is GetType(DataGridViewComboBoxColumn)) Then
                EditGroup()
            Else
                RenameColumn(TtDataGridView1.SelectedCells.Item(0).ColumnIndex)
            End If
        End If

    End Sub

    Private Sub mnuRCClearColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCClearColumn.Click
        ClearSelection()
    End Sub

    Private Sub mnuSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCSort.Click
        ' Passes -1 rather than a column index from the selection.
        SortColumn(-1)
    End Sub

    Private Sub mnuRCViewColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCViewColumns.Click
    End Sub
#End Region

    ''' <summary>
    ''' Handles column-visibility items by their Text: "Show All", "Hide All", or a column header.
    ''' Header matching ignores case.
    ''' </summary>
    Private Sub ToolStripMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ToolStripmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim iColIndex As Integer
        If ToolStripmi.Text = "Show All" Then
            ' Show all columns.
            For iColIndex = 0 To TtDataGridView1.Columns.Count - 1
                TtDataGridView1.Columns(iColIndex).Visible = True
            Next
        ElseIf ToolStripmi.Text = "Hide All" Then
            ' Hide all columns except "DeviceID".
            For iColIndex = 0 To TtDataGridView1.Columns.Count - 1
                ' The device-ID column stays visible under "Hide All", so every row keeps its
                ' identifying column.
                If TtDataGridView1.Columns(iColIndex).Name.ToUpper <> "COLDEVICE ID(S)" Then
                    TtDataGridView1.Columns(iColIndex).Visible = False
                End If
            Next
        Else
            ' Hide/show individual columns.
            For iColIndex = 0 To TtDataGridView1.Columns.Count - 1
                If ToolStripmi.Text.ToUpper = TtDataGridView1.Columns(iColIndex).HeaderText.ToUpper Then
                    ' The item's check mark is flipped together with the column's visibility, so a
                    ' checked item means the column is shown.
                    If ToolStripmi.Checked Then
                        ToolStripmi.Checked = False
                        TtDataGridView1.Columns(iColIndex).Visible = False
                    Else
                        ToolStripmi.Checked = True
                        TtDataGridView1.Columns(iColIndex).Visible = True
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while _bDisplayControls is False.
    ''' </summary>
    Private Sub ClearSelection()
        'clears the selected cell
        If _bDisplayControls = False Then Exit Sub

        ' While a cell is being edited, only text inside the editor is deleted. With no text
        ' selected, one character after the caret is selected and removed, which works like the
        ' Delete key.
        If TtDataGridView1.EditingControl IsNot Nothing Then
            Try
                Dim EditingCTL As DataGridViewTextBoxEditingControl = DirectCast(TtDataGridView1.EditingControl, DataGridViewTextBoxEditingControl)
                If EditingCTL.SelectedText = "" Then EditingCTL.SelectionLength = 1
                EditingCTL.SelectedText = ""
                ' Returning here keeps the other selected cells untouched while the user is
                ' typing.
                Exit Sub
            Catch
            End Try
        End If
        ' Layout is suspended while many cells are cleared and revalidated.
        TtDataGridView1.SuspendLayout()
        For iRowIndex As Integer = 0 To TtDataGridView1.SelectedCells.Count - 1
            ' Skips row-header cells, which have ColumnIndex -1.
            If TtDataGridView1.SelectedCells(iRowIndex).ColumnIndex >= 0 Then
                TtDataGridView1.SelectedCells(iRowIndex).Value = Nothing
                ' Each cleared cell is revalidated, so red marking and clean-row tracking follow
                ' the new empty value.
                Me.ValidateCell(TtDataGridView1.SelectedCells(iRowIndex).ColumnIndex, TtDataGridView1.SelectedCells(iRowIndex).RowIndex)
            End If
        Next
        TtDataGridView1.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Rechecks one cell by the Name of its column and updates oCleanRowList. Indexes of -1, which
    ''' header cells report, are ignored.
    ''' </summary>
    Private Sub ValidateCell(ByVal iColumnIndex As Integer, ByVal iRowIndex As Integer)
        'If the user removes an invalid value entered in a cell, then removes the red formatting.
        If iColumnIndex <> -1 AndAlso iRowIndex <> -1 Then
            Dim iValidateIndex As Integer
            Dim sHeader As String = TtDataGridView1.Columns(iColumnIndex).Name.ToUpper
            If sHeader = "COLDEVICE ID(S)" Then
                'cell, column, remove invalid editor
                HasDuplicateIDsCell(iColumnIndex, iRowIndex)
                HasDuplicateIDsColumn(iColumnIndex, False)
            ElseIf sHeader = "COLVOTING WEIGHT" Then
                'cell, remove invalid editor
                HasInvalidVoteWeight(iColumnIndex, iRowIndex)
            ElseIf sHeader = "COLINITIAL POINTS" Then
                'cell, remove invalid editor
                HasInvalidInitialPoints(iColumnIndex, iRowIndex)
            End If
            ' A non-empty value in any column except "SESSIONS" means the row has data, so it
            ' leaves the clean-row list. A SESSIONS value does not count.
            If TtDataGridView1.Item(iColumnIndex, iRowIndex).Value IsNot Nothing AndAlso TtDataGridView1.Columns(iColumnIndex).Name <> "SESSIONS" Then
                'cell, remove from CleanRowList
                If oCleanRowList.Contains(TtDataGridView1.Rows(iRowIndex)) Then oCleanRowList.Remove(TtDataGridView1.Rows(iRowIndex))
            Else
                ' When this cell is empty, the rest of the row is scanned, and the row leaves the
                ' list as soon as any other non-SESSIONS cell has a value.
                For iValidateIndex = 0 To TtDataGridView1.ColumnCount - 1
                    If TtDataGridView1.Item(iValidateIndex, iRowIndex).Value IsNot Nothing AndAlso TtDataGridView1.Columns(iValidateIndex).Name <> "SESSIONS" Then
                        If oCleanRowList.Contains(TtDataGridView1.Rows(iRowIndex)) Then
                            'has one value, remove from CleanRowList
                            oCleanRowList.Remove(TtDataGridView1.Rows(iRowIndex))
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalises a device-ID cell and reports True when it holds a repeated ID. Only values
    ''' containing ";" are split, so a single ID returns False. For example, " a1; b2;A1 " becomes
    ''' "A1;B2;A1", is split into A1, B2 and A1, and is written back as "A1;B2" with True returned.
    ''' ValidateCell ignores the result.
    ''' </summary>
    Private Function HasDuplicateIDsCell(ByVal iColumnIndex As Integer, ByVal iRowIndex As Integer) As Boolean
        Dim iDevIndex As Integer
        Dim deviceString As String = ""
        Dim valueString As String = ""
        HasDuplicateIDsCell = False
        'Check a single device cell for duplicates
        If TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Value IsNot Nothing Then
            ' Upper-casing makes "a1" and "A1" count as the same device.
            deviceString = UCase(Trim(CType(TtDataGridView1.Item(iColumnIndex, iRowIndex).Value, String)))
            'Remove any spaces in the device string.
            deviceString = Replace(deviceString, " ", "", 1, -1, CompareMethod.Binary)
            'Add new list to cell.
            ' Written only when it differs: Mono raises CellValueChanged on every set, which would call this again.
            If Not deviceString.Equals(TtDataGridView1.Item(iColumnIndex, iRowIndex).Value) Then TtDataGridView1.Item(iColumnIndex, iRowIndex).Value = deviceString
            If TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Value IsNot Nothing Then
                If TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Value.ToString.Contains(";") Then
                    ' The cell contains a string of device IDs.
                    Dim strArray() As String = Split(TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Value.ToString, ";")
                    Dim arrList As New List(Of String)
                    For iDevIndex = 0 To strArray.Length - 1
                        'Add Non-blank DeviceID to Temp List
                        If Trim(strArray(iDevIndex)) <> "" Then
                            'Check for duplicates. If there is one, warn the user and highlight
                            '"Devices" attribute in red.
                            If arrList.Contains(strArray(iDevIndex)) = False Then
                                arrList.Add(strArray(iDevIndex))
                                valueString = valueString & strArray(iDevIndex) & ";"
                            Else
                                HasDuplicateIDsCell = True
                            End If
                        End If
                    Next
                    ' Removes the separator added after the last kept ID.
                    If valueString.EndsWith(";") Then
                        valueString = valueString.Substring(0, valueString.Length - 1)
                    End If
                    If Not valueString.Equals(TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Value) Then TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Value = valueString
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the header dialog returns OK and AddTextBoxColumn reports a real
    ''' index rather than -1.
    ''' </summary>
    Private Function AddColumn() As Boolean
        Dim iNewColIndex As Integer = -1

        Dim frmHeader As New frmHeaderName
        frmHeader.HeaderName = ""
        frmHeader.ShowDialog(Me)

        If frmHeader.DialogResult = DialogResult.OK Then
            With frmHeader
                ' Control characters are stripped from the header before it becomes the column
                ' name and header text.
                RemoveControlChars(.HeaderName)
            End With
            iNewColIndex = AddTextBoxColumn(frmHeader.HeaderName)
        End If

        If iNewColIndex <> -1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds a combo-box group column from the dialog's header name, options and team flag. It
    ''' returns False on cancel or when AddComboBoxColumn returns -1.
    ''' </summary>
    Private Function AddGroup() As Boolean
        Dim frmGroup As New frmGroups
        frmGroup.ShowDialog(Me)

        If frmGroup.DialogResult = DialogResult.OK Then
            With frmGroup
                RemoveControlChars(.HeaderName)
            End With
            Dim iNewColIndex As Integer = AddComboBoxColumn(frmGroup.HeaderName, frmGroup.Options, frmGroup.IsTeam)
            If iNewColIndex <> -1 Then
                Return True
            Else
                Return False
            End If
        Else
            'dialog cancelled
            Return False
        End If
    End Function

    ''' <summary>
    ''' Edits the group column of the first selected cell. The column must be a
    ''' DataGridViewComboBoxColumn whose Tag holds a GroupColumnState. Both callers reach it only
    ''' for such columns: the selection handler enables mnuEditGroup for a single combo-box cell,
    ''' and mnuEditRename checks the column type first.
    ''' </summary>
    Private Sub EditGroup()
        Dim frmGroup As New frmGroups()
        Dim iColIndex As Integer
        Dim iRowIndex As Integer

        If TtDataGridView1.SelectedCells.Count > 0 Then
            iColIndex = TtDataGridView1.SelectedCells(0).ColumnIndex

            'Edit the Combo box values
            Dim dgGroupCombo As DataGridViewComboBoxColumn = DirectCast(TtDataGridView1.Columns(iColIndex), DataGridViewComboBoxColumn)

            Dim GroupState As GroupColumnState = DirectCast(TtDataGridView1.Columns(iColIndex).Tag, GroupColumnState)
            frmGroup.HeaderName = GroupState.HeaderName
            frmGroup.IsTeam = GroupState.IsTeam
            frmGroup.Options = GroupState.Choices
            frmGroup.CheckIfExists = False

            frmGroup.ShowDialog(Me)
            ' Cancelling leaves the column, its Tag and _bDirty unchanged.
            If frmGroup.DialogResult = DialogResult.OK Then
                'delete old tag and add new tag
                GroupState.HeaderName = frmGroup.HeaderName
                With GroupState
                    RemoveControlChars(.HeaderName)
                End With
                GroupState.IsTeam = frmGroup.IsTeam
                GroupState.Choices = frmGroup.Options
                TtDataGridView1.Columns(iColIndex).Tag = GroupState

                ' Team groups show " (Team)" after the name. This changes only HeaderText, not the
                ' column Name.
                If GroupState.IsTeam Then
                    dgGroupCombo.HeaderText = GroupState.HeaderName & " (Team)"
                Else
                    dgGroupCombo.HeaderText = GroupState.HeaderName
                End If

                dgGroupCombo.Items.Clear()
                ' A blank first item lets a participant have no group, and it is the value given
                ' to cells whose choice was removed.
                dgGroupCombo.Items.Add("")
                For iIndex As Integer = 0 To GroupState.Choices.Count - 1
                    dgGroupCombo.Items.Add(GroupState.Choices(iIndex))
                Next
                Dim sChoice As String
                ' Any cell holding a value no longer among the choices is reset to "", so no combo
                ' cell keeps a value missing from Items. For example, if the choices A, B and C
                ' are edited to A and C, every "B" cell is blanked.
                For iRowIndex = 0 To TtDataGridView1.Rows.Count - 1
                    sChoice = CType(TtDataGridView1.Rows(iRowIndex).Cells(iColIndex).Value, String)
                    If Not (GroupState.Choices.Contains(sChoice)) Then
                        TtDataGridView1.Rows(iRowIndex).Cells(iColIndex).Value = ""
                    End If
                Next
                _bDirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Collects each distinct column touched by the selection, asks once for all of them, and
    ''' removes them in one pass.
    ''' </summary>
    Private Sub RemoveColumn()
        Dim selectedCell As DataGridViewCell
        Dim alColRemove As New List(Of DataGridViewColumn)
        Dim alColRemoveHeader As New List(Of String)
        Dim iColIndex As Integer
        If TtDataGridView1.SelectedCells.Count > 0 Then
            For Each selectedCell In TtDataGridView1.SelectedCells
                If (alColRemove.Contains(TtDataGridView1.Columns(selectedCell.ColumnIndex)) = False) Then
                    'remove col
                    alColRemove.Add(TtDataGridView1.Columns(selectedCell.ColumnIndex))
                    alColRemoveHeader.Add(TtDataGridView1.Columns(selectedCell.ColumnIndex).HeaderText)
                End If
            Next
            If MsgBox("You are about to delete " & Join(alColRemoveHeader.ToArray(), ", ").ToString & " column(s). Do you wish to proceed?", _
             MsgBoxStyle.YesNo, "DraleZa") = MsgBoxResult.Yes Then
                ' The device-ID column appears in the prompt if it was selected, but it is skipped
                ' here, so it remains in the grid.
                For iColIndex = 0 To alColRemove.Count - 1
                    If alColRemove(iColIndex).Name.ToUpper <> "COLDEVICE ID(S)" Then
                        'diselect, delete col
                        alColRemove(iColIndex).Selected = False
                        TtDataGridView1.Columns.Remove(alColRemove(iColIndex))
                    End If
                Next
                ' Any Yes answer marks the list dirty, even if only the device-ID column was
                ' selected.
                _bDirty = True
            End If
        End If
        alColRemove.Clear()
        alColRemove = Nothing
        alColRemoveHeader.Clear()
        alColRemoveHeader = Nothing
    End Sub

    Private Sub RenameColumn(ByVal iColIndex As Integer)
        'renames the column
        If iColIndex <> -1 Then
            If TtDataGridView1.Columns(iColIndex) IsNot Nothing Then
                Dim iRowIndex As Integer
                Dim sHeader As String = TtDataGridView1.Columns(iColIndex).Name.ToUpper
                ' The device-ID and three name columns keep their headers. This matches the menu
                ' states set in the selection handler.
                If sHeader <> "COLDEVICE ID(S)" AndAlso sHeader <> "COLLAST NAME" AndAlso sHeader <> "COLFIRST NAME" AndAlso sHeader <> "COLUSER ID" Then
                    Dim frmHeader As New frmHeaderName
                    Dim sOriginalColumn As String
                    sOriginalColumn = TtDataGridView1.Columns(iColIndex).HeaderText
                    frmHeader.HeaderName = sOriginalColumn
                    frmHeader.lblAddCol.Text = "Rename Header"
                    frmHeader.ShowDialog(Me)
                    If frmHeader.DialogResult = DialogResult.OK Then
                        ' The Name is rebuilt from the new header, because validation looks
                        ' columns up by Name. For example, renaming a column to "Voting Weight"
                        ' gives it the Name "COLVOTING WEIGHT", and it is validated as a weight
                        ' column from then on.
                        TtDataGridView1.Columns(iColIndex).Name = "COL" & frmHeader.HeaderName.ToUpper
                        TtDataGridView1.Columns(iColIndex).HeaderText = frmHeader.HeaderName
                        ' A rename that turns a column into a weight or points column checks every
                        ' row at once, so existing values that break the new rules are marked
                        ' straight away.
                        Select Case TtDataGridView1.Columns(iColIndex).Name.ToUpper
                            Case "COLVOTING WEIGHT"
                                For iRowIndex = 0 To TtDataGridView1.Rows.Count - 1
                                    HasInvalidVoteWeight(iColIndex, iRowIndex)
                                Next
                            Case "COLINITIAL POINTS"
                                For iRowIndex = 0 To TtDataGridView1.Rows.Count - 1
                                    HasInvalidInitialPoints(iColIndex, iRowIndex)
                                Next
                        End Select
                        ' Forces the column to repaint with its new header and any validation
                        ' marking.
                        TtDataGridView1.InvalidateColumn(iColIndex)
                        _bDirty = True
                    End If
                End If
            End If
        End If
    End Sub
End Class
