Imports Lorvonia.TTSessionLibrary
Imports TorleVia.LMS.API

Namespace LMS.Services.Accuity

    ''' <summary>
    ''' Acuity through its ClickerService: sign in for a user id, import a test with its roster
    ''' (ucAcuityImport), and export the responses of a test imported from it.
    ''' </summary>
    Public Class AccuityServiceAdapter
        Inherits LMSServiceAdapter

        Public ReadOnly Property WebService As New AcuityService.ClickerService
        Public Property UserID As Long

        Public Sub New()
            URL = WebService.Url
        End Sub

        Public Overrides Function SupportsTask(ByVal oTask As LMSTask) As Boolean
            Return oTask Is LMSTask.ImportTests OrElse oTask Is LMSTask.ExportTests
        End Function

        Protected Overrides Function TaskStep(ByVal oTask As LMSTask) As LMSStep
            If oTask Is LMSTask.ImportTests Then Return LMSStep.Acuity_SelectTest
            Return LMSStep.ExportTest
        End Function

        ''' <summary>
        ''' A session made by the Acuity import (ucAcuityImport.CreateAnswerKey) with responses in it.
        ''' </summary>
        Public Overrides Function IsValidSession(ByVal oSession As TTSession) As Boolean
            Return oSession IsNot Nothing AndAlso oSession.QuestionListSource("lmsname") = LMSCommon.kACUITYNAME AndAlso _
                oSession.QuestionListSource("testid") <> "" AndAlso oSession.ResponderCount > 0
        End Function

        Protected Overrides Function Login() As Boolean
            WebService.Url = URL
            UserID = WebService.authenticate(Username, Password)
            If UserID <= 0 Then
                ErrorMessage = "The user name or password is incorrect."
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' One studentResponseVO per participant of the Acuity roster who responded: the roster's Acuity
        ''' ID (queueKey) and student id, and per question of the test its answer letters ("" when
        ''' unanswered). Participants that are not on the roster have no Acuity ID and are left out.
        ''' </summary>
        Protected Overrides Sub ExportResponses()
            Dim oList As New List(Of AcuityService.studentResponseVO)
            For Each oPart As TTParticipant In Session.ParticipantList.Participants
                If oPart.Responder Is Nothing OrElse oPart.Header("Acuity ID") = "" Then Continue For
                Dim aAnswers As New List(Of String)
                For Each oQuestion As TTQuestion In Session.Questions
                    Dim oResponse As TTResponse = oPart.Responder(oQuestion.Key)
                    If oResponse Is Nothing OrElse oResponse.Response = "" Then
                        aAnswers.Add("")
                    Else
                        aAnswers.Add(String.Join("", oResponse.Answers(False, False, True)))
                    End If
                Next
                Dim oVO As New AcuityService.studentResponseVO
                oVO.queueKey = CLng(Val(oPart.Header("Acuity ID")))
                oVO.studentId = oPart.Userinfo
                oVO.testId = Session.QuestionListSource("testid")
                oVO.answers = aAnswers.ToArray
                oList.Add(oVO)
            Next
            WebService.submitStudentResponses(Now, True, oList.ToArray)
            ErrorMessage = DisplayString("The responses of {1} participants have been exported to Acuity.", oList.Count)
        End Sub

    End Class

End Namespace
