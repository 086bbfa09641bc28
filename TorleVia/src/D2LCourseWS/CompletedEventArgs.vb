' Wraps the outcome of each asynchronous course, group, section and org-unit call in a typed
' event-argument object that is handed to that call's completion handler. Every class here
' inherits AsyncCompletedEventArgs and passes the error, cancellation flag and caller state to
' that base. Each keeps the raw result array in a private field. Its Result property first lets
' the base throw if the call failed or was cancelled, then casts the first array element to the
' response type for that call. The Friend constructors limit construction to this assembly, so the
' code that finishes each call decides what goes into the array. Several classes share one
' response type.
Option Strict On
Option Explicit On


Namespace D2LCourseWS
    
    ''' <summary>
    ''' Completion arguments for creating a course offering; Result yields a
    ''' CreateCourseOfferingResponse. DebuggerStepThrough makes the debugger step over these
    ''' members. The DesignerCategory value "code" keeps design tools from opening the class in a
    ''' visual designer. Every later class in the file repeats this layout with its own name and
    ''' response type, so the notes here on the field, constructor and Result apply to all of them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateCourseOfferingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array the completing code passed in. Arrays are reference types, so the
        ''' reference is stored and the array is not copied; later changes made by the array's owner
        ''' show through Result. Only element 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code inside this assembly can build these arguments. The exception,
        ''' cancelled and userState values go straight to AsyncCompletedEventArgs, which exposes
        ''' them as Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' A Visual Basic constructor must make its base call first. This call records the
            ' failure state that RaiseExceptionIfNecessary later checks.
            MyBase.New(exception, cancelled, userState)
            ' Nothing is checked here, so a Nothing or empty array is accepted and only causes an
            ' exception when Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CreateCourseOfferingResponse
            Get
                ' Throws before any indexing when the call did not succeed. If Error is set, it
                ' throws a TargetInvocationException whose InnerException is that error;
                ' otherwise, if Cancelled is True, it throws an InvalidOperationException. For
                ' example, with exception set to a timeout error and results = Nothing, reading
                ' Result raises the wrapped timeout and not a NullReferenceException.
                Me.RaiseExceptionIfNecessary
                ' Option Strict On forbids the implicit narrowing from Object, so CType is
                ' required. A Nothing element returns Nothing, and an element of another type
                ' throws InvalidCastException. If results is Nothing, a NullReferenceException is
                ' thrown; an empty array throws IndexOutOfRangeException. Nothing is cached, so
                ' each read repeats both the check and the cast.
                Return CType(Me.results(0),CreateCourseOfferingResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for fetching one course offering. Its Result type, GetCourseOfferingResponse, is
    ''' the same one the by-code lookup below returns, so one handler routine can accept the result
    ''' of either call.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCourseOfferingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same role as in every class here: the untyped result array, filled by the completing
        ''' code and indexed only at 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetCourseOfferingResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: with results = {r}, where r is a GetCourseOfferingResponse, and with no
                ' error or cancellation, this returns r itself, the same instance on every read.
                Return CType(Me.results(0),GetCourseOfferingResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Course offering lookup by code. It differs from the class above only in name: both store the
    ''' array the same way and cast element 0 to GetCourseOfferingResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCourseOfferingByCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetCourseOfferingResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Elements after index 0 are ignored, so an array of {r, extra} yields r.
                Return CType(Me.results(0),GetCourseOfferingResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for updating a course offering. Result is typed as UpdateOrgUnitResponse rather
    ''' than a course-specific type; the group and section update classes return the same type.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateCourseOfferingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As UpdateOrgUnitResponse
            Get
                ' Reading Result on a cancelled update with no error raises
                ' InvalidOperationException, even if the array already holds a response.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UpdateOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for deleting a course offering. Like the group and section delete classes, Result
    ''' is a DeleteOrgUnitResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteCourseOfferingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DeleteOrgUnitResponse
            Get
                ' The check runs on every read. A handler that catches the exception and reads
                ' Result again gets the same kind of exception again.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeleteOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing group types; Result is a GetGroupTypesResponse, the plural form of the
    ''' type used by the class below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetGroupTypesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGroupTypesResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast changes only the static type. The returned object is the array element
                ' itself, not a converted copy.
                Return CType(Me.results(0),GetGroupTypesResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for fetching a single group type, typed as GetGroupTypeResponse rather than the
    ''' plural list type above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetGroupTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGroupTypeResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' This property throws on both failure and cancellation. A handler that wants to
                ' branch without catching must test Error and Cancelled before reading it.
                Return CType(Me.results(0),GetGroupTypeResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for creating a group type; Result is a CreateGroupTypeResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateGroupTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CreateGroupTypeResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A response object of the wrong class stored at index 0 fails here with
                ' InvalidCastException, not at construction, because the constructor accepts any
                ' Object array.
                Return CType(Me.results(0),CreateGroupTypeResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for updating a group type. Unlike the course offering, group and section updates,
    ''' this one has its own UpdateGroupTypeResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateGroupTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As UpdateGroupTypeResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Under Option Strict On, this explicit cast is the only conversion point; no late
                ' binding takes place.
                Return CType(Me.results(0),UpdateGroupTypeResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for deleting a group type. It uses a dedicated DeleteGroupTypeResponse instead of
    ''' the DeleteOrgUnitResponse shared by the course offering, group and section deletes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteGroupTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DeleteGroupTypeResponse
            Get
                ' Error takes precedence over Cancelled. When both are set, the
                ' TargetInvocationException wrapping Error is the one raised.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeleteGroupTypeResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for creating a group; Result is a CreateGroupResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateGroupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CreateGroupResponse
            Get
                ' A successful call whose array holds Nothing at index 0 makes Result return
                ' Nothing without any exception, so callers that dereference it must allow for
                ' that.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CreateGroupResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for fetching a group by identifier. It shares GetGroupResponse with the by-code
    ''' class that follows.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetGroupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGroupResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetGroupResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Group lookup by code, returning the same GetGroupResponse type as the class above; only the
    ''' class name tells the two apart.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetGroupByCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGroupResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetGroupResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for updating a group. Result is the shared UpdateOrgUnitResponse, so the Result
    ''' type alone does not show which kind of unit was updated; the event-argument class does.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateGroupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' UserState from the constructor lives in the base class, not in this field. Handlers use
        ''' it to tell apart overlapping calls of the same kind.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As UpdateOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UpdateOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for deleting a group, again typed as the shared DeleteOrgUnitResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteGroupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DeleteOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeleteOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for creating a section; Result is a CreateSectionResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateSectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CreateSectionResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Same order as every Result getter here: the failure check first, then the index,
                ' then the cast. Reversing them would surface array or cast errors in place of the
                ' real call error.
                Return CType(Me.results(0),CreateSectionResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for fetching a section by identifier. It shares GetSectionResponse with the
    ''' by-code class below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetSectionResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSectionResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Section lookup by code, returning the same GetSectionResponse as the class above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSectionByCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetSectionResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSectionResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for updating a section. It is the third class typed as UpdateOrgUnitResponse,
    ''' after the course offering and group updates.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateSectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As UpdateOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UpdateOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for deleting a section. It is the third class typed as DeleteOrgUnitResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteSectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DeleteOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeleteOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for attaching a child org unit; Result is an AddChildOrgUnitResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AddChildOrgUnitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As AddChildOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),AddChildOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for detaching a child org unit; Result is a RemoveChildOrgUnitResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RemoveChildOrgUnitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As RemoveChildOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RemoveChildOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing child org-unit type identifiers; Result is a
    ''' GetChildOrgUnitTypeIdsResponse, used by no other class here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildOrgUnitTypeIdsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetChildOrgUnitTypeIdsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetChildOrgUnitTypeIdsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing child org-unit identifiers. GetOrgUnitIdsResponse is shared with the
    ''' parent-identifier class below, so both directions deliver the same result shape.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildOrgUnitIdsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetOrgUnitIdsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetOrgUnitIdsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing parent org-unit identifiers, typed as the same GetOrgUnitIdsResponse
    ''' as the child list above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetParentOrgUnitIdsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetOrgUnitIdsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetOrgUnitIdsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing child groups. GetGroupsResponse is shared with the by-type variant
    ''' that follows.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildGroupsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGroupsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetGroupsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Child group listing filtered by type, returning the same GetGroupsResponse as the unfiltered
    ''' class above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildGroupsByTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGroupsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetGroupsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing child sections; Result is the plural GetSectionsResponse, not the
    ''' single-section GetSectionResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildSectionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetSectionsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSectionsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing child course offerings; Result is the plural
    ''' GetCourseOfferingsResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildCourseOfferingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetCourseOfferingsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCourseOfferingsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing child course templates; Result is a GetCourseTemplatesResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildCourseTemplatesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetCourseTemplatesResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCourseTemplatesResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing child departments; Result is a GetDepartmentsResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildDepartmentsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetDepartmentsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetDepartmentsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing child semesters; Result is a GetSemestersResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildSemestersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetSemestersResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSemestersResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing child custom org units. GetCustomOrgUnitsResponse is shared with the
    ''' by-type variant below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildCustomOrgUnitsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetCustomOrgUnitsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCustomOrgUnitsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Custom org-unit listing filtered by type, typed as the same GetCustomOrgUnitsResponse as the
    ''' class above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildCustomOrgUnitsByTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetCustomOrgUnitsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCustomOrgUnitsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for listing child org units of any kind. Result is a GetChildOrgUnitsResponse,
    ''' distinct from the GetOrgUnitIdsResponse used by the identifier lists.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildOrgUnitsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetChildOrgUnitsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetChildOrgUnitsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for linking a course offering to a navbar; Result is a
    ''' LinkCourseOfferingToNavbarResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LinkCourseOfferingToNavbarCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As LinkCourseOfferingToNavbarResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LinkCourseOfferingToNavbarResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for linking a course offering to a homepage; Result is a
    ''' LinkCourseOfferingToHomepageResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LinkCourseOfferingToHomepageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As LinkCourseOfferingToHomepageResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LinkCourseOfferingToHomepageResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for setting course offering colors; Result is a SetCourseOfferingColorsResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SetCourseOfferingColorsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SetCourseOfferingColorsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SetCourseOfferingColorsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for configuring course offering appearance; Result is a
    ''' ConfigureCourseOfferingAppearanceResponse. It follows the same check, index and cast
    ''' sequence as every class above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ConfigureCourseOfferingAppearanceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ConfigureCourseOfferingAppearanceResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' As in every getter here, only the first array element becomes the result. Any
                ' extra values the completing code places in the array stay unreachable through
                ' this property.
                Return CType(Me.results(0),ConfigureCourseOfferingAppearanceResponse)
            End Get
        End Property
    End Class
    
End Namespace
