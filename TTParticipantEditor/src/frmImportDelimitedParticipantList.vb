' Previews a delimited text file in a grid and then copies the preview into the caller's
' participant grid. The constructor normalises line endings and calls UpdateGrid. Every later
' option change calls UpdateGrid again, which clears the preview and runs ParseFile. ParseFile
' builds the headers, either by cloning the participant grid's columns or from a header row in the
' file, and splits each line with ParseLine. mAllowUpdate blocks re-parsing while the code itself
' sets combo box selections. On import, ImportData clones the preview columns into the output
' grid, renames the chosen device and user ID columns, and copies the cell values.
Imports CYVIRO
Imports CYVIRO.Common


Friend Class frmImportDelimitedParticipantList
    Inherits TTForm

    Private mFileName As String
    Private mFileContent As String
    Private mOutputDataGridView As TTDataGridView
    Private mRowCount As Integer = 0
    Private mColumnCount As Integer = 0
    Private mStartingRow As Integer = 0
    Private mStartingCol As Integer = 0
    Private mDelimiter As String
    Private mQualifier As String
    Private mAllowUpdate As Boolean = False
    Private mHeaderList As New List(Of String)

    ''' <summary>
    ''' Destination column indices of combo box columns, refilled by CopyColumns each time it runs.
    ''' ParseFile uses them to match cell text to combo items.
    ''' </summary>
    Private oGroupColList As New List(Of Integer)

    Public Sub New(ByVal fileName As String, ByRef fileContent As String, ByVal outputDataGridView As TTDataGridView)

        mFileContent = fileContent
        mFileName = fileName
        mOutputDataGridView = outputDataGridView

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        'There were issues where the last row would disappear when linbreaks terminated an entry.
        mFileContent = mFileContent.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
        ' After normalising, every line ends in vbLf, so Split in ParseFile always yields one
        ' empty trailing element that mRowCount leaves out.
        If Not mFileContent.EndsWith(vbLf) Then
            mFileContent = mFileContent & vbLf
        End If

        ' Add any initialization after the InitializeComponent() call.
        Me.cboTextQualifier.SelectedIndex = 0
        ' The qualifier selection above runs while this flag is still False, so its handler sets
        ' mQualifier without parsing. The first real parse is the UpdateGrid call below.
        mAllowUpdate = True

        UpdateGrid()
        PopulateStartingRowMenu()
        PopulateStartingColumnMenu()
        PopulateDeviceIdHeaderMenu()
        PopulateUserIdHeaderMenu()
    End Sub

    ''' <summary>
    ''' Rebuilds the preview from scratch, then rebuilds both ID header menus, because the preview's
    ''' column headers may have changed.
    ''' </summary>
    Private Sub UpdateGrid()
        If Not mAllowUpdate Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        mOutputDataGridView.Cursor = Cursors.WaitCursor

        Me.gridViewImportPreview.Rows.Clear()
        Me.gridViewImportPreview.Columns.Clear()

        ParseFile()
        DisableColumnSorting()
        PopulateDeviceIdHeaderMenu()
        PopulateUserIdHeaderMenu()

        Me.Cursor = Cursors.Default
        mOutputDataGridView.Cursor = Cursors.Default
    End Sub

    Private Sub ParseFile()
        Dim comboCol As DataGridViewComboBoxColumn
        Dim cellVal As String
        Dim rowIndex As Integer = mStartingRow
        Try
            ' Example: "a,b\nc,d\n" splits into {"a,b", "c,d", ""}. mRowCount becomes 3 - 1 = 2,
            ' which drops the empty trailing element.
            Dim lines As String() = Split(mFileContent.ToString(), vbLf)
            Dim cols As List(Of String)

            mRowCount = lines.Length - 1
            mColumnCount = 0

            'ADD HEADERS TO GRID
            If cbxContainsHeaders.Checked = False Then
                AddHeadersFromParticipantList()
            Else
                ' The header is taken from the selected starting row, so data rows start one line
                ' below it.
                AddHeadersFromFile(lines(rowIndex))
                rowIndex += 1
            End If

            For lRowIndex = rowIndex To mRowCount - 1

                cols = New List(Of String)

                'PARSE THE DATA AND ADD ROWS TO GRID
                ParseLine(lines(lRowIndex), cols)

                ' Example: 5 parsed fields, mStartingCol 1 and 3 grid columns give 4 available
                ' fields, so GetRange(1, 3) is used. With only 2 fields, numAvailableCols is 1 and
                ' the row is shorter than the grid.
                Dim numAvailableCols As Integer = cols.Count - mStartingCol
                If numAvailableCols <= 0 Then
                    'ADD PLACE HOLDER IF CANNOT ADD DATA
                    cols = New List(Of String)
                ElseIf numAvailableCols < gridViewImportPreview.ColumnCount Then
                    'ADD AVAILABLE DATA IF NOT ENOUGH COLS HAVE BEEN PARSED
                    cols = cols.GetRange(mStartingCol, numAvailableCols)
                Else
                    'ADD AVAILABLE DATA IF ENOUGH COLS HAVE BEEN PARSED
                    cols = cols.GetRange(mStartingCol, gridViewImportPreview.ColumnCount)
                End If

                For i As Integer = 0 To oGroupColList.Count - 1
                    ' The row may be shorter than the grid, so combo columns past its end are
                    ' skipped.
                    If cols.Count > oGroupColList(i) Then
                        cellVal = cols(oGroupColList(i))

                        comboCol = DirectCast(gridViewImportPreview.Columns(oGroupColList(i)), DataGridViewComboBoxColumn)
                        For x As Integer = 0 To comboCol.Items.Count - 1
                            ' The comparison ignores case. A match replaces the text with the
                            ' item's exact spelling, so the combo cell accepts it.
                            If cellVal.ToUpper = comboCol.Items(x).ToString.ToUpper Then
                                cols(oGroupColList(i)) = comboCol.Items(x).ToString
                                Exit For
                            End If
                        Next
                    End If
                Next

                Me.gridViewImportPreview.Rows.Add(cols.ToArray)
            Next
        Catch ex As Exception
            DradaVan.ShowForm(ex.Message, MsgBoxStyle.Critical, "Error", Me, "OK")
        End Try

    End Sub

    ''' <summary>
    ''' Splits one line into trimmed fields and appends them to cols. A delimiter only ends a field
    ''' when an even number of qualifier characters has been seen so far on the line. Example with a
    ''' comma delimiter and a double-quote qualifier: "a,b",c gives {a,b} and {c}.
    ''' </summary>
    Private Sub ParseLine(ByRef line As String, ByRef cols As List(Of String))
        Dim tmpCol As String
        Dim cStartPos As Integer = -1
        Dim cCurrPos As Integer = 0
        Dim startAt As Integer = 0
        Dim quotesInRow As Integer = 0

        ' When no qualifier is set, the concatenation holds only the delimiter characters, so
        ' qualifiers are never searched for.
        Dim checkChars As Char() = (mDelimiter & mQualifier).ToCharArray

        'PARSE THROUGH STRING FINDING DELIMITERS
        Do
            cStartPos = line.IndexOfAny(checkChars, startAt)
            If cStartPos > -1 Then
                'A FOUND CHAR WAS EITHER A QUOTE OR THE DELIMITER

                If line(cStartPos) = mQualifier Then
                    'IF THE FOUND CHARACTER IS A QUALIFIER
                    quotesInRow += 1
                ElseIf line(cStartPos) = mDelimiter Then
                    'IF THE FOUND CHARACTER IS THE DELIMITER
                    If quotesInRow Mod 2 = 0 Then
                        'IF AN EVEN NUMBER OF QUOTES HAS BEEN FOUND THEN ADD THE DATA PARSED AS A COL
                        tmpCol = line.Substring(cCurrPos, cStartPos - cCurrPos)
                        ' Qualifier characters are removed from anywhere in the field, not just
                        ' from its ends.
                        If Not mQualifier = "" Then tmpCol = tmpCol.Replace(mQualifier, "")
                        cols.Add(tmpCol.Trim)
                        ' quotesInRow is not reset here. It counts across the whole line, so its
                        ' parity shows whether the position is inside a qualified section.
                        cCurrPos = cStartPos + 1

                    End If
                End If
            Else
                'IF NO DELIMETER HAS BEEN FOUND THEN ADD REST OF DATA AS LAST COL
                tmpCol = line.Substring(cCurrPos)
                ' Only the last field of a line gets the tab-to-space replacement below.
                If Not mQualifier = "" Then tmpCol = tmpCol.Replace(mQualifier, "")

                ''Replace the tab delimeter with space
                ''So that descriptions with tabs don't interfere with the import
                tmpCol = tmpCol.Replace(vbTab, " ")

                cols.Add(tmpCol.Trim)
                Exit Do
            End If

            'RESET STARTAT FOR NEXT DELIM
            startAt = cStartPos + 1
        Loop Until cStartPos = -1

        ' Without a header row, the column count grows to the widest parsed line. With headers,
        ' AddHeadersFromFile sets the column count instead.
        If cbxContainsHeaders.Checked = False AndAlso cols.Count > mColumnCount Then
            mColumnCount = cols.Count
        End If

    End Sub

    Private Sub AddHeadersFromParticipantList()
        ' The preview takes the participant grid's own column layout, including any combo box
        ' columns, so file fields map to it by position.
        CopyColumns(Me.mOutputDataGridView, Me.gridViewImportPreview)

        For x As Integer = 0 To mOutputDataGridView.ColumnCount - 1
            Me.gridViewImportPreview.Columns(x).HeaderText = Me.mOutputDataGridView.Columns(x).HeaderText
            Me.gridViewImportPreview.Columns(x).Name = Me.mOutputDataGridView.Columns(x).Name
        Next
    End Sub

    ''' <summary>
    ''' Builds the preview columns from the header line, skipping fields before mStartingCol. Blank
    ''' headers become "Unnamed Column", and repeated names get a numbered suffix. Column names get
    ''' a "COL" prefix.
    ''' </summary>
    Private Sub AddHeadersFromFile(ByVal headerRow As String)
        Dim headerList As New List(Of String)

        ParseLine(headerRow, headerList)
        ' Clearing here makes duplicate detection start fresh for each parse. ImportData's later
        ' ValidateHeaderName calls check against these entries.
        mHeaderList.Clear()

        For x As Integer = mStartingCol To headerList.Count - 1
            If headerList(x) <> "" Then
                headerList(x) = ValidateHeaderName(headerList(x))
            Else
                headerList(x) = ValidateHeaderName("Unnamed Column")
            End If
        Next

        mColumnCount = headerList.Count - mStartingCol
        Me.gridViewImportPreview.ColumnCount = mColumnCount

        For x As Integer = 0 To mColumnCount - 1
            Me.gridViewImportPreview.Columns(x).HeaderText = headerList(x + mStartingCol)
            Me.gridViewImportPreview.Columns(x).Name = "COL" & headerList(x + mStartingCol)
        Next

    End Sub

    ''' <summary>
    ''' Returns sName, or sName with the first free " (n)" suffix, and records the result in upper
    ''' case. Matching ignores case. Example: with "NAME" and "NAME (1)" already recorded, "Name"
    ''' returns "Name (2)".
    ''' </summary>
    Private Function ValidateHeaderName(ByVal sName As String) As String
        Dim ret As String = sName
        Dim exists As Boolean = False
        Dim i As Integer = 0
        Do
            exists = False
            If i > 0 Then
                ret = sName & " (" & i & ")"
            End If

            If mHeaderList.Contains(ret.ToUpper) Then exists = True
            i += 1
        Loop Until exists = False
        mHeaderList.Add(ret.ToUpper)
        Return ret
    End Function

    Private Sub DisableColumnSorting()
        For Each column As DataGridViewColumn In Me.gridViewImportPreview.Columns
            'MARK COL AS NOT SORTABLE
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' Shows row numbers from 1 to mRowCount. A selected index equals the zero-based line index
    ''' that ParseFile starts from.
    ''' </summary>
    Private Sub PopulateStartingRowMenu()
        cboStartingRow.Items.Clear()
        For i = 1 To mRowCount
            cboStartingRow.Items.Add(i)
        Next

        If mAllowUpdate Then
            ' Setting SelectedIndex fires the selection handler. With the flag cleared, that
            ' handler's UpdateGrid call returns without re-parsing.
            mAllowUpdate = False
            If cboStartingRow.Items.Count > 0 Then cboStartingRow.SelectedIndex = mStartingRow
            mAllowUpdate = True
        End If
    End Sub

    Private Sub PopulateStartingColumnMenu()
        cboStartingCol.Items.Clear()
        For i = 1 To mColumnCount
            cboStartingCol.Items.Add(i)
        Next

        If mAllowUpdate Then
            mAllowUpdate = False
            If cboStartingCol.Items.Count > 0 Then cboStartingCol.SelectedIndex = mStartingCol
            mAllowUpdate = True
        End If
    End Sub

    ''' <summary>
    ''' Item 0 is "(None)", and item i + 1 is the header of preview column i. The selection is reset
    ''' to "(None)" on every rebuild.
    ''' </summary>
    Private Sub PopulateDeviceIdHeaderMenu()
        cboDeviceIdHeader.Items.Clear()
        cboDeviceIdHeader.Items.Add("(None)")
        For i As Integer = 0 To Me.gridViewImportPreview.ColumnCount - 1
            cboDeviceIdHeader.Items.Add(Me.gridViewImportPreview.Columns(i).HeaderText)
        Next

        If mAllowUpdate Then
            mAllowUpdate = False
            If cbxContainsHeaders.Checked = True Then
                cboDeviceIdHeader.SelectedIndex = 0
            Else
                cboDeviceIdHeader.SelectedIndex = 0
            End If
            mAllowUpdate = True
        End If

    End Sub

    ''' <summary>
    ''' Same layout as the device ID menu: "(None)" first, then one item per preview column in
    ''' order.
    ''' </summary>
    Private Sub PopulateUserIdHeaderMenu()
        cboUserIdHeader.Items.Clear()
        cboUserIdHeader.Items.Add("(None)")
        For i As Integer = 0 To Me.gridViewImportPreview.ColumnCount - 1
            cboUserIdHeader.Items.Add(Me.gridViewImportPreview.Columns(i).HeaderText)
        Next


        If mAllowUpdate Then
            mAllowUpdate = False
            If cbxContainsHeaders.Checked = True Then
                cboUserIdHeader.SelectedIndex = 0
            Else
                cboUserIdHeader.SelectedIndex = 0
            End If
            mAllowUpdate = True
        End If

    End Sub

    ''' <summary>
    ''' Replaces the output grid's columns and rows with the preview's contents. The grid is hidden
    ''' during the copy and shown again at the end.
    ''' </summary>
    Private Sub ImportData()
        mOutputDataGridView.Cursor = Cursors.WaitCursor
        mOutputDataGridView.Visible = False
        mOutputDataGridView.Rows.Clear()
        mOutputDataGridView.Columns.Clear()
        mOutputDataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        mOutputDataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Me.gridViewImportPreview.ColumnHeadersVisible = True
        mOutputDataGridView.SelectionMode = DataGridViewSelectionMode.CellSelect

        ' This also refills oGroupColList with the output grid's combo column indices.
        CopyColumns(gridViewImportPreview, Me.mOutputDataGridView)

        If cbxContainsHeaders.Checked = False Then
            For x As Integer = 0 To gridViewImportPreview.ColumnCount - 1
                mOutputDataGridView.Columns(x).HeaderText = gridViewImportPreview.Columns(x).HeaderText
                mOutputDataGridView.Columns(x).Name = gridViewImportPreview.Columns(x).Name
            Next
        Else
            Dim BaseHeaderText As String = Nothing
            For x As Integer = 0 To gridViewImportPreview.ColumnCount - 1
                BaseHeaderText = gridViewImportPreview.Columns(x).HeaderText
                If BaseHeaderText <> cboDeviceIdHeader.Text AndAlso BaseHeaderText <> cboUserIdHeader.Text Then
                    ' A column that is not chosen as an ID field but whose text equals a fixed ID
                    ' name is run through ValidateHeaderName. The header list already holds that
                    ' text from the file, so the column gets a suffix such as "Device ID(s) (1)".
                    ' Its name therefore cannot collide with the real ID column.
                    If BaseHeaderText.ToUpper = "DEVICE ID(S)" OrElse
                            (cboUserIdHeader.Text <> "(None)" AndAlso BaseHeaderText.ToUpper = "USER ID") Then
                        'Ensures that the correct column is ID anme
                        'This was changed because of and issue with localized files
                        BaseHeaderText = ValidateHeaderName(BaseHeaderText)
                    End If
                    mOutputDataGridView.Columns(x).HeaderText = BaseHeaderText
                    mOutputDataGridView.Columns(x).Name = BaseHeaderText
                ElseIf BaseHeaderText = cboDeviceIdHeader.Text Then
                    mOutputDataGridView.Columns(x).HeaderText = "Device ID(s)"
                    mOutputDataGridView.Columns(x).Name = "COLDEVICE ID(S)"
                Else
                    mOutputDataGridView.Columns(x).HeaderText = "User ID"
                    mOutputDataGridView.Columns(x).Name = "COLUSER ID"
                End If
            Next
        End If

        'POPULATE THE ROWS
        If gridViewImportPreview.RowCount > 0 Then
            ' The output grid is given one row more than the preview. The loop below fills only
            ' the preview's rows.
            mOutputDataGridView.RowCount = gridViewImportPreview.RowCount + 1

            For y As Integer = 0 To gridViewImportPreview.RowCount - 1
                For x As Integer = 0 To gridViewImportPreview.ColumnCount - 1
                    ' A combo cell only takes an empty value or one of its column's items. Any
                    ' other value is blanked in the preview before it is copied.
                    If mOutputDataGridView.Columns(x).CellType.Name = "DataGridViewComboBoxCell" Then
                        If IsNothing(gridViewImportPreview.Item(x, y).Value) Then
                            gridViewImportPreview.Item(x, y).Value = ""
                        Else
                            If Not DirectCast(mOutputDataGridView.Columns(x), DataGridViewComboBoxColumn).Items.Contains(gridViewImportPreview.Item(x, y).Value) Then
                                gridViewImportPreview.Item(x, y).Value = ""
                            End If
                        End If
                    End If
                    mOutputDataGridView.Item(x, y).Value = gridViewImportPreview.Item(x, y).Value
                Next
            Next
        End If
        ' With headers and no device ID column chosen, an empty "Device ID(s)" column is inserted
        ' at position 0. This runs after the values are copied, so the copy loop's column indices
        ' still line up.
        If cbxContainsHeaders.Checked AndAlso cboDeviceIdHeader.Text = "(None)" Then
            Dim col As New DataGridViewTextBoxColumn
            col.HeaderText = "Device ID(s)"
            col.Name = "COLDEVICE ID(S)"
            col.CellTemplate.Style.BackColor = Color.White
            mOutputDataGridView.Columns.Insert(0, col)
        End If

        Common.ValidateGrid()
        mOutputDataGridView.Visible = True
        mOutputDataGridView.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clones each source column into the destination and records the destination indices of combo
    ''' box columns. The list is cleared first, so it reflects only this copy.
    ''' </summary>
    Private Sub CopyColumns(ByRef source As DataGridView, ByRef destination As DataGridView)
        Dim column As DataGridViewColumn
        Dim colBackup As DataGridViewColumn
        oGroupColList.Clear()
        'COPY COLUMS 
        For Each colBackup In source.Columns
            column = New DataGridViewColumn
            column = DirectCast(colBackup.Clone, DataGridViewColumn)
            Dim colIndex As Integer = destination.Columns.Add(column)
            If TypeOf column Is DataGridViewComboBoxColumn Then oGroupColList.Add(colIndex)
        Next
    End Sub

    ''' <summary>
    ''' Handling DataError with an empty body stops the grid from showing its default error dialog
    ''' for cell values it rejects.
    ''' </summary>
    Private Sub gridViewImportPreview_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles gridViewImportPreview.DataError
    End Sub

    Private Sub DelimiterRadioBtnChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioBtnComma.CheckedChanged, radioBtnTab.CheckedChanged, radioBtnOther.CheckedChanged
        ' CheckedChanged also fires on the button being unchecked. This test limits the work to
        ' the newly checked button.
        If sender.checked Then
            If radioBtnTab.Checked Then
                mDelimiter = vbTab
            ElseIf radioBtnComma.Checked Then
                mDelimiter = ","
            Else
                mDelimiter = txtOther.Text
            End If

            ' Choosing "Other" with an empty text box only enables the box. Parsing waits until
            ' txtOther_TextChanged supplies a delimiter.
            If radioBtnOther.Checked AndAlso txtOther.Text = "" Then
                'SET 'OTHER' TEXTBOX TO ENABLED IF IT IS NOT
                txtOther.Enabled = True
                txtOther.Focus()
            Else
                ' A new delimiter can change the number of fields, so the starting column is reset
                ' before re-parsing and the column menu is rebuilt.
                mStartingCol = 0
                UpdateGrid()
                PopulateStartingColumnMenu()
            End If
        End If
    End Sub

    Private Sub cbxStartingRow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStartingRow.SelectedIndexChanged
        mStartingRow = Me.cboStartingRow.SelectedIndex
        ' Changing the start row can change the header row and the column count, so the starting
        ' column falls back to the first column.
        mStartingCol = 0
        UpdateGrid()
        PopulateStartingColumnMenu()
    End Sub

    Private Sub cbxStartingCol_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStartingCol.SelectedIndexChanged
        mStartingCol = Me.cboStartingCol.SelectedIndex
        UpdateGrid()
    End Sub

    Private Sub txtOther_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOther.TextChanged
        If radioBtnOther.Checked Then
            If txtOther.Text <> "" Then
                mDelimiter = txtOther.Text
                mStartingCol = 0
                UpdateGrid()
                PopulateStartingColumnMenu()
            End If
        End If
    End Sub

    Private Sub cboTextQualifier_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTextQualifier.SelectedIndexChanged
        If cboTextQualifier.Text = "(None)" Then
            mQualifier = ""
        Else
            mQualifier = cboTextQualifier.Text
        End If
        mStartingCol = 0
        UpdateGrid()
        PopulateStartingColumnMenu()
    End Sub

    Private Sub cbxContainsHeaders_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxContainsHeaders.CheckedChanged
        mStartingCol = 0
        ' Cleared so that header mode, which does not call CopyColumns, does not apply combo
        ' matching to stale column indices.
        oGroupColList.Clear()
        UpdateGrid()
        PopulateStartingColumnMenu()

        ' The ID header menus only apply when the file supplies headers.
        If cbxContainsHeaders.Checked = True Then
            cboDeviceIdHeader.Enabled = True
            cboUserIdHeader.Enabled = True
        Else
            cboDeviceIdHeader.Enabled = False
            cboUserIdHeader.Enabled = False
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImport.Click
        ' The same column cannot serve as both device ID and user ID. Two "(None)" selections are
        ' allowed.
        If cbxContainsHeaders.Checked AndAlso cboUserIdHeader.Text <> "(None)" AndAlso cboDeviceIdHeader.Text = cboUserIdHeader.Text Then
            DradaVan.ShowForm("'" & Me.lblDeviceIdHeader.Text & "' and '" & Me.lblUserIdHeader.Text & "' cannot be the same field", MsgBoxStyle.Critical, "", Me, "OK")
            Exit Sub
        End If
        If DradaVan.ShowForm("Importing data will overwrite all data currently in the grid. Do you want to proceed?", MsgBoxStyle.YesNo, "Warning", Me, "OK") = Windows.Forms.DialogResult.No Then Exit Sub
        Me.gridViewImportPreview.Visible = False
        ' Selecting all cells may commit a pending edit before ImportData reads the cell values.
        Me.gridViewImportPreview.SelectAll()
        If Not IsNothing(mOutputDataGridView) Then
            ImportData()
        End If
        Me.Close()
    End Sub


End Class
