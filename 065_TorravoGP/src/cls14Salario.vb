' Keeps the 14th-salary acquisition period of one employee contract in Periodo14sAquisicao. That
' period is a twelve-month window ending on the birthday in the calculation year, together with
' the months (avos) earned in it. AtualizaPeriodo14s is the entry point. Without proportional
' payment it hands everything to AtualizaPeriodo14sIntegral; otherwise it walks the window month
' by month and stores one Periodo14sAquisicaoMesesTrab row per month. Both ask
' zzzBuscaFaltaAfastGRUPO for the absence and leave days of a date range, which also fills the
' shared glfPeriodoAquisicaoFaltaAfast array. Queries are SQL text run by supCreateRecordset, and
' AtualizaParcela14S copies calculated verba values into Periodo14SParcelas.
Imports VBLibrary
Imports VB6 = VBLibrary
Imports SULibrary

''' <summary>
''' Declares no fields of its own; every method works on its parameters, locals and shared globals
''' such as locSQL, glbSQL, glbDtRef and snpInstalacao14s.
''' </summary>
Public Class cls14Salario

    ''' <summary>
    ''' Proportional version. It finds the acquisition window and rewrites one
    ''' Periodo14sAquisicaoMesesTrab row per month, from the window start up to the calculation
    ''' month or the window end, counting earned and lost months. It then inserts or updates the
    ''' Periodo14sAquisicao row keyed by matricula, contract and the year of the window end. When
    ''' parDtSaldoSalario holds a date, the window end moves to it and each month runs from the
    ''' window start day instead of day 1. A parin14Sal of 0 marks every processed month as lost.
    ''' </summary>
    Public Sub AtualizaPeriodo14s(parCdMatricula As Integer, parSqContrato As Short, parDtSaldoSalario As String, parDataCalculo As String, parDataAdm As Date, parDataNasc As Date,
                                  parcdFilial As Short, parcdEscalaTrab As Short, parin14Sal As Short, Optional parRescisao As Short = 0)

        Dim locDtaFimCompetencia As String = ""

        Dim locDtaIniMeses As String = ""
        Dim locDtaFimMeses As String = ""
        Dim locDtaIniPeriodo14s As String = ""
        Dim locRsPeriodo14sAquisicao As DAORecordset
        Dim locRsPeriodo14sAquisicaoMesesTrab As DAORecordset
        Dim locnrDiasAusenciaMes As Integer
        Dim locnrDiasFeriasMes As Integer
        Dim locnrAvosTrabalhados12s As Short
        Dim locnrAvosPerdidos As Short

        Dim locDtaCompetenciaMes As String = ""
        Dim locDtaIniCompetenciaMes As String = ""
        Dim locDtaFimCompetenciaMes As String = ""
        Dim locnrDiasTrab As Short

        Dim lococdFilial As Short

        '
        ' sem pagamento proporcional do 14s, atualiza o período integral
        '
        If Not snpInstalacao14s("InPagamentoProporcional").Value Then

            ' All parameters are passed on unchanged, and nothing below runs in this case.
            AtualizaPeriodo14sIntegral(parCdMatricula, parSqContrato, parDtSaldoSalario, parDataCalculo, parDataAdm, parDataNasc, parcdFilial, parcdEscalaTrab, parin14Sal, parRescisao)
            Exit Sub

        End If

        ' An invalid or empty calculation date falls back to the global reference date glbDtRef;
        ' every later step takes its year and month limits from parDataCalculo.
        If Not VB6.IsDate6(parDataCalculo) Then
            parDataCalculo = glbDtRef
        End If

        locnrAvosTrabalhados12s = 0

        ' The admission date is kept as text because the whole method works on date strings
        ' through the VB6 helpers; a later step compares the window start with it as a string.
        locDtaIniMeses = CStr(parDataAdm)

        ' The window end is the birthday in the calculation year, built as dd/mm plus the year and
        ' passed through AchaDataValida. Example: birth on 10/07 and a calculation date in March
        ' give an end of 10/07 in the calculation year, even though that lies after the
        ' calculation date.
        locDtaFimMeses = AchaDataValida(VB6.Format6(parDataNasc, "dd/mm") & "/" & Year(CDate(parDataCalculo)))

        ' The provisional start is one year earlier: 10/07 of the previous year in the example.
        locDtaIniPeriodo14s = VB6.DateAdd6("m", -12, locDtaFimMeses)

        ' Comparisons of yyyy/mm strings order dates by month only and ignore the day. If
        ' admission falls in or after the start month, the window starts on the admission day, so
        ' an admission on 20/09 of the previous year gives that date. Otherwise the window starts
        ' one month after the provisional start (10/08), leaving twelve months that end in the
        ' birthday month.
        If VB6.Format6(locDtaIniMeses, "yyyy/mm") >= VB6.Format6(locDtaIniPeriodo14s, "yyyy/mm") And VB6.Format6(locDtaFimMeses, "yyyy/mm") >= VB6.Format6(locDtaIniPeriodo14s, "yyyy/mm") Then
            'Adm no período e nasc depois da adm
            locDtaIniPeriodo14s = locDtaIniMeses

        Else

            locDtaIniPeriodo14s = VB6.DateAdd6("m", 1, locDtaIniPeriodo14s)

        End If

        ' With a saldo date, the window end follows it. A saldo in or before the birthday month
        ' becomes the end. A later saldo starts a new window the month after the birthday and ends
        ' on the saldo. The second test sees the end the first one may have set, so exactly one of
        ' the two branches applies.
        If VB6.IsDate6(parDtSaldoSalario) Then

            If VB6.Format6(parDtSaldoSalario, "yyyy/mm") <= VB6.Format6(locDtaFimMeses, "yyyy/mm") Then
                locDtaFimMeses = parDtSaldoSalario
            End If

            If VB6.Format6(parDtSaldoSalario, "yyyy/mm") > VB6.Format6(locDtaFimMeses, "yyyy/mm") Then
                locDtaIniPeriodo14s = VB6.DateAdd6("m", 1, locDtaFimMeses)
                locDtaFimMeses = parDtSaldoSalario
            End If
        End If

        ' Caps the span at twelve months. An admission on 20/07 of the year before an end of 10/07
        ' spans 12 month boundaries, and 12 + 1 = 13, so the start moves to 20/08. This shift is
        ' partly undone before the period row is written.
        If VB6.DateDiff6("m", locDtaIniPeriodo14s, locDtaFimMeses) + 1 = 13 Then

            locDtaIniPeriodo14s = VB6.DateAdd6("m", 1, locDtaIniPeriodo14s)

        End If

        ' locDtaCompetenciaMes is the loop cursor; it keeps the start's day and advances one month
        ' per pass.
        locDtaCompetenciaMes = locDtaIniPeriodo14s

        '
        ' monta a rs de faltas afastamento por mês
        '
        locSQL = "Delete * From Periodo14sAquisicaoMesesTrab"
        ' Clears this contract's monthly rows inside the window, so months that the loop no longer
        ' reaches do not keep stale rows. Date literals use the #mm/dd/yyyy# month-first form that
        ' the SQL date syntax reads, whatever the local format.
        locSQL = locSQL & " Where (cdMatricula = " & parCdMatricula
        locSQL = locSQL & " and SqContrato = " & CStr(parSqContrato) & ")"
        locSQL = locSQL & " and dtCompetencia between #" & VB6.Format6(locDtaIniPeriodo14s, "mm/dd/yyyy") & "#"
        locSQL = locSQL & " and #" & VB6.Format6(locDtaFimMeses, "mm/dd/yyyy") & "#"

        ' The delete runs through supCreateRecordset like a query; a false return rolls back and
        ' abandons the whole update.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        ' locDtaFimCompetencia trails the cursor by exactly one month, because both advance
        ' together at the end of each pass; the loop exit test measures the days from it to the
        ' saldo date.
        locDtaFimCompetencia = VB6.DateAdd6("m", -1, locDtaIniPeriodo14s)

        Dim ldtaIniIntervalo As String = ""

        Dim lostrIntervaloDiaEscala As String

        '
        'Não considerar feriado de outra unidade
        lostrIntervaloDiaEscala = BuscaInstalacaoFeriado(CStr(parCdMatricula), CStr(parSqContrato), CStr(parcdFilial))

        ' BuscaInstalacaoFeriado returns text with an '@'. When the part after it is '0', branch 0
        ' is passed down instead of parcdFilial; the part before it is handed to
        ' zzzBuscaFaltaAfastGRUPO. The code expects the '@' to be present.
        If Mid(lostrIntervaloDiaEscala, InStr(lostrIntervaloDiaEscala, "@") + 1) = "0" Then
            lococdFilial = 0
        Else
            lococdFilial = parcdFilial
        End If

        ' Keeps only the text before '@'; for 'X@1' this leaves 'X'.
        lostrIntervaloDiaEscala = Mid(lostrIntervaloDiaEscala, 1, InStr(lostrIntervaloDiaEscala, "@") - 1)

        ' Runs while the cursor month is within both the calculation month and the window end
        ' month. Past them, the loop still goes on while the saldo is a date in the same month as
        ' the last computed month end and lies at least 15 days after locDtaFimCompetencia.
        ' Because of OrElse, DateDiff6 is not reached when the saldo is not a date or its month
        ' differs.
        Do Until (VB6.Format6(locDtaCompetenciaMes, "yyyy/mm") > VB6.Format6(parDataCalculo, "yyyy/mm") Or VB6.Format6(locDtaCompetenciaMes, "yyyy/mm") > VB6.Format6(locDtaFimMeses, "yyyy/mm")) AndAlso (Not (VB6.Format6(parDtSaldoSalario, "yyyy/mm") = VB6.Format6(locDtaFimCompetenciaMes, "yyyy/mm") And IsDate6(parDtSaldoSalario)) OrElse CShort(DateDiff6("d", locDtaFimCompetencia, parDtSaldoSalario)) < 15)

            ' Months before the admission month are skipped entirely: they get no avo and no row.
            If VB6.Format6(locDtaIniMeses, "yyyy/mm") <= VB6.Format6(locDtaCompetenciaMes, "yyyy/mm") Then


                ' One avo per month processed; the total is capped at 12 after the loop.
                locnrAvosTrabalhados12s = locnrAvosTrabalhados12s + 1

                '
                ' caso do 14s proporcional, conta o avo da rescisão
                '
                If Not IsMissing6(parRescisao) Then
                    ' When IsMissing6 reports parRescisao as supplied, a thirteenth month restarts
                    ' the count at 1 instead of being left for the cap after the loop.
                    If locnrAvosTrabalhados12s = 13 Then
                        locnrAvosTrabalhados12s = 1
                    End If
                End If

                ' One month and one day after the cursor; it is used only to compare against the
                ' saldo month when an existing lost month is updated.
                ldtaIniIntervalo = VB6.DateAdd6("d", 1, VB6.DateAdd6("m", 1, locDtaCompetenciaMes))

                ' With a saldo date, each month runs from the cursor's own day, so 10/08 gives
                ' 10/08 to 09/09; otherwise it runs from the first of the month.
                If IsDate6(parDtSaldoSalario) Then
                    locDtaIniCompetenciaMes = locDtaCompetenciaMes
                Else

                    locDtaIniCompetenciaMes = "01/" & VB6.Format6(locDtaCompetenciaMes, "mm/yyyy")

                End If

                ' The month end is one day before the same day of the next month: 01/02 gives
                ' 28/02 or 29/02, and 10/08 gives 09/09.
                locDtaFimCompetenciaMes = VB6.DateAdd6("d", -1, VB6.DateAdd6("m", 1, locDtaIniCompetenciaMes))

                ' In the admission month the count starts on the admission day while the end
                ' stays, so a part month yields fewer days.
                If VB6.Format6(locDtaIniMeses, "yyyy/mm") = VB6.Format6(locDtaCompetenciaMes, "yyyy/mm") Then

                    locDtaIniCompetenciaMes = locDtaIniMeses

                End If

                '*******************************************************************************************
                'Trecho adicionado para não considerar dia 31(atualiza a FP com dias a mais, devido o mês não ter dia 31)
                '******************************************************************************************
                If Day(CDate(locDtaFimCompetenciaMes)) = 31 And snpInstalacao14s("InMes30Dias").Value Then
                    ' With InMes30Dias, a month ending on the 31st loses that day, so 01/01 to
                    ' 31/01 counts 30 days.
                    locDtaFimCompetenciaMes = VB6.DateAdd6("d", -1, locDtaFimCompetenciaMes)

                End If

                '*******************************************************************************************
                'Trecho adicionado para não considera dia 30 de fevereiro(atualiza a FP com dias a mais, devido o mês fevereiro ter dia 30 ou 31)
                '*******************************************************************************************
                If Month(CDate(locDtaFimCompetenciaMes)) = 2 And snpInstalacao14s("InMesFev30Dias").Value Then

                    ' With InMesFev30Dias, February is stretched to 30 days. In a non-leap year
                    ' 01/02 to 28/02 becomes 01/02 to 02/03, giving 29 + 1 = 30; in a leap year
                    ' 29/02 moves one day to 01/03, which also gives 30.
                    If Day(CDate(locDtaFimCompetenciaMes)) = 28 Then
                        locDtaFimCompetenciaMes = VB6.DateAdd6("d", 2, locDtaFimCompetenciaMes)
                    Else
                        locDtaFimCompetenciaMes = VB6.DateAdd6("d", 1, locDtaFimCompetenciaMes)
                    End If

                End If

                ' Calendar days of the month with both ends included.
                locnrDiasTrab = DateDiff6("d", locDtaIniCompetenciaMes, locDtaFimCompetenciaMes) + 1

                '
                ' caso inverta meses
                '
                If locnrDiasTrab < 0 Then
                    ' A negative count, which arises when the adjusted start lies after the end,
                    ' is stored as 0.
                    locnrDiasTrab = 0
                End If

                ' Returns, through the ByRef argument locnrDiasFeriasMes, the first positive group
                ' figure for this month's range (or 0). Below, that figure is written to
                ' NrDiasAfastamentoMes and subtracted from the days worked. The branch and
                ' interval text chosen before the loop are passed on.
                zzzBuscaFaltaAfastGRUPO(parCdMatricula, parSqContrato, CDate(locDtaIniCompetenciaMes), CDate(locDtaFimCompetenciaMes), locnrDiasFeriasMes, lococdFilial, parcdEscalaTrab, lostrIntervaloDiaEscala)

                ' Looks up the row for this exact competence date; a stored row matches only when
                ' its date equals the cursor date, day included.
                locSQL = "Select * From Periodo14sAquisicaoMesesTrab"
                locSQL = locSQL & " Where (cdMatricula = " & parCdMatricula
                locSQL = locSQL & "    and SqContrato = " & CStr(parSqContrato) & ")"
                locSQL = locSQL & " and DtCompetencia = #" & VB6.Format6(locDtaCompetenciaMes, "mm/dd/yyyy") & "#"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locRsPeriodo14sAquisicaoMesesTrab) Then
                    supRollback()
                    Exit Sub
                End If

                ' With no row, one is inserted. The columns receive, in order: days worked, 0 for
                ' NrDiasFeriasMes, locnrDiasAusenciaMes, the group figure, and the days left after
                ' subtracting both as NrDias14salarioMes.
                If locRsPeriodo14sAquisicaoMesesTrab.EOF Then

                    glbSQL = "INSERT INTO Periodo14sAquisicaoMesesTrab ("
                    glbSQL = glbSQL & "cdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "DtCompetencia, "
                    glbSQL = glbSQL & "nrDiasTrabalhados, "
                    glbSQL = glbSQL & "NrDiasFeriasMes, "
                    glbSQL = glbSQL & "NrDiasAusenciaMes, "
                    glbSQL = glbSQL & "NrDiasAfastamentoMes, "
                    glbSQL = glbSQL & "NrDias14salarioMes, "
                    glbSQL = glbSQL & "stPerdeAvosMes) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & parCdMatricula
                    glbSQL = glbSQL & ", " & CStr(parSqContrato)
                    glbSQL = glbSQL & ", #" & VB6.Format6(locDtaCompetenciaMes, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & ", " & CStr(locnrDiasTrab)
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", " & locnrDiasAusenciaMes
                    glbSQL = glbSQL & ", " & locnrDiasFeriasMes
                    glbSQL = glbSQL & ", " & locnrDiasTrab - (locnrDiasAusenciaMes + locnrDiasFeriasMes)

                    ' A month is lost when its remaining days fall below the installation's
                    ' NrDiasMesAquisicao, or always when parin14Sal is 0. Example: with a limit of
                    ' 15, a 30-day month with 18 group days leaves 12, so it is flagged 'S' and
                    ' added to locnrAvosPerdidos. It still counted as an avo above.
                    If locnrDiasTrab - (locnrDiasAusenciaMes + locnrDiasFeriasMes) < snpInstalacao14s("NrDiasMesAquisicao").Value Or parin14Sal = 0 Then
                        '
                        ' inPagamentoMesesParcialmente = false ,retirar e provisionar meses incompletos de afastamento
                        '
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                        locnrAvosPerdidos = locnrAvosPerdidos + 1
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                    End If

                    glbSQL = glbSQL & ")"

                Else
                    ' With an existing row, the same values are rewritten by UPDATE instead of
                    ' inserted.
                    glbSQL = "UPDATE Periodo14sAquisicaoMesesTrab SET "
                    glbSQL = glbSQL & "nrDiasTrabalhados = " & CStr(locnrDiasTrab)
                    glbSQL = glbSQL & ", NrDiasFeriasMes = 0"
                    glbSQL = glbSQL & ", NrDiasAusenciaMes = " & locnrDiasAusenciaMes
                    glbSQL = glbSQL & ", NrDiasAfastamentoMes = " & locnrDiasFeriasMes
                    glbSQL = glbSQL & ", NrDias14salarioMes = " & locnrDiasTrab - (locnrDiasAusenciaMes + locnrDiasFeriasMes)

                    If locnrDiasTrab - (locnrDiasAusenciaMes + locnrDiasFeriasMes) < snpInstalacao14s("NrDiasMesAquisicao").Value Or parin14Sal = 0 Then
                        '
                        ' inPagamentoMesesParcialmente = false ,retirar e provisionar meses incompletos de afastamento
                        '
                        glbSQL = glbSQL & ", stPerdeAvosMes = " & Chr(34) & supDuplicaAspas("S") & Chr(34)
                        locnrAvosPerdidos = locnrAvosPerdidos + 1

                        ' If the saldo falls in the month of ldtaIniIntervalo, normally the month
                        ' after the cursor, the lost count is set to 1, replacing whatever this
                        ' run had counted so far.
                        If VB6.Format6(parDtSaldoSalario, "yyyy/mm") = VB6.Format6(ldtaIniIntervalo, "yyyy/mm") Then

                            locnrAvosPerdidos = 1

                        End If

                    Else
                        glbSQL = glbSQL & ", stPerdeAvosMes = " & Chr(34) & supDuplicaAspas("N") & Chr(34)

                    End If

                    ' The WHERE reuses the key values read back from the recordset, so the update
                    ' hits exactly the row found above.
                    glbSQL = glbSQL & " WHERE (cdMatricula = " & locRsPeriodo14sAquisicaoMesesTrab("cdMatricula").Value
                    glbSQL = glbSQL & "   AND SqContrato = " & locRsPeriodo14sAquisicaoMesesTrab("sqContrato").Value & ")"
                    glbSQL = glbSQL & "   AND dtCompetencia = #" & VB6.Format6(locRsPeriodo14sAquisicaoMesesTrab("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                End If

                ' Runs the INSERT or UPDATE text; a false return rolls back and ends the method.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Closed on this path; the next pass opens a fresh recordset for the next
                ' competence date.
                locRsPeriodo14sAquisicaoMesesTrab.Close()

            End If

            '
            locDtaCompetenciaMes = VB6.DateAdd6("m", 1, locDtaCompetenciaMes)

            ' Both cursors advance even for months skipped before admission, keeping the one-month
            ' gap the exit test relies on.
            locDtaFimCompetencia = VB6.DateAdd6("m", 1, locDtaFimCompetencia)

        Loop

        '***************************************************************************************
        'Controlar meses trabalhados maiores que 12.
        '***************************************************************************************

        If locnrAvosTrabalhados12s > 12 Then
            ' A period never reports more than 12 avos, even when the loop ran more than twelve
            ' passes.
            locnrAvosTrabalhados12s = 12
        End If

        Dim locnrAnoPeriodo As Short

        ' The period is identified by the year of the window end, so a saldo in a later year files
        ' the months under that year.
        locnrAnoPeriodo = Year(CDate(locDtaFimMeses))

        ' Unless the start is still the admission date text, the stored start moves one month
        ' back. In the example, 10/08 is stored as 10/07 of the previous year, exactly one year
        ' before the end.
        If locDtaIniPeriodo14s <> locDtaIniMeses Then
            locDtaIniPeriodo14s = VB6.DateAdd6("m", -1, locDtaIniPeriodo14s)
        End If

        '
        ' atualiza ou inclui no periodo14s
        '
        locSQL = "Select * From Periodo14sAquisicao"
        ' Reads this contract's period row for the year, to choose between insert and update and
        ' to reuse its stored complement.
        locSQL = locSQL & " Where (cdMatricula = " & parCdMatricula
        locSQL = locSQL & " and SqContrato = " & CStr(parSqContrato) & ")"
        locSQL = locSQL & " and nrAnoPeriodo = " & locnrAnoPeriodo

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locRsPeriodo14sAquisicao) Then
            supRollback()
            Exit Sub
        End If

        ' Declared without a type, so these hold Object values; the dates keep the string form
        ' computed above.
        Dim ldtDtFimPeriodo
        Dim ldtDTInicioPeriodo
        Dim llnrAvosComplemento

        ldtDtFimPeriodo = locDtaFimMeses
        ldtDTInicioPeriodo = locDtaIniPeriodo14s

        ' A new period starts with no complement avos.
        If locRsPeriodo14sAquisicao.EOF = True Then
            llnrAvosComplemento = 0
        Else
            ' An existing complement is reused, but clamped against the worked avos so the two
            ' together fit what the period can still hold.
            llnrAvosComplemento = locRsPeriodo14sAquisicao("nrAvosComplemento").Value

            '
            ' caso de todos os meses acima nao fecharem mesesperdidos e nrAvosTrabalhados , pois tinha afastamento ou era integral
            ' neste caso o nrAvosComplemento pode ser maior do q o mês q estou calc do período
            '
            If IsDate6(parDtSaldoSalario) Then

                ' For a period of an earlier year than the saldo, the cap is 12 minus the worked
                ' avos: a stored 6 with 8 worked becomes 4. Otherwise the cap is the worked avos
                ' minus the saldo month: 10 worked with a saldo in March (3) allows 7.
                If Val(locRsPeriodo14sAquisicao("nrAnoPeriodo").Value) < Year(CDate(parDtSaldoSalario)) Then

                    If llnrAvosComplemento > 12 - locnrAvosTrabalhados12s Then
                        llnrAvosComplemento = 12 - locnrAvosTrabalhados12s
                    End If

                Else

                    If llnrAvosComplemento > locnrAvosTrabalhados12s - Month(CDate(parDtSaldoSalario)) Then
                        llnrAvosComplemento = locnrAvosTrabalhados12s - Month(CDate(parDtSaldoSalario))
                    End If

                End If

            Else
                ' The same clamp, keyed on the calculation date. Here the same-year cap is the
                ' calculation month minus the worked avos: month 9 with 5 worked allows 4.
                If Val(locRsPeriodo14sAquisicao("nrAnoPeriodo").Value) < Year(CDate(parDataCalculo)) Then

                    If llnrAvosComplemento > 12 - locnrAvosTrabalhados12s Then
                        llnrAvosComplemento = 12 - locnrAvosTrabalhados12s
                    End If

                Else

                    If llnrAvosComplemento > Month(CDate(parDataCalculo)) - locnrAvosTrabalhados12s Then
                        llnrAvosComplemento = Month(CDate(parDataCalculo)) - locnrAvosTrabalhados12s
                    End If

                End If

            End If

        End If

        ' A cap that went negative is stored as 0; for example, 3 worked avos with a saldo in May
        ' gives 3 - 5 = -2.
        If llnrAvosComplemento < 0 Then
            llnrAvosComplemento = 0
        End If

        '
        ' atualiza o período de aquisição
        '

        If locRsPeriodo14sAquisicao.EOF = True Then

            ' A new period row always gets nrAvosPeriodo 12 and NrAvosAbonados 0.
            glbSQL = "INSERT INTO Periodo14sAquisicao ("
            glbSQL = glbSQL & "cdMatricula, "
            glbSQL = glbSQL & "SqContrato, "
            glbSQL = glbSQL & "NrAnoPeriodo, "
            glbSQL = glbSQL & "nrAvosPeriodo, "
            glbSQL = glbSQL & "nrAvosPerdidos, "
            glbSQL = glbSQL & "nrAvosTrabalhados, "
            glbSQL = glbSQL & "NrAvosAbonados, "
            glbSQL = glbSQL & "NrAvosComplemento, "
            glbSQL = glbSQL & "DtInicioPeriodo, "
            glbSQL = glbSQL & "dtFimPeriodo) "

            glbSQL = glbSQL & "VALUES ("

            glbSQL = glbSQL & parCdMatricula
            glbSQL = glbSQL & ", " & CStr(parSqContrato)
            glbSQL = glbSQL & ", " & CStr(locnrAnoPeriodo)
            glbSQL = glbSQL & ", " & CStr(12)
            glbSQL = glbSQL & ", " & CStr(locnrAvosPerdidos)
            glbSQL = glbSQL & ", " & CStr(locnrAvosTrabalhados12s)
            glbSQL = glbSQL & ", " & CStr(0)
            glbSQL = glbSQL & ", " & llnrAvosComplemento

            glbSQL = glbSQL & ", #" & VB6.Format6(ldtDTInicioPeriodo, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", #" & VB6.Format6(ldtDtFimPeriodo, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ")"

        Else

            ' An existing row has its counts, complement and both dates overwritten.
            glbSQL = "UPDATE Periodo14sAquisicao SET "
            glbSQL = glbSQL & " nrAvosPeriodo = " & CStr(12)
            glbSQL = glbSQL & ", nrAvosPerdidos = " & CStr(locnrAvosPerdidos)
            glbSQL = glbSQL & ", nrAvosTrabalhados = " & CStr(locnrAvosTrabalhados12s)

            ' Abonados are only lowered to the lost count, never raised: a stored 3 with 1 lost
            ' becomes 1, and a stored 0 stays 0.
            If locRsPeriodo14sAquisicao("nrAvosAbonados").Value > locnrAvosPerdidos Then
                glbSQL = glbSQL & ", NrAvosAbonados = " & CStr(locnrAvosPerdidos)
            End If

            glbSQL = glbSQL & ", NrAvosComplemento = " & llnrAvosComplemento
            glbSQL = glbSQL & ", DtInicioPeriodo = #" & VB6.Format6(ldtDTInicioPeriodo, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", dtFimPeriodo = #" & VB6.Format6(ldtDtFimPeriodo, "mm/dd/yyyy") & "#"

            glbSQL = glbSQL & " Where (cdMatricula = " & locRsPeriodo14sAquisicao("cdMatricula").Value
            glbSQL = glbSQL & "    and SqContrato = " & locRsPeriodo14sAquisicao("sqContrato").Value & ")"
            glbSQL = glbSQL & "   and nrAnoPeriodo = " & locRsPeriodo14sAquisicao("nrAnoPeriodo").Value

        End If

        ' A failure here closes the period recordset before rolling back.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            locRsPeriodo14sAquisicao.Close()
            supRollback()
            Exit Sub
        End If

        locRsPeriodo14sAquisicao.Close()

    End Sub
    ''' <summary>
    ''' Integral version. The same window is computed, but the period is either complete (12 avos)
    ''' or not (0). No monthly rows are written, and lost, abonado and complement avos are stored as
    ''' 0. An admission inside the window, a saldo date before the window end, or any positive group
    ''' figure for the window each give 0.
    ''' </summary>
    Public Sub AtualizaPeriodo14sIntegral(parCdMatricula As Integer, parSqContrato As Short, parDtSaldoSalario As String, parDataCalculo As String, parDataAdm As Date, parDataNasc As Date, parcdFilial As Short, parcdEscalaTrab As Short, parin14Sal As Short, Optional parRescisao As Short = 0)

        Dim locDtaIniMeses As String = ""
        Dim locDtaFimMeses As String = ""

        Dim locDtaIniPeriodo14s As String = ""
        Dim locRsPeriodo14sAquisicao As DAORecordset
        Dim locnrDiasFeriasMes As Integer
        Dim locnrAvosTrabalhados12s As Short

        Dim locnrAnoPeriodo As Short
        Dim lostrIntervaloDiaEscala As String = ""
        Dim lococdFilial As Short

        '
        'Período 14s tem mesma data de inicio de período de férias(só 1 hist de férias)
        'se for integral nrAvos trab 12
        'Se for proporcional nrAvos trab pode ser menor que 12
        'nrAvosAbonados só para 1o período cedido por aniversário(em vidas migradas)
        '

        If Not VB6.IsDate6(parDataCalculo) Then
            ' Same fallback to glbDtRef as in AtualizaPeriodo14s.
            parDataCalculo = glbDtRef
        End If

        ' Starts from a full twelve-month period; the checks below can only reduce it to 0.
        locnrAvosTrabalhados12s = 12

        locDtaIniMeses = CStr(parDataAdm)

        ' The window end and provisional start are derived exactly as in AtualizaPeriodo14s.
        locDtaFimMeses = AchaDataValida(VB6.Format6(parDataNasc, "dd/mm") & "/" & Year(CDate(parDataCalculo)))

        locDtaIniPeriodo14s = VB6.DateAdd6("m", -12, locDtaFimMeses)

        If VB6.Format6(locDtaIniMeses, "yyyy/mm") >= VB6.Format6(locDtaIniPeriodo14s, "yyyy/mm") And VB6.Format6(locDtaFimMeses, "yyyy/mm") >= VB6.Format6(locDtaIniPeriodo14s, "yyyy/mm") Then
            'Adm no período e nasc depois da adm
            locDtaIniPeriodo14s = locDtaIniMeses
            ' An admission inside the window means the full year was not served, so no avos.
            locnrAvosTrabalhados12s = 0
        Else

            locDtaIniPeriodo14s = VB6.DateAdd6("m", 1, locDtaIniPeriodo14s)

        End If

        '
        'Se estiver em período de aquisição
        '
        If VB6.IsDate6(parDtSaldoSalario) Then
            ' Unlike the proportional version, this compares full dates and leaves the window end
            ' in place: a saldo even one day before the birthday zeroes the avos.
            If VB6.Format6(parDtSaldoSalario, "yyyy/mm/dd") < VB6.Format6(locDtaFimMeses, "yyyy/mm/dd") Then
                locnrAvosTrabalhados12s = 0
            End If
        End If

        ' Same thirteen-month cap as in the proportional version.
        If VB6.DateDiff6("m", locDtaIniPeriodo14s, locDtaFimMeses) + 1 = 13 Then

            locDtaIniPeriodo14s = VB6.DateAdd6("m", 1, locDtaIniPeriodo14s)

        End If

        ' Applied before the group lookup here, so the absence search runs from the stored start,
        ' one year before the end, to the end itself.
        If locDtaIniPeriodo14s <> locDtaIniMeses Then
            locDtaIniPeriodo14s = VB6.DateAdd6("m", -1, locDtaIniPeriodo14s)
        End If

        '
        'Não considerar feriado de outra unidade
        lostrIntervaloDiaEscala = BuscaInstalacaoFeriado(CStr(parCdMatricula), CStr(parSqContrato), CStr(parcdFilial))

        ' Same '@' split as in AtualizaPeriodo14s: branch 0 when the part after '@' is '0', with
        ' the part before it passed to the group lookup.
        If Mid(lostrIntervaloDiaEscala, InStr(lostrIntervaloDiaEscala, "@") + 1) = "0" Then
            lococdFilial = 0
        Else
            lococdFilial = parcdFilial
        End If

        lostrIntervaloDiaEscala = Mid(lostrIntervaloDiaEscala, 1, InStr(lostrIntervaloDiaEscala, "@") - 1)

        ' The lookup is skipped when the avos are already 0; locnrDiasFeriasMes then keeps its
        ' default of 0.
        If locnrAvosTrabalhados12s > 0 Then

            zzzBuscaFaltaAfastGRUPO(parCdMatricula, parSqContrato, CDate(locDtaIniPeriodo14s), CDate(locDtaFimMeses), locnrDiasFeriasMes, lococdFilial, parcdEscalaTrab, lostrIntervaloDiaEscala)

        End If

        ' Any positive group figure over the whole window removes the full period.
        If locnrDiasFeriasMes > 0 Then
            locnrAvosTrabalhados12s = 0
        End If

        ' The year of the window end identifies the period row, as in the proportional version.
        locnrAnoPeriodo = Year(CDate(locDtaFimMeses))

        ' atualiza ou inclui no periodo14s
        '
        locSQL = "Select * From Periodo14sAquisicao"
        locSQL = locSQL & " Where (cdMatricula = " & parCdMatricula
        locSQL = locSQL & " and SqContrato = " & CStr(parSqContrato) & ")"
        locSQL = locSQL & " and nrAnoPeriodo = " & locnrAnoPeriodo

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locRsPeriodo14sAquisicao) Then
            supRollback()
            Exit Sub
        End If

        '
        ' atualiza o período de aquisição
        '
        If locRsPeriodo14sAquisicao.EOF = True Then

            ' Insert with fixed zeros for lost, abonado and complement avos.
            glbSQL = "INSERT INTO Periodo14sAquisicao ("
            glbSQL = glbSQL & "cdMatricula, "
            glbSQL = glbSQL & "SqContrato, "
            glbSQL = glbSQL & "NrAnoPeriodo, "
            glbSQL = glbSQL & "nrAvosPeriodo, "
            glbSQL = glbSQL & "nrAvosPerdidos, "
            glbSQL = glbSQL & "nrAvosTrabalhados, "
            glbSQL = glbSQL & "NrAvosAbonados, "
            glbSQL = glbSQL & "NrAvosComplemento, "
            glbSQL = glbSQL & "DtInicioPeriodo, "
            glbSQL = glbSQL & "dtFimPeriodo) "

            glbSQL = glbSQL & "VALUES ("

            glbSQL = glbSQL & parCdMatricula
            glbSQL = glbSQL & ", " & CStr(parSqContrato)
            glbSQL = glbSQL & ", " & CStr(locnrAnoPeriodo)
            glbSQL = glbSQL & ", " & CStr(12)
            glbSQL = glbSQL & ", " & CStr(0)
            glbSQL = glbSQL & ", " & CStr(locnrAvosTrabalhados12s)
            glbSQL = glbSQL & ", " & CStr(0)
            glbSQL = glbSQL & ", " & CStr(0)
            glbSQL = glbSQL & ", #" & VB6.Format6(locDtaIniPeriodo14s, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", #" & VB6.Format6(locDtaFimMeses, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ")"

        Else

            ' The update writes the same fields, resetting NrAvosAbonados and NrAvosComplemento to
            ' 0 whatever they held.
            glbSQL = "UPDATE Periodo14sAquisicao SET "
            glbSQL = glbSQL & " nrAvosPeriodo = " & CStr(12)
            glbSQL = glbSQL & ", nrAvosPerdidos = " & CStr(0)
            glbSQL = glbSQL & ", nrAvosTrabalhados = " & CStr(locnrAvosTrabalhados12s)

            glbSQL = glbSQL & ", NrAvosAbonados = " & CStr(0)

            glbSQL = glbSQL & ", NrAvosComplemento = " & CStr(0)

            glbSQL = glbSQL & ", DtInicioPeriodo = #" & VB6.Format6(locDtaIniPeriodo14s, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", dtFimPeriodo = #" & VB6.Format6(locDtaFimMeses, "mm/dd/yyyy") & "#"

            glbSQL = glbSQL & " Where (cdMatricula = " & locRsPeriodo14sAquisicao("cdMatricula").Value
            glbSQL = glbSQL & "    and SqContrato = " & locRsPeriodo14sAquisicao("sqContrato").Value & ")"
            glbSQL = glbSQL & "   and nrAnoPeriodo = " & locRsPeriodo14sAquisicao("nrAnoPeriodo").Value

        End If

        ' A failure closes the recordset and rolls back.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            locRsPeriodo14sAquisicao.Close()

            supRollback()
            Exit Sub
        End If

        locRsPeriodo14sAquisicao.Close()

    End Sub

    ''' <summary>
    ''' Computes absence and leave days for a date range, per configured group, and returns one
    ''' figure through parnrDiasFaltaAfastPeriodo. It loads three sets overlapping the range:
    ''' functional events, leaves plus cedência intervals, and attendance absences. For each group
    ''' in GRUPO_FALTAS_AFAST_14SAL it adds up the days of its items: absences by reason, leaves by
    ''' reason and interval, and events at one per match. Matching absences and leaves are appended
    ''' to glfPeriodoAquisicaoFaltaAfast. Group totals may be replaced by a value from the group's
    ''' day tiers, and the first positive result is returned.
    ''' </summary>
    Private Sub zzzBuscaFaltaAfastGRUPO(parCdMatricula As Integer, parSqContrato As Short, pardtInicioPeriodo As Date, pardtFimPeriodo As Date, ByRef parnrDiasFaltaAfastPeriodo As Integer, parcdFilial As Short, parcdEscalaTrabalho As Short, parnrSequenciaIndicador As String)
        '
        'Levanta por grupo de faltas e afastamentos os itens que tem o tipo de evento retratado pelo usuário. Se o grupo possuir itens do tipo evento, devem levantar todos os eventos que o
        'empregado teve no período. Se o tipo do item de grupo for afastamento levantar os dias de afastamento do("GrupoFaltaAfastItem")
        '
        Dim locnrDiasFaltaAfastPeriodo As Short

        Dim locnrDiasFaltaAfast As Integer
        Dim locHrsFaltaAfast As Double
        Dim locrsEVENTO As DAORecordset
        Dim locrsAfastamento As DAORecordset
        Dim locrsAUSENCIA As DAORecordset

        Dim locrsGrupoFaltasAfast As DAORecordset
        Dim locrsGrupoFaltasAfastItem As DAORecordset
        Dim locrsGrupoFaltasAfastItemDia As DAORecordset
        Dim loclngcontador As Short
        Dim locparamGRUPO_EVENTO(,) As Object
        Dim loclngMaiorNrDiasTab As Integer
        Dim lococd_Grupo As Short

        Dim locdtaInicioAfastamento As String = ""
        Dim locdtaFimAfastamento As String = ""

        Dim locIntervaloAusencia As String = ""
        Dim locntxCedencia As String = ""
        Dim loclngI As Short
        Dim locarrIntervaloAusencia() As String
        Dim lodtaInicioUltimaAusencia As String = ""
        Dim lodtaFimUltimaAusencia As String = ""

        Dim locrsAfastamentocontinuidade As DAORecordset
        Dim locSQL As String

        ' Reset so that the earliest-end selection below starts empty on every call.
        glcdtainicio_separado = ""
        glcdtafim_separado = ""

        '
        ' ver faltas por grupo
        '
        glbSQL = "SELECT GRUPO_EVENTO.* From GRUPO_EVENTO, EventoFuncional "
        ' Selects events of this contract that belong to an event group, matched on event,
        ' occurrence and level. The four OR tests keep any occurrence overlapping the range: one
        ' that starts in it, ends in it, is open-ended and started by its end, or spans it.
        glbSQL = glbSQL & " Where (EventoFuncional.cdMatricula = " & parCdMatricula
        glbSQL = glbSQL & " and EventoFuncional.SqContrato = " & CStr(parSqContrato) & ")"

        glbSQL = glbSQL & " and GRUPO_EVENTO.cd_Evento = EventoFuncional.cdEvento"
        glbSQL = glbSQL & " and GRUPO_EVENTO.cd_Ocorrencia = EventoFuncional.cdOcorrencia"
        glbSQL = glbSQL & " and GRUPO_EVENTO.cd_Nivel = EventoFuncional.cdNivel"

        glbSQL = glbSQL & " and ((dtEventoOcorrencia Between #" & VB6.Format6(pardtInicioPeriodo, "mm/dd/yyyy") & "# and #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (dtFimOcorrencia Between #" & VB6.Format6(pardtInicioPeriodo, "mm/dd/yyyy") & "# and #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (dtFimOcorrencia is null and dtEventoOcorrencia <= #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (dtFimOcorrencia >= #" & VB6.Format6(pardtInicioPeriodo, "mm/dd/yyyy") & "# and dtEventoOcorrencia <= #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#))"

        ' Each load failure just leaves the method without a rollback; parnrDiasFaltaAfastPeriodo
        ' then keeps the value it had on entry.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locrsEVENTO) Then
            Exit Sub
        End If

        ' A union of cedência periods and leave intervals. Cedência rows are tagged TipoCalendario
        ' '8' with sqIntervalo 1 and are limited to reasons whose interval has inMovimentoCedencia
        ' = -1; leave intervals are tagged '6'. Ordering by TipoCalendario descending puts every
        ' '8' row first, so cedência intervals are collected into locIntervaloAusencia before any
        ' leave is clipped against them.
        glbSQL = " SELECT  HistoricoCedencia.dtInicio as dtInicioIntervalo, dtInicio , dtFim, '8' as TipoCalendario, "
        glbSQL = glbSQL & " CdAfastamento as cdMotivo, 1 as sqIntervalo "
        glbSQL = glbSQL & " From HistoricoCedencia "
        glbSQL = glbSQL & " Where (HistoricoCedencia.CdMatricula=" & parCdMatricula
        glbSQL = glbSQL & "    and HistoricoCedencia.SqContrato=" & CStr(parSqContrato) & ")"
        glbSQL = glbSQL & " and ((HistoricoCedencia.dtInicio Between #" & VB6.Format6(pardtInicioPeriodo, "mm/dd/yyyy") & "# and #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (HistoricoCedencia.dtFim Between #" & VB6.Format6(pardtInicioPeriodo, "mm/dd/yyyy") & "# and #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (HistoricoCedencia.dtFim is null"
        glbSQL = glbSQL & "   and HistoricoCedencia.dtInicio <= #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (HistoricoCedencia.dtFim >  #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & "   and HistoricoCedencia.dtInicio <= #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#))"
        glbSQL = glbSQL & "   and HistoricoCedencia.cdAfastamento in("
        glbSQL = glbSQL & "   Select MotivoAfastamento.cdAfastamento from MotivoAfastamento, MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & "   where MotivoAfastamentoIntervalo.cdAfastamento = MotivoAfastamento.cdAfastamento"
        glbSQL = glbSQL & "     and inMovimentoCedencia = -1"
        glbSQL = glbSQL & ")"

        glbSQL = glbSQL & " UNION SELECT HistoricoAfastamentoIntervalo.dtInicioIntervalo, HistoricoAfastamentoIntervalo.dtInicioIntervalo as dtInicio, dtFimIntervalo as dtFim, '6' as TipoCalendario, "
        glbSQL = glbSQL & " HistoricoAfastamentoIntervalo.CdAfastamento as cdMotivo, HistoricoAfastamentoIntervalo.sqIntervalo From HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo "
        glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & parCdMatricula
        glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.SqContrato=" & CStr(parSqContrato) & ")"
        glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.dtInicioIntervalo Between #" & VB6.Format6(pardtInicioPeriodo, "mm/dd/yyyy") & "# and #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "  or (HistoricoAfastamentoIntervalo.dtFimIntervalo Between #" & VB6.Format6(pardtInicioPeriodo, "mm/dd/yyyy") & "# and #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "  or (HistoricoAfastamentoIntervalo.dtFimIntervalo is null"
        glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.dtInicioIntervalo <= #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "  or (HistoricoAfastamentoIntervalo.dtFimIntervalo >  #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.dtInicioIntervalo <= #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#))"
        glbSQL = glbSQL & " and MotivoAfastamentoIntervalo.cdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        glbSQL = glbSQL & " and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
        glbSQL = glbSQL & " order by TipoCalendario desc, dtInicioIntervalo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locrsAfastamento) Then
            Exit Sub
        End If

        'Tratar ausencia
        glbSQL = "SELECT dtInicio, dtFim, '7' as TipoCalendario, ausencia.cdAusencia as cdMotivo, nrHorasDiurnas, nrHorasNoturnas, nrHorasExcedeDiurnas, nrHorasExcedeNoturnas, inSituacao "
        ' Attendance absences, tagged '7': rows with an absence code that overlap the range by the
        ' same four tests, excluding inSituacao 'S', ordered by start. The four hour columns feed
        ' the hour-based absences.
        glbSQL = glbSQL & " from MovimentoFrequencia, ausencia"
        glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula=" & parCdMatricula
        glbSQL = glbSQL & " and MovimentoFrequencia.SqContrato=" & CStr(parSqContrato) & ")"
        glbSQL = glbSQL & " and ((MovimentoFrequencia.DtInicio Between #" & VB6.Format6(pardtInicioPeriodo, "mm/dd/yyyy") & "# and #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "  or (MovimentoFrequencia.DtFim Between #" & VB6.Format6(pardtInicioPeriodo, "mm/dd/yyyy") & "# and #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "  or (MovimentoFrequencia.DtFim is null"
        glbSQL = glbSQL & " and MovimentoFrequencia.DtInicio <= #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "  or (MovimentoFrequencia.DtFim >  #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and MovimentoFrequencia.DtInicio <= #" & VB6.Format6(pardtFimPeriodo, "mm/dd/yyyy") & "#))"
        glbSQL = glbSQL & " and MovimentoFrequencia.cdAusencia > 0"
        glbSQL = glbSQL & " and ausencia.cdAusencia = MovimentoFrequencia.cdAusencia"
        glbSQL = glbSQL & " and MovimentoFrequencia.inSituacao <> 'S'"
        glbSQL = glbSQL & " order by MovimentoFrequencia.DtInicio"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locrsAUSENCIA) Then
            Exit Sub
        End If
        '
        ' grupos de faltas e afastamentos do 14s
        '
        ReDim locparamGRUPO_EVENTO(3, 0)
        ' locparamGRUPO_EVENTO, sized above with only column 0, collects one entry per column: row
        ' 1 is the group code, row 2 the figure and row 3 'Perde'. Column 0 is never filled, and
        ' the final scan starts at column 1. This query lists the groups that apply here.
        glbSQL = "SELECT * from GRUPO_FALTAS_AFAST_14SAL, GrupoFaltaAfast "
        glbSQL = glbSQL & " Where GRUPO_FALTAS_AFAST_14SAL.cd_Grupo = GrupoFaltaAfast.cdGrupo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locrsGrupoFaltasAfast) Then
            Exit Sub
        End If

        ' Groups are processed in the order the query returns them, and that order decides which
        ' positive figure is returned at the end.
        Do While locrsGrupoFaltasAfast.EOF = False

            ' Items of the current group; tpItem decides which loaded set an item is matched
            ' against.
            glbSQL = "SELECT GrupoFaltaAfastItem.*, tpItem, sqIntervalo from GrupoFaltaAfastItem,GrupoFaltaAfast"
            glbSQL = glbSQL & " Where GrupoFaltaAfastItem.cdGrupo = " & locrsGrupoFaltasAfast("cdGrupo").Value
            glbSQL = glbSQL & " and GrupoFaltaAfast.cdGrupo = GrupoFaltaAfastItem.cdGrupo "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locrsGrupoFaltasAfastItem) Then
                Exit Sub
            End If

            ' Per-group accumulator; all items of the same group add into it.
            locnrDiasFaltaAfastPeriodo = 0

            Do While locrsGrupoFaltasAfastItem.EOF = False

                Select Case locrsGrupoFaltasAfastItem("tpItem").Value

                    ' Absence items. The absence set is rewound because every item and every group
                    ' scans it again; the RecordCount guard avoids MoveFirst on an empty set.
                    Case 1
                        '
                        'tipo evento
                        '
                        If locrsAUSENCIA.RecordCount > 0 Then
                            locrsAUSENCIA.MoveFirst()
                        End If
                        Do While locrsAUSENCIA.EOF = False

                            ' Only absences whose reason equals the item code count.
                            If locrsAUSENCIA("CdMotivo").Value = locrsGrupoFaltasAfastItem("cdItem").Value Then
                                '
                                'Pega o menor e o maior periodo
                                '
                                locntxCedencia = CStr(locntxCedencia & "," & locrsGrupoFaltasAfastItem("cdGrupo").Value & ",")

                                ' Clipping: the start is no earlier than the range start, a
                                ' missing end becomes the range end, and the end is no later than
                                ' the range end.
                                locdtaInicioAfastamento = locrsAUSENCIA("dtInicio").Value
                                If VB6.Format6(locrsAUSENCIA("dtInicio").Value, "yyyy/mm/dd") < VB6.Format6(pardtInicioPeriodo, "yyyy/mm/dd") Then
                                    locdtaInicioAfastamento = pardtInicioPeriodo
                                End If

                                If IsDate6(locrsAUSENCIA("dtFim").Value) Then
                                    locdtaFimAfastamento = locrsAUSENCIA("dtFim").Value
                                Else
                                    locdtaFimAfastamento = pardtFimPeriodo
                                End If

                                If VB6.Format6(locdtaFimAfastamento, "yyyy/mm/dd") > VB6.Format6(pardtFimPeriodo, "yyyy/mm/dd") Then
                                    locdtaFimAfastamento = pardtFimPeriodo
                                End If

                                ' An end past the month of glcDataCalculo becomes one day before
                                ' the same day of the following month; a glcDataCalculo of 01/03
                                ' gives 31/03.
                                If VB6.Format6(locdtaFimAfastamento, "yyyymm") > VB6.Format6(glcDataCalculo, "yyyymm") Then
                                    locdtaFimAfastamento = VB6.DateAdd6("d", -1, VB6.DateAdd6("m", 1, glcDataCalculo))
                                End If

                                '
                                ' guarda em um array as faltas por período
                                '
                                ReDim Preserve glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1) + 1)
                                ' Grows the shared array by one and fills its new last element;
                                ' UBound6 is read again for each field, so every assignment
                                ' targets that element. dsFaixaTempoGrupoItem packs group, item
                                ' type, item code and interval as 'g@t@c@s@'.
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicioPeriodo = pardtInicioPeriodo
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).CdMotivo = locrsAUSENCIA("CdMotivo").Value
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicio = locdtaInicioAfastamento
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtFim = locdtaFimAfastamento
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtRef = glbDtRef
                                'Tratar horas de hora faltada
                                If locrsAUSENCIA("INSITUACAO").Value = "H" Then
                                    ' 'FH' marks an hour-based absence (INSITUACAO 'H') and 'F' a
                                    ' day absence.
                                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsSituacao = "FH"
                                Else
                                    glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsSituacao = "F"
                                End If

                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItem = locrsGrupoFaltasAfast("cdGrupo").Value & "@" & locrsGrupoFaltasAfastItem("tpItem").Value & "@" & locrsGrupoFaltasAfastItem("cdItem").Value & "@" & locrsGrupoFaltasAfastItem("sqIntervalo").Value & "@"
                                ' Hours are the sum of the day, night and two excess columns;
                                ' NrDias is the clipped calendar span with both ends included.
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).nrHoras = locrsAUSENCIA("nrHorasDiurnas").Value + locrsAUSENCIA("nrHorasNoturnas").Value + locrsAUSENCIA("nrHorasExcedeDiurnas").Value + locrsAUSENCIA("nrHorasExcedeNoturnas").Value
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).NrDias = DateDiff6("d", locdtaInicioAfastamento, locdtaFimAfastamento) + 1


                                'Considerar somente as faltas, para separar a folha quando ocorrer a falta na competência
                                If locrsAUSENCIA("INSITUACAO").Value <> "H" Then

                                    ' Day absences add the days BuscaDiasFaltaAfast finds in the
                                    ' clipped span for the branch, schedule, the '7' tag and the
                                    ' interval text. Hour absences only add hours, which are
                                    ' converted once after the scan.
                                    locnrDiasFaltaAfast = locnrDiasFaltaAfast + BuscaDiasFaltaAfast(locdtaInicioAfastamento, locdtaFimAfastamento, parcdFilial, parcdEscalaTrabalho, locrsAUSENCIA("TipoCalendario").Value, parnrSequenciaIndicador)

                                Else
                                    locHrsFaltaAfast += locrsAUSENCIA("nrHorasDiurnas").Value + locrsAUSENCIA("nrHorasNoturnas").Value + locrsAUSENCIA("nrHorasExcedeDiurnas").Value + locrsAUSENCIA("nrHorasExcedeNoturnas").Value
                                End If
                                ' glcdtainicio_separado and glcdtafim_separado keep the clipped
                                ' absence that ends first among those seen in this call;
                                ' glbDtaInicio_FaltaSeparado simply takes the latest one's start.
                                glbDtaInicio_FaltaSeparado = locdtaInicioAfastamento
                                If VB6.IsDate6(glcdtafim_separado) Then
                                    If CDate6(glcdtafim_separado) > CDate6(locdtaFimAfastamento) Then
                                        glcdtafim_separado = locdtaFimAfastamento
                                        glcdtainicio_separado = locdtaInicioAfastamento
                                    End If
                                Else
                                    glcdtafim_separado = locdtaFimAfastamento
                                    glcdtainicio_separado = locdtaInicioAfastamento

                                End If

                            End If
                            locrsAUSENCIA.MoveNext()
                        Loop

                        '
                        ' converte as horas faltadas em dias da escala
                        '
                        If locHrsFaltaAfast > 0 Then
                            ' Calendario_A0_HrsEscala is called before the division, which uses
                            ' glcHrsUnicoDiaEscala as its divisor. Adding 0.5 before TruncaDecimal
                            ' with 0 places makes halves round up: 12 hours over a divisor of 8 is
                            ' 1.5 + 0.5 = 2.0, giving 2.
                            Calendario_A0_HrsEscala(parcdEscalaTrabalho)
                            locHrsFaltaAfast = TruncaDecimal(locHrsFaltaAfast / glcHrsUnicoDiaEscala + 0.5, 0)
                        End If

                        ' The item's days and rounded hours join the group total; only the day
                        ' counter is cleared here.
                        locnrDiasFaltaAfastPeriodo = locnrDiasFaltaAfastPeriodo + (locnrDiasFaltaAfast + locHrsFaltaAfast)
                        locnrDiasFaltaAfast = 0

                    ' Leave items: the combined leave and cedência set is rewound and scanned for
                    ' rows matching the item's reason and interval.
                    Case 2
                        '
                        'tipo afastamento
                        '
                        If locrsAfastamento.RecordCount > 0 Then
                            locrsAfastamento.MoveFirst()
                        End If

                        Do While locrsAfastamento.EOF = False

                            ' Each cedência row is appended once, as '@' followed by its start and
                            ' end texts back to back, like '@dd/mm/yyyydd/mm/yyyy'. The split
                            ' below reads characters 1–10 as the start and 11–20 as the end, so
                            ' each date must format to ten characters.
                            If locrsAfastamento("TipoCalendario").Value = 8 And InStr(locIntervaloAusencia, locrsAfastamento("dtInicio").Value) = 0 Then
                                locIntervaloAusencia = CStr(locIntervaloAusencia & "@" & locrsAfastamento("dtInicio").Value & locrsAfastamento("dtFim").Value)
                            End If

                            ' A row matches on both reason and interval sequence; the four date
                            ' holders are cleared so nothing from the previous leave carries over.
                            If locrsAfastamento("CdMotivo").Value = locrsGrupoFaltasAfastItem("cdItem").Value And locrsAfastamento("sqIntervalo").Value = locrsGrupoFaltasAfastItem("sqIntervalo").Value Then

                                locdtaInicioAfastamento = ""
                                locdtaFimAfastamento = ""
                                lodtaInicioUltimaAusencia = ""
                                lodtaFimUltimaAusencia = ""

                                ' Clipped to the range and to the month of glcDataCalculo exactly
                                ' as for absences.
                                locdtaInicioAfastamento = locrsAfastamento("dtInicio").Value
                                If VB6.Format6(locrsAfastamento("dtInicio").Value, "yyyy/mm/dd") < VB6.Format6(pardtInicioPeriodo, "yyyy/mm/dd") Then
                                    locdtaInicioAfastamento = pardtInicioPeriodo
                                End If

                                If IsDate6(locrsAfastamento("dtFim").Value) Then
                                    locdtaFimAfastamento = locrsAfastamento("dtFim").Value
                                Else
                                    locdtaFimAfastamento = pardtFimPeriodo
                                End If

                                If VB6.Format6(locdtaFimAfastamento, "yyyy/mm/dd") > VB6.Format6(pardtFimPeriodo, "yyyy/mm/dd") Then
                                    locdtaFimAfastamento = pardtFimPeriodo
                                End If

                                If VB6.Format6(locdtaFimAfastamento, "yyyymm") > VB6.Format6(glcDataCalculo, "yyyymm") Then
                                    locdtaFimAfastamento = VB6.DateAdd6("d", -1, VB6.DateAdd6("m", 1, glcDataCalculo))
                                End If

                                ' The interval list is split only for leave rows; a cedência row
                                ' keeps a one-element array, so the loop below does not run for
                                ' it. Element 0 of the split is the empty text before the first
                                ' '@', which is why the loop starts at 1.
                                ReDim locarrIntervaloAusencia(0)

                                'Quando for cedencia porque já incluiu o intervalo de afastamento
                                If locrsAfastamento("TipoCalendario").Value <> 8 Then

                                    locarrIntervaloAusencia = Split6(locIntervaloAusencia, "@")

                                End If


                                '
                                ' se houver algum intervalo de cedência, alterar as datas do afastamento
                                '
                                For loclngI = 1 To UBound6(locarrIntervaloAusencia, 1)

                                    ' The leave is clipped against the first cedência interval it
                                    ' overlaps. Wholly inside leaves its dates unchanged. Starting
                                    ' before and ending inside ends it the day before the
                                    ' cedência; starting inside and running past starts it the day
                                    ' after. Spanning it splits it in two: a leave of 01/03–31/03
                                    ' against a cedência of 10/03–20/03 keeps 01/03–09/03 plus a
                                    ' second piece, 21/03–31/03.
                                    If VB6.Format6(locdtaInicioAfastamento, "yyyy/mm/dd") >= VB6.Format6(Mid(locarrIntervaloAusencia(loclngI), 1, 10), "yyyy/mm/dd") And VB6.Format6(locdtaFimAfastamento, "yyyy/mm/dd") <= VB6.Format6(Mid(locarrIntervaloAusencia(loclngI), 11, 10), "yyyy/mm/dd") Then
                                        Exit For

                                    ElseIf VB6.Format6(locdtaInicioAfastamento, "yyyy/mm/dd") < VB6.Format6(Mid(locarrIntervaloAusencia(loclngI), 1, 10), "yyyy/mm/dd") And VB6.Format6(locdtaFimAfastamento, "yyyy/mm/dd") >= VB6.Format6(Mid(locarrIntervaloAusencia(loclngI), 1, 10), "yyyy/mm/dd") And VB6.Format6(locdtaFimAfastamento, "yyyy/mm/dd") <= VB6.Format6(Mid(locarrIntervaloAusencia(loclngI), 11, 10), "yyyy/mm/dd") Then
                                        locdtaFimAfastamento = VB6.DateAdd6("d", -1, Mid(locarrIntervaloAusencia(loclngI), 1, 10))
                                        Exit For

                                    ElseIf VB6.Format6(locdtaInicioAfastamento, "yyyy/mm/dd") >= VB6.Format6(Mid(locarrIntervaloAusencia(loclngI), 1, 10), "yyyy/mm/dd") And VB6.Format6(locdtaInicioAfastamento, "yyyy/mm/dd") <= VB6.Format6(Mid(locarrIntervaloAusencia(loclngI), 11, 10), "yyyy/mm/dd") And VB6.Format6(locdtaFimAfastamento, "yyyy/mm/dd") > VB6.Format6(Mid(locarrIntervaloAusencia(loclngI), 11, 10), "yyyy/mm/dd") Then
                                        locdtaInicioAfastamento = VB6.DateAdd6("d", 1, Mid(locarrIntervaloAusencia(loclngI), 11, 10))
                                        Exit For

                                    ElseIf VB6.Format6(locdtaInicioAfastamento, "yyyy/mm/dd") < VB6.Format6(Mid(locarrIntervaloAusencia(loclngI), 1, 10), "yyyy/mm/dd") And VB6.Format6(locdtaFimAfastamento, "yyyy/mm/dd") > VB6.Format6(Mid(locarrIntervaloAusencia(loclngI), 11, 10), "yyyy/mm/dd") Then

                                        ' In the split case, lodtaFimUltimaAusencia ends up
                                        ' holding the second piece's start, the day after the
                                        ' cedência, and lodtaInicioUltimaAusencia holds its end,
                                        ' the original leave end.
                                        lodtaInicioUltimaAusencia = locdtaFimAfastamento

                                        locdtaFimAfastamento = VB6.DateAdd6("d", -1, Mid(locarrIntervaloAusencia(loclngI), 1, 10))

                                        lodtaFimUltimaAusencia = VB6.DateAdd6("d", 1, Mid(locarrIntervaloAusencia(loclngI), 11, 10))

                                        Exit For

                                    End If

                                Next loclngI

                                ' After clipping, an end before the start collapses to a one-day
                                ' span, and a second piece whose end precedes its start is reduced
                                ' to its start day.
                                If UBound6(locarrIntervaloAusencia, 1) > 0 Then

                                    If CDate6(locdtaFimAfastamento) < CDate6(locdtaInicioAfastamento) Then
                                        locdtaFimAfastamento = locdtaInicioAfastamento

                                    End If


                                    If VB6.IsDate6(lodtaInicioUltimaAusencia) Then

                                        If CDate6(lodtaInicioUltimaAusencia) < CDate6(lodtaFimUltimaAusencia) Then
                                            lodtaInicioUltimaAusencia = lodtaFimUltimaAusencia

                                        End If

                                    End If

                                End If

                                '
                                'guarda em um array as faltas por período
                                '
                                ReDim Preserve glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1) + 1)
                                ' Appended as in the absence case, with dsSituacao 'A' and no
                                ' hours; when the leave was split, NrDias covers only the first
                                ' piece.
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicioPeriodo = pardtInicioPeriodo
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).CdMotivo = locrsAfastamento("CdMotivo").Value
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtInicio = locdtaInicioAfastamento
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtFim = locdtaFimAfastamento
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dtRef = glbDtRef
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsSituacao = "A"
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItem = locrsGrupoFaltasAfast("cdGrupo").Value & "@" & locrsGrupoFaltasAfastItem("tpItem").Value & "@" & locrsGrupoFaltasAfastItem("cdItem").Value & "@" & locrsGrupoFaltasAfastItem("sqIntervalo").Value & "@"
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).nrHoras = 0
                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).NrDias = DateDiff6("d", locdtaInicioAfastamento, locdtaFimAfastamento) + 1

                                'Ver faltas e afastamentos
                                locnrDiasFaltaAfast = BuscaDiasFaltaAfast(locdtaInicioAfastamento, locdtaFimAfastamento, parcdFilial, parcdEscalaTrabalho, locrsAfastamento("TipoCalendario").Value, parnrSequenciaIndicador)

                                ' A second piece, when one was set, adds its own days, passing its
                                ' start and end in that order.
                                If VB6.IsDate6(lodtaFimUltimaAusencia) Then
                                    locnrDiasFaltaAfast += BuscaDiasFaltaAfast(lodtaFimUltimaAusencia, lodtaInicioUltimaAusencia, parcdFilial, parcdEscalaTrabalho, locrsAfastamento("TipoCalendario").Value, parnrSequenciaIndicador)


                                End If

                                If VB6.IsDate6(glcdtafim_separado) Then
                                    If CDate6(glcdtafim_separado) > CDate6(locdtaFimAfastamento) Then
                                        glcdtafim_separado = locdtaFimAfastamento
                                        glcdtainicio_separado = locdtaInicioAfastamento
                                    End If
                                Else
                                    glcdtafim_separado = locdtaFimAfastamento
                                    glcdtainicio_separado = locdtaInicioAfastamento

                                End If

                                locnrDiasFaltaAfastPeriodo = locnrDiasFaltaAfastPeriodo + locnrDiasFaltaAfast
                                locnrDiasFaltaAfast = 0
                                ' These assignments replace the pair chosen just above with this
                                ' leave's own unclipped start and end, or the range end when it
                                ' has none.
                                glbDtaInicio_AfastamentoSeparado = locrsAfastamento("dtInicio").Value
                                glcdtainicio_separado = locrsAfastamento("dtInicio").Value
                                If IsDate6(locrsAfastamento("dtFim").Value) Then
                                    glcdtafim_separado = locrsAfastamento("dtFim").Value
                                Else
                                    glcdtafim_separado = pardtFimPeriodo
                                End If

                                ' As soon as the group total is positive, an entry for the group
                                ' is added and may be replaced from the day tiers; the same group
                                ' gets another entry after all its items are done.
                                If locnrDiasFaltaAfastPeriodo > 0 Then

                                    ReDim Preserve locparamGRUPO_EVENTO(3, UBound6(locparamGRUPO_EVENTO, 2) + 1)
                                    locparamGRUPO_EVENTO(1, UBound6(locparamGRUPO_EVENTO, 2)) = locrsGrupoFaltasAfast("cdGrupo").Value
                                    locparamGRUPO_EVENTO(2, UBound6(locparamGRUPO_EVENTO, 2)) = locnrDiasFaltaAfastPeriodo
                                    locparamGRUPO_EVENTO(3, UBound6(locparamGRUPO_EVENTO, 2)) = "Perde"

                                    ' Reads the group's day tiers by nrSequencia. The first tier
                                    ' whose NrDiasAte is at least the total replaces the entry's
                                    ' figure with its NrDiasTabela, so tiers (5 → 1) and (15 → 2)
                                    ' turn 7 days into 2. A tier with both values at 9999 or more
                                    ' keeps the raw total. The chosen tier is recorded on the last
                                    ' appended array element, and with no matching tier the raw
                                    ' total stays.
                                    glbSQL = "SELECT * from GrupoFaltaAfastItemDia "
                                    glbSQL = glbSQL & " Where GrupoFaltaAfastItemDia.cdGrupo = " & locrsGrupoFaltasAfast("cdGrupo").Value
                                    glbSQL = glbSQL & " Order by GrupoFaltaAfastItemDia.nrSequencia "

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locrsGrupoFaltasAfastItemDia) Then
                                        Exit Sub
                                    End If

                                    Do While locrsGrupoFaltasAfastItemDia.EOF = False

                                        If locrsGrupoFaltasAfastItemDia("NrDiasAte").Value >= 9999 And locrsGrupoFaltasAfastItemDia("NrDiasTabela").Value >= 9999 Then
                                            'Este procedimento deve tratar a situação, nas quais o usuário indique no sistema GFP, que este tem direito
                                            'a certo número de avos de férias caso ele trabalhe 365 dias no mês (9999 dias de
                                            'trabalho). Neste caso, a ideia é utilizar estes dias de trabalho e compara-los com o número de dias de
                                            'trabalho considerado para o cálculo.

                                            locparamGRUPO_EVENTO(2, UBound6(locparamGRUPO_EVENTO, 2)) = locnrDiasFaltaAfastPeriodo

                                            glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItemDia = locrsGrupoFaltasAfast("cdGrupo").Value & "@" & locrsGrupoFaltasAfastItemDia("nrSequencia").Value & "@" & locrsGrupoFaltasAfastItemDia("NrDiasAte").Value & "@" & locrsGrupoFaltasAfastItemDia("NrDiasTabela").Value & "@"

                                            Exit Do
                                        Else
                                            If locnrDiasFaltaAfastPeriodo <= locrsGrupoFaltasAfastItemDia("NrDiasAte").Value Then

                                                locparamGRUPO_EVENTO(2, UBound6(locparamGRUPO_EVENTO, 2)) = locrsGrupoFaltasAfastItemDia("NrDiasTabela").Value

                                                glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItemDia = locrsGrupoFaltasAfast("cdGrupo").Value & "@" & locrsGrupoFaltasAfastItemDia("nrSequencia").Value & "@" & locrsGrupoFaltasAfastItemDia("NrDiasAte").Value & "@" & locrsGrupoFaltasAfastItemDia("NrDiasTabela").Value & "@"

                                                Exit Do

                                            End If

                                        End If
                                        locrsGrupoFaltasAfastItemDia.MoveNext()

                                    Loop

                                    locrsGrupoFaltasAfastItemDia.Close()

                                End If

                                ' While the recordset still indicates a row, checks
                                ' Historicoafastamento for a leave starting the day after this one
                                ' ends. Without such a continuation, the scan of leave rows for
                                ' this item stops here, so later leaves with the same reason are
                                ' not counted for it.
                                If locrsAfastamento.EOF = False And (locrsAfastamento.AbsolutePosition + 1) <= locrsAfastamento.RecordCount Then
                                    '
                                    ' verifica se existe intervalo
                                    '
                                    locSQL = "SELECT top 1 dtInicioAfastamento , dtfimAfastamento from Historicoafastamento "
                                    locSQL = locSQL & " Where cdMatricula = " & parCdMatricula
                                    locSQL = locSQL & " and sqcontrato = " & CStr(parSqContrato)
                                    locSQL = locSQL & " and dtInicioAfastamento = #" & VB6.Format6(VB6.DateAdd6("D", 1, locrsAfastamento("dtFim").Value), "mm/dd/YYYY") & "#"

                                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locrsAfastamentocontinuidade) Then

                                        Exit Sub
                                    End If

                                    If locrsAfastamentocontinuidade.EOF = False Then

                                        locrsAfastamentocontinuidade.Close()

                                    Else
                                        locrsAfastamentocontinuidade.Close()

                                        Exit Do

                                    End If

                                End If

                            End If

                            locrsAfastamento.MoveNext()

                        Loop

                    ' Event items: every event row whose PKID equals the item code adds one day to
                    ' the group total, whatever the event's length.
                    Case 3
                        '
                        'tipo grupo de evento funcional
                        '
                        If locrsEVENTO.RecordCount > 0 Then
                            locrsEVENTO.MoveFirst()
                        End If

                        Do While locrsEVENTO.EOF = False

                            If CDbl(locrsEVENTO("PKID").Value) = CDbl(locrsGrupoFaltasAfastItem("cdItem").Value) Then
                                locnrDiasFaltaAfast = 1
                                locnrDiasFaltaAfastPeriodo = locnrDiasFaltaAfastPeriodo + locnrDiasFaltaAfast
                                locnrDiasFaltaAfast = 0
                            End If

                            locrsEVENTO.MoveNext()

                        Loop

                End Select

                locrsGrupoFaltasAfastItem.MoveNext()

            Loop

            ' After its items, every group gets an entry, even with a total of 0; the final scan
            ' passes over zero entries.
            locrsGrupoFaltasAfastItem.Close()

            ReDim Preserve locparamGRUPO_EVENTO(3, UBound6(locparamGRUPO_EVENTO, 2) + 1)
            locparamGRUPO_EVENTO(1, UBound6(locparamGRUPO_EVENTO, 2)) = locrsGrupoFaltasAfast("cdGrupo").Value
            locparamGRUPO_EVENTO(2, UBound6(locparamGRUPO_EVENTO, 2)) = locnrDiasFaltaAfastPeriodo
            locparamGRUPO_EVENTO(3, UBound6(locparamGRUPO_EVENTO, 2)) = "Perde"

            ' The same tier lookup as in the leave case, applied to the group's final total.
            If locnrDiasFaltaAfastPeriodo > 0 Then

                glbSQL = "SELECT * from GrupoFaltaAfastItemDia "
                glbSQL = glbSQL & " Where GrupoFaltaAfastItemDia.cdGrupo = " & locrsGrupoFaltasAfast("cdGrupo").Value
                glbSQL = glbSQL & " Order by GrupoFaltaAfastItemDia.nrSequencia "

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, locrsGrupoFaltasAfastItemDia) Then
                    Exit Sub
                End If

                Do While locrsGrupoFaltasAfastItemDia.EOF = False

                    If locrsGrupoFaltasAfastItemDia("NrDiasAte").Value >= 9999 And locrsGrupoFaltasAfastItemDia("NrDiasTabela").Value >= 9999 Then
                        'Este procedimento deve tratar a situação, nas quais o usuário indique no sistema GFP, que este tem direito
                        'a certo número de avos de férias caso ele trabalhe 365 dias no mês (9999 dias de
                        'trabalho). Neste caso, a ideia é utilizar estes dias de trabalho e compara-los com o número de dias de
                        'trabalho considerado para o cálculo.

                        locparamGRUPO_EVENTO(2, UBound6(locparamGRUPO_EVENTO, 2)) = locnrDiasFaltaAfastPeriodo

                        glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItemDia = locrsGrupoFaltasAfast("cdGrupo").Value & "@" & locrsGrupoFaltasAfastItemDia("nrSequencia").Value & "@" & locrsGrupoFaltasAfastItemDia("NrDiasAte").Value & "@" & locrsGrupoFaltasAfastItemDia("NrDiasTabela").Value & "@"

                        Exit Do
                    Else
                        If locnrDiasFaltaAfastPeriodo <= locrsGrupoFaltasAfastItemDia("NrDiasAte").Value Then

                            locparamGRUPO_EVENTO(2, UBound6(locparamGRUPO_EVENTO, 2)) = locrsGrupoFaltasAfastItemDia("NrDiasTabela").Value

                            glfPeriodoAquisicaoFaltaAfast(UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoGrupoItemDia = locrsGrupoFaltasAfast("cdGrupo").Value & "@" & locrsGrupoFaltasAfastItemDia("nrSequencia").Value & "@" & locrsGrupoFaltasAfastItemDia("NrDiasAte").Value & "@" & locrsGrupoFaltasAfastItemDia("NrDiasTabela").Value & "@"

                            Exit Do

                        End If

                    End If
                    locrsGrupoFaltasAfastItemDia.MoveNext()

                Loop

                locrsGrupoFaltasAfastItemDia.Close()

            End If

            locrsGrupoFaltasAfast.MoveNext()

        Loop

        ' All four loaded sets are closed only on this normal path.
        locrsGrupoFaltasAfast.Close()
        locrsAUSENCIA.Close()
        locrsAfastamento.Close()
        locrsEVENTO.Close()

        ' Returns the figure of the first positive entry in insertion order. For entries (g1, 0),
        ' (g2, 3) and (g3, 5) the result is 3; with no positive entry it is 0.
        loclngMaiorNrDiasTab = 0

        For loclngcontador = 1 To UBound6(locparamGRUPO_EVENTO, 2)

            If locparamGRUPO_EVENTO(2, loclngcontador) > 0 Then

                lococd_Grupo = locparamGRUPO_EVENTO(1, loclngcontador)
                loclngMaiorNrDiasTab = locparamGRUPO_EVENTO(2, loclngcontador)
                Exit For
            End If

        Next

        parnrDiasFaltaAfastPeriodo = loclngMaiorNrDiasTab

    End Sub

    ' atualiza os valores da parcela do 14s na data de cálculo
    Public Sub AtualizaParcela14S(parCdMatricula As Integer, parSqContrato As Short, parDataCalculo As String)

        ' Selects the installment rows of this contract dated on the calculation date. The call
        ' passes no recordset, and the loop below reads the rows from the shared glbSnapShot.
        locSQL = "Select * From Periodo14SParcelas"
        locSQL = locSQL & " Where (cdMatricula = " & parCdMatricula
        locSQL = locSQL & "   and SqContrato = " & CStr(parSqContrato) & ")"
        locSQL = locSQL & "   and dtParcela = #" & VB6.Format6(parDataCalculo, "mm/dd/yyyy") & "#"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
            Exit Sub
        End If

        ' atualiza os valores da parcela no periodo14s com as verbas calculadas
        Do Until glbSnapShot.EOF

            ' Each row gets the same four values, taken from arrayVerbaFicha through the
            ' arrayVerbaApontador index for codes 3001, 1997, 1304 and 1305. The first two supply
            ' vlIntegral as bases and the last two vlMensal as calculated amounts;
            ' supConverteNumeroFormatoAmericano formats each one for the SQL text.
            glbSQL = "UPDATE Periodo14SParcelas SET "
            glbSQL = glbSQL & "vlBase14S = " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(3001).Apontador).vlIntegral)
            glbSQL = glbSQL & ", vlBaseMedia14S = " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(1997).Apontador).vlIntegral)
            glbSQL = glbSQL & ", vlCalculado = " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(1304).Apontador).vlMensal)
            glbSQL = glbSQL & ", vlMediaCalculado = " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(1305).Apontador).vlMensal)
            ' The key includes nrAnoPeriodo and dtParcela read from the current row, so each
            ' UPDATE touches only that installment.
            glbSQL = glbSQL & " Where (cdMatricula = " & glbSnapShot("cdMatricula").Value
            glbSQL = glbSQL & "   and SqContrato = " & glbSnapShot("sqContrato").Value & ")"
            glbSQL = glbSQL & "   and NrAnoPeriodo = " & glbSnapShot("nrAnoPeriodo").Value
            glbSQL = glbSQL & "   and dtParcela = #" & VB6.Format6(glbSnapShot("dtParcela").Value, "mm/dd/yyyy") & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            End If
            glbSnapShot.MoveNext()

        Loop
        ' glbSnapShot is closed once every row has been processed.
        glbSnapShot.Close()


    End Sub
End Class
