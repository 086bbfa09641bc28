' Stand-in for the LMS servers that 015 (ELLEREN) talks to, on one HttpListener on 127.0.0.1. Each LMS kind answers
' the SOAP operations its adapter calls, at the path its adapter appends to the server address, from one small XML
' store (institutions, users, courses with their instructor and students, Web Registration Tool registrations);
' grade exports are added to the store as <grade> elements. One core (request parsing, envelopes, store look-ups)
' serves all kinds.
' Start: mono LMSServers.exe [port] [store.xml] [Moodle key, Base64]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Web
Imports System.Xml
Imports System.Xml.Linq

Public NotInheritable Class LmsServer
    Implements IDisposable

    Private Const SoapEnv As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly listener As New HttpListener
    Private ReadOnly tokens As New Dictionary(Of String, String) ' token or code -> user id
    Private nextToken As Integer

    ''' <summary>The store; lock it while reading it beside a running server.</summary>
    Public ReadOnly Property Store As XDocument
    ''' <summary>http://127.0.0.1:port, without a trailing slash.</summary>
    Public ReadOnly Property Url As String
    ''' <summary>The shared AES key with which Moodle's adapter encrypts user names and passwords (none: Moodle refuses).</summary>
    Public Property MoodleKey As Byte()

    Public Sub New(store As XDocument, Optional port As Integer = 0, Optional moodleKey As Byte() = Nothing)
        Me.Store = store
        Me.MoodleKey = moodleKey
        If port = 0 Then
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start()
            port = CType(probe.LocalEndpoint, IPEndPoint).Port
            probe.Stop()
        End If
        Url = "http://127.0.0.1:" & port
        listener.Prefixes.Add(Url & "/")
        listener.Start()
        Dim t As New Thread(AddressOf Listen) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Shared Function LoadStore(path As String) As XDocument
        Return XDocument.Load(path)
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            listener.Close()
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Public Shared Sub Main(args As String())
        Dim server As New LmsServer(LoadStore(If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "store.xml"))),
            If(args.Length > 0, Integer.Parse(args(0)), 0), If(args.Length > 2, Convert.FromBase64String(args(2)), Nothing))
        Console.WriteLine("LMS stand-in servers at " & server.Url & " (Enter stops)")
        Console.ReadLine()
        server.Dispose()
    End Sub

    Private Sub Listen()
        Do While listener.IsListening
            Try
                Dim ctx = listener.GetContext()
                ThreadPool.QueueUserWorkItem(Sub(state) Serve(ctx))
            Catch ex As Exception
                Return
            End Try
        Loop
    End Sub

    Private Sub Serve(ctx As HttpListenerContext)
        Dim status = 200, contentType = "text/xml; charset=utf-8", reply As String
        Try
            SyncLock Store
                reply = Answer(ctx.Request, status, contentType)
            End SyncLock
        Catch ex As Exception
            status = 500
            reply = Envelope("<soapenv:Fault><faultcode>soapenv:Server</faultcode><faultstring>" & Esc(ex.Message) & "</faultstring></soapenv:Fault>")
        End Try
        Try
            Dim bytes = Encoding.UTF8.GetBytes(reply)
            ctx.Response.StatusCode = status
            ctx.Response.ContentType = contentType
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        Catch ex As Exception
        End Try
    End Sub

    ' ---------------------------------------------------------------- the core: requests and replies

    Private Function Answer(req As HttpListenerRequest, ByRef status As Integer, ByRef contentType As String) As String
        Dim urlPath = req.Url.AbsolutePath
        If req.HttpMethod = "GET" Then
            If urlPath.EndsWith("/services/wrt.wrtHttpSoap11Endpoint/") Then Return "<html><body>Web Registration Tool</body></html>"
            If urlPath.EndsWith("/canvas") Then contentType = "text/html" : Return "<html><body>Signed in</body></html>"
            If urlPath.EndsWith("/canvas/auth") Then contentType = "text/html" : Return "<html><body><form method='post'>User <input name='user'/> Password <input name='password' type='password'/><input type='submit'/></form></body></html>"
            status = 404 : Return ""
        End If
        Dim body = New StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd()
        Dim q = HttpUtility.ParseQueryString(req.Url.Query)
        If urlPath.EndsWith("/canvas/auth") Then Return CanvasAuthorize(body, q, status)
        If urlPath.EndsWith("/canvas/token") Then contentType = "application/json" : Return CanvasToken(q, status)

        Dim doc = XDocument.Parse(body)
        Dim soapBody = doc.Root.Element(XName.Get("Body", SoapEnv))
        Dim opEl = soapBody.Elements().FirstOrDefault()
        Dim action = If(req.Headers("SOAPAction"), "").Trim(""""c)
        Dim op = If(action.Length > 0, action.Substring(action.LastIndexOfAny({"/"c, ":"c}) + 1), opEl.Name.LocalName)
        Dim args As New List(Of String)
        If opEl IsNot Nothing Then
            For Each part In opEl.Elements()
                Dim href = part.@href
                Dim el = If(href Is Nothing, part, soapBody.Elements().First(Function(e) e.@id = href.TrimStart("#"c)))
                args.Add(el.Value)
            Next
        End If
        Dim arg As Func(Of Integer, String) = Function(i) If(i < args.Count, args(i), "")

        If urlPath.EndsWith("/services/bbtp_v3_2") Then Return RpcString("urn:bbtp", op, Blackboard(op, arg))
        If urlPath.EndsWith("/Phoenix.asmx") Then Return Envelope($"<{op}Response xmlns=""http://tempuri.org/""><{op}Result>{Esc(Angel(op, arg))}</{op}Result></{op}Response>")
        If urlPath.EndsWith("/pridaria-tool/ws/phoenix") Then Return Wrapped("http://ws.lorvoniatool.garbeno.com/phoenix", op, Sakai(op, arg), False)
        If urlPath.EndsWith("/d2LSync.d2LSyncHttpSoap11Endpoint/") Then Return Wrapped("http://service.garbeno.com", op, D2L(op, arg), True)
        If urlPath.EndsWith("/canvasSync.canvasSyncHttpSoap11Endpoint/") Then Return Wrapped("http://service.garbeno.com", op, Canvas(op, arg), True)
        If urlPath.EndsWith("/services/wrt.wrtHttpSoap11Endpoint/") Then Return Wrapped("http://webreg", op, Wrt(op, arg), True)
        If urlPath.Contains("/mod/garbeno/soap/") Then
            Dim svc = Path.GetFileNameWithoutExtension(urlPath)
            Dim ns = "http://ws.pridaria.garbeno.com/" & If(svc.StartsWith("functional"), "functions", If(svc.StartsWith("courses"), "courses", "grades"))
            Return Envelope($"<ns:{op}Response xmlns:ns=""{ns}"">{Moodle(op, arg)}</ns:{op}Response>")
        End If
        If urlPath.Contains("/ws/lorvonia/") Then Return StructMapReturn("http://ws/" & Path.GetFileName(urlPath), op, PerformanceMatters(op, arg))
        status = 404
        Return Envelope("<soapenv:Fault><faultcode>soapenv:Client</faultcode><faultstring>No service at " & Esc(urlPath) & "</faultstring></soapenv:Fault>")
    End Function

    Private Shared Function Esc(s As String) As String
        Return System.Security.SecurityElement.Escape(If(s, ""))
    End Function
    Private Shared Function X(e As XElement) As String
        Return e.ToString(SaveOptions.DisableFormatting)
    End Function
    Private Shared Function Envelope(inner As String) As String
        Return "<?xml version='1.0' encoding='utf-8'?><soapenv:Envelope xmlns:soapenv=""" & SoapEnv & """ xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" " &
            "xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:soapenc=""http://schemas.xmlsoap.org/soap/encoding/""><soapenv:Body>" & inner & "</soapenv:Body></soapenv:Envelope>"
    End Function
    ''' <summary>Document/literal wrapped reply: the string in a return element, qualified or not.</summary>
    Private Shared Function Wrapped(ns As String, op As String, value As String, qualified As Boolean) As String
        Dim r = If(qualified, "ns:return", "return")
        Return Envelope($"<ns:{op}Response xmlns:ns=""{ns}""><{r}>{Esc(value)}</{r}></ns:{op}Response>")
    End Function
    ''' <summary>RPC/encoded reply holding a string.</summary>
    Private Shared Function RpcString(ns As String, op As String, value As String) As String
        Return Envelope($"<ns1:{op}Response soapenv:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/"" xmlns:ns1=""{ns}""><{op}Return xsi:type=""xsd:string"">{Esc(value)}</{op}Return></ns1:{op}Response>")
    End Function
    ''' <summary>RPC/encoded reply holding a StructMap of string keys and values.</summary>
    Private Shared Function StructMapReturn(ns As String, op As String, map As IDictionary(Of String, String)) As String
        Dim items = String.Concat(map.Select(Function(kv) $"<item xsi:type=""ns2:StructMapItem""><key xsi:type=""xsd:string"">{Esc(kv.Key)}</key><val xsi:type=""xsd:string"">{Esc(kv.Value)}</val></item>"))
        Return Envelope($"<ns1:{op}Response soapenv:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/"" xmlns:ns1=""{ns}"" xmlns:ns2=""http://wstypes.newatlanta.com"">" &
            $"<{op}Return xsi:type=""ns2:StructMap""><item xsi:type=""soapenc:Array"" soapenc:arrayType=""ns2:StructMapItem[{map.Count}]"">{items}</item></{op}Return></ns1:{op}Response>")
    End Function

    ' ---------------------------------------------------------------- the store

    Private Function GetUser(id As String) As XElement
        Return Store.Root.<user>.FirstOrDefault(Function(u) String.Equals(u.@id, id))
    End Function
    Private Function Valid(id As String, password As String) As Boolean
        Return GetUser(id) IsNot Nothing AndAlso String.Equals(GetUser(id).@password, password)
    End Function
    Private Function Institutions() As IEnumerable(Of XElement)
        Return Store.Root.<institution>
    End Function
    Private Function GetInstitution(idOrName As String) As XElement
        Return Institutions.FirstOrDefault(Function(i) String.Equals(i.@id, idOrName) OrElse String.Equals(i.@name, idOrName))
    End Function
    Private Function GetCourse(id As String) As XElement
        Return Store.Root.<course>.FirstOrDefault(Function(c) String.Equals(c.@id, id))
    End Function
    Private Function Taught(user As String, Optional institution As String = Nothing) As IEnumerable(Of XElement)
        Return Store.Root.<course>.Where(Function(c) String.Equals(c.@instructor, user) AndAlso
            (institution Is Nothing OrElse String.Equals(c.@institution, GetInstitution(institution)?.Attribute("id")?.Value)))
    End Function
    Private Function Students(course As String) As IEnumerable(Of XElement)
        Return If(GetCourse(course)?.Elements("student"), Enumerable.Empty(Of XElement)()).Select(Function(s) GetUser(s.@user)).Where(Function(u) u IsNot Nothing)
    End Function
    Private Function Teaches(user As String, course As String) As Boolean
        Return String.Equals(GetCourse(course)?.Attribute("instructor")?.Value, user)
    End Function
    Private Shared Function A(e As XElement, name As String) As String
        Return If(e.Attribute(name)?.Value, "")
    End Function
    ''' <summary>A user's number (PMUserId, PMStudentId): its position in the store.</summary>
    Private Function Number(user As XElement) As Integer
        Return Store.Root.<user>.ToList().IndexOf(user) + 1
    End Function
    Private Function UserByNumber(n As String) As XElement
        Return Store.Root.<user>.ElementAtOrDefault(CInt(Math.Truncate(Double.Parse(n))) - 1)
    End Function
    Private Function NewToken(user As String) As String
        Dim t = "t" & Interlocked.Increment(nextToken) & Guid.NewGuid().ToString("N").Substring(0, 8)
        tokens(t) = user
        Return t
    End Function
    Private Function TokenUser(token As String) As String
        Return If(token IsNot Nothing AndAlso tokens.ContainsKey(token), tokens(token), Nothing)
    End Function
    ''' <summary>Stores the grades of an ExportData document (courseId, exportobject, participants) sent by user.</summary>
    Private Function StoreExport(lms As String, user As String, xml As String) As Boolean
        Dim d = XElement.Parse(xml)
        Dim course = CStr(d.Element("courseId"))
        If Not Teaches(user, course) Then Return False
        Dim item = d.Element("exportobject")
        For Each p In d.<participants>.<participant>
            Store.Root.Add(<grade lms=<%= lms %> course=<%= course %> item=<%= A(item, "name") %> maxscore=<%= A(item, "maxscore") %>
                               user=<%= A(p, "userid") %> score=<%= A(p, "score") %>/>)
        Next
        Return True
    End Function

    ' ---------------------------------------------------------------- the LMS kinds

    Private Function Blackboard(op As String, arg As Func(Of Integer, String)) As String
        Dim root = <DraleZa_BB/>
        Select Case op
            Case "validateUser"
                root.Add(<ValidUser><%= If(Valid(arg(2), arg(3)), "true", "false") %></ValidUser>)
            Case "getInstitutionsList"
                root.Add(<BB_Institutions><%= Institutions.Select(Function(i) <Institution><%= A(i, "name") %></Institution>) %></BB_Institutions>)
            Case "getCourseList"
                Dim inst = GetInstitution(arg(1))?.Attribute("id")?.Value
                root.Add(<BB_Courses><%= From c In Store.Root.<course>
                                         Where String.Equals(c.@institution, inst) AndAlso (A(c, "instructor") = arg(2) OrElse c.<student>.Any(Function(s) A(s, "user") = arg(2)))
                                         Select <Course batch_uid=<%= A(c, "id") %> role=<%= If(A(c, "instructor") = arg(2), "INSTRUCTOR", "STUDENT") %>
                                                    act_as_instructor=<%= If(A(c, "instructor") = arg(2), "true", "false") %>><%= A(c, "name") %></Course> %></BB_Courses>)
            Case "importParticipantListExt"
                Dim teacher = GetUser(A(GetCourse(arg(3)), "instructor"))
                root.Add(<BB_Users><%= {teacher}.Concat(Students(arg(3))).Select(Function(u) <BB_User>
                        <BB_Course act_as_instructor=<%= If(u Is teacher, "true", "false") %>/>
                        <First_Name><%= A(u, "first") %></First_Name><Last_Name><%= A(u, "last") %></Last_Name>
                        <Device_Id><%= A(u, "devices") %></Device_Id><BB_User_Id><%= A(u, "id") %></BB_User_Id>
                    </BB_User>) %></BB_Users>)
            Case "exportGradesExt"
                Return X(<ExportedData><error code=<%= If(Valid(arg(0), arg(1)) AndAlso StoreExport("Blackboard", arg(0), arg(2)), "0", "EG1002") %>/></ExportedData>)
            Case Else : Throw New InvalidOperationException("Unknown operation " & op)
        End Select
        Return X(root)
    End Function

    Private Function Angel(op As String, arg As Func(Of Integer, String)) As String
        ' Arguments in order: UserAuthentication(UserName, UserPassword, Host); GetCourseList, GetParticipantList and
        ' ExportGrades(Host, UserName, UserPassword, ...).
        Dim auth = op = "UserAuthentication"
        Dim user = If(auth, arg(0), arg(1)), pwd = If(auth, arg(1), arg(2))
        Dim data = <responsedata/>
        Dim ok = op = "GetInstituteList" OrElse Valid(user, pwd)
        Select Case op
            Case "UserAuthentication"
            Case "GetInstituteList"
                data.Add(<institutes><%= Institutions.Select(Function(i) <institute instituteid=<%= A(i, "id") %> institutename=<%= A(i, "name") %>/>) %></institutes>)
            Case "GetCourseList"
                data.Add(<lessons><%= Taught(user).Select(Function(c) <lesson COURSE_ID=<%= A(c, "id") %> LESSON_ID=<%= A(c, "lesson") %> LESSON_TITLE=<%= A(c, "name") %>/>) %></lessons>)
            Case "GetParticipantList"
                Dim teacher = GetUser(A(GetCourse(arg(3)), "instructor"))
                data.Add(<participants><%= {teacher}.Concat(Students(arg(3))).Select(Function(u) <participant Role=<%= If(u Is teacher, "Instructor", "Student") %> Rights=<%= If(u Is teacher, "1", "2") %>
                        FirstName=<%= A(u, "first") %> LastName=<%= A(u, "last") %> deviceId=<%= A(u, "devices") %> UserId=<%= A(u, "id") %>/>) %></participants>)
            Case "ExportGrades"
                If ok AndAlso Not StoreExport("Angel", user, arg(3)) Then ok = False : data.Add(<error><errorcode>EG1002</errorcode></error>)
            Case Else : Throw New InvalidOperationException("Unknown operation " & op)
        End Select
        Dim resp = <response><status><%= If(ok, If(auth, "success", "SUCCESS"), "FAILURE") %></status></response>
        If ok OrElse data.HasElements Then resp.Add(data)
        Return X(resp)
    End Function

    Private Function Sakai(op As String, arg As Func(Of Integer, String)) As String
        Dim data = <responsedata/>
        Dim ok = Valid(arg(0), arg(1))
        Select Case op
            Case "authenticateUser"
                data.Value = If(ok, "true", "false")
            Case "getInstitutionList"
                If ok Then data.Add(<institutions><%= Institutions.Select(Function(i) <institute><instituteid><%= A(i, "id") %></instituteid><institutename><%= A(i, "name") %></institutename></institute>) %></institutions>)
            Case "getCourseList"
                If ok Then data.Add(<courses><%= Taught(arg(0)).Select(Function(c) <course><courseid><%= A(c, "id") %></courseid><coursename><%= A(c, "name") %></coursename></course>) %></courses>)
            Case "getParticipantList"
                If ok Then data.Add(<participants><%= Students(arg(2)).Select(Function(u) <participant userid=<%= A(u, "id") %>>
                    <participantdetails roletype="student" firstName=<%= A(u, "first") %> lastName=<%= A(u, "last") %> deviceId=<%= A(u, "devices") %>/></participant>) %></participants>)
            Case "exportGrade"
                data.Value = If(ok AndAlso StoreExport("Sakai", arg(0), arg(2)), "true", "false")
            Case Else : Throw New InvalidOperationException("Unknown operation " & op)
        End Select
        Return X(<response><%= data %></response>)
    End Function

    Private Function InstituteList(ok As Boolean) As IEnumerable(Of XElement)
        Return If(ok, Institutions.Select(Function(i) <institute><id><%= A(i, "id") %></id><name><%= A(i, "name") %></name></institute>), Nothing)
    End Function

    Private Function D2L(op As String, arg As Func(Of Integer, String)) As String
        Dim cfg = Store.Root.Element("d2l")
        If op = "getLdapDetails" Then Return X(<authenticationinfo><type><%= A(cfg, "signin") %></type><portaladdress>127.0.0.1</portaladdress><port><%= New Uri(Url).Port %></port>
                         <appid><%= A(cfg, "appid") %></appid><appkey><%= A(cfg, "appkey") %></appkey><homePageKey><%= A(cfg, "homePageKey") %></homePageKey></authenticationinfo>)
        Dim ok = Valid(arg(0), arg(1))
        Select Case op
            Case "authenticateUser"
                Return X(<d2l><response><status><%= If(ok, "success", "failure") %></status></response></d2l>)
            Case "getInstitutionList"
                Return X(<d2l><response><responsedata><institutions><%= InstituteList(ok) %></institutions></responsedata></response></d2l>)
            Case "getCourseList"
                Return X(<d2l><responsedata><courses><%= If(ok, Taught(arg(0)).Select(Function(c) <course>
                    <id><%= A(c, "id") %></id><name><%= A(c, "name") %></name><isCurrent>true</isCurrent></course>), Nothing) %></courses></responsedata></d2l>)
            Case "getParticipantList"
                If Not ok Then Return X(<d2l><response><status>failure</status></response></d2l>)
                Return X(<d2l><responsedata><participants><%= Students(arg(2)).Select(Function(u) <participant userid=<%= A(u, "id") %>>
                    <details roletype="Student" firstname=<%= A(u, "first") %> lastname=<%= A(u, "last") %> deviceId=<%= A(u, "devices") %> email=<%= A(u, "email") %>/>
                    </participant>) %></participants></responsedata></d2l>)
            Case "exportGrade"
                Return X(<d2l><response><status><%= If(ok AndAlso StoreExport("Desire2Learn", arg(0), arg(2)), "success", "failure") %></status></response></d2l>)
            Case Else : Throw New InvalidOperationException("Unknown operation " & op)
        End Select
    End Function

    Private Function Canvas(op As String, arg As Func(Of Integer, String)) As String
        Dim cfg = Store.Root.Element("canvas")
        If op = "getAuthorizationDetails" Then Return X(<authenticationinfo><authtype>auth</authtype><tokenurl>token</tokenurl><clientid><%= A(cfg, "clientid") %></clientid>
                         <clientsecret><%= A(cfg, "clientsecret") %></clientsecret><responsetype>code</responsetype><redirecturi><%= Url & "/canvas" %></redirecturi></authenticationinfo>)
        Dim user = TokenUser(arg(0))
        Dim mine = user IsNot Nothing AndAlso user = arg(1)
        Select Case op
            Case "getInstitutionList"
                Return X(<canvas><response><responsedata><institutions><%= InstituteList(user IsNot Nothing) %></institutions></responsedata></response></canvas>)
            Case "getCourseList"
                Return X(<canvas><responsedata><courses><%= If(mine, Taught(user).Select(Function(c) <course>
                    <id><%= A(c, "id") %></id><name><%= A(c, "name") %></name><ismember>true</ismember><role>INSTRUCTOR</role></course>), Nothing) %></courses></responsedata></canvas>)
            Case "getParticipantList"
                Return X(<canvas><responsedata><participants><%= If(mine, Students(arg(2)).Select(Function(u) <participant userid=<%= A(u, "id") %>>
                    <details roletype="PARTNER_STUDENT" firstname=<%= A(u, "first") %> lastname=<%= A(u, "last") %> deviceId=<%= A(u, "devices") %>/>
                    </participant>), Nothing) %></participants></responsedata></canvas>)
            Case "exportGrade"
                Return X(<canvas><response><status><%= If(user IsNot Nothing AndAlso user = arg(2) AndAlso StoreExport("Canvas", user, arg(1)), "SUCCESS", "FAILURE") %></status></response></canvas>)
            Case Else : Throw New InvalidOperationException("Unknown operation " & op)
        End Select
    End Function

    ''' <summary>Canvas sign-in page posted: a code for the user, handed to the redirect address.</summary>
    Private Function CanvasAuthorize(body As String, q As System.Collections.Specialized.NameValueCollection, ByRef status As Integer) As String
        Dim form = HttpUtility.ParseQueryString(body)
        If q("client_id") <> A(Store.Root.Element("canvas"), "clientid") OrElse Not Valid(form("user"), form("password")) Then status = 401 : Return "<html><body>Sign-in failed</body></html>"
        ' The redirect carries only the code: any state parameter sent with the request is
        ' dropped, and neither redirect_uri nor response_type is checked. A Canvas authorization
        ' endpoint returns state unchanged on the redirect, and it refuses a redirect_uri that is
        ' not registered for the developer key.
        Return "<html><head><meta http-equiv='refresh' content='0;url=" & q("redirect_uri") & "?code=" & NewToken(form("user")) & "'/></head></html>"
    End Function
    ''' <summary>Canvas token request: an access token and the user for a code.</summary>
    Private Function CanvasToken(q As System.Collections.Specialized.NameValueCollection, ByRef status As Integer) As String
        Dim cfg = Store.Root.Element("canvas")
        ' The token request here ignores grant_type and takes the code, client id and secret only
        ' from the URL query. Canvas's token endpoint requires grant_type (authorization_code or
        ' refresh_token) and rejects any other value.
        Dim user = TokenUser(q("code"))
        If user Is Nothing OrElse q("client_id") <> A(cfg, "clientid") OrElse q("client_secret") <> A(cfg, "clientsecret") Then status = 400 : Return "{""error"":""invalid_grant""}"
        tokens.Remove(q("code"))
        ' The reply holds only access_token and user. Canvas also returns token_type, expires_in
        ' and refresh_token, and its access tokens expire. The tokens handed out here stay valid
        ' in memory until the process ends, and only the one-use code is removed.
        Return "{""access_token"":""" & NewToken(user) & """,""user"":{""id"":" & Number(GetUser(user)) & ",""name"":""" & user & """}}"
    End Function

    Private Function Moodle(op As String, arg As Func(Of Integer, String)) As String
        Dim user = Decrypt(arg(0))
        If Not Valid(user, Decrypt(arg(1))) Then Throw New InvalidOperationException("Invalid user name or password")
        Select Case op
            Case "getFunctionalCapabilities"
                Return X(<return><description>Import participant lists and export grades</description><name>draleza</name>
                             <permissions>course:import</permissions><permissions>grade:export</permissions></return>)
            Case "getTaughtCoursesExt"
                Return String.Concat(Taught(user).Select(Function(c) X(<return><id><%= A(c, "id") %></id><title><%= A(c, "name") %></title></return>)))
            Case "getClassRosterExt"
                Return String.Concat(Students(arg(2)).Select(Function(u) X(<return><deviceId><%= A(u, "devices") %></deviceId><email><%= A(u, "email") %></email>
                    <firstName><%= A(u, "first") %></firstName><lastName><%= A(u, "last") %></lastName><loginId><%= A(u, "id") %></loginId><userId><%= A(u, "id") %></userId></return>)))
            Case "exportSessionData"
                Dim d = XElement.Parse(arg(2)), ok = StoreExport("Moodle", user, arg(2))
                Return X(<return><ExportedData><courseId><%= CStr(d.Element("courseId")) %></courseId><exportObject><%= A(d.Element("exportobject"), "name") %></exportObject>
                             <error><code><%= If(ok, "0", "EG1002") %></code><desc><%= If(ok, "", "Not an instructor of the course") %></desc></error></ExportedData></return>)
            Case Else : Throw New InvalidOperationException("Unknown operation " & op)
        End Select
    End Function

    Private Function Decrypt(base64 As String) As String
        If MoodleKey Is Nothing Then Throw New InvalidOperationException("No Moodle key is set")
        Using aes = System.Security.Cryptography.Aes.Create(), dec = aes.CreateDecryptor(MoodleKey, New Byte(15) {})
            Dim bytes = Convert.FromBase64String(base64)
            Return Encoding.UTF8.GetString(dec.TransformFinalBlock(bytes, 0, bytes.Length))
        End Using
    End Function

    Private Function PerformanceMatters(op As String, arg As Func(Of Integer, String)) As IDictionary(Of String, String)
        Dim pmDoc = <pmDoc/>
        If op = "GetAuthentication" Then
            Dim ok = Valid(arg(0), arg(1))
            pmDoc.Add(<sessionCode><%= If(ok, NewToken(arg(0)), "") %></sessionCode>, <PMUserId><%= If(ok, Number(GetUser(arg(0))), 0) %></PMUserId>,
                      <PMDistrictId>1</PMDistrictId>, <serviceURL><%= Url %></serviceURL>, <validLogin><%= If(ok, "true", "false") %></validLogin>)
            Return New Dictionary(Of String, String) From {{"pmdoc", X(pmDoc)}}
        End If
        Dim user = TokenUser(arg(0))
        If user Is Nothing OrElse A(UserByNumber(arg(1)), "id") <> user Then Throw New InvalidOperationException("Invalid session")
        Select Case op
            Case "GetBuildings"
                pmDoc.Add(<buildings><%= Institutions.Select(Function(i) <building>
                    <buildingId><%= A(i, "id") %></buildingId><buildingName><%= A(i, "name") %></buildingName><buildingType>School</buildingType></building>) %></buildings>)
            Case "GetBuildingTeacherClasses"
                pmDoc.Add(<classes><%= Taught(A(UserByNumber(arg(3)), "id"), arg(2)).Select(Function(c) <class><classId><%= A(c, "id") %></classId>
                    <buildingId><%= A(c, "institution") %></buildingId><className><%= A(c, "name") %></className><studentCount><%= c.<student>.Count() %></studentCount></class>) %></classes>)
            Case "GetClassStudents"
                pmDoc.Add(<students><%= Students(arg(2)).Select(Function(u) <student><PMStudentId><%= Number(u) %></PMStudentId><SISStudentId><%= A(u, "id") %></SISStudentId>
                    <lastName><%= A(u, "last") %></lastName><firstName><%= A(u, "first") %></firstName>
                    <%= If(A(u, "devices") = "", Nothing, <device_id><%= A(u, "devices").Split(","c)(0) %></device_id>) %></student>) %></students>)
            Case "AddStudentTestResults"
                Dim results = XDocument.Load(XmlReader.Create(New StringReader(arg(2)), New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing})).Root
                Dim test = CStr(results.Element("test").Element("testName"))
                For Each s In results.Element("students").<student>
                    Dim code = CStr(s.Element("studentCode"))
                    Dim points = results.Element("responses").<response>.Where(Function(r) CStr(r.Element("responseStudentCode")) = code).
                        Sum(Function(r) Double.Parse(CStr(r.Element("pointsEarned")), System.Globalization.CultureInfo.InvariantCulture))
                    Store.Root.Add(<grade lms="Performance Matters" course="" item=<%= test %> maxscore="" user=<%= code %> score=<%= points %>/>)
                Next
                Return New Dictionary(Of String, String) From {{"returnValue", (Store.Root.<grade>.Count() + 1000).ToString()}}
            Case Else : Throw New InvalidOperationException("Unknown operation " & op)
        End Select
        Return New Dictionary(Of String, String) From {{"pmdoc", X(pmDoc)}}
    End Function

    Private Function Wrt(op As String, arg As Func(Of Integer, String)) As String
        If op <> "getDeviceList" Then Throw New InvalidOperationException("Unknown operation " & op)
        Dim data As XElement
        Try
            data = XElement.Parse(arg(0))
        Catch ex As XmlException
            Return X(<Error><ErrorCode>WRT100</ErrorCode><ErrorMessage>The list is not well formed</ErrorMessage></Error>)
        End Try
        Dim studentList = data.Element("students").<student>.ToList()
        Dim resp = <response/>
        For Each device In data.Element("devices").<deviceid>.Select(Function(d) d.Value.Trim())
            Dim reg = Store.Root.<registration>.FirstOrDefault(Function(r) A(r, "device").Equals(device, StringComparison.OrdinalIgnoreCase))
            Dim st = If(reg Is Nothing, Nothing, studentList.FirstOrDefault(Function(s) CStr(s.Element("userid")).Trim() = A(reg, "user")))
            If st IsNot Nothing Then resp.Add(<assignment><deviceid><%= device %></deviceid><userid><%= CStr(st.Element("userid")).Trim() %></userid>
                             <firstname><%= CStr(st.Element("firstname")) %></firstname><lastname><%= CStr(st.Element("lastname")) %></lastname></assignment>)
        Next
        Return X(resp)
    End Function
End Class
