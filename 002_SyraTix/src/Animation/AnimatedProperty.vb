Namespace Animation.[Property]

    ''' <summary>
    ''' A named property of targetObject that an Animator drives from a start value to an end value.
    ''' </summary>
    Public MustInherit Class AnimatedProperty
        Public propertyName As String
        Public targetObject As Object

        ''' <summary>
        ''' Sets the property to the value at progress (0 = startValue, 1 = endValue).
        ''' </summary>
        Public MustOverride Sub SetValue(ByVal startValue As Object, ByVal endValue As Object, ByVal progress As Double)
    End Class

    ''' <summary>
    ''' An Integer property, set late bound by name.
    ''' </summary>
    Public Class IntegerProperty
        Inherits AnimatedProperty

        Public Overrides Sub SetValue(ByVal startValue As Object, ByVal endValue As Object, ByVal progress As Double)
            CallByName(targetObject, propertyName, CallType.Let, CInt(startValue + (endValue - startValue) * progress))
        End Sub
    End Class

End Namespace
