Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Threading
Imports System.Windows.Forms
Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' The repository as a start sets it up: SetInstallPaths, the save path from the settings (ChangeSavePath), Initialize.
''' Each test gets an empty folder (application data through XDG_CONFIG_HOME, the save path under it). The Repository
''' module is shared state, so all its tests stay in this one class and never run side by side.
''' </summary>
Public Class RepositoryTests
    Implements IDisposable

    ''' <summary>
    ''' Unique temporary root for one test instance. It ends with a directory separator, so every
    ''' later path is built by plain concatenation (sRoot &amp; "config", sRoot &amp; "docs").
    ''' Dispose deletes the whole tree.
    ''' </summary>
    Private ReadOnly sRoot As String

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this setup runs before each one.
    ''' XDG_CONFIG_HOME is set before SetInstallPaths so application data lands under sRoot.
    ''' ChangeSavePath comes before Initialize so the folders Initialize makes are placed under
    ''' sRoot &amp; "docs" rather than the user's real save path.
    ''' </summary>
    Public Sub New()
        sRoot = Path.Combine(Path.GetTempPath(), "repo007-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        ' This sets a process-wide environment variable; it is safe here only because the tests of
        ' this class never run side by side.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", sRoot & "config")
        Repository.SetInstallPaths()
        Repository.ChangeSavePath(sRoot & "docs")
        Repository.Initialize()
    End Sub

    ''' <summary>
    ''' Any deletion failure is swallowed, so cleanup can never turn a passing test into a failing
    ''' one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(sRoot, True)
        Catch
        End Try
    End Sub

    ''' <summary>Ann, Bob and Cy with IDs, user IDs and devices 7, 8, 9.</summary>
    Private Shared Function BuildList() As TTParticipantList
        ' Each row holds first name, last name, user info and device. The participant ID is
        ' derived from the user info, for example "u1" gives "u1-id". Later tests look
        ' participants up by these IDs (GradeEntry("u1-id")) and by user ID
        ' (FindParticipantByUserID("u3")).
        Dim l As New TTParticipantList()
        l.Name = "Biology"
        l.AddHeader(TTParticipantList.kFirstName)
        l.AddHeader(TTParticipantList.kLastName)
        l.AddHeader(TTParticipantList.kUserID)
        For Each p In {({"Ann", "Lee", "u1", "7"}), ({"Bob", "Kim", "u2", "8"}), ({"Cy", "Fox", "u3", "9"})}
            Dim oPart = l.AddParticipant()
            oPart.ID = p(2) & "-id"
            oPart.FirstName = p(0)
            oPart.LastName = p(1)
            oPart.Userinfo = p(2)
            ' The same device string is passed both to Register and to AssignDeviceID. The master
            ' list is then keyed by it, as Participants("8") shows later.
            oPart.Register(p(3))
            oPart.AssignDeviceID(p(3))
        Next
        Return l
    End Function

    ''' <summary>One multiple choice question (Green right, 2.5 points) answered by devices 7 (right) and 8 (wrong).</summary>
    Private Function BuildSession(ByVal oList As TTParticipantList, ByVal sName As String) As TTSession
        ' With oList Nothing the session gets no participant list, but the responses are still
        ' recorded under the device strings "7" and "8".
        Dim s As New TTSession(TTSessionType.DraleZa)
        If oList IsNot Nothing Then s.ApplyParticipantList(oList)
        s.Name = sName
        ' AddQuestion returns a general question; the cast to MultiChoiceQuestion throws if a
        ' SingleResponse question comes back as another type.
        Dim q As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        q.Text = "Color?"
        ' Answers are numbered from 1 in the order they are added, so Red is "1" and Green is "2".
        ' The responses below choose an answer by that number.
        q.AddAnswer("Red", eValueType.Incorrect)
        q.AddAnswer("Green", eValueType.Correct)
        q.ScoringInfo.Correct = 2.5
        q.AddResponse("7", "2", New Date(2024, 3, 1, 10, 0, 0))
        q.AddResponse("8", "1", New Date(2024, 3, 1, 10, 0, 5))
        ' Score runs after the point value and both responses are set. It gives device 7 (Green)
        ' 2.5 points and device 8 (Red) 0, which later tests assert as Responses("7").Points and
        ' as the u1-id and u2-id grade entries.
        q.Score()
        ' Each session gets its own working folder, named after the session and ending with a
        ' separator, so callers can append "Images" directly. The folder is created here because
        ' saving packs its contents into the archive.
        s.WorkingDirectory = sRoot & "work-" & sName & Path.DirectorySeparatorChar
        Directory.CreateDirectory(s.WorkingDirectory)
        Return s
    End Function

    <Fact>
    Public Sub Initialize_OnAnEmptyFolderMakesTheFoldersAndOnlyTheSpecialCourses()
        ' Initialize on an empty root makes all four folders. The assertion that follows checks
        ' that the data directory resolves inside sRoot and not inside a real profile.
        Assert.True(Directory.Exists(Repository.RepositoryDataDirectory))
        Assert.True(Directory.Exists(Repository.SessionDirectory))
        Assert.True(Directory.Exists(Repository.WorkingSessionPath))
        Assert.True(Directory.Exists(Repository.ActiveSessionPath))
        Assert.StartsWith(sRoot, Path.GetFullPath(Repository.RepositoryDataDirectory))
        ' Report temp files go under the system temp folder, not under the repository root.
        Assert.StartsWith(Path.GetTempPath(), Repository.ReportsTempDirectory)
        Assert.Equal(0, Repository.CourseCount)
        ' No ordinary course exists yet, but ActiveCourses still lists exactly the two special
        ' courses, in this order.
        Assert.Equal({"Auto", "Anonymous"}, Repository.ActiveCourses.Select(Function(c) c.Name).ToArray())

        ' MakeDirty makes Terminate write the repository lists; both list files must then exist
        ' under the data directory.
        Repository.MakeDirty()
        Repository.Terminate()
        Assert.True(File.Exists(Repository.RepositoryDataDirectory & "RepositoryList.xml"))
        Assert.True(File.Exists(Repository.RepositoryDataDirectory & "RepositoryFiles.xml"))
    End Sub

    ''' <summary>Under a culture that writes dates day first and decimals with a comma, so a load that reads
    ''' under another culture than the save fails.</summary>
    <Fact>
    Public Sub CreateCourse_SavedCourseReloadsEqual()
        Dim oldCulture = Thread.CurrentThread.CurrentCulture
        ' fr-FR formats 72.5 as "72,5" and puts the day first in dates. A save or load that
        ' depends on the current culture would therefore not reproduce these values. The old
        ' culture is restored in Finally because xUnit may reuse this thread.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-FR")
        Try
            Dim oCourse As TTCourse = Repository.CreateCourse(BuildList())
            oCourse.Description = "Period 2"
            oCourse.Benchmark = 72.5
            oCourse.DefAttendancePoints = 1.5
            ' The course has no sessions, so the expected TotalPoints is the override 40 plus 0
            ' session points.
            oCourse.SetPointOverride(40)
            ' With the boundaries 50.5 and 0, a score of 60 falls in "Pass" and a score of 20 in
            ' "Fail", as the assertions after reloading check.
            oCourse.Ranges = New List(Of TTCourse.Range) From {New TTCourse.Range(50.5, "Pass"), New TTCourse.Range(0, "Fail")}
            oCourse.DateCreated = New Date(2024, 3, 1, 9, 30, 0)
            oCourse.SaveFile()
            ' SaveFile writes the course file and ForceSave writes the repository lists. Both are
            ' needed before Initialize rereads everything from disk.
            Repository.ForceSave()

            ' A second Initialize rebuilds the course list from the files. FindCourse therefore
            ' returns a new TTCourseInfo, which NotSame checks, and its fields can only have come
            ' from the saved data.
            Repository.Initialize()
            Dim oInfo As TTCourseInfo = Repository.FindCourse(oCourse.CourseID)
            Assert.NotNull(oInfo)
            Assert.NotSame(oCourse.Info, oInfo)
            Assert.Equal("Biology", oInfo.Name)
            Assert.Equal("Period 2", oInfo.Description)
            Assert.Equal(New Date(2024, 3, 1, 9, 30, 0), oInfo.DateCreated)

            Dim oLoaded As TTCourse = oInfo.OpenCourse
            Assert.Equal(oCourse.CourseID, oLoaded.CourseID)
            Assert.Equal("Biology", oLoaded.Name)
            Assert.Equal(New Date(2024, 3, 1, 9, 30, 0), oLoaded.DateCreated)
            Assert.Equal(72.5, oLoaded.Benchmark)
            Assert.Equal(1.5, oLoaded.DefAttendancePoints)
            Assert.Equal(40 + 0, oLoaded.TotalPoints)
            Assert.Equal("Pass", oLoaded.GetPerformance(60))
            Assert.Equal("Fail", oLoaded.GetPerformance(20))
            Assert.Equal(2, oLoaded.Ranges.Count)
            Assert.Equal(3, oLoaded.MasterList.Count)
            Assert.Equal("Kim", oLoaded.MasterList.Participants("8").LastName)
            Assert.Equal("u3-id", oLoaded.MasterList.FindParticipantByUserID("u3").ID)
            ' This checks that loading did not leave the thread's culture switched.
            Assert.Equal("fr-FR", Thread.CurrentThread.CurrentCulture.Name)
        Finally
            Thread.CurrentThread.CurrentCulture = oldCulture
        End Try
    End Sub

    <Fact>
    Public Sub SessionFile_SavesARealZipWithImagesAndLoadsBack()
        Dim s = BuildSession(Nothing, "Quiz1")
        Directory.CreateDirectory(s.WorkingDirectory & "Images")
        ' These bytes are written as an image and must come back byte for byte after the archive
        ' is extracted.
        Dim png As Byte() = {137, 80, 78, 71, 13, 10, 26, 10, 1, 2, 3}
        File.WriteAllBytes(s.WorkingDirectory & "Images" & Path.DirectorySeparatorChar & "slide1.png", png)
        Dim oMeta As New TTSessionMetaData()
        oMeta.Update(s)
        ' The path has no extension; SaveSessionFile appends ".tpzx" and stores the result in
        ' s.FileName, as the next assertion checks.
        Dim sFile As String = Repository.SessionDirectory & "Quiz1"

        Assert.True(Repository.SaveSessionFile(s, oMeta, sFile))
        Assert.Equal(sFile & ".tpzx", s.FileName)
        Using oZip = ZipFile.OpenRead(s.FileName)
            ' Entry names are sorted ordinally so the check does not depend on archive order. The
            ' image entry keeps its subfolder with a forward slash.
            Assert.Equal({"Images/slide1.png", "Metadata.xml", "TTSession.xml"}, oZip.Entries.Select(Function(e) e.FullName).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray())
        End Using

        ' Loading extracts into a fresh folder. The loaded session's WorkingDirectory must equal
        ' this exact string, trailing separator included.
        Dim sWork As String = sRoot & "loaded" & Path.DirectorySeparatorChar
        Dim oLoaded As TTSession = Repository.LoadSessionFile(s.FileName, sWork)
        Assert.NotNull(oLoaded)
        Assert.Equal("Quiz1", oLoaded.Name)
        ' The metadata's RepositoryGUID, set by Update, must come back as the loaded session's
        ' RepositoryID.
        Assert.Equal(oMeta.RepositoryGUID, oLoaded.RepositoryID)
        Assert.Equal(1, oLoaded.QuestionCount)
        Assert.Equal("Color?", oLoaded.Questions(0).Text)
        Assert.Equal(2.5, CType(oLoaded.Questions(0), MultiChoiceQuestion).Responses("7").Points)
        Assert.Equal(png, File.ReadAllBytes(sWork & "Images" & Path.DirectorySeparatorChar & "slide1.png"))
        Assert.Equal(sWork, oLoaded.WorkingDirectory)

        ' SaveSessionObject rewrites the session inside the archive; LoadSessionObject reads it back in memory.
        oLoaded.Description = "second run"
        ' oLoaded's FileName is the archive it came from, so this save rewrites that same archive.
        ' LoadSessionObject then reads it back with Nothing as the working folder.
        Assert.True(Repository.SaveSessionObject(oLoaded))
        Assert.Equal("second run", Repository.LoadSessionObject(s.FileName, Nothing).Description)
    End Sub

    <Fact>
    Public Sub SessionFile_AnArchiveWithAnEntryOutsideTheFolderIsRefusedWhole()
        ' The archive is built by hand: a valid session entry plus an entry whose name climbs one
        ' folder above the extraction target.
        Dim sFile As String = sRoot & "evil.tpzx"
        Using oZip = ZipFile.Open(sFile, ZipArchiveMode.Create)
            Using w As New StreamWriter(oZip.CreateEntry("TTSession.xml").Open())
                w.Write("<session/>")
            End Using
            ' Open().Close() creates an empty entry; only its name matters.
            oZip.CreateEntry("../escaped.txt").Open().Close()
        End Using
        ' The target sits two levels below sRoot, so the escaped file would land in sRoot & "w",
        ' which is still inside the test root and can be checked and cleaned up.
        Dim sWork As String = sRoot & "w" & Path.DirectorySeparatorChar & "x" & Path.DirectorySeparatorChar
        ' Nothing is returned, and neither the valid TTSession.xml nor the escaped file exists
        ' afterwards. The whole archive is therefore refused before any entry is written.
        Assert.Null(Repository.LoadSessionFile(sFile, sWork))
        Assert.False(File.Exists(sWork & "TTSession.xml"))
        Assert.False(File.Exists(sRoot & "w" & Path.DirectorySeparatorChar & "escaped.txt"))
    End Sub

    <Fact>
    Public Sub QuestionListFile_SavesAndLoadsTheQuestions()
        Dim s = BuildSession(Nothing, "List1")
        Dim sFile As String = Repository.QuestionListDirectory & "List1" & Repository.kQListExt
        Assert.True(Repository.SaveQuestionListFile(s, sFile))

        ' Loaded question lists report SessionType QuestionList even though they were saved from a
        ' DraleZa session, and they keep the file path they were loaded from.
        Dim oList As TTSession = Repository.LoadQuestionListFile(sFile, Repository.WorkingQuestionListPath)
        Assert.NotNull(oList)
        Assert.Equal(TTSessionType.QuestionList, oList.SessionType)
        Assert.Equal(sFile, oList.FileName)
        Assert.Equal(1, oList.QuestionCount)
        Dim q = CType(oList.Questions(0), MultiChoiceQuestion)
        Assert.Equal("Color?", q.Text)
        Assert.Equal(2, q.AnswerCount)
        Assert.Equal("Green", q.Answers(1).Text)
        ' A .txt path that was never written returns Nothing instead of throwing.
        Assert.Null(Repository.LoadQuestionListFile(sRoot & "list.txt", Repository.WorkingQuestionListPath))
    End Sub

    ''' <summary>The polling programs write the session to ActiveSession\TTSession.xml; at the next start the
    ''' repository finds it, offers to save it (declined here) and deletes it.</summary>
    <Fact>
    Public Sub Recovery_FindsTheActiveSessionOffersItOnceAndDeletesIt()
        Dim s = BuildSession(Nothing, "Crashed")
        ' The session is written where a running polling program would keep it; HasRecoveryData
        ' must then report it.
        s.SaveFile(Repository.ActiveSessionPath & "TTSession.xml")
        Assert.True(Recovery.HasRecoveryData)

        Dim sPrompt As String = Nothing
        ' A Forms timer ticks through the message loop of this thread. While CheckForRecoveryData
        ' blocks in its dialog, that dialog's loop runs the Tick handler. The handler records the
        ' dialog's title and closes it, which declines the offer. If no dialog ever appears,
        ' sPrompt stays Nothing and the assertion fails.
        Dim oTimer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler oTimer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If TypeOf f Is CYVIRO.DradaVan Then
                                            sPrompt = f.Text
                                            f.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        Recovery.CheckForRecoveryData()
        oTimer.Stop()

        Assert.Equal("DraleZa", sPrompt)
        ' After the offer is declined, the recovery file is gone, so a second start would not
        ' offer it again.
        Assert.False(Recovery.HasRecoveryData)
        Assert.False(File.Exists(Repository.ActiveSessionPath & "TTSession.xml"))
    End Sub

    <Fact>
    Public Sub ImportSession_AddsTheSessionToTheCourseGradebook()
        Dim oCourseInfo As TTCourseInfo = Repository.CreateCourse(BuildList()).Info
        Dim oCourse As TTCourse = oCourseInfo.OpenCourse
        ' The session uses the course's master list, so device 7's 2.5 points land on u1-id and
        ' device 8's 0 on u2-id in the gradebook.
        Dim s = BuildSession(oCourse.MasterList, "Lab1")
        ' AddSession saves the session to this path; File.Exists later confirms it.
        s.FileName = Repository.SessionDirectory & "Lab1" & Repository.kSessionExt

        Dim oInfo As TTSessionInfo = oCourseInfo.AddSession(s)

        Assert.NotNull(oInfo)
        Assert.Equal("Lab1", oInfo.Name)
        Assert.Equal(1, oCourse.SessionCount)
        Assert.Equal(2.5, oCourse(0).GradeEntry("u1-id").Score)
        Assert.Equal(0, oCourse(0).GradeEntry("u2-id").Score)
        Assert.True(File.Exists(s.FileName))
        ' The new session's RepositoryID leads both to its file entry and back to the same
        ' TTCourseInfo object.
        Assert.Equal(s.FileName, Repository.FindRepositoryFileByGUID(oInfo.RepositoryID).Path)
        Assert.Same(oCourseInfo, Repository.FindCourseBySession(oInfo.RepositoryID))

        ' The gradebook survives a restart of the repository.
        Repository.Initialize()
        Dim oReloaded As TTCourse = Repository.FindCourse(oCourse.CourseID).OpenCourse
        Assert.Equal(1, oReloaded.SessionCount)
        Assert.Equal(oInfo.RepositoryID, oReloaded(0).RepositoryGUID)
        Assert.Equal(2.5, oReloaded(0).GradeEntry("u1-id").Score)
        Assert.Equal("Lab1", oReloaded.Info.Session(0).Name)
        Assert.Equal(1, oReloaded.Info.Session(0).QuestionCount)
    End Sub

    ''' <summary>The keyboard hook needs user32; without it the shortcuts still work through ProcessKey (the
    ''' add-in's key messages) and no message box stops the start.</summary>
    <Fact>
    Public Sub Keystrokes_StartWithoutTheHookAndStillDispatchShortcuts()
        ' Keystrokes is a shared instance, so the shortcut is removed in Finally to keep it from
        ' firing in other tests.
        Dim oKeys As TTKeystrokes = TTKeystrokes.Keystrokes
        Dim oShortcut As New TTKeystrokes.TPKeyShortCuts("CTRL+F5")
        Dim iPressed As Integer = 0
        AddHandler oShortcut.ShortCutPressed, Sub(sender) iPressed += 1
        oKeys.AddShortCut(oShortcut)
        Try
            Thread.Sleep(520) ' a new shortcut does not fire in its first 500 ms
            ' "F5" alone does not match "CTRL+F5"; only the exact combination counts, so exactly
            ' one press is recorded.
            oKeys.ProcessKey("F5")
            oKeys.ProcessKey("CTRL+F5")
            Assert.Equal(1, iPressed)
        Finally
            oShortcut.Remove()
        End Try
    End Sub

    ''' <summary>The core and the polling programs write a backup when the user closes without saving: each backup is
    ''' a file of its own (a second one in the same minute gets "_2") that loads back; old backups can be removed.</summary>
    <Fact>
    Public Sub BackupSessionFile_KeepsEachBackupAndLoadsBack_OldOnesAreDeleted()
        Dim s = BuildSession(Nothing, "Live")
        ' Both saves happen within the same minute. Each must succeed and leave its own file, the
        ' second one suffixed "_2", so the pattern finds two files.
        Assert.True(Repository.SaveBackupSessionFile(s, Nothing))
        Assert.True(Repository.SaveBackupSessionFile(s, Nothing))
        Dim backups As String() = Directory.GetFiles(Repository.RepositoryBackupDirectory, "Backup Session *.tpzx")
        Assert.Equal(2, backups.Length)
        For Each sFile In backups
            ' Each backup is loaded into its own folder named after the file, so the two
            ' extractions do not overwrite each other.
            Dim oLoaded As TTSession = Repository.LoadSessionFile(sFile, sRoot & "b-" & Path.GetFileNameWithoutExtension(sFile) & Path.DirectorySeparatorChar)
            Assert.Equal(2.5, CType(oLoaded.Questions(0), MultiChoiceQuestion).Responses("7").Points)
        Next

        ' With a cutoff one day back, both fresh backups stay. With a cutoff one minute ahead,
        ' every file in the backup folder is removed, so only files older than the cutoff are
        ' deleted.
        Repository.DeleteBackupData(Now.AddDays(-1))
        Assert.Equal(2, Directory.GetFiles(Repository.RepositoryBackupDirectory).Length)
        Repository.DeleteBackupData(Now.AddMinutes(1))
        Assert.Empty(Directory.GetFiles(Repository.RepositoryBackupDirectory))
    End Sub

    ''' <summary>A removed course leaves the lists the course tree and the start show.</summary>
    <Fact>
    Public Sub RemoveCourse_TheCourseLeavesTheShownLists()
        Dim oCourseInfo As TTCourseInfo = Repository.CreateCourse(BuildList()).Info
        Assert.Contains(oCourseInfo, Repository.ActiveCourses)

        ' After removal, the course must be missing from all three lists that callers show.
        Repository.RemoveCourse(oCourseInfo, False, False)

        Assert.DoesNotContain(oCourseInfo, Repository.Courses)
        Assert.DoesNotContain(oCourseInfo, Repository.AllCourses)
        Assert.DoesNotContain(oCourseInfo, Repository.ActiveCourses)
    End Sub

    ''' <summary>An ignored session (a file name in lower case) is found again by its path.</summary>
    <Fact>
    Public Sub IgnoreSession_TheFileIsFoundByItsPath()
        Dim s = BuildSession(Nothing, "skipped")
        s.FileName = Repository.SessionDirectory & "skipped" & Repository.kSessionExt

        ' IgnoreSession records the file without a repository link: it can be found by its path,
        ' and its RepositoryID is Guid.Empty.
        Repository.IgnoreSession(s)

        Dim oFile As TTRepositoryFile = Repository.FindRepositoryFileByPath(s.FileName)
        Assert.NotNull(oFile)
        Assert.Equal(Guid.Empty, oFile.RepositoryID)
    End Sub

    ''' <summary>The preview of an import where Ann comes with her ID and a second, ID-less participant has her
    ''' name: Ann is matched once.</summary>
    <Fact>
    Public Sub PreviewImport_AnIDMatchAndTheSameNameWithoutIDMatchOnce()
        Dim oCourse As TTCourse = Repository.CreateCourse(BuildList())
        Dim l As New TTParticipantList()
        l.AddHeader(TTParticipantList.kFirstName)
        l.AddHeader(TTParticipantList.kLastName)
        l.AddHeader(TTParticipantList.kUserID)
        Dim oAnn = l.AddParticipant()
        ' This participant carries the same ID as the course's u1-id participant.
        oAnn.ID = "u1-id" : oAnn.FirstName = "Ann" : oAnn.LastName = "Lee" : oAnn.Userinfo = "u1"
        Dim oNameOnly = l.AddParticipant()
        ' This second participant has no ID and the same name; the preview must not count it as a
        ' second match.
        oNameOnly.FirstName = "Ann" : oNameOnly.LastName = "Lee"
        Dim s As New TTSession(TTSessionType.DraleZa)
        s.ApplyParticipantList(l)

        Dim oResult = oCourse.CompareParticipantLists(s)

        ' The result is one match and zero removals.
        Assert.Equal(1, oResult.MatchesCount)
        Assert.Equal(0, oResult.RemovedCount)
    End Sub

    ''' <summary>Dee has no device and a manual grade in a session that her new device answered: assigning the device
    ''' to her keeps the manual grade.</summary>
    <Fact>
    Public Sub AssignDevice_KeepsTheManualGradeOfTheParticipantsEntry()
        Dim oList = BuildList()
        Dim oDee = oList.AddParticipant()
        ' Dee is neither registered nor given a device, so device 5's response in Lab4 belongs to
        ' no participant when the session is added.
        oDee.ID = "u4-id" : oDee.FirstName = "Dee" : oDee.LastName = "Ray" : oDee.Userinfo = "u4"
        Dim oCourseInfo As TTCourseInfo = Repository.CreateCourse(oList).Info
        Dim oCourse As TTCourse = oCourseInfo.OpenCourse
        Dim s = BuildSession(oCourse.MasterList, "Lab4")
        Dim q = CType(s.Questions(0), MultiChoiceQuestion)
        ' Device 5 answers Green, the correct answer.
        q.AddResponse("5", "2", New Date(2024, 3, 1, 10, 0, 9))
        q.Score()
        s.FileName = Repository.SessionDirectory & "Lab4" & Repository.kSessionExt
        oCourseInfo.AddSession(s)
        ' The manual grade of 1.5 is set on Dee's entry in the course's first session before the
        ' device is assigned.
        oCourse(0).GradeEntry("u4-id").SetPointOverride(1.5)

        ' Assigning device 5 succeeds, and Dee's entry keeps the 1.5 override instead of taking
        ' the 2.5 that device 5 earned.
        Assert.True(oCourse.AssignDevice(oCourse.MasterList.FindParticipantByUserID("u4"), "5"))

        Assert.True(oCourse(0).GradeEntry("u4-id").IsOverriden)
        Assert.Equal(1.5, oCourse(0).GradeEntry("u4-id").Score)
    End Sub
End Class
