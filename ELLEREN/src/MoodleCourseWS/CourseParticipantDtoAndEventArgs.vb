Option Strict On
Option Explicit On


Namespace MoodleCourseWS
    
    ''' <summary>
    ''' One roster entry, mapped to XML in the courses namespace. All six values are strings, and
    ''' any element absent from the response leaves its property Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/courses")>  _
    Public Class courseParticipantDto
        
        ''' <summary>
        ''' Each property is marked Unqualified, so its child element carries no namespace. Renaming
        ''' a property changes the element name the server must send.
        ''' </summary>
        Private deviceIdField As String
        
        ''' <summary>
        ''' The backing fields are private, so XmlSerializer never reads them directly. It reads and
        ''' writes through the public properties, which means the field names can change without
        ''' affecting the XML.
        ''' </summary>
        Private emailField As String
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        Private loginIdField As String
        
        Private userIdField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property deviceId() As String
            Get
                ' Returns the stored reference as it is, with no trimming or checking, so an empty
                ' string and Nothing stay distinct for the caller.
                Return Me.deviceIdField
            End Get
            Set
                ' Accepts any value, including Nothing. When writing, XmlSerializer leaves out the
                ' deviceId element for a Nothing string, because the attribute does not set
                ' IsNullable.
                Me.deviceIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property email() As String
            Get
                Return Me.emailField
            End Get
            Set
                ' Same pass-through as deviceId: no validation of the address format happens here.
                Me.emailField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property firstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property lastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property loginId() As String
            Get
                ' loginId and userId are separate strings with separate elements, and nothing in
                ' this class keeps them consistent with each other.
                Return Me.loginIdField
            End Get
            Set
                Me.loginIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property userId() As String
            Get
                Return Me.userIdField
            End Get
            Set
                ' Like the other setters, this replaces the value outright; there is no change
                ' notification or dirty flag.
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getTaughtCoursesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' results(0) holds the deserialized return value of the call.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build these arguments. The caller passes the
        ''' raw return-value array together with the outcome of the call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps exception, cancelled and userState. Error, Cancelled and
            ' UserState expose them, and RaiseExceptionIfNecessary consults them before Result
            ' reads the array.
            MyBase.New(exception, cancelled, userState)
            ' The array is stored by reference, not copied, so a later change to its slot 0 by the
            ' creator would show through Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As courseSiteView()
            Get
                ' Throws a TargetInvocationException wrapping Error if the call failed, or an
                ' InvalidOperationException if it was cancelled. Test Error and Cancelled before
                ' reading Result.
                Me.RaiseExceptionIfNecessary
                ' A Nothing return passes through as Nothing. Anything other than a courseSiteView
                ' array raises InvalidCastException.
                Return CType(Me.results(0),courseSiteView())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getClassRosterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Same construction as getTaughtCoursesCompletedEventArgs. Only the type that Result casts
        ''' slot 0 to differs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As courseParticipantDto()
            Get
                ' The same rule applies: reading Result after a failed or cancelled call throws
                ' instead of returning.
                Me.RaiseExceptionIfNecessary
                ' Option Strict On makes the explicit CType from Object necessary. An empty
                ' results array raises IndexOutOfRangeException here, and a Nothing array raises
                ' NullReferenceException.
                Return CType(Me.results(0),courseParticipantDto())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getTaughtCoursesExtCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the return array for the Ext call, whose Result has the same courseSiteView array
        ''' type as getTaughtCourses. A handler can therefore share the code that walks either
        ''' result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Constructed the same way as the other completed-event arguments in this namespace.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As courseSiteView()
            Get
                ' Must run before the array is touched. Without it, a failed call would reach
                ' results(0) and surface a misleading cast or index error instead of the call's
                ' own exception.
                Me.RaiseExceptionIfNecessary
                ' Returns the array object itself. Changing its entries changes what any other
                ' reader of this Result sees.
                Return CType(Me.results(0),courseSiteView())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getClassRosterExtCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 carries the courseParticipantDto array for the Ext roster call. Any further
        ''' slots are never read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor with the same four arguments. The base class records the completion
        ''' state.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As courseParticipantDto()
            Get
                ' Throws under the same conditions as the other Result getters, so a handler
                ' should test Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' A Nothing slot 0 comes back as Nothing, so callers should test for Nothing as
                ' well as for zero length before indexing the roster.
                Return CType(Me.results(0),courseParticipantDto())
            End Get
        End Property
    End Class
    
End Namespace
