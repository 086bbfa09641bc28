Imports TorleVia.LMS
Imports TorleVia.LMS.API
Imports TorleVia.LMS.Services

''' <summary>
''' Lets the user pick one integration and a language, then stores both in the shared settings.
''' </summary>
Friend Class frmNewLMS

#Region "Common Declarations"
    Private Properties As TPLMSServiceConfiguration
#End Region

#Region "Init"
    ''' <summary>
    ''' Enables OK only while an item is selected. When no settings object exists, the button keeps
    ''' whatever state it already has.
    ''' </summary>
    Private Sub InitSingleSelection()
        'Select the current LMS
        If Not LMSCommon.m_oSettings Is Nothing Then
            Dim iIndex As Integer

            ' iIndex starts at 0, and finishing the loop at Count means no item is selected.
            While (iIndex < lv_Integrations.Items.Count)
                If lv_Integrations.Items(iIndex).Selected Then
                    Exit While
                End If
                iIndex += 1
            End While

            If iIndex < lv_Integrations.Items.Count Then
                'Enable the OK button
                Me.btn_OK.Enabled = True
            Else
                'Disable the OK button
                Me.btn_OK.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The language entries are added only in Debug builds.
    ''' </summary>
    Private Sub InitLanguage()
#If DEBUG Then
        With InWord.Items
            .Add("English-US")
            .Add("Spanish-ES")
            .Add("Japanese-JP")
        End With
#End If
    End Sub
#End Region

#Region "Form Controls Handlers"

    Private Sub frmNewLms_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'Populate the LMS List
        Properties = New TPLMSServiceConfiguration
        ' The configuration is parsed again every time the form loads.
        Dim descriptors As List(Of ILMSDescriptor) = Properties.descriptors
        Dim item As System.Windows.Forms.ListViewItem
        For Each d As ILMSDescriptor In descriptors
            item = New System.Windows.Forms.ListViewItem
            item.Text = d.Name
            ' The descriptor is stored in Tag so that OK can read it back from the selected item.
            item.Tag = d
            Me.lv_Integrations.Items.Add(item)
        Next

        'Initialize the Listview of integrations
        InitSingleSelection()


        'Initialize the Language Dropdown
        InitLanguage()
    End Sub

    ''' <summary>
    ''' Creates default settings when none exist, so the values below always have an object to go
    ''' into.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        'Make sure an LMS is selected
        If LMSCommon.m_oSettings Is Nothing Then
            'No LMS or Language has been selected. Create the default settings
            LMSCommon.m_oSettings = New LMSCommon.TKLMSSettings

        End If
        'Based on what is selected in the listview, set the LMS.
        Dim iIndex As Integer

        ' Expects an item to be selected. With none, iIndex ends at Count and the form stays open.
        While (iIndex < lv_Integrations.Items.Count)
            If lv_Integrations.Items(iIndex).Selected Then
                Exit While
            End If
            iIndex += 1
        End While
        If iIndex >= lv_Integrations.Items.Count Then
            Exit Sub
        End If
        'Set the selected language and LMS to the dropdown values
        LMSCommon.m_oSettings.IntegrationsLMS = CType(lv_Integrations.Items(iIndex).Tag, ILMSDescriptor).Name
        ' The dropdown text is stored as it is, for example "English-US", without any conversion.
        LMSCommon.m_oSettings.Language = InWord.Text


        'Finally, save the Settings for future use
        LMSCommon.m_oSettings.Save()

        'Lastly, close the form.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Rechecks the OK button on every selection change.
    ''' </summary>
    Private Sub lv_Integrations_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv_Integrations.SelectedIndexChanged
        InitSingleSelection()
    End Sub
#End Region

#Region "Language Combobox Handlers"
#End Region
End Class
