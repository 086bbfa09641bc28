''' <summary>
''' Lets the user sign in to a web-based response source held in oRS, start or restart its session,
''' watch its connection statistics and sign out again. The form swaps between two panels: pnlLogin
''' while oRS is not connected, and pnlWelcome once RWWLogin, the license dialog and RWWStart have
''' all succeeded in that order. Saved values in m_oSettings prefill the fields at construction.
''' Successful logins, the participation options and the proxy checkbox write back into m_oSettings.
''' A timer refreshes signal strength, response time, error rate and user count only while oRS
''' reports a connection.
''' </summary>
Friend Class frmResponseWareWeb

    ''' <summary>
    ''' Response source passed in by the caller and assigned only in the constructor; every login,
    ''' restart, logout and statistics read goes through it.
    ''' </summary>
    Private oRS As TTResponseSource
    ''' <summary>
    ''' Created once in the constructor and reused for every login that needs the agreement shown,
    ''' so its ServerURL is set again before each display.
    ''' </summary>
    Private oRWWLicense As frmRWWLicense

    ''' <summary>
    ''' InitializeComponent must run before SetFormText because SetFormText writes into the
    ''' designer-created controls.
    ''' </summary>
    Public Sub New(ByVal oResponseSources As TTResponseSource)
        oRS = oResponseSources
        Call InitializeComponent()

        SetFormText()

        oRWWLicense = New frmRWWLicense

    End Sub

    ''' <summary>
    ''' A non-empty saved user name is taken to mean the credentials were remembered, so the
    ''' password, event code and chkRememberMe follow it; otherwise all three are blanked. The URL
    ''' goes into both the text box and the label, so the two start in sync.
    ''' </summary>
    Private Sub SetFormText()
        txtURL.Text = m_oSettings.RWWURL
        lblURL.Text = txtURL.Text
        lblName.Text = ""

        If m_oSettings.RWWUsername <> "" Then
            txtUserName.Text = m_oSettings.RWWUsername
            txtPassword.Text = m_oSettings.RWWPassword
            txtEventCode.Text = m_oSettings.RWWSessionID
            chkRememberMe.Checked = True
        Else
            txtUserName.Text = ""
            txtPassword.Text = ""
            txtEventCode.Text = ""
            chkRememberMe.Checked = False
        End If

        chkProxy.Checked = m_oSettings.ProxyInfo.UseProxy

    End Sub

    ''' <summary>
    ''' Passing the label's current visibility flips the mode: a visible label switches to the text
    ''' box, and a visible text box switches back to the label.
    ''' </summary>
    Private Sub btnChangeURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeURL.Click
        ToggleURLLabel(lblURL.Visible)

    End Sub

    ''' <summary>
    ''' True copies the label into txtURL for editing, and False commits the edited text into the
    ''' label. Copying in both directions keeps the hidden control holding the last URL, which
    ''' CheckEnableLogin and Login rely on.
    ''' </summary>
    Private Sub ToggleURLLabel(ByVal bIsLabel As Boolean)
        If bIsLabel = True Then
            txtURL.Text = lblURL.Text
            txtURL.Visible = True
            lblURL.Visible = False
            txtURL.Focus()
        Else
            lblURL.Text = txtURL.Text
            lblURL.Visible = True
            txtURL.Visible = False
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Forces the URL back to label mode, shows the basic-mode flag and login name, and zeroes the
    ''' statistics until the timer refills them. With no session ID, the signal stays at zero and
    ''' None is shown.
    ''' </summary>
    Private Sub ShowLogin()
        ToggleURLLabel(False)
        If oRS.RWWSessionFlags(eSessionFlags.BasicMode) Then
            lblBasic.Text = My.Resources.TrueText
        Else
            lblBasic.Text = My.Resources.FalseText
        End If

        lblSessionID.Text = ""

        'Reset the signal checker
        lblCurConnect.Text = "0"
        lblAvgRespTime.Text = Common.DisplayString(My.Resources.Milliseconds, "0")
        lblErrorRate.Text = Common.DisplayString(My.Resources.Number_Percent, "0")
        ssRWSite.TestSignal = 0

        btnClose.Text = "Close"

        pnlLogin.Visible = False
        btnLogin.Visible = False
        pnlWelcome.Visible = True


        lblName.Text = oRS.RWWLoginName

        If oRS.SessionID <> "" Then
            lblSessionID.Text = oRS.SessionID
            ssRWSite.SetSignal(oRS.RWWStrength)
        Else
            lblSessionID.Text = My.Resources.None
        End If

    End Sub

    Private Sub ShowEventCode()
        pnlLogin.Visible = False
        pnlWelcome.Visible = False

    End Sub

    ''' <summary>
    ''' Maps a result code from RWWLogin, RWWStart or RWWRestart to a resource message; any code not
    ''' listed, Success included, falls to the unknown-error text.
    ''' </summary>
    Private Function LookupError(ByVal iResult As TTResponseSourceCodes) As String
        Select Case iResult
            Case TTResponseSourceCodes.BadURL
                Return My.Resources.RWW_BadURL
            Case TTResponseSourceCodes.EventRequired
                Return My.Resources.RWW_EventRequired
            Case TTResponseSourceCodes.EventOver
                Return My.Resources.RWW_EventOver
            Case TTResponseSourceCodes.EventNotStarted
                Return My.Resources.RWW_EventNotStarted
            Case TTResponseSourceCodes.EventInvalid
                Return My.Resources.RWW_EventInvalid
            Case TTResponseSourceCodes.EventUnlicensed
                Return My.Resources.RWW_EventUnlicensed
            Case TTResponseSourceCodes.LoginInvalid
                Return My.Resources.RWW_LoginInvalid
            Case TTResponseSourceCodes.LoginDisabled
                Return My.Resources.RWW_LoginDisabled
            Case TTResponseSourceCodes.LoginNoHost
                Return My.Resources.RWW_LoginNoHost
            Case TTResponseSourceCodes.AccountDisabled
                Return My.Resources.RWW_AccountDisabled
            Case TTResponseSourceCodes.AccountNotLicensed
                Return My.Resources.RWW_AccountNotLicensed
            Case TTResponseSourceCodes.NoResponseSources
                Return My.Resources.CommFailure
            Case Else
                Return My.Resources.UnknownError
        End Select

    End Function

    ''' <summary>
    ''' Re-run after every edit of the URL, user name or password and after every option click. The
    ''' URL check reads whichever control is on screen, so an empty visible label blocks login even
    ''' if the hidden box has text. Choosing neither participation option both disables login and
    ''' shows the prompt in lblError, while choosing either one clears lblError.
    ''' </summary>
    Private Sub CheckEnableLogin()
        Dim bLoginEnabled As Boolean = True

        If txtURL.Visible = True Then
            If txtURL.Text = "" Then
                bLoginEnabled = False
            End If
        Else
            If lblURL.Text = "" Then
                bLoginEnabled = False
            End If
        End If

        If txtUserName.Text = "" Then
            bLoginEnabled = False
        End If

        If txtPassword.Text = "" Then
            bLoginEnabled = False
        End If

        If optAllowGuests.Checked = False _
        AndAlso optForceLogin.Checked = False Then
            bLoginEnabled = False
            lblError.Text = My.Resources.RWW_SelectPartOpt
        Else
            lblError.Text = ""
        End If

        btnLogin.Enabled = bLoginEnabled

    End Sub

    ''' <summary>
    ''' Three gated steps: RWWLogin checks the credentials, the license dialog appears when the user
    ''' name is not in the stored agreement, and RWWStart begins the session. A failure or a
    ''' cancelled dialog stops before the next step. MustLogin is set first so both server calls see
    ''' the current option, and the view switches and settings are saved only after every step
    ''' succeeds.
    ''' </summary>
    Private Sub Login()
        Dim iResult As TTResponseSourceCodes

        oRS.RWWSessionFlags(eSessionFlags.MustLogin) = optForceLogin.Checked
        iResult = oRS.RWWLogin(txtURL.Text, txtUserName.Text, txtPassword.Text, txtEventCode.Text)

        If iResult <> TTResponseSourceCodes.Success Then
            CYVIRO.DradaVan.ShowForm(LookupError(iResult), MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Exit Sub
        End If

        ' Acceptance stores only the current user name, so signing in as a different user shows
        ' the dialog again. Example: Agreement holds userA; logging in as userB shows the dialog
        ' and, on acceptance, Agreement becomes userB.
        If m_oSettings.Agreement = Nothing OrElse m_oSettings.Agreement.Contains(txtUserName.Text) = False Then
            oRWWLicense.ServerURL = txtURL.Text
            If oRWWLicense.ShowDialog = DialogResult.Cancel Then
                lblError.Text = ""
                Exit Sub
            Else
                m_oSettings.Agreement = txtUserName.Text
            End If
        End If

        iResult = oRS.RWWStart(txtURL.Text, txtUserName.Text, txtPassword.Text, txtEventCode.Text)
        If iResult <> TTResponseSourceCodes.Success Then
            CYVIRO.DradaVan.ShowForm(LookupError(iResult), MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Exit Sub
        End If

        pnlLogin.Visible = False
        btnLogin.Visible = False

        Call ShowLogin()

        lblURL.Text = txtURL.Text
        txtURL.Visible = False
        lblError.Text = ""
        ' The URL is saved either way. Only the user name, password and event code depend on
        ' chkRememberMe, and clearing them makes SetFormText start blank next time.
        If chkRememberMe.Checked Then
            m_oSettings.RWWUsername = txtUserName.Text
            m_oSettings.RWWPassword = txtPassword.Text
            m_oSettings.RWWSessionID = txtEventCode.Text
            m_oSettings.RWWURL = txtURL.Text
        Else
            m_oSettings.RWWUsername = ""
            m_oSettings.RWWPassword = ""
            m_oSettings.RWWSessionID = ""
            m_oSettings.RWWURL = txtURL.Text
        End If

    End Sub

    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        ' Trimming rewrites the text boxes, which raises TextChanged and re-runs CheckEnableLogin
        ' before Login reads the values.
        txtUserName.Text = Trim(txtUserName.Text)
        txtPassword.Text = Trim(txtPassword.Text)
        Call Login()

    End Sub

    ''' <summary>
    ''' The panel and button stay disabled during the RWWRestart call so it cannot be triggered
    ''' again meanwhile, and both are re-enabled whatever the result. The statistics are zeroed
    ''' first only when a connection exists.
    ''' </summary>
    Private Sub btnGenerateID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenerateID.Click
        Dim iResult As TTResponseSourceCodes
        pnlWelcome.Enabled = False
        btnGenerateID.Enabled = False

        If oRS.RWWConnected Then
            lblSessionID.Text = My.Resources.None

            'Reset the signal checker
            lblSessionID.Text = ""
            lblCurConnect.Text = "0"
            lblAvgRespTime.Text = Common.DisplayString(My.Resources.Milliseconds, "0")
            lblErrorRate.Text = Common.DisplayString(My.Resources.Number_Percent, "0")
            ssRWSite.TestSignal = 0
        End If

        oRS.RWWSessionFlags(eSessionFlags.MustLogin) = optForceLogin.Checked
        iResult = oRS.RWWRestart()

        ' On success the new session ID fills the label; on failure the label is left empty and
        ' the mapped error is shown.
        If iResult = TTResponseSourceCodes.Success Then
            lblSessionID.Text = oRS.SessionID
        Else
            CYVIRO.DradaVan.ShowForm(LookupError(iResult), MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        End If

        btnGenerateID.Enabled = True
        pnlWelcome.Enabled = True
    End Sub

    ''' <summary>
    ''' Stops the session, returns to the login panel and restores the participation option from
    ''' m_oSettings; a saved value matching neither option clears both and makes lblError visible.
    ''' The login button's state is then worked out inline instead of through CheckEnableLogin, and
    ''' here a URL in either the box or the label is accepted.
    ''' </summary>
    Private Sub btnLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogout.Click
        pnlWelcome.Enabled = False
        oRS.RWWStop()

        pnlWelcome.Visible = False
        pnlLogin.Visible = True
        btnLogin.Visible = True
        btnClose.Text = "Cancel"
        pnlWelcome.Enabled = True

        If m_oSettings.GuestAccounts = ITTResponseSourceSettings.GuestAccountType.AllowGuests Then
            lblError.Visible = False
            optAllowGuests.Checked = True
            optForceLogin.Checked = False
        ElseIf m_oSettings.GuestAccounts = ITTResponseSourceSettings.GuestAccountType.DontAllowGuests Then
            lblError.Visible = False
            optAllowGuests.Checked = False
            optForceLogin.Checked = True
        Else
            lblError.Visible = True
            optAllowGuests.Checked = False
            optForceLogin.Checked = False
        End If

        If txtUserName.Text <> "" AndAlso txtPassword.Text <> "" Then
            If optAllowGuests.Checked = True OrElse optForceLogin.Checked = True Then
                If txtURL.Text <> "" OrElse lblURL.Text <> "" Then
                    btnLogin.Enabled = True
                    Exit Sub
                End If
            End If
        End If
        btnLogin.Enabled = False

    End Sub

    ''' <summary>
    ''' Error rate is read errors over reads as a percentage, and zero reads leave it at 0; for
    ''' example, 3 errors in 200 reads gives 1.5, shown as 1.50. CInt rounds the average read time
    ''' to whole milliseconds.
    ''' </summary>
    Private Sub tmrUpdateSignalStrength_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdateSignalStrength.Tick
        If oRS.RWWConnected Then
            Dim dErrorRate As Double = 0
            If oRS.RWWReadCount <> 0 Then
                dErrorRate = (oRS.RWWReadErrors / oRS.RWWReadCount) * 100
            End If
            ssRWSite.SetSignal(oRS.RWWStrength)
            lblAvgRespTime.Text = Common.DisplayString(My.Resources.Milliseconds, CStr(CInt(oRS.RWWAvgReadTime)))
            lblErrorRate.Text = Common.DisplayString(My.Resources.Number_Percent, FormatNumber(dErrorRate, 2))
            lblCurConnect.Text = CStr(oRS.RWWUserCount)
        End If

    End Sub

    ''' <summary>
    ''' The event-code field is shown on every load. If no session is live, the saved guest setting
    ''' preselects an option (neither when it matches neither) and login enablement is computed;
    ''' otherwise the welcome view opens directly.
    ''' </summary>
    Private Sub frmResponseWareWeb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblEventCode.Visible = True
        txtEventCode.Visible = True
        lblOptional.Visible = True
        lblEventWhat.Visible = False

        If oRS.RWWConnected = False Then
            pnlWelcome.Visible = False
            pnlLogin.Visible = True
            btnLogin.Visible = True

            If m_oSettings.GuestAccounts = ITTResponseSourceSettings.GuestAccountType.AllowGuests Then
                optAllowGuests.Checked = True
            ElseIf m_oSettings.GuestAccounts = ITTResponseSourceSettings.GuestAccountType.DontAllowGuests Then
                optForceLogin.Checked = True
            End If

            Call CheckEnableLogin()
        Else
            Call ShowLogin()
        End If
        txtUserName.Select()

    End Sub

    Private Sub LoginTextBoxes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged, txtPassword.TextChanged, txtURL.TextChanged
        CheckEnableLogin()
    End Sub

    ''' <summary>
    ''' The choice is written to m_oSettings only when the option ends up checked.
    ''' </summary>
    Private Sub optAllowGuests_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAllowGuests.Click
        CheckEnableLogin()
        If optAllowGuests.Checked Then
            m_oSettings.GuestAccounts = ITTResponseSourceSettings.GuestAccountType.AllowGuests
        End If
    End Sub

    ''' <summary>
    ''' As with optAllowGuests, the setting is written only when this option ends up checked.
    ''' </summary>
    Private Sub optForceLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optForceLogin.Click
        CheckEnableLogin()
        If optForceLogin.Checked Then
            m_oSettings.GuestAccounts = ITTResponseSourceSettings.GuestAccountType.DontAllowGuests
        End If
    End Sub


    ''' <summary>
    ''' The proxy choice is written to m_oSettings at once, not at login, and btnProxy is enabled
    ''' only while the box is checked.
    ''' </summary>
    Private Sub chkProxy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkProxy.CheckedChanged
        If chkProxy.Checked = True Then
            btnProxy.Enabled = True
            m_oSettings.ProxyInfo.UseProxy = True
        Else
            btnProxy.Enabled = False
            m_oSettings.ProxyInfo.UseProxy = False
        End If
    End Sub

    ''' <summary>
    ''' A form shown with ShowDialog is not disposed on close, so it is disposed explicitly after
    ''' the dialog returns.
    ''' </summary>
    Private Sub btnProxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProxy.Click
        Dim ofrmProxySettings As New frmProxySettings
        ofrmProxySettings.ShowDialog()
        ofrmProxySettings.Dispose()
    End Sub
End Class
