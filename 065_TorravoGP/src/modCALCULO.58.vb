' Moves amounts taken from earlier calculations into the current calculation's verba table,
' arrayVerbaFicha, and marks those entries to be written. Each entry is reached through
' arrayVerbaApontador(code).Apontador, which gives the position of that verba code in
' arrayVerbaFicha. Most steps end by setting the same four flags: inGravaFicha "S",
' InHabilitadoMovto "S", inHabilitadoProcesso "N" and tpHabilitacao "B". Amounts come from
' BuscaEncargosAnterior, BuscaValorFicha and BuscaValorMatriculaAnt, driven by shared module state
' such as GlcTipoCalculo, glcDataCalculo, the loc* payment dates, snpWorkDecimo and the current
' employee row sncFuncionario, so that state must be loaded before any routine here runs.
' EncargosIRRF13S is the main path: it builds 1193 and then either 1074 or 1184, flags a fixed
' list of other verbas, and calls DesabilitataRetificacao_3154 only after 3154 has been flagged.
Partial Module modCALCULO


    ''' <summary>
    ''' Returns without touching the table unless all of these hold: the calculation type is 3, the
    ''' employee has TemMultiFerias = 1, locinPgtoSalarioMesFerias is "S" and verba 1260 already
    ''' holds a positive vlIntegral. The guard joins them with And, not AndAlso, so every operand is
    ''' evaluated, including the 1260 lookup, even when an earlier one is already false.
    ''' </summary>
    Public Sub EncargosINSSFeriascomVencimentos()
        '   --------------------------------------------------------------------
        '   Busca encargos INSS com vencimento, quando o mês da FOLHA
        '   tem vencimentos em FERIAS, este procedimento faz o cálculo da folha
        '   neste caso, com vencimentos.
        '01/09/2010
        '17/03/2008
        'Alterado para tratar em aparte ao encargos abaixo, neste procedimento
        'apenas.


        If Not (GlcTipoCalculo = 3 And sncFuncionario("TemMultiFerias").Value = 1 And locinPgtoSalarioMesFerias = "S" And arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral > 0) Then Exit Sub

        ' 1489 is overwritten, not added to, so any value it held before is lost. Its new value is
        ' the sum of two lookups under the current type and locDtPagtoFolha: one for source verba
        ' 1110 and one for source verba 1160. For example, lookups of 300 and 45 leave 345 in
        ' vlIntegral.
        arrayVerbaFicha(arrayVerbaApontador(1489).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1110, 0, 1489, False, False, True)
        arrayVerbaFicha(arrayVerbaApontador(1489).Apontador).vlIntegral +=
            BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1160, 0, 1489, False, False, True)

        ' The four flags mark the entry to be written to the ficha and enabled for movement but
        ' not for processing, with habilitation type "B". The same pattern is repeated for 1490
        ' through 1493.
        arrayVerbaFicha(arrayVerbaApontador(1489).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1489).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1489).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1489).Apontador).tpHabilitacao.Value = "B"

        ' 1490 to 1493 receive only flags in this routine, so whatever amounts they already hold
        ' are what get marked for writing.
        arrayVerbaFicha(arrayVerbaApontador(1490).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1490).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1490).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1490).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(1491).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1491).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1491).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1491).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(1492).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1492).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1492).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1492).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(1493).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1493).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1493).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1493).Apontador).tpHabilitacao.Value = "B"

    End Sub

    ''' <summary>
    ''' Adds two amounts for one narrow employee profile: calculation type 1 or 9, TpInss "C" or
    ''' "T", category 13, a positive TemDecimo, CBO group 5153 and CBO code 20. When the profile
    ''' does not match, nothing is changed or reset.
    ''' </summary>
    Public Sub EncargosINSS13sConselheiroTutelar()
        '   --------------------------------------------------------------------
        '   Este regra não existe para o Recis.
        '18/09/2005
        '01/09/2010

        If (GlcTipoCalculo = 1 Or GlcTipoCalculo = 9) AndAlso (sncFuncionario("TpInss").Value = "C" Or sncFuncionario("TpInss").Value = "T") Then
            ' The four conditions are joined with And, so every field is read even when the first
            ' one already fails. TemDecimo must be greater than zero; a zero or negative value
            ' skips the block.
            If sncFuncionario("cdCategoriaTrabalhador").Value = 13 And
                sncFuncionario("TemDecimo").Value > 0 And
                sncFuncionario("cdGrupoCboCargo").Value = 5153 And
                sncFuncionario("cdCboCargo").Value = 20 Then

                ' The += keeps whatever 1430 already holds and adds the VM value of verba 3124
                ' found for glcDataCalculo on top. A second call within the same calculation would
                ' therefore add the amount twice.
                arrayVerbaFicha(arrayVerbaApontador(1430).Apontador).vlIntegral +=
                    modFOLHA.BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, 6, 1, 3124, "W")
                arrayVerbaFicha(arrayVerbaApontador(1430).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1430).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1430).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1430).Apontador).tpHabilitacao.Value = "B"
                ' Both quantities are zeroed, so only the value is carried into the ficha.
                arrayVerbaFicha(arrayVerbaApontador(1430).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1430).Apontador).QtMensal = 0

                ' Same accumulation as for 1430, this time onto 1370 using source verba 1111.
                arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral +=
                    modFOLHA.BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, 6, 1, 1111, "W")
                arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).tpHabilitacao.Value = "B"
                arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).QtMensal = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds 1193 from source 3122, then, depending on locInDescIRRFeINSS, builds either 1074 or
    ''' 1184 from source 1116. Each total ends up in vlIntegral, and vlMensal is used only as a
    ''' temporary addend that is cleared afterwards. For type 9 the routine returns at once when the
    ''' period end date sorts before the period reference start; formatting both as fixed-width
    ''' yyyy/mm/dd makes the string comparison follow date order.
    ''' </summary>
    Public Sub EncargosIRRF13S()
        '   ----------------------------------------------------------------
        If GlcTipoCalculo = 9 And VBLibrary.VB6Methods.Format6(modESCALA.glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6(modESCALA.glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then Exit Sub

        ' Quantities are always cleared for 1193, even on paths that leave its value unchanged.
        arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).QtMensal = 0
        ' Types 3 through 8 take the 13th-salary route, where Tp13Salario chooses the source types
        ' and payment dates. Every other type, including 1, 2 and 9, reads the current type with
        ' locDtPagtoFolha in the Else branch. A Tp13Salario value other than "A", "D" or "F"
        ' leaves vlIntegral as it was.
        If (GlcTipoCalculo > 2) And (GlcTipoCalculo < 9) Then
            If snpWorkDecimo("Tp13Salario").Value = "A" Then
                ' "A" takes a single lookup under type 5 with the 13th-salary payment date.
                arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlIntegral = BuscaEncargosAnterior(5, glcDataCalculo, locDtPagto13Slr, 3122, -1, 1193, False, False, True)
            ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                ' For "D", the advance part is fetched only when locDtPagto13SlrAdto is a valid
                ' date. Otherwise vlIntegral keeps whatever it held on entry, and the type 6 part
                ' is added onto it below.
                If VBLibrary.VB6Methods.IsDate6(locDtPagto13SlrAdto) Then
                    ' "01/" plus mm/yyyy builds the first day of the advance parcel's month in
                    ' dd/mm/yyyy form, which is used as the reference date for the lookup.
                    arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlIntegral = BuscaEncargosAnterior(5, "01/" + VBLibrary.VB6Methods.Format6(locDtParcela13sAdto, "mm/yyyy", 0, 0), locDtPagto13SlrAdto, 3122, -1, 1193, False, False, True)
                End If
                '21/03/2005 - Inclusão do parâmetro Ultima Matrícula no Mês porque nąo estava calculando adiantamento quando
                'rescindia no mês.
                arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlMensal = BuscaEncargosAnterior(6, glcDataCalculo, locDtPagto13Slr, 3122, -1, 1193, False, False, CBool(sncFuncionario("EhUltimaMatriculaPessoa").Value))
                ' Worked example: an advance of 120 and a type 6 part of 80 give a vlIntegral of
                ' 200. vlMensal is set to 0 after the branch, so only the 200 survives.
                arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlIntegral +=
                    arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlMensal
            ElseIf snpWorkDecimo("Tp13Salario").Value = "F" Then
                ' For "F", the annual part is fetched only while vlIntegral is still zero, so a
                ' value already present on entry is kept. The type 7 part is added in every case.
                If arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlIntegral = 0 Then
                    If VBLibrary.VB6Methods.IsDate6(locDtPagto13SlrAnual) Then
                        arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlIntegral = BuscaEncargosAnterior(6, "01/" + VBLibrary.VB6Methods.Format6(locDtParcela13sAnual, "mm/yyyy", 0, 0), locDtPagto13SlrAnual, 3122, -1, 1193, False, False, True)
                    End If
                End If
                ' The type 7 part uses glcDataCalculo and locDtPagto13Slr, like the type 6 part in
                ' the "D" branch.
                arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlMensal = BuscaEncargosAnterior(7, glcDataCalculo, locDtPagto13Slr, 3122, -1, 1193, False, False, True)
                arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlIntegral +=
                    arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlMensal
            End If
        Else
            ' Types outside 3 to 8 replace vlIntegral with a single lookup under their own type.
            arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 3122, -1, 1193, False, False, True)
        End If

        ' Clearing vlMensal here leaves the whole total in vlIntegral on every path.
        arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).vlMensal = 0

        arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1193).Apontador).tpHabilitacao.Value = "B"

        ' -1 is VB True. It selects 1074 as the destination; any other value selects 1184. Both
        ' use source 1116 and the same 13th-salary branching as 1193.
        If locInDescIRRFeINSS = -1 Then
            ' An entry whose movement flag is "I" is left completely untouched, values and flags
            ' alike.
            If arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).InHabilitadoMovto.Value <> "I" Then
                arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).QtMensal = 0
                If (GlcTipoCalculo > 2) And (GlcTipoCalculo < 9) Then
                    If snpWorkDecimo("Tp13Salario").Value = "A" Then
                        arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlIntegral = BuscaEncargosAnterior(5, glcDataCalculo, locDtPagto13Slr, 1116, -1, 1074, False, False, True)
                    ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                        If VBLibrary.VB6Methods.IsDate6(locDtPagto13SlrAdto) Then
                            arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlIntegral = BuscaEncargosAnterior(5, "01/" + VBLibrary.VB6Methods.Format6(locDtParcela13sAdto, "mm/yyyy", 0, 0), locDtPagto13SlrAdto, 1116, -1, 1074, False, False, True)
                        End If
                        arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlMensal = BuscaEncargosAnterior(6, glcDataCalculo, locDtPagto13Slr, 1116, -1, 1074, False, False, True)
                        arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlIntegral +=
                            arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlMensal
                    ElseIf snpWorkDecimo("Tp13Salario").Value = "F" Then
                        ' Unlike 1193, here the type 7 part is fetched and added only when
                        ' vlIntegral was zero on entry, so a nonzero 1074 keeps its value
                        ' unchanged.
                        If arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlIntegral = 0 Then
                            If VBLibrary.VB6Methods.IsDate6(locDtPagto13SlrAnual) Then
                                arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlIntegral = BuscaEncargosAnterior(6, "01/" + VBLibrary.VB6Methods.Format6(locDtParcela13sAnual, "mm/yyyy", 0, 0), locDtPagto13SlrAnual, 1116, -1, 1074, False, False, True)
                            End If
                            arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlMensal = BuscaEncargosAnterior(7, glcDataCalculo, locDtPagto13Slr, 1116, -1, 1074, False, False, True)
                            arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlIntegral +=
                                arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlMensal
                        End If
                        'INSS do 13 sobre a antecipação do 13 sobre Férias.
                        If VBLibrary.VB6Methods.IsDate6(locDtParcela13sAnual) Then
                            ' 1469 takes the VI value of verba 3274 dated on the first day of the
                            ' annual parcel's month.
                            arrayVerbaFicha(arrayVerbaApontador(1469).Apontador).vlMensal = modFOLHA.BuscaValorFicha("B", "VI", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "01/" + VBLibrary.VB6Methods.Format6(locDtParcela13sAnual, "mm/yyyy", 0, 0), 6, 1, 3274, " ")
                        End If
                        ' vlIntegral accumulates vlMensal here. Unlike 1074 and 1184, 1469's
                        ' vlMensal is not cleared afterwards.
                        arrayVerbaFicha(arrayVerbaApontador(1469).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1469).Apontador).vlIntegral + arrayVerbaFicha(arrayVerbaApontador(1469).Apontador).vlMensal

                        arrayVerbaFicha(arrayVerbaApontador(1469).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1469).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1469).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1469).Apontador).tpHabilitacao.Value = "B"
                    End If
                Else
                    ' Outside types 3 to 8, 1074 comes from a single lookup under the current type
                    ' and locDtPagtoFolha.
                    arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1116, -1, 1074, False, False, True)
                End If

                ' As with 1193, the total stays only in vlIntegral.
                arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).vlMensal = 0

                arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1074).Apontador).tpHabilitacao.Value = "B"
            End If
        Else
            ' Same structure as the 1074 path but with 1184 as the destination, and without the
            ' 1469 step in the "F" branch.
            If arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).InHabilitadoMovto.Value <> "I" Then
                arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).QtMensal = 0
                If (GlcTipoCalculo > 2) And (GlcTipoCalculo < 9) Then
                    If snpWorkDecimo("Tp13Salario").Value = "A" Then
                        arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlIntegral = BuscaEncargosAnterior(5, glcDataCalculo, locDtPagto13Slr, 1116, -1, 1184, False, False, True)
                    ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                        If VBLibrary.VB6Methods.IsDate6(locDtPagto13SlrAdto) Then
                            arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlIntegral = BuscaEncargosAnterior(5, "01/" + VBLibrary.VB6Methods.Format6(locDtParcela13sAdto, "mm/yyyy", 0, 0), locDtPagto13SlrAdto, 1116, -1, 1184, False, False, True)
                        End If
                        arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlMensal = BuscaEncargosAnterior(6, glcDataCalculo, locDtPagto13Slr, 1116, -1, 1184, False, False, True)
                        arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlIntegral +=
                            arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlMensal
                    ElseIf snpWorkDecimo("Tp13Salario").Value = "F" Then

                        ' As with 1074, the type 7 part is added only when 1184 started at zero.
                        If arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlIntegral = 0 Then
                            If VBLibrary.VB6Methods.IsDate6(locDtPagto13SlrAnual) Then
                                arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlIntegral = BuscaEncargosAnterior(6, "01/" + VBLibrary.VB6Methods.Format6(locDtParcela13sAnual, "mm/yyyy", 0, 0), locDtPagto13SlrAnual, 1116, -1, 1184, False, False, True)
                            End If
                            arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlMensal = BuscaEncargosAnterior(7, glcDataCalculo, locDtPagto13Slr, 1116, -1, 1184, False, False, True)
                            arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlIntegral +=
                                arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlMensal
                        End If
                    End If
                Else
                    ' Outside types 3 to 8, 1184 comes from a single lookup under the current type
                    ' and locDtPagtoFolha.
                    arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1116, -1, 1184, False, False, True)
                End If

                arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).vlMensal = 0

                arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).tpHabilitacao.Value = "B"
            End If
        End If

        ' 3122 is switched on for writing and movement only when its movement flag is exactly "N".
        ' "I" and any other value are left alone, and its processing flag and habilitation type
        ' are never changed here.
        If arrayVerbaFicha(arrayVerbaApontador(3122).Apontador).InHabilitadoMovto.Value = "N" Then
            arrayVerbaFicha(arrayVerbaApontador(3122).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3122).Apontador).InHabilitadoMovto.Value = "S"
        End If

        ' Runs after 1193 and the 1074 or 1184 entry have been settled.
        HabilitaVerba1377ou1449()

        arrayVerbaFicha(arrayVerbaApontador(3154).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3154).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3154).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(3154).Apontador).tpHabilitacao.Value = "B"
        ' Must follow the 3154 flags above. It also recomputes inSomaRetificacao from scratch on
        ' every call.
        DesabilitataRetificacao_3154()

        ' 3274, 1116 and 1271 are flagged on every path that gets past the opening exit, whatever
        ' branch was taken above.
        arrayVerbaFicha(arrayVerbaApontador(3274).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3274).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3274).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(3274).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(1116).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1116).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1116).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1116).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(1271).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1271).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1271).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1271).Apontador).tpHabilitacao.Value = "B"

        '   03/09/2014
        '   coloquei 1 contrato para esta

        If sncFuncionario("TemBeneficiario").Value = 1 And sncFuncionario("temOutroContrato").Value = 1 Then
            ' Applies only when both TemBeneficiario and temOutroContrato equal 1.
            arrayVerbaFicha(arrayVerbaApontador(1043).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1043).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1043).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1043).Apontador).tpHabilitacao.Value = "B"
            ' The value BuscaValorMatriculaAnt returns for the person, date, type and verba 1271
            ' is assigned to vlMensal and then copied into vlIntegral, overwriting rather than
            ' accumulating.
            arrayVerbaFicha(arrayVerbaApontador(1043).Apontador).vlMensal = BuscaValorMatriculaAnt(sncFuncionario("cdPessoa").Value, glcDataCalculo, GlcTipoCalculo, 1, 1271)
            arrayVerbaFicha(arrayVerbaApontador(1043).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1043).Apontador).vlMensal
        End If

        ' When the installation's inPensaoCLT is true, 1332 is enabled for movement. Its
        ' inGravaFicha flag is not set here.
        If snpInstalacaoGeral("inPensaoCLT").Value Then
            arrayVerbaFicha(arrayVerbaApontador(1332).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1332).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1332).Apontador).tpHabilitacao.Value = "B"
        End If


    End Sub

    ''' <summary>
    ''' Gives 3154 an inSomaRetificacao of -1 (True) by default and lowers it to 0 only when the
    ''' employee has a valid rescission date, locDtPagto13SlrAnual is a valid date and TpInss is
    ''' "T", "2" or "E". Because the default is assigned first on every call, a 0 left by an earlier
    ''' employee does not carry over.
    ''' </summary>
    Private Sub DesabilitataRetificacao_3154()
        arrayVerbaFicha(arrayVerbaApontador(3154).Apontador).inSomaRetificacao = -1
        If VBLibrary.VB6Methods.IsDate6(sncFuncionario("dtRescisao").Value) Then
            If VBLibrary.VB6Methods.IsDate6(locDtPagto13SlrAnual) Then
                ' TpInss is compared as text, so "2" matches the character 2 and not a number.
                If sncFuncionario("TpInss").Value = "T" Or sncFuncionario("TpInss").Value = "2" Or sncFuncionario("TpInss").Value = "E" Then
                    arrayVerbaFicha(arrayVerbaApontador(3154).Apontador).inSomaRetificacao = 0
                End If
            End If
        End If
    End Sub


End Module
