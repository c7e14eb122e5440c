' Reads, from the movement database passed in on each call, the data needed to build the empenho
' web-service message: one header row per empenho and the list of its item descriptions. Both
' queries find the empenho by the same three-part key (number, managing unit and issue year), so a
' caller passes the same values to each. The database handle arrives as a parameter and is never
' stored, so instances hold no state and the two methods can be called in any order.
Imports JALTENOR.CP.Dominio
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Utils.FormatacaoStrings

Public Class EmpenhoWebServiceDAO : Implements IEmpenhoWebServiceDAO : Implements IDisposable


#Region "consultas para utilização na geração webservice de empenho"

    ''' <summary>
    ''' Builds one SELECT that gathers the empenho header, budget classification, supplier and
    ''' responsible-unit data, runs it through supEnumeraSQL and keeps the first result. When no row
    ''' matches, the caller gets the type's default value, which is Nothing for a class. EMPENHO is
    ''' inner-joined to the expense view and to the supplier and funding-source queries, so an
    ''' empenho missing any of those related rows also yields no result.
    ''' </summary>
    Public Function ObterDadosEmpenho(nrEmpenho As String, dtAnoEmissao As Integer, cdunidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As EmpenhoDTO Implements IEmpenhoWebServiceDAO.ObterDadosEmpenho
        ' The committed value comes from the ValoresEmpenho row with subempenho sequence 0 for the
        ' same key, and a null amount there becomes 0. IIf picks the expense row: with
        ' cdDespesaSecundaria 0 and cdDespesa 15 it joins expense 15, and with cdDespesaSecundaria
        ' 22 it joins 22. LICITACAO_PROPRIA is 1 when no ORGAOUNIDADE row for the responsible
        ' organ and unit belongs to a different managing unit, and 0 otherwise. Single quotes in
        ' nrEmpenho are doubled, so 12'A becomes '12''A' inside the literal.
        Return (From E In _
                    supEnumeraSQL(Of EmpenhoDTO)("  SELECT DDS.cdOrgao AS CODIGO_ORGAO " & _
                                          "        ,DDS.cdUnidade AS CODIGO_UNIDADE " & _
                                          "        ,EM.nrEmpenho AS NUMERO_EMPENHO " & _
                                          "        ,DDS.cdNaturezaDespesa AS CODIGO_NATUREZA_DESPESA" & _
                                          "        ,FR.cdFonteRecursoTC AS CODIGO_FONTE_RECURSO_TC " & _
                                          "        ,DDS.cdDestino AS CODIGO_DESTINO " & _
                                          "        ,DDS.cdProjetoAtividade AS CODIGO_PROJETO_ATIVIDADE " & _
                                          "        ,(SELECT COALESCE(VE.vlEmpenhado, 0) " & _
                                          "            FROM ValoresEmpenho VE " & _
                                          "           WHERE VE.cdUnidadeGestora = EM.cdUnidadeGestora " & _
                                          "         " & vbTab & "AND VE.dtAnoEmissao = EM.dtAnoEmissao " & _
                                          "         " & vbTab & "AND VE.nrEmpenho = EM.nrEmpenho " & _
                                          "         " & vbTab & "AND ve.nrSequenciaSubempenho = 0 ) AS VALOR_EMPENHADO " & _
                                          "        ,EM.cdTipoEmpenho AS CODIGO_TIPO_EMPENHO " & _
                                          "        ,EM.dtEmissaoEmpenho AS DATA_EMISSAO_EMPENHO " & _
                                          "        ,EM.cdTipoLicitacao AS CODIGO_TIPO_LICITACAO " & _
                                          "        ,EM.nrLicitacao AS NUMERO_LICITACAO " & _
                                          "        ,EM.dtAnoLicitacao AS DATA_ANO_LICITACAO " & _
                                          "        ,EM.dtAnoProcessoCompra AS DATA_ANO_PROCESSO_COMPRA " & _
                                          "        ,EM.nrProcessoCompra AS NUMERO_PROCESSO_COMPRA " & _
                                          "        ,EM.CD_ORGAO_RESPONSAVEL AS CODIGO_ORGAO_RESPONSAVEL " & _
                                          "        ,EM.CD_UNIDADE_RESPONSAVEL AS CD_UNIDADE_RESPONSAVEL " & _
                                          "        ,EM.NR_CNPJ_RESPONSAVEL AS NUMERO_CNPJ_RESPONSAVEL " & _
                                          "        ,IIF(OU.cdUnidadeGestora IS NULL, 1, 0) LICITACAO_PROPRIA " & _
                                          "        ,EM.nrContrato AS NUMERO_CONTRATO " & _
                                          "        ,EM.dtAnoContrato AS DATA_ANO_CONTRATO " & _
                                          "        ,EM.cdConvenio AS CODIGO_CONVENIO " & _
                                          "        ,F.idTipoFornecedor AS ID_TIPO_FORNECEDOR " & _
                                          "        ,F.nrInscricaoEstadual AS NUMERO_INSCRICAO_ESTADUAL " & _
                                          "        ,F.nrCGCCPF AS NUMERO_CGC_CPF " & _
                                          "        ,F.nmFornecedor AS NOME_FONECEDOR " & _
                                          "        ,EM.cdCatEmpenho AS CODIGO_CATEGORIA_EMPENHO " & _
                                          "        ,EM.nrContratoSuperior AS NUMERO_CONTRATO_SUPERIOR " & _
                                          "        ,EM.nrConvenioSuperior AS NUMERO_CONVENIO_SUPERIOR " & _
                                          "    FROM EMPENHO EM " & _
                                          "   INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DDS ON EM.cdUnidadeGestora = DDS.cdUnidadeGestora " & _
                                          "                                                    AND DDS.cdDespesa = IIf(EM.cdDespesaSecundaria = 0, EM.cdDespesa, EM.cdDespesaSecundaria) " & _
                                          "   INNER JOIN QueryFornecedor F ON EM.cdFornecedor = F.cdFornecedor " & _
                                          "   INNER JOIN QueryFonteRecurso FR ON FR.cdFonteRecurso = DDS.cdFonteRecurso " & _
                                          "    LEFT JOIN ORGAOUNIDADE OU ON OU.cdOrgao = EM.CD_ORGAO_RESPONSAVEL " & _
                                          "                             AND OU.cdUnidade = EM.CD_UNIDADE_RESPONSAVEL " & _
                                          "                             AND OU.cdUnidadeGestora <> EM.cdUnidadeGestora " & _
                                          String.Format("  WHERE EM.nrEmpenho = '{0}' AND EM.cdUnidadeGestora = {1} AND EM.dtAnoEmissao = {2} ", Replace(nrEmpenho, "'", "''"), cdunidadeGestora, dtAnoEmissao), 512, parDataBaseMvto)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Obter dados adicionais para geração webservice de empenho
    ''' </summary>
    Public Function ObterDadosItensEmpenho(nrEmpenho As String, dtAnoEmissao As Integer, cdunidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ItemEmpenhoDTO) Implements IEmpenhoWebServiceDAO.ObterDadosItensEmpenho
        ' Returns only the item description column for the same empenho key. Rows are limited to
        ' subempenho sequence 0, idEmpenho 1 and idItem 1, and the item numbered 100000 is
        ' excluded. Unlike the estorno items lookup, it takes no movement sequence. When the query
        ' returns no rows, ToList gives an empty list.
        Return (From I In _
                    supEnumeraSQL(Of ItemEmpenhoDTO)("   SELECT dsItem AS DESCRICAO_ITEM " & _
                                          "    FROM ItensEmpenho IE " & _
                                          String.Format("  WHERE IE.nrEmpenho = '{0}' AND IE.cdUnidadeGestora = {1} AND IE.dtAnoEmissao = {2} ", Replace(nrEmpenho, "'", "''"), cdunidadeGestora, dtAnoEmissao) & _
                                          "    AND IE.nrSequenciaSubempenho = 0 " & _
                                          "    AND IE.idEmpenho = 1 " & _
                                          "    AND IE.idItem = 1 " & _
                                          String.Format("    AND IE.nrItem <> {0} ", 100000), 512, parDataBaseMvto)).ToList
    End Function
#End Region


    ''' <summary>
    ''' The class has no fields and never keeps the database handle it is given, so Dispose releases
    ''' nothing. It only tells the garbage collector to skip finalization, which lets callers scope
    ''' an instance with Using.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub


End Class
