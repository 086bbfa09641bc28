' Runs a two-page wizard that collects items to rank, up to three criteria and a rating scale,
' then generates PowerPoint polling slides for them followed by a ranking chart slide. The two
' pages are panels whose visibility is swapped by btnContinue_Click and btnBack_Click. Page-two
' options choose between two slide kinds: one slide per item per criterion answered on the checked
' scale entries, or one slide per item pair per criterion answered by the two item names.
' CreateRanking reads the controls into the form's lists and builds the first slide as a base kept
' on the clipboard. It pastes a copy after the previous slide for each later question, then hands
' items, per-slide question info and criteria to the chart slide.
Imports PPTNS = Microsoft.Office.Interop.PowerPoint

Public Class frmRankingWizard

#Region "Variables"
    ''' <summary>
    ''' Set while code rebuilds or rewrites lstvScale checks, so lstvScale_ItemChecked ignores the
    ''' events that code causes; it starts True so check events raised before the form is first
    ''' activated are ignored too.
    ''' </summary>
    Private bScaleChanging As Boolean = True
    ''' <summary>
    ''' While True, lstvScale_ItemChecked relabels the slots with the default Lowest/Highest
    ''' wording; importing a scale or editing a label clears it, and only the Reset button sets it
    ''' again.
    ''' </summary>
    Private bUsingDefaultScale As Boolean = True
    ''' <summary>
    ''' CreateRanking copies these page-two options here before building slides, and
    ''' CreatePairedSlide reads bNoPreference instead of the check box.
    ''' </summary>
    Private bPairedComparison As Boolean
    Private bNoPreference As Boolean
    Private bGroupByCriteria As Boolean
    ''' <summary>
    ''' Rebuilt from the list box, scale list view and axis boxes on every CreateRanking run;
    ''' positions in these lists are the indices the slide builders and TTRankingQuestionInfo use.
    ''' </summary>
    Private oItems As New List(Of Lorvonia.TTSessionLibrary.TTRankingItem)
    Private oCriteria As New List(Of String)
    Private oScale As New List(Of String)
    ''' <summary>
    ''' Reset to Nothing at the start of each run, so the first slide built in a run becomes the
    ''' base that later slides are pasted from.
    ''' </summary>
    Private oBaseSlide As TPRankingDataSlide = Nothing 'Base slide is saved so we don't have to keep recreating it every time.
    ''' <summary>
    ''' Progress counter and the total it is shown against; CreateRanking recomputes iMaxSlides
    ''' before any UpdateSlideCount call.
    ''' </summary>
    Private iSlideCount As Integer
    Private iMaxSlides As Integer = 1

#End Region

#Region "Constructor"
    Public Sub New()

        InitializeComponent()

        Me.Height = Me.Height - Me.pnlPage1.Height
        btnContinue.Text = "Next"
    End Sub
#End Region

#Region "General Functions"
    ' The following 3 functions are used whenever the forms changes to the pages. There is no actual page changes, but
    ' the visibility of the 2 panels is toggled to make it appear so.
    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        If pnlPage1.Visible = True Then ' If we are on the first page
            ' Page one needs at least two items and a non-blank first criterion; the Y and Z
            ' criteria are optional.
            If lstItems.Items.Count < 2 OrElse Trim(txtXAxis.Text) = "" Then
                'Not enough data entered. Can't continue.
                CYVIRO.DradaVan.ShowForm("Please enter at least two items and one criterion to proceed.", MsgBoxStyle.OkOnly, Me.Text, Nothing, "OK")
                Exit Sub
            End If
            pnlPage1.Visible = False
            pnlPageTwo.Visible = True
            btnBack.Visible = True
            btnContinue.Text = "Create"
            ' txtZAxis is enabled only while txtYAxis has text, so this picks the picture for two
            ' or three criteria versus the one for a single criterion.
            If txtZAxis.Enabled = True Then
                picCriteria.Image = My.Resources.Criteria_2_3
            Else
                picCriteria.Image = My.Resources.Criteria_1
            End If
            ' Above 20 items paired comparison is forced off, since pairs grow as n(n-1)/2: 21
            ' items would already need 210 slides per criterion.
            If lstItems.Items.Count > 20 Then
                optStandardComparison.Checked = True
                optPairedComparison.Enabled = False
                chkNoPreference.Enabled = False
            Else
                ' chkNoPreference is not changed here; optPairedComparison_CheckedChanged enables
                ' it once paired comparison is chosen.
                optPairedComparison.Enabled = True
            End If
        Else 'If we are on the second page
            ' CreateRanking catches its own exceptions, so the wizard closes afterwards whether or
            ' not all slides were made.
            CreateRanking()
            Me.Close()
        End If
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        pnlPage1.Visible = True
        pnlPageTwo.Visible = False
        btnBack.Visible = False
        btnContinue.Text = "Next"
    End Sub

    Private Sub Preview()
    End Sub
