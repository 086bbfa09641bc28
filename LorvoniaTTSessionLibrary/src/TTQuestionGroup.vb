' Represents a named group of questions with a list of attached file paths, and reads and writes
' it as a questiongroup XML element. Save writes the guid, name and optional message and content
' file through SaveChildren, then the files and questions lists only when they are non-empty, and
' LoadChild dispatches each child element to the matching reader. Questions are saved by GUID and,
' on loading, resolved through the owning TTSession, which must already hold them; each one found
' is pointed at this group, and GUIDs with no match are ignored.
Imports System.Xml

Partial Public Class TTQuestionGroup

    Private WithEvents _Session As TTSession
    ''' <summary>
    ''' Each new group gets a fresh GUID, which a loaded guid element replaces.
    ''' </summary>
    Public Property ID() As Guid = Guid.NewGuid()
    Public Property Name() As String = ""
    Public Property ContentFile() As String = ""
    Public Property Message() As String = ""

    Protected oFiles As New List(Of String)
    Friend oQuestions As New List(Of TTQuestion)

    Public Sub New(ByVal oSession As TTSession)
        MyBase.New()
        _Session = oSession
    End Sub

    Public Sub AddFile(ByVal sFile As String)
        ' Paths are trimmed and backslashes turned into forward slashes before the duplicate
        ' check, so " a\b.png" and "a/b.png" are stored once; the check is case-sensitive.
        Dim sPath As String = Replace(Trim(sFile), "\", "/")
        If oFiles.Contains(sPath) Then Exit Sub
        oFiles.Add(sPath)
    End Sub

    Public ReadOnly Property Files() As IEnumerable(Of String)
        Get
            ' Returns the live list, so it reflects later AddFile calls.
            Return oFiles
        End Get
    End Property

    Public ReadOnly Property QuestionCount() As Integer
        Get
            Return oQuestions.Count
        End Get
    End Property

    Protected Sub LoadFiles(ByVal srData As XmlReader)
        Dim sPath As String = ""
        srData.Read()
        EatWhiteSpace(srData)
        Do While srData.NodeType <> XmlNodeType.EndElement OrElse srData.Name <> "files"
            Select Case srData.Name
                Case "file"
                    ' Both the start and end tags of file land here: the start tag is just stepped
                    ' into, and the end tag adds the path read in between. sPath carries over
                    ' between file elements, so a file with no path repeats the previous one,
                    ' which AddFile drops as a duplicate.
                    If srData.NodeType = XmlNodeType.EndElement Then
                        AddFile(sPath)
                    End If
                    srData.Read()
                Case "path"
                    sPath = XMLUnEscape(ReadXMLString(srData))
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    Protected Sub LoadQuestions(ByVal srData As XmlReader)
        Dim gID As Guid = Guid.Empty
        srData.Read()
        EatWhiteSpace(srData)
        Do While srData.NodeType <> XmlNodeType.EndElement OrElse srData.Name <> "questions"
            Dim oQuestion As TTQuestion
            Select Case srData.Name
                Case "question"
                    ' A malformed GUID string makes the Guid constructor throw, ending the load.
                    gID = New Guid(ReadXMLString(srData))
                    oQuestion = _Session.FindQuestionByID(gID)
                    If oQuestion IsNot Nothing Then
                        oQuestion.Group = Me
                    End If
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    Protected Sub SaveFiles(ByVal xWriter As XmlWriter)
        xWriter.WriteStartElement("files")
        For Each s As String In oFiles
            xWriter.WriteStartElement("file")
            SimpleNode(xWriter, "path", s)
            xWriter.WriteEndElement()
        Next
        xWriter.WriteEndElement()
    End Sub

    Protected Sub SaveQuestions(ByVal xWriter As XmlWriter)
        xWriter.WriteStartElement("questions")
        For Each q As TTQuestion In oQuestions
            SimpleNode(xWriter, "question", ShowGUID(q.GUID))
        Next
        xWriter.WriteEndElement()
    End Sub

    Public Sub Save(ByRef xWriter As System.Xml.XmlWriter, Optional ByVal bQuestionList As Boolean = False)
        xWriter.WriteStartElement("questiongroup")

        SaveChildren(xWriter)

        If oFiles.Count > 0 Then SaveFiles(xWriter)
        If oQuestions.Count > 0 Then SaveQuestions(xWriter)

        xWriter.WriteEndElement()
    End Sub

    Public Sub Load(ByVal srData As XmlReader)
        srData.Read()
        Do While srData.NodeType <> XmlNodeType.EndElement AndAlso srData.Name <> "shortanswer"
            LoadChild(srData)
            EatWhiteSpace(srData)
        Loop
        srData.Read()
    End Sub

    ''' <summary>
    ''' Reads one child element written by Save and leaves the reader past it.
    ''' </summary>
    Protected Sub LoadChild(ByVal srData As XmlReader)
        Select Case srData.Name
            Case "guid"
                ID = New Guid(ReadXMLString(srData))
            Case "name"
                Name = XMLUnEscape(ReadXMLString(srData))
            Case "message"
                Message = XMLUnEscape(ReadXMLString(srData))
            Case "contentfile"
                ContentFile = XMLUnEscape(ReadXMLString(srData))
            Case "files"
                LoadFiles(srData)
            Case "questions"
                LoadQuestions(srData)
            Case Else
                DestroyUnknownNode(srData)
        End Select
    End Sub

    Protected Sub SaveChildren(ByRef xWriter As System.Xml.XmlWriter, Optional ByVal bQuestionList As Boolean = False)
        ' Writes the backing field of the ID property.
        SimpleNode(xWriter, "guid", ShowGUID(_ID))
        SimpleNode(xWriter, "name", Name)
        ConditionalNode(xWriter, "message", _Message)
        ConditionalNode(xWriter, "contentfile", ContentFile)
    End Sub

End Class
