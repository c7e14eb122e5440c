' Writes the pension block of this spreadsheet report, covering the previdenciário plan and then
' the financeiro plan. It first runs a separate clsSICONFI_RREO_ANEXO04 report for the same period
' (glfDtMesInicial to glfDtMesFinal), limited to the units from funRetornaUGsRPPS. It then sums
' selected totalization lines from that report's revenue and expense containers and derives one
' result figure per plan. Finally it writes the rows through the subXLS/supXLS helpers, which all
' use the shared row cursor locLinXLS that subXLSPulaLinha moves down one row at a time. Every
' amount is divided by locMilhares and formatted with locMascara, so both of these must be set
' before the call.
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO14

    ''' <summary>
    ''' Computes both plans' totals first, then prints two sections of the same shape: a header row,
    ''' revenue, committed, liquidated, paid (2022 onward only) and result. Every path reaches the
    ''' final Return, so the function always returns -1.
    ''' </summary>
    Private Function funRegimePrevidencia2020() As Short

        ' Declared as Decimal despite the prefix; it holds the summed revenue amount of the
        ' previdenciário plan, and the PF variable below holds the financeiro plan's.
        Dim bolRegimePrevidencia As Decimal
        Dim bolRegimePrevidenciaPF As Decimal

        ' These Decimals start at zero. In the pre-2021 branch the two paid totals are never
        ' assigned and stay zero, but they are printed only from 2022, so that zero never reaches
        ' the sheet.
        Dim vlTotalookupDespesasEmpenhadas As Decimal
        Dim vlTotalookupDespesasLiquidadas As Decimal
        Dim vlTotalookupDespesasPagas As Decimal

        Dim vlTotalookupDespesasEmpenhadasPF As Decimal
        Dim vlTotalookupDespesasLiquidadasPF As Decimal
        Dim vlTotalookupDespesasPagasPF As Decimal

        ' A fresh report object is used only as a data source. GerarRelatorio must run before any
        ' SumWhere below, because it fills the Receitas, ReceitasPF, Despesas and DespesasPF
        ' containers that those sums read.
        Dim RelSICONFI As New clsSICONFI_RREO_ANEXO04

        ' Passes the current period and the unit list from funRetornaUGsRPPS. Every container
        ' argument is a new empty clsContainer and the trailing arguments are Nothing or an empty
        ' string, so only the four containers read afterwards matter here.
        Call RelSICONFI.GerarRelatorio(537, 9999, glfDtMesInicial, glfDtMesFinal, True, funRetornaUGsRPPS, _
                                       0, "", False, _
                                       New SULibrary.clsContainer, New SULibrary.clsContainer, New SULibrary.clsContainer, _
                                       New SULibrary.clsContainer, New SULibrary.clsContainer, New SULibrary.clsContainer, _
                                       New SULibrary.clsContainer, New SULibrary.clsContainer, New SULibrary.clsContainer, _
                                       New SULibrary.clsContainer, New SULibrary.clsContainer, New SULibrary.clsContainer, _
                                       New SULibrary.clsContainer, New SULibrary.clsContainer, _
                                       Nothing, Nothing, Nothing, Nothing, Nothing, "")

        ' From 2021 the line numbers come from the LinhasTotalizacaoAnexo4_2021 enum. GetHashCode
        ' turns each enum member into the number placed in the "nrLinha = N" filter, and SumWhere
        ' adds the named column over the rows that match.
        If glbExercicio >= 2021 Then

            bolRegimePrevidencia = RelSICONFI.Receitas.SumWhere("vlReceitaArrecadadaLiquidaTotal", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4_2021.TotalReceitasPlanoPrevidenciario.GetHashCode))
            ' In this branch the financeiro revenue is summed from ReceitasPF, whereas the
            ' previdenciário revenue above comes from Receitas.
            bolRegimePrevidenciaPF = RelSICONFI.ReceitasPF.SumWhere("vlReceitaArrecadadaLiquidaTotal", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4_2021.TotalReceitasPlanoFinanceiro.GetHashCode))

            ' The previdenciário plan's expense total line is read three times, once each for the
            ' empenhado, liquidado and pago columns.
            vlTotalookupDespesasEmpenhadas = RelSICONFI.Despesas.SumWhere("vlDespesasEmpenhadasAtual", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4_2021.TotalDespesasPlanoPrevidenciario.GetHashCode))
            vlTotalookupDespesasLiquidadas = RelSICONFI.Despesas.SumWhere("vlDespesasLiquidadasAtual", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4_2021.TotalDespesasPlanoPrevidenciario.GetHashCode))
            vlTotalookupDespesasPagas = RelSICONFI.Despesas.SumWhere("vlDespesasPagas", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4_2021.TotalDespesasPlanoPrevidenciario.GetHashCode))

            vlTotalookupDespesasEmpenhadasPF = RelSICONFI.DespesasPF.SumWhere("vlDespesasEmpenhadasAtual", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4_2021.TotalDespesasPlanoFinanceiro.GetHashCode))
            vlTotalookupDespesasLiquidadasPF = RelSICONFI.DespesasPF.SumWhere("vlDespesasLiquidadasAtual", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4_2021.TotalDespesasPlanoFinanceiro.GetHashCode))
            vlTotalookupDespesasPagasPF = RelSICONFI.DespesasPF.SumWhere("vlDespesasPagas", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4_2021.TotalDespesasPlanoFinanceiro.GetHashCode))

        Else

            ' Before 2021 the older LinhasTotalizacaoAnexo4 enum supplies the line numbers. Both
            ' revenue totals are summed from Receitas here, and no paid totals are read.
            bolRegimePrevidencia = RelSICONFI.Receitas.SumWhere("vlReceitaArrecadadaLiquidaTotal", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4.TotalReceitasPlanoPrevidenciario.GetHashCode))
            bolRegimePrevidenciaPF = RelSICONFI.Receitas.SumWhere("vlReceitaArrecadadaLiquidaTotal", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4.TotalReceitasPlanoFinanceiro.GetHashCode))

            vlTotalookupDespesasEmpenhadas = RelSICONFI.Despesas.SumWhere("vlDespesasEmpenhadasAtual", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4.TotalDespesasPlanoPrevidenciario.GetHashCode))
            vlTotalookupDespesasLiquidadas = RelSICONFI.Despesas.SumWhere("vlDespesasLiquidadasAtual", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4.TotalDespesasPlanoPrevidenciario.GetHashCode))
            vlTotalookupDespesasEmpenhadasPF = RelSICONFI.DespesasPF.SumWhere("vlDespesasEmpenhadasAtual", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4.TotalDespesasPlanoFinanceiro.GetHashCode))
            vlTotalookupDespesasLiquidadasPF = RelSICONFI.DespesasPF.SumWhere("vlDespesasLiquidadasAtual", String.Format("nrLinha = {0}", ConstantesSICONFI_RREO_ANEXO04.LinhasTotalizacaoAnexo4.TotalDespesasPlanoFinanceiro.GetHashCode))

        End If

        Dim vlRegimePrevidencia As Decimal
        Dim vlRegimePrevidenciaPF As Decimal

        ' Month 12 subtracts committed (empenhadas) expenses; any other final month subtracts
        ' liquidated ones. For example, with revenue 1,000,000, committed 900,000 and liquidated
        ' 850,000, December gives 100,000 and October gives 150,000.
        If glfDtMesFinal = 12 Then

            vlRegimePrevidencia = bolRegimePrevidencia - vlTotalookupDespesasEmpenhadas
            vlRegimePrevidenciaPF = bolRegimePrevidenciaPF - vlTotalookupDespesasEmpenhadasPF

        Else

            vlRegimePrevidencia = bolRegimePrevidencia - vlTotalookupDespesasLiquidadas
            vlRegimePrevidenciaPF = bolRegimePrevidenciaPF - vlTotalookupDespesasLiquidadasPF

        End If

        ' Puts a medium outer border on columns 1 to 7 of the current row before moving down, so
        ' the block starts with a heavier line.
        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlBordaMedia, -4138, 0, XL_BORDAINTERNA.xlBordaNenhuma, 0, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        ' Title row layout: the text sits in column 1 with columns 1 to 3 merged, and the period
        ' caption sits in column 6 with columns 4 to 7 merged. Every later row keeps this two-part
        ' layout.
        Call subXLSImprimeCelula("RECEITAS E DESPESAS DO REGIME PRÓPRIO DE PREVIDÊNCIA DOS SERVIDORES", locLinXLS, 1, "C", 8, , , , enuIndiceCores.xlAutomatica)

        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

        Call subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8, , , , enuIndiceCores.xlAutomatica)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlBordaFina, -4138, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        ' From 2022 the section heading uses the fund wording; earlier years use the older regime
        ' wording. Both versions pass the same row code "250" as the last argument.
        If glbExercicio >= 2022 Then
            Call subXLSImprimeCelula("Fundo em Capitalização (PLANO PREVIDENCIÁRIO)", locLinXLS, 1, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "250")

        Else
            Call subXLSImprimeCelula("Regime Próprio de Previdência Social dos Servidores - PLANO PREVIDENCIÁRIO", locLinXLS, 1, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "250")
        End If

        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        ' Section header rows start their border at column 1, while the detail rows below start at
        ' column 2 so that the labels look indented.
        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        ' Each detail row repeats one pattern: label in column 2 with columns 2 to 3 merged, then
        ' the amount divided by locMilhares in column 6 with columns 4 to 7 merged, then borders,
        ' then the next row.
        Call subXLSImprimeCelula("Receitas Previdenciárias Realizadas", locLinXLS, 2, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "251")

        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

        Call subXLSImprimeCelula(bolRegimePrevidencia / locMilhares, locLinXLS, 6, "D", 8, , , , enuIndiceCores.xlCorSemCor, , XL_FORMATO.FORMATO_CUSTOMIZADO, locMascara)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        Call subXLSImprimeCelula("Despesas Previdenciárias Empenhadas", locLinXLS, 2, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "255")

        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

        Call subXLSImprimeCelula(vlTotalookupDespesasEmpenhadas / locMilhares, locLinXLS, 6, "D", 8, , , , enuIndiceCores.xlCorSemCor, , XL_FORMATO.FORMATO_CUSTOMIZADO, locMascara)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        ' The border starts at column 3 when the final month is 12 and at column 2 otherwise. The
        ' IIf is evaluated separately on each expense row, so every expense row follows the same
        ' rule.
        Call supXLSPoeBordas(locLinXLS, IIf(glfDtMesFinal = 12, 3, 2), locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        Call subXLSImprimeCelula("Despesas Previdenciárias Liquidadas", locLinXLS, 2, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "252")

        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

        Call subXLSImprimeCelula(vlTotalookupDespesasLiquidadas / locMilhares, locLinXLS, 6, "D", 8, , , , enuIndiceCores.xlCorSemCor, , XL_FORMATO.FORMATO_CUSTOMIZADO, locMascara)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        Call supXLSPoeBordas(locLinXLS, IIf(glfDtMesFinal = 12, 3, 2), locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        ' The paid row appears only from 2022, so the row count per section depends on the year:
        ' seven rows from 2022 and six before. The value comes from the 2021-onward branch, which
        ' always runs for these years.
        If glbExercicio >= 2022 Then
            Call subXLSImprimeCelula("Despesas Previdenciárias Pagas", locLinXLS, 2, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "254")

            Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

            Call subXLSImprimeCelula(vlTotalookupDespesasPagas / locMilhares, locLinXLS, 6, "D", 8, , , , enuIndiceCores.xlCorSemCor, , XL_FORMATO.FORMATO_CUSTOMIZADO, locMascara)

            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            Call supXLSPoeBordas(locLinXLS, IIf(glfDtMesFinal = 12, 3, 2), locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

            Call subXLSPulaLinha(1, locLinXLS)
        End If
        ' Prints the result chosen above by final month, whether revenue minus committed or
        ' revenue minus liquidated, not a sum of the rows printed above it.
        Call subXLSImprimeCelula("Resultado Previdenciário", locLinXLS, 2, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "253")

        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

        Call subXLSImprimeCelula(vlRegimePrevidencia / locMilhares, locLinXLS, 6, "D", 8, , , , enuIndiceCores.xlCorSemCor, , XL_FORMATO.FORMATO_CUSTOMIZADO, locMascara)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        ' The financeiro section mirrors the previdenciário one using the PF totals, with row
        ' codes "260" to "265" in place of "250" to "255".
        Call subXLSPulaLinha(1, locLinXLS)
        If glbExercicio >= 2022 Then
            Call subXLSImprimeCelula("Fundo em Repartição (PLANO FINANCEIRO)", locLinXLS, 1, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "260")
        Else
            Call subXLSImprimeCelula("Regime Próprio de Previdência Social dos Servidores - PLANO FINANCEIRO", locLinXLS, 1, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "260")
        End If


        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        ' The financeiro revenue printed here is whichever source the year branch used: ReceitasPF
        ' from 2021, Receitas before.
        Call subXLSImprimeCelula("Receitas Previdenciárias Realizadas", locLinXLS, 2, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "261")

        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

        Call subXLSImprimeCelula(bolRegimePrevidenciaPF / locMilhares, locLinXLS, 6, "D", 8, , , , enuIndiceCores.xlCorSemCor, , XL_FORMATO.FORMATO_CUSTOMIZADO, locMascara)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        Call subXLSImprimeCelula("Despesas Previdenciárias Empenhadas", locLinXLS, 2, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "265")

        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

        Call subXLSImprimeCelula(vlTotalookupDespesasEmpenhadasPF / locMilhares, locLinXLS, 6, "D", 8, , , , enuIndiceCores.xlCorSemCor, , XL_FORMATO.FORMATO_CUSTOMIZADO, locMascara)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        ' Same December rule as in the first section: a column 3 border start for month 12, column
        ' 2 otherwise.
        Call supXLSPoeBordas(locLinXLS, IIf(glfDtMesFinal = 12, 3, 2), locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        Call subXLSImprimeCelula("Despesas Previdenciárias Liquidadas", locLinXLS, 2, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "262")

        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

        Call subXLSImprimeCelula(vlTotalookupDespesasLiquidadasPF / locMilhares, locLinXLS, 6, "D", 8, , , , enuIndiceCores.xlCorSemCor, , XL_FORMATO.FORMATO_CUSTOMIZADO, locMascara)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        Call supXLSPoeBordas(locLinXLS, IIf(glfDtMesFinal = 12, 3, 2), locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        ' The paid row for the financeiro plan appears only from 2022, with code "264", matching
        ' the first section.
        If glbExercicio >= 2022 Then
            Call subXLSImprimeCelula("Despesas Previdenciárias Pagas", locLinXLS, 2, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "264")

            Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

            Call subXLSImprimeCelula(vlTotalookupDespesasPagasPF / locMilhares, locLinXLS, 6, "D", 8, , , , enuIndiceCores.xlCorSemCor, , XL_FORMATO.FORMATO_CUSTOMIZADO, locMascara)

            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            Call supXLSPoeBordas(locLinXLS, IIf(glfDtMesFinal = 12, 3, 2), locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

            Call subXLSPulaLinha(1, locLinXLS)
        End If
        ' Prints the financeiro result, computed with the same December and non-December rule as
        ' the previdenciário one.
        Call subXLSImprimeCelula("Resultado Previdenciário", locLinXLS, 2, "E", 8, , , , enuIndiceCores.xlCorSemCor, , , , , , "263")

        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

        Call subXLSImprimeCelula(vlRegimePrevidenciaPF / locMilhares, locLinXLS, 6, "D", 8, , , , enuIndiceCores.xlCorSemCor, , XL_FORMATO.FORMATO_CUSTOMIZADO, locMascara)

        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

        Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.xlAutomatica, 0, 0, XL_BORDAINTERNA.xlBordaFina, -4138, 0, enuIndiceCores.xlCorSemCor, enuIndiceCores.xlCorSemCor)

        Call subXLSPulaLinha(1, locLinXLS)

        ' The final move to the next row leaves locLinXLS on the first free row after the block.
        ' The constant -1 carries no status.
        Return -1

    End Function

End Class
