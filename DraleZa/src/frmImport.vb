' Imports a question list file into the active PowerPoint presentation as polling slides, and
' shows progress in a modal form. ImportQuestionList or BrowseForQuestionList opens the form, and
' its Load handler starts a one-shot timer whose tick runs Import, so the work begins after the
' dialog is up. Import loads a TTSession through CreateQuestionList, which picks a loader by file
' extension and may unpack archive entries into the working folder. It then inserts one slide per
' question through TPSlides. Question and answer HTML is normalised to XHTML and walked node by
' node into PowerPoint text ranges, and formatting is applied afterwards from a queue of character
' offsets.
Imports System.IO
Imports System.Xml
Imports Lorvonia.TTSessionLibrary
Imports DraleZa.ControlModule
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Sgml

Public Class frmImport
    ''' <summary>
    ''' Path of the file to import. ImportQuestionList sets it before showing the dialog, and Import
    ''' reads it when the timer fires.
    ''' </summary>
    Dim sQuestionListFile As String
    ''' <summary>
    ''' Set by the cancel button. Import checks it near the end of each question's processing and
    ''' closes the form when it is True.
    ''' </summary>
    Dim bCancel As Boolean = False
    ''' <summary>
    ''' Becomes True when Import has finished or failed. Only then does the cancel button close the
    ''' form instead of just raising bCancel.
    ''' </summary>
    Dim bDone As Boolean = False
    ''' <summary>
    ''' Position of the last slide that InsertSlideByCopy placed. A pasted copy goes at Index + 1,
    ''' so Index must follow the presentation's slide numbering.
    ''' </summary>
    Dim Index As Integer = 0
    ''' <summary>
    ''' Ends with a backslash because callers append file names to it directly, as in sWorkingPath
    ''' &amp; "TPSession.xml". Archive entries are extracted here, and Import reads question images
    ''' from this folder.
    ''' </summary>
    Friend m_oRepositoryWorkingQuestionListPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TTRepository\WorkingQuestionList\"

    ''' <summary>
    ''' Slide that InsertQuestionImage and InsertAnswerImage add pictures to. Import sets it before
    ''' filling each slide.
    ''' </summary>
    Private oCurrentSlide As PowerPoint.Slide
    ''' <summary>
    ''' Formatting runs collected while text is inserted. ParseHTML clears it at the start and
    ''' applies it once all text of that call is in place.
    ''' </summary>
    Private oQueue As New Queue(Of TextEffect)
    ''' <summary>
    ''' True while answer HTML is parsed. List markup then separates items with four spaces instead
    ''' of a line feed, so an answer stays on one line.
    ''' </summary>
    Private bAnswerHTML As Boolean = False
    ''' <summary>
    ''' Stored slides keyed by slide type. When a type is present, InsertSlideByCopy pastes the
    ''' stored slide instead of building a new one.
    ''' </summary>
    Private oSlideCopy As New SortedList(Of ITPSlide.TPSlideType, Object)

    Private oTemplate As PowerPoint.Master

    ''' <summary>
    ''' Returns silently when the file is missing. Otherwise the dialog's Load and timer start the
    ''' import, and ShowDialog blocks until Import or the user closes the form.
    ''' </summary>
    Public Shared Sub ImportQuestionList(ByVal sQuestionListFile As String)
        If Not (File.Exists(sQuestionListFile)) Then
            Exit Sub
        End If

        Dim oForm As New frmImport
        oForm.TopMost = True

        oForm.sQuestionListFile = sQuestionListFile
        oForm.ShowDialog()

        oForm.Close()

    End Sub

    ''' <summary>
    ''' The extension, compared in upper case, picks the loader. An unknown extension, or any loader
    ''' returning Nothing, ends in the incompatible-data message and a Nothing result. On success
    ''' the list keeps the source path as FileName but is marked with the .tpqx extension and
    ''' pointed at the working folder, where extracted images live.
    ''' </summary>
    Private Function CreateQuestionList(ByVal sFile As String) As TTSession

        Dim oList As TTSession = Nothing


        Dim sWorkingPath As String = m_oRepositoryWorkingQuestionListPath

        If Not (File.Exists(sFile)) Then
            CYVIRO.DradaVan.ShowForm("File does not exist at specified location.", MsgBoxStyle.OkOnly, "File does not exist", Nothing, "OK")
            Return Nothing
        End If

        Dim sXML As String
        Dim oXMLDoc As XmlDocument

        ' Takes the text from the last dot, so "quiz.v2.tpq" gives ".TPQ".
        Select Case UCase(sFile.Substring(sFile.LastIndexOf(".")))
            Case ".TPQX"
                'self-describing format
                oList = FileControl.LoadQuestionListFile(sFile, sWorkingPath)
            Case ".TQZ"
                oList = LoadQuestionPointFile(sFile, sWorkingPath)

            Case ".TPQ"
                'XML list format
                Dim bLoadedFromSession As Boolean = False
                sXML = File.ReadAllText(sFile)

                oXMLDoc = New XmlDocument
                ' A .tpq that does not parse as XML is tried as a zip archive. All entries are
                ' extracted to the working folder, and TPSession.xml is read from the archive in
                ' memory.
                Try
                    oXMLDoc.LoadXml(sXML)
                Catch ex As Exception
                    'check if this is a session file with an embedded TPQ
                    Dim oZip As New Chilkat.Zip()

                    oZip.UnlockComponent("CHILKAT_UNLOCK_CODE")
                    oZip.OpenZip(sFile)
                    ExtractZipEntries(oZip, sWorkingPath)

                    Dim oEntry As Chilkat.ZipEntry
                    oEntry = oZip.GetEntryByName("TPSession.xml")
                    If oEntry IsNot Nothing Then
                        Dim oBuf() As Byte
                        oBuf = oEntry.Inflate()
                        oXMLDoc = New XmlDocument
                        oXMLDoc.Load(New MemoryStream(oBuf))
                        bLoadedFromSession = True

                        ' The extracted copy of TPSession.xml is removed because the document was
                        ' already read from the inflated bytes.
                        Common.DeleteIfExists(sWorkingPath & "TPSession.xml")
                    End If

                    oZip.CloseZip()
                    oZip.Dispose()
                    oZip = Nothing
                End Try

                Dim oTPQImport As New Lorvonia.TTCore.TTImport.TTImportTPQ

                ' Lists embedded in a session document go through a separate loader method.
                If bLoadedFromSession Then
                    oList = oTPQImport.LoadQuestionListXMLFromSession(oXMLDoc)
                Else
                    oList = oTPQImport.LoadQuestionListXML(oXMLDoc)
                End If

            Case ".TKY"
                sXML = File.ReadAllText(sFile)

                oXMLDoc = New XmlDocument
                ' A parse failure is ignored here, and the answer key loader still runs.
                Try
                    oXMLDoc.LoadXml(sXML)

                Catch ex As Exception
                End Try


                If Not oXMLDoc Is Nothing Then
                    Dim oTKYImport As New Lorvonia.TTCore.TTImport.TTImportTKY

                    oList = oTKYImport.LoadAnswerKeyXML(oXMLDoc, Nothing)

                End If

        End Select


        If oList Is Nothing Then
            CYVIRO.DradaVan.ShowForm("The selected file contains data that is not compatible with DraleZa and cannot be loaded.", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Return Nothing
        End If

        oList.FileName = sFile
        oList.Extension = ".tpqx"
        oList.Name = oList.PlainFileName
        oList.WorkingDirectory = sWorkingPath

        Return oList

    End Function

    ''' <summary>
    ''' Reads a .tqz archive. Every entry is extracted to WorkingPath so images referenced by
    ''' questions can be found there, and QuestionData.xml is parsed from memory. Returns Nothing
    ''' for another extension, a missing QuestionData.xml, or a root or type that is not handled.
    ''' </summary>
    Private Function LoadQuestionPointFile(ByVal sFile As String, ByVal WorkingPath As String) As TTSession

        Dim psHashValue As String = ""
        Dim oSession As TTSession = Nothing

        If Not sFile.EndsWith(".tqz", StringComparison.OrdinalIgnoreCase) Then Return Nothing


        Dim oXMLDoc As XmlDocument = Nothing

        Dim oZip As New Chilkat.Zip()

        oZip.UnlockComponent("CHILKAT_UNLOCK_CODE")
        oZip.OpenZip(sFile)
        ' Extraction happens before the data entry is read, so an extracted copy of
        ' QuestionData.xml exists on disk and is deleted below once parsed.
        ExtractZipEntries(oZip, WorkingPath)

        Dim oEntry As Chilkat.ZipEntry
        oEntry = oZip.GetEntryByName("QuestionData.xml")
        If oEntry IsNot Nothing Then
            Dim oBuf() As Byte
            oBuf = oEntry.Inflate()
            oXMLDoc = New XmlDocument
            oXMLDoc.Load(New MemoryStream(oBuf))

            ' Only a "securefile" root whose type attribute is "DraleZa Question File" is
            ' decrypted. Any other root or type leaves oSession Nothing, and the caller reports
            ' incompatible data.
            Dim oSecureFileNode As XmlElement = oXMLDoc.SelectSingleNode("securefile")

            If Not oSecureFileNode Is Nothing Then
                Dim sFileType As String = oSecureFileNode.Attributes("type").Value
                Select Case sFileType
                    Case "DraleZa Question File"
                        'this is a DraleZa Question Point file
                        Dim oImportTQZ As New Lorvonia.TTCore.TTImport.TTImportTQZ

                        ' The decrypted text replaces the wrapper document, so the list is loaded
                        ' from the inner XML. Without a key (018 refuses) the list stays unloaded
                        ' and the caller reports incompatible data.
                        Try
                            oXMLDoc.LoadXml(oImportTQZ.DecryptSecureFile(oSecureFileNode.InnerText))

                            oSession = oImportTQZ.LoadQuestionListXML(oXMLDoc)
                        Catch ex As NotSupportedException
                        End Try

                End Select
            End If


            Common.DeleteIfExists(WorkingPath & "QuestionData.xml")
        End If

        ' The archive is closed whether or not the data entry was found.
        oZip.CloseZip()
        oZip.Dispose()
        oZip = Nothing

        If Not oSession Is Nothing Then
            ' The session is given the folder that now holds the extracted files.
            oSession.WorkingDirectory = WorkingPath
        End If

        Return oSession
    End Function

    ''' <summary>
    ''' Extracts each entry of the archive into sBasePath, but only when the entry's resolved full
    ''' path stays inside that folder. For base "C:\W\", an entry named "img\a.png" resolves to
    ''' "C:\W\img\a.png" and is extracted, while "..\a.png" resolves to "C:\a.png" and is skipped.
    ''' An entry that throws is skipped and the rest still extract.
    ''' </summary>
    Private Sub ExtractZipEntries(ByVal oZip As Chilkat.Zip, ByVal sBasePath As String)
        Dim sBaseFull As String = Path.GetFullPath(If(String.IsNullOrEmpty(sBasePath), ".", sBasePath))
        ' The trailing separator keeps the prefix test from accepting a sibling folder such as
        ' "C:\W2\" for base "C:\W".
        If Not sBaseFull.EndsWith(Path.DirectorySeparatorChar.ToString()) Then sBaseFull &= Path.DirectorySeparatorChar

        For i As Integer = 0 To oZip.NumEntries - 1
            Dim oEntry As Chilkat.ZipEntry = oZip.GetEntryByIndex(i)
            If oEntry Is Nothing Then Continue For
            Try
                Dim sTarget As String = Path.GetFullPath(Path.Combine(sBaseFull, oEntry.FileName))
                If sTarget.StartsWith(sBaseFull, StringComparison.OrdinalIgnoreCase) Then
                    oEntry.Extract(sBasePath)
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Adds a slide of the given type after position Index, returns it, and leaves Index at the new
    ''' slide's position. With a stored copy and Index 3, the copy is pasted as slide 4 and Index
    ''' becomes 4. Without a copy, slide Index is selected before the TPSlides insert method runs,
    ''' and Index is read back from the new slide. iAnswerCount is only used for multiple choice and
    ''' the two assignment types.
    ''' </summary>
    Private Function InsertSlideByCopy(ByVal oSlideType As ITPSlide.TPSlideType, Optional ByVal iAnswerCount As Integer = 0) As TPPollingSlide
        Dim oSlide As TPPollingSlide = Nothing

        If oSlideCopy.ContainsKey(oSlideType) Then
            ' The stored object goes through the clipboard, so the clipboard's previous contents
            ' are replaced.
            Clipboard.SetDataObject(oSlideCopy(oSlideType))
            Dim oRange As PowerPoint.SlideRange = Common.PPApp.ActivePresentation.Slides.Paste(Index + 1)
            Index += 1
            Dim oPPSlide As PowerPoint.Slide = oRange(1)
            oSlide = TPSlides.LoadSlide(oPPSlide, False)
        Else
            If Index > 0 Then
                Common.PPApp.ActivePresentation.Slides(Index).Select()
            End If

            Select Case oSlideType
                Case ITPSlide.TPSlideType.EssaySlide
                    oSlide = TPSlides.InsertEssay(True)
                Case ITPSlide.TPSlideType.M2MSlide
                    oSlide = TPSlides.InsertM2M(True)
                Case ITPSlide.TPSlideType.MultiChoiceSlide
                    oSlide = TPSlides.InsertMultipleChoice(iAnswerCount, "", Nothing, True)
                Case ITPSlide.TPSlideType.NumericSlide
                    oSlide = TPSlides.InsertNumericResponse(True)
                Case ITPSlide.TPSlideType.PriorityRankingSlide
                    oSlide = TPSlides.InsertPriorityRanking(True)
                Case ITPSlide.TPSlideType.ShortAnswerSlide
                    oSlide = TPSlides.InsertShortAnswer(True)
                Case ITPSlide.TPSlideType.GroupAssignmentSlide
                    oSlide = TPSlides.InsertDemographicAssignment(iAnswerCount, False, True)
                Case ITPSlide.TPSlideType.TeamAssignementSlide
                    oSlide = TPSlides.InsertDemographicAssignment(iAnswerCount, True, True)
                Case ITPSlide.TPSlideType.TrueFalse
                    oSlide = TPSlides.InsertTrueFalse(True)
            End Select

            Index = oSlide.PowerPointSlide.SlideIndex
        End If

        Return oSlide
    End Function

    ''' <summary>
    ''' One formatting run recorded during parsing. Start is a 1-based character position in the
    ''' target range and Length is a character count. Process applies it after all text is present,
    ''' so the offsets match the final text.
    ''' </summary>
    Private Class TextEffect
        Enum eTextEffect
            Bold = 1
            Italic
            Underline
            StrikeThrough
            SuperScript
            SubScript
        End Enum

        Public Start As Integer
        Public Length As Integer
        Public Effect As eTextEffect

        Public Sub New(ByVal iStart As Integer, ByVal iLength As Integer, ByVal eEffect As eTextEffect)
            Start = iStart
            Length = iLength
            Effect = eEffect
        End Sub

        Public Sub Process(ByVal oRange As PowerPoint.TextRange)
            ' The effect is applied through the window selection, so the characters are selected
            ' first.
            oRange.Characters(Start, Length).Select()

            Select Case Effect
                Case eTextEffect.Bold
                    PPApp.ActiveWindow.Selection.TextRange.Font.Bold = True
                Case eTextEffect.Italic
                    PPApp.ActiveWindow.Selection.TextRange.Font.Italic = True
                Case eTextEffect.Underline
                    PPApp.ActiveWindow.Selection.TextRange.Font.Underline = True
                Case eTextEffect.StrikeThrough
                    ' StrikeThrough goes through TextFrame2 of the first selected shape, using the
                    ' same Start and Length rather than the selected text range.
                    If PowerPointVersion > 11 Then ' function not supported prior to office 2007
                        PPApp.ActiveWindow.Selection.ShapeRange(1).TextFrame2.TextRange.Characters(Start, Length).Font.StrikeThrough = True
                    End If

                Case eTextEffect.SuperScript
                    PPApp.ActiveWindow.Selection.TextRange.Font.Superscript = True
                Case eTextEffect.SubScript
                    PPApp.ActiveWindow.Selection.TextRange.Font.Subscript = True
            End Select

        End Sub
    End Class

    ''' <summary>
    ''' Runs once, from the timer tick. If the file is missing or the list fails to load, it shows a
    ''' message, sets bDone and closes the form. Otherwise each question becomes one slide; matching
    ''' questions produce none and are counted in iSkipped. An exception inside a question is
    ''' swallowed, and the loop goes on to the next question.
    ''' </summary>
    Private Sub Import()

        Dim iCount As Integer = 0
        Dim iSkipped As Integer = 0

        If Not (File.Exists(sQuestionListFile)) Then
            lblImportMessage.Text = "Failed to load question list. File does not exist at specified location"
            ' DoEvents lets the label repaint and lets a pending cancel click run, since this work
            ' happens on the UI thread.
            Application.DoEvents()
            btnCancel.Text = "Done"
            bDone = True
            Me.Close()
            Exit Sub
        End If

        Dim oList As TTSession = CreateQuestionList(sQuestionListFile)

        If oList Is Nothing Then
            lblImportMessage.Text = "Failed to load question list."
            Application.DoEvents()
            btnCancel.Text = "Done"
            bDone = True
            Me.Close()
            Exit Sub
        End If

        lblImportMessage.Text = "Importing from " & oList.PlainFileName & vbCrLf & "Question " & iCount & " of " & oList.QuestionCount
        Application.DoEvents()

        ' iCount is raised before the label is updated, so the first question shows as "Question 1
        ' of N".
        For Each oQuestion As TTQuestion In oList.Questions
            Try
                iCount += 1


                lblImportMessage.Text = "Importing from " & oList.PlainFileName & vbCrLf & "Question " & iCount & " of " & oList.QuestionCount
                Application.DoEvents()

                bAnswerHTML = False
                Dim oSlide As TPPollingSlide = Nothing
                Select Case oQuestion.TPQuestionType
                    ' Single and multiple response questions both go through the multiple choice
                    ' branch. True/false questions and group or team assignments get their own
                    ' slide kinds.
                    Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
                        Dim oMCQuestion As MultiChoiceQuestion = oQuestion
                        If oMCQuestion.TrueFalse Then
                            oSlide = TPSlides.InsertTrueFalse(True)
                        Else
                            If oMCQuestion.GroupAssignment Then
                                If oMCQuestion.Team Then
                                    oSlide = TPSlides.InsertDemographicAssignment(oMCQuestion.AnswerCount, True, True)
                                Else
                                    oSlide = TPSlides.InsertDemographicAssignment(oMCQuestion.AnswerCount, False, True)
                                End If
                            Else
                                oSlide = TPSlides.InsertMultipleChoice(oMCQuestion.AnswerCount, "", Nothing, True)
                            End If
                        End If
                    Case eQuestionType.ShortAnswer
                        oSlide = TPSlides.InsertShortAnswer(True)
                    Case eQuestionType.Numeric
                        oSlide = TPSlides.InsertNumericResponse(True)
                    Case eQuestionType.PriorityRanking
                        oSlide = TPSlides.InsertPriorityRanking(True)
                    Case eQuestionType.Matching
                        oSlide = Nothing
                        iSkipped += 1
                    Case eQuestionType.Essay
                        oSlide = TPSlides.InsertEssay(True)
                    Case eQuestionType.M2M
                        oSlide = TPSlides.InsertM2M(True)
                End Select

                Me.Focus()


                If Not oSlide Is Nothing Then
                    oCurrentSlide = oSlide.PowerPointSlide


                    'question
                    Dim oQuestionText As PowerPoint.Shape = Common.GetShape(oSlide.PowerPointSlide, "TPQuestion")

                    ' A question with no HTML uses its plain Text, which still goes through
                    ' GenerateXHTML so the same walk handles both.
                    Dim oXHtml As XmlDocument = GenerateXHTML(IIf(oQuestion.HTML = "", oQuestion.Text, oQuestion.HTML))

                    ' The shape's existing text is removed so parsed content is appended to an
                    ' empty range.
                    oQuestionText.TextFrame.TextRange.Text = ""

                    Try
                        oQuestionText.TextFrame.TextRange.Font.Bold = False

                        ' After parsing, the font is only shrunk for tall text. A BoundHeight of
                        ' 250 gives 30 point and 320 gives 24 point, while 150 or less keeps the
                        ' template size.
                        ParseHTML(oXHtml.GetElementsByTagName("html")(0), oQuestionText.TextFrame.TextRange)

                        If oQuestionText.TextFrame.TextRange.BoundHeight > 300 Then
                            oQuestionText.TextFrame.TextRange.Font.Size = 24
                        ElseIf oQuestionText.TextFrame.TextRange.BoundHeight > 200 Then
                            oQuestionText.TextFrame.TextRange.Font.Size = 30
                        ElseIf oQuestionText.TextFrame.TextRange.BoundHeight > 150 Then
                            oQuestionText.TextFrame.TextRange.Font.Size = 36
                        End If

                    Catch ex As Exception

                    End Try

                    'Insert images if exist
                    Try
                        ' File names are relative to the list's working folder, where archive
                        ' entries were extracted.
                        For Each sFile As String In oQuestion.Files
                            InsertQuestionImage(oList.WorkingDirectory & sFile)
                        Next
                    Catch ex As Exception

                    End Try

                    ' HTML and files are cleared once rendered, so the question handed to
                    ' SetQuestion below carries neither.
                    oQuestion.HTML = ""
                    oQuestion.ClearFiles()

                    'do answers if MC
                    If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                        'answers
                        Dim oMCQuestion As MultiChoiceQuestion = oQuestion
                        ' For single response questions, each answer becomes its own paragraph of
                        ' the TPAnswers shape.
                        Dim oAnswerText As PowerPoint.Shape = Common.GetShape(oSlide.PowerPointSlide, "TPAnswers")
                        oAnswerText.TextFrame.TextRange.Font.Bold = False

                        oAnswerText.TextFrame.TextRange.Text = ""

                        ' From here on, list markup inside answers stays on the answer's line.
                        bAnswerHTML = True
                        For Each oAnswer As TTAnswer In oMCQuestion.Answers

                            If oAnswer.HTML = "" Then

                                If oAnswer.Text = "" Then oAnswer.Text = "Enter Answer Text"

                                ' A plain answer is written into the paragraph after the current
                                ' paragraph count, then a line break is added so the next answer
                                ' starts a new paragraph. An empty answer gets prompt text.
                                oAnswerText.TextFrame.TextRange.Paragraphs(oAnswerText.TextFrame.TextRange.Paragraphs(-1).Count + 1).Text = oAnswer.Text
                                oAnswerText.TextFrame.TextRange.InsertAfter(vbCrLf)

                            Else
                                oXHtml = GenerateXHTML(oAnswer.HTML)

                                Try
                                    ' An HTML answer is parsed into the current last paragraph
                                    ' with AppendCRLF, which ends it with a line break before
                                    ' formatting is applied.
                                    ParseHTML(oXHtml.ChildNodes(0), oAnswerText.TextFrame.TextRange.Paragraphs(oAnswerText.TextFrame.TextRange.Paragraphs(-1).Count), True)

                                Catch ex As Exception
                                End Try

                            End If

                            For Each sFile As String In oAnswer.Files
                                InsertAnswerImage(oList.WorkingDirectory & sFile)
                            Next

                            oAnswer.HTML = ""
                            oAnswer.ClearFiles()
                        Next

                        oSlide.SetBulletStyle(oMCQuestion.BulletStyle)

                    End If

                    ' If the new slide is the one being edited, the editing object is used
                    ' instead, so the question data and extras go to that instance.
                    If Not TPSlides.g_oCurrentEditTPSlide Is Nothing Then
                        If oSlide.PowerPointSlide Is TPSlides.g_oCurrentEditTPSlide.PowerPointSlide Then
                            oSlide = TPSlides.g_oCurrentEditTPSlide
                        End If
                    End If

                    ' SetQuestion runs after the text is placed and before indicators, grids and
                    ' timers are added.
                    oSlide.SetQuestion(oQuestion)

                    oSlide.ForceUpdateQuestionObject()

                    If oQuestion.UseCorrectAnswerIndicator Then
                        oSlide.AddCorrectAnswerIndicator(oSlide.SlideType, TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Checkmark)
                    End If

                    'grid?
                    Select Case oQuestion.ResponseGrid
                        Case TTQuestion.eResponseGrid.NonResponseGrid
                            oSlide.AddGrid(oSlide.SlideType, TPGrids.TPGridType.NonResponseGrid)
                        Case TTQuestion.eResponseGrid.ResponseGrid
                            oSlide.AddGrid(oSlide.SlideType, TPGrids.TPGridType.ResponseGrid)
                        Case TTQuestion.eResponseGrid.ResponseTable
                            oSlide.AddGrid(oSlide.SlideType, TPGrids.TPGridType.ResponseTable)
                    End Select

                    'timer?
                    If oQuestion.CountdownTimer Then
                        ' A zero countdown is raised to 1 before the timer is set.
                        If oQuestion.CountdownTime = 0 Then oQuestion.CountdownTime = 1
                        Dim oTimer As TPCountdownTimer

                        ' When the settings choose no timer type, a square timer is used for
                        ' questions that still ask for one.
                        If g_oSettings.CountdownTimer = TPCountdownTimer.TPCountdownType.None Then
                            oTimer = oSlide.AddCountdownTimer(oSlide.SlideType, TPCountdownTimer.TPCountdownType.Square)
                        Else
                            oTimer = oSlide.AddCountdownTimer(oSlide.SlideType, g_oSettings.CountdownTimer)
                        End If

                        oTimer.SetTime(oSlide.PowerPointSlide, oQuestion.CountdownTime)
                    End If


                End If

                ' Cancelling stops after the current question, and slides already inserted stay in
                ' the presentation.
                If bCancel Then
                    Me.Close()
                    Exit Sub
                End If

                Me.Focus()

            Catch ex As Exception

            End Try
        Next

        lblImportMessage.Text = "Please wait while DraleZa builds the polling slides." & vbCrLf & "Question " & iCount & " of " & oList.QuestionCount
        Application.DoEvents()

        ' When matching questions were skipped, the form stays open showing the notice and waits
        ' for Done. Otherwise it closes at once.
        If iSkipped > 0 Then
            lblImportMessage.Text = "Imported from " & oList.PlainFileName & vbCrLf & "Matching questions are not currently supported using the PowerPoint integration and have been skipped."
            Application.DoEvents()
            btnCancel.Text = "Done"
            bDone = True
        Else
            bDone = True
            Me.Close()
        End If
    End Sub
    
    ''' <summary>
    ''' This is a second decoding pass over text that is already node text. Entity text left in it,
    ''' such as "&amp;lt;", comes back as "&lt;". An empty input returns "", and text that does not
    ''' read as XML, such as a plain "&lt;" or "&amp;" that the first pass decoded, comes back as it is.
    ''' </summary>
    Public Function DecodeXML(ByVal s As String) As String
        ' Empty or Nothing input returns "" before any reader is built.
        If Len(s) = 0 Then Return ""

        Dim sModString As String = ""

        Dim sRead As StringReader

        Dim settings As New XmlReaderSettings()
        ' Fragment conformance lets text without a root element be read.
        settings.ConformanceLevel = ConformanceLevel.Fragment
        sRead = New StringReader(s)
        Try
            Using reader As XmlReader = XmlReader.Create(sRead, settings)
                ' MoveToContent moves to the first content node, and ReadString returns its text.
                reader.MoveToContent()
                sModString = reader.ReadString
            End Using
        Catch ex As XmlException
            Return s
        End Try

        Return sModString
    End Function

    ''' <summary>
    ''' The filter lists .tpqx, .tpq and .tqz. A chosen file goes to ImportQuestionList, and
    ''' cancelling the dialog does nothing.
    ''' </summary>
    Public Shared Sub BrowseForQuestionList()


        Dim ofd As New OpenFileDialog()

        ofd.Filter = "Question List File|*.tpqx;*.tpq;*.tqz"

        If ofd.ShowDialog() = DialogResult.OK Then
            ImportQuestionList(ofd.FileName)
        End If


    End Sub

    ''' <summary>
    ''' Turns an HTML fragment into an XmlDocument that ParseXMLNode can walk. The fragment is
    ''' wrapped in a div so several top-level nodes or bare text still form one document. SgmlReader
    ''' lowercases names, which matters because ParseXMLNode matches element names in lower case.
    ''' Whitespace is kept so spacing between words survives.
    ''' </summary>
    Private Function GenerateXHTML(ByVal sHTML As String) As XmlDocument
        Dim oSgmlReader As New Sgml.SgmlReader
        oSgmlReader.DocType = "HTML"
        oSgmlReader.WhitespaceHandling = WhitespaceHandling.All
        oSgmlReader.CaseFolding = CaseFolding.ToLower
        oSgmlReader.InputStream = New System.IO.StringReader("<div>" & sHTML & "</div>")

        Dim oResolver As XmlResolver = Nothing

        Dim doc As New XmlDocument
        doc.PreserveWhitespace = True
        ' With no resolver, the document does not fetch external DTDs or entities while loading.
        doc.XmlResolver = oResolver
        doc.Load(oSgmlReader)

        Return doc

    End Function

    ''' <summary>
    ''' Hands each child to ParseXMLNode in document order, so text is appended left to right.
    ''' </summary>
    Private Sub ParseChildNodes(ByVal oNode As XmlNode, ByVal oRange As PowerPoint.TextRange)
        Dim oChild As XmlNode

        For Each oChild In oNode.ChildNodes
            ParseXMLNode(oChild, oRange)
        Next
    End Sub

    ''' <summary>
    ''' Reads an inline style of the form "name: value1, value2; name: value". Text decoration
    ''' becomes wrapper elements so the later child walk formats it, and list-style-type switches
    ''' the current bullet labels. Nodes without children or without a style attribute are left
    ''' alone. For "text-decoration: underline, line-through", a u element wraps the children first
    ''' and then a strikethrough element wraps that u, so both effects are queued.
    ''' </summary>
    Private Sub ParseStyleAttribute(ByVal oNode As XmlNode)


        If oNode.ChildNodes.Count = 0 Then Exit Sub

        If oNode.Attributes("style") Is Nothing Then Exit Sub

        Dim s As String = oNode.Attributes("style").InnerText

        Dim saStyles(), saValues() As String, sStyle, sValue As String

        saStyles = Split(s, ";")

        For Each sStyle In saStyles

            ' A part with no colon has only a name and is passed over by the length check.
            saValues = Split(sStyle, ":")

            sStyle = Trim(saValues(0))

            If saValues.Length > 1 Then
                saValues = Split(saValues(1), ",")

                For Each sValue In saValues

                    Select Case LCase(sStyle)

                        Case "text-decoration"

                            Select Case LCase(Trim(sValue))
                                Case "underline"
                                    CreateSubNode(oNode, "u")
                                Case "line-through"
                                    CreateSubNode(oNode, "strikethrough")
                            End Select

                        Case "list-style-type"
                            Select Case LCase(Trim(sValue))
                                Case "lower-alpha"
                                    UnsetBullets()
                                    ' Each set has ten labels, and GetBullet wraps, so an eleventh
                                    ' item reuses the first label.
                                    SetBullets(New String() {"a.", "b.", "c.", "d.", "e.", "f.", "g.", "h.", "i.", "j."})
                                Case "upper-alpha"
                                    SetBullets(New String() {"A.", "B.", "C.", "D.", "E.", "F.", "G.", "H.", "I.", "J."})
                                Case "lower-roman"
                                    SetBullets(New String() {"i.", "ii.", "iii.", "iv.", "v.", "vi.", "vii.", "viii.", "ix.", "x."})
                                Case "upper-roman"
                                    SetBullets(New String() {"I.", "II.", "III.", "IV.", "V.", "VI.", "VII.", "VIII.", "IX.", "X."})
                            End Select
                    End Select
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Inserts a new element as the first child of oNode and moves every other child into it, so
    ''' the new element wraps the node's original content. Index 1 is used each time because moving
    ''' a child removes it from oNode, which leaves the new element at index 0.
    ''' </summary>
    Private Sub CreateSubNode(ByVal oNode As XmlNode, ByVal sSubNode As String)
        Dim oParentNode As XmlNode = oNode.OwnerDocument.CreateElement(sSubNode)
        oNode.InsertBefore(oParentNode, oNode.FirstChild)

        While oNode.ChildNodes.Count > 1
            oParentNode.AppendChild(oNode.ChildNodes.Item(1))
        End While

    End Sub

    ''' <summary>
    ''' Renders one node tree into oRange. Text is appended first, then queued effects are applied
    ''' in the order they were queued, which puts inner elements before the elements that contain
    ''' them. oQueue is cleared at the start, so effects never carry over between calls, and a range
    ''' left empty gets "[ANSWER]".
    ''' </summary>
    Private Sub ParseHTML(ByVal oNode As XmlNode, ByVal oRange As PowerPoint.TextRange, Optional ByVal AppendCRLF As Boolean = False)
        oQueue.Clear()
        ParseXMLNode(oNode, oRange)

        ' The line break is added before effects run, so it is outside every recorded run.
        If AppendCRLF Then oRange.InsertAfter(vbCrLf)

        While oQueue.Count > 0
            Dim oEffect As TextEffect = oQueue.Dequeue
            oEffect.Process(oRange)
        End While

        If oRange.Text = "" Then
            oRange.Text = "[ANSWER]"
        End If

    End Sub

