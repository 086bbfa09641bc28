Imports System.Drawing.Printing
Imports System.IO
Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Imports TTParticipantEditor
Imports Xunit

''' <summary>
''' The participant editor as the core opens it (frmParticipantEditor), driven through its toolbar menus and dialogs.
''' </summary>
Public Class EditorTests
    Implements IDisposable

    ''' <summary>
    ''' A folder under the temp path with a random suffix for each instance. It ends in a separator
    ''' so that file names can be appended with &amp;.
    ''' </summary>
    Private ReadOnly sRoot As String = Path.Combine(Path.GetTempPath(), "pe008-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own empty folder, created
    ''' here and removed in Dispose.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(sRoot)
    End Sub

    ''' <summary>
    ''' A delete that throws, for example because a file is still held open, is ignored so that
    ''' cleanup cannot fail a test that passed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(sRoot, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The grid is looked up by name inside the editor control that the form holds.
    ''' </summary>
    Private Shared Function Grid(ByVal frm As frmParticipantEditor) As DataGridView
        Return Find(Of DataGridView)(frm.oTTParticipantEditor, "TtDataGridView1")
    End Function

    ''' <summary>
    ''' Sorting by DisplayIndex gives the columns in the order the user sees them, which can differ
    ''' from their order in the Columns collection.
    ''' </summary>
    Private Shared Function Headers(ByVal g As DataGridView) As String()
        Return g.Columns.Cast(Of DataGridViewColumn).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.HeaderText).ToArray()
    End Function

    ''' <summary>An editor showing Smith/Ann (device 1A2B3C) and Jones/Bob (device 4D5E6F).</summary>
    Private Shared Function OpenEditor(ByVal handler As frmParticipantEditor.HandleParticipantList) As frmParticipantEditor
        Dim l As New TTParticipantList With {.Name = "Period 1"}
        l.AddHeader("deviceid") : l.AddHeader(TTParticipantList.kLastName) : l.AddHeader(TTParticipantList.kFirstName)
        For Each p In {({"1A2B3C", "Smith", "Ann"}), ({"4D5E6F", "Jones", "Bob"})}
            Dim oPart As TTParticipant = l.AddParticipant()
            oPart.SetHeader("deviceid", p(0)) : oPart.LastName = p(1) : oPart.FirstName = p(2)
        Next
        Dim frm As New frmParticipantEditor
        ' ShowParticipantList returns True once the list is shown. The handler receives the list
        ' on save and can be Nothing in tests that never check what is handed over.
        Assert.True(frm.ShowParticipantList(l, Nothing, handler))
        frm.oTTParticipantEditor.ParticipantListName = l.Name
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' The Using block closes the file before returning, so a test can write to the same path again
    ''' later.
    ''' </summary>
    Private Shared Function LoadTplx(ByVal sFile As String) As TTParticipantList
        Dim l As New TTParticipantList
        Using s As FileStream = File.OpenRead(sFile)
            l.Load(s)
        End Using
        Return l
    End Function

    <Fact>
    Public Sub NewList_WithHeadersAndParticipants_SavesAsTplx_ReopensEditsAndReloads()
        RunSta(Sub()
                   ' XDG_CONFIG_HOME is the standard variable for per-user settings on Linux
                   ' desktops. With it and the save path inside the test folder, the repository
                   ' set up by the calls that follow works within this test's folder.
                   Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", sRoot & "config")
                   Repository.SetInstallPaths()
                   Repository.ChangeSavePath(sRoot & "docs")
                   Repository.Initialize()
                   ' A course named Biology already exists, so the first name tried in the create
                   ' dialog collides with it.
                   Repository.CreateCourse(New TTParticipantList With {.Name = "Biology"})

                   ' A name already in the repository is refused; the next one is taken.
                   Dim said As New List(Of String)
                   ' handed and handedAsNew record what the editor passes to the callback given to
                   ' CreateParticipantList.
                   Dim handed As TTParticipantList = Nothing, handedAsNew As Boolean
                   ' These dialog steps run while CreateParticipantList is open. OK with the taken
                   ' name is refused with a message, and OK with "Biology 2" then goes through.
                   WhenShown(Of frmCreateParticipantList)(Sub(f)
                                                              Find(Of TextBox)(f, "txtName").Text = "Biology"
                                                              ' This is set up before the click whose refusal
                                                              ' raises a message box, so that box is answered with
                                                              ' OK and its text is kept in said.
                                                              Answer("btnOK", said)
                                                              Click(f, "btnOK")
                                                              Find(Of TextBox)(f, "txtName").Text = "Biology 2"
                                                              Click(f, "btnOK")
                                                          End Sub)
                   Dim frm As New frmParticipantEditor
                   Assert.True(frm.CreateParticipantList(Sub(isNew, l)
                                                             handedAsNew = isNew
                                                             handed = l
                                                         End Sub))
                   ' Single also shows that only one message appeared: one for the taken name and
                   ' none for the accepted one.
                   Assert.Contains("already exists", said.Single())
                   frm.Show()
                   Dim ed As Global.TTParticipantEditor.TTParticipantEditor = frm.oTTParticipantEditor
                   Dim g As DataGridView = Grid(frm)
                   ' A new list opens with four columns, with device IDs first and user IDs last.
                   Assert.Equal({"Device ID(s)", "Last Name", "First Name", "User ID"}, Headers(g))

                   ' A header of one's own through Column > Add Column (with no cell selected, it goes last).
                   g.ClearSelection()
                   ' The custom option is chosen so that the typed name "Seat" becomes the header.
                   WhenShown(Of frmHeaderName)(Sub(f)
                                                   Find(Of RadioButton)(f, "rdoCustom").Checked = True
                                                   Find(Of TextBox)(f, "txtName").Text = "Seat"
                                                   Click(f, "btnOK")
                                               End Sub)
                   MenuItem(ed, "btnColumns", "mnuAddColumn").PerformClick()
                   Assert.Equal("Seat", Headers(g).Last())

                   g.ClearSelection()
                   ' Adds two empty rows with the selection cleared. Each cell is then set through
                   ' the grid rather than through the list.
                   ed.AddRow(2)
                   ' The first device ID is entered in lower case with a space, so the clean-up
                   ' checked below has something to do. The fifth value in each row fills the Seat
                   ' column.
                   Dim cells As String()() = {({"1a 2b3c", "Smith", "Ann", "u1", "A4"}), ({"4D5E6F", "Jones", "Bob", "u2", "B7"})}
                   For row As Integer = 0 To 1
                       For c As Integer = 0 To 4
                           g(c, row).Value = cells(row)(c)
                       Next
                   Next
                   ' Device IDs are kept upper case without spaces.
                   Assert.Equal("1A2B3C", g(0, 0).Value)

                   ' Save hands the list to the core as a new course.
                   Click(ed, "btnSave")
                   ' A list made through CreateParticipantList is handed over with isNew True and
                   ' holds the two typed rows, and saving clears the dirty flag.
                   Assert.True(handedAsNew)
                   Assert.Equal(2, handed.Count)
                   Assert.False(ed.IsDirty)

                   Dim sFile As String = sRoot & "Biology 2.tplx"
                   ' Writes a .tplx file apart from the core callback, which the second editor
                   ' then opens.
                   Assert.NotNull(ed.SaveParticipantList(sFile))
                   frm.Close()

                   ' Reopen, change a name and a device ID, save again.
                   Dim frm2 As New frmParticipantEditor
                   ' closedAsNew starts as True, so the False check below proves that the callback
                   ' ran and reported an existing list.
                   Dim closedWith As TTParticipantList = Nothing, closedAsNew As Boolean = True
                   Assert.True(frm2.ShowParticipantList(LoadTplx(sFile), Nothing, Sub(isNew, l)
                                                                                      closedAsNew = isNew
                                                                                      closedWith = l
                                                                                  End Sub))
                   frm2.Show()
                   Dim g2 As DataGridView = Grid(frm2)
                   ' The reloaded file keeps the custom Seat column after the standard four.
                   Assert.Equal({"Device ID(s)", "Last Name", "First Name", "User ID", "Seat"}, Headers(g2))
                   Assert.Equal("Smith", g2(1, 0).Value)
                   Assert.Equal("A4", g2(4, 0).Value)
                   g2(1, 0).Value = "Smyth"
                   ' A lower-case ID with spaces on the second row, which should be saved as
                   ' "7F00AA".
                   g2(0, 1).Value = "7f 00 aa"
                   ' Save and Close hands the edited list to the core (which saves it) and closes.
                   Click(frm2.oTTParticipantEditor, "btnSaveClose")
                   Assert.False(frm2.Visible)
                   Assert.False(closedAsNew)
                   ' The callback only receives the list. The test saves it itself, as the core
                   ' would, then reloads it to see both edits.
                   closedWith.SaveFile(sFile)
                   Dim p As TTParticipant() = LoadTplx(sFile).Participants.ToArray()
                   Assert.Equal({"Smyth", "Jones"}, p.Select(Function(x) x.LastName).ToArray())
                   ' Spaces and letter case are cleaned on edits to a reopened list too, not only
                   ' on new lists.
                   Assert.Equal({"1A2B3C", "7F00AA"}, p.Select(Function(x) x.Header("deviceid")).ToArray())
                   Assert.Equal("B7", p(1).Header("Seat"))
               End Sub)
    End Sub

    <Fact>
    Public Sub DroppedCsvWithHeaderRow_IsImportedWithTheMappedIdColumns()
        Dim sFile As String = sRoot & "class.csv"
        ' The header row names the ID columns "Clicker" and "Student No", which the import dialog
        ' maps onto the device and user ID columns. The third line quotes a last name that
        ' contains a comma.
        File.WriteAllText(sFile, "Clicker,Last Name,First Name,Student No" & vbCrLf & "1a2b3c,Smith,Ann,s1" & vbCrLf & "4D5E6F,""Jones, Jr"",Bob,s2" & vbCrLf)
        RunSta(Sub()
                   Dim frm As frmParticipantEditor = OpenEditor(Nothing)
                   Dim g As DataGridView = Grid(frm)
                   ' The import form is matched by its type name through the predicate, since the
                   ' test refers to it only as a Form.
                   WhenShown(Of Form)(Sub(f)
                                          Find(Of CheckBox)(f, "cbxContainsHeaders").Checked = True
                                          ' The assertions rely on index 1 being the double-quote
                                          ' qualifier, which keeps the quoted name and its comma
                                          ' together as one value.
                                          Find(Of ComboBox)(f, "cboTextQualifier").SelectedIndex = 1
                                          Find(Of ComboBox)(f, "cboDeviceIdHeader").SelectedItem = "Clicker"
                                          Find(Of ComboBox)(f, "cboUserIdHeader").SelectedItem = "Student No"
                                          ' A question with Yes and No buttons follows the import
                                          ' click and is answered Yes.
                                          Answer("btnYes")
                                          Click(f, "btnImport")
                                      End Sub, Function(f) f.GetType().Name = "frmImportDelimitedParticipantList")
                   ' A FileDrop data object holding the CSV's path, as a file dragged from the
                   ' desktop shell carries.
                   Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {sFile}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
                   ' OnDragDrop is protected, so it is invoked by reflection on the grid to run
                   ' the import as a real drop would.
                   GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {drop})

                   ' The mapped columns fill the existing device and user ID columns, and no
                   ' "Clicker" or "Student No" column is added.
                   Assert.Equal({"Device ID(s)", "Last Name", "First Name", "User ID"}, Headers(g))
                   Dim p As TTParticipant() = frm.oTTParticipantEditor.GetParticipantList().Participants.ToArray()
                   Assert.Equal({"1A2B3C", "4D5E6F"}, p.Select(Function(x) x.Header("deviceid")).ToArray())
                   Assert.Equal({"Smith", "Jones, Jr"}, p.Select(Function(x) x.LastName).ToArray())
                   Assert.Equal({"s1", "s2"}, p.Select(Function(x) x.Userinfo).ToArray())
                   ' The import changes the list in the editor only: the list is marked dirty, not
                   ' saved.
                   Assert.True(frm.oTTParticipantEditor.IsDirty)
               End Sub)
    End Sub

    ''' <summary>A file without a header row fills the grid's own columns in order; a group value in other letter
    ''' case takes the group's choice instead of being dropped.</summary>
    <Fact>
    Public Sub DroppedCsvWithoutHeaderRow_KeepsGroupValuesTypedInOtherCase()
        ' The file's content is written only after the grid exists, because its field order comes
        ' from the grid's columns.
        Dim sFile As String = sRoot & "houses.csv"
        RunSta(Sub()
                   Dim l As New TTParticipantList With {.Name = "Period 2"}
                   l.AddHeader("deviceid") : l.AddHeader(TTParticipantList.kLastName) : l.AddHeader(TTParticipantList.kFirstName)
                   ' A group header with two choices, which the file gives as "red" and "BLUE".
                   Dim house As TTParticipantHeader = l.AddGroupHeader("House")
                   house.AddChoice("Red") : house.AddChoice("Blue")
                   Dim frm As New frmParticipantEditor
                   Assert.True(frm.ShowParticipantList(l, Nothing, Nothing))
                   frm.Show()
                   Dim g As DataGridView = Grid(frm)
                   ' Keys are the grid's column names in upper case, for example "COLLAST NAME".
                   ' Any grid column not listed gets an empty field, so every line has one field
                   ' per column, in the grid's order.
                   Dim fields As New Dictionary(Of String, String()) From {
                       {"COLDEVICE ID(S)", {"1A2B3C", "4D5E6F"}}, {"COLLAST NAME", {"Smith", "Jones"}},
                       {"COLFIRST NAME", {"Ann", "Bob"}}, {"COLHOUSE", {"red", "BLUE"}}}
                   Dim cols As String() = g.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name.ToUpper).ToArray()
                   ' For row r, each column contributes fields(c)(r) or an empty string. The two
                   ' lines are joined with CRLF and end with one.
                   File.WriteAllText(sFile, String.Join(vbCrLf, Enumerable.Range(0, 2).Select(
                       Function(r) String.Join(",", cols.Select(Function(c) If(fields.ContainsKey(c), fields(c)(r), ""))))) & vbCrLf)
                   ' The header-row box is left untouched, so the first line is read as data and
                   ' its fields fill the grid's columns in order.
                   WhenShown(Of Form)(Sub(f)
                                          Answer("btnYes")
                                          Click(f, "btnImport")
                                      End Sub, Function(f) f.GetType().Name = "frmImportDelimitedParticipantList")
                   Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {sFile}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
                   GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {drop})

                   Dim p As TTParticipant() = frm.oTTParticipantEditor.GetParticipantList().Participants.ToArray()
                   Assert.Equal({"Smith", "Jones"}, p.Select(Function(x) x.LastName).ToArray())
                   ' "red" and "BLUE" come back as the group's own choices, spelled as the header
                   ' defines them.
                   Assert.Equal({"Red", "Blue"}, p.Select(Function(x) x.Header("House")).ToArray())
               End Sub)
    End Sub

    ''' <summary>Edit > Paste of tab-separated rows whose lines end in a bare line feed, as other programs copy them:
    ''' each line fills its own row from the selected cell.</summary>
    <Fact>
    Public Sub Paste_RowsEndingInLineFeeds_FillOneRowEach()
        RunSta(Sub()
                   Dim frm As frmParticipantEditor = OpenEditor(Nothing)
                   Dim g As DataGridView = Grid(frm)
                   ' Each line ends in a bare line feed, the last one included. The checks for two
                   ' participants show that the lines neither merge into one row nor add an empty
                   ' third row.
                   Clipboard.SetText("7A8B9C" & vbTab & "Brown" & vbTab & "Cy" & vbLf & "5A6B7C" & vbTab & "Green" & vbTab & "Di" & vbLf)
                   g.ClearSelection()
                   ' Pasting from the top-left cell overwrites the editor's two rows in place, so
                   ' the list still holds two participants.
                   g(0, 0).Selected = True
                   MenuItem(frm.oTTParticipantEditor, "btnEdit", "mnuPaste").PerformClick()
                   Dim p As TTParticipant() = frm.oTTParticipantEditor.GetParticipantList().Participants.ToArray()
                   Assert.Equal({"Brown", "Green"}, p.Select(Function(x) x.LastName).ToArray())
                   Assert.Equal({"Cy", "Di"}, p.Select(Function(x) x.FirstName).ToArray())
                   Assert.Equal({"7A8B9C", "5A6B7C"}, p.Select(Function(x) x.Header("deviceid")).ToArray())
               End Sub)
    End Sub

    ''' <summary>Rows > Export > CSV: a value holding a double quote is written quoted, its quotes doubled.</summary>
    <Fact>
    Public Sub ExportCsv_QuotesValuesHoldingDoubleQuotes()
        Dim sFile As String = sRoot & "export.csv"
        RunSta(Sub()
                   Dim frm As frmParticipantEditor = OpenEditor(Nothing)
                   Dim g As DataGridView = Grid(frm)
                   ' The first name in the second row is given a value with double quotes inside
                   ' it.
                   g(2, 1).Value = "Bob ""Bobby"""
                   ' The save dialog is matched by its type name. The walk gathers every nested
                   ' control, since the file name box and the Save button can sit at any depth.
                   WhenShown(Of Form)(Sub(d)
                                          Dim all As New List(Of Control)
                                          Dim walk As Action(Of Control) = Sub(c)
                                                                               all.Add(c)
                                                                               For Each x As Control In c.Controls
                                                                                   walk(x)
                                                                               Next
                                                                           End Sub
                                          walk(d)
                                          ' The file name box is taken as the first combo of
                                          ' exactly the ComboBox type whose text can be typed.
                                          all.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = sFile
                                          ' The ampersand is removed before comparing, because it
                                          ' marks an access key in a button's text, as in "&Save".
                                          all.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                                      End Sub, Function(d) d.GetType().Name = "DialogForm")
                   ' Export is a submenu of Rows, and the CSV item is looked up among its
                   ' drop-down items.
                   DirectCast(MenuItem(frm.oTTParticipantEditor, "btnRows", "mnuExport"), ToolStripMenuItem).DropDownItems("mnuExportCSV").PerformClick()
               End Sub)
        ' Read after RunSta returns, once the export inside it has finished.
        Dim lines As String() = File.ReadAllLines(sFile)
        Assert.Equal("Device ID(s),Last Name,First Name", lines(0))
        Assert.Equal("1A2B3C,Smith,Ann", lines(1))
        ' The cell value's two inner quotes are each doubled, and the whole field is wrapped in
        ' quotes, so a quoted nickname ends up as a pair of doubled quotes inside a quoted field.
        ' The VB literal doubles every quote once more.
        Assert.Equal("4D5E6F,Jones,""Bob """"Bobby""""""", lines(2))
    End Sub

    <Fact>
    Public Sub Find_SelectsTheWholeValueIgnoringCase_AndReplaceChangesIt()
        RunSta(Sub()
                   Dim frm As frmParticipantEditor = OpenEditor(Nothing)
                   Dim g As DataGridView = Grid(frm)
                   ' The search starts from the top-left cell.
                   g(0, 0).Selected = True
                   MenuItem(frm.oTTParticipantEditor, "btnEdit", "mnuFind").PerformClick()
                   ' Single finds the find form still open after the menu click returns, so the
                   ' form is shown without blocking the test.
                   Dim f As frmFind = Application.OpenForms.OfType(Of frmFind).Single()
                   ' Upper-case text matches the value written in another case, and the selection
                   ' becomes just that cell.
                   Find(Of ComboBox)(f, "cboFind").Text = "JONES"
                   Click(f, "btnFindNext")
                   Assert.Equal({g(1, 1)}, g.SelectedCells.Cast(Of DataGridViewCell).ToArray())
                   ' "Jon" is only part of the value. The selection stays on the earlier match,
                   ' since only whole values are matched.
                   Find(Of ComboBox)(f, "cboFind").Text = "Jon"
                   Click(f, "btnFindNext")
                   Assert.Equal({g(1, 1)}, g.SelectedCells.Cast(Of DataGridViewCell).ToArray())

                   ' Replace is on another tab of the same form, so the search text is typed again
                   ' there.
                   Click(f, "btnTabReplace")
                   Find(Of ComboBox)(f, "cboFind").Text = "jones"
                   Find(Of ComboBox)(f, "cboReplace").Text = "Janes"
                   Click(f, "btnReplace")
                   Assert.Equal("Janes", g(1, 1).Value)
                   ' The replacement reaches the participant list too, not only the cell.
                   Assert.Equal("Janes", frm.oTTParticipantEditor.GetParticipantList().Participants(1).LastName)
               End Sub)
    End Sub

    <Fact>
    Public Sub Groups_AreSavedWithTheirChoices_AndDuplicateNamesAndDeviceIdsAreFlagged()
        RunSta(Sub()
                   Dim handed As TTParticipantList = Nothing
                   Dim frm As frmParticipantEditor = OpenEditor(Sub(isNew, l) handed = l)
                   Dim ed As Global.TTParticipantEditor.TTParticipantEditor = frm.oTTParticipantEditor
                   Dim g As DataGridView = Grid(frm)
                   ' The same device (leading zeros aside) typed into the new row: both cells flagged, nothing saved.
                   g.CurrentCell = g(0, g.NewRowIndex)
                   g.BeginEdit(True)
                   ' With leading zeros ignored, "001A2B3C" is the same device as the first row's
                   ' "1A2B3C".
                   g.EditingControl.Text = "001A2B3C"
                   g.EndEdit()
                   ' Pending messages are run and the grid is repainted before the tool tips are
                   ' read, so the checks see the grid after the edit is committed.
                   Application.DoEvents()
                   g.Refresh()
                   ' The committed row is index 2, after the two rows that OpenEditor made, and
                   ' both this row and the first row carry the flag.
                   Assert.Equal({"Duplicate Device ID", "Duplicate Device ID"}, {g(0, 0).ToolTipText, g(0, 2).ToolTipText})
                   Dim said As New List(Of String)
                   Answer("btnOK", said)
                   Click(ed, "btnSave")
                   ' The refused save shows a message and does not call the callback, so handed
                   ' stays Nothing.
                   Assert.Contains("Unable to save", said.Last())
                   Assert.Null(handed)
                   ' A distinct device ID clears the clash so the later save can go through.
                   g(0, 2).Value = "7A8B9C"

                   ' A group added while the current cell sits in the new row, as after typing a participant: it goes
                   ' after the current cell's column, the new row gets its cell and the grid still paints.
                   g.CurrentCell = g(0, g.NewRowIndex)
                   ' The third choice differs from Red only by spaces and case, and is refused
                   ' with a message answered OK. Ticking cbxCompetition makes the group a team.
                   WhenShown(Of frmGroups)(Sub(f)
                                               Find(Of TextBox)(f, "txtGroupName").Text = "House"
                                               For Each sChoice In {"Red", "Blue", " red "}
                                                   Find(Of TextBox)(f, "txtGroupOptions").Text = sChoice
                                                   If sChoice = " red " Then Answer("btnOK")
                                                   Click(f, "btnAdd")
                                               Next
                                               Find(Of CheckBox)(f, "cbxCompetition").Checked = True
                                               Click(f, "btnOK")
                                           End Sub)
                   MenuItem(ed, "btnGroups", "mnuAddGroup").PerformClick()
                   ' The group is placed after the current cell's column 0, and its header is
                   ' marked "(Team)".
                   Assert.Equal({"Device ID(s)", "House (Team)", "Last Name", "First Name"}, Headers(g))
                   ' The new row also has a combo cell in the group column.
                   Assert.IsType(Of DataGridViewComboBoxCell)(g(1, g.NewRowIndex))
                   ' DrawToBitmap paints the whole grid, so an exception while painting would fail
                   ' the test here.
                   g.DrawToBitmap(New Bitmap(g.Width, g.Height), g.ClientRectangle)
                   ' A group is chosen in its cell's drop-down.
                   g.CurrentCell = g(1, 1)
                   ' BeginEdit returns True only when editing starts, here on the group cell of
                   ' the second row.
                   Assert.True(g.BeginEdit(True))
                   DirectCast(g.EditingControl, ComboBox).SelectedItem = "Blue"
                   g.EndEdit()

                   ' A second group of the same name (any case) is refused.
                   WhenShown(Of frmGroups)(Sub(f)
                                               ' "house" differs from the existing group only in
                                               ' case.
                                               Find(Of TextBox)(f, "txtGroupName").Text = "house"
                                               Find(Of TextBox)(f, "txtGroupOptions").Text = "Green"
                                               Click(f, "btnAdd")
                                               Answer("btnOK", said)
                                               ' The OK is refused with its message captured in
                                               ' said, and Cancel then closes the dialog without
                                               ' adding a group.
                                               Click(f, "btnOK")
                                               Click(f, "btnCancel")
                                           End Sub)
                   MenuItem(ed, "btnGroups", "mnuAddGroup").PerformClick()
                   Assert.Equal("Column already exists", said.Last())
                   ' There are still four columns, because the refused group added none.
                   Assert.Equal(4, g.ColumnCount)

                   Click(ed, "btnSave")
                   ' The group is the second header of the saved list, matching its position in
                   ' the grid.
                   Dim oHeader As TTParticipantHeader = handed.Headers(1)
                   Assert.True(oHeader.Group AndAlso oHeader.Team)
                   ' Only Red and Blue are kept, because the refused " red " was not added.
                   Assert.Equal({"Red", "Blue"}, Enumerable.Range(0, oHeader.ChoiceCount).Select(Function(i) oHeader.Choice(i)).ToArray())
                   Assert.Equal("Blue", handed.Participants(1).Header("House"))
               End Sub)
    End Sub

    <Fact>
    Public Sub Print_PreviewsTheChosenFieldsAcrossPages_AndPrintsToTheFilePrinter()
        ' FakeCups is started before the editor prints, and its recorded jobs are read after
        ' RunSta.
        FakeCups.Start()
        RunSta(Sub()
                   Dim frm As frmParticipantEditor = OpenEditor(Nothing)
                   Grid(frm).ClearSelection()
                   ' Eighty added rows plus the two from OpenEditor make 82 rows.
                   frm.oTTParticipantEditor.AddRow(80)
                   Dim pages As PreviewPageInfo() = Nothing, landscape As Boolean, fieldNames As String() = Nothing
                   ' The print form's handler sets the fields and the orientation, then drives the
                   ' preview and print dialogs. Each dialog's steps are registered before the
                   ' button that opens it is clicked.
                   WhenShown(Of frmPrintList)(Sub(f)
                                                  Dim fields As ListView = Find(Of ListView)(f, "lvPListFields")
                                                  fieldNames = fields.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                                                  ' The third field is unchecked after the names are
                                                  ' read, so fieldNames still holds all three.
                                                  fields.Items(2).Checked = False
                                                  ' Index 1 is the choice that the later check shows
                                                  ' to be landscape.
                                                  Find(Of ComboBox)(f, "cboPageOrientation").SelectedIndex = 1
                                                  WhenShown(Of PrintPreviewDialog)(Sub(d)
                                                                                       ' A PreviewPrintController renders pages into
                                                                                       ' memory, so printing the dialog's document again
                                                                                       ' gives pages that can be counted.
                                                                                       Dim pc As New PreviewPrintController
                                                                                       d.Document.PrintController = pc
                                                                                       d.Document.Print()
                                                                                       pages = pc.GetPreviewPageInfo()
                                                                                       landscape = d.Document.DefaultPageSettings.Landscape
                                                                                       d.Close()
                                                                                   End Sub, Function(d) Not Application.OpenForms.Cast(Of Form).Any(Function(x) x.GetType().Name = "PrintingDialog"))
                                                  Click(f, "btnPreview")
                                                  ' The Print dialog is confirmed with its OK button.
                                                  ' frmPrintList is excluded because its title can
                                                  ' also be "Print".
                                                  WhenShown(Of Form)(Sub(d) d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick(),
                                                                     Function(d) d.Text = "Print" AndAlso Not TypeOf d Is frmPrintList)
                                                  Click(f, "btnPrint")
                                                  f.Close()
                                              End Sub)
                   Click(frm.oTTParticipantEditor, "btnPrint")

                   Assert.Equal({"Device ID(s)", "Last Name", "First Name"}, fieldNames)
                   ' 82 rows do not fit on one page.
                   Assert.True(pages.Length >= 2)
                   Assert.True(landscape)
                   ' The single job is decoded as ASCII, since PostScript is plain text.
                   Dim ps As String = Text.Encoding.ASCII.GetString(FakeCups.Jobs.Single())
                   Assert.StartsWith("%!PS", ps)
                   ' The printed job has as many pages as the preview rendered.
                   Assert.Contains("%%Pages: " & pages.Length, ps)
                   Dim media As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(ps, "%%DocumentMedia: \S+ (\d+) (\d+)")
                   ' In a DSC %%DocumentMedia line, the two numbers after the media name are the
                   ' width and height in points, so a width above the height means landscape
                   ' pages.
                   Assert.True(CInt(media.Groups(1).Value) > CInt(media.Groups(2).Value))
               End Sub)
    End Sub

    ''' <summary>Rows > Duplicate List: asks for a name (a blank one is refused) and makes the list a new one, which
    ''' Save hands to the core as a new course under that name.</summary>
    <Fact>
    Public Sub DuplicateList_SavesTheRowsAsANewListUnderTheGivenName()
        RunSta(Sub()
                   ' handed and handedAsNew record the callback's arguments when the list is
                   ' saved.
                   Dim handed As TTParticipantList = Nothing, handedAsNew As Boolean
                   Dim frm As frmParticipantEditor = OpenEditor(Sub(isNew, l)
                                                                    handedAsNew = isNew
                                                                    handed = l
                                                                End Sub)
                   Dim ed As Global.TTParticipantEditor.TTParticipantEditor = frm.oTTParticipantEditor
                   Dim said As New List(Of String)
                   ' The first OK, with the name box empty, is refused. The name with surrounding
                   ' spaces is then accepted.
                   WhenShown(Of frmDuplicateName)(Sub(f)
                                                      Answer("btnOK", said)
                                                      Click(f, "btnOK")
                                                      Find(Of TextBox)(f, "txtName").Text = " Period 1 copy "
                                                      Click(f, "btnOK")
                                                  End Sub)
                   MenuItem(ed, "btnRows", "mnuDuplicateList").PerformClick()
                   ' said holds exactly that one message, so the name with spaces was not refused.
                   Assert.Equal({"Please enter a list name."}, said)
                   Assert.True(ed.IsDirty)

                   Click(ed, "btnSave")
                   ' isNew is True even though OpenEditor showed an existing list.
                   Assert.True(handedAsNew)
                   ' The surrounding spaces of the typed name have been trimmed.
                   Assert.Equal("Period 1 copy", handed.Name)
                   Assert.Equal({"Smith", "Jones"}, handed.Participants.Select(Function(p) p.LastName).ToArray())
               End Sub)
    End Sub

End Class
