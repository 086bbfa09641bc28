''' <summary>
''' Wrapper class used to display a pdf document.
''' </summary>
Public Class RENRENOViewer

#Region "CONSTRUCTOR"

    ''' <summary>
    ''' Instantisiated the RENRENOViewer
    ''' </summary>
    Public Sub New()

        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent, so the viewer is added to Controls after
        ' backupWebBrowser and both fill the control.
        InitializePDFViewer()
        ' Gives the hidden browser a blank document before any fallback HTML is assigned.
        backupWebBrowser.Navigate("about:blank")
        ' Under Mono the browser has no Document, and there is nothing to clear.
        backupWebBrowser.Document?.Write(String.Empty)

    End Sub

#End Region

#Region "VARIABLES"

    ''' <summary>
    ''' PDF Viewer User Control
    ''' </summary>
    Private m_PDFViewerControl As PdfViewer4WinNet.PdfViewer = Nothing
    ''' <summary>
    ''' Convert to pdf to display failed, use backup browser
    ''' </summary>
    Private m_BackupBrowserEnabled As Boolean = False
    ''' <summary>
    ''' Currently using backupBrowser
    ''' </summary>
    Private m_UsingBackupBrowser As Boolean = False
    ' Set when the backup browser has finished loading the HTML last given to it.
    Private m_BackupLoaded As Boolean = False
    ''' <summary>
    ''' GenerateBrowser a report, no response will reset the browser to the default state
    ''' 60 seconds is default due to 26 seconds roughly
    ''' </summary>
    Private m_ConversionTimeoutSeconds As Integer = 60
    ''' <summary>
    ''' Private class to track and execute tasks
    ''' </summary>
    Private m_BackupPrintTask As PrintTask = Nothing

#End Region

