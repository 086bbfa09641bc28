''' <summary>
''' Holds one participant column header with its name, group and team flags set at construction, and
''' an ordered list of distinct choice values that callers add one at a time and read back by
''' position.
''' </summary>
Public Class TTParticipantHeader

#Region "Member Variables"
  Public Name As String
  Friend _Group As Boolean = False
  Friend _Team As Boolean = False
  Friend bStandard As Boolean = False

  Friend _choices As Generic.List(Of String) = New Generic.List(Of String)
#End Region

#Region "Public Methods"
  Public Sub New(sName As String, Optional ByVal Group As Boolean = False, Optional ByVal bChecked As Boolean = False)
    ' Any name that the lookup maps to something other than Custom counts as standard.
    If Common.LookupFieldName(sName) <> TTStandardHeaders.Custom Then
      bStandard = True
    End If
    Name = sName
    _Group = Group
    ' The bChecked argument is what sets the Team flag.
    _Team = bChecked
  End Sub

  Public Sub AddChoice(sText As String)
    ' Duplicates are skipped with a case-sensitive comparison, so "Yes" and "yes" are both kept.
    If Not _choices.Contains(sText) Then _choices.Add(sText)
  End Sub
#End Region

#Region "Public Properties"
  Public ReadOnly Property ChoiceCount As Integer
    Get
      Return _choices.Count
    End Get
  End Property
  Default Public ReadOnly Property Choice(Index As Integer) As String
    Get
      ' An index outside 0 to ChoiceCount - 1 throws.
      Return _choices(Index)
    End Get
  End Property
  Public ReadOnly Property Standard As Boolean
    Get
      Return bStandard
    End Get
  End Property
  Public ReadOnly Property Group As Boolean
    Get
      Return _Group
    End Get
  End Property
  Public ReadOnly Property Team As Boolean
    Get
      Return _Team
    End Get
  End Property
#End Region

#Region "Friend Methods"

#End Region

#Region "Friend Properties"

#End Region
End Class
