' Connects the messaging form to the shared response source so that messages typed in the form go
' out through it and feedback coming back is shown in the form. Initialize must run first: it
' hands the form the response source, then attaches one handler per form event and one to the
' source's feedback event. Terminate detaches exactly those handlers before disposing the form, so
' neither side still calls into the other afterwards. SetSession only forwards the session to the
' form.
Option Explicit On 

Module Messaging

    'Event Handlers for Messaging Form
    Public Sub Initialize()

        SolveTor.MessagingForm.MessagingForm.Init(g_oResponseSource)
        AddHandler SolveTor.MessagingForm.MessagingForm.SendSessionMessage, AddressOf SendSessionMessageHandler
        AddHandler SolveTor.MessagingForm.MessagingForm.SendDeviceMessage, AddressOf SendDeviceMessageHandler
        AddHandler SolveTor.MessagingForm.MessagingForm.Closing, AddressOf ClosingHandler
        AddHandler SolveTor.MessagingForm.MessagingForm.Showing, AddressOf ShowingHandler
        AddHandler g_oResponseSource.NewFeedback, AddressOf FeedbackHandler
        AddHandler SolveTor.MessagingForm.MessagingForm.MessagesViewed, AddressOf MessagesViewedHandler

    End Sub

    Public Sub Terminate()

        RemoveHandler SolveTor.MessagingForm.MessagingForm.SendSessionMessage, AddressOf SendSessionMessageHandler
        RemoveHandler SolveTor.MessagingForm.MessagingForm.SendDeviceMessage, AddressOf SendDeviceMessageHandler
        RemoveHandler SolveTor.MessagingForm.MessagingForm.Closing, AddressOf ClosingHandler
        RemoveHandler SolveTor.MessagingForm.MessagingForm.Showing, AddressOf ShowingHandler
        RemoveHandler g_oResponseSource.NewFeedback, AddressOf FeedbackHandler
        RemoveHandler SolveTor.MessagingForm.MessagingForm.MessagesViewed, AddressOf MessagesViewedHandler
        ' Disposed only after every handler is removed, so no event from the form or the response
        ' source reaches these handlers afterwards.
        SolveTor.MessagingForm.MessagingForm.Dispose()

    End Sub

    Public Sub SetSession(ByVal oSession As Lorvonia.TTSessionLibrary.TTSession)

        SolveTor.MessagingForm.MessagingForm.SetSession(oSession)

    End Sub

    Private Sub SendSessionMessageHandler(ByVal sMessage As String)
        ' Outgoing text is passed straight through with no checks, and the same applies to device
        ' messages below.
        g_oResponseSource.SendSessionMessage(sMessage)
    End Sub

    Private Sub SendDeviceMessageHandler(ByVal sDeviceID As String, ByVal sMessage As String)
        g_oResponseSource.SendDeviceMessage(sDeviceID, sMessage)
    End Sub

    Private Sub FeedbackHandler(ByVal sDeviceID As String, ByVal sSource As String, ByVal sMessage As String)

        ' The response source raises device id first, but the form takes the source first. The
        ' arguments are reordered here and stamped with the local time of arrival.
        SolveTor.MessagingForm.MessagingForm.AddFeedback(sSource, sDeviceID, sMessage, Now)

    End Sub

    Private Sub MessagesViewedHandler()

        ' Resets the toolbar button image to its no-feedback state once the user has viewed the
        ' messages.
        m_ofrmMain.tsbMessageWindow.Image = My.Resources.WithoutFeedback

    End Sub

    Private Sub ClosingHandler()

    End Sub

    Private Sub ShowingHandler()

    End Sub

End Module
