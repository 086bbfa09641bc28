Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.Advanced
Imports PdfSharp.Pdf.IO
Imports Xunit

''' <summary>
''' HTML to PDF through RENRENOConverter, and the viewer's loading of PDF files.
''' </summary>
Public Class PdfTests
    Implements IDisposable

    ''' <summary>
    ''' The folder is not created beforehand, and the first test writes into a Printing subfolder,
    ''' so GeneratePDF must create the missing folders.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "RENRENO.Tests." & Guid.NewGuid().ToString("N"))

    Private Const REPORT_HTML As String = "<html><head><title>x</title><style>p {color: red}</style></head><body>" &
        "<h1>Results by Question</h1><table><tr><td>Red</td><td>33%</td></tr></table><p>Colour &amp; shade</p></body></html>"

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(m_Folder) Then Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' The text that the pages' content streams show.
    ''' </summary>
    Private Shared Function PdfText(ByVal pdfPath As String) As String
        ' Opens the file read-only in Import mode and joins each page's content streams.
        ' UnfilteredValue gives the decompressed bytes, decoded as Windows-1252 so text operators
        ' such as "(Red  33%) Tj" can be searched.
        Dim sb As New Text.StringBuilder
        Using doc As PdfDocument = PdfReader.Open(pdfPath, PdfDocumentOpenMode.Import)
            For Each page As PdfPage In doc.Pages
                For Each item As PdfItem In page.Contents.Elements
                    ' Each content element is taken to be an indirect reference to a stream
                    ' dictionary.
                    Dim stream As PdfDictionary.PdfStream = CType(CType(item, PdfReference).Value, PdfDictionary).Stream
                    sb.Append(Text.Encoding.GetEncoding(1252).GetString(stream.UnfilteredValue))
                Next
            Next
        End Using
        Return sb.ToString()
    End Function

    <Fact>
    Public Sub GeneratePDF_WritesThePagesWithTheHtmlTextHeaderAndFooter()
        Dim converter As New RENRENOConverter
        converter.AddHeader("March 1, 2024", RENRENOConverter.HeaderFooterPageOption.Default)
        ' The test expects &p; and &P; to become the page number and total pages: "Page 1 of 1"
        ' for this one-page report.
        converter.AddFooter("Page &p; of &P;", RENRENOConverter.HeaderFooterPageOption.Default)
        Dim pdfPath As String = Path.Combine(m_Folder, "Printing", "Report.pdf")

        Assert.True(converter.GeneratePDF(REPORT_HTML, pdfPath))

        Dim text As String = PdfText(pdfPath)
        Assert.Contains("(Results by Question) Tj", text)
        ' The two table cells come out as one text run, joined by two spaces.
        Assert.Contains("(Red  33%) Tj", text)
        ' The &amp; entity is decoded to a plain ampersand.
        Assert.Contains("(Colour & shade) Tj", text)
        Assert.Contains("(March 1, 2024) Tj", text)
        Assert.Contains("(Page 1 of 1) Tj", text)
        ' The contents of the style element must not be drawn as text.
        Assert.DoesNotContain("color: red", text)
    End Sub

    <Fact>
    Public Sub GeneratePDF_ReportsFailure_WhenTheFileCannotBeWritten()
        ' The folder is created first, so the target path names an existing folder.
        Directory.CreateDirectory(m_Folder)
        ' The target is a folder, so no file can be written there.
        Assert.False(New RENRENOConverter().GeneratePDF(REPORT_HTML, m_Folder))
    End Sub

    <Fact>
    Public Sub Viewer_LoadsAPdfAtANamedDestination_AndFailsOnAMissingOrNonPdfFile()
        Dim pdfPath As String = Path.Combine(m_Folder, "Help.pdf")
        Assert.True(New RENRENOConverter().GeneratePDF(REPORT_HTML, pdfPath))
        Dim textPath As String = Path.Combine(m_Folder, "notes.txt")
        File.WriteAllText(textPath, "not a pdf")

        RunSta(Sub()
                   Using viewer As New RENRENOViewer
                       ' LoadPDF reports failure by returning False, not by throwing, for a
                       ' missing file and for a file that is not a PDF.
                       Assert.True(viewer.CanDisplayPDF)
                       Assert.True(viewer.LoadPDF(pdfPath, "Reporting"))
                       Assert.False(viewer.LoadPDF(Path.Combine(m_Folder, "missing.pdf"), "Reporting"))
                       Assert.False(viewer.LoadPDF(textPath))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub Viewer_LoadPDFFromHTML_ConvertsAndShowsTheReport()
        Dim pdfPath As String = Path.Combine(m_Folder, "Report.pdf")
        RunSta(Sub()
                   Using viewer As New RENRENOViewer
                       Dim converter As New RENRENOConverter
                       converter.AddFooter("Page &p; of &P;", RENRENOConverter.HeaderFooterPageOption.Default)
                       ' The PDF is written to pdfPath with the given converter; the file is
                       ' checked after RunSta returns, by which time every open form has been
                       ' disposed.
                       Assert.True(viewer.LoadPDFFromHTML(REPORT_HTML, pdfPath, converter))
                   End Using
               End Sub)
        Assert.Contains("(Results by Question) Tj", PdfText(pdfPath))
    End Sub

End Class