#End Region

#Region "ListBox Functions"
    Private Sub btnItemsImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemsImport.Click
        ' When LoadTextFile returns Nothing the item list is left unchanged.
        Dim oLoadedText() As String = FileControl.LoadTextFile()
        If Not oLoadedText Is Nothing Then
            Dim sText As String
            For Each sText In oLoadedText
                ' Stops at the first entry that would go past 200 items, keeping those already
                ' added; lines are cut to 200 characters and empty ones skipped, though
                ' whitespace-only lines are kept.
                If lstItems.Items.Count > 199 Then
                    CYVIRO.DradaVan.ShowForm("Only 200 items can be ranked. The imported file exceeded this and some items were not added.", MsgBoxStyle.OkOnly, Me.Text, Nothing, "OK")
                    Exit Sub
                Else
                    If sText.Length > 200 Then sText = sText.Substring(0, 200)
                    If sText.Length > 0 Then lstItems.Items.Add(sText)
                End If
            Next
        End If
    End Sub

    Private Sub btnItemsSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemsSave.Click
        ' The array bound is Count-1, so an empty list gives a zero-length array.
        Dim sTextToSave(lstItems.Items.Count - 1) As String
        Dim i As Integer
        For i = 0 To lstItems.Items.Count - 1
            sTextToSave(i) = CStr(lstItems.Items(i))
        Next
        FileControl.SaveTextFile(sTextToSave)
    End Sub

    Private Sub btnSaveScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveScale.Click
        Dim i As Integer
        Dim oSaveArray(0) As String
        For i = 0 To lstvScale.Items.Count - 1
            If lstvScale.Items(i).Checked = True Then
                ' Index i doubles as the array position, which matches because the checked slots
                ' form a run from the top; Split with a limit of 2 removes only the leading "n. "
                ' so labels containing ". " stay whole.
                ReDim Preserve oSaveArray(i)
                oSaveArray(i) = Split(lstvScale.Items(i).Text, ". ", 2)(1)
            End If
        Next
        FileControl.SaveTextFile(oSaveArray)
    End Sub

    Private Sub btnImportScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportScale.Click
        Dim iScaleIndex As Integer = 0
        Dim oNewScale() As String = FileControl.LoadTextFile
        If oNewScale Is Nothing = False Then
            ' The guard stops lstvScale_ItemChecked from re-laying-out checks while the ten slots
            ' are rebuilt.
            bScaleChanging = True
            lstvScale.Items.Clear()
            ' There are always ten slots: up to the first ten file lines become checked "n. text"
            ' entries, cut to 200 characters including the prefix, and the rest are unchecked
            ' placeholders; e.g. a 4-line file checks slots 1-4 and leaves 5-10 unchecked, and
            ' lines past the tenth are dropped.
            For iScaleIndex = 0 To 9
                If iScaleIndex < oNewScale.Length Then
                    Dim sNextScaleItem As String = oNewScale(iScaleIndex)
                    sNextScaleItem = CStr(iScaleIndex + 1) & ". " & sNextScaleItem
                    If sNextScaleItem.Length > 200 Then sNextScaleItem = sNextScaleItem.Substring(0, 200)
                    lstvScale.Items.Add(sNextScaleItem)
                    lstvScale.Items(iScaleIndex).Checked = True
                Else
                    lstvScale.Items.Add(CStr(iScaleIndex + 1) & ". ...")
                    lstvScale.Items(iScaleIndex).Checked = False
                End If
            Next
            ' Cleared so later check changes keep the imported labels instead of writing the
            ' default wording.
            bUsingDefaultScale = False
            bScaleChanging = False
        End If
    End Sub

    Private Sub btnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItem.Click
        If Trim(txtNewItem.Text) <> "" Then
            If lstItems.Items.Count > 199 Then
                CYVIRO.DradaVan.ShowForm("Only 200 items can be ranked.", MsgBoxStyle.OkOnly, Me.Text, Nothing, "OK")
            Else
                Dim value As String = Trim(txtNewItem.Text) 'and enforce length limits
                If value.Length > 200 Then value = value.Substring(0, 200)
                lstItems.Items.Add(value)
                ' Clearing the box fires txtNewItem_TextChanged, which disables btnAddItem again.
                txtNewItem.Text = ""
            End If
        End If
    End Sub

    Private Sub txtNewItem_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles txtNewItem.PreviewKeyDown
        ' Keys.Enter and Keys.Return share one value, so both tests match the same key; the text
        ' is added exactly as typed.
        If (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return) Then
            If txtNewItem.Text <> "" Then
                lstItems.Items.Add(txtNewItem.Text)
                txtNewItem.Text = ""
            End If
        End If
    End Sub

    Private Sub txtNewItem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewItem.TextChanged
        ' Any non-empty text enables the button, including spaces only, which btnAddItem_Click
        ' then ignores after trimming.
        If txtNewItem.Text = "" Then
            btnAddItem.Enabled = False
        Else
            btnAddItem.Enabled = True
        End If
    End Sub
