Imports ExpertPdf.HtmlToPdf
Imports System.Reflection
Imports PdfViewer4WinNet

''' <summary>
''' Form used to display the End User License Agreement.  The user can accept or decline.
''' </summary>
''' <remarks></remarks>
Public Class frmEULA
    Inherits TTForm


    'License key for the HTML to PDF converter.
    Private Const EXPERT_PDF_LICENSE As String = "YOUR-EXPERTPDF-LICENSE-KEY"

    ''' <summary>
    ''' True shows the accept/decline mode, where the user must tick the checkbox; False shows a
    ''' view-only agreement with a single Close button.
    ''' </summary>
    Private _FirstTime As Boolean = False

    Public Sub New(ByVal bFirstTime As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _FirstTime = bFirstTime

        ' Closing the window without pressing Accept therefore reports Cancel, the same result as
        ' Decline.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub frmEULA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The agreement is read from an embedded manifest resource, and the stream is handed to
        ' the browser control once the buttons are set up.
        Dim strmEULA As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CYVIRO.EULA.html")

        ' In first-time mode Accept starts disabled and only chkAccept_CheckedChanged can enable
        ' it.
        If (_FirstTime = True) Then
            btnAcceptClose.Enabled = False
            chkAccept.Checked = False
            btnAcceptClose.ButtonText = "Accept"
            btnDecline.Visible = True
            chkAccept.Visible = True
        Else
            btnAcceptClose.Enabled = True
            btnAcceptClose.ButtonText = "Close"
            btnDecline.Visible = False
            chkAccept.Visible = False
        End If

        webEula.DocumentStream = strmEULA

    End Sub

    ''' <summary>
    ''' Accept stays enabled exactly while the box is ticked, and unticking disables it again.
    ''' </summary>
    Private Sub chkAccept_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAccept.CheckedChanged
        If (chkAccept.Checked) Then
            btnAcceptClose.Enabled = True
        Else
            btnAcceptClose.Enabled = False
        End If
    End Sub

    Private Sub btnAcceptClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptClose.Click
        ' On a modal form, setting DialogResult closes it, so in view-only mode the Close button
        ' also returns OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnDecline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDecline.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Printing turns the HTML the browser is showing into a PDF in a temp folder, then prints that
    ''' file through PdfViewer.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim objPdfConverter As PdfConverter = New PdfConverter
        Dim pdfViewer1 As PdfViewer
        Try
            ' The viewer is created first, so that if it cannot be built no PDF is written before
            ' the prompt appears.
            pdfViewer1 = New PdfViewer()
        Catch ex As Exception
            'Set up form to prompt the user to download the Acrobat Reader.
            frmPDFErrorPrompt.DisplayPrompt(Me)
            Exit Sub
        End Try

        ' The folder sits under the Temp environment variable, and the file name is fixed, so each
        ' print overwrites the previous EULA.pdf.
        Dim strPrintFileDirectory As String = Environment.GetEnvironmentVariable("Temp") & "\" & _
            "Example Vendor" & "\Printing\"
        Dim strPrintFileName As String = strPrintFileDirectory & "EULA.pdf"
        ' DocumentText holds the HTML the browser loaded from the embedded resource in
        ' frmEULA_Load.
        Dim strHtml As String = webEula.DocumentText

        objPdfConverter.LicenseKey = EXPERT_PDF_LICENSE

        objPdfConverter.PdfDocumentOptions.PdfCompressionLevel = PdfCompressionLevel.Normal
        objPdfConverter.PdfDocumentOptions.GenerateSelectablePdf = True

        objPdfConverter.PdfDocumentOptions.LeftMargin = 30
        objPdfConverter.PdfDocumentOptions.RightMargin = 30
        objPdfConverter.PdfDocumentOptions.TopMargin = 18
        objPdfConverter.PdfDocumentOptions.BottomMargin = 18
        objPdfConverter.PdfDocumentOptions.ShowHeader = False

        ' Save the pdf file.
        Try
            ' The folder is created on demand, and CreateDirectory also builds any missing parent
            ' folders.
            If Not System.IO.Directory.Exists(strPrintFileDirectory) Then
                System.IO.Directory.CreateDirectory(strPrintFileDirectory)
            End If
            objPdfConverter.SavePdfFromHtmlStringToFile(strHtml, strPrintFileName)
        Catch exx As Exception
            ' A failure to create the folder or write the PDF is shown to the user, and printing
            ' stops before the viewer tries to load a file that may be missing.
            DradaVan.ShowForm(exx.Message, MsgBoxStyle.OkOnly, "DraleZa", Me)
            Exit Sub
        End Try

        'Load and Print
        pdfViewer1.LoadFile(strPrintFileName)
        ' This shows a print dialog, so the user can choose a printer or cancel.
        pdfViewer1.PrintWithDialog()

    End Sub
End Class
