' Sets quantities, values and the inGravaFicha and InHabilitadoMovto flags on entries of the
' shared arrayVerbaFicha table. Each entry is found by passing a code to arrayVerbaApontador and
' following its Apontador index. Which entries are written, and with what, depends on the current
' snpWorkDecimo row, on snpInstalacaoGeral, on sncFuncionario and on GlcTipoCalculo. When
' GlcTipoCalculo is 1 or 2, one self-contained branch runs and then jumps to the exit label; for
' the other types the later sections run in sequence. Several sections write the same entries, so
' the order of the blocks decides which value survives.
Option Strict Off
Option Explicit On

Imports System.Math
Imports GP
Imports GP.Extensoes
Imports System.Windows.Forms
Imports GP.Calculo
Imports Torravo.GP.modCALCULO

Partial Public Module modCALCULO

    ''' <summary>
    ''' Reads only the current rows of snpWorkDecimo, snpInstalacaoGeral and sncFuncionario and
    ''' returns nothing. Its whole effect is the in-place changes to arrayVerbaFicha and the
    ''' reassignment of locVerbaDestino.
    ''' </summary>
    Public Sub DecimoTerceiroPrimeiroMes()

        ' A parcel flagged P writes pcParcela, not vlParcela, into vlIntegral of 1170, with both
        ' quantities and vlMensal cleared so only that one figure is carried.
        If snpWorkDecimo("InPagtoParcela").Value = "P" Then
            arrayVerbaFicha(arrayVerbaApontador(1170).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1170).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1170).Apontador).vlIntegral = snpWorkDecimo("pcParcela").Value
            arrayVerbaFicha(arrayVerbaApontador(1170).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1170).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1170).Apontador).InHabilitadoMovto.Value = "S"
            ' The 1171 companion is filled only inside the P case and only when InPagaMediaParcela
            ' is S; otherwise it keeps whatever it held before this call.
            If snpWorkDecimo("InPagaMediaParcela").Value = "S" Then
                arrayVerbaFicha(arrayVerbaApontador(1171).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1171).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1171).Apontador).vlIntegral = snpWorkDecimo("pcParcela").Value
                arrayVerbaFicha(arrayVerbaApontador(1171).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1171).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1171).Apontador).InHabilitadoMovto.Value = "S"
            End If
        End If
        ' Called outside any test on GlcTipoCalculo and before the early jump, so it runs for
        ' every calculation type and before any of the type-specific writes.
        HabilitaVerba1448_3370_Decimo_Avos_Perdidos()

        ' Types 1 and 2 take this branch and never reach the Tp13Salario sections below; when
        ' inParcela is not R, nothing happens for them here except the jump to the exit.
        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then
            If snpWorkDecimo("inParcela").Value = "R" Then

                If arrayVerbaFicha(arrayVerbaApontador(1250).Apontador).InHabilitadoMovto.Value <> "I" Then
                    arrayVerbaFicha(arrayVerbaApontador(1250).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1250).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1250).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1250).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1250).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1250).Apontador).InHabilitadoMovto.Value = "S"
                End If

                If snpWorkDecimo("InPagaMediaParcela").Value = "S" Then
                    If arrayVerbaFicha(arrayVerbaApontador(1251).Apontador).InHabilitadoMovto.Value <> "I" Then
                        arrayVerbaFicha(arrayVerbaApontador(1251).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1251).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1251).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1251).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1251).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1251).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If

                ' ValorFicha receives 1138 and 1134 as its sixth and seventh arguments; the tests
                ' that follow read entry 1134, so this call must stay ahead of them.
                ValorFicha("G", 6, 0, "T", snpWorkDecimo("dtParcela").Value, 1138, 1134, 0)
                ' VB And evaluates both operands. A positive cdVerbaAdtoDesconto together with a
                ' positive vlAnterior sends the previous amount either to that code's entry or to
                ' 1134, depending on what entry 0 holds after the next call.
                If snpInstalacaoGeral("cdVerbaAdtoDesconto").Value > 0 And snpWorkDecimo("vlAnterior").Value > 0 Then
                    ValorFicha("VM", 9, 1, "T", snpWorkDecimo("dtParcela").Value, snpInstalacaoGeral("cdVerbaAdtoProvento").Value, 0, 0)
                    ' Entry 0 is the destination argument given to the preceding ValorFicha. A
                    ' positive vlMensal there sends vlAnterior to the cdVerbaAdtoDesconto entry
                    ' and enables it; otherwise vlAnterior lands on 1134, whose flags are set just
                    ' below.
                    If arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal > 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpInstalacaoGeral("cdVerbaAdtoDesconto").Value).Apontador).vlIntegral = snpWorkDecimo("vlAnterior").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpInstalacaoGeral("cdVerbaAdtoDesconto").Value).Apontador).InHabilitadoMovto.Value = "S"
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlIntegral = snpWorkDecimo("vlAnterior").Value
                    End If
                ElseIf arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlMensal = 0 And snpWorkDecimo("vlAnterior").Value > 0 Then

                    ' Reached only when cdVerbaAdtoDesconto is not positive, since vlAnterior is
                    ' positive here and that is the only way the first test can have failed. Entry
                    ' 1134 is overwritten only if ValorFicha left its vlMensal at 0.
                    arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlIntegral = snpWorkDecimo("vlAnterior").Value
                    arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlMensal = 0

                End If
                arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).inGravaFicha.Value = "S"
                ' On this path 1134 is always marked for recording with flag I, whichever branch
                ' above ran.
                arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).InHabilitadoMovto.Value = "I"
                ' When nothing above produced a value for 1134, a stored value looked up under
                ' code 1136 is used as the starting amount.
                If arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlIntegral = 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlIntegral = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, 5, 1, 1136, " ")
                End If
                ' The second lookup is added unconditionally. If the fallback gave 300 and this
                ' lookup gives 40, 1134 ends at 340; if vlIntegral was already 500 from
                ' vlAnterior, it ends at 540.
                arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, 10, 0, 1136, " ")

                ValorFicha("G", 6, 0, "T", snpWorkDecimo("dtParcela").Value, 1139, 1135, 0)
                ' Runs after the ValorFicha that targets 1135 and before 1135 is examined, so
                ' anything it leaves in that entry is what the next test sees.
                DecimoTerceiroFinalRescisao()

                ' Same pattern as for 1134 but driven by vlMediaAnterior, with no
                ' cdVerbaAdtoDesconto alternative.
                If arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).vlMensal = 0 And snpWorkDecimo("vlMediaAnterior").Value > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).vlIntegral = snpWorkDecimo("vlMediaAnterior").Value
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).vlMensal = 0
                End If
                arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).InHabilitadoMovto.Value = "I"

                ' The fallback looks up 1137 here, and unlike 1134 no second lookup is added
                ' afterwards.
                If arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).vlIntegral = 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).vlIntegral = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, 5, 1, 1137, " ")
                End If

                ' The two glcVerbaDesc entries, 1300 and 1184 are produced only when either 1134
                ' or 1135 ended with a positive vlMensal.
                If arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlMensal > 0 Or arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).vlMensal > 0 Then
                    ValorFicha("VI", 6, 0, "T", snpWorkDecimo("dtParcela").Value, glcVerbaDesc_Encargo13Slr, glcVerbaDesc_Encargo13Slr, 0)

                    ' vlIntegral is moved into vlIntegralC only while vlIntegralC is still 0, and
                    ' is then cleared. With vlIntegralC 0 and vlIntegral 120 the result is 120 and
                    ' 0; with vlIntegralC already 80 it stays 80 and the 120 is dropped.
                    If arrayVerbaFicha(arrayVerbaApontador(glcVerbaDesc_Encargo13Slr).Apontador).vlIntegralC = 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(glcVerbaDesc_Encargo13Slr).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(glcVerbaDesc_Encargo13Slr).Apontador).vlIntegral
                    End If
                    arrayVerbaFicha(arrayVerbaApontador(glcVerbaDesc_Encargo13Slr).Apontador).vlIntegral = 0

                    ' Same preserve-then-clear step for glcVerbaDesc_EncargoEmp13Slr.
                    ValorFicha("VI", 6, 0, "T", snpWorkDecimo("dtParcela").Value, glcVerbaDesc_EncargoEmp13Slr, glcVerbaDesc_EncargoEmp13Slr, 0)

                    If arrayVerbaFicha(arrayVerbaApontador(glcVerbaDesc_EncargoEmp13Slr).Apontador).vlIntegralC = 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(glcVerbaDesc_EncargoEmp13Slr).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(glcVerbaDesc_EncargoEmp13Slr).Apontador).vlIntegral
                    End If
                    arrayVerbaFicha(arrayVerbaApontador(glcVerbaDesc_EncargoEmp13Slr).Apontador).vlIntegral = 0

                    ' 1300 and 1184 take results of ValorFicha called with 1111 and 1116 as source
                    ' codes, and are then marked for recording with flag I.
                    ValorFicha("G", 6, 0, "T", snpWorkDecimo("dtParcela").Value, 1111, 1300, 0)
                    arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1300).Apontador).InHabilitadoMovto.Value = "I"

                    ValorFicha("G", 6, 0, "T", snpWorkDecimo("dtParcela").Value, 1116, 1184, 0)
                    arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1184).Apontador).InHabilitadoMovto.Value = "I"

                End If
            End If
            ' The jump skips every remaining section, so none of the later writes to 1136 through
            ' 1143, 1152, 1153 or 1245 happen for types 1 and 2.
            GoTo DecimoTerceiroPrimeiroMes_3EXIT

        End If

        ' locVerbaDestino is not declared in this procedure, so this assignment replaces a value
        ' shared with other code. It selects the entry whose TpCategoria decides how the A case is
        ' handled.
        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).cdverbaDestino
        ' F always takes this branch; A takes it only when the destination entry of 1136 has
        ' TpCategoria V. Otherwise A falls through to the ElseIf and is booked on 1134 instead of
        ' 1140.
        If snpWorkDecimo("Tp13Salario").Value = "F" Or (snpWorkDecimo("Tp13Salario").Value = "A" And arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value = "V") Then
            ' A positive vlAnterior wins. Without one, F looks up code 1138, while A with a V
            ' destination uses the 1136 lookup below.
            If snpWorkDecimo("vlAnterior").Value > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).vlIntegral = snpWorkDecimo("vlAnterior").Value
            ElseIf snpWorkDecimo("Tp13Salario").Value = "F" Then
                arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).vlIntegral = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, 6, 1, 1138, " ")
            ElseIf snpWorkDecimo("inParcela").Value = "F" And GlcTipoCalculo = 3 Then

            Else
                ' Reached only when the empty case above did not apply. For inParcela F with
                ' GlcTipoCalculo 3, 1140 keeps whatever it already held, and the positive test
                ' below still acts on that.
                arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).vlIntegral = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, 5, 1, 1136, " ")
            End If
            ' Quantities and vlMensal are cleared and the flags set only when a positive amount
            ' exists. X or D in InDesconta13SAnterior gives I; any other value gives S.
            If arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).vlIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).inGravaFicha.Value = "S"
                If snpWorkDecimo("InDesconta13SAnterior").Value = "X" Or snpWorkDecimo("InDesconta13SAnterior").Value = "D" Then
                    arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).InHabilitadoMovto.Value = "I"
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1140).Apontador).InHabilitadoMovto.Value = "S"
                End If

            End If


        ElseIf snpWorkDecimo("Tp13Salario").Value = "A" Or snpWorkDecimo("Tp13Salario").Value = "D" Then
            ' For A without a V destination, and for D, the previous amount goes to the
            ' cdVerbaAdtoDesconto entry or to 1134 as in the type 1 and 2 branch. Here, though,
            ' 1134 takes it directly when cdVerbaAdtoDesconto is not positive.
            If snpWorkDecimo("vlAnterior").Value > 0 Then
                If snpInstalacaoGeral("cdVerbaAdtoDesconto").Value > 0 Then
                    ValorFicha("VM", 9, 1, "T", snpWorkDecimo("dtParcela").Value, snpInstalacaoGeral("cdVerbaAdtoProvento").Value, 0, 0)
                    If arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal > 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpInstalacaoGeral("cdVerbaAdtoDesconto").Value).Apontador).vlIntegral = snpWorkDecimo("vlAnterior").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpInstalacaoGeral("cdVerbaAdtoDesconto").Value).Apontador).InHabilitadoMovto.Value = "S"
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlIntegral = snpWorkDecimo("vlAnterior").Value
                    End If
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlIntegral = snpWorkDecimo("vlAnterior").Value
                End If
            ElseIf snpWorkDecimo("inParcela").Value = "F" And GlcTipoCalculo = 3 Then

            Else
                ' Outside the empty inParcela F, type 3 case, 1134 is seeded from the 1136 lookup.
                arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlIntegral = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, 5, 1, 1136, " ")
            End If
            ' The flags on 1134 depend on its value before the addition below. A zero here
            ' followed by a positive addition leaves 1134 with a value but without these flags
            ' being set.
            If arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlIntegral > 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).inGravaFicha.Value = "S"
                If snpWorkDecimo("InDesconta13SAnterior").Value = "X" Or snpWorkDecimo("InDesconta13SAnterior").Value = "D" Then
                    arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).InHabilitadoMovto.Value = "I"
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).InHabilitadoMovto.Value = "S"
                End If
            End If
            ' This addition sits inside the A and D branch only; 1140 on the F path receives no
            ' such addition.
            arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).vlIntegral += BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, 10, 0, 1136, " ")

        End If
        ' The category test is repeated with the destination of 1137, so for the same A row the
        ' base part and this second part can take different branches.
        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).cdverbaDestino
        If snpWorkDecimo("Tp13Salario").Value = "F" Or (snpWorkDecimo("Tp13Salario").Value = "A" And arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value = "V") Then

            ' Nothing in this section runs unless InPagaMediaParcela is S.
            If snpWorkDecimo("InPagaMediaParcela").Value = "S" Then

                If snpWorkDecimo("vlMediaAnterior").Value > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).vlIntegral = snpWorkDecimo("vlMediaAnterior").Value
                ElseIf snpWorkDecimo("Tp13Salario").Value = "F" Then
                    ' F looks up code 1139 here, in place of the 1138 used for the base part.
                    arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).vlIntegral = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, 6, 1, 1139, " ")
                ElseIf snpWorkDecimo("inParcela").Value = "F" And GlcTipoCalculo = 3 Then

                Else
                    arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).vlIntegral = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, 5, 1, 1137, " ")
                End If
                ' Same positive-value guard and X or D flag rule as for 1140.
                If arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).vlIntegral > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).inGravaFicha.Value = "S"
                    If snpWorkDecimo("InDesconta13SAnterior").Value = "X" Or snpWorkDecimo("InDesconta13SAnterior").Value = "D" Then
                        arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).InHabilitadoMovto.Value = "I"
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1141).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If

            End If

        ElseIf snpWorkDecimo("Tp13Salario").Value = "A" Or snpWorkDecimo("Tp13Salario").Value = "D" Then
            ' A without a V destination, and D, book the second part on 1135. Unlike the 1134 path
            ' there is no cdVerbaAdtoDesconto alternative and no added lookup.
            If snpWorkDecimo("InPagaMediaParcela").Value = "S" Then

                If snpWorkDecimo("vlMediaAnterior").Value > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).vlIntegral = snpWorkDecimo("vlMediaAnterior").Value
                ElseIf snpWorkDecimo("inParcela").Value = "F" And GlcTipoCalculo = 3 Then
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).vlIntegral = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpWorkDecimo("dtParcela").Value, 5, 1, 1137, " ")
                End If
                If arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).vlIntegral > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).inGravaFicha.Value = "S"
                    If snpWorkDecimo("InDesconta13SAnterior").Value = "X" Or snpWorkDecimo("InDesconta13SAnterior").Value = "D" Then
                        arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).InHabilitadoMovto.Value = "I"
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If
            End If
        End If
        ' P or Y in InDesconta13SAnterior stores pcAnterior in 1152, and pcMediaAnterior in 1153
        ' when the second part is paid, whatever Tp13Salario holds.
        If snpWorkDecimo("InDesconta13SAnterior").Value = "P" Or snpWorkDecimo("InDesconta13SAnterior").Value = "Y" Then
            arrayVerbaFicha(arrayVerbaApontador(1152).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1152).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1152).Apontador).vlIntegral = snpWorkDecimo("pcAnterior").Value
            arrayVerbaFicha(arrayVerbaApontador(1152).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1152).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1152).Apontador).InHabilitadoMovto.Value = "S"
            If snpWorkDecimo("InPagaMediaParcela").Value = "S" Then
                arrayVerbaFicha(arrayVerbaApontador(1153).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1153).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1153).Apontador).vlIntegral = snpWorkDecimo("pcMediaAnterior").Value
                arrayVerbaFicha(arrayVerbaApontador(1153).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1153).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1153).Apontador).InHabilitadoMovto.Value = "S"
            End If
        End If
        ' At most one of the pairs 1136/1137, 1138/1139 or 1142/1143 is written, picked by
        ' Tp13Salario A, D or F; any other value writes none. For InPagtoParcela P the main entry
        ' gets 0 and flag S; otherwise it gets vlParcela and flag I, so vlParcela 500 with N gives
        ' 500 and I.
        If snpWorkDecimo("Tp13Salario").Value = "A" Then
            arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).vlIntegral = If(snpWorkDecimo("InPagtoParcela").Value = "P", 0, snpWorkDecimo("vlParcela").Value)
            arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).InHabilitadoMovto.Value = If(snpWorkDecimo("InPagtoParcela").Value = "P", "S", "I")
            ' The companion entry is zeroed and enabled only in the P case with InPagaMediaParcela
            ' S; in every other case it is not touched.
            If snpWorkDecimo("InPagaMediaParcela").Value = "S" And snpWorkDecimo("InPagtoParcela").Value = "P" Then
                arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).InHabilitadoMovto.Value = "S"
            End If
        ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
            arrayVerbaFicha(arrayVerbaApontador(1138).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1138).Apontador).QtMensal = 0
            ' Same P-versus-vlParcela rule as for 1136, applied to 1138 when Tp13Salario is D.
            arrayVerbaFicha(arrayVerbaApontador(1138).Apontador).vlIntegral = If(snpWorkDecimo("InPagtoParcela").Value = "P", 0, snpWorkDecimo("vlParcela").Value)
            arrayVerbaFicha(arrayVerbaApontador(1138).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1138).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1138).Apontador).InHabilitadoMovto.Value = If(snpWorkDecimo("InPagtoParcela").Value = "P", "S", "I")
            If snpWorkDecimo("InPagaMediaParcela").Value = "S" And snpWorkDecimo("InPagtoParcela").Value = "P" Then
                arrayVerbaFicha(arrayVerbaApontador(1139).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1139).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1139).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1139).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1139).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1139).Apontador).InHabilitadoMovto.Value = "S"
            End If
        ElseIf snpWorkDecimo("Tp13Salario").Value = "F" Then
            arrayVerbaFicha(arrayVerbaApontador(1142).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1142).Apontador).QtMensal = 0
            ' Same rule applied to 1142 when Tp13Salario is F.
            arrayVerbaFicha(arrayVerbaApontador(1142).Apontador).vlIntegral = If(snpWorkDecimo("InPagtoParcela").Value = "P", 0, snpWorkDecimo("vlParcela").Value)
            arrayVerbaFicha(arrayVerbaApontador(1142).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1142).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1142).Apontador).InHabilitadoMovto.Value = If(snpWorkDecimo("InPagtoParcela").Value = "P", "S", "I")
            If snpWorkDecimo("InPagaMediaParcela").Value = "S" And snpWorkDecimo("InPagtoParcela").Value = "P" Then
                arrayVerbaFicha(arrayVerbaApontador(1143).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1143).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1143).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1143).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1143).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1143).Apontador).InHabilitadoMovto.Value = "S"
            End If
        End If
        ' Only types 5, 6 and 7 reach this block. 1245 is reset and enabled when InPagaFolhaMes is
        ' S, unless entry 1252, not 1245, carries flag F.
        If (GlcTipoCalculo = 5 Or GlcTipoCalculo = 6 Or GlcTipoCalculo = 7) Then
            If snpWorkDecimo("InPagaFolhaMes").Value = "S" Then
                If arrayVerbaFicha(arrayVerbaApontador(1252).Apontador).InHabilitadoMovto.Value <> "F" Then
                    arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).InHabilitadoMovto.Value = "S"
                End If
            End If


        End If
' Shared target for the early jump and the normal fall-through; nothing runs after it.
DecimoTerceiroPrimeiroMes_3EXIT:

    End Sub

End Module