#End Region

#Region "TextBox Functions"
    'The axis text boxes are disabled as the previous one is cleared to prevent 3 coordinates from being entered in a 2 coordinate ranking.
    Private Sub txtXAxis_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXAxis.LostFocus
        ' If X is blanked while Y has text the criteria shift up one box, e.g. X="", Y="Cost",
        ' Z="Risk" becomes X="Cost", Y="Risk", Z=""; setting the texts fires the TextChanged
        ' handlers, which keep the next box enabled where text remains.
        If (txtXAxis.Text = "" And txtYAxis.Text <> "") Then
            txtXAxis.Text = txtYAxis.Text
            txtYAxis.Text = txtZAxis.Text
            txtZAxis.Text = ""
        End If
        ' Each box after an empty one is then disabled, so a later criterion can't be entered
        ' without the earlier ones.
        If txtYAxis.Text.Length = 0 Then txtZAxis.Enabled = False
        If txtXAxis.Text.Length = 0 Then txtYAxis.Enabled = False
    End Sub

    Private Sub txtXAxis_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXAxis.TextChanged
        ' This handler only ever enables; disabling happens only in the LostFocus handlers.
        If Me.txtXAxis.Text.Length > 0 Then Me.txtYAxis.Enabled = True
    End Sub

    Private Sub txtYAxis_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYAxis.LostFocus
        ' Same upward shift as for X: a blanked Y takes Z's text and Z is cleared.
        If (txtYAxis.Text = "" And txtZAxis.Text <> "") Then
            txtYAxis.Text = txtZAxis.Text
            txtZAxis.Text = ""
        End If
        If txtYAxis.Text.Length = 0 Then txtZAxis.Enabled = False
    End Sub

    Private Sub txtYAxis_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYAxis.TextChanged
        If Me.txtYAxis.Text.Length > 0 Then Me.txtZAxis.Enabled = True
    End Sub

#End Region

