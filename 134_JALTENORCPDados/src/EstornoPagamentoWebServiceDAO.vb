' Reads, for one commitment, sub-commitment, year, management unit and movement date, the movement
' rows that can be reversed as payments. The query joins each row to its commitment and expense
' rows and works out the date of the movement it refers to. Rows come back as EstornoPagamentoDTO
' objects. The class keeps no state, and its only query runs on the DAODatabase the caller passes
' in.
Imports VBLibrary
Imports VBLibrary.CrossCutting
Imports JALTENOR.CP.Dominio
Imports SULibrary.modSUSQL

Public Class EstornoPagamentoWebServiceDAO
    Implements IEstornoPagamentoWebServiceDAO

#Region "IDisposable Support"
    ' Visual Basic adicionou esse código para implementar de forma adequada o padrão descartável.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' No fields or resources are owned, so disposing only suppresses finalization; no
        ' finalizer is defined.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' Obter informações para o estorno de pagamento (Despesa de Exercícios Encerrado - RPNP)
    Public Function ObterDadosEstornoPagamento(nrEmpenho As String,
                                      nrSequenciaSubempenho As Integer,
                                      dtAnoEmissao As Integer,
                                      cdunidadeGestora As Integer,
                                      dtMovimento As Date,
                                      parDataBaseMvto As DAODatabase) As List(Of EstornoPagamentoDTO) Implements IEstornoPagamentoWebServiceDAO.ObterDadosEstornoPagamento
        ''' Montar o SELECT 

        Dim sSQLPag As String =
            CType("  SELECT DE.cdOrgao AS CODIGO_ORGAO ", AutoStringBuilder) &
            "        ,DE.cdUnidade AS CODIGO_UNIDADE " &
            "        ,EM.nrEmpenho AS NUMERO_EMPENHO " &
            "        ,MV.NrSequenciaSubempenho AS NUMERO_SEQUENCIA_SUBEMPENHO " &
            "        ,MV.dtMovimento AS DATA_MOVIMENTO " &
            "        ,MV.vlMovimento AS VALOR " &
            "        ,CASE " &
            "        	WHEN cdTipoMovimento = 824 " &
            "        		THEN ( " &
            "        				SELECT TOP 1 dtMovimento " &
            "        				FROM Movimento AS Mov1 " &
            "        				WHERE Mov1.cdUnidadeGestora = MV.cdUnidadeGestora " &
            "        					AND Mov1.nrSequencia = ( " &
            "        						SELECT TOP 1 nrSequenciaSistema " &
            "        						FROM Movimento AS Mov " &
            "        						WHERE MV.nrSequenciaSistema = Mov.nrSequencia " &
            "        							AND MV.cdUnidadeGestora = Mov.cdUnidadeGestora " &
            "        							AND MV.dtAnoEmissao = Mov.dtAnoEmissao " &
            "        							AND MV.nrEmpenho = Mov.nrEmpenho " &
            "        						) " &
            "        				) " &
            "        	ELSE ( " &
            "        			SELECT TOP 1 dtMovimento " &
            "        			FROM Movimento AS Mov " &
            "        			WHERE MV.nrSequenciaSistema = Mov.nrSequencia " &
            "        				AND MV.cdUnidadeGestora = Mov.cdUnidadeGestora " &
            "        				AND MV.dtAnoEmissao = Mov.dtAnoEmissao " &
            "        				AND MV.nrEmpenho = Mov.nrEmpenho " &
            "        			) " &
            "        	END AS DATA_PAGAMENTO " &
            "    FROM Movimento MV " &
            "   INNER JOIN EMPENHO EM ON EM.cdUnidadeGestora = MV.cdUnidadeGestora " &
            "                        AND EM.nrEmpenho = MV.nrEmpenho " &
            "                        AND EM.dtAnoEmissao = MV.dtAnoEmissao " &
            "   INNER JOIN DESPESA DE ON DE.cdUnidadeGestora = EM.cdUnidadeGestora " &
            "                        AND DE.cdDespesa = EM.cdDespesa " &
            "   WHERE MV.idEmpenho = 1 " &
            String.Format("    AND MV.dtAnoEmissao = {0} ", dtAnoEmissao) &
            String.Format("    AND MV.nrEmpenho = '{0}' ", Replace(nrEmpenho, "'", "''")) &
            String.Format("    AND MV.nrSequenciaSubempenho = {0} ", nrSequenciaSubempenho) &
            String.Format("    AND MV.dtMovimento = {0} ", GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComData(dtMovimento)) &
            String.Format("    AND MV.cdUnidadeGestora = {0} ", cdunidadeGestora) &
            "     AND ((MV.cdtipomovimento = 446 AND MV.cdhistoricosistema <> 512) " &
            "       OR (MV.cdTipoMovimento = 473 AND MV.cdHistoricoSistema = 456) " &
            "       OR (MV.cdtipomovimento = 824)) "

        ' Rows are kept only if they match one of three rules. Type 446 rows are kept unless their
        ' system history is 512, and a NULL history also drops them, since <> never matches NULL.
        ' Type 473 rows are kept only with system history 456, and type 824 rows are always kept.
        ' DATA_PAGAMENTO takes two nrSequenciaSistema hops for type 824 and one hop otherwise.
        ' Example: an 824 row points to 10 and row 10 points to 4, so the date comes from row 4. A
        ' 446 row pointing to 10 uses row 10's date. If a hop finds no row, the result is NULL.
        Return supEnumeraSQL(Of EstornoPagamentoDTO)(sSQLPag, 512, parDataBaseMvto).ToList
    End Function

End Class
