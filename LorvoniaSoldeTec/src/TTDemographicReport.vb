Imports Lorvonia.TTSessionLibrary

Public Class TTDemographicReport
    Inherits TTResultsByQuestionReport

#Region "Properties"

    Dim m_Demographics As List(Of TTDemographic)
    ''' <summary>
    ''' The selected demographics.
    ''' </summary>
    ''' <value>The selected demographic and selected demographic options</value>
    ''' <returns>The selected demographics</returns>
    ''' <remarks>Used in Results by Demographic reports</remarks>
    Public Property Demographics As List(Of TTDemographic)
        Get
            Return Me.m_Demographics
        End Get
        Set(ByVal value As List(Of TTDemographic))
            Me.m_Demographics = value
            ' Every assignment rebuilds the participant list. Nothing or an empty list leaves the
            ' previous participant list in place.
            GenerateParticipantList()
        End Set
    End Property

#End Region 'Properties

#Region "Constructors"

    Public Sub New()
        MyBase.New()
        Me.m_ReportTitle = "Results By Demographic"
        Me.m_ReportType = eReportType.ResultsByDemographic
    End Sub

#End Region 'Constructors

#Region "Overridden Methods"

    Protected Overrides Sub DisplayReport()
        'Adds the demographic filters
        AddDemographicFilters()

        'If there are no participants then displays a message and returns
        If IsNothing(Me.m_Participants) OrElse Me.m_Participants.Count = 0 Then
            ' The heading has already been written, so the message appears below the chosen
            ' groups.
            Me.m_HTMLString.AppendLine("There are no participants in the selected demographic(s).")
            Return
        End If

        'Displays the report
        MyBase.DisplayReport()
    End Sub

    ''' <summary>
    ''' m_Demographics must be set before the report is displayed, since it is enumerated without a
    ''' null check.
    ''' </summary>
    Private Sub AddDemographicFilters()
        Dim htmlText As String = "<div style='padding-bottom: 20px; width: 690px;'><b>Demographic(s):</b> "
        Dim demoNames As New List(Of String)

        'Goes through all selected demographics
        For Each demographic As TTDemographic In Me.m_Demographics
            'Goes through all demographic group options within the demographic
            For Each demoGroupOption As TTDemographicGroupOption In demographic.DemographicGroupOptions
                'If the demographic group option is selected
                If demoGroupOption.IsSelected = True Then
                    ' Display names are HTML-encoded because they go straight into the report
                    ' markup.
                    demoNames.Add(System.Net.WebUtility.HtmlEncode(CStr(demoGroupOption.DisplayName)))
                End If
            Next
        Next

        'If there are selected demographic options
        If demoNames.Count > 0 Then
            htmlText &= Join(demoNames.ToArray, ", ")
        Else
            ' A dash keeps the heading from ending empty when no option is selected.
            htmlText &= "-"
        End If

        htmlText &= "</div>"

        Me.m_HTMLString.Append(htmlText)
    End Sub

    ''' <summary>
    ''' Selected options within one demographic are merged inclusively, and each demographic's
    ''' result is then merged exclusively with the running list.
    ''' </summary>
    Private Sub GenerateParticipantList()
        'If there are demographics selected
        If Not IsNothing(Me.m_Demographics) Then
            'If the demographic list is empty then there is nothing to filter
            If Me.m_Demographics.Count = 0 Then Return

            'Creates participant list
            Me.m_Participants = New List(Of TTParticipant)
            ' Starts from every session participant. Only demographics with at least one selected
            ' option are merged into this list, so a demographic with nothing selected does not
            ' narrow it.
            Me.m_Participants.AddRange(CObj(m_Session).Participants)

            'Whether the current demographic has selected options or not
            Dim hasSelectedOptions As Boolean = False
            'Whether the loop found selected options in any demographic at all
            Dim hasAnySelectedOptions As Boolean = False
            'Goes through all the demographics
            For Each demographic As TTDemographic In Me.m_Demographics
                'Creates participant list for this demographic
                Dim demographicParticipants As New List(Of TTParticipant)

                'Goes through all the options
                For Each demoGroupOption As TTDemographicGroupOption In demographic.DemographicGroupOptions
                    'If the option is selected
                    If demoGroupOption.IsSelected = True Then
                        'Sets those found to be true
                        hasSelectedOptions = True

                        'Adds all the participants from this option inclusively
                        demographicParticipants = TTDemographic.MergeInclusive(demoGroupOption.Participants, demographicParticipants)
                    End If
                Next

                'If there are selected options under this demographic
                If hasSelectedOptions = True Then
                    'Adds all the participants from this demographic exclusively
                    Me.m_Participants = TTDemographic.MergeExclusive(demographicParticipants, Me.m_Participants)

                    'Resets the hasSelectedOptions boolean
                    hasSelectedOptions = False

                    'This has found selected options in a demographic
                    hasAnySelectedOptions = True
                End If
            Next

            'If no selected options were found at all
            If hasAnySelectedOptions = False Then
                ' Demographics were given but no option was selected anywhere. Nothing makes
                ' DisplayReport show the no-participants message instead of unfiltered results.
                Me.m_Participants = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' The checkboxes start from the report's current flags, so reopening the panel shows the
    ''' active settings.
    ''' </summary>
    Public Overrides Function GetOptions(ByVal browser As System.Windows.Forms.WebBrowser) As BaseReportOptions
        Dim pnlOptions As New DemographicOptions(Me, browser, Me.m_Session)
        pnlOptions.chkQuestionStatistics.Checked = Me.m_ShowQuestionStats
        pnlOptions.chkScreenshots.Checked = Me.m_ShowScreenshots
        pnlOptions.chkOverallStandards.Checked = Me.m_ShowOverallStandards
        pnlOptions.Name = "pnlReportOptions"

        Return pnlOptions
    End Function

#End Region 'Overridden Methods

End Class
