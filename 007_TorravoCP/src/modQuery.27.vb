' Builds and recreates a database view that turns each movement row into a set of budget-balance
' amounts for the expense it belongs to. The view name depends on whether the view should match
' movements to secondary expenses. The SQL is built in the shared glbSQL string. It runs against
' the movement database through glbDatabaseMvto, glbDatabaseMvtoODBC and glbPlataforma. The steps
' run in a fixed order: a schema probe, a drop of any existing view, assembly of a nested query,
' and then CREATE VIEW.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio.Core.Dados
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.Utils
Partial Public Module modQuery

    ''' <summary>
    ''' Returns True when the view was created and also when the schema probe fails, so a caller
    ''' cannot tell those two cases apart. It returns False only when the final CREATE VIEW fails.
    ''' When parCriaViewDespesaSecundaria is True, rows carrying a secondary expense code are
    ''' matched to that secondary expense instead of their main one.
    ''' </summary>
    Private Function fun_DATAVIEW_Saldo_Despesa(parCriaViewDespesaSecundaria As Boolean) As Boolean

        ' With parCriaViewDespesaSecundaria = True the name becomes
        ' DATAVIEW_SALDO_DESPESA_DESPESA_SECUNDARIA, so both variants can exist side by side and
        ' each call drops and recreates only its own.
        Dim txViewName As String = "DATAVIEW_SALDO_DESPESA" & If(parCriaViewDespesaSecundaria, "_DESPESA_SECUNDARIA", "")

        ' The WHERE 1 = 2 condition means no rows come back. The query only tests that Movimento
        ' can be read with an idStatusLiquidacao column, which the view later depends on through
        ' the inner query.
        glbSQL = "SELECT TOP 1 idStatusLiquidacao FROM Movimento WHERE 1 = 2"

        ' Any failure here, such as Movimento lacking idStatusLiquidacao, ends the function before
        ' the old view is dropped, so an existing view is left untouched.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.msADOSnapshot, glbPlataforma) Then

            ' A failed probe is reported as success, so callers proceed as if the view were in
            ' place.
            fun_DATAVIEW_Saldo_Despesa = True
            Exit Function

        End If

        ' Dropping first lets the CREATE VIEW below succeed when the view already exists. If the
        ' view does not exist the DROP fails, and that failure does not stop the function.
        Dim resSuccess As Boolean = Not supCreateRecordset("DROP VIEW " & txViewName, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.msADOSnapshot, glbPlataforma)

        ' The outer SELECT works on the fully computed row d. It adds totals and picks the
        ' organisational keys. Cronograma and limitation movements (720, 721, 729, 740-743) take
        ' órgão, unidade, departamento, fonte and aplicação from the cronograma row f; every other
        ' movement takes them from the expense e. For fonte, a 411 row with cdFonteRecurso_d = 0
        ' fails the first WHEN and falls through to e.cdFonteRecurso. Anulação, liquidação and
        ' pagamento types (433, 440-446, 472, 473) take the fonte of their empenho when it is
        ' above zero, and the aplicação of the first matching 430-432 movement of the same
        ' empenho. cdAplicacaoOrigem ignores those overrides and turns a missing value into 0.
        glbSQL = "SELECT d.*, idNaturezaDespesa " &
                     "     , vlAPagarProcessado + vlAPagarNaoProcessado AS vlTotalAPagar" &
                     "     , vlSaldoDotacao - vlBloqueadoMenosEstorno - vlReservaDeDotacaoMenosEstorno AS vlSaldoDisponivel" &
                     "     , CASE WHEN d.cdTipoMovimento IN (720,721,729,740,741,742,743) THEN f.cdOrgao ELSE e.cdOrgao END AS cdOrgao" &
                     "     , CASE WHEN d.cdTipoMovimento IN (720,721,729,740,741,742,743) THEN f.cdUnidade ELSE e.cdUnidade END AS cdUnidade" &
                     "     , CASE WHEN d.cdTipoMovimento IN (720,721,729,740,741,742,743) THEN f.cdDepartamento ELSE e.cdDepartamento END AS cdDepartamento" &
                     "     , CASE WHEN d.cdTipoMovimento IN (411,412,430,431,432) AND cdFonteRecurso_d > 0 THEN d.cdFonteRecurso_d " &
                     "            WHEN d.cdTipoMovimento IN (433,440,441,443,444,445,446,472,473) AND " &
                     "                 (SELECT cdFonteRecurso FROM DATAVIEW_EMPENHO" &
                     "                    WHERE DATAVIEW_EMPENHO.cdUnidadeGestora = d.cdUnidadeGestora" &
                     "                    AND DATAVIEW_EMPENHO.dtAnoEmissao=d.dtAnoEmissao" &
                     "                    AND DATAVIEW_EMPENHO.nrEmpenho=d.nrEmpenho) > 0 THEN " &
                     "                 (SELECT cdFonteRecurso FROM DATAVIEW_EMPENHO" &
                     "                    WHERE DATAVIEW_EMPENHO.cdUnidadeGestora = d.cdUnidadeGestora" &
                     "                    AND DATAVIEW_EMPENHO.dtAnoEmissao=d.dtAnoEmissao" &
                     "                    AND DATAVIEW_EMPENHO.nrEmpenho=d.nrEmpenho)" &
                     "            WHEN d.cdTipoMovimento IN (720,721,729,740,741,742,743) THEN f.cdFonteRecurso" &
                     "            ELSE e.cdFonteRecurso END AS cdFonteRecurso" &
                     "     , CASE WHEN d.cdTipoMovimento IN (411,412,430,431,432) THEN d.cdAplicacao_d" &
                     "            WHEN d.cdTipoMovimento IN (433,440,441,443,444,445,446,472,473) THEN" &
                     "                 (SELECT TOP 1 cdAplicacao FROM DATAVIEW_MOVIMENTO" &
                     "                    WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = d.cdUnidadeGestora" &
                     "                    AND DATAVIEW_MOVIMENTO.dtAnoEmissao=d.dtAnoEmissao" &
                     "                    AND DATAVIEW_MOVIMENTO.nrEmpenho=d.nrEmpenho" &
                     "                    AND DATAVIEW_MOVIMENTO.idEmpenho=d.idEmpenho" &
                     "                    AND DATAVIEW_MOVIMENTO.cdTipoMovimento IN (430,431,432))" &
                     "            WHEN d.cdTipoMovimento IN (720,721,729,740,741,742,743)" &
                     "                 THEN f.cdAplicacao" &
                     "            ELSE e.cdAplicacao END AS cdAplicacao" &
                     "     , COALESCE(CASE WHEN d.cdTipoMovimento IN (720,721,729,740,741,742,743) THEN f.cdAplicacao ELSE e.cdAplicacao END,0) AS cdAplicacaoOrigem" &
                     "     , e.cdNaturezaDespesa" &
                     "     , e.cdFuncao" &
                     "     , e.cdPrograma as cdSubFuncao " &
                     "     , e.idPrecatorio"

        ' The consórcio público column is added only when the check on Despesa, DespesaSecundaria
        ' and Empenho passes, so the view's column list differs between databases.
        If funExisteCampoIdConsorcioPublico("Despesa,DespesaSecundaria,Empenho") Then

            ' Each fragment below is appended in order to the select list built above. The closing
            ' alias must come before the FROM clause appended next.
            glbSQL &= ", ("
            ' Rows without a secondary expense code (0 or less) simply use the value from the
            ' matched expense e.
            glbSQL &= "   CASE WHEN d.cdDespesaSecundaria > 0 THEN"
            ' A value of -1 on the matched expense is kept as it is. Any other value is replaced
            ' by the one stored on the main expense row d.cdDespesa.
            glbSQL &= "        CASE WHEN e.idConsorcioPublico = -1  THEN e.idConsorcioPublico"
            glbSQL &= "        ELSE"
            ' TOP 1 keeps the subquery scalar even if several Despesa rows share the same unit and
            ' code. If none match, the result is NULL.
            glbSQL &= "             (SELECT TOP 1 Despesa.idConsorcioPublico "
            glbSQL &= "              FROM Despesa"
            glbSQL &= "              WHERE  Despesa.cdUnidadeGestora = e.cdUnidadeGestora"
            glbSQL &= "              AND Despesa.cdDespesa = d.cdDespesa) "
            glbSQL &= "        END"
            glbSQL &= "   ELSE e.idConsorcioPublico END"
            glbSQL &= "  ) AS idConsorcioPublico "

        End If

        ' The derived tables are nested from the inside out. Layer a spreads vlMovimento into one
        ' vlNNN column per movement type, with all the others at 0. Layer b sums those columns
        ' into named amounts. Layer c nets each amount against its reversal (MenosEstorno). Layer
        ' d computes balances from the netted figures. Example: a 401 row of 1000 gives vlOrcado
        ' 1000, vlTotalDeCreditos 1000, vlSaldoDotacao 1000 and vlSaldoALiberar 1000. Its
        ' vlSaldoDoCronograma is 1000 - (1000 - 0) = 0, because the budget counts toward the
        ' cronograma only once it is fixed.
        glbSQL &= "  FROM (SELECT c.*" &
                     "             , vlOrcado - vlFixacaoDoCronograma AS vlSaldoALiberar" &
                     "             , vlEstornoOrcado - vlEstornoFixacaoDoCronograma AS vlEstornoSaldoALiberar" &
                     "             , vlOrcadoMenosEstorno" &
                     "             + vlCreditoSuplementarMenosEstorno" &
                     "             + vlCreditoEspecialMenosEstorno" &
                     "             + vlCreditoExtraordinarioMenosEstorno" &
                     "             - vlReducaoOrcamentariaMenosEstorno" &
                     "             - vlReservaDeDotacaoMenosEstorno" &
                     "             - (vlOrcadoMenosEstorno - vlFixacaoDoCronogramaMenosEstorno) " &
                     "             - vlBloqueadoMenosEstorno" &
                     "             - vlLimitadoMenosEstorno" &
                     "             + vlRecompostoMenosEstorno" &
                     "             - vlEmpenhadoLiquido AS vlSaldoDoCronograma" &
                     "             , vlLiquidadoMenosEstorno" &
                     "             - vlPagoMenosEstorno AS vlAPagarProcessado" &
                     "             , vlEmpenhadoLiquido" &
                     "             - vlLiquidadoMenosEstorno AS vlAPagarNaoProcessado" &
                     "             , (vlTotalDeCreditos - vlEstornoTotalDeCreditos - vlEmpenhadoLiquido) AS vlSaldoDotacao" &
                     "             , (vlTotalDeCreditos - vlEstornoTotalDeCreditos) AS vlTotalDeCreditosMenosEstorno" &
                     "             , (vlEmLiquidacao - vlEstornoEmLiquidacao) vlEmLiquidacaoMenosEstorno" &
                     "             , IIF(c.idStatusLiquidacao = 0, vlEmpenhadoLiquido - vlEmLiquidacao + vlEstornoEmLiquidacao - vlLiquidadoMenosEstorno, " &
                     "                   vlEmpenhadoLiquido - vlEmLiquidacao + vlEstornoEmLiquidacao) vlEmLiquidacaoDisponivel" &
                     "             , IIF(c.idStatusLiquidacao = 0, vlLiquidadoMenosEstorno, 0) vlLiquidadoMenosEstornoSemEmLiquidacao " &
                     "             , IIF(c.idStatusLiquidacao = 1, vlLiquidadoMenosEstorno, 0) vlLiquidadoMenosEstornoComEmLiquidacao " &
                     "          FROM (SELECT b.*" &
                     "                     , vlOrcado + vlCreditoSuplementar + vlCreditoEspecial + vlCreditoExtraordinario - vlReducaoOrcamentaria AS vlTotalDeCreditos" &
                     "                     , vlEstornoOrcado + vlEstornoCreditoSuplementar + vlEstornoCreditoEspecial + vlEstornoCreditoExtraordinario - vlEstornoReducaoOrcamentaria AS vlEstornoTotalDeCreditos" &
                     "                     , vlEmpenhadoBruto - vlAnulado + vlEstornoAnulado AS vlEmpenhadoLiquido" &
                     "                     , (vlOrcado - vlEstornoOrcado) AS vlOrcadoMenosEstorno" &
                     "                     , (vlCreditoSuplementar - vlEstornoCreditoSuplementar) AS vlCreditoSuplementarMenosEstorno" &
                     "                     , (vlCreditoEspecial - vlEstornoCreditoEspecial) AS vlCreditoEspecialMenosEstorno" &
                     "                     , (vlCreditoExtraordinario - vlEstornoCreditoExtraordinario) AS vlCreditoExtraordinarioMenosEstorno" &
                     "                     , (vlBloqueado - vlEstornoBloqueado) As vlBloqueadoMenosEstorno" &
                     "                     , (vlLimitado - vlEstornoLimitado) As vlLimitadoMenosEstorno" &
                     "                     , (vlRecomposto - vlEstornoRecomposto) As vlRecompostoMenosEstorno" &
                     "                     , (vlReservaDeDotacao - vlEstornoReservaDeDotacao) As vlReservaDeDotacaoMenosEstorno" &
                     "                     , (vlLiquidado - vlEstornoLiquidado) As vlLiquidadoMenosEstorno" &
                     "                     , IIF(cdRetencao <> 0, vlPagoMenosEstorno, 0) As vlRetencaoMenosEstorno" &
                     "                     , (vlReducaoOrcamentaria - vlEstornoReducaoOrcamentaria) As vlReducaoOrcamentariaMenosEstorno" &
                     "                     , (vlFixacaoDoCronograma - vlEstornoFixacaoDoCronograma) As vlFixacaoDoCronogramaMenosEstorno" &
                     "                     , (vlAnulado - vlEstornoAnulado) as vlAnuladoMenosEstorno" &
                     "                  FROM (SELECT cdHistoricoSistema, inMovimentoRestos, nrSequenciaSistema, dtMovimento, nrSequencia, cdUnidadeGestora, cdContaContabil, cdDespesa, cdReceita" &
                     "                             , cdUnidadeFinanceira, case when cdTipoMovimento in (411, 412) then 0 else cdDespesaSecundaria end as cdDespesaSecundaria, cdObjetoDespesa, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubempenho, cdFornecedor, cdContrapartida" &
                     "                             , cdTipoMovimento, vlMovimento, cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto" &
                     "                             , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal, cdEmenta, inCorrecao, cdBanco" &
                     "                             , cdAgencia, cdContaCorrente, nrNotaReservaSaldo, 0 cdGrupoEvento, 0 idClasseEvento, 0 cdEvento, dtDocumentoPagto, cdUsuario, cdAplicacao AS cdAplicacao_d, cdFonteRecurso AS cdFonteRecurso_d" &
                     "                             , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao" &
                     "                             , idStatusLiquidacao, cdRetencao" &
                     "                             , ID_FUNDAMENTO_LEGAL" &
                     "                             , COVID19" &
                     "                             , vl401 AS vlOrcado" &
                     "                             , vl402 AS vlCreditoSuplementar" &
                     "                             , vl403 AS vlCreditoEspecial" &
                     "                             , vl404 AS vlCreditoExtraordinario" &
                     "                             , vl409 AS vlReducaoOrcamentaria" &
                     "                             , vl720 + vl729 AS vlFixacaoDoCronograma" &
                     "                             , vl413 AS vlBloqueado" &
                     "                             , vl740 AS vlLimitado" &
                     "                             , vl742 AS vlRecomposto" &
                     "                             , vl430 + vl431 + vl432 AS vlEmpenhadoBruto" &
                     "                             , vl433 + vl826 AS vlAnulado" &
                     "                             , vl440 + vl443 + vl828 AS vlLiquidado" &
                     "                             , vl829 + vl862 AS vlEstornoAnulado" &
                     "                             , vl441 + vl444 + vl825 AS vlEstornoLiquidado" &
                     "                             , vl814 vlEmLiquidacao" &
                     "                             , vl815 vlEstornoEmLiquidacao" &
                     "                             , vl411 AS vlReservaDeDotacao" &
                     "                             , vl445 + vl472hs455 + vl827 AS vlPago" &
                     "                             , vl405 AS vlEstornoOrcado" &
                     "                             , vl406 AS vlEstornoCreditoSuplementar" &
                     "                             , vl407 AS vlEstornoCreditoEspecial" &
                     "                             , vl408 AS vlEstornoCreditoExtraordinario" &
                     "                             , vl410 AS vlEstornoReducaoOrcamentaria" &
                     "                             , vl721 + vl729 AS vlEstornoFixacaoDoCronograma" &
                     "                             , vl414 AS vlEstornoBloqueado" &
                     "                             , vl741 AS vlEstornoLimitado" &
                     "                             , vl743 AS vlEstornoRecomposto" &
                     "                             , 0 AS vlEstornoSaldoDoCronograma" &
                     "                             , 0 AS vlEstornoEmpenhadoBruto" &
                     "                             , 0 AS vlEstornoEmpenhadoLiquido" &
                     "                             , vl412 AS vlEstornoReservaDeDotacao" &
                     "                             , vl446 + vl473hs456 + vl824 AS vlEstornoPago" &
                     "                             , 0 AS vlEstornoAPagarProcessado" &
                     "                             , 0 AS vlEstornoAPagarNaoProcessado" &
                     "                             , 0 AS vlEstornoTotalAPagar" &
                     "                             , vl836 AS vlPrestacaoContas" &
                     "                             , vl837 AS vlEstornoPrestacaoContas" &
                     "                             , vlRetencao" &
                     "                             , vlEstornoRetencao" &
                     "                             , vlPago vlPagoFinanceiro" &
                     "                             , vlEstornoPago vlEstornoPagoFinanceiro" &
                     "                             , vl401hs551 vlCorrecaoOrcamento" &
                     "                             , vlEmLiquidacaoMenosEstornoNaoLiquidado" &
                     "                             , vlPagoComRetencaoMenosEstorno vlPagoMenosEstorno" &
                     "                          FROM (SELECT DATAVIEW_MOVIMENTO.*" &
                     "                                     , CASE WHEN cdTipoMovimento = 401 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl401" &
                     "                                     , CASE WHEN cdTipoMovimento = 402 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl402" &
                     "                                     , CASE WHEN cdTipoMovimento = 403 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl403" &
                     "                                     , CASE WHEN cdTipoMovimento = 404 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl404" &
                     "                                     , CASE WHEN cdTipoMovimento = 405 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl405" &
                     "                                     , CASE WHEN cdTipoMovimento = 406 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl406" &
                     "                                     , CASE WHEN cdTipoMovimento = 407 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl407" &
                     "                                     , CASE WHEN cdTipoMovimento = 408 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl408" &
                     "                                     , CASE WHEN cdTipoMovimento = 409 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl409" &
                     "                                     , CASE WHEN cdTipoMovimento = 410 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl410" &
                     "                                     , CASE WHEN cdTipoMovimento = 411 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl411" &
                     "                                     , CASE WHEN cdTipoMovimento = 412 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl412" &
                     "                                     , CASE WHEN cdTipoMovimento = 413 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl413" &
                     "                                     , CASE WHEN cdTipoMovimento = 414 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl414" &
                     "                                     , CASE WHEN cdTipoMovimento = 430 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl430" &
                     "                                     , CASE WHEN cdTipoMovimento = 431 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl431" &
                     "                                     , CASE WHEN cdTipoMovimento = 432 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl432" &
                     "                                     , CASE WHEN cdTipoMovimento = 433 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl433" &
                     "                                     , CASE WHEN cdTipoMovimento = 440 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl440" &
                     "                                     , CASE WHEN cdTipoMovimento = 441 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl441" &
                     "                                     , CASE WHEN cdTipoMovimento = 443 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl443" &
                     "                                     , CASE WHEN cdTipoMovimento = 444 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl444" &
                     "                                     , CASE WHEN cdTipoMovimento = 445 AND cdHistoricoSistema <> 513 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl445" &
                     "                                     , CASE WHEN cdTipoMovimento = 445 AND cdHistoricoSistema = 513 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl445hs513" &
                     "                                     , CASE WHEN cdTipoMovimento = 446 AND cdHistoricoSistema <> 512 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl446" &
                     "                                     , CASE WHEN cdTipoMovimento = 446 AND cdHistoricoSistema = 512 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl446hs512" &
                     "                                     , CASE WHEN cdTipoMovimento = 472 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl472" &
                     "                                     , CASE WHEN cdTipoMovimento = 472 AND cdHistoricoSistema = 455 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl472hs455" &
                     "                                     , CASE WHEN cdTipoMovimento = 473 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl473" &
                     "                                     , CASE WHEN cdTipoMovimento = 473 AND cdHistoricoSistema = 456 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl473hs456" &
                     "                                     , CASE WHEN cdTipoMovimento = 740 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl740" &
                     "                                     , CASE WHEN cdTipoMovimento = 741 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl741" &
                     "                                     , CASE WHEN cdTipoMovimento = 742 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl742" &
                     "                                     , CASE WHEN cdTipoMovimento = 743 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl743" &
                     "                                     , CASE WHEN cdTipoMovimento = 720 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl720" &
                     "                                     , CASE WHEN cdTipoMovimento = 721 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl721" &
                     "                                     , CASE WHEN cdTipoMovimento = 729 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl729" &
                     "                                     , CASE WHEN cdTipoMovimento = 814 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl814" &
                     "                                     , CASE WHEN cdTipoMovimento = 815 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl815" &
                     "                                     , CASE WHEN cdTipoMovimento = 824 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl824" &
                     "                                     , CASE WHEN cdTipoMovimento = 825 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl825" &
                     "                                     , CASE WHEN cdTipoMovimento = 826 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl826" &
                     "                                     , CASE WHEN cdTipoMovimento = 827 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl827" &
                     "                                     , CASE WHEN cdTipoMovimento = 828 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl828" &
                     "                                     , CASE WHEN cdTipoMovimento = 829 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl829" &
                     "                                     , CASE WHEN cdTipoMovimento = 836 AND cdHistoricoSistema = 836 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl836" &
                     "                                     , CASE WHEN cdTipoMovimento = 837 AND cdHistoricoSistema = 837 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl837" &
                     "                                     , CASE WHEN cdTipoMovimento = 862 THEN COALESCE(vlMovimento,0) ELSE 0 END AS vl862" &
                     "                                     , CASE WHEN cdTipoMovimento = 401 AND cdHistoricoSistema = 551 THEN vlMovimento ELSE 0 END as vl401hs551" &
                     "                                  FROM DATAVIEW_MOVIMENTO_SEM_CONTABILIZACAO DATAVIEW_MOVIMENTO) a) b) c) d" &
                     "  LEFT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA e" &
                     "    ON d.cdUnidadeGestora = e.cdUnidadeGestora"

        ' This join condition is the only part of the SQL that differs between the two view
        ' variants, apart from the name.
        If parCriaViewDespesaSecundaria Then

            ' A row with a secondary code, for example 15 on main expense 3, joins the expense row
            ' with code 15. A row with code 0 joins expense 3.
            glbSQL &= "   AND e.cdDespesa = IIF(d.cdDespesaSecundaria > 0, d.cdDespesaSecundaria, d.cdDespesa)"

        Else

            ' In this variant every movement joins its main expense, and cdDespesaSecundaria is
            ' carried only as a column.
            glbSQL &= "   AND e.cdDespesa = d.cdDespesa"

        End If

        ' f supplies the cronograma's organisational keys, matched by unit and nrSequencia. The
        ' WHERE clause drops non-cronograma rows with cdDespesa of 0 or less. It keeps every 720,
        ' 721, 729 and 740-743 row, because those compare the constant 1 with 0.
        glbSQL &= "  LEFT JOIN (SELECT DISTINCT cdUnidadeGestora, cdOrgao, cdUnidade, cdDepartamento, cdGrupoDespesa, cdFonteRecurso, cdAplicacao, nrSequencia " &
                  "   FROM MovimentoCronograma) f" &
                  "    ON d.cdUnidadeGestora = f.cdUnidadeGestora" &
                  "   AND d.nrSequencia = f.nrSequencia" &
                  "  WHERE CASE WHEN d.cdTipoMovimento NOT IN (720,721,729,740,741,742,743) THEN d.cdDespesa ELSE 1 END > 0 "

        ' The view body is the whole glbSQL string, which stays in that global after the call. The
        ' function's result is whatever the CREATE VIEW execution returns.
        fun_DATAVIEW_Saldo_Despesa = supExecutaSQL("CREATE VIEW " & txViewName & " AS " & glbSQL, False, glbDatabaseMvtoODBC)

    End Function

End Module
