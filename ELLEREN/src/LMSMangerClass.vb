' Provides one shared manager that turns an LMS name into the matching service adapter. Instance
' creates the manager on its first call and returns the same object afterwards. The protected
' constructor stops code outside the class and its subclasses from building another.
Imports ELLEREN.LMS.Services.Blackboard
Imports ELLEREN.LMS.Services.Moodle
Imports ELLEREN.LMS.Services.D2L
Imports ELLEREN.LMS.Services.Sakai
Imports ELLEREN.LMS.Services.FenraRia
Imports ELLEREN.LMS.Services.Angel
Imports ELLEREN.LMS.Services.Canvas


Public Class LMSMangerClass
    Private Shared _instance As LMSMangerClass
    Protected Sub New()
    End Sub
    Public Shared Function Instance() As LMSMangerClass
        If _instance Is Nothing Then
            _instance = New LMSMangerClass()
        End If
        Return _instance
    End Function
    Public Function GetLMSAdapter(ByVal LMSNAME As String) As LMSServiceAdapter.ILMSServiceAdapter
        Dim resService As LMSServiceAdapter.ILMSServiceAdapter

        ' Upper-casing makes the match case-insensitive, so "Moodle" hits MOODLE. Both
        ' "PERFORMANCE MATTERS" and "FENRARIA" give a FenraRia adapter, and an unmatched or
        ' Nothing name returns Nothing.
        Select Case UCase(LMSNAME)
            Case "BLACKBOARD"
                resService = New BlackboardServiceAdapter
            Case "MOODLE"
                resService = New MoodleServiceAdapter
            Case "DESIRE2LEARN"
                resService = New D2LServiceAdapter
            Case "SAKAI"
                resService = New SakaiServiceAdapter
            Case "PERFORMANCE MATTERS"
                resService = New FenraRiaServiceAdapter
            Case "ANGEL"
                resService = New AngelServiceAdapter
            Case "CANVAS"
                resService = New LMS.Services.Canvas.CanvasServiceAdapter
            Case "FENRARIA"
                resService = New LMS.Services.FenraRia.FenraRiaServiceAdapter

        End Select
        Return resService

    End Function
End Class
