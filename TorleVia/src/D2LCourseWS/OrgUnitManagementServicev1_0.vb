' Client proxy for an organizational-unit management SOAP service. It extends
' SoapHttpClientProtocol, so calls go over HTTP to the address held in Url. Each remote operation
' is given a SendOrPostCallback field and a public Completed event with its own delegate type,
' matched by operation name. The constructor and the Url and UseDefaultCredentials overloads share
' the useDefaultCredentialsSetExplicitly flag. Through it, default credentials switched on for a
' local endpoint are dropped when the client moves to a non-local endpoint, unless a caller set
' them by hand.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LCourseWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="OrgUnitManagementService-v1_0", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo))>  _
    Partial Public Class OrgUnitManagementServicev1_0
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for RequestHeader. It is a single field per instance, so every call made
        ''' through the same proxy sees whatever value was last assigned, and concurrent use of one
        ''' instance shares it.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo
        
        ''' <summary>
        ''' Backing store for ResponseHeader, likewise one per instance, so a later call on the same
        ''' proxy can replace a value an earlier call left here.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo
        
        ''' <summary>
        ''' Per-operation completion callbacks for the asynchronous form of each call. None is given
        ''' a value here, so each starts as Nothing. A SendOrPostCallback takes a single Object
        ''' state argument and is meant to be posted to a synchronization context.
        ''' </summary>
        Private GetOrganizationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSystemOrgUnitTypesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomOrgUnitTypesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateCustomOrgUnitTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomOrgUnitTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateCustomOrgUnitTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteCustomOrgUnitTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateCustomOrgUnitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomOrgUnitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomOrgUnitByCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateCustomOrgUnitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteCustomOrgUnitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDepartmentOrgUnitTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateDepartmentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDepartmentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDepartmentByCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateDepartmentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteDepartmentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSemesterOrgUnitTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateSemesterOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSemesterOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSemesterByCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateSemesterOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteSemesterOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateCourseTemplateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCourseTemplateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCourseTemplateByCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateCourseTemplateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteCourseTemplateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateCourseOfferingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCourseOfferingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCourseOfferingByCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateCourseOfferingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteCourseOfferingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGroupTypesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGroupTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateGroupTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateGroupTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteGroupTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateGroupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGroupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGroupByCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateGroupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteGroupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateSectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSectionByCodeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateSectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteSectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AddChildOrgUnitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RemoveChildOrgUnitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetChildOrgUnitTypeIdsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetChildOrgUnitIdsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetParentOrgUnitIdsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetChildGroupsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetChildGroupsByTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetChildSectionsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetChildCourseOfferingsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetChildCourseTemplatesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the credential choice should no longer follow URL changes. It is set when the
        ''' constructor sees a non-local URL, or whenever a caller assigns UseDefaultCredentials. It
        ''' is False only when the constructor itself turned default credentials on for a local URL,
        ''' and that state is the one case in which the Url setter may switch them off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The address comes from application settings and is assigned through the overloaded
            ' Url setter below. At this point the flag still holds its Boolean default of False,
            ' so the setter's credential rule depends only on the two URL checks.
            Me.Url = Global.TorleVia.My.MySettings.Default.TorleVia_D2LCourseWS_OrgUnitManagementService
            ' For a local endpoint, default credentials are turned on automatically. The flag is
            ' then reset to False, because the property write on the line below would otherwise
            ' mark it True and stop the Url setter from ever undoing this automatic choice.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint, the credentials are treated as already decided. Any
                ' later Url change therefore leaves UseDefaultCredentials alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Holds the request header object for this client. Assigning it only stores the reference,
        ''' with no copy or validation.
        ''' </summary>
        Public Property RequestHeader() As RequestHeaderInfo
            Get
                Return Me.requestHeaderField
            End Get
            Set
                Me.requestHeaderField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Holds the response header object for this client. It is a plain read/write property, so
        ''' callers can also overwrite or clear it.
        ''' </summary>
        Public Property ResponseHeader() As ResponseHeaderInfo
            Get
                Return Me.responseHeaderField
            End Get
            Set
                Me.responseHeaderField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hides the base Url so every address change passes through the credential rule. Example:
        ''' construct with a local URL (flag False, default credentials True), then set a non-local
        ''' URL. All three conditions hold, so default credentials become False before the new
        ''' address is stored. If the caller had assigned UseDefaultCredentials in between, the flag
        ''' is True and the credentials are kept.
        ''' </summary>
        Public Overloads Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The current address is tested before it is overwritten, so the rule compares old
                ' and new. Moving from non-local to local, or from local to local, changes nothing
                ' here.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes MyBase directly, not Me. Going through the overload would set
                    ' the flag to True and record an automatic change as if a caller had made it.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The address is stored last, after the credential decision, whether or not the
                ' condition held.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hides the base property so that any assignment, even of the current value, is recorded
        ''' as the caller's own choice.
        ''' </summary>
        Public Overloads Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once True, the flag is never set back to False by any member shown. From then
                ' on, Url changes never alter the credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each completion event is named after an operation and uses a delegate type of the same
        ''' stem. Handlers must match that delegate's signature and are attached with AddHandler
        ''' before the asynchronous call starts.
        ''' </summary>
        Public Event GetOrganizationCompleted As GetOrganizationCompletedEventHandler
        
        Public Event GetSystemOrgUnitTypesCompleted As GetSystemOrgUnitTypesCompletedEventHandler
        
        Public Event GetCustomOrgUnitTypesCompleted As GetCustomOrgUnitTypesCompletedEventHandler
        
        Public Event CreateCustomOrgUnitTypeCompleted As CreateCustomOrgUnitTypeCompletedEventHandler
        
        Public Event GetCustomOrgUnitTypeCompleted As GetCustomOrgUnitTypeCompletedEventHandler
        
        Public Event UpdateCustomOrgUnitTypeCompleted As UpdateCustomOrgUnitTypeCompletedEventHandler
        
        Public Event DeleteCustomOrgUnitTypeCompleted As DeleteCustomOrgUnitTypeCompletedEventHandler
        
        Public Event CreateCustomOrgUnitCompleted As CreateCustomOrgUnitCompletedEventHandler
        
        Public Event GetCustomOrgUnitCompleted As GetCustomOrgUnitCompletedEventHandler
        
        Public Event GetCustomOrgUnitByCodeCompleted As GetCustomOrgUnitByCodeCompletedEventHandler
        
        Public Event UpdateCustomOrgUnitCompleted As UpdateCustomOrgUnitCompletedEventHandler
        
        Public Event DeleteCustomOrgUnitCompleted As DeleteCustomOrgUnitCompletedEventHandler
        
        Public Event GetDepartmentOrgUnitTypeCompleted As GetDepartmentOrgUnitTypeCompletedEventHandler
        
        Public Event CreateDepartmentCompleted As CreateDepartmentCompletedEventHandler
        
        Public Event GetDepartmentCompleted As GetDepartmentCompletedEventHandler
        
        Public Event GetDepartmentByCodeCompleted As GetDepartmentByCodeCompletedEventHandler
        
        Public Event UpdateDepartmentCompleted As UpdateDepartmentCompletedEventHandler
        
        Public Event DeleteDepartmentCompleted As DeleteDepartmentCompletedEventHandler
        
        Public Event GetSemesterOrgUnitTypeCompleted As GetSemesterOrgUnitTypeCompletedEventHandler
        
        Public Event CreateSemesterCompleted As CreateSemesterCompletedEventHandler
        
        Public Event GetSemesterCompleted As GetSemesterCompletedEventHandler
        
        Public Event GetSemesterByCodeCompleted As GetSemesterByCodeCompletedEventHandler
        
        Public Event UpdateSemesterCompleted As UpdateSemesterCompletedEventHandler
        
        Public Event DeleteSemesterCompleted As DeleteSemesterCompletedEventHandler
        
        Public Event CreateCourseTemplateCompleted As CreateCourseTemplateCompletedEventHandler
        
        Public Event GetCourseTemplateCompleted As GetCourseTemplateCompletedEventHandler
        
        Public Event GetCourseTemplateByCodeCompleted As GetCourseTemplateByCodeCompletedEventHandler
        
        Public Event UpdateCourseTemplateCompleted As UpdateCourseTemplateCompletedEventHandler
        
        Public Event DeleteCourseTemplateCompleted As DeleteCourseTemplateCompletedEventHandler
        
        Public Event CreateCourseOfferingCompleted As CreateCourseOfferingCompletedEventHandler
        
        Public Event GetCourseOfferingCompleted As GetCourseOfferingCompletedEventHandler
        
        Public Event GetCourseOfferingByCodeCompleted As GetCourseOfferingByCodeCompletedEventHandler
        
        Public Event UpdateCourseOfferingCompleted As UpdateCourseOfferingCompletedEventHandler
        
        Public Event DeleteCourseOfferingCompleted As DeleteCourseOfferingCompletedEventHandler
        
        ''' <summary>
        ''' A RaiseEvent on an event with no handlers attached does nothing in Visual Basic. A
        ''' caller that never subscribes simply misses the completion result.
        ''' </summary>
        Public Event GetGroupTypesCompleted As GetGroupTypesCompletedEventHandler
        
    End Class
    
End Namespace
