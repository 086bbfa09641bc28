' Stand-in for the ResponseWare web host that 022's RWWHost calls: the SOAP services WebPadHost.asmx (operations in
' http://responsehost.example/webservices/, their data types in http://alvatra.com/webservices/) and webstatus.asmx
' (http://alvatra.com/webservices/), document/literal. Accounts, licences (seats, overages) and events come from
' accounts.txt; sessions, devices and answers live in memory. A participant's web device (a phone's browser) uses
' plain HTTP: GET / (forms), POST /join, /answer, /feedback, GET /device; the *.htm pages beside accounts.txt are
' served too (the license form's privacy statement and terms). Listens on 127.0.0.1 only.
' Start: mono ResponseWareServer.exe [port] [accounts file]   (no port or 0: a free port; the URL is printed)
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

Public Class WebHostServer
    Implements IDisposable

    Private Const kHost As String = "http://responsehost.example/webservices/"
    Private Const kTypes As String = "http://alvatra.com/webservices/"
    Private Shared ReadOnly nsSoap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    ' Operations that return nothing, and the polling modes in which devices may answer.
    Private Shared ReadOnly saVoid() As String = {"SetDeviceMessage", "SetSessionMessage", "UploadParticipantList", "ChangeSessionFlags", "Logout"}
    Private Shared ReadOnly saOpen() As String = {"SingleMode", "MultiMode", "M2MMode", "BlankMode", "EssayMode"}
    Private Const kAllowOverage As Long = 16, kMustLogin As Long = 32
    ' What a phone's browser gets at /: join a session, answer, send a message, see what the device shows.
    Private Const kDevicePage As String = "<html><body><h3>ResponseWare</h3>" &
        "<form method='post' action='/join'>Session ID <input name='session'/> First name <input name='first'/> Last name <input name='last'/> User ID <input name='userid'/> <input type='submit' value='Join'/></form>" &
        "<form method='post' action='/answer'>Session ID <input name='session'/> Device ID <input name='device'/> Answer <input name='answer'/> <input type='submit' value='Send'/></form>" &
        "<form method='post' action='/feedback'>Session ID <input name='session'/> Device ID <input name='device'/> Message <input name='message'/> <input type='submit' value='Send'/></form>" &
        "<form method='get' action='/device'>Session ID <input name='session'/> Device ID <input name='device'/> <input type='submit' value='Show'/></form></body></html>"

    Private Class Account
        Public User, Password, FirstName, LastName, Status As String
        Public Seats As Integer
        Public Overages, Lab As Boolean
    End Class

    Private Class Device
        Public ID, Message As String
        Public Accepted, Rejected As Boolean
    End Class

    Private Class Session
        Public ID, Ticket, Question, Valid, Title, Text, Message As String
        Public Owner As Account
        Public Flags As Long
        Public Mode As String = "Closed"
        Public Answers() As String = {}
        Public Opened As Date = Now
        Public Restricted As Boolean
        Public Participants As New HashSet(Of String)
        Public Devices As New Dictionary(Of String, Device)
        Public Stations As New Dictionary(Of String, XElement)
        ' Waiting for the host's next GetData or EndPolling.
        Public Responses As New List(Of XElement), Feedback As New List(Of XElement), NewDevices As New List(Of XElement)
    End Class

    Private ReadOnly oAccounts As New Dictionary(Of String, Account)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly oEvents As New Dictionary(Of String, Date())(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly oTickets As New Dictionary(Of String, Account)
    Private ReadOnly oReserved As New Dictionary(Of String, String)   ' user ticket -> reserved session ID (event code)
    Private ReadOnly oSessions As New Dictionary(Of String, Session)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly sFolder As String
    Private ReadOnly oListener As New HttpListener
    Private ReadOnly oRandom As New Random
    Private iLastDevice As Integer = &H100000
    Private sUrl As String

    ''' <summary>Reads the accounts and events; the *.htm pages are served from the same folder.</summary>
    Public Sub New(ByVal sAccountsFile As String)
        sFolder = Path.GetDirectoryName(Path.GetFullPath(sAccountsFile))
        For Each sLine As String In File.ReadAllLines(sAccountsFile)
            Dim p() As String = sLine.Split("|"c)
            If p(0) = "account" AndAlso p.Length >= 9 Then
                oAccounts(p(1)) = New Account With {.User = p(1), .Password = p(2), .FirstName = p(3), .LastName = p(4), .Status = p(5),
                                                    .Seats = CInt(p(6)), .Overages = p(7) = "yes", .Lab = p(8) = "yes"}
            ElseIf p(0) = "event" AndAlso p.Length >= 4 Then
                oEvents(p(1)) = {Date.ParseExact(p(2), "yyyy-MM-dd", Nothing), Date.ParseExact(p(3), "yyyy-MM-dd", Nothing)}
            End If
        Next
    End Sub

    ''' <summary>The server's address, the URL a host types in (e.g. http://127.0.0.1:8090/).</summary>
    Public ReadOnly Property Url As String
        Get
            Return sUrl
        End Get
    End Property

    ''' <summary>Listens on 127.0.0.1 at the port, or at a free one when the port is 0.</summary>
    Public Sub Start(ByVal iPort As Integer)
        If iPort = 0 Then
            Dim oFree As New TcpListener(IPAddress.Loopback, 0)
            oFree.Start()
            iPort = CType(oFree.LocalEndpoint, IPEndPoint).Port
            oFree.Stop()
        End If
        sUrl = "http://127.0.0.1:" & iPort & "/"
        oListener.Prefixes.Add(sUrl)
        oListener.Start()
        Dim oThread As New Thread(AddressOf Listen)
        oThread.IsBackground = True
        oThread.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If oListener.IsListening Then oListener.Stop()
        oListener.Close()
    End Sub

    Private Sub Listen()
        Do While oListener.IsListening
            Try
                Dim oContext As HttpListenerContext = oListener.GetContext()
                ThreadPool.QueueUserWorkItem(Sub() Handle(oContext))
            Catch ex As Exception
                Exit Do
            End Try
        Loop
    End Sub

    Private Sub Handle(ByVal oContext As HttpListenerContext)
        Try
            Dim sPath As String = oContext.Request.Url.AbsolutePath.ToLowerInvariant()
            If oContext.Request.HttpMethod = "POST" AndAlso sPath.EndsWith(".asmx") Then
                Soap(oContext)
            ElseIf sPath.EndsWith(".htm") AndAlso File.Exists(Path.Combine(sFolder, Path.GetFileName(sPath))) Then
                Reply(oContext, 200, "text/html", File.ReadAllText(Path.Combine(sFolder, Path.GetFileName(sPath))))
            Else
                Dim oForm As Dictionary(Of String, String) = ReadForm(oContext.Request)
                Dim sReply As String
                SyncLock oSessions
                    sReply = DeviceRequest(sPath, oForm)
                End SyncLock
                If sReply Is Nothing Then
                    Reply(oContext, 404, "text/plain", "NOT_FOUND")
                Else
                    Reply(oContext, 200, If(sPath = "/", "text/html", "text/plain"), sReply)
                End If
            End If
        Catch ex As Exception
            Try
                Reply(oContext, 500, "text/plain", ex.Message)
            Catch
            End Try
        End Try
    End Sub

#Region "SOAP"

    Private Class SoapFault
        Inherits Exception
        Public Sub New(ByVal sMessage As String)
            MyBase.New(sMessage)
        End Sub
    End Class

    Private Sub Soap(ByVal oContext As HttpListenerContext)
        Dim oOp As XElement = XDocument.Load(oContext.Request.InputStream).Root.Element(nsSoap + "Body").Elements().First()
        Dim oBody As XElement
        Try
            Dim oResult As Object
            SyncLock oSessions
                oResult = Operation(oOp, oContext.Request.RemoteEndPoint.Address.ToString())
            End SyncLock
            oBody = New XElement(XName.Get(oOp.Name.LocalName & "Response", oOp.Name.NamespaceName))
            If oResult IsNot Nothing Then oBody.Add(New XElement(XName.Get(oOp.Name.LocalName & "Result", oOp.Name.NamespaceName), oResult))
        Catch ex As SoapFault
            oBody = New XElement(nsSoap + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", ex.Message))
        End Try
        Reply(oContext, If(oBody.Name = nsSoap + "Fault", 500, 200), "text/xml; charset=utf-8",
              New XElement(nsSoap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", nsSoap.NamespaceName), New XElement(nsSoap + "Body", oBody)).ToString(SaveOptions.DisableFormatting))
    End Sub

    ''' <summary>An element of the service's data types (LoginInfo, SessionStruct, WebPadData, ...).</summary>
    Private Shared Function T(ByVal sName As String, ByVal oContent As Object) As XElement
        Return New XElement(XName.Get(sName, kTypes), oContent)
    End Function

    ''' <summary>Answers one operation: Nothing, a string, or the members of the returned structure.</summary>
    Private Function Operation(ByVal oOp As XElement, ByVal sClientIP As String) As Object
        Dim P As Func(Of String, String) = Function(sName) oOp.Elements().Where(Function(e) e.Name.LocalName = sName).Select(Function(e) e.Value).FirstOrDefault()
        Dim L As Func(Of String, String()) = Function(sName) oOp.Elements().Where(Function(e) e.Name.LocalName = sName).SelectMany(Function(e) e.Elements()).Select(Function(e) e.Value).ToArray()
        Dim sOp As String = oOp.Name.LocalName
        Dim oSession As Session = Nothing

        Select Case sOp
            Case "Login"
                Return Login(P("AuthenticationBlock"))
            Case "Logout"
                oTickets.Remove(If(P("UserTicket"), ""))
                oReserved.Remove(If(P("UserTicket"), ""))
                Return Nothing
            Case "GenerateSession"
                Return GenerateSession(P("UserTicket"), CLng(Val(P("Flags"))))
            Case "SubmitStatus"
                ' A remote poll station reports under the ticket of the session it serves.
                oSession = oSessions.Values.FirstOrDefault(Function(s) s.Ticket = P("AuthTicket"))
                If oSession Is Nothing Then Return "B_MSG_NO_SESSION"
                oSession.Stations(P("ID")) = T("RemotePollStatus", {T("Name", P("Name")), T("ID", P("ID")), T("LastUpdate", Now), T("IPAddress", sClientIP),
                                                                    T("Responses", P("ResponseCount")), T("SignalStrength", P("SignalStrength"))})
                Return "OK"
        End Select

        ' The other operations act on a session named with its ticket.
        Dim sError As String = Nothing
        If Not oSessions.TryGetValue(If(P("SessionID"), ""), oSession) Then
            sError = "B_MSG_NO_SESSION"
        ElseIf oSession.Ticket <> P("SessionTicket") Then
            sError = "B_MSG_INVALID_PASSWORD"
        End If
        If sError IsNot Nothing Then
            If sOp = "GetData" OrElse sOp = "EndPolling" Then Return T("Result", sError)
            If saVoid.Contains(sOp) Then Throw New SoapFault(sError)
            Return sError
        End If

        Select Case sOp
            Case "GetData"
                Return TakeData(oSession)
            Case "EndPolling"
                oSession.Mode = "Closed"
                Return TakeData(oSession)
            Case "SetQuestionData"
                oSession.Question = P("sQuestion")
                oSession.Valid = If(P("ValidResponses"), "")
                oSession.Answers = L("sAnswers")
            Case "StartPolling"
                oSession.Mode = P("Mode")
                oSession.Opened = Now
            Case "ChangeSessionFlags"
                oSession.Flags = CLng(Val(P("Flags")))
            Case "ShowMessage"
                oSession.Mode = "TextMode"
                oSession.Title = P("Title")
                oSession.Text = P("Text")
            Case "ShowClosed"
                oSession.Mode = "Closed"
            Case "ShowResults"
                Dim saAnswers() As String = L("sAnswers"), saResults() As String = L("Results")
                oSession.Mode = "ResultsMode"
                oSession.Title = P("Title")
                oSession.Text = String.Join(vbCrLf, saResults.Select(Function(r, i) If(i < saAnswers.Length, saAnswers(i), CStr(i + 1)) & ": " & r))
            Case "AcceptDevice", "RejectDevice", "SetDeviceMessage"
                Dim oDevice As Device = Nothing
                If Not oSession.Devices.TryGetValue(If(P("DeviceID"), ""), oDevice) Then
                    If sOp = "SetDeviceMessage" Then Throw New SoapFault("B_MSG_NO_DEVICE")
                    Return "B_MSG_NO_DEVICE"
                End If
                If sOp = "SetDeviceMessage" Then
                    oDevice.Message = P("Message")
                Else
                    oDevice.Accepted = (sOp = "AcceptDevice")
                    oDevice.Rejected = Not oDevice.Accepted
                    If oDevice.Rejected Then oDevice.Message = P("Reason")
                End If
            Case "SetSessionMessage"
                oSession.Message = P("Message")
            Case "UploadParticipantList"
                oSession.Restricted = (P("bRestrict") = "true")
                oSession.Participants = New HashSet(Of String)(oOp.Descendants().Where(Function(e) e.Name.LocalName = "DeviceID").Select(Function(e) e.Value))
            Case "ResetSession"
                oSession.Devices.Clear()
                oSession.Responses.Clear()
                oSession.Feedback.Clear()
                oSession.NewDevices.Clear()
            Case "EndSession"
                oSessions.Remove(oSession.ID)
            Case "GetRemotePollStatus"
                Return oSession.Stations.Values.ToArray()
            Case Else
                Throw New SoapFault("Unknown operation " & sOp)
        End Select
        Return If(saVoid.Contains(sOp), Nothing, "OK")
    End Function

    ''' <summary>The block is AES("user|password[|event code]"); the password is Base64(MD5) or, in FIPS mode, plain.
    ''' The event code is a reserved session ID, valid between the days accounts.txt gives it.</summary>
    Private Function Login(ByVal sBlock As String) As XElement()
        Dim p() As String = {}
        Try
            p = Encoding.UTF8.GetString(Crypt(Convert.FromBase64String(sBlock), False)).Split("|"c)
        Catch ex As Exception
        End Try
        Dim oAccount As Account = Nothing
        Dim sFailure As String = "", dDays() As Date = Nothing
        If p.Length < 2 OrElse Not oAccounts.TryGetValue(p(0), oAccount) OrElse (p(1) <> oAccount.Password AndAlso p(1) <> MD5Base64(oAccount.Password)) Then
            sFailure = "ERR_LOGIN_INVALID"
        ElseIf oAccount.Status = "disabled" Then
            sFailure = "ERR_ACCOUNT_DISABLED"
        ElseIf oAccount.Status = "nolicense" Then
            sFailure = "ERR_ACCOUNT_NOLICENSE"
        ElseIf p.Length > 2 AndAlso Not oEvents.TryGetValue(p(2), dDays) Then
            sFailure = "ERR_EV_INVALID"
        ElseIf dDays IsNot Nothing AndAlso Today < dDays(0) Then
            sFailure = "ERR_EV_NOSTART"
        ElseIf dDays IsNot Nothing AndAlso Today > dDays(1) Then
            sFailure = "ERR_EV_END"
        ElseIf dDays Is Nothing AndAlso oAccount.Status = "event" Then
            sFailure = "ERR_EV_REQ"
        End If
        If sFailure <> "" Then Return {T("Failure", sFailure)}

        Dim sTicket As String = Guid.NewGuid().ToString("N")
        oTickets(sTicket) = oAccount
        If dDays IsNot Nothing Then oReserved(sTicket) = p(2)
        Return {T("FirstName", oAccount.FirstName), T("LastName", oAccount.LastName), T("LabEnabled", oAccount.Lab), T("AllowOverages", oAccount.Overages),
                T("OnlyBasicMode", False), T("UserTicket", sTicket), T("SessionID", If(dDays Is Nothing, "", p(2))),
                T("EventAccount", dDays IsNot Nothing), T("Failure", "")}
    End Function

    Private Function GenerateSession(ByVal sUserTicket As String, ByVal lFlags As Long) As XElement()
        Dim oAccount As Account = Nothing
        If Not oTickets.TryGetValue(If(sUserTicket, ""), oAccount) Then Return {T("Failure", "ERR_LOGIN_INVALID")}
        Dim oSession As New Session With {.Owner = oAccount, .Flags = lFlags, .Ticket = Guid.NewGuid().ToString("N")}
        ' A login with a reserved session ID (event code) gets that ID, in place of an earlier session under it.
        If Not oReserved.TryGetValue(sUserTicket, oSession.ID) Then
            Do
                oSession.ID = CStr(oRandom.Next(100000, 1000000))
            Loop While oSessions.ContainsKey(oSession.ID)
        End If
        oSessions(oSession.ID) = oSession
        Return {T("Failure", ""), T("SessionID", oSession.ID), T("SessionTicket", oSession.Ticket), T("SessionFlags", lFlags), T("URL", sUrl)}
    End Function

    ''' <summary>WebPadData with what devices sent since the last call.</summary>
    Private Function TakeData(ByVal oSession As Session) As XElement()
        Dim oData() As XElement = {T("Result", ""), T("Encrypted", False), T("EncryptionIndex", 0), T("Responses", oSession.Responses.ToArray()),
                                   T("Feedback", oSession.Feedback.ToArray()), T("NewDevices", oSession.NewDevices.ToArray()), T("WebBasedCapacity", oSession.Owner.Seats)}
        oSession.Responses.Clear()
        oSession.Feedback.Clear()
        oSession.NewDevices.Clear()
        Return oData
    End Function

#End Region

#Region "Web devices"

    ''' <summary>A participant's device: join, answer, send a message, read what it shows. Returns Nothing for an unknown path.</summary>
    Private Function DeviceRequest(ByVal sPath As String, ByVal oForm As Dictionary(Of String, String)) As String
        Dim F As Func(Of String, String) = Function(sName) If(oForm.ContainsKey(sName), oForm(sName), "")
        If sPath = "/" Then Return kDevicePage
        Dim oSession As Session = Nothing
        If Not {"/join", "/answer", "/feedback", "/device"}.Contains(sPath) Then Return Nothing
        If Not oSessions.TryGetValue(F("session"), oSession) Then Return "NO_SESSION"

        If sPath = "/join" Then
            If oSession.Restricted AndAlso Not oSession.Participants.Contains(F("userid")) Then Return "NOT_LISTED"
            If (oSession.Flags And kMustLogin) <> 0 AndAlso F("userid") = "" Then Return "LOGIN_REQUIRED"
            If oSession.Devices.Count >= oSession.Owner.Seats AndAlso Not (oSession.Owner.Overages AndAlso (oSession.Flags And kAllowOverage) <> 0) Then Return "FULL"
            iLastDevice += 1
            Dim oNew As New Device With {.ID = Hex(iLastDevice)}
            oSession.Devices(oNew.ID) = oNew
            oSession.NewDevices.Add(T("DeviceData", {T("DeviceID", oNew.ID), T("EncryptedData", Convert.ToBase64String(Crypt(Encoding.UTF8.GetBytes(F("first") & "|" & F("last") & "|" & F("userid")), True)))}))
            Return oNew.ID
        End If

        Dim oDevice As Device = Nothing
        If Not oSession.Devices.TryGetValue(F("device"), oDevice) Then Return "NO_DEVICE"
        If oDevice.Rejected Then Return "REJECTED " & oDevice.Message
        Select Case sPath
            Case "/answer"
                Dim sAnswer As String = F("answer")
                If Not oDevice.Accepted Then Return "NOT_ACCEPTED"
                If Not saOpen.Contains(oSession.Mode) Then Return "CLOSED"
                If (oSession.Mode = "SingleMode" OrElse oSession.Mode = "MultiMode") AndAlso (sAnswer = "" OrElse sAnswer.Any(Function(c) Not oSession.Valid.Contains(c))) Then Return "INVALID"
                oSession.Responses.Add(T("ResponseStruct", {T("DeviceID", oDevice.ID), T("Response", sAnswer), T("Time", CInt((Now - oSession.Opened).TotalMilliseconds))}))
            Case "/feedback"
                oSession.Feedback.Add(T("ResponseStruct", {T("DeviceID", oDevice.ID), T("Response", F("message")), T("Time", 0)}))
            Case "/device"
                Dim sb As New StringBuilder
                sb.AppendLine("State: " & If(oDevice.Accepted, "accepted", "waiting"))
                sb.AppendLine("Mode: " & oSession.Mode)
                If saOpen.Contains(oSession.Mode) Then
                    sb.AppendLine("Question: " & oSession.Question)
                    For i As Integer = 0 To oSession.Answers.Length - 1
                        sb.AppendLine((i + 1) & ". " & oSession.Answers(i))
                    Next
                ElseIf oSession.Mode <> "Closed" Then
                    sb.AppendLine(oSession.Title).AppendLine(oSession.Text)
                End If
                If oSession.Message <> "" Then sb.AppendLine("Session message: " & oSession.Message)
                If oDevice.Message <> "" Then sb.AppendLine("Message: " & oDevice.Message)
                Return sb.ToString()
        End Select
        Return "OK"
    End Function

    ''' <summary>The query string and a form-encoded body.</summary>
    Private Shared Function ReadForm(ByVal oRequest As HttpListenerRequest) As Dictionary(Of String, String)
        Dim sData As String = oRequest.Url.Query.TrimStart("?"c)
        If oRequest.HasEntityBody Then
            Using oReader As New StreamReader(oRequest.InputStream)
                sData &= "&" & oReader.ReadToEnd()
            End Using
        End If
        Dim oForm As New Dictionary(Of String, String)
        For Each sPair As String In sData.Split("&"c).Where(Function(s) s.Contains("="))
            Dim i As Integer = sPair.IndexOf("="c)
            oForm(Uri.UnescapeDataString(sPair.Substring(0, i).Replace("+", " "))) = Uri.UnescapeDataString(sPair.Substring(i + 1).Replace("+", " ")).Trim()
        Next
        Return oForm
    End Function

#End Region

    ''' <summary>AES with the key and IV that the client uses for its login block and device data (RWWHost.MasterCrypto).</summary>
    Private Shared Function Crypt(ByVal input() As Byte, ByVal bEncrypt As Boolean) As Byte()
        Using oAes As Aes = Aes.Create()
            oAes.Key = New Byte(15) {}
            oAes.IV = New Byte(15) {}
            Using oTransform As ICryptoTransform = If(bEncrypt, oAes.CreateEncryptor(), oAes.CreateDecryptor())
                Return oTransform.TransformFinalBlock(input, 0, input.Length)
            End Using
        End Using
    End Function

    Private Shared Function MD5Base64(ByVal sText As String) As String
        Using oMD5 As MD5 = MD5.Create()
            Return Convert.ToBase64String(oMD5.ComputeHash(Encoding.UTF8.GetBytes(sText)))
        End Using
    End Function

    Private Shared Sub Reply(ByVal oContext As HttpListenerContext, ByVal iStatus As Integer, ByVal sType As String, ByVal sText As String)
        Dim data() As Byte = Encoding.UTF8.GetBytes(sText)
        oContext.Response.StatusCode = iStatus
        oContext.Response.ContentType = sType
        oContext.Response.ContentLength64 = data.Length
        oContext.Response.OutputStream.Write(data, 0, data.Length)
        oContext.Response.Close()
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim iPort As Integer = If(args.Length > 0, CInt(args(0)), 0)
        Dim sAccounts As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt"))
        Using oServer As New WebHostServer(sAccounts)
            oServer.Start(iPort)
            Console.WriteLine("ResponseWare server on " & oServer.Url & " (Ctrl+C stops it)")
            Thread.Sleep(Timeout.Infinite)
        End Using
    End Sub
End Class
