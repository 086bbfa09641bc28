' Applies a per-device stake to the points a responder earned before this question. Score first
' lets the question score the response normally. It then sums the responder's points on the
' questions that come before this one in the parent list, and multiplies that total by the stake:
' positively for a correct answer, negatively for an incorrect one. The result is cached per
' device in oPoints so later calls reuse it, and Save and LoadWagers carry both the stakes and the
' cached results through XML.
Imports System.Xml

Public Class OriginalWager
    Inherits TTWager

    Const kOriginalWager As String = "originalwager"

    ''' <summary>
    ''' Stake per device, used as a multiplier on the earlier total.
    ''' </summary>
    Private oWagers As New SortedList(Of String, Double)
    ''' <summary>
    ''' Once a device has an entry here, Score reuses it and no longer reads the stake.
    ''' </summary>
    Private oPoints As New SortedList(Of String, Double)

    ''' <summary>
    ''' The getter, the setter and Score all normalize the key with LTrimZeros, so they agree on it;
    ''' an unknown device reads as 0, and writing one adds it.
    ''' </summary>
    Public Overloads Overrides Property Wager(sDeviceID As String) As Double
        Get
            sDeviceID = LTrimZeros(sDeviceID)

            If oWagers.ContainsKey(sDeviceID) Then
                Return oWagers.Item(sDeviceID)
            Else
                Return 0
            End If
        End Get
        Set(value As Double)
            sDeviceID = LTrimZeros(sDeviceID)

            If oWagers.ContainsKey(sDeviceID) Then
                oWagers.Item(sDeviceID) = value
            Else
                oWagers.Add(sDeviceID, value)
            End If
        End Set
    End Property

    Public Sub New(Question As TTQuestion)
        _Question = Question
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return kOriginalWager
        End Get
    End Property

    Public Overrides Function Score(oResponse As TTResponse) As Double
        'first score the original answer perfectly 
        _Question.InternalScore(oResponse)

        'then apply the wager
        Dim i As Integer = 0
        Dim dReturn As Double = 0.0
        Dim sDeviceID As String = LTrimZeros(oResponse.Responder.DeviceID)
        If oPoints.ContainsKey(sDeviceID) Then
            dReturn = oPoints.Item(sDeviceID)
        ElseIf oWagers.ContainsKey(sDeviceID) Then
            ' Walks the parent's questions from index 0 until it reaches this one, adding the
            ' responder's points on each; a question with no response from them adds nothing.
            Dim oBQ As TTQuestion = _Question.Parent.Question(i)
            While oBQ IsNot _Question
                i += 1
                Dim oBR As TTResponse = oResponse.Responder(CInt(oBQ.Key))

                If oBR IsNot Nothing Then
                    dReturn += oBR.Points
                End If

                oBQ = _Question.Parent.Question(i)
            End While

            ' Only a positive total is staked; zero or negative totals are cached as they are.
            ' Example: 40 earlier points and stake 0.5 give 20 if correct and -20 if incorrect.
            If dReturn > 0 Then
                If oResponse.State = eValueType.Correct Then
                    dReturn *= Me.Wager(oResponse.Responder.DeviceID)
                ElseIf oResponse.State = eValueType.Incorrect Then
                    dReturn *= Me.Wager(oResponse.Responder.DeviceID) * -1
                Else
                    dReturn = 0 'they wagered, but didn't get a response on this question so they lose the original wager
                End If
            End If

            ' The ContainsKey check above keeps this Add from meeting a duplicate key.
            oPoints.Add(sDeviceID, dReturn)
        End If

        ' Speed scoring keeps the share of the question's time still left, so a response halfway
        ' through keeps half its points.
        If _Question.ScoringInfo.SpeedScoring Then oResponse.dPoints = oResponse.dPoints * ((_Question.EndTime - oResponse.Time).TotalMilliseconds / (_Question.EndTime - _Question.StartTime).TotalMilliseconds)

        oResponse.dPoints = dReturn + oResponse.Points

        Return oResponse.Points
    End Function

    Public Overrides Sub Load(srData As XmlReader)
        srData.Read()
        Do While Not (srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = kOriginalWager)
            Select Case srData.Name
                Case "text"
                    Me.Text = ReadXMLString(srData)
                Case "wagers"
                    LoadWagers(srData)
                Case Else
                    DestroyUnknownNode(srData)
            End Select

            EatWhiteSpace(srData)
        Loop

        srData.Read()
    End Sub


    Private Sub LoadWagers(srData As XmlReader)
        If srData.IsEmptyElement() Then
            srData.Read()
            Exit Sub
        End If

        Dim sDeviceID As String = ""
        Dim dPercentage As Double = 0
        Dim dPoints As Double = 0

        srData.Read()
        Do While Not (srData.NodeType = XmlNodeType.EndElement AndAlso srData.Name = "wagers")

            Select Case srData.Name
                ' The wager tag is seen at its start and at its end: only the end stores the
                ' collected values, and both reset them so nothing carries into the next entry.
                Case "wager"
                    If srData.NodeType = XmlNodeType.EndElement Then
                        'Add the default wager
                        oWagers.Add(sDeviceID, dPercentage)
                        ' A zero points value is not cached, so such a device is recomputed on its
                        ' next Score; a repeated device ID makes SortedList.Add throw.
                        If dPoints <> 0 Then oPoints.Add(sDeviceID, dPoints)
                    End If

                    srData.Read()
                    sDeviceID = ""
                    dPercentage = 0
                    dPoints = 0
                Case "deviceid"
                    sDeviceID = XMLUnEscape(ReadXMLString(srData))
                Case "percentage"
                    dPercentage = ReadXMLDouble(srData)
                Case "points"
                    dPoints = ReadXMLDouble(srData)
                Case Else
                    DestroyUnknownNode(srData)
            End Select

            EatWhiteSpace(srData)
        Loop

        srData.Read()
    End Sub


    ''' <summary>
    ''' The three closing calls end wagers, originalwager and wagering in turn; Load reads from the
    ''' originalwager element inward.
    ''' </summary>
    Public Overrides Sub Save(xWriter As XmlWriter)
        xWriter.WriteStartElement("wagering")
        xWriter.WriteStartElement(kOriginalWager)
        SimpleNode(xWriter, "text", Me.Text)
        xWriter.WriteStartElement("wagers")

        For Each sKey As String In oWagers.Keys
            xWriter.WriteStartElement("wager")
            SimpleNode(xWriter, "deviceid", sKey)
            SimpleNode(xWriter, "percentage", CStr(oWagers.Item(sKey)))

            If oPoints.ContainsKey(sKey) Then
                SimpleNode(xWriter, "points", CStr(oPoints.Item(sKey)))
            Else
                SimpleNode(xWriter, "points", CStr(0))
            End If

            xWriter.WriteEndElement()
        Next

        xWriter.WriteEndElement()
        xWriter.WriteEndElement()
        xWriter.WriteEndElement()
    End Sub

End Class
