' Counts, for one employee contract and one pay period, the absence days or occurrences that
' belong to a configured group of absence items, and totals transport-voucher figures from a query
' result already loaded elsewhere. The counting function first loads four recordsets through the
' shared glbSQL string and supCreateRecordset. It then walks the group's items and, for each one,
' rescans the recordset that the item type selects. Each matching interval is clipped to the
' period and handed to BuscaDiasFaltaAfast for its day count. The voucher function reads a
' recordset held in glbMatrizSnapShot, so another routine must already have run that query at the
' given index; it rewinds the cursor when done.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.VB6Methods

Imports GP.Extensoes
Imports GP.Global
Imports GP.Comum
Imports SULibrary

Partial Public Module modDOCUMENT
    ''' <summary>
    ''' Returns 0 when the group is 0, when any query fails, or when an exception is caught, because
    ''' the initial 0 is the result until the final assignment. Otherwise it returns the summed
    ''' count. The period bounds arrive as Object and are formatted both as Jet date literals for
    ''' the SQL and as yyyy/mm/dd strings for comparisons, so they must be values Format6 can read
    ''' as dates.
    ''' </summary>
    Public Function VerificaFaltasAfastamentoGrupoFaixaTempoFD(PcdPessoa As Object, PcdMatricula As Object, pSqContrato As Object, PcdGrupo As Object, PdtInicioPeriodo As Object, PdtFimPeriodo As Object, PFilial As Object, PEscalaTrabalho As Object, PCertidaoRemocao As Boolean) As Short

        Dim rsFaltaAfast As DAORecordset
        Dim rsLicenca As DAORecordset
        Dim rsFerias As DAORecordset
        Dim rsGrupo As DAORecordset
        ' Short, so a total above 32767 raises an overflow on assignment, which lands in the Catch
        ' and leaves the result at 0.
        Dim TotalDiasFaltaAfast As Short
        Dim DiasFaltaAfast As Integer
        Dim sFilialEscala, sEscala As String
        ' The clipped bounds are held as strings and reused for every matching record, so each
        ' match sets both of them again before calling BuscaDiasFaltaAfast.
        Dim dtInicioPeriodoCalc As String
        Dim dtFimPeriodoCalc As String
        Dim cdInstalacao As Object

        sFilialEscala = ""
        sEscala = ""
        dtInicioPeriodoCalc = ""
        dtFimPeriodoCalc = ""
        cdInstalacao = Nothing

        Try
            ' Set first so that every early Exit Function below returns 0 rather than a leftover
            ' value.
            VerificaFaltasAfastamentoGrupoFaixaTempoFD = 0

            If Val(PcdGrupo) = 0 Then
                'Para grupo "Todos",não verifica faltas e afastamentos
                Exit Function
            End If

            'Local
            cdInstalacao = BuscaInstalacaoFeriado(PcdMatricula, pSqContrato, PFilial)
            ' BuscaInstalacaoFeriado's result is read as two parts joined by "@". For "12@0" the
            ' text after "@" is "0", so the branch passed on for holiday lookup becomes "0"; any
            ' other suffix keeps PFilial.
            If Mid(cdInstalacao, InStr(cdInstalacao, "@") + 1) = "0" Then
                sFilialEscala = "0"
            Else
                sFilialEscala = PFilial
            End If
            ' Keeps only the text before "@", so "12@0" leaves "12", which later goes through Val
            ' into BuscaDiasFaltaAfast.
            cdInstalacao = Mid(cdInstalacao, 1, InStr(cdInstalacao, "@") - 1)

            'Escala de trabalho
            sEscala = PEscalaTrabalho

            'Busca os eventos, as licencas e os afastamentos (intervalo do afastamento) do funcionario

            ' Natureza Condição
            glbSQL = "SELECT EventoFuncional.*, dsEvento, dsOcorrencia "
            ' Functional events of nature "C" for this person and contract. This recordset feeds
            ' only item type 3, matched on its nrItem column, and it has no date filter, so
            ' matching events count whatever their dates.
            glbSQL = glbSQL & " FROM EventoFuncional, Evento , EventoOcorrencia "
            glbSQL = glbSQL & " WHERE EventoFuncional.cdEvento = Evento.cdEvento"
            glbSQL = glbSQL & " AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia"
            glbSQL = glbSQL & " AND Evento.cdEvento = EventoOcorrencia.cdEvento"

            ' SCANNT-725 - regra de pagamento do condição
            glbSQL = glbSQL & " AND EventoFuncional.cdPessoa=" & PcdPessoa
            glbSQL = glbSQL & " AND Evento.inNaturezaEvento=""C"""
            glbSQL = glbSQL & " AND (EventoFuncional.cdMatricula=" & PcdMatricula
            glbSQL = glbSQL & " AND EventoFuncional.sqContrato=" & pSqContrato & ")"
            glbSQL = glbSQL & " ORDER BY EventoFuncional.cdEvento"

            ' Each query is run right after it is built, because the next one overwrites the
            ' shared glbSQL.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsFerias) Then
                Exit Function
            End If

            ' Interval absences are tagged with TipoCalendario '6', which is passed on to
            ' BuscaDiasFaltaAfast. sqIntervalo is selected because item type 2 matches on it
            ' together with the motive code.
            glbSQL = "SELECT dtInicioIntervalo as dtInicio, dtFimIntervalo as dtFim, '6' as TipoCalendario, "
            glbSQL = glbSQL & " HistoricoAfastamentoIntervalo.CdAfastamento as cdMotivo, HistoricoAfastamentoIntervalo.sqIntervalo From HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo "
            glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & PcdMatricula
            glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.SqContrato=" & pSqContrato & ")"

            '                    ------------------------------------------------------------------------------------------------------------------
            '                    Intervalo do Afastamento        ||  Periodo Referente ao Grupo de Faltas  ||        Tratamento
            '                    ------------------------------------------------------------------------------------------------------------------
            '1         (19/07/2005)                              ||      |---------------------|           ||        
            '2             (31/07/2005)      (11/08/2005)        ||         |---------------------|        ||  Deve contar a diferença de dias entre
            '                                                   ||                                         ||  o ultimo dia da licensa(29/07/2005) e o 
            '                                                   ||                                         ||  primeiro dia da licensa(11/08/2005). 
            '                                                   ||                                         ||  Isto é tratado na função BuscaDiasFaltaAfast
            '3                  (09/08/2005)    (31/08/2005)     ||         |---------------------|         
            '4                               (ABERTO)            ||            |---------------------|     
            '5                (01/08/2005)      (05/08/2005)      ||         |---------------------|
            '6                              (ABERTO)             ||             |--------------------    
            '7                                ABERTO             ||            |---------------------
            '                                                   ||            +Afast Aberto
            '                                       (28/08/2005)||      |---------------------|
            '                                                   ||      +Afas<Afas Aberto   +Afas<Afas Aberto
            glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.dtInicioIntervalo Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy") & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy") & "#)" '2

            ' The OR branches keep an interval that starts inside the period, ends inside it, is
            ' still open and started by the period end, or ends after the period and started by
            ' its end. Intervals that end before the period starts are dropped.
            glbSQL = glbSQL & "  or (HistoricoAfastamentoIntervalo.dtFimIntervalo Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy") & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy") & "#)" '4

            glbSQL = glbSQL & "  or (HistoricoAfastamentoIntervalo.dtFimIntervalo is null"
            glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.dtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy") & "#)"

            ' This branch also keeps an interval spanning the whole period. For example, 07/01 to
            ' 09/30 against an August period starts and ends outside August, yet ends after 08/31
            ' and starts before it, so it is kept.
            glbSQL = glbSQL & "  or (HistoricoAfastamentoIntervalo.dtFimIntervalo >  #" & Format6(PdtFimPeriodo, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.dtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy") & "#))"

            glbSQL = glbSQL & " and MotivoAfastamentoIntervalo.cdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
            glbSQL = glbSQL & " and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
            glbSQL = glbSQL & " order by HistoricoAfastamentoIntervalo.dtInicioIntervalo"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsLicenca) Then
                Exit Function
            End If

            ' Frequency movements use the same overlap test as interval absences, and they are
            ' tagged with TipoCalendario '7' for BuscaDiasFaltaAfast.
            glbSQL = "SELECT dtInicio, dtFim, '7' as TipoCalendario, ausencia.cdAusencia as cdMotivo "
            glbSQL = glbSQL & " FROM MovimentoFrequencia, ausencia"
            glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula=" & PcdMatricula
            glbSQL = glbSQL & " and MovimentoFrequencia.SqContrato=" & pSqContrato & ")"

            '                    ------------------------------------------------------------------------------------------------------------------
            '                    Intervalo do Afastamento        ||  Periodo Referente ao Grupo de Faltas  ||        Tratamento
            '                    ------------------------------------------------------------------------------------------------------------------
            '1         (19/07/2005)                              ||      |---------------------|           ||        
            '2             (31/07/2005)      (11/08/2005)        ||         |---------------------|        ||  Deve contar a diferença de dias entre
            '                                                   ||                                         ||  o ultimo dia da licensa(29/07/2005) e o 
            '                                                   ||                                         ||  primeiro dia da licensa(11/08/2005). 
            '                                                   ||                                         ||  Isto é tratado na função BuscaDiasFaltaAfast
            '3                  (09/08/2005)    (31/08/2005)     ||         |---------------------|         
            '4                               (ABERTO)            ||            |---------------------|     
            '5                (01/08/2005)      (05/08/2005)      ||         |---------------------|
            '6                              (ABERTO)             ||             |--------------------    
            '7                                ABERTO             ||            |---------------------
            '                                                   ||            +Afast Aberto
            '                                       (28/08/2005)||      |---------------------|
            '                                                   ||      +Afas<Afas Aberto   +Afas<Afas Aberto

            glbSQL = glbSQL & " and ((MovimentoFrequencia.DtInicio Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy") & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy") & "#)" '2

            glbSQL = glbSQL & "  or (MovimentoFrequencia.DtFim Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy") & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy") & "#)" '4

            glbSQL = glbSQL & "  or (MovimentoFrequencia.DtFim is null"
            glbSQL = glbSQL & " and MovimentoFrequencia.DtInicio <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy") & "#)"

            glbSQL = glbSQL & "  or (MovimentoFrequencia.DtFim >  #" & Format6(PdtFimPeriodo, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and MovimentoFrequencia.DtInicio <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy") & "#))"

            ' Leaves out movements with no absence code and those whose situation is 'S'.
            glbSQL = glbSQL & " and MovimentoFrequencia.cdAusencia > 0"

            glbSQL = glbSQL & " and ausencia.cdAusencia = MovimentoFrequencia.cdAusencia"
            glbSQL = glbSQL & " and MovimentoFrequencia.inSituacao <> " & "'" & "S" & "'"
            glbSQL = glbSQL & " order by MovimentoFrequencia.DtInicio"


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsFaltaAfast) Then
                Exit Function
            End If

            'Busca os itens do grupo de faltas/afastamentos
            glbSQL = "SELECT * FROM GRUPOFALTAAFASTITEM"
            ' Each group item's tpItem chooses which recordset to scan. Its cdItem, and for type 2
            ' also its sqIntervalo, is what a record must match to count.
            glbSQL = glbSQL & " Where cdGrupo = " & PcdGrupo
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsGrupo) Then
                Exit Function
            End If

            TotalDiasFaltaAfast = 0
            ' The outer loop runs once per group item, and every inner scan restarts from the
            ' first record. A record matching two items of the group is therefore counted once for
            ' each item.
            Do While Not (rsGrupo.EOF)

                Select Case rsGrupo("tpItem").Value

                    ' Type 1 counts working days of frequency movements whose absence code equals
                    ' the item code.
                    Case 1 'Falta e/ou Afastamentos
                        '*****************************************************************************************
                        '          Falta
                        '*****************************************************************************************
                        If rsFaltaAfast.RecordCount > 0 Then
                            'Obtem as ultimas ocorrencias da falta/afast da pessoa para o periodo do calculo
                            rsFaltaAfast.MoveFirst()
                        End If

                        ' The MoveFirst above is guarded by RecordCount, so an empty recordset is
                        ' not repositioned and the loop simply does not run.
                        Do While Not rsFaltaAfast.EOF
                            If rsFaltaAfast("CdMotivo").Value = rsGrupo("cdItem").Value Then

                                'determina a data inicio do periodo do motivo
                                dtInicioPeriodoCalc = rsFaltaAfast("dtInicio").Value
                                ' Comparing yyyy/mm/dd strings gives chronological order. For
                                ' example, a movement from 2005/07/19 against a period starting
                                ' 2005/08/01 is clipped to start on 2005/08/01.
                                If Format6(rsFaltaAfast("dtInicio").Value, "yyyy/mm/dd") < Format6(PdtInicioPeriodo, "yyyy/mm/dd") Then
                                    dtInicioPeriodoCalc = PdtInicioPeriodo
                                End If

                                'determina a data fim do periodo do motivo
                                If IsDate6(rsFaltaAfast("dtFim").Value) Then
                                    dtFimPeriodoCalc = rsFaltaAfast("dtFim").Value
                                Else
                                    dtFimPeriodoCalc = PdtFimPeriodo
                                End If

                                ' An end past the period is cut back. For example, 2005/09/15 in
                                ' an August period becomes the August period end, so only days
                                ' inside the period reach BuscaDiasFaltaAfast.
                                If Format6(dtFimPeriodoCalc, "yyyy/mm/dd") > Format6(PdtFimPeriodo, "yyyy/mm/dd") Then
                                    dtFimPeriodoCalc = PdtFimPeriodo
                                End If

                                'retira os dias do rsFaltaAfast desprezando os fins de semana e os feriados
                                DiasFaltaAfast = BuscaDiasFaltaAfast(dtInicioPeriodoCalc, dtFimPeriodoCalc, sFilialEscala, sEscala, rsFaltaAfast("TipoCalendario").Value, Val(cdInstalacao))

                                TotalDiasFaltaAfast = TotalDiasFaltaAfast + DiasFaltaAfast ' retorno o total de dias "falta/afastamento" do mes.

                            End If


                            rsFaltaAfast.MoveNext() 'Procura em outro(s) intervalo(s) do grupo o CdMotivo do afastamento

                        Loop 'EOF do Rs de Falta/Afastamento

                    ' Type 2 counts interval absences, and a record must match both the motive
                    ' code and the interval sequence of the group item.
                    Case 2 'Afastamento-Intervalo

                        If rsLicenca.RecordCount > 0 Then
                            'Obtem as ultimas ocorrencias da falta/afast da pessoa para o periodo do calculo
                            rsLicenca.MoveFirst()
                        End If

                        Do While Not rsLicenca.EOF

                            ' Both comparisons are evaluated with And rather than AndAlso, so both
                            ' fields are always read.
                            If (rsLicenca("CdMotivo").Value = rsGrupo("cdItem").Value) And (rsLicenca("sqIntervalo").Value = rsGrupo("sqIntervalo").Value) Then

                                'determina a data inicio do periodo do motivo
                                dtInicioPeriodoCalc = rsLicenca("dtInicio").Value
                                If Format6(rsLicenca("dtInicio").Value, "yyyy/mm/dd") < Format6(PdtInicioPeriodo, "yyyy/mm/dd") Then
                                    dtInicioPeriodoCalc = PdtInicioPeriodo
                                End If

                                'determina a data fim do periodo do motivo
                                If IsDate6(rsLicenca("dtFim").Value) Then
                                    dtFimPeriodoCalc = rsLicenca("dtFim").Value
                                Else
                                    dtFimPeriodoCalc = PdtFimPeriodo
                                End If

                                If Format6(dtFimPeriodoCalc, "yyyy/mm/dd") > Format6(PdtFimPeriodo, "yyyy/mm/dd") Then
                                    dtFimPeriodoCalc = PdtFimPeriodo
                                End If

                                'retira os dias do rsLicenca desprezando os fins de semana e os feriados
                                DiasFaltaAfast = BuscaDiasFaltaAfast(dtInicioPeriodoCalc, dtFimPeriodoCalc, sFilialEscala, sEscala, rsLicenca("TipoCalendario").Value, Val(cdInstalacao))
                                ' With PCertidaoRemocao set, an interval adds to the total only
                                ' when its count is exactly 1. A two-day interval then contributes
                                ' nothing, while without the flag it would add 2.
                                If PCertidaoRemocao Then
                                    If DiasFaltaAfast = 1 Then
                                        TotalDiasFaltaAfast = TotalDiasFaltaAfast + DiasFaltaAfast ' retorno o total de dias "falta/afastamento" do mes.
                                    End If
                                Else
                                    TotalDiasFaltaAfast = TotalDiasFaltaAfast + DiasFaltaAfast ' retorno o total de dias "falta/afastamento" do mes.
                                End If

                            End If

                            rsLicenca.MoveNext() 'Procura em outro(s) intervalo(s) do grupo o CdMotivo do afastamento

                        Loop 'EOF do Rs de Falta/Afastamento

                    ' Type 3 counts functional events whose nrItem equals the item code.
                    Case 3 'Férias


                        If rsFerias.RecordCount > 0 Then
                            'Obtem as ultimas ocorrencias da falta/afast da pessoa para o periodo do calculo
                            rsFerias.MoveFirst()
                        End If

                        Do While Not rsFerias.EOF

                            If rsFerias("nrItem").Value = rsGrupo("cdItem").Value Then

                                ' Each matching event adds one occurrence rather than a number of
                                ' days, since this recordset carries no interval to clip.
                                DiasFaltaAfast = 1 ' trazer 1 intervalo
                                TotalDiasFaltaAfast = TotalDiasFaltaAfast + DiasFaltaAfast ' retorno o total de dias "falta/afastamento" do mes.

                            End If

                            rsFerias.MoveNext() 'Procura em outro(s) intervalo(s) do grupo o CdMotivo do afastamento

                        Loop 'EOF do Rs de Falta/Afastamento

                End Select

                rsGrupo.MoveNext()

            Loop 'eof rs do grupo

            ' The recordsets are closed only on this success path; early exits and the Catch
            ' return without reaching it.
            rsGrupo.Close()
            rsFaltaAfast.Close()
            rsLicenca.Close()
            rsFerias.Close()

            ' The accumulated total becomes the result only here, after every group item has been
            ' processed.
            VerificaFaltasAfastamentoGrupoFaixaTempoFD = TotalDiasFaltaAfast

        Catch ex As Exception
            ' The translated error is shown in a critical message box and the caller receives the
            ' initial 0.
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Sums over the snapshot stored at glbMatrizSnapShot(parNrQuery). When parOpcao is
    ''' "CI_TotalQtdeVale" it returns the voucher quantity; for any other option it returns the
    ''' total amount spent. Both results are rounded to two decimals.
    ''' </summary>
    Public Function CI_ValeTrasnporte(parOpcao As Object, parNrQuery As Short) As Double
        Dim dQtdeVale As Double
        Dim dtTotalGasto As Double

        dQtdeVale = 0
        dtTotalGasto = 0
        ' Reading starts at the cursor's current position rather than at the first row, so the
        ' caller must leave the snapshot positioned at its start for every row to count.
        While Not glbMatrizSnapShot(parNrQuery).EOF
            ' Every row adds its vlGasto to the amount spent, whatever its day counts.
            dtTotalGasto = dtTotalGasto + glbMatrizSnapShot(parNrQuery).Fields("vlGasto").Value
            ' A positive informed day count takes precedence over the calculated one. For example,
            ' qtResEmp 2 with qtDiasInformado 0 and qtDiasCalculado 22 adds 44 vouchers, but with
            ' qtDiasInformado 20 it adds 40.
            If glbMatrizSnapShot(parNrQuery).Fields("qtDiasInformado").Value > 0 Then
                If glbMatrizSnapShot(parNrQuery).Fields("qtResEmp").Value > 0 Then
                    dQtdeVale = dQtdeVale + (glbMatrizSnapShot(parNrQuery).Fields("qtResEmp").Value * glbMatrizSnapShot(parNrQuery).Fields("qtDiasInformado").Value)
                End If
                ' The qtResEmp and qtEmpRes quantities are added independently, so a row with 2 of
                ' each over 22 days contributes 88. A quantity of zero or less contributes
                ' nothing.
                If glbMatrizSnapShot(parNrQuery).Fields("qtEmpRes").Value > 0 Then
                    dQtdeVale = dQtdeVale + (glbMatrizSnapShot(parNrQuery).Fields("qtEmpRes").Value * glbMatrizSnapShot(parNrQuery).Fields("qtDiasInformado").Value)
                End If
            Else
                If glbMatrizSnapShot(parNrQuery).Fields("qtResEmp").Value > 0 Then
                    dQtdeVale = dQtdeVale + (glbMatrizSnapShot(parNrQuery).Fields("qtResEmp").Value * glbMatrizSnapShot(parNrQuery).Fields("qtDiasCalculado").Value)
                End If
                If glbMatrizSnapShot(parNrQuery).Fields("qtEmpRes").Value > 0 Then
                    dQtdeVale = dQtdeVale + (glbMatrizSnapShot(parNrQuery).Fields("qtEmpRes").Value * glbMatrizSnapShot(parNrQuery).Fields("qtDiasCalculado").Value)
                End If
            End If
            glbMatrizSnapShot(parNrQuery).MoveNext()
        End While

        ' Rewinds the snapshot so that later readers of the same global index start again from the
        ' first row.
        glbMatrizSnapShot(parNrQuery).MoveFirst()
        If parOpcao = "CI_TotalQtdeVale" Then
            ' Format6 rounds to two decimals as text, and Option Strict Off lets that text convert
            ' back to Double on return.
            CI_ValeTrasnporte = Format6(dQtdeVale, "0.00")
        Else
            CI_ValeTrasnporte = Format6(dtTotalGasto, "0.00")
        End If
    End Function


End Module
