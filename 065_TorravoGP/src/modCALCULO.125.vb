' Copies a rescission's payroll entries that are already stored back into the in-memory verba
' table, and finds the leave or assignment period that covers a given date. TransitaRescisaoFolha
' first disables the salary-balance verbas. It then reads the FichaFinanceira rows for the current
' contract (sncFuncionario) and the rescission month. It writes their quantities, values and flags
' into arrayVerbaFicha through the arrayVerbaApontador index, and it adds totals into module-level
' accumulators that it never resets. TrataSuspensaoFaixaTpo works on its own: it picks a history
' table by calendar type and returns the covering period as a start@end string. Both build their
' query in the shared glbSQL and return quietly if the recordset cannot be opened.
Imports VBLibrary

Imports SULibrary


Imports GP.Extensoes

Partial Public Module modCALCULO

    'Calculo de Verba Contabil


    Public Sub TransitaRescisaoFolha()
        DesabilitaVerbasSaldoSalario()

        glcValorAux = 0

        glbSQL = "Select * From FichaFinanceira"

        glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario!cdMatricula
        glbSQL = glbSQL & " And sqContrato = " & sncFuncionario!Sqcontrato & ")"

        ' The competence is forced to the first day of the rescission calculation's month. For
        ' example, any day in a given month becomes the 1st of that month, written as mm/dd/yyyy
        ' inside # delimiters.
        glbSQL = glbSQL & " And (dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glcDtCalcRescisao, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        ' The two dates are compared as yyyy/mm text. If the termination term falls in the same
        ' month as the rescission, tpCalculo 1 rows are read; a term in any other month reads
        ' tpCalculo 2 rows.
        If VB6Methods.Format6(glcDtTermoRescisao, "yyyy/mm", 0, 0) = VB6Methods.Format6(glcDtRescisao, "yyyy/mm", 0, 0) Then
            glbSQL = glbSQL & " And tpCalculo = 1"
        Else
            glbSQL = glbSQL & " And tpCalculo = 2"
        End If

        ' Rows with sqHabilitacao 0 are read only when the salary balance is included. Otherwise
        ' only sqHabilitacao 1 rows are processed. The closing parenthesis here ends the group
        ' opened on the competence clause.
        If locInSaldoSalario = "S" Then
            glbSQL = glbSQL & " And (sqHabilitacao = 1 Or sqHabilitacao = 0))"
        Else
            glbSQL = glbSQL & " And (sqHabilitacao = 1))"
        End If


        ' If the query cannot be opened, nothing is changed: no verba is updated and the
        ' accumulators stay as they were.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDAOReadOnly, glbPlataforma, snpWork) Then Exit Sub

        Do While Not snpWork.EOF
            ' A sqHabilitacao 0 row counts only when its verba is marked "R" in
            ' inHabilitadoProcesso. Any other mark jumps straight to the next record, so that row
            ' is neither summed nor copied.
            If snpWork!sqHabilitacao = 0 Then
                'VAI PARA A LEITURA DOS VALORES
                If arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).inHabilitadoProcesso.Value <> "R" Then GoTo ProximoRegistro
                ' This running total is only ever added to here. It is never cleared, so repeated
                ' calls keep adding to it.
                locVlrVerbaRescisaoComSq_0 = locVlrVerbaRescisaoComSq_0 + snpWork!vlMensal
            End If

            ' Verba 1013 carries no values into the table. Its payment date is taken as the
            ' payment date for payroll, vacation and 13th salary.
            If snpWork!cdVerba = 1013 Then
                locDtPagtoFolha = snpWork!DtPagamento.Value
                locDtPagtoFerias = snpWork!DtPagamento.Value
                locDtPagto13Slr = snpWork!DtPagamento.Value
            ElseIf arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).inIncidenciaCalculo.Value <> "S" OrElse arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).inTpProcessoContabil.Value <> "S" Then
                'soma os valores;
                'trata valores das verbas calculo de Contabil que so necessitam de som
                locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).cdverbaDestino

                ' When the verba points to a destination verba of category "V", the row is
                ' ignored. The empty Then branch leaves the table and the totals untouched.
                If locVerbaDestino > 0 AndAlso arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value = "V" Then

                Else
                    ' Y starts as -1, which counts as True. It turns False only for the listed
                    ' verba codes, and those rows are then left out of the copy below.
                    Y = -1
                    Select Case snpWork!cdVerba
                        Case 1013, 1155, 1156, 1157, 1241, 3242, 3243, 3244, 1245
                            Y = False

                    End Select

                    If Y Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).qtIntegral = snpWork!qtIntegral
                        arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).QtMensal = snpWork!QtMensal

                        ' The stored vlMensal is checked before any value from this row is
                        ' applied. A verba whose monthly value is still zero has its integral
                        ' value cleared first.
                        If (arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).vlMensal = 0) Then
                            arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).vlIntegral = 0
                        End If


                        ' The correction mark picks the target field. With "B", a "V"-category
                        ' verba adds to the C column and to the C advantage total, and any other
                        ' verba has its integral and monthly values overwritten.
                        If snpWork!inRetificacao = "B" Then
                            'Soma valor de vantagem em separado para exibir na tela a partir do campo de status.
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).TpCategoria.Value = "V" Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).vlIntegralC += snpWork!vlMensal
                                locVlrVantagem_C = locVlrVantagem_C + snpWork!vlMensal
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).vlIntegral = snpWork!vlIntegral
                                arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).vlMensal = snpWork!vlMensal
                            End If

                        ElseIf snpWork!inRetificacao = "D" Then
                            ' With "D", the monthly value always adds to the D column. It also
                            ' goes into the D advantage total only for "V"-category verbas.
                            arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).vlIntegralD += snpWork!vlMensal
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).TpCategoria.Value = "V" Then
                                locVlrVantagem_D = locVlrVantagem_D + snpWork!vlMensal
                            End If
                        Else
                            ' Any other correction mark adds to the C column. Because these
                            ' columns accumulate, two rows for the same verba sum together. For
                            ' example, 100 and 50 add 150.
                            arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).vlIntegralC += snpWork!vlMensal
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).TpCategoria.Value = "V" Then
                                locVlrVantagem_C = locVlrVantagem_C + snpWork!vlMensal
                            End If
                        End If

                        arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).vlAuxiliar = snpWork!vlAuxiliar
                        arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).vlComplemento.Value = snpWork!vlComplemento
                        arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).vlBaseCalculo = snpWork!vlBaseCalculo
                        ' Marks the verba so that it will be written to the ficha later.
                        arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).inGravaFicha.Value = "S"

                        ' Rows with sqHabilitacao 0 are marked "I" for movement. For the other
                        ' rows, process enabling is switched off, and the movement flag depends on
                        ' the contabil and incidence flags.
                        If snpWork!sqHabilitacao = 0 Then
                            arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).InHabilitadoMovto.Value = "I"
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).inHabilitadoProcesso.Value = "N"
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).inTpProcessoContabil.Value = "S" Then
                                If arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).inIncidenciaCalculo.Value = "S" Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).InHabilitadoMovto.Value = "S"
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).InHabilitadoMovto.Value = "I"
                                End If
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(snpWork!cdVerba).Apontador).InHabilitadoMovto.Value = "I"
                            End If
                        End If

                    End If

                End If

            End If

