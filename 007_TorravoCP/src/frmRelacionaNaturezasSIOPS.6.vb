' Builds, as one string, the SQL that either lists revenue accounts with their SIOPS revenue
' nature mapping or inserts new mappings copied from the previous year. Everything is string
' concatenation driven by form state: the exercise year, the bimester combo, the PPA and SQL
' database prefixes, and the screen filter object. The reference date "01/<combo value>/<year>" is
' rebuilt at every point it is needed. It feeds the choice of the current SIOPS vigencia table
' version and the cut-off for mapping dates. The caller runs the returned text; nothing here
' touches the database.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmRelacionaNaturezasSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' parTipoBusca chooses INNER joins plus the same-year filter for related accounts, or LEFT
    ''' joins plus the NOT EXISTS/EXISTS block for unrelated ones. parRelacionar wraps the listing
    ''' in an INSERT that copies last year's SIOPS code; when False the screen filter and ORDER BY
    ''' are appended instead.
    ''' </summary>
    Private Function subMonstarSQLReceita(ByVal parTipoBusca As TipoDaBuscaGerada, _
                                        Optional ByVal parRelacionar As Boolean = True) As String
        Dim sql As String = ""
        ' Drops the last three characters of glbPrefixoSql, then appends the two-digit year and
        ' "_CPE" plus the full year. With prefix "XX_123" and year 2024 this gives
        ' "XX_24_CPE2024", the per-year database that holds DATAVIEW_RECEITA.
        Dim strBanco As String = Strings.Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3) + _
                                 Strings.Right(CStr(glbExercicio), 2) + "_CPE" + CStr(glbExercicio)

        'CASO ALTERE AQUI, ALTERE TAMBEM NA CP.ORÇAMENTARIO
        'ESTA QUERY DE receita é usada várias vezes

        'esta busca é utilizada nas telas para pegar naturezas que ja estão relacionadas ou não
        'para o criterio de naturezas ja relacionadas, vai buscar as relaçoes que existem no ano
        'para as naturezas não relacionadas, serão buscadas todas as naturezas que não estão relacionadas
        'ou esta relacionada porem a natureza siops foi excluida conforme a circular

        'para a grid de relacionamento:
        If parRelacionar Then
            ' The INSERT has no column list, so it depends on NaturezaReceitaRelacSIOPS having its
            ' columns in this order: account, SIOPS code, vigencia date, vigencia table id.
            sql += " INSERT INTO NaturezaReceitaRelacSIOPS "
            ' DISTINCT collapses repeats that arise when several previous-year accounts with the
            ' same unit, nature and source map to the same SIOPS code. Different codes still give
            ' separate rows.
            sql += " SELECT DISTINCT T.cdConta,"
            ' The SIOPS code comes from last year's mapping (joined after the derived table
            ' closes), not from the current one.
            sql += " NSIOPSANOANTERIOR.cdNaturezaReceitaSIOPS,"
            ' The new mapping is dated the first day of the selected month. This is the same date
            ' the NatSIOPS3 check below compares against.
            sql += funSQLAjustaData("01" + "/" + CStr(fugRetornaValorCombo(cboDtBimestreReferencia)) + "/" + _
                                   CStr(glbExercicio))
            ' The vigencia table id inserted is the current-year one from the inner query. That
            ' value falls back to 1 when no SIOPS nature was joined.
            sql += " ,T.idNaturezaReceitaVigenciaSIOPS from ( "
        End If
        ' Selecionado is a constant 0 column. idNivel further down is likewise always 0.
        sql += " SELECT 0 as Selecionado, DATAVIEW_RECEITA.cdReceita cdConta "
        If parRelacionar Then
            ' Unit and funding source are only selected for the INSERT, because the join to last
            ' year's DATAVIEW_RECEITA matches on them.
            sql += ",DATAVIEW_RECEITA.cdUnidadeGestora"
            sql += ",DATAVIEW_RECEITA.cdFonteRecurso"
        End If
        sql += " ,DATAVIEW_RECEITA.cdNaturezaReceita cdNatureza, " + _
               "DATAVIEW_RECEITA.dsNaturezaReceita dsConta,"

        ' Code and description are only shown when the joined mapping is dated in the exercise
        ' year; otherwise they are blank. With a LEFT JOIN and no mapping, YEAR(NULL) is NULL, so
        ' the CASE also yields ''.
        sql += " CASE WHEN YEAR(NaturezaReceitaRelacSIOPS.dtVigencia) = " + CStr(glbExercicio) + _
               " THEN COALESCE ( NatSIOPS.cdNaturezaReceitaSIOPS , '' ) ELSE '' END as cdNaturezaSIOPS,  "
        sql += " CASE WHEN YEAR(NaturezaReceitaRelacSIOPS.dtVigencia) = " + CStr(glbExercicio) + _
               " THEN COALESCE ( NatSIOPS.dsNaturezaReceitaSIOPS , '' ) ELSE '' END as dsNaturezaSIOPS ," + _
               " 0 as idNivel,"
        sql += " COALESCE(NatSIOPS.idNaturezaReceitaVigenciaSIOPS,1) as idNaturezaReceitaVigenciaSIOPS"

        sql += " FROM " + strBanco + ".dbo.DATAVIEW_RECEITA"
        ' INNER keeps only accounts that have a mapping; LEFT keeps every account of the year
        ' database, with NULL mapping columns where none matched.
        If parTipoBusca = TipoDaBuscaGerada.enuTp_Relacionadas Then
            sql += " INNER JOIN "
        Else
            sql += " LEFT JOIN "
        End If

        sql += glbPrefixoPPA + "PPA.dbo.NaturezaReceitaRelacSIOPS"
        sql += "    ON DATAVIEW_RECEITA.cdReceita = NaturezaReceitaRelacSIOPS.cdReceita"
        ' Picks the highest vigencia table id whose dtReferencia is on or before the reference
        ' date. For example, if versions 1 and 2 exist and only version 1 is dated before the
        ' selected month, version 1 is used.
        sql += " AND NaturezaReceitaRelacSIOPS.idNaturezaReceitaVigenciaSIOPS = " + _
               "(SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
        sql += "                                                                 FROM " + _
                                                            glbPrefixoPPA + "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
        sql += "                                                                 WHERE vigencia.dtReferencia <= " _
                                                                            + funSQLAjustaData("01" + "/" + _
                                                                             CStr(fugRetornaValorCombo(cboDtBimestreReferencia)) _
                                                                              + "/" + CStr(glbExercicio))
        sql += ")"
        ' Among that account's mappings for that vigencia id, only the latest one dated on or
        ' before the reference date is joined. This keeps one mapping row per account.
        sql += "   AND NaturezaReceitaRelacSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
        sql += "                                               FROM " + _
                                                            glbPrefixoPPA + "PPA.dbo.NaturezaReceitaRelacSIOPS aux"
        sql += "                                               WHERE aux.cdReceita = NaturezaReceitaRelacSIOPS.cdReceita"
        sql += "                                                 AND aux.idNaturezaReceitaVigenciaSIOPS = " + _
                        "NaturezaReceitaRelacSIOPS.idNaturezaReceitaVigenciaSIOPS"
        sql += "                                                 AND aux.dtVigencia <= " _
                                             + funSQLAjustaData("01" + "/" + CStr(fugRetornaValorCombo(cboDtBimestreReferencia)) _
                                                                + "/" + CStr(glbExercicio)) _
                                             + ")"

        'natureza SIOPS

        If parTipoBusca = TipoDaBuscaGerada.enuTp_Relacionadas Then
            sql += " INNER JOIN "
        Else
            sql += " LEFT JOIN "
        End If

        sql += glbPrefixoPPA + "PPA.dbo.NaturezaReceitaSIOPS NatSIOPS"
        sql += "    ON NatSIOPS.cdNaturezaReceitaSIOPS = NaturezaReceitaRelacSIOPS.cdNaturezaReceitaSIOPS"
        ' The join only accepts SIOPS natures with idSituacao 0 and type 'A'. With the LEFT JOIN,
        ' a mapping to any other nature leaves the NatSIOPS columns NULL.
        sql += "   AND idSituacao = 0 AND idtiponaturezareceitasiops = 'A'"
        sql += " AND NatSIOPS.idNaturezaReceitaVigenciaSIOPS = " _
               + "(SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
        sql += "                                                FROM " _
                                                   + glbPrefixoPPA + "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
        sql += "                                                WHERE vigencia.dtReferencia <= " _
                                                                    + funSQLAjustaData("01" + "/" + _
                                                                     CStr(fugRetornaValorCombo(cboDtBimestreReferencia)) _
                                                                      + "/" + CStr(glbExercicio))
        sql += ")"
        ' Uses the latest dtVigencia of the same SIOPS code, STN code and vigencia id up to the
        ' reference date, so older versions of a nature are skipped.
        sql += "   AND NatSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
        sql += "                     FROM " + glbPrefixoPPA + "PPA.dbo.NaturezareceitaSIOPS aux"
        sql += "                     WHERE aux.cdNaturezaReceitaSIOPS = NatSIOPS.cdNaturezaReceitaSIOPS"
        sql += "                       AND aux.cdNaturezaReceitaSIOPSSTN = NatSIOPS.cdNaturezaReceitaSIOPSSTN"
        sql += "                       AND aux.idNaturezaReceitaVigenciaSIOPS = NatSIOPS.idNaturezaReceitaVigenciaSIOPS"
        sql += "                       AND aux.dtVigencia <= " _
                            + funSQLAjustaData("01" + "/" + CStr(fugRetornaValorCombo(cboDtBimestreReferencia)) _
                            + "/" + CStr(glbExercicio)) + ")"

        ' 1 = 1 lets every following condition start with AND, whichever branch adds it.
        sql += " WHERE 1 = 1 "
        ' The unrelated filter is (NOT EXISTS A AND NOT EXISTS B) OR EXISTS C. The parentheses
        ' open here and close at the end of the EXISTS C block.
        If parTipoBusca = TipoDaBuscaGerada.enuTp_NaoRelacionadas Then
            ' A looks for mapping rows of the joined mapping's account within the current vigencia
            ' version and up to the reference date. It only applies when that mapping is dated in
            ' the exercise year; with no joined mapping the outer columns are NULL and A finds
            ' nothing.
            sql += " AND ((NOT EXISTS (SELECT cdReceita FROM " + _
                                      glbPrefixoPPA + "PPA.dbo.NaturezaReceitaRelacSIOPS NatSIOPS2"
            sql += "                                 WHERE NaturezaReceitaRelacSIOPS.cdReceita = NatSIOPS2.cdReceita"
            sql += " AND YEAR(NaturezaReceitaRelacSIOPS.dtVigencia) = " + CStr(glbExercicio)
            sql += "                                   AND NatSIOPS2.idNaturezaReceitaVigenciaSIOPS = " _
                          + "(SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
            sql += "                                                                                                   FROM " + _
                                                                   glbPrefixoPPA + "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
            sql += "                                                                                                   WHERE vigencia.dtReferencia <= " _
                                                                                                + funSQLAjustaData("01" + "/" + _
                                                                          CStr(fugRetornaValorCombo(cboDtBimestreReferencia)) _
                                          + "/" + CStr(glbExercicio)) + ")"
            sql += "                                   AND NatSIOPS2.dtVigencia <= " _
                                                + funSQLAjustaData("01" + "/" + CStr(fugRetornaValorCombo(cboDtBimestreReferencia)) _
                                                                   + "/" + CStr(glbExercicio)) + ")"
            ' B leaves out accounts that already have a mapping dated exactly on the reference
            ' date, the date the INSERT branch writes.
            sql += " AND (NOT EXISTS (SELECT cdReceita FROM " + _
                                     glbPrefixoPPA + "PPA.dbo.NaturezaReceitaRelacSIOPS NatSIOPS3"
            sql += "      Where DATAVIEW_RECEITA.cdReceita = NatSIOPS3.cdReceita"
            sql += "      AND YEAR (NatSIOPS3.dtVigencia ) = " + CStr(glbExercicio)
            sql += "      AND NatSIOPS3.dtVigencia = " _
                   + funSQLAjustaData("01" + "/" + CStr(fugRetornaValorCombo(cboDtBimestreReferencia)) _
                                            + "/" + CStr(glbExercicio)) + ")"

            ' Closes B's NOT EXISTS and the inner group, leaving only the outermost parenthesis
            ' open for the OR.
            sql += "  ))        "

            ' C lets an account through when its joined mapping points to a SIOPS nature with
            ' idSituacao 1 or type 'S' in the current version. Such accounts are listed as
            ' unrelated so they can be mapped again.
            sql += " OR EXISTS (SELECT TOP 1 1"
            sql += "            FROM " + glbPrefixoPPA + "PPA.dbo.NaturezareceitaSIOPS NATSIOPS"
            sql += "            WHERE NatSIOPS.cdNaturezaReceitaSIOPS = NaturezaReceitaRelacSIOPS.cdNaturezaReceitaSIOPS"
            sql += "              AND (idSituacao = 1 or NatSIOPS.idtiponaturezareceitasiops = 'S')"
            sql += "              AND NatSIOPS.idNaturezaReceitaVigenciaSIOPS = " _
                   + "(SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
            sql += "                                                                              FROM " + _
                           glbPrefixoPPA + "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
            sql += "                                                                              WHERE vigencia.dtReferencia <= " _
                                                        + funSQLAjustaData("01" + "/" + _
                                                          CStr(fugRetornaValorCombo(cboDtBimestreReferencia)) _
                          + "/" + CStr(glbExercicio))

            sql += ")"
            sql += "              AND NatSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
            sql += "                                         FROM " + glbPrefixoPPA + "PPA.dbo.NaturezareceitaSIOPS aux"
            sql += "                                         WHERE aux.cdNaturezaReceitaSIOPS = NatSIOPS.cdNaturezaReceitaSIOPS"
            sql += "                                           AND aux.cdNaturezaReceitaSIOPSSTN = NatSIOPS.cdNaturezaReceitaSIOPSSTN"
            sql += "                                           AND aux.idNaturezaReceitaVigenciaSIOPS = NatSIOPS.idNaturezaReceitaVigenciaSIOPS"
            sql += "                                           AND aux.dtVigencia <= " _
                                + funSQLAjustaData("01" + "/" + CStr(fugRetornaValorCombo(cboDtBimestreReferencia)) _
                                + "/" + CStr(glbExercicio)) + " ) ) )"

        ElseIf parTipoBusca = TipoDaBuscaGerada.enuTp_Relacionadas Then
            ' Related accounts must have their selected mapping dated in the exercise year.
            ' Mappings carried only from earlier years are excluded.
            sql += " AND YEAR(NaturezaReceitaRelacSIOPS.dtVigencia) = " + CStr(glbExercicio)

        End If

        If Not parRelacionar Then
            ' The screen's filter text is appended straight after the WHERE conditions, so it must
            ' begin with its own connector.
            sql += glfFiltro.fugRetornaSQLFiltro("DATAVIEW_RECEITA", TipoConsultaFiltro.CFL_Tela)
        End If

        If parRelacionar Then


            Dim bancoanoanterior As String = ""

            ' Same naming rule as strBanco but for the previous year: with year 2024 the part
            ' after the prefix is "23_CPE2023".
            bancoanoanterior = Strings.Left(glbPrefixoSql, VB6Methods.Len6(glbPrefixoSql) - 3) + _
                               Strings.Right(CStr(glbExercicio - 1), 2) + "_CPE" + CStr(glbExercicio - 1)


            ' Closes the derived table T opened by "from (" in the INSERT header.
            sql += ") T"

            ' Links each current account to last year's account with the same unit, revenue nature
            ' and funding source. Accounts with no such counterpart produce no INSERT row.
            sql += " INNER JOIN " + bancoanoanterior + ".dbo.DATAVIEW_RECEITA DWRANT ON T.cdUnidadeGestora = DWRANT.cdUnidadeGestora AND"
            sql += "                                                          T.cdNatureza = DWRANT.cdNaturezaReceita AND"
            sql += "                                                          T.cdFonteRecurso = DWRANT.cdFonteRecurso"

            ' Joins the previous-year account's SIOPS mapping. The INNER JOIN means accounts
            ' unmapped last year are not inserted.
            sql += " INNER JOIN " + glbPrefixoPPA + "PPA.dbo.NaturezaReceitaRelacSIOPS NSIOPSANOANTERIOR"

            sql += " ON DWRANT.cdReceita = NSIOPSANOANTERIOR.cdReceita"


            ' Uses the highest vigencia table id whose dtReferencia falls in the previous year,
            ' not one based on the bimester date.
            sql += " AND NSIOPSANOANTERIOR.idNaturezaReceitaVigenciaSIOPS ="
            sql += " (SELECT MAX (idNaturezaReceitaVigenciaSIOPS) FROM "
            sql += "  " + glbPrefixoPPA + "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
            sql += "  Where Year (vigencia.dtReferencia) = " + CStr(glbExercicio - 1)
            sql += ")"

            ' Takes the latest mapping date within the previous year for that account and vigencia
            ' id, so one mapping per previous-year account is copied.
            sql += " AND NSIOPSANOANTERIOR.dtVigencia = (SELECT Max (aux.dtVigencia)"
            sql += " FROM " + glbPrefixoPPA + "PPA.dbo.NaturezaReceitaRelacSIOPS aux "
            sql += " Where aux.cdReceita = NSIOPSANOANTERIOR.cdReceita"
            sql += " AND aux.idNaturezaReceitaVigenciaSIOPS = NSIOPSANOANTERIOR.idNaturezaReceitaVigenciaSIOPS"

            sql += " AND year(aux.dtVigencia) = " + CStr(glbExercicio - 1)
            sql += ")"

        Else
            ' ORDER BY is only added for the plain listing; in the INSERT branch the statement
            ' ends with the previous-year joins instead.
            sql += " ORDER BY DATAVIEW_RECEITA.cdReceita"
        End If

        Return sql
    End Function

End Class
