' Works out, for one employee contract and one calculation month, the day ranges and hour totals
' that later payroll steps read. Results go into the shared module arrays
' MatrizInstalacaoCalendario, MatrizCalendario, MatrizCalendarioFaltas and
' MatrizCalendarioFaltasVTrans and into many glc/loc module variables.
' Calendario_B0_HrsFuncionario first resets counters and rebuilds the day matrices only when the
' schedule or branch differs from the previous call. It then derives the worked window from
' admission, reinstatement and termination dates. Next it reads HistoricoCedencia,
' PeriodoConcessao, HistoricoAfastamento, HistoricoFaixaTempoConcessao and MovimentoFrequencia,
' turns each record's dates into a day-of-period range with Calendario_B1_RetornaDiaDeAte, and
' adds that range to a slot with Calendario_B1_HrsMes. The normal path ends with the deduction and
' truncation calls, which the TruncaHoras label also reaches directly when there is nothing left
' to count.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modCALCULO
    ''' <summary>
    ''' Processes one contract. pcdEscalaTrabalho and PcdFilial together act as the key for the
    ''' cached day matrices. When PVerificaMovto is false, the HistoricoCedencia, PeriodoConcessao,
    ''' HistoricoAfastamento and MovimentoFrequencia sections run whatever the sncFuncionario Tem*
    ''' flags say, and the two yearly sections are skipped. The four date parameters are tested with
    ''' IsDate6, so a value it rejects just turns off the rule that uses it. pPagaDiaDesligamento =
    ''' "N" sets a derived balance date one day before termination.
    ''' </summary>
    Public Sub Calendario_B0_HrsFuncionario(ByVal pcdMatricula As Object,
                                            ByVal pSqContrato As Object,
                                            ByVal PcdFilial As Object,
                                            ByVal pcdEscalaTrabalho As Short,
                                            ByVal PcdEscalaRepouso As Object,
                                            ByVal PDataCalculoOrigem As Object,
                                            ByVal PDataCalculo As Object,
                                            ByVal PTPPagamento As Object,
                                            ByVal Pdtadmissao As Object,
                                            ByVal PdtReintegracao As Object,
                                            ByVal PdtRescisao As Object,
                                            ByVal PdtAvisoPrevio As Object,
                                            ByVal PVerificaMovto As Object,
                                            ByVal pPagaDiaDesligamento As String)

        Dim locDiaDeAux_I As Short
        Dim locDiaAteAux_I As Short
        Dim locDiasAfastAno As Short
        Dim locCdMotivoAfastAno As Short
        Dim locCdVerbaAfastAno As Short
        Dim locDiaAteFevereiro As Short
        Dim locRsIntervalo As DAORecordset
        Dim locPeriodoFaltaAntDe As String
        Dim locPeriodoFaltaAntAte As String
        Dim locDtInicioAux As String
        Dim locDtFimAux As String
        Dim locRsRetificacao As DAORecordset
        Dim locFevPadrao As Short
        Dim locUltimoDiaPeriodo As Short
        ' Half of one working day's hours. An hourly absence record larger than this is treated as
        ' a whole-day absence for the rest and holiday loss marks.
        Dim locMeiaJornada As Double
        Dim locDtRescisaoHorasTrabalhada As String = ""
        Dim locDtRescisao As String = ""
        ' First day from which notice days are counted. It stays empty unless a notice date
        ' earlier than the termination date exists, and then the notice block further down is
        ' skipped.
        Dim loc1DiaProcurarAvisoPrevio As String = ""
        ' loci_I and loc_Data_I are passed to Calendario_B1_RetornaDiaDeAte on each call. As they
        ' stand after the call, the code treats loci_I as a range start date and loc_Data_I as a
        ' range end date in its month tests.
        Dim loci_I As String = ""
        Dim loc_Data_I As String = ""
        ' Branch code passed first to every calendar builder. It is zero when the text after "@"
        ' from BuscaInstalacaoFeriado is "0", otherwise it is PcdFilial.
        Dim locCdFilialRepouso As Short
        Dim locDtInicioAfastAno As String = ""
        Dim locDtFimAfastAno As String = ""
        Dim locTpPeriodoFerias As String = ""
        ' Set to -1 while the MovimentoFrequencia section is re-run for the days between the end
        ' of the absence period and termination. It controls whether the day-based absence step at
        ' VerificaFaltaEmDias runs again.
        Dim locRefazFaltasRescisao As Short = 0
        Dim locQtIntervalosFunc As Short
        Dim locQtIntervalosMotivo As Short
        ' Holds the end day as it was before the PeriodoConcessao loop, so it can be put back if
        ' that loop leaves the end day at zero.
        Dim locDiaAteAuxAntFerias As Short
        Dim locDtFimFeriasInterrompidas As String = ""
        ' Holds the text from BuscaInstalacaoFeriado. After the split below, only the part before
        ' "@" is kept; it is passed as text to the matrix builders and through Val to
        ' Calendario_B1_RetornaDiaDeAte.
        Dim loclinhaticfrp As String

        ' These glc counters are module variables that the code below increments with + 1. They
        ' are zeroed here so that totals from the contract processed before do not carry into this
        ' one.
        glcDiasUteisValeTrans = 0
        glcDiasUteisFeriasVTrans = 0
        glcDiasUteisAfastVTrans = 0
        glcDiasUteisFaltaVTrans = 0

        glcDiasFeriadoValeTrans = 0
        glcDiasFeriadoFeriasVTrans = 0
        glcDiasFeriadoAfastVTrans = 0

        glcDiasUteisFaltaComDedHrs = 0
        glcDiasUteisAfastComDedHrs = 0

        glcDiasUteisFalta = 0
        glcDiasUteisAfast = 0
        glcHrsAfastRemunerado = 0
        glcDiasCorridosAfast = 0

        ' The loc-prefixed counters are not declared in this routine either, so they also keep
        ' values between calls and need the same reset before the working and rest day tallies.
        locDiasUteisEscala = 0
        locDiasUteisTrabEscala = 0
        locDiasUteisRepouEscala = 0

        glcDiasCorridosFalta = 0

        glcDiasCorridosFerias = 0
        locDiasUteisTrabEscalaFer = 0
        locDiasUteisRepouEscalaFer = 0

        ' LocSalvaData is only tested in the termination-gap step near the end. It is cleared so
        ' that a date left by an earlier contract cannot move that step's look-back window.
        LocSalvaData = ""

        ' The returned text is split at its first "@". If the part after it is "0", the branch
        ' passed to the builders becomes 0. Example: "12@0" gives branch 0 and leaves "12" in
        ' loclinhaticfrp.
        loclinhaticfrp = BuscaInstalacaoFeriado(pcdMatricula, pSqContrato, PcdFilial)

        If Mid(loclinhaticfrp, InStr(loclinhaticfrp, "@") + 1) = "0" Then
            locCdFilialRepouso = 0
        Else
            locCdFilialRepouso = PcdFilial
        End If

        ' Keeps only the text before the first "@". The text must contain an "@", because the
        ' length given to Mid here is InStr minus one.
        loclinhaticfrp = Mid(loclinhaticfrp, 1, InStr(loclinhaticfrp, "@") - 1)

        ' locGlcDataCalculo is set only while it is not yet a date, so it keeps the first
        ' calculation date seen. The section guards below compare glcDataCalculo's month with it:
        ' when the calculation month is earlier, those sections run even if the Tem* flags are
        ' zero.
        If IsDate6(locGlcDataCalculo) = False Then
            locGlcDataCalculo = glcDataCalculo
        End If

        ' Every slot's accumulators are zeroed because the code below adds into them. The suffix
        ' _1, _2 and _4 hour fields, the FerInterr fields and the day counts are reset, and
        ' inPagaFerias returns to "N" until a PeriodoConcessao record sets it.
        For i = 0 To UBound6(MatrizInstalacaoCalendario, 1)
            MatrizInstalacaoCalendario(i).inMovtoVariavel = 0
            MatrizInstalacaoCalendario(i).inPagaFerias.Value = "N"
            MatrizInstalacaoCalendario(i).nrDiasRepousoEscala = 0
            MatrizInstalacaoCalendario(i).nrDiasUteisEscala = 0
            MatrizInstalacaoCalendario(i).nrDiasFalta_1 = 0
            MatrizInstalacaoCalendario(i).nrDias_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasDia_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasExced_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNot_1 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 = 0

            MatrizInstalacaoCalendario(i).nrDias_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_2 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasDia_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasExced_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNot_2 = 0
            MatrizInstalacaoCalendario(i).qtRealHorasNotExced_2 = 0

            MatrizInstalacaoCalendario(i).nrDias_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasDia_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasExced_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNot_4 = 0
            MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_4 = 0

            MatrizInstalacaoCalendario(i).nrDiasFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasDiaFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasExcedFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasNotFerInterr = 0
            MatrizInstalacaoCalendario(i).qtHorasNotExcedFerInterr = 0
        Next i

        ' Takes glcHrsUnicoDiaEscala before it is recomputed further down from this month's
        ' totals. glbHrsDiaJornadaEscala therefore holds the value left by the previous
        ' calculation.
        glbHrsDiaJornadaEscala = glcHrsUnicoDiaEscala
        ' A schedule-movement flag of 1 clears the cache key, so the matrices are rebuilt below
        ' instead of reused.
        If sncFuncionario("TemMovEscala").Value = 1 Then
            locCdEscalaAnt_B0 = 0
        End If

        'Monta na matriz os dias de trabalho e repouso da escala do mês do cálculo
        If pcdEscalaTrabalho = locCdEscalaAnt_B0 And PcdFilial = locCdFilialAnt_B0 Then
            For Y = 1 To 31
                MatrizCalendario(Y, 2).nrDiasPerdeRepouso = 0
                MatrizCalendario(Y, 2).nrDiasPerdeFeriado = 0
                MatrizCalendario(Y, 2).tpDia_C.Value = ""

                MatrizCalendarioFaltas(Y, 2).nrDiasPerdeRepouso_F = 0
                MatrizCalendarioFaltas(Y, 2).nrDiasPerdeFeriado_F = 0

                MatrizCalendarioFaltasVTrans(Y, 2).nrDiasPerdeRepouso_F = 0
                MatrizCalendarioFaltasVTrans(Y, 2).nrDiasPerdeFeriado_F = 0

                MatrizCalendario(Y, 3).nrDiasPerdeRepouso = 0
                MatrizCalendario(Y, 3).nrDiasPerdeFeriado = 0

                MatrizCalendarioFaltas(Y, 3).nrDiasPerdeRepouso_F = 0
                MatrizCalendarioFaltas(Y, 3).nrDiasPerdeFeriado_F = 0

                MatrizCalendarioFaltasVTrans(Y, 3).nrDiasPerdeRepouso_F = 0
                MatrizCalendarioFaltasVTrans(Y, 3).nrDiasPerdeFeriado_F = 0
            Next
        Else
            ' Stores the key that the next call compares against to decide whether the matrices
            ' can be reused.
            locCdEscalaAnt_B0 = pcdEscalaTrabalho
            locCdFilialAnt_B0 = PcdFilial

            ' MatrizCalendario is sized with bounds 0..31 and 0..3, so a day number Y indexes row
            ' Y directly. The point-period builder then fills it for glcPeriodoPontoDe to
            ' glcPeriodoPontoAte.
            Redim6(MatrizCalendario, 0, 31, 0, 3)
            Calendario_B1_HrsEscalaPonto(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoPontoDe, glcPeriodoPontoAte, loclinhaticfrp)

            'Aqui verifica se existe escala de movimento
            If sncFuncionario("TemMovEscala").Value = 1 Then
                ' The schedule movement is laid over the base schedule. The key is zeroed again so
                ' that the next call also rebuilds, because this overlay is specific to the
                ' contract.
                Calendario_B1_HrsMovtoEscala(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoPontoDe, glcPeriodoPontoAte, loclinhaticfrp)
                locCdEscalaAnt_B0 = 0
            End If

            ' If glcPeriodoPontoDe is not a date after the builders run, nothing can be counted.
            ' The routine returns without reaching the deduction or truncation calls.
            If IsDate6(glcPeriodoPontoDe) = False Then Exit Sub

            Redim6(MatrizCalendarioFaltas, 0, 31, 0, 3)
            Calendario_B1_HrsEscalaFalta(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoFaltaDe, glcPeriodoFaltaAte, loclinhaticfrp)

            Redim6(MatrizCalendarioFaltasVTrans, 0, 31, 0, 3)
            ' The transport matrix covers one calendar month from PDataCalculo. Adding one month
            ' and then subtracting one day gives the last day; for example, 01/03 becomes 01/04
            ' and then 31/03.
            Calendario_B1_HrsEscalaFaltaVTrans(locCdFilialRepouso, pcdEscalaTrabalho, PDataCalculo, DateAdd6("d", -1, DateAdd6("m", 1, PDataCalculo)), loclinhaticfrp)

            ' Same guard as before, repeated after the two absence matrices have been built.
            If IsDate6(glcPeriodoPontoDe) = False Then Exit Sub
        End If

        ' These three dates are worked out again on every call, so they start empty.
        locDtRescisaoHorasTrabalhada = ""
        locDtRescisao = ""
        loc1DiaProcurarAvisoPrevio = ""

        'Determina o último dia do mês
        locUltimoDiaPeriodo = Day(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(glcPeriodoPontoDe, "mm/yyyy"))))

        ' The start of the worked window is the reinstatement date if there is one, otherwise the
        ' admission date, otherwise the period start.
        If IsDate6(PdtReintegracao) Then
            locDtRescisaoHorasTrabalhada = PdtReintegracao
        ElseIf IsDate6(Pdtadmissao) Then
            locDtRescisaoHorasTrabalhada = Pdtadmissao
        Else
            locDtRescisaoHorasTrabalhada = glcPeriodoPontoDe
        End If

        ' Dates are compared as yyyy/mm/dd text so that text order matches date order. A start
        ' after the period end empties the window; a start before the period clamps to it.
        ' Example: admission 10/01 with period 01/03–31/03 gives 01/03.
        If Format6(locDtRescisaoHorasTrabalhada, "yyyy/mm/dd") > Format6(glcPeriodoPontoAte, "yyyy/mm/dd") Then
            locDtRescisaoHorasTrabalhada = ""
        ElseIf Format6(locDtRescisaoHorasTrabalhada, "yyyy/mm/dd") < Format6(glcPeriodoPontoDe, "yyyy/mm/dd") Then
            locDtRescisaoHorasTrabalhada = glcPeriodoPontoDe
        End If

        ' This block finds the end of the worked window (locDtRescisao). With no termination date
        ' the end is the period end. A termination before the period start leaves it empty, which
        ' later skips the day counting.
        If IsDate6(locDtRescisaoHorasTrabalhada) Then
            If IsDate6(PdtRescisao) Then
                If Format6(PdtRescisao, "yyyy/mm/dd") >= Format6(glcPeriodoPontoDe, "yyyy/mm/dd") Then
                    ' When locInSaldoSalario is not "S" and GlcTipoCalculo is 10, the end is the
                    ' balance date if it is set, otherwise the termination date. For other types,
                    ' an end is set only when termination falls in the period's month and
                    ' locRescInPagtoJuntoFolha is "S"; otherwise it stays empty.
                    If locInSaldoSalario <> "S" Then
                        If GlcTipoCalculo = 10 Then
                            If IsDate6(glcDtSaldoSalario) Then
                                locDtRescisao = glcDtSaldoSalario
                            Else
                                locDtRescisao = PdtRescisao
                            End If
                        Else
                            If Format6(PdtRescisao, "yyyymm") = Format6(glcPeriodoPontoDe, "yyyymm") Then
                                If locRescInPagtoJuntoFolha = "S" Then
                                    ' Compares whole months: the balance date is used when its
                                    ' month is not later than the termination month, otherwise the
                                    ' termination date is used.
                                    If Format6(glcDtSaldoSalario, "yyyymm") <= Format6(PdtRescisao, "yyyymm") Then
                                        locDtRescisao = glcDtSaldoSalario
                                    Else
                                        locDtRescisao = PdtRescisao
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' With locInSaldoSalario "S" and no balance date yet, it is derived from
                        ' HistoricoRescisao. It is stored in the module variable
                        ' glcDtSaldoSalario, so later steps and the VerificaFaltaEmDias step see
                        ' it.
                        If IsDate6(glcDtSaldoSalario) Then
                            locDtRescisao = glcDtSaldoSalario
                        Else
                            glbSQL = "Select * From HistoricoRescisao"
                            glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
                            glbSQL = glbSQL & " and sqContrato = " & pSqContrato & ")"
                            glbSQL = glbSQL & " and dtRescisao = #" & Format6(PdtRescisao, "mm/dd/yyyy") & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, snpRescisao) Then Exit Sub
                            ' With no HistoricoRescisao row, the balance date is the termination
                            ' date, or the day before it when pPagaDiaDesligamento is "N".
                            ' Example: termination 15/03 with "N" gives 14/03.
                            If snpRescisao.EOF Then
                                If pPagaDiaDesligamento = "N" Then
                                    glcDtSaldoSalario = DateAdd6("d", -1, PdtRescisao)
                                Else
                                    glcDtSaldoSalario = PdtRescisao
                                End If
                            Else
                                glcDtSaldoSalario = snpRescisao("dtSaldoSalario").Value
                                If pPagaDiaDesligamento = "N" Then
                                    ' When the day is not paid and the stored balance date equals
                                    ' the termination date, the balance date goes back one day,
                                    ' but not before admission. Example: admission and termination
                                    ' both 10/03 keeps 10/03 instead of 09/03.
                                    If Format6(snpRescisao("dtRescisao").Value, "yyyy/mm/dd") = Format6(snpRescisao("dtSaldoSalario").Value, "yyyy/mm/dd") Then
                                        If Format6(snpRescisao("dtSaldoSalario").Value, "yyyy/mm/dd") <= Format6(sncFuncionario("dtAdmissao").Value, "yyyy/mm/dd") Then
                                            glcDtSaldoSalario = sncFuncionario("dtAdmissao").Value
                                        Else
                                            glcDtSaldoSalario = DateAdd6("d", -1, snpRescisao("dtSaldoSalario").Value)
                                        End If
                                    End If
                                End If
                            End If
                            snpRescisao.Close()
                        End If

                        locDtRescisao = glcDtSaldoSalario

                        'Verifica se a data de rescisão é menor que a data de início do cálculo.
                        If Format6(locDtRescisao, "yyyy/mm/dd") < Format6(glcPeriodoPontoDe, "yyyy/mm/dd") Then
                            locDtRescisaoHorasTrabalhada = locDtRescisao
                        Else
                            If Format6(locDtRescisao, "yyyy/mm/dd") > Format6(glcPeriodoPontoAte, "yyyy/mm/dd") Then
                                locDtRescisao = glcPeriodoPontoAte
                            End If

                            'Verifica se tem aviso prévio anterior à rescisão
                            If IsDate6(PdtAvisoPrevio) Then
                                If Format6(PdtAvisoPrevio, "yyyy/mm/dd") < Format6(PdtRescisao, "yyyy/mm/dd") Then
                                    If Format6(PdtAvisoPrevio, "yyyy/mm/dd") <= Format6(locDtRescisaoHorasTrabalhada, "yyyy/mm/dd") Then
                                        loc1DiaProcurarAvisoPrevio = locDtRescisaoHorasTrabalhada
                                    Else
                                        loc1DiaProcurarAvisoPrevio = PdtAvisoPrevio
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                locDtRescisao = glcPeriodoPontoAte
            End If
        End If

        ' Slot 1 covers the whole month, days 1 to glcUltimoDiaMes, before the glcHrsMes* totals
        ' are read below to derive per-day rates.
        Calendario_B1_HrsMes(1, 1, glcUltimoDiaMes, 1, 0)

        ' Variable working-hours movements are read only when PVerificaMovto is true.
        If PVerificaMovto Then
            Calendario_B1_MvtHrsJornada()
        End If

        ' When slot 1 is flagged as variable movement, the month's day hours are saved in
        ' locHrsMvtoVerba2100, and the cache key is cleared so the next call rebuilds the
        ' matrices.
        If MatrizInstalacaoCalendario(1).inMovtoVariavel = -1 Then
            locHrsMvtoVerba2100 = glcHrsMesDiaEscala

            locCdEscalaAnt_B0 = 0
        End If

        ' glcValorAux is the divisor for the per-day rates below. It defaults to the full month
        ' length and is narrowed to the worked-day count only when a window exists and both
        ' movement flags are -1.
        glcValorAux = glcUltimoDiaMes

        If IsDate6(locDtRescisaoHorasTrabalhada) And IsDate6(locDtRescisao) Then

            ' locPeriodoHrsDe and locPeriodoHrsAte are module variables. They are reused as the
            ' from/to pair for each range in this routine, so each section sets them again before
            ' use.
            locPeriodoHrsDe = locDtRescisaoHorasTrabalhada
            locPeriodoHrsAte = locDtRescisao

            ' The day range read after this call is tested against zero. The code treats zero in
            ' either end as "no overlap with the period".
            Calendario_B1_RetornaDiaDeAte(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoPontoDe, glcPeriodoPontoAte, locPeriodoHrsDe, locPeriodoHrsAte, loci_I, loc_Data_I, locDiaDeAux_I, locDiaAteAux_I, 1, Val(loclinhaticfrp))

            If locDiaDeAux_I > 0 And locDiaAteAux_I > 0 And MatrizInstalacaoCalendario(1).inMovtoVariavel = -1 And locInMovtoHrsJornada_I = -1 Then

                ' Counts the period's days including both ends, capped at the month length.
                ' Example: 21/02/2023 to 20/03/2023 gives a difference of 27, plus 1, which is 28.
                glcDiasCalend = DateDiff6("d", glcPeriodoPontoDe, glcPeriodoPontoAte) + 1

                If glcDiasCalend > glcUltimoDiaMes Then
                    glcDiasCalend = glcUltimoDiaMes
                End If

                ' Month-boundary adjustment, repeated in later sections with that section's slot.
                ' When inContaAte31 is 0, the period does not start on glcDataCalculo, the
                ' starting month has 31 days, and loci_I differs from the period start, the flag
                ' becomes -1. This stops the end clamp below. If the range also begins in the
                ' first month and ends in a later one, the start day increases by one.
                locFevPadrao = MatrizInstalacaoCalendario(2).inContaAte31

                If locFevPadrao = 0 And glcPeriodoPontoDe <> glcDataCalculo Then
                    If locUltimoDiaPeriodo = 31 And loci_I <> glcPeriodoPontoDe Then
                        locFevPadrao = -1
                        If Format6(loci_I, "yyyy/mm") = Format6(glcPeriodoPontoDe, "yyyy/mm") And Format6(loc_Data_I, "yyyy/mm") > Format6(glcPeriodoPontoDe, "yyyy/mm") Then
                            locDiaDeAux_I = locDiaDeAux_I + 1
                        End If
                    End If
                End If

                ' An end past glcDiasCalend is clamped to glcDiasCalend when the window starts
                ' after the period start and the flag is still 0. When the window starts at the
                ' period start, the end is stretched to glcUltimoDiaMes instead.
                If locDiaAteAux_I > glcDiasCalend Then
                    If Format6(locDtRescisaoHorasTrabalhada, "yyyy/mm/dd") > Format6(glcPeriodoPontoDe, "yyyy/mm/dd") Then
                        If locFevPadrao = 0 Then
                            locDiaAteAux_I = glcDiasCalend
                        End If
                    Else
                        locDiaAteAux_I = glcUltimoDiaMes
                    End If
                ElseIf (Month(loc_Data_I) = 2 And locDiaAteAux_I >= 28) And MatrizInstalacaoCalendario(2).inContaFevAte30 Then
                    locDiaAteAux_I = glcUltimoDiaMes
                End If

                'Calcula o total de dias do período trabalhado.
                glcValorAux = locDiaAteAux_I - locDiaDeAux_I + 1

                If glcValorAux > glcUltimoDiaMes Then
                    glcValorAux = glcUltimoDiaMes
                End If
            End If
        End If

        ' Example: 220 monthly day hours with glcValorAux 30 gives about 7.33 hours per day. The
        ' night and excess totals are divided by the same count.
        glcHrsUnicoDiaEscala = glcHrsMesDiaEscala / glcValorAux
        glcHrsUnicoNotEscala = glcHrsMesNotEscala / glcValorAux

        glcHrsUnicoDiaExced = glcHrsMesDiaExced / glcValorAux
        glcHrsUnicoNotExced = glcHrsMesNotExced / glcValorAux

        ' Local Short variables start at zero, so this block runs only when a worked-window day
        ' range was found. Without one, the later sections still run, with their own guards.
        If Not (locDiaDeAux_I = 0 Or locDiaAteAux_I = 0) Then

            ' For GlcTipoCalculo 9 with a termination date and glcRegistroResc -1, the routine
            ' returns before counting, without the deduction or truncation calls.
            If GlcTipoCalculo = 9 And IsDate6(glcDtRescisao) And glcRegistroResc = -1 Then Exit Sub

            'Conta os dias de repouso e os dias úteis do período
            For Y = locDiaDeAux_I To locDiaAteAux_I

                ' Stops at the matrix's upper row bound, so a day index beyond the built rows is
                ' not read.
                If Y > UBound6(MatrizCalendario, 1) Then
                    Exit For
                End If

                If MatrizCalendario(Y, 1).tpDia.Value = "R" Or MatrizCalendario(Y, 1).inFeriado.Value = "S" Then
                    MatrizInstalacaoCalendario(3).nrDiasRepousoEscala = MatrizInstalacaoCalendario(3).nrDiasRepousoEscala + 1
                    If MatrizCalendario(Y, 1).inFeriado.Value = "S" And MatrizCalendario(Y, 1).tpDia.Value = "T" Then
                        glcDiasFeriadoValeTrans = glcDiasFeriadoValeTrans + 1
                    End If
                Else
                    MatrizInstalacaoCalendario(3).nrDiasUteisEscala = MatrizInstalacaoCalendario(3).nrDiasUteisEscala + 1
                    If MatrizCalendario(Y, 1).tpDia.Value = "T" Then
                        glcDiasUteisValeTrans = glcDiasUteisValeTrans + 1
                        locDiasUteisEscala = locDiasUteisEscala + 1
                    End If
                End If
            Next

            ' The whole-period working and rest tally runs over the uncapped day count. The cap to
            ' the month length is applied afterwards, for the adjustment below.
            glcDiasCalend = DateDiff6("d", glcPeriodoPontoDe, glcPeriodoPontoAte) + 1

            For Y = 1 To glcDiasCalend
                If MatrizCalendario(Y, 1).tpDia.Value = "R" Or MatrizCalendario(Y, 1).inFeriado.Value = "S" Then
                    locDiasUteisRepouEscala = locDiasUteisRepouEscala + 1
                Else
                    locDiasUteisTrabEscala = locDiasUteisTrabEscala + 1
                End If
            Next

            If glcDiasCalend > glcUltimoDiaMes Then
                glcDiasCalend = glcUltimoDiaMes
            End If

            ' Same month-boundary adjustment as for the divisor, applied again with slot 2's flag
            ' before slot 2 is filled.
            locFevPadrao = MatrizInstalacaoCalendario(2).inContaAte31

            If locFevPadrao = 0 And glcPeriodoPontoDe <> glcDataCalculo Then
                If locUltimoDiaPeriodo = 31 And loci_I <> glcPeriodoPontoDe Then
                    locFevPadrao = -1
                    If Format6(loci_I, "yyyy/mm") = Format6(glcPeriodoPontoDe, "yyyy/mm") And Format6(loc_Data_I, "yyyy/mm") > Format6(glcPeriodoPontoDe, "yyyy/mm") Then
                        locDiaDeAux_I = locDiaDeAux_I + 1
                    End If
                End If
            End If

            ' Unlike the earlier copy, a range ending in February is not clamped to glcDiasCalend
            ' here, even when the flag is 0.
            If locDiaAteAux_I > glcDiasCalend Then
                If Format6(locDtRescisaoHorasTrabalhada, "yyyy/mm/dd") > Format6(glcPeriodoPontoDe, "yyyy/mm/dd") Then
                    ' Faço esta exceção apenas para fevereiro
                    If locFevPadrao = 0 And Month(loc_Data_I) <> 2 Then
                        locDiaAteAux_I = glcDiasCalend
                    End If
                Else
                    locDiaAteAux_I = glcUltimoDiaMes
                End If
            ElseIf (Month(loc_Data_I) = 2 And locDiaAteAux_I >= 28) And MatrizInstalacaoCalendario(2).inContaFevAte30 Then
                locDiaAteAux_I = glcUltimoDiaMes
            End If

            ' Slot 2 receives the worked window with calendar type 2.
            Calendario_B1_HrsMes(2, locDiaDeAux_I, locDiaAteAux_I, 2, 0)

            ' With variable working hours, slot 2's _4 fields are filled in proportion to its
            ' days. Example: 176 day hours, a 30-day month and 15 days give 88. The same value
            ' goes into all four _4 hour fields.
            If locInMovtoHrsJornada_I = -1 And MatrizInstalacaoCalendario(2).nrDias_1 > 0 Then
                MatrizInstalacaoCalendario(2).nrDias_4 = MatrizInstalacaoCalendario(2).nrDias_1
                MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4 = (MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 / glcUltimoDiaMes) * MatrizInstalacaoCalendario(2).nrDias_4
                MatrizInstalacaoCalendario(2).qtUnicoHorasExced_4 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4
                MatrizInstalacaoCalendario(2).qtUnicoHorasNot_4 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4
                MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_4 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_4
            End If

            '---------------------DATA DE AVISO PRÉVIO----------------------------
            If IsDate6(loc1DiaProcurarAvisoPrevio) Then
                i = Calendario_Index(8, 0, 0, 0, "")
                loci_I = loc1DiaProcurarAvisoPrevio
                loc_Data_I = locDtRescisao
                Calendario_B1_RetornaDiaDeAte(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoPontoDe, glcPeriodoPontoAte, locPeriodoHrsDe, locPeriodoHrsAte, loci_I, loc_Data_I, locDiaDeAux_I, locDiaAteAux_I, 8, Val(loclinhaticfrp))
                ' The start day is taken directly from the notice start date, for example 12/03
                ' gives 12, replacing the value read after the call. The end comes from the range
                ' whose end was given as locDtRescisao.
                locDiaDeAux_I = Day(loc1DiaProcurarAvisoPrevio)
                If locDiaDeAux_I > 0 And locDiaAteAux_I > 0 Then
                    Calendario_B1_HrsMes(i, locDiaDeAux_I, locDiaAteAux_I, 8, 0)
                End If
            End If

            ' Formatted as mm/dd/yyyy because the SQL below writes dates inside # delimiters,
            ' which expect month first.
            locPeriodoHrsDe = Format6(glcPeriodoPontoDe, "mm/dd/yyyy")
            locPeriodoHrsAte = Format6(glcPeriodoPontoAte, "mm/dd/yyyy")

            '---------------------CEDÊNCIA----------------------------
            If Format6(glcDataCalculo, "yyyy/mm") < Format6(locGlcDataCalculo, "yyyy/mm") OrElse Not CBool(PVerificaMovto) OrElse sncFuncionario("TemMovtoCedenciaAberto").Value <> 0 Then
                ' Selects HistoricoCedencia rows for the contract that overlap the period: start
                ' inside, end inside, open-ended starting by the period end, or spanning it. Only
                ' rows with cdEntidade > 0 and a motive with inMovimentoCedencia = -1 are kept.
                ' The historic motive table is filtered by the calculation month and year.
                glbSQL = "Select * From HistoricoCedencia,"
                If locUtilizaTabelasRetroativas Then
                    glbSQL &= " MotivoAfastamento_Historico "
                Else
                    glbSQL &= " MotivoAfastamento "
                End If
                glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                glbSQL &= " and ((dtInicio "
                glbSQL = glbSQL & "       Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & "           and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)"
                glbSQL &= "   or (dtFim "
                glbSQL = glbSQL & "       Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & "           and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)"
                glbSQL &= "   or (dtFim is null "
                glbSQL = glbSQL & "       and dtInicio <= #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & "   or (dtFim > #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "# "
                glbSQL = glbSQL & "       and dtInicio <= #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#))"
                glbSQL &= " and (cdEntidade > 0 )"
                If locUtilizaTabelasRetroativas Then
                    glbSQL &= " and MotivoAfastamento_Historico.cdAfastamento = HistoricoCedencia.cdAfastamento"
                    glbSQL = glbSQL & "   and nrMes =" & Month(glcDataCalculo)
                    glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
                Else
                    glbSQL &= " and MotivoAfastamento.cdAfastamento = HistoricoCedencia.cdAfastamento"
                End If
                glbSQL &= " and inMovimentoCedencia = -1"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, snpWork) Then Exit Sub
                Do While Not snpWork.EOF
                    ' Each row gets its own slot from Calendario_Index with type 9.
                    ' locIndexMovtoCedencia keeps the slot of the last row read.
                    i = Calendario_Index(9, snpWork("cdAfastamento").Value, 0, 1, "")
                    locIndexMovtoCedencia = i
                    ' An open-ended row is counted up to the period end.
                    locPeriodoHrsDe = snpWork("dtInicio").Value
                    If IsDate6(snpWork("dtFim").Value) Then
                        locPeriodoHrsAte = snpWork("dtFim").Value
                    Else
                        locPeriodoHrsAte = glcPeriodoPontoAte
                    End If
                    Calendario_B1_RetornaDiaDeAte(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoPontoDe, glcPeriodoPontoAte, locPeriodoHrsDe, locPeriodoHrsAte, loci_I, loc_Data_I, locDiaDeAux_I, locDiaAteAux_I, 6, Val(loclinhaticfrp))
                    If locDiaDeAux_I > 0 And locDiaAteAux_I > 0 Then
                        locFevPadrao = MatrizInstalacaoCalendario(i).inContaAte31
                        If locFevPadrao = 0 And glcPeriodoPontoDe <> glcDataCalculo Then
                            If locUltimoDiaPeriodo = 31 And loci_I <> glcPeriodoPontoDe Then
                                locFevPadrao = -1
                                If Format6(loci_I, "yyyy/mm") = Format6(glcPeriodoPontoDe, "yyyy/mm") And Format6(loc_Data_I, "yyyy/mm") > Format6(glcPeriodoPontoDe, "yyyy/mm") Then
                                    locDiaDeAux_I = locDiaDeAux_I + 1
                                End If
                            End If
                        End If
                        If locDiaAteAux_I > glcDiasCalend Then
                            If locFevPadrao = 0 Then
                                locDiaAteAux_I = glcDiasCalend
                            End If
                        ElseIf (Month(loc_Data_I) = 2 And locDiaAteAux_I >= 28) And MatrizInstalacaoCalendario(i).inContaFevAte30 Then
                            locDiaAteAux_I = glcUltimoDiaMes
                        End If
                        Calendario_B1_HrsMes(i, locDiaDeAux_I, locDiaAteAux_I, 9, 0)
                    End If
                    snpWork.MoveNext()
                Loop
                snpWork.Close()

                ' The same query runs a second time. This pass does not accumulate hours: it marks
                ' the row's days as "C" in MatrizCalendario column 2, using slot 2's flags for the
                ' adjustment.
                glbSQL = "Select * From HistoricoCedencia"
                If locUtilizaTabelasRetroativas Then
                    glbSQL &= ",MotivoAfastamento_Historico"
                Else
                    glbSQL &= ",MotivoAfastamento"
                End If
                glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                glbSQL &= " and ((dtInicio "
                glbSQL = glbSQL & "       Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & "           and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)"
                glbSQL &= "   or (dtFim "
                glbSQL = glbSQL & "       Between #" & Format6(glcPeriodoPontoDe, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & "           and #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)"
                glbSQL &= "   or (dtFim is null "
                glbSQL = glbSQL & "       and dtInicio <= #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & "   or (dtFim > #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "# "
                glbSQL = glbSQL & "       and dtInicio <= #" & Format6(glcPeriodoPontoAte, "mm/dd/yyyy") & "#))"
                glbSQL &= " and (cdEntidade > 0 )"
                If locUtilizaTabelasRetroativas Then
                    glbSQL &= " and MotivoAfastamento_Historico.cdAfastamento = HistoricoCedencia.cdAfastamento"
                    glbSQL = glbSQL & "   and nrMes =" & Month(glcDataCalculo)
                    glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
                Else
                    glbSQL &= " and MotivoAfastamento.cdAfastamento = HistoricoCedencia.cdAfastamento"
                End If
                glbSQL &= " and inMovimentoCedencia = -1"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, snpWork) Then Exit Sub
                Do While Not snpWork.EOF
                    i = 2
                    locPeriodoHrsDe = snpWork("dtInicio").Value
                    If IsDate6(snpWork("dtFim").Value) Then
                        locPeriodoHrsAte = snpWork("dtFim").Value
                    Else
                        locPeriodoHrsAte = glcPeriodoPontoAte
                    End If
                    Calendario_B1_RetornaDiaDeAte(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoPontoDe, glcPeriodoPontoAte, locPeriodoHrsDe, locPeriodoHrsAte, loci_I, loc_Data_I, locDiaDeAux_I, locDiaAteAux_I, 2, Val(loclinhaticfrp))
                    If locDiaDeAux_I > 0 And locDiaAteAux_I > 0 Then
                        locFevPadrao = MatrizInstalacaoCalendario(i).inContaAte31
                        If locFevPadrao = 0 And glcPeriodoPontoDe <> glcDataCalculo Then
                            If locUltimoDiaPeriodo = 31 And loci_I <> glcPeriodoPontoDe Then
                                locFevPadrao = -1
                                If Format6(loci_I, "yyyy/mm") = Format6(glcPeriodoPontoDe, "yyyy/mm") And Format6(loc_Data_I, "yyyy/mm") > Format6(glcPeriodoPontoDe, "yyyy/mm") Then
                                    locDiaDeAux_I = locDiaDeAux_I + 1
                                End If
                            End If
                        End If
                        If locDiaAteAux_I > glcDiasCalend Then
                            If locFevPadrao = 0 Then
                                locDiaAteAux_I = glcDiasCalend
                            End If
                        ElseIf (Month(loc_Data_I) = 2 And locDiaAteAux_I >= 28) And MatrizInstalacaoCalendario(i).inContaFevAte30 Then
                            locDiaAteAux_I = glcUltimoDiaMes
                        End If
                        ' Day numbers index rows directly. These marks are cleared at the top of
                        ' the routine when the matrices are reused.
                        For Y = locDiaDeAux_I To locDiaAteAux_I
                            MatrizCalendario(Y, 2).tpDia_C.Value = "C"
                        Next
                    End If
                    snpWork.MoveNext()
                Loop
                snpWork.Close()
            End If

            ' Saves the end day before the PeriodoConcessao loop, which can overwrite it with
            ' zero.
            locDiaAteAuxAntFerias = locDiaAteAux_I
            locDtFimFeriasInterrompidas = ""

            '---------------------------FÉRIAS-------------------------------------
            If Format6(glcDataCalculo, "yyyy/mm") < Format6(locGlcDataCalculo, "yyyy/mm") OrElse Not CBool(PVerificaMovto) OrElse sncFuncionario("TemFerias").Value <> 0 Then
                locPeriodoHrsDe = Format6(glcPeriodoPontoDe, "mm/dd/yyyy")
                locPeriodoHrsAte = Format6(glcPeriodoPontoAte, "mm/dd/yyyy")
                ' Reset before the loop. If it stays "N" and GlcTipoCalculo is 3, the
                ' HistoricoAfastamento section further down is skipped.
                locinPgtoSalarioMesFerias = "N"
                ' Selects concessions with days granted that overlap the period and are not in
                ' situation 'F', joined to their acquisition period and ordered by
                ' SqHabilitacaoFicha.
                glbSQL = "SELECT PeriodoConcessao.DtInicioConcessao, PeriodoConcessao.DtFimConcessao, "
                glbSQL &= " PeriodoConcessao.SqHabilitacaoFicha, PeriodoConcessao.inPgtoFerias, inTipoPeriodo, "
                glbSQL &= " PeriodoConcessao.inPgtoSalarioMesFerias, PeriodoConcessao.InTipoConcessao, dtInterrupcao,"
                glbSQL &= " PeriodoAquisicao.DtFimPeriodo, inTransitarIntegMesInicio "
                ' When the integral-month flag is 1, rows come from the table named in
                ' locTabelaWorkFeriasInterrompidas, given the alias PeriodoConcessao, and
                ' dtInicioAux and dtFimAux are also selected.
                If sncFuncionario("TemFeriasIntegralMesInicio").Value = 1 Then
                    glbSQL &= ",dtInicioAux, dtFimAux "
                    glbSQL = glbSQL & " From " & locTabelaWorkFeriasInterrompidas & " as PeriodoConcessao, PeriodoAquisicao"
                Else
                    glbSQL &= " From PeriodoConcessao, PeriodoAquisicao"
                End If
                glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & pcdMatricula
                glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & pSqContrato & ")"
                glbSQL = glbSQL & " and ((PeriodoConcessao.dtInicioConcessao Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (PeriodoConcessao.dtFimConcessao Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (PeriodoConcessao.dtFimConcessao >= #" & locPeriodoHrsDe & "# and PeriodoConcessao.dtInicioConcessao <= #" & locPeriodoHrsAte & "#))"
                glbSQL &= " AND PeriodoConcessao.nrDiasFeriasConcedidas > 0"
                glbSQL &= " and (PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula "
                glbSQL &= "  and PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato"
                glbSQL &= "  and PeriodoAquisicao.nrPeriodo = PeriodoConcessao.nrPeriodo"
                glbSQL &= "  and PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo)"
                glbSQL &= "  and PeriodoConcessao.InSituacaoConcessao <> 'F'"
                glbSQL &= " order by PeriodoConcessao.SqHabilitacaoFicha"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, snpFerias) Then Exit Sub
                Do While Not snpFerias.EOF
                    ' A row is used when it has no interruption date, or when the interruption is
                    ' on or after the period start and differs from the concession start.
                    ' Interruptions before the period, or on the first concession day, skip the
                    ' row.
                    If Not IsDate6(snpFerias("DtInterrupcao").Value) OrElse Not CBool(Format6(snpFerias("DtInterrupcao").Value, "yyyy/mm/dd") < Format6(glcPeriodoPontoDe, "yyyy/mm/dd") Or snpFerias("dtInicioConcessao").Value = snpFerias("DtInterrupcao").Value) Then
                        ' A row counts when it is an "I" concession with GlcTipoCalculo 3, or an
                        ' "N" concession. An inPgtoFerias "N" row also counts when the
                        ' salary-change flag is 1 and the calculation month is after the start
                        ' month, or when the calculation month equals the start month. A third
                        ' case is a calculation month equal to the end month, with the end exactly
                        ' one month after the start month.
                        If (GlcTipoCalculo = 3 And snpFerias("InTipoConcessao").Value = "I") OrElse
                           snpFerias("InTipoConcessao").Value = "N" OrElse
                           (sncFuncionario("TemAlteracaoSlr").Value = 1 And snpFerias("inPgtoFerias").Value = "N" And Format6(glcDataCalculo, "yyyy/mm") > Format6(snpFerias("dtInicioConcessao").Value, "yyyy/mm")) OrElse
                           (snpFerias("inPgtoFerias").Value = "N" And Format6(glcDataCalculo, "yyyy/mm") = Format6(snpFerias("dtInicioConcessao").Value, "yyyy/mm")) OrElse
                           (snpFerias("inPgtoFerias").Value = "N" And Format6(glcDataCalculo, "yyyy/mm") = Format6(snpFerias("dtFimConcessao").Value, "yyyy/mm") And Format6(DateAdd6("M", 1, snpFerias("dtInicioConcessao").Value), "yyyy/mm") = Format6(snpFerias("dtFimConcessao").Value, "yyyy/mm")) Then

                            ' A null, blank or "F" inTipoPeriodo gives type "F", and any other
                            ' value gives "A". Type "F" uses slot 5 and type "A" uses slot 4.
                            locinPgtoSalarioMesFerias = snpFerias("inPgtoSalarioMesFerias").Value
                            If GlcTipoCalculo = 3 Then
                                If IsNull(snpFerias("inTipoPeriodo").Value) Then
                                    locTpPeriodoFerias = "F"
                                ElseIf snpFerias("inTipoPeriodo").Value = " " Or snpFerias("inTipoPeriodo").Value = "F" Then
                                    locTpPeriodoFerias = "F"
                                Else
                                    locTpPeriodoFerias = "A"
                                End If
                            ElseIf Not IsNull(snpFerias("inTipoPeriodo").Value) Then
                                If snpFerias("inTipoPeriodo").Value = " " Or snpFerias("inTipoPeriodo").Value = "F" Then
                                    locTpPeriodoFerias = "F"
                                Else
                                    locTpPeriodoFerias = "A"
                                End If
                            Else
                                locTpPeriodoFerias = "F"
                            End If
                            If locTpPeriodoFerias = "F" Then
                                i = 5
                            Else
                                i = 4
                            End If
                            MatrizInstalacaoCalendario(i).inPagaFerias.Value = snpFerias("inPgtoFerias").Value
                            locPeriodoHrsDe = snpFerias("dtInicioConcessao").Value
                            ' For GlcTipoCalculo 1 or 9 with an interruption, the range ends the
                            ' day before the interruption, and not before the concession start.
                            ' Example: start 10/03 and interruption 18/03 give an end of 17/03,
                            ' which is kept in locDtFimFeriasInterrompidas.
                            If (GlcTipoCalculo = 1 Or GlcTipoCalculo = 9) And IsDate6(snpFerias("DtInterrupcao").Value) Then
                                locPeriodoHrsAte = DateAdd6("d", -1, snpFerias("DtInterrupcao").Value)
                                If Format6(locPeriodoHrsAte, "yyyy/mm/dd") < Format6(snpFerias("dtInicioConcessao").Value, "yyyy/mm/dd") Then
                                    locPeriodoHrsAte = snpFerias("dtInicioConcessao").Value
                                End If
                                locDtFimFeriasInterrompidas = locPeriodoHrsAte
                                ' With inTransitarIntegMesInicio set and an interruption before
                                ' dtInicioAux, the end moves back by the days between them plus
                                ' one. Example: 18/03 and 20/03 give 3, so 17/03 becomes 14/03.
                                If snpFerias("inTransitarIntegMesInicio").Value Then
                                    If Format6(snpFerias("DtInterrupcao").Value, "yyyy/mm/dd") < Format6(snpFerias("dtInicioAux").Value, "yyyy/mm/dd") Then
                                        locPeriodoHrsAte = DateAdd6("d", (DateDiff6("d", snpFerias("DtInterrupcao").Value, snpFerias("dtInicioAux").Value) + 1) * -1, locPeriodoHrsAte)
                                        GlfinFeriasInterrompidasAntesInicio = -1
                                    End If
                                End If
                            Else
                                locPeriodoHrsAte = snpFerias("dtFimConcessao").Value
                            End If
                            Calendario_B1_RetornaDiaDeAte(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoPontoDe, glcPeriodoPontoAte, locPeriodoHrsDe, locPeriodoHrsAte, loci_I, loc_Data_I, locDiaDeAux_I, locDiaAteAux_I, i, Val(loclinhaticfrp))
                            If locDiaDeAux_I > 0 And locDiaAteAux_I > 0 Then
                                locFevPadrao = MatrizInstalacaoCalendario(i).inContaAte31
                                If locFevPadrao = 0 And glcPeriodoPontoDe <> glcDataCalculo Then
                                    If locUltimoDiaPeriodo = 31 And loci_I <> glcPeriodoPontoDe Then
                                        locFevPadrao = -1
                                        If Format6(loci_I, "yyyy/mm") = Format6(glcPeriodoPontoDe, "yyyy/mm") And Format6(loc_Data_I, "yyyy/mm") > Format6(glcPeriodoPontoDe, "yyyy/mm") Then
                                            locDiaDeAux_I = locDiaDeAux_I + 1
                                        End If
                                    End If
                                End If
                                If locDiaAteAux_I > glcDiasCalend Then
                                    If locFevPadrao = 0 Then
                                        locDiaAteAux_I = glcDiasCalend
                                        ' When clamping pushes the end below the start, the start
                                        ' is set to the end, which leaves a one-day range.
                                        If locDiaDeAux_I > locDiaAteAux_I Then
                                            locDiaDeAux_I = locDiaAteAux_I
                                        End If
                                    End If
                                ElseIf (GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10) And Month(loc_Data_I) = 2 And locDiaAteAux_I >= 28 And snpFerias("inTransitarIntegMesInicio").Value Then
                                    If Not IsDate6(snpFerias("DtInterrupcao").Value) Then
                                        locDiaAteAux_I = glcUltimoDiaMes
                                    End If
                                ElseIf (Month(loc_Data_I) = 2 And locDiaAteAux_I >= 28) And MatrizInstalacaoCalendario(i).inContaFevAte30 Then
                                    locDiaAteAux_I = glcUltimoDiaMes
                                ElseIf (GlcTipoCalculo = 9 And Month(locPeriodoHrsDe) = 2 And Month(loc_Data_I) = 3) And MatrizInstalacaoCalendario(i).inContaFevAte30 Then
                                    If Day(DateAdd6("d", -1, "01/" & Format6(loc_Data_I, "mm/yyyy"))) = 28 Then
                                        locDiaAteFevereiro = locDiaAteAux_I
                                        locDiaAteAux_I = locDiaAteAux_I - 2
                                    Else
                                        locDiaAteFevereiro = locDiaAteAux_I
                                        locDiaAteAux_I = locDiaAteAux_I - 1
                                    End If
                                End If
                                Calendario_B1_HrsMes(i, locDiaDeAux_I, locDiaAteAux_I, 4, 0)
                                If GlcTipoCalculo = 1 Or GlcTipoCalculo = 9 Then
                                    If snpFerias("inTransitarIntegMesInicio").Value Then
                                        locDtInicioAux = snpFerias("dtInicioAux").Value
                                        locDtFimAux = snpFerias("dtFimAux").Value
                                    End If
                                    ' For GlcTipoCalculo 1 and 9, leave that overlaps the vacation
                                    ' range is handled with the aux dates. Those dates are
                                    ' assigned only when inTransitarIntegMesInicio is set.
                                    Calendario_B1_Afastamento_ComFerias(i, locDtInicioAux, locDtFimAux, locCdFilialRepouso, pcdEscalaTrabalho, Val(loclinhaticfrp), snpFerias("DtInterrupcao").Value, snpFerias("inTransitarIntegMesInicio").Value, locDiaDeAux_I, locDiaAteAux_I)
                                End If
                                ' The same day range is applied to the transport and rest-day
                                ' counts for this slot.
                                Calendario_B1_HrsMesVTrans(i, locDiaDeAux_I, locDiaAteAux_I)
                                Calendario_B1_HrsMesDiasEscalaRepouso(i, locDiaDeAux_I, locDiaAteAux_I)
                                ' If the end day is zero after these calls and a February end was
                                ' saved, the saved end is put back so the day count below uses it.
                                If locDiaAteFevereiro > 0 And locDiaAteAux_I = 0 Then
                                    locDiaAteAux_I = locDiaAteFevereiro
                                End If
                                ' Inclusive count. Example: days 10 to 17 add 8 calendar days.
                                glcDiasCorridosFerias = glcDiasCorridosFerias + (locDiaAteAux_I - locDiaDeAux_I + 1)
                            End If
                        End If
                    End If
                    snpFerias.MoveNext()
                Loop
                snpFerias.Close()
                ' Puts back the pre-loop end day when the loop left it at zero and the interrupted
                ' vacation ended before the period. Without this, the zero check further down
                ' could cut the routine short.
                If locDiaAteAux_I = 0 And IsDate6(locDtFimFeriasInterrompidas) AndAlso Format6(locDtFimFeriasInterrompidas, "yyyy/mm/dd") < Format6(glcPeriodoPontoDe, "yyyy/mm/dd") Then
                    locDiaAteAux_I = locDiaAteAuxAntFerias
                End If
            End If
        End If

        ' The two yearly sections and the zero-range exit run only when PVerificaMovto is true;
        ' the empty Then branch skips them.
        If Not PVerificaMovto Then
        Else
            '---------------------AFASTAMENTO MATERNIDADE NO ANO----------------------------
            If sncFuncionario("TemAfastMatDecimo").Value > 0 And (locCdAfastamentoMaternidade > 0 Or locCdAfastamentoMatFundoPrev > 0) Then
                locPeriodoHrsDe = Format6("01/01/" & Year(glcPeriodoPontoAte), "mm/dd/yyyy")
                locPeriodoHrsAte = Format6("31/12/" & Year(glcPeriodoPontoAte), "mm/dd/yyyy")
                glbSQL = "Select * From HistoricoAfastamento"
                glbSQL = glbSQL & " Where (CdMatricula=" & pcdMatricula
                glbSQL = glbSQL & "    and SqContrato=" & pSqContrato & ")"
                glbSQL = glbSQL & " and (cdMotivoAfastamento in(" & locCdAfastamentoMaternidade & "," & locCdAfastamentoMatFundoPrev & "))"
                glbSQL = glbSQL & " and ((DtInicioAfastamento Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (DtFimAfastamento Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (DtFimAfastamento is null and DtInicioAfastamento <= #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (DtFimAfastamento >= #" & locPeriodoHrsDe & "# and DtInicioAfastamento <= #" & locPeriodoHrsAte & "#))"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    ' Days within PDataCalculo's year. An end after 31/12 counts from start to
                    ' 31/12. A start before 01/01 counts from 01/01 to the end, or to the
                    ' termination date if that is earlier. Example: 01/11/2023 to 29/03/2024 gives
                    ' 89 days.
                    If IsDate6(glbSnapShot("dtFimAfastamento").Value) Then
                        If Format6(glbSnapShot("dtFimAfastamento").Value, "yyyy/mm/dd") > Format6("31/12/" & Year(PDataCalculo), "yyyy/mm/dd") Then
                            locDiasMaternidade = DateDiff6("d", glbSnapShot("dtInicioAfastamento").Value, "31/12/" & Year(PDataCalculo)) + 1
                        ElseIf Format6(glbSnapShot("dtInicioAfastamento").Value, "yyyy/mm/dd") < Format6("01/01/" & Year(PDataCalculo), "yyyy/mm/dd") Then
                            If IsNull(sncFuncionario("dtRescisao").Value) Then
                                locDiasMaternidade = DateDiff6("d", "01/01/" & Year(PDataCalculo), glbSnapShot("dtFimAfastamento").Value) + 1
                            ElseIf Format6(glbSnapShot("dtFimAfastamento").Value, "yyyymmdd") > Format6(sncFuncionario("dtRescisao").Value, "yyyymmdd") Then
                                locDiasMaternidade = DateDiff6("d", "01/01/" & Year(PDataCalculo), sncFuncionario("dtRescisao").Value) + 1
                            Else
                                locDiasMaternidade = DateDiff6("d", "01/01/" & Year(PDataCalculo), glbSnapShot("dtFimAfastamento").Value) + 1
                            End If
                        Else
                            locDiasMaternidade = DateDiff6("d", glbSnapShot("dtInicioAfastamento").Value, glbSnapShot("dtFimAfastamento").Value) + 1
                        End If
                    ElseIf locCdAfastamentoMatFundoPrev = glbSnapShot("cdMotivoAfastamento").Value Then
                        ' A row with no end date gets no day count. A line naming the contract and
                        ' the matched code kind is written to file 1 instead.
                        FilePrintLine6(1, "Funcionário= " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Com Afastamento Maternidade GPRM SEM Término")
                    Else
                        FilePrintLine6(1, "Funcionário= " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Com Afastamento Maternidade GPS SEM Término")
                    End If
                    ' When the row's code is the fund code, the maternity count is copied to
                    ' locDiasMaternidadeFP.
                    If locCdAfastamentoMatFundoPrev = glbSnapShot("cdMotivoAfastamento").Value Then
                        locDiasMaternidadeFP = locDiasMaternidade
                    End If
                End If
                glbSnapShot.Close()
            End If

            '---------------------AFASTAMENTOS COM VERBA NO ANO----------------------------
            If sncFuncionario("TemAfastAno").Value > 0 Then
                locPeriodoHrsDe = Format6("01/01/" & Year(glcPeriodoPontoAte), "mm/dd/yyyy")
                locPeriodoHrsAte = Format6("31/12/" & Year(glcPeriodoPontoAte), "mm/dd/yyyy")
                ' Selects leave with an annual verba whose nrMesCalculo is the calculation month
                ' or 99 and which overlaps the year, ordered by motive so that rows with the same
                ' motive are next to each other.
                glbSQL = "Select HistoricoAfastamento.cdMotivoAfastamento,DtInicioAfastamento,DtFimAfastamento,cdVerbaAfastamentoAno,nrMesCalculo From HistoricoAfastamento"
                If locUtilizaTabelasRetroativas Then
                    glbSQL &= ", MotivoAfastamento_Historico "
                Else
                    glbSQL &= ", MotivoAfastamento "
                End If
                glbSQL = glbSQL & " Where (CdMatricula=" & pcdMatricula
                glbSQL = glbSQL & "   and SqContrato=" & pSqContrato & ")"
                If locUtilizaTabelasRetroativas Then
                    glbSQL &= "   and MotivoAfastamento_Historico.cdAfastamento = HistoricoAfastamento.cdMotivoAfastamento "
                    glbSQL = glbSQL & "   and nrMes =" & Month(glcDataCalculo)
                    glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
                Else
                    glbSQL &= "   and MotivoAfastamento.cdAfastamento = HistoricoAfastamento.cdMotivoAfastamento "
                End If
                glbSQL &= "   and cdVerbaAfastamentoAno > 0"
                glbSQL = glbSQL & "   and (nrMesCalculo = " & Month(glcDataCalculo) & " or nrMesCalculo = 99)"
                glbSQL = glbSQL & "   and ((DtInicioAfastamento Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "    or (DtFimAfastamento Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "    or (DtFimAfastamento is null and DtInicioAfastamento <= #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "    or (DtFimAfastamento >= #" & locPeriodoHrsDe & "# and DtInicioAfastamento <= #" & locPeriodoHrsAte & "#))"
                glbSQL &= " order by cdMotivoAfastamento"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    ' The first row's motive becomes the comparison value. It is not updated
                    ' inside the loop.
                    locCdMotivoAfastAno = glbSnapShot("cdMotivoAfastamento").Value
                End If
                Do While Not glbSnapShot.EOF
                    ' Each row's days are clipped to the range from 01/01 of the calculation year
                    ' to the last day of the calculation month. Open-ended rows end there too.
                    ' Example: calculation date 01/06/2024 and an open row from 15/05 give 47
                    ' days.
                    If Format6(glbSnapShot("dtInicioAfastamento").Value, "yyyy/mm/dd") < Format6("01/01/" & Year(glcDataCalculo), "yyyy/mm/dd") Then
                        locDtInicioAfastAno = "01/01/" & Year(glcDataCalculo)
                    Else
                        locDtInicioAfastAno = glbSnapShot("dtInicioAfastamento").Value
                    End If
                    If Not IsDate6(glbSnapShot("dtFimAfastamento").Value) Then
                        locDtFimAfastAno = DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))
                    ElseIf Format6(glbSnapShot("dtFimAfastamento").Value, "yyyy/mm/dd") > Format6(DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd") Then
                        locDtFimAfastAno = DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))
                    Else
                        locDtFimAfastAno = glbSnapShot("dtFimAfastamento").Value
                    End If
                    ' A row whose motive differs from the first row's motive first passes the
                    ' running total and the previous row's verba to HabilitaVerbasAfastamentoAno,
                    ' then restarts the count. Example: motives 5, 5, 7 with 10, 5 and 3 days give
                    ' a call with 15 days during the loop and a call with 3 days after it.
                    If locCdMotivoAfastAno <> glbSnapShot("cdMotivoAfastamento").Value Then
                        HabilitaVerbasAfastamentoAno(locCdVerbaAfastAno, locDiasAfastAno)
                        locDiasAfastAno = 0
                    End If
                    locCdVerbaAfastAno = glbSnapShot("cdVerbaAfastamentoAno").Value
                    locDiasAfastAno = locDiasAfastAno + (DateDiff6("d", locDtInicioAfastAno, locDtFimAfastAno) + 1)
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
                If locDiasAfastAno > 0 Then
                    HabilitaVerbasAfastamentoAno(locCdVerbaAfastAno, locDiasAfastAno)
                End If
            End If

            ' With no day range left, types other than 1 return here. Type 1 with no leave,
            ' earlier leave or absence movement jumps to the truncation step and skips the
            ' remaining sections.
            If locDiaDeAux_I = 0 Or locDiaAteAux_I = 0 Then
                If GlcTipoCalculo <> 1 Then Exit Sub
                If sncFuncionario("TemMovAfast").Value = 0 And sncFuncionario("TemMovAfastAnt").Value = 0 And sncFuncionario("TemMovFalta").Value = 0 Then
                    GoTo TruncaHoras
                End If
            End If
        End If

        ' For GlcTipoCalculo 10, the type passed to BuscaValorFicha is 9, or 1 when the
        ' termination falls in the calculation month.
        If GlcTipoCalculo = 10 Then
            locTpCalculoComplementar = 9
            If IsDate6(sncFuncionario("dtRescisao").Value) AndAlso Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm") Then
                locTpCalculoComplementar = 1
            End If
        End If

        '---------------------AFASTAMENTOS----------------------------
        If Format6(glcDataCalculo, "yyyy/mm") < Format6(locGlcDataCalculo, "yyyy/mm") OrElse Not CBool(PVerificaMovto) OrElse sncFuncionario("TemMovAfast").Value <> 0 Then
            ' Skipped for GlcTipoCalculo 3 when the counted concession set
            ' locinPgtoSalarioMesFerias to "N".
            If Not (GlcTipoCalculo = 3 And locinPgtoSalarioMesFerias = "N") Then
                locPeriodoHrsDe = Format6(glcPeriodoPontoDe, "mm/dd/yyyy")
                locPeriodoHrsAte = Format6(glcPeriodoPontoAte, "mm/dd/yyyy")
                ' Reads each leave interval that overlaps the period, together with its leave
                ' header's inAfastConcomitante and inGerouBeneficio. TotalIntervalos is the
                ' highest interval number configured for the motive.
                glbSQL = "Select HistoricoAfastamentoIntervalo.*,inAfastConcomitante,inGerouBeneficio, "
                glbSQL &= " (Select max(sqIntervalo) from MotivoAfastamentoIntervalo"
                glbSQL &= " where MotivoAfastamentoIntervalo.cdAfastamento = HistoricoAfastamentoIntervalo.cdAfastamento)"
                glbSQL &= " as TotalIntervalos "
                glbSQL &= "  From HistoricoAfastamentoIntervalo"
                glbSQL &= " inner join HistoricoAfastamento on HistoricoAfastamento.cdMatricula = HistoricoAfastamentoIntervalo.cdMatricula"
                glbSQL &= " and HistoricoAfastamento.sqContrato = HistoricoAfastamentoIntervalo.sqContrato"
                glbSQL &= " and HistoricoAfastamento.dtInicioAfastamento = HistoricoAfastamentoIntervalo.dtInicioAfastamento"
                glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & pcdMatricula
                glbSQL = glbSQL & "    and HistoricoAfastamentoIntervalo.SqContrato=" & pSqContrato & ")"
                glbSQL = glbSQL & " and ((DtInicioIntervalo Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (DtFimIntervalo Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (DtFimIntervalo is null and DtInicioIntervalo <= #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (DtFimIntervalo >= #" & locPeriodoHrsDe & "# and DtInicioIntervalo <= #" & locPeriodoHrsAte & "#))"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, snpWork) Then Exit Sub
                Do While Not snpWork.EOF
                    ' Compares how many intervals this leave has for the contract with how many
                    ' the motive had configured in the competence month of the leave start.
                    locQtIntervalosFunc = 0
                    locQtIntervalosMotivo = 0
                    If Not supCreateRecordset("SELECT COUNT(*) AS QtIntFun FROM HISTORICOAFASTAMENTOINTERVALO WHERE cdMatricula = " & pcdMatricula & " AND sqContrato = " & pSqContrato & " AND dtInicioAfastamento = #" & Format6(snpWork("dtInicioAfastamento").Value, "MM/DD/YYYY") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, locRsIntervalo) Then Exit Sub
                    If Not locRsIntervalo.EOF Then
                        locQtIntervalosFunc = locRsIntervalo("QtIntFun").Value
                    End If
                    locRsIntervalo.Close()
                    If Not supCreateRecordset("SELECT COUNT(*) AS QtIntPar FROM MOTIVOAFASTAMENTOINTERVALO_HISTORICO WHERE cdAfastamento = " & snpWork("cdAfastamento").Value & " AND dtCompetencia = #" & Format6(snpWork("dtInicioAfastamento").Value, "MM") & "/01/" & Format6(snpWork("dtInicioAfastamento").Value, "YYYY") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, locRsIntervalo) Then Exit Sub
                    If Not locRsIntervalo.EOF Then
                        locQtIntervalosMotivo = locRsIntervalo("QtIntPar").Value
                    End If
                    locRsIntervalo.Close()
                    ' When the counts match, the slot is looked up by the first day of the leave
                    ' start month, for example 17/04/2024 gives "01/04/2024". Otherwise it is
                    ' looked up by glbDtRef.
                    If locQtIntervalosMotivo = locQtIntervalosFunc Then
                        i = Calendario_Index(6, snpWork("cdAfastamento").Value, 0, snpWork("sqIntervalo").Value, "01" & Format6(snpWork("dtInicioAfastamento").Value, "/MM/YYYY"))
                    Else
                        i = Calendario_Index(6, snpWork("cdAfastamento").Value, 0, snpWork("sqIntervalo").Value, Format6(glbDtRef, "DD/MM/YYYY"))
                    End If
                    ' With no slot, and the leave start month not yet in
                    ' dtMatrizInstalacaoCalendario, the lookups are tried in order. First the
                    ' matrix is loaded for that month, then glbDtRef is tried, then the earliest
                    ' competence on or after the leave start, then the latest on or before. Each
                    ' step runs only while i is still 0.
                    If i = 0 And InStr(dtMatrizInstalacaoCalendario, Format6(snpWork("dtInicioAfastamento").Value, "YYYYMM")) = 0 Then
                        If Calendario_A0_MatrizCalend_Data("01" & Format6(snpWork("dtInicioAfastamento").Value, "/MM/YYYY")) Then
                            i = Calendario_Index(6, snpWork("cdAfastamento").Value, 0, snpWork("sqIntervalo").Value, "01" & Format6(snpWork("dtInicioAfastamento").Value, "/MM/YYYY"))
                        End If
                        If i = 0 Then
                            i = Calendario_Index(6, snpWork("cdAfastamento").Value, 0, snpWork("sqIntervalo").Value, Format6(glbDtRef, "DD/MM/YYYY"))
                        End If
                        If i = 0 Then
                            If Not supCreateRecordset("SELECT MIN(dtCompetencia) AS dtCompetencia FROM motivoafastamentointervalo_historico WHERE cdAfastamento = " & snpWork("cdAfastamento").Value & " AND sqIntervalo = " & snpWork("sqIntervalo").Value & " AND dtCompetencia >= #" & Format6(snpWork("dtInicioAfastamento").Value, "MM/DD/YYYY") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, locRsIntervalo) Then Exit Sub
                            If Not locRsIntervalo.EOF AndAlso Calendario_A0_MatrizCalend_Data("01" & Format6(locRsIntervalo("DtCompetencia").Value, "/MM/YYYY")) Then
                                i = Calendario_Index(6, snpWork("cdAfastamento").Value, 0, snpWork("sqIntervalo").Value, Format6(locRsIntervalo("DtCompetencia").Value, "DD/MM/YYYY"))
                            End If
                        End If
                        If i = 0 Then
                            If Not supCreateRecordset("SELECT MAX(dtCompetencia) AS dtCompetencia FROM motivoafastamentointervalo_historico WHERE cdAfastamento = " & snpWork("cdAfastamento").Value & " AND sqIntervalo = " & snpWork("sqIntervalo").Value & " AND dtCompetencia <= #" & Format6(snpWork("dtInicioAfastamento").Value, "MM/DD/YYYY") & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, locRsIntervalo) Then Exit Sub
                            If Not locRsIntervalo.EOF AndAlso Calendario_A0_MatrizCalend_Data("01" & Format6(locRsIntervalo("DtCompetencia").Value, "/MM/YYYY")) Then
                                i = Calendario_Index(6, snpWork("cdAfastamento").Value, 0, snpWork("sqIntervalo").Value, Format6(locRsIntervalo("DtCompetencia").Value, "DD/MM/YYYY"))
                            End If
                        End If
                    End If
                    ' Intervals whose slot situation equals the employee's
                    ' cdAfastamentoSaldoFeriasInterrompidas are skipped when glcDtRescisao is a
                    ' date.
                    If Not CBool(sncFuncionario("cdAfastamentoSaldoFeriasInterrompidas").Value = MatrizInstalacaoCalendario(i).cdSituacao And IsDate6(glcDtRescisao)) Then
                        ' For GlcTipoCalculo 10 with option 2, when the ficha value for the slot's
                        ' day-hours verba is 0, the interval only sets
                        ' locHouveAfastSemInstalacaoVerba and adds no hours.
                        If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 AndAlso BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, locTpCalculoComplementar, 1, MatrizInstalacaoCalendario(i).cdVerbaHorasDia, "W") = 0 Then
                            locHouveAfastSemInstalacaoVerba = -1
                        Else
                            locAfastamentoProrrogaMat = 0
                            locInProrrogaMaternidade = 0
                            locdtinicioItervaloOrigem = ""
                            ' For a campo1 of 5 on a situation other than the maternity code,
                            ' inprorrogamaternidade is read. When it is 1, the latest maternity
                            ' interval start becomes the origin date for the average.
                            If Val(ArrayMotivoAfastamento(MatrizInstalacaoCalendario(i).cdSituacao).campo1) = 5 AndAlso MatrizInstalacaoCalendario(i).cdSituacao <> locCdAfastamentoMaternidade Then
                                locAfastamentoProrrogaMat = MatrizInstalacaoCalendario(i).cdSituacao
                                glbSQL = "Select inprorrogamaternidade from MotivoAfastamento"
                                glbSQL = glbSQL & " where cdafastamento = " & MatrizInstalacaoCalendario(i).cdSituacao
                                glbSQL = glbSQL & " and cdtipomedia = " & 5
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma) Then Exit Sub
                                If Not glbSnapShot.EOF Then
                                    locInProrrogaMaternidade = glbSnapShot("inprorrogamaternidade").Value
                                End If
                                glbSnapShot.Close()
                                If locInProrrogaMaternidade = 1 Then
                                    glbSQL = "Select Max (dtiniciointervalo) as DtInicioIntervaloOrigem From HistoricoAfastamentoIntervalo"
                                    glbSQL = glbSQL & " Where CdMatricula = " & pcdMatricula
                                    glbSQL = glbSQL & " and SqContrato = " & pSqContrato
                                    glbSQL = glbSQL & " and cdafastamento = " & locCdAfastamentoMaternidade
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma) Then Exit Sub
                                    If Not glbSnapShot.EOF Then
                                        locdtinicioItervaloOrigem = glbSnapShot("DtInicioIntervaloOrigem").Value
                                    End If
                                    glbSnapShot.Close()
                                End If
                            End If
                            ' And binds tighter than Or. The average applies when the situation is
                            ' the maternity or extension code with campo1 5, or whenever campo1 is
                            ' 8.
                            If (MatrizInstalacaoCalendario(i).cdSituacao = locCdAfastamentoMaternidade Or MatrizInstalacaoCalendario(i).cdSituacao = locAfastamentoProrrogaMat) And Val(ArrayMotivoAfastamento(MatrizInstalacaoCalendario(i).cdSituacao).campo1) = 5 Or Val(ArrayMotivoAfastamento(MatrizInstalacaoCalendario(i).cdSituacao).campo1) = 8 Then
                                If MatrizInstalacaoCalendario(i).cdSituacao > UBound6(ArrayMotivoAfastamento, 1) Then
                                    FilePrintLine6(1, Str6(pcdMatricula) & "/" & Str6(pSqContrato) & " Movto Afastamento p/Situação (" & MatrizInstalacaoCalendario(i).cdSituacao & ") ignorado, pois Não existe na Tab.Afast.")
                                Else
                                    K = ArrayMotivoAfastamento(MatrizInstalacaoCalendario(i).cdSituacao).campo1
                                    ' The average runs up to the last day of the calculation
                                    ' month, or up to the interval end if that is earlier.
                                    glbParametro = DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))
                                    If IsDate6(snpWork("dtFimIntervalo").Value) AndAlso Format6(snpWork("dtFimIntervalo").Value, "yyyy/mm/dd") < Format6(glbParametro, "yyyy/mm/dd") Then
                                        glbParametro = snpWork("dtFimIntervalo").Value
                                    End If
                                    If MatrizInstalacaoCalendario(i).cdSituacao = locAfastamentoProrrogaMat And locInProrrogaMaternidade = 1 Then
                                        HabilitaMedia(K, locdtinicioItervaloOrigem, glbParametro, 0, 0)
                                    Else
                                        HabilitaMedia(K, snpWork("dtInicioIntervalo").Value, glbParametro, 0, 0)
                                    End If
                                End If
                            End If
                            locPeriodoHrsDe = snpWork("dtInicioIntervalo").Value
                            If IsDate6(snpWork("dtFimIntervalo").Value) Then
                                locPeriodoHrsAte = snpWork("dtFimIntervalo").Value
                            Else
                                locPeriodoHrsAte = glcPeriodoPontoAte
                            End If
                            Calendario_B1_RetornaDiaDeAte(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoPontoDe, glcPeriodoPontoAte, locPeriodoHrsDe, locPeriodoHrsAte, loci_I, loc_Data_I, locDiaDeAux_I, locDiaAteAux_I, 6, Val(loclinhaticfrp))
                            If locDiaDeAux_I > 0 And locDiaAteAux_I > 0 Then
                                locFevPadrao = MatrizInstalacaoCalendario(i).inContaAte31
                                If locFevPadrao = 0 And glcPeriodoPontoDe <> glcDataCalculo Then
                                    If locUltimoDiaPeriodo = 31 And loci_I <> glcPeriodoPontoDe Then
                                        locFevPadrao = -1
                                        If Format6(loci_I, "yyyy/mm") = Format6(glcPeriodoPontoDe, "yyyy/mm") And Format6(loc_Data_I, "yyyy/mm") > Format6(glcPeriodoPontoDe, "yyyy/mm") Then
                                            locDiaDeAux_I = locDiaDeAux_I + 1
                                        End If
                                    End If
                                End If
                                If locDiaAteAux_I > glcDiasCalend Then
                                    If locFevPadrao = 0 Then
                                        locDiaAteAux_I = glcDiasCalend
                                    End If
                                ElseIf (Month(loc_Data_I) = 2 And locDiaAteAux_I >= 28) And MatrizInstalacaoCalendario(i).inContaFevAte30 Then
                                    locDiaAteAux_I = glcUltimoDiaMes
                                End If
                                ' Adds the interval's day range to its slot with type 6, passing
                                ' inAfastConcomitante.
                                Calendario_B1_HrsMes(i, locDiaDeAux_I, locDiaAteAux_I, 6, snpWork("inAfastConcomitante").Value)
                                ' The first interval of a leave with inGerouBeneficio also fills
                                ' the type-10 slot with the same days. i now points to that slot.
                                If snpWork("inGerouBeneficio").Value And snpWork("sqIntervalo").Value = 1 Then
                                    i = Calendario_Index(10, 0, 0, 0, "")
                                    Calendario_B1_HrsMes(i, locDiaDeAux_I, locDiaAteAux_I, 10, 0)
                                End If
                                ' Calendar days are added to glcDiasCorridosAfast, and a maternity
                                ' code sets locTemAfastMaternidadeMes.
                                glcDiasCorridosAfast = glcDiasCorridosAfast + (locDiaAteAux_I - locDiaDeAux_I + 1)
                                If snpWork("cdAfastamento").Value = locCdAfastamentoMaternidade Or snpWork("cdAfastamento").Value = locCdAfastamentoMatFundoPrev Then
                                    locTemAfastMaternidadeMes = True
                                End If
                            End If
                        End If
                    End If
                    snpWork.MoveNext()
                Loop
                snpWork.Close()

                ' Called once after all leave intervals have been accumulated.
                subLimpaArrayCalendarioConcomitanciaFeriasAfast()

                '---------------------LICENÇA PRÊMIO----------------------------
                If sncFuncionario("TemMediaLicencaPremio").Value <> 0 Then
                    locPeriodoHrsDe = Format6(glcPeriodoPontoDe, "mm/dd/yyyy")
                    locPeriodoHrsAte = Format6(glcPeriodoPontoAte, "mm/dd/yyyy")
                    glbSQL = "Select HistoricoFaixaTempoConcessao.*,HistoricoFaixaTempo.dtFechamento,FaixaTempo.cdAfastamento From HistoricoFaixaTempoConcessao,HistoricoFaixaTempo,FaixaTempo"
                    glbSQL = glbSQL & " Where (HistoricoFaixaTempoConcessao.CdMatricula=" & pcdMatricula
                    glbSQL = glbSQL & "    and HistoricoFaixaTempoConcessao.SqContrato=" & pSqContrato & ")"
                    glbSQL &= "    and inFormaConcessao = 'F'"
                    glbSQL &= "    and inPagtoMedia <> 'N'"
                    glbSQL = glbSQL & " and ((dtInicioConcessao Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                    glbSQL = glbSQL & "   or (dtFimConcessao Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                    glbSQL = glbSQL & "   or (dtFimConcessao is null and dtInicioConcessao <= #" & locPeriodoHrsAte & "#)"
                    glbSQL = glbSQL & "   or (dtFimConcessao >= #" & locPeriodoHrsDe & "# and dtInicioConcessao <= #" & locPeriodoHrsAte & "#))"
                    glbSQL = glbSQL & " and (HistoricoFaixaTempo.CdMatricula=" & pcdMatricula
                    glbSQL = glbSQL & "    and HistoricoFaixaTempo.SqContrato=" & pSqContrato & ")"
                    glbSQL &= "    and HistoricoFaixaTempo.cdFaixa = HistoricoFaixaTempoConcessao.cdFaixa"
                    glbSQL &= "    and HistoricoFaixaTempo.dtInicioPeriodo = HistoricoFaixaTempoConcessao.dtInicioPeriodo"
                    glbSQL &= "    and FaixaTempo.cdFaixa = HistoricoFaixaTempoConcessao.cdFaixa"
                    glbSQL &= "    and FaixaTempo.cdAfastamento > 0"
                    glbSQL &= "    and FaixaTempo.inRetorno = 'D'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, snpWork) Then Exit Sub
                    Do While Not snpWork.EOF
                        ' An "I" concession is used only in the month it starts, and the quantity
                        ' is the number of days granted.
                        If snpWork("inPagtoMedia").Value = "I" Then
                            If Format6(snpWork("dtInicioConcessao").Value, "mm/yyyy") <> Format6(glcDataCalculo, "mm/yyyy") Then
                                GoTo ProximaConcessao
                            End If
                            glbParametro = snpWork("nrDiasConcedidos").Value
                        Else
                            ' Otherwise the quantity is the nrDias_1 accumulated earlier in this
                            ' call for the leave slot of the concession's start month.
                            i = Calendario_Index(6, snpWork("cdAfastamento").Value, 0, 1, "01" & Format6(snpWork("dtInicioConcessao").Value, "/MM/YYYY"))
                            glbParametro = MatrizInstalacaoCalendario(i).nrDias_1
                            ' Adds one day when the concession ends in the calculation month, the
                            ' slot's inContaAte31 is 0, and the day before glcDataCalculo is the
                            ' 31st. Example: 01/08 gives 31/07.
                            If Format6(snpWork("dtFimConcessao").Value, "mm/yyyy") = Format6(glcDataCalculo, "mm/yyyy") AndAlso MatrizInstalacaoCalendario(i).inContaAte31 = 0 AndAlso Format6(DateAdd6("d", -1, glcDataCalculo), "DD") = "31" Then
                                glbParametro = glbParametro + 1
                            End If
                        End If
                        HabilitaMedia(6, snpWork("dtInicioPeriodo").Value, snpWork("DtFechamento").Value, 0, 0)
                        ' Writes to the ficha entry that arrayVerbaApontador(1027) points at: days
                        ' granted, the quantity, a text such as "12 Dias", zero values, and both
                        ' flags set to "S".
                        arrayVerbaFicha(arrayVerbaApontador(1027).Apontador).qtIntegral = snpWork("nrDiasConcedidos").Value
                        arrayVerbaFicha(arrayVerbaApontador(1027).Apontador).QtMensal = glbParametro
                        arrayVerbaFicha(arrayVerbaApontador(1027).Apontador).vlComplemento.Value = glbParametro & " Dias"
                        arrayVerbaFicha(arrayVerbaApontador(1027).Apontador).vlIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1027).Apontador).vlMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1027).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1027).Apontador).InHabilitadoMovto.Value = "S"
