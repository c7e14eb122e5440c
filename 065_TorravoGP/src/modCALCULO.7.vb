' Supports the payroll calculation in three ways: it maps an absence or leave count to a day count
' taken from a band table, it sums a yearly amount for one pay item, and it adjusts the hour
' totals in MatrizInstalacaoCalendario. BuscaTotalFaltaAfastFaixa reads the band rows in sequence
' order and appends the chosen row's fields to the last element of glfPeriodoAquisicaoFaltaAfast,
' so that array must already hold the period being processed. In the calendar routines, entry 1 of
' MatrizInstalacaoCalendario holds the detailed hours and entry 2 the total. The B1 sub adds one
' day's hours to a chosen entry, and B8 brings the paired entries to matching precision. The
' module compiles only when the Calculo constant is "1".
Imports VBLibrary
Imports SULibrary

#If Calculo = "1" Then
Partial Public Module modCALCULO
    ' The day index Y (set by the caller before Calendario_B1_HrsMesTrataConcomitanciaFeriasAfast reads
    ' MatrizCalendario(Y, 1)) and MatrizCalendario are the module's, declared in modCALCULO.vb.


    Public Function BuscaTotalFaltaAfastFaixa(p_cdMatricula As Integer, _
                                          p_sqContrato As Short, _
                                          p_cdFaixaTempo As Short, _
                                          p_cdfalta As Short, _
                                          p_qtdeFalta As Short, _
                                          p_tipoafastamento As Short) As Short
        Dim lrsFaixadade As DAORecordset
        Dim I As Short
        ' Starts as the raw count, so a failed query, an empty band table or a count above every
        ' band all return p_qtdeFalta unchanged.
        Dim wDiasFaltaBuscar As Short = p_qtdeFalta

        ' Type 7 searches the absence band table keyed by cdfalta. Any other type searches the
        ' leave band table keyed by cdAfastamento. p_cdfalta supplies the code in both cases, and
        ' the two branches otherwise work the same way.
        If p_tipoafastamento = 7 Then
            glbSQL = "SELECT * from faixatempofaltadia where cdfaixa = " & p_cdFaixaTempo
            glbSQL = glbSQL & "  AND cdfalta = " & p_cdfalta
            ' The first qualifying row in nrsequencia order wins. If the rows were out of order, a
            ' wider band could be picked before a narrower one.
            glbSQL = glbSQL & " order by nrsequencia"

            ' The body runs only when supCreateRecordset returns -1 (True), because Not -1 is 0.
            ' On any other result the count comes back as given.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, lrsFaixadade)) = 0 Then
                If Not lrsFaixadade.EOF Then
                    lrsFaixadade.MoveFirst()
                    Do While Not lrsFaixadade.EOF
                        ' A row whose NrDiasTabela is 9999 ends the search before its NrDiasAte is
                        ' tested. It keeps the original count, but its fields are still recorded.
                        If lrsFaixadade("NrDiasTabela").Value = 9999 Then
                            wDiasFaltaBuscar = p_qtdeFalta
                            For I = 0 To lrsFaixadade.Fields.Count - 1
                                ' Appends each column value of the chosen row, each followed by
                                ' "@", to the element at the upper bound of dimension 1. Further
                                ' calls for that same element keep extending the same string.
                                glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoFaltaDia &= lrsFaixadade(lrsFaixadade(I).Name).Value & "@"
                            Next
                            lrsFaixadade.Close()
                            ' Leaving the loop here means at most one row is recorded per call.
                            Exit Do
                        End If
                        ' Band match: the first row whose NrDiasAte is at or above the count.
                        ' Example: rows (NrDiasAte 5, NrDiasTabela 0) then (14, 2). A count of 8
                        ' fails 8<=5, passes 8<=14, and returns 2.
                        If p_qtdeFalta <= lrsFaixadade("NrDiasAte").Value Then
                            ' The table value replaces the count and is narrowed to Short on
                            ' assignment.
                            wDiasFaltaBuscar = lrsFaixadade("NrDiasTabela").Value
                            For I = 0 To lrsFaixadade.Fields.Count - 1
                                glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoFaltaDia &= lrsFaixadade(lrsFaixadade(I).Name).Value & "@"
                            Next
                            lrsFaixadade.Close()
                            Exit Do
                        End If
                        ' A count above this band's limit moves on to the next band.
                        lrsFaixadade.MoveNext()
                    Loop
                Else
                    ' No band rows exist for this code, so the raw count is kept.
                    wDiasFaltaBuscar = p_qtdeFalta
                    lrsFaixadade.Close()
                End If
            End If
        Else

            ' Same search as the type 7 branch, with the matched row written to
            ' dsFaixaTempoAfastamentoDia instead.
            glbSQL = "SELECT * from FAIXATEMPOAFASTAMENTODIA where cdfaixa = " & p_cdFaixaTempo
            glbSQL = glbSQL & "  AND cdAfastamento = " & p_cdfalta
            glbSQL = glbSQL & " order by nrsequencia"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, lrsFaixadade)) = 0 Then
                If Not lrsFaixadade.EOF Then
                    lrsFaixadade.MoveFirst()
                    Do While Not lrsFaixadade.EOF
                        ' The 9999 marker has the same meaning here: keep the count and stop.
                        If lrsFaixadade("NrDiasTabela").Value = 9999 Then
                            wDiasFaltaBuscar = p_qtdeFalta
                            For I = 0 To lrsFaixadade.Fields.Count - 1
                                glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoAfastamentoDia &= lrsFaixadade(lrsFaixadade(I).Name).Value & "@"
                            Next

                            lrsFaixadade.Close()
                            Exit Do
                        End If
                        ' Same band rule as above: the first row with NrDiasAte at or above the
                        ' count supplies NrDiasTabela.
                        If p_qtdeFalta <= lrsFaixadade("NrDiasAte").Value Then
                            wDiasFaltaBuscar = lrsFaixadade("NrDiasTabela").Value

                            For I = 0 To lrsFaixadade.Fields.Count - 1
                                glfPeriodoAquisicaoFaltaAfast(VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)).dsFaixaTempoAfastamentoDia &= lrsFaixadade(lrsFaixadade(I).Name).Value & "@"
                            Next

                            lrsFaixadade.Close()
                            Exit Do
                        End If
                        lrsFaixadade.MoveNext()
                    Loop
                Else
                    wDiasFaltaBuscar = p_qtdeFalta
                    lrsFaixadade.Close()
                End If
            End If
        End If

        ' Returns either the table value of the matched band or the untouched input count.
        BuscaTotalFaltaAfastFaixa = wDiasFaltaBuscar

    End Function

    '-----------------------------------------------------------------------------------------

    Function BuscaValorAnteriorVerba1448(pcdMatricula As Integer, pSqContrato As Short, PData As String) As Double

        Dim rsVerba As DAORecordset
        Dim wValor As Double
        Dim wMes As Short
        Dim wData As Date

        ' Sums vlMensal for item 1448 over calculation types 5, 6 and 7 in the calendar year of
        ' glcDataCalculo. Because coalesce turns an empty sum into 0 rather than NULL, the single
        ' result row can be read without a null check.
        glbSQL = "Select coalesce(sum(vlMensal),0) as vlMensal from FichaFinanceira"
        ' Employee and contract are read from the current row of sncFuncionario, so that recordset
        ' must be positioned on the employee being calculated.
        glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & "   and sqContrato =" & sncFuncionario("Sqcontrato").Value
        glbSQL = glbSQL & "   and year(dtCompetencia) =" & Year(glcDataCalculo)
        glbSQL = glbSQL & "   and tpCalculo in(5,6,7)"
        glbSQL = glbSQL & "   and cdVerba = 1448"
        supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rsVerba)

        ' The sum comes back as one row and is returned as a Double. A year with no matching
        ' entries gives 0.
        wValor = rsVerba("vlMensal").Value
        rsVerba.Close()

        BuscaValorAnteriorVerba1448 = wValor
    End Function

