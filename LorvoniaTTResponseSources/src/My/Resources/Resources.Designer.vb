Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Lorvonia.TTResponseSources.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property CommFailure() As String
            Get
                Return ResourceManager.GetString("CommFailure", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FalseText() As String
            Get
                Return ResourceManager.GetString("FalseText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Milliseconds() As String
            Get
                Return ResourceManager.GetString("Milliseconds", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Number_Percent() As String
            Get
                Return ResourceManager.GetString("Number_Percent", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Proxy_MsgTestFailed() As String
            Get
                Return ResourceManager.GetString("Proxy_MsgTestFailed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Proxy_MsgTestSuccess() As String
            Get
                Return ResourceManager.GetString("Proxy_MsgTestSuccess", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_Accept() As String
            Get
                Return ResourceManager.GetString("RWW_Accept", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_AccountDisabled() As String
            Get
                Return ResourceManager.GetString("RWW_AccountDisabled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_AccountNotLicensed() As String
            Get
                Return ResourceManager.GetString("RWW_AccountNotLicensed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_Agree() As String
            Get
                Return ResourceManager.GetString("RWW_Agree", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_AllowGuests() As String
            Get
                Return ResourceManager.GetString("RWW_AllowGuests", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_AllowGuestsDescr() As String
            Get
                Return ResourceManager.GetString("RWW_AllowGuestsDescr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_AvgRespTime() As String
            Get
                Return ResourceManager.GetString("RWW_AvgRespTime", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_BadURL() As String
            Get
                Return ResourceManager.GetString("RWW_BadURL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_CurConnect() As String
            Get
                Return ResourceManager.GetString("RWW_CurConnect", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_Decline() As String
            Get
                Return ResourceManager.GetString("RWW_Decline", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_Deny() As String
            Get
                Return ResourceManager.GetString("RWW_Deny", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_Description() As String
            Get
                Return ResourceManager.GetString("RWW_Description", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_Disconnect() As String
            Get
                Return ResourceManager.GetString("RWW_Disconnect", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_DontAllowGuests() As String
            Get
                Return ResourceManager.GetString("RWW_DontAllowGuests", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_ErrorRate() As String
            Get
                Return ResourceManager.GetString("RWW_ErrorRate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_EventCode() As String
            Get
                Return ResourceManager.GetString("RWW_EventCode", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_EventCode_tt_1() As String
            Get
                Return ResourceManager.GetString("RWW_EventCode_tt_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_EventCode_tt_2() As String
            Get
                Return ResourceManager.GetString("RWW_EventCode_tt_2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_EventInvalid() As String
            Get
                Return ResourceManager.GetString("RWW_EventInvalid", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_EventNotStarted() As String
            Get
                Return ResourceManager.GetString("RWW_EventNotStarted", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_EventOver() As String
            Get
                Return ResourceManager.GetString("RWW_EventOver", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_EventRequired() As String
            Get
                Return ResourceManager.GetString("RWW_EventRequired", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_EventUnlicensed() As String
            Get
                Return ResourceManager.GetString("RWW_EventUnlicensed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_ForceLogin() As String
            Get
                Return ResourceManager.GetString("RWW_ForceLogin", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_ForceLoginDescr() As String
            Get
                Return ResourceManager.GetString("RWW_ForceLoginDescr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_Generate() As String
            Get
                Return ResourceManager.GetString("RWW_Generate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_LicenseAgreement() As String
            Get
                Return ResourceManager.GetString("RWW_LicenseAgreement", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_LoginDisabled() As String
            Get
                Return ResourceManager.GetString("RWW_LoginDisabled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_LoginInvalid() As String
            Get
                Return ResourceManager.GetString("RWW_LoginInvalid", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_LoginNoHost() As String
            Get
                Return ResourceManager.GetString("RWW_LoginNoHost", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_Optional() As String
            Get
                Return ResourceManager.GetString("RWW_Optional", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_PartOpts() As String
            Get
                Return ResourceManager.GetString("RWW_PartOpts", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_RememberMe() As String
            Get
                Return ResourceManager.GetString("RWW_RememberMe", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_ReservedID() As String
            Get
                Return ResourceManager.GetString("RWW_ReservedID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_ReservedSessionID() As String
            Get
                Return ResourceManager.GetString("RWW_ReservedSessionID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_SelectPartOpt() As String
            Get
                Return ResourceManager.GetString("RWW_SelectPartOpt", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_SessionID() As String
            Get
                Return ResourceManager.GetString("RWW_SessionID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_UseBasicMode() As String
            Get
                Return ResourceManager.GetString("RWW_UseBasicMode", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_UseProxy() As String
            Get
                Return ResourceManager.GetString("RWW_UseProxy", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_ViewPrivacy() As String
            Get
                Return ResourceManager.GetString("RWW_ViewPrivacy", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_ViewTerms() As String
            Get
                Return ResourceManager.GetString("RWW_ViewTerms", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_Welcome() As String
            Get
                Return ResourceManager.GetString("RWW_Welcome", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RWW_WelcomeToRW() As String
            Get
                Return ResourceManager.GetString("RWW_WelcomeToRW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TrueText() As String
            Get
                Return ResourceManager.GetString("TrueText", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnknownError() As String
            Get
                Return ResourceManager.GetString("UnknownError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WaitRW() As String
            Get
                Return ResourceManager.GetString("WaitRW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WelcomeRW() As String
            Get
                Return ResourceManager.GetString("WelcomeRW", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
