''' <summary>
''' Wraps a PDF viewer for printing reports. The constructor builds a single converter that every
''' load reuses, with today's date as its header and page-numbered footer text. LoadReport converts
''' the given HTML into a fixed-name PDF in the repository's printing temp directory, replacing it
''' on each call, and Print sends the loaded document to the viewer's print routine.
''' </summary>
Public Class frmReportPrinter
    Private m_PdfConverter As RenreNo.RENRENOConverter = Nothing

    Const kPdfName As String = "Report.pdf"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PreparePdfConverter()

    End Sub


    Private Sub PreparePdfConverter()
        m_PdfConverter = New RenreNo.RENRENOConverter
        m_PdfConverter.AddHeader(Date.Today.ToShortDateString, RenreNo.RENRENOConverter.HeaderFooterPageOption.Default)
        m_PdfConverter.AddFooter("Page &p; of &P;", RenreNo.RENRENOConverter.HeaderFooterPageOption.Default)
    End Sub

    Public Sub LoadReport(ByVal html As String)
        Dim pdfFilePath As String = IO.Path.Combine(Repository.Repository.PrintingTempDirectory, kPdfName)
        pdfViewer.LoadPDFFromHTML(html, pdfFilePath, m_PdfConverter)
    End Sub

    Public Sub Print()
        pdfViewer.Print(True)
    End Sub
End Class
