' Shows a participant list in an editable grid, checks the grid before saving, and writes it back
' out as a list file, a template, CSV or HTML. Loading runs DisplayPList or
' OpenAndDisplayTemplate, then RestoreGrid, then FillGridFromPList, which adds one column per list
' header through AddTextBoxColumn or AddComboBoxColumn and then adds all rows at once. Saving runs
' AbleToSaveParticipantList and then FillPListFromGrid. The save check reads the DevIDCellState
' tags that HasDuplicateIDsColumn leaves on device-ID cells, so duplicates block a save only after
' that scan has run. The methods share _bDirty, _ParticipantListName and _Course.
Imports System.IO
Imports Microsoft.VisualBasic.ControlChars
Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Imports System.Text
Imports System.Web

Partial Public Class TTParticipantEditor
    Inherits System.Windows.Forms.UserControl

#Region "Members"
#End Region

#Region "Private Methods"

#Region "CreateGridColumns"
    ''' <summary>
    ''' Adds a text column and returns a column index. If every selected cell sits in one column,
    ''' the new column goes straight after it and that selected column's index is returned. For
    ''' example, with cells selected only in column 2, the new column lands at 3 and 2 is returned.
    ''' With no selection, or cells in more than one column, the column is appended and its own
    ''' index is returned.
    ''' </summary>
    Private Function AddTextBoxColumn(ByVal ColumnName As String) As Integer
        Dim bShowAllColsSame As Boolean = False
        Dim c As Integer
        Dim iColIndex As Integer = -1
        Dim aCol As DataGridViewTextBoxColumn
        ' Scans the selection and stops at the first cell whose column differs from the first one
        ' seen.
        If TtDataGridView1.SelectedCells.Count = 0 Then
            bShowAllColsSame = True
        Else
            For c = 0 To TtDataGridView1.SelectedCells.Count - 1
                If iColIndex = -1 Then
                    iColIndex = TtDataGridView1.SelectedCells(c).ColumnIndex
                ElseIf iColIndex <> TtDataGridView1.SelectedCells(c).ColumnIndex Then
                    bShowAllColsSame = True
                    Exit For
                End If
            Next
        End If

        aCol = New DataGridViewTextBoxColumn

        ' Upper-casing yields names such as "COLVOTING WEIGHT" from "Voting Weight". The Select
        ' Case below and AbleToSaveParticipantList find their special columns by these exact
        ' names.
        aCol.Name = "COL" & ColumnName.ToUpper

        aCol.HeaderText = ColumnName
        ' Programmatic sorting keeps a header click from reordering rows by itself.
        aCol.SortMode = DataGridViewColumnSortMode.Programmatic
        aCol.CellTemplate.Style.BackColor = Color.White

        ' Under Mono the new row holding the current cell counts as being added, and such a row is
        ' not rebuilt for a new column: it lacks the column's cell and the grid stops painting. The
        ' current cell leaves the new row first, which ends that state.
        If TtDataGridView1.CurrentCellAddress.Y = TtDataGridView1.NewRowIndex Then TtDataGridView1.CurrentCell = Nothing

        If bShowAllColsSame Then
            iColIndex = TtDataGridView1.Columns.Add(aCol)
        Else
            TtDataGridView1.Columns.Insert(iColIndex + 1, aCol)
        End If

        ' Defaults reach only rows already in the grid when the column is added. A new "Voting
        ' Weight" column gets "1" in each row, which passes HasInvalidVoteWeight. A new "Initial
        ' Points" column gets "0".
        Select Case aCol.Name
            Case "COLVOTING WEIGHT"
                For iRows As Integer = 0 To TtDataGridView1.RowCount - 1
                    TtDataGridView1.Item(aCol.Index, iRows).Value = "1"
                Next
            Case "COLINITIAL POINTS"
                For iRows As Integer = 0 To TtDataGridView1.RowCount - 1
                    TtDataGridView1.Item(aCol.Index, iRows).Value = "0"
                Next
        End Select

        ' Any new column counts as an unsaved change.
        _bDirty = True

        Return iColIndex
    End Function

    ''' <summary>
    ''' Adds a drop-down column for a group header. It places the column by the same selection rule
    ''' as AddTextBoxColumn. It returns the column index found by the selection scan, which is -1
    ''' when nothing is selected.
    ''' </summary>
    Private Function AddComboBoxColumn(ByVal ColumnName As String, ByVal oChoiceList As List(Of String), ByVal isTeam As Boolean) As Integer
        Dim bShowAllColsSame As Boolean = False
        Dim c As Integer
        Dim iColIndex As Integer = -1
        Dim aCol As DataGridViewComboBoxColumn
        Dim groupState As New GroupColumnState

        aCol = New DataGridViewComboBoxColumn

        aCol.Name = "COL" & ColumnName.ToUpper

        If isTeam Then
            ' Only the visible header gets the "(Team)" suffix. Name is built from ColumnName
            ' alone, so team and non-team columns with the same header get the same Name.
            aCol.HeaderText = ColumnName & " " & "(Team)"
        Else
            aCol.HeaderText = ColumnName
        End If

        aCol.SortMode = DataGridViewColumnSortMode.Programmatic
        aCol.CellTemplate.Style.BackColor = Color.White
        aCol.FlatStyle = FlatStyle.Flat
        aCol.AutoComplete = True

        ' The blank first item lets a cell hold no choice. FillGridFromPList uses Items(0) for
        ' participants with no value in this column.
        aCol.Items.Add("")
        For i As Integer = 0 To oChoiceList.Count - 1
            aCol.Items.Add(oChoiceList(i))
            ' groupState.Choices gets only the real choices, without the blank entry.
            groupState.Choices.Add(oChoiceList(i))
        Next

        groupState.HeaderName = ColumnName
        groupState.IsTeam = isTeam

        ' The Tag keeps the header name, team flag and choice list on the column itself.
        aCol.Tag = groupState

        If TtDataGridView1.SelectedCells.Count = 0 Then
            bShowAllColsSame = True
        Else
            For c = 0 To TtDataGridView1.SelectedCells.Count - 1
                If iColIndex = -1 Then
                    iColIndex = TtDataGridView1.SelectedCells(c).ColumnIndex
                ElseIf iColIndex <> TtDataGridView1.SelectedCells(c).ColumnIndex Then
                    bShowAllColsSame = True
                    Exit For
                End If
            Next
        End If

        ' The current cell leaves the new row first, as in AddTextBoxColumn.
        If TtDataGridView1.CurrentCellAddress.Y = TtDataGridView1.NewRowIndex Then TtDataGridView1.CurrentCell = Nothing
        If bShowAllColsSame Then
            TtDataGridView1.Columns.Add(aCol)
        Else
            TtDataGridView1.Columns.Insert(iColIndex + 1, aCol)
        End If

        _bDirty = True

        Return iColIndex
    End Function

    ''' <summary>
    ''' Returns text such as "3 of 5": the count of the participant's active grade entries over the
    ''' course's session count. It returns an empty string when no course has been set by
    ''' DisplayPList.
    ''' </summary>
    Private Function ActiveSessionCount(ByVal sID As String) As String
        If _Course Is Nothing Then
            Return ""
        End If

        Return _Course.ActiveGradeEntries(_Course.FindParticipant(sID)).Count & " of " & _Course.SessionCount
    End Function
#End Region

    ''' <summary>
    ''' Rebuilds the grid from oPList. The grid is hidden while columns and rows are built, and
    ''' shown again at the end. A Nothing list leaves an empty grid. Afterwards the grid counts as
    ''' unchanged.
    ''' </summary>
    Private Sub FillGridFromPList(ByRef oPList As Lorvonia.TTSessionLibrary.TTParticipantList)
        Dim oNewRowArray() As DataGridViewRow
        Dim oMyNewRow As DataGridViewRow
        Dim iCol, iRow, iItem As Integer
        Dim oChoiceList As List(Of String)

        oChoiceList = New List(Of String)

        TtDataGridView1.Rows.Clear()
        TtDataGridView1.Columns.Clear()
        TtDataGridView1.Visible = False

        If Not oPList Is Nothing Then
            For iCol = 0 To oPList.HeaderCount - 1
                oChoiceList.Clear()

                iItem = -1

                ' Group headers become drop-downs only when DisplayControls is set. Otherwise they
                ' show as plain text under their display header. Standard and other headers also
                ' get text columns.
                If oPList.Headers(iCol).Group Then
                    If DisplayControls Then
                        For iItem = 0 To oPList.Headers(iCol).ChoiceCount - 1
                            oChoiceList.Add(oPList.Headers(iCol).Choice(iItem))
                        Next
                        If oPList.Headers(iCol).Team Then
                            AddComboBoxColumn(oPList.Headers(iCol).Name, oChoiceList, True)
                        Else
                            AddComboBoxColumn(oPList.Headers(iCol).Name, oChoiceList, False)
                        End If
                    Else
                        AddTextBoxColumn(LookupDisplayHeader(oPList.Headers(iCol).Name))
                    End If
                ElseIf oPList.Headers(iCol).Standard Then
                    AddTextBoxColumn(LookupDisplayHeader(oPList.Headers(iCol).Name))
                Else
                    AddTextBoxColumn(LookupDisplayHeader(oPList.Headers(iCol).Name))
                End If
            Next
            If oPList.Count > 0 Then
                ' All rows are built first and added with one AddRange call, not one at a time.
                ReDim oNewRowArray(0 To oPList.Count - 1)
                For iRow = 0 To oPList.Count - 1
                    oMyNewRow = New DataGridViewRow
                    'Populate the newly added rows with the Participant data.
                    oMyNewRow.CreateCells(TtDataGridView1)
                    For iCol = 0 To oPList.HeaderCount - 1
                        ' The guard skips headers that did not produce a cell at this position.
                        If iCol < oMyNewRow.Cells.Count Then
                            If oMyNewRow.Cells(iCol).GetType Is GetType(DataGridViewComboBoxCell) Then
                                Dim combo As DataGridViewComboBoxCell
                                combo = DirectCast(oMyNewRow.Cells(iCol), DataGridViewComboBoxCell)
                                ' Combo cells read the participant's value by header position.
                                ' Text cells below read it by header name.
                                If oPList.Participants(iRow).Header(iCol) Is Nothing Then
                                    combo.Value = combo.Items(0)
                                Else
                                    combo.Value = oPList.Participants(iRow).Header(iCol)
                                End If
                            Else
                                oMyNewRow.Cells(iCol).Value = oPList.Participants(iRow).Header(oPList.Headers(iCol).Name)

                            End If
                        End If

                        oNewRowArray(iRow) = oMyNewRow
                    Next
                Next

                TtDataGridView1.Rows.AddRange(oNewRowArray)
            End If
        End If

        ' UpdateRowNumbers runs after the rows exist, so numbering covers the whole list.
        TtDataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect
        UpdateRowNumbers()
        TtDataGridView1.Visible = True

        ' Clearing oCleanRowList and _bDirty makes a freshly loaded list count as unchanged.
        oCleanRowList.Clear()
        _bDirty = False
    End Sub

    ''' <summary>
    ''' Stores the chosen path in fileName only when the user presses OK. On cancel, or if the
    ''' dialog throws, fileName keeps the value the caller passed in. Browsing starts in the user's
    ''' Personal folder.
    ''' </summary>
    Private Sub DisplayOpenDelimitedFileDialog(ByVal filter As String, ByRef fileName As String)

        Dim ofdMyOpenFD As OpenFileDialog = New OpenFileDialog()

        Try
            ofdMyOpenFD.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            ofdMyOpenFD.Filter = filter
            ofdMyOpenFD.FilterIndex = 0
            ofdMyOpenFD.RestoreDirectory = True
            ofdMyOpenFD.CheckFileExists = True

            If ofdMyOpenFD.ShowDialog = DialogResult.OK Then
                fileName = ofdMyOpenFD.FileName
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Empties the grid of rows and columns. It sets Fill mode so any later columns share the grid
    ''' width, and turns off automatic row sizing.
    ''' </summary>
    Private Sub RestoreGrid()
        ' THIS FUNCTION IS CALLED ON MANY EVENTS to clear the display

        TtDataGridView1.Rows.Clear()
        TtDataGridView1.Columns.Clear()

        TtDataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        TtDataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        If TtDataGridView1.AllowUserToAddRows = False Then
            TtDataGridView1.RowCount = 0
        Else
            For Each row As DataGridViewRow In TtDataGridView1.Rows
                TtDataGridView1.Rows.Remove(row)
            Next
        End If

        TtDataGridView1.ColumnCount = 0

    End Sub
#End Region

#Region "File Functions"

    ''' <summary>
    ''' Writes the column headers and every grid row to a CSV file chosen in a save dialog, with one
    ''' line per row. Cancel writes nothing. The StreamWriter replaces any existing file.
    ''' </summary>
    Private Sub ExportCSV()
        Dim iRow, iCol As Integer
        Dim objStrBuilder As New StringBuilder
        Dim sLine As String = ""
        Dim objWriter As StreamWriter

        ' Display a dialog box and get a result
        Dim saveFileDialog1 As New SaveFileDialog
        saveFileDialog1.Filter = "CSV File (*.csv)|*.csv"

        If saveFileDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then

            sLine = ""

            For iCol = 0 To TtDataGridView1.ColumnCount - 1
                sLine = sLine & TtDataGridView1.Columns(iCol).HeaderText & ","
            Next

            ' Each value is followed by a comma, so the last one is cut off. A row "a" then an
            ' empty cell builds "a,," and ends as "a,", which is still two fields.
            If sLine.EndsWith(",") Then
                sLine = sLine.Substring(0, sLine.Length - 1)
            End If

            objStrBuilder.Append(sLine)
            objStrBuilder.AppendLine()

            For iRow = 0 To TtDataGridView1.RowCount - 1
                sLine = ""

                For iCol = 0 To TtDataGridView1.ColumnCount - 1
                    If TtDataGridView1.Item(iCol, iRow).Value Is Nothing Then
                        sLine = sLine & ","
                    Else
                        ' Values containing a comma, a double quote or a line break are wrapped in
                        ' double quotes, with inner quotes doubled. For example, Smith, J is
                        ' written as "Smith, J".
                        Dim sCell As String = TtDataGridView1.Item(iCol, iRow).Value.ToString
                        ' A quote inside a value is doubled. For example, He said "hi" is written
                        ' as "He said ""hi""".
                        If sCell.Contains(",") OrElse sCell.Contains("""") OrElse sCell.Contains(vbCr) OrElse sCell.Contains(vbLf) Then
                            sLine = sLine & Chr(34) & sCell.Replace("""", """""") & Chr(34) & ","
                        Else
                            sLine = sLine & TtDataGridView1.Item(iCol, iRow).Value & ","
                        End If
                    End If
                Next

                If sLine.EndsWith(",") Then
                    sLine = sLine.Substring(0, sLine.Length - 1)
                End If

                objStrBuilder.Append(sLine)
                objStrBuilder.AppendLine()
            Next

            objWriter = New StreamWriter(saveFileDialog1.FileName.ToString())
            objWriter.Write(objStrBuilder.ToString())
            objWriter.Flush()
            objWriter.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes the grid as a bordered HTML table to a file chosen in a save dialog. The list name is
    ''' the page title and the header row is in bold. Cancel writes nothing.
    ''' </summary>
    Private Sub ExportHTML()
        Dim iRow, iCol As Integer
        Dim objStrBuilder As New StringBuilder
        Dim objWriter As StreamWriter

        ' Display a dialog box and get a result
        Dim saveFileDialog1 As New SaveFileDialog
        saveFileDialog1.Filter = "HTML File (*.html)|*.html"

        If saveFileDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then

            objStrBuilder.AppendLine("<html>")
            objStrBuilder.AppendLine("<title>" & _ParticipantListName & "</title>")
            objStrBuilder.AppendLine("<table border=""1"">")
            objStrBuilder.AppendLine("<tr>")

            For iCol = 0 To TtDataGridView1.ColumnCount - 1
                objStrBuilder.AppendLine("<td><b>" & TtDataGridView1.Columns(iCol).HeaderText & "</b></td>")
            Next

            objStrBuilder.AppendLine("</tr>")

            For iRow = 0 To TtDataGridView1.RowCount - 1
                objStrBuilder.AppendLine("<tr>")

                For iCol = 0 To TtDataGridView1.ColumnCount - 1
                    ' Empty cells get &nbsp; so the bordered table still draws them.
                    If TtDataGridView1.Item(iCol, iRow).Value Is Nothing Then
                        objStrBuilder.AppendLine("<td>&nbsp;</td>")
                    Else
                        ' HtmlEncode turns characters such as < and & into entities, so cell text
                        ' is shown as text rather than read as markup.
                        objStrBuilder.AppendLine("<td>" & HttpUtility.HtmlEncode(CStr(TtDataGridView1.Item(iCol, iRow).Value)) & "</td>")
                    End If
                Next
                objStrBuilder.AppendLine("</tr>")
            Next

            objStrBuilder.AppendLine("</table>")
            objStrBuilder.AppendLine("</html>")

            objWriter = New StreamWriter(saveFileDialog1.FileName.ToString())
            objWriter.Write(objStrBuilder.ToString())
            objWriter.Flush()
            objWriter.Close()
        End If
    End Sub

    ''' <summary>
    ''' Passing an empty path always opens the save dialog, with the template filter.
    ''' </summary>
    Private Sub ExportTemplate()
        SaveParticipantList("", True)
    End Sub

    ''' <summary>
    ''' Drops the folder part and the extension. For example, "C:\Lists\Class A.tplx" gives "Class
    ''' A". A name without a "." makes Remove throw, and then the full input, path included, is
    ''' returned.
    ''' </summary>
    Private Function GetPListNameFromFilename(ByVal sFilename As String) As String
        Dim sPListName As String

        sPListName = sFilename

        Try
            sPListName = sPListName.Substring(sPListName.LastIndexOf("\") + 1)
            sPListName = sPListName.Remove(sPListName.LastIndexOf("."))
        Catch
            Return sFilename
        End Try

        Return sPListName
    End Function

#End Region

#Region "Validation Methods"

    ''' <summary>
    ''' Returns True only if the grid has a device-ID column and no row is blocked. A row is blocked
    ''' by a device-ID cell flagged for too many IDs or a duplicate ID, an invalid vote weight, or
    ''' invalid initial points. Checks stop at the first failure.
    ''' </summary>
    Private Function AbleToSaveParticipantList() As Boolean
        Dim bCanSaveList As Boolean = True
        Dim iRow, iDevIDCol, iVotingWeightIDCol, iInitialPointsCol As Integer
        Dim oDevIDCellState As DevIDCellState

        iDevIDCol = -1
        iVotingWeightIDCol = -1
        iInitialPointsCol = -1

        ' Ending an edit commits the cell being typed in, so its value is checked along with the
        ' rest.
        If TtDataGridView1.IsCurrentCellInEditMode Then
            TtDataGridView1.EndEdit()
        End If

        ' Check for the column with the duplicate device id set, if found disallow saving

        ' Gotta find the ID column first...
        For iRow = 0 To TtDataGridView1.ColumnCount - 1
            If TtDataGridView1.Columns(iRow).Name.ToUpper = "COLDEVICE ID(S)" Then
                iDevIDCol = iRow
            ElseIf TtDataGridView1.Columns(iRow).Name.ToUpper = "COLVOTING WEIGHT" Then
                iVotingWeightIDCol = iRow
            ElseIf TtDataGridView1.Columns(iRow).Name.ToUpper = "COLINITIAL POINTS" Then
                iInitialPointsCol = iRow
            End If
        Next

        ' Now go through the rows and see if that column has the duplicate bit set.
        ' if yes, we cannot save the file
        If iDevIDCol <> -1 Then
            For iRow = 0 To TtDataGridView1.RowCount - 1
                ' Device-ID flags come from the Tag that HasDuplicateIDsColumn sets. A cell
                ' without a Tag is not checked and does not block the save.
                oDevIDCellState = DirectCast(TtDataGridView1.Item(iDevIDCol, iRow).Tag, DevIDCellState)
                If Not oDevIDCellState Is Nothing Then
                    ' Check to see if either of these values are set and if yes, don't save
                    If oDevIDCellState.TooManyIDs Then
                        bCanSaveList = False
                        Exit For
                    ElseIf oDevIDCellState.DuplicateDeviceID Then
                        bCanSaveList = False
                        Exit For
                    End If
                End If
            Next

            ' check our other special columns
            If bCanSaveList AndAlso iVotingWeightIDCol <> -1 Then
                For iRow = 0 To TtDataGridView1.RowCount - 1
                    ' HasInvalidVoteWeight also resets each vote weight cell's Tag as it checks
                    ' it.
                    If HasInvalidVoteWeight(iVotingWeightIDCol, iRow) Then
                        bCanSaveList = False
                        Exit For
                    End If
                Next
            End If

            If bCanSaveList AndAlso iInitialPointsCol <> -1 Then
                For iRow = 0 To TtDataGridView1.RowCount - 1
                    If HasInvalidInitialPoints(iInitialPointsCol, iRow) Then
                        bCanSaveList = False
                        Exit For
                    End If
                Next
            End If
        Else
            ' NO deviceID column???
            bCanSaveList = False
        End If

        Return bCanSaveList
    End Function

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Read data from the form and create a Participant List object from it.
    ''' </summary>
    ''' <param name="sPath">Empty string if displaying a dialog asking for where to save the Participant List, otherwise the complete path to the file that is being saved. (Default = "")</param>
    ''' <param name="bSaveAsTemplate">False if the Participant List should be saved as normal file, True if it should be saved as a template. (Default = False)</param>
    Public Function SaveParticipantList(Optional ByVal sPath As String = "", Optional ByVal bSaveAsTemplate As Boolean = False) As Lorvonia.TTSessionLibrary.TTParticipantList
        ' Stays Nothing when the check fails. The caller then gets Nothing back instead of a list.
        Dim oPList As Lorvonia.TTSessionLibrary.TTParticipantList = Nothing
        Dim saveFileDialog1 As SaveFileDialog

        If AbleToSaveParticipantList() Then
            oPList = FillPListFromGrid()

            If Not oPList Is Nothing Then

                ' A given path always saves as a normal list, not a template, and clears the dirty
                ' flag.
                If sPath <> "" Then
                    oPList.SaveFile(sPath, False)
                    _bDirty = False
                Else

                    ' Display a dialog box and get a result
                    saveFileDialog1 = New SaveFileDialog

                    If bSaveAsTemplate Then
                        saveFileDialog1.Filter = "Participant List Template (*.tptx)|*.tptx"
                    Else
                        saveFileDialog1.Filter = "Participant List (*.tplx)|*.tplx"
                    End If

                    saveFileDialog1.FileName = _ParticipantListName

                    If saveFileDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                        ' The list takes its name from the chosen file name, without folder or
                        ' extension.
                        oPList.Name = GetPListNameFromFilename(saveFileDialog1.FileName)
                        oPList.SaveFile(saveFileDialog1.FileName, bSaveAsTemplate)

                        ' Template saves leave the editor's name, creation date, path and dirty
                        ' state unchanged. Only a normal save ties the editor to the new file.
                        If Not bSaveAsTemplate Then
                            _ParticipantListName = oPList.Name
                            _ParticipantListCreationDate = oPList.CreationDate
                            _ParticipantListPath = saveFileDialog1.FileName
                            _bDirty = False
                        End If
                    End If
                End If
            End If
        Else
            CYVIRO.DradaVan.ShowForm("Unable to save Participant List", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        End If

        Return oPList
    End Function

    ''' <summary>
    ''' Shows the create dialog and, for a new list, resets the grid to its default columns. It
    ''' returns True on that path and False on cancel. The LMS path shows another form and ends with
    ''' no Return, so VB returns the default False.
    ''' </summary>
    Public Function CreateParticipantList() As Boolean
        Dim pnlCreateParticipantList As New frmCreateParticipantList

        pnlCreateParticipantList.ShowDialog()

        ' The name is taken before the cancel check, so it is stored whenever the dialog supplies
        ' one, even after a cancel.
        If Not IsNothing(pnlCreateParticipantList.ParticipantListName) Then
            RemoveControlChars(pnlCreateParticipantList.ParticipantListName)
            _ParticipantListName = pnlCreateParticipantList.ParticipantListName
        End If

        If pnlCreateParticipantList.DialogResult <> DialogResult.Cancel Then
            If pnlCreateParticipantList.rdoCreateNew.Checked Then

                RestoreGrid()
                AddDefaultColumns()
                DefaultNumParticipants = pnlCreateParticipantList.DefaultNumParticipants
                ' A new list has no creation date yet. A normal save fills it from the saved list.
                _ParticipantListCreationDate = Nothing
                lblPListName.Text = _ParticipantListName

                _bDirty = True
                _bIsNewCourse = True
                Return True

            ElseIf pnlCreateParticipantList.rdoLMS.Checked Then
                _bIsNewCourse = False

                Dim pnlParticipantsLms As New ELLEREN.frmLMS("ParticipantEditor")
                pnlParticipantsLms.ShowDialog()

            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Retrieve the current Participant List.
    ''' </summary>
    ''' <param name="bMarkClean">True if the checked-for dirty status should be reset at the same time the current Participant List information is retrieved.</param>
    Public Function GetParticipantList(Optional bMarkClean As Boolean = False) As TTParticipantList
        ' Builds the list from the grid with no validation. Unlike SaveParticipantList, it does
        ' not check device IDs or weights.
        Dim oPList As TTParticipantList

        oPList = FillPListFromGrid()

        If bMarkClean Then
            _bDirty = False
        End If

        Return oPList
    End Function

    Public Function DisplayPList(ByRef oPList As Lorvonia.TTSessionLibrary.TTParticipantList, ByVal oCourse As Lorvonia.Repository.TTCourse) As Boolean
        ' The course is stored before the grid is filled, so ActiveSessionCount works against it.
        ' Passing Nothing for the course makes that count return "".
        _Course = oCourse

        If oPList Is Nothing Then
            RestoreGrid()
            lblPListName.Text = ""
        Else
            RestoreGrid()
            FillGridFromPList(oPList)
            lblPListName.Text = oPList.Name
        End If

        Return True
    End Function

    Public Function MakeReadOnly() As Boolean
        TtDataGridView1.ReadOnly = True
        TtDataGridView1.AllowUserToOrderColumns = False
        Return True
    End Function

    ''' <summary>
    ''' Loads a .tptx template, in any letter case, into the grid as the start of a new list. It
    ''' returns False for other extensions, for a load that returns Nothing, or when loading throws.
    ''' A throw shows the corrupted-file message.
    ''' </summary>
    Public Function OpenAndDisplayTemplate(ByVal sFilename As String, Optional ByVal sPListName As String = "") As Boolean
        Dim oPList As Lorvonia.TTSessionLibrary.TTParticipantList

        If sFilename.ToUpper.EndsWith(".TPTX") Then
            Try
                oPList = LoadParticipantList(sFilename)
                If oPList Is Nothing Then Return False
                If sPListName <> "" Then
                    oPList.Name = sPListName
                    _ParticipantListName = sPListName
                    lblPListName.Text = oPList.Name
                End If
                ' A template gets a fresh creation date of now, not the one stored in the file.
                _ParticipantListCreationDate = Now
                _bDirty = True

                RestoreGrid()
            Catch ex As Exception
                oPList = Nothing
                Lorvonia.Repository.Repository.DisplayCorruptedFileMessage(sFilename)
                Return False
            End Try
        Else
            CYVIRO.DradaVan.ShowForm("Invalid File", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Return False
        End If

        If Not oPList Is Nothing Then
            ' FillGridFromPList clears _bDirty, which undoes the True set above. Without a new
            ' name the loaded template therefore counts as unchanged.
            FillGridFromPList(oPList)

            ' With a new name, the list becomes a new list with no course and is marked as
            ' changed.
            If sPListName <> "" Then
                _bIsNewCourse = True
                _Course = Nothing
                _bDirty = True
            End If

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Locates the duplicate Device IDs given a column index.
    ''' </summary>
    ''' <param name="iColumnIndex">Index of the Device ID column.</param>
    ''' <param name="bCheckForBlankID">True if a blank Device ID should be reported too.</param>
    Public Function HasDuplicateIDsColumn(ByVal iColumnIndex As Integer, Optional ByVal bCheckForBlankID As Boolean = False) As Boolean
        Dim j As Integer
        Dim bDupe, bTooManyIDs, bHasDupe, bHasBlank As Boolean
        Dim oDevIDCellState As DevIDCellState
        Dim sIDs() As String
        Dim sID As String
        ' Maps each ID to the first row that used it. The "BLANK-" and "DUP-" keys include the row
        ' number, so blanks never match each other.
        Dim oOIDs As New SortedList(Of String, Integer)
        Dim iRowIndex As Integer

        bHasDupe = False

        If iColumnIndex <> -1 Then

            For iRowIndex = 0 To TtDataGridView1.Rows.Count - 1

                bDupe = False
                bTooManyIDs = False
                bHasBlank = False

                ' A cell may hold several IDs separated by ";". An empty cell counts as a single
                ' blank ID.
                If TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Value Is Nothing Then
                    ReDim sIDs(0)
                    sIDs(0) = ""
                ElseIf TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Value.ToString.Contains(";") Then
                    sIDs = Split(TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Value.ToString, ";")
                Else
                    ReDim sIDs(0)
                    sIDs(0) = Trim(TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Value.ToString)
                End If

                ' More than ten IDs in one cell marks that cell as having too many.
                If sIDs.Length > 10 Then
                    bTooManyIDs = True
                End If

                For j = 0 To sIDs.Length - 1
                    ' Each ID is trimmed and passed through LTrimZeros before it is compared.
                    sID = Lorvonia.TTSessionLibrary.PublicMethods.LTrimZeros(Trim(sIDs(j)))

                    If sID = "" Then
                        If Not oOIDs.ContainsKey("BLANK-" & iRowIndex) Then
                            oOIDs.Add("BLANK-" & iRowIndex, iRowIndex)
                        End If

                        If bCheckForBlankID Then
                            bHasBlank = True
                            bHasDupe = True
                        End If

                    ElseIf oOIDs.ContainsKey(sID) Then
                        bHasDupe = True
                        bDupe = True

                        If Not oOIDs.ContainsKey("DUP-" & sID & "-" & iRowIndex) Then
                            oOIDs.Add("DUP-" & sID & "-" & iRowIndex, iRowIndex)
                        End If

                        ' The row that first used the ID is flagged too, by updating its existing
                        ' state or giving it a new one.
                        oDevIDCellState = DirectCast(TtDataGridView1.Rows(oOIDs.Item(sID)).Cells(iColumnIndex).Tag, DevIDCellState)

                        If Not oDevIDCellState Is Nothing Then
                            oDevIDCellState.DuplicateDeviceID = True

                            TtDataGridView1.Rows(oOIDs.Item(sID)).Cells(iColumnIndex).Tag = oDevIDCellState
                        Else
                            TtDataGridView1.Rows(oOIDs.Item(sID)).Cells(iColumnIndex).Tag = New DevIDCellState(True, False, False, False, False)
                        End If
                    Else
                        oOIDs.Add(sID, iRowIndex)
                    End If
                Next j


                ' Each row gets a new state here, which clears flags left by an earlier scan. A
                ' row can still be flagged later as the first user of an ID repeated further down.
                ' In these states the first flag marks a duplicate, the second too many IDs, and
                ' the fifth a blank.
                If bDupe AndAlso bTooManyIDs Then
                    TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Tag = New DevIDCellState(True, True, False, False, False)
                ElseIf bDupe Then
                    TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Tag = New DevIDCellState(True, False, False, False, False)
                ElseIf bTooManyIDs Then
                    TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Tag = New DevIDCellState(False, True, False, False, False)
                ElseIf bHasBlank Then
                    TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Tag = New DevIDCellState(False, False, False, False, True)
                Else
                    TtDataGridView1.Rows(iRowIndex).Cells(iColumnIndex).Tag = New DevIDCellState(False, False, False, False, False)
                End If

            Next

            ' Repaints the column so every cell is drawn again with its new Tag.
            TtDataGridView1.InvalidateColumn(iColumnIndex)
        End If

        Return bHasDupe
    End Function

    ''' <summary>
    ''' Determine if the cell is a valid vote weight or invalid vote weight and return result.
    ''' </summary>
    Public Function HasInvalidVoteWeight(ByVal iColumnIndex As Integer, ByVal iRowIndex As Integer) As Boolean
        Dim bInvalid As Boolean = False
        Dim dblTest As Double

        If TtDataGridView1.Item(iColumnIndex, iRowIndex).Value Is Nothing Then
            bInvalid = False
        Else
            Dim sValue As String = Trim(TtDataGridView1.Item(iColumnIndex, iRowIndex).Value)

            If IsNumeric(sValue) Then
                If sValue.Contains("-") OrElse sValue.Contains(".") Then
                    bInvalid = True
                Else
                    dblTest = CDbl(sValue)
                    If dblTest >= 1 AndAlso dblTest <= 100000000 Then
                        bInvalid = False
                    Else
                        bInvalid = True
                    End If
                End If
            Else
                bInvalid = True
            End If
        End If

        ' The cell's Tag is replaced on every check. The third flag marks an invalid weight, and a
        ' valid value clears any earlier mark.
        If bInvalid Then
            TtDataGridView1.Item(iColumnIndex, iRowIndex).Tag = New DevIDCellState(False, False, True, False, False)
        Else
            TtDataGridView1.Item(iColumnIndex, iRowIndex).Tag = New DevIDCellState(False, False, False, False, False)
        End If

        Return bInvalid
    End Function

#End Region

End Class
