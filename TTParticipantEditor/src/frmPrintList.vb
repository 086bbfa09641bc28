' Lets the user pick which columns of a supplied DataGridView to print, builds a separate print
' grid from the picked columns, and passes it with a header text to DataGridPrinter. The
' constructor lists the columns in on-screen order, Load checks every one, and the check-all box
' and the list's item checks keep each other in step through the bUpdateCheckboxes flag. Print and
' Preview rebuild the grid and header on each click. The orientation choice is held in the shared
' Landscape field rather than passed to the printer.
Imports System.Drawing.Printing

Public Class frmPrintList
    Inherits CYVIRO.TTForm

#Region "Declarations"
    Dim mPListGrid As DataGridView
    Dim mGridPrinter As DataGridPrinter
    Private mListName As String
    Private mListCreationDate As Date
    ''' <summary>
    ''' Guard flag: while False, both check handlers return at once, so check changes made in code
    ''' don't set off the other handler. It starts False, so checks made during construction are
    ''' ignored.
    ''' </summary>
    Private bUpdateCheckboxes As Boolean
    ''' <summary>
    ''' Shared, so the value is common to all instances of the form and outlives it.
    ''' </summary>
    Public Shared Landscape As Boolean
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Omitting listCreationDate leaves it at Date's default value, and BuildHeader then drops the
    ''' Created part.
    ''' </summary>
    Sub New(ByVal grid As DataGridView, ByVal listName As String, Optional ByVal listCreationDate As DateTime = Nothing)
        mPListGrid = grid
        mListName = listName
        mListCreationDate = listCreationDate
        InitializeComponent()
        SetFormText()
        ' SetFormText has already added the items, so index 0 is Portrait, and setting it raises
        ' SelectedIndexChanged, which makes Landscape False.
        cboPageOrientation.SelectedIndex = 0
        FillList()
    End Sub

    Sub SetFormText()
        Me.Text = "Print Participant List"
        lblTitle.Text = "Select fields to print"
        btnPrint.Text = "Print"
        btnCancel.Text = "Cancel"
        btnPreview.Text = "Preview"
        cboPageOrientation.Items.Add("Portrait")
        cboPageOrientation.Items.Add("Landscape")
    End Sub

    Sub FillList()
        Dim j As Integer
        lvPListFields.BeginUpdate()
        ' Each item goes into the slot given by its column's DisplayIndex, so a column with
        ' DisplayIndex 2 becomes the third item. Tag keeps the column Name that
        ' ReturnGridForPrinting uses to drop unchecked columns.
        Dim lvItems(mPListGrid.ColumnCount - 1) As ListViewItem
        For i As Integer = 0 To mPListGrid.ColumnCount - 1
            j = mPListGrid.Columns(i).DisplayIndex
            lvItems(j) = New ListViewItem(mPListGrid.Columns(i).HeaderText)
            lvItems(j).Tag = mPListGrid.Columns(i).Name
        Next
        lvPListFields.Items.AddRange(lvItems)
        lvPListFields.EndUpdate()
    End Sub

    Private Function ReturnGridForPrinting() As DataGridView
        Dim j As Integer
        Dim PGrid As New DataGridView
        Dim lvColumns(mPListGrid.Columns.Count - 1) As DataGridViewColumn
        Dim lvRows(mPListGrid.Rows.Count - 1) As DataGridViewRow
        mPListGrid.Rows.CopyTo(lvRows, 0)

        For i As Integer = 0 To lvColumns.Length - 1
            j = mPListGrid.Columns(i).DisplayIndex
            ' Only checkbox columns keep their type; every other kind becomes a text column.
            If (mPListGrid.Columns(i).GetType Is GetType(DataGridViewTextBoxColumn)) Then
                lvColumns(j) = New DataGridViewTextBoxColumn
            ElseIf (mPListGrid.Columns(i).GetType Is GetType(DataGridViewCheckBoxColumn)) Then
                lvColumns(j) = New DataGridViewCheckBoxColumn
            Else
                lvColumns(j) = New DataGridViewTextBoxColumn
            End If
            lvColumns(j).HeaderText = mPListGrid.Columns(i).HeaderText
            lvColumns(j).Name = mPListGrid.Columns(i).Name
        Next
        PGrid.Columns.AddRange(lvColumns)
        ' A new grid with columns already holds one row for entering data, so adding Length - 1
        ' gives Length rows. With 5 source rows that is 1 + 4 = 5.
        If lvRows.Length > 1 Then
            PGrid.Rows.Add(lvRows.Length - 1)
        End If
        For i As Integer = 0 To lvRows.Length - 1
            For m As Integer = 0 To lvColumns.Length - 1
                ' Values are looked up by column name, so the difference between source and
                ' display column order doesn't matter.
                PGrid.Rows(i).Cells(m).Value = lvRows(i).Cells(lvColumns(m).Name).Value
            Next
        Next

        For i As Integer = 0 To lvPListFields.Items.Count - 1
            If lvPListFields.Items(i).Checked = False Then
                PGrid.Columns.Remove(lvPListFields.Items(i).Tag.ToString)
            End If
        Next

        ' The added numbering column has no header and counts from 1, so row 0 shows "1".
        If PGrid.RowCount > 0 Then
            PGrid.Columns.Insert(0, New DataGridViewTextBoxColumn)
            For l As Integer = 0 To lvRows.Length - 1
                PGrid.Rows(l).Cells(0).Value = CStr(l + 1)
            Next

        End If
        Return PGrid
    End Function

    Private Function BuildHeader() As String
        Dim header As String
        header = mListName
        ' Produces, for example, "Members, Created: <date> <time>, Printed: <date> <time>".
        If mListCreationDate <> Nothing Then
            header &= ", Created: " & mListCreationDate.ToShortDateString & " " & mListCreationDate.ToShortTimeString
        End If

        header &= ", Printed: " & Now.ToShortDateString & " " & Now.ToShortTimeString
        Return header
    End Function

