' Builds the data for a public pension-regime (RPPS) expense report and writes fixed blocks of it
' into a spreadsheet. fun2018_Plano_Financeiro_Despesa assembles one SQL query. It sorts expense
' codes from two sources into report line numbers, sums them per line and loads the result into a
' clsContainer. The sub2017_* routines each write one framed block at the shared row cursor
' glfLinhaXLS. Each looks up values by line key with funRetornaValorCalculado, divides them by
' glfValor and moves the cursor past its rows, so blocks stack in the order they are called. These
' routines rely on globals (glfLinhaXLS, glfFonteXLS, glfMascaraXLS, glfValor) being set
' beforehand, and they overwrite glfVlCalculo.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.clsDicionario
Imports VBLibrary.ConstantesPadrao
Imports SULibrary.modSULIB
Imports CP.cpConstantes
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO04

    '==============================================================================================
    '	Módulo		:	clsSICONFI_RREO_ANEXO04
    '
    '	Objetivo	:	Classe relacionada aos relatórios de Previdência Pública
    '==============================================================================================
    Public Function fun2018_Plano_Financeiro_Despesa(parCdUG As Integer, parMesInicial As Short, parMesFinal As Short) As clsContainer

        ' Returns one row per report line (175, 176, 179, 180, 181, 187) with summed allocation,
        ' committed and liquidated amounts. Current-year figures come from the balance view, and
        ' prior-year figures come from the balance table. Both sources are cumulative up to
        ' parMesFinal, not a single month's movement.
        Dim cResultado As clsContainer
        cResultado = New clsContainer

        glbSQL = "SELECT nrLinha, SUM (vlDotacaoInicial)             AS vlDotacaoInicial,"
        glbSQL &= "       SUM (vlDotacaoAtualizada)          AS vlDotacaoAtualizada,"
        glbSQL &= "       SUM (vlDespesasEmpenhadasAtual)    AS vlDespesasEmpenhadasAtual,"
        glbSQL &= "       SUM (vlDespesasEmpenhadasAnterior) AS vlDespesasEmpenhadasAnterior,"
        glbSQL &= "       SUM (vlDespesasLiquidadasAtual)    AS vlDespesasLiquidadasAtual,"
        glbSQL &= "       SUM (vlDespesasLiquidadasAnterior) AS vlDespesasLiquidadasAnterior,"
        ' The unprocessed columns are computed only when the global glfDtMesFinal evaluates to 12,
        ' and are zero otherwise. For example, committed 500 and liquidated 420 give 80 when it is
        ' 12 and 0 when it is not. This test reads the global, not parMesFinal.
        If Val(glfDtMesFinal) = 12 Then
            glbSQL &= "       SUM (vlDespesasEmpenhadasAtual - vlDespesasLiquidadasAtual)        AS vlNaoProcessadoAtual,"
            glbSQL &= "       SUM (vlDespesasEmpenhadasAnterior - vlDespesasLiquidadasAnterior)  AS vlNaoProcessadoAnterior"
        Else
            glbSQL &= "       0 AS vlNaoProcessadoAtual,"
            glbSQL &= "       0 AS vlNaoProcessadoAnterior"
        End If
        glbSQL &= " FROM   ("
        ' dtano is the same constant year in both branches, so grouping by it never splits a
        ' report line into several rows.
        glbSQL &= "         SELECT " & Year(VariaveisGlobais.glbDtMovimento) & " AS dtano,"
        glbSQL &= "                CASE"
        glbSQL &= "                  WHEN cdNaturezaDespesa LIKE '3.1.__.01%' THEN 179"
        glbSQL &= "                  WHEN cdNaturezaDespesa LIKE '3.1.__.03%' THEN 180"
        glbSQL &= "                  WHEN cdNaturezaDespesa LIKE '3.1.__.05%' THEN 181"
        glbSQL &= "                  WHEN cdNaturezaDespesa LIKE '3.3.90.98%' "
        glbSQL &= "                    OR cdNaturezaDespesa LIKE '3.3.91.98%' THEN 187"
        glbSQL &= "                  WHEN cdNaturezaDespesa LIKE '3%' THEN 175"
        glbSQL &= "                  WHEN cdNaturezaDespesa LIKE '4%' THEN 176"
        glbSQL &= "                  ELSE 999"
        glbSQL &= "                END                                       AS nrlinha,"
        glbSQL &= "                vlOrcado AS vlDotacaoInicial,"
        ' The updated allocation is the initial budget plus supplementary, special and
        ' extraordinary credits, minus reductions. For example, 1000 + 200 + 0 + 50 − 100 gives
        ' 1150.
        glbSQL &= "                vlOrcado + vlCreditoSuplementar + vlCreditoEspecial + vlCreditoExtraordinario - vlReducaoOrcamentaria AS vlDotacaoAtualizada, "
        glbSQL &= "                vlEmpenhadoLiquido AS vlDespesasEmpenhadasAtual, "
        glbSQL &= "                0 AS vlDespesasEmpenhadasAnterior,"
        glbSQL &= "                vlLiquidadoMenosEstorno AS vlDespesasLiquidadasAtual,"
        glbSQL &= "                0 AS vlDespesasLiquidadasAnterior,"
        glbSQL &= "                0 AS vlNaoProcessadoAtual,"
        glbSQL &= "                0 AS vlNaoProcessadoAnterior"
        glbSQL &= "         FROM   DATAVIEW_SALDO_DESPESA  a"
        ' parCdUG and parMesFinal are concatenated straight into the SQL text as numbers. The
        ' month test uses MONTH(dtMovimento), so every month from January through parMesFinal is
        ' included.
        glbSQL &= "         WHERE  a.cdunidadegestora = " & parCdUG
        glbSQL &= "                AND MONTH(a.dtMovimento) <= " & parMesFinal
        ' Only natures starting with 3 or 4 pass this filter, so every surviving row matches at
        ' least the '3%' or '4%' branch of the CASE.
        glbSQL &= "                AND LEFT(cdNaturezaDespesa,1) IN (3,4)"
        ' UNION ALL keeps duplicate rows so amounts from both sources add up in the outer SUM.
        ' Output columns take their names from the first SELECT and are matched by position. Both
        ' branches must therefore keep the same nine columns in the same order. That is why the
        ' second branch's vlDespesasEmpenhadas lands in vlDespesasEmpenhadasAtual.
        glbSQL &= " UNION ALL"
        glbSQL &= " "
        glbSQL &= "     SELECT " & Year(VariaveisGlobais.glbDtMovimento) & " AS dtano,"
        glbSQL &= "                CASE"
        ' This source stores categories without dots, so these patterns are the dotless forms of
        ' the first CASE. The two lists must be changed together, or prior-year amounts will fall
        ' on different lines than current-year ones.
        glbSQL &= "                  WHEN cdCategoriaEconomica LIKE '31__01%' THEN 179"
        glbSQL &= "                  WHEN cdCategoriaEconomica LIKE '31__03%' THEN 180"
        glbSQL &= "                  WHEN cdCategoriaEconomica LIKE '31__05%' THEN 181"
        glbSQL &= "                  WHEN cdCategoriaEconomica LIKE '339098%' "
        glbSQL &= "                    OR cdCategoriaEconomica LIKE '339198%' THEN 187"
        glbSQL &= "                  WHEN cdCategoriaEconomica LIKE '3%' THEN 175"
        glbSQL &= "                  WHEN cdCategoriaEconomica LIKE '4%' THEN 176"
        glbSQL &= "                  ELSE 999"
        glbSQL &= "                END                                       AS nrlinha,"
        glbSQL &= "                0 AS vlDotacaoInicial,"
        glbSQL &= "                0 AS vlDotacaoAtualizada, "
        glbSQL &= "                0 AS vlDespesasEmpenhadas, "
        ' Prior-year committed and liquidated values feed only the ...Anterior columns, while the
        ' current-year columns stay zero in this branch.
        glbSQL &= "                vlEmpenhado AS vlDespesasEmpenhadasAnterior,"
        glbSQL &= "                0 AS vlDespesasLiquidadasAtual,"
        glbSQL &= "                vlRealizado AS vlDespesasLiquidadasAnterior,"
        glbSQL &= "                0 AS vlNaoProcessadoAtual,"
        glbSQL &= "                0 AS vlNaoProcessadoAnterior "
        glbSQL &= "         FROM   rellrfbalancoorcamentario a"
        ' This branch is filtered by a fixed cdentidade value rather than by parCdUG, and is
        ' limited by dtmes up to parMesFinal.
        glbSQL &= "         WHERE  a.cdentidade = 301"
        glbSQL &= "                AND a.dtmes <= " & parMesFinal
        glbSQL &= "                AND Left (cdcategoriaeconomica, 1) IN (3,4)"
        glbSQL &= " ) T"
        ' Rows tagged 999 by the ELSE branches are dropped before grouping, so unmatched codes
        ' never produce a report line.
        glbSQL &= " WHERE nrLinha < 999"
        glbSQL &= " GROUP  BY dtano,"
        glbSQL &= "           nrlinha"
        glbSQL &= " ORDER BY nrLinha"


        ' The query runs on the movement ODBC connection held in glbDatabaseMvtoODBC, and its rows
        ' fill cResultado.
        cResultado.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        Return cResultado
    End Function
    ''' <summary>
    ''' Passes the INI path to objIAGlobals.InitDatabaseGlobal and always returns Nothing. Callers
    ''' get no status from this method.
    ''' </summary>
    Public Function InitDatabase(parINI As String) As Object

        objIAGlobals.InitDatabaseGlobal(parINI)

        Return Nothing

    End Function


    ''' <summary>
    ''' Writes the contributions block for the pension plan: a header row, then four value rows read
    ''' from column vlAporte under keys "107" to "110". Labels span columns 1–9 and values span
    ''' columns 10–13. Each value is divided by glfValor before printing and formatted with
    ''' glfMascaraXLS.
    ''' </summary>
    Public Sub sub2017_PP_ImprimeQuadroAportes(cDadosAportes As clsContainer)
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_FINA, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        subXLSImprimeCelula("APORTES DE RECURSOS PARA O PLANO PREVIDENCIÁRIO DO RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, , 0, COR_BRANCO, , 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        subXLSImprimeCelula("APORTES REALIZADOS", glfLinhaXLS, 10, "C", glfFonteXLS, 0, , 0, COR_BRANCO, , 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_infericor_espessa, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("Plano de Amortização - Contribuição Patronal Suplementar", glfLinhaXLS, 1, "E", glfFonteXLS, 0, , 0, 0, "", 0, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        ' glfVlCalculo is a shared global that is overwritten for each line. It is used right
        ' away, so each cell shows only its own key's value.
        glfVlCalculo = funRetornaValorCalculado(cDadosAportes, "vlAporte", "107")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, , 0, , , glfMascaraXLS, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)

        subXLSPulaLinha(1, glfLinhaXLS)


        subXLSImprimeCelula("Plano de Amortização - Aporte Periódico de Valores Predefinidos", glfLinhaXLS, 1, "E", glfFonteXLS, 0, , 0, 0, "", 0, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        glfVlCalculo = funRetornaValorCalculado(cDadosAportes, "vlAporte", "108")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, , 0, , , glfMascaraXLS, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)

        subXLSPulaLinha(1, glfLinhaXLS)


        subXLSImprimeCelula("Outros Aportes para o RPPS", glfLinhaXLS, 1, "E", glfFonteXLS, 0, , 0, 0, "", 0, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        glfVlCalculo = funRetornaValorCalculado(cDadosAportes, "vlAporte", "109")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, , 0, , , glfMascaraXLS, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)

        subXLSPulaLinha(1, glfLinhaXLS)


        subXLSImprimeCelula("Recursos para Cobertura de Déficit Financeiro", glfLinhaXLS, 1, "E", glfFonteXLS, 0, , 0, 0, "", 0, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        glfVlCalculo = funRetornaValorCalculado(cDadosAportes, "vlAporte", "110")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, , 0, , , glfMascaraXLS, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)

        ' The thick bottom border closes the last value row, where the cursor still sits after the
        ' fourth line.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_infericor_espessa, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        ' Subtracting 4 reaches back to the header row: the header is at R, the value lines at R+1
        ' to R+4, and the cursor at R+4. The thin inner grid on columns 9–13 therefore covers the
        ' header and all four value lines. If a line is added, this offset must grow with it.
        subXLSPoeBordas(glfLinhaXLS - 4, 9, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_NENHUMA_BORDAINTERNA, 0, 0, XL_BORDA_interna_fina, -4138, 0)
        ' Skipping two rows leaves one blank row before the next block.
        subXLSPulaLinha(2, glfLinhaXLS)

    End Sub


    ''' <summary>
    ''' Writes the same framed layout for the financial plan, with two value rows under keys "199"
    ''' and "200" from column vlAporte.
    ''' </summary>
    Public Sub sub2017_PF_ImprimeQuadroAportes(cDadosAportes As clsContainer)

        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_FINA, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        subXLSImprimeCelula("APORTES DE RECURSOS PARA O PLANO FINANCEIRO DO RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, , 0, COR_BRANCO, , 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        subXLSImprimeCelula("APORTES REALIZADOS", glfLinhaXLS, 10, "C", glfFonteXLS, 0, , 0, COR_BRANCO, , 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_infericor_espessa, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("Recursos para Cobertura de Insuficiências Financeiras", glfLinhaXLS, 1, "E", glfFonteXLS, 0, , 0, 0, "", 0, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        glfVlCalculo = funRetornaValorCalculado(cDadosAportes, "vlAporte", "199")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, , 0, , , glfMascaraXLS, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)
        subXLSPulaLinha(1, glfLinhaXLS)


        subXLSImprimeCelula("Recursos para Formação de Reserva", glfLinhaXLS, 1, "E", glfFonteXLS, 0, , 0, 0, "", 0, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        glfVlCalculo = funRetornaValorCalculado(cDadosAportes, "vlAporte", "200")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, , 0, , , glfMascaraXLS, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)

        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_infericor_espessa, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        ' Subtracting 2 reaches the header row (header R, values R+1 and R+2), so the inner grid
        ' spans the whole block.
        subXLSPoeBordas(glfLinhaXLS - 2, 9, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_NENHUMA_BORDAINTERNA, 0, 0, XL_BORDA_interna_fina, -4138, 0)
        ' Unlike the other blocks, this one advances only one row, so the next block starts
        ' directly below with no blank gap.
        subXLSPulaLinha(1, glfLinhaXLS)

    End Sub


    ''' <summary>
    ''' Writes a single-value block for prior-year RPPS revenue, read from
    ''' vlPrevisaoOrcamentariaAnteriores under key "89". This routine is private, so only code
    ''' inside the class can place this block.
    ''' </summary>
    Private Sub sub2017_PP_ImprimeQuadroArrecadadoExAnt(cDadosArrecadadoExAnt As clsContainer)

        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_FINA, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        subXLSImprimeCelula("RECURSOS RPPS ARRECADADOS EM EXERCÍCIOS ANTERIORES", glfLinhaXLS, 1, "E", glfFonteXLS, 0, , 0, COR_BRANCO, , 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        subXLSImprimeCelula("PREVISÃO ORÇAMENTÁRIA", glfLinhaXLS, 10, "C", glfFonteXLS, 0, , 0, COR_BRANCO, , 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_infericor_espessa, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("VALOR", glfLinhaXLS, 1, "E", glfFonteXLS, 0, , 0, 0, "", 0, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        glfVlCalculo = funRetornaValorCalculado(cDadosArrecadadoExAnt, "vlPrevisaoOrcamentariaAnteriores", "89")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, , 0, , , glfMascaraXLS, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)

        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_infericor_espessa, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        ' Subtracting 1 points at the header, because the block has just one value row below it.
        subXLSPoeBordas(glfLinhaXLS - 1, 9, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_NENHUMA_BORDAINTERNA, 0, 0, XL_BORDA_interna_fina, -4138, 0)
        subXLSPulaLinha(2, glfLinhaXLS)

    End Sub

    ''' <summary>
    ''' Writes a single-value block for the RPPS budget reserve, read from vlReservaOrcamentariaRPPS
    ''' under key "98". It uses the same header, merge and border pattern as the prior-year revenue
    ''' block.
    ''' </summary>
    Public Sub sub2017_PP_ImprimeQuadroReserva(cDadosReserva As clsContainer)

        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_FINA, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        subXLSImprimeCelula("RESERVA ORÇAMENTÁRIA DO RPPS", glfLinhaXLS, 1, "E", glfFonteXLS, 0, , 0, COR_BRANCO, , 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        subXLSImprimeCelula("PREVISÃO ORÇAMENTÁRIA", glfLinhaXLS, 10, "C", glfFonteXLS, 0, , 0, COR_BRANCO, , 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_infericor_espessa, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("VALOR", glfLinhaXLS, 1, "E", glfFonteXLS, 0, , 0, 0, "", 0, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
        glfVlCalculo = funRetornaValorCalculado(cDadosReserva, "vlReservaOrcamentariaRPPS", "98")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, 0, , 0, , , glfMascaraXLS, , False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13)
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDA_infericor_espessa, -4138, 0, XL_NENHUMA_BORDAINTERNA)
        ' The inner grid again starts one row up at the header. The two-row skip that follows
        ' leaves a blank separator row.
        subXLSPoeBordas(glfLinhaXLS - 1, 9, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_NENHUMA_BORDAINTERNA, 0, 0, XL_BORDA_interna_fina, -4138, 0)
        subXLSPulaLinha(2, glfLinhaXLS)

    End Sub

End Class
