' Drives the LMS connection dialog from choosing an LMS through sign-in to showing either the
' course import panel or the participant update panel. btnConnect_Click routes by the selected LMS
' name: ordinary LMS entries log in with typed credentials, the Web Registration Tool entry logs
' in with only a server address, and the two browser-based entries first query the adapter for
' their sign-in method and may sign in through an embedded browser whose Navigated handler
' captures the credentials. Every successful path ends in Afterauthentication, which binds
' institutions and picks the next panel. Form-level state shared across these handlers includes
' oDescriptor, objILMSService, strparameters, checkauthentication, _flag_d2l_auth, _CurrentLMS and
' selected_institute, so the order of clicks and navigations matters.
Imports System.Xml.XPath
Imports ELLEREN.LMSDescriptor
Imports D2L.Extensibility.AuthSdk
Imports System.Web.Script.Serialization
Imports System.Net

Partial Public Class frmLMS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles both first sign-in and the later confirmation click. While the button reads
    ''' "connect" and no sign-in has succeeded, it authenticates. After that, the same click just
    ''' opens the next panel for the institution already chosen.
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As System.Object, _
ByVal e As System.EventArgs) Handles btnConnect.Click

        Dim ex As LMSException

        Try
            If cboLMS.SelectedItem Is Nothing Then
                Exit Sub
            End If

            ' checkauthentication is set by Afterauthentication and cleared when no institution or
            ' course is found. With several institutions, the user picks one and presses Connect
            ' again, which lands in the Else branch below.
            If btnConnect.Text.ToLower = "connect" And checkauthentication = False Then


                ' The adapter chosen here is kept in objILMSService and later serves GetLDAPData
                ' and GetCourse.
                objILMSService = objLMSMangerClass.GetLMSAdapter(cboLMS.SelectedItem.ToString)
                ' oDescriptor is the settings entry picked in cboLMS_SelectedIndexChanged. The
                ' typed values overwrite its credentials and URL before any login call.
                If Not oDescriptor Is Nothing Then
                    oDescriptor.UserName = txtUname.Text.Trim.ToString
                    oDescriptor.Password = txtPwd.Text.Trim
                    oDescriptor.LMSUrl = help.AdjustServerName(txtServerName.Text.Trim())
                End If

                ' Any LMS other than the three names tested here takes the plain credential login.
                If Not (cboLMS.SelectedItem.ToString = "Web Registration Tool") And Not (cboLMS.SelectedItem.ToString = "Desire2Learn") And Not (cboLMS.SelectedItem.ToString = "Canvas") Then

                    If LoginToServer(oDescriptor) Then
                        'User is valid

                        'bind the Logic of check authentication in sub after authentication 
                        'bind  Institute
                        Afterauthentication()
                    Else
                        'User is not valid
                        txtPwd.Text = ""
                        MsgBox(Language.DISPLAYTEXT("LOGIN-FAILED"), MsgBoxStyle.Critical, "DraleZa")

                        'Enable All Control
                        EnableDisableControlsWhilelogin(True)
                    End If

                    'Sync Dec 2010
                ElseIf cboLMS.SelectedItem.ToString = "Web Registration Tool" Then

                    'Connect to Webreg and Populate 
                    Dim chk As Boolean
                    ' The Web Registration Tool path needs both unassigned and master participant
                    ' lists to be non-empty. Otherwise it stops before disabling any controls.
                    If oCourse.Unassigned.Count = 0 Then
                        MsgBox("DraleZa does not have sufficient information to connect to the Web Registration Tool.  Please add participant information and/or valid sessions and try again.", MsgBoxStyle.Critical, "DraleZa")
                        Exit Sub
                    End If

                    If oCourse.MasterList.Count = 0 Then
                        MsgBox("DraleZa does not have sufficient information to connect to the Web Registration Tool.  Please add participant information and/or valid sessions and try again.", MsgBoxStyle.Critical, "DraleZa")
                        Exit Sub
                    End If


                    'Disable All Control
                    EnableDisableControlsWhilelogin_WRT(False)

                    ' Only the trimmed server name is passed in; this path has no username or
                    ' password.
                    chk = LoginToServer_WRT(Trim(txtServerName.Text))

                    If chk = True Then
                        ' Login info is saved with an empty username and institution for this
                        ' path.
                        help.SaveLoginInfo(cboLMS.SelectedItem.ToString(), "", txtServerName.Text.Trim(), "", chkRemInfo.Checked.ToString)
                        'bind  Institute
                        ShowUpdateParticipantPanel()
                        ' Unlike the Sync Else branch below, the session radio button stays
                        ' disabled after a fresh Web Registration Tool connection.
                        RDBSession.Enabled = False
                    Else
                        'User is not valid
                        txtPwd.Text = ""
                        MsgBox(Language.DISPLAYTEXT("LOGIN-FAILED-WRT"), MsgBoxStyle.Critical, "DraleZa")
                    End If

                    'Enable All Control
                    EnableDisableControlsWhilelogin_WRT(True)


                ElseIf (cboLMS.SelectedItem.ToString = "Desire2Learn") Or (cboLMS.SelectedItem.ToString = "Canvas") Then
                    'Desire2Learn AND CANVAS Tab
                    'Popup
                    If _flag_d2l_auth = False Then

                        'D2L OAuth 2.0
                        strparameters = objILMSService.GetLDAPData(oDescriptor)

                        ' The adapter's reply decides the outcome. "Y" continues, "I" shows the
                        ' unable-to-connect text, "C" shows the incorrect-info text, and "F" or
                        ' any other value shows the login-failed text.
                        If strparameters("values") = "Y" Then
                            ' An LDAP type sends sign-in through the embedded browser. Any other
                            ' type falls back to typed credentials.
                            If UCase(strparameters("type")) = "LDAP" Then
                                'Protocol prrameters has been defined in backend.
                                'Disable All Control
                                EnableDisableControlsWhilelogin_WRT(False)

                                'As LDAP is existed for given D2l Tenent, empty username field which has been fetched from Database, so that it can be get from Auth window.
                                pnlLogin.Hide()
                                pnlAltLogin.Visible = True
                                pnlAltLogin.BringToFront()
                                ' The browser panel takes the same top-left position used by the
                                ' other panels.
                                pnlAltLogin.Location = New Point(12, 12)
                                oDescriptor.ChkLDAP = True
                                ' _CurrentLMS selects which branch browserAltLogin_Navigated runs
                                ' for each page load.
                                _CurrentLMS = cboLMS.SelectedItem.ToString

                                'BrowserLogin() will navigate to Auth Url Specified in DB
                                BrowserLogin()
                            Else
                                'In which case have to get cookies based  login method.
                                _flag_d2l_auth = True
                                ' Setting _flag_d2l_auth makes the next Connect click skip
                                ' GetLDAPData and call LoginToServer with the typed username and
                                ' password. Typing in any field re-enables Connect through
                                ' ControlsTextChanged.
                                oDescriptor.ChkLDAP = False
                                txtUname.Enabled = True
                                txtPwd.Enabled = True
                                btnConnect.Enabled = False
                                MsgBox(Language.DISPLAYTEXT("NO-LDAP"), MsgBoxStyle.Information, "DraleZa")
                            End If
                        ElseIf strparameters("values") = "I" Then
                            MsgBox(Language.DISPLAYTEXT("LMSServices-UnableConnect"), MsgBoxStyle.Critical, "DraleZa")
                        ElseIf strparameters("values") = "C" Then
                            MsgBox(Language.DISPLAYTEXT("LDAP-INCORRECT-INFO"), MsgBoxStyle.Critical, "DraleZa")
                        ElseIf strparameters("values") = "F" Then
                            MsgBox(Language.DISPLAYTEXT("LOGIN-FAILED"), MsgBoxStyle.Critical, "DraleZa")
                        Else
                            MsgBox(Language.DISPLAYTEXT("LOGIN-FAILED"), MsgBoxStyle.Critical, "DraleZa")
                        End If

                    Else

                        ' Reached only on the second click after the non-LDAP fallback above.
                        If LoginToServer(oDescriptor) Then
                            'bind the Logic of check authentication in sub after authentication 
                            'bind  Institute
                            Afterauthentication()
                        Else
                            'User is not valid
                            txtPwd.Text = ""
                            MsgBox(Language.DISPLAYTEXT("LOGIN-FAILED"), MsgBoxStyle.Critical, "DraleZa")
                            'Enable All Control
                            EnableDisableControlsWhilelogin(True)
                        End If

                    End If

                End If
            Else
                ' Sync callers go to the participant update panel with sessions selectable. Other
                ' callers go to course import.
                If CallFrom.Trim() = "Sync".Trim() Then
                    ShowUpdateParticipantPanel()
                    RDBSession.Enabled = True
                Else
                    ShowImportPanel()
                End If
                ' Saves the institution captured in Afterauthentication, not a value re-read from
                ' cboInstitution.
                help.SaveLoginInfo(cboLMS.SelectedItem.ToString(), txtUname.Text.Trim(), txtServerName.Text.Trim(), selected_institute.ToString(), chkRemInfo.Checked.ToString)
            End If
            ' Back and Cancel are re-enabled on every path that did not throw.
            BtnBack.Enabled = True
            btnCancel.Enabled = True
        Catch ex

            ' Only LMSException is caught, because ex is declared with that type. The control set
            ' restored depends on whether the Web Registration Tool path was running, and the
            ' password box is cleared.
            If Not (cboLMS.SelectedItem.ToString = "Web Registration Tool") Then
                EnableDisableControlsWhilelogin(True)
            Else
                EnableDisableControlsWhilelogin_WRT(True)
            End If
            txtPwd.Text = ""
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try
    End Sub
    ''' <summary>
    ''' Ends the loading state that browserAltLogin_Navigated starts, once the page has finished
    ''' loading.
    ''' </summary>
    Private Sub browserAltLogin_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles browserAltLogin.DocumentCompleted

        loadImage.Visible = False

        btnaltloginback.Enabled = True
        btnaltloginCancel.Enabled = True

        'This code is to set zoom level for the browser

        'First: Get the instance of underlying ActiveX control used by the WebBrower control
        Dim ax As Object = Nothing
        ' ExecWB is reached through late binding on the underlying ActiveX object. The
        ' optical-zoom command with 70 sets the page to 70 percent without prompting the user.
        ax = browserAltLogin.ActiveXInstance

        'The WebBrowser control uses webbrowser.dll (a wrapper around IE) and IE interop happens through control-specific interface
        'When you try to perform the .net language interop on the webbrowser instance, you have to get the control-specific instance first.
        'This does not happen automatically at run time. Thus the underlined method of .net language interop fails.

        'Use Latebinding to escape the call failure due to certain non-COM compatible things in InterfaceBased programming.
        'ExecWB is a WebBrowserCo-class method
        ax.ExecWB(Exec.OLECMDID_OPTICAL_ZOOM, ExecOpt.OLECMDEXECOPT_DONTPROMPTUSER, 70, IntPtr.Zero)
    End Sub
    ''' <summary>
    ''' Runs after each navigation of the sign-in browser. It shows the loading image and locks Back
    ''' and Cancel until DocumentCompleted fires, then inspects the new address to advance sign-in.
    ''' </summary>
    Private Sub browserAltLogin_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles browserAltLogin.Navigated
        Try
            loadImage.BringToFront()
            loadImage.Visible = True
            btnaltloginback.Enabled = False
            btnaltloginCancel.Enabled = False

            Dim thisURI As Uri = browserAltLogin.Url
            If _CurrentLMS = "Desire2Learn" Then
                ' A page whose address contains the configured matchingurl is sent on to the
                ' form-level uri, the auth page. The callback address is recognised by the x_c
                ' marker instead.
                If thisURI.ToString.Contains(strparameters("matchingurl").ToString) Then
                    'First code block is to show D2L auth page.
                    browserAltLogin.Navigate(uri.ToString)
                ElseIf thisURI.ToString.Contains("x_c") Then
                    ' Second code block is to retrieve UserID & UserKey from querystring and pass them to LoginToServer(oDescriptor)
                    Dim d2ldescriptor As HostSpec = New HostSpec("https", strparameters("portaladdress").ToString, CType(strparameters("port").ToString, Integer))

                    ' The AuthSdk app context builds the user context from the callback URL and a
                    ' host spec made from the portaladdress and port values in strparameters,
                    ' always with https.
                    Dim capturedContext As ID2LUserContext = appContext.CreateUserContext(thisURI, d2ldescriptor)

                    If capturedContext IsNot Nothing Then
                        Dim properties As UserContextProperties = capturedContext.SaveUserContextProperties
                        d2l_userid = properties.UserId
                        d2l_userkey = properties.UserKey

                        ' Both the user id and the user key must be non-empty. They are then
                        ' stored as the descriptor's username and password for the rest of the
                        ' session.
                        If d2l_userid <> "" And d2l_userkey <> "" Then
                            'Logged on user

                            oDescriptor.UserName = d2l_userid.Trim.ToString

                            oDescriptor.Password = d2l_userkey.Trim.ToString

                            'bind the Logic of check authentication in sub after authentication 
                            'bind  Institute
                            Afterauthentication()
                        End If
                    End If
                End If
            ElseIf _CurrentLMS = "Canvas" Then
                ' This entry uses an authorization-code redirect; any address containing "code" is
                ' treated as the redirect.
                If thisURI.ToString.Contains("code") Then
                    Dim strurl As String = thisURI.ToString
                    ' Splitting at "?" leaves the query string in arrsplit(1). For example, a
                    ' redirect ending in ?code=abc gives "code=abc", which is appended unchanged
                    ' to the token request.
                    Dim arrsplit() As String = strurl.Split(New Char() {"?"c})
                    ' The token address joins redirecturi, "/" and tokenurl. The client id,
                    ' redirect uri and client secret from strparameters are added as query
                    ' parameters, followed by the captured code query.
                    Dim authgrandurl As String = strparameters("redirecturi").ToString & "/" & strparameters("tokenurl").ToString & _
                    "?client_id=" & strparameters("clientid").ToString & "&redirect_uri=" & strparameters("redirecturi").ToString & "&client_secret=" & strparameters("clientsecret").ToString & "&" & arrsplit(1)

                    ' The request is a POST with form content type, HTTP 1.1, no keep-alive and no
                    ' 100-continue handshake. All parameters travel in the URL.
                    Dim httpWebRequest As HttpWebRequest = CType(HttpWebRequest.Create(authgrandurl), HttpWebRequest)

                    httpWebRequest.Method = "POST"
                    httpWebRequest.ContentType = "application/x-www-form-urlencoded"
                    httpWebRequest.ProtocolVersion = HttpVersion.Version11
                    httpWebRequest.KeepAlive = False
                    httpWebRequest.ServicePoint.Expect100Continue = False
                    Dim webresp As WebResponse = httpWebRequest.GetResponse
                    Try

                        Dim respStream As IO.Stream = webresp.GetResponseStream()
                        Dim sr As IO.StreamReader = New IO.StreamReader(respStream)

                        Dim jsonResponse As String = sr.ReadToEnd()

                        Dim jss As JavaScriptSerializer = New JavaScriptSerializer()
                        Dim returndata As ReturnData = jss.Deserialize(Of ReturnData)(jsonResponse)

                        If Not returndata Is Nothing Then
                            ' The JSON reply is mapped onto ReturnData. The element at index 1 of
                            ' user.Values becomes the username, and access_token becomes the
                            ' password.
                            oDescriptor.UserName = returndata.user.Values(1).ToString

                            oDescriptor.Password = returndata.access_token.ToString

                            ' With credentials in oDescriptor, sign-in continues exactly as for
                            ' the typed-credential paths.
                            Afterauthentication()
                        Else
                            loadImage.Visible = False
                        End If

                        'Clean Up 
                        respStream.Close()
                    Finally
                        ' The Finally block closes the response even when reading or deserializing
                        ' fails. The outer Catch then only hides the loading image.
                        webresp.Close()
                    End Try
                End If

            End If

        Catch ex As Exception
            ' Any failure during navigation handling is absorbed here. Only the loading image is
            ' hidden, and the Back and Cancel buttons stay disabled.
            loadImage.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Marks the session as authenticated and binds institutions, then chooses the next step from
    ''' the count. With none, it returns to the login panel and clears authentication. With exactly
    ''' one, it opens the next panel at once. With more, it waits for the user to pick one and press
    ''' Connect again.
    ''' </summary>
    Private Sub Afterauthentication()
        'IMPORT CODE
        checkauthentication = True
        Dim int_inst_count As Integer = BindInstitute()
        If int_inst_count > 0 Then
            selected_institute = cboInstitution.SelectedItem.ToString
            ' Login info is saved as soon as at least one institution exists, using whichever
            ' institution the combo has selected at this moment.
            help.SaveLoginInfo(cboLMS.SelectedItem.ToString(), txtUname.Text.Trim(), txtServerName.Text.Trim(), selected_institute.ToString, chkRemInfo.Checked.ToString)
            ' For example, a count of 1 moves straight on. A count of 3 leaves the combo enabled
            ' for a choice, and btnConnect_Click's Else branch finishes the flow.
            If int_inst_count = 1 Then
                selected_institute = cboInstitution.SelectedItem.ToString
                If CallFrom.Trim() = "Sync".Trim() Then
                    ShowUpdateParticipantPanel()
                    RDBSession.Enabled = True
                Else
                    ShowImportPanel()
                End If
            Else
                ' Connect is re-enabled so the second click can confirm the chosen institution.
                cboInstitution.Enabled = True
                btnConnect.Enabled = True
            End If
        Else

            'New I2a browser
            BrowserToLogin()

            'User is not valid
            txtPwd.Text = ""
            MsgBox(Language.DISPLAYTEXT("NO-INSTITUTE-NAME"), MsgBoxStyle.Critical, "DraleZa")

            'Enable All Control
            EnableDisableControlsWhilelogin(True)
            ' Clearing the flag means the next Connect click performs a fresh login rather than
            ' opening a panel.
            checkauthentication = False
        End If
    End Sub
    ''' <summary>
    ''' Switches back from the browser sign-in panel to the credential login panel, hiding and
    ''' sending the browser panel behind it.
    ''' </summary>
    Public Sub BrowserToLogin()

        'New I2a browser
        pnlLogin.Show()
        pnlLogin.Visible = True
        pnlLogin.BringToFront()
        pnlAltLogin.Hide()
        pnlAltLogin.Visible = False
        pnlAltLogin.SendToBack()

    End Sub

    ''' <summary>
    ''' Shows the participant update panel at the fixed position and size shared with the import
    ''' panel. It sets the dialog's accept button, title and message for the selected LMS, and
    ''' leaves update-list selected by default.
    ''' </summary>
    Public Sub ShowUpdateParticipantPanel()

        ' Desire2Learn and Canvas may have signed in through the browser panel or, without
        ' LDAP, through the login panel; both are hidden.
        pnlLogin.Hide()
        pnlAltLogin.Hide()


        PnlUpdateParticipantList.Visible = True
        PnlUpdateParticipantList.BringToFront()
        PnlUpdateParticipantList.Location = New Point(12, 12)
        PnlUpdateParticipantList.Size = New Point(488, 320)
        Me.AcceptButton = btnUpdateParticipant
        If cboLMS.SelectedItem.ToString() <> "Web Registration Tool" Then
            Me.Text = "Update with Integration"
        Else
            Me.Text = "Connect to Integration"
        End If

        RDBUpdateList.Checked = True
        lblUserMessage.TextAlign = ContentAlignment.TopLeft
        ' The localized message carries a <LMSNAME> placeholder, which is replaced with the
        ' selected LMS entry text.
        lblUserMessage.Text = Replace(Language.DISPLAYTEXT("UPDATE-PARTICIPANT"), "<LMSNAME>", cboLMS.SelectedItem.ToString())
        BtnBack.Visible = True
        BtnUpdateCancel.Visible = True
        btnUpdateParticipant.Visible = True
        ' UpdatePart records that the dialog is now in update mode.
        UpdatePart = True
        RDBUpdateList.Focus()
        SetTabPnlUpdateParticipantList()
    End Sub
    ''' <summary>
    ''' Binds courses for the selected institution before revealing the import panel. Import starts
    ''' disabled, and Select All starts unchecked.
    ''' </summary>
    Public Sub ShowImportPanel()
        BindCourse()
        ' Blocks the form's thread for three seconds after course binding and before the panel
        ' switch.
        Threading.Thread.Sleep(3000)

        ' Desire2Learn and Canvas may have signed in through the browser panel or, without
        ' LDAP, through the login panel; both are hidden.
        pnlLogin.Hide()
        pnlAltLogin.Hide()
        pnlselectcourse.BringToFront()
        Me.Text = "Import Participant List"
        pnlselectcourse.Location = New Point(12, 12)
        pnlselectcourse.Size = New Point(488, 320)
        Me.AcceptButton = btnImport
        pnlselectcourse.Visible = True
        btnImport.Enabled = False
        BtnImportCancel.Visible = True
        btnImport.Visible = True
        btnImportback.Visible = True
        chkSelectDeselctAll.Checked = False
        settaborder(pnlselectcourse)
    End Sub
    ''' <summary>
    ''' Fills cboLMS from the LMS settings XML. Index 0 is a placeholder, and each following index i
    ''' matches arrlst(i - 1) in file order. The Web Registration Tool entry is appended last, and
    ''' only for Sync callers.
    ''' </summary>
    Private Sub BindLMS()

        'Function LMSXMLParser
        Dim i As Integer
        Dim LMSData As LMSDescriptor.LMSDescriptor
        Dim ex As LMSException

        Try

            ' arrlst is kept at form level because cboLMS_SelectedIndexChanged later looks
            ' descriptors up in it by name.
            arrlst = XmlPars.XmlParseforLMS(help.GetXMlPathforLMSSetting)

            cboLMS.Items.Add("--  Please Select LMS  --")

            ' The loop runs from 1 to Count, so an empty list adds nothing beyond the placeholder.
            For i = 1 To arrlst.Count

                LMSData = New LMSDescriptor.LMSDescriptor()
                LMSData = CType((arrlst)(i - 1), LMSDescriptor.LMSDescriptor)

                cboLMS.Items.Add(LMSData.LmsName)


            Next
            If CallFrom.Trim() = "Sync".Trim() Then
                cboLMS.Items.Add("Web Registration Tool".ToString)

            End If

            ' Selecting the placeholder raises cboLMS_SelectedIndexChanged, which disables and
            ' empties the server, username and password boxes.
            cboLMS.SelectedIndex = 0

        Catch ex

            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
