''' <summary>
''' Records a response that changes over time as a linked chain of M2MChange nodes, each holding a
''' response value and the period it began, and answers what the response was at any period.
''' AddChange appends to the tail, or overwrites the tail when its period repeats. Changes and
''' AnswerChanges read the chain from oHead. ValueAtPeriod keeps a cursor into the chain, so calls
''' with rising periods resume where the last one stopped, and with no changes recorded the value is
''' 3.
''' </summary>
Public Class M2MResponse
    Inherits TTResponse

    Friend oHead As M2MChange
    ''' <summary>
    ''' Cursor left by the last ValueAtPeriod call, so a later call for an equal or higher period
    ''' walks on from here instead of from oHead.
    ''' </summary>
    Private oCurrent As M2MChange
    Private oLast As M2MChange
    Private dFade As Double = 0

    Public Sub New()
        ' See TTResponse's New()
    End Sub

    Public Sub AddChange(ByVal iResponse As Integer, ByVal iPeriod As Integer)
        If oHead Is Nothing Then
            oHead = New M2MChange(iResponse, iPeriod)
            oLast = oHead
            oCurrent = oHead
        ElseIf oLast.Period = iPeriod Then
            ' Overwrite the last change.
            oLast.Response = iResponse
        Else
            ' Default case, a new change is being added
            oLast.CreateNext(iResponse, iPeriod)
            ' Nodes stay in the order added; ValueAtPeriod's forward walk stops at the first next
            ' node whose period is past the one asked for.
            oLast = oLast.NextChange
        End If
    End Sub

    Public ReadOnly Property Changes() As List(Of M2MChange)
        Get
            Dim nChanges As New List(Of M2MChange)
            Dim oChanger As M2MChange = oHead
            Do Until oChanger Is Nothing
                nChanges.Add(oChanger)
                oChanger = oChanger.NextChange
            Loop
            Return nChanges
        End Get
    End Property

    ''' <summary>
    ''' Moves the stored response toward 3 by dFade per period, starting two periods after the
    ''' change and never crossing 3: a response of 5 set at period 10 with dFade 0.5 gives 4 at
    ''' period 14 and 3 from period 16 on. While dFade is 0, its starting value, the response is
    ''' returned unchanged.
    ''' </summary>
    Private Function ValueWithFade(ByVal oCurrent As M2MChange, ByVal iperiod As Integer) As Double
        If (dFade > 0) Then
            If (oCurrent.Response = 3) Then
                Return 3
            ElseIf (oCurrent.Response > 3) Then
                ' Pull down
                Dim Change As Double = ((iperiod - oCurrent.Period) - 2) * dFade
                If (Change <= 0) Then
                    Return oCurrent.Response
                ElseIf (((oCurrent.Response - Change) < 3)) Then
                    Return 3
                Else
                    Return (oCurrent.Response - Change)
                End If
            Else
                ' Pull up
                Dim Change As Double = ((iperiod - oCurrent.Period) - 2) * dFade
                If (Change <= 0) Then
                    Return oCurrent.Response
                ElseIf (((oCurrent.Response + Change) > 3)) Then
                    Return 3
                Else
                    Return (oCurrent.Response + Change)
                End If
            End If
        Else
            Return oCurrent.Response
        End If
    End Function

    ''' <summary>
    ''' Finds the last change at or before iPeriod. With changes 4 at period 0 and 2 at period 5,
    ''' period 7 moves the cursor to the second node and gives 2; a following call for period 3
    ''' finds the cursor past it, restarts at oHead and gives 4. A period before the first change
    ''' gives the first change's response.
    ''' </summary>
    Public Function ValueAtPeriod(ByVal iPeriod As Integer) As Double
        If oHead Is Nothing Then Return 3
        ' Rewind only for an earlier period than the cursor's; otherwise the walk resumes from the
        ' cursor.
        If oCurrent.Period > iPeriod Then
            oCurrent = oHead
        End If
        If oCurrent.NextChange Is Nothing Then
            Return ValueWithFade(oCurrent, iPeriod)
        End If
        While oCurrent.NextChange IsNot Nothing AndAlso oCurrent.NextChange.Period <= iPeriod
            oCurrent = oCurrent.NextChange
        End While
        If oCurrent.NextChange Is Nothing Then
            Return ValueWithFade(oCurrent, iPeriod)
        End If
        Return ValueWithFade(oCurrent, iPeriod)
    End Function

    Public ReadOnly Property AnswerChanges() As String()
        Get
            ' Changes rebuilds the list on each access in this loop; an empty chain yields a
            ' zero-length array.
            Dim sReturn As String() = New String(Changes.Count - 1) {}
            For i As Integer = 0 To Changes.Count - 1
                sReturn(i) = CStr(Changes(i).Response)
            Next
            Return sReturn
        End Get
    End Property


    ''' <summary>
    ''' Chain node; Response and Period are public fields, edited in place by AddChange when a
    ''' period repeats.
    ''' </summary>
    Public Class M2MChange
        Public Response As Integer
        Public Period As Integer
        Private oNext As M2MChange = Nothing
        Private oPrev As M2MChange = Nothing

        Public Sub New(ByVal iResponse As Integer, ByVal iPeriod As Integer)
            Response = iResponse
            Period = iPeriod
        End Sub

        ''' <summary>
        ''' Links a new node after this one, replacing any node already there, and points its
        ''' PrevChange back here.
        ''' </summary>
        Friend Sub CreateNext(ByVal iResponse As Integer, ByVal iPeriod As Integer)
            oNext = New M2MChange(iResponse, iPeriod)
            oNext.SetPrev(Me)
        End Sub

        Protected Sub SetPrev(ByVal oSetPrev As M2MChange)
            oPrev = oSetPrev
        End Sub

        Friend ReadOnly Property NextChange() As M2MChange
            Get
                Return oNext
            End Get
        End Property

        Friend ReadOnly Property PrevChange() As M2MChange
            Get
                Return oPrev
            End Get
        End Property
    End Class
End Class
