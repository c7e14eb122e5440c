' Fills the history grids of a registration screen for the employee chosen by glbCdMatricula and
' glbSqContrato, or by glfcdpessoa for dependents. Each Carrega method follows the same path: it
' queries through supCreateRecordset or clsContainer.LoadFromSQL, copies or reshapes the rows into
' a clsContainer, then passes that container to its grid with LoadFromContainer and calls
' Atualiza. Several methods share the class-level snpWork recordset and close it in their Finally
' blocks, so one call must finish before another reuses it. The union history also uses
' glfTabelaWorkHis to name a temporary table that is created, read and dropped within one call.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports SULibrary

Partial Public Class clrHistoricoRegistro
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Name of the temporary table for the union history; it is set before the table is filled and
    ''' used again for the SELECT and the DROP.
    ''' </summary>
    Dim glfTabelaWorkHis As Object



    ''' <summary>
    ''' Builds the workload history from payroll item 2100 with calculation type 9. It adds one row
    ''' each time the monthly/integral hours pair changes, plus a "Movto Escala" header and a
    ''' computed row for each scale movement whose period contains a competence month.
    ''' </summary>
    Private Sub CarregaGridHistoricoCargaHoraria()

        Dim lsDtCompetenciaAux As String
        Dim lsDtInicio As String
        Dim lsDtFim As String
        Dim lrsRecordset As DAORecordset
        ' All three columns are strings, so header text such as "Movto Escala" can sit in the same
        ' column as the formatted months.
        Dim clcDados As New SULibrary.clsContainer

        lsDtCompetenciaAux = ""
        lsDtInicio = ""
        lsDtFim = ""

        Try
            clcDados.AddField("DtCompetenciaStr", SULibrary.enuContainerDataType.ctDataTypeStr)
            clcDados.AddField("qtHorasMensalStr", SULibrary.enuContainerDataType.ctDataTypeStr)
            clcDados.AddField("qtHorasIntegralStr", SULibrary.enuContainerDataType.ctDataTypeStr)

            ' The grid is cleared first, so a query that fails and exits leaves an empty grid
            ' instead of the previous contract's rows.
            glfGridHistoricoCargaHoraria.Dados.DeleteAll

            ' Scale movements are joined to Escala to get nrHorasDia. The recordset stays open for
            ' the whole loop and is rewound for each payroll record.
            If Not supCreateRecordset(
            "SELECT MovimentoEscala.*,nrHorasDia " & _
            "  FROM MovimentoEscala,Escala " & _
            " WHERE cdMatricula              = " & glbCdMatricula & vbNewLine & _
            "   AND sqContrato               = " & glbSqContrato & vbNewLine & _
            "   AND MovimentoEscala.cdEscala = Escala.cdEscala", 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub


            ' Newest competence comes first, so the oldest month of a run of equal hours sits just
            ' before the record where the hours change.
            If Not supCreateRecordset(
            "SELECT DtCompetencia, qtHorasMensal, qtHorasIntegral " & _
            "  FROM Fichafinanceira " & _
            " WHERE cdMatricula = " & glbCdMatricula & vbNewLine & _
            "   AND sqContrato  = " & glbSqContrato & vbNewLine & _
            "   AND cdVerba     = 2100 " & vbNewLine & _
            "   AND tpCalculo   = 9 " & vbNewLine & _
            "ORDER BY DtCompetencia DESC ", 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lrsRecordset) Then Exit Sub

            If Not lrsRecordset.EOF Then
                ' The change key is the two hour values joined as text; for example, 160 and 200
                ' give "160200".
                lsDtCompetenciaAux = lrsRecordset("qtHorasMensal").Value & lrsRecordset("qtHorasIntegral").Value

                Do Until lrsRecordset.EOF

                    ' A row is emitted when the pair changes or on the last record. Take four
                    ' records, newest first: 160/200, 160/200, 180/200, 180/200. At position 2 the
                    ' key changes and it is not the last record, so the code steps back and emits
                    ' position 1 with 160/200. At position 3 the key matches, but it is the last
                    ' record, so the Else branch emits it with 180/200.
                    If lsDtCompetenciaAux <> lrsRecordset("qtHorasMensal").Value & lrsRecordset("qtHorasIntegral").Value Or _
                       lrsRecordset.AbsolutePosition + 1 = lrsRecordset.RecordCount Then
                        If lrsRecordset.AbsolutePosition > 0 And Not lrsRecordset.AbsolutePosition + 1 = lrsRecordset.RecordCount Then
                            ' Steps back to the oldest month of the previous run; the MoveNext
                            ' below restores the position, so the outer loop neither skips nor
                            ' repeats a record.
                            lrsRecordset.MovePrevious()

                            clcDados.Insert()
                            clcDados.FieldByName("DtCompetenciaStr").AsString = Format6(lrsRecordset("DtCompetencia").Value, "mm/yyyy", 0, 0)
                            clcDados.FieldByName("qtHorasMensalStr").AsString = lrsRecordset("qtHorasMensal").Value
                            clcDados.FieldByName("qtHorasIntegralStr").AsString = lrsRecordset("qtHorasIntegral").Value

                            lrsRecordset.MoveNext()
                        Else
                            ' Reached for the last record. At position 0 the key always matches,
                            ' so position 0 lands here only when it is the only record.
                            clcDados.Insert()
                            clcDados.FieldByName("DtCompetenciaStr").AsString = Format6(lrsRecordset("DtCompetencia").Value, "mm/yyyy", 0, 0)
                            clcDados.FieldByName("qtHorasMensalStr").AsString = lrsRecordset("qtHorasMensal").Value
                            clcDados.FieldByName("qtHorasIntegralStr").AsString = lrsRecordset("qtHorasIntegral").Value

                        End If

                        ' Read after MoveNext has returned here, so the next comparison is against
                        ' the new run.
                        lsDtCompetenciaAux = lrsRecordset("qtHorasMensal").Value & lrsRecordset("qtHorasIntegral").Value
                    End If

                    ' Runs for every payroll record, not only emitted ones, so a movement spanning
                    ' several competence months yields a header and a row for each of them.
                    If Not snpWork.EOF Then
                        Do Until snpWork.EOF
                            ' The dates are compared as yyyy/mm/dd strings, which sort in the same
                            ' order as the dates themselves.
                            If Format6(lrsRecordset("DtCompetencia").Value, "yyyy/mm/dd", 0, 0) >= Format6(snpWork("dtInicio").Value, "yyyy/mm/dd", 0, 0) And _
                               Format6(lrsRecordset("DtCompetencia").Value, "yyyy/mm/dd", 0, 0) <= Format6(snpWork("dtFim").Value, "yyyy/mm/dd", 0, 0) Then

                                lsDtInicio = snpWork("dtInicio").Value
                                lsDtFim = snpWork("dtFim").Value

                                ' Clamps the movement start to the competence when the movement
                                ' began earlier.
                                If Format6(snpWork("dtInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(lrsRecordset("DtCompetencia").Value, "yyyy/mm/dd", 0, 0) Then
                                    lsDtInicio = lrsRecordset("DtCompetencia").Value
                                End If

                                ' When the movement ends in a later month, the end is clamped to
                                ' the last day of the competence month: one month is added to the
                                ' competence and one day is subtracted.
                                If Format6(snpWork("dtFim").Value, "yyyy/mm", 0, 0) > Format6(lrsRecordset("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
                                    lsDtFim = DateAdd6("d", -1, DateAdd6("m", +1, lrsRecordset("DtCompetencia").Value))
                                End If

                                clcDados.Insert()
                                clcDados.FieldByName("DtCompetenciaStr").AsString = "Movto Escala"

                                clcDados.Insert()
                                clcDados.FieldByName("DtCompetenciaStr").AsString = Format6(lsDtInicio, "mm/yyyy", 0, 0)
                                ' Inclusive day count times daily hours. For a movement that
                                ' covers a whole 31-day competence month with nrHorasDia 8,
                                ' DateDiff returns 30, so the result is (30 + 1) × 8 = 248. The
                                ' integral column below shows 8 × 30 = 240, formatted with two
                                ' decimals.
                                clcDados.FieldByName("qtHorasMensalStr").AsString = (DateDiff6("d", lsDtInicio, lsDtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) * snpWork("nrHorasDia").Value
                                clcDados.FieldByName("qtHorasIntegralStr").AsString = funFormataValor(snpWork("nrHorasDia").Value * 30, 2)
                            End If
                            snpWork.MoveNext()
                        Loop
                        ' Rewinds the movements so the next payroll record scans them from the
                        ' start.
                        snpWork.MoveFirst()
                    End If

                    lrsRecordset.MoveNext()

                Loop
                Call SULibrary.modSULIB.supSelecionaCampo(mskSqContrato)
            End If

            glfGridHistoricoCargaHoraria.Dados.LoadFromContainer(clcDados, "", False)
            Call glfGridHistoricoCargaHoraria.Atualiza()
        Finally
            ' Finally also runs on the Exit Sub paths above, so whichever recordsets were opened
            ' get closed.
            If lrsRecordset IsNot Nothing Then lrsRecordset.Close()
            If snpWork IsNot Nothing Then snpWork.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Lists the dependents of glfcdpessoa by birth date and fills three derived columns for each:
    ''' the income tax flag, the family allowance flag and the kinship name.
    ''' </summary>
    Private Sub CarregaGridHistoricoDependentes()

        Dim clcDados As New SULibrary.clsContainer
        Dim lsSQL As String

        Call glfGridHistoricoDependentes.Dados.DeleteAll()

        ' The empty aliased columns exist only to give the container fields that receive the
        ' values computed in the loop below.
        lsSQL = "SELECT '' AS inIR, '' AS inSalarioFamilia, '' AS nmGrauDependencia, Dependente.*, Pessoa.DtNascimento, Pessoa.tpSexo, Pessoa.nmPessoa " & vbNewLine & _
                "  FROM Dependente, Pessoa " & vbNewLine & _
                " WHERE Pessoa.cdPessoa     = Dependente.cdPessoaDependente " & vbNewLine & _
                "   AND Dependente.CdPessoa = " & glfcdpessoa & " " & vbNewLine & _
                "ORDER BY DtNascimento"

        ' If the load fails, the grid stays empty because it was cleared above.
        If clcDados.LoadFromSQL(lsSQL, glbDatabaseEmpresaODBC, 0, False) Then
            clcDados.MoveFirst()
            Do Until clcDados.EOF
                ' DependenteIR and DependenteSF receive the contract plus the dependent's code and
                ' birth date, and their results are stored as text.
                clcDados.FieldByName("inIR").AsString = DependenteIR(glbCdMatricula, glbSqContrato, clcDados.FieldByName("CdDependente").AsInteger, clcDados.FieldByName("DtNascimento").AsDate)
                clcDados.FieldByName("inSalarioFamilia").AsString = DependenteSF(glbCdMatricula, glbSqContrato, clcDados.FieldByName("CdDependente").AsInteger, clcDados.FieldByName("DtNascimento").AsDate)
                clcDados.FieldByName("nmGrauDependencia").AsString = ProcuraGrauDependencia(clcDados.FieldByName("cdGrauDependencia").AsInteger)
                clcDados.MoveNext()
            Loop
            clcDados.MoveFirst()

            glfGridHistoricoDependentes.Dados.LoadFromContainer(clcDados, "", False)
            Call glfGridHistoricoDependentes.Atualiza()
        End If

    End Sub

    ''' <summary>
    ''' Lists career events for the contract, excluding glbcdEventoInstrucao and keeping only events
    ''' whose nature is 'C'. Event and occurrence descriptions are written only where they change.
    ''' </summary>
    Private Sub CarregaGridHistoricoEventos()
        Dim lsMemo As Short
        Dim lscdEvento As Short
        Dim lscdOcorrencia As Short
        Dim lrsRecordset As DAORecordset
        Dim clcDados As New SULibrary.clsContainer
        Try
            grdEvento.Enabled = True

            If Not supCreateRecordset(
            "SELECT '' AS nmEventoNivel, EventoFuncional.*, dsEvento, dsOcorrencia " & vbNewLine & _
            "  FROM EventoFuncional, Evento , EventoOcorrencia " & vbNewLine & _
            " WHERE EventoFuncional.cdEvento     = Evento.cdEvento" & vbNewLine & _
            "   AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia" & vbNewLine & _
            "   AND Evento.cdEvento              = EventoOcorrencia.cdEvento" & vbNewLine & _
            "   AND EventoFuncional.cdMatricula  = " & glbCdMatricula & vbNewLine & _
            "   AND EventoFuncional.sqContrato   = " & glbSqContrato & vbNewLine & _
            "   AND EventoFuncional.cdEvento     <> " & glbcdEventoInstrucao & vbNewLine & _
            "   AND Evento.inNaturezaEvento      = 'C'" & vbNewLine & _
            " ORDER BY EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, dtEventoOcorrencia;", _
           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lrsRecordset) Then Exit Sub

            ' The container columns mirror the query, including the blank nmEventoNivel alias that
            ' is filled below.
            Call clcDados.LoadFieldsFromRecordset(lrsRecordset)

            If Not lrsRecordset.EOF Then

                ' Starting at zero forces a container row for the first record, provided no event
                ' uses code 0.
                lscdEvento = 0
                Do Until lrsRecordset.EOF
                    ' The query orders by event, then occurrence, then date. A new cdEvento
                    ' therefore opens a container row and resets the occurrence tracker, so the
                    ' event's first occurrence is always written.
                    If lscdEvento <> lrsRecordset("cdEvento").Value Then
                        clcDados.Insert()
                        clcDados.FieldByName("dsEvento").AsString = lrsRecordset("dsEvento").Value
                        lscdEvento = lrsRecordset("cdEvento").Value
                        lscdOcorrencia = 0
                    End If

                    ' Occurrence text is written only when it changes; records that repeat the
                    ' occurrence leave dsOcorrencia as it is.
                    If lscdOcorrencia <> lrsRecordset("cdOcorrencia").Value Then
                        clcDados.FieldByName("dsOcorrencia").AsString = lrsRecordset("dsOcorrencia").Value
                        lscdOcorrencia = lrsRecordset("cdOcorrencia").Value
                    End If

                    ' No row is inserted here, so the date goes into the row opened for the
                    ' current event or into the last row added by the observation split.
                    clcDados.FieldByName("dtEventoOcorrencia").AsString = lrsRecordset("dtEventoOcorrencia").Value

                    ' The level name is looked up only for positive levels; otherwise the column
                    ' keeps its blank value.
                    If lrsRecordset("cdNivel").Value > 0 Then
                        clcDados.FieldByName("nmEventoNivel").AsString = ProcuraEventoNivel(lrsRecordset("cdEvento").Value, lrsRecordset("cdOcorrencia").Value, lrsRecordset("cdNivel").Value)
                    End If

                    ' Observations of 80 characters or more are split into 80-character pieces,
                    ' one per container row. For example, 200 characters give pieces 1–80, 81–160
                    ' and 161–200. Insert runs after the first two pieces because 200 is greater
                    ' than 81 and 161, but not after the third because 200 is less than 241.
                    If Len6(lrsRecordset("DsObservacao").Value) < 80 Then
                        clcDados.FieldByName("DsObservacao").AsString = lrsRecordset("DsObservacao").Value
                    Else
                        lsMemo = 1
                        Do While lsMemo <= Len6(lrsRecordset("DsObservacao").Value)
                            clcDados.FieldByName("DsObservacao").AsString = Mid(lrsRecordset("DsObservacao").Value, lsMemo, 80)

                            lsMemo = lsMemo + 80
                            If Len6(lrsRecordset("DsObservacao").Value) > lsMemo Then
                                clcDados.Insert()
                            End If
                        Loop
                    End If
                    lrsRecordset.MoveNext()
                Loop
            End If

            glfGridHistoricoEventos.Dados.LoadFromContainer(clcDados, "", False)
            Call glfGridHistoricoEventos.Atualiza()
        Finally
            If lrsRecordset IsNot Nothing Then lrsRecordset.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Union history: SubGeraHistSindicatoSintetico fills a freshly named work table, which is read
    ''' newest entry first, shown in the grid and then dropped.
    ''' </summary>
    Private Sub CarregaGridHistoricoSindicatos()
        Dim clcDados As New SULibrary.clsContainer
        Try
            ' The name is built from a fixed prefix and the current Timer6 value.
            glfTabelaWorkHis = "WorkHisC2" & Format6(Timer6, "000000" + 200, 0, 0)

            ' The matricula and the contract are passed as strings; a False result ends the method
            ' before the work table is queried.
            If SubGeraHistSindicatoSintetico(glbCdMatricula, CStr(glbSqContrato), CStr(glfTabelaWorkHis)) = False Then Exit Sub

            If Not supCreateRecordset(
            " SELECT dtEntrada, Valor, cdSindicato, '' AS nmSindicato  " & vbNewLine & _
            "   FROM " & glfTabelaWorkHis & vbNewLine & _
            "ORDER BY dtEntrada DESC, dtSaida DESC", _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub

            Call clcDados.LoadFieldsFromRecordset(snpWork)

            Do Until snpWork.EOF
                clcDados.Insert()
                clcDados.FieldByName("dtEntrada").AsString = Format6(snpWork("dtEntrada").Value, "mm/yyyy", 0, 0)
                clcDados.FieldByName("Valor").AsString = Format6(snpWork("Valor").Value, "###,###.00", 0, 0)
                ' Shown as "code-name", with the name taken from ProcuraSindicato.
                clcDados.FieldByName("nmSindicato").AsString = snpWork("cdSindicato").Value & "-" & ProcuraSindicato(snpWork("cdSindicato").Value)
                snpWork.MoveNext()
            Loop

            glfGridHistoricoSindicatos.Dados.LoadFromContainer(clcDados, "", False)
            Call glfGridHistoricoSindicatos.Atualiza()

            ' The drop is reached only after the grid is loaded. It goes through
            ' supCreateRecordset with mode arguments different from the SELECTs and no recordset,
            ' since DROP returns no rows.
            Call supCreateRecordset("DROP TABLE " & glfTabelaWorkHis, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        Finally
            If snpWork IsNot Nothing Then snpWork.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Previous employment periods linked to this contract, joined on person and start date, newest
    ''' first, with the employment-bond name looked up for each row.
    ''' </summary>
    Private Sub CarregaGridHistoricoServicosAnteriores()
        Dim clcDados As New SULibrary.clsContainer
        Try
            If Not supCreateRecordset(
            "SELECT HistoricoTempoServico.*, '' AS nmVinculoEmpregaticio " & vbNewLine & _
            "  FROM HistoricoTempoServico, HistoricoTempoServicoContr" & vbNewLine & _
            " WHERE HistoricoTempoServicoContr.cdMatricula = " & glbCdMatricula & vbNewLine & _
            "   AND HistoricoTempoServicoContr.sqContrato  = " & glbSqContrato & vbNewLine & _
            "   AND HistoricoTempoServico.cdPessoa         = HistoricoTempoServicoContr.cdPessoa" & vbNewLine & _
            "   AND HistoricoTempoServico.dtDe             = HistoricoTempoServicoContr.dtDe" & vbNewLine & _
            "ORDER BY HistoricoTempoServico.dtDe DESC", _
             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub

            Call clcDados.LoadFieldsFromRecordset(snpWork)

            Do Until snpWork.EOF
                clcDados.Insert()
                ' Values are copied into typed fields (AsDate, AsInteger) rather than strings, so
                ' the grid receives dates and numbers.
                clcDados.FieldByName("dtDe").AsDate = snpWork("dtDe").Value
                clcDados.FieldByName("dtAte").AsDate = snpWork("dtAte").Value
                clcDados.FieldByName("cdMatricula").AsInteger = snpWork("cdMatricula").Value
                clcDados.FieldByName("sqContrato").AsInteger = snpWork("sqContrato").Value
                clcDados.FieldByName("cdVinculoEmpregaticio").AsInteger = snpWork("cdVinculoEmpregaticio").Value
                clcDados.FieldByName("nmVinculoEmpregaticio").AsString = ProcuraVinculoEmpregaticio(snpWork("cdVinculoEmpregaticio").Value)

                snpWork.MoveNext()
            Loop

            glfGridHistoricoServicosAnteriores.Dados.LoadFromContainer(clcDados, "", False)
            Call glfGridHistoricoServicosAnteriores.Atualiza()
        Finally
            If snpWork IsNot Nothing Then snpWork.Close()

        End Try
    End Sub

    ''' <summary>
    ''' Functional indicators of the contract with their sequences and validity periods, grouped by
    ''' indicator, with the most recent period first.
    ''' </summary>
    Private Sub CarregaGridHistoricoIndicadorFuncional()
        Dim clcDados As New SULibrary.clsContainer

        Try
            If Not supCreateRecordset(
            "SELECT IndicadorFuncional.cdIndicador,IndicadorFuncional.dsIndicador,IndicadorFuncionalSequencia.nrSequencia," & vbNewLine & _
            "       IndicadorFuncionalSequencia.dsSequencia,historicoIndicadorfuncional.dtInicio,historicoIndicadorfuncional.dtFim" & vbNewLine & _
            "  FROM historicoIndicadorfuncional, IndicadorFuncional, IndicadorFuncionalSequencia" & vbNewLine & _
            " WHERE historicoIndicadorfuncional.cdIndicador = IndicadorFuncional.cdIndicador" & vbNewLine & _
            "   AND historicoIndicadorfuncional.nrSequencia = IndicadorFuncionalSequencia.nrSequencia" & vbNewLine & _
            "   AND IndicadorFuncional.cdIndicador          = IndicadorFuncionalSequencia.cdIndicador" & vbNewLine & _
            "   AND historicoIndicadorfuncional.cdMatricula = " & glbCdMatricula & vbNewLine & _
            "   AND historicoIndicadorfuncional.sqContrato  = " & glbSqContrato & vbNewLine & _
            " ORDER BY historicoIndicadorfuncional.cdIndicador ASC, " & vbNewLine & _
            "          historicoIndicadorfuncional.dtInicio DESC," & vbNewLine & _
            "          historicoIndicadorfuncional.dtFim DESC", _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub

            Call clcDados.LoadFieldsFromRecordset(snpWork)

            Do Until snpWork.EOF
                clcDados.Insert()
                ' The code is formatted with ###0 and joined to its description with a hyphen; the
                ' sequence line below does the same.
                clcDados.FieldByName("dsIndicador").AsString = Format6(snpWork("cdIndicador").Value, "###0", 0, 0) & "-" & snpWork("dsIndicador").Value
                clcDados.FieldByName("dsSequencia").AsString = Format6(snpWork("nrSequencia").Value, "###0", 0, 0) & "-" & snpWork("dsSequencia").Value
                clcDados.FieldByName("dtInicio").AsDate = snpWork("dtInicio").Value

                ' Periods without a valid end date leave dtFim unset in the container instead of
                ' receiving a value that is not a date.
                If IsDate6(snpWork("dtFim").Value) Then
                    clcDados.FieldByName("dtFim").AsDate = snpWork("dtFim").Value
                End If

                snpWork.MoveNext()
            Loop

            glfGridHistoricoIndicadorFuncional.Dados.LoadFromContainer(clcDados, "", False)
            Call glfGridHistoricoIndicadorFuncional.Atualiza()
        Finally
            If snpWork IsNot Nothing Then snpWork.Close()
        End Try
    End Sub

End Class
