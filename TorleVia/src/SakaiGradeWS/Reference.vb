' Data types and completion event-args for a grades web service, carried as XML through
' XmlSerializer. gradingErrorDto pairs a device and an item title with an error message.
' sessionGradeDto carries points earned and possible for a device and item, and gradebookItemView
' describes a gradebook item with its creator and point value. Each event-args class keeps the raw
' result array from an asynchronous call and exposes its first element as a typed Result. That
' Result is either one gradingErrorDto, an array of them, or an array of gradebookItemView, and
' reading it rethrows a stored error or cancellation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SakaiGradeWS
    
    ''' <summary>
    ''' Serialized as an XML type in the grades namespace given in the attribute. Serializable lets
    ''' the same object also go through binary or remoting serialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/grades")>  _
    Public Class gradingErrorDto
        Inherits Object
        
        ''' <summary>
        ''' Plain backing fields. A property left Nothing produces no element on output, and a
        ''' missing element leaves Nothing after reading.
        ''' </summary>
        Private deviceIdField As String
        
        Private errorMessageField As String
        
        Private itemTitleField As String
        
        ''' <summary>
        ''' Unqualified form means the child element is written and read with no namespace, even
        ''' though the enclosing type belongs to the grades namespace. Changing this would stop the
        ''' service's elements from matching.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property deviceId() As String
            Get
                Return Me.deviceIdField
            End Get
            Set
                Me.deviceIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property errorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set
                Me.errorMessageField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemTitle() As String
            Get
                Return Me.itemTitleField
            End Get
            Set
                Me.itemTitleField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Grade entry for one device and one item. The two numeric point values each carry a companion
    ''' Specified flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/grades")>  _
    Public Class sessionGradeDto
        Inherits Object
        
        Private deviceIdField As String
        
        Private itemTitleField As String
        
        ''' <summary>
        ''' Double cannot be Nothing, so XmlSerializer relies on pointsEarnedFieldSpecified to tell
        ''' a real value from an absent one.
        ''' </summary>
        Private pointsEarnedField As Double
        
        ''' <summary>
        ''' By XmlSerializer's naming rule, the public pointsEarnedSpecified property decides
        ''' whether pointsEarned is written, and it is set to True when the element is read. If it
        ''' stays False, a value of 12.5 is still left out of the request.
        ''' </summary>
        Private pointsEarnedFieldSpecified As Boolean
        
        Private pointsPossibleField As Double
        
        Private pointsPossibleFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property deviceId() As String
            Get
                Return Me.deviceIdField
            End Get
            Set
                Me.deviceIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemTitle() As String
            Get
                Return Me.itemTitleField
            End Get
            Set
                Me.itemTitleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property pointsEarned() As Double
            Get
                Return Me.pointsEarnedField
            End Get
            Set
                Me.pointsEarnedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself off the wire; it only steers whether pointsEarned is
        ''' serialized. To send an actual zero, set this flag to True as well.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pointsEarnedSpecified() As Boolean
            Get
                Return Me.pointsEarnedFieldSpecified
            End Get
            Set
                Me.pointsEarnedFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same optional-number handling as pointsEarned. If the element is missing on input, the
        ''' value stays 0.0 and pointsPossibleSpecified stays False.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property pointsPossible() As Double
            Get
                Return Me.pointsPossibleField
            End Get
            Set
                Me.pointsPossibleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Controls pointsPossible the way pointsEarnedSpecified controls pointsEarned. Setting
        ''' pointsPossible does not set this flag on its own.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pointsPossibleSpecified() As Boolean
            Get
                Return Me.pointsPossibleFieldSpecified
            End Get
            Set
                Me.pointsPossibleFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Read-only view of a gradebook item as the service lists it: title, creator and point value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/grades")>  _
    Public Class gradebookItemView
        Inherits Object
        
        Private creatorField As String
        
        Private itemTitleField As String
        
        Private pointsField As Double
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property creator() As String
            Get
                Return Me.creatorField
            End Get
            Set
                Me.creatorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemTitle() As String
            Get
                Return Me.itemTitleField
            End Get
            Set
                Me.itemTitleField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike the doubles in sessionGradeDto, this one has no Specified flag, so it is always
        ''' written, and a missing element reads back as 0.0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property points() As Double
            Get
                Return Me.pointsField
            End Get
            Set
                Me.pointsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for creating a gradebook item; the service's answer is one gradingErrorDto.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class createGradebookItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw values from the SOAP response, held as received; only index 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                ' RaiseExceptionIfNecessary throws InvalidOperationException when the call was
                ' cancelled, or a TargetInvocationException wrapping the stored error. The cast
                ' runs only for a call that succeeded.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for listing gradebook items; the result is an array rather than a single
    ''' object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class listGradebookItemsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As gradebookItemView()
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the gradebookItemView array deserialized from the first response value;
                ' a response with no value gives Nothing.
                Return CType(Me.results(0),gradebookItemView())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for posting one score; Result yields the single gradingErrorDto from the
    ''' reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class postIndividualScoreCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Counterpart of postIndividualScoreCompletedEventArgs for the variant of the call that takes
    ''' a data object; its result type is the same.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class postIndividualScoreByDtoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for overriding one score; Result reads index 0 after the usual error and
    ''' cancellation check.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class overrideIndividualScoreCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for the data-object form of the override call, with the same single
    ''' gradingErrorDto result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class overrideIndividualScoreByDtoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for adding to one score. A cancelled call throws on Result instead of
    ''' returning an object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class addToIndividualScoreCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for the data-object form of the add call; the stored error is rethrown only
    ''' when Result is read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class addToIndividualScoreByDtoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for posting many scores at once. Result is a gradingErrorDto array, so one
    ''' reply can hold entries for several devices or items.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class postScoresCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As gradingErrorDto()
            Get
                Me.RaiseExceptionIfNecessary
                ' The array comes back exactly as deserialized. Callers must allow for Nothing or
                ' an empty array when the reply lists no entries.
                Return CType(Me.results(0),gradingErrorDto())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for the override-all form of posting scores. Result has the same
    ''' gradingErrorDto array shape as postScores and the same deferred error check.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class postScoresOverrideAllCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As gradingErrorDto()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto())
            End Get
        End Property
    End Class
    
End Namespace
