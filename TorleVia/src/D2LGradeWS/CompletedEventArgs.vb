' Holds the SOAP header types and the completion-event argument classes for an asynchronous grade
' web-service client. SoapHeaderBase carries version, correlation and authentication strings plus
' any unmapped XML attributes, and RequestHeaderInfo is its concrete form, serialized as the
' RequestHeader element in the common namespace. Each CompletedEventArgs class is built from an
' object array, an exception, a cancel flag and a user state when an operation finishes. Its
' Result property first lets AsyncCompletedEventArgs throw for a failed or cancelled call, then
' casts element 0 of the array to that operation's response type. The four set operations share
' one response type.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LGradeWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TorleVia.D2LGradeWS.RequestHeaderInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TorleVia.D2LGradeWS.ResponseHeaderInfo))>  _
    Partial Public MustInherit Class SoapHeaderBase
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' SoapHeaderBase is MustInherit and derives from SoapHeader, so only subclasses are ever
        ''' instantiated. The XmlInclude attributes on it let XmlSerializer recognize
        ''' RequestHeaderInfo and ResponseHeaderInfo wherever a SoapHeaderBase is expected. Each of
        ''' its fields starts as Nothing and stays so until its setter runs.
        ''' </summary>
        Private versionField As String
        
        ''' <summary>
        ''' No XmlElement attribute renames the properties, so XmlSerializer uses each property
        ''' name, spelling included, as the element name; renaming CorellationId would change the
        ''' element written and read on the wire.
        ''' </summary>
        Private corellationIdField As String
        
        ''' <summary>
        ''' When this stays Nothing, the header carries no token element, because XmlSerializer
        ''' writes no element for a Nothing string unless the member is marked nullable.
        ''' </summary>
        Private authenticationTokenField As String
        
        ''' <summary>
        ''' Because AnyAttr carries XmlAnyAttribute, attributes on the header element that match no
        ''' other member are gathered here during deserialization and written back out during
        ''' serialization.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        '''<remarks/>
        Public Property Version() As String
            Get
                Return Me.versionField
            End Get
            Set
                ' The setters store the value without any check, so Nothing, empty or any other
                ' string is accepted and sent exactly as given.
                Me.versionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CorellationId() As String
            Get
                Return Me.corellationIdField
            End Get
            Set
                Me.corellationIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AuthenticationToken() As String
            Get
                Return Me.authenticationTokenField
            End Get
            Set
                Me.authenticationTokenField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                ' Only the array reference is stored, not a copy, so changing its elements after
                ' assignment changes what is later serialized.
                Me.anyAttrField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Xml.Serialization.XmlRootAttribute("RequestHeader", Namespace:="http://www.desire2learn.com/services/common/xsd/common-v1_0", IsNullable:=false)>  _
    Partial Public Class RequestHeaderInfo
        Inherits SoapHeaderBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RecalculateCalculatedFinalGradeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Carries the outcome of one RecalculateCalculatedFinalGrade call. results is expected to
        ''' hold the response at index 0, and nothing in this class checks the array's length.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly can build these arguments.
        ''' AsyncCompletedEventArgs keeps exception, cancelled and userState and exposes them as
        ''' Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As RecalculateCalculatedFinalGradeResponse
            Get
                ' RaiseExceptionIfNecessary runs before the array is read. It throws a
                ' TargetInvocationException wrapping Error when Error is not Nothing, and
                ' otherwise an InvalidOperationException when Cancelled is True. A handler that
                ' checks Error and Cancelled first can avoid the throw.
                Me.RaiseExceptionIfNecessary
                ' CType from Object lets Nothing pass through as Nothing, while an element of any
                ' other type raises InvalidCastException.
                Return CType(Me.results(0),RecalculateCalculatedFinalGradeResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CreateTextGradeItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as the other completion arguments. results is set once in the constructor
        ''' and never replaced, so Result returns the same element on every read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' MyBase.New must be the first statement in a VB constructor, so the base error,
            ' cancel and state values are set before results is stored.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CreateTextGradeItemResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' With results = {resp} and no error, Result returns resp as a
                ' CreateTextGradeItemResponse. With an empty array, reading index 0 raises
                ' IndexOutOfRangeException.
                Return CType(Me.results(0),CreateTextGradeItemResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CreateNumericGradeItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Only the caller's array reference is kept, so a change to element 0 made after
        ''' construction shows up through Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CreateNumericGradeItemResponse
            Get
                ' For example, with exception set to a TimeoutException and cancelled False,
                ' reading Result throws a TargetInvocationException whose InnerException is that
                ' TimeoutException, and results is never touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CreateNumericGradeItemResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CreatePassFailGradeItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The array is typed Object so every operation can use the same constructor shape; the
        ''' typed view exists only in Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CreatePassFailGradeItemResponse
            Get
                ' For example, with exception Nothing and cancelled True, Result throws
                ' InvalidOperationException even if results(0) holds a valid response.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CreatePassFailGradeItemResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetGradeObjectsByOrgUnitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' results may contain more than one element, but only index 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGradeObjectsByOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing in results(0) comes back as Nothing without error, so callers of
                ' Result must handle a Nothing response separately from a failed call.
                Return CType(Me.results(0),GetGradeObjectsByOrgUnitResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetNumericGradeItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' userState is passed through unchanged and returned as UserState. This lets a handler
        ''' tell apart several pending calls of this operation.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetNumericGradeItemResponse
            Get
                ' The check runs on every read of Result, so a failed or cancelled call throws
                ' each time Result is read, not just the first time.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetNumericGradeItemResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetPassFailGradeItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores exception and cancelled independently. If both are set, the
            ' error wins, because RaiseExceptionIfNecessary checks Error before Cancelled.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetPassFailGradeItemResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast happens on each read, so the cost and any InvalidCastException recur
                ' with every access.
                Return CType(Me.results(0),GetPassFailGradeItemResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetTextGradeItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The class is marked DebuggerStepThrough, so the debugger steps over its constructor and
        ''' Result rather than into them.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetTextGradeItemResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' If results(0) holds a GetTextGradeItemResponse, the cast returns that same
                ' object rather than a copy.
                Return CType(Me.results(0),GetTextGradeItemResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetCalculatedFinalGradeItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' No null check is made here. If results is Nothing, construction still succeeds, and
            ' the NullReferenceException appears only when Result is read after a successful call.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetCalculatedFinalGradeItemResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Reached only when Error is Nothing and Cancelled is False; the response's own
                ' content is not inspected.
                Return CType(Me.results(0),GetCalculatedFinalGradeItemResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetAdjustedFinalGradeItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Declared Partial, so further members can be added in a separate part of this class
        ''' without changing the constructor or Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetAdjustedFinalGradeItemResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: results = {Nothing}, exception Nothing, cancelled False; Result returns
                ' Nothing and raises no exception.
                Return CType(Me.results(0),GetAdjustedFinalGradeItemResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class DeleteGradeItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The result slot is read only through Result. Error, Cancelled and UserState come from
        ''' the base class and never touch results.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DeleteGradeItemResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' On success this returns the object stored at index 0 as a
                ' DeleteGradeItemResponse. On error, the exception passed to the constructor
                ' surfaces, wrapped, instead.
                Return CType(Me.results(0),DeleteGradeItemResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SetTextGradeValueCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This class and the three set-value classes after it all expose SetGradeValueResponse, so
        ''' one handler written against that type can serve every set operation.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SetGradeValueResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Any SetGradeValueResponse passes the cast, so the result alone cannot show which
                ' set operation produced it; the event it arrived on, or UserState, has to tell.
                Return CType(Me.results(0),SetGradeValueResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SetNumericGradeValueCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Built the same way as SetTextGradeValueCompletedEventArgs; only the class, and so the
        ''' event it is raised with, differs.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SetGradeValueResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: results(0) holds a SetGradeValueResponse and no error occurred; the
                ' same object is returned, as it would be for a text, pass-fail or adjusted final
                ' value.
                Return CType(Me.results(0),SetGradeValueResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SetPassFailGradeValueCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' results is private and has no setter, so after construction the array can be changed
        ''' only through the reference held by whoever built this object.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SetGradeValueResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A cancelled pass-fail set throws InvalidOperationException here, even when the
                ' array already contains a response.
                Return CType(Me.results(0),SetGradeValueResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SetAdjustedFinalGradeValueCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This is the last of the four classes that return the shared SetGradeValueResponse.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SetGradeValueResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' The same base checks apply: the error is raised first, then cancellation, and
                ' only then the cast.
                Return CType(Me.results(0),SetGradeValueResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetGradeValueByGradeObjectUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The response for one grade object and user arrives at index 0. As with every class here,
        ''' the array is trusted to have at least one element.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGradeValueByGradeObjectUserResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' With Option Strict Off, CType still checks the type at run time, so a wrong
                ' element type fails here and not at compile time.
                Return CType(Me.results(0),GetGradeValueByGradeObjectUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetGradeValuesByOrgUnitUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' One response object is expected for the org unit and user; whatever values it holds come
        ''' inside that single element.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGradeValuesByOrgUnitUserResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A TargetInvocationException from this getter carries the real cause in
                ' InnerException, which equals Error.
                Return CType(Me.results(0),GetGradeValuesByOrgUnitUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetGradeValuesByGradeObjectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Fields and constructor follow the shared pattern; only the response type read by Result
        ''' differs.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGradeValuesByGradeObjectResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns a GetGradeValuesByGradeObjectResponse, or Nothing when element 0 is
                ' Nothing.
                Return CType(Me.results(0),GetGradeValuesByGradeObjectResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetGradeValuesByUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' A handler should test Error and Cancelled before touching Result, because Result
        ''' rethrows both conditions.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGradeValuesByUserResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: results = {r, extra}; only r is cast and returned, and extra is
                ' ignored.
                Return CType(Me.results(0),GetGradeValuesByUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetGradeValuesByOrgUnitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' results holds the deserialized reply for the org-unit query at index 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGradeValuesByOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' An element of another response type, for example a GetGradeValuesByUserResponse,
                ' raises InvalidCastException.
                Return CType(Me.results(0),GetGradeValuesByOrgUnitResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetFinalGradeValuesByUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The final-grade values for the user are expected at index 0, like every other result in
        ''' this set of classes.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetFinalGradeValuesByUserResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing is cached: each read repeats the base check and the cast on the stored
                ' array.
                Return CType(Me.results(0),GetFinalGradeValuesByUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetFinalGradeSymbolsByUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' userState is any object the caller chose, or Nothing; it is returned without being
        ''' inspected.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetFinalGradeSymbolsByUserResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the element at index 0 as a GetFinalGradeSymbolsByUserResponse once the
                ' error and cancel checks pass.
                Return CType(Me.results(0),GetFinalGradeSymbolsByUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetGradeSymbolsByUserOrgUnitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Follows the same constructor contract, so results, exception, cancelled and userState
        ''' must be supplied together in that order.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGradeSymbolsByUserOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: cancelled False, exception Nothing, results(0) = s; Result returns s
                ' typed as GetGradeSymbolsByUserOrgUnitResponse.
                Return CType(Me.results(0),GetGradeSymbolsByUserOrgUnitResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetGradeSymbolsByGradeObjectCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The last completion class here; like the others, it exposes the array only through
        ''' Result and never through a public field.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetGradeSymbolsByGradeObjectResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' The error and cancel checks above guarantee that this cast runs only for calls
                ' that completed without error and were not cancelled.
                Return CType(Me.results(0),GetGradeSymbolsByGradeObjectResponse)
            End Get
        End Property
    End Class
    
End Namespace
