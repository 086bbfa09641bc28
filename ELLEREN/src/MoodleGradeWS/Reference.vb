' Holds the grade-service message types and the event plumbing for its asynchronous calls. The Dto
' and View classes are field-backed property bags; their attributes make XmlSerializer read and
' write each property as an unqualified child element under one XML namespace, and the debugger
' steps over their accessors. Each CompletedEventArgs class receives the raw reply as an object
' array plus any error, a cancellation flag and caller state. Its Result property rethrows a
' failure or cancellation first, and only then casts slot 0 to the expected reply type. The
' delegates at the end give each completion event its handler signature, pairing a sender with the
' matching event-args type.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MoodleGradeWS

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/grades")>  _
    Partial Public Class gradingErrorDto

        ''' <summary>
        ''' Device identifier the error refers to; like the other string fields in this class it
        ''' stays Nothing until assigned or read from XML, and a Nothing string is left out of the
        ''' serialized element list.
        ''' </summary>
        Private deviceIdField As String

        ''' <summary>
        ''' Error text for that device and item, kept exactly as received, with no length or format
        ''' rule applied by this class.
        ''' </summary>
        Private errorMessageField As String

        ''' <summary>
        ''' Title of the gradebook item the error concerns; the same element name, itemTitle, also
        ''' appears in sessionGradeDto and gradebookItemView.
        ''' </summary>
        Private itemTitleField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property deviceId() As String
            Get
                ' The accessors pass straight through to the backing field, with no validation,
                ' trimming or null check.
                Return Me.deviceIdField
            End Get
            Set
                ' Assigning Nothing here removes the deviceId element from the next serialized
                ' message rather than writing an empty one.
                Me.deviceIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property errorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set
                ' Any string is accepted, including one that spans several lines; XmlSerializer
                ' escapes markup characters when writing it.
                Me.errorMessageField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemTitle() As String
            Get
                Return Me.itemTitleField
            End Get
            Set
                ' Stores the title unchanged, so two titles differing only in case or spacing stay
                ' distinct values.
                Me.itemTitleField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/grades")>  _
    Partial Public Class exportSessionErrorDto

        ''' <summary>
        ''' Error code from the export reply, held as a string, so codes are neither parsed nor
        ''' compared numerically here.
        ''' </summary>
        Private codeField As String

        ''' <summary>
        ''' Description paired with code; it serializes as element desc, because the attribute keeps
        ''' the property name unchanged.
        ''' </summary>
        Private descField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property code() As String
            Get
                Return Me.codeField
            End Get
            Set
                ' Plain field assignment; setting code does not touch desc, so the two can be
                ' filled independently or left partly empty.
                Me.codeField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property desc() As String
            Get
                Return Me.descField
            End Get
            Set
                Me.descField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/grades")>  _
    Partial Public Class exportSessionDataDto

        ''' <summary>
        ''' Course identifier this exported record belongs to, carried as a string, so no numeric
        ''' range is checked.
        ''' </summary>
        Private courseIdField As String

        ''' <summary>
        ''' Exported payload held as one string; any structure inside it is opaque to this class and
        ''' must be decoded by whoever reads it.
        ''' </summary>
        Private exportObjectField As String

        ''' <summary>
        ''' Errors attached to this export. The XmlElement("error") attribute on an array property
        ''' writes each entry as a sibling error element with no wrapper, so three entries become
        ''' three consecutive error elements inside the record.
        ''' </summary>
        Private errorField() As exportSessionErrorDto

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property courseId() As String
            Get
                Return Me.courseIdField
            End Get
            Set
                Me.courseIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property exportObject() As String
            Get
                Return Me.exportObjectField
            End Get
            Set
                Me.exportObjectField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property [error]() As exportSessionErrorDto()
            Get
                ' The property name is bracketed because Error is a Visual Basic keyword;
                ' serialization uses the name given in the attribute, not the bracketed
                ' identifier.
                Return Me.errorField
            End Get
            Set
                ' Stores the array reference itself, so later changes to the caller's array show
                ' through this property.
                Me.errorField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/grades")>  _
    Partial Public Class exportSessionDataResponseDto

        ''' <summary>
        ''' The single exported record wrapped by the response. Since the attribute gives no name,
        ''' the element is named after the property, ExportedData with a capital E, and XML names
        ''' are case-sensitive.
        ''' </summary>
        Private exportedDataField As exportSessionDataDto

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ExportedData() As exportSessionDataDto
            Get
                ' Nothing when the reply had no ExportedData element, so check it before reaching
                ' courseId or error through it.
                Return Me.exportedDataField
            End Get
            Set
                Me.exportedDataField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/grades")>  _
    Partial Public Class sessionGradeDto

        ''' <summary>
        ''' Device identifier the score is posted for, sent only when not Nothing.
        ''' </summary>
        Private deviceIdField As String

        ''' <summary>
        ''' Gradebook item title the score belongs to.
        ''' </summary>
        Private itemTitleField As String

        ''' <summary>
        ''' Points earned, as a Double, so a fractional score such as 7.5 survives. It defaults to
        ''' 0, which cannot be told apart from a real zero without the Specified flag.
        ''' </summary>
        Private pointsEarnedField As Double

        ''' <summary>
        ''' Flag for XmlSerializer's Specified naming convention: while False the pointsEarned
        ''' element is omitted on write, and on read it becomes True only when the element was
        ''' present.
        ''' </summary>
        Private pointsEarnedFieldSpecified As Boolean

        ''' <summary>
        ''' Maximum points for the item, sent under the same Specified rule as pointsEarned.
        ''' </summary>
        Private pointsPossibleField As Double

        ''' <summary>
        ''' Must be set True alongside pointsPossible; with pointsPossible = 10 but this flag left
        ''' False, the message carries no pointsPossible element at all.
        ''' </summary>
        Private pointsPossibleFieldSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property deviceId() As String
            Get
                Return Me.deviceIdField
            End Get
            Set
                Me.deviceIdField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemTitle() As String
            Get
                Return Me.itemTitleField
            End Get
            Set
                Me.itemTitleField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property pointsEarned() As Double
            Get
                Return Me.pointsEarnedField
            End Get
            Set
                ' Setting the value does not set pointsEarnedSpecified, so both must be assigned.
                ' For example, pointsEarned = 8 with the flag still False serializes with no
                ' pointsEarned element.
                Me.pointsEarnedField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pointsEarnedSpecified() As Boolean
            Get
                ' XmlIgnore keeps the flag itself out of the XML; its only effect is whether
                ' pointsEarned is written.
                Return Me.pointsEarnedFieldSpecified
            End Get
            Set
                Me.pointsEarnedFieldSpecified = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property pointsPossible() As Double
            Get
                Return Me.pointsPossibleField
            End Get
            Set
                ' Like pointsEarned, assigning a value leaves pointsPossibleSpecified unchanged.
                Me.pointsPossibleField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pointsPossibleSpecified() As Boolean
            Get
                ' After deserializing a reply, False here means the element was absent and
                ' pointsPossible is just the default 0.
                Return Me.pointsPossibleFieldSpecified
            End Get
            Set
                Me.pointsPossibleFieldSpecified = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/grades")>  _
    Partial Public Class gradebookItemView

        ''' <summary>
        ''' Creator of the gradebook item, kept as the string the service sent.
        ''' </summary>
        Private creatorField As String

        ''' <summary>
        ''' Item title string, stored and serialized unchanged.
        ''' </summary>
        Private itemTitleField As String

        ''' <summary>
        ''' Item point value. Unlike the doubles in sessionGradeDto it has no Specified flag, so it
        ''' is always written, and it reads as 0 when the element is missing.
        ''' </summary>
        Private pointsField As Double

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property creator() As String
            Get
                Return Me.creatorField
            End Get
            Set
                Me.creatorField = value
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemTitle() As String
            Get
                Return Me.itemTitleField
            End Get
            Set
                Me.itemTitleField = value
            End Set
        End Property

        '''<remarks/>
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class createGradebookItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Raw reply values for createGradebookItem; only slot 0 is ever read, and it is expected
        ''' to hold a gradingErrorDto.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code inside this assembly can build these arguments; exception and
        ''' cancelled decide whether Result can be read at all.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor keeps exception, cancelled and userState as Error, Cancelled
            ' and UserState, which RaiseExceptionIfNecessary inspects later.
            MyBase.New(exception, cancelled, userState)
            ' Keeps the given array reference rather than a copy.
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                ' Throws before any cast: a TargetInvocationException wrapping Error when the call
                ' failed, or an InvalidOperationException when it was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Casts slot 0 to gradingErrorDto. A Nothing slot gives Nothing, an object of
                ' another type throws InvalidCastException, and an empty array throws
                ' IndexOutOfRangeException.
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class listGradebookItemsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply holder for listGradebookItems; slot 0 is expected to hold an array of
        ''' gradebookItemView, not a single item.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Same construction contract as the other event-args classes here: the error and
        ''' cancellation state go to the base, and the reply array is kept.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As gradebookItemView()
            Get
                ' Reading Result for a failed or cancelled listing rethrows instead of returning
                ' items, so handlers check e.Error and e.Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' The cast targets gradebookItemView(), so slot 0 must already be that array type;
                ' the array may still be Nothing or empty.
                Return CType(Me.results(0),gradebookItemView())
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class postIndividualScoreCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply holder for postIndividualScore, returning one gradingErrorDto like the other
        ''' single-score args.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                Me.RaiseExceptionIfNecessary
                ' Same guard-then-cast path as in createGradebookItemCompletedEventArgs; the
                ' result is Nothing whenever slot 0 was Nothing.
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class postIndividualScoreByDtoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply holder for postIndividualScoreByDto, with the same single gradingErrorDto result.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                ' Rethrows the stored failure or cancellation before touching the results array.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class overrideIndividualScoreCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply holder for overrideIndividualScore, also yielding one gradingErrorDto.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                ' Until this guard passes, results(0) is never read, so a failed call cannot
                ' produce a partial result here.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class overrideIndividualScoreByDtoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply holder for overrideIndividualScoreByDto.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 0 is cast to gradingErrorDto; any other object there throws
                ' InvalidCastException.
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class addToIndividualScoreCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply holder for addToIndividualScore, with a single gradingErrorDto result.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class addToIndividualScoreByDtoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply holder for addToIndividualScoreByDto, with a single gradingErrorDto result.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As gradingErrorDto
            Get
                Me.RaiseExceptionIfNecessary
                ' Same single-object cast as the other individual-score results.
                Return CType(Me.results(0),gradingErrorDto)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class postScoresCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply holder for postScores; unlike the individual-score args, slot 0 holds a
        ''' gradingErrorDto array rather than a single object.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As gradingErrorDto()
            Get
                Me.RaiseExceptionIfNecessary
                ' Both Nothing and an empty array can come back here, so callers handle each
                ' before indexing.
                Return CType(Me.results(0),gradingErrorDto())
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class postScoresOverrideAllCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply holder for postScoresOverrideAll, also returning a gradingErrorDto array.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As gradingErrorDto()
            Get
                Me.RaiseExceptionIfNecessary
                ' Same array cast as postScores; the element type must be gradingErrorDto.
                Return CType(Me.results(0),gradingErrorDto())
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class exportSessionDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Reply holder for exportSessionData; slot 0 holds an array of
        ''' exportSessionDataResponseDto, each wrapping one exportSessionDataDto.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As exportSessionDataResponseDto()
            Get
                Me.RaiseExceptionIfNecessary
                ' Reaching an error code means walking Result(i).ExportedData.error(j).code, where
                ' the array, the wrapped record and the error array can each be Nothing.
                Return CType(Me.results(0),exportSessionDataResponseDto())
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub addToIndividualScoreByDtoCompletedEventHandler(ByVal sender As Object, ByVal e As addToIndividualScoreByDtoCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub addToIndividualScoreCompletedEventHandler(ByVal sender As Object, ByVal e As addToIndividualScoreCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub createGradebookItemCompletedEventHandler(ByVal sender As Object, ByVal e As createGradebookItemCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub exportSessionDataCompletedEventHandler(ByVal sender As Object, ByVal e As exportSessionDataCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub listGradebookItemsCompletedEventHandler(ByVal sender As Object, ByVal e As listGradebookItemsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub overrideIndividualScoreByDtoCompletedEventHandler(ByVal sender As Object, ByVal e As overrideIndividualScoreByDtoCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub overrideIndividualScoreCompletedEventHandler(ByVal sender As Object, ByVal e As overrideIndividualScoreCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub postIndividualScoreCompletedEventHandler(ByVal sender As Object, ByVal e As postIndividualScoreCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub postIndividualScoreByDtoCompletedEventHandler(ByVal sender As Object, ByVal e As postIndividualScoreByDtoCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub postScoresCompletedEventHandler(ByVal sender As Object, ByVal e As postScoresCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub postScoresOverrideAllCompletedEventHandler(ByVal sender As Object, ByVal e As postScoresOverrideAllCompletedEventArgs)

End Namespace
