' Chooses the slide to jump to after a polling question, using branch rules stored in the current
' PowerPoint slide's "Branches" tag and the response counts in the results. CheckBranches parses
' the tag into groups of BranchInfo rules, which BranchesInfo.AddBranch collects. It then walks
' each group in order, adding up the counts of the answer items the rules name, and hands that sum
' to CalculateCondition for the comparison. A Used array passes between the two functions and
' marks which answer items went into the current sum. A passing rule with a nonzero Branch returns
' that slide at once; otherwise the last recorded Branch2 fallback, or 0, is returned.
Imports Microsoft.Office.Interop
Module Branching
    ''' <summary>
    ''' One parsed rule. Logical 0 opens a new group. Logical 1 lets a pass count only after a
    ''' passing or first test, and Logical 2 skips its test once a pass is pending. Item is a
    ''' 1-based answer index, where 0 means total correct. Branch is the slide to go to on success
    ''' and Branch2 the slide on failure.
    ''' </summary>
    Structure BranchInfo
        Dim Logical As Integer
        Dim Item As Integer
        Dim Comparison As BranchComparison
        Dim Condition As BranchCondition
        Dim Branch As Integer
        Dim Branch2 As Integer
        Dim Value As Integer
    End Structure

    ''' <summary>
    ''' These values are stored in the third tag field. A rule with no comparison (0) only adds its
    ''' item's count to the next comparing rule.
    ''' </summary>
    Enum BranchComparison
        GreaterThan = 1
        LessThan = 2
        EqualTo = 3
        NotEqualTo = 4
        GreaterOrEqualTo = 5
        LessOrEqualTo = 6
    End Enum

    ''' <summary>
    ''' Count compares the raw sum and Percent compares a rounded percentage of all responses.
    ''' Majority ignores Value and weighs the sum against the other answers.
    ''' </summary>
    Enum BranchCondition
        Count = 1
        Percent = 2
        Majority = 3
    End Enum

    Structure BranchesInfo
        Dim Branches() As BranchInfo
        Dim Count As Integer
        ''' <summary>
        ''' Each call grows the array by one slot, so Count equals the number of stored rules.
        ''' Branch2 stays 0 when the entry gives no fallback.
        ''' </summary>
        Sub AddBranch(ByVal Log As Integer, ByVal Item As Integer, ByVal Comp As BranchComparison, ByVal Cond As BranchCondition, ByVal Value As Integer, ByVal Branch As Integer, Optional ByVal Branch2 As Integer = 0)
            ReDim Preserve Branches(Count)
            Branches(Count).Logical = Log
            Branches(Count).Item = Item
            Branches(Count).Comparison = Comp
            Branches(Count).Condition = Cond
            Branches(Count).Value = Value
            Branches(Count).Branch = Branch
            Branches(Count).Branch2 = Branch2
            Count += 1
        End Sub
    End Structure

    ''' <summary>
    ''' Returns a slide number, or 0 when there is no tag, no results or no recorded target.
    ''' </summary>
    Function CheckBranches(ByRef CurSlide As PowerPoint.Slide, ByVal oResults As Lorvonia.TTSessionLibrary.TTResults) As Integer
        Dim CurrentLog As Integer
        Dim Sum, j, Cnt, Total As Integer
        Dim Branches() As BranchesInfo
        Dim Items(), ItemList() As String
        Dim BranchList As ArrayList
        Dim FirstBranch As Boolean
        Dim BranchGo As Boolean
        Dim Used() As Boolean
        If (CurSlide.Tags("Branches") <> "") AndAlso Not oResults Is Nothing Then
            If oResults.Results.Count > 0 Then
                ' Entries are split on semicolons and fields on commas. Val turns a nonnumeric
                ' field into 0.
                ItemList = Split(CurSlide.Tags("Branches"), ";")
                BranchList = New ArrayList
                ' Used holds one flag per answer item. ReDim without Preserve is also how it is
                ' cleared after each test.
                ReDim Used(oResults.Results.Count - 1)
                Cnt = -1
                For Each Item As String In ItemList
                    'Log,Item,Com,Con,Val,Branch,Branch2
                    Items = Split(Item, ",")
                    ' A 6-field entry has no fallback. An 8-field entry gives Branch2 in field 6,
                    ' and its field 7 is not read. Entries of any other length are dropped.
                    If Items.Length = 6 Or Items.Length = 8 Then
                        ' Entries naming an answer beyond the result count or a slide beyond the
                        ' presentation's slide count are discarded, which keeps Item - 1 a valid
                        ' index below.
                        If (Val(Items(1)) <= oResults.Results.Count) And (Val(Items(5)) <= PPApp.ActivePresentation.Slides.Count) Then 'Item only valid if < CurrentQuestion
                            ' A Logical field of exactly "0" opens a new group, and other values
                            ' append to the current one. The first kept entry opens group 0
                            ' whatever its Logical value.
                            If (Items(0) = "0") Or Cnt = -1 Then
                                Cnt += 1
                                ReDim Preserve Branches(Cnt)
                            End If
                            If Items.Length = 6 Then
                                Branches(Cnt).AddBranch(Val(Items(0)), Val(Items(1)), Val(Items(2)), Val(Items(3)), Val(Items(4)), Val(Items(5)))
                            ElseIf Items.Length = 8 Then
                                Branches(Cnt).AddBranch(Val(Items(0)), Val(Items(1)), Val(Items(2)), Val(Items(3)), Val(Items(4)), Val(Items(5)), Val(Items(6)))
                            End If
                        End If
                    End If
                Next
                ' Total is the response count used for percentages and for the item-0 majority
                ' test.
                Total = oResults.Responses
                For k As Integer = 0 To Cnt
                    BranchGo = False
                    FirstBranch = True
                    BranchList.Clear()
                    For j = 0 To UBound(Branches(k).Branches)
                        ' A Logical 1 rule reached after a failed test ends this group with the
                        ' fallback of the group's last rule, and the next group is then tried.
                        If Branches(k).Branches(j).Logical = 1 And Not FirstBranch And Not BranchGo Then
                            CurrentLog = Branches(k).Branches(UBound(Branches(k).Branches)).Branch2
                            Exit For
                        End If
                        ' A rule with no comparison and no target only queues its item for the
                        ' next comparing rule.
                        If Branches(k).Branches(j).Comparison = 0 And Branches(k).Branches(j).Branch = 0 Then
                            BranchList.Add(j)
                        ElseIf Branches(k).Branches(j).Comparison > 0 Then
                            ' Example: the list [a, j] adds a's count first. If j's Logical is not
                            ' 1, j's condition is tested on a's count alone, then again after j's
                            ' count is added. A failure resets the sum, so the second test sees
                            ' only j's count.
                            Sum = 0
                            BranchList.Add(j)
                            For i As Integer = 0 To BranchList.Count - 1
                                If i < BranchList.Count - 1 Then
                                    If Branches(k).Branches(BranchList(i)).Item > 0 Then
                                        Sum += Val(oResults.Result(Branches(k).Branches(BranchList(i)).Item - 1).Count)
                                        Used(Branches(k).Branches(BranchList(i)).Item - 1) = True
                                    End If
                                    If Branches(k).Branches(BranchList(i + 1)).Logical <> 1 Then
                                        ' A Logical 2 entry is tested only while no pass is
                                        ' pending. When it is skipped, BranchGo stays True for the
                                        ' check after the loop.
                                        If Not (Branches(k).Branches(BranchList(i)).Logical = 2) Or (Branches(k).Branches(BranchList(i)).Logical = 2 And Not BranchGo) Then
                                            If CalculateCondition(Branches(k).Branches(j), Total, Sum, oResults, Used) Then
                                                ' A pass from a Logical 1 entry counts only when it
                                                ' is the group's first test or a pass is pending.
                                                If Not (Branches(k).Branches(BranchList(i)).Logical = 1) Or (Branches(k).Branches(BranchList(i)).Logical = 1 And FirstBranch) Or (Branches(k).Branches(BranchList(i)).Logical = 1 And BranchGo) Then
                                                    ' Branch 0 carries the pass forward in BranchGo for
                                                    ' a later rule of the group to turn into a slide.
                                                    If (Branches(k).Branches(j).Branch = 0) Then
                                                        BranchGo = True
                                                    Else
                                                        Return Branches(k).Branches(j).Branch
                                                    End If
                                                End If
                                            Else
                                                ' On failure the rule's Branch2 becomes the pending
                                                ' answer, which is returned if nothing later
                                                ' succeeds.
                                                CurrentLog = Branches(k).Branches(j).Branch2
                                                BranchGo = False
                                                Sum = 0
                                            End If
                                            FirstBranch = False
                                            ' Clearing Used after each test keeps one test's items
                                            ' from hiding answers in the next majority search.
                                            ReDim Used(oResults.Results.Count - 1)
                                        End If
                                    End If
                                Else
                                    ' The last list entry is the comparing rule itself, so its own
                                    ' item is added before its condition is tested.
                                    If Branches(k).Branches(BranchList(i)).Item > 0 Then
                                        Sum += Val(oResults.Results(Branches(k).Branches(BranchList(i)).Item - 1).Count)
                                        Used(Branches(k).Branches(BranchList(i)).Item - 1) = True
                                    End If
                                    If Not (Branches(k).Branches(BranchList(i)).Logical = 2) Or (Branches(k).Branches(BranchList(i)).Logical = 2 And Not BranchGo) Then
                                        If CalculateCondition(Branches(k).Branches(j), Total, Sum, oResults, Used) Then
                                            If Not (Branches(k).Branches(BranchList(i)).Logical = 1) Or (Branches(k).Branches(BranchList(i)).Logical = 1 And FirstBranch) Or (Branches(k).Branches(BranchList(i)).Logical = 1 And BranchGo) Then
                                                If (Branches(k).Branches(j).Branch = 0) Then
                                                    BranchGo = True
                                                Else
                                                    Return Branches(k).Branches(j).Branch
                                                End If
                                            End If
                                        Else
                                            CurrentLog = Branches(k).Branches(j).Branch2
                                            BranchGo = False
                                        End If
                                        FirstBranch = False
                                        ReDim Used(oResults.Results.Count - 1)
                                    End If
                                End If
                            Next
                            ' This is reached when the test was skipped because a pass was
                            ' pending, so the pending pass takes this rule's Branch.
                            If Branches(k).Branches(j).Branch > 0 And BranchGo Then
                                Return Branches(k).Branches(j).Branch
                            End If
                            BranchList.Clear()
                        End If
                    Next
                Next
            End If
        End If

        Return CurrentLog
    End Function

    ''' <summary>
    ''' Tests one rule against a sum of answer counts. Used marks the items already in that sum and
    ''' is only read here.
    ''' </summary>
    Public Function CalculateCondition(ByRef Branch As BranchInfo, ByVal Total As Integer, ByVal Sum As Integer, ByVal oResults As Lorvonia.TTSessionLibrary.TTResults, ByVal Used() As Boolean) As Boolean
        'Branch.Value, Branch.Comparison, Branch.Condition
        Dim Result As Boolean = False
        ' Item 0 makes the test use the number of correct answers in place of the passed sum.
        If Branch.Item = 0 Then Sum = oResults.TotalCorrect
        Select Case Branch.Condition
            Case BranchCondition.Count, BranchCondition.Percent
                ' Assigning to an Integer rounds the percentage: 1 of 3 gives 33.33, stored as 33,
                ' and 2 of 3 gives 67. With no responses the raw sum is compared.
                If Branch.Condition = BranchCondition.Percent Then If Total > 0 Then Sum = Sum / Total * 100
                Select Case Branch.Comparison
                    Case BranchComparison.GreaterThan
                        If Sum > Branch.Value Then Result = True
                    Case BranchComparison.LessThan
                        If Sum < Branch.Value Then Result = True
                    Case BranchComparison.EqualTo
                        If Sum = Branch.Value Then Result = True
                    Case BranchComparison.NotEqualTo
                        If Sum <> Branch.Value Then Result = True
                    Case BranchComparison.GreaterOrEqualTo
                        If Sum >= Branch.Value Then Result = True
                    Case BranchComparison.LessOrEqualTo
                        If Sum <= Branch.Value Then Result = True
                End Select
            ' Majority starts True, so comparison codes other than EqualTo and NotEqualTo always
            ' pass.
            Case BranchCondition.Majority
                Result = True
                Dim highestval As Integer
                ' With Item 0, EqualTo passes only when correct answers outnumber the rest: 6 of
                ' 10 passes, but 5 of 10 fails because 5 is not greater than 5.
                If Branch.Item = 0 Then
                    Select Case Branch.Comparison
                        Case BranchComparison.EqualTo
                            If Sum <= Total - Sum Then Result = False
                        Case BranchComparison.NotEqualTo
                            If Sum > Total - Sum Then Result = False
                    End Select
                Else
                    ' Takes the largest count among answers not in the sum. With counts 5, 3 and 2
                    ' and only the first used, the highest is 3, so a sum of 5 is a majority. A
                    ' tie fails EqualTo and passes NotEqualTo.
                    highestval = 0
                    For j As Integer = 0 To UBound(Used)
                        If Not Used(j) Then
                            If Val(oResults.Result(j).Count) > highestval Then
                                highestval = Val(oResults.Result(j).Count)
                            End If
                        End If
                    Next
                    Select Case Branch.Comparison
                        Case BranchComparison.EqualTo
                            If Sum <= highestval Then Result = False
                        Case BranchComparison.NotEqualTo
                            If Sum > highestval Then Result = False
                    End Select
                End If
        End Select

        Return Result
    End Function
End Module
