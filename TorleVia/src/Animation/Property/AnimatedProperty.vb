' Binds a target object to one of its public properties by name and caches that property's get and
' set accessors via reflection, so subclasses can read and write the value through getValue and
' setValue. The name must be assigned before the target, because assigning the target looks the
' accessors up by that name.
Namespace Animation.Property
Public MustInherit Class AnimatedProperty
    '
    ' <summary>
    ' this class is derived for all animatable properties.
    ' (since they can't be generated directly in VB.NET)
    ' </summary>
    '
    Private _targetObject As Object
    Private _propertyName As String
    Private _type As Type
    Private _setMethod As Reflection.MethodInfo
    Private _getMethod As Reflection.MethodInfo
    Public MustOverride Function getValue() As Object
    Public MustOverride Sub setValue(ByVal newValue As Object)

    Public Sub New()

    End Sub
    ''' <summary>
    ''' The name is assigned first because the targetObject setter uses it to find the property.
    ''' </summary>
    Public Sub New(ByVal newTargetObject As Object, ByVal newPropertyName As String)
        Me.propertyName = newPropertyName
        Me.targetObject = newTargetObject
    End Sub
    Public Property targetObject() As Object
        Get
            targetObject = Me._targetObject
        End Get
        Set(ByVal Value As Object)
            Me._targetObject = Value
            Me._type = Me._targetObject.GetType()
            ' Changing propertyName later does not refresh these cached accessors; reassign
            ' targetObject to look them up again.
            Me._setMethod = Me._type.GetProperty(Me.propertyName).GetSetMethod()
            Me._getMethod = Me._type.GetProperty(Me.propertyName).GetGetMethod()
        End Set
    End Property
    Protected ReadOnly Property setMethod() As Reflection.MethodInfo
        Get
            setMethod = Me._setMethod
        End Get
    End Property
    Protected ReadOnly Property getMethod() As Reflection.MethodInfo
        Get
            getMethod = Me._getMethod
        End Get
    End Property
    Public Property propertyName() As String
        Get
            propertyName = Me._propertyName
        End Get
        Set(ByVal Value As String)
            Me._propertyName = Value
        End Set
    End Property
End Class
End Namespace
