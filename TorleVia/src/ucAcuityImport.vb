' A user control that walks the user down Acuity districts, schools, classes, subjects and
' assessments, lists the matching assignments in a grid, and turns the roster generated for the
' checked assignments into a TTSession answer key and a TTParticipantList. Each combo's selection
' handler either clears the levels below it or calls the next Populate method. That method reuses
' the cached container or calls a TryFind method, which starts an async web call and pumps
' messages until a Completed handler stores the result in a shared field or about ten seconds
' pass. Setup must run first. All requests share bWorkCompleted and the callback fields, so each
' wait relies on only one request being outstanding at a time. CreateTest reads the current combo
' selections and checked rows, and on success Test and PartList hold the results.
Imports Lorvonia.TTSessionLibrary

Public Class ucAcuityImport

    Private sTestName As String = ""
    Private sPartListName As String = ""

    ''' <summary>
    ''' True only while a Populate method selects the sole real item itself. The selection handler
    ''' then keeps oCurrentContainer instead of clearing it, so the next level can take its list
    ''' from that container rather than ask the service.
    ''' </summary>
    Private bAutoSettingCombo As Boolean = False

    ''' <summary>
    ''' Polling flag. Each TryFind and TryGenerateTest clears it before its async call. The matching
    ''' Completed handler, a catch path or the timeout sets it, which ends the wait loop.
    ''' </summary>
    Private bWorkCompleted As Boolean
    ''' <summary>
    ''' Wait limit in seconds. The loops sleep 100 ms per pass and stop when the pass count reaches
    ''' kTimeOutLength * 10, so 10 gives 100 passes: about ten seconds of sleeping plus whatever
    ''' time DoEvents takes.
    ''' </summary>
    Private Const kTimeOutLength As Integer = 10
    ''' <summary>
    ''' Container the previous level was read from, kept only after an auto-selection. A Populate
    ''' method uses it instead of a new request when its list for that level is not Nothing. Every
    ''' user-driven selection resets it to Nothing.
    ''' </summary>
    Private oCurrentContainer As AcuityService.nameIdContainerVO
    ''' <summary>
    ''' Result of the most recent list request. The Completed handlers write it, and a Populate
    ''' method reads it right after its TryFind returns True.
    ''' </summary>
    Private oCallbackContainer As AcuityService.nameIdContainerVO
    ''' <summary>
    ''' Result of the roster generation request. Its Completed handler writes it, and
    ''' TryGenerateTest and CreateTest read it.
    ''' </summary>
    Private oCallbackTestSession As AcuityService.testSessionInfoVO
    ''' <summary>
    ''' Id-to-item lookups for each level, rebuilt on every populate. The selected combo item's
    ''' value is the key used to find the item whose id goes into the next request.
    ''' </summary>
    Private oDistricts As SortedList(Of Long, AcuityService.nameIdVO)
    Private oSchools As SortedList(Of Long, AcuityService.nameIdVO)
    Private oClasses As SortedList(Of Long, AcuityService.nameIdVO)
    Private oSubjects As SortedList(Of Long, AcuityService.nameIdVO)
    ''' <summary>
    ''' Assessments and assignments are keyed by their string ids (testId and assignmentId), not by
    ''' Long.
    ''' </summary>
    Private oAssessments As SortedList(Of String, AcuityService.assessmentInfoVO)
    Private oAssignments As SortedList(Of String, AcuityService.assignmentInfoVO)

    ''' <summary>
    ''' Results of the last successful CreateTest, exposed through Test and PartList. Both stay
    ''' Nothing until then.
    ''' </summary>
    Private oTest As TTSession
    Private oPList As TTParticipantList

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to whatever service client Setup
    ''' assigns.
    ''' </summary>
    WithEvents wsAcuity As AcuityService.ClickerService
    Private oAcuityService As LMS.Services.Accuity.AccuityServiceAdapter
    ''' <summary>
    ''' DownloadStarted and DownloadEnded bracket each load. An auto-selection loads the next level
    ''' from inside the current load, so a host can see nested Started and Ended pairs.
    ''' </summary>
    Public Event DownloadStarted()
    Public Event DownloadEnded()
    ''' <summary>
    ''' Raised with True when at least one assignment row is checked. Raised with False when no row
    ''' is checked, when the grid empties, or when the assessment is cleared.
    ''' </summary>
    Public Event ReadyStateChanged(ByVal State As Boolean)

    ''' <summary>
    ''' Assigning wsAcuity hooks the Completed handlers to the adapter's client, and then every
    ''' combo is reset and districts are loaded. The load happens here, so the call does not return
    ''' until districts arrive, fail or time out; messages are pumped meanwhile.
    ''' </summary>
    Public Sub Setup(ByVal oAcuity As LMS.Services.Accuity.AccuityServiceAdapter)
        oAcuityService = oAcuity
        wsAcuity = oAcuityService.WebService
        InitFindAssessment()
    End Sub
    
    ''' <summary>
    ''' Nothing until CreateTest succeeds.
    ''' </summary>
    Public ReadOnly Property Test() As TTSession
        Get
            Return oTest
        End Get
    End Property

    Public ReadOnly Property PartList() As TTParticipantList
        Get
            Return oPList
        End Get
    End Property

    ''' <summary>
    ''' This is the cascade pattern shared by the five selection handlers. Index 0 is the
    ''' placeholder and -1 means no selection; both clear every level below and re-enable the group.
    ''' A real item loads the next level instead. The group box is disabled first so the user cannot
    ''' change choices while a load pumps messages.
    ''' </summary>
    Private Sub cboDistrict_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDistrict.SelectedIndexChanged
        gbAssessment.Enabled = False
        If cboDistrict.SelectedIndex <= 0 Then
            InitFindAssessmentCombo(cboSchool)
            InitFindAssessmentCombo(cboClass)
            InitFindAssessmentCombo(cboSubject)
            InitFindAssessmentCombo(cboAssessment)
            InitFindAssignmentGrid()
            oCurrentContainer = Nothing
            gbAssessment.Enabled = True
        Else
            ' A pick made by the user drops the cached container so the next level is fetched
            ' fresh. During an auto-selection the container is kept for reuse.
            If Not bAutoSettingCombo Then
                oCurrentContainer = Nothing
            End If
            ' The next load runs inside this event. With single-item results the chain can
            ' therefore continue several levels deep before this handler returns.
            PopulateSchoolCombo()
        End If
    End Sub

    Private Sub cboSchool_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSchool.SelectedIndexChanged
        gbAssessment.Enabled = False
        If cboSchool.SelectedIndex <= 0 Then
            InitFindAssessmentCombo(cboClass)
            InitFindAssessmentCombo(cboSubject)
            InitFindAssessmentCombo(cboAssessment)
            InitFindAssignmentGrid()
            oCurrentContainer = Nothing
            gbAssessment.Enabled = True
        Else
            If Not bAutoSettingCombo Then
                oCurrentContainer = Nothing
            End If
            PopulateClassCombo()
        End If
    End Sub

    Private Sub cboClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboClass.SelectedIndexChanged
        gbAssessment.Enabled = False
        If cboClass.SelectedIndex <= 0 Then
            InitFindAssessmentCombo(cboSubject)
            InitFindAssessmentCombo(cboAssessment)
            InitFindAssignmentGrid()
            oCurrentContainer = Nothing
            gbAssessment.Enabled = True
        Else
            If Not bAutoSettingCombo Then
                oCurrentContainer = Nothing
            End If
            PopulateSubjectCombo()
        End If
    End Sub

    Private Sub cboSubject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubject.SelectedIndexChanged
        gbAssessment.Enabled = False
        If cboSubject.SelectedIndex <= 0 Then
            InitFindAssessmentCombo(cboAssessment)
            InitFindAssignmentGrid()
            oCurrentContainer = Nothing
            gbAssessment.Enabled = True
        Else
            If Not bAutoSettingCombo Then
                oCurrentContainer = Nothing
            End If
            PopulateAssessmentCombo()
        End If
    End Sub

    ''' <summary>
    ''' The assessment level has no combo below it, so a real pick fills the assignment grid.
    ''' Clearing the pick also drops oCallbackContainer and tells the host nothing is ready.
    ''' </summary>
    Private Sub cboAssessment_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAssessment.SelectedIndexChanged
        gbAssessment.Enabled = False
        If cboAssessment.SelectedIndex <= 0 Then
            InitFindAssignmentGrid()
            oCallbackContainer = Nothing
            RaiseEvent ReadyStateChanged(False)
            gbAssessment.Enabled = True
        Else
            PopulateAssignmentGrid()
        End If
    End Sub

    ''' <summary>
    ''' Resets every combo and cached result, then loads districts. The Boolean result is always
    ''' True.
    ''' </summary>
    Private Function InitFindAssessment() As Boolean

        InitFindAssessmentCombo(cboDistrict)
        InitFindAssessmentCombo(cboSchool)
        InitFindAssessmentCombo(cboClass)
        InitFindAssessmentCombo(cboSubject)
        InitFindAssessmentCombo(cboAssessment)
        oCallbackContainer = Nothing
        oCallbackTestSession = Nothing
        oCurrentContainer = Nothing

        PopulateDistrictCombo()

        Return True
    End Function

    ''' <summary>
    ''' Removes rows one at a time from the front. Each removal raises RowsRemoved, which updates
    ''' the select buttons and reports not-ready once the grid is empty. The final call covers a
    ''' grid that was already empty, where no removal event fires.
    ''' </summary>
    Private Sub InitFindAssignmentGrid()
        While dgvAssignments.Rows.Count > 0
            dgvAssignments.Rows.RemoveAt(0)
        End While
        CheckAssignmentRowCount()
    End Sub

    ''' <summary>
    ''' Empties and disables the combo, and points its display and value members at the key and
    ''' value of the DictionaryEntry items the Populate methods add. Each entry then shows its name
    ''' and carries its id. A Nothing combo is ignored.
    ''' </summary>
    Private Sub InitFindAssessmentCombo(ByRef oCombo As System.Windows.Forms.ComboBox)
        If oCombo IsNot Nothing Then
            oCombo.DisplayMember = "key"
            oCombo.ValueMember = "value"
            oCombo.Items.Clear()
            oCombo.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This is the populate pattern shared by the five list levels. The list comes from
    ''' oCurrentContainer if it already holds this level; otherwise it is requested through the
    ''' matching TryFind and read from oCallbackContainer. The method then rebuilds the id map and
    ''' the combo with a placeholder at index 0, and auto-selects when exactly one distinct id
    ''' remains. Every exit path raises DownloadEnded and re-enables the group box.
    ''' </summary>
    Private Sub PopulateDistrictCombo()
        RaiseEvent DownloadStarted()
        Dim oContainer As AcuityService.nameIdContainerVO

        If Not oCurrentContainer Is Nothing AndAlso Not oCurrentContainer.districtList Is Nothing Then
            oContainer = oCurrentContainer
        ElseIf Not TryFindDistricts() Then
            RaiseEvent DownloadEnded()
            gbAssessment.Enabled = True
            Exit Sub
        Else
            oContainer = oCallbackContainer
        End If

        Dim oDistrictArray() As AcuityService.nameIdVO = oContainer.districtList
        Dim oDistrict As AcuityService.nameIdVO

        ' The map is replaced even when the new list turns out empty, so lookups never see a
        ' previous request's items.
        oDistricts = New SortedList(Of Long, AcuityService.nameIdVO)
        If Not oDistrictArray Is Nothing AndAlso oDistrictArray.Length > 0 Then

            Dim oItem As DictionaryEntry
            cboDistrict.Enabled = True
            cboDistrict.Items.Clear()
            cboDistrict.Items.Add("(Select a District)")
            ' A repeated id overwrites the earlier map entry but still adds its own combo item.
            ' The combo can therefore show more items than the map counts.
            For i As Integer = 0 To oDistrictArray.Length - 1
                oDistrict = oDistrictArray(i)
                If Not (oDistricts.ContainsKey(oDistrict.id)) Then
                    oDistricts.Add(oDistrict.id, oDistrict)
                Else
                    oDistricts(oDistrict.id) = oDistrict
                End If
                ' Example: a district named North with id 7 shows as North, and SelectedItem.Value
                ' returns 7, which PopulateSchoolCombo uses as the map key.
                oItem = New DictionaryEntry(oDistrict.name, oDistrict.id)
                cboDistrict.Items.Add(oItem)
            Next
            ' Example: with one distinct district the map holds one entry, and index 1 is selected
            ' under bAutoSettingCombo, so the handler loads schools at once and keeps this
            ' container. With several districts the placeholder is selected, which resets the
            ' levels below.
            If oDistricts.Count = 1 Then
                bAutoSettingCombo = True
                ' Here the container is stored before the selection fires, so PopulateSchoolCombo
                ' can reuse it if it already carries a school list. The lower levels store theirs
                ' only after the selection has returned.
                oCurrentContainer = oContainer
                cboDistrict.SelectedIndex = 1
                bAutoSettingCombo = False
            ElseIf oDistricts.Count > 1 Then
                cboDistrict.SelectedIndex = 0
                oCurrentContainer = Nothing
            Else
                oCurrentContainer = Nothing
            End If
        Else
            ' Reached when the request succeeded but returned no districts, as opposed to the
            ' request failing.
            MessageBox.Show("No districts were found for the given login.", "No Data Available")
            InitFindAssessmentCombo(cboDistrict)
            InitFindAssessmentCombo(cboSchool)
            InitFindAssessmentCombo(cboClass)
            InitFindAssessmentCombo(cboSubject)
            InitFindAssessmentCombo(cboAssessment)
            InitFindAssignmentGrid()
            RaiseEvent DownloadEnded()
            gbAssessment.Enabled = True
            Exit Sub
        End If
        RaiseEvent DownloadEnded()
        gbAssessment.Enabled = True
    End Sub

    Private Sub PopulateSchoolCombo()
        RaiseEvent DownloadStarted()
        Dim oContainer As AcuityService.nameIdContainerVO
        ' Late-bound read of the DictionaryEntry value. The handler calls this only when a real
        ' item above index 0 is selected, so SelectedItem is never the placeholder string here.
        Dim oDistrict As AcuityService.nameIdVO = oDistricts(cboDistrict.SelectedItem.Value)

        If Not oDistrict Is Nothing Then

            If Not oCurrentContainer Is Nothing AndAlso Not oCurrentContainer.schoolList Is Nothing Then
                oContainer = oCurrentContainer
            ElseIf Not TryFindSchools(oDistrict.id) Then
                RaiseEvent DownloadEnded()
                gbAssessment.Enabled = True
                Exit Sub
            Else
                oContainer = oCallbackContainer
            End If

            Dim oSchoolArray() As AcuityService.nameIdVO = oContainer.schoolList
            Dim oSchool As AcuityService.nameIdVO

            oSchools = New SortedList(Of Long, AcuityService.nameIdVO)
            If Not oSchoolArray Is Nothing AndAlso oSchoolArray.Length > 0 Then

                Dim oItem As DictionaryEntry
                cboSchool.Enabled = True
                cboSchool.Items.Clear()
                cboSchool.Items.Add("(Select a School)")
                For i As Integer = 0 To oSchoolArray.Length - 1
                    oSchool = oSchoolArray(i)
                    If Not (oSchools.ContainsKey(oSchool.id)) Then
                        oSchools.Add(oSchool.id, oSchool)
                    Else
                        oSchools(oSchool.id) = oSchool
                    End If
                    oItem = New DictionaryEntry(oSchool.name, oSchool.id)
                    cboSchool.Items.Add(oItem)
                Next
                If oSchools.Count = 1 Then
                    bAutoSettingCombo = True
                    cboSchool.SelectedIndex = 1
                    ' Stored after the nested load triggered by the selection has finished. That
                    ' load therefore saw whatever oCurrentContainer held before this line.
                    oCurrentContainer = oContainer
                    bAutoSettingCombo = False
                ElseIf oSchools.Count > 1 Then
                    cboSchool.SelectedIndex = 0
                    oCurrentContainer = Nothing
                Else
                    oCurrentContainer = Nothing
                End If
            Else
                MessageBox.Show("No schools were found for the selected district.", "No Data Available")
                InitFindAssessmentCombo(cboSchool)
                InitFindAssessmentCombo(cboClass)
                InitFindAssessmentCombo(cboSubject)
                InitFindAssessmentCombo(cboAssessment)
                InitFindAssignmentGrid()
                RaiseEvent DownloadEnded()
                gbAssessment.Enabled = True
                Exit Sub
            End If
        Else
            RaiseEvent DownloadEnded()
            gbAssessment.Enabled = True
            Exit Sub
        End If
        RaiseEvent DownloadEnded()
        gbAssessment.Enabled = True
    End Sub

    Private Sub PopulateClassCombo()
        RaiseEvent DownloadStarted()
        Dim oContainer As AcuityService.nameIdContainerVO
        ' Looks up the school by the id carried in the selected combo item; that school's id is
        ' then sent for the class list.
        Dim oSchool As AcuityService.nameIdVO = oSchools(cboSchool.SelectedItem.Value)

        If Not oSchool Is Nothing Then
            If Not oCurrentContainer Is Nothing AndAlso Not oCurrentContainer.classList Is Nothing Then
                oContainer = oCurrentContainer
            ElseIf Not TryFindClasses(oSchool.id) Then
                RaiseEvent DownloadEnded()
                gbAssessment.Enabled = True
                Exit Sub
            Else
                oContainer = oCallbackContainer
            End If
            
            Dim oClassArray() As AcuityService.nameIdVO = oContainer.classList
            Dim oClass As AcuityService.nameIdVO

            oClasses = New SortedList(Of Long, AcuityService.nameIdVO)
            If Not oClassArray Is Nothing AndAlso oClassArray.Length > 0 Then

                Dim oItem As DictionaryEntry
                cboClass.Enabled = True
                cboClass.Items.Clear()
                cboClass.Items.Add("(Select a Class)")
                For i As Integer = 0 To oClassArray.Length - 1
                    oClass = oClassArray(i)
                    If Not (oClasses.ContainsKey(oClass.id)) Then
                        oClasses.Add(oClass.id, oClass)
                    Else
                        oClasses(oClass.id) = oClass
                    End If
                    oItem = New DictionaryEntry(oClass.name, oClass.id)
                    cboClass.Items.Add(oItem)
                Next
                If oClasses.Count = 1 Then
                    bAutoSettingCombo = True
                    cboClass.SelectedIndex = 1
                    oCurrentContainer = oContainer
                    bAutoSettingCombo = False
                ElseIf oClasses.Count > 1 Then
                    cboClass.SelectedIndex = 0
                    oCurrentContainer = Nothing
                Else
                    oCurrentContainer = Nothing
                End If
            Else
                MessageBox.Show("No classes were found for the selected school.", "No Data Available")
                InitFindAssessmentCombo(cboClass)
                InitFindAssessmentCombo(cboSubject)
                InitFindAssessmentCombo(cboAssessment)
                InitFindAssignmentGrid()
                RaiseEvent DownloadEnded()
                gbAssessment.Enabled = True
                Exit Sub
            End If
        Else
            RaiseEvent DownloadEnded()
            gbAssessment.Enabled = True
            Exit Sub
        End If
        RaiseEvent DownloadEnded()
        gbAssessment.Enabled = True
    End Sub

    Private Sub PopulateSubjectCombo()
        RaiseEvent DownloadStarted()
        Dim oContainer As AcuityService.nameIdContainerVO
        ' The subject request is keyed by the selected class's id.
        Dim oClass As AcuityService.nameIdVO = oClasses(cboClass.SelectedItem.value)

        If Not oClass Is Nothing Then

            If Not oCurrentContainer Is Nothing AndAlso Not oCurrentContainer.subjectList Is Nothing Then
                oContainer = oCurrentContainer
            ElseIf Not TryFindSubjects(oClass.id) Then
                RaiseEvent DownloadEnded()
                gbAssessment.Enabled = True
                Exit Sub
            Else
                oContainer = oCallbackContainer
            End If
            
            Dim oSubjectArray() As AcuityService.nameIdVO = oContainer.subjectList
            Dim oSubject As AcuityService.nameIdVO

            oSubjects = New SortedList(Of Long, AcuityService.nameIdVO)
            If Not oSubjectArray Is Nothing AndAlso oSubjectArray.Length > 0 Then

                Dim oItem As DictionaryEntry
                cboSubject.Enabled = True
                cboSubject.Items.Clear()
                cboSubject.Items.Add("(Select an Subject)")
                For i As Integer = 0 To oSubjectArray.Length - 1
                    oSubject = oSubjectArray(i)
                    If Not (oSubjects.ContainsKey(oSubject.id)) Then
                        oSubjects.Add(oSubject.id, oSubject)
                    Else
                        oSubjects(oSubject.id) = oSubject
                    End If
                    oItem = New DictionaryEntry(oSubject.name, oSubject.id)
                    cboSubject.Items.Add(oItem)
                Next
                If oSubjects.Count = 1 Then
                    bAutoSettingCombo = True
                    cboSubject.SelectedIndex = 1
                    oCurrentContainer = oContainer
                    bAutoSettingCombo = False
                ElseIf oSubjects.Count > 1 Then
                    cboSubject.SelectedIndex = 0
                    oCurrentContainer = Nothing
                Else
                    oCurrentContainer = Nothing
                End If
            Else
                MessageBox.Show("No subjects were found for the selected class.", "No Data Available")
                InitFindAssessmentCombo(cboSubject)
                InitFindAssessmentCombo(cboAssessment)
                InitFindAssignmentGrid()
                RaiseEvent DownloadEnded()
                gbAssessment.Enabled = True
                Exit Sub
            End If
        Else
            RaiseEvent DownloadEnded()
            gbAssessment.Enabled = True
            Exit Sub
        End If
        RaiseEvent DownloadEnded()
        gbAssessment.Enabled = True
    End Sub

    Private Sub PopulateAssessmentCombo()
        RaiseEvent DownloadStarted()
        Dim oContainer As AcuityService.nameIdContainerVO
        ' Assessments are requested for a class and subject pair, so both selections are read back
        ' from their combos.
        Dim oClass As AcuityService.nameIdVO = oClasses(cboClass.SelectedItem.value)
        Dim oSubject As AcuityService.nameIdVO = oSubjects(cboSubject.SelectedItem.value)

        If Not oClass Is Nothing AndAlso Not oSubject Is Nothing Then

            If Not oCurrentContainer Is Nothing AndAlso Not oCurrentContainer.assessmentList Is Nothing Then
                oContainer = oCurrentContainer
            ElseIf Not TryFindAssessments(oClass.id, oSubject.id) Then
                RaiseEvent DownloadEnded()
                gbAssessment.Enabled = True
                Exit Sub
            Else
                oContainer = oCallbackContainer
            End If
            
            ' The list items here are assessmentInfoVO, keyed by testId and shown by testName
            ' rather than by name and id.
            Dim oAssessmentArray() As AcuityService.assessmentInfoVO = oContainer.assessmentList
            Dim oAssessment As AcuityService.assessmentInfoVO

            oAssessments = New SortedList(Of String, AcuityService.assessmentInfoVO)
            If Not oAssessmentArray Is Nothing AndAlso oAssessmentArray.Length > 0 Then

                Dim oItem As DictionaryEntry
                cboAssessment.Enabled = True
                cboAssessment.Items.Clear()
                cboAssessment.Items.Add("(Select an Assessment)")
                For i As Integer = 0 To oAssessmentArray.Length - 1
                    oAssessment = oAssessmentArray(i)
                    If Not (oAssessments.ContainsKey(oAssessment.testId)) Then
                        oAssessments.Add(oAssessment.testId, oAssessment)
                    Else
                        oAssessments(oAssessment.testId) = oAssessment
                    End If
                    oItem = New DictionaryEntry(oAssessment.testName, oAssessment.testId)
                    cboAssessment.Items.Add(oItem)
                Next
                If oAssessments.Count = 1 Then
                    bAutoSettingCombo = True
                    cboAssessment.SelectedIndex = 1
                    oCurrentContainer = oContainer
                    bAutoSettingCombo = False
                ElseIf oAssessments.Count > 1 Then
                    cboAssessment.SelectedIndex = 0
                    oCurrentContainer = Nothing
                Else
                    oCurrentContainer = Nothing
                End If
            Else
                MessageBox.Show("No assessments were found for the selected class and subject.", "No Data Available")
                InitFindAssessmentCombo(cboAssessment)
                InitFindAssignmentGrid()
                RaiseEvent DownloadEnded()
                gbAssessment.Enabled = True
                Exit Sub
            End If
        Else
            RaiseEvent DownloadEnded()
            gbAssessment.Enabled = True
            Exit Sub
        End If
        gbAssessment.Enabled = True
        RaiseEvent DownloadEnded()
    End Sub

    ''' <summary>
    ''' Unlike the combo levels, assignments go into the grid with every row checked, and nothing is
    ''' auto-selected. The grid is emptied first so that the row added on pass i is Rows(i).
    ''' </summary>
    Private Sub PopulateAssignmentGrid()
        gbAssessment.Enabled = False
        InitFindAssignmentGrid()
        RaiseEvent DownloadStarted()
        Dim oContainer As AcuityService.nameIdContainerVO
        Dim oClass As AcuityService.nameIdVO = oClasses(cboClass.SelectedItem.Value)
        Dim oSubject As AcuityService.nameIdVO = oSubjects(cboSubject.SelectedItem.Value)
        ' Three lookups are needed because the assignment request takes the class id, the subject
        ' id and the assessment's testId.
        Dim oAssessment As AcuityService.assessmentInfoVO = oAssessments(cboAssessment.SelectedItem.Value)

        If Not oClass Is Nothing AndAlso Not oSubject Is Nothing AndAlso Not oAssessment Is Nothing Then
            If Not oCurrentContainer Is Nothing AndAlso Not oCurrentContainer.assignmentList Is Nothing Then
                oContainer = oCurrentContainer
            ElseIf Not TryFindAssignments(oClass.id, oSubject.id, oAssessment.testId) Then
                RaiseEvent DownloadEnded()
                gbAssessment.Enabled = True
                Exit Sub
            Else
                oContainer = oCallbackContainer
            End If
            
            Dim oAssignmentArray() As AcuityService.assignmentInfoVO = oContainer.assignmentList
            Dim oAssignment As AcuityService.assignmentInfoVO

            oAssignments = New SortedList(Of String, AcuityService.assignmentInfoVO)
            If Not oAssignmentArray Is Nothing AndAlso oAssignmentArray.Length > 0 Then

                For i As Integer = 0 To oAssignmentArray.Length - 1
                    oAssignment = oAssignmentArray(i)
                    ' The SortedList indexer adds a new id or replaces an existing one. A repeated
                    ' id keeps the last entry but still gets its own grid row.
                    oAssignments(oAssignment.assignmentId) = oAssignment
                    dgvAssignments.Rows.Add()
                    ' Setting the check value raises CellValueChanged, which reports ready to the
                    ' host as soon as the first row is filled.
                    dgvAssignments.Rows(i).Cells(0).Value = True
                    dgvAssignments.Rows(i).Cells(1).Value = oAssignment.name
                    ' Keeps only the text before the first space, so a value with a trailing part
                    ' after a space shows just its leading part. A value without spaces is shown
                    ' as is.
                    If oAssignment.startDate.Contains(" ") Then
                        dgvAssignments.Rows(i).Cells(2).Value = oAssignment.startDate.Substring(0, oAssignment.startDate.IndexOf(" "))
                    Else
                        dgvAssignments.Rows(i).Cells(2).Value = oAssignment.startDate
                    End If
                    If oAssignment.endDate.Contains(" ") Then
                        dgvAssignments.Rows(i).Cells(3).Value = oAssignment.endDate.Substring(0, oAssignment.endDate.IndexOf(" "))
                    Else
                        dgvAssignments.Rows(i).Cells(3).Value = oAssignment.endDate
                    End If
                    ' The row's Tag carries the assignment id that CreateTest collects from
                    ' checked rows.
                    dgvAssignments.Rows(i).Tag = oAssignment.assignmentId
                Next
            Else
                MessageBox.Show("No assignments were found for the selected assessment.", "No Data Available")
                InitFindAssignmentGrid()
                RaiseEvent DownloadEnded()
                gbAssessment.Enabled = True
                Exit Sub
            End If
        Else
            RaiseEvent DownloadEnded()
            gbAssessment.Enabled = True
            Exit Sub
        End If
        RaiseEvent DownloadEnded()
        gbAssessment.Enabled = True
    End Sub

    ''' <summary>
    ''' This is the wait pattern shared by TryFindDistricts through TryGenerateTest. It starts the
    ''' async call, then sleeps 100 ms and pumps messages until a Completed handler sets
    ''' bWorkCompleted. A call that fails to start, an exception while pumping, a timeout or a
    ''' Nothing result each show a message and return False. True means oCallbackContainer holds the
    ''' result.
    ''' </summary>
    Private Function TryFindDistricts() As Boolean
        bWorkCompleted = False
        Dim iWaitTime As Integer = 0

        Try
            ' The async call returns at once. The result arrives later through
            ' wsAcuity_getDistrictListByUserCompleted on this thread, which can only run while
            ' DoEvents pumps messages.
            wsAcuity.getDistrictListByUserAsync(oAcuityService.UserID)
        Catch ex As Exception
            oCallbackContainer = Nothing
            bWorkCompleted = True

            MessageBox.Show("No districts were found for the given login.", "No Data Available")
            Return False
        End Try

        Do Until bWorkCompleted
            Threading.Thread.Sleep(100)
            Try
                'This line is need in order to generate client side activity
                'that the asynchronous event can pick up on.
                Application.DoEvents()
            Catch ex As Exception
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("There was an error loading the selected data. Please select a different option and try again.", "DraleZa")
                Return False
            End Try

            ' Example: with kTimeOutLength at 10 the check below fires on pass 100, after about
            ' 100 × 100 ms of sleeping.
            iWaitTime += 1

            'If we have been waiting for 10 seconds forget it
            If iWaitTime = kTimeOutLength * 10 Then
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("Connection request timed out.", "DraleZa")
                Return False
            End If
        Loop

        ' The Completed handler stores Nothing when reading e.Result throws, so a failed request
        ' also ends here with the no-districts message.
        If Not oCallbackContainer Is Nothing Then
            Return True
        Else
            MessageBox.Show("No districts were found for the given login.", "No Data Available")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Schools are requested for the adapter's user and the selected district id.
    ''' </summary>
    Private Function TryFindSchools(ByVal lDistrictID As Long) As Boolean
        bWorkCompleted = False
        Dim iWaitTime As Integer = 0

        Try
            wsAcuity.getSchoolListByUserAndDistrictAsync(oAcuityService.UserID, lDistrictID)
        Catch ex As Exception
            oCallbackContainer = Nothing
            bWorkCompleted = True

            MessageBox.Show("No schools were found for the selected district.", "No Data Available")
            Return False
        End Try

        Do Until bWorkCompleted
            Threading.Thread.Sleep(100)
            Try
                'This line is need in order to generate client side activity
                'that the asynchronous event can pick up on.
                Application.DoEvents()
            Catch ex As Exception
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("There was an error loading the selected data. Please select a different option and try again.", "DraleZa")
                Return False
            End Try

            iWaitTime += 1

            'If we have been waiting for 10 seconds forget it
            If iWaitTime = kTimeOutLength * 10 Then
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("Connection request timed out.", "DraleZa")
                Return False
            End If
        Loop

        If Not oCallbackContainer Is Nothing Then
            Return True
        Else
            MessageBox.Show("No schools were found for the selected district.", "No Data Available")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Classes are requested for the adapter's user and the selected school id.
    ''' </summary>
    Private Function TryFindClasses(ByVal lSchoolID As Long) As Boolean
        bWorkCompleted = False
        Dim iWaitTime As Integer = 0

        Try
            wsAcuity.getClassListByUserAndSchoolAsync(oAcuityService.UserID, lSchoolID)
        Catch ex As Exception
            oCallbackContainer = Nothing
            bWorkCompleted = True

            MessageBox.Show("No classes were found for the selected school.", "No Data Available")
            Return False
        End Try

        Do Until bWorkCompleted
            Threading.Thread.Sleep(100)
            Try
                'This line is need in order to generate client side activity
                'that the asynchronous event can pick up on.
                Application.DoEvents()
            Catch ex As Exception
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("There was an error loading the selected data. Please select a different option and try again.", "DraleZa")
                Return False
            End Try

            iWaitTime += 1

            'If we have been waiting for 10 seconds forget it
            If iWaitTime = kTimeOutLength * 10 Then
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("Connection request timed out.", "DraleZa")
                Return False
            End If
        Loop

        If Not oCallbackContainer Is Nothing Then
            Return True
        Else
            MessageBox.Show("No classes were found for the selected school.", "No Data Available")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Subjects are requested for the adapter's user and the selected class id.
    ''' </summary>
    Private Function TryFindSubjects(ByVal lClassID As Long) As Boolean
        bWorkCompleted = False
        Dim iWaitTime As Integer = 0

        Try
            wsAcuity.getSubjectsByUserAndClassAsync(oAcuityService.UserID, lClassID)
        Catch ex As Exception
            oCallbackContainer = Nothing
            bWorkCompleted = True

            MessageBox.Show("No subjects were found for the selected class.", "No Data Available")
            Return False
        End Try

        Do Until bWorkCompleted
            Threading.Thread.Sleep(100)
            Try
                'This line is need in order to generate client side activity
                'that the asynchronous event can pick up on.
                Application.DoEvents()
            Catch ex As Exception
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("There was an error loading the selected data. Please select a different option and try again.", "DraleZa")
                Return False
            End Try

            iWaitTime += 1

            'If we have been waiting for 10 seconds forget it
            If iWaitTime = kTimeOutLength * 10 Then
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("Connection request timed out.", "DraleZa")
                Return False
            End If
        Loop

        If Not oCallbackContainer Is Nothing Then
            Return True
        Else
            MessageBox.Show("No subjects were found for the selected class.", "No Data Available")
            Return False
        End If
    End Function

    ''' <summary>
    ''' The assessment request takes the class and subject ids but no user id.
    ''' </summary>
    Private Function TryFindAssessments(ByVal lClassID As Long, ByVal lSubjectID As Long) As Boolean
        bWorkCompleted = False
        Dim iWaitTime As Integer = 0

        Try
            wsAcuity.getAssessmentListAsync(lClassID, lSubjectID)
        Catch ex As Exception
            oCallbackContainer = Nothing
            bWorkCompleted = True

            MessageBox.Show("No assessments were found for the selected class and subject.", "No Data Available")
            Return False
        End Try

        Do Until bWorkCompleted
            Threading.Thread.Sleep(100)
            Try
                'This line is need in order to generate client side activity
                'that the asynchronous event can pick up on.
                Application.DoEvents()
            Catch ex As Exception
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("There was an error loading the selected data. Please select a different option and try again.", "DraleZa")
                Return False
            End Try

            iWaitTime += 1

            'If we have been waiting for 10 seconds forget it
            If iWaitTime = kTimeOutLength * 10 Then
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("Connection request timed out.", "DraleZa")
                Return False
            End If
        Loop

        If Not oCallbackContainer Is Nothing Then
            Return True
        Else
            MessageBox.Show("No assessments were found for the selected class and subject.", "No Data Available")
            Return False
        End If
    End Function

    ''' <summary>
    ''' The assessment is identified by its string testId alongside the numeric class and subject
    ''' ids.
    ''' </summary>
    Private Function TryFindAssignments(ByVal lClassID As Long, ByVal lSubjectID As Long, ByVal sAssessmentID As String) As Boolean
        bWorkCompleted = False
        Dim iWaitTime As Integer = 0

        Try
            wsAcuity.getAssignmentListAsync(lClassID, lSubjectID, sAssessmentID)
        Catch ex As Exception
            bWorkCompleted = True
            oCallbackContainer = Nothing

            MessageBox.Show("No assignments were found for the selected assessment.", "No Data Available")
            Return False
        End Try

        Do Until bWorkCompleted
            Threading.Thread.Sleep(100)
            Try
                'This line is need in order to generate client side activity
                'that the asynchronous event can pick up on.
                Application.DoEvents()
            Catch ex As Exception
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("There was an error loading the selected data. Please select a different option and try again.", "DraleZa")
                Return False
            End Try

            iWaitTime += 1

            'If we have been waiting for 10 seconds forget it
            If iWaitTime = kTimeOutLength * 10 Then
                bWorkCompleted = True
                oCallbackContainer = Nothing

                MessageBox.Show("Connection request timed out.", "DraleZa")
                Return False
            End If
        Loop

        If Not oCallbackContainer Is Nothing Then
            Return True
        Else
            MessageBox.Show("No assignments were found for the selected assessment.", "No Data Available")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same wait pattern, but the result lands in oCallbackTestSession. After a result arrives, an
    ''' empty question list and an empty student list each show their own message and each makes the
    ''' result False, so one call can show both messages.
    ''' </summary>
    Private Function TryGenerateTest(ByVal lClassID As Long, ByVal lSubjectID As Long, ByVal saAssignments() As String) As Boolean
        bWorkCompleted = False
        Dim iWaitTime As Integer = 0

        Try
            wsAcuity.generateClassRosterForAssignmentsAsync(lClassID, lSubjectID, saAssignments)
        Catch ex As Exception
            bWorkCompleted = True
            oCallbackTestSession = Nothing

            MessageBox.Show("There was an error during the transmission of your session. Please check your internet connection and try again.", "DraleZa")
            Return False
        End Try

        Do Until bWorkCompleted
            Threading.Thread.Sleep(100)
            Try
                'This line is need in order to generate client side activity
                'that the asynchronous event can pick up on.
                Application.DoEvents()
            Catch ex As Exception
                MessageBox.Show("There was an error during the transmission of your session. Please check your internet connection and try again.", "DraleZa")
                bWorkCompleted = True
                oCallbackTestSession = Nothing

                Return False
            End Try

            iWaitTime += 1

            'If we have been waiting for 10 seconds forget it
            If iWaitTime = kTimeOutLength * 10 Then
                bWorkCompleted = True
                oCallbackTestSession = Nothing

                MessageBox.Show("Connection request timed out.", "DraleZa")
                Return False
            End If
        Loop

        If Not oCallbackTestSession Is Nothing Then
            Dim bReturnValue As Boolean = True
            If oCallbackTestSession.questionList.Length = 0 Then
                MessageBox.Show("No questions were found for the selected assignments.", "No Data Available")
                bReturnValue = False
            End If
            If oCallbackTestSession.studentList.Length = 0 Then
                MessageBox.Show("No participants were found for the selected assignments.", "No Data Available")
                bReturnValue = False
            End If
            Return bReturnValue
        Else
            MessageBox.Show("There was an error during the transmission of your session. Please check your internet connection and try again.", "No Data Available")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each Completed handler copies e.Result into its shared field. Reading e.Result throws when
    ''' the call failed or was cancelled, and that case stores Nothing. bWorkCompleted is set last,
    ''' so the wait loop ends only after the field is written.
    ''' </summary>
    Private Sub wsAcuity_generateClassRosterForAssignmentsCompleted(ByVal sender As Object, ByVal e As TorleVia.AcuityService.generateClassRosterForAssignmentsCompletedEventArgs) Handles wsAcuity.generateClassRosterForAssignmentsCompleted
        Try
            oCallbackTestSession = e.Result
        Catch ex As Exception
            oCallbackTestSession = Nothing
        End Try
        bWorkCompleted = True
    End Sub

    ''' <summary>
    ''' All list requests write the same oCallbackContainer. The Populate method that started a
    ''' request reads it straight after its TryFind returns.
    ''' </summary>
    Private Sub wsAcuity_getAssessmentListCompleted(ByVal sender As Object, ByVal e As TorleVia.AcuityService.getAssessmentListCompletedEventArgs) Handles wsAcuity.getAssessmentListCompleted
        Try
            oCallbackContainer = e.Result
        Catch ex As Exception
            oCallbackContainer = Nothing
        End Try
        bWorkCompleted = True
    End Sub

    Private Sub wsAcuity_getAssignmentListCompleted(ByVal sender As Object, ByVal e As TorleVia.AcuityService.getAssignmentListCompletedEventArgs) Handles wsAcuity.getAssignmentListCompleted
        Try
            oCallbackContainer = e.Result
        Catch ex As Exception
            oCallbackContainer = Nothing
        End Try
        bWorkCompleted = True
    End Sub

    Private Sub wsAcuity_getClassListByUserAndSchoolCompleted(ByVal sender As Object, ByVal e As TorleVia.AcuityService.getClassListByUserAndSchoolCompletedEventArgs) Handles wsAcuity.getClassListByUserAndSchoolCompleted
        Try
            oCallbackContainer = e.Result
        Catch ex As Exception
            oCallbackContainer = Nothing
        End Try
        bWorkCompleted = True
    End Sub


    Private Sub wsAcuity_getDistrictListByUserCompleted(ByVal sender As Object, ByVal e As TorleVia.AcuityService.getDistrictListByUserCompletedEventArgs) Handles wsAcuity.getDistrictListByUserCompleted
        Try
            oCallbackContainer = e.Result
        Catch ex As Exception
            oCallbackContainer = Nothing
        End Try
        bWorkCompleted = True
    End Sub

    Private Sub wsAcuity_getSchoolListByUserAndDistrictCompleted(ByVal sender As Object, ByVal e As TorleVia.AcuityService.getSchoolListByUserAndDistrictCompletedEventArgs) Handles wsAcuity.getSchoolListByUserAndDistrictCompleted
        Try
            oCallbackContainer = e.Result
        Catch ex As Exception
            oCallbackContainer = Nothing
        End Try
        bWorkCompleted = True
    End Sub

    Private Sub wsAcuity_getSubjectsByUserAndClassCompleted(ByVal sender As Object, ByVal e As TorleVia.AcuityService.getSubjectsByUserAndClassCompletedEventArgs) Handles wsAcuity.getSubjectsByUserAndClassCompleted
        Try
            oCallbackContainer = e.Result
        Catch ex As Exception
            oCallbackContainer = Nothing
        End Try
        bWorkCompleted = True
    End Sub

    ''' <summary>
    ''' Builds the test and participant list from the current combo selections and the checked grid
    ''' rows. It returns False when a lookup item is Nothing, when generation fails, or when the
    ''' session is over the question limit. Test and PartList are replaced only when it returns
    ''' True.
    ''' </summary>
    Public Function CreateTest() As Boolean
        Dim lstSelectedAssignments As New List(Of String)
        ' Real items must be selected in these combos. Their values key into the maps that the
        ' Populate methods filled.
        Dim oClass As AcuityService.nameIdVO = oClasses(cboClass.SelectedItem.value)
        Dim oSubject As AcuityService.nameIdVO = oSubjects(cboSubject.SelectedItem.value)
        Dim oAssessment As AcuityService.assessmentInfoVO = oAssessments(cboAssessment.SelectedItem.value)

        If Not oClass Is Nothing AndAlso Not oSubject Is Nothing AndAlso Not oAssessment Is Nothing Then

            For i As Integer = 0 To dgvAssignments.Rows.Count - 1
                ' Late-bound check of the checkbox value. Ids of checked rows are collected from
                ' their Tags in grid order.
                If dgvAssignments.Rows(i).Cells(0).Value = True Then
                    lstSelectedAssignments.Add(dgvAssignments.Rows(i).Tag)
                End If
            Next

            ' The upper bound is Count - 1, so with no checked rows this declares an empty array
            ' and the request is sent with no assignments.
            Dim saAssignments(lstSelectedAssignments.Count - 1) As String
            For i As Integer = 0 To lstSelectedAssignments.Count - 1
                saAssignments(i) = lstSelectedAssignments(i)
            Next

            If TryGenerateTest(oClass.id, oSubject.id, saAssignments) Then
                Dim oTestSession As AcuityService.testSessionInfoVO = oCallbackTestSession
                ' Example: a session with 201 questions is rejected here and leaves Test and
                ' PartList unchanged, while one with 200 is accepted. A Nothing session or
                ' question list is rejected the same way.
                If oTestSession Is Nothing OrElse oTestSession.questionList Is Nothing OrElse oTestSession.questionList.Length > 200 Then
                    MessageBox.Show(ControlModule.DisplayString("The selected assessment is not compatible with {1} because it contains more than 200 questions. Please select a different assessment.", "{1} is the name of a product.", "DraleZa"), "DraleZa")
                    Return False
                End If
                oTest = CreateAnswerKey(oTestSession, oAssessment.testName)
                oPList = CreateParticipantList(oTestSession)
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Turns the generated session into a read-only question-list TTSession with a single version
    ''' named "1". Each service question adds exactly one question, so the i-th service question
    ''' stays at position i.
    ''' </summary>
    Public Function CreateAnswerKey(ByVal oTestSession As AcuityService.testSessionInfoVO, ByVal sAssessmentName As String) As TTSession
        'Normalize the session name
        Dim oItem As AcuityService.questionInfoVO
        Dim oQuestion As Lorvonia.TTSessionLibrary.TTQuestion
        ' This local shadows the oTest field. CreateTest stores the returned value into the field.
        Dim oTest As New TTSession(Lorvonia.TTSessionLibrary.TTSessionType.QuestionList)
        Dim oTestVersion As TTVersion
        ' The description keeps the full assessment name; only Name is shortened and cleaned.
        Dim sTestDescription As String = sAssessmentName

        ' Example: a 30-character name becomes its first 21 characters plus "...", 24 characters
        ' in all. Names of 24 characters or fewer stay whole.
        If sAssessmentName.Length > 24 Then
            sAssessmentName = sAssessmentName.Substring(0, 21) & "..."
        End If

        ' Each character outside the allowed set is replaced by a hyphen wherever it occurs in the
        ' name. The loop walks the original string, so every character is checked once.
        For Each c As Char In sAssessmentName
            If Not ("!""" & ControlChars.NullChar & "¥$%&'()*+,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_`abcdefghijklmnopqrstuvwxyz{|}~ " & Chr(132)).Contains(c.ToString) Then sAssessmentName = sAssessmentName.Replace(c, "-")
        Next


        oTest.Name = sAssessmentName
        oTest.Description = sTestDescription
        oTest.SessionType = Lorvonia.TTSessionLibrary.TTSessionType.QuestionList
        ' Scoring template: a correct answer is worth 1 and an incorrect one 0.
        oTest.Template.CorrectValue = 1
        oTest.Template.IncorrectValue = 0
        oTest.IsReadOnly = True
        ' Records the source under the keys lmsname and testid in the session's question-list
        ' source.
        oTest.QuestionListSource("lmsname") = "Acuity"
        oTest.QuestionListSource("testid") = oTestSession.testId

        oTestVersion = oTest.AddVersion("1")
        For Each oItem In oTestSession.questionList
            ' Only items with at least one choice and a non-empty correct answer become
            ' single-response questions. All others are added as Unknown type so the positions
            ' still line up.
            If oItem.noOfChoices > 0 AndAlso Not oItem.correctAnswer Is Nothing AndAlso oItem.correctAnswer <> "" Then
                oQuestion = oTest.AddQuestion(eQuestionType.SingleResponse)
                oTestVersion.AddQuestion(oQuestion)
                ' Implicit narrowing conversion: it relies on AddQuestion returning a
                ' MultiChoiceQuestion for the single-response type, and throws an invalid cast
                ' error otherwise.
                Dim oMC As MultiChoiceQuestion = oQuestion
                oMC.BulletStyle = eBulletStyle.UpperAlpha

                ' Example: noOfChoices 4 adds Answer 1 through Answer 4, displayed with upper-case
                ' letter bullets.
                For x As Integer = 0 To oItem.noOfChoices - 1
                    oMC.AddAnswer("Answer " & x + 1)
                Next
            Else
                oQuestion = oTest.AddQuestion(eQuestionType.Unknown)
                oTestVersion.AddQuestion(oQuestion)
            End If
        Next
        Return oTest
    End Function

    ''' <summary>
    ''' Adds one participant per student in the generated session, named after the assessment
    ''' currently shown in the combo.
    ''' </summary>
    Private Function CreateParticipantList(ByVal oTestSession As AcuityService.testSessionInfoVO) As TTParticipantList
        Dim oParticipantList As New TTParticipantList
        Dim oStudent As AcuityService.studentInfoVO
        Dim oStudentInfo As TTParticipant
        oParticipantList.Name = cboAssessment.Text
        oParticipantList.AddHeader("firstname")
        oParticipantList.AddHeader("firstname")
        oParticipantList.AddHeader("lastname")
        oParticipantList.AddHeader("userid")
        oParticipantList.AddHeader("Acuity ID")
        For Each oStudent In oTestSession.studentList
            oStudentInfo = oParticipantList.AddParticipant
            oStudentInfo.FirstName = oStudent.firstName
            oStudentInfo.LastName = oStudent.lastName
            ' studentId goes to Userinfo, a freshly generated GUID passed through ShowGUID goes to
            ' ID, and queueKey goes to the Acuity ID header. Each import therefore gives the same
            ' student a new ID.
            oStudentInfo.Userinfo = oStudent.studentId
            oStudentInfo.ID = ShowGUID(Guid.NewGuid)
            oStudentInfo.Header("Acuity ID") = oStudent.queueKey
        Next
        Return oParticipantList
    End Function

    ''' <summary>
    ''' Committing the edit on mouse-up makes a checkbox click change the cell value, and so raise
    ''' CellValueChanged, immediately rather than when the cell loses focus.
    ''' </summary>
    Private Sub dgvAssignments_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvAssignments.CellMouseUp
        dgvAssignments.EndEdit()
    End Sub

    Private Sub dgvAssignments_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvAssignments.MouseUp
        dgvAssignments.EndEdit()
    End Sub

    ''' <summary>
    ''' Recomputes readiness from the whole grid on every check change: True on the first checked
    ''' row found, False when no row is checked.
    ''' </summary>
    Private Sub dgvAssignments_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAssignments.CellValueChanged
        If e.ColumnIndex = 0 Then
            For i As Integer = 0 To dgvAssignments.Rows.Count - 1
                If dgvAssignments.Rows(i).Cells(0).Value = True Then
                    RaiseEvent ReadyStateChanged(True)
                    Exit Sub
                End If
            Next
            RaiseEvent ReadyStateChanged(False)
        End If
    End Sub

    Private Sub btnDeselectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeselectAll.Click
        ChangeAllAssignmentSelection(False)
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        ChangeAllAssignmentSelection(True)
    End Sub

    ''' <summary>
    ''' Each assignment raises CellValueChanged, so the host gets one ReadyStateChanged per row. The
    ''' last event reflects the whole grid.
    ''' </summary>
    Private Sub ChangeAllAssignmentSelection(ByVal SelectAll As Boolean)
        For i As Integer = 0 To dgvAssignments.Rows.Count - 1
            dgvAssignments.Rows(i).Cells(0).Value = SelectAll
        Next
    End Sub

    ''' <summary>
    ''' Keeps Select All and Deselect All enabled only while the grid has rows.
    ''' </summary>
    Private Sub dgvAssignments_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvAssignments.RowsAdded
        CheckAssignmentRowCount()
    End Sub

    Private Sub dgvAssignments_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvAssignments.RowsRemoved
        CheckAssignmentRowCount()
        If dgvAssignments.Rows.Count = 0 Then
            RaiseEvent ReadyStateChanged(False)
        End If
    End Sub

    Private Sub CheckAssignmentRowCount()
        btnSelectAll.Enabled = dgvAssignments.Rows.Count > 0
        btnDeselectAll.Enabled = dgvAssignments.Rows.Count > 0
    End Sub

End Class
