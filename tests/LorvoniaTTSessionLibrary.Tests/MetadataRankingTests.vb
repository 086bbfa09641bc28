Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' Gradebook metadata (Metadata.xml) and ranking data save and load.
''' </summary>
Public Class MetadataRankingTests

    <Fact>
    Public Sub Metadata_SaveFileAndLoadFileKeepTheGradebook()
        ' Builds a session from the three-person list plus a fourth participant, u4, who has no
        ' device, and scores one question worth 2.5 points. Ann on device 7 answers Green and gets
        ' 2.5. Bob on device 8 answers Red and gets 0.
        Dim s As New TTSession(TTSessionType.DraleZa)
        s.ApplyParticipantList(ParticipantTests.BuildList())
        s.ParticipantList.AddParticipant().ID = "u4-id"     ' no device
        Dim q = ScoringTests.MakeMC(s, "Color?")
        q.ScoringInfo.Correct = 2.5
        q.AddResponse("7", "2", ScoringTests.T0)
        q.AddResponse("8", "1", ScoringTests.T0)
        q.Score()

        Dim m As New TTSessionMetaData()
        ' Update fills the metadata from the session, including the question count and one grade
        ' entry per participant. The later checks rely on it for u1, u2 and the device-less u4.
        m.Update(s)
        m.Description = "first"
        m.Tags.Add("quiz")
        m("file") = "list.tpzx"
        m.AttendancePoints = 1.5
        m.AttendanceThreshold = 0.25
        ' The test expects TotalPoints to read back as 41.5, which is this override of 40 plus the
        ' 1.5 attendance points set above.
        m.OverrideMaxPoints(40)
        ' This override replaces Bob's scored 0, so u2 must load back with 7.5.
        m.GradeEntry("u2-id").SetPointOverride(7.5)

        Dim file = Path.GetTempFileName()
        Dim loaded As New TTSessionMetaData()
        Dim oldCulture = Thread.CurrentThread.CurrentCulture
        ' The culture is switched inside Try so that the Finally block can restore it and delete
        ' the temp file even when an assertion fails. fr-FR uses a comma as its decimal separator,
        ' so 1.5, 0.25 and 2.5 must be written and read in a culture-independent form to survive
        ' the round trip.
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-FR")
            m.SaveFile(file)
            Using fs = IO.File.OpenRead(file)
                Assert.True(loaded.LoadFile(fs))
            End Using
            ' SaveFile and LoadFile must leave the caller's culture as it was.
            Assert.Equal("fr-FR", Thread.CurrentThread.CurrentCulture.Name)
        Finally
            Thread.CurrentThread.CurrentCulture = oldCulture
            IO.File.Delete(file)
        End Try

        Assert.Equal(m.RepositoryGUID, loaded.RepositoryGUID)
        Assert.Equal(TTSessionType.DraleZa, loaded.SessionType)
        ' Both dates are compared with the sortable "s" format, which stops at whole seconds, so
        ' any finer precision lost in the file does not fail the test.
        Assert.Equal(m.DateCreated.ToString("s"), loaded.DateCreated.ToString("s"))
        Assert.Equal("first", loaded.Description)
        Assert.Equal({"quiz"}, loaded.Tags)
        Assert.Equal("list.tpzx", loaded("file"))
        Assert.Equal(1, loaded.QuestionCount)
        Assert.Equal(1.5, loaded.AttendancePoints)
        Assert.Equal(0.25, loaded.AttendanceThreshold)
        Assert.True(loaded.IsOverriden)
        Assert.Equal(41.5, loaded.TotalPoints)
        Assert.Equal(m.GradeEntryCount, loaded.GradeEntryCount)
        Assert.Equal(2.5, loaded.GradeEntry("u1-id").Score)
        Assert.Equal(7.5, loaded.GradeEntry("u2-id").Score)
        ' The loaded entry is found again by device 7, so the device link of each grade entry is
        ' saved as well.
        Assert.Same(loaded.GradeEntry("u1-id"), loaded.FindGradeEntryByDeviceID("7"))
        Assert.NotNull(loaded.GradeEntry("u4-id"))
        Assert.Equal(m.AveragePoints, loaded.AveragePoints)
        ' A freshly loaded gradebook counts as unchanged.
        Assert.False(loaded.IsDirty)
    End Sub

    <Fact>
    Public Sub Metadata_SaveFileThatFails_ThrowsAndKeepsTheUsersCulture()
        Dim m As New TTSessionMetaData()
        Dim oldCulture = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("fr-FR")
            ' The folder named by a new Guid does not exist, so the save fails with an IOException
            ' or a subclass of it.
            Assert.ThrowsAny(Of IOException)(Sub() m.SaveFile(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "Metadata.xml")))
            Dim oPart = New TTParticipantList().AddParticipant()
            ' The framework's XmlWriter rejects this character with an ArgumentException by
            ' default. That gives a second kind of failure, one that happens while the XML is
            ' being written rather than when the file is opened.
            oPart.ID = "u" & ChrW(11) & "1"     ' a vertical tab, which XML can't hold
            m.AddGradeEntry(oPart)
            Assert.ThrowsAny(Of ArgumentException)(Sub() m.SaveFile(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")))
            ' Neither failed save may leave fr-FR replaced by whatever culture SaveFile uses
            ' inside.
            Assert.Equal("fr-FR", Thread.CurrentThread.CurrentCulture.Name)
        Finally
            Thread.CurrentThread.CurrentCulture = oldCulture
        End Try
    End Sub

    <Fact>
    Public Sub Ranking_SaveTextAndLoadTextKeepItemsAndQuestions()
        ' The three numbers are X, Y and Z, as the checks below read them back. Pears gets no
        ' coordinates, and its Z is expected to load back as 1.0.
        Dim a As New TTRankingItem("Apples", 1.5, 2, 3)
        Dim b As New TTRankingItem("Pears")
        ' The data is built with Nothing as its first argument, yet its ID must still round-trip.
        ' The second axis name, "Price", is the one expected to come back as YAxis.
        Dim data As New TTRankingData(Nothing, New List(Of TTRankingItem) From {a, b},
                                      New List(Of TTRankingQuestionInfo) From {New TTRankingQuestionInfo("Q1", 1, a, b)},
                                      {"Taste", "Price"})

        Dim loaded = New TTRankingData().LoadText(data.SaveText())
        Assert.Equal(data.ID, loaded.ID)
        Assert.Equal("Price", loaded.YAxis)
        Assert.Equal({"Apples", "Pears"}, loaded.Items.ConvertAll(Function(i) i.Name))
        Assert.Equal(a.ID, loaded.Items(0).ID)
        Assert.Equal({1.5, 2.0, 3.0}, {loaded.Items(0).X, loaded.Items(0).Y, loaded.Items(0).Z})
        Assert.Equal(1.0, loaded.Items(1).Z)
        Dim lq = Assert.Single(loaded.Questions)
        Assert.Equal(1, lq.Criteria)
        ' The question saved a reference to Pears, and after loading it points at the very object
        ' in the loaded item list, not at a copy.
        Assert.Same(loaded.Items(1), lq.SecondItem)
        Assert.True(loaded.IsPaired)

        ' The shared SaveText and LoadText work on a bare item list, without any ranking data
        ' around it.
        Dim items = TTRankingItem.LoadText(TTRankingItem.SaveText(New List(Of TTRankingItem) From {a}))
        Assert.Equal("Apples", Assert.Single(items).Name)
        Assert.Equal(1.5, items(0).X)
    End Sub

End Class
