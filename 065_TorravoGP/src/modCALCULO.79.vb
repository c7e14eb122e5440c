' Works out how much the formula item in glcForm_cdConteudoAtual adds to verba PVerba. The result
' goes into the shared accumulators: glcValorAux for the main value, and glcValorAuxPC, PD, DC and
' DD for credit and debit retifications, split by category. FormulaGeral(PVerba) then reads them.
' glcForm_inMesReferAtual picks the source. Values 81, 82 and 91 to 95 use FormulaVerbaVlrMedia, 0
' uses the in-memory arrayVerbaFicha entries found through arrayVerbaApontador, and any other
' value sums FichaFinanceira or FichaFinanceiraCalculo rows into the snpWorkCalculo recordset.
' POpcao picks the stored field: "M" for monthly, "I" for integral, anything else for the
' calculation base. The employee (sncFuncionario), the current item, its operation and the verba
' arrays must be loaded before the call.
Imports GP.Extensoes
Imports GP.Global
Imports GP.Toast
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports VBLibrary

Partial Module modCALCULO

#Region " Função de Formulação do Valor da Verba  -> FormulaVerbaVlr "

    ''' <summary>
    ''' PVerba is the verba being calculated, and its arrayVerbaFicha entry supplies the flags that
    ''' control summing. Most values come from the entry of the formula item
    ''' glcForm_cdConteudoAtual. POpcao is passed ByVal, so overriding it below affects only this
    ''' call.
    ''' </summary>
    Sub FormulaVerbaVlr(
    ByVal PVerba As Int16,
    ByVal POpcao As String,
    ByVal PTipoMedia As Short,
    ByVal PinMediaVerba As Short,
    Optional ByVal ehCalculoRetroativo As Boolean = False
)


        ' Stays 0 unless the salary average is fetched below, so every later "valorMS > 0" test
        ' fails when no average was requested.
        Dim valorMS As Double
        ' Stays 0 when ehCalculoRetroativo is False, which makes the FichaFinanceira query further
        ' down run.
        Dim qtdFichaCalculoRetroativo As Integer

#Region "Inicializa Variáveis"

        ' The accumulators are module-level and FormulaGeral reads them, so they are cleared here
        ' to keep totals from the previous formula item out of this one.
        glcValorMedia = 0
        glcValorAux = 0
        glcValorAuxPC = 0
        glcValorAuxPD = 0
        glcValorAuxDC = 0
        glcValorAuxDD = 0