#Region "INITIALIZATION"

    ''' <summary>
    ''' Initializes PDF viewer.
    ''' </summary>
    Public Sub InitializePDFViewer()

        ' If the viewer cannot be constructed, m_PDFViewerControl stays Nothing; every member
        ' below checks for that instead of throwing.
        Try
            m_PDFViewerControl = New PdfViewer4WinNet.PdfViewer
        Catch ex As Exception
            'Control Will Not Display a PDF
            m_PDFViewerControl = Nothing
            Exit Sub
        End Try

        m_PDFViewerControl.Dock = DockStyle.Fill
        ' Hidden until a load succeeds; only LoadPDF makes it visible.
        m_PDFViewerControl.Visible = False
        Me.Controls.Add(m_PDFViewerControl)
        m_PDFViewerControl.LicenseKey = My.Resources.ExpertPDFLicenseKey
        m_PDFViewerControl.ShowToolbarMode = PdfViewer4WinNet.ShowToolbarMode.Show
        m_PDFViewerControl.ShowNavigationPanel = True

    End Sub

#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' If the pdfviewer was initialized correctly
    ''' </summary>
    Public ReadOnly Property CanDisplayPDF() As Boolean
        Get
            ' False means constructing the viewer failed.
            Return Not IsNothing(m_PDFViewerControl)
        End Get
    End Property

    ''' <summary>
    ''' Shows/Hides the toolbar 
    ''' </summary>
    Public Property ShowToolbar() As Boolean
        Get
            If IsNothing(m_PDFViewerControl) Then
                Return False
            End If
            ' Any toolbar mode other than Show reads as False.
            Return m_PDFViewerControl.ShowToolbarMode = PdfViewer4WinNet.ShowToolbarMode.Show
        End Get
        Set(ByVal value As Boolean)
            If Not IsNothing(m_PDFViewerControl) Then
                If value Then
                    m_PDFViewerControl.ShowToolbarMode = PdfViewer4WinNet.ShowToolbarMode.Show
                Else
                    m_PDFViewerControl.ShowToolbarMode = PdfViewer4WinNet.ShowToolbarMode.Hide
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the flag to show the bookmark pane
    ''' </summary>
    Public Property ShowBookmarkPane() As Boolean
        Get
            If IsNothing(m_PDFViewerControl) Then
                Return False
            End If
            Return m_PDFViewerControl.ShowNavigationPanel
        End Get
        Set(ByVal value As Boolean)
            If Not IsNothing(m_PDFViewerControl) Then
                m_PDFViewerControl.ShowNavigationPanel = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the zero based page that is currently being displayed
    ''' </summary>
    Public Property CurrentPage() As Integer
        Get
            If IsNothing(m_PDFViewerControl) Then
                ' -1 means there is no viewer, not a page number.
                Return -1
            End If
            Return m_PDFViewerControl.CurrentPage
        End Get
        Set(ByVal Value As Integer)
            If Not IsNothing(m_PDFViewerControl) Then
                m_PDFViewerControl.SetCurrentPage(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the zoom percentage
    ''' </summary>
    Public Property ZoomPercentage() As Single
        Get
            If IsNothing(m_PDFViewerControl) Then
                ' -1 means there is no viewer; the setter ignores negative values, so -1 cannot be
                ' written back.
                Return -1
            End If
            Return m_PDFViewerControl.ZoomPercentage
        End Get
        Set(ByVal value As Single)
            If Not IsNothing(m_PDFViewerControl) AndAlso value >= 0 Then
                m_PDFViewerControl.SetZoom(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the pdf document page layout mode
    ''' </summary>
    Public Property PageLayout() As PdfViewer4WinNet.PageLayoutMode
        Get
            If IsNothing(m_PDFViewerControl) Then
                ' With no viewer this default is indistinguishable from a real SinglePage setting.
                Return PdfViewer4WinNet.PageLayoutMode.SinglePage
            End If
            Return m_PDFViewerControl.PageLayoutMode
        End Get
        Set(ByVal value As PdfViewer4WinNet.PageLayoutMode)
            If Not IsNothing(m_PDFViewerControl) Then
                m_PDFViewerControl.PageLayoutMode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' 60 second default
    ''' </summary>
    Public Property ConversionTimeoutSeconds() As Integer
        Get
            Return m_ConversionTimeoutSeconds
        End Get
        Set(ByVal value As Integer)
            ' No range check here; the value is copied onto the converter on every CreatePDF call.
            m_ConversionTimeoutSeconds = value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets whether to use a backup browser when a report could not be converted
    ''' </summary>
    Public Property BackupBrowserEnabled() As Boolean
        Get
            Return m_BackupBrowserEnabled
        End Get
        Set(ByVal value As Boolean)
            m_BackupBrowserEnabled = value
        End Set
    End Property

#End Region

#Region "PUBLIC METHODS"

    ''' <summary>
    ''' Default method used to load a pdf into the control
    ''' </summary>
    Public Function LoadPDF(ByVal pdfPath As String, Optional ByVal namedDestination As String = Nothing) As Boolean

        Dim success As Boolean = False

        ' Both views are hidden before the path is checked, so a null or empty path leaves the
        ' control blank.
        ResetControl()


        If String.IsNullOrEmpty(pdfPath) Then
            Return False
        End If

        Dim pdfStream As IO.FileStream = Nothing
        Try
            ' A missing or unreadable file throws here and becomes a False result.
            pdfStream = IO.File.OpenRead(pdfPath)
            success = LoadPDF(pdfStream, namedDestination)
        Catch ex As Exception
            success = False
        Finally
            ' The file is closed once the stream overload returns, whatever its result.
            If Not IsNothing(pdfStream) Then
                pdfStream.Close()
                pdfStream.Dispose()
            End If
        End Try

        Return success

    End Function

    ''' <summary>
    ''' Loads a pdf document from a stream into the viewer
    ''' </summary>
    Public Function LoadPDF(ByVal pdfStream As IO.Stream, Optional ByVal namedDestination As String = Nothing) As Boolean

        ResetControl()

        If IsNothing(m_PDFViewerControl) Then
            ' Only the missing viewer case is reported to the user; other failures just return
            ' False.
            Common.DisplayPDFErrorMessage(Nothing)
            Return False
        End If

        If IsNothing(pdfStream) Then Return False

        Try
            If Not m_PDFViewerControl.LoadStream(pdfStream) Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

        ' An empty or null destination is ignored and the document opens at its default page.
        GoToNamedDestination(namedDestination)

        ' Shown only after LoadStream returned True.
        m_PDFViewerControl.Visible = True

        Return True

    End Function

    ''' <summary>
    ''' This method will attempt to load the pdf from an html source. If the pdf could not be created
    ''' and backup browser is enabled then the browser will be used to load the specified html
    ''' </summary>
    Public Function LoadPDFFromHTML(ByVal html As String, ByVal tempFilePath As String, Optional ByVal pdfConverter As RENRENOConverter = Nothing) As Boolean

        ResetControl()

        If String.IsNullOrEmpty(html) Then Return False

        'If we create the pdf then display it
        If CreatePDF(html, tempFilePath, pdfConverter) Then
            ' If the generated file fails to load, the backup browser is not tried.
            Return LoadPDF(tempFilePath)
        End If

        'If we created the browser then load the data
        If m_BackupBrowserEnabled AndAlso LoadInBackupBrowser(html) Then
            Return True
        End If

        'We could not generate the pdf and the back up browser failed
        Return False

    End Function

    ''' <summary>
    ''' Generates a pdf from an html source
    ''' </summary>
    ''' <param name="tempFilePath">Path to pdf file</param>
    ''' <param name="pdfConverter">Optional Converter object</param>
    ''' <returns>True if conversion was a success</returns>
    Private Function CreatePDF(ByVal html As String, ByVal tempFilePath As String, Optional ByVal pdfConverter As RENRENOConverter = Nothing) As Boolean

        If IsNothing(pdfConverter) Then
            pdfConverter = New RENRENOConverter
        End If

        ' A caller-supplied converter has its own timeout overwritten by this control's setting.
        pdfConverter.ConversionTimeoutSeconds = m_ConversionTimeoutSeconds

        Return pdfConverter.GeneratePDF(html, tempFilePath)

    End Function

    ''' <summary>
    ''' Hides the PDFViewer and backupBrowser
    ''' </summary>
    Private Sub ResetControl()

        If Not IsNothing(m_PDFViewerControl) Then m_PDFViewerControl.Visible = False
        ' Clearing the flag sends the next Print call back to the PDF viewer.
        backupWebBrowser.Visible = False
        m_UsingBackupBrowser = False

    End Sub

    ''' <summary>
    ''' Shows the browser control and load the html source into it
    ''' </summary>
    Private Function LoadInBackupBrowser(ByVal html As String) As Boolean

        ' The message appears every time the fallback is used, before the HTML is shown.
        CYVIRO.DradaVan.ShowForm("Cannot convert to pdf. Certain print formatting will not be possible.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")

        If Not IsNothing(m_PDFViewerControl) Then m_PDFViewerControl.Visible = False

        ' Set before the HTML is assigned so that Print routes to the browser.
        m_UsingBackupBrowser = True
        backupWebBrowser.Visible = True
        ' Assigning DocumentText raises DocumentCompleted once loading finishes; that is where
        ' queued printing happens.
        m_BackupLoaded = False
        backupWebBrowser.DocumentText = html

        Return True

    End Function

    ''' <summary>
    ''' Navigates to a Named Destination inside of the current document
    ''' </summary>
    ''' <param name="namedDestination">Case Sensitive.</param>
    Public Sub GoToNamedDestination(ByVal namedDestination As String)

        If IsNothing(m_PDFViewerControl) Then Exit Sub

        If String.IsNullOrEmpty(namedDestination) Then Exit Sub

        m_PDFViewerControl.SetNamedDest(namedDestination)

    End Sub

    ''' <summary>
    ''' Prints the current pdf in the viewer
    ''' </summary>
    Public Sub Print(Optional ByVal showPrintDialog As Boolean = True)

        If IsNothing(m_PDFViewerControl) AndAlso Not m_UsingBackupBrowser Then Exit Sub

        If Not m_UsingBackupBrowser Then
            If showPrintDialog Then
                m_PDFViewerControl.PrintWithDialog()
            Else
                m_PDFViewerControl.Print()
            End If
        ElseIf m_BackupLoaded Then
            ' The document has already loaded, so print it now.
            If showPrintDialog Then
                backupWebBrowser.ShowPrintDialog()
            Else
                backupWebBrowser.Print()
            End If
        Else
            ' Still loading; the task waits until the browser next raises DocumentCompleted.
            m_BackupPrintTask = New PrintTask
            m_BackupPrintTask.ShowPrintDialog = showPrintDialog
        End If

    End Sub

    ''' <summary>
    ''' Prints a range of pages from the pdf being displayed
    ''' </summary>
    ''' <param name="startPage">First page to print</param>
    ''' <param name="endPage">Last page to print</param>
    Public Sub Print(ByVal startPage As UInt32, ByVal endPage As UInt32)

        If IsNothing(m_PDFViewerControl) AndAlso Not m_UsingBackupBrowser Then Exit Sub

        If Not m_UsingBackupBrowser Then
            ' CInt throws OverflowException for page numbers above Integer.MaxValue, e.g.
            ' 3000000000.
            m_PDFViewerControl.PrintPages(CInt(startPage), CInt(endPage))
        Else
            ' The page range is dropped in browser mode, and the print dialog is shown.
            Print()
        End If

    End Sub

#End Region

#Region "EVENTS"

    ''' <summary>
    ''' Event fired when browser is done loading the html string and we are ready to print
    ''' </summary>
    Private Sub backupWebBrowser_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles backupWebBrowser.DocumentCompleted
        m_BackupLoaded = True
        ' Completions with no queued task, including the initial blank page and plain fallback
        ' display, print nothing.
        If IsNothing(m_BackupPrintTask) Then Exit Sub

        If (m_BackupPrintTask.ShowPrintDialog) Then
            backupWebBrowser.ShowPrintDialog()
        Else
            backupWebBrowser.Print()
        End If

        ' Cleared so later document loads do not print again; each task prints once.
        m_BackupPrintTask = Nothing
    End Sub

#End Region

#Region "PRINT TASK DEFINITION"

    ''' <summary>
    ''' Class used to track what to do with the backup web browser
    ''' </summary>
    Private Class PrintTask

        Private _ShowPrintDialog As Boolean

        Public Sub New()
            ' Defaults to True, so a task that never sets this shows the dialog.
            Me.ShowPrintDialog = True
        End Sub

        Public Property ShowPrintDialog() As Boolean
            Get
                Return _ShowPrintDialog
            End Get
            Set(ByVal value As Boolean)
                _ShowPrintDialog = value
            End Set
        End Property

    End Class

#End Region

End Class
