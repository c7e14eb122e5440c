' Plain holder for an operation type's Id, Codigo and Descricao, plus a Short-based enum whose two
' nonzero members carry display labels via EnumValue.
Imports [AS].Comum

Public Class clsTipoOperacaoItemDetalhamentoTermoAditivo
    Public Property Id As Integer
    Public Property Codigo As Integer
    Public Property Descricao As String


    Public Enum enuTipoOperacao As Short
        Nenhum = 0
        <EnumValue("Acréscimo", "")> Acrescimo = 1
        <EnumValue("Decréscimo", "")> Decrescimo = 2
    End Enum

End Class
