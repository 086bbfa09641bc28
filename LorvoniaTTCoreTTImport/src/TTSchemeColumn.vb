' Describes one column of an import or export scheme: Type says what the column holds, Value
' carries the string that goes with it, and TrimString with TrimLocation give its trimming
' settings. The class only stores these values and does no processing itself.
Imports Lorvonia.TTCore

Public Class TTSchemeColumn

#Region "Enums"

    ''' <summary>
    ''' Values are grouped in hundreds by kind (participant fields, constant, scores, possible
    ''' points, session, responses), with negative values for Ignored and Join.
    ''' </summary>
    Public Enum eColumnType
        [Ignored] = -1
        [Join] = -2
        [BuiltInParticipantField] = 100
        [CustomParticipantField] = 101
        [ConstantString] = 200
        [TotalPointsEarned] = 300
        [Percentage_Correct_Graded] = 301
        [Percentage_PointsEarned_MaxPoints] = 302
        [PerformanceScaleValue] = 303
        [TotalPointsPossible] = 400
        [SessionName] = 500
        [QuestionResponses] = 600
    End Enum

    Public Enum eParticipantField
        [DeviceId] = 1
        [PaddedDeviceId] = 2
        [FirstName] = 3
        [LastName] = 4
        [UserId] = 5
        [VotingWeight] = 6
        [InitialPoints] = 7
        [CombinedName] = 8
    End Enum

    Public Enum eTrimType
        [None] = 0
        [TrimSingleLeading] = 1
        [TrimSingleTrailing] = 2
        [TrimSingle] = 3
        [TrimAllLeading] = 4
        [TrimAllTrailing] = 5
        [TrimAll] = 6
    End Enum

#End Region

#Region "Properties"

    Public Property Type As TTSchemeColumn.eColumnType
    Public Property Value As String
    Public Property TrimString As String
    Public Property TrimLocation As TTSchemeColumn.eTrimType = TTSchemeColumn.eTrimType.None

#End Region

End Class
