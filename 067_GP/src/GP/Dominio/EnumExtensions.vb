' Turns an enum value into the text of its Description attribute by reflection, so the
' Description-tagged enums can be shown by label. A value that is not an enum, or whose member has
' no such attribute, yields String.Empty.
Imports System.ComponentModel
Imports System.Reflection

Namespace GP.Dominio
    Public Module EnumExtensions
        <Runtime.CompilerServices.Extension>
        Public Function GetDescription(Of T As IConvertible)(ByVal e As T) As String
            If e.GetType().IsEnum Then
                Dim enumType = e.GetType()
                Dim descriptionStrings As System.Array = [Enum].GetValues(enumType)

                ' Find the enum
                For Each value As Integer In descriptionStrings
                    ' Matching is by Int32 value through IConvertible. For example,
                    ' MotivoAfastamentoSexo.Feminino is 1, matches the member Feminino, and yields
                    ' "F".
                    If (value = e.ToInt32(Globalization.CultureInfo.InvariantCulture)) Then

                        ' Pull out the description value
                        Dim descriptionAttribute = CType(enumType.GetMember(enumType.GetEnumName(value))(0).GetCustomAttributes(GetType(DescriptionAttribute), False).FirstOrDefault(), DescriptionAttribute)
                        If descriptionAttribute IsNot Nothing Then
                            Return descriptionAttribute.Description
                        End If
                    End If
                Next
            End If

            Return String.Empty
        End Function


    End Module
End Namespace