#Region "Bullet Queue"
    ''' <summary>
    ''' Labels and position of the list being rendered.
    ''' </summary>
    Private _CurrentBullets As String()
    Private _CurrentBulletIndex As Integer = 0
    ''' <summary>
    ''' Label sets and positions saved by SetBullets. UnsetBullets takes them back out in the order
    ''' they were saved, with the two queues moving in step.
    ''' </summary>
    Private oBulletQueue As New Queue(Of String())
    Private oBulletIndex As New Queue(Of Integer)

    ''' <summary>
    ''' Makes saBullets current and restarts numbering. An existing set is saved first so
    ''' UnsetBullets can bring it back.
    ''' </summary>
    Public Sub SetBullets(ByVal saBullets() As String)
        If Not _CurrentBullets Is Nothing Then
            oBulletQueue.Enqueue(_CurrentBullets)
            oBulletIndex.Enqueue(_CurrentBulletIndex)
        End If
        _CurrentBullets = saBullets
        _CurrentBulletIndex = 0
    End Sub

    ''' <summary>
    ''' Restores the oldest saved set, or clears the labels when none are saved.
    ''' </summary>
    Public Sub UnsetBullets()
        If oBulletQueue.Count > 0 Then
            _CurrentBullets = oBulletQueue.Dequeue
            _CurrentBulletIndex = oBulletIndex.Dequeue
        Else
            _CurrentBullets = Nothing
            _CurrentBulletIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns the next label and wraps with Mod: with nine labels, the tenth call returns "1."
    ''' again.
    ''' </summary>
    Public Function GetBullet() As String
        Dim iIndex As Integer = _CurrentBulletIndex Mod _CurrentBullets.Length
        _CurrentBulletIndex += 1
        Return _CurrentBullets(iIndex)
    End Function

