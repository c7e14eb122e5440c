' Rebuilds three database views: a monthly expense balance, a monthly revenue balance and a
' user-peripherals view. The two balance builders drop the old view, ignore whether that drop
' worked, and then send CREATE VIEW through supCreateRecordset. Each returns True only when the
' create call succeeds. The expense builder builds its statement piece by piece in the shared
' glbSQL variable. The same fugExisteCampoTabela test guards the optional complement columns in
' both the select list and the GROUP BY, so the two lists stay matched. The peripherals builder
' runs through supExecutaSQL and only acts when the source table exists and the target does not.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery

    Private Function fun_DATAVIEW_Balancete_Despesa_Mensal() As Boolean

        Dim lngRetorno As Integer

        ' Starting at False means any early Exit Function reports failure to the caller.
        fun_DATAVIEW_Balancete_Despesa_Mensal = False

        ' CREATE VIEW fails in SQL Server when the view already exists, so the old view is dropped
        ' first. lngRetorno is stored but never read, so a missing view (for example, on the first
        ' run) does not stop the rebuild.
        glbSQL = "DROP VIEW DATAVIEW_BALANCETE_DESPESA_MENSAL"

        'LAÇO NÃO VERIFICA O ERRO
        lngRetorno = supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                        TipoRecordset.snpRetorno, glbPlataforma)

        glbSQL = "CREATE VIEW DATAVIEW_BALANCETE_DESPESA_MENSAL AS"

        glbSQL = glbSQL & " SELECT DC.cdUnidadeGestora,"
        glbSQL = glbSQL & "  DC.cdOrgao,"
        glbSQL = glbSQL & "  DC.cdUnidade,"
        glbSQL = glbSQL & "  DC.cdDepartamento,"
        glbSQL = glbSQL & "  DC.cdFuncao,"
        glbSQL = glbSQL & "  DC.cdPrograma,"
        glbSQL = glbSQL & "  DC.cdSubprograma,"
        glbSQL = glbSQL & "  DC.cdDestino,"
        glbSQL = glbSQL & "  DC.cdProjetoAtividade,"
        glbSQL = glbSQL & "  DC.cdSubprojetoSubatividade,"
        glbSQL = glbSQL & "  DC.cdDespesa,"
        glbSQL = glbSQL & "  DC.cdDespesaSecundaria,"
        glbSQL = glbSQL & "  DC.cdUnificadoDespesa,"
        glbSQL = glbSQL & "  DC.cdNaturezaDespesa,"
        glbSQL = glbSQL & "  DC.cdFonteRecurso,"
        glbSQL = glbSQL & "  DC.cdAplicacao,"

        ' The complement code column is added only when DESPESA has ID_COMPLEMENTO_FONTE. The
        ' identical test at the GROUP BY keeps the grouped list the same as the selected one.
        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.fin_MVTO) Then
            glbSQL = glbSQL & "  DC.CD_COMPLEMENTO,"
        End If

        glbSQL = glbSQL & "  DC.dsDepartamento,"
        glbSQL = glbSQL & "  DC.dsDestino,"
        glbSQL = glbSQL & "  DC.dsFonteRecurso,"
        glbSQL = glbSQL & "  DC.dsFuncao,"
        glbSQL = glbSQL & "  DC.dsNaturezaDespesa,"
        glbSQL = glbSQL & "  DC.dsOrgao,"
        glbSQL = glbSQL & "  DC.dsPrograma,"
        glbSQL = glbSQL & "  DC.dsProjetoAtividade,"
        glbSQL = glbSQL & "  DC.dsSubprograma,"
        glbSQL = glbSQL & "  DC.dsSubprojetoSubatividade,"
        glbSQL = glbSQL & "  DC.dsUnidade,"
        glbSQL = glbSQL & "  DC.dsUnidadeGestora,"
        glbSQL = glbSQL & "  DC.nmAplicacao,"

        'PROGRAMA 020
        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.fin_MVTO) Then
            glbSQL = glbSQL & "  DC.DS_COMPLEMENTO_FONTE,"
        End If

        ' Left-pads to two digits: cdOrgao 3 becomes '00'+'3' = '003', and RIGHT(...,2) gives
        ' '03'. A value of three or more digits is cut to its last two digits, so 123 gives '23'.
        glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR, DC.cdOrgao), 2) AS cdOrgaoFormatado,"
        glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR, DC.cdOrgao), 2) + '.' + " & _
                            "RIGHT('00' + CONVERT(VARCHAR, DC.cdUnidade), 2) AS cdOrgaoUnidadeFormatado,"
        ' Joins the padded parts with dots. For example, organ 3, unit 1 and department 12 give
        ' '03.01.12'.
        glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR, DC.cdOrgao), 2) + '.' + " & _
                            "RIGHT('00' + CONVERT(VARCHAR, DC.cdUnidade), 2) + '.' + " & _
                            "RIGHT('00' + CONVERT(VARCHAR, DC.cdDepartamento), 2) AS cdOrgaoUnidadeDepartamentoFormatado,"
        glbSQL = glbSQL & "  RIGHT('00' + CONVERT(VARCHAR, DC.cdFuncao), 2) AS cdFuncaoFormatado,"
        glbSQL = glbSQL & "  dbo.FC_cdProgramaFormatado(DC.cdPrograma) AS cdProgramaFormatado,"
        glbSQL = glbSQL & "  dbo.FC_cdSubprogramaFormatado(DC.cdSubprograma) AS cdSubprogramaFormatado,"
        ' Pads to three digits, so project/activity 7 becomes '007'.
        glbSQL = glbSQL & "  RIGHT('000' + CONVERT(VARCHAR, DC.cdProjetoAtividade), 3) AS cdProjAtividadeFormatado,"
        glbSQL = glbSQL & "  RIGHT('000' + CONVERT(VARCHAR, DC.cdSubprojetoSubatividade), 3) AS cdSubprojSubatividadeFormatado,"
        glbSQL = glbSQL & "  M.dtMes AS dtMesMovimento,"
        ' Scalar subquery that repeats one ParametrosOrcamento value on every row. It yields NULL
        ' when that table has no rows.
        glbSQL = glbSQL & "  (SELECT TOP 1 IdUsaDepartamento FROM ParametrosOrcamento) AS IdUsaDepartamento,"
        'colunas periodo
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlOrcado ELSE 0 END), 0) AS vlOrcadoPer,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlCreditoSuplementarMenosEstorno + SD.vlCreditoEspecialMenosEstorno + SD.vlCreditoExtraordinarioMenosEstorno ELSE 0 END), 0) AS vlSuplementadoPer,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlReducaoOrcamentariaMenosEstorno ELSE 0 END), 0) AS vlReducaoOrcamentariaMenosEstornoPer,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlReservaDeDotacaoMenosEstorno ELSE 0 END), 0) AS vlReservaDeDotacaoMenosEstornoPer,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlTotalDeCreditosMenosEstorno ELSE 0 END), 0) AS vlTotalDeCreditosMenosEstornoPer,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlSaldoDisponivel ELSE 0 END), 0) AS vlSaldoDisponivelPer,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlBloqueadoMenosEstorno ELSE 0 END), 0) AS vlBloqueadoMenosEstornoPer,"
        ' 'Mes' columns use equality, so only movements dated in M.dtMes itself count. With dtMes
        ' = 3, a February movement appears in vlEmpenhadoBrutoPer but not in vlEmpenhadoBrutoMes.
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento)  = M.dtMes) THEN SD.vlEmpenhadoBruto ELSE 0 END), 0) AS vlEmpenhadoBrutoMes,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlEmpenhadoBruto ELSE 0 END), 0) AS vlEmpenhadoBrutoPer,"
        ' 'Ano' columns have no month condition. The same yearly total therefore repeats on every
        ' month row of a given expense.
        glbSQL = glbSQL & "  COALESCE(SUM(SD.vlEmpenhadoBruto), 0) AS vlEmpenhadoBrutoAno,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento)  = M.dtMes) THEN SD.vlEmpenhadoLiquido ELSE 0 END), 0) AS vlEmpenhadoLiquidoMes,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlEmpenhadoLiquido ELSE 0 END), 0) AS vlEmpenhadoLiquidoPer,"
        glbSQL = glbSQL & "  COALESCE(SUM(SD.vlEmpenhadoLiquido), 0) AS vlEmpenhadoLiquidoAno,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento)  = M.dtMes) THEN SD.vlLiquidadoMenosEstorno ELSE 0 END), 0) AS vlLiquidadoMenosEstornoMes,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlLiquidadoMenosEstorno ELSE 0 END), 0) AS vlLiquidadoMenosEstornoPer,"
        glbSQL = glbSQL & "  COALESCE(SUM(SD.vlLiquidadoMenosEstorno), 0) AS vlLiquidadoMenosEstornoAno,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento)  = M.dtMes) THEN SD.vlAnulado ELSE 0 END), 0) AS vlAnuladoMes,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlAnulado ELSE 0 END), 0) AS vlAnuladoPer,"
        glbSQL = glbSQL & "  COALESCE(SUM(SD.vlAnulado), 0) AS vlAnuladoAno,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento)  = M.dtMes) THEN SD.vlPagoMenosEstorno ELSE 0 END), 0) AS vlPagoMenosEstornoMes,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlPagoMenosEstorno ELSE 0 END), 0) AS vlPagoMenosEstornoPer,"
        glbSQL = glbSQL & "  COALESCE(SUM(SD.vlPagoMenosEstorno), 0) AS vlPagoMenosEstornoAno,"
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlAPagarProcessado ELSE 0 END), 0) AS vlAPagarProcessadoPer,"
        ' Last select column, with no trailing comma, because FROM follows directly.
        glbSQL = glbSQL & "  COALESCE(SUM(CASE WHEN (MONTH(SD.dtMovimento) <= M.dtMes) THEN SD.vlTotalAPagar ELSE 0 END), 0) AS vlTotalAPagarPer"
        glbSQL = glbSQL & " FROM DATAVIEW_DESPESA_COMPLETO DC"
        ' The LEFT JOIN keeps expenses that have no balance rows, and their sums come out as 0
        ' through COALESCE.
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_SALDO_DESPESA SD ON (DC.cdUnidadeGestora = SD.cdUnidadeGestora"
        glbSQL = glbSQL & "  AND DC.cdDespesa = SD.cdDespesa"
        ' A row with cdDespesaSecundaria = 0 matches balance rows for every secondary code of the
        ' same expense and unit. Its sums therefore cover all of them together.
        glbSQL = glbSQL & "  AND (DC.cdDespesaSecundaria = SD.cdDespesaSecundaria OR DC.cdDespesaSecundaria = 0))"
        ' Each expense is paired with every row of the month list in the PPA database, whose name
        ' is glbPrefixoPPA followed by 'PPA'. After grouping, this gives one row per expense per
        ' month.
        glbSQL = glbSQL & " CROSS JOIN " & glbPrefixoPPA & "PPA.dbo.DATAVIEW_MES M"
        ' Every non-aggregated column in the select list must appear here. A column added above
        ' has to be added to this list too, or the CREATE VIEW fails.
        glbSQL = glbSQL & " GROUP BY DC.cdUnidadeGestora," & _
                          "    DC.cdOrgao," & _
                          "            DC.cdUnidade," & _
                          "                DC.cdDepartamento,"
        glbSQL = glbSQL & "  DC.cdFuncao," & _
                          "            DC.cdUnificadoDespesa," & _
                          " DC.cdDespesa," & _
                          "                DC.cdDespesaSecundaria, "
        glbSQL = glbSQL & "  DC.cdNaturezaDespesa," & _
                          "   DC.dsNaturezaDespesa,"
        glbSQL = glbSQL & "  DC.cdPrograma," & _
                          "          DC.cdSubprograma," & _
                          "      DC.cdDestino," & _
                          "                DC.cdFonteRecurso, "
        glbSQL = glbSQL & "  DC.cdAplicacao, " & _
                          "        DC.cdProjetoAtividade, " & _
                          "DC.cdSubprojetoSubatividade, " & _
                          "M.dtMes,"

        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.fin_MVTO) Then
            glbSQL = glbSQL & "  DC.CD_COMPLEMENTO,"
        End If

        glbSQL = glbSQL & "  DC.dsDepartamento,"
        glbSQL = glbSQL & "  DC.dsDestino,"
        glbSQL = glbSQL & "  DC.dsFonteRecurso,"
        glbSQL = glbSQL & "  DC.dsFuncao,"
        glbSQL = glbSQL & "  DC.dsNaturezaDespesa,"
        glbSQL = glbSQL & "  DC.dsOrgao,"
        glbSQL = glbSQL & "  DC.dsPrograma,"
        glbSQL = glbSQL & "  DC.dsProjetoAtividade,"
        glbSQL = glbSQL & "  DC.dsSubprograma,"
        glbSQL = glbSQL & "  DC.dsSubprojetoSubatividade,"
        glbSQL = glbSQL & "  DC.dsUnidade,"
        glbSQL = glbSQL & "  DC.dsUnidadeGestora,"
        ' No trailing comma here, because the optional column below carries its own leading comma.
        glbSQL = glbSQL & "  DC.nmAplicacao "

        'PROGRAMA 020
        If fugExisteCampoTabela("ID_COMPLEMENTO_FONTE", "DESPESA", enuBancoFinanceira.fin_MVTO) Then
            glbSQL = glbSQL & "  ,DC.DS_COMPLEMENTO_FONTE"
        End If

        ' If the create fails, the function exits with the False set at the start. The view then
        ' stays dropped.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                  TipoRecordset.snpRetorno, glbPlataforma) Then
            Exit Function
        End If


        ' Reached only after the view was created.
        fun_DATAVIEW_Balancete_Despesa_Mensal = True

    End Function

    ''' <summary>
    ''' Rebuilds the monthly revenue view as a plain wrapper over dbo.FC_BalanceteReceitaMensal
    ''' called with 0. It follows the same drop-then-create order as the expense view, and the drop
    ''' result is ignored here as well.
    ''' </summary>
    Private Function fun_DATAVIEW_Balancete_Receita_Mensal() As Boolean
        Dim lngRetorno As Integer

        fun_DATAVIEW_Balancete_Receita_Mensal = False

        glbSQL = "DROP VIEW DATAVIEW_BALANCETE_RECEITA_MENSAL"

        'LAÇO NÃO VERIFICA O ERRO
        lngRetorno = supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                        TipoRecordset.snpRetorno, glbPlataforma)

        ' The view holds no logic of its own. Changes to the revenue columns or totals belong in
        ' the function.
        glbSQL = "CREATE VIEW DATAVIEW_BALANCETE_RECEITA_MENSAL AS SELECT * FROM dbo.FC_BalanceteReceitaMensal(0)"

        ' A failed create returns False, leaving the revenue view dropped.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                  TipoRecordset.snpRetorno, glbPlataforma) Then
            Exit Function
        End If


        fun_DATAVIEW_Balancete_Receita_Mensal = True


    End Function
    'Medida PLA-698
    Private Function Fun_Cria_View_PERIFERICOSUSUARIO() As Boolean

        ' Acts only when PERIFERICOSUSUARIO exists on the glbDataBasePAODBC connection and not on
        ' glbDataBaseSTODBC. Otherwise nothing is done and the function returns True.
        If fugExisteTabela("PERIFERICOSUSUARIO", glbDataBasePAODBC) = True AndAlso fugExisteTabela("PERIFERICOSUSUARIO", glbDataBaseSTODBC) = False Then
            ' The drop result is ignored, as in the balance builders. It clears any leftover view
            ' before the create below.
            supExecutaSQL("DROP VIEW PERIFERICOSUSUARIO", 128, glbDataBaseSTODBC)
            ' The new view reads the table from the PPA database named by glbPrefixoPPA. Success
            ' leaves the Then branch empty and falls through to Return True.
            If supExecutaSQL(String.Format("CREATE VIEW PERIFERICOSUSUARIO AS SELECT * FROM {0}PPA.dbo.PERIFERICOSUSUARIO", glbPrefixoPPA), 512, glbDataBaseSTODBC) Then

            Else
                ' Only a failed CREATE VIEW reports False.
                Return False

            End If
        End If
        ' True covers both a successful create and the case where no view was needed.
        Return True

    End Function


End Module
