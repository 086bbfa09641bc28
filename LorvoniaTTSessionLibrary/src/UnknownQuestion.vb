' Implements a question of type Unknown that writes itself under the element name in sNodeName,
' which starts as "unknown" and, being Friend, can be set elsewhere in the assembly. Load hands
' each child to LoadChild. Save writes the base children, files and standards and, outside
' question-list mode, responses, history and wager. It takes no part in scoring: results are
' Nothing, the score is 0 and responses are not stored.
Imports System.Xml

Public Class UnknownQuestion
    Inherits TTQuestion
    Friend sNodeName As String

    Public ReadOnly Property NodeName
        Get
            Return sNodeName
        End Get
    End Property


    Public Sub New(ByVal oParent As TTSession)
        MyBase.New(oParent)
        sNodeName = "unknown"

    End Sub

    Public Overrides ReadOnly Property TPQuestionType() As eQuestionType
        Get
            Return eQuestionType.Unknown
        End Get
    End Property

    Public Overrides ReadOnly Property BaseQuestionType() As eQuestionType
        Get
            Return eQuestionType.Unknown
        End Get
    End Property

    Public Overrides Function GetResults(ByVal oList As System.Collections.Generic.ICollection(Of TTParticipant)) As TTResults
        Return Nothing
    End Function

    Public Overrides Function GetResults() As TTResults
        Return Nothing
    End Function

    Friend Overrides Function InternalScore(ByVal Response As TTResponse) As Double
        Return 0
    End Function

    Public Overrides Sub Load(ByVal srData As XmlReader)
        srData.Read()
        ' Stops at any end element or at a node named like this question's own element; LoadChild
        ' must consume each child so the loop advances.
        Do Until srData.NodeType = XmlNodeType.EndElement OrElse srData.Name = sNodeName
            LoadChild(srData)
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    Public Overrides Sub Save(ByRef xWriter As Xml.XmlWriter, Optional ByVal bQuestionList As Boolean = False)
        xWriter.WriteStartElement(sNodeName)
        SaveChildren(xWriter, bQuestionList)

        If (oFiles.Count > 0) Then SaveFiles(xWriter, oFiles)
        If (Standards.Count > 0) Then SaveStandards(xWriter)
        If Not bQuestionList Then
            SaveResponses(xWriter)
            SaveResponseHistory(xWriter)
            SaveWager(xWriter)
        End If
        xWriter.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Marks the question as asked but keeps no response, so callers get Nothing instead of a
    ''' TTResponse.
    ''' </summary>
    Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As Date) As TTResponse
        Asked = True
        Return Nothing
    End Function
End Class
