' Course record contract; every value, including student count, is a string.
Imports ELLEREN.LMS.API

Public Interface ILMSCourse

    Property Id() As String
    Property Name() As String
    Property BuildingId() As String
    Property StudentCount() As String

End Interface
