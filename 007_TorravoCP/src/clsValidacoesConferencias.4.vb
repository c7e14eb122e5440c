' Runs four ledger consistency checks (VCR04 to VCR07), each a SQL query against the movement
' database limited to the managing units in glfcdUnidadeGestora and to movements up to month
' glfMesRegra. VCR04, VCR05 and VCR07 have two modes. With no container, they record a pass or
' fail under their code through subGravaValidacaoResultado. With a container, they load detail
' rows into it instead. VCR06 has no container parameter and always records its result. Errors go
' to a critical message box, and the function then returns the Boolean default False.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsValidacoesConferencias

    ''' <summary>
    ''' Checks that the amount still to be liquidated on current-year commitments, less
    ''' funCalculaSaldoEmLiquidacao, equals Abs6 of the balance from funCalculaSaldoContaRestos for
    ''' account level 6.2.2.1.3.01. parContainer is ByRef because each detail section reassigns it,
    ''' and the caller must receive the final instance.
    ''' </summary>
    Public Function funValidate_VCR04(Optional ByRef parContainer As SULibrary.clsContainer = Nothing) As Boolean

        Dim rst_RecordSet As DAORecordset
        Dim bln_Validacao As Boolean

        Dim str_sql As String = ""

        Dim dec_SaldoContaRestos As Decimal
        Dim str_TextoOrder As String = ""

        ' The handler also catches failures inside funCalculaSaldoContaRestos and
        ' funCalculaSaldoEmLiquidacao, so any of them shows a message and makes the function
        ' return False.
        On Error GoTo Trata_Erro

        ' The account balance is read before the query and does not depend on the recordset, so it
        ' is fixed for the whole comparison.
        dec_SaldoContaRestos = funCalculaSaldoContaRestos("6.2.2.1.3.01")

        ' An aggregate with no GROUP BY returns exactly one row. COALESCE turns an empty match
        ' into 0, so the field read below always has a row and a number.
        str_sql = "SELECT  "
        str_sql += "   COALESCE(SUM(vlEmpenhado - (vlAnulado + vlLiquidado)),0) as TotalALiquidar "

        str_sql += " , ( SELECT COALESCE(SUM(vlCreditoLiquido - vlDebitoLiquido),0) As Saldo "
        str_sql += "       FROM DATAVIEW_SALDO_CONTA_CONTABIL "
        str_sql += "            INNER JOIN DATAVIEW_CONTA_CONTABIL ON DATAVIEW_CONTA_CONTABIL.cdContaContabil = DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        str_sql += "                   AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE '6.2.2.1.3.01%' "
        str_sql += "      WHERE MONTH(DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento) <= " & glfMesRegra
        str_sql += "        AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
        str_sql += "   ) AS SaldoConta"

        str_sql += "  FROM VALORESEMPENHO "
        str_sql += "      INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
        str_sql += "        AND EMPENHO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao "
        str_sql += "        AND EMPENHO.nrEmpenho = VALORESEMPENHO.nrEmpenho "
        ' Only commitments with a positive remainder are summed, so fully annulled or liquidated
        ' ones cannot pull the total down. Subcommitment sequence 0 restricts the sum to the main
        ' value rows.
        str_sql += " WHERE vlEmpenhado > (vlAnulado + vlLiquidado)"
        str_sql += "   AND VALORESEMPENHO.nrSequenciaSubempenho = 0 "
        str_sql += "   AND VALORESEMPENHO.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
        str_sql += "   AND EMPENHO.dtAnoEmissao = " & glbExercicio

        ' If the call does not return SUSQL_OK, execution falls past the End If into Trata_Erro.
        ' The user sees a message and the result is False.
        If supCreateRecordset(str_sql, enuTipoComandoSQL.enuSQLSelect, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTipoRecordSet.enumForwardOnly, glbPlataforma, rst_RecordSet) = enuSUSQL.SUSQL_OK Then

            ' The value is read before Close, because the field is not available after the
            ' recordset is closed. For example, a TotalALiquidar of 1000 with 200 in liquidation
            ' gives 800.
            Dim dec_ValorALiquidar As Decimal = rst_RecordSet("TotalALiquidar").Value - funCalculaSaldoEmLiquidacao()

            rst_RecordSet.Close()
            ' Exact decimal equality is required. Continuing the example, the check passes only if
            ' Abs6 of the account balance yields exactly 800, and a difference of one cent fails.
            bln_Validacao = (dec_ValorALiquidar = Abs6(dec_SaldoContaRestos))

            ' In container mode the result is not recorded. Only the three detail sections are
            ' exported, but the computed pass or fail is still returned.
            If parContainer Is Nothing Then
                subGravaValidacaoResultado("VCR04", bln_Validacao, glfcdUnidadeGestora, 0)
            Else


                str_TextoOrder = "Empenhos que não movimentaram a Conta Contábil 6.2.2.1.3.01 (CRÉDITO EMPENHADO A LIQUIDAR):"

                ' First section: current-year commitments with positive movements of the listed
                ' type codes that have no companion posting on the 6.2.2.1.3.01 level. A companion
                ' posting is linked back by MOVCONT.nrSequenciaSistema = MOVIMENTO.nrSequencia.
                str_sql = "     SELECT DISTINCT "
                str_sql += "   RIGHT('0000' + CAST(VALORESEMPENHO.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG "
                str_sql += " , EMPENHO.nrEmpenho AS 'Empenho' "
                str_sql += " , EMPENHO.dtAnoEmissao AS 'Ano do Empenho' "
                str_sql += " , EMPENHO.dtEmissaoEmpenho AS 'Data de Emissão' "
                str_sql += " , vlEmpenhado AS 'Valor do Empenho' "

                str_sql += "  FROM DATAVIEW_MOVIMENTO MOVIMENTO "
                str_sql += " INNER JOIN VALORESEMPENHO ON MOVIMENTO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
                str_sql += "                          AND MOVIMENTO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao "
                str_sql += "                          AND MOVIMENTO.nrEmpenho = VALORESEMPENHO.nrEmpenho "
                str_sql += "                          AND VALORESEMPENHO.nrSequenciaSubempenho = 0 "
                str_sql += " INNER JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
                str_sql += "                   AND EMPENHO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao "
                str_sql += "                   AND EMPENHO.nrEmpenho = VALORESEMPENHO.nrEmpenho "
                str_sql += " INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = EMPENHO.cdUnidadeGestora "

                str_sql += " WHERE vlMovimento > 0 "
                ' Builds the first day of the rule month in the exercise year. It then takes that
                ' month's last day and converts it into a SQL date literal, so commitments issued
                ' at any time during the rule month are included.
                str_sql += "   AND Empenho.dtEmissaoEmpenho <= " & funSQLAjustaData(fugRetornaUltimoDiaMes("01/" & glfMesRegra & "/" & glbExercicio))
                str_sql += "   AND "
                str_sql += "      ( ( "
                ' Branch one: for these type codes, any movement without a linked posting on the
                ' account level qualifies.
                str_sql += "          cdTipoMovimento IN (430,431,432,433,441,444,814,815,825,826) "

                str_sql += "          AND NOT EXISTS (SELECT 1 "
                str_sql += "                            FROM MOVIMENTO MOVCONT "
                str_sql += "                           INNER JOIN DATAVIEW_CONTA_CONTABIL DVC ON DVC.cdContaContabil = MOVCONT.cdContaContabil "
                str_sql += "                           WHERE MOVCONT.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
                str_sql += "                             AND MOVCONT.dtAnoEmissao = MOVIMENTO.dtAnoEmissao "
                str_sql += "                             AND MOVCONT.nrEmpenho = MOVIMENTO.nrEmpenho "
                str_sql += "                             AND MOVCONT.nrSequenciaSistema = MOVIMENTO.nrSequencia "
                str_sql += "                             AND DVC.cdNivelContabil LIKE '6.2.2.1.3.01%' "
                str_sql += "                         ) "
                str_sql += "        ) "

                str_sql += "        OR "

                ' Branch two: types 443 and 440 qualify only when they also lack a linked posting.
                ' In addition, their nrSequenciaSistema must not point to a type 814 movement of
                ' the same commitment. Those 814-derived cases are listed separately in the third
                ' section.
                str_sql += "        ( cdTipoMovimento IN (443,440) "
                str_sql += "          AND nrSequencia NOT IN ( "
                str_sql += "                              SELECT MOVCONT.nrSequenciaSistema "
                str_sql += "                              FROM MOVIMENTO MOVCONT "
                str_sql += "                              INNER JOIN DATAVIEW_CONTA_CONTABIL DVC ON DVC.cdContaContabil = MOVCONT.cdContaContabil "
                str_sql += "                              WHERE MOVCONT.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
                str_sql += "                                AND MOVCONT.dtAnoEmissao = MOVIMENTO.dtAnoEmissao "
                str_sql += "                                AND MOVCONT.nrEmpenho = MOVIMENTO.nrEmpenho "
                str_sql += "                                AND MOVCONT.nrSequenciaSistema = MOVIMENTO.nrSequencia "
                str_sql += "                                AND DVC.cdNivelContabil LIKE '6.2.2.1.3.01%' "
                str_sql += "                              ) "

                str_sql += "          AND nrSequenciaSistema NOT IN ( "
                str_sql += "                                          SELECT MOVEMLIQ.nrSequencia "
                str_sql += "                                            FROM MOVIMENTO MOVEMLIQ "
                str_sql += "                                           WHERE MOVEMLIQ.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
                str_sql += "                                             AND MOVEMLIQ.dtAnoEmissao = MOVIMENTO.dtAnoEmissao "
                str_sql += "                                             AND MOVEMLIQ.nrEmpenho = MOVIMENTO.nrEmpenho "
                str_sql += "                                             AND MOVEMLIQ.nrSequencia = MOVIMENTO.nrSequenciaSistema "
                str_sql += "                                             AND MOVEMLIQ.cdTipoMovimento IN (814) "
                str_sql += "                                        ) "
                str_sql += "        ) "
                str_sql += "      ) "
                ' A movement is skipped if it appears in MOVIMENTOESTORNO for its year and unit,
                ' either as the reversed sequence or as the reversing one. Both halves of a
                ' reversal therefore drop out.
                str_sql += "   AND NOT EXISTS (SELECT 1 FROM MOVIMENTOESTORNO "
                str_sql += "                    WHERE dtAno = MOVIMENTO.dtAnoEmissao "
                str_sql += "                      AND MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                str_sql += "                      AND (nrSequencia = MOVIMENTO.nrSequencia "
                str_sql += "                           OR nrSequenciaEstorno = MOVIMENTO.nrSequencia "
                str_sql += "                          ) "
                str_sql += "                  ) "
                str_sql += "   AND EMPENHO.dtAnoEmissao = " & glbExercicio
                str_sql += "   AND EMPENHO.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                str_sql += " ORDER BY 1,2,3 "

                ' Each call receives the section title and query and returns the container to use
                ' next. Assigning it back keeps the sections chained in this order.
                parContainer = PreencheContainerExportacao(str_TextoOrder, str_sql, parContainer, Nothing)

                str_TextoOrder = "Movimentos da Conta Contábil 6.2.2.1.3.01 (CRÉDITO EMPENHADO A LIQUIDAR) que não possuem empenho ligado ao seu movimento:"

                ' Second section: positive movements up to the rule month that did post to the
                ' 6.2.2.1.3.01 level but should not have. The LEFT JOINs keep movements whose
                ' commitment row is absent.
                str_sql = "     SELECT DISTINCT"
                str_sql += "       RIGHT('0000' + CAST(MOVIMENTO.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora AS UG "
                str_sql += "     , MOVIMENTO.nrSequencia as 'Nr. do Lançamento' "
                str_sql += "     , MOVIMENTO.dtMovimento as 'Data do Movimento' "
                str_sql += "     , MOVIMENTO.vlMovimento as 'Valor' "
                str_sql += "     , HISTORICOPADRAO.dsHistoricoTela as 'Histórico' "


                str_sql += " FROM DATAVIEW_MOVIMENTO MOVIMENTO "
                str_sql += " LEFT JOIN VALORESEMPENHO ON MOVIMENTO.cdUnidadeGestora = VALORESEMPENHO.cdUnidadeGestora "
                str_sql += "                         AND MOVIMENTO.dtAnoEmissao = VALORESEMPENHO.dtAnoEmissao "
                str_sql += "                         AND MOVIMENTO.nrEmpenho = VALORESEMPENHO.nrEmpenho "
                str_sql += "                         AND VALORESEMPENHO.nrSequenciaSubempenho = 0 "
                str_sql += " LEFT JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
                str_sql += "                  AND EMPENHO.dtAnoEmissao = MOVIMENTO.dtAnoEmissao "
                str_sql += "                  AND EMPENHO.nrEmpenho = MOVIMENTO.nrEmpenho "
                str_sql += " INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
                str_sql += " INNER JOIN QUERYHISTORICOPADRAO HISTORICOPADRAO ON HISTORICOPADRAO.cdHistoricoPadrao = MOVIMENTO.cdHistoricoSistema "

                str_sql += " WHERE vlMovimento > 0 "
                str_sql += "   AND MONTH(dtMovimento) <= " & glfMesRegra


                str_sql += "   AND EXISTS (SELECT 1 "
                str_sql += "                 FROM MOVIMENTO MOVCONT "
                str_sql += "                INNER JOIN DATAVIEW_CONTA_CONTABIL DVC ON DVC.cdContaContabil = MOVCONT.cdContaContabil "
                str_sql += "                WHERE MOVCONT.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
                str_sql += "                  AND MOVCONT.dtAnoEmissao = MOVIMENTO.dtAnoEmissao "
                str_sql += "                  AND MOVCONT.nrEmpenho = MOVIMENTO.nrEmpenho "
                str_sql += "                  AND MOVCONT.nrSequenciaSistema = MOVIMENTO.nrSequencia "
                str_sql += "                  AND DVC.cdNivelContabil LIKE '6.2.2.1.3.01%' "
                str_sql += "             ) "

                ' A movement qualifies here if it falls into any one of three cases. It belongs to
                ' an earlier year. It is a current-year movement whose type is outside the full
                ' list used in the first section, including 440 and 443. Or it is a current-year
                ' movement with no EMPENHO row.
                str_sql += "   AND (MOVIMENTO.dtAnoEmissao < " & glbExercicio
                str_sql += "        OR "
                str_sql += "        (MOVIMENTO.dtAnoEmissao = " & glbExercicio
                str_sql += "          AND cdTipoMovimento NOT IN (430,431,432,433,440,441,443,444,814,815,825,826)"
                str_sql += "        ) "
                str_sql += "        OR "
                str_sql += "        (MOVIMENTO.dtAnoEmissao = " & glbExercicio
                str_sql += "          AND NOT EXISTS (SELECT 1 FROM EMPENHO "
                str_sql += "                           WHERE MOVIMENTO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora "
                str_sql += "                             AND MOVIMENTO.dtAnoEmissao = EMPENHO.dtAnoEmissao "
                str_sql += "                             AND MOVIMENTO.nrEmpenho = EMPENHO.nrEmpenho "
                str_sql += "                          ) "
                str_sql += "        ) "
                str_sql += "       ) "
                str_sql += "   AND MOVIMENTO.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"

                ' The same reversal exclusion as in the first section applies, so reversed pairs
                ' never appear as irregular postings.
                str_sql += "   AND NOT EXISTS (SELECT 1 FROM MOVIMENTOESTORNO "
                str_sql += "                   WHERE dtAno = MOVIMENTO.dtAnoEmissao "
                str_sql += "                     AND MovimentoEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                str_sql += "                     AND (nrSequencia = MOVIMENTO.nrSequencia "
                str_sql += "                          OR nrSequenciaEstorno = MOVIMENTO.nrSequencia "
                str_sql += "                         ) "
                str_sql += "                  ) "

                str_sql += " ORDER BY 1, 2, 3 "

                parContainer = PreencheContainerExportacao(str_TextoOrder, str_sql, parContainer, Nothing)

                str_TextoOrder = "Movimentos de Liquidação decorrentes do Em Liquidação que movimentaram indevidamente a Conta Contábil 6.2.2.1.3.01 (CRÉDITO EMPENHADO A LIQUIDAR):"
                ' Third section: current-year type 443 and 440 movements up to the rule month that
                ' both have a linked posting on the account level and point through
                ' nrSequenciaSistema to a type 814 movement. This is the set the first section's
                ' second branch leaves out.
                str_sql = "         SELECT DISTINCT RIGHT('0000' + CAST(MOVLIQ.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG "
                str_sql += "       ,MOVLIQ.nrSequencia AS 'Nr. do Lançamento' "
                str_sql += "       ,MOVLIQ.dtMovimento AS 'Data do Movimento' "
                str_sql += "       ,MOVLIQ.vlMovimento AS 'Valor' "
                str_sql += "       ,HISTORICOPADRAO.dsHistoricoTela AS 'Histórico' "
                str_sql += "  FROM MOVIMENTO MOVLIQ "
                str_sql += "       INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = MOVLIQ.cdUnidadeGestora "
                str_sql += "       INNER JOIN QUERYHISTORICOPADRAO HISTORICOPADRAO ON HISTORICOPADRAO.cdHistoricoPadrao = MOVLIQ.cdHistoricoSistema "
                str_sql += " WHERE dtAnoEmissao = " & glbExercicio
                str_sql += "   AND MONTH(dtMovimento) <= " & glfMesRegra
                str_sql += "   AND cdTipoMovimento IN (443,440) "
                str_sql += "   AND MOVLIQ.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                str_sql += "   AND EXISTS (SELECT * FROM  MOVIMENTO "
                str_sql += "                INNER JOIN DATAVIEW_CONTA_CONTABIL ON DATAVIEW_CONTA_CONTABIL.cdContaContabil = MOVIMENTO.cdContaContabil "
                str_sql += "                                                  AND DATAVIEW_CONTA_CONTABIL.cdNivelContabil LIKE '6.2.2.1.3.01%' "
                str_sql += "                WHERE MOVIMENTO.cdUnidadeGestora = MOVLIQ.cdUnidadeGestora "
                str_sql += "                  AND MOVIMENTO.dtAnoEmissao = MOVLIQ.dtAnoEmissao "
                str_sql += "                  AND MOVIMENTO.nrEmpenho = MOVLIQ.nrEmpenho "
                str_sql += "                  AND movimento.nrsequenciasistema = MOVLIQ.nrsequencia "
                str_sql += "              ) "
                ' The 814 link runs from this movement's nrSequenciaSistema to the other
                ' movement's nrSequencia within the same unit, year and commitment.
                str_sql += "   AND EXISTS (SELECT * FROM  MOVIMENTO MOVEMLIQ "
                str_sql += "                WHERE MOVEMLIQ.cdUnidadeGestora = MOVLIQ.cdUnidadeGestora "
                str_sql += "                  AND MOVEMLIQ.dtAnoEmissao = MOVLIQ.dtAnoEmissao "
                str_sql += "                  AND MOVEMLIQ.nrEmpenho = MOVLIQ.nrEmpenho "
                str_sql += "                  AND MOVEMLIQ.nrsequencia = MOVLIQ.nrsequenciasistema "
                str_sql += "                  AND MOVEMLIQ.cdTipoMovimento IN (814) "
                str_sql += "              ) "


                parContainer = PreencheContainerExportacao(str_TextoOrder, str_sql, parContainer, Nothing)

            End If

            ' Reached only after a successful query, so the function leaves here before the error
            ' label in both modes.
            Return bln_Validacao

        End If

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), enuMsgBoxStyle.vbCritical)

    End Function

    ''' <summary>
    ''' Passes when the signed sum of movement types 460 to 463 up to the rule month is zero. Types
    ''' 460 and 463 add and types 461 and 462 subtract. For example, 500 of type 460 against 500 of
    ''' type 461 gives 0 and passes. Unlike VCR04, the container is ByVal.
    ''' </summary>
    Public Function funValidate_VCR05(Optional ByVal parContainer As SULibrary.clsContainer = Nothing) As Boolean

        Dim rst_RecordSet As DAORecordset
        Dim bln_Validacao As Boolean


        On Error GoTo Trata_Erro

        Dim data As Date = CDate6("31/12/" & Year(glbDtMovimento))

        ' COALESCE makes the sum 0 when no movement of these types exists, so having no such
        ' movements counts as a pass.
        If supCreateRecordset("SELECT COALESCE(SUM(CASE WHEN cdTipoMovimento in (460,463) then vlMovimento else vlMovimento * -1 END),0) TOTAL" _
                      & "  FROM MOVIMENTO" _
                      & " WHERE cdTipoMovimento in (460,461,462,463)" _
                      & "   AND cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")" _
                      & "   AND MONTH(dtMovimento) <= " & glfMesRegra _
                      , enuTipoComandoSQL.enuSQLSelect, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTipoRecordSet.enumForwardOnly, glbPlataforma, rst_RecordSet) = enuSUSQL.SUSQL_OK Then


            ' The result starts from EOF, so an empty recordset passes. Otherwise it depends on
            ' the TOTAL column being exactly zero.
            bln_Validacao = rst_RecordSet.EOF
            If Not bln_Validacao Then
                bln_Validacao = (rst_RecordSet("Total").Value = 0)
            End If

            ' In container mode the single total row is handed to the container instead of being
            ' recorded. The recordset is closed only after LoadFromRecordset has read it.
            If parContainer Is Nothing Then
                subGravaValidacaoResultado("VCR05", bln_Validacao, glfcdUnidadeGestora, 0)
            Else
                parContainer.LoadFromRecordset(rst_RecordSet, True)
            End If

            funValidate_VCR05 = bln_Validacao

            rst_RecordSet.Close()

            ' Exit Function is needed here. Without it, control would run on into Trata_Erro and
            ' show an error message after a successful check.
            Exit Function

        End If

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), enuMsgBoxStyle.vbCritical)

    End Function

    ''' <summary>
    ''' Uses structured Try/Catch instead of On Error. isValid stays False unless the whole body
    ''' completes, so any exception yields False after the message.
    ''' </summary>
    Public Function funValidate_VCR06() As Boolean
        Dim isValid, blnOK As Boolean
        Dim lng_cdContaContabil As Integer
        Dim param As New ParametrosARSRV()
        Try
            blnOK = True
            ' The balance check applies only when the rules editor or the interface file is in
            ' use. Otherwise blnOK keeps its initial True and the check passes.
            If param.UtilizaEditorRegras() OrElse param.UtilizaArquivoInterface() Then
                ' An account code of zero or less means no related account was returned, and the
                ' check then passes without reading a balance.
                lng_cdContaContabil = fugRetornaContaContabilRelacionamentoAR(0, 0, "0", "")
                If 0 < lng_cdContaContabil Then
                    ' With a related account, the check passes only when funRetornaSaldo returns
                    ' exactly zero for it.
                    blnOK = (funRetornaSaldo(lng_cdContaContabil) = 0)
                End If
            End If
            ' Recording happens in every non-exception path, including the paths where the check
            ' is skipped.
            subGravaValidacaoResultado("VCR06", blnOK, glfcdUnidadeGestora, 0)
            isValid = blnOK
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), enuMsgBoxStyle.vbCritical)
        End Try
        Return isValid
    End Function

    ''' <summary>
    ''' Lists active rules for the movement year in which an account's balance differs in absolute
    ''' value from another account of the same rule. The check passes when no such row exists.
    ''' </summary>
    Public Function funValidate_VCR07(Optional ByVal parContainer As SULibrary.clsContainer = Nothing) As Boolean

        Dim rst_RecordSet As DAORecordset
        Dim bln_Validacao As Boolean

        Dim str_sql As String = ""

        On Error GoTo Trata_Erro

        str_sql = "SELECT DISTINCT "

        ' Without a container only the existence of a mismatch matters, so TOP 1 stops after the
        ' first row. With a container every mismatching rule and level is listed.
        If parContainer Is Nothing Then str_sql = "SELECT DISTINCT TOP 1 "

        str_sql += "       CAST(idRegra AS VARCHAR) + ' - ' + dsRegra as 'Regra' "
        str_sql += "     , cdNivelContabil as 'Nível Contábil' "
        str_sql += "     FROM "
        ' The derived table Contas gives one balance per rule account. That balance is credit
        ' minus debit, summed over the accounts that PPAHIERARQUIAPLANOCONTA lists under it as
        ' parent, up to the rule month and for the selected units.
        str_sql += " ( "
        str_sql += "   SELECT PPANiveisSaldosIdenticos.idRegra "
        str_sql += "       , PPANiveisSaldosIdenticos.dsRegra "
        str_sql += "       , PPANiveisSaldosIdenticosContas.cdContaContabil "
        str_sql += "       , DATAVIEW_CONTA_CONTABIL.cdNivelContabil "
        str_sql += "       , COALESCE(SUM (vlCreditoLiquido) - SUM (vlDebitoLiquido),0) as Saldo "
        ' The PPA database name is built by prefixing glbPrefixoPPA, so every PPA table reference
        ' depends on that global.
        str_sql += "   FROM " & glbPrefixoPPA & "PPA.dbo.PPANiveisSaldosIdenticosContas PPANiveisSaldosIdenticosContas "
        str_sql += "   INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANiveisSaldosIdenticos PPANiveisSaldosIdenticos ON PPANiveisSaldosIdenticosContas.idRegra = PPANiveisSaldosIdenticos.idRegra "
        str_sql += "          AND PPANiveisSaldosIdenticos.idSituacao = 0 "
        ' Only rules with idSituacao 0 and a validity year equal to the year of glbDtMovimento
        ' take part.
        str_sql += "          AND YEAR(PPANiveisSaldosIdenticos.dtVigencia) = " & Year(glbDtMovimento)
        str_sql += "   INNER JOIN DATAVIEW_CONTA_CONTABIL ON DATAVIEW_CONTA_CONTABIL.cdContaContabil = PPANiveisSaldosIdenticosContas.cdContaContabil "
        str_sql += "   INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHIERARQUIAPLANOCONTA PPAHIERARQUIAPLANOCONTA"
        str_sql += "           ON PPAHIERARQUIAPLANOCONTA.cdContaContabilPai = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        ' With the LEFT JOIN, an account with no balance rows still appears, and COALESCE gives it
        ' a balance of 0.
        str_sql += "    LEFT JOIN DATAVIEW_SALDO_CONTA_CONTABIL Saldo ON Saldo.cdContaContabil = PPAHIERARQUIAPLANOCONTA.cdContaContabil "
        str_sql += "          AND MONTH(Saldo.dtMovimento) <= " & glfMesRegra
        str_sql += "          AND Saldo.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
        str_sql += "   GROUP BY PPANiveisSaldosIdenticos.idRegra "
        str_sql += "          , PPANiveisSaldosIdenticos.dsRegra "
        str_sql += "          , PPANiveisSaldosIdenticosContas.cdContaContabil "
        str_sql += "          , DATAVIEW_CONTA_CONTABIL.cdNivelContabil "
        str_sql += " ) Contas "
        ' A row is kept when at least one other account of the same rule has an absolute balance,
        ' computed the same way, that differs from this account's absolute balance. For example,
        ' balances of -300 and 300 match. Balances of -300 and 250 list both accounts.
        str_sql += " WHERE (SELECT COUNT(*) "
        str_sql += "          FROM " & glbPrefixoPPA & "PPA.dbo.PPANiveisSaldosIdenticosContas B "
        str_sql += "          INNER JOIN DATAVIEW_CONTA_CONTABIL CC ON CC.cdContaContabil = B.cdContaContabil"
        str_sql += "         WHERE Contas.idRegra = B.idRegra "
        str_sql += "           AND Contas.cdContaContabil <> B.cdContaContabil "
        ' ABS on both sides lets credit-nature and debit-nature accounts with equal magnitudes
        ' match. A missing balance becomes 0 through COALESCE.
        str_sql += "           AND (SELECT ABS(COALESCE((SUM (vlCreditoLiquido) - SUM (vlDebitoLiquido)),0)) "
        str_sql += "                  FROM DATAVIEW_SALDO_CONTA_CONTABIL SaldoCC "
        str_sql += "                 INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHIERARQUIAPLANOCONTA PPAHIERARQUIAPLANOCONTA "
        str_sql += "                    ON PPAHIERARQUIAPLANOCONTA.cdContaContabilPai = CC.cdContaContabil "
        str_sql += "                 WHERE SaldoCC.cdContaContabil = PPAHierarquiaPlanoConta.cdContaContabil "
        str_sql += "                   AND MONTH(SaldoCC.dtMovimento) <= " & glfMesRegra
        str_sql += "                   AND SaldoCC.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
        str_sql += "               ) <> ABS(Contas.Saldo) "
        str_sql += "       ) > 0 "

        If supCreateRecordset(str_sql, enuTipoComandoSQL.enuSQLSelect, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTipoRecordSet.enumForwardOnly, glbPlataforma, rst_RecordSet) = enuSUSQL.SUSQL_OK Then

            ' An empty result means every active rule has matching magnitudes across its accounts,
            ' so EOF is the pass condition.
            bln_Validacao = rst_RecordSet.EOF

            If parContainer Is Nothing Then
                subGravaValidacaoResultado("VCR07", bln_Validacao, glfcdUnidadeGestora, 0)
            Else
                parContainer.LoadFromRecordset(rst_RecordSet, True)
            End If

            rst_RecordSet.Close()

            Return bln_Validacao

        End If

' Reached when a query step raises an error, and also when supCreateRecordset returns something
' other than SUSQL_OK. In both cases the function returns False.
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), enuMsgBoxStyle.vbCritical)

    End Function


End Class