#Region "MATRIZ DO CALENDARIO"

    '********************************************************************************************************************************************
    ';Descrição     :  Trata a Concomitância, impactando ou não no cômputo de Horas Mensais
    '********************************************************************************************************************************************
    Sub Calendario_B1_HrsMesTrataConcomitanciaFeriasAfast(PI As Short, _
                                                          PinAfastConcomitante As Short)

        ';Se não for Concomitante, ou se pegar horas, entao incrementa o cômputo
        If ((MatrizCalendario(Y, 1).inDiaDeFerias = -1) And (PinAfastConcomitante)) = 0 Then
            ' The comparison yields True (-1), and -1 And PinAfastConcomitante equals the flag
            ' itself. So the day is counted unless it is a vacation day and the flag is nonzero.
            ' Example: a vacation day with flag -1 gives -1 and is skipped, while flag 0 gives 0
            ' and the day is counted. A non-vacation day always counts.
            MatrizInstalacaoCalendario(PI).nrDias_1 += 1
            ' Adds the module-level hour amounts for the day, so they must already hold the
            ' current day's values. The next three lines do the same for the night, excess and
            ' night-excess amounts.
            MatrizInstalacaoCalendario(PI).qtUnicoHorasDia_1 += locHrsUnicoDiaEscala
            MatrizInstalacaoCalendario(PI).qtUnicoHorasNot_1 += locHrsUnicoNotEscala
            MatrizInstalacaoCalendario(PI).qtUnicoHorasExced_1 += locHrsUnicoDiaExced
            MatrizInstalacaoCalendario(PI).qtUnicoHorasNotExced_1 += locHrsUnicoNotExced
        End If

    End Sub


    '********************************************************************************************************************************************
    ';Descrição     :  Trata truncamento nas horas, sempre 'baixando' nas Horas Detalhe para fechar com a Matriz
    '********************************************************************************************************************************************
    Sub Calendario_B8_TruncaDecimaisHorasTrabalhadas()

        'Entra com as horas ja zeradas para uma semana 
        If MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 < MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1 Then
            'Trunca as horas do calendário Total
            MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1, 4)
            'Trunca as horas detalhadas
            MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1, 4)
        Else
            ' When the total is not below the detail, 0.00009 is added before cutting both to 2
            ' decimals, which lifts values sitting just under a hundredth. If TruncaDecimal drops
            ' the extra digits, 7.99992 becomes 8.00001 and then 8.00, while 7.33329 becomes 7.33.
            ' When the total is below the detail, both are cut to 4 decimals instead.
            MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1 + 0.00009, 2)
            ' The detail gets the same nudge as the total, so that two values agreeing to 2
            ' decimals end up equal.
            MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasDia_1 + 0.00009, 2)
        End If
        ' Night hours follow the same rule: both are cut to 4 decimals if the total is smaller,
        ' otherwise both are nudged and cut to 2.
        If MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 < MatrizInstalacaoCalendario(1).qtUnicoHorasNot_1 Then
            'Trunca as horas do calendário Total
            MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1, 4)
            'Trunca as horas detalhadas
            MatrizInstalacaoCalendario(1).qtUnicoHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasNot_1, 4)
        Else
            ' Same nudge and 2-decimal cut as for the day hours.
            MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtUnicoHorasNot_1 + 0.00009, 2)
            MatrizInstalacaoCalendario(1).qtUnicoHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasNot_1 + 0.00009, 2)
        End If

        '---------------------------------- Exced

        If MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 < MatrizInstalacaoCalendario(1).qtUnicoHorasExced_1 Then
            'Trunca as horas do calendário Total
            MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1, 4)
            'Trunca as horas detalhadas
            MatrizInstalacaoCalendario(1).qtUnicoHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasExced_1, 4)
        Else
            ' Excess day hours follow the same pairing and precision rule.
            MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtUnicoHorasExced_1 + 0.00009, 2)
            MatrizInstalacaoCalendario(1).qtUnicoHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasExced_1 + 0.00009, 2)
        End If
        ' Night excess hours follow the same rule, which completes the four single-hour kinds that
        ' are handled on every call.
        If MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 < MatrizInstalacaoCalendario(1).qtUnicoHorasNotExced_1 Then
            'Trunca as horas do calendário Total
            MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1, 4)
            'Trunca as horas detalhadas
            MatrizInstalacaoCalendario(1).qtUnicoHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasNotExced_1, 4)
        Else
            ' The same nudge keeps both entries in step.
            MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtUnicoHorasNotExced_1 + 0.00009, 2)
            MatrizInstalacaoCalendario(1).qtUnicoHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtUnicoHorasNotExced_1 + 0.00009, 2)
        End If

        'No caso de horário invertido diurno e noturno são iguais
        If MatrizInstalacaoCalendario(1).InHorario = 3 Then
            ' With InHorario 3 on entry 1, the real-hour fields get the same four-step treatment
            ' as the single-hour fields.
            If MatrizInstalacaoCalendario(2).qtRealHorasDia_1 < MatrizInstalacaoCalendario(1).qtRealHorasDia_1 Then
                'Trunca as horas do calendário Total
                MatrizInstalacaoCalendario(2).qtRealHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasDia_1, 4)
                'Trunca as horas detalhadas
                MatrizInstalacaoCalendario(1).qtRealHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasDia_1, 4)
            Else
                ' As above, the nudge plus the 2-decimal cut applies to both entries when the
                ' total is not smaller.
                MatrizInstalacaoCalendario(2).qtRealHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasDia_1 + 0.00009, 2)
                MatrizInstalacaoCalendario(1).qtRealHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasDia_1 + 0.00009, 2)
            End If
            ' Real night hours are compared and cut in the same way.
            If MatrizInstalacaoCalendario(2).qtRealHorasNot_1 < MatrizInstalacaoCalendario(1).qtRealHorasNot_1 Then
                'Trunca as horas do calendário Total
                MatrizInstalacaoCalendario(2).qtRealHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasNot_1, 4)
                'Trunca as horas detalhadas
                MatrizInstalacaoCalendario(1).qtRealHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasNot_1, 4)
            Else
                MatrizInstalacaoCalendario(2).qtRealHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasNot_1 + 0.00009, 2)
                MatrizInstalacaoCalendario(1).qtRealHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasNot_1 + 0.00009, 2)
            End If
            ' Real excess hours are compared and cut in the same way.
            If MatrizInstalacaoCalendario(2).qtRealHorasExced_1 < MatrizInstalacaoCalendario(1).qtRealHorasExced_1 Then
                'Trunca as horas do calendário Total
                MatrizInstalacaoCalendario(2).qtRealHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasExced_1, 4)
                'Trunca as horas detalhadas
                MatrizInstalacaoCalendario(1).qtRealHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasExced_1, 4)
            Else
                MatrizInstalacaoCalendario(2).qtRealHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasExced_1 + 0.00009, 2)
                MatrizInstalacaoCalendario(1).qtRealHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasExced_1 + 0.00009, 2)
            End If
            ' Real night excess hours finish the real-hour set.
            If MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 < MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1 Then
                'Trunca as horas do calendário Total
                MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1, 4)
                'Trunca as horas detalhadas
                MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1, 4)
            Else
                MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 + 0.00009, 2)
                MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1 + 0.00009, 2)
            End If
            ' Returning here means the tpCalendario 7 block below runs only when entry 1's
            ' InHorario is not 3.
            Exit Sub
        End If

        ' Otherwise, real hours are adjusted only when entry 2 is calendar type 7 and the current
        ' employee's scale has a nonzero InRegraFaltasDias. The scale is found in
        ' MatrizInstalacaoEscala by cdEscalaTrabalho. In every other case the real-hour fields are
        ' left as they are.
        If (MatrizInstalacaoCalendario(2).tpCalendario = 7) And (MatrizInstalacaoEscala(sncFuncionario("cdEscalaTrabalho").Value).InRegraFaltasDias) Then

            ' Real day hours use the same rule: both are cut to 4 decimals if the total is
            ' smaller.
            If MatrizInstalacaoCalendario(2).qtRealHorasDia_1 < MatrizInstalacaoCalendario(1).qtRealHorasDia_1 Then
                'Trunca as horas do calendário Total
                MatrizInstalacaoCalendario(2).qtRealHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasDia_1, 4)
                'Trunca as horas detalhadas
                MatrizInstalacaoCalendario(1).qtRealHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasDia_1, 4)
            Else
                ' Otherwise both are nudged by 0.00009 and cut to 2 decimals.
                MatrizInstalacaoCalendario(2).qtRealHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasDia_1 + 0.00009, 2)
                MatrizInstalacaoCalendario(1).qtRealHorasDia_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasDia_1 + 0.00009, 2)
            End If
            ' Real night hours are handled in the same way.
            If MatrizInstalacaoCalendario(2).qtRealHorasNot_1 < MatrizInstalacaoCalendario(1).qtRealHorasNot_1 Then
                'Trunca as horas do calendário Total
                MatrizInstalacaoCalendario(2).qtRealHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasNot_1, 4)
                'Trunca as horas detalhadas
                MatrizInstalacaoCalendario(1).qtRealHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasNot_1, 4)
            Else
                MatrizInstalacaoCalendario(2).qtRealHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasNot_1 + 0.00009, 2)
                MatrizInstalacaoCalendario(1).qtRealHorasNot_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasNot_1 + 0.00009, 2)
            End If
            ' Real excess hours are handled in the same way.
            If MatrizInstalacaoCalendario(2).qtRealHorasExced_1 < MatrizInstalacaoCalendario(1).qtRealHorasExced_1 Then
                'Trunca as horas do calendário Total
                MatrizInstalacaoCalendario(2).qtRealHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasExced_1, 4)
                'Trunca as horas detalhadas
                MatrizInstalacaoCalendario(1).qtRealHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasExced_1, 4)
            Else
                MatrizInstalacaoCalendario(2).qtRealHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasExced_1 + 0.00009, 2)
                MatrizInstalacaoCalendario(1).qtRealHorasExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasExced_1 + 0.00009, 2)
            End If
            ' Real night excess hours are the last of the four kinds handled in this branch.
            If MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 < MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1 Then
                'Trunca as horas do calendário Total
                MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1, 4)
                'Trunca as horas detalhadas
                MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1, 4)
            Else
                ' The same nudge keeps the total and detail in step.
                MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(2).qtRealHorasNotExced_1 + 0.00009, 2)
                MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1 = TruncaDecimal(MatrizInstalacaoCalendario(1).qtRealHorasNotExced_1 + 0.00009, 2)
            End If
        End If

    End Sub


#End Region

End Module
#End If
