Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports ELLEREN
Imports LMSServers
Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' frmLMS against the stand-in LMS servers (stubs/LMSServers), for each LMS with a password sign-in: a wrong
''' password, sign-in, institutions and courses, roster import into the repository; in Sync mode a roster update
''' and a grade export that the LMS stores.
''' </summary>
Public Class LmsTests

    Public Shared ReadOnly Property PasswordLMSs As IEnumerable(Of Object())
        Get
            Return {"Blackboard", "Angel", "Sakai", "Desire2Learn", "Moodle", "Performance Matters"}.Select(Function(k) New Object() {k})
        End Get
    End Property

    ' The repository and the dialog's settings live in the user's folders: fresh ones for this run. The LMS list is
    ' read from the program's folder, which is this folder (the runner, started with -noappdomain, has its own).
    Private Shared ReadOnly Here As String = Path.GetDirectoryName(GetType(LmsTests).Assembly.Location) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Home is filled when the class is first used, and Here is filled before it because shared
    ''' fields initialize in the order they are declared, so Here must stay above Home.
    ''' </summary>
    Private Shared ReadOnly Home As String = NewHome()

    Private Shared Function NewHome() As String
        ' The program's base folder is redirected through a non-public AppDomain property only
        ' when the runtime has that property; otherwise the step is skipped and the base folder
        ' stays as the runner set it.
        Dim setup = GetType(AppDomain).GetProperty("SetupInformationNoCopy", BindingFlags.NonPublic Or BindingFlags.Instance)
        If setup IsNot Nothing Then CType(setup.GetValue(AppDomain.CurrentDomain), AppDomainSetup).ApplicationBase = Here
        ' Each run gets its own folder, e.g. the temp path plus "elleren-tests-" and 32 hex digits
        ' from the GUID, with .config/TTRepository already inside it.
        Dim dir = Path.Combine(Path.GetTempPath(), "elleren-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, ".config", "TTRepository"))
        ' Both variables must point at the new folder before Repository.LoadData runs, so the
        ' repository reads from and writes into this run's folder and not the user's.
        Environment.SetEnvironmentVariable("HOME", dir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(dir, ".config"))
        Repository.LoadData()
        Return dir
    End Function

    Public Sub New()
        ' Reading Home confirms that the shared setup above finished before any test body runs, so
        ' every test works in the temporary folders.
        Assert.NotNull(Home)
    End Sub

    ''' <summary>A server on the shipped store; Moodle's adapter and server share the key that Moodle's adapter holds.</summary>
    Private Shared Function NewServer() As LmsServer
        ' Each test builds its own server from the store file; tests add users, students and
        ' grades to server.Store, and those additions live on that server.
        Dim store = LmsServer.LoadStore(Path.Combine(Here, "store.xml"))
        Return New LmsServer(store, 0, Convert.FromBase64String("PLACEHOLDERKEY00000000=="))
    End Function

    ' All dialogs run on one UI thread with a message loop (Mono's Windows Forms keeps to one); a timer on it answers
    ' message boxes and keeps their texts.
    Private Shared ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' UI relies on Messages already existing, because the timer started in StartUI writes into it;
    ''' keep Messages declared above UI.
    ''' </summary>
    Private Shared ReadOnly UI As SynchronizationContext = StartUI()

    Private Shared Function StartUI() As SynchronizationContext
        Dim ctx As SynchronizationContext = Nothing
        ' The ready event makes StartUI return only after ctx has been set on the new thread;
        ' without it the caller could get Nothing back.
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(
            Sub()
                ' The context is created on the new thread, so RunUI's Post queues work onto this
                ' thread's message loop.
                ctx = New WindowsFormsSynchronizationContext()
                SynchronizationContext.SetSynchronizationContext(ctx)
                ' Message boxes are modal, but their modal loop still pumps this timer's ticks, so
                ' boxes raised in the middle of a script get closed and the script resumes.
                Dim closer As New Windows.Forms.Timer With {.Interval = 50}
                AddHandler closer.Tick,
                    Sub()
                        ' ToList copies the matching forms first, because Close changes
                        ' Application.OpenForms during the loop; the private msgbox_text field is
                        ' read where it exists, and the form's Text is used otherwise.
                        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                            Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                            SyncLock Messages
                                Messages.Add(If(text Is Nothing, box.Text, CStr(text.GetValue(box))))
                            End SyncLock
                            box.Close()
                        Next
                    End Sub
                closer.Start()
                ' Set is called before Application.Run, which blocks; anything posted before the
                ' loop starts waits in the queue.
                ready.Set()
                Application.Run()
            End Sub) With {.IsBackground = True}
        ' Windows Forms needs an STA thread; IsBackground lets the process end even though
        ' Application.Run never returns.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ready.WaitOne()
        Return ctx
    End Function

    ''' <summary>Runs the script on the UI thread; returns the texts of the message boxes it raised.</summary>
    Private Shared Function RunUI(script As Action) As List(Of String)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        SyncLock Messages
            ' Clearing the list before posting means the result holds only the boxes raised by
            ' this script.
            Messages.Clear()
        End SyncLock
        UI.Post(Sub()
                    Try
                        script()
                    Catch ex As Exception
                        ' The exception is kept and rethrown on the test thread by the lock block
                        ' below, so a failed Assert inside the script fails the test with the box
                        ' texts attached.
                        failure = ex
                    Finally
                        done.Set()
                    End Try
                End Sub, Nothing)
        ' The wait lasts two minutes (120000 ms); if it runs out, the test fails while the script
        ' may still be running on the UI thread.
        Assert.True(done.WaitOne(120000), "the dialog did not finish")
        SyncLock Messages
            If failure IsNot Nothing Then Throw New Exception("UI script failed; messages: " & String.Join(" | ", Messages), failure)
            ' A copy is returned under the lock, so ticks that arrive later do not change the
            ' caller's list.
            Return Messages.ToList()
        End SyncLock
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        ' Find searches nested containers too; when no control has the name, index 0 throws
        ' IndexOutOfRangeException, so a renamed control fails the test at this line.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Picks the LMS, types the server address, user name and password and presses Connect.</summary>
    Private Shared Sub SignIn(f As Form, kind As String, server As LmsServer, password As String)
        ' The LMS and address are set only when the selection differs, so a second SignIn on the
        ' same form (wrong password, then the right one) only retypes the credentials; the ?.
        ' yields Nothing when no LMS is selected, which counts as different.
        If Ctl(Of ComboBox)(f, "cboLMS").SelectedItem?.ToString() <> kind Then
            Ctl(Of ComboBox)(f, "cboLMS").SelectedItem = kind
            Ctl(Of TextBox)(f, "txtServerName").Text = server.Url
            ' Desire2Learn first hands out its sign-in type; not LDAP, so user name and password follow.
            If kind = "Desire2Learn" Then Ctl(Of Button)(f, "btnConnect").PerformClick()
        End If
        ' The user name is always "tteacher"; its password in the store is "chalk", as the other
        ' tests pass it.
        Ctl(Of TextBox)(f, "txtUname").Text = "tteacher"
        Ctl(Of TextBox)(f, "txtPwd").Text = password
        Ctl(Of Button)(f, "btnConnect").PerformClick()
    End Sub

    <Theory, MemberData(NameOf(PasswordLMSs))>
    Public Sub Import_WrongPasswordFailsThenSignInImportsACourseRoster(kind As String)
        ' The courses are recorded before the import, so the new course can be found afterwards
        ' with Except.
        Dim before = Repository.Courses.ToList()
        Using server = NewServer()
            Dim courses As List(Of String) = Nothing
            Dim messages = RunUI(
                Sub()
                    Using f As New frmLMS("ParticipantEditor")
                        f.Show()
                        SignIn(f, kind, server, "wrong")
                        ' After the wrong password, the course panel stays hidden.
                        Assert.False(Ctl(Of Panel)(f, "pnlselectcourse").Visible)
                        SignIn(f, kind, server, "chalk")
                        Dim list = Ctl(Of CheckedListBox)(f, "chkCourseImport")
                        courses = list.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToList()
                        ' Only the first course is checked and selected, so the import covers just
                        ' that course.
                        list.SetItemChecked(0, True)
                        list.SelectedIndex = 0
                        Ctl(Of Button)(f, "btnImport").PerformClick()
                    End Using
                End Sub)

            ' For Desire2Learn the login-failure text is the second box recorded, and for the
            ' others the first.
            Assert.Equal(Language.DISPLAYTEXT("LOGIN-FAILED"), messages(If(kind = "Desire2Learn", 1, 0)))
            Assert.Equal({"Biology 101", "Chemistry 102"}, courses)
            ' "<COUNT>" becomes "1" because one course was imported; the success box is the last
            ' one raised.
            Assert.Equal(Replace(Language.DISPLAYTEXT("IMPORT-PARTICIPANT-SUCCESSFUL"), "<COUNT>", "1"), messages.Last())
        End Using

        ' Single throws unless exactly one course was added by the import.
        Dim course = Repository.Courses.Except(before).Single().OpenCourse
        Assert.StartsWith("Biology 101", course.Name)
        ' Angel records the source as "101¶11", and every other LMS records "101".
        Assert.Equal(If(kind = "Angel", "101¶11", "101"), course.LMSSource)
        ' ToDictionary keys the roster by Userinfo and would throw on a duplicate user id.
        Dim roster = course.MasterList.Participants.ToDictionary(Function(p) p.Userinfo)
        Assert.Equal({"ajones", "bsmith"}, roster.Keys.OrderBy(Function(k) k))
        Assert.Equal("Jones", roster("ajones").LastName)
        Assert.Equal("1A2B3C", roster("ajones").Device(0))
        Assert.Equal("4D5E6F", roster("bsmith").Device(0))
    End Sub

    <Theory, MemberData(NameOf(PasswordLMSs))>
    Public Sub Sync_UpdatesTheRosterAndExportsASessionsGrades(kind As String)
        Using server = NewServer()
            ' The course as an import leaves it, and a session in it: Amy answers right, Ben wrong.
            Dim adapter = LMSMangerClass.Instance().GetLMSAdapter(kind)
            Dim d As New LMSDescriptor.LMSDescriptor With {.UserName = "tteacher", .Password = "chalk", .LMSUrl = server.Url}
            Assert.True(adapter.login(d))
            Dim inst = adapter.getInstitutions(d)(0).Name
            ' An LMSCourse's Id holds the name and its Name the id; frmLMS reads them the same crossed way.
            Dim lmsCourse = adapter.GetCourse(d, inst)(0)
            Dim list = adapter.getParticipantList(d, inst, lmsCourse.Name, lmsCourse.Id)
            Dim info = Repository.CreateCourse(list).Info
            Dim s As New TTSession(TTSessionType.DraleZa)
            s.Name = "Quiz " & kind
            s.ApplyParticipantList(info.OpenCourse.MasterList)
            Dim q = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
            q.AddAnswer("Red", eValueType.Incorrect)
            q.AddAnswer("Green", eValueType.Correct)
            ' Device 1A2B3C (ajones in the store) answers "2", the second answer added (Green,
            ' correct); 4D5E6F (bsmith) answers "1" (Red, incorrect).
            q.AddResponse("1A2B3C", "2", Now)
            q.AddResponse("4D5E6F", "1", Now)
            q.Score()
            ' The session file is saved under Home, named "Quiz " plus the LMS, before the course
            ' is given the session.
            Assert.True(Repository.SaveSessionFile(s, s.MetaData, Path.Combine(Home, s.Name)))
            info.AddSession(s)
            Dim course = info.OpenCourse

            ' Meanwhile Cara joins the course in the LMS.
            server.Store.Root.Elements("course").First().Add(New XElement("student", New XAttribute("user", "cbrown")))

            Dim updateMessage As String = Nothing
            Dim messages = RunUI(
                Sub()
                    Using f As New frmLMS("Sync", course)
                        f.Show()
                        SignIn(f, kind, server, "chalk")
                        Ctl(Of Button)(f, "btnUpdateParticipant").PerformClick()
                        ' The label is read right after the first update, which is the one that
                        ' brings cbrown into the roster.
                        updateMessage = Ctl(Of Label)(f, "lblUserMessage").Text
                        Ctl(Of RadioButton)(f, "RDBSession").Checked = True
                        Dim sessions = Ctl(Of CheckedListBox)(f, "chklstboxexportsession")
                        sessions.SetItemChecked(0, True)
                        sessions.SelectedIndex = 0
                        Ctl(Of Button)(f, "btnUpdateParticipant").PerformClick()
                        Ctl(Of Button)(f, "btnExportSession").PerformClick()
                    End Using
                End Sub)

            Assert.Equal(Language.DISPLAYTEXT("Update-Participant-Success"), updateMessage)
            Assert.Contains("cbrown", course.MasterList.Participants.Select(Function(p) p.Userinfo))
            ' "<NOOFCOLUMNS>" becomes "1" because exactly one session was checked, and "<LMSNAME>"
            ' becomes the LMS name.
            Assert.Equal(Replace(Replace(Language.DISPLAYTEXT("EXPORT-SESSION-SUCCESSFUL"), "<NOOFCOLUMNS>", "1"), "<LMSNAME>", kind), messages.Last())
            ' Val parses the leading number of each score, e.g. "2" gives 2.0, and text with no
            ' leading digits gives 0; a user with two grades for the item would make ToDictionary
            ' throw.
            Dim grades = server.Store.Root.Elements("grade").Where(Function(g) g.@item = s.Name).ToDictionary(Function(g) g.@user, Function(g) CDbl(Val(g.@score)))
            Assert.Equal(kind, server.Store.Root.Elements("grade").First().@lms)
            ' Only the order of the two scores is checked, not their exact values; on failure the
            ' message lists the grades.
            Assert.True(grades("ajones") > grades("bsmith"), String.Join(",", grades))
        End Using
    End Sub

    ''' <summary>The course's total points go out for a participant whose user id holds an apostrophe.</summary>
    <Fact>
    Public Sub Sync_ExportsTotalPointsOfAUserIdWithAnApostrophe()
        Using server = NewServer()
            ' The user and their enrolment in the first course are added to the store before
            ' sign-in, so the roster import includes d.o'neil.
            server.Store.Root.Add(New XElement("user", New XAttribute("id", "d.o'neil"), New XAttribute("first", "Dan"),
                                               New XAttribute("last", "O'Neil"), New XAttribute("devices", "7C7C7C")))
            server.Store.Root.Elements("course").First().Add(New XElement("student", New XAttribute("user", "d.o'neil")))
            Dim adapter = LMSMangerClass.Instance().GetLMSAdapter("Blackboard")
            Dim d As New LMSDescriptor.LMSDescriptor With {.UserName = "tteacher", .Password = "chalk", .LMSUrl = server.Url}
            Assert.True(adapter.login(d))
            Dim inst = adapter.getInstitutions(d)(0).Name
            Dim lmsCourse = adapter.GetCourse(d, inst)(0)
            Dim info = Repository.CreateCourse(adapter.getParticipantList(d, inst, lmsCourse.Name, lmsCourse.Id)).Info
            Dim s As New TTSession(TTSessionType.DraleZa) With {.Name = "Quiz Totals"}
            s.ApplyParticipantList(info.OpenCourse.MasterList)
            Dim q = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
            q.AddAnswer("Red", eValueType.Correct)
            q.AddResponse("7C7C7C", "1", Now)
            q.Score()
            Assert.True(Repository.SaveSessionFile(s, s.MetaData, Path.Combine(Home, s.Name)))
            info.AddSession(s)

            Dim total As String = Nothing
            RunUI(Sub()
                      Using f As New frmLMS("Sync", info.OpenCourse)
                          f.Show()
                          ' The total-points text is read on the UI thread; it is both the name of
                          ' the list row and the item the export stores.
                          total = Language.DISPLAYTEXT("TotalPoints")
                          SignIn(f, "Blackboard", server, "chalk")
                          Ctl(Of RadioButton)(f, "RDBSession").Checked = True
                          Dim sessions = Ctl(Of CheckedListBox)(f, "chklstboxexportsession")
                          ' IndexOf returns -1 when no row has the text, and SetItemChecked then
                          ' throws ArgumentOutOfRangeException.
                          Dim i = sessions.Items.Cast(Of Object)().Select(Function(x) x.ToString()).ToList().IndexOf(total)
                          sessions.SetItemChecked(i, True)
                          sessions.SelectedIndex = i
                          Ctl(Of Button)(f, "btnUpdateParticipant").PerformClick()
                          Ctl(Of Button)(f, "btnExportSession").PerformClick()
                      End Using
                  End Sub)
            ' The grade must carry the total-points text as its item and the user id with its
            ' apostrophe intact.
            Assert.Contains(server.Store.Root.Elements("grade"), Function(g) g.@item = total AndAlso g.@user = "d.o'neil")
        End Using
    End Sub

    <Fact>
    Public Sub WebRegistrationTool_AssignsRegisteredDevicesToParticipants()
        ' Cara is on the roster without a device; her device answered in a session, so it is unassigned.
        Dim list As New TTParticipantList With {.Name = "Chemistry 102"}
        list.AddHeader("firstname") : list.AddHeader("lastname") : list.AddHeader("userid")
        ' Cara has no device entry; device 7A7A7A answers, so the course counts one unassigned
        ' device.
        Dim cara = list.AddParticipant()
        cara.FirstName = "Cara" : cara.LastName = "Brown" : cara.Userinfo = "cbrown"
        Dim info = Repository.CreateCourse(list).Info
        Dim s As New TTSession(TTSessionType.DraleZa) With {.Name = "Quiz WRT"}
        s.ApplyParticipantList(info.OpenCourse.MasterList)
        Dim q = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        q.AddAnswer("Red", eValueType.Correct)
        q.AddResponse("7A7A7A", "1", Now)
        Assert.True(Repository.SaveSessionFile(s, s.MetaData, Path.Combine(Home, s.Name)))
        info.AddSession(s)
        Dim course = info.OpenCourse
        Assert.Equal(1, course.Unassigned.Count)

        Using server = NewServer()
            RunUI(Sub()
                      Using f As New frmLMS("Sync", course)
                          f.Show()
                          ' The Web Registration Tool is given only a server address, with no user
                          ' name or password, before Connect.
                          Ctl(Of ComboBox)(f, "cboLMS").SelectedItem = "Web Registration Tool"
                          Ctl(Of TextBox)(f, "txtServerName").Text = server.Url
                          Ctl(Of Button)(f, "btnConnect").PerformClick()
                          Ctl(Of Button)(f, "btnUpdateParticipant").PerformClick()
                      End Using
                  End Sub)
        End Using
        Dim caraNow = course.MasterList.Participants.Single(Function(p) p.Userinfo = "cbrown")
        ' After the update, the unassigned device is Cara's first device.
        Assert.Equal("7A7A7A", caraNow.Device(0))
    End Sub

    ''' <summary>A grade export as the first call of a new adapter goes to the server of the descriptor it is given; the
    ''' session's name holds an ampersand (escaped in the export XML, as the dialog builds it).</summary>
    <Theory, InlineData("Angel"), InlineData("Blackboard"), InlineData("Desire2Learn"), InlineData("Sakai")>
    Public Sub Export_OnANewAdapterStoresTheGradesOnTheDescriptorsServer(kind As String)
        Using server = NewServer()
            Dim adapter = LMSMangerClass.Instance().GetLMSAdapter(kind)
            Dim d As New LMSDescriptor.LMSDescriptor With {.UserName = "tteacher", .Password = "chalk", .LMSUrl = server.Url}
            ' The session's name holds "&amp;" in the attribute, which an XML parser reads as "Q&A
            ' " plus the LMS, the form matched in the store below.
            Dim xml = "<ExportData><courseId>101</courseId><exportobject name=""Q&amp;A " & kind & """ maxscore=""2""></exportobject>" &
                      "<participants><participant userid=""ajones"" score=""2""></participant></participants></ExportData>"

            ' The adapter returns "0" for this export, which the test takes as success.
            Assert.Equal("0", adapter.ExportSessionData(d, xml))
            Dim grade = server.Store.Root.Elements("grade").Single(Function(g) g.@item = "Q&A " & kind)
            Assert.Equal(kind, grade.@lms)
            Assert.Equal("ajones", grade.@user)
        End Using
    End Sub

    ''' <summary>Angel signs in with a password that holds an ampersand and an angle bracket.</summary>
    <Fact>
    Public Sub Angel_SignsInWithAPasswordHoldingMarkupCharacters()
        Using server = NewServer()
            ' The password holds & and <, which XElement escapes in the store's XML.
            server.Store.Root.Add(New XElement("user", New XAttribute("id", "dlee"), New XAttribute("password", "R&D<2>"),
                                               New XAttribute("first", "Dan"), New XAttribute("last", "Lee")))
            Dim d As New LMSDescriptor.LMSDescriptor With {.UserName = "dlee", .Password = "R&D<2>", .LMSUrl = server.Url}
            ' A true login shows the password reached the server unchanged through Angel's
            ' request.
            Assert.True(LMSMangerClass.Instance().GetLMSAdapter("Angel").login(d))
        End Using
    End Sub

End Class
