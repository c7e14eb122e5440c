' Runs accounting consistency checks against the movement database and reports each one either as
' a pass/fail Boolean or as titled result grids. Each check builds SQL Server text by splicing
' global settings (the management-unit list, the rule month, the fiscal year) into a query string.
' It then opens a read-only recordset with supCreateRecordset and carries on only when that call
' returns False. Results go to subGravaValidacaoResultadoUG or into a clsContainer that
' PreencheContainerExportacao fills grid by grid. Any runtime error, or a recordset call returning
' True, falls to a Cleanup label that shows a translated error message and leaves the Boolean
' result False.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System
Partial Public Class clsValidacoesConferencias

#Region " Variáveis da Classe "

#End Region

#Region " Validações (VCP) "

    ''' <summary>
    ''' Passes (returns True) when no management unit has a nonzero balance in any account whose
    ''' cdEncerramento is 3, counting movements up to the end of the rule month. Without a container
    ''' it only selects the distinct units and records the outcome under code "VCP03". With a
    ''' container it selects the detail columns and loads the offending rows into it instead.
    ''' </summary>
    Public Function funValidate_VCP03(Optional ByVal parContainer As clsContainer = Nothing) As Boolean

        Dim rs As DAORecordset
        ' Holds rs.EOF before the recordset is handed on, so the same value is both recorded and
        ' returned.
        Dim mblnEOF As Boolean
        Dim mstrSQL As String = ""

        ' Any runtime error from here on jumps to Cleanup, which reports it and returns False.
        On Error GoTo Cleanup

        mstrSQL = "SELECT "
        ' The plain "SELECT " set above is overwritten in this branch, so the unit-only query
        ' never carries the detail columns.
        If parContainer Is Nothing Then
            mstrSQL = "SELECT DISTINCT cdUnidadeGestora"
        Else
            ' Left-pads the unit code to four digits, e.g. 7 becomes '0007', so units sort and
            ' display at a fixed width.
            mstrSQL = mstrSQL & "       RIGHT('0000' + CAST(cdUnidadeGestora as VARCHAR(4)),4) AS UG "
            mstrSQL = mstrSQL & "     , cdContaContabil as 'Conta Contábil' "
            mstrSQL = mstrSQL & "     , cdNivelContabil as 'Nível Contábil' "
            mstrSQL = mstrSQL & "     , dsConta as 'Descrição da Conta Contábil' "
            mstrSQL = mstrSQL & "     , Saldo "
        End If
        mstrSQL = mstrSQL & " FROM ( "
        mstrSQL = mstrSQL & "      SELECT DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        mstrSQL = mstrSQL & "          , DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        mstrSQL = mstrSQL & "          , DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        mstrSQL = mstrSQL & "          , DATAVIEW_CONTA_CONTABIL.dsConta "
        ' A balance is total net credits minus total net debits for each
        ' unit/account/level/description group.
        mstrSQL = mstrSQL & "          , (SUM (vlCreditoLiquido) - SUM (vlDebitoLiquido)) AS Saldo "
        mstrSQL = mstrSQL & "       FROM DATAVIEW_SALDO_CONTA_CONTABIL "
        mstrSQL = mstrSQL & "      INNER JOIN DATAVIEW_CONTA_CONTABIL ON DATAVIEW_CONTA_CONTABIL.cdContaContabil = DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        ' The literal 3 is spliced in as text, so only accounts with that closing code take part.
        mstrSQL = mstrSQL & "                                        AND DATAVIEW_CONTA_CONTABIL.cdEncerramento = " & CStr(3)
        ' Builds day 1 of month glfMesRegra in year glbExercicio, moves it to that month's last
        ' day and formats it for SQL. For example, month 3 gives "01/3/<year>", so all movements
        ' through the end of March are included.
        mstrSQL = mstrSQL & "      WHERE DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento <= " & funSQLAjustaData(fugRetornaUltimoDiaMes(CDate("01/" & CStr(glfMesRegra) & "/" & glbExercicio)))
        ' glfinGrupoUnidadeGestora follows IN with no parentheses added here, so it must already
        ' hold a complete parenthesised list.
        mstrSQL = mstrSQL & "        AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        mstrSQL = mstrSQL & "      GROUP BY DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora "
        mstrSQL = mstrSQL & "             , DATAVIEW_SALDO_CONTA_CONTABIL.cdContaContabil "
        mstrSQL = mstrSQL & "             , DATAVIEW_SALDO_CONTA_CONTABIL.cdNivelContabil "
        mstrSQL = mstrSQL & "             , DATAVIEW_CONTA_CONTABIL.dsConta "
        mstrSQL = mstrSQL & "     ) SALDO_CONTA "
        ' Filters on the aggregated Saldo alias, which the outer query can only do because the
        ' aggregation sits in the derived table SALDO_CONTA.
        mstrSQL = mstrSQL & " WHERE Saldo <> 0 "

        ' The code proceeds only when supCreateRecordset returns False; a True return skips this
        ' block and reaches Cleanup.
        If Not supCreateRecordset(mstrSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, ADO_READONLY, glbPlataforma, rs) Then

            ' EOF here means no unit/account pair has a nonzero balance, which is the passing
            ' case.
            mblnEOF = rs.EOF

            ' The container decides the mode: record the unit-level outcome, or copy the detail
            ' rows for display.
            If parContainer Is Nothing Then
                'Grava resultado da validação
                subGravaValidacaoResultadoUG("VCP03", mblnEOF, glfinGrupoUnidadeGestora, rs)
            Else
                'Preenche o container com os dados
                parContainer.LoadFromRecordset(rs, True)
            End If

            ' True when nothing inconsistent was found, False when at least one row came back.
            funValidate_VCP03 = mblnEOF

            ' The Exit Function after the close stops the success path from running into the
            ' Cleanup message.
            rs.Close()
            Exit Function

        End If

