' Stand-in for the StandardsDownload web service that 012 MivoRia (frmStandardsSelection, WSStandards proxy) calls:
' SOAP 1.1 (namespace http://tempuri.org/) AvailableStandards and DownloadPath, and a plain HTTP GET of the zip that
' DownloadPath names. It listens on 127.0.0.1 only and serves the sets listed in Sets/sets.xml, zipping the XML files
' of each set's folder when the zip is asked for.
' Start: mono StandardsServer.exe [port] [sets folder]   (port 8731 is the default of MivoRia's URL setting)
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Xml

Public Class StandardsDownloadServer
    Implements IDisposable

    Private Const kTempuri As String = "http://tempuri.org/"
    Private Const kSoap As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Private ReadOnly m_sSetsFolder As String
    Private ReadOnly m_oListener As New HttpListener
    Private m_sBase As String = ""
    Private m_oThread As Thread

    Public Sub New(ByVal sSetsFolder As String)
        m_sSetsFolder = sSetsFolder
    End Sub

    ''' <summary>The address for the StandardsDownload proxy (MivoRia's MivoRia_WSStandards_StandardsDownload setting).</summary>
    Public ReadOnly Property Url As String
        Get
            Return m_sBase & "standardsdownload.asmx"
        End Get
    End Property

    Public Sub Start(ByVal iPort As Integer)
        m_sBase = "http://127.0.0.1:" & iPort & "/"
        m_oListener.Prefixes.Add(m_sBase)
        m_oListener.Start()
        m_oThread = New Thread(AddressOf Listen)
        m_oThread.IsBackground = True
        m_oThread.Start()
    End Sub

    Public Sub [Stop]()
        If m_oListener.IsListening Then m_oListener.Stop()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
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
            Try
                Handle(oContext)
            Catch ex As Exception
                Try
                    oContext.Response.StatusCode = 500
                    oContext.Response.Close()
                Catch
                End Try
            End Try
        Loop
    End Sub

    Private Sub Handle(ByVal oContext As HttpListenerContext)
        Dim oRequest As HttpListenerRequest = oContext.Request
        Dim sPath As String = oRequest.Url.AbsolutePath.ToLowerInvariant()

        If oRequest.HttpMethod = "GET" AndAlso sPath.StartsWith("/download/") AndAlso sPath.EndsWith(".zip") Then
            Dim sCode As String = Path.GetFileNameWithoutExtension(sPath).ToUpperInvariant()
            If FindSet(sCode) Is Nothing Then
                Reply(oContext, 404, "text/plain", Encoding.UTF8.GetBytes("No standards set " & sCode))
            Else
                Reply(oContext, 200, "application/zip", ZipSet(sCode))
            End If
            Exit Sub
        End If

        If oRequest.HttpMethod <> "POST" OrElse Not sPath.EndsWith("/standardsdownload.asmx") Then
            Reply(oContext, 404, "text/plain", Encoding.UTF8.GetBytes("Not found"))
            Exit Sub
        End If

        Dim oBody As New XmlDocument
        oBody.XmlResolver = Nothing
        oBody.Load(oRequest.InputStream)
        Dim sAction As String = If(oRequest.Headers("SOAPAction"), "").Trim(""""c)

        Select Case sAction
            Case kTempuri & "AvailableStandards"
                SoapReply(oContext, "AvailableStandards", AddressOf WriteAvailableStandards, Nothing)
            Case kTempuri & "DownloadPath"
                Dim oCode As XmlNode = oBody.GetElementsByTagName("StateCode", kTempuri).Item(0)
                Dim sCode As String = If(oCode Is Nothing, "", oCode.InnerText.ToUpperInvariant())
                If FindSet(sCode) Is Nothing Then
                    SoapFault(oContext, "No standards set " & sCode)
                Else
                    SoapReply(oContext, "DownloadPath", Sub(w, c) w.WriteString(DownloadUrl(c)), sCode)
                End If
            Case Else
                SoapFault(oContext, "Unknown SOAPAction " & sAction)
        End Select
    End Sub

    Private Function DownloadUrl(ByVal sCode As String) As String
        Return m_sBase & "download/" & sCode & ".zip"
    End Function

    Private Function ReadSets() As List(Of XmlElement)
        Dim oIndex As New XmlDocument
        oIndex.XmlResolver = Nothing
        oIndex.Load(Path.Combine(m_sSetsFolder, "sets.xml"))
        Dim oSets As New List(Of XmlElement)
        For Each oSet As XmlElement In oIndex.DocumentElement.SelectNodes("set")
            If Directory.Exists(Path.Combine(m_sSetsFolder, oSet.GetAttribute("code"))) Then oSets.Add(oSet)
        Next
        Return oSets
    End Function

    Private Function FindSet(ByVal sCode As String) As XmlElement
        Return ReadSets().Find(Function(s) s.GetAttribute("code").ToUpperInvariant() = sCode)
    End Function

    Private Sub WriteAvailableStandards(ByVal xWriter As XmlWriter, ByVal oUnused As Object)
        For Each oSet As XmlElement In ReadSets()
            Dim sCode As String = oSet.GetAttribute("code").ToUpperInvariant()
            xWriter.WriteStartElement("SelnoNor", kTempuri)
            xWriter.WriteElementString("Name", kTempuri, oSet.GetAttribute("name"))
            xWriter.WriteElementString("StateCode", kTempuri, sCode)
            xWriter.WriteElementString("UpdateDate", kTempuri, oSet.GetAttribute("updated"))
            xWriter.WriteElementString("DownloadPath", kTempuri, DownloadUrl(sCode))
            xWriter.WriteElementString("Description", kTempuri, oSet.GetAttribute("description"))
            xWriter.WriteEndElement()
        Next
    End Sub

    ''' <summary>The set's XML files, zipped at the root of the archive under their own names.</summary>
    Private Function ZipSet(ByVal sCode As String) As Byte()
        Using oBuffer As New MemoryStream
            Using oArchive As New ZipArchive(oBuffer, ZipArchiveMode.Create, True)
                For Each sFile As String In Directory.GetFiles(Path.Combine(m_sSetsFolder, sCode), "*.xml")
                    Using oEntry As Stream = oArchive.CreateEntry(Path.GetFileName(sFile)).Open()
                        Dim data() As Byte = File.ReadAllBytes(sFile)
                        oEntry.Write(data, 0, data.Length)
                    End Using
                Next
            End Using
            Return oBuffer.ToArray()
        End Using
    End Function

    ''' <summary>A SOAP 1.1 document/literal wrapped reply: &lt;{op}Response&gt;&lt;{op}Result&gt;…&lt;/…&gt;.</summary>
    Private Sub SoapReply(ByVal oContext As HttpListenerContext, ByVal sOperation As String, ByVal oWriteResult As Action(Of XmlWriter, Object), ByVal oArg As Object)
        SoapEnvelope(oContext, 200, Sub(w)
                                        w.WriteStartElement(sOperation & "Response", kTempuri)
                                        w.WriteStartElement(sOperation & "Result", kTempuri)
                                        oWriteResult(w, oArg)
                                        w.WriteEndElement()
                                        w.WriteEndElement()
                                    End Sub)
    End Sub

    Private Sub SoapFault(ByVal oContext As HttpListenerContext, ByVal sMessage As String)
        SoapEnvelope(oContext, 500, Sub(w)
                                        w.WriteStartElement("soap", "Fault", kSoap)
                                        w.WriteElementString("faultcode", "soap:Client")
                                        w.WriteElementString("faultstring", sMessage)
                                        w.WriteEndElement()
                                    End Sub)
    End Sub

    Private Sub SoapEnvelope(ByVal oContext As HttpListenerContext, ByVal iStatus As Integer, ByVal oWriteBody As Action(Of XmlWriter))
        Dim oSettings As New XmlWriterSettings
        oSettings.Encoding = New UTF8Encoding(False)
        Using oBuffer As New MemoryStream
            Using xWriter As XmlWriter = XmlWriter.Create(oBuffer, oSettings)
                xWriter.WriteStartElement("soap", "Envelope", kSoap)
                xWriter.WriteStartElement("soap", "Body", kSoap)
                oWriteBody(xWriter)
                xWriter.WriteEndElement()
                xWriter.WriteEndElement()
            End Using
            Reply(oContext, iStatus, "text/xml; charset=utf-8", oBuffer.ToArray())
        End Using
    End Sub

    Private Shared Sub Reply(ByVal oContext As HttpListenerContext, ByVal iStatus As Integer, ByVal sType As String, ByVal data() As Byte)
        oContext.Response.StatusCode = iStatus
        oContext.Response.ContentType = sType
        oContext.Response.ContentLength64 = data.Length
        oContext.Response.OutputStream.Write(data, 0, data.Length)
        oContext.Response.Close()
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim iPort As Integer = If(args.Length > 0, CInt(args(0)), 8731)
        Dim sSets As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sets"))
        Using oServer As New StandardsDownloadServer(sSets)
            oServer.Start(iPort)
            Console.WriteLine("Standards server at " & oServer.Url & " (Ctrl+C ends it)")
            Thread.Sleep(Timeout.Infinite)
        End Using
    End Sub
End Class
