''' <summary>
''' Plain data holder for a code, description, creation year, validity date, status and ordering
''' value.
''' </summary>
Public Class TipoLicitacaoViewModel

    Public Property Codigo As Integer
    Public Property Descricao As String
    Public Property AnoCriacao As Short
    Public Property Vigencia As DateTime
    Public Property Situacao As Short
    Public Property Ordem As Short

End Class
