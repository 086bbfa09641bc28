Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Xml
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' Participant lists, leaderboards, teams and demographics.
''' </summary>
Public Class ParticipantTests

    ''' <summary>
    ''' Three named participants on devices 7, 8 and 9, in teams Red (Ann, Bob) and Blue (Cy).
    ''' </summary>
    Friend Shared Function BuildList() As TTParticipantList
        ' Device "007" is registered for Ann, and the tests later find her as "7". Bob is found as
        ' "0008", so device IDs are matched without regard to leading zeros.
        Dim l As New TTParticipantList()
        l.Name = "Class A"
        l.AddHeader(TTParticipantList.kFirstName)
        l.AddHeader(TTParticipantList.kLastName)
        l.AddHeader(TTParticipantList.kUserID)
        ' The True argument makes Team a team header, as the later checks on Header("Team").Team
        ' show, rather than a plain group.
        Dim team = l.AddGroupHeader("Team", True)
        team.AddChoice("Red") : team.AddChoice("Blue")
        For Each p In {({"Ann", "Lee", "u1", "007", "Red"}), ({"Bob", "Kim", "u2", "8", "Red"}), ({"Cy", "Fox", "u3", "9", "Blue"})}
            Dim oPart = l.AddParticipant()
            oPart.ID = p(2) & "-id"
            oPart.FirstName = p(0)
            oPart.LastName = p(1)
            oPart.Userinfo = p(2)
            ' Register and AssignDeviceID both get the device, so each participant is tied to that
            ' device both when the list is loaded and when it is applied to a session.
            oPart.Register(p(3))
            oPart.AssignDeviceID(p(3))
            oPart.Header("Team") = p(4)
        Next
        Return l
    End Function

    <Fact>
    Public Sub ParticipantList_SavesLoadsAndFindsByDevice()
        Dim ms As New MemoryStream()
        ' The Using block disposes the writer, which flushes its output into the stream before the
        ' stream is rewound and read.
        Using w = XmlWriter.Create(ms)
            BuildList().Save(w)
        End Using
        ms.Position = 0
        Dim l As New TTParticipantList()
        Assert.True(l.Load(ms))

        Assert.Equal("Class A", l.Name)
        Assert.Equal(3, l.Count)
        Assert.Equal("Bob", l.Participants("0008").FirstName)
        Assert.Equal("7", l.Participants("7").AssignedDeviceID)
        ' User IDs are matched without regard to case, so "U3" finds the participant whose
        ' Userinfo is "u3".
        Assert.Equal("Fox", l.FindParticipantByUserID("U3").LastName)
        Assert.Equal("Ann", l.FindParticipantByID("u1-id").FirstName)
        Assert.Equal("Blue", l.Participants("9").Header("Team"))
        Assert.True(l.Header("Team").Team)
        Assert.True(l.Header("firstname").Standard)
        Assert.False(l.Header("Team").Standard)
        Assert.Equal(2, l.Header("Team").ChoiceCount)
        ' No participant has device 10, and the lookup returns Nothing instead of throwing.
        Assert.Null(l.Participants("10"))
    End Sub

    <Fact>
    Public Sub ParticipantList_LoadFromXmlWithoutAList_ReturnsFalse()
        Dim l As New TTParticipantList()
        ' Load runs on a task with a ten-second limit, so if it loops past the end of the input
        ' without finding the element, the test fails instead of hanging the run.
        Dim t = Task.Run(Function() l.Load(XmlReader.Create(New StringReader("<course><name>A</name></course>")), "participantlist"))
        Assert.True(t.Wait(10000), "Load never returned")
        Assert.False(t.Result)
    End Sub

    <Fact>
    Public Sub ParticipantList_LoadWithAMalformedGuid_KeepsTheUsersCulture()
        Dim oldCulture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Dim l As New TTParticipantList()
            ' Load must let the FormatException from the bad guid escape and still leave the
            ' caller's de-DE culture in place.
            Assert.Throws(Of FormatException)(Function() l.Load(XmlReader.Create(New StringReader("<participantlist><guid>not-a-guid</guid></participantlist>"))))
            Assert.Equal("de-DE", Thread.CurrentThread.CurrentCulture.Name)
        Finally
            Thread.CurrentThread.CurrentCulture = oldCulture
        End Try
    End Sub

    <Fact>
    Public Sub ParticipantList_WithoutASession_HasDemographicsFromItsGroupHeaders()
        Dim l As New TTParticipantList()
        Assert.False(l.HasDemographics)

        ' A file that names a group and a team twice loads each as one header with all its options.
        Assert.True(l.Load(XmlReader.Create(New StringReader("<participantlist><headers>" &
            "<group><name>Year</name><options><option>1</option></options></group>" &
            "<group><name>Year</name><options><option>2</option></options></group>" &
            "<team><name>Team</name><options><option>Red</option></options></team>" &
            "<team><name>Team</name><options><option>Blue</option></options></team>" &
            "</headers></participantlist>"))))
        ' The two Year entries and the two Team entries merge, so each header collects the options
        ' from both of its occurrences, in file order.
        Assert.Equal(3, l.HeaderCount)
        Assert.Equal({"1", "2"}, {l.Header("Year")(0), l.Header("Year")(1)})
        Assert.Equal({"Red", "Blue"}, {l.Header("Team")(0), l.Header("Team")(1)})
        Assert.True(l.HasDemographics)
    End Sub

    <Fact>
    Public Sub SessionList_AddsParticipantsForDevicesItKnowsOrKnewBefore()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim l = s.ParticipantList
        ' "05" and "5" name the same device, so the second call returns the existing participant
        ' instead of adding one.
        Dim oPart = l.CheckAddParticipant("05")
        Assert.Same(oPart, l.CheckAddParticipant("5"))
        ' Clear drops the participant, and the next call for device 5 creates a new object, so the
        ' list again holds exactly one.
        l.Clear()
        Dim oAgain = l.CheckAddParticipant("5")
        Assert.NotSame(oPart, oAgain)
        Assert.Same(oAgain, l.Participants("5"))
        Assert.Equal(1, l.Count)

        ' AddResponder ties the new responder to a participant the list now finds under device 7.
        Dim r = s.AddResponder("7", "Ann", "Lee", "u1")
        Dim oMatched = l.Participants("7")
        ' Passing True adds a second participant for the responder even though one already
        ' matched. The responder moves to it, the old one keeps no responder, and the count
        ' becomes 3: devices 5, the old 7 and the new 7.
        Dim oForced = l.AddParticipant(r, True)
        Assert.NotSame(oMatched, oForced)
        Assert.Same(oForced, r.Participant)
        Assert.Null(oMatched.Responder)
        Assert.Equal(3, l.Count)
    End Sub

    ''' <summary>
    ''' A session with the list applied: Ann and Cy answer right (2.5 points), Bob wrong.
    ''' </summary>
    Private Shared Function ScoredSession() As TTSession
        ' Device 10 is not in the list, so the session adds a participant for it and the list
        ' grows to four. Devices 7, 9 and 10 answer Green and get 2.5 each. Device 8 answers Red
        ' and gets 0.
        Dim s As New TTSession(TTSessionType.DraleZa)
        s.ApplyParticipantList(BuildList())
        Dim q = ScoringTests.MakeMC(s, "Color?")
        q.ScoringInfo.Correct = 2.5
        q.AddResponse("7", "2", ScoringTests.T0)
        q.AddResponse("8", "1", ScoringTests.T0)
        q.AddResponse("9", "2", ScoringTests.T0)
        q.AddResponse("10", "2", ScoringTests.T0)
        q.Score()
        Return s
    End Function

    <Fact>
    Public Sub Leaderboards_RankParticipantsAndTeamsByPoints()
        Dim s = ScoredSession()
        Assert.Equal(4, s.ParticipantList.Count)
        Assert.Equal("Lee, Ann", s.ParticipantList.Participants("7").DisplayName)

        ' Three participants tie at 2.5, so only the points are fixed for the top two places. The
        ' name shown for device 10 falls back to "10" because it has no user ID.
        Dim p = s.GetParticipantLeaderboard(2, eParticipantDisplay.UserID)
        Assert.Equal(2, p.Results.Count)
        Assert.Equal(2.5, p(0).Count)
        Assert.Contains(p(0).Name, {"u1", "u3", "10"})
        Assert.Equal(2.5, p(1).Count)
        Assert.Contains("9", s.GetParticipantLeaderboard(4, eParticipantDisplay.Device).GetAnswers())
        Dim all = s.GetParticipantLeaderboard(4, eParticipantDisplay.LastFirst)
        Assert.Equal("Kim, Bob", all(3).Name)
        Assert.Equal(0, all(3).Count)

        ' Team scores are averages: Blue has only Cy, so 2.5. Red has Ann at 2.5 and Bob at 0, so
        ' (2.5 + 0) / 2 = 1.25. Device 10 belongs to no team and counts for neither.
        Dim t = s.GetTeamLeaderboard(0)
        Assert.Equal({"Blue", "Red"}, t.GetAnswers())
        Assert.Equal({2.5, 1.25}, t.GetCounts())
        Assert.Equal("Blue", s.SortTeamsByScore()(0).TeamName)
        Assert.Equal("7", s.GetTeamMVP(5, eParticipantDisplay.Device).Results.Find(Function(r) r.SecondaryName = "Red").Name)
        Assert.Equal(2, s.BuildTeams()("Red").ParticipantCount)
        ' The Red team keeps list order, so Bob, who was added after Ann, is its second member.
        Assert.Same(s.ParticipantList.Participants("8"), s.BuildTeams()("Red")(1))
    End Sub

    <Fact>
    Public Sub Leaderboards_OfAnAnonymisedQuestion_ListNoOne()
        Dim q = ScoredSession().Question(0)
        ' Once the question is anonymous, its leaderboards name no one, even though its responses
        ' were already scored.
        q.MakeAnonymous()
        Assert.Empty(q.GetParticipantLeaderboard(5, eParticipantDisplay.Device).Results)
        Assert.Empty(q.GetFastestResponderResults(5, False, eParticipantDisplay.Device).Results)
    End Sub

    <Fact>
    Public Sub Demographics_SplitResultsByGroup()
        Dim s = ScoredSession()
        Dim demos = s.BuildDemographics()
        Dim team = Assert.Single(demos)
        Assert.Equal("Team (Participant List)", team.DisplayName)
        Dim q = s.Question(0)
        ' The Red group holds Ann, who picked Green, and Bob, who picked Red. That gives counts of
        ' 1, 1 and 0 over Red, Green and Blue, with one of them correct.
        Dim red = q.GetResults(team.GetGroup("Red"))
        Assert.Equal({1.0, 1.0, 0.0}, red.GetCounts())
        Assert.Equal(1, red.TotalCorrect)
        Assert.Equal({0.0, 1.0, 0.0}, q.GetResults(team.GetGroup("Blue")).GetCounts())
    End Sub

End Class
