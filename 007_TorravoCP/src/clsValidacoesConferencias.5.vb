' Adds four validation checks to clsValidacoesConferencias, each of which builds SQL text from
' global settings (the fiscal year glbExercicio, the UG list or group, and the rule month
' glfMesRegra), opens a recordset on the movement database and turns the result into a pass/fail
' Boolean. When called without a container, a check records its outcome through
' subGravaValidacaoResultado or subGravaValidacaoResultadoUG. When given a container, it fills the
' container with detail rows for export instead. VCR09 compares an accounting balance against a
' computed total. VCR10, VCR11 and VCR13 pass exactly when their query returns no rows.
Imports SULibrary
Imports VBLibrary
Imports Torravo


Partial Public Class clsValidacoesConferencias

    ''' <summary>
    ''' Passes when the absolute balance of account 6.2.2.1.3.03 equals the year's total
    ''' liquidated-but-unpaid amount and that total is positive, or when both are zero. parContainer
    ''' is ByRef because it is reassigned from PreencheContainerExportacao and the caller receives
    ''' the new reference. A centralised run only computes the Boolean and neither records nor lists
    ''' anything.
    ''' </summary>
    Public Function funValidate_VCR09(Optional ByRef parContainer As clsContainer = Nothing, Optional ByVal executarUGsCentralizadas As Boolean = False) As Boolean

        Dim objEmpenho As DAORecordset
        Dim strSQL As String = ""
        ' Only the absolute value of this balance is used at 36, so the sign returned by
        ' funCalculaSaldoContaRestos does not change the outcome.
        Dim sngSaldoContaContabil As Decimal
        Dim strSQLAuxiliar As String = ""
        ' Starts False, and the function result is left unassigned on the error path, so a failed
        ' run returns False.
        Dim blnSemInconsistencia As Boolean

        ' Any runtime error jumps to trataErro, which shows the translated error and leaves the
        ' function returning the Boolean default, False.
        On Error GoTo trataErro

        ' The account code here must stay in step with the LIKE '6.2.2.1.3.03%' patterns in both
        ' detail queries, or the check and its listings would describe different accounts.
        sngSaldoContaContabil = funCalculaSaldoContaRestos("6.2.2.1.3.03")

        ' COALESCE turns the NULL sum of an empty match into 0, which the both-zero branch at 36
        ' depends on. For example, vlLiquidado 500 and vlPago 200 contribute 300, while a fully
        ' paid row (200/200) is removed by the WHERE at 26.
        strSQL = "         SELECT COALESCE(SUM(vlLiquidado - vlPago),0) as TotalAPagar"
        strSQL = strSQL & "  FROM VALORESEMPENHO"
        strSQL = strSQL & "    INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora"
        strSQL = strSQL & "                      AND EMPENHO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao"
        strSQL = strSQL & "                      AND EMPENHO.nrEmpenho = VALORESEMPENHO.nrEmpenho"
        strSQL = strSQL & " WHERE vlLiquidado > vlPago"
        ' Only rows with subcommitment sequence 0 are summed; every query in this file that reads
        ' VALORESEMPENHO applies the same filter.
        strSQL = strSQL & "   AND VALORESEMPENHO.nrSequenciaSubempenho = 0"
        strSQL = strSQL & "   AND EMPENHO.dtAnoEmissao = " & glbExercicio
        If executarUGsCentralizadas Then
            ' This is added on top of the filter at 32, so in a centralised run a UG is counted
            ' only if it is in both lists.
            strSQL = strSQL & "  AND EMPENHO.cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
        End If
        strSQL = strSQL & "   AND EMPENHO.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"

        If supCreateRecordset(strSQL, msSQLSTMNT, glbDatabaseMvto, glbDatabaseMvtoODBC, tdOpenForwardOnly, glbPlataforma, objEmpenho) = SUCESSO Then

            ' For example, a total of 300 with a balance of -300 gives 300 = Abs(-300), so the
            ' check passes. A total of 300 with a balance of 250 fails, and so does a total of 0
            ' with a balance of 10. A total of 0 with a balance of 0 passes through the second
            ' branch.
            blnSemInconsistencia = (((objEmpenho("TotalAPagar").Value > 0 And objEmpenho("TotalAPagar").Value = VB6Methods.Abs6(sngSaldoContaContabil))) _
                                    Or (VB6Methods.Abs6(sngSaldoContaContabil) = 0 And VB6Methods.Abs6(objEmpenho("TotalAPagar").Value) = 0))

            If Not executarUGsCentralizadas Then

                If parContainer Is Nothing Then
                    ' Without a container, the outcome is recorded for the current UG list, and no
                    ' detail query is run.
                    subGravaValidacaoResultado("VCR09", blnSemInconsistencia, glfcdUnidadeGestora, 0)
                Else
                    ' The first listing shows current-year commitments with a positive movement of
                    ' the listed types (excluding the listed system histories) for which no
                    ' accounting entry on 6.2.2.1.3.03 exists.
                    strSQLAuxiliar = "Empenhos que não movimentaram a Conta Contábil 6.2.2.1.3.03 (CRÉDITO EMPENHADO LIQUIDADO A PAGAR):"

                    strSQL = "     SELECT DISTINCT "
                    strSQL = strSQL & "   RIGHT('0000' + CAST(VALORESEMPENHO.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG "
                    strSQL = strSQL & " , EMPENHO.nrEmpenho AS 'Empenho' "
                    strSQL = strSQL & " , EMPENHO.dtAnoEmissao AS 'Ano do Empenho' "
                    strSQL = strSQL & " , EMPENHO.dtEmissaoEmpenho AS 'Data de Emissão' "
                    strSQL = strSQL & " , vlEmpenhado AS 'Valor do Empenho' "
                    strSQL = strSQL & "  FROM DATAVIEW_MOVIMENTO MOVIMENTO "
                    strSQL = strSQL & " INNER JOIN VALORESEMPENHO ON MOVIMENTO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
                    strSQL = strSQL & "                    AND MOVIMENTO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao "
                    strSQL = strSQL & "                     AND MOVIMENTO.nrEmpenho = VALORESEMPENHO.nrEmpenho "
                    strSQL = strSQL & "                    AND VALORESEMPENHO.nrSequenciaSubempenho = 0 "
                    strSQL = strSQL & " INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
                    strSQL = strSQL & "                AND EMPENHO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao "
                    strSQL = strSQL & "               AND EMPENHO.nrEmpenho = VALORESEMPENHO.nrEmpenho "
                    strSQL = strSQL & " INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = EMPENHO.cdUnidadeGestora "
                    strSQL = strSQL & " WHERE vlMovimento > 0 "
                    strSQL = strSQL & "   AND cdTipoMovimento IN (440,441,443,444,445,446,824,825) "
                    strSQL = strSQL & "   AND cdHistoricoSistema NOT IN (455,512) "
                    ' The correlation goes through nrSequenciaSistema = MOVIMENTO.nrSequencia, so
                    ' the account entry must come from that exact movement, not from any movement
                    ' of the same commitment. The LIKE prefix also matches sub-accounts.
                    strSQL = strSQL & "   AND NOT EXISTS (SELECT 1"
                    strSQL = strSQL & "                     FROM MOVIMENTO MOVCONT "
                    strSQL = strSQL & "                    INNER JOIN DATAVIEW_CONTA_CONTABIL DVC ON DVC.cdContaContabil = MOVCONT.cdContaContabil "
                    strSQL = strSQL & "                    WHERE MOVCONT.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
                    strSQL = strSQL & "                      AND MOVCONT.dtAnoEmissao = MOVIMENTO.dtAnoEmissao "
                    strSQL = strSQL & "                      AND MOVCONT.nrEmpenho = MOVIMENTO.nrEmpenho "
                    strSQL = strSQL & "                      AND MOVCONT.nrSequenciaSistema = MOVIMENTO.nrSequencia "
                    strSQL = strSQL & "                      AND DVC.cdNivelContabil LIKE '6.2.2.1.3.03%' "
                    strSQL = strSQL & "                  ) "
                    ' Movements on either side of a reversal are excluded: a row is dropped
                    ' whether its sequence appears as nrSequencia or as nrSequenciaEstorno in
                    ' MOVIMENTOESTORNO for the same year and UG.
                    strSQL = strSQL & "   AND NOT EXISTS (SELECT 1 FROM MOVIMENTOESTORNO "
                    strSQL = strSQL & "                   WHERE dtAno = MOVIMENTO.dtAnoEmissao "
                    strSQL = strSQL & "                     AND MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                    strSQL = strSQL & "                     AND (nrSequencia = MOVIMENTO.nrSequencia "
                    strSQL = strSQL & "                          OR nrSequenciaEstorno = MOVIMENTO.nrSequencia "
                    strSQL = strSQL & "                         ) "
                    strSQL = strSQL & "                  ) "
                    strSQL = strSQL & "   AND EMPENHO.dtAnoEmissao = " & glbExercicio
                    strSQL = strSQL & "   AND EMPENHO.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                    ' Sorts by column position: UG label, then commitment number, then commitment
                    ' year.
                    strSQL = strSQL & " ORDER BY 1,2,3 "

                    ' The returned container replaces parContainer and is then passed into the
                    ' second PreencheContainerExportacao call at 158. The fourth argument is
                    ' Nothing here because this listing needs no pre-filtered rows.
                    parContainer = PreencheContainerExportacao(strSQLAuxiliar, strSQL, parContainer, Nothing)

                    ' The second listing shows positive movements that generated an entry on
                    ' 6.2.2.1.3.03 but cannot be matched to a current-year commitment movement of
                    ' the expected types.
                    strSQLAuxiliar = "Movimentos da Conta Contábil 6.2.2.1.3.03 (CRÉDITO EMPENHADO LIQUIDADO A PAGAR) que não possuem empenho ligado ao seu movimento:"

                    strSQL = "     SELECT DISTINCT"
                    strSQL = strSQL & "       RIGHT('0000' + CAST(MOVIMENTO.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora AS UG "
                    strSQL = strSQL & "     , MOVIMENTO.nrSequencia as 'Nr. do Lançamento' "
                    strSQL = strSQL & "     , MOVIMENTO.dtMovimento as 'Data do Movimento' "
                    strSQL = strSQL & "     , MOVIMENTO.vlMovimento as 'Valor' "
                    strSQL = strSQL & "     , HISTORICOPADRAO.dsHistoricoTela as 'Histórico' "

                    ' These extra columns are added under the same condition that triggers
                    ' subRetiraMovimentosRetencaoAjustados at 155, so the container that routine
                    ' receives carries them, with Ajustado starting at 0.
                    If glbUsaAudesp And glbUFPrefeitura = "SP" Then
                        strSQL = strSQL & "  , MOVIMENTO.idFatoContabil "
                        strSQL = strSQL & "  , MOVIMENTO.nrEmpenho "
                        strSQL = strSQL & "  , MOVIMENTO.dtAnoEmissao "
                        strSQL = strSQL & "  , MOVIMENTO.cdUnidadeGestora "
                        strSQL = strSQL & "  , 0 as Ajustado "
                    End If

                    strSQL = strSQL & "FROM DATAVIEW_MOVIMENTO MOVIMENTO "
                    ' These LEFT JOINs keep movements that have no commitment row, because such
                    ' movements are exactly what this listing looks for. DISTINCT collapses
                    ' repeated rows.
                    strSQL = strSQL & " LEFT JOIN VALORESEMPENHO ON MOVIMENTO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
                    strSQL = strSQL & "                         AND MOVIMENTO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao "
                    strSQL = strSQL & "                         AND MOVIMENTO.nrEmpenho = VALORESEMPENHO.nrEmpenho "
                    strSQL = strSQL & "                         AND VALORESEMPENHO.nrSequenciaSubempenho = 0 "
                    strSQL = strSQL & " LEFT JOIN EMPENHO ON MOVIMENTO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora "
                    strSQL = strSQL & "                  AND MOVIMENTO.dtAnoEmissao = EMPENHO.dtAnoEmissao "
                    strSQL = strSQL & "                  AND MOVIMENTO.nrEmpenho = EMPENHO.nrEmpenho "
                    ' Unlike the commitment joins, these are inner joins, so a movement whose UG
                    ' or system history has no matching row is left out of the listing.
                    strSQL = strSQL & " INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
                    strSQL = strSQL & " INNER JOIN QUERYHISTORICOPADRAO HISTORICOPADRAO ON HISTORICOPADRAO.cdHistoricoPadrao = MOVIMENTO.cdHistoricoSistema "
                    strSQL = strSQL & "WHERE vlMovimento > 0 "
                    strSQL = strSQL & "  AND EXISTS (SELECT 1 "
                    strSQL = strSQL & "                FROM MOVIMENTO MOVCONT "
                    strSQL = strSQL & "               INNER JOIN DATAVIEW_CONTA_CONTABIL DVC ON DVC.cdContaContabil = MOVCONT.cdContaContabil "
                    strSQL = strSQL & "               WHERE MOVCONT.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
                    strSQL = strSQL & "                 AND MOVCONT.dtAnoEmissao = MOVIMENTO.dtAnoEmissao "
                    strSQL = strSQL & "                 AND MOVCONT.nrEmpenho = MOVIMENTO.nrEmpenho "
                    strSQL = strSQL & "                 AND MOVCONT.nrSequenciaSistema = MOVIMENTO.nrSequencia "
                    strSQL = strSQL & "                 AND DVC.cdNivelContabil LIKE '6.2.2.1.3.03%' "
                    strSQL = strSQL & "             ) "
                    ' A movement qualifies in any one of three cases. First, it belongs to an
                    ' earlier year (for example year N-1 when glbExercicio is N). Second, it is
                    ' from year N with a type outside the list. Third, it is from year N and no
                    ' EMPENHO row exists for its UG, year and number.
                    strSQL = strSQL & "   AND (MOVIMENTO.dtAnoEmissao < " & glbExercicio
                    strSQL = strSQL & "        OR "
                    strSQL = strSQL & "        (MOVIMENTO.dtAnoEmissao = " & glbExercicio
                    strSQL = strSQL & "             AND cdTipoMovimento NOT IN (440,441,443,444,445,446,455,456,824,825) "
                    strSQL = strSQL & "        ) "
                    strSQL = strSQL & "        OR "
                    strSQL = strSQL & "        (MOVIMENTO.dtAnoEmissao = " & glbExercicio
                    strSQL = strSQL & "                   AND NOT EXISTS (SELECT 1 FROM EMPENHO "
                    strSQL = strSQL & "                                    WHERE MOVIMENTO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora "
                    strSQL = strSQL & "                                      AND MOVIMENTO.dtAnoEmissao = EMPENHO.dtAnoEmissao "
                    strSQL = strSQL & "                                      AND MOVIMENTO.nrEmpenho = EMPENHO.nrEmpenho "
                    strSQL = strSQL & "                                  ) "
                    strSQL = strSQL & "        ) "
                    strSQL = strSQL & "       ) "

                    ' The UG restriction and the reversal exclusion below are ANDed with the whole
                    ' parenthesised OR block above, so they apply to all three cases.
                    strSQL = strSQL & "   AND MOVIMENTO.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"

                    strSQL = strSQL & "   AND NOT EXISTS (SELECT 1 FROM MOVIMENTOESTORNO "
                    strSQL = strSQL & "                   WHERE dtAno = MOVIMENTO.dtAnoEmissao "
                    strSQL = strSQL & "                     AND MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                    strSQL = strSQL & "                     AND (nrSequencia = MOVIMENTO.nrSequencia "
                    strSQL = strSQL & "                          OR nrSequenciaEstorno = MOVIMENTO.nrSequencia "
                    strSQL = strSQL & "                         ) "
                    strSQL = strSQL & "                  ) "

                    strSQL = strSQL & " ORDER BY 1, 2, 3 "

                    ' A separate container is loaded first so its rows can be filtered at 155
                    ' before being handed to PreencheContainerExportacao as the fourth argument.
                    Dim parContainerAuxiliar As New clsContainer

                    Call CarregaSQL_Mvto(strSQL, parContainerAuxiliar, False)

                    If glbUsaAudesp And glbUFPrefeitura = "SP" Then
                        subRetiraMovimentosRetencaoAjustados(parContainerAuxiliar)
                    End If

                    parContainer = PreencheContainerExportacao(strSQLAuxiliar, strSQL, parContainer, parContainerAuxiliar)
                End If
            End If

            ' The result is assigned only here. If supCreateRecordset does not return SUCESSO,
            ' execution falls through into trataErro and the function returns False.
            funValidate_VCR09 = blnSemInconsistencia
            Exit Function

        End If

trataErro:

        ' The error handler is reached both by a raised error and by the fall-through from a
        ' failed recordset open.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Flags contract-linked commitments issued by the cutoff date that still have an amount to
    ''' liquidate, whose contract balance for the year up to that date is below the sum of the open
    ''' amounts of all commitments on that contract. Passes when no such row exists.
    ''' </summary>
    Public Function funValidate_VCR10(Optional ByVal parContainer As clsContainer = Nothing) As Boolean

        Dim objContrato As DAORecordset
        Dim strSQL As String = ""
        Dim blnSemInconsistencia As Boolean

        On Error GoTo trataErro

        strSQL = "SELECT "

        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT VALORESEMPENHO.cdUnidadeGestora"
        Else
            strSQL = strSQL & "             RIGHT('0000' + CAST(VALORESEMPENHO.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora AS UG "
            strSQL = strSQL & "           , EMPENHO.nrEmpenho AS 'Empenho' "
            strSQL = strSQL & "           , EMPENHO.dtAnoEmissao AS 'Ano do Empenho' "
            strSQL = strSQL & "           , EMPENHO.dtEmissaoEmpenho as 'Data de Emissão' "
            strSQL = strSQL & "           , vlEmpenhado as 'Valor do Empenho' "
            strSQL = strSQL & "           , vlEmpenhado - (vlAnulado + vlLiquidado) as 'Valor a Liquidar' "
            strSQL = strSQL & "           , EMPENHO.nrContrato as 'Contrato' "
            strSQL = strSQL & "           , EMPENHO.dtAnoContrato  as 'Ano do Contrato' "
            strSQL = strSQL & "           , CONTRATOINICIAL.vlContratoInicial as 'Valor do Contrato' "
            ' This subquery repeats the one in the WHERE at 216 with the same date range, so the
            ' displayed balance is the one actually tested. The two must be changed together.
            strSQL = strSQL & "          , COALESCE((SELECT vlSaldoAtual"
            ' The range runs from 1 January of glbExercicio to the date that
            ' fugRetornaUltimoDiaMes returns for month glfMesRegra of that year. The same end date
            ' is used as the emission cutoff at 213.
            strSQL = strSQL & "               FROM FC_SALDO_CONTRATO(" & funSQLAjustaData("01/01/" & glbExercicio) & "," & funSQLAjustaData(fugRetornaUltimoDiaMes("01/" & glfMesRegra & "/" & glbExercicio)) & ") SALDO"
            strSQL = strSQL & "              WHERE SALDO.cdUnidadeGestora = CONTRATOINICIAL.cdUnidadeGestora"
            strSQL = strSQL & "                AND SALDO.dtAnoContratoInicial = CONTRATOINICIAL.dtAnoContratoInicial"
            strSQL = strSQL & "                AND SALDO.nrContratoInicial = CONTRATOINICIAL.nrContratoInicial"
            strSQL = strSQL & "            ),0) AS 'Saldo do Contrato' "
            strSQL = strSQL & "           , CONTRATOINICIAL.dtTermino as 'Data de Término' "
        End If

        strSQL = strSQL & "       FROM VALORESEMPENHO "
        strSQL = strSQL & "       INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
        strSQL = strSQL & "                         AND EMPENHO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao "
        strSQL = strSQL & "                         AND EMPENHO.nrEmpenho = VALORESEMPENHO.nrEmpenho "
        strSQL = strSQL & "       INNER JOIN CONTRATOINICIAL ON EMPENHO.dtAnoContrato = CONTRATOINICIAL.dtAnoContratoInicial "
        strSQL = strSQL & "                                 AND EMPENHO.nrContrato = CONTRATOINICIAL.nrContratoInicial "
        strSQL = strSQL & "                                 AND EMPENHO.cdUnidadeGestora = CONTRATOINICIAL.cdUnidadeGestora "
        strSQL = strSQL & "       INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
        ' Keeps only commitments with something left to liquidate; for example, 1000 committed
        ' with 200 annulled and 500 liquidated leaves 300.
        strSQL = strSQL & "       WHERE (vlEmpenhado > (vlAnulado + vlLiquidado)) "
        strSQL = strSQL & "         AND Empenho.dtEmissaoEmpenho <= " & funSQLAjustaData(fugRetornaUltimoDiaMes("01/" & glfMesRegra & "/" & glbExercicio))
        strSQL = strSQL & "         AND VALORESEMPENHO.nrSequenciaSubempenho = 0 "
        strSQL = strSQL & "         AND VALORESEMPENHO.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        ' A contract with no balance row counts as 0, so any positive open sum flags it. For
        ' example, a balance of 250 against open amounts of 300 and 100 gives 250 < 400, and every
        ' open commitment of that contract is listed.
        strSQL = strSQL & "         AND COALESCE((SELECT vlSaldoAtual"
        strSQL = strSQL & "                         FROM FC_SALDO_CONTRATO(" & funSQLAjustaData("01/01/" & glbExercicio) & "," & funSQLAjustaData(fugRetornaUltimoDiaMes("01/" & glfMesRegra & "/" & glbExercicio)) & ") SALDO"
        strSQL = strSQL & "                        WHERE SALDO.cdUnidadeGestora = CONTRATOINICIAL.cdUnidadeGestora"
        strSQL = strSQL & "                          AND SALDO.dtAnoContratoInicial = CONTRATOINICIAL.dtAnoContratoInicial"
        strSQL = strSQL & "                          AND SALDO.nrContratoInicial = CONTRATOINICIAL.nrContratoInicial"
        ' The inner sum covers every commitment of the contract, with no emission-date or UG-group
        ' filter, so it can include commitments that the outer query does not list.
        strSQL = strSQL & "            ),0) < (SELECT SUM(vlEmpenhado - (vlAnulado + vlLiquidado)) "
        strSQL = strSQL & "                      FROM VALORESEMPENHO "
        strSQL = strSQL & "                     INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
        strSQL = strSQL & "                                       AND EMPENHO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao "
        strSQL = strSQL & "                                       AND EMPENHO.nrEmpenho = VALORESEMPENHO.nrEmpenho "
        strSQL = strSQL & "                     WHERE VALORESEMPENHO.nrSequenciaSubempenho = 0 "
        strSQL = strSQL & "                       AND EMPENHO.dtAnoContrato = CONTRATOINICIAL.dtAnoContratoInicial "
        strSQL = strSQL & "                       AND EMPENHO.nrContrato = CONTRATOINICIAL.nrContratoInicial "
        strSQL = strSQL & "                       AND EMPENHO.cdUnidadeGestora = CONTRATOINICIAL.cdUnidadeGestora "
        strSQL = strSQL & "                   )"

        If parContainer IsNot Nothing Then
            ' Ordering is added only for the detail listing, grouping the rows by contract within
            ' each UG.
            strSQL = strSQL & "       ORDER BY EMPENHO.cdUnidadeGestora "
            strSQL = strSQL & "              , EMPENHO.dtAnoContrato "
            strSQL = strSQL & "              , EMPENHO.nrContrato "
            strSQL = strSQL & "              , EMPENHO.dtAnoEmissao "
            strSQL = strSQL & "              , EMPENHO.nrEmpenho "
        End If

        If supCreateRecordset(strSQL, msSQLSTMNT, glbDatabaseMvto, glbDatabaseMvtoODBC, tdOpenForwardOnly, glbPlataforma, objContrato) = SUCESSO Then

            ' EOF right after opening means the query returned no rows, which is the passing case.
            blnSemInconsistencia = objContrato.EOF

            If parContainer Is Nothing Then
                ' The recordset of distinct UGs is handed over along with the UG group, so the
                ' outcome can be recorded against the UGs it found.
                subGravaValidacaoResultadoUG("VCR10", blnSemInconsistencia, glfinGrupoUnidadeGestora, objContrato)
            Else
                parContainer.LoadFromRecordset(objContrato, True)
            End If

            funValidate_VCR10 = blnSemInconsistencia
            ' The recordset is closed only after recording or loading has read it, so neither call
            ' at 245 nor 247 may keep it open for later use.
            objContrato.Close()
            Exit Function
        End If

