Namespace TPLoginInfo
Public Module LoginInfo

    ''' <summary>
    ''' Form for displaying current login info.
    ''' </summary>

    Private oLoginInfo As frmLoginInfo


    Public Sub UpdateLoginInfo()
        ' A form the user closed is disposed, so a new one is built; the channel manager is
        ' assigned only at creation.
        If oLoginInfo Is Nothing OrElse oLoginInfo.IsDisposed Then
            oLoginInfo = New frmLoginInfo
            oLoginInfo.oChannelManager = ResponseDevices.ChannelManager
        End If

        ' A Nothing value skips its assignment, so the form keeps its earlier text.
        Dim sChannels = ResponseDevices.Channels
        Dim sSession = ResponseDevices.Session

        If sChannels IsNot Nothing Then
            oLoginInfo.ChannelIDs = sChannels
        End If

        If sSession IsNot Nothing Then
            oLoginInfo.SessionID = sSession
        End If

        oLoginInfo.UsingIR = ResponseDevices.UsingIR
        oLoginInfo.UsingSimulated = ResponseDevices.Simulated


    End Sub

    Public Property TopMost() As Boolean
        Get
            ' With no form yet, reports True.
            If oLoginInfo Is Nothing Then
                Return True
            Else
                Return oLoginInfo.TopMost
            End If
        End Get
        Set(ByVal value As Boolean)
            If oLoginInfo IsNot Nothing Then oLoginInfo.TopMost = value
        End Set
    End Property

    Public Sub BringToFront()
        If oLoginInfo Is Nothing Then Exit Sub
    End Sub


    Public Sub DisplayLoginInfo()
        UpdateLoginInfo()

        ' workaround for Y-offset problems for docked frmLoginInfo
        If oLoginInfo.IsDocked AndAlso m_ofrmMain.WindowState = FormWindowState.Minimized Then
            oLoginInfo.Top = 0
            oLoginInfo.Left = 0
        End If
        oLoginInfo.Visible = True
    End Sub

    Public Sub HideLoginInfo()
        ' Refreshes the values, and creates the form if none exists, even just to hide it.
        UpdateLoginInfo()
        oLoginInfo.Visible = False
    End Sub

    Public ReadOnly Property IsDocked() As Boolean
        Get
            If oLoginInfo Is Nothing OrElse oLoginInfo.IsDisposed Then Return False
            Return oLoginInfo.IsDocked
        End Get
    End Property

    ''' <summary>
    ''' Docks the Login Info Control.
    ''' </summary>
    Public Sub Dock()
        If oLoginInfo Is Nothing Then Exit Sub

        oLoginInfo.PerformDock()
    End Sub


    Public Sub Undock()
        If oLoginInfo Is Nothing Then Exit Sub
        oLoginInfo.Undock()
    End Sub


    Public Sub Destroy()
        ' Disposes the form, then drops the reference. The next update builds a new form. No Close
        ' here: its FormClosing would turn off the stored DisplayConnectionInfo setting.
        If oLoginInfo IsNot Nothing AndAlso Not oLoginInfo.IsDisposed Then
            oLoginInfo.Dispose()
        End If
        oLoginInfo = Nothing
    End Sub


End Module
End Namespace
