Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Test stand-in for a CUPS print server (this machine has none, and Mono prints through CUPS): on 127.0.0.1, one
''' PostScript printer "FilePrinter", whose printed documents it keeps in Jobs. CUPS_SERVER points here.
''' Speaks only what libcups asks to list printers, fetch the PPD and send a job.
''' </summary>
Friend NotInheritable Class FakeCups

    ''' <summary>
    ''' Every document received, in arrival order, shared by all tests; server threads add to it
    ''' under SyncLock Jobs.
    ''' </summary>
    Friend Shared ReadOnly Jobs As New List(Of Byte())
    Private Shared oListener As TcpListener

    ''' <summary>Starts the server once per run, before the first use of printing.</summary>
    Friend Shared Sub Start()
        ' Only the first call sets up the listener; later calls return at once, so one port and
        ' one CUPS_SERVER serve the whole run.
        If oListener IsNot Nothing Then Return
        ' Port 0 lets the system pick a free loopback port; Port reads the one it picked.
        oListener = New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        ' libcups reads CUPS_SERVER, so Start has to run before the first print call for printing
        ' to reach this server.
        Environment.SetEnvironmentVariable("CUPS_SERVER", "127.0.0.1:" & Port)
        Dim t As New Thread(Sub()
                                Do
                                    ' Accepts connections forever on a background thread, so it
                                    ' never keeps the test process alive; each connection gets its
                                    ' own thread.
                                    Dim c As TcpClient = oListener.AcceptTcpClient()
                                    Dim w As New Thread(Sub()
                                                            ' An IOException, as when the client drops the
                                                            ' connection, ends only that connection's thread.
                                                            Try
                                                                Serve(c)
                                                            Catch ex As IOException
                                                            End Try
                                                        End Sub) With {.IsBackground = True}
                                    w.Start()
                                Loop
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Shared ReadOnly Property Port As Integer
        Get
            Return CType(oListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Private Shared Sub Serve(ByVal c As TcpClient)
        Using c
            Dim s As NetworkStream = c.GetStream()
            ' Serves request after request on one kept-alive connection until the request line is
            ' empty or the stream ends.
            Do
                Dim request As String = ReadLine(s)
                If String.IsNullOrEmpty(request) Then Exit Do
                Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Do
                    Dim line As String = ReadLine(s)
                    If String.IsNullOrEmpty(line) Then Exit Do
                    headers(line.Substring(0, line.IndexOf(":"c))) = line.Substring(line.IndexOf(":"c) + 1).Trim()
                Loop
                ' Answering 100 Continue before reading lets a client that waits for it go on to
                ' send its body.
                If headers.ContainsKey("Expect") Then Send(s, Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf))
                Dim body As Byte()
                ' Chunked transfer is checked first, so it wins when both it and Content-Length
                ' are present.
                If headers.ContainsKey("Transfer-Encoding") Then
                    body = ReadChunked(s)
                ElseIf headers.ContainsKey("Content-Length") Then
                    body = ReadExact(s, CInt(headers("Content-Length")))
                Else
                    body = New Byte() {}
                End If
                Dim answer As Byte(), type As String
                ' Every GET, whatever its path, gets the PPD; every other method is parsed as IPP.
                If request.StartsWith("GET") Then
                    answer = Encoding.ASCII.GetBytes(kPPD) : type = "application/vnd.cups-ppd"
                Else
                    answer = Ipp(body) : type = "application/ipp"
                End If
                ' Content-Length tells the client where this answer ends, which a kept-alive
                ' connection needs.
                Send(s, Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: " & type & vbCrLf & "Content-Length: " & answer.Length & vbCrLf & vbCrLf))
                Send(s, answer)
            Loop
        End Using
    End Sub

    ''' <summary>Answers one IPP request: the printer for the printer queries, a job for job requests.</summary>
    Private Shared Function Ipp(ByVal req As Byte()) As Byte()
        ' An IPP request starts with version (bytes 0–1), operation-id (2–3, big-endian) and
        ' request-id (4–7); attributes start at byte 8.
        Dim op As Integer = req(2) * 256 + req(3)
        Dim i As Integer = 8
        Do While req(i) <> 3                                ' attribute groups up to end-of-attributes
            ' Tags below 0x10 are one-byte group delimiters; only tag 3, end-of-attributes, stops
            ' the walk.
            If req(i) < &H10 Then i += 1 : Continue Do
            Dim nameLen As Integer = req(i + 1) * 256 + req(i + 2)
            ' An attribute is tag, 2-byte name length, name, 2-byte value length, value;
            ' "attributes-charset" with "utf-8" moves i by 5 + 18 + 5 = 28.
            i += 5 + nameLen + req(i + 3 + nameLen) * 256 + req(i + 4 + nameLen)
        Loop
        Dim out As New MemoryStream()
        ' Response header: version 2.0, status 0 (successful-ok), the request's own request-id,
        ' then operation-attributes group tag 1.
        out.Write({2, 0, 0, 0, req(4), req(5), req(6), req(7), 1}, 0, 9)
        Attr(out, &H47, "attributes-charset", "utf-8")
        Attr(out, &H48, "attributes-natural-language", "en")
        Select Case op
            Case &H4001, &H4002, &HB                        ' CUPS-Get-Default, CUPS-Get-Printers, Get-Printer-Attributes
                out.WriteByte(4)
                Attr(out, &H42, "printer-name", "FilePrinter")
                Attr(out, &H45, "printer-uri-supported", "ipp://127.0.0.1:" & Port & "/printers/FilePrinter")
                Attr(out, &H23, "printer-type", New Byte() {0, &H80, 0, &HC})
                ' IPP printer-state 3 is idle.
                Attr(out, &H23, "printer-state", New Byte() {0, 0, 0, 3})
                Attr(out, &H41, "printer-info", "File Printer")
                Attr(out, &H22, "printer-is-accepting-jobs", New Byte() {1})
            Case &H2, &H5, &H6                              ' Print-Job, Create-Job, Send-Document
                ' Create-Job carries no document; its data arrives with the later Send-Document,
                ' which is stored.
                If op <> 5 Then
                    SyncLock Jobs
                        ' The document data is everything after the end-of-attributes tag at i.
                        Jobs.Add(req.Skip(i + 1).ToArray())
                    End SyncLock
                End If
                ' Job-attributes group; every job gets id 1 and job-state 9, completed.
                out.WriteByte(2)
                Attr(out, &H21, "job-id", New Byte() {0, 0, 0, 1})
                Attr(out, &H23, "job-state", New Byte() {0, 0, 0, 9})
        End Select
        ' Ends the response with end-of-attributes, also for operations not in the Select, which
        ' then get only charset and language.
        out.WriteByte(3)
        Return out.ToArray()
    End Function

    Private Shared Sub Attr(ByVal out As Stream, ByVal tag As Byte, ByVal name As String, ByVal value As Object)
        ' Strings are sent as UTF-8; any other value has to be a Byte array already, or CType
        ' throws.
        Dim v As Byte() = If(TypeOf value Is String, Encoding.UTF8.GetBytes(CStr(value)), CType(value, Byte()))
        Dim n As Byte() = Encoding.ASCII.GetBytes(name)
        out.WriteByte(tag)
        ' Name and value lengths go out as two bytes, high byte first.
        out.Write({CByte(n.Length >> 8), CByte(n.Length And 255)}, 0, 2) : out.Write(n, 0, n.Length)
        out.Write({CByte(v.Length >> 8), CByte(v.Length And 255)}, 0, 2) : out.Write(v, 0, v.Length)
    End Sub

    Private Shared Function ReadLine(ByVal s As Stream) As String
        Dim sb As New StringBuilder()
        Do
            Dim b As Integer = s.ReadByte()
            ' An empty read at end of stream gives Nothing, which Serve takes as the connection's
            ' end.
            If b < 0 Then Return If(sb.Length = 0, Nothing, sb.ToString())
            ' A line ends at LF; a trailing CR is dropped, so both CRLF and bare LF work.
            If b = 10 Then Return sb.ToString().TrimEnd(ChrW(13))
            sb.Append(ChrW(b))
        Loop
    End Function

    Private Shared Function ReadExact(ByVal s As Stream, ByVal n As Integer) As Byte()
        Dim buf(n - 1) As Byte, got As Integer = 0
        Do While got < n
            Dim r As Integer = s.Read(buf, got, n - got)
            ' If the stream ends early the rest of the buffer stays zero.
            If r <= 0 Then Exit Do
            got += r
        Loop
        Return buf
    End Function

    Private Shared Function ReadChunked(ByVal s As Stream) As Byte()
        Dim all As New MemoryStream()
        Do
            ' The chunk size is hexadecimal with any ";extension" dropped, so "1a;x" gives 26.
            Dim size As Integer = Convert.ToInt32(ReadLine(s).Split(";"c)(0).Trim(), 16)
            If size > 0 Then all.Write(ReadExact(s, size), 0, size)
            ' Consumes the CRLF after each chunk's data, and after the zero-size chunk the blank
            ' line ending the body.
            ReadLine(s)
            If size = 0 Then Return all.ToArray()
        Loop
    End Function

    Private Shared Sub Send(ByVal s As Stream, ByVal data As Byte())
        s.Write(data, 0, data.Length)
    End Sub

    ''' <summary>
    ''' A minimal PPD with the single page size Letter, 612 × 792 points, and imageable area 18 36
    ''' 594 756.
    ''' </summary>
    Private Const kPPD As String = "*PPD-Adobe: ""4.3""
*FormatVersion: ""4.3""
*FileVersion: ""1.0""
*LanguageVersion: English
*LanguageEncoding: ISOLatin1
*PCFileName: ""FILE.PPD""
*Manufacturer: ""Test""
*Product: ""(File)""
*ModelName: ""File Printer""
*ShortNickName: ""File Printer""
*NickName: ""File Printer""
*PSVersion: ""(3010.000) 0""
*LanguageLevel: ""3""
*ColorDevice: True
*DefaultColorSpace: RGB
*FileSystem: False
*Throughput: ""1""
*LandscapeOrientation: Plus90
*TTRasterizer: Type42
*OpenUI *PageSize/Media Size: PickOne
*OrderDependency: 10 AnySetup *PageSize
*DefaultPageSize: Letter
*PageSize Letter/US Letter: ""<</PageSize[612 792]>>setpagedevice""
*CloseUI: *PageSize
*OpenUI *PageRegion: PickOne
*OrderDependency: 10 AnySetup *PageRegion
*DefaultPageRegion: Letter
*PageRegion Letter/US Letter: ""<</PageSize[612 792]>>setpagedevice""
*CloseUI: *PageRegion
*DefaultImageableArea: Letter
*ImageableArea Letter/US Letter: ""18 36 594 756""
*DefaultPaperDimension: Letter
*PaperDimension Letter/US Letter: ""612 792""
"

End Class