trataErro:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Flags commitments of types 2 and 3, issued by the cutoff date, that still have an amount to
    ''' liquidate. Passes when the query returns no rows.
    ''' </summary>
    Public Function funValidate_VCR11(Optional ByVal parContainer As clsContainer = Nothing) As Boolean

        Dim objContrato As DAORecordset
        Dim strSQL As String = ""
        Dim blnSemInconsistencia As Boolean

        On Error GoTo trataErro

        strSQL = "SELECT "

        If parContainer Is Nothing Then
            ' As in VCR10, the recording path needs only the distinct UGs, while the container
            ' path gets readable detail columns.
            strSQL = "SELECT DISTINCT VALORESEMPENHO.cdUnidadeGestora"
        Else
            strSQL = strSQL & "             RIGHT('0000' + CAST(VALORESEMPENHO.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora AS UG "
            strSQL = strSQL & "           , VALORESEMPENHO.nrEmpenho AS 'Empenho' "
            strSQL = strSQL & "           , VALORESEMPENHO.dtAnoEmissao AS 'Ano do Empenho' "
            strSQL = strSQL & "           , QueryTipoEmpenho.dsTipoEmpenho AS 'Tipo do Empenho' "
            strSQL = strSQL & "           , QueryFornecedor.nmFornecedor AS 'Fornecedor' "
            strSQL = strSQL & "           , EMPENHO.dtEmissaoEmpenho as 'Data de Emissão' "
            strSQL = strSQL & "           , VALORESEMPENHO.vlEmpenhado as 'Valor do Empenho' "
            strSQL = strSQL & "           , vlEmpenhado - vlAnulado - vlLiquidado as 'Valor a Liquidar' "
        End If

        strSQL = strSQL & "  FROM VALORESEMPENHO "
        strSQL = strSQL & "    INNER JOIN DATAVIEW_EMPENHO EMPENHO ON EMPENHO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
        strSQL = strSQL & "                                       AND EMPENHO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao "
        strSQL = strSQL & "                                       AND EMPENHO.nrEmpenho = VALORESEMPENHO.nrEmpenho "
        strSQL = strSQL & "    INNER JOIN QueryTipoEmpenho ON EMPENHO.cdTipoEmpenho = QueryTipoEmpenho.cdTipoEmpenho "
        strSQL = strSQL & "                               AND QueryTipoEmpenho.cdTipoEmpenho IN (2,3) "
        strSQL = strSQL & "    INNER JOIN QueryFornecedor ON QueryFornecedor.cdUnidadeGestora IN " & fugRetornaUGCentralizada(True)
        strSQL = strSQL & "                              AND QueryFornecedor.cdFornecedor = EMPENHO.cdFornecedor "
        strSQL = strSQL & "    INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
        ' The subtraction has the same meaning as the test in VCR10: 1000 committed, 100 annulled
        ' and 600 liquidated leaves 300, so the row is kept.
        strSQL = strSQL & " WHERE ((vlEmpenhado - vlAnulado) - vlLiquidado) > 0 "
        strSQL = strSQL & "   AND VALORESEMPENHO.nrSequenciaSubempenho = 0 "
        strSQL = strSQL & "   AND VALORESEMPENHO.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSQL = strSQL & "   AND Empenho.dtEmissaoEmpenho <= " & funSQLAjustaData(fugRetornaUltimoDiaMes("01/" & glfMesRegra & "/" & glbExercicio))
        strSQL = strSQL & "   AND QueryFornecedor.cdUnidadeGestora = "
        ' The supplier is looked up in the commitment's own UG when that UG's
        ' idFormaContabilizacao is 2, and otherwise in glbCdUgCriacao. For example, a commitment
        ' of UG 5 with form 2 reads UG 5's supplier row.
        strSQL = strSQL & "      IIF(UnidadeGestora.idFormaContabilizacao = 2, Empenho.cdUnidadeGestora, " & glbCdUgCriacao & ")"

        If parContainer IsNot Nothing Then
            ' The detail rows are ordered by year, then UG, then commitment number.
            strSQL = strSQL & " ORDER BY EMPENHO.dtAnoEmissao, EMPENHO.cdUnidadeGestora, EMPENHO.nrEmpenho"
        End If

        If supCreateRecordset(strSQL, msSQLSTMNT, glbDatabaseMvto, glbDatabaseMvtoODBC, tdOpenForwardOnly, glbPlataforma, objContrato) = SUCESSO Then

            blnSemInconsistencia = objContrato.EOF

            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG("VCR11", blnSemInconsistencia, glfinGrupoUnidadeGestora, objContrato)
            Else
                parContainer.LoadFromRecordset(objContrato, True)
            End If

            funValidate_VCR11 = blnSemInconsistencia
            objContrato.Close()
            Exit Function
        End If

