Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports SolveTor
Imports Xunit

''' <summary>
''' Real-time registration: each participant presses the key of the row that shows their name, and
''' the device that pressed it is assigned to them.
''' </summary>
<Collection("ResponseSource")>
Public Class RegistrationTests

    Private ReadOnly F As ResponseSource

    Public Sub New(ByVal Fixture As ResponseSource)
        F = Fixture
    End Sub

    <Fact>
    Public Sub OpenRegistration_KeysAssignDevicesToTheParticipantsOnTheShownPage()
        Dim list As New TTParticipantList With {.Name = "Period 1"}
        For i = 1 To 12
            Dim p = list.AddParticipant()
            p.ID = "S" & i
            p.FirstName = "First" & i
            p.LastName = "Last" & i
        Next
        F.Run(Sub()
                  F.RS.UseSimulated = True
                  Using frm As New frmRegistration(list, F.RS)
                      Dim started As TTPollingObject = Nothing
                      Dim ended As Boolean = False
                      AddHandler frm.StartPolling, Sub(o) started = o
                      AddHandler frm.EndPolling, Sub() ended = True
                      frm.Show()
                      QuestionSettingsTests.Find(Of CYVIRO.TTButton)(frm, "btnPoll").PerformClick()
                      Assert.Same(frm, started)
                      Assert.True(frm.IsPolling)

                      ' The host hands each key press of the open poll to the polling object.
                      Dim po As TTPollingObject = frm
                      po.Response("Simulated", "001A2B3C", "3")
                      po.Response("Simulated", "00FF07", "0")
                      Assert.Equal("1A2B3C", list.Participants(2).AssignedDeviceID)
                      Assert.Equal("FF07", list.Participants(9).AssignedDeviceID)

                      ' The second page holds participants 11 and 12; a key with no name on its row is ignored.
                      QuestionSettingsTests.Find(Of CYVIRO.TTButton)(frm, "btnForward").PerformClick()
                      po.Response("Simulated", "4D5E6F", "2")
                      po.Response("Simulated", "777777", "5")
                      Assert.Equal("4D5E6F", list.Participants(11).AssignedDeviceID)
                      Assert.Equal("4D5E6F", QuestionSettingsTests.Find(Of DataGridView)(frm, "dgvRegistration").Rows(1).Cells(3).Value)
                      Assert.DoesNotContain(list.Participants, Function(p) p.AssignedDeviceID = "777777")

                      frm.Close()
                      Assert.True(ended)
                  End Using
                  F.RS.UseSimulated = False
              End Sub)
    End Sub

End Class

''' <summary>The prompt the core shows before a session with unsaved responses is closed.</summary>
<Collection("ResponseSource")>
Public Class UnsavedSessionTests

    Private ReadOnly F As ResponseSource

    Public Sub New(ByVal Fixture As ResponseSource)
        F = Fixture
    End Sub

    <Fact>
    Public Sub AnswersYesWhenSaveIsClicked()
        F.Run(Sub()
                  Using frm As New frmUnsavedSession()
                      AddHandler frm.Shown, Sub() QuestionSettingsTests.Find(Of CYVIRO.TTButton)(frm, "btnSave").PerformClick()
                      Assert.Equal(DialogResult.Yes, frm.ShowDialog())
                  End Using
              End Sub)
    End Sub

End Class
