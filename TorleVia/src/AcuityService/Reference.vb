' Defines the XML-serializable value objects exchanged with a remote assessment service, and the
' event-argument classes that carry the results of its asynchronous calls back to the caller.
' Every value object other than baseVO inherits from baseVO, whose XmlInclude list tells
' XmlSerializer about each subtype. The objects nest: the lookup calls return a container of
' name/id lists plus assessment and assignment summaries, and the roster call returns a test
' session that bundles question and student records under one test id. Each completion class keeps
' the raw results array passed to its Friend constructor and exposes only its first slot through
' Result. Before reading that slot, Result rethrows any error or cancellation recorded in the base
' AsyncCompletedEventArgs. Option Strict Off permits implicit narrowing and late binding
' throughout, although every conversion here is written with an explicit CType.
Option Strict Off
Option Explicit On


Namespace AcuityService
    
    ''' <summary>
    ''' General-purpose holder for the lookup results. Every list-fetching completion class below
    ''' types its Result as this one class, and nothing here ties a particular call to a particular
    ''' array. A caller therefore has to test each array for Nothing before iterating it, and should
    ''' not assume that a list a call did not fill is empty rather than absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://assessments.example/Clicker")>  _
    Public Class nameIdContainerVO
        Inherits baseVO
        
        ''' <summary>
        ''' The six backing arrays are plain fields with no initializer. A freshly constructed
        ''' container holds Nothing in every list until the serializer or a caller assigns one, and
        ''' the setters store the array reference they receive without copying it.
        ''' </summary>
        Private assessmentListField() As assessmentInfoVO
        
        Private assignmentListField() As assignmentInfoVO
        
        Private classListField() As nameIdVO
        
        Private districtListField() As nameIdVO
        
        Private schoolListField() As nameIdVO
        
        Private subjectListField() As nameIdVO
        
        ''' <summary>
        ''' Because XmlElement is placed on an array property, the items are written as a flat run
        ''' of sibling assessmentList elements directly inside the parent, with no wrapping element.
        ''' With IsNullable true, a Nothing entry inside the array is written as an empty element
        ''' carrying xsi:nil rather than being dropped, so array positions survive a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("assessmentList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property assessmentList() As assessmentInfoVO()
            Get
                Return Me.assessmentListField
            End Get
            Set
                Me.assessmentListField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("assignmentList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property assignmentList() As assignmentInfoVO()
            Get
                Return Me.assignmentListField
            End Get
            Set
                Me.assignmentListField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("classList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property classList() As nameIdVO()
            Get
                Return Me.classListField
            End Get
            Set
                Me.classListField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("districtList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property districtList() As nameIdVO()
            Get
                Return Me.districtListField
            End Get
            Set
                Me.districtListField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("schoolList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property schoolList() As nameIdVO()
            Get
                Return Me.schoolListField
            End Get
            Set
                Me.schoolListField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("subjectList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property subjectList() As nameIdVO()
            Get
                Return Me.subjectListField
            End Get
            Set
                Me.subjectListField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Summary of one assessment as it appears in a container's assessmentList. All three members
    ''' are strings, so the serializer maps absent elements to Nothing and applies no format checks.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://assessments.example/Clicker")>  _
    Public Class assessmentInfoVO
        Inherits baseVO
        
        ''' <summary>
        ''' Kept as text rather than Boolean, so any test on it is a string comparison. The class
        ''' does not constrain which spellings arrive, so callers must compare the text themselves.
        ''' </summary>
        Private availForClickerField As String
        
        Private testIdField As String
        
        Private testNameField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property availForClicker() As String
            Get
                Return Me.availForClickerField
            End Get
            Set
                Me.availForClickerField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property testId() As String
            Get
                Return Me.testIdField
            End Get
            Set
                Me.testIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property testName() As String
            Get
                Return Me.testNameField
            End Get
            Set
                Me.testNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Empty common base for the value objects. The XmlInclude entries let XmlSerializer recognise
    ''' each listed subtype when an instance travels through a slot declared as baseVO, and write or
    ''' read it with an xsi:type marker. A new subtype that is not added to this list makes
    ''' serialization through a baseVO reference fail with InvalidOperationException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(assignmentInfoVO)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(assessmentInfoVO)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(nameIdVO)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(nameIdContainerVO)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(questionInfoVO)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(testSessionInfoVO)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(studentInfoVO)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(studentResponseVO)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://assessments.example/Clicker")>  _
    Public Class baseVO
    End Class
    
    ''' <summary>
    ''' One student's answers to one test, keyed by studentId and testId. It carries the same
    ''' queueKey member as studentInfoVO, so the two records can be matched on either identifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://assessments.example/Clicker")>  _
    Public Class studentResponseVO
        Inherits baseVO
        
        ''' <summary>
        ''' Serialized as repeated answers elements, one per array entry, in array order. The
        ''' position of each string is therefore the only link between an answer and its question,
        ''' and a Nothing entry is kept in place as a nil element so that later answers do not
        ''' shift.
        ''' </summary>
        Private answersField() As String
        
        ''' <summary>
        ''' Long is a value type, so an element missing from the incoming XML leaves this at 0 and
        ''' the serializer always writes it on output. A key of 0 cannot be told apart from no key
        ''' at all.
        ''' </summary>
        Private queueKeyField As Long
        
        Private studentIdField As String
        
        Private testIdField As String
        
        <System.Xml.Serialization.XmlElementAttribute("answers", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property answers() As String()
            Get
                Return Me.answersField
            End Get
            Set
                Me.answersField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property queueKey() As Long
            Get
                Return Me.queueKeyField
            End Get
            Set
                Me.queueKeyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property studentId() As String
            Get
                Return Me.studentIdField
            End Get
            Set
                Me.studentIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property testId() As String
            Get
                Return Me.testIdField
            End Get
            Set
                Me.testIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Minimal pair of a numeric id and a display name. The district, school, class and subject
    ''' arrays of nameIdContainerVO all use this class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://assessments.example/Clicker")>  _
    Public Class nameIdVO
        Inherits baseVO
        
        ''' <summary>
        ''' As with the other Long members, a missing id element deserializes as 0 rather than
        ''' failing, so callers that treat 0 as a real id cannot detect absence.
        ''' </summary>
        Private idField As Long
        
        Private nameField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property id() As Long
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Summary of one assignment in a container's assignmentList. Unlike nameIdVO, its identifier
    ''' is a string, so ids from the two kinds of list are not directly comparable.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://assessments.example/Clicker")>  _
    Public Class assignmentInfoVO
        Inherits baseVO
        
        Private assignmentIdField As String
        
        Private availForClickerField As String
        
        ''' <summary>
        ''' The start and end dates stay as raw strings. Nothing here parses them or checks that
        ''' startDate precedes endDate, so any date arithmetic has to convert them first and handle
        ''' text that does not parse.
        ''' </summary>
        Private endDateField As String
        
        Private nameField As String
        
        Private startDateField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property assignmentId() As String
            Get
                Return Me.assignmentIdField
            End Get
            Set
                Me.assignmentIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property availForClicker() As String
            Get
                Return Me.availForClickerField
            End Get
            Set
                Me.availForClickerField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property endDate() As String
            Get
                Return Me.endDateField
            End Get
            Set
                Me.endDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property startDate() As String
            Get
                Return Me.startDateField
            End Get
            Set
                Me.startDateField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One roster entry in testSessionInfoVO.studentList. Its studentId and queueKey match the
    ''' same-named members of studentResponseVO, which is how a response can be tied back to a
    ''' listed student.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://assessments.example/Clicker")>  _
    Public Class studentInfoVO
        Inherits baseVO
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        Private queueKeyField As Long
        
        Private studentIdField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property firstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property lastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property queueKey() As Long
            Get
                Return Me.queueKeyField
            End Get
            Set
                Me.queueKeyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property studentId() As String
            Get
                Return Me.studentIdField
            End Get
            Set
                Me.studentIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes one question within a test session. Only the numeric members are typed;
    ''' correctAnswer stays text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://assessments.example/Clicker")>  _
    Public Class questionInfoVO
        Inherits baseVO
        
        Private correctAnswerField As String
        
        ''' <summary>
        ''' Stored independently of correctAnswer. Nothing in this class checks that the correct
        ''' answer falls within noOfChoices, so a consumer that relies on that must check it.
        ''' </summary>
        Private noOfChoicesField As Integer
        
        ''' <summary>
        ''' The key is stored as Long and defaults to 0 when the element is absent, in the same way
        ''' as the other Long keys.
        ''' </summary>
        Private probdKeyField As Long
        
        ''' <summary>
        ''' Integer question number. Because the answers in studentResponseVO are only positional,
        ''' this number is what a consumer would sort or match on to line answers up with questions.
        ''' </summary>
        Private questionNoField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property correctAnswer() As String
            Get
                Return Me.correctAnswerField
            End Get
            Set
                Me.correctAnswerField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property noOfChoices() As Integer
            Get
                Return Me.noOfChoicesField
            End Get
            Set
                Me.noOfChoicesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property probdKey() As Long
            Get
                Return Me.probdKeyField
            End Get
            Set
                Me.probdKeyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property questionNo() As Integer
            Get
                Return Me.questionNoField
            End Get
            Set
                Me.questionNoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Result of the class-roster call. It pairs the questions of one test with the students
    ''' expected to answer it. Either list can come back as Nothing, so a consumer must test both
    ''' before iterating them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://assessments.example/Clicker")>  _
    Public Class testSessionInfoVO
        Inherits baseVO
        
        ''' <summary>
        ''' Flattened into repeated questionList elements. The array keeps the order in which the
        ''' elements appear, which is not necessarily questionNo order.
        ''' </summary>
        Private questionListField() As questionInfoVO
        
        Private studentListField() As studentInfoVO
        
        Private testIdField As String
        
        <System.Xml.Serialization.XmlElementAttribute("questionList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property questionList() As questionInfoVO()
            Get
                Return Me.questionListField
            End Get
            Set
                Me.questionListField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("studentList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property studentList() As studentInfoVO()
            Get
                Return Me.studentListField
            End Get
            Set
                Me.studentListField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property testId() As String
            Get
                Return Me.testIdField
            End Get
            Set
                Me.testIdField = value
            End Set
        End Property
    End Class
    
End Namespace

Namespace AcuityService
    
    ''' <summary>
    ''' Completion arguments for the version query. The pattern below repeats in every class that
    ''' follows; only the declared type of Result changes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the results array passed in at construction. Result reads only index 0, and any
        ''' further entries are kept but never exposed.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to code in the same assembly. Exception, cancellation flag
        ''' and user state go to the base class, and the results array is stored by reference, not
        ''' copied.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Read-only and evaluated on every access. The same error or cancellation check runs each
        ''' time, so repeated reads after a failed call keep throwing.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                ' Throws TargetInvocationException wrapping the stored error, or
                ' InvalidOperationException when the operation was cancelled. This happens before
                ' results is touched, so a failed call never reaches the index below even if its
                ' results array is Nothing.
                Me.RaiseExceptionIfNecessary
                ' Casts the first result slot. A value of another type raises InvalidCastException
                ' here rather than when the call completes.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the authenticate call, whose Result is a Long.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class authenticateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Long
            Get
                Me.RaiseExceptionIfNecessary
                ' Converting with CType to a value type means a Nothing in slot 0 yields 0 instead
                ' of throwing. A caller cannot distinguish a returned 0 from an empty result.
                Return CType(Me.results(0),Long)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the district-list lookup, returning the shared container type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getDistrictListByUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As nameIdContainerVO
            Get
                Me.RaiseExceptionIfNecessary
                ' Reference-type cast: a Nothing in slot 0 passes through as Nothing, so callers
                ' must check Result before reading its lists.
                Return CType(Me.results(0),nameIdContainerVO)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the school-list lookup. They follow the same
    ''' RaiseExceptionIfNecessary-then-cast sequence and return the shared container.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getSchoolListByUserAndDistrictCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As nameIdContainerVO
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),nameIdContainerVO)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the class-list lookup, again returning nameIdContainerVO.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getClassListByUserAndSchoolCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As nameIdContainerVO
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),nameIdContainerVO)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the subject lookup, returning the shared container.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getSubjectsByUserAndClassCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As nameIdContainerVO
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),nameIdContainerVO)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the assessment-list lookup. The result type is the general
    ''' container, so the data sits in its assessmentList array rather than in a dedicated type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getAssessmentListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As nameIdContainerVO
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),nameIdContainerVO)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the assignment-list lookup, returning the same container class as
    ''' the other lookups.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getAssignmentListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As nameIdContainerVO
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),nameIdContainerVO)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the roster call. This is the only class here whose Result is a
    ''' testSessionInfoVO.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class generateClassRosterForAssignmentsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As testSessionInfoVO
            Get
                Me.RaiseExceptionIfNecessary
                ' The same first-slot cast applies. A Nothing session passes through unchanged,
                ' and any other type in slot 0 throws InvalidCastException on access.
                Return CType(Me.results(0),testSessionInfoVO)
            End Get
        End Property
    End Class
    
End Namespace
