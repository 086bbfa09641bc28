Imports Lorvonia.Repository
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTResponseSources

''' <summary>
''' The start of DraleZa.exe. "servermode" is how the add-in (009, ControlModule.LaunchCoreApp)
''' starts the core: the show bar (TPShowBar) served over the pipe until the add-in goes.
''' </summary>
Friend Module Program

    ''' <summary>
    ''' How long servermode waits for the add-in to connect to its pipe.
    ''' </summary>
    Private Const kClientWaitMs As Integer = 30000

    Private m_oSettings As TTSettings
    Private m_oSyncForm As Form
    Private m_oResponseSource As TTResponseSource

    <STAThread()>
    Public Function Main(ByVal args() As String) As Integer
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Dim sMode As String = If(args.Length > 0, args(0).ToLowerInvariant(), "")
        Select Case sMode
            Case "servermode"
                Start()
                RunServer()
                Finish()
                Return 0
            Case "selfpaced"
                ' Self-paced testing (003) of the question list (.tpqx) named next, with the
                ' participant list named after it (CourseOf).
                Start()
                TorleVia.TKShowBar.Show(If(args.Length > 1, args(1), ""), CourseOf(args), m_oSettings, m_oResponseSource)
                Finish()
                Return 0
            Case "anywhere"
                ' Anywhere polling (002), the polling bar over any program, with the question list
                ' (.tpqx) named next, if any, and the participant list named after it (CourseOf).
                Start()
                SyraTix.ZENRODORShowBar.Show(If(args.Length > 1, args(1), ""), CourseOf(args), m_oSettings, m_oResponseSource)
                Finish()
                Return 0
        End Select
        Return 1
    End Function

    ''' <summary>
    ''' The repository, the settings, a hidden form that the pipe, the response source and the show
    ''' bar's timer raise their events on, and the response source.
    ''' </summary>
    Private Sub Start()
        Repository.SetInstallPaths()
        Repository.Initialize()

        m_oSettings = New TTSettings
        m_oSettings.LoadFile()

        m_oSyncForm = New Form
        m_oSyncForm.CreateControl()
        Dim hSync As IntPtr = m_oSyncForm.Handle

        m_oResponseSource = TTResponseSource.Create(TTResponseSource.ObtainKey, m_oSettings, m_oSyncForm, Nothing)
    End Sub

    ''' <summary>
    ''' The course that anywhere polling and self-paced testing poll with: the participant list named
    ''' after the question list, a .tplx file (the repository's course of that list, made from it the
    ''' first time) or a course of the repository by name; with none named, the automatic list.
    ''' </summary>
    Private Function CourseOf(ByVal args() As String) As TTCourseInfo
        If args.Length < 3 Then Return Repository.Auto
        If Not IO.File.Exists(args(2)) Then
            Dim oCourse As TTCourseInfo = Repository.Courses.FirstOrDefault(Function(c) c.Name = args(2))
            If oCourse Is Nothing Then Console.Error.WriteLine("No participant list or course named " & args(2) & "; the automatic list is used.")
            Return If(oCourse, Repository.Auto)
        End If
        Dim oList As New Lorvonia.TTSessionLibrary.TTParticipantList
        Using oStream As New IO.FileStream(args(2), IO.FileMode.Open, IO.FileAccess.Read)
            oList.Load(oStream)
        End Using
        Return If(Repository.FindCourse(oList.GUID), Repository.CreateCourse(oList).Info)
    End Function

    Private Sub Finish()
        m_oSettings.SaveFile()
        m_oResponseSource.Dispose()
        Repository.Terminate()
        m_oSyncForm.Dispose()
    End Sub

    ''' <summary>
    ''' The pipe, then, once the add-in has connected, TPShowBar.Show until it disconnects.
    ''' </summary>
    Private Sub RunServer()
        TPShowBar.SetInformation("", Repository.Auto)

        ' Messages the add-in sends on connecting wait on the form's queue until Show handles them,
        ' so this waits without pumping it.
        Dim oServer As New TTPipeServer(m_oSyncForm)
        Dim oStart As Date = Now
        Do Until oServer.IsConnected OrElse (Now - oStart).TotalMilliseconds >= kClientWaitMs
            Threading.Thread.Sleep(10)
        Loop

        If oServer.IsConnected Then TPShowBar.Show(oServer, m_oSettings, m_oResponseSource)
    End Sub

End Module
