' Reads, keeps and writes the wagering data attached to a question. LoadWager picks the class from
' the first child element: an originalwager child gets an OriginalWager, and any other element
' gets a plain TTWager. A plain TTWager keeps that element's XML verbatim so Save writes it back
' unchanged. The base class scores a response as the response's own points and reports a zero
' wager for every device.
Option Strict On
Imports System.Xml
Imports System.Web

Public Class TTWager
    Private Const kUnknownWager As String = "Unknown Wager"
    Protected _Question As TTQuestion = Nothing
    Private sWagerXML As String = ""

    Public Shared Function LoadWager(ByVal srData As XmlReader) As TTWager
        Dim xWager As TTWager = Nothing
        If srData.IsEmptyElement Then
            srData.Read()
            Return Nothing
        End If
        srData.Read()
        Call EatWhiteSpace(srData)
        If srData.NodeType = XmlNodeType.Element Then
            Select Case srData.Name
                Case kOriginalWager
                    xWager = New OriginalWager(Nothing)
                    xWager.Load(srData)
                Case Else
                    xWager = New TTWager
                    xWager.Load(srData)
            End Select
        End If
        ' Skips everything up to the closing wagering tag and then steps past it. If the first
        ' child was not an element, the result stays Nothing.
        Do Until srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = kWagering
            Call DestroyUnknownNode(srData)
        Loop
        srData.Read()
        Return xWager
    End Function

    Public Property Text() As String = ""

    Public Overridable ReadOnly Property Name() As String
        Get
            Return kUnknownWager
        End Get
    End Property

    Default Public Overridable Property Wager(ByVal sDeviceID As String) As Double
        Get
            Return 0
        End Get
        Set(ByVal newvalue As Double)

        End Set
    End Property

    Public Sub SetQuestion(ByVal Question As TTQuestion)
        _Question = Question
    End Sub

    Public Overridable Function Score(ByVal oResponse As TTResponse) As Double
        Return oResponse.Points
    End Function

    Public Overridable Sub Load(ByVal srData As XmlReader)
        sWagerXML = srData.ReadOuterXml
    End Sub

    Public Overridable Sub Save(ByVal sbData As XmlWriter)
        sbData.WriteRaw(sWagerXML)
    End Sub

End Class