trataErro:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Lists integration status records that are not yet marked effective (idMovimentoEfetivado =
    ''' 0) and dated up to the cutoff, for commitments in the UG group. Passes when there are none.
    ''' </summary>
    Public Function funValidate_VCR13(Optional ByVal parContainer As clsContainer = Nothing) As Boolean

        Dim objMovimentoIntegracao As DAORecordset
        Dim strSQL As String = ""
        Dim blnSemInconsistencia As Boolean

        On Error GoTo trataErro

        strSQL = "SELECT "

        If parContainer Is Nothing Then
            ' Without a container, only the distinct UGs are selected, for
            ' subGravaValidacaoResultadoUG.
            strSQL = "SELECT DISTINCT M.cdUnidadeGestora"
        Else
            strSQL = strSQL & "       RIGHT('0000' + CAST(M.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora AS UG "
            strSQL = strSQL & "     , M.nrEmpenho AS 'Empenho'"
            strSQL = strSQL & "     , M.dtAnoEmissao AS 'Ano do Empenho' "
            strSQL = strSQL & "     , nmFornecedor AS 'Fornecedor' "
            strSQL = strSQL & "     , Empenho.dtEmissaoEmpenho as 'Data de Emissão' "
            strSQL = strSQL & "     , M.dtMovimento as 'Data de Movimento' "
            strSQL = strSQL & "     , H.dsHistoricoRelato as 'Status'"
            strSQL = strSQL & "     , M.vlMovimento as 'Valor' "
        End If

        strSQL = strSQL & " FROM EMPENHO "
        strSQL = strSQL & "      INNER JOIN MovimentoIntegracaoStatus M ON M.cdUnidadeGestora = Empenho.cdUnidadeGestora "
        strSQL = strSQL & "                                            AND M.dtAnoEmissao = Empenho.dtAnoEmissao "
        strSQL = strSQL & "                                            AND M.nrEmpenho = Empenho.nrEmpenho "
        strSQL = strSQL & "      INNER JOIN QueryHistoricoPadrao H ON M.cdTipoMovimento = H.cdHistoricoPadrao "
        strSQL = strSQL & "      INNER JOIN UnidadeGestora ON EMPENHO.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
        ' QueryFornecedor is cross-joined with a comma. It is tied to the commitment only by the
        ' WHERE conditions at 355 and 357, which pin supplier rows to glbCdUgCriacao.
        strSQL = strSQL & "    , QueryFornecedor"
        strSQL = strSQL & " WHERE Empenho.cdFornecedor = QueryFornecedor.cdFornecedor "
        strSQL = strSQL & "   AND M.idMovimentoEfetivado = 0"
        strSQL = strSQL & "   AND QueryFornecedor.cdUnidadeGestora = " & glbCdUgCriacao
        strSQL = strSQL & "   AND EMPENHO.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        ' Unlike the other checks in this file, this cutoff date is formatted with
        ' funSQLAjustaData_SQLSemConversao.
        strSQL = strSQL & "   AND M.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiaMes("01/" & glfMesRegra & "/" & glbExercicio))

        If parContainer IsNot Nothing Then
            ' The rows are sorted by UG label, year and commitment, then by status sequence, so
            ' each commitment's statuses appear in sequence order.
            strSQL = strSQL & " ORDER BY 1,3,2, M.nrSequenciaStatus "
        End If

        ' This check reads through supConsultaSQL on the ODBC connection rather than
        ' supCreateRecordset. As elsewhere, a result other than SUCESSO falls through to trataErro
        ' and returns False.
        If supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, objMovimentoIntegracao) = SUCESSO Then

            blnSemInconsistencia = objMovimentoIntegracao.EOF

            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG("VCR13", blnSemInconsistencia, glfinGrupoUnidadeGestora, objMovimentoIntegracao)
            Else
                parContainer.LoadFromRecordset(objMovimentoIntegracao, True)
            End If

            funValidate_VCR13 = blnSemInconsistencia
            objMovimentoIntegracao.Close()
            Exit Function
        End If

' The error handler shows the translated error, and the function then returns False because its
' result was never assigned.
trataErro:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

End Class
