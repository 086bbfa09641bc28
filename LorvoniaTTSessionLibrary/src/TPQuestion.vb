' Declares the contract for a question and a multiple-choice extension of it; both raise
' property-change notifications. A question exposes its text, HTML, key and scoring info, counts
' its responses and gives per-device response history. It computes correct totals, percentages and
' results, either for everyone or for a given participant collection. It can score itself or be
' removed. Parent and Base lead back to its list and to its concrete TTQuestion.
Option Strict On

Public Interface ITTQuestion
    Inherits System.ComponentModel.INotifyPropertyChanged


    Property Text() As String
    Property HTML() As String
    ReadOnly Property HTMLWithFullImagePaths As String
    ReadOnly Property TPQuestionType() As eQuestionType
    Property Key() As String
    ReadOnly Property ScoringInfo() As TTScoringInfo
    ReadOnly Property IsVersion() As Boolean
    ReadOnly Property ResponseCount() As Integer
    ReadOnly Property ResponseHistoryEntries(ByVal sDeviceID As String) As IEnumerable(Of ResponseEntry)
    Function GetQuestionHTML(Optional ByVal ShowCorrectAnswer As Boolean = True) As String
    Function TotalCorrect() As Integer
    Function PercentCorrect() As Double
    Overloads Function GetResults() As TTResults
    Overloads Function GetResults(ByVal oList As ICollection(Of TTParticipant)) As TTResults
    Sub Remove()
    Sub Score()
    ReadOnly Property Parent() As ITTQuestionList
    ReadOnly Property Base() As TTQuestion

End Interface

Public Interface ITTMultiChoiceQuestion
    Inherits ITTQuestion

    ReadOnly Property AnswerCount() As Integer
    ReadOnly Property Answers(ByVal Index As Integer) As TTAnswer
    ReadOnly Property IsGraded() As Boolean
    ReadOnly Property HasAdvancedPoints() As Boolean
    ReadOnly Property MCBase() As MultiChoiceQuestion
    Function GetBullet(ByVal oAnswer As TTAnswer) As String
    Sub MoveAnswer(ByVal OriginalPosition As Integer, ByVal NewPosition As Integer)

End Interface
