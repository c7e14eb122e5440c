' Builds the row sets of a floating-debt statement, all typed as RelatorioDividaFlutuanteDTO and
' told apart by inTipoRegistro: 0 from restosAPagarProcessados, 1 from restosAPagarNaoProcessados
' and 3 from quadroDepositos. Each row carries a title, an opening balance, additions, payment and
' cancellation write-offs, transfers in and out, and the resulting vlSaldoExercicioSeguinte. The
' unit code and movement database are fixed in the constructor and shared by all three queries.
' The queries also read ParametrosSistema.Exercicio, and quadroDepositos additionally reads
' ParametrosSistema.PrefixoPPA. Each method runs one query through supEnumeraSQL and materializes
' it into a list, independent of the others.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Public Class DemonstrativoDividaFlutuanteDAO
    ''' <summary>
    ''' This value goes into the SQL as a bare literal twice, once compared with 9999 and once
    ''' inside IN (...). With 9999 the unit condition holds for every row; a single code such as 12
    ''' keeps only rows whose cdUnidadeGestora is 12.
    ''' </summary>
    Private Property UnidadeGestora As String
    ''' <summary>
    ''' The database every supEnumeraSQL call in this class runs against.
    ''' </summary>
    Private Property DatabaseMovto As VBLibrary.DAODatabase

    ''' <summary>
    ''' Both values are kept for the object's lifetime and are not checked here.
    ''' </summary>
    Public Sub New(ByVal parUnidadeGestora As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase)
        UnidadeGestora = parUnidadeGestora
        DatabaseMovto = parDataBaseMovto
    End Sub

    ''' <summary>
    ''' Two result sets are combined with UNION ALL, both grouped by dtAnoEmissao, which becomes the
    ''' row title. The first comes from DATAVIEW_SALDO_EMPENHO_RESTOS and supplies the opening
    ''' balance, payments, cancellations and a transfer-in amount. The second comes from
    ''' DATAVIEW_SALDO_DESPESA and supplies liquidated minus paid as vlInscricao. The same year can
    ''' therefore appear in two rows, and the final ORDER BY sorts the whole union.
    ''' </summary>
    Function restosAPagarProcessados() As List(Of RelatorioDividaFlutuanteDTO)
        ' vlTransfInscricao is liquidated minus non-processed financial payments, minus retentions
        ' only on rows whose dtAnoMovimento equals ParametrosSistema.Exercicio. The closing
        ' balance is opening minus payments minus cancellations plus that transfer, so opening
        ' 1000, paid 300, cancelled 50 and transfer 200 give 850. HAVING drops years whose five
        ' sums are all zero, and the second part skips dtAnoEmissao 0.
        Return supEnumeraSQL(Of RelatorioDividaFlutuanteDTO)("SELECT 0 inTipoRegistro" _
                         & "    , dtAnoEmissao dsTitulos" _
                         & "    , Sum(vlInscritoProcessadoExercicio) + Sum(vlInscritoProcessadoExercicioAnterior)    vlSaldoAnterior" _
                         & "    , 0 vlInscricao" _
                         & "    , SUM(vlPagoProcessadoMenosEstornoExercicio) vlBaixaPagamento" _
                         & "    , SUM(vlCanceladoProcessado) vlBaixaCancelamento" _
                         & "    , SUM(vlLiquidadoMenosEstornoExercicio  -  vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio - CASE " _
                         & String.Format("                                                                                                         WHEN dtAnoMovimento = {0} THEN vlRetencaoMenosEstorno ", ParametrosSistema.Exercicio) _
                         & "                                                                                                         ELSE 0 " _
                         & "                                                                                                         END) vlTransfInscricao" _
                         & "    , 0 vlTransfBaixa" _
                         & "    , Sum(vlInscritoProcessadoExercicio + vlInscritoProcessadoExercicioAnterior - vlPagoProcessadoMenosEstornoExercicio - vlCanceladoProcessado ) " _
                         & String.Format(" + Sum(vlLiquidadoMenosEstornoExercicio - vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio - CASE WHEN dtAnoMovimento = {0} THEN vlRetencaoMenosEstorno ELSE 0 END) vlSaldoExercicioSeguinte ", ParametrosSistema.Exercicio) _
                         & "   FROM DATAVIEW_SALDO_EMPENHO_RESTOS" _
                         & String.Format(" WHERE ({0} = 9999 OR cdUnidadeGestora IN ({1}))", UnidadeGestora, UnidadeGestora) _
                         & " GROUP BY dtAnoEmissao" _
                         & " HAVING SUM(vlInscritoProcessadoExercicioAnterior) <> 0 OR " _
                         & "        SUM(vlInscritoProcessadoExercicio) <> 0 OR " _
                         & "        SUM(vlPagoProcessadoMenosEstornoExercicio) <> 0 OR" _
                         & "        SUM(vlCanceladoProcessado) <> 0 OR" _
                         & "        SUM(vlLiquidadoMenosEstornoExercicio) <> 0" _
                         & "   UNION ALL " _
                         & "SELECT 0 inTipoRegistro" _
                         & "    , dtAnoEmissao dsTitulos " _
                         & "    , 0  vlSaldoAnterior" _
                         & "    , Sum (sdesp.vlLiquidadoMenosEstorno-sdesp.vlPagoMenosEstorno) vlInscricao" _
                         & "    , 0 vlBaixaPagamento" _
                         & "    , 0 vlBaixaCancelamento" _
                         & "    , 0 vlTransfInscricao" _
                         & "    , 0 vlTransfBaixa" _
                         & "    , Sum (sdesp.vlLiquidadoMenosEstorno-sdesp.vlPagoMenosEstorno) vlSaldoExercicioSeguinte" _
                         & "   FROM DATAVIEW_SALDO_DESPESA sdesp" _
                         & String.Format(" WHERE ({0} = 9999 OR cdUnidadeGestora IN ({1}))", UnidadeGestora, UnidadeGestora) _
                         & "   AND  dtAnoEmissao <> 0" _
                         & "    GROUP  BY dtAnoEmissao " _
                         & " ORDER BY dtAnoEmissao", 512, DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Follows the same two-part shape as restosAPagarProcessados, but tagged inTipoRegistro 1 and
    ''' built on the NaoProcessado columns. Here the
    ''' liquidated-minus-payments-minus-current-year-retentions amount lands in vlTransfBaixa and is
    ''' subtracted from the closing balance. restosAPagarProcessados instead adds the same
    ''' expression as vlTransfInscricao.
    ''' </summary>
    Function restosAPagarNaoProcessados() As List(Of RelatorioDividaFlutuanteDTO)
        ' Payments are vlPagoPosicaoEmpenho less the processed part, so opening 900, paid 200,
        ' cancelled 100 and transfer 150 close at 450. In the second part, inscription and closing
        ' balance are gross commitment minus net annulments minus liquidated. For example, 500
        ' committed, 80 annulled (30 of that reversed) and 300 liquidated give 500 - 50 - 300 =
        ' 150.
        Return supEnumeraSQL(Of RelatorioDividaFlutuanteDTO)("SELECT 1 inTipoRegistro" _
                         & "    , dtAnoEmissao dsTitulos" _
                         & "    , Sum(vlInscritoNaoProcessadoExercicio) + Sum(vlInscritoNaoProcessadoExercicioAnterior)  vlSaldoAnterior" _
                         & "    , 0 vlInscricao" _
                         & "    , SUM(vlPagoPosicaoEmpenho - vlPagoProcessadoMenosEstornoExercicio) vlBaixaPagamento" _
                         & "    , SUM(vlCanceladoNaoProcessado) vlBaixaCancelamento" _
                         & "    , 0  vlTransfInscricao" _
                         & "    , Sum(vlLiquidadoMenosEstornoExercicio - vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio - ( Case " _
                         & String.Format("                                                                                               When dtAnoMovimento = {0}Then vlRetencaoMenosEstorno ", ParametrosSistema.Exercicio) _
                         & "                                                                                               Else 0 " _
                         & "                                                                                             END ))  vlTransfBaixa " _
                         & "     ,Sum(vlInscritoNaoProcessadoExercicio " _
                         & "   + vlInscritoNaoProcessadoExercicioAnterior) - Sum(vlPagoPosicaoEmpenho - vlPagoProcessadoMenosEstornoExercicio) - Sum(vlCanceladoNaoProcessado) - Sum(vlLiquidadoMenosEstornoExercicio - vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio - ( CASE " _
                         & String.Format("                                                                                                                                                                                                                                                     WHEN dtAnoMovimento = {0} THEN vlRetencaoMenosEstorno ", ParametrosSistema.Exercicio) _
                         & "                                                                                                                                                                                                                                                     Else 0 " _
                         & "                                                                                                                                                                                                                                                   End )) vlSaldoExercicioSeguinte " _
                         & "   FROM DATAVIEW_SALDO_EMPENHO_RESTOS" _
                         & String.Format(" WHERE ({0} = 9999 Or cdUnidadeGestora IN ({1}))", UnidadeGestora, UnidadeGestora) _
                         & " GROUP BY dtAnoEmissao" _
                         & " HAVING SUM(vlInscritoNaoProcessadoExercicioAnterior) <> 0 Or " _
                         & "        SUM(vlInscritoNaoProcessadoExercicio) <> 0 Or " _
                         & "        SUM(vlPagoPosicaoEmpenho - vlPagoProcessadoMenosEstornoExercicio) <> 0 Or" _
                         & "        SUM(vlCanceladoNaoProcessado) <> 0 Or" _
                         & "        SUM(vlLiquidadoMenosEstornoExercicio) <> 0" _
                         & "   UNION ALL " _
                         & "SELECT 1 inTipoRegistro" _
                         & "    , dtAnoEmissao dsTitulos " _
                         & "    , 0  vlSaldoAnterior" _
                         & "    , Sum (sdesp.vlEmpenhadoBruto-(sdesp.vlAnulado - sdesp.vlEstornoAnulado) - sdesp.vlLiquidadoMenosEstorno) vlInscricao" _
                         & "    , 0 vlBaixaPagamento" _
                         & "    , 0 vlBaixaCancelamento" _
                         & "    , 0 vlTransfInscricao" _
                         & "    , 0 vlTransfBaixa" _
                         & "    , Sum (sdesp.vlEmpenhadoBruto-(sdesp.vlAnulado - sdesp.vlEstornoAnulado) - sdesp.vlLiquidadoMenosEstorno) vlSaldoExercicioSeguinte" _
                         & "   FROM DATAVIEW_SALDO_DESPESA sdesp" _
                         & String.Format(" WHERE ({0} = 9999 Or cdUnidadeGestora IN ({1}))", UnidadeGestora, UnidadeGestora) _
                         & "   And  dtAnoEmissao <> 0" _
                         & "    GROUP  BY dtAnoEmissao " _
                         & " ORDER BY dtAnoEmissao", 512, DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Lists analytic accounts (idTipoConta 'A') with their movement totals, tagged inTipoRegistro
    ''' 3 and titled "code - description". Movements of types 460 to 465 on accounts in
    ''' cdGrupoAssunto 68 are summed per parent account from the hierarchy, so each ancestor
    ''' receives its descendants' totals. Types 460 and 463 add to the opening sum and 461 and 462
    ''' subtract from it; 464 feeds vlBaixaPagamento and 465 feeds vlInscricao.
    ''' </summary>
    Function quadroDepositos() As List(Of RelatorioDividaFlutuanteDTO)

        ' Placeholders 0, 1 and 4 take ParametrosSistema.PrefixoPPA as a database-name prefix, 5
        ' takes the exercise year for the '12/31/year' argument, and 2, 3, 6 and 7 take
        ' UnidadeGestora. The left joins can repeat an account's single Movimentacao row, so
        ' SUM(DISTINCT) counts each total once. The opening sum is negated: SomaSaldoAnterior
        ' -1000, credit 200 and debit 150 give 1000, then 1000 + 200 - 150 = 1050. Accounts are
        ' kept if they have any movement or a nonzero opening sum, and accounts linked to unit
        ' 9999 always pass the unit check.
        Return supEnumeraSQL(Of RelatorioDividaFlutuanteDTO)(String.Format("

                SELECT 3 inTipoRegistro 
                    ,Concat(Conta.cdContaContabil, ' - ', Conta.dsConta) dsTitulos
	                ,Sum(DISTINCT SomaSaldoAnterior) * - 1 vlSaldoAnterior
	                ,COALESCE(SUM(DISTINCT SomaCreditoMes), 0) vlInscricao
	                ,COALESCE(SUM(DISTINCT SomaDebitoMes), 0) vlBaixaPagamento
                    ,0 vlBaixaCancelamento
                    ,0 vlTransfInscricao
                    ,0 vlTransfBaixa

	                , Sum(DISTINCT SomaSaldoAnterior)* -1 + 
	                 COALESCE(SUM(DISTINCT SomaCreditoMes), 0) -
	                 COALESCE(SUM(DISTINCT SomaDebitoMes), 0) vlSaldoExercicioSeguinte

                FROM {0}PPA..PPAPlanoContaNivel Nivel
                INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO Conta ON Conta.idPlanoContaNivel = Nivel.idPlanoContaNivel
                 LEFT JOIN DATAVIEW_CONTA_CORRENTE ContaCorrente ON (ContaCorrente.cdContaContabil = Conta.cdContaContabil)
                LEFT JOIN (

	                SELECT Hierarquia.cdContaContabilPai cdContaContabil
		                ,SUM(IIF(cdTipoMovimento IN (460,463), vlMovimento, 0) -
                             IIF(cdTipoMovimento IN (461,462), vlMovimento, 0)) AS SomaSaldoAnterior
		                ,SUM(IIF(cdTipoMovimento = 464, vlMovimento, 0)) AS SomaDebitoMes
		                ,SUM(IIF(cdTipoMovimento = 465, vlMovimento, 0)) AS SomaCreditoMes
		                ,SUM(1) SomaMovimentacao
	                FROM Movimento
		                ,DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil
		                ,{1}PPA..PPAHierarquiaPlanoConta HIERARQUIA
	                WHERE Movimento.cdTipoMovimento IN (460,461,462,463,464,465)
		                AND Hierarquia.cdcontacontabil = Movimento.cdContaContabil
		                AND ContaContabil.cdcontaContabil = Movimento.cdContaContabil
		                AND ({2} = 9999 OR Movimento.cdUnidadeGestora IN ({3}))
		                AND EXISTS (
			                SELECT 1
			                FROM DATAVIEW_GRUPO_ASSUNTO GA
			                WHERE GA.cdContaContabil = MOVIMENTO.cdContaContabil
				              AND GA.cdGrupoAssunto = 68
			                )
	                GROUP BY Hierarquia.cdContaContabilPai
	                ) Movimentacao ON (Movimentacao.cdContaContabil = Conta.cdContaContabil)
                LEFT JOIN {4}PPA..FC_ContaContabilCCR('12/31/{5}', 1) MSC ON (Conta.cdContaContabil = MSC.cdContaContabil)
	                AND MSC.idTipo = 3
                WHERE idTipoConta = 'A'
	                AND ({6} = 9999 OR Conta.cdUGVinculada IN ({7}) OR Conta.cdUGVinculada = 9999)
                GROUP BY Conta.cdContaContabil
	                    ,Conta.cdNivelContabil
	                    ,Conta.dsConta
	                    ,Conta.idContaCorrente
	                    ,Conta.idSistemaConta
	                    ,Nivel.nrNivel
	                    ,Conta.idTipoConta
	                    ,Conta.idSituacao
	                    ,Conta.cdFonteRecurso
	                    ,Conta.idIndicadorSuperavit
	                    ,COALESCE(ContaCorrente.cdContaCorrente, '')
	                    ,COALESCE(ContaCorrente.dgContaCorrente, '')
	                    ,COALESCE(Conta.cdidentificadorMSC, '')
	                    ,COALESCE(MSC.idTipo, '')
                HAVING COALESCE(SUM(SomaMovimentacao), 0) <> 0
	                OR COALESCE(SUM(SomaSaldoAnterior), 0) <> 0
                ORDER BY Conta.cdNivelContabil
	                    ,Conta.dsConta
            ", ParametrosSistema.PrefixoPPA, ParametrosSistema.PrefixoPPA,
                UnidadeGestora, UnidadeGestora,
                ParametrosSistema.PrefixoPPA,
                ParametrosSistema.Exercicio,
                UnidadeGestora, UnidadeGestora), 512, DatabaseMovto).ToList
    End Function
End Class