#End Region

        ' VB "Or" evaluates both sides, which is harmless here. The average is fetched only when
        ' PinMediaVerba holds -1 (True), and it is reused by several branches below.
        If POpcao = "M" Or POpcao = "I" Then
            If PinMediaVerba = -1 Then
                valorMS = CalculoMediaSalarial.RetornaValorMediaSalarial(glcForm_cdConteudoAtual, PTipoMedia, PVerba)
            End If
        End If

        'insere o valor da Media Salarial caso tenha.

        '*** Feito retroativo Plano Ministerio
        If PVerba = 3123 AndAlso
           Not VerificarVerbaIntervalosAfastamento(glcForm_cdConteudoAtual, locArrayVerbasIntervaloAfastamento) And
           glcForm_tpOperacaoAtual = "+" Then
            ' Keeps a running total across calls. The current item's integral value is added only
            ' for verba 3123, only when the item is not in the leave-interval list, and only when
            ' the operation is "+".
            locAcumulaVI3123Verba = locAcumulaVI3123Verba + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
        End If

        ' Example: 93 passes 3 to FormulaVerbaVlrMedia, 94 passes 4 with a third argument of 2,
        ' and 81 passes 1. Any value outside 81, 82 and 91 to 95 goes to the branches below.
        If (glcForm_inMesReferAtual > 90 And glcForm_inMesReferAtual < 96) Or glcForm_inMesReferAtual = 81 Or glcForm_inMesReferAtual = 82 Then
            'Se o retroativo for de uma folha normal, então tenta buscar o valor pela 
            'Ficha Financeira mes normal  em arrayVerbaFicha. Se o vlMensal estiver 
            'zerado , o valor é buscado pelo ValorMedia (FormulaVerbaVlrMedia)

            If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).cdverbaOrigem = 2200 Then
                ' Verba de Décimo terceiro
                glcValorMedia = FormulaVerbaVlrMedia(glcForm_inMesReferAtual - 90, glcForm_cdConteudoAtual, 0)
                ' Applies only when the item's origin verba is 2200. A zero average falls back to
                ' the integral value of verba 2100's entry.
                If glcValorMedia = 0 Then
                    glcValorMedia = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).vlIntegral
                End If

            ElseIf glcForm_inMesReferAtual = 81 Or glcForm_inMesReferAtual = 82 Then
                ' Months 81 and 82 map to 1 and 2 and pass Nothing as the third argument, the same
                ' as month 93.
                glcValorMedia = FormulaVerbaVlrMedia(glcForm_inMesReferAtual - 80, glcForm_cdConteudoAtual, Nothing)

            ElseIf glcForm_inMesReferAtual = 93 Then
                glcValorMedia = FormulaVerbaVlrMedia(glcForm_inMesReferAtual - 90, glcForm_cdConteudoAtual, Nothing)

            Else
                ' Months 91, 92, 94 and 95 end up here, passing 1, 2, 4 or 5 with a third argument
                ' of 2.
                glcValorMedia = FormulaVerbaVlrMedia(glcForm_inMesReferAtual - 90, glcForm_cdConteudoAtual, 2)

            End If

            ' A zero or negative average skips FormulaGeral entirely, so the item adds nothing for
            ' these months.
            If glcValorMedia > 0 Then
                glcValorAux = glcValorMedia
                FormulaGeral(PVerba)
            End If

        ElseIf glcForm_inMesReferAtual = 0 Then

