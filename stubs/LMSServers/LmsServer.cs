// Stand-in for the LMS servers that 015 (ELLEREN) talks to, on one HttpListener on 127.0.0.1. Each LMS kind answers
// the SOAP operations its adapter calls, at the path its adapter appends to the server address, from one small XML
// store (institutions, users, courses with their instructor and students, Web Registration Tool registrations);
// grade exports are added to the store as <grade> elements. One core (request parsing, envelopes, store look-ups)
// serves all kinds.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using System.Web;
using System.Xml;
using System.Xml.Linq;

namespace LMSServers
{
    public sealed class LmsServer : IDisposable
    {
        const string SoapEnv = "http://schemas.xmlsoap.org/soap/envelope/";
        readonly HttpListener listener = new HttpListener();
        readonly Dictionary<string, string> tokens = new Dictionary<string, string>(); // token or code -> user id
        int nextToken;

        /// <summary>The store; lock it while reading it beside a running server.</summary>
        public XDocument Store { get; }
        /// <summary>http://127.0.0.1:port, without a trailing slash.</summary>
        public string Url { get; }
        /// <summary>The shared AES key with which Moodle's adapter encrypts user names and passwords (none: Moodle refuses).</summary>
        public byte[] MoodleKey { get; set; }

        public LmsServer(XDocument store, int port = 0, byte[] moodleKey = null)
        {
            Store = store;
            MoodleKey = moodleKey;
            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            Url = "http://127.0.0.1:" + port;
            listener.Prefixes.Add(Url + "/");
            listener.Start();
            new Thread(Loop) { IsBackground = true }.Start();
        }

        public static XDocument LoadStore(string path) => XDocument.Load(path);

        public void Dispose() { try { listener.Close(); } catch (ObjectDisposedException) { } }

        public static void Main(string[] args)
        {
            var dir = AppDomain.CurrentDomain.BaseDirectory;
            var server = new LmsServer(LoadStore(args.Length > 1 ? args[1] : Path.Combine(dir, "store.xml")),
                args.Length > 0 ? int.Parse(args[0]) : 0, args.Length > 2 ? Convert.FromBase64String(args[2]) : null);
            Console.WriteLine("LMS stand-in servers at " + server.Url + " (Enter stops)");
            Console.ReadLine();
            server.Dispose();
        }

