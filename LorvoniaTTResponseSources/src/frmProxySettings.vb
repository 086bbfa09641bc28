Imports System.Net

Public Class frmProxySettings

    ''' <summary>
    ''' Proxy shared by the form's methods: SetProxyMode fills it in, and TestPage sends its
    ''' requests through it. btnTest_Click sets it to Nothing afterwards, so SetProxyMode re-creates
    ''' it whenever it finds it empty.
    ''' </summary>
    Public oProxy As New System.Net.WebProxy

    Private baAES_Key() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    Private baAES_IV() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

    ''' <summary>
    ''' Encrypts the stored proxy credentials in btnDone_Click and decrypts them in
    ''' DisplayProxySettings, so both sides must use this same instance and key pair.
    ''' </summary>
    Friend MasterCrypto As New AESEncryption(baAES_Key, baAES_IV)

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Copies the saved proxy settings into the controls when the form loads. Auto mode fills no
    ''' text boxes here, because SetProxyMode fills them from the system proxy.
    ''' </summary>
    Public Sub DisplayProxySettings()

        If Common.m_oSettings.ProxyInfo.Autodetect = "True" Then
            radAuto.Checked = True
            radManual.Checked = False
            Dim ea As New EventArgs
            ' Called directly because setting Checked raises CheckedChanged only when the value
            ' changes. If radAuto was already checked, the groups would otherwise stay enabled and
            ' detection would not run.
            Call radAuto_CheckedChanged(radAuto, ea)
        Else
            radAuto.Checked = False
            radManual.Checked = True
            txtAddress.Text = Common.m_oSettings.ProxyInfo.Address
            txtPort.Text = Common.m_oSettings.ProxyInfo.Port

            If Common.m_oSettings.ProxyInfo.Auth <> "" Then
                ' The stored value decrypts to "user||pass||domain", the format btnDone_Click
                ' writes. For example, "bob||pw||CORP" splits into three items that go to the
                ' user, password and domain boxes in that order.
                Dim sAuth As String = MasterCrypto.Decrypt(Common.m_oSettings.ProxyInfo.Auth)

                chkAuth.Checked = True
                Dim aItems() As String = Split(sAuth, "||")

                txtuser.Text = aItems(0)
                txtpass.Text = aItems(1)
                txtdomain.Text = aItems(2)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Sends one request to sAddress through oProxy, with ms as the request timeout in
    ''' milliseconds. Any exception, such as a timeout, a DNS failure or a proxy rejection, returns
    ''' False after the response is closed.
    ''' </summary>
    Private Function TestPage(ByVal sAddress As String, Optional ByVal ms As Integer = 500) As Boolean
        Dim oWebResponse As WebResponse = Nothing

        Try
            Dim oWebRequest As WebRequest = WebRequest.Create(sAddress)
            oWebRequest.Timeout = ms
            oWebRequest.Proxy = oProxy
            oWebResponse = oWebRequest.GetResponse
            If oWebResponse.GetResponseStream IsNot Nothing Then
                oWebResponse.Close()
                oWebResponse = Nothing
                GC.Collect()
                Return True
            Else
                oWebResponse.Close()
            End If
        Catch err As Exception
            If Not oWebResponse Is Nothing Then
                oWebResponse.Close()
            End If
            oWebResponse = Nothing
            GC.Collect()
            Return False
        End Try

        Return True
    End Function
   
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim bSuccess As Boolean = False

        ' SetProxyMode returns False only when building the manual proxy throws, for example when
        ' the address and port do not form a valid Uri.
        If Not SetProxyMode() Then
            CYVIRO.DradaVan.ShowForm(My.Resources.Proxy_MsgTestFailed, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Each pass tests a page through the proxy with a 2000 ms timeout. The first success shows
        ' the success message and leaves at once.
        For i = 1 To 2
            If i < 3 Then
                If TestPage("http://www.poll.example", 2000) Then
                    bSuccess = True
                End If
            End If
            If i > 2 And i < 5 Then
                If TestPage("http://www.google.com", 2000) Then
                    bSuccess = True
                End If
            End If
            If i > 4 Then
                If TestPage("http://www.msn.com", 2000) Then
                    bSuccess = True
                End If
            End If

            If bSuccess = True Then
                Me.Cursor = Cursors.Default
                CYVIRO.DradaVan.ShowForm(My.Resources.Proxy_MsgTestSuccess, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                ' The test proxy is dropped on both the success and failure paths, so a later test
                ' or save rebuilds it from the current controls.
                oProxy = Nothing
                GC.Collect()
                Exit Sub
            End If
        Next

        Me.Cursor = Cursors.Default
        CYVIRO.DradaVan.ShowForm(My.Resources.Proxy_MsgTestFailed, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        oProxy = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Builds oProxy from the controls. In manual mode the input is normalised and written back to
    ''' the text boxes. In auto mode the system default proxy is queried and its address is shown in
    ''' the boxes. Returns False only on an exception in manual mode.
    ''' </summary>
    Public Function SetProxyMode() As Boolean
        If radManual.Checked Then
            Try
                If oProxy Is Nothing Then
                    oProxy = New WebProxy
                End If

                Dim sAddress As String = Trim(txtAddress.Text)
                Dim sPort As String
                If sAddress.StartsWith("http://") = False And sAddress.StartsWith("https://") = False Then
                    txtAddress.Text = "http://" & sAddress
                    sAddress = Trim(txtAddress.Text)
                End If
                If txtPort.Text = "" Then
                    txtPort.Text = "80"
                Else
                    ' Typing is limited to digits by txtPort_KeyPress, but pasted text can still
                    ' reach here, so any non-numeric port falls back to 80.
                    If Not IsNumeric(txtPort.Text) Then
                        txtPort.Text = "80"
                    End If
                End If
                sPort = txtPort.Text

                Dim uri As New Uri(sAddress & ":" & sPort)
                oProxy.Address = uri

                ' Credentials are reset before the branch so that values from an earlier call do
                ' not carry over.
                oProxy.Credentials = Nothing

                oProxy.BypassProxyOnLocal = True
                If chkAuth.Checked Then
                    Dim credentials As New NetworkCredential(txtuser.Text, txtpass.Text, txtdomain.Text)
                    oProxy.Credentials = credentials
                Else
                    oProxy.UseDefaultCredentials = True
                End If
            Catch ex As Exception
                Return False
            End Try
        Else
            If oProxy Is Nothing Then
                oProxy = New WebProxy
            End If

            oProxy.Credentials = Nothing

            ' Auto mode clears the manual fields first, so only a detected proxy repopulates them.
            txtAddress.Text = ""
            txtPort.Text = ""
            txtuser.Text = ""
            txtpass.Text = ""
            txtdomain.Text = ""

            'get the address specified in the proxy
            If System.Net.WebRequest.DefaultWebProxy.GetProxy(New Uri("http://www.vendor.example/")).AbsoluteUri <> _
            "http://www.vendor.example/" Then
                ' GetProxy returns the probe address itself when no proxy applies to it. A
                ' different result means a proxy is configured, and that address is stored.
                oProxy.Address = System.Net.WebRequest.DefaultWebProxy.GetProxy(New Uri("http://www.vendor.example"))
            End If

            If Not oProxy.Address Is Nothing Then
                Dim sProxyAddress As String = oProxy.Address.ToString
                Dim sHostAndPort(2) As String
                If sProxyAddress.LastIndexOf(":") > -1 Then
                    If sProxyAddress.Substring(sProxyAddress.LastIndexOf(":"), 2) = ":/" Then
                        txtAddress.Text = sProxyAddress
                    Else
                        sHostAndPort(0) = sProxyAddress.Substring(0, sProxyAddress.LastIndexOf(":"))
                        sHostAndPort(1) = sProxyAddress.Substring(sProxyAddress.LastIndexOf(":") + 1, sProxyAddress.Length - 1 - sProxyAddress.LastIndexOf(":")).Replace("/", "")
                        txtAddress.Text = sHostAndPort(0)
                        txtPort.Text = sHostAndPort(1)
                    End If
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Auto mode disables both groups and runs detection. Manual mode re-enables the authentication
    ''' group only when chkAuth is checked.
    ''' </summary>
    Private Sub radAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radAuto.CheckedChanged
        If radAuto.Checked Then
            grpSettings.Enabled = False
            grpAuth.Enabled = False
            Call SetProxyMode()
        Else
            grpSettings.Enabled = True
            If chkAuth.Checked Then
                grpAuth.Enabled = True
            End If
            'manual config is checked
        End If

    End Sub


    Private Sub chkAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAuth.CheckedChanged
        If chkAuth.Checked Then
            grpAuth.Enabled = True
        Else
            grpAuth.Enabled = False
        End If

    End Sub

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        If radManual.Checked Then
            ' Running SetProxyMode again normalises the manual address and port in the text boxes
            ' before they are saved. In auto mode the boxes already hold the detected values or
            ' are blank.
            Call SetProxyMode()
        End If

        If radAuto.Checked Then
            Common.m_oSettings.ProxyInfo.Autodetect = "True"
        Else
            Common.m_oSettings.ProxyInfo.Autodetect = "False"
        End If
        Common.m_oSettings.ProxyInfo.Address = txtAddress.Text
        Common.m_oSettings.ProxyInfo.Port = txtPort.Text

        ' Authentication is saved only when the box is checked and at least one field is filled.
        ' The three fields are joined with "||" before encryption, which is the format
        ' DisplayProxySettings splits.
        If chkAuth.Checked Then
            'Clear out auth information if text boxes are blank
            If txtuser.Text = "" And txtpass.Text = "" And txtdomain.Text = "" Then
                Common.m_oSettings.ProxyInfo.Auth = ""
            Else
                'Else its authentication so write out
                Common.m_oSettings.ProxyInfo.Auth = MasterCrypto.Encrypt(txtuser.Text & "||" & txtpass.Text & "||" & txtdomain.Text)
            End If

        Else
            Common.m_oSettings.ProxyInfo.Auth = ""
        End If

        Me.Close()

    End Sub

    Private Sub _MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles radManual.MouseDown, radAuto.MouseDown
        radManual.Checked = True
        radAuto.Checked = False
    End Sub

    Private Sub frmProxySettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call DisplayProxySettings()
    End Sub

    Private Sub txtPort_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPort.KeyPress
        ' Only digits and control characters such as Backspace are let through. Setting Handled to
        ' True discards every other key.
        If Char.IsControl(e.KeyChar) Or Char.IsDigit(e.KeyChar) Then
            Return
        End If
        e.Handled = True

    End Sub
End Class
