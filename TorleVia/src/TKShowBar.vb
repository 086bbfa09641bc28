''' <summary>
''' Copies the caller's question list, course, settings and response source into shared
''' ControlModule fields, prepares the working session folder, then opens the main form modally.
''' When that form closes, Show disposes it and deletes the recovery files. DisplayHelp opens the
''' self-paced help page.
''' </summary>
Public Module TKShowBar

    Sub Show(ByVal QuestionListFile As String, ByVal CourseInfo As Lorvonia.Repository.TTCourseInfo, ByVal oSettings As ITTTKSettings, ByVal oRS As Lorvonia.TTResponseSources.TTResponseSource)
        ControlModule.m_QuestionListFile = QuestionListFile
        ControlModule.m_ParticipantList = Nothing
        ControlModule.m_CourseInfo = CourseInfo
        ' m_Auto and m_Anonymous compare by reference against the repository's special Auto and
        ' Anonymous course objects.
        ControlModule.m_Auto = (ControlModule.m_CourseInfo Is Lorvonia.Repository.Repository.Auto)
        ControlModule.m_Anonymous = (ControlModule.m_CourseInfo Is Lorvonia.Repository.Repository.Anonymous)
        ' The participant list stays Nothing unless a real course is given with an open course and
        ' a master list; Nothing, Auto, Anonymous or any missing part leaves it empty.
        If Not ControlModule.m_CourseInfo Is Nothing AndAlso _
            Not ControlModule.m_CourseInfo Is Lorvonia.Repository.Repository.Auto AndAlso _
            Not ControlModule.m_CourseInfo Is Lorvonia.Repository.Repository.Anonymous AndAlso _
            Not ControlModule.m_CourseInfo.OpenCourse Is Nothing AndAlso _
            Not ControlModule.m_CourseInfo.OpenCourse.MasterList Is Nothing Then
            ControlModule.m_ParticipantList = ControlModule.m_CourseInfo.OpenCourse.MasterList
        End If
        ControlModule.g_oResponseSource = oRS
        ControlModule.g_oSettings = oSettings


        ControlModule.m_QuestionPath = Lorvonia.Repository.Repository.WorkingQuestionListPath
        ControlModule.m_WorkingSessionPath = Lorvonia.Repository.Repository.ActiveSessionPath
        If Not IO.Directory.Exists(ControlModule.m_WorkingSessionPath) Then
            IO.Directory.CreateDirectory(ControlModule.m_WorkingSessionPath)
        End If
        ControlModule.m_bSetQuestionStartTime = True
        'Remove Invalid Responses list
        frmInvalidResponse.Clear()
        frmInvalidDevice.Clear()
        frmInvalidVersion.Clear()
        ControlModule.m_ofrmMain = New frmMain()

        ' ShowDialog blocks until the form closes, so disposal and recovery-file deletion happen
        ' only after the session window ends.
        ControlModule.m_ofrmMain.ShowDialog()
        ControlModule.m_ofrmMain.Dispose()

        Lorvonia.Repository.Recovery.DeleteRecoveryFiles()
    End Sub

    Sub DisplayHelp()
        SolveTor.frmHelp.DisplayHelp(SolveTor.frmHelp.eHelpType.SelfPaced)
    End Sub

End Module
