''' <summary>
''' Groups session participants into a named team and scores it from their responses.
''' TeamScoreForQuestion averages points over the members who responded. TeamScore and
''' TeamScoreForQuestions add those per-question averages up. The member list also feeds team
''' results and the choice of a most valuable player. Membership is an ordered list that allows
''' duplicates, and index-based members check only the upper bound.
''' </summary>
Public Class TTTeam

#Region " Private Fields "
    Private sTeamName As String
    Private oParticipants As List(Of TTParticipant)
    Private oParent As TTSession
#End Region

#Region " Construction and Initalization "
    Public Sub New(ByVal sName As String, ByVal oSession As TTSession)
        sTeamName = sName
        oParticipants = New List(Of TTParticipant)
        oParent = oSession
    End Sub

#End Region

#Region " Public Properties "
    Public ReadOnly Property TeamName() As String
        Get
            Return sTeamName
        End Get
    End Property

    Public ReadOnly Property Participants() As System.Collections.Generic.IEnumerable(Of TTParticipant)
        Get
            Return oParticipants
        End Get
    End Property

    Public ReadOnly Property Participants(ByVal Index As Integer) As TTParticipant
        Get
            ' A negative index is passed through to the list, which throws.
            If Index < oParticipants.Count Then
                Return oParticipants(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As TTParticipant
        Get
            Return Participants(Index)
        End Get
    End Property

    Public ReadOnly Property ParticipantCount() As Integer
        Get
            Return oParticipants.Count
        End Get

    End Property

#End Region

#Region " Public Methods "

    Public Function AddParticipant(ByVal oParticipant As TTParticipant) As Boolean
        If Not oParticipant Is Nothing Then
            oParticipants.Add(oParticipant)
            Return True
        Else
            Return False
        End If
    End Function

    Public Function InsertParticipantAtIndex(ByVal oParticipant As TTParticipant, ByVal Index As Integer) As Boolean
        ' Index must be below the current count, so inserting at the end, or into an empty team,
        ' returns False.
        If Not oParticipant Is Nothing AndAlso Index < oParticipants.Count Then
            oParticipants.Insert(Index, oParticipant)
            Return True
        Else
            Return False
        End If
    End Function

    Public Function RemoveParticipant(ByVal oParticipant As TTParticipant) As Boolean
        Dim i As Integer = 0
        While (i < oParticipants.Count)
            ' Matches by reference, after which List.Remove deletes the first element equal to it.
            If (oParticipants(i) Is oParticipant) Then
                oParticipants.Remove(oParticipant)
                Return (True)
            End If
            i = i + 1
        End While
        Return False
    End Function

    Public Function RemoveParticipantAtIndex(ByVal Index As Integer) As Boolean
        If Index < oParticipants.Count Then
            oParticipants.RemoveAt(Index)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Get the total team score for the session.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TeamScore() As Double
        Dim dTotalScore As Double = 0
        ' Each question contributes the average over its responders only; for example, averages of
        ' 7 and 5 give 12.
        For Each oQuestion As TTQuestion In oParent.Questions
            dTotalScore = dTotalScore + TeamScoreForQuestion(oQuestion)
        Next
        Return dTotalScore
    End Function

    ''' <summary>
    ''' Get the average score for this team for a particular question.
    ''' 
    ''' If includeNonResponders  is true then non-Responders on the team will be included in the average and contribute zero.
    ''' </summary>
    ''' <param name="oQuestion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TeamScoreForQuestion(ByVal oQuestion As TTQuestion, Optional ByVal includeNonResponders As Boolean = False) As Double
        If Not oQuestion Is Nothing Then
            Dim dTotalScore As Double = 0
            Dim iTotalParticipants As Integer = 0

            ' Example: three members, two of whom answered with 10 and 4 points. The default gives
            ' 14 / 2 = 7, and includeNonResponders gives 14 / 3 ≈ 4.67. With no counted members
            ' the result is 0, avoiding a division by zero.
            For Each oParticipant In oParticipants
                Dim oResponse = oQuestion.Responses(oParticipant.AssignedDeviceID)
                If Not oResponse Is Nothing Then
                    iTotalParticipants = iTotalParticipants + 1
                    dTotalScore = dTotalScore + oResponse.Points
                ElseIf includeNonResponders Then
                    iTotalParticipants = iTotalParticipants + 1

                End If
            Next

            If iTotalParticipants > 0 Then
                Return dTotalScore / iTotalParticipants
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Gets the sum of the team's average scores for a collection of question objects.
    ''' </summary>
    ''' <param name="oQuestions"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TeamScoreForQuestions(oQuestions As List(Of TTQuestion)) As Double
        If Not oQuestions Is Nothing Then
            Dim dTotalScore As Double = 0
            For Each oQuestion In oQuestions
                ' Non-responders are left out of every average, as in TeamScore.
                dTotalScore += TeamScoreForQuestion(oQuestion)
            Next

            Return (dTotalScore)
        End If

        Return (0)
    End Function

    ''' <summary>
    ''' Gets the total number of individuals who answered this question for a team.
    ''' </summary>
    ''' <param name="oQuestion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ResponseCountForQuestion(ByVal oQuestion As TTQuestion) As Integer
        If Not oQuestion Is Nothing Then
            Dim iTotalParticipants As Integer = 0
            For Each oParticipant In oParticipants
                If Not oQuestion.Responses(oParticipant.AssignedDeviceID) Is Nothing Then
                    iTotalParticipants += 1
                End If
            Next

            Return iTotalParticipants
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Gets the results for the indicated TTQuestion object.
    ''' </summary>
    ''' <param name="oQuestion"></param>
    ''' <returns></returns>
    ''' 
    Function GetResults(ByVal oQuestion As TTQuestion) As TTResults
        ' Only this team's members are passed, so the results cover just them.
        Return oQuestion.GetResults(oParticipants)

    End Function

    ''' <summary>
    ''' Gets the most valuable player for the team.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTeamMVP() As TTParticipant
        If oParticipants.Count = 0 Then
            Return Nothing
        End If

        Dim oMVP As TTParticipant = oParticipants(0)
        For Each oParticipant As TTParticipant In oParticipants
            ' Ties on running points go to the member whose DisplayName sorts later under StrComp,
            ' so if "Ann" and "Bob" are tied, "Bob" is chosen.
            If oMVP.RunningPoints() < oParticipant.RunningPoints() Then
                oMVP = oParticipant
            ElseIf oMVP.RunningPoints() = oParticipant.RunningPoints() AndAlso StrComp(oMVP.DisplayName, oParticipant.DisplayName) < 0 Then
                oMVP = oParticipant
            End If
        Next

        Return oMVP
    End Function

    Public Function GetTeamMVP(ByVal oQuestion As TTQuestion) As TTParticipant
        Dim oMVP As TTParticipant
        Dim dPoints As Double
        Dim dMVPPoints As Double
        Dim sName As String
        Dim sMVPName As String
        Dim oResponse As TTResponse

        ' Starting below any real score makes the first responder the initial pick. Members
        ' without a response are skipped, so if nobody answered, the first member is returned. The
        ' team needs at least one member, or Item(0) throws.
        dMVPPoints = Double.MinValue
        oMVP = oParticipants.Item(0)

        For Each Participant As TTParticipant In oParticipants

            oResponse = oQuestion.Responses(Participant.AssignedDeviceID)
            If Not oResponse Is Nothing Then
                dPoints = oResponse.Points
                If dMVPPoints < dPoints Then
                    oMVP = Participant
                    dMVPPoints = dPoints
                ElseIf dMVPPoints = dPoints Then

                    sName = Participant.DisplayName
                    sMVPName = oMVP.DisplayName

                    ' Same tie rule as the other overload: the name that sorts later under StrComp
                    ' wins.
                    If StrComp(sMVPName, sName) < 0 Then
                        oMVP = Participant
                        dMVPPoints = dPoints
                    End If
                End If
            End If
        Next

        Return (oMVP)
    End Function


#End Region
End Class
