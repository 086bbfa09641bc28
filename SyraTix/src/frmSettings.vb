' Edits the shared g_oSettings object. Load copies its values into the controls, and Save writes
' them back before closing. Load fills three presentation-card button combo boxes with one list of
' OptionItem entries and selects each box's stored option through SelectOption. Save reads each
' selected item's Type back into the matching setting. The presentation-window option only counts
' while m_oTest is set, both when loading and when saving.
Imports SyraTix.ControlModule

Public Class frmSettings
    ''' <summary>
    ''' Pairs an option value with its display text. The combo boxes display ToString, so users see
    ''' Description while Save reads Type.
    ''' </summary>
    Private Class OptionItem
        Public Sub New(ByVal type As Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions, ByVal [description] As String)
            Me.Type = type
            Me.Description = [description]
        End Sub

        Public Property Type() As Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions

        Public Property Description() As String

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    ''' <summary>
    ''' The pairing dialog runs modally and is disposed before the label is refreshed, so the label
    ''' shows whatever device id the dialog left in g_oSettings.
    ''' </summary>
    Private Sub btnChangePresenterCard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangePresenterCard.Click
        Dim f As New PresenterCardPair()
        f.ShowDialog()
        f.Dispose()
        Me.lblPresCardDeviceID.Text = g_oSettings.PresentationCardPairedDeviceId
    End Sub

    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.chkDisplayPresentationWindow.Checked = Not IsNothing(m_oTest) AndAlso g_oSettings.ShowPresentationWindow

        ' An empty id is replaced by the "none" resource text in the settings object itself, not
        ' only in the label, so this change stays even if the user then cancels.
        If g_oSettings.PresentationCardPairedDeviceId = "" Then
            g_oSettings.PresentationCardPairedDeviceId = My.Resources.Main.PresCardForm_None
        End If

        Me.lblPresCardDeviceID.Text = g_oSettings.PresentationCardPairedDeviceId

        Dim optionItems As OptionItem() = { _
            New OptionItem(Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowPausePlayCountdown, My.Resources.Main.CountdownShowHide), _
            New OptionItem(Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowHideResponseGrid, My.Resources.Main.ToggleResponseGrid), _
            New OptionItem(Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowHideChartWindow, My.Resources.Main.ChartShowHide), _
            New OptionItem(Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowHidePresentationWindow, My.Resources.Main.Show_HidePresentation), _
            New OptionItem(Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.MarkQuestionAnon, My.Resources.Main.MarkQuestionAnonymous), _
            New OptionItem(Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowHideConnInfo, My.Resources.Main.ConnectionInformationShowHide), _
            New OptionItem(Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.MarkCorrectAnswer, My.Resources.Main.MarkCorrectAnswer), _
            New OptionItem(Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.None, My.Resources.Main.NoneSquareBrackets) _
        }

        ' All three boxes receive the same item instances, but each box keeps its own selection.
        Me.cboPresCardButton1.Items.AddRange(optionItems)
        Me.cboPresCardButton2.Items.AddRange(optionItems)
        Me.cboPresCardButton3.Items.AddRange(optionItems)

        SelectOption(Me.cboPresCardButton1, g_oSettings.PresentationCardProg1)
        SelectOption(Me.cboPresCardButton2, g_oSettings.PresentationCardProg2)
        SelectOption(Me.cboPresCardButton3, g_oSettings.PresentationCardProg3)

        Me.tbCountdownTime.Text = CStr(g_oSettings.DefaultCountdownTime)

    End Sub

    ''' <summary>
    ''' Searches for the item whose Type matches. With no match it selects index 0, which is the
    ''' pause/play countdown entry, not the None entry. An empty list leaves the selection
    ''' untouched.
    ''' </summary>
    Private Sub SelectOption(ByVal cboOption As ComboBox, ByVal type As Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions)
        If cboOption.Items.Count < 1 Then
            Return
        End If
        Dim i As Integer = 0
        For i = 0 To cboOption.Items.Count - 1
            Dim currentOption As OptionItem = CType(cboOption.Items(i), OptionItem)
            If currentOption.Type = type Then
                cboOption.SelectedIndex = i
                Return
            End If
        Next
        cboOption.SelectedIndex = 0
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim selectedItem As OptionItem

        selectedItem = CType(Me.cboPresCardButton1.SelectedItem, OptionItem)
        ' SelectedItem is Nothing when the box has no selection, and then the stored setting is
        ' kept.
        If selectedItem IsNot Nothing Then
            g_oSettings.PresentationCardProg1 = selectedItem.Type
        End If

        selectedItem = CType(Me.cboPresCardButton2.SelectedItem, OptionItem)
        If selectedItem IsNot Nothing Then
            g_oSettings.PresentationCardProg2 = selectedItem.Type
        End If

        selectedItem = CType(Me.cboPresCardButton3.SelectedItem, OptionItem)
        If selectedItem IsNot Nothing Then
            g_oSettings.PresentationCardProg3 = selectedItem.Type
        End If

        ' With m_oTest unset, this saves False whatever the checkbox shows.
        g_oSettings.ShowPresentationWindow = Not IsNothing(m_oTest) AndAlso Me.chkDisplayPresentationWindow.Checked

        ' CInt raises an exception for non-numeric text. The button settings above have then
        ' already been written, and Close is not reached.
        g_oSettings.DefaultCountdownTime = CInt(Me.tbCountdownTime.Text)

        Me.Close()
    End Sub
End Class
