Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modMensagem
Imports excel = Microsoft.Office.Interop.Excel
Imports SUControls
Imports GARMETIX.Financeira.Dominio.Core.CoreDominio

Partial Public Class clsValidacoesConferencias

    Private Function funValidateRestosNPALiquidar(Optional ByRef parContainer As SULibrary.clsContainer = Nothing) As Boolean

        ' Holds the total query's result and is later reused for the per-unit implantation query.
        Dim rs As DAORecordset
        Dim lfrConsulta As String = ""
        Dim lfrDadosExportacao As String = ""
        ' Stays False when the total query returns no row, so an empty result is reported as a
        ' mismatch.
        Dim lfrFlag As Boolean
        ' Comma-separated list of 4-digit unit codes whose implantation difference is non-zero; it
        ' becomes the IN list of the per-commitment query.
        Dim strUG As String = ""

        On Error GoTo Trata_erro

        lfrConsulta = ""
        lfrConsulta = lfrConsulta & "SELECT "
        lfrConsulta = lfrConsulta & "    '' as ' - '"
        ' The inner derived table has aggregates and no GROUP BY, so it always yields exactly one
        ' row; the outer GROUP BY therefore also gives one row, with NULL balances turned into 0.
        lfrConsulta = lfrConsulta & "   ,COALESCE(Saldo.vlNaoProcessadoALiquidar,0) AS 'Saldo RNP A LIQUIDAR'"
        lfrConsulta = lfrConsulta & "   ,COALESCE(Saldo.vlSaldoConta,0) AS 'Saldo Conta 6.3.1.1 (RP NÃO PROCESSADOS A LIQUIDAR)'"
        ' Worked example: restos balance 1500.00 and account balance 1200.00 give Diferenca 300.00
        ' and the check fails; equal balances give 0 and it passes.
        lfrConsulta = lfrConsulta & "   ,SUM(COALESCE(Saldo.vlNaoProcessadoALiquidar,0) - COALESCE(Saldo.vlSaldoConta,0)) AS 'Diferenca'"
        lfrConsulta = lfrConsulta & " FROM ("
        lfrConsulta = lfrConsulta & "   SELECT"
        lfrConsulta = lfrConsulta & "      SUM(SER.vlEmLiquidacaoDisponivel) AS 'vlNaoProcessadoALiquidar'"
        lfrConsulta = lfrConsulta & "      ,("
        lfrConsulta = lfrConsulta & "         SELECT Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) As vlSaldo"
        lfrConsulta = lfrConsulta & "           FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
        lfrConsulta = lfrConsulta & "          WHERE SCC.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
        ' Account rows are matched here by the text prefix of cdNivelContabil, whereas the
        ' drill-down queries below match the first four levels through dbo.FUNRETORNANIVEL.
        lfrConsulta = lfrConsulta & "            AND SCC.cdNivelContabil LIKE '6.3.1.1%'"
        lfrConsulta = lfrConsulta & "            AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
        ' When the net account balance is zero or no rows match, the subquery returns nothing, so
        ' vlSaldoConta is NULL and is counted as 0 by the COALESCE above.
        lfrConsulta = lfrConsulta & "         Having Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
        lfrConsulta = lfrConsulta & "        ) AS vlSaldoConta"
        lfrConsulta = lfrConsulta & "   FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
        lfrConsulta = lfrConsulta & "   WHERE SER.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
        lfrConsulta = lfrConsulta & "   ) AS Saldo"
        lfrConsulta = lfrConsulta & " GROUP BY Saldo.vlNaoProcessadoALiquidar, Saldo.vlSaldoConta"

        ' The branch runs only when the bitwise Not of supCreateRecordset's result is 0, that is,
        ' when the call returns True (-1); any other result jumps to the error handler.
        If (Not supCreateRecordset(lfrConsulta, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                ' Diferenca is read from the single row; only an exact zero counts as a match.
                lfrFlag = rs("diferenca").Value = 0
            End If

            ' Without a container the method is a plain yes/no check, and none of the drill-down
            ' queries are built or run.
            If parContainer Is Nothing Then
                funValidateRestosNPALiquidar = lfrFlag
            Else

                funValidateRestosNPALiquidar = lfrFlag

                If Not lfrFlag Then
                    lfrDadosExportacao = "Inconsistências encontradas para os Empenhos de Restos Não Processados A Liquidar"
                    ' The first section exports the same total query that decided the result, so
                    ' the export shows the figures behind the failure.
                    parContainer = PreencheContainerExportacao(lfrDadosExportacao, lfrConsulta, parContainer, Nothing)

                    lfrDadosExportacao = "Diferença de Saldos por Unidade Gestora"
                    lfrConsulta = ""
                    lfrConsulta = lfrConsulta & " SELECT"
                    ' RIGHT('0000' + code, 4) left-pads the unit code, so unit 12 with name X is
                    ' labelled "0012 - X"; later code relies on the first four characters of this
                    ' label being the code.
                    lfrConsulta = lfrConsulta & "    DISTINCT RIGHT('0000' + CAST(Saldo.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + Saldo.dsUnidadeGestora AS 'UG'"
                    lfrConsulta = lfrConsulta & "    ,COALESCE(Saldo.vlNaoProcessadoALiquidar,0) AS 'Saldo RNP A LIQUIDAR'"
                    lfrConsulta = lfrConsulta & "    ,COALESCE(Saldo.vlSaldoConta,0) AS 'Saldo Conta 6.3.1.1 (RP NÃO PROCESSADOS A LIQUIDAR)'"
                    lfrConsulta = lfrConsulta & "    ,SUM(COALESCE(Saldo.vlNaoProcessadoALiquidar,0)-COALESCE(Saldo.vlSaldoConta,0)) As 'Diferenca'"
                    lfrConsulta = lfrConsulta & " FROM"
                    lfrConsulta = lfrConsulta & " ("
                    lfrConsulta = lfrConsulta & " SELECT"
                    lfrConsulta = lfrConsulta & "     UG.cdUnidadeGestora"
                    lfrConsulta = lfrConsulta & "    ,UG.dsUnidadeGestora"
                    lfrConsulta = lfrConsulta & "    ,("
                    lfrConsulta = lfrConsulta & "       SELECT SUM(SER.vlEmLiquidacaoDisponivel) AS 'vlNaoProcessadoALiquidar'"
                    lfrConsulta = lfrConsulta & "       FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                    lfrConsulta = lfrConsulta & "       Where ser.cdUnidadeGestora = UG.cdUnidadeGestora"
                    lfrConsulta = lfrConsulta & "     ) AS vlNaoProcessadoALiquidar"
                    lfrConsulta = lfrConsulta & "    ,("
                    lfrConsulta = lfrConsulta & "       SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                    lfrConsulta = lfrConsulta & "         FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                    lfrConsulta = lfrConsulta & "        WHERE SCC.cdUnidadeGestora = UG.cdUnidadeGestora"
                    lfrConsulta = lfrConsulta & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 1) = 6"
                    lfrConsulta = lfrConsulta & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                    lfrConsulta = lfrConsulta & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                    lfrConsulta = lfrConsulta & "          AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 1"
                    lfrConsulta = lfrConsulta & "          AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                    lfrConsulta = lfrConsulta & "       GROUP BY scc.cdUnidadeGestora"
                    lfrConsulta = lfrConsulta & "       Having SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                    lfrConsulta = lfrConsulta & "      ) AS vlSaldoConta"
                    lfrConsulta = lfrConsulta & " FROM UnidadeGestora UG"
                    lfrConsulta = lfrConsulta & " WHERE UG.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                    lfrConsulta = lfrConsulta & " ) AS Saldo"
                    lfrConsulta = lfrConsulta & " GROUP BY"
                    lfrConsulta = lfrConsulta & "     Saldo.cdUnidadeGestora"
                    lfrConsulta = lfrConsulta & "    ,Saldo.vlNaoProcessadoALiquidar"
                    lfrConsulta = lfrConsulta & "    ,Saldo.vlSaldoConta"
                    lfrConsulta = lfrConsulta & "    ,Saldo.dsUnidadeGestora"
                    ' Only units whose two balances differ are exported; a unit with 500 on both
                    ' sides is omitted.
                    lfrConsulta = lfrConsulta & " HAVING SUM(COALESCE(Saldo.vlNaoProcessadoALiquidar,0)-COALESCE(Saldo.vlSaldoConta,0)) <> 0"
                    parContainer = PreencheContainerExportacao(lfrDadosExportacao, lfrConsulta, parContainer, Nothing)

                    lfrDadosExportacao = "Movimentos que movimentaram indevidamente a Conta Contábil 6.3.1.1 (RP NÃO PROCESSADOS A LIQUIDAR):"
                    lfrConsulta = ""
                    lfrConsulta = lfrConsulta & "SELECT"
                    lfrConsulta = lfrConsulta & "      DISTINCT RIGHT('0000' + CAST(SCC.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG,"
                    lfrConsulta = lfrConsulta & "       SCC.nrSequencia AS 'Nr. do Lançamento',"
                    lfrConsulta = lfrConsulta & "       SCC.dtMovimento AS 'Data do Movimento',"
                    lfrConsulta = lfrConsulta & "       SCC.vlMovimento AS 'Valor',"
                    lfrConsulta = lfrConsulta & "       HP.dsHistoricoRelato AS 'Histórico'"
                    lfrConsulta = lfrConsulta & "  FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                    lfrConsulta = lfrConsulta & "  JOIN MOVIMENTO MPAI"
                    lfrConsulta = lfrConsulta & "    ON MPAI.cdUnidadeGestora = SCC.cdUnidadeGestora"
                    ' Each account posting is tied to its source movement through
                    ' nrSequenciaSistema, which supplies the standard history text shown in the
                    ' Histórico column.
                    lfrConsulta = lfrConsulta & "   AND MPAI.nrSequencia = SCC.nrSequenciaSistema"
                    lfrConsulta = lfrConsulta & "  JOIN QueryHistoricoPadrao HP"
                    lfrConsulta = lfrConsulta & "    ON HP.cdHistoricoPadrao = MPAI.cdHistoricoPadrao"
                    lfrConsulta = lfrConsulta & "  JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = SCC.cdUnidadeGestora"
                    lfrConsulta = lfrConsulta & " WHERE SCC.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                    lfrConsulta = lfrConsulta & "   AND SCC.idFatoContabil NOT IN ( " & 5 & "," & 6 & "," & 73 & "," & 74 & "," & 133 & "," & 134 & " ) "
                    lfrConsulta = lfrConsulta & "   AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,1) = 6"
                    lfrConsulta = lfrConsulta & "   AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,2) = 3"
                    lfrConsulta = lfrConsulta & "   AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,3) = 1"
                    lfrConsulta = lfrConsulta & "   AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil,4) = 1"
                    lfrConsulta = lfrConsulta & "   AND (SCC.idBcteFinanceiro <> 'M' "
                    ' funSQLAjustaData formats the text "31/12/" plus the exercise year for SQL,
                    ' so postings on that day are left out of this list.
                    lfrConsulta = lfrConsulta & "   AND SCC.dtMovimento <> " & funSQLAjustaData("31/12/" & glbExercicio)
                    lfrConsulta = lfrConsulta & "   AND SCC.idFatoContabil NOT IN ( " & 137 & " ))"
                    ' ORDER BY 1,2,3 sorts by unit label, posting number and date.
                    lfrConsulta = lfrConsulta & " ORDER BY 1,2,3"
                    parContainer = PreencheContainerExportacao(lfrDadosExportacao, lfrConsulta, parContainer, Nothing)

                    lfrDadosExportacao = "Empenhos que não movimentaram a Conta Contábil 6.3.1.1 (RP NÃO PROCESSADOS A LIQUIDAR):"
                    lfrConsulta = ""
                    lfrConsulta = lfrConsulta & "SELECT"
                    lfrConsulta = lfrConsulta & "   DISTINCT RIGHT('0000' + CAST(MPAI.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG,"
                    lfrConsulta = lfrConsulta & "    MPAI.nrSequencia AS 'Nr. do Lançamento',"
                    lfrConsulta = lfrConsulta & "    MPAI.dtMovimento AS 'Data do Movimento',"
                    lfrConsulta = lfrConsulta & "    MPAI.vlMovimento AS 'Valor',"
                    ' Commitment number and issue year are shown joined as "number/year", for
                    ' example "45/" followed by the issue year.
                    lfrConsulta = lfrConsulta & "   MPAI.nrEmpenho + '/' + CAST(MPAI.dtAnoEmissao AS VARCHAR) AS 'Empenho/Ano do Empenho',"
                    lfrConsulta = lfrConsulta & "   EMPENHO.dtEmissaoEmpenho 'Data de Emissão',"
                    lfrConsulta = lfrConsulta & "   MPAI.nrsequenciasubempenho AS 'SubEmpenho',"
                    lfrConsulta = lfrConsulta & "    HP.dsHistoricoRelato AS 'Histórico'"
                    lfrConsulta = lfrConsulta & "  FROM MOVIMENTO MPAI"
                    lfrConsulta = lfrConsulta & "  JOIN EMPENHO"
                    lfrConsulta = lfrConsulta & "    ON EMPENHO.cdUnidadeGestora = MPAI.cdUnidadeGestora AND EMPENHO.dtAnoEmissao = MPAI.dtAnoEmissao AND EMPENHO.nrEmpenho = MPAI.nrEmpenho"
                    lfrConsulta = lfrConsulta & "  JOIN QueryHistoricoPadrao HP"
                    lfrConsulta = lfrConsulta & "    ON HP.cdHistoricoPadrao = MPAI.cdHistoricoPadrao"
                    lfrConsulta = lfrConsulta & "  Join UnidadeGestora"
                    lfrConsulta = lfrConsulta & "    ON UNIDADEGESTORA.cdUnidadeGestora = MPAI.cdUnidadeGestora"
                    lfrConsulta = lfrConsulta & " WHERE MPAI.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                    lfrConsulta = lfrConsulta & "   AND MPAI.idFatoContabil IN (" & 5 & "," & 6 & "," & 73 & "," & 74 & " ) "
                    lfrConsulta = lfrConsulta & "   AND MPAI.cdTipoMovimento NOT IN (464,465)"
                    lfrConsulta = lfrConsulta & "   AND MPAI.vlMovimento > 0"
                    lfrConsulta = lfrConsulta & "   AND NOT EXISTS (SELECT TOP 1 1"
                    lfrConsulta = lfrConsulta & "                     FROM DATAVIEW_SALDO_CONTA_CONTABIL M"
                    lfrConsulta = lfrConsulta & "                    Where M.cdUnidadeGestora = MPAI.cdUnidadeGestora"
                    lfrConsulta = lfrConsulta & "                      AND M.nrSequenciaSistema = MPAI.nrSequencia"
                    lfrConsulta = lfrConsulta & "                 AND M.cdTipoMovimento in (464,465)"
                    lfrConsulta = lfrConsulta & "                      AND dbo.FUNRETORNANIVEL(M.cdNivelContabil,1) = 6"
                    lfrConsulta = lfrConsulta & "                      AND dbo.FUNRETORNANIVEL(M.cdNivelContabil,2) = 3"
                    lfrConsulta = lfrConsulta & "                      AND dbo.FUNRETORNANIVEL(M.cdNivelContabil,3) = 1"
                    lfrConsulta = lfrConsulta & "                      AND dbo.FUNRETORNANIVEL(M.cdNivelContabil,4) = 1)"
                    lfrConsulta = lfrConsulta & " ORDER BY 1,2,3"
                    parContainer = PreencheContainerExportacao(lfrDadosExportacao, lfrConsulta, parContainer, Nothing)

                    ' The implantation-balance sections are produced only when glfUsaContaCorrente
                    ' is set, and only inside the failed-check branch.
                    If glfUsaContaCorrente Then
                        ' Receives the per-unit implantation rows so that the units with a
                        ' difference can be collected into strUG.
                        Dim tempContainer As New clsContainer

                        strUG = ""

                        lfrDadosExportacao = "Total Implantação de Saldos"
                        lfrConsulta = ""
                        lfrConsulta = lfrConsulta & "SELECT"
                        lfrConsulta = lfrConsulta & "    '' as ' - '"
                        lfrConsulta = lfrConsulta & "   ,COALESCE(SaldoImplantacao.vlSaldoInicialNPALiquidar,0) AS 'Saldo Inicial RNP A LIQUIDAR'"
                        lfrConsulta = lfrConsulta & "   ,COALESCE(SaldoImplantacao.vlSaldoImplantacao,0) AS 'Saldo de Implantação'"
                        lfrConsulta = lfrConsulta & "   ,SUM(COALESCE(SaldoImplantacao.vlSaldoInicialNPALiquidar,0)-COALESCE(SaldoImplantacao.vlSaldoImplantacao,0)) AS 'Diferenca'"
                        lfrConsulta = lfrConsulta & " FROM"
                        lfrConsulta = lfrConsulta & " ("
                        lfrConsulta = lfrConsulta & " SELECT SUM(CASE"
                        ' Only commitment movements from years before glbExercicio count toward
                        ' the opening balance; a row from the exercise year itself adds 0.
                        lfrConsulta = lfrConsulta & "         WHEN SER.dtAnoMovimento < " & glbExercicio
                        lfrConsulta = lfrConsulta & "            THEN (SER.vlEmLiquidacaoDisponivel)"
                        lfrConsulta = lfrConsulta & "         ELSE 0"
                        lfrConsulta = lfrConsulta & "         END) AS 'vlSaldoInicialNPALiquidar'"
                        lfrConsulta = lfrConsulta & "   ,("
                        lfrConsulta = lfrConsulta & "      SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                        lfrConsulta = lfrConsulta & "        FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                        lfrConsulta = lfrConsulta & "       WHERE SCC.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                        ' Only account rows with dtMesMovimento = 0 feed the implantation balance
                        ' compared here.
                        lfrConsulta = lfrConsulta & "         AND (SCC.dtMesMovimento = 0)"
                        lfrConsulta = lfrConsulta & "         AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 1) = 6"
                        lfrConsulta = lfrConsulta & "         AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                        lfrConsulta = lfrConsulta & "         AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                        lfrConsulta = lfrConsulta & "         AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 1"
                        lfrConsulta = lfrConsulta & "         AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                        lfrConsulta = lfrConsulta & "      Having Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                        lfrConsulta = lfrConsulta & "      ) AS 'vlSaldoImplantacao'"
                        lfrConsulta = lfrConsulta & " FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                        lfrConsulta = lfrConsulta & " WHERE SER.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                        lfrConsulta = lfrConsulta & " ) AS SaldoImplantacao"
                        ' As in the first query, the inner aggregate gives one row, so this
                        ' section exports a single totals line.
                        lfrConsulta = lfrConsulta & " GROUP BY SaldoImplantacao.vlSaldoInicialNPALiquidar"
                        lfrConsulta = lfrConsulta & "         ,SaldoImplantacao.vlSaldoImplantacao"
                        parContainer = PreencheContainerExportacao(lfrDadosExportacao, lfrConsulta, parContainer, Nothing)

                        lfrDadosExportacao = "Total Implantação de Saldos por Unidade Gestora"
                        lfrConsulta = ""
                        lfrConsulta = lfrConsulta & " SELECT"
                        lfrConsulta = lfrConsulta & "     DISTINCT RIGHT('0000' + CAST(Saldo.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + Saldo.dsUnidadeGestora AS 'UG'"
                        lfrConsulta = lfrConsulta & "    ,COALESCE(Saldo.vlSaldoInicialNPALiquidar, 0) AS 'Saldo RNP A LIQUIDAR'"
                        lfrConsulta = lfrConsulta & "    ,COALESCE(Saldo.vlSaldoImplantacaoConta, 0) AS 'Saldo Conta 6.3.1.1 (RP NÃO PROCESSADOS A LIQUIDAR)'"
                        lfrConsulta = lfrConsulta & "    ,SUM(COALESCE(Saldo.vlSaldoInicialNPALiquidar, 0) - COALESCE(Saldo.vlSaldoImplantacaoConta, 0)) AS 'Diferenca'"
                        lfrConsulta = lfrConsulta & " FROM ("
                        lfrConsulta = lfrConsulta & "    SELECT"
                        lfrConsulta = lfrConsulta & "        UG.cdUnidadeGestora"
                        lfrConsulta = lfrConsulta & "       ,UG.dsUnidadeGestora"
                        lfrConsulta = lfrConsulta & "       ,("
                        lfrConsulta = lfrConsulta & "          SELECT SUM(vlEmLiquidacaoDisponivel)"
                        lfrConsulta = lfrConsulta & "            FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                        ' Same year cut-off as the totals query, applied per unit through the
                        ' correlated subquery.
                        lfrConsulta = lfrConsulta & "           WHERE SER.cdUnidadeGestora = UG.cdUnidadeGestora And SER.dtAnoMovimento < " & glbExercicio
                        lfrConsulta = lfrConsulta & "          ) AS 'vlSaldoInicialNPALiquidar'"
                        lfrConsulta = lfrConsulta & "       ,("
                        lfrConsulta = lfrConsulta & "          SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                        lfrConsulta = lfrConsulta & "            FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                        lfrConsulta = lfrConsulta & "           WHERE SCC.cdUnidadeGestora = UG.cdUnidadeGestora"
                        lfrConsulta = lfrConsulta & "             AND (SCC.dtMesMovimento = 0)"
                        lfrConsulta = lfrConsulta & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 1) = 6"
                        lfrConsulta = lfrConsulta & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                        lfrConsulta = lfrConsulta & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                        lfrConsulta = lfrConsulta & "             AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 1"
                        lfrConsulta = lfrConsulta & "             AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                        lfrConsulta = lfrConsulta & "          Having Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                        lfrConsulta = lfrConsulta & "          ) AS 'vlSaldoImplantacaoConta'"
                        lfrConsulta = lfrConsulta & "    FROM UnidadeGestora UG"
                        lfrConsulta = lfrConsulta & "    WHERE UG.cdUnidadeGestora IN (" & glfcdUnidadeGestora & ")"
                        lfrConsulta = lfrConsulta & "    ) AS Saldo"
                        lfrConsulta = lfrConsulta & " GROUP BY Saldo.cdUnidadeGestora"
                        lfrConsulta = lfrConsulta & "       ,Saldo.vlSaldoInicialNPALiquidar"
                        lfrConsulta = lfrConsulta & "       ,Saldo.vlSaldoImplantacaoConta"
                        lfrConsulta = lfrConsulta & "       ,Saldo.dsUnidadeGestora"
                        ' Only units with a non-zero implantation difference come back; these are
                        ' the rows scanned below to build strUG.
                        lfrConsulta = lfrConsulta & " Having Sum(COALESCE(Saldo.vlSaldoInicialNPALiquidar, 0) - COALESCE(Saldo.vlSaldoImplantacaoConta, 0)) <> 0"

                        ' The per-unit query is run directly as well as exported, because its rows
                        ' decide which units get the per-commitment section; if it fails, control
                        ' goes to the error handler.
                        If (Not supCreateRecordset(lfrConsulta, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, rs)) = 0 Then
                            ' The section is exported before the rows are read, so it appears even
                            ' when no unit qualifies for the next one.
                            parContainer = PreencheContainerExportacao(lfrDadosExportacao, lfrConsulta, parContainer, Nothing)

                            If Not rs.EOF Then
                                ' Copies the recordset into tempContainer so that the rows can be
                                ' walked with FieldByName.
                                tempContainer.LoadFromRecordset(rs, False)
                                tempContainer.MoveFirst()
                                While Not tempContainer.EOF
                                    ' Diferenca is read as an integer here; only rows where that
                                    ' reading is non-zero add their unit to the list.
                                    If tempContainer.FieldByName("Diferenca").AsInteger <> 0 Then
                                        If strUG <> "" Then strUG = strUG & ","
                                        ' Takes the padded code from the "0012 - Name" label, so
                                        ' two units give "0012,0045"; placed unquoted into IN
                                        ' (...) these read as the numbers 12 and 45.
                                        strUG = strUG & Left(tempContainer.FieldByName("UG").AsString, 4)
                                    End If
                                    tempContainer.MoveNext()
                                End While
                            End If

                            ' The per-commitment section is built only when at least one unit was
                            ' collected; otherwise the IN list would be empty.
                            If strUG <> "" Then
                                lfrDadosExportacao = "Diferenças na Implantação de Saldo por Empenho"
                                lfrConsulta = ""
                                lfrConsulta = lfrConsulta & " SELECT"
                                lfrConsulta = lfrConsulta & "       DISTINCT RIGHT('0000' + CAST(T.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG"
                                lfrConsulta = lfrConsulta & "       ,CAST(T.nrEmpenho AS VARCHAR) + '/' + CAST(T.dtAnoEmissao AS VARCHAR) AS 'Empenho/Ano do Empenho'"
                                lfrConsulta = lfrConsulta & "       ,T.vlSaldoImplantacaoNPALiquidar AS 'Valor Empenho'"
                                lfrConsulta = lfrConsulta & "       ,T.vlSaldoImplantacaoConta AS 'Valor de Implantação Conta'"
                                lfrConsulta = lfrConsulta & "    FROM ("
                                lfrConsulta = lfrConsulta & "       SELECT SER.nrEmpenho"
                                lfrConsulta = lfrConsulta & "          ,SER.dtAnoEmissao"
                                lfrConsulta = lfrConsulta & "          ,SER.cdUnidadeGestora"
                                lfrConsulta = lfrConsulta & "          ,SUM(CASE"
                                ' Per commitment, the restos side is the committed amount minus
                                ' the liquidated amount, counted only for movement years before
                                ' the exercise.
                                lfrConsulta = lfrConsulta & "                WHEN ser.dtAnoMovimento < " & glbExercicio
                                lfrConsulta = lfrConsulta & "                   THEN ("
                                lfrConsulta = lfrConsulta & "                         SER.vlEmpenhadoLiquido - SER.vlLiquidadoMenosEstorno "
                                lfrConsulta = lfrConsulta & "                         )"
                                lfrConsulta = lfrConsulta & "                ELSE 0"
                                lfrConsulta = lfrConsulta & "                END) AS 'vlSaldoImplantacaoNPALiquidar'"
                                lfrConsulta = lfrConsulta & "          ,("
                                lfrConsulta = lfrConsulta & "             SELECT SUM(SLD.vlSaldo)"
                                lfrConsulta = lfrConsulta & "             FROM ("
                                ' Credits add and other entries subtract: a credit of 100 and a
                                ' debit of 30 give 70. COALESCE makes the inner aggregate 0
                                ' instead of NULL, so a commitment with no postings compares its
                                ' balance against 0.
                                lfrConsulta = lfrConsulta & "                SELECT COALESCE(SUM(CASE"
                                lfrConsulta = lfrConsulta & "                            WHEN MCC.idTipoValor = 'C'"
                                lfrConsulta = lfrConsulta & "                               THEN MCC.vlMovimento"
                                lfrConsulta = lfrConsulta & "                            ELSE MCC.vlMovimento * - 1"
                                lfrConsulta = lfrConsulta & "                            END), 0) AS vlSaldo"
                                lfrConsulta = lfrConsulta & "                FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                                lfrConsulta = lfrConsulta & "                JOIN MovimentoCC_TCE MCC ON MCC.cdUnidadeGestora = SCC.cdUnidadeGestora"
                                lfrConsulta = lfrConsulta & "                   AND MCC.nrSequencia = SCC.nrSequencia"
                                ' The current-account movements are tied to the outer commitment
                                ' through dtAnoEmissao and nrEmpenho, which makes this a
                                ' correlated per-commitment sum.
                                lfrConsulta = lfrConsulta & "                   AND MCC.dtAnoEmissao = SER.dtAnoEmissao"
                                lfrConsulta = lfrConsulta & "                   AND MCC.nrEmpenho = SER.nrEmpenho"
                                lfrConsulta = lfrConsulta & "                Where SCC.cdUnidadeGestora = ser.cdUnidadeGestora"
                                lfrConsulta = lfrConsulta & "                   AND SCC.dtMesMovimento = 0"
                                lfrConsulta = lfrConsulta & "                   AND"
                                lfrConsulta = lfrConsulta & "                      (dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 1) = 6"
                                lfrConsulta = lfrConsulta & "                   AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 2) = 3"
                                lfrConsulta = lfrConsulta & "                   AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 3) = 1"
                                lfrConsulta = lfrConsulta & "                   AND dbo.FUNRETORNANIVEL(SCC.cdNivelContabil, 4) = 1)"
                                lfrConsulta = lfrConsulta & "                   AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                                lfrConsulta = lfrConsulta & "                ) SLD"
                                lfrConsulta = lfrConsulta & "             ) AS 'vlSaldoImplantacaoConta'"
                                lfrConsulta = lfrConsulta & "       FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                                ' Restricted to the units with a difference found above, rather
                                ' than every selected unit.
                                lfrConsulta = lfrConsulta & "       Where ser.cdUnidadeGestora IN (" & strUG & ")"
                                lfrConsulta = lfrConsulta & "       GROUP BY ser.nrEmpenho"
                                lfrConsulta = lfrConsulta & "          ,ser.dtAnoEmissao"
                                lfrConsulta = lfrConsulta & "          ,ser.cdUnidadeGestora"
                                lfrConsulta = lfrConsulta & "       ) T"
                                lfrConsulta = lfrConsulta & "    INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = T.cdUnidadeGestora"
                                ' Only commitments whose two balances differ are listed, ordered
                                ' by unit label and then commitment.
                                lfrConsulta = lfrConsulta & "    Where T.vlSaldoImplantacaoNPALiquidar <> T.vlSaldoImplantacaoConta"
                                lfrConsulta = lfrConsulta & "    ORDER BY 1,2"

                                parContainer = PreencheContainerExportacao(lfrDadosExportacao, lfrConsulta, parContainer, Nothing)

                                tempContainer = Nothing
                            End If
                        Else
                            GoTo Trata_erro
                        End If
                    End If

                End If
            End If
            ' Normal exit path, reached after the total check and any drill-down sections.
            rs.Close()
            Exit Function
        Else
            ' The total query could not be opened; the error handler shows the message and the
            ' function returns False, since no result was assigned.
            GoTo Trata_erro
        End If

