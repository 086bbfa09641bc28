' Dialog that lets the user choose two different multiple-choice or true/false polling slides from
' the active presentation, as Primary and Secondary. The constructor fills both combo boxes from
' the same slide list. A choice in either box rebuilds the other box without that slide, so the
' same slide cannot be picked twice. OK is enabled only once both are chosen, and it stores the
' selections and closes with an OK result.
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Public Class frmAddComparativeLink

    Private _Primary As TPPollingSlide
    Private _Secondary As TPPollingSlide
    ''' <summary>
    ''' Master list of eligible slides; RebuildCombo always rebuilds from this list, so a slide
    ''' excluded earlier reappears once the other box changes.
    ''' </summary>
    Private oList As New List(Of TPPollingSlide)

    Public Property Primary() As TPPollingSlide
        Get
            Return _Primary
        End Get
        Set(ByVal value As TPPollingSlide)
            _Primary = value
        End Set
    End Property

    Public Property Secondary() As TPPollingSlide
        Get
            Return _Secondary
        End Get
        Set(ByVal value As TPPollingSlide)
            _Secondary = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateQuestionLists()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Primary = CType(cboPrimary.SelectedItem, TPPollingSlide)
        Secondary = CType(cboSecondary.SelectedItem, TPPollingSlide)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub PopulateQuestionLists()
        cboPrimary.Items.Clear()
        cboSecondary.Items.Clear()
        ' Each combo box shows the slide's DisplayTitle property while holding the slide object
        ' itself as the item.
        cboPrimary.DisplayMember = "DisplayTitle"
        cboSecondary.DisplayMember = "DisplayTitle"

        Dim iLoop As Integer
        Dim oSlide As PowerPoint.Slide

        ' Add the slides in the presentation / selection to the list
        If PPApp.Presentations.Count > 0 Then
            Dim oITPSLide As ITPSlide
            For iLoop = 1 To PPApp.ActivePresentation.Slides.Count
                ' Slides that do not load as a known slide type come back as Nothing and are
                ' skipped, as are loaded slides of any other type.
                oITPSLide = TPSlides.LoadSlide(PPApp.ActivePresentation.Slides(iLoop), False)
                If Not oITPSLide Is Nothing Then
                    Select Case oITPSLide.SlideType
                        Case ITPSlide.TPSlideType.MultiChoiceSlide, ITPSlide.TPSlideType.TrueFalse
                            oList.Add(CType(oITPSLide, TPPollingSlide))
                            cboPrimary.Items.Add(oITPSLide)
                            cboSecondary.Items.Add(oITPSLide)
                    End Select
                End If
            Next
        End If
        oSlide = Nothing
    End Sub

    ''' <summary>
    ''' Saves the current selection, refills the box from oList without the excluded slide (compared
    ''' by reference), then tries to restore the saved selection.
    ''' </summary>
    Private Sub RebuildCombo(ByVal oCombo As ComboBox, ByVal ExcludedItem As TPPollingSlide)
        Dim oSlide As TPPollingSlide
        Dim iLoop As Integer
        oSlide = CType(oCombo.SelectedItem, TPPollingSlide)
        oCombo.Items.Clear()
        For iLoop = 0 To oList.Count - 1
            If Not oList(iLoop) Is ExcludedItem Then
                oCombo.Items.Add(oList(iLoop))
            End If
        Next
        oCombo.SelectedItem = oSlide
    End Sub

    Private Sub cboPrimary_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPrimary.SelectedIndexChanged
        ' Rebuilds the other box only when the selection really differs from the stored one, so a
        ' selection that has not changed does not trigger another rebuild.
        If Not Primary Is cboPrimary.SelectedItem Then
            RebuildCombo(cboSecondary, CType(cboPrimary.SelectedItem, TPPollingSlide))
        End If
        Primary = CType(cboPrimary.SelectedItem, TPPollingSlide)
        ' Both slides must be set before OK is enabled, so closing with OK always returns two
        ' slides.
        If Not Primary Is Nothing AndAlso Not Secondary Is Nothing Then
            OK_Button.Enabled = True
        Else
            OK_Button.Enabled = False
        End If
    End Sub

    Private Sub cboSecondary_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSecondary.SelectedIndexChanged
        If Not Secondary Is cboSecondary.SelectedItem Then
            RebuildCombo(cboPrimary, CType(cboSecondary.SelectedItem, TPPollingSlide))
        End If
        Secondary = CType(cboSecondary.SelectedItem, TPPollingSlide)
        If Not Primary Is Nothing AndAlso Not Secondary Is Nothing Then
            OK_Button.Enabled = True
        Else
            OK_Button.Enabled = False
        End If
    End Sub
End Class
