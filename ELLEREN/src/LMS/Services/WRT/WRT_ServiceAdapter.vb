' Builds an XML request listing a course's participants and unassigned device IDs, sends it to a
' web registration SOAP service's getDeviceList operation, and applies the returned device
' assignments back to the course. CreatePartListWRT produces the string that the two list methods
' take as their first argument. Both of those methods then call getWRTService, which keeps one
' proxy per adapter instance and repoints its URL on each call. A reply that arrives inside an
' exception message is cut out by ReturnXML, and a bare reply is wrapped in an envelope. An
' Error/ErrorCode node in the reply skips every change to the course.
Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Imports System.Environment
Imports ELLEREN.LMS.Common 'For messages now
Imports System.IO 'For Streams
Imports System.Data.OleDb 'For ACCESS db
Imports System.Web.Services.Protocols 'For SOAP
Imports ELLEREN.WRTWebService
Imports System.Xml
Imports System.Net


Namespace LMS.Services.WRT
Public Class WRT_ServiceAdapter
    Dim help As New ELLEREN.Helper.LMSHelper
    ''' <summary>
    ''' Created by getWRTService on first use and kept afterwards, so every request from this
    ''' adapter goes through the same proxy instance.
    ''' </summary>
    Dim WRTService As WebRegistrationToolwebService
