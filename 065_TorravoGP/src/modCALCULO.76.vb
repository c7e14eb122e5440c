' Decides whether the item currently being evaluated in a formula (the global
' glcForm_cdConteudoAtual) should count toward a target pay item code PVerba, returning -1 to
' include it and 0 to exclude it. Every lookup reads the shared per-item array arrayVerbaFicha,
' indexed through arrayVerbaApontador(code).Apontador. Alongside these it reads the employee
' record sncFuncionario, the calculation type and option globals, and the current entry type
' glcForm_tpLancamentoAtual. The checks run in a fixed order, and the first exclusion that matches
' exits. Some branches instead rewrite glcForm_ValorEtapa, glcForm_ValorBase, GlbAcertoVerba or an
' item's vlIntegral and then fall through, so a caller can see side effects even when -1 comes
' back. A final check excludes the current item when its accumulated value is zero.
Imports GP.Calculo
Imports Torravo.GP.CTPS
Imports GARMETIX.eSocial.ESocial_Leiaute_S_1210
Imports GARMETIX.eSocial.ESOCIAL_LEIAUTE_S_1200
Imports GARMETIX.eSocial.ESOCIAL_LEIAUTE_S_2200Base
Imports Torravo.GP.Leiaute
Imports GARMETIX.GP.Utils
Imports VBLibrary

