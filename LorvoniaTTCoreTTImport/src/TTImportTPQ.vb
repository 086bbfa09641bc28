' Builds a question-list TTSession from one of two XML layouts: a root "slides" element whose
' "slide" children go through LoadQuestion, or a root "questions" element whose "question"
' children go through LoadQuestionFromSession. Each public entry point creates the session and
' maps the one-letter type attribute to a question kind. It then stores the new question in the
' shared oQuestion field before handing the node to the matching loader. The loaders read
' attributes first and child elements second, and every helper writes to oQuestion rather than
' taking it as a parameter, so they only make sense while an entry point is iterating. After
' loading, team or group-assignment multiple-choice questions have their answer points cleared.
Imports System.Xml
Imports System.Runtime.InteropServices
Imports Lorvonia.TTSessionLibrary

Public Class TTImportTPQ
    ''' <summary>
    ''' Session built by the current call; each entry point replaces it, so the field always refers
    ''' to the newest session.
    ''' </summary>
    Dim oSession As TTSession
    ''' <summary>
    ''' Question currently being filled; every Load helper reads and writes through this field, so
    ''' it must be set before LoadQuestion or LoadQuestionFromSession runs.
    ''' </summary>
    Dim oQuestion As TTQuestion

    ''' <summary>
    ''' Reads the slide layout. Returns Nothing unless exactly one element anywhere in the document
    ''' is named "slides"; child nodes with other names are ignored.
    ''' </summary>
    Public Function LoadQuestionListXML(ByVal oDoc As XmlDocument) As TTSession
        If oDoc.GetElementsByTagName("slides").Count <> 1 Then Return Nothing
        Dim oQList As XmlNode = oDoc.GetElementsByTagName("slides").Item(0)
        If oQList.Name <> "slides" Then Return Nothing
        oSession = New TTSession(TTSessionType.QuestionList)
        For Each oNode As XmlNode In oQList.ChildNodes
            Select Case oNode.Name
                Case "slide"
                    ' Cleared so that an unknown type letter leaves it Nothing and the slide is
                    ' skipped, instead of reusing the previous slide's question. A slide without a
                    ' type attribute raises an exception out of this method.
                    oQuestion = Nothing
                    Select Case oNode.Attributes("type").Value
                        Case "Q" 'Multiple Choice
                            oQuestion = oSession.AddQuestion(eQuestionType.SingleResponse)
                        Case "F" 'Short Answer
                            oQuestion = oSession.AddQuestion(eQuestionType.ShortAnswer)
                        Case "N" 'Numeric Response
                            oQuestion = oSession.AddQuestion(eQuestionType.Numeric)
                        Case "E" 'Essay
                            oQuestion = oSession.AddQuestion(eQuestionType.Essay)
                    End Select
                    ' Any letter other than Q, F, N or E lands here; for example, type="X" adds
                    ' nothing to the session.
                    If oQuestion Is Nothing Then Continue For
                    ' Only essays keep ShowResults unchanged.
                    If oQuestion.TPQuestionType <> eQuestionType.Essay Then oQuestion.ShowResults = True
                    LoadQuestion(oNode)
                    ' Runs after loading because Team and GroupAssignment come from the "team" and
                    ' "demo" attributes read by LoadQuestion; checked earlier, they would still
                    ' hold their initial values.
                    If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                        ' The cast succeeds only if the question object is a MultiChoiceQuestion;
                        ' the BaseQuestionType check above gates it.
                        Dim oMC As MultiChoiceQuestion = oQuestion
                        If oMC.Team OrElse oMC.GroupAssignment Then
                            ' Team and group-assignment questions keep their answer texts but lose
                            ' any points and any Correct or Incorrect marking read from the
                            ' answers element.
                            For Each oAnswer As TTAnswer In oMC.Answers
                                oAnswer.UnsetPoints()
                                oAnswer.ValueType = eValueType.NoValue
                            Next
                        End If
                    End If
            End Select
        Next
        Return oSession
    End Function
    ''' <summary>
    ''' Same flow as LoadQuestionListXML for the session layout: exactly one "questions" element,
    ''' "question" children, and LoadQuestionFromSession as the loader. That loader also reads id,
    ''' picture, HTML text, files and semicolon-separated keywords.
    ''' </summary>
    Public Function LoadQuestionListXMLFromSession(ByVal oDoc As XmlDocument) As TTSession
        If oDoc.GetElementsByTagName("questions").Count <> 1 Then Return Nothing
        Dim oQList As XmlNode = oDoc.GetElementsByTagName("questions").Item(0)
        If oQList.Name <> "questions" Then Return Nothing
        oSession = New TTSession(TTSessionType.QuestionList)
        For Each oNode As XmlNode In oQList.ChildNodes
            Select Case oNode.Name
                Case "question"
                    ' Reset per node for the same skip rule as the slide loader.
                    oQuestion = Nothing
                    Select Case oNode.Attributes("type").Value
                        Case "Q" 'Multiple Choice
                            oQuestion = oSession.AddQuestion(eQuestionType.SingleResponse)
                        Case "F" 'Short Answer
                            oQuestion = oSession.AddQuestion(eQuestionType.ShortAnswer)
                        Case "N" 'Numeric Response
                            oQuestion = oSession.AddQuestion(eQuestionType.Numeric)
                        Case "E" 'Essay
                            oQuestion = oSession.AddQuestion(eQuestionType.Essay)
                    End Select
                    If oQuestion Is Nothing Then Continue For
                    If oQuestion.TPQuestionType <> eQuestionType.Essay Then oQuestion.ShowResults = True
                    LoadQuestionFromSession(oNode)
                    ' As in the slide path, Team and GroupAssignment are only known after the
                    ' attributes are loaded.
                    If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                        Dim oMC As MultiChoiceQuestion = oQuestion
                        If oMC.Team OrElse oMC.GroupAssignment Then
                            For Each oAnswer As TTAnswer In oMC.Answers
                                oAnswer.UnsetPoints()
                                oAnswer.ValueType = eValueType.NoValue
                            Next
                        End If
                    End If
            End Select
        Next
        Return oSession
    End Function

    ''' <summary>
    ''' Applies every attribute of the slide to oQuestion, then every child element; names that
    ''' match no case are ignored by the Select Case in each handler.
    ''' </summary>
    Private Sub LoadQuestion(ByVal oNode As XmlNode)
        For Each oAttr As XmlNode In oNode.Attributes
            LoadQuestionAttribute(oAttr)
        Next
        For Each oChild As XmlNode In oNode.ChildNodes
            LoadQuestionChild(oChild)
        Next
    End Sub
    Private Sub LoadQuestionAttribute(ByVal oAttr As XmlNode)
        ' Names are compared in lower case, so "Anonymous" and "anonymous" both match.
        Select Case LCase(oAttr.Name)
            Case "anonymous"
                oQuestion.Anonymous = ReadBoolean(oAttr.Value)
            Case "countdown"
                ' A zero or negative countdown leaves the timer untouched. The value is tested as
                ' a Double but stored with CInt, which rounds: "30.6" becomes 31, and "0.4" passes
                ' the test yet stores 0.
                If CDbl(oAttr.Value) > 0 Then
                    oQuestion.CountdownTime = CInt(oAttr.Value)
                    oQuestion.CountdownTimer = True
                End If
            Case "caindicator"
                oQuestion.UseCorrectAnswerIndicator = ReadBoolean(oAttr.Value)
            Case "cvalue"
                ' CDbl parses by the current culture, so the decimal separator is read according
                ' to the machine's settings.
                oQuestion.ScoringInfo.Correct = CDbl(oAttr.Value)
            Case "ivalue"
                oQuestion.ScoringInfo.Incorrect = CDbl(oAttr.Value)
            Case "multiresponse"
                ' Ignored for short-answer, numeric and essay questions.
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    Dim oQ As MultiChoiceQuestion = oQuestion
                    oQ.ResponseLimit = CInt(oAttr.Value)
                End If
            Case "allowduplicates"
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    Dim oQ As MultiChoiceQuestion = oQuestion
                    oQ.AllowDuplicates = ReadBoolean(oAttr.Value)
                End If
            Case "team"
                oQuestion.Team = ReadBoolean(oAttr.Value)
            ' The "demo" attribute feeds GroupAssignment, one of the two flags that later clear
            ' multiple-choice answer points.
            Case "demo"
                oQuestion.GroupAssignment = ReadBoolean(oAttr.Value)
        End Select
    End Sub
    Private Sub LoadQuestionChild(ByVal oChild As XmlNode)
        ' Child element names are lower-cased before matching, so "Question" and "QUESTION" both
        ' set the text.
        Select Case LCase(oChild.Name)
            Case "question"
                oQuestion.Text = oChild.InnerText
            Case "standards"
                ' Each standard is parsed in its own Try, so a missing id attribute or an id that
                ' is not a GUID drops only that standard and the rest are still added.
                For Each oNode As XmlNode In oChild.ChildNodes
                    Try
                        Dim oStandard As TTStandard
                        ' An id of "NA" in any letter case gives a standard with an empty id and
                        ' an empty source.
                        If oNode.Attributes("id").Value.ToUpper = "NA" Then
                            oStandard = New TTStandard("", oNode.InnerText, "")
                        Else
                            Dim ID As New Guid(oNode.Attributes("id").Value)
                            ' Guid.Empty keeps its ShowGUID-formatted id but gets an empty source;
                            ' any other GUID gets the TTStandard.AcademicBenchmarks source.
                            If ID = Guid.Empty Then
                                oStandard = New TTStandard(ShowGUID(ID), oNode.InnerText, "")
                            Else
                                oStandard = New TTStandard(ShowGUID(ID), oNode.InnerText, TTStandard.AcademicBenchmarks)
                            End If
                        End If
                        oQuestion.Standards.Add(oStandard)
                    Catch
                    End Try
                Next
            Case "answers"
                ' Every child of answers must be an element carrying a value attribute, since the
                ' loop casts to XmlElement and reads the attribute directly.
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    Dim oQ As MultiChoiceQuestion = oQuestion
                    For Each oAns As XmlElement In oChild.ChildNodes
                        ' Each answer starts as NoValue and is then reclassified from its value
                        ' attribute: the words Correct, Incorrect, No Value or empty, or otherwise
                        ' a number.
                        Dim oAnswer As TTAnswer = oQ.AddAnswer(oAns.InnerText, eValueType.NoValue)
                        If oAns.Attributes("value").Value = "Correct" Then '1 is Correct
                            oAnswer.ValueType = eValueType.Correct
                        ElseIf oAns.Attributes("value").Value = "Incorrect" Then '-1 is Incorrect
                            oAnswer.ValueType = eValueType.Incorrect
                        ElseIf oAns.Attributes("value").Value = "No Value" Or oAns.Attributes("value").Value = "" Then
                            oAnswer.ValueType = eValueType.NoValue
                        Else
                            ' A numeric value sets both the sign-based marking and the points; for
                            ' example, "2" gives Correct with 2 points, while "0" or "-1" gives
                            ' Incorrect with 0 or -1 points.
                            Dim dValue As Double = CDbl(oAns.Attributes("value").Value)
                            If dValue > 0 Then
                                oAnswer.ValueType = eValueType.Correct
                            Else
                                oAnswer.ValueType = eValueType.Incorrect
                            End If
                            oAnswer.SetPoints(dValue)
                        End If
                    Next
                ElseIf oQuestion.BaseQuestionType = eQuestionType.ShortAnswer Then
                    ' Every keyword is added, but all share the single KeywordValueType on
                    ' ScoringInfo, so the last keyword's value attribute decides it; keywords
                    ' marked Correct then Incorrect leave Incorrect.
                    Dim oSA As ShortAnswerQuestion = oQuestion
                    For Each oKeyword As XmlElement In oChild.ChildNodes
                        oSA.AddKeyword(oKeyword.InnerText)
                        If oKeyword.Attributes("value").Value = "Correct" Then '1 is Correct
                            oSA.ScoringInfo.KeywordValueType = eValueType.Correct
                        ElseIf oKeyword.Attributes("value").Value = "Incorrect" Then '-1 is Incorrect
                            oSA.ScoringInfo.KeywordValueType = eValueType.Incorrect
                        ElseIf oKeyword.Attributes("value").Value = "No Value" Or oKeyword.Attributes("value").Value = "" Then
                            oSA.ScoringInfo.KeywordValueType = eValueType.NoValue
                        Else
                            ' A numeric keyword value marks keywords Correct regardless of sign
                            ' and overwrites ScoringInfo.Correct, replacing any cvalue attribute,
                            ' which was read earlier because attributes load first.
                            Dim dValue As Double = CDbl(oKeyword.Attributes("value").Value)
                            oSA.ScoringInfo.KeywordValueType = eValueType.Correct
                            oSA.ScoringInfo.Correct = dValue
                        End If
                    Next
                ElseIf oQuestion.BaseQuestionType = eQuestionType.Numeric Then
                    Dim oNR As NumericResponseQuestion = oQuestion
                    ' bMin is set by an acceptable element and bMax by either a min or a max
                    ' element; together they pick NumericValueType after the loop.
                    Dim bMin As Boolean = False
                    Dim bMax As Boolean = False
                    For Each oValue As XmlElement In oChild.ChildNodes
                        If oValue.Name = "acceptable" Then
                            oNR.AcceptableValue = CDbl(oValue.InnerText)
                            bMin = True
                        ElseIf oValue.Name = "min" Then
                            oNR.MinimumValue = CDbl(oValue.InnerText)
                            bMax = True
                        ElseIf oValue.Name = "max" Then
                            oNR.MaximumValue = CDbl(oValue.InnerText)
                            bMax = True
                        End If
                        ' As with keywords, each value element overwrites the shared
                        ' KeywordValueType, so the last element's attribute wins.
                        If oValue.Attributes("value").Value = "Correct" Then '1 is Correct
                            oNR.ScoringInfo.KeywordValueType = eValueType.Correct
                        ElseIf oValue.Attributes("value").Value = "Incorrect" Then '-1 is Incorrect
                            oNR.ScoringInfo.KeywordValueType = eValueType.Incorrect
                        ElseIf oValue.Attributes("value").Value = "No Value" Or oValue.Attributes("value").Value = "" Then
                            oNR.ScoringInfo.KeywordValueType = eValueType.NoValue
                        Else
                            ' A numeric attribute also overwrites ScoringInfo.Correct, after any
                            ' cvalue attribute.
                            Dim dCorrectValue As Double = CDbl(oValue.Attributes("value").Value)
                            oNR.ScoringInfo.KeywordValueType = eValueType.Correct
                            oNR.ScoringInfo.Correct = dCorrectValue
                        End If
                    Next
                    ' acceptable only gives CorrectOnly, acceptable plus min or max gives
                    ' CorrectAndRange, min or max only gives RangeOnly, and neither gives None.
                    If bMin And Not bMax Then
                        oNR.NumericValueType = NumericResponseValueType.CorrectOnly
                    ElseIf bMin And bMax Then
                        oNR.NumericValueType = NumericResponseValueType.CorrectAndRange
                    ElseIf bMax Then
                        oNR.NumericValueType = NumericResponseValueType.RangeOnly
                    Else
                        oNR.NumericValueType = NumericResponseValueType.None
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Session-layout counterpart of LoadQuestion, with the same attributes-then-children order.
    ''' </summary>
    Private Sub LoadQuestionFromSession(ByVal oNode As XmlNode)
        For Each oAttr As XmlNode In oNode.Attributes
            LoadQuestionAttributeFromSession(oAttr)
        Next
        For Each oChild As XmlNode In oNode.ChildNodes
            LoadQuestionChildFromSession(oChild)
        Next
    End Sub
    Private Sub LoadQuestionAttributeFromSession(ByVal oAttr As XmlNode)
        Select Case LCase(oAttr.Name)
            Case "id"
                ' The id attribute is stored as-is in SourceID; the slide loader has no such case.
                oQuestion.SourceID = oAttr.Value
            Case "demo"
                oQuestion.GroupAssignment = ReadBoolean(oAttr.Value)
            Case "team"
                oQuestion.Team = ReadBoolean(oAttr.Value)
            Case "anonymous"
                oQuestion.Anonymous = ReadBoolean(oAttr.Value)
            Case "caindicator"
                oQuestion.UseCorrectAnswerIndicator = ReadBoolean(oAttr.Value)
            Case "countdown"
                If CDbl(oAttr.Value) > 0 Then
                    oQuestion.CountdownTime = CInt(oAttr.Value)
                    oQuestion.CountdownTimer = True
                End If
            Case "cvalue"
                oQuestion.ScoringInfo.Correct = CDbl(oAttr.Value)
            Case "ivalue"
                oQuestion.ScoringInfo.Incorrect = CDbl(oAttr.Value)
            Case "picture"
                ' picture is read only in this layout.
                oQuestion.Picture = ReadBoolean(oAttr.Value)
            Case "multiresponse"
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    Dim oQ As MultiChoiceQuestion = oQuestion
                    oQ.ResponseLimit = CInt(oAttr.Value)
                End If
            Case "allowduplicates"
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    Dim oQ As MultiChoiceQuestion = oQuestion
                    oQ.AllowDuplicates = ReadBoolean(oAttr.Value)
                End If
        End Select
    End Sub
    Private Sub LoadQuestionChildFromSession(ByVal oChild As XmlNode)
        Select Case LCase(oChild.Name)
            Case "text"
                oQuestion.Text = oChild.InnerText
            Case "properties"
                For Each oAttr As XmlNode In oChild.ChildNodes
                    Select Case oAttr.Name
                        ' Only a property element named exactly HTMLTEXT is used; this match is
                        ' case-sensitive, unlike the outer child names.
                        Case "HTMLTEXT"
                            oQuestion.HTML = oAttr.InnerText
                    End Select
                Next
            Case "keywords"
                If oQuestion.BaseQuestionType = eQuestionType.ShortAnswer Then
                    Dim oSA As ShortAnswerQuestion = oQuestion
                    ' Keywords arrive as one semicolon-separated string, so "cat;dog" gives two
                    ' keywords, and a trailing semicolon leaves an empty last entry.
                    Dim sWords() As String = Split(oChild.InnerText, ";")
                    oSA.SetKeywords(sWords)
                    ' Unlike the slide layout, anything other than Correct or Incorrect, including
                    ' a number, becomes NoValue, and no points are read. The keywords element must
                    ' carry a value attribute.
                    If oChild.Attributes("value").Value = "Correct" Then '1 is Correct
                        oSA.ScoringInfo.KeywordValueType = eValueType.Correct
                    ElseIf oChild.Attributes("value").Value = "Incorrect" Then '-1 is Incorrect
                        oSA.ScoringInfo.KeywordValueType = eValueType.Incorrect
                    Else
                        oSA.ScoringInfo.KeywordValueType = eValueType.NoValue
                    End If
                End If
            Case "files"
                ' Only child elements named file are added, in document order.
                For Each oAttr As XmlNode In oChild.ChildNodes
                    Select Case oAttr.Name
                        Case "file"
                            oQuestion.AddFile(oAttr.InnerText)
                    End Select
                Next
            Case "standards"
                For Each oNode As XmlNode In oChild.ChildNodes
                    Try
                        Dim oStandard As TTStandard
                        If oNode.Attributes("id").Value.ToUpper = "NA" Then
                            oStandard = New TTStandard("", oNode.InnerText, "")
                        Else
                            Dim ID As New Guid(oNode.Attributes("id").Value)
                            If ID = Guid.Empty Then
                                oStandard = New TTStandard(ShowGUID(ID), oNode.InnerText, "")
                            Else
                                oStandard = New TTStandard(ShowGUID(ID), oNode.InnerText, TTStandard.AcademicBenchmarks)
                            End If
                        End If
                        oQuestion.Standards.Add(oStandard)
                    Catch
                    End Try
                Next
            Case "answers"
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    Dim oQ As MultiChoiceQuestion = oQuestion
                    For Each oAns As XmlElement In oChild.ChildNodes
                        ' Each answer is wrapped in its own Try, so an exception from a missing
                        ' text child, a missing value attribute or a non-numeric value ends
                        ' processing for that answer only, and the remaining answers still load.
                        Try
                            ' Answer text comes from the first descendant named text, found at any
                            ' depth.
                            Dim oAnswer As TTAnswer = oQ.AddAnswer(oAns.GetElementsByTagName("text").Item(0).InnerText, eValueType.NoValue)
                            If oAns.Attributes("value").Value = "Correct" Then '1 is Correct
                                oAnswer.ValueType = eValueType.Correct
                            ElseIf oAns.Attributes("value").Value = "Incorrect" Then '-1 is Incorrect
                                oAnswer.ValueType = eValueType.Incorrect
                            ElseIf oAns.Attributes("value").Value = "No Value" Or oAns.Attributes("value").Value = "" Then
                                oAnswer.ValueType = eValueType.NoValue
                            Else
                                Dim dValue As Double = CDbl(oAns.Attributes("value").Value)
                                If dValue > 0 Then
                                    oAnswer.ValueType = eValueType.Correct
                                Else
                                    oAnswer.ValueType = eValueType.Incorrect
                                End If
                                oAnswer.SetPoints(dValue)
                            End If
                            ' properties and files are read only when exactly one such descendant
                            ' exists; none or several leave the answer without HTML or files.
                            If oAns.GetElementsByTagName("properties").Count = 1 Then
                                For Each oAttr As XmlNode In oAns.GetElementsByTagName("properties").Item(0)
                                    Select Case oAttr.Name
                                        Case "HTMLTEXT"
                                            oAnswer.HTML = oAttr.InnerText
                                    End Select
                                Next
                            End If
                            If oAns.GetElementsByTagName("files").Count = 1 Then
                                ' Every child of files is added whatever its name, unlike the
                                ' question-level files loop, which keeps only file elements.
                                For Each oAttr As XmlNode In oAns.GetElementsByTagName("files").Item(0)
                                    oAnswer.AddFile(oAttr.InnerText)
                                Next
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                ElseIf oQuestion.BaseQuestionType = eQuestionType.Numeric Then
                    ' Same numeric parsing as the slide layout, with acceptable, min and max
                    ' children. Short-answer questions have no branch here because their keywords
                    ' come from the keywords element instead.
                    Dim oNR As NumericResponseQuestion = oQuestion
                    Dim bMin As Boolean = False
                    Dim bMax As Boolean = False
                    For Each oValue As XmlElement In oChild.ChildNodes
                        If oValue.Name = "acceptable" Then
                            oNR.AcceptableValue = CDbl(oValue.InnerText)
                            bMin = True
                        ElseIf oValue.Name = "min" Then
                            oNR.MinimumValue = CDbl(oValue.InnerText)
                            bMax = True
                        ElseIf oValue.Name = "max" Then
                            oNR.MaximumValue = CDbl(oValue.InnerText)
                            bMax = True
                        End If
                        If oValue.Attributes("value").Value = "Correct" Then '1 is Correct
                            oNR.ScoringInfo.KeywordValueType = eValueType.Correct
                        ElseIf oValue.Attributes("value").Value = "Incorrect" Then '-1 is Incorrect
                            oNR.ScoringInfo.KeywordValueType = eValueType.Incorrect
                        ElseIf oValue.Attributes("value").Value = "No Value" Or oValue.Attributes("value").Value = "" Then
                            oNR.ScoringInfo.KeywordValueType = eValueType.NoValue
                        Else
                            Dim dCorrectValue As Double = CDbl(oValue.Attributes("value").Value)
                            oNR.ScoringInfo.KeywordValueType = eValueType.Correct
                            oNR.ScoringInfo.Correct = dCorrectValue
                        End If
                    Next
                    ' Maps the flags to the value type as in the slide loader; for example,
                    ' acceptable plus max sets both flags and gives CorrectAndRange.
                    If bMin And Not bMax Then
                        oNR.NumericValueType = NumericResponseValueType.CorrectOnly
                    ElseIf bMin And bMax Then
                        oNR.NumericValueType = NumericResponseValueType.CorrectAndRange
                    ElseIf bMax Then
                        oNR.NumericValueType = NumericResponseValueType.RangeOnly
                    Else
                        oNR.NumericValueType = NumericResponseValueType.None
                    End If
                End If
        End Select
    End Sub
End Class