#Region "Retroativo Mês Normal "

            ' These two verba and item pairs force "I" or "M" regardless of the caller's option.
            ' The change stays local to this call.
            If PVerba = 1229 And glcForm_cdConteudoAtual = 3019 Then '(METAS - IT = 3413 E MC = 3019) - MUDADO DE 1129 PARA 3019 EM 22/01/2010 TORRAVO-685
                'Adição de mais uma verba de acordo com a chamdo Torravo-326  em 01/06/2007
                POpcao = "I"
            ElseIf PVerba = 1231 And glcForm_cdConteudoAtual = 3019 Then '(METAS - IT = 3413 E MC = 3019) - MUDADO DE 1129 PARA 3019 EM 22/01/2010 TORRAVO-685
                POpcao = "M"
            End If

            If POpcao = "M" Or POpcao = "I" Then

                ' For these two fixed pairs the monthly value wins. A zero monthly value falls
                ' back to the temporary value, so both being zero leaves glcValorAux at 0.
                If (PVerba = 3144 And glcForm_cdConteudoAtual = 3143) Or (PVerba = 3142 And glcForm_cdConteudoAtual = 3141) Then
                    If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMensal = 0 Then
                        glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlTemporario
                    Else
                        glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMensal
                    End If
                ElseIf POpcao = "M" Then
                    ' Takes the holiday or thirteenth-salary route. Either verba's process-type
                    ' string must contain "42", the employee must have holiday or thirteenth flags
                    ' set, the calculation type must be neither 8 nor 9, and PVerba must not be
                    ' 3242 to 3244.
                    If (InStr(LocVerbasTipoProcesso(PVerba), "42") > 0 Or InStr(LocVerbasTipoProcesso(glcForm_cdConteudoAtual), "42") > 0) And
                       (sncFuncionario("TemFerias").Value = 1 Or
                        sncFuncionario("TemDecimo").Value = 1) And
                         GlcTipoCalculo <> 8 And
                         GlcTipoCalculo <> 9 And
                         Not (PVerba = 3242 Or PVerba = 3243 Or PVerba = 3244) Then
                        ' With an average requested, the average is used. If the average is zero
                        ' and funDesprezaVerbaMediadeMovimento returns nonzero, the item's
                        ' integral value is used instead.
                        If PinMediaVerba = -1 Then
                            glcValorAux = valorMS

                            'Se há media salarial, então usa media, se não, usa o valor integral in40
                            If glcValorAux = 0 And funDesprezaVerbaMediadeMovimento(glcForm_cdConteudoAtual, PTipoMedia) Then glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral

                        ElseIf GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10 Then
                            ' Without an average, calculation types 1, 2, 9 and 10 take the
                            ' monthly value.
                            glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMensal
                        Else
                            ' Other types take the integral value unless the item's
                            ' InHabilitadoMovto flag is "B", in which case glcValorAux stays 0.
                            If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).InHabilitadoMovto.Value <> "B" Then
                                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                            End If
                        End If
                    Else
                        ' A positive temporary value is used only if VerificaVlMensalTemporario
                        ' approves it, and otherwise the result stays 0. Only then are the holiday
                        ' proportion and the average checked.
                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlTemporario > 0 Then
                            If VerificaVlMensalTemporario(PVerba, glcForm_cdConteudoAtual) Then
                                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlTemporario
                            End If
                        ElseIf arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inProporcionaDiasFerias.Value = "S" Then
                            ' (08/10/2008)
                            'Abaixo mudei a verifição para que nos retroativos,SEMPRE que os cálculos forem menores que um mes,
                            'proporcionalize os dias do ferias com os dias da depuração.
                            If GlcTipoCalculo = 3 Or locTransitouFeriasNaFolha Then
                                ' Holiday proportion from verba 1093. For example, an integral of
                                ' 3000 with qtIntegral 20 and QtMensal 10 gives 3000 / 30 * 10 =
                                ' 1000. When qtIntegral is 30 or more, the full integral is kept.
                                If arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).qtIntegral < 30 Then
                                    glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral / 30 * arrayVerbaFicha(arrayVerbaApontador(1093).Apontador).QtMensal
                                Else
                                    glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                                End If
                            End If
                        Else
                            ' A positive average wins. Otherwise the monthly value is used only
                            ' when funDesprezaVerbaMediadeMovimento returns nonzero, and if
                            ' neither holds glcValorAux stays 0.
                            If valorMS > 0 Then
                                glcValorAux = valorMS

                            ElseIf funDesprezaVerbaMediadeMovimento(glcForm_cdConteudoAtual, PTipoMedia) <> 0 Then
                                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMensal
                            End If

                        End If

                        ' Applies to every "M" path outside the holiday or thirteenth route. A
                        ' flagged non-system verba adds the item's vlMensalAnterior on top of
                        ' whatever was chosen above.
                        If Not EhVerbaSistema(PVerba) Then
                            'verba que tem em seu bit 8 da "inOpcoesVerba" da BaseOpcoesEventos ativado, a 
                            ' qual traz o campo vlMensal para o módulo complementar, essa verba é somada ao
                            ' cálculo de qualquer outra que utilize o campo sncBaseOpcoesEvento_vlMensal
                            If EhVerbaparaConsiderarValorMensalnaComplementar(PVerba) Then
                                ' This adds to glcValorAux rather than replacing it, so an earlier
                                ' value of 0 still yields just the previous monthly value.
                                glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlMensalAnterior
                            End If
                        End If

                    End If
                Else
                    ' This is the "I" option. When the item counts toward the base but is not
                    ' paid, the integral value is used only if PVerba's inSomaVlTemporario is "S".
                    ' Otherwise the average is preferred over the integral.
                    If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inIncidenciaSemPagto = True Then
                        'onde 'inSomaVlTemporario' = "S", soma o valorTemporário
                        If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inSomaVlTemporario.Value = "S" Then
                            glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                        End If
                    Else
                        If valorMS > 0 Then
                            glcValorAux = valorMS
                        Else
                            glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                        End If
                    End If
                End If

                ' Retification amounts are added only when PVerba itself has inSomaRetificacao
                ' set. Otherwise only the main value chosen above reaches FormulaGeral.
                If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inSomaRetificacao Then

