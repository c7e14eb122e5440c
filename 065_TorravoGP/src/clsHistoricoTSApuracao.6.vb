' Rebuilds the acquisition-cycle history of one time band (cdFaixa) for the current employee
' contract. It deletes the generated rows of HistoricoFaixaTempo, then picks a starting point from
' imported history, from PDataUltimoPeriodoComLicenca, or from the movement and admission dates,
' and stores it as a working interval in glfArrayPeriodoTrab. Reversal records with
' CD_TIPO_MOVIMENTO 3 have their full cycles inserted directly. The other reversal types are then
' loaded into glfHistTempoServReversao, and zzzGeraCicloPeriodosGrupo runs once per working
' interval. All of this works through class-level state (sncFuncionario, snfMovimentoFaixaTempo,
' the glf fields, glfIndex), which must already point at the employee and band being processed.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support

Partial Public Class clsHistoricoTSApuracao

    ''' <summary>
    ''' A valid date in PDataUltimoPeriodoComLicenca makes this a partial rebuild: only rows
    ''' starting on or after it are deleted, and the licence branch below may start the interval the
    ''' day after it. An empty or invalid value rebuilds the whole band.
    ''' </summary>
    Private Sub zzzGeraPeriodos(ByVal PcdFaixaTempo As Short, ByVal PdtInicioMovto As String, ByVal PdtFimApuracao As String, PDataUltimoPeriodoComLicenca As String)

        Dim wstrSQL As String
        Dim wstrPeriodo As String
        Dim wrecHist As VBLibrary.DAORecordset
        Dim wDtInicioPeriodoAnterior As String
        ' Inclusive day count of the current reversal row, reduced by each cycle written; after
        ' the loop it holds the leftover of the last row only.
        Dim wsngAux As Short

        Dim wstrAux As String
        Dim wstrDataBase As String

        wstrDataBase = ""

        ' Resets the shared counters so values from a previously processed band do not carry into
        ' this run. glfSeqFxaTempo restarts at 0 unless imported or licence history below supplies
        ' the last sequence.
        glfDiasCicloFaixaAnt = 0

        glfSeqFxaTempo = 0

        glfcdFaixa = PcdFaixaTempo

        glfdtInicioPeriodo = ""
        glfnrDiasTrabAnt = 0
        locglfnrDiasTrabAnt = 0


        ' Only generated rows are removed. Rows with IN_IMPORTADO set are kept, and the imported
        ' ones (read as -1 below) become the starting point.
        wstrSQL = "DELETE FROM HistoricoFaixaTempo"
        wstrSQL = wstrSQL & " WHERE cdMatricula =" & sncFuncionario.Fields("cdMatricula").Value
        wstrSQL = wstrSQL & " AND sqContrato =" & sncFuncionario.Fields("Sqcontrato").Value
        wstrSQL = wstrSQL & " AND cdFaixa =" & PcdFaixaTempo
        wstrSQL = wstrSQL & " AND (IN_IMPORTADO IS NULL OR IN_IMPORTADO = 0)"

        If IsDate6(PDataUltimoPeriodoComLicenca) = True Then
            ' With a valid cut-off date, older generated rows survive and only those starting on
            ' or after it are rebuilt.
            wstrSQL = wstrSQL & " AND dtInicioPeriodo >='" & Format6(PDataUltimoPeriodoComLicenca, "mm/dd/yyyy") & "'"
        End If

        ' A failed delete ends the method before any row is inserted.
        If supExecutaSQL(wstrSQL, 512, glbDatabaseEmpresaODBC) = False Then
            GoTo zzzGeraPeriodosExit
        End If

        ' When the band uses imported history, generation resumes right after the latest imported
        ' cycle. For example, an imported cycle ending 31 Dec 2019 makes the next start 1 Jan
        ' 2020, and its nrSequencia is carried forward so the numbering continues.
        If snfMovimentoFaixaTempo.Fields("IN_IMPORTADO").Value Then

            zzzContaPeriodos(PcdFaixaTempo)

            wstrSQL = "Select dtFimPeriodo, nrSequencia From HistoricoFaixaTempo"
            wstrSQL = wstrSQL & " Where (cdMatricula =" & sncFuncionario.Fields("cdMatricula").Value
            wstrSQL = wstrSQL & " and sqContrato =" & sncFuncionario.Fields("Sqcontrato").Value & ")"
            wstrSQL = wstrSQL & " and cdFaixa =" & PcdFaixaTempo
            wstrSQL = wstrSQL & " and IN_IMPORTADO = -1"
            ' Descending order makes the first row the latest imported cycle.
            wstrSQL = wstrSQL & " order by dtFimPeriodo Desc"
            If supConsultaSQL(wstrSQL, 512, glbDatabaseEmpresaODBC, wrecHist) = False Then

                GoTo zzzGeraPeriodosExit

            End If

            ' With no imported rows, glfdtInicioPeriodo stays empty, which later routes to the
            ' movement/admission branch unless a cut-off date is given.
            If wrecHist.EOF = False Then

                glfdtInicioPeriodo = DateAdd6("d", 1, wrecHist.Fields("dtFimPeriodo").Value)

                glfSeqFxaTempo = wrecHist.Fields("nrSequencia").Value

            End If

            wrecHist.Close()

        End If

        ' Element 0 is never filled. Intervals are appended from index 1 and the loop near the end
        ' starts at 1, so a UBound of 0 means no interval.
        ReDim glfArrayPeriodoTrab(0)

        ReDim glfPeriodoAquisicaoFaltaAfast(0)

        ' Maps the cycle criterion to a DateAdd6 interval (M months, A years, anything else days);
        ' nrCiclosAquisicao is counted in that unit.
        If snfMovimentoFaixaTempo.Fields("inCriterioCiclo").Value = "M" Then
            wstrAux = "m"
        ElseIf snfMovimentoFaixaTempo.Fields("inCriterioCiclo").Value = "A" Then
            wstrAux = "yyyy"
        Else
            wstrAux = "d"
        End If

        If IsDate6(PDataUltimoPeriodoComLicenca) = True Then

            ' wstrPeriodo and wDtInicioPeriodoAnterior are assigned nowhere else in this method,
            ' so the branch choice below depends on what this call leaves in them. The call also
            ' receives glfdtInicioPeriodo and glfSeqFxaTempo.
            Call zzzRetornaUltimoPeriodoLicenca(sncFuncionario.Fields("cdMatricula").Value, _
                sncFuncionario.Fields("Sqcontrato").Value, _
                PcdFaixaTempo, glfdtInicioPeriodo, glfSeqFxaTempo, _
                wstrPeriodo, wDtInicioPeriodoAnterior)

            ' Moves the start one day past the date the call left in glfdtInicioPeriodo.
            glfdtInicioPeriodo = DateAdd6("d", 1, glfdtInicioPeriodo)

        End If


        ' Seeds the single working interval in one of three ways: after the cut-off date when the
        ' period flag is A; from a start already known from imported or licence history; or from
        ' the movement and admission dates.
        If IsDate6(PDataUltimoPeriodoComLicenca) = True And wstrPeriodo = "A" Then
            ' Dates are compared as yyyy/mm/dd strings so that text order matches calendar order.
            ' If the start is not before glcDataCalculo, no interval is added and the per-interval
            ' loop below does nothing.
            If Format6(glfdtInicioPeriodo, "yyyy/mm/dd") < Format6(glcDataCalculo, "yyyy/mm/dd") Then
                ReDim Preserve glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab) + 1)
                glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab)).dtDe = DateAdd6("d", 1, PDataUltimoPeriodoComLicenca)
                ' Covers exactly one acquisition span. For example, with annual cycles and
                ' nrCiclosAquisicao 5, a cut-off of 31 Dec 2019 gives 1 Jan 2020 to 31 Dec 2024.
                glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab)).dtAte = DateAdd6("d", -1, DateAdd6(wstrAux, snfMovimentoFaixaTempo.Fields("nrCiclosAquisicao").Value _
                    , glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab)).dtDe))

                If wstrPeriodo = "A" Then
                    zzzAtualizaUltimoPeriodoLicenca(sncFuncionario.Fields("cdMatricula").Value, _
                        sncFuncionario.Fields("Sqcontrato").Value, PcdFaixaTempo, wDtInicioPeriodoAnterior)

                End If

                glfdtInicioPeriodo = DateAdd6("d", 1, glfdtInicioPeriodo)
            End If
        ElseIf IsDate6(glfdtInicioPeriodo) = True Then
            ReDim Preserve glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab) + 1)
            glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab)).dtDe = glfdtInicioPeriodo
            ' Ends one month after glcDataCalculo minus a day; for example, a calculation date of
            ' 1 Mar gives 31 Mar.
            glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab)).dtAte = DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))

        Else

            ' Only the T and P start criteria look up earlier service time before the interval is
            ' built.
            If snfMovimentoFaixaTempo.Fields("inCriterioInicio").Value = "T" OrElse _
               snfMovimentoFaixaTempo.Fields("inCriterioInicio").Value = "P" Then

                Call zzzBuscaTempoAnterior(PcdFaixaTempo, PdtInicioMovto)

            End If

            ReDim Preserve glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab) + 1)

            If snfMovimentoFaixaTempo.Fields("inCriterioInicio").Value = "E" Then
                glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab)).dtDe = PdtInicioMovto
            Else
                ' For any criterion other than E, the interval starts at the later of
                ' PdtInicioMovto and the admission date.
                If Format6(PdtInicioMovto, "yyyy/mm/dd") > Format6(sncFuncionario.Fields("dtAdmissao").Value, "yyyy/mm/dd") Then
                    glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab)).dtDe = PdtInicioMovto
                Else
                    glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab)).dtDe = sncFuncionario.Fields("dtAdmissao").Value
                End If

            End If

            ' PdtFimApuracao becomes the end only when both it and dtRescisao are valid dates and
            ' it falls on or after the termination date. Otherwise the end is one month after
            ' glcDataCalculo minus a day.
            If (Format6(PdtFimApuracao, "yyyy/mm/dd") >= Format6(sncFuncionario.Fields("dtRescisao").Value, "yyyy/mm/dd") AndAlso IsDate6(PdtFimApuracao) = True) AndAlso _
                IsDate6(sncFuncionario.Fields("dtRescisao").Value) = True Then
                glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab)).dtAte = PdtFimApuracao
            Else
                glfArrayPeriodoTrab(UBound6(glfArrayPeriodoTrab)).dtAte = DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))
            End If

        End If


        glfIndexAnt = 0

        ' First pass loads CD_TIPO_MOVIMENTO 3 reversal records linked to this band or to band 0
        ' (band 0 rows are included for every band). They are read in DT_DE order so that cycles
        ' are numbered chronologically.
        glfHistTempoServReversao = New SULibrary.clsContainer
        wstrSQL = "Select * from HISTORICO_TEMPO_SERVICO_REVERSAO"
        wstrSQL = wstrSQL & " where cd_Matricula = " & sncFuncionario.Fields("cdMatricula").Value
        wstrSQL = wstrSQL & "   and sq_Contrato = " & sncFuncionario.Fields("Sqcontrato").Value
        wstrSQL = wstrSQL & "   and CD_TIPO_MOVIMENTO = 3"
        wstrSQL = wstrSQL & "   and exists(Select CD_FAIXA from HISTORICO_TEMPO_SERVICO_REV_FAIXA"
        wstrSQL = wstrSQL & "   where FK_HISTORICO_TEMPO_SERVICO_REVERSAO = HISTORICO_TEMPO_SERVICO_REVERSAO.PKID"
        wstrSQL = wstrSQL & "   and (CD_FAIXA = " & PcdFaixaTempo
        wstrSQL = wstrSQL & "    or CD_FAIXA = 0))"
        wstrSQL = wstrSQL & " order by DT_DE"
        glfHistTempoServReversao.LoadFromSQL(wstrSQL, glbDatabaseEmpresaODBC, 512, False)    'Corrigido critério ao incluir licença na tabela que reinicia o histórico de tempo
        ' Both fields start at 0. inSituacao becomes -1 on any row that produces at least one
        ' inserted cycle, before zzzAtualiza_HISTORICO_TEMPO_SERVICO_REVERSAO runs.
        glfHistTempoServReversao.Fields("nrDias").AsInteger = 0
        glfHistTempoServReversao.Fields("inSituacao").AsInteger = 0

        glfHistTempoServReversao.MoveFirst()
        While glfHistTempoServReversao.EOF = False
            If snfMovimentoFaixaTempo.Fields("inCriterioCiclo").Value = "M" Then
                wstrAux = "m"
            ElseIf snfMovimentoFaixaTempo.Fields("inCriterioCiclo").Value = "A" Then
                wstrAux = "yyyy"
            Else
                wstrAux = "d"
            End If

            ' Each reversal row restarts the cycle count at its own DT_DE.
            glfdtInicioPeriodo = glfHistTempoServReversao.FieldByName("DT_DE").AsDate

            'portanto.inicio
            If snfMovimentoFaixaTempo.Fields("inCriterioCiclo").Value = "A" AndAlso snfMovimentoFaixaTempo.Fields("nrCiclosAquisicao").Value > 99 Then
                ' Length in days of one cycle: from the start to the start plus nrCiclosAquisicao
                ' units minus a day, with annual counts above 99 capped at 99 years. For example,
                ' annual with 5 cycles from 1 Jan 2020 ends 31 Dec 2024, giving 1826.
                glfDiasCicloFaixa = DateDiff6("d", glfdtInicioPeriodo, DoubleToDate6(DateToDouble6(DateAdd6(wstrAux, 99, glfdtInicioPeriodo)) - 1))
            Else
                glfDiasCicloFaixa = DateDiff6("d", glfdtInicioPeriodo, DoubleToDate6(DateToDouble6(DateAdd6(wstrAux, snfMovimentoFaixaTempo.Fields("nrCiclosAquisicao").Value, glfdtInicioPeriodo)) - 1))
            End If
            'portanto.fim

            If glfnrDiasTrabAnt > 0 Then
                glbParametro = glfDiasCicloFaixaAnt - glfnrDiasTrabAnt
                If glbParametro < 0 Then
                    glbParametro = glbParametro * (-1)

                End If
                glfdtFimPeriodo = DateAdd6("d", Val(glbParametro), wstrDataBase)
            Else
                ' Default cycle end is one acquisition span after the start, minus a day.
                glfdtFimPeriodo = DateAdd6("d", -1, DateAdd6(wstrAux, snfMovimentoFaixaTempo.Fields("nrCiclosAquisicao").Value, glfdtInicioPeriodo))
            End If
            ' Inclusive length of the row; for example, 1 Jan 2020 to 30 Jun 2021 gives 547.
            wsngAux = DateDiff6("d", glfHistTempoServReversao.FieldByName("DT_DE").AsDate, glfHistTempoServReversao.FieldByName("DT_ATE").AsDate) + 1
            ' Only cycles ending strictly before DT_ATE are written; the trailing partial cycle is
            ' left out and its days remain in wsngAux. With annual single-year cycles and the row
            ' above, 1 Jan to 31 Dec 2020 is inserted, leaving 547 - 366 = 181.
            While Format6(glfdtFimPeriodo, "yyyy/mm/dd") < Format6(glfHistTempoServReversao.FieldByName("DT_ATE").AsDate, "yyyy/mm/dd")

                ' The sequence continues from the imported or licence value, one step per inserted
                ' cycle.
                glfSeqFxaTempo += 1

                wsngAux = wsngAux - (DateDiff6("d", glfdtInicioPeriodo, glfdtFimPeriodo) + 1)

                glfHistTempoServReversao.Fields("inSituacao").AsInteger = -1

                ' The VALUES list follows the 23 columns in order: period dates, null extension
                ' and suspension dates, dtFechamento equal to the period end, fixed zeros and
                ' blanks, the sequence, worked days and prescription data.
                wstrSQL = "INSERT INTO HistoricoFaixaTempo ("
                wstrSQL = wstrSQL & "cdMatricula, "
                wstrSQL = wstrSQL & "sqContrato, "
                wstrSQL = wstrSQL & "cdFaixa, "
                wstrSQL = wstrSQL & "dtInicioPeriodo, "
                wstrSQL = wstrSQL & "dtFimPeriodo, "
                wstrSQL = wstrSQL & "dtFimExtencao, "
                wstrSQL = wstrSQL & "dtInicioSuspensao, "
                wstrSQL = wstrSQL & "dtFechamento, "
                wstrSQL = wstrSQL & "nrDiasFaltaAfastPeriodo, "
                wstrSQL = wstrSQL & "inSituacao, "
                wstrSQL = wstrSQL & "nrPortaria, "
                wstrSQL = wstrSQL & "dtInicioPgto, "
                wstrSQL = wstrSQL & "inRetorno, "
                wstrSQL = wstrSQL & "nrDiasLicenca, "
                wstrSQL = wstrSQL & "nrDiasConcedidos, "
                wstrSQL = wstrSQL & "nrSequencia, "
                wstrSQL = wstrSQL & "nrDiasFaltaAfastSuspende,"
                wstrSQL = wstrSQL & "nrDiasTrab,"
                wstrSQL = wstrSQL & "nrDiasTrabAnt, "
                wstrSQL = wstrSQL & "nrProcesso, "
                wstrSQL = wstrSQL & "dtPrescricao,"
                wstrSQL = wstrSQL & "nrDiasPrescricaoLicenca,"
                wstrSQL = wstrSQL & "NR_SALDO_DIAS)"
                wstrSQL = wstrSQL & "VALUES ("
                wstrSQL = wstrSQL & sncFuncionario.Fields("cdMatricula").Value
                wstrSQL = wstrSQL & ", " & sncFuncionario.Fields("Sqcontrato").Value
                wstrSQL = wstrSQL & ", " & glfcdFaixa
                If IsDate6(glfdtInicioPeriodo) = True Then
                    ' Dates are sent to SQL as mm/dd/yyyy whatever the format of the in-memory
                    ' strings.
                    wstrSQL = wstrSQL & ", '" & Format6(glfdtInicioPeriodo, "mm/dd/yyyy") & "'"
                Else
                    wstrSQL = wstrSQL & ",null"
                End If
                If IsDate6(glfdtFimPeriodo) = True Then
                    wstrSQL = wstrSQL & ", '" & Format6(glfdtFimPeriodo, "mm/dd/yyyy") & "'"
                Else
                    wstrSQL = wstrSQL & ",null"
                End If
                wstrSQL = wstrSQL & ",null"
                wstrSQL = wstrSQL & ",null"
                If IsDate6(glfdtFimPeriodo) = True Then
                    wstrSQL = wstrSQL & ", '" & Format6(glfdtFimPeriodo, "mm/dd/yyyy") & "'"
                Else
                    wstrSQL = wstrSQL & ",null"
                End If

                wstrSQL = wstrSQL & ", 0"

                ' Every generated cycle is written with situation C, a blank portaria and the
                ' band's inRetorno.
                glfinSituacao.Value = "C"
                glfnrPortaria.Value = " "
                glfinRetorno.Value = snfMovimentoFaixaTempo.Fields("inRetorno").Value

                glfdtInicioPgto = ""

                If snfMovimentoFaixaTempo.Fields("inCriterioConcessao").Value = "F" Then

                    If IsDate6(glfdtFechamento) = True Then
                        glfdtInicioPgto = DateAdd6("d", +1, glfdtFechamento)
                    End If

                    If Mid(glfdtInicioPgto, 1, 2) = "01" Then
                        glfdtInicioPgto = DateAdd6("d", -1, glfdtInicioPgto)
                    End If

                    If snfMovimentoFaixaTempo.Fields("inCriterioPagtoNovo").Value = "I" Then
                        glfdtInicioPgto = "01/" & Format6(glfdtInicioPgto, "mm/yyyy")
                    End If
                ElseIf snfMovimentoFaixaTempo.Fields("inCriterioConcessao").Value = "S" Then
                    glfdtInicioPgto = DateAdd6("m", 1, glfdtFechamento)
                    glfdtInicioPgto = "01/" & Format6(glfdtInicioPgto, "mm/yyyy")
                End If

                wstrSQL = wstrSQL & ", '" & supDuplicaApostrofo(glfinSituacao.Value) & "'"
                wstrSQL = wstrSQL & ", '" & supDuplicaApostrofo(glfnrPortaria.Value) & "'"
                If IsDate6(glfdtInicioPgto) = True Then
                    wstrSQL = wstrSQL & ", '" & Format6(glfdtInicioPgto, "mm/dd/yyyy") & "'"
                Else
                    wstrSQL = wstrSQL & ", null"
                End If
                wstrSQL = wstrSQL & ", '" & supDuplicaApostrofo(glfinRetorno.Value) & "'"
                wstrSQL = wstrSQL & ", 0"
                wstrSQL = wstrSQL & ", 0"
                wstrSQL = wstrSQL & ", " & glfSeqFxaTempo
                wstrSQL = wstrSQL & ", 0"
                ' nrDiasTrab is the inclusive cycle length, for example 366 for calendar 2020.
                wstrSQL = wstrSQL & ", " & supConverteNumeroFormatoAmericano(DateDiff6("d", glfdtInicioPeriodo, glfdtFimPeriodo) + 1)
                wstrSQL = wstrSQL & ", " & supConverteNumeroFormatoAmericano(glfnrDiasTrabAnt)
                wstrSQL = wstrSQL & ", ' '"

                ' The prescription date is the cycle end plus nrMesesPrescricao months. If it
                ' falls before glbDtRef, the shared glfnrDiasLicenca moves into
                ' nrDiasPrescricaoLicenca and is zeroed, so later cycles see 0. For example, an
                ' end of 31 Dec 2019 plus 60 months is 31 Dec 2024, already prescribed for a 2025
                ' reference date.
                If snfMovimentoFaixaTempo.Fields("nrMesesPrescricao").Value > 0 Then

                    glfDtPrescricao = DateAdd6("m", snfMovimentoFaixaTempo.Fields("nrMesesPrescricao").Value, glfdtFimPeriodo)

                    If Format6(glfDtPrescricao, "yyyymmdd") < Format6(glbDtRef, "yyyymmdd") Then

                        glfnrDiasPrescricaoLicenca = glfnrDiasLicenca
                        glfnrDiasLicenca = 0
                    Else
                        glfnrDiasPrescricaoLicenca = 0
                    End If

                Else

                    glfDtPrescricao = ""
                    glfnrDiasPrescricaoLicenca = 0

                End If

                If IsDate6(glfDtPrescricao) = True Then
                    wstrSQL = wstrSQL & ", '" & Format6(glfDtPrescricao, "mm/dd/yyyy") & "'"
                Else
                    wstrSQL = wstrSQL & ",null"
                End If
                wstrSQL = wstrSQL & ", " & glfnrDiasPrescricaoLicenca
                wstrSQL = wstrSQL & ", 0"
                wstrSQL = wstrSQL & ")"

                supExecutaSQL(wstrSQL, 512, glbDatabaseEmpresaODBC)

                ' The next cycle begins the day after this one ends and spans one more acquisition
                ' span.
                glfdtInicioPeriodo = DateAdd6("d", 1, glfdtFimPeriodo)

                glfdtFimPeriodo = DateAdd6("d", -1, DateAdd6(wstrAux, snfMovimentoFaixaTempo.Fields("nrCiclosAquisicao").Value, glfdtInicioPeriodo))

            End While

            glfHistTempoServReversao.MoveNext()

        End While

        ' wsngAux is overwritten for each reversal row, so only the last row's leftover counts:
        ' 181 remaining days become -181. With no rows it stays 0 and locglfnrDiasTrabAnt keeps
        ' its reset value.
        If wsngAux > 0 Then
            locglfnrDiasTrabAnt = wsngAux * (-1)
        End If

        ' Runs after the type 3 pass, so the inSituacao marks set above are already on the
        ' container.
        Call zzzAtualiza_HISTORICO_TEMPO_SERVICO_REVERSAO(PcdFaixaTempo)

        ' Second pass loads types below 3 for this contract plus type 4 for the same cdPessoa on
        ' any contract, again limited to this band or band 0. MAX and MIN over VALUES clamp each
        ' row to the joined contract's admission and termination dates. Because SQL aggregates
        ' skip nulls, a null dtRescisao leaves DT_ATE unchanged. nrDias is the inclusive day count
        ' of the clamped range.
        glfHistTempoServReversao = New SULibrary.clsContainer
        wstrSQL = "SELECT PKID"
        ' The vbTab separators provide the whitespace between SQL tokens.
        wstrSQL = wstrSQL & vbTab & ", CD_TIPO_MOVIMENTO"
        wstrSQL = wstrSQL & vbTab & ", DT_DE"
        wstrSQL = wstrSQL & vbTab & ", DT_ATE"
        wstrSQL = wstrSQL & vbTab & ", DATEDIFF(d, DT_DE, DT_ATE) + 1 AS nrDias "
        wstrSQL = wstrSQL & "FROM ("
        wstrSQL = wstrSQL & vbTab & "SELECT PKID"
        wstrSQL = wstrSQL & vbTab & vbTab & ", dtAdmissao"
        wstrSQL = wstrSQL & vbTab & vbTab & ", ("
        wstrSQL = wstrSQL & "SELECT MAX(Inicio)"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & "FROM ("
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & "VALUES (dtAdmissao)"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & vbTab & ", (DT_DE)"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & ") AS UpdateDate(Inicio)"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & ") AS DT_DE"
        wstrSQL = wstrSQL & vbTab & vbTab & ", ("
        wstrSQL = wstrSQL & "SELECT MIN(Fim)"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & "FROM ("
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & "VALUES (dtRescisao)"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & vbTab & ", (DT_ATE)"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & ") AS UpdateDate(Fim)"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & ") AS DT_ATE"
        wstrSQL = wstrSQL & vbTab & vbTab & ", CD_TIPO_MOVIMENTO"
        wstrSQL = wstrSQL & vbTab & "FROM HISTORICO_TEMPO_SERVICO_REVERSAO HTSR WITH (NOLOCK)"
        wstrSQL = wstrSQL & vbTab & "INNER JOIN Funcionario F ON HTSR.CD_MATRICULA = F.cdmatricula"
        wstrSQL = wstrSQL & vbTab & vbTab & "AND HTSR.sq_Contrato = F.sqContrato"
        wstrSQL = wstrSQL & vbTab & "WHERE ("
        wstrSQL = wstrSQL & "("
        wstrSQL = wstrSQL & "cd_Matricula = " & sncFuncionario.Fields("cdMatricula").Value
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & "AND sq_Contrato = " & sncFuncionario.Fields("Sqcontrato").Value
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & "AND CD_TIPO_MOVIMENTO < 3"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & ")"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & "OR ("
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & "cd_Pessoa = " & sncFuncionario.Fields("cdPessoa").Value
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & "AND CD_TIPO_MOVIMENTO = 4"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & ")"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & ")"
        wstrSQL = wstrSQL & vbTab & vbTab & "AND EXISTS ("
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & "SELECT CD_FAIXA"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & "FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & "WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO = HTSR.PKID"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & "AND ("
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & vbTab & "CD_FAIXA = " & PcdFaixaTempo
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & vbTab & "OR CD_FAIXA = 0"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & vbTab & vbTab & ")"
        wstrSQL = wstrSQL & vbTab & vbTab & vbTab & ")"
        wstrSQL = wstrSQL & vbTab & ") X1"
        glfHistTempoServReversao.LoadFromSQL(wstrSQL, glbDatabaseEmpresaODBC, 512, False)
        ' Marks start at 0 again for the per-interval generation.
        glfHistTempoServReversao.Fields("inSituacao").AsInteger = 0

        ' zzzGeraCicloPeriodosGrupo takes its input from shared state: glfIndex selects the
        ' interval, and glfdtInicioPeriodo is cleared before each call.
        For glfIndex = 1 To UBound6(glfArrayPeriodoTrab)

            glfdtInicioPeriodo = ""

            Call zzzGeraCicloPeriodosGrupo()

        Next glfIndex

        ' A second call covers the container as loaded for the second pass.
        Call zzzAtualiza_HISTORICO_TEMPO_SERVICO_REVERSAO(PcdFaixaTempo)

        glfHistTempoServReversao = Nothing

' Reached when the delete or the query of imported history fails.
zzzGeraPeriodosExit:

    End Sub

End Class
