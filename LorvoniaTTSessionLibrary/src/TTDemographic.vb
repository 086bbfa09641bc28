''' <summary>
''' Splits a participant list into named groups, either by the choices of a participant-list header
''' or by the answers participants gave to a question. It also adds Correct and Incorrect groups
''' from graded responses. Instances come only from the shared MakeDemographic factories, whose
''' private constructors run RefreshData once. oNames and oParticipants are parallel lists indexed
''' together. RefreshData ends by wrapping each name/list pair in a TTDemographicGroupOption, and
''' the index, name and option accessors all read that shared state.
''' </summary>
Public Class TTDemographic

    Public Enum eDemographicType
        ParticipantListHeader
        Question
    End Enum
    Private _ParentList As List(Of TTParticipant)
    Private _Header As TTParticipantHeader
    Private _Question As TTQuestion
    Private oNames As New List(Of String)
    Private oParticipants As New List(Of List(Of TTParticipant))
    Private oGroupOptions As New List(Of TTDemographicGroupOption)
    Private _DemographicType As eDemographicType

    Public ReadOnly property DemographicType() As eDemographicType
        Get
            Return _DemographicType
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for a missing question and for one that is neither single-response nor
    ''' graded, for which RefreshData would build no groups.
    ''' </summary>
    Public Shared Function MakeDemographic(ByVal oList As List(Of TTParticipant), ByVal oQuestion As TTQuestion, Optional ByVal SuppressGradeGroups As Boolean = False) As TTDemographic
        If oQuestion Is Nothing Then
            Return (Nothing)
        End If

        If (oQuestion.BaseQuestionType = eQuestionType.SingleResponse) Then
            Return New TTDemographic(oList, oQuestion, SuppressGradeGroups)
        Else
            If oQuestion.IsGraded Then
                Return New TTDemographic(oList, oQuestion, SuppressGradeGroups)
            Else
                Return (Nothing)
            End If
        End If

    End Function

    Public Shared Function MakeDemographic(ByVal oList As List(Of TTParticipant), ByVal oHeader As TTParticipantHeader) As TTDemographic
        Return New TTDemographic(oList, oHeader)
    End Function

    ''' <summary>
    ''' Union in order: all of oList1, with its own duplicates kept, followed by each oList2 item
    ''' not already present, as judged by List.Contains.
    ''' </summary>
    Public Shared Function MergeInclusive(ByVal oList1 As List(Of TTParticipant), ByVal oList2 As List(Of TTParticipant)) As List(Of TTParticipant)
        Dim oReturn As New List(Of TTParticipant)
        Dim oP As TTParticipant
        For Each oP In oList1
            oReturn.Add(oP)
        Next
        For Each oP In oList2
            If Not oReturn.Contains(oP) Then
                oReturn.Add(oP)
            End If
        Next
        Return oReturn
    End Function

    ''' <summary>
    ''' Intersection in oList1 order; an item repeated in oList1 is repeated in the result.
    ''' </summary>
    Public Shared Function MergeExclusive(ByVal oList1 As List(Of TTParticipant), ByVal oList2 As List(Of TTParticipant)) As List(Of TTParticipant)
        Dim oReturn As New List(Of TTParticipant)
        Dim oP As TTParticipant
        For Each oP In oList1
            If oList2.Contains(oP) Then
                oReturn.Add(oP)
            End If
        Next
        Return oReturn
    End Function

    Public ReadOnly Property Name() As String
        Get
            If Not _Header Is Nothing Then
                Return (_Header.Name)
            Else
                ' For a single-response question a non-empty GroupName takes precedence over the
                ' question text.
                If _Question.BaseQuestionType = eQuestionType.SingleResponse Then
                    Dim oQ As MultiChoiceQuestion
                    oQ = _Question

                    If oQ.GroupName <> "" Then
                        Return oQ.GroupName
                    End If
                End If
            End If

            Return (_Question.Text)
        End Get
    End Property

    Private Sub New(ByVal oParent As List(Of TTParticipant), ByVal oHeader As TTParticipantHeader)

        _ParentList = oParent
        _Header = oHeader
        _DemographicType = eDemographicType.ParticipantListHeader
        ' A header not marked Group never runs RefreshData, so the demographic has zero groups.
        If _Header.Group Then
            RefreshData()
        End If

    End Sub

    Private Sub New(ByVal oParent As List(Of TTParticipant), ByVal oQuestion As TTQuestion, ByVal SuppressGradeGroups As Boolean)

        _ParentList = oParent
        _Header = Nothing
        _Question = oQuestion
        _DemographicType = eDemographicType.Question
        RefreshData(SuppressGradeGroups)

    End Sub

    Private Sub RefreshData(Optional ByVal SuppressGradeGroups As Boolean = False)
        Dim i As Integer, j As Integer, oList As List(Of TTParticipant)
        Dim oCorrectList As New List(Of TTParticipant)
        Dim oIncorrectList As New List(Of TTParticipant)

        Dim oMCQ As MultiChoiceQuestion
        Dim oResponse As TTResponse
        Dim sID As String
        Dim sName As String
        Dim c As Char
        Dim oGradedResponse As TTResponse
        Dim iCount As Integer

        If Not (_Header Is Nothing) Then
            'Using Participant Demographic by Header
            oNames.Clear()
            ' One group per header choice, holding the participants whose value for this header
            ' equals the choice; a participant matching two identical choices lands in both.
            For i = 0 To _Header.ChoiceCount - 1
                oNames.Add(_Header.Choice(i))
                oList = New List(Of TTParticipant)
                oList.Clear()
                oParticipants.Add(oList)
                For j = 0 To _ParentList.Count - 1
                    If (_ParentList.Item(j).Header(_Header.Name) = _Header.Choice(i)) Then
                        oList.Add(_ParentList.Item(j))
                    End If
                Next
            Next
        Else
            If Not (_Question Is Nothing) AndAlso _Question.BaseQuestionType = eQuestionType.SingleResponse Then

                'Using question specific demographic by response
                oMCQ = _Question

                oNames.Clear()
                For i = 0 To oMCQ.AnswerCount - 1
                    sName = oMCQ.Answers(i).Text
                    ' Duplicate answer texts get numbered suffixes: three answers "Yes" become
                    ' "Yes", "Yes(1)" and "Yes(2)".
                    iCount = 1
                    While oNames.Contains(sName)
                        sName = oMCQ.Answers(i).Text & "(" & iCount & ")"
                        iCount = iCount + 1
                    End While
                    oNames.Add(sName)
                    oList = New List(Of TTParticipant)
                    oList.Clear()
                    oParticipants.Add(oList)
                Next

                For j = 0 To _ParentList.Count - 1
                    sID = _ParentList.Item(j).AssignedDeviceID
                    If (Not (sID) Is Nothing) AndAlso sID <> "" Then
                        oResponse = oMCQ.Responses(sID)
                        If Not oResponse Is Nothing Then
                            ' Each character of the response is an answer digit. With zero-based
                            ' bullets the digit is the group index. Otherwise digits 1..9 map to
                            ' groups 0..8 and "0" maps to group 9, so the response "13" puts the
                            ' participant in groups 0 and 2.
                            For Each c In oResponse.Response
                                If oMCQ.BulletStyle = eBulletStyle.Zero Then
                                    oList = oParticipants.Item(Val(c))
                                Else

                                    If Val(c) = 0 Then
                                        oList = oParticipants.Item(9)
                                    Else
                                        oList = oParticipants.Item(Val(c) - 1)
                                    End If
                                End If
                                ' Participants are handled one at a time, so checking only the
                                ' last entry stops a repeated digit, as in "11", from adding the
                                ' same participant twice.
                                If oList.Count = 0 OrElse Not oList(oList.Count - 1) Is _ParentList(j) Then
                                    oList.Add(_ParentList.Item(j))
                                End If
                            Next

                            ' Grading comes from the response's State, independent of which answer
                            ' groups it filled.
                            If oResponse.State = eValueType.Correct Then
                                oCorrectList.Add(_ParentList.Item(j))
                            ElseIf oResponse.State = eValueType.Incorrect Then
                                oIncorrectList.Add(_ParentList.Item(j))
                            End If
                        End If
                    End If
                Next
            ElseIf Not (_Question Is Nothing) AndAlso _Question.IsGraded Then

                ' Graded questions of other types produce no answer groups, only the Correct and
                ' Incorrect lists used below.
                For j = 0 To _ParentList.Count - 1
                    sID = _ParentList.Item(j).AssignedDeviceID
                    If (Not (sID) Is Nothing) AndAlso sID <> "" Then
                        oGradedResponse = _Question.Responses(sID)
                        If Not oGradedResponse Is Nothing Then
                            If oGradedResponse.State = eValueType.Correct Then
                                oCorrectList.Add(_ParentList.Item(j))
                            ElseIf oGradedResponse.State = eValueType.Incorrect Then
                                oIncorrectList.Add(_ParentList.Item(j))
                            End If
                        End If
                    End If
                Next

            End If
        End If
        

        If Not SuppressGradeGroups Then
            ' Both grade groups are appended when either is non-empty, so one may be empty; they
            ' always follow the answer or choice groups.
            If oCorrectList.Count > 0 Or oIncorrectList.Count > 0 Then
                'Create grade base groups
                oNames.Add("Correct")
                oParticipants.Add(oCorrectList)
                oNames.Add("Incorrect")
                oParticipants.Add(oIncorrectList)
            End If
        End If

        ' Each option gets the same list object as oParticipants and the name as it stands at this
        ' point.
        For i = 0 To oNames.Count - 1
            oGroupOptions.Add(New TTDemographicGroupOption(oNames.Item(i), oParticipants.Item(i), Me))
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing for an unknown name, unlike GroupList, which returns a new empty list.
    ''' </summary>
    Public Function GetGroup(ByVal sName As String) As List(Of TTParticipant)
        Dim i As Integer

        For i = 0 To oNames.Count - 1
            If sName = oNames.Item(i) Then
                Return (oParticipants.Item(i))
            End If
        Next

        Return Nothing

    End Function

    Default Public Property GroupName(ByVal Index As Integer) As String
        Get
            If (Index > -1) AndAlso (Index < oNames.Count) Then
                Return (oNames.Item(Index))
            Else
                Return ("")
            End If
        End Get
        Set(ByVal Value As String)
            If (Index > -1) AndAlso (Index < oNames.Count) Then
                ' Only oNames changes; the matching group option keeps its old Name, while
                ' GetGroup and GroupList then find the group by the new one.
                oNames.Item(Index) = Value
            End If
        End Set
    End Property

    Public ReadOnly Property GroupList(ByVal sName As String) As List(Of TTParticipant)
        Get
            Dim i As Integer
            For i = 0 To oNames.Count - 1
                If oNames.Item(i) = sName Then
                    Return oParticipants.Item(i)
                End If
            Next

            Return New List(Of TTParticipant)

        End Get
    End Property

    Public ReadOnly Property GroupList(ByVal Index As Integer) As List(Of TTParticipant)
        Get
            If (Index > -1) AndAlso (Index < oNames.Count) Then
                Return (oParticipants.Item(Index))
            Else
                Return (New List(Of TTParticipant))
            End If
        End Get
    End Property

    Public ReadOnly Property GroupCount() As Integer
        Get
            Return (oNames.Count)
        End Get
    End Property

    Public ReadOnly Property DemographicGroupOptions() As List(Of TTDemographicGroupOption)
        Get
            Return (oGroupOptions)
        End Get
    End Property

    Public ReadOnly Property DemographicGroupOptions(ByVal index As Integer) As TTDemographicGroupOption
        Get
            If index < 0 OrElse index >= oGroupOptions.Count Then
                Return (Nothing)
            End If

            Return (oGroupOptions.Item(index))
        End Get
    End Property

    ''' <summary>
    ''' Matches on the option's Name, which the GroupName setter does not update.
    ''' </summary>
    Public ReadOnly Property DemographicGroupOptions(ByVal name As String) As TTDemographicGroupOption
        Get
            Dim i As Integer

            For i = 0 To oGroupOptions.Count - 1
                If name = oGroupOptions(i).Name Then
                    Return oGroupOptions(i)
                End If
            Next
            Return (Nothing)
        End Get
    End Property

    ''' <summary>
    ''' demographic must not be Nothing. Header demographics match on Name and question demographics
    ''' on the question Key; demographics of different kinds never match.
    ''' </summary>
    Public Function HasSameOrigin(demographic As TTDemographic) As Boolean
        If demographic.DemographicType <> _DemographicType Then
            Return (False)
        End If

        If _DemographicType = eDemographicType.ParticipantListHeader Then
            Return demographic.Name = Name
        Else
            If IsNothing(_Question) Then
                Return (False)
            Else
                Return demographic._Question.Key = _Question.Key
            End If
        End If
    End Function

    Private _DisplayName As String
    Public Property DisplayName() As String
        Get
            ' While unset (Nothing) it follows Name; assigning Nothing restores that fallback,
            ' whereas an empty string is kept.
            If IsNothing(_DisplayName) Then
                Return (Name)
            End If
            Return _DisplayName
        End Get
        Set(ByVal value As String)
            _DisplayName = value
        End Set
    End Property


End Class