ProximaConcessao:
                        snpWork.MoveNext()
                    Loop
                    snpWork.Close()
                End If
            End If
        End If

        ' Reset before Calendario_B1_FaltasAnt, which is read for -1 afterwards to decide
        ' locInFaltaEmDias.
        glcInPerdeRepousoAnt = 0
        glcInPerdeFeriadoAnt = 0
        If Format6(glcDataCalculo, "yyyy/mm") >= Format6(locGlcDataCalculo, "yyyy/mm") AndAlso PVerificaMovto AndAlso sncFuncionario("TemMovFaltaAnt").Value > 0 Then
            Calendario_B1_FaltasAnt(pcdMatricula, pSqContrato, PcdFilial, pcdEscalaTrabalho, glcPeriodoFaltaDe)
            If glcInPerdeRepousoAnt = -1 Or glcInPerdeFeriadoAnt = -1 Then
                locInFaltaEmDias = -1
            Else
                locInFaltaEmDias = 0
            End If
        End If

        ' With no absence movement in the current or a later month, the jump skips both the
        ' MovimentoFrequencia section and the leave-in-absence-period section.
        If Format6(glcDataCalculo, "yyyy/mm") >= Format6(locGlcDataCalculo, "yyyy/mm") AndAlso PVerificaMovto AndAlso sncFuncionario("TemMovFalta").Value = 0 Then
            GoTo VerificaFaltaEmDias
        End If

        locPeriodoHrsDe = Format6(glcPeriodoFaltaDe, "mm/dd/yyyy")
        locPeriodoHrsAte = Format6(glcPeriodoFaltaAte, "mm/dd/yyyy")

        '---------------------FALTAS----------------------------
