' Recalculates one vacation acquisition period held in glbFerias(pIndice) for the employee row in
' sncFuncionario, then stores it in PeriodoAquisicao and stores its absence details in
' PeriodoAquisicaoFaltaAfast. A single procedure does the work in stages, and each stage feeds the
' next. The stages are: entitlement and days lost to absences, a reference date for how far
' acquisition has progressed, months acquired, days acquired, abono, balances, prescription, and
' finally the SQL writes. It reads and writes shared globals such as glcDataCalculo,
' glcDtSaldoSalario, glcDtRescisao, glfdtFechamentoColetivo and the glcTotal* totals filled by
' BuscaTotalDiasConcedidos, so those must be in place when it runs. Installation settings come
' from sncInstalacaoRefazFerias, notably qtMesesAquisicao and nrMesesPrescricao.
Imports GP.Extensoes
Imports System.Windows.Forms
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.DAO
Imports GP.Dominio
Imports GP.Toast
Imports GP.Global
Imports GP.Calculo
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support

Partial Public Module modCALCULO

    ''' <summary>
    ''' pIndice selects the glbFerias entry that is read and updated in place. PDiasMes is the
    ''' minimum number of days a partial month needs to count as one acquired month; it is compared
    ''' against an inclusive day count when the period start and the reference date fall in the same
    ''' month. The computed values are left in glbFerias(pIndice) fields and then written to the
    ''' database.
    ''' </summary>
    Private Sub RefazPeriodosFeriasGrava(pIndice As Integer, PDiasMes As Short)
        ' Days flagged by inSusPendeFerias between the period start and the suspension end (or the
        ' period end); they push the reference date back.
        Dim locQtdDiasAfastFaltaSuspDireito As Double
        ' End date handed to CalculaAvosFerias: the salary-balance date, replaced by the earlier
        ' computed reference date when there is a rescission.
        Dim locDtFimPeriodoCalculado As String
        ' Day count for a period whose start and reference date fall in the same month, compared
        ' with PDiasMes.
        Dim locDiasMesMeioUtil As Double
        ' Cut-off used to count elapsed days when a rescission exists: the period end, or the
        ' rescission date if that comes earlier.
        Dim locDtAfastFeriasCalculado As String

        ' Reference date up to which the period is treated as acquired; it drives the month count
        ' below.
        Dim locDtFeriasCalculado As String
        ' Elapsed days from the period start, later reduced by the suspended days.
        Dim locNrDiasFeriasCalculado As Double
        ' Flag passed through the absence lookups and then into VerificaDiasFeriasDireito; it is
        ' reset to 0 before each group of lookups.
        Dim locInPerdeFerias As Short

        ' The reference date starts empty because the branch without leave or suspension tests it
        ' with IsDate6 to see whether the salary-balance logic already chose a date.
        locDtFeriasCalculado = ""
        locDtAfastFeriasCalculado = ""

        ' Falls back to glbDtRef when no valid calculation date is set, so every later month
        ' comparison and end-of-month computation has a date. The global itself is changed, not a
        ' local copy.
        If Not IsDate6(glcDataCalculo) Then
            glcDataCalculo = glbDtRef
        End If


        ' Everything below runs only when the period is not one whose suspension starts exactly on
        ' its period end while C_InColetivo is nonzero. In that case the procedure computes and
        ' writes nothing.
        If Not (glbFerias(pIndice).A_DtInicioSuspensao = glbFerias(pIndice).A_DtFimPeriodo And glbFerias(pIndice).C_InColetivo <> 0) Then

            ' Clears this period's absence detail rows, keyed by matricula, contract, period
            ' number and period start, before they are rebuilt from glfPeriodoAquisicaoFaltaAfast
            ' at the end of the procedure.
            glbSQL = "Delete * from PeriodoAquisicaoFaltaAfast"
            glbSQL = glbSQL & "  where cdMatricula =" & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & "  And sqContrato =" & sncFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & "  And nrPeriodo =" & glbFerias(pIndice).A_NrPeriodo
            glbSQL = glbSQL & "  And dtInicioPeriodo =#" & Format6(glbFerias(pIndice).A_DtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, tpOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                            tpLockOptimista, glbPlataforma) Then
            End If
            ' Full entitlement for the vacation type with every counting argument at zero, so
            ' absences are not taken into account; lost, acquired and balance days are all derived
            ' from it later.
            glbFerias(pIndice).A_NrDiasFeriasDireito = VerificaDiasFeriasDireito(glbFerias(pIndice).A_cdTipoFerias, 0, 0, 0)
            ' The positive check avoids dividing by zero when the vacation type yields no
            ' entitlement.
            If glbFerias(pIndice).A_NrDiasFeriasDireito > 0 Then
                locPercentDiasDireito = (glbQtDiasAbono * 100) / glbFerias(pIndice).A_NrDiasFeriasDireito
            Else
                locPercentDiasDireito = 0
            End If
            'Acha Afastamentos decorridos no Perido de Aquisicao a Serem Descontados do Direito a Ferias '

            LocNrDiasAfastamento = 0
            locInPerdeFerias = 0
            locNrDiasAusencia = 0

            ' Months are compared as "yyyy/mm" strings, which sort chronologically. When the
            ' calculation month comes before the month the period ends, absences are counted from
            ' the period start up to one month after glcDataCalculo minus one day (01/03 gives
            ' 31/03, 15/03 gives 14/04). Otherwise they are counted up to the period end.
            If Format6(glcDataCalculo, "yyyy/mm", 0, 0) < Format6(glbFerias(pIndice).A_DtFimPeriodo, "yyyy/mm", 0, 0) Then
                ' Two lookups over the same range are summed. The first uses 7 as the sixth
                ' argument and 0 as the last; the second uses 6 and 1. Both use the inPerdeFerias
                ' flag name and share locInPerdeFerias.
                locNrDiasAusencia = VerificaDiasAusenAfast(sncFuncionario("cdMatricula").Value,
                                                    sncFuncionario("Sqcontrato").Value,
                                                    glbFerias(pIndice).A_DtInicioPeriodo,
                                                    DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)),
                                                    7, "inPerdeFerias", sncFuncionario("cdFilial").Value,
                                                    sncFuncionario("cdEscalaTrabalho").Value, 0,
                                                    glbFerias(pIndice).A_cdTipoFerias, locInPerdeFerias, 0)
                locNrDiasAusencia = locNrDiasAusencia + VerificaDiasAusenAfast(sncFuncionario("cdMatricula").Value,
                                                    sncFuncionario("Sqcontrato").Value,
                                                    glbFerias(pIndice).A_DtInicioPeriodo,
                                                    DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)),
                                                    6, "inPerdeFerias", sncFuncionario("cdFilial").Value,
                                                    sncFuncionario("cdEscalaTrabalho").Value, 0,
                                                    glbFerias(pIndice).A_cdTipoFerias, locInPerdeFerias, 1)
            Else
                ' Same pair of summed lookups as above, bounded by the period end instead of the
                ' calculation month.
                locNrDiasAusencia = VerificaDiasAusenAfast(sncFuncionario("cdMatricula").Value,
                                                    sncFuncionario("Sqcontrato").Value,
                                                    glbFerias(pIndice).A_DtInicioPeriodo,
                                                    glbFerias(pIndice).A_DtFimPeriodo,
                                                    7, "inPerdeFerias", sncFuncionario("cdFilial").Value,
                                                    sncFuncionario("cdEscalaTrabalho").Value, 0,
                                                    glbFerias(pIndice).A_cdTipoFerias, locInPerdeFerias, 0)
                locNrDiasAusencia = locNrDiasAusencia + VerificaDiasAusenAfast(sncFuncionario("cdMatricula").Value,
                                                    sncFuncionario("Sqcontrato").Value,
                                                    glbFerias(pIndice).A_DtInicioPeriodo,
                                                    glbFerias(pIndice).A_DtFimPeriodo,
                                                    6, "inPerdeFerias", sncFuncionario("cdFilial").Value,
                                                    sncFuncionario("cdEscalaTrabalho").Value, 0,
                                                    glbFerias(pIndice).A_cdTipoFerias, locInPerdeFerias, 1)
            End If
            ' The summed absence days are stored on the period and also saved as NrDiasAusencia.
            glbFerias(pIndice).A_NrDiasAusencia = locNrDiasAusencia
            ' With absences, VerificaDiasFeriasDireito returns the entitlement reduced for that
            ' absence count, using the flag gathered by the lookups.
            If glbFerias(pIndice).A_NrDiasAusencia > 0 Then
                glbFerias(pIndice).A_NrDiasPerdeAusencia = VerificaDiasFeriasDireito(glbFerias(pIndice).A_cdTipoFerias, glbFerias(pIndice).A_NrDiasAusencia, locInPerdeFerias, 1)
                ' The reduced entitlement is turned into days lost: an entitlement of 30 and a
                ' reduced entitlement of 24 give NrDiasPerdeAusencia 6.
                glbFerias(pIndice).A_NrDiasPerdeAusencia = glbFerias(pIndice).A_NrDiasFeriasDireito - glbFerias(pIndice).A_NrDiasPerdeAusencia
            Else
                glbFerias(pIndice).A_NrDiasPerdeAusencia = 0
            End If
            ' Months acquired restart at zero, and locInPerdeFerias is cleared so the suspension
            ' lookups below start from a clean flag.
            locNrMesesAdquiridos = 0
            locInPerdeFerias = 0

            ' A period whose end month is already before the calculation month counts as fully
            ' acquired, with all qtMesesAquisicao months (for example 12), and no reference date
            ' is needed.
            If Format6(glbFerias(pIndice).A_DtFimPeriodo, "yyyy/mm", 0, 0) < Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                locNrMesesAdquiridos = sncInstalacaoRefazFerias("qtMesesAquisicao").Value
            Else
                ' Picks a first reference date from the salary-balance date. With a rescission it
                ' is used as is. Without one, it is used only if it falls in the calculation
                ' month; otherwise the period's collective closing date is used if valid, and
                ' failing that the last day of the calculation month. Without a valid balance date
                ' nothing is set here.
                If IsDate6(glcDtSaldoSalario) Then
                    If IsDate6(glcDtRescisao) Then
                        locDtFeriasCalculado = glcDtSaldoSalario
                    Else
                        If Format6(glcDtSaldoSalario, "mm/yyyy", 0, 0) = Format6(glcDataCalculo, "mm/yyyy", 0, 0) Then
                            locDtFeriasCalculado = glcDtSaldoSalario
                        Else
                            If IsDate6(glbFerias(pIndice).C_DtFechamentoColetivo) Then
                                locDtFeriasCalculado = glbFerias(pIndice).C_DtFechamentoColetivo
                            Else
                                ' Builds the first day of the calculation month as "01/" plus
                                ' "mm/yyyy", adds a month and subtracts a day: a calculation date
                                ' in February 2024 gives 29/02/2024.
                                locDtFeriasCalculado = DateAdd6("d", -1, DateAdd6("m", 1, "01" & "/" &
                                                                Format6(glcDataCalculo, "mm/yyyy", 0, 0)))
                            End If
                        End If
                    End If
                End If
                ' When the period has a leave start or a suspension start, the days that suspend
                ' acquisition are counted from the period start to the suspension end if it
                ' exists, otherwise to the period end. Every path of this branch assigns the
                ' reference date, replacing any date chosen from the salary-balance date.
                If IsDate6(glbFerias(pIndice).A_dtInicioAfastamento) Or IsDate6(glbFerias(pIndice).A_DtInicioSuspensao) Then
                    If IsDate6(glbFerias(pIndice).A_DtFimSuspensao) Then
                        locQtdDiasAfastFaltaSuspDireito = VerificaDiasAusenAfast(sncFuncionario("cdMatricula").Value,
                                                                                 sncFuncionario("Sqcontrato").Value,
                                                                                 glbFerias(pIndice).A_DtInicioPeriodo,
                                                                                 glbFerias(pIndice).A_DtFimSuspensao,
                                                                                 6, "inSusPendeFerias",
                                                                                 sncFuncionario("cdFilial").Value,
                                                                                 sncFuncionario("cdEscalaTrabalho").Value,
                                                                                 0, glbFerias(pIndice).A_cdTipoFerias,
                                                                                 locInPerdeFerias, 0)
                    Else
                        locQtdDiasAfastFaltaSuspDireito = VerificaDiasAusenAfast(sncFuncionario("cdMatricula").Value,
                                                                                 sncFuncionario("Sqcontrato").Value,
                                                                                 glbFerias(pIndice).A_DtInicioPeriodo,
                                                                                 glbFerias(pIndice).A_DtFimPeriodo,
                                                                                 6, "inSusPendeFerias",
                                                                                 sncFuncionario("cdFilial").Value,
                                                                                 sncFuncionario("cdEscalaTrabalho").Value,
                                                                                 0, glbFerias(pIndice).A_cdTipoFerias,
                                                                                 locInPerdeFerias, 0)
                    End If
                    locDtAfastFeriasCalculado = ""
                    ' With suspended days, the reference date becomes the period start plus
                    ' elapsed days minus suspended days. Without them it is simply the period end.
                    If locQtdDiasAfastFaltaSuspDireito > 0 Then
                        If IsDate6(glbFerias(pIndice).A_DtFimSuspensao) Then
                            ' With both a salary-balance date and a rescission, elapsed days run
                            ' inclusively from the period start to the period end. They stop at
                            ' the rescission date instead when it comes earlier, which is when
                            ' DateDiff6 from period end to rescission is negative.
                            If IsDate6(glcDtSaldoSalario) And IsDate6(glcDtRescisao) Then
                                locDtAfastFeriasCalculado = glbFerias(pIndice).A_DtFimPeriodo
                                If DateDiff6("d", glbFerias(pIndice).A_DtFimPeriodo, glcDtRescisao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                                    locDtAfastFeriasCalculado = glcDtRescisao
                                End If
                                ' The +1 makes the count inclusive: a start of 01/01 and a cut-off
                                ' of 10/01 give 9 + 1 = 10 days.
                                locNrDiasFeriasCalculado =
                                    DateDiff6("d", glbFerias(pIndice).A_DtInicioPeriodo, locDtAfastFeriasCalculado, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                            Else
                                ' Without a rescission, elapsed days run inclusively to the global
                                ' collective closing date when one is set. Otherwise they run to
                                ' one month after the calculation date minus one day.
                                If IsDate6(glfdtFechamentoColetivo) Then
                                    locNrDiasFeriasCalculado =
                                        DateDiff6("d", glbFerias(pIndice).A_DtInicioPeriodo, glfdtFechamentoColetivo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                Else
                                    locNrDiasFeriasCalculado =
                                        DateDiff6("d", glbFerias(pIndice).A_DtInicioPeriodo,
                                                 DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                End If
                            End If
                        Else
                            ' With no suspension end, counts up to the day after "one month after
                            ' glcDataCalculo minus one day", which equals an inclusive count.
                            ' Example: start 01/01/2024 and calculation date 01/01/2024 give
                            ' 31/01, then 01/02, so 31 days.
                            locNrDiasFeriasCalculado =
                                DateDiff6("d", glbFerias(pIndice).A_DtInicioPeriodo, DoubleToDate6(DateToDouble6(DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))) + 1), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        End If
                        ' Suspended days are removed from the elapsed days. Elapsed 100 and
                        ' suspended 30 leave 70; from a period start of 01/01/2024 that gives a
                        ' reference date of 11/03/2024.
                        locNrDiasFeriasCalculado = locNrDiasFeriasCalculado - locQtdDiasAfastFaltaSuspDireito
                        If locNrDiasFeriasCalculado > 0 Then
                            locDtFeriasCalculado = DateAdd6("d", locNrDiasFeriasCalculado,
                                                          glbFerias(pIndice).A_DtInicioPeriodo)
                        Else
                            ' When the suspension consumes all elapsed days, the reference date
                            ' falls back to the suspension start, or to the period end when there
                            ' is no suspension start.
                            If IsDate6(glbFerias(pIndice).A_DtInicioSuspensao) Then
                                locDtFeriasCalculado = glbFerias(pIndice).A_DtInicioSuspensao
                            Else
                                locDtFeriasCalculado = glbFerias(pIndice).A_DtFimPeriodo
                            End If
                        End If
                    Else
                        locDtFeriasCalculado = glbFerias(pIndice).A_DtFimPeriodo
                    End If
                Else
                    ' Without leave or suspension, a date already chosen from the salary-balance
                    ' date is kept; only when none was chosen is one derived here.
                    If Not IsDate6(locDtFeriasCalculado) Then
                        ' Applies to a collective period where both the global and the period
                        ' closing dates are valid. A period starting the day after the global
                        ' closing date runs to its own end. Any other period is cut at the global
                        ' closing date, and A_DtFimPeriodo itself is changed to that date, which
                        ' affects every later step and the saved row.
                        If IsDate6(glfdtFechamentoColetivo) And glbFerias(pIndice).C_InColetivo = True And
                            IsDate(glbFerias(pIndice).C_DtFechamentoColetivo) Then
                            If glbFerias(pIndice).A_DtInicioPeriodo = DateAdd("d", 1, glfdtFechamentoColetivo) Then
                                locDtFeriasCalculado = glbFerias(pIndice).A_DtFimPeriodo
                            Else
                                locDtFeriasCalculado = glfdtFechamentoColetivo
                                glbFerias(pIndice).A_DtFimPeriodo = glfdtFechamentoColetivo
                            End If
                        Else
                            ' Otherwise the reference date is the last day of the calculation
                            ' month, built the same way as in the salary-balance branch.
                            locDtFeriasCalculado =
                                DateAdd6("d", -1, DateAdd6("m", 1, "01" & "/" & Format6(glcDataCalculo, "mm/yyyy", 0, 0)))
                        End If
                    End If
                End If
                'Verificar a partir daqui os dados dos meses adquiridos para o periodo '
                If Format6(glbFerias(pIndice).A_DtInicioPeriodo, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    ' Para Inclusao Progressiva e mudanca de Periodo devidod a Data de Admissao Retroagida '
                    Locnrmesesadquiridos = 0

                ElseIf Format6(glbFerias(pIndice).A_DtFimPeriodo, "yyyy/mm", 0, 0) < Format6(locDtFeriasCalculado, "yyyy/mm", 0, 0) Then
                    'Se Periodo Encerrou Adquiriu Todos os meses
                    locNrMesesAdquiridos = sncInstalacaoRefazFerias("qtMesesAquisicao").Value

                ElseIf Format6(glbFerias(pIndice).A_DtInicioPeriodo, "yyyy/mm", 0, 0) =
                        Format6(locDtFeriasCalculado, "yyyy/mm", 0, 0) Then

                    ' Earlier conditions in this chain give 0 months when the period starts after
                    ' the month of glbDtRef, and all qtMesesAquisicao months when the period ended
                    ' before the reference month. In this branch the period start and the
                    ' reference date share a month, so a day count against PDiasMes decides
                    ' whether one month counts.
                    If Month(glbFerias(pIndice).A_DtInicioPeriodo) = 2 And Month(locDtFeriasCalculado) = 3 Then
                        locDiasMesMeioUtil = DateDiff6("d", glbFerias(pIndice).A_DtInicioPeriodo, locDtFeriasCalculado, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 2
                        If locDiasMesMeioUtil >= PDiasMes Then
                            locNrMesesAdquiridos = 1
                        End If

                    Else
                        'Se Mes Proporcional verificar qtidade minima para ter direito de meio avo

                        locDiasMesMeioUtil = DateDiff6("d", glbFerias(pIndice).A_DtInicioPeriodo, locDtFeriasCalculado, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        ' Example: start 10/05 and reference 31/05 give 21 + 1 = 22 days. With
                        ' PDiasMes 15 that counts as one month; with 23 it counts as none.
                        If locDiasMesMeioUtil >= PDiasMes Then
                            locNrMesesAdquiridos = 1
                        End If
                    End If
                Else
                    ' For periods spanning several months, CalculaAvosFerias receives the
                    ' reference date, the period start, an end date, qtMesesAquisicao and
                    ' PDiasMes. The end date is the salary-balance date, replaced by the reference
                    ' date when a rescission exists and the reference date is earlier;
                    ' "yyyy/mm/dd" strings compare chronologically.
                    locDtFimPeriodoCalculado = glcDtSaldoSalario
                    If IsDate6(glcDtSaldoSalario) And IsDate6(glcDtRescisao) Then
                        If Format6(locDtFeriasCalculado, "yyyy/mm/dd", 0, 0) < Format6(locDtFimPeriodoCalculado, "yyyy/mm/dd", 0, 0) Then
                            locDtFimPeriodoCalculado = locDtFeriasCalculado
                        End If
                    End If
                    locNrMesesAdquiridos = CalculaAvosFerias(locDtFeriasCalculado,
                                                             glbFerias(pIndice).A_DtInicioPeriodo,
                                                             locDtFimPeriodoCalculado,
                                                             sncInstalacaoRefazFerias("qtMesesAquisicao").Value,
                                                             PDiasMes)

                End If

            End If
            ' Acquired days are proportional to acquired months: an entitlement of 30 over 12
            ' months with 5 months acquired gives 12.5.
            glbFerias(pIndice).A_NrDiasAdquiridos =
                (glbFerias(pIndice).A_NrDiasFeriasDireito / sncInstalacaoRefazFerias("qtMesesAquisicao").Value) *
                locNrMesesAdquiridos
            ' Format6 with "00.000" rounds to three decimals before the value is stored back, so
            ' 12.5 becomes 12.500.
            glbFerias(pIndice).A_NrDiasAdquiridos = Format6(glbFerias(pIndice).A_NrDiasAdquiridos, "00.000", 0, 0)
            ' The real entitlement adds the abono days granted for absences and for leave to the
            ' base entitlement. It feeds the rescission recalculation, the abono and the
            ' acquisition balance.
            locNrDiasFeriasDireitoReal = glbFerias(pIndice).A_NrDiasFeriasDireito +
                                     glbFerias(pIndice).A_NrDiasAbonoAusencia +
                                     glbFerias(pIndice).A_NrDiasAbonoAfastamento
            ' On rescission with days lost to absence or leave, acquired days are recomputed from
            ' the real entitlement instead of the base one: a real entitlement of 32 over 12
            ' months with 6 months gives 16.
            If IsDate6(glcDtRescisao) And (glbFerias(pIndice).A_NrDiasPerdeAusencia > 0 Or
                    glbFerias(pIndice).A_NrDiasPerdeAfastamento > 0) Then
                'Quando ha  Rescisao e Alguma Ausencia e/ou Afastamento a Ser Descontado verificar o direito REAL'
                '(descontando dias perdidos por Ausencia / Afastamento'
                glbFerias(pIndice).A_NrDiasAdquiridos = (locNrDiasFeriasDireitoReal /
                        sncInstalacaoRefazFerias("qtMesesAquisicao").Value) * locNrMesesAdquiridos
                glbFerias(pIndice).A_NrDiasAdquiridos = Format6(glbFerias(pIndice).A_NrDiasAdquiridos, "00.000", 0, 0)
            End If
            ' A negative real entitlement is clamped to zero before rounding, so the abono and
            ' balance steps only see zero or positive values.
            If locNrDiasFeriasDireitoReal < 0 Then
                locNrDiasFeriasDireitoReal = 0
            End If
            locNrDiasFeriasDireitoReal = Format6(locNrDiasFeriasDireitoReal, "00.000", 0, 0)

            ' For a registered rescission where the period ends after the salary-balance date, the
            ' real entitlement is replaced by the acquired days. The period's balance then equals
            ' what was acquired up to the rescission.
            If Format6(glbFerias(pIndice).A_DtFimPeriodo, "yyyy/mm/dd", 0, 0) > Format6(glcDtSaldoSalario, "yyyy/mm/dd", 0, 0) Then
                If IsDate6(glcDtRescisao) And glcRegistroResc = True Then
                    'Inicio da Regra que faz o saldo do PERIODO e igual ao direto adquirido '
                    'Para periodo anterior a Data de Sal DO POR RESCISŸO DO Contrato '
                    locNrDiasFeriasDireitoReal = glbFerias(pIndice).A_NrDiasAdquiridos
                    'Fim da Regra'
                End If
            End If

            'Inicio Regra do periodo aquisitivo contendo suspensao do Contrato
            If glbFerias(pIndice).C_InColetivo <> 0 Or IsDate6(glfdtFechamentoColetivo) Then

                ' Applies to collective periods, or when a global closing date exists. If the
                ' period ends in a month before its start month plus qtMesesAquisicao months, both
                ' the real and the base entitlement become the acquired days. Example: a start of
                ' 01/03/2023 with 12 months gives "2024/03", and an end of 31/12/2023 is
                ' "2023/12", so the period is treated as shortened.
                If Format6(glbFerias(pIndice).A_DtFimPeriodo, "yyyy/mm", 0, 0) <
                Format6(DateAdd6("m", sncInstalacaoRefazFerias("qtMesesAquisicao").Value, "01" & "/" & Format6( _
                        glbFerias(pIndice).A_DtInicioPeriodo, "mm/yyyy", 0, 0)), "yyyy/mm", 0, 0) Then
                    locNrDiasFeriasDireitoReal = glbFerias(pIndice).A_NrDiasAdquiridos
                    glbFerias(pIndice).A_NrDiasFeriasDireito = glbFerias(pIndice).A_NrDiasAdquiridos
                End If

                If IsDate(glbFerias(pIndice).C_DtInicioConcessao) Then
                    If Format6(glbFerias(pIndice).A_DtFimPeriodo, "yyyymmdd", 0, 0) = Format6(DateAdd6("D", -1, _
                          glbFerias(pIndice).C_DtInicioConcessao), "yyyymmdd", 0, 0) And _
                          glbFerias(pIndice).A_NrDiasFeriasDireito = glbFerias(pIndice).C_NrDiasFeriasConcedidas Then
                        glbFerias(pIndice).A_NrDiasFeriasDireito = glbFerias(pIndice).A_NrDiasFeriasDireito
                    End If
                End If

            End If
            'Fim Regra do periodo aquisitivo contendo suspensao do Contrato

            'CALCULAR ABONO REAL'
            If locNrDiasFeriasDireitoReal > 0 Then
                ' The percentage is taken relative to the real entitlement and then applied back
                ' to it, so the result is glbQtDiasAbono plus 0.009. With glbQtDiasAbono 10 and a
                ' real entitlement of 30 it gives 10.009 before formatting; the positive test
                ' above avoids a division by zero.
                locPercentDiasDireitoReal = (glbQtDiasAbono * 100) / locNrDiasFeriasDireitoReal
                locNrDiasAbonoDireitoReal = ((locNrDiasFeriasDireitoReal * locPercentDiasDireitoReal) / 100) +
                                                                                                    0.009
                If locNrDiasAbonoDireitoReal < 0 Then
                    locNrDiasAbonoDireitoReal = 0
                End If
                locNrDiasAbonoDireitoReal = Format6(locNrDiasAbonoDireitoReal, "00.000", 0, 0)
            End If

            'Inicio da Alteracao 75 - Ajuste no Abono quando Periodo Encerra Altera Regra
            'Para periodo anterior a Data de Sal DO POR RESCISŸO DO Contrato '
            If Format6(glbFerias(pIndice).A_DtFimPeriodo, "yyyy/mm/dd", 0, 0) > Format6(glcDtSaldoSalario, "yyyy/mm/dd", 0, 0) Then
                ' Under the same registered-rescission condition used for the real entitlement,
                ' the abono is set to zero when no days were lost to absence or leave.
                If IsDate6(glcDtRescisao) And glcRegistroResc = True Then
                    If glbFerias(pIndice).A_NrDiasPerdeAfastamento = 0 And glbFerias(pIndice).A_NrDiasPerdeAusencia = 0 Then
                        locNrDiasAbonoDireitoReal = 0
                    End If
                End If
            End If

            ' The stored abono entitlement is the starting point of the period abono balance
            ' computed below.
            glbFerias(pIndice).A_NrDiasAbonoDireito = locNrDiasAbonoDireitoReal

            'Buscar Dias Concedidos da Tabela do Movimento

            BuscaTotalDiasConcedidos(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value,
                                     glbFerias(pIndice).A_DtInicioPeriodo)
            'Concertando erro de inversao de ferias/abono
            glbFerias(pIndice).A_NrDiasFeriasCalculadas = glcTotalDiasFeriasCalc
            ' These totals come from the glcTotal* globals that BuscaTotalDiasConcedidos fills for
            ' this employee and period start, so that call must stay before these assignments.
            glbFerias(pIndice).A_NrDiasAbonoCalculadas = glcTotalDiasAbonocalc
            glbFerias(pIndice).A_NrDiasFeriasProgramadas = glcTotalDiasFeriasProg
            glbFerias(pIndice).A_NrDiasAbonoProgramadas = glcTotalDiasAbonoProg
            glbFerias(pIndice).A_nrDiasSaldoSemRemuner = glcTotalDiasFeriasSemRemun
            glbFerias(pIndice).A_NrDiasSaldoAquisicao = 0
            ' The acquisition balance stays at zero unless the real entitlement is positive. It is
            ' the real entitlement minus days already calculated as vacation and abono and minus
            ' days lost, clamped at zero: 30 − 10 − 5 − 0 − 0 = 15.
            If locNrDiasFeriasDireitoReal > 0 Then
                glbFerias(pIndice).A_NrDiasSaldoAquisicao = locNrDiasFeriasDireitoReal -
                                        glbFerias(pIndice).A_NrDiasFeriasCalculadas -
                                        glbFerias(pIndice).A_NrDiasAbonoCalculadas -
                                        glbFerias(pIndice).A_NrDiasPerdeAusencia -
                                        glbFerias(pIndice).A_NrDiasPerdeAfastamento
                If glbFerias(pIndice).A_NrDiasSaldoAquisicao < 0 Then
                    glbFerias(pIndice).A_NrDiasSaldoAquisicao = 0
                End If
            End If
            'Calcular Saldo de Dias ainda por gozar no periodo e na Aquisicao.'
            'o Saldo no Periodo e a diferenca do Direito o que ja gozado e a Gozar'
            glbFerias(pIndice).A_NrDiasSaldoFeriasPeriodo = 0
            glbFerias(pIndice).A_NrDiasSaldoAbonoPeriodo = 0
            ' Period balances are computed only while an acquisition balance remains. The vacation
            ' balance starts from the base entitlement and also subtracts programmed vacation and
            ' abono: 30 − 10 − 5 − 6 − 0 − 0 − 0 = 9. The abono balance is the abono entitlement
            ' minus calculated and programmed abono; both balances are clamped at zero.
            If glbFerias(pIndice).A_NrDiasSaldoAquisicao > 0 Then
                glbFerias(pIndice).A_NrDiasSaldoFeriasPeriodo = glbFerias(pIndice).A_NrDiasFeriasDireito -
                                        glbFerias(pIndice).A_NrDiasFeriasCalculadas -
                                        glbFerias(pIndice).A_NrDiasAbonoCalculadas -
                                        glbFerias(pIndice).A_NrDiasFeriasProgramadas -
                                        glbFerias(pIndice).A_NrDiasAbonoProgramadas -
                                        glbFerias(pIndice).A_NrDiasPerdeAusencia -
                                        glbFerias(pIndice).A_NrDiasPerdeAfastamento
                If glbFerias(pIndice).A_NrDiasSaldoFeriasPeriodo < 0 Then
                    glbFerias(pIndice).A_NrDiasSaldoFeriasPeriodo = 0
                End If
                glbFerias(pIndice).A_NrDiasSaldoAbonoPeriodo = glbFerias(pIndice).A_NrDiasAbonoDireito -
                                       glbFerias(pIndice).A_NrDiasAbonoCalculadas -
                                       glbFerias(pIndice).A_NrDiasAbonoProgramadas
                If glbFerias(pIndice).A_NrDiasSaldoAbonoPeriodo < 0 Then
                    glbFerias(pIndice).A_NrDiasSaldoAbonoPeriodo = 0
                End If

            End If

            ' A period with a suspension end but no suspension start is left with no period
            ' balances.
            If IsDate6(glbFerias(pIndice).A_DtFimSuspensao) And Not IsDate6(glbFerias(pIndice).A_DtInicioSuspensao) Then
                glbFerias(pIndice).A_NrDiasSaldoFeriasPeriodo = 0
                glbFerias(pIndice).A_NrDiasSaldoAbonoPeriodo = 0
            End If

            ' With prescription configured, the prescription date is the period end plus
            ' nrMesesPrescricao months; a period end of 31/12/2021 with 24 months gives
            ' 31/12/2023. Once that date is before glbDtRef, both balances move into the
            ' prescribed fields and are zeroed.
            If sncInstalacaoRefazFerias("nrMesesPrescricao").Value > 0 Then
                glbFerias(pIndice).A_dtPrescricao = DateAdd6("m", sncInstalacaoRefazFerias("nrMesesPrescricao").Value,
                                                glbFerias(pIndice).A_DtFimPeriodo)
                If Format6(glbFerias(pIndice).A_dtPrescricao, "yyyymmdd", 0, 0) < Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                    glbFerias(pIndice).A_nrSaldoPrescritoAquisicao = glbFerias(pIndice).A_NrDiasSaldoAquisicao
                    glbFerias(pIndice).A_nrSaldoPrescritoPeriodo = glbFerias(pIndice).A_NrDiasSaldoFeriasPeriodo
                    glbFerias(pIndice).A_NrDiasSaldoAquisicao = 0
                    glbFerias(pIndice).A_NrDiasSaldoFeriasPeriodo = 0
                Else
                    ' Prescribed amounts are held as the string "0" here and pass through Val when
                    ' written.
                    glbFerias(pIndice).A_nrSaldoPrescritoAquisicao = "0"
                    glbFerias(pIndice).A_nrSaldoPrescritoPeriodo = "0"
                End If
            Else
                ' The text "null" marks the lack of a prescription date; the insert and the update
                ' check for it and write SQL null instead of a date literal.
                glbFerias(pIndice).A_dtPrescricao = "null"
                glbFerias(pIndice).A_nrSaldoPrescritoAquisicao = "0"
                glbFerias(pIndice).A_nrSaldoPrescritoPeriodo = "0"
            End If

            ' Looks for an existing PeriodoAquisicao row with the same matricula, contract, period
            ' number and period start. An insert is built when none exists and an update
            ' otherwise. Dates are written as #mm/dd/yyyy# literals.
            If Not supExisteSQL("Select dtInicioPeriodo From PeriodoAquisicao " _
                                    & "  where cdMatricula =" & sncFuncionario("cdMatricula").Value _
                                    & "  and sqContrato =" & sncFuncionario("Sqcontrato").Value _
                                    & "  and nrPeriodo =" & glbFerias(pIndice).A_NrPeriodo _
                                    & "  and dtInicioPeriodo =#" & Format6(
                        glbFerias(pIndice).A_DtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#",
                            0, glbDatabaseEmpresaODBC) Then

                ' The column list and the VALUES part must stay in the same order. Suspension
                ' dates that are not valid dates are written as null.
                glbSQL = "INSERT INTO PeriodoAquisicao ("
                glbSQL = glbSQL & "cdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "NrPeriodo, "
                glbSQL = glbSQL & "DtInicioPeriodo, "
                glbSQL = glbSQL & "DtFimPeriodo, "
                glbSQL = glbSQL & "DtInicioSuspensao, "
                glbSQL = glbSQL & "DtFimSuspensao, "
                glbSQL = glbSQL & "NrDiasAdquiridos, "
                glbSQL = glbSQL & "NrDiasSaldoAquisicao, "
                glbSQL = glbSQL & "NrDiasFeriasDireito, "
                glbSQL = glbSQL & "NrDiasAbonoDireito, "
                glbSQL = glbSQL & "NrDiasAusencia, "
                glbSQL = glbSQL & "NrDiasPerdeAusencia, "
                glbSQL = glbSQL & "NrDiasAfastamento, "
                glbSQL = glbSQL & "NrDiasPerdeAfastamento, "
                glbSQL = glbSQL & "NrDiasFeriasCalculadas, "
                glbSQL = glbSQL & "NrDiasAbonoCalculadas, "
                glbSQL = glbSQL & "NrDiasSaldoFeriasPeriodo, "
                glbSQL = glbSQL & "NrDiasSaldoAbonoPeriodo, "
                glbSQL = glbSQL & "NrDiasFeriasProgramadas, "
                glbSQL = glbSQL & "NrDiasAbonoProgramadas, "
                glbSQL = glbSQL & "NrDiasAbonoAusencia, "
                glbSQL = glbSQL & "NrDiasAbonoAfastamento, "
                glbSQL = glbSQL & "cdTipoFerias,"
                glbSQL = glbSQL & "dtPrescricao,"
                glbSQL = glbSQL & "nrSaldoPrescritoAquisicao,"
                glbSQL = glbSQL & "nrSaldoPrescritoPeriodo,"
                glbSQL = glbSQL & "inSituacaoOrigem,"
                glbSQL &= "NrDiasSaldoSemRemuner)"

                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & ", " & sncFuncionario("Sqcontrato").Value
                glbSQL = glbSQL & ", " & glbFerias(pIndice).A_NrPeriodo
                glbSQL = glbSQL & ", #" & Format6(glbFerias(pIndice).A_DtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & Format6(glbFerias(pIndice).A_DtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
                If IsDate6(glbFerias(pIndice).A_DtInicioSuspensao) Then
                    glbSQL = glbSQL & ", #" & Format6(glbFerias(pIndice).A_DtInicioSuspensao, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL = glbSQL & ", null"
                End If
                If IsDate6(glbFerias(pIndice).A_DtFimSuspensao) Then
                    glbSQL = glbSQL & ", #" & Format6(glbFerias(pIndice).A_DtFimSuspensao, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL = glbSQL & ", null"
                End If
                ' Fractional day counts go through supConverteNumeroFormatoAmericano before being
                ' placed in the SQL text. The absence, leave and abono adjustment counts are
                ' concatenated directly.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasAdquiridos)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasSaldoAquisicao)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasFeriasDireito)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasAbonoDireito)
                glbSQL = glbSQL & ", " & glbFerias(pIndice).A_NrDiasAusencia
                glbSQL = glbSQL & ", " & glbFerias(pIndice).A_NrDiasPerdeAusencia
                glbSQL = glbSQL & ", " & glbFerias(pIndice).A_NrDiasAfastamento
                glbSQL = glbSQL & ", " & glbFerias(pIndice).A_NrDiasPerdeAfastamento
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasFeriasCalculadas)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasAbonoCalculadas)
                glbSQL = glbSQL & ", " &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasSaldoFeriasPeriodo)
                glbSQL = glbSQL & ", " &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasSaldoAbonoPeriodo)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasFeriasProgramadas)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasAbonoProgramadas)
                glbSQL = glbSQL & ", " & glbFerias(pIndice).A_NrDiasAbonoAusencia
                glbSQL = glbSQL & ", " & glbFerias(pIndice).A_NrDiasAbonoAfastamento
                glbSQL = glbSQL & ", " & glbFerias(pIndice).A_cdTipoFerias
                If glbFerias(pIndice).A_dtPrescricao = "null" Then
                    glbSQL = glbSQL & ", null"
                Else
                    glbSQL = glbSQL & ", #" & Format6(glbFerias(pIndice).A_dtPrescricao, "mm/dd/yyyy", 0, 0) & "#"
                End If
                glbSQL = glbSQL & ", " & Val(glbFerias(pIndice).A_nrSaldoPrescritoAquisicao)
                glbSQL = glbSQL & ", " & Val(glbFerias(pIndice).A_nrSaldoPrescritoPeriodo)
                ' TrataNulo is given "S" as the fallback for inSituacaoOrigem.
                glbSQL = glbSQL & ", '" & TrataNulo(glbFerias(pIndice).A_inSituacaoOrigem, "S") & "'"

                glbSQL &= ", " & Val(glbFerias(pIndice).A_nrDiasSaldoSemRemuner)

                glbSQL = glbSQL & ")"
            Else
                ' The update rewrites only the computed counts, the vacation type and the
                ' prescription fields. The key columns, period end, suspension dates,
                ' inSituacaoOrigem and NrDiasSaldoSemRemuner are not part of this statement.
                glbSQL = "Update PeriodoAquisicao set"
                glbSQL = glbSQL & "  NrDiasAdquiridos = " &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasAdquiridos)
                glbSQL = glbSQL & ", NrDiasSaldoAquisicao =" &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasSaldoAquisicao)
                glbSQL = glbSQL & ", NrDiasFeriasDireito =" &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasFeriasDireito)
                glbSQL = glbSQL & ", NrDiasAbonoDireito =" &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasAbonoDireito)
                glbSQL = glbSQL & ", NrDiasAusencia =" & glbFerias(pIndice).A_NrDiasAusencia
                glbSQL = glbSQL & ", NrDiasPerdeAusencia =" & glbFerias(pIndice).A_NrDiasPerdeAusencia
                glbSQL = glbSQL & ", NrDiasAfastamento =" & glbFerias(pIndice).A_NrDiasAfastamento
                glbSQL = glbSQL & ", NrDiasPerdeAfastamento =" & glbFerias(pIndice).A_NrDiasPerdeAfastamento
                glbSQL = glbSQL & ", NrDiasFeriasCalculadas =" &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasFeriasCalculadas)
                glbSQL = glbSQL & ", NrDiasAbonoCalculadas =" &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasAbonoCalculadas)
                glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo =" &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasSaldoFeriasPeriodo)
                glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo =" &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasSaldoAbonoPeriodo)
                glbSQL = glbSQL & ", NrDiasFeriasProgramadas =" &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasFeriasProgramadas)
                glbSQL = glbSQL & ", NrDiasAbonoProgramadas =" &
                         supConverteNumeroFormatoAmericano(glbFerias(pIndice).A_NrDiasAbonoProgramadas)
                glbSQL = glbSQL & ", NrDiasAbonoAusencia =" & glbFerias(pIndice).A_NrDiasAbonoAusencia
                glbSQL = glbSQL & ", NrDiasAbonoAfastamento =" & glbFerias(pIndice).A_NrDiasAbonoAfastamento
                glbSQL = glbSQL & ", cdTipoFerias =" & glbFerias(pIndice).A_cdTipoFerias
                If glbFerias(pIndice).A_dtPrescricao = "null" Then
                    glbSQL = glbSQL & ", dtPrescricao = null"
                Else
                    glbSQL = glbSQL & ", dtPrescricao = #" & Format6(
                            glbFerias(pIndice).A_dtPrescricao, "mm/dd/yyyy", 0, 0) & "#"
                End If
                glbSQL = glbSQL & ", nrSaldoPrescritoAquisicao =" & Val(glbFerias(pIndice).A_nrSaldoPrescritoAquisicao)
                glbSQL = glbSQL & ", nrSaldoPrescritoPeriodo =" & Val(glbFerias(pIndice).A_nrSaldoPrescritoPeriodo)


                glbSQL = glbSQL & "  where cdMatricula =" & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & "  and sqContrato =" & sncFuncionario("Sqcontrato").Value
                glbSQL = glbSQL & "  and nrPeriodo =" & glbFerias(pIndice).A_NrPeriodo
                glbSQL = glbSQL & "  and dtInicioPeriodo =#" & Format6(
                            glbFerias(pIndice).A_DtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
            End If

            ' Runs whichever statement was built, through the same recordset helper used for the
            ' initial delete.
            If Not supCreateRecordset(glbSQL, tpOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpLockOptimista,
                                            glbPlataforma) Then
            End If

            ' Rebuilds the detail rows from glfPeriodoAquisicaoFaltaAfast, indexed from 1. Each
            ' entry whose period start matches this period is looked up by the period key plus
            ' motivo, start date and reference date. It is inserted only when no such row exists,
            ' so repeated entries in the array do not produce duplicate keys.
            For Y = 1 To UBound6(glfPeriodoAquisicaoFaltaAfast, 1)
                If glfPeriodoAquisicaoFaltaAfast(Y).dtInicioPeriodo = glbFerias(pIndice).A_DtInicioPeriodo Then
                    'Acrescentado Tall por que estava dando erro de Chave Duplicada Devido a inclusao de Governos
                    glbSQL = "Select * from PeriodoAquisicaoFaltaAfast"
                    glbSQL = glbSQL & "  where cdMatricula =" & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "  and sqContrato =" & sncFuncionario("Sqcontrato").Value
                    glbSQL = glbSQL & "  and nrPeriodo =" & glbFerias(pIndice).A_NrPeriodo
                    glbSQL = glbSQL & "  and dtInicioPeriodo =#" _
                                   & Format6(glbFerias(pIndice).A_DtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "  and cdMotivo = " & glfPeriodoAquisicaoFaltaAfast(Y).CdMotivo
                    glbSQL = glbSQL & "  and dtInicio =#" & Format6(glfPeriodoAquisicaoFaltaAfast(Y).dtInicio,
                                                                   "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "  and dtRef =#" & Format6(glfPeriodoAquisicaoFaltaAfast(Y).dtRef,
                                                                "mm/dd/yyyy", 0, 0) & "#"
                    If Not supCreateRecordset(glbSQL, tpOpenSnapshot, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                    tpLockPessimista, glbPlataforma) Then
                    End If
                    ' glbSnapShot holds the result of the lookup just run; EOF means no matching
                    ' row exists yet.
                    If glbSnapShot.EOF Then
                        ' Empty description texts are replaced by a single space before insertion.
                        If glfPeriodoAquisicaoFaltaAfast(Y).dsInstalacaoAusenciaFerias = "" Then
                            glfPeriodoAquisicaoFaltaAfast(Y).dsInstalacaoAusenciaFerias = " "
                        End If
                        If glfPeriodoAquisicaoFaltaAfast(Y).dsInstalacaoAfastamentoFerias = "" Then
                            glfPeriodoAquisicaoFaltaAfast(Y).dsInstalacaoAfastamentoFerias = " "
                        End If
                        glbSQL = "Insert into PeriodoAquisicaoFaltaAfast "
                        glbSQL = glbSQL & "(cdMatricula,"
                        glbSQL = glbSQL & "sqContrato,"
                        glbSQL = glbSQL & "nrPeriodo,"
                        glbSQL = glbSQL & "dtInicioPeriodo,"
                        glbSQL = glbSQL & "cdMotivo,"
                        glbSQL = glbSQL & "dtInicio,"
                        glbSQL = glbSQL & "dtRef,"
                        glbSQL = glbSQL & "dtFim,"
                        glbSQL = glbSQL & "dsSituacao,"
                        glbSQL = glbSQL & "nrDias,"
                        glbSQL = glbSQL & "nrHoras,"
                        glbSQL = glbSQL & "dsInstalacaoAusenciaFerias, "
                        glbSQL = glbSQL & "dsInstalacaoAfastamentoFerias,"
                        glbSQL = glbSQL & "inPerdeFerias,                "
                        glbSQL = glbSQL & "inSuspendeFerias,             "
                        glbSQL = glbSQL & "inInterrompeFerias,           "
                        glbSQL = glbSQL & "inNaoAlteraPeriodoFerias) "
                        glbSQL = glbSQL & " values ("
                        glbSQL = glbSQL & sncFuncionario("cdMatricula").Value & ","
                        glbSQL = glbSQL & sncFuncionario("Sqcontrato").Value & ","
                        glbSQL = glbSQL & glbFerias(pIndice).A_NrPeriodo & ","
                        ' In this insert, dates are written as quoted 'mm/dd/yyyy' strings, and
                        ' text fields have single quotes doubled so they stay inside the SQL
                        ' literal.
                        glbSQL = glbSQL & "'" & Format6(glbFerias(pIndice).A_DtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "',"
                        glbSQL = glbSQL & glfPeriodoAquisicaoFaltaAfast(Y).CdMotivo & ","
                        glbSQL = glbSQL & "'" & Format6(glfPeriodoAquisicaoFaltaAfast(Y).dtInicio, "mm/dd/yyyy", 0, 0) & "',"
                        glbSQL = glbSQL & "'" & Format6(glfPeriodoAquisicaoFaltaAfast(Y).dtRef, "mm/dd/yyyy", 0, 0) & "',"
                        glbSQL = glbSQL & "'" & Format6(glfPeriodoAquisicaoFaltaAfast(Y).dtFim, "mm/dd/yyyy", 0, 0) & "',"
                        glbSQL = glbSQL & "'" & Replace(glfPeriodoAquisicaoFaltaAfast(Y).dsSituacao, "'", "''") & "',"
                        glbSQL = glbSQL & glfPeriodoAquisicaoFaltaAfast(Y).NrDias & ","
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glfPeriodoAquisicaoFaltaAfast(Y).nrHoras) & ","
                        glbSQL = glbSQL & "'" & Replace(glfPeriodoAquisicaoFaltaAfast(Y).dsInstalacaoAusenciaFerias, "'", "''") & "',"
                        glbSQL = glbSQL & "'" & Replace(glfPeriodoAquisicaoFaltaAfast(Y).dsInstalacaoAfastamentoFerias, "'", "''") & "',"
                        ' The four indicator flags are given "S" as the TrataNulo fallback.
                        glbSQL = glbSQL & "'" & TrataNulo(glfPeriodoAquisicaoFaltaAfast(Y).inPerdeFerias, "S") & "',"
                        glbSQL = glbSQL & "'" & TrataNulo(glfPeriodoAquisicaoFaltaAfast(Y).inSuspendeFerias,
                                    "S") & "',"
                        glbSQL = glbSQL & "'" & TrataNulo(
                                    glfPeriodoAquisicaoFaltaAfast(Y).inInterrompeFerias, "S") & "',"
                        glbSQL = glbSQL & "'" & TrataNulo(
                                    glfPeriodoAquisicaoFaltaAfast(Y).inNaoAlteraPeriodoFerias, "S") & "')"
                        ' If the insert for an entry fails, supRollback is called.
                        If Not supCreateRecordset(glbSQL, tpExecutaDireto, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                        tpLockOptimista, glbPlataforma) Then
                            supRollback()
                        End If
                    End If
                    ' The lookup snapshot is closed at the end of each matching entry, before the
                    ' next lookup reuses glbSnapShot.
                    glbSnapShot.Close()
                End If
            Next Y
        End If

    End Sub


End Module
