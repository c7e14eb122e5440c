''' <summary>
''' The TCE-MG Anexo VIII (FUNDEB) report: its titles, the period's FUNDEB revenue entries and
''' their total, and the application figures.
''' </summary>
Public Class TCEMGAnexo8FundebViewModel

    Public Property dsTitulo As String
    Public Property dsSubTitulo As String
    Public Property listaLancamentosFundeb As ICollection(Of TCEMGAnexo8FundebLancamentoViewModel)
    Public Property vlTotalLancamentosReceita As Decimal
    Public Property vlRecursosNaoAplicadosExercicioAnterior As Decimal
    Public Property vlAplicacaoEducacaoBasica As Decimal
    Public Property vlReceitaTotalFundeb As Decimal
    Public Property vlLegalMinimo As Decimal
    Public Property vlTotalAplicado As Decimal

End Class

''' <summary>
''' One FUNDEB revenue entry of the report: the nature, its detailed category and the net revenue.
''' </summary>
Public Class TCEMGAnexo8FundebLancamentoViewModel

    Public Property cdNaturezaReceita As String
    Public Property dsCategoriaDetalhada As String
    Public Property vlReceitaLiquida As Decimal

End Class