BuscaFaltas:
        glbSQL = "Select * From MovimentoFrequencia "
        glbSQL = glbSQL & " Where (cdMatricula =" & pcdMatricula
        glbSQL = glbSQL & " and sqContrato =" & pSqContrato & ")"
        glbSQL = glbSQL & " and ((DtInicio Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#) "
        glbSQL = glbSQL & "   or (DtFim Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
        glbSQL = glbSQL & "   or (DtFim is null and DtInicio <= #" & locPeriodoHrsAte & "#)"
        glbSQL = glbSQL & "   or (DtFim >= #" & locPeriodoHrsDe & "# and DtInicio <= #" & locPeriodoHrsAte & "#))"
        ' When the absence period starts in the month before glcDataCalculo, its bounds are saved
        ' for the adjustment check inside the loop.
        If Format6(glcPeriodoFaltaDe, "yyyy/mm") = Format6(DateAdd6("M", -1, glcDataCalculo), "yyyy/mm") Then
            locPeriodoFaltaAntDe = Format6(glcPeriodoFaltaDe, "mm/dd/yyyy")
            locPeriodoFaltaAntAte = Format6(glcPeriodoFaltaAte, "mm/dd/yyyy")
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, snpWork) Then Exit Sub
        Do While Not snpWork.EOF
            ' A record is skipped when the same absence (same matricula, contract, ausencia and
            ' start date) already appears as an 'I' adjustment in MOVIMENTOVARIAVEL_Historico, in
            ' the start's competence, with a value equal to nrHorasDiurnas.
            If Format6(glcPeriodoFaltaDe, "yyyy/mm") = Format6(DateAdd6("M", -1, glcDataCalculo), "yyyy/mm") Then
                glbSQL = "Select MF.* From MovimentoFrequencia MF"
                glbSQL &= " , MOVIMENTOVARIAVEL_Historico MVH"
                glbSQL &= " inner join AUSENCIA_HISTORICO AH On ( ah.nrAno = Year(mvh.DtCompetencia)"
                glbSQL &= "                               And ah.nrMes = Month(mvh.DtCompetencia) And mvh.CdVerba = ah.cdVerbaHorasDia )"
                glbSQL = glbSQL & " Where (MF.cdMatricula =" & pcdMatricula
                glbSQL = glbSQL & " And MF.sqContrato =" & pSqContrato & ")"
                glbSQL = glbSQL & " And ((MF.DtInicio Between #" & locPeriodoFaltaAntDe & "# And #" & locPeriodoFaltaAntAte & "#)"
                glbSQL = glbSQL & "   Or (MF.DtFim Between #" & locPeriodoFaltaAntDe & "# And #" & locPeriodoFaltaAntAte & "#)"
                glbSQL = glbSQL & "   Or (MF.DtFim Is null And MF.DtInicio <= #" & locPeriodoFaltaAntAte & "#)"
                glbSQL = glbSQL & "   Or (MF.DtFim >= #" & locPeriodoFaltaAntDe & "# And MF.DtInicio <= #" & locPeriodoFaltaAntAte & "#))"
                glbSQL &= " And  MF.cdMatricula = MVH.CdMatricula"
                glbSQL &= "          And MF.sqContrato = MVH.SqContrato"
                glbSQL &= "        And ( month(MF.DtInicio) = month(MVH.DtCompetencia) And year(MF.DtInicio) = year(MVH.DtCompetencia) "
                glbSQL &= "        And MF.CdAusencia =  AH.cdAusencia  And MVH.InRetificacao = 'I' )"
                glbSQL = glbSQL & " AND  MF.cdMatricula = " & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " AND  MF.sqContrato = " & snpWork("Sqcontrato").Value
                glbSQL = glbSQL & " AND  MF.cdausencia = " & snpWork("cdAusencia").Value
                glbSQL = glbSQL & " AND  MF.dtInicio = #" & Format6(snpWork("dtInicio").Value, "mm/dd/yyyy") & "#"
                glbSQL &= " AND  MF.nrHorasDiurnas = MVH.VlMovimento  "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, locRsRetificacao) Then
                End If
                If Not locRsRetificacao.EOF Then
                    GoTo ProximaFalta
                End If
            End If
            ' In the re-run, the first record read drops the flag to 0, so the VerificaFaltaEmDias
            ' step runs again for the new window. With no records, the flag stays -1 and that step
            ' is skipped.
            If locRefazFaltasRescisao <> 0 Then
                locRefazFaltasRescisao = 0
            End If
            ' Ausencia 0 uses slot 3 and flags it as variable. Other codes get a type-7 slot.
            If snpWork("cdAusencia").Value = 0 Then
                MatrizInstalacaoCalendario(3).inMovtoVariavel = -1
                i = 3
            Else
                i = Calendario_Index(7, snpWork("cdAusencia").Value, 0, 0, "")
            End If
            If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 AndAlso BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo, locTpCalculoComplementar, 1, MatrizInstalacaoCalendario(i).cdVerbaHorasDia, "W") = 0 Then
                locHouveAfastSemInstalacaoVerba = -1
            Else
                locInSituacaoFalta.Value = snpWork("INSITUACAO").Value
                If locInSituacaoFalta.Value = "D" Then
                    locInFaltaEmDias = -1
                    ' Day-based absence. A record covering as many days as the month length also
                    ' sets locinAjusteVerbasCalendFaltas.
                    If snpWork("nrDias").Value = glcUltimoDiaMes Then
                        locinAjusteVerbasCalendFaltas = -1
                    End If
                    locPeriodoHrsDe = snpWork("dtInicio").Value
                    If IsDate6(snpWork("dtFim").Value) Then
                        locPeriodoHrsAte = snpWork("dtFim").Value
                    Else
                        locPeriodoHrsAte = glcPeriodoPontoAte
                    End If
                    ' The range is measured against the absence period, not the point period.
                    Calendario_B1_RetornaDiaDeAte(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoFaltaDe, glcPeriodoFaltaAte, locPeriodoHrsDe, locPeriodoHrsAte, loci_I, loc_Data_I, locDiaDeAux_I, locDiaAteAux_I, 7, Val(loclinhaticfrp))
                    If locDiaDeAux_I > 0 And locDiaAteAux_I > 0 Then
                        locFevPadrao = MatrizInstalacaoCalendario(i).inContaAte31
                        If locFevPadrao = 0 And glcPeriodoPontoDe <> glcDataCalculo Then
                            If locUltimoDiaPeriodo = 31 And loci_I <> glcPeriodoPontoDe Then
                                locFevPadrao = -1
                                If Format6(loci_I, "yyyy/mm") = Format6(glcPeriodoPontoDe, "yyyy/mm") And Format6(loc_Data_I, "yyyy/mm") > Format6(glcPeriodoPontoDe, "yyyy/mm") Then
                                    locDiaDeAux_I = locDiaDeAux_I + 1
                                End If
                            End If
                        End If
                        If locDiaAteAux_I > glcDiasCalend Then
                            If locFevPadrao = 0 Then
                                locDiaAteAux_I = glcDiasCalend
                            End If
                        ElseIf (Month(loci_I) = 2 And locDiaAteAux_I >= 28) And MatrizInstalacaoCalendario(i).inContaFevAte30 Then
                            locDiaAteAux_I = glcUltimoDiaMes
                        End If
                        Calendario_B1_HrsMes(i, locDiaDeAux_I, locDiaAteAux_I, 7, 0)
                        glcDiasCorridosFalta = glcDiasCorridosFalta + (locDiaAteAux_I - locDiaDeAux_I + 1)
                    End If
                Else
                    If locinContaDiasNaoTrabalhados = 0 Then
                        ' Converts the start date into a row of the absence matrix. Example:
                        ' period start 21/02 and absence 25/02 give row 5. Only negative results
                        ' skip the record.
                        Y = DateDiff6("d", glcPeriodoFaltaDe, snpWork("dtInicio").Value) + 1
                        If Y < 0 Then
                            GoTo ProximaFalta
                        End If
                        ' Only a working ("T" or "C") non-holiday day is checked. The day's hours
                        ' are the real hours when slot 1 has InHorario 3, otherwise the single
                        ' hours, or glcHrsUnicoDiaEscala under variable movement.
                        If (MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "T" Or MatrizCalendarioFaltas(Y, 1).tpDia_F.Value = "C") And MatrizCalendarioFaltas(Y, 1).inFeriado_F.Value = "N" Then
                            If MatrizInstalacaoCalendario(1).inMovtoVariavel = 0 Then
                                If MatrizInstalacaoCalendario(1).InHorario = 3 Then
                                    locMeiaJornada = MatrizCalendarioFaltas(Y, 1).qtRealHorasDia_F
                                Else
                                    locMeiaJornada = MatrizCalendarioFaltas(Y, 1).qtUnicoHorasDia_F
                                End If
                            Else
                                locMeiaJornada = glcHrsUnicoDiaEscala
                            End If
                            ' Example: an 8-hour day gives 4. An absence of 5 hours then counts as
                            ' a full day, setting the rest loss (unless INSITUACAO is "S") and
                            ' holiday loss marks in column 3.
                            locMeiaJornada = locMeiaJornada / 2
                            'Falta de mais da metade da jornada conta como falta em dias
                            If snpWork("nrHorasDiurnas").Value > locMeiaJornada Then
                                locInFaltaEmDias = -1
                                If MatrizInstalacaoCalendario(i).inPerdeRepouso.Value = "S" And snpWork("INSITUACAO").Value <> "S" Then
                                    MatrizCalendarioFaltas(Y, 3).nrDiasPerdeRepouso_F = 1
                                End If
                                If MatrizInstalacaoCalendario(i).inPerdeFeriado.Value = "S" Then
                                    MatrizCalendarioFaltas(Y, 3).nrDiasPerdeFeriado_F = 1
                                End If
                            End If
                        End If
                    End If
                    ' Diurnal hours above the month's day hours are used as that total without
                    ' conversion. The other three hour fields are always converted with the slot's
                    ' verba.
                    If snpWork("nrHorasDiurnas").Value > glcHrsMesDiaEscala Then
                        locHrsUnicoDiaEscala = glcHrsMesDiaEscala
                    Else
                        locHrsUnicoDiaEscala = ConverteHoraRelogioDecimal(snpWork("nrHorasDiurnas").Value, "H", MatrizInstalacaoCalendario(i).cdVerbaHorasDia)
                    End If
                    locHrsUnicoNotEscala = ConverteHoraRelogioDecimal(snpWork("nrHorasNoturnas").Value, "H", MatrizInstalacaoCalendario(i).cdVerbaHorasNot)
                    locHrsUnicoDiaExced = ConverteHoraRelogioDecimal(snpWork("nrHorasExcedeDiurnas").Value, "H", MatrizInstalacaoCalendario(i).cdVerbaHorasExced)
                    locHrsUnicoNotExced = ConverteHoraRelogioDecimal(snpWork("nrHorasExcedeNoturnas").Value, "H", MatrizInstalacaoCalendario(i).cdVerbaHorasNotExced)
                    ' For "H" or "M" records that extend outside the absence period, the hours are
                    ' prorated. Example: 30 hours over a 10-day absence with 5 days inside gives
                    ' 15.
                    If (locInSituacaoFalta.Value = "H" Or locInSituacaoFalta.Value = "M") And (Format6(snpWork("dtInicio").Value, "yyyy/mm/dd") < Format6(glcPeriodoFaltaDe, "yyyy/mm/dd") Or Format6(snpWork("dtFim").Value, "yyyy/mm/dd") > Format6(glcPeriodoFaltaAte, "yyyy/mm/dd")) Then
                        locPeriodoHrsDe = snpWork("dtInicio").Value
                        If IsDate6(snpWork("dtFim").Value) Then
                            locPeriodoHrsAte = snpWork("dtFim").Value
                        Else
                            locPeriodoHrsAte = glcPeriodoPontoAte
                        End If
                        Calendario_B1_RetornaDiaDeAte(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoFaltaDe, glcPeriodoFaltaAte, locPeriodoHrsDe, locPeriodoHrsAte, loci_I, loc_Data_I, locDiaDeAux_I, locDiaAteAux_I, 7, Val(loclinhaticfrp))
                        'Proporcionaliza as horas aos dias do período
                        If snpWork("nrHorasDiurnas").Value > 0 AndAlso (locDiaDeAux_I > 0 And locDiaAteAux_I > 0) Then
                            locHrsUnicoDiaEscala = DateDiff6("d", snpWork("dtInicio").Value, snpWork("dtFim").Value) + 1
                            locHrsUnicoDiaEscala = CDec(snpWork("nrHorasDiurnas").Value / locHrsUnicoDiaEscala)
                            locHrsUnicoDiaEscala *= (locDiaAteAux_I - locDiaDeAux_I + 1)
                        End If
                        If snpWork("nrHorasNoturnas").Value > 0 Then
                            locHrsUnicoNotEscala = DateDiff6("d", snpWork("dtInicio").Value, snpWork("dtFim").Value) + 1
                            locHrsUnicoNotEscala = CDec(snpWork("nrHorasNoturnas").Value / locHrsUnicoNotEscala)
                            locHrsUnicoNotEscala *= (locDiaAteAux_I - locDiaDeAux_I + 1)
                        End If
                        If snpWork("nrHorasExcedeDiurnas").Value > 0 Then
                            locHrsUnicoDiaExced = DateDiff6("d", snpWork("dtInicio").Value, snpWork("dtFim").Value) + 1
                            locHrsUnicoDiaExced = CDec(snpWork("nrHorasExcedeDiurnas").Value / locHrsUnicoDiaExced)
                            locHrsUnicoDiaExced *= (locDiaAteAux_I - locDiaDeAux_I + 1)
                        End If
                        If snpWork("nrHorasExcedeNoturnas").Value > 0 Then
                            locHrsUnicoNotExced = DateDiff6("d", snpWork("dtInicio").Value, snpWork("dtFim").Value) + 1
                            locHrsUnicoNotExced = CDec(snpWork("nrHorasExcedeNoturnas").Value / locHrsUnicoNotExced)
                            locHrsUnicoNotExced *= (locDiaAteAux_I - locDiaDeAux_I + 1)
                        End If
                    End If
                    ' Adds to the slot's single-hour _1 fields. Each of the two conditions below
                    ' also adds the same amounts to the real-hour fields, independently of the
                    ' other.
                    MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 += locHrsUnicoDiaEscala
                    MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1 += locHrsUnicoNotEscala
                    MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1 += locHrsUnicoDiaExced
                    MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1 += locHrsUnicoNotExced
                    If MatrizInstalacaoCalendario(i).tpCalendario = 7 And MatrizInstalacaoEscala(sncFuncionario("cdEscalaTrabalho").Value).InRegraFaltasDias Then
                        MatrizInstalacaoCalendario(i).qtRealHorasDia_1 += locHrsUnicoDiaEscala
                        MatrizInstalacaoCalendario(i).qtRealHorasNot_1 += locHrsUnicoNotEscala
                        MatrizInstalacaoCalendario(i).qtRealHorasExced_1 += locHrsUnicoDiaExced
                        MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 += locHrsUnicoNotExced
                    End If
                    If MatrizInstalacaoCalendario(1).InHorario = 3 Then
                        MatrizInstalacaoCalendario(i).qtRealHorasDia_1 += locHrsUnicoDiaEscala
                        MatrizInstalacaoCalendario(i).qtRealHorasNot_1 += locHrsUnicoNotEscala
                        MatrizInstalacaoCalendario(i).qtRealHorasExced_1 += locHrsUnicoDiaExced
                        MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 += locHrsUnicoNotExced
                    End If
                End If
            End If
