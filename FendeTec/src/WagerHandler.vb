' Collects one wager per device during a poll, turning each response code into a fraction from 0
' to 1. ApplyWager then copies the collected wagers onto a question as an OriginalWager. Title,
' Answer and AnswerCount give the poll its five percentage choices, which line up one to one with
' response codes "1" to "5".
Imports Lorvonia.TTResponseSources
Imports Lorvonia.TTSessionLibrary
Imports SolveTor


Public Class WagerHandler
    Implements SolveTor.TTPollingObject

    ''' <summary>
    ''' Keyed by device id, so a later response from the same device replaces its earlier wager.
    ''' Nothing here removes entries, so each ApplyWager includes every wager gathered so far.
    ''' </summary>
    Private oWagers As New SortedList(Of String, Double)
    Public Sub New()
        BulletStyle = eBulletStyle.Normal
    End Sub

    Sub Feedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String) Implements TTPollingObject.Feedback
        ControlModule.m_oSession.AddFeedback(DeviceID, Feedback, Now)
    End Sub

    Public Property BulletStyle As eBulletStyle Implements TTPollingObject.BulletStyle
    Sub Response(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String) Implements TTPollingObject.Response
        ' Zero-style answers are numbered from 0, so they are shifted up by one: "0" becomes "1"
        ' and "4" becomes "5". Non-numeric text is ignored, as is any value that doesn't land on
        ' "1" to "5"; for example, "0.5" becomes "1.5".
        If BulletStyle = eBulletStyle.Zero Then
            'remap the response to 1 greater because NM style has 0 for no response...
            Dim dKey As Double
            If Not Double.TryParse(Response, dKey) Then Exit Sub
            Response = (dKey + 1).ToString()
        End If
        Dim dWager As Double
        ' Codes map in quarter steps: "1" is 0, "3" is 0.5 and "5" is 1. Any other code leaves the
        ' stored wager unchanged.
        Select Case Response
            Case "1"
                dWager = 0
            Case "2"
                dWager = 0.25
            Case "3"
                dWager = 0.5
            Case "4"
                dWager = 0.75
            Case "5"
                dWager = 1
            Case Else
                Exit Sub
        End Select
        If oWagers.ContainsKey(DeviceID) Then
            oWagers(DeviceID) = dWager
        Else
            oWagers.Add(DeviceID, dWager)
        End If

    End Sub
    ReadOnly Property WagerCount() As Integer
        Get
            Return oWagers.Count
        End Get
    End Property
    ReadOnly Property Title() As String Implements TTPollingObject.Title
        Get
            Return "Original Wager"
        End Get
    End Property

    ''' <summary>
    ''' A null question is ignored; otherwise every stored device wager is set on a new
    ''' OriginalWager for that question.
    ''' </summary>
    Public Sub ApplyWager(ByVal oQuestion As TTQuestion)
        If oQuestion Is Nothing Then Exit Sub
        Dim oWager As New OriginalWager(oQuestion)
        For Each sDeviceId As String In oWagers.Keys
            oWager.Wager(sDeviceId) = oWagers(sDeviceId)
        Next
        oQuestion.SetWager(oWager)
    End Sub

    ReadOnly Property Answer(ByVal Index As Integer) As String Implements TTPollingObject.Answer
        Get
            Select Case Index
                Case 0
                    Return "0%"
                Case 1
                    Return "25%"
                Case 2
                    Return "50%"
                Case 3
                    Return "75%"
                Case 4
                    Return "100%"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    ReadOnly Property AnswerCount() As Integer Implements TTPollingObject.AnswerCount
        Get
            Return 5
        End Get
    End Property


    Public Event EndPolling() Implements TTPollingObject.EndPolling


    ''' <summary>
    ''' The empty Get returns False, and Set discards the value.
    ''' </summary>
    Public Property IsPolling() As Boolean Implements TTPollingObject.IsPolling
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Event StartPolling(ByVal obj As TTPollingObject) Implements TTPollingObject.StartPolling
End Class