#Region "Somente os retroativos de meses anteriores entram nesta parte "

                    ' Y is a shared flag. It starts at -1, which equals True in the "Y = True"
                    ' tests below, and each following check can set it to False to block both
                    ' credit and debit summing.
                    Y = -1

                    ' Blocks summing when the item has credit or debit values, its option flag 9
                    ' is -1, and PVerba's inRetificacaoMovtoCompl is 0.
                    If (arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC > 0 Or
                        arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD > 0) AndAlso
                        arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inOpcoesVerba(9) = -1 AndAlso
                        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inRetificacaoMovtoCompl = 0 Then

                        Y = False
                    End If


                    ' The discard list for PVerba is a string of 4-digit codes. For example, item
                    ' 312 is searched as "0312", and a match blocks summing.
                    If InStr(locArrayVerbasRetDesprezar(PVerba), VB6Methods.Format6(glcForm_cdConteudoAtual, "0000")) > 0 Then
                        Y = False
                    End If

                    ' PinMediaVerba = True compares against -1. An averaged verba with a credit
                    ' value is blocked.
                    If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC > 0 And
                        PTipoMedia > 0 And
                        PinMediaVerba = True Then 'INSERIDO PARA NÃO SOMAR EM RETIFICAÇÕES QUANDO A VERBA FOR F E TEVE MÉDIA - Feito em 29/01/2009

                        Y = False

                    End If

                    ' The credit side is skipped when the item's option flag 8 names PVerba
                    ' itself.
                    If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC > 0 And
                       Y = True Then

                        If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inOpcoesVerba(8) <> PVerba Then

                            ' The item's category decides which accumulator receives the credit.
                            Select Case arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value

                                Case "F" 'Se for FOLHA IT=MC - Feito em 25/01/2007
                                    ' For category "F", the employer thirteenth-salary charge
                                    ' verba goes to the deduction-credit total.
                                    If glcVerbaDesc_EncargoEmp13Slr = glcForm_cdConteudoAtual Then
                                        glcValorAuxDC = glcValorAuxDC + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC
                                    Else
                                        Select Case glcForm_cdConteudoAtual
                                            ' Any other "F" item outside this list adds nothing
                                            ' for credit. Items in the list replace glcValorAux
                                            ' instead of adding to it, and write -0.99 into
                                            ' PVerba's own vlIntegralC, not the item's.
                                            Case 1117,
                                                 1118,
                                                 1129,
                                                 1130,
                                                 1147,
                                                 1148,
                                                 1175,
                                                 1237,
                                                 1238,
                                                 1240,
                                                 1285,
                                                 1382,
                                                 1383,
                                                 1384,
                                                 1385,
                                                 1386,
                                                 1387,
                                                 1388,
                                                 1389
                                                '1237-DC = 0 quando ela é uma diferença de IRRF ,não deve alterar o valor retificado do IRRF
                                                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC

                                                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralC =
                                                   -0.99
                                        End Select
                                    End If

                                ' Category "V" adds to the main value when PVerba's
                                ' inTpProcessoContabil is "S". Otherwise it goes to the credit
                                ' total.
                                Case "V" 'Se for VP (vantagens pessoais) compoe IRPF

                                    If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inTpProcessoContabil.Value = "S" Then
                                        glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC
                                    Else
                                        glcValorAuxPC = glcValorAuxPC + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC
                                    End If

                                ' Deductions go to the deduction-credit total, and every category
                                ' except F, V and D goes to the credit total.
                                Case "D"
                                    glcValorAuxDC = glcValorAuxDC + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC

                                Case Else
                                    glcValorAuxPC = glcValorAuxPC + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralC

                            End Select
                        End If
                    End If
                    ' The debit side passes through the same Y gate but has no option-8 check.
                    If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD > 0 And
                        Y = True Then


                        ' Item 3181 adds its debit to the main value and writes -0.99 into
                        ' PVerba's own vlIntegralD.
                        If glcForm_cdConteudoAtual = 3181 Then

                            glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD
                            arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralD = -0.99

                        Else
                            With arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador)
                                Select Case .TpCategoria.Value

                                    ' Category "F" contributes nothing on the debit side.
                                    Case "F"

                                    Case "V"

                                        ' As on the credit side, "V" goes to the main value when
                                        ' contabil processing is "S" and to the debit total
                                        ' otherwise. "D" goes to the deduction-debit total, and
                                        ' every other category goes to the debit total.
                                        If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inTpProcessoContabil.Value = "S" Then
                                            glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD
                                        Else
                                            glcValorAuxPD = glcValorAuxPD + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD
                                        End If

                                    Case "D"
                                        glcValorAuxDD = glcValorAuxDD + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD
                                    Case Else
                                        glcValorAuxPD = glcValorAuxPD + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegralD
                                End Select
                            End With


                        End If


                    End If

