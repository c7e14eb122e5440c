' Calculates the verbas of the record held in sncFuncionario by walking arrayVerbaSequencia in
' order and updating the matching arrayVerbaFicha entry, which arrayVerbaApontador locates by
' verba code. ProcessaVerbaSequencia first makes a pass over a fixed group of verbas (1017, 1276
' to 1284, 1287 to 1297). It then makes a second pass over all other verbas. For GlcTipoCalculo 2
' with GlcOpcaoCalculo 1 to 3 it makes a third pass that redoes only entries seeded with a tiny
' negative marker. Each verba goes through flag rules, origin/destination linkage,
' ProcessaVerbaFormula, valuation from quantities, moves into the C and D columns, precision cuts
' and the qtHoras fields. Most of the state is module-level (loc*, glc*, glb*, x, Y) and shared
' with the helpers called here, so the order of steps inside the loop matters.
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports GP.Dominio
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports GP.Calculo
Imports VBLibrary
Imports GARMETIX.eSocial.eSocialFila
Imports GP.Global
Imports GARMETIX.eSocial.LayoutsESocial
Imports GARMETIX.eSocial.Model
Imports GP.Sessao
Imports SULibrary
Imports SUControls
Imports System.Runtime.InteropServices

Partial Module modCALCULO

    ''' <summary>
    ''' Calculates every verba in place in arrayVerbaFicha. dadosSelecaoFuncionario is passed on to
    ''' CalculoMediaVerba_Salario and ProcessaVerbaFormula, and ehCalculoRetroativo only to
    ''' ProcessaVerbaFormula. Exit Sub is taken in two cases: verba 1017 ends with no value in a
    ''' month where that is checked, or a GPSRateio query cannot be opened. In either case the
    ''' remaining verbas, any later pass and the 1002 and 1340 steps at the end are not run.
    ''' </summary>
    Sub ProcessaVerbaSequencia(ByVal dadosSelecaoFuncionario As Seleciona, Optional ByVal ehCalculoRetroativo As Boolean = False)
        ' Accumulator for the 1110 adjustment. Each of the two adjustment blocks rebuilds it from
        ' scratch, so it carries nothing from one verba to the next.
        Dim locVlrBaseCalculoInss As Double
        ' Pass marker: 0 means the first pass and -1 every later pass. It is reset only here,
        ' above the Inicio label, so the jump back for the encargos reprocess keeps it at -1 and
        ' that pass again skips the first-pass group.
        locVerbasSalario_OK = 0

        ' Slot 13 of inOpcoesVerba names the verba whose value is used in the cent adjustment of
        ' calendar verbas near the end of the loop. It is filled only when
        ' locinAjusteVerbasCalendFaltas holds a verba code, and this setup runs once, before the
        ' Inicio label.
        If locinAjusteVerbasCalendFaltas > 0 Then

            ' Positions are compared through ApontadorVerbaSequencia, that is, the order in which
            ' arrayVerbaSequencia reaches each verba. When the adjustment verba comes after the
            ' destination of 2300, only its own slot 13 is set, to its own code.
            If arrayVerbaApontador(CInt(locinAjusteVerbasCalendFaltas)).ApontadorVerbaSequencia > arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(2300).Apontador).cdverbaDestino).ApontadorVerbaSequencia Then
                arrayVerbaFicha(arrayVerbaApontador(CInt(locinAjusteVerbasCalendFaltas)).Apontador).inOpcoesVerba(13) = CInt(locinAjusteVerbasCalendFaltas)

            Else
                ' Otherwise both the destination of 2300 and 2300 itself point to the adjustment
                ' verba, so each of them carries slot 13 when the loop reaches it.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(2300).Apontador).cdverbaDestino).Apontador).inOpcoesVerba(13) = CInt(locinAjusteVerbasCalendFaltas)
                arrayVerbaFicha(arrayVerbaApontador(2300).Apontador).inOpcoesVerba(13) = CInt(locinAjusteVerbasCalendFaltas)

            End If

        End If

' Label reached at the start and again from the end of the loop for each further pass. Everything
' from here to the loop end is re-run on every pass, while the slot 13 setup above is not.
Inicio:
        ' Only on passes after the first. When GlfRecalculoparaMedias is already set,
        ' CalculoMediaVerba_Salario runs and the flag is cleared. Otherwise
        ' VerificaFuncionarioparaMedia may set it, and a flag set this way is acted on here only
        ' if control comes back to Inicio once more, which happens only for the encargos
        ' reprocess.
        If locVerbasSalario_OK <> 0 Then
            If GlfRecalculoparaMedias Then
                Call CalculoMediaSalarial.CalculoMediaVerba_Salario(dadosSelecaoFuncionario)
                GlfRecalculoparaMedias = False

            Else
                If CalculoMediaSalarial.VerificaFuncionarioparaMedia() Then
                    GlfRecalculoparaMedias = True
                End If
            End If
        End If

        ' Used only by the formula walk for the destination of 1109 near the end of the loop. They
        ' are declared before the loop, so locCdVerbaLocal keeps its last code from one verba to
        ' the next.
        Dim locFormula As String = ""
        Dim locCdVerbaLocal As String = ""

        ' Walks the calculation order from index 1. x and Y are not declared in this procedure, so
        ' they are shared variables. Every access goes through
        ' arrayVerbaApontador(code).Apontador, which maps a verba code to its slot in
        ' arrayVerbaFicha. The entry of the verba at position x is therefore
        ' arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).
        For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            ' Cleared for each verba and set to -1 only for members of the first-pass group tested
            ' next.
            locVerbasDeSalario = 0

            ' First-pass group: 1017, 1276 to 1284 and 1287 to 1297. Because the first pass
            ' processes only these, their values are already in arrayVerbaFicha when every other
            ' verba is calculated.
            If arrayVerbaSequencia(x).cdVerba = 1017 Or
               arrayVerbaSequencia(x).cdVerba = 1276 Or
               arrayVerbaSequencia(x).cdVerba = 1277 Or
               arrayVerbaSequencia(x).cdVerba = 1278 Or
               arrayVerbaSequencia(x).cdVerba = 1279 Or
               arrayVerbaSequencia(x).cdVerba = 1280 Or
               arrayVerbaSequencia(x).cdVerba = 1281 Or
               arrayVerbaSequencia(x).cdVerba = 1282 Or
               arrayVerbaSequencia(x).cdVerba = 1283 Or
               arrayVerbaSequencia(x).cdVerba = 1284 Or
               arrayVerbaSequencia(x).cdVerba = 1287 Or
               arrayVerbaSequencia(x).cdVerba = 1288 Or
               arrayVerbaSequencia(x).cdVerba = 1289 Or
               arrayVerbaSequencia(x).cdVerba = 1290 Or
               arrayVerbaSequencia(x).cdVerba = 1291 Or
               arrayVerbaSequencia(x).cdVerba = 1292 Or
               arrayVerbaSequencia(x).cdVerba = 1293 Or
               arrayVerbaSequencia(x).cdVerba = 1294 Or
               arrayVerbaSequencia(x).cdVerba = 1295 Or
               arrayVerbaSequencia(x).cdVerba = 1296 Or
               arrayVerbaSequencia(x).cdVerba = 1297 Then

                locVerbasDeSalario = -1
            End If

            ' Pass filter: with locVerbasSalario_OK = 0 only the group is processed, and with -1
            ' only the rest, so each verba is handled once per pass cycle. A skipped verba still
            ' goes through PROXIMO, which clears the glcForm_ working values.
            If locVerbasSalario_OK = 0 Then
                If locVerbasDeSalario <> -1 Then
                    GoTo PROXIMO
                End If
            Else
                If locVerbasDeSalario = -1 Then
                    GoTo PROXIMO
                End If
            End If

            ' With GlcOpcaoCalculo 5, verbas whose inIncidenciaCalculo is E, except 3149, 3150 and
            ' 3154, are not recalculated. Verba 2901 falls into an empty branch and is not
            ' calculated on any pass.
            If GlcOpcaoCalculo = 5 AndAlso arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value = "E" AndAlso
               arrayVerbaSequencia(x).cdVerba <> 3149 And arrayVerbaSequencia(x).cdVerba <> 3150 And arrayVerbaSequencia(x).cdVerba <> 3154 Then

                ' A positive existing vlMensal is kept and only marked I, with no recalculation. A
                ' zero one is left untouched.
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal > 0 Then
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I"
                End If
            ElseIf arrayVerbaSequencia(x).cdVerba = 2901 Then

            Else
                ' Encargos reprocess pass, entered only from the end of the routine. An entry is
                ' recalculated only if its vlMensal still equals the -0.00000000001 marker written
                ' there, or if it is a verba for which EhVerbaUsuario is True with incidence S; it
                ' then starts again from vlMensal 0. Every other verba keeps the result of the
                ' earlier pass. Example: 1075 and 1347 carry the marker, so they are redone, while
                ' a verba already holding 150.00 is skipped.
                If locinReprocessoEncargos Then
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal <> -0.00000000001 And
                       Not (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value = "S" And EhVerbaUsuario(arrayVerbaSequencia(x).cdVerba)) Then
                        GoTo PROXIMO
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                    End If
                End If

                ' locVerbasSalario_OK is -1 on later passes, and its bitwise And with a True (-1)
                ' comparison gives -1. HabilitaVerbasObrigatorias therefore runs before each verba
                ' of those passes whenever GlcOpcaoCalculo is not 5. In the first pass the And
                ' gives 0.
                If locVerbasSalario_OK And GlcOpcaoCalculo <> 5 Then
                    HabilitaVerbasObrigatorias()
                End If

                ' A verba whose InHabilitadoMovto is N and which is not inVerbaMediaBase is
                ' cleared: both quantities and values become 0, and the recording and process
                ' flags become N. It gets no formula run; the only further work is the 1110
                ' adjustment below, when it is the verba chosen for that.
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N" And
                      Not arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaMediaBase Then
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"

                    ' 1110 adjustment for a cleared verba. It runs only when all three hold: the
                    ' code equals locMaiorSeq1160ou1110, verba 1110's vlComplemento is numeric,
                    ' and the parenthesised And of the type 9 test with glcRegistroResc evaluates
                    ' to 0. A similar block further down does the same adjustment for verbas that
                    ' are calculated normally.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdVerba = locMaiorSeq1160ou1110 And
                        VB6Methods.IsNumeric6(arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlComplemento.Value) And
                        (GlcTipoCalculo = 9 And glcRegistroResc) = 0 Then
                        ' The base starts from 1213 and then collects these in order: 1430 when
                        ' the current verba is 1160, 1195 except for type 10 with option 2, minus
                        ' 1260, and plus the vlBaseCalculo of 1302.
                        locVlrBaseCalculoInss = arrayVerbaFicha(arrayVerbaApontador(1213).Apontador).vlMensal

                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdVerba = 1160 Then
                            locVlrBaseCalculoInss = locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1430).Apontador).vlMensal
                        End If


                        If Not (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2) Then
                            locVlrBaseCalculoInss = locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).vlMensal
                        End If

                        locVlrBaseCalculoInss = locVlrBaseCalculoInss - arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal

                        'Busca valor do Inss negatizado da folha anterior, para somar a diferença no calculo de complemento de folha
                        locVlrBaseCalculoInss = locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlBaseCalculo 'variavel global

                        ' 1039 is added unless 1213 equals 1260 and the running base has come to
                        ' exactly 0. The test reads the total after 1302 has been added, so
                        ' reordering these steps changes which case applies.
                        If Not (arrayVerbaFicha(arrayVerbaApontador(1213).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal And locVlrBaseCalculoInss = 0) Then
                            locVlrBaseCalculoInss = locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1039).Apontador).vlMensal
                        End If

                        ' ajuste para empresas com opcao de calculo retroativo sem ficha de apuração de encargos a folha do mes e tem mais de um contrato
                        If glcCalculoRetroativoSemFichaMes And sncFuncionario("TemMultiContrato").Value > 0 And glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.comEncargos And
                            GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then

                            ' Only a positive
                            ' valorVerba1367_BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar
                            ' is added, and only under the retroactive, TemMultiContrato and type
                            ' 9 conditions just tested. Those conditions compare dates as
                            ' yyyy/mm/dd text, which sorts in calendar order.
                            If valorVerba1367_BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar > 0 Then
                                locVlrBaseCalculoInss = locVlrBaseCalculoInss + valorVerba1367_BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar
                            End If

                        End If

                        ' The base becomes a value by applying 1110's vlAliquotaCompleta as a
                        ' percent. The values already held by 1370, 1401, 1488 and by 1110 plus
                        ' 1160 are then taken off and 1492 is added back, which leaves the
                        ' difference still to be placed in 1110. Example: base 3000 at 11 gives
                        ' 330; with 1110 already at 300 and the others at 0, the difference is 30.
                        locVlrBaseCalculoInss = locVlrBaseCalculoInss * (arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlAliquotaCompleta / 100)
                        locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss - arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlMensal)
                        locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss - arrayVerbaFicha(arrayVerbaApontador(1401).Apontador).vlMensal)
                        locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss - arrayVerbaFicha(arrayVerbaApontador(1488).Apontador).vlMensal)
                        locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1492).Apontador).vlMensal)
                        locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlMensal))

                        ' Written as Not A And Not B: 1309 is subtracted only when the type is not
                        ' 10 and also the option is not 2.
                        If Not (GlcTipoCalculo = 10) And Not (GlcOpcaoCalculo = 2) Then
                            locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss - arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlMensal)
                        End If

                        ' Before the yyyymm threshold in the code, only a positive difference is
                        ' applied; at or after it, any non-zero difference is, so 1110 can also be
                        ' lowered. The text comparison works because yyyymm is fixed-width digits.
                        If (VB6Methods.Format6(glcDataCalculo, "YYYYMM", 0, 0) < "202003" And locVlrBaseCalculoInss > 0) Or
                            (VB6Methods.Format6(glcDataCalculo, "YYYYMM", 0, 0) >= "202003" And locVlrBaseCalculoInss <> 0) Then
                            ' Continuing the example, 1110 goes from 300 to 330. A negative result
                            ' is floored at 0 by the next test.
                            arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal = locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal

                            If arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal < 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal = 0
                            End If

                            ' When 1160 is the chosen verba, the new 1110 value is also copied
                            ' into vlMensal, vlIntegral and vlAuxiliar of 1110's cdverbaDestino.
                            If locMaiorSeq1160ou1110 = 1160 Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).cdverbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).cdverbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).cdverbaDestino).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal
                            End If

                            ' The current verba's own vlMensal goes through TruncaDecimal and is
                            ' mirrored into vlIntegral.
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal)
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                        End If

                        ' subAjustaVerba1110 runs whenever this block is entered, whether or not
                        ' the difference was applied.
                        Call subAjustaVerba1110()
                    End If

                Else
                    ' Main path for verbas not cleared above. locVerbaOrigem and locVerbaDestino
                    ' are shared with the linkage helpers called below, and the code re-reads them
                    ' after those calls, so the values loaded here are only a starting point.
                    locVerbaOrigem = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdverbaOrigem

                    ' Type 9 with locInVerbaProcesso38: a verba whose origin has option 10 = 2 is
                    ' skipped when three things hold. The months of locdtIncioPagtoFerias and
                    ' locdtInicioConcessao differ, inVerbaFerPagaNaConcessao is S, and the
                    ' glcDataCalculo month is not the locdtInicioConcessao month. The empty ElseIf
                    ' for flag N lets such verbas continue.
                    If GlcTipoCalculo = 9 And locInVerbaProcesso38 Then
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdverbaOrigem).Apontador).inOpcoesVerba(10) = 2 Then
                            If VB6Methods.Format6(locdtIncioPagtoFerias, "yyyy/mm", 0, 0) <> VB6Methods.Format6(locdtInicioConcessao, "yyyy/mm", 0, 0) Then
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaFerPagaNaConcessao.Value = "S" AndAlso VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) <> VB6Methods.Format6(locdtInicioConcessao, "yyyy/mm", 0, 0) Then
                                    GoTo PROXIMO

                                ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaFerPagaNaConcessao.Value = "N" AndAlso VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) = VB6Methods.Format6(locdtInicioConcessao, "yyyy/mm", 0, 0) Then

                                End If
                            End If

                        ElseIf arrayVerbaSequencia(x).cdVerba = 1072 Then
                            ' Verba 1072, when its origin does not have option 10 = 2, is skipped
                            ' when inVerbaFerPagaNaConcessao is N and glcDataCalculo falls in the
                            ' locdtInicioConcessao month.
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaFerPagaNaConcessao.Value = "N" AndAlso VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) = VB6Methods.Format6(locdtInicioConcessao, "yyyy/mm", 0, 0) Then
                                GoTo PROXIMO

                            End If
                        End If
                    End If

                    ' Per-verba setup before linkage: glcVerbaComQM0000 is cleared,
                    ' locVerbaDestino is loaded from cdverbaDestino, and the formula decimal count
                    ' restarts at 0.
                    glcVerbaComQM0000 = 0

                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdverbaDestino

                    glcForm_CasaDecimaisFormula = 0
                    ' A formula may carry its own precision. When the last 10 characters of the
                    ' trimmed dsFormula start with CD, the 4 characters after CD give the decimal
                    ' places, converted implicitly since Option Strict is Off. Example: a formula
                    ' whose final 10 characters are CD0004 plus four more gives 4. The count is
                    ' used in the precision cut after the rounding nudges, and 0 there means 2
                    ' places.
                    If Mid$(Right$((Trim$(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).ApontadorVerbaSequencia).dsFormula)), 10), 1, 2) = "CD" Then
                        glcForm_CasaDecimaisFormula = Mid$(Right$((Trim$(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).ApontadorVerbaSequencia).dsFormula)), 10), 3, 4)
                    End If

                    ' A verba still in process (S) has its recording and process flags settled
                    ' here. With inSomaVlTemporario S, only category F is changed, becoming
                    ' recorded and leaving processing.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "S" Then

                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inSomaVlTemporario.Value = "S" Then
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "F" Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "S"
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"
                            End If
                        Else
                            ' With locHabilitouFolhaMensal set there are three cases. Incidence S
                            ' records according to inGravaFichaProcesso and leaves processing.
                            ' inIncidenciaSemPagto -1 stays in process without being recorded. Any
                            ' other verba is recorded and leaves processing.
                            If locHabilitouFolhaMensal Then
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value = "S" Then
                                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFichaProcesso.Value = "S" Then
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "S"

                                    Else
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "N"

                                    End If
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"

                                ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaSemPagto = -1 Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "N"
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "S"

                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "S"
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"

                                End If
                            End If
                        End If
                    End If

                    ' ******************************************************************************************
                    If arrayVerbaSequencia(x).cdVerba = 1333 Then
                        ' 1333 carries cdVinculoEmpresa from sncFuncionario in its vlIntegral.
                        arrayVerbaFicha(arrayVerbaApontador(1333).Apontador).vlIntegral = sncFuncionario("cdVinculoEmpresa").Value

                    ElseIf arrayVerbaSequencia(x).cdVerba = 1039 Or arrayVerbaSequencia(x).cdVerba = 1474 Then
                        ' 1039 and 1474, and 1042 and 1475 in the next branch, are handed to their
                        ' own routines with the verba code passed in.
                        Call ProcessarVerbaPorSequenciaLimitarInssFolhaOuFerias(arrayVerbaSequencia(x).cdVerba)

                    ElseIf arrayVerbaSequencia(x).cdVerba = 1042 Or arrayVerbaSequencia(x).cdVerba = 1475 Then
                        Call ProcessarVerbaPorSequenciaLimitarInss13(arrayVerbaSequencia(x).cdVerba)

                    ElseIf arrayVerbaSequencia(x).cdVerba = 1168 And GlcTipoCalculo <> 10 Then
                        ' For 1168, 1169, 1262 and 1263 outside type 10, a paired target with
                        ' vlIntegral 0 takes integral and mensal from its source: 1072 to 1073,
                        ' 1089 to 1090, 1254 to 1265, 1256 to 1266. A target that already has an
                        ' integral value is kept.
                        If arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlIntegral = 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).vlIntegral
                            arrayVerbaFicha(arrayVerbaApontador(1073).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1072).Apontador).vlMensal
                        End If

                    ElseIf arrayVerbaSequencia(x).cdVerba = 1169 And GlcTipoCalculo <> 10 Then
                        If arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlIntegral = 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).vlIntegral
                            arrayVerbaFicha(arrayVerbaApontador(1090).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1089).Apontador).vlMensal
                        End If

                    ElseIf arrayVerbaSequencia(x).cdVerba = 1262 And GlcTipoCalculo <> 10 Then
                        If arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlIntegral = 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).vlIntegral
                            arrayVerbaFicha(arrayVerbaApontador(1265).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1254).Apontador).vlMensal
                        End If

                    ElseIf arrayVerbaSequencia(x).cdVerba = 1263 And GlcTipoCalculo <> 10 Then
                        If arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlIntegral = 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).vlIntegral
                            arrayVerbaFicha(arrayVerbaApontador(1266).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1256).Apontador).vlMensal
                        End If
                    End If

                    ' A verba with an origin has locVerbaDestino cleared before
                    ' ProcessaVerbaDestinoVinculo resolves the link. A locVerbaOrigem of 0 after
                    ' that call stops normal processing of this verba.
                    If locVerbaOrigem > 0 Then
                        locVerbaDestino = 0
                        Call ProcessaVerbaDestinoVinculo()

                        If locVerbaOrigem = 0 Then
                            ' When stopped, the destination of 1160 still goes to
                            ' AJUSTA_VERBA_1160 if 1309 holds a positive value. The combined
                            ' 1160/1309 destination is then rebuilt even though this verba had no
                            ' formula run.
                            If arrayVerbaSequencia(x).cdVerba = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).cdverbaDestino And arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlMensal > 0 Then
                                GoTo AJUSTA_VERBA_1160

                            ElseIf ((GlcTipoCalculo = 10) And (locProcessouDifer = enuProcessamentoComplementar.enuProcessou)) AndAlso arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC > 0 AndAlso
                                locWorkVerbasFichaCompl(CInt(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador)).vlIntegralC = 0 Then

                                ' Type 10 after the difference has been processed: a positive
                                ' vlIntegralC that the saved copy in locWorkVerbasFichaCompl does
                                ' not have is set back to 0 before the skip, matching that copy.
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = 0
                                GoTo PROXIMO

                            Else
                                GoTo PROXIMO

                            End If
                        End If

                    ElseIf locVerbaDestino > 0 Then

                        ' Verba with a destination under type 10, except 2200: the destination's
                        ' vlAuxiliar is loaded from the ficha, and a zero result normally disables
                        ' both verbas and skips.
                        If (GlcTipoCalculo = 10 And arrayVerbaSequencia(x).cdVerba <> 2200) Then
                            ' For destinations whose origin is 1093, 1094, 1097 or 1098 under
                            ' locInVerbaProcesso38, the value is fetched with calculation type 3
                            ' only in the locdtInicioConcessao month. In other months the existing
                            ' vlAuxiliar decides; the empty Then keeps a non-zero one and
                            ' continues.
                            If locInVerbaProcesso38 And
                                (arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).cdverbaOrigem = 1093 Or
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).cdverbaOrigem = 1094 Or
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).cdverbaOrigem = 1097 Or
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).cdverbaOrigem = 1098) Then

                                If VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) = VB6Methods.Format6(locdtInicioConcessao, "yyyy/mm", 0, 0) Then
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, 3, 1, arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).cdverbaOrigem, "W")
                                End If

                                If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar <> 0 Then

                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = "N" ' Habilitado inicialmente
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N" ' Habilitado inicialmente
                                    GoTo PROXIMO

                                End If

                            ElseIf glcCalculoRetroativoEncargos And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(10) = 6 OrElse
                                   (GlcOpcaoCalculo = 3 Or arrayVerbaSequencia(x).cdVerba = 1002) Then

                                'Não fazer para as verbas de diferença de Folha

                            Else
                                ' Reached when neither branch above applied. The empty exempt
                                ' branch covers retroactive encargos with option 10 = 6, option 3,
                                ' or verba 1002, since And binds tighter than OrElse. The fetch
                                ' order is: first with locTpCalculoComplementar; then, for option
                                ' 2 with TemDecimoNTransita = 1 and a destination of tpCalculo 6,
                                ' with type 6; then, under option 5, with the C source.
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, locTpCalculoComplementar, 1, locVerbaDestino, "W")

                                If ((GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2) And (arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = 0) And (sncFuncionario("TemDecimoNTransita").Value = 1) And (arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).tpCalculo = 6)) Then
                                    arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, 6, 1, locVerbaDestino, "W")
                                End If

                                If GlcOpcaoCalculo = 5 Then
                                    If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = 0 Then
                                        arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = BuscaValorFicha("C", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, locTpCalculoComplementar, 1, locVerbaDestino, "W")
                                    End If
                                End If

                                ' Still zero after every lookup: the destination and this verba
                                ' are set to N and skipped, except 1371 to 1374 under type 10,
                                ' which continue with an empty vlAuxiliar.
                                If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = 0 Then
                                    'Sistema não encontrou uma verba para valorizar
                                    If (GlcTipoCalculo = 10 And (arrayVerbaSequencia(x).cdVerba = 1371 Or
                                                                arrayVerbaSequencia(x).cdVerba = 1372 Or
                                                                arrayVerbaSequencia(x).cdVerba = 1373 Or
                                                                arrayVerbaSequencia(x).cdVerba = 1374)) Then

                                    Else
                                        arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = "N" ' Habilitado inicialmente
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "N" ' Habilitado inicialmente
                                        GoTo PROXIMO

                                    End If
                                End If
                            End If
                        End If

                        ' An R process flag on the destination is copied to this verba before
                        ' ProcessaVerbaOrigemVinculo runs. A locVerbaDestino of 0 after that call
                        ' stops this verba.
                        If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inHabilitadoProcesso.Value = "R" Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "R"
                        End If

                        Call ProcessaVerbaOrigemVinculo()

                        If locVerbaDestino = 0 Then
                            GoTo PROXIMO
                        End If

                    End If

                    ' Unless this is type 9 with a date in glcDtRescisao and glcRegistroResc True,
                    ' an empty vlAuxiliar is filled before the formula: calendar verbas (-1) take
                    ' QtMensal, and the others take vlIntegral.
                    If (GlcTipoCalculo = 9 And VB6Methods.IsDate6(glcDtRescisao)) And glcRegistroResc = True Then
                    Else
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = 0 Then
                            'deixar assim para fazer o calculo da media pelos dias de escala
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario = -1 Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                            End If
                        End If
                    End If

                    ' ProcessaVerbaFormula works from the state prepared above (decimal count,
                    ' vlAuxiliar, flags, linkage). Everything after it acts on the values it
                    ' leaves in the entry.
                    Call ProcessaVerbaFormula(dadosSelecaoFuncionario, ehCalculoRetroativo)

                    ' A non-blank vlComplementoMvtoVarImp overrides whatever complement the
                    ' formula set.
                    If Trim(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplementoMvtoVarImp) <> "" Then
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplementoMvtoVarImp
                    End If

                    ' Type 10: a verba with inNaoPagaDifFolhaCompl stays in process but is valued
                    ' at 0. DesabilitaINSSAtingiuTetoFolhaComplementar is called for every verba
                    ' processed while 1212 has a positive vlIntegral and
                    ' GlfMultiContratoRescindico is not set.
                    If GlcTipoCalculo = 10 Then
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inNaoPagaDifFolhaCompl = True Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                        End If

                        If arrayVerbaFicha(arrayVerbaApontador(1212).Apontador).vlIntegral > 0 Then
                            If Not GlfMultiContratoRescindico Then
                                DesabilitaINSSAtingiuTetoFolhaComplementar()
                            End If
                        End If

                    End If

                    '12/02/2014 Ajusta Verba de Media de Salario 1309 verba é diferente de zero, porênao ta correta por conta do desconto de 1%
                    'para verbas 1430 e 1432

                    If GlcTipoCalculo = 9 And locInVerbaProcesso38 Then
                        ' Type 9 with locInVerbaProcesso38: values are collected into 1392 and
                        ' then 1391. glbParametro1 is the switch for each collection and is
                        ' cleared before each one.
                        glbParametro1 = False
                        ' Only for TpInss C or T, and only when the formula of 1392 contains
                        ' ZP1392. The switch turns on when 1284 and 1295 differ in vlIntegral. It
                        ' also turns on when inVerbaFerPagaNaConcessao is S in the
                        ' locdtInicioConcessao month, or is anything else in any other month.
                        If sncFuncionario("TpInss").Value = "C" OrElse sncFuncionario("TpInss").Value = "T" Then

                            'Verbas que serão calculadas na 5020 das Férias Coletivasna FC pagas + 1/3, não somhá dif na média.
                            ' De / Até são datas auxiliares apontadas na fórmula para manter a média de pagamento de férias.
                            If InStr(arrayVerbaSequencia(arrayVerbaApontador(1392).ApontadorVerbaSequencia).dsFormula, "ZP1392") > 0 Then

                                If arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).vlIntegral <> arrayVerbaFicha(arrayVerbaApontador(1295).Apontador).vlIntegral Then
                                    glbParametro1 = True
                                End If

                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaFerPagaNaConcessao.Value = "S" Then
                                    If VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) = VB6Methods.Format6(locdtInicioConcessao, "yyyy/mm", 0, 0) Then
                                        glbParametro1 = True
                                    End If

                                ElseIf VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) <> VB6Methods.Format6(locdtInicioConcessao, "yyyy/mm", 0, 0) Then
                                    glbParametro1 = True

                                End If

                                ' With the switch on, a verba whose origin is 1093, 1094, 1097 or
                                ' 1098 adds its vlMensal to both vlMensal and vlIntegral of 1392.
                                ' Example: two such verbas of 100 and 50 add 150 to each field.
                                If glbParametro1 AndAlso
                                    (locVerbaOrigem = 1093 Or
                                   locVerbaOrigem = 1094 Or
                                   locVerbaOrigem = 1097 Or
                                   locVerbaOrigem = 1098) Then

                                    arrayVerbaFicha(arrayVerbaApontador(1392).Apontador).vlMensal += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                                    arrayVerbaFicha(arrayVerbaApontador(1392).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                                End If
                            End If
                        End If

                        ' 1392 with no value after its own calculation is marked I.
                        If arrayVerbaSequencia(x).cdVerba = 1392 Then
                            If arrayVerbaFicha(arrayVerbaApontador(1392).Apontador).vlMensal = 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(1392).Apontador).InHabilitadoMovto.Value = "I" 'Inabilitado
                            End If
                        End If
                        ' The same collection follows for 1391, with the formula mark ZP1391 and
                        ' origins 1315, 1316, 1319 and 1320. The 1284/1295 comparison does not
                        ' apply there.
                        glbParametro1 = False

                        If sncFuncionario("TpInss").Value = "C" OrElse sncFuncionario("TpInss").Value = "T" Then

                            'Verbas que serão calculadas na 5020 As verbas de Faltas Pagas abonadas deduzindo Abono no Dias da Fc.
                            ' De / Até são datas auxiliares apontadas na fórmula para manter a média de pagamento de férias.
                            If InStr(arrayVerbaSequencia(arrayVerbaApontador(1391).ApontadorVerbaSequencia).dsFormula, "ZP1391") > 0 Then

                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaFerPagaNaConcessao.Value = "S" Then
                                    If VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) = VB6Methods.Format6(locdtInicioConcessao, "yyyy/mm", 0, 0) Then
                                        glbParametro1 = True
                                    End If

                                ElseIf VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) <> VB6Methods.Format6(locdtInicioConcessao, "yyyy/mm", 0, 0) Then
                                    glbParametro1 = True

                                End If

                                If glbParametro1 AndAlso
                                   (locVerbaOrigem = 1315 Or
                                   locVerbaOrigem = 1316 Or
                                   locVerbaOrigem = 1319 Or
                                   locVerbaOrigem = 1320) Then

                                    arrayVerbaFicha(arrayVerbaApontador(1391).Apontador).vlMensal += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                                    arrayVerbaFicha(arrayVerbaApontador(1391).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                                End If
                            End If
                        End If

                        If arrayVerbaSequencia(x).cdVerba = 1391 Then
                            If arrayVerbaFicha(arrayVerbaApontador(1391).Apontador).vlMensal = 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(1391).Apontador).InHabilitadoMovto.Value = "I" 'Inabilitado
                            End If
                        End If

                    End If

                    ' No integral value (1017 excepted): for type 1, the destination of 1160 still
                    ' goes to AJUSTA_VERBA_1160 when 1309 is positive. Every other such verba
                    ' calls DesabilitaEncargosSemBase and is skipped.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0 AndAlso arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdVerba <> 1017 Then
                        If GlcTipoCalculo = 1 And arrayVerbaSequencia(x).cdVerba = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).cdverbaDestino And arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlMensal > 0 Then
                            GoTo AJUSTA_VERBA_1160

                        Else
                            'Desabilitado os ENcargos que não possuem base mais não foram desabilitados no 5020.
                            Call DesabilitaEncargosSemBase()
                            GoTo PROXIMO

                        End If
                    End If

                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I" Then
                        locProporcionaliza = 0

                    ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaCalculo.Value <> "N" Then
                        locProporcionaliza = 0

                    Else
                        Call ProcessaVerbaProporcionalidade()
                    End If

                    ' Unless locInMovtoHrsJornada_I is -1 and the verba has
                    ' inNaoAjustarQI_QM_SeMvt2100 S, the two flags reset the quantities to
                    ' glbHrsDiaJornadaEscala times 30 with 0 decimals. Example: 8 per day gives
                    ' 240.
                    If locInMovtoHrsJornada_I = -1 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inNaoAjustarQI_QM_SeMvt2100.Value = "S" Then
                    Else
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inAjustarQI_HrsEscala.Value = "S" Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = TruncaDecimal(glbHrsDiaJornadaEscala * 30, 0)
                        End If

                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inAjustarQM_HrsEscala.Value = "S" Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = TruncaDecimal(glbHrsDiaJornadaEscala * 30, 0)
                        End If
                    End If

                    glcValorAux1 = 0
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "I" Then
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal > 0 Then
                            glcValorAux1 = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                        ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar <> 0.99999 Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral
                        End If
                    End If

                    ' Valuation from quantities: equal quantities give vlIntegral, otherwise
                    ' vlIntegral / qtIntegral * QtMensal. Example: 3000 over qtIntegral 30 with
                    ' QtMensal 20 gives 2000, and a qtIntegral of 0 gives 0. Verbas with
                    ' inRecalculoComplementar skip this and keep 0.
                    If glcValorAux1 = 0 AndAlso Not arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inRecalculoComplementar Then
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral Then
                            ' Exception for type 10 option 2: with TemMovAfast or TemMovFalta set,
                            ' qtUnicoHorasDia_1 of MatrizInstalacaoCalendario(2) at 0,
                            ' InHabilitadoMovto F and category P, the value stays 0.
                            If Not (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 And
                                (sncFuncionario("TemMovAfast").Value = 1 Or sncFuncionario("TemMovFalta").Value = 1) And
                                MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = 0 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F" And
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "P") Then

                                ' After the complementary difference has been processed under type
                                ' 10 option 2, an F/P verba whose vlIntegral still equals the
                                ' saved copy is reloaded by ValorFicha. The reloaded integral is
                                ' used only if it differs from the integral of the entry at
                                ' arrayVerbaApontador(0); otherwise the value stays 0.
                                If locProcessouDifer = enuProcessamentoComplementar.enuProcessou And GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Then
                                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F" And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "P" And
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = locWorkVerbasFichaCompl(CInt(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador)).vlIntegral Then
                                        Call ValorFicha("VI", 9, 0, "C", glcDataCalculo, arrayVerbaSequencia(x).cdVerba, 0, False)
                                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral <> arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlIntegral Then
                                            glcValorAux1 = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                                        End If
                                    Else
                                        glcValorAux1 = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                                    End If
                                Else
                                    glcValorAux1 = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                                End If
                            End If
                        Else
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral > 0 Then
                                glcValorAux1 = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral / arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral * arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
                            Else
                                glcValorAux1 = 0
                            End If
                        End If
                    End If

                    ' Rounding when inArredondaVlrMensal is S: with locVlrConstante1102 at 0,
                    ' TruncaDecimal is applied with 0 places. Otherwise the amount returned by
                    ' Arredondamento for that constant is added.
                    If glcValorAux1 > 0 And
                       (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inArredondaVlrMensal.Value = "S") Then
                        If locVlrConstante1102 = 0 Then
                            glcValorAux1 = TruncaDecimal(glcValorAux1, 0)
                        Else
                            glcValorAux1 = glcValorAux1 + Arredondamento(glcValorAux1, locVlrConstante1102)
                        End If
                    End If

                    ' With nothing to store and no proportionality, the rest of the valuation is
                    ' skipped, but DESABILITA_ENCARGOS and the steps after it still run for this
                    ' verba.
                    If glcValorAux1 = 0 And locProporcionaliza = 0 Then
                        GoTo DESABILITA_ENCARGOS
                    End If

                    ' vlMensal now holds the computed value. locVerbaOrigem is re-read because the
                    ' linkage calls above may have changed it.
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = glcValorAux1
                    locVerbaOrigem = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdverbaOrigem

                    ' Moves from vlMensal into the C or D column. 3019 and 3132 are left alone
                    ' when their glc flags are True. For type 1, category V verbas other than 1005
                    ' move into C. The exceptions are glcDtRescisao before glcPeriodoPontoDe with
                    ' locInSaldoSalario N on a verba not marked I, a QtMensal of 0, or an R verba
                    ' with locInSaldoSalario other than S.
                    If arrayVerbaSequencia(x).cdVerba = 3019 And glc3019comMedia = True Then

                    ElseIf arrayVerbaSequencia(x).cdVerba = 3132 And glc3132comMedia = True Then

                    ElseIf GlcTipoCalculo = 1 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "V" _
                          And arrayVerbaSequencia(x).cdVerba <> 1005 Then

                        If VB6Methods.Format6(glcDtRescisao, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoPontoDe, "yyyy/mm/dd", 0, 0) _
                              And locInSaldoSalario = "N" _
                              And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value <> "I" Then

                        ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal = 0 Then

                        ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "R" And locInSaldoSalario <> "S" Then

                        Else
                            ' Moving into C: vlMensal is added to vlIntegralC and cleared, and
                            ' qtIntegral takes QtMensal. TruncaDecimal of the whole C value, not
                            ' only the part just moved, is added to locVlrVantagem_C. Example: C
                            ' at 50 plus 120 gives C 170, and 170 is added to the total.
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
                            locVlrVantagem_C = locVlrVantagem_C + TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC, 2)
                        End If

                    ElseIf GlcTipoCalculo = 9 And locTransitouFeriasNaFolha And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "V" _
                          And arrayVerbaSequencia(x).cdVerba <> 1005 And arrayVerbaSequencia(x).cdVerba <> 1007 Then

                        ' Type 9 with locTransitouFeriasNaFolha: category V verbas other than 1005
                        ' and 1007 move into C only when the ficha already holds a positive VI
                        ' value for them with calculation type 3 and LocSqHabilitacaoFicha.
                        If BuscaValorFicha("B", "VI", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, 3, LocSqHabilitacaoFicha, arrayVerbaSequencia(x).cdVerba) > 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
                            locVlrVantagem_C = locVlrVantagem_C + TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC, 2)
                        End If

                    Else
                        ' Remaining cases: the listed verbas can also use vlIntegralD, while every
                        ' other verba uses only C. A column holding -0.99 is a marker that
                        ' receives vlMensal, and a column with any other value is left unchanged.
                        Select Case arrayVerbaSequencia(x).cdVerba

                            Case 1117, 1118, 1129, 1130, 1147, 1148, 1175, 1237, 1238, 1240, 1285, 1382, 1383, 1384, 1385, 1386, 1387, 1388, 1389

                                ' With locInRecolheGRFC S, a listed verba moves into D when D
                                ' holds the marker. Otherwise it goes into C by plain assignment,
                                ' whatever C held, and adds to locVlrVantagem_C unless its
                                ' category is F. Without S, it moves only into a marked D.
                                If locInRecolheGRFC = "S" Then
                                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = -0.99 Then
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal

                                    Else
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
                                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value <> "F" Then
                                            locVlrVantagem_C = locVlrVantagem_C + arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC
                                        End If
                                    End If

                                ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = -0.99 Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal
                                End If

                            Case Else

                                ' Any other verba moves into C only when C holds the -0.99 marker.
                                ' Category F values are kept out of locVlrVantagem_C.
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = -0.99 Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal

                                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value <> "F" Then
                                        locVlrVantagem_C = locVlrVantagem_C + arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC
                                    End If
                                End If
                        End Select
                    End If

                    ' A negative C or D value is written to file number 1 with matricula, contract
                    ' and verba, then set to 0.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC < 0 Then
                        'GRAVA
                        VB6FileMethods.FilePrintLine6(1, New Object() {"Funcionário " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value &
                                    " Verba (" & arrayVerbaSequencia(x).cdVerba & ") com Valor Retificação 'C' Negativo (Zerou)"})

                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = 0
                    End If

                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD < 0 Then
                        'GRAVA
                        VB6FileMethods.FilePrintLine6(1, New Object() {"Funcionário " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value &
                                    " Verba (" & arrayVerbaSequencia(x).cdVerba & ") com Valor Retificação 'D' Negativo (Zerou)"})

                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = 0
                    End If

                    ' Verbas 1368, 1369, 1371 to 1374, 1315 to 1323, 1325 and 1339 that have a
                    ' positive value but no cdverbaDestino are only written to file 1; the value
                    ' is kept.
                    Select Case arrayVerbaSequencia(x).cdVerba
                        Case 1368, 1369, 1371, 1372, 1373, 1374
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal > 0 Then
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdverbaDestino = 0 Then
                                    'GRAVA
                                    VB6FileMethods.FilePrintLine6(1, New Object() {"Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Verba " & arrayVerbaSequencia(x).cdVerba & " Destino de Vinculo não Informada "})
                                End If
                            End If
                    End Select
                    Select Case arrayVerbaSequencia(x).cdVerba
                        Case 1315 To 1323, 1325, 1339
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal > 0 Then
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdverbaDestino = 0 Then
                                    'GRAVA
                                    VB6FileMethods.FilePrintLine6(1, New Object() {"Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Verba " & arrayVerbaSequencia(x).cdVerba & " Destino de Vinculo não Informada "})
                                End If
                            End If
                    End Select


                    If arrayVerbaSequencia(x).cdVerba = 1172 Then
                        arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).vlMensal
                    End If

                    ' Check on 1017: when glcDtRescisao holds no date, or its month equals the
                    ' glcDtTermoRescisao month, a 1017 without vlMensal is written to file 1 and
                    ' the whole routine ends here.
                    If arrayVerbaSequencia(x).cdVerba = 1017 Then
                        If Not VB6Methods.IsDate6(glcDtRescisao) OrElse VB6Methods.Format6(glcDtTermoRescisao, "yyyy/mm", 0, 0) = VB6Methods.Format6(glcDtRescisao, "yyyy/mm", 0, 0) Then

                            If arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal = 0 Then
                                'GRAVA
                                VB6FileMethods.FilePrintLine6(1, New Object() {"Funcionário " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Sem Salário Faixa ou Fixo para o Mês de Calculo "})

                                Exit Sub
                            End If

                        End If
                    End If

                    '01/04/2008 - Feito aperidos para previdencia
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal > 0 And
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtIntegral <> arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal Then
                        ' Rounding nudges, applied only to a positive value computed from a
                        ' partial quantity. Y, a shared variable, serves here as a flag: it is -1
                        ' when this verba or its origin is one of the four verbas configured in
                        ' MatrizInstalacaoCalendario(2).
                        Y = 0

                        If arrayVerbaSequencia(x).cdVerba = MatrizInstalacaoCalendario(2).cdVerbaHorasDia Or
                            locVerbaOrigem = MatrizInstalacaoCalendario(2).cdVerbaHorasDia Then
                            Y = -1
                        ElseIf arrayVerbaSequencia(x).cdVerba = MatrizInstalacaoCalendario(2).cdVerbaHorasNot Or
                               locVerbaOrigem = MatrizInstalacaoCalendario(2).cdVerbaHorasNot Then
                            Y = -1

                        ElseIf arrayVerbaSequencia(x).cdVerba = MatrizInstalacaoCalendario(2).cdVerbaHorasExced Or
                               locVerbaOrigem = MatrizInstalacaoCalendario(2).cdVerbaHorasExced Then
                            Y = -1

                        ElseIf arrayVerbaSequencia(x).cdVerba = MatrizInstalacaoCalendario(2).cdVerbaHorasNotExced Or
                               locVerbaOrigem = MatrizInstalacaoCalendario(2).cdVerbaHorasNotExced Then
                            Y = -1
                            'Fim

                        End If

                        If Y <> 0 Then
                            ' For those verbas, 0.005 is added only when the value's text contains
                            ' a comma. The Double is converted with the current culture, so under
                            ' a comma-decimal setting the nudge applies only to values with a
                            ' fractional part.
                            If InStr(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal, ",") > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal += 0.005
                            End If
                        ElseIf (CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal) = CDec(arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal)) And
                        (Not (arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal = 1) And (sncFuncionario("TemMovAfast").Value = 1 Or sncFuncionario("TemMovFalta").Value = 1)) Then
                            ' Otherwise 0.005 is also added in two cases: QtMensal equals that of
                            ' 2200, 2200 is not exactly 1 and TemMovAfast or TemMovFalta is set;
                            ' or the verba is 1309 or 1310. If TruncaDecimal drops digits, the
                            ' later cut to 2 places turns this nudge into rounding half up: 12.345
                            ' becomes 12.35, while 12.344 stays 12.34.
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal += 0.005
                        ElseIf arrayVerbaSequencia(x).cdVerba = 1309 Or arrayVerbaSequencia(x).cdVerba = 1310 Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal += 0.005

                        ElseIf (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario) And
                                (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(13) > 0) Then
                            ' Calendar verbas with slot 13 set: the destination of 2300 simply
                            ' takes 2300's vlMensal.
                            If arrayVerbaSequencia(x).cdVerba = arrayVerbaFicha(arrayVerbaApontador(2300).Apontador).cdverbaDestino Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(2300).Apontador).vlMensal
                            Else
                                glcValorAux = 0
                                ' For the others, when the slot-13 verba has a QtMensal above 0
                                ' but below qtIntegral, a leftover is computed. It is vlIntegral
                                ' minus two parts: the slot-13 value plus 0.005 at 2 places, and
                                ' 2300's value at 2 places. The result is kept to 5 places.
                                ' Example: integral 3000, slot-13 value 1000.004 and 2300 at
                                ' 1999.99 leave 0.01.
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(13)).Apontador).QtMensal <
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(13)).Apontador).qtIntegral And
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(13)).Apontador).QtMensal > 0 Then
                                    glcValorAux = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral -
                                                (TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(13)).Apontador).vlMensal + 0.005, 2) +
                                                TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(2300).Apontador).vlMensal, 2))
                                    glcValorAux = TruncaDecimal(glcValorAux, 5)
                                End If
                                ' A leftover above 0.05 only gets the usual 0.005 nudge. A smaller
                                ' one, including 0 or a negative value, is added to the value
                                ' taken to 2 places. In the example the verba ends at its 2-place
                                ' value plus 0.01.
                                If glcValorAux > 0.05 Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal += 0.005
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal, 2) + glcValorAux
                                End If
                            End If
                        End If
                    End If

                    '31/01/2002
                    If arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1198).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1276).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1281).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1287).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1291).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1283).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1282).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1292).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1293).Apontador).cdVerba And
                       arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1294).Apontador).cdVerba Then
                        ' Precision cut for every verba except the entries of 1017, 1198, 1276,
                        ' 1281 to 1284, 1287 and 1291 to 1294. vlIntegral, vlIntegralC,
                        ' vlIntegralD and vlMensal all go through TruncaDecimal with the CD places
                        ' from the formula, or with 2 places when none were given.
                        If glcForm_CasaDecimaisFormula > 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral, glcForm_CasaDecimaisFormula)
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC, glcForm_CasaDecimaisFormula)
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD, glcForm_CasaDecimaisFormula)
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal, glcForm_CasaDecimaisFormula)
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral, 2)
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralC, 2)
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegralD, 2)
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal, 2)
                        End If
                    End If

                    ' With LocInRecalculoRateioGPS, selected verbas add a GPSRateio amount looked
                    ' up by matricula, contract, inCompetencia13 (-1 for type 6, 0 otherwise) and
                    ' a verba code. 1075, 1347, 1354 and 1355 use their own code.
                    If LocInRecalculoRateioGPS Then
                        Select Case arrayVerbaSequencia(x).cdVerba
                            Case 1075, 1347, 1354, 1355
                                'Rateio da empresa conforme o GPS
                                glbSQL = "SELECT * FROM GPSRateio"
                                glbSQL &= " WHERE cdMatricula = " & sncFuncionario("cdMatricula").Value
                                glbSQL &= " AND sqContrato = " & sncFuncionario("Sqcontrato").Value
                                glbSQL &= " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, "-1", "0")
                                glbSQL &= " AND cdVerba = " & arrayVerbaSequencia(x).cdVerba

                                ' supCreateRecordset fills glbSnapShot, which is read right after.
                                ' If it fails, the whole routine ends and the remaining verbas
                                ' stay uncalculated.
                                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    Exit Sub
                                End If
                                ' Only the first row returned is used: vlRateio is added to
                                ' vlMensal, and a non-zero amount also sets slot 11 of
                                ' inOpcoesVerba to True.
                                If Not glbSnapShot.EOF Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal += glbSnapShot("vlRateio").Value
                                    If glbSnapShot("vlRateio").Value <> 0 Then
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(11) = True
                                    End If
                                End If
                                glbSnapShot.Close()

                            ' Same lookup, but 1258 and 1259 both read the row stored under 1258,
                            ' so each adds that amount to its own vlMensal.
                            Case 1258, 1259
                                'Rateio da empresa conforme o GPS
                                glbSQL = "SELECT * FROM GPSRateio"
                                glbSQL &= " WHERE cdMatricula = " & sncFuncionario("cdMatricula").Value
                                glbSQL &= " AND sqContrato = " & sncFuncionario("Sqcontrato").Value
                                glbSQL &= " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, "-1", "0")
                                glbSQL &= " AND cdVerba = " & "1258"

                                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    Exit Sub
                                End If
                                If Not glbSnapShot.EOF Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal += glbSnapShot("vlRateio").Value
                                    If glbSnapShot("vlRateio").Value <> 0 Then
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(11) = True
                                    End If
                                End If
                                glbSnapShot.Close()

                            ' Same again for 1356 and 1357, which both read the row stored under
                            ' 1356.
                            Case 1356, 1357
                                'Rateio Familia Salário conforme o GPS
                                glbSQL = "SELECT * FROM GPSRateio"
                                glbSQL &= " WHERE cdMatricula = " & sncFuncionario("cdMatricula").Value
                                glbSQL &= " AND sqContrato = " & sncFuncionario("Sqcontrato").Value
                                glbSQL &= " AND inCompetencia13 = " & If(GlcTipoCalculo = 6, "-1", "0")
                                glbSQL &= " AND cdVerba = " & "1356"

                                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    Exit Sub
                                End If
                                If Not glbSnapShot.EOF Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal += glbSnapShot("vlRateio").Value
                                    If glbSnapShot("vlRateio").Value <> 0 Then
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(11) = True
                                    End If
                                End If
                                glbSnapShot.Close()
                        End Select
                    End If

                    ' 1110 adjustment for a calculated verba, reached when its code equals
                    ' locMaiorSeq1160ou1110 and 1110's vlComplemento is numeric, with no type 9
                    ' condition. It differs from the block above in four ways: 1430 is added when
                    ' the current verba is 1110, 1260 comes off only under the test below, the
                    ' subtractions of 1160 and 1309 swap roles, and 1110's vlIntegral is synced.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdVerba = locMaiorSeq1160ou1110 And
                       VB6Methods.IsNumeric6(arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlComplemento.Value) Then
                        locVlrBaseCalculoInss = arrayVerbaFicha(arrayVerbaApontador(1213).Apontador).vlMensal

                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdVerba = 1110 Then
                            locVlrBaseCalculoInss = locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1430).Apontador).vlMensal '3542
                        End If

                        If Not (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2) Then
                            locVlrBaseCalculoInss = locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1195).Apontador).vlMensal
                        End If

                        ' 1260 is subtracted only in these cases: EhUltimaMatriculaPessoa is set;
                        ' type 9 with TemOutrosContratos = 1; or type 3 with
                        ' locinPgtoSalarioMesFerias S and TemMultiFerias = 1.
                        If sncFuncionario("EhUltimaMatriculaPessoa").Value Or
                           (sncFuncionario("TemOutrosContratos").Value = 1 And GlcTipoCalculo = 9) Or
                            (locinPgtoSalarioMesFerias = "S" And GlcTipoCalculo = 3 And sncFuncionario("TemMultiFerias").Value = 1) Then

                            locVlrBaseCalculoInss = locVlrBaseCalculoInss - arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal
                        End If
                        'Busca valor do Inss negatizado da folha anterior, para somar a diferença no calculo de complemento de folha
                        locVlrBaseCalculoInss = locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1302).Apontador).vlBaseCalculo 'variavel global
                        ' Same 1039 rule as above: it is added unless 1213 equals 1260 with a
                        ' running base of exactly 0.
                        If Not (arrayVerbaFicha(arrayVerbaApontador(1213).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1260).Apontador).vlMensal And locVlrBaseCalculoInss = 0) Then '3062
                            locVlrBaseCalculoInss = locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1039).Apontador).vlMensal '3062
                        End If

                        ' ajuste para empresas com opcao de calculo retroativo sem ficha de apuração de encargos a folha do mes e tem mais de um contrato
                        If glcCalculoRetroativoSemFichaMes And sncFuncionario("TemMultiContrato").Value > 0 And glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.comEncargos And
                            GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then

                            If valorVerba1367_BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar > 0 Then
                                locVlrBaseCalculoInss = locVlrBaseCalculoInss + valorVerba1367_BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar
                            End If

                        End If

                        ' As above, the base times 1110's vlAliquotaCompleta over 100, less the
                        ' values already held, is the difference still to be placed in 1110.
                        locVlrBaseCalculoInss = locVlrBaseCalculoInss * (arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlAliquotaCompleta / 100)

                        locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss - arrayVerbaFicha(arrayVerbaApontador(1370).Apontador).vlMensal)
                        locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss - arrayVerbaFicha(arrayVerbaApontador(1401).Apontador).vlMensal)
                        locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss - arrayVerbaFicha(arrayVerbaApontador(1488).Apontador).vlMensal)
                        locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1492).Apontador).vlMensal)
                        ' Here 1110 plus 1309 are taken off together, and 1160 is taken off
                        ' separately only when the type is not 10 and the option is not 2.
                        locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss - TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal + arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlMensal))
                        If Not (GlcTipoCalculo = 10) And Not (GlcOpcaoCalculo = 2) Then
                            locVlrBaseCalculoInss = TruncaDecimal(locVlrBaseCalculoInss - arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlMensal)
                        End If
                        ' Same threshold rule as above: before the yyyymm threshold only a
                        ' positive difference is applied, after it any non-zero one, and 1110 is
                        ' floored at 0.
                        If (VB6Methods.Format6(glcDataCalculo, "YYYYMM", 0, 0) < "202003" And locVlrBaseCalculoInss > 0) Or
                            (VB6Methods.Format6(glcDataCalculo, "YYYYMM", 0, 0) >= "202003" And locVlrBaseCalculoInss <> 0) Then
                            arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal = locVlrBaseCalculoInss + arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal

                            If arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal < 0 Then '21/02/2008
                                arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal = 0
                            End If

                            ' Unlike the cleared-verba block, 1110's vlIntegral is set equal to
                            ' its new vlMensal, and the copy to its destination leaves vlAuxiliar
                            ' untouched.
                            arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal

                            If locMaiorSeq1160ou1110 = 1160 Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).cdverbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal '19/02/2008 alterando de 1108 para 1160
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).cdverbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1110).Apontador).vlMensal
                            End If

                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal)
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                        End If

                        Call subAjustaVerba1110()
                    End If

                    ' When the origin is a calendar verba for which EhVerbaSistema is True, of
                    ' category F and not marked R, the origin leaves processing and is marked for
                    ' recording.
                    If locVerbaOrigem > 0 AndAlso
                       (arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inVerbaCalendario = -1 And
                       EhVerbaSistema(CShort(arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).cdVerba)) And
                       arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).TpCategoria.Value = "F") AndAlso
                       arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value <> "R" Then
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaOrigem).Apontador).inGravaFicha.Value = "S"

                    End If

                    ' 2100 itself, when it is such a calendar system verba of category F, is given
                    ' the same flags.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario = -1 And
                       EhVerbaSistema(CShort(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdVerba)) And
                       arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpCategoria.Value = "F" AndAlso
                       arrayVerbaSequencia(x).cdVerba = 2100 Then
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inGravaFicha.Value = "S"

                    End If

' Rebuilds the destination of 1160 from 1160 and 1309 when either of them or that destination is
' processed, and when earlier checks jump here. It is skipped for type 9 with a date in
' glcDtRescisao and glcRegistroResc True.
AJUSTA_VERBA_1160:
                    If arrayVerbaSequencia(x).cdVerba = 1160 Or arrayVerbaSequencia(x).cdVerba = 1309 Or arrayVerbaSequencia(x).cdVerba = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).cdverbaDestino Then
                        If (GlcTipoCalculo = 9 And VB6Methods.IsDate6(glcDtRescisao)) And glcRegistroResc = True Then
                        Else
                            ' The two parts come from funUtilizaCasasDecimais for 1160 and 1309.
                            ' Their sum, through TruncaDecimal, goes into the destination's
                            ' vlMensal and vlIntegral.
                            Dim locVlrBase As Double 'Private
                            Dim locVlrMedia As Double 'Private
                            Dim locVerbaDestinoLocal As Short 'Private

                            '22/04/2002 EMPRESA SERVIÇO
                            locVlrBase = funUtilizaCasasDecimais(1160)
                            locVlrMedia = funUtilizaCasasDecimais(1309)
                            locVerbaDestinoLocal = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).cdverbaDestino

                            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlMensal = TruncaDecimal(locVlrBase + locVlrMedia)

                            ' The cap is 1209's vlBaseCalculo and applies only when it is
                            ' positive. When the cap applies, the value is also written back to
                            ' 1160. Example: parts 2000 and 800 with a cap of 2500 give the
                            ' destination 2500 and set both vlMensal and vlIntegral of 1160 to
                            ' 2500.
                            If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlMensal > arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo And arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo
                                arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo
                            End If

                            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlIntegral = TruncaDecimal(locVlrBase + locVlrMedia)

                            If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlIntegral > arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo And arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo
                                arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo
                            End If

                            ' The C and D columns of the destination are plain sums of those of
                            ' 1160 and 1309, with no cap.
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlIntegralC = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlIntegralC + arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlIntegralC
                            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlIntegralD + arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlIntegralD

                            ' When both parts are present, 1309 is cut to the cap minus 1160. In
                            ' the example 1160 is now 2500, so 1309 drops to 0 in both fields. The
                            ' destination is then reset to quantities 1, with vlBaseCalculo,
                            ' vlAuxiliar and vlTemporario at 0 and a blank complement, and takes
                            ' its flags from 1160.
                            If arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlIntegral > 0 And arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlIntegral > 0 Then
                                If arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlIntegral > arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo - arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlIntegral Then
                                    arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo - arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlIntegral
                                    arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1209).Apontador).vlBaseCalculo - arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlMensal
                                End If

                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlTemporario = 0
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).qtIntegral = 1
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).QtMensal = 1

                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlBaseCalculo = 0
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlComplemento.Value = " "
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlAuxiliar = 0
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).inGravaFicha.Value = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).inGravaFicha.Value
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).InHabilitadoMovto.Value = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).InHabilitadoMovto.Value
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).inHabilitadoProcesso.Value

                            ElseIf arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlIntegral > 0 Then

                                ' When only 1160 has a value, the destination copies its
                                ' quantities, base, complement, auxiliary and flags. In the final
                                ' branch the same copy is taken from 1309.
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlTemporario = 0
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).qtIntegral
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).QtMensal

                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlBaseCalculo
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlComplemento.Value
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlAuxiliar

                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).inGravaFicha.Value = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).inGravaFicha.Value
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).InHabilitadoMovto.Value = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).InHabilitadoMovto.Value
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).inHabilitadoProcesso.Value

                            Else
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlTemporario = 0
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).qtIntegral
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).QtMensal

                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlBaseCalculo
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlComplemento.Value
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlAuxiliar

                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).inGravaFicha.Value = arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).inGravaFicha.Value
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).InHabilitadoMovto.Value = arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).InHabilitadoMovto.Value
                                arrayVerbaFicha(arrayVerbaApontador(locVerbaDestinoLocal).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).inHabilitadoProcesso.Value

                            End If
                        End If
                    End If

                    ' A verba with a cdFaixaTempo calls HabilitaVerbaFormadoraTpoServico when
                    ' TeminSomenteBaseTpoServ is 1.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdFaixaTempo > 0 And sncFuncionario("TeminSomenteBaseTpoServ").Value = 1 Then
                        Call HabilitaVerbaFormadoraTpoServico()

                    End If

                    ' Handling of a positive value. A verba with inMovtoVarNormal M, other than
                    ' the destinations of 1016 and 1167, moves vlIntegral into vlAuxiliar and
                    ' clears vlIntegral, vlMensal and vlTemporario.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal > 0 Then
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inMovtoVarNormal.Value = "M" Then
                            If arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1016).Apontador).cdverbaDestino And arrayVerbaSequencia(x).cdVerba <> arrayVerbaFicha(arrayVerbaApontador(1167).Apontador).cdverbaDestino Then
                                'Não havendo a apuração da verba de 3062 para renegativar, somente os INSS atingirá todas as verbas de reflexo do calculo mensal.
                                If GlcTipoCalculo = 9 Then
                                    ' Under type 9 this happens when locinPgtoSalarioMesFerias is
                                    ' N. Otherwise it happens only if the ficha has no VM value
                                    ' with calculation type 3 for the first day of the
                                    ' locdtInicioConcessao month, a date built as 01/ plus
                                    ' mm/yyyy.
                                    If locinPgtoSalarioMesFerias = "N" Then
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlTemporario = 0
                                    Else
                                        glcValorAux1 = BuscaValorFicha("", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "01/" & VB6Methods.Format6(locdtInicioConcessao, "mm/yyyy", 0, 0), 3, 1, arrayVerbaSequencia(x).cdVerba, "W")
                                        If glcValorAux1 = 0 Then
                                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
                                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlTemporario = 0
                                        End If
                                    End If
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlTemporario = 0
                                End If
                            End If
                        ElseIf arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inIncidenciaSemPagto = -1 Then
                            ' A verba with inIncidenciaSemPagto -1, or one for which
                            ' VerificaVlMensalTemporario is True, moves its value into
                            ' vlTemporario. It records the value as vlMesdoCalculoparaMedia in
                            ' both arrayVerbaFicha and ArrayVerbaFicha_Inicio and clears vlMensal.
                            ' Any other verba keeps vlMensal and only records
                            ' vlMesdoCalculoparaMedia.
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlTemporario = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMesdoCalculoparaMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal

                            ArrayVerbaFicha_Inicio(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMesdoCalculoparaMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                        ElseIf VerificaVlMensalTemporario(arrayVerbaSequencia(x).cdVerba, 0) Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlTemporario = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMesdoCalculoparaMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal

                            ArrayVerbaFicha_Inicio(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMesdoCalculoparaMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMesdoCalculoparaMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal

                            ArrayVerbaFicha_Inicio(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMesdoCalculoparaMedia = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal

                        End If
                    End If

                    ' qtHoras fields. inOpcoesVerba(3) names a reference verba. When that verba
                    ' has a positive value, the per-unit value is its vlMensal / QtMensal, and
                    ' each value here is divided by it. Example: reference 2200 over 220 gives 10,
                    ' so an integral of 150 gives 15. A zero vlMensal falls back to vlTemporario
                    ' for the monthly field.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(3) > 0 Then

                        ' The reference code is passed through glbParametro as text and back with
                        ' CInt.
                        glbParametro = CStr(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inOpcoesVerba(3))

                        If arrayVerbaFicha(arrayVerbaApontador(CInt(glbParametro)).Apontador).vlMensal > 0 Then

                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral / (arrayVerbaFicha(arrayVerbaApontador(CInt(glbParametro)).Apontador).vlMensal / arrayVerbaFicha(arrayVerbaApontador(CInt(glbParametro)).Apontador).QtMensal)
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal / (arrayVerbaFicha(arrayVerbaApontador(CInt(glbParametro)).Apontador).vlMensal / arrayVerbaFicha(arrayVerbaApontador(CInt(glbParametro)).Apontador).QtMensal)
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlTemporario / (arrayVerbaFicha(arrayVerbaApontador(CInt(glbParametro)).Apontador).vlMensal / arrayVerbaFicha(arrayVerbaApontador(CInt(glbParametro)).Apontador).QtMensal)

                            End If
                        ElseIf arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal > 0 Then
                            ' With no reference value, the vlMensal of 1017 is the divisor itself,
                            ' not a per-unit value.
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral / arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal / arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlTemporario / arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal
                            End If

                        End If
                    Else
                        ' Same division by 1017 when no reference verba is configured. When 1017
                        ' has no value, the qtHoras fields keep whatever they held.
                        If arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal > 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral / arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal / arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlTemporario / arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal
                            End If

                            ' For inMovtoVarNormal F or V with a positive vlAuxiliar, a qtHoras
                            ' figure exactly 0.01 below vlAuxiliar is set to vlAuxiliar, with both
                            ' sides compared after CDec. Example: vlAuxiliar 10.00 and computed
                            ' 9.99 give 10.00.
                            If (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inMovtoVarNormal.Value = "F" Or arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inMovtoVarNormal.Value = "V") And
                              Val(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar) > 0 Then
                                If (CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar) - CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral)) = 0.01 Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral = CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar)
                                End If

                                If (CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar) - CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal)) = 0.01 Then
                                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlAuxiliar)
                                End If
                            End If

                            ' The same snapping against vlComplemento, for inMovtoVarNormal N,
                            ' applies only when the complement is a positive whole number:
                            ' numeric, with no point, comma or minus sign.
                            If Trim$(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value) <> "" And
                               VB6Methods.IsNumeric6(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value) And
                               InStr(1, arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value, ".") = 0 And
                               InStr(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value, ",") = 0 And
                               InStr(1, arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value, "-") = 0 Then
                                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inMovtoVarNormal.Value = "N" And
                                   CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value) > 0 Then
                                    If (CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value) - CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral)) = 0.01 Then
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasIntegral = CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value)
                                    End If

                                    If (CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value) - CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal)) = 0.01 Then
                                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).qtHorasMensal = CDec(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value)
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Verbas with TpReferencia H, no origin and a blank complement get QtMensal as
                    ' complement text. Calendar verbas use it as it is; the others go through
                    ' ConverteHoraDecimalRelogio with H.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).cdverbaOrigem <= 0 AndAlso
                       Trim$(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value) = "" AndAlso
                       arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).TpReferencia.Value = "H" Then
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).inVerbaCalendario = -1 Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = CStr(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal)
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlComplemento.Value = CStr(ConverteHoraDecimalRelogio(arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).QtMensal, "H", arrayVerbaSequencia(x).cdVerba))
                        End If
                    End If

' Reached by every verba that got past the pass filter and the early skips, including those with
' nothing to store, so DesabilitaEncargosSemBase runs once for each of them.
DESABILITA_ENCARGOS:
                    '28/04/2017 Ajusta dif de mesmo resultado de 100%, na Formula por conta do complemetar do Maior Salario
                    Call DesabilitaEncargosSemBase()

                    If arrayVerbaSequencia(x).cdVerba = 1285 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(1286).Apontador).InHabilitadoMovto.Value = "N"
                    End If

                    ' 1025 sets recording for itself, 1035, 1047 and 1100 together: all S when its
                    ' vlIntegral is positive, all N otherwise.
                    If arrayVerbaSequencia(x).cdVerba = 1025 Then
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral > 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(1025).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1035).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1047).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1100).Apontador).inGravaFicha.Value = "S"
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(1025).Apontador).inGravaFicha.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(1035).Apontador).inGravaFicha.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(1047).Apontador).inGravaFicha.Value = "N"
                            arrayVerbaFicha(arrayVerbaApontador(1100).Apontador).inGravaFicha.Value = "N"
                        End If
                    End If

                    ' For the destination of 1109 when locInSaldoSalario is S, the value is
                    ' re-summed from the verbas referenced in the formula of 3133.
                    If arrayVerbaSequencia(x).cdVerba = arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).cdverbaDestino And locInSaldoSalario = "S" Then
                        Dim locVlrCalc As Decimal = 0
                        Dim locAuxiliar As String
                        Dim locSeparadorAtual As String

                        ' The text is consumed from the left: the first two characters are dropped
                        ' and the next one is read as a separator. Each term is then read as two
                        ' skipped characters, a four-character verba code and a two-character
                        ' operand, followed by a one-character separator.
                        locFormula = arrayVerbaSequencia(arrayVerbaApontador(3133).ApontadorVerbaSequencia).dsFormula

                        locFormula = Trim(Mid(locFormula, 3))
                        locSeparadorAtual = Mid(locFormula, 1, 1)

                        locFormula = Trim(Mid(locFormula, 2))

                        Do
                            ' When glcForm_tpLancamentoAtual contains @, a term is read up to the
                            ' @? marker instead of by fixed widths.
                            If InStr(glcForm_tpLancamentoAtual, "@") > 0 Then
                                locAuxiliar = Mid(locFormula, 3, 2)
                                locAuxiliar = Mid(locFormula, 1, InStr(locFormula, "@?") + 2)

                                locFormula = Trim(Mid(locFormula, InStr(locFormula, "@?") + 2))

                            Else
                                locFormula = Trim(Mid(locFormula, 3))
                                locCdVerbaLocal = Mid(locFormula, 1, 4)
                                locFormula = Trim(Mid(locFormula, 5))

                                locAuxiliar = Mid(locFormula, 1, 2)

                                locFormula = Trim(Mid(locFormula, 3))

                            End If

                            ' The loop ends when no text is left after a term has been read.
                            If Trim(locFormula) = "" Then
                                Exit Do
                            End If

                            ' Each code adds its vlMensal. A verba marked R with vlMensal 0 adds
                            ' its vlTemporario instead.
                            locVlrCalc = locVlrCalc + arrayVerbaFicha(arrayVerbaApontador(Val(locCdVerbaLocal)).Apontador).vlMensal

                            If arrayVerbaFicha(arrayVerbaApontador(Val(locCdVerbaLocal)).Apontador).inHabilitadoProcesso.Value = "R" And
                                arrayVerbaFicha(arrayVerbaApontador(Val(locCdVerbaLocal)).Apontador).vlMensal = 0 Then

                                locVlrCalc = locVlrCalc + arrayVerbaFicha(arrayVerbaApontador(Val(locCdVerbaLocal)).Apontador).vlTemporario
                            End If


                            locSeparadorAtual = Mid(locFormula, 1, 1)
                            locFormula = Trim(Mid(locFormula, 2))
                        Loop

                        ' The sum replaces vlMensal only when it is positive and differs from the
                        ' current value.
                        If locVlrCalc > 0 AndAlso locVlrCalc <> arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal Then
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = locVlrCalc
                        End If
                    End If
                End If

            End If

' Reached by every verba, including skipped ones. It clears the glcForm_ working values so the
' next formula starts from 0.
PROXIMO:
            glcForm_ValorComplemento = 0
            glcForm_ValorBase = 0
            glcForm_ValorEtapa = 0
            glcForm_ValorEtapaAnt = 0

        Next x

        ' End of a pass. After the first pass the marker becomes -1 and the loop restarts for all
        ' remaining verbas.
        If locVerbasSalario_OK = 0 Then
            locVerbasSalario_OK = -1
            GoTo Inicio
        Else

            ' After the second pass, type 2 with option 1, 2 or 3 starts one encargos reprocess.
            ' Setting the flag keeps it from starting again, ZeraVerbasTotais zeroes the totals,
            ' and 1075 and 1347 get the marker value that the filter at the top of the loop looks
            ' for.
            If locinReprocessoEncargos = 0 Then
                If GlcTipoCalculo = 2 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Or GlcOpcaoCalculo = 3) Then
                    locinReprocessoEncargos = True
                    ZeraVerbasTotais()

                    arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).vlMensal = -0.00000000001
                    arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).qtIntegral = 100
                    ' 1075 gets qtIntegral 100 and QtMensal locInssEmpresa. 1347 gets qtIntegral
                    ' 100 and QtMensal locInssEmpresaSat plus pcSAT from sncFuncionario.
                    arrayVerbaFicha(arrayVerbaApontador(1075).Apontador).QtMensal = locInssEmpresa

                    arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).vlMensal = -0.00000000001
                    arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).qtIntegral = 100
                    arrayVerbaFicha(arrayVerbaApontador(1347).Apontador).QtMensal = locInssEmpresaSat + sncFuncionario("pcSAT").Value

                    ' Restart with locVerbasSalario_OK still -1, so the first-pass group is not
                    ' redone.
                    GoTo Inicio
                End If
            End If
        End If

        ' Type 10 with 1002's InHabilitadoMovto at S: category P verbas with a positive value are
        ' cleared and not recorded. 1002 then takes the quantities and values of 3242, and its
        ' cdverbaDestino copies 1002 in full, flags included.
        If arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).InHabilitadoMovto.Value = "S" And GlcTipoCalculo = 10 Then
            For Y = 1 To VB6ArrayMethods.UBound6(arrayVerbaFicha, 1)
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).TpCategoria.Value = "P" Then
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal > 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inGravaFicha.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlMensal = 0
                    End If
                End If
            Next Y

            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal

            locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).cdverbaDestino

            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlBaseCalculo
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlComplemento.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).vlAuxiliar
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inGravaFicha.Value = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).inGravaFicha.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).InHabilitadoMovto.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(1002).Apontador).inHabilitadoProcesso.Value
        End If

        ' When 1340 is enabled (S) and has a destination, verbas with
        ' inVerbaFeriasFaltaAfast_FolhaCompl hand over their columns. Positive C values go to
        ' 1340's vlIntegral and vlMensal, and positive D values go to 1340's vlIntegralD; each
        ' source is cleared. Example: C values 100 and 40 raise 1340 by 140 in both fields.
        If arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).InHabilitadoMovto.Value = "S" And arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).cdverbaDestino > 0 Then
            For Y = 1 To VB6ArrayMethods.UBound6(arrayVerbaFicha, 1)
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).inVerbaFeriasFaltaAfast_FolhaCompl = True Then
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC > 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC
                        arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlMensal += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralC = 0
                    End If

                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD > 0 Then
                        arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlIntegralD += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD
                        arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(Y).cdVerba).Apontador).vlIntegralD = 0
                    End If
                End If
            Next Y

            ' The destination of 1340 then copies 1340 in full, including vlIntegralD, the
            ' complement and the flags.
            locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).cdverbaDestino

            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegralD = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlIntegralD
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlBaseCalculo
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlComplemento.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).vlAuxiliar
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inGravaFicha.Value = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).inGravaFicha.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).InHabilitadoMovto.Value = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).InHabilitadoMovto.Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).inHabilitadoProcesso.Value = arrayVerbaFicha(arrayVerbaApontador(1340).Apontador).inHabilitadoProcesso.Value
        End If
    End Sub

End Module
