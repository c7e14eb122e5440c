' Builds the successive acquisition periods of one time band for one employee contract. Each
' period is written as a row of HistoricoFaixaTempo, plus its absence and leave detail rows in
' HistoricoFaixaTempoFaltaAfast. Each outer pass takes the next start from the previous pass's end
' or closing date, lays out one cycle from the band settings in snfMovimentoFaixaTempo inside the
' worked span glfArrayPeriodoTrab(glfIndex), and calls zzzBuscaFaltaAfastFaixaTempoGRUPO to count
' lost and suspending days. Those counts set suspension, extension, closing, situation and days
' worked; reversal records, prescription and payment rules then adjust them. Class fields carry
' state between passes, so the passes must run in order.
Imports GP.Extensoes
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.Dominio
Imports GARMETIX.GP.Utils.Tempo

Partial Public Class clsHistoricoTSApuracao
    ''' <summary>
    ''' Takes no arguments and returns nothing. It reads the band record, the employee record, the
    ''' worked-span array and glfIndex from the class. It leaves the start, end, closing,
    ''' carried-day and period-counter fields set for whatever runs next. glfIndex is moved to the
    ''' array's upper bound only when generation stops because a start passes the calculation month,
    ''' dtFimApuracao or dtFimMovto; otherwise it is left unchanged.
    ''' </summary>
    Private Sub zzzGeraCicloPeriodosGrupo()
        Dim snfHistoricoFaixaTempo As DAORecordset
        ' Number of extension days applied in the current inner pass. It is subtracted from the
        ' days worked and, at the top of each repeated inner pass, added to lingCont, so lingCont
        ' totals the extensions of earlier passes.
        Dim iteracao As Double
        Dim lingCont As Integer
        ' True after a search found suspending days, so the next inner search scans only the
        ' window past the previous one. It is cleared after each period row is written.
        Dim flgSuspenso As Boolean
        ' Set when a period is closed by an extension. The next outer pass then starts the day
        ' after the closing date instead of the day after the end date, and the insert writes the
        ' extension as the closing column. It is cleared once the next start is chosen.
        Dim flgPulouPeriodo As Boolean
        Dim strTipoCiclo As String
        Dim StrDataInicioPeriodo As String
        Dim strDataCorrente As String
        Dim strAux As String
        Dim strAux2 As String
        Dim strSQL As String
        ' Set only when a cap (span end, dtFimApuracao or dtFimMovto) fixes the closing. It is
        ' never cleared inside the loop, so once set it also holds for the following periods.
        Dim strDataFimPeriodoAnt As String
        ' End of the last search window. It is pushed forward by the suspending days found, and
        ' becomes the period end when no suspension date is set and the period date may change.
        Dim glfdtFimPeriodoGrupoAnterior As String
        Dim strDtInicioSeparado As String
        Dim dtFimExtencaoANT As String
        Dim dtInicioSuspensaoANT As String
        ' Sums the suspending days of the inner passes before the current one; when non-zero it
        ' replaces the final count after the inner loop.
        Dim dblValBusca As Double
        Dim vlglcCdFilial As Short
        Dim vlData_Escala_Instalacao As String
        Dim strDataParametro As String

        'Tratamento da faixa de tempo e deduzir dias de falta em Longa permanencia
        strDataFimPeriodoAnt = ""
        strAux = ""
        glfdtFimPeriodoGrupoAnterior = ""
        strDtInicioSeparado = ""
        ' Cleared here and only read in this method. When read, together with
        ' inNaoAlterarDataPeriodo = -1 it forces situation "P" on a period that has no suspension
        ' date.
        Me.glfPossuiPeriodoSuspenso = False

        'Define tipo do ciclo da faixa de tempo
        If snfMovimentoFaixaTempo("inCriterioCiclo").Value = "M" Then
            ' strTipoCiclo is the interval code handed to DateAdd6: criterion "M" counts cycles in
            ' months, "A" in years, and any other value in days. Example: criterion "A" with
            ' nrCiclosAquisicao = 5 and a start of 01/02/2010 gives an end of 31/01/2015.
            strTipoCiclo = "m"
        ElseIf snfMovimentoFaixaTempo("inCriterioCiclo").Value = "A" Then
            strTipoCiclo = "yyyy"
        Else
            strTipoCiclo = "d"
        End If

        ' The returned value holds two parts joined by "@". The text after it picks the branch
        ' code passed to the absence search: 0 when that text is "0", otherwise the employee's
        ' branch. The text before it is kept in vlData_Escala_Instalacao. The split expects an "@"
        ' to be present.
        vlData_Escala_Instalacao = BuscaInstalacaoFeriado(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, sncFuncionario("cdFilial").Value)

        If Mid(vlData_Escala_Instalacao, InStr(vlData_Escala_Instalacao, "@") + 1) = "0" Then
            vlglcCdFilial = 0
        Else
            vlglcCdFilial = sncFuncionario("cdFilial").Value
        End If
        vlData_Escala_Instalacao = Mid(vlData_Escala_Instalacao, 1, InStr(vlData_Escala_Instalacao, "@") - 1)


        'INICIO
        loccodafastamento = 0

        ' Each pass produces at most one period row. The loop ends when the return-period limit is
        ' reached, the payment query fails, the next start lies past the calculation month, the
        ' start reaches dtFimApuracao or dtFimMovto, or the period end reaches the worked span's
        ' end under the closing rules at the bottom.
        Do While True
            'Finaliza se encontrou um periodo de retorno acumulando os dias trabalhados
            glfinRetorno.Value = snfMovimentoFaixaTempo("inRetorno").Value
            ' With inRetorno "P" the band stops once glfNrPeriodoAcumulado reaches
            ' nrLimitePeriodos. That counter is raised at the bottom of the loop for periods whose
            ' payment started in an earlier month.
            If glfinRetorno.Value = "P" Then
                If glfNrPeriodoAcumulado >= snfMovimentoFaixaTempo("nrLimitePeriodos").Value Then
                    Exit Do
                End If
            End If

            'Verifica se existe alguma portaria para o periodo
            Me.glfSeqFxaTempo += 1
            strSQL = "SELECT nrPortaria, nrDiasConcedidos FROM HistoricoFaixaTempoPagto"
            strSQL = strSQL & " WHERE (cdMatricula =" & sncFuncionario("cdMatricula").Value
            strSQL = strSQL & " AND sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
            strSQL = strSQL & " AND cdFaixa =" & Me.glfcdFaixa
            strSQL = strSQL & " AND nrSequencia = " & Me.glfSeqFxaTempo
            ' Rows are sorted with the newest start first, so the ordinance number taken below is
            ' the one on the most recent row, while nrDiasConcedidos is summed over every matching
            ' row.
            strSQL = strSQL & " ORDER BY dtInicioPeriodo DESC"
            ' A failed query ends the whole generation without writing the current period.
            If Not supConsultaSQL(strSQL, 512, glbDatabaseEmpresaODBC, snfHistoricoFaixaTempo) Then Exit Do
            If snfHistoricoFaixaTempo.EOF Then
                ' With no payment row the ordinance is a single space and the granted days are 0.
                Me.glfnrPortaria.Value = " "
                Me.glfnrDiasConcedidos = 0
            Else
                Me.glfnrPortaria.Value = snfHistoricoFaixaTempo("nrPortaria").Value
                Me.glfnrDiasConcedidos = 0
                Do While Not snfHistoricoFaixaTempo.EOF
                    Me.glfnrDiasConcedidos += snfHistoricoFaixaTempo("nrDiasConcedidos").Value
                    snfHistoricoFaixaTempo.MoveNext()
                Loop
            End If
            snfHistoricoFaixaTempo.Close()

            ' A start date left by an earlier pass means this is a follow-on period. With positive
            ' carried days the new start is the day after glfdtFechamento. Otherwise a "P" period
            ' with a suspension restarts after its closing date, or after its end date when
            ' inNaoAlterarDataPeriodo is -1. An ordinary period restarts after its end, and one
            ' closed by an extension restarts after its closing. Example: end 31/12/2019,
            ' extension closing 15/01/2020 and flgPulouPeriodo set give 16/01/2020.
            If IsDate6(glfdtInicioPeriodo) Then
                If locglfnrDiasTrabAnt > 0 Then
                    glfdtInicioPeriodo = VB6VariantMethods.DateAdd6("d", 1, glfdtFechamento)
                Else
                    If IsDate6(glfdtInicioSuspensao) AndAlso Me.glfinSituacao.Value = "P" Then
                        If snfMovimentoFaixaTempo("inNaoAlterarDataPeriodo").Value <> -1 Then
                            glfdtInicioPeriodo = VB6VariantMethods.DateAdd6("d", 1, glfdtFechamento)
                        Else
                            glfdtInicioPeriodo = VB6VariantMethods.DateAdd6("d", 1, glfdtFimPeriodo)
                        End If
                    ElseIf Not flgPulouPeriodo Then
                        glfdtInicioPeriodo = VB6VariantMethods.DateAdd6("d", 1, glfdtFimPeriodo)
                    Else
                        glfdtInicioPeriodo = VB6VariantMethods.DateAdd6("d", 1, glfdtFechamento)
                    End If
                    flgPulouPeriodo = False
                End If

                ' StrDataInicioPeriodo is the later of the start and the span's dtDe, and the end
                ' is laid out from it, while glfdtInicioPeriodo keeps the computed start. Dates
                ' are compared as "yyyy/mm/dd" text, which sorts in the same order as the dates.
                If Format6(glfdtInicioPeriodo, "yyyy/mm/dd") < Format6(glfArrayPeriodoTrab(glfIndex).dtDe, "yyyy/mm/dd") Then
                    StrDataInicioPeriodo = glfArrayPeriodoTrab(glfIndex).dtDe
                Else
                    StrDataInicioPeriodo = glfdtInicioPeriodo
                End If

                ' The limit is glcDataCalculo plus one month minus one day; for 01/03/2021 that is
                ' 31/03/2021. A start beyond it ends the loop with glfIndex at the array's upper
                ' bound and nothing written for this pass.
                If Format6(glfdtInicioPeriodo, "yyyy/mm/dd") > Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd") Then
                    glfIndex = UBound6(Me.glfArrayPeriodoTrab)
                    Exit Do
                End If
            Else
                ' First pass: the period starts at the worked span's dtDe.
                glfdtInicioPeriodo = glfArrayPeriodoTrab(glfIndex).dtDe
                StrDataInicioPeriodo = glfArrayPeriodoTrab(glfIndex).dtDe
            End If

            '-------------------------------------------
            'Apaga o Detalhamento do calculo do periodo
            strSQL = "DELETE FROM HistoricoFaixaTempoFaltaAfast"
            ' Detail rows for this period start are removed before the recount, so rows that the
            ' new search no longer produces do not survive. The rows the search does produce are
            ' written again after the period row.
            strSQL = strSQL & " WHERE cdMatricula =" & sncFuncionario("cdMatricula").Value
            strSQL = strSQL & "   AND sqContrato =" & sncFuncionario("Sqcontrato").Value
            strSQL = strSQL & "   AND cdFaixa =" & Me.glfcdFaixa
            strSQL = strSQL & "   AND dtInicioPeriodo ='" & Format6(glfdtInicioPeriodo, "mm/dd/yyyy") & "'"

            supExecutaSQL(strSQL, 512, glbDatabaseEmpresaODBC)
            '-------------------------------------------

            Me.glfnrDiasTrabAnt = locglfnrDiasTrabAnt
            ' glfnrDiasTrabAnt now holds the days carried from the previous period. iteracao and
            ' lingCont restart at zero for this period's extension passes.
            iteracao = 0
            lingCont = 0
            ' glfDiasCicloFaixa is the day count from the start to the day before start plus the
            ' cycles, which is one less than the number of days in the cycle. Example: a start of
            ' 01/01/2020 with one yearly cycle runs to 31/12/2020 and gives 365. For yearly bands,
            ' more than 99 cycles are counted as 99.
            If snfMovimentoFaixaTempo("inCriterioCiclo").Value = "A" Then
                If snfMovimentoFaixaTempo("nrCiclosAquisicao").Value > 99 Then
                    Me.glfDiasCicloFaixa = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, VB6Support.DoubleToDate6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6(strTipoCiclo, 99, glfdtInicioPeriodo)) - 1), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                Else
                    Me.glfDiasCicloFaixa = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, VB6Support.DoubleToDate6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6(strTipoCiclo, snfMovimentoFaixaTempo("nrCiclosAquisicao").Value, glfdtInicioPeriodo)) - 1), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                End If
            Else
                Me.glfDiasCicloFaixa = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, VB6Support.DoubleToDate6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6(strTipoCiclo, snfMovimentoFaixaTempo("nrCiclosAquisicao").Value, glfdtInicioPeriodo)) - 1), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            End If

            ' Carried days shorten the period to the rest of the previous cycle: the end is the
            ' start plus |glfDiasCicloFaixaAnt - glfnrDiasTrabAnt| days. Example: a previous cycle
            ' value of 365 and 100 carried days put the end 265 days after the start. Without
            ' carried days the end is the start plus the cycles minus one day, so 01/03/2020 with
            ' 12 monthly cycles ends 28/02/2021.
            If Me.glfnrDiasTrabAnt > 0 Then
                glbParametro = Me.glfDiasCicloFaixaAnt - Me.glfnrDiasTrabAnt
                If glbParametro < 0 Then glbParametro = glbParametro * -1
                glfdtFimPeriodo = VB6VariantMethods.DateAdd6("d", Val(glbParametro), StrDataInicioPeriodo)
            Else
                glfdtFimPeriodo = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6(strTipoCiclo, snfMovimentoFaixaTempo("nrCiclosAquisicao").Value, StrDataInicioPeriodo))
            End If

            ' Periods starting after the admission date always take the full cycle and drop the
            ' carried days. The carry-over therefore only shortens periods that start on or before
            ' admission.
            If Format6(glfdtInicioPeriodo, "yyyymmdd") > Format6(sncFuncionario("dtAdmissao").Value, "yyyymmdd") Then
                glfdtFimPeriodo = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6(strTipoCiclo, snfMovimentoFaixaTempo("nrCiclosAquisicao").Value, StrDataInicioPeriodo))
                glfnrDiasTrabAnt = 0
            End If

            ' Saved so the next pass can compute the remainder of this cycle when it carries days.
            Me.glfDiasCicloFaixaAnt = Me.glfDiasCicloFaixa

            'Verifica se o fim do periodo eh maior que o periodo afastamento
            If Format6(glfdtFimPeriodo, "yyyy/mm/dd") >= Format6(glfArrayPeriodoTrab(glfIndex).dtAte, "yyyy/mm/dd") Then
                If Format6(glfArrayPeriodoTrab(glfIndex).dtAte, "yyyy/mm/dd") <> Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd") Then
                    glfdtFimPeriodo = glfArrayPeriodoTrab(glfIndex).dtAte
                End If
            End If

            ' Negative carried days move the end earlier by that many days; for example, -10 turns
            ' 31/12/2020 into 21/12/2020.
            If Me.glfnrDiasTrabAnt < 0 Then
                glfdtFimPeriodo = VB6VariantMethods.DateAdd6("d", Me.glfnrDiasTrabAnt, glfdtFimPeriodo)
            End If

            'Soh inclui dados na faixa de tempo se periodo aquisicao for menor ou igual a data de afastamento->Maximo a data de afastamento
            If IsDate6(snfMovimentoFaixaTempo("dtFimApuracao").Value) Then
                ' Starting on or after dtFimApuracao (or, in the next block, dtFimMovto) ends
                ' generation. The start is blanked and glfIndex is moved to the upper bound before
                ' leaving, and no row is written for this pass.
                If Format6(glfdtInicioPeriodo, "yyyy/mm/dd") >= Format6(snfMovimentoFaixaTempo("dtFimApuracao").Value, "yyyy/mm/dd") Then
                    glfIndex = UBound6(glfArrayPeriodoTrab)
                    glfdtInicioPeriodo = ""
                    Exit Do
                End If
            End If

            'FIM da verificacao de afastamento/Inicio Fim e Movimento
            'Soh inclui dados na faixa de tempo se periodo aquisicao for menor ou igual a data de movto fim
            If IsDate6(snfMovimentoFaixaTempo("dtFimMovto").Value) Then
                If Format6(glfdtInicioPeriodo, "yyyy/mm/dd") >= Format6(snfMovimentoFaixaTempo("dtFimMovto").Value, "yyyy/mm/dd") Then
                    glfIndex = UBound6(glfArrayPeriodoTrab)
                    glfdtInicioPeriodo = ""
                    Exit Do
                End If
            End If

            ' The inner search counters start from zero. dtFimExtencaoANT, dblValBusca and
            ' dtInicioSuspensaoANT then keep their values across the inner passes.
            Me.glfnrDiasFaltaAfastPeriodo = 0
            Me.glfnrDiasFaltaAfastSuspende = 0
            dtFimExtencaoANT = ""
            dblValBusca = 0
            dtInicioSuspensaoANT = ""
            Me.glfdtInicioSuspensao = ""
            ' Runs once, unless an extension is applied whose end differs from the previous
            ' pass's; a Continue Do then repeats the loop so the added days are searched too. Each
            ' repeat adds the last extension length to lingCont, which the days-worked formulas
            ' subtract.
            Do While True
                lingCont += iteracao
                ' strDataCorrente keeps the end as it was before this pass. If the lost-day rule
                ' changes the end, the comparison further down picks the single-date form of the
                ' suspension pair.
                strDataCorrente = glfdtFimPeriodo

                ' Adds the suspending days found in the previous pass (zero on the first), so the
                ' total over the passes can replace the last count after the loop.
                dblValBusca += Me.glfnrDiasFaltaAfastSuspende
                ' Captures the suspension start set in the first pass, once. Clearing it in the
                ' lost-day branch lets a later pass capture it again.
                If dtInicioSuspensaoANT = "" Then
                    dtInicioSuspensaoANT = Me.glfdtInicioSuspensao
                End If
                ' Cleared so that the value read after the search comes only from this search.
                glfdtUltimaDataFimAfast = ""

                'Busca os dias de faltas e afastamento
                If flgSuspenso Then
                    glfdtFimPeriodo = Me.glfdtFimExtencao
                    Me.zzzBuscaFaltaAfastFaixaTempoGRUPO(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, Me.glfcdFaixa, strAux, glfdtFimPeriodoGrupoAnterior, Me.glfnrDiasFaltaAfastPeriodo, Me.glfnrDiasFaltaAfastSuspende, Me.glfdtUltimaDataFimAfast, vlglcCdFilial, sncFuncionario("cdEscalaTrabalho").Value, vlData_Escala_Instalacao)
                Else
                    Me.zzzBuscaFaltaAfastFaixaTempoGRUPO(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, Me.glfcdFaixa, glfdtInicioPeriodo, Me.glfdtFimPeriodo, Me.glfnrDiasFaltaAfastPeriodo, Me.glfnrDiasFaltaAfastSuspende, Me.glfdtUltimaDataFimAfast, vlglcCdFilial, sncFuncionario("cdEscalaTrabalho").Value, vlData_Escala_Instalacao)
                    glfdtFimPeriodoGrupoAnterior = glfdtFimPeriodo
                End If

                'Verifica se houve suspensao do contrato
                If Me.glfnrDiasFaltaAfastSuspende > 0 Then
                    ' Suspending days push the next search window past the current one. It starts
                    ' the day after the window end, or the day after the last leave end when the
                    ' search reported one, and its end moves forward by the suspending days.
                    ' Example: a window ending 31/12/2020 with 10 days gives a next window ending
                    ' 10/01/2021.
                    flgSuspenso = True
                    strDtInicioSeparado = glcdtainicio_separado
                    strAux = VB6VariantMethods.DateAdd6("d", 1, glfdtFimPeriodoGrupoAnterior) 'Inicio da suspensao
                    If glfdtUltimaDataFimAfast <> "" Then 'Existe periodo de afastamento (1.2) apos a falta e menores que o afastamento total
                        strAux = VB6VariantMethods.DateAdd6("d", 1, glfdtUltimaDataFimAfast) 'Inicio da suspensao
                    End If
                    glfdtFimPeriodoGrupoAnterior = VB6VariantMethods.DateAdd6("d", Me.glfnrDiasFaltaAfastSuspende, glfdtFimPeriodoGrupoAnterior)
                End If

                ' Lost-day rule: net lost days (lost minus nrCiclosAbonar) must reach
                ' nrDiasPerdidos and be positive. Example: 20 lost and 5 abated against a limit of
                ' 15 gives 15 >= 15, so the period is lost. When nrDiasPerdidos is positive, the
                ' end then moves to the day before the span's dtAte, but never before the start.
                If Me.glfnrDiasFaltaAfastPeriodo - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value >= snfMovimentoFaixaTempo("nrDiasPerdidos").Value AndAlso Me.glfnrDiasFaltaAfastPeriodo - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value > 0 Then
                    If Me.glfnrDiasFaltaAfastPeriodo > 0 Then
                        If Me.glfnrDiasFaltaAfastPeriodo >= snfMovimentoFaixaTempo("nrDiasPerdidos").Value AndAlso snfMovimentoFaixaTempo("nrDiasPerdidos").Value > 0 Then
                            strDataCorrente = glcdtainicio_separado
                            glfdtFimPeriodo = VB6VariantMethods.DateAdd6("D", -1, glfArrayPeriodoTrab(glfIndex).dtAte)
                            If Format6(Me.glfdtFimPeriodo, "yyyymmdd") < Format6(glfdtInicioPeriodo, "yyyymmdd") Then
                                'Correção referente ao chamado #158851 - 20/09/2016
                                glfdtFimPeriodo = glfdtInicioPeriodo
                            End If
                        End If
                    End If
                    ' strSQL is only a scratch value here, holding two dates joined by "@"
                    ' (suspension start, then closing); it is overwritten before any SQL is built.
                    ' When the end is unchanged the pair is the separate start and the end.
                    ' Otherwise both halves are strDataCorrente, which then holds the separate
                    ' start.
                    If strDataCorrente = glfdtFimPeriodo Then
                        strSQL = glcdtainicio_separado & "@" & glfdtFimPeriodo
                    Else
                        strSQL = strDataCorrente & "@" & strDataCorrente
                    End If

                    dtFimExtencaoANT = glfdtFimExtencao
                    ' With inDeduzirDiasFaltaLP = -1, the lost days are deducted from the licence
                    ' days further down instead of suspending the period. The period simply closes
                    ' at its end with no suspension or extension.
                    If snfMovimentoFaixaTempo("inDeduzirDiasFaltaLP").Value = -1 Then 'Deduzir dias na Licença
                        glfdtInicioSuspensao = ""
                        glfdtFechamento = glfdtFimPeriodo
                        glfdtFimExtencao = ""
                    Else
                        ' Otherwise the pair is split. A suspension start beyond the span's dtAte
                        ' falls back to the separate start and also sets the end to the closing
                        ' date. Else suspension and closing come from the pair,
                        ' dtInicioSuspensaoANT is cleared for recapture, and a closing that is not
                        ' a date becomes glcDataCalculo plus two months. Only the first 10
                        ' characters after "@" are taken as the closing.
                        If Format6(Mid(strSQL, 1, InStr(strSQL, "@") - 1), "yyyy/mm/dd") > Format6(glfArrayPeriodoTrab(glfIndex).dtAte, "yyyy/mm/dd") Then
                            glfdtInicioSuspensao = glcdtainicio_separado
                            glfdtFechamento = Mid(strSQL, InStr(strSQL, "@") + 1, 10)
                            glfdtFimPeriodo = glfdtFechamento
                        Else
                            glfdtInicioSuspensao = Mid(strSQL, 1, InStr(strSQL, "@") - 1)
                            glfdtFechamento = Mid(strSQL, InStr(strSQL, "@") + 1, 10)
                            dtInicioSuspensaoANT = ""
                            If Not IsDate6(glfdtFechamento) Then
                                glfdtFechamento = VB6VariantMethods.DateAdd6("m", 2, glcDataCalculo)
                            End If
                        End If
                        glfdtFimExtencao = ""
                    End If
                ElseIf Me.glfnrDiasFaltaAfastSuspende - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value >= Me.snfMovimentoFaixaTempo("nrDiasSuspensao").Value AndAlso Me.glfnrDiasFaltaAfastSuspende - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value > 0 Then
                    If (glfnrDiasFaltaAfastSuspende - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value) > snfMovimentoFaixaTempo("nrCiclosExtender").Value Then
                        'SUSPENDE TODO O PERIODO DE APUPAC.
                        glfdtInicioSuspensao = Me.glfdtFimPeriodo
                        glfdtFechamento = Me.glfdtFimPeriodo
                        glfdtFimExtencao = ""
                    Else
                        Me.glfdtInicioSuspensao = ""
                        iteracao = Me.glfnrDiasFaltaAfastSuspende - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value
                        If Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") >= Format6(Me.glfdtFechamento, "yyyy/mm/dd") Then
                            Me.glfdtFimExtencao = VB6VariantMethods.DateAdd6("d", iteracao, Me.glfdtFimPeriodo)
                        Else
                            Me.glfdtFimExtencao = VB6VariantMethods.DateAdd6("d", iteracao, Me.glfdtFechamento)
                        End If
                        Me.glfdtFechamento = Me.glfdtFimExtencao
                    End If
                Else
                    ' No rule applied: the closing equals the end, with no suspension or
                    ' extension.
                    Me.glfdtInicioSuspensao = ""
                    Me.glfdtFechamento = Me.glfdtFimPeriodo
                    Me.glfdtFimExtencao = ""
                End If

                ' Three caps follow in a fixed order, each tried only while no suspension date is
                ' set, so the first that fires wins. They are the span's dtAte (except on the last
                ' span), then dtFimApuracao, then dtFimMovto. Each sets suspension and closing at
                ' the cap and records it in strDataFimPeriodoAnt.
                If Not IsDate6(Me.glfdtInicioSuspensao) Then
                    If Me.glfIndex < UBound6(Me.glfArrayPeriodoTrab) Then
                        If Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") >= Format6(Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte, "yyyy/mm/dd") Then
                            Me.glfdtInicioSuspensao = Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte
                            Me.glfdtFechamento = Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte
                            Me.glfdtFimExtencao = ""
                            strDataFimPeriodoAnt = Me.glfdtFechamento
                        End If
                    End If
                End If

                If Not IsDate6(Me.glfdtInicioSuspensao) Then
                    If IsDate6(Me.snfMovimentoFaixaTempo("dtFimApuracao").Value) Then
                        If Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") > Format6(Me.snfMovimentoFaixaTempo("dtFimApuracao").Value, "yyyy/mm/dd") Then
                            Me.glfdtInicioSuspensao = Me.snfMovimentoFaixaTempo("dtFimApuracao").Value
                            strDataFimPeriodoAnt = Me.snfMovimentoFaixaTempo("dtFimApuracao").Value
                            Me.glfdtFechamento = Me.snfMovimentoFaixaTempo("dtFimApuracao").Value
                            Me.glfdtFimExtencao = ""
                        End If
                    End If
                End If

                If Not IsDate6(Me.glfdtInicioSuspensao) Then
                    If IsDate6(Me.snfMovimentoFaixaTempo("dtFimMovto").Value) Then
                        If Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") > Format6(Me.snfMovimentoFaixaTempo("dtFimMovto").Value, "yyyy/mm/dd") Then
                            Me.glfdtInicioSuspensao = Me.snfMovimentoFaixaTempo("dtFimMovto").Value
                            strDataFimPeriodoAnt = Me.snfMovimentoFaixaTempo("dtFimMovto").Value
                            Me.glfdtFechamento = Me.snfMovimentoFaixaTempo("dtFimMovto").Value
                            Me.glfdtFimExtencao = ""
                        End If
                    End If
                End If

                ' A negative carried count is turned positive for reuse; any other value is reset.
                ' The situation branches below set it again where days carry over.
                If Me.locglfnrDiasTrabAnt < 0 Then
                    Me.locglfnrDiasTrabAnt = Me.locglfnrDiasTrabAnt * -1
                Else
                    Me.locglfnrDiasTrabAnt = 0
                End If

                ' Days worked count inclusively from the start to the span's dtAte when the end
                ' reached it. Otherwise they run to the suspension start, minus the extension
                ' days. Example: a start of 01/01/2021 and a suspension on 10/03/2021 give 68 + 1
                ' = 69.
                If IsDate6(Me.glfdtInicioSuspensao) Then
                    If Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") >= Format6(Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte, "yyyy/mm/dd") Then
                        Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    Else
                        Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Me.glfdtInicioSuspensao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - iteracao
                    End If

                    ' Lost period: the situation becomes "P" and the suspension starts at the
                    ' later of the separate absence and separate leave start dates. When only one
                    ' is a date that one is used, and the leave date is used whenever the absence
                    ' one is not a date.
                    If Me.glfnrDiasFaltaAfastPeriodo > 0 AndAlso Me.glfnrDiasFaltaAfastPeriodo >= snfMovimentoFaixaTempo("nrDiasPerdidos").Value Then
                        Me.glfinSituacao.Value = "P"
                        If IsDate6(glbDtaInicio_FaltaSeparado) AndAlso IsDate6(glbDtaInicio_AfastamentoSeparado) Then
                            If Format6(glbDtaInicio_FaltaSeparado, "yyyy/mm/dd") > Format6(glbDtaInicio_AfastamentoSeparado, "yyyy/mm/dd") Then
                                Me.glfdtInicioSuspensao = glbDtaInicio_FaltaSeparado
                            Else
                                Me.glfdtInicioSuspensao = glbDtaInicio_AfastamentoSeparado
                            End If
                        ElseIf IsDate6(glbDtaInicio_FaltaSeparado) Then
                            Me.glfdtInicioSuspensao = glbDtaInicio_FaltaSeparado
                        Else
                            Me.glfdtInicioSuspensao = glbDtaInicio_AfastamentoSeparado
                        End If

                        ' When the period date may change and a separate end date exists, the
                        ' extension becomes the end plus the lost days, and the closing becomes
                        ' that separate end date.
                        If snfMovimentoFaixaTempo("inNaoAlterarDataPeriodo").Value <> -1 Then
                            iteracao = Me.glfnrDiasFaltaAfastPeriodo
                            If IsDate6(glcdtafim_separado) Then
                                Me.glfdtFimExtencao = VB6VariantMethods.DateAdd6("d", iteracao, Me.glfdtFimPeriodo)
                                If Me.glfinSituacao.Value = "P" Then
                                    Me.glfdtFechamento = glcdtafim_separado
                                End If
                                If Me.glfinSituacao.Value = "S" Then
                                    Me.glfdtFechamento = Me.glfdtFimExtencao
                                End If
                            End If
                        End If
                    ElseIf Me.glfnrDiasFaltaAfastPeriodo = 0 AndAlso IsDate6(strDataFimPeriodoAnt) Then
                        Me.glfinSituacao.Value = "S"
                        Me.locglfnrDiasTrabAnt = Me.glfnrDiasTrabAnt + Me.glfnrDiasTrab
                    Else
                        ' Otherwise the situation depends on the end. Past dtAte on the last span,
                        ' it is "A" with days carried when the end's month is after the
                        ' calculation month, else "C". Past dtAte on an earlier span it is "S"
                        ' with days carried. Within the span it is "C".
                        If Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") > Format6(Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte, "yyyy/mm/dd") Then
                            If Me.glfIndex = UBound6(glfArrayPeriodoTrab) Then
                                If Format6(Me.glfdtFimPeriodo, "yyyy/mm") > Format6(glcDataCalculo, "yyyy/mm") Then
                                    Me.glfinSituacao.Value = "A"
                                    Me.locglfnrDiasTrabAnt = Me.glfnrDiasTrabAnt + Me.glfnrDiasTrab
                                Else
                                    Me.glfinSituacao.Value = "C"
                                    Me.locglfnrDiasTrabAnt = 0
                                End If
                            Else
                                Me.glfinSituacao.Value = "S"
                                Me.locglfnrDiasTrabAnt = Me.glfnrDiasTrabAnt + Me.glfnrDiasTrab
                            End If
                        Else
                            Me.glfinSituacao.Value = "C"
                            Me.locglfnrDiasTrabAnt = 0
                        End If

                        ' Net suspending days then extend the period. The extension is the net
                        ' days when they are below a positive nrCiclosExtender, nrCiclosExtender
                        ' when they reach it, or, with no extender, the net days once they reach
                        ' nrDiasSuspensao. Each case pushes closing and extension from the later
                        ' of end and closing. It sets "C" if the extension month is not after the
                        ' calculation month and "S" otherwise, clears the carried days, and marks
                        ' the period as closed by extension.
                        If Me.glfnrDiasFaltaAfastSuspende - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value > 0 Then
                            If snfMovimentoFaixaTempo("nrCiclosExtender").Value > 0 Then
                                If Me.glfnrDiasFaltaAfastSuspende - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value < snfMovimentoFaixaTempo("nrCiclosExtender").Value Then
                                    iteracao = Me.glfnrDiasFaltaAfastSuspende - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value
                                    ' Example: net 10 days, end and closing 31/12/2020,
                                    ' glcDataCalculo 01/12/2020. The extension is 10/01/2021, and
                                    ' month 2021/01 is after 2020/12, so the situation is "S".
                                    If Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") >= Format6(Me.glfdtFechamento, "yyyy/mm/dd") Then
                                        Me.glfdtFimExtencao = VB6VariantMethods.DateAdd6("d", iteracao, Me.glfdtFimPeriodo)
                                    Else
                                        Me.glfdtFimExtencao = VB6VariantMethods.DateAdd6("d", iteracao, Me.glfdtFechamento)
                                    End If
                                    Me.glfdtFechamento = Me.glfdtFimExtencao
                                    If Format6(Me.glfdtFimExtencao, "yyyy/mm") <= Format6(glcDataCalculo, "yyyy/mm") Then
                                        Me.glfinSituacao.Value = "C"
                                    Else
                                        Me.glfinSituacao.Value = "S"
                                    End If
                                    Me.locglfnrDiasTrabAnt = 0
                                    flgPulouPeriodo = True
                                    ' Days worked run inclusively from the start to the closing
                                    ' date, capped at the last day of the calculation month. This
                                    ' extension and the extensions of earlier passes are then
                                    ' subtracted.
                                    If Format6(Me.glfdtFechamento, "yyyy/mm/dd") > Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd") Then
                                        Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "dd/mm/yyyy"), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - iteracao - lingCont
                                    Else
                                        Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Me.glfdtFechamento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - iteracao - lingCont
                                    End If
                                    ' A new extension end triggers another inner pass to search
                                    ' the added days. An unchanged end means this pass added no
                                    ' further extension, which stops the repeats.
                                    If dtFimExtencaoANT <> Me.glfdtFimExtencao Then Continue Do
                                ElseIf Me.glfnrDiasFaltaAfastSuspende - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value >= snfMovimentoFaixaTempo("nrCiclosExtender").Value Then
                                    iteracao = snfMovimentoFaixaTempo("nrCiclosExtender").Value
                                    If Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") >= Format6(Me.glfdtFechamento, "yyyy/mm/dd") Then
                                        Me.glfdtFimExtencao = VB6VariantMethods.DateAdd6("d", iteracao, Me.glfdtFimPeriodo)
                                    Else
                                        Me.glfdtFimExtencao = VB6VariantMethods.DateAdd6("d", iteracao, Me.glfdtFechamento)
                                    End If
                                    Me.glfdtFechamento = Me.glfdtFimExtencao
                                    If Format6(Me.glfdtFimExtencao, "yyyy/mm") <= Format6(glcDataCalculo, "yyyy/mm") Then
                                        Me.glfinSituacao.Value = "C"
                                    Else
                                        Me.glfinSituacao.Value = "S"
                                    End If
                                    Me.locglfnrDiasTrabAnt = 0
                                    flgPulouPeriodo = True
                                    If Format6(Me.glfdtFechamento, "yyyy/mm/dd") > Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd") Then
                                        Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "dd/mm/yyyy"), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - iteracao - lingCont
                                    Else
                                        Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Me.glfdtFechamento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - iteracao - lingCont
                                    End If
                                    If dtFimExtencaoANT <> Me.glfdtFimExtencao Then Continue Do
                                End If
                            ElseIf Me.glfnrDiasFaltaAfastSuspende - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value >= Me.snfMovimentoFaixaTempo("nrDiasSuspensao").Value Then
                                iteracao = Me.glfnrDiasFaltaAfastSuspende - Me.snfMovimentoFaixaTempo("nrCiclosAbonar").Value
                                If Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") >= Format6(Me.glfdtFechamento, "yyyy/mm/dd") Then
                                    Me.glfdtFimExtencao = VB6VariantMethods.DateAdd6("d", iteracao, Me.glfdtFimPeriodo)
                                Else
                                    Me.glfdtFimExtencao = VB6VariantMethods.DateAdd6("d", iteracao, Me.glfdtFechamento)
                                End If
                                Me.glfdtFechamento = Me.glfdtFimExtencao
                                If Format6(Me.glfdtFimExtencao, "yyyy/mm") <= Format6(glcDataCalculo, "yyyy/mm") Then
                                    Me.glfinSituacao.Value = "C"
                                Else
                                    Me.glfinSituacao.Value = "S"
                                End If
                                Me.locglfnrDiasTrabAnt = 0
                                flgPulouPeriodo = True
                                If Format6(Me.glfdtFechamento, "yyyy/mm/dd") > Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd") Then
                                    Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "dd/mm/yyyy"), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - iteracao
                                Else
                                    Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Me.glfdtFechamento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - iteracao - lingCont
                                End If
                                If dtFimExtencaoANT <> Me.glfdtFimExtencao Then Continue Do
                            End If
                        End If
                    End If
                Else
                    ' No suspension date: unless the period date is fixed, the end becomes the
                    ' last search window end, which suspending days may have pushed forward.
                    If snfMovimentoFaixaTempo("inNaoAlterarDataPeriodo").Value <> -1 Then
                        Me.glfdtFimPeriodo = glfdtFimPeriodoGrupoAnterior
                    End If
                    ' Days worked run inclusively from the start to the closing date, or to the
                    ' last day of the calculation month when the closing lies beyond it, minus the
                    ' extension days. After repeated passes, lingCont is subtracted instead.
                    If Format6(Me.glfdtFechamento, "yyyy/mm/dd") <= Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd") Then
                        Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Me.glfdtFechamento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - iteracao
                        If lingCont <> 0 Then
                            Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Me.glfdtFechamento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - lingCont
                        End If
                    Else
                        Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "dd/mm/yyyy"), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - iteracao
                    End If

                    'Define situacao do periodo
                    If IsDate6(Me.glfdtFechamento) Then
                        ' A closing in a later month than the calculation month, or no closing
                        ' date at all, gives "A". A closing in or before the calculation month
                        ' gives "F".
                        If Format6(Me.glfdtFechamento, "yyyy/mm") > Format6(glcDataCalculo, "yyyy/mm") Then
                            Me.glfinSituacao.Value = "A"
                        Else
                            Me.glfinSituacao.Value = "F"
                        End If
                    Else
                        Me.glfinSituacao.Value = "A"
                    End If

                    'Verifica se deve manter o fim do periodo
                    If snfMovimentoFaixaTempo("inNaoAlterarDataPeriodo").Value = -1 Then
                        ' With a fixed period date and glfPossuiPeriodoSuspenso set, the period is
                        ' forced to "P".
                        If Me.glfPossuiPeriodoSuspenso Then
                            Me.glfinSituacao.Value = "P"
                        End If
                    End If
                End If
                ' Leaves the inner loop unless a Continue Do above asked for another pass.
                Exit Do
            Loop

            'Se tem suspensao de contrato, diminui o dia correspondente ao de suspensão do período do INSS
            If snfMovimentoFaixaTempo("inDeduzirDiasFaltaLP").Value = -1 AndAlso glfnrDiasFaltaAfastPeriodo > 0 Then
                ' Deducting bands subtract the lost days from the licence days; for example, 90
                ' licence days and 15 lost days leave 75. These bands close the period as "C"
                ' unless inCriterioConcessao is "P". Other bands keep the full nrDiasLicenca.
                glfnrDiasLicenca = snfMovimentoFaixaTempo("nrDiasLicenca").Value - Me.glfnrDiasFaltaAfastPeriodo
                If snfMovimentoFaixaTempo("inCriterioConcessao").Value <> "P" Then
                    Me.glfinSituacao.Value = "C"
                End If
            Else
                glfnrDiasLicenca = snfMovimentoFaixaTempo("nrDiasLicenca").Value
            End If

            'Perdeu o Direito / Verifica se existe novo periodo de aquisicao
            If Me.glfnrDiasFaltaAfastPeriodo <> 0 OrElse Not IsDate6(strDataFimPeriodoAnt) OrElse Me.glfinSituacao.Value <> "S" Then
                ' This check runs unless the period is a capped "S" period without lost days. A
                ' final date from funDataFinal in an earlier month than the end, or than the
                ' extension, becomes the closing (and the extension), and the period turns "P".
                ' The Date parsed from "00:00:00", the default Date value, is skipped.
                Dim vcdtainicio As Date
                vcdtainicio = funDataFinal(Me.glfcdFaixa, sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value)

                If IsDate6(vcdtainicio) Then
                    If IsDate6(Me.glfdtFimPeriodo) Then
                        If vcdtainicio <> CType("00:00:00", Date) Then
                            If Format6(vcdtainicio, "yyyy/mm") < Format6(Me.glfdtFimPeriodo, "yyyy/mm") Then
                                Me.glfdtFechamento = vcdtainicio
                                Me.glfinSituacao.Value = "P"
                            End If
                            If IsDate6(Me.glfdtFimExtencao) Then
                                If Format6(vcdtainicio, "yyyy/mm") < Format6(Me.glfdtFimExtencao, "yyyy/mm") Then
                                    Me.glfdtFechamento = vcdtainicio
                                    Me.glfdtFimExtencao = vcdtainicio
                                    Me.glfinSituacao.Value = "P"
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            'Verifica se existem dias que deverao ser lancados na Longa Permanencia
            Dim lgnAno As Integer = 0
            ' The reversal records are scanned from the first one for every period; the scan stops
            ' once the period is "P". Only records overlapping start..end count. The overlap runs
            ' from the later of DT_DE and the start up to strAux2, the clipped end.
            glfHistTempoServReversao.MoveFirst()
            Dim wdatafim1 As Integer = 0
            Do While Not glfHistTempoServReversao.EOF AndAlso Me.glfinSituacao.Value <> "P"
                If Format6(glfHistTempoServReversao.FieldByName("DT_ATE").AsDate, "yyyy/mm/dd") >= Format6(Me.glfdtInicioPeriodo, "yyyy/mm/dd") AndAlso Format6(glfHistTempoServReversao.FieldByName("DT_DE").AsDate, "yyyy/mm/dd") <= Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") Then
                    'Ajusta o dia a ser descontado
                    If Format6(glfHistTempoServReversao.FieldByName("DT_DE").AsDate, "yyyy/mm/dd") < Format6(Me.glfdtInicioPeriodo, "yyyy/mm/dd") Then
                        strDataParametro = Me.glfdtInicioPeriodo
                    Else
                        strDataParametro = Me.glfHistTempoServReversao.FieldByName("DT_DE").AsDate
                    End If
                    If Format6(glfHistTempoServReversao.FieldByName("DT_ATE").AsDate, "yyyy/mm/dd") > Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") Then
                        'Se o Tempo de Servico Anterior a Admissao acaba na data de retorno do mesmo
                        '    O "fim do periodo" será "a data inicio do periodo"
                        If glfHistTempoServReversao.FieldByName("CD_TIPO_MOVIMENTO").AsInteger = 3 Or glfHistTempoServReversao.FieldByName("CD_TIPO_MOVIMENTO").AsInteger = 4 Then
                            ' Movement types 3 and 4 running past the end keep their own DT_ATE.
                            ' The exception is the type 4 case where the span ends at the period
                            ' end and that end is the day before admission. Other types are
                            ' clipped to the period end.
                            If glfArrayPeriodoTrab(Me.glfIndex).dtAte = Me.glfdtFimPeriodo AndAlso glfHistTempoServReversao.FieldByName("CD_TIPO_MOVIMENTO").AsInteger = 4 AndAlso Format6(VB6VariantMethods.DateAdd6("D", -1, sncFuncionario("dtadmissao").Value), "YYYYMMDD") = Format6(Me.glfdtFimPeriodo, "YYYYMMDD") Then
                                strAux2 = Me.glfdtFimPeriodo
                            Else
                                strAux2 = glfHistTempoServReversao.FieldByName("DT_ATE").AsDate
                            End If
                        Else
                            strAux2 = Me.glfdtFimPeriodo
                        End If
                    Else
                        strAux2 = glfHistTempoServReversao.FieldByName("DT_ATE").AsDate
                    End If

                    ' When the overlap end is not the record's DT_ATE, the overlap length is
                    ' subtracted from nrDias. The record is then marked with inSituacao -1, and a
                    ' negative nrDias is made positive. Example: nrDias 30 with a 10-day overlap
                    ' leaves 20.
                    If CType(strAux2, Date) <> glfHistTempoServReversao.FieldByName("DT_ATE").AsDate Then
                        'grava nova data fim
                        glfHistTempoServReversao.FieldByName("nrDias").AsInteger -= (VB6VariantMethods.DateDiff6("d", strDataParametro, strAux2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                    End If

                    glfHistTempoServReversao.FieldByName("inSituacao").AsInteger = -1

                    If glfHistTempoServReversao.FieldByName("nrDias").AsInteger < 0 Then
                        glfHistTempoServReversao.FieldByName("nrDias").AsInteger *= -1
                    End If

                    'Altera fim do periodo
                    Dim vlintnrDiasTrabLP As Integer = 0

                    ' Types 2 and 4 lengthen the period. In the type 4 day-before-admission case
                    ' the period turns "S" from the lei173_2020 suspension start and counts days
                    ' up to DT_DE; otherwise the overlap length is added to the lengthening. Any
                    ' other type adds the overlap to wdatafim1, which shortens the end and closing
                    ' after the scan.
                    If glfHistTempoServReversao.FieldByName("CD_TIPO_MOVIMENTO").AsInteger = 2 Or glfHistTempoServReversao.FieldByName("CD_TIPO_MOVIMENTO").AsInteger = 4 Then
                        If glfArrayPeriodoTrab(Me.glfIndex).dtAte = Me.glfdtFimPeriodo AndAlso glfHistTempoServReversao.FieldByName("CD_TIPO_MOVIMENTO").AsInteger = 4 AndAlso Format6(VB6VariantMethods.DateAdd6("D", -1, sncFuncionario("dtadmissao").Value), "YYYYMMDD") = Format6(Me.glfdtFimPeriodo, "YYYYMMDD") Then
                            Me.glfinSituacao.Value = "S"
                            Me.glfdtInicioSuspensao = lei173_2020.Dt_Inicio_Suspensao
                            flgPulouPeriodo = True
                            If Format6(glfHistTempoServReversao.FieldByName("DT_DE").AsDate, "yyyy/mm/dd") > Format6(Me.glfdtInicioPeriodo, "yyyy/mm/dd") Then
                                Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", Me.glfdtInicioPeriodo, glfHistTempoServReversao.FieldByName("DT_DE").AsDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                Me.locglfnrDiasTrabAnt = Me.glfnrDiasTrabAnt + Me.glfnrDiasTrab
                            End If
                        Else
                            vlintnrDiasTrabLP = VB6VariantMethods.DateDiff6("d", strDataParametro, strAux2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            lgnAno = lgnAno + (VB6VariantMethods.DateDiff6("d", strDataParametro, strAux2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                        End If
                    Else
                        wdatafim1 = wdatafim1 + (VB6VariantMethods.DateDiff6("d", strDataParametro, strAux2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                    End If
                    ' Closing and end move forward by the lengthening. An end beyond the last day
                    ' of glbDtRef's month makes the period "A" with no payment start. If the
                    ' record began after the start, the days worked then count up to DT_DE,
                    ' exclusive.
                    If vlintnrDiasTrabLP > 0 Then
                        Me.glfdtFechamento = VB6VariantMethods.DateAdd6("d", vlintnrDiasTrabLP, Me.glfdtFechamento)
                        Me.glfdtFimPeriodo = VB6VariantMethods.DateAdd6("d", vlintnrDiasTrabLP, Me.glfdtFimPeriodo)
                        If CType(Me.glfdtFimPeriodo, Date) > CType(glbDtRef, Date).UltimoDiaDoMes Then
                            Me.glfinSituacao.Value = "A"
                            Me.glfdtInicioPgto = ""
                        End If
                        If glfHistTempoServReversao.FieldByName("DT_DE").AsDate > CType(Me.glfdtInicioPeriodo, Date) Then
                            If CType(Me.glfdtFimPeriodo, Date) > CType(glbDtRef, Date).UltimoDiaDoMes Then
                                Me.glfnrDiasTrab = VB6VariantMethods.DateDiff6("d", Me.glfdtInicioPeriodo, glfHistTempoServReversao.FieldByName("DT_DE").AsDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            End If
                        End If
                    End If

                    'Verifica se possui tempo de exercicio anterior a atual admissao
                    If CType(Me.glfdtFimPeriodo, Date) > CType(Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte, Date) Then
                        ' If the lengthened end passes the span's dtAte and the admission lies
                        ' after that span, the end is cut back to dtAte. The inclusive days minus
                        ' the lengthening become both days worked and carried days, and the period
                        ' is suspended at dtAte as "S".
                        If sncFuncionario("dtAdmissao").Value > Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte Then
                            Me.glfdtFimPeriodo = Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte
                            Me.glfnrDiasTrab = DateDiff("d", Me.glfdtInicioPeriodo, Me.glfdtFimPeriodo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 - vlintnrDiasTrabLP
                            Me.locglfnrDiasTrabAnt = Me.glfnrDiasTrab
                            Me.glfdtInicioSuspensao = Me.glfdtFimPeriodo
                            Me.glfinSituacao.Value = "S"
                        End If
                    End If
                End If

                glfHistTempoServReversao.MoveNext()
            Loop

            'Subtrari do dia para licenca a parte PCV(passado ate a licenca)
            If wdatafim1 > 0 Then
                ' Example: 20 days from other movement types move an end of 31/12/2020 back to
                ' 11/12/2020, and move the closing back by the same 20 days.
                Me.glfdtFechamento = VB6VariantMethods.DateAdd6("d", wdatafim1 * -1, Me.glfdtFechamento)
                Me.glfdtFimPeriodo = VB6VariantMethods.DateAdd6("d", wdatafim1 * -1, Me.glfdtFimPeriodo)
            End If

            ' Days worked are kept at zero or more. After repeated inner passes, the
            ' suspending-day total and the first suspension start from those passes replace the
            ' last pass's values.
            If Me.glfnrDiasTrab < 0 Then Me.glfnrDiasTrab = 0
            If dblValBusca > 0 Then
                Me.glfnrDiasFaltaAfastSuspende = dblValBusca
                Me.glfdtInicioSuspensao = dtInicioSuspensaoANT
            End If

            'Verificando periodo de prescricao
            If snfMovimentoFaixaTempo("nrMesesPrescricao").Value > 0 Then
                ' The prescription date is the end plus nrMesesPrescricao months. Example: an end
                ' of 31/12/2015 with 60 months gives 31/12/2020. With glbDtRef in 2021, all
                ' licence days move to glfnrDiasPrescricaoLicenca and the licence is zeroed.
                ' Without months there is no prescription.
                glfDtPrescricao = VB6VariantMethods.DateAdd6("m", snfMovimentoFaixaTempo("nrMesesPrescricao").Value, Me.glfdtFimPeriodo)
                If Format6(glfDtPrescricao, "yyyymmdd") < Format6(glbDtRef, "yyyymmdd") Then
                    Me.glfnrDiasPrescricaoLicenca = CType(glfnrDiasLicenca, Short)
                    glfnrDiasLicenca = 0
                Else
                    Me.glfnrDiasPrescricaoLicenca = 0
                End If
            Else
                Me.glfDtPrescricao = ""
                Me.glfnrDiasPrescricaoLicenca = 0
            End If

            'Torna positivo o numero de dias trabalhados anteriores
            If Me.glfnrDiasTrabAnt < 0 Then
                Me.glfnrDiasTrabAnt *= -1
            End If

            'Verifica se o periodo esta fechado
            glfdtInicioPgto = ""
            ' Only an "F" period gets a payment start, and only criterion "F" or "S" turns it into
            ' "C". Every other case leaves the payment start empty.
            If Me.glfinSituacao.Value = "F" Then
                If snfMovimentoFaixaTempo("inCriterioConcessao").Value = "F" Then
                    'Periodo de pagamento comeca no mesmo mes, apos o fechamento do periodo da faixa
                    Me.glfinSituacao.Value = "C"
                    ' Criterion "F": payment starts the day after closing, but steps back to the
                    ' closing day when that day is the 1st (first two characters "01"), so it
                    ' stays in the closing month. With inCriterioPagtoNovo "I" it moves to the
                    ' first of that month. Example: a closing of 31/03/2021 gives 31/03/2021, or
                    ' 01/03/2021 with "I".
                    Me.glfdtInicioPgto = VB6VariantMethods.DateAdd6("d", 1, glfdtFechamento)
                    If Mid(glfdtInicioPgto, 1, 2) = "01" Then
                        Me.glfdtInicioPgto = VB6VariantMethods.DateAdd6("d", -1, Me.glfdtInicioPgto)
                    End If
                    If snfMovimentoFaixaTempo("inCriterioPagtoNovo").Value = "I" Then
                        'Deve iniciar o pagamento no inicio do mes
                        Me.glfdtInicioPgto = "01/" & Format6(Me.glfdtInicioPgto, "mm/yyyy")
                    End If
                ElseIf snfMovimentoFaixaTempo("inCriterioConcessao").Value = "S" Then
                    'Periodo de pagamento o mes subsequente ao fechamento do periodo da faixa
                    Me.glfinSituacao.Value = "C"
                    ' Criterion "S": payment starts on the first of the month after closing; for
                    ' example, a closing of 15/03/2021 gives 01/04/2021.
                    Me.glfdtInicioPgto = VB6VariantMethods.DateAdd6("m", 1, Me.glfdtFechamento)
                    Me.glfdtInicioPgto = "01/" & Format6(Me.glfdtInicioPgto, "mm/yyyy")
                End If
            Else
                Me.glfdtInicioPgto = ""
            End If

            'Grava o Registro de fechamento da faixa de tempo
            strSQL = "INSERT INTO HistoricoFaixaTempo ("
            ' Values are appended in the same order as the 23 listed columns, so a column added or
            ' moved needs its matching value at the same position. Dates go out as mm/dd/yyyy text
            ' or null, and text goes through supDuplicaApostrofo. nrProcesso is a single space,
            ' and NR_SALDO_DIAS repeats the licence days.
            strSQL = strSQL & "cdMatricula, "
            strSQL = strSQL & "sqContrato, "
            strSQL = strSQL & "cdFaixa, "
            strSQL = strSQL & "dtInicioPeriodo, "
            strSQL = strSQL & "dtFimPeriodo, "
            strSQL = strSQL & "dtFimExtencao, "
            strSQL = strSQL & "dtInicioSuspensao, "
            strSQL = strSQL & "dtFechamento, "
            strSQL = strSQL & "nrDiasFaltaAfastPeriodo, "
            strSQL = strSQL & "inSituacao, "
            strSQL = strSQL & "nrPortaria, "
            strSQL = strSQL & "dtInicioPgto, "
            strSQL = strSQL & "inRetorno, "
            strSQL = strSQL & "nrDiasLicenca, "
            strSQL = strSQL & "nrDiasConcedidos, "
            strSQL = strSQL & "nrSequencia, "
            strSQL = strSQL & "nrDiasFaltaAfastSuspende,"
            strSQL = strSQL & "nrDiasTrab,"
            strSQL = strSQL & "nrDiasTrabAnt, "
            strSQL = strSQL & "nrProcesso, "
            strSQL = strSQL & "dtPrescricao,"
            strSQL = strSQL & "nrDiasPrescricaoLicenca,"
            strSQL = strSQL & "NR_SALDO_DIAS)"
            strSQL = strSQL & "VALUES ("
            strSQL = strSQL & sncFuncionario("cdMatricula").Value
            strSQL = strSQL & ", " & sncFuncionario("Sqcontrato").Value
            strSQL = strSQL & ", " & Me.glfcdFaixa
            If IsDate6(glfdtInicioPeriodo) Then
                strSQL = strSQL & ", '" & Format6(glfdtInicioPeriodo, "mm/dd/yyyy") & "'"
            Else
                strSQL = strSQL & ",null"
            End If
            If IsDate6(Me.glfdtFimPeriodo) Then
                strSQL = strSQL & ", '" & Format6(Me.glfdtFimPeriodo, "mm/dd/yyyy") & "'"
            Else
                strSQL = strSQL & ",null"
            End If

            If IsDate6(Me.glfdtFimExtencao) Then
                strSQL = strSQL & ", '" & Format6(Me.glfdtFimExtencao, "mm/dd/yyyy") & "'"
            Else
                strSQL = strSQL & ",null"
            End If

            ' After suspending days were found, the suspension column takes the separate start
            ' saved at that time, falling back to glfdtInicioSuspensao. Otherwise a suspension
            ' date is written only for "P", "S" or a period closed by extension.
            If flgSuspenso Then
                If IsDate6(strDtInicioSeparado) Then
                    strSQL = strSQL & ", '" & Format6(strDtInicioSeparado, "mm/dd/yyyy") & "'"
                Else
                    strSQL = strSQL & ", '" & Format6(Me.glfdtInicioSuspensao, "mm/dd/yyyy") & "'"
                End If
            Else
                If IsDate6(Me.glfdtInicioSuspensao) Then
                    If Me.glfinSituacao.Value = "P" OrElse Me.glfinSituacao.Value = "S" OrElse flgPulouPeriodo Then
                        strSQL = strSQL & ", '" & Format6(Me.glfdtInicioSuspensao, "mm/dd/yyyy") & "'"
                    Else
                        strSQL = strSQL & ",null"
                    End If
                Else
                    strSQL = strSQL & ",null"
                End If
            End If

            ' The dtFechamento column with a fixed period date gets the end, or the extension when
            ' the period was closed by extension. A "P" period writes glfdtFechamento. Any other
            ' period writes the extension (or the end) when closed by extension, and the end
            ' otherwise.
            If snfMovimentoFaixaTempo("inNaoAlterarDataPeriodo").Value = -1 Then
                If IsDate6(Me.glfdtFimPeriodo) AndAlso flgPulouPeriodo = False Then
                    strSQL = strSQL & ", '" & Format6(Me.glfdtFimPeriodo, "mm/dd/yyyy") & "'"
                ElseIf flgPulouPeriodo Then
                    If IsDate6(Me.glfdtFimExtencao) Then
                        strSQL = strSQL & ", '" & Format6(Me.glfdtFimExtencao, "mm/dd/yyyy") & "'"
                    Else
                        strSQL = strSQL & ",null"
                    End If
                Else
                    strSQL = strSQL & ",null"
                End If
            ElseIf Me.glfinSituacao.Value = "P" Then
                If IsDate6(Me.glfdtFechamento) Then
                    strSQL = strSQL & ", '" & Format6(Me.glfdtFechamento, "mm/dd/yyyy") & "'"
                Else
                    strSQL = strSQL & ",null"
                End If
            Else
                If flgPulouPeriodo Then
                    If IsDate6(Me.glfdtFimExtencao) Then
                        strSQL = strSQL & ", '" & Format6(Me.glfdtFimExtencao, "mm/dd/yyyy") & "'"
                    ElseIf IsDate6(Me.glfdtFimPeriodo) Then
                        strSQL = strSQL & ", '" & Format6(Me.glfdtFimPeriodo, "mm/dd/yyyy") & "'"
                    Else
                        strSQL = strSQL & ",null"
                    End If
                Else
                    If IsDate6(Me.glfdtFimPeriodo) Then
                        strSQL = strSQL & ", '" & Format6(Me.glfdtFimPeriodo, "mm/dd/yyyy") & "'"
                    Else
                        strSQL = strSQL & ",null"
                    End If
                End If
            End If

            strSQL = strSQL & ", " & Me.glfnrDiasFaltaAfastPeriodo
            strSQL = strSQL & ", '" & supDuplicaApostrofo(Me.glfinSituacao.Value) & "'"
            strSQL = strSQL & ", '" & supDuplicaApostrofo(Me.glfnrPortaria.Value) & "'"

            If IsDate6(glfdtInicioPgto) Then
                strSQL = strSQL & ", '" & Format6(glfdtInicioPgto, "mm/dd/yyyy") & "'"
            Else
                strSQL = strSQL & ", null"
            End If

            strSQL = strSQL & ", '" & supDuplicaApostrofo(Me.glfinRetorno.Value) & "'"
            strSQL = strSQL & ", " & supConverteNumeroFormatoAmericano(glfnrDiasLicenca)
            strSQL = strSQL & ", " & supConverteNumeroFormatoAmericano(Me.glfnrDiasConcedidos)
            strSQL = strSQL & ", " & supConverteNumeroFormatoAmericano(Me.glfSeqFxaTempo)
            strSQL = strSQL & ", " & supConverteNumeroFormatoAmericano(Me.glfnrDiasFaltaAfastSuspende)
            strSQL = strSQL & ", " & supConverteNumeroFormatoAmericano(Me.glfnrDiasTrab)
            strSQL = strSQL & ", " & supConverteNumeroFormatoAmericano(Me.glfnrDiasTrabAnt)
            strSQL = strSQL & ", ' '"
            If IsDate6(glfDtPrescricao) Then
                strSQL = strSQL & ", '" & Format6(glfDtPrescricao, "mm/dd/yyyy") & "'"
            Else
                strSQL = strSQL & ",null"
            End If

            strSQL = strSQL & ", " & Me.glfnrDiasPrescricaoLicenca
            strSQL = strSQL & ", " & supConverteNumeroFormatoAmericano(glfnrDiasLicenca)
            strSQL = strSQL & ")"

            'Faz a gravacao do periodo de calculo
            supExecutaSQL(strSQL, 512, glbDatabaseEmpresaODBC)

            ' Reset after the write, so the next period starts without suspension.
            flgSuspenso = False
            strDtInicioSeparado = ""
            'grava detalhe de dias de falta/afastamento
            Dim indice As Integer
            ' Detail entries start at index 1. Only entries whose dtInicioPeriodo text equals the
            ' current start text belong to this period; they are compared without date formatting.
            ' Empty descriptions are written as a single space.
            For indice = 1 To UBound6(glfPeriodoAquisicaoFaltaAfast)
                If glfPeriodoAquisicaoFaltaAfast(indice).dtInicioPeriodo = Me.glfdtInicioPeriodo Then
                    If glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoFalta = "" Then
                        glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoFalta = " "
                    End If
                    If glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoAfast = "" Then
                        glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoAfast = " "
                    End If
                    If glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoFaltaDia = "" Then
                        glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoFaltaDia = " "
                    End If
                    If glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoAfastamentoDia = "" Then
                        glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoAfastamentoDia = " "
                    End If
                    If glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoGrupoItem = "" Then
                        glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoGrupoItem = " "
                    End If
                    If glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoGrupoItemDia = "" Then
                        glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoGrupoItemDia = " "
                    End If

                    strSQL = "SELECT 1 FROM HistoricoFaixaTempoFaltaAfast"
                    ' The existence check uses the detail key (employee, contract, band, period
                    ' start, reason, dtInicio, dtRef). This period's rows were deleted before the
                    ' search, so the update path serves entries repeated with the same key in the
                    ' array.
                    strSQL = strSQL & " WHERE cdMatricula =" & sncFuncionario("cdMatricula").Value
                    strSQL = strSQL & " AND sqContrato =" & sncFuncionario("Sqcontrato").Value
                    strSQL = strSQL & " AND cdFaixa =" & Me.glfcdFaixa
                    strSQL = strSQL & " AND dtInicioPeriodo ='" & Format6(Me.glfdtInicioPeriodo, "mm/dd/yyyy") & "'"
                    strSQL = strSQL & " AND cdMotivo = " & glfPeriodoAquisicaoFaltaAfast(indice).CdMotivo
                    strSQL = strSQL & " AND dtInicio ='" & Format6(glfPeriodoAquisicaoFaltaAfast(indice).dtInicio, "mm/dd/yyyy") & "'"
                    strSQL = strSQL & " AND dtRef ='" & Format6(glfPeriodoAquisicaoFaltaAfast(indice).dtRef, "mm/dd/yyyy") & "'"

                    If Not supExisteSQL(strSQL, 512, glbDatabaseEmpresaODBC) Then
                        'grava detalhe de dias de falta/afastamento
                        strSQL = "INSERT INTO HistoricoFaixaTempoFaltaAfast "
                        strSQL = strSQL & " (cdMatricula,"
                        strSQL = strSQL & " sqContrato,"
                        strSQL = strSQL & " cdFaixa,"
                        strSQL = strSQL & " dtInicioPeriodo,"
                        strSQL = strSQL & " cdMotivo,"
                        strSQL = strSQL & " dtInicio,"
                        strSQL = strSQL & " dtRef,"
                        strSQL = strSQL & " dtFim,"
                        strSQL = strSQL & " dsSituacao,"
                        strSQL = strSQL & " nrDias,"
                        strSQL = strSQL & " nrHoras,"
                        strSQL = strSQL & " dsFaixaTempoFalta, "
                        strSQL = strSQL & " dsFaixaTempoAfast,"
                        strSQL = strSQL & " dsFaixaTempoFaltaDia,"
                        strSQL = strSQL & " dsFaixaTempoAfastamentoDia,"
                        strSQL = strSQL & " dsFaixaTempoGrupoItem,"
                        strSQL = strSQL & " dsFaixaTempoGrupoItemDia, "
                        strSQL = strSQL & " inPerdePeriodoGrupo,"
                        strSQL = strSQL & " inSuspendePeriodoGrupo)"
                        strSQL = strSQL & " VALUES ("
                        strSQL = strSQL & sncFuncionario("cdMatricula").Value & ","
                        strSQL = strSQL & sncFuncionario("Sqcontrato").Value & ","
                        strSQL = strSQL & Me.glfcdFaixa & ","
                        strSQL = strSQL & "'" & Format6(Me.glfdtInicioPeriodo, "mm/dd/yyyy") & "',"
                        strSQL = strSQL & glfPeriodoAquisicaoFaltaAfast(indice).CdMotivo & ","
                        strSQL = strSQL & "'" & Format6(glfPeriodoAquisicaoFaltaAfast(indice).dtInicio, "mm/dd/yyyy") & "',"
                        strSQL = strSQL & "'" & Format6(glfPeriodoAquisicaoFaltaAfast(indice).dtRef, "mm/dd/yyyy") & "',"
                        strSQL = strSQL & "'" & Format6(glfPeriodoAquisicaoFaltaAfast(indice).dtFim, "mm/dd/yyyy") & "',"
                        strSQL = strSQL & "'" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsSituacao) & "',"
                        strSQL = strSQL & glfPeriodoAquisicaoFaltaAfast(indice).NrDias & ","
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(glfPeriodoAquisicaoFaltaAfast(indice).nrHoras) & ","
                        strSQL = strSQL & "'" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoFalta) & "',"
                        strSQL = strSQL & "'" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoAfast) & "',"
                        strSQL = strSQL & "'" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoFaltaDia) & "',"
                        strSQL = strSQL & "'" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoAfastamentoDia) & "',"
                        strSQL = strSQL & "'" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoGrupoItem) & "',"
                        strSQL = strSQL & "'" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoGrupoItemDia) & "',"
                        strSQL = strSQL & glfPeriodoAquisicaoFaltaAfast(indice).inPerdePeriodoGrupo & ","
                        strSQL = strSQL & glfPeriodoAquisicaoFaltaAfast(indice).inSuspendePeriodoGrupo & ")"
                    Else
                        strSQL = "UPDATE HistoricoFaixaTempoFaltaAfast SET "
                        strSQL = strSQL & " dtFim ='" & Format6(glfPeriodoAquisicaoFaltaAfast(indice).dtFim, "mm/dd/yyyy") & "',"
                        strSQL = strSQL & " dsSituacao ='" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsSituacao) & "',"
                        strSQL = strSQL & " NrDias =" & glfPeriodoAquisicaoFaltaAfast(indice).NrDias & ","
                        strSQL = strSQL & " nrHoras =" & supConverteNumeroFormatoAmericano(glfPeriodoAquisicaoFaltaAfast(indice).nrHoras) & ","
                        strSQL = strSQL & " dsFaixaTempoFalta ='" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoFalta) & "',"
                        strSQL = strSQL & " dsFaixaTempoAfast ='" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoAfast) & "',"
                        strSQL = strSQL & " dsFaixaTempoFaltaDia ='" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoFaltaDia) & "',"
                        strSQL = strSQL & " dsFaixaTempoAfastamentoDia ='" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoAfastamentoDia) & "',"
                        strSQL = strSQL & " dsFaixaTempoGrupoItem ='" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoGrupoItem) & "',"
                        strSQL = strSQL & " dsFaixaTempoGrupoItemDia ='" & supDuplicaApostrofo(glfPeriodoAquisicaoFaltaAfast(indice).dsFaixaTempoGrupoItemDia) & "',"
                        strSQL = strSQL & " inPerdePeriodoGrupo =" & glfPeriodoAquisicaoFaltaAfast(indice).inPerdePeriodoGrupo & ","
                        strSQL = strSQL & " inSuspendePeriodoGrupo =" & glfPeriodoAquisicaoFaltaAfast(indice).inSuspendePeriodoGrupo
                        strSQL = strSQL & " WHERE cdMatricula =" & sncFuncionario("cdMatricula").Value
                        strSQL = strSQL & " AND sqContrato =" & sncFuncionario("Sqcontrato").Value
                        strSQL = strSQL & " AND cdFaixa =" & Me.glfcdFaixa
                        strSQL = strSQL & " AND dtInicioPeriodo ='" & Format6(Me.glfdtInicioPeriodo, "mm/dd/yyyy") & "'"
                        strSQL = strSQL & " AND cdMotivo = " & glfPeriodoAquisicaoFaltaAfast(indice).CdMotivo
                        strSQL = strSQL & " AND dtInicio ='" & Format6(glfPeriodoAquisicaoFaltaAfast(indice).dtInicio, "mm/dd/yyyy") & "'"
                        strSQL = strSQL & " AND dtRef = '" & Format6(glfPeriodoAquisicaoFaltaAfast(indice).dtRef, "mm/dd/yyyy") & "'"
                    End If

                    ' A failed insert or update calls supRollback, and the loop goes on with the
                    ' next entry.
                    If Not supExecutaSQL(strSQL, 512, glbDatabaseEmpresaODBC) Then
                        supRollback()
                    End If
                End If
            Next indice

            'Verifica para calculo da prescricao ou dos dias de aquisicao
            glbParametro = "N"
            ' glbParametro is reused as an "S"/"N" flag. It is "S" for a "C" period, or for a
            ' payment start that is a date when the period is "F" or the payment start is no later
            ' than the last day of the calculation month.
            If glfinSituacao.Value = "C" Then
                glbParametro = "S"
            ElseIf IsDate6(glfdtInicioPgto) Then
                If glfinSituacao.Value = "F" OrElse Format6(glfdtInicioPgto, "yyyy/mm/dd") <= Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "yyyy/mm/dd") Then
                    glbParametro = "S"
                End If
            End If

            'si44798
            If glbParametro = "S" Then
                ' Payment starting in the calculation month counts a new period for return "P" or
                ' "C" and is stored in glfDtInicioPgtoFxTpo. Payment starting earlier raises
                ' glfNrPeriodoAcumulado for return "P", which feeds the limit check at the top of
                ' the loop.
                If Format6(glfdtInicioPgto, "yyyy/mm") <= Format6(glcDataCalculo, "yyyy/mm") Then
                    If Format6(glfdtInicioPgto, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm") Then
                        If Me.glfinRetorno.Value = "P" OrElse Me.glfinRetorno.Value = "C" Then
                            glfNrPeriodoNovo += 1
                        End If

                        Me.glfDtInicioPgtoFxTpo = Me.glfdtInicioPgto
                    Else
                        If Me.glfinRetorno.Value = "P" Then
                            Me.glfNrPeriodoAcumulado += 1
                        End If
                    End If
                End If
            End If


            'Verifica se deve sair do loop ou gerar um novo periodo
            If Format6(Me.glfdtFimPeriodo, "yyyy/mm/dd") >= Format6(Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte, "yyyy/mm/dd") Then
                ' Generation ends once the end reaches the span's dtAte, except for "S" and "P"
                ' periods, which go on until their closing also reaches it. Otherwise another
                ' period follows from this one's dates.
                If Me.glfinSituacao.Value <> "S" AndAlso Me.glfinSituacao.Value <> "P" Then
                    Exit Do
                Else
                    If Format6(Me.glfdtFechamento, "yyyy/mm/dd") >= Format6(Me.glfArrayPeriodoTrab(Me.glfIndex).dtAte, "yyyy/mm/dd") Then
                        Exit Do
                    End If
                End If
            End If
        Loop
    End Sub

End Class
