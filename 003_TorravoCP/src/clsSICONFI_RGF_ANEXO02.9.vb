' Produces the figures for the SICONFI RGF Annex 02 report in two parts.
' CalculReceitaCorrenteLiquida computes a base saldo and up to three period values, and outside
' report generation logs them as rows in glfDivergenciasRCL. The other routines roll up
' tabEstrutura, a 1-based array of levels linked through cdNivelSuperior, where 0 marks a top
' level. Analytic levels take their numbers from their accounting-account lists and the other
' levels take theirs from their children. subTotalizarNiveisPrincipais drives the roll-up, then
' adjusts positions 10 and 13 with precatório amounts and clears the columns after the last
' reported month.
Option Explicit On


Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.Constantes
Imports GARMETIX.Financeira.Dominio.Enumeradores
Imports SULibrary

Partial Public Class clsSICONFI_RGF_ANEXO02

    ' ********************************************************************
    '       Nome: clsSICONFI_RGF_ANEXO02.cls
    '       Tipo: Componente de Regra de Negócio
    '
    '    Objetivo: Gerar Relatório Cont. Financeira - SICONFI - Anexo 02
    '
    ' ********************************************************************

    ' ********************************************************************
    '                        Variáveis de parâmetros
    ' ********************************************************************

    ' ********************************************************************
    '                        Variáveis auxiliares
    ' ********************************************************************

    Private Sub CalculReceitaCorrenteLiquida(ByRef locSaldoAnterior As Decimal, _
                                              ByRef locValor1 As Decimal, _
                                              ByRef locValor2 As Decimal, _
                                              ByRef locValor3 As Decimal)

        ' From exercise year 2020 on, the figures come from the per-period calculation below; for
        ' 2019 and earlier they come from subCalculaRCL_RGFAnexo02.
        If glbExercicio > 2019 Then
            Dim objRCL As clsSICONFI_RREO_ANEXO03 = New clsSICONFI_RREO_ANEXO03
            ' The emenda globals, glfVlReceitaAno and the three outputs start at zero before the
            ' period calls, which receive the outputs by reference; locSaldoAnterior is not
            ' cleared here and keeps the value the caller passed in.
            glfvlTransfObrigEmendasIndividuais1 = 0
            glfvlTransfObrigEmendasIndividuais2 = 0
            glfvlTransfObrigEmendasIndividuais3 = 0
            glfVlReceitaAno = 0
            locValor1 = 0
            locValor2 = 0
            locValor3 = 0
            ' The order matters here: the container is prepared first, then the previous exercise
            ' is computed, then the periods run in month order.
            subInicializaContainerDivergenciaRCL()
            CalcularReceitaCorrenteLiquidaExercicioAnterior()
            ' Months 1 to glfDtMesFinal are split into half-years when semestral, otherwise into
            ' four-month blocks, and the last block ends at glfDtMesFinal. For example, semestral
            ' with final month 9 gives (1,6) and (7,9), and four-monthly with final month 10 gives
            ' (1,4), (5,8) and (9,10).
            If glfImprimeSemestral Then
                If glfDtMesFinal <= 6 Then
                    CalcularReceitaCorrenteLiquidaPeriodo(1, glfDtMesFinal, locValor1, locValor2, locValor3)
                Else
                    CalcularReceitaCorrenteLiquidaPeriodo(1, 6, locValor1, locValor2, locValor3)
                    CalcularReceitaCorrenteLiquidaPeriodo(7, glfDtMesFinal, locValor1, locValor2, locValor3)
                End If
            Else
                ' A final month outside 1 to 12 matches no case, so no period is calculated and
                ' the outputs stay at zero.
                Select Case glfDtMesFinal
                    Case 1 To 4
                        CalcularReceitaCorrenteLiquidaPeriodo(1, glfDtMesFinal, locValor1, locValor2, locValor3)
                    Case 5 To 8
                        CalcularReceitaCorrenteLiquidaPeriodo(1, 4, locValor1, locValor2, locValor3)
                        CalcularReceitaCorrenteLiquidaPeriodo(5, glfDtMesFinal, locValor1, locValor2, locValor3)
                    Case 9 To 12
                        CalcularReceitaCorrenteLiquidaPeriodo(1, 4, locValor1, locValor2, locValor3)
                        CalcularReceitaCorrenteLiquidaPeriodo(5, 8, locValor1, locValor2, locValor3)
                        CalcularReceitaCorrenteLiquidaPeriodo(9, glfDtMesFinal, locValor1, locValor2, locValor3)
                End Select
            End If
            ' A comparison row is written only outside report generation, and this path records
            ' just the base saldo and the first period value.
            If glfGeracaoRelatorio = False Then
                glfDivergenciasRCL.Insert()
                glfDivergenciasRCL.FieldByName("TipoDado").Value = "SICONFI"
                glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF02"
                glfDivergenciasRCL.FieldByName("Valor1").Value = locSaldoAnterior
                glfDivergenciasRCL.FieldByName("Valor2").Value = locValor1
            End If
        Else
            ' For older years the calculation runs twice when not generating the report. The first
            ' run passes True as the last argument and is logged as RF; the second passes
            ' glfGeracaoRelatorio and is logged as SICONFI.
            If glfGeracaoRelatorio = False Then
                subCalculaRCL_RGFAnexo02(glfCdUG, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, glfImprimeSemestral, locSaldoAnterior, locValor1, locValor2, locValor3, True)
                glfDivergenciasRCL.Insert()
                glfDivergenciasRCL.FieldByName("TipoDado").Value = "RF"
                glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF02"
                glfDivergenciasRCL.FieldByName("Valor1").Value = locSaldoAnterior
                glfDivergenciasRCL.FieldByName("Valor2").Value = locValor1
                ' Valor3 holds the second period and is written for four-monthly output, or for
                ' semestral output when glfQuadrimestre is 2. Valor4 holds the third period and is
                ' written only for four-monthly output.
                If (glfImprimeSemestral = False) Or (glfImprimeSemestral = True And glfQuadrimestre = 2) Then
                    glfDivergenciasRCL.FieldByName("Valor3").Value = locValor2
                End If
                If glfImprimeSemestral = False Then
                    glfDivergenciasRCL.FieldByName("Valor4").Value = locValor3
                End If
            End If

            ' This call runs whether or not the report is being generated, so the values left in
            ' the outputs for the caller are the ones present after this call.
            subCalculaRCL_RGFAnexo02(glfCdUG, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, glfImprimeSemestral, locSaldoAnterior, locValor1, locValor2, locValor3, glfGeracaoRelatorio)
            If glfGeracaoRelatorio = False Then
                glfDivergenciasRCL.Insert()
                glfDivergenciasRCL.FieldByName("TipoDado").Value = "SICONFI"
                glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF02"
                glfDivergenciasRCL.FieldByName("Valor1").Value = locSaldoAnterior
                glfDivergenciasRCL.FieldByName("Valor2").Value = locValor1
                If (glfImprimeSemestral = False) Or (glfImprimeSemestral = True And glfQuadrimestre = 2) Then
                    glfDivergenciasRCL.FieldByName("Valor3").Value = locValor2
                End If
                If glfImprimeSemestral = False Then
                    glfDivergenciasRCL.FieldByName("Valor4").Value = locValor3
                End If
            End If
        End If

    End Sub

    ' ********************************************************************
    '               ESTRUTURA DE CÁLCULO DOS VALORES
    ' ********************************************************************

    'A estrutura de cálculo dos valores foi implementada como um Array Dinâmico, com quatro dimensões.
    'Existe uma variável de controle (Array) para realizar o controle da estrutura dos níveis.
    'Para os níveis cuja informação é analítica (contas contábeis) a estrutura obtém as informações e
    'já calcula os valores, conforme período no arquivo.

    '...............................................................................

    Private Sub subTotalizarNiveisPrincipais()

        Dim locCont As Short

        ' Index 0 of tabEstrutura is never read, because this loop and every loop below start at
        ' position 1.
        For locCont = 1 To UBound(tabEstrutura)
            ' Only top-level entries (cdNivelSuperior 0) are totalled directly; lower levels get
            ' their totals through the recursion in subTotalizarSubNiveis.
            If tabEstrutura(locCont).cdNivelSuperior = 0 And tabEstrutura(locCont).lgAnalitico = False Then
                'Níveis principais não analíticos
                subTotalizarSubNiveis(tabEstrutura(locCont).cdNivel, tabEstrutura(locCont).SaldoAnterior, tabEstrutura(locCont).Valores(1), tabEstrutura(locCont).Valores(2), tabEstrutura(locCont).Valores(3))
            ElseIf tabEstrutura(locCont).cdNivelSuperior = 0 And tabEstrutura(locCont).lgAnalitico Then
                'Níveis principais analíticos
                subTotalizarContas(tabEstrutura(locCont).tabContasContabeis, tabEstrutura(locCont).SaldoAnterior, tabEstrutura(locCont).Valores(1), tabEstrutura(locCont).Valores(2), tabEstrutura(locCont).Valores(3))
            End If

            ' Positions 10 and 13 are array indexes, not cdNivel values. The same precatório
            ' amounts are subtracted from position 13 and added to position 10, after that entry's
            ' own totals are computed. The saldo uses period 0 with the UG number, and the columns
            ' use cumulative months 4, 8 and 12, or 6 and 12 when semestral, with the third column
            ' set to zero.
            If locCont = 13 Then

                ' Val followed by CInt turns glfCdUG into the UG number, and text that does not
                ' start with digits gives 0.
                tabEstrutura(locCont).SaldoAnterior -= funRetornaValorPrecatorios(0, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, CInt(Val(glfCdUG)))
                If glfImprimeSemestral Then
                    tabEstrutura(locCont).Valores(1) -= funRetornaValorPrecatorios(6, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, 0)
                    tabEstrutura(locCont).Valores(2) -= funRetornaValorPrecatorios(12, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, 0)
                    tabEstrutura(locCont).Valores(3) = 0
                Else
                    tabEstrutura(locCont).Valores(1) -= funRetornaValorPrecatorios(4, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, 0)
                    tabEstrutura(locCont).Valores(2) -= funRetornaValorPrecatorios(8, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, 0)
                    tabEstrutura(locCont).Valores(3) -= funRetornaValorPrecatorios(12, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, 0)
                End If
            End If

            If locCont = 10 Then

                tabEstrutura(locCont).SaldoAnterior += funRetornaValorPrecatorios(0, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, CInt(Val(glfCdUG)))
                If glfImprimeSemestral Then
                    tabEstrutura(locCont).Valores(1) += funRetornaValorPrecatorios(6, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, 0)
                    tabEstrutura(locCont).Valores(2) += funRetornaValorPrecatorios(12, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, 0)
                    tabEstrutura(locCont).Valores(3) = 0
                Else
                    tabEstrutura(locCont).Valores(1) += funRetornaValorPrecatorios(4, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, 0)
                    tabEstrutura(locCont).Valores(2) += funRetornaValorPrecatorios(8, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, 0)
                    tabEstrutura(locCont).Valores(3) += funRetornaValorPrecatorios(12, enuPeriodoPrecatorio.AcumuladoAteMesCompetencia, 0)
                End If
            End If

            ' Columns for periods not yet reached are cleared: final month 4 or 6 keeps only
            ' column 1, and month 8 keeps columns 1 and 2. This applies to every position as the
            ' loop reaches it, top-level or not, after any totals already written into it.
            If glfDtMesFinal = 4 Or glfDtMesFinal = 6 Then
                tabEstrutura(locCont).Valores(2) = 0
                tabEstrutura(locCont).Valores(3) = 0
            ElseIf glfDtMesFinal = 8 Then
                tabEstrutura(locCont).Valores(3) = 0
            End If
        Next locCont

    End Sub

    '--------------------------------------------------------------------------------------

    'Retornar o próximo codigo da estrutura para adicionar um novo nível
    Private Function FunProximoCodigoEstrutura() As Short
        Dim locCont As Short
        Dim locMaiorCodigo As Short

        ' Starting from 0 means an empty table yields code 1; with codes 1, 2 and 5 present the
        ' result is 6.
        locMaiorCodigo = 0
        For locCont = 1 To UBound(tabEstrutura)
            If (tabEstrutura(locCont).cdNivel > locMaiorCodigo) Then
                locMaiorCodigo = tabEstrutura(locCont).cdNivel
            End If
        Next locCont

        FunProximoCodigoEstrutura = (locMaiorCodigo + 1)

    End Function

    'Função de controle do espaço dos níveis na descrição conforme configuração
    Private Function FunControleEspacoNiveis(ByVal parCodNivelSuperior As Short) As String

        ' Indentation adds four spaces per ancestor beyond the first two levels, so top levels and
        ' their direct children get none. The table is indexed by the level code here, so cdNivel
        ' must match the array position.
        If parCodNivelSuperior = 0 Then
            FunControleEspacoNiveis = ""
        Else
            If tabEstrutura(parCodNivelSuperior).cdNivelSuperior = 0 Then
                FunControleEspacoNiveis = ""
            Else
                ' For example, a level whose parent is 7, where 7's parent is 3 and 3 is a top
                ' level, gets four spaces from 7 and none from 3.
                FunControleEspacoNiveis = "    " & FunControleEspacoNiveis(tabEstrutura(parCodNivelSuperior).cdNivelSuperior)
            End If
        End If

    End Function

    'Somar as informações para elementos não analíticos
    Private Sub subTotalizarSubNiveis(ByVal parCodigoNivel As Short, _
                                      ByRef parSaldoAnterior As Decimal, _
                                      ByRef parValor1 As Decimal, _
                                      ByRef parValor2 As Decimal, _
                                      ByRef parValor3 As Decimal)
        Dim locCont As Short

        ' The outputs are zeroed first because they may be the parent's own stored fields, passed
        ' by reference, and they are rebuilt from the children.
        parSaldoAnterior = 0
        parValor1 = 0
        parValor2 = 0
        parValor3 = 0

        ' Children are found by scanning the whole table for a cdNivelSuperior equal to this code.
        ' The hierarchy must have no cycles, or the recursion never ends.
        For locCont = 1 To UBound(tabEstrutura)
            If tabEstrutura(locCont).cdNivelSuperior = parCodigoNivel Then
                'Totalizar niveis analíticos
                If tabEstrutura(locCont).lgAnalitico Then
                    ' The child's own fields are filled first, by account lookup or by recursing
                    ' into its children, so parents are totalled from the bottom up.
                    subTotalizarContas(tabEstrutura(locCont).tabContasContabeis, tabEstrutura(locCont).SaldoAnterior, tabEstrutura(locCont).Valores(1), tabEstrutura(locCont).Valores(2), tabEstrutura(locCont).Valores(3))
                    'Niveis não analíticos
                Else
                    subTotalizarSubNiveis(tabEstrutura(locCont).cdNivel, tabEstrutura(locCont).SaldoAnterior, tabEstrutura(locCont).Valores(1), tabEstrutura(locCont).Valores(2), tabEstrutura(locCont).Valores(3))
                End If

                'Soma/Subtrai o saldo de fechamento de agora com o saldo de fechamento de abertura do novo sistema
                tabEstrutura(locCont).SaldoAnterior += tabEstrutura(locCont).SaldoAdicional
                ' The additional amounts go into the child's stored totals as well as into the
                ' parent's sum, so the child's own row includes them too.
                tabEstrutura(locCont).Valores(1) += tabEstrutura(locCont).ValoresAdicionais(1)
                tabEstrutura(locCont).Valores(2) += tabEstrutura(locCont).ValoresAdicionais(2)
                tabEstrutura(locCont).Valores(3) += tabEstrutura(locCont).ValoresAdicionais(3)

                ' Operacao sets the sign of the child's contribution, and any other value leaves
                ' the child computed but outside the parent's total. For example, children of 100
                ' (somar) and 30 (subtrair) give the parent 70.
                If tabEstrutura(locCont).Operacao = clsSICONFI_RGF_ANEXO02.enuRegraOperacao.enuSomar Then
                    parSaldoAnterior = parSaldoAnterior + tabEstrutura(locCont).SaldoAnterior
                    parValor1 = parValor1 + tabEstrutura(locCont).Valores(1)
                    parValor2 = parValor2 + tabEstrutura(locCont).Valores(2)
                    parValor3 = parValor3 + tabEstrutura(locCont).Valores(3)
                ElseIf tabEstrutura(locCont).Operacao = clsSICONFI_RGF_ANEXO02.enuRegraOperacao.enuSubtrair Then
                    parSaldoAnterior = parSaldoAnterior - tabEstrutura(locCont).SaldoAnterior
                    parValor1 = parValor1 - tabEstrutura(locCont).Valores(1)
                    parValor2 = parValor2 - tabEstrutura(locCont).Valores(2)
                    parValor3 = parValor3 - tabEstrutura(locCont).Valores(3)
                End If
            End If
        Next locCont

    End Sub

    'Somar as contas para elementos analíticos
    Private Sub subTotalizarContas(ByRef parTabela() As clsSICONFI_RGF_ANEXO02.typNivelContasContabeis, _
                                   ByRef parSaldoAnterior As Decimal, _
                                   ByRef parValor1 As Decimal, _
                                   ByRef parValor2 As Decimal, _
                                   ByRef parValor3 As Decimal)
        Dim locCont As Short

        ' Each call starts from zero, so repeating the roll-up does not count the accounts twice.
        parSaldoAnterior = 0
        parValor1 = 0
        parValor2 = 0
        parValor3 = 0

        ' An account list whose upper bound is 0 contributes nothing and leaves all four outputs
        ' at zero.
        For locCont = 1 To UBound(parTabela)
            ' Each account is looked up on every call, and the saldo and values read right after
            ' are whatever that lookup leaves in the element.
            SubBuscarValorContaContabil(parTabela(locCont))
            parSaldoAnterior = parSaldoAnterior + parTabela(locCont).SaldoAnterior
            parValor1 = parValor1 + parTabela(locCont).Valores(1)
            parValor2 = parValor2 + parTabela(locCont).Valores(2)
            parValor3 = parValor3 + parTabela(locCont).Valores(3)
        Next locCont

    End Sub

End Class
