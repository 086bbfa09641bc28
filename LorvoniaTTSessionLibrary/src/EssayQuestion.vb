' Models a free-text question whose responses are stored per device, with no aggregate results and
' a fixed score of 0, and which is read from and written to an essay XML element. AddResponse
' links each new response to both the question and its responder. A repeat answer from the same
' device is either ignored or overwrites the stored text, depending on FirstResponseOnly.
Imports System.Xml

Public Class EssayQuestion : Inherits TTQuestion

    Public Overrides ReadOnly Property TPQuestionType() As TTSessionLibrary.eQuestionType
        Get
            Return TTSessionLibrary.eQuestionType.Essay
        End Get
    End Property
    Public Overrides ReadOnly Property BaseQuestionType As eQuestionType
        Get
            Return eQuestionType.Essay
        End Get
    End Property

    Public Sub New(ByVal oParent As TTSession)
        MyBase.New(oParent)
    End Sub

    Private _CorrectValue As Double = 0.0
    Public Property CorrectValue() As Double
        Get
            Return _CorrectValue
        End Get
        Set(ByVal Value As Double)
            _CorrectValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Device IDs are normalised with LTrimZeros before any lookup, so the same device maps to one
    ''' key. A repeat answer is dropped when FirstResponseOnly is set; otherwise it is logged
    ''' through AddResponseEntry and replaces the existing response's text and time in place.
    ''' </summary>
    Public Overrides Function AddResponse(DeviceID As String, Response As String, TimeStamp As DateTime) As TTResponse
        Asked = True
        DeviceID = TTSessionLibrary.PublicMethods.LTrimZeros(DeviceID)
        If oResponses.ContainsKey(DeviceID) Then
            If FirstResponseOnly Then Return Nothing
            AddResponseEntry(DeviceID, Response, TimeStamp)
            Dim oResponse = oResponses(DeviceID)
            oResponse.Response = Response
            oResponse.Time = TimeStamp
            Return oResponse
        End If

        AddResponseEntry(DeviceID, Response, TimeStamp)
        If Not Parent._Responders.ContainsKey(DeviceID) Then AddResponder(DeviceID)
        Dim oResp As New TTResponse
        ' The new response is registered both here under DeviceID and in the responder's list
        ' under this question's Key, so it can be reached from either side.
        oResp.Responder = AddResponder(DeviceID)
        oResp.Question = Me
        oResp.Response = Response
        oResp.Responder.oResponses.Add(Key, oResp)
        oResp.Time = TimeStamp
        oResponses.Add(DeviceID, oResp)
        Return oResp
    End Function

    ''' <summary>
    ''' In question-list mode only the definition, files and standards are written; responses,
    ''' response history and the wager are left out.
    ''' </summary>
    Public Overrides Sub Save(ByRef xWriter As System.Xml.XmlWriter, Optional ByVal bQuestionList As Boolean = False)
        xWriter.WriteStartElement("essay")
        SaveChildren(xWriter, False)
        If oFiles.Count > 0 Then SaveFiles(xWriter, oFiles)
        If Standards.Count > 0 Then SaveStandards(xWriter)
        If Not bQuestionList Then
            SaveResponses(xWriter)
            SaveResponseHistory(xWriter)
            SaveWager(xWriter)
        End If
        xWriter.WriteEndElement()
    End Sub

    Public Overrides Function GetResults() As TTSessionLibrary.TTResults
        Return Nothing
    End Function

    Public Overrides Sub Load(srData As System.Xml.XmlReader)
        srData.Read()

        ' The loop stops at the first end element met at this level, or at a node named
        ' shortanswer, and the final Read then consumes that node.
        While (srData.NodeType <> XmlNodeType.EndElement) AndAlso (srData.Name <> "shortanswer")

            MyBase.LoadChild(srData)
            XMLMethods.EatWhiteSpace(srData)

        End While

        srData.Read()
    End Sub

    Public Overrides Function GetResults(oList As System.Collections.Generic.ICollection(Of TTParticipant)) As TTResults
        Return Nothing
    End Function

    ''' <summary>
    ''' Every essay response scores 0.
    ''' </summary>
    Friend Overrides Function InternalScore(Response As TTResponse) As Double
        Return 0.0
    End Function
End Class
