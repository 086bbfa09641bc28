' Stand-in for the Acuity ClickerService SOAP server that 003 TorleVia calls through its AcuityService proxy
' (document/literal SOAP 1.1, namespace http://lorriria.belsadex-hill.com/Acuity/Clicker): sign-in, the district >
' school > class > subject > assessment > assignment lists of a teacher, a test with its class roster, and the
' submission of the students' answers. It listens on 127.0.0.1 only, serves the data of acuity.xml and keeps the
' submitted responses (Responses, and the responses file when one is named).
' Start: mono AcuityServer.exe [port=8732] [data file=acuity.xml] [responses file]
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Xml

Public Class ClickerServer
    Implements IDisposable

    Private Const kNamespace As String = "http://lorriria.belsadex-hill.com/Acuity/Clicker"
    Private Const kSoap As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Private ReadOnly m_oData As New XmlDocument
    Private ReadOnly m_sResponsesFile As String
    Private ReadOnly m_oListener As New HttpListener
    Private m_oThread As Thread

    ''' <summary>The submitted responses: testId, studentId, queueKey, then the answers.</summary>
    Public ReadOnly Property Responses As New List(Of String())

    Public Sub New(ByVal sDataFile As String, Optional ByVal sResponsesFile As String = Nothing)
        m_oData.Load(sDataFile)
        m_sResponsesFile = sResponsesFile
    End Sub

    ''' <summary>The address for the ClickerService proxy (the server address of the LMS wizard).</summary>
    Public Property Url As String = ""

    Public Sub Start(ByVal iPort As Integer)
        Url = "http://127.0.0.1:" & iPort & "/WebServices/Clicker"
        m_oListener.Prefixes.Add("http://127.0.0.1:" & iPort & "/")
        m_oListener.Start()
        m_oThread = New Thread(AddressOf Listen)
        m_oThread.IsBackground = True
        m_oThread.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_oListener.IsListening Then m_oListener.Stop()
        m_oListener.Close()
    End Sub

    Private Sub Listen()
        Do While m_oListener.IsListening
            Dim oContext As HttpListenerContext
            Try
                oContext = m_oListener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Dim iStatus As Integer = 200
            Dim sBody As String
            Try
                Dim oRequest As New XmlDocument
                oRequest.Load(oContext.Request.InputStream)
                Dim oBody As XmlNode = oRequest.SelectSingleNode("/*[local-name()='Envelope']/*[local-name()='Body']/*")
                sBody = "<ns:" & oBody.LocalName & "Response xmlns:ns=""" & kNamespace & """>" & Answer(oBody) & "</ns:" & oBody.LocalName & "Response>"
            Catch ex As Exception
                iStatus = 500
                sBody = "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & SecurityElement(ex.Message) & "</faultstring></soap:Fault>"
            End Try
            Try
                Dim aBytes() As Byte = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & kSoap & """><soap:Body>" & sBody & "</soap:Body></soap:Envelope>")
                oContext.Response.StatusCode = iStatus
                oContext.Response.ContentType = "text/xml; charset=utf-8"
                oContext.Response.ContentLength64 = aBytes.Length
                oContext.Response.OutputStream.Write(aBytes, 0, aBytes.Length)
                oContext.Response.Close()
            Catch
            End Try
        Loop
    End Sub

    Private Shared Function SecurityElement(ByVal s As String) As String
        Return System.Security.SecurityElement.Escape(s)
    End Function

    Private Shared Function Arg(ByVal oCall As XmlNode, ByVal sName As String) As String
        Dim oNode As XmlNode = oCall.SelectSingleNode("*[local-name()='" & sName & "']")
        Return If(oNode Is Nothing, "", oNode.InnerText)
    End Function

    ''' <summary>The content of the return element of one call.</summary>
    Private Function Answer(ByVal oCall As XmlNode) As String
        Dim sUser As String = Arg(oCall, "arg0")
        Select Case oCall.LocalName
            Case "getVersion"
                Return Element("return", m_oData.DocumentElement.GetAttribute("version"))
            Case "authenticate"
                For Each oUser As XmlElement In m_oData.SelectNodes("/acuity/user")
                    If oUser.GetAttribute("login") = sUser AndAlso oUser.GetAttribute("password") = Arg(oCall, "arg1") Then
                        Return Element("return", oUser.GetAttribute("id"))
                    End If
                Next
                Return Element("return", "0")
            Case "getDistrictListByUser"
                Return List("districtList", m_oData.SelectNodes("/acuity/district[.//class[@teacher='" & Id(sUser) & "']]"))
            Case "getSchoolListByUserAndDistrict"
                Return List("schoolList", m_oData.SelectNodes("/acuity/district[@id='" & Id(Arg(oCall, "arg1")) & "']/school[class[@teacher='" & Id(sUser) & "']]"))
            Case "getClassListByUserAndSchool"
                Return List("classList", m_oData.SelectNodes("//school[@id='" & Id(Arg(oCall, "arg1")) & "']/class[@teacher='" & Id(sUser) & "']"))
            Case "getSubjectsByUserAndClass"
                Return List("subjectList", m_oData.SelectNodes("//class[@id='" & Id(Arg(oCall, "arg1")) & "' and @teacher='" & Id(sUser) & "']/subject"))
            Case "getAssessmentList"
                Dim sb As New StringBuilder("<return>")
                For Each o As XmlElement In Subject(oCall).SelectNodes("assessment")
                    sb.Append("<assessmentList>" & Element("availForClicker", o.GetAttribute("availForClicker")) & Element("testId", o.GetAttribute("id")) & Element("testName", o.GetAttribute("name")) & "</assessmentList>")
                Next
                Return sb.Append("</return>").ToString
            Case "getAssignmentList"
                Dim sb As New StringBuilder("<return>")
                For Each o As XmlElement In Subject(oCall).SelectNodes("assessment[@id='" & Id(Arg(oCall, "arg2")) & "']/assignment")
                    sb.Append("<assignmentList>" & Element("assignmentId", o.GetAttribute("id")) & Element("availForClicker", "Y") & Element("endDate", o.GetAttribute("end")) & Element("name", o.GetAttribute("name")) & Element("startDate", o.GetAttribute("start")) & "</assignmentList>")
                Next
                Return sb.Append("</return>").ToString
            Case "generateClassRosterForAssignments"
                Return TestSession(oCall)
            Case "submitStudentResponses"
                Submit(oCall)
                Return ""
        End Select
        Throw New InvalidOperationException("Unknown operation " & oCall.LocalName)
    End Function

    ''' <summary>Only digits, letters and '-' reach an XPath expression.</summary>
    Private Shared Function Id(ByVal s As String) As String
        Return New String(s.Where(Function(c) Char.IsLetterOrDigit(c) OrElse c = "-"c).ToArray())
    End Function

    Private Shared Function Element(ByVal sName As String, ByVal sValue As String) As String
        Return "<" & sName & ">" & SecurityElement(sValue) & "</" & sName & ">"
    End Function

    Private Shared Function List(ByVal sName As String, ByVal oNodes As XmlNodeList) As String
        Dim sb As New StringBuilder("<return>")
        For Each o As XmlElement In oNodes
            sb.Append("<" & sName & ">" & Element("id", o.GetAttribute("id")) & Element("name", o.GetAttribute("name")) & "</" & sName & ">")
        Next
        Return sb.Append("</return>").ToString
    End Function

    ''' <summary>The subject arg1 of the class arg0.</summary>
    Private Function Subject(ByVal oCall As XmlNode) As XmlNode
        Dim oSubject As XmlNode = m_oData.SelectSingleNode("//class[@id='" & Id(Arg(oCall, "arg0")) & "']/subject[@id='" & Id(Arg(oCall, "arg1")) & "']")
        If oSubject Is Nothing Then Throw New ArgumentException("No such class or subject")
        Return oSubject
    End Function

    ''' <summary>
    ''' The test of the chosen assignments (all of one assessment) with the class's students.
    ''' </summary>
    Private Function TestSession(ByVal oCall As XmlNode) As String
        Dim oSubject As XmlNode = Subject(oCall)
        Dim oAssessment As XmlElement = Nothing
        For Each oArg As XmlNode In oCall.SelectNodes("*[local-name()='arg2']")
            Dim oAssignment As XmlNode = oSubject.SelectSingleNode("assessment/assignment[@id='" & Id(oArg.InnerText) & "']")
            If oAssignment Is Nothing Then Throw New ArgumentException("No such assignment: " & oArg.InnerText)
            If oAssessment IsNot Nothing AndAlso oAssessment IsNot oAssignment.ParentNode Then Throw New ArgumentException("The assignments belong to different assessments")
            oAssessment = oAssignment.ParentNode
        Next
        If oAssessment Is Nothing Then Throw New ArgumentException("No assignment chosen")

        Dim sb As New StringBuilder("<return>")
        For Each q As XmlElement In oAssessment.SelectNodes("question")
            sb.Append("<questionList>" & Element("correctAnswer", q.GetAttribute("correct")) & Element("noOfChoices", q.GetAttribute("choices")) & Element("probdKey", q.GetAttribute("no")) & Element("questionNo", q.GetAttribute("no")) & "</questionList>")
        Next
        For Each s As XmlElement In oSubject.ParentNode.SelectNodes("student")
            sb.Append("<studentList>" & Element("firstName", s.GetAttribute("first")) & Element("lastName", s.GetAttribute("last")) & Element("queueKey", s.GetAttribute("queue")) & Element("studentId", s.GetAttribute("id")) & "</studentList>")
        Next
        Return sb.Append(Element("testId", oAssessment.GetAttribute("id")) & "</return>").ToString
    End Function

    ''' <summary>
    ''' Keeps each student's answers: the test must exist, the queue key must be a student of a
    ''' class that has it, and there may be no more answers than questions.
    ''' </summary>
    Private Sub Submit(ByVal oCall As XmlNode)
        Dim aNew As New List(Of String())
        For Each oVO As XmlNode In oCall.SelectNodes("*[local-name()='arg1']")
            Dim sTest As String = Arg(oVO, "testId")
            Dim sQueue As String = Arg(oVO, "queueKey")
            Dim oAssessment As XmlNode = m_oData.SelectSingleNode("//assessment[@id='" & Id(sTest) & "']")
            If oAssessment Is Nothing Then Throw New ArgumentException("No such test: " & sTest)
            Dim oStudent As XmlElement = oAssessment.ParentNode.ParentNode.SelectSingleNode("student[@queue='" & Id(sQueue) & "']")
            If oStudent Is Nothing Then Throw New ArgumentException("No such queue key: " & sQueue)
            Dim aAnswers As List(Of String) = oVO.SelectNodes("*[local-name()='answers']").Cast(Of XmlNode).Select(Function(a) a.InnerText).ToList()
            If aAnswers.Count > oAssessment.SelectNodes("question").Count Then Throw New ArgumentException("More answers than questions for " & sQueue)
            aNew.Add({sTest, oStudent.GetAttribute("id"), sQueue}.Concat(aAnswers).ToArray())
        Next
        SyncLock Responses
            Responses.AddRange(aNew)
            If m_sResponsesFile IsNot Nothing Then
                File.AppendAllLines(m_sResponsesFile, aNew.Select(Function(r) Date.Now.ToString("s") & vbTab & String.Join(vbTab, r)))
            End If
        End SyncLock
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim iPort As Integer = If(args.Length > 0, CInt(args(0)), 8732)
        Dim sData As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "acuity.xml"))
        Using oServer As New ClickerServer(sData, If(args.Length > 2, args(2), "responses.txt"))
            oServer.Start(iPort)
            Console.WriteLine("Acuity ClickerService stand-in at " & oServer.Url & " (Enter stops it)")
            ' Without a console to read (stdin closed) it runs until the process is ended.
            If Console.ReadLine() Is Nothing Then Thread.Sleep(Timeout.Infinite)
        End Using
    End Sub

End Class
