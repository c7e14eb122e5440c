' Builds the "Balanço Orçamentário" block of a report worksheet: the revenue rows first, then the
' expense rows. It creates a clsSICONFI_RREO_ANEXO01 object and calls one of its generation
' methods, chosen by exercise year. It then reads that object's totals through its Obter getters
' and writes one row per figure through the subXLS helpers. The worksheet position lives in the
' class field locLinXLS, and each row is finished by subXLSPulaLinha. Two class-level settings
' control the layout: glbExercicio and the year of glbDtMovimento. Before 2015 there are two value
' columns ("No bimestre" in 4–5, "Até o bimestre" in 6–7); from 2015 on, one merged column runs
' from 4 to 7. Before 2008, labels start in column 1; from 2008 on they are indented to column 2.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUEXCEL
Imports SUT = SULibrary.modSUPRINT
Imports SULibrary.modSUConstantes
Imports SUD = SULibrary.modSU
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais


Imports CP = Torravo.CP
Imports Microsoft.VisualBasic.DateAndTime


Partial Public Class clsSICONFI_RREO_ANEXO14

    ''' <summary>
    ''' Returns 0 if SUT.glbRelatorioCancelado is set once the Anexo 01 figures have been gathered,
    ''' and -1 once every row has been written. Class fields locLinXLS, locMilhares, locMascara,
    ''' locvlTotalPrevisto, locVlTotalSuperavit and locVlTotalSuperavitInicial are read or changed
    ''' here. They must be set before the call, and locLinXLS ends up on the line after the last
    ''' row.
    ''' </summary>
    Private Function funBalancoOrcamentario() As Short

        ' A fresh instance on each call. Every Obter getter below is read after the matching
        ' GerarRelatorio call on this same object, so the totals come from the period
        ' glfDtMesInicial..glfDtMesFinal given to that call.
        Dim objSICONFI_RREO_ANEXO01 As New clsSICONFI_RREO_ANEXO01

        Dim vlDeficitAno As Decimal = 0 'Valor de Déficit acumulado no ano
        Dim vlSuperavitAno As Decimal = 0 'Valor de Superávit acumulado no ano
        ' These five containers are passed only to GerarRelatorio2018. Nothing later in this
        ' method reads them.
        Dim objClit As New SULibrary.clsContainer
        Dim objDesp As New SULibrary.clsContainer
        Dim objEmpenho As New SULibrary.clsContainer
        Dim objClsContainer As New SULibrary.clsContainer
        Dim objLiquido As New SULibrary.clsContainer

        Dim vlPrevisaoInicialReceita As Decimal = 0
        Dim vlPrevisaoAtualizadaReceita As Decimal = 0
        Dim vlReceitasRealizadasNoBimestre As Decimal = 0
        Dim vlReceitasRealizadasAteBimestre As Decimal = 0
        ' Has no initializer, but a Decimal local starts at 0 in VB, so it reads as zero if a
        ' branch never sets it.
        Dim vlSaldoExercicioAnteriorAteBimestre As Decimal

        Dim vlRecAdicInicialCalculado As Decimal = 0
        ' Set as Dotação Atualizada minus Dotação Inicial in both branches. It is printed only on
        ' the "Créditos Adicionais" row, which exists only before 2020.
        Dim vlCreditosAdicionaisCalculado As Decimal
        Dim vlRecAdicAtualizadaCalculado As Decimal = 0

        ' These class-level totals are cleared first so figures from an earlier call cannot leak
        ' into this one. Each is then filled either by the routine on the next call or by the
        ' Anexo 01 getters.
        locTotalEmpenhadoBim = 0
        locTotalEmpenhadoAno = 0
        locTotalLiquidadoBim = 0
        locTotalLiquidadoAno = 0
        locVlCalculo = 0
        locTotalNaoProcessado = 0
        locTotalPagoAno = 0

        ' The default result of 0 stands if the run is cancelled, because -1 is set only at the
        ' very end of the printing branch.
        funBalancoOrcamentario = 0

        ' Runs before the Anexo 01 figures are gathered. locTotalNaoProcessado is not set again in
        ' this method, so whatever it holds after this call is what the December rows "Despesas
        ' Executadas" and "Inscritas em Restos a Pagar Não Processados" print.
        Call subCalculaTotalNaoProcessado()

        '**********************************************
        Dim vlTotalNaoProcessadoResto As Decimal = 0
        ' Passed to subCalculaSaldoExerciciosAnteriores only in the 2015–2017 path. Of these, only
        ' vlTotalNaoProcessadoBase is read afterwards, when it is added to locVlTotalSuperavit.
        Dim vlTotalNaoProcessadoCancela As Decimal = 0
        Dim vlTotalNaoProcessadoBase As Decimal = 0


        'CALCULA O BALANÇO ORÇAMENTÁRIO DE RECEITAS:
        If glbExercicio >= 2018 Then


            ' From exercise 2018 on, the newer generator is used and receives the five containers.
            ' The older one, in the Else branch, gets Nothing in those positions. Both branches
            ' then read the same set of getters.
            Call objSICONFI_RREO_ANEXO01.GerarRelatorio2018(9999, _
                                                        glfDtMesInicial, _
                                                        glfDtMesFinal, "", _
                                                        glfCdRelatorio, _
                                                        glbTipoInstituicao, _
                                                        objClit, objDesp, objEmpenho, objClsContainer, objLiquido)

            vlPrevisaoInicialReceita = objSICONFI_RREO_ANEXO01.ObterValorTotalPrevisaoInicialReceita
            vlPrevisaoAtualizadaReceita = objSICONFI_RREO_ANEXO01.ObterValorTotalPrevisaoAtualizadaReceita
            vlReceitasRealizadasNoBimestre = objSICONFI_RREO_ANEXO01.ObterValorTotalReceitasRealizadasNoBimestre
            vlReceitasRealizadasAteBimestre = objSICONFI_RREO_ANEXO01.ObterValorTotalReceitasRealizadasAteBimestre

            ' Deficit and superavit come straight from Anexo 01 and are not recalculated here.
            ' Each is printed later only when it is greater than zero.
            vlDeficitAno = objSICONFI_RREO_ANEXO01.ObterValorDeficit
            vlSaldoExercicioAnteriorAteBimestre = objSICONFI_RREO_ANEXO01.ObterValorSaldoExercicioAnteriorAteBimestre
            vlSuperavitAno = objSICONFI_RREO_ANEXO01.ObterValorSuperavit

            ' Expense totals go into class fields rather than locals. That leaves them readable by
            ' other members of the partial class after this method returns.
            locTotalEmpenhadoBim = objSICONFI_RREO_ANEXO01.ObterValorTotalDespesasEmpenhadasNoBimestre
            locTotalEmpenhadoAno = objSICONFI_RREO_ANEXO01.ObterValorTotalDespesasEmpenhadasAteBimestre
            locTotalLiquidadoBim = objSICONFI_RREO_ANEXO01.ObterValorTotalDespesasLiquidadasNoBimestre
            locTotalLiquidadoAno = objSICONFI_RREO_ANEXO01.ObterValorTotalDespesasLiquidadasAteBimestre
            locTotalPagoAno = objSICONFI_RREO_ANEXO01.ObterValorTotalDespesasPagasAteBimestre


            vlRecAdicInicialCalculado = objSICONFI_RREO_ANEXO01.ObterValorTotalDotacaoInicial
            vlRecAdicAtualizadaCalculado = objSICONFI_RREO_ANEXO01.ObterValorTotalDotacaoAtualizada

            ' Example: Dotação Atualizada 1,250,000 minus Dotação Inicial 1,000,000 gives Créditos
            ' Adicionais of 250,000. A reduction in the allocation makes this negative, and it is
            ' printed as is.
            vlCreditosAdicionaisCalculado = vlRecAdicAtualizadaCalculado - vlRecAdicInicialCalculado

        Else

            ' Generator for exercises before 2018. The container arguments are Nothing, and the
            ' flags and numbers are passed as literals.
            Call objSICONFI_RREO_ANEXO01.GerarRelatorio(9999, glfDtMesInicial, glfDtMesFinal, "", 0, False, glfCdRelatorio, False, glbTipoInstituicao, Nothing, Nothing, Nothing, Nothing, False)

            vlPrevisaoInicialReceita = objSICONFI_RREO_ANEXO01.ObterValorTotalPrevisaoInicialReceita
            vlPrevisaoAtualizadaReceita = objSICONFI_RREO_ANEXO01.ObterValorTotalPrevisaoAtualizadaReceita
            vlReceitasRealizadasNoBimestre = objSICONFI_RREO_ANEXO01.ObterValorTotalReceitasRealizadasNoBimestre
            vlReceitasRealizadasAteBimestre = objSICONFI_RREO_ANEXO01.ObterValorTotalReceitasRealizadasAteBimestre

            vlDeficitAno = objSICONFI_RREO_ANEXO01.ObterValorDeficit
            vlSaldoExercicioAnteriorAteBimestre = objSICONFI_RREO_ANEXO01.ObterValorSaldoExercicioAnteriorAteBimestre
            vlSuperavitAno = objSICONFI_RREO_ANEXO01.ObterValorSuperavit

            locTotalEmpenhadoBim = objSICONFI_RREO_ANEXO01.ObterValorTotalDespesasEmpenhadasNoBimestre
            locTotalEmpenhadoAno = objSICONFI_RREO_ANEXO01.ObterValorTotalDespesasEmpenhadasAteBimestre
            locTotalLiquidadoBim = objSICONFI_RREO_ANEXO01.ObterValorTotalDespesasLiquidadasNoBimestre
            locTotalLiquidadoAno = objSICONFI_RREO_ANEXO01.ObterValorTotalDespesasLiquidadasAteBimestre
            locTotalPagoAno = objSICONFI_RREO_ANEXO01.ObterValorTotalDespesasPagasAteBimestre

            vlRecAdicInicialCalculado = objSICONFI_RREO_ANEXO01.ObterValorTotalDotacaoInicial
            vlRecAdicAtualizadaCalculado = objSICONFI_RREO_ANEXO01.ObterValorTotalDotacaoAtualizada

            vlCreditosAdicionaisCalculado = vlRecAdicAtualizadaCalculado - vlRecAdicInicialCalculado

        End If

        ' The cancel flag is checked only after the figures are gathered. When it is set, nothing
        ' is written to the worksheet, locLinXLS does not move, and the result stays 0.
        If Not SUT.glbRelatorioCancelado Then

            'CALCULA OS VALORESC DO BALANÇO:

            'TITULO
            If Year(glbDtMovimento) >= 2008 Then

                ' The single title "BALANÇO ORÇAMENTÁRIO" is used from movement year 2008 on.
                ' Before that, revenues and expenses get separate titles, and the expense title is
                ' written further down.
                Call subXLSImprimeCelula("BALANÇO ORÇAMENTÁRIO", locLinXLS, 1, "C", 8, 0, "", 0, 15)
            Else
                Call subXLSImprimeCelula("BALANÇO ORÇAMENTÁRIO - RECEITAS", locLinXLS, 1, "C", 8)
            End If
            ' The label area always spans columns 1–3 on the title row. The value headers to its
            ' right depend on the exercise year.
            Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)


            'TITULO
            If glbExercicio < 2015 Then

                ' Before 2015 there are two headers: "No bimestre" merged over columns 4–5 and
                ' "Até o bimestre" over columns 6–7.
                Call subXLSImprimeCelula("No bimestre", locLinXLS, 4, "C", 8)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                Call subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Else
                ' From 2015 on, "Até o bimestre" is the only header. It is written to column 6,
                ' but the merge covers columns 4–7, so it spans the whole value area.
                Call subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8, 0, "", 0, 15)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            End If
            ' Borders around the full header row, columns 1 to 7. The extra arguments are passed
            ' only here and on a few other title rows.
            Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138)
            Call subXLSPulaLinha(1, locLinXLS)

            If Year(glbDtMovimento) >= 2008 Then
                'RECEITAS
                Call subXLSImprimeCelula("RECEITAS", locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "10")
                ' The "RECEITAS" group row holds no values. Its value cells are still merged in
                ' the same pattern as the data rows so the grid lines up.
                Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)


                If glbExercicio < 2015 Then

                    ' Before 2015, the two value areas are merged but left empty on this header
                    ' row.
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

                Else

                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

                End If
                ' The group header gets the default border. The subXLSPulaLinha that follows moves
                ' to the first data row.
                Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7)
                Call subXLSPulaLinha(1, locLinXLS)
            End If

            'CALCULA E IMPRIME O VALOR DA PREVISÃO INICIAL:
            '*******************************************************************************************************
            If glbExercicio >= 2018 Then
                ' From 2008 on, the label goes in column 2, indented under the "RECEITAS" row;
                ' before that, it goes in column 1. From 2018 on, the shorter label "Previsão
                ' Inicial" is used.
                Call subXLSImprimeCelula("Previsão Inicial", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "20")
            Else
                Call subXLSImprimeCelula("Previsão Inicial da Receita", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "20")

            End If
            ' The label merge always ends at column 3, whichever column the label starts in.
            Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)

            If glbExercicio < 2015 Then

                ' A forecast has no per-bimester figure in this layout, so the "No bimestre" cell
                ' shows a dash.
                Call subXLSImprimeCelula("-", locLinXLS, 4, "C")
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                ' Amounts are divided by locMilhares before being written. For example, 1,500,000
                ' with locMilhares = 1000 is written as 1500. A locMilhares of zero would raise a
                ' division error on Decimal.
                Call subXLSImprimeCelula(vlPrevisaoInicialReceita / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Else
                Call subXLSImprimeCelula(vlPrevisaoInicialReceita / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            End If

            ' Each data row gets its own border from its label column to column 7.
            Call supXLSPoeBordas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)

            'CALCULA E IMPRIME O VALOR DA PREVISÃO ATUALIZADA DAS RECEITAS:
            '*******************************************************************************************************
            If glbExercicio >= 2018 Then
                ' Same layout as Previsão Inicial. Only the label changes with the exercise year:
                ' from 2018 on, it is "Previsão Atualizada".
                Call subXLSImprimeCelula("Previsão Atualizada", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "30")
            Else

                Call subXLSImprimeCelula("Previsão Atualizada da Receita", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "30")

            End If
            Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)

            If glbExercicio < 2015 Then

                ' As with the initial forecast, the "No bimestre" column shows a dash for this row
                ' before 2015.
                Call subXLSImprimeCelula("-", locLinXLS, 4, "C")
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                ' The updated forecast goes only into the "Até o bimestre" cell, or into the
                ' merged 4–7 cell from 2015 on.
                Call subXLSImprimeCelula(vlPrevisaoAtualizadaReceita / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Else
                Call subXLSImprimeCelula(vlPrevisaoAtualizadaReceita / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            End If
            Call supXLSPoeBordas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)


            'CALCULA E IMPRIME O VALOR DAS RECEITAS REALIZADAS
            '*******************************************************************************************************
            Call subXLSImprimeCelula("Receitas Realizadas", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "40")
            ' "Receitas Realizadas" is the only revenue row that has a real bimester value in the
            ' two-column layout.
            Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)

            If glbExercicio < 2015 Then

                ' The bimester total goes into columns 4–5 and the accumulated total into columns
                ' 6–7.
                Call subXLSImprimeCelula(vlReceitasRealizadasNoBimestre / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)


                Call subXLSImprimeCelula(vlReceitasRealizadasAteBimestre / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Else
                ' From 2015 on, only the accumulated figure is shown, in the merged 4–7 cell.
                Call subXLSImprimeCelula(vlReceitasRealizadasAteBimestre / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            End If

            ' Borders for the realized-revenue row, as for the rows above it.
            Call supXLSPoeBordas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)

            'CALCULA E IMPRIME O VALOR DO DEFICIT ORÇAMENTÁRIO
            '*******************************************************************************************************
            Call subXLSImprimeCelula("Déficit Orçamentário", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "50")


            ' The deficit row has no border call of its own. It is framed later by the block
            ' border written after the "Saldos" row.
            Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)

            If glbExercicio < 2015 Then
                ' Before 2015, the "No bimestre" area is merged and left blank for the deficit.
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                ' Only a positive deficit is printed. A deficit of zero or below shows as a
                ' centered dash.
                If vlDeficitAno > 0 Then
                    Call subXLSImprimeCelula(vlDeficitAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
                Else
                    Call subXLSImprimeCelula("-", locLinXLS, 6, "C")
                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
                End If
            Else
                ' From 2015 on, the same positive-only rule applies, but the value sits in the
                ' merged 4–7 cell.
                If vlDeficitAno > 0 Then
                    Call subXLSImprimeCelula(vlDeficitAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
                Else
                    Call subXLSImprimeCelula("-", locLinXLS, 6, "C")
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
                End If

            End If
            vlReceitasRealizadasAteBimestre = vlReceitasRealizadasAteBimestre + vlDeficitAno
            Call subXLSPulaLinha(1, locLinXLS)


            'CALCULA E IMPRIME O VALOR DOS SALDOS DE EXERCÍCIOS ANTERIORES
            '*******************************************************************************************************
            If Year(glbDtMovimento) >= 2008 Then
                ' The long label and row code "60" are used from 2008 on. Before 2008, the label
                ' goes in column 1 with an empty code.
                Call subXLSImprimeCelula("Saldos de Exercícios Anteriores(Utilizados para Créditos Adicionais)", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "60")

            Else
                Call subXLSImprimeCelula("Saldos de Exercícios Anteriores", locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")

            End If
            ' Merges the label area to column 3, starting at the same column the label used.
            Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)

            ' A second Anexo 01 instance, used only by the 2015–2017 path to call
            ' subCalculaSaldoExerciciosAnteriores.
            Dim objSICONFI_RREO_ANEXO01_A As New clsSICONFI_RREO_ANEXO01

            If glbExercicio < 2015 Then

                ' Before 2015, column 4 shows locvlTotalPrevisto only when the movement year is at
                ' least 2010 and the value is not zero; otherwise it shows a dash. Column 6 always
                ' shows locVlTotalSuperavit, even when it is zero or negative.
                If Year(glbDtMovimento) >= 2010 And locvlTotalPrevisto <> 0 Then
                    Call subXLSImprimeCelula(locvlTotalPrevisto / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara)

                Else

                    Call subXLSImprimeCelula("-", locLinXLS, 4, "C")


                End If
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                Call subXLSImprimeCelula(locVlTotalSuperavit / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

            Else

                ' From 2018 on, the prior-year balance comes from the Anexo 01 getter and is
                ' printed only when positive. In 2015–2017 it is worked out in the Else branch.
                If glbExercicio >= 2018 Then
                    If vlSaldoExercicioAnteriorAteBimestre > 0 Then

                        Call subXLSImprimeCelula(vlSaldoExercicioAnteriorAteBimestre / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Else
                        ' Unlike the other dash cells, this dash uses right alignment and the
                        ' number mask.
                        Call subXLSImprimeCelula("-", locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    End If
                Else
                    ' This call receives both class fields, locVlTotalSuperavitInicial and
                    ' locVlTotalSuperavit. The printed value is whatever locVlTotalSuperavit holds
                    ' after the call plus vlTotalNaoProcessadoBase.
                    Call objSICONFI_RREO_ANEXO01_A.subCalculaSaldoExerciciosAnteriores(glfDtMesInicial, glfDtMesFinal, 9999, locVlTotalSuperavitInicial, locVlTotalSuperavit, vlTotalNaoProcessadoBase, vlTotalNaoProcessadoResto, vlTotalNaoProcessadoCancela, #12/30/1899#)
                    ' Both year branches add the same amount, so 2015, 2016 and 2017 all come out
                    ' the same way.
                    If glbExercicio <= 2016 Then
                        locVlTotalSuperavit += vlTotalNaoProcessadoBase
                    Else
                        locVlTotalSuperavit += vlTotalNaoProcessadoBase

                    End If


                    ' Example: 80,000 left in locVlTotalSuperavit after the call, plus a Base of
                    ' 20,000, gives 100,000. With locMilhares = 1000 this prints as 100. A total
                    ' of zero or below prints a dash.
                    If locVlTotalSuperavit > 0 Then
                        Call subXLSImprimeCelula(locVlTotalSuperavit / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Else
                        Call subXLSImprimeCelula("-", locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)

                    End If
                End If
                ' From 2015 on, the value sits in the merged 4–7 cell, whichever of the three
                ' paths filled it.
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            End If

            If Year(glbDtMovimento) < 2008 Then
                ' Before 2008, an extra frame covers columns 1–7 of the revenue block, using the
                ' same extra style arguments as the title rows.
                Call supXLSPoeBordas(locLinXLS - 4, 1, locLinXLS, 7, 12, -4138, 0, 0, 0)
            End If
            ' locLinXLS still points at the "Saldos" row here. Four rows back is "Previsão
            ' Inicial", so this border frames all five revenue data rows, including the deficit
            ' row, which had no border of its own.
            Call supXLSPoeBordas(locLinXLS - 4, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)

            '**********************************************************************************************
            '**********************************************************************************************
            '********************************ANEXO 14 - DESPESAS********************************************
            '**********************************************************************************************
            '**********************************************************************************************



            'TITULO
            If Year(glbDtMovimento) < 2008 Then
                ' Before 2008, the expense table opens with its own title and the two bimester
                ' headers, because the revenue title was specific to revenues.
                Call subXLSImprimeCelula("BALANÇO ORÇAMENTÁRIO - DESPESAS", locLinXLS, 1, "C", 8)
                Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)


                Call subXLSImprimeCelula("No bimestre", locLinXLS, 4, "C", 8)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                Call subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

                ' The extra style arguments differ slightly from those on the revenue title
                ' border.
                Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138)
                Call subXLSPulaLinha(1, locLinXLS)
            Else

                'DESPESAS
                Call subXLSImprimeCelula("DESPESAS", locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "70")
                Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

                ' The merge pattern of this empty header row follows the exercise-year layout, so
                ' it lines up with the data rows.
                If glbExercicio < 2015 Then
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

                Else
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
                End If
                Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7)
                Call subXLSPulaLinha(1, locLinXLS)
            End If

            'CALCULA E IMPRIME O VALOR DA DOTAÇÃO INICIAL:
            '*******************************************************************************************************
            Call subXLSImprimeCelula("Dotação Inicial", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "80")

            ' vlRecAdicInicialCalculado holds ObterValorTotalDotacaoInicial, so this row prints
            ' the initial allocation total.
            Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)

            If glbExercicio < 2015 Then

                ' Before 2015, the "No bimestre" cell of an allocation row shows a dash, and the
                ' value goes in columns 6–7.
                Call subXLSImprimeCelula("-", locLinXLS, 4, "C")
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                Call subXLSImprimeCelula(vlRecAdicInicialCalculado / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

            Else

                Call subXLSImprimeCelula(vlRecAdicInicialCalculado / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            End If
            ' Each expense row is bordered on its own, from its label column to column 7.
            Call supXLSPoeBordas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)
            ' "Créditos Adicionais" is written only for exercises before 2020. From 2020 on,
            ' "Dotação Inicial" is followed directly by "Dotação Atualizada".
            If glbExercicio < 2020 Then
                'CALCULA E IMPRIME O VALOR DA DOTAÇÃO ADICIONAL:
                '*******************************************************************************************************
                Call subXLSImprimeCelula("Créditos Adicionais", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "90")
                Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)
                If glbExercicio < 2015 Then
                    Call subXLSImprimeCelula("-", locLinXLS, 4, "C")
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                    ' Printed as Atualizada minus Inicial with no positive-only test. A net
                    ' reduction therefore appears as a negative figure.
                    Call subXLSImprimeCelula(vlCreditosAdicionaisCalculado / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

                Else

                    Call subXLSImprimeCelula(vlCreditosAdicionaisCalculado / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

                End If

                Call supXLSPoeBordas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 7)
                Call subXLSPulaLinha(1, locLinXLS)
            End If
            'CALCULA E IMPRIME O VALOR DA DOTAÇÃO ATUALIZADA:
            '*******************************************************************************************************
            Call subXLSImprimeCelula("Dotação Atualizada", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "100")
            ' "Dotação Atualizada" follows the same pattern, taking its value from
            ' ObterValorTotalDotacaoAtualizada.
            Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)

            If glbExercicio < 2015 Then


                ' As with the initial allocation, the "No bimestre" cell of this row is a dash
                ' before 2015.
                Call subXLSImprimeCelula("-", locLinXLS, 4, "C")
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                Call subXLSImprimeCelula(vlRecAdicAtualizadaCalculado / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Else

                Call subXLSImprimeCelula(vlRecAdicAtualizadaCalculado / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            End If

            ' Borders for the updated-allocation row.
            Call supXLSPoeBordas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)

            'CALCULA E IMPRIME O VALOR DAS DESPESAS EMPENHADAS:
            '*******************************************************************************************************
            Call subXLSImprimeCelula("Despesas Empenhadas", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "110")
            ' The committed-expenses row uses both class totals from Anexo 01: the bimester figure
            ' and the accumulated figure.
            Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)


            'DESPESAS EMPENHADAS:

            If glbExercicio < 2015 Then

                ' The bimester total goes in columns 4–5 and is shown only in the pre-2015 layout.
                Call subXLSImprimeCelula(locTotalEmpenhadoBim / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                'DESPESAS EMPENHADAS ATÉ O BIMESTRE:

                Call subXLSImprimeCelula(locTotalEmpenhadoAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Else
                ' From 2015 on, only the accumulated total locTotalEmpenhadoAno is shown.
                Call subXLSImprimeCelula(locTotalEmpenhadoAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            End If

            Call supXLSPoeBordas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)

            'CALCULA E IMPRIME O VALOR DAS DESPESAS LIQUIDADAS:
            '*******************************************************************************************************
            If Val(glfDtMesFinal) < 12 Or Year(glbDtMovimento) <= 2006 Then

                ' This branch runs when Val(glfDtMesFinal) is below 12 (for example "10" gives 10)
                ' or the movement year is 2006 or earlier, and writes a single "Despesas
                ' Liquidadas" row. A December run with movement year 2007 matches neither this
                ' branch nor the ElseIf, so no liquidation rows are written.
                Call subXLSImprimeCelula("Despesas Liquidadas", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "120")
                Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)

                If glbExercicio < 2015 Then
                    '***************************************************
                    'DESPESAS LIQUIDADAS NO BIMESTRE:

                    Call subXLSImprimeCelula(locTotalLiquidadoBim / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara)

                    ' Merges the bimester value over columns 4–5.
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                    'DESPESAS LIQUIDADAS ATÉ O BIMESTRE:

                    Call subXLSImprimeCelula(locTotalLiquidadoAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

                Else

                    ' From 2015 on, only the accumulated liquidated total is written.
                    Call subXLSImprimeCelula(locTotalLiquidadoAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

                End If

                ' Borders for the liquidated-expenses row.
                Call supXLSPoeBordas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 7)
                Call subXLSPulaLinha(1, locLinXLS)

            ElseIf Year(glbDtMovimento) >= 2008 And Val(glfDtMesFinal) = 12 Then

                '2016 A APRESENTAÇÃO DAS DESPESAS EXECUTADAS FOI DESCONTINUADA PARA O EXERCÍCIO 2017 E DEMAIS E FACULTATIVA PARA O ANEXO 14
                'PODERA CONTINUAR OCORRENDO MAS NÃO É OBRIGATÓRIA SUA APRESENTAÇÃO INFORMATIVA.
                If Not glbExercicio > 2016 Then

                    ' The December breakdown for exercises up to 2016. "Despesas Executadas" is
                    ' the liquidated total plus locTotalNaoProcessado. For example, 900,000 +
                    ' 60,000 = 960,000, which prints as 960 with locMilhares = 1000.
                    Call subXLSImprimeCelula("Despesas Executadas", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
                    Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

                    If glbExercicio < 2015 Then

                        ' Only the bimester liquidated figure is shown here, without the
                        ' unprocessed amount.
                        Call subXLSImprimeCelula(locTotalLiquidadoBim / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                        Call subXLSImprimeCelula((locTotalLiquidadoAno + locTotalNaoProcessado) / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

                    Else

                        Call subXLSImprimeCelula((locTotalLiquidadoAno + locTotalNaoProcessado) / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

                    End If

                    ' The three December sub-rows are bordered from column 3, the indented level
                    ' of the "Liquidadas" and "Restos" labels.
                    Call supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7)
                    Call subXLSPulaLinha(1, locLinXLS)
                End If

                '2016 A APRESENTAÇÃO DAS DESPESAS LIQUIDADAS FOI DESCONTINUADA PARA O EXERCÍCIO 2017 E DEMAIS E FACULTATIVA PARA O ANEXO 14
                'PODERA CONTINUAR OCORRENDO MAS NÃO É OBRIGATÓRIA SUA APRESENTAÇÃO INFORMATIVA.
                If Not glbExercicio > 2016 Then
                    ' Up to 2016, "Liquidadas" is a sub-row indented to column 3, and its label is
                    ' not merged. After 2016, the full "Despesas Liquidadas" label with code "120"
                    ' is written in column 2 and merged to column 3.
                    Call subXLSImprimeCelula("Liquidadas", locLinXLS, 3, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "130")
                Else
                    Call subXLSImprimeCelula("Despesas Liquidadas", locLinXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "120")
                    Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)
                End If

                ' The values for the December liquidated row follow the same column rules as the
                ' non-December row above.
                If glbExercicio < 2015 Then
                    'DESPESAS LIQUIDADAS NO BIMESTRE:

                    Call subXLSImprimeCelula(locTotalLiquidadoBim / locMilhares, locLinXLS, 4, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                    'DESPESAS LIQUIDADAS ATÉ O BIMESTRE:

                    Call subXLSImprimeCelula(locTotalLiquidadoAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

                Else

                    Call subXLSImprimeCelula(locTotalLiquidadoAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

                End If

                ' This border also starts at column 3 in the after-2016 case, where the label
                ' begins in column 2.
                Call supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7)
                Call subXLSPulaLinha(1, locLinXLS)

                '2016 A APRESENTAÇÃO INSCRITAS EM RESTOS A PAGAR NÃO PROCESSADOS FOI DESCONTINUADA PARA O EXERCÍCIO 2017 E DEMAIS E FACULTATIVA PARA O ANEXO 14
                'PODERA CONTINUAR OCORRENDO MAS NÃO É OBRIGATÓRIA SUA APRESENTAÇÃO INFORMATIVA.
                If Not glbExercicio > 2016 Then
                    ' The unprocessed "restos a pagar" row is written only up to 2016. It prints
                    ' the locTotalNaoProcessado left by subCalculaTotalNaoProcessado.
                    Call subXLSImprimeCelula("Inscritas em Restos a Pagar Não Processados", locLinXLS, 3, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "140")


                    If glbExercicio < 2015 Then


                        ' Before 2015, the bimester area of this row is merged but left empty. The
                        ' amount appears only as an accumulated figure.
                        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                        Call subXLSImprimeCelula(locTotalNaoProcessado / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)


                    Else

                        ' From 2015 on, the amount goes in the merged 4–7 cell.
                        Call subXLSImprimeCelula(locTotalNaoProcessado / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

                    End If

                    ' Borders for the "restos a pagar" row start at column 3, like the other
                    ' December sub-rows.
                    Call supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7)
                    Call subXLSPulaLinha(1, locLinXLS)
                End If
            End If

            '****************************************************************************************
            ' CALCULA E IMPRIME O VALOR DAS DESPESAS PAGAS
            '****************************************************************************************
            If glbExercicio >= 2015 Then

                ' "Despesas Pagas" exists only from exercise 2015 on. Since it has no bimester
                ' column, it is always written in the merged 4–7 form.
                Call subXLSImprimeCelula("Despesas Pagas", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "150")
                Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

                ' locTotalPagoAno is the paid total up to the bimester, read from Anexo 01.
                Call subXLSImprimeCelula(locTotalPagoAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

                ' Borders for the paid-expenses row, from column 2 to column 7.
                Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7)
                Call subXLSPulaLinha(1, locLinXLS)

            End If

            'CALCULA E IMPRIME O VALOR DO SUPERÁVIT ORÇAMENTÁRIO
            '*******************************************************************************************************
            Call subXLSImprimeCelula("Superávit Orçamentário", locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "160")
            ' The superávit row closes the table, mirroring the deficit row on the revenue side.
            Call subXLSAgrupaCelulas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 3)
            '****************************************************************************************************************


            If glbExercicio < 2015 Then

                ' Before 2015, the bimester area is merged and left blank, as on the deficit row.
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

                ' Only a positive superavit is printed. Zero or below shows a centered dash.
                If vlSuperavitAno > 0 Then
                    Call subXLSImprimeCelula(vlSuperavitAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
                Else
                    Call subXLSImprimeCelula("-", locLinXLS, 6, "C")
                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
                End If

            Else

                ' From 2015 on, the same positive-only rule applies. The merge over columns 4–7 is
                ' done once after either outcome.
                If vlSuperavitAno > 0 Then
                    Call subXLSImprimeCelula(vlSuperavitAno / locMilhares, locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara)
                Else
                    Call subXLSImprimeCelula("-", locLinXLS, 6, "C")
                End If
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            End If

            ' Unlike the deficit row, the superávit row gets its own border. After that, the row
            ' pointer moves past the table.
            Call supXLSPoeBordas(locLinXLS, IIf(Year(glbDtMovimento) >= 2008, 2, 1), locLinXLS, 7)
            Call subXLSPulaLinha(1, locLinXLS)

            ' -1 is set only after every row has been written, so a caller can tell a finished
            ' section from a cancelled one, which returns 0.
            funBalancoOrcamentario = -1

        End If
    End Function


End Class
