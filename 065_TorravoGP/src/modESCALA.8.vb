' Builds a per-day calendar history for a work schedule and works out the schedule's monthly hour
' figure. Both read a schedule content string that holds one 33-character block per cycle day.
' Calendario_A1_HrsDiaEscala takes the schedule settings from MatrizInstalacaoEscala, deletes the
' period's rows, sends one INSERT per day into HistoricoCalendarioDia in batched SQL, then marks
' holiday dates found in Feriado. It uses work variables it does not declare itself (LocSqlEscala
' and most loc... names) and the global glbSnapShot recordset. funEscalaHorasMes reads the Escala
' template row on its own and returns the average non-rest-day diurnal hours scaled to 30 days.
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Module modESCALA

    ''' <summary>
    ''' Callers pass the period as PDataDe..PDataAte. Row dates are PDataDe plus (day index - 1),
    ''' compared against Day(PDataAte), so the period is treated as starting on day 1 of a month.
    ''' </summary>
    Public Sub Calendario_A1_HrsDiaEscala(ByVal PcdFilial As Short, ByVal PcdEscala As Short, ByVal PDataDe As String, ByVal PDataAte As String, ByVal PnrSequenciaIndicador As Short)
        '-------------------------------------------------------------------------------------------------------------
        '==> O objetivo desta rotina é gerar o Histórico do Calendário conforme horas definidas na Escala a nível dia
        ' Conforme a regra "Horas Dia" definido na Escala
        ' Versão Inicial: Julho/1998
        '-------------------------------------------------------------------------------------------------------------

        Dim locInRegraFaltasDias As Short
        Dim locNrDiaEscala As Short

        Dim locINi As Integer

        ' A zero cycle length ends the routine here. This also keeps the Mod by locNrDiasCiclo
        ' further down from dividing by zero.
        If MatrizInstalacaoEscala(PcdEscala).NrDiasCiclo = 0 Then Exit Sub

        ' A transaction is opened only when no caller has claimed one. Otherwise this routine
        ' works inside the caller's transaction and leaves the commit to it.
        If glbRotinaBeginTrans = "" Then
            glbRotinaBeginTrans = "Calendario_A1_HrsDiaEscala"
            supBeginTrans()
        End If

        locPeriodoHrsDe = VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0)
        locPeriodoHrsAte = VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0)

        ' This DELETE is not run on its own. The INSERTs below are appended to the same string, so
        ' the old rows for this schedule, filial and indicator are cleared in the first batch
        ' sent.
        LocSqlEscala = "DELETE from HistoricoCalendarioDia "
        LocSqlEscala = LocSqlEscala & " Where (cdMatricula = 0 and sqContrato =" & PcdEscala & ")"
        LocSqlEscala = LocSqlEscala & " and (tpCalendario =" & PcdFilial & ")"
        LocSqlEscala = LocSqlEscala & " and (nrSequenciaIndicador =" & PnrSequenciaIndicador & ")"
        LocSqlEscala = LocSqlEscala & " and (dtAfastAusen Between '" & locPeriodoHrsDe & "' and '" & locPeriodoHrsAte & "')"


        With MatrizInstalacaoEscala(PcdEscala)
            locNrDiasCiclo = .NrDiasCiclo
            locInHorario = .InHorario
            locInAjusteMes30Dias = .InAjusteMes30Dias
            locInAjusteFev30Dias = .InAjusteFev30Dias
            locInAjusteHorasJornada = .InAjusteHorasJornada
            locInJornadaMensal = .InJornadaMensal
            locDsConteudoEscala = .DsConteudoEscala
            locinContaDiasNaoTrabalhados = .inContaDiasNaoTrabalhados
            locInMesAntFalta = .InMesAntFalta
            locNrDiaInicioFalta = .NrDiaInicioFalta
            locInRegraFaltasDias = .InRegraFaltasDias
        End With

        ' Counts the days in the period inclusively. For 03/01 to 03/31 the difference is 30, plus
        ' 1 gives 31.
        locUltimoDiaMes = VB6VariantMethods.DateDiff6("d", PDataDe, PDataAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

        ' The 30-day adjustments replace the real length. A 31-day month becomes 30, and any
        ' February becomes 30 even when it has 28 days.
        If locUltimoDiaMes = 31 And MatrizInstalacaoEscala(PcdEscala).InAjusteMes30Dias = -1 Then
            locUltimoDiaMes = 30
        ElseIf Month(CDate(PDataDe)) = 2 And MatrizInstalacaoEscala(PcdEscala).InAjusteFev30Dias = -1 Then
            locUltimoDiaMes = 30
        End If

        ' Monthly hours are spread over the actual (or adjusted) day count when InHorario is 1 or
        ' the journey adjustment is on. Otherwise they are always divided by 30.
        If MatrizInstalacaoEscala(PcdEscala).InHorario = 1 Or MatrizInstalacaoEscala(PcdEscala).InAjusteHorasJornada = -1 Then
            locHrsUnicoDiaEscala = MatrizInstalacaoEscala(PcdEscala).HrsMesDiaEscala / locUltimoDiaMes
            locHrsUnicoNotEscala = MatrizInstalacaoEscala(PcdEscala).HrsMesNotEscala / locUltimoDiaMes
            locHrsUnicoDiaExced = MatrizInstalacaoEscala(PcdEscala).HrsMesDiaExced / locUltimoDiaMes
            locHrsUnicoNotExced = MatrizInstalacaoEscala(PcdEscala).HrsMesNotExced / locUltimoDiaMes
        Else
            locHrsUnicoDiaEscala = MatrizInstalacaoEscala(PcdEscala).HrsMesDiaEscala / 30
            locHrsUnicoNotEscala = MatrizInstalacaoEscala(PcdEscala).HrsMesNotEscala / 30
            locHrsUnicoDiaExced = MatrizInstalacaoEscala(PcdEscala).HrsMesDiaExced / 30
            locHrsUnicoNotExced = MatrizInstalacaoEscala(PcdEscala).HrsMesNotExced / 30
        End If


        If locHrsUnicoDiaEscala > 0 Then
            ' Adding 0.00009 before cutting to four decimals lifts a repeating quotient such as
            ' 220/30 = 7.33333 to 7.3334. The month total is then rebuilt from that day value:
            ' 7.3334 * 30 = 220.002, kept as 220.00.
            locHrsUnicoDiaEscala = TruncaDecimal(locHrsUnicoDiaEscala + 0.00009, 4)
            locHrsMesDiaEscala = TruncaDecimal(locHrsUnicoDiaEscala * locUltimoDiaMes, 2)
        End If

        If locHrsUnicoNotEscala > 0 Then
            locHrsUnicoNotEscala = TruncaDecimal(locHrsUnicoNotEscala + 0.00009, 4)
            locHrsMesNotEscala = TruncaDecimal(locHrsMesNotEscala * locUltimoDiaMes, 2)
        End If


        If locHrsUnicoDiaExced > 0 Then
            locHrsUnicoDiaExced = TruncaDecimal(locHrsUnicoDiaExced + 0.00009, 4)
            locHrsMesDiaExced = TruncaDecimal(locHrsMesDiaExced * locUltimoDiaMes, 2)
        End If

        If locHrsUnicoNotExced > 0 Then
            locHrsUnicoNotExced = TruncaDecimal(locHrsUnicoNotExced + 0.00009, 4)
            locHrsMesNotExced = TruncaDecimal(locHrsMesNotExced * locUltimoDiaMes, 2)
        End If

        locNrSeqDiaAjuste = 0
        ' Sets z to the larger of the end day and the adjusted day count. For February with the
        ' 30-day adjustment, z = 30 while Day(PDataAte) = 28. For a 31-day month cut to 30, z =
        ' 31, so every real day still gets a row.
        If locUltimoDiaMes < Day(CDate(PDataAte)) Then
            z = Day(CDate(PDataAte))
        Else
            z = locUltimoDiaMes
        End If
        For locINi = 1 To z
            ' Extra iterations beyond the real end day become adjustment rows. They are all dated
            ' PDataAte, with nrSequenciaDiaAjuste counting 1, 2, ... In the February example, days
            ' 29 and 30 give two such rows on the 28th.
            If locINi > Day(CDate(PDataAte)) Then
                locNrSeqDiaAjuste = locNrSeqDiaAjuste + 1
                locDtAfastAusen = PDataAte
            Else
                locDtAfastAusen = VB6VariantMethods.DateAdd6("d", locINi - 1, PDataDe)
            End If

            LocSqlEscala = LocSqlEscala & " INSERT INTO HistoricoCalendarioDia ("
            LocSqlEscala = LocSqlEscala & "cdMatricula, "
            LocSqlEscala = LocSqlEscala & "sqContrato, "
            LocSqlEscala = LocSqlEscala & "dtAfastAusen, "
            LocSqlEscala = LocSqlEscala & "nrSequenciaDiaAjuste, "
            LocSqlEscala = LocSqlEscala & "tpCalendario, "
            LocSqlEscala = LocSqlEscala & "nrSequenciaIndicador, "
            LocSqlEscala = LocSqlEscala & "cdAfastAusen, "
            LocSqlEscala = LocSqlEscala & "tpDia, "
            LocSqlEscala = LocSqlEscala & "inFeriado, "
            LocSqlEscala = LocSqlEscala & "inPerdeFeriado, "
            LocSqlEscala = LocSqlEscala & "inPerdeRepouso, "
            LocSqlEscala = LocSqlEscala & "nrDiaInicioFalta, "
            LocSqlEscala = LocSqlEscala & "inMesAntFalta, "
            LocSqlEscala = LocSqlEscala & "qtUnicoHorasDia, "
            LocSqlEscala = LocSqlEscala & "qtUnicoHorasExced, "
            LocSqlEscala = LocSqlEscala & "qtUnicoHorasNot, "
            LocSqlEscala = LocSqlEscala & "qtUnicoHorasNotExced, "
            LocSqlEscala = LocSqlEscala & "qtRealHorasDia, "
            LocSqlEscala = LocSqlEscala & "qtRealHorasExced, "
            LocSqlEscala = LocSqlEscala & "qtRealHorasNot, "
            LocSqlEscala = LocSqlEscala & "qtRealHorasNotExced)"
            LocSqlEscala = LocSqlEscala & " VALUES ("
            ' The values below follow the column list above in order. cdMatricula 0 marks a
            ' schedule-level row, and the schedule code goes into sqContrato.
            LocSqlEscala = LocSqlEscala & 0
            LocSqlEscala = LocSqlEscala & ", " & PcdEscala
            LocSqlEscala = LocSqlEscala & ", '" & VB6Methods.Format6(locDtAfastAusen, "mm/dd/yyyy", 0, 0) & "'"
            LocSqlEscala = LocSqlEscala & ", " & locNrSeqDiaAjuste
            LocSqlEscala = LocSqlEscala & ", " & PcdFilial
            LocSqlEscala = LocSqlEscala & ", " & PnrSequenciaIndicador
            ' locInJornadaMensal fills the cdAfastAusen column.
            LocSqlEscala = LocSqlEscala & ", " & locInJornadaMensal

            ' The cycle day comes from the date serial of (year, month, loop index) mod the cycle
            ' length, plus 1. DateSerial rolls past the month end, so adjustment rows continue the
            ' cycle into the next month. Example: with a 7-day cycle and serial 45000, 45000 mod 7
            ' = 4, which gives cycle day 5.
            locNrDiaEscala = (CInt(VB6Support.DateToDouble6(DateSerial(Year(CDate(locDtAfastAusen)), Month(CDate(locDtAfastAusen)), locINi))) Mod locNrDiasCiclo) + 1
            ' Dates before the serial origin give a negative remainder. Adding the cycle length
            ' brings it back into range.
            If locNrDiaEscala < 0 Then locNrDiaEscala = locNrDiaEscala + locNrDiasCiclo
            ' The first character of the day's block is its situation code, which is stored as
            ' tpDia. For cycle day 5 this is character 5*33-32 = 133.
            LocSqlEscala = LocSqlEscala & ", '" & Mid(locDsConteudoEscala, (locNrDiaEscala * 33) - 32, 1) & "'"
            ' Every day starts as non-holiday. The Feriado pass below switches matching dates to
            ' 'S'.
            LocSqlEscala = LocSqlEscala & ", 'N'"

            ' The lose-holiday and lose-rest flags always come from the first entry of
            ' MatrizInstalacaoCalendario, whatever the filial.
            LocSqlEscala = LocSqlEscala & ", '" & MatrizInstalacaoCalendario(1).inPerdeFeriado.Value & "'"
            LocSqlEscala = LocSqlEscala & ", '" & MatrizInstalacaoCalendario(1).inPerdeRepouso.Value & "'"
            LocSqlEscala = LocSqlEscala & ", " & locNrDiaInicioFalta
            LocSqlEscala = LocSqlEscala & ", " & locInMesAntFalta
            ' The four per-day shares are written in the column order Dia, DiaExced, Not,
            ' NotExced.
            LocSqlEscala = LocSqlEscala & ", " & supConverteNumeroFormatoAmericano(locHrsUnicoDiaEscala)
            LocSqlEscala = LocSqlEscala & ", " & supConverteNumeroFormatoAmericano(locHrsUnicoDiaExced)
            LocSqlEscala = LocSqlEscala & ", " & supConverteNumeroFormatoAmericano(locHrsUnicoNotEscala)
            LocSqlEscala = LocSqlEscala & ", " & supConverteNumeroFormatoAmericano(locHrsUnicoNotExced)

            'true = -1, false = 0
            '-1 or 1 = -1 (true), 0 or 1 = 1 (true)
            If ((locInHorario = 3) Or locInRegraFaltasDias) Then
                ' Real hours are copied from the cycle day's block only when InHorario is 3 or the
                ' absence-by-day rule flag is non-zero; otherwise the four real hour columns are
                ' 0. The block holds 7-character fields at offsets -27 diurnal, -20 nocturnal, -13
                ' diurnal excess and -6 nocturnal excess. They are taken here in the order of the
                ' column list.
                LocSqlEscala = LocSqlEscala & ", " & supConverteNumeroFormatoAmericano(Mid(locDsConteudoEscala, (locNrDiaEscala * 33) - 27, 7))
                LocSqlEscala = LocSqlEscala & ", " & supConverteNumeroFormatoAmericano(Mid(locDsConteudoEscala, (locNrDiaEscala * 33) - 13, 7))
                LocSqlEscala = LocSqlEscala & ", " & supConverteNumeroFormatoAmericano(Mid(locDsConteudoEscala, (locNrDiaEscala * 33) - 20, 7))
                LocSqlEscala = LocSqlEscala & ", " & supConverteNumeroFormatoAmericano(Mid(locDsConteudoEscala, (locNrDiaEscala * 33) - 6, 7))
            Else
                LocSqlEscala = LocSqlEscala & ", 0"
                LocSqlEscala = LocSqlEscala & ", 0"
                LocSqlEscala = LocSqlEscala & ", 0"
                LocSqlEscala = LocSqlEscala & ", 0"
            End If

            LocSqlEscala = LocSqlEscala & ") ;"

            ' Once the accumulated SQL passes 3000 characters it is sent as one batch and the
            ' buffer restarts. This keeps each call bounded however long the period is.
            If VB6Methods.Len6(LocSqlEscala) > 3000 Then
                If Not supCreateRecordset(LocSqlEscala, 512, _
                        glbDataBaseEmpresa, glbDataBaseEmpresaODBC, _
                        TipoRecordset.tpEntrada, glbPlataforma) Then
                End If
                LocSqlEscala = ""
            End If
        Next locINi

        ' Sends whatever is left. For a short period, the DELETE and all the INSERTs go out
        ' together in this single call.
        If VB6Methods.Len6(LocSqlEscala) > 0 Then
            If Not supCreateRecordset(LocSqlEscala, 512, _
                    glbDataBaseEmpresa, glbDataBaseEmpresaODBC, _
                    TipoRecordset.tpEntrada, glbPlataforma) Then
            End If
        End If

        locPeriodoHrsDe = VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0)
        locPeriodoHrsAte = VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0)
        'Selecionando Feriados em Geral
        LocSqlEscala = "Select * From Feriado"
        ' Selects the holidays of this filial and indicator that fall inside the period.
        LocSqlEscala = LocSqlEscala & " Where (cdFilial = " & PcdFilial & ")"
        LocSqlEscala = LocSqlEscala & " and (nrSequenciaIndicador = " & PnrSequenciaIndicador & ")"
        LocSqlEscala = LocSqlEscala & " and (dtFeriado Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"

        ' If the holiday query fails, the routine leaves here. This skips both the holiday marking
        ' and the commit at the end.
        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa,
                    glbDataBaseEmpresaODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma) Then
            Exit Sub
        End If

        ' Each holiday marks only the base row for its date (nrSequenciaDiaAjuste = 0). Adjustment
        ' rows that repeat the last date keep 'N'.
        While Not glbSnapShot.EOF
            LocSqlEscala = "UPDATE HistoricoCalendarioDia SET"
            LocSqlEscala = LocSqlEscala & " inFeriado = 'S'"
            LocSqlEscala = LocSqlEscala & " Where (cdMatricula = 0 and sqContrato =" & PcdEscala & ")"
            LocSqlEscala = LocSqlEscala & " and (dtAfastAusen = #" & VB6Methods.Format6(glbSnapShot("DtFeriado").Value, "mm/dd/yyyy", 0, 0) & "#)"
            LocSqlEscala = LocSqlEscala & " and (tpCalendario =" & PcdFilial & ")"
            LocSqlEscala = LocSqlEscala & " and (nrSequenciaIndicador = " & PnrSequenciaIndicador & ")"
            LocSqlEscala = LocSqlEscala & " and (nrSequenciaDiaAjuste = 0)"

            If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa,
                        glbDataBaseEmpresaODBC, TipoRecordset.tpEntrada, glbPlataforma) Then
            End If

            glbSnapShot.MoveNext()
        End While

        glbSnapShot.Close()

        ' Commits only when this routine was the one that opened the transaction at the start.
        If glbRotinaBeginTrans = "Calendario_A1_HrsDiaEscala" Then supCommitTrans()

    End Sub

    ''' <summary>
    ''' Returns 0 when the query fails, when no template row exists, when no day counts, or when the
    ''' result reaches 1000.
    ''' </summary>
    Public Function funEscalaHorasMes(ByVal parcdEscala As Short) As Short
        Dim LocSQL As String
        Dim locCDSituacao As Object = Nothing
        Dim locINi As Short
        Dim locINQtDiasTrabalhados As Short
        Dim LocNRHorasDiurnas As Decimal
        Dim LocNRHorasNoturnas As Decimal
        Dim LocNRHorasDiurnasExcede As Decimal
        Dim LocNRHorasNoturnasExcede As Decimal
        Dim RS As DAORecordset
        ' Holds one entry per cycle day, parsed from the template string.
        Dim Linha As typEscala()

        ' The schedule template is the row dated 01/01/1900 for the given schedule code.
        LocSQL = "SELECT TOP 1 * FROM Escala WHERE "
        funEscalaHorasMes = 0

        If Not supCreateRecordset(LocSQL & " CdEscala = " & parcdEscala & " AND dtEscala = #01/01/1900#", 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.tpSomenteLeitura, glbPlataforma, RS) Then
            ' On failure the mouse pointer is reset before returning 0.
            VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        If Not RS.EOF Then
            locCDSituacao = RS("dsConteudo").Value
            ' ReDim gives NrDias + 1 slots. Entries are filled at index (day - 1), so the last
            ' slot stays unused.
            ReDim Preserve Linha(CInt(RS("NrDias").Value))
            For locINi = 1 To RS("NrDias").Value
                ' Mid returns an empty string past the end of the text. A content string shorter
                ' than NrDias * 33 therefore leaves the later entries at their defaults.
                If Mid(locCDSituacao, (locINi * 33) - 32, 33) <> "" Then
                    Select Case Mid(locCDSituacao, (locINi * 33) - 32, 1)
                        Case "T"
                            Linha(locINi - 1).cdSituacao = "Trabalhado"
                        Case "R"
                            Linha(locINi - 1).cdSituacao = "Repouso"
                        Case "C"
                            Linha(locINi - 1).cdSituacao = "Compensado"
                        Case "N"
                            Linha(locINi - 1).cdSituacao = "Não Trabalhado"
                        Case Else
                            Linha(locINi - 1).cdSituacao = ""
                    End Select
                    ' Besides the situation letter, each block carries a 4-character schedule code
                    ' and four 7-character hour fields formatted to four decimals.
                    Linha(locINi - 1).cdHorario = VB6Methods.Format6(Mid(locCDSituacao, (locINi * 33) - 31, 4), "0", 0, 0) 'CD_HORARIO  
                    Linha(locINi - 1).nrHorasDiurnas = VB6Methods.Format6(Mid(locCDSituacao, (locINi * 33) - 27, 7), "0.0000", 0, 0) ' NR_HORAS_DIURNAS
                    Linha(locINi - 1).nrHorasNoturnas = VB6Methods.Format6(Mid(locCDSituacao, (locINi * 33) - 20, 7), "0.0000", 0, 0) ' NR_HORAS_NOTURNAS
                    Linha(locINi - 1).nrHorasDiurnasExcede = VB6Methods.Format6(Mid(locCDSituacao, (locINi * 33) - 13, 7), "0.0000", 0, 0) ' NR_HORAS_DIURNAS_EXCEDE
                    Linha(locINi - 1).nrhorasNoturnasExcede = VB6Methods.Format6(Mid(locCDSituacao, (locINi * 33) - 6, 7), "0.0000", 0, 0) ' NR_HORAS_NOTURNAS_EXCEDE
                End If
            Next locINi

            LocNRHorasDiurnas = 0
            locINQtDiasTrabalhados = 0
            For locINi = 0 To (RS("NrDias").Value - 1)
                ' Every day that is not "Repouso" is summed and counted when its diurnal field is
                ' non-blank. This includes worked, compensated, non-worked and unknown codes.
                If Linha(locINi).cdSituacao <> "Repouso" Then
                    If Trim(Linha(locINi).nrHorasDiurnas) <> "" Then
                        LocNRHorasDiurnas = LocNRHorasDiurnas + Linha(locINi).nrHorasDiurnas
                        LocNRHorasNoturnas = LocNRHorasNoturnas + Linha(locINi).nrHorasNoturnas
                        LocNRHorasDiurnasExcede = LocNRHorasDiurnasExcede + Linha(locINi).nrHorasDiurnasExcede
                        LocNRHorasNoturnasExcede = LocNRHorasNoturnasExcede + Linha(locINi).nrhorasNoturnasExcede
                        locINQtDiasTrabalhados = locINQtDiasTrabalhados + 1
                    End If
                End If
            Next locINi

            ' With no diurnal hours the divisor is forced to 30, so the result is 0 / 30 * 30 = 0
            ' instead of dividing by zero days.
            If LocNRHorasDiurnas = 0 Then
                locINQtDiasTrabalhados = 30
                LocNRHorasDiurnas = 0
            End If

            If locINQtDiasTrabalhados Then
                ' Averages diurnal hours per counted day and scales the average to a 30-day month.
                ' Example: 5 counted days of 8 hours gives 40 / 5 * 30 = 240.00. Values of 1000 or
                ' more return 0 rather than being stored.
                If CDbl(VB6Methods.Format6((LocNRHorasDiurnas / locINQtDiasTrabalhados * 30), "###0.00", 0, 0)) >= 1000.0 Then
                    funEscalaHorasMes = 0
                Else
                    ' The two-decimal text, for example "240.00", is converted to the Short return
                    ' value.
                    funEscalaHorasMes = VB6Methods.Format6((LocNRHorasDiurnas / locINQtDiasTrabalhados * 30), "###0.00", 0, 0)
                End If
            End If
        End If
        ' Reached whether or not a template row was found, so the recordset opened above is always
        ' closed.
        RS.Close()
    End Function

End Module
