' Builds and runs SQL against the movement database for bank reconciliation, budget approval,
' fiscal-year existence, RPPS unit lists, payable balances, account movement checks and reserve
' balances net of reversals. Most functions concatenate their parameters into SQL and send it
' through supConsultaSQL or supCreateRecordset, then read the result from a DAORecordset. Module
' globals carry shared state: glbPrefixoSql and glbExercicio feed database names and date limits,
' and glbSQL and glbSnapShot are overwritten by several functions. A call here therefore replaces
' whatever another routine last left in those globals. The functions are independent of each other
' and need no calling order.
Imports System.Math
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Aplicacao.Servico.Seguranca
Imports GARMETIX.Financeira.Dominio.Geral.Demonstrativo
Imports System.Windows.Forms

Partial Public Module modFuncoesGerais


    '--------------------------------- INICIO - TRATAMENTO DE CONCILIAÇÃO BANCARIA
    Public Function fug_SQLConciliacaoBancaria(Optional parUnidadeGestora As String = Nothing) As String

        ' Returns the reconciliation query as text without running it. It joins two SELECTs with
        ' UNION ALL, and the tipo column tags each row with '1' or '2' to show which half produced
        ' it.
        Dim vSQL As String

        ' Concatenating onto Nothing with & treats it as an empty string, so the first append
        ' starts the text cleanly.
        vSQL = Nothing
        vSQL = vSQL & " SELECT DATAVIEW_CONTA_CORRENTE.cdBanco"
        vSQL = vSQL & "       ,CONVERT ( VARCHAR, DATAVIEW_CONTA_CORRENTE.cdAgencia )"
        ' Agency code followed by the last character of its digit, with an empty digit replaced by
        ' 0. For example, agency 1234 with no digit yields '12340'.
        vSQL = vSQL & "        + RIGHT ( CASE WHEN DATAVIEW_CONTA_CORRENTE.dgAgencia = '' THEN 0 ELSE DATAVIEW_CONTA_CORRENTE.dgAgencia END, 1 ) AS cdAgenciaComDigito"
        vSQL = vSQL & "       ,CASE"
        ' The dash and digit are appended only when a digit exists: account 5678 with digit 9
        ' gives '5678-9', and with an empty digit gives '5678'.
        vSQL = vSQL & "          WHEN DATAVIEW_CONTA_CORRENTE.dgContaCorrente <> '' THEN DATAVIEW_CONTA_CORRENTE.cdContaCorrente"
        vSQL = vSQL & "                                                                  + '-'"
        vSQL = vSQL & "                                                                  + DATAVIEW_CONTA_CORRENTE.dgContaCorrente"
        vSQL = vSQL & "          ELSE DATAVIEW_CONTA_CORRENTE.cdContaCorrente"
        vSQL = vSQL & "        END   AS cdContaCorrenteComDigito"
        vSQL = vSQL & "       ,'1'   AS tipo"
        vSQL = vSQL & "       ,MOVIMENTO.dtMovimento"
        vSQL = vSQL & "       ,MOVIMENTO.dtDocumento"
        vSQL = vSQL & "       ,MOVIMENTO.vlMovimento"
        vSQL = vSQL & "       ,MOVIMENTO.cdUnidadeGestora"
        vSQL = vSQL & "       ,MOVIMENTO.cdContaContabil"
        vSQL = vSQL & "       ,MOVIMENTO.nrEmpenho"
        vSQL = vSQL & "       ,MOVIMENTO.nrSequencia"
        vSQL = vSQL & "         ,CASE"
        ' Groups raw payment-document ids into codes 1, 3, 4, 5, 6 and 7, with 0 for anything
        ' else. The first matching WHEN wins, so a type 465 movement whose idDocumentoPagto is 1
        ' gets 1, not 3.
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 1, 7 ) THEN 1"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 9, 12 )"
        vSQL = vSQL & "                  OR ( MOVIMENTO.cdTipoMovimento = 465"
        vSQL = vSQL & "                       AND MOVIMENTO.idFatoContabil NOT IN ( 7, 9, 15 ) ) THEN 3"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 10, 11 ) THEN 4"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 2, 8 ) THEN 5"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 6 ) THEN 6"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 18 )"
        vSQL = vSQL & "                 OR ( MOVIMENTO.cdTipoMovimento = 464"
        vSQL = vSQL & "                       AND MOVIMENTO.idDocumentoPagto IN ( 0,5) ) THEN 7"
        vSQL = vSQL & "            ELSE 0"
        vSQL = vSQL & "          END AS idDocumentoPagto"
        vSQL = vSQL & "       ,CASE"
        ' A zero complement number takes the standard history text. Otherwise the text comes from
        ' ComplementoHistorico, matched on the movement's unit and complement number.
        vSQL = vSQL & "          WHEN movimento.nrComplHistorico = 0 THEN QUERYHISTORICOPADRAO.dsHistoricoRelato"
        vSQL = vSQL & "          ELSE (SELECT dsComplHistorico"
        vSQL = vSQL & "                FROM   ComplementoHistorico"
        vSQL = vSQL & "                WHERE  ComplementoHistorico.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora"
        vSQL = vSQL & "                       AND ComplementoHistorico.nrComplHistorico = MOVIMENTO.nrComplHistorico)"
        vSQL = vSQL & "        END   AS dsHistoricoRelato"
        vSQL = vSQL & "      ,CASE"
        ' AND binds tighter than OR here, so the nrDocumentoPagto = 0 test applies only to the
        ' type 465 branch. Every type 464 movement reports nrSequencia in this column.
        vSQL = vSQL & "         WHEN MOVIMENTO.cdTipoMovimento IN ( 464 )"
        vSQL = vSQL & "               OR ( MOVIMENTO.cdTipoMovimento = 465"
        vSQL = vSQL & "                    AND MOVIMENTO.idFatoContabil NOT IN ( 7, 9, 15 ) )"
        vSQL = vSQL & "                  AND MOVIMENTO.nrDocumentoPagto = 0 THEN movimento.nrSequencia"
        vSQL = vSQL & "         ELSE MOVIMENTO.nrDocumentoPagto " 'corrigido para que abranja todos os casos e todos possam consultar o item ao clicar com o botao direito
        vSQL = vSQL & "       END  AS nrDocumentoPagto"
        ' Comma-separated tables form inner joins whose join conditions sit in the WHERE clause
        ' below. A movement with no matching standard history, account or unit is dropped.
        vSQL = vSQL & " FROM   MOVIMENTO"
        vSQL = vSQL & "       ,QUERYHISTORICOPADRAO"
        vSQL = vSQL & "       ,DATAVIEW_CONTA_CORRENTE"
        vSQL = vSQL & "       ,UNIDADEGESTORA"
        ' Keeps only accounting accounts belonging to subject groups 1 and 2.
        vSQL = vSQL & " WHERE  MOVIMENTO.cdContaContabil IN (SELECT DATAVIEW_GRUPO_ASSUNTO.cdContaContabil"
        vSQL = vSQL & "                                      FROM   DATAVIEW_GRUPO_ASSUNTO"
        vSQL = vSQL & "                                      WHERE  DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( 1, 2 ))"
        vSQL = vSQL & "        AND MOVIMENTO.cdHistoricoPadrao = QueryHistoricoPadrao.cdHistoricoPadrao"
        vSQL = vSQL & "        AND DATAVIEW_CONTA_CORRENTE.cdContaContabil = MOVIMENTO.cdContaContabil"
        vSQL = vSQL & "        AND UNIDADEGESTORA.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora"

        ' Val gives 9999 for "9999". A Nothing or empty string also matches, because VB compares
        ' strings with Nothing as empty. Both cases select every unit with idPrestacaoContas = 1;
        ' any other input filters on its numeric value.
        If Val(parUnidadeGestora) = 9999 Or parUnidadeGestora = Nothing Then
            vSQL = vSQL & "      AND UNIDADEGESTORA.idPrestacaoContas = 1"
        Else
            vSQL = vSQL & "      AND UNIDADEGESTORA.cdUnidadeGestora = " & Val(parUnidadeGestora)
        End If

        ' Upper date limit is 31/12 of the global fiscal year, formatted for SQL by
        ' funSQLAjustaData.
        vSQL = vSQL & "        AND MOVIMENTO.dtMovimento <= " & _
                                funSQLAjustaData("31/12/" & glbExercicio)
        vSQL = vSQL & "        AND MOVIMENTO.vlMovimento <> 0"
        ' First half: types 501 and 504 reconciled exactly on day 31 of month 12. It also takes
        ' listed types that are unreconciled ('N'), or reconciled later than 31/12, meaning month
        ' above 12 or day above 31 in month 12.
        vSQL = vSQL & "        AND ( ( ( MOVIMENTO.cdTipoMovimento IN ( 501, 504 ) )"
        vSQL = vSQL & "                AND MOVIMENTO.dtDiaConciliacao = 31"
        vSQL = vSQL & "                AND MOVIMENTO.dtMesConciliacao = 12 )"
        vSQL = vSQL & "               OR ( ( MOVIMENTO.cdTipoMovimento IN ( 446, 460, 464, 880,"
        vSQL = vSQL & "                                                     466, 472, 473 ) )"
        vSQL = vSQL & "                    AND ( ( MOVIMENTO.idMovConciliado = 'S'"
        vSQL = vSQL & "                            AND ( MOVIMENTO.dtMesConciliacao > 12"
        vSQL = vSQL & "                                   OR ( MOVIMENTO.dtMesConciliacao = 12"
        vSQL = vSQL & "                                        AND MOVIMENTO.dtDiaConciliacao > 31 ) ) )"
        vSQL = vSQL & "                           OR MOVIMENTO.idMovConciliado = 'N' ) ) )"
        ' This final IN is combined by AND with the test above. Of the second list there, only
        ' 460, 464 and 880 can actually reach the result.
        vSQL = vSQL & "        AND MOVIMENTO.cdTipoMovimento IN ( 460, 461, 462, 463,"
        vSQL = vSQL & "                                           464, 465, 501, 502,"
        vSQL = vSQL & "                                           503, 504, 880, 881 )"
        ' UNION ALL keeps duplicate rows rather than removing them, so a movement matching both
        ' halves would appear twice.
        vSQL = vSQL & " UNION ALL"
        vSQL = vSQL & " SELECT  DATAVIEW_CONTA_CORRENTE.cdBanco"
        vSQL = vSQL & "        ,CONVERT ( VARCHAR, DATAVIEW_CONTA_CORRENTE.cdAgencia )"
        vSQL = vSQL & "         + RIGHT ( CASE WHEN DATAVIEW_CONTA_CORRENTE.dgAgencia = '' THEN 0 ELSE DATAVIEW_CONTA_CORRENTE.dgAgencia END, 1 ) AS cdAgenciaComDigito"
        vSQL = vSQL & "        ,CASE"
        vSQL = vSQL & "           WHEN DATAVIEW_CONTA_CORRENTE.dgContaCorrente <> '' THEN DATAVIEW_CONTA_CORRENTE.cdContaCorrente"
        vSQL = vSQL & "                                                                   + '-'"
        vSQL = vSQL & "                                                                   + DATAVIEW_CONTA_CORRENTE.dgContaCorrente"
        vSQL = vSQL & "           ELSE DATAVIEW_CONTA_CORRENTE.cdContaCorrente"
        vSQL = vSQL & "         END   AS cdContaCorrenteComDigito"
        vSQL = vSQL & "        ,'2'   AS tipo"
        vSQL = vSQL & "       ,MOVIMENTO.dtMovimento"
        vSQL = vSQL & "       ,MOVIMENTO.dtDocumento"
        vSQL = vSQL & "       ,MOVIMENTO.vlMovimento"
        vSQL = vSQL & "       ,MOVIMENTO.cdUnidadeGestora"
        vSQL = vSQL & "       ,MOVIMENTO.cdContaContabil"
        vSQL = vSQL & "       ,MOVIMENTO.nrEmpenho"
        vSQL = vSQL & "       ,MOVIMENTO.nrSequencia"
        vSQL = vSQL & "         ,CASE"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 1, 7 ) THEN 1"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 9, 12 )"
        vSQL = vSQL & "                  OR ( MOVIMENTO.cdTipoMovimento = 465"
        vSQL = vSQL & "                       AND MOVIMENTO.idFatoContabil NOT IN ( 7, 9, 15 ) ) THEN 3"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 10, 11 ) THEN 4"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 2, 8 ) THEN 5"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 6 ) THEN 6"
        vSQL = vSQL & "            WHEN MOVIMENTO.idDocumentoPagto IN ( 18 )"
        vSQL = vSQL & "                 OR ( MOVIMENTO.cdTipoMovimento = 464"
        vSQL = vSQL & "                       AND MOVIMENTO.idDocumentoPagto IN ( 0,5)) THEN 7"
        vSQL = vSQL & "            ELSE 0  "
        vSQL = vSQL & "          END AS idDocumentoPagto"
        vSQL = vSQL & "        ,CASE"
        vSQL = vSQL & "           WHEN movimento.nrComplHistorico = 0 THEN QUERYHISTORICOPADRAO.dsHistoricoRelato"
        vSQL = vSQL & "           ELSE (SELECT dsComplHistorico"
        vSQL = vSQL & "                 FROM   ComplementoHistorico"
        vSQL = vSQL & "                 WHERE  ComplementoHistorico.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora"
        vSQL = vSQL & "                        AND ComplementoHistorico.nrComplHistorico = MOVIMENTO.nrComplHistorico)"
        vSQL = vSQL & "         END    AS dsHistoricoRelato"
        vSQL = vSQL & "        ,CASE"
        vSQL = vSQL & "           WHEN MOVIMENTO.cdTipoMovimento IN ( 464 )"
        vSQL = vSQL & "                OR ( MOVIMENTO.cdTipoMovimento = 465"
        vSQL = vSQL & "                     AND MOVIMENTO.idFatoContabil NOT IN ( 7, 9, 15 ) )"
        vSQL = vSQL & "                   AND MOVIMENTO.nrDocumentoPagto = 0 THEN movimento.nrSequencia"
        vSQL = vSQL & "           ELSE MOVIMENTO.nrDocumentoPagto " 'corrigido para que abranja todos os casos e todos possam consultar o item ao clicar com o botao direito
        vSQL = vSQL & "         END  AS nrDocumentoPagto"
        vSQL = vSQL & " FROM    MOVIMENTO"
        vSQL = vSQL & "        ,QUERYHISTORICOPADRAO"
        vSQL = vSQL & "        ,DATAVIEW_CONTA_CORRENTE"
        vSQL = vSQL & "        ,UNIDADEGESTORA"
        vSQL = vSQL & " WHERE   MOVIMENTO.cdContaContabil IN (SELECT DATAVIEW_GRUPO_ASSUNTO.cdContaContabil"
        vSQL = vSQL & "                                       FROM   DATAVIEW_GRUPO_ASSUNTO"
        vSQL = vSQL & "                                       WHERE  DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( 1, 2 ))"
        vSQL = vSQL & "         AND QUERYHISTORICOPADRAO.cdHistoricoPadrao = MOVIMENTO.cdHistoricoPadrao"
        vSQL = vSQL & "         AND DATAVIEW_CONTA_CORRENTE.cdContaContabil = MOVIMENTO.cdContaContabil"
        vSQL = vSQL & "         AND UNIDADEGESTORA.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora"
        ' Same unit filter as in the first half, applied separately because each SELECT has its
        ' own WHERE.
        If Val(parUnidadeGestora) = 9999 Or parUnidadeGestora = Nothing Then
            vSQL = vSQL & "      AND UNIDADEGESTORA.idPrestacaoContas = 1"
        Else
            vSQL = vSQL & "      AND UNIDADEGESTORA.cdUnidadeGestora = " & Val(parUnidadeGestora)
        End If

        vSQL = vSQL & "         AND MOVIMENTO.dtMovimento <= " & _
                                funSQLAjustaData("31/12/" & glbExercicio)
        vSQL = vSQL & "         AND MOVIMENTO.vlMovimento <> 0"
        ' Second half: types 502 and 503 reconciled on 31/12, or listed types that are
        ' unreconciled or reconciled after 31/12. With the IN below, only 465, 461 and 881 from
        ' that list survive.
        vSQL = vSQL & "         AND ( ( ( MOVIMENTO.cdTipoMovimento = 502"
        vSQL = vSQL & "                    OR cdTipoMovimento = 503 )"
        vSQL = vSQL & "                 AND MOVIMENTO.dtDiaConciliacao = 31"
        vSQL = vSQL & "                 AND MOVIMENTO.dtMesConciliacao = 12 )"
        vSQL = vSQL & "                OR ( ( MOVIMENTO.cdTipoMovimento IN ( 445, 474, 448, 475,"
        vSQL = vSQL & "                                                      467, 465, 461, 881 ) )"
        vSQL = vSQL & "                     AND ( ( MOVIMENTO.idMovConciliado = 'S'"
        vSQL = vSQL & "                             AND ( MOVIMENTO.dtMesConciliacao > 12"
        vSQL = vSQL & "                                    OR ( MOVIMENTO.dtMesConciliacao = 12"
        vSQL = vSQL & "                                         AND MOVIMENTO.dtDiaConciliacao > 31 ) ) )"
        vSQL = vSQL & "                            OR MOVIMENTO.idMovConciliado = 'N' ) ) )"
        vSQL = vSQL & "         AND MOVIMENTO.cdTipoMovimento IN ( 460, 461, 462, 463,"
        vSQL = vSQL & "                                            464, 465, 501, 502,"
        vSQL = vSQL & "                                            503, 504, 880, 881 )"
        ' The ORDER BY sorts the whole union, using the column aliases defined in the first
        ' SELECT.
        vSQL = vSQL & " ORDER  BY  cdBanco"
        vSQL = vSQL & "           ,cdAgenciaComDigito"
        vSQL = vSQL & "           ,cdContaCorrenteComDigito"

        Return vSQL

    End Function
    '--------------------------------- FIM - TRATAMENTO DE CONCILIAÇÃO BANCARIA

    '-----------------------------------------------------------------------------------------------
    '   Valida se o orçamento da UG foi aprovado e se existe algum movimento bloqueado pendente
    '   de migração
    '-----------------------------------------------------------------------------------------------
    Public Function fugVerificaOrcamentoAprovadoPorUG( _
       ByVal parCdUnidadeGestora As String, ByVal parExercicio As Int16, Optional parDesconsiderarAutonoma As Boolean = False) As Boolean

        ' Database name is glbPrefixoSql minus its last three characters, then the last two digits
        ' of the year, then "_CPE" and the full year. For prefix "P123" and year 2024 this gives
        ' P24_CPE2024.dbo.MovimentoBloqueado.
        glbSQL = "Select MovimentoBloqueado.idMesBloqueado"
        glbSQL = glbSQL & " FROM " & Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3) & Right(parExercicio, 2) & "_CPE" & parExercicio & ".dbo.MovimentoBloqueado "
        glbSQL = glbSQL & " INNER JOIN " & Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3) & Right(parExercicio, 2) & "_CPE" & parExercicio & ".dbo.unidadegestora ug on (ug.cdUnidadeGestora = MovimentoBloqueado.cdUnidadeGestora)"
        ' Looks at blocked movements across all units except 9998 and 9999, limited to
        ' dtMesMovimento 0 and idMesBloqueado other than 2.
        glbSQL = glbSQL & " WHERE MovimentoBloqueado.cdunidadeGestora NOT IN (9998, 9999) "
        glbSQL = glbSQL & " And MovimentoBloqueado.dtMesMovimento = 0 "
        glbSQL = glbSQL & " And MovimentoBloqueado.idMesBloqueado <> 2 "

        ' Optionally leaves out units whose idFormaContabilizacao is 3.
        If parDesconsiderarAutonoma Then
            glbSQL = glbSQL & " AND ug.idFormaContabilizacao <> 3"
        End If

        ' Not True equals 0, so this block runs when supCreateRecordset returns True. The rows
        ' land in the global glbSnapShot. If the call fails, the function returns the default
        ' False.
        If (Not supCreateRecordset(glbSQL, 128, _
            glbDatabaseMvto, glbDatabaseMvtoODBC, AbrirRegistros, glbPlataforma)) = 0 Then

            ' No pending blocked row means the check passes (True); any row at all gives False.
            If glbSnapShot.EOF Then
                fugVerificaOrcamentoAprovadoPorUG = True
            Else
                fugVerificaOrcamentoAprovadoPorUG = False
            End If
            glbSnapShot.Close()
        End If
    End Function
    '-----------------------------------------------------------------------------------------------
    '    Rotina que verifica se o parExercicio parametrizado está presente no SIAFI
    '-----------------------------------------------------------------------------------------------
    Public Function fugExisteExercicio(ByVal parExercicio As Int16) As Boolean
        Dim vSnapShot As DAORecordset

        'Verifica se ja existe o Exercicio com Sucesso
        glbSQL = Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3) & parExercicio.ToString.Substring(2, 2) & "_CPE" & parExercicio
        ' The return value is whatever supConsultaSQL reports. The recordset is never read, so the
        ' result shows whether the query ran against that year's Movimento table, not how many
        ' rows came back.
        fugExisteExercicio = supConsultaSQL("SELECT TOP 1 1 FROM " & (glbSQL) & ".DBO.Movimento", 128, glbDatabaseMvtoODBC, vSnapShot)
    End Function

    ''' <summary>
    ''' Retorna string com UGs RPPS
    ''' </summary>
    Public Function funRetornaUGsRPPS() As String
        Dim vSnapShot As DAORecordset

        Dim vSQL As String = "SELECT cdUnidadeGestora as cdUG "
        Dim vsUGs As String = ""

        Dim vRetorno As String = ""

        ' Builds a comma-separated list of units flagged idRPPS = 'S', for example "10,20". A
        ' failed query returns "-1".
        If supConsultaSQL(vSQL _
                          & " FROM UnidadeGestora " _
                          & " WHERE idRPPS = " & funSQLAjustaString_SQLSemConversao("S"), 512, glbDatabaseMvtoODBC, vSnapShot) = False Then
            funRetornaUGsRPPS = "-1"
        Else
            ' Commas go only between codes, so a single unit gives "10" with no trailing
            ' separator.
            Do Until vSnapShot.EOF
                If Not vsUGs = "" Then
                    vsUGs = vsUGs & ","
                End If

                vsUGs = vsUGs & vSnapShot("cdUG").Value

                vSnapShot.MoveNext()
            Loop
            vSnapShot.Close()

            ' An empty result also becomes "-1", so the returned list is never empty.
            If vsUGs = "" Then
                vsUGs = "-1"
            End If
            funRetornaUGsRPPS = vsUGs
        End If
    End Function

    Public Function funExisteSaldoAPagarPorLiquidacao(ByVal pCdUnidadeGestora As System.Int16, ByVal pDtAnoEmissao As System.Int16, ByVal pNrEmpenho As System.String, pNrSequenciaSubEmpenho As System.Int16, ByVal pNrSequenciaLiquidacao As System.Int32) As Boolean

        Dim vSQL As String = ""
        Dim vSnapShot As DAORecordset

        vSQL = ""
        ' Returns True when the given liquidation has rows in the payable-balance view that pass
        ' the HAVING clause. A failed query leaves the default False.
        vSQL = vSQL + " SELECT 1 AS TemSaldo"
        vSQL = vSQL + " FROM DATAVIEW_Liquidacao_Saldo_a_Pagar Saldo"
        vSQL = vSQL + " WHERE Saldo.cdUnidadeGestora = " & pCdUnidadeGestora
        vSQL = vSQL + "   AND Saldo.dtAnoEmissao = " & pDtAnoEmissao
        ' Only the commitment number is passed through funSQLAjustaString; the numeric keys are
        ' concatenated directly.
        vSQL = vSQL + "   AND Saldo.nrEmpenho = " & funSQLAjustaString(pNrEmpenho)
        vSQL = vSQL + "   AND Saldo.nrSequenciaLiquidacao = " & pNrSequenciaLiquidacao
        vSQL = vSQL + "   AND Saldo.nrSequenciaSubEmpenho = " & pNrSequenciaSubEmpenho
        vSQL = vSQL + "   GROUP BY Saldo.cdUnidadeGestora"
        vSQL = vSQL + "      ,Saldo.dtAnoEmissao"
        vSQL = vSQL + "      ,Saldo.nrEmpenho"
        vSQL = vSQL + "      ,Saldo.nrSequenciaLiquidacao"
        vSQL = vSQL + "      ,Saldo.nrSequenciaSubEmpenho"
        ' A nonzero summed balance counts as existing. A zero sum also counts, but only when a
        ' matching liquidation movement exists that is flagged as prior-year (inMovimentoRestos
        ' -1, idEmpenho 1) and whose system history is not a payment-order annulment.
        vSQL = vSQL + " HAVING (SUM(SaldoAPagarLiquidacao) <> 0)"
        vSQL = vSQL + "     OR ("
        vSQL = vSQL + "         SUM(SaldoAPagarLiquidacao) = 0"
        vSQL = vSQL + "         AND EXISTS ("
        vSQL = vSQL + "                     SELECT 1"
        vSQL = vSQL + "                     FROM MOVIMENTO MOV"
        vSQL = vSQL + "                     WHERE MOV.cdUnidadeGestora = Saldo.cdUnidadeGestora"
        vSQL = vSQL + "                       AND MOV.inMovimentoRestos = -1"
        vSQL = vSQL + "                       AND MOV.idEmpenho = 1"
        vSQL = vSQL + "                       AND MOV.dtAnoEmissao = Saldo.dtAnoEmissao"
        vSQL = vSQL + "                       AND MOV.nrEmpenho = Saldo.nrEmpenho"
        vSQL = vSQL + "                       AND MOV.nrSequenciaSubEmpenho = Saldo.nrSequenciaSubEmpenho"
        vSQL = vSQL + "                       AND MOV.nrSequenciaSistema = Saldo.nrSequenciaLiquidacao"
        vSQL = vSQL + "                       AND MOV.cdTipoMovimento = " & enuTipoMovimento.LiquidacaoDespesas
        vSQL = vSQL + "                       AND MOV.cdHistoricoSistema <> " & enuHistoricoPadrao.AnulacaoOrdemPagamento
        vSQL = vSQL + "                    )"
        vSQL = vSQL + "        )"

        If supConsultaSQL(vSQL, 0, glbDatabaseMvtoODBC, vSnapShot) Then
            funExisteSaldoAPagarPorLiquidacao = Not vSnapShot.EOF
            vSnapShot.Close()
        End If

    End Function

    Public Function funExisteMovimentacaoContaContabil(ByVal pcdContaContabil As System.Int16, pTipoMovimentacao As eTipoMovimentacao, Optional ByVal pCdContaCorrente As System.Int16 = 0, Optional ByVal pCdUnidadeGestora As Int16 = 9999) As Boolean
        Dim vSQL As String = ""
        Dim vFiltros As String = ""
        Dim vBases As String = ""

        vSQL = ""
        ' The all-movements type is refused with a warning and returns False. The current-account
        ' type reads MOVIMENTOCC_Tce; every other type reads MOVIMENTO.
        If pTipoMovimentacao = eTipoMovimentacao.eMovimentacaoTodas Then
            supSMsgBox("Rotina não implementada para o tipo movimentação selecionada.", MsgBoxStyle.Exclamation)
            Exit Function
        ElseIf pTipoMovimentacao = eTipoMovimentacao.eMovimentacaoContaCorrente Then
            vBases = "MOVIMENTOCC_Tce"
        Else
            vBases = "MOVIMENTO"
        End If

        ' The current-account filter is added only for a positive code and the current-account
        ' movement type; otherwise it is ignored.
        If (pCdContaCorrente > 0) And (pTipoMovimentacao = eTipoMovimentacao.eMovimentacaoContaCorrente) Then
            vFiltros = vFiltros & " AND cdContaCorrenteTce = " & pCdContaCorrente
        End If

        ' Unit 9999 expands to the centralized units returned by fugRetornaUGCentralizada(True).
        ' That text is placed right after IN, so it must be a parenthesized list.
        If pCdUnidadeGestora <> 9999 Then
            vFiltros = vFiltros & " AND cdUnidadeGestora = " & pCdUnidadeGestora
        Else
            vFiltros = vFiltros & " AND cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
        End If

        vSQL = ""
        vSQL = vSQL & " SELECT TOP 1 1 "
        vSQL = vSQL & " FROM " & vBases
        vSQL = vSQL & " WHERE cdContaContabil = " & pcdContaContabil
        ' vFiltros always holds at least the unit filter by this point, so this test always
        ' appends it.
        If Not vFiltros = "" Then vSQL = vSQL & vFiltros

        Dim vSnapShot As DAORecordset
        ' True as soon as one matching row exists (TOP 1). A query failure leaves the default
        ' False.
        If supConsultaSQL(vSQL, 0, glbDatabaseMvtoODBC, vSnapShot) Then
            funExisteMovimentacaoContaContabil = Not vSnapShot.EOF
            vSnapShot.Close()
        End If

    End Function

    Public Function funCalculaSaldoEstornoDispFinExercAnterior(ByVal parCdUnidadeGestora As Int16, ByVal parNrSequencia As Integer) As Decimal
        Dim vSnapShot As DAORecordset
        ' Starts at 0, the result whenever no row qualifies or an error is caught.
        funCalculaSaldoEstornoDispFinExercAnterior = 0
        Try
            ' Computes the reserved value minus the sum of reversed reserves for the same
            ' sequence, year and unit. The IIf turns a missing sum into 0. For example, 1000
            ' reserved with reversals of 300 and 200 gives 500.
            glbSQL = "SELECT vlReservado - "
            glbSQL = glbSQL & " IIf((SELECT SUM(vlReservado) FROM MovimentoEstorno"
            glbSQL = glbSQL & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia"
            glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno"
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
            glbSQL = glbSQL & " GROUP BY nrSequencia) IS NULL, 0,"
            glbSQL = glbSQL & " (SELECT SUM(vlReservado) FROM MovimentoEstorno"
            glbSQL = glbSQL & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia"
            glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno"
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
            glbSQL = glbSQL & " GROUP BY nrSequencia)) as Valor"
            glbSQL = glbSQL & " FROM Movimento"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " cdUnidadeGestora = " & parCdUnidadeGestora
            glbSQL = glbSQL & " AND nrSequencia = " & parNrSequencia
            ' Keeps the row only when the reserve is positive and still positive after reversals,
            ' or when it is zero and has no reversals. Reserving 1000 and reversing 1000 leaves 0,
            ' so the row is excluded and the function returns 0.
            glbSQL = glbSQL & " AND ((vlReservado > 0 and vlReservado - IIf((SELECT SUM(vlReservado) FROM MovimentoEstorno"
            glbSQL = glbSQL & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia"
            glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno"
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
            glbSQL = glbSQL & " GROUP BY nrSequencia) IS NULL, 0,"
            glbSQL = glbSQL & " (SELECT SUM(vlReservado) FROM MovimentoEstorno"
            glbSQL = glbSQL & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia"
            glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno"
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
            glbSQL = glbSQL & " GROUP BY nrSequencia)) > 0) OR (vlReservado = 0"
            glbSQL = glbSQL & " AND NOT EXISTS (SELECT * FROM MovimentoEstorno"
            glbSQL = glbSQL & " WHERE Movimento.nrSequencia = MovimentoEstorno.nrSequencia"
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = MovimentoEstorno.dtAno) ) )"

            ' Uses the same success test as above, but with its own local recordset instead of
            ' glbSnapShot.
            If (Not supCreateRecordset(glbSQL, 0, _
            glbDatabaseMvto, glbDatabaseMvtoODBC, AbrirRegistros, glbPlataforma, vSnapShot)) = 0 Then

                If Not vSnapShot.EOF Then
                    ' Only the first row's Valor is read.
                    funCalculaSaldoEstornoDispFinExercAnterior = vSnapShot("Valor").Value
                End If
                vSnapShot.Close()
            End If


        Catch ex As Exception
            ' Any exception is shown in a critical message box instead of being rethrown, and the
            ' function returns 0.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function

End Module
