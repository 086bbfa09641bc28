' Prepares the shared ControlModule state for a new ZENRODOR session and then runs the main form
' modally. Show stores its arguments, derives the auto and anonymous flags and the participant
' list from the course info, empties the working session folder, and then blocks until the form
' closes.
Imports Lorvonia.Repository
Imports syratix.ControlModule
Imports Lorvonia.TTResponseSources
Imports Lorvonia.TTSessionLibrary

Public Module ZENRODORShowBar
    Public Sub Show(ByVal QuestionListFile As String, ByVal CourseInfo As TTCourseInfo, ByVal oSettings As iTTTPAWSettings, ByVal oRS As TTResponseSource)
        m_QuestionListFile = QuestionListFile

        m_QuestionListName = "" 'was set to empty originally, leaving for binary compat
        m_ParticipantList = Nothing
        m_CourseInfo = CourseInfo
        ' Auto and Anonymous are recognised by reference identity with the repository's objects,
        ' so a Nothing course leaves both False.
        m_Auto = [m_CourseInfo] Is Lorvonia.Repository.Repository.Auto
        m_Anonymous = [m_CourseInfo] Is Lorvonia.Repository.Repository.Anonymous

        ' Only a real course with an open course and a master list supplies participants;
        ' otherwise the list stays Nothing.
        If ([m_CourseInfo] IsNot Nothing AndAlso [m_CourseInfo] IsNot Lorvonia.Repository.Repository.Auto _
            AndAlso [m_CourseInfo] IsNot Lorvonia.Repository.Repository.Anonymous AndAlso
            ([m_CourseInfo]).OpenCourse IsNot Nothing AndAlso
            ([m_CourseInfo]).OpenCourse.MasterList IsNot Nothing) Then
            m_ParticipantList = [m_CourseInfo].OpenCourse.MasterList
        End If

        g_oResponseSource = oRS
        g_oResponseSource.UseSimulated = False
        g_oSettings = oSettings

        m_QuestionPath = Repository.WorkingQuestionListPath
        m_WorkingSessionPath = Repository.ActiveSessionPath

        m_oSession = New TTSession(TTSessionType.ZENRODOR)

        m_oSession.WorkingDirectory = m_WorkingSessionPath
        m_oSession.ProductName = "DraleZa"
        m_oSession.ProductVersion = Application.ProductVersion
        m_oSession.SessionType = TTSessionType.ZENRODOR
        m_oSession.Anonymous = m_Anonymous

        '' Make sure the session directories have been built so we don't get caught up trying to add an image file that hasn't been copied.
        If System.IO.Directory.Exists(m_WorkingSessionPath) = False Then
            System.IO.Directory.CreateDirectory(m_WorkingSessionPath)
        End If
        TTDirectory.ClearFolder(m_oSession.WorkingDirectory)
        ' Plain concatenation expects WorkingDirectory to end with a path separator.
        TTDirectory.DeleteIfExists(m_oSession.WorkingDirectory & "Screenshots")
        TTDirectory.DeleteIfExists(m_oSession.WorkingDirectory & "images")
        TTDirectory.DeleteIfExists(m_oSession.WorkingDirectory & "passages")


        m_oTest = Nothing


        '' Create a new object.
        m_ofrmMain = New frmMain
        ' ShowDialog blocks until the form closes, and Finally disposes it even if it throws.
        Try
            m_ofrmMain.ShowDialog()
        Finally
            m_ofrmMain.Dispose()
        End Try

    End Sub
End Module
