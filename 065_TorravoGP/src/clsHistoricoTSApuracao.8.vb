' Counts, for one contract and one time band, the days of absence, leave and event rows that
' decide whether an acquisition period is lost or suspended. A single query unions four sources,
' keeps only rows whose motive is an item of a group of the band, and sorts them by group and
' start date. The main loop walks those rows group by group: it appends each absence or leave span
' to the shared glfPeriodoAquisicaoFaltaAfast list, adds up a day count, maps that count through
' the group's day table into a typGrupo slot, and passes each finished group to
' subTotalizaFaltasAfastastamentos. A final pass over the slots returns the first "Perde" group's
' days, the summed "Suspende" days and an end date. The glcdtainicio_separado, glcdtafim_separado
' and related globals are left set from the last rows read.
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clsHistoricoTSApuracao
    ''' <summary>
    ''' Results go back through the ByRef parameters: PnrDiasFaltaAfastPeriodo,
    ''' PnrDiasFaltaAfastSuspende and pdtFimUltimoEve. PdtFimPeriodo is the counting limit; it comes
    ''' back holding that same limit even when the limit was moved forward internally. p_Filial,
    ''' p_EscalaTrabalho and p_nrSequenciaIndicador are only passed on to BuscaDiasFaltaAfast.
    ''' </summary>
    Private Sub zzzBuscaFaltaAfastFaixaTempoGRUPO(ByVal pcdMatricula As Object, _
                                             ByVal pSqContrato As Object, _
                                             ByVal PcdFaixaTempo As Object, _
                                             ByVal PdtInicioPeriodo As Object, _
                                             ByRef PdtFimPeriodo As Object, _
                                             ByRef PnrDiasFaltaAfastPeriodo As Integer, _
                                             ByRef PnrDiasFaltaAfastSuspende As Integer, _
                                             ByRef pdtFimUltimoEve As String, _
                                             ByVal p_Filial As Short, _
                                             ByVal p_EscalaTrabalho As Short, _
                                             ByVal p_nrSequenciaIndicador As String)


        ' Main recordset over the unioned rows. The loop moves it forward and back for lookahead
        ' and group totals, and reads AbsolutePosition and RecordCount.
        Dim dao As VBLibrary.DAORecordset
        ' Day table of the current group (GrupoFaltaAfastItemDia). It is queried again for every
        ' row that reaches a band lookup.
        Dim daoGR As VBLibrary.DAORecordset

        ' Hours from type 7 rows whose inSituacao is "H". They are turned into days further down
        ' and are not reset when the group changes.
        Dim nrHoras As Double
        ' Running day count of the current group, reset when a new group opens. Because it is a
        ' Short, weighted sums with a fractional nr_Peso_Dia are rounded to whole numbers when
        ' assigned.
        Dim nrDias As Short
        Dim cdGrupoAtu As Short
        ' Days returned by BuscaDiasFaltaAfast for the span being processed.
        Dim I As Integer
        Dim J As Short
        ' Hours divided by glcHrsUnicoDiaEscala, plus 0.5 when inFormaArredFaltaMedia is 1.
        Dim sngFraction As Double

        'TS013487 - Não tratou a posição inicial do adiantamento
        Dim dtInicio_ultAfastamento As String = ""

        Dim strSQLFaixas As String
        ' Start and end of the second part of a leave interval that encloses a whole assignment
        ' period. Both stay empty when no such split happens.
        Dim varWARdtIniFalAfa_Separado As String
        Dim varWARdtFimFalAfa_Separado As String

        ' Effective start of the current span: the row's start, raised to PdtInicioPeriodo when
        ' earlier, and possibly moved past an assignment period.
        Dim varWARSoftExpert As String
        ' Effective end of the current span after open ends are filled in and the span is clipped.
        Dim varWARdtfim_separado As String
        Dim varWARshk As Short

        ' Assignment periods seen so far. Each is appended as "@" followed by the start and end
        ' texts, and read back as two 10-character dates. It is shared by all groups and never
        ' cleared.
        Dim strDadosCedencia As String = ""
        Dim vsInstrucao() As String

        ' The day after the current row's end. It is compared with the next row's start to detect
        ' spans that follow on without a gap.
        Dim varWARdtInicio_ProxFaixa As String

        ' Working copy of the caller's limit. Rows starting after it are skipped. It moves forward
        ' when a row starts exactly one day after a counted span ends, so a continuous chain is
        ' counted past the original limit.
        Dim vdtMaxFim As String = PdtFimPeriodo ' TS023613

        'TS012379 - Configurar inicio do periodo de separação
        glbDtaInicio_AfastamentoSeparado = ""
        glcdtainicio_separado = ""
        glcdtafim_separado = ""

        ' The query window runs up to this far-future value, so every span from PdtInicioPeriodo
        ' on is fetched. The caller's limit is applied row by row through vdtMaxFim instead.
        PdtFimPeriodo = "31/12/2999"

        ' Type '7' rows come from MovimentoFrequencia entries that have a cdAusencia and are not
        ' in situation 'S'. They are the only rows that carry the four hour columns; the other
        ' sources fill those columns with zeros and a fixed situation.
        strSQLFaixas = " SELECT G.cdGrupo, M.*, FTS.inPerdePeriodo, FTS.inSuspendePeriodo, GI.tpItem, GI.cdItem, GI.nr_Peso_Dia" & _
                       "   FROM FaixaTempoGrupoFXA as FTS, GrupoFaltaAfast as G, GrupoFaltaAfastItem as GI," & _
                       " (SELECT dtInicio,  dtFim, '7' AS TipoCalendario, ausencia.cdAusencia AS cdMotivo, nrHorasDiurnas," & _
                       "        nrHorasNoturnas, nrHorasExcedeDiurnas, nrHorasExcedeNoturnas, inSituacao,  1 AS sqIntervalo" & _
                       "      From MovimentoFrequencia, Ausencia"

        'TS013690
        strSQLFaixas = strSQLFaixas & " WHERE(MovimentoFrequencia.CdMatricula = " & pcdMatricula & _
                                      "       AND MovimentoFrequencia.SqContrato = " & pSqContrato & ")" & _
                                      "      AND ((MovimentoFrequencia.DtInicio BETWEEN '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "' AND '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')" & _
                                      "           OR (MovimentoFrequencia.DtFim BETWEEN '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "' AND '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')" & _
                                      "           OR (MovimentoFrequencia.DtFim IS NULL AND MovimentoFrequencia.DtInicio <= '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')" & _
                                      "           OR (MovimentoFrequencia.DtFim > '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "' AND MovimentoFrequencia.DtInicio <= '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "'))" & _
                                      "      AND MovimentoFrequencia.cdAusencia > 0" & _
                                      "      AND Ausencia.cdAusencia = MovimentoFrequencia.cdAusencia" & _
                                      "      AND MovimentoFrequencia.inSituacao <> 'S'" & _
                                      " Union All" & _
                                      " SELECT dtInicio, dtFim, '8' AS TipoCalendario, CdAfastamento AS cdMotivo, 0, 0, 0, 0, 'X', 1 AS sqIntervalo" & _
                                      " From HistoricoCedencia"

        ' Type '8' rows are HistoricoCedencia spans whose cdAfastamento has an interval row with
        ' inMovimentoCedencia = -1. Like the other span sources, they match when they start or end
        ' inside the window, are open-ended and start by its end, or run past its end.
        strSQLFaixas = strSQLFaixas & " WHERE(HistoricoCedencia.CdMatricula = " & pcdMatricula & _
                                      "       AND HistoricoCedencia.SqContrato = " & pSqContrato & ")" & _
                                      "      AND ((HistoricoCedencia.dtInicio BETWEEN '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "' AND '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')" & _
                                      "           OR (HistoricoCedencia.dtFim BETWEEN '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "' AND '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')" & _
                                      "           OR (HistoricoCedencia.dtFim IS NULL AND HistoricoCedencia.dtInicio <= '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')" & _
                                      "           OR (HistoricoCedencia.dtFim > '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "' AND HistoricoCedencia.dtInicio <= '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "'))" & _
                                      "      AND HistoricoCedencia.cdAfastamento IN (SELECT MotivoAfastamento.cdAfastamento" & _
                                      "                                  FROM MotivoAfastamento," & _
                                      "                                   MotivoAfastamentoIntervalo" & _
                                      "                             WHERE MotivoAfastamentoIntervalo.cdAfastamento = MotivoAfastamento.cdAfastamento AND inMovimentoCedencia = -1)" & _
                                      " Union All" & _
                                      " SELECT HistoricoAfastamentoIntervalo.dtInicioIntervalo AS dtInicio, dtFimIntervalo AS dtFim, '6' AS TipoCalendario, HistoricoAfastamentoIntervalo.CdAfastamento AS cdMotivo, 0, 0, 0, 0, 'X', HistoricoAfastamentoIntervalo.sqIntervalo" & _
                                      " FROM HistoricoAfastamentoIntervalo,"
        ' Type '6' rows are leave intervals that keep their own sqIntervalo. Type '10' rows are
        ' single events with a null end, matched to GRUPO_EVENTO by event, occurrence and level,
        ' and their date must fall inside the window.
        strSQLFaixas = strSQLFaixas & "      MotivoAfastamentoIntervalo" & _
                                      " WHERE(HistoricoAfastamentoIntervalo.CdMatricula = " & pcdMatricula & _
                                      "       AND HistoricoAfastamentoIntervalo.SqContrato = " & pSqContrato & ")" & _
                                      "      AND ((HistoricoAfastamentoIntervalo.dtInicioIntervalo BETWEEN '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "' AND '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')" & _
                                      "           OR (HistoricoAfastamentoIntervalo.dtFimIntervalo BETWEEN '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "' AND '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')" & _
                                      "           OR (HistoricoAfastamentoIntervalo.dtFimIntervalo IS NULL AND HistoricoAfastamentoIntervalo.dtInicioIntervalo <= '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "')" & _
                                      "           OR (HistoricoAfastamentoIntervalo.dtFimIntervalo > '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "' AND HistoricoAfastamentoIntervalo.dtInicioIntervalo <= '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "'))" & _
                                      "      AND MotivoAfastamentoIntervalo.cdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento" & _
                                      "      AND MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo" & _
                                      " Union All" & _
                                      " SELECT dtEventoOcorrencia AS dtInicio, null AS dtFim, '10' AS TipoCalendario, GRUPO_EVENTO.PKID AS cdMotivo, 0, 0, 0, 0, 'E', 0" & _
                                      "   FROM GRUPO_EVENTO, EventoFuncional" & _
                                      "  WHERE (EventoFuncional.cdMatricula = " & pcdMatricula & " AND EventoFuncional.sqContrato = " & pSqContrato & ")" & _
                                      "    AND EventoFuncional.dtEventoOcorrencia BETWEEN '" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "' AND '" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "'" & _
                                      "    AND GRUPO_EVENTO.cd_Evento = EventoFuncional.cdEvento" & _
                                      "    AND GRUPO_EVENTO.cd_Ocorrencia = EventoFuncional.cdOcorrencia" & _
                                      "    AND GRUPO_EVENTO.cd_Nivel = EventoFuncional.cdNivel) as M"

        ' Joins each row to the band's groups and items: tpItem 1 matches type 7, tpItem 2 matches
        ' types 6 and 8, tpItem 3 matches type 10, and type 6 also needs the same sqIntervalo. A
        ' row appears once per group it matches. The loop's group-break logic depends on this sort
        ' by group and then start.
        strSQLFaixas = strSQLFaixas & "  Where FTS.cdFaixa = " & PcdFaixaTempo & _
                                      "    AND FTS.cdGrupo = G.cdGrupo" & _
                                      "    AND GI.CdGrupo = G.CdGrupo" & _
                                      "    AND ((GI.sqIntervalo = M.sqIntervalo AND M.TipoCalendario = 6) OR M.TipoCalendario <> 6)" & _
                                      "    AND ((GI.cdItem = M.cdMotivo AND GI.tpItem = 1 AND M.TipoCalendario = 7) OR" & _
                                      "         (GI.cdItem = M.cdMotivo AND GI.tpItem = 2 AND M.TipoCalendario in (6,8)) OR" & _
                                      "         (GI.cdItem = M.cdMotivo AND GI.tpItem = 3 AND M.TipoCalendario = 10))" & _
                                      "  ORDER BY G.CdGrupo, M.DtInicio"


        ' If the query fails, the method returns at once. The counts stay as the caller passed
        ' them, and PdtFimPeriodo keeps the far-future value set above.
        If Not supConsultaSQL(strSQLFaixas, 512, glbDatabaseEmpresaODBC, dao) Then
            Exit Sub
        Else
            'TS013582 - Se não existe falta, retornar a variavel PdtFimPeriodo com o valor inicial
            'TS023613 - Retornar WAR com a data maxima passada pela rotina principal
            PdtFimPeriodo = vdtMaxFim
        End If

        ' Slot 0 is never filled. A slot is appended when each new group starts, so slot k belongs
        ' to the k-th group met.
        Dim typGrupo(0) As typGrupos


        ' 0 means no current group. The ProxLinha block also sets it to 0 to force a group total
        ' at the end of the data or at the date limit.
        cdGrupoAtu = 0
        Do Until dao.EOF
            ' A row starting after vdtMaxFim is skipped without opening a group, adding days or
            ' triggering a group total.
            If Format6(dao("dtInicio").Value, "yyyy/mm/dd", 0, 0) > Format6(vdtMaxFim, "yyyy/mm/dd", 0, 0) Then
                dao.MoveNext()
                Continue Do
            End If
            ' The first row of each group opens a new slot and clears the day count and the
            ' separation globals. dtInicio_ultAfastamento keeps that first row's start for the
            ' rest of the group.
            If dao("cdGrupo").Value <> cdGrupoAtu Then
                ReDim Preserve typGrupo(UBound6(typGrupo, 1) + 1)
                nrDias = 0
                glbDtaInicio_AfastamentoSeparado = ""
                glcdtainicio_separado = ""
                glcdtafim_separado = ""
                dtInicio_ultAfastamento = dao("dtInicio").Value
            End If
            cdGrupoAtu = dao("cdGrupo").Value
            ' dataInicio and dataFim serve only the lei173_2020 check. The end is capped at the
            ' last day of the month of glcDataCalculo, which also replaces a null end.
            Dim dataInicio As Date = CDate(dao("dtInicio").Value)
            Dim dataFim As Date
            If IsDate(dao("dtFim").Value) Then
                If dao("dtFim").Value > DateExtension.UltimoDiaDoMes(glcDataCalculo) Then
                    dataFim = DateExtension.UltimoDiaDoMes(glcDataCalculo)
                Else
                    dataFim = dao("dtFim").Value
                End If
            Else
                dataFim = DateExtension.UltimoDiaDoMes(glcDataCalculo)
            End If
            ' For groups with inSuspendePeriodo, when lei173_2020 is set and the span coincides
            ' with the law's period, the row is skipped if PeriodoDentroDaVigenciaDaLei is true.
            ' Otherwise DiasAExcluir is subtracted from nrDias before the span's own days are
            ' added.
            If dao("inSuspendePeriodo").Value And Not IsNothing(lei173_2020) Then
                If lei173_2020.CoincideComPeriodoDaLei(dataInicio, dataFim) Then
                    If lei173_2020.PeriodoDentroDaVigenciaDaLei(dataInicio, dataFim) Then
                        dao.MoveNext()
                        Continue Do
                    Else
                        nrDias -= lei173_2020.DiasAExcluir(dataInicio, dataFim)
                    End If
                End If
            End If
            ' Dispatch on the source type given by the query: 7 for MovimentoFrequencia, 6 and 8
            ' for leave intervals and assignment periods, 10 for events.
            Select Case dao("TipoCalendario").Value

                Case 7
                    ' The start is taken from the row, but never earlier than PdtInicioPeriodo.
                    varWARSoftExpert = dao("dtInicio").Value
                    If Format6(dao("dtInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                        varWARSoftExpert = PdtInicioPeriodo
                    End If

                    ' An open end falls back to the caller's limit, which PdtFimPeriodo holds
                    ' again at this point.
                    If IsDate6(dao("dtFim").Value) Then
                        varWARdtfim_separado = dao("dtFim").Value
                    Else
                        varWARdtfim_separado = PdtFimPeriodo
                    End If
                    ' An end in a later month than glcDataCalculo is pulled back to one month
                    ' after glcDataCalculo minus one day. When the calculation date is the 1st,
                    ' that is the last day of its month.
                    If Format6(varWARdtfim_separado, "yyyymm", 0, 0) > Format6(glcDataCalculo, "yyyymm", 0, 0) Then
                        varWARdtfim_separado = DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))
                    End If

                    ' Every type 7 row that gets this far appends one record, whether or not it
                    ' adds days.
                    ReDim Preserve glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1) + 1)
                    With glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1))
                        .dtInicioPeriodo = PdtInicioPeriodo
                        .cdFaixa = PcdFaixaTempo
                        .CdMotivo = dao("CdMotivo").Value
                        .dtInicio = varWARSoftExpert
                        .dtFim = varWARdtfim_separado
                        .dtRef = glbDtRef
                        'Configurado dsSituacao
                        .dsSituacao = If(dao![INSITUACAO].Value = "H", "FH", "F")
                        .inPerdePeriodoGrupo = dao![inPerdePeriodo].Value
                        .inSuspendePeriodoGrupo = dao![inSuspendePeriodo].Value
                        ' Item key text. For example, group 4, item type 1, item 12 and interval 1
                        ' give "4@1@12@1@".
                        .dsFaixaTempoGrupoItem = dao![cdGrupo].Value & "@" & dao![tpItem].Value & "@" & dao![cdItem].Value & "@" & dao![sqIntervalo].Value & "@"

                        .nrHoras = dao![nrHorasDiurnas].Value + dao![nrHorasNoturnas].Value + dao![nrHorasExcedeDiurnas].Value + dao![nrHorasExcedeNoturnas].Value
                        ' Inclusive calendar days, so a span that starts and ends on the same day
                        ' gives 1.
                        .NrDias = DateDiff6("d", varWARSoftExpert, varWARdtfim_separado, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        ' When inFormaArredFaltaMedia is above 0, rows in situation "H" add their
                        ' hours to nrHoras instead of days. Otherwise every row adds the days
                        ' returned by BuscaDiasFaltaAfast.
                        If snfMovimentoFaixaTempo![inFormaArredFaltaMedia].Value > 0 Then ' Faltas / Média
                            If dao![INSITUACAO].Value <> "H" Then
                                I = BuscaDiasFaltaAfast(varWARSoftExpert, varWARdtfim_separado, p_Filial, p_EscalaTrabalho, dao("TipoCalendario").Value, p_nrSequenciaIndicador)
                                ' A positive nr_Peso_Dia weights the days. For example, 3 days
                                ' with weight 0.5 add 1.5, which the Short stores as 2 under
                                ' round-half-to-even.
                                If TrataNulo(dao!nr_Peso_Dia.Value, "V") > 0 Then
                                    nrDias = nrDias + (I * dao!nr_Peso_Dia.Value)
                                Else
                                    nrDias = nrDias + I
                                End If
                            Else
                                nrHoras = nrHoras + (dao![nrHorasDiurnas].Value + dao![nrHorasNoturnas].Value + dao![nrHorasExcedeDiurnas].Value + dao![nrHorasExcedeNoturnas].Value)
                            End If
                        Else
                            I = BuscaDiasFaltaAfast(varWARSoftExpert, varWARdtfim_separado, p_Filial, p_EscalaTrabalho, dao("TipoCalendario").Value, p_nrSequenciaIndicador)
                            If TrataNulo(dao!nr_Peso_Dia.Value, "V") > 0 Then
                                nrDias = nrDias + (I * dao!nr_Peso_Dia.Value)
                            Else
                                nrDias = nrDias + I
                            End If
                        End If

                    End With ''ts010049

                    ' These globals track the last absence span. glcdtainicio_separado changes
                    ' only when no end is stored yet, or when the stored end is later than this
                    ' span's end.
                    glbDtaInicio_FaltaSeparado = varWARSoftExpert
                    If IsDate6(glcdtafim_separado) Then
                        If CDate6(glcdtafim_separado) > CDate6(varWARdtfim_separado) Then
                            glcdtainicio_separado = varWARSoftExpert
                        End If
                    Else
                        glcdtainicio_separado = varWARSoftExpert
                    End If
                    ' The raw dtFim is stored here, even when it is null or later than the clipped
                    ' end.
                    glcdtafim_separado = dao![dtFim].Value

                    ' Only a positive running count fills the group's slot and goes through the
                    ' band lookup.
                    If nrDias > 0 Then
                        With typGrupo(UBound6(typGrupo, 1))
                            .cdGrupo = dao("cdGrupo").Value
                            .nrDias = nrDias
                            ' When both flags are set, "Suspende" wins because it is assigned
                            ' last.
                            If dao("inPerdePeriodo").Value Then .inTipo = "Perde"
                            If dao("inSuspendePeriodo").Value Then .inTipo = "Suspende"
                            ' dtIniFalAfa holds the start of the group's first row, not of this
                            ' span.
                            .dtIniFalAfa = dtInicio_ultAfastamento

                            strSQLFaixas = "SELECT * from GrupoFaltaAfastItemDia "
                            strSQLFaixas = strSQLFaixas & " Where GrupoFaltaAfastItemDia.cdGrupo = " & dao("cdGrupo").Value
                            strSQLFaixas = strSQLFaixas & " Order by GrupoFaltaAfastItemDia.nrSequencia "
                            If Not supConsultaSQL(strSQLFaixas, 512, glbDatabaseEmpresaODBC, daoGR) Then
                                Exit Sub
                            Else
                                'iniciar com o menor valor
                                Do Until daoGR.EOF
                                    ' Bands are read in nrSequencia order. A band with both limits
                                    ' at 9999 or more keeps the real count. Otherwise the first
                                    ' band whose NrDiasAte reaches nrDias replaces the count with
                                    ' NrDiasTabela, unless that is exactly 9999. For example,
                                    ' bands (5, 0) and (10, 3) with nrDias 7 skip the first band
                                    ' and store 3.
                                    If daoGR("NrDiasAte").Value >= 9999 AndAlso daoGR("NrDiasTabela").Value >= 9999 Then
                                        typGrupo(UBound6(typGrupo, 1)).nrDias = nrDias
                                        ' The chosen band is also written onto the last appended
                                        ' record as "group@sequence@up-to@table@".
                                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItemDia = dao("cdGrupo").Value & "@" & daoGR("nrSequencia").Value & "@" & daoGR("NrDiasAte").Value & "@" & daoGR("NrDiasTabela").Value & "@"
                                        Exit Do
                                    ElseIf nrDias <= daoGR("NrDiasAte").Value Then
                                        If daoGR("NrDiasTabela").Value <> 9999 Then
                                            typGrupo(UBound6(typGrupo, 1)).nrDias = daoGR("NrDiasTabela").Value
                                        End If
                                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItemDia = dao("cdGrupo").Value & "@" & daoGR("nrSequencia").Value & "@" & daoGR("NrDiasAte").Value & "@" & daoGR("NrDiasTabela").Value & "@"
                                        ' Going to ProxLinha here skips the lookahead, the "Perde"
                                        ' exit and the hours conversion for this row.
                                        GoTo ProxLinha
                                    End If
                                    daoGR.MoveNext()
                                Loop
                                daoGR.Close()
                            End If
                            ' If another row follows and starts exactly one day after this row's
                            ' end, the spans count as continuous. vdtMaxFim is pushed to that
                            ' start when later, and control goes to ProxLinha so the next row is
                            ' read even past the original limit. The cursor is moved back in both
                            ' branches, so ProxLinha steps from the current row.
                            If Not dao.EOF Then
                                If dao.AbsolutePosition + 1 < dao.RecordCount Then
                                    varWARdtInicio_ProxFaixa = Format6(DateAdd6("D", 1, dao("dtFim").Value), "dd/mm/YYYY", 0, 0)
                                    dao.MoveNext()
                                    If Format6(dao("dtInicio").Value, "dd/mm/YYYY", 0, 0) = varWARdtInicio_ProxFaixa Then
                                        If Format6(dao("dtInicio").Value, "yyyy/mm/dd", 0, 0) > Format6(vdtMaxFim, "yyyy/mm/dd", 0, 0) Then
                                            vdtMaxFim = dao("dtInicio").Value
                                        End If
                                        dao.MovePrevious()
                                        GoTo ProxLinha
                                    End If
                                    dao.MovePrevious()
                                End If
                            End If
                            ' A "Perde" group whose count matched no band and whose span has no
                            ' continuous successor ends the whole row loop. Later groups are not
                            ' read, and this group gets no subTotalizaFaltasAfastastamentos call.
                            If dao("inPerdePeriodo").Value Then
                                Exit Do
                            End If
                        End With
                    End If
                    ' Hours from "H" rows become days only after the slot was filled. They
                    ' therefore reach this group's total and later rows' counts, but not the band
                    ' lookup just done.
                    If nrHoras > 0 Then
                        ' With InContarDiasFaltaMedia set, the ratio is split only when it is
                        ' above 1: TruncaDecimal(ratio, 0) is added as days, and the rest goes
                        ' back into nrHoras as hours. For example, 20 hours with 8 per day gives a
                        ' ratio of 2.5, or 3.0 with mode 1. A ratio of 1 or less leaves nrHoras to
                        ' build up over later rows.
                        If snfMovimentoFaixaTempo![InContarDiasFaltaMedia].Value Then
                            ' Calendario_A0_HrsEscala is called with the employee's scale before
                            ' glcHrsUnicoDiaEscala is used as the divisor.
                            Call Calendario_A0_HrsEscala(sncFuncionario![cdEscalaTrabalho].Value)
                            If snfMovimentoFaixaTempo![inFormaArredFaltaMedia].Value = 1 Then
                                sngFraction = ((nrHoras / glcHrsUnicoDiaEscala) + 0.5)
                            Else
                                sngFraction = nrHoras / glcHrsUnicoDiaEscala
                            End If
                            If sngFraction > 1 Then
                                nrHoras = TruncaDecimal(sngFraction, 15) - TruncaDecimal(sngFraction, 0)
                                nrHoras = nrHoras * glcHrsUnicoDiaEscala
                                If TrataNulo(dao!nr_Peso_Dia.Value, "V") > 0 Then
                                    nrDias = nrDias + (TruncaDecimal(sngFraction, 0) * dao!nr_Peso_Dia.Value)
                                Else
                                    nrDias = nrDias + TruncaDecimal(sngFraction, 0)
                                End If
                            End If
                        Else ' Faltas / Horas
                            ' Here all hours become whole days at once, weighted by nr_Peso_Dia,
                            ' and nrHoras is left holding that day count.
                            Call Calendario_A0_HrsEscala(sncFuncionario![cdEscalaTrabalho].Value)
                            If snfMovimentoFaixaTempo![inFormaArredFaltaMedia].Value = 1 Then
                                nrHoras = TruncaDecimal((nrHoras / glcHrsUnicoDiaEscala) + 0.5, 0)
                            Else
                                nrHoras = TruncaDecimal((nrHoras / glcHrsUnicoDiaEscala), 0)
                            End If
                            If TrataNulo(dao!nr_Peso_Dia.Value, "V") > 0 Then
                                nrHoras = nrHoras * dao!nr_Peso_Dia.Value
                            End If
                            nrDias = nrDias + nrHoras
                        End If
                    End If

                Case 6, 8 ' Calendário Intervalo / Cedência de Funcionário
                    ' Each assignment period is recorded so that later leave intervals can be cut
                    ' around it. A start text already found anywhere in the string is not added
                    ' again.
                    If dao("TipoCalendario").Value = 8 Then
                        If InStr(strDadosCedencia, dao("dtInicio").Value) = 0 Then
                            strDadosCedencia = strDadosCedencia & "@" & dao("dtInicio").Value & dao("dtFim").Value
                        End If
                    End If

                    varWARdtIniFalAfa_Separado = "" ' Limpar variáveis
                    varWARdtFimFalAfa_Separado = ""
                    ' The start is taken from the row, but never earlier than PdtInicioPeriodo.
                    varWARSoftExpert = dao("dtInicio").Value
                    If Format6(dao("dtInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                        varWARSoftExpert = PdtInicioPeriodo
                    End If
                    If IsDate6(dao("dtFim").Value) Then
                        varWARdtfim_separado = dao("dtFim").Value
                    Else
                        ' For an open end, the caller's limit is used when it is after the start;
                        ' otherwise the end is one month after the start.
                        If Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) > Format6(varWARSoftExpert, "yyyy/mm/dd", 0, 0) Then
                            varWARdtfim_separado = PdtFimPeriodo
                        Else
                            varWARdtfim_separado = DateAdd6("m", 1, varWARSoftExpert)
                        End If
                    End If

                    ' Only type 6 rows are cut. For type 8 the array keeps a single empty entry,
                    ' so the loop below does not run. Index 0 of the split holds the text before
                    ' the first "@", which is why segments start at 1.
                    ReDim vsInstrucao(0)
                    If dao("TipoCalendario").Value <> 8 Then
                        vsInstrucao = Split6(strDadosCedencia, "@", -1, CompareMethod.Binary)
                    End If
                    For varWARshk = 1 To UBound6(vsInstrucao, 1)
                        ' Only the first overlapping assignment period is applied. A span fully
                        ' inside it is dropped. A span that ends inside it ends the day before it.
                        ' A span that starts inside it starts the day after it. A span that
                        ' encloses it is split into a part before and a part after.
                        If Format6(varWARSoftExpert, "yyyy/mm/dd", 0, 0) >= Format6(Mid(vsInstrucao(varWARshk), 1, 10), "yyyy/mm/dd", 0, 0) AndAlso _
                           Format6(varWARdtfim_separado, "yyyy/mm/dd", 0, 0) <= Format6(Mid(vsInstrucao(varWARshk), 11, 10), "yyyy/mm/dd", 0, 0) Then
                            GoTo ProxLinha
                        ElseIf Format6(varWARSoftExpert, "yyyy/mm/dd", 0, 0) < Format6(Mid(vsInstrucao(varWARshk), 1, 10), "yyyy/mm/dd", 0, 0) AndAlso _
                           Format6(varWARdtfim_separado, "yyyy/mm/dd", 0, 0) >= Format6(Mid(vsInstrucao(varWARshk), 1, 10), "yyyy/mm/dd", 0, 0) AndAlso _
                           Format6(varWARdtfim_separado, "yyyy/mm/dd", 0, 0) <= Format6(Mid(vsInstrucao(varWARshk), 11, 10), "yyyy/mm/dd", 0, 0) Then
                            varWARdtfim_separado = DateAdd6("d", -1, Mid(vsInstrucao(varWARshk), 1, 10))
                            Exit For
                        ElseIf Format6(varWARSoftExpert, "yyyy/mm/dd", 0, 0) >= Format6(Mid(vsInstrucao(varWARshk), 1, 10), "yyyy/mm/dd", 0, 0) AndAlso Format6(varWARSoftExpert, "yyyy/mm/dd", 0, 0) <= Format6(Mid(vsInstrucao(varWARshk), 11, 10), "yyyy/mm/dd", 0, 0) AndAlso Format6(varWARdtfim_separado, "yyyy/mm/dd", 0, 0) > Format6(Mid(vsInstrucao(varWARshk), 11, 10), "yyyy/mm/dd", 0, 0) Then
                            varWARSoftExpert = DateAdd6("d", 1, Mid(vsInstrucao(varWARshk), 11, 10))
                            Exit For
                        ElseIf Format6(varWARSoftExpert, "yyyy/mm/dd", 0, 0) < Format6(Mid(vsInstrucao(varWARshk), 1, 10), "yyyy/mm/dd", 0, 0) AndAlso Format6(varWARdtfim_separado, "yyyy/mm/dd", 0, 0) > Format6(Mid(vsInstrucao(varWARshk), 11, 10), "yyyy/mm/dd", 0, 0) Then
                            varWARdtFimFalAfa_Separado = varWARdtfim_separado
                            varWARdtfim_separado = DateAdd6("d", -1, Mid(vsInstrucao(varWARshk), 1, 10))
                            varWARdtIniFalAfa_Separado = DateAdd6("d", 1, Mid(vsInstrucao(varWARshk), 11, 10))
                            Exit For
                        End If
                    Next varWARshk
                    ' After a cut, an end earlier than its start is raised to the start, so each
                    ' part covers at least one day.
                    If UBound6(vsInstrucao, 1) > 0 Then
                        If CDate6(varWARdtfim_separado) < CDate6(varWARSoftExpert) Then
                            varWARdtfim_separado = varWARSoftExpert
                        End If
                        If IsDate6(varWARdtFimFalAfa_Separado) Then
                            If CDate6(varWARdtFimFalAfa_Separado) < CDate6(varWARdtIniFalAfa_Separado) Then
                                varWARdtFimFalAfa_Separado = varWARdtIniFalAfa_Separado
                            End If
                        End If
                    End If

                    ' Each kept leave or assignment span appends one record with situation "A" and
                    ' no hours.
                    ReDim Preserve glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1) + 1)
                    With glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1))
                        .dtInicioPeriodo = PdtInicioPeriodo
                        .cdFaixa = PcdFaixaTempo
                        .CdMotivo = dao("CdMotivo").Value
                        .dtInicio = varWARSoftExpert
                        .dtFim = varWARdtfim_separado
                        .dtRef = glbDtRef
                        .dsSituacao = "A"
                        .inPerdePeriodoGrupo = dao![inPerdePeriodo].Value
                        .inSuspendePeriodoGrupo = dao![inSuspendePeriodo].Value
                        .dsFaixaTempoGrupoItem = dao![cdGrupo].Value & "@" & dao![tpItem].Value & "@" & dao![cdItem].Value & "@" & dao![sqIntervalo].Value & "@"
                        .nrHoras = 0
                        ' When the span was split, NrDias covers only the first part.
                        .NrDias = DateDiff6("d", varWARSoftExpert, varWARdtfim_separado, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    End With

                    ' Both parts are counted through BuscaDiasFaltaAfast and added without
                    ' nr_Peso_Dia.
                    I = BuscaDiasFaltaAfast(varWARSoftExpert, varWARdtfim_separado, p_Filial, p_EscalaTrabalho, dao("TipoCalendario").Value, p_nrSequenciaIndicador)
                    If IsDate6(varWARdtIniFalAfa_Separado) Then
                        I = I + BuscaDiasFaltaAfast(varWARdtIniFalAfa_Separado, varWARdtFimFalAfa_Separado, p_Filial, p_EscalaTrabalho, dao("TipoCalendario").Value, p_nrSequenciaIndicador)
                    End If
                    nrDias = nrDias + I

                    If IsDate6(glcdtafim_separado) Then
                        If CDate6(glcdtafim_separado) > CDate6(varWARdtfim_separado) Then
                            glcdtafim_separado = varWARdtfim_separado
                            glcdtainicio_separado = varWARSoftExpert
                        End If
                    Else
                        glcdtafim_separado = varWARdtfim_separado
                        glcdtainicio_separado = varWARSoftExpert
                    End If
                    ' Whatever was set just above, these globals end up holding this row's
                    ' unclipped start and its end, or the caller's limit when the end is open.
                    glbDtaInicio_AfastamentoSeparado = dao("dtInicio").Value
                    glcdtainicio_separado = dao("dtInicio").Value

                    If IsDate6(dao("dtFim").Value) Then
                        glcdtafim_separado = dao("dtFim").Value
                    Else
                        glcdtafim_separado = PdtFimPeriodo
                    End If

                    ' A count of zero or less, which is possible after DiasAExcluir, skips slot
                    ' filling, the band lookup, the lookahead and the "Perde" exit.
                    If nrDias <= 0 Then GoTo ProxLinha
                    typGrupo(UBound6(typGrupo, 1)).cdGrupo = dao("cdGrupo").Value
                    typGrupo(UBound6(typGrupo, 1)).nrDias = nrDias

                    If dao("inPerdePeriodo").Value Then typGrupo(UBound6(typGrupo, 1)).inTipo = "Perde"
                    If dao("inSuspendePeriodo").Value Then typGrupo(UBound6(typGrupo, 1)).inTipo = "Suspende"
                    ' dtFimUltFalAfa is the row's own end, or the caller's limit when the end is
                    ' open, even when the span was clipped.
                    If IsDate6(dao("dtFim").Value) Then
                        typGrupo(UBound6(typGrupo, 1)).dtFimUltFalAfa = dao("dtFim").Value
                    Else
                        typGrupo(UBound6(typGrupo, 1)).dtFimUltFalAfa = PdtFimPeriodo
                    End If
                    typGrupo(UBound6(typGrupo, 1)).dtIniFalAfa = dtInicio_ultAfastamento

                    strSQLFaixas = "SELECT * from GrupoFaltaAfastItemDia "
                    strSQLFaixas = strSQLFaixas & " Where GrupoFaltaAfastItemDia.cdGrupo = " & dao("cdGrupo").Value
                    strSQLFaixas = strSQLFaixas & " Order by GrupoFaltaAfastItemDia.nrSequencia "
                    If Not supConsultaSQL(strSQLFaixas, 512, glbDatabaseEmpresaODBC, daoGR) Then
                        Exit Sub
                    Else
                        Do Until daoGR.EOF
                            ' Same band walk as for type 7, except that a matching band's
                            ' NrDiasTabela is always stored, 9999 included.
                            If daoGR("NrDiasAte").Value >= 9999 AndAlso daoGR("NrDiasTabela").Value >= 9999 Then
                                typGrupo(UBound6(typGrupo, 1)).nrDias = nrDias
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItemDia = dao("cdGrupo").Value & "@" & daoGR("nrSequencia").Value & "@" & daoGR("NrDiasAte").Value & "@" & daoGR("NrDiasTabela").Value & "@"
                                Exit Do
                            ElseIf nrDias <= daoGR("NrDiasAte").Value Then
                                typGrupo(UBound6(typGrupo, 1)).nrDias = daoGR("NrDiasTabela").Value
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItemDia = dao("cdGrupo").Value & "@" & daoGR("nrSequencia").Value & "@" & daoGR("NrDiasAte").Value & "@" & daoGR("NrDiasTabela").Value & "@"
                                GoTo ProxLinha
                            End If
                            daoGR.MoveNext()
                        Loop
                        daoGR.Close()
                    End If

                    ' Same continuity check as for type 7. The day after the end is computed only
                    ' when this row has an end.
                    If Not dao.EOF Then 'ts08203
                        If dao.AbsolutePosition + 1 < dao.RecordCount Then
                            If Not IsNull6(dao("dtFim").Value) Then
                                varWARdtInicio_ProxFaixa = Format6(DateAdd6("D", 1, dao("dtFim").Value), "dd/mm/YYYY", 0, 0)
                            End If
                            dao.MoveNext()
                            If Format6(dao("dtInicio").Value, "dd/mm/YYYY", 0, 0) = varWARdtInicio_ProxFaixa Then
                                If Format6(dao("dtInicio").Value, "yyyy/mm/dd", 0, 0) > Format6(vdtMaxFim, "yyyy/mm/dd", 0, 0) Then
                                    vdtMaxFim = dao("dtInicio").Value
                                End If
                                dao.MovePrevious()
                                GoTo ProxLinha
                            End If
                            dao.MovePrevious()
                        End If
                    End If

                    ' As for type 7, an unmatched "Perde" group without a continuous successor
                    ' ends the row loop before it is totalled.
                    If dao("inPerdePeriodo").Value Then
                        Exit Do
                    End If

                Case 10 'Eventos
                    ' Each event row adds one day and nothing else: no record, no slot update and
                    ' no band lookup.
                    nrDias = nrDias + 1
            End Select
' Advance, then decide whether the current group is finished. At the end of the data the cursor
' goes back to the last row. When the next row starts after vdtMaxFim, the cursor steps back one
' row. Both cases set cdGrupoAtu to 0 to force a total.
ProxLinha:
            dao.MoveNext()
            If dao.EOF Then
                dao.MoveFirst()
                dao.MoveLast(0)
                cdGrupoAtu = 0
            ElseIf Format6(dao("dtInicio").Value, "yyyy/mm/dd", 0, 0) > Format6(vdtMaxFim, "yyyy/mm/dd", 0, 0) Then
                dao.MovePrevious()
                cdGrupoAtu = 0
            End If
            ' On a normal group change, the cursor steps back to the finished group's last row. On
            ' a forced total, cdGrupoAtu takes the current row's group. Either way, the total uses
            ' that row's flags and end. MoveNext then lands on the next group's first row, on the
            ' late row that the top of the loop skips, or past the end, which stops the loop.
            If dao("cdGrupo").Value <> cdGrupoAtu Then
                If cdGrupoAtu Then
                    dao.MovePrevious()
                Else
                    cdGrupoAtu = dao("cdGrupo").Value
                End If
                'TS013756

                Dim vsDataFim As String 'IS00841
                ' A null end is passed on as an empty string.
                If IsNull(dao("dtFim").Value) Then 'IS00841
                    vsDataFim = "" 'IS00841
                Else 'IS00841
                    vsDataFim = dao("dtFim").Value 'IS00841
                End If 'IS00841

                ' subTotalizaFaltasAfastastamentos receives the slots together with the group's
                ' final nrDias. nrDias itself is reset only when the next group opens.
                Call subTotalizaFaltasAfastastamentos(typGrupo, dao("cdGrupo").Value, nrDias, dao("inPerdePeriodo").Value, dao("inSuspendePeriodo").Value, vsDataFim, dtInicio_ultAfastamento)

                dao.MoveNext()
            End If
        Loop
        dao.Close()

        Dim I1 As Integer = 0
        Dim I2 As Integer = 0
        Dim varWARdtFim_FaixaNaoPerde As String = ""
        Dim varWARdtInicio_FaixaNaoPerde As String = ""
        ' Slots are scanned in group order. "Suspende" slots add their days to I2 and widen the
        ' earliest start and the latest end. The scan stops at the first "Perde" slot with days,
        ' whose count and end are taken. Slots with any other inTipo are ignored. For example,
        ' Suspende 4, Suspende 2, Perde 10 gives I1 = 10 and I2 = 6.
        For J = 1 To UBound6(typGrupo, 1)
            If typGrupo(J).inTipo = "Perde" Then
                If typGrupo(J).nrDias > 0 Then
                    I1 = typGrupo(J).nrDias
                    varWARdtFim_FaixaNaoPerde = typGrupo(J).dtFimUltFalAfa
                    Exit For
                End If
            ElseIf typGrupo(J).inTipo = "Suspende" Then
                If varWARdtInicio_FaixaNaoPerde = "" Then
                    varWARdtInicio_FaixaNaoPerde = typGrupo(J).dtIniFalAfa
                Else
                    If Format6(typGrupo(J).dtIniFalAfa, "yyyymmdd", 0, 0) < Format6(varWARdtInicio_FaixaNaoPerde, "yyyymmdd", 0, 0) Then
                        varWARdtInicio_FaixaNaoPerde = typGrupo(J).dtIniFalAfa
                    End If
                End If
                If varWARdtFim_FaixaNaoPerde = "" Then
                    varWARdtFim_FaixaNaoPerde = typGrupo(J).dtFimUltFalAfa
                Else
                    If Format6(typGrupo(J).dtFimUltFalAfa, "yyyymmdd", 0, 0) > Format6(varWARdtFim_FaixaNaoPerde, "yyyymmdd", 0, 0) Then
                        varWARdtFim_FaixaNaoPerde = typGrupo(J).dtFimUltFalAfa
                    End If
                End If
                I2 = I2 + typGrupo(J).nrDias
            End If
        Next J
        PnrDiasFaltaAfastPeriodo = I1
        PnrDiasFaltaAfastSuspende = I2
        ' pdtFimUltimoEve receives the "Perde" slot's end when one was found, otherwise the latest
        ' "Suspende" end, otherwise an empty string.
        pdtFimUltimoEve = varWARdtFim_FaixaNaoPerde
    End Sub
End Class
