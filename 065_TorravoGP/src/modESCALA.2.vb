' Builds and counts the per-day calendar rows in HistoricoCalendarioDia that belong to work
' schedules, which are the rows with cdMatricula 0 and sqContrato holding the escala code.
' ContaDiasCalendario first checks that every month in the requested range has its first-day row.
' It calls Calendario_A0_GeraEscala for each month that lacks one, then counts the matching day
' rows. Calendario_A0_GeraEscala builds the schedule and calendar matrices. For the month before,
' the month of and the month after the calculation date, it finds escala/filial/sequence
' combinations that have no rows yet and passes each to Calendario_A1_HrsDiaEscala.
' Calendario_A0_HrsEscala copies one MatrizInstalacaoEscala entry into shared glc/loc variables
' and derives daily hours, with state such as glbSQL, glbSnapShot and glcDataCalculo shared across
' calls.
Imports SULibrary
Imports VBLibrary

Partial Public Module modESCALA

    ''' <summary>
    ''' Returns the number of calendar-day rows for the escala, filial and indicator sequence
    ''' between PDtInicio and the end date, generating missing months first. It returns 0 when a
    ''' query fails or nothing matches. PTipoCalendario is not read.
    ''' </summary>
    Public Function ContaDiasCalendario(PDtInicio As String, PdtFim As String, PcdFilial As Short, PcdEscala As Short, PTipoCalendario As Short, PnrSequenciaIndicador As String) As Short
        Dim snp As DAORecordset, snp1 As DAORecordset
        Dim vDtPeriodo, vDtMes, vDtPeriodoDe() As String
        Dim i, vInMes As Short

        ContaDiasCalendario = 0
        ' When the end date lies in a later year than glbDtRef, the end becomes 31 December of the
        ' year after glbDtRef. With glbDtRef 15/03/2024, an end of 10/02/2025 or of 10/02/2026
        ' both become 31/12/2025.
        If DateAndTime.Year(CDate(PdtFim)) > DateAndTime.Year(CDate(glbDtRef)) Then
            vDtPeriodo = "31/12/" & DateAndTime.Year(VB6VariantMethods.DateAdd6("yyyy", 1, glbDtRef))
        Else
            vDtPeriodo = PdtFim
        End If

        ' glcDataCalculo must hold a valid date before its month is compared on the next test, so
        ' it falls back to glbDtRef.
        If Not VB6Methods.IsDate6(glcDataCalculo) Then glcDataCalculo = glbDtRef

        vDtMes = ""
        ' The month check is skipped only for escala 0 when the start falls in the same month as
        ' the calculation date.
        If PcdEscala > 0 Or VB6Methods.Format6(PDtInicio, "yyyy/mm", 0, 0) <> VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
            glbSQL = "Select * From HistoricoCalendarioDia"
            glbSQL = glbSQL & " Where cdMatricula = 0 "
            glbSQL = glbSQL & " and sqContrato =" & PcdEscala
            ' Both bounds are moved to the first day of their month, so the query only sees
            ' month-opening rows (see the day() filter below).
            glbSQL = glbSQL & " and dtAfastAusen between #" & VB6Methods.Format6("01/" & VB6Methods.Format6(PDtInicio, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0)
            glbSQL = glbSQL & "# and #" & VB6Methods.Format6("01/" & VB6Methods.Format6(vDtPeriodo, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalendario =" & PcdFilial
            glbSQL = glbSQL & " and nrSequenciaIndicador =" & Val(PnrSequenciaIndicador)
            glbSQL = glbSQL & " and day(dtAfastAusen) = 1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
            glbParametro = glbSnapShot.RecordCount
            ' The month count is inclusive. From 15/03/2024 to 31/05/2024, DateDiff gives 2, so 3
            ' first-day rows are expected.
            glbParametro1 = VB6VariantMethods.DateDiff6("m", "01/" & VB6Methods.Format6(PDtInicio, "mm/yyyy", 0, 0), "01/" & VB6Methods.Format6(vDtPeriodo, "mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

            ' When the row count differs from the month count, or no rows exist, each month is
            ' checked on its own.
            If glbParametro <> glbParametro1 Or glbParametro = "0" Then
                vDtMes = "01/" & VB6Methods.Format6(PDtInicio, "mm/yyyy", 0, 0)
                ' vDtPeriodoDe starts with one empty slot at index 0. Missing months are appended
                ' from index 1, and the loop below starts there.
                ReDim vDtPeriodoDe(0)
                Do
                    vInMes = 0
                    If CDbl(glbParametro) > 0 Then
                        glbSnapShot.MoveFirst()
                        Do While Not glbSnapShot.EOF
                            ' The month is treated as present when any returned row's date equals
                            ' the first of that month.
                            If vDtMes = glbSnapShot("dtAfastAusen").Value Then
                                vInMes = -1
                                Exit Do
                            End If
                            glbSnapShot.MoveNext()
                        Loop
                    End If

                    ' vInMes is 0 or -1, so the bitwise Not acts as a Boolean: Not 0 is -1 (true,
                    ' month missing) and Not -1 is 0.
                    If Not vInMes Then
                        ReDim Preserve vDtPeriodoDe(VB6ArrayMethods.UBound6(vDtPeriodoDe, 1) + 1)
                        vDtPeriodoDe(VB6ArrayMethods.UBound6(vDtPeriodoDe, 1)) = vDtMes
                    End If

                    ' The loop advances one month at a time and stops once the year/month passes
                    ' the end month. This keeps both ends of the range inclusive.
                    vDtMes = VB6VariantMethods.DateAdd6("m", 1, vDtMes)
                Loop Until VB6Methods.Format6(vDtMes, "yyyy/mm", 0, 0) > VB6Methods.Format6(vDtPeriodo, "yyyy/mm", 0, 0)
                glbSnapShot.Close()

                ' Each missing month is regenerated with GlbRefazerMatrizEscala set to -1 before
                ' the call. PFolhaCompl is False, so the full generation loop runs.
                For i = 1 To VB6ArrayMethods.UBound6(vDtPeriodoDe, 1)
                    GlbRefazerMatrizEscala = -1
                    Call Calendario_A0_GeraEscala(vDtPeriodoDe(i), PcdEscala, PcdFilial, PnrSequenciaIndicador, False, True)
                Next
            End If
        End If

        glbSQL = "Select  * From Escala"
        glbSQL = glbSQL & " Where cdEscala = " & PcdEscala
        ' The Escala row is read only for its inContaDiasNaoTrabalhados flag, which decides which
        ' days are counted below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snp) Then Exit Function

        glbSQL = "Select  * From HistoricoCalendarioDia"
        glbSQL = glbSQL & " Where (cdMatricula = 0 and sqContrato =" & PcdEscala & ")"
        ' Only rows with nrSequenciaDiaAjuste 0 are counted.
        glbSQL = glbSQL & " and nrSequenciaDiaAjuste = 0"
        glbSQL = glbSQL & " and (dtAfastAusen between #" & VB6Methods.Format6(PDtInicio, "mm/dd/yyyy", 0, 0) & "# and #"
        glbSQL = glbSQL & VB6Methods.Format6(vDtPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " and (tpCalendario =" & PcdFilial & ")"
        glbSQL = glbSQL & " and nrSequenciaIndicador =" & Val(PnrSequenciaIndicador)
        ' When the escala does not count non-worked days, only tpDia 'T' or 'C' rows outside
        ' holidays (inFeriado 'N') are kept.
        If Not snp("inContaDiasNaoTrabalhados").Value Then
            glbSQL = glbSQL & " and (tpDia = 'T' or tpDia = 'C')"
            glbSQL = glbSQL & " and inFeriado = 'N'"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snp1) Then
            snp.Close()
            Exit Function
        End If
        ' RecordCount is read only after MoveLast, once the whole result has been traversed. An
        ' empty result leaves the count at 0.
        If Not snp1.EOF Then
            snp1.MoveLast(0)
            ContaDiasCalendario = snp1.RecordCount
        End If
        snp1.Close()
        snp.Close()

    End Function

    ''' <summary>
    ''' Generates calendar rows for one escala, or for all escalas when PcdEscala is 0, around
    ''' PDataCalculo. PcdFilial 0 and PnrSequenciaIndicador "0" leave those filters off.
    ''' exibirMensagem controls the progress window.
    ''' </summary>
    Public Sub Calendario_A0_GeraEscala(PDataCalculo As String, PcdEscala As Short, PcdFilial As Short, PnrSequenciaIndicador As String, Optional PFolhaCompl As Boolean = False, Optional exibirMensagem As Boolean = True)
        Dim locDtReferencia As String = "01/" & VB6Methods.Format6(PDataCalculo, "mm/yyyy", 0, 0)
        Dim locDtReferenciaAte As String = String.Empty

        If exibirMensagem Then InstanciaProgressoCria("", 1, False, "Calendário Escala", "Verificando...", "", "", False)

        'Começa gerar Calendario Dia com base na Escala - Iniciando pelo mês anterior a data de cálculo
        locDtReferencia = VB6VariantMethods.DateAdd6("m", -1, locDtReferencia)
        ' Processing runs from the month before to the month after the calculation date. For
        ' 20/05/2024 the loop covers April, May and June 2024.
        locDtReferenciaAte = VB6VariantMethods.DateAdd6("m", 2, locDtReferencia)

        ''Montagem do IndicadorFuncional Sequencia ............................................
        Dim InstalacaoFeriado As Short = CShort(BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "cdIndicadorFuncionalFeriado"))

        ' The complementary-payroll path only builds its matrices and returns, without running the
        ' monthly generation loop.
        If PFolhaCompl Then
            Call Calendario_A0_MatrizEscala_FolhaCompl(PDataCalculo, PcdEscala)
            Calendario_A0_MatrizCalend_FolhaCompl(PDataCalculo)
            Exit Sub
        Else
            ' The schedule and calendar matrices are built before the loop, which relies on them
            ' through Calendario_A1_HrsDiaEscala.
            Call Calendario_A0_MatrizEscala(PDataCalculo, PcdEscala)
            Call Calendario_A0_MatrizCalend()
        End If
        Do
            'Define o periodo de referencia que deve ser obtido os cartoes de ponto
            locPeriodoHrsDe = VB6Methods.Format6(locDtReferencia, "mm/dd/yyyy", 0, 0)
            ' The end of the period is the last day of the month, worked out as the first of the
            ' next month minus one day, which also covers February and 30-day months. Both dates
            ' are written as mm/dd/yyyy for the # literals in the SQL.
            locPeriodoHrsAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, locDtReferencia)), "mm/dd/yyyy", 0, 0)
            If exibirMensagem Then InstanciaProgressoAtualiza("Calendário Escala", "Gerando...", " De:" & VB6Methods.Format6(locDtReferencia, "dd/mm/yyyy", 0, 0), "Até:" & VB6Methods.Format6(locPeriodoHrsAte, "dd/mm/yyyy", 0, 0), 0)
            ' DoEvents lets the progress window repaint between months.
            VB6Methods.DoEvents6()

            ' This is a four-part UNION listing the combinations that still have no rows with
            ' cdMatricula 0 in this month. The first part crosses escala, filial and the sequences
            ' of the holiday indicator read from InstalacaoGeral.
            glbSQL = "SELECT distinct cdEscala, cdFilial, IndicadorFuncionalSequencia.nrSequencia FROM Escala, Filial, IndicadorFuncionalSequencia"
            If PcdEscala = 0 Then
                glbSQL = glbSQL & " Where cdEscala > 0"
            Else
                glbSQL = glbSQL & " Where cdEscala =" & (PcdEscala)
            End If

            ' Only escalas dated 01/01/1900 or dated exactly on the calculation date are included,
            ' and every UNION branch repeats this filter.
            glbSQL = glbSQL & " and (dtEscala = #01/01/1900#"
            glbSQL = glbSQL & "   or dtEscala = #" & VB6Methods.Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            ' The filial and sequence filters apply only to this first branch. The other branches
            ' are filtered by escala alone.
            If PcdFilial <> 0 Then
                glbSQL = glbSQL & " and cdFilial =" & (PcdFilial)
            End If
            glbSQL = glbSQL & " and IndicadorFuncionalSequencia.cdIndicador = " & InstalacaoFeriado
            If PnrSequenciaIndicador <> "0" Then glbSQL = glbSQL & " and IndicadorFuncionalSequencia.nrSequencia =" & Val(PnrSequenciaIndicador)
            glbSQL = glbSQL & " and not exists (Select * From HistoricoCalendarioDia"
            glbSQL = glbSQL & " Where HistoricoCalendarioDia.cdMatricula = 0"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.sqContrato = Escala.cdEscala"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.tpCalendario = Filial.cdFilial"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.nrSequenciaIndicador = IndicadorFuncionalSequencia.nrSequencia"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.dtAfastAusen Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"

            glbSQL = glbSQL & " Union"
            ' The second branch gives the escala on its own, with filial and sequence 0.
            glbSQL = glbSQL & " select cdEscala, 0 as cdFilial,0 as nrSequencia from escala"

            If PcdEscala = 0 Then
                glbSQL = glbSQL & " Where cdEscala > 0"
            Else
                glbSQL = glbSQL & " Where cdEscala =" & (PcdEscala)
            End If

            glbSQL = glbSQL & " and (dtEscala = #01/01/1900#"
            glbSQL = glbSQL & "   or dtEscala = #" & VB6Methods.Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and not exists (Select * From HistoricoCalendarioDia"
            glbSQL = glbSQL & " Where HistoricoCalendarioDia.cdMatricula = 0"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.sqContrato = Escala.cdEscala"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.tpCalendario = 0"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.nrSequenciaIndicador = 0"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.dtAfastAusen Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"

            glbSQL = glbSQL & " Union"
            ' The third branch gives escala with each filial, with sequence 0.
            glbSQL = glbSQL & " select cdEscala, cdFilial,0 as nrSequencia from escala, Filial"

            If PcdEscala = 0 Then
                glbSQL = glbSQL & " Where cdEscala > 0"
            Else
                glbSQL = glbSQL & " Where cdEscala =" & (PcdEscala)
            End If

            glbSQL = glbSQL & " and (dtEscala = #01/01/1900#"
            glbSQL = glbSQL & "   or dtEscala = #" & VB6Methods.Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and not exists (Select * From HistoricoCalendarioDia"
            glbSQL = glbSQL & " Where HistoricoCalendarioDia.cdMatricula = 0"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.sqContrato = Escala.cdEscala"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.tpCalendario = Filial.cdFilial"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.nrSequenciaIndicador = 0"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.dtAfastAusen Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"

            glbSQL = glbSQL & " Union"
            ' The fourth branch gives escala with each holiday-indicator sequence, with filial 0.
            ' Here the indicator is joined to InstalacaoGeral instead of using InstalacaoFeriado.
            glbSQL = glbSQL & " Select cdEscala, 0 as cdFilial, nrSequencia from Escala, IndicadorFuncionalSequencia, InstalacaoGeral"

            If PcdEscala = 0 Then
                glbSQL = glbSQL & " Where cdEscala > 0"
            Else
                glbSQL = glbSQL & " Where cdEscala =" & (PcdEscala)
            End If

            glbSQL = glbSQL & " and (dtEscala = #01/01/1900#"
            glbSQL = glbSQL & "   or dtEscala = #" & VB6Methods.Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and IndicadorFuncionalSequencia.cdIndicador = InstalacaoGeral.cdIndicadorFuncionalFeriado"
            glbSQL = glbSQL & " and not exists (Select * From HistoricoCalendarioDia"
            glbSQL = glbSQL & " Where HistoricoCalendarioDia.cdMatricula = 0"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.sqContrato = Escala.cdEscala"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.tpCalendario = 0"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.nrSequenciaIndicador = IndicadorFuncionalSequencia.nrSequencia"
            glbSQL = glbSQL & " and HistoricoCalendarioDia.dtAfastAusen Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
            ' The result lands in snpWork, which is declared outside this method. A failed query
            ' exits without closing the progress window.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub

            'Identificando as Escalas e Sequencias de Indicadores para gerar Matriz e Calendario
            Dim locEscala, locFilial, locSeqIndicador As Short
            ' Rows are grouped by consecutive equal (escala, filial, sequence) triples. When the
            ' triple changes, the previous triple is generated and the new one is remembered.
            If Not snpWork.EOF Then
                locEscala = snpWork("cdEscala").Value
                locFilial = snpWork("cdFilial").Value
                locSeqIndicador = snpWork("nrSequencia").Value
                Do Until snpWork.EOF
                    ' An empty Then branch means rows repeating the current triple are skipped.
                    If snpWork("cdEscala").Value = locEscala And snpWork("cdFilial").Value = locFilial And snpWork("nrSequencia").Value = locSeqIndicador Then
                    Else

                        locPeriodoHrsDe = locDtReferencia
                        locPeriodoHrsAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, locDtReferencia))
                        'Define as horas diarias da Escala (MatrizInstalacaoEscala - Posição dos Dias do Ciclo)
                        If glbRotinaBeginTrans = "Calendario_A1_HrsDiaEscala" Then glbRotinaBeginTrans = ""
                        ' locPeriodoHrsDe and locPeriodoHrsAte are reset to the processed month
                        ' right before each call, because they are set outside this method and
                        ' were last written for the SQL text.
                        Call Calendario_A1_HrsDiaEscala(locFilial, locEscala, locPeriodoHrsDe, locPeriodoHrsAte, locSeqIndicador)
                        locEscala = snpWork("cdEscala").Value
                        locFilial = snpWork("cdFilial").Value
                        locSeqIndicador = snpWork("nrSequencia").Value
                    End If
                    snpWork.MoveNext()
                Loop

                ' The last triple never meets a change of key inside the loop, so it is generated
                ' here after the loop ends.
                locPeriodoHrsDe = locDtReferencia
                locPeriodoHrsAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, locDtReferencia))
                'Define as horas diarias da Escala (MatrizInstalacaoEscala - Posição dos Dias do Ciclo)
                If glbRotinaBeginTrans = "Calendario_A1_HrsDiaEscala" Then glbRotinaBeginTrans = ""
                Call Calendario_A1_HrsDiaEscala(locFilial, locEscala, locPeriodoHrsDe, locPeriodoHrsAte, locSeqIndicador)
            End If
            snpWork.Close()

            ' Moves to the next month. The loop condition compares year/month strings, so June
            ' 2024 ("2024/06") is still processed and July stops the loop.
            locDtReferencia = VB6VariantMethods.DateAdd6("m", 1, locDtReferencia)
        Loop Until VB6Methods.Format6(locDtReferencia, "yyyy/mm", 0, 0) > VB6Methods.Format6(locDtReferenciaAte, "yyyy/mm", 0, 0)

        ' The transaction marker is cleared once all months are done.
        glbRotinaBeginTrans = ""
        If exibirMensagem Then InstanciaProgressoDestroi()

    End Sub

    ''' <summary>
    ''' Loads the settings of escala PcdEscala from MatrizInstalacaoEscala into shared variables and
    ''' computes per-day hours. The matrix must already hold an entry at that index.
    ''' </summary>
    Public Sub Calendario_A0_HrsEscala(PcdEscala As Short)
        ' i is not declared here, so this assignment changes the outer i that other routines may
        ' also use.
        i = PcdEscala

        locNrDiasCiclo = MatrizInstalacaoEscala(i).NrDiasCiclo
        locInHorario = MatrizInstalacaoEscala(i).InHorario
        locInAjusteMes30Dias = MatrizInstalacaoEscala(i).InAjusteMes30Dias
        locInAjusteFev30Dias = MatrizInstalacaoEscala(i).InAjusteFev30Dias
        locInAjusteHorasJornada = MatrizInstalacaoEscala(i).InAjusteHorasJornada
        locInJornadaMensal = MatrizInstalacaoEscala(i).InJornadaMensal
        locDsConteudoEscala = MatrizInstalacaoEscala(i).DsConteudoEscala
        locinContaDiasNaoTrabalhados = MatrizInstalacaoEscala(i).inContaDiasNaoTrabalhados
        locInMesAntFalta = MatrizInstalacaoEscala(i).InMesAntFalta
        locNrDiaInicioFalta = MatrizInstalacaoEscala(i).NrDiaInicioFalta
        glcPeriodoDtRefDe = MatrizInstalacaoEscala(i).dtRefDe
        glcPeriodoDtRefAte = MatrizInstalacaoEscala(i).dtRefAte
        glcPeriodoPontoDe = MatrizInstalacaoEscala(i).dtPontoDe
        glcPeriodoPontoAte = MatrizInstalacaoEscala(i).dtPontoAte
        glcPeriodoFaltaDe = MatrizInstalacaoEscala(i).dtFaltaDe
        glcPeriodoFaltaAte = MatrizInstalacaoEscala(i).dtFaltaAte
        glcPeriodoFaltaAntDe = MatrizInstalacaoEscala(i).dtFaltaAntDe
        glcPeriodoFaltaAntAte = MatrizInstalacaoEscala(i).dtFaltaAntAte
        glcHrsMesDiaEscala = MatrizInstalacaoEscala(i).HrsMesDiaEscala
        glcHrsMesNotEscala = MatrizInstalacaoEscala(i).HrsMesNotEscala
        glcHrsMesDiaExced = MatrizInstalacaoEscala(i).HrsMesDiaExced
        glcHrsMesNotExced = MatrizInstalacaoEscala(i).HrsMesNotExced

        ' Counts days in the time-card period inclusively: 01/01 to 31/01 gives 31.
        glcUltimoDiaMes = CShort(VB6VariantMethods.DateDiff6("d", glcPeriodoPontoDe, glcPeriodoPontoAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
        ' A 31-day period becomes 30 when InAjusteMes30Dias is -1. A February period becomes 30
        ' days, whether it has 28 or 29, when InAjusteFev30Dias is -1.
        If glcUltimoDiaMes = 31 And MatrizInstalacaoEscala(i).InAjusteMes30Dias = -1 Then
            glcUltimoDiaMes = 30
        ElseIf Month(CDate(glcPeriodoPontoDe)) = 2 And MatrizInstalacaoEscala(i).InAjusteFev30Dias = -1 Then
            glcUltimoDiaMes = 30
        End If

        ' Hours are divided by the real day count when InHorario is 1 or hours are adjusted to the
        ' journey. Otherwise the divisor is always a commercial 30-day month.
        If MatrizInstalacaoEscala(i).InHorario = 1 Or MatrizInstalacaoEscala(i).InAjusteHorasJornada = -1 Then
            glcHrsUnicoDiaEscala = glcHrsMesDiaEscala / glcUltimoDiaMes
            glcHrsUnicoNotEscala = glcHrsMesNotEscala / glcUltimoDiaMes
            glcHrsUnicoDiaExced = glcHrsMesDiaExced / glcUltimoDiaMes
            glcHrsUnicoNotExced = glcHrsMesNotExced / glcUltimoDiaMes
        Else
            glcHrsUnicoDiaEscala = glcHrsMesDiaEscala / 30
            glcHrsUnicoNotEscala = glcHrsMesNotEscala / 30
            glcHrsUnicoDiaExced = glcHrsMesDiaExced / 30
            glcHrsUnicoNotExced = glcHrsMesNotExced / 30
        End If
        ' The daily value gets 0.00009 added and is cut to 4 decimals, then the monthly total is
        ' rebuilt as daily × days cut to 2 decimals. For example, 220/30 is 7.333333; adding
        ' 0.00009 gives 7.3334, and 7.3334 × 30 = 220.002 gives 220.00. Zero hours skip the block
        ' and keep the monthly value.
        If glcHrsUnicoDiaEscala > 0 Then
            glcHrsUnicoDiaEscala = TruncaDecimal(glcHrsUnicoDiaEscala + 0.00009, 4)
            glcHrsMesDiaEscala = TruncaDecimal(glcHrsUnicoDiaEscala * glcUltimoDiaMes, 2)
        End If
        ' The night-hours pair is adjusted the same way. For example, 35/31 is 1.129032; adding
        ' 0.00009 gives 1.1291, and 1.1291 × 31 = 35.0021 gives 35.00.
        If glcHrsUnicoNotEscala > 0 Then
            glcHrsUnicoNotEscala = TruncaDecimal(glcHrsUnicoNotEscala + 0.00009, 4)
            glcHrsMesNotEscala = TruncaDecimal(glcHrsUnicoNotEscala * glcUltimoDiaMes, 2)
        End If

        ' The daytime excess-hours pair is adjusted the same way, and only when the daily value is
        ' positive.
        If glcHrsUnicoDiaExced > 0 Then
            glcHrsUnicoDiaExced = TruncaDecimal(glcHrsUnicoDiaExced + 0.00009, 4)
            glcHrsMesDiaExced = TruncaDecimal(glcHrsUnicoDiaExced * glcUltimoDiaMes, 2)
        End If

        ' The night excess-hours pair is adjusted the same way. A negative or zero value leaves
        ' the monthly total as loaded from the matrix.
        If glcHrsUnicoNotExced > 0 Then
            glcHrsUnicoNotExced = TruncaDecimal(glcHrsUnicoNotExced + 0.00009, 4)
            glcHrsMesNotExced = TruncaDecimal(glcHrsUnicoNotExced * glcUltimoDiaMes, 2)
        End If
    End Sub
End Module
