' Works out the working-hour deductions for one employee's calculation period from the calendar
' matrix and nets them against the period totals. Calendario_B6_HrsDeducao walks every
' MatrizInstalacaoCalendario element and adds the days and hours of qualifying entries into the _2
' fields of element 2. Along the way it counts union-contribution days and adds paid-absence hours
' to glcHrsAfastRemunerado. It then subtracts the _2 deductions from element 2's _1 fields and,
' when no days remain, moves leftover hours onto the element with the largest daily hours. The
' matrix must already be filled, with element 1 supplying InHorario and element 2 acting as the
' totals row; locIndexMovtoCedencia, locInMovtoHrsJornada_I, sncFuncionario and the verba lookup
' arrays must also be set before the call.
Option Strict Off

Imports VB = Microsoft.VisualBasic
Imports GP.Toast
Imports GP.Msg
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports VB6 = GARMETIX.GP.Utils.VB6
Imports VBLibrary

Partial Module modCALCULO

    ''' <summary>
    ''' Works in four steps. It resets the element-2 accumulators, then classifies each element by
    ''' tpCalendario and accumulates it. It discards the accumulation when locInMovtoHrsJornada_I is
    ''' -1, and finally nets and rebalances element 2. glcHrsAfastRemunerado is only added to here
    ''' and never reset, so it must be zeroed before the call; calling twice without that counts the
    ''' paid-absence hours twice.
    ''' </summary>
    Sub Calendario_B6_HrsDeducao()
        'Na rotina Deduções das Horas de Jornada, foram elas apropriadas (a partir da montagem das MATRIZES do Calendario).
        locNrDiasTrabContrSindical = 0
        ' Both union-contribution day counters restart at zero on each call. The loop adds worked
        ' days (tpCalendario 2) to the first, and absence days of tpCalendario 6 entries flagged
        ' inPerdeContribSindical to the second.
        locNrDiasAfastContrSindical = 0

        '# Deduções de Horas de Jornada c/ Escala de 01 horário...
        MatrizInstalacaoCalendario(2).nrDias_2 = 0
        ' Element 2's _2 fields are cleared before the loop because the loop only ever adds to
        ' them; values left from an earlier call would otherwise be carried into the deduction.
        MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 = 0
        MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 = 0
        MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 = 0
        MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 = 0
        MatrizInstalacaoCalendario(2).qtRealHorasDia_2 = 0
        MatrizInstalacaoCalendario(2).qtRealHorasExced_2 = 0
        MatrizInstalacaoCalendario(2).qtRealHorasNot_2 = 0
        MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 = 0
        ' The interrupted-vacation fields of element 2 are zeroed too. So if element 2 is itself a
        ' type 4 or 5 entry, nothing is subtracted for interruption when the loop reaches it.
        MatrizInstalacaoCalendario(2).nrDiasFerInterr = 0
        MatrizInstalacaoCalendario(2).qtHorasDiaFerInterr = 0
        MatrizInstalacaoCalendario(2).qtHorasExcedFerInterr = 0
        MatrizInstalacaoCalendario(2).qtHorasNotFerInterr = 0
        MatrizInstalacaoCalendario(2).qtHorasNotExcedFerInterr = 0

        'Faz validação de Horas de Jornada
        'AVALIA O ULTIMO ELEMENTO DO PERIODO (para fazer ajustes nos dias não trabalhados)
        Dim vMaxHorasDiaTrab As Double
        ' Both start at 0. The index only moves when an element past index 2 has more daily hours
        ' than the current maximum, so ties keep the earliest such element.
        Dim vIndexMaxHorasDiaTrab As Short

        ' Starts at index 1, so elements 1 and 2 are classified like any other entry whenever
        ' their qtUnicoHorasDia_1 is positive. UBound6 with dimension 1 gives the upper bound of
        ' the matrix.
        For i = 1 To VB6ArrayMethods.UBound6(MatrizInstalacaoCalendario, 1)
            ' Entries with zero or negative qtUnicoHorasDia_1 add nothing to deductions, counters
            ' or glcHrsAfastRemunerado. They still reach the maximum check below, which they can
            ' never win.
            If MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 > 0 Then 'tem horas_de_jornada
                If MatrizInstalacaoCalendario(i).tpCalendario = 2 Then 'Jornada
                    ' Worked-schedule entries (type 2) add no deduction; they only count days
                    ' toward the union-contribution total.
                    locNrDiasTrabContrSindical = locNrDiasTrabContrSindical + MatrizInstalacaoCalendario(i).nrDias_1
                ElseIf MatrizInstalacaoCalendario(i).tpCalendario = 3 Then 'OnlyCedencia & FichaCedencia
                    'Horas de Jornada (FichaFinanceira)
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(2300).Apontador).cdverbaDestino 'ProporcionaisTrabalhadas/cedidas
                    ' The destination verba of verba 2300 is found through arrayVerbaApontador,
                    ' which maps a verba code to its index in arrayVerbaFicha. Only when that
                    ' destination has TpCategoria "F" are the type-3 entry's _1 quantities added
                    ' to the element-2 deductions; otherwise the entry is ignored.
                    If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value = "F" Then
                        MatrizInstalacaoCalendario(2).nrDias_2 = MatrizInstalacaoCalendario(2).nrDias_2 + MatrizInstalacaoCalendario(i).nrDias_1
                        MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                        MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1
                        MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1
                        MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1
                        ' Real-hour fields are accumulated only when element 1 has InHorario 3.
                        ' For fixed schedules the qtReal _2 fields stay at zero, and the same test
                        ' guards every real-hour step in the routine.
                        If MatrizInstalacaoCalendario(1).InHorario = 3 Then 'horários variaveis
                            MatrizInstalacaoCalendario(2).qtRealHorasDia_2 = MatrizInstalacaoCalendario(2).qtRealHorasDia_2 + MatrizInstalacaoCalendario(i).qtRealHorasDia_1
                            MatrizInstalacaoCalendario(2).qtRealHorasExced_2 = MatrizInstalacaoCalendario(2).qtRealHorasExced_2 + MatrizInstalacaoCalendario(i).qtRealHorasExced_1
                            MatrizInstalacaoCalendario(2).qtRealHorasNot_2 = MatrizInstalacaoCalendario(2).qtRealHorasNot_2 + MatrizInstalacaoCalendario(i).qtRealHorasNot_1
                            MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 = MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 + MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1
                        End If 'escala/horarios/variaveis-jornadasdiarias
                    End If 'categoriaCalculareservar/homologacao
                ElseIf MatrizInstalacaoCalendario(i).tpCalendario = 4 Or MatrizInstalacaoCalendario(i).tpCalendario = 5 Then 'Ferias/LicençaPremio
                    'Horas de Jornada (CabecFichaFinanceira)
                    'AfastamentoComRemuneração

                    'NOVO CONCEITO... AJUSTE EM 23/08/2007
                    If MatrizInstalacaoCalendario(1).InHorario = 3 Then 'horários Variáveis
                        ' Vacation and premium-leave entries count as paid absence whatever
                        ' inPagaFerias says. Variable schedules contribute real hours and fixed
                        ' schedules the single-schedule hours.
                        glcHrsAfastRemunerado = glcHrsAfastRemunerado + MatrizInstalacaoCalendario(i).qtRealHorasDia_1
                    Else 'horários Fixos
                        glcHrsAfastRemunerado = glcHrsAfastRemunerado + MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                    End If 'fim horário variável

                    'Deduções horas de jornada (TotaisFichaFinanceira)
                    If MatrizInstalacaoCalendario(i).inPagaFerias.Value = "S" Then
                        ' With inPagaFerias "S", the deduction is the entry minus its
                        ' interrupted-vacation share. For example, 10 days with 3 interrupted adds
                        ' 7 days, and 80 hours with 24 interrupted adds 56 hours.
                        MatrizInstalacaoCalendario(2).nrDias_2 = MatrizInstalacaoCalendario(2).nrDias_2 + (MatrizInstalacaoCalendario(i).nrDias_1 - MatrizInstalacaoCalendario(i).nrDiasFerInterr)

                        MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 + (MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 - MatrizInstalacaoCalendario(i).qtHorasDiaFerInterr)
                        MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 + (MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1 - MatrizInstalacaoCalendario(i).qtHorasExcedFerInterr)
                        MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 + (MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1 - MatrizInstalacaoCalendario(i).qtHorasNotFerInterr)
                        MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 + (MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1 - MatrizInstalacaoCalendario(i).qtHorasNotExcedFerInterr)
                        If MatrizInstalacaoCalendario(1).InHorario = 3 Then 'horários variaveis
                            ' Real hours are added whole here, with no interrupted share
                            ' subtracted, unlike the single-schedule fields above.
                            MatrizInstalacaoCalendario(2).qtRealHorasDia_2 = MatrizInstalacaoCalendario(2).qtRealHorasDia_2 + MatrizInstalacaoCalendario(i).qtRealHorasDia_1
                            MatrizInstalacaoCalendario(2).qtRealHorasExced_2 = MatrizInstalacaoCalendario(2).qtRealHorasExced_2 + MatrizInstalacaoCalendario(i).qtRealHorasExced_1
                            MatrizInstalacaoCalendario(2).qtRealHorasNot_2 = MatrizInstalacaoCalendario(2).qtRealHorasNot_2 + MatrizInstalacaoCalendario(i).qtRealHorasNot_1
                            MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 = MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 + MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 'NAO TEM
                        End If 'escala/horarios/variaveis-jornadasdiarias
                    End If 'inPagaFerias porque, se uma parte do período está de férias significa que sera gerado uma nova CabecFichaFinanceira
                ElseIf MatrizInstalacaoCalendario(i).tpCalendario = 6 Or MatrizInstalacaoCalendario(i).tpCalendario = 7 Or MatrizInstalacaoCalendario(i).tpCalendario = 9 Then '
                    If MatrizInstalacaoCalendario(i).tpCalendario = 6 And MatrizInstalacaoCalendario(i).inPerdeContribSindical.Value = "S" Then
                        ' Only type 6 entries flagged inPerdeContribSindical add to the absence
                        ' counter; types 7 and 9 never do.
                        locNrDiasAfastContrSindical = locNrDiasAfastContrSindical + MatrizInstalacaoCalendario(i).nrDias_1
                    End If
                    'AfastamentoComRemuneração
                    'Horas de Jornada (CabecFichaFinanceira)
                    If arrayVerbaFicha(CInt(arrayVerbaApontador(CLng(MatrizInstalacaoCalendario(i).cdVerbaHorasDia)).Apontador)).TpCategoria.Value = "P" Or arrayVerbaFicha(CInt(arrayVerbaApontador(MatrizInstalacaoCalendario(i).cdVerbaHorasDia).Apontador)).TpCategoria.Value = "V" Then
                        'NOVO CONCEITO... AJUSTE EM 23/08/2007
                        If MatrizInstalacaoCalendario(1).InHorario = 3 Then 'horários Variáveis
                            ' Reached only when the verba in the entry's cdVerbaHorasDia resolves
                            ' to TpCategoria "P" or "V". Otherwise the absence is not counted as
                            ' paid, though it can still be deducted below when inDeduzHorasTrab is
                            ' "S".
                            glcHrsAfastRemunerado = glcHrsAfastRemunerado + MatrizInstalacaoCalendario(i).qtRealHorasDia_1
                        Else 'horários Fixos
                            glcHrsAfastRemunerado = glcHrsAfastRemunerado + MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                        End If 'fim horário variável
                    End If
                    'Deduções horas de jornada (TotaisFichaFinanceira)
                    If MatrizInstalacaoCalendario(i).inDeduzHorasTrab.Value = "S" Then
                        'SE NO MOVIMENTO DE CEDENCIA FOI INFORMADO 'NAO Deduzir_Horas_Jornada', OS DIAS / HORAS ATRIBUIDOS NA CABEC_FICHA_FINANCEIRA DA CONTR_FUNC ORIGEM
                        If i = locIndexMovtoCedencia Then 'Calendario totaliza dias/horas da contr_func_origem
                            'coloca as horas de cedencia na 'contr_func_origem' (como se ela estivesse executando suas atividades)
                            MatrizInstalacaoCalendario(2).nrDias_2 = MatrizInstalacaoCalendario(2).nrDias_2 + MatrizInstalacaoCalendario(i).nrDias_1
                            ' When this entry is the cession movement (i equals
                            ' locIndexMovtoCedencia), its full _1 days and hours are deducted. The
                            ' open-cession branch that follows applies only to other entries.
                            MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                            MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1
                            MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1
                            MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1
                        ElseIf sncFuncionario("TemMovtoCedenciaAberto").Value = 1 Then
                            'quando não cedeu todo o intervalo de tempo (houve parada de cedencia) identificada no calculário
                            MatrizInstalacaoCalendario(2).nrDias_2 = MatrizInstalacaoCalendario(2).nrDias_2 + MatrizInstalacaoCalendario(i).nrDias_3
                            ' While the employee has an open cession (TemMovtoCedenciaAberto = 1),
                            ' the _3 quantities are deducted instead of _1; this covers a cession
                            ' that stopped partway through the period. The real-hour step after
                            ' this block still uses _1.
                            MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasDia_3
                            MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasExced_3
                            MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasNot_3
                            MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_3
                        Else
                            ' Default case for deductible absences: the entry's _1 days and hours
                            ' are deducted unchanged.
                            MatrizInstalacaoCalendario(2).nrDias_2 = MatrizInstalacaoCalendario(2).nrDias_2 + MatrizInstalacaoCalendario(i).nrDias_1
                            MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                            MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1
                            MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1
                            MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1
                        End If 'fim codigo inserido para resolver parada de cedencia
                        ' Whichever of the three sources fed the single-schedule fields, real
                        ' hours for variable schedules always come from _1.
                        If MatrizInstalacaoCalendario(1).InHorario = 3 Then 'horários Variáveis
                            MatrizInstalacaoCalendario(2).qtRealHorasDia_2 = MatrizInstalacaoCalendario(2).qtRealHorasDia_2 + MatrizInstalacaoCalendario(i).qtRealHorasDia_1
                            MatrizInstalacaoCalendario(2).qtRealHorasExced_2 = MatrizInstalacaoCalendario(2).qtRealHorasExced_2 + MatrizInstalacaoCalendario(i).qtRealHorasExced_1
                            MatrizInstalacaoCalendario(2).qtRealHorasNot_2 = MatrizInstalacaoCalendario(2).qtRealHorasNot_2 + MatrizInstalacaoCalendario(i).qtRealHorasNot_1
                            MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 = MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 + MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1 'NAO TEM
                        End If 'escala/horarios/variaveis-jornadasdiarias
                    End If 'inDeduzHorasTrab porque é feriado nacional ou municipal ou regional que não será descontado
                ElseIf MatrizInstalacaoCalendario(i).tpCalendario = 8 Then  'CedenciaOut
                    'Que apura o de/ate proporcional para fins de calculo da remuneracao e apropriacao das verbas de pagto par o destino
                    MatrizInstalacaoCalendario(2).nrDias_2 = MatrizInstalacaoCalendario(2).nrDias_2 + MatrizInstalacaoCalendario(i).nrDias_1
                    ' Outgoing cession entries (type 8) are deducted with no flag or verba
                    ' category check.
                    MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                    MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasExced_1
                    MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasNot_1
                    MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 = MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 + MatrizInstalacaoCalendario(i).qtUnicoHorasNotExced_1
                    If MatrizInstalacaoCalendario(1).InHorario = 3 Then 'horários variaveis
                        MatrizInstalacaoCalendario(2).qtRealHorasDia_2 = MatrizInstalacaoCalendario(2).qtRealHorasDia_2 + MatrizInstalacaoCalendario(i).qtRealHorasDia_1
                        MatrizInstalacaoCalendario(2).qtRealHorasExced_2 = MatrizInstalacaoCalendario(2).qtRealHorasExced_2 + MatrizInstalacaoCalendario(i).qtRealHorasExced_1
                        MatrizInstalacaoCalendario(2).qtRealHorasNot_2 = MatrizInstalacaoCalendario(2).qtRealHorasNot_2 + MatrizInstalacaoCalendario(i).qtRealHorasNot_1
                        MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 = MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 + MatrizInstalacaoCalendario(i).qtRealHorasNotExced_1
                    End If 'escala/horarios/variaveis-jornadasdiarias
                End If
            End If

            'obter MaxHorasDiaTrab apenas em periodos onde houve jornada
            If i > 2 AndAlso MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1 > vMaxHorasDiaTrab Then
                ' Tracking covers every element after index 2, whatever its type and whether or
                ' not it was deducted. The element it picks receives the leftover hours credited
                ' at the end.
                vMaxHorasDiaTrab = MatrizInstalacaoCalendario(i).qtUnicoHorasDia_1
                vIndexMaxHorasDiaTrab = i
            End If
        Next i
        ' A value of -1 discards everything accumulated into element 2's _2 fields, leaving no
        ' deduction. The union counters and glcHrsAfastRemunerado built in the loop are kept.
        If locInMovtoHrsJornada_I = -1 Then 'calendario não deu deducao de horas_jornada por tabela de eventos
            MatrizInstalacaoCalendario(2).nrDias_2 = 0
            MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 = 0
            MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 = 0
            MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 = 0
            MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 = 0
            MatrizInstalacaoCalendario(2).qtRealHorasDia_2 = 0
            MatrizInstalacaoCalendario(2).qtRealHorasExced_2 = 0
            MatrizInstalacaoCalendario(2).qtRealHorasNot_2 = 0
            MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 = 0
            MatrizInstalacaoCalendario(2).nrDiasFerInterr = 0
            MatrizInstalacaoCalendario(2).qtHorasDiaFerInterr = 0
            MatrizInstalacaoCalendario(2).qtHorasExcedFerInterr = 0
            MatrizInstalacaoCalendario(2).qtHorasNotFerInterr = 0
            MatrizInstalacaoCalendario(2).qtHorasNotExcedFerInterr = 0
        End If

        ' Netting runs only when some single-schedule hours were deducted. With zero deducted
        ' hours, element 2's _1 fields are left as they are even if days were deducted.
        If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 <> 0 Then
            'REALIZAR CORREÇÃO - NECESSARIO POR CONTA DOS VIÉS POR CONTA DOS DIAS FERIADOS NO FINAL DO MÊS
            If MatrizInstalacaoCalendario(2).nrDias_2 > MatrizInstalacaoCalendario(2).nrDias_1 Then
                ' More deducted days than period days is logged as two lines to file number 1.
                ' Element 2's _1 totals are then zeroed while the _2 deductions are kept; for
                ' example, 23 deducted days against 22 leaves 0 days and 0 hours.
                VB6FileMethods.FilePrintLine6(1, "Funcionário (" & VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & sncFuncionario("Sqcontrato").Value & ") Com Dias Dedução (" & MatrizInstalacaoCalendario(2).nrDias_2 & ") > Dias Trabalhados (" & MatrizInstalacaoCalendario(2).nrDias_1 & ")")
                VB6FileMethods.FilePrintLine6(1, "   ***** =>  Escala=" & sncFuncionario("cdEscalaTrabalho").Value & " Ponto(" & glcPeriodoPontoDe & " " & glcPeriodoPontoAte & ") Faltas(" & glcPeriodoFaltaDe & " " & glcPeriodoFaltaAte & ")")
                MatrizInstalacaoCalendario(2).nrDias_1 = 0
                MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = 0
                MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 = 0
                MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 = 0
                MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 = 0
                If MatrizInstalacaoCalendario(1).InHorario = 3 Then 'horários variaveis
                    MatrizInstalacaoCalendario(2).qtRealHorasDia_1 = 0
                    MatrizInstalacaoCalendario(2).qtRealHorasExced_1 = 0
                    MatrizInstalacaoCalendario(2).qtRealHorasNot_1 = 0
                    MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 = 0
                End If
            Else 'COMO ESTAVA
                'coloca mesmas quantidade de horas / dias nos 2 fichamentos registros
                If MatrizInstalacaoCalendario(2).nrDias_1 < MatrizInstalacaoCalendario(2).nrDias_2 Then
                    ' Each _1 total is raised to at least its _2 deduction so the subtractions
                    ' below cannot go negative. For example, 7.5 hours available against 8
                    ' deducted becomes 8, leaving 0.
                    MatrizInstalacaoCalendario(2).nrDias_1 = MatrizInstalacaoCalendario(2).nrDias_2
                End If

                If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 < MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 Then
                    MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2
                End If
                If MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 < MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2 Then
                    MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2
                End If

                If MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 < MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2 Then
                    MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2
                End If
                If MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 < MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2 Then
                    MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2
                End If

                ' Real-hour totals are raised the same way, but only for variable schedules,
                ' matching how they were accumulated.
                If MatrizInstalacaoCalendario(1).InHorario = 3 Then 'horários variaveis
                    If MatrizInstalacaoCalendario(2).qtRealHorasDia_1 < MatrizInstalacaoCalendario(2).qtRealHorasDia_2 Then
                        MatrizInstalacaoCalendario(2).qtRealHorasDia_1 = MatrizInstalacaoCalendario(2).qtRealHorasDia_2
                    End If
                    If MatrizInstalacaoCalendario(2).qtRealHorasExced_1 < MatrizInstalacaoCalendario(2).qtRealHorasExced_2 Then
                        MatrizInstalacaoCalendario(2).qtRealHorasExced_1 = MatrizInstalacaoCalendario(2).qtRealHorasExced_2
                    End If
                    If MatrizInstalacaoCalendario(2).qtRealHorasNot_1 < MatrizInstalacaoCalendario(2).qtRealHorasNot_2 Then
                        MatrizInstalacaoCalendario(2).qtRealHorasNot_1 = MatrizInstalacaoCalendario(2).qtRealHorasNot_2
                    End If
                    If MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 < MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2 Then
                        MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 = MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2
                    End If
                End If

                ' After the raise, _1 holds what remains once deductions are taken out; for
                ' example, 22 days with 5 deducted leaves 17.
                MatrizInstalacaoCalendario(2).nrDias_1 = MatrizInstalacaoCalendario(2).nrDias_1 - MatrizInstalacaoCalendario(2).nrDias_2 'dias sem remuneracao
                ' When element 2 is not of type 2, the rounded path is always taken. 0.00009 is
                ' added before TruncaDecimal at 2 places, so a value lying just under a hundredth
                ' is lifted over it first (175.99995 becomes 176.00004). The deduction is then
                ' subtracted from the result.
                If MatrizInstalacaoCalendario(2).tpCalendario <> 2 Then 'não é calendario de jornada (Como Ficha de Cedência)
                    'RETIRA ACTRESCENTADO qtUnicoHorasDia_1 (UM MICROSEGUNDO)
                    'fim das correções 12/11/2009
                    MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + 0.00009, 2) - MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2
                ElseIf (CDec(MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1) - CDec(MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2)) < 0.01 And CDec(MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1) <> CDec(MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2) Then
                    ' For type 2, the rounded path is used only when the remainder is positive but
                    ' under 0.01, compared after CDec conversion. For example, 8.005 available
                    ' against 8 deducted takes this branch, while 8 against 8 or 9 against 8 takes
                    ' the plain subtraction.
                    MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + 0.00009, 2) - MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2
                Else
                    MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 - MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2
                End If
                ' The excess, night and night-excess totals are always netted by plain
                ' subtraction, with no rounding step.
                MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 - MatrizInstalacaoCalendario(2).qtUnicoHorasExced_2
                MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 - MatrizInstalacaoCalendario(2).qtUnicoHorasNot_2
                MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 = MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 - MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_2
                If MatrizInstalacaoCalendario(1).InHorario = 3 Then 'horários variaveis
                    MatrizInstalacaoCalendario(2).qtRealHorasDia_1 = MatrizInstalacaoCalendario(2).qtRealHorasDia_1 - MatrizInstalacaoCalendario(2).qtRealHorasDia_2
                    MatrizInstalacaoCalendario(2).qtRealHorasExced_1 = MatrizInstalacaoCalendario(2).qtRealHorasExced_1 - MatrizInstalacaoCalendario(2).qtRealHorasExced_2
                    MatrizInstalacaoCalendario(2).qtRealHorasNot_1 = MatrizInstalacaoCalendario(2).qtRealHorasNot_1 - MatrizInstalacaoCalendario(2).qtRealHorasNot_2
                    MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 = MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 - MatrizInstalacaoCalendario(2).qtRealHorasNotExced_2
                End If
                'creditar sobras (restos) no dia-trab com a maior jornada e zerar nas apontações das deduções de jornada
                If MatrizInstalacaoCalendario(2).nrDias_1 = 0 Then
                    'creditar
                    MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtUnicoHorasDia_1 = MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtUnicoHorasDia_1 + MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1
                    ' Once no days remain (for example, 20 available and 20 deducted), any hour
                    ' residue left in element 2 is added to the element with the largest daily
                    ' hours found in the loop, then cleared from element 2. If no element after
                    ' index 2 had positive hours, the index is still 0 and element 0 receives the
                    ' residue.
                    MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtUnicoHorasExced_1 = MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtUnicoHorasExced_1 + MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1
                    MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtUnicoHorasNot_1 = MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtUnicoHorasNot_1 + MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1
                    MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtUnicoHorasNotExced_1 = MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtUnicoHorasNotExced_1 + MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1
                    'zerar
                    MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = 0
                    MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 = 0
                    MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 = 0
                    MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 = 0
                    ' Real-hour residue is moved the same way only for variable schedules; for
                    ' fixed schedules, element 2's real _1 fields are left untouched.
                    If MatrizInstalacaoCalendario(1).InHorario = 3 Then 'horários variaveis
                        'creditar
                        MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtRealHorasDia_1 = MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtRealHorasDia_1 + MatrizInstalacaoCalendario(2).qtRealHorasDia_1
                        MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtRealHorasExced_1 = MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtRealHorasExced_1 + MatrizInstalacaoCalendario(2).qtRealHorasExced_1
                        MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtRealHorasNot_1 = MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtRealHorasNot_1 + MatrizInstalacaoCalendario(2).qtRealHorasNot_1
                        MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtRealHorasNotExced_1 = MatrizInstalacaoCalendario(vIndexMaxHorasDiaTrab).qtRealHorasNotExced_1 + MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1
                        'zerar
                        MatrizInstalacaoCalendario(2).qtRealHorasDia_1 = 0
                        MatrizInstalacaoCalendario(2).qtRealHorasExced_1 = 0
                        MatrizInstalacaoCalendario(2).qtRealHorasNot_1 = 0
                        MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 = 0
                    End If
                End If
            End If
        End If 'MatrizInstalacaoCalendario(2).qtUnicoHorasDia_2 <> 0
        'Em Totais_Fichamento_Dias terá os dias do período
    End Sub

End Module