ProximaFalta:
            snpWork.MoveNext()
        Loop
        snpWork.Close()

        '---------------------AFASTAMENTOS DO PERÍODO DE FALTAS----------------------------
        If Format6(glcDataCalculo, "yyyy/mm") < Format6(locGlcDataCalculo, "yyyy/mm") OrElse Not CBool(PVerificaMovto) OrElse sncFuncionario("TemMovAfastAnt").Value <> 0 Then
            ' Runs only when the absence period starts on a different date from the point period
            ' and the cache key is non-zero. After a forced rebuild or the termination re-run, it
            ' is skipped.
            If Format6(glcPeriodoFaltaDe, "dd/mm/yyyy") <> Format6(glcPeriodoPontoDe, "dd/mm/yyyy") AndAlso locCdEscalaAnt_B0 <> 0 Then
                locPeriodoHrsDe = Format6(glcPeriodoFaltaDe, "mm/dd/yyyy")
                locPeriodoHrsAte = Format6(glcPeriodoFaltaAte, "mm/dd/yyyy")
                glbSQL = "Select * From HistoricoAfastamento"
                glbSQL = glbSQL & " Where (CdMatricula=" & pcdMatricula
                glbSQL = glbSQL & "    and SqContrato=" & pSqContrato & ")"
                glbSQL = glbSQL & " and ((DtInicioAfastamento Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (DtFimAfastamento Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (DtFimAfastamento is null and DtInicioAfastamento <= #" & locPeriodoHrsAte & "#)"
                glbSQL = glbSQL & "   or (DtFimAfastamento >= #" & locPeriodoHrsDe & "# and DtInicioAfastamento <= #" & locPeriodoHrsAte & "#))"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.lngOpen_Static, glbPlataforma, snpWork) Then Exit Sub
                Do While Not snpWork.EOF
                    ' Each overlapping HistoricoAfastamento row has its days marked in the absence
                    ' matrix. Open-ended rows are marked up to the end of the absence period.
                    i = Calendario_Index(6, snpWork("cdMotivoAfastamento").Value, 0, 0, "")
                    locPeriodoHrsDe = snpWork("dtInicioAfastamento").Value
                    If IsDate6(snpWork("dtFimAfastamento").Value) Then
                        locPeriodoHrsAte = snpWork("dtFimAfastamento").Value
                    Else
                        locPeriodoHrsAte = glcPeriodoFaltaAte
                    End If
                    Calendario_B1_RetornaDiaDeAte(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoFaltaDe, glcPeriodoFaltaAte, locPeriodoHrsDe, locPeriodoHrsAte, loci_I, loc_Data_I, locDiaDeAux_I, locDiaAteAux_I, 6, Val(loclinhaticfrp))
                    If locDiaDeAux_I > 0 And locDiaAteAux_I > 0 Then
                        locFevPadrao = MatrizInstalacaoCalendario(i).inContaAte31
                        If locFevPadrao = 0 And glcPeriodoPontoDe <> glcDataCalculo Then
                            If locUltimoDiaPeriodo = 31 And loci_I <> glcPeriodoPontoDe Then
                                locFevPadrao = -1
                                If Format6(loci_I, "yyyy/mm") = Format6(glcPeriodoPontoDe, "yyyy/mm") And Format6(loc_Data_I, "yyyy/mm") > Format6(glcPeriodoPontoDe, "yyyy/mm") Then
                                    locDiaDeAux_I = locDiaDeAux_I + 1
                                End If
                            End If
                        End If
                        If locDiaAteAux_I > glcDiasCalend Then
                            If locFevPadrao = 0 Then
                                locDiaAteAux_I = glcDiasCalend
                            End If
                        ElseIf (Month(loc_Data_I) = 2 And locDiaAteAux_I >= 28) And MatrizInstalacaoCalendario(i).inContaFevAte30 Then
                            locDiaAteAux_I = glcUltimoDiaMes
                        End If
                        Calendario_B1_MarcarAfast_ArrayFalta(i, locDiaDeAux_I, locDiaAteAux_I)
                    End If
                    snpWork.MoveNext()
                Loop
                snpWork.Close()
            End If
        End If

