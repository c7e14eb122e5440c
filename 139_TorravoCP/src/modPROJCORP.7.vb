' Builds the SQL text for the LDO report queries numbered 3026 through 3050 and leaves it in the
' shared glbSQL string, chosen by the query number passed in. Before any statement is built, it
' reads the PPAVersao row for the requested reference year and version to get the year
' (iDtVigencia) and version (iNrVersao) that every statement filters on. It then drops and
' recreates two per-user views of the currently valid management units and funding sources; case
' 3043 reads the funding-source view and case 3050 the management-unit view. All database work
' goes through supCreateRecordset, and the version row is read from glbSnapShot. The Select Case
' at the end only assigns glbSQL and never runs it, so whatever reads glbSQL afterwards runs the
' query. A failed lookup or view creation returns early, and glbSQL then still holds the statement
' that was last sent.
Imports SULibrary
Imports VBLibrary

Partial Module modPROJCORP

    ''' <summary>
    ''' Takes a query number and optional filters that all default to zero or empty text. For
    ''' numbers 3026 to 3050 the shared preparation runs first. Any other number skips it and
    ''' matches no Case, so glbSQL keeps whatever text it held on entry. parcdChavePrimaria and
    ''' parnrVersao pick the PPAVersao row. parcdTipoDocumento decides which operation code each
    ''' statement filters out: 4 drops rows marked 'O', and any other value drops rows marked 'E'.
    ''' Case 3044 has its own rule, described there.
    ''' </summary>
    Private Sub subUsaQuery2(ByVal nrQuery As Short, Optional ByVal parcdChavePrimaria As Short = 0, Optional ByVal parnrVersao As Integer = 0, Optional ByVal parnrFundamentoLegal As String = "", Optional ByVal paridFundamentoLegal As Short = 0, Optional ByVal parcdTipoDocumento As Short = 0, Optional ByVal parcdEmenta As Short = 0, Optional ByVal parUG As Short = 0)

        ' Year and version taken from the PPAVersao row. Both stay 0 when the lookup finds no row,
        ' and every statement below then embeds year 0 and version 0 as its filters.
        Dim iDtVigencia As Short = 0
        Dim iNrVersao As Integer = 0

        ' Turns a blank or whitespace-only legal-basis number into "0" and trims any other value.
        ' For example "" and "   " both become "0", and " 12 " becomes "12". The If operator
        ' evaluates only the chosen branch, so Trim runs twice only on the non-blank path.
        parnrFundamentoLegal = If(Trim(parnrFundamentoLegal) = "", "0", Trim(parnrFundamentoLegal))

        ' Every Case in the Select below lies inside this range. Each statement is therefore built
        ' only after the version lookup and the view rebuild have succeeded, because a failure in
        ' either exits before the Select is reached.
        If nrQuery >= 3026 And nrQuery <= 3050 Then

            ' Document type 3 clears the legal-basis number and id before the version lookup. A
            ' found PPAVersao row overwrites both again just below.
            If parcdTipoDocumento = 3 Then
                parnrFundamentoLegal = "0"
                paridFundamentoLegal = 0
            End If

            'Pegar a LDO referente Parâmetro
            glbSQL = "SELECT * "
            ' The PPAVersao table holds one row per reference year and version. The row matched
            ' here supplies the year and version used in every statement below, and the LDO
            ' legal-basis columns.
            glbSQL = glbSQL & " FROM PPAVersao"
            ' parcdChavePrimaria is compared to dtAnoReferencia, so it carries a reference year,
            ' for example 2025. Both values are numeric and are concatenated as plain digits, so
            ' no quoting is needed. With the default of 0 the filter looks for year 0.
            glbSQL = glbSQL & " WHERE PPAVersao.dtAnoReferencia = " & parcdChavePrimaria
            glbSQL = glbSQL & " And PPAVersao.nrVersao = " & parnrVersao

            ' The record set read just below comes from this call, so it must come before any
            ' access to glbSnapShot. If the call reports failure, the method leaves at once
            ' without building a report statement, and glbSQL still holds this PPAVersao SELECT.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then
                Exit Sub
            End If

            ' With no matching version the year and version stay 0, and the legal-basis values
            ' keep what the earlier lines gave them. The views and statements are still built,
            ' with 0 as the year.
            If Not glbSnapShot.EOF Then

                ' Field values arrive as Object and are converted implicitly to Integer and Short.
                ' A NULL in either column cannot be converted and raises an exception here. A year
                ' such as 2025 fits easily in Short.
                iNrVersao = glbSnapShot("nrVersao").Value
                iDtVigencia = glbSnapShot("DtAnoReferencia").Value

                ' Replaces the legal-basis number and id with the LDO values stored on the version
                ' row. These assignments change only the method's own ByVal copies.
                parnrFundamentoLegal = glbSnapShot("nrFundamentoLegalLDO").Value
                paridFundamentoLegal = glbSnapShot("idFundamentoLegalLDO").Value

                ' The snapshot is closed only on the branch that found a row.
                glbSnapShot.Close()

            End If

            'Excluindo as Views Contadores se Existem
            glbSQL = "DROP VIEW " & "QPPAFonteRecurso" & VB6Methods.Format6(glbCdUsuario, "000", 0, 0)
            ' The result of each DROP is ignored. On the first run the views do not exist yet and
            ' the DROP fails, and the code carries on to create them anyway.
            supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)
            glbSQL = "DROP VIEW " & "QPPAUnidadeGestora" & VB6Methods.Format6(glbCdUsuario, "000", 0, 0)
            supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)

            'Unidade Gestora******************************************************************
            ' Criando view das Unidades Gestoras Vigentes
            glbSQL = "CREATE VIEW QPPAUnidadeGestora" & VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & " AS SELECT * FROM PPAUnidadeGestora "
            ' Keeps, for each management-unit code, only the rows whose dtVigencia equals the
            ' latest dtVigencia for that code among rows with idSituacao 0 and a year no later
            ' than the LDO year. This is a correlated subquery: the alias PPAUG is matched to the
            ' outer row through cdUnidadeGestora.
            glbSQL = glbSQL & " WHERE PPAUnidadeGestora.dtVigencia="
            glbSQL = glbSQL & " (SELECT MAX(dtVigencia) FROM PPAUnidadeGestora PPAUG "
            ' Example: a unit with active rows dated in 2019, 2022 and 2026, and an LDO year of
            ' 2024. The MAX covers only 2019 and 2022, so the 2022 row is kept. A code with no
            ' qualifying row gets NULL from MAX, the equality fails, and the code is absent from
            ' the view.
            glbSQL = glbSQL & " WHERE YEAR(PPAUG.dtVigencia) <= " & iDtVigencia
            glbSQL = glbSQL & " And PPAUG.cdUnidadeGestora=PPAUnidadeGestora.cdUnidadeGestora "
            ' The situation test is inside the subquery only. An outer row with the same code and
            ' the same maximal date is kept whatever its own idSituacao, and rows tied on the
            ' maximal date all appear.
            glbSQL = glbSQL & " And PPAUG.idSituacao=0)"

            ' If the management-unit view cannot be created, the method exits. At that point both
            ' views have already been dropped, so the funding-source view is not recreated either.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then
                Exit Sub
            End If

            'Fonte de Recurso***************************************************************
            glbSQL = "CREATE VIEW QPPAFonteRecurso" & VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & " AS SELECT * FROM PPAFonteRecurso "
            ' Uses the same latest-valid-row rule as the management-unit view, keyed by
            ' cdFonteRecurso. For each funding source, only the rows dated on the latest date with
            ' idSituacao 0 and a year no later than the LDO year remain.
            glbSQL = glbSQL & " WHERE PPAFonteRecurso.dtVigencia="
            glbSQL = glbSQL & " (SELECT MAX(dtVigencia) FROM PPAFonteRecurso PPAFR "
            glbSQL = glbSQL & " WHERE YEAR(PPAFR.dtVigencia) <= " & iDtVigencia
            glbSQL = glbSQL & " And PPAFR.cdFonteRecurso=PPAFonteRecurso.cdFonteRecurso "
            glbSQL = glbSQL & " And PPAFR.idSituacao=0)"

            ' A failure here also ends the method before the Select, so no report statement is
            ' built.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma) Then
                Exit Sub
            End If

        End If

        ' Each Case only assigns the finished SQL text to glbSQL. Nothing below runs a statement
        ' or touches the database.
        Select Case nrQuery

            ' Case 3026 fetches the LDO header (description and reference year) for the year found
            ' in PPAVersao.
            Case 3026  'LDO

                ' TOP 1 without ORDER BY returns at most one row. If several LDO rows share the
                ' year, which one is returned is not fixed.
                glbSQL = "SELECT TOP 1 "
                glbSQL = glbSQL & "LDO.dsLDO as DescricaoDaLDO, "
                glbSQL = glbSQL & "LDO.dtAnoReferencia as AnoVigenciaDaLDO "
                glbSQL = glbSQL & "FROM LDO "
                ' When the version lookup found nothing, iDtVigencia is 0 and the filter reads "=
                ' 0".
                glbSQL = glbSQL & "WHERE LDO.dtAnoReferencia = " & iDtVigencia

            ' Case 3027 lists, per action and product, the physical goal total and how the LDO
            ' treats the action: included, altered or extinct.
            Case 3027 'PROJETOS E ATIVIDADES / METAS FÍSICAS E SEUS PRODUTOS INCLUÍDOS OU EXCLUÍDOS NA LDO

                ' The SELECT mixes plain columns and SUM aggregates, so every non-aggregated
                ' column, including the ones only used inside CASE expressions, must appear in the
                ' GROUP BY at the end of this case.
                glbSQL = "SELECT LDOPA.dsProjetoAtividade AS DsAcao,"
                glbSQL = glbSQL & "      LDOPro.dsProduto AS dsProdutoAcao,"
                ' A product with cdUnidade 0 shows its free-text unit from unProduto. Any other
                ' code shows the description from PPAUnidadesMedida, which is NULL when that code
                ' has no row, because of the LEFT JOIN below.
                glbSQL = glbSQL & "      CASE WHEN LDOPro.cdUnidade = 0 THEN LDOPro.unProduto ELSE LDOUM.dsDescricao END AS unMedidaProdutoAcao,"
                ' COALESCE turns a missing goal value into 0. An action with no rows in either
                ' goal table therefore sums to 0 rather than NULL. The two sums are added after
                ' each is taken on its own.
                glbSQL = glbSQL & "      SUM(COALESCE(MFV.VALOR_META_FISICA,0)) + SUM(COALESCE(MFE.VALOR_MARCO_META_FISICA,0)) AS MetaFisicaPorAcaoTotal,"
                ' Operation codes 'O' and 'I' both display as Incluído and 'A' as Alterado. Every
                ' other code, including 'E', displays as Extinto.
                glbSQL = glbSQL & "      CASE WHEN LDODPA.idOperacao = 'O' OR LDODPA.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODPA.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END As tpOperacaoLDO"
                glbSQL = glbSQL & " FROM LDODefinicaoProjAtividade AS LDODPA"
                ' Products are read only from the rows with cdchaveprimaria 0, whatever year or
                ' version is being reported.
                glbSQL = glbSQL & " INNER JOIN PPAProdutos AS LDOPro ON LDOPro.cdProduto = LDODPA.cdProduto AND LDOPro.cdchaveprimaria = 0"
                ' Actions are likewise read from the fixed key 0 and version 0 rows of
                ' PPAProjetoAtividade, matched on destination and project/activity code.
                glbSQL = glbSQL & " INNER JOIN PPAProjetoAtividade AS LDOPA ON LDOPA.cdchaveprimaria = 0 AND LDOPA.nrVersao = 0 AND LDOPA.cdDestino = LDODPA.cdDestino AND LDOPA.cdProjetoAtividade = LDODPA.cdProjetoAtividade"
                ' A LEFT JOIN, so a product whose unit code has no description row is still
                ' listed. The CASE above then shows NULL for it unless cdUnidade is 0.
                glbSQL = glbSQL & " LEFT JOIN PPAUnidadesMedida AS LDOUM ON LDOUM.cdCodigo = LDOPro.cdUnidade "
                glbSQL = glbSQL & " LEFT JOIN DEFINICAO_METASFISICAS_VALOR MFV"
                glbSQL = glbSQL & "    ON MFV.ID_LDODefinicaoProjAtividade = LDODPA.ID"
                ' Physical goal values are matched only for the year equal to the row's exercise
                ' year (DTEXERCICIO).
                glbSQL = glbSQL & "   AND MFV.ANO_META_FISICA = LDODPA.DTEXERCICIO"
                glbSQL = glbSQL & " LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO MFE"
                glbSQL = glbSQL & "    ON MFE.ID_LDODefinicaoProjAtividade = LDODPA.ID"
                ' Stage goals carry a full date, so YEAR() reduces it to the exercise year before
                ' comparing. For example, a stage dated in March 2026 counts toward exercise 2026.
                glbSQL = glbSQL & "   AND YEAR(MFE.DATA_PREVISTA_META_FISICA) = LDODPA.DTEXERCICIO"
                ' Filters on the version and year read from PPAVersao.
                glbSQL = glbSQL & " WHERE LDODPA.nrVersao = " & iNrVersao
                glbSQL = glbSQL & "   AND LDODPA.dtAnoReferencia = " & iDtVigencia

                ' Document type 4 excludes rows marked 'O', and every other type excludes rows
                ' marked 'E'. A row with NULL idOperacao fails either "<>" test in SQL and is
                ' dropped in both cases.
                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDODPA.idOperacao <> 'O'"
                Else
                    glbSQL = glbSQL & " AND LDODPA.idOperacao <> 'E'"
                End If

                ' Grouping uses the raw idOperacao, so 'O' and 'I' rows of the same action and
                ' product come out as separate rows, even though both display as Incluído.
                glbSQL = glbSQL & " GROUP BY LDOPA.dsProjetoAtividade, LDOPro.dsProduto, LDOPro.cdUnidade, LDOPro.unProduto, LDOUM.dsDescricao, LDODPA.idOperacao "

            ' Case 3028 builds the same goal totals as 3027, but per product only, without the
            ' action table, and sorted by product description.
            Case 3028 'PRODUTOS DE META FÍSICA INCLUÍDOS OU EXCLUÍDOS NA LDO

                ' Without the action join, every definition row for a product falls into one group
                ' per unit and operation code, whichever action it belongs to.
                glbSQL = "SELECT LDOPro.dsProduto AS dsProduto,"
                glbSQL = glbSQL & "      CASE WHEN LDOPro.cdUnidade = 0 THEN LDOPro.unProduto ELSE LDOUM.dsDescricao END AS unMedidaProduto,"
                glbSQL = glbSQL & "      SUM(COALESCE(MFV.VALOR_META_FISICA,0)) + SUM(COALESCE(MFE.VALOR_MARCO_META_FISICA,0)) AS MetaFisicaPorProdutoTotal,"
                glbSQL = glbSQL & "      CASE WHEN LDODPA.idOperacao = 'O' OR LDODPA.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODPA.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END As tpOperacaoLDO"
                glbSQL = glbSQL & " FROM LDODefinicaoProjAtividade AS LDODPA"
                glbSQL = glbSQL & " INNER JOIN PPAProdutos AS LDOPro ON LDOPro.cdProduto = LDODPA.cdProduto AND LDOPro.cdchaveprimaria = 0"
                glbSQL = glbSQL & " LEFT JOIN PPAUnidadesMedida AS LDOUM ON LDOUM.cdCodigo = LDOPro.cdUnidade "
                glbSQL = glbSQL & " LEFT JOIN DEFINICAO_METASFISICAS_VALOR MFV"
                glbSQL = glbSQL & "    ON MFV.ID_LDODefinicaoProjAtividade = LDODPA.ID"
                glbSQL = glbSQL & "   AND MFV.ANO_META_FISICA = LDODPA.DTEXERCICIO"
                glbSQL = glbSQL & " LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO MFE"
                glbSQL = glbSQL & "    ON MFE.ID_LDODefinicaoProjAtividade = LDODPA.ID"
                glbSQL = glbSQL & "   AND YEAR(MFE.DATA_PREVISTA_META_FISICA) = LDODPA.DTEXERCICIO"
                glbSQL = glbSQL & " WHERE LDODPA.nrVersao = " & iNrVersao
                glbSQL = glbSQL & "   AND LDODPA.dtAnoReferencia = " & iDtVigencia

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDODPA.idOperacao <> 'O'"
                Else
                    glbSQL = glbSQL & " AND LDODPA.idOperacao <> 'E'"
                End If

                glbSQL = glbSQL & " GROUP BY LDOPro.dsProduto, LDOPro.cdUnidade, LDOPro.unProduto, LDOUM.dsDescricao, LDODPA.idOperacao"
                ' Sorts by the output alias. SQL Server accepts aliases in ORDER BY, though not in
                ' GROUP BY.
                glbSQL = glbSQL & " ORDER BY dsProduto "

            ' Case 3029 returns a single net revenue estimate: ordinary rows add and deduction
            ' rows subtract.
            Case 3029  'ESTIMATIVA DA RECEITA TOTAL PARA O ORÇAMENTO PROPOSTO LÍQUIDA LDO

                ' idTipoDeducao 0 marks an ordinary revenue row, and any other value marks a
                ' deduction, which is negated. Example: a row with 100 direct and 20 indirect at
                ' type 0, plus a row with 15 and 0 at type 1, gives 120 − 15 = 105.
                glbSQL = "SELECT SUM(iif(LDOEstimativaReceita.idTipoDeducao = 0, (vlReceitaDireta + vlReceitaIndireta), (vlReceitaDireta + vlReceitaIndireta) * -1 )) "
                glbSQL = glbSQL & " As ReceitaTotalEstimadaLiquidaLDO "
                glbSQL = glbSQL & " FROM LDOEstimativaReceita "
                ' The WHERE keyword is followed directly by the operation filter, so that filter
                ' must come first, with no leading AND.
                glbSQL = glbSQL & " WHERE "

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " LDOEstimativaReceita.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " LDOEstimativaReceita.idOperacao <> 'E' "
                End If

                ' With no matching rows, SUM returns one row holding NULL rather than no row at
                ' all.
                glbSQL = glbSQL & " AND LDOEstimativaReceita.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDOEstimativaReceita.nrVersao = " & iNrVersao

            ' Case 3030 returns the gross estimate: the same sum as 3029, but over ordinary rows
            ' only, with no deductions.
            Case 3030  'ESTIMATIVA DA RECEITA TOTAL BRUTA PARA O ORÇAMENTO PROPOSTO LDO

                glbSQL = "SELECT SUM(vlReceitaDireta + vlReceitaIndireta) As ReceitaTotalEstimadaBrutaLDO "
                glbSQL = glbSQL & " FROM LDOEstimativaReceita "
                ' Deduction rows are simply left out here, not subtracted.
                glbSQL = glbSQL & " WHERE LDOEstimativaReceita.idTipoDeducao = 0 "

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND LDOEstimativaReceita.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDOEstimativaReceita.nrVersao = " & iNrVersao

            ' Case 3031 totals current revenue by economic category levels 1 and 2, labelled per
            ' operation, with each level-2 description taken from the exercise database.
            Case 3031 'ESTIMATIVA DE RECEITA CORRENTE POR CATEGORIA ECONÔMICA (NÍVEIS 1 E 2) LDO

                ' The outer query reads the derived table below, which works out both category
                ' levels once per revenue row. The function calls are therefore not repeated in
                ' the SELECT list and the GROUP BY.
                glbSQL = "SELECT ldoestimativareceita.cdcategorianivel1     AS cdcategorianivel1,"
                glbSQL = glbSQL & " ldoestimativareceita.cdcategorianivel2  AS cdcategorianivel2,"
                glbSQL = glbSQL & " Sum(vlreceitadireta + vlreceitaindireta) AS vlrreceitacorrentenivel2ldo,"
                glbSQL = glbSQL & " tpoperacaoldo, ldonaturezareceita.dsnaturezareceita  AS dscateconomicaldo,"
                ' The label joins the level-2 code, a hyphen and the description. For example, a
                ' level-2 code of 1 gives "1-" followed by the description. CONVERT to VARCHAR
                ' without a length allows up to 30 characters, which is ample for a small code.
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel2) + '-' + ldonaturezareceita.dsnaturezareceita AS cddscateconomica"
                glbSQL = glbSQL & " from (SELECT "
                ' Database names are assembled at run time: glbPrefixoPPA followed by "ppa" for
                ' the planning database that holds the level functions, and glbPrefixoSql plus
                ' "cpe" plus glbExercicio for the exercise database. All of these must be set
                ' before this method runs.
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita, 1) AS cdcategorianivel1,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita, 2) AS cdcategorianivel2,"
                glbSQL = glbSQL & " vlreceitadireta,vlreceitaindireta,idtipodeducao,"
                glbSQL = glbSQL & " CASE WHEN ldoestimativareceita.idoperacao = 'O'"
                glbSQL = glbSQL & " OR ldoestimativareceita.idoperacao = 'I' THEN 'Incluído' ELSE CASE"
                glbSQL = glbSQL & " WHEN ldoestimativareceita.idoperacao = 'A' THEN 'Alterado' ELSE 'Extinto'"
                glbSQL = glbSQL & " END END AS tpoperacaoldo FROM  ldoestimativareceita WHERE "
                glbSQL = glbSQL & " LDOEstimativaReceita.dtAnoReferencia = " & iDtVigencia & " AND LDOEstimativaReceita.nrVersao = " & iNrVersao
                ' Only ordinary rows (idTipoDeducao 0) are counted, so this total never includes
                ' deductions.
                glbSQL = glbSQL & " AND LDOEstimativaReceita.idTipoDeducao = 0 "
                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'E' "
                End If
                ' Keeps only rows whose nature of revenue has level-1 category 1. The function is
                ' called again here because a derived column cannot be referenced in the WHERE of
                ' the same SELECT.
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita, 1) = 1 "
                glbSQL = glbSQL & " ) AS ldoestimativareceita"
                ' The description source holds the revenue natures of the exercise database,
                ' restricted to the level whose planning-side number (nrnivel) is 2.
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_receita.cdnaturezareceita,dataview_natureza_receita.dsNaturezaReceita"
                glbSQL = glbSQL & " FROM   " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_receita AS dataview_natureza_receita"
                ' TOP 1 picks a single level id. If the planning table held several rows with
                ' nrnivel 2, one of them would be chosen without any defined order.
                glbSQL = glbSQL & " WHERE  dataview_natureza_receita.idnaturezareceitanivel = (SELECT TOP 1 idnaturezareceitanivel"
                glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "ppa.dbo.ppanaturezareceitanivel AS ldonaturezareceitanivel"
                glbSQL = glbSQL & " WHERE  ldonaturezareceitanivel.nrnivel = 2)) AS ldonaturezareceita"
                ' A description row matches a revenue group when its code yields the same level-1
                ' and level-2 values. With an INNER JOIN, a group that has no matching description
                ' drops out of the result.
                glbSQL = glbSQL & " ON " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(ldonaturezareceita.cdNaturezaReceita, 1) = ldoestimativareceita.cdCategoriaNivel1"
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezareceita.cdnaturezareceita, 2) = ldoestimativareceita.cdcategorianivel2"
                ' The label expression is repeated in full, because SQL Server does not accept the
                ' SELECT alias in GROUP BY. Both copies must stay identical.
                glbSQL = glbSQL & " GROUP  BY ldoestimativareceita.cdcategorianivel1,ldoestimativareceita.cdcategorianivel2,"
                glbSQL = glbSQL & " ldonaturezareceita.dsnaturezareceita,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel2) + '-' + ldonaturezareceita.dsnaturezareceita"
                glbSQL = glbSQL & " ORDER  BY cdcategorianivel1, cdCategoriaNivel2"

            ' Case 3032 returns one row with the proposed budget split by sphere: 0 fiscal, 1
            ' social security, 2 investment.
            Case 3032  'DOTAÇÃO ORÇAMENTÁRIA ROPOSTA PARA O EXERCÍCIO LDO TOTAL

                glbSQL = "SELECT "
                ' Each CASE passes the value only for its own sphere, so an item with any other
                ' sphere code counts in none of the three columns.
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN Valor ELSE 0 END) As vOrcadoFiscalLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN Valor ELSE 0 END) As vOrcadoSeguridadeLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN Valor ELSE 0 END) As vOrcadoInvestimentoLDOTotal "
                ' A comma join. The WHERE conditions below act as the join, and an item with no
                ' matching definition row is dropped.
                glbSQL = glbSQL & " FROM LDODefinicaoProjAtividadeItens, LDODefinicaoProjAtividade "
                ' Items and definitions are matched on thirteen key columns. Leaving any one out
                ' would pair an item with definitions of other actions and multiply its value in
                ' the sums.
                glbSQL = glbSQL & " WHERE LDODefinicaoProjAtividadeItens.dtAnoReferencia = LDODefinicaoProjAtividade.dtAnoReferencia "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = LDODefinicaoProjAtividade.nrVersao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidadeGestora = LDODefinicaoProjAtividade.cdUnidadeGestora "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdPrograma = LDODefinicaoProjAtividade.cdPrograma "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdOrgao = LDODefinicaoProjAtividade.cdOrgao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidade = LDODefinicaoProjAtividade.cdUnidade "
                ' The two tables name the exercise column differently: dtAnoExercicio on items and
                ' dtExercicio on definitions.
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoExercicio = LDODefinicaoProjAtividade.dtExercicio "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDepartamento = LDODefinicaoProjAtividade.cdDepartamento "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDestino = LDODefinicaoProjAtividade.cdDestino "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdProjetoAtividade = LDODefinicaoProjAtividade.cdProjetoAtividade "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubProjetoSubAtividade = LDODefinicaoProjAtividade.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdFuncao = LDODefinicaoProjAtividade.cdFuncao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubFuncao = LDODefinicaoProjAtividade.cdSubFuncao "
                ' Year and version are applied to the item table. The key match carries them over
                ' to the definition side.
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = " & iNrVersao

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'E' "
                End If

            ' Case 3033 totals the proposed budget per body (órgão) and operation, for all values,
            ' own resources and linked resources, each also split by sphere.
            Case 3033  'DOTAÇÃO ORÇAMENTÁRIA ROPOSTA PARA O EXERCÍCIO LDO POR ÓRGÃO TOTAL

                glbSQL = "SELECT "
                ' COMPLETA is applied to the body code with '00'. The same expression is repeated
                ' in the label, the GROUP BY and the ORDER BY, so all the copies must match.
                glbSQL = glbSQL & " COMPLETA(LDOOrgao.cdOrgao, '00') As cdOrgaoLDO, "
                ' CONVERT to VARCHAR lets the description be grouped and concatenated. Without a
                ' length, SQL Server cuts it at 30 characters.
                glbSQL = glbSQL & " CONVERT(VARCHAR, LDOOrgao.dsOrgaoUnidade) As dsOrgaoLDO, "
                glbSQL = glbSQL & " CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'O' or LDODefinicaoProjAtividadeItens.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END As tpOperacaoLDO, "
                glbSQL = glbSQL & " COMPLETA(LDOOrgao.cdOrgao, '00') + ' ' + CONVERT(VARCHAR, LDOOrgao.dsOrgaoUnidade) As cdDsOrgaoLDO, "
                ' Valor, ValorProprio and ValorVinculado are unqualified. They resolve only while
                ' exactly one table in the FROM clause has each of those columns.
                glbSQL = glbSQL & " SUM(Valor) As vlTotalDespesaporOrgaoLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN Valor ELSE 0 END) As vlTotalDespesaporOrgaoFiscalLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN Valor ELSE 0 END) As vlTotalDespesaporOrgaoSeguridadeLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN Valor ELSE 0 END) As vlTotalDespesaporOrgaoInvestimentoLDOTotal, "
                glbSQL = glbSQL & " SUM(ValorProprio) As vlTotalDespesaporOrgaoLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporOrgaoFiscalLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporOrgaoSeguridadeLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporOrgaoInvestimentoLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(ValorVinculado) As vlTotalDespesaporOrgaoLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporOrgaoFiscalLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporOrgaoSeguridadeLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporOrgaoInvestimentoLDORecursosVinculadosTotal "
                ' In "A, B LEFT JOIN C", the LEFT JOIN binds only to B, so the ON clause may refer
                ' only to the definition table and the body table. Swapping the two
                ' comma-separated tables would make the ON clause invalid.
                glbSQL = glbSQL & " FROM LDODefinicaoProjAtividadeItens, LDODefinicaoProjAtividade LEFT JOIN PPAOrgaoUnidade LDOOrgao "
                glbSQL = glbSQL & " ON LDODefinicaoProjAtividade.cdOrgao = LDOOrgao.cdOrgao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividade.dtExercicio = LDOOrgao.dtExercicio "
                ' The row with cdUnidade 0 is the body's own record, not one of its units. A body
                ' with no such row for the exercise still appears, with a NULL code and
                ' description.
                glbSQL = glbSQL & " AND LDOOrgao.cdUnidade = 0 "
                glbSQL = glbSQL & " WHERE LDODefinicaoProjAtividadeItens.dtAnoReferencia = LDODefinicaoProjAtividade.dtAnoReferencia "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = LDODefinicaoProjAtividade.nrVersao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidadeGestora = LDODefinicaoProjAtividade.cdUnidadeGestora "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdPrograma = LDODefinicaoProjAtividade.cdPrograma "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdOrgao = LDODefinicaoProjAtividade.cdOrgao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidade = LDODefinicaoProjAtividade.cdUnidade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoExercicio = LDODefinicaoProjAtividade.dtExercicio "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDepartamento = LDODefinicaoProjAtividade.cdDepartamento "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDestino = LDODefinicaoProjAtividade.cdDestino "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdProjetoAtividade = LDODefinicaoProjAtividade.cdProjetoAtividade "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubProjetoSubAtividade = LDODefinicaoProjAtividade.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdFuncao = LDODefinicaoProjAtividade.cdFuncao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubFuncao = LDODefinicaoProjAtividade.cdSubFuncao "

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = " & iNrVersao
                ' The GROUP BY repeats the operation CASE rather than the raw code, so 'O' and 'I'
                ' rows merge into one Incluído line per body.
                glbSQL = glbSQL & " GROUP BY COMPLETA(LDOOrgao.cdOrgao, '00'), CONVERT(VARCHAR, LDOOrgao.dsOrgaoUnidade), "
                glbSQL = glbSQL & " CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'O' or LDODefinicaoProjAtividadeItens.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END, "
                glbSQL = glbSQL & " COMPLETA(LDOOrgao.cdOrgao, '00') + ' ' + CONVERT(VARCHAR, LDOOrgao.dsOrgaoUnidade) "
                glbSQL = glbSQL & " ORDER BY COMPLETA(LDOOrgao.cdOrgao, '00') "

            ' Case 3034 totals the proposed budget per body and unit, with the same value and
            ' sphere split as 3033.
            Case 3034 'DOTAÇÃO ORÇAMENTÁRIA ROPOSTA PARA O EXERCÍCIO LDO POR UNIDADE TOTAL

                glbSQL = "SELECT "
                glbSQL = glbSQL & " LDODefinicaoProjAtividadeItens.cdOrgao, LDODefinicaoProjAtividadeItens.cdUnidade, "
                ' The unit description and code-description columns are returned as single blanks.
                ' No description join is made here.
                glbSQL = glbSQL & " ' ' As UnidadeLDO, ' ' As CodDsUnidadeLDO, "
                glbSQL = glbSQL & " CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'O' or LDODefinicaoProjAtividadeItens.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END As tpOperacaoLDO, "
                glbSQL = glbSQL & " SUM(Valor) As vlTotalDespesaporUnidadeLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN Valor ELSE 0 END) As vlTotalDespesaporUnidadeFiscalLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN Valor ELSE 0 END) As vlTotalDespesaporUnidadeSeguridadeLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN Valor ELSE 0 END) As  vlTotalDespesaporUnidadeInvestimentoLDOTotal, "
                glbSQL = glbSQL & " SUM(ValorProprio) As vlTotalDespesaporUnidadeLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporUnidadeFiscalLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporUnidadeSeguridadeLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporUnidadeInvestimentoLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(ValorVinculado) As vlTotalDespesaporUnidadeLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporUnidadeFiscalLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporUnidadeSeguridadeLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporUnidadeInvestimentoLDORecursosVinculadosTotal "
                glbSQL = glbSQL & " FROM LDODefinicaoProjAtividadeItens, LDODefinicaoProjAtividade "
                glbSQL = glbSQL & " WHERE LDODefinicaoProjAtividadeItens.dtAnoReferencia = LDODefinicaoProjAtividade.dtAnoReferencia "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = LDODefinicaoProjAtividade.nrVersao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidadeGestora = LDODefinicaoProjAtividade.cdUnidadeGestora "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdPrograma = LDODefinicaoProjAtividade.cdPrograma "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdOrgao = LDODefinicaoProjAtividade.cdOrgao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidade = LDODefinicaoProjAtividade.cdUnidade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoExercicio = LDODefinicaoProjAtividade.dtExercicio "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDepartamento = LDODefinicaoProjAtividade.cdDepartamento "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDestino = LDODefinicaoProjAtividade.cdDestino "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdProjetoAtividade = LDODefinicaoProjAtividade.cdProjetoAtividade "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubProjetoSubAtividade = LDODefinicaoProjAtividade.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdFuncao = LDODefinicaoProjAtividade.cdFuncao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubFuncao = LDODefinicaoProjAtividade.cdSubFuncao "

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = " & iNrVersao
                ' The rows are grouped by the item's body and unit codes plus the merged operation
                ' label.
                glbSQL = glbSQL & " GROUP BY LDODefinicaoProjAtividadeItens.cdOrgao, LDODefinicaoProjAtividadeItens.cdUnidade, "
                glbSQL = glbSQL & " CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'O' or LDODefinicaoProjAtividadeItens.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END "
                glbSQL = glbSQL & " ORDER BY LDODefinicaoProjAtividadeItens.cdOrgao, LDODefinicaoProjAtividadeItens.cdUnidade"

            ' Case 3035 totals the proposed budget per function, with descriptions from
            ' QueryFuncao.
            Case 3035 'DOTAÇÃO ORÇAMENTÁRIA ROPOSTA PARA O EXERCÍCIO LDO POR FUNÇÃO TOTAL

                glbSQL = "SELECT "
                glbSQL = glbSQL & "LDODefinicaoProjAtividadeItens.cdFuncao As cdFuncaoLDO, "
                ' The description is NULL for a function code with no row in QueryFuncao, because
                ' the join below is a LEFT JOIN.
                glbSQL = glbSQL & "CONVERT(VARCHAR, QueryFuncao.dsFuncao) As dsFuncaoLDO, "
                glbSQL = glbSQL & "CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'O' or LDODefinicaoProjAtividadeItens.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END As tpOperacaoLDO, "
                glbSQL = glbSQL & "CONVERT(VARCHAR, LDODefinicaoProjAtividadeItens.cdFuncao) + ' ' + CONVERT(VARCHAR, QueryFuncao.dsFuncao) As cdDsFuncaoLDO, "
                glbSQL = glbSQL & " SUM(Valor) As vlTotalDespesaporFuncaoLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN Valor ELSE 0 END) As vlTotalDespesaporFuncaoFiscalLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN Valor ELSE 0 END) As vlTotalDespesaporFuncaoSeguridadeLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN Valor ELSE 0 END) As vlTotalDespesaporFuncaoInvestimentoLDOTotal, "
                glbSQL = glbSQL & " SUM(ValorProprio) As vlTotalDespesaporFuncaoLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporFuncaoFiscalLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporFuncaoSeguridadeLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporFuncaoInvestimentoLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(ValorVinculado) As vlTotalDespesaporFuncaoLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporFuncaoFiscalLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporFuncaoSeguridadeLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporFuncaoInvestimentoLDORecursosVinculadosTotal "
                glbSQL = glbSQL & "FROM LDODefinicaoProjAtividade, LDODefinicaoProjAtividadeItens "
                ' The LEFT JOIN binds to the item table, the one right before it, which is why the
                ' ON clause uses the item's function code.
                glbSQL = glbSQL & "LEFT JOIN QueryFuncao "
                glbSQL = glbSQL & "ON LDODefinicaoProjAtividadeItens.cdFuncao = QueryFuncao.cdFuncao "
                ' Function descriptions are taken only from rows with idPortaria42 equal to 2.
                ' Case 3037 uses glbPortaria42 instead.
                glbSQL = glbSQL & " AND QueryFuncao.idPortaria42 = 2 "
                glbSQL = glbSQL & "WHERE LDODefinicaoProjAtividadeItens.dtAnoReferencia = LDODefinicaoProjAtividade.dtAnoReferencia "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = LDODefinicaoProjAtividade.nrVersao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidadeGestora = LDODefinicaoProjAtividade.cdUnidadeGestora "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdPrograma = LDODefinicaoProjAtividade.cdPrograma "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdOrgao = LDODefinicaoProjAtividade.cdOrgao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidade = LDODefinicaoProjAtividade.cdUnidade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoExercicio = LDODefinicaoProjAtividade.dtExercicio "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDepartamento = LDODefinicaoProjAtividade.cdDepartamento "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDestino = LDODefinicaoProjAtividade.cdDestino "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdProjetoAtividade = LDODefinicaoProjAtividade.cdProjetoAtividade "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubProjetoSubAtividade = LDODefinicaoProjAtividade.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdFuncao = LDODefinicaoProjAtividade.cdFuncao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubFuncao = LDODefinicaoProjAtividade.cdSubFuncao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = " & iNrVersao
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoReferencia = " & iDtVigencia

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & "GROUP BY LDODefinicaoProjAtividadeItens.cdFuncao, CONVERT(VARCHAR, QueryFuncao.dsFuncao), "
                glbSQL = glbSQL & "CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'O' or LDODefinicaoProjAtividadeItens.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END, "
                glbSQL = glbSQL & "CONVERT(VARCHAR, LDODefinicaoProjAtividadeItens.cdFuncao) + ' ' + CONVERT(VARCHAR, QueryFuncao.dsFuncao) "
                ' Sorts by the output aliases, first by function code and then by description.
                glbSQL = glbSQL & "ORDER BY cdFuncaoLDO, DsFuncaoLDO "

            ' Case 3036 totals the proposed budget per body, unit and department (sub-unit), with
            ' the same value and sphere columns as the cases before it.
            Case 3036

                glbSQL = "SELECT "
                glbSQL = glbSQL & "LDODefinicaoProjAtividadeItens.cdOrgao, "
                glbSQL = glbSQL & "LDODefinicaoProjAtividadeItens.cdUnidade, "
                glbSQL = glbSQL & "LDODefinicaoProjAtividadeItens.cdDepartamento, "
                ' The department description and code-description columns are returned as empty
                ' strings. No description join is made.
                glbSQL = glbSQL & "'' As dsDepartamento, '' As cdDsDepartamento, "
                glbSQL = glbSQL & "CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'O' or LDODefinicaoProjAtividadeItens.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END As tpOperacaoLDO, "
                glbSQL = glbSQL & " SUM(Valor) As vlTotalDespesaporSubUnidadeLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN Valor ELSE 0 END) As vlTotalDespesaporSubUnidadeFiscalLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN Valor ELSE 0 END) As vlTotalDespesaporSubUnidadeSeguridadeLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN Valor ELSE 0 END) As vlTotalDespesaporSubUnidadeInvestimentoLDOTotal, "
                glbSQL = glbSQL & " SUM(ValorProprio) As vlTotalDespesaporSubUnidadeLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporSubUnidadeFiscalLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporSubUnidadeSeguridadeLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN ValorProprio ELSE 0 END) As vlTotalDespesaporSubUnidadeInvestimentoLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(ValorVinculado) As vlTotalDespesaporSubUnidadeLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporSubUnidadeFiscalLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporSubUnidadeSeguridadeLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaporSubUnidadeInvestimentoLDORecursosVinculadosTotal "
                glbSQL = glbSQL & " from LDODefinicaoProjAtividade, LDODefinicaoProjAtividadeItens "
                glbSQL = glbSQL & " Where LDODefinicaoProjAtividadeItens.dtAnoReferencia = LDODefinicaoProjAtividade.dtAnoReferencia "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = LDODefinicaoProjAtividade.nrVersao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidadeGestora = LDODefinicaoProjAtividade.cdUnidadeGestora "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdPrograma = LDODefinicaoProjAtividade.cdPrograma "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdOrgao = LDODefinicaoProjAtividade.cdOrgao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidade = LDODefinicaoProjAtividade.cdUnidade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoExercicio = LDODefinicaoProjAtividade.dtExercicio "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDepartamento = LDODefinicaoProjAtividade.cdDepartamento "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDestino = LDODefinicaoProjAtividade.cdDestino "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdProjetoAtividade = LDODefinicaoProjAtividade.cdProjetoAtividade "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubProjetoSubAtividade = LDODefinicaoProjAtividade.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdFuncao = LDODefinicaoProjAtividade.cdFuncao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubFuncao = LDODefinicaoProjAtividade.cdSubFuncao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = " & iNrVersao
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoReferencia = " & iDtVigencia

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'E' "
                End If

                ' The GROUP BY begins right after the filter, whose trailing space keeps the two
                ' parts of the SQL apart.
                glbSQL = glbSQL & "GROUP BY LDODefinicaoProjAtividadeItens.cdOrgao, "
                glbSQL = glbSQL & "LDODefinicaoProjAtividadeItens.cdUnidade, LDODefinicaoProjAtividadeItens.cdDepartamento, "
                glbSQL = glbSQL & "CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'O' or LDODefinicaoProjAtividadeItens.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END "
                glbSQL = glbSQL & "ORDER BY LDODefinicaoProjAtividadeItens.cdOrgao, "
                glbSQL = glbSQL & "LDODefinicaoProjAtividadeItens.cdUnidade, "
                glbSQL = glbSQL & "LDODefinicaoProjAtividadeItens.cdDepartamento "

            ' Case 3037 totals by the item's sub-function code. The aliases and the join use
            ' program names and QueryPrograma.
            Case 3037 ' DOTAÇÃO ORÇAMENTÁRIA ROPOSTA PARA O EXERCÍCIO LDO POR SUBFUNÇÃO TOTAL

                glbSQL = "SELECT "
                ' The sub-function code is returned under the alias cdProgramaLDO, and it is the
                ' key matched against QueryPrograma.cdPrograma below.
                glbSQL = glbSQL & " LDODefinicaoProjAtividadeItens.cdSubFuncao As cdProgramaLDO, "
                glbSQL = glbSQL & " Programa.dsPrograma As dsProgramaLDO, "
                glbSQL = glbSQL & " CONVERT(VARCHAR, LDODefinicaoProjAtividadeItens.cdSubFuncao) + ' ' + Programa.dsPrograma As cdDsProgramaLDO, "
                glbSQL = glbSQL & " CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'O' or LDODefinicaoProjAtividadeItens.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END As tpOperacaoLDO, "
                glbSQL = glbSQL & " SUM(Valor) As vlTotalDespesaPorSubfuncaoLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN Valor ELSE 0 END) As vlTotalDespesaPorSubfuncaoFiscalLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN Valor ELSE 0 END) As vlTotalDespesaPorSubfuncaoSeguridadeLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN Valor ELSE 0 END) As vlTotalDespesaPorSubfuncaoInvestimentoLDOTotal, "
                glbSQL = glbSQL & " SUM(ValorProprio) As vlTotalDespesaPorSubfuncaoLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN ValorProprio ELSE 0 END) As vlTotalDespesaPorSubfuncaoFiscalLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN ValorProprio ELSE 0 END) As vlTotalDespesaPorSubfuncaoSeguridadeLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN ValorProprio ELSE 0 END) As vlTotalDespesaPorSubfuncaoInvestimentoLDORecursosPropriosTotal, "
                glbSQL = glbSQL & " SUM(ValorVinculado) As vlTotalDespesaPorSubfuncaoLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaPorSubfuncaoFiscalLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaPorSubfuncaoSeguridadeLDORecursosVinculadosTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN ValorVinculado ELSE 0 END) As vlTotalDespesaPorSubfuncaoInvestimentoLDORecursosVinculadosTotal "
                glbSQL = glbSQL & " FROM LDODefinicaoProjAtividade, LDODefinicaoProjAtividadeItens "
                glbSQL = glbSQL & " LEFT JOIN QueryPrograma Programa "
                glbSQL = glbSQL & " ON LDODefinicaoProjAtividadeItens.cdSubFuncao = Programa.cdPrograma "
                ' The portaria filter comes from the global glbPortaria42, concatenated as a
                ' number.
                glbSQL = glbSQL & " AND Programa.idPortaria42 = " & glbPortaria42
                glbSQL = glbSQL & " WHERE LDODefinicaoProjAtividadeItens.dtAnoReferencia = LDODefinicaoProjAtividade.dtAnoReferencia "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = LDODefinicaoProjAtividade.nrVersao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidadeGestora = LDODefinicaoProjAtividade.cdUnidadeGestora "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdPrograma = LDODefinicaoProjAtividade.cdPrograma "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdOrgao = LDODefinicaoProjAtividade.cdOrgao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidade = LDODefinicaoProjAtividade.cdUnidade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoExercicio = LDODefinicaoProjAtividade.dtExercicio "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDepartamento = LDODefinicaoProjAtividade.cdDepartamento "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdDestino = LDODefinicaoProjAtividade.cdDestino "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdProjetoAtividade = LDODefinicaoProjAtividade.cdProjetoAtividade "

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubProjetoSubAtividade = LDODefinicaoProjAtividade.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdFuncao = LDODefinicaoProjAtividade.cdFuncao "
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdSubFuncao = LDODefinicaoProjAtividade.cdSubFuncao "

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = " & iNrVersao
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " GROUP BY LDODefinicaoProjAtividadeItens.cdSubFuncao, "
                glbSQL = glbSQL & " CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'O' or LDODefinicaoProjAtividadeItens.idOperacao = 'I' THEN 'Incluído' ELSE CASE WHEN LDODefinicaoProjAtividadeItens.idOperacao = 'A' THEN 'Alterado' ELSE 'Extinto' END END, "
                glbSQL = glbSQL & " Programa.dsPrograma, CONVERT(VARCHAR, LDODefinicaoProjAtividadeItens.cdSubFuncao) + ' ' + Programa.dsPrograma "
                glbSQL = glbSQL & " ORDER BY LDODefinicaoProjAtividadeItens.cdSubFuncao "

            ' Case 3038 totals by level-1 economic category of the nature of expense, with all
            ' categories except 9, and splits each total by sphere.
            Case 3038 'DOTAÇÃO ORÇAMENTÁRIA ROPOSTA PARA O EXERCÍCIO LDO POR CATEGORIA ECONÔMICA NIVEL 1 TOTAL

                glbSQL = "SELECT ldovalor.cdcategorianivel1, ldonaturezadespesa.dsNaturezaDespesa      AS dscategorianivel1ldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldovalor.cdcategorianivel1) + ' ' + ldonaturezadespesa.dsNaturezaDespesa AS cddscategorianivel1ldo,"
                glbSQL = glbSQL & " tpoperacaoldo,"
                glbSQL = glbSQL & " Sum(valor)       AS vltotaldespesaporcateconomicanivel1ldototal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 0 THEN valor"
                glbSQL = glbSQL & " ELSE 0 END)     AS vltotaldespesaporcateconomicanivel1fiscalldototal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 1 THEN valor"
                glbSQL = glbSQL & " ELSE 0 END)   AS vltotaldespesaporcateconomicanivel1seguridadeldototal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 2 THEN valor"
                glbSQL = glbSQL & "     ELSE 0 END)     AS vltotaldespesaporcateconomicanivel1investimentoldototal"
                ' The definition table only supplies the sphere. The values come from the LDOValor
                ' rows prepared in the derived table.
                glbSQL = glbSQL & " from ldodefinicaoprojatividade"
                glbSQL = glbSQL & " Inner Join"
                ' The derived table adds the level-1 category and the operation label to each
                ' value row. Because the category is computed once per row, the outer query can
                ' group by it directly.
                glbSQL = glbSQL & " (SELECT "
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatdespesa (ldovalor.idNaturezaDespesa, 1) AS cdcategorianivel1,"
                glbSQL = glbSQL & " ldovalor.Valor,dtanoreferencia,nrversao,cdunidadegestora,cdorgao,cdprograma,cdunidade,"
                glbSQL = glbSQL & " dtanoexercicio,cddepartamento,cddestino,cdprojetoatividade,cdsubprojetosubatividade,cdfuncao,cdsubfuncao,"
                glbSQL = glbSQL & " CASE WHEN ldovalor.idoperacao = 'O'"
                glbSQL = glbSQL & "  OR ldovalor.idoperacao = 'I' THEN 'Incluído'"
                glbSQL = glbSQL & "  ELSE CASE WHEN ldovalor.idoperacao = 'A' THEN 'Alterado'"
                glbSQL = glbSQL & "  Else 'Extinto' End END    As tpoperacaoldo"
                glbSQL = glbSQL & " from ldovalor Where "
                ' Excludes level-1 category 9. Case 3041 reports that category on its own.
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatdespesa (ldovalor.idNaturezaDespesa, 1) <> 9"

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND LDOValor.nrVersao = " & iNrVersao
                glbSQL = glbSQL & " AND LDOValor.dtAnoReferencia = " & iDtVigencia

                ' The derived table keeps the LDOValor alias, and the thirteen key columns tie
                ' each value row to its action definition. A row without a definition is dropped
                ' by the INNER JOIN.
                glbSQL = glbSQL & " ) as ldovalor"
                glbSQL = glbSQL & " ON ldovalor.dtanoreferencia = ldodefinicaoprojatividade.dtanoreferencia"
                glbSQL = glbSQL & "    AND ldovalor.nrversao = ldodefinicaoprojatividade.nrversao"
                glbSQL = glbSQL & "    AND ldovalor.cdunidadegestora = ldodefinicaoprojatividade.cdunidadegestora"
                glbSQL = glbSQL & "    AND ldovalor.cdprograma = ldodefinicaoprojatividade.cdprograma"
                glbSQL = glbSQL & "    AND ldovalor.cdorgao = ldodefinicaoprojatividade.cdorgao"
                glbSQL = glbSQL & "    AND ldovalor.cdunidade = ldodefinicaoprojatividade.cdunidade"
                glbSQL = glbSQL & "    AND ldovalor.dtanoexercicio = ldodefinicaoprojatividade.dtexercicio"
                glbSQL = glbSQL & "    AND ldovalor.cddepartamento = ldodefinicaoprojatividade.cddepartamento"
                glbSQL = glbSQL & "    AND ldovalor.cddestino = ldodefinicaoprojatividade.cddestino"
                glbSQL = glbSQL & "    AND ldovalor.cdprojetoatividade = ldodefinicaoprojatividade.cdprojetoatividade"
                glbSQL = glbSQL & "    AND ldovalor.cdsubprojetosubatividade = ldodefinicaoprojatividade.cdsubprojetosubatividade"
                glbSQL = glbSQL & "    AND ldovalor.cdfuncao = ldodefinicaoprojatividade.cdfuncao"
                glbSQL = glbSQL & "    AND ldovalor.cdsubfuncao = ldodefinicaoprojatividade.cdsubfuncao"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_despesa.cdnaturezadespesa,"
                glbSQL = glbSQL & " dataview_natureza_despesa.dsNaturezaDespesa"
                glbSQL = glbSQL & " FROM  " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_despesa AS dataview_natureza_despesa"
                glbSQL = glbSQL & " WHERE  dataview_natureza_despesa.idnaturezaDespesanivel = (SELECT TOP 1 idnaturezadespesanivel"
                glbSQL = glbSQL & " FROM   " & glbPrefixoPPA & "ppa.dbo.ppanaturezadespesanivel AS ldonaturezadespesanivel"
                ' Descriptions come from the nature-of-expense level whose planning-side number is
                ' 1, matching the level-1 grouping.
                glbSQL = glbSQL & " WHERE  ldonaturezaDespesanivel.nrnivel = 1)) AS ldonaturezadespesa"
                glbSQL = glbSQL & " ON "
                ' A description row matches when its code yields the same level-1 value. A
                ' category with no such description is dropped from the totals.
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(ldonaturezadespesa.cdNaturezaDespesa, 1) = ldovalor.cdCategoriaNivel1"
                glbSQL = glbSQL & " GROUP  BY ldovalor.cdcategorianivel1,ldonaturezadespesa.dsNaturezaDespesa,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldovalor.cdcategorianivel1) + ' ' + ldonaturezadespesa.dsNaturezaDespesa,"
                glbSQL = glbSQL & " tpoperacaoldo"
                glbSQL = glbSQL & " ORDER  BY ldovalor.cdcategorianivel1"


            ' Case 3039 totals current expense: level-1 category 3, broken down by level-2
            ' category and split by sphere.
            Case 3039 'DOTAÇÃO ORÇAMENTÁRIA ROPOSTA PARA O EXERCÍCIO LDO POR CATEGORIA ECONÔMICA NIVEL 2 CORRENTE

                glbSQL = "SELECT ldovalor.cdcategorianivel1,ldovalor.cdcategorianivel2,"
                glbSQL = glbSQL & " ldonaturezadespesa.dsNaturezaDespesa  AS dscategorianivel2ldo,"
                ' The label joins the level-1 code, a dot, the level-2 code, a space and the
                ' description. For example, codes 3 and 1 give "3.1 " followed by the description.
                glbSQL = glbSQL & " Convert(VARCHAR, ldovalor.cdcategorianivel1) + '.' + Convert(VARCHAR, ldovalor.cdcategorianivel2) + ' ' + ldonaturezadespesa.dsNaturezaDespesa AS cddsnaturezadespesaldo,tpoperacaoldo,"
                glbSQL = glbSQL & " Sum(valor) AS vltotaldespesacorrenteporcateconomicaldototal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 0 THEN valor"
                glbSQL = glbSQL & "     ELSE 0 END)         AS vltotaldespesacorrenteporcateconomicafiscalldototal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 1 THEN valor"
                glbSQL = glbSQL & "     ELSE 0 END)  AS vltotaldespesacorrenteporcateconomicaseguridadeldototal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 2 THEN valor"
                glbSQL = glbSQL & "     ELSE 0 END) AS vltotaldespesacorrenteporcateconomicainvestimentoldototal"
                glbSQL = glbSQL & " FROM ldodefinicaoprojatividade Inner Join (SELECT "
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatdespesa (ldovalor.idNaturezaDespesa, 1) AS cdcategorianivel1,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatdespesa (ldovalor.idNaturezaDespesa, 2) AS cdcategorianivel2,"
                glbSQL = glbSQL & " ldovalor.Valor,dtanoreferencia,nrversao,cdunidadegestora,cdorgao,cdprograma,cdunidade,"
                glbSQL = glbSQL & " dtanoexercicio,cddepartamento,cddestino,cdprojetoatividade,cdsubprojetosubatividade,cdfuncao,cdsubfuncao,"
                glbSQL = glbSQL & " CASE WHEN ldovalor.idoperacao = 'O' OR ldovalor.idoperacao = 'I' THEN 'Incluído' ELSE CASE "
                glbSQL = glbSQL & " WHEN ldovalor.idoperacao = 'A' THEN 'Alterado' Else 'Extinto' End"
                glbSQL = glbSQL & " END  As tpoperacaoldo FROM ldovalor WHERE "
                ' Only value rows whose nature has level-1 category 3 are kept.
                glbSQL = glbSQL & glbPrefixoPPA & "_ppa.dbo.Funretornanivelidnatdespesa(ldovalor.idNaturezaDespesa, 1) = 3"

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'E' "
                End If

                ' The closing parenthesis ends the derived table, so the filters on version and
                ' year have to come before it.
                glbSQL = glbSQL & " AND LDOValor.nrVersao = " & iNrVersao & " AND LDOValor.dtAnoReferencia = " & iDtVigencia & " ) as ldovalor"
                glbSQL = glbSQL & " ON ldovalor.dtanoreferencia = ldodefinicaoprojatividade.dtanoreferencia"
                glbSQL = glbSQL & "   AND ldovalor.nrversao = ldodefinicaoprojatividade.nrversao"
                glbSQL = glbSQL & "   AND ldovalor.cdunidadegestora = ldodefinicaoprojatividade.cdunidadegestora"
                glbSQL = glbSQL & "   AND ldovalor.cdprograma = ldodefinicaoprojatividade.cdprograma"
                glbSQL = glbSQL & "   AND ldovalor.cdorgao = ldodefinicaoprojatividade.cdorgao"
                glbSQL = glbSQL & "   AND ldovalor.cdunidade = ldodefinicaoprojatividade.cdunidade"
                glbSQL = glbSQL & "   AND ldovalor.dtanoexercicio = ldodefinicaoprojatividade.dtexercicio"
                glbSQL = glbSQL & "   AND ldovalor.cddepartamento = ldodefinicaoprojatividade.cddepartamento"
                glbSQL = glbSQL & "   AND ldovalor.cddestino = ldodefinicaoprojatividade.cddestino"
                glbSQL = glbSQL & "   AND ldovalor.cdprojetoatividade = ldodefinicaoprojatividade.cdprojetoatividade"
                glbSQL = glbSQL & "   AND ldovalor.cdsubprojetosubatividade = ldodefinicaoprojatividade.cdsubprojetosubatividade"
                glbSQL = glbSQL & "   AND ldovalor.cdfuncao = ldodefinicaoprojatividade.cdfuncao"
                glbSQL = glbSQL & "   AND ldovalor.cdsubfuncao = ldodefinicaoprojatividade.cdsubfuncao"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_despesa.cdnaturezadespesa,"
                glbSQL = glbSQL & " dataview_natureza_despesa.dsNaturezaDespesa"
                glbSQL = glbSQL & " FROM  " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_despesa AS dataview_natureza_despesa"
                glbSQL = glbSQL & " WHERE  dataview_natureza_despesa.idnaturezaDespesanivel = (SELECT TOP 1 idnaturezadespesanivel"
                glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "_ppa.dbo.ppanaturezadespesanivel AS ldonaturezadespesanivel"
                ' Level-2 descriptions come from the nature-of-expense level with planning-side
                ' number 2.
                glbSQL = glbSQL & " WHERE  ldonaturezaDespesanivel.nrnivel = 2)) AS ldonaturezadespesa ON "
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(ldonaturezadespesa.cdNaturezaDespesa, 1) = ldovalor.cdCategoriaNivel1"
                ' A description must match on both levels. A description for level 2 code 1 under
                ' category 4 does not attach to a row under category 3.
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezadespesa.cdNaturezaDespesa, 2) = ldovalor.cdcategorianivel2"
                glbSQL = glbSQL & " GROUP  BY ldovalor.cdcategorianivel1,"
                glbSQL = glbSQL & " ldovalor.cdcategorianivel2, ldonaturezadespesa.dsNaturezaDespesa,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldovalor.cdcategorianivel1) + '.' + Convert(VARCHAR, ldovalor.cdcategorianivel2) + ' ' + ldonaturezadespesa.dsNaturezaDespesa,"
                glbSQL = glbSQL & " tpoperacaoldo ORDER  BY ldovalor.cdcategorianivel1,ldovalor.cdCategoriaNivel2"

            ' Case 3040 builds the same statement as 3039, but for capital expense, level-1
            ' category 4.
            Case 3040 'DOTAÇÃO ORÇAMENTÁRIA PROPOSTA PARA O EXERCÍCIO LDO POR CATEGORIA ECONÔMICA NIVEL 2 CAPITAL

                glbSQL = "SELECT ldovalor.cdcategorianivel1,ldovalor.cdcategorianivel2,"
                glbSQL = glbSQL & " ldonaturezadespesa.dsNaturezaDespesa  AS DsCategoriaNivel2LDO,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldovalor.cdcategorianivel1) + '.' + Convert(VARCHAR, ldovalor.cdcategorianivel2) + ' ' + ldonaturezadespesa.dsNaturezaDespesa AS cdDsNaturezaDespesaLDO, tpOperacaoLDO,"
                glbSQL = glbSQL & " Sum(valor)    AS vlTotalDespesaCapitalporCatEconomicaLDOTotal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 0 THEN valor"
                glbSQL = glbSQL & "     ELSE 0 END)         AS vlTotalDespesaCapitalporCatEconomicaFiscalLDOTotal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 1 THEN valor"
                glbSQL = glbSQL & "     ELSE 0 END)  AS vlTotalDespesaCapitalporCatEconomicaSeguridadeLDOTotal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 2 THEN valor"
                glbSQL = glbSQL & "     ELSE 0 END) AS vlTotalDespesaCapitalporCatEconomicaInvestimentoLDOTotal"
                glbSQL = glbSQL & " FROM ldodefinicaoprojatividade Inner Join (SELECT "
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatdespesa (ldovalor.idNaturezaDespesa, 1) AS cdcategorianivel1,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatdespesa (ldovalor.idNaturezaDespesa, 2) AS cdcategorianivel2,"
                glbSQL = glbSQL & " ldovalor.Valor,dtanoreferencia,nrversao,cdunidadegestora,cdorgao,cdprograma,cdunidade,"
                glbSQL = glbSQL & " dtanoexercicio,cddepartamento,cddestino,cdprojetoatividade,cdsubprojetosubatividade,cdfuncao,cdsubfuncao,"
                glbSQL = glbSQL & " CASE WHEN ldovalor.idoperacao = 'O' OR ldovalor.idoperacao = 'I' THEN 'Incluído' ELSE CASE "
                glbSQL = glbSQL & " WHEN ldovalor.idoperacao = 'A' THEN 'Alterado' Else 'Extinto' End END  As tpoperacaoldo FROM ldovalor WHERE "
                ' The only filter that differs from 3039 is the category value 4.
                glbSQL = glbSQL & glbPrefixoPPA & "_ppa.dbo.Funretornanivelidnatdespesa(ldovalor.idNaturezaDespesa, 1) = 4 "

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND LDOValor.nrVersao = " & iNrVersao
                glbSQL = glbSQL & " AND LDOValor.dtAnoReferencia = " & iDtVigencia & " ) as ldovalor"
                glbSQL = glbSQL & " ON ldovalor.dtanoreferencia = ldodefinicaoprojatividade.dtanoreferencia"
                glbSQL = glbSQL & "   AND ldovalor.nrversao = ldodefinicaoprojatividade.nrversao"
                glbSQL = glbSQL & "   AND ldovalor.cdunidadegestora = ldodefinicaoprojatividade.cdunidadegestora"
                glbSQL = glbSQL & "   AND ldovalor.cdprograma = ldodefinicaoprojatividade.cdprograma"
                glbSQL = glbSQL & "   AND ldovalor.cdorgao = ldodefinicaoprojatividade.cdorgao"
                glbSQL = glbSQL & "   AND ldovalor.cdunidade = ldodefinicaoprojatividade.cdunidade"
                glbSQL = glbSQL & "   AND ldovalor.dtanoexercicio = ldodefinicaoprojatividade.dtexercicio"
                glbSQL = glbSQL & "   AND ldovalor.cddepartamento = ldodefinicaoprojatividade.cddepartamento"
                glbSQL = glbSQL & "   AND ldovalor.cddestino = ldodefinicaoprojatividade.cddestino"
                glbSQL = glbSQL & "   AND ldovalor.cdprojetoatividade = ldodefinicaoprojatividade.cdprojetoatividade"
                glbSQL = glbSQL & "   AND ldovalor.cdsubprojetosubatividade = ldodefinicaoprojatividade.cdsubprojetosubatividade"
                glbSQL = glbSQL & "   AND ldovalor.cdfuncao = ldodefinicaoprojatividade.cdfuncao"
                glbSQL = glbSQL & "   AND ldovalor.cdsubfuncao = ldodefinicaoprojatividade.cdsubfuncao"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_despesa.cdnaturezadespesa,"
                glbSQL = glbSQL & " dataview_natureza_despesa.dsNaturezaDespesa"
                glbSQL = glbSQL & " FROM  " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_despesa AS dataview_natureza_despesa"
                glbSQL = glbSQL & " WHERE  dataview_natureza_despesa.idnaturezaDespesanivel = (SELECT TOP 1 idnaturezadespesanivel"
                glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "_ppa.dbo.ppanaturezadespesanivel AS ldonaturezadespesanivel"
                glbSQL = glbSQL & " WHERE  ldonaturezaDespesanivel.nrnivel = 2)) AS ldonaturezadespesa ON "
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(ldonaturezadespesa.cdNaturezaDespesa, 1) = ldovalor.cdCategoriaNivel1"
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezadespesa.cdNaturezaDespesa, 2) = ldovalor.cdcategorianivel2"
                glbSQL = glbSQL & " GROUP  BY ldovalor.cdcategorianivel1,ldovalor.cdcategorianivel2, ldonaturezadespesa.dsNaturezaDespesa,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldovalor.cdcategorianivel1) + '.' + Convert(VARCHAR, ldovalor.cdcategorianivel2) + ' ' + ldonaturezadespesa.dsNaturezaDespesa,"
                glbSQL = glbSQL & " tpoperacaoldo ORDER  BY ldovalor.cdcategorianivel1,ldovalor.cdCategoriaNivel2"

            ' Case 3041 totals the contingency reserve: rows whose nature has level-1 and level-2
            ' category both equal to 9.
            Case 3041 'DOTAÇÃO ORÇAMENTÁRIA ROPOSTA PARA O EXERCÍCIO LDO POR CATEGORIA ECONÔMICA NIVEL 2 RESERVA DE CONTINGÊNCIA

                glbSQL = "SELECT ldovalor.cdcategorianivel1,ldovalor.cdcategorianivel2,"
                glbSQL = glbSQL & " ldonaturezadespesa.dsNaturezaDespesa  AS DsCategoriaNivel2LDO,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldovalor.cdcategorianivel1) + '.' + Convert(VARCHAR, ldovalor.cdcategorianivel2) + ' ' + ldonaturezadespesa.dsNaturezaDespesa AS cdDsNaturezaDespesa,tpOperacaoLDO,"
                glbSQL = glbSQL & " Sum(valor) AS vlTotalReservaContingenciaporCatEconomicaLDOTotal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 0 THEN valor ELSE 0 END) AS vlTotalReservaContingenciaporCatEconomicaFiscalLDOTotal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 1 THEN valor ELSE 0 END)  AS vlTotalReservaContingenciaporCatEconomicaSeguridadeLDOTotal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 2 THEN valor ELSE 0 END) AS vlTotalReservaContingenciaporCatEconomicaInvestimentoLDOTotal"
                glbSQL = glbSQL & " FROM ldodefinicaoprojatividade Inner Join (SELECT "
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatdespesa (ldovalor.idNaturezaDespesa, 1) AS cdcategorianivel1,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatdespesa (ldovalor.idNaturezaDespesa, 2) AS cdcategorianivel2,"
                glbSQL = glbSQL & " ldovalor.Valor,dtanoreferencia,nrversao,cdunidadegestora,cdorgao,cdprograma,cdunidade,"
                glbSQL = glbSQL & " dtanoexercicio,cddepartamento,cddestino,cdprojetoatividade,cdsubprojetosubatividade,cdfuncao,cdsubfuncao,"
                glbSQL = glbSQL & " CASE WHEN ldovalor.idoperacao = 'O' OR ldovalor.idoperacao = 'I' THEN 'Incluído' ELSE CASE "
                glbSQL = glbSQL & " WHEN ldovalor.idoperacao = 'A' THEN 'Alterado' Else 'Extinto' End"
                glbSQL = glbSQL & " END  As tpoperacaoldo FROM ldovalor WHERE "
                glbSQL = glbSQL & glbPrefixoPPA & "_ppa.dbo.Funretornanivelidnatdespesa(ldovalor.idNaturezaDespesa, 1) = 9 "

                ' Both levels must be 9. A row with level 1 of 9 and any other level 2 is left
                ' out.
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "_ppa.dbo.Funretornanivelidnatdespesa(ldovalor.idNaturezaDespesa, 2) = 9 "

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND LDOValor.nrVersao = " & iNrVersao & " AND LDOValor.dtAnoReferencia = " & iDtVigencia & " ) as ldovalor"
                glbSQL = glbSQL & " ON ldovalor.dtanoreferencia = ldodefinicaoprojatividade.dtanoreferencia"
                glbSQL = glbSQL & "   AND ldovalor.nrversao = ldodefinicaoprojatividade.nrversao"
                glbSQL = glbSQL & "   AND ldovalor.cdunidadegestora = ldodefinicaoprojatividade.cdunidadegestora"
                glbSQL = glbSQL & "   AND ldovalor.cdprograma = ldodefinicaoprojatividade.cdprograma"
                glbSQL = glbSQL & "   AND ldovalor.cdorgao = ldodefinicaoprojatividade.cdorgao"
                glbSQL = glbSQL & "   AND ldovalor.cdunidade = ldodefinicaoprojatividade.cdunidade"
                glbSQL = glbSQL & "   AND ldovalor.dtanoexercicio = ldodefinicaoprojatividade.dtexercicio"
                glbSQL = glbSQL & "   AND ldovalor.cddepartamento = ldodefinicaoprojatividade.cddepartamento"
                glbSQL = glbSQL & "   AND ldovalor.cddestino = ldodefinicaoprojatividade.cddestino"
                glbSQL = glbSQL & "   AND ldovalor.cdprojetoatividade = ldodefinicaoprojatividade.cdprojetoatividade"
                glbSQL = glbSQL & "   AND ldovalor.cdsubprojetosubatividade = ldodefinicaoprojatividade.cdsubprojetosubatividade"
                glbSQL = glbSQL & "   AND ldovalor.cdfuncao = ldodefinicaoprojatividade.cdfuncao"
                glbSQL = glbSQL & "   AND ldovalor.cdsubfuncao = ldodefinicaoprojatividade.cdsubfuncao"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_despesa.cdnaturezadespesa,dataview_natureza_despesa.dsNaturezaDespesa"
                glbSQL = glbSQL & " FROM  " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_despesa AS dataview_natureza_despesa"
                glbSQL = glbSQL & " WHERE  dataview_natureza_despesa.idnaturezaDespesanivel = (SELECT TOP 1 idnaturezadespesanivel"
                glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "_ppa.dbo.ppanaturezadespesanivel AS ldonaturezadespesanivel"
                glbSQL = glbSQL & " WHERE  ldonaturezaDespesanivel.nrnivel = 2)) AS ldonaturezadespesa ON "
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(ldonaturezadespesa.cdNaturezaDespesa, 1) = ldovalor.cdCategoriaNivel1"
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezadespesa.cdNaturezaDespesa, 2) = ldovalor.cdcategorianivel2"
                glbSQL = glbSQL & " GROUP  BY ldovalor.cdcategorianivel1, ldovalor.cdcategorianivel2, ldonaturezadespesa.dsNaturezaDespesa,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldovalor.cdcategorianivel1) + '.' + Convert(VARCHAR, ldovalor.cdcategorianivel2) + ' ' + ldonaturezadespesa.dsNaturezaDespesa,"
                glbSQL = glbSQL & " tpoperacaoldo ORDER  BY ldovalor.cdcategorianivel1,ldovalor.cdCategoriaNivel2"

            ' Case 3042 totals every level-2 category outside level-1 category 9, so current and
            ' capital expense appear together.
            Case 3042 'DOTAÇÃO ORÇAMENTÁRIA ROPOSTA PARA O EXERCÍCIO LDO POR CATEGORIA ECONÔMICA NIVEL 2

                glbSQL = "SELECT ldovalor.cdcategorianivel1,ldovalor.cdcategorianivel2,"
                glbSQL = glbSQL & " ldonaturezadespesa.dsNaturezaDespesa  AS DsCategoriaNivel2LDO,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldovalor.cdcategorianivel1) + '.' + Convert(VARCHAR, ldovalor.cdcategorianivel2) + ' ' + ldonaturezadespesa.dsNaturezaDespesa AS cdDsCategoriaNivel2LDO,tpOperacaoLDO,"
                glbSQL = glbSQL & " Sum(valor) AS vlTotalDespesaporCatEconomicaNivel2LDOTotal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 0 THEN valor ELSE 0 END) AS vlTotalDespesaporCatEconomicaNivel2FiscalLDOTotal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 1 THEN valor ELSE 0 END)  AS vlTotalDespesaporCatEconomicaNivel2SeguridadeLDOTotal,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldodefinicaoprojatividade.cdesfera = 2 THEN valor ELSE 0 END) AS vlTotalDespesaporCatEconomicaNivel2InvestimentoLDOTotal"
                glbSQL = glbSQL & " FROM ldodefinicaoprojatividade Inner Join (SELECT "
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatdespesa (ldovalor.idNaturezaDespesa, 1) AS cdcategorianivel1,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatdespesa (ldovalor.idNaturezaDespesa, 2) AS cdcategorianivel2,"
                glbSQL = glbSQL & " ldovalor.Valor,dtanoreferencia,nrversao,cdunidadegestora,cdorgao,cdprograma,cdunidade,"
                glbSQL = glbSQL & " dtanoexercicio,cddepartamento,cddestino,cdprojetoatividade,cdsubprojetosubatividade,cdfuncao,cdsubfuncao,"
                glbSQL = glbSQL & " CASE WHEN ldovalor.idoperacao = 'O' OR ldovalor.idoperacao = 'I' THEN 'Incluído' ELSE CASE "
                glbSQL = glbSQL & " WHEN ldovalor.idoperacao = 'A' THEN 'Alterado' Else 'Extinto' End END  As tpoperacaoldo FROM ldovalor WHERE "
                ' The same exclusion as in case 3038, but grouped one level deeper.
                glbSQL = glbSQL & glbPrefixoPPA & "_ppa.dbo.Funretornanivelidnatdespesa(ldovalor.idNaturezaDespesa, 1) <> 9 "

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND LDOValor.nrVersao = " & iNrVersao & " AND LDOValor.dtAnoReferencia = " & iDtVigencia & " ) as ldovalor"
                glbSQL = glbSQL & " ON ldovalor.dtanoreferencia = ldodefinicaoprojatividade.dtanoreferencia"
                glbSQL = glbSQL & "   AND ldovalor.nrversao = ldodefinicaoprojatividade.nrversao"
                glbSQL = glbSQL & "   AND ldovalor.cdunidadegestora = ldodefinicaoprojatividade.cdunidadegestora"
                glbSQL = glbSQL & "   AND ldovalor.cdprograma = ldodefinicaoprojatividade.cdprograma"
                glbSQL = glbSQL & "   AND ldovalor.cdorgao = ldodefinicaoprojatividade.cdorgao"
                glbSQL = glbSQL & "   AND ldovalor.cdunidade = ldodefinicaoprojatividade.cdunidade"
                glbSQL = glbSQL & "   AND ldovalor.dtanoexercicio = ldodefinicaoprojatividade.dtexercicio"
                glbSQL = glbSQL & "   AND ldovalor.cddepartamento = ldodefinicaoprojatividade.cddepartamento"
                glbSQL = glbSQL & "   AND ldovalor.cddestino = ldodefinicaoprojatividade.cddestino"
                glbSQL = glbSQL & "   AND ldovalor.cdprojetoatividade = ldodefinicaoprojatividade.cdprojetoatividade"
                glbSQL = glbSQL & "   AND ldovalor.cdsubprojetosubatividade = ldodefinicaoprojatividade.cdsubprojetosubatividade"
                glbSQL = glbSQL & "   AND ldovalor.cdfuncao = ldodefinicaoprojatividade.cdfuncao"
                glbSQL = glbSQL & "   AND ldovalor.cdsubfuncao = ldodefinicaoprojatividade.cdsubfuncao"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_despesa.cdnaturezadespesa,dataview_natureza_despesa.dsNaturezaDespesa"
                glbSQL = glbSQL & " FROM  " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_despesa AS dataview_natureza_despesa"
                glbSQL = glbSQL & " WHERE  dataview_natureza_despesa.idnaturezaDespesanivel = (SELECT TOP 1 idnaturezadespesanivel"
                glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "_ppa.dbo.ppanaturezadespesanivel AS ldonaturezadespesanivel"
                glbSQL = glbSQL & " WHERE  ldonaturezaDespesanivel.nrnivel = 2)) AS ldonaturezadespesa ON "
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(ldonaturezadespesa.cdNaturezaDespesa, 1) = ldovalor.cdCategoriaNivel1"
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezadespesa.cdNaturezaDespesa, 2) = ldovalor.cdcategorianivel2"
                glbSQL = glbSQL & " GROUP  BY ldovalor.cdcategorianivel1, ldovalor.cdcategorianivel2, ldonaturezadespesa.dsNaturezaDespesa,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldovalor.cdcategorianivel1) + '.' + Convert(VARCHAR, ldovalor.cdcategorianivel2) + ' ' + ldonaturezadespesa.dsNaturezaDespesa,"
                glbSQL = glbSQL & " tpoperacaoldo ORDER  BY ldovalor.cdcategorianivel1,ldovalor.cdCategoriaNivel2"

            ' Case 3043 totals the proposed budget per funding source, with descriptions from the
            ' per-user funding-source view built at the start.
            Case 3043

                glbSQL = "SELECT "
                ' Codes below 10 go through COMPLETA with '00', and larger codes are cast straight
                ' to text. The same IIF appears again in the label and in the GROUP BY, and every
                ' copy must stay identical.
                glbSQL = glbSQL & " IIF(LDOValor.cdFonteRecurso < 10, COMPLETA(LDOValor.cdFonteRecurso, '00'), CAST(LDOValor.cdFonteRecurso AS VARCHAR)) As cdFonteRecursoLDO, "
                glbSQL = glbSQL & " FR.dsFonteRecurso As dsFonteRecursoLDO, "
                glbSQL = glbSQL & " IIF(LDOValor.cdFonteRecurso < 10, COMPLETA(LDOValor.cdFonteRecurso, '00'), CONVERT(VARCHAR, LDOValor.cdFonteRecurso)) + ' ' + FR.dsFonteRecurso As cdDsFonteRecursoLDO, "
                ' This case labels operations with the nouns Inclusão, Alteração and Exclusão, so
                ' its text differs from the other cases.
                glbSQL = glbSQL & " CASE WHEN LDOValor.idOperacao = 'O' or LDOValor.idOperacao = 'I' THEN 'Inclusão' ELSE CASE WHEN LDOValor.idOperacao = 'A' THEN 'Alteração' ELSE 'Exclusão' END END As tpOperacaoLDO, "
                glbSQL = glbSQL & " SUM(Valor) As vlTotalDespesaporFonteRecursoLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 0 THEN Valor ELSE 0 END) As vlTotalDespesaPorFonteRecursoFiscalLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 1 THEN Valor ELSE 0 END) As vlTotalDespesaPorFonteRecursoInvestimentoLDOTotal, "
                glbSQL = glbSQL & " SUM(CASE WHEN LDODefinicaoProjAtividade.cdEsfera = 2 THEN Valor ELSE 0 END) As vlTotalDespesaPorFonteRecursoSeguridadeLDOTotal "
                glbSQL = glbSQL & " FROM LDODefinicaoProjAtividade, LDOValor "
                ' The view name must carry the same "000"-formatted user suffix that was used when
                ' the view was created, or the query would read another user's view or none at
                ' all.
                glbSQL = glbSQL & " LEFT JOIN QPPAFonteRecurso" & VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & " FR "
                ' VB evaluates + before &, so the upper bound is numeric. For example, an LDO year
                ' of 2024 gives the range 2024 to 2027. The view keeps only rows dated no later
                ' than 2024, so in practice only rows from 2024 itself can match, and any other
                ' source gets a NULL description.
                glbSQL = glbSQL & " ON LDOValor.cdFonteRecurso = FR.cdFonteRecurso AND YEAR(FR.dtVigencia) >= " & iDtVigencia & " AND YEAR(FR.dtVigencia) <= " & iDtVigencia + 3 & "  AND FR.idSituacao = 0 "
                glbSQL = glbSQL & " Where LDOValor.dtAnoReferencia = LDODefinicaoProjAtividade.dtAnoReferencia "

                glbSQL = glbSQL & " AND LDOValor.nrVersao = LDODefinicaoProjAtividade.nrVersao "
                glbSQL = glbSQL & " AND LDOValor.cdUnidadeGestora = LDODefinicaoProjAtividade.cdUnidadeGestora "
                glbSQL = glbSQL & " AND LDOValor.cdPrograma = LDODefinicaoProjAtividade.cdPrograma "
                glbSQL = glbSQL & " AND LDOValor.cdOrgao = LDODefinicaoProjAtividade.cdOrgao "
                glbSQL = glbSQL & " AND LDOValor.cdUnidade = LDODefinicaoProjAtividade.cdUnidade "
                glbSQL = glbSQL & " AND LDOValor.dtAnoExercicio = LDODefinicaoProjAtividade.dtExercicio "
                glbSQL = glbSQL & " AND LDOValor.cdDepartamento = LDODefinicaoProjAtividade.cdDepartamento "
                glbSQL = glbSQL & " AND LDOValor.cdDestino = LDODefinicaoProjAtividade.cdDestino "
                glbSQL = glbSQL & " AND LDOValor.cdProjetoAtividade = LDODefinicaoProjAtividade.cdProjetoAtividade "

                glbSQL = glbSQL & " AND LDOValor.cdSubProjetoSubAtividade = LDODefinicaoProjAtividade.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & " AND LDOValor.cdFuncao = LDODefinicaoProjAtividade.cdFuncao "
                glbSQL = glbSQL & " AND LDOValor.cdSubFuncao = LDODefinicaoProjAtividade.cdSubFuncao "
                glbSQL = glbSQL & " AND LDOValor.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDOValor.nrVersao = " & iNrVersao

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOValor.idOperacao <> 'E' "
                End If

                ' FR.dsFonteRecurso is grouped on its own as well as inside the label, because the
                ' SELECT returns it as a separate column.
                glbSQL = glbSQL & " GROUP BY IIF(LDOValor.cdFonteRecurso < 10, COMPLETA(LDOValor.cdFonteRecurso, '00'), CAST(LDOValor.cdFonteRecurso AS VARCHAR)), FR.dsFonteRecurso, "
                glbSQL = glbSQL & " IIF(LDOValor.cdFonteRecurso < 10, COMPLETA(LDOValor.cdFonteRecurso, '00'), CONVERT(VARCHAR, LDOValor.cdFonteRecurso)) + ' ' + FR.dsFonteRecurso, "
                glbSQL = glbSQL & " CASE WHEN LDOValor.idOperacao = 'O' or LDOValor.idOperacao = 'I' THEN 'Inclusão' ELSE CASE WHEN LDOValor.idOperacao = 'A' THEN 'Alteração' ELSE 'Exclusão' END END "
                ' Sorting uses the label alias, so the order is by the text of the code and
                ' description.
                glbSQL = glbSQL & " ORDER BY cdDsFonteRecursoLDO "

            ' Case 3044 totals capital revenue (nature level-1 category 2) by level-2 category.
            ' Ordinary rows count as positive, and deductions are negated and kept under category
            ' 9.
            Case 3044

                glbSQL = "SELECT"
                ' The code label is level 1, a dot and level 2. For example, an ordinary row with
                ' level 2 of 1 gives "2.1", and a deduction row with the same level 2 gives "9.1".
                glbSQL = glbSQL & " CAST(ldoestimativareceita.cdcategorianivel1 AS VARCHAR) + '.' + CAST(ldoestimativareceita.cdcategorianivel2 AS VARCHAR)    AS cdcategorianivel2ldo,"
                ' Deductions are negated. For example, an ordinary row of 100 under "2.1" and a
                ' deduction of 10 under "9.1" come out as 100 and −10 on separate lines.
                glbSQL = glbSQL & " SUM(CASE WHEN ldoestimativareceita.idtipodeducao = 0 THEN"
                glbSQL = glbSQL & " (vlreceitadireta + vlreceitaindireta) ELSE (( vlreceitadireta + vlreceitaindireta ) * -1) END) AS vlrreceitacapitalnivel2ldo,"
                glbSQL = glbSQL & " tpoperacaoldo,ldonaturezareceita.dsnaturezareceita  AS dscateconomicaldo,"
                glbSQL = glbSQL & " CAST(ldoestimativareceita.cdcategorianivel1 AS VARCHAR) + '.' + CAST(ldoestimativareceita.cdcategorianivel2 AS VARCHAR) + ' ' + ldonaturezareceita.dsnaturezareceita AS cddscateconomicaldo"
                glbSQL = glbSQL & " FROM (SELECT CASE "
                ' Inside the derived table, each deduction row gets level-1 value 9 instead of its
                ' real category, so it groups apart from ordinary revenue.
                glbSQL = glbSQL & " WHEN ldoestimativareceita.idtipodeducao = 0 THEN  " & glbPrefixoPPA & "PPA.dbo.FUNRETORNANIVELIDNATRECEITA (ldoestimativareceita.idnaturezareceita, 1)"
                glbSQL = glbSQL & " ELSE 9 END  AS cdcategorianivel1, "
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.FUNRETORNANIVELIDNATRECEITA (ldoestimativareceita.idnaturezareceita, 2) AS cdcategorianivel2,"
                glbSQL = glbSQL & " CASE WHEN ldoestimativareceita.idoperacao = 'O' OR ldoestimativareceita.idoperacao = 'I' THEN 'Incluído'"
                glbSQL = glbSQL & " ELSE CASE WHEN ldoestimativareceita.idoperacao = 'A' THEN 'Alterado' Else 'Extinto' END END AS tpoperacaoldo,"
                glbSQL = glbSQL & " ldoestimativareceita.vlreceitadireta, ldoestimativareceita.vlreceitaindireta, ldoestimativareceita.idnaturezareceita,"
                glbSQL = glbSQL & " ldoestimativareceita.idtipodeducao from ldoestimativareceita WHERE "
                ' The filter tests the real level-1 category of the nature, so deductions whose
                ' nature is capital revenue are also kept, under the value 9.
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita(ldoestimativareceita.idNaturezaReceita, 1) = 2"

                ' Unlike the other cases, this one keys on document types 2 or 6 to exclude 'O'.
                ' Every other type, including 4, excludes 'E'.
                If parcdTipoDocumento = 2 Or parcdTipoDocumento = 6 Then
                    glbSQL = glbSQL & " AND ldoestimativareceita.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND ldoestimativareceita.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND ldoestimativareceita.nrVersao = " & iNrVersao
                glbSQL = glbSQL & " AND ldoestimativareceita.dtanoreferencia = " & iDtVigencia & ") AS ldoestimativareceita"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_receita.cdnaturezareceita,"
                glbSQL = glbSQL & " dataview_natureza_receita.dsNaturezaReceita"
                glbSQL = glbSQL & " FROM  " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_receita AS dataview_natureza_receita"
                glbSQL = glbSQL & " WHERE  dataview_natureza_receita.idnaturezareceitanivel = (SELECT TOP 1 idnaturezareceitanivel"
                glbSQL = glbSQL & " FROM   " & glbPrefixoPPA & "ppa.dbo.ppanaturezareceitanivel AS ldonaturezareceitanivel"
                ' The join repeats the CASE of the derived table, so a deduction row matches
                ' descriptions through the value 9 together with its level-2 code.
                glbSQL = glbSQL & " WHERE  ldonaturezareceitanivel.nrnivel = 2)) AS ldonaturezareceita ON ( CASE"
                glbSQL = glbSQL & " WHEN ldoestimativareceita.idtipodeducao = 0 THEN " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezareceita.cdnaturezareceita, 1)"
                glbSQL = glbSQL & " ELSE 9 END ) = ldoestimativareceita.cdcategorianivel1"
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezareceita.cdnaturezareceita, 2) = ldoestimativareceita.cdcategorianivel2"
                glbSQL = glbSQL & " GROUP  BY Cast(ldoestimativareceita.cdcategorianivel1 AS VARCHAR) + '.' + Cast(ldoestimativareceita.cdcategorianivel2 AS VARCHAR),tpoperacaoldo,ldonaturezareceita.dsnaturezareceita,"
                glbSQL = glbSQL & " CAST(ldoestimativareceita.cdcategorianivel1 AS VARCHAR) + '.' + CAST(ldoestimativareceita.cdcategorianivel2 AS VARCHAR) + ' ' + ldonaturezareceita.dsnaturezareceita"
                ' The rows are ordered by the "level1.level2" text, so "2.x" lines come before
                ' "9.x" lines.
                glbSQL = glbSQL & " ORDER  BY cdcategorianivel2ldo"

            ' Case 3045 totals current revenue (nature level-1 category 1), ordinary rows only, at
            ' level 1, per operation label.
            Case 3045 'DOTAÇÃO ORÇAMENTÁRIA PROPOSTA PARA O EXERCÍCIO LDO CATEGORIA ECONÔMICA DE RECEITA CORRENTE NÍVEL 1 TOTAL

                glbSQL = "SELECT ldoestimativareceita.cdcategorianivel1,"
                glbSQL = glbSQL & " ldonaturezareceita.dsnaturezareceita  AS dscateconomicaldo,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel1) + ' ' + ldonaturezareceita.dsnaturezareceita AS cddscateconomicaldo,"
                ' No negation is needed here, because the filter below keeps only rows with
                ' idTipoDeducao 0.
                glbSQL = glbSQL & " Sum(vlreceitadireta + vlreceitaindireta) As vlrreceitacorrentenivel1ldo"
                glbSQL = glbSQL & " FROM (SELECT " & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita, 1) as cdCategoriaNivel1,"
                glbSQL = glbSQL & " CASE WHEN ldoestimativareceita.idoperacao = 'O' OR ldoestimativareceita.idoperacao = 'I' THEN 'Incluído'"
                glbSQL = glbSQL & " ELSE CASE WHEN ldoestimativareceita.idoperacao = 'A' THEN 'Alterado'"
                glbSQL = glbSQL & " Else 'Extinto' End END AS tpoperacaoldo,ldoestimativareceita.vlreceitadireta,ldoestimativareceita.vlreceitaindireta,"
                glbSQL = glbSQL & " ldoestimativareceita.idnaturezareceita,ldoestimativareceita.idtipodeducao from ldoestimativareceita"
                ' IN (1) is used here the same way as the single values in 3046 to 3048. Extra
                ' codes can be added to the list without changing anything else.
                glbSQL = glbSQL & " WHERE  " & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita,1) IN ( 1 )"
                glbSQL = glbSQL & " AND LDOEstimativaReceita.IdTipoDeducao = 0 "

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND LDOEstimativaReceita.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDOEstimativaReceita.nrVersao = " & iNrVersao & " ) AS ldoestimativareceita"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_receita.cdnaturezareceita,dataview_natureza_receita.dsNaturezaReceita"
                glbSQL = glbSQL & " FROM   " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_receita AS dataview_natureza_receita"
                glbSQL = glbSQL & " WHERE  dataview_natureza_receita.idnaturezareceitanivel = (SELECT TOP 1 idnaturezareceitanivel"
                glbSQL = glbSQL & " FROM  " & glbPrefixoPPA & "ppa.dbo.ppanaturezareceitanivel AS ldonaturezareceitanivel"
                ' The description is taken at the planning level with number 1, matching the
                ' level-1 grouping.
                glbSQL = glbSQL & " WHERE  ldonaturezareceitanivel.nrnivel = 1)) AS ldonaturezareceita"
                glbSQL = glbSQL & " ON " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezareceita.cdnaturezareceita, 1) = ldoestimativareceita.cdcategorianivel1"
                glbSQL = glbSQL & " GROUP  BY ldoestimativareceita.cdcategorianivel1,ldonaturezareceita.dsnaturezareceita,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel1) + ' ' + ldonaturezareceita.dsnaturezareceita"
                glbSQL = glbSQL & " ORDER  BY ldoestimativareceita.cdcategorianivel1"

            ' Case 3046 totals capital revenue (level-1 category 2) at level 1. Deduction rows are
            ' included and negated.
            Case 3046 'DOTAÇÃO ORÇAMENTÁRIA PROPOSTA PARA O EXERCÍCIO LDO CATEGORIA ECONÔMICA DE RECEITA DE CAPITAL NÍVEL 1 TOTAL

                glbSQL = "SELECT ldoestimativareceita.cdcategorianivel1,"
                glbSQL = glbSQL & " ldonaturezareceita.dsnaturezareceita  AS dscateconomicaldo,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel1) + ' ' + ldonaturezareceita.dsnaturezareceita AS cddscateconomicaldo,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldoestimativareceita.idtipodeducao = 0 THEN ( vlreceitadireta + vlreceitaindireta )"
                glbSQL = glbSQL & " ELSE ( ( vlreceitadireta + vlreceitaindireta ) * -1 ) END)  As vlrReceitaCapitalNivel1LDO"
                glbSQL = glbSQL & " FROM (SELECT " & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita, 1) as cdCategoriaNivel1,"
                glbSQL = glbSQL & " CASE WHEN ldoestimativareceita.idoperacao = 'O' OR ldoestimativareceita.idoperacao = 'I' THEN 'Incluído'"
                glbSQL = glbSQL & " ELSE CASE WHEN ldoestimativareceita.idoperacao = 'A' THEN 'Alterado'"
                glbSQL = glbSQL & " Else 'Extinto' End END AS tpoperacaoldo,ldoestimativareceita.vlreceitadireta,ldoestimativareceita.vlreceitaindireta,"
                glbSQL = glbSQL & " ldoestimativareceita.idnaturezareceita,ldoestimativareceita.idtipodeducao from ldoestimativareceita"
                ' There is no idTipoDeducao filter here, so deductions on capital revenue reduce
                ' the total. For example, 500 ordinary and 20 deducted give 480.
                glbSQL = glbSQL & " WHERE  " & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita,1) IN (2) "
                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'E' "
                End If
                glbSQL = glbSQL & " AND LDOEstimativaReceita.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDOEstimativaReceita.nrVersao = " & iNrVersao & " ) AS ldoestimativareceita"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_receita.cdnaturezareceita,dataview_natureza_receita.dsNaturezaReceita"
                glbSQL = glbSQL & " FROM   " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_receita AS dataview_natureza_receita"
                glbSQL = glbSQL & " WHERE  dataview_natureza_receita.idnaturezareceitanivel = (SELECT TOP 1 idnaturezareceitanivel"
                glbSQL = glbSQL & " FROM  " & glbPrefixoPPA & "ppa.dbo.ppanaturezareceitanivel AS ldonaturezareceitanivel"
                glbSQL = glbSQL & " WHERE  ldonaturezareceitanivel.nrnivel = 1)) AS ldonaturezareceita"
                glbSQL = glbSQL & " ON " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezareceita.cdnaturezareceita, 1) = ldoestimativareceita.cdcategorianivel1"
                glbSQL = glbSQL & " GROUP  BY ldoestimativareceita.cdcategorianivel1,ldonaturezareceita.dsnaturezareceita,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel1) + ' ' + ldonaturezareceita.dsnaturezareceita"
                glbSQL = glbSQL & " ORDER  BY ldoestimativareceita.cdcategorianivel1"

            ' Case 3047 follows the layout of 3046 for level-1 category 8, with deductions
            ' negated.
            Case 3047 'DOTAÇÃO ORÇAMENTÁRIA PROPOSTA PARA O EXERCÍCIO LDO CATEGORIA ECONÔMICA DE RECEITA DE CAPITAL INTRA NÍVEL 1 TOTAL

                glbSQL = "SELECT ldoestimativareceita.cdcategorianivel1,"
                glbSQL = glbSQL & " ldonaturezareceita.dsnaturezareceita  AS dscateconomicaldo,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel1) + ' ' + ldonaturezareceita.dsnaturezareceita AS cddscateconomicaldo,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldoestimativareceita.idtipodeducao = 0 THEN ( vlreceitadireta + vlreceitaindireta )"
                glbSQL = glbSQL & " ELSE ( ( vlreceitadireta + vlreceitaindireta ) * -1 ) END)  As vlReceitaCapitalIntraNivel1LDO"
                glbSQL = glbSQL & " FROM (SELECT " & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita, 1) as cdCategoriaNivel1,"
                glbSQL = glbSQL & " CASE WHEN ldoestimativareceita.idoperacao = 'O' OR ldoestimativareceita.idoperacao = 'I' THEN 'Incluído'"
                glbSQL = glbSQL & " ELSE CASE WHEN ldoestimativareceita.idoperacao = 'A' THEN 'Alterado'"
                glbSQL = glbSQL & " Else 'Extinto' End END AS tpoperacaoldo,ldoestimativareceita.vlreceitadireta,ldoestimativareceita.vlreceitaindireta,"
                glbSQL = glbSQL & " ldoestimativareceita.idnaturezareceita,ldoestimativareceita.idtipodeducao from ldoestimativareceita"
                ' Only natures with level-1 category 8 are kept.
                glbSQL = glbSQL & " WHERE  " & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita,1) IN (8) "
                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'E' "
                End If
                glbSQL = glbSQL & " AND LDOEstimativaReceita.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDOEstimativaReceita.nrVersao = " & iNrVersao & " ) AS ldoestimativareceita"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_receita.cdnaturezareceita,dataview_natureza_receita.dsNaturezaReceita"
                glbSQL = glbSQL & " FROM   " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_receita AS dataview_natureza_receita"
                glbSQL = glbSQL & " WHERE  dataview_natureza_receita.idnaturezareceitanivel = (SELECT TOP 1 idnaturezareceitanivel"
                glbSQL = glbSQL & " FROM  " & glbPrefixoPPA & "ppa.dbo.ppanaturezareceitanivel AS ldonaturezareceitanivel"
                glbSQL = glbSQL & " WHERE  ldonaturezareceitanivel.nrnivel = 1)) AS ldonaturezareceita"
                glbSQL = glbSQL & " ON " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezareceita.cdnaturezareceita, 1) = ldoestimativareceita.cdcategorianivel1"
                glbSQL = glbSQL & " GROUP  BY ldoestimativareceita.cdcategorianivel1,ldonaturezareceita.dsnaturezareceita,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel1) + ' ' + ldonaturezareceita.dsnaturezareceita"
                glbSQL = glbSQL & " ORDER  BY ldoestimativareceita.cdcategorianivel1"

            ' Case 3048 follows the layout of 3046 for level-1 category 7, with deductions
            ' negated.
            Case 3048 'DOTAÇÃO ORÇAMENTÁRIA PROPOSTA PARA O EXERCÍCIO LDO CATEGORIA ECONÔMICA DE RECEITA CORRENTE INTRA NÍVEL 1 TOTAL

                glbSQL = "SELECT ldoestimativareceita.cdcategorianivel1,"
                glbSQL = glbSQL & " ldonaturezareceita.dsnaturezareceita  AS dscateconomicaldo,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel1) + ' ' + ldonaturezareceita.dsnaturezareceita AS cddscateconomicaldo,"
                glbSQL = glbSQL & " Sum(CASE WHEN ldoestimativareceita.idtipodeducao = 0 THEN ( vlreceitadireta + vlreceitaindireta )"
                glbSQL = glbSQL & " ELSE ( ( vlreceitadireta + vlreceitaindireta ) * -1 ) END)  As vlReceitaCorrenteIntraNivel1LDO"
                glbSQL = glbSQL & " FROM (SELECT " & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita, 1) as cdCategoriaNivel1,"
                glbSQL = glbSQL & " CASE WHEN ldoestimativareceita.idoperacao = 'O' OR ldoestimativareceita.idoperacao = 'I' THEN 'Incluído'"
                glbSQL = glbSQL & " ELSE CASE WHEN ldoestimativareceita.idoperacao = 'A' THEN 'Alterado'"
                glbSQL = glbSQL & " Else 'Extinto' End END AS tpoperacaoldo,ldoestimativareceita.vlreceitadireta,ldoestimativareceita.vlreceitaindireta,"
                glbSQL = glbSQL & " ldoestimativareceita.idnaturezareceita,ldoestimativareceita.idtipodeducao from ldoestimativareceita"
                ' Only natures with level-1 category 7 are kept.
                glbSQL = glbSQL & " WHERE  " & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita,1) IN (7) "
                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'E' "
                End If
                glbSQL = glbSQL & " AND LDOEstimativaReceita.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDOEstimativaReceita.nrVersao = " & iNrVersao & " ) AS ldoestimativareceita"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_receita.cdnaturezareceita,dataview_natureza_receita.dsNaturezaReceita"
                glbSQL = glbSQL & " FROM   " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_receita AS dataview_natureza_receita"
                glbSQL = glbSQL & " WHERE  dataview_natureza_receita.idnaturezareceitanivel = (SELECT TOP 1 idnaturezareceitanivel"
                glbSQL = glbSQL & " FROM  " & glbPrefixoPPA & "ppa.dbo.ppanaturezareceitanivel AS ldonaturezareceitanivel"
                glbSQL = glbSQL & " WHERE  ldonaturezareceitanivel.nrnivel = 1)) AS ldonaturezareceita"
                glbSQL = glbSQL & " ON " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezareceita.cdnaturezareceita, 1) = ldoestimativareceita.cdcategorianivel1"
                glbSQL = glbSQL & " GROUP  BY ldoestimativareceita.cdcategorianivel1,ldonaturezareceita.dsnaturezareceita,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel1) + ' ' + ldonaturezareceita.dsnaturezareceita"
                glbSQL = glbSQL & " ORDER  BY ldoestimativareceita.cdcategorianivel1"

            ' Case 3049 totals only the deduction rows, per level-1 category of their nature.
            Case 3049 'Dotação Orçamentária Proposta Para o Exercício LDO Deduções de Receita Nível 1

                glbSQL = "SELECT ldoestimativareceita.cdcategorianivel1,"
                glbSQL = glbSQL & " ldonaturezareceita.dsnaturezareceita  AS dscateconomicaldo,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel1) + ' ' + ldonaturezareceita.dsnaturezareceita AS cddscateconomicaldo,"
                ' The sum is not negated, so deductions show as positive amounts. Compare 3029 and
                ' 3044, where they reduce the total.
                glbSQL = glbSQL & " SUM(vlReceitaDireta + vlReceitaIndireta) As vlReceitaCorrenteIntraNivel1LDO "
                glbSQL = glbSQL & " FROM (SELECT " & glbPrefixoPPA & "ppa.dbo.Funretornanivelidnatreceita (ldoestimativareceita.idnaturezareceita, 1) as cdCategoriaNivel1,"
                glbSQL = glbSQL & " CASE WHEN ldoestimativareceita.idoperacao = 'O' OR ldoestimativareceita.idoperacao = 'I' THEN 'Incluído'"
                glbSQL = glbSQL & " ELSE CASE WHEN ldoestimativareceita.idoperacao = 'A' THEN 'Alterado'"
                glbSQL = glbSQL & " Else 'Extinto' End END AS tpoperacaoldo,ldoestimativareceita.vlreceitadireta,ldoestimativareceita.vlreceitaindireta,"
                glbSQL = glbSQL & " ldoestimativareceita.idnaturezareceita,ldoestimativareceita.idtipodeducao from ldoestimativareceita"
                ' Any non-zero idTipoDeducao counts as a deduction, whatever its category.
                glbSQL = glbSQL & " WHERE  LDOEstimativaReceita.IdTipoDeducao <> 0 "
                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDOEstimativaReceita.idOperacao <> 'E' "
                End If
                glbSQL = glbSQL & " AND LDOEstimativaReceita.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDOEstimativaReceita.nrVersao = " & iNrVersao & " ) AS ldoestimativareceita"
                glbSQL = glbSQL & " INNER JOIN (SELECT dataview_natureza_receita.cdnaturezareceita,dataview_natureza_receita.dsNaturezaReceita"
                glbSQL = glbSQL & " FROM   " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.dataview_natureza_receita AS dataview_natureza_receita"
                glbSQL = glbSQL & " WHERE  dataview_natureza_receita.idnaturezareceitanivel = (SELECT TOP 1 idnaturezareceitanivel"
                glbSQL = glbSQL & " FROM  " & glbPrefixoPPA & "ppa.dbo.ppanaturezareceitanivel AS ldonaturezareceitanivel"
                glbSQL = glbSQL & " WHERE  ldonaturezareceitanivel.nrnivel = 1)) AS ldonaturezareceita"
                glbSQL = glbSQL & " ON " & glbPrefixoPPA & "ppa.dbo.Funretornanivel (ldonaturezareceita.cdnaturezareceita, 1) = ldoestimativareceita.cdcategorianivel1"
                glbSQL = glbSQL & " GROUP  BY ldoestimativareceita.cdcategorianivel1,ldonaturezareceita.dsnaturezareceita,tpoperacaoldo,"
                glbSQL = glbSQL & " Convert(VARCHAR, ldoestimativareceita.cdcategorianivel1) + ' ' + ldonaturezareceita.dsnaturezareceita"
                glbSQL = glbSQL & " ORDER  BY ldoestimativareceita.cdcategorianivel1"

            ' Case 3050 splits the proposed own and linked resources between direct and indirect
            ' administration, using the type of the management unit.
            Case 3050 'Dotação Orçamentária Proposta Para o Exercício LDO Administração Direta e Indireta

                glbSQL = "SELECT "
                ' Institution types 1, 2 and 7 count as direct administration, and every other
                ' type as indirect. A unit with a NULL type fails both IN and NOT IN, so its
                ' values fall into neither column. A NULL in either value column makes that row's
                ' sum NULL, and SUM skips it.
                glbSQL = glbSQL & " SUM (CASE WHEN idTipoInstituicao IN(1,2,7) THEN (ValorProprio + ValorVinculado) ELSE 0 END ) As vlTotalAdmDiretaLDO ,"
                glbSQL = glbSQL & " SUM (CASE WHEN idTipoInstituicao NOT IN(1,2,7) THEN (ValorProprio + ValorVinculado) ELSE 0 END ) As vlTotalAdmIndiretaLDO"
                ' Reads the per-user management-unit view built at the start, so only units valid
                ' for the LDO year take part. The link to the items is made by the final condition
                ' of the WHERE clause.
                glbSQL = glbSQL & " FROM LDODefinicaoProjAtividadeItens, QPPAUnidadeGestora" & VB6Methods.Format6(glbCdUsuario, "000", 0, 0)
                ' "1=1" gives the WHERE a fixed start, so that every filter after it can begin
                ' with AND.
                glbSQL = glbSQL & " WHERE 1=1 "

                If parcdTipoDocumento = 4 Then
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'O' "
                Else
                    glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.idOperacao <> 'E' "
                End If

                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.dtAnoReferencia = " & iDtVigencia
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.nrVersao = " & iNrVersao
                ' Joins each item to its management unit in the view. If the view holds several
                ' rows for one unit code, such as rows tied on the latest date, the item's values
                ' are counted once for each of those rows.
                glbSQL = glbSQL & " AND LDODefinicaoProjAtividadeItens.cdUnidadeGestora = QPPAUnidadeGestora" & VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & ".cdUnidadeGestora"

        End Select


    End Sub
End Module
