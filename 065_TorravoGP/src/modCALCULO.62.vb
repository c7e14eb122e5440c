' Decides, for the vacation record in snpWorkFerias and the calculation month glcDataCalculo,
' which vacation routine runs: one month, second period, spanning two months, or a difference. It
' also decides whether the vacation verbas are transited into the payroll. Unless GlcTipoCalculo
' is 10 with GlcOpcaoCalculo 3, it then nets a liquid vacation amount into an entry of
' arrayVerbaFicha (always reached through arrayVerbaApontador) by reading ficha values with
' ValorFicha and subtracting four destination components. It works on module-level state set
' earlier, such as locDtPagtoFerias, locMesTransitaFeriasFolha, LocTipoPeriodo and
' locFeriasComRescisao, and it leaves results in glcValorAux, locVerbaDestino and
' locFeriasNaFolha.
Imports System.Data.SqlClient
Imports System.Drawing.Color
Imports Oracle.DataAccess.Client
Imports Microsoft.Office.Interop
Imports GP
Imports GP.Calculo
Imports GARMETIX.GP.AcessoDados.Base
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports GP.Toast
Imports VBLibrary
Partial Public Module modCALCULO

#Region "Declarações "

    ''' <summary>
    ''' Runs in two stages. The first chooses the calculation and transit routines from how the
    ''' concession dates sit against the calculation month. The second nets the liquid amount. Only
    ''' the difference path at the Exit Sub skips the second stage.
    ''' </summary>
    Public Sub FeriasNaFolha()

        ' Payment date used by the liquid stage; it starts as the vacation payment date and is
        ' replaced by DtPgtoFolha when the IR regime is "C".
        Dim locDtPagtoAntecipada As String = ""

        ' For calculation type 9, when the vacation is not paid in the payroll ("N") and the
        ' concession starts in the calculation month, the liquid vacation verbas are transited
        ' analytically before the normal branching below.
        If GlcTipoCalculo = 9 Then
            If snpWorkFerias("InPagtoFolha").Value = "N" And VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                Call TransitaVerbaLiquidoAnaliticoFerias(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value)
            End If
        End If

        ' The "yyyy/mm" strings put the year first with a zero-padded month, so comparing them as
        ' strings follows calendar order. This branch covers concessions that start in or after
        ' the calculation month.
        If VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
            ' Either the proportional vacation flag or the proportional average flag, outside
            ' calculation type 3, sends the record through the proportional path, which always
            ' ends in a transit with the last argument True.
            If (snpWorkFerias("inFeriasProporcional").Value Or snpWorkFerias("inMediaProporcional").Value) And Not GlcTipoCalculo = 3 Then
                ' With transition "I" the transit month must match the concession start month;
                ' with "P" it must match the payment date month. Either way it must also be the
                ' calculation month. Month compares only the month number, so the year plays no
                ' part in these tests.
                If snpWorkFerias("InTransicaoVerbas").Value = "I" And locMesTransitaFeriasFolha = Month(snpWorkFerias("dtInicioConcessao").Value) And locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                    Call FeriasNormais1Mes()
                ElseIf snpWorkFerias("InTransicaoVerbas").Value = "P" And locMesTransitaFeriasFolha = Month(locDtPagtoFerias) And locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                    Call FeriasNormais1Mes()
                End If
                If GlcTipoCalculo <> 3 Then
                    Call TransitaFeriasFolha(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value, True)
                End If
            Else
                ' Non-proportional path, or calculation type 3. With transition "I" the routine is
                ' chosen by period type, and rescission cases are diverted to the rescission
                ' transit.
                If snpWorkFerias("InTransicaoVerbas").Value = "I" Then
                    If locMesTransitaFeriasFolha = Month(snpWorkFerias("dtInicioConcessao").Value) Then
                        ' When the vacation comes with a rescission, no normal calculation is run
                        ' here; TransitaFeriasnaFolhaRescisao handles it further down.
                        If (locMesTransitaFeriasFolha = Month(glcDataCalculo)) And Not locFeriasComRescisao Then
                            ' Period type "F" uses the single-month calculation; any other value
                            ' uses the second-period calculation.
                            If LocTipoPeriodo.Value = "F" Then
                                Call FeriasNormais1Mes()
                            Else
                                Call Ferias2Periodo()
                            End If
                        End If
                    ElseIf locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                        ' The transit month is the calculation month but not the concession start
                        ' month. Only period type "A" recalculates here, through the second-period
                        ' routine.
                        If snpWorkFerias("inTipoPeriodo").Value = "A" Then
                            Call Ferias2Periodo()
                        End If
                    End If

                    ' The transit into the payroll happens only in the transit month, outside type
                    ' 3 and without rescission. A recalculation done just above is therefore
                    ' followed by its transit in the same pass.
                    If (Not GlcTipoCalculo = 3) And (locMesTransitaFeriasFolha = Month(glcDataCalculo)) And Not locFeriasComRescisao Then
                        Call TransitaFeriasFolha(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value, True)
                    End If
                    If locFeriasComRescisao Then
                        Call TransitaFeriasnaFolhaRescisao(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value)
                    End If
                ElseIf snpWorkFerias("InTransicaoVerbas").Value = "P" And locMesTransitaFeriasFolha = Month(locDtPagtoFerias) Then
                    ' Transition "P" keyed on the payment month. When that is the calculation
                    ' month, either a full recalculation and transit run, or only the transit.
                    If locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                        ' A recalculation is forced when verba 1284 and verba 1295 hold different
                        ' integral values, when the calculation type is 10, or when the employee
                        ' has an interrupted-vacation absence code above zero. Otherwise the
                        ' existing values are transited with the last argument False.
                        If (arrayVerbaFicha(arrayVerbaApontador(1284).Apontador).vlIntegral <> arrayVerbaFicha(arrayVerbaApontador(1295).Apontador).vlIntegral) Or GlcTipoCalculo = 10 Or sncFuncionario("cdAfastamentoSaldoFeriasInterrompidas").Value > 0 Then
                            If LocTipoPeriodo.Value = "F" Then
                                Call FeriasNormais1Mes()
                            Else
                                Call Ferias2Periodo()
                            End If
                            Call TransitaFeriasFolha(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value, True)
                        Else
                            Call TransitaFeriasFolha(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value, False)
                        End If
                    Else
                        ' Outside the transit month, a difference is computed. If
                        ' InVerbasProcesso38 is set and the payroll payment month differs from the
                        ' concession start month, the verbas are transited first.
                        If snpWorkFerias("InVerbasProcesso38").Value And VB6Methods.Format6(snpWorkFerias("DtPgtoFolha").Value, "yyyy/mm", 0, 0) <> VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm", 0, 0) Then
                            Call TransitaFeriasFolha(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value, False)
                            If LocTipoPeriodo = "F" Then
                                Call FeriasDiferenca1Mes1P()
                            Else
                                Call FeriasDiferenca1Mes2P()
                            End If
                            ' Leaving here skips the whole liquid stage below; it is the only
                            ' early exit in the routine.
                            Exit Sub
                        Else
                            ' The difference is computed without a transit, and the liquid stage
                            ' below still runs.
                            If LocTipoPeriodo = "F" Then
                                Call FeriasDiferenca1Mes1P()
                            Else
                                Call FeriasDiferenca1Mes2P()
                            End If
                        End If
                    End If
                End If
            End If
        ElseIf VB6Methods.Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) And VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
            ' The concession began before the calculation month and ends in or after it, so it
            ' spans into this month and the two-month calculation runs first.
            Call FeriasNormais2Mes()
            ' After the two-month calculation, proportional records are transited with True.
            ' Otherwise transition "P" records are transited with False, and only when both the
            ' payment month and the calculation month are the transit month.
            If (snpWorkFerias("inFeriasProporcional").Value Or snpWorkFerias("inMediaProporcional").Value) And Not GlcTipoCalculo = 3 Then
                Call TransitaFeriasFolha(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value, True)
            ElseIf (snpWorkFerias("InTransicaoVerbas").Value = "P" And locMesTransitaFeriasFolha = Month(locDtPagtoFerias)) And (locMesTransitaFeriasFolha = Month(glcDataCalculo)) Then
                Call TransitaFeriasFolha(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value, False)
            End If
        ElseIf VB6Methods.Format6(locDtPagtoFerias, "yyyy/mm", 0, 0) = VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
            ' Reached when the concession lies entirely before the calculation month but the
            ' vacation is paid in it. Only transition "P" in the transit month acts here.
            If snpWorkFerias("InTransicaoVerbas").Value = "P" And (locMesTransitaFeriasFolha = Month(locDtPagtoFerias)) And (locMesTransitaFeriasFolha = Month(glcDataCalculo)) Then
                ' For concession type "F", the installation setting inPgtoDiferencaFerias = "S"
                ' recalculates the single month so the difference is paid. Otherwise, and for
                ' every other concession type, the existing values are only transited.
                If snpWorkFerias("InTipoConcessao").Value = "F" Then
                    If sncInstalacaoFerias("inPgtoDiferencaFerias").Value = "S" Then
                        Call FeriasNormais1Mes()
                    Else
                        Call TransitaFeriasFolha(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value, False)
                    End If
                Else
                    Call TransitaFeriasFolha(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value, False)
                End If
            End If
        End If
        'DO LIQ
        If Not (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 3) Then

            ' Entry that receives the second-period liquid in the not-in-payroll branch; 1339 when
            ' it has a destination verba, else 1091.
            Dim locVerbaFerias2Periodo As Short
            Dim locSqHabilitacaoFicha, locFIProporcional As Short

            ' Sequence passed to ValorFicha; the fallback below sets it to 0.
            locSqHabilitacaoFicha = snpWorkFerias("sqhabilitacaoficha").Value

            ' Selects the verba that receives the liquid: 1092 for period type "F", 1337 for any
            ' other type.
            If LocTipoPeriodo.Value = "F" Then
                locFIProporcional = 1092
            Else
                locFIProporcional = 1337
            End If

            ' When verbas 1060 and 1077 are both enabled for movement, and 1092 and 1337 do not
            ' both have a destination verba, the 1337 choice is dropped. Verba 1092 is used with
            ' sequence 0, and 1337 is zeroed so no stale value is written.
            If arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).InHabilitadoMovto.Value = "S" And arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).InHabilitadoMovto.Value = "S" Then
                If arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).cdverbaDestino > 0 And arrayVerbaFicha(arrayVerbaApontador(1337).Apontador).cdverbaDestino > 0 Then
                Else
                    locFIProporcional = 1092
                    locSqHabilitacaoFicha = 0
                    arrayVerbaFicha(arrayVerbaApontador(1337).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1337).Apontador).vlMensal = 0
                End If
            End If

            ' Vacation paid inside the payroll. locFeriasNaFolha records this for code outside
            ' this routine, and the advance payment date picks the month the liquid belongs to.
            If snpWorkFerias("InPagtoFolha").Value = "S" Then
                locFeriasNaFolha = True
                locDtPagtoAntecipada = locDtPagtoFerias
                If snpInstalacaoGeral("tpRegimeIR").Value = "C" Then
                    locDtPagtoAntecipada = snpWorkFerias("DtPgtoFolha").Value
                End If
                ' The payment falls in the calculation month, but the transit happens in another
                ' month, so the liquid is built here as an advance.
                If Month(locDtPagtoAntecipada) = Month(glcDataCalculo) And locMesTransitaFeriasFolha <> Month(glcDataCalculo) Then
                    ' With analytic advance data the advance verbas are read in mode 1, except for
                    ' calculation type 10 with option 2. Without it the gross amount is read from
                    ' the ficha.
                    If sncFuncionario("TemAdtoFeriasAnalitico").Value Then
                        If Not (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2) Then
                            Call LeituraVerbasFeriasAdto(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, snpWorkFerias("sqhabilitacaoficha").Value, 1)
                        End If
                    Else
                        ' Quantities are cleared so only values carry forward. "VI" is read into
                        ' vlIntegral, as the zero check below relies on. The date argument is the
                        ' first day of the concession start month.
                        arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).QtMensal = 0

                        Call ValorFicha("VI", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), 1013, locFIProporcional, 0)
                        ' When verba 1013 gives no integral value, verba 1245 is read instead into
                        ' the same entry.
                        If arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlIntegral = 0 Then
                            Call ValorFicha("VI", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), 1245, locFIProporcional, 0)
                        End If
                    End If

                    ' The liquid is the gross value minus glcValorAux, and glcValorAux = (1136
                    ' dest) + (1137 dest) - (1134 dest) - (1135 dest). For example, monthly values
                    ' of 1000, 200, 150 and 50 give glcValorAux 1000, so a gross of 3000 leaves
                    ' 2000. vlMensal is cleared before each "VM" read so each read starts from
                    ' zero.
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).cdverbaDestino
                    arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlMensal = 0
                    Call ValorFicha("VM", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, locFIProporcional, 0)
                    glcValorAux = arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlMensal
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).cdverbaDestino
                    arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlMensal = 0
                    Call ValorFicha("VM", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, locFIProporcional, 0)
                    glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlMensal
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).cdverbaDestino
                    arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlMensal = 0
                    Call ValorFicha("VM", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, locFIProporcional, 0)
                    glcValorAux = glcValorAux - arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlMensal
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).cdverbaDestino
                    arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlMensal = 0
                    Call ValorFicha("VM", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, locFIProporcional, 0)
                    glcValorAux = glcValorAux - arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlMensal
                    ' The gross integral is reduced by the net deductions. Because glcValorAux
                    ' subtracts 1134 and 1135, those two components raise the liquid instead of
                    ' lowering it.
                    arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlIntegral -= glcValorAux
                    ' The monthly value is set equal to the netted integral, and both flags are
                    ' set to "S" so the entry is written to the ficha and enabled for movement.
                    arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).vlIntegral
                    arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).InHabilitadoMovto.Value = "S"
                    ' Extra case for calculation type 1. The rescission month is earlier than the
                    ' rescission calculation month, the payment is in the calculation month, and
                    ' the transit month is later. The advance already paid is then read back as
                    ' well.
                    If GlcTipoCalculo = 1 AndAlso VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(sncFuncionario("dtcalcrescisao").Value, "yyyy/mm", 0, 0) AndAlso (Month(locDtPagtoAntecipada) = Month(glcDataCalculo) And locMesTransitaFeriasFolha > Month(glcDataCalculo)) Then
                        If sncFuncionario("TemAdtoFeriasAnalitico").Value Then
                            If Not (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2) Then
                                Call LeituraVerbasFeriasAdto(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, 1, 2)
                            End If
                        Else
                            ' If 1337 has no destination verba, the destination of 1092 is used
                            ' instead.
                            locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).cdverbaDestino
                            If locVerbaDestino = 0 And locFIProporcional = 1337 Then
                                locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).cdverbaDestino
                            End If

                            ' Reads with "G" and type 9 for the payment month. The result goes
                            ' into 1091 when the liquid verba is 1092, and into 1339 when it is
                            ' 1337.
                            If locFIProporcional = 1092 Then
                                Call ValorFicha("G", 9, 0, "C", "01/" + VB6Methods.Format6(locDtPagtoAntecipada, "mm/yyyy", 0, 0), locVerbaDestino, 1091, 0)
                            Else
                                Call ValorFicha("G", 9, 0, "C", "01/" + VB6Methods.Format6(locDtPagtoAntecipada, "mm/yyyy", 0, 0), locVerbaDestino, 1339, 0)
                            End If
                        End If
                    End If
                ElseIf (Month(locDtPagtoAntecipada) <> Month(glcDataCalculo) Or locinPagarFeriasComoAdto) And locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                    ' Reached when the payment month differs from the calculation month, or
                    ' locinPagarFeriasComoAdto is set, and the transit is in the calculation
                    ' month. A payment made before the glbDtRef month is read back from what was
                    ' already paid.
                    If VB6Methods.Format6(locDtPagtoAntecipada, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        If sncFuncionario("TemAdtoFeriasAnalitico").Value Then
                            If Not (GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2) Then
                                Call LeituraVerbasFeriasAdto(snpWorkFerias("dtInicioConcessao").Value, locDtPagtoFerias, 1, 2)
                            End If
                        Else
                            locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(locFIProporcional).Apontador).cdverbaDestino
                            ' Here the 1092 destination replaces a missing 1337 destination only
                            ' when the period type is not "A".
                            If (locVerbaDestino = 0) And (locFIProporcional = 1337) And Not LocTipoPeriodo.Value = "A" Then
                                locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1092).Apontador).cdverbaDestino
                            End If
                            If locFIProporcional = 1092 Then
                                Call ValorFicha("G", 9, 0, "C", "01/" + VB6Methods.Format6(locDtPagtoAntecipada, "mm/yyyy", 0, 0), locVerbaDestino, 1091, 0)
                            Else
                                Call ValorFicha("G", 9, 0, "C", "01/" + VB6Methods.Format6(locDtPagtoAntecipada, "mm/yyyy", 0, 0), locVerbaDestino, 1339, 0)
                            End If
                        End If
                    Else
                        ' Otherwise 1091 is built from verba 1245 and netted with the same four
                        ' components and the same signs as above.
                        Call ValorFicha("G", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), 1245, 1091, 0)
                        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).cdverbaDestino
                        arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal = 0
                        Call ValorFicha("VM", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, 1091, 0)
                        glcValorAux = arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal
                        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).cdverbaDestino
                        arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal = 0
                        Call ValorFicha("VM", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, 1091, 0)
                        glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal
                        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1134).Apontador).cdverbaDestino
                        arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal = 0
                        Call ValorFicha("VM", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, 1091, 0)
                        glcValorAux = glcValorAux - arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal
                        locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1135).Apontador).cdverbaDestino
                        arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal = 0
                        Call ValorFicha("VM", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, 1091, 0)
                        glcValorAux = glcValorAux - arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal
                        ' Same netting: the integral is reduced by glcValorAux, and the monthly
                        ' value is set to the result.
                        arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlIntegral -= glcValorAux
                        arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlIntegral
                    End If
                    ' The entry that received the value is flagged for writing and movement: 1091
                    ' when the liquid verba is 1092, otherwise 1339.
                    If locFIProporcional = 1092 Then
                        arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).InHabilitadoMovto.Value = "S"
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1339).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1339).Apontador).InHabilitadoMovto.Value = "S"
                    End If
                End If
            ElseIf Month(locDtPagtoFerias) = Month(glcDataCalculo) And locMesTransitaFeriasFolha = Month(glcDataCalculo) Or VB6Methods.Format6(locDtPagtoFerias, "yyyy/mm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) And locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                ' Vacation not in the payroll. And binds tighter than Or, so this branch runs when
                ' the transit month is the calculation month and the payment is either in that
                ' month or in an earlier year/month. Period type "A" is netted into the
                ' second-period verba.
                If snpWorkFerias("inTipoPeriodo").Value = "A" Then
                    locSqHabilitacaoFicha = snpWorkFerias("sqhabilitacaoficha").Value
                    If arrayVerbaFicha(arrayVerbaApontador(1339).Apontador).cdverbaDestino > 0 Then
                        locVerbaFerias2Periodo = 1339
                    Else
                        locVerbaFerias2Periodo = 1091
                    End If

                    ' Passing 0 as the result verba puts the value read into the entry at
                    ' arrayVerbaApontador(0), which then serves as scratch for each read below.
                    Call ValorFicha("G", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), 1013, 0, 0)
                    ' Adds onto the existing integral rather than replacing it. For example, 1013
                    ' = 2500, 1136 dest = 300 and 1137 dest = 100 add 2100. Only these two
                    ' components are subtracted on this path.
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaFerias2Periodo).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).cdverbaDestino
                    Call ValorFicha("VM", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, 0, 0)
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaFerias2Periodo).Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).cdverbaDestino
                    Call ValorFicha("VM", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, 0, 0)
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaFerias2Periodo).Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
                    ' The monthly value and the calculation base are both set to the netted
                    ' integral before the entry is flagged for writing.
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaFerias2Periodo).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(locVerbaFerias2Periodo).Apontador).vlIntegral
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaFerias2Periodo).Apontador).vlBaseCalculo = arrayVerbaFicha(arrayVerbaApontador(locVerbaFerias2Periodo).Apontador).vlMensal
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaFerias2Periodo).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaFerias2Periodo).Apontador).InHabilitadoMovto.Value = "S"
                Else
                    ' Single-period case. Verba 1013 goes into 1091, then the 1136 and 1137
                    ' destination amounts, read with sequence 0, are each subtracted from its
                    ' integral.
                    Call ValorFicha("G", 3, locSqHabilitacaoFicha, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), 1013, 1091, 0)
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1136).Apontador).cdverbaDestino
                    Call ValorFicha("VM", 3, 0, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, 1091, 0)
                    arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal
                    ' Cleared after the first subtraction so the next "VM" read starts from zero
                    ' before it is subtracted.
                    arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal = 0
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(1137).Apontador).cdverbaDestino
                    Call ValorFicha("VM", 3, 0, "C", ("01/" + VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), locVerbaDestino, 1091, 0)
                    arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal
                    ' The netted integral becomes the monthly value, and 1091 is flagged for
                    ' writing and movement.
                    arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlIntegral
                    arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).InHabilitadoMovto.Value = "S"
                End If
            End If
        End If
    End Sub

#End Region

End Module
