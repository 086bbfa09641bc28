' Lets the user pick a question slide and a demographic grouping to compare it against, and
' returns both through the public properties when OK is pressed. On construction it loads every
' multiple-choice and ranking slide of the active PowerPoint presentation. It then builds
' groupings from two sources: tab-separated groups fetched over the named pipe, and
' multiple-choice slides flagged for group assignment. Choosing an item in either combo box
' rebuilds the other one, leaving out entries that share the chosen item's slide GUID. OK is
' enabled only while both choices are set.
Imports Lorvonia.Interop
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTNamedPipe.Messages

Imports Lorvonia.TTSessionLibrary

Friend Class frmAddDemographicComparison

    Public Property Demographic() As TPDemographicSlide.DemoData
    Public Property Question() As TPPollingSlide
    ''' <summary>
    ''' Master copies of the combo contents. The combos are refilled from these lists, so entries
    ''' filtered out earlier reappear once the other selection changes.
    ''' </summary>
    Private Property oQuestions() As New List(Of TPPollingSlide)
    Private Property oDemos() As New List(Of TPDemographicSlide.DemoData)

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Re-read from the combos so the returned values match what is on screen when the dialog
        ' closes.
        Demographic = cboDemographic.SelectedItem
        Question = cboQuestion.SelectedItem
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub PopulateDemographicList()
        Dim oGroup As TPDemographicSlide.DemoData
        Dim oMessage As TTMessage

        cboDemographic.Items.Clear()
        cboDemographic.DisplayMember = "ComboDisplay"

        oDemos.Clear()

        oMessage = g_oPipeClient.CreateMessage(ClientMessages.GetDemographicGroups)
        ' When GetData yields Nothing, the pipe groupings are skipped and only slide-based
        ' groupings are offered.
        oMessage = g_oPipeClient.GetData(oMessage, 2000)

        If oMessage IsNot Nothing Then
            Dim sDemoGroups As String() = Split(oMessage.Value("DemographicGroups"), vbCrLf)
            Dim sItems As String()
            Dim i As Integer

            For Each sLine As String In sDemoGroups
                sItems = Split(sLine, vbTab)
                ' Each line is a group name followed by tab-separated subgroups, and it needs more
                ' than two fields. For example, "Age<tab>18-30<tab>31-50" gives group "Age" with
                ' two subgroups, while "Age<tab>18-30" is dropped.
                If sItems.Length > 2 Then
                    oGroup = New TPDemographicSlide.DemoData(sItems(0))
                    For i = 1 To sItems.Length - 1
                        oGroup.AddGroup(sItems(i))
                    Next
                    oDemos.Add(oGroup)
                End If
            Next
        End If

        Dim oSlide As PowerPoint.Slide
        For Each oSlide In PPApp.ActivePresentation.Slides
            Dim oNewSlide As ITPSlide = TPSlides.LoadSlide(oSlide, False)
            If oNewSlide IsNot Nothing Then
                Select Case oNewSlide.SlideType
                    Case ITPSlide.TPSlideType.MultiChoiceSlide
                        Dim oMCQ As MultiChoiceQuestion = DirectCast(oNewSlide, TPPollingSlide).Question
                        If oMCQ.GroupAssignment Then
                            Dim sTitle As String
                            sTitle = oMCQ.GroupName
                            If sTitle = "" Then sTitle = oMCQ.Text
                            ' The title falls back to the question text when no group name is set.
                            ' A 45-character title becomes its first 30 characters plus "...", so
                            ' 33 characters in all.
                            If sTitle.Length > 30 Then
                                sTitle = sTitle.Substring(0, 30) + "..."
                            End If
                            oGroup = New TPDemographicSlide.DemoData(sTitle)
                            For Each oSub As TTAnswer In oMCQ.Answers
                                oGroup.AddGroup(oSub.Text)
                            Next
                            ' The GUID ties the grouping to its source slide so that
                            ' RebuildQuestions can leave that slide out of the question list.
                            oGroup.SlideGUID = oNewSlide.SlideGUID
                            oDemos.Add(oGroup)
                        End If
                End Select
            End If
        Next
        ' Fills the combo from oDemos with nothing excluded. It has to run after both sources have
        ' been added to oDemos.
        RebuildDemographics(Nothing)
        oSlide = Nothing
    End Sub

    Private Sub PopulateQuestionList()
        cboQuestion.Items.Clear()
        oQuestions.Clear()
        cboQuestion.DisplayMember = "DisplayTitle"
        Dim i As Int32
        For i = 1 To PPApp.ActivePresentation.Slides.Count
            Dim oNewSlide As ITPSlide
            oNewSlide = TPSlides.LoadSlide(PPApp.ActivePresentation.Slides(i), False)
            If oNewSlide IsNot Nothing Then
                Select Case oNewSlide.SlideType
                    Case ITPSlide.TPSlideType.MultiChoiceSlide, ITPSlide.TPSlideType.RankingDataSlide
                        ' Ranking slides qualify as questions but never as slide-based groupings.
                        oQuestions.Add(CType(oNewSlide, TPPollingSlide))
                        cboQuestion.Items.Add(oNewSlide)
                End Select
            End If
        Next

        Dim oSlide As PowerPoint.Slide
        oSlide = Nothing
    End Sub

    Private Sub RebuildQuestions(ByVal ExcludedItem As TPDemographicSlide.DemoData)
        ' The current selection is saved before the items are cleared, then restored after the
        ' filtered list is rebuilt.
        Dim oQuest As TPPollingSlide = CType(cboQuestion.SelectedItem, TPPollingSlide)

        cboQuestion.Items.Clear()
        For i As Int32 = 0 To oQuestions.Count - 1
            If ExcludedItem Is Nothing OrElse oQuestions(i).SlideGUID <> ExcludedItem.SlideGUID Then
                cboQuestion.Items.Add(oQuestions(i))
            End If
        Next
        cboQuestion.SelectedItem = oQuest
    End Sub

    Private Sub RebuildDemographics(ByVal ExcludedItem As TPPollingSlide)
        ' Same save-and-restore of the selection as in RebuildQuestions, here applied to the
        ' demographic list.
        Dim oGroup As TPDemographicSlide.DemoData = CType(cboDemographic.SelectedItem, TPDemographicSlide.DemoData)

        cboDemographic.Items.Clear()
        For i As Int32 = 0 To oDemos.Count - 1
            If ExcludedItem Is Nothing OrElse oDemos(i).SlideGUID <> ExcludedItem.SlideGUID Then
                cboDemographic.Items.Add(oDemos(i))
            End If
        Next
        cboDemographic.SelectedItem = oGroup

    End Sub

    Public Sub New()
        InitializeComponent()

        ' Questions load first. The demographic list fills the same way but also depends on the
        ' pipe reply.
        Call PopulateQuestionList()
        Call PopulateDemographicList()
    End Sub

    Private Sub cboDemographic_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDemographic.SelectedIndexChanged

        ' The reference comparison with the stored property means the question list is rebuilt
        ' only when a different grouping is actually chosen, not when the event repeats with the
        ' same item.
        If Demographic IsNot cboDemographic.SelectedItem Then
            RebuildQuestions(CType(cboDemographic.SelectedItem, TPDemographicSlide.DemoData))
        End If
        Demographic = cboDemographic.SelectedItem
        ' Both choices must be present before OK can be pressed, so the caller always receives
        ' both values on an OK result.
        If Demographic IsNot Nothing AndAlso Question IsNot Nothing Then
            OK_Button.Enabled = True
        Else
            OK_Button.Enabled = False
        End If

    End Sub

    Private Sub cboQuestion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboQuestion.SelectedIndexChanged
        ' Mirrors the demographic handler: a new question filters out the grouping built from that
        ' same slide.
        If Question IsNot cboQuestion.SelectedItem Then
            RebuildDemographics(CType(cboQuestion.SelectedItem, TPPollingSlide))
        End If
        Question = cboQuestion.SelectedItem
        If Demographic IsNot Nothing AndAlso Question IsNot Nothing Then
            OK_Button.Enabled = True
        Else
            OK_Button.Enabled = False
        End If
    End Sub
End Class
