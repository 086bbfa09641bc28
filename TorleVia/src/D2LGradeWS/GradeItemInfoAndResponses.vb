' Models the XML messages of a grades web service as plain serializable classes: descriptions of
' final, pass/fail, numeric and text grade items, per-user grade values, response classes named
' after grade operations, and one request class. Every response class derives from ResponseBase,
' which carries an optional BusinessErrors array and, through its XmlInclude list, lets
' XmlSerializer recognise each concrete response when it reads or writes a value typed as
' ResponseBase. Response classes wrap the item and value classes declared above them. Data read
' from XML lands in a response and reaches callers through its properties. No class validates or
' computes anything, and XML element names come from property names and the serialization
' attributes, so renaming a property or changing a namespace changes what is read and written.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LGradeWS
    
    ''' <summary>
    ''' One grade value for a single user on a single grade object in an org unit, as returned
    ''' inside the GetGradeValues and GetFinalGradeValues responses. The setters store any value
    ''' unchecked, so a numerator above its denominator, a negative value or contradictory flags
    ''' pass through unchanged. Elements are read in the grades schema namespace set here; an
    ''' element arriving in another namespace is ignored by XmlSerializer and its property keeps its
    ''' default.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
    Public Class GradeValueInfo
        
        ''' <summary>
        ''' The three Identifier fields together locate the value: which org unit, which user and
        ''' which grade object. This class never compares them or requires them to be set.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        Private userIdField As Identifier
        
        Private gradeObjectIdField As Identifier
        
        ''' <summary>
        ''' The four score fields are Nullable(Of Decimal), so a score can be genuinely absent
        ''' rather than zero. Reading .Value while HasValue is False throws
        ''' InvalidOperationException, so callers must test HasValue first.
        ''' </summary>
        Private pointsNumeratorField As System.Nullable(Of Decimal)
        
        Private pointsDenominatorField As System.Nullable(Of Decimal)
        
        Private weightedNumeratorField As System.Nullable(Of Decimal)
        
        Private weightedDenominatorField As System.Nullable(Of Decimal)
        
        Private gradeTextField As String
        
        ''' <summary>
        ''' Status holds whatever CalculationStatus the message carried; this class attaches no
        ''' meaning to it and does not relate it to the score fields.
        ''' </summary>
        Private statusField As CalculationStatus
        
        ''' <summary>
        ''' Both Boolean flags fall back to False when their element is missing from the XML, so an
        ''' absent flag cannot be told apart from an explicit False.
        ''' </summary>
        Private isDroppedField As Boolean
        
        Private isReleasedField As Boolean
        
        ''' <summary>
        ''' The XML element name is taken from the property name, not from the private field.
        ''' Renaming OrgUnitId here would stop the incoming OrgUnitId element from binding, leaving
        ''' the property Nothing.
        ''' </summary>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        Public Property GradeObjectId() As Identifier
            Get
                Return Me.gradeObjectIdField
            End Get
            Set
                Me.gradeObjectIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable:=true makes a Nothing value serialize as an empty element marked
        ''' xsi:nil="true" instead of being left out. On reading, a nil element becomes Nothing, so
        ''' "no score" round-trips distinctly from a score of 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property PointsNumerator() As System.Nullable(Of Decimal)
            Get
                Return Me.pointsNumeratorField
            End Get
            Set
                Me.pointsNumeratorField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A caller forming a fraction must check this for Nothing and for zero before dividing.
        ''' For example, numerator 8 and denominator 10 give 0.8, but denominator 0 makes Decimal
        ''' division throw DivideByZeroException. The class stores zero without complaint.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property PointsDenominator() As System.Nullable(Of Decimal)
            Get
                Return Me.pointsDenominatorField
            End Get
            Set
                Me.pointsDenominatorField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property WeightedNumerator() As System.Nullable(Of Decimal)
            Get
                Return Me.weightedNumeratorField
            End Get
            Set
                Me.weightedNumeratorField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The weighted pair follows the same nil rules as the points pair. The class keeps the two
        ''' pairs independent and never derives one from the other, so either pair may be present
        ''' while the other is Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property WeightedDenominator() As System.Nullable(Of Decimal)
            Get
                Return Me.weightedDenominatorField
            End Get
            Set
                Me.weightedDenominatorField = value
            End Set
        End Property
        
        ''' <summary>
        ''' GradeText has no IsNullable setting, so a Nothing string is left out of the XML entirely
        ''' and a missing element reads back as Nothing.
        ''' </summary>
        Public Property GradeText() As String
            Get
                Return Me.gradeTextField
            End Get
            Set
                Me.gradeTextField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Status is written as an ordinary element. It carries no nil handling, unlike the
        ''' Nullable score properties above.
        ''' </summary>
        Public Property Status() As CalculationStatus
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsDropped is False unless the XML sets it; see the flag fields above.
        ''' </summary>
        Public Property IsDropped() As Boolean
            Get
                Return Me.isDroppedField
            End Get
            Set
                Me.isDroppedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsReleased, like IsDropped, cannot represent "unknown": a missing element reads as
        ''' False.
        ''' </summary>
        Public Property IsReleased() As Boolean
            Get
                Return Me.isReleasedField
            End Get
            Set
                Me.isReleasedField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes an adjusted final grade item, returned by GetAdjustedFinalGradeItemResponse. Its
    ''' shape matches CalculatedFinalGradeItemInfo field for field, but the two are separate XML
    ''' types, and a value of one cannot be assigned where the other is expected.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
    Public Class AdjustedFinalGradeItemInfo
        
        Private gradeObjectIdField As Identifier
        
        Private orgUnitIdField As Identifier
        
        Private nameField As String
        
        ''' <summary>
        ''' canExceedMaxGradeField defaults to False when the element is absent. Nothing in this
        ''' class enforces any maximum; the flag is only carried.
        ''' </summary>
        Private canExceedMaxGradeField As Boolean
        
        Public Property GradeObjectId() As Identifier
            Get
                Return Me.gradeObjectIdField
            End Get
            Set
                Me.gradeObjectIdField = value
            End Set
        End Property
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property CanExceedMaxGrade() As Boolean
            Get
                Return Me.canExceedMaxGradeField
            End Get
            Set
                Me.canExceedMaxGradeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes a calculated final grade item, returned by GetCalculatedFinalGradeItemResponse.
    ''' Keep its members in step with AdjustedFinalGradeItemInfo only if the service's schema keeps
    ''' them alike; nothing here links the two classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
    Public Class CalculatedFinalGradeItemInfo
        
        Private gradeObjectIdField As Identifier
        
        Private orgUnitIdField As Identifier
        
        Private nameField As String
        
        Private canExceedMaxGradeField As Boolean
        
        Public Property GradeObjectId() As Identifier
            Get
                Return Me.gradeObjectIdField
            End Get
            Set
                Me.gradeObjectIdField = value
            End Set
        End Property
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property CanExceedMaxGrade() As Boolean
            Get
                Return Me.canExceedMaxGradeField
            End Get
            Set
                Me.canExceedMaxGradeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A summary of one grade object. Arrays of it are returned by GetGradeObjectsByOrgUnitResponse
    ''' and GetGradeSymbolsByUserOrgUnitResponse. It carries no scores; GradeObjectId is the key
    ''' that matches it against GradeValueInfo.GradeObjectId.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
    Public Class GradeObjectInfo
        
        Private gradeObjectIdField As Identifier
        
        ''' <summary>
        ''' The field's type is GradeObjectType, whose values are not interpreted anywhere in this
        ''' class.
        ''' </summary>
        Private gradeObjectTypeField As GradeObjectType
        
        Private orgUnitIdField As Identifier
        
        Private nameField As String
        
        Public Property GradeObjectId() As Identifier
            Get
                Return Me.gradeObjectIdField
            End Get
            Set
                Me.gradeObjectIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property shares its name with its type, which VB allows. Inside this class, however,
        ''' the bare name GradeObjectType binds to the property, so code added here that means the
        ''' type must qualify it.
        ''' </summary>
        Public Property GradeObjectType() As GradeObjectType
            Get
                Return Me.gradeObjectTypeField
            End Get
            Set
                Me.gradeObjectTypeField = value
            End Set
        End Property
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes a pass/fail grade item, returned by GetPassFailGradeItemResponse and
    ''' CreatePassFailGradeItemResponse. Unlike NumericGradeItemInfo, it has no CanExceedMaxPoints
    ''' member.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
    Public Class PassFailGradeItemInfo
        
        Private gradeObjectIdField As Identifier
        
        Private orgUnitIdField As Identifier
        
        Private nameField As String
        
        ''' <summary>
        ''' maxPointsField is a plain Decimal, not Nullable, so it is always written, and a missing
        ''' element reads as 0. A value of 0 therefore cannot show whether the service sent zero or
        ''' sent nothing.
        ''' </summary>
        Private maxPointsField As Decimal
        
        Private isBonusField As Boolean
        
        Public Property GradeObjectId() As Identifier
            Get
                Return Me.gradeObjectIdField
            End Get
            Set
                Me.gradeObjectIdField = value
            End Set
        End Property
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' MaxPoints accepts any Decimal, including zero or a negative number; no range is checked
        ''' here.
        ''' </summary>
        Public Property MaxPoints() As Decimal
            Get
                Return Me.maxPointsField
            End Get
            Set
                Me.maxPointsField = value
            End Set
        End Property
        
        Public Property IsBonus() As Boolean
            Get
                Return Me.isBonusField
            End Get
            Set
                Me.isBonusField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes a numeric grade item, returned by GetNumericGradeItemResponse and
    ''' CreateNumericGradeItemResponse. It extends the pass/fail shape with CanExceedMaxPoints.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
    Public Class NumericGradeItemInfo
        
        Private gradeObjectIdField As Identifier
        
        Private orgUnitIdField As Identifier
        
        Private nameField As String
        
        Private maxPointsField As Decimal
        
        ''' <summary>
        ''' This flag is named CanExceedMaxPoints, while the final-grade item classes use
        ''' CanExceedMaxGrade. The names differ on the wire, so they must not be unified.
        ''' </summary>
        Private canExceedMaxPointsField As Boolean
        
        Private isBonusField As Boolean
        
        Public Property GradeObjectId() As Identifier
            Get
                Return Me.gradeObjectIdField
            End Get
            Set
                Me.gradeObjectIdField = value
            End Set
        End Property
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property MaxPoints() As Decimal
            Get
                Return Me.maxPointsField
            End Get
            Set
                Me.maxPointsField = value
            End Set
        End Property
        
        Public Property CanExceedMaxPoints() As Boolean
            Get
                Return Me.canExceedMaxPointsField
            End Get
            Set
                Me.canExceedMaxPointsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsBonus defaults to False when absent. The class does not relate it to MaxPoints or
        ''' CanExceedMaxPoints.
        ''' </summary>
        Public Property IsBonus() As Boolean
            Get
                Return Me.isBonusField
            End Get
            Set
                Me.isBonusField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes a text grade item with only an identity and a name, returned by
    ''' GetTextGradeItemResponse and CreateTextGradeItemResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
    Public Class TextGradeItemInfo
        
        Private gradeObjectIdField As Identifier
        
        Private orgUnitIdField As Identifier
        
        Private nameField As String
        
        Public Property GradeObjectId() As Identifier
            Get
                Return Me.gradeObjectIdField
            End Get
            Set
                Me.gradeObjectIdField = value
            End Set
        End Property
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Abstract base of every response class in this file. Each XmlInclude entry registers one
    ''' derived type, so XmlSerializer can write and resolve xsi:type for a ResponseBase-typed
    ''' value. Every response class declared below appears in the list. A new subclass that is left
    ''' out makes serialization through the base type throw InvalidOperationException. This type
    ''' lives in the common schema namespace, not the grades namespace used by the item classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreatePassFailGradeItemResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateNumericGradeItemResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateTextGradeItemResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RecalculateCalculatedFinalGradeResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGradeValuesByGradeObjectResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetCalculatedFinalGradeItemResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetAdjustedFinalGradeItemResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetPassFailGradeItemResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetNumericGradeItemResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGradeObjectsByOrgUnitResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteGradeItemResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SetGradeValueResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGradeValuesByUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGradeValuesByOrgUnitUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGradeValueByGradeObjectUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGradeValuesByOrgUnitResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetFinalGradeValuesByUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGradeSymbolsByUserOrgUnitResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGradeSymbolsByGradeObjectResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetFinalGradeSymbolsByUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetTextGradeItemResponse))>  _
    Public MustInherit Class ResponseBase
        
        ''' <summary>
        ''' Holds any business errors the service reported alongside an otherwise normal response.
        ''' It stays Nothing when the XML has no BusinessErrors element.
        ''' </summary>
        Private businessErrorsField() As BusinessErrorInfo
        
        ''' <summary>
        ''' Without an XmlArrayItem attribute, each entry is read and written as an element named
        ''' after BusinessErrorInfo. A missing wrapper element leaves this Nothing, while an empty
        ''' wrapper yields a zero-length array, so callers must check for Nothing before testing
        ''' Length.
        ''' </summary>
        Public Property BusinessErrors() As BusinessErrorInfo()
            Get
                Return Me.businessErrorsField
            End Get
            Set
                Me.businessErrorsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A business error entry. It adds ErrorType to the members inherited from BaseErrorInfo, and
    ''' XmlSerializer writes those inherited members before ErrorType. It shares the common schema
    ''' namespace with ResponseBase.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Class BusinessErrorInfo
        Inherits BaseErrorInfo
        
        ''' <summary>
        ''' The type of errorTypeField is BusinessErrorTypeInfo. Its contents are not examined here.
        ''' </summary>
        Private errorTypeField As BusinessErrorTypeInfo
        
        Public Property ErrorType() As BusinessErrorTypeInfo
            Get
                Return Me.errorTypeField
            End Get
            Set
                Me.errorTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The response for grade symbols by grade object. Its type namespace points at the service's
    ''' v1_2 contract, while its array items use the users and grades v1_1 namespaces set on each
    ''' property. BusinessErrors is inherited from ResponseBase.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2")>  _
    Public Class GetGradeSymbolsByGradeObjectResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Users and GradeSymbols are stored as two independent arrays. This class checks neither
        ''' their lengths nor any correspondence between their entries.
        ''' </summary>
        Private usersField() As UserBasicInfo
        
        Private gradeSymbolsField() As String
        
        ''' <summary>
        ''' Each user is read as an element in the users schema namespace. IsNullable:=false means a
        ''' Nothing entry is not written as an xsi:nil item.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1", IsNullable:=false)>  _
        Public Property Users() As UserBasicInfo()
            Get
                Return Me.usersField
            End Get
            Set
                Me.usersField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each symbol is a plain string element renamed to GradeSymbol in the grades v1_1
        ''' namespace. Changing the name or namespace here would stop incoming symbols from binding,
        ''' leaving the array empty or Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("GradeSymbol", [Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_1", IsNullable:=false)>  _
        Public Property GradeSymbols() As String()
            Get
                Return Me.gradeSymbolsField
            End Get
            Set
                Me.gradeSymbolsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The response for grade symbols by user and org unit. It pairs an array of GradeObjectInfo
    ''' with an array of symbol strings, and, like the class above, it does not check how the two
    ''' arrays line up.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2")>  _
    Public Class GetGradeSymbolsByUserOrgUnitResponse
        Inherits ResponseBase
        
        Private gradeObjectsField() As GradeObjectInfo
        
        Private gradeSymbolsField() As String
        
        ''' <summary>
        ''' Items use the grades v1_0 namespace, matching GradeObjectInfo's own type namespace.
        ''' IsNullable is left at its default here, unlike the symbol array.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
        Public Property GradeObjects() As GradeObjectInfo()
            Get
                Return Me.gradeObjectsField
            End Get
            Set
                Me.gradeObjectsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayItemAttribute("GradeSymbol", [Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_1", IsNullable:=false)>  _
        Public Property GradeSymbols() As String()
            Get
                Return Me.gradeSymbolsField
            End Get
            Set
                Me.gradeSymbolsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The response for final grade symbols by user. It combines course offerings with symbol
    ''' strings, again as two unlinked arrays.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2")>  _
    Public Class GetFinalGradeSymbolsByUserResponse
        Inherits ResponseBase
        
        Private courseOfferingsField() As CourseOfferingInfo1_1
        
        Private gradeSymbolsField() As String
        
        ''' <summary>
        ''' Items are read and written under the element name CourseOfferingInfo, not the class name
        ''' CourseOfferingInfo1_1. The attribute's name must stay as it is for the elements to bind.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("CourseOfferingInfo", [Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1")>  _
        Public Property CourseOfferings() As CourseOfferingInfo1_1()
            Get
                Return Me.courseOfferingsField
            End Get
            Set
                Me.courseOfferingsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayItemAttribute("GradeSymbol", [Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_1", IsNullable:=false)>  _
        Public Property GradeSymbols() As String()
            Get
                Return Me.gradeSymbolsField
            End Get
            Set
                Me.gradeSymbolsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The response for final grade values by user, typed in the v1_1 service namespace. It carries
    ''' course offerings and full GradeValueInfo entries rather than symbol strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_1")>  _
    Public Class GetFinalGradeValuesByUserResponse
        Inherits ResponseBase
        
        Private courseOfferingsField() As CourseOfferingInfo1_1
        
        Private gradeValuesField() As GradeValueInfo
        
        <System.Xml.Serialization.XmlArrayItemAttribute("CourseOfferingInfo", [Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1")>  _
        Public Property CourseOfferings() As CourseOfferingInfo1_1()
            Get
                Return Me.courseOfferingsField
            End Get
            Set
                Me.courseOfferingsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each entry is a GradeValueInfo in the grades v1_0 namespace. A missing wrapper leaves
        ''' the property Nothing, and an empty wrapper gives a zero-length array.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
        Public Property GradeValues() As GradeValueInfo()
            Get
                Return Me.gradeValuesField
            End Get
            Set
                Me.gradeValuesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The response for grade values in an org unit. Only its XML type name distinguishes it from
    ''' the other GetGradeValues responses, which share the same single GradeValues array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetGradeValuesByOrgUnitResponse
        Inherits ResponseBase
        
        Private gradeValuesField() As GradeValueInfo
        
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
        Public Property GradeValues() As GradeValueInfo()
            Get
                Return Me.gradeValuesField
            End Get
            Set
                Me.gradeValuesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The response for grade values by user. It has the same shape as the org-unit variant, but
    ''' its distinct type name is what the XmlInclude list uses to tell them apart.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetGradeValuesByUserResponse
        Inherits ResponseBase
        
        Private gradeValuesField() As GradeValueInfo
        
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
        Public Property GradeValues() As GradeValueInfo()
            Get
                Return Me.gradeValuesField
            End Get
            Set
                Me.gradeValuesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The response for grade values by grade object. It uses the same GradeValues array layout and
    ''' namespace as the other GetGradeValues responses.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetGradeValuesByGradeObjectResponse
        Inherits ResponseBase
        
        Private gradeValuesField() As GradeValueInfo
        
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
        Public Property GradeValues() As GradeValueInfo()
            Get
                Return Me.gradeValuesField
            End Get
            Set
                Me.gradeValuesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The response for grade values by org unit and user. It still returns an array, so callers
    ''' must not assume it holds exactly one entry.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetGradeValuesByOrgUnitUserResponse
        Inherits ResponseBase
        
        Private gradeValuesField() As GradeValueInfo
        
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
        Public Property GradeValues() As GradeValueInfo()
            Get
                Return Me.gradeValuesField
            End Get
            Set
                Me.gradeValuesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike the array responses above, this response holds a single GradeValueInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetGradeValueByGradeObjectUserResponse
        Inherits ResponseBase
        
        Private gradeValueField As GradeValueInfo
        
        ''' <summary>
        ''' GradeValue has no array wrapper. It is Nothing when the element is absent, so callers
        ''' must check it before reading scores.
        ''' </summary>
        Public Property GradeValue() As GradeValueInfo
            Get
                Return Me.gradeValueField
            End Get
            Set
                Me.gradeValueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' This response has no members of its own. The only thing it returns is the BusinessErrors
    ''' array inherited from ResponseBase.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class SetGradeValueResponse
        Inherits ResponseBase
    End Class
    
    ''' <summary>
    ''' This response carries only BusinessErrors, so callers judge the outcome of a delete from
    ''' that array alone.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class DeleteGradeItemResponse
        Inherits ResponseBase
    End Class
    
    ''' <summary>
    ''' Wraps one AdjustedFinalGradeItemInfo. It is Nothing when the response omits the item.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetAdjustedFinalGradeItemResponse
        Inherits ResponseBase
        
        Private adjustedFinalGradeItemField As AdjustedFinalGradeItemInfo
        
        Public Property AdjustedFinalGradeItem() As AdjustedFinalGradeItemInfo
            Get
                Return Me.adjustedFinalGradeItemField
            End Get
            Set
                Me.adjustedFinalGradeItemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps one CalculatedFinalGradeItemInfo, with the same handling for an absent item.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetCalculatedFinalGradeItemResponse
        Inherits ResponseBase
        
        Private calculatedFinalGradeItemField As CalculatedFinalGradeItemInfo
        
        Public Property CalculatedFinalGradeItem() As CalculatedFinalGradeItemInfo
            Get
                Return Me.calculatedFinalGradeItemField
            End Get
            Set
                Me.calculatedFinalGradeItemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps one TextGradeItemInfo. The same type is returned by CreateTextGradeItemResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetTextGradeItemResponse
        Inherits ResponseBase
        
        Private textGradeItemField As TextGradeItemInfo
        
        Public Property TextGradeItem() As TextGradeItemInfo
            Get
                Return Me.textGradeItemField
            End Get
            Set
                Me.textGradeItemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps one PassFailGradeItemInfo. The property name PassFailGradeItem matches the one used by
    ''' the create response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetPassFailGradeItemResponse
        Inherits ResponseBase
        
        Private passFailGradeItemField As PassFailGradeItemInfo
        
        Public Property PassFailGradeItem() As PassFailGradeItemInfo
            Get
                Return Me.passFailGradeItemField
            End Get
            Set
                Me.passFailGradeItemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps one NumericGradeItemInfo under the element name NumericGradeItem. Compare the
    ''' differently named property on CreateNumericGradeItemResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetNumericGradeItemResponse
        Inherits ResponseBase
        
        Private numericGradeItemField As NumericGradeItemInfo
        
        Public Property NumericGradeItem() As NumericGradeItemInfo
            Get
                Return Me.numericGradeItemField
            End Get
            Set
                Me.numericGradeItemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Returns every grade object the response lists for an org unit, as GradeObjectInfo entries in
    ''' the grades v1_0 namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetGradeObjectsByOrgUnitResponse
        Inherits ResponseBase
        
        Private gradeObjectsField() As GradeObjectInfo
        
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/gms/xsd/grades-v1_0")>  _
        Public Property GradeObjects() As GradeObjectInfo()
            Get
                Return Me.gradeObjectsField
            End Get
            Set
                Me.gradeObjectsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Returns the pass/fail item after creation under the same element name as
    ''' GetPassFailGradeItemResponse, so both responses are read through one property name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class CreatePassFailGradeItemResponse
        Inherits ResponseBase
        
        Private passFailGradeItemField As PassFailGradeItemInfo
        
        Public Property PassFailGradeItem() As PassFailGradeItemInfo
            Get
                Return Me.passFailGradeItemField
            End Get
            Set
                Me.passFailGradeItemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Returns the numeric item after creation. Here the property is named NumericItem, not
    ''' NumericGradeItem as on GetNumericGradeItemResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class CreateNumericGradeItemResponse
        Inherits ResponseBase
        
        Private numericItemField As NumericGradeItemInfo
        
        ''' <summary>
        ''' Because the element name comes from this property name, aligning it with the Get
        ''' response would stop the created item from binding and leave it Nothing.
        ''' </summary>
        Public Property NumericItem() As NumericGradeItemInfo
            Get
                Return Me.numericItemField
            End Get
            Set
                Me.numericItemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Returns the text item after creation, using the TextGradeItem element name shared with
    ''' GetTextGradeItemResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class CreateTextGradeItemResponse
        Inherits ResponseBase
        
        Private textGradeItemField As TextGradeItemInfo
        
        Public Property TextGradeItem() As TextGradeItemInfo
            Get
                Return Me.textGradeItemField
            End Get
            Set
                Me.textGradeItemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' This response carries only the inherited BusinessErrors, so no recalculated values come back
    ''' through it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class RecalculateCalculatedFinalGradeResponse
        Inherits ResponseBase
    End Class
    
    ''' <summary>
    ''' The request message for recalculating a calculated final grade. It does not derive from
    ''' ResponseBase and carries only the target org unit.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class RecalculateCalculatedFinalGradeRequest
        
        ''' <summary>
        ''' orgUnitIdField holds the org unit whose final grade is to be recalculated. Nothing here
        ''' checks that it is set before the request is sent.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
End Namespace