#End Region
                End If
            Else
                ' Options other than "M" and "I" sum vlBaseCalculo. An unpaid item that counts
                ' toward the base counts only when PVerba's inSomaVlTemporario is "S".
                If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).inIncidenciaSemPagto = True Then
                    'Se verba Incide Base, mas não é Paga, então soma valor para retenção.
                    If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inSomaVlTemporario.Value = "S" Then
                        glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlBaseCalculo
                    End If
                Else
                    glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlBaseCalculo
                End If
            End If

            ' Rounding to 2 decimals through modComum.TruncaDecimal happens only for verbas whose
            ' inIncidenciaCalculo is "S", and it is applied to all five accumulators.
            If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inIncidenciaCalculo.Value = "S" Then

                glcValorAux = modComum.TruncaDecimal(glcValorAux, 2)
                glcValorAuxPC = modComum.TruncaDecimal(glcValorAuxPC, 2)
                glcValorAuxPD = modComum.TruncaDecimal(glcValorAuxPD, 2)
                glcValorAuxDC = modComum.TruncaDecimal(glcValorAuxDC, 2)
                glcValorAuxDD = modComum.TruncaDecimal(glcValorAuxDD, 2)
            End If

            ' FormulaGeral is skipped only when all five totals are zero and the operation is not
            ' "*". A "*" item always reaches FormulaGeral, even with nothing summed.
            If Not (glcValorAux = 0 And glcValorAuxPC = 0 And glcValorAuxPD = 0 And glcValorAuxDC = 0 And glcValorAuxDD = 0 And
                glcForm_tpOperacaoAtual <> "*") Then

                FormulaGeral(PVerba)

            End If

