' Switches off payroll items (verbas) in the shared arrays once certain trigger items already
' carry a monthly value, so later steps neither keep nor write their amounts. Each item is reached
' in two hops: arrayVerbaApontador is indexed by the item code, and its Apontador gives the slot
' in arrayVerbaFicha. Disabling a slot always means zeroing its four quantity and value fields and
' setting inGravaFicha, InHabilitadoMovto and inHabilitadoProcesso to "N". Three blocks run in
' order, keyed on items 3123, 3159 and 3124. They read the calculation type, calendar hours and
' employee record fields, which must already hold the current employee's values when this routine
' runs.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports GP.Dominio
Imports GP.DAO

Partial Module modCALCULO

    '------------------------------------------------------------------------------------------------------------------------------------------
    'Objetivo: INSS SOBRE O TETO DA FOLHA MENSAL
    '------------------------------------------------------------------------------------------------------------------------------------------

    '----------------------------------------------------------------
    ' Desabilita Verbas na Folha Complementar
    '----------------------------------------------------------------
    Public Sub DesabilitaINSSAtingiuTetoFolhaComplementar()

        ' The first block only acts when item 3123 has a positive monthly value. With zero or a
        ' negative value, nothing in this block changes.
        If arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal > 0 Then
            ' Y is the decision flag: 0 keeps the items and -1 disables them. It is reset before
            ' each block, so a -1 left from a previous block or call cannot trigger disabling on
            ' its own.
            Y = 0

            ' Calculation type 1 never raises the flag here, so for that type the Else branch at
            ' the end of this block runs instead.
            If GlcTipoCalculo <> 1 Then

                ' The flag is raised only when calendar entries 2, 4 and 5 and the paid absence
                ' hours add up to exactly zero. For example, 0 + 0 + 0 + 0 gives -1, while 8 hours
                ' in any one of them keeps Y at 0.
                If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(4).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(5).qtUnicoHorasDia_1 + glcHrsAfastRemunerado = 0 Then
                    Y = -1
                End If

            End If

            If Y = -1 Then
                ' With no hours to pay, items 1127 and 1110 are always cleared. The items below
                ' depend on further conditions.
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inGravaFicha.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).InHabilitadoMovto.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1127).Apontador).inHabilitadoProcesso.Value = "N"

                arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).inGravaFicha.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).InHabilitadoMovto.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).inHabilitadoProcesso.Value = "N"

                ' Items 1370 and 1367 are cleared only when the complementary rate is zero and the
                ' monthly-cap flag is set. And evaluates both sides, and with Option Strict Off a
                ' nonzero numeric flag counts as true.
                If (GlfAliquotaINSSTetoFolhaCompl = 0) And GlfINSSTetoFolhaMensal Then

                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).inHabilitadoProcesso.Value = "N"

                    arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1367).Apontador).inHabilitadoProcesso.Value = "N"

                End If

                ' A value of -1 selects the path that inspects item 1260 and the employee record.
                ' Any other value just clears item 1302 in the Else branch.
                If locInDescIRRFeINSS = -1 Then

                    ' This test and the next one cannot both pass: this one needs vlIntegral of
                    ' 1260 to be 0, and the next needs it above 0. So clearing 1260 here never
                    ' changes the outcome of the next test. A TemMultiFerias value of 2 keeps the
                    ' empty 1260 enabled.
                    If (arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral = 0) And (sncFuncionario("TemMultiFerias").Value <> 2) Then
                        arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).InHabilitadoMovto.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).inHabilitadoProcesso.Value = "N"
                    End If

                    ' Only calculation type 9 with TemRescisaoOutras = 1 and a positive 1260
                    ' reaches this branch. Item 1302 is then cleared together with its destination
                    ' item.
                    If (arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral > 0) And (sncFuncionario("TemRescisaoOutras").Value = 1) And (GlcTipoCalculo = 9) Then
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).InHabilitadoMovto.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inHabilitadoProcesso.Value = "N"
                        ' cdverbaDestino is another item code, resolved through the same two-hop
                        ' lookup. A value of 0 or below means 1302 has no linked destination, so
                        ' only 1302 itself is cleared.
                        If arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino > 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).qtIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).QtMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).inGravaFicha.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).cdverbaDestino).Apontador).inHabilitadoProcesso.Value = "N"
                        End If

                        ' When TemMultiFerias is 0, item 1344 is also dropped, along with the 1260
                        ' value that survived the earlier test. Any other value leaves both
                        ' intact.
                        If sncFuncionario("TemMultiFerias").Value = 0 Then
                            ' Item 1260 is positive at this point, so this is the step that
                            ' actually discards its value.
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).qtIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).QtMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlIntegral = 0
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).inGravaFicha.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).InHabilitadoMovto.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).inHabilitadoProcesso.Value = "N"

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

                    ' Outside the -1 path, item 1302 is cleared on its own, without following
                    ' cdverbaDestino as the branch above does.
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).inHabilitadoProcesso.Value = "N"

                End If

            Else

                ' Reached when hours exist or the type is 1. Only type 2 loses item 1367 here,
                ' with no rate test, unlike the guarded clearing above.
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

        End If


        ' The second block is keyed on item 3159 and adds a trigger of its own: zero proportional
        ' hours.
        If arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal > 0 Then
            ' Reset again so the first block's result does not carry over. For example, a -1 from
            ' item 3123 must not clear items here when 3159 has hours.
            Y = 0
            ' locHrsProporcional = 0 raises the flag for every calculation type, including type 1,
            ' unlike the first block. Only when it is nonzero does the calendar-hour sum decide.
            If locHrsProporcional = 0 Then
                Y = -1
            ElseIf GlcTipoCalculo <> 1 Then

                ' This is the same zero-hours sum as the first block. For example, 8 paid absence
                ' hours alone are enough to keep the items.
                If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(4).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(5).qtUnicoHorasDia_1 + glcHrsAfastRemunerado = 0 Then
                    Y = -1
                End If

            End If

            If Y = -1 Then
                ' All five items (1161, 1160, 1199, 1309 and 1310) are cleared together. This
                ' block has no partial case.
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


        ' The third block needs no hour check: for type 2 with a positive monthly value on 3124,
        ' item 1407 is cleared. And evaluates both sides, so the 3124 lookup runs for every
        ' calculation type.
        If GlcTipoCalculo = 2 And arrayVerbaFicha(arrayVerbaApontador(3124).Apontador).vlMensal > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).inGravaFicha.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).InHabilitadoMovto.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1407).Apontador).inHabilitadoProcesso.Value = "N"
        End If

    End Sub

End Module
