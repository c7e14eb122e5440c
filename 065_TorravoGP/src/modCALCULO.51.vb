' Turns off the employer and employee charge items (encargos) whose calculation base is missing
' for one item of the calculation sequence, chosen by the shared index x. Each block fires only
' when arrayVerbaSequencia(x) is one of the control items 3123, 3120, 3159, 3121 or 3124. Most
' blocks fire only when that control item's monthly value is zero, and all of them reach the
' records through arrayVerbaApontador, which maps an item code to its slot in arrayVerbaFicha.
' Disabling always follows one pattern: zero the four quantity and value fields and set the
' record, movement and process flags to "N". In a few cases a value is instead reloaded through
' BuscaEncargosAnterior and the routine returns at once.
Imports VBLibrary

Partial Public Module modCALCULO

#Region "INSS O.Det/Folha/Recis/Adiantto"
    ''' <summary>
    ''' Works only on shared state: x picks the current sequence item, and Y is a module-level flag
    ''' that each block resets to 0 and sets to -1 when no base hours exist. Because x is fixed for
    ''' one call, at most one of the five cdVerba blocks can match, so the Exit Sub statements below
    ''' only end a call that had nothing left to do.
    ''' </summary>
    Public Sub DesabilitaEncargosSemBase()
        'Foi retirado do Final do Prg pois dava Problema quando usuario calculava em Aberto e depois simulava 12aF e depois re-calculava em Aberto.
        '.. ao ser proc.Recisão era Excluido o Enc.GPS 2075 e havia condições de recriar-lo ao re-calcular 13sAa integral.
        '-----------------------------------------------------------------------------
        '          Vrb 3123 - biDesabInssAvulsFolha - Inss Complem.Folha/Adiantto/Recisão"
        '-----------------------------------------------------------------------------
        If arrayVerbaSequencia(x).cdVerba = 3123 Then
            ' A zero monthly value on control item 3123 is what permits disabling; with a non-zero
            ' value only the ElseIf below, which compares item 1260 with locVlFinalIntervalo, can
            ' act.
            If arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal = 0 Then
                ' Y must be cleared here, since it is shared and may still hold -1 from an earlier
                ' item.
                Y = 0
                ' No proportional hours means no base at all, whatever the calculation type. When
                ' GlcTipoCalculo is 1 and locHrsProporcional is non-zero, neither test runs and Y
                ' stays 0.
                If locHrsProporcional = 0 Then
                    Y = -1
                ElseIf GlcTipoCalculo <> 1 Then
                    ' The base is the monthly value of item 2200 plus single-day hours from
                    ' calendar slots 4 and 5 plus remunerated absence hours. For example 0 + 0 + 0
                    ' + 0 gives 0 and sets Y to -1, while 8 absence hours give 8 and leave Y at 0
                    ' unless the next test applies.
                    If arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlMensal + MatrizInstalacaoCalendario(4).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(5).qtUnicoHorasDia_1 + glcHrsAfastRemunerado = 0 Then
                        Y = -1
                    ElseIf GlcTipoCalculo = 3 And locinPgtoSalarioMesFerias = "S" And MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = 0 Then
                        Y = -1
                    End If
                End If
                ' Y = -1 disables the charge items, while Y = 0 only clears item 1367 for
                ' calculation type 2. In both cases the TemOutrosContratos check after this If
                ' still runs.
                If Y = -1 Then
                    'Considero Encargos Recis Ind com resdc salário
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).qtIntegral = 0
                    ' Items 1127 and 1110 are disabled whenever the base is missing. If
                    ' TemOutrosContratos is 1, the block further down sets 1127 up again.
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inHabilitadoProcesso.Value = "N"
                    ' Item 1110 receives the same seven-field reset as 1127, and the later checks
                    ' do not restore it.
                    arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).inHabilitadoProcesso.Value = "N"
                    ' locInDescIRRFeINSS chooses the branch: -1 disables 1260 and, after that,
                    ' 1302, 1344 and the destination of 1302 under narrower conditions, while any
                    ' other value clears only item 1302.
                    If locInDescIRRFeINSS = -1 Then
                        ' Item 1260 is cleared only when its integral value is already zero and
                        ' TemMultiFerias is not 2. The reset therefore changes the quantities and
                        ' flags, not the value.
                        If arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral = 0 And sncFuncionario("TemMultiFerias").Value <> 2 Then
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).qtIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).QtMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).inGravaFicha.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).InHabilitadoMovto.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).inHabilitadoProcesso.Value = "N"
                        End If
                        ' This reads 1260 after the step above, but that step acts only when 1260
                        ' was zero, so a positive value here is still the original one. All three
                        ' conditions are needed: positive 1260, TemRescisaoOutras = 1 and
                        ' calculation type 9.
                        If arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral > 0 And sncFuncionario("TemRescisaoOutras").Value = 1 And GlcTipoCalculo = 9 Then
                            arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).qtIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).QtMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inGravaFicha.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).InHabilitadoMovto.Value = "N"
                            ' cdverbaDestino is read after the flags of 1302 are reset, which is
                            ' fine because the reset leaves that field alone.
                            arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inHabilitadoProcesso.Value = "N"
                            'Se tem Verba DesCadastro.
                            If arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino > 0 Then
                                ' Follows the link from 1302 to its destination item's code, then
                                ' through arrayVerbaApontador to that item's slot, and gives it
                                ' the same reset. A destination code of 0 or less means there is
                                ' no linked item, so nothing else is touched.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).qtIntegral = 0
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).QtMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).vlIntegral = 0
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).vlMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).inGravaFicha.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).inHabilitadoProcesso.Value = "N"
                            End If
                            ' Only when TemMultiFerias is exactly 0 are 1260, whose value is
                            ' positive on this path, and 1344 disabled as well. A value of 1 or 2
                            ' keeps both items as they are.
                            If sncFuncionario("TemMultiFerias").Value = 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).qtIntegral = 0
                                arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).QtMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral = 0
                                arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).inGravaFicha.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).InHabilitadoMovto.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).inHabilitadoProcesso.Value = "N"
                                ' Item 1344 is reset only here, together with 1260, and only for
                                ' the case of no multiple holidays.
                                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).qtIntegral = 0
                                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).QtMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlIntegral = 0
                                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).vlMensal = 0
                                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).inGravaFicha.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).InHabilitadoMovto.Value = "N"
                                arrayVerbaFicha(arrayVerbaApontador(1344).Apontador).inHabilitadoProcesso.Value = "N"
                            End If
                        End If
                    Else
                        'Anula Encargos do 13-Salario-Rescisão quando Nao está Previsto Incidencia do INSS
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).qtIntegral = 0
                        ' This runs when locInDescIRRFeINSS is anything but -1, so 1302 is
                        ' disabled outright, with no checks on 1260 or the contract flags.
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).InHabilitadoMovto.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inHabilitadoProcesso.Value = "N"
                    End If
                Else
                    ' Here the base exists (Y = 0), yet for calculation type 2 item 1367 is still
                    ' disabled whenever control item 3123 has a zero monthly value.
                    If GlcTipoCalculo = 2 Then
                        arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).InHabilitadoMovto.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).inHabilitadoProcesso.Value = "N"
                    End If
                End If
                ' This test runs whether Y ended as 0 or -1. With other contracts present, item
                ' 1127 is rebuilt, which overrides any zeroing of it above.
                If sncFuncionario("TemOutrosContratos").Value = 1 Then
                    'Considero Encargos Recis Ind com resdc salário
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).QtMensal = 0
                    ' The previously recorded amount from BuscaEncargosAnterior becomes the
                    ' integral value, called with the current calculation type, calculation date
                    ' and payroll payment date and with item 1127 as both source and target code.
                    ' The monthly quantity and value stay at zero.
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1127, -1, 1127, False, False, True)
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inGravaFicha.Value = "S"
                    ' Rebuilt items are marked "S" for writing to the record, "I" for movement and
                    ' "B" as the enabling type, while the process flag stays "N"; the other reload
                    ' spots in this routine use the same flag set.
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).InHabilitadoMovto.Value = "I"
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).tpHabilitacao.Value = "B"
                    ' Leaving here skips the rest of the routine. The remaining blocks test other
                    ' item codes for the same x, so for item 3123 they would not run anyway.
                    Exit Sub
                End If
            ElseIf arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral = locVlFinalIntervalo Then
                'Considero Encargos Recis Ind com resdc salário
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).qtIntegral = 0
                ' This branch is reached only when the monthly value of 3123 is non-zero. An exact
                ' match of item 1260's integral value with locVlFinalIntervalo is enough to reload
                ' 1127, with the same call and flags as the contract case above.
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1127, -1, 1127, False, False, True)
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).InHabilitadoMovto.Value = "I"
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).tpHabilitacao.Value = "B"
                ' Same early return as above; no other block would match x here.
                Exit Sub
            End If
        End If
        '-----------------------------------------------------------------------------
        '          Vrb 3120 - biDesabIrrfAvulsFolha - Ir Complem.Folha/Adiantto/Recisão"
        '-----------------------------------------------------------------------------
        If arrayVerbaSequencia(x).cdVerba = 3120 Then
            ' Control item 3120 uses the same -1/0 flag pattern on Y, and a zero monthly value is
            ' again required before anything is disabled.
            If arrayVerbaFicha(arrayVerbaApontador(3120).Apontador).vlMensal = 0 Then
                Y = 0
                If locHrsProporcional = 0 Then
                    Y = -1
                ElseIf GlcTipoCalculo <> 1 Then
                    ' Unlike the 3123 test, the base here adds calendar slot 2 instead of the
                    ' monthly value of item 2200, and there is no special case for type 3. For
                    ' example slots 2, 4 and 5 at 0 and absence hours at 0 give 0, so Y becomes
                    ' -1.
                    If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(4).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(5).qtUnicoHorasDia_1 + glcHrsAfastRemunerado = 0 Then
                        Y = -1
                    End If
                End If
                ' When Y stays 0 this block changes nothing, because unlike the 3123 block it has
                ' no else branch.
                If Y = -1 Then
                    'Considero Encargos Recis Ind com resdc salário
                    arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).qtIntegral = 0
                    ' Items 1114 and 1269 are disabled in both branches of locInDescIRRFeINSS.
                    arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).inHabilitadoProcesso.Value = "N"
                    ' -1 disables the pair 1182 and 1044, and any other value disables the
                    ' parallel pair 1188 and 1048.
                    If locInDescIRRFeINSS = -1 Then
                        arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).InHabilitadoMovto.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).inHabilitadoProcesso.Value = "N"
                        ' The positive-value check has to come before 1044 is zeroed, otherwise
                        ' the warning could never be written.
                        If arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).vlIntegral > 0 Then
                            ' Writes the registration number and contract sequence to file number
                            ' 1, which this call assumes is already open. The routine goes on and
                            ' still clears the item, so the warning is only a note in the log.
                            VB6FileMethods.FilePrintLine6(1, "Funcionário= " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " sem Base IR com Ded. IRRF Entidade Ext(Desvincular pagto)")
                        End If
                        ' The external-entity item 1044 is cleared whether or not the warning was
                        ' written.
                        arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).InHabilitadoMovto.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).inHabilitadoProcesso.Value = "N"
                    Else
                        ' This is the counterpart of the -1 branch for the other setting of
                        ' locInDescIRRFeINSS: item 1188 takes the place of 1182.
                        arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).InHabilitadoMovto.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).inHabilitadoProcesso.Value = "N"
                        ' Same order rule as for 1044: the value of 1048 is tested while it is
                        ' still unchanged, then reset.
                        If arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).vlIntegral > 0 Then
                            VB6FileMethods.FilePrintLine6(1, "Funcionário= " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " sem Base IR com Ded. IRRF Entidade Ext(Desvincular pagto)")
                        End If
                        ' Item 1048 is cleared after the warning, whatever its value was.
                        arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).InHabilitadoMovto.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).inHabilitadoProcesso.Value = "N"
                    End If
                End If
            End If
        End If
        '-----------------------------------------------------------------------------
        '          Vrb 3159 - biDesabIrrfAvulsFolha - Ir Compl.Folha/Adiantto/Recisão/On-Line"
        '-----------------------------------------------------------------------------
        If arrayVerbaSequencia(x).cdVerba = 3159 Then
            ' Control item 3159 uses the same test as 3120, but it disables one fixed set of
            ' items, with no branch on locInDescIRRFeINSS.
            If arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal = 0 Then
                Y = 0
                If locHrsProporcional = 0 Then
                    Y = -1
                ElseIf GlcTipoCalculo <> 1 Then
                    ' The base sum is the same as in the 3120 block: calendar slots 2, 4 and 5
                    ' plus remunerated absence hours.
                    If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(4).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(5).qtUnicoHorasDia_1 + glcHrsAfastRemunerado = 0 Then
                        Y = -1
                    End If
                End If
                ' Five items are reset together, 1161, 1160, 1199, 1309 and 1310, and none of them
                ' is reloaded afterwards.
                If Y = -1 Then
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).inHabilitadoProcesso.Value = "N"

                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).inHabilitadoProcesso.Value = "N"

                    arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).inHabilitadoProcesso.Value = "N"

                    arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).inHabilitadoProcesso.Value = "N"

                    arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).inHabilitadoProcesso.Value = "N"
                End If
            End If
        End If
        '-----------------------------------------------------------------------------
        '          Vrb 3121 - biDesabInssAvulsFolha - Inss Complem.Folha/Adiantto/Recisão/On-Line"
        '-----------------------------------------------------------------------------
        If arrayVerbaSequencia(x).cdVerba = 3121 Then
            ' Control item 3121 works like 3120: a zero monthly value on it opens the base check.
            If arrayVerbaFicha(arrayVerbaApontador(3121).Apontador).vlMensal = 0 Then
                Y = 0
                If locHrsProporcional = 0 Then
                    Y = -1
                ElseIf GlcTipoCalculo <> 1 Then
                    ' It uses the same four-term hours sum as the 3120 and 3159 blocks.
                    If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(4).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(5).qtUnicoHorasDia_1 + glcHrsAfastRemunerado = 0 Then
                        Y = -1
                    End If
                End If
                ' Items 1115 and 1270 are always disabled when there is no base, while the third
                ' item depends on locInDescIRRFeINSS.
                If Y = -1 Then
                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).inHabilitadoProcesso.Value = "N"

                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).inHabilitadoProcesso.Value = "N"

                    ' -1 disables 1179, and any other value disables 1165. The two are
                    ' alternatives, never both in one call.
                    If locInDescIRRFeINSS = -1 Then
                        arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).InHabilitadoMovto.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).inHabilitadoProcesso.Value = "N"
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).InHabilitadoMovto.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).inHabilitadoProcesso.Value = "N"
                    End If
                End If
            End If
        End If
        '-----------------------------------------------------------------------------
        '          Vrb 3124 - biDesabInssAvulsFeriasIrSlr13 - Inss Complem.Folha/Adiantto/Recisão"
        '-----------------------------------------------------------------------------
        If arrayVerbaSequencia(x).cdVerba = 3124 Then
            ' Control item 3124 skips the hours check; only the calculation type and its own zero
            ' monthly value matter. For type 2, item 1407 alone is disabled and the routine
            ' returns at once.
            If GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(3124).Apontador).vlMensal = 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).inGravaFicha.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).InHabilitadoMovto.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).inHabilitadoProcesso.Value = "N"
                ' The return also skips the type 7 branch, which could not apply to type 2 anyway.
                Exit Sub
            Else
                ' The calculation type is tested again because the Else is also reached for type 2
                ' when the monthly value of 3124 is non-zero. In that case this condition is false
                ' and nothing happens.
                If GlcTipoCalculo = 7 And arrayVerbaFicha(arrayVerbaApontador(3124).Apontador).vlMensal = 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1194).Apontador).inHabilitadoProcesso.Value = "N"

                    ' Item 1029 is disabled along with 1194 before the reload check on 1128.
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1029).Apontador).inHabilitadoProcesso.Value = "N"

                    ' Item 1128 is reloaded only when it has no integral value of its own and item
                    ' 1193 is positive, so an existing amount in 1128 is never overwritten.
                    If arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlIntegral = 0 And arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlIntegral > 0 Then
                        ' Without a valid 13th-salary payment date there is nothing to pass to the
                        ' lookup, and 1128 stays at zero.
                        If VB6Methods.IsDate6(locDtPagto13SlrAnual) Then
                            ' The lookup is forced to calculation type 6 whatever the current type
                            ' is. It gets the first day of the month of locDtParcela13sAnual,
                            ' built as "01/" plus its month and year (a parcel date in month 11
                            ' gives "01/11/" followed by its year), along with the annual
                            ' 13th-salary payment date.
                            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlIntegral = BuscaEncargosAnterior(6, "01/" & VB6Methods.Format6(locDtParcela13sAnual, "mm/yyyy", 0, 0), locDtPagto13SlrAnual, 1128, -1, 1128, False, False, True)
                            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).InHabilitadoMovto.Value = "I"
                            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).inHabilitadoProcesso.Value = "N"
                            ' These are the same reload flags as used for item 1127, so 1128 is
                            ' written to the record but stays out of processing.
                            arrayVerbaFicha(arrayVerbaApontador(1128).Apontador).tpHabilitacao.Value = "B"
                        End If
                    End If
                End If
            End If
        End If

    End Sub

#End Region

End Module
