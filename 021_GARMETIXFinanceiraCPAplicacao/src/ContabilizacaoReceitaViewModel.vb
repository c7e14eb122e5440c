''' <summary>
''' A revenue of a management unit with its nature, as the posting screens show it.
''' </summary>
Public Class ContabilizacaoReceitaViewModel

    Public Property CodigoUnidadeGestora As Short
    Public Property CodigoReceita As Integer
    Public Property CodigoNaturezaReceita As String
    Public Property DescricaoNaturezaReceita As String

End Class
