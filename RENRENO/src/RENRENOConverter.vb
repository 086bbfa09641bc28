Imports System.Threading.Tasks
Imports ExpertPdf.HtmlToPdf

''' <summary>
''' Converts an HTML string to a PDF file through the HTML to PDF engine, with header and footer
''' text on the pages. In that text "&amp;p;" stands for the page number and "&amp;P;" for the page
''' count.
''' </summary>
Public Class RENRENOConverter

    ''' <summary>
    ''' The pages a header or footer is written on.
    ''' </summary>
    Public Enum HeaderFooterPageOption
        ''' <summary>Every page.</summary>
        [Default]
    End Enum

    Private m_ConversionTimeoutSeconds As Integer = 60
    Private m_Headers As New List(Of String)
    Private m_Footers As New List(Of String)

    ''' <summary>
    ''' A conversion still running after this many seconds counts as failed.
    ''' </summary>
    Public Property ConversionTimeoutSeconds() As Integer
        Get
            Return m_ConversionTimeoutSeconds
        End Get
        Set(ByVal value As Integer)
            m_ConversionTimeoutSeconds = value
        End Set
    End Property

    Public Sub AddHeader(ByVal text As String, ByVal pageOption As HeaderFooterPageOption)
        m_Headers.Add(text)
    End Sub

    Public Sub AddFooter(ByVal text As String, ByVal pageOption As HeaderFooterPageOption)
        m_Footers.Add(text)
    End Sub

    ''' <summary>
    ''' Writes the PDF of html to pdfPath, creating its folder. Returns False when the conversion
    ''' fails or runs past ConversionTimeoutSeconds.
    ''' </summary>
    Public Function GeneratePDF(ByVal html As String, ByVal pdfPath As String) As Boolean

        Dim converter As New PdfConverter
        converter.LicenseKey = My.Resources.ExpertPDFLicenseKey
        converter.PdfDocumentOptions.PdfCompressionLevel = PdfCompressionLevel.Normal
        converter.PdfDocumentOptions.GenerateSelectablePdf = True
        converter.PdfDocumentOptions.ShowHeader = m_Headers.Count > 0
        converter.PdfHeaderOptions.Text = String.Join("   ", m_Headers)
        converter.PdfDocumentOptions.ShowFooter = m_Footers.Count > 0
        converter.PdfFooterOptions.Text = String.Join("   ", m_Footers)

        Try
            Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(pdfPath))
            If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)
            Dim conversion As Task = Task.Run(Sub() converter.SavePdfFromHtmlStringToFile(html, pdfPath))
            Return conversion.Wait(TimeSpan.FromSeconds(m_ConversionTimeoutSeconds))
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
