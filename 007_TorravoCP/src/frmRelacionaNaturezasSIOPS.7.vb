' Builds the SQL text that lists expense items together with the SIOPS expense nature they are
' linked to, or turns that same list into an INSERT that creates links for the current exercise.
' The query reads the exercise's own database, whose name is derived from glbPrefixoSql and
' glbExercicio, and the PPA database named from glbPrefixoPPA. Every dated condition uses one
' reference date: the first day of the month chosen in cboDtBimestreReferencia, in year
' glbExercicio. The search type decides whether only linked rows, all rows or only unlinked rows
' are kept. The relate flag decides between a filtered, ordered listing and an insert that copies
' the previous year's links.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio.PPA

Partial Public Class frmRelacionaNaturezasSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns the SQL text and does not run it. With parRelacionar False the text is a two-branch
    ''' UNION, filtered by glfFiltro and ordered by cdConta. With parRelacionar True the same UNION
    ''' becomes derived table T inside an INSERT … SELECT, with no filter and no ORDER BY.
    ''' parTipoBusca enuTp_Relacionadas uses inner joins, so only expenses with a current-year link
    ''' remain. enuTp_NaoRelacionadas uses left joins plus a NOT EXISTS/EXISTS test. Any other value
    ''' gets left joins with no extra test.
    ''' </summary>
    Private Function subMonstarSQLDespesa(ByVal parTipoBusca As TipoDaBuscaGerada, Optional ByVal parRelacionar As Boolean = True) As String
        ' strSQL starts as Nothing. The & operator treats Nothing as an empty string, so the first
        ' concatenation works without an explicit initial value.
        Dim strSQL As String
        Dim strBancoNoAnterior As String
        ' The current database name keeps glbPrefixoSql minus its last three characters, then adds
        ' the exercise's last two digits and "_CPE" plus the full exercise. For example, an
        ' 8-character prefix keeps 5 characters, and exercise N adds N's two final digits, then
        ' "_CPE", then N. The prefix must be at least 3 characters long, or Left receives a
        ' negative length.
        Dim strNomeBanco As String
        'Busca o nome do Banco de dados do Exercício Busca as últimas 2 casas decimais  Bug 1087
        strNomeBanco = Strings.Left(glbPrefixoSql, VBLibrary.VB6Methods.Len6(glbPrefixoSql) - 3) & Strings.Right(glbExercicio, 2) & "_CPE" & glbExercicio

        ' In relate mode the statement opens with INSERT and no column list. The selected values
        ' therefore go into the table's columns in their declared order: expense code,
        ' previous-year SIOPS code, reference date and vigência id.
        If parRelacionar Then

            strSQL = strSQL & " INSERT INTO NaturezaDespesaRelacSIOPS "

            strSQL = strSQL & " select DISTINCT T.cdConta,NSIOPSANOANTERIOR.cdNaturezaDespesaSIOPS,"
            ' The reference date is built as "01/<combo value>/<exercise>", day first, and
            ' formatted by funSQLAjustaData. This same expression is repeated wherever the query
            ' compares against the reference date.
            strSQL = strSQL & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio)
            ' The INSERT takes the vigência id from the current-year row in T, while the SIOPS
            ' code comes from the previous-year link joined further down.
            strSQL = strSQL & ",T.idNaturezaDespesaVigenciaSIOPS FROM ("

        End If

        strSQL = strSQL & " SELECT 0 AS Selecionado"
        strSQL = strSQL & " ,FILHO.cdDespesa cdConta"
        strSQL = strSQL & " ,FILHO.cdNaturezaDespesa cdNatureza"
        strSQL = strSQL & " ,FILHO.dsNaturezaDespesa dsConta"

        ' The extra classification columns are added only in relate mode, because the
        ' previous-year join at the end matches on them. FILHO.cdNaturezaDespesa appears here
        ' without an alias, next to the aliased cdNatureza, and T.cdNatureza is the one used in
        ' the join.
        If parRelacionar Then
            strSQL = strSQL & " ,FILHO.cdUnidadeGestora"
            strSQL = strSQL & " ,FILHO.cdNaturezaDespesa"
            strSQL = strSQL & " ,FILHO.cdOrgao"
            strSQL = strSQL & " ,FILHO.cdUnidade"
            strSQL = strSQL & " ,FILHO.cdFuncao"
            strSQL = strSQL & " ,FILHO.cdPrograma"
            strSQL = strSQL & " ,FILHO.cdSubprograma"
            strSQL = strSQL & " ,FILHO.cdDestino"
            strSQL = strSQL & " ,FILHO.cdProjetoAtividade"
            strSQL = strSQL & " ,FILHO.CDFONTERECURSO"
        End If

        ' The SIOPS code and description are shown only when the selected link's vigência year
        ' equals the exercise. A link from an earlier year that the left join still reaches
        ' therefore shows as blank, just like an unlinked expense.
        strSQL = strSQL & " ,CASE WHEN YEAR(NaturezaDespesaRelacSIOPS.dtVigencia) = " & glbExercicio & " THEN COALESCE ( NATSIOPS.cdNaturezaDespesaSIOPS , '' ) ELSE '' END AS cdNaturezaSIOPS "
        strSQL = strSQL & " ,CASE WHEN YEAR(NaturezaDespesaRelacSIOPS.dtVigencia) = " & glbExercicio & " THEN COALESCE ( NATSIOPS.dsNaturezaDespesaSIOPS , '' ) ELSE '' END AS dsNaturezaSIOPS "

        ' When no SIOPS nature row is joined, the vigência id defaults to 1. In relate mode this
        ' defaulted value is what gets inserted.
        strSQL = strSQL & " ,COALESCE (NATSIOPS.idNaturezaDespesaVigenciaSIOPS, 1) AS idNaturezaDespesaVigenciaSIOPS"

        ' idNivel is unqualified, so it must exist in exactly one of the joined tables. Otherwise
        ' the query fails as ambiguous.
        strSQL = strSQL & " ,idNivel"

        ' First UNION branch: it takes RelLRFGastosSaude rows of idTipo 2 that point at a
        ' principal expense (cdDespesaPrincipal = -1). It then lists that expense's secondary
        ' expenses (FILHO) within the same unidade gestora. Expenses without children are handled
        ' by the second branch.
        strSQL = strSQL & " FROM " & strNomeBanco & ".dbo.RelLRFGastosSaude"
        strSQL = strSQL & " INNER JOIN " & strNomeBanco & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA"
        strSQL = strSQL & "   ON (DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = RelLRFGastosSaude.cdReduzido"
        strSQL = strSQL & "   AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal = -1"
        strSQL = strSQL & "   AND RelLRFGastosSaude.idTipo = 2)"
        strSQL = strSQL & " INNER JOIN " & strNomeBanco & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA FILHO"
        strSQL = strSQL & "   ON (DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = FILHO.cddespesaprincipal"
        strSQL = strSQL & "   AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora = FILHO.cdUnidadeGestora)"
        ' Inner join for enuTp_Relacionadas drops expenses with no link. Any other type keeps
        ' them, with NULL link columns.
        If parTipoBusca = TipoDaBuscaGerada.enuTp_Relacionadas Then
            strSQL = strSQL & " INNER JOIN "
        Else
            strSQL = strSQL & " LEFT JOIN "
        End If
        strSQL = strSQL & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS"
        strSQL = strSQL & "   ON FILHO.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"
        ' Only one link row per expense should survive. It must have the newest dtVigencia not
        ' after the reference date for its own vigência id, and that id must be the highest
        ' vigência whose dtReferencia is not after the reference date.
        strSQL = strSQL & "   AND NaturezaDespesaRelacSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
        strSQL = strSQL & "                                               FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS aux"
        strSQL = strSQL & "                                               WHERE aux.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"
        If parTipoBusca = TipoDaBuscaGerada.enuTp_Relacionadas Then
            ' Inside the correlated subquery, this tests the outer link row. If the outer row's
            ' year differs from the exercise, the subquery yields NULL and the equality fails, so
            ' Relacionadas keeps only links dated in the exercise.
            strSQL = strSQL & " AND YEAR(NaturezaDespesaRelacSIOPS.dtVigencia) = " & glbExercicio
        End If
        strSQL = strSQL & "                                                 AND aux.idNaturezaDespesaVigenciaSIOPS = NaturezaDespesaRelacSIOPS.idNaturezaDespesaVigenciaSIOPS"
        strSQL = strSQL & "                                                 AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
        strSQL = strSQL & "   AND NaturezaDespesaRelacSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
        strSQL = strSQL & "                                                                   FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
        strSQL = strSQL & "                                                                   WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"

        If parTipoBusca = TipoDaBuscaGerada.enuTp_Relacionadas Then
            strSQL = strSQL & " INNER JOIN "
        Else
            strSQL = strSQL & " LEFT JOIN "
        End If
        ' The SIOPS nature must have idSituacao 0 and type 'A'. It must also be the newest version
        ' of that code, grouping and vigência that is not after the reference date, within the
        ' highest vigência valid at the reference date.
        strSQL = strSQL & "   " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS NATSIOPS"
        strSQL = strSQL & "   ON NATSIOPS.cdNaturezaDespesaSIOPS = NaturezaDespesaRelacSIOPS.cdNaturezaDespesaSIOPS"
        strSQL = strSQL & "   AND idSituacao = 0"
        strSQL = strSQL & "   AND idTipoNaturezaDespesaSIOPS = 'A'"
        strSQL = strSQL & "   AND NatSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
        strSQL = strSQL & "                     FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS aux"
        strSQL = strSQL & "                     WHERE aux.cdNaturezaDespesaSIOPS = NatSIOPS.cdNaturezaDespesaSIOPS"
        strSQL = strSQL & "                       AND aux.cdNaturezaDespesaSIOPSAgrupamento = NatSIOPS.cdNaturezaDespesaSIOPSAgrupamento"
        strSQL = strSQL & "                       AND aux.idNaturezaDespesaVigenciaSIOPS = NatSIOPS.idNaturezaDespesaVigenciaSIOPS"
        strSQL = strSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
        strSQL = strSQL & "   AND NatSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
        strSQL = strSQL & "                                                                   FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
        strSQL = strSQL & "                                                                   WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"

        ' WHERE 1 = 1 lets every optional condition below start with AND, whichever of them are
        ' appended.
        strSQL = strSQL & " WHERE 1 = 1 "

        ' Unlinked search keeps an expense in either of two cases. One is that it has no link
        ' dated in the exercise on or before the reference date. The other is that its joined link
        ' points to a SIOPS nature currently marked idSituacao 1 or type 'S'. When the left join
        ' found no link, the EXISTS part is false and only NOT EXISTS decides.
        If parTipoBusca = TipoDaBuscaGerada.enuTp_NaoRelacionadas Then
            strSQL = strSQL & " AND (NOT EXISTS (SELECT cdDespesa FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS"
            strSQL = strSQL & "                                 WHERE filho.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"

            strSQL = strSQL & " AND YEAR(NaturezaDespesaRelacSIOPS.dtVigencia) = " & glbExercicio

            strSQL = strSQL & "                                   AND NaturezaDespesaRelacSIOPS.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"

            strSQL = strSQL & " OR EXISTS (SELECT TOP 1 1"

            strSQL = strSQL & "            FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS NATSIOPS"

            strSQL = strSQL & "            WHERE NatSIOPS.cdNaturezaDespesaSIOPS = NaturezaDespesaRelacSIOPS.cdNaturezaDespesaSIOPS"
            strSQL = strSQL & "              AND (idSituacao = 1 OR idTipoNaturezaDespesaSIOPS = 'S')"
            strSQL = strSQL & "              AND idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
            strSQL = strSQL & "                                                    FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
            strSQL = strSQL & "                                                    WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
            strSQL = strSQL & "              AND NatSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
            strSQL = strSQL & "                                         FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS aux"
            strSQL = strSQL & "                                         WHERE aux.cdNaturezaDespesaSIOPS = NatSIOPS.cdNaturezaDespesaSIOPS"
            strSQL = strSQL & "                                           AND aux.cdNaturezaDespesaSIOPSAgrupamento = NatSIOPS.cdNaturezaDespesaSIOPSAgrupamento"
            strSQL = strSQL & "                                           AND aux.idNaturezaDespesaVigenciaSIOPS = NatSIOPS.idNaturezaDespesaVigenciaSIOPS"

            strSQL = strSQL & "                                           AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & " ) ) )"

        End If

        ' The user's filter is appended only for the listing, using the FILHO alias of this
        ' branch. The second branch gets its own filter with its own alias further down.
        If parRelacionar = False Then
            strSQL = strSQL & glfFiltro.fugRetornaSQLFiltro("FILHO", TipoConsultaFiltro.Padrao)
        End If

        'Adiciona UNIONS necessárias abaixo 
        strSQL = strSQL & " UNION"
        ' Second branch: RelLRFGastosSaude idTipo 2 expenses that have no secondary expense below
        ' them. Unlike the first branch, this join does not require cdDespesaPrincipal = -1.
        strSQL = strSQL & " SELECT 0 AS Selecionado"
        strSQL = strSQL & "       ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa cdConta"
        strSQL = strSQL & "       ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa cdNatureza"
        strSQL = strSQL & "       ,DATAVIEW_DESPESA_DESPESASECUNDARIA.dsNaturezaDespesa dsConta"
        If parRelacionar Then
            strSQL = strSQL & " ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora"
            strSQL = strSQL & " ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa"
            strSQL = strSQL & " ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdOrgao"
            strSQL = strSQL & " ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidade"
            strSQL = strSQL & " ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdFuncao"
            strSQL = strSQL & " ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdPrograma"
            strSQL = strSQL & " ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdSubprograma"
            strSQL = strSQL & " ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDestino"
            strSQL = strSQL & " ,DATAVIEW_DESPESA_DESPESASECUNDARIA.cdProjetoAtividade"
            strSQL = strSQL & " ,DATAVIEW_DESPESA_DESPESASECUNDARIA.CDFONTERECURSO"
        End If
        strSQL = strSQL & " ,CASE WHEN YEAR(NaturezaDespesaRelacSIOPS.dtVigencia) = " & glbExercicio & " THEN COALESCE ( NATSIOPS.cdNaturezaDespesaSIOPS , '' ) ELSE '' END AS cdNaturezaSIOPS "
        strSQL = strSQL & " ,CASE WHEN YEAR(NaturezaDespesaRelacSIOPS.dtVigencia) = " & glbExercicio & " THEN COALESCE ( NATSIOPS.dsNaturezaDespesaSIOPS , '' ) ELSE '' END AS dsNaturezaSIOPS "
        strSQL = strSQL & "       ,COALESCE (NATSIOPS.idNaturezaDespesaVigenciaSIOPS, 1) AS idNaturezaDespesaVigenciaSIOPS"
        strSQL = strSQL & "       ,idNivel"
        strSQL = strSQL & " from " & strNomeBanco & ".dbo.RelLRFGastosSaude"
        strSQL = strSQL & " INNER JOIN " & strNomeBanco & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA"
        strSQL = strSQL & "   ON (DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = RelLRFGastosSaude.cdReduzido"
        strSQL = strSQL & "   AND RelLRFGastosSaude.idTipo = 2)"

        If parTipoBusca = TipoDaBuscaGerada.enuTp_Relacionadas Then
            strSQL = strSQL & " INNER JOIN "
        Else
            strSQL = strSQL & " LEFT JOIN "
        End If

        strSQL = strSQL & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS"
        strSQL = strSQL & "   ON DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"

        ' Here the exercise-year test sits directly in the ON clause rather than inside the
        ' dtVigencia subquery. The effect is the same: Relacionadas keeps only links dated in the
        ' exercise.
        If parTipoBusca = TipoDaBuscaGerada.enuTp_Relacionadas Then
            strSQL = strSQL & " AND YEAR(NaturezaDespesaRelacSIOPS.dtVigencia) = " & glbExercicio
        End If

        strSQL = strSQL & "   AND NaturezaDespesaRelacSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
        strSQL = strSQL & "                                               FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS aux"
        strSQL = strSQL & "                                               WHERE aux.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"
        strSQL = strSQL & "                                                 AND aux.idNaturezaDespesaVigenciaSIOPS = NaturezaDespesaRelacSIOPS.idNaturezaDespesaVigenciaSIOPS"
        strSQL = strSQL & "                                                 AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
        strSQL = strSQL & "   AND NaturezaDespesaRelacSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
        strSQL = strSQL & "                                                                   FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
        strSQL = strSQL & "                                                                   WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
        If parTipoBusca = TipoDaBuscaGerada.enuTp_Relacionadas Then
            strSQL = strSQL & " INNER JOIN "
        Else
            strSQL = strSQL & " LEFT JOIN "
        End If
        ' This NATSIOPS join has the same vigência and version rules as the first branch but no
        ' idTipoNaturezaDespesaSIOPS = 'A' condition.
        strSQL = strSQL & "  " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS NATSIOPS"
        strSQL = strSQL & "   ON NATSIOPS.cdNaturezaDespesaSIOPS = NaturezaDespesaRelacSIOPS.cdNaturezaDespesaSIOPS"
        strSQL = strSQL & "   AND idSituacao = 0"
        strSQL = strSQL & "   AND NATSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
        strSQL = strSQL & "                                                  FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
        strSQL = strSQL & "                                                  WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
        strSQL = strSQL & "   AND NatSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
        strSQL = strSQL & "                     FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS aux"
        strSQL = strSQL & "                     WHERE aux.cdNaturezaDespesaSIOPS = NatSIOPS.cdNaturezaDespesaSIOPS"
        strSQL = strSQL & "                       AND aux.cdNaturezaDespesaSIOPSAgrupamento = NatSIOPS.cdNaturezaDespesaSIOPSAgrupamento"
        strSQL = strSQL & "                       AND aux.idNaturezaDespesaVigenciaSIOPS = NatSIOPS.idNaturezaDespesaVigenciaSIOPS"
        strSQL = strSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
        ' The scalar subquery is NULL only when no row in the same unidade gestora names this
        ' expense as its principal. This keeps the branch to leaf expenses and avoids repeating
        ' parents already expanded by the first branch.
        strSQL = strSQL & "  WHERE (SELECT TOP 1 1"
        strSQL = strSQL & "         FROM " & strNomeBanco & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA FILHO"
        strSQL = strSQL & "        Where FILHO.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora"
        strSQL = strSQL & "          AND FILHO.cddespesaprincipal = DATAVIEW_DESPESA_DESPESASECUNDARIA.cddespesa) IS NULL"

        If parTipoBusca = TipoDaBuscaGerada.enuTp_NaoRelacionadas Then

            ' Unlinked test for the second branch. Compared with the first branch, NOT EXISTS here
            ' also requires the link's vigência id to be the highest valid at the reference date.
            ' A link under an older vigência therefore counts as missing.
            strSQL = strSQL & " AND (NOT EXISTS (SELECT cdDespesa FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS"
            strSQL = strSQL & "                                 WHERE DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"

            strSQL = strSQL & " AND YEAR(NaturezaDespesaRelacSIOPS.dtVigencia) = " & glbExercicio

            strSQL = strSQL & "                                   AND NaturezaDespesaRelacSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
            strSQL = strSQL & "                                                                                  FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
            strSQL = strSQL & "                                                                                  WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
            strSQL = strSQL & "                                   AND NaturezaDespesaRelacSIOPS.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"

            strSQL = strSQL & " OR EXISTS (SELECT TOP 1 1"

            strSQL = strSQL & "            FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS NATSIOPS"

            strSQL = strSQL & "            WHERE NatSIOPS.cdNaturezaDespesaSIOPS = NaturezaDespesaRelacSIOPS.cdNaturezaDespesaSIOPS"
            strSQL = strSQL & "              AND (idSituacao = 1 or idTipoNaturezaDespesaSIOPS = 'S')"

            strSQL = strSQL & "              AND NATSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
            strSQL = strSQL & "                                                             FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
            strSQL = strSQL & "                                                             WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"

            strSQL = strSQL & "              AND NatSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
            strSQL = strSQL & "                                         FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS aux"
            strSQL = strSQL & "                                         WHERE aux.cdNaturezaDespesaSIOPS = NatSIOPS.cdNaturezaDespesaSIOPS"
            strSQL = strSQL & "                                           AND aux.cdNaturezaDespesaSIOPSAgrupamento = NatSIOPS.cdNaturezaDespesaSIOPSAgrupamento"
            strSQL = strSQL & "                                           AND aux.idNaturezaDespesaVigenciaSIOPS = NatSIOPS.idNaturezaDespesaVigenciaSIOPS"
            strSQL = strSQL & "                                           AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & " ) ) )"

        End If

        If parRelacionar = False Then
            ' Same user filter as the first branch, applied to the unaliased view name that this
            ' branch selects from.
            strSQL = strSQL & glfFiltro.fugRetornaSQLFiltro("DATAVIEW_DESPESA_DESPESASECUNDARIA", TipoConsultaFiltro.Padrao)
        End If

        ' Relate mode joins each current-year expense in T to a previous-year expense with the
        ' same classification. It then takes that expense's previous-year SIOPS link as the value
        ' to insert for the current expense.
        If parRelacionar Then

            'SQL do ANO ANTERIOR
            strBancoNoAnterior = Strings.Left(glbPrefixoSql, VBLibrary.VB6Methods.Len6(glbPrefixoSql) - 3) & Strings.Right(glbExercicio - 1, 2) & "_CPE" & glbExercicio - 1

            ' Closes the UNION as derived table T, so its aliased columns (cdConta, cdNatureza,
            ' and so on) are what the outer joins see.
            strSQL = strSQL & " ) T"

            ' Previous-year candidates come from both the main expense view (TIPO 1) and the
            ' secondary expense view (TIPO 2). UNION ALL keeps both, so a current expense can
            ' match either kind.
            strSQL = strSQL & " INNER JOIN (SELECT 1 TIPO,DWD.cdDespesa, DWD.cdUnidadeGestora,DWD.cdNaturezaDespesa,"
            strSQL = strSQL & " DWD.cdOrgao,DWD.cdUnidade,DWD.cdFuncao,DWD.cdPrograma,DWD.cdSubprograma,"
            strSQL = strSQL & " DWD.cdDestino,DWD.cdProjetoAtividade,DWD.cdFonteRecurso"
            strSQL = strSQL & " FROM " & strBancoNoAnterior & ".dbo.DATAVIEW_DESPESA DWD"
            strSQL = strSQL & " UNION All"
            strSQL = strSQL & " SELECT 2 TIPO,DWDS.cdDespesa,DWDS.cdUnidadeGestora,DWDS.cdNaturezaDespesa,"
            strSQL = strSQL & " DWDS.cdOrgao,DWDS.cdUnidade,DWDS.cdFuncao,DWDS.cdPrograma,DWDS.cdSubprograma,"
            strSQL = strSQL & " DWDS.cdDestino,DWDS.cdProjetoAtividade,DWDS.cdFonteRecurso"
            strSQL = strSQL & " FROM " & strBancoNoAnterior & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA DWDS) DWD_NOANTERIOR ON"

            ' All ten classification columns must match. A current expense whose classification
            ' changed in any column finds no previous-year counterpart and gets no row inserted.
            strSQL = strSQL & " T.cdUnidadeGestora = DWD_NOANTERIOR.cdUnidadeGestora"
            strSQL = strSQL & " AND T.cdNatureza = DWD_NOANTERIOR.cdNaturezaDespesa"
            strSQL = strSQL & " AND T.cdOrgao = DWD_NOANTERIOR.cdOrgao"
            strSQL = strSQL & " AND T.cdUnidade = DWD_NOANTERIOR.cdUnidade"
            strSQL = strSQL & " AND T.cdFuncao = DWD_NOANTERIOR.cdFuncao"
            strSQL = strSQL & " AND T.cdPrograma = DWD_NOANTERIOR.cdPrograma"
            strSQL = strSQL & " AND T.cdSubprograma = DWD_NOANTERIOR.cdSubprograma"
            strSQL = strSQL & " AND T.cdDestino = DWD_NOANTERIOR.cdDestino"
            strSQL = strSQL & " AND T.cdProjetoAtividade = DWD_NOANTERIOR.cdProjetoAtividade"
            strSQL = strSQL & " AND T.cdFonteRecurso = DWD_NOANTERIOR.cdFonteRecurso"

            ' The previous-year link must be dated in exercise − 1 and be its newest date within
            ' that year for the same expense and vigência. It must also use the highest vigência
            ' id whose dtReferencia falls in exercise − 1.
            strSQL = strSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS NSIOPSANOANTERIOR ON DWD_NOANTERIOR.cdDespesa = NSIOPSANOANTERIOR.cdDespesa"
            strSQL = strSQL & " AND YEAR ( NSIOPSANOANTERIOR.dtVigencia ) = " & glbExercicio - 1

            strSQL = strSQL & " AND NSIOPSANOANTERIOR.dtVigencia = (SELECT max ( aux.dtVigencia ) from "
            strSQL = strSQL & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS aux"
            strSQL = strSQL & " WHERE aux.cdDespesa = NSIOPSANOANTERIOR.cdDespesa"
            strSQL = strSQL & " AND aux.idNaturezaDespesaVigenciaSIOPS = NSIOPSANOANTERIOR.idNaturezaDespesaVigenciaSIOPS"
            strSQL = strSQL & " AND YEAR(aux.dtVigencia) = " & glbExercicio - 1 & ")"
            strSQL = strSQL & " AND NSIOPSANOANTERIOR.idNaturezaDespesaVigenciaSIOPS = (SELECT Max (idNaturezaDespesaVigenciaSIOPS)"
            strSQL = strSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
            strSQL = strSQL & " WHERE YEAR(vigencia.dtReferencia) = " & glbExercicio - 1 & ")"

            ' The linked SIOPS nature must be active (idSituacao 0) in the previous year's latest
            ' vigência and be its newest version within that year. Otherwise the previous-year
            ' link is not copied.
            strSQL = strSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS NATSIOPS"
            strSQL = strSQL & " ON NATSIOPS.cdNaturezaDespesaSIOPS = NSIOPSANOANTERIOR.cdNaturezaDespesaSIOPS"
            strSQL = strSQL & " AND idSituacao = 0 AND NATSIOPS.idNaturezaDespesaVigenciaSIOPS = "
            strSQL = strSQL & " (SELECT MAX( idNaturezaDespesaVigenciaSIOPS ) "
            strSQL = strSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
            strSQL = strSQL & " WHERE YEAR(vigencia.dtReferencia) = " & glbExercicio - 1 & ")"
            strSQL = strSQL & " AND NatSIOPS.dtVigencia = (SELECT max ( aux.dtVigencia ) FROM "
            strSQL = strSQL & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS aux"
            strSQL = strSQL & " Where aux.cdNaturezaDespesaSIOPS = NATSIOPS.cdNaturezaDespesaSIOPS"
            strSQL = strSQL & " AND aux.cdNaturezaDespesaSIOPSAgrupamento = NatSIOPS.cdNaturezaDespesaSIOPSAgrupamento"
            strSQL = strSQL & " AND aux.idNaturezaDespesaVigenciaSIOPS = NatSIOPS.idNaturezaDespesaVigenciaSIOPS"
            strSQL = strSQL & " AND YEAR(aux.dtVigencia) = " & glbExercicio - 1 & ")"

        Else
            ' Ordering applies to the whole UNION, and cdConta is the alias shared by both
            ' branches.
            strSQL = strSQL & " ORDER BY cdConta"
        End If

        ' The caller receives the finished SQL string and decides how to run it.
        subMonstarSQLDespesa = strSQL

    End Function

End Class
