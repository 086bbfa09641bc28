' Writes the animator's values to the target property as Integer through the cached setter, and
' reads the value back unconverted.
Namespace Animation.Property
Public Class IntegerProperty
    Inherits AnimatedProperty

    Public Sub New()

    End Sub
    Public Overrides Sub setValue(ByVal newValue As Object)

        Dim intValue As Integer = newValue
        Dim args() As Object

        args = New Object() {intValue}
        Me.setMethod.Invoke(Me.targetObject, args)
    End Sub
    Public Overrides Function getValue() As Object
        Return Me.getMethod.Invoke(Me.targetObject, Nothing)

    End Function
End Class
End Namespace
