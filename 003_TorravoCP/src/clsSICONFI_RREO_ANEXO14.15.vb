' Produces the actuarial projection section of an RREO Anexo 14 spreadsheet by running the Anexo
' 10 report class and copying its projection figures into the sheet. funProjecaoAtuarial builds
' the Anexo 10 container and generates that report. It then reads revenue, expense and result
' values for four horizons (the current exercise, the 10th, the 20th and the 35th) into local
' arrays indexed 1 to 4. Last, it writes header and data rows through the SULibrary Excel helpers
' at the shared row cursor locLinXLS. The glbExercicio year decides the layout: up to 2016 a
' single regime heading comes before the Plano Previdenciário rows, and from 2017 on a Plano
' Financeiro block with its own figures follows them.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT
Imports CP.Constantes.modCentralLayout
Imports CP.Constantes.modConstantesGerais
Imports MelroNex.Constantes.modEntradaDados
Imports GARMETIX.Financeira.Aplicacao.Financeiro.SICONFI.Relatorio.clsRREOAnexo14_Aplicar
Imports GARMETIX.Financeira.CP.Aplicacao.SICONFI.RREO
Imports GARMETIX.Financeira.Aplicacao.Financeiro.SICONFI.Relatorio.clsDCAAnexo06_Aplicar
Imports GARMETIX.Financeira.Aplicacao.Financeiro.SICONFI.Relatorio.clsRREOAnexo06_Aplicar
Imports GARMETIX.Financeira.Dominio.Financeiro.SICONFI.Relatorio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO14

    '----------------------------------------------------------------------------------
    ' Demais Variáveis Globais do Relatório
    '----------------------------------------------------------------------------------
    'Adicionados para o RREO Anexo 10 de Maio 2015
    '----------------------------------------------------------------------------------
    ' Função principal de geração do relatório
    '----------------------------------------------------------------------------------
    Private Function funProjecaoAtuarial() As Short

        '----------------------------------------------------------------------------------
        ' Declaração de variáveis
        '----------------------------------------------------------------------------------
        Dim locAArrayReceitasPrevi(4) As Decimal
        ' Each array is declared with upper bound 4, so it holds indices 0 to 4. Only indices 1 to
        ' 4 are used, mapping to the current, 10th, 20th and 35th exercise columns, which are
        ' sheet columns 4 to 7. Index 0 keeps its default of zero.
        Dim locAArrayDespesasPrevi(4) As Decimal
        Dim locAArrayResultadosPrevi(4) As Decimal

        ' The Fin arrays hold the Plano Financeiro figures. They are filled only when glbExercicio
        ' is 2017 or later and otherwise stay zero. Their rows are printed under the same year
        ' test, so those zeros never reach the sheet.
        Dim locAArrayReceitasPreviFin(4) As Decimal
        Dim locAArrayDespesasPreviFin(4) As Decimal
        Dim locAArrayResultadosPreviFin(4) As Decimal

        ' A new Anexo 10 report object is the source of every figure in this function, and its
        ' projection accessors are read only after GerarRelatorio has run on it below.
        Dim locRREO As New clsSICONFI_RREO_ANEXO10

        ' Decimal arrays already start at zero when declared, so every slot is zero before the
        ' report fills it, whatever these assignments set.
        locAArrayReceitasPrevi(1) = 0
        locAArrayReceitasPrevi(2) = 0
        locAArrayReceitasPrevi(3) = 0
        locAArrayReceitasPrevi(4) = 0
        locAArrayDespesasPrevi(1) = 0
        locAArrayDespesasPrevi(2) = 0
        locAArrayDespesasPrevi(3) = 0
        locAArrayDespesasPrevi(4) = 0
        locAArrayResultadosPrevi(1) = 0
        locAArrayResultadosPrevi(2) = 0
        locAArrayResultadosPrevi(3) = 0
        locAArrayResultadosPreviFin(4) = 0

        locAArrayReceitasPreviFin(1) = 0
        locAArrayReceitasPreviFin(2) = 0
        locAArrayReceitasPreviFin(3) = 0
        locAArrayReceitasPreviFin(4) = 0
        locAArrayDespesasPreviFin(1) = 0
        locAArrayDespesasPreviFin(2) = 0
        locAArrayDespesasPreviFin(3) = 0
        locAArrayDespesasPreviFin(4) = 0
        locAArrayResultadosPreviFin(1) = 0
        locAArrayResultadosPreviFin(2) = 0
        locAArrayResultadosPreviFin(3) = 0
        locAArrayResultadosPreviFin(4) = 0

        ' Zero is the value returned when the report has been cancelled, because control then
        ' falls straight through to End Function.
        funProjecaoAtuarial = 0

        ' When the global cancel flag is set, nothing is generated or read and no row is written,
        ' so this function leaves locLinXLS untouched.
        If Not modSUPRINT.glbRelatorioCancelado Then

            subMontaContainer_RREO_Anexo10()
            ' The container is assembled first, then the report is generated, and only after both
            ' are the projection accessors below read.
            locRREO.GerarRelatorio(587, 0, False, clsRREOAnexo10_ProjecaoAtuarial)

            ' Slot 1 takes the current-exercise projection. The Resultados values are stored here,
            ' but the printed result rows recompute revenue minus expense instead of reading them.
            locAArrayReceitasPrevi(1) = locRREO.ObterArrayProjAtuarialRPPSExercicio.VlrReceitasPrevi
            locAArrayDespesasPrevi(1) = locRREO.ObterArrayProjAtuarialRPPSExercicio.VlrDespesasPrevi
            locAArrayResultadosPrevi(1) = locRREO.ObterArrayProjAtuarialRPPSExercicio.VlrResultadosPrevi

            locAArrayReceitasPrevi(2) = locRREO.ObterArrayProjAtuarialRPPS10Exercicio.VlrReceitasPrevi
            locAArrayDespesasPrevi(2) = locRREO.ObterArrayProjAtuarialRPPS10Exercicio.VlrDespesasPrevi
            locAArrayResultadosPrevi(2) = locRREO.ObterArrayProjAtuarialRPPS10Exercicio.VlrResultadosPrevi

            locAArrayReceitasPrevi(3) = locRREO.ObterArrayProjAtuarialRPPS20Exercicio.VlrReceitasPrevi
            locAArrayDespesasPrevi(3) = locRREO.ObterArrayProjAtuarialRPPS20Exercicio.VlrDespesasPrevi
            locAArrayResultadosPrevi(3) = locRREO.ObterArrayProjAtuarialRPPS20Exercicio.VlrResultadosPrevi

            locAArrayReceitasPrevi(4) = locRREO.ObterArrayProjAtuarialRPPS35Exercicio.VlrReceitasPrevi
            locAArrayDespesasPrevi(4) = locRREO.ObterArrayProjAtuarialRPPS35Exercicio.VlrDespesasPrevi
            locAArrayResultadosPrevi(4) = locRREO.ObterArrayProjAtuarialRPPS35Exercicio.VlrResultadosPrevi

            ' From 2017 on, the same four horizons are also read for the financial plan, through
            ' the accessors and fields with the Fin suffix.
            If glbExercicio >= 2017 Then
                locAArrayReceitasPreviFin(1) = locRREO.ObterArrayProjAtuarialRPPSExercicioFin.VlrReceitasPreviFin
                locAArrayDespesasPreviFin(1) = locRREO.ObterArrayProjAtuarialRPPSExercicioFin.VlrDespesasPreviFin
                locAArrayResultadosPreviFin(1) = locRREO.ObterArrayProjAtuarialRPPSExercicioFin.VlrResultadosPreviFin

                locAArrayReceitasPreviFin(2) = locRREO.ObterArrayProjAtuarialRPPS10ExercicioFin.VlrReceitasPreviFin
                locAArrayDespesasPreviFin(2) = locRREO.ObterArrayProjAtuarialRPPS10ExercicioFin.VlrDespesasPreviFin
                locAArrayResultadosPreviFin(2) = locRREO.ObterArrayProjAtuarialRPPS10ExercicioFin.VlrResultadosPreviFin

                locAArrayReceitasPreviFin(3) = locRREO.ObterArrayProjAtuarialRPPS20ExercicioFin.VlrReceitasPreviFin
                locAArrayDespesasPreviFin(3) = locRREO.ObterArrayProjAtuarialRPPS20ExercicioFin.VlrDespesasPreviFin
                locAArrayResultadosPreviFin(3) = locRREO.ObterArrayProjAtuarialRPPS20ExercicioFin.VlrResultadosPreviFin

                locAArrayReceitasPreviFin(4) = locRREO.ObterArrayProjAtuarialRPPS35ExercicioFin.VlrReceitasPreviFin
                locAArrayDespesasPreviFin(4) = locRREO.ObterArrayProjAtuarialRPPS35ExercicioFin.VlrDespesasPreviFin
                locAArrayResultadosPreviFin(4) = locRREO.ObterArrayProjAtuarialRPPS35ExercicioFin.VlrResultadosPreviFin
            End If

            '---------------------------------------------------------------------------------------
            ' Imprimindo o cabeçalho
            '---------------------------------------------------------------------------------------
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138, 0, 0, 0, 0, 0, 0)

            ' In the header row the title is merged over columns 1 to 3, and the four horizon
            ' captions fill columns 4 to 7 in the same order as array slots 1 to 4.
            Call subXLSPulaLinha(1, locLinXLS)
            Call subXLSImprimeCelula("PROJEÇÃO ATUARIAL DOS REGIMES DE PREVIDÊNCIA", locLinXLS, 1, "C", 8, 0, "", 0, 15, "", 0, "", False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
            Call subXLSImprimeCelula("Exercício", locLinXLS, 4, "C", 8, 0, "", 0, 15, "", 0, "", False, 0, "")
            Call subXLSImprimeCelula("10º Exercício", locLinXLS, 5, "C", 8, 0, "", 0, 15, "", 0, "", False, 0, "")
            Call subXLSImprimeCelula("20º Exercício", locLinXLS, 6, "C", 8, 0, "", 0, 15, "", 0, "", False, 0, "")
            Call subXLSImprimeCelula("35º Exercício", locLinXLS, 7, "C", 8, 0, "", 0, 15, "", 0, "", False, 0, "")
            ' Borders are drawn again across columns 1 to 7 after the captions are in place, and
            ' then the cursor moves to the first body row.
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138, 0, 1, -4138, 0, 0, 0)
            Call subXLSPulaLinha(1, locLinXLS)

            ' Up to 2016 an extra heading row for the single regime is printed before the plan
            ' rows. This test and the 2017 test further down are complementary, so each year gets
            ' exactly one of the two: this heading or the Plano Financeiro block.
            If glbExercicio <= 2016 Then

                Call subXLSImprimeCelula("Regime Próprio de Previdência Social dos Servidores Públicos", locLinXLS, 1, "E", 8, 1, "", 0, 0, "", 0, "", False, 0, "")
                Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
                supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
                Call subXLSPulaLinha(1, locLinXLS)
            End If
            ' The plan label stands alone in column 1, while the borders on this row cover only
            ' columns 3 to 7.
            Call subXLSImprimeCelula("Plano Previdenciário", locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
            ' Every row ends by advancing locLinXLS with subXLSPulaLinha, so the order of these
            ' calls is the order of the rows in the sheet.
            Call subXLSPulaLinha(1, locLinXLS)

            ' Each data row puts its label in column 2, merged through column 3. Its last string
            ' argument carries a row code that rises by ten per row, from 600 here to 650 in the
            ' financial block.
            Call subXLSImprimeCelula("Receitas Previdenciárias", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "600")
            Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            ' Values are divided by locMilhares and formatted with locMascara before printing. For
            ' example, with a divisor of 1000, a revenue of 2,500,000 shows as 2500.
            Call subXLSImprimeCelula(locAArrayReceitasPrevi(1) / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSImprimeCelula(locAArrayReceitasPrevi(2) / locMilhares, locLinXLS, 5, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSImprimeCelula(locAArrayReceitasPrevi(3) / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSImprimeCelula(locAArrayReceitasPrevi(4) / locMilhares, locLinXLS, 7, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
            Call subXLSPulaLinha(1, locLinXLS)

            ' The expense row uses the same column layout as the revenue row, so column 4 always
            ' lines up with slot 1 of its array and column 7 with slot 4.
            Call subXLSImprimeCelula("Despesas Previdenciárias", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "610")
            Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            Call subXLSImprimeCelula(locAArrayDespesasPrevi(1) / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSImprimeCelula(locAArrayDespesasPrevi(2) / locMilhares, locLinXLS, 5, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSImprimeCelula(locAArrayDespesasPrevi(3) / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSImprimeCelula(locAArrayDespesasPrevi(4) / locMilhares, locLinXLS, 7, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
            Call subXLSPulaLinha(1, locLinXLS)

            Call subXLSImprimeCelula("Resultado Previdenciário", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "620")
            Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            ' The result is recomputed for each column as revenue minus expense, then scaled. For
            ' example, revenue 1,500,000 and expense 1,800,000 with a divisor of 1000 give -300, a
            ' deficit.
            Call subXLSImprimeCelula((locAArrayReceitasPrevi(1) - locAArrayDespesasPrevi(1)) / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSImprimeCelula((locAArrayReceitasPrevi(2) - locAArrayDespesasPrevi(2)) / locMilhares, locLinXLS, 5, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSImprimeCelula((locAArrayReceitasPrevi(3) - locAArrayDespesasPrevi(3)) / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSImprimeCelula((locAArrayReceitasPrevi(4) - locAArrayDespesasPrevi(4)) / locMilhares, locLinXLS, 7, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
            Call subXLSPulaLinha(1, locLinXLS)
            ' The financial plan block repeats the label row and the three data rows, using the
            ' Fin arrays and codes 630 to 650. For years up to 2016 it is skipped entirely.
            If glbExercicio >= 2017 Then
                Call subXLSImprimeCelula("Plano Financeiro", locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
                supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
                Call subXLSPulaLinha(1, locLinXLS)

                ' The revenue row here reads locAArrayReceitasPreviFin, so its figures come only
                ' from the Fin accessors filled under the same year condition.
                Call subXLSImprimeCelula("Receitas Previdenciárias", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "630")
                Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
                Call subXLSImprimeCelula(locAArrayReceitasPreviFin(1) / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSImprimeCelula(locAArrayReceitasPreviFin(2) / locMilhares, locLinXLS, 5, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSImprimeCelula(locAArrayReceitasPreviFin(3) / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSImprimeCelula(locAArrayReceitasPreviFin(4) / locMilhares, locLinXLS, 7, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
                Call subXLSPulaLinha(1, locLinXLS)

                Call subXLSImprimeCelula("Despesas Previdenciárias", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "640")
                Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
                Call subXLSImprimeCelula(locAArrayDespesasPreviFin(1) / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSImprimeCelula(locAArrayDespesasPreviFin(2) / locMilhares, locLinXLS, 5, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSImprimeCelula(locAArrayDespesasPreviFin(3) / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSImprimeCelula(locAArrayDespesasPreviFin(4) / locMilhares, locLinXLS, 7, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
                Call subXLSPulaLinha(1, locLinXLS)

                Call subXLSImprimeCelula("Resultado Previdenciário", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "650")
                Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
                ' This result is derived the same way as the previdenciário one, from the Fin
                ' revenue and expense of each horizon. For example, equal revenue and expense of
                ' 900,000 print as 0.
                Call subXLSImprimeCelula((locAArrayReceitasPreviFin(1) - locAArrayDespesasPreviFin(1)) / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSImprimeCelula((locAArrayReceitasPreviFin(2) - locAArrayDespesasPreviFin(2)) / locMilhares, locLinXLS, 5, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSImprimeCelula((locAArrayReceitasPreviFin(3) - locAArrayDespesasPreviFin(3)) / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSImprimeCelula((locAArrayReceitasPreviFin(4) - locAArrayDespesasPreviFin(4)) / locMilhares, locLinXLS, 7, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
                Call subXLSPulaLinha(1, locLinXLS)
            End If

            ' Returning -1 marks that the section was printed, which lets a caller tell it apart
            ' from the zero returned on cancellation.
            Return -1
        End If
    End Function

End Class
