' Stand-in for the ExpertPdf HTML to PDF converter (ExpertPdf.HtmlToPdf), which can't be had here.
' It renders no HTML: it writes the HTML's text, line by line and wrapped to the page, to a real PDF
' through PDFsharp, with the margins, header and footer the caller sets. Only the members the
' project calls are here.
Imports System.Text.RegularExpressions
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace ExpertPdf.HtmlToPdf

    Public Enum PdfCompressionLevel
        Normal
    End Enum

    Public Class PdfDocumentOptions
        Public Property PdfCompressionLevel As PdfCompressionLevel = PdfCompressionLevel.Normal
        Public Property GenerateSelectablePdf As Boolean = True
        Public Property LeftMargin As Integer = 36
        Public Property RightMargin As Integer = 36
        Public Property TopMargin As Integer = 36
        Public Property BottomMargin As Integer = 36
        Public Property ShowHeader As Boolean = False
        Public Property ShowFooter As Boolean = False
    End Class

    ''' <summary>
    ''' Header or footer text; "&amp;p;" becomes the page number and "&amp;P;" the page count.
    ''' </summary>
    Public Class PdfHeaderFooterOptions
        Public Property Text As String = ""
    End Class

    Public Class PdfConverter

        Private Const FONT_SIZE As Double = 10

        Public Property LicenseKey As String
        Public ReadOnly Property PdfDocumentOptions As New PdfDocumentOptions
        Public ReadOnly Property PdfHeaderOptions As New PdfHeaderFooterOptions
        Public ReadOnly Property PdfFooterOptions As New PdfHeaderFooterOptions

        Public Sub SavePdfFromHtmlStringToFile(ByVal htmlString As String, ByVal outFile As String)
            Dim opts As PdfDocumentOptions = Me.PdfDocumentOptions
            Dim font As XFont = GetFont()
            Dim document As New PdfDocument()
            document.Options.CompressContentStreams = True

            ' Letter size, in points.
            Dim pageWidth As Double = 612, pageHeight As Double = 792
            Dim lineHeight As Double = FONT_SIZE * 1.4
            Dim top As Double = opts.TopMargin + If(opts.ShowHeader, lineHeight * 2, 0)
            Dim bottom As Double = pageHeight - opts.BottomMargin - If(opts.ShowFooter, lineHeight * 2, 0)
            Dim width As Double = pageWidth - opts.LeftMargin - opts.RightMargin
            Dim linesPerPage As Integer = Math.Max(1, CInt(Math.Floor((bottom - top) / lineHeight)))

            ' Wrap first, so the page count is known before any header or footer is written.
            Dim lines As New List(Of String)
            Using measure As XGraphics = XGraphics.CreateMeasureContext(New XSize(pageWidth, pageHeight), XGraphicsUnit.Point, XPageDirection.Downwards)
                For Each textLine As String In HtmlToLines(htmlString)
                    WrapLine(measure, font, textLine, width, lines)
                Next
            End Using
            Dim pageCount As Integer = Math.Max(1, CInt(Math.Ceiling(lines.Count / linesPerPage)))

            For pageIndex As Integer = 0 To pageCount - 1
                Dim page As PdfPage = document.AddPage()
                page.Width = XUnit.FromPoint(pageWidth)
                page.Height = XUnit.FromPoint(pageHeight)
                Using gfx As XGraphics = XGraphics.FromPdfPage(page)
                    If opts.ShowHeader Then DrawPageText(gfx, font, PdfHeaderOptions.Text, pageIndex + 1, pageCount, opts.LeftMargin, opts.TopMargin)
                    If opts.ShowFooter Then DrawPageText(gfx, font, PdfFooterOptions.Text, pageIndex + 1, pageCount, opts.LeftMargin, pageHeight - opts.BottomMargin - lineHeight)
                    For i As Integer = 0 To linesPerPage - 1
                        Dim lineIndex As Integer = pageIndex * linesPerPage + i
                        If lineIndex >= lines.Count Then Exit For
                        gfx.DrawString(lines(lineIndex), font, XBrushes.Black, New XPoint(opts.LeftMargin, top + i * lineHeight), XStringFormats.TopLeft)
                    Next
                End Using
            Next

            document.Save(outFile)
        End Sub

        Private Shared Sub DrawPageText(ByVal gfx As XGraphics, ByVal font As XFont, ByVal text As String, ByVal page As Integer, ByVal pageCount As Integer, ByVal x As Double, ByVal y As Double)
            If String.IsNullOrEmpty(text) Then Exit Sub
            text = text.Replace("&p;", page.ToString()).Replace("&P;", pageCount.ToString())
            gfx.DrawString(text, font, XBrushes.Black, New XPoint(x, y), XStringFormats.TopLeft)
        End Sub

        ''' <summary>
        ''' The text of the HTML, one entry per block (paragraph, heading, row, line break); script,
        ''' style and head content are dropped.
        ''' </summary>
        Friend Shared Function HtmlToLines(ByVal html As String) As IEnumerable(Of String)
            If html Is Nothing Then html = ""
            Dim s As String = Regex.Replace(html, "<(script|style|head)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            s = Regex.Replace(s, "<!--.*?-->", "", RegexOptions.Singleline)
            s = Regex.Replace(s, "\s+", " ")
            s = Regex.Replace(s, "<(br|/p|p|/div|/h[1-6]|/tr|/li|/table|hr)\b[^>]*>", vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "</t[dh]\s*>", "  ", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            s = System.Net.WebUtility.HtmlDecode(s)
            Return s.Split(ControlChars.Lf).Select(Function(l) l.Trim()).Where(Function(l) l.Length > 0).ToList()
        End Function

        Private Shared Sub WrapLine(ByVal measure As XGraphics, ByVal font As XFont, ByVal text As String, ByVal width As Double, ByVal lines As List(Of String))
            Dim current As String = ""
            For Each word As String In text.Split(" "c)
                Dim candidate As String = If(current.Length = 0, word, current & " " & word)
                If current.Length > 0 AndAlso measure.MeasureString(candidate, font).Width > width Then
                    lines.Add(current)
                    current = word
                Else
                    current = candidate
                End If
            Next
            If current.Length > 0 Then lines.Add(current)
        End Sub

        Private Shared Function GetFont() As XFont
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New PackageFontResolver()
            Return New XFont(PackageFontResolver.FACE_NAME, FONT_SIZE)
        End Function

    End Class

    ''' <summary>
    ''' Gives PDFsharp the sans-serif face that its package ships (PdfSharp.WPFonts), for every
    ''' family, so the output does not depend on the machine's fonts.
    ''' </summary>
    Friend Class PackageFontResolver
        Implements IFontResolver

        Friend Const FACE_NAME As String = "PageText"

        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(FACE_NAME)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return PdfSharp.WPFonts.FontDataHelper.SegoeWP
        End Function

    End Class

End Namespace
