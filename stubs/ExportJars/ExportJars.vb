' Stand-in for the Java export helpers Integratorgraph.jar and IntegrateCSV.jar, which can't be had here. 011's
' SoldeTec writes a report's HTML to <name>.html and opens Integratorgraph.jar with that path, then takes <name>.xls from
' beside it; for CSV it next opens IntegrateCSV.jar with <name>.xls and takes <name>.csv. This one program, copied under
' both names, does either by the extension of the file it is given: every table row of the HTML becomes a worksheet row
' (a cell per td or th; text outside the tables a row of its own), and the first worksheet of a workbook becomes CSV
' lines. It draws no charts. Workbooks (Excel 97-2003) through NPOI.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Module ExportJars

    Private Class OpenCell
        Public ReadOnly Text As New StringBuilder()
        ''' <summary>Holds a table of its own, so its row is not a data row.</summary>
        Public HoldsTable As Boolean
    End Class

    Private Class OpenRow
        Public ReadOnly Cells As New List(Of String)
        Public HoldsTable As Boolean
    End Class

    Function Main(ByVal args As String()) As Integer
        If args.Length < 1 OrElse Not File.Exists(args(0)) Then Return 1
        If Path.GetExtension(args(0)).Equals(".xls", StringComparison.OrdinalIgnoreCase) Then
            WorkbookToCsv(args(0), Path.ChangeExtension(args(0), ".csv"))
        Else
            HtmlToWorkbook(args(0), Path.ChangeExtension(args(0), ".xls"))
        End If
        Return 0
    End Function

    Private Sub HtmlToWorkbook(ByVal htmlPath As String, ByVal xlsPath As String)
        Dim workbook As New HSSFWorkbook()
        Dim sheet As ISheet = workbook.CreateSheet("Report")
        Dim rowIndex As Integer = 0
        For Each cells As List(Of String) In HtmlToRows(File.ReadAllText(htmlPath, Encoding.UTF8))
            Dim row As IRow = sheet.CreateRow(rowIndex)
            For i As Integer = 0 To cells.Count - 1
                Dim number As Double
                If Double.TryParse(cells(i), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
                    row.CreateCell(i).SetCellValue(number)
                Else
                    row.CreateCell(i).SetCellValue(cells(i))
                End If
            Next
            rowIndex += 1
        Next
        Using output As New FileStream(xlsPath, FileMode.Create)
            workbook.Write(output)
        End Using
    End Sub

    ''' <summary>
    ''' The rows of the innermost tables, in document order, with the text outside them as rows of one cell.
    ''' </summary>
    Private Function HtmlToRows(ByVal html As String) As List(Of List(Of String))
        Dim rows As New List(Of List(Of String))
        Dim openRows As New Stack(Of OpenRow)
        Dim openCells As New Stack(Of OpenCell)
        Dim loose As New StringBuilder()
        Dim flushLoose = Sub()
                             For Each line As String In CleanText(loose.ToString()).Split(ControlChars.Lf).Where(Function(l) l.Length > 0)
                                 rows.Add(New List(Of String) From {line})
                             Next
                             loose.Clear()
                         End Sub

        html = Regex.Replace(html, "<(head|style|script)\b.*?</\1\s*>|<!--.*?-->", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        For Each token As Match In Regex.Matches(html, "<(/?)([a-zA-Z0-9]*)[^>]*>|[^<]+")
            Dim inCell As Boolean = openCells.Count > 0 AndAlso Not openCells.Peek().HoldsTable
            If Not token.Value.StartsWith("<") Then
                Dim text As String = Regex.Replace(Net.WebUtility.HtmlDecode(token.Value), "\s+", " ")
                If inCell Then openCells.Peek().Text.Append(text) Else loose.Append(text)
                Continue For
            End If
            Dim closing As Boolean = token.Groups(1).Value = "/"
            Select Case token.Groups(2).Value.ToLowerInvariant()
                Case "table"
                    flushLoose()
                    If Not closing AndAlso inCell Then
                        loose.Append(openCells.Peek().Text.ToString())
                        flushLoose()
                        openCells.Peek().HoldsTable = True
                        If openRows.Count > 0 Then openRows.Peek().HoldsTable = True
                    End If
                Case "tr"
                    flushLoose()
                    If Not closing Then
                        openRows.Push(New OpenRow())
                    ElseIf openRows.Count > 0 Then
                        Dim row As OpenRow = openRows.Pop()
                        If Not row.HoldsTable AndAlso row.Cells.Any(Function(c) c.Length > 0) Then rows.Add(row.Cells)
                    End If
                Case "td", "th"
                    If Not closing Then
                        flushLoose()
                        openCells.Push(New OpenCell())
                    ElseIf openCells.Count > 0 Then
                        Dim cell As OpenCell = openCells.Pop()
                        If Not cell.HoldsTable AndAlso openRows.Count > 0 Then openRows.Peek().Cells.Add(CleanText(cell.Text.ToString()))
                    End If
                Case "br", "p", "div", "hr", "li", "h1", "h2", "h3", "h4", "h5", "h6"
                    If inCell Then openCells.Peek().Text.Append(vbLf) Else flushLoose()
            End Select
        Next
        flushLoose()
        Return rows
    End Function

    ''' <summary>
    ''' Trims each line and drops the empty ones.
    ''' </summary>
    Private Function CleanText(ByVal text As String) As String
        Return String.Join(vbLf, text.Split(ControlChars.Lf).Select(Function(l) l.Trim()).Where(Function(l) l.Length > 0))
    End Function

    Private Sub WorkbookToCsv(ByVal xlsPath As String, ByVal csvPath As String)
        Dim sheet As ISheet
        Using input As New FileStream(xlsPath, FileMode.Open, FileAccess.Read)
            sheet = New HSSFWorkbook(input).GetSheetAt(0)
        End Using
        Dim formatter As New DataFormatter(CultureInfo.InvariantCulture)
        Using output As New StreamWriter(csvPath, False, New UTF8Encoding(False))
            For r As Integer = sheet.FirstRowNum To sheet.LastRowNum
                Dim row As IRow = sheet.GetRow(r)
                Dim fields As New List(Of String)
                If row IsNot Nothing Then
                    For c As Integer = 0 To row.LastCellNum - 1
                        Dim field As String = If(row.GetCell(c) Is Nothing, "", formatter.FormatCellValue(row.GetCell(c)))
                        If field.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then field = """" & field.Replace("""", """""") & """"
                        fields.Add(field)
                    Next
                End If
                output.Write(String.Join(",", fields) & vbCrLf)
            Next
        End Using
    End Sub

End Module
