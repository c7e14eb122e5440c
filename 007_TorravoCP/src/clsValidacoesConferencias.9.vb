Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class clsValidacoesConferencias

    ''' <summary>
    ''' Returns True only when the summary query yields a row whose Diferenca is zero. With
    ''' parContainer Nothing it only reports that result; otherwise a failed check also appends the
    ''' diagnostic sections to the container, which the caller gets back through ByRef.
    ''' </summary>
    Private Function funValidateRestosNPLiquidadosAPagar(Optional ByRef parContainer As clsContainer = Nothing) As Boolean
        Dim zCodSQL As String = ""
        Dim zRecordset As DAORecordset
        ' Defaults to False, so an empty summary result or any path that never assigns it counts
        ' as an inconsistency.
        Dim zRetorno As Boolean
        ' Heading text for each section passed to PreencheContainerExportacao; it is overwritten
        ' before every new query.
        Dim zMsgNaoFechamento As String = ""

        ' Any runtime error, including a failure inside the SQL or container helpers, jumps to
        ' trata. There the user sees a message and the function keeps its default False unless a
        ' value was already assigned.
        On Error GoTo trata

        zCodSQL = ""
        zCodSQL = zCodSQL & "SELECT "
        ' The blank first column gives the total row a label cell, lining it up with the 'UG'
        ' column of the per-unit query built later.
        zCodSQL = zCodSQL & "    '' as ' - '"
        zCodSQL = zCodSQL & "   ,COALESCE(Saldo.vlNaoProcessadoLiquidadoAPagar,0) AS 'Saldo RNP LIQUIDADOS A PAGAR'"
        zCodSQL = zCodSQL & "   ,COALESCE(Saldo.vlSaldoConta,0) AS 'Saldo Conta 6.3.1.3 (RP NÃO PROCESSADOS LIQUIDADOS A PAGAR)'"
        ' The derived table Saldo always holds a single row, so this SUM just yields that row's
        ' difference. For example, 1500 in restos minus 1200 in the account gives a Diferenca of
        ' 300 and a failed check.
        zCodSQL = zCodSQL & "   ,SUM(COALESCE(Saldo.vlNaoProcessadoLiquidadoAPagar,0) - COALESCE(Saldo.vlSaldoConta,0)) AS 'Diferenca'"
        zCodSQL = zCodSQL & " FROM ("
        zCodSQL = zCodSQL & "   SELECT "
        ' Only rows with inProcessado = 0 count. Each row contributes liquidated minus paid, minus
        ' retention only when inMovimentoRestos = 0: liquidated 1000, paid 600 and retention 50
        ' give 350, or 400 when inMovimentoRestos is not 0.
        zCodSQL = zCodSQL & "        SUM(CASE"
        zCodSQL = zCodSQL & "            WHEN SER.inProcessado = 0"
        zCodSQL = zCodSQL & "            THEN (SER.vlLiquidadoMenosEstorno-ser.vlPagoMenosEstorno - CASE WHEN SER.inMovimentoRestos = 0 THEN SER.vlRetencaoMenosEstorno ELSE 0 END)"
        zCodSQL = zCodSQL & "            ELSE 0"
        zCodSQL = zCodSQL & "         END"
        zCodSQL = zCodSQL & "         ) AS 'vlNaoProcessadoLiquidadoAPagar'"
        zCodSQL = zCodSQL & "      ,("
        zCodSQL = zCodSQL & "         SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
        zCodSQL = zCodSQL & "           FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
        zCodSQL = zCodSQL & "          WHERE SCC.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
        zCodSQL = zCodSQL & "            AND SCC.cdNivelContabil LIKE '6.3.1.3%'"
        zCodSQL = zCodSQL & "            AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
        ' With no GROUP BY this HAVING makes the subquery return no row when the net balance is
        ' zero, so vlSaldoConta becomes NULL and the outer COALESCE turns it into 0.
        zCodSQL = zCodSQL & "         Having SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
        zCodSQL = zCodSQL & "        ) AS vlSaldoConta"
        zCodSQL = zCodSQL & "   FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
        zCodSQL = zCodSQL & "   WHERE SER.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
        zCodSQL = zCodSQL & "   ) AS Saldo"
        ' Grouping on the two single-row values lets the outer SUM sit beside plain columns
        ' without changing the result.
        zCodSQL = zCodSQL & " GROUP BY Saldo.vlNaoProcessadoLiquidadoAPagar, Saldo.vlSaldoConta"

        ' A snapshot recordset is opened on the movement database. If creation fails, control
        ' falls past this block straight to trata.
        If supCreateRecordset(zCodSQL, glbPlataforma, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapshot, modSusQl.glbPlataforma, zRecordset) = SUCESSO Then
            If (Not zRecordset.EOF) Then
                ' The field is read in lower case while the query aliases it 'Diferenca'; the
                ' lookup relies on the recordset's name matching. A zero difference means the two
                ' balances agree.
                zRetorno = zRecordset.Field("diferenca").Value = 0
            End If
            ' Both branches assign the same result; only the container branch goes on to gather
            ' diagnostics.
            If parContainer Is Nothing Then
                funValidateRestosNPLiquidadosAPagar = zRetorno
            Else
                funValidateRestosNPLiquidadosAPagar = zRetorno
                If zRetorno = False Then

                    zMsgNaoFechamento = "Inconsistências encontradas para os Empenhos de Restos Não Processados Liquidados A Pagar"
                    ' zCodSQL still holds the summary query at this point, so this call must come
                    ' before zCodSQL is rebuilt below; the summary becomes the first section of
                    ' the export.
                    parContainer = PreencheContainerExportacao(zMsgNaoFechamento, zCodSQL, parContainer, Nothing)

                    zMsgNaoFechamento = "Diferença de Saldos por Unidade Gestora:"
                    zCodSQL = ""
                    zCodSQL = zCodSQL & "SELECT"
                    ' The unit code is zero-padded to four characters and joined to its
                    ' description, e.g. code 12 gives '0012 - ' plus the name. Later code relies
                    ' on this layout to extract the code.
                    zCodSQL = zCodSQL & "    DISTINCT RIGHT('0000' + CAST(Saldo.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + Saldo.dsUnidadeGestora AS 'UG'"
                    zCodSQL = zCodSQL & "   ,COALESCE(Saldo.vlNaoProcessadoLiquidadosAPagar,0) AS 'Saldo RNP LIQUIDADOS A PAGAR'"
                    zCodSQL = zCodSQL & "   ,COALESCE(Saldo.vlSaldoConta,0) AS 'Saldo Conta 6.3.1.3 (RP NÃO PROCESSADOS LIQUIDADOS A PAGAR)'"
                    zCodSQL = zCodSQL & "   ,SUM(COALESCE(Saldo.vlNaoProcessadoLiquidadosAPagar,0)-COALESCE(Saldo.vlSaldoConta,0)) As 'Diferenca'"
                    zCodSQL = zCodSQL & " FROM"
                    zCodSQL = zCodSQL & " ("
                    zCodSQL = zCodSQL & " SELECT"
                    zCodSQL = zCodSQL & "    UG.cdUnidadeGestora"
                    zCodSQL = zCodSQL & "   ,UG.dsUnidadeGestora"
                    zCodSQL = zCodSQL & "   ,("
                    ' Same restos formula as the summary, but correlated to each unit and filtered
                    ' to inProcessado = 0 in the WHERE clause instead of a CASE.
                    zCodSQL = zCodSQL & "       SELECT SUM(SER.vlLiquidadoMenosEstorno-ser.vlPagoMenosEstorno - CASE WHEN SER.inMovimentoRestos = 0 THEN SER.vlRetencaoMenosEstorno ELSE 0 END)"
                    zCodSQL = zCodSQL & "         FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                    zCodSQL = zCodSQL & "        WHERE SER.cdUnidadeGestora = UG.cdUnidadeGestora"
                    zCodSQL = zCodSQL & "          AND SER.inProcessado = 0) AS 'vlNaoProcessadoLiquidadosAPagar'"
                    zCodSQL = zCodSQL & "   ,("
                    zCodSQL = zCodSQL & "      SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                    zCodSQL = zCodSQL & "        FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                    zCodSQL = zCodSQL & "       WHERE SCC.cdUnidadeGestora = UG.cdUnidadeGestora"
                    ' Picks the account by comparing the first four levels returned by
                    ' dbo.FUNRETORNANIVEL with 6, 3, 1 and 3, rather than the LIKE prefix used in
                    ' the summary query.
                    zCodSQL = zCodSQL & "         AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 1) = 6"
                    zCodSQL = zCodSQL & "         AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                    zCodSQL = zCodSQL & "         AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                    zCodSQL = zCodSQL & "         AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 3"
                    zCodSQL = zCodSQL & "         AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                    zCodSQL = zCodSQL & "      GROUP BY scc.cdUnidadeGestora"
                    ' Grouped by unit and filtered to nonzero net balances, so a unit whose
                    ' account nets to zero reads NULL here and then 0 through COALESCE.
                    zCodSQL = zCodSQL & "      Having SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                    zCodSQL = zCodSQL & "      ) AS vlSaldoConta"
                    zCodSQL = zCodSQL & " FROM UnidadeGestora UG"
                    zCodSQL = zCodSQL & " WHERE UG.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                    zCodSQL = zCodSQL & " ) AS Saldo"
                    zCodSQL = zCodSQL & " GROUP BY "
                    zCodSQL = zCodSQL & "    Saldo.cdUnidadeGestora"
                    zCodSQL = zCodSQL & "   ,Saldo.vlNaoProcessadoLiquidadosAPagar"
                    zCodSQL = zCodSQL & "   ,Saldo.vlSaldoConta"
                    zCodSQL = zCodSQL & "   ,Saldo.dsUnidadeGestora"
                    ' Keeps only the units whose restos balance and account balance differ, so the
                    ' section lists just the units that break the check.
                    zCodSQL = zCodSQL & " Having SUM(COALESCE(Saldo.vlNaoProcessadoLiquidadosAPagar,0)-COALESCE(Saldo.vlSaldoConta,0)) <> 0"
                    parContainer = PreencheContainerExportacao(zMsgNaoFechamento, zCodSQL, parContainer, Nothing)

                    zMsgNaoFechamento = "Movimentos que movimentaram indevidamente a Conta Contábil 6.3.1.3 (RP NÃO PROCESSADOS LIQUIDADOS A PAGAR):"
                    zCodSQL = ""
                    zCodSQL = zCodSQL & " SELECT"
                    zCodSQL = zCodSQL & "       DISTINCT RIGHT('0000' + CAST(SCC.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG,"
                    zCodSQL = zCodSQL & "        SCC.nrSequencia AS 'Nr. do Lançamento',"
                    zCodSQL = zCodSQL & "        SCC.dtMovimento AS 'Data do Movimento',"
                    zCodSQL = zCodSQL & "        SCC.vlMovimento AS 'Valor',"
                    zCodSQL = zCodSQL & "        HP.dsHistoricoRelato AS 'Histórico'"
                    zCodSQL = zCodSQL & "   FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                    zCodSQL = zCodSQL & "   JOIN MOVIMENTO MPAI"
                    zCodSQL = zCodSQL & "     ON MPAI.cdUnidadeGestora = SCC.cdUnidadeGestora"
                    zCodSQL = zCodSQL & "    AND MPAI.nrSequencia = SCC.nrSequenciaSistema"
                    zCodSQL = zCodSQL & "   JOIN QueryHistoricoPadrao HP"
                    zCodSQL = zCodSQL & "     ON HP.cdHistoricoPadrao = MPAI.cdHistoricoPadrao"
                    zCodSQL = zCodSQL & "   JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = SCC.cdUnidadeGestora"
                    zCodSQL = zCodSQL & "  WHERE SCC.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                    ' Movements whose accounting fact is one of these eTipoFatoContabil values are
                    ' left out of this listing. The values are concatenated into the SQL as a
                    ' literal IN list.
                    zCodSQL = zCodSQL & "    AND SCC.idFatoContabil NOT IN ( " & eTipoFatoContabil.FATO_CONTABIL_INSCRICAO_JUROS & "," & eTipoFatoContabil.FATO_CONTABIL_ATUALIZACAO & "," & eTipoFatoContabil.FATO_CONTABIL_VPD_AJUSTE_DE_PERDA_DE_CREDITO_DE_LONGO_PRAZO & "," & eTipoFatoContabil.FATO_CONTABIL_VPD_AMORTIZACAO & "," & eTipoFatoContabil.FATO_CONTABIL_BAIXA_DA_PROVISAO & "," & eTipoFatoContabil.FATO_CONTABIL_PROVISOES_A_LONGO_PRAZO & "," & eTipoFatoContabil.FATO_CONTABIL_RECLASSIFICACAO_DE_DIVIDA_CP & "," & eTipoFatoContabil.FATO_CONTABIL_TRANSFERENCIAS_FINANCEIRAS_DINHEIRO_BSP_CP & " ) "
                    zCodSQL = zCodSQL & "    AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,1) = 6"
                    zCodSQL = zCodSQL & "    AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,2) = 3"
                    zCodSQL = zCodSQL & "    AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,3) = 1"
                    zCodSQL = zCodSQL & "    AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,4) = 3"
                    ' The parenthesis opened here closes at the end of the ANEXO_14 condition. All
                    ' three conditions (not 'M' in idBcteFinanceiro, not dated 31/12 of the
                    ' exercise, not the ANEXO_14 fact) must hold for a row to appear.
                    zCodSQL = zCodSQL & "    AND (SCC.idBcteFinanceiro <> 'M' "
                    ' The date literal is built as 31/12 of glbExercicio and formatted for the SQL
                    ' platform by funSQLAjustaData.
                    zCodSQL = zCodSQL & "    AND SCC.dtMovimento <> " & funSQLAjustaData("31/12/" & glbExercicio)
                    zCodSQL = zCodSQL & "    AND SCC.idFatoContabil NOT IN ( " & eTipoFatoContabil.FATO_CONTABIL_ANEXO_14_BALORC & " ))"

                    ' Sorted by unit label, then launch number, then movement date.
                    zCodSQL = zCodSQL & " ORDER BY 1,2,3"
                    parContainer = PreencheContainerExportacao(zMsgNaoFechamento, zCodSQL, parContainer, Nothing)

                    zMsgNaoFechamento = "Empenhos que não movimentaram a Conta Contábil 6.3.1.3 (RP NÃO PROCESSADOS LIQUIDADOS A PAGAR):"
                    zCodSQL = ""
                    zCodSQL = zCodSQL & " SELECT DISTINCT RIGHT('0000' + CAST(MPAI.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG"
                    zCodSQL = zCodSQL & "    ,MPAI.nrSequencia AS 'Nr. do Lançamento'"
                    zCodSQL = zCodSQL & "    ,MPAI.dtMovimento AS 'Data do Movimento'"
                    zCodSQL = zCodSQL & "    ,MPAI.vlMovimento AS 'Valor do Movimento'"
                    ' Concatenates nrEmpenho with '/' without a cast, while dtAnoEmissao is cast
                    ' to VARCHAR; the expression depends on nrEmpenho already being text.
                    zCodSQL = zCodSQL & "    ,MPAI.nrEmpenho + '/' + CAST(MPAI.dtAnoEmissao AS VARCHAR) AS 'Empenho/Ano do Empenho'"
                    zCodSQL = zCodSQL & "    ,EMPENHO.dtEmissaoEmpenho 'Data de Emissão'"
                    zCodSQL = zCodSQL & "    ,MPAI.nrsequenciasubempenho AS 'SubEmpenho'"
                    zCodSQL = zCodSQL & "    ,HP.dsHistoricoRelato AS 'Histórico'"
                    zCodSQL = zCodSQL & " FROM MOVIMENTO MPAI"
                    zCodSQL = zCodSQL & " JOIN EMPENHO ON EMPENHO.cdUnidadeGestora = MPAI.cdUnidadeGestora"
                    zCodSQL = zCodSQL & "             AND EMPENHO.dtAnoEmissao = MPAI.dtAnoEmissao"
                    zCodSQL = zCodSQL & "             AND EMPENHO.nrEmpenho = MPAI.nrEmpenho"
                    zCodSQL = zCodSQL & " JOIN QueryHistoricoPadrao HP ON HP.cdHistoricoPadrao = MPAI.cdHistoricoPadrao"
                    zCodSQL = zCodSQL & " JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = MPAI.cdUnidadeGestora"
                    zCodSQL = zCodSQL & " WHERE MPAI.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                    zCodSQL = zCodSQL & "    AND ("
                    ' A movement qualifies either by carrying one of these fact types directly, or
                    ' by having fact 0 with a child movement of one of the two provision fact
                    ' types.
                    zCodSQL = zCodSQL & "       MPAI.idFatoContabil IN ( " & eTipoFatoContabil.FATO_CONTABIL_INSCRICAO_JUROS & "," & eTipoFatoContabil.FATO_CONTABIL_ATUALIZACAO & "," & eTipoFatoContabil.FATO_CONTABIL_VPD_AJUSTE_DE_PERDA_DE_CREDITO_DE_LONGO_PRAZO & "," & eTipoFatoContabil.FATO_CONTABIL_VPD_AMORTIZACAO & "," & eTipoFatoContabil.FATO_CONTABIL_BAIXA_DA_PROVISAO & "," & eTipoFatoContabil.FATO_CONTABIL_PROVISOES_A_LONGO_PRAZO & " ) "
                    zCodSQL = zCodSQL & "       OR ("
                    ' The child is tied to the parent by matching unit, emission year and empenho,
                    ' and by its nrSequenciaSistema equal to the parent's nrSequencia.
                    zCodSQL = zCodSQL & "          MPAI.idFatoContabil = 0"
                    zCodSQL = zCodSQL & "          AND EXISTS ("
                    zCodSQL = zCodSQL & "             SELECT 1"
                    zCodSQL = zCodSQL & "               FROM MOVIMENTO FILHO"
                    zCodSQL = zCodSQL & "              WHERE FILHO.cdUnidadeGestora = MPAI.cdUnidadeGestora"
                    zCodSQL = zCodSQL & "                AND FILHO.dtAnoEmissao = MPAI.dtAnoEmissao"
                    zCodSQL = zCodSQL & "                AND FILHO.nrEmpenho = MPAI.nrEmpenho"
                    zCodSQL = zCodSQL & "                AND FILHO.nrSequenciaSistema = MPAI.NRSEQUENCIA"
                    zCodSQL = zCodSQL & "                AND FILHO.idFatoContabil IN ( " & eTipoFatoContabil.FATO_CONTABIL_BAIXA_DA_PROVISAO & "," & eTipoFatoContabil.FATO_CONTABIL_PROVISOES_A_LONGO_PRAZO & " ) "
                    zCodSQL = zCodSQL & "             )"
                    zCodSQL = zCodSQL & "          )"
                    zCodSQL = zCodSQL & "       )"
                    ' Only empenhos from years before glbExercicio, unprocessed, not themselves of
                    ' movement type 464 or 465, and with a positive value are candidates.
                    zCodSQL = zCodSQL & "    AND MPAI.dtAnoEmissao < " & glbExercicio
                    zCodSQL = zCodSQL & "    AND MPAI.inProcessado = 0"
                    zCodSQL = zCodSQL & "    AND MPAI.cdTipoMovimento NOT IN (464, 465)"
                    zCodSQL = zCodSQL & "    AND MPAI.vlMovimento > 0"

                    zCodSQL = zCodSQL & "    AND NOT EXISTS ("
                    zCodSQL = zCodSQL & "       SELECT TOP 1 1"
                    zCodSQL = zCodSQL & "         FROM DATAVIEW_SALDO_CONTA_CONTABIL M"
                    zCodSQL = zCodSQL & "        WHERE M.cdUnidadeGestora = MPAI.cdUnidadeGestora"
                    zCodSQL = zCodSQL & "          AND M.nrSequenciaSistema = MPAI.nrSequencia"
                    zCodSQL = zCodSQL & "          AND M.cdTipoMovimento IN (464, 465)"
                    zCodSQL = zCodSQL & "          AND dbo.FUNRETORNANIVEL(M.cdNivelContabil, 1) = 6"
                    zCodSQL = zCodSQL & "          AND dbo.FUNRETORNANIVEL(M.cdNivelContabil, 2) = 3"
                    zCodSQL = zCodSQL & "          AND dbo.FUNRETORNANIVEL(M.cdNivelContabil, 3) = 1"
                    zCodSQL = zCodSQL & "          AND dbo.FUNRETORNANIVEL(M.cdNivelContabil, 4) = 3"
                    zCodSQL = zCodSQL & "       )"

                    zCodSQL = zCodSQL & " ORDER BY 1 " & _
                                        " ,2" & _
                                        " ,3"

                    parContainer = PreencheContainerExportacao(zMsgNaoFechamento, zCodSQL, parContainer, Nothing)

                    ' The implantation checks run only when glfUsaContaCorrente is set; without it
                    ' the diagnostics end after the four sections above.
                    If glfUsaContaCorrente Then

                        ' Holds a copy of the per-unit implantation result so its rows can be
                        ' scanned for the units to detail.
                        Dim zRecsetTemp As New clsContainer
                        Dim zUG As String = ""

                        ' Same shape as the first summary, but it compares only restos movements
                        ' from years before the exercise with the account rows where
                        ' dtMesMovimento = 0.
                        zMsgNaoFechamento = "Total Implantação de Saldos:"
                        zCodSQL = ""
                        zCodSQL = zCodSQL & " SELECT"
                        zCodSQL = zCodSQL & "    '' as ' - '"
                        zCodSQL = zCodSQL & "    ,COALESCE(SaldoImplantacao.vlSaldoInicialNPLiquidadosAPagar,0) AS 'Saldo Inicial RNP LIQUIDADOS A PAGAR'"
                        zCodSQL = zCodSQL & "    ,COALESCE(SaldoImplantacao.vlSaldoImplantacao,0) AS 'Saldo de Implantação'"
                        zCodSQL = zCodSQL & "    ,SUM(COALESCE(SaldoImplantacao.vlSaldoInicialNPLiquidadosAPagar,0)-COALESCE(SaldoImplantacao.vlSaldoImplantacao,0)) AS 'Diferenca'"
                        zCodSQL = zCodSQL & " FROM"
                        zCodSQL = zCodSQL & " ("
                        zCodSQL = zCodSQL & " SELECT SUM(CASE"
                        ' The year filter is inside the CASE, so later-year rows still exist in
                        ' the derived table but add 0.
                        zCodSQL = zCodSQL & "          WHEN SER.dtAnoMovimento < " & glbExercicio
                        zCodSQL = zCodSQL & "             AND SER.inProcessado = 0"
                        zCodSQL = zCodSQL & "             THEN (SER.vlLiquidadoMenosEstorno-ser.vlPagoMenosEstorno - CASE WHEN SER.inMovimentoRestos = 0 THEN SER.vlRetencaoMenosEstorno ELSE 0 END)"
                        zCodSQL = zCodSQL & "          ELSE 0"
                        zCodSQL = zCodSQL & "          END) AS 'vlSaldoInicialNPLiquidadosAPagar'"
                        zCodSQL = zCodSQL & "    ,("
                        zCodSQL = zCodSQL & "       SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                        zCodSQL = zCodSQL & "         FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                        zCodSQL = zCodSQL & "        WHERE SCC.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                        ' Only month-zero rows count, which this code treats as the implantation
                        ' balance of the account.
                        zCodSQL = zCodSQL & "          AND (SCC.dtMesMovimento = 0)"
                        zCodSQL = zCodSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 1) = 6"
                        zCodSQL = zCodSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                        zCodSQL = zCodSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                        zCodSQL = zCodSQL & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 3"
                        zCodSQL = zCodSQL & "          AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                        zCodSQL = zCodSQL & "       Having Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                        zCodSQL = zCodSQL & "       ) AS 'vlSaldoImplantacao'"
                        zCodSQL = zCodSQL & " FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                        zCodSQL = zCodSQL & " WHERE SER.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                        zCodSQL = zCodSQL & " ) AS SaldoImplantacao"
                        zCodSQL = zCodSQL & " GROUP BY SaldoImplantacao.vlSaldoInicialNPLiquidadosAPagar"
                        zCodSQL = zCodSQL & "         ,SaldoImplantacao.vlSaldoImplantacao"
                        parContainer = PreencheContainerExportacao(zMsgNaoFechamento, zCodSQL, parContainer, Nothing)

                        ' Per-unit version of the implantation comparison. It is added to the
                        ' container and also executed here, because its rows decide which units
                        ' get the per-empenho listing.
                        zMsgNaoFechamento = "Total Implantação de Saldos por Unidade Gestora:"
                        zCodSQL = ""
                        zCodSQL = zCodSQL & " SELECT DISTINCT RIGHT('0000' + CAST(Saldo.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + Saldo.dsUnidadeGestora AS 'UG'"
                        zCodSQL = zCodSQL & "    ,COALESCE(Saldo.vlSaldoRestos, 0) AS 'Saldo Inicial RNP LIQUIDADOS A PAGAR'"
                        zCodSQL = zCodSQL & "    ,COALESCE(Saldo.vlSaldoConta, 0) AS 'Saldo de Implantação'"
                        zCodSQL = zCodSQL & "    ,SUM(COALESCE(Saldo.vlSaldoRestos, 0) - COALESCE(Saldo.vlSaldoConta, 0)) AS 'Diferenca'"
                        zCodSQL = zCodSQL & " FROM ("
                        zCodSQL = zCodSQL & "    SELECT UG.cdUnidadeGestora"
                        zCodSQL = zCodSQL & "       ,UG.dsUnidadeGestora"
                        zCodSQL = zCodSQL & "       ,("
                        zCodSQL = zCodSQL & "          SELECT SUM(SER.vlLiquidadoMenosEstorno - ser.vlPagoMenosEstorno - CASE"
                        zCodSQL = zCodSQL & "                   WHEN SER.inMovimentoRestos = 0"
                        zCodSQL = zCodSQL & "                      THEN SER.vlRetencaoMenosEstorno"
                        zCodSQL = zCodSQL & "                   ELSE 0"
                        zCodSQL = zCodSQL & "                   END)"
                        zCodSQL = zCodSQL & "            FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                        zCodSQL = zCodSQL & "           WHERE SER.cdUnidadeGestora = UG.cdUnidadeGestora"
                        zCodSQL = zCodSQL & "             AND SER.dtAnoMovimento < " & glbExercicio
                        zCodSQL = zCodSQL & "             AND SER.inProcessado = 0"
                        zCodSQL = zCodSQL & "          ) AS 'vlSaldoRestos'"
                        zCodSQL = zCodSQL & "       ,("
                        zCodSQL = zCodSQL & "          SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                        zCodSQL = zCodSQL & "            FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                        zCodSQL = zCodSQL & "           WHERE SCC.cdUnidadeGestora = UG.cdUnidadeGestora"
                        zCodSQL = zCodSQL & "             AND (SCC.dtMesMovimento = 0)"
                        zCodSQL = zCodSQL & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 1) = 6"
                        zCodSQL = zCodSQL & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                        zCodSQL = zCodSQL & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                        zCodSQL = zCodSQL & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 3"
                        zCodSQL = zCodSQL & "             AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                        zCodSQL = zCodSQL & "          Having Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                        zCodSQL = zCodSQL & "          ) AS 'vlSaldoConta'"
                        zCodSQL = zCodSQL & "    FROM UnidadeGestora UG"
                        zCodSQL = zCodSQL & "    WHERE UG.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                        zCodSQL = zCodSQL & "    ) AS Saldo"
                        zCodSQL = zCodSQL & " GROUP BY Saldo.cdUnidadeGestora"
                        zCodSQL = zCodSQL & "    ,Saldo.vlSaldoRestos"
                        zCodSQL = zCodSQL & "    ,Saldo.vlSaldoConta"
                        zCodSQL = zCodSQL & "    ,Saldo.dsUnidadeGestora"
                        ' As in the earlier per-unit section, only units with a nonzero
                        ' implantation difference are returned.
                        zCodSQL = zCodSQL & " Having Sum(COALESCE(Saldo.vlSaldoRestos, 0) - COALESCE(Saldo.vlSaldoConta, 0)) <> 0"

                        ' Unlike the other sections, this query is opened here; a failure jumps to
                        ' trata, and the function has already set its result to False on this
                        ' path.
                        If (supCreateRecordset(zCodSQL, glbPlataforma, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapshot, modSusQl.glbPlataforma, zRecordset) <> SUCESSO) Then
                            GoTo trata
                        End If

                        ' The section is registered before its rows are scanned; the loop below
                        ' reads zRecordset as opened by the call just above.
                        parContainer = PreencheContainerExportacao(zMsgNaoFechamento, zCodSQL, parContainer, Nothing)
                        If Not zRecordset.EOF Then
                            ' The rows are loaded into zRecsetTemp so the scan can read the
                            ' Diferenca and UG columns through FieldByName.
                            zRecsetTemp.LoadFromRecordset(zRecordset, False)
                            zRecsetTemp.MoveFirst()
                            Do While Not zRecsetTemp.EOF
                                ' Only rows whose Diferenca is nonzero as an integer add their
                                ' unit to the list.
                                If zRecsetTemp.FieldByName("Diferenca").AsInteger <> 0 Then
                                    If zUG <> "" Then
                                        zUG = zUG & ","
                                    End If
                                    ' Takes the four-digit padded code from the 'UG' label. Rows
                                    ' '0012 - A' and '0003 - B' build zUG = '0012,0003', which
                                    ' later goes into an IN list.
                                    zUG = zUG & Left(zRecsetTemp.FieldByName("UG").AsString, 4)
                                End If
                                zRecsetTemp.MoveNext()
                            Loop
                        End If

                        ' When no unit collected a code, the per-empenho query is skipped, since
                        ' an empty IN () list would not be valid SQL.
                        If zUG <> "" Then
                            zMsgNaoFechamento = "Diferenças na Implantação de Saldo por Empenho"

                            zCodSQL = ""
                            zCodSQL = zCodSQL & " SELECT"
                            zCodSQL = zCodSQL & "         DISTINCT RIGHT('0000' + CAST(T.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG"
                            ' One row per empenho of the listed units, showing the restos
                            ' implantation value next to the account implantation value found for
                            ' the same empenho.
                            zCodSQL = zCodSQL & "         ,CAST(T.nrEmpenho AS VARCHAR) + '/' + CAST(T.dtAnoEmissao AS VARCHAR) AS 'Empenho/Ano do Empenho'"
                            zCodSQL = zCodSQL & "         ,T.vlSaldoImplantacaoNPLiquidadoAPagar AS 'Valor Empenho'"
                            zCodSQL = zCodSQL & "         ,T.vlSaldoImplantacaoConta AS 'Valor de Implantação Conta'"
                            zCodSQL = zCodSQL & "     FROM ("
                            zCodSQL = zCodSQL & "         SELECT SER.nrEmpenho"
                            zCodSQL = zCodSQL & "             ,SER.dtAnoEmissao"
                            zCodSQL = zCodSQL & "             ,SER.cdUnidadeGestora"
                            ' Prior-year, unprocessed rows use the same
                            ' liquidated-minus-paid-minus-retention formula; other rows add 0, so
                            ' every empenho of the units still appears in T.
                            zCodSQL = zCodSQL & "             ,SUM(CASE"
                            zCodSQL = zCodSQL & "          WHEN"
                            zCodSQL = zCodSQL & "                SER.dtAnoMovimento < " & glbExercicio
                            zCodSQL = zCodSQL & "             AND SER.inProcessado = 0"
                            zCodSQL = zCodSQL & "          THEN (SER.vlLiquidadoMenosEstorno-ser.vlPagoMenosEstorno - CASE WHEN SER.inMovimentoRestos = 0 THEN SER.vlRetencaoMenosEstorno ELSE 0 END)"
                            zCodSQL = zCodSQL & "          ELSE 0"
                            zCodSQL = zCodSQL & "                 END) AS 'vlSaldoImplantacaoNPLiquidadoAPagar'"
                            zCodSQL = zCodSQL & "             ,("
                            zCodSQL = zCodSQL & "             SELECT SUM(SLD.vlSaldo)"
                            zCodSQL = zCodSQL & "             FROM ("
                            zCodSQL = zCodSQL & "                 SELECT COALESCE(SUM(CASE"
                            ' Credits count as positive and any other idTipoValor as negative: a C
                            ' of 500 and a D of 200 give 300.
                            zCodSQL = zCodSQL & "                             WHEN MCC.idTipoValor = 'C'"
                            zCodSQL = zCodSQL & "                                 THEN MCC.vlMovimento"
                            zCodSQL = zCodSQL & "                             ELSE MCC.vlMovimento * - 1"
                            zCodSQL = zCodSQL & "                             END), 0) AS vlSaldo"
                            zCodSQL = zCodSQL & "                 FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                            ' Account movements are matched to the empenho by unit, launch
                            ' sequence, emission year and empenho number, which ties each ledger
                            ' row to one specific empenho.
                            zCodSQL = zCodSQL & "                 JOIN MovimentoCC_TCE MCC ON MCC.cdUnidadeGestora = SCC.cdUnidadeGestora"
                            zCodSQL = zCodSQL & "                     AND MCC.nrSequencia = SCC.nrSequencia"
                            zCodSQL = zCodSQL & "                     AND MCC.dtAnoEmissao = SER.dtAnoEmissao"
                            zCodSQL = zCodSQL & "                     AND MCC.nrEmpenho = SER.nrEmpenho"
                            zCodSQL = zCodSQL & "                 Where SCC.cdUnidadeGestora = ser.cdUnidadeGestora"
                            zCodSQL = zCodSQL & "                     AND SCC.dtMesMovimento = 0"
                            zCodSQL = zCodSQL & "                     AND ("
                            zCodSQL = zCodSQL & "                   dbo.funRetornaNivel(SCC.cdNivelContabil, 1) = 6"
                            zCodSQL = zCodSQL & "                     AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                            zCodSQL = zCodSQL & "                     AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                            zCodSQL = zCodSQL & "                     AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 3)"
                            zCodSQL = zCodSQL & "                     AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                            zCodSQL = zCodSQL & "                 ) SLD"
                            zCodSQL = zCodSQL & "             ) AS 'vlSaldoImplantacaoConta'"
                            zCodSQL = zCodSQL & "         FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                            ' zUG is concatenated as a literal IN list, e.g. IN (0012,0003).
                            zCodSQL = zCodSQL & "         Where ser.cdUnidadeGestora IN (" & zUG & ")"
                            zCodSQL = zCodSQL & "         GROUP BY ser.nrEmpenho"
                            zCodSQL = zCodSQL & "             ,ser.dtAnoEmissao"
                            zCodSQL = zCodSQL & "             ,ser.cdUnidadeGestora"
                            zCodSQL = zCodSQL & "         ) T"
                            zCodSQL = zCodSQL & "     INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = T.cdUnidadeGestora"
                            ' Only empenhos whose two implantation values differ are listed,
                            ' sorted by unit label and empenho.
                            zCodSQL = zCodSQL & "     Where T.vlSaldoImplantacaoNPLiquidadoAPagar <> T.vlSaldoImplantacaoConta"
                            zCodSQL = zCodSQL & "     ORDER BY 1,2"

                            parContainer = PreencheContainerExportacao(zMsgNaoFechamento, zCodSQL, parContainer, Nothing)

                            zRecsetTemp = Nothing
                        End If

                    End If

                End If

            End If
            ' Closes the recordset zRecordset holds now, which is the per-unit implantation result
            ' when the container-current branch ran. Exit Function keeps the normal path from
            ' falling into trata.
            zRecordset.Close()
            Exit Function
        End If

trata:
        ' Shows the translated error text with style 16, the critical-message icon of MsgBox, and
        ' the function then ends with whatever return value was assigned before the error.
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

End Class
