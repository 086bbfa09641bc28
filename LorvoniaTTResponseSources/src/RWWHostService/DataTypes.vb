' Plain data classes that mirror the XML types exchanged with the host web service, with each
' property passing straight through to a private field. WebPadData bundles one batch of polling
' data: responses and feedback as ResponseStruct arrays, new and updated devices as DeviceData
' arrays, and removed devices as bare ID strings. LoginInfo and SessionStruct carry the outcome of
' login and session calls, including failure text. The completion args in Reference.vb hand these
' back as results: WebPadData from GetData and EndPolling, LoginInfo from Login, and SessionStruct
' from ConnectSession and GenerateSession. No setter validates anything, so values arrive exactly
' as XmlSerializer fills them or as a caller assigns them.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RWWHostService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Partial Public Class WebPadData
        
        ''' <summary>
        ''' Free-form status text. The class gives it no meaning and never checks it against the
        ''' arrays below.
        ''' </summary>
        Private resultField As String
        
        ''' <summary>
        ''' Independent of EncryptionIndex, and nothing here keeps the two consistent, so a reader
        ''' must check both. Defaults to False when never set.
        ''' </summary>
        Private encryptedField As Boolean
        
        ''' <summary>
        ''' Defaults to 0 when never set or when the element is absent. This class alone cannot tell
        ''' an explicit 0 from a missing value.
        ''' </summary>
        Private encryptionIndexField As Integer
        
        ''' <summary>
        ''' Responses and Feedback share the ResponseStruct shape. The array a record sits in is the
        ''' only thing that separates a response from feedback.
        ''' </summary>
        Private responsesField() As ResponseStruct
        
        ''' <summary>
        ''' Nothing until assigned or deserialized, so check for Nothing before looping over it, as
        ''' with every array field here.
        ''' </summary>
        Private feedbackField() As ResponseStruct
        
        ''' <summary>
        ''' New and updated devices use the same DeviceData type. Which of the two arrays holds a
        ''' record is the only sign of whether the device is new or changed.
        ''' </summary>
        Private newDevicesField() As DeviceData
        
        Private updateDevicesField() As DeviceData
        
        ''' <summary>
        ''' Removals carry only the device ID text, not a full DeviceData record, so a removed
        ''' device can be matched by ID alone.
        ''' </summary>
        Private removedDevicesField() As String
        
        ''' <summary>
        ''' Plain Integer that defaults to 0. This class puts no lower or upper bound on it.
        ''' </summary>
        Private webBasedCapacityField As Integer
        
        '''<remarks/>
        Public Property Result() As String
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Encrypted() As Boolean
            Get
                Return Me.encryptedField
            End Get
            Set
                Me.encryptedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EncryptionIndex() As Integer
            Get
                Return Me.encryptionIndexField
            End Get
            Set
                Me.encryptionIndexField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Responses() As ResponseStruct()
            Get
                ' Returns the stored array itself, not a copy, so changing its elements through
                ' this getter changes this object too.
                Return Me.responsesField
            End Get
            Set
                ' Keeps the caller's array reference, so later edits to that array show through
                ' this property.
                Me.responsesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Feedback() As ResponseStruct()
            Get
                Return Me.feedbackField
            End Get
            Set
                Me.feedbackField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property NewDevices() As DeviceData()
            Get
                ' Same reference semantics as Responses: the caller and this object share one
                ' array.
                Return Me.newDevicesField
            End Get
            Set
                Me.newDevicesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property UpdateDevices() As DeviceData()
            Get
                Return Me.updateDevicesField
            End Get
            Set
                Me.updateDevicesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RemovedDevices() As String()
            Get
                ' Unlike the other array properties, this one has no XmlArrayItem attribute, so
                ' its items are serialized with the serializer's defaults.
                Return Me.removedDevicesField
            End Get
            Set
                Me.removedDevicesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property WebBasedCapacity() As Integer
            Get
                Return Me.webBasedCapacityField
            End Get
            Set
                Me.webBasedCapacityField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Partial Public Class ResponseStruct
        
        ''' <summary>
        ''' Links the response to a device. It is held as text, and no format is enforced here.
        ''' </summary>
        Private deviceIDField As String
        
        ''' <summary>
        ''' Raw response text, stored unchanged.
        ''' </summary>
        Private responseField As String
        
        ''' <summary>
        ''' Whole-number time value. This class does not fix its unit, and it defaults to 0.
        ''' </summary>
        Private timeField As Integer
        
        '''<remarks/>
        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Response() As String
            Get
                Return Me.responseField
            End Get
            Set
                Me.responseField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Time() As Integer
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Partial Public Class PartStruc
        
        ''' <summary>
        ''' Uses the same device ID text as ResponseStruct and DeviceData, here paired with a first
        ''' and last name.
        ''' </summary>
        Private deviceIDField As String
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        '''<remarks/>
        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Partial Public Class SessionStruct
        
        ''' <summary>
        ''' Failure text for a session call. The class has no separate success flag, so callers must
        ''' read this string to learn the outcome.
        ''' </summary>
        Private failureField As String
        
        ''' <summary>
        ''' Its own copy of a session ID, separate from LoginInfo.SessionID. Nothing here keeps the
        ''' two in step.
        ''' </summary>
        Private sessionIDField As String
        
        Private sessionTicketField As String
        
        ''' <summary>
        ''' Stored as a Long number rather than as the SessionFlags enum in Reference.vb, whose
        ''' members count 0 to 6 in declaration order. This class does no conversion between the
        ''' two.
        ''' </summary>
        Private sessionFlagsField As Long
        
        ''' <summary>
        ''' Raw string with no check that it forms a valid address.
        ''' </summary>
        Private uRLField As String
        
        '''<remarks/>
        Public Property Failure() As String
            Get
                Return Me.failureField
            End Get
            Set
                Me.failureField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SessionID() As String
            Get
                Return Me.sessionIDField
            End Get
            Set
                Me.sessionIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SessionTicket() As String
            Get
                Return Me.sessionTicketField
            End Get
            Set
                Me.sessionTicketField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SessionFlags() As Long
            Get
                Return Me.sessionFlagsField
            End Get
            Set
                Me.sessionFlagsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set
                Me.uRLField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Partial Public Class LoginInfo
        
        ''' <summary>
        ''' Name fields are plain text and may be Nothing when the service omits them.
        ''' </summary>
        Private firstNameField As String
        
        Private lastNameField As String
        
        ''' <summary>
        ''' These Booleans default to False, so an absent element reads the same as an explicit
        ''' False.
        ''' </summary>
        Private labEnabledField As Boolean
        
        Private allowOveragesField As Boolean
        
        Private onlyBasicModeField As Boolean
        
        ''' <summary>
        ''' Kept as opaque text. This class never parses or checks it.
        ''' </summary>
        Private userTicketField As String
        
        Private sessionIDField As String
        
        ''' <summary>
        ''' Also defaults to False when the element is missing.
        ''' </summary>
        Private eventAccountField As Boolean
        
        ''' <summary>
        ''' Failure, Failure2 and FailureDetail are three independent strings. Nothing here orders
        ''' them or requires one to be set when another is.
        ''' </summary>
        Private failureField As String
        
        Private failure2Field As String
        
        Private failureDetailField As String
        
        '''<remarks/>
        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LabEnabled() As Boolean
            Get
                Return Me.labEnabledField
            End Get
            Set
                Me.labEnabledField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AllowOverages() As Boolean
            Get
                Return Me.allowOveragesField
            End Get
            Set
                Me.allowOveragesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OnlyBasicMode() As Boolean
            Get
                Return Me.onlyBasicModeField
            End Get
            Set
                Me.onlyBasicModeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UserTicket() As String
            Get
                Return Me.userTicketField
            End Get
            Set
                Me.userTicketField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SessionID() As String
            Get
                Return Me.sessionIDField
            End Get
            Set
                Me.sessionIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EventAccount() As Boolean
            Get
                Return Me.eventAccountField
            End Get
            Set
                Me.eventAccountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Failure() As String
            Get
                Return Me.failureField
            End Get
            Set
                Me.failureField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Failure2() As String
            Get
                Return Me.failure2Field
            End Get
            Set
                Me.failure2Field = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FailureDetail() As String
            Get
                Return Me.failureDetailField
            End Get
            Set
                Me.failureDetailField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Partial Public Class DeviceData
        
        ''' <summary>
        ''' Names the device that the encrypted payload below belongs to.
        ''' </summary>
        Private deviceIDField As String
        
        ''' <summary>
        ''' Carried as text. This class never decrypts, decodes or checks it.
        ''' </summary>
        Private encryptedDataField As String
        
        '''<remarks/>
        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EncryptedData() As String
            Get
                Return Me.encryptedDataField
            End Get
            Set
                Me.encryptedDataField = value
            End Set
        End Property
    End Class
End Namespace