ByVal e As System.EventArgs) Handles btnCancel.Click, btnaltloginCancel.Click

        ' Setting DialogResult on a form shown with ShowDialog closes it with Cancel. The same
        ' handler serves the browser panel's Cancel button.
        Me.DialogResult = DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Loads the descriptor for the chosen LMS, resets the fields for that LMS type and recomputes
    ''' Connect. Choosing the placeholder instead disables and empties the three text boxes.
    ''' </summary>
    Private Sub cboLMS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLMS.SelectedIndexChanged
        Try
            If Not cboLMS.SelectedIndex = 0 Then
                'Added For SYNC

                If Not cboLMS.SelectedItem.ToString = "Web Registration Tool" Then
                    ' Single requires exactly one descriptor whose LmsName matches the selected
                    ' text. The same lookup is repeated on the next line to read LMSService.
                    oDescriptor = (From m As LMSDescriptor.LMSDescriptor In arrlst Where m.LmsName = cboLMS.SelectedItem.ToString).Single()

                    Dim strService As String = (From m As LMSDescriptor.LMSDescriptor In arrlst Where m.LmsName = cboLMS.SelectedItem.ToString).Single.LMSService

                    ' An entry with no service configured is rejected with a warning.
                    If (strService = "" Or String.IsNullOrEmpty(strService) = True) Then
                        MsgBox(Language.DISPLAYTEXT("LMS-NOT-INTEGRATED"), MsgBoxStyle.Exclamation, "DraleZa")
                        ' Setting the index back to 0 raises this handler again, which takes the
                        ' placeholder branch and clears the fields.
                        cboLMS.SelectedIndex = 0
                    End If

                    ' The two browser-based entries use the server-only Connect rule and keep
                    ' username and password disabled until the adapter reply decides otherwise.
                    If (cboLMS.SelectedItem.ToString = "Desire2Learn" Or cboLMS.SelectedItem.ToString = "Canvas") Then
                        EnableConnect_WRT()
                        ResetControls_WRT()
                    Else
                        EnableConnect()
                        ResetControls()
                    End If

                Else

                    ' The Web Registration Tool entry has no descriptor in arrlst, so a fixed
                    ' server address is filled in. ResetControls_WRT below keeps it for this
                    ' entry.
                    txtServerName.Text = "http://webreg.example/".ToString

                    EnableConnect_WRT()
                    ResetControls_WRT()

                End If

                ' flagUpdate is cleared just before the check, so this call leaves Update enabled
                ' and the cancel button labelled Cancel.
                flagUpdate = False
                CheckUpdateParticipatntStatus()

            Else
                txtServerName.Enabled = False
                txtUname.Enabled = False
                txtPwd.Enabled = False
                txtServerName.Text = ""
                txtUname.Text = ""
                txtPwd.Text = ""

            End If

        Catch ex As LMSException

            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
        End Try



    End Sub
    ''' <summary>
    ''' Sets the update buttons from flagUpdate. When set, Update is disabled and the cancel button
    ''' becomes Close.
    ''' </summary>
    Private Sub CheckUpdateParticipatntStatus()
        If flagUpdate = True Then

            btnUpdateParticipant.Enabled = False
            BtnUpdateCancel.Text = "Close"

        Else

            btnUpdateParticipant.Enabled = True
            BtnUpdateCancel.Text = "Cancel"

        End If
    End Sub

    ''' <summary>
    ''' Reapplies the Connect rule for the current LMS on every edit. It uses the server-only rule
    ''' for the browser-based entries, and EnableConnect for every other entry, which itself applies
    ''' the server-only rule to the Web Registration Tool.
    ''' </summary>
    Private Sub ControlsTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName.TextChanged, txtUname.TextChanged, txtPwd.TextChanged
        'This function calls the Enable Connect() everytime any of the LMS settings
        'controls undergo any change in their text. This is important as the connect
        'button is tied to the values entered in these controls.

        'Added for SYNC
        If Not cboLMS.SelectedItem.ToString = "Web Registration Tool" Then
            If (cboLMS.SelectedItem.ToString = "Desire2Learn" Or cboLMS.SelectedItem.ToString = "Canvas") Then
                EnableConnect_WRT()
            Else
                EnableConnect()
            End If

        Else
            EnableConnect()
        End If

    End Sub

    ''' <summary>
    ''' In VB, comparing a String with Nothing treats Nothing as empty, so each test is true only
    ''' for non-empty text. For example, server and username filled with an empty password leave
    ''' Connect disabled.
    ''' </summary>
    Private Sub EnableConnect()
        'The connect button should not be enabled unless all the LMS settings
        'have been provided with some value.
        If cboLMS.SelectedIndex > 0 Then
            If cboLMS.SelectedItem.ToString = "Web Registration Tool" Then
                ' The Web Registration Tool needs only the server address.
                btnConnect.Enabled = txtServerName.Text <> Nothing
            Else
                btnConnect.Enabled = (txtUname.Text <> Nothing) AndAlso (txtPwd.Text <> Nothing) AndAlso (txtServerName.Text <> Nothing)
            End If
        Else
            btnConnect.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Applies the server-only rule whatever LMS is selected. Any non-placeholder entry with a
    ''' non-empty server name enables Connect.
    ''' </summary>
    Private Sub EnableConnect_WRT()
        'Created for SYNC
        'Connect button should only be enabled if server name is entered
        If cboLMS.SelectedIndex > 0 Then
            btnConnect.Enabled = txtServerName.Text <> Nothing
        Else
            btnConnect.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clears all credential fields and the institution list for an ordinary LMS and enables them
    ''' for typing.
    ''' </summary>
    Private Sub ResetControls()
        'Resets frmLMS's controls to 'empty' values OTHER than Connect button.
        'Increases user flexibility
        txtServerName.Text = ""
        txtServerName.Enabled = True
        txtUname.Text = ""
        txtPwd.Text = ""
        cboInstitution.Items.Clear()
        txtUname.Enabled = True
        txtPwd.Enabled = True
        chkRemInfo.Enabled = True
    End Sub
    ''' <summary>
    ''' Clears and disables username and password for entries whose credentials come from the
    ''' browser, the adapter reply or, for the Web Registration Tool, no login at all.
    ''' </summary>
    Private Sub ResetControls_WRT()
        'Resets frmLMS's controls to 'empty' values OTHER than Connect button.
        'Increases user flexibility
        txtUname.Text = ""
        txtPwd.Text = ""
        ' The server name is cleared only for the browser-based entries. The Web Registration Tool
        ' keeps the preset address set just before this call.
        If (cboLMS.SelectedItem.ToString = "Desire2Learn" Or cboLMS.SelectedItem.ToString = "Canvas") Then
            txtServerName.Text = ""
        End If
        cboInstitution.Items.Clear()
        txtUname.Enabled = False
        txtPwd.Enabled = False
        txtServerName.Enabled = True
        chkRemInfo.Enabled = True
    End Sub
    ''' <summary>
    ''' Restores remembered settings into the login panel. Fields are filled only after the LMS is
    ''' selected, because selecting raises cboLMS_SelectedIndexChanged, whose reset would otherwise
    ''' wipe them.
    ''' </summary>
    Private Sub GetUserInfo()

        Try

            Dim userObj As New LMSDescriptor.LMSDescriptor()

            ' Whatever help.GetUserInfo returns replaces the freshly created descriptor. Nothing
            ' means no saved settings, handled by the Else below.
            userObj = help.GetUserInfo()

            If Not userObj Is Nothing Then
                Try
                    'Fill LMS settings form from registry file
                    txtServerName.Enabled = True
                    txtUname.Enabled = True
                    txtPwd.Enabled = True

                    If userObj.ChkRemInfo = True Then
                        ' This assignment triggers the LMS change handler, which resets the text
                        ' boxes and clears cboInstitution before the values below are written.
                        cboLMS.SelectedItem = userObj.LmsName
                        If userObj.LmsName = "Web Registration Tool" Then
                            txtUname.Text = ""
                        ElseIf userObj.LmsName = "Desire2Learn" Or userObj.LmsName = "Canvas" Then
                            txtUname.Text = ""
                            btnConnect.Enabled = True
                        Else
                            ' Only ordinary LMS entries restore a username. The password is never
                            ' restored, so EnableConnect keeps Connect disabled until it is typed.
                            txtUname.Text = userObj.UserName
                            btnConnect.Enabled = False
                        End If

                        cboInstitution.Items.Add(userObj.InstitutionName)
                        cboInstitution.SelectedItem = userObj.InstitutionName

                        'isntitution already stored in user obj.
                        'Populting session dropdown already been taken care

                        If CallFrom.Trim() = "ParticipantEditor".Trim() And userObj.LmsName = "Web Registration Tool" Then
                            ' A Participant Editor caller with a saved Web Registration Tool login
                            ' gets every field locked and Remember unchecked, and the saved server
                            ' address is not restored.
                            chkRemInfo.Checked = False
                            txtServerName.Enabled = False
                            txtUname.Enabled = False
                            txtPwd.Enabled = False
                            btnConnect.Enabled = False
                        Else
                            ' Writing the server text fires ControlsTextChanged, which recomputes
                            ' Connect for the restored LMS.
                            txtServerName.Text = userObj.LMSUrl
                            chkRemInfo.Checked = True
                        End If

                    Else
                        ' Without Remember checked, the saved LMS is not selected and every input
                        ' stays disabled.
                        chkRemInfo.Checked = False

                        txtServerName.Enabled = False
                        txtUname.Enabled = False
                        txtPwd.Enabled = False
                        btnConnect.Enabled = False
                    End If

                Catch ex As LMSException
                    ' Index 0 selects the placeholder entry.
                    cboLMS.SelectedIndex = 0
                End Try
            Else
                chkRemInfo.Checked = False

                txtServerName.Enabled = False
                txtUname.Enabled = False
                txtPwd.Enabled = False
                btnConnect.Enabled = False
            End If
        Catch ex As LMSException

            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")

        End Try

    End Sub
    ''' <summary>
    ''' Asks the adapter for the selected institution's courses and lists them as checkable items,
    ''' keeping each course's Id with its Name. An empty or missing list sends the user back to the
    ''' login panel with Connect disabled and authentication cleared.
    ''' </summary>
    Public Sub BindCourse()
        'Function BindCrource to Bind the Course into Course Check Combo box
        Dim courselist As New List(Of ILMSCourse)

        ' Requires oDescriptor to hold authenticated credentials and cboInstitution to have a
        ' selection. A null selection would throw here.
        courselist = objILMSService.GetCourse(oDescriptor, cboInstitution.SelectedItem.ToString)
        chkCourseImport.Items.Clear()
        'Added for SYNC.
        If Not courselist Is Nothing Then
            If courselist.Count > 0 Then

                'NO-COURSES-MESSAGE removed from language XML and added NO-COURSES and show newly added massege.
                For i As Integer = 1 To courselist.Count
                    Dim course As ILMSCourse
                    course = courselist(i - 1)

                    Dim citem As CCBoxItem
                    ' Each CCBoxItem pairs the course Id with its display name, in the order the
                    ' adapter returned them.
                    citem = New CCBoxItem(course.Id, course.Name)

                    chkCourseImport.Items.Add(citem)

                Next
            Else
                ' The same recovery runs for an empty list here and for Nothing below.
                Btnback_method()
                BrowserToLogin()
                MsgBox(Language.DISPLAYTEXT("NO-COURSES"), MsgBoxStyle.Critical, "DraleZa")
                btnConnect.Enabled = False
                checkauthentication = False
            End If
        Else
            Btnback_method()
            BrowserToLogin()
            MsgBox(Language.DISPLAYTEXT("NO-COURSES"), MsgBoxStyle.Critical, "DraleZa")
            btnConnect.Enabled = False
            checkauthentication = False
        End If


    End Sub

    ''' <summary>
    ''' One handler serves the Back buttons of the import panel, the update panel and the browser
    ''' sign-in panel.
    ''' </summary>
    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportback.Click, BtnBack.Click, btnaltloginback.Click
        Btnback_method()

    End Sub

End Class
