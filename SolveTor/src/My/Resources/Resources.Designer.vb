Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SolveTor.Resources", GetType(Resources).Assembly)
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
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _pause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_pause", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to About.
        '''</summary>
        Friend ReadOnly Property About() As String
            Get
                Return ResourceManager.GetString("About", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to [All devices].
        '''</summary>
        Friend ReadOnly Property AllDevices() As String
            Get
                Return ResourceManager.GetString("AllDevices", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Backward1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Backward1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Clear device history.
        '''</summary>
        Friend ReadOnly Property ClearHist() As String
            Get
                Return ResourceManager.GetString("ClearHist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Clear responses.
        '''</summary>
        Friend ReadOnly Property ClearRespList() As String
            Get
                Return ResourceManager.GetString("ClearRespList", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Collapsed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Collapsed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CollapsedArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollapsedArrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The device has a question for you:.
        '''</summary>
        Friend ReadOnly Property DevHasQues() As String
            Get
                Return ResourceManager.GetString("DevHasQues", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The device id says:.
        '''</summary>
        Friend ReadOnly Property DevIDSays() As String
            Get
                Return ResourceManager.GetString("DevIDSays", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Expanded() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Expanded", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ExpandedArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExpandedArrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Device ID:.
        '''</summary>
        Friend ReadOnly Property FieldDevID() As String
            Get
                Return ResourceManager.GetString("FieldDevID", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to First name:.
        '''</summary>
        Friend ReadOnly Property FieldFName() As String
            Get
                Return ResourceManager.GetString("FieldFName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Last name:.
        '''</summary>
        Friend ReadOnly Property FieldLName() As String
            Get
                Return ResourceManager.GetString("FieldLName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Name:.
        '''</summary>
        Friend ReadOnly Property FieldName() As String
            Get
                Return ResourceManager.GetString("FieldName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Response Data:.
        '''</summary>
        Friend ReadOnly Property FieldUserData() As String
            Get
                Return ResourceManager.GetString("FieldUserData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to User ID or name:.
        '''</summary>
        Friend ReadOnly Property FieldUserName() As String
            Get
                Return ResourceManager.GetString("FieldUserName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Forward1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Forward1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property greendot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("greendot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Before allowing participants to register, please load a participant list. You can load a list in the Response Files Section under File Management..
        '''</summary>
        Friend ReadOnly Property LoadBeforeRegister() As String
            Get
                Return ResourceManager.GetString("LoadBeforeRegister", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Messaging.
        '''</summary>
        Friend ReadOnly Property Messaging() As String
            Get
                Return ResourceManager.GetString("Messaging", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No Working Directory found. Please select a Working Directory from the File menu option or in InnerSpace..
        '''</summary>
        Friend ReadOnly Property NoWorkingDir() As String
            Get
                Return ResourceManager.GetString("NoWorkingDir", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Participant Information:.
        '''</summary>
        Friend ReadOnly Property ParticipantInfoColon() As String
            Get
                Return ResourceManager.GetString("ParticipantInfoColon", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Participants Associated.
        '''</summary>
        Friend ReadOnly Property PartsRegistered() As String
            Get
                Return ResourceManager.GetString("PartsRegistered", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pause", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Phoenix_down_arrow_a_icon6x9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Phoenix_down_arrow_a_icon6x9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Phoenix_down_arrow_b_icon9x6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Phoenix_down_arrow_b_icon9x6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Anonymous.
        '''</summary>
        Friend ReadOnly Property plwiz_Anon() As String
            Get
                Return ResourceManager.GetString("plwiz_Anon", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property poll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("poll", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property poll4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("poll4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property reddot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reddot", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Registration is closed. Enable the Registration Open button to allow participants to register devices..
        '''</summary>
        Friend ReadOnly Property RegistrationClosed() As String
            Get
                Return ResourceManager.GetString("RegistrationClosed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Registration is now open. Participants may register a device..
        '''</summary>
        Friend ReadOnly Property RegistrationOpen() As String
            Get
                Return ResourceManager.GetString("RegistrationOpen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Registration cannot be saved unless a working directory is defined. Please select a working directory from the File menu option..
        '''</summary>
        Friend ReadOnly Property RegSaveError() As String
            Get
                Return ResourceManager.GetString("RegSaveError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Waiting for registrations....
        '''</summary>
        Friend ReadOnly Property RegToolHeader() As String
            Get
                Return ResourceManager.GetString("RegToolHeader", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Response Devices.
        '''</summary>
        Friend ReadOnly Property ResponseDevices() As String
            Get
                Return ResourceManager.GetString("ResponseDevices", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Would you like to save the participant list before clearing responses?.
        '''</summary>
        Friend ReadOnly Property SavePListPrompt() As String
            Get
                Return ResourceManager.GetString("SavePListPrompt", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Send message.
        '''</summary>
        Friend ReadOnly Property SendMsg() As String
            Get
                Return ResourceManager.GetString("SendMsg", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Send Message To:.
        '''</summary>
        Friend ReadOnly Property SendMsgTo() As String
            Get
                Return ResourceManager.GetString("SendMsgTo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Specific device.
        '''</summary>
        Friend ReadOnly Property SpecificDev() As String
            Get
                Return ResourceManager.GetString("SpecificDev", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Registration back .
        '''</summary>
        Friend ReadOnly Property TT_RegBack() As String
            Get
                Return ResourceManager.GetString("TT_RegBack", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Registration forward .
        '''</summary>
        Friend ReadOnly Property TT_RegForward() As String
            Get
                Return ResourceManager.GetString("TT_RegForward", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The participant has a question for you:.
        '''</summary>
        Friend ReadOnly Property UserIDHasQues() As String
            Get
                Return ResourceManager.GetString("UserIDHasQues", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The participant id says:.
        '''</summary>
        Friend ReadOnly Property UserIDSays() As String
            Get
                Return ResourceManager.GetString("UserIDSays", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Name.
        '''</summary>
        Friend ReadOnly Property Username() As String
            Get
                Return ResourceManager.GetString("Username", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The participant name has a question for you:.
        '''</summary>
        Friend ReadOnly Property UserNameHasQues() As String
            Get
                Return ResourceManager.GetString("UserNameHasQues", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The participant name says:.
        '''</summary>
        Friend ReadOnly Property UserNameSays() As String
            Get
                Return ResourceManager.GetString("UserNameSays", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You said all devices.
        '''</summary>
        Friend ReadOnly Property YouSaidAllDevs() As String
            Get
                Return ResourceManager.GetString("YouSaidAllDevs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You said specific device id.
        '''</summary>
        Friend ReadOnly Property YouSaidSpecDev() As String
            Get
                Return ResourceManager.GetString("YouSaidSpecDev", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You said specific user id.
        '''</summary>
        Friend ReadOnly Property YouSaidSpecUserID() As String
            Get
                Return ResourceManager.GetString("YouSaidSpecUserID", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You said specific user name.
        '''</summary>
        Friend ReadOnly Property YouSaidSpecUserName() As String
            Get
                Return ResourceManager.GetString("YouSaidSpecUserName", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
