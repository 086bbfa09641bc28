' Shows a PDF in an embedded viewer control. The constructor applies the shared license key,
' setting PDF loads the file immediately, and Load hides the toolbar while enabling printing.
Imports System.Windows.Forms

Public Class frmPDFView

    Private m_PDF As String = Nothing

    Public Sub New()
        InitializeComponent()

        Me.pdfViewerControl.LicenseKey = EXPERT_PDF_LICENSE
    End Sub

    Public Property PDF() As String
        Get
            Return m_PDF
        End Get
        Set(ByVal value As String)
            m_PDF = value
            pdfViewerControl.LoadFile(m_PDF)
        End Set
    End Property

    Private Sub frmQuestionListPDFView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pdfViewerControl.SetShowToolbar(False)
        pdfViewerControl.CanPrint = True
    End Sub

End Class
