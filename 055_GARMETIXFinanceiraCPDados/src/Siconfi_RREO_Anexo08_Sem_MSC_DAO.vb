' Builds and runs one SQL Server query that gathers, for one management unit or for all units and
' one fiscal year, the education revenue, spending, restos, cash, adjustment and superávit figures
' returned as Siconfi_RREO_Anexo08_Sem_MSC_DTO rows. The constructor fixes the unit, year and
' database. The public method builds WHERE fragments from the final month, takes year-dependent
' source codes and an optional January cash block from the private helpers, and joins everything
' into one UNION ALL query run through supEnumeraSQL. Every branch emits the same twelve columns,
' and the outer layers drop zero rows, sum per key and format the source code.
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Keeps no cached results: each call of the public method rebuilds the SQL text from the stored
''' unit and year and queries the database again.
''' </summary>
Public Class Siconfi_RREO_Anexo08_Sem_MSC_DAO
    Implements ISiconfi_RREO_Anexo08_Sem_MSC_DAO

    Private Property GrupoUnidadeGestora As String
    ''' <summary>
    ''' Unit code kept as text and pasted as is into every unit filter. Each filter step runs CDbl
    ''' on it, which throws for non-numeric text. Values of 9999 or more skip the unit filters, so
    ''' every unit is covered.
    ''' </summary>
    Private Property UnidadeGestora As String
    ''' <summary>
    ''' Used three ways: choosing source codes and the extra cash block (2022 or later), bounding
    ''' restos dates at the end of the final month, and matching dtAnoMovimento in the restos
    ''' cancellation and retention terms.
    ''' </summary>
    Private Property Exercicio As Integer
    ''' <summary>
    ''' Passed to supEnumeraSQL to run the query. The PPA tables are reached through
    ''' ParametrosSistema.PrefixoPPA inside the SQL text, not through another connection.
    ''' </summary>
    Private Property DatabaseMvto As DAODatabase

    ''' <summary>
    ''' Only stores its arguments. No query runs until ObterValoresSiconfi_RREO_Anexo08_Sem_MSC_DAO
    ''' is called, so a non-numeric unit code first fails there, at the first CDbl.
    ''' </summary>
    Sub New(parCdUnidadeGestora As String, parExercicio As Integer, parDatabase As DAODatabase)
        UnidadeGestora = parCdUnidadeGestora
        Exercicio = parExercicio
        DatabaseMvto = parDatabase
    End Sub

    ''' <summary>
    ''' Returns every non-zero aggregated line for the stored unit and year. parDtMesFinal sets a
    ''' different bound per branch: a month-number ceiling for the movement views, a date ceiling
    ''' for restos, an exact month for adjustments and a month ceiling for manually entered
    ''' spending. The cash-balance and superávit branches do not use it.
    ''' </summary>
    Public Function ObterValoresSiconfi_RREO_Anexo08_Sem_MSC_DAO(parDtMesInicial As Short, parDtMesFinal As Short) As List(Of Siconfi_RREO_Anexo08_Sem_MSC_DTO) Implements ISiconfi_RREO_Anexo08_Sem_MSC_DAO.ObterValoresSiconfi_RREO_Anexo08_Sem_MSC_DAO
        ' Holds the outer query's rows. FONTE_RECURSO is the code plus '.0000' converted to
        ' VARCHAR(10), which keeps the first ten characters: '1.540' becomes '1.540.0000', a
        ' ten-character value such as 'GASTOS.EDU' is unchanged, and a missing one becomes
        ' '0.000.0000'. ES_ASPS_FONTE_RECURSO puts the first character of CD_DESPESA_MDE_ASPS, or
        ' '0', in front of it, e.g. '1.1.540.0000'.
        Dim lstSiconfi_RREO_Anexo_08_Unidade_Gestora_Sem_MSC_DTO As List(Of Siconfi_RREO_Anexo08_Sem_MSC_DTO)
        Dim strSalioEducacao As String
        Dim strSelect As String
        Dim strWhere As String
        Dim strWhere2 As String
        Dim strWhereSuperavit As String
        Dim strWhereDespesaRelGastos As String
        Dim strFR_FUNDEB As String
        Dim strFR_Salario_Educacao As String
        Dim strRelGastosEducacao As String
        Dim strRelGastosEducacao_111_Fundeb As String
        Dim strRelGastosEducacao_111_Salario_Educacao As String
        Dim strFROM_LEFT_JOIN_RATEIO_DESPESA As String
        Dim strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO As String

        ' Both codes come back already wrapped in single quotes, so they go straight into the SQL
        ' CASE expressions of the adjustment and cash branches. Which pair is used depends on
        ' Exercicio.
        strFR_FUNDEB = ObterFRFUNDEB()
        strFR_Salario_Educacao = ObterFRSalarioEducacao()

        ' Signed net of an MSC movement group. Types 460 and 464 add, types 461 and 465 subtract,
        ' and any other type counts zero. Each row uses vlVencimento, or vlMovimento when
        ' vlVencimento is null or zero. Example: a 460 row with vlVencimento 0 and vlMovimento
        ' 100, plus a 461 row with vlVencimento 30, gives 100 - 30 = 70. Both MSC branches reuse
        ' this text as their SALDO column.
        strSalioEducacao = "     SUM(COALESCE (CASE WHEN SALDO.cdTipoMovimento IN (460,464) THEN "
        strSalioEducacao += "                            CASE WHEN COALESCE(SALDO.vlVencimento, 0) = 0 Then SALDO.vlMovimento "
        strSalioEducacao += "                                 Else SALDO.vlVencimento End"
        strSalioEducacao += "                       Else 0 "
        strSalioEducacao += "                  End, 0) - "
        strSalioEducacao += "        COALESCE (Case When SALDO.cdTipoMovimento In (461,465) Then "
        strSalioEducacao += "                            Case When COALESCE(SALDO.vlVencimento, 0) = 0 Then SALDO.vlMovimento "
        strSalioEducacao += "                                 Else SALDO.vlVencimento End"
        strSalioEducacao += "                       Else 0 "
        strSalioEducacao += "                  End, 0) ) As SALDO "

        ' Shared by the receita, despesa and both MSC branches; it fits all four because each
        ' aliases its view as SALDO. The receita branch joins RELGASTOSEDUCACAO types 1 and 7 on
        ' unit and cdReceita. It then cross-joins TIPO_VALOR 1 to 4, giving forecast and receipt
        ' totals with vlPrevDedFUNDEB or vlDedFUNDEB added (1, 2) and without them (3, 4). These
        ' rows are keyed as idTipo.idNivel.idTipoEnsino with two-digit padding, e.g. 7, 3, 12
        ' gives '7.03.12'.
        strWhere = String.Format(" WHERE SALDO.idBcteFinanceiro = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString("N"))
        ' Tests only the month number, so totals build up to the final month: parDtMesFinal 6
        ' keeps movements dated January to June, and no year test is added here.
        strWhere += String.Format("  AND Month(SALDO.dtMovimento) <= {0} ", parDtMesFinal)
        ' Codes below 9999 limit the branch to that unit; 9999 or higher leaves it spanning all
        ' units. The same test guards each fragment below.
        If CDbl(UnidadeGestora) < 9999 Then
            strWhere += String.Format("  AND SALDO.cdUnidadeGestora = {0} ", UnidadeGestora)
        End If

        ' Restos branch only. It bounds the full date by the day
        ' FuncoesCalendario.FugObterUltimoDiaMes gives for parDtMesFinal and Exercicio, and it has
        ' no idBcteFinanceiro test. That branch keys rows as '9.' plus a two-digit
        ' idGastosEducacao plus '.00', e.g. 3 gives '9.03.00'. Its SALDO FINAL is registered
        ' restos minus paid minus cancellations dated in Exercicio: 1000 registered, 600 paid and
        ' 50 cancelled give 350.
        strWhere2 = String.Format(" WHERE SALDO.dtMovimento <= {0} ", FormatacaoStrings.fugAjustaConsultaSQLComData(FuncoesCalendario.FugObterUltimoDiaMes(parDtMesFinal, CShort(Exercicio))))
        If CDbl(UnidadeGestora) < 9999 Then
            strWhere2 += String.Format("  And SALDO.cdUnidadeGestora = {0} ", UnidadeGestora)
        End If

        ' Starts with AND because it is appended right after the ON clause joining
        ' RelGastosEducacao to SaldoContaContabil, so it narrows the join itself. Type 9 rows take
        ' the FUNDEB source code and all others the salário-educação one, each as debit minus
        ' credit of month 0.
        strRelGastosEducacao = String.Format("    AND RGE.idTipo IN ({0}, {1})", 9, 20)
        If CDbl(UnidadeGestora) < 9999 Then
            strRelGastosEducacao += String.Format("   AND RGE.cdUnidadeGestora = {0} ", UnidadeGestora)
        End If

        ' These single-type fragments also begin with AND. ObterSQLMSCNivel_111 places them after
        ' WHERE 1=1 in its NOT EXISTS tests, so type 9 gates the FUNDEB fallback and type 20 gates
        ' the salário-educação fallback.
        strRelGastosEducacao_111_Fundeb = String.Format("    AND RGE.idTipo = {0}", 9)
        If CDbl(UnidadeGestora) < 9999 Then
            strRelGastosEducacao_111_Fundeb += String.Format("   AND RGE.cdUnidadeGestora = {0} ", UnidadeGestora)
        End If

        strRelGastosEducacao_111_Salario_Educacao = String.Format("    AND RGE.idTipo = {0}", 20)
        If CDbl(UnidadeGestora) < 9999 Then
            strRelGastosEducacao_111_Salario_Educacao += String.Format("   AND RGE.cdUnidadeGestora = {0} ", UnidadeGestora)
        End If

        ' Filter for the adjustment branch. The month is exact, not cumulative, so only rows of
        ' parDtMesFinal itself appear. Types 201 and 203 become AJUSTE POSITIVO and the others
        ' AJUSTE NEGATIVO; 201 and 202 take the FUNDEB source code and 203 and 204 the
        ' salário-educação one, with vlPago as SALDO.
        strSelect = String.Format(" WHERE dtMes = {0} ", parDtMesFinal)
        strSelect += String.Format("    And idTipo In ({0}, {1}, {2}, {3})", 201, 202, 203, 204)
        If CDbl(UnidadeGestora) < 9999 Then
            strSelect += String.Format("   AND cdUnidadeGestora = {0} ", UnidadeGestora)
        End If

        ' Superávit branch filter. Types 205, 207 and 206 are labelled FUNDEB, VAAT and VAAF in
        ' RATEIO_FNDE_RELACIONAMENTO. cdReduzido 81 to 84 picks the four superávit labels used for
        ' both CODIGO_PLANO_CONTA and NATUREZA. No month filter applies, so each stored dtMes
        ' comes back as its own MES.
        strWhereSuperavit = String.Format(" WHERE idTipo in ({0}, {1}, {2}) ", 205, 207, 206)
        strWhereSuperavit += String.Format("  AND cdReduzido IN ({0}, {1}, {2}, {3}) ", 81, 82, 83, 84)
        If CDbl(UnidadeGestora) < 9999 Then
            strWhereSuperavit += String.Format("   AND cdUnidadeGestora = {0} ", UnidadeGestora)
        End If

        strWhereSuperavit = String.Format(" WHERE idTipo in ({0}, {1}, {2}) ", 205, 207, 206)
        strWhereSuperavit += String.Format("  AND cdReduzido IN ({0}, {1}, {2}, {3}) ", 81, 82, 83, 84)
        If CDbl(UnidadeGestora) < 9999 Then
            strWhereSuperavit += String.Format("   AND cdUnidadeGestora = {0} ", UnidadeGestora)
        End If

        ' Filter for the manually entered spending branch: types 208, 209 and 210, with cdReduzido
        ' 1 to 6 mapped to the natures P_ATIVO through D_CAPIT_OUTROS. The unqualified
        ' cdUnidadeGestora resolves because RelGastosEducacao is the only table in that branch
        ' with such a column.
        strWhereDespesaRelGastos = String.Format(" WHERE RGE.idTipo in ({0}, {1}, {2}) ", 208, 210, 209)
        ' In that branch the key comes from idTipo and cdPrograma 1 or 2: 208 gives 4.19. or
        ' 4.18., 210 gives 6.27. or 6.28., and 209 gives 5.25. or 5.26. A two-digit idTipoEnsino
        ' follows, e.g. type 210, program 2, teaching type 3 gives '6.28.03'. Any other program
        ' makes the CASE NULL, and under SQL Server's default concatenation the whole key is then
        ' NULL.
        strWhereDespesaRelGastos += String.Format("  AND RGE.cdReduzido IN ({0},{1},", 1, 2)
        strWhereDespesaRelGastos += String.Format("                         {0},{1},", 3, 4)
        strWhereDespesaRelGastos += String.Format("                         {0},{1}) ", 5, 6)
        ' Cumulative up to parDtMesFinal. Each row is repeated for TIPO_VALOR 1 to 5: DOTACAO
        ' ATUALIZADA gets vlMovimento and DESPESA EMPENHADA its negative; LIQUIDADA and PAGA get
        ' -vlLiquidado and -vlPago. A PAGAR NAO PROCESSADO gets -vlMovimento + vlLiquidado, so
        ' vlMovimento 500 and vlLiquidado 300 give -200.
        strWhereDespesaRelGastos += String.Format("  AND RGE.dtMes <= {0} ", parDtMesFinal)
        If CDbl(UnidadeGestora) < 9999 Then
            strWhereDespesaRelGastos += String.Format("   And cdUnidadeGestora = {0} ", UnidadeGestora)
        End If

        ' Derived table pairing every code from GRUPO_DESPESA and GRUPO_DESPESA_SECUNDARIA with
        ' its ID_TIPO_ENSINO_SUBGRUPO. A spending row matches when its primary or secondary code
        ' is listed, and it is counted once per matching entry. This copy uses the SALDO alias and
        ' is inner-joined in the despesa branch, so expenses in no group are left out. That branch
        ' fixes FUNCAO 12 and SUB_FUNCAO 365 and repeats each group for TIPO_VALOR 3 to 7.
        strFROM_LEFT_JOIN_RATEIO_DESPESA = "(SELECT CD_DESPESA"
        strFROM_LEFT_JOIN_RATEIO_DESPESA += " 	   ,ID_TIPO_ENSINO_SUBGRUPO"
        strFROM_LEFT_JOIN_RATEIO_DESPESA += " 	FROM GRUPO_DESPESA"
        strFROM_LEFT_JOIN_RATEIO_DESPESA += " UNION ALL"
        strFROM_LEFT_JOIN_RATEIO_DESPESA += " SELECT CD_DESPESA_SECUNDARIA"
        strFROM_LEFT_JOIN_RATEIO_DESPESA += " 		  ,ID_TIPO_ENSINO_SUBGRUPO"
        strFROM_LEFT_JOIN_RATEIO_DESPESA += " 	FROM GRUPO_DESPESA_SECUNDARIA"
        strFROM_LEFT_JOIN_RATEIO_DESPESA += " 	) GD ON (GD.cd_despesa IN (SALDO.cdDespesa, SALDO.cdDespesaSecundaria))"
        ' TESD supplies group, subgroup and teaching type, which become keys such as group 4,
        ' subgroup 18, type 2 giving '4.18.02'. Every part is wrapped in COALESCE, so a missing
        ' TESD row gives '0.00.00'.
        strFROM_LEFT_JOIN_RATEIO_DESPESA += " LEFT JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA TESD ON (GD.id_Tipo_Ensino_Subgrupo = TESD.id_Tipo_Ensino_Subgrupo)"

        ' Same derived table, keyed on the Movimento alias M and left-joined in the 7.% and 8.%
        ' MSC branch, so movements with no group keep their row. In that branch FONTEDESTINACAO,
        ' NATUREZA and Movimento are inner joins and drop unmatched movements.
        ' DISPONIBILIDADE_FINANCEIRA falls back to 2 when idDispFinanceira is null, and MES is the
        ' movement's month.
        strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO = "(SELECT CD_DESPESA"
        strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO += " 	   ,ID_TIPO_ENSINO_SUBGRUPO"
        strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO += " 	FROM GRUPO_DESPESA"
        strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO += " UNION ALL"
        strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO += " SELECT CD_DESPESA_SECUNDARIA"
        strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO += " 		  ,ID_TIPO_ENSINO_SUBGRUPO"
        strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO += " 	FROM GRUPO_DESPESA_SECUNDARIA"
        strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO += " 	) GD ON (GD.cd_despesa IN (M.cdDespesa, M.cdDespesaSecundaria))"
        strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO += " LEFT JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA TESD ON (GD.id_Tipo_Ensino_Subgrupo = TESD.id_Tipo_Ensino_Subgrupo)"

        ' From the inside out: nine UNION ALL branches (receita, despesa, restos, two MSC views,
        ' adjustments, cash with the optional 2022-on fallback, superávit and manually entered
        ' spending); a filter dropping zero SALDO rows and a GROUP BY summing SALDO per remaining
        ' column; then the formatting select. UNION ALL matches columns by position and takes
        ' names from the first branch. Each branch must therefore keep the same twelve columns in
        ' the same order, including those that alias the first column as CODIGO_PLANO_CONTA_MSC.
        lstSiconfi_RREO_Anexo_08_Unidade_Gestora_Sem_MSC_DTO = supEnumeraSQL(Of Siconfi_RREO_Anexo08_Sem_MSC_DTO)(" SELECT CODIGO_PLANO_CONTA, " &
                   "       NATUREZA," &
                   "       CONVERT(VARCHAR(10),COALESCE(FONTE_RECURSO,'0.000.0000') + '.0000') AS FONTE_RECURSO," &
                   "       CONVERT(VARCHAR(1),COALESCE(CD_DESPESA_MDE_ASPS,'0')) + '.' + CONVERT(VARCHAR(10),COALESCE(FONTE_RECURSO,'0.000.0000') + '.0000') AS ES_ASPS_FONTE_RECURSO," &
                   "       COALESCE(COMPLEMENTO_FONTE,0) AS COMPLEMENTO_FONTE," &
                   "       FUNCAO," &
                   "       SUB_FUNCAO," &
                   "       CD_DESPESA_MDE_ASPS, " &
                   "       RATEIO_FNDE," &
                   "       RATEIO_FNDE_RELACIONAMENTO," &
                   "       DISPONIBILIDADE_FINANCEIRA, " &
                   "       SALDO," &
                   "       MES" &
                   " FROM (" &
                   " SELECT CODIGO_PLANO_CONTA, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO, CD_DESPESA_MDE_ASPS, RATEIO_FNDE, RATEIO_FNDE_RELACIONAMENTO, DISPONIBILIDADE_FINANCEIRA, SUM(SALDO) AS SALDO, MES " &
                   " FROM ( " &
                   " SELECT CASE WHEN TV.TIPO_VALOR = 1 THEN 'RECEITA PREVISTA' " &
                   " 		    WHEN TV.TIPO_VALOR = 2 THEN 'RECEITA ARRECADADA' " &
                   " 		    WHEN TV.TIPO_VALOR = 3 THEN 'RECEITA PREV SEM FUNDEB' " &
                   " 		    WHEN TV.TIPO_VALOR = 4 THEN 'RECEITA ARREC SEM FUNDEB' " &
                   " 	   END AS CODIGO_PLANO_CONTA, " &
                   "        '0.000.0000' AS FONTE_RECURSO, " &
                   "        cdNaturezaReceita AS NATUREZA, " &
                   "        0 AS COMPLEMENTO_FONTE, " &
                   "        0 AS FUNCAO, " &
                   "        0 AS SUB_FUNCAO, " &
                   "        0 CD_DESPESA_MDE_ASPS, " &
                   "       'RECEITA' AS RATEIO_FNDE, " &
                   "       CONVERT(VARCHAR, idTipo) + '.' + RIGHT('00' + CONVERT(VARCHAR, idNivel), 2) + '.' + RIGHT('00' + CONVERT(VARCHAR, idTipoEnsino), 2) AS RATEIO_FNDE_RELACIONAMENTO, " &
                   "        0 As DISPONIBILIDADE_FINANCEIRA, " &
                   "        0 As MES, " &
                   "	       Case When TV.TIPO_VALOR = 1 Then SUM(vlReceitaPrevistaLiquida + vlPrevDedFUNDEB) " &
                   "			    When TV.TIPO_VALOR = 2 Then SUM(vlReceitaArrecadadaLiquida + vlDedFUNDEB) " &
                   "			    When TV.TIPO_VALOR = 3 Then SUM(vlReceitaPrevistaLiquida) " &
                   "			    When TV.TIPO_VALOR = 4 Then SUM(vlReceitaArrecadadaLiquida) " &
                   " 	   End As SALDO " &
                   "  FROM DATAVIEW_SALDO_RECEITA SALDO INNER JOIN RELGASTOSEDUCACAO " &
                   "    On SALDO.cdUnidadeGestora = RELGASTOSEDUCACAO.cdUnidadeGestora " &
                   "   And SALDO.cdReceita = RELGASTOSEDUCACAO.cdReduzido " &
                   "   And RELGASTOSEDUCACAO.idTipo In (1, 7) " &
                   " INNER JOIN (Select 1 As TIPO_VALOR UNION ALL Select 2 As TIPO_VALOR UNION ALL Select 3 As TIPO_VALOR UNION ALL Select 4 As TIPO_VALOR) TV On 1=1 " &
                    strWhere &
                   " GROUP BY cdNaturezaReceita, cdFuncao, TIPO_VALOR, idTipo, idNivel, idTipoEnsino " &
                   " UNION ALL " &
                   " Select Case When TV.TIPO_VALOR = 3 Then 'DOTACAO ATUALIZADA' " &
                   " 		    WHEN TV.TIPO_VALOR = 4 THEN 'DESPESA EMPENHADA' " &
                   " 		    WHEN TV.TIPO_VALOR = 5 THEN 'DESPESA LIQUIDADA' " &
                   " 		    WHEN TV.TIPO_VALOR = 6 THEN 'DESPESA PAGA' " &
                   " 		    WHEN TV.TIPO_VALOR = 7 THEN 'A PAGAR NAO PROCESSADO' " &
                   " 	   END AS CODIGO_PLANO_CONTA, " &
                   "        'GASTOS.EDU' AS FONTE_RECURSO, " &
                   "        'DESPESA' + '.' + cdNaturezaDespesa AS NATUREZA, " &
                   "        0 AS COMPLEMENTO_FONTE, " &
                   "        12 AS FUNCAO, " &
                   "        365 AS SUB_FUNCAO, " &
                   "        0 CD_DESPESA_MDE_ASPS, " &
                   "       'DESPESA' AS RATEIO_FNDE, " &
                   "       CONVERT(VARCHAR,COALESCE(TESD.ID_GRUPO,0)) + '.' + RIGHT('00' + CONVERT(VARCHAR,COALESCE(TESD.ID_SUBGRUPO,0)),2) + '.' + Right('00' + CONVERT(VARCHAR,COALESCE(TESD.ID_TIPO_ENSINO,0)),2) AS RATEIO_FNDE_RELACIONAMENTO, " &
                   "        0 AS DISPONIBILIDADE_FINANCEIRA, " &
                   "        0 AS MES, " &
                   "	       CASE WHEN TV.TIPO_VALOR = 3 THEN SUM(vlTotalDeCreditosMenosEstorno) " &
                   "			    WHEN TV.TIPO_VALOR = 4 THEN SUM(vlEmpenhadoLiquido) * - 1" &
                   "			    WHEN TV.TIPO_VALOR = 5 THEN SUM(vlLiquidadoMenosEstorno) * -1 " &
                   "			    WHEN TV.TIPO_VALOR = 6 THEN SUM(vlPagoMenosEstorno) * -1 " &
                   "			    WHEN TV.TIPO_VALOR = 7 THEN SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno) * -1" &
                   " 	   END AS SALDO " &
                   "  FROM DATAVIEW_SALDO_DESPESA SALDO  " &
                    String.Format(" INNER JOIN {0}", strFROM_LEFT_JOIN_RATEIO_DESPESA) &
                   "  INNER JOIN (SELECT 3 AS TIPO_VALOR UNION ALL SELECT 4 AS TIPO_VALOR UNION ALL SELECT 5 AS TIPO_VALOR UNION ALL SELECT 6 AS TIPO_VALOR UNION ALL SELECT 7 AS TIPO_VALOR) TV ON 1=1 " &
                    strWhere &
                   "  GROUP BY cdNaturezaDespesa, cdFuncao, TIPO_VALOR, TESD.ID_GRUPO, TESD.ID_SUBGRUPO, TESD.ID_TIPO_ENSINO" &
                   " UNION ALL " &
                   " SELECT CASE WHEN TV.TIPO_VALOR = 8 THEN 'SALDO INICIAL' " &
                   " 		    WHEN TV.TIPO_VALOR = 9 THEN 'RP LIQUIDADOS' " &
                   " 		    WHEN TV.TIPO_VALOR = 10 THEN 'RP PAGOS' " &
                   " 		    WHEN TV.TIPO_VALOR = 11 THEN 'RP CANCELADOS' " &
                   " 		    WHEN TV.TIPO_VALOR = 12 THEN 'SALDO FINAL' " &
                   " 	   END AS CODIGO_PLANO_CONTA, " &
                   "        'GASTOS.EDU' AS FONTE_RECURSO, " &
                   "        'RESTOS' AS NATUREZA, " &
                   "        0 AS COMPLEMENTO_FONTE, " &
                   "        0 AS FUNCAO, " &
                   "        0 AS SUB_FUNCAO, " &
                   "        0 CD_DESPESA_MDE_ASPS, " &
                   "       'RESTOS' AS RATEIO_FNDE, " &
                   "       '9.' + RIGHT('00' + CONVERT(VARCHAR,COALESCE(idGastosEducacao,0)),2) + '.' + '00' AS RATEIO_FNDE_RELACIONAMENTO, " &
                   "        0 AS DISPONIBILIDADE_FINANCEIRA, " &
                   "        0 AS MES, " &
                   "	       CASE WHEN TV.TIPO_VALOR = 8 THEN SUM(vlInscritoNaoProcessadoExercicio + vlInscritoNaoProcessadoExercicioAnterior + vlInscritoProcessadoExercicio + vlInscritoProcessadoExercicioAnterior) " &
                   String.Format("		    WHEN TV.TIPO_VALOR = 9 THEN SUM(vlPagoPosicaoEmpenho + (vlLiquidadoMenosEstornoExercicio - vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio - CASE WHEN dtAnoMovimento = {0} THEN vlRetencaoMenosEstorno ELSE 0 END) + (vlInscritoProcessadoExercicio + vlInscritoProcessadoExercicioAnterior - vlPagoProcessadoMenosEstornoExercicio - CASE WHEN dtAnoMovimento = {1} THEN vlCancelamentoProcessadoMenosEstorno ELSE 0 END)) * -1 ", Exercicio, Exercicio) &
                   "			    WHEN TV.TIPO_VALOR = 10 THEN SUM(vlPagoPosicaoEmpenho)  * -1 " &
                   String.Format("			WHEN TV.TIPO_VALOR = 11 THEN SUM(CASE WHEN dtAnoMovimento = {0} THEN vlCancelamentoRestosMenosEstorno ELSE 0 END)  * -1", Exercicio) &
                   String.Format("		    WHEN TV.TIPO_VALOR = 12 THEN SUM(vlInscritoNaoProcessadoExercicio + vlInscritoNaoProcessadoExercicioAnterior + vlInscritoProcessadoExercicio + vlInscritoProcessadoExercicioAnterior) - SUM(vlPagoPosicaoEmpenho) - SUM(CASE WHEN dtAnoMovimento = {0} THEN vlCancelamentoRestosMenosEstorno ELSE 0 END) ", Exercicio) &
                   " 	   END AS SALDO " &
                   "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS SALDO INNER JOIN Empenho " &
                   "    ON SALDO.cdUnidadeGestora = Empenho.cdUnidadeGestora " &
                   "   AND SALDO.nrEmpenho = Empenho.nrEmpenho " &
                   "   AND SALDO.dtAnoEmissao = Empenho.dtAnoEmissao" &
                   "  INNER JOIN (SELECT 8 AS TIPO_VALOR UNION ALL SELECT 9 AS TIPO_VALOR UNION ALL SELECT 10 AS TIPO_VALOR UNION ALL SELECT 11 AS TIPO_VALOR UNION ALL SELECT 12 AS TIPO_VALOR) TV ON 1=1 " &
                    strWhere2 &
                   "  GROUP BY cdFuncao, TIPO_VALOR, idGastosEducacao" &
                   " UNION ALL " &
                   " SELECT SALDO.CODIGO_PLANO_CONTA_MSC AS CODIGO_PLANO_CONTA, FD.CODIGO As FONTE_RECURSO, N.CODIGO AS NATUREZA " &
                   "       ,CF.CD_COMPLEMENTO As COMPLEMENTO_FONTE, SALDO.cdFuncao As FUNCAO, SALDO.cdSubfuncao As SUB_FUNCAO, CD_DESPESA_MDE_ASPS " &
                   "  	  ,CONVERT(VARCHAR,COALESCE(TESD.ID_GRUPO,0)) + '.' + RIGHT('00' + CONVERT(VARCHAR,COALESCE(TESD.ID_SUBGRUPO,0)),2) + '.' + Right('00' + CONVERT(VARCHAR,COALESCE(TESD.ID_TIPO_ENSINO,0)),2) AS RATEIO_FNDE " &
                   "  	  ,'X.XX.XX' AS RATEIO_FNDE_RELACIONAMENTO " &
                   String.Format("      ,COALESCE(idDispFinanceira,{0}) AS DISPONIBILIDADE_FINANCEIRA ", 2) &
                   "       ,MONTH(SALDO.dtMovimento) as MES, " &
                    strSalioEducacao &
                   "  FROM DATAVIEW_MOVIMENTO_CC_MSC SALDO " &
                    String.Format(" JOIN {0}PPA.dbo.FONTEDESTINACAO FD ON FD.id = SALDO.ID_FONTEDESTINACAO ", ParametrosSistema.PrefixoPPA) &
                    String.Format(" JOIN {0}PPA.dbo.NATUREZA N ON N.id = SALDO.ID_NATUREZA_DESPESA ", ParametrosSistema.PrefixoPPA) &
                   "  JOIN Movimento M ON SALDO.cdUnidadeGestora = M.cdUnidadeGestora And SALDO.nrSequencia = M.nrSequencia " &
                   "  LEFT JOIN EMPENHO E " &
                   "         ON M.cdUnidadeGestora = E.cdUnidadeGestora " &
                   "  	   AND M.dtAnoEmissao = E.dtAnoEmissao " &
                   "  	   AND M.nrEmpenho = E.nrEmpenho " &
                   "        AND M.idEmpenho = 1 " &
                   String.Format(" LEFT JOIN {0}", strFROM_LEFT_JOIN_RATEIO_DESPESA_MOVIMENTO) &
                    String.Format(" LEFT JOIN {0}PPA.dbo.COMPLEMENTO_FONTE CF ON CF.id = SALDO.ID_COMPLEMENTO_FONTE ", ParametrosSistema.PrefixoPPA) &
                    strWhere &
                   "   AND (SALDO.CODIGO_PLANO_CONTA_MSC LIKE '7.%' OR SALDO.CODIGO_PLANO_CONTA_MSC LIKE '8.%') " &
                   " GROUP BY SALDO.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, N.CODIGO, CF.CD_COMPLEMENTO, SALDO.ID_COMPLEMENTO_FONTE, SALDO.cdFuncao, SALDO.cdSubfuncao, CD_DESPESA_MDE_ASPS, TESD.ID_GRUPO, TESD.ID_SUBGRUPO, TESD.ID_TIPO_ENSINO, idDispFinanceira, MONTH(SALDO.dtMovimento) " &
                   " UNION ALL " &
                   " SELECT SALDO.CODIGO_PLANO_CONTA_MSC AS CODIGO_PLANO_CONTA, FD.CODIGO As FONTE_RECURSO, '0' AS NATUREZA " &
                   "       ,0 AS COMPLEMENTO_FONTE, SALDO.cdFuncao AS FUNCAO, SALDO.cdSubfuncao AS SUB_FUNCAO, CD_DESPESA_MDE_ASPS " &
                   "       ,'X.XX.XX' AS RATEIO_FNDE " &
                   "       ,'0.00.00' AS RATEIO_FNDE_RELACIONAMENTO " &
                   String.Format("      ,{0} AS DISPONIBILIDADE_FINANCEIRA ", 2) &
                   "       ,MONTH(SALDO.dtMovimento) as MES, " &
                    strSalioEducacao &
                   "  FROM DATAVIEW_MOVIMENTO_CC_MSC SALDO " &
                    String.Format(" LEFT JOIN {0}PPA.dbo.FONTEDESTINACAO FD ON FD.id = SALDO.ID_FONTEDESTINACAO ", ParametrosSistema.PrefixoPPA) &
                    strWhere &
                   "   AND (SALDO.CODIGO_PLANO_CONTA_MSC LIKE '7.5.3%' OR SALDO.CODIGO_PLANO_CONTA_MSC Like '8.5.3%')" &
                   " GROUP BY SALDO.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, SALDO.cdFuncao, SALDO.cdSubfuncao, CD_DESPESA_MDE_ASPS, MONTH(SALDO.dtMovimento) " &
                   " UNION ALL " &
                  String.Format(" SELECT CASE WHEN RGE.idTipo IN ({0}, {1}) THEN 'AJUSTE POSITIVO' ELSE 'AJUSTE NEGATIVO' END CODIGO_PLANO_CONTA_MSC", 201, 203) &
                  String.Format("       ,CASE WHEN RGE.idTipo IN ({0}, {1}) THEN {2} ELSE {3} END AS FONTE_RECURSO", 201, 202, strFR_FUNDEB, strFR_Salario_Educacao) &
                  "	       ,'0' AS NATUREZA" &
                  "	       ,0 AS COMPLEMENTO_FONTE" &
                  "	       ,0 AS FUNCAO" &
                  "        ,0 AS SUB_FUNCAO" &
                  "	       ,0 AS CD_DESPESA_MDE_ASPS" &
                  "	       ,'X.XX.XX' AS RATEIO_FNDE " &
                  "	       ,'0.00.00' AS RATEIO_FNDE_RELACIONAMENTO" &
                  String.Format("       ,{0} AS DISPONIBILIDADE_FINANCEIRA", 2) &
                  "	       ,RGE.dtMes AS MES" &
                  "	       ,RGE.vlPago AS SALDO" &
                  "  FROM RelGastosEducacao RGE" &
                   strSelect &
                  " UNION ALL " &
                  " SELECT 'DISPONIBILIDADE FINANCEIRA' AS CODIGO_PLANO_CONTA_MSC" &
                 String.Format("       ,CASE WHEN RGE.idTipo IN ({0}) THEN {1} ELSE {2} END AS FONTE_RECURSO", 9, strFR_FUNDEB, strFR_Salario_Educacao) &
                  "	       ,'0' AS NATUREZA" &
                  "	       ,0 AS COMPLEMENTO_FONTE" &
                  "	       ,0 AS FUNCAO" &
                  "        ,0 AS SUB_FUNCAO" &
                  "	       ,0 AS CD_DESPESA_MDE_ASPS" &
                  "	       ,'X.XX.XX' AS RATEIO_FNDE " &
                  "	       ,'0.00.00' AS RATEIO_FNDE_RELACIONAMENTO" &
                  String.Format("       ,{0} AS DISPONIBILIDADE_FINANCEIRA", 2) &
                  "	       ,SCC.dtMesMovimento AS MES" &
                  "	       ,vlDebito - vlCredito AS SALDO" &
                  "  FROM RelGastosEducacao RGE " &
                  "  JOIN SaldoContaContabil SCC ON SCC.cdContaContabil = RGE.cdReduzido" &
                   strRelGastosEducacao &
                  "   AND SCC.dtMesMovimento = 0 " &
                   ObterSQLMSCNivel_111(strRelGastosEducacao_111_Fundeb, strRelGastosEducacao_111_Salario_Educacao) &
                  " UNION ALL " &
                  String.Format(" SELECT CASE WHEN cdReduzido = {0} THEN 'SUPERAVIT ANTERIOR' ", 81) &
                  String.Format("             WHEN cdReduzido = {0} THEN 'SUPERAVIT RESIDUAL' ", 82) &
                  String.Format("             WHEN cdReduzido = {0} THEN 'SUPERAVIT PERMITIDO ANT' ", 83) &
                  String.Format("             WHEN cdReduzido = {0} THEN 'SUPERAVIT NAO APLICADO ANT' ", 84) &
                  "             ELSE '' END AS CODIGO_PLANO_CONTA_MSC" &
                  "	       ,'SUPVIT.EDU' AS FONTE_RECURSO" &
                 String.Format("       ,CASE WHEN cdReduzido = {0} THEN 'SUPERAVIT ANTERIOR' ", 81) &
                 String.Format("             WHEN cdReduzido = {0} THEN 'SUPERAVIT RESIDUAL' ", 82) &
                 String.Format("             WHEN cdReduzido = {0} THEN 'SUPERAVIT PERMITIDO ANT' ", 83) &
                 String.Format("             WHEN cdReduzido = {0} THEN 'SUPERAVIT NAO APLICADO ANT' ", 84) &
                 "             ELSE '' END AS NATUREZA" &
                 "	       ,0 AS COMPLEMENTO_FONTE" &
                 "	       ,12 AS FUNCAO" &
                 "        ,0 AS SUB_FUNCAO" &
                 "	       ,0 AS CD_DESPESA_MDE_ASPS" &
                 "	       ,'X.XX.XX' AS RATEIO_FNDE " &
                 String.Format("       ,CASE WHEN RGE.idTipo = {0} THEN 'FUNDEB'", 205) &
                 String.Format("             WHEN RGE.idTipo = {0} THEN 'VAAT' ", 207) &
                 String.Format("             WHEN RGE.idTipo = {0} THEN 'VAAF' ", 206) &
                 "	       	END AS RATEIO_FNDE_RELACIONAMENTO" &
                  String.Format("       ,{0} AS DISPONIBILIDADE_FINANCEIRA", 2) &
                 "	       ,RGE.dtMes AS MES" &
                 "	       ,RGE.vlMovimento AS SALDO" &
                 "  FROM RelGastosEducacao RGE " &
                  strWhereSuperavit &
                  " UNION ALL " &
                  " SELECT CASE WHEN TV.TIPO_VALOR = 1 THEN 'DOTACAO ATUALIZADA' " &
                  "             WHEN TV.TIPO_VALOR = 2 THEN 'DESPESA EMPENHADA' " &
                  "             WHEN TV.TIPO_VALOR = 3 THEN 'DESPESA LIQUIDADA' " &
                  "             WHEN TV.TIPO_VALOR = 4 THEN 'DESPESA PAGA' " &
                  "             WHEN TV.TIPO_VALOR = 5 THEN 'A PAGAR NAO PROCESSADO' " &
                  "       END AS CODIGO_PLANO_CONTA_MSC " &
                  "        ,'GASTOS.EDU' AS FONTE_RECURSO " &
                 String.Format("       ,CASE WHEN RGE.cdReduzido = {0} THEN 'P_ATIVO' ", 1) &
                 String.Format("             WHEN RGE.cdReduzido = {0} THEN 'P_INATIVO' ", 2) &
                 String.Format("             WHEN RGE.cdReduzido = {0} THEN 'D_CORR_TRANSF' ", 3) &
                 String.Format("             WHEN RGE.cdReduzido = {0} THEN 'D_CORR_OUTROS' ", 4) &
                 String.Format("             WHEN RGE.cdReduzido = {0} THEN 'D_CAPIT_TRANSF' ", 5) &
                 String.Format("             WHEN RGE.cdReduzido = {0} THEN 'D_CAPIT_OUTROS' ", 6) &
                 "             ELSE '' END AS NATUREZA" &
                 "	       ,0 AS COMPLEMENTO_FONTE" &
                 "	       ,12 AS FUNCAO" &
                 "        ,0 AS SUB_FUNCAO" &
                 "	       ,0 AS CD_DESPESA_MDE_ASPS" &
                 "	       ,'X.XX.XX' AS RATEIO_FNDE " &
                 String.Format("       ,CASE WHEN RGE.idTipo = {0} THEN CASE WHEN RGE.cdPrograma = 1 THEN '4.19.'", 208) &
                 "                                                                                            WHEN RGE.cdPrograma = 2 THEN '4.18.' END" &
                 String.Format("             WHEN RGE.idTipo = {0} THEN CASE WHEN RGE.cdPrograma = 1 THEN '6.27.'", 210) &
                 "                                                                                          WHEN RGE.cdPrograma = 2 THEN '6.28.' END" &
                 String.Format("             WHEN RGE.idTipo = {0} THEN CASE WHEN RGE.cdPrograma = 1 THEN '5.25.'", 209) &
                 "                                                                                          WHEN RGE.cdPrograma = 2 THEN '5.26.' END" &
                 "	       	END + RIGHT('00' + CONVERT(VARCHAR, RGE.idTipoEnsino), 2) AS RATEIO_FNDE_RELACIONAMENTO" &
                  String.Format("       ,{0} AS DISPONIBILIDADE_FINANCEIRA", 2) &
                 "	       ,RGE.dtMes AS MES" &
                 "        ,CASE WHEN TV.TIPO_VALOR = 1 then RGE.vlMovimento " &
                 "              WHEN TV.TIPO_VALOR = 2 then -RGE.vlMovimento  " &
                 "              WHEN TV.TIPO_VALOR = 3 then -RGE.vlLiquidado " &
                 "              WHEN TV.TIPO_VALOR = 4 then -RGE.vlPago " &
                 "             WHEN TV.TIPO_VALOR = 5 then -RGE.vlMovimento + RGE.vlLiquidado " &
                 "	        END AS SALDO" &
                 "  FROM RelGastosEducacao RGE " &
                 "  JOIN (SELECT 1 AS TIPO_VALOR UNION ALL SELECT 2 AS TIPO_VALOR UNION ALL SELECT 3 AS TIPO_VALOR UNION ALL SELECT 4 AS TIPO_VALOR UNION ALL SELECT 5 AS TIPO_VALOR) TV ON 1 = 1 " &
                  strWhereDespesaRelGastos &
                   " ) a " &
                   " WHERE SALDO <> 0 " &
                   " GROUP BY CODIGO_PLANO_CONTA, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO, CD_DESPESA_MDE_ASPS, RATEIO_FNDE, RATEIO_FNDE_RELACIONAMENTO, DISPONIBILIDADE_FINANCEIRA, MES " &
                   " ) c ", 512, DatabaseMvto).ToList()

        ' SALDO keeps its sign for forecasts, receipts, appropriations and opening and closing
        ' restos. It is negated for committed, liquidated, paid, cancelled and unpaid amounts in
        ' the receita, despesa, restos and manual spending branches. Zero rows are dropped before
        ' grouping, so a key whose parts cancel out, e.g. +100 and -100, still returns with SALDO
        ' 0.
        Return lstSiconfi_RREO_Anexo_08_Unidade_Gestora_Sem_MSC_DTO
    End Function

    ''' <summary>
    ''' Returns either an empty string or text that starts with UNION ALL, so the caller can append
    ''' it without a check right after the cash-balance branch. Each parameter is an AND-led
    ''' RelGastosEducacao filter that decides whether its branch yields rows.
    ''' </summary>
    Private Function ObterSQLMSCNivel_111(parSqlRelGastosEducacaoContaFUNDEB As String, parSqlRelGastosEducacaoContaSalarioEducacao As String) As String
        Dim strSQL As String = ""

        ' Before 2022 nothing is added, and the cash figures come only from RelGastosEducacao
        ' joined to SaldoContaContabil.
        If Exercicio >= 2022 Then
            strSQL = " UNION ALL "
            strSQL += " SELECT 'DISPONIBILIDADE FINANCEIRA' AS CODIGO_PLANO_CONTA"
            strSQL += "       ,FD.CODIGO AS FONTE_RECURSO"
            strSQL += "	   	  ,'0' AS NATUREZA"
            strSQL += "		  ,0 AS COMPLEMENTO_FONTE"
            strSQL += "		  ,SALDO.cdFuncao AS FUNCAO"
            strSQL += "		  ,SALDO.cdSubfuncao AS SUB_FUNCAO"
            strSQL += "		  ,CD_DESPESA_MDE_ASPS"
            strSQL += "		  ,'X.XX.XX' AS RATEIO_FNDE"
            strSQL += "		  ,'0.00.00' AS RATEIO_FNDE_RELACIONAMENTO"
            strSQL += "		  ,2 AS DISPONIBILIDADE_FINANCEIRA"
            strSQL += "		  ,MONTH(SALDO.dtMovimento) AS MES"
            ' Same signed net as the main method's MSC SALDO, but the CASE and the WHERE clause
            ' count only movement types 460 and 461.
            strSQL += "		  ,SUM(COALESCE(CASE "
            strSQL += "			  	        WHEN SALDO.cdTipoMovimento = 460"
            strSQL += "						THEN CASE "
            strSQL += "						  	 WHEN COALESCE(SALDO.vlVencimento, 0) = 0"
            strSQL += "							 THEN SALDO.vlMovimento"
            strSQL += "							 ELSE SALDO.vlVencimento"
            strSQL += "							  END"
            strSQL += "						ELSE 0"
            strSQL += "						END, 0) "
            strSQL += "			 - COALESCE(CASE "
            strSQL += "						WHEN SALDO.cdTipoMovimento = 461"
            strSQL += "						THEN CASE "
            strSQL += "				 			 WHEN COALESCE(SALDO.vlVencimento, 0) = 0"
            strSQL += "							 THEN SALDO.vlMovimento"
            strSQL += "							 ELSE SALDO.vlVencimento"
            strSQL += "							 END"
            strSQL += "						ELSE 0"
            strSQL += "						END, 0)) AS SALDO"
            strSQL += "	 FROM DATAVIEW_MOVIMENTO_CC_MSC SALDO"
            strSQL += String.Format(" LEFT JOIN {0}PPA.dbo.FONTEDESTINACAO FD ON FD.id = SALDO.ID_FONTEDESTINACAO ", ParametrosSistema.PrefixoPPA)
            ' The flag is written as a literal here, and the unit code reaches this branch only
            ' through the NOT EXISTS filter.
            strSQL += "	WHERE SALDO.idBcteFinanceiro = 'N'"
            ' Only January movements on accounts under 1.1.1 are read, so each group reports MES
            ' 1.
            strSQL += "   AND MONTH(SALDO.dtMovimento) = 1"
            strSQL += "   AND SALDO.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1%'"
            ' RIGHT(FD.CODIGO,3) is NULL when the left join finds no source, so such movements
            ' fail this test and the join acts as an inner one. Codes ending in 540, 541, 542 or
            ' 543 belong to this branch.
            strSQL += "   AND RIGHT(FD.CODIGO,3) IN ('540','541','542','543')"
            strSQL += "	  AND SALDO.cdTipoMovimento IN (460, 461)"
            ' NOT EXISTS makes this a fallback: if RelGastosEducacao has any type 9 row (for the
            ' unit, when filtered), this branch returns nothing and the recorded cash line stands
            ' alone. The parameter begins with AND, hence WHERE 1=1.
            strSQL += "   AND NOT EXISTS (SELECT TOP 1 RGE.vlPago"
            strSQL += "                     FROM RelGastosEducacao RGE"
            strSQL += "                    WHERE 1=1"
            strSQL += parSqlRelGastosEducacaoContaFUNDEB
            strSQL += ")"
            strSQL += " GROUP BY FD.CODIGO"
            strSQL += "         ,SALDO.cdFuncao"
            strSQL += "         ,SALDO.cdSubfuncao"
            strSQL += "         ,CD_DESPESA_MDE_ASPS"
            strSQL += "         ,MONTH(SALDO.dtMovimento)"
            ' Repeats the first branch for sources ending in 550, gated on type 20 rows instead of
            ' type 9.
            strSQL += " UNION ALL "
            strSQL += " SELECT 'DISPONIBILIDADE FINANCEIRA' AS CODIGO_PLANO_CONTA"
            strSQL += "       ,FD.CODIGO AS FONTE_RECURSO"
            strSQL += "	   	  ,'0' AS NATUREZA"
            strSQL += "		  ,0 AS COMPLEMENTO_FONTE"
            strSQL += "		  ,SALDO.cdFuncao AS FUNCAO"
            strSQL += "		  ,SALDO.cdSubfuncao AS SUB_FUNCAO"
            strSQL += "		  ,CD_DESPESA_MDE_ASPS"
            strSQL += "		  ,'X.XX.XX' AS RATEIO_FNDE"
            strSQL += "		  ,'0.00.00' AS RATEIO_FNDE_RELACIONAMENTO"
            strSQL += "		  ,2 AS DISPONIBILIDADE_FINANCEIRA"
            strSQL += "		  ,MONTH(SALDO.dtMovimento) AS MES"
            strSQL += "		  ,SUM(COALESCE(CASE "
            strSQL += "			  	        WHEN SALDO.cdTipoMovimento = 460"
            strSQL += "						THEN CASE "
            strSQL += "						  	 WHEN COALESCE(SALDO.vlVencimento, 0) = 0"
            strSQL += "							 THEN SALDO.vlMovimento"
            strSQL += "							 ELSE SALDO.vlVencimento"
            strSQL += "							  END"
            strSQL += "						ELSE 0"
            strSQL += "						END, 0) "
            strSQL += "			 - COALESCE(CASE "
            strSQL += "						WHEN SALDO.cdTipoMovimento = 461"
            strSQL += "						THEN CASE "
            strSQL += "				 			 WHEN COALESCE(SALDO.vlVencimento, 0) = 0"
            strSQL += "							 THEN SALDO.vlMovimento"
            strSQL += "							 ELSE SALDO.vlVencimento"
            strSQL += "							 END"
            strSQL += "						ELSE 0"
            strSQL += "						END, 0)) AS SALDO"
            strSQL += "	 FROM DATAVIEW_MOVIMENTO_CC_MSC SALDO"
            strSQL += String.Format(" LEFT JOIN {0}PPA.dbo.FONTEDESTINACAO FD ON FD.id = SALDO.ID_FONTEDESTINACAO ", ParametrosSistema.PrefixoPPA)
            strSQL += "	WHERE SALDO.idBcteFinanceiro = 'N'"
            strSQL += "   AND MONTH(SALDO.dtMovimento) = 1"
            strSQL += "   AND SALDO.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1%'"
            strSQL += "   AND RIGHT(FD.CODIGO,3) = '550'"
            strSQL += "	  AND SALDO.cdTipoMovimento IN (460, 461)"
            strSQL += "   AND NOT EXISTS (SELECT TOP 1 RGE.vlPago"
            strSQL += "                     FROM RelGastosEducacao RGE"
            strSQL += "                    WHERE 1=1"
            strSQL += parSqlRelGastosEducacaoContaSalarioEducacao
            strSQL += ")"
            strSQL += " GROUP BY FD.CODIGO"
            strSQL += "         ,SALDO.cdFuncao"
            strSQL += "         ,SALDO.cdSubfuncao"
            strSQL += "         ,CD_DESPESA_MDE_ASPS"
            strSQL += "         ,MONTH(SALDO.dtMovimento)"
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns the FUNDEB source code as a quoted SQL literal: '1.540.0000' from 2022 on,
    ''' '1.112.0000' before. The quotes must stay, because the caller pastes the value straight into
    ''' CASE expressions.
    ''' </summary>
    Private Function ObterFRFUNDEB() As String
        Dim strFR_Fundeb As String

        If Exercicio >= 2022 Then
            strFR_Fundeb = "'1.540.0000'"
        Else
            strFR_Fundeb = "'1.112.0000'"
        End If

        Return strFR_Fundeb
    End Function

    ''' <summary>
    ''' Returns the salário-educação source code as a quoted SQL literal: '1.550.0000' from 2022 on,
    ''' '1.120.0000' before, pasted unchanged into the caller's CASE expressions.
    ''' </summary>
    Private Function ObterFRSalarioEducacao() As String
        Dim strFR_Salario_Educacao As String

        If Exercicio >= 2022 Then
            strFR_Salario_Educacao = "'1.550.0000'"
        Else
            strFR_Salario_Educacao = "'1.120.0000'"
        End If

        Return strFR_Salario_Educacao
    End Function

End Class
