''' <summary>
''' An unset numeric filter reads as 0 and an unset date as Date.MinValue, the same as a filter
''' given those values. TotalRegistros is a Short, so it cannot exceed 32767.
''' </summary>
Public Class FiltroPrincipalViewModel

    ' FILTROS OBRIGATÓRIOS
    Public Property UnidadeGestora As Short

    ' BUSCA OPCIONAL POR ID/LANCAMENTO
    Public Property Lancamento As Integer
    Public Property LancamentoVinculado As String

    ' BUSCA OPCIONAIS PARA ITEM DE LANCAMENTO
    Public Property Receita As Integer
    Public Property Despesa As Integer

    ' FILTROS OPCIONAIS NA CONTABILIZACAO FILA
    Public Property DataMovimentoInicial As Date
    Public Property DataMovimentoFinal As Date
    Public Property DataInclusaoInicial As Date
    Public Property DataInclusaoFinal As Date
    Public Property Status As IList(Of Dominio.StatusContabilizacaoEnum)

    ' FILTROS OPCIONAIS PARA MOVIMENTO DO EMPENHO
    Public Property TipoEmpenho As Short
    Public Property Empenho As String

    ' FILTROS OPCIONAIS PARA EXERCICIO
    Public Property Exercicio As Integer

    ' NÚMERO DE REGISTROS A RETORNAR
    Public Property TotalRegistros As Short

    Public Property DbMovimento As String
    Public Property DbEmpenho As String
    Public Property DbUnidadeGestora As String

    Public Property IncluiClausulaNolock As Boolean
End Class
