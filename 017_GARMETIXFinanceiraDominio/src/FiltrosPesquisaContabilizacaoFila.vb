''' <summary>
''' Holds the search criteria for the accounting queue, split across two classes. FiltroPrincipal
''' carries unit, posting and budget codes, start/end date pairs for movement and inclusion, a list
''' of statuses so several can be matched at once, commitment data, fiscal year, a row count and a
''' NOLOCK flag. FiltroSecundario carries further criteria, all typed as strings.
''' </summary>
Public Class FiltroPrincipal
    Public Property UnidadeGestora() As Short
    Public Property Lancamento() As Integer
    Public Property LancamentoVinculado() As String
    Public Property Receita() As Integer
    Public Property Despesa() As Integer
    Public Property DataMovimentoInicial() As Date
    Public Property DataMovimentoFinal() As Date
    Public Property DataInclusaoInicial() As Date
    Public Property DataInclusaoFinal() As Date
    Public Property Status() As IList(Of StatusContabilizacaoEnum)
    Public Property TipoEmpenho() As Short
    Public Property Empenho() As String
    Public Property DtAnoEmissaoEmpenho() As Short
    Public Property Exercicio() As Integer
    Public Property TotalRegistros() As Short
    Public Property DbMovimento() As String
    Public Property DbUnidadeGestora() As String
    Public Property IncluiClausulaNolock() As Boolean
End Class

Public Class FiltroSecundario
    Public Property DbReceita() As String
    Public Property DbDespesa() As String
    Public Property NaturezaReceita() As String
    Public Property NaturezaDespesa() As String
    Public Property FonteRecurso() As String
    Public Property CodigoAplicacao() As String
    Public Property FatoContabil() As String
    Public Property SistemaOrigem() As String
    Public Property UsuarioSistema() As String
End Class
