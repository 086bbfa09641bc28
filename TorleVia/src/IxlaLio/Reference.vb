Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace IxlaLio
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://updates.example/")>  _
    Partial Public Class UpdateInfo
        
        ''' <summary>
        ''' Version and DownloadLink hold the text exactly as the service sends it. Nothing in this
        ''' class parses or checks them.
        ''' </summary>
        Private productField As String
        
        ''' <summary>
        ''' XmlSerializer reads and writes the public properties below, not these private fields;
        ''' each property's name is its element name, since none carries an XmlElement attribute.
        ''' </summary>
        Private versionField As String
        
        Private downloadLinkField As String
        
        Private otherInfoField As String
        
        ''' <summary>
        ''' No setter here checks its value, and a property left as Nothing is omitted from the XML
        ''' that XmlSerializer writes for this class.
        ''' </summary>
        Public Property Product() As String
            Get
                Return Me.productField
            End Get
            Set
                ' Strings are immutable, so storing the reference leaves the caller nothing it can
                ' change later.
                Me.productField = value
            End Set
        End Property
        
        Public Property Version() As String
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
        
        Public Property DownloadLink() As String
            Get
                Return Me.downloadLinkField
            End Get
            Set
                Me.downloadLinkField = value
            End Set
        End Property
        
        Public Property OtherInfo() As String
            Get
                Return Me.otherInfoField
            End Get
            Set
                Me.otherInfoField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CallRequestUpdateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Nothing here checks the array: a Nothing array makes Result throw NullReferenceException
        ''' and an empty one IndexOutOfRangeException.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to code in the same assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores exception and cancelled; RaiseExceptionIfNecessary later
            ' throws TargetInvocationException wrapping a non-Nothing exception, or
            ' InvalidOperationException if cancelled is True.
            MyBase.New(exception, cancelled, userState)
            ' The array is kept as given, and Result reads only element 0.
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As UpdateInfo
            Get
                ' Throws if the call failed or was cancelled, so check Error and Cancelled before
                ' reading Result.
                Me.RaiseExceptionIfNecessary
                ' CType to a class is a cast: Nothing passes through as Nothing, and an element of
                ' another type throws InvalidCastException.
                Return CType(Me.results(0),UpdateInfo)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class VersionNotesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Same contract as the constructor above: only Friend code can build it, and the base
        ''' class records exception and cancelled for Result to check.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' As with the result above, reading this throws when the call failed or was
                ' cancelled.
                Me.RaiseExceptionIfNecessary
                ' CType to String converts rather than casts here: Nothing gives Nothing, not an
                ' empty string, and a boxed Integer 5 would come back as "5".
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