' Reached on any runtime error or when the recordset could not be opened; the function result is
' still the Boolean default, False.
Cleanup:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

    End Function

    Private Function funValidateRestosProcessadosAPagar(Optional ByRef parContainer As clsContainer = Nothing) As Boolean

        Dim rs As DAORecordset
        Dim mstrSQL As String = ""

        On Error GoTo Cleanup

        ' Starts False, so if the first recordset has no row the check counts as failed.
        Dim mblnValidador As Boolean

        Dim mstrTitulo As String = ""
        ' Collects the four-digit codes of units with an opening-balance difference,
        ' comma-separated, for the per-empenho grid at the end.
        Dim mstrResultadoUG As String = ""

        mstrSQL = ""
        mstrSQL = mstrSQL & " SELECT "
        mstrSQL = mstrSQL & "    '' AS ' - '"
        ' COALESCE turns a NULL side into 0. For example, if the account nets to zero its HAVING
        ' drops the value, so 1500.00 versus NULL becomes a difference of 1500.00.
        mstrSQL = mstrSQL & "    ,COALESCE(Saldo.vlProcessadoAPagar,0) AS 'Saldo RP A Pagar'"
        mstrSQL = mstrSQL & "    ,COALESCE(Saldo.vlSaldoConta,0) AS 'Saldo Conta 6.3.2.1 (RP PROCESSADOS A PAGAR)'"
        mstrSQL = mstrSQL & "    ,SUM(COALESCE(Saldo.vlProcessadoAPagar,0) - COALESCE(Saldo.vlSaldoConta,0)) AS 'Diferenca'"
        mstrSQL = mstrSQL & " FROM ("
        mstrSQL = mstrSQL & "    SELECT "
        ' Only rows flagged inProcessado = -1 count; each contributes liquidated minus paid, both
        ' net of reversals.
        mstrSQL = mstrSQL & "         SUM(CASE WHEN SER.inProcessado = -1"
        mstrSQL = mstrSQL & "                  THEN (SER.vlLiquidadoMenosEstorno - SER.vlPagoMenosEstorno)"
        mstrSQL = mstrSQL & "                  ELSE 0 END"
        mstrSQL = mstrSQL & "        ) as 'vlProcessadoAPagar'"
        mstrSQL = mstrSQL & "       ,("
        ' A scalar subquery, so it is computed once over all selected units rather than per
        ' empenho row.
        mstrSQL = mstrSQL & "          SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
        mstrSQL = mstrSQL & "            FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
        ' glfcdUnidadeGestora is wrapped in parentheses here, unlike in VCP03, so it is spliced in
        ' as a bare code or comma list.
        mstrSQL = mstrSQL & "           WHERE SCC.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")" 'Filtro da Rotina de Validação por UG
        mstrSQL = mstrSQL & "             AND SCC.cdNivelContabil LIKE '6.3.2.1%' "
        mstrSQL = mstrSQL & "             AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
        ' Filters only on the month number, with no year condition on dtMovimento.
        mstrSQL = mstrSQL & "             AND MONTH(SCC.dtMovimento) <= " & CStr(glfMesRegra) 'Filtro da Rotina de Validação por Mês
        ' HAVING without GROUP BY treats the whole set as one group; a zero total yields no row,
        ' and the scalar becomes NULL.
        mstrSQL = mstrSQL & "          Having Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
        mstrSQL = mstrSQL & "          ) AS 'vlSaldoConta'"
        mstrSQL = mstrSQL & "    FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
        mstrSQL = mstrSQL & "    WHERE SER.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")" 'Filtro da Rotina de Validação por UG
        mstrSQL = mstrSQL & "    ) AS Saldo"
        ' Grouping by the two computed values lets the outer SUM give one Diferenca per pair; the
        ' inner aggregate has no GROUP BY, so a single row is expected.
        mstrSQL = mstrSQL & " GROUP BY Saldo.vlProcessadoAPagar, Saldo.vlSaldoConta"

        ' Same success convention as in VCP03: only a False return proceeds.
        If Not supCreateRecordset(mstrSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, ADO_READONLY, glbPlataforma, rs) Then

            If Not rs.EOF Then
                ' Exact equality: a difference of 0.01 already fails the check.
                mblnValidador = rs("diferenca").Value = 0
            End If

            ' Both branches return the same value; the container only controls whether the detail
            ' grids are built.
            If parContainer Is Nothing Then
                funValidateRestosProcessadosAPagar = mblnValidador
            Else
                funValidateRestosProcessadosAPagar = mblnValidador

                ' The breakdown grids are built only for a failing check, so a passing check
                ' leaves the container untouched.
                If Not mblnValidador Then

                    'Titulo do Primeiro SqlGrid
                    mstrTitulo = "Inconsistências encontradas para os Empenhos de Restos Processados A Pagar:"
                    'Executa a SQl e monta o SQlGrid
                    parContainer = PreencheContainerExportacao(mstrTitulo, mstrSQL, parContainer, Nothing)

                    '----------------------------------------------------------------------------------------------------------------------

                    'Titulo do Segundo SqlGrid
                    mstrTitulo = "Diferença de Saldos por Unidade Gestora:"
                    mstrSQL = ""
                    mstrSQL = mstrSQL & " SELECT"
                    ' DISTINCT with the padded code plus description gives labels like '0012 -
                    ' <unit name>', one per unit.
                    mstrSQL = mstrSQL & "     DISTINCT RIGHT('0000' + CAST(Saldo.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + Saldo.dsUnidadeGestora AS 'UG'"
                    mstrSQL = mstrSQL & "    ,COALESCE(Saldo.vlProcessadoAPagar,0) AS 'Saldo RP A PAGAR'"
                    mstrSQL = mstrSQL & "    ,COALESCE(Saldo.vlSaldoConta,0) AS 'Saldo Conta 6.3.2.1 (RP PROCESSADOS A PAGAR)'"
                    mstrSQL = mstrSQL & "    ,SUM(COALESCE(Saldo.vlProcessadoAPagar,0)-COALESCE(Saldo.vlSaldoConta,0)) As 'Diferenca'"
                    mstrSQL = mstrSQL & " FROM"
                    mstrSQL = mstrSQL & " ("
                    mstrSQL = mstrSQL & " SELECT"
                    mstrSQL = mstrSQL & "     UG.cdUnidadeGestora"
                    mstrSQL = mstrSQL & "    ,UG.dsUnidadeGestora"
                    mstrSQL = mstrSQL & "    ,("
                    ' Unlike the first query, the processed filter sits in the WHERE clause, and
                    ' the sum is correlated to each unit from the UnidadeGestora table.
                    mstrSQL = mstrSQL & "       SELECT SUM(SER.vlLiquidadoMenosEstorno - SER.vlPagoMenosEstorno) AS 'vlProcessadoAPagar'"
                    mstrSQL = mstrSQL & "         FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                    mstrSQL = mstrSQL & "        WHERE SER.cdUnidadeGestora = UG.cdUnidadeGestora AND SER.inProcessado = -1"
                    mstrSQL = mstrSQL & "     ) AS vlProcessadoAPagar"
                    mstrSQL = mstrSQL & "    ,("
                    mstrSQL = mstrSQL & "       SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                    mstrSQL = mstrSQL & "         FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                    mstrSQL = mstrSQL & "        WHERE SCC.cdUnidadeGestora = UG.cdUnidadeGestora"
                    mstrSQL = mstrSQL & "          AND SCC.cdNivelContabil LIKE '6.3.2.1%' "
                    mstrSQL = mstrSQL & "          AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                    mstrSQL = mstrSQL & "          AND MONTH(SCC.dtMovimento) <= " & CStr(glfMesRegra)
                    ' Grouping by unit inside a correlated subquery still yields at most one row,
                    ' and the HAVING removes units whose account nets to zero, so these show NULL
                    ' and then 0.
                    mstrSQL = mstrSQL & "       GROUP BY scc.cdUnidadeGestora"
                    mstrSQL = mstrSQL & "       HAVING Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                    mstrSQL = mstrSQL & "       ) AS vlSaldoConta"
                    mstrSQL = mstrSQL & " FROM UnidadeGestora UG"
                    ' Driving from UnidadeGestora lists a unit even when it has no empenho or
                    ' account rows, as long as its difference is nonzero.
                    mstrSQL = mstrSQL & " WHERE UG.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                    mstrSQL = mstrSQL & " ) AS Saldo"
                    mstrSQL = mstrSQL & " GROUP BY Saldo.cdUnidadeGestora"
                    mstrSQL = mstrSQL & "         ,Saldo.vlProcessadoAPagar"
                    mstrSQL = mstrSQL & "         ,Saldo.vlSaldoConta"
                    mstrSQL = mstrSQL & "         ,Saldo.dsUnidadeGestora"
                    ' Keeps only units whose own difference is nonzero, so balanced units do not
                    ' appear in the grid.
                    mstrSQL = mstrSQL & " HAVING SUM(COALESCE(Saldo.vlProcessadoAPagar,0)-COALESCE(Saldo.vlSaldoConta,0)) <> 0"
                    'Executa a SQl e monta o SQlGrid
                    parContainer = PreencheContainerExportacao(mstrTitulo, mstrSQL, parContainer, Nothing)

                    '----------------------------------------------------------------------------------------------------------------

                    'Titulo do Terceiro SqlGrid
                    mstrTitulo = "Movimentos que movimentaram indevidamente a Conta Contábil 6.3.2.1 (RP PROCESSADOS A PAGAR):"
                    mstrSQL = ""
                    mstrSQL = mstrSQL & " SELECT"
                    mstrSQL = mstrSQL & "       DISTINCT RIGHT('0000' + CAST(SCC.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG,"
                    mstrSQL = mstrSQL & "        SCC.nrSequencia AS 'Nr. do Lançamento',"
                    mstrSQL = mstrSQL & "        SCC.dtMovimento AS 'Data do Movimento',"
                    mstrSQL = mstrSQL & "        SCC.vlMovimento AS 'Valor',"
                    mstrSQL = mstrSQL & "        HP.dsHistoricoRelato AS 'Histórico'"
                    mstrSQL = mstrSQL & "   FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                    ' MPAI is the movement that generated the balance row, matched on unit and
                    ' nrSequenciaSistema, and supplies the standard history text.
                    mstrSQL = mstrSQL & "   JOIN MOVIMENTO MPAI"
                    mstrSQL = mstrSQL & "     ON MPAI.cdUnidadeGestora = SCC.cdUnidadeGestora"
                    mstrSQL = mstrSQL & "    AND MPAI.nrSequencia = SCC.nrSequenciaSistema"
                    mstrSQL = mstrSQL & "   JOIN QueryHistoricoPadrao HP"
                    mstrSQL = mstrSQL & "     ON HP.cdHistoricoPadrao = MPAI.cdHistoricoPadrao"
                    mstrSQL = mstrSQL & "   JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = SCC.cdUnidadeGestora"
                    mstrSQL = mstrSQL & "  WHERE SCC.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                    ' The fact codes are spliced in as numbers; only rows whose idFatoContabil is
                    ' none of these six are listed.
                    mstrSQL = mstrSQL & "    AND SCC.idFatoContabil NOT IN ( " & CStr(9) & "," & CStr(10) & "," & CStr(13) & "," & CStr(14) & "," & CStr(133) & "," & CStr(134) & " ) "
                    mstrSQL = mstrSQL & "    AND SCC.cdNivelContabil LIKE '6.3.2.1%' "
                    mstrSQL = mstrSQL & "    AND MONTH(SCC.dtMovimento) <= " & CStr(glfMesRegra) 'Filtro da Rotina de Validação por Mês
                    ' The three conditions in these parentheses are ANDed, so a row is listed only
                    ' if it is not flagged 'M', is not dated 31 December of the fiscal year, and
                    ' is not fact 137.
                    mstrSQL = mstrSQL & "    AND (SCC.idBcteFinanceiro <> 'M' "
                    mstrSQL = mstrSQL & "    AND SCC.dtMovimento <> " & funSQLAjustaData("31/12/" & CStr(glbExercicio))
                    mstrSQL = mstrSQL & "    AND SCC.idFatoContabil NOT IN ( " & CStr(137) & " ))"
                    ' Orders by the unit label, then the entry number, then the movement date.
                    mstrSQL = mstrSQL & " ORDER BY 1,2,3"
                    'Executa a SQl e monta o SQlGrid
                    parContainer = PreencheContainerExportacao(mstrTitulo, mstrSQL, parContainer, Nothing)

                    '-----------------------------------------------------------------------------------------------------------------

                    'Titulo do Quarto SqlGrid
                    mstrTitulo = "Empenhos que não movimentaram a Conta Contábil 6.3.2.1 (RP PROCESSADOS A PAGAR):"
                    mstrSQL = ""
                    mstrSQL = mstrSQL & " SELECT"
                    mstrSQL = mstrSQL & "    DISTINCT RIGHT('0000' + CAST(MPAI.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG,"
                    mstrSQL = mstrSQL & "     MPAI.nrSequencia AS 'Nr. do Lançamento',"
                    mstrSQL = mstrSQL & "     MPAI.dtMovimento AS 'Data do Movimento',"
                    mstrSQL = mstrSQL & "     MPAI.vlMovimento AS 'Valor do Movimento',"
                    ' Builds a label such as '<number>/<year>' from the empenho number and its
                    ' issue year.
                    mstrSQL = mstrSQL & "     MPAI.nrEmpenho + '/' + CAST(MPAI.dtAnoEmissao AS VARCHAR) AS 'Empenho/Ano do Empenho',"
                    mstrSQL = mstrSQL & "     EMPENHO.dtEmissaoEmpenho 'Data de Emissão',"
                    mstrSQL = mstrSQL & "     MPAI.nrsequenciasubempenho AS 'SubEmpenho',"
                    mstrSQL = mstrSQL & "     HP.dsHistoricoRelato AS 'Histórico'"
                    mstrSQL = mstrSQL & "   FROM MOVIMENTO MPAI"
                    mstrSQL = mstrSQL & "   JOIN EMPENHO"
                    mstrSQL = mstrSQL & "    ON EMPENHO.cdUnidadeGestora = MPAI.cdUnidadeGestora AND EMPENHO.dtAnoEmissao = MPAI.dtAnoEmissao AND EMPENHO.nrEmpenho = MPAI.nrEmpenho"
                    mstrSQL = mstrSQL & "   JOIN QueryHistoricoPadrao HP"
                    mstrSQL = mstrSQL & "     ON HP.cdHistoricoPadrao = MPAI.cdHistoricoPadrao"
                    mstrSQL = mstrSQL & "   JOIN UnidadeGestora"
                    mstrSQL = mstrSQL & "     ON UNIDADEGESTORA.cdUnidadeGestora = MPAI.cdUnidadeGestora"
                    mstrSQL = mstrSQL & "  WHERE MPAI.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                    ' Only movements with fact codes 9, 10, 13 or 14 are candidates, and movement
                    ' types 464 and 465 are excluded here.
                    mstrSQL = mstrSQL & "    AND MPAI.idFatoContabil IN ( " & CStr(9) & "," & CStr(10) & "," & CStr(13) & "," & CStr(14) & " ) "
                    mstrSQL = mstrSQL & "    AND MPAI.cdTipoMovimento NOT IN (464,465)"
                    ' Restricts to empenhos issued before the fiscal year, which are the ones
                    ' carried over as restos.
                    mstrSQL = mstrSQL & "    AND MPAI.dtAnoEmissao < " & CStr(glbExercicio)
                    mstrSQL = mstrSQL & "    AND MPAI.inProcessado = -1"
                    mstrSQL = mstrSQL & "    AND MPAI.vlMovimento > 0"
                    mstrSQL = mstrSQL & "    AND NOT EXISTS (SELECT TOP 1 1"
                    mstrSQL = mstrSQL & "                      FROM DATAVIEW_SALDO_CONTA_CONTABIL M"
                    mstrSQL = mstrSQL & "                     WHERE M.cdUnidadeGestora = MPAI.cdUnidadeGestora"
                    mstrSQL = mstrSQL & "                       AND M.nrSequenciaSistema = MPAI.nrSequencia"
                    mstrSQL = mstrSQL & "                       AND M.cdTipoMovimento in (464,465)"
                    mstrSQL = mstrSQL & "                       AND M.cdNivelContabil LIKE '6.3.2.1%')"
                    mstrSQL = mstrSQL & " ORDER BY 1,2,3"
                    'Executa a SQl e monta o SQlGrid
                    parContainer = PreencheContainerExportacao(mstrTitulo, mstrSQL, parContainer, Nothing)

                    '------------------------------------------------------------------------------------------------------------------------

                    ' 43839: Ajustes de RP Processados Implantado em Exercícios Posteriores
                    If glfUsaContaCorrente Then
                        ' cont is a separate container used only to scan the per-unit grid, so its
                        ' rows never reach parContainer.
                        Dim cont As New clsContainer()
                        ' Reset so that only units found in this pass feed the per-empenho query.
                        mstrResultadoUG = ""
                        'Titulo do Quinto SqlGrid
                        mstrTitulo = "Total Implantação de Saldos:"
                        mstrSQL = ""
                        mstrSQL = mstrSQL & " SELECT"
                        mstrSQL = mstrSQL & "    '' AS ' - '"
                        mstrSQL = mstrSQL & "    ,COALESCE(SaldoImplantacao.vlProcessadoAPagar,0) AS 'Saldo Inicial RP A Pagar'"
                        mstrSQL = mstrSQL & "    ,COALESCE(SaldoImplantacao.vlSaldoImplantacao,0) AS 'Saldo de Implantação'"
                        mstrSQL = mstrSQL & "    ,SUM(COALESCE(SaldoImplantacao.vlProcessadoAPagar,0)-COALESCE(SaldoImplantacao.vlSaldoImplantacao,0)) AS 'Diferenca'"
                        mstrSQL = mstrSQL & " FROM"
                        mstrSQL = mstrSQL & " ("
                        mstrSQL = mstrSQL & " SELECT SUM(CASE"
                        ' Compares the restos balance from years before the fiscal year with the
                        ' opening-balance rows of the account.
                        mstrSQL = mstrSQL & "          WHEN SER.dtAnoMovimento < " & CStr(glbExercicio)
                        mstrSQL = mstrSQL & "               AND SER.inProcessado = -1"
                        ' This formula also subtracts the processed cancellations, which the
                        ' earlier grids do not.
                        mstrSQL = mstrSQL & "             THEN (SER.vlLiquidadoMenosEstorno - SER.vlCancelamentoProcessadoMenosEstorno - SER.vlPagoMenosEstorno)"
                        mstrSQL = mstrSQL & "          ELSE 0"
                        mstrSQL = mstrSQL & "          END) AS 'vlProcessadoAPagar'"
                        mstrSQL = mstrSQL & "    ,("
                        mstrSQL = mstrSQL & "       SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                        mstrSQL = mstrSQL & "         FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                        mstrSQL = mstrSQL & "        WHERE SCC.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                        ' dtMesMovimento = 0 selects the opening-balance (implantation) rows
                        ' instead of monthly movements.
                        mstrSQL = mstrSQL & "          AND (SCC.dtMesMovimento = 0)"
                        mstrSQL = mstrSQL & "          AND SCC.cdNivelContabil LIKE '6.3.2.1%'"
                        mstrSQL = mstrSQL & "          AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                        ' As before, a zero net opening balance gives NULL, which the outer
                        ' COALESCE turns into 0.
                        mstrSQL = mstrSQL & "       Having Sum(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                        mstrSQL = mstrSQL & "       ) AS 'vlSaldoImplantacao'"
                        mstrSQL = mstrSQL & " FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                        mstrSQL = mstrSQL & " WHERE SER.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                        mstrSQL = mstrSQL & " ) AS SaldoImplantacao"
                        mstrSQL = mstrSQL & " GROUP BY SaldoImplantacao.vlProcessadoAPagar"
                        mstrSQL = mstrSQL & "         ,SaldoImplantacao.vlSaldoImplantacao"
                        'Executa a SQl e monta o SQlGrid
                        parContainer = PreencheContainerExportacao(mstrTitulo, mstrSQL, parContainer, Nothing)
                        '--------------------------------------------------
                        'Titulo do Quinto SqlGrid
                        mstrTitulo = "Total Implantação de Saldos por Unidade Gestora:"
                        mstrSQL = ""
                        ' Same per-unit layout as the second grid, applied to the opening
                        ' balances, so each UG label begins with the four-digit code read later.
                        mstrSQL = mstrSQL & " SELECT DISTINCT RIGHT('0000' + CAST(Saldo.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + Saldo.dsUnidadeGestora AS 'UG'"
                        mstrSQL = mstrSQL & "    ,COALESCE(Saldo.vlSaldoRestos, 0) AS 'Saldo Inicial RP A Pagar'"
                        mstrSQL = mstrSQL & "    ,COALESCE(Saldo.vlSaldoConta, 0) AS 'Saldo de Implantação'"
                        mstrSQL = mstrSQL & "    ,SUM(COALESCE(Saldo.vlSaldoRestos, 0) - COALESCE(Saldo.vlSaldoConta, 0)) AS 'Diferenca'"
                        mstrSQL = mstrSQL & " FROM ("
                        mstrSQL = mstrSQL & "    SELECT UG.cdUnidadeGestora"
                        mstrSQL = mstrSQL & "       ,UG.dsUnidadeGestora"
                        mstrSQL = mstrSQL & "       ,("
                        mstrSQL = mstrSQL & "          SELECT SUM(SER.vlLiquidadoMenosEstorno - vlCancelamentoProcessadoMenosEstorno - SER.vlPagoMenosEstorno)"
                        mstrSQL = mstrSQL & "            FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                        mstrSQL = mstrSQL & "           WHERE SER.cdUnidadeGestora = UG.cdUnidadeGestora"
                        ' Only restos from years before the fiscal year take part, matching the
                        ' total grid above.
                        mstrSQL = mstrSQL & "             AND SER.dtAnoMovimento < " & CStr(glbExercicio)
                        mstrSQL = mstrSQL & "             AND SER.inProcessado = - 1"
                        mstrSQL = mstrSQL & "          ) AS 'vlSaldoRestos'"
                        mstrSQL = mstrSQL & "       ,("
                        mstrSQL = mstrSQL & "          SELECT SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) AS vlSaldo"
                        mstrSQL = mstrSQL & "            FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                        mstrSQL = mstrSQL & "           WHERE SCC.cdUnidadeGestora = UG.cdUnidadeGestora"
                        mstrSQL = mstrSQL & "             AND (SCC.dtMesMovimento = 0)"
                        mstrSQL = mstrSQL & "             AND SCC.cdNivelContabil LIKE '6.3.2.1%'"
                        mstrSQL = mstrSQL & "             AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                        mstrSQL = mstrSQL & "          Having SUM(SCC.vlCreditoLiquido - SCC.vlDebitoLiquido) <> 0"
                        mstrSQL = mstrSQL & "          ) AS 'vlSaldoConta'"
                        mstrSQL = mstrSQL & "    FROM UnidadeGestora UG"
                        mstrSQL = mstrSQL & "    WHERE UG.cdUnidadeGestora IN (" & CStr(glfcdUnidadeGestora) & ")"
                        mstrSQL = mstrSQL & "    ) AS Saldo"
                        mstrSQL = mstrSQL & " GROUP BY Saldo.cdUnidadeGestora"
                        mstrSQL = mstrSQL & "         ,Saldo.vlSaldoRestos"
                        mstrSQL = mstrSQL & "         ,Saldo.vlSaldoConta"
                        mstrSQL = mstrSQL & "         ,Saldo.dsUnidadeGestora"
                        ' Keeps only units whose opening difference is nonzero, so every row read
                        ' below is a unit to investigate.
                        mstrSQL = mstrSQL & " Having SUM(COALESCE(Saldo.vlSaldoRestos, 0) - COALESCE(Saldo.vlSaldoConta, 0)) <> 0"
                        'Executa a SQl e monta o SQlGrid
                        If supCreateRecordset(mstrSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, ADO_READONLY, glbPlataforma, rs) Then GoTo Cleanup
                        ' The grid is added with its own query run; rs is kept only to find the
                        ' failing units.
                        parContainer = PreencheContainerExportacao(mstrTitulo, mstrSQL, parContainer, Nothing)

                        If Not rs.EOF Then
                            ' Copies the rows into cont so they can be walked with
                            ' MoveFirst/MoveNext and read by column name.
                            cont.LoadFromRecordset(rs, False)
                            cont.MoveFirst()
                            While Not cont.EOF
                                ' The integer value is used as the condition, so any nonzero
                                ' integer selects the unit.
                                If cont.FieldByName("Diferenca").AsInteger Then
                                    If mstrResultadoUG <> "" Then mstrResultadoUG = mstrResultadoUG & ","
                                    ' Left(...,4) takes the padded code from a label such as '0012
                                    ' - <unit name>', giving '0012'. Codes are joined with commas,
                                    ' e.g. '0012,0034'.
                                    mstrResultadoUG = mstrResultadoUG & Left(cont.FieldByName("UG").AsString, 4)
                                End If
                                cont.MoveNext()
                            End While
                        End If

                        ' The per-empenho grid is built only when at least one unit was collected;
                        ' an empty list would leave IN () with nothing in it.
                        If mstrResultadoUG <> "" Then
                            'Titulo do Quinto SqlGrid
                            mstrTitulo = "Diferenças na Implantação de Saldo por Empenho"
                            mstrSQL = ""
                            ' One row per empenho whose opening restos value differs from its
                            ' share of the account's opening balance.
                            mstrSQL = mstrSQL & " SELECT DISTINCT RIGHT('0000' + CAST(T.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + dsUnidadeGestora AS UG"
                            mstrSQL = mstrSQL & "    ,CAST(T.nrEmpenho AS VARCHAR) + '/' + CAST(T.dtAnoEmissao AS VARCHAR) AS 'Empenho/Ano do Empenho'"
                            mstrSQL = mstrSQL & "    ,T.vlSaldoImplantacaoProcessadoAPagar AS 'Valor Empenho'"
                            mstrSQL = mstrSQL & "    ,T.vlSaldoImplantacaoConta AS 'Valor de Implantação Conta'"
                            mstrSQL = mstrSQL & " FROM ("
                            mstrSQL = mstrSQL & "    SELECT SER.nrEmpenho"
                            mstrSQL = mstrSQL & "       ,SER.dtAnoEmissao"
                            mstrSQL = mstrSQL & "       ,SER.cdUnidadeGestora"
                            mstrSQL = mstrSQL & "       ,SUM(CASE"
                            ' The per-empenho value uses the same prior-year, processed-only
                            ' formula as the unit totals.
                            mstrSQL = mstrSQL & "             WHEN ser.dtAnoMovimento < " & CStr(glbExercicio)
                            mstrSQL = mstrSQL & "                AND SER.inProcessado = - 1"
                            mstrSQL = mstrSQL & "                THEN (SER.vlLiquidadoMenosEstorno - vlCancelamentoProcessadoMenosEstorno - SER.vlPagoMenosEstorno)"
                            mstrSQL = mstrSQL & "             ELSE 0"
                            mstrSQL = mstrSQL & "             END) AS 'vlSaldoImplantacaoProcessadoAPagar'"
                            mstrSQL = mstrSQL & "       ,("
                            mstrSQL = mstrSQL & "          SELECT SUM(SLD.vlSaldo)"
                            mstrSQL = mstrSQL & "          FROM ("
                            ' MovimentoCC_TCE rows are signed: type 'C' counts as positive and any
                            ' other type as negative; COALESCE makes an empenho with no rows 0.
                            mstrSQL = mstrSQL & "             SELECT COALESCE(SUM(CASE"
                            mstrSQL = mstrSQL & "                         WHEN MCC.idTipoValor = 'C'"
                            mstrSQL = mstrSQL & "                            THEN MCC.vlMovimento"
                            mstrSQL = mstrSQL & "                         ELSE MCC.vlMovimento * - 1"
                            mstrSQL = mstrSQL & "                         END), 0) AS vlSaldo"
                            mstrSQL = mstrSQL & "               FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
                            mstrSQL = mstrSQL & "                JOIN MovimentoCC_TCE MCC ON MCC.cdUnidadeGestora = SCC.cdUnidadeGestora"
                            mstrSQL = mstrSQL & "                                        AND MCC.nrSequencia = SCC.nrSequencia"
                            ' Ties the account movements to the empenho of the outer row by issue
                            ' year and number, so the sum is per empenho.
                            mstrSQL = mstrSQL & "                                        AND MCC.dtAnoEmissao = SER.dtAnoEmissao"
                            mstrSQL = mstrSQL & "                                        AND MCC.nrEmpenho = SER.nrEmpenho"
                            mstrSQL = mstrSQL & "              WHERE SCC.cdUnidadeGestora = ser.cdUnidadeGestora"
                            mstrSQL = mstrSQL & "                AND SCC.dtMesMovimento = 0"
                            mstrSQL = mstrSQL & "                AND ("
                            mstrSQL = mstrSQL & "                    SCC.cdNivelContabil LIKE '6.3.2.1%'"
                            mstrSQL = mstrSQL & "                   )"
                            mstrSQL = mstrSQL & "                AND (SCC.vlCreditoLiquido <> 0 OR SCC.vlDebitoLiquido <> 0)"
                            mstrSQL = mstrSQL & "             ) SLD"
                            mstrSQL = mstrSQL & "          ) AS 'vlSaldoImplantacaoConta'"
                            mstrSQL = mstrSQL & "    FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER"
                            ' mstrResultadoUG goes in without quotes, so '0012' is read as the
                            ' number 12 in the IN list.
                            mstrSQL = mstrSQL & "    WHERE ser.cdUnidadeGestora IN (" & mstrResultadoUG & ")"
                            mstrSQL = mstrSQL & "    GROUP BY ser.nrEmpenho"
                            mstrSQL = mstrSQL & "            ,ser.dtAnoEmissao"
                            mstrSQL = mstrSQL & "            ,ser.cdUnidadeGestora"
                            mstrSQL = mstrSQL & "    ) T"
                            mstrSQL = mstrSQL & " INNER JOIN UNIDADEGESTORA ON UNIDADEGESTORA.cdUnidadeGestora = T.cdUnidadeGestora"
                            ' Rows where the two values match are dropped; a NULL on either side
                            ' also drops the row, since <> against NULL is not true.
                            mstrSQL = mstrSQL & " WHERE T.vlSaldoImplantacaoProcessadoAPagar <> T.vlSaldoImplantacaoConta"
                            mstrSQL = mstrSQL & " ORDER BY 1,2"
                            'Executa a SQl e monta o SQlGrid
                            parContainer = PreencheContainerExportacao(mstrTitulo, mstrSQL, parContainer, Nothing)
                        End If
                        ' Releases the scan container once the per-empenho grid is done.
                        cont = Nothing
                    End If
                End If
            End If
            ' Closes whichever recordset rs holds at this point: the first query's, or the
            ' per-unit one if the opening-balance branch ran.
            rs.Close()

            Exit Function

        End If

' Reached on a runtime error or a failed recordset open, including the reversed check in the
' opening-balance branch.
Cleanup:
        ' Shows the translated error; the function returns the Boolean default False, so an error
        ' reads the same as a failed check.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

    End Function

#End Region

End Class
