' Menu-bar handlers that connect PowerPoint to another process over a named pipe. Most of them
' build a TTMessage with g_oPipeClient.CreateMessage and pass it to frmTPActivity.ShowPhoenixForm,
' which returns a response or Nothing. The response is then applied locally, for example by
' reloading g_oSettings, updating courses or opening presentations. The standards path serialises
' the active presentation's question slides into a TTSession. It then reloads the returned XML
' into that same session and writes each question back to its slide by GUID. Handlers that open
' local dialogs lower the question settings pane's TopMost first and restore it afterwards.
Imports System.IO

Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Office = Microsoft.Office.Core

Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTNamedPipe.Messages
Imports Lorvonia.TTSessionLibrary
Imports CYVIRO

Module PowerPointInterface

#Region "Menu Bar Selections"

    ''' <summary>
    ''' The response's "Files" value is a CRLF-separated list of paths, and each one is opened by
    ''' its extension. Errors are swallowed per file, so one bad path does not stop the rest.
    ''' FetchCourseInfo runs even when the response is Nothing or empty.
    ''' </summary>
    Public Sub ContinueSession()
        Dim oRequest As TTMessage = g_oPipeClient.CreateMessage(ClientMessages.ContinueSession)
        If g_oSettings.IncludePPPresentation Then oRequest.Value("Files") = PrepPolledPresentations()

        Dim oModPres As PowerPoint.Presentation
        Dim oResponse As TTMessage = frmTPActivity.ShowPhoenixForm(oRequest)
        ' A Nothing response or an empty "Files" value skips the whole reopen loop.
        If oResponse IsNot Nothing AndAlso oResponse.Value("Files").Length > 0 Then
            Dim sFiles() As String = Split(oResponse.Value("Files"), vbCrLf)
            For Each spptFile As String In sFiles
                ' Cleared on each pass so a skipped extension or a failed Open cannot register the
                ' previous file's presentation again.
                oModPres = Nothing
                Try
                    ' Lowercasing makes the extension tests case-insensitive, and the lowercased
                    ' path is what gets opened.
                    spptFile = LCase(spptFile)
                    If spptFile.EndsWith(".ppt") Then
                        ' On version 11 with no presentation open, a windowed presentation is
                        ' added and closed again before the file is opened.
                        If PowerPointVersion = 11 AndAlso PPApp.Presentations.Count = 0 Then
                            PPApp.Presentations.Add(Office.MsoTriState.msoTrue)
                            PPApp.Presentations.Item(1).Close()
                        End If
                        ' Opens read-write, titled, and with a window.
                        oModPres = PPApp.Presentations.Open(spptFile, Office.MsoTriState.msoFalse, Office.MsoTriState.msoFalse, Office.MsoTriState.msoTrue)
                    ElseIf spptFile.EndsWith(".pptx") OrElse spptFile.EndsWith(".pptm") Then
                        ' .pptx and .pptm files are opened only on versions above 11, so on
                        ' version 11 they are silently skipped.
                        If PowerPointVersion > 11 Then
                            oModPres = PPApp.Presentations.Open(spptFile, Office.MsoTriState.msoFalse, Office.MsoTriState.msoFalse, Office.MsoTriState.msoTrue)
                        End If
                    End If
                    If oModPres IsNot Nothing Then
                        AddPolledPresentation(oModPres)
                    End If
                Catch exp As Exception

                End Try
            Next
        End If
        FetchCourseInfo()
    End Sub

    Public Sub DisplayResponseWare()
        Dim oRequest As TTMessage = g_oPipeClient.CreateMessage(ClientMessages.ShowResponseWare)
        Dim oResponse As TTMessage = g_oPipeClient.GetData(oRequest, 2000)
        ' A handle of 0 means no window to bring forward. The request waits at most 2000 for the
        ' reply.
        If CInt(oResponse.Value("Handle")) <> 0 Then
            frmTPActivity.SetForegroundWindow(CType(CInt(oResponse.Value("Handle")), IntPtr))
        End If
    End Sub

    Public Sub DisplayConditionalBranching()
        Dim oForm As New frmBranchingRules

        ' Lowering TopMost keeps the pane from covering the modal dialog. After the dialog closes,
        ' the pane is redrawn for the current edit slide so rule changes show up.
        If g_frmQuestionSettingsPane IsNot Nothing AndAlso Not g_frmQuestionSettingsPane.IsDisposed Then g_frmQuestionSettingsPane.TopMost = False
        oForm.ShowDialog()
        oForm.Dispose()
        If g_frmQuestionSettingsPane IsNot Nothing AndAlso Not g_frmQuestionSettingsPane.IsDisposed Then g_frmQuestionSettingsPane.TopMost = True

        If g_frmQuestionSettingsPane IsNot Nothing AndAlso Not g_frmQuestionSettingsPane.IsDisposed Then g_frmQuestionSettingsPane.ShowTPSlide(g_oCurrentEditTPSlide)

    End Sub


    Public Sub DisplayLoadList()
        Dim oRequest As TTMessage = g_oPipeClient.CreateMessage(ClientMessages.ParticipantListBrowse)
        Dim oResponse As TTMessage = frmTPActivity.ShowPhoenixForm(oRequest)
        ' The response may be Nothing when the form is cancelled, and it goes to UpdateCourses
        ' as-is.
        UpdateCourses(oResponse)
    End Sub

    Public Sub DisplayEditList()
        Dim oRequest As TTMessage = g_oPipeClient.CreateMessage(ClientMessages.EditCurrentParticipantList)
        Dim oResponse As TTMessage = frmTPActivity.ShowPhoenixForm(oRequest)
        UpdateCourses(oResponse)
    End Sub


    Public Sub DisplayRankingWizard()
        Dim oForm As New frmRankingWizard
        If oForm.ShowDialog() = DialogResult.OK Then
        End If

    End Sub

    Public Sub DisplayDemoComparison()
        Dim oForm As New frmAddDemographicComparison
        If g_frmQuestionSettingsPane IsNot Nothing AndAlso Not g_frmQuestionSettingsPane.IsDisposed Then g_frmQuestionSettingsPane.TopMost = False
        If oForm.ShowDialog() = DialogResult.OK Then
            InsertDemographicComparisonSlide(oForm.Demographic, oForm.Question, False)
        End If
        If g_frmQuestionSettingsPane IsNot Nothing AndAlso Not g_frmQuestionSettingsPane.IsDisposed Then g_frmQuestionSettingsPane.TopMost = True
    End Sub

    Public Sub DisplayComparativeLinks()
        Dim oForm As New frmAddComparativeLink
        If g_frmQuestionSettingsPane IsNot Nothing AndAlso Not g_frmQuestionSettingsPane.IsDisposed Then g_frmQuestionSettingsPane.TopMost = False
        If oForm.ShowDialog() = DialogResult.OK Then
            InsertComparativeLinkSlide(oForm.Primary, oForm.Secondary, False)
        End If
        If g_frmQuestionSettingsPane IsNot Nothing AndAlso Not g_frmQuestionSettingsPane.IsDisposed Then g_frmQuestionSettingsPane.TopMost = True
    End Sub

    Public Sub DisplayReceivers()
        Dim oRequest As TTMessage = g_oPipeClient.CreateMessage(ClientMessages.ShowReceivers)
        Dim oResponse As TTMessage = frmTPActivity.ShowPhoenixForm(oRequest)

        If Not oResponse Is Nothing Then
            g_oSettings.Load(oResponse.Value("Settings"))
        End If
    End Sub

    Public Sub DisplaySettings()
        ' Preferences can change only when no slide show window is open. Otherwise the user gets a
        ' message and nothing is sent.
        If PPApp.SlideShowWindows.Count = 0 Then
            Dim oRequest As TTMessage = g_oPipeClient.CreateMessage(ClientMessages.ShowSettings)
            Dim oResponse As TTMessage = frmTPActivity.ShowPhoenixForm(oRequest)
            If Not oResponse Is Nothing Then
                g_oSettings.Load(oResponse.Value("Settings"))
            End If
        Else
            DradaVan.ShowForm("To ensure data integrity, preferences cannot be changed during a slide show", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        End If

    End Sub

    Public Sub DisplayHelp()
        Dim oRequest As TTMessage = g_oPipeClient.CreateMessage(ClientMessages.ShowHelp)
        Dim oResponse As TTMessage = frmTPActivity.ShowPhoenixForm(oRequest)
    End Sub

    Public Sub DisplayStandards()
        Dim oRequest As TTMessage
        Dim oResponse As TTMessage

        ' Build Question List to send to Phoenix
        Dim oSession As TTSession = BuildQuestionList()
        ' Nothing means no presentation is open, so no request is made.
        If oSession Is Nothing Then Exit Sub
        oRequest = g_oPipeClient.CreateMessage(ClientMessages.ShowStandards)
        oRequest.Value("Session") = CStr(oSession.GetXMLString())

        ' Show Standard Selection Form
        oResponse = frmTPActivity.ShowPhoenixForm(oRequest)

        ' Copy standards information back into PowerPoint
        If oResponse Is Nothing Then Exit Sub
        ' The returned XML is encoded as UTF-8 and loaded into the same session. Its question
        ' GUIDs still match the slides, which lets SaveStandards find them.
        Dim oStream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(oResponse.Value("UpdatedSession")))
        oSession.Load(oStream, Nothing)

        SaveStandards(oSession)
    End Sub
    ''' <summary>
    ''' Walks the active presentation's slides from 1 to Count and copies every question slide's
    ''' question into a new session. The copy is given the slide question's GUID so it can be
    ''' matched later. For example, with five slides where slides 2 and 4 are questions, the session
    ''' holds two questions.
    ''' </summary>
    Private Function BuildQuestionList() As TTSession
        If PPApp.Presentations.Count = 0 Then Return Nothing

        Dim iCount As Int32
        Dim oPolledSlide As TPPollingSlide
        Dim oPresentation As PowerPoint.Presentation

        Dim oSession As New TTSession(TTSessionType.DraleZa)
        oPresentation = PPApp.ActivePresentation
        oSession.Name = oPresentation.Name
        For iCount = 1 To oPresentation.Slides.Count
            Dim oSlide As ITPSlide = TPSlides.LoadSlide(oPresentation.Slides.Item(iCount), False)
            If Not oSlide Is Nothing Then
                If oSlide.IsQuestionSlide Then
                    oPolledSlide = oSlide
                    oSession.ExactCopyQuestion(oPolledSlide.Question).GUID = oPolledSlide.Question.GUID
                End If
            End If
        Next

        Return oSession
    End Function

    ''' <summary>
    ''' Looks up each session question's slide by GUID. Only polling slides are updated, and
    ''' SaveSlide persists the change. Questions whose GUID matches no slide are ignored, and a
    ''' Nothing session does nothing.
    ''' </summary>
    Private Function SaveStandards(ByRef oSession As TTSession) As Object
        If Not oSession Is Nothing Then
            For Each oQuestion As TTQuestion In oSession.Questions
                Dim oSlide As ITPSlide = TPSlides.FindSlideBySlideGUID(oQuestion.GUID)
                If Not oSlide Is Nothing AndAlso oSlide.IsPollingSlide Then
                    Dim oPollSlide As TPPollingSlide = oSlide
                    oPollSlide.SetQuestion(oQuestion)
                    oPollSlide.SaveSlide()
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' The reports form is shown for its own sake, and its response is not used.
    ''' </summary>
    Public Sub DisplayReports()
        Dim oRequest As TTMessage
        Dim oResponse As TTMessage

        oRequest = g_oPipeClient.CreateMessage(ClientMessages.ShowReports)
        oResponse = frmTPActivity.ShowPhoenixForm(oRequest)
    End Sub

#End Region

End Module
