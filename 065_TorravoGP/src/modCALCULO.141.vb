' Builds per-day vacation marks for an absence, sets the competence date range before computing
' schedule hours, guards against two payroll calculations running at once, and decides whether an
' item's monthly or temporary value takes part in the current calculation. The vacation path works
' on module-level state. Calendario_B1_Afastamento_ComFerias gets a day range from
' Calendario_B1_RetornaDiaDeAte, adjusts it for calendar length and February rules, and passes it
' to Calendario_B1_Afastamento_Ferias_Marca, which sets inDiaDeFerias in MatrizCalendario.
' subLimpaArrayCalendarioConcomitanciaFeriasAfast clears those marks. Most branches depend on
' GlcTipoCalculo and period globals such as glcPeriodoPontoDe and glcUltimoDiaMes.
Imports GP.Dominio
Imports SULibrary.SUGlobais
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports Torravo.GPU
Imports Torravo.GP.Extensoes
Imports GP.Extensoes
Imports GARMETIX.Negocio
Imports GP.BaseCalculo

Partial Public Module modCALCULO

    Private Sub Calendario_B1_Afastamento_ComFerias(ByVal pIndex As Integer, ByVal pDataIni As String, ByVal pDataFim As String, ByVal pCdFilial As Short, ByVal pcdEscalaTrabalho As Short, ByVal pSeqIndicador As Double, ByVal pDataInterrupcao As String, ByVal pinTransitarIntegMesInicio As Integer, ByRef pDiaDe As Integer, ByRef pDiaAte As Integer)

        ' When pinTransitarIntegMesInicio is zero, the caller's pDiaDe..pDiaAte are marked as they
        ' are and nothing below runs. Otherwise the given dates become the hour-period globals
        ' that the day-range lookup reads.
        If pinTransitarIntegMesInicio Then locPeriodoHrsDe = pDataIni : locPeriodoHrsAte = pDataFim Else Calendario_B1_Afastamento_Ferias_Marca(pDiaDe, pDiaAte) : Exit Sub

        Dim llDiaDe As Integer, llDiaAte As Integer, llMatriz As Integer, llDiadeEscala As Integer, lsDataDe As String, lsDataAte As String

        Call Calendario_B1_RetornaDiaDeAte(pCdFilial, pcdEscalaTrabalho, glcPeriodoPontoDe, glcPeriodoPontoAte, locPeriodoHrsDe, locPeriodoHrsAte, lsDataDe, lsDataAte, llDiaDe, llDiaAte, pIndex, Val(pSeqIndicador))

        ' A zero day on either side means no overlap was found, so nothing is marked.
        If llDiaDe > 0 And llDiaAte > 0 Then

            llMatriz = Torravo.GP.MatrizInstalacaoCalendario(pIndex).inContaAte31

            If (llMatriz = 0 And glcPeriodoPontoDe <> glcDataCalculo) AndAlso (llDiadeEscala = 31 And lsDataDe <> glcPeriodoPontoDe) Then

                llMatriz = -1

                If Format6(lsDataDe, "yyyy/mm") = Format6(glcPeriodoPontoDe, "yyyy/mm") And Format6(lsDataAte, "yyyy/mm") > Format6(glcPeriodoPontoDe, "yyyy/mm") Then llDiaDe += 1

            End If

            If llDiaAte > glcDiasCalend Then

                ' Both statements after Then depend on llMatriz = 0. They clip the end to the
                ' calendar length and pull the start back if needed, so the range stays ordered.
                ' For example, with glcDiasCalend = 30, an end of 31 becomes 30.
                If llMatriz = 0 Then llDiaAte = glcDiasCalend : If llDiaDe > llDiaAte Then llDiaDe = llDiaAte

            ElseIf ((GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10) And Month(lsDataAte) = 2 And llDiaAte >= 28) And pinTransitarIntegMesInicio Then

                ' For calculation types 1, 2, 9 and 10, a February end on day 28 or later is
                ' stretched to glcUltimoDiaMes, unless pDataInterrupcao holds a valid date.
                If Not IsDate6(pDataInterrupcao) Then llDiaAte = glcUltimoDiaMes

            ElseIf (Month(lsDataAte) = 2 And llDiaAte >= 28) And Torravo.GP.MatrizInstalacaoCalendario(pIndex).inContaFevAte30 Then

                llDiaAte = glcUltimoDiaMes

            ElseIf (GlcTipoCalculo = 9 And Month(locPeriodoHrsDe) = 2 And Month(lsDataAte) = 3) And Torravo.GP.MatrizInstalacaoCalendario(pIndex).inContaFevAte30 Then

                ' The day before the 1st of lsDataAte's month is the last day of February. The end
                ' day is cut by 2 when February has 28 days and by 1 when it has 29. For example,
                ' day 5 becomes 3, or 4 in a leap year.
                If Day(DateAdd6("d", -1, "01/" & Format6(lsDataAte, "mm/yyyy"))) = 28 Then llDiaAte = llDiaAte - 2 Else llDiaAte = llDiaAte - 1

            End If

            Calendario_B1_Afastamento_Ferias_Marca(llDiaDe, llDiaAte)

        End If

    End Sub

    ''' <summary>
    ''' The loop does nothing when pDiaDe is greater than pDiaAte. Day indexes must stay within
    ''' MatrizCalendario's bounds.
    ''' </summary>
    Private Sub Calendario_B1_Afastamento_Ferias_Marca(ByVal pDiaDe As Integer, ByVal pDiaAte As Integer)

        Dim Dia As Integer

        For Dia = pDiaDe To pDiaAte
            MatrizCalendario(Dia, 1).inDiaDeFerias = -1
        Next
    End Sub

    ''' <summary>
    ''' Resets all 31 day slots, so marks left from an earlier range are not carried into the next
    ''' marking pass.
    ''' </summary>
    Public Sub subLimpaArrayCalendarioConcomitanciaFeriasAfast()
        Dim lItem As Short
        For lItem = 1 To 31
            MatrizCalendario(lItem, 1).inDiaDeFerias = 0
        Next
    End Sub

    Public Sub Calendario_B0_PeriodoDeAte(ByVal PcdFilial As Object, ByVal pcdEscalaTrabalho As Object, ByVal PDataCalculoOrigem As Object, ByVal PDataCalculo As Object)

        ' And binds tighter than Or, so this reads: type 10, or type 9 with the period end before
        ' glcPeriodoDtRefDe. The yyyy/mm/dd strings compare in date order.
        If GlcTipoCalculo = 10 Or GlcTipoCalculo = 9 And Format6(Torravo.GP.glcPeriodoPontoAte, "yyyy/mm/dd") < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd") Then
            locDtCompetFichaDe = Format6(PDataCalculo, "mm/dd/yyyy")
            ' The range runs for one month less a day from the base date. For example, March 1
            ' gives March 1 through March 31.
            locDtCompetFichaAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataCalculo)), "mm/dd/yyyy")
        Else
            locDtCompetFichaDe = Format6(PDataCalculoOrigem, "mm/dd/yyyy")
            locDtCompetFichaAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataCalculoOrigem)), "mm/dd/yyyy")
        End If

        ' The schedule is passed through the shared W, which Calendario_A0_HrsEscala then
        ' receives.
        W = pcdEscalaTrabalho

        Call Calendario_A0_HrsEscala(W)

    End Sub

    Public Function VerificaSegurancaExecucaoCalculo() As Short


        ' A failure to create the temporary table is taken to mean another calculation holds it.
        ' In that case the function returns -1. On success the table is dropped at once and the
        ' function returns 0.
        If Not CriaTabelaTempCalculo() Then

            supSMsgBox("Existe cálculo da folha em andamento.", 48)
            VerificaSegurancaExecucaoCalculo = -1

        Else

            DestroiTabelaTempCalculo()

        End If

    End Function

    ''' <summary>
    ''' Returns True when the item's value should be used. Each record is found through
    ''' arrayVerbaApontador(code).Apontador into arrayVerbaFicha. A positive PcdConteudo means the
    ''' content item's record is checked. Otherwise PVerba's own record is checked.
    ''' </summary>
    Public Function VerificaVlMensalTemporario(ByVal PVerba As Object, ByVal PcdConteudo As Object) As Object
        VerificaVlMensalTemporario = False

        If PcdConteudo > 0 Then


            ' If the content item has neither a temporary nor a monthly value, the result is
            ' False.
            If (arrayVerbaFicha(arrayVerbaApontador(PcdConteudo).Apontador).vlTemporario = 0 And arrayVerbaFicha(arrayVerbaApontador(PcdConteudo).Apontador).vlMensal = 0) Then Exit Function

            If arrayVerbaFicha(arrayVerbaApontador(PcdConteudo).Apontador).inHabilitadoProcesso.Value = "R" Then

                If locInSaldoSalario = "S" Then
                    If locTpAvisoPrevio = "T" Then
                        ' With advance notice type "T", only items 3019, 3056 and 3132 qualify.
                        If PVerba = 3019 Or PVerba = 3056 Or PVerba = 3132 Then
                            VerificaVlMensalTemporario = True
                        End If
                    Else
                        VerificaVlMensalTemporario = True
                    End If
                End If

            Else

                If arrayVerbaFicha(arrayVerbaApontador(PcdConteudo).Apontador).inVerbaSaldoSalarioNaFolhaComplementar Then

                    VerificaVlMensalTemporario = True

                    '[3400] - Prioriza valor do conceito para cada verba
                    'Verifica novamente se o movimento permanece ignorando VL Mensal Temporario
                ElseIf arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inSomaVlTemporario.Value = "S" Or arrayVerbaFicha(arrayVerbaApontador(PcdConteudo).Apontador).inIncidenciaSemPagto = -1 Then

                    ' Either condition enters this branch, but only both together give True. One
                    ' alone returns False and skips the later branches.
                    If arrayVerbaFicha(arrayVerbaApontador(PcdConteudo).Apontador).inIncidenciaSemPagto = -1 And arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inSomaVlTemporario.Value = "S" Then

                        VerificaVlMensalTemporario = True

                    End If

                ElseIf arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inSomaVlTemporario.Value = "T" Then

                    VerificaVlMensalTemporario = True

                    '31562
                ElseIf GlcTipoCalculo >= 3 And GlcTipoCalculo <= 8 Then

                    ' For types 3 to 8, the result is True unless glcIgnoraVlTemporario is -1.
                    If glcIgnoraVlTemporario = -1 Then

                    Else

                        VerificaVlMensalTemporario = True

                    End If

                End If

            End If

        Else

            If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inHabilitadoProcesso.Value = "R" Then

                VerificaVlMensalTemporario = True

            Else

                If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inVerbaSaldoSalarioNaFolhaComplementar Then

                    VerificaVlMensalTemporario = True

                Else

                    '[3509]
                    If GlcTipoCalculo <= 8 Then

                        If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inHabilitadoProcesso.Value = "S" Then

                            If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).TpCategoria.Value = "F" Then

                                '[4230] - Consiste Verbas Variaveis 43 e 46
                                'Leitura correta da Verba Destino na base histórica
                                If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inMovtoVarNormal.Value = "V" Then

                                    VerificaVlMensalTemporario = True

                                ElseIf arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).cdverbaDestino > 0 Then

                                    VerificaVlMensalTemporario = True

                                ElseIf arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inSomenteBaseMvto17.Value = "S" Then

                                    VerificaVlMensalTemporario = True

                                Else

                                    ' A fixed-category item with none of the three qualifying
                                    ' flags is switched off for processing and marked for writing
                                    ' to the record. The function then returns False.
                                    arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inHabilitadoProcesso.Value = "N"
                                    arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inGravaFicha.Value = "S"

                                End If

                            Else

                                VerificaVlMensalTemporario = True


                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Function

End Module
