' Builds and runs the SQL for empenho payment data. ObterDadosPagamentoEmpenho returns the
' individual type 445 and 472 movements of one sequence together with their deadline dates.
' ObterDadosDesembolsoPlanoUnico returns disbursement totals per current account and accounting
' level; it joins the movement totals by UNION to a retention query composed by
' RetornaSqlRetencao. All filter values are written into the SQL text, with single quotes in the
' empenho number doubled and dates formatted by fugAjustaConsultaSQLComData. The only outside
' value read is glbPrefixoPPA, which is placed before the ppa database name in the retention
' query; the class keeps no fields, so calls are independent.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports JALTENOR.CP.Dominio
Imports Torravo.CP.modConstantesGerais
Imports GARMETIX.Financeira.Utils.FormatacaoStrings

Public Class PagamentoEmpenhoWebServiceDAO
    Implements IPagamentoEmpenhoWebServiceDAO, IDisposable

    ''' <summary>
    ''' Nothing is held to release; this only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns one row per matching movement, with no aggregation. The INNER JOIN to EMPENHO drops
    ''' movements that have no empenho row for the same number, unit and year. The LEFT JOIN to
    ''' SC_MOVIMENTO keeps movements that have no match there, leaving the three SC dates null.
    ''' </summary>
    Public Function ObterDadosPagamentoEmpenho(ByVal nrEmpenho As String, ByVal nrSequencia As Long, ByVal nrSequenciaSubempenho As Integer, ByVal dtAnoEmissao As Integer, cdunidadeGestora As Integer, dtMovimento As Date, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of JALTENOR.CP.Dominio.PagamentoEmpenhoDTO) Implements IPagamentoEmpenhoWebServiceDAO.ObterDadosPagamentoEmpenho

        ' nrSequencia and the empenho number are written as quoted literals, while the subempenho,
        ' year and unit are unquoted numbers. dtMovimento must match exactly, so a movement on any
        ' other day is not returned.
        Dim SBSQL As AutoStringBuilder =
                   "  SELECT DDS.cdOrgao as CODIGO_ORGAO " _
                 & "       ,DDS.cdUnidade AS CODIGO_UNIDADE " _
                 & "       ,MV.nrEmpenho AS NUMERO_EMPENHO " _
                 & "       ,MV.dtMovimento AS DATA_MOVIMENTO " _
                 & "       ,MV.NrSequenciaSubempenho AS NUMERO_SEQUENCIA_SUBEMPENHO " _
                 & "       ,EM.cdCatEmpenho AS CODIGO_CATEGORIA_EMPENHO " _
                 & "       ,SM.dtExigibilidade AS DATA_EXIGIBILIDADE " _
                 & "       ,SM.dtJustificativa AS DATA_JUSTIFICATIVA " _
                 & "       ,SM.dtPrazoPrestacaoContas AS DATA_PRAZO_PRESTACAO_CONTAS " _
                 & "       ,MV.vlMovimento AS VALOR_MOVIMENTO " _
                 & "   FROM Movimento MV " _
                 & "  INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DDS ON DDS.cdUnidadeGestora = MV.cdUnidadeGestora " _
                 & "                                                   AND DDS.cdDespesa = MV.cdDespesa " _
                 & "  INNER JOIN EMPENHO EM ON EM.nrEmpenho = MV.nrEmpenho " _
                 & "                       AND EM.cdUnidadeGestora = MV.cdUnidadeGestora " _
                 & " 					  AND EM.dtAnoEmissao = MV.dtAnoEmissao " _
                 & "  LEFT JOIN SC_MOVIMENTO SM ON SM.cdUnidadeGestora = MV.cdUnidadeGestora " _
                 & "                           AND SM.nrSequencia = MV.nrSequencia " _
                 & "  WHERE MV.idEmpenho = 1  " _
                 & String.Format("    AND MV.nrSequencia = '{0}' ", nrSequencia) _
                 & String.Format("    AND MV.nrEmpenho = '{0}' ", Replace(nrEmpenho, "'", "''")) _
                 & String.Format("    AND MV.nrSequenciaSubempenho = {0} ", nrSequenciaSubempenho) _
                 & String.Format("    AND MV.dtAnoEmissao = {0} ", dtAnoEmissao) _
                 & String.Format("    AND MV.cdUnidadeGestora = {0} ", cdunidadeGestora) _
                 & String.Format("    AND MV.dtMovimento = {0} ", GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComData(dtMovimento)) _
                 & "    AND MV.cdTipoMovimento IN (445, 472)"

        ' When no movement matches, the result is an empty list.
        Return supEnumeraSQL(Of JALTENOR.CP.Dominio.PagamentoEmpenhoDTO)(SBSQL, 512, parDataBaseMvto).ToList()

    End Function


    ''' <summary>
    ''' Totals the empenho's type 445 and 472 movements per accounting account, counting movements
    ''' dated on or after dtInicial. Each total gets the current account that
    ''' fc_ContaCorrente_SC_2014 reports for the dtInicial to dtFinal window. That account is linked
    ''' only when its sequence belongs to a type 464 or 465 movement on the same account whose
    ''' nrSequenciaSistema points back to this movement. Retention rows from RetornaSqlRetencao are
    ''' then appended.
    ''' </summary>
    Public Function ObterDadosDesembolsoPlanoUnico(ByVal nrEmpenho As String, ByVal nrSequencia As Long, ByVal nrSequenciaSubempenho As Integer, ByVal dtAnoEmissao As Integer, cdunidadeGestora As Integer, dtMovimento As Date, dtInicial As Date, dtFinal As Date, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of JALTENOR.CP.Dominio.DesembolsoPlanoUnicoDTO) Implements IPagamentoEmpenhoWebServiceDAO.ObterDadosDesembolsoPlanoUnico

        ' CODIGO_CONTA_CONTABIL depends on the first character of the account's level. For 1, 2, 5
        ' or 6, it takes the highest level among the account's parents of origin 2, cut to 15
        ' characters; if no such parent exists, MAX is null and COALESCE falls back to the
        ' account's own first 15 characters. A level starting with 3 skips the lookup and uses its
        ' own first 15 characters.
        Dim SBSQL As AutoStringBuilder =
                          "       SELECT MV.nrEmpenho AS NUMERO_EMPENHO" _
                        & "             ,ContaCorrente.cdContaCorrente CODIGO_CONTA_CORRENTE " _
                        & "             ,SUM(MV.vlMovimento) AS VALOR_DESEMBOLSO " _
                        & "             ,CASE WHEN LEFT(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,1) IN (1,2,5,6) " _
                        & "                   THEN COALESCE((SELECT LEFT(MAX(dvcc.cdNivelContabil), 15) " _
                        & "                                    FROM DATAVIEW_HIERARQUIA_PLANO_CONTA DVHPC " _
                        & "                               LEFT JOIN DATAVIEW_CONTA_CONTABIL DVCC " _
                        & "                                      ON DVCC.cdContaContabil = dvhpc.cdContaContabilPai " _
                        & "                                     AND DVCC.idOrigemConta = 2 " _
                        & "                                   WHERE DVHPC.cdContaContabil = MV.cdContaContabil), LEFT(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,15))" _
                        & "                   ELSE LEFT(DATAVIEW_CONTA_CONTABIL.cdNivelContabil,15) " _
                        & "             END As CODIGO_CONTA_CONTABIL" _
                        & "        FROM Movimento MV " _
                        & "  INNER JOIN DATAVIEW_CONTA_CONTABIL " _
                        & "          ON MV.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil " _
                        & "  INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA " _
                        & "          ON MV.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora " _
                        & "         AND MV.cdDespesa = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa " _
                        & String.Format("  LEFT JOIN fc_ContaCorrente_SC_2014({0},{1}) ContaCorrente ", GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComData(dtInicial), GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComData(dtFinal)) _
                        & "          ON ContaCorrente.cdUnidadeGestora = MV.cdUnidadeGestora  " _
                        & "         AND ContaCorrente.nrSequencia In (SELECT nrSequencia  " _
                        & "                                             FROM Movimento Mov " _
                        & "                                            WHERE Mov.cdUnidadeGestora = MV.cdUnidadeGestora " _
                        & "                                              AND Mov.nrSequenciaSistema = MV.nrSequencia " _
                        & "                                              AND Mov.cdTipoMovimento In (464,465) " _
                        & "                                              AND Mov.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil) " _
                        & "       WHERE MV.idEmpenho = 1  " _
                        & String.Format("        AND MV.nrSequencia = '{0}' ", nrSequencia) _
                        & String.Format("        AND MV.nrEmpenho = '{0}' ", Replace(nrEmpenho, "'", "''")) _
                        & String.Format("        AND MV.nrSequenciaSubempenho = {0} ", nrSequenciaSubempenho) _
                        & String.Format("        AND MV.dtAnoEmissao = {0} ", dtAnoEmissao) _
                        & String.Format("        AND MV.cdUnidadeGestora = {0} ", cdunidadeGestora) _
                        & String.Format("        AND MV.dtMovimento >= {0} ", GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComData(dtInicial)) _
                        & "         AND MV.cdTipoMovimento IN (445, 472)" _
                        & "    GROUP BY MV.cdContaContabil " _
                        & "            ,DATAVIEW_CONTA_CONTABIL.cdNivelContabil" _
                        & "            ,MV.nrEmpenho " _
                        & "        	   ,ContaCorrente.cdContaCorrente " _
                        & " UNION " _
                        & RetornaSqlRetencao(nrEmpenho, nrSequencia, nrSequenciaSubempenho, dtAnoEmissao, cdunidadeGestora, dtInicial, dtFinal)

        ' The retention branch is joined by UNION, so it must return the same four columns in the
        ' same order. Column names come from the first branch, so its cdNivelContabil arrives as
        ' CODIGO_CONTA_CONTABIL, and identical rows from both branches collapse into one.
        Return supEnumeraSQL(Of JALTENOR.CP.Dominio.DesembolsoPlanoUnicoDTO)(SBSQL, 512, parDataBaseMvto).ToList()

    End Function


    ''' <summary>
    ''' Builds the retention branch: type 445 movements with historic 455 and a positive value
    ''' between dtInicial and dtFinal, summed per current account and level. The level is found from
    ''' the first account that belongs to group 14 or 16 of FC_GrupoAssuntoConta and is used by a
    ''' movement whose nrSequenciaSistema points back to this movement. The query then climbs to
    ''' that account's parent level as in the first branch, but with no fallback, so it can be null.
    ''' </summary>
    Private Function RetornaSqlRetencao(ByVal nrEmpenho As String, ByVal nrSequencia As Long, ByVal nrSequenciaSubempenho As Integer, ByVal dtAnoEmissao As Integer, cdunidadeGestora As Integer, dtInicial As Date, dtFinal As Date) As String

        ' Arguments fill {0} to {18} by position: glbPrefixoPPA at {0}, {2}, {6}, {8}; dtInicial
        ' at {1}, {3}, {4}, {7}, {9}, {13}; dtFinal at {5}, {14}; the unit at {10} to {12}; then
        ' year, escaped empenho, sequence and subempenho at {15} to {18}. With unit 9999, only
        ' rows with idPrestacaoContas = 1 pass and any unit matches. With another unit, say 123,
        ' only unit 123 passes, and rows with a NULL idPrestacaoContas drop out. Grouping by date,
        ' organ and unit keeps retentions on different days as separate rows.
        Return String.Format("SELECT nrEmpenho AS NUMERO_EMPENHO 
	                   ,cdContaCorrente CODIGO_CONTA_CORRENTE
	                   , SUM(vlMovimento) AS VALOR_DESEMBOLSO
	                   , cdNivelContabil
                  FROM (
                            SELECT Movimento.cdUnidadeGestora 
                                   ,cdOrgao
                                   ,cdUnidade
                                   ,Movimento.dtAnoEmissao 
                                   ,Movimento.nrEmpenho  
                                   ,Movimento.nrSequenciaSubempenho
                                   ,dtMovimento
                                   ,ContaCorrente.cdContaCorrente cdContaCorrente
                                   ,(SELECT LEFT(MAX(dvcc.cdNivelContabil), 15) 
                                       FROM DATAVIEW_HIERARQUIA_PLANO_CONTA DVHPC
                                  LEFT JOIN DATAVIEW_CONTA_CONTABIL DVCC
                                         ON DVCC.cdContaContabil = dvhpc.cdContaContabilPai
                                        AND DVCC.idOrigemConta = 2
                                      WHERE DVHPC.cdContaContabil = 
                                    (SELECT top 1 cdContaContabil FROM DATAVIEW_CONTA_CONTABIL 
	                                  WHERE (DATAVIEW_CONTA_CONTABIL.cdcontacontabil IN (SELECT * FROM {0}ppa.dbo.FC_GrupoAssuntoConta(14, {1})) 
		                                 OR DATAVIEW_CONTA_CONTABIL.cdcontacontabil IN (SELECT * FROM {2}ppa.dbo.FC_GrupoAssuntoConta(16,{3})))
		                                AND cdContaContabil IN (SELECT cdContaContabil FROM Movimento MV 
		                                                         WHERE MV.cdUnidadeGestora = Movimento.cdUnidadeGestora 
		                                                           AND MV.nrSequenciaSistema = Movimento.nrSequencia))) AS cdNivelContabil
                                    ,vlMovimento
                               FROM Movimento 
                         INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA 
                                 ON Movimento.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora
                                AND Movimento.cdDespesa = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa
                         INNER JOIN UnidadeGestora  
                                 ON Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora
                          LEFT JOIN fc_ContaCorrente_SC_2014({4},{5}) ContaCorrente 
                                 ON ContaCorrente.cdUnidadeGestora = Movimento.cdUnidadeGestora 
                                AND ContaCorrente.nrSequencia in (SELECT nrSequencia 
                                                                    FROM Movimento MV, DATAVIEW_CONTA_CONTABIL 
                                                                   WHERE MV.cdUnidadeGestora = Movimento.cdUnidadeGestora 
		                                                             AND MV.nrSequenciaSistema = Movimento.nrSequencia
                                                                     AND MV.cdTipoMovimento IN (464,465) 
  						                                             AND MV.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil
                                                                     AND (DATAVIEW_CONTA_CONTABIL.cdcontacontabil IN (SELECT * FROM {6}ppa.dbo.FC_GrupoAssuntoConta(14,{7})) 
		                                                              OR DATAVIEW_CONTA_CONTABIL.cdcontacontabil IN (SELECT * FROM {8}ppa.dbo.FC_GrupoAssuntoConta(16,{9})))
				        )

                  WHERE idPrestacaoContas = CASE 
                                                WHEN {10} = 9999 
                                                THEN 1 
                                                ELSE idPrestacaoContas 
                                            END
                    AND UnidadeGestora.cdUnidadeGestora = CASE 
                                                              WHEN {11} = 9999 
                                                              THEN Movimento.cdUnidadeGestora 
                                                              ELSE {12} 
                                                          END
                    AND Movimento.dtMovimento BETWEEN {13} AND {14}
                    AND Movimento.dtAnoEmissao = {15}
                    AND Movimento.nrEmpenho = '{16}' 
                    AND Movimento.nrSequencia = '{17}' 
                    AND Movimento.nrSequenciaSubempenho = {18} 
                    AND Movimento.cdTipoMovimento = 445
                    AND Movimento.cdHistoricoSistema = 455
                    AND vlMovimento > 0) RET
               GROUP BY cdOrgao
                        ,cdUnidade
                        ,dtAnoEmissao
                        ,nrEmpenho
                        ,cdUnidadeGestora
                        ,dtMovimento
                        ,nrSequenciaSubempenho
                        ,cdNivelContabil
                        ,cdContaCorrente", glbPrefixoPPA, FugAjustaConsultaSQLComData(dtInicial), glbPrefixoPPA, FugAjustaConsultaSQLComData(dtInicial), FugAjustaConsultaSQLComData(dtInicial), FugAjustaConsultaSQLComData(dtFinal), glbPrefixoPPA,
                  FugAjustaConsultaSQLComData(dtInicial), glbPrefixoPPA, FugAjustaConsultaSQLComData(dtInicial), cdunidadeGestora, cdunidadeGestora, cdunidadeGestora,
                  FugAjustaConsultaSQLComData(dtInicial), FugAjustaConsultaSQLComData(dtFinal), dtAnoEmissao, Replace(nrEmpenho, "'", "''"), nrSequencia, nrSequenciaSubempenho)

    End Function

End Class