        void Loop()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); } catch (Exception) { return; }
                ThreadPool.QueueUserWorkItem(_ => Serve(ctx));
            }
        }

        void Serve(HttpListenerContext ctx)
        {
            int status = 200;
            string type = "text/xml; charset=utf-8", reply;
            try
            {
                lock (Store) reply = Answer(ctx.Request, ref status, ref type);
            }
            catch (Exception ex)
            {
                status = 500;
                reply = Envelope("<soapenv:Fault><faultcode>soapenv:Server</faultcode><faultstring>" + Esc(ex.Message) + "</faultstring></soapenv:Fault>");
            }
            try
            {
                var bytes = Encoding.UTF8.GetBytes(reply);
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = type;
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
            catch (Exception) { }
        }

        // ---------------------------------------------------------------- the core: requests and replies

        string Answer(HttpListenerRequest req, ref int status, ref string type)
        {
            string path = req.Url.AbsolutePath;
            if (req.HttpMethod == "GET")
            {
                if (path.EndsWith("/services/wrt.wrtHttpSoap11Endpoint/")) return "<html><body>Web Registration Tool</body></html>";
                if (path.EndsWith("/canvas")) { type = "text/html"; return "<html><body>Signed in</body></html>"; }
                if (path.EndsWith("/canvas/auth")) { type = "text/html"; return "<html><body><form method='post'>User <input name='user'/> Password <input name='password' type='password'/><input type='submit'/></form></body></html>"; }
                status = 404; return "";
            }
            string body = new StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd();
            var q = HttpUtility.ParseQueryString(req.Url.Query);
            if (path.EndsWith("/canvas/auth")) return CanvasAuthorize(body, q, ref status);
            if (path.EndsWith("/canvas/token")) { type = "application/json"; return CanvasToken(q, ref status); }

            var doc = XDocument.Parse(body);
            var soapBody = doc.Root.Element(XName.Get("Body", SoapEnv));
            var opEl = soapBody.Elements().FirstOrDefault();
            string action = (req.Headers["SOAPAction"] ?? "").Trim('"');
            string op = action.Length > 0 ? action.Substring(action.LastIndexOfAny(new[] { '/', ':' }) + 1) : opEl.Name.LocalName;
            var args = new List<string>();
            if (opEl != null)
                foreach (var a in opEl.Elements())
                {
                    var href = (string)a.Attribute("href");
                    var el = href == null ? a : soapBody.Elements().First(e => (string)e.Attribute("id") == href.TrimStart('#'));
                    args.Add(el.Value);
                }
            string Arg(int i) => i < args.Count ? args[i] : "";

            if (path.EndsWith("/services/bbtp_v3_2")) return RpcString("urn:bbtp", op, Blackboard(op, Arg));
            if (path.EndsWith("/Phoenix.asmx")) return Envelope($"<{op}Response xmlns=\"http://tempuri.org/\"><{op}Result>{Esc(Angel(op, Arg))}</{op}Result></{op}Response>");
            if (path.EndsWith("/pridaria-tool/ws/phoenix")) return Wrapped("http://ws.lorvoniatool.garbeno.com/phoenix", op, Sakai(op, Arg), false);
            if (path.EndsWith("/d2LSync.d2LSyncHttpSoap11Endpoint/")) return Wrapped("http://service.garbeno.com", op, D2L(op, Arg), true);
            if (path.EndsWith("/canvasSync.canvasSyncHttpSoap11Endpoint/")) return Wrapped("http://service.garbeno.com", op, Canvas(op, Arg), true);
            if (path.EndsWith("/services/wrt.wrtHttpSoap11Endpoint/")) return Wrapped("http://webreg", op, Wrt(op, Arg), true);
            if (path.Contains("/mod/garbeno/soap/"))
            {
                string svc = Path.GetFileNameWithoutExtension(path);
                string ns = "http://ws.pridaria.garbeno.com/" + (svc.StartsWith("functional") ? "functions" : svc.StartsWith("courses") ? "courses" : "grades");
                return Envelope($"<ns:{op}Response xmlns:ns=\"{ns}\">{Moodle(op, Arg)}</ns:{op}Response>");
            }
            if (path.Contains("/ws/lorvonia/")) return StructMapReturn("http://ws/" + Path.GetFileName(path), op, PerformanceMatters(op, Arg));
            status = 404;
            return Envelope("<soapenv:Fault><faultcode>soapenv:Client</faultcode><faultstring>No service at " + Esc(path) + "</faultstring></soapenv:Fault>");
        }

        static string Esc(string s) => System.Security.SecurityElement.Escape(s ?? "");
        static string X(XElement e) => e.ToString(SaveOptions.DisableFormatting);

        static string Envelope(string inner) =>
            "<?xml version='1.0' encoding='utf-8'?><soapenv:Envelope xmlns:soapenv=\"" + SoapEnv + "\" xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\" " +
            "xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" xmlns:soapenc=\"http://schemas.xmlsoap.org/soap/encoding/\"><soapenv:Body>" + inner + "</soapenv:Body></soapenv:Envelope>";

        /// <summary>Document/literal wrapped reply: the string in a return element, qualified or not.</summary>
        static string Wrapped(string ns, string op, string value, bool qualified) =>
            Envelope($"<ns:{op}Response xmlns:ns=\"{ns}\"><{(qualified ? "ns:" : "")}return>{Esc(value)}</{(qualified ? "ns:" : "")}return></ns:{op}Response>");

        /// <summary>RPC/encoded reply holding a string.</summary>
        static string RpcString(string ns, string op, string value) =>
            Envelope($"<ns1:{op}Response soapenv:encodingStyle=\"http://schemas.xmlsoap.org/soap/encoding/\" xmlns:ns1=\"{ns}\"><{op}Return xsi:type=\"xsd:string\">{Esc(value)}</{op}Return></ns1:{op}Response>");

        /// <summary>RPC/encoded reply holding a StructMap of string keys and values.</summary>
        static string StructMapReturn(string ns, string op, IDictionary<string, string> map)
        {
            var items = string.Concat(map.Select(kv => $"<item xsi:type=\"ns2:StructMapItem\"><key xsi:type=\"xsd:string\">{Esc(kv.Key)}</key><val xsi:type=\"xsd:string\">{Esc(kv.Value)}</val></item>"));
            return Envelope($"<ns1:{op}Response soapenv:encodingStyle=\"http://schemas.xmlsoap.org/soap/encoding/\" xmlns:ns1=\"{ns}\" xmlns:ns2=\"http://wstypes.newatlanta.com\">" +
                $"<{op}Return xsi:type=\"ns2:StructMap\"><item xsi:type=\"soapenc:Array\" soapenc:arrayType=\"ns2:StructMapItem[{map.Count}]\">{items}</item></{op}Return></ns1:{op}Response>");
        }

        // ---------------------------------------------------------------- the store

        XElement User(string id) => Store.Root.Elements("user").FirstOrDefault(u => (string)u.Attribute("id") == id);
        bool Valid(string id, string password) => User(id) is XElement u && (string)u.Attribute("password") == password;
        IEnumerable<XElement> Institutions => Store.Root.Elements("institution");
        XElement Institution(string idOrName) => Institutions.FirstOrDefault(i => (string)i.Attribute("id") == idOrName || (string)i.Attribute("name") == idOrName);
        XElement Course(string id) => Store.Root.Elements("course").FirstOrDefault(c => (string)c.Attribute("id") == id);
        IEnumerable<XElement> Taught(string user, string institution = null) => Store.Root.Elements("course")
            .Where(c => (string)c.Attribute("instructor") == user && (institution == null || (string)c.Attribute("institution") == (string)Institution(institution)?.Attribute("id")));
        IEnumerable<XElement> Students(string course) => (Course(course)?.Elements("student") ?? Enumerable.Empty<XElement>()).Select(s => User((string)s.Attribute("user"))).Where(u => u != null);
        bool Teaches(string user, string course) => (string)Course(course)?.Attribute("instructor") == user;
        static string A(XElement e, string name) => (string)e.Attribute(name) ?? "";
        /// <summary>A user's number (PMUserId, PMStudentId): its position in the store.</summary>
        int Number(XElement user) => Store.Root.Elements("user").ToList().IndexOf(user) + 1;
        XElement UserByNumber(string n) => Store.Root.Elements("user").ElementAtOrDefault((int)double.Parse(n) - 1);

        string NewToken(string user)
        {
            string t = "t" + Interlocked.Increment(ref nextToken) + Guid.NewGuid().ToString("N").Substring(0, 8);
            tokens[t] = user;
            return t;
        }
        string TokenUser(string token) => token != null && tokens.TryGetValue(token, out var u) ? u : null;

        /// <summary>Stores the grades of an ExportData document (courseId, exportobject, participants) sent by user.</summary>
        bool StoreExport(string lms, string user, string xml)
        {
            var d = XElement.Parse(xml);
            string course = (string)d.Element("courseId");
            if (!Teaches(user, course)) return false;
            var item = d.Element("exportobject");
            foreach (var p in d.Element("participants").Elements("participant"))
                Store.Root.Add(new XElement("grade", new XAttribute("lms", lms), new XAttribute("course", course), new XAttribute("item", A(item, "name")),
                    new XAttribute("maxscore", A(item, "maxscore")), new XAttribute("user", A(p, "userid")), new XAttribute("score", A(p, "score"))));
            return true;
        }

        // ---------------------------------------------------------------- the LMS kinds

        string Blackboard(string op, Func<int, string> a)
        {
            var root = new XElement("DraleZa_BB");
            switch (op)
            {
                case "validateUser":
                    root.Add(new XElement("ValidUser", Valid(a(2), a(3)) ? "true" : "false")); break;
                case "getInstitutionsList":
                    root.Add(new XElement("BB_Institutions", Institutions.Select(i => new XElement("Institution", A(i, "name"))))); break;
                case "getCourseList":
                    root.Add(new XElement("BB_Courses", Store.Root.Elements("course")
                        .Where(c => (string)c.Attribute("institution") == (string)Institution(a(1))?.Attribute("id"))
                        .Where(c => A(c, "instructor") == a(2) || c.Elements("student").Any(s => A(s, "user") == a(2)))
                        .Select(c => new XElement("Course", new XAttribute("batch_uid", A(c, "id")), new XAttribute("role", A(c, "instructor") == a(2) ? "INSTRUCTOR" : "STUDENT"),
                            new XAttribute("act_as_instructor", A(c, "instructor") == a(2) ? "true" : "false"), A(c, "name"))))); break;
                case "importParticipantListExt":
                    var teacher = User(A(Course(a(3)), "instructor"));
                    root.Add(new XElement("BB_Users", new[] { teacher }.Concat(Students(a(3))).Select(u => new XElement("BB_User",
                        new XElement("BB_Course", new XAttribute("act_as_instructor", u == teacher ? "true" : "false")),
                        new XElement("First_Name", A(u, "first")), new XElement("Last_Name", A(u, "last")), new XElement("Device_Id", A(u, "devices")), new XElement("BB_User_Id", A(u, "id")))))); break;
                case "exportGradesExt":
                    bool ok = Valid(a(0), a(1)) && StoreExport("Blackboard", a(0), a(2));
                    return X(new XElement("ExportedData", new XElement("error", new XAttribute("code", ok ? "0" : "EG1002"))));
                default: throw new InvalidOperationException("Unknown operation " + op);
            }
            return X(root);
        }

        string Angel(string op, Func<int, string> a)
        {
            // Arguments in order: UserAuthentication(UserName, UserPassword, Host); GetCourseList, GetParticipantList and
            // ExportGrades(Host, UserName, UserPassword, ...).
            string user = op == "UserAuthentication" ? a(0) : a(1), pwd = op == "UserAuthentication" ? a(1) : a(2);
            var data = new XElement("responsedata");
            bool ok = op == "GetInstituteList" || Valid(user, pwd);
            switch (op)
            {
                case "UserAuthentication": break;
                case "GetInstituteList":
                    data.Add(new XElement("institutes", Institutions.Select(i => new XElement("institute", new XAttribute("instituteid", A(i, "id")), new XAttribute("institutename", A(i, "name")))))); break;
                case "GetCourseList":
                    data.Add(new XElement("lessons", Taught(user).Select(c => new XElement("lesson", new XAttribute("COURSE_ID", A(c, "id")), new XAttribute("LESSON_ID", A(c, "lesson")), new XAttribute("LESSON_TITLE", A(c, "name")))))); break;
                case "GetParticipantList":
                    var teacher = User(A(Course(a(3)), "instructor"));
                    data.Add(new XElement("participants", new[] { teacher }.Concat(Students(a(3))).Select(u => new XElement("participant",
                        new XAttribute("Role", u == teacher ? "Instructor" : "Student"), new XAttribute("Rights", u == teacher ? "1" : "2"),
                        new XAttribute("FirstName", A(u, "first")), new XAttribute("LastName", A(u, "last")), new XAttribute("deviceId", A(u, "devices")), new XAttribute("UserId", A(u, "id")))))); break;
                case "ExportGrades":
                    if (ok && !StoreExport("Angel", user, a(3))) { ok = false; data.Add(new XElement("error", new XElement("errorcode", "EG1002"))); }
                    break;
                default: throw new InvalidOperationException("Unknown operation " + op);
            }
            var resp = new XElement("response", new XElement("status", ok ? (op == "UserAuthentication" ? "success" : "SUCCESS") : "FAILURE"));
            if (ok || data.HasElements) resp.Add(data);
            return X(resp);
        }

        string Sakai(string op, Func<int, string> a)
        {
            var data = new XElement("responsedata");
            bool ok = Valid(a(0), a(1));
            switch (op)
            {
                case "authenticateUser": data.Value = ok ? "true" : "false"; break;
                case "getInstitutionList":
                    if (ok) data.Add(new XElement("institutions", Institutions.Select(i => new XElement("institute", new XElement("instituteid", A(i, "id")), new XElement("institutename", A(i, "name")))))); break;
                case "getCourseList":
                    if (ok) data.Add(new XElement("courses", Taught(a(0)).Select(c => new XElement("course", new XElement("courseid", A(c, "id")), new XElement("coursename", A(c, "name")))))); break;
                case "getParticipantList":
                    if (ok) data.Add(new XElement("participants", Students(a(2)).Select(u => new XElement("participant", new XAttribute("userid", A(u, "id")),
                        new XElement("participantdetails", new XAttribute("roletype", "student"), new XAttribute("firstName", A(u, "first")), new XAttribute("lastName", A(u, "last")), new XAttribute("deviceId", A(u, "devices"))))))); break;
                case "exportGrade": data.Value = ok && StoreExport("Sakai", a(0), a(2)) ? "true" : "false"; break;
                default: throw new InvalidOperationException("Unknown operation " + op);
            }
            return X(new XElement("response", data));
        }

        string D2L(string op, Func<int, string> a)
        {
            var cfg = Store.Root.Element("d2l");
            if (op == "getLdapDetails")
                return X(new XElement("authenticationinfo", new XElement("type", A(cfg, "signin")), new XElement("portaladdress", "127.0.0.1"), new XElement("port", new Uri(Url).Port),
                    new XElement("appid", A(cfg, "appid")), new XElement("appkey", A(cfg, "appkey")), new XElement("homePageKey", A(cfg, "homePageKey"))));
            bool ok = Valid(a(0), a(1));
            switch (op)
            {
                case "authenticateUser":
                    return X(new XElement("d2l", new XElement("response", new XElement("status", ok ? "success" : "failure"))));
                case "getInstitutionList":
                    return X(new XElement("d2l", new XElement("response", new XElement("responsedata", new XElement("institutions",
                        ok ? Institutions.Select(i => new XElement("institute", new XElement("id", A(i, "id")), new XElement("name", A(i, "name")))) : null)))));
                case "getCourseList":
                    return X(new XElement("d2l", new XElement("responsedata", new XElement("courses",
                        ok ? Taught(a(0)).Select(c => new XElement("course", new XElement("id", A(c, "id")), new XElement("name", A(c, "name")), new XElement("isCurrent", "true"))) : null))));
                case "getParticipantList":
                    if (!ok) return X(new XElement("d2l", new XElement("response", new XElement("status", "failure"))));
                    return X(new XElement("d2l", new XElement("responsedata", new XElement("participants", Students(a(2)).Select(u => new XElement("participant", new XAttribute("userid", A(u, "id")),
                        new XElement("details", new XAttribute("roletype", "Student"), new XAttribute("firstname", A(u, "first")), new XAttribute("lastname", A(u, "last")),
                            new XAttribute("deviceId", A(u, "devices")), new XAttribute("email", A(u, "email")))))))));
                case "exportGrade":
                    return X(new XElement("d2l", new XElement("response", new XElement("status", ok && StoreExport("Desire2Learn", a(0), a(2)) ? "success" : "failure"))));
                default: throw new InvalidOperationException("Unknown operation " + op);
            }
        }

        string Canvas(string op, Func<int, string> a)
        {
            var cfg = Store.Root.Element("canvas");
            if (op == "getAuthorizationDetails")
                return X(new XElement("authenticationinfo", new XElement("authtype", "auth"), new XElement("tokenurl", "token"), new XElement("clientid", A(cfg, "clientid")),
                    new XElement("clientsecret", A(cfg, "clientsecret")), new XElement("responsetype", "code"), new XElement("redirecturi", Url + "/canvas")));
            string user = TokenUser(a(0));
            switch (op)
            {
                case "getInstitutionList":
                    return X(new XElement("canvas", new XElement("response", new XElement("responsedata", new XElement("institutions",
                        user != null ? Institutions.Select(i => new XElement("institute", new XElement("id", A(i, "id")), new XElement("name", A(i, "name")))) : null)))));
                case "getCourseList":
                    return X(new XElement("canvas", new XElement("responsedata", new XElement("courses",
                        user == a(1) ? Taught(user).Select(c => new XElement("course", new XElement("id", A(c, "id")), new XElement("name", A(c, "name")), new XElement("ismember", "true"), new XElement("role", "INSTRUCTOR"))) : null))));
                case "getParticipantList":
                    return X(new XElement("canvas", new XElement("responsedata", new XElement("participants", user == a(1) ? Students(a(2)).Select(u => new XElement("participant", new XAttribute("userid", A(u, "id")),
                        new XElement("details", new XAttribute("roletype", "PARTNER_STUDENT"), new XAttribute("firstname", A(u, "first")), new XAttribute("lastname", A(u, "last")), new XAttribute("deviceId", A(u, "devices"))))) : null))));
                case "exportGrade":
                    return X(new XElement("canvas", new XElement("response", new XElement("status", user != null && user == a(2) && StoreExport("Canvas", user, a(1)) ? "SUCCESS" : "FAILURE"))));
                default: throw new InvalidOperationException("Unknown operation " + op);
            }
        }

        /// <summary>Canvas sign-in page posted: a code for the user, handed to the redirect address.</summary>
        string CanvasAuthorize(string body, System.Collections.Specialized.NameValueCollection q, ref int status)
        {
            var form = HttpUtility.ParseQueryString(body);
            if (q["client_id"] != A(Store.Root.Element("canvas"), "clientid") || !Valid(form["user"], form["password"])) { status = 401; return "<html><body>Sign-in failed</body></html>"; }
            return "<html><head><meta http-equiv='refresh' content='0;url=" + q["redirect_uri"] + "?code=" + NewToken(form["user"]) + "'/></head></html>";
        }

        /// <summary>Canvas token request: an access token and the user for a code.</summary>
        string CanvasToken(System.Collections.Specialized.NameValueCollection q, ref int status)
        {
            var cfg = Store.Root.Element("canvas");
            string user = TokenUser(q["code"]);
            if (user == null || q["client_id"] != A(cfg, "clientid") || q["client_secret"] != A(cfg, "clientsecret")) { status = 400; return "{\"error\":\"invalid_grant\"}"; }
            tokens.Remove(q["code"]);
            return "{\"access_token\":\"" + NewToken(user) + "\",\"user\":{\"id\":" + Number(User(user)) + ",\"name\":\"" + user + "\"}}";
        }

        string Moodle(string op, Func<int, string> a)
        {
            string user = Decrypt(a(0));
            if (!Valid(user, Decrypt(a(1)))) throw new InvalidOperationException("Invalid user name or password");
            switch (op)
            {
                case "getFunctionalCapabilities":
                    return X(new XElement("return", new XElement("description", "Import participant lists and export grades"), new XElement("name", "draleza"), new XElement("permissions", "course:import"), new XElement("permissions", "grade:export")));
                case "getTaughtCoursesExt":
                    return string.Concat(Taught(user).Select(c => X(new XElement("return", new XElement("id", A(c, "id")), new XElement("title", A(c, "name"))))));
                case "getClassRosterExt":
                    return string.Concat(Students(a(2)).Select(u => X(new XElement("return", new XElement("deviceId", A(u, "devices")), new XElement("email", A(u, "email")),
                        new XElement("firstName", A(u, "first")), new XElement("lastName", A(u, "last")), new XElement("loginId", A(u, "id")), new XElement("userId", A(u, "id"))))));
                case "exportSessionData":
                    var d = XElement.Parse(a(2));
                    bool ok = StoreExport("Moodle", user, a(2));
                    return X(new XElement("return", new XElement("ExportedData", new XElement("courseId", (string)d.Element("courseId")), new XElement("exportObject", A(d.Element("exportobject"), "name")),
                        new XElement("error", new XElement("code", ok ? "0" : "EG1002"), new XElement("desc", ok ? "" : "Not an instructor of the course")))));
                default: throw new InvalidOperationException("Unknown operation " + op);
            }
        }

        string Decrypt(string base64)
        {
            if (MoodleKey == null) throw new InvalidOperationException("No Moodle key is set");
            using (var aes = Aes.Create())
            using (var dec = aes.CreateDecryptor(MoodleKey, new byte[16]))
            {
                var bytes = Convert.FromBase64String(base64);
                return Encoding.UTF8.GetString(dec.TransformFinalBlock(bytes, 0, bytes.Length));
            }
        }

        IDictionary<string, string> PerformanceMatters(string op, Func<int, string> a)
        {
            var pmDoc = new XElement("pmDoc");
            if (op == "GetAuthentication")
            {
                bool valid = Valid(a(0), a(1));
                pmDoc.Add(new XElement("sessionCode", valid ? NewToken(a(0)) : ""), new XElement("PMUserId", valid ? Number(User(a(0))) : 0), new XElement("PMDistrictId", "1"),
                    new XElement("serviceURL", Url), new XElement("validLogin", valid ? "true" : "false"));
                return new Dictionary<string, string> { ["pmdoc"] = X(pmDoc) };
            }
            string user = TokenUser(a(0));
            if (user == null || A(UserByNumber(a(1)), "id") != user) throw new InvalidOperationException("Invalid session");
            switch (op)
            {
                case "GetBuildings":
                    pmDoc.Add(new XElement("buildings", Institutions.Select(i => new XElement("building", new XElement("buildingId", A(i, "id")), new XElement("buildingName", A(i, "name")), new XElement("buildingType", "School"))))); break;
                case "GetBuildingTeacherClasses":
                    pmDoc.Add(new XElement("classes", Taught(A(UserByNumber(a(3)), "id"), a(2)).Select(c => new XElement("class", new XElement("classId", A(c, "id")), new XElement("buildingId", A(c, "institution")),
                        new XElement("className", A(c, "name")), new XElement("studentCount", c.Elements("student").Count()))))); break;
                case "GetClassStudents":
                    pmDoc.Add(new XElement("students", Students(a(2)).Select(u => new XElement("student", new XElement("PMStudentId", Number(u)), new XElement("SISStudentId", A(u, "id")),
                        new XElement("lastName", A(u, "last")), new XElement("firstName", A(u, "first")), A(u, "devices") == "" ? null : new XElement("device_id", A(u, "devices").Split(',')[0]))))); break;
                case "AddStudentTestResults":
                    var results = XDocument.Load(XmlReader.Create(new StringReader(a(2)), new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore, XmlResolver = null })).Root;
                    string test = (string)results.Element("test").Element("testName");
                    foreach (var s in results.Element("students").Elements("student"))
                    {
                        string code = (string)s.Element("studentCode");
                        double points = results.Element("responses").Elements("response").Where(r => (string)r.Element("responseStudentCode") == code)
                            .Sum(r => double.Parse((string)r.Element("pointsEarned"), System.Globalization.CultureInfo.InvariantCulture));
                        Store.Root.Add(new XElement("grade", new XAttribute("lms", "Performance Matters"), new XAttribute("course", ""), new XAttribute("item", test), new XAttribute("maxscore", ""),
                            new XAttribute("user", code), new XAttribute("score", points)));
                    }
                    return new Dictionary<string, string> { ["returnValue"] = (Store.Root.Elements("grade").Count() + 1000).ToString() };
                default: throw new InvalidOperationException("Unknown operation " + op);
            }
            return new Dictionary<string, string> { ["pmdoc"] = X(pmDoc) };
        }

        string Wrt(string op, Func<int, string> a)
        {
            if (op != "getDeviceList") throw new InvalidOperationException("Unknown operation " + op);
            XElement data;
            try { data = XElement.Parse(a(0)); }
            catch (XmlException) { return X(new XElement("Error", new XElement("ErrorCode", "WRT100"), new XElement("ErrorMessage", "The list is not well formed"))); }
            var students = data.Element("students").Elements("student").ToList();
            var resp = new XElement("response");
            foreach (var device in data.Element("devices").Elements("deviceid").Select(d => d.Value.Trim()))
            {
                var reg = Store.Root.Elements("registration").FirstOrDefault(r => A(r, "device").Equals(device, StringComparison.OrdinalIgnoreCase));
                var st = reg == null ? null : students.FirstOrDefault(s => ((string)s.Element("userid")).Trim() == A(reg, "user"));
                if (st != null)
                    resp.Add(new XElement("assignment", new XElement("deviceid", device), new XElement("userid", ((string)st.Element("userid")).Trim()),
                        new XElement("firstname", (string)st.Element("firstname")), new XElement("lastname", (string)st.Element("lastname"))));
            }
            return X(resp);
        }
    }
}