#End Region

        Else
            ' Month 99 reads every stored competence of this calculation type and habilitation for
            ' the item, newest first, with no date filter beyond year > 1900.
            If glcForm_inMesReferAtual = 99 Then

                ' The values are concatenated straight into the SQL text, so each must already be
                ' numeric.
                glbSQL = "SELECT vlMensal,vlIntegral,vlBaseCalculo,inRetificacao FROM FichaFinanceira"
                glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                glbSQL = glbSQL & "   and (year(dtCompetencia) > 1900"
                glbSQL = glbSQL & "   and tpCalculo = " & GlcTipoCalculo
                glbSQL = glbSQL & "   and sqHabilitacao = " & glcSqHabilitacao & ")"
                glbSQL = glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
                glbSQL = glbSQL & " ORDER BY dtCompetencia DESC"

                Call supConsultaSQL(glbSQL, Nothing, glbDatabaseEmpresaODBC, snpWorkCalculo)

            Else
                ' Moves back glcForm_inMesReferAtual months from glcDataCalculo. For example, 2
                ' gives the competence two months earlier, and the same shift is rebuilt inside
                ' both queries below.
                locDataFicha = VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy"))

                'Foi incluido a fim de trazer os valores originais do ultimo calculo retroativo
                If ehCalculoRetroativo Then
                    ' Reads the stored values of the last retroactive calculation (tpCalculo 10,
                    ' habilitation 1) for that competence. The date is written as a #mm/dd/yyyy#
                    ' literal.
                    glbSQL = " SELECT vlMensal,vlIntegral,vlBaseCalculo,inRetificacao FROM FichaFinanceiraCalculo"
                    glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "   and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and (dtCompetencia = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy")), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & "   and tpCalculo = 10"
                    glbSQL = glbSQL & "   and sqHabilitacao = 1)"
                    glbSQL = glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
                    glbSQL = glbSQL & "   ORDER BY inRetificacao ASC "

                    Call supConsultaSQL(glbSQL, Nothing, glbDatabaseEmpresaODBC, snpWorkCalculo)

                    ' The row count decides whether the FichaFinanceira query below runs. Any rows
                    ' found here are used instead.
                    qtdFichaCalculoRetroativo = snpWorkCalculo.RecordCount
                End If

                ' Reached when no retroactive rows exist or ehCalculoRetroativo is False. It reads
                ' tpCalculo 9 rows from FichaFinanceira for the same competence.
                If qtdFichaCalculoRetroativo = 0 Then
                    glbSQL = "SELECT vlMensal,vlIntegral,vlBaseCalculo,inRetificacao FROM FichaFinanceira"
                    glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and (dtCompetencia = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -glcForm_inMesReferAtual, VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy")), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and tpCalculo = 9"
                    glbSQL = glbSQL & "   and sqHabilitacao = 1)"
                    glbSQL = glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
                    glbSQL = glbSQL & "   ORDER BY inRetificacao ASC "

                    Call supConsultaSQL(glbSQL, Nothing, glbDatabaseEmpresaODBC, snpWorkCalculo)
                End If

            End If

            ' Sums every row of whichever query ran. Rows flagged "B" add their monthly or
            ' integral value. Rows flagged "C" or "D" go to credit or debit totals only when
            ' PVerba sums retifications, split by whether the item's category is "D".
            While Not snpWorkCalculo.EOF
                If POpcao = "M" Or POpcao = "I" Then
                    If snpWorkCalculo("inRetificacao").Value = "B" Then
                        If POpcao = "M" Then
                            glcValorAux = glcValorAux + snpWorkCalculo("vlMensal").Value
                        ElseIf POpcao = "I" Then
                            glcValorAux = glcValorAux + snpWorkCalculo("vlIntegral").Value
                        End If
                    ElseIf arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inSomaRetificacao Then
                        If snpWorkCalculo("inRetificacao").Value = "C" Then 'Retificação a Crédito
                            If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" Then
                                glcValorAuxDC = glcValorAuxDC + snpWorkCalculo("vlIntegral").Value
                            Else
                                glcValorAuxPC = glcValorAuxPC + snpWorkCalculo("vlIntegral").Value
                            End If
                        End If
                        If snpWorkCalculo("inRetificacao").Value = "D" Then 'Retificação a Débito 
                            If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).TpCategoria.Value = "D" Then
                                glcValorAuxDD = glcValorAuxDD + snpWorkCalculo("vlIntegral").Value
                            Else
                                glcValorAuxPD = glcValorAuxPD + snpWorkCalculo("vlIntegral").Value
                            End If
                        End If
                    End If
                Else
                    ' Options other than "M" and "I" add vlBaseCalculo from every row, whatever
                    ' its retification flag.
                    glcValorAux = glcValorAux + snpWorkCalculo("vlBaseCalculo").Value
                End If
                snpWorkCalculo.MoveNext()
            End While

            ' Same rule as the normal-month path: all five totals at zero skip FormulaGeral unless
            ' the operation is "*".
            If Not (glcValorAux = 0 And glcValorAuxPC = 0 And glcValorAuxPD = 0 And glcValorAuxDC = 0 And glcValorAuxDD = 0 And
                   glcForm_tpOperacaoAtual <> "*") Then
                FormulaGeral(PVerba)
            End If

            ' Every route into this branch runs a query, so the shared recordset is always open
            ' here and is closed once the rows have been summed.
            snpWorkCalculo.Close()
        End If

    End Sub

#End Region

End Module
