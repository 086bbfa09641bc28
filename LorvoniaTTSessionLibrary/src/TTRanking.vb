' Models a ranking chart. TTRankingData holds items placed on up to three axes (X, Y, Z, each with
' a criterion label) and a list of TTRankingQuestionInfo entries. Each entry ties a session
' question to an axis and to one item, or two items for a paired comparison. GetResults turns the
' parent session's results for those questions into item coordinates. All three classes write and
' read themselves as XML: rankingdata holds an items element followed by a questions element.
' Questions refer to items by GUID, so items must be read first, and SaveText and LoadText wrap
' the same XML in a UTF-8 string.
Imports System.Xml
Imports System.IO

Public Class TTRankingData
    Private _Items As New List(Of TTRankingItem)
    Private _Questions As New List(Of TTRankingQuestionInfo)
    ''' <summary>
    ''' Criterion labels for the X, Y and Z axes in that order, behind XAxis, YAxis and ZAxis; the
    ''' array is never replaced, so it always has three entries.
    ''' </summary>
    Private _Criteria As String() = {"", "", ""}
    Private _ID As Guid = Guid.NewGuid()
    ''' <summary>
    ''' Session whose questions GetResults looks up; Nothing after the parameterless constructor,
    ''' and GetResults then throws as soon as there is a question to resolve.
    ''' </summary>
    Private _Parent As TTSession
    ''' <summary>
    ''' Written to XML only for unpaired rankings; Load keeps the current value when the scale
    ''' element is absent.
    ''' </summary>
    Private _Scale As Integer = 10

    Public Property ID() As Guid
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Guid)
            Me._ID = value
        End Set
    End Property

    ''' <summary>
    ''' Linear search by ID; returns Nothing when no item matches, and TTRankingQuestionInfo.Create
    ''' stores that as the question's item.
    ''' </summary>
    Friend Function FindItemByGuid(ByVal oGUID As Guid) As TTRankingItem
        For Each Item In _Items
            If (Item.ID = oGUID) Then Return Item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Determines whether this instance is a paired ranking.
    ''' </summary>
    ''' <returns>If the ranking question can take a second answer,
    ''' it returns True. Otherwise, returns False.</returns>
    Public ReadOnly Property IsPaired() As Boolean
        Get
            ' Only the first question is checked, so the answer follows whichever question comes
            ' first in the list.
            If (_Questions.Count > 0) AndAlso (_Questions(0).SecondItem IsNot Nothing) Then Return True
            Return False
        End Get
    End Property

    Public Sub New(Optional ByVal oSession As TTSession = Nothing)
        _Parent = oSession
    End Sub

    ''' <summary>
    ''' Keeps the given lists themselves, not copies, so later changes by the caller show here.
    ''' Criteria past the third are ignored, missing ones become empty strings, and saCriteria must
    ''' not be Nothing.
    ''' </summary>
    Public Sub New(ByVal oSession As TTSession, ByVal oItems As List(Of TTRankingItem), ByVal oQuestions As List(Of TTRankingQuestionInfo), ByVal saCriteria As String())
        _Parent = oSession
        _Items = oItems
        _Questions = oQuestions
        If (saCriteria.Length > 0) Then
            _Criteria(0) = saCriteria(0)
        Else
            _Criteria(0) = ""
        End If
        If (saCriteria.Length > 1) Then
            _Criteria(1) = saCriteria(1)
        Else
            _Criteria(1) = ""
        End If
        If (saCriteria.Length > 2) Then
            _Criteria(2) = saCriteria(2)
        Else
            _Criteria(2) = ""
        End If
    End Sub

    Public Property Scale() As Integer
        Get
            Return _Scale
        End Get
        Set(ByVal value As Integer)
            _Scale = value
        End Set
    End Property

    Public Property XAxis() As String
        Get
            Return _Criteria(0)
        End Get
        Set(ByVal value As String)
            _Criteria(0) = value
        End Set
    End Property
    Public Property YAxis() As String
        Get
            Return _Criteria(1)
        End Get
        Set(ByVal value As String)
            _Criteria(1) = value
        End Set
    End Property
    Public Property ZAxis() As String
        Get
            Return _Criteria(2)
        End Get
        Set(ByVal value As String)
            _Criteria(2) = value
        End Set
    End Property

    Public Property Items() As List(Of TTRankingItem)
        Get
            Return _Items
        End Get
        Set(ByVal value As List(Of TTRankingItem))
            _Items = value
        End Set
    End Property

    Public Property Questions() As List(Of TTRankingQuestionInfo)
        Get
            Return _Questions
        End Get
        Set(ByVal value As List(Of TTRankingQuestionInfo))
            _Questions = value
        End Set
    End Property

    ''' <summary>
    ''' Recomputes every item's coordinates from scratch and returns the item list itself. All three
    ''' coordinates, Z included, start at 0 here even though a new item's Z is 1.
    ''' </summary>
    Public Function GetResults(Optional ByVal oParts As List(Of TTParticipant) = Nothing) As List(Of TTRankingItem)
        For Each Item In _Items
            Item.X = 0
            Item.Y = 0
            Item.Z = 0
        Next
        For Each Question In _Questions
            Dim Value As Double = 0
            ' Question.GUID must parse as a Guid or the constructor throws; a question not found
            ' in the session leaves its items untouched.
            Dim QuestionInfo As TTQuestion = _Parent.FindQuestionByRepollID(New Guid(Question.GUID))
            If (QuestionInfo IsNot Nothing) Then
                Dim Results As TTResults = QuestionInfo.GetResults(oParts)
                ' Guards the divisions below: with no responders every count is divided by 1
                ' instead of 0. The change is written into the results object.
                If (Results.Responders = 0) Then Results.Responders = 1
                ' Paired: each item gets the share of responders who chose it (entry 0 for the
                ' first, entry 1 for the second), and a third entry, when present, is split half
                ' to each. With 10 responders and counts 6, 2, 2 the items get 0.7 and 0.3. Values
                ' add with +=, so several paired questions on one axis accumulate.
                If (Question.SecondItem IsNot Nothing) Then
                    Select Case (Question.Criteria)
                        Case 0
                            Question.FirstItem.X += Results(0).Count / Results.Responders
                            Question.SecondItem.X += Results(1).Count / Results.Responders
                            If (Results.Results.Count > 2) Then
                                Question.FirstItem.X += Results(2).Count * 0.5 / Results.Responders
                                Question.SecondItem.X += Results(2).Count * 0.5 / Results.Responders
                            End If
                        Case 1
                            Question.FirstItem.Y += Results(0).Count / Results.Responders
                            Question.SecondItem.Y += Results(1).Count / Results.Responders
                            If (Results.Results.Count > 2) Then
                                Question.FirstItem.Y += Results(2).Count * 0.5 / Results.Responders
                                Question.SecondItem.Y += Results(2).Count * 0.5 / Results.Responders
                            End If
                        Case 2
                            Question.FirstItem.Z += Results(0).Count / Results.Responders
                            Question.SecondItem.Z += Results(1).Count / Results.Responders
                            If (Results.Results.Count > 2) Then
                                Question.FirstItem.Z += Results(2).Count * 0.5 / Results.Responders
                                Question.SecondItem.Z += Results(2).Count * 0.5 / Results.Responders
                            End If
                    End Select
                Else
                    ' Unpaired: a mean score where choosing entry i counts i + 1. With 5
                    ' responders and counts 2, 0, 3 the value is (2*1 + 3*3) / 5 = 2.2.
                    For i As Integer = 0 To Results.Results.Count - 1
                        Value += Results(i).Count * (i + 1)
                    Next
                    ' Plain assignment, so a later unpaired question on the same item and axis
                    ' replaces an earlier one; a Criteria outside 0..2 updates nothing.
                    Select Case (Question.Criteria)
                        Case 0
                            Question.FirstItem.X = Value / Results.Responders
                        Case 1
                            Question.FirstItem.Y = Value / Results.Responders
                        Case 2
                            Question.FirstItem.Z = Value / Results.Responders
                    End Select
                End If
            End If
        Next
        Return _Items
    End Function

    ''' <summary>
    ''' Items are written before questions because Load resolves each question's item GUIDs against
    ''' the items it has already read.
    ''' </summary>
    Public Sub Save(ByVal xWriter As Xml.XmlWriter)
        xWriter.WriteStartElement("rankingdata")
        SimpleNode(xWriter, "guid", PublicMethods.ShowGUID(ID))
        If (Not IsPaired()) Then
            SimpleNode(xWriter, "scale", CStr(Scale))
        End If
        ' Load skips ispaired; IsPaired is derived again from the loaded questions.
        ConditionalNode(xWriter, "ispaired", IsPaired())
        ConditionalNode(xWriter, "xcriteria", XAxis)
        ConditionalNode(xWriter, "ycriteria", YAxis)
        ConditionalNode(xWriter, "zcriteria", ZAxis)
        TTRankingItem.Save(xWriter, Items)
        TTRankingQuestionInfo.Save(xWriter, Questions)
        xWriter.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Expects the reader on the rankingdata start element and leaves it after the matching end
    ''' element. Fields absent from the XML keep their current values, so loading into a used
    ''' instance mixes old and new data.
    ''' </summary>
    Friend Sub Load(ByVal srData As Xml.XmlReader)
        If (srData.NodeType <> Xml.XmlNodeType.EndElement) Then
            srData.Read()
            ' Each branch must consume its whole child element; unrecognised nodes go to
            ' DestroyUnknownNode so the loop keeps moving forward.
            Do Until ((srData.NodeType = Xml.XmlNodeType.EndElement) AndAlso (srData.Name = "rankingdata"))
                Select Case (srData.Name)
                    Case "guid" 'Ranking Data GUID
                        Me.ID = New Guid(ReadXMLString(srData))
                    Case "scale"
                        _Scale = ReadXMLInteger(srData)
                    Case "ispaired"
                        srData.Read()
                    Case "xcriteria"
                        _Criteria(0) = ReadXMLString(srData)
                    Case "ycriteria"
                        _Criteria(1) = ReadXMLString(srData)
                    Case "zcriteria"
                        _Criteria(2) = ReadXMLString(srData)
                    Case "items"
                        _Items = TTRankingItem.Load(srData)
                    Case "questions"
                        ' Passes Me so each question can find FirstItem and SecondItem among the
                        ' _Items read above; if questions came before items in the XML, those
                        ' lookups would find nothing.
                        _Questions = TTRankingQuestionInfo.Load(srData, Me)

                    Case Else
                        DestroyUnknownNode(srData)
                End Select

                EatWhiteSpace(srData)
            Loop
        End If
        srData.Read()
    End Sub

    ''' <summary>
    ''' Serialises through Save into a MemoryStream; Flush must come before ToArray so buffered
    ''' output reaches the stream.
    ''' </summary>
    Public Function SaveText() As String
        Dim oStream As New MemoryStream
        Dim oSettings As New System.Xml.XmlWriterSettings
        oSettings.Indent = True
        oSettings.IndentChars = Space(4)
        oSettings.Encoding = System.Text.Encoding.UTF8
        Dim oWriter As Xml.XmlWriter = Xml.XmlWriter.Create(oStream, oSettings)

        oWriter.WriteStartDocument()
        Me.Save(oWriter)
        oWriter.WriteEndDocument()
        oWriter.Flush()
        Return System.Text.Encoding.UTF8.GetString(oStream.ToArray())
    End Function

    ''' <summary>
    ''' Fills this instance from a string and returns it. rankingdata must be the document element:
    ''' ReadOuterXml skips any other element whole, with everything inside it, and reaching end of
    ''' input returns the instance unchanged.
    ''' </summary>
    Public Function LoadText(ByVal sData As String) As TTRankingData
        Dim oStream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(sData))
        Dim xReader As Xml.XmlReader = System.Xml.XmlReader.Create(oStream)

        Do While (xReader.Name <> "rankingdata")
            If xReader.EOF Then Return Me
            If (xReader.NodeType = Xml.XmlNodeType.Element) Then
                xReader.ReadOuterXml()
            Else
                xReader.Read()
            End If
        Loop
        Load(xReader)
        Return Me
    End Function