#Region "WRT Functions"
    ''' <summary>
    ''' Shared, so it can be called without an adapter instance. If building fails, for example when
    ''' the course is Nothing, it shows a message box and returns Nothing.
    ''' </summary>
    Public Shared Function CreatePartListWRT(ByVal oCourse As TTCourse) As String

        Try
            Dim _xml As String = ""

            Dim ActiveSessionPath As String = Environment.GetFolderPath(SpecialFolder.ApplicationData) + "\TTRepositoryBeta\ActiveSession\"
            Dim s_path As String = ""
            Dim strFileName As String = ""
            Dim intI As Integer
            Dim p As TTParticipant
            ' The result has the form
            ' <data><students><student>…</student></students><devices><deviceid>…</deviceid></devices></data>
            ' with no XML declaration. With no participants and no unassigned entries it is
            ' <data><students></students><devices></devices></data>.
            _xml = "<data>"
            _xml = _xml & "<students>"
            strFileName = ""
            For Each p In oCourse.MasterList.Participants
                _xml = _xml & "<student>"
                ' SecurityElement.Escape turns &, <, >, quote and apostrophe into entities, so a
                ' name like O'Neil keeps the markup intact. A space follows the closing userid
                ' tag.
                _xml = _xml & "<userid>" & System.Security.SecurityElement.Escape(p.Userinfo) & "</userid> "
                _xml = _xml & "<firstname>" & System.Security.SecurityElement.Escape(p.FirstName) & "</firstname>"
                _xml = _xml & "<lastname>" & System.Security.SecurityElement.Escape(p.LastName) & "</lastname>"
                _xml = _xml & "</student>"
            Next p
            _xml = _xml & "</students>"
            _xml = _xml & "<devices>"
            ' The loop runs by index to Unassigned.Count - 1, so a count of 0 leaves the devices
            ' element empty.
            For intI = 0 To oCourse.Unassigned.Count - 1
                ' Device IDs are trimmed before sending; user IDs and names are not trimmed, only
                ' escaped.
                _xml = _xml & "<deviceid>" + oCourse.Unassigned.Participants(intI).AssignedDeviceID.Trim + "</deviceid>"
            Next
            _xml = _xml & "</devices>"
            _xml = _xml & "</data>"
            Return _xml
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Sends the request built by CreatePartListWRT and passes every returned assignment node to
    ''' Course.UpdateParticipantListFromWRT. The course is left untouched when the reply carries an
    ''' error code.
    ''' </summary>
    Public Function UpdateParticipantListWRT(ByVal _partlist As String, ByVal Course As TTCourse, ByVal url As String) As Boolean

        Dim count As Integer = 0
        Dim xmlnsMgr As XmlNamespaceManager
        Dim nodelist As XmlNodeList
        Dim parsernodelist As XmlNodeList
        Dim sResult As String
        Dim xmldoc As New XmlDocument
        Dim sErrorcode As String = ""

        Try
            ' A WebException means the server could not be reached. Any other exception whose
            ' message holds the XML declaration is treated as a SOAP reply carried in the error
            ' text. Its envelope is cut out and parsed like a normal result.
            sResult = getWRTService(url).getDeviceList(_partlist)
        Catch webex As WebException
            Throw New LMSException(Messages.getMessage("UnableConnect_WRT", Nothing, Nothing, Nothing), webex, LMSException.Type.LMSGeneral)
        Catch ex As Exception
            If ex.Message.Contains("<?xml version='1.0' encoding='utf-8'?>") Then
                sResult = ReturnXML(ex.Message, "<?xml version='1.0' encoding='utf-8'?>", "</soapenv:Envelope>")
            Else
                Throw New LMSException(Messages.getMessage("Update-Participant-Fail", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)
            End If


        End Try


        ' Wrapping a bare payload in the service's envelope lets the namespaced XPath queries
        ' below work for both reply forms.
        If sResult.StartsWith("<?xml version='1.0' encoding='utf-8'?>") = False Then
            sResult = "<?xml version='1.0' encoding='utf-8'?><soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/""><soapenv:Body><ns:getDeviceListResponse xmlns:ns=""http://webreg""><ns:return>" + sResult + "</ns:return></ns:getDeviceListResponse></soapenv:Body></soapenv:Envelope>"
        End If

        xmldoc.LoadXml(sResult)
        Dim root As XmlNode = xmldoc.DocumentElement
        xmlnsMgr = New XmlNamespaceManager(xmldoc.NameTable)

        ' XPath matches by namespace URI, not by prefix, so the soap prefix registered here finds
        ' the soapenv elements in the reply.
        xmlnsMgr.AddNamespace("soap", "http://schemas.xmlsoap.org/soap/envelope/")
        xmlnsMgr.AddNamespace("ns", "http://webreg")
        nodelist = xmldoc.SelectNodes("soap:Envelope/soap:Body/ns:getDeviceListResponse/ns:return/Error", xmlnsMgr)

        ' If several Error nodes are present, only the last one's ErrorCode survives the loop. An
        ' ErrorCode with empty text counts as no error.
        For Each errorNode As XmlNode In nodelist
            sErrorcode = errorNode.SelectSingleNode("ErrorCode").InnerText
        Next



        If sErrorcode = "" Then
            parsernodelist = xmldoc.SelectNodes("soap:Envelope/soap:Body/ns:getDeviceListResponse/ns:return/response/assignment", xmlnsMgr)
            Course.UpdateParticipantListFromWRT(parsernodelist)
        End If
        ' Returns True only when the service reported no error code.
        Return sErrorcode = ""
    End Function
    ''' <summary>
    ''' Makes the same request and error check as UpdateParticipantListWRT, but applies the
    ''' assignments itself. For each assignment node and each master-list participant, it
    ''' unregisters the node's device from a participant whose user ID differs. It registers the
    ''' device for a participant whose user ID, first name and last name all equal the node's text.
    ''' Returns MakeCopy of the master list, taken even when an error code skipped the update.
    ''' </summary>
    Public Function getparticipantlistWRT(ByVal _partlist As String, ByVal Course As TTCourse, ByVal url As String) As TTParticipantList

        Dim count As Integer = 0
        Dim xmlnsMgr As XmlNamespaceManager
        Dim nodelist As XmlNodeList
        Dim parsernodelist As XmlNodeList

        Dim sResult As String
        Dim xmldoc As New XmlDocument
        Dim sErrorcode As String = ""

        Try
            sResult = getWRTService(url).getDeviceList(_partlist)
        Catch webex As WebException
            Throw New LMSException(Messages.getMessage("UnableConnect_WRT", Nothing, Nothing, Nothing), webex, LMSException.Type.LMSGeneral)
        Catch ex As Exception
            If ex.Message.Contains("<?xml version='1.0' encoding='utf-8'?>") Then
                sResult = ReturnXML(ex.Message, "<?xml version='1.0' encoding='utf-8'?>", "</soapenv:Envelope>")
            Else
                Throw New LMSException(Messages.getMessage("Update-Participant-Fail", Nothing, Nothing, Nothing), ex, LMSException.Type.LMSGeneral)
            End If


        End Try

        ' As in UpdateParticipantListWRT, a bare payload is wrapped in the same SOAP envelope
        ' the service returns.
        If sResult.StartsWith("<?xml version='1.0' encoding='utf-8'?>") = False Then
            sResult = "<?xml version='1.0' encoding='utf-8'?><soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/""><soapenv:Body><ns:getDeviceListResponse xmlns:ns=""http://webreg""><ns:return>" + sResult + "</ns:return></ns:getDeviceListResponse></soapenv:Body></soapenv:Envelope>"
        End If
        xmldoc.LoadXml(sResult)
        Dim root As XmlNode = xmldoc.DocumentElement
        xmlnsMgr = New XmlNamespaceManager(xmldoc.NameTable)

        xmlnsMgr.AddNamespace("soap", "http://schemas.xmlsoap.org/soap/envelope/")
        xmlnsMgr.AddNamespace("ns", "http://webreg")
        nodelist = xmldoc.SelectNodes("soap:Envelope/soap:Body/ns:getDeviceListResponse/ns:return/Error", xmlnsMgr)

        For Each errorNode As XmlNode In nodelist
            sErrorcode = errorNode.SelectSingleNode("ErrorCode").InnerText
        Next


        If sErrorcode = "" Then

            parsernodelist = xmldoc.SelectNodes("soap:Envelope/soap:Body/ns:getDeviceListResponse/ns:return/response/assignment", xmlnsMgr)
            For Each assignmentNode As XmlNode In parsernodelist
                For Each p As TTParticipant In Course.MasterList.Participants
                    ' Walks the device list from the last index down, so if Unregister removes an
                    ' entry, the indexes still to be visited stay valid.
                    For sc = p.DeviceCount - 1 To 0 Step -1
                        If assignmentNode.SelectSingleNode("deviceid").InnerText = p.Devices.Item(sc) Then
                            'device is assigned to another student and userid also do not match

                            If assignmentNode.SelectSingleNode("userid").InnerText <> p.Userinfo Then
                                ' Unregister the device
                                p.Unregister(assignmentNode.SelectSingleNode("deviceid").InnerText)

                            End If
                        End If
                    Next
                    ' A participant is registered only when all three fields match. A user ID
                    ' match with a different first or last name registers nothing.
                    If p.Userinfo = assignmentNode.SelectSingleNode("userid").InnerText Then
                        If p.FirstName = assignmentNode.SelectSingleNode("firstname").InnerText Then
                            If p.LastName = assignmentNode.SelectSingleNode("lastname").InnerText Then
                                p.Register(assignmentNode.SelectSingleNode("deviceid").InnerText)
                            End If

                        End If
                    End If
                Next

            Next

        End If
        Dim _partcipantlist As New TTParticipantList

        _partcipantlist = Course.MasterList.MakeCopy

        Return _partcipantlist
    End Function
    ''' <summary>
    ''' Trims the server address, passes it through help.AdjustServerName, and appends the endpoint
    ''' path unless the address already ends with it. For example, server/ gets
    ''' services/wrt.wrtHttpSoap11Endpoint/ so no double slash appears, while server gets the path
    ''' with its leading slash.
    ''' </summary>
    Private Function getWRTService(ByVal url As String) As WebRegistrationToolwebService
        Dim serverURLwrt As String
        Dim strServiceUrl As String
        Dim addThis As String

        strServiceUrl = "/services/wrt.wrtHttpSoap11Endpoint/"

        serverURLwrt = help.AdjustServerName(Trim(url))
        If serverURLwrt IsNot Nothing AndAlso serverURLwrt.EndsWith("wrt.wrtHttpSoap11Endpoint/") Then
            addThis = ""
        Else
            If serverURLwrt.EndsWith("/") Then
                addThis = strServiceUrl.Substring(1)
            Else
                addThis = strServiceUrl
            End If
        End If
        ' Later calls only change the Url, so calls with different addresses share one proxy.
        If WRTService Is Nothing Then
            WRTService = New WebRegistrationToolwebService(serverURLwrt + addThis)
        Else
            WRTService.Url = (serverURLwrt + addThis)
        End If

        ' The last assignment wins, so the limit is 10. A lease timeout of 0 closes each
        ' connection after its request, and a MaxIdleTime of 1 ms keeps no idle connections.
        Dim sp As ServicePoint = ServicePointManager.FindServicePoint(New Uri(WRTService.Url))
        sp.ConnectionLimit = 1
        sp.ConnectionLeaseTimeout = 0
        sp.MaxIdleTime = 1 ' 0 sets Mono's connection scheduler spinning
        sp.ConnectionLimit = 10
        Return WRTService
    End Function
    ''' <summary>
    ''' Cuts the text from the first StartTag through the end of the first EndTag. For example, for
    ''' xx&lt;a&gt;b&lt;/a&gt;yy with tags &lt;a&gt; and &lt;/a&gt;, the start is 2 and the end is 6
    ''' + 4 = 10. That gives length 8 and the result &lt;a&gt;b&lt;/a&gt;.
    ''' </summary>
    Private Function ReturnXML(ByVal Inputstr As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Dim StartTagindex As Integer = Inputstr.IndexOf(StartTag)
        Dim EndTagindex As Integer = Inputstr.IndexOf(EndTag) + EndTag.Length
        Dim length As Integer = EndTagindex - StartTagindex
        Return Inputstr.Substring(StartTagindex, length)

    End Function
#End Region
End Class
End Namespace