' Shared handler for runtime errors and for the explicit jumps above; it shows the translated
' error with a critical icon and does not rethrow.
Trata_erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function


    ''' <summary>
    ''' Evaluates the user-defined rule parCodigo that is in force at parvigencia and returns
    ''' whether it passed. parDadosExportacao is always replaced by a new container, so any
    ''' container passed in is discarded. It holds an "Erro" row when evaluation raised an
    ''' exception, item rows when exporting a failed rule, and otherwise stays empty.
    ''' </summary>
    Public Function funValidateRegraUsuario(parCodigo As Short, parvigencia As Date, Optional ByRef parDadosExportacao As SULibrary.clsContainer = Nothing, Optional pardtMes As Short = 0) As Boolean
        Dim msgErro As String = ""
        Dim flFlag As Boolean

        Dim dao As New clsValidacoesConfFiltros
        Dim cnFiltros As New clsContainer
        Dim cnItensParametroDinamico As New clsContainer
        Dim cnLinhaParametroDinamico As New clsContainer

        ' The new container is created before any check, so the caller gets an empty container
        ' even when the method raises an error below.
        parDadosExportacao = New clsContainer

        ' Stores the requested month before the expression is evaluated; the evaluation call below
        ' passes glfMesRegra.
        Call subGuardaMes(pardtMes)

        funValidateRegraUsuario = False

        ' Loads the filters registered for this code and validity date; only the first row's
        ' dsExpressao is evaluated.
        cnFiltros.LoadFromContainer(dao.GetByCodigoEVigencia(parCodigo, parvigencia), "", False)
        If cnFiltros.Count = 0 Then
            ' There is no error handler in this method, so this raised error reaches the caller
            ' and nothing is recorded.
            Err.Raise(-2147221504, , "Não foi possível localizar um filtro para a regra. Verifique o Cadastro da regra.")
        End If

        Dim flExcecao As Boolean = False

        ' Evaluates the expression for the selected units, which are passed both as given and
        ' wrapped in parentheses. It sets flExcecao and msgErro when evaluation fails and fills
        ' cnItensParametroDinamico with the evaluated items read below.
        flFlag = dao.funValidarExpressao(cnFiltros.FieldByName("dsExpressao").AsString, parvigencia, glfcdUnidadeGestora, "(" & glfcdUnidadeGestora & ")", 1, glfMesRegra, flExcecao, msgErro, "", cnItensParametroDinamico)
        Dim strErro As String = ""
        If flExcecao Then
            ' When fugLicencaUsoCliente returns False, the detailed message from the evaluator is
            ' shown; otherwise a generic text replaces it.
            If (Not fugLicencaUsoCliente()) Then
                strErro = msgErro
            Else
                strErro = "Ocorreu um erro interno ao processar a regra. Contacte a área responsável pelo Fornecedor Exemplo CP."
            End If

            ' The error case yields a single-column export with one row and skips the item export
            ' entirely.
            parDadosExportacao.AddField("Erro", enuContainerDataType.enuTextContainer)
            parDadosExportacao.Insert()
            parDadosExportacao.FieldByName("Erro").AsString = strErro
        ElseIf glfIsExportacao And Not flFlag Then
            ' If the item at the container's current position is an SQL item with
            ' inSQLRetornaTotalRegistros = -1, the four fixed columns are not added, and the
            ' columns come from LoadFromSQL below.
            If Not ((cnItensParametroDinamico.FieldByName("objItens").AsObject.FieldByName("iditem").AsInteger = enuItemIdentificacao.enuItemSQL) And (cnItensParametroDinamico.FieldByName("objItens").AsObject.FieldByName("inSQLRetornaTotalRegistros").AsInteger = -1)) Then
                parDadosExportacao.AddField("UG", enuContainerDataType.enuTextContainer)
                parDadosExportacao.AddField("Origem do Valor", enuContainerDataType.enuTextContainer)
                parDadosExportacao.AddField("Descrição do Item", enuContainerDataType.enuTextContainer)
                parDadosExportacao.AddField("Valor", enuContainerDataType.enuValorContainer)
            End If

            cnItensParametroDinamico.MoveFirst()
            While Not cnItensParametroDinamico.EOF
                ' Each item row carries a nested container in objItens; it is copied into
                ' cnLinhaParametroDinamico so that its lines can be walked.
                cnLinhaParametroDinamico.LoadFromContainer(cnItensParametroDinamico.FieldByName("objItens").AsObject, True, False)
                If CBool(cnLinhaParametroDinamico.FieldByName("idItem").AsInteger = enuItemIdentificacao.enuItemSQL And cnLinhaParametroDinamico.FieldByName("inSQLRetornaTotalRegistros").AsInteger = -1) Then
                    ' For such an SQL item, the rows of the stored query under DEBUG/SQL are
                    ' loaded into the export container instead of the item's summary lines.
                    parDadosExportacao.LoadFromSQL(cnLinhaParametroDinamico.FieldByName("DEBUG").AsObject.FieldByName("SQL").AsString, glbDatabaseMvtoODBC, 0, False)
                Else
                    cnLinhaParametroDinamico.MoveFirst()
                    While Not cnLinhaParametroDinamico.EOF
                        ' Every line of a non-SQL item becomes one export row, labelled with the
                        ' current unit and the item's origin description.
                        parDadosExportacao.Insert()

                        ' Format6 with "0000" pads the unit code as in the restos queries, giving
                        ' labels such as "0012 - Name".
                        parDadosExportacao.FieldByName("UG").AsString = Format6(glfcdUnidadeGestora, "0000", 0, 0) & " - " & fugBuscaDsUG(glfcdUnidadeGestora)
                        parDadosExportacao.FieldByName("Origem do Valor").AsString = funGetDescricaoItem(CShort(cnLinhaParametroDinamico.FieldByName("idItem").AsInteger))
                        parDadosExportacao.FieldByName("Descrição do Item").AsString = cnLinhaParametroDinamico.FieldByName("dsItem").AsString
                        ' vlTotal is copied as text into the value column.
                        parDadosExportacao.FieldByName("Valor").AsString = cnLinhaParametroDinamico.FieldByName("vlTotal").AsString
                        cnLinhaParametroDinamico.MoveNext()
                    End While
                End If
                cnItensParametroDinamico.MoveNext()
            End While
        End If

        ' Outside export mode the outcome is saved under the key "VC" plus the rule code, for
        ' example "VC12" for rule 12; in export mode nothing is saved.
        If Not (glfIsExportacao) Then
            subGravaValidacaoResultado("VC" & parCodigo, flFlag, glfcdUnidadeGestora, 0)
        End If

        ' After an evaluation exception this still returns the flag the evaluator produced, and
        ' the error text is available only in parDadosExportacao.
        funValidateRegraUsuario = flFlag

        dao = Nothing
        cnFiltros = Nothing
        cnItensParametroDinamico = Nothing
        cnLinhaParametroDinamico = Nothing
    End Function
End Class
