' Reconciliation checks VC52, VC53 and VC54 each build one SQL statement. It compares two balances
' for each management unit and funding source, plus application code when glbUsaAudesp is set: one
' summed from MovimentoCC_TCE movements on an account-level prefix, the other a counterpart
' balance. Only pairs whose difference is not zero are kept. Each check reads
' glfinGrupoUnidadeGestora as a ready-made IN list and stops counting at the last day of the month
' in glfMesRegra, so both globals must be set before a check runs. Without a container a check
' sends the distinct failing units to subGravaValidacaoResultadoUG; with one, it loads a labelled
' detail grid into it. A private helper tests whether any current account exists under a given
' level prefix and a fixed element filter.
Imports VBLibrary
Imports SULibrary.clsContainer
Imports SULibrary.modSUSQL
Imports SULibrary.modSUExecuta
Imports SULibrary.modSUMensagem
Imports SULibrary.modSUTempo
Imports SULibrary.clsGerenciadorTransacao
Imports SULibrary.modSUString
Imports SULibrary.clsCom
Imports SULibrary.clsLog
Imports SULibrary.clsPlanilha
Imports SULibrary.clsThreadColecao
Imports SULibrary.clsTransacao
Partial Public Class clsValidacoesConferencias



#Region "VC52 - Verifica o equilíbrio dos saldos dos movimentos das CC 3.01 e vinculação com o empenhado e pago"

    ''' <summary>
    ''' Returns True only when the query succeeds and every 8.2.1.1.3.01 movement balance equals
    ''' liquidated minus paid from DATAVIEW_SALDO_DESPESA and DATAVIEW_SALDO_EMPENHO_RESTOS.
    ''' Example: types 461 of 1000 and 465 of 200 with another type of 300 give X = 900; 700−100
    ''' plus 400−100 give Y = 900, so no row appears. Had the second view held 200−100, Y would be
    ''' 800, a row with Diferença 100 would appear and the check would return False.
    ''' </summary>
    Public Function funValidate_VC52(Optional ByVal parContainer As SULibrary.clsContainer = Nothing) As Boolean
        ' Identifies this check's result when it is passed to subGravaValidacaoResultadoUG.
        Const clConstProcedimento As String = "VC52"
        Dim rsSQL As DAORecordset
        Dim flgfunValidate As Boolean

        ' Extra grouping column for the Y subquery, empty unless glbUsaAudesp is set. The X
        ' subquery adds its M.-qualified form inline, so both sides carry cdAplicacao when the
        ' join on it is appended.
        Dim vlSQLCdAplicacao As AutoStringBuilder = ""

        If glbUsaAudesp Then
            vlSQLCdAplicacao = ", cdAplicacao"
        End If

        Dim vlSQL As AutoStringBuilder

        ' The recording path needs only the distinct failing units, while the container path needs
        ' labelled columns for display.
        If parContainer Is Nothing Then
            vlSQL = "SELECT DISTINCT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS cdUnidadeGestora"
        Else
            ' Under glbUsaAudesp the detail query opens a derived table with FROM ( that is closed
            ' as P after the WHERE clause. This lets the internal cdAplicacao id be swapped for
            ' CODIGOAPLICACAO.cdAplicacao, and the parenthesis must stay balanced with the
            ' container-only block at the end.
            If glbUsaAudesp Then
                vlSQL = "SELECT cdUnidadeGestora AS 'UG'
                            ,cdFonteRecurso       AS 'Fonte Recurso'
                            ,CA.cdAplicacao       AS 'Cód. Aplic.'
                            ,SaldoCorrente        AS 'Saldo Corrente' 
                            ,SaldoEmpenho         AS 'Saldo Empenho' 
                            ,Diferenca            AS 'Diferença' 

                          FROM (SELECT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS cdUnidadeGestora
                                      ,COALESCE(X.cdFonteRecurso, Y.cdFonteRecurso)     AS cdFonteRecurso
                                      ,COALESCE(X.cdAplicacao, Y.cdAplicacao)           AS cdAplicacao
                                      ,COALESCE(X.Saldo, 0)                             AS SaldoCorrente 
                                      ,COALESCE(Y.Saldo, 0)                             AS SaldoEmpenho 
                                      ,COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0)      AS Diferenca "
            Else
                ' Without glbUsaAudesp the detail columns come straight from the X/Y join, with no
                ' wrapper and no application code.
                vlSQL = "SELECT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS 'UG'
                                ,COALESCE(X.cdFonteRecurso, Y.cdFonteRecurso)     AS 'Fonte Recurso'
                                ,COALESCE(X.Saldo, 0)                             AS 'Saldo Corrente' 
                                ,COALESCE(Y.Saldo, 0)                             AS 'Saldo Empenho' 
                                ,COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0)      AS 'Diferença' "
            End If
        End If

        ' X sums movements on accounts under 8.2.1.1.3.01 with cdContaCorrenteTCE below 101: types
        ' 461 and 465 add and every other type subtracts. Y joins the grouped sums of the two
        ' views with UNION ALL and regroups them, so a key present in both views yields one total.
        ' Because this is a LEFT OUTER JOIN from X, a key with a counterpart balance but no
        ' movements produces no row. When X has no match, Y.Saldo is null and COALESCE counts it
        ' as 0.
        vlSQL += "   FROM (
                         SELECT M.cdUnidadeGestora, M.cdFonteRecurso" & If(glbUsaAudesp, ", M.cdAplicacao", "") & " , SUM(CASE WHEN M.cdTipoMovimento IN (461,465) THEN M.vlMovimento ELSE M.vlMovimento * -1 END) AS Saldo
                           FROM MovimentoCC_TCE M
                                INNER JOIN DATAVIEW_CONTA_CONTABIL C
                                   ON M.cdContaContabil = C.cdContaContabil
                          WHERE C.cdNivelContabil LIKE '8.2.1.1.3.01%'
                            AND M.cdContaCorrenteTCE < 101
                            AND M.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & "  AND M.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & " GROUP BY M.cdUnidadeGestora, M.cdFonteRecurso" & If(glbUsaAudesp, ", M.cdAplicacao", "") & ") X

                         LEFT OUTER JOIN (

                         SELECT cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & ", SUM(SALDO) AS SALDO 
                           FROM (
                                 SELECT cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & ", SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) AS Saldo
                                   FROM DATAVIEW_SALDO_DESPESA
                                  WHERE dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & "  AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & " GROUP BY cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & " UNION ALL
                                 SELECT cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & ", SUM(vlLiquidadoPosicaoEmpenho - vlPagoPosicaoEmpenho) AS Saldo
                                   FROM DATAVIEW_SALDO_EMPENHO_RESTOS 
                                  WHERE dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & " AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & " GROUP BY cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & ") Z GROUP BY cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & ") Y ON X.cdUnidadeGestora = Y.cdUnidadeGestora
                            AND X.cdFonteRecurso = Y.cdFonteRecurso"

        ' Under glbUsaAudesp both subqueries are grouped by application code, so the join must
        ' match it too or rows would pair across application codes.
        If glbUsaAudesp Then
            vlSQL += "     AND X.cdAplicacao = Y.cdAplicacao"
        End If

        ' Only unbalanced keys survive, so an empty result is the pass condition.
        vlSQL += " WHERE COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0) <> 0"

        ' Closes the derived table opened by the glbUsaAudesp detail SELECT. The inner join drops
        ' any row whose cdAplicacao has no CODIGOAPLICACAO match.
        If parContainer IsNot Nothing Then
            If glbUsaAudesp Then
                vlSQL += " ) P"
                vlSQL += " INNER JOIN CODIGOAPLICACAO CA"
                vlSQL += " ON CA.idCodigoAplicacao = P.cdAplicacao"
            End If
        End If

        ' A failed query returns False without recording a result or filling the container, so the
        ' return value alone does not tell a query failure apart from unbalanced data.
        If Not supConsultaSQL(vlSQL, 512, glbDatabaseMvtoODBC, rsSQL) Then
            funValidate_VC52 = False
            Exit Function
        End If

        With rsSQL
            ' EOF right after the query opens means no unbalanced key, so the flag is True exactly
            ' when the check passes.
            flgfunValidate = .EOF
            If parContainer Is Nothing Then
                ' Recording path: hands the pass flag, the unit group and the recordset of failing
                ' units to subGravaValidacaoResultadoUG.
                subGravaValidacaoResultadoUG(clConstProcedimento, flgfunValidate, glfinGrupoUnidadeGestora, rsSQL)
            Else
                ' Detail path: rows go into the caller's container, and no result is recorded
                ' here.
                parContainer.LoadFromRecordset(rsSQL, True)
            End If
            .Close()
        End With

        funValidate_VC52 = flgfunValidate

    End Function
#End Region

#Region "VC53 - Verifica o equilíbrio dos saldos dos movimentos das CC 3.02 e vinculação com empenhado e pago (OPERACOES DE CREDITO)"

    ''' <summary>
    ''' Same flow as VC52, applied to the 8.2.1.1.3.02 accounts. Here the counterpart also comes
    ''' from MovimentoCC_TCE, on the 2.1.8.8.?.01 accounts, with the same sign rule. Returns True
    ''' only when the query succeeds and no key differs.
    ''' </summary>
    Public Function funValidate_VC53(Optional ByVal parContainer As SULibrary.clsContainer = Nothing) As Boolean

        Const clConstProcedimento As String = "VC53"
        Dim rsSQL As DAORecordset
        Dim flgfunValidate As Boolean

        Dim vlSQL As AutoStringBuilder

        If parContainer Is Nothing Then
            vlSQL = "SELECT DISTINCT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS cdUnidadeGestora"
        Else
            ' Column labels name the two account levels being compared. The glbUsaAudesp form
            ' again opens a derived table that is closed as P further down.
            If glbUsaAudesp Then
                vlSQL = "SELECT cdUnidadeGestora AS 'UG'
                            ,cdFonteRecurso       AS 'Fonte Recurso'
                            ,CA.cdAplicacao       AS 'Cód. Aplic.'
                            ,SaldoCorrente        AS 'Saldo 8.2.1.1.3.02' 
                            ,SaldoEmpenho         AS 'Saldo 2.1.8.8.X.01' 
                            ,Diferenca            AS 'Diferença' 

                          FROM (SELECT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS cdUnidadeGestora
                                      ,COALESCE(X.cdFonteRecurso, Y.cdFonteRecurso)     AS cdFonteRecurso
                                      ,COALESCE(X.cdAplicacao, Y.cdAplicacao)           AS cdAplicacao
                                      ,COALESCE(X.Saldo, 0)                             AS SaldoCorrente 
                                      ,COALESCE(Y.Saldo, 0)                             AS SaldoEmpenho 
                                      ,COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0)      AS Diferenca "
            Else
                vlSQL = "SELECT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS 'UG'
                                ,COALESCE(X.cdFonteRecurso, Y.cdFonteRecurso)     AS 'Fonte Recurso'
                                ,COALESCE(X.Saldo, 0)                             AS 'Saldo 8.2.1.1.3.02' 
                                ,COALESCE(Y.Saldo, 0)                             AS 'Saldo 2.1.8.8.X.01' 
                                ,COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0)      AS 'Diferença' "
            End If
        End If

        ' Both sides use the same sign rule and cdContaCorrenteTCE limit. In '2.1.8.8._.01%' the
        ' underscore is the SQL single-character wildcard, so 2.1.8.8.1.01 and 2.1.8.8.2.01 both
        ' feed Y. Example: X of 500 against Y of 500 gives no row, while X of 500 with no Y rows
        ' gives Diferença 500.
        vlSQL += "   FROM (
                         SELECT M.cdUnidadeGestora, M.cdFonteRecurso" & If(glbUsaAudesp, ", M.cdAplicacao", "") & " , SUM(CASE WHEN M.cdTipoMovimento IN (461,465) THEN M.vlMovimento ELSE M.vlMovimento * -1 END) AS Saldo
                           FROM MovimentoCC_TCE M
                               INNER JOIN DATAVIEW_CONTA_CONTABIL C
                                  ON M.cdContaContabil = C.cdContaContabil
                          WHERE C.cdNivelContabil LIKE '8.2.1.1.3.02%'
                            AND M.cdContaCorrenteTCE < 101
                            AND M.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & "  AND M.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & " GROUP BY M.cdUnidadeGestora, M.cdFonteRecurso" & If(glbUsaAudesp, ", M.cdAplicacao", "") & ") X

                         LEFT OUTER JOIN (

                         SELECT M.cdUnidadeGestora, M.cdFonteRecurso" & If(glbUsaAudesp, ", M.cdAplicacao", "") & " , SUM(CASE WHEN M.cdTipoMovimento IN (461,465) THEN M.vlMovimento ELSE M.vlMovimento * -1 END) AS Saldo
                           FROM MovimentoCC_TCE M
                               INNER JOIN DATAVIEW_CONTA_CONTABIL C
                                  ON M.cdContaContabil = C.cdContaContabil
                          WHERE C.cdNivelContabil LIKE '2.1.8.8._.01%'
                            AND M.cdContaCorrenteTCE < 101
                            AND M.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & "  AND M.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & " GROUP BY M.cdUnidadeGestora, M.cdFonteRecurso" & If(glbUsaAudesp, ", M.cdAplicacao", "") & ") Y
                          ON X.cdUnidadeGestora = Y.cdUnidadeGestora
                         AND X.cdFonteRecurso = Y.cdFonteRecurso"

        ' Application code joins only under glbUsaAudesp, where both sides are grouped by
        ' M.cdAplicacao.
        If glbUsaAudesp Then
            vlSQL += "  AND X.cdAplicacao = Y.cdAplicacao"
        End If

        vlSQL += " WHERE COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0) <> 0"

        ' Wraps the query as P only for the glbUsaAudesp detail form, matching its opening FROM (.
        If parContainer IsNot Nothing Then
            If glbUsaAudesp Then
                vlSQL += " ) P"
                vlSQL += " INNER JOIN CODIGOAPLICACAO CA"
                vlSQL += " ON CA.idCodigoAplicacao = P.cdAplicacao"
            End If
        End If

        ' A query failure returns False before anything is recorded or loaded.
        If Not supConsultaSQL(vlSQL, 512, glbDatabaseMvtoODBC, rsSQL) Then
            funValidate_VC53 = False
            Exit Function
        End If

        With rsSQL
            ' The check passes when no unbalanced key is returned.
            flgfunValidate = .EOF
            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG(clConstProcedimento, flgfunValidate, glfinGrupoUnidadeGestora, rsSQL)
            Else
                parContainer.LoadFromRecordset(rsSQL, True)
            End If
            .Close()
        End With

        funValidate_VC53 = flgfunValidate

    End Function
