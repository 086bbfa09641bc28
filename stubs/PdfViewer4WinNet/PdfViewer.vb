' Stand-in for the PdfViewer4WinNet PDF viewer control, which can't be had here. It renders no
' pages: it opens the PDF with PDFsharp (so a file that is no PDF fails to load), keeps the page
' count, page, zoom and layout the caller sets, and shows a line naming the document. Printing
' prints nothing. Only the members the project calls are here.
Imports System.IO
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace PdfViewer4WinNet

    Public Enum ShowToolbarMode
        Show
        Hide
        Off
    End Enum

    Public Enum PageLayoutMode
        SinglePage
        One_Page = SinglePage
    End Enum

    Public Class PdfViewer
        Inherits UserControl

        Private ReadOnly lblDocument As New Label
        Private iPageCount As Integer
        Private iCurrentPage As Integer

        Public Sub New()
            lblDocument.Dock = DockStyle.Fill
            lblDocument.TextAlign = ContentAlignment.MiddleCenter
            Me.Controls.Add(lblDocument)
        End Sub

        Public Property LicenseKey As String
        Public Property OpenPassword As String = ""
        Public Property ShowToolbarMode As ShowToolbarMode = ShowToolbarMode.Show
        Public Property ShowNavigationPanel As Boolean
        Public Property PageLayoutMode As PageLayoutMode = PageLayoutMode.SinglePage
        Public Property ZoomPercentage As Single = -1
        Public Property CanPrint As Boolean = True

        ''' <summary>Zero based.</summary>
        Public ReadOnly Property CurrentPage As Integer
            Get
                Return iCurrentPage
            End Get
        End Property

        ''' <summary>
        ''' Reads a PDF from the stream; False when it is no PDF that can be opened.
        ''' </summary>
        Public Function LoadStream(ByVal pdfStream As Stream) As Boolean
            Try
                Dim oCopy As New MemoryStream()
                pdfStream.CopyTo(oCopy)
                oCopy.Position = 0
                Using oDocument As PdfDocument = PdfReader.Open(oCopy, PdfDocumentOpenMode.Import)
                    iPageCount = oDocument.PageCount
                End Using
            Catch ex As Exception
                iPageCount = 0
                lblDocument.Text = ""
                Return False
            End Try
            iCurrentPage = 0
            lblDocument.Text = "PDF document, " & iPageCount & " page(s)"
            Return True
        End Function

        Public Function LoadFile(ByVal fileName As String) As Boolean
            Using oFile As FileStream = File.OpenRead(fileName)
                Return LoadStream(oFile)
            End Using
        End Function

        ' No pages are shown, so there is no place to move to.
        Public Sub SetNamedDest(ByVal name As String)
        End Sub

        Public Sub SetCurrentPage(ByVal page As Integer)
            If page >= 0 AndAlso page < iPageCount Then iCurrentPage = page
        End Sub

        Public Sub SetZoom(ByVal percent As Single)
            ZoomPercentage = percent
        End Sub

        Public Sub SetShowToolbar(ByVal show As Boolean)
            ShowToolbarMode = If(show, ShowToolbarMode.Show, ShowToolbarMode.Hide)
        End Sub

        ' No renderer: the print calls print nothing.
        Public Sub Print()
        End Sub

        Public Sub PrintWithDialog()
        End Sub

        Public Sub PrintPages(ByVal startPage As Integer, ByVal endPage As Integer)
        End Sub

    End Class

End Namespace