Partial Public Module modCALCULO

    Public Function FormulaVerba_OK(PVerba As Short, PTipoMedia As Short, PinMediaVerba As Short) As Short

        ' Defaults to include; every later rule either exits early or leaves this -1 in place.
        FormulaVerba_OK = -1

        ' When this flag is set, no later rule runs: codes 3242, 3243 and 3244 are excluded and
        ' every other code is included at once.
        If glcForm_inMesReferAtual Then 'E compensação
            If PVerba = 3242 Or PVerba = 3243 Or PVerba = 3244 Then
                FormulaVerba_OK = 0
            End If
            Exit Function
        End If

        ' An early include: code 1012 with content 3057 returns -1 and skips every adjustment and
        ' the final zero-value check below.
        If PVerba = 1012 And glcForm_cdConteudoAtual = 3057 Then
            Exit Function
        End If

        If PVerba = 1004 Then
            If VB6Methods.IsDate6(sncFuncionario("dtPagaSalFamInicio").Value) Then
                ' The period is counted inclusively, so a start on the 1st and an end on the 16th
                ' gives 15 + 1 = 16 days, which passes the more-than-15 test.
                If VB6VariantMethods.DateDiff6("d", sncFuncionario("dtPagaSalFamInicio").Value, sncFuncionario("dtPagaSalFamFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 > 15 Then
                    ' Exclusion needs both a long enough period and a start month/year different
                    ' from the calculation date's month/year; a start in the calculation month
                    ' keeps the item included.
                    If VB6Methods.Format6(sncFuncionario("dtPagaSalFamInicio").Value, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0) Then
                        FormulaVerba_OK = 0
                        Exit Function
                    End If
                End If
            End If
        End If

        ' This has a side effect and does not exit: each call with these arguments adds the 1084
        ' monthly value to the target's vlIntegral again, so repeated calls accumulate.
        If PVerba = 1371 And glcForm_cdConteudoAtual = 1084 And GlcTipoCalculo = 1 Then
            ' Both monthly values must be strictly positive; a zero in either leaves vlIntegral
            ' unchanged.
            If arrayVerbaFicha(arrayVerbaApontador(1067).Apontador).vlMensal > 0 And arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlMensal > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1084).Apontador).vlMensal
            End If
        End If

        ' This mirrors the 1371 rule above using codes 1066 and 1083, and it also accumulates on
        ' every call.
        If PVerba = 1373 And glcForm_cdConteudoAtual = 1083 And GlcTipoCalculo = 1 Then
            If arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).vlMensal > 0 And arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlMensal > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(1083).Apontador).vlMensal
            End If
        End If

        If PVerba = 3243 And glcForm_cdConteudoAtual = 2901 Then 'verba que não rebate
            FormulaVerba_OK = 0
            Exit Function
        End If

        If PVerba = 3019 And glc3019comMedia = -1 Then
            ' VB's Or does not short-circuit, so the cdverbaOrigem lookup for the current content
            ' runs even when one of the literal codes already matched; that content code must
            ' therefore be present in arrayVerbaApontador.
            If glcForm_cdConteudoAtual = 2100 Or glcForm_cdConteudoAtual = 1991 Or glcForm_cdConteudoAtual = 1992 Or arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).cdverbaOrigem = 2200 Then
                FormulaVerba_OK = 0
                Exit Function
            End If
        End If

        If PVerba = 3132 And glc3132comMedia = -1 Then
            If glcForm_cdConteudoAtual = 2100 Or glcForm_cdConteudoAtual = 1993 Or arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).cdverbaOrigem = 2200 Then
                FormulaVerba_OK = 0
                Exit Function
            End If
        End If

        'não rebate férias normais e integrais quando Multimeses
        If PVerba = 1110 And sncFuncionario("TemMultiFerias").Value = 0 And glcForm_cdConteudoAtual = 1195 And glcForm_tpLancamentoAtual = "VM" And Not (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3) Then
            FormulaVerba_OK = 0
            Exit Function
        End If

        'multimeses não rebate verba 1260 gerada pelo saldo de ferias da verba 1160
        If PVerba = 1160 And sncFuncionario("inTemFerias1TercoMPV827Outras").Value <> 0 And glcForm_cdConteudoAtual = 1260 And glcForm_tpLancamentoAtual = "VM" And Not (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3) Then 'Ferias normais
            FormulaVerba_OK = 0
            Exit Function
        End If

        'não rebate ajuste se abono maior
        If PVerba = 1213 Then 'Adiantamento da rescisao
            If glcForm_cdConteudoAtual = 1205 Then '6600
                If glcForm_tpLancamentoAtual = "VM" Then
                    If arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlMensal > 0 And arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlMensal > 0 Then
                        If arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlMensal > arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlMensal Then
                            FormulaVerba_OK = 0
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If

        ' -- Não rebate diferença de férias multimeses fechadas
        If PVerba = 1160 And (GlcTipoCalculo = 9 Or (GlcTipoCalculo = 3 And arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal > 0)) And sncFuncionario("TemMultiFerias").Value = 2 And glcForm_cdConteudoAtual = 1311 And sncFuncionario("TemMovMVin").Value = 0 And glcForm_tpLancamentoAtual = "VM" Then 'Diferença de férias
            ' Starts the stage value at zero so that any path not assigning it leaves nothing to
            ' include.
            glcForm_ValorEtapa = 0

            ' If any of 1260, 1039 or 1474 already reaches the 1209 amount, the stage value stays
            ' zero.
            If arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal >= arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Or arrayVerbaFicha(arrayVerbaApontador(1039).Apontador).vlMensal >= arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Or arrayVerbaFicha(arrayVerbaApontador(1474).Apontador).vlMensal >= arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Then
                glcForm_ValorEtapa = 0
            Else
                ' Takes the absolute gap between 1209 and 1260; the sign flip below keeps it
                ' non-negative.
                glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal - arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal

                If glcForm_ValorEtapa < 0 Then
                    glcForm_ValorEtapa *= -1
                End If

                If glcForm_ValorEtapa < arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal Then
                    If glcForm_ValorEtapa < arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Then
                        If Not (arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal > glcForm_ValorEtapa) Then
                            glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal
                        End If
                    Else
                        ' Reached only when the gap is at least the 1209 amount but below the 3159
                        ' amount; after 3159 is subtracted, a result under 1209 is replaced by the
                        ' 3159 amount.
                        glcForm_ValorEtapa = glcForm_ValorEtapa - arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal

                        If glcForm_ValorEtapa < arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Then
                            glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal
                        End If
                    End If
                Else
                    ' Worked example with 1209=1000, 1260=300, 1039=100, 3159=200: gap 700, then
                    ' 700-300-100 = 300, which is at most 1000, so 300-200 = 100, and 100 < 1000
                    ' sets the stage value to 200.
                    glcForm_ValorEtapa -= arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal
                    glcForm_ValorEtapa -= arrayVerbaFicha(arrayVerbaApontador(1039).Apontador).vlMensal 'Ferias proporcionais

                    If glcForm_ValorEtapa < 0 Then
                        glcForm_ValorEtapa *= -1
                    End If

                    If glcForm_ValorEtapa <= arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Then
                        glcForm_ValorEtapa -= arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal
                    End If

                    If glcForm_ValorEtapa < 0 Then
                        glcForm_ValorEtapa = glcForm_ValorEtapa * -1
                    End If

                    If glcForm_ValorEtapa < arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Then
                        glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal
                    End If

                    ' In rescission (type 9), the result is discarded whenever the 1215 monthly
                    ' amount does not exceed the 1311 monthly amount.
                    If GlcTipoCalculo = 9 Then
                        If arrayVerbaFicha(arrayVerbaApontador(1215).Apontador).vlMensal <= arrayVerbaFicha(arrayVerbaApontador(1311).Apontador).vlMensal Then 'Diferença de férias
                            glcForm_ValorEtapa = 0
                        End If
                    End If
                End If
            End If

            ' The flag is raised whenever this block runs, whatever stage value it produced, and
            ' the function still goes on to the later checks.
            GlbAcertoVerba = -1
        End If

        'Ferias total quite 'Verba 1300 não rebate na Verba 1260
        If PVerba = 1218 And glcForm_cdConteudoAtual = 0 And glcForm_tpLancamentoAtual = "ZP" Then 'Ferias Original 'glcValorBaseVerba14DiasAbono
            ' Caps the base at the 1211 integral value; a base of 1500 against an integral of 1200
            ' becomes 1200, and a smaller base is kept.
            If glcForm_ValorBase > arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlIntegral Then 'Total férias. Não deve considerar os 14 dias de reimbolso nos calculos qdo abono parcial.
                glcForm_ValorBase = arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlIntegral
            End If
        End If

        'Multimeses Em rescisao para nao considerar nao autorizado
        If PVerba = 1160 And sncFuncionario("TemMultiFerias").Value = 2 And glcForm_cdConteudoAtual = 1260 Then '1260
            ' Only reduces the stage value by the 1260 calculation base and keeps checking, so the
            ' item can still be included with the reduced amount.
            glcForm_ValorEtapa -= arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlBaseCalculo
        End If

        'Dieferença de férias multimeses fechadas (SomaAbono)
        '-- Não rebate diferença de férias multimeses abertas
        If PVerba = 1110 And (GlcTipoCalculo = 9 Or (GlcTipoCalculo = 3 And arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal > 0)) And sncFuncionario("TemMultiFerias").Value = 1 And glcForm_cdConteudoAtual = 1195 And glcForm_tpLancamentoAtual = "VM" Then 'Ferias normais SOMAABONO
            FormulaVerba_OK = 0
            Exit Function
        End If

        'Não rebate diferença de férias multimeses abertas e nem fechadas
        If PVerba = 1110 And (GlcTipoCalculo = 9 Or (GlcTipoCalculo = 3 And arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal > 0)) And sncFuncionario("TemMultiFerias").Value = 2 And glcForm_cdConteudoAtual = 1195 And glcForm_tpLancamentoAtual = "VM" Then 'Ferias normais SOMAABONO
            glcForm_ValorEtapa = 0

            If arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal >= arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Or arrayVerbaFicha(arrayVerbaApontador(1039).Apontador).vlMensal >= arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Or arrayVerbaFicha(arrayVerbaApontador(1474).Apontador).vlMensal >= arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Then
                glcForm_ValorEtapa = 0
            Else
                ' Unlike the 1160 rule, 3159 is subtracted here as well and a negative result is
                ' clamped to zero rather than flipped.
                glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal - arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal - arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal

                If glcForm_ValorEtapa < 0 Then
                    glcForm_ValorEtapa = 0
                End If

                If glcForm_ValorEtapa < arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal Then
                    If glcForm_ValorEtapa < arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Then
                        If Not (arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal > glcForm_ValorEtapa) Then
                            glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal
                        End If
                    Else
                        glcForm_ValorEtapa = glcForm_ValorEtapa - arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal

                        If glcForm_ValorEtapa < arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Then
                            glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal
                        End If
                    End If
                Else
                    ' Adding 1260 here and subtracting it on the next line cancels it, so the net
                    ' is 3159 + 3123 - 1039; with 3159=200, 3123=100, 1039=50 this gives 250, then
                    ' 250-100 = 150, and 150 under 1209 sets the stage value to the 3123 amount,
                    ' 100.
                    glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal

                    glcForm_ValorEtapa -= arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal
                    glcForm_ValorEtapa -= arrayVerbaFicha(arrayVerbaApontador(1039).Apontador).vlMensal 'Ferias proporcionais

                    If glcForm_ValorEtapa < 0 Then
                        glcForm_ValorEtapa *= -1
                    End If

                    If glcForm_ValorEtapa <= arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Then
                        glcForm_ValorEtapa -= arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal
                    End If

                    If glcForm_ValorEtapa < 0 Then
                        glcForm_ValorEtapa *= -1
                    End If

                    If glcForm_ValorEtapa < arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlMensal Then
                        glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal
                    End If
                End If
            End If

            GlbAcertoVerba = -1
        End If

        'Rebate a diferença toda
        If PVerba = 1377 Then  'Soma total ferias 1110         '3244 vlr de férias multimeses sem a verba 1160    1133
            ' Code 1377 hands the decision, with the current -1 default, to FormulaVerba_Interna
            ' and returns that result unchanged, skipping the remaining checks.
            FormulaVerba_OK = FormulaVerba_Interna(PVerba, FormulaVerba_OK)
            Exit Function
        End If

        ' Pagamento sobre o RPA. Não integra outras ferias ou 13.
        If (glcForm_cdConteudoAtual = 1109 Or arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).cdverbaOrigem = 1109) And arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).cdverbaOrigem <> 1109 Then

            '-- NAO VAI SER REESCRITO --
            If GlcTipoCalculo = 9 Then 'Rescisao
                ' Outside rescission this content is always excluded; inside rescission it is
                ' excluded when locVlrVerbaRescisaoComSq_0 holds a positive amount.
                If locVlrVerbaRescisaoComSq_0 > 0 Then
                    FormulaVerba_OK = 0
                    Exit Function
                End If

                ' When both the current and previous stage values are zero, the target's
                ' vlAuxiliar becomes the stage value, unless the rescission is not paid with the
                ' payroll and the installation flag is set.
                If glcForm_ValorEtapa = 0 And glcForm_ValorEtapaAnt = 0 Then 'Rescisao Decimo sem salario
                    If locRescInPagtoJuntoFolha <> "S" And snpInstalacaoGeral("inNaoTransitaRescFolha").Value Then
                        'Nada
                    Else
                        If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAuxiliar > 0 Then
                            glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAuxiliar
                        End If
                    End If
                End If
            Else
                FormulaVerba_OK = 0
                Exit Function
            End If
        End If

        ' Only VI and VM entries reach the zero-value test; other entry types keep whatever result
        ' the rules above left.
        If glcForm_tpLancamentoAtual = "VI" Or glcForm_tpLancamentoAtual = "VM" Then
            ' A positive temporary value takes priority; otherwise VI uses the integral value and
            ' VM uses the monthly value.
            If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlTemporario > 0 Then
                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlTemporario
            ElseIf glcForm_tpLancamentoAtual = "VI" Then
                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
            Else
                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMensal
            End If


            'Nao pega media de 13o e ferias
            If glcValorAux = 0 And (InStr(LocVerbasTipoProcesso(glcForm_cdConteudoAtual), "42") > 0 Or InStr(LocVerbasTipoProcesso(PVerba), "42") > 0) And (sncFuncionario("TemFerias").Value = 1 Or sncFuncionario("TemDecimo").Value = 1) Then
                ' In calculation types 8 and 9 this fallback to the integral value is skipped, so
                ' a zero there can still lead to exclusion.
                If Not (GlcTipoCalculo = 8 Or GlcTipoCalculo = 9) Then
                    glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                End If
            End If

            ' The total only has to be non-zero, so any one of these components being non-zero
            ' keeps the item included.
            glcValorAux += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC 'Completo
            glcValorAux += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD 'Anterior
            glcValorAux += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMediaBaseFeriasAber
            glcValorAux += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMediaBaseFeriasFech
            glcValorAux += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMediaBase13Slr
            glcValorAux += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMediaBase14Slr
            glcValorAux += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMediaBaseAuxDoenca
            glcValorAux += arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMediaBaseSalMater

            If PinMediaVerba = -1 Then  'Nao pode somar verba aqt, pois a soma ja eh feita na funcao "CalculoMediaSalarial"
                glcValorAux += CalculoMediaSalarial.RetornaValorMediaSalarial(glcForm_cdConteudoAtual, PTipoMedia, PVerba)
            End If

            ' Exclusion happens only when the combined value is exactly zero; negative totals
            ' still count as present.
            If glcValorAux = 0 Then
                FormulaVerba_OK = 0
                Exit Function
            End If

            ' glcValorAux is shared state, so it is reset before returning to keep this total from
            ' leaking into later calculations.
            glcValorAux = 0
        End If
    End Function

End Module