#Region "ListView Functions for Scale"
    Private Sub btnResetScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetScale.Click
        ' Rebuilds all ten slots as checked, with wording only on the first and last; the guard
        ' keeps lstvScale_ItemChecked from collapsing the checks while items are added.
        bScaleChanging = True
        'Enable all checked items
        Me.lstvScale.Items.Clear()
        For i As Integer = 0 To 9
            If i = 0 Then
                Me.lstvScale.Items.Add(CStr(i + 1) & ". Lowest Ranking")
            ElseIf i = 9 Then
                Me.lstvScale.Items.Add(CStr(i + 1) & ". Highest Ranking")
            Else
                Me.lstvScale.Items.Add(CStr(i + 1) & ". ...")
            End If
            Me.lstvScale.Items(i).Checked = True
        Next
        bUsingDefaultScale = True
        bScaleChanging = False
    End Sub

    Private Sub lstvScale_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lstvScale.AfterLabelEdit
        'Do nothing if the text was unchanged
        If e.Label Is Nothing Then Exit Sub
        ' Blank or space-only labels are rejected and the old text is kept.
        If e.Label = "" Or e.Label.Replace(" ", "") = "" Then e.CancelEdit = True : Exit Sub
        ' The slot is relabeled with its "n. " prefix directly and the control's own edit is
        ' cancelled; otherwise the ListView would replace the text with the bare label and lose
        ' the prefix that CreateRanking and btnSaveScale strip off.
        lstvScale.Items(e.Item).Text = CStr(e.Item + 1) & ". " & e.Label
        e.CancelEdit = True
        ' Any custom label stops the default relabeling in lstvScale_ItemChecked.
        bUsingDefaultScale = False
    End Sub

    Private Sub lstvScale_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstvScale.DoubleClick
        ' The focused item is the one edited; the edit is finished in lstvScale_AfterLabelEdit.
        Me.lstvScale.FocusedItem.BeginEdit()
    End Sub

    Private Sub lstvScale_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstvScale.ItemChecked
        ' Setting Checked below raises this event again; the flag makes those nested calls return
        ' at once.
        If bScaleChanging = True Then Exit Sub
        bScaleChanging = True
        lstvScale.BeginUpdate()
        Dim i As Integer
        Dim iItem As Integer = e.Item.Index
        ' The clicked slot becomes the top of the scale whether it was checked or unchecked, with
        ' a minimum of two: index 0 or 1 gives slots 1-2 checked, index 4 gives slots 1-5 checked
        ' and 6-10 unchecked.
        If iItem < 2 Then iItem = 2 Else iItem = iItem + 1 'Force the user to have 2 items in the list

        'Items before iItem are now checked
        For i = 0 To iItem - 1
            lstvScale.Items(i).Checked = True
            If bUsingDefaultScale = True Then lstvScale.Items(i).Text = CStr(i + 1) & ". ..."
        Next
        ' With the default scale every slot first reverts to "...", then slot 1 and the new top
        ' slot get the end labels, e.g. "1. Lowest Ranking" and "5. Highest Ranking".
        If bUsingDefaultScale = True Then 'Only labels the first and last items if the default scale is being used.
            lstvScale.Items(0).Text = CType(1, String) & ". Lowest Ranking"
            lstvScale.Items(iItem - 1).Text = CType(iItem, String) & ". Highest Ranking"
        End If

        'Items after not checked
        For i = iItem To 9
            lstvScale.Items(i).Checked = False
            If bUsingDefaultScale = True Then lstvScale.Items(i).Text = CStr(i + 1) & ". ..." 'Only labels items if the default scale is being used.
        Next

        lstvScale.EndUpdate()
        bScaleChanging = False
    End Sub

    Private Sub frmRankingWizard_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Clears the initial True value of bScaleChanging so user check changes are handled from
        ' here on.
        bScaleChanging = False
    End Sub

    Private Sub lstItems_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles lstItems.PreviewKeyDown
        'Add nifty keyboard controls
        If (e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back) Then
            'remove item(s) from list
            Dim i As Integer = 0
            ' The first selected index is removed each time; removal shifts the remaining indices,
            ' so the loop runs until nothing is selected.
            While lstItems.SelectedItems.Count > 0
                lstItems.Items.RemoveAt(lstItems.SelectedIndices(0))
            End While
        End If
    End Sub

    Private Sub lstvScale_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstvScale.KeyDown
        If (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return) Then
            ' Editing starts only when exactly one slot is selected.
            If Me.lstvScale.SelectedIndices.Count = 1 Then
                lstvScale.Items(lstvScale.SelectedIndices(0)).BeginEdit()
            End If
        End If
    End Sub

#End Region

