Option Strict Off
Option Explicit On

Imports SULibrary
Imports System
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class clsValidacoesConferencias



    ''' <summary>
    ''' Returns True when the difference is exactly zero. A passed container is replaced ByRef, so
    ''' the caller gets back the container holding the appended reports. Passing Nothing only runs
    ''' the comparison.
    ''' </summary>
    Private Function funValidateRestosNPEmLiquidacao(Optional ByRef parContainer As clsContainer = Nothing) As Boolean
        ' Starts as False, so the function reports inconsistency unless the query proves the
        ' totals are equal.
        Dim varResultado As Boolean
        Dim recRecordset As DAORecordset
        Dim strSQL As String = ""
        Dim strTitulo As String = ""
        ' Collects the zero-padded unit codes, separated by commas, that have an opening-balance
        ' difference. It later becomes the IN list of the per-empenho report.
        Dim strUGs As String = ""

        ' Any runtime error jumps to the handler at the end, which shows a translated message and
        ' leaves the function value at whatever was assigned so far (False if nothing was).
        On Error GoTo funValidateRestosNPEmLiquidacao_Error

        strSQL = ""
        strSQL = strSQL & " SELECT"
        ' The blank first column headed " - " takes the place where the per-unit reports show the
        ' UG label, so the total and per-unit tables line up.
        strSQL = strSQL & "    '' as "" - """
        strSQL = strSQL & "    ,COALESCE(Saldo.vlNaoProcessadoEmLiquidacao,0) AS 'Saldo Empenhos RP Em Liquidacao'"
        strSQL = strSQL & "    ,COALESCE(Saldo.vlSaldoConta,0) AS 'Saldo Conta 6.3.1.2 (RP NÃO PROCESSADOS EM LIQUIDAÇÃO)'"
        ' The inner query yields a single aggregate row, so grouping by both values and summing
        ' just subtracts them. For example, 1000.00 of restos against 950.00 in the account gives
        ' Diferenca 50.00, and the check fails.
        strSQL = strSQL & "    ,SUM(COALESCE(Saldo.vlNaoProcessadoEmLiquidacao,0) - COALESCE(Saldo.vlSaldoConta,0)) AS 'Diferenca'"
        strSQL = strSQL & " FROM ("

        strSQL = strSQL & "    SELECT"
        ' Only nonzero restos amounts enter the sum. Because the outer aggregate has no GROUP BY,
        ' an empty unit set still yields one row, whose value becomes 0 after COALESCE.
        strSQL = strSQL & "       SUM(CASE"
        strSQL = strSQL & "             WHEN (SER.vlEmLiquidacaoMenosEstorno <> 0)"
        strSQL = strSQL & "                THEN (SER.vlEmLiquidacaoMenosEstorno)"
        strSQL = strSQL & "             ELSE 0"
        strSQL = strSQL & "             END) AS vlNaoProcessadoEmLiquidacao"

        strSQL = strSQL & "       ,("
        ' The account balance is credits minus debits over every account whose level code starts
        ' with 6.3.1.2. When that balance nets to zero, HAVING makes the subquery NULL, and
        ' COALESCE above turns it back into 0.
        strSQL = strSQL & "          SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) As vlSaldo"
        strSQL = strSQL & "            FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
        ' glfcdUnidadeGestora is spliced as text into IN (...), so it must hold a single code or a
        ' comma-separated list of numeric codes.
        strSQL = strSQL & "           WHERE SCC.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
        strSQL = strSQL & "             AND SCC.cdNivelContabil LIKE '6.3.1.2%'"
        strSQL = strSQL & "             AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
        strSQL = strSQL & "          Having SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
        strSQL = strSQL & "          ) AS vlSaldoConta"

        strSQL = strSQL & "    FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
        strSQL = strSQL & "    WHERE SER.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
        strSQL = strSQL & "    ) AS Saldo"
        strSQL = strSQL & " GROUP BY Saldo.vlNaoProcessadoEmLiquidacao, Saldo.vlSaldoConta"

        ' supCreateRecordset returns 0 on success. Any other value skips this block, and execution
        ' falls straight into the error handler label.
        If supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trForwardOnly, glbPlataforma, recRecordset) = 0 Then
            If Not recRecordset.EOF Then
                ' Comparison is exact, so a rounding residue such as 0.01 counts as a mismatch. An
                ' empty recordset leaves the result False.
                varResultado = (recRecordset("diferenca").Value = 0)
            End If

            ' Both branches return the same value. The only difference is whether the drill-down
            ' reports are attached.
            If (parContainer Is Nothing) Then
                'Mantem retorno para compatibilidade
                funValidateRestosNPEmLiquidacao = varResultado
            Else

                funValidateRestosNPEmLiquidacao = varResultado

                ' Reports are added only when the totals disagree. A consistent result leaves the
                ' container unchanged.
                If Not (varResultado) Then

                    strTitulo = "Inconsistências encontradas para os Empenhos de Restos Não Processados Em Liquidação"
                    ' The first report reuses the summary SQL unchanged, so the container opens
                    ' with the same totals that decided the result.
                    parContainer = PreencheContainerExportacao(strTitulo, strSQL, parContainer, Nothing)

                    strTitulo = "Diferença de Saldos por Unidade Gestora:"
                    strSQL = ""
                    strSQL = strSQL & " SELECT"
                    ' Unit codes are left-padded to four digits, so unit 7 shows as '0007 -
                    ' <name>'. The per-unit loop further down relies on this fixed width.
                    strSQL = strSQL & "     DISTINCT RIGHT('0000' + CAST(Saldo.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + Saldo.dsUnidadeGestora AS 'UG'   "
                    strSQL = strSQL & "    ,COALESCE(Saldo.vlNaoProcessadoEmLiquidacao,0) AS 'Saldo RNP EM LIQUIDAÇÃO'"
                    strSQL = strSQL & "    ,COALESCE(Saldo.vlSaldoConta,0) AS 'Saldo Conta 6.3.1.2 (RP NÃO PROCESSADOS EM LIQUIDAÇÃO)'"
                    strSQL = strSQL & "    ,SUM(COALESCE(Saldo.vlNaoProcessadoEmLiquidacao,0)-COALESCE(Saldo.vlSaldoConta,0)) As 'Diferenca'"
                    strSQL = strSQL & " FROM"
                    strSQL = strSQL & " ("
                    strSQL = strSQL & " SELECT"
                    strSQL = strSQL & "     UG.cdUnidadeGestora"
                    strSQL = strSQL & "    ,UG.dsUnidadeGestora"
                    strSQL = strSQL & "    ,("
                    strSQL = strSQL & "       SELECT SUM(SER.vlEmLiquidacaoMenosEstorno) AS vlNaoProcessadoEmLiquidacao"
                    strSQL = strSQL & "         FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                    strSQL = strSQL & "        WHERE ser.cdUnidadeGestora = UG.cdUnidadeGestora"
                    strSQL = strSQL & "     ) AS vlNaoProcessadoEmLiquidacao"
                    strSQL = strSQL & "    ,("
                    strSQL = strSQL & "       SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                    strSQL = strSQL & "         FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                    strSQL = strSQL & "        WHERE SCC.cdUnidadeGestora = UG.cdUnidadeGestora"
                    strSQL = strSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 1) = 6"
                    strSQL = strSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                    strSQL = strSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                    strSQL = strSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 2"
                    strSQL = strSQL & "          AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                    strSQL = strSQL & "       GROUP BY scc.cdUnidadeGestora"
                    strSQL = strSQL & "       Having Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                    strSQL = strSQL & "       ) AS vlSaldoConta"
                    ' Driving from UnidadeGestora gives one row per selected unit even when it has
                    ' no restos or no account entries. Missing sides then become 0 through
                    ' COALESCE.
                    strSQL = strSQL & " FROM UnidadeGestora UG"
                    strSQL = strSQL & " WHERE UG.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                    strSQL = strSQL & " ) AS Saldo"
                    strSQL = strSQL & " GROUP BY Saldo.cdUnidadeGestora"
                    strSQL = strSQL & "         ,Saldo.vlNaoProcessadoEmLiquidacao"
                    strSQL = strSQL & "         ,Saldo.vlSaldoConta"
                    strSQL = strSQL & "         ,Saldo.dsUnidadeGestora"
                    ' Only units whose own restos and account balances disagree are listed, so the
                    ' per-unit differences add up to the total difference above.
                    strSQL = strSQL & " Having SUM(COALESCE(Saldo.vlNaoProcessadoEmLiquidacao,0)-COALESCE(Saldo.vlSaldoConta,0)) <> 0"
                    parContainer = PreencheContainerExportacao(strTitulo, strSQL, parContainer, Nothing)

                    strTitulo = "Movimentos que movimentaram indevidamente a Conta Contábil 6.3.1.2 (RP NÃO PROCESSADOS EM LIQUIDAÇÃO):"
                    strSQL = ""
                    strSQL = strSQL & " SELECT"
                    strSQL = strSQL & "       DISTINCT RIGHT('0000' + CAST(SCC.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG,"
                    strSQL = strSQL & "        SCC.nrSequencia AS 'Nr. do Lançamento',"
                    strSQL = strSQL & "        SCC.dtMovimento AS 'Data do Movimento',"
                    strSQL = strSQL & "        SCC.vlMovimento AS 'Valor',"
                    strSQL = strSQL & "        HP.dsHistoricoRelato AS 'Histórico'"
                    strSQL = strSQL & "   FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                    strSQL = strSQL & "   JOIN MOVIMENTO MPAI"
                    strSQL = strSQL & "     ON MPAI.cdUnidadeGestora = SCC.cdUnidadeGestora"
                    strSQL = strSQL & "    AND MPAI.nrSequencia = SCC.nrSequenciaSistema"
                    strSQL = strSQL & "   JOIN QueryHistoricoPadrao HP"
                    strSQL = strSQL & "     ON HP.cdHistoricoPadrao = MPAI.cdHistoricoPadrao"
                    strSQL = strSQL & "   JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = SCC.cdUnidadeGestora"
                    strSQL = strSQL & "  WHERE SCC.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                    strSQL = strSQL & "    AND SCC.idFatoContabil NOT IN ( " & 156 & "," & 157 & "," & 133 & "," & 134 & " ) "
                    strSQL = strSQL & "    AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,1) = 6"
                    strSQL = strSQL & "    AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,2) = 3"
                    strSQL = strSQL & "    AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,3) = 1"
                    strSQL = strSQL & "    AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,4) = 2"
                    ' The bracketed group also drops rows flagged 'M' in idBcteFinanceiro, rows
                    ' dated on the last day of the exercise year, and the further excluded fact
                    ' code. All three conditions must hold for a row to be listed.
                    strSQL = strSQL & "    AND (SCC.idBcteFinanceiro <> 'M' "
                    ' For exercise year N, the text passed to funSQLAjustaData is '31/12/N'. That
                    ' function turns it into the SQL date literal for the current platform.
                    strSQL = strSQL & "    AND SCC.dtMovimento <> " & funSQLAjustaData("31/12/" & CStr(glbExercicio))
                    strSQL = strSQL & "    AND SCC.idFatoContabil NOT IN ( " & 137 & " ))"
                    ' Sorting by the first three columns groups the rows by unit, then by entry
                    ' number and date.
                    strSQL = strSQL & " ORDER BY 1,2,3"
                    parContainer = PreencheContainerExportacao(strTitulo, strSQL, parContainer, Nothing)

                    strTitulo = "Empenhos que não movimentaram a Conta Contábil 6.3.1.2 (RP NÃO PROCESSADOS EM LIQUIDAÇÃO):"
                    strSQL = ""
                    strSQL = strSQL & " SELECT"
                    strSQL = strSQL & "    DISTINCT RIGHT('0000' + CAST(MPAI.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG,"
                    strSQL = strSQL & "     MPAI.nrSequencia AS 'Nr. do Lançamento',"
                    strSQL = strSQL & "     MPAI.dtMovimento AS 'Data do Movimento',"
                    strSQL = strSQL & "     MPAI.vlMovimento AS 'Valor do Movimento',"
                    strSQL = strSQL & "     MPAI.nrEmpenho + '/' + CAST(MPAI.dtAnoEmissao AS VARCHAR) AS 'Empenho/Ano do Empenho',"
                    strSQL = strSQL & "     EMPENHO.dtEmissaoEmpenho 'Data de Emissão',"
                    strSQL = strSQL & "     MPAI.nrsequenciasubempenho AS 'SubEmpenho',"
                    strSQL = strSQL & "     HP.dsHistoricoRelato AS 'Histórico'"
                    strSQL = strSQL & "   FROM MOVIMENTO MPAI"
                    strSQL = strSQL & "   JOIN EMPENHO"
                    strSQL = strSQL & "    ON EMPENHO.cdUnidadeGestora = MPAI.cdUnidadeGestora AND EMPENHO.dtAnoEmissao = MPAI.dtAnoEmissao AND EMPENHO.nrEmpenho = MPAI.nrEmpenho"
                    strSQL = strSQL & "   JOIN QueryHistoricoPadrao HP"
                    strSQL = strSQL & "     ON HP.cdHistoricoPadrao = MPAI.cdHistoricoPadrao"
                    strSQL = strSQL & "   JOIN UnidadeGestora"
                    strSQL = strSQL & "     ON UNIDADEGESTORA.cdUnidadeGestora = MPAI.cdUnidadeGestora"
                    strSQL = strSQL & "  WHERE MPAI.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                    ' Only positive movements with the two listed fact codes are examined, and
                    ' movements already of types 464 or 465 are skipped.
                    strSQL = strSQL & "    AND MPAI.idFatoContabil IN ( " & 156 & "," & 157 & " ) "
                    strSQL = strSQL & "    AND MPAI.cdTipoMovimento NOT IN (464,465)"
                    strSQL = strSQL & "    AND MPAI.vlMovimento > 0"
                    strSQL = strSQL & "    AND NOT EXISTS (SELECT TOP 1 1"
                    strSQL = strSQL & "                      FROM DATAVIEW_SALDO_CONTA_CONTABIL M"
                    strSQL = strSQL & "                     WHERE M.cdUnidadeGestora = MPAI.cdUnidadeGestora"
                    strSQL = strSQL & "                       AND M.nrSequenciaSistema = MPAI.nrSequencia"
                    strSQL = strSQL & "                       AND M.cdTipoMovimento in (464,465)"
                    strSQL = strSQL & "                       AND dbo.FUNRETORNANIVEL(M.cdNivelContabil,1) = 6"
                    strSQL = strSQL & "                       AND dbo.FUNRETORNANIVEL(M.cdNivelContabil,2) = 3"
                    strSQL = strSQL & "                       AND dbo.FUNRETORNANIVEL(M.cdNivelContabil,3) = 1"
                    strSQL = strSQL & "                       AND dbo.FUNRETORNANIVEL(M.cdNivelContabil,4) = 2)"
                    strSQL = strSQL & " ORDER BY 1,2,3"
                    parContainer = PreencheContainerExportacao(strTitulo, strSQL, parContainer, Nothing)

                    ' Opening-balance checks run only when conta corrente control is active.
                    ' Otherwise the reports end with the empenho list above.
                    If (glfUsaContaCorrente = True) Then

                        ' Holds the rows of the per-unit opening-balance query so the loop can
                        ' read fields by name.
                        Dim objRecordSet As New SULibrary.clsContainer
                        strUGs = ""

                        strTitulo = "Total Implantação de Saldos:"
                        strSQL = ""
                        strSQL = strSQL & " SELECT"
                        strSQL = strSQL & "    '' as "" - """
                        strSQL = strSQL & "    ,COALESCE(SaldoImplantacao.vlNaoProcessadoEmLiquidacao,0) AS 'Saldo Inicial RNP EM LIQUIDAÇAO'"
                        strSQL = strSQL & "    ,COALESCE(SaldoImplantacao.vlSaldoImplantacao,0) AS 'Saldo de Implantação'"
                        strSQL = strSQL & "    ,SUM(COALESCE(SaldoImplantacao.vlNaoProcessadoEmLiquidacao,0)-COALESCE(SaldoImplantacao.vlSaldoImplantacao,0)) AS 'Diferenca'"
                        strSQL = strSQL & " FROM"
                        strSQL = strSQL & " ("
                        strSQL = strSQL & " SELECT SUM(CASE"
                        ' Only restos movements from years before the exercise are counted. This
                        ' restricts the comparison to balances carried into the year.
                        strSQL = strSQL & "          WHEN SER.dtAnoMovimento < " & CStr(glbExercicio)
                        strSQL = strSQL & "             AND ("
                        strSQL = strSQL & "                SER.vlEmLiquidacaoMenosEstorno <> 0"
                        strSQL = strSQL & "                )"
                        strSQL = strSQL & "             THEN (SER.vlEmLiquidacaoMenosEstorno)"
                        strSQL = strSQL & "          ELSE 0"
                        strSQL = strSQL & "          END) AS 'vlNaoProcessadoEmLiquidacao'"
                        strSQL = strSQL & "    ,("
                        strSQL = strSQL & "       SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                        strSQL = strSQL & "       FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                        strSQL = strSQL & "       WHERE SCC.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                        ' dtMesMovimento = 0 selects the opening-balance entries of the account,
                        ' which are the counterpart of the prior-year restos above.
                        strSQL = strSQL & "          AND (SCC.dtMesMovimento = 0)"
                        strSQL = strSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 1) = 6"
                        strSQL = strSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                        strSQL = strSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                        strSQL = strSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 2"
                        strSQL = strSQL & "          AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                        strSQL = strSQL & "       Having Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                        strSQL = strSQL & "       ) AS 'vlSaldoImplantacao'"
                        strSQL = strSQL & " FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                        strSQL = strSQL & " WHERE SER.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                        strSQL = strSQL & " ) AS SaldoImplantacao"
                        strSQL = strSQL & " GROUP BY SaldoImplantacao.vlNaoProcessadoEmLiquidacao"
                        strSQL = strSQL & "       ,SaldoImplantacao.vlSaldoImplantacao"
                        parContainer = PreencheContainerExportacao(strTitulo, strSQL, parContainer, Nothing)

                        strTitulo = "Total Implantação de Saldos por Unidade Gestora:"
                        strSQL = ""
                        strSQL = strSQL & " SELECT DISTINCT RIGHT('0000' + CAST(Saldo.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + Saldo.dsUnidadeGestora AS 'UG'"
                        strSQL = strSQL & "    ,COALESCE(Saldo.vlSaldoRestos, 0) AS 'Saldo Inicial RNP EM LIQUIDAÇÃO'"
                        strSQL = strSQL & "    ,COALESCE(Saldo.vlSaldoConta, 0) AS 'Saldo de Implantação'"
                        strSQL = strSQL & "    ,SUM(COALESCE(Saldo.vlSaldoRestos, 0) - COALESCE(Saldo.vlSaldoConta, 0)) AS 'Diferenca'"
                        strSQL = strSQL & " FROM ("
                        strSQL = strSQL & "    SELECT UG.cdUnidadeGestora"
                        strSQL = strSQL & "       ,UG.dsUnidadeGestora"
                        strSQL = strSQL & "       ,("
                        strSQL = strSQL & "          SELECT SUM(SER.vlEmLiquidacaoMenosEstorno)"
                        strSQL = strSQL & "            FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                        strSQL = strSQL & "           WHERE ser.cdUnidadeGestora = UG.cdUnidadeGestora"
                        ' Same prior-year restriction as the total query, applied per unit so each
                        ' unit's carried restos meet its own opening entries.
                        strSQL = strSQL & "             AND ser.dtanomovimento < " & CStr(glbExercicio)
                        strSQL = strSQL & "          ) AS 'vlSaldoRestos'"
                        strSQL = strSQL & "       ,("
                        strSQL = strSQL & "          SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                        strSQL = strSQL & "            FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                        strSQL = strSQL & "           WHERE SCC.cdUnidadeGestora = UG.cdUnidadeGestora"
                        strSQL = strSQL & "             AND (SCC.dtMesMovimento = 0)"
                        strSQL = strSQL & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 1) = 6"
                        strSQL = strSQL & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                        strSQL = strSQL & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                        strSQL = strSQL & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 2"
                        strSQL = strSQL & "             AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                        strSQL = strSQL & "          Having Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                        strSQL = strSQL & "          ) AS 'vlSaldoConta'"
                        strSQL = strSQL & "    FROM UnidadeGestora UG"
                        strSQL = strSQL & "    WHERE UG.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                        strSQL = strSQL & "    ) AS Saldo"
                        strSQL = strSQL & " GROUP BY Saldo.cdUnidadeGestora"
                        strSQL = strSQL & "         ,Saldo.vlSaldoRestos"
                        strSQL = strSQL & "         ,Saldo.vlSaldoConta"
                        strSQL = strSQL & "         ,Saldo.dsUnidadeGestora"
                        ' Keeps only units whose carried restos and opening balance disagree.
                        ' These are the units the loop below collects.
                        strSQL = strSQL & " Having Sum(COALESCE(Saldo.vlSaldoRestos, 0) - COALESCE(Saldo.vlSaldoConta, 0)) <> 0"


                        ' This query is executed here as well as being handed to the container,
                        ' because its rows decide which units the last report covers. A nonzero
                        ' return jumps to the error handler.
                        If supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trForwardOnly, glbPlataforma, recRecordset) <> False Then GoTo funValidateRestosNPEmLiquidacao_Error
                        ' The report is added after the query has run, so a failed query adds
                        ' nothing to the container.
                        parContainer = PreencheContainerExportacao(strTitulo, strSQL, parContainer, Nothing)

                        If Not recRecordset.EOF Then

                            ' The forward-only recordset is loaded into the container so it can be
                            ' rewound with MoveFirst and walked once.
                            objRecordSet.LoadFromRecordset(recRecordset, False)
                            objRecordSet.MoveFirst()

                            While objRecordSet.EOF = False

                                ' Only rows whose Diferenca reads as a nonzero integer contribute
                                ' a unit code.
                                If objRecordSet.FieldByName("Diferenca").AsInteger <> 0 Then
                                    If strUGs <> "" Then
                                        strUGs = strUGs & ","
                                    End If
                                    ' The first four characters of the label are the padded unit
                                    ' code. '0012 - <name>' yields 0012, and a list like 0012,0045
                                    ' works in SQL as the numbers 12 and 45.
                                    strUGs = strUGs & Left(objRecordSet.FieldByName("UG").AsString, 4)
                                End If

                                objRecordSet.MoveNext()
                            End While

                        End If

                        ' With no units collected, the per-empenho report is skipped, since an
                        ' empty IN () would not be valid SQL.
                        If strUGs <> "" Then

                            strTitulo = "Diferenças na Implantação de Saldo por Empenho"
                            strSQL = ""
                            strSQL = strSQL & " SELECT DISTINCT RIGHT('0000' + CAST(T.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG"
                            strSQL = strSQL & "    ,CAST(T.nrEmpenho AS VARCHAR) + '/' + CAST(T.dtAnoEmissao AS VARCHAR) AS 'Empenho/Ano do Empenho'"
                            strSQL = strSQL & "    ,T.vlSaldoImplantacaoNPEmLiquidacao AS 'Valor Empenho'"
                            strSQL = strSQL & "    ,T.vlSaldoImplantacaoConta AS 'Valor de Implantação Conta'"
                            strSQL = strSQL & " FROM ("

                            strSQL = strSQL & "    SELECT SER.nrEmpenho"
                            strSQL = strSQL & "       ,SER.dtAnoEmissao"
                            strSQL = strSQL & "       ,SER.cdUnidadeGestora"
                            strSQL = strSQL & "       ,SUM(CASE"
                            strSQL = strSQL & "             WHEN ser.dtAnoMovimento < " & CStr(glbExercicio)
                            strSQL = strSQL & "                AND (SER.vlEmLiquidacaoMenosEstorno <> 0)"
                            strSQL = strSQL & "                THEN (SER.vlEmLiquidacaoMenosEstorno)"
                            strSQL = strSQL & "             ELSE 0"
                            strSQL = strSQL & "             END) AS 'vlSaldoImplantacaoNPEmLiquidacao'"
                            strSQL = strSQL & "       ,("
                            strSQL = strSQL & "          SELECT SUM(SLD.vlSaldo)"
                            strSQL = strSQL & "          FROM ("
                            ' Credits ('C') add and every other value type subtracts, which gives
                            ' the empenho's opening balance from the conta corrente movements.
                            ' COALESCE makes it 0 rather than NULL when nothing matches.
                            strSQL = strSQL & "             SELECT COALESCE(SUM(CASE"
                            strSQL = strSQL & "                         WHEN MCC.idTipoValor = 'C'"
                            strSQL = strSQL & "                            THEN MCC.vlMovimento"
                            strSQL = strSQL & "                         ELSE MCC.vlMovimento * - 1"
                            strSQL = strSQL & "                         END), 0) AS vlSaldo"
                            strSQL = strSQL & "             FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                            ' The join to MovimentoCC_TCE on year and empenho number ties each
                            ' opening-balance account row to the empenho of the outer SER row.
                            ' This makes the account side per empenho rather than per unit.
                            strSQL = strSQL & "             JOIN MovimentoCC_TCE MCC ON MCC.cdUnidadeGestora = SCC.cdUnidadeGestora"
                            strSQL = strSQL & "                                     AND MCC.nrSequencia = SCC.nrSequencia"
                            strSQL = strSQL & "                                     AND MCC.dtAnoEmissao = SER.dtAnoEmissao"
                            strSQL = strSQL & "                                     AND MCC.nrEmpenho = SER.nrEmpenho"
                            strSQL = strSQL & "             WHERE SCC.cdUnidadeGestora = ser.cdUnidadeGestora"
                            strSQL = strSQL & "                AND SCC.dtMesMovimento = 0"
                            strSQL = strSQL & "                AND ("
                            strSQL = strSQL & "                   dbo.funRetornaNivel(SCC.cdNivelContabil, 1) = 6"
                            strSQL = strSQL & "                   AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                            strSQL = strSQL & "                   AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                            strSQL = strSQL & "                   AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 2"
                            strSQL = strSQL & "                   )"
                            strSQL = strSQL & "                AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                            strSQL = strSQL & "             ) SLD"
                            strSQL = strSQL & "          ) AS 'vlSaldoImplantacaoConta'"
                            strSQL = strSQL & "    FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                            ' strUGs limits this report to units already known to differ, so
                            ' empenhos in balanced units are never listed.
                            strSQL = strSQL & "    WHERE ser.cdUnidadeGestora IN (" & strUGs & ")"
                            strSQL = strSQL & "    GROUP BY ser.nrEmpenho"
                            strSQL = strSQL & "            ,ser.dtAnoEmissao"
                            strSQL = strSQL & "            ,ser.cdUnidadeGestora"
                            strSQL = strSQL & "    ) T"
                            strSQL = strSQL & " INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = T.cdUnidadeGestora"
                            ' Since both sides are non-NULL sums, an empenho with 500.00 of
                            ' carried restos and no opening entry compares 500.00 with 0 and is
                            ' listed.
                            strSQL = strSQL & " Where T.vlSaldoImplantacaoNPEmLiquidacao <> T.vlSaldoImplantacaoConta"
                            strSQL = strSQL & " ORDER BY 1,2"

                            parContainer = PreencheContainerExportacao(strTitulo, strSQL, parContainer, Nothing)
                            ' Drops the row container once the unit codes have been collected and
                            ' the last report has been added.
                            objRecordSet = Nothing

                        End If
                    End If
                End If
            End If

            ' Closes the recordset that was open last and returns before the handler, so success
            ' shows no message.
            recRecordset.Close()
            Exit Function
        End If
' Reached by a runtime error, by a nonzero return from the first supCreateRecordset, or by the
' jump from the opening-balance query.
funValidateRestosNPEmLiquidacao_Error:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function


End Class
