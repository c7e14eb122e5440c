' Reads the Description attribute of an enum member so values can be shown as text. Non-enum input
' or members without the attribute give an empty string.
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.Globalization

Public Module EnumExtensions
    <Extension()>
    Public Function GetDescription(Of T As IConvertible)(ByVal e As T) As String
        If e.GetType().IsEnum Then
            Dim tipo = e.GetType()
            Dim valores As Array = [Enum].GetValues(tipo)

            ' Each defined value is converted to Integer and compared with the argument's Int32
            ' value. On a match, that value's member name is looked up and its
            ' DescriptionAttribute read.
            For Each val As Integer In valores
                If val = e.ToInt32(CultureInfo.InvariantCulture) Then

                    Dim memInfo = tipo.GetMember(tipo.GetEnumName(val))(0)
                    Dim descricaoAttr = DirectCast(memInfo.GetCustomAttributes(GetType(DescriptionAttribute), False).FirstOrDefault, DescriptionAttribute)

                    If descricaoAttr IsNot Nothing Then
                        Return descricaoAttr.Description
                    End If
                End If
            Next
        End If

        Return String.Empty
    End Function
End Module
