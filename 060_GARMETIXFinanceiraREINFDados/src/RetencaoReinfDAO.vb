Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Lê as liquidações de empenho do período com a retenção previdenciária (INSS) de cada uma, para a
''' conferência das retenções do EFD-Reinf; os documentos de cada liquidação o serviço junta depois.
''' </summary>
Public Class RetencaoReinfDAO
    Implements IRetencaoReinfDAO

    ''' <summary>O tipo das retenções previdenciárias (INSS) no cadastro de retenções.</summary>
    Private Const TipoRetencaoINSS As Integer = 1
    ''' <summary>Os históricos de liquidação de empenho e de restos a pagar.</summary>
    Private Const HistoricosLiquidacao As String = "(443, 534)"

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' As liquidações (não estornadas) das unidades gestoras do filtro entre o mês inicial e o final;
    ''' as listas do filtro (entre parênteses, como as unidades gestoras) restringem quando
    ''' informadas, e uma liquidação dada pela unidade gestora e sequência restringe a ela.
    ''' </summary>
    Public Function Obter(parFiltro As FiltroRetencaoReinfDTO, parDataBaseMovto As DAODatabase) As List(Of RetencaoReinfDTO) Implements IRetencaoReinfDAO.Obter
        Dim sql As New AutoStringBuilder()
        Dim valores As New List(Of Object) From {TipoRetencaoINSS, parFiltro.mesInicial, parFiltro.mesFinal}

        sql &= "SELECT E.cdFornecedor codigoFornecedor, F.nmFornecedor nomeFornecedor, F.nrCgcCpf cpfCnpjFornecedor, F.idTipoFornecedor idTipoFornecedor,"
        sql &= "       M.cdUnidadeGestora ugLiquidacao, M.dtAnoEmissao anoEmissaoEmpenho, M.nrEmpenho empenhoLiquidacao,"
        sql &= "       M.nrSequencia sequenciaLiquidacao, M.dtMovimento dataLiquidacao, M.vlMovimento valorLiquidacao,"
        sql &= "       COALESCE(R.cdRetencao, 0) codigoRetencaoINSS, COALESCE(R.vlRetencao, 0) valorRetencaoINSS"
        sql &= "  FROM Movimento M"
        sql &= " INNER JOIN Empenho E ON (E.cdUnidadeGestora = M.cdUnidadeGestora AND E.dtAnoEmissao = M.dtAnoEmissao AND E.nrEmpenho = M.nrEmpenho)"
        sql &= " INNER JOIN Fornecedor F ON (F.cdUnidadeGestora = E.cdUnidadeGestora AND F.cdFornecedor = E.cdFornecedor)"
        sql &= "  LEFT JOIN RetencaoEmpenho R ON (R.cdUnidadeGestora = M.cdUnidadeGestora AND R.dtAnoEmissao = M.dtAnoEmissao"
        sql &= "                              AND R.nrEmpenho = M.nrEmpenho AND R.nrSequenciaLiquidacao = M.nrSequencia"
        sql &= "                              AND R.cdRetencao IN (SELECT cdRetencao FROM DATAVIEW_PPARETENCAO WHERE idTipo = ?))"
        sql &= " WHERE M.cdTipoMovimento IN " & HistoricosLiquidacao
        sql &= "   AND M.idEstorno = 0"
        sql &= "   AND MONTH(M.dtMovimento) BETWEEN ? AND ?"
        AdicionarLista(sql, "M.cdUnidadeGestora", parFiltro.listaUnidadeGestora)
        AdicionarLista(sql, "M.cdDespesa", parFiltro.listaCodigoDespesa)
        AdicionarLista(sql, "M.dtAnoEmissao", parFiltro.listaAnoEmpenho)
        AdicionarLista(sql, "M.nrEmpenho", parFiltro.listaNumeroEmpenho)
        AdicionarLista(sql, "M.cdFonteRecurso", parFiltro.listaFonteRecursos)
        AdicionarLista(sql, "E.cdFornecedor", parFiltro.listaCodigoCredor)
        If parFiltro.Codigo_UG_Liquidacao > 0 AndAlso parFiltro.Numero_Sequencia_Liquidacao > 0 Then
            sql &= "   AND M.cdUnidadeGestora = ? AND M.nrSequencia = ?"
            valores.Add(parFiltro.Codigo_UG_Liquidacao)
            valores.Add(parFiltro.Numero_Sequencia_Liquidacao)
        End If
        sql &= " ORDER BY M.dtMovimento, M.cdUnidadeGestora, M.nrSequencia"

        Return supEnumeraSQLParametros(Of RetencaoReinfDTO)(sql.ToString(), parDataBaseMovto, valores.ToArray()).ToList
    End Function

    ''' <summary>Restringe a coluna à lista (já entre parênteses) quando ela é informada.</summary>
    Private Shared Sub AdicionarLista(ByRef parSQL As AutoStringBuilder, parColuna As String, parLista As String)
        If Not String.IsNullOrWhiteSpace(parLista) Then
            parSQL &= $"   AND {parColuna} IN {parLista}"
        End If
    End Sub

End Class