VerificaFaltaEmDias:
        ' Applies when slot 3 is not variable, some absence was flagged as whole days, and the
        ' re-run flag is 0. The range runs from the absence period start to the balance date, but
        ' not before that start. Example: 21/02 to a balance date of 10/03.
        If MatrizInstalacaoCalendario(3).inMovtoVariavel = 0 And locInFaltaEmDias = -1 And locRefazFaltasRescisao = 0 Then
            locPeriodoHrsDe = glcPeriodoFaltaDe
            If IsDate6(glcDtSaldoSalario) Then
                locPeriodoHrsAte = glcDtSaldoSalario
                If CDate6(locPeriodoHrsAte) < CDate6(locPeriodoHrsDe) Then
                    locPeriodoHrsAte = locPeriodoHrsDe
                End If
            Else
                locPeriodoHrsAte = glcPeriodoFaltaAte
            End If
            Calendario_B1_RetornaDiaDeAte(locCdFilialRepouso, pcdEscalaTrabalho, glcPeriodoFaltaDe, glcPeriodoFaltaAte, locPeriodoHrsDe, locPeriodoHrsAte, loci_I, loc_Data_I, locDiaDeAux_I, locDiaAteAux_I, 3, Val(loclinhaticfrp))
            If locDiaDeAux_I > 0 And locDiaAteAux_I > 0 Then
                Calendario_B1_HrsMes(3, locDiaDeAux_I, locDiaAteAux_I, 3, 0)
            End If
        End If

        'Faltas entre o fim do período de faltas e a data da rescisão
        If Format6(glcDataCalculo, "yyyy/mm") >= Format6(locGlcDataCalculo, "yyyy/mm") AndAlso locCdEscalaAnt_B0 > 0 AndAlso IsDate6(glcDtRescisao) AndAlso Format6(glcPeriodoFaltaAte, "yyyy/mm/dd") < Format6(glcDtRescisao, "yyyy/mm/dd") Then
            ' Rebuilds the absence matrix for the days from the day after the absence period to
            ' termination. Example: the period ends 20/03 and termination is 27/03, giving 21/03
            ' to 27/03.
            Redim6(MatrizCalendarioFaltas, 0, 31, 0, 3)
            Calendario_B1_HrsEscalaFalta(locCdFilialRepouso, pcdEscalaTrabalho, DateAdd6("d", 1, glcPeriodoFaltaAte), glcDtRescisao, loclinhaticfrp)
            ' Look-back window for Calendario_B1_FaltasAnt. It starts the day after LocSalvaData,
            ' or ten days before the end of the absence period when LocSalvaData is not a date.
            If IsDate6(LocSalvaData) Then
                locPeriodoHrsDe = Format6(DateAdd6("d", 1, LocSalvaData), "mm/dd/yyyy")
            Else
                locPeriodoHrsDe = Format6(DateAdd6("d", -10, glcPeriodoFaltaAte), "mm/dd/yyyy")
            End If
            locPeriodoHrsAte = Format6(glcPeriodoFaltaAte, "mm/dd/yyyy")
            Calendario_B1_FaltasAnt(pcdMatricula, pSqContrato, PcdFilial, pcdEscalaTrabalho, "")
            If glcInPerdeRepousoAnt = -1 Or glcInPerdeFeriadoAnt = -1 Then
                locInFaltaEmDias = -1
            Else
                locInFaltaEmDias = 0
            End If
            locPeriodoHrsDe = Format6(DateAdd6("d", 1, glcPeriodoFaltaAte), "mm/dd/yyyy")
            locPeriodoHrsAte = Format6(glcDtRescisao, "mm/dd/yyyy")
            ' These module variables stay shifted after the routine returns, so callers see the
            ' gap window as the absence period.
            glcPeriodoFaltaDe = DateAdd6("d", 1, glcPeriodoFaltaAte)
            glcPeriodoFaltaAte = glcDtRescisao
            locCdEscalaAnt_B0 = 0
            locRefazFaltasRescisao = -1
            GoTo BuscaFaltas
        End If

        ' Deductions run after all sections have filled the slots. The HistoricoCedencia deduction
        ' runs only when the open-movement flag is 1.
        Calendario_B6_HrsDeducao()
        If sncFuncionario("TemMovtoCedenciaAberto").Value = 1 Then
            Calendario_B6_HrsDeducaoCedencia()
        End If

' Reached by the normal flow and by the jump taken when there was nothing to count.
TruncaHoras:
        Calendario_B8_TruncaDecimaisHorasTrabalhadas()
    End Sub

End Module
