' Tracks a rating question where each device sends a single digit from 1 to 5 at any time. Each
' change is stored against a period number computed from the question's StartTime and PeriodLength
' in milliseconds. GetM2MResults turns the per-device change histories into a list of per-period
' averages, extending a cached list up to the end time or the current time. Named tags mark
' individual periods. Save and Load round-trip everything as XML with periods written as elapsed
' milliseconds, so PeriodLength must already be set when the response history and tags are
' rebuilt.
Imports System.Xml

Public Class M2MQuestion : Inherits TTQuestion
    ''' <summary>
    ''' Only read and written through the periodcount element; the result calculations size
    ''' themselves from elapsed time instead.
    ''' </summary>
    Public PeriodCount As Integer = 36000
    ''' <summary>
    ''' Cache of per-period averages, one entry per period index starting at 0. RunningResults and
    ''' CalcResults only append the missing tail, so entries already present are never recomputed.
    ''' </summary>
    Public Results As New List(Of Double)
    Private oLastResponses As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' When True, GetM2MResults returns Results as it stands without computing anything.
    ''' </summary>
    Private bLoaded As Boolean = False
    Private oTags As New List(Of M2MTag)

    Public Class M2MTag
        Friend Sub New(ByVal sName As String, ByVal iPeriod As Integer)
            Name = sName
            Period = iPeriod
        End Sub
        Public Name As String = ""
        Public Period As Integer = 0
        Public Description As String = ""
    End Class

    ''' <summary>
    ''' Negative periods, Nothing and empty names are ignored, and names longer than 200 characters
    ''' are cut to 200. Duplicate names and periods are allowed, so FindTag and RemoveTag act on the
    ''' first match.
    ''' </summary>
    Public Sub AddTag(ByVal sName As String, ByVal iPeriod As Integer)
        If iPeriod >= 0 AndAlso Not sName Is Nothing Then
            If sName = "" Then Return
            If sName.Length > 200 Then sName = sName.Substring(0, 200)
            oTags.Add(New M2MTag(sName, iPeriod))
        End If
    End Sub

    ''' <summary>
    ''' Removes only the first tag whose name matches. The comparison ignores case, so "Intro" also
    ''' removes "intro".
    ''' </summary>
    Public Sub RemoveTag(ByVal sName As String)
        For i As Integer = 0 To oTags.Count - 1
            If StrComp(oTags(i).Name, sName, CompareMethod.Text) = 0 Then
                oTags.RemoveAt(i)
                Return
            End If
        Next
    End Sub

    Public ReadOnly Property Tags As IEnumerable(Of M2MTag)
        Get
            Return oTags
        End Get
    End Property

    Public Function FindTag(ByVal sName As String) As M2MTag
        For i As Integer = 0 To oTags.Count - 1
            If StrComp(oTags(i).Name, sName, CompareMethod.Text) = 0 Then
                Return oTags(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first tag placed on exactly this period, or Nothing.
    ''' </summary>
    Public Function FindTag(ByVal iPeriod As Integer) As M2MTag
        For i As Integer = 0 To oTags.Count - 1
            If oTags(i).Period = iPeriod Then
                Return oTags(i)
            End If
        Next
        Return Nothing
    End Function

    Public Sub New(ByVal oParent As TTSession)
        MyBase.New(oParent)
    End Sub

    Public Property IsLegacy As Boolean = False
    Public Property LegacyData As String = ""

    Private _PeriodLength As Integer = 1000
    ''' <summary>
    ''' Period length in milliseconds. Once any response exists the setter does nothing, because
    ''' stored changes already hold period numbers computed with the old length. Values outside 1000
    ''' to 60000 are ignored without error.
    ''' </summary>
    Public Property PeriodLength() As Integer
        Get
            Return _PeriodLength
        End Get
        Set(ByVal Value As Integer)
            If Me.oResponses.Count > 0 Then Return
            If (Value >= 1000) AndAlso (Value <= 60000) Then
                _PeriodLength = Value
                NotifyPropertyChanged("PeriodLength")
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property TPQuestionType As TTSessionLibrary.eQuestionType
        Get
            ' _IsLegacy is the backing field of IsLegacy, which is set when an m2mdata element is
            ' loaded.
            If _IsLegacy Then Return eQuestionType.M2MLegacy
            Return eQuestionType.M2M
        End Get
    End Property
    Public Overrides ReadOnly Property BaseQuestionType As eQuestionType
        Get
            Return eQuestionType.M2M
        End Get
    End Property

    Public Overrides Function GetResults(oList As System.Collections.Generic.ICollection(Of TTParticipant)) As TTResults
        Return Nothing
    End Function

    Public Overrides Function GetResults() As TTSessionLibrary.TTResults

        Return Nothing
    End Function

    ''' <summary>
    ''' A finished question (EndTime after StartTime) is filled up to its end; otherwise Results is
    ''' filled up to now, so a running question grows by one entry per elapsed period between calls.
    ''' </summary>
    Public Function GetM2MResults() As System.Collections.Generic.List(Of Double)
        If bLoaded Then Return Results

        If Me.EndTime > Me.StartTime Then
            CalcResults()
            Return Results
        End If

        RunningResults()
        Return Results
    End Function

    Friend Overrides Function InternalScore(Response As TTResponse) As Double
        Return 0.0
    End Function

    Public ReadOnly Property HighestPeriod As Integer
        Get
            ' Integer division of elapsed milliseconds: for example, 65,000 ms at a 1000 ms period
            ' gives period 65.
            Return ((Now - Me.StartTime).TotalMilliseconds \ Me.PeriodLength)
        End Get
    End Property

    ''' <summary>
    ''' Accepts only a single character from 1 to 5; anything else, including Nothing, returns
    ''' Nothing and stores nothing. The period is the timestamp's offset from StartTime divided by
    ''' PeriodLength, so 4,500 ms at 1,500 ms per period is period 3. A returning device gets a
    ''' change appended to its existing M2MResponse, while a new device gets an M2MResponse linked
    ''' to both this question and its responder.
    ''' </summary>
    Public Overrides Function AddResponse(DeviceID As String, Response As String, TimeStamp As System.DateTime) As TTResponse
        Asked = True
        DeviceID = TTSessionLibrary.PublicMethods.LTrimZeros(DeviceID)
        If (Response Is Nothing) OrElse (Response.Length = 0) OrElse (Response.Length > 1) Then Return Nothing
        If Not "12345".Contains(Response(0)) Then Return Nothing
        Dim iPeriod As Integer = (TimeStamp - Me.StartTime).TotalMilliseconds \ Me.PeriodLength
        If Me.oResponses.ContainsKey(DeviceID) Then
            Dim oM2MR As M2MResponse = CType(Me.oResponses.Item(DeviceID), M2MResponse)
            oM2MR.AddChange(Response, iPeriod)
            oM2MR.Response = Response
            oM2MR.Time = TimeStamp
            Return oM2MR
        Else
            If Not Parent._Responders.ContainsKey(DeviceID) Then AddResponder(DeviceID)
            Dim oM2MR As New M2MResponse
            oM2MR.Responder = AddResponder(DeviceID)
            oM2MR.Question = Me
            oM2MR.AddChange(Response, iPeriod)
            oM2MR.Response = Response
            oM2MR.Responder.oResponses.Add(Me.Key, oM2MR)
            oM2MR.Time = TimeStamp
            oResponses.Add(DeviceID, oM2MR)
            Return oM2MR
        End If
    End Function
    Default Public ReadOnly Property M2MResponses(ByVal DeviceID As String) As M2MResponse
        Get
            ' Trimmed the same way AddResponse trims IDs, so lookups hit the stored key.
            DeviceID = TTSessionLibrary.PublicMethods.LTrimZeros(DeviceID)
            If Me.oResponses.ContainsKey(DeviceID) = True Then
                Return CType(Me.oResponses.Item(DeviceID), M2MResponse)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub RunningResults()
        ' Each pass computes the period at index Results.Count, so the loop only fills periods not
        ' yet cached. The average is rounded to two places away from zero: values 4, 5 and 5 give
        ' 14 / 3 = 4.67. With no responders the period is recorded as 3, the middle of the
        ' accepted 1 to 5 range.
        Do While Me.Results.Count < ((Now - Me.StartTime).TotalMilliseconds) \ Me.PeriodLength
            Dim ResponseCount As Integer = 0

            Dim oM2MR As M2MResponse

            For Each R As TTResponse In oResponses.Values
                oM2MR = CType(R, M2MResponse)
                ResponseCount = ResponseCount + oM2MR.ValueAtPeriod(Me.Results.Count)
            Next
            If Me.oResponses.Count > 0 Then
                Me.Results.Add(Math.Round(ResponseCount / Me.oResponses.Count, 2, MidpointRounding.AwayFromZero))
            Else
                Me.Results.Add(3)
            End If
        Loop
    End Sub

    Private Sub CalcResults()
        ' This is the same fill as RunningResults, but bounded by EndTime, so a question that ran
        ' 90,000 ms at 1,000 ms per period ends with 90 entries.
        Do While Me.Results.Count < ((Me.EndTime - Me.StartTime).TotalMilliseconds) \ Me.PeriodLength
            Dim ResponseCount As Integer = 0

            Dim oM2MR As M2MResponse

            For Each R As TTResponse In oResponses.Values
                oM2MR = CType(R, M2MResponse)
                ResponseCount = ResponseCount + oM2MR.ValueAtPeriod(Me.Results.Count)
            Next
            If (Me.oResponses.Count > 0) Then
                Me.Results.Add(Math.Round(ResponseCount / Me.oResponses.Count, 2, MidpointRounding.AwayFromZero))
            Else
                Me.Results.Add(3)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Rebuilds each device's change history by replaying saved changes through AddResponse. The
    ''' time is set to StartTime plus the saved elapsed milliseconds, so the same period is
    ''' recomputed. DeviceID is cleared at each entry boundary and set by its deviceid child. A
    ''' change is replayed at each response end tag, after which the time and text reset.
    ''' </summary>
    Protected Overridable Sub LoadM2MHistory(ByVal srData As System.Xml.XmlReader)
        Dim ETime As DateTime = New DateTime
        Dim Response As String = Nothing
        Dim DeviceID As String = ""

        srData.Read()
        EatWhiteSpace(srData)
        While Not ((srData.NodeType = XmlNodeType.EndElement) AndAlso (srData.Name = "responsehistory"))

            Select Case srData.Name
                Case "entry" 'eat entry element...
                    If srData.NodeType = XmlNodeType.EndElement Then
                        DeviceID = Nothing
                    ElseIf srData.NodeType = XmlNodeType.Element Then
                        DeviceID = Nothing
                    End If
                    srData.Read()
                Case "responses"
                    ' By the time </responses> is reached, the preceding </response> has usually
                    ' reset Response to Nothing, so this replay is then rejected by AddResponse's
                    ' null check.
                    If srData.NodeType = XmlNodeType.EndElement Then
                        If Not (DeviceID Is Nothing) Then
                            Me.AddResponse(DeviceID, Response, ETime)
                        End If
                        ETime = New DateTime
                        Response = Nothing
                    End If
                    srData.Read() 'eat responses element...
                Case "deviceid"
                    DeviceID = XMLMethods.XMLUnEscape(XMLMethods.ReadXMLString(srData))
                Case "elapsed"
                    ETime = Me.StartTime.AddMilliseconds(XMLMethods.ReadXMLInteger(srData))
                Case "response"
                    If srData.NodeType = XmlNodeType.EndElement Then
                        If Not (DeviceID Is Nothing) Then
                            Me.AddResponse(DeviceID, Response, ETime)
                        End If
                        ETime = New DateTime
                        Response = Nothing
                    End If
                    srData.Read() 'eat response element...
                Case "responsestring"
                    Response = XMLMethods.XMLUnEscape(XMLMethods.ReadXMLString(srData))
                Case Else
                    XMLMethods.DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        End While

        srData.Read()
    End Sub

    ''' <summary>
    ''' Tags are saved with their time in milliseconds, and a tag is built at each tag end tag; time
    ''' 5000 with a 1000 ms PeriodLength gives period 5. Tags go straight into oTags, so AddTag's
    ''' name checks and 200-character cut are not applied.
    ''' </summary>
    Private Sub LoadTags(ByVal srData As System.Xml.XmlReader)
        Dim sName As String = ""
        Dim iTime As Integer = 0
        Dim sDescription As String = ""

        srData.Read()
        EatWhiteSpace(srData)
        While Not ((srData.NodeType = XmlNodeType.EndElement) AndAlso (srData.Name = "tags"))
            Select Case srData.Name
                Case "tag"
                    If srData.NodeType = XmlNodeType.EndElement Then
                        ' Tags are stored as milliseconds, so convert back to a period.
                        Dim oTag As New M2MTag(sName, iTime \ Me.PeriodLength)
                        oTag.Description = sDescription
                        oTags.Add(oTag)
                    ElseIf srData.NodeType = XmlNodeType.Element Then
                        sName = ""
                        iTime = 0
                        sDescription = ""
                    End If
                    srData.Read()
                Case "name"
                    sName = XMLMethods.XMLUnEscape(XMLMethods.ReadXMLString(srData))
                Case "time"
                    iTime = XMLMethods.ReadXMLInteger(srData)
                Case "description"
                    sDescription = XMLMethods.XMLUnEscape(XMLMethods.ReadXMLString(srData))
                Case Else
                    XMLMethods.DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        End While

        srData.Read()
    End Sub

    ''' <summary>
    ''' Handles the elements specific to this question type and passes anything else to the base
    ''' loader; it always reports True.
    ''' </summary>
    Protected Overrides Function LoadChild(srData As System.Xml.XmlReader) As Boolean
        Select Case srData.Name
            Case "periodlength"
                Me.PeriodLength = XMLMethods.ReadXMLInteger(srData)
            Case "periodcount"
                Me.PeriodCount = XMLMethods.ReadXMLInteger(srData)
            Case "responsehistory"
                LoadM2MHistory(srData)
            Case "m2mdata"
                Me.LegacyData = XMLMethods.XMLUnEscape(XMLMethods.ReadXMLString(srData))
                ' Loading m2mdata is what switches the question into legacy mode, which changes
                ' TPQuestionType.
                Me.IsLegacy = True
            Case "tags"
                LoadTags(srData)
            Case Else
                MyBase.LoadChild(srData)
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Skips the start tag, dispatches each child through LoadChild until &lt;/m2m&gt;, then
    ''' consumes that end tag.
    ''' </summary>
    Public Overrides Sub Load(srData As System.Xml.XmlReader)
        srData.Read()

        While Not ((srData.NodeType = XmlNodeType.EndElement) AndAlso (srData.Name = "m2m"))

            Me.LoadChild(srData)
            EatWhiteSpace(srData)

        End While

        srData.Read()
    End Sub

    Public Overrides Sub Save(ByRef xWriter As System.Xml.XmlWriter, Optional ByVal bQuestionList As Boolean = False)
        xWriter.WriteStartElement("m2m")
        Me.SaveChildren(xWriter, bQuestionList)
        If oFiles.Count > 0 Then SaveFiles(xWriter, oFiles)
        If Standards.Count > 0 Then SaveStandards(xWriter)

        ' periodlength is written before the tags and the response history because loading both
        ' converts milliseconds back to periods with the PeriodLength already set.
        XMLMethods.SimpleNode(xWriter, "periodlength", Me.PeriodLength)
        If (bQuestionList = False) Then
            XMLMethods.SimpleNode(xWriter, "periodcount", Me.PeriodCount)
        End If

        If Me.IsLegacy Then
            XMLMethods.SimpleNode(xWriter, "m2mdata", Me.LegacyData)
        End If

        If oTags.Count > 0 Then
            xWriter.WriteStartElement("tags")
            For Each oTag In oTags
                xWriter.WriteStartElement("tag")
                SimpleNode(xWriter, "name", oTag.Name)
                ' Periods are stored as milliseconds, so period 5 at 2000 ms per period is written
                ' as 10000.
                SimpleNode(xWriter, "time", oTag.Period * PeriodLength)
                SimpleNode(xWriter, "description", oTag.Description)
                xWriter.WriteEndElement()
            Next
            xWriter.WriteEndElement()
        End If

        ' Like periodcount, the response history is left out in question-list mode.
        If Not bQuestionList Then Me.SaveM2MHistory(xWriter)

        xWriter.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Writes one entry per responding device and walks its changes from oHead along NextChange.
    ''' Each change is saved as the elapsed milliseconds of its period start plus the response
    ''' digit. Nothing is written when there are no responses.
    ''' </summary>
    Private Sub SaveM2MHistory(ByRef xWriter As System.Xml.XmlWriter)
        If Me.ResponseCount > 0 Then
            Dim Change As M2MResponse.M2MChange
            Dim M2MR As M2MResponse
            xWriter.WriteStartElement("responsehistory")
            For Each R In oResponses.Values
                M2MR = CType(R, M2MResponse)
                xWriter.WriteStartElement("entry")
                SimpleNode(xWriter, "deviceid", M2MR.Responder.DeviceID)
                xWriter.WriteStartElement("responses")
                Change = M2MR.oHead
                While Change IsNot Nothing
                    xWriter.WriteStartElement("response")
                    SimpleNode(xWriter, "elapsed", Change.Period * Me._PeriodLength)
                    SimpleNode(xWriter, "responsestring", Change.Response)
                    xWriter.WriteEndElement()
                    Change = Change.NextChange
                End While
                xWriter.WriteEndElement()
                xWriter.WriteEndElement()
            Next
            xWriter.WriteEndElement()
        End If
    End Sub

End Class
