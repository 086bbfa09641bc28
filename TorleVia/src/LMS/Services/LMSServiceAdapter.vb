Imports Lorvonia.TTSessionLibrary
Imports TorleVia.LMS.API

Namespace LMS.Services

    ''' <summary>
    ''' One learning system as the frmNewLMS wizard drives it: sign-in fields, the step reached, and
    ''' the tasks it supports. authenticate and addResponses run on the wizard's worker thread.
    ''' </summary>
    Public MustInherit Class LMSServiceAdapter

        Public Event Authenticated()
        Public Event DisplayStep(ByVal CurrentStep As LMSStep)

        ''' <summary>Nothing where the system takes no such field (the wizard then disables its box).</summary>
        Public Property URL As String
        Public Property Username As String = ""
        Public Property Password As String = ""
        Public ReadOnly Property Institutions As New List(Of LMSInstitution)
        Public Property Institution As LMSInstitution
        Public Property Name As String = ""
        Public Property CurrentStep As LMSStep = LMSStep.Authenticate
        Public Property Success As Boolean
        Public Property ErrorMessage As String = ""
        ''' <summary>The session addResponses exports.</summary>
        Public Property Session As TTSession

        ''' <summary>
        ''' The adapter of the learning system that lms_properties_torlevia.xml lists under this name,
        ''' or Nothing.
        ''' </summary>
        Public Shared Function Create(ByVal sName As String) As LMSServiceAdapter
            Dim oConfig As New TPLMSServiceConfiguration
            For Each oDescriptor As ILMSDescriptor In oConfig.descriptors
                If oDescriptor.Name = sName Then
                    Dim oService As LMSServiceAdapter = oConfig.getLMSService(oDescriptor)
                    If oService IsNot Nothing Then
                        oService.Name = oDescriptor.Name
                        Dim sURL As String = CType(oDescriptor, LMSDescriptor).URL
                        If Not String.IsNullOrEmpty(sURL) Then oService.URL = sURL
                    End If
                    Return oService
                End If
            Next
            Return Nothing
        End Function

        Public MustOverride Function SupportsTask(ByVal oTask As LMSTask) As Boolean
        Public MustOverride Function IsValidSession(ByVal oSession As TTSession) As Boolean

        ''' <summary>Signs in with URL, Username and Password; False with ErrorMessage set when refused.</summary>
        Protected MustOverride Function Login() As Boolean

        ''' <summary>Sends the responses of Session to the learning system.</summary>
        Protected MustOverride Sub ExportResponses()

        ''' <summary>The step that a task starts on.</summary>
        Protected MustOverride Function TaskStep(ByVal oTask As LMSTask) As LMSStep

        Public Sub authenticate()
            Success = False
            ErrorMessage = ""
            Try
                Success = Login()
            Catch ex As Exception
                ErrorMessage = ex.Message
            End Try
            If Success Then
                CurrentStep = LMSStep.SelectLMSTask
                RaiseEvent Authenticated()
            ElseIf ErrorMessage = "" Then
                ErrorMessage = "The login failed. Check the server, user name and password."
            End If
            RaiseEvent DisplayStep(CurrentStep)
        End Sub

        Public Sub addResponses()
            Success = False
            Try
                ExportResponses()
                Success = True
                CurrentStep = LMSStep.TestExported
            Catch ex As Exception
                ErrorMessage = ex.Message
            End Try
            RaiseEvent DisplayStep(CurrentStep)
        End Sub

        Public Sub StartTask(ByVal oTask As LMSTask)
            If oTask Is Nothing OrElse Not SupportsTask(oTask) Then Return
            CurrentStep = TaskStep(oTask)
        End Sub

        Public Sub StepBack()
            Select Case CurrentStep
                Case LMSStep.SelectLMSTask
                    CurrentStep = LMSStep.Authenticate
                Case LMSStep.Authenticate, LMSStep.SelectLMS
                Case Else
                    CurrentStep = LMSStep.SelectLMSTask
            End Select
            RaiseEvent DisplayStep(CurrentStep)
        End Sub

    End Class

End Namespace