#Region "Ranking Creation"
    ''' <summary>
    ''' Builds one paired-comparison question: criterion iCriteria is the question text, items
    ''' iFirst and iSecond are the two answers, and "No Preference" is added when bNoPreference is
    ''' set; the first call of a run creates the base slide and later calls paste copies of it.
    ''' </summary>
    Private Function CreatePairedSlide(ByVal iFirst As Integer, ByVal iSecond As Integer, ByVal iCriteria As Integer) As TPRankingDataSlide
        ' Index of the last slide this function placed; it persists across calls and is re-seeded
        ' whenever a new base slide is created, so each paste lands right after the previous one.
        Static oLastSlide As Integer = 0
        ' A new session is made on every call just to host the question object.
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(CType(-1000, Lorvonia.TTSessionLibrary.TTSessionType))
        Dim oQuestion As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse)
        TPSlides.QuestionSettings(oQuestion) 'force standard settings.
        ' Set after QuestionSettings, so these values override whatever the standard settings
        ' applied.
        oQuestion.ResponseLimit = 1
        oQuestion.ShowResults = chkShowChart.Checked
        oQuestion.FirstResponseOnly = chkFirstResponse.Checked
        oQuestion.Text = oCriteria.Item(iCriteria)
        oQuestion.AddAnswer(oItems.Item(iFirst).Name, Lorvonia.TTSessionLibrary.eValueType.NoValue)
        oQuestion.AddAnswer(oItems.Item(iSecond).Name, Lorvonia.TTSessionLibrary.eValueType.NoValue)
        If bNoPreference = True Then
            oQuestion.AddAnswer("No Preference", Lorvonia.TTSessionLibrary.eValueType.NoValue)
        End If
        If oBaseSlide Is Nothing Then
            Dim oSlideChartType As ITPChart.TPChartType
            ' The chart type follows chkShowChart: none when unchecked, vertical otherwise.
            If chkShowChart.Checked = False Then oSlideChartType = ITPChart.TPChartType.None Else oSlideChartType = ITPChart.TPChartType.Vertical
            oBaseSlide = TPSlides.CreateSpecialPollingSlide(oQuestion, oSlideChartType, ITPSlide.TPSlideType.RankingDataSlide, False)
            ' The base slide is copied to the clipboard so later calls paste it instead of
            ' creating a new polling slide; those pastes depend on the clipboard still holding it.
            oBaseSlide.PowerPointSlide.Copy()
            oLastSlide = oBaseSlide.PowerPointSlide.SlideIndex
            Return oBaseSlide
        Else
            ' Pastes at oLastSlide+1, so with the base at slide 5 the copies go to 6, 7, 8 in call
            ' order.
            Dim Slide As Microsoft.Office.Interop.PowerPoint.SlideRange = Common.PPApp.ActivePresentation.Slides.Paste(oLastSlide + 1)
            oLastSlide = oLastSlide + 1
            ' The pasted copy carries the base slide's question, so it is loaded as a ranking data
            ' slide and given this call's question.
            Dim tpSlide As TPRankingDataSlide = TPSlides.LoadSlide(Slide.Item(1), False)
            tpSlide.SetQuestion(oQuestion)
            Return tpSlide
        End If
    End Function

    ''' <summary>
    ''' Builds one standard question for item iItem under criterion iCriteria, with one answer per
    ''' checked scale entry; it shares the base-and-paste scheme of CreatePairedSlide.
    ''' </summary>
    Private Function CreateRankingSlide(ByVal iItem As Integer, ByVal iCriteria As Integer) As TPRankingDataSlide
        ' Kept apart from CreatePairedSlide's counter; whichever builder runs re-seeds its own
        ' counter when it creates the base.
        Static oLastSlide As Integer = 0
        Dim iScaleScore As Integer
        Dim oSession As New Lorvonia.TTSessionLibrary.TTSession(CType(-1000, Lorvonia.TTSessionLibrary.TTSessionType))
        Dim oQuestion As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = oSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse)
        TPSlides.QuestionSettings(oQuestion) 'force standard settings.
        oQuestion.ResponseLimit = 1
        oQuestion.ShowResults = chkShowChart.Checked
        oQuestion.FirstResponseOnly = chkFirstResponse.Checked
        ' The question text is the item name, a line break, then the criterion indented by four
        ' spaces.
        oQuestion.Text = oItems.Item(iItem).Name & vbCrLf & "    " & Me.oCriteria.Item(iCriteria)
        For iScaleScore = 0 To Me.oScale.Count - 1
            oQuestion.AddAnswer(oScale.Item(iScaleScore), Lorvonia.TTSessionLibrary.eValueType.NoValue)
        Next
        If oBaseSlide Is Nothing Then
            Dim oSlideChartType As ITPChart.TPChartType
            If chkShowChart.Checked = False Then oSlideChartType = ITPChart.TPChartType.None Else oSlideChartType = ITPChart.TPChartType.Vertical
            oBaseSlide = TPSlides.CreateSpecialPollingSlide(oQuestion, oSlideChartType, ITPSlide.TPSlideType.RankingDataSlide, False)
            oBaseSlide.PowerPointSlide.Copy()
            oLastSlide = oBaseSlide.PowerPointSlide.SlideIndex
            Return oBaseSlide
        Else
            Dim currentSlide As Microsoft.Office.Interop.PowerPoint.SlideRange = Common.PPApp.ActivePresentation.Slides.Paste(oLastSlide + 1)
            oLastSlide = oLastSlide + 1
            Dim tpSlide As TPRankingDataSlide = TPSlides.LoadSlide(currentSlide.Item(1), False)
            tpSlide.SetQuestion(oQuestion)
            oQuestion.ResponseLimit = 1
            ' The TPQuestion shape copied from the base slide is overwritten with this question's
            ' text, then SaveSlide stores the slide's state.
            Dim oShape As Microsoft.Office.Interop.PowerPoint.Shape = tpSlide.PowerPointSlide.Shapes.Item("TPQuestion")
            oShape.TextFrame.TextRange.Text = oQuestion.Text
            tpSlide.SaveSlide()
            Return tpSlide
        End If
    End Function

    Private Function CreateRankingChartSlide(ByVal oData As Lorvonia.TTSessionLibrary.TTRankingData) As TPRankingChartSlide
        Return TPSlides.InsertRankingChartSlide(oData, False)
    End Function

    Private Sub UpdateSlideCount()
        iSlideCount += 1
        lblProgress.Text = "Generating Slide " & CStr(iSlideCount) & " of " & CStr(iMaxSlides)
        ' Progress is the fraction done scaled to the bar's Maximum; e.g. slide 6 of 13 with
        ' Maximum 100 gives CInt(46.15) = 46.
        prgProgress.Value = CInt((iSlideCount / iMaxSlides) * prgProgress.Maximum)
        ' DoEvents lets the label and bar repaint while the form is disabled during generation.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs the whole generation: gather control values, count slides, create question slides in
    ''' the chosen order, refresh paired slides, then insert the chart; the form is disabled
    ''' throughout and re-enabled in Finally.
    ''' </summary>
    Private Sub CreateRanking()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim oSlide As TPRankingDataSlide
        Dim oQuestionInfoList As New List(Of Lorvonia.TTSessionLibrary.TTRankingQuestionInfo)
        Dim oQuestionList As New List(Of TPRankingDataSlide)
        oSlide = Nothing

        Try
            Me.Enabled = False
            lblProgress.Visible = True
            prgProgress.Visible = True
            'Clear base slide, just in case.
            oBaseSlide = Nothing

            'Gather Settings
            bPairedComparison = optPairedComparison.Checked
            bNoPreference = chkNoPreference.Checked
            bGroupByCriteria = optGroupCriteria.Checked

            'Gather Items
            oItems.Clear()
            ' Each list entry becomes a TTRankingItem, and its position here is the index used by
            ' the slide builders and question info.
            For i = 0 To lstItems.Items.Count - 1
                oItems.Add(New Lorvonia.TTSessionLibrary.TTRankingItem(CStr(lstItems.Items.Item(i))))
            Next

            'Gather Scale
            oScale.Clear()
            Dim sString As String
            For i = 0 To Me.lstvScale.Items.Count - 1
                If Me.lstvScale.Items(i).Checked = True Then
                    sString = Me.lstvScale.Items(i).Text
                    'We will trim the "#. " from the answer.
                    sString = sString.Substring(sString.IndexOf(".") + 2)
                    oScale.Add(sString)
                End If
            Next

            'Gather Criteria
            oCriteria.Clear()
            ' Criteria are taken in order and stop at the first empty box, so Y counts only when X
            ' is filled and Z only when Y is.
            If Me.txtXAxis.Text <> "" Then
                oCriteria.Add(txtXAxis.Text)
                If Me.txtYAxis.Text <> "" Then
                    oCriteria.Add(txtYAxis.Text)
                    If Me.txtZAxis.Text <> "" Then
                        oCriteria.Add(txtZAxis.Text)
                    End If
                End If
            End If

            'Get number of total question slides
            iSlideCount = 0
            ' Paired mode needs one slide per unordered pair per criterion and standard mode one
            ' per item per criterion, then one more is added: 4 items with 2 criteria give
            ' 4*3/2*2+1 = 13 paired or 4*2+1 = 9 standard.
            If bPairedComparison = True Then
                iMaxSlides = CInt((oItems.Count * (oItems.Count - 1)) / 2)
            Else
                iMaxSlides = oItems.Count
            End If
            iMaxSlides = iMaxSlides * oCriteria.Count
            iMaxSlides = iMaxSlides + 1

            'Create the question slides
            If bGroupByCriteria = True Then
                'Group by criteria
                For k = 0 To oCriteria.Count - 1
                    ' Loop nesting fixes slide order, because each slide is pasted after the
                    ' previous one; here every question for the first criterion comes before any
                    ' for the second.
                    If bPairedComparison = True Then
                        For i = 0 To oItems.Count - 2
                            For j = i + 1 To oItems.Count - 1
                                oSlide = CreatePairedSlide(i, j, k)
                                oQuestionList.Add(oSlide)
                                ' Each question records its slide GUID, criterion index and
                                ' item(s) for the chart; paired slides are also kept in
                                ' oQuestionList for the refresh pass below.
                                oQuestionInfoList.Add(New Lorvonia.TTSessionLibrary.TTRankingQuestionInfo(Lorvonia.TTSessionLibrary.PublicMethods.ShowGUID(oSlide.SlideGUID), k, oItems.Item(i), oItems.Item(j)))
                            Next
                        Next
                    Else
                        For i = 0 To oItems.Count - 1
                            oSlide = CreateRankingSlide(i, k)
                            oQuestionInfoList.Add(New Lorvonia.TTSessionLibrary.TTRankingQuestionInfo(Lorvonia.TTSessionLibrary.PublicMethods.ShowGUID(oSlide.SlideGUID), k, oItems.Item(i)))
                            ' Standard slides advance progress as they are built; paired slides
                            ' advance it in the refresh pass instead.
                            UpdateSlideCount()
                        Next
                    End If
                Next
            ElseIf bPairedComparison = True Then
                'Group by item pair
                For i = 0 To oItems.Count - 2
                    For j = i + 1 To oItems.Count - 1
                        ' Here each pair's slides for all criteria are consecutive, e.g. pair
                        ' (0,1) for X then Y, then pair (0,2).
                        For k = 0 To oCriteria.Count - 1
                            oSlide = CreatePairedSlide(i, j, k)
                            oQuestionList.Add(oSlide)
                            oQuestionInfoList.Add(New Lorvonia.TTSessionLibrary.TTRankingQuestionInfo(Lorvonia.TTSessionLibrary.PublicMethods.ShowGUID(oSlide.SlideGUID), k, oItems.Item(i), oItems.Item(j)))
                        Next
                    Next
                Next
            Else
                'Group by item
                For i = 0 To oItems.Count - 1
                    ' Group by item: each item gets its slides for every criterion before the next
                    ' item starts.
                    For k = 0 To oCriteria.Count - 1
                        oSlide = CreateRankingSlide(i, k)
                        oQuestionInfoList.Add(New Lorvonia.TTSessionLibrary.TTRankingQuestionInfo(Lorvonia.TTSessionLibrary.PublicMethods.ShowGUID(oSlide.SlideGUID), k, oItems.Item(i)))
                        UpdateSlideCount()
                    Next
                Next
            End If

            'Paste questions into active presentation
            If oSlide IsNot Nothing Then
                ' Only paired slides are in oQuestionList, so in standard mode this loop does
                ' nothing; oSlide is non-null whenever any question slide was made.
                For i = 0 To oQuestionList.Count - 1
                    oQuestionList(i).ForceUpdateQuestionObject()
                    UpdateSlideCount()
                Next
                'Select slide and then create chart
                DirectCast(oSlide.PowerPointSlide, PPTNS.Slide).Select()

                Application.DoEvents() 'Allow the slide to update before the chart attempts to paste.

                ' oSlide is the last slide built and thus the end of the generated run; the chart
                ' data carries the items, one info entry per question slide, the criteria as axes
                ' and the count of checked scale entries.
                Dim oData As New Lorvonia.TTSessionLibrary.TTRankingData(Nothing)
                oData.Items = oItems
                oData.Questions = oQuestionInfoList
                LoadCriteria(oData, oCriteria)
                oData.Scale = Me.oScale.Count
                CreateRankingChartSlide(oData)
            End If
        Catch ex As Exception

        Finally
            ' Finally runs even when creation throws, so the form is re-enabled and the progress
            ' controls hidden either way.
            Me.Enabled = True
            lblProgress.Visible = False
            prgProgress.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Maps up to three criteria onto the X, Y and Z axes in order, using "" for missing ones; e.g.
    ''' two criteria fill X and Y and leave Z as "".
    ''' </summary>
    Private Sub LoadCriteria(ByVal oData As Lorvonia.TTSessionLibrary.TTRankingData, ByVal oCriteria As List(Of String))
        If oCriteria.Count > 0 Then oData.XAxis = oCriteria.Item(0) Else oData.XAxis = ""
        If oCriteria.Count > 1 Then oData.YAxis = oCriteria.Item(1) Else oData.YAxis = ""
        If oCriteria.Count > 2 Then oData.ZAxis = oCriteria.Item(2) Else oData.ZAxis = ""
    End Sub