#End Region

#Region "VC54 - Verifica o equilíbrio dos saldos do ativo compensado X passivo preexistente "

    ''' <summary>
    ''' Compares 8.2.1.1.2.02 movement balances with vlEmLiquidacaoMenosEstornoNaoLiquidado summed
    ''' over DATAVIEW_SALDO_DESPESA and DATAVIEW_SALDO_EMPENHO_RESTOS. The SQL shape, both paths and
    ''' the return value follow VC52.
    ''' </summary>
    Public Function funValidate_VC54(Optional ByVal parContainer As SULibrary.clsContainer = Nothing) As Boolean

        Const clConstProcedimento As String = "VC54"
        Dim rsSQL As DAORecordset
        Dim flgfunValidate As Boolean

        ' As in VC52, keeps the Y grouping and the join key in step under glbUsaAudesp.
        Dim vlSQLCdAplicacao As AutoStringBuilder = ""

        If glbUsaAudesp Then
            vlSQLCdAplicacao = ", cdAplicacao"
        End If

        Dim vlSQL As AutoStringBuilder

        If parContainer Is Nothing Then
            vlSQL = "SELECT DISTINCT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS cdUnidadeGestora"
        Else
            If glbUsaAudesp Then
                vlSQL = "SELECT cdUnidadeGestora AS 'UG'
                            ,cdFonteRecurso       AS 'Fonte Recurso'
                            ,CA.cdAplicacao       AS 'Cód. Aplic.'
                            ,SaldoCorrente        AS 'Saldo Corrente' 
                            ,SaldoEmpenho         AS 'Saldo Empenho' 
                            ,Diferenca            AS 'Diferença' 

                          FROM (SELECT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS cdUnidadeGestora
                                      ,COALESCE(X.cdFonteRecurso, Y.cdFonteRecurso)     AS cdFonteRecurso
                                      ,COALESCE(X.cdAplicacao, Y.cdAplicacao)           AS cdAplicacao
                                      ,COALESCE(X.Saldo, 0)                             AS SaldoCorrente 
                                      ,COALESCE(Y.Saldo, 0)                             AS SaldoEmpenho 
                                      ,COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0)      AS Diferenca "
            Else
                vlSQL = "SELECT COALESCE(X.cdUnidadeGestora, Y.cdUnidadeGestora) AS 'UG'
                                ,COALESCE(X.cdFonteRecurso, Y.cdFonteRecurso)     AS 'Fonte Recurso'
                                ,COALESCE(X.Saldo, 0)                             AS 'Saldo Corrente' 
                                ,COALESCE(Y.Saldo, 0)                             AS 'Saldo Empenho' 
                                ,COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0)      AS 'Diferença' "
            End If
        End If

        ' Y takes the same column from both views. UNION ALL keeps both partial sums even when
        ' they are identical, and the outer SUM merges them: 300 and 300 give 600, where UNION
        ' would collapse them to a single 300.
        vlSQL += "   FROM (
                         SELECT M.cdUnidadeGestora, M.cdFonteRecurso" & If(glbUsaAudesp, ", M.cdAplicacao", "") & " , SUM(CASE WHEN M.cdTipoMovimento IN (461,465) THEN M.vlMovimento ELSE M.vlMovimento * -1 END) AS Saldo
                           FROM MovimentoCC_TCE M
                                INNER JOIN DATAVIEW_CONTA_CONTABIL C
                                   ON M.cdContaContabil = C.cdContaContabil
                          WHERE C.cdNivelContabil LIKE '8.2.1.1.2.02%'
                            AND M.cdContaCorrenteTCE < 101
                            AND M.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & "  AND M.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & " GROUP BY M.cdUnidadeGestora, M.cdFonteRecurso" & If(glbUsaAudesp, ", M.cdAplicacao", "") & ") X

                         LEFT OUTER JOIN (

                         SELECT cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & ", SUM(SALDO) AS SALDO 
                           FROM (
                                 SELECT cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & ", SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS Saldo
                                   FROM DATAVIEW_SALDO_DESPESA
                                  WHERE dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & "  AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & " GROUP BY cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & " UNION ALL
                                 SELECT cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & ", SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) AS Saldo
                                   FROM DATAVIEW_SALDO_EMPENHO_RESTOS 
                                  WHERE dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & " AND cdUnidadeGestora IN " & glfinGrupoUnidadeGestora & " GROUP BY cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & ") Z GROUP BY cdUnidadeGestora, cdFonteRecurso" & vlSQLCdAplicacao & ") Y ON X.cdUnidadeGestora = Y.cdUnidadeGestora
                            AND X.cdFonteRecurso = Y.cdFonteRecurso"

        ' Adds the application-code match only when both sides are grouped by it.
        If glbUsaAudesp Then
            vlSQL += "     AND X.cdAplicacao = Y.cdAplicacao"
        End If

        vlSQL += " WHERE COALESCE(X.Saldo, 0) - COALESCE(Y.Saldo, 0) <> 0"

        If parContainer IsNot Nothing Then
            If glbUsaAudesp Then
                ' Closes the glbUsaAudesp derived table and resolves the application id to its
                ' code for display.
                vlSQL += " ) P"
                vlSQL += " INNER JOIN CODIGOAPLICACAO CA"
                vlSQL += " ON CA.idCodigoAplicacao = P.cdAplicacao"
            End If
        End If

        ' On query failure the function returns False and skips recording and loading.
        If Not (supConsultaSQL(vlSQL, 512, glbDatabaseMvtoODBC, rsSQL)) Then
            funValidate_VC54 = False
            Exit Function
        End If
        With rsSQL
            ' True only when no key shows a difference.
            flgfunValidate = .EOF
            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG(clConstProcedimento, flgfunValidate, glfinGrupoUnidadeGestora, rsSQL)
            Else
                parContainer.LoadFromRecordset(rsSQL, True)
            End If
            .Close()
        End With

        funValidate_VC54 = flgfunValidate

    End Function

    'ALOCAÇÃO DE VERBA PARA OS FUNDOS
    Private Function ExisteFR_CC_TCE_Conta_Nivel(ByVal parNivelContabil As String) As Boolean
        ' Returns True when at least one QueryContaContabilCCR account under the given level
        ' prefix has its current account listed in the PPA element table for the same dtAlteracao,
        ' with idTipoCC other than 2 and idElementoComum equal to 20.
        Dim vlSQL As AutoStringBuilder

        vlSQL = "  SELECT Q.cdContaContabil"
        vlSQL += "   FROM QueryContaContabilCCR Q"
        vlSQL += "        INNER JOIN DATAVIEW_CONTA_CONTABIL C"
        vlSQL += "           ON Q.cdContaContabil = C.cdContaContabil"
        ' The PPA database name is built from glbPrefixoPPA, so this query reaches a second
        ' database through a qualified name.
        vlSQL += "        INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE_Elementos E"
        vlSQL += "           ON Q.cdContaCorrenteTCE = E.cdContaCorrenteTCE"
        vlSQL += "          AND Q.dtAlteracao = E.dtAlteracao"
        ' Single quotes in the prefix are doubled so the value stays inside the SQL literal. The
        ' trailing % makes this a prefix match, so '8.2.1' matches 8.2.1.1.3.01.
        vlSQL += String.Format(" WHERE C.cdNivelContabil LIKE '{0}%'", Replace(parNivelContabil, "'", "''"))
        vlSQL += "    AND Q.idTipoCC <> " & 2
        vlSQL += "    AND idElementoComum = " & 20

        ' The result comes straight from supExisteSQL: whether the query returns any row.
        ExisteFR_CC_TCE_Conta_Nivel = supExisteSQL(vlSQL, 0, glbDatabaseMvtoODBC)

    End Function

#End Region

End Class