' Every path ends here, including skipped rows, so the recordset always moves forward and the loop
' ends at EOF.
ProximoRegistro:
            snpWork.MoveNext()

        Loop

        snpWork.Close()

    End Sub
    ''' <summary>
    ''' Returns the start and end of the most recent period of the given code that covers
    ''' PdtFaltaAfast, joined as start@end. The end part is empty when the period has no end date.
    ''' For example, an open leave starting on date d returns "d@". Calendar types 8, 6 and 7 use
    ''' the assignment, leave and attendance tables; any other type, a failed query or no match
    ''' returns "".
    ''' </summary>
    Public Function TrataSuspensaoFaixaTpo(pcdMatricula As Object, pSqContrato As Object, PtpCalendario As Object, PcdFaltaAfast As Object, PdtFaltaAfast As Object) As String

        Dim locDtInicio As String
        Dim locDtFim As String

        locDtInicio = ""
        locDtFim = ""

        TrataSuspensaoFaixaTpo = ""

        ' Type 8 looks up an assignment in HistoricoCedencia, matching the code against
        ' Cdafastamento.
        If PtpCalendario = 8 Then
            glbSQL = "Select top 1 *  From HistoricoCedencia "
            glbSQL = glbSQL & " Where (HistoricoCedencia.cdMatricula = " & pcdMatricula
            glbSQL = glbSQL & "    And HistoricoCedencia.sqContrato =" & pSqContrato & ")"
            glbSQL = glbSQL & "   And (HistoricoCedencia.Cdafastamento =" & PcdFaltaAfast & ")"

            ' A period covers the date if it is open with a start on or before the date, or if it
            ' is closed with the date between start and end, both inclusive.
            glbSQL = glbSQL & "   And ((HistoricoCedencia.DtFim Is null "
            glbSQL = glbSQL & "     And HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(PdtFaltaAfast, "mm/dd/yyyy", 0, 0) & "#) "
            glbSQL = glbSQL & "     Or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(PdtFaltaAfast, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "     And HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(PdtFaltaAfast, "mm/dd/yyyy", 0, 0) & "#))"

            ' Sorting by descending start and taking the top row keeps only the latest covering
            ' period when several overlap.
            glbSQL = glbSQL & " order by DtInicio Desc"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                 glbDatabaseEmpresaODBC, TipoRecordset.snpDAOReadOnly, _
                 glbPlataforma, _
                 snpWk) Then Exit Function

            ' The end date is stored only if it holds a real date, so a null end leaves locDtFim
            ' empty.
            If Not snpWk.EOF Then
                locDtInicio = snpWk!dtInicio
                If VB6Methods.IsDate6(snpWk!dtFim.Value) Then
                    locDtFim = snpWk!dtFim.Value
                End If
            End If
            snpWk.Close()

        ElseIf PtpCalendario = 6 Then
            ' Type 6 looks up the leave history, matching the code against the leave reason and
            ' applying the same coverage rule to the leave start and end columns.
            glbSQL = "Select top 1 *  From HistoricoAfastamento "
            glbSQL = glbSQL & " Where (HistoricoAfastamento.cdMatricula = " & pcdMatricula
            glbSQL = glbSQL & "    And HistoricoAfastamento.sqContrato =" & pSqContrato & ")"
            glbSQL = glbSQL & "   And (HistoricoAfastamento.CdMotivoAfastamento =" & PcdFaltaAfast & ")"
            glbSQL = glbSQL & "   And ((HistoricoAfastamento.DtFimAfastamento Is null "
            glbSQL = glbSQL & "     And HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(PdtFaltaAfast, "mm/dd/yyyy", 0, 0) & "#) "
            glbSQL = glbSQL & "     Or (HistoricoAfastamento.DtFimAfastamento >= #" & VB6Methods.Format6(PdtFaltaAfast, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "     And HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(PdtFaltaAfast, "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & " order by dtInicioAfastamento Desc"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                 glbDatabaseEmpresaODBC, TipoRecordset.snpDAOReadOnly, _
                 glbPlataforma, _
                 snpWk) Then Exit Function

            If Not snpWk.EOF Then
                locDtInicio = snpWk!dtInicioAfastamento
                If VB6Methods.IsDate6(snpWk!dtFimAfastamento.Value) Then
                    locDtFim = snpWk!dtFimAfastamento.Value
                End If
            End If
            snpWk.Close()


        ElseIf PtpCalendario = 7 Then
            ' Type 7 looks up attendance movements, matching the code against the absence code.
            glbSQL = "Select top 1 * From MovimentoFrequencia "
            glbSQL = glbSQL & " Where (MovimentoFrequencia.cdMatricula = " & pcdMatricula
            glbSQL = glbSQL & "    And MovimentoFrequencia.sqContrato =" & pSqContrato & ")"
            glbSQL = glbSQL & "   And (MovimentoFrequencia.CdAusencia =" & PcdFaltaAfast & ")"

            glbSQL = glbSQL & "   And ((MovimentoFrequencia.DtFim Is null "
            glbSQL = glbSQL & "     And MovimentoFrequencia.DtInicio <= #" & VB6Methods.Format6(PdtFaltaAfast, "mm/dd/yyyy", 0, 0) & "#) "
            glbSQL = glbSQL & "     Or (MovimentoFrequencia.DtFim >=  #" & VB6Methods.Format6(PdtFaltaAfast, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "     And MovimentoFrequencia.DtInicio <= #" & VB6Methods.Format6(PdtFaltaAfast, "mm/dd/yyyy", 0, 0) & "#))"

            glbSQL = glbSQL & " order by DtInicio Desc"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                 glbDatabaseEmpresaODBC, TipoRecordset.snpDAOReadOnly, _
                 glbPlataforma, _
                 snpWk) Then Exit Function

            If Not snpWk.EOF Then
                locDtInicio = snpWk!dtInicio
                If VB6Methods.IsDate6(snpWk!dtFim.Value) Then
                    locDtFim = snpWk!dtFim.Value
                End If
            End If

            snpWk.Close()

        End If

        ' The result is set only when a start date was found. With no matching row, locDtInicio
        ' stays empty and the function keeps its initial "".
        If VB6Methods.IsDate6(locDtInicio) Then
            TrataSuspensaoFaixaTpo = locDtInicio & "@" & locDtFim
        End If

    End Function

End Module
