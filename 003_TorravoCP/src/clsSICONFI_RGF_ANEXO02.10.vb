' Computes cumulative period values and an opening balance for the report row passed in parTabela.
' It builds one SQL statement, runs it through supCreateRecordset and folds the rows read from the
' global glbSnapShot back into the ByRef argument. Rows flagged RpNaoProcessado union current-year
' expense movements with commitments from earlier years. For those older commitments, the
' liquidated and canceled amounts at each cutoff month come from correlated subqueries built by
' funMontaLiquidadoAnulado. Other rows read debit and credit balances from two account-balance
' sources that share one WHERE clause. The globals glfCdUG, glfUGRPPS, glbExercicio,
' glfImprimeSemestral and glbUsaAudesp shape the query and must be set before the call.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RGF_ANEXO02

    ''' <summary>
    ''' Each returned row is added to or subtracted from parTabela according to Operacao. Valores(1)
    ''' to Valores(3) are zeroed first, but SaldoAnterior is not, so it keeps whatever the caller
    ''' stored and accumulates over repeated calls on the same row.
    ''' </summary>
    Private Sub SubBuscarValorContaContabil(ByRef parTabela As typNivelContasContabeis)
        'Este procedimento retorna a soma do valor da conta contábil no mês de referência e dá retorno no saldo acumulado

        Dim lsSqlContaContabilOLD As String
        ' Only the non-RpNaoProcessado branch fills the Novo, RPPS and RPPSUNIFICADO strings. The
        ' finished statement always ends up in lsSqlContaContabilOLD, so the single execution
        ' below serves both branches.
        Dim lsSqlContaContabilNovo As String
        Dim lsSqlContaContabilRPPS As String
        Dim lsSqlContaContabilRPPSUNIFICADO As String

        ' The empty start matters for lsSqlContaContabilRPPSUNIFICADO, which is built by appending
        ' to itself.
        lsSqlContaContabilOLD = ""
        lsSqlContaContabilNovo = ""
        lsSqlContaContabilRPPS = ""
        lsSqlContaContabilRPPSUNIFICADO = ""

        ' Only indices 1 to 3 are reset, so a query that fails to open leaves the three values at
        ' zero rather than at figures from an earlier call.
        parTabela.Valores(1) = 0
        parTabela.Valores(2) = 0
        parTabela.Valores(3) = 0

        ' This branch never reads cdContaContabil, cdGrupoAssunto, FiltroSQL or idNatureza; only
        ' the unit filters and Operacao affect its result.
        If parTabela.RpNaoProcessado Then
            ' The outer SELECT sums both UNION ALL parts, so the recordset normally holds a single
            ' row. SUM over no rows yields NULL, which the read loop turns into zero.
            lsSqlContaContabilOLD = "SELECT "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "     Sum (valor1)        AS valor1"
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "   , Sum (valor2)        AS valor2"
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "   , Sum (valor3)        AS valor3"
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "   , Sum (saldocontabil) AS saldocontabil"
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & " FROM ("
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & " select"
            ' The first part reads current-year expense figures grouped by month. IIF keeps a
            ' month's net amount only when that month is at or before the cutoff, and the outer
            ' SUM adds those months, making each value cumulative. Example, quarterly with
            ' glbUsaAudesp false: a month-6 row counts in valor2 (cutoff 8) and valor3 (cutoff 12)
            ' but not in valor1 (cutoff 4).
            If glfImprimeSemestral Then
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & " IIF( month(dtmovimento) <= 6, Sum (vlempenhadoliquido - vlliquidadomenosestorno), 0)  as valor1,"
                ' In the semester layout valor1 covers months up to 6, valor2 covers the whole
                ' year, and valor3 is fixed at 0. The year-end cutoff is 14 when glbUsaAudesp is
                ' set, which includes months 13 and 14, and 12 otherwise.
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & " IIF( month(dtmovimento) <= " & If(glbUsaAudesp, 14, 12) & ",Sum (vlempenhadoliquido - vlliquidadomenosestorno), 0)  as valor2,"
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & " 0  as valor3,"
            Else
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & " IIF( month(dtmovimento) <= 4, Sum (vlempenhadoliquido - vlliquidadomenosestorno), 0)  as valor1,"
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & " IIF( month(dtmovimento) <= 8, Sum (vlempenhadoliquido - vlliquidadomenosestorno), 0)  as valor2,"
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & " IIF( month(dtmovimento) <= " & If(glbUsaAudesp, 14, 12) & ",Sum (vlempenhadoliquido - vlliquidadomenosestorno), 0)  as valor3,"
            End If

            ' Current-year movements contribute nothing to saldocontabil; that column is filled
            ' only by the prior-year part after the UNION ALL.
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & " 0 as saldocontabil"
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & " from dataview_saldo_despesa"
            ' The 1 = 1 condition lets every optional filter below start with AND.
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & " Where 1 = 1"


            ' Any glfCdUG other than 9999 limits the query to that unit. With 9999, the units in
            ' glfUGRPPS are excluded, unless InInt(0, glfUGRPPS) is true or the row sets
            ' UsarUGRPPS; in those cases no unit filter is added.
            If Val(glfCdUG) <> 9999 Then
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & " AND cdUnidadeGestora = " & Val(glfCdUG)
            ElseIf Not InInt(0, glfUGRPPS) And Not parTabela.UsarUGRPPS Then
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & " AND cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
            End If
            ' Grouping by month gives each group a single month(dtmovimento) value for the IIF
            ' tests above to compare.
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & " group by month(dtmovimento)"

            ' UNION ALL keeps duplicate rows, so two parts with equal totals are both summed
            ' rather than collapsed into one.
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & " Union All"
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & " SELECT "

            ' The second part covers commitments issued in earlier years. The open amount at a
            ' cutoff is committed minus canceled up to the cutoff, minus vlliquidado less the
            ' liquidations recorded after the cutoff. Example: vlempenhado 1000, anulado1Quad 100,
            ' vlliquidado 600 and liquidado1Quad 200 give 1000 - 100 - (600 - 200) = 500 for
            ' valor1.
            If glfImprimeSemestral Then
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & "          Sum(vlempenhado - COALESCE(anulado1Sem,0) - (COALESCE(vlliquidado,0) - COALESCE(liquidado1Sem,0)))                                                        AS valor1 "
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & "        , Sum(vlempenhado - COALESCE(anulado3Quad,0) - (COALESCE(vlliquidado,0) - COALESCE(liquidado3Quad,0)))                                                      AS valor2 "
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & "        , 0 AS valor3 "
            Else
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & "          Sum(vlempenhado - COALESCE(anulado1Quad,0) - (COALESCE(vlliquidado,0) - COALESCE(liquidado1Quad,0)))                                                        AS valor1 "
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & "        , Sum(vlempenhado - COALESCE(anulado2Quad,0) - (COALESCE(vlliquidado,0) - COALESCE(liquidado2Quad,0)))                                                      AS valor2 "
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & "        , Sum(vlempenhado - COALESCE(anulado3Quad,0) - (COALESCE(vlliquidado,0) - COALESCE(liquidado3Quad,0)))                                                      AS valor3 "
            End If
            ' saldocontabil uses the unsuffixed columns from funMontaLiquidadoAnulado(1). Those
            ' count liquidations in any month from 1 on and cancellations in month 1 only.
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "        , Sum(vlempenhado - COALESCE(anulado,0) - (COALESCE(vlliquidado,0) - COALESCE(liquidado,0))) AS saldocontabil "
            ' The inner query returns one row per joined commitment, with the subquery columns
            ' appended below. Their aliases must match the names read by the SELECT above.
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & " FROM  (SELECT empenho.cdunidadegestora "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "               , empenho.nrempenho "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "               , empenho.dtanoemissao "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "               , vlempenhado "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "               , vlliquidado "
            ' Each call adds text that begins with a comma, so the select list stays valid after
            ' vlliquidado. The order of calls does not matter because columns are read by alias.
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & funMontaLiquidadoAnulado(1)
            If glfImprimeSemestral Then
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & funMontaLiquidadoAnulado(6)
                ' Both 12 and 14 map to the 3Quad suffix, which is why the semester valor2 above
                ' reads anulado3Quad and liquidado3Quad.
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & funMontaLiquidadoAnulado(If(glbUsaAudesp, 14, 12))
            Else
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & funMontaLiquidadoAnulado(4)
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & funMontaLiquidadoAnulado(8)
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & funMontaLiquidadoAnulado(If(glbUsaAudesp, 14, 12))
            End If
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "         FROM empenho, "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "              queryfornecedor, "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "              valoresempenho, "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "              unidadegestora "
            ' Only commitments issued before the year in glbExercicio are included; the value is
            ' concatenated into the SQL as a bare number.
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "        WHERE empenho.dtanoemissao < " & glbExercicio
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "          AND empenho.cdfornecedor = queryfornecedor.cdfornecedor "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "          AND valoresempenho.cdunidadegestora = empenho.cdunidadegestora "
            If Val(glfCdUG) <> 9999 Then
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & " AND valoresempenho.cdUnidadeGestora = " & Val(glfCdUG)
            ElseIf Not InInt(0, glfUGRPPS) And Not parTabela.UsarUGRPPS Then
                lsSqlContaContabilOLD = lsSqlContaContabilOLD & " AND valoresempenho.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
            End If
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "          AND valoresempenho.dtanoemissao = empenho.dtanoemissao "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "          AND valoresempenho.nrempenho = empenho.nrempenho "
            ' valoresempenho is restricted to sequence 0. The anulado subquery also matches on
            ' this sequence, while the liquidado subquery accepts any sequence of 0 or more.
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "          AND valoresempenho.nrsequenciasubempenho = 0 "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "          AND cdtipoempenho < 4 "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "          AND empenho.cdunidadegestora = unidadegestora.cdunidadegestora "
            ' Supplier rows are matched by the commitment's own unit only when that unit's
            ' idformacontabilizacao is 2; otherwise the supplier row stored under unit 0 is
            ' joined.
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "          AND queryfornecedor.cdunidadegestora = CASE "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "                                                     WHEN unidadegestora.idformacontabilizacao = 2 "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "                                                     THEN empenho.cdunidadegestora "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "                                                     ELSE 0 "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & "                                                  END) tab "
            lsSqlContaContabilOLD = lsSqlContaContabilOLD & " ) Tabela"
        Else
            ' The balance branch reads account balances. When idNatureza is 1, each value is
            ' debits minus credits; any other value uses credits minus debits, so the sign follows
            ' the account's nature.
            lsSqlContaContabilNovo = "SELECT "
            If parTabela.idNatureza = 1 Then
                ' Rows with dtMesMovimento 0 form the opening balance returned as SaldoContabil.
                ' The <= tests also include month 0, so each ValorN is the opening balance plus
                ' movements up to its cutoff. Example, quarterly with idNatureza 1: 500 at month 0
                ' and 200 at month 5 give SaldoContabil 500, Valor1 500, Valor2 700 and Valor3
                ' 700.
                lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento = 0, (SUM(vlDebito) - SUM(vlCredito)), 0) SaldoContabil,  "
                If glfImprimeSemestral Then
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento <= 6, (SUM(vlDebito) - SUM(vlCredito)), 0) Valor1,  "
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento <= " & If(glbUsaAudesp, 14, 12) & ", (SUM(vlDebito) - SUM(vlCredito)), 0) Valor2,  "
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " 0 as Valor3 "
                Else
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento <= 4, (SUM(vlDebito) - SUM(vlCredito)), 0) Valor1,  "
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento <= 8, (SUM(vlDebito) - SUM(vlCredito)), 0) Valor2,  "
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento <= " & If(glbUsaAudesp, 14, 12) & ", (SUM(vlDebito) - SUM(vlCredito)), 0) Valor3  "
                End If
            Else
                lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento = 0, (SUM(vlCredito) - SUM(vlDebito)), 0) SaldoContabil,  "
                If glfImprimeSemestral Then
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento <= 6, (SUM(vlCredito) - SUM(vlDebito)), 0) Valor1,  "
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento <= " & If(glbUsaAudesp, 14, 12) & ", (SUM(vlCredito) - SUM(vlDebito)), 0) Valor2,  "
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " 0 as Valor3 "
                Else
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento <= 4, (SUM(vlCredito) - SUM(vlDebito)), 0) Valor1,  "
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento <= 8, (SUM(vlCredito) - SUM(vlDebito)), 0) Valor2,  "
                    lsSqlContaContabilNovo = lsSqlContaContabilNovo & " IIF(dtMesMovimento <= " & If(glbUsaAudesp, 14, 12) & ", (SUM(vlCredito) - SUM(vlDebito)), 0) Valor3  "
                End If
            End If

            ' This has the same layout as the statement above but uses the net debit and credit
            ' columns. Both heads must produce the same four column names because they are joined
            ' by UNION ALL and summed by name.
            lsSqlContaContabilRPPS = "SELECT "
            If parTabela.idNatureza = 1 Then
                lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento = 0, (SUM(vldebitoliquido) - SUM(vlcreditoliquido)), 0) SaldoContabil,  "
                If glfImprimeSemestral Then
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento <= 6, (SUM(vldebitoliquido) - SUM(vlcreditoliquido)), 0) Valor1,  "
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento <= " & If(glbUsaAudesp, 14, 12) & ", (SUM(vldebitoliquido) - SUM(vlcreditoliquido)), 0) Valor2,  "
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " 0 as Valor3 "
                Else
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento <= 4, (SUM(vldebitoliquido) - SUM(vlcreditoliquido)), 0) Valor1,  "
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento <= 8, (SUM(vldebitoliquido) - SUM(vlcreditoliquido)), 0) Valor2,  "
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento <= " & If(glbUsaAudesp, 14, 12) & ", (SUM(vldebitoliquido) - SUM(vlcreditoliquido)), 0) Valor3  "
                End If
            Else
                lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento = 0, (SUM(vlcreditoliquido) - SUM(vldebitoliquido)), 0) SaldoContabil,  "
                If glfImprimeSemestral Then
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento <= 6, (SUM(vlcreditoliquido) - SUM(vldebitoliquido)), 0) Valor1,  "
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento <= " & If(glbUsaAudesp, 14, 12) & ", (SUM(vlcreditoliquido) - SUM(vldebitoliquido)), 0) Valor2,  "
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " 0 as Valor3 "
                Else
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento <= 4, (SUM(vlcreditoliquido) - SUM(vldebitoliquido)), 0) Valor1,  "
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento <= 8, (SUM(vlcreditoliquido) - SUM(vldebitoliquido)), 0) Valor2,  "
                    lsSqlContaContabilRPPS = lsSqlContaContabilRPPS & " IIF(dtMesMovimento <= " & If(glbUsaAudesp, 14, 12) & ", (SUM(vlcreditoliquido) - SUM(vldebitoliquido)), 0) Valor3  "
                End If
            End If

            'PARTE COMUM DAS DUAS QUERY ACIMA
            lsSqlContaContabilRPPSUNIFICADO = lsSqlContaContabilRPPSUNIFICADO & " WHERE SaldoContaContabil.cdContaContabil = QueryContaContabil.cdContaContabil "
            ' The shared WHERE text is used for both sources, so every column it names must exist
            ' under the aliases SaldoContaContabil and QueryContaContabil in both table pairs. A
            ' specific account takes precedence over a group; when both codes are zero or less,
            ' every joined account is summed.
            If parTabela.cdContaContabil > 0 Then
                lsSqlContaContabilRPPSUNIFICADO = lsSqlContaContabilRPPSUNIFICADO & " AND SaldoContaContabil.cdContaContabil = " & parTabela.cdContaContabil

            ElseIf parTabela.cdGrupoAssunto > 0 Then
                ' Group members are resolved by fugRetornaContasGrupo for the date derived from
                ' glbDtMovimento and inlined as an IN list.
                lsSqlContaContabilRPPSUNIFICADO = lsSqlContaContabilRPPSUNIFICADO & " and QueryContaContabil.cdContaContabil IN( " & fugRetornaContasGrupo(parTabela.cdGrupoAssunto, CDate6(glbDtMovimento)) & ")"
            End If

            ' When the row sets UsarUGRPPS and InInt(0, glfUGRPPS) is false, only the units in
            ' glfUGRPPS are read, regardless of glfCdUG.
            If Not InInt(0, glfUGRPPS) And parTabela.UsarUGRPPS Then
                lsSqlContaContabilRPPSUNIFICADO = lsSqlContaContabilRPPSUNIFICADO & " AND SaldoContaContabil.cdUnidadeGestora IN (" & glfUGRPPS & ") "
            Else
                If Val(glfCdUG) <> 9999 Then
                    lsSqlContaContabilRPPSUNIFICADO = lsSqlContaContabilRPPSUNIFICADO & " AND SaldoContaContabil.cdUnidadeGestora = " & Val(glfCdUG)
                    ' With a single unit selected, an account qualifies when its cdUGVinculada
                    ' equals that unit. It also qualifies when cdUGVinculada is 9999 and
                    ' QueryContaContabil.cdUnidadeGestora equals glbCdUgCriacao.
                    lsSqlContaContabilRPPSUNIFICADO = lsSqlContaContabilRPPSUNIFICADO & " AND (cdUGVinculada = " & Val(glfCdUG) & " OR (cdUGVinculada = 9999 "
                    lsSqlContaContabilRPPSUNIFICADO = lsSqlContaContabilRPPSUNIFICADO & " AND QueryContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
                ElseIf Not InInt(0, glfUGRPPS) And Not parTabela.UsarUGRPPS Then
                    ' With glfCdUG at 9999 and UsarUGRPPS off, the units in glfUGRPPS are excluded
                    ' instead of selected.
                    lsSqlContaContabilRPPSUNIFICADO = lsSqlContaContabilRPPSUNIFICADO & " AND SaldoContaContabil.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
                End If
            End If

            ' FiltroSQL is appended as written as one more AND condition; blank or whitespace-only
            ' text adds nothing.
            If Trim(parTabela.FiltroSQL) <> "" Then
                lsSqlContaContabilRPPSUNIFICADO = lsSqlContaContabilRPPSUNIFICADO & " AND " & parTabela.FiltroSQL
            End If

            ' Grouping by dtMesMovimento yields one row per month, so the IIF tests in both heads
            ' see a single month value.
            lsSqlContaContabilRPPSUNIFICADO = lsSqlContaContabilRPPSUNIFICADO & " GROUP BY dtMesMovimento"

            ' Both heads are wrapped in one SUM query so the result comes back as a single row.
            ' The net-column head reads DATAVIEW_SALDO_CONTA_CONTABIL, and the vlDebito/vlCredito
            ' head reads the RPPS tables.
            lsSqlContaContabilOLD = "SELECT SUM(Valor1) as Valor1, SUM(Valor2) as Valor2, SUM(Valor3) as Valor3, SUM(SaldoContabil) as SaldoContabil FROM (" & _
                                    lsSqlContaContabilRPPS & _
                                    " FROM DATAVIEW_SALDO_CONTA_CONTABIL SaldoContaContabil, dataview_conta_contabil_toda_situacao QueryContaContabil " & _
                                    lsSqlContaContabilRPPSUNIFICADO & _
                                    " UNION ALL " & _
                                    lsSqlContaContabilNovo & _
                                    " FROM RPPSSaldoContaContabil SaldoContaContabil, RPPSContaContabil QueryContaContabil " & _
                                    lsSqlContaContabilRPPSUNIFICADO & _
                                    ") SaldoConta "
        End If

        ' The rows are read afterwards from the global glbSnapShot. If opening fails, the method
        ' exits with Valores at zero and SaldoAnterior unchanged.
        If Not supCreateRecordset(lsSqlContaContabilOLD, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma) Then
            Exit Sub
        End If

        ' The outer SUM normally yields one row, but the loop accumulates over however many rows
        ' arrive.
        Do While Not glbSnapShot.EOF
            ' enuSomar adds each column; any other Operacao subtracts it, so Valores end up as the
            ' negated totals since they started at zero. IsNull turns the NULL that SUM gives when
            ' nothing matched into 0.
            If parTabela.Operacao = enuRegraOperacao.enuSomar Then
                parTabela.SaldoAnterior = parTabela.SaldoAnterior + If(IsNull(glbSnapShot("SaldoContabil").Value), 0, glbSnapShot("SaldoContabil").Value)
                parTabela.Valores(1) = parTabela.Valores(1) + If(IsNull(glbSnapShot("Valor1").Value), 0, glbSnapShot("Valor1").Value)
                parTabela.Valores(2) = parTabela.Valores(2) + If(IsNull(glbSnapShot("valor2").Value), 0, glbSnapShot("valor2").Value)
                parTabela.Valores(3) = parTabela.Valores(3) + If(IsNull(glbSnapShot("Valor3").Value), 0, glbSnapShot("Valor3").Value)
            Else
                parTabela.SaldoAnterior = parTabela.SaldoAnterior - If(IsNull(glbSnapShot("SaldoContabil").Value), 0, glbSnapShot("SaldoContabil").Value)
                parTabela.Valores(1) = parTabela.Valores(1) - If(IsNull(glbSnapShot("Valor1").Value), 0, glbSnapShot("Valor1").Value)
                parTabela.Valores(2) = parTabela.Valores(2) - If(IsNull(glbSnapShot("valor2").Value), 0, glbSnapShot("valor2").Value)
                parTabela.Valores(3) = parTabela.Valores(3) - If(IsNull(glbSnapShot("Valor3").Value), 0, glbSnapShot("Valor3").Value)
            End If
            glbSnapShot.MoveNext()
        Loop
        ' Closes the shared recordset after its last row has been consumed.
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Returns two select-list columns, each a correlated subquery on movimento for the current
    ''' valoresempenho row. They are named liquidado and anulado plus a suffix chosen from parMes.
    ''' The text only works inside a query that exposes valoresempenho.
    ''' </summary>
    Private Function funMontaLiquidadoAnulado(parMes As Int16) As String

        Dim lsMes As String

        lsMes = ""

        ' 4 gives 1Quad, 6 gives 1Sem, 8 gives 2Quad, and any value of 12 or more gives 3Quad.
        ' Other values, including 1, leave the suffix empty, producing the plain liquidado and
        ' anulado columns. Two calls that map to the same suffix in one query would repeat column
        ' names.
        If parMes = 4 Then
            lsMes = "1Quad"
        ElseIf parMes = 6 Then
            lsMes = "1Sem"
        ElseIf parMes = 8 Then
            lsMes = "2Quad"
        ElseIf parMes >= 12 Then
            lsMes = "3Quad"
        End If

        ' liquidado sums codes 440, 442 and 443 minus 441 and 444 for months after parMes; for
        ' parMes 1 the test becomes >= 1, covering every month. anulado sums code 433 minus 434
        ' for months up to parMes. Only movimento rows with idempenho 1 count. Example, parMes 4:
        ' 300 under code 440 in month 6 lands in liquidado1Quad, and 50 under code 433 in month 3
        ' lands in anulado1Quad.
        funMontaLiquidadoAnulado = "" & _
                                    "                         , (SELECT Sum (CASE " & _
                                    "                                WHEN (cdtipomovimento = 440 " & _
                                    "                                       OR cdtipomovimento = 442 " & _
                                    "                                       OR cdtipomovimento = 443) " & _
                                    "                                     AND Month (dtmovimento) >" & If(parMes = 1, "= ", "") & parMes & _
                                    "                                THEN vlmovimento " & _
                                    "                                ELSE 0 " & _
                                    "                              END) - Sum (CASE " & _
                                    "                                            WHEN (cdtipomovimento = 441 " & _
                                    "                                                   OR cdtipomovimento = 444) " & _
                                    "                                                 AND Month (dtmovimento) >" & If(parMes = 1, "= ", "") & parMes & _
                                    "                                            THEN vlmovimento " & _
                                    "                                            ELSE 0 " & _
                                    "                                          END) " & _
                                    "                   FROM movimento " & _
                                    "                  WHERE valoresempenho.cdunidadegestora = movimento.cdunidadegestora" & _
                                    "                    AND valoresempenho.dtanoemissao = movimento.dtanoemissao" & _
                                    "                    AND valoresempenho.nrempenho = movimento.nrempenho" & _
                                    "                    AND movimento.nrsequenciasubempenho >= 0" & _
                                    "                    AND movimento.idempenho = 1) AS liquidado" & lsMes & _
                                    "              , (SELECT Sum (CASE " & _
                                    "                                WHEN cdtipomovimento = 433 " & _
                                    "                                     AND Month (dtmovimento) <= " & parMes & _
                                    "                                THEN vlmovimento " & _
                                    "                                ELSE 0 " & _
                                    "                              END) - Sum (CASE " & _
                                    "                                            WHEN cdtipomovimento = 434 " & _
                                    "                                                 AND Month (dtmovimento) <= " & parMes & _
                                    "                                            THEN vlmovimento " & _
                                    "                                            ELSE 0 " & _
                                    "                                          END) " & _
                                    "                   FROM movimento" & _
                                    "                  WHERE valoresempenho.cdunidadegestora = movimento.cdunidadegestora " & _
                                    "                    AND valoresempenho.dtanoemissao = movimento.dtanoemissao" & _
                                    "                    AND valoresempenho.nrempenho = movimento.nrempenho" & _
                                    "                    AND valoresempenho.nrsequenciasubempenho = movimento.nrsequenciasubempenho" & _
                                    "                    AND movimento.idempenho = 1) AS anulado" & lsMes


    End Function

End Class
