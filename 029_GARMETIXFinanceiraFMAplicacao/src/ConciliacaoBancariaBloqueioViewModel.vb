''' <summary>
''' Plain data holder for a reconciliation lock date, its day and month kept as separate fields, and
''' a financial product code.
''' </summary>
Public Class ConciliacaoBancariaBloqueioViewModel
    Public Property DataBloqueio As Date
    Public Property DiaBloqueio As Short
    Public Property MesBloqueio As Short
    Public Property CodigoProdutoFinanceiro As Short

End Class
