' Builds SQL query text for the Anexo 18 figures and returns it as strings; no query is run here.
' Each funLinhaNN helper makes a fresh NaturezaReceitaRegraSRV, loads it for January 1 of a year
' and returns one or more of its filter fragments inside parentheses. Those fragments become CASE
' WHEN conditions, so one pass over DATAVIEW_SALDO_RECEITA gives one summed column per revenue
' category. funFromSQLReceitas supplies the shared FROM/WHERE tail; with its bank test negated it
' selects the rows counted as other operating inflows. All builders read global state (unit list,
' date range and the intra-budget, OFSS and reversal flags) as they build, so that state must be
' set before any call.
Imports CP.Negocio
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo18

#Region "Receitas"

    ''' <summary>
    ''' Returns the municipal-transfer filter. The intra-budget variant is ORed in only before 2020.
    ''' From 2020 on, funMontaRelData counts those intra rows in its separate vlIntraGovernamentais
    ''' column through funLinha17, so they are left out here to avoid counting them twice.
    ''' </summary>
    Private Function funLinha16(ByVal parExercicioRef As Int16) As String
        Dim lResult As String
        Dim lNaturezaReceitaRegraSRV As NaturezaReceitaRegraSRV
        lNaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV()

        ' The string "01/01/" plus the year reads as January 1 whether the culture puts day or
        ' month first, so the rules are always loaded for the start of the given year.
        Call lNaturezaReceitaRegraSRV.Inicializar(CDate("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "", 0)

        lResult = ""


        lResult = lResult & " ( "
        ' The year test uses glbExercicio, not parExercicioRef. With glbExercicio = 2020, the
        ' prior-year column (ref 2019) also omits the intra variant.
        If glfIntraorcamentarias AndAlso glbExercicio < 2020 Then
            lResult = lResult & lNaturezaReceitaRegraSRV.ObterSQLFiltroTransMunicipioAnexo18 & " or " & lNaturezaReceitaRegraSRV.ObterSQLFiltroTransMunicipioAnexo18Intra
        Else
            lResult = lResult & lNaturezaReceitaRegraSRV.ObterSQLFiltroTransMunicipioAnexo18
        End If

        lResult = lResult & "    ) "

        Return lResult
    End Function

    ''' <summary>
    ''' ORs the union, state and municipal intra-budget transfer filters without checking
    ''' glfIntraorcamentarias. funMontaRelData uses this only from 2020, but
    ''' funMontaOutrosIngressosOperacionais always excludes it.
    ''' </summary>
    Private Function funLinha17(parExercicioRef As Int16) As String
        Dim lResult As String
        Dim lNaturezaReceitaRegraSRV As NaturezaReceitaRegraSRV
        lNaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV()

        Call lNaturezaReceitaRegraSRV.Inicializar(CDate("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "", 0)

        lResult = ""


        lResult = lResult & " ( "
        lResult = lResult &
                lNaturezaReceitaRegraSRV.ObterSQLFiltroTransUniaoAnexo18Intra & " or " &
                lNaturezaReceitaRegraSRV.ObterSQLFiltroTransEstadoAnexo18Intra & " or " &
                lNaturezaReceitaRegraSRV.ObterSQLFiltroTransMunicipioAnexo18Intra

        lResult = lResult & "    ) "

        Return lResult
    End Function

    ''' <summary>
    ''' Filter for other current transfers received; the intra-budget variant is added whenever
    ''' glfIntraorcamentarias is set.
    ''' </summary>
    Private Function funLinha18(ByVal parExercicioRef As Int16) As String
        Dim lResult As String
        Dim lNaturezaReceitaRegraSRV As NaturezaReceitaRegraSRV
        lNaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV()

        Call lNaturezaReceitaRegraSRV.Inicializar(CDate("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "", 0)

        lResult = ""

        lResult = lResult & " ( "
        If glfIntraorcamentarias Then
            lResult = lResult & lNaturezaReceitaRegraSRV.ObterSQLFiltroTransCorrenteRecebidaAnexo18 & " or " & lNaturezaReceitaRegraSRV.ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra
        Else
            lResult = lResult & lNaturezaReceitaRegraSRV.ObterSQLFiltroTransCorrenteRecebidaAnexo18
        End If
        lResult = lResult & "    ) "

        Return lResult
    End Function

    ''' <summary>
    ''' Credit-operation filter; the intra-budget variant is ORed in when glfIntraorcamentarias is
    ''' set.
    ''' </summary>
    Private Function funLinha73(ByVal parExercicioRef As Int16) As String
        Dim lResult As String
        Dim lNaturezaReceitaRegraSRV As NaturezaReceitaRegraSRV
        lNaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV()

        Call lNaturezaReceitaRegraSRV.Inicializar(CDate("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "", 0)

        lResult = ""

        lResult = lResult & " ( "
        If glfIntraorcamentarias Then
            lResult = lResult & lNaturezaReceitaRegraSRV.ObterSQLFiltroOperacaoCreditoAnexo18 & "OR " & lNaturezaReceitaRegraSRV.ObterSQLFiltroOperacaoCreditoAnexo18Intra
        Else
            lResult = lResult & lNaturezaReceitaRegraSRV.ObterSQLFiltroOperacaoCreditoAnexo18
        End If
        lResult = lResult & " ) "

        Return lResult
    End Function

    ''' <summary>
    ''' Capital-stock filter from the CapitalSocial rules; the intra-budget variant is added under
    ''' the same flag.
    ''' </summary>
    Private Function funLinha74(ByVal parExercicioRef As Int16) As String
        Dim lResult As String
        Dim lNaturezaReceitaRegraSRV As NaturezaReceitaRegraSRV
        lNaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV()

        Call lNaturezaReceitaRegraSRV.Inicializar(CDate("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "", 0)

        lResult = ""

        lResult = lResult & " ( "
        If glfIntraorcamentarias Then
            lResult = lResult & lNaturezaReceitaRegraSRV.ObterSQLFiltroCapitalSocialanexo18 & "OR " & lNaturezaReceitaRegraSRV.ObterSQLFiltroCapitalSocialanexo18Intra
        Else
            lResult = lResult & lNaturezaReceitaRegraSRV.ObterSQLFiltroCapitalSocialanexo18
        End If
        lResult = lResult & " ) "

        Return lResult
    End Function

    ''' <summary>
    ''' Capital-transfers-received filter; the intra-budget variant is ORed in when
    ''' glfIntraorcamentarias is set.
    ''' </summary>
    Private Function funLinha75(ByVal parExercicioRef As Int16) As String
        Dim lResult As String
        Dim lNaturezaReceitaRegraSRV As NaturezaReceitaRegraSRV
        lNaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV()

        Call lNaturezaReceitaRegraSRV.Inicializar(CDate("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "", 0)

        lResult = ""

        lResult = lResult & " ( "
        If glfIntraorcamentarias Then
            lResult = lResult & lNaturezaReceitaRegraSRV.ObterSQLFiltroCapitalRecebidaAnexo18 & " OR " & lNaturezaReceitaRegraSRV.ObterSQLFiltroCapitalRecebidaAnexo18Intra
        Else
            lResult = lResult & lNaturezaReceitaRegraSRV.ObterSQLFiltroCapitalRecebidaAnexo18
        End If
        lResult = lResult & " ) "

        Return lResult
    End Function


    ''' <summary>
    ''' Builds a one-row SELECT. Each column sums vlReceitaArrecadadaLiquida over the rows that
    ''' match one category filter, and COALESCE turns an empty sum into 0. The rows come from
    ''' funFromSQLReceitas called with parExercicio.
    ''' </summary>
    Private Function funMontaRelData(parExercicio As Int16) As String
        Dim lSql As String
        Dim lSqlFrom As String
        Dim lCampoValor As String
        Dim lExercicioLinha As Int16

        lSql = ""
        lSqlFrom = ""

        Try
            lCampoValor = "vlReceitaArrecadadaLiquida"
            ' Picks the year whose revenue rules define the categories. With glbExercicio = 2023,
            ' parExercicio 2023 gives 2023, and any other value (2022, or 2021) gives 2022.
            If (parExercicio = glbExercicio) Then
                lExercicioLinha = glbExercicio
            Else
                lExercicioLinha = glbExercicio - 1
            End If

            lSql = ""

            lSql = lSql & " SELECT ( "
            lSql = lSql & "  COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha04(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlReceitaTributaria "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha05(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlReceitaContribuicao "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha06(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlReceitaPatrimonial "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha07(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlReceitaAgropecuaria "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha08(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlReceitaIndustrial "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha09(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlReceitaServicos "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha11(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlOutrasReceitasOriginarias "
            ' This column is always the literal 0 in this query.
            lSql = lSql & "  ,0  AS vlOutrasReceitasDerivadas "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha10(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlRemuneracaoDisponibilidades "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha14(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlTransInterUniao "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha15(lExercicioLinha) & "THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlTransInterEstados "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha16(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlTransInterMunicipios "
            lSql = lSql & "  ,( "
            ' The "( " opened just above is shared. From 2020 it opens vlIntraGovernamentais, and
            ' a new "( " is then appended for the next column. Before 2020 it directly opens
            ' vlTransOutrasTransferencias. Either way the parentheses balance.
            If glbExercicio >= 2020 Then
                lSql = lSql & "     COALESCE(SUM(CASE  "
                lSql = lSql & "              WHEN " & funLinha17(lExercicioLinha) & " THEN " & lCampoValor
                lSql = lSql & "              ELSE 0 END), 0) "
                lSql = lSql & "     ) AS vlIntraGovernamentais "
                lSql = lSql & "  ,( "
            End If

            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha18(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlTransOutrasTransferencias "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha73(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlOperacoesCredito "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha74(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlIntegralizacaoCapital "
            lSql = lSql & "  ,( "
            lSql = lSql & "     COALESCE(SUM(CASE  "
            lSql = lSql & "              WHEN " & funLinha75(lExercicioLinha) & " THEN " & lCampoValor
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlTransfCapitalRecebido "

            ' The tail receives parExercicio itself, not lExercicioLinha, so the
            ' integration-account lookup follows the requested year.
            lSqlFrom = funFromSQLReceitas(parExercicio)

            Return lSql & lSqlFrom

        Catch ex As Exception
            ' Err holds the caught exception's data, so the error is raised again with the same
            ' number, source and description, and the caller gets an error instead of a string.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Shared FROM/WHERE for revenue-balance queries. It limits rows to the selected units and date
    ''' range, drops 'P' and 'F' rows, and optionally drops reversals. It then keeps rows whose
    ''' account is in subject group 1, 2, 13 or 17, or is the integration account. parNotBancos =
    ''' True wraps that account test in NOT.
    ''' </summary>
    Private Function funFromSQLReceitas(parExercicio As Int16, Optional parNotBancos As Boolean = False) As String
        Dim lSql As String
        lSql = ""

        lSql = lSql & "  FROM DATAVIEW_SALDO_RECEITA A "
        ' glfINUnidadeGestora is pasted into the IN list as text, so it must already be a
        ' comma-separated list of unit codes.
        lSql = lSql & " WHERE A.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        lSql = lSql & "   AND A.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal)
        lSql = lSql & "   AND (A.idBcteFinanceiro <> 'P' AND A.idBcteFinanceiro <> 'F') "
        If glfConsiderarEstornos Then
            lSql = lSql & "   AND (A.idEstorno <> 1) "
        End If

        ' The NOT applies to the whole parenthesised OR below: the group test and the
        ' integration-account test together.
        lSql = lSql & "   AND " & IIf(parNotBancos, " NOT ", "")
        lSql = lSql & "       (EXISTS (SELECT cdGrupoAssunto FROM DATAVIEW_GRUPO_ASSUNTO GAContrapartida "
        lSql = lSql & "                 WHERE GAContrapartida.cdContaContabil = A.cdContaContabil "
        lSql = lSql & "                   AND GAContrapartida.cdGrupoAssunto IN (1,2,13,17)) "
        ' The > 0 guard means this equality can only match a positive account code, whatever value
        ' funGetContaIntegracaoAR returns.
        lSql = lSql & "        OR (A.cdContaContabil > 0 AND A.cdContaContabil = " & funGetContaIntegracaoAR(parExercicio) & ") "
        lSql = lSql & "       ) "

        ' When glfSemIntraOFSS is set, drops accounts whose fifth level, as returned by
        ' funRetornaNivel, equals 2.
        If glfSemIntraOFSS Then
            lSql = lSql & " AND A.cdContaContabil NOT IN (SELECT CC.cdContaContabil FROM DATAVIEW_CONTA_CONTABIL CC "
            lSql = lSql & "                                WHERE dbo.funRetornaNivel(CC.cdNivelContabil,5) = 2) "
        End If

        ' These two fixed triples of movement type and history codes are excluded from every query
        ' that uses this tail.
        lSql = lSql & " AND NOT (cdTipoMovimento = 474 AND cdHistoricoSistema = 582 AND cdHistoricoPadrao = 582) "
        lSql = lSql & " AND NOT (cdTipoMovimento = 475 AND cdHistoricoSistema = 583 AND cdHistoricoPadrao = 583) "


        Return lSql
    End Function

#End Region

#Region "Outros Ingressos Operacionais"

    ''' <summary>
    ''' Sums net collected revenue over rows that match none of the listed category filters. It
    ''' passes parNotBancos = True, so it reads only rows outside funMontaRelData's account
    ''' condition. The result is a single column, vlOutrosIngressosOperacionais.
    ''' </summary>
    Private Function funMontaOutrosIngressosOperacionais(parExercicio As Int16) As String
        Dim lSql As String
        Dim lSqlFrom As String
        Dim lCampoValor As String
        Dim lExercicioLinha As Int16

        lSql = ""
        lSqlFrom = ""

        Try

            lCampoValor = "vlReceitaArrecadadaLiquida"
            If (parExercicio = glbExercicio) Then
                lExercicioLinha = glbExercicio
            Else
                lExercicioLinha = glbExercicio - 1
            End If

            lSql = ""
            lSql = lSql & "  SELECT "
            lSql = lSql & "     (COALESCE(SUM(CASE  "
            ' funLinha17 is excluded for every year, unlike funMontaRelData, and the credit and
            ' capital filters (73, 74, 75) are not in this exclusion list.
            lSql = lSql & "              WHEN NOT (" & funLinha04(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha05(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha07(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha08(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha09(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha10(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha11(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha14(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha15(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha16(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha17(lExercicioLinha) & ")"
            lSql = lSql & "               AND NOT (" & funLinha18(lExercicioLinha) & ")"
            ' The patrimonial filter has no enclosing parenthesis here. Every "AND NOT " inside
            ' its text is replaced with ") OR" before it is appended, so how this last term groups
            ' depends on the exact text funLinha06 returns.
            lSql = lSql & "               AND NOT " & Replace(funLinha06(lExercicioLinha), "AND NOT ", ") OR") & ""
            lSql = lSql & "              THEN " & lCampoValor & " "
            lSql = lSql & "              ELSE 0 END), 0) "
            lSql = lSql & "     ) AS vlOutrosIngressosOperacionais "

            lSqlFrom = funFromSQLReceitas(parExercicio, True)

            Return lSql & lSqlFrom

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Sums intragovernmental inflows from accounting balances rather than from revenue rows. It
    ''' keeps accounts in subject group 5 under level 4.5.1, certain movement types, and a
    ''' counterpart that reaches a bank-type group (1, 2, 13, 17) either directly or through a group
    ''' 77 account.
    ''' </summary>
    Private Function funMontaIngresssosIntragovernamentais(parExercicio As Int16) As String

        Dim lSql As String
        Dim lCampoValor As String

        lSql = ""

        ' The balance is negated before summing, so a balance of -1500 is reported as 1500.
        lCampoValor = "vlSaldoBruto * -1"

        ' This SUM has no COALESCE, so vlIntragovernamentais is NULL when no row matches.
        lSql = lSql & " SELECT SUM(SCC." & lCampoValor & ") AS vlIntragovernamentais "
        lSql = lSql & "  FROM DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO SCC "

        lSql = lSql & " WHERE SCC.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        lSql = lSql & "   AND SCC.dtMovimento BETWEEN  " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " "
        lSql = lSql & "   AND (SCC.idBcteFinanceiro <> 'P' AND SCC.idBcteFinanceiro <> 'F') "
        lSql = lSql & "   AND EXISTS (SELECT TOP 1 1 FROM DATAVIEW_GRUPO_ASSUNTO GA"
        lSql = lSql & "                              WHERE GA.cdContaContabil = SCC.cdContaContabil AND GA.cdGrupoAssunto IN (" & 5 & ")) "
        ' Only movement types 460, 461, 464 and 465 are counted.
        lSql = lSql & "   AND SCC.cdTipoMovimento IN (460,461,464,465) "
        ' First path: the row's own counterpart account is in groups 1, 2, 13 or 17.
        lSql = lSql & "   AND ("
        lSql = lSql & "        SCC.cdContrapartida IN (SELECT cdContaContabil "
        lSql = lSql & "                                  FROM DATAVIEW_GRUPO_ASSUNTO "
        lSql = lSql & "                                 WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (1,2,13,17) ) "
        lSql = lSql & "    OR ("
        lSql = lSql & "           EXISTS ( "
        lSql = lSql & "                    SELECT TOP 1 1"
        lSql = lSql & "                    FROM DATAVIEW_CONTA_CONTABIL CC"
        lSql = lSql & "                    INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = CC.cdContaContabil"
        ' Second path: the counterpart is a group 77 account. A MOVIMENTO row must exist in the
        ' same nrSequenciaSistema and idConjuntoLancamento, with a different idLancamento, posted
        ' on that group 77 account, and its own counterpart must be in groups 1, 2, 13 or 17.
        lSql = lSql & "                    WHERE CC.cdContaContabil = SCC.cdContraPartida And GA.cdGrupoAssunto = " & 77
        lSql = lSql & "                    )"
        lSql = lSql & "           AND EXISTS ("
        lSql = lSql & "                       SELECT top 1 1 FROM MOVIMENTO MOV"
        lSql = lSql & "                       WHERE MOV.nrSequenciaSistema = SCC.nrSequenciaSistema"
        lSql = lSql & "                         AND MOV.cdContaContabil = SCC.cdContraPartida"
        lSql = lSql & "                         AND MOV.idConjuntoLancamento = SCC.idConjuntoLancamento"
        lSql = lSql & "                         AND MOV.idLancamento <> SCC.idLancamento"
        lSql = lSql & "                         AND MOV.cdContraPartida IN ("
        lSql = lSql & "                                                      SELECT cdContaContabil"
        lSql = lSql & "                                                      FROM DATAVIEW_GRUPO_ASSUNTO"
        lSql = lSql & "                                                      WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( 1,2,13,17)))"
        lSql = lSql & "       ) "
        lSql = lSql & "       ) "
        ' Limits rows to accounts whose level code starts with 4.5.1.
        lSql = lSql & "   AND SCC.cdNivelContabil LIKE '4.5.1%' "

        If glfSemIntraOFSS Then
            lSql = lSql & " AND NOT (dbo.funRetornaNivel(SCC.cdNivelContabil,5) = 2) "
        End If

        If glfConsiderarEstornos Then
            lSql = lSql & " AND SCC.idEstorno <> 1 "
        End If

        ' When intra-budget entries are not wanted, drops rows whose revenue nature code starts
        ' with 7 or 8.
        If Not (glfIntraorcamentarias) Then
            lSql = lSql & " AND NOT EXISTS ( SELECT 1 FROM DATAVIEW_RECEITA R "
            lSql = lSql & "                   WHERE R.cdReceita = SCC.cdReceita "
            lSql = lSql & "                     AND ( R.cdNaturezaReceita LIKE '8%' OR R.cdNaturezaReceita LIKE '7%') ) "
        End If

        funMontaIngresssosIntragovernamentais = lSql

    End Function

#End Region

#Region "Ingressos"

    ''' <summary>
    ''' Sums net collected revenue for one inflow type. funBuscaCondicaoIngressos supplies both the
    ''' nature filter and the column checked against the bank groups and the integration account.
    ''' The other filters repeat funFromSQLReceitas, with the bank test in its non-negated form.
    ''' </summary>
    Private Function funMontaIngressos(parExercicio As Int16, parTipoIngresso As Int16) As String
        Dim lSql As String
        Dim lWhereNatureza As String
        Dim lSqlCampoConta As String
        Dim lCampoValor As String

        lSql = ""
        lWhereNatureza = ""
        ' Both outputs start empty; an unlisted parTipoIngresso leaves them that way.
        lSqlCampoConta = ""

        lCampoValor = "vlReceitaArrecadadaLiquida"

        ' Fills lWhereNatureza and lSqlCampoConta by reference; both must be set before the text
        ' below is built.
        Call funBuscaCondicaoIngressos(parTipoIngresso, lWhereNatureza, lSqlCampoConta)

        lSql = lSql & " SELECT COALESCE(sum(" & lCampoValor & "), 0) AS VlArrecadado  "
        lSql = lSql & " FROM DATAVIEW_SALDO_RECEITA SALDORECEITA  "
        lSql = lSql & " WHERE ( " & lWhereNatureza & " )  "
        lSql = lSql & "     AND (  "

        lSql = lSql & "         EXISTS (  "
        lSql = lSql & "             SELECT cdGrupoAssunto  "
        lSql = lSql & "               FROM DATAVIEW_GRUPO_ASSUNTO GAContrapartida  "
        ' lSqlCampoConta is a column name: cdContaContabil for types 1 and 2, cdContrapartida for
        ' type 4.
        lSql = lSql & "              WHERE GAContrapartida.cdContaContabil = " & lSqlCampoConta
        lSql = lSql & "                AND GAContrapartida.cdGrupoAssunto IN (1,2,13,17) "
        lSql = lSql & "             )  "
        lSql = lSql & "         OR (  "
        lSql = lSql & "             " & lSqlCampoConta & " > 0  "
        lSql = lSql & "             AND " & lSqlCampoConta & " = " & funGetContaIntegracaoAR(parExercicio) & "  "
        lSql = lSql & "             )  "
        lSql = lSql & "         )  "

        lSql = lSql & "     AND SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ")  "
        lSql = lSql & "     AND dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " "
        lSql = lSql & "     AND (SALDORECEITA.idBcteFinanceiro <> 'P' AND SALDORECEITA.idBcteFinanceiro <> 'F') "
        If glfConsiderarEstornos Then
            lSql = lSql & "   AND (SALDORECEITA.idEstorno <> 1) "
        End If
        If glfSemIntraOFSS Then
            lSql = lSql & " AND SALDORECEITA.cdContaContabil NOT IN (SELECT CC.cdContaContabil FROM DATAVIEW_CONTA_CONTABIL CC "
            lSql = lSql & "                                           WHERE dbo.funRetornaNivel(CC.cdNivelContabil,5) = 2) "
        End If

        funMontaIngressos = lSql

    End Function

    ''' <summary>
    ''' Selects the nature filter and account column for a parTipoIngresso code. The rules are
    ''' loaded for January 1 of the year of glbDtMovimento, not of any exercise parameter.
    ''' </summary>
    Private Function funBuscaCondicaoIngressos(parTipoIngresso As Int16, ByRef parWhereNatureza As String, ByRef parCampoConta As String)
        Dim lNaturezaReceitaRegraSRV As NaturezaReceitaRegraSRV
        lNaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV()

        ' This year comes from VariaveisGlobais.glbDtMovimento, so it can differ from the
        ' parExercicio that funMontaIngressos passes to funGetContaIntegracaoAR.
        Call lNaturezaReceitaRegraSRV.Inicializar(CDate("01/01/" & Year(VariaveisGlobais.glbDtMovimento)), glbPrefixoPPA & "PPA.dbo.", "", 0)

        Select Case parTipoIngresso
            ' Type 1: asset-sale revenue, with the intra-budget variant ORed in when
            ' glfIntraorcamentarias is set; the row's own account is tested.
            Case 1
                'Alienacao de Bens
                If glfIntraorcamentarias Then
                    parWhereNatureza = lNaturezaReceitaRegraSRV.ObterSQLFiltroAlienacaoBemAnexo18 & " or " & lNaturezaReceitaRegraSRV.ObterSQLFiltroAlienacaoBemAnexo18Intra
                Else
                    parWhereNatureza = lNaturezaReceitaRegraSRV.ObterSQLFiltroAlienacaoBemAnexo18
                End If

                parCampoConta = "SALDORECEITA.cdContaContabil"

            ' Type 2: loan amortisation, handled the same way as type 1.
            Case 2
                'Amortizacao de Emprestimos
                If glfIntraorcamentarias Then
                    parWhereNatureza = lNaturezaReceitaRegraSRV.ObterSQLFiltroAmortizacaoEmprestimoAnexo18 & " OR  " & lNaturezaReceitaRegraSRV.ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra
                Else
                    parWhereNatureza = lNaturezaReceitaRegraSRV.ObterSQLFiltroAmortizacaoEmprestimoAnexo18
                End If

                parCampoConta = "SALDORECEITA.cdContaContabil"

            ' Type 3 sets both outputs to empty strings.
            Case 3
                'Outros Ingressos de Investimentos
                parWhereNatureza = ""
                parCampoConta = ""

            ' Type 4: credit operations. The bank-group and integration tests use the counterpart
            ' column, not the row's account.
            Case 4
                'Operacoes de Credito
                If glfIntraorcamentarias Then
                    parWhereNatureza = lNaturezaReceitaRegraSRV.ObterSQLFiltroOperacaoCreditoAnexo18 & " OR  " & lNaturezaReceitaRegraSRV.ObterSQLFiltroOperacaoCreditoAnexo18Intra
                Else
                    parWhereNatureza = lNaturezaReceitaRegraSRV.ObterSQLFiltroOperacaoCreditoAnexo18
                End If

                parCampoConta = "SALDORECEITA.cdContrapartida"

        End Select

        parWhereNatureza = parWhereNatureza

    End Function

#End Region

#Region "Desembolso"

    ''' <summary>
    ''' Sums intragovernmental outflows from accounting balances. It keeps accounts in subject group
    ''' 4 under level 3.5.1 and uses the same two counterpart paths as the inflow query, through
    ''' groups 1, 2, 13, 17 directly or through a group 77 account.
    ''' </summary>
    Private Function funMontaDesembolsoIntragovernamentais(parExercicio As Int16) As String

        Dim lSql As String
        Dim lCampoValor As String

        lSql = ""

        ' Unlike the inflow query, the balance is summed with its sign unchanged, and COALESCE
        ' returns 0 when no row matches.
        lCampoValor = "vlSaldoBruto"

        lSql = lSql & " SELECT COALESCE(sum(" & lCampoValor & "), 0) AS vlTotal  "
        ' Reads DATAVIEW_SALDO_CONTA_CONTABIL, whereas the inflow query reads the _TODA_SITUACAO
        ' view.
        lSql = lSql & " FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC "
        lSql = lSql & " WHERE SCC.cdNivelContabil LIKE '3.5.1%'"
        lSql = lSql & "   AND ("
        lSql = lSql & "           SCC.cdContrapartida IN (SELECT cdContaContabil "
        lSql = lSql & "                                 FROM DATAVIEW_GRUPO_ASSUNTO "
        lSql = lSql & "                                WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (1,2,13,17) ) "
        lSql = lSql & "    OR ("
        lSql = lSql & "           EXISTS ( "
        lSql = lSql & "                    SELECT TOP 1 1"
        lSql = lSql & "                    FROM DATAVIEW_CONTA_CONTABIL CC"
        lSql = lSql & "                    INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = CC.cdContaContabil"
        lSql = lSql & "                    WHERE CC.cdContaContabil = SCC.cdContraPartida And GA.cdGrupoAssunto = " & 77
        lSql = lSql & "                    )"
        lSql = lSql & "           AND EXISTS ("
        lSql = lSql & "                       SELECT top 1 1 FROM MOVIMENTO MOV"
        lSql = lSql & "                       WHERE MOV.nrSequenciaSistema = SCC.nrSequenciaSistema"
        lSql = lSql & "                         AND MOV.cdContaContabil = SCC.cdContraPartida"
        lSql = lSql & "                         AND MOV.idConjuntoLancamento = SCC.idConjuntoLancamento"
        lSql = lSql & "                         AND MOV.idLancamento <> SCC.idLancamento"
        lSql = lSql & "                         AND MOV.cdContraPartida IN ("
        lSql = lSql & "                                                      SELECT cdContaContabil"
        lSql = lSql & "                                                      FROM DATAVIEW_GRUPO_ASSUNTO"
        lSql = lSql & "                                                      WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( 1,2,13,17)))"
        lSql = lSql & "       ) "
        lSql = lSql & "       ) "

        lSql = lSql & "   AND EXISTS (SELECT TOP 1 1 FROM DATAVIEW_GRUPO_ASSUNTO GA"
        ' The row's own account must be in subject group 4.
        lSql = lSql & "                              WHERE GA.cdContaContabil = SCC.cdContaContabil AND GA.cdGrupoAssunto IN (" & 4 & ")) "

        lSql = lSql & "   AND SCC.cdUnidadeGestora IN (" & glfINUnidadeGestora & ")  "
        lSql = lSql & "   AND dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " "
        lSql = lSql & "   AND (SCC.idBcteFinanceiro <> 'P' AND SCC.idBcteFinanceiro <> 'F') "

        If glfSemIntraOFSS Then
            lSql = lSql & " AND NOT (dbo.funRetornaNivel(SCC.cdNivelContabil,5) = 2) "
        End If

        If glfConsiderarEstornos Then
            lSql = lSql & " AND SCC.idEstorno <> 1 "
        End If

        ' When intra-budget entries are not wanted, drops rows whose expense nature has 91 at the
        ' third level returned by funRetornaNivel.
        If Not (glfIntraorcamentarias) Then
            lSql = lSql & " AND NOT EXISTS (SELECT 1 FROM DATAVIEW_DESPESA D "
            lSql = lSql & "                   WHERE SCC.cdDespesa = D.cdDespesa "
            lSql = lSql & "                     AND dbo.funRetornaNivel(D.cdNaturezaDespesa,3) = 91)"
        End If

        funMontaDesembolsoIntragovernamentais = lSql
    End Function

#End Region


End Module
