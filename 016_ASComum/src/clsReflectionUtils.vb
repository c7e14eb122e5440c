' Returns the Description attribute text of an enum value. First throws when the member has no
' such attribute.
Imports System
Imports System.ComponentModel
Imports System.Linq
Imports System.Reflection
Public Class clsReflectionUtils

	Public Shared Function GetDescriptionOfEnum(t As [Enum]) As String
		Return DirectCast(t.GetType().GetMember(t.ToString()).First().GetCustomAttributes(GetType(DescriptionAttribute), False).First(), DescriptionAttribute).Description
	End Function

End Class
