''' <summary>
''' Enumerações cujos membros têm um texto gravado no banco (StringValue), e a leitura desse
''' texto.
''' </summary>
Public Class StringEnum

    ''' <summary>O texto que um membro de enumeração grava no banco.</summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class StringValueAttribute
        Inherits Attribute

        Public ReadOnly Property Value As String

        Public Sub New(value As String)
            Me.Value = value
        End Sub
    End Class

    ''' <summary>Opção sim/não gravada como S ou N.</summary>
    Public Enum Simples
        <StringValue("S")> Sim
        <StringValue("N")> Nao
    End Enum

    ''' <summary>O texto (StringValue) do membro; Nothing quando o membro não o tem.</summary>
    Public Shared Function GetStringValue(value As [Enum]) As String
        Dim campo = value.GetType().GetField(value.ToString())
        Dim atributo = If(campo Is Nothing, Nothing, CType(Attribute.GetCustomAttribute(campo, GetType(StringValueAttribute)), StringValueAttribute))
        Return If(atributo Is Nothing, Nothing, atributo.Value)
    End Function

End Class
