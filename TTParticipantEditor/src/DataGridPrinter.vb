Imports System.Drawing.Printing

''' <summary>
''' Prints the rows of a DataGridView as a table under a header line, one page after another,
''' in the orientation chosen in frmPrintList. Print(1) shows a preview, Print(2) the print dialog.
''' </summary>
Public Class DataGridPrinter

    Private ReadOnly mGrid As DataGridView
    Private ReadOnly mHeader As String
    ''' <summary>
    ''' WithEvents binds the BeginPrint and PrintPage handlers below to whichever PrintDocument
    ''' Print has just created.
    ''' </summary>
    Private WithEvents mDocument As PrintDocument
    ''' <summary>
    ''' Index into mGrid.Rows of the next row to draw, kept across PrintPage calls so each page
    ''' continues where the last one stopped.
    ''' </summary>
    Private mNextRow As Integer
    Private mPage As Integer

    Sub New(ByVal grid As DataGridView, ByVal header As String)
        mGrid = grid
        mHeader = header
    End Sub

    ''' <summary>
    ''' A mode of 1 opens a preview, and any other value opens the print dialog; in both cases the
    ''' document is disposed once the dialog closes.
    ''' </summary>
    Public Sub Print(ByVal mode As Integer, Optional ByVal owner As IWin32Window = Nothing)
        mDocument = New PrintDocument
        mDocument.DocumentName = mHeader
        mDocument.DefaultPageSettings.Landscape = frmPrintList.Landscape
        If mode = 1 Then
            Using dlg As New PrintPreviewDialog
                dlg.Document = mDocument
                dlg.ShowDialog(owner)
            End Using
        Else
            Using dlg As New PrintDialog
                dlg.Document = mDocument
                dlg.UseEXDialog = True
                ' The document is printed only when the user confirms with OK.
                If dlg.ShowDialog(owner) = DialogResult.OK Then mDocument.Print()
            End Using
        End If
        mDocument.Dispose()
        mDocument = Nothing
    End Sub

    Private Sub mDocument_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles mDocument.BeginPrint
        ' Both counters are reset at the start of every print run, so each run begins at the first
        ' row and page 1.
        mNextRow = 0
        mPage = 0
    End Sub

    Private Sub mDocument_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles mDocument.PrintPage
        Dim g As Graphics = e.Graphics
        Dim bounds As Rectangle = e.MarginBounds
        ' Columns are rebuilt on every page from the visible ones, sorted by DisplayIndex, so the
        ' printed order matches the on-screen order.
        Dim cols As New List(Of DataGridViewColumn)
        For Each col As DataGridViewColumn In mGrid.Columns
            If col.Visible Then cols.Add(col)
        Next
        cols.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
        mPage += 1

        Using font As New Font("Arial", 9), bold As New Font("Arial", 9, FontStyle.Bold)
            Dim lineHeight As Single = font.GetHeight(g) + 4
            Dim y As Single = bounds.Top

            ' header line, then page number at the bottom
            g.DrawString(Fit(g, mHeader, bold, bounds.Width), bold, Brushes.Black, bounds.Left, y)
            ' The page number sits just below the bottom margin, outside the area the rows fill.
            g.DrawString("Page " & mPage, font, Brushes.Black, bounds.Left, bounds.Bottom + 4)
            y += lineHeight * 2

            ' column widths from the widest text of each column, shrunk together to fit the page
            Dim widths(cols.Count - 1) As Single
            Dim total As Single = 0
            ' Widths are measured over every row, not just this page's, so all pages share the
            ' same column layout; each gets 6 units of padding.
            For i As Integer = 0 To cols.Count - 1
                widths(i) = g.MeasureString(cols(i).HeaderText, bold).Width
                For Each row As DataGridViewRow In mGrid.Rows
                    If Not row.IsNewRow Then widths(i) = Math.Max(widths(i), g.MeasureString(CellText(row, cols(i)), font).Width)
                Next
                widths(i) += 6
                total += widths(i)
            Next
            ' When the table is too wide, all columns shrink by the same ratio, e.g. widths 100,
            ' 200 and 300 on a 400-wide page become about 66.7, 133.3 and 200.
            If total > bounds.Width Then
                For i As Integer = 0 To widths.Length - 1
                    widths(i) = widths(i) * bounds.Width / total
                Next
            End If

            DrawRow(g, bold, bounds.Left, y, lineHeight, widths, cols.ConvertAll(Function(c) c.HeaderText))
            y += lineHeight
            g.DrawLine(Pens.Black, bounds.Left, y, bounds.Right, y)

            ' Rows are drawn until the next one would pass the bottom margin; the new-row
            ' placeholder is skipped without using any space.
            While mNextRow < mGrid.Rows.Count AndAlso y + lineHeight <= bounds.Bottom
                Dim row As DataGridViewRow = mGrid.Rows(mNextRow)
                If Not row.IsNewRow Then
                    DrawRow(g, font, bounds.Left, y, lineHeight, widths, cols.ConvertAll(Function(c) CellText(row, c)))
                    y += lineHeight
                End If
                mNextRow += 1
            End While
        End Using
        ' More pages follow while rows remain, unless the only row left is the new-row
        ' placeholder.
        e.HasMorePages = mNextRow < mGrid.Rows.Count AndAlso Not (mNextRow = mGrid.Rows.Count - 1 AndAlso mGrid.Rows(mNextRow).IsNewRow)
    End Sub

    Private Shared Sub DrawRow(ByVal g As Graphics, ByVal font As Font, ByVal x As Single, ByVal y As Single, ByVal height As Single, ByVal widths() As Single, ByVal texts As List(Of String))
        For i As Integer = 0 To texts.Count - 1
            ' Text is given 4 units less than its column and drawn 2 units in, leaving a gap on
            ' each side.
            g.DrawString(Fit(g, texts(i), font, widths(i) - 4), font, Brushes.Black, x + 2, y + 2)
            x += widths(i)
        Next
    End Sub

    ''' <summary>
    ''' The text, cut with "..." to fit the width. (Text is drawn at a point: libgdiplus prints nothing for text drawn
    ''' into a layout rectangle.)
    ''' </summary>
    Private Shared Function Fit(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal width As Single) As String
        If g.MeasureString(text, font).Width <= width Then Return text
        Dim n As Integer = text.Length
        ' Characters are dropped from the end until the text plus "..." fits; if nothing fits, n
        ' reaches 0 and only "..." is returned.
        Do While n > 0 AndAlso g.MeasureString(text.Substring(0, n) & "...", font).Width > width
            n -= 1
        Loop
        Return text.Substring(0, n) & "..."
    End Function

    Private Shared Function CellText(ByVal row As DataGridViewRow, ByVal col As DataGridViewColumn) As String
        Dim value As Object = row.Cells(col.Index).Value
        ' Nothing and DBNull print as empty, and Boolean cells print as Yes or No.
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        If TypeOf value Is Boolean Then Return If(CBool(value), "Yes", "No")
        Return value.ToString
    End Function

End Class
