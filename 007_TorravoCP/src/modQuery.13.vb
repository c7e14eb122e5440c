' Builds and installs two SQL objects in the movement database by assembling their text in the
' shared glbSQL string and passing it to supCreateRecordset against glbDatabaseMvto. One is a
' table-valued revenue balance function that rolls saldo rows up a revenue-nature hierarchy and
' spreads them over every month row. The other is a view over DATAVIEW_MOVIMENTO whose columns
' depend on which optional columns exist in the current schema. Each builder drops its object
' first, ignoring the drop result, then issues the CREATE, so calling it again simply rebuilds the
' object.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dados

Partial Public Module modQuery

    ''' <summary>
    ''' Creates FC_BalanceteReceitaMensal as an inline function returning one row per unit, ancestor
    ''' nature, receita, source, application and month, with month, to-month and whole-year sums. It
    ''' returns True only when supCreateRecordset reports False for the CREATE; the DROP outcome
    ''' never affects the result. Because glbSQL is a shared global, it is overwritten here and must
    ''' not be relied on by a caller afterwards.
    ''' </summary>
    Private Function fun_FC_BalanceteReceitaMensal() As Boolean
        fun_FC_BalanceteReceitaMensal = False

        ' The object is dropped before being recreated. The empty If discards the result, so a
        ' first run where the function does not yet exist still reaches the CREATE.
        glbSQL = "DROP FUNCTION dbo.FC_BalanceteReceitaMensal"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Aberto, glbPlataforma) Then
        End If

        ' Everything after RETURN is a single parenthesised SELECT, which is closed by the ");"
        ' appended at the end of the GROUP BY. Any edit must keep that outer parenthesis balanced.
        glbSQL = "CREATE FUNCTION dbo.FC_BalanceteReceitaMensal(@tpAgrupamento SMALLINT) RETURNS TABLE AS RETURN "

        ',@tpAgrupamento=param SMALLINT(1)->Reg por Unidade Gestora, param = SMALLINT(2)->Reg por Fonte de Recurso

        glbSQL = glbSQL & "(SELECT SR.cdUnidadeGestora, SR.idNaturezaReceita, SR.cdNaturezaReceita,"

        ' Keys coming from the left-joined RE and the lookup tables can be NULL, so they are
        ' reported as 0 or an empty string. Those rows still group under their NULL key, because
        ' the GROUP BY uses the raw columns.
        glbSQL = glbSQL & "COALESCE(SR.cdReceita, 0) AS cdReceita, NRO.dsNaturezaReceita, NRO.dsDetalhadaNaturezaReceita,"
        glbSQL = glbSQL & "COALESCE(SR.cdFonteRecurso, 0) AS cdFonteRecurso, COALESCE(FR.dsFonteRecurso, '') AS dsFonteRecurso,"
        glbSQL = glbSQL & "COALESCE(SR.cdAplicacao, 0) AS cdAplicacao, COALESCE(CA.nmAplicacao, '') AS nmAplicacao, M.dtMes AS dtMesMovimento,"

        ' Each value has three variants keyed on the month number from the inner query. For
        ' example, a row of 100 in month 3 gives NoMes 0 and AteMes 0 for M.dtMes 2; NoMes 100 and
        ' AteMes 100 for month 3; and NoMes 0 with AteMes 100 for month 5.
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlReceitaPrevistaBruta ELSE 0 END), 0) AS vlReceitaPrevistaBrutaNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlReceitaPrevistaBruta ELSE 0 END), 0) AS vlReceitaPrevistaBrutaAteMes,"
        ' The year total has no month condition, so it repeats unchanged on every month row of the
        ' same group. The outer COALESCE turns an all-NULL group into 0.
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlReceitaPrevistaBruta), 0) AS vlReceitaPrevistaBrutaNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlReceitaPrevistaLiquida ELSE 0 END), 0) AS vlReceitaPrevistaLiquidaNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlReceitaPrevistaLiquida ELSE 0 END), 0) AS vlReceitaPrevistaLiquidaAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlReceitaPrevistaLiquida), 0) AS vlReceitaPrevistaLiquidaNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlPrevDedRenuncia ELSE 0 END), 0) AS vlPrevDedRenunciaNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlPrevDedRenuncia ELSE 0 END), 0) AS vlPrevDedRenunciaAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlPrevDedRenuncia), 0) AS vlPrevDedRenunciaNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlPrevDedRestituicao ELSE 0 END), 0) AS vlPrevDedRestituicaoNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlPrevDedRestituicao ELSE 0 END), 0) AS vlPrevDedRestituicaoAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlPrevDedRestituicao), 0) AS vlPrevDedRestituicaoNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlPrevDedDescontoConcedido ELSE 0 END), 0) AS vlPrevDedDescontoConcedidoNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlPrevDedDescontoConcedido ELSE 0 END), 0) AS vlPrevDedDescontoConcedidoAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlPrevDedDescontoConcedido), 0) AS vlPrevDedDescontoConcedidoNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlPrevDedCompensacao ELSE 0 END), 0) AS vlPrevDedCompensacaoNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlPrevDedCompensacao ELSE 0 END), 0) AS vlPrevDedCompensacaoAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlPrevDedCompensacao), 0) AS vlPrevDedCompensacaoNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlPrevDedOutrasDeducoes ELSE 0 END), 0) AS vlPrevDedOutrasDeducoesNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlPrevDedOutrasDeducoes ELSE 0 END), 0) AS vlPrevDedOutrasDeducoesAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlPrevDedOutrasDeducoes), 0) AS vlPrevDedOutrasDeducoesNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlPrevDedFUNDEB ELSE 0 END), 0) AS vlPrevDedFUNDEBNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlPrevDedFUNDEB ELSE 0 END), 0) AS vlPrevDedFUNDEBAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlPrevDedFUNDEB), 0) AS vlPrevDedFUNDEBNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlPrevDedRetificacao ELSE 0 END), 0) AS vlPrevDedRetificacaoNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlPrevDedRetificacao ELSE 0 END), 0) AS vlPrevDedRetificacaoAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlPrevDedRetificacao), 0) AS vlPrevDedRetificacaoNoAno,"

        ' The arrecadada and dedução blocks follow the same NoMes/AteMes/NoAno pattern as the
        ' previsão blocks above. A new value column needs all three lines, plus the column in both
        ' inner selects.
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlReceitaArrecadadaBruta ELSE 0 END), 0) AS vlReceitaArrecadadaBrutaNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlReceitaArrecadadaBruta ELSE 0 END), 0) AS vlReceitaArrecadadaBrutaAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlReceitaArrecadadaBruta), 0) AS vlReceitaArrecadadaBrutaNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlReceitaArrecadadaLiquida ELSE 0 END), 0) AS vlReceitaArrecadadaLiquidaNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlReceitaArrecadadaLiquida ELSE 0 END), 0) AS vlReceitaArrecadadaLiquidaAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlReceitaArrecadadaLiquida), 0) AS vlReceitaArrecadadaLiquidaNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlDedRenuncia ELSE 0 END), 0) AS vlDedRenunciaNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlDedRenuncia ELSE 0 END), 0) AS vlDedRenunciaAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlDedRenuncia), 0) AS vlDedRenunciaNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlDedRestituicao ELSE 0 END), 0) AS vlDedRestituicaoNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlDedRestituicao ELSE 0 END), 0) AS vlDedRestituicaoAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlDedRestituicao), 0) AS vlDedRestituicaoNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlDedDescontoConcedido ELSE 0 END), 0) AS vlDedDescontoConcedidoNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlDedDescontoConcedido ELSE 0 END), 0) AS vlDedDescontoConcedidoAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlDedDescontoConcedido), 0) AS vlDedDescontoConcedidoNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlDedCompensacao ELSE 0 END), 0) AS vlDedCompensacaoNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlDedCompensacao ELSE 0 END), 0) AS vlDedCompensacaoAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlDedCompensacao), 0) AS vlDedCompensacaoNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlDedOutrasDeducoes ELSE 0 END), 0) AS vlDedOutrasDeducoesNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlDedOutrasDeducoes ELSE 0 END), 0) AS vlDedOutrasDeducoesAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlDedOutrasDeducoes), 0) AS vlDedOutrasDeducoesNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlDedFUNDEB ELSE 0 END), 0) AS vlDedFUNDEBNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlDedFUNDEB ELSE 0 END), 0) AS vlDedFUNDEBAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlDedFUNDEB), 0) AS vlDedFUNDEBNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlDedRetificacao ELSE 0 END), 0) AS vlDedRetificacaoNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlDedRetificacao ELSE 0 END), 0) AS vlDedRetificacaoAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlDedRetificacao), 0) AS vlDedRetificacaoNoAno,"

        ' The totals add the seven components before summing. If any component is NULL on a row,
        ' that row's addition is NULL and SUM skips it entirely, rather than counting the non-NULL
        ' parts.
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlPrevDedRenuncia + SR.vlPrevDedRestituicao + SR.vlPrevDedDescontoConcedido + SR.vlPrevDedCompensacao + SR.vlPrevDedOutrasDeducoes + SR.vlPrevDedFUNDEB + SR.vlPrevDedRetificacao ELSE 0 END), 0) AS vlTotalPrevDedNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlPrevDedRenuncia + SR.vlPrevDedRestituicao + SR.vlPrevDedDescontoConcedido + SR.vlPrevDedCompensacao + SR.vlPrevDedOutrasDeducoes + SR.vlPrevDedFUNDEB + SR.vlPrevDedRetificacao ELSE 0 END), 0) AS vlTotalPrevDedAteMes,"
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlPrevDedRenuncia + SR.vlPrevDedRestituicao + SR.vlPrevDedDescontoConcedido + SR.vlPrevDedCompensacao + SR.vlPrevDedOutrasDeducoes + SR.vlPrevDedFUNDEB + SR.vlPrevDedRetificacao), 0) AS vlTotalPrevDedNoAno,"

        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento = M.dtMes) THEN SR.vlDedRenuncia + SR.vlDedRestituicao + SR.vlDedDescontoConcedido + SR.vlDedCompensacao + SR.vlDedOutrasDeducoes + SR.vlDedFUNDEB + SR.vlDedRetificacao ELSE 0 END), 0) AS vlTotalDedNoMes,"
        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN (SR.dtMesMovimento <= M.dtMes) THEN SR.vlDedRenuncia + SR.vlDedRestituicao + SR.vlDedDescontoConcedido + SR.vlDedCompensacao + SR.vlDedOutrasDeducoes + SR.vlDedFUNDEB + SR.vlDedRetificacao ELSE 0 END), 0) AS vlTotalDedAteMes,"
        ' This is the last output column and therefore has no trailing comma before FROM.
        glbSQL = glbSQL & "COALESCE(SUM(SR.vlDedRenuncia + SR.vlDedRestituicao + SR.vlDedDescontoConcedido + SR.vlDedCompensacao + SR.vlDedOutrasDeducoes + SR.vlDedFUNDEB + SR.vlDedRetificacao), 0) AS vlTotalDedNoAno "

        ' The derived table opened here is aliased SR. That is the same alias the innermost query
        ' gives DATAVIEW_SALDO_RECEITA, but the outer references resolve to this derived table.
        glbSQL = glbSQL & "FROM ("

        glbSQL = glbSQL & "  SELECT"
        glbSQL = glbSQL & "  TAB.cdUnidadeGestora, NRP.idNaturezaReceita, NRP.cdNaturezaReceita, RE.cdReceita, TAB.dtMesMovimento,"
        ' With @tpAgrupamento 1 or 2 the fonte comes from the movement's own receita (TAB). Any
        ' other value takes it from the ancestor-level receita RE, which may be missing and then
        ' becomes 0.
        glbSQL = glbSQL & "  CASE WHEN @tpAgrupamento IN (1,2) THEN TAB.cdFonteRecurso ELSE RE.cdFonteRecurso END AS cdFonteRecurso,"
        ' The aplicação follows TAB only for 2. For example, @tpAgrupamento 1 yields
        ' TAB.cdFonteRecurso with RE.cdAplicacao, while 3 yields both from RE.
        glbSQL = glbSQL & "  CASE WHEN @tpAgrupamento = 2 THEN TAB.cdAplicacao ELSE RE.cdAplicacao END AS cdAplicacao,"

        glbSQL = glbSQL & "  TAB.vlReceitaPrevistaBruta,"
        glbSQL = glbSQL & "  TAB.vlReceitaPrevistaLiquida,"
        glbSQL = glbSQL & "  TAB.vlPrevDedRenuncia,"
        glbSQL = glbSQL & "  TAB.vlPrevDedRestituicao,"
        glbSQL = glbSQL & "  TAB.vlPrevDedDescontoConcedido,"
        glbSQL = glbSQL & "  TAB.vlPrevDedCompensacao,"
        glbSQL = glbSQL & "  TAB.vlPrevDedOutrasDeducoes,"
        glbSQL = glbSQL & "  TAB.vlPrevDedFUNDEB,"
        glbSQL = glbSQL & "  TAB.vlPrevDedRetificacao,"
        glbSQL = glbSQL & "  TAB.vlReceitaArrecadadaBruta,"
        glbSQL = glbSQL & "  TAB.vlReceitaArrecadadaLiquida,"
        glbSQL = glbSQL & "  TAB.vlDedRenuncia,"
        glbSQL = glbSQL & "  TAB.vlDedRestituicao,"
        glbSQL = glbSQL & "  TAB.vlDedDescontoConcedido,"
        glbSQL = glbSQL & "  TAB.vlDedCompensacao,"
        glbSQL = glbSQL & "  TAB.vlDedOutrasDeducoes,"
        glbSQL = glbSQL & "  TAB.vlDedFUNDEB,"
        glbSQL = glbSQL & "  TAB.vlDedRetificacao"

        glbSQL = glbSQL & "  FROM ("

        ' The innermost query attaches each saldo row to its receita and that receita's nature,
        ' and reduces dtMovimento to a month number. That number is what the outer month
        ' comparisons use.
        glbSQL = glbSQL & "     SELECT RP.cdUnidadeGestora, H.idNaturezaReceita, RP.cdReceita,"
        glbSQL = glbSQL & "     RP.cdFonteRecurso, RP.cdAplicacao, MONTH(SR.dtMovimento) AS dtMesMovimento,"
        glbSQL = glbSQL & "     SR.vlReceitaPrevistaBruta,"
        glbSQL = glbSQL & "     SR.vlReceitaPrevistaLiquida,"
        glbSQL = glbSQL & "     SR.vlPrevDedRenuncia,"
        glbSQL = glbSQL & "     SR.vlPrevDedRestituicao,"
        glbSQL = glbSQL & "     SR.vlPrevDedDescontoConcedido,"
        glbSQL = glbSQL & "     SR.vlPrevDedCompensacao,"
        glbSQL = glbSQL & "     SR.vlPrevDedOutrasDeducoes,"
        glbSQL = glbSQL & "     SR.vlPrevDedFUNDEB,"
        glbSQL = glbSQL & "     SR.vlPrevDedRetificacao,"
        glbSQL = glbSQL & "     SR.vlReceitaArrecadadaBruta,"
        glbSQL = glbSQL & "     SR.vlReceitaArrecadadaLiquida,"
        glbSQL = glbSQL & "     SR.vlDedRenuncia,"
        glbSQL = glbSQL & "     SR.vlDedRestituicao,"
        glbSQL = glbSQL & "     SR.vlDedDescontoConcedido,"
        glbSQL = glbSQL & "     SR.vlDedCompensacao,"
        glbSQL = glbSQL & "     SR.vlDedOutrasDeducoes,"
        glbSQL = glbSQL & "     SR.vlDedFUNDEB,"
        glbSQL = glbSQL & "     SR.vlDedRetificacao"
        ' The PPA database name is built by prepending glbPrefixoPPA, so these objects reference a
        ' sibling database. Changing the prefix requires recreating the function.
        glbSQL = glbSQL & "     FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita H"
        glbSQL = glbSQL & "     INNER JOIN DATAVIEW_RECEITA RP ON (H.idNaturezaReceita = RP.idNaturezaReceita)"
        ' Saldo rows are matched to receitas on both unit and receita code. A saldo row with no
        ' matching receita or nature drops out here.
        glbSQL = glbSQL & "     INNER JOIN DATAVIEW_SALDO_RECEITA SR ON (RP.cdUnidadeGestora = SR.cdUnidadeGestora AND RP.cdReceita = SR.cdReceita) "
        glbSQL = glbSQL & "  ) TAB"

        ' Joining through the hierarchy table repeats each movement once for every
        ' idNaturezaReceitaPai row linked to its nature. The same amount is therefore counted
        ' under each of those parent natures, which is how the balance rolls up.
        glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HNR ON (HNR.idNaturezaReceita = TAB.idNaturezaReceita)"
        glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NRP ON (HNR.idNaturezaReceitaPai = NRP.idNaturezaReceita)"
        ' RE looks for a receita registered directly at the parent nature with the same cdReceita.
        ' It is a LEFT JOIN so that parent levels without their own receita still keep the
        ' movement, with NULL receita, fonte and aplicação.
        glbSQL = glbSQL & "  LEFT JOIN DATAVIEW_RECEITA RE ON (RE.idNaturezaReceita = NRP.idNaturezaReceita AND RE.cdReceita = TAB.cdReceita)"

        glbSQL = glbSQL & ") SR "

        ' The descriptions are LEFT JOINed so that a missing lookup leaves text NULL, coalesced
        ' above, without losing amounts. These joins produce no line break before the next join
        ' keyword, which the closing parenthesis makes syntactically acceptable.
        glbSQL = glbSQL & "LEFT JOIN DATAVIEW_NATUREZA_RECEITA NRO ON (NRO.idNaturezaReceita = SR.idNaturezaReceita) "
        glbSQL = glbSQL & "LEFT JOIN QueryFonteRecurso FR ON (FR.cdFonteRecurso = SR.cdFonteRecurso)"
        glbSQL = glbSQL & "LEFT JOIN DATAVIEW_CODIGO_APLICACAO CA ON (CA.idCodigoAplicacao = SR.cdAplicacao)"
        ' The CROSS JOIN multiplies every grouped row by every row of DATAVIEW_MES. This produces
        ' the per-month layout even for months with no movement, where NoMes is 0.
        glbSQL = glbSQL & "CROSS JOIN " & glbPrefixoPPA & "PPA.dbo.DATAVIEW_MES M "

        ' The description columns must appear in the GROUP BY because they are selected
        ' unaggregated. Each key combination yields exactly one row per M.dtMes.
        glbSQL = glbSQL & "GROUP BY SR.cdUnidadeGestora, SR.idNaturezaReceita, SR.cdNaturezaReceita, SR.cdReceita,"
        glbSQL = glbSQL & "  SR.cdFonteRecurso, SR.cdAplicacao, NRO.dsNaturezaReceita, NRO.dsDetalhadaNaturezaReceita, FR.dsFonteRecurso,"
        glbSQL = glbSQL & "  CA.nmAplicacao, M.dtMes);"

        ' The returned flag comes solely from the CREATE call's result.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Aberto, glbPlataforma) = False Then
            fun_FC_BalanceteReceitaMensal = True
        End If
    End Function

    ''' <summary>
    ''' Rebuilds DATAVIEW_CANCELAMENTO_RESTOS, restricted to empenho movements from earlier years of
    ''' the cancellation and estorno kinds below, with derived retention and net-of-estorno values.
    ''' The return value follows the same convention as the function above: True only when
    ''' supCreateRecordset reports False for the CREATE.
    ''' </summary>
    Private Function fun_DATAVIEW_Cancelamento_Restos() As Boolean
        fun_DATAVIEW_Cancelamento_Restos = False

        ' As above, the DROP result is ignored so that creation proceeds whether or not the view
        ' already exists.
        glbSQL = "DROP VIEW DATAVIEW_CANCELAMENTO_RESTOS"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Aberto, glbPlataforma) Then
        End If
        glbSQL = "CREATE VIEW DATAVIEW_CANCELAMENTO_RESTOS AS"

        glbSQL = glbSQL & " SELECT DATAVIEW_MOVIMENTO.cdUnidadeGestora, DATAVIEW_MOVIMENTO.nrSequencia, DATAVIEW_MOVIMENTO.dtAnoEmissao "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.nrEmpenho, idEmpenho, DATAVIEW_MOVIMENTO.nrSequenciaSubempenho, cdTipoMovimento "
        glbSQL = glbSQL & "       , cdHistoricoSistema, DATAVIEW_MOVIMENTO.inMovimentoRestos, DATAVIEW_MOVIMENTO.nrSequenciaSistema, DATAVIEW_MOVIMENTO.dtMovimento  "
        glbSQL = glbSQL & "       , DATAVIEW_MOVIMENTO.cdContaContabil, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, cdObjetoDespesa, cdFornecedor, cdContrapartida"
        glbSQL = glbSQL & "       , cdHistoricoPadrao, nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, idDocumentoPagto, nrDocumentoPagto"
        glbSQL = glbSQL & "       , idMovConciliado, dtDiaConciliacao, dtMesConciliacao, nrArtigoCaixa, vlReservado, idFundamentoLegal, nrFundamentoLegal"
        glbSQL = glbSQL & "       , cdEmenta, inCorrecao, DATAVIEW_MOVIMENTO.cdBanco, DATAVIEW_MOVIMENTO.cdAgencia, DATAVIEW_MOVIMENTO.cdContaCorrente, nrNotaReservaSaldo, cdGrupoEvento, idClasseEvento, cdEvento "
        glbSQL = glbSQL & "       , dtDocumentoPagto, cdUsuario, cdAplicacao, cdFonteRecurso"
        glbSQL = glbSQL & "       , qtDiasAplicacao, cdInscricao, tpIdentificacao, cdControleExclusao "

        ' inProcessado is listed only when the Movimento table has that column. The view's column
        ' set therefore depends on the schema at the time it is rebuilt.
        If fugExisteCampoTabela("inProcessado", "Movimento", enuBancoFinanceira.Mvto) = True Then
            glbSQL = glbSQL & "    , inProcessado "
        End If

        glbSQL = glbSQL & "       , vlBaixaRestos, "

        ' This sums vlRetencaoRestos over movements of the same unit whose nrSequenciaSistema
        ' points back to this row's nrSequencia. With no such rows the subquery yields NULL, and
        ' so does vlBaixaRestosComRetencao below, since neither is wrapped in COALESCE.
        glbSQL = glbSQL & "       (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO AS CPM"
        glbSQL = glbSQL & "               WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & "               AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO.nrSequencia) AS vlRetencaoRestos,"

        'Para Cancelamento com Retenção de Restos a Pagar (Apenas para Saída Única)
        glbSQL = glbSQL & "       vlBaixaRestos + (SELECT SUM(vlRetencaoRestos) FROM DATAVIEW_MOVIMENTO AS CPM"
        glbSQL = glbSQL & "               WHERE CPM.cdUnidadeGestora = DATAVIEW_MOVIMENTO.cdUnidadeGestora"
        glbSQL = glbSQL & "               AND CPM.nrSequenciaSistema = DATAVIEW_MOVIMENTO.nrSequencia) AS vlBaixaRestosComRetencao"

        ' Estornos with the same sequence and year are subtracted, defaulting to 0 when none
        ' exist. For example, vlBaixaRestos 500 with estornos of 120 and 30 gives 350, and with no
        ' estornos it gives 500.
        glbSQL = glbSQL & "       , vlBaixaRestos - COALESCE((SELECT SUM(vlMovimento) FROM MovimentoEstorno"
        glbSQL = glbSQL & "                                    WHERE DATAVIEW_MOVIMENTO.nrSequencia = MovimentoEstorno.nrSequencia"
        ' The unit condition is added only when MovimentoEstorno has cdUnidadeGestora. Without it,
        ' estornos are matched by sequence and year across all units.
        If fugExisteCampoTabela("cdUnidadeGestora", "MovimentoEstorno", enuBancoFinanceira.Mvto) = True Then
            glbSQL = glbSQL & "                                      AND DATAVIEW_MOVIMENTO.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
        End If
        glbSQL = glbSQL & "                                      AND DATAVIEW_MOVIMENTO.dtAnoEmissao = MovimentoEstorno.dtAno), 0) vlBaixaRestosMenosEstorno"
        glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
        glbSQL = glbSQL & " Where idEmpenho = 1"
        ' The year is evaluated from glbDtMovimento when the view is built and embedded as a
        ' literal. If glbDtMovimento falls in year N, the view keeps emission years below N until
        ' it is recreated.
        glbSQL = glbSQL & " AND dtAnoEmissao < " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND (cdTipoMovimento = 433 " ' Cancelamento Restos a Pagar
        glbSQL = glbSQL & " OR (cdTipoMovimento=453 and cdHistoricoSistema=536 and cdHistoricoPadrao=576))" ' Estorno de Cancelamento

        ' The result reflects only the CREATE VIEW call.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Aberto, glbPlataforma) = False Then
            fun_DATAVIEW_Cancelamento_Restos = True
        End If

    End Function

End Module
