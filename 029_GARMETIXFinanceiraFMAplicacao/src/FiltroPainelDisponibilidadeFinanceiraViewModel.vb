''' <summary>
''' Bundles filter criteria for a panel query: a movement date range, a pending-status flag, a unit
''' code, a selected field with its content, and several lists each held as a single string.
''' </summary>
Public Class FiltroPainelDisponibilidadeFinanceiraViewModel
    Public Property DataMovimentoInicial As DateTime
    Public Property DataMovimentoFinal As DateTime
    Public Property StatusPendente As Boolean
    Public Property CodigoUnidadeGestora As Int32
    Public Property ListaUnidadeGestora As String

    Public Property CodigoCampo As Int32
    Public Property Conteudo As String
    Public Property DescricaoCampo As String
    Public Property DescricaoCompleta As String

    Public Property ListaProdutoFinanceiro As String
    Public Property ListaBanco As String
    Public Property ListaTipoProdutoFinanceiro As String
    Public Property ListaContaBancaria As String
    Public Property ListaAgencia As String

End Class
