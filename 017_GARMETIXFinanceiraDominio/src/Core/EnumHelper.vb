Imports System.ComponentModel
Imports System.Reflection

Namespace Core

    ''' <summary>
    ''' Lê o texto que os enumeradores do domínio trazem no atributo Description de cada membro.
    ''' </summary>
    Public NotInheritable Class EnumHelper

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Devolve a Description do membro; sem o atributo, ou para um valor que não é membro,
        ''' devolve o próprio valor em texto.
        ''' </summary>
        Public Shared Function GetEnumDescription(parEnumerador As [Enum]) As String
            Dim campo As FieldInfo = parEnumerador.GetType().GetField(parEnumerador.ToString())
            Dim atributo As DescriptionAttribute = If(IsNothing(campo), Nothing, campo.GetCustomAttribute(Of DescriptionAttribute)(False))
            Return If(IsNothing(atributo), parEnumerador.ToString(), atributo.Description)
        End Function

    End Class

End Namespace
