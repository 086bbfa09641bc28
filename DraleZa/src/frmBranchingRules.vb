' Runs the dialog where branching rules are edited for one question slide of the open PowerPoint
' presentation, and stores them in that slide's "Branches" tag. Choosing a slide in cboSlides
' parses the tag into m_acrtCurrent, one CompoundRuleTemplate per rule, kept in the same order as
' the rows of lvCBRules; a lone blank row stands for a slide with no rules. The rule at
' m_iLastRule is drawn by createLabel into the link label m_llallone, where each placeholder of
' its sentence becomes a link. Clicking a link opens small modal dialogs built in code (slide,
' condition kind, compound condition, comparison, value, answer). These write into condition
' m_iCurrentRule of that rule and copy the values into the row's sub-items, and m_bNew and
' m_bClosing tell a deliberate close of the compound dialog from an abandoned new condition. Save
' runs ValidateRules, then saveData writes the rules back as comma-separated condition records
' joined by semicolons.
Imports Lorvonia.TTSessionLibrary

Public Class frmBranchingRules
    ''' <summary>
    ''' Describes one kind of condition offered to the user; setupTemplates fills three of them in
    ''' Templates, using sName as the list and link caption and sTemplate as the sentence whose
    ''' quote-caret placeholders compoundCondition turns into links. The -1 defaults it assigns to
    ''' the String fields are stored as the text "-1".
    ''' </summary>
    Structure RuleTemplate
        Dim sName As String
        Dim iConditionalSlideID As Integer
        Dim iDestSlideID1 As Integer
        Dim iDestSlideID2 As Integer
        Dim sTemplate As String
        Dim iTemplateID As Integer
        Dim sAnswer As String
        Dim iValue As Integer
        Dim sCompOp As String
        Dim sLogOp As String
    End Structure

    ''' <summary>
    ''' One condition of a rule. iTemplateID indexes Templates, with -1 meaning no kind chosen yet;
    ''' sCompOp holds an operator code from "1" (greater) to "6" (less or equal) as text, or "" when
    ''' unset; sAnswer holds an answer number as text, "0" for the total-correct choice; iValue is
    ''' -1 until a number is entered; iLogOp joins it to the previous condition, 0 for the first, 1
    ''' for and, 2 for or.
    ''' </summary>
    Structure CompoundRule
        Dim sTemplate As String
        Dim iTemplateID As Integer
        Dim sAnswer As String
        Dim iValue As Integer
        Dim sCompOp As String
        Dim iLogOp As Integer
        ''' <summary>
        ''' The optional defaults build an unset condition: New CompoundRule("") gives no kind (-1),
        ''' no answer, value -1 and no operator, which createLabel and compoundCondition show as
        ''' bare placeholders.
        ''' </summary>
        Sub New(ByVal template As String, Optional ByVal templateid As Integer = -1, Optional ByVal ans As String = "", Optional ByVal val As Integer = -1, Optional ByVal comp As String = "", Optional ByVal log As Integer = -1)
            sTemplate = template
            iTemplateID = templateid
            sAnswer = ans
            iValue = val
            sCompOp = comp
            iLogOp = log
        End Sub
    End Structure

    ''' <summary>
    ''' One whole rule as shown in a row of lvCBRules: the slide it hangs on, the destination slide
    ''' (0 when none is chosen), the conditions in oRule with iCount of them in use, and sTemplate,
    ''' the sentence "If &lt;conditions&gt; go to &lt;slide&gt;". Conditions appear in sTemplate in
    ''' the same order as in oRule, so the first condition placeholder belongs to oRule(0), the
    ''' second to oRule(1), and so on.
    ''' </summary>
    Structure CompoundRuleTemplate
        Dim sName As String
        Dim iConditionalSlideID As Integer
        Dim iDestSlideID1 As Integer
        Dim iDestSlideID2 As Integer
        Dim oRule() As CompoundRule
        Dim iCount As Integer
        Dim sTemplate As String
        Dim iTemplateID As Integer
        Dim iAndOrCount As Integer
    End Structure

    ''' <summary>
    ''' Upper bound 2 gives three condition kinds, indexes 0 to 2: percentage of responses, number
    ''' of responses and majority answer, as set up by setupTemplates; a condition's iTemplateID is
    ''' an index into this array.
    ''' </summary>
    Private Templates(2) As RuleTemplate
    ''' <summary>
    ''' Combo index of the slide whose rules are currently loaded; cboSlides_SelectedIndexChanged
    ''' jumps back to it when the rules shown fail validation.
    ''' </summary>
    Private m_iLastSlide As Integer
    Private m_sInvalid As String
    ''' <summary>
    ''' Index of the rule being edited, used both as a row of lvCBRules and as an entry of
    ''' m_acrtCurrent, which the code keeps in the same order.
    ''' </summary>
    Private m_iLastRule As Integer

    Public Sub New()
        InitializeComponent()
        ' Each dialog built in code below is also passed through RTLAlignForm just before it is
        ' shown.
        RTLAlignForm(Me)
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Populates the combo box with the slide numbers from the drop down menu
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub populateComboBox()
        ' Only group-assignment, multiple-choice and true/false slides are listed. Every entry
        ' starts with the slide index and a space, and the rest of the form reads the slide number
        ' back with Split(...)(0), so that prefix must stay.
        Dim PPslide As Microsoft.Office.Interop.PowerPoint.Slide
        ' With no presentation open the combo stays empty and no slide can be chosen.
        If PPApp.Presentations.Count > 0 Then

            For Each PPslide In PPApp.ActivePresentation.Slides
                ' LoadSlide returns Nothing for slides it does not recognise; those are left out.
                Dim sslide As ITPSlide = TPSlides.LoadSlide(PPslide, False)
                If Not (sslide Is Nothing) Then
                    Select Case sslide.SlideType
                        Case ITPSlide.TPSlideType.GroupAssignmentSlide, ITPSlide.TPSlideType.MultiChoiceSlide, ITPSlide.TPSlideType.TrueFalse
                            ' Slides without a "TPQuestion" shape make the lookup throw, and the
                            ' empty Catch skips them. The replacements run in this order so a
                            ' CR-LF pair turns into one space: a question "What is" CR LF "2+2?"
                            ' on slide 3 becomes "3 What is 2+2?".
                            Try
                                'Removes any characters that would disturb the formatting of the combo box. 
                                cboSlides.Items.Add(CStr(PPslide.SlideIndex) & " " & PPslide.Shapes.Item("TPQuestion").TextFrame.TextRange.Text. _
                                                                                        Replace(Chr(11), " "). _
                                                                                        Replace(Chr(9), " "). _
                                                                                        Replace("" & Chr(13) & Chr(10), " "). _
                                                                                        Replace(Chr(13), " "). _
                                                                                        Replace(Chr(10), " "))
                            Catch ex As Exception
                            End Try

                    End Select
                End If
            Next
            PPslide = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Controls of the slide picker; public and rebuilt on each showSlides call, so the handlers
    ''' below reach the current dialog through them.
    ''' </summary>
    Public m_bSlideOK As System.Windows.Forms.Button
    Public m_bSlideCancel As System.Windows.Forms.Button
    Public m_lAllSlides As System.Windows.Forms.Label
    Public m_lvAllSlides As System.Windows.Forms.ListView
    Public m_frmSlides As System.Windows.Forms.Form
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Shows the list of Slide numbers to the user to chose
    'This function returns the slide number selected by the user
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Public Function showSlides() As String
        m_frmSlides = New Form()
        m_frmSlides.Width = 400
        m_frmSlides.Height = 300
        m_frmSlides.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        m_frmSlides.Text = My.Resources.Branching.Branch_SlideSelection
        m_frmSlides.StartPosition = FormStartPosition.CenterParent
        m_frmSlides.MinimizeBox = False
        m_frmSlides.MaximizeBox = False
        m_frmSlides.ShowInTaskbar = False


        m_lAllSlides = New System.Windows.Forms.Label()
        m_lAllSlides.Text = "Choose Slide"
        m_lAllSlides.SetBounds(30, 10, 200, 20)

        m_lvAllSlides = New ListView()
        m_lvAllSlides.SetBounds(30, 30, 335, 190)
        ' A single column with the header hidden makes the details view look like a plain list;
        ' its width is then set to the full control width.
        m_lvAllSlides.Columns.Add("Slides", m_lvAllSlides.Width - 20, HorizontalAlignment.Left)
        m_lvAllSlides.View = View.Details
        m_lvAllSlides.HeaderStyle = ColumnHeaderStyle.None
        m_lvAllSlides.Columns(0).Width = m_lvAllSlides.Width
        m_lvAllSlides.Visible = True

        ' Double-clicking an item acts as pressing Save.
        AddHandler m_lvAllSlides.MouseDoubleClick, AddressOf m_lvAllSlides_MouseDoubleClick

        populateListView(m_lvAllSlides)

        m_bSlideOK = New Button()
        m_bSlideCancel = New Button()

        m_bSlideOK.Text = "Save"
        m_bSlideCancel.Text = "Cancel"


        m_bSlideOK.SetBounds(205, 235, 80, 24)
        m_bSlideCancel.SetBounds(290, 235, 80, 24)

        ' Save is the accept button and Cancel the cancel button, so Enter and Escape work; the
        ' Cancel handler only blanks the selected item's text, which the checks below then read as
        ' no choice.
        m_frmSlides.AcceptButton = m_bSlideOK
        m_frmSlides.CancelButton = m_bSlideCancel

        AddHandler m_bSlideOK.Click, AddressOf m_bSlideOK_Click
        AddHandler m_bSlideCancel.Click, AddressOf m_bSlideCancel_Click

        m_frmSlides.Controls.Add(m_lAllSlides)
        m_frmSlides.Controls.Add(m_lvAllSlides)
        m_frmSlides.Controls.Add(m_bSlideOK)
        m_frmSlides.Controls.Add(m_bSlideCancel)

        RTLAlignForm(m_frmSlides)

        ' ShowDialog blocks until the dialog closes; the selection is read from m_lvAllSlides
        ' afterwards.
        m_frmSlides.ShowDialog()
        m_frmSlides.Dispose()

        ' No selection, or a selection blanked by Cancel (an empty text compares equal to Nothing
        ' for Visual Basic strings), returns the sentinel string "Nothing".
        If m_lvAllSlides.SelectedItems.Count = 0 Then
            Return "Nothing"
        ElseIf m_lvAllSlides.SelectedItems(0).Text <> Nothing Then
            Return m_lvAllSlides.SelectedItems(0).Text
        Else
            Return "Nothing"
        End If
    End Function

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Populates a ListView with the slide numbers of each slide in the presentation
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub populateListView(ByRef box As System.Windows.Forms.ListView)
        Dim PPslide As Microsoft.Office.Interop.PowerPoint.Slide
        For Each PPslide In PPApp.ActivePresentation.Slides
            Dim sslide As ITPSlide = TPSlides.LoadSlide(PPslide, False)
            If Not (sslide Is Nothing) Then
                Select Case sslide.SlideType
                    Case ITPSlide.TPSlideType.GroupAssignmentSlide, ITPSlide.TPSlideType.MultiChoiceSlide, ITPSlide.TPSlideType.TrueFalse
                        Try
                            ' The slide index is compared with the first token of the combo entry,
                            ' so entry "4 Which..." leaves slide 4 out; a failure here or on the
                            ' "TPQuestion" shape is swallowed and the slide is not listed.
                            If PPslide.SlideIndex <> CInt(Split(cboSlides.SelectedItem.ToString)(0)) Then 'SlideIndex has a greater level of accuracy than the object Text from the combobox
                                box.Items.Add(CStr(PPslide.SlideIndex) & " " & PPslide.Shapes.Item("TPQuestion").TextFrame.TextRange.Text. _
                                                                                        Replace(Chr(11), " "). _
                                                                                        Replace(Chr(9), " "). _
                                                                                        Replace("" & Chr(13) & Chr(10), " "). _
                                                                                        Replace(Chr(13), " "). _
                                                                                        Replace(Chr(10), " "))
                            End If
                        Catch ex As Exception
                        End Try
                End Select
            Else
                ' The entry reads "7 <slide label>", keeping the index-first format that
                ' showSlides' callers split on.
                box.Items.Add(PPslide.SlideIndex & " " & My.Resources.Branching.Branch_Slide)
            End If
        Next
        PPslide = Nothing
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'The Slide number that was selected gets confirmed (the OK button is pressed)
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub m_bSlideOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Closing leaves the selection in place, so showSlides returns the chosen entry.
        m_frmSlides.Close()
    End Sub
    ''' <summary>
    ''' A double-click confirms only when it lands on an item and something is selected, by pressing
    ''' the Save button in code.
    ''' </summary>
    Private Sub m_lvAllSlides_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim item As ListViewItem = m_lvAllSlides.GetItemAt(e.X, e.Y)

        If item Is Nothing Then
            Exit Sub
        End If

        If item.Text <> " " Or item.Text <> "" Then
            If m_lvAllSlides.SelectedItems.Count > 0 Then
                m_bSlideOK.PerformClick()
            End If
        End If
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'A slide is not selected (CANCEL is pressed)
    'return "Nothing" to indicate to the combobox that no selection has been made
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub m_bSlideCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The item's text is emptied rather than the selection cleared; showSlides then sees an
        ' empty text, which equals Nothing for Visual Basic strings.
        If m_lvAllSlides.SelectedItems.Count > 0 Then
            m_lvAllSlides.SelectedItems(0).Text = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Controls of the answer picker, rebuilt on each showAnswers call.
    ''' </summary>
    Public m_bAnsOK As System.Windows.Forms.Button
    Public m_bAnsCancel As System.Windows.Forms.Button
    Public m_lAnswers As System.Windows.Forms.Label
    Public m_lvAnswers As System.Windows.Forms.ListView
    Public m_frmAnswers As System.Windows.Forms.Form

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Shows a form that contains the answers to the 
    'correct a form where the user selects the answer they would like
    'Returns the answer that they want
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Public Function showAnswers() As String
        ' Modal answer picker for the slide chosen in cboSlides, filled by populateAnswers. It
        ' returns the chosen entry, either the total-correct label or "n answer text", or
        ' "Nothing" on cancel or no choice; m_llCompound_ClickAny turns that into "0" or the
        ' answer number n.
        m_frmAnswers = New Form()
        m_frmAnswers.Width = 200
        m_frmAnswers.Height = 270
        m_frmAnswers.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        m_frmAnswers.StartPosition = FormStartPosition.CenterParent
        m_frmAnswers.Text = My.Resources.Branching.Branch_AnsSel
        m_frmAnswers.MinimizeBox = False
        m_frmAnswers.MaximizeBox = False
        m_frmAnswers.ShowInTaskbar = False

        m_lAnswers = New Label()
        m_lAnswers.Text = "Answers"
        m_lAnswers.SetBounds(20, 10, 80, 20)

        m_lvAnswers = New ListView()
        m_lvAnswers.Columns.Add("Answer Values", m_lvAnswers.Width - 20, HorizontalAlignment.Left)
        m_lvAnswers.View = View.Details
        m_lvAnswers.HeaderStyle = ColumnHeaderStyle.None
        m_lvAnswers.Columns(0).Width = m_lvAnswers.Width
        ' One answer per condition.
        m_lvAnswers.MultiSelect = False
        AddHandler m_lvAnswers.MouseDoubleClick, AddressOf m_lvAnswers_MouseDoubleClick

        populateAnswers()

        m_lvAnswers.SetBounds(15, 30, 165, 165)

        m_bAnsOK = New Button()
        m_bAnsCancel = New Button()

        m_bAnsOK.Text = "Ok"
        m_bAnsCancel.Text = "Cancel"

        m_bAnsOK.SetBounds(15, 205, 80, 24)
        m_bAnsCancel.SetBounds(100, 205, 80, 24)

        AddHandler m_bAnsOK.Click, AddressOf m_bAnsOK_Click
        AddHandler m_bAnsCancel.Click, AddressOf m_bAnsCancel_Click

        m_frmAnswers.AcceptButton = m_bAnsOK
        m_frmAnswers.CancelButton = m_bAnsCancel

        m_frmAnswers.Controls.Add(m_lAnswers)
        m_frmAnswers.Controls.Add(m_lvAnswers)
        m_frmAnswers.Controls.Add(m_bAnsOK)
        m_frmAnswers.Controls.Add(m_bAnsCancel)

        RTLAlignForm(m_frmAnswers)

        m_frmAnswers.ShowDialog()
        m_frmAnswers.Dispose()

        ' Same result rules as showSlides: no selection, or a text blanked by Cancel, gives
        ' "Nothing".
        If m_lvAnswers.SelectedItems.Count = 0 Then
            Return "Nothing"
        ElseIf m_lvAnswers.SelectedItems(0).Text <> Nothing Then
            Return m_lvAnswers.SelectedItems(0).Text
        Else
            Return "Nothing"
        End If
    End Function

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Populates the list of answers
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub populateAnswers()
        ' Entries are numbered from 1 in the order of the question's answers, after a first
        ' total-correct entry, so entry "2 Paris" stands for answer 2; getAnswer reads paragraph 2
        ' of the answers shape for the same number. Only single-response questions get answer
        ' entries; any other slide offers just the total-correct choice.
        Dim i As Integer
        ' The combo entry's first token is the slide index, converted implicitly to Integer.
        Dim iCurrSlide As Integer = Split(cboSlides.SelectedItem)(0)
        m_lvAnswers.Items.Add(My.Resources.Branching.Branch_TotCor)
        For Each PPslide As Microsoft.Office.Interop.PowerPoint.Slide In PPApp.ActivePresentation.Slides
            ' Slides are matched by position; the Return after the match ends the scan, and an
            ' unrecognised slide leaves only the total-correct entry.
            If PPslide.SlideIndex = iCurrSlide Then
                Dim sslide As ITPSlide = TPSlides.LoadSlide(PPslide, False)
                If sslide Is Nothing Then
                    Return
                End If
                If sslide.IsQuestionSlide Then
                    Dim qslide As TPPollingSlide = sslide
                    If qslide.Question.BaseQuestionType = eQuestionType.SingleResponse Then
                        Dim q As MultiChoiceQuestion = qslide.Question
                        i = 1
                        For Each oAnswer As TTAnswer In q.Answers
                            m_lvAnswers.Items.Add(i.ToString & " " & oAnswer.Text)
                            i += 1
                        Next
                    End If
                End If
                Return
            End If
        Next
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'The answer that was selected gets confirmed (the OK button is pressed)
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub m_bAnsOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        m_frmAnswers.Close()
    End Sub
    Private Sub m_lvAnswers_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim item As ListViewItem = m_lvAnswers.GetItemAt(e.X, e.Y)

        If item Is Nothing Then
            Exit Sub
        End If

        If item.Text <> " " Or item.Text <> "" Then
            If m_lvAnswers.SelectedItems.Count > 0 Then
                m_bAnsOK.PerformClick()
            End If
        End If
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'An answer is not selected (CANCEL is pressed)
    'return "Nothing" to indicate to the combobox that no selection has been made
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub m_bAnsCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If m_lvAnswers.SelectedItems.Count > 0 Then
            m_lvAnswers.SelectedItems(0).Text = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Controls of the comparison picker, rebuilt on each showComparison call.
    ''' </summary>
    Public m_bCompOK As System.Windows.Forms.Button
    Public m_bCompCancel As System.Windows.Forms.Button
    Public m_lOperators As System.Windows.Forms.Label
    Public m_lvOperators As System.Windows.Forms.ListView
    Public m_frmComparison As System.Windows.Forms.Form

    ''' <summary>
    ''' Modal operator picker. The six labels are listed in the order greater, less, equal, not
    ''' equal, greater or equal, less or equal, which is the order of the codes 1 to 6 that
    ''' m_llCompound_ClickAny stores for them. Returns the chosen label or "Nothing".
    ''' </summary>
    Public Function showComparison() As String
        m_frmComparison = New Form()
        m_frmComparison.Width = 195
        m_frmComparison.Height = 220
        m_frmComparison.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        m_frmComparison.Text = My.Resources.Branching.Branch_lblCompOp
        m_frmComparison.StartPosition = FormStartPosition.CenterParent
        m_frmComparison.ShowInTaskbar = False
        m_frmComparison.MinimizeBox = False
        m_frmComparison.MaximizeBox = False

        m_lvOperators = New ListView()
        m_lvOperators.View = View.List
        m_lvOperators.Items.Add(My.Resources.Branching.Branch_GT)
        m_lvOperators.Items.Add(My.Resources.Branching.Branch_LT)
        m_lvOperators.Items.Add(My.Resources.Branching.Branch_EQ)
        m_lvOperators.Items.Add(My.Resources.Branching.Branch_NE)
        m_lvOperators.Items.Add(My.Resources.Branching.Branch_GE)
        m_lvOperators.Items.Add(My.Resources.Branching.Branch_LE)

        m_lvOperators.SetBounds(30, 30, 130, 105)
        m_lvOperators.MultiSelect = False
        AddHandler m_lvOperators.MouseDoubleClick, AddressOf m_lvOperators_DoubleClick


        m_lOperators = New Label()
        m_lOperators.Text = My.Resources.Branching.Branch_ChooseOp
        m_lOperators.SetBounds(30, 10, 200, 20)

        m_bCompOK = New Button()
        m_bCompCancel = New Button()

        m_bCompOK.Text = "Ok"
        m_bCompCancel.Text = "Cancel"

        m_bCompOK.SetBounds(13, 150, 80, 24)
        m_bCompCancel.SetBounds(98, 150, 80, 24)

        AddHandler m_bCompOK.Click, AddressOf m_bCompOK_Click
        AddHandler m_bCompCancel.Click, AddressOf m_bCompCancel_Click

        m_frmComparison.Controls.Add(m_bCompOK)
        m_frmComparison.Controls.Add(m_bCompCancel)

        m_frmComparison.AcceptButton = m_bCompOK
        m_frmComparison.CancelButton = m_bCompCancel

        m_frmComparison.Controls.Add(m_lOperators)
        m_frmComparison.Controls.Add(m_lvOperators)

        RTLAlignForm(m_frmComparison)

        m_frmComparison.ShowDialog()
        m_frmComparison.Dispose()

        ' As in the other pickers, an item blanked by Cancel reads as no choice.
        If m_lvOperators.SelectedItems.Count = 0 Then
            Return "Nothing"
        ElseIf m_lvOperators.SelectedItems(0).Text <> Nothing Then
            Return m_lvOperators.SelectedItems(0).Text
        Else
            Return "Nothing"
        End If
    End Function

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'The logical operator that was selected gets confirmed (the OK button is pressed)
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub m_bCompOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        m_frmComparison.Close()
    End Sub
    Private Sub m_lvOperators_DoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim item As ListViewItem = m_lvOperators.GetItemAt(e.X, e.Y)

        If item Is Nothing Then
            Exit Sub
        End If

        If item.Text <> " " Or item.Text <> "" Then
            If m_lvOperators.SelectedItems.Count > 0 Then
                m_bCompOK.PerformClick()
            End If
        End If
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'A comparison operator is not selected (CANCEL is pressed)
    'return "Nothing" to indicate to the combobox that no selection has been made
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub m_bCompCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If m_lvOperators.SelectedItems.Count > 0 Then
            m_lvOperators.SelectedItems(0).Text = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Controls of the logical-operator picker, rebuilt on each showLogical call.
    ''' </summary>
    Public m_bLogOK As System.Windows.Forms.Button
    Public m_bLogCancel As System.Windows.Forms.Button
    Public m_lLogOperators As System.Windows.Forms.Label
    Public m_lbLogicOperators As System.Windows.Forms.ListBox
    Public m_frmLogical As System.Windows.Forms.Form

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Returns: The choice selected
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Public Function showLogical() As String
        ' Modal picker for None, AND or OR; returns the chosen text, or "Nothing" when Cancel has
        ' cleared the selection or nothing was picked.
        m_frmLogical = New Form()
        m_frmLogical.Width = 160
        m_frmLogical.Height = 150
        m_frmLogical.Text = My.Resources.Branching.Branch_LogOp
        m_frmLogical.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        m_frmLogical.StartPosition = FormStartPosition.CenterParent
        m_frmLogical.MinimizeBox = False
        m_frmLogical.MaximizeBox = False
        m_frmLogical.ShowInTaskbar = False

        m_lLogOperators = New Label()
        m_lLogOperators.Text = My.Resources.Branching.Branch_ChooseLogOp
        m_lLogOperators.SetBounds(10, 10, 140, 20)

        m_lbLogicOperators = New ListBox()
        m_lbLogicOperators.Items.Add(My.Resources.Branching.Branch_None)
        m_lbLogicOperators.Items.Add(My.Resources.Branching.Branch_AND)
        m_lbLogicOperators.Items.Add(My.Resources.Branching.Branch_OR)
        m_lbLogicOperators.SetBounds(55, 35, 45, 50)
        AddHandler m_lbLogicOperators.DoubleClick, AddressOf m_lbLogicOperators_DoubleClick

        m_bLogOK = New Button()
        m_bLogCancel = New Button()

        m_bLogOK.Text = "Ok"
        m_bLogCancel.Text = "Cancel"

        m_bLogOK.SetBounds(25, 90, 80, 24)
        m_bLogCancel.SetBounds(85, 90, 80, 24)

        AddHandler m_bLogOK.Click, AddressOf m_bLogOK_Click
        AddHandler m_bLogCancel.Click, AddressOf m_bLogCancel_Click

        m_frmLogical.AcceptButton = m_bLogOK
        m_frmLogical.CancelButton = m_bLogCancel

        m_frmLogical.Controls.Add(m_lLogOperators)
        m_frmLogical.Controls.Add(m_lbLogicOperators)
        m_frmLogical.Controls.Add(m_bLogOK)
        m_frmLogical.Controls.Add(m_bLogCancel)

        RTLAlignForm(m_frmLogical)

        m_frmLogical.ShowDialog()
        m_frmLogical.Dispose()

        ' Cancel sets SelectedItem to Nothing, which this test catches together with no choice at
        ' all.
        If m_lbLogicOperators.SelectedItem = Nothing Then
            Return "Nothing"
        Else
            Return m_lbLogicOperators.SelectedItem.ToString
        End If
    End Function

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'The logical operator that was selected gets confirmed (the OK button is pressed)
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub m_bLogOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        m_frmLogical.Close()
    End Sub
    Private Sub m_lbLogicOperators_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        m_bLogOK.PerformClick()
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'A Logical operator is not selected (CANCEL is pressed)
    'return "Nothing" to indicate to the combobox that no selection has been made
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub m_bLogCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        m_lbLogicOperators.SelectedItem = Nothing
    End Sub

    ''' <summary>
    ''' Controls of the add-rule dialog; the handlers below work on whichever dialog bAddRule_Click
    ''' built last.
    ''' </summary>
    Public m_frmAdd As Form
    Public m_lAdd As Label
    Public m_lbAdd As ListBox
    Public m_bAddOK As Button
    Public m_bAddCancel As Button

    ''' <summary>
    ''' Runs while the row just added by bAddRule_Click is the last row of lvCBRules: it writes the
    ''' conditional slide number, the first token of the combo entry, into sub-item 1 of that row
    ''' and enables Delete and Rename now that a real rule exists. The chosen kind is read from
    ''' m_lbAdd.SelectedIndex by bAddRule_Click after the dialog closes.
    ''' </summary>
    Private Sub m_bAddOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not bDeleteRule.Enabled Then
            bDeleteRule.Enabled = True
            bRenameRule.Enabled = True
        End If
        lvCBRules.Items(lvCBRules.Items.Count - 1).SubItems(1).Text = Split(cboSlides.SelectedItem.ToString, " ")(0)

        m_frmAdd.Close()
    End Sub
    Private Sub m_lbAdd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        m_bAddOK.PerformClick()
    End Sub
    ''' <summary>
    ''' Clearing the selection makes bAddRule_Click read index -1 and roll the new row back; the
    ''' button's Cancel DialogResult closes the dialog.
    ''' </summary>
    Private Sub m_bAddCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        m_lbAdd.SelectedItem = Nothing
    End Sub

    '//////////////////////////////////////////////////////////////
    'Adds a rule "If <condition> go to <slide selection>" to the slide chosen in the combo box. The rule is
    'named after the kind of condition picked in m_frmAdd; its parts are then set through the links of its
    'description.
    '//////////////////////////////////////////////////////////////
    Private Sub bAddRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAddRule.Click
        ' Nothing happens until a slide is chosen, since the rule's slide number comes from the
        ' combo entry.
        If cboSlides.SelectedItem Is Nothing Then Return
        ' The gap row stands for "no rules" and gives way to the first one.
        Dim bFirst As Boolean = m_acrtCurrent Is Nothing OrElse lvCBRules.Items.Count = 0 OrElse lvCBRules.Items(0).Text = " "
        ' The first rule replaces the gap row and restarts m_acrtCurrent with one entry; later
        ' rules grow it by one, e.g. with 2 rows ReDim Preserve m_acrtCurrent(2) gives 3 entries,
        ' and iRule = 2 matches the index the new row will get.
        If bFirst Then
            lvCBRules.Items.Clear()
            ReDim m_acrtCurrent(0)
        Else
            ReDim Preserve m_acrtCurrent(lvCBRules.Items.Count)
        End If
        Dim iRule As Integer = m_acrtCurrent.Length - 1

        ' The row exists while m_frmAdd is open: m_bAddOK_Click writes its slide column.
        Dim oRow As New ListViewItem(" ")
        ' Nine sub-items give the columns the rest of the form reads: 1 conditional slide, 2 and 3
        ' destination slides (starting at "0", meaning none), 4 template sentence, 5 answer, 6
        ' value, 7 comparison, 8 condition kind; the others start as a single space.
        For i As Integer = 1 To 9
            oRow.SubItems.Add(If(i = 2 OrElse i = 3, "0", " "))
        Next
        lvCBRules.Items.Add(oRow)

        m_frmAdd = New Form()
        m_frmAdd.Width = 260
        m_frmAdd.Height = 190
        m_frmAdd.Text = My.Resources.Branching.Branch_AddRule
        m_frmAdd.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        m_frmAdd.StartPosition = FormStartPosition.CenterParent
        m_frmAdd.MinimizeBox = False
        m_frmAdd.MaximizeBox = False
        m_frmAdd.ShowInTaskbar = False

        m_lAdd = New Label()
        m_lAdd.Text = My.Resources.Branching.Branch_ChooseRule
        m_lAdd.SetBounds(10, 10, 230, 20)

        m_lbAdd = New ListBox()
        ' The kinds are listed in Templates order, so the selected index is the template ID.
        For i As Integer = 0 To Templates.Length - 1
            m_lbAdd.Items.Add(Templates(i).sName)
        Next
        m_lbAdd.SetBounds(10, 35, 230, 70)
        AddHandler m_lbAdd.DoubleClick, AddressOf m_lbAdd_DoubleClick

        m_bAddOK = New Button()
        m_bAddOK.Text = "Ok"
        m_bAddOK.SetBounds(75, 115, 80, 24)
        AddHandler m_bAddOK.Click, AddressOf m_bAddOK_Click
        m_bAddCancel = New Button()
        m_bAddCancel.Text = "Cancel"
        ' A DialogResult of Cancel ends the dialog when Cancel is pressed; OK closes it through
        ' m_bAddOK_Click.
        m_bAddCancel.DialogResult = DialogResult.Cancel
        m_bAddCancel.SetBounds(160, 115, 80, 24)
        AddHandler m_bAddCancel.Click, AddressOf m_bAddCancel_Click

        m_frmAdd.Controls.Add(m_lAdd)
        m_frmAdd.Controls.Add(m_lbAdd)
        m_frmAdd.Controls.Add(m_bAddOK)
        m_frmAdd.Controls.Add(m_bAddCancel)
        m_frmAdd.AcceptButton = m_bAddOK
        m_frmAdd.CancelButton = m_bAddCancel

        RTLAlignForm(m_frmAdd)

        m_frmAdd.ShowDialog()
        ' The index is read before Dispose; -1 means Cancel, or OK with nothing picked.
        Dim iTemplate As Integer = m_lbAdd.SelectedIndex
        m_frmAdd.Dispose()

        ' Rollback: the new row goes away, and either the gap row returns (first rule) or the
        ' array shrinks back, e.g. iRule 2 leads to ReDim Preserve m_acrtCurrent(1), two entries
        ' again.
        If iTemplate = -1 Then
            lvCBRules.Items.Remove(oRow)
            If bFirst Then
                emptyRules()
            Else
                ReDim Preserve m_acrtCurrent(iRule - 1)
            End If
            Return
        End If

        ' Fills the new entry: the rule is named after the chosen kind, hangs on the combo's
        ' slide, and starts with one condition of that kind whose answer and value, and for kinds
        ' other than majority also the comparison, are still unset.
        With m_acrtCurrent(iRule)
            .sName = Templates(iTemplate).sName
            .iConditionalSlideID = CInt(Split(cboSlides.SelectedItem.ToString, " ")(0))
            ' Both placeholders are wrapped as quote, caret, label, quote; createLabel splits on
            ' the quote-caret pair to find them, so the markers must stay intact when the resource
            ' texts are joined.
            .sTemplate = My.Resources.Branching.Branch_If & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34) & " " & My.Resources.Branching.Branch_GoTo & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_SlideSelection & Chr(34)
            .iCount = 1
            ReDim .oRule(0)
            ' As getRule makes it: the majority's comparison is fixed at equal.
            .oRule(0) = New CompoundRule(Templates(iTemplate).sTemplate, iTemplate, "", -1, If(iTemplate = 2, "3", ""), 0)
            oRow.Text = .sName
            oRow.SubItems(1).Text = CStr(.iConditionalSlideID)
            ' Sub-item 4 keeps the sentence and sub-item 8 the kind index, which
            ' lvCBRules_SelectedIndexChanged copies back into iTemplateID.
            oRow.SubItems(4).Text = .sTemplate
            oRow.SubItems(8).Text = CStr(iTemplate)
        End With
        ' m_iLastRule is set before the row is selected, so the selection handler finds the
        ' selected row already current, skips validating a previous rule and enables the and/or
        ' buttons.
        m_iLastRule = iRule
        oRow.Selected = True
        createLabel()
    End Sub

    ''' <summary>
    ''' Both buttons append an empty condition to the selected rule; the number passed is the iLogOp
    ''' code that saveData also writes.
    ''' </summary>
    Private Sub bAndRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAndRule.Click
        AddCondition("and", 1)
    End Sub

    Private Sub bOrRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bOrRule.Click
        AddCondition("or", 2)
    End Sub

    '//////////////////////////////////////////////////////////////
    'Joins one more condition to the selected rule with "and" (1) or "or" (2), as the loader widens the
    'template of a compound rule (saveData reads the joining word back from it). The new condition is still
    'unset; its link asks for its kind.
    '//////////////////////////////////////////////////////////////
    Private Sub AddCondition(ByVal sJoin As String, ByVal iLogOp As Integer)
        ' Does nothing when there are no rules, when only the gap row is shown, or when
        ' m_iLastRule points past the array.
        If m_acrtCurrent Is Nothing OrElse isEmptyRule() OrElse m_iLastRule >= m_acrtCurrent.Length Then Return
        Dim sCond As String = Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34)
        With m_acrtCurrent(m_iLastRule)
            If .sTemplate Is Nothing Then Return
            ' The new placeholder goes right after the last condition placeholder, so conditions
            ' stay in oRule order: "If C go to S" becomes "If C and C go to S", with C and S
            ' standing for the quote-caret placeholders. The English join word is literal, which
            ' saveData relies on when it reads and/or back.
            .sTemplate = .sTemplate.Insert(.sTemplate.LastIndexOf(sCond) + sCond.Length, " " & sJoin & " " & sCond)
            ' oRule grows to iCount + 1 entries and the new one sits at the old iCount; its kind
            ' is -1, so createLabel shows the bare placeholder and a click on it goes through
            ' getRule.
            ReDim Preserve .oRule(.iCount)
            .oRule(.iCount) = New CompoundRule("", -1, "", -1, "", iLogOp)
            .iCount += 1
        End With
        createLabel()
    End Sub

    ''' <summary>
    ''' Controls of the value box; showValue disposes the previous box before replacing these.
    ''' </summary>
    Public m_bValueOK As System.Windows.Forms.Button
    Public m_bValueCancel As System.Windows.Forms.Button
    Public m_lValue As System.Windows.Forms.Label
    Public m_tbValue As System.Windows.Forms.TextBox
    Public m_frmValue As System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for a whole number in a modal box: which = 1 for a number of responses (up to 6 digits,
    ''' at least 1), which = 2 for a percentage (up to 3 digits, 1 to 100). It prefills condition
    ''' m_iCurrentRule of rule m_iLastRule, so both indexes must point at the condition being
    ''' edited. Cancel returns 0, which the caller treats as no change.
    ''' </summary>
    Private Function showValue(ByVal which As Integer) As Integer
        If m_frmValue IsNot Nothing Then
            m_frmValue.Dispose()
        End If
        m_frmValue = New Form()
        m_frmValue.Width = 240
        m_frmValue.Height = 160
        m_frmValue.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        m_frmValue.StartPosition = FormStartPosition.CenterParent
        m_frmValue.MinimizeBox = False
        m_frmValue.MaximizeBox = False
        m_frmValue.ShowInTaskbar = False

        m_lValue = New Label()
        m_lValue.SetBounds(20, 20, 200, 30)

        m_tbValue = New TextBox()
        'digits over MaxLength are ignored AND cannot be entered
        If which = 1 Then
            m_tbValue.MaxLength = 6
        ElseIf which = 2 Then
            m_tbValue.MaxLength = 3
        End If
        m_tbValue.SetBounds(20, 55, 200, 20)
        ' Only a value above 0 is shown; the unset -1 leaves the box empty.
        If m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).iValue > 0 Then
            m_tbValue.Text = m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).iValue.ToString
            m_tbValue.Select(0, m_tbValue.Text.Length)
        End If

        m_bValueOK = New Button()
        m_bValueOK.Text = "Ok"
        m_bValueOK.SetBounds(55, 85, 80, 24)
        AddHandler m_bValueOK.Click, AddressOf m_bValueOK_Click

        m_bValueCancel = New Button()
        m_bValueCancel.Text = "Cancel"
        m_bValueCancel.SetBounds(140, 85, 80, 24)

        m_frmValue.Controls.Add(m_lValue)
        m_frmValue.Controls.Add(m_tbValue)
        m_frmValue.Controls.Add(m_bValueOK)
        m_frmValue.Controls.Add(m_bValueCancel)

        m_frmValue.AcceptButton = m_bValueOK
        ' Giving OK the OK result lets ShowDialog report which button closed the box.
        m_frmValue.AcceptButton.DialogResult() = DialogResult.OK
        m_frmValue.CancelButton = m_bValueCancel
        m_frmValue.CancelButton.DialogResult() = DialogResult.Cancel
        If which = 1 Then
            m_frmValue.Text = My.Resources.Branching.Branch_Responses
            m_lValue.Text = My.Resources.Branching.Branch_MsgEntResps
        ElseIf which = 2 Then
            m_frmValue.Text = My.Resources.Branching.Branch_Percentages
            m_lValue.Text = My.Resources.Branching.Branch_MsgEntPercent
        End If

        RTLAlignForm(m_frmValue)

        ' Cancel empties the text and returns 0 straight away.
        If m_frmValue.ShowDialog() = DialogResult.Cancel Then
            m_tbValue.Text = Nothing
            Return 0
        ElseIf m_tbValue.Text = Nothing Then
            If which = 2 Then
                TPMessageBox(My.Resources.Branching.Branch_MsgContain2, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
            Else
                TPMessageBox(My.Resources.Branching.Branch_MsgContain1, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
            End If
            showValue(which)
        ElseIf IsNumeric(m_tbValue.Text) Then
            If which = 2 Then
                If CInt(m_tbValue.Text) < 1 Or CInt(m_tbValue.Text) > 100 Then
                    TPMessageBox(My.Resources.Branching.Branch_MsgContain2, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
                    showValue(which)
                End If
            ElseIf which = 1 Then
                If CInt(m_tbValue.Text) < 1 Then
                    TPMessageBox(My.Resources.Branching.Branch_MsgContain1, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
                    showValue(which)
                End If
            End If
        Else
            If which = 2 Then
                TPMessageBox(My.Resources.Branching.Branch_MsgContain2, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
                showValue(which)
            ElseIf which = 1 Then
                TPMessageBox(My.Resources.Branching.Branch_MsgContain1, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
                showValue(which)
            End If
        End If

        ' An emptied box, as left by Cancel in a nested call, turns into 0 before the conversion.
        If m_tbValue.Text = "" Then
            m_tbValue.Text = 0
        End If
        Return CInt(m_tbValue.Text)
    End Function
    Private Sub m_bValueOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        m_frmValue.Close()
    End Sub

    ''' <summary>
    ''' Controls of the rename box, rebuilt on each showRename call.
    ''' </summary>
    Public m_bNameOK As System.Windows.Forms.Button
    Public m_bNameCancel As System.Windows.Forms.Button
    Public m_lName As System.Windows.Forms.Label
    Public m_tbName As System.Windows.Forms.TextBox
    Public m_frmRename As System.Windows.Forms.Form

    Private Sub showRename()
        ' Modal rename box for the rule at m_iLastRule, prefilled with its row text. A new name is
        ' written to both the row and m_acrtCurrent, so the two stay in step.
        m_frmRename = New Form()
        m_frmRename.Width = 300
        m_frmRename.Height = 120
        m_frmRename.MinimizeBox = False
        m_frmRename.MaximizeBox = False
        m_frmRename.StartPosition = FormStartPosition.CenterParent
        m_frmRename.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        m_frmRename.Text = My.Resources.Branching.Branch_RenameRule
        m_frmRename.ShowInTaskbar = False

        m_lName = New Label()
        m_lName.Text = My.Resources.Branching.Branch_NewName
        m_lName.SetBounds(0, 5, 300, 20)

        m_tbName = New TextBox()
        m_tbName.Text = lvCBRules.Items(m_iLastRule).Text
        m_tbName.SetBounds(30, 30, 235, 20)
        m_tbName.Select()

        m_bNameOK = New Button()
        m_bNameCancel = New Button()

        m_bNameOK.Text = "Save"
        m_bNameCancel.Text = "Cancel"

        m_bNameOK.SetBounds(105, 60, 80, 24)
        m_bNameCancel.SetBounds(190, 60, 80, 24)

        m_frmRename.AcceptButton = m_bNameOK
        m_bNameOK.DialogResult = DialogResult.OK
        m_frmRename.CancelButton = m_bNameCancel
        m_bNameCancel.DialogResult = DialogResult.Cancel

        AddHandler m_bNameOK.Click, AddressOf m_bNameOK_Click
        AddHandler m_bNameCancel.Click, AddressOf m_bNameCancel_Click

        ' The dialog shows no title-bar buttons; Save and Cancel end it through their DialogResult
        ' values.
        m_frmRename.ControlBox = False

        m_frmRename.Controls.Add(m_lName)
        m_frmRename.Controls.Add(m_tbName)
        m_frmRename.Controls.Add(m_bNameOK)
        m_frmRename.Controls.Add(m_bNameCancel)

        RTLAlignForm(m_frmRename)

        If m_frmRename.ShowDialog() = DialogResult.OK Then
            ' Commas and semicolons become spaces because saveData writes the name as the last
            ' comma-separated field of a record and separates records with semicolons; a name like
            ' "A,B;C" is stored as "A B C".
            m_tbName.Text = m_tbName.Text.Replace(",", " ").Replace(";", " ")
            ' A name of only spaces is refused with a message and the old name kept; an unchanged
            ' name changes nothing.
            If LTrim(m_tbName.Text) = "" Then
                TPMessageBox(My.Resources.Branching.Branch_RenameBlank, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
            ElseIf m_tbName.Text <> lvCBRules.Items(m_iLastRule).Text And m_tbName.Text <> "" Then
                lvCBRules.Items(m_iLastRule).Text = m_tbName.Text
                m_acrtCurrent(m_iLastRule).sName = m_tbName.Text
            End If
        End If
        m_frmRename.Dispose()
    End Sub
    Private Sub m_bNameOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        m_frmRename.Close()
    End Sub
    Private Sub m_bNameCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        m_tbName.Text = ""
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Shows the form that has the addcompound conditional rules to ask 
    'the user which options are available
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Public m_bCompoundOK As System.Windows.Forms.Button
    ''' <summary>
    ''' Controls of the compound condition dialog, rebuilt on each compoundCondition call.
    ''' </summary>
    Public m_bCompoundCancel As System.Windows.Forms.Button
    Public m_bCompoundDelete As System.Windows.Forms.Button
    Public m_bCompoundChange As System.Windows.Forms.Button
    Public m_lCompound As System.Windows.Forms.Label
    Public m_llCompound As System.Windows.Forms.LinkLabel
    Public m_rtbCompound As System.Windows.Forms.RichTextBox
    Public m_frmCompound As System.Windows.Forms.Form
    ''' <summary>
    ''' Index of the condition the open dialog edits; Delete and Change read it.
    ''' </summary>
    Public m_iCondition As Integer
    ''' <summary>
    ''' When both coordinates are non-zero the dialog opens at this point instead of centred.
    ''' </summary>
    Private m_ccLocation As Point

    ''' <summary>
    ''' Shows the parts of condition item of rule m_iLastRule in a modal dialog. str is that
    ''' condition's kind sentence from Templates; each quote-caret placeholder in it becomes a link
    ''' tagged "Comparison", "X-Value" or "Answer-Value", showing the chosen value when there is
    ''' one. Link clicks go to m_llCompound_ClickAny, which writes to condition m_iCurrentRule, so
    ''' callers set m_iCurrentRule to item first. Always returns True.
    ''' </summary>
    Private Function compoundCondition(ByVal str As String, ByVal item As Integer) As Boolean
        Dim iCounter As Integer

        m_iCondition = item

        m_frmCompound = New Form()
        m_frmCompound.FormBorderStyle = FormBorderStyle.FixedDialog
        m_frmCompound.StartPosition = FormStartPosition.CenterParent
        m_frmCompound.Width = 600
        m_frmCompound.Height = 210

        m_frmCompound.MinimizeBox = False
        m_frmCompound.MaximizeBox = False
        m_frmCompound.Text = My.Resources.Branching.Branch_CompoundCond
        m_frmCompound.ShowInTaskbar = False

        '//////////////////////////////////////////
        'Change the position so it stays to what was last selected

        If m_ccLocation.X <> 0 And m_ccLocation.Y <> 0 Then
            m_frmCompound.StartPosition = FormStartPosition.Manual
            m_frmCompound.Location = m_ccLocation
        End If

        'Need this so that there is no endless loop when someone selects CANCEL to cancel that compound
        m_bClosing = False
        ' The Closing handler decides whether an abandoned new condition is deleted; see
        ' m_frmCompoundClose_Click.
        AddHandler m_frmCompound.Closing, AddressOf m_frmCompoundClose_Click

        m_lCompound = New Label()
        m_lCompound.Text = My.Resources.Branching.Branch_CompleteCompCond
        m_lCompound.SetBounds(20, 10, 560, 20)

        m_frmCompound.Controls.Add(m_lCompound)

        m_rtbCompound = New RichTextBox()
        m_rtbCompound.SetBounds(20, 40, 555, 80)
        m_llCompound = New LinkLabel()
        ' The link label fills the rich text box it is placed in.
        m_llCompound.SetBounds(0, 0, 555, 80)

        Dim offset As Integer = 0
        Dim oldoffset As Integer = 0
        Dim newlineoffset As Integer = 0
        m_llCompound.Text = ""
        'create Links and change text
        Dim splitexpression As String() = Split(str, Chr(34) & Chr(94))
        ' A sentence that starts with a placeholder has an empty element 0, and the first label
        ' then sits at index 1, right after the quote.
        If str(0) = """" Then
            oldoffset += 1
        Else
            m_llCompound.Text = m_llCompound.Text & splitexpression(0)
            newlineoffset = m_llCompound.Text.IndexOf(vbNewLine)
            oldoffset = m_llCompound.Text.Length + 1
        End If

        ' Example with labels OP and VAL: for a sentence starting with the OP then the VAL
        ' placeholder, OP is linked at 1; after the piece OP plus its quote and a space is added
        ' the text is 5 characters long, so VAL is linked at 6, just after the next quote.
        For iCounter = 1 To splitexpression.Length - 1 Step 1
            m_llCompound.Text = m_llCompound.Text & Chr(34) & splitexpression(iCounter)
            ' offset stays 0, so each test asks whether the piece begins with that label.
            If offset = splitexpression(iCounter).IndexOf(My.Resources.Branching.Branch_lblCompOp) Then
                ' An unset operator keeps its label as the link; a stored code from "1" to "6"
                ' replaces the label with that operator's text and links its length, e.g. "3"
                ' shows the equal label.
                If m_acrtCurrent(m_iLastRule).oRule(item).sCompOp = "" Then
                    m_llCompound.Links.Add(offset + oldoffset, My.Resources.Branching.Branch_lblCompOp.ToString.Length)
                    m_llCompound.Links(m_llCompound.Links.Count - 1).Tag = "Comparison"
                ElseIf IsNumeric(m_acrtCurrent(m_iLastRule).oRule(item).sCompOp) Then
                    Select Case m_acrtCurrent(m_iLastRule).oRule(item).sCompOp
                        Case 1
                            m_llCompound.Links.Add(offset + oldoffset, My.Resources.Branching.Branch_GT.ToString.Length)
                            m_llCompound.Text = m_llCompound.Text.Replace(My.Resources.Branching.Branch_lblCompOp, My.Resources.Branching.Branch_GT)
                        Case 2
                            m_llCompound.Links.Add(offset + oldoffset, My.Resources.Branching.Branch_LT.ToString.Length)
                            m_llCompound.Text = m_llCompound.Text.Replace(My.Resources.Branching.Branch_lblCompOp, My.Resources.Branching.Branch_LT)
                        Case 3
                            m_llCompound.Links.Add(offset + oldoffset, My.Resources.Branching.Branch_EQ.ToString.Length)
                            m_llCompound.Text = m_llCompound.Text.Replace(My.Resources.Branching.Branch_lblCompOp, My.Resources.Branching.Branch_EQ)
                        Case 4
                            m_llCompound.Links.Add(offset + oldoffset, My.Resources.Branching.Branch_NE.ToString.Length)
                            m_llCompound.Text = m_llCompound.Text.Replace(My.Resources.Branching.Branch_lblCompOp, My.Resources.Branching.Branch_NE)
                        Case 5
                            m_llCompound.Links.Add(offset + oldoffset, My.Resources.Branching.Branch_GE.ToString.Length)
                            m_llCompound.Text = m_llCompound.Text.Replace(My.Resources.Branching.Branch_lblCompOp, My.Resources.Branching.Branch_GE)
                        Case 6
                            m_llCompound.Links.Add(offset + oldoffset, My.Resources.Branching.Branch_LE.ToString.Length)
                            m_llCompound.Text = m_llCompound.Text.Replace(My.Resources.Branching.Branch_lblCompOp, My.Resources.Branching.Branch_LE)
                        Case Else
                            m_llCompound.Links.Add(offset + oldoffset, My.Resources.Branching.Branch_lblCompOp.ToString.Length)
                    End Select
                    m_llCompound.Links(m_llCompound.Links.Count - 1).Tag = "Comparison"
                Else
                    'uncreated condition name/textual value from compound rule
                    m_llCompound.Links.Add(offset + oldoffset, m_acrtCurrent(m_iLastRule).oRule(item).sCompOp.Length)
                    m_llCompound.Text = m_llCompound.Text.Replace(My.Resources.Branching.Branch_lblCompOp, m_acrtCurrent(m_iLastRule).oRule(item).sCompOp)
                    m_llCompound.Links(m_llCompound.Links.Count - 1).Tag = "Comparison"
                End If
            ElseIf offset = splitexpression(iCounter).IndexOf(My.Resources.Branching.Branch_SelectedAns) Then
                ' An answer of "" or "-1" is unset; otherwise its first token is the answer
                ' number, e.g. "2" shows getAnswer(2), "2 <answer text>", and 0 shows the
                ' total-correct label.
                If m_acrtCurrent(m_iLastRule).oRule(item).sAnswer = "" Or m_acrtCurrent(m_iLastRule).oRule(item).sAnswer = "-1" Then
                    m_llCompound.Links.Add(offset + oldoffset, My.Resources.Branching.Branch_SelectedAns.ToString.Length)
                    m_llCompound.Links(m_llCompound.Links.Count - 1).Tag = "Answer-Value"
                Else
                    Dim ans As Integer = CInt(Split(m_acrtCurrent(m_iLastRule).oRule(item).sAnswer, " ")(0))
                    If ans > 0 Then
                        Dim sAnsName As String = getAnswer(ans)
                        m_llCompound.Links.Add(offset + oldoffset, sAnsName.Length)
                        m_llCompound.Links(m_llCompound.Links.Count - 1).Tag = "Answer-Value"
                        m_llCompound.Text = m_llCompound.Text.Replace(My.Resources.Branching.Branch_SelectedAns, sAnsName)
                    Else
                        m_llCompound.Links.Add(offset + oldoffset, (My.Resources.Branching.Branch_TotCor.ToString.Length))
                        m_llCompound.Links(m_llCompound.Links.Count - 1).Tag = "Answer-Value"
                        m_llCompound.Text = m_llCompound.Text.Replace(My.Resources.Branching.Branch_SelectedAns, My.Resources.Branching.Branch_TotCor)
                    End If
                End If
            ElseIf offset = splitexpression(iCounter).IndexOf(My.Resources.Branching.Branch_lblValue) Then
                ' The link length is the digit count of the stored value: 1 for 7, 2 for 42, 3 for
                ' 150, up to 6 for 100000 and above, matching the 6-digit limit of showValue; -1
                ' keeps the label.
                If m_acrtCurrent(m_iLastRule).oRule(item).iValue = -1 Then
                    m_llCompound.Links.Add(offset + oldoffset, My.Resources.Branching.Branch_lblValue.ToString.Length)
                    m_llCompound.Links(m_llCompound.Links.Count - 1).Tag = "X-Value"
                Else
                    If m_acrtCurrent(m_iLastRule).oRule(item).iValue < 10 Then
                        m_llCompound.Links.Add(offset + oldoffset, 1)
                    ElseIf m_acrtCurrent(m_iLastRule).oRule(item).iValue < 100 Then
                        m_llCompound.Links.Add(offset + oldoffset, 2)
                    ElseIf m_acrtCurrent(m_iLastRule).oRule(item).iValue < 1000 Then
                        m_llCompound.Links.Add(offset + oldoffset, 3)
                    ElseIf m_acrtCurrent(m_iLastRule).oRule(item).iValue < 10000 Then
                        m_llCompound.Links.Add(offset + oldoffset, 4)
                    ElseIf m_acrtCurrent(m_iLastRule).oRule(item).iValue < 100000 Then
                        m_llCompound.Links.Add(offset + oldoffset, 5)
                    Else
                        m_llCompound.Links.Add(offset + oldoffset, 6)
                    End If
                    m_llCompound.Links(m_llCompound.Links.Count - 1).Tag = "X-Value"
                    ' Replace swaps the label for the number wherever it occurs in the text built
                    ' so far.
                    m_llCompound.Text = m_llCompound.Text.Replace(My.Resources.Branching.Branch_lblValue, m_acrtCurrent(m_iLastRule).oRule(item).iValue)
                End If
            End If
            ' The next label's position is computed from the text after any replacement, so a
            ' longer shown value moves later links correctly.
            newlineoffset = m_llCompound.Text.IndexOf(vbNewLine)
            oldoffset = m_llCompound.Text.Length + 1
        Next iCounter

        AddHandler m_llCompound.LinkClicked, AddressOf m_llCompound_ClickAny

        m_rtbCompound.Controls.Add(m_llCompound)

        m_frmCompound.Controls.Add(m_rtbCompound)

        m_bCompoundOK = New Button()
        m_bCompoundOK.Text = "Ok"
        m_bCompoundOK.SetBounds(410, 140, 80, 24)
        AddHandler m_bCompoundOK.Click, AddressOf m_bCompoundOK_Click

        m_bCompoundCancel = New Button()
        m_bCompoundCancel.Text = "Cancel"
        m_bCompoundCancel.SetBounds(495, 140, 80, 24)
        AddHandler m_bCompoundCancel.Click, AddressOf m_bCompoundCancel_Click

        m_bCompoundDelete = New Button()
        m_bCompoundDelete.Text = My.Resources.Branching.Branch_DelRule
        m_bCompoundDelete.SetBounds(20, 140, 130, 24)
        AddHandler m_bCompoundDelete.Click, AddressOf m_bCompoundDelete_Click

        m_bCompoundChange = New Button()
        m_bCompoundChange.Text = My.Resources.Branching.Branch_ChangeRule
        m_bCompoundChange.SetBounds(155, 140, 130, 24)
        AddHandler m_bCompoundChange.Click, AddressOf m_bCompoundChange_Click

        m_frmCompound.Controls.Add(m_bCompoundOK)
        m_frmCompound.Controls.Add(m_bCompoundCancel)
        m_frmCompound.Controls.Add(m_bCompoundDelete)
        m_frmCompound.Controls.Add(m_bCompoundChange)

        m_frmCompound.AcceptButton = m_bCompoundOK
        m_frmCompound.CancelButton = m_bCompoundCancel

        RTLAlignForm(m_frmCompound)

        'Needed to ensure that the form is on top so that it doesn't pop to the screen back at some point
        m_frmCompound.BringToFront()
        ' ShowDialog blocks here until OK, Cancel, Delete or Change ends the dialog.
        m_frmCompound.ShowDialog()

        Return True
    End Function

    ''' <summary>
    ''' Cancel leaves m_bClosing False, so the Closing handler still removes a condition that was
    ''' created just for this dialog and never confirmed.
    ''' </summary>
    Private Sub m_bCompoundCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        m_bClosing = False
        m_frmCompound.Close()
        m_frmCompound.Dispose()
    End Sub

    ''' <summary>
    ''' Set by OK, Delete and Change just before they end the dialog, so the Closing handler knows
    ''' the close was deliberate.
    ''' </summary>
    Private m_bClosing As Boolean = False
    ''' <summary>
    ''' True while the dialog edits a condition created by clicking a bare condition placeholder.
    ''' </summary>
    Private m_bNew As Boolean = False
    ''' <summary>
    ''' On a close that is not deliberate while the condition is new, pressing Delete in code
    ''' removes the condition, and Delete itself sets m_bNew False and m_bClosing True; any other
    ''' close just resets m_bClosing for the next dialog.
    ''' </summary>
    Private Sub m_frmCompoundClose_Click(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If Not m_bClosing And m_bNew Then
            m_bCompoundDelete.PerformClick()
            m_bNew = False
        Else
            m_bClosing = False
        End If
    End Sub

    ''' <summary>
    ''' Finds the clicked link by its start position, asks for the value with the matching small
    ''' dialog, stores it in condition m_iCurrentRule of rule m_iLastRule and copies it into the
    ''' row's sub-items, then swaps the link's text for the chosen text and moves later links by the
    ''' length difference.
    ''' </summary>
    Private Sub m_llCompound_ClickAny(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Dim sChoice As String = ""
        Dim iLinkNumber As Integer = -1
        Dim llClicked As LinkLabel = sender

        For i As Integer = 0 To llClicked.Links.Count - 1 Step 1
            If llClicked.Links(i).Start = e.Link.Start Then
                iLinkNumber = i
            End If
        Next i
        If m_llCompound.Links(iLinkNumber).Tag = "Comparison" Then
            sChoice = showComparison()

            ' Cancel in the operator picker changes nothing.
            If sChoice = "Nothing" Or sChoice = Nothing Then
                Return
            End If
            ' The chosen label is turned back into its code 1 to 6, stored as text in sCompOp; a
            ' label matching none becomes 0.
            If sChoice = My.Resources.Branching.Branch_GT Then
                m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sCompOp = 1
            ElseIf sChoice = My.Resources.Branching.Branch_LT Then
                m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sCompOp = 2
            ElseIf sChoice = My.Resources.Branching.Branch_EQ Then
                m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sCompOp = 3
            ElseIf sChoice = My.Resources.Branching.Branch_NE Then
                m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sCompOp = 4
            ElseIf sChoice = My.Resources.Branching.Branch_GE Then
                m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sCompOp = 5
            ElseIf sChoice = My.Resources.Branching.Branch_LE Then
                m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sCompOp = 6
            Else
                m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sCompOp = 0
            End If
            ' The selected rule's row sub-items mirror the edited values: 5 answer, 6 value, 7 comparison.
            ' ValidateLastRule reads these columns.
            lvCBRules.Items(m_iLastRule).SubItems(7).Text = m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sCompOp

        ElseIf m_llCompound.Links(iLinkNumber).Tag = "X-Value" Then
            ' Percentage conditions (kind 0) take 1 to 100 and number-of-responses conditions
            ' (kind 1) at least 1; for other kinds sChoice stays empty and the handler returns.
            ' showValue's Integer result lands in the String sChoice, so a cancel arrives as "0".
            If m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).iTemplateID = 0 Then
                sChoice = showValue(2)
            ElseIf m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).iTemplateID = 1 Then
                sChoice = showValue(1)
            End If
            If sChoice = "Nothing" Or sChoice = Nothing Or sChoice = "0" Then
                Return
            End If

            ' The text goes back to Integer; sub-item 6 gets the same value for ValidateLastRule.
            m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).iValue = sChoice
            lvCBRules.Items(m_iLastRule).SubItems(6).Text = m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).iValue
        ElseIf m_llCompound.Links(iLinkNumber).Tag = "Answer-Value" Then
            sChoice = showAnswers()
            If sChoice = "Nothing" Or sChoice = Nothing Then
                Return
            End If
            ' The total-correct choice is stored as "0", any other choice as its answer number,
            ' e.g. "2" from "2 Paris".
            If sChoice.Equals(My.Resources.Branching.Branch_TotCor) Then
                m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sAnswer = "0"
            Else
                m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sAnswer = Split(sChoice, " ")(0)
            End If
            lvCBRules.Items(m_iLastRule).SubItems(5).Text = m_acrtCurrent(m_iLastRule).oRule(m_iCurrentRule).sAnswer
        End If
        ' Only a real choice reaches the text rewrite below.
        If sChoice = "Nothing" Or sChoice = Nothing Then
            Return
        End If
        ' Later links shift by the change in length: replacing a 2-character label at 1 with a
        ' 9-character operator text moves each later start by 7.
        For i As Integer = iLinkNumber + 1 To m_llCompound.Links.Count - 1 Step 1
            m_llCompound.Links(i).Start = m_llCompound.Links(i).Start - (e.Link.Length - sChoice.Length)
        Next i


        m_rtbCompound.Controls.Remove(m_llCompound)
        ' The link's own text is removed and the choice inserted at the same start, then the link
        ' length is set to the new text's length, so its start stays valid.
        m_llCompound.Text = m_llCompound.Text.Remove(e.Link.Start, e.Link.Length)
        m_llCompound.Text = m_llCompound.Text.Insert(e.Link.Start, sChoice)


        m_llCompound.Links(iLinkNumber).Length = sChoice.Length

        m_rtbCompound.Controls.Add(m_llCompound)
    End Sub
    ''' <summary>
    ''' Confirms only when no link still shows its placeholder label; otherwise one message lists
    ''' every missing part and the dialog stays open. On success the main description is redrawn and
    ''' m_bClosing marks the close as deliberate, so a new condition is kept.
    ''' </summary>
    Private Sub m_bCompoundOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim iCounter As Integer
        Dim errorMessages As String = ""
        For iCounter = 0 To m_llCompound.Links.Count - 1 Step 1
            If m_llCompound.Links(iCounter).Tag = "Comparison" Then
                If m_llCompound.Text.Substring(m_llCompound.Links(iCounter).Start, m_llCompound.Links(iCounter).Length) = My.Resources.Branching.Branch_lblCompOp Then
                    errorMessages &= My.Resources.Branching.Branch_ChooseCompOp & Chr(13) & Chr(10)
                End If
            ElseIf m_llCompound.Links(iCounter).Tag = "X-Value" Then
                If m_llCompound.Text.Substring(m_llCompound.Links(iCounter).Start, m_llCompound.Links(iCounter).Length) = My.Resources.Branching.Branch_lblValue Then
                    errorMessages &= My.Resources.Branching.Branch_ChooseVal & Chr(13) & Chr(10)
                End If
            ElseIf m_llCompound.Links(iCounter).Tag = "Answer-Value" Then
                If m_llCompound.Text.Substring(m_llCompound.Links(iCounter).Start, m_llCompound.Links(iCounter).Length) = My.Resources.Branching.Branch_SelectedAns Then
                    errorMessages &= My.Resources.Branching.Branch_ChooseAns & Chr(13) & Chr(10)
                End If
            End If
        Next iCounter

        If errorMessages <> "" Then
            TPMessageBox(errorMessages, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
            Return
        End If

        'if there isn't a problem
        createLabel()
        m_bClosing = True
        m_frmCompound.Close()
        m_frmCompound.Dispose()
    End Sub

    '//////////////////////////////////////////////////////////////
    'Removes the condition being edited from its rule. A rule keeps at least one condition: its last one
    'goes back to an unset condition instead.
    '//////////////////////////////////////////////////////////////
    Private Sub m_bCompoundDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sCond As String = Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34)
        With m_acrtCurrent(m_iLastRule)
            ' Nothing changes when m_iCondition lies past the conditions of the rule.
            If Not .oRule Is Nothing AndAlso m_iCondition < .oRule.Length Then
                If .iCount > 1 Then
                    ' The condition's placeholder goes with the " and "/" or " that joins it to its neighbour.
                    Dim index As Integer = -1
                    ' Finds the placeholder of condition m_iCondition by counting occurrences from
                    ' the start; the loop runs m_iCondition + 1 times.
                    For i As Integer = 0 To m_iCondition
                        index = .sTemplate.IndexOf(sCond, index + 1)
                    Next
                    ' For a later condition the cut starts at the space before its join word: the
                    ' first LastIndexOf finds the space just before the placeholder, the second
                    ' the space before "and" or "or". With letters for placeholders, deleting B
                    ' from "If A and B or C go to S" removes " and B"; deleting A cuts from A up
                    ' to B, removing "A and ".
                    If m_iCondition > 0 Then
                        Dim iJoin As Integer = .sTemplate.LastIndexOf(" ", .sTemplate.LastIndexOf(" ", index - 1) - 1)
                        .sTemplate = .sTemplate.Remove(iJoin, index + sCond.Length - iJoin)
                    Else
                        Dim iNext As Integer = .sTemplate.IndexOf(sCond, index + sCond.Length)
                        .sTemplate = .sTemplate.Remove(index, iNext - index)
                    End If
                    ' Later conditions move down one place so oRule keeps matching the placeholder
                    ' order, and iCount drops with the array length.
                    For i As Integer = m_iCondition To .oRule.Length - 2
                        .oRule(i) = .oRule(i + 1)
                    Next
                    ReDim Preserve .oRule(.oRule.Length - 2)
                    .iCount -= 1
                Else
                    .oRule(m_iCondition) = New CompoundRule("")
                End If
            End If
        End With
        ' The dialog closes once this handler returns, without deleting a second time.
        m_bNew = False
        m_bClosing = True
        m_frmCompound.DialogResult = DialogResult.Cancel
        createLabel()
    End Sub

    '//////////////////////////////////////////////////////////////
    'Gives the condition being edited another kind; its parts are then chosen again.
    '//////////////////////////////////////////////////////////////
    Private Sub m_bCompoundChange_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The current dialog is kept so it can be ended after getRule has replaced the condition;
        ' if the kind picker is cancelled, the condition and the dialog stay as they were.
        Dim oOldForm As Form = m_frmCompound
        Dim iCondition As Integer = m_iCondition
        If getRule(iCondition) = -1 Then Return
        ' Clearing m_bNew and setting m_bClosing keep the Closing handler from deleting the
        ' condition that now has its new kind; the old dialog is ended through its DialogResult.
        m_bNew = False
        m_bClosing = True
        oOldForm.DialogResult = DialogResult.OK
        ' The new dialog opens for the same condition with the chosen kind's sentence; getRule has
        ' already set m_iCurrentRule to it.
        compoundCondition(Templates(m_acrtCurrent(m_iLastRule).oRule(iCondition).iTemplateID).sTemplate, iCondition)
    End Sub

    '//////////////////////////////////////////////////////////////
    'Asks which kind of condition (one of the Templates) condition item of the selected rule is, and makes
    'it a new condition of that kind. Returns the template ID, or -1 when cancelled.
    '//////////////////////////////////////////////////////////////
    Private Function getRule(ByVal item As Integer) As Integer
        Dim frmRule As New Form()
        frmRule.Width = 260
        frmRule.Height = 190
        frmRule.Text = My.Resources.Branching.Branch_NewRule
        frmRule.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        frmRule.StartPosition = FormStartPosition.CenterParent
        frmRule.MinimizeBox = False
        frmRule.MaximizeBox = False
        frmRule.ShowInTaskbar = False

        Dim lRule As New Label()
        lRule.Text = My.Resources.Branching.Branch_ChooseRule
        lRule.SetBounds(10, 10, 230, 20)

        Dim lbRules As New ListBox()
        ' The kinds are listed in Templates order, so the selected index is the template ID.
        For i As Integer = 0 To Templates.Length - 1
            lbRules.Items.Add(Templates(i).sName)
        Next
        lbRules.SetBounds(10, 35, 230, 70)
        ' Double-clicking a kind acts as OK by setting the dialog result.
        AddHandler lbRules.DoubleClick, Sub() frmRule.DialogResult = DialogResult.OK

        Dim bRuleOK As New Button()
        bRuleOK.Text = "Ok"
        bRuleOK.DialogResult = DialogResult.OK
        bRuleOK.SetBounds(75, 115, 80, 24)
        Dim bRuleCancel As New Button()
        bRuleCancel.Text = "Cancel"
        bRuleCancel.DialogResult = DialogResult.Cancel
        bRuleCancel.SetBounds(160, 115, 80, 24)

        frmRule.Controls.Add(lRule)
        frmRule.Controls.Add(lbRules)
        frmRule.Controls.Add(bRuleOK)
        frmRule.Controls.Add(bRuleCancel)
        frmRule.AcceptButton = bRuleOK
        frmRule.CancelButton = bRuleCancel

        RTLAlignForm(frmRule)

        Dim iTemplate As Integer = -1
        ' OK with nothing picked also leaves -1.
        If frmRule.ShowDialog() = DialogResult.OK Then iTemplate = lbRules.SelectedIndex
        frmRule.Dispose()
        If iTemplate = -1 Then Return -1

        ' A condition index past the end grows oRule and iCount, e.g. item 2 on a rule with 2
        ' conditions gives 3; earlier conditions keep their values.
        With m_acrtCurrent(m_iLastRule)
            If .oRule Is Nothing Then
                ReDim .oRule(item)
            ElseIf .oRule.Length <= item Then
                ReDim Preserve .oRule(item)
            End If
            If .iCount <= item Then .iCount = item + 1
            ' The majority template's comparison is fixed at equal; the other parts are chosen in the
            ' compound dialog.
            .oRule(item) = New CompoundRule(Templates(iTemplate).sTemplate, iTemplate, "", -1, If(iTemplate = 2, "3", ""), .oRule(item).iLogOp)
        End With
        ' m_iCurrentRule now names this condition for the compound dialog and its link handler.
        m_iCurrentRule = item
        Return iTemplate
    End Function

    ''//////////////////////////////////////////////////////////////
    ''//////////////////////////////////////////////////////////////
    'Functions that control the interaction of the code with the form
    'created in the visual studio form (Branching.vb and form.Designer.vb)
    ''//////////////////////////////////////////////////////////////
    ''//////////////////////////////////////////////////////////////
    Private m_crCurrent As CompoundRule
    ''' <summary>
    ''' The rules of the slide chosen in cboSlides, one per real row of lvCBRules in the same order;
    ''' Nothing after the last rule has been deleted.
    ''' </summary>
    Private m_acrtCurrent(0) As CompoundRuleTemplate
    ''' <summary>
    ''' Index, within rule m_iLastRule, of the condition the small dialogs edit; m_llallone_ClickAny
    ''' and getRule set it.
    ''' </summary>
    Private m_iCurrentRule As Integer = -1
    Private m_blnDelete As Boolean = False
    '////////////////////////////////////////////////////////////////////////////////
    'Closes the window by cancel by replacing each textbox/rtextbox/listbox's content
    'with nothing
    '////////////////////////////////////////////////////////////////////////////////
    Private Sub frmBranchingRules_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        bCancel.PerformClick()
        If m_frmValue IsNot Nothing Then
            m_frmValue.Dispose()
        End If
    End Sub

    '/////////////////////////////////////////////////////////////////////
    'Performs actions required after form is loaded
    '/////////////////////////////////////////////////////////////////////
    Public m_llallone As LinkLabel
    ''' <summary>
    ''' Sets captions, then fills the combo, the condition kinds and the list settings, and shows
    ''' the gap row. The rule buttons start disabled; choosing a slide enables Add, and loaded or
    ''' selected rules enable the others.
    ''' </summary>
    Private Sub frmBranchingRules_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        m_crCurrent = Nothing 'Do we want to save the last condition worked on?

        Me.Text = My.Resources.Branching.Branch_CondBranch
        bOK.Text = "Save"
        bCancel.Text = "Cancel"
        bAddRule.Text = "Add"
        bDeleteRule.Text = "Delete"
        bAndRule.Text = My.Resources.Branching.Branch_ANDCond
        bOrRule.Text = My.Resources.Branching.Branch_ORCond
        Label3.Text = My.Resources.Branching.Branch_SelectSlide
        bRenameRule.Text = My.Resources.Branching.Branch_Rename
        Label1.Text = My.Resources.Branching.Branch_CondBranchRule
        Label2.Text = My.Resources.Branching.Branch_CondBranchRuleDesc
        tpCBRules.Text = My.Resources.Branching.Branch_CondBranchRule
        lvchRuleName.Text = My.Resources.Branching.Branch_RuleName

        populateComboBox()
        ' setupTemplates must run before any rule is drawn, as createLabel and the dialogs read
        ' Templates.
        setupTemplates()
        createListViewColumns()
        emptyRules()
        bDeleteRule.Enabled = False
        bAddRule.Enabled = False
        bRenameRule.Enabled = False
        bAndRule.Enabled = False
        bOrRule.Enabled = False

        m_llallone = New LinkLabel()

        lvCBRules.MultiSelect = False
        ' After emptyRules the list has at least one row; a gap row is left unselected.
        If lvCBRules.Items(0).Text = " " Then
            lvCBRules.Items(0).Selected = False
        Else
            lvCBRules.Items(0).Selected = True
        End If

        lvCBRules.Select()
        rtbRuleDesc.Controls.Add(m_llallone)

        AddHandler m_llallone.LinkClicked, AddressOf m_llallone_ClickAny
    End Sub

    ''' <summary>
    ''' Handles a click on the selected rule's sentence. The link index doubles as the condition
    ''' index: conditions come before the slide placeholder, so in "If A and B go to S" A is link 0,
    ''' B link 1 and S link 2. Slide links take a destination from showSlides; condition links open
    ''' the kind picker for a bare placeholder and then the compound dialog.
    ''' </summary>
    Private Sub m_llallone_ClickAny(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        lvCBRules.Select()
        lvCBRules.Focus()
        Dim iCounter As Integer
        Dim iLinkNumber As Integer = -1
        Dim tempString As String

        Dim mainRTBdesc As LinkLabel = sender

        For iCounter = 0 To mainRTBdesc.Links.Count - 1 Step 1
            If mainRTBdesc.Links(iCounter).Start = e.Link.Start Then
                iLinkNumber = iCounter
                ' The clicked link's index also becomes m_iCurrentRule, the condition the small
                ' dialogs will edit.
                m_iCurrentRule = iCounter
            End If
        Next iCounter

        If iLinkNumber < m_llallone.Links.Count Then

            tempString = ""
            'Is it for a slide? Show Slides
            If m_acrtCurrent(m_iLastRule).sName <> Nothing Then
                If m_llallone.Links(iLinkNumber).Tag = "Slides" Then
                    tempString = showSlides()
                    If tempString = "Nothing" Or tempString = Nothing Then
                        Return
                    End If
                    ' The destination is the first token of the chosen entry, e.g. 7 from "7 Which
                    ' city"; sub-item 2 copies it for the list.
                    m_acrtCurrent(m_iLastRule).iDestSlideID1 = Split(tempString, " ")(0)
                    lvCBRules.Items(m_iLastRule).SubItems(2).Text = m_acrtCurrent(m_iLastRule).iDestSlideID1
                ElseIf m_llallone.Links(iLinkNumber).Tag = "Next" Then
                    tempString = showSlides()
                    If tempString = "Nothing" Or tempString = Nothing Then
                        Return
                    End If
                    m_acrtCurrent(m_iLastRule).iDestSlideID2 = Split(tempString, " ")(0)
                    lvCBRules.Items(m_iLastRule).SubItems(3).Text = m_acrtCurrent(m_iLastRule).iDestSlideID2
                ElseIf m_llallone.Links(iLinkNumber).Tag = "Condition" Then
                    'Either makes a new compound rule or
                    'returns data about an exisiting compound condition
                    'With the "new" rule, it will default go to the compound condition screen
                    If m_llallone.Text.Substring(m_llallone.Links(iLinkNumber).Start, m_llallone.Links(iLinkNumber).Length) = My.Resources.Branching.Branch_lblCond Then
                        ' A link still showing the bare condition label is a new condition: m_bNew
                        ' lets the compound dialog's Closing handler delete it if the user backs
                        ' out, and a cancelled kind picker ends here.
                        m_bNew = True
                        Dim compType As Integer = -1
                        compType = getRule(iLinkNumber)
                        If compType = -1 Then
                            Return
                        End If
                    Else
                        m_bNew = False
                    End If

                    ' Once the condition has a kind, its parts are edited in the compound dialog,
                    ' then the sentence is redrawn to show the kind's name.
                    If Not m_acrtCurrent(m_iLastRule).oRule(iLinkNumber).iTemplateID = -1 Then
                        compoundCondition(Templates(m_acrtCurrent(m_iLastRule).oRule(iLinkNumber).iTemplateID).sTemplate, iLinkNumber)
                        createLabel()
                    Else
                        getRule(iLinkNumber)
                    End If
                End If
            End If

            ' Condition links leave tempString empty, which equals Nothing, so only slide choices
            ' reach the text rewrite below; the compound path has already redrawn.
            If tempString = "Nothing" Or tempString = Nothing Then
                Return
            End If

            ' Later links shift by the length change, as in m_llCompound_ClickAny, before
            ' createLabel rebuilds the sentence from the rule entry.
            For iCounter = iLinkNumber + 1 To m_llallone.Links.Count - 1 Step 1
                m_llallone.Links(iCounter).Start = m_llallone.Links(iCounter).Start - (e.Link.Length - tempString.Length)
            Next iCounter

            rtbRuleDesc.Controls.Remove(m_llallone)
            m_llallone.Text = m_llallone.Text.Remove(e.Link.Start, e.Link.Length)
            m_llallone.Text = m_llallone.Text.Insert(e.Link.Start, tempString)
            m_llallone.Links(iLinkNumber).Length = tempString.Length
            rtbRuleDesc.Controls.Add(m_llallone)
            createLabel()
        End If
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'funcitons to assist createLabel() in displaying the text correctly in the large rich text box
    '(and to allow the controls in different parts)
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////

    ''' <summary>
    ''' Set template values(2)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setupTemplates()
        'A percentage of responses
        'If lblResps then lblCompOp and that value could be text -- These corresponding textbox names could be changed in code for different purposes
        Templates(0).sName = My.Resources.Branching.Branch_PercResp
        ' The two counting kinds read "<comparison> <value> <text> <answer>", each placeholder
        ' wrapped in quote, caret, label, quote, and compoundCondition turns the three into links.
        ' The sentence starts with a placeholder, so compoundCondition starts its first link at
        ' index 1.
        Templates(0).sTemplate = Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCompOp & Chr(34) & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblValue & Chr(34) & " " & My.Resources.Branching.Branch_PercRespAns & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_SelectedAns & Chr(34)
        ' Assigning -1 to these String fields stores the text "-1".
        Templates(0).sAnswer = -1
        Templates(0).iValue = -1
        Templates(0).sCompOp = -1
        Templates(0).sLogOp = -1

        'Number of Responses
        Templates(1).sName = My.Resources.Branching.Branch_NumResp
        Templates(1).sTemplate = Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCompOp & Chr(34) & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblValue & Chr(34) & " " & My.Resources.Branching.Branch_RespAns & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_SelectedAns & Chr(34)
        Templates(1).sAnswer = -1
        Templates(1).iValue = -1
        Templates(1).sCompOp = -1
        Templates(1).sLogOp = -1

        'If the majority of students selected answer
        Templates(2).sName = My.Resources.Branching.Branch_MajRules
        ' The majority kind has only an answer placeholder after its leading text, and its
        ' comparison is fixed at code 3 (equal), the same value bAddRule_Click and getRule give
        ' new majority conditions.
        Templates(2).sTemplate = My.Resources.Branching.Branch_MajRespAns & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_SelectedAns & Chr(34)
        Templates(2).sAnswer = -1
        Templates(2).sCompOp = 3 'EQ
        Templates(2).sLogOp = -1
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Sets up the display of the rules listview
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub createListViewColumns()
        lvCBRules.Enabled = True
        lvCBRules.FullRowSelect = True
        lvCBRules.GridLines = False
        lvCBRules.HeaderStyle = ColumnHeaderStyle.Nonclickable
        lvCBRules.Select()
        lvCBRules.View = View.Details
    End Sub

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Adds the 'empty rule'
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Sub emptyRules()
        ' The gap row, a single space, stands for "no rules" and is what isEmptyRule,
        ' ValidateLastRule and others test for; it is added only to an empty list, so it starts
        ' out alone.
        If lvCBRules.Items.Count = 0 Then
            Dim lviRuleName As New ListViewItem(" ") 'Create Gap row
            lvCBRules.Items.Add(lviRuleName)
        End If
    End Sub
    Private Function isEmptyRule() As Boolean
        ' True only when some row is selected and row 0 is the gap row; it tests row 0 rather than
        ' the selected row, relying on the gap row being the only row when present. With nothing
        ' selected it returns False.
        If lvCBRules.SelectedItems.Count > 0 Then
            If lvCBRules.Items(0).Text = " " Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Rebuilds m_llallone from the sentence of rule m_iLastRule: the sentence is split on the
    ''' quote-caret pair, the pieces are joined back with only the quote, and each piece that begins
    ''' with the slide or condition label gets a link. Slide links show the destination, condition
    ''' links the kind's name, and a line break is added once a line passes 60 characters.
    ''' </summary>
    Private Sub createLabel()
        Dim linkcounter As Integer
        Dim linkStart As Integer
        ' With no row selected the description is empty.
        If lvCBRules.SelectedItems.Count <= 0 Then
            m_llallone.Text = ""
            Return
        End If
        m_llallone.Height = rtbRuleDesc.Height
        m_llallone.Width = rtbRuleDesc.Width
        Dim newlinepartial As Integer
        'If it's an empty rule, don't bother
        If Not m_acrtCurrent(m_iLastRule).sName = Nothing Or m_acrtCurrent(m_iLastRule).sName = "" Then
            Dim sText() As String = Split(m_acrtCurrent(m_iLastRule).sTemplate, Chr(34) & Chr(94))
            'clears the label and removes post

            m_llallone.Text = ""
            ' The loop bound is read once, so removing Links(0) that many times empties the
            ' collection.
            For linkcounter = 0 To m_llallone.Links.Count - 1 Step 1
                m_llallone.Links.Remove(m_llallone.Links(0))
            Next linkcounter

            For linkcounter = 0 To sText.Length - 1 Step 1
                ' The piece's label starts one character after the current end, past the quote put
                ' back in front of it: with "If " (3 characters) already shown, the condition
                ' label of the next piece starts at 4.
                Dim oldPartialLine As Integer = m_llallone.Text.Length + 1
                If linkcounter = 0 Then
                    m_llallone.Text = m_llallone.Text & sText(linkcounter)
                Else
                    m_llallone.Text = m_llallone.Text & Chr(34) & sText(linkcounter)
                End If
                'determines the new new partial line
                newlinepartial = m_llallone.Text.LastIndexOf(Chr(13) & Chr(10))

                'if the current string is sufficiently long enough
                If m_llallone.Text.Length - newlinepartial > 60 Then
                    m_llallone.Text = m_llallone.Text & Chr(13) & Chr(10)
                End If
                Dim currentText As String = m_llallone.Text
                ' linkStart stays 0, so each test asks whether the piece begins with that label.
                If linkStart = sText(linkcounter).IndexOf(My.Resources.Branching.Branch_SlideSelection) Then
                    ' A destination of 0 (Nothing for an Integer) shows the slide placeholder as
                    ' the link.
                    If m_acrtCurrent(m_iLastRule).iDestSlideID1 = Nothing Or m_acrtCurrent(m_iLastRule).iDestSlideID1 = Nothing Then
                        m_llallone.Links.Add(linkStart + oldPartialLine, My.Resources.Branching.Branch_SlideSelection.ToString.Length)
                        m_llallone.Links(m_llallone.Links.Count - 1).Tag = "Slides"
                    Else 'they are not nothing but the slide is not a legit question
                        ' getQuestion gives the question text, the generic slide label for a slide
                        ' without a "SlideGUID" tag, or Nothing; a text result is shown after the
                        ' slide number, e.g. "7 Which city".
                        Dim tempString As String = getQuestion(m_acrtCurrent(m_iLastRule).iDestSlideID1)
                        If tempString <> Nothing Then
                            tempString = tempString.Insert(0, CStr(m_acrtCurrent(m_iLastRule).iDestSlideID1) & " ")
                            m_llallone.Links.Add(linkStart + oldPartialLine, tempString.Length)
                            m_llallone.Links(m_llallone.Links.Count - 1).Tag = "Slides"
                            m_llallone.Text = m_llallone.Text.Replace(My.Resources.Branching.Branch_SlideSelection, tempString)
                        Else
                            ' With no text but an index within the slide count, the link shows the
                            ' number joined directly to the generic slide label.
                            If m_acrtCurrent(m_iLastRule).iDestSlideID1 <= PPApp.ActivePresentation.Slides.Count Then
                                tempString = CStr(m_acrtCurrent(m_iLastRule).iDestSlideID1) & My.Resources.Branching.Branch_Slide
                                m_llallone.Links.Add(linkStart + oldPartialLine, tempString.Length)
                                m_llallone.Links(m_llallone.Links.Count - 1).Tag = "Slides"
                                m_llallone.Text = m_llallone.Text.Replace(My.Resources.Branching.Branch_SlideSelection, tempString)
                            Else
                                m_llallone.Links.Add(linkStart + oldPartialLine, My.Resources.Branching.Branch_SlideSelection.ToString.Length)
                                m_llallone.Links(m_llallone.Links.Count - 1).Tag = "Slides"
                                ' When the destination is above the slide count, it is reset
                                ' to 0 and shown as the placeholder.
                                m_acrtCurrent(m_iLastRule).iDestSlideID1 = Nothing
                            End If
                        End If
                    End If
                ElseIf linkStart = sText(linkcounter).IndexOf(My.Resources.Branching.Branch_lblCond) Then
                    'Keeps track of the link number of the current condition
                    If ((linkcounter - 1 < m_acrtCurrent(m_iLastRule).iCount) And (linkcounter - 1 >= 0)) Then
                        'checks for a null value of the template
                        If Not m_acrtCurrent(m_iLastRule).oRule(linkcounter - 1).iTemplateID = -1 Then
                            ' Piece k of the sentence holds condition k - 1. A condition with a
                            ' kind shows that kind's name in place of the placeholder; Remove and
                            ' Insert at the link's start change only this occurrence, unlike a
                            ' Replace over the whole text. Kinds 4 and 5, an unset kind and pieces
                            ' past iCount keep the bare placeholder.
                            If Not (m_acrtCurrent(m_iLastRule).oRule(linkcounter - 1).iTemplateID = 4 Or m_acrtCurrent(m_iLastRule).oRule(linkcounter - 1).iTemplateID = 5) Then
                                m_llallone.Links.Add(linkStart + oldPartialLine, Templates(m_acrtCurrent(m_iLastRule).oRule(linkcounter - 1).iTemplateID).sName.Length)
                                m_llallone.Text = m_llallone.Text.Remove(linkStart + oldPartialLine, My.Resources.Branching.Branch_lblCond.ToString.Length)
                                m_llallone.Text = m_llallone.Text.Insert(linkStart + oldPartialLine, Templates(m_acrtCurrent(m_iLastRule).oRule(linkcounter - 1).iTemplateID).sName)
                                m_llallone.Links(m_llallone.Links.Count - 1).Tag = "Condition"
                            Else
                                m_llallone.Links.Add(linkStart + oldPartialLine, My.Resources.Branching.Branch_lblCond.ToString.Length)
                                m_llallone.Links(m_llallone.Links.Count - 1).Tag = "Condition"
                            End If
                        Else
                            m_llallone.Links.Add(linkStart + oldPartialLine, My.Resources.Branching.Branch_lblCond.ToString.Length)
                            m_llallone.Links(m_llallone.Links.Count - 1).Tag = "Condition"
                        End If
                    Else
                        m_llallone.Links.Add(linkStart + oldPartialLine, My.Resources.Branching.Branch_lblCond.ToString.Length)
                        m_llallone.Links(m_llallone.Links.Count - 1).Tag = "Condition"
                    End If
                End If
            Next linkcounter
        End If
    End Sub


    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Obtains the Question of a slide
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Function getQuestion(ByVal slideID As Integer) As String
        ' Looks the slide up by its position. A slide with a non-empty "SlideGUID" tag returns its
        ' "TPQuestion" text with line breaks and tabs turned into spaces, or Nothing when that
        ' text is empty; a slide with an empty tag value returns the generic slide label; an index
        ' matching no slide returns Nothing.
        For Each Slide As Microsoft.Office.Interop.PowerPoint.Slide In PPApp.ActivePresentation.Slides
            If Slide.SlideIndex = slideID And Slide.Tags.Item("SlideGUID") <> "" Then
                If Slide.Shapes.Item("TPQuestion").TextFrame.TextRange.Text. _
                                                                          Replace(Chr(11), " "). _
                                                                          Replace(Chr(9), " "). _
                                                                          Replace("" & Chr(13) & Chr(10), " "). _
                                                                          Replace(Chr(13), " "). _
                                                                          Replace(Chr(10), " ") = Nothing Then
                    Return Nothing
                Else
                    Return Slide.Shapes.Item("TPQuestion").TextFrame.TextRange.Text. _
                                                                              Replace(Chr(11), " "). _
                                                                              Replace(Chr(9), " "). _
                                                                              Replace("" & Chr(13) & Chr(10), " "). _
                                                                              Replace(Chr(13), " "). _
                                                                              Replace(Chr(10), " ")
                End If
            ElseIf Slide.SlideIndex = slideID And Slide.Tags.Item("SlideGUID") = "" Then
                Return My.Resources.Branching.Branch_Slide
            End If
        Next
        Return Nothing
    End Function

    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    'Obtains the answer to a correct answer
    '//////////////////////////////////////////////////////////////
    '//////////////////////////////////////////////////////////////
    Private Function getAnswer(ByVal iAns As Integer) As String
        ' Returns "n <text>" for answer n of the slide chosen in cboSlides, n being the 1-based
        ' paragraph of its "TPAnswers" shape with CR-LF removed, e.g. 2 gives "2 Paris".
        ' Short-answer and numeric slides only map 0 to the total-correct label; other cases
        ' return an empty string.
        Dim iCurrSlide As Integer = Split(cboSlides.SelectedItem, " ")(0)
        For Each PPslide As Microsoft.Office.Interop.PowerPoint.Slide In PPApp.ActivePresentation.Slides
            If PPslide.SlideIndex = iCurrSlide Then
                Dim sslide As ITPSlide = TPSlides.LoadSlide(PPslide, False)
                Select Case sslide.SlideType
                    Case ITPSlide.TPSlideType.GroupAssignmentSlide, ITPSlide.TPSlideType.TrueFalse, ITPSlide.TPSlideType.MultiChoiceSlide
                        Dim txtrAnswer As Microsoft.Office.Interop.PowerPoint.TextRange = PPslide.Shapes.Item("TPAnswers").TextFrame.TextRange.Paragraphs(iAns)
                        Return CStr(iAns) & " " & txtrAnswer.Text.Replace(Chr(13) & Chr(10), "")

                    Case ITPSlide.TPSlideType.ShortAnswerSlide, ITPSlide.TPSlideType.NumericSlide
                        If iAns = 0 Then
                            Return My.Resources.Branching.Branch_TotCor
                        End If
                End Select
            End If
        Next PPslide
        Return ""
    End Function

    ''//////////////////////////////////////////////////////////////
    ''//////////////////////////////////////////////////////////////
    'standard buttons on the form
    ''//////////////////////////////////////////////////////////////
    ''//////////////////////////////////////////////////////////////
    Private Sub bOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bOK.Click
        ' Save checks every rule first; the form closes only after saveData reports success.
        If ValidateRules() Then
            If saveData() Then
                Me.Close()
            End If
        End If
    End Sub
    'basic drop down list of slides view and/or lets the user choose which slide to change the rules for
    Private Sub lvCBRules_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvCBRules.SelectedIndexChanged
        ' Finds the selected row; when it differs from the rule being edited, ValidateLastRule
        ' checks the rule being left and shows what it lacks, and either way the selected row
        ' becomes m_iLastRule below. With nothing selected the loop ends with i equal to the row
        ' count.
        Dim i As Integer = 0
        For i = 0 To lvCBRules.Items.Count - 1
            If lvCBRules.Items(i).Selected = True Then
                If i = m_iLastRule Then
                    Exit For
                ElseIf ValidateLastRule() Then
                    Exit For
                Else
                    m_iLastRule = i
                    Exit For
                End If
            End If
        Next i

        If Not m_acrtCurrent Is Nothing Then
            ' For the rule being edited, the kind in sub-item 8 is copied into the rule entry (a
            ' single space means -1), and the and/or buttons follow whether a real rule is
            ' selected.
            If i = m_iLastRule And i < m_acrtCurrent.Length And i < lvCBRules.Items.Count Then
                lvCBRules.Items(m_iLastRule).Focused = True
                lvCBRules.Items(m_iLastRule).Selected = True

                If Not isEmptyRule() And lvCBRules.SelectedItems.Count > 0 Then
                    If lvCBRules.Items(m_iLastRule).SubItems(8).Text = " " Then
                        m_acrtCurrent(m_iLastRule).iTemplateID = -1
                    Else
                        m_acrtCurrent(m_iLastRule).iTemplateID = CInt(lvCBRules.Items(m_iLastRule).SubItems(8).Text)
                    End If
                    bAndRule.Enabled = True
                    bOrRule.Enabled = True
                Else
                    bAndRule.Enabled = False
                    bOrRule.Enabled = False
                End If
                createLabel()
                lvCBRules.Select()
            ElseIf i < lvCBRules.Items.Count Then
                m_iLastRule = i
                createLabel()
                lvCBRules.Items(m_iLastRule).Focused = True
                lvCBRules.Items(m_iLastRule).Selected = True
            ElseIf lvCBRules.Items.Count = 1 Then
                lvCBRules.Items(0).Focused = True
                lvCBRules.Items(0).Selected = True
                createLabel()
            End If
        End If

        ' Rename and Delete are offered only for a real rule.
        If isEmptyRule() Or m_acrtCurrent Is Nothing Then
            bRenameRule.Enabled = False
            bDeleteRule.Enabled = False
        Else
            bRenameRule.Enabled = True
            bDeleteRule.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Writes all rules of the slide as one "Branches" tag: one record per condition, fields
    ''' separated by commas in the order join, answer, comparison code, kind code, value,
    ''' destination 1, destination 2, name, and records separated by semicolons. A record whose join
    ''' is 0 starts a new rule, which is how the loader groups them. Example: a majority rule on
    ''' answer 2 going to slide 5, named R, is written "0,2,3,3,-1,5,0,R".
    ''' </summary>
    Private Function saveData() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim saveString As String = ""
        Dim c As Integer
        Dim splitString() As String
        Dim count1 As Integer

        ' With no presentation open there is nothing to write, and saving counts as done.
        If PPApp.Presentations.Count = 0 Then
            Return True
        End If

        If Not m_acrtCurrent Is Nothing Then
            'Iterates through the entire array of compound rules
            For i = 0 To m_acrtCurrent.Length - 1
                'modifies various single rules
                If m_acrtCurrent(i).iCount = 1 Then
                    'Append the ending of the last compound rule
                    If i = 0 Then
                        ' A single-condition rule starts its record with join 0, preceded by a
                        ' semicolon unless the text is empty or already ends with one.
                        saveString &= "0,"
                    ElseIf saveString.EndsWith(";") Then
                        saveString &= "0,"
                    Else
                        saveString &= ";0,"
                    End If
                    'Answer Value
                    If m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sAnswer.Equals(My.Resources.Branching.Branch_TotCor) Then
                        saveString &= "0,"
                    Else
                        saveString &= Split(m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sAnswer, " ")(0) & ","
                    End If
                    'Comparison Operator
                    If m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = My.Resources.Branching.Branch_GT Or m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = "1" Then
                        saveString &= "1,"
                    ElseIf m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = My.Resources.Branching.Branch_LT Or m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = "2" Then
                        saveString &= "2,"
                    ElseIf m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = My.Resources.Branching.Branch_EQ Or m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = "3" Then
                        saveString &= "3,"
                    ElseIf m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = My.Resources.Branching.Branch_NE Or m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = "4" Then
                        saveString &= "4,"
                    ElseIf m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = My.Resources.Branching.Branch_GE Or m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = "5" Then
                        saveString &= "5,"
                    ElseIf m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = My.Resources.Branching.Branch_LE Or m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sCompOp = "6" Then
                        saveString &= "6,"
                    Else
                        saveString &= "0,"
                    End If

                    'TemplateTypeID
                    Select Case m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).iTemplateID
                        Case 0 '"Percentage of responses"
                            saveString &= "2,"
                        Case 1 '"Number of Responses"
                            saveString &= "1,"
                        Case 2 '"Majority response"
                            saveString &= "3,"
                        Case 3 '"Average Score # Correct"
                            saveString &= "4,"
                        Case Else '"Should never happen"
                            saveString &= "0,"
                    End Select
                    'Comparison Value
                    saveString &= m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).iValue & ","
                    'Destination Slide ID 1
                    saveString &= m_acrtCurrent(i).iDestSlideID1 & ","
                    'Destination Slide ID 2
                    saveString &= m_acrtCurrent(i).iDestSlideID2 & ","
                    'Rule Name
                    saveString &= m_acrtCurrent(i).sName
                    'Multiple IF statements/compound rule
                Else
                    ' A compound rule writes one record per condition; only the last carries the
                    ' destinations and name and ends with a semicolon.
                    count1 = 0
                    'cycles through the rules within a compound rule
                    For j = 0 To m_acrtCurrent(i).iCount - 1
                        'Logical Operator
                        If j = 0 Then
                            If saveString = "" Then
                                saveString &= "0,"
                            ElseIf Not saveString.LastIndexOf(";") = saveString.Length - 1 Then
                                saveString &= ";0,"
                            Else
                                saveString &= "0,"
                            End If
                        Else
                            'splits the template so that the link according to the template ID can be established
                            splitString = Split(m_acrtCurrent(i).sTemplate, "^")
                            For c = 0 To j
                                count1 = count1 + splitString(c).Length
                            Next c
                            If splitString(j).EndsWith("and " & Chr(34)) Then
                                saveString &= "1,"
                            ElseIf splitString(j).EndsWith("or " & Chr(34)) Then
                                saveString &= "2,"
                            End If
                        End If
                        'Answer Value
                        If m_acrtCurrent(i).oRule(m_acrtCurrent(i).iCount - 1).sAnswer.Equals(My.Resources.Branching.Branch_TotCor) Then
                            saveString &= "0,"
                        Else
                            saveString &= Split(m_acrtCurrent(i).oRule(j).sAnswer, " ")(0) & ","
                        End If
                        'Comparison Operator
                        If m_acrtCurrent(i).oRule(j).sCompOp = My.Resources.Branching.Branch_GT Or m_acrtCurrent(i).oRule(j).sCompOp = "1" Then
                            saveString &= "1,"
                        ElseIf m_acrtCurrent(i).oRule(j).sCompOp = My.Resources.Branching.Branch_LT Or m_acrtCurrent(i).oRule(j).sCompOp = "2" Then
                            saveString &= "2,"
                        ElseIf m_acrtCurrent(i).oRule(j).sCompOp = My.Resources.Branching.Branch_EQ Or m_acrtCurrent(i).oRule(j).sCompOp = "3" Then
                            saveString &= "3,"
                        ElseIf m_acrtCurrent(i).oRule(j).sCompOp = My.Resources.Branching.Branch_NE Or m_acrtCurrent(i).oRule(j).sCompOp = "4" Then
                            saveString &= "4,"
                        ElseIf m_acrtCurrent(i).oRule(j).sCompOp = My.Resources.Branching.Branch_GE Or m_acrtCurrent(i).oRule(j).sCompOp = "5" Then
                            saveString &= "5,"
                        ElseIf m_acrtCurrent(i).oRule(j).sCompOp = My.Resources.Branching.Branch_LE Or m_acrtCurrent(i).oRule(j).sCompOp = "6" Then
                            saveString &= "6,"
                        Else
                            saveString &= "0,"
                        End If
                        'TemplateTypeID
                        Select Case m_acrtCurrent(i).oRule(j).iTemplateID
                            Case 0 '"Percentage of responses"
                                saveString &= "2,"
                            Case 1 '"Number of Responses"
                                saveString &= "1,"
                            Case 2 '"Majority response"
                                saveString &= "3,"
                            Case 3 '"Average Score # Correct"
                                saveString &= "4,"
                            Case Else '"Should never happen"
                                saveString &= "0,"
                        End Select
                        'Comparison Value
                        saveString &= m_acrtCurrent(i).oRule(j).iValue & ","
                        'If not the end of the if (and)/or statements
                        If j < m_acrtCurrent(i).iCount - 1 Then
                            ' Non-final conditions end their record with destinations 0 and 0 and
                            ' an empty name; the loader gives such records an empty rule name and
                            ' adds no row for them.
                            saveString &= "0,0,;"
                        Else
                            'Destination Slide ID 1
                            saveString &= m_acrtCurrent(i).iDestSlideID1 & ","
                            'Destination Slide ID 2
                            saveString &= m_acrtCurrent(i).iDestSlideID2 & ","
                            'Rule Name
                            saveString &= m_acrtCurrent(i).sName & ";"
                        End If
                    Next j
                End If
            Next i
        End If
        ' The tag goes on the slide of the first rule, the slide the rules hang on; with no rules
        ' the tag is deleted from the combo's slide instead.
        If saveString <> "" Then
            PPApp.ActivePresentation.Slides.Item(m_acrtCurrent(0).iConditionalSlideID).Tags.Add("Branches", saveString)
        ElseIf Not cboSlides.SelectedItem Is Nothing Then
            Dim iSlide As Integer = CInt(Split(cboSlides.SelectedItem.ToString, " ")(0))
            'need to delete the tag from the slide
            PPApp.ActivePresentation.Slides.Item(iSlide).Tags.Delete("Branches")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Deletes the rule at m_iLastRule from both the list and m_acrtCurrent. Deleting the only rule
    ''' sets the array to Nothing and brings back the gap row; otherwise later entries move down one
    ''' place, e.g. deleting rule 1 of 3 copies entry 2 into 1 and shrinks the array to 2 entries,
    ''' and a neighbouring row is selected.
    ''' </summary>
    Private Sub bDeleteRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bDeleteRule.Click
        '################################################################################
        'If the button is clicked in some reason that doesn't delete a rule
        'No action is taken (No, nothing happens)
        '################################################################################
        If lvCBRules.Items.Count > 0 AndAlso Not isEmptyRule() Then
            If lvCBRules.Items.Count = 1 Then
                lvCBRules.Items(0).Remove()
                ' m_iLastRule moves back one and is kept at 0 or above.
                m_iLastRule = m_iLastRule - 1
                If m_iLastRule < 0 Then
                    m_iLastRule = 0
                End If
                m_crCurrent = Nothing 'Do we want to save the last condition worked on?
                m_acrtCurrent = Nothing
                emptyRules()
                lvCBRules.Items(0).Selected = True
            ElseIf lvCBRules.Items.Count > 1 Then
                Dim i As Integer
                Dim iSelectMe As Integer = m_iLastRule
                For i = m_iLastRule To m_acrtCurrent.Length - 2 Step 1
                    m_acrtCurrent(i) = m_acrtCurrent(i + 1)
                Next i
                ReDim Preserve m_acrtCurrent(m_acrtCurrent.Length - 2)
                lvCBRules.Items(iSelectMe).Remove()
                If lvCBRules.Items.Count < iSelectMe Then
                    lvCBRules.Items(iSelectMe).Selected = True
                ElseIf iSelectMe > 0 Then
                    lvCBRules.Items(iSelectMe - 1).Selected = True
                Else
                    lvCBRules.Items(0).Selected = True
                End If
            End If
            bAddRule.Enabled = True
        End If
        lvCBRules.Items(m_iLastRule).Selected = True
    End Sub

    'Changes what is shown or the comboBox of slides visible for a change in branching rules
    Private Sub cboSlides_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSlides.SelectedIndexChanged
        ' When the list holds real rules and another slide was picked, those rules must pass
        ' ValidateRules. If they fail, the combo jumps back to m_iLastSlide, and the repeated call
        ' returns at the equal-index test; if they pass, they are saved to their slide before the
        ' new slide's rules are loaded.
        If lvCBRules.Items.Count > 0 And lvCBRules.Items(0).Text <> " " Then
            If Not cboSlides.SelectedIndex = m_iLastSlide Then
                If Not ValidateRules() Then
                    cboSlides.SelectedIndex() = m_iLastSlide
                    Return
                Else
                    saveData()
                End If
            Else
                Return
            End If
        End If
        bAddRule.Enabled = True
        'Adds just the empty rule
        'the -1 is due to the basic dynamics of the for loop
        'code adds the empty rule at the end too...
        Dim iCounter2 As Integer
        Dim count1 As Integer
        ' The bound is read once, so removing row 0 that many times empties the list; m_iLastRule
        ' ends clamped at 0.
        For iCounter2 = 0 To lvCBRules.Items.Count - 1
            lvCBRules.Items(0).Remove()
            m_iLastRule -= 1
        Next iCounter2
        If m_iLastRule < 0 Then
            m_iLastRule = 0
        End If
        m_acrtCurrent = Nothing
        ' The array restarts with one empty entry, filled below from the tag.
        ReDim m_acrtCurrent(0)

        Dim sSlide As String()

        sSlide = Split(CStr(cboSlides.SelectedItem), " ")

        Dim slideTagString As String()
        For Each Slide As Microsoft.Office.Interop.PowerPoint.Slide In PPApp.ActivePresentation.Slides
            If CDbl(sSlide(0)) = Slide.SlideIndex Then
                ' An empty tag value gives an empty first record, which shows the gap row.
                slideTagString = Split(Slide.Tags.Item("Branches"), ";")
                'Methodology:
                'Every tag is seperated by (;)
                'Each individual if-then statement is seperated by (,)
                If slideTagString.Length >= 1 And slideTagString(0) <> "" Then
                    bAndRule.Enabled = True
                    bOrRule.Enabled = True
                    Dim compCount As Integer = 0
                    Dim ruleCount As Integer = 1
                    ' First pass: counts conditions per rule so each oRule can be sized. A record
                    ' beginning with 0 starts a new rule, so records starting 0, 1, 0 give rule 0
                    ' two conditions and rule 1 one; empty records, such as the one after a final
                    ' semicolon, are skipped.
                    For count1 = 0 To slideTagString.Length - 1 Step 1
                        'If the current cell is not blank
                        If slideTagString(count1).Length > 0 Then
                            'If cell is '0' then it's the first rule of a compound rule
                            If slideTagString(count1)(0) = "0" Then
                                compCount += 1
                                'Dynamically reinitializes new rules
                                ReDim Preserve m_acrtCurrent(compCount - 1)
                                ' Each rule starts with the one-condition sentence; compound rules
                                ' are widened after their conditions are read.
                                m_acrtCurrent(compCount - 1).sTemplate = My.Resources.Branching.Branch_If & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34) & " " & My.Resources.Branching.Branch_GoTo & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_SlideSelection
                                If compCount > 1 Then
                                    'Needs a redim for each prev compound rule so that the oRule.length  below works
                                    ReDim m_acrtCurrent(compCount - 2).oRule(ruleCount - 1)
                                    m_acrtCurrent(compCount - 2).iCount = ruleCount
                                End If
                                ruleCount = 1
                            Else
                                ruleCount += 1
                            End If
                        End If
                    Next
                    ' The last rule is sized after the loop, as no later record closes it.
                    ReDim m_acrtCurrent(compCount - 1).oRule(ruleCount - 1)
                    m_acrtCurrent(compCount - 1).iCount = ruleCount

                    Dim ruleID As Integer = 0
                    Dim splitString() As String
                    'Starts at 0 to do the last rule and to avoid out of range exceptions
                    For compCount = 0 To m_acrtCurrent.Length - 1
                        For ruleCount = 0 To m_acrtCurrent(compCount).oRule.Length - 1
                            'Logical operator
                            splitString = Split(slideTagString(ruleID), ",")
                            m_acrtCurrent(compCount).oRule(ruleCount).iLogOp = CInt(splitString(0))
                            'Answer?
                            m_acrtCurrent(compCount).oRule(ruleCount).sAnswer = splitString(1)
                            'Comparison operator
                            m_acrtCurrent(compCount).oRule(ruleCount).sCompOp = splitString(2)


                            'Value
                            m_acrtCurrent(compCount).oRule(ruleCount).iValue = CInt(splitString(4))
                            'Template ID

                            Select Case splitString(3)
                                Case 1 '"Number of Responses"
                                    m_acrtCurrent(compCount).oRule(ruleCount).iTemplateID = 1
                                Case 2 '"Percentage of responses"
                                    m_acrtCurrent(compCount).oRule(ruleCount).iTemplateID = 0
                                Case 3 '"Majority response"
                                    m_acrtCurrent(compCount).oRule(ruleCount).iTemplateID = 2
                                Case 4 '"Average Score # Correct"
                                    m_acrtCurrent(compCount).oRule(ruleCount).iTemplateID = 3
                                Case Else '"Should never happen"
                                    m_acrtCurrent(compCount).oRule(ruleCount).iTemplateID = -1
                            End Select

                            'Conditional Slide ID#
                            m_acrtCurrent(compCount).iConditionalSlideID = CInt(sSlide(0))
                            'Destination Slide ID 1
                            m_acrtCurrent(compCount).iDestSlideID1 = CInt(splitString(5))
                            'Destination Slide ID 2
                            If splitString.Length > 6 Then
                                m_acrtCurrent(compCount).iDestSlideID2 = CInt(splitString(6))
                                'Rule Name (verify existence)
                                m_acrtCurrent(compCount).sName = splitString(7)
                            Else
                                'this is existing for older branching rules that were not created correctly before
                                m_acrtCurrent(compCount).iDestSlideID2 = 0
                                m_acrtCurrent(compCount).sName = My.Resources.Branching.Branch_ExistRule
                            End If
                            'Adds in the items to the list view
                            '(not in the same'for counter as the rest)
                            If Not m_acrtCurrent(compCount).sName = "" Then
                                Dim newItem As New ListViewItem()
                                newItem.Text = m_acrtCurrent(compCount).sName
                                newItem.SubItems.Add(CStr(m_acrtCurrent(compCount).iConditionalSlideID))
                                newItem.SubItems.Add(CStr(m_acrtCurrent(compCount).iDestSlideID1))
                                newItem.SubItems.Add(CStr(m_acrtCurrent(compCount).iDestSlideID2))
                                newItem.SubItems.Add(m_acrtCurrent(compCount).sTemplate)
                                newItem.SubItems.Add(" ")
                                newItem.SubItems.Add(" ")
                                newItem.SubItems.Add(" ")
                                newItem.SubItems.Add(" ")
                                newItem.SubItems.Add(" ")
                                lvCBRules.Items.Add(newItem)
                            End If
                            ruleID += 1
                        Next
                        'If it's a compound rule and not a single rule
                        If m_acrtCurrent(compCount).iCount > 1 Then
                            Dim index As Integer
                            For ruleCount = 0 To m_acrtCurrent(compCount).oRule.Length - 1
                                'and
                                If m_acrtCurrent(compCount).oRule(ruleCount).iLogOp = 1 Then
                                    index = m_acrtCurrent(compCount).sTemplate.LastIndexOf(Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34))
                                    m_acrtCurrent(compCount).sTemplate = m_acrtCurrent(compCount).sTemplate.Remove(index, (Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34)).Length)
                                    m_acrtCurrent(compCount).sTemplate = m_acrtCurrent(compCount).sTemplate.Insert(index, Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34) & " and " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34))
                                    createLabel()
                                    'or
                                ElseIf m_acrtCurrent(compCount).oRule(ruleCount).iLogOp = 2 Then
                                    index = m_acrtCurrent(compCount).sTemplate.LastIndexOf(Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34))
                                    m_acrtCurrent(compCount).sTemplate = m_acrtCurrent(compCount).sTemplate.Remove(index, (Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34)).Length)
                                    m_acrtCurrent(compCount).sTemplate = m_acrtCurrent(compCount).sTemplate.Insert(index, Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34) & " or " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34))
                                    createLabel()
                                End If
                            Next
                        Else
                            ' A single-condition rule gets the full sentence, with the closing
                            ' quote after the slide placeholder.
                            m_acrtCurrent(compCount).sTemplate = My.Resources.Branching.Branch_If & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_lblCond & Chr(34) & " " & My.Resources.Branching.Branch_GoTo & " " & Chr(34) & Chr(94) & My.Resources.Branching.Branch_SlideSelection & Chr(34)
                        End If
                    Next
                    ' When no record was read, the gap row is shown.
                    If ruleID = 0 Then
                        Call emptyRules()
                    End If
                Else
                    Call emptyRules()
                End If
                Exit For
            End If
        Next


        bRenameRule.Enabled = False
        bDeleteRule.Enabled = False
        ' Row 0 of the new slide is selected and drawn, and the combo index is remembered for a
        ' later jump back.
        If lvCBRules.Items.Count > 0 Then
            lvCBRules.Items(0).Selected = True
            lvCBRules.Select()
            createLabel()
        End If
        m_iLastSlide = cboSlides.SelectedIndex
    End Sub

    'Making sure that the last rule is working is not in a compound condition (s)
    Private Function ValidateLastRule(Optional ByVal index As Integer = -1) As Boolean
        ' Checks one row, row index when given or else m_iLastRule (kept at 0 or above), using its
        ' sub-items rather than the rule entry: for a row named after the percentage or number
        ' kind, the comparison (sub-item 7) must be set and the value (sub-item 6) must not be -1;
        ' for any real row the answer (sub-item 5) must not be empty or "-1". Missing parts are
        ' listed in one message and False is returned; the gap row passes.
        m_sInvalid = ""

        Dim s As ListViewItem
        If Not index = -1 Then
            s = lvCBRules.Items(index)
        ElseIf m_iLastRule < lvCBRules.Items.Count Then
            If m_iLastRule < 0 Then
                m_iLastRule = 0
            End If
            s = lvCBRules.Items(m_iLastRule)
        Else
            Return False
        End If

        Dim bCorrect As Boolean = False

        If Not (s.Text = " ") Then
            If s.Text = My.Resources.Branching.Branch_PercResp Or s.Text = My.Resources.Branching.Branch_NumResp Then '= 3 would be picking only certain templates
                If (s.SubItems(7).Text = "" Or s.SubItems(7).Text = 0) Then
                    m_sInvalid &= s.Text & ": " & My.Resources.Branching.Branch_CompOpSel & " " & Chr(13) & Chr(10)
                End If
                If s.SubItems(6).Text = -1 Then
                    m_sInvalid &= s.Text & ": " & My.Resources.Branching.Branch_ValSel & " " & Chr(13) & Chr(10)
                End If
            End If
            If s.SubItems(5).Text = "" Or s.SubItems(5).Text = "-1" Then
                m_sInvalid &= s.Text & ": " & My.Resources.Branching.Branch_SelAnsSel & " " & Chr(13) & Chr(10)
            End If
        Else
            bCorrect = True
        End If

        If m_sInvalid = "" Then
            Return True
        Else
            TPMessageBox(m_sInvalid, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
            Return False
        End If
    End Function
    ''' <summary>
    ''' Checks every rule before a save or a slide change: each condition must have a kind, each row
    ''' must pass ValidateLastRule, and destination 1 must be set and no larger than the slide
    ''' count. The first failure shows a warning and stops. A missing destination is reported when a
    ''' real row is selected, or, with nothing selected, when the rule has a name. With no
    ''' presentation open or no rules it returns True.
    ''' </summary>
    Public Function ValidateRules() As Boolean
        Dim bCorrect As Boolean = False
        Dim i As Integer
        Dim count1 As Integer

        If PPApp.Presentations.Count = 0 Then
            Return True
        End If

        'Verify existence of rules array
        If Not m_acrtCurrent Is Nothing Then
            'check all rules to verify complete
            For count1 = 0 To m_acrtCurrent.Length - 1 Step 1
                ' The rule index is used as the row index, as rows and entries are kept in the
                ' same order.
                For i = 0 To m_acrtCurrent(count1).iCount - 1
                    If Not m_acrtCurrent(count1).oRule(i).iTemplateID = -1 Then
                        'uses the extracted template ID correlate to this or equals 0/-1
                        'checks for a correct value based on a condition rule
                        If Not ValidateLastRule(count1) Then
                            Return False
                        End If
                    Else
                        TPMessageBox(My.Resources.Branching.Branch_CompAll, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, Nothing)
                        Return False
                    End If
                Next i


                'Destination Slide 1
                If Not m_acrtCurrent(count1).iDestSlideID1 = 0 And m_acrtCurrent(count1).iDestSlideID1 <= PPApp.ActivePresentation.Slides.Count Then
                    bCorrect = True
                ElseIf lvCBRules.SelectedIndices.Count > 0 Then
                    If lvCBRules.Items(lvCBRules.SelectedIndices(0)).Selected = True And Not lvCBRules.Items(lvCBRules.SelectedIndices(0)).Text = " " Then
                        TPMessageBox(My.Resources.Branching.Branch_DestSlideSel, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, Nothing)
                        bCorrect = False
                        Exit For
                    Else
                        bCorrect = True
                    End If
                ElseIf m_acrtCurrent(count1).sName <> Nothing Then
                    TPMessageBox(My.Resources.Branching.Branch_DestSlideSel, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, Nothing)
                    bCorrect = False
                    Exit For
                Else
                    bCorrect = True
                End If
            Next
        Else
            Return True
        End If
        ' The result is that of the last rule checked, or the failure that stopped the loop.
        Return bCorrect
    End Function

    ''' <summary>
    ''' Rename works only on a real rule; with the gap row a warning is shown instead.
    ''' </summary>
    Private Sub bRenameRule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bRenameRule.Click
        If (Not isEmptyRule()) Then
            showRename()
        Else
            TPMessageBox(My.Resources.Branching.Branch_EmptyRule, "DraleZa", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Resets each rule entry to an empty one; nothing is written to the presentation, so the tag
    ''' keeps what was last saved. It also runs from FormClosing on every close.
    ''' </summary>
    Private Sub bCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancel.Click
        'This empties it when it is closed
        If Not m_acrtCurrent Is Nothing Then
            Dim i As Integer
            For i = 0 To m_acrtCurrent.Length - 1
                m_acrtCurrent(i) = Nothing
            Next i
        End If
    End Sub


End Class