#End Region

    ''' <summary>
    ''' Appends a node's text to oRange and records formatting for styled elements. For b, i, u and
    ''' the other styled tags, the range length before the children is the start. With "Hi " already
    ''' present (length 3), &lt;b&gt;there&lt;/b&gt; adds 5 characters and queues Bold at position 4
    ''' for 5 characters. The offsets assume oRange.Length grows with each InsertAfter.
    ''' </summary>
    Private Sub ParseXMLNode(ByVal oNode As XmlNode, ByVal oRange As PowerPoint.TextRange)

        Select Case oNode.NodeType
            Case XmlNodeType.Text

                If oNode.InnerText.Contains("160") Then
                    Application.DoEvents()
                End If
                ' Node text is decoded once more before insertion.
                oRange.InsertAfter(DecodeXML(oNode.InnerText))

            Case XmlNodeType.Element
                'figure out types
                Dim iStart As Integer = 0

                Select Case oNode.Name
                    Case "br"
                        ' Character 11 is PowerPoint's line break inside a paragraph, so a br does
                        ' not start a new paragraph.
                        oRange.InsertAfter(ChrW(11))
                    Case "b", "strong"
                        iStart = oRange.Length
                        ParseChildNodes(oNode, oRange)
                        oQueue.Enqueue(New TextEffect(iStart + 1, oRange.Length - iStart, TextEffect.eTextEffect.Bold))
                    Case "i", "em"
                        iStart = oRange.Length
                        ParseChildNodes(oNode, oRange)
                        oQueue.Enqueue(New TextEffect(iStart + 1, oRange.Length - iStart, TextEffect.eTextEffect.Italic))
                    Case "u"
                        iStart = oRange.Length
                        ParseChildNodes(oNode, oRange)
                        oQueue.Enqueue(New TextEffect(iStart + 1, oRange.Length - iStart, TextEffect.eTextEffect.Underline))
                    Case "strikethrough"
                        iStart = oRange.Length
                        ParseChildNodes(oNode, oRange)
                        oQueue.Enqueue(New TextEffect(iStart + 1, oRange.Length - iStart, TextEffect.eTextEffect.StrikeThrough))
                    Case "superscript", "sup"
                        iStart = oRange.Length
                        ParseChildNodes(oNode, oRange)
                        oQueue.Enqueue(New TextEffect(iStart + 1, oRange.Length - iStart, TextEffect.eTextEffect.SuperScript))
                    Case "subscript", "sub"
                        iStart = oRange.Length
                        ParseChildNodes(oNode, oRange)
                        oQueue.Enqueue(New TextEffect(iStart + 1, oRange.Length - iStart, TextEffect.eTextEffect.SubScript))
                    Case "ol"
                        ' The style attribute is read after the numeric set is made current, so
                        ' list-style-type can replace it.
                        SetBullets(New String() {"1.", "2.", "3.", "4.", "5.", "6.", "7.", "8.", "9."})
                        ' In question text the list starts on a new line; in answers four spaces
                        ' keep the answer in one paragraph.
                        If Not bAnswerHTML Then
                            oRange.InsertAfter(vbLf)
                        Else
                            oRange.InsertAfter("    ")
                        End If

                        ParseStyleAttribute(oNode)
                        ParseChildNodes(oNode, oRange)

                        UnsetBullets()
                    Case "ul"
                        SetBullets(New String() {"•"})

                        If Not bAnswerHTML Then
                            oRange.InsertAfter(vbLf)
                        Else
                            oRange.InsertAfter("    ")
                        End If

                        ParseChildNodes(oNode, oRange)

                        UnsetBullets()

                    Case "li"
                        oRange.InsertAfter(GetBullet() & " ")

                        ParseChildNodes(oNode, oRange)

                        If Not bAnswerHTML Then
                            oRange.InsertAfter(vbLf)
                        Else
                            oRange.InsertAfter("    ")
                        End If

                        '''''not supported in first pass''''''
                    Case "img"
                        ' Pictures are not rendered from markup. The placeholder text marks where
                        ' one was, and images come from the question's file list.
                        oRange.InsertAfter("[IMAGE]")
                    Case Else
                        ' Other elements, such as div, p and span, add no text of their own; only
                        ' their style attribute and children are processed.
                        ParseStyleAttribute(oNode)
                        ParseChildNodes(oNode, oRange)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Adds the picture embedded rather than linked, at native size, with its left edge 100 points
    ''' in from the slide master's right edge and its top at 0.
    ''' </summary>
    Private Sub InsertAnswerImage(ByVal sFile As String)
        oCurrentSlide.Shapes.AddPicture(sFile, MsoTriState.msoFalse, MsoTriState.msoTrue, oCurrentSlide.Master.Width - 100, 0)
    End Sub

    ''' <summary>
    ''' Places a question picture embedded, at native size, at the top-left corner of the current
    ''' slide.
    ''' </summary>
    Private Sub InsertQuestionImage(ByVal sFile As String)
        oCurrentSlide.Shapes.AddPicture(sFile, MsoTriState.msoFalse, MsoTriState.msoTrue, 0, 0)
    End Sub

    Private Sub frmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The import starts from the timer so the dialog is already shown and able to paint
        ' progress.
        tmrProcess.Enabled = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' While importing, this only requests a stop, which Import acts on near the end of a
        ' question. Once bDone is set, the click closes the form.
        bCancel = True
        If bDone Then
            Me.Close()
        End If
    End Sub

    Private Sub tmrProcess_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrProcess.Tick
        ' The timer is disabled before Import so it fires once, even though Import calls DoEvents,
        ' which processes pending messages.
        tmrProcess.Enabled = False
        Import()
    End Sub

End Class