End Class

Partial Public Class TTRankingItem
    Public Name As String = ""
    Public ID As Guid = Guid.NewGuid()
    Public X As Double = 0
    Public Y As Double = 0
    ''' <summary>
    ''' Z defaults to 1 while X and Y default to 0; GetResults resets all three to 0.
    ''' </summary>
    Public Z As Double = 1
    Public Sub New(ByVal sName As String)
        Me.Name = sName
        Me.X = 0
        Me.Y = 0
        Me.Z = 1
    End Sub
    Public Sub New(ByVal sName As String, ByVal dX As Double, ByVal dY As Double, ByVal dZ As Double)
        Me.Name = sName
        Me.X = dX
        Me.Y = dY
        Me.Z = dZ
    End Sub
    ''' <summary>
    ''' Writes one item element, with the coordinates as attributes formatted by CStr and name and
    ''' guid as child elements. The shared Save discards the tab-separated line returned here.
    ''' </summary>
    Private Function Save(ByVal xWriter As Xml.XmlWriter) As String
        xWriter.WriteStartElement("item")
        xWriter.WriteAttributeString("x", CStr(Me.X))
        xWriter.WriteAttributeString("y", CStr(Me.Y))
        xWriter.WriteAttributeString("z", CStr(Me.Z))
        xWriter.WriteElementString("name", Me.Name)
        xWriter.WriteElementString("guid", PublicMethods.ShowGUID(Me.ID))
        xWriter.WriteEndElement()
        Return (Me.Name & vbTab & CStr(Me.X) & vbTab & CStr(Me.Y) & vbTab & CStr(Me.Z))
    End Function

    ''' <summary>
    ''' Reads one item element as Save writes it, the coordinates with the current culture, and
    ''' leaves the reader past it. A missing coordinate keeps its default.
    ''' </summary>
    Friend Shared Function Create(ByVal srData As Xml.XmlReader) As TTRankingItem
        Dim oItem As New TTRankingItem("")
        If srData.GetAttribute("x") IsNot Nothing Then oItem.X = CDbl(srData.GetAttribute("x"))
        If srData.GetAttribute("y") IsNot Nothing Then oItem.Y = CDbl(srData.GetAttribute("y"))
        If srData.GetAttribute("z") IsNot Nothing Then oItem.Z = CDbl(srData.GetAttribute("z"))

        ' A self-closing item has no children and no end tag, so one Read moves past it.
        If srData.IsEmptyElement Then
            srData.Read()
            Return oItem
        End If
        srData.Read()
        EatWhiteSpace(srData)
        ' Name and ID keep the constructor's defaults (an empty name and a fresh Guid) unless the
        ' element supplies them.
        Do Until srData.NodeType = Xml.XmlNodeType.EndElement
            Select Case srData.Name
                Case "name"
                    oItem.Name = ReadXMLString(srData)
                Case "guid"
                    oItem.ID = New Guid(ReadXMLString(srData))
                Case Else
                    DestroyUnknownNode(srData)
            End Select
            EatWhiteSpace(srData)
        Loop
        srData.Read()
        Return oItem
    End Function

    ''' <summary>
    ''' Writes the items in list order inside one items element; Load reads them back in the same
    ''' order.
    ''' </summary>
    Friend Shared Sub Save(ByVal xWriter As Xml.XmlWriter, ByVal oList As List(Of TTRankingItem))
        xWriter.WriteStartElement("items")
        For Each Item As TTRankingItem In oList
            Item.Save(xWriter)
        Next
        xWriter.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Builds a UTF-8 XML document holding just an items element, the form LoadText reads back.
    ''' </summary>
    Public Shared Function SaveText(ByVal oList As List(Of TTRankingItem)) As String
        Dim oStream As New MemoryStream
        Dim oSettings As New Xml.XmlWriterSettings
        oSettings.Indent = True
        oSettings.IndentChars = Space(4)
        oSettings.Encoding = System.Text.Encoding.UTF8
        Dim oWriter As Xml.XmlWriter = Xml.XmlWriter.Create(oStream, oSettings)

        oWriter.WriteStartDocument()
        Save(oWriter, oList)
        oWriter.WriteEndDocument()
        oWriter.Flush()

        Return System.Text.Encoding.UTF8.GetString(oStream.ToArray())
    End Function

    ''' <summary>
    ''' Expects the reader on the items start element. Each item child is built by Create and any
    ''' other node goes to DestroyUnknownNode, leaving the reader after the closing items tag.
    ''' </summary>
    Friend Shared Function Load(ByVal srData As Xml.XmlReader) As List(Of TTRankingItem)
        Dim oList As New List(Of TTRankingItem)
        If (srData.NodeType <> Xml.XmlNodeType.EndElement) Then
            srData.Read()

            Do Until ((srData.NodeType = Xml.XmlNodeType.EndElement) AndAlso (srData.Name = "items"))
                If (srData.NodeType = XmlNodeType.Element) AndAlso (srData.Name = "item") Then
                    Dim Item As TTRankingItem = TTRankingItem.Create(srData)
                    If (Item IsNot Nothing) Then oList.Add(Item)
                Else
                    DestroyUnknownNode(srData)
                End If
                EatWhiteSpace(srData)
            Loop
        End If
        srData.Read()
        Return oList
    End Function
    Public Shared Function LoadText(ByVal sData As String) As List(Of TTRankingItem)
        Dim oStream As New MemoryStream(System.Text.Encoding.UTF8.GetBytes(sData))
        Dim xReader As Xml.XmlReader = System.Xml.XmlReader.Create(oStream)

        ' items must be the document element; any other element is skipped whole, with anything
        ' inside it.
        Do While (xReader.Name <> "items")
            If (xReader.NodeType = Xml.XmlNodeType.Element) Then
                xReader.ReadOuterXml()
            Else
                xReader.Read()
            End If
        Loop
        Return Load(xReader)
    End Function
