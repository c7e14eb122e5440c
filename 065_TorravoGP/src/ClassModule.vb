' Turns a lambda such as Function(v) v.DsVerba into the property's name as a string, here
' "DsVerba".
Imports System.Linq.Expressions

Public Module ClassModule


    Public Function GetPropertyName(Of T)(ByVal [property] As Expression(Of Func(Of T, Object))) As String
        Dim lambda = DirectCast([property], LambdaExpression)
        Dim memberExpression As MemberExpression
        ' For value-type properties, the conversion to Object wraps the member access in a
        ' UnaryExpression, which must be unwrapped first.
        If TypeOf lambda.Body Is UnaryExpression Then
            Dim unaryExpression = DirectCast(lambda.Body, UnaryExpression)
            memberExpression = DirectCast(unaryExpression.Operand, MemberExpression)
        Else
            memberExpression = DirectCast(lambda.Body, MemberExpression)
        End If

        ' The cast throws when the member is a field rather than a property.
        Return DirectCast(memberExpression.Member, System.Reflection.PropertyInfo).Name
    End Function

End Module