#End Region

#Region "Form Events"

    Private Sub frmPrintList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Switching the flag off keeps each item's check from rerunning the check-all test.
        bUpdateCheckboxes = False
        checkBoxCheckAll.Checked = True
        For Each lvi As ListViewItem In lvPListFields.Items
            lvi.Checked = True
        Next
        bUpdateCheckboxes = True
    End Sub

#End Region

#Region "Control Events"

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnPrint.Click
        ' Built at click time, so the grid follows the current checks and the header shows the
        ' current time.
        mGridPrinter = New DataGridPrinter(ReturnGridForPrinting, BuildHeader)
        mGridPrinter.Print(2)
        mGridPrinter = Nothing
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPreview.Click
        If PrinterSettings.InstalledPrinters.Count = 0 Then
            MsgBox("No Printers", , "Error")
            Return
        End If
        mGridPrinter = New DataGridPrinter(ReturnGridForPrinting, BuildHeader)
        mGridPrinter.Print(1, Me)
        mGridPrinter = Nothing
    End Sub

    Private Sub cboPageOrientation_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboPageOrientation.SelectedIndexChanged
        ' Index 0 is Portrait; any other index means Landscape.
        Landscape = Not cboPageOrientation.SelectedIndex = 0
    End Sub


    Private Sub checkBoxCheckAll_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles checkBoxCheckAll.CheckedChanged
        If Not bUpdateCheckboxes Then
            Exit Sub
        End If

        ' Clearing the flag keeps each item's ItemChecked from recomputing the check-all box
        ' partway through the loop.
        bUpdateCheckboxes = False
        For checkIndex As Integer = 0 To lvPListFields.Items.Count - 1
            lvPListFields.Items(checkIndex).Checked = checkBoxCheckAll.Checked
        Next
        bUpdateCheckboxes = True
    End Sub


    Private Sub lvFields_ItemChecked(ByVal sender As System.Object, ByVal e As ItemCheckedEventArgs) Handles lvPListFields.ItemChecked
        If Not bUpdateCheckboxes Then
            Exit Sub
        End If
        ' With the flag off, setting checkBoxCheckAll here doesn't re-apply its state to every
        ' item, so unchecking one item only clears the check-all box.
        bUpdateCheckboxes = False
        Dim checkedAll As Boolean = True
        For Each listItem As ListViewItem In lvPListFields.Items

            If Not listItem.Checked Then
                checkedAll = False
                Exit For
            End If
        Next
        checkBoxCheckAll.Checked = checkedAll
        bUpdateCheckboxes = True
    End Sub

#End Region

End Class
