' Collects the element and attribute names used when reading and writing settings and standards
' XML, so every reader and writer shares one spelling.
Option Strict Off
Option Explicit On

Module XMLTags
    Public Const kStandards As String = "standards"
    Public Const kSettings As String = "settings"
    Public Const kDefaultState As String = "defaultstate"
    Public Const kDefaultTopic As String = "defaulttopic"
    Public Const kDefaultSubject As String = "defaultsubject"
    Public Const kDefaultGrade As String = "defaultgrade"
    Public Const kPromptForUpdate As String = "promptforupdate"
    Public Const kAutoUpdate As String = "autoupdate"
    Public Const kStandardsList As String = "standardslist"
    Public Const kStandard As String = "standard"
    Public Const kStateCode As String = "statecode"
    Public Const kUpdateDate As String = "updatedate"
    Public Const kTitle As String = "title"
    Public Const kSubject As String = "subject"
    Public Const kCode As String = "code"
    Public Const kYear As String = "year"
    Public Const kGrade As String = "grade"
    Public Const kTopic As String = "topic"
    Public Const kStateNum As String = "state_num"
    Public Const kLinkable As String = "linkable"
    Public Const kID As String = "id"

    ' custom xml

    Public Const kCustomStandardsList As String = "standardslist"
    Public Const kCustomStandard As String = "standard"
    Public Const kCustomCategory As String = "category"
    Public Const kCustomName As String = "name"

End Module