#End Region
    ''' <summary>
    ''' Closes without creating any slides.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' No Preference applies only to paired slides, so it is enabled only with paired comparison;
    ''' the preview image then follows the No Preference box.
    ''' </summary>
    Private Sub optPairedComparison_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPairedComparison.CheckedChanged
        If optPairedComparison.Checked = True Then
            chkNoPreference.Enabled = True
            If chkNoPreference.Checked = True Then
                picSlide.Image = My.Resources.paired
            Else
                picSlide.Image = My.Resources.paired_nopreference
            End If
        Else
            chkNoPreference.Enabled = False
            picSlide.Image = My.Resources.individual
        End If
    End Sub

    ''' <summary>
    ''' Uses the same image mapping as optPairedComparison_CheckedChanged so both handlers agree.
    ''' </summary>
    Private Sub chkNoPreference_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoPreference.CheckedChanged
        If chkNoPreference.Checked = True Then
            picSlide.Image = My.Resources.paired
        Else
            picSlide.Image = My.Resources.paired_nopreference
        End If
    End Sub

    ''' <summary>
    ''' ListView whose left-button double-click message is turned into a DoubleClick event without
    ''' reaching the base control's own handling.
    ''' </summary>
    Friend Class FauxListView : Inherits ListView
        Private Const WM_LBUTTONDBLCLK As Long = &H203

        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            Static dLastClick As DateTime = Now.AddDays(-1)
            Select Case m.Msg
                'Handle LButtonDblClick 
                Case WM_LBUTTONDBLCLK
                    ' The message is not passed to MyBase.WndProc, so the standard ListView
                    ' double-click behaviour doesn't run; OnDoubleClick receives Nothing as its
                    ' event args.
                    OnDoubleClick(Nothing)
                    dLastClick = Now
                Case Else
                    MyBase.WndProc(m)
            End Select
        End Sub

    End Class


End Class
