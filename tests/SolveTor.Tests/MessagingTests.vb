Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports Xunit
Imports Messaging = SolveTor.MessagingForm.MessagingForm

''' <summary>
''' The messaging window as the core drives it: participants' messages show in the history, and
''' the presenter sends to all devices or to one.
''' </summary>
<Collection("ResponseSource")>
Public Class MessagingTests

    ''' <summary>
    ''' The shared fixture of the "ResponseSource" collection. xUnit passes the same instance to
    ''' every test class in that collection, so all of their windows are made on its one window
    ''' thread.
    ''' </summary>
    Private ReadOnly F As ResponseSource

    Public Sub New(ByVal Fixture As ResponseSource)
        F = Fixture
    End Sub

    <Fact>
    Public Sub FeedbackShows_AndThePresenterSendsToAllAndToOneDevice()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim p = s.ParticipantList.AddParticipant()
        p.ID = "S1"
        p.AssignDeviceID("1A2B3C")
        Dim sent As New List(Of String)
        ' Both handlers write to one list. Each entry is prefixed with "all:" or with the device
        ' ID, so a single Assert.Equal checks both the order and the target of the two sends.
        Dim toAll As Messaging.SendSessionMessageEventHandler = Sub(m) sent.Add("all:" & m)
        Dim toOne As Messaging.SendDeviceMessageEventHandler = Sub(d, m) sent.Add(d & ":" & m)
        ' The two events are subscribed through the type, not an instance. The handlers are
        ' removed after F.Run returns; otherwise later tests would still write into this test's
        ' list.
        AddHandler Messaging.SendSessionMessage, toAll
        AddHandler Messaging.SendDeviceMessage, toOne
        ' Every step that touches the window runs on the fixture's thread. Dispose sits in
        ' Finally, so a failed assert still closes the window before the next test opens its own.
        F.Run(Sub()
                  Try
                      Messaging.Init(F.RS)
                      Messaging.SetSession(s)
                      Messaging.Display()
                      ' The window is looked up by name among the open forms. Single fails the
                      ' test if Display opened none, or if an earlier window is still open.
                      Dim frm As Form = Application.OpenForms.OfType(Of Form)().Single(Function(x) x.Name = "frmMessaging")
                      Dim history = QuestionSettingsTests.Find(Of TextBox)(frm, "txtMsgHistory")
                      Dim message = QuestionSettingsTests.Find(Of TextBox)(frm, "txtMessage")
                      Dim recipient = QuestionSettingsTests.Find(Of ComboBox)(frm, "cboRecipient")
                      Dim send = QuestionSettingsTests.Find(Of CYVIRO.TTButton)(frm, "btnSendMsg")
                      Assert.True(Messaging.FormVisible())

                      ' Without a ResponseWare connection nothing can be sent.
                      Assert.False(message.Enabled OrElse recipient.Enabled)

                      ' The feedback comes from the device assigned to S1 above, and the history
                      ' is expected to name the sender by that device ID.
                      Messaging.AddFeedback("1A2B3C", "", "Could you repeat that?", Now)
                      Assert.Contains("Device 1A2B3C says", history.Text)
                      Assert.Contains("Could you repeat that?", history.Text)

                      ' ResponseWare can't be reached here: the controls are enabled as a connection enables them.
                      message.Enabled = True
                      recipient.Enabled = True
                      message.Text = "Quiz in five minutes"
                      send.PerformClick()
                      ' The first send, made before any change to the selection, went to all
                      ' devices. Index 1 is the entry of the device that wrote.
                      recipient.SelectedIndex = 1            ' the device that wrote
                      message.Text = "Yes, page 12"
                      send.PerformClick()

                      Assert.Equal({"all:Quiz in five minutes", "1A2B3C:Yes, page 12"}, sent)
                      Assert.Contains("You said to all devices", history.Text)
                      Assert.Contains("You said to device 1A2B3C", history.Text)
                      ' The presenter's own messages are also stored in the session's feedback
                      ' under ID "P", in the order sent.
                      Assert.Equal({"Quiz in five minutes", "Yes, page 12"}, s.UserFeedBack.Where(Function(x) x.ID = "P").Select(Function(x) x.Message))
                      ' The message box is emptied after each send.
                      Assert.Equal("", message.Text)
                  Finally
                      Messaging.Dispose()
                  End Try
              End Sub)
        RemoveHandler Messaging.SendSessionMessage, toAll
        RemoveHandler Messaging.SendDeviceMessage, toOne
    End Sub

    <Fact>
    Public Sub ASessionsHistoryShowsWhenEachMessageWasSent()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim p = s.ParticipantList.AddParticipant()
        p.ID = "S1"
        p.AssignDeviceID("1A2B3C")
        ' The time is set 95 minutes back, so the times shown must come from the stored feedback
        ' and not from the moment the window opens.
        Dim sentAt As DateTime = Now.AddMinutes(-95)
        s.AddFeedback("1A2B3C", "Could you repeat that?", sentAt)
        ' This second entry uses ID "P", the ID the presenter's messages are stored under in the
        ' first test.
        s.AddFeedback("P", "Yes, page 12", sentAt.AddMinutes(1))
        F.Run(Sub()
                  Try
                      Messaging.Init(F.RS)
                      Messaging.SetSession(s)
                      Messaging.Display()
                      Dim frm As Form = Application.OpenForms.OfType(Of Form)().Single(Function(x) x.Name = "frmMessaging")
                      Dim history = QuestionSettingsTests.Find(Of TextBox)(frm, "txtMsgHistory")
                      ' Each history entry carries its time in parentheses, formatted by
                      ' ToLongTimeString. The expected text is built the same way, so the check
                      ' holds under any culture's time pattern.
                      Assert.Contains("(" & sentAt.ToLongTimeString & "):", history.Text)
                      Assert.Contains("(" & sentAt.AddMinutes(1).ToLongTimeString & "):", history.Text)
                  Finally
                      Messaging.Dispose()
                  End Try
              End Sub)
    End Sub

End Class
