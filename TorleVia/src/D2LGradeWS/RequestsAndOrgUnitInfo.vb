' Defines plain data classes that XmlSerializer writes to and reads from the XML messages of a
' grades web service. They cover request objects for reading, setting, creating and deleting grade
' values and grade items, plus user and org-unit records shaped by separate user and org-unit
' schemas. Every class only keeps private fields behind pass-through properties, so the XML shape
' comes entirely from the attributes: a type namespace on each class, nil and attribute markers on
' some properties, and XmlInclude lists that let a base type resolve to its concrete subclasses.
' The org-unit records form a hierarchy with OrgUnitInfo at the root and GroupableInfo as a second
' abstract layer. When a derived object is serialized, the base-class elements come first and then
' its own, each in declaration order.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LGradeWS
    
    ''' <summary>
    ''' Carries the three identifiers that together select one grade value: org unit, grade object
    ''' and user. Serializable allows runtime serialization, DebuggerStepThrough makes the debugger
    ''' step over these accessors, and DesignerCategory("code") opens the file in code view. The
    ''' XmlType namespace sets the XML namespace of this type, so it must keep matching the schema
    ''' the service expects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetGradeValueByGradeObjectUserRequest
        
        ''' <summary>
        ''' XmlSerializer ignores private fields and writes only public properties, so the message
        ''' content and element order come from the properties below, not from these fields.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        Private gradeObjectIdField As Identifier
        
        Private userIdField As Identifier
        
        ''' <summary>
        ''' The elements go out in the order OrgUnitId, GradeObjectId, UserId, which is the order of
        ''' declaration. Moving a property moves its element, and a schema built on a sequence can
        ''' then reject the message.
        ''' </summary>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                ' Setters store whatever is assigned, with no check. Nothing in this class stops a
                ' request from being sent with an identifier left unset.
                Me.orgUnitIdField = value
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
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Sets a user's adjusted final grade in an org unit as a numerator over a denominator. Unlike
    ''' the other set requests it names no grade object, so the org unit and user alone select the
    ''' target.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class SetAdjustedFinalGradeValueRequest
        
        Private orgUnitIdField As Identifier
        
        Private userIdField As Identifier
        
        ''' <summary>
        ''' Nullable(Of Decimal) lets the numerator stay unset, and Decimal keeps fractional points
        ''' exact: 17.5 is held as exactly 17.5, not as a binary approximation.
        ''' </summary>
        Private numeratorField As System.Nullable(Of Decimal)
        
        Private denominatorField As System.Nullable(Of Decimal)
        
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
        
        ''' <summary>
        ''' IsNullable:=True makes XmlSerializer write an unset numerator as an empty element marked
        ''' xsi:nil="true" instead of dropping it, so the receiver still sees the element. With 42.5
        ''' assigned, the element text is 42.5.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property Numerator() As System.Nullable(Of Decimal)
            Get
                Return Me.numeratorField
            End Get
            Set
                Me.numeratorField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same nil handling as Numerator. Nothing here relates the two values: a denominator of 0,
        ''' or a numerator above the denominator, is stored and sent as is. For example, 45 over 50
        ''' goes out as two elements holding 45 and 50, and any ratio is left to the receiver.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property Denominator() As System.Nullable(Of Decimal)
            Get
                Return Me.denominatorField
            End Get
            Set
                Me.denominatorField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Sets a pass/fail grade for one user on one grade object, using the same org unit, grade
    ''' object and user triple as the get request above. The result is carried in PassFailValue.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class SetPassFailGradeValueRequest
        
        Private orgUnitIdField As Identifier
        
        Private gradeObjectIdField As Identifier
        
        Private userIdField As Identifier
        
        ''' <summary>
        ''' This class adds no default or check for the pass/fail value; the element holds whatever
        ''' PassFailValueType value was last assigned.
        ''' </summary>
        Private passFailValueField As PassFailValueType
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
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
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        Public Property PassFailValue() As PassFailValueType
            Get
                Return Me.passFailValueField
            End Get
            Set
                Me.passFailValueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Sets a points score for one user on one grade object. Only the points earned are sent;
    ''' unlike the adjusted final grade request, there is no denominator.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class SetNumericGradeValueRequest
        
        Private orgUnitIdField As Identifier
        
        Private gradeObjectIdField As Identifier
        
        Private userIdField As Identifier
        
        ''' <summary>
        ''' Because the points are nullable, an unset score can be told apart from a score of zero:
        ''' 0 serializes as the text 0, while an unset score becomes a nil element.
        ''' </summary>
        Private pointsNumeratorField As System.Nullable(Of Decimal)
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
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
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable:=True keeps the PointsNumerator element in the message when it is unset,
        ''' marked xsi:nil. A missing score is therefore sent explicitly rather than by leaving the
        ''' element out.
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
    End Class
    
    ''' <summary>
    ''' Sets a free-text grade for one user on one grade object, carried as a plain string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class SetTextGradeValueRequest
        
        Private orgUnitIdField As Identifier
        
        Private gradeObjectIdField As Identifier
        
        Private userIdField As Identifier
        
        ''' <summary>
        ''' A Nothing grade text is left out of the XML entirely, because a string property without
        ''' IsNullable is omitted when null. An empty string is written as an empty element, so the
        ''' two reach the receiver differently.
        ''' </summary>
        Private gradeTextField As String
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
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
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        Public Property GradeText() As String
            Get
                Return Me.gradeTextField
            End Get
            Set
                Me.gradeTextField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Names the grade item to delete by its org unit and its own identifier. It is the only class
    ''' here that uses a grade item identifier rather than a grade object identifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class DeleteGradeItemRequest
        
        Private orgUnitIdField As Identifier
        
        Private gradeItemIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property GradeItemId() As Identifier
            Get
                Return Me.gradeItemIdField
            End Get
            Set
                Me.gradeItemIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Asks for an org unit's adjusted final grade item. The org unit identifier is its only field,
    ''' so the request has nothing else to narrow the lookup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetAdjustedFinalGradeItemRequest
        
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
    
    ''' <summary>
    ''' Same shape as the adjusted request, a single org unit identifier. The two differ only in
    ''' class name, and therefore in the XML type they serialize as.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetCalculatedFinalGradeItemRequest
        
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
    
    ''' <summary>
    ''' Fetches a text grade item by org unit and grade object. The pass/fail and numeric get-item
    ''' requests that follow have the same two members in the same order and differ only by type
    ''' name, so code that builds one can fill the others the same way.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetTextGradeItemRequest
        
        Private orgUnitIdField As Identifier
        
        Private gradeObjectIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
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
    End Class
    
    ''' <summary>
    ''' Identical in members and element order to GetTextGradeItemRequest; only the type name
    ''' selects the pass/fail operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetPassFailGradeItemRequest
        
        Private orgUnitIdField As Identifier
        
        Private gradeObjectIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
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
    End Class
    
    ''' <summary>
    ''' Identical in members and element order to the text and pass/fail get-item requests; only the
    ''' type name differs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetNumericGradeItemRequest
        
        Private orgUnitIdField As Identifier
        
        Private gradeObjectIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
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
    End Class
    
    ''' <summary>
    ''' Covers a whole org unit, so it carries no grade object or user identifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class GetGradeObjectsByOrgUnitRequest
        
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
    
    ''' <summary>
    ''' Creates a pass/fail grade item in an org unit from a name, a maximum point value and a bonus
    ''' flag. No identifier for the new item is sent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class CreatePassFailGradeItemRequest
        
        Private orgUnitIdField As Identifier
        
        Private nameField As String
        
        ''' <summary>
        ''' MaxPoints is a plain Decimal, not nullable, so it is always written. Leaving it unset
        ''' sends 0 rather than omitting the element.
        ''' </summary>
        Private maxPointsField As Decimal
        
        ''' <summary>
        ''' IsBonus is likewise always written, so its default False is sent when the caller never
        ''' sets it.
        ''' </summary>
        Private isBonusField As Boolean
        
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
    ''' Has the same four fields as the pass/fail create request, in the same order, with
    ''' CanExceedMaxPoints added as the last element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class CreateNumericGradeItemRequest
        
        Private orgUnitIdField As Identifier
        
        Private nameField As String
        
        Private maxPointsField As Decimal
        
        Private isBonusField As Boolean
        
        ''' <summary>
        ''' XmlSerializer writes this flag as lowercase true or false. It is always present in the
        ''' message, False by default. Nothing in this class compares any value against MaxPoints.
        ''' </summary>
        Private canExceedMaxPointsField As Boolean
        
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
        
        Public Property IsBonus() As Boolean
            Get
                Return Me.isBonusField
            End Get
            Set
                Me.isBonusField = value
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
    End Class
    
    ''' <summary>
    ''' Creates a text grade item from only an org unit and a name; there are no points or bonus
    ''' fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")>  _
    Public Class CreateTextGradeItemRequest
        
        Private orgUnitIdField As Identifier
        
        ''' <summary>
        ''' A Nothing name is omitted from the XML, so the receiver gets no Name element at all
        ''' rather than an empty one.
        ''' </summary>
        Private nameField As String
        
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
    ''' Wraps one user field whose content may be withheld: the string becomes the element's text,
    ''' and NotAuthorized becomes an attribute on that same element. The Username and 20 wrappers
    ''' below have identical members; only their XML type names differ.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Class UserInfoPrivacy50Type
        
        ''' <summary>
        ''' Initialized to False to agree with DefaultValue(False). A new object and one read from
        ''' XML without the attribute then both hold False. Changing the initializer without
        ''' changing the attribute would make those two cases differ.
        ''' </summary>
        Private notAuthorizedField As Boolean = False
        
        Private valueField As String
        
        ''' <summary>
        ''' XmlAttribute places the flag on the element itself. DefaultValue(False) makes
        ''' XmlSerializer skip it when False, so the attribute appears only when it is true. For
        ''' example, Value x with NotAuthorized True becomes an element with NotAuthorized="true"
        ''' and text x; with False it is just the text x.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(false)>  _
        Public Property NotAuthorized() As Boolean
            Get
                Return Me.notAuthorizedField
            End Get
            Set
                Me.notAuthorizedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlText makes Value the element's own text rather than a child element, so the value
        ''' sits on the same element as the NotAuthorized attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Class UserInfoPrivacyUsernameType
        
        ''' <summary>
        ''' Same default-False pairing with DefaultValue as in UserInfoPrivacy50Type, and the two
        ''' must be changed together for the same reason.
        ''' </summary>
        Private notAuthorizedField As Boolean = False
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(false)>  _
        Public Property NotAuthorized() As Boolean
            Get
                Return Me.notAuthorizedField
            End Get
            Set
                Me.notAuthorizedField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' UserBasicInfo uses this wrapper for both FirstName and LastName. It has the same shape and
    ''' defaults as the other privacy wrappers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Class UserInfoPrivacy20Type
        
        Private notAuthorizedField As Boolean = False
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(false)>  _
        Public Property NotAuthorized() As Boolean
            Get
                Return Me.notAuthorizedField
            End Get
            Set
                Me.notAuthorizedField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Groups a user's identifier with four privacy-wrapped fields. Its XmlType namespace differs
    ''' from the one on the wrapper types it holds; each class keeps its own, so changing either one
    ''' changes only that type's XML namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/ums/xsd/users-v1_1")>  _
    Public Class UserBasicInfo
        
        ''' <summary>
        ''' A null wrapper property is left out of the XML. After reading, a missing element gives
        ''' Nothing, while an element present with NotAuthorized true gives a wrapper object whose
        ''' flag is set.
        ''' </summary>
        Private userIdField As Identifier
        
        ''' <summary>
        ''' FirstName and LastName share one wrapper type, while Username and OrgDefinedId each have
        ''' their own. Every wrapper can carry the NotAuthorized flag alongside, or instead of, its
        ''' text.
        ''' </summary>
        Private firstNameField As UserInfoPrivacy20Type
        
        Private lastNameField As UserInfoPrivacy20Type
        
        Private usernameField As UserInfoPrivacyUsernameType
        
        Private orgDefinedIdField As UserInfoPrivacy50Type
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        Public Property FirstName() As UserInfoPrivacy20Type
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        Public Property LastName() As UserInfoPrivacy20Type
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
        
        Public Property Username() As UserInfoPrivacyUsernameType
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        Public Property OrgDefinedId() As UserInfoPrivacy50Type
            Get
                Return Me.orgDefinedIdField
            End Get
            Set
                Me.orgDefinedIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds description text with a flag saying whether the text is HTML. SectionInfo and
    ''' GroupInfo both use it for their Description.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class RichTextInfo
        
        Private textField As String
        
        ''' <summary>
        ''' IsHtml is a plain Boolean, so it is always serialized and defaults to False. Nothing
        ''' here checks it against the text: text with markup and IsHtml False is stored as is.
        ''' </summary>
        Private isHtmlField As Boolean
        
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
        
        Public Property IsHtml() As Boolean
            Get
                Return Me.isHtmlField
            End Get
            Set
                Me.isHtmlField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Abstract root of every org-unit record in this file. XmlInclude names every subclass
    ''' declared here, direct or deeper, so a member typed as OrgUnitInfo can be written and read
    ''' back with xsi:type selecting the concrete class. Because MustInherit means no plain
    ''' OrgUnitInfo can stand in, a new subclass missing from this list makes the serializer throw
    ''' when it meets an instance.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CustomOrgUnitInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DepartmentInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SemesterInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseTemplateInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo1_1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupableInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SectionInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupInfo1_1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrganizationInfo))>  _
    Public MustInherit Class OrgUnitInfo
        
        ''' <summary>
        ''' OrgUnitId, Name and Code are written before any subclass field, because XmlSerializer
        ''' writes base members first. For example, a SectionInfo comes out as OrgUnitId, Name,
        ''' Code, Description.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        Private nameField As String
        
        Private codeField As String
        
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
        
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Concrete org unit that adds only a rich-text description to the three base fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class SectionInfo
        Inherits OrgUnitInfo
        
        Private descriptionField As RichTextInfo
        
        Public Property Description() As RichTextInfo
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Concrete group record. Its XmlInclude for GroupInfo1_1 lets the serializer accept the
    ''' extended subclass wherever a GroupInfo is expected, telling the two apart by xsi:type on
    ''' reading.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupInfo1_1))>  _
    Public Class GroupInfo
        Inherits OrgUnitInfo
        
        ''' <summary>
        ''' A GroupInfo serializes as the three base fields, then GroupTypeId, then Description.
        ''' </summary>
        Private groupTypeIdField As Identifier
        
        Private descriptionField As RichTextInfo
        
        Public Property GroupTypeId() As Identifier
            Get
                Return Me.groupTypeIdField
            End Get
            Set
                Me.groupTypeIdField = value
            End Set
        End Property
        
        Public Property Description() As RichTextInfo
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Extends GroupInfo with a category string and a self-enrollment flag, and uses a different
    ''' XmlType namespace from its base. Serialized, it carries the five inherited fields first
    ''' (OrgUnitId, Name, Code, GroupTypeId, Description), then GroupCategory and CanSelfEnroll.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1")>  _
    Public Class GroupInfo1_1
        Inherits GroupInfo
        
        Private groupCategoryField As String
        
        ''' <summary>
        ''' CanSelfEnroll is a non-nullable Boolean, so it is written even when False. When absent
        ''' from the incoming XML it reads as False.
        ''' </summary>
        Private canSelfEnrollField As Boolean
        
        Public Property GroupCategory() As String
            Get
                Return Me.groupCategoryField
            End Get
            Set
                Me.groupCategoryField = value
            End Set
        End Property
        
        Public Property CanSelfEnroll() As Boolean
            Get
                Return Me.canSelfEnrollField
            End Get
            Set
                Me.canSelfEnrollField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds no members, so its XML holds only the three base fields. Only its type name, carried in
    ''' xsi:type, tells it apart from other org units.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class OrganizationInfo
        Inherits OrgUnitInfo
    End Class
    
    ''' <summary>
    ''' Second abstract layer for org units that have a path, an active flag and an optional date
    ''' range. Its XmlInclude list names all six classes beneath it, so a member typed as
    ''' GroupableInfo can be restored to the right one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CustomOrgUnitInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DepartmentInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SemesterInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseTemplateInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo1_1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo))>  _
    Public MustInherit Class GroupableInfo
        Inherits OrgUnitInfo
        
        Private pathField As String
        
        Private isActiveField As Boolean
        
        ''' <summary>
        ''' Both dates are Nullable(Of Date), so a unit can have no start, no end, or neither.
        ''' </summary>
        Private startDateField As System.Nullable(Of Date)
        
        Private endDateField As System.Nullable(Of Date)
        
        Public Property Path() As String
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
            End Set
        End Property
        
        Public Property IsActive() As Boolean
            Get
                Return Me.isActiveField
            End Get
            Set
                Me.isActiveField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable:=True writes an unset start date as a nil element. A set date goes out in XML
        ''' dateTime form, and the Date's Kind decides whether a Z or a time-zone offset is
        ''' appended.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property StartDate() As System.Nullable(Of Date)
            Get
                Return Me.startDateField
            End Get
            Set
                Me.startDateField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same nil handling as StartDate. Nothing checks that EndDate follows StartDate; an end
        ''' before the start is stored and sent unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property EndDate() As System.Nullable(Of Date)
            Get
                Return Me.endDateField
            End Get
            Set
                Me.endDateField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Concrete course offering that adds registration and section flags after the four
    ''' GroupableInfo fields. Its XmlInclude lets a member typed as CourseOfferingInfo hold the
    ''' extended form.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo1_1))>  _
    Public Class CourseOfferingInfo
        Inherits GroupableInfo
        
        ''' <summary>
        ''' Both flags are plain Booleans, always written and False by default. A message that omits
        ''' them therefore reads back as False rather than as unknown.
        ''' </summary>
        Private canRegisterField As Boolean
        
        Private allowSectionsField As Boolean
        
        Public Property CanRegister() As Boolean
            Get
                Return Me.canRegisterField
            End Get
            Set
                Me.canRegisterField = value
            End Set
        End Property
        
        Public Property AllowSections() As Boolean
            Get
                Return Me.allowSectionsField
            End Get
            Set
                Me.allowSectionsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Extended course offering in a different XmlType namespace from its base. It adds group and
    ''' section presence flags plus semester and department names. Serialized, the OrgUnitInfo
    ''' fields come first, then the GroupableInfo fields, then the CourseOfferingInfo flags, and
    ''' finally these four.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1")>  _
    Public Class CourseOfferingInfo1_1
        Inherits CourseOfferingInfo
        
        Private hasGroupsField As Boolean
        
        Private hasSectionsField As Boolean
        
        ''' <summary>
        ''' Semester and department are carried as names only, with no identifier, so this object
        ''' alone cannot link them to a SemesterInfo or DepartmentInfo by OrgUnitId.
        ''' </summary>
        Private semesterNameField As String
        
        Private departmentNameField As String
        
        Public Property HasGroups() As Boolean
            Get
                Return Me.hasGroupsField
            End Get
            Set
                Me.hasGroupsField = value
            End Set
        End Property
        
        Public Property HasSections() As Boolean
            Get
                Return Me.hasSectionsField
            End Get
            Set
                Me.hasSectionsField = value
            End Set
        End Property
        
        Public Property SemesterName() As String
            Get
                Return Me.semesterNameField
            End Get
            Set
                Me.semesterNameField = value
            End Set
        End Property
        
        Public Property DepartmentName() As String
            Get
                Return Me.departmentNameField
            End Get
            Set
                Me.departmentNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds no members; only its type name separates it from the other GroupableInfo leaves.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class CourseTemplateInfo
        Inherits GroupableInfo
    End Class
    
    ''' <summary>
    ''' Also has no members of its own. When read through a base-typed member, a SemesterInfo is
    ''' told apart from a DepartmentInfo or CourseTemplateInfo only by xsi:type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class SemesterInfo
        Inherits GroupableInfo
    End Class
    
    ''' <summary>
    ''' Serializes as exactly the seven inherited fields, three from OrgUnitInfo and four from
    ''' GroupableInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class DepartmentInfo
        Inherits GroupableInfo
    End Class
    
    ''' <summary>
    ''' Unlike the template, semester and department leaves, it adds a field of its own: an org-unit
    ''' type identifier, written after the four GroupableInfo fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class CustomOrgUnitInfo
        Inherits GroupableInfo
        
        ''' <summary>
        ''' This identifier is stored separately from the inherited OrgUnitId; setting one leaves
        ''' the other unchanged.
        ''' </summary>
        Private orgUnitTypeIdField As Identifier
        
        Public Property OrgUnitTypeId() As Identifier
            Get
                Return Me.orgUnitTypeIdField
            End Get
            Set
                Me.orgUnitTypeIdField = value
            End Set
        End Property
    End Class
End Namespace
