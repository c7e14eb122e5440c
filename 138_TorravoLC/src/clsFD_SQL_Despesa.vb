''' <summary>
''' Builds SQL SELECT text that lists the Despesa rows linked to a process identified by ID,
''' together with their classification descriptions, resource source, optional application code and
''' organ hierarchy. Each public entry point loads the process through clsProcessoLicitatorio. It
''' then delegates to one of two builders according to whether EhRegistroPreco is 0, and the two
''' builders reach the Despesa rows through different link tables. Every builder concatenates the
''' same pieces in a fixed order: the shared column list ending in FROM Despesa AS D, the shared
''' classification joins, the path-specific joins that supply the FR alias and the optional CA
''' alias, and finally a WHERE clause. Parameter values are written into the text as literals, and
''' code filters equal to 0 are left out.
''' </summary>
Public Class clsFD_SQL_Despesa
    ''' <summary>
    ''' Loads the process first so that EhRegistroPreco can pick the builder. A value of 0 uses the
    ''' INSCON_DESPESA link, and any other value uses the PEDIDO_EMPENHO link. Passing 0 for
    ''' parCdDespesa, parCdFonteRecurso or parCdAplicacao drops that filter, while parExercicio is
    ''' applied on both paths.
    ''' </summary>
    Public Shared Function funRetornaSQL(parID_Processo As Integer, parCdDespesa As Int64, parCdFonteRecurso As Int64, parCdAplicacao As Int64, parExercicio As Int16, parNivelOrgao As Int16, parNivelUnidade As Int16, parNivelDepartamento As Int16, parUsaAudesp As Boolean) As String
        Dim strSQL As String

        Dim objProc As New clsProcessoLicitatorio
        objProc.InicializaPorID(parID_Processo)

        If objProc.EhRegistroPreco = 0 Then
            strSQL = funSQLDespesaNormal(parID_Processo, parCdDespesa, parCdFonteRecurso, parCdAplicacao, parExercicio, parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp)
        Else
            strSQL = funSQLDespesaRP(parID_Processo, parCdDespesa, parCdFonteRecurso, parCdAplicacao, parExercicio, parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp)
        End If


        Return strSQL
    End Function

    ''' <summary>
    ''' Performs the same dispatch without code filters. Nothing becomes 0 for the Int64 parameters,
    ''' so the builders return every Despesa linked to the process in the given year.
    ''' </summary>
    Public Shared Function funRetornaSQL(parID_Processo As Integer, parDtAnoExercicio As Int16, parNivelOrgao As Int16, parNivelUnidade As Int16, parNivelDepartamento As Int16, parUsaAudesp As Boolean) As String
        Dim strSQL As String

        Dim objProc As New clsProcessoLicitatorio
        objProc.InicializaPorID(parID_Processo)

        If objProc.EhRegistroPreco = 0 Then
            strSQL = funSQLDespesaNormal(parID_Processo, Nothing, Nothing, Nothing, parDtAnoExercicio, parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp)
        Else
            strSQL = funSQLDespesaRP(parID_Processo, Nothing, Nothing, Nothing, parDtAnoExercicio, parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp)
        End If


        Return strSQL
    End Function

    ''' <summary>
    ''' Handles an authorization whose contract is described by parDadosAutorizacao. The code
    ''' filters are passed as Nothing (0), so they never narrow the result here. The contract, the
    ''' process and, when nonzero, parAnoAutorizacao remain the constraints.
    ''' </summary>
    Public Shared Function funRetornaSQLAutorizacao(
        parID_Processo As Integer, parDadosAutorizacao As typParamImpAutCompra2,
        parNivelOrgao As Int16, parNivelUnidade As Int16, parNivelDepartamento As Int16,
        parUsaAudesp As Boolean, parAnoAutorizacao As Int16
    ) As String
        Dim strSQL As String

        Dim objProc As New clsProcessoLicitatorio
        objProc.InicializaPorID(parID_Processo)

        If objProc.EhRegistroPreco = 0 Then
            strSQL = funSQLDespesaNormalAutorizacao(parDadosAutorizacao, parID_Processo, Nothing, Nothing, Nothing, parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp, parAnoAutorizacao)
        Else
            strSQL = funSQLDespesaRPAutorizacao(parDadosAutorizacao, parID_Processo, Nothing, Nothing, Nothing, parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp, parAnoAutorizacao)
        End If


        Return strSQL
    End Function


    ''' <summary>
    ''' A plain SELECT suffices on this path because each row comes from one INSCON_DESPESA link of
    ''' the process. The year filter is on D.dtAno itself.
    ''' </summary>
    Private Shared Function funSQLDespesaNormal(
        parID_Processo As Integer, parCdDespesa As Int64, parCdFonteRecurso As Int64, parCdAplicacao As Int64,
        parExercicio As Int16, parNivelOrgao As Int16, parNivelUnidade As Int16, parNivelDepartamento As Int16,
       parUsaAudesp As Boolean
    ) As String
        Dim strSQL As String

        strSQL = "SELECT "
        strSQL += funRetornaCamposComum(parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp)

        strSQL += funRetornaJoinComum()
        ' INSCON_DESPESA ties the Despesa to the process and also carries the resource-source and
        ' application IDs that the next joins use.
        strSQL += " INNER JOIN INSCON_DESPESA IC_D ON IC_D.ID_DESPESA = D.ID "
        strSQL += " INNER JOIN FonteRecurso FR ON FR.ID = IC_D.ID_FONTERECURSO "

        ' The CA join must appear exactly when parUsaAudesp is true, because funRetornaCamposComum
        ' then selects CA columns. Otherwise it selects constants and no CA alias exists.
        If parUsaAudesp Then
            strSQL += " INNER JOIN CodigoAplicacao CA ON CA.ID = IC_D.ID_CODIGOAPLICACAO "
        End If

        ' WHERE comes after all joins, and each later filter begins with AND, so any subset of
        ' filters can be appended.
        strSQL += " WHERE IC_D.ID_PROCESSOLICITATORIO = " & parID_Processo
        If parCdDespesa > 0 Then
            strSQL += " 	AND D.cdDespesa = " & parCdDespesa
        End If
        strSQL += " 	AND D.dtAno = " & parExercicio

        If parCdFonteRecurso > 0 Then
            strSQL += " 	AND FR.cdFonteRecurso = " & parCdFonteRecurso
        End If

        ' Checking parUsaAudesp first keeps the CA filter out whenever the CA alias was not
        ' joined.
        If parUsaAudesp AndAlso parCdAplicacao > 0 Then
            strSQL += " 	AND CA.cdAplicacao = " & parCdAplicacao
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Shorthand that fills the three code filters with 0, producing the same text as the full
    ''' overload with no code filtering.
    ''' </summary>
    Private Shared Function funSQLDespesaNormal(
        parID_Processo As Integer, parExercicio As Int16,
        parNivelOrgao As Int16, parNivelUnidade As Int16, parNivelDepartamento As Int16,
       parUsaAudesp As Boolean
    ) As String
        Return funSQLDespesaNormal(parID_Processo, Nothing, Nothing, Nothing, parExercicio, parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp)
    End Function

    ''' <summary>
    ''' Reaches the Despesa rows through PEDIDO_EMPENHO_DESPESA and PEDIDO_EMPENHO, whose process ID
    ''' joins PROCESSOLICITATORIO. One Despesa can sit in several such rows, and DISTINCT merges the
    ''' ones whose selected columns coincide. Unlike the normal path, the year filter is on E.Ano,
    ''' and FR and CA are found through the IDs stored on the ED row.
    ''' </summary>
    Private Shared Function funSQLDespesaRP(
        parID_Processo As Integer, parCdDespesa As Int64, parCdFonteRecurso As Int64, parCdAplicacao As Int64,
        parExercicio As Int16,
        parNivelOrgao As Int16, parNivelUnidade As Int16, parNivelDepartamento As Int16,
        parUsaAudesp As Boolean
                                   ) As String
        Dim strSQL As String

        strSQL = "SELECT DISTINCT  "
        strSQL += funRetornaCamposComum(parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp)

        strSQL += funRetornaJoinComum()
        strSQL += " INNER JOIN PEDIDO_EMPENHO_DESPESA ED "
        strSQL += "    ON ED.ID_DESPESA = D.ID "
        strSQL += " INNER JOIN PEDIDO_EMPENHO E "
        strSQL += "    ON E.ID = ED.ID_PEDIDO_EMPENHO "
        strSQL += " INNER JOIN FONTERECURSO FR "
        strSQL += "    ON ED.ID_FONTERECURSO = FR.ID "
        strSQL += " INNER JOIN PROCESSOLICITATORIO PL "
        strSQL += "    ON PL.PKID = E.ID_PROCESSOLICITATORIO "

        If parUsaAudesp Then
            strSQL += " INNER JOIN CodigoAplicacao CA "
            strSQL += "    ON ED.ID_CODIGOAPLICACAO = CA.ID "
        End If

        strSQL += " WHERE PL.PKID = " & parID_Processo
        If parCdDespesa > 0 Then strSQL += "   AND D.cdDespesa = " & parCdDespesa
        If parCdFonteRecurso > 0 Then strSQL += "   AND FR.cdFonteRecurso = " & parCdFonteRecurso
        strSQL += "   AND E.Ano = " & parExercicio
        If parUsaAudesp AndAlso parCdAplicacao > 0 Then strSQL += " AND CA.cdAplicacao = " & parCdAplicacao

        Return strSQL
    End Function

    ''' <summary>
    ''' Joins each classification table on its code plus the Despesa year, so a Despesa with no
    ''' matching row in the same year drops out of every query. O converts D.cdOrgaoReduzido to an
    ''' integer to match the Orgao key. OrgaoDespesa is a second alias matched on the same reduced
    ''' code and year, and its cdOrgao feeds the hierarchy subqueries. For UnidadeGestora, the
    ''' correlated subquery picks the latest year not after D.dtAno: with rows for years Y-3 and Y-1
    ''' and a Despesa in year Y, the Y-1 row is used.
    ''' </summary>
    Private Shared Function funRetornaJoinComum() As String
        Return " INNER JOIN Funcao F ON D.cdFuncao = F.cdFuncao " &
                   " 	AND D.dtAno = F.dtAno " &
                   " INNER JOIN Programa P ON D.dtAno = P.dtAno " &
                   " 	AND D.cdPrograma = P.cdPrograma " &
                   " 	AND D.dtAno = P.dtAno " &
                   " INNER JOIN SubPrograma SP ON D.cdSubPrograma = SP.cdSubPrograma " &
                   " 	AND D.dtAno = SP.dtAno " &
                   " INNER JOIN CategoriaEconomica CE ON D.cdCategoriaEconomica = CE.cdCategoriaEconomica " &
                   " 	AND D.dtAno = CE.dtAno " &
                   " INNER JOIN ProjetoAtividade PA ON D.dtAno = PA.dtAno " &
                   " 	AND D.cdSubProjetoSubAtividade = PA.cdSubProjetoSubAtividade " &
                   " 	AND D.cdProjetoAtividade = PA.cdProjetoAtividade " &
                   " 	AND D.cdDestino = PA.cdDestino " &
                   " INNER JOIN orgao O ON O.cdOrgaoReduzido = CONVERT(INTEGER, D.cdOrgaoReduzido) " &
                   " 	AND O.dtAno = D.dtAno " &
                   " INNER JOIN Orgao AS OrgaoDespesa ON O.cdOrgaoReduzido = OrgaoDespesa.cdOrgaoReduzido " &
                   " 	AND O.dtAno = OrgaoDespesa.dtAno " &
                   " INNER JOIN UnidadeGestora UG ON D.cdUnidadeGestora = UG.cdUnidadeGestora " &
                   " 	AND UG.dtAno = ( " &
                   " 		SELECT MAX(UG2.DTANO) " &
                   " 		FROM UNIDADEGESTORA UG2 " &
                   " 		WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora " &
                   " 			AND UG2.dtAno <= D.dtAno " &
                   " 		) "
    End Function

    ''' <summary>
    ''' Returns the select list followed by FROM Despesa AS D, so callers must prepend SELECT and
    ''' append the joins afterwards. The list refers to aliases from funRetornaJoinComum, to FR, and
    ''' to CA when parUsaAudesp is true; every caller must join FR and CA itself.
    ''' </summary>
    Private Shared Function funRetornaCamposComum(parNivelOrgao As Int16, parNivelUnidade As Int16, parNivelDepartamento As Int16, parUsaAudesp As Boolean) As String
        Dim strCampos As String

        strCampos = " D.dtAno "
        strCampos += " 	,D.cdDespesa "
        strCampos += " 	,D.cdOrgaoReduzido "
        strCampos += " 	,D.cdFuncao "
        strCampos += " 	,D.cdPrograma "
        strCampos += " 	,D.cdSubPrograma "
        strCampos += " 	,D.cdDestino "
        strCampos += " 	,D.cdProjetoAtividade "
        strCampos += " 	,D.cdSubProjetoSubAtividade "
        strCampos += " 	,D.cdCategoriaEconomica "
        strCampos += " 	,D.inIncorporacaoPatrimonial "
        strCampos += " 	,F.dsFuncao "
        strCampos += " 	,P.dsPrograma "
        strCampos += " 	,SP.dsSubPrograma "
        strCampos += " 	,CE.dsCategoriaEconomica "
        strCampos += " 	,FR.cdFonteRecurso "
        strCampos += " 	,FR.dsFonteRecurso "
        strCampos += " 	,PA.dsProjetoAtividade "
        ' Left-pads the unit code to four characters: 7 becomes '00007' after concatenation, and
        ' RIGHT keeps '0007'.
        strCampos += " 	,RIGHT('0000' + CAST(D.cdUnidadeGestora as VARCHAR(4)), 4) AS cdUnidadeGestora "
        strCampos += " 	,UG.dsUnidadeGestora "
        ' Without Audesp, the same column names are produced as the constants 0 and '', so the
        ' result has the same shape either way.
        If parUsaAudesp Then
            strCampos += " 	,CA.cdAplicacao "
            strCampos += " 	,CA.nmAplicacao "
        Else
            strCampos += " 	,0 as cdAplicacao "
            strCampos += " 	,'' as nmAplicacao "
        End If
        ' Each hierarchy column takes the first N characters of OrgaoDespesa.cdOrgao as a LIKE
        ' pattern, with N from parNivelDepartamento, parNivelUnidade or parNivelOrgao. It finds
        ' the Orgao row of that year at level 3, 2 or 1 respectively and reads that row's code or
        ' name. For example, with cdOrgao '0102030' and N = 5 the pattern is '01020', which,
        ' having no wildcard, matches only that exact code. The inner subquery is compared with =,
        ' so it must return at most one row or the query fails.
        strCampos += " 	,COALESCE(( "
        strCampos += " 		SELECT cdOrgao "
        strCampos += " 		FROM Orgao "
        strCampos += " 		WHERE dtAno = D.dtAno "
        strCampos += " 			AND cdOrgaoReduzido = ( "
        strCampos += " 				SELECT cdOrgaoReduzido "
        strCampos += " 				FROM Orgao "
        strCampos += " 				WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & parNivelDepartamento & ") "
        strCampos += " 					AND dtAno = D.dtAno "
        strCampos += " 					AND nrNivel = 3 "
        strCampos += " 				) "
        ' When no level-3 Orgao matches, the department code becomes 0 and its name becomes 'Não
        ' utiliza' below.
        strCampos += " 		), 0) AS cdDepartamento "
        strCampos += " 	,COALESCE(( "
        strCampos += " 		SELECT nmOrgao "
        strCampos += " 		FROM Orgao "
        strCampos += " 		WHERE dtAno = D.dtAno "
        strCampos += " 			AND cdOrgaoReduzido = ( "
        strCampos += " 				SELECT cdOrgaoReduzido "
        strCampos += " 				FROM Orgao "
        strCampos += " 				WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & parNivelDepartamento & ") "
        strCampos += " 					AND dtAno = D.dtAno "
        strCampos += " 					AND nrNivel = 3 "
        strCampos += " 				) "
        strCampos += " 		), 'Não utiliza') AS nmDepartamento "
        ' Unlike the department columns, the unit and organ columns have no COALESCE, so they come
        ' back NULL when no level-2 or level-1 Orgao matches.
        strCampos += " 	,( "
        strCampos += " 		SELECT cdOrgao "
        strCampos += " 		FROM Orgao "
        strCampos += " 		WHERE dtAno = D.dtAno "
        strCampos += " 			AND cdOrgaoReduzido = ( "
        strCampos += " 				SELECT cdOrgaoReduzido "
        strCampos += " 				FROM Orgao "
        strCampos += " 				WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & parNivelUnidade & ") "
        strCampos += " 					AND dtAno = D.dtAno "
        strCampos += " 					AND nrNivel = 2 "
        strCampos += " 				) "
        strCampos += " 		) AS cdUnidade "
        strCampos += " 	,( "
        strCampos += " 		SELECT nmOrgao "
        strCampos += " 		FROM Orgao "
        strCampos += " 		WHERE dtAno = D.dtAno "
        strCampos += " 			AND cdOrgaoReduzido = ( "
        strCampos += " 				SELECT cdOrgaoReduzido "
        strCampos += " 				FROM Orgao "
        strCampos += " 				WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & parNivelUnidade & ") "
        strCampos += " 					AND dtAno = D.dtAno "
        strCampos += " 					AND nrNivel = 2 "
        strCampos += " 				) "
        strCampos += " 		) AS nmUnidade "
        strCampos += " 	,( "
        strCampos += " 		SELECT cdOrgao "
        strCampos += " 		FROM Orgao "
        strCampos += " 		WHERE dtAno = D.dtAno "
        strCampos += " 			AND cdOrgaoReduzido = ( "
        strCampos += " 				SELECT cdOrgaoReduzido "
        strCampos += " 				FROM Orgao "
        strCampos += " 				WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & parNivelOrgao & ") "
        strCampos += " 					AND dtAno = D.dtAno "
        strCampos += " 					AND nrNivel = 1 "
        strCampos += " 				) "
        strCampos += " 		) AS cdOrgao "
        strCampos += " 	,( "
        strCampos += " 		SELECT nmOrgao "
        strCampos += " 		FROM Orgao "
        strCampos += " 		WHERE dtAno = D.dtAno "
        strCampos += " 			AND cdOrgaoReduzido = ( "
        strCampos += " 				SELECT cdOrgaoReduzido "
        strCampos += " 				FROM Orgao "
        strCampos += " 				WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & parNivelOrgao & ") "
        strCampos += " 					AND dtAno = D.dtAno "
        strCampos += " 					AND nrNivel = 1 "
        strCampos += " 				) "
        strCampos += " 		) AS nmOrgao "
        strCampos += " 	,D.CODIGO_DESPESA_PRINCIPAL AS cdDespesaPrincipal "
        ' The FROM clause ends this fragment, which is why the fragment must come right after
        ' SELECT and before funRetornaJoinComum.
        strCampos += " FROM Despesa AS D "

        Return strCampos
    End Function


    ''' <summary>
    ''' Builds the authorization query for the EhRegistroPreco = 0 case. Unlike funSQLDespesaNormal,
    ''' FR and CA are matched by the codes and year stored on the Despesa itself. The process link
    ''' goes through the contract's PEDIDO_EMPENHO rows rather than through INSCON_DESPESA.
    ''' </summary>
    Private Shared Function funSQLDespesaNormalAutorizacao(
        parDadosAutorizacao As typParamImpAutCompra2, parID_Processo As Integer, parCdDespesa As Int64, parCdFonteRecurso As Int64, parCdAplicacao As Int64,
        parNivelOrgao As Int16, parNivelUnidade As Int16, parNivelDepartamento As Int16,
       parUsaAudesp As Boolean, parAnoAutorizacao As Int16
    ) As String
        Dim strSQL As String

        strSQL = "SELECT DISTINCT "

        strSQL += funRetornaCamposComum(parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp)

        strSQL += funRetornaJoinComum()
        strSQL += " INNER JOIN FonteRecurso FR ON D.cdFonteRecurso = FR.cdFonteRecurso "
        strSQL += " 	AND D.dtAno = FR.dtAno "

        If parUsaAudesp Then
            strSQL += " INNER JOIN CodigoAplicacao CA ON D.cdAplicacao = CA.cdAplicacao "
            strSQL += " 	AND D.dtAno = CA.dtAno "
        End If

        ' ICE selects the contract's rows by the number, year and type taken from
        ' parDadosAutorizacao. It is restricted to the Despesa's UnidadeGestora, and those values
        ' are inserted as literals.
        strSQL += " INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE ON ICE.nr_instrumento_contratual = " & parDadosAutorizacao.NrContrato
        strSQL += " 	AND ICE.dt_ano_instrumento_contratual =  " & parDadosAutorizacao.DtAnoContrato
        strSQL += " 	AND ICE.tp_instrumento_contratual = " & parDadosAutorizacao.tpInstrumentoContratual
        strSQL += " 	AND ICE.cd_ug = UG.cdUnidadeGestora "
        ' E and ED require that the contract's PEDIDO_EMPENHO rows actually contain this Despesa.
        ' Several such rows can share one Despesa, hence the DISTINCT above.
        strSQL += " INNER JOIN PEDIDO_EMPENHO E ON E.NUMERO = ICE.NR_EMPENHO "
        strSQL += " 	AND E.ANO = ICE.DT_ANO_EMPENHO "
        strSQL += " INNER JOIN PEDIDO_EMPENHO_DESPESA ED ON ED.ID_PEDIDO_EMPENHO = E.ID "
        strSQL += "     and ED.ID_Despesa = D.ID "
        strSQL += " WHERE E.ID_PROCESSOLICITATORIO = " & parID_Processo

        ' When a code is given, the Despesa year is pinned to the contract year. Without a code,
        ' linked Despesa rows of any year are kept.
        If parCdDespesa > 0 Then
            strSQL += " 	AND D.cdDespesa = " & parCdDespesa
            strSQL += " 	AND D.dtAno = " & parDadosAutorizacao.DtAnoContrato
        End If

        If parCdFonteRecurso > 0 Then
            strSQL += " 	AND D.cdFonteRecurso = " & parCdFonteRecurso
        End If

        If parUsaAudesp AndAlso parCdAplicacao > 0 Then
            strSQL += " 	AND D.cdAplicacao = " & parCdAplicacao
        End If

        ' For Int16, Nothing is 0, so the year filter applies only when parAnoAutorizacao is
        ' nonzero.
        If parAnoAutorizacao <> Nothing Then
            strSQL += "   AND E.ANO = " & parAnoAutorizacao
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Counterpart of funSQLDespesaRP for an authorization. It uses the same links plus the
    ''' contract join, which ties E to the contract's NR_EMPENHO and DT_ANO_EMPENHO rather than to
    ''' the UnidadeGestora.
    ''' </summary>
    Private Shared Function funSQLDespesaRPAutorizacao(
        parDadosAutorizacao As typParamImpAutCompra2, parID_Processo As Integer, parCdDespesa As Int64, parCdFonteRecurso As Int64, parCdAplicacao As Int64,
        parNivelOrgao As Int16, parNivelUnidade As Int16, parNivelDepartamento As Int16,
        parUsaAudesp As Boolean, parAnoAutorizacao As Int16
                                   ) As String
        Dim strSQL As String

        strSQL = "SELECT DISTINCT  "
        strSQL += funRetornaCamposComum(parNivelOrgao, parNivelUnidade, parNivelDepartamento, parUsaAudesp)

        strSQL += funRetornaJoinComum()
        strSQL += " INNER JOIN PEDIDO_EMPENHO_DESPESA ED "
        strSQL += "    ON ED.ID_DESPESA = D.ID "
        strSQL += " INNER JOIN PEDIDO_EMPENHO E "
        strSQL += "    ON E.ID = ED.ID_PEDIDO_EMPENHO "
        strSQL += " INNER JOIN FONTERECURSO FR "
        strSQL += "    ON ED.ID_FONTERECURSO = FR.ID "
        strSQL += " INNER JOIN PROCESSOLICITATORIO PL "
        strSQL += "    ON PL.PKID = E.ID_PROCESSOLICITATORIO "

        strSQL += " INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE ON ICE.nr_instrumento_contratual = " & parDadosAutorizacao.NrContrato
        strSQL += " 	AND ICE.dt_ano_instrumento_contratual =  " & parDadosAutorizacao.DtAnoContrato
        strSQL += " 	AND ICE.tp_instrumento_contratual = " & parDadosAutorizacao.tpInstrumentoContratual
        strSQL += " 	AND E.NUMERO = ICE.NR_EMPENHO "
        strSQL += " 	AND E.ANO = ICE.DT_ANO_EMPENHO "

        ' CA may follow ICE here, as long as it precedes WHERE and appears exactly when
        ' parUsaAudesp is true.
        If parUsaAudesp Then
            strSQL += " INNER JOIN CodigoAplicacao CA "
            strSQL += "    ON ED.ID_CODIGOAPLICACAO = CA.ID "
        End If

        strSQL += " WHERE PL.PKID = " & parID_Processo
        If parCdDespesa > 0 Then strSQL += "   AND D.cdDespesa = " & parCdDespesa
        If parCdFonteRecurso > 0 Then strSQL += "   AND FR.cdFonteRecurso = " & parCdFonteRecurso
        ' E.Ano is always tied to the contract year. A nonzero parAnoAutorizacao adds a second
        ' condition on the same column, so rows come back only when both years agree.
        strSQL += "   AND E.Ano = " & parDadosAutorizacao.DtAnoContrato
        If parUsaAudesp AndAlso parCdAplicacao > 0 Then strSQL += " AND CA.cdAplicacao = " & parCdAplicacao
        If parAnoAutorizacao <> Nothing Then
            strSQL += "   AND E.ANO = " & parAnoAutorizacao
        End If

        Return strSQL
    End Function
End Class