End Class

''' <summary>
''' Ties one session question, by its GUID string, to an axis (Criteria 0, 1 or 2 for X, Y, Z) and
''' to the item or items its results move; a SecondItem makes the question paired.
''' </summary>
Public Class TTRankingQuestionInfo
    Public GUID As String = ""
    Public Criteria As Integer
    Public FirstItem As TTRankingItem = Nothing
    Public SecondItem As TTRankingItem = Nothing
    Public Sub New(ByVal sGUID As String, ByVal sCriteria As Integer, ByVal iItem As TTRankingItem)
        Me.GUID = sGUID
        Me.Criteria = sCriteria
        Me.FirstItem = iItem
        Me.SecondItem = Nothing
    End Sub
    Public Sub New(ByVal sGUID As String, ByVal sCriteria As Integer, ByVal iFirstItem As TTRankingItem, ByVal iSecondItem As TTRankingItem)
        Me.GUID = sGUID
        Me.Criteria = sCriteria
        Me.FirstItem = iFirstItem
        Me.SecondItem = iSecondItem
    End Sub
    Public Sub Save(ByVal xWriter As Xml.XmlWriter)
        xWriter.WriteStartElement("question")
        SimpleNode(xWriter, "questionguid", Me.GUID)
        ' Criteria is stored as a letter; any value outside 0..2 is written as x, so it reads back
        ' as 0.
        Select Case (Criteria)
            Case 0
                SimpleNode(xWriter, "criteria", "x")
            Case 1
                SimpleNode(xWriter, "criteria", "y")
            Case 2
                SimpleNode(xWriter, "criteria", "z")
            Case Else
                SimpleNode(xWriter, "criteria", "x")
        End Select
        ' FirstItem must be set, since its ID is read here.
        SimpleNode(xWriter, "firstitem", PublicMethods.ShowGUID(Me.FirstItem.ID))
        If (SecondItem IsNot Nothing) Then
            ConditionalNode(xWriter, "seconditem", PublicMethods.ShowGUID(Me.SecondItem.ID))
        End If
        xWriter.WriteEndElement()
    End Sub
    Public Shared Function Create(ByVal xReader As Xml.XmlReader, ByVal oData As TTRankingData) As TTRankingQuestionInfo
        ' Starts with criteria 0 and no items; each child element found overwrites one field.
        Dim NewQuestion As New TTRankingQuestionInfo("", 0, Nothing)
        xReader.Read()
        Do Until ((xReader.NodeType = Xml.XmlNodeType.EndElement) AndAlso (xReader.Name = "question"))
            Select Case (xReader.Name)
                Case "questionguid"
                    NewQuestion.GUID = ReadXMLString(xReader)
                Case "criteria"
                    ' Letters match case-insensitively; any other text leaves Criteria as it was.
                    Select Case (LCase(ReadXMLString(xReader)))
                        Case "x"
                            NewQuestion.Criteria = 0
                        Case "y"
                            NewQuestion.Criteria = 1
                        Case "z"
                            NewQuestion.Criteria = 2
                    End Select
                Case "firstitem"
                    ' The item must already be among oData's items, otherwise FirstItem becomes
                    ' Nothing.
                    NewQuestion.FirstItem = oData.FindItemByGuid(New Guid(ReadXMLString(xReader)))
                Case "seconditem"
                    NewQuestion.SecondItem = oData.FindItemByGuid(New Guid(ReadXMLString(xReader)))

                Case Else
                    DestroyUnknownNode(xReader)
            End Select
            EatWhiteSpace(xReader)
        Loop
        ' Consumes the closing question tag the loop stopped on.
        xReader.ReadEndElement()
        Return NewQuestion
    End Function

    Friend Shared Sub Save(ByVal xWriter As Xml.XmlWriter, ByVal oList As List(Of TTRankingQuestionInfo))
        xWriter.WriteStartElement("questions")
        For Each Question As TTRankingQuestionInfo In oList
            Question.Save(xWriter)
        Next
        xWriter.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Same pattern as TTRankingItem.Load: the reader starts on the questions element, each
    ''' question child is built by Create against oData, and the reader is left after the closing
    ''' questions tag.
    ''' </summary>
    Friend Shared Function Load(ByVal srData As Xml.XmlReader, ByVal oData As TTRankingData) As List(Of TTRankingQuestionInfo)
        Dim oList As New List(Of TTRankingQuestionInfo)
        If (srData.NodeType <> XmlNodeType.EndElement) Then
            srData.Read()

            Do Until ((srData.NodeType = XmlNodeType.EndElement) AndAlso (srData.Name = "questions"))
                If (srData.NodeType = XmlNodeType.Element) AndAlso (srData.Name = "question") Then
                    Dim Item As TTRankingQuestionInfo = TTRankingQuestionInfo.Create(srData, oData)
                    If (Item IsNot Nothing) Then oList.Add(Item)
                Else
                    DestroyUnknownNode(srData)
                End If
                EatWhiteSpace(srData)
            Loop
        End If
        srData.Read()
        Return oList
    End Function

End Class
