' Fills the employee history screen's grids for the contract held in glbCdMatricula and
' glbSqContrato. Each history area is read from the company database, turned into formatted rows
' inserted into the grid object's Dados set, and then shown with that grid's Atualiza. The order
' is fixed: leaves, absences and cessions, then vacations, then cargo, salary and lotação built
' through temporary work tables, then time-band concessions, supplementary contracts, pension
' beneficiaries and accounting locations. The salary, lotação and concession sections are nested,
' so each runs only when the section before it got that far. Class-level fields such as
' glfTabelaWorkHis, glbItemSelect and glbParametro carry values between steps and are overwritten
' as the method goes on.
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum.ParametroLei20_173_2020
Imports SULibrary
Imports VBLibrary

Partial Public Class clrHistoricoMovimentacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Builds every history grid in one pass, using the shared snpHistorico recordset variable for
    ''' one section after another. Apart from the cursor and MostrarSituacao calls at entry, it
    ''' loads nothing when utlVinculoSalario is "S" or utlSistema is not "GP30". A recordset is read
    ''' only when supCreateRecordset returns zero. Most recordsets are closed in a Finally block, so
    ''' an exception while formatting a row still closes it before the variable is reopened.
    ''' </summary>
    Private Sub MontaGrid()
        Dim strSituacao As String

        Dim dblValorAnterior As Double
        Dim dblVariacao As Double

        Dim dblValorAnteriorTotal As Double
        Dim dblVariacaoTotal As Double

        Dim snpWork As DAORecordset
        Dim strCargo As String
        ' Ten-character VB6 fixed string that holds the GeradoPor text for each salary row;
        ' "Importação" fills it exactly.
        Dim utlGeradoPor As New VB6FixedString(10)

        ' The hourglass is set on entry. In this method it is reset to the default pointer in only
        ' one place, at the end of the local contábil section.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

        ' When utlVinculoSalario is "S", no grid is cleared or filled and the method ends after
        ' the calls above.
        Select Case utlVinculoSalario
            Case "S"

            Case Else
                ' DoEvents lets the form process pending messages before Limpa_Grid runs, and
                ' Limpa_Grid runs before any Insert below.
                Call VB6Methods.DoEvents6()
                Call Limpa_Grid()

                ' Only the "GP30" system loads data; any other value falls into the empty Case
                ' Else at the end.
                Select Case utlSistema
                    Case "GP30"

                        ' Reads the filial of the current matrícula and contrato so the filial
                        ' label can be captioned.
                        If supCreateRecordset("Select cdFilial from Funcionario where CdMatricula = " & glbCdMatricula & " and SqContrato = " & glbSqContrato, 0, _
                                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) = 0 Then

                            If Not snpWork.EOF Then
                                ' With no matching row, glfCdFilial keeps whatever it held before,
                                ' and that earlier value is what LeituraFilial receives below.
                                glfCdFilial = snpWork("cdFilial").Value
                            End If
                            snpWork.Close()

                            ' The label shows the text LeituraFilial returns for the filial code
                            ' just read.
                            lblnmFilial.Caption = LeituraFilial(glfCdFilial)
                            glfCdpessoa = glbCdPessoa
                            Dim query As String

                            ' Leaves of the contract, newest first. The query excludes any leave
                            ' whose start date, contract and matrícula match a HistoricoCedencia
                            ' row. Those periods are listed later under the Cedências header, so a
                            ' period present in both tables appears only once.
                            query = $"SELECT *
            FROM HistoricoAfastamento
            WHERE cdMatricula = {glbCdMatricula}
            	AND sqContrato = {glbSqContrato}
            	AND NOT EXISTS (
            		SELECT *
            		FROM HistoricoCedencia
            		WHERE HistoricoAfastamento.DtInicioAfastamento = HistoricoCedencia.dtInicio
            			AND HistoricoAfastamento.SqContrato = HistoricoCedencia.sqContrato
            			AND HistoricoAfastamento.CdMatricula = HistoricoCedencia.cdMatricula
            		)
            ORDER BY DtInicioAfastamento DESC"

                            ' Unlike the filial read above, this recordset is read inside
                            ' Try/Finally, so it is closed even if a lookup such as
                            ' LeMotivoAfastamento throws.
                            If supCreateRecordset(query, 0, glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, 2, glbPlataforma, snpHistorico) = 0 Then
                                Try
                                    If Not snpHistorico.EOF Then
                                        While Not snpHistorico.EOF
                                            With glfHistoricoAfastamento.Dados

                                                ' Each leave becomes one grid row. Concatenating
                                                ' with "" turns the date field into text for the
                                                ' DataInicial and DataFinal columns.
                                                .Insert()
                                                .FieldByName("DataInicial").AsString = snpHistorico("dtInicioAfastamento").Value & ""
                                                .FieldByName("DataFinal").AsString = snpHistorico("dtFimAfastamento").Value & ""
                                                .FieldByName("Motivo").AsString = LeMotivoAfastamento(snpHistorico("cdMotivoAfastamento").Value)

                                                ' The day count is filled only when the end date
                                                ' formats to non-empty text, so an open leave keeps
                                                ' NumeroDias blank. The count includes both ends: a
                                                ' leave from the 3rd to the 7th gives DateDiff 4,
                                                ' plus 1 is 5, formatted "0000" as "0005".
                                                If VB6Methods.Format6(snpHistorico("dtFimAfastamento").Value, Nothing, 0, 0) <> "" Then
                                                    glfHistoricoAfastamento.Dados.FieldByName("NumeroDias").AsString = VB6Methods.Format6(VB6VariantMethods.DateDiff6("d", _
                                                        snpHistorico("dtInicioAfastamento").Value, snpHistorico("dtFimAfastamento").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, "0000", 0, 0)
                                                End If

                                            End With

                                            ' Advances to the next leave; the loop ends at EOF.
                                            snpHistorico.MoveNext()
                                        End While
                                    End If
                                Finally
                                    ' Closing here releases snpHistorico before the absence query
                                    ' below reopens the same variable.
                                    snpHistorico.Close()
                                End Try
                            End If

                            ' Movimentacao Frequencia - Faltas
                            Dim falta As String

                            ' Absences (faltas) of the contract, newest start first. They are
                            ' appended to the same leave grid, below the leaves.
                            falta = $"SELECT *
            FROM MovimentoFrequencia
            WHERE CdMatricula = {glbCdMatricula}
            	AND SqContrato = {glbSqContrato}
            ORDER BY DtInicio DESC"

                            If supCreateRecordset(falta, 0, glbDataBaseEmpresa, _
                                         glbDatabaseEmpresaODBC, 2, glbPlataforma, snpHistorico) = 0 Then
                                Try
                                    ' A separator row holding only the Motivo text "**** Faltas
                                    ' ****" is inserted once, and only when at least one absence
                                    ' exists, so an empty section leaves no header.
                                    If Not snpHistorico.EOF Then
                                        With glfHistoricoAfastamento.Dados

                                            .Insert()
                                            .FieldByName("Motivo").AsString = "**** Faltas ****"
                                        End With

                                        While Not snpHistorico.EOF
                                            With glfHistoricoAfastamento.Dados
                                                .Insert()
                                                .FieldByName("DataInicial").AsString = snpHistorico("dtInicio").Value & ""
                                                .FieldByName("DataFinal").AsString = snpHistorico("dtFim").Value & ""
                                                ' Unlike leaves, every absence gets a day count,
                                                ' with no check for a missing end date. The same
                                                ' counting rule applies, so a one-day absence whose
                                                ' start equals its end shows "0001".
                                                .FieldByName("NumeroDias").AsString = VB6Methods.Format6(VB6VariantMethods.DateDiff6("d", snpHistorico("dtInicio").Value, snpHistorico("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, "0000", 0, 0)
                                                ' The reason text comes from BuscaDescricao on the
                                                ' Ausencia table, matching cdAusencia and returning
                                                ' dsAusencia.
                                                .FieldByName("Motivo").AsString = BuscaDescricao("Ausencia", snpHistorico("CdAusencia").Value, "cdAusencia", "dsAusencia", "")

                                            End With

                                            snpHistorico.MoveNext()
                                        End While
                                    End If
                                Finally
                                    snpHistorico.Close()
                                End Try
                            End If

                            '' Movimento Frequencia - Cedencia
                            If supCreateRecordset(String.Format("SELECT *
            FROM HistoricoCedencia
            WHERE CdMatricula = {0}
            	AND SqContrato = {1}
            ORDER BY DtInicio DESC", glbCdMatricula, glbSqContrato), 0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                    glbPlataforma, snpHistorico) = 0 Then
                                ' Cession records form the third block of the leave grid, behind
                                ' their own header row when any exist. These are the periods the
                                ' first leave query excluded.
                                Try
                                    If Not snpHistorico.EOF Then

                                        With glfHistoricoAfastamento.Dados
                                            .Insert()
                                            .FieldByName("Motivo").AsString = "**** Cedências ****"
                                        End With

                                        While Not snpHistorico.EOF
                                            With glfHistoricoAfastamento.Dados

                                                .Insert()
                                                .FieldByName("DataInicial").AsString = snpHistorico("dtInicio").Value & ""
                                                .FieldByName("DataFinal").AsString = snpHistorico("dtFim").Value & ""
                                                ' The day count here is the raw number plus 1,
                                                ' assigned without the "0000" format, so a 5-day
                                                ' cession shows "5" where an absence would show
                                                ' "0005".
                                                .FieldByName("NumeroDias").AsString = VB6VariantMethods.DateDiff6("d", snpHistorico("dtInicio").Value, snpHistorico("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                                ' The cession reason is looked up in
                                                ' MotivoAfastamento by cdAfastamento, returning
                                                ' dsAfastamento.
                                                .FieldByName("Motivo").AsString = BuscaDescricao("MotivoAfastamento", snpHistorico("cdAfastamento").Value, "cdAfastamento", "dsAfastamento", "")

                                            End With

                                            snpHistorico.MoveNext()
                                        End While
                                    End If
                                Finally
                                    snpHistorico.Close()
                                End Try
                            End If
                            ' Refreshes the leave grid once, after all three blocks, whether or
                            ' not any block returned rows.
                            glfHistoricoAfastamento.Atualiza()

                            ' Historico Ferias
                            If supCreateRecordset(String.Format("SELECT 
            	PeriodoConcessao.DtInicioPeriodo
            	,PeriodoAquisicao.DtFimPeriodo
            	,PeriodoConcessao.NrDiasFeriasConcedidas
            	,PeriodoConcessao.NrDiasAbonoConcedidas
            	,PeriodoConcessao.dtInicioConcessao
            	,PeriodoConcessao.dtFimConcessao
            	,PeriodoAquisicao.nrDiasFeriasCalculadas
            FROM PeriodoConcessao
            	,PeriodoAquisicao
            WHERE PeriodoConcessao.cdMatricula = {0}
            	AND PeriodoConcessao.sqContrato = {1}
            	AND PeriodoConcessao.DtInicioPeriodo = PeriodoAquisicao.DtInicioPeriodo
            	AND PeriodoConcessao.NrPeriodo = PeriodoAquisicao.NrPeriodo
            	AND PeriodoAquisicao.CdMatricula = {2}
            	AND PeriodoAquisicao.SqContrato = {3}
            ORDER BY PeriodoConcessao.DtInicioPeriodo DESC
            	,PeriodoAquisicao.DtFimPeriodo DESC
            	,PeriodoConcessao.NrPeriodo DESC", glbCdMatricula, glbSqContrato, glbCdMatricula, glbSqContrato), 0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                    glbPlataforma, snpHistorico) = 0 Then
                                ' Vacation periods join each concession to its acquisition period
                                ' on period start and period number, with both tables filtered to
                                ' the current contract. Rows come newest first.
                                Try
                                    If Not snpHistorico.EOF Then
                                        While Not snpHistorico.EOF
                                            ' The situation is "Concedido" when
                                            ' NrDiasFeriasCalculadas is above zero, and
                                            ' "Programado" otherwise, including zero.
                                            If snpHistorico("NrDiasFeriasCalculadas").Value > 0 Then
                                                strSituacao = "Concedido"
                                            Else
                                                strSituacao = "Programado"
                                            End If

                                            With glfHistoricoFerias.Dados
                                                .Insert()
                                                ' Columns are addressed by position: 1 is the
                                                ' acquisition period as "start - end", 2 and 3 are
                                                ' the concession dates, 4 and 5 are granted vacation
                                                ' and bonus days, and 6 is the situation.
                                                .Field(1).AsString = snpHistorico("dtInicioPeriodo").Value & " - " & snpHistorico("dtFimPeriodo").Value
                                                .Field(2).AsString = snpHistorico("dtInicioConcessao").Value & ""
                                                ' The concession dates are concatenated with "" to
                                                ' give text, while the day counts in columns 4 and 5
                                                ' are assigned directly.
                                                .Field(3).AsString = snpHistorico("DtFimConcessao").Value & ""
                                                .Field(4).AsString = snpHistorico("NrDiasFeriasConcedidas").Value
                                                .Field(5).AsString = snpHistorico("NrDiasAbonoConcedidas").Value
                                                .Field(6).AsString = strSituacao

                                            End With

                                            snpHistorico.MoveNext()
                                        End While

                                        ' The vacation grid is refreshed only when at least one
                                        ' row was added.
                                        glfHistoricoFerias.Atualiza()
                                    End If
                                Finally
                                    snpHistorico.Close()
                                End Try
                            End If


                            ' Historico de Cargo
                            glfTabelaWorkHis = "WorkHis1" & VB6Methods.Format6(VB6Methods.Timer6(), "000000" + 100, 0, 0)

                            ' SubGeraHistCargoSintetico receives the contract and the table name.
                            ' Only when it returns True is that table read and dropped, and only
                            ' then are the salary, lotação and concession sections attempted.
                            If SubGeraHistCargoSintetico(glbCdMatricula, glbSqContrato, glfTabelaWorkHis) Then

                                ' Rows are read newest entry first, with ties broken by newest
                                ' exit.
                                If supCreateRecordset("SELECT * FROM " & glfTabelaWorkHis & " order by dtEntrada DESC, dtSaida DESC" _
                                                    , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpHistorico) = 0 Then
                                    Try
                                        If Not snpHistorico.EOF Then
                                            While Not snpHistorico.EOF
                                                With glfHistoricoCargo.Dados
                                                    .Insert()

                                                    ' Tipo "3" rows take their cargo, function, reason
                                                    ' and level texts from the ManualInformado lookups,
                                                    ' which also receive matrícula, contrato and
                                                    ' dtInicio. Every other type uses the plain lookups,
                                                    ' which are keyed only by codes.
                                                    If snpHistorico("Tipo").Value = "3" Then
                                                        .FieldByName("Observacao").AsString = "Cargo"
                                                        .FieldByName("Descricao").AsString = VB6Methods.Format6(snpHistorico("cdCargo").Value, "###0", 0, 0) & "-" & _
                                                                                            ProcuraCargoManualInformado(snpHistorico("cdMatricula").Value, snpHistorico("Sqcontrato").Value, snpHistorico("cdCargo").Value, snpHistorico("dtInicio").Value)

                                                        ' The function column is "code-description" when the
                                                        ' trimmed cdFuncaoCargo is non-empty; otherwise the
                                                        ' raw field value is written unchanged.
                                                        .FieldByName("Funcao").AsString = If(Trim(CStr(snpHistorico("cdFuncaoCargo").Value)) <> "", Trim(CStr(snpHistorico("cdFuncaoCargo").Value)) & _
                                                                                          "-" & BuscaFuncaoCargoManualInformado(snpHistorico("cdMatricula").Value, snpHistorico("Sqcontrato").Value, snpHistorico("cdCargo").Value, snpHistorico("cdFuncaoCargo").Value, snpHistorico("dtInicio").Value), snpHistorico("cdFuncaoCargo").Value)

                                                        .FieldByName("Motivo").AsString = VB6Methods.Format6(snpHistorico("CdMotivo").Value, "##0", 0, 0) & "-" & _
                                                                                            ProcuraMotivoManualInformado(snpHistorico("cdMatricula").Value, snpHistorico("Sqcontrato").Value, snpHistorico("CdMotivo").Value, snpHistorico("dtInicio").Value)
                                                        ' The level shows "code-description" only when
                                                        ' nrNivelCargo is above zero, and is empty
                                                        ' otherwise. The "##0" format drops leading zeros,
                                                        ' so level 3 gives "3-" followed by the looked-up
                                                        ' text.
                                                        .FieldByName("NivelCargo").AsString = If(snpHistorico("nrNivelCargo").Value > 0, VB6Methods.Format6(snpHistorico("nrNivelCargo").Value, "##0", 0, 0) & "-" & _
                                                                                              ProcuraNivelCargoManualInformado(snpHistorico("cdMatricula").Value, snpHistorico("Sqcontrato").Value, snpHistorico("cdCargo").Value, snpHistorico("nrNivelCargo").Value, snpHistorico("dtInicio").Value), "")

                                                    Else
                                                        ' Among rows that are not Tipo "3", Tipo "1" is
                                                        ' labelled "Cargo" and every other type "Função".
                                                        .FieldByName("Observacao").AsString = If(snpHistorico("Tipo").Value = "1", "Cargo", "Função")
                                                        .FieldByName("Descricao").AsString = VB6Methods.Format6(snpHistorico("cdCargo").Value, "###0", 0, 0) & "-" & ProcuraCargo(snpHistorico("cdCargo").Value)

                                                        .FieldByName("Funcao").AsString = If(Trim(CStr(snpHistorico("cdFuncaoCargo").Value)) <> "", Trim(CStr(snpHistorico("cdFuncaoCargo").Value)) & _
                                                                                          "-" & BuscaFuncaoCargo(snpHistorico("cdCargo").Value, snpHistorico("cdFuncaoCargo").Value), snpHistorico("cdFuncaoCargo").Value)

                                                        .FieldByName("Motivo").AsString = VB6Methods.Format6(snpHistorico("CdMotivo").Value, "##0", 0, 0) & "-" & ProcuraMotivo(snpHistorico("CdMotivo").Value, False)
                                                        .FieldByName("NivelCargo").AsString = If(snpHistorico("nrNivelCargo").Value > 0, VB6Methods.Format6(snpHistorico("nrNivelCargo").Value, "##0", 0, 0) & "-" & _
                                                                                            BuscaNivelCargo(snpHistorico("cdCargo").Value, snpHistorico("nrNivelCargo").Value, "dsNivelCargo"), "")
                                                    End If

                                                    ' Entry and exit dates are written after the branch,
                                                    ' so every type gets them.
                                                    .FieldByName("DataInicial").AsString = snpHistorico("dtEntrada").Value & ""
                                                    .FieldByName("DataFinal").AsString = snpHistorico("dtSaida").Value & ""


                                                End With

                                                snpHistorico.MoveNext()
                                            End While

                                            ' The cargo grid is refreshed only when rows were
                                            ' inserted.
                                            glfHistoricoCargo.Atualiza()
                                        End If
                                    Finally
                                        snpHistorico.Close()
                                    End Try

                                    ' The cargo work table is dropped after its recordset is
                                    ' closed. The salary section is nested inside this If, so a
                                    ' nonzero return skips salary, lotação, vínculo and
                                    ' concessions.
                                    If supCreateRecordset("DROP TABLE " & glfTabelaWorkHis, 128, _
                                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = 0 Then


                                        ' Historico Salarial
                                        glfTabelaWorkHis = "WorkHis2" & VB6Methods.Format6(VB6Methods.Timer6(), "000000" + 200, 0, 0)

                                        ' The second work table, prefix "WorkHis2", is built by
                                        ' SubGeraHistSalSintetico for the same contract. From here
                                        ' glfTabelaWorkHis holds this name instead of the dropped
                                        ' cargo table.
                                        If SubGeraHistSalSintetico(glbCdMatricula, glbSqContrato, glfTabelaWorkHis) Then
                                            ' Sorting by dtEntrada, vlSalario and DtGravacao, all
                                            ' descending, puts the older entry on the next row.
                                            ' The lookahead that computes variations depends on
                                            ' this order.
                                            If supCreateRecordset("Select * from " & glfTabelaWorkHis & " order by dtEntrada DESC, vlSalario DESC, DtGravacao DESC", 0, _
                                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpHistorico) = 0 Then
                                                Try
                                                    If Not snpHistorico.EOF Then
                                                        dblValorAnteriorTotal = 0
                                                        dblValorAnterior = 0
                                                        While Not snpHistorico.EOF
                                                            ' Both previous values are reset for every row. A
                                                            ' row with no older row, or whose older row has no
                                                            ' salary, keeps them at zero, so its variations stay
                                                            ' zero.
                                                            dblValorAnteriorTotal = 0
                                                            dblValorAnterior = 0

                                                            ' Pesquisa o Salario anterior

                                                            If Not snpHistorico.EOF Then
                                                                ' Looks one row ahead to value the older salary,
                                                                ' then steps back with MovePrevious so the current
                                                                ' row's fields are the ones read below. On the last
                                                                ' row, MoveNext reaches EOF, nothing is read, and
                                                                ' MovePrevious returns to that last row.
                                                                snpHistorico.MoveNext()

                                                                If Not snpHistorico.EOF Then
                                                                    If snpHistorico("VlSalarioFaixa").Value > 0 Then
                                                                        If snpHistorico("cdIndicadorSalarioFaixa").Value > 0 Then
                                                                            ' The older band salary is converted by its
                                                                            ' indicator quotation when cdIndicadorSalarioFaixa
                                                                            ' is above zero; for example, 10 indicator units at
                                                                            ' quotation 120 give 1200. Without an indicator the
                                                                            ' raw value is used.
                                                                            dblValorAnteriorTotal = snpHistorico("VlSalarioFaixa").Value * snpHistorico("vlCotacaoIndicadorFaixa").Value
                                                                        Else
                                                                            dblValorAnteriorTotal = snpHistorico("VlSalarioFaixa").Value
                                                                        End If
                                                                    End If

                                                                    If snpHistorico("vlSalario").Value > 0 Then
                                                                        If snpHistorico("cdIndicadorSalarioFixo").Value > 0 Then
                                                                            ' The same rule applies to the older fixed salary:
                                                                            ' it is multiplied by vlCotacaoIndicadorFixo only
                                                                            ' when cdIndicadorSalarioFixo is above zero.
                                                                            dblValorAnterior = snpHistorico("vlSalario").Value * snpHistorico("vlCotacaoIndicadorFixo").Value
                                                                        Else
                                                                            dblValorAnterior = snpHistorico("vlSalario").Value
                                                                        End If
                                                                    End If

                                                                End If

                                                                snpHistorico.MovePrevious()

                                                            End If

                                                            dblVariacao = 0
                                                            dblVariacaoTotal = 0

                                                            ' Fim da Pesquisa Do Salario anterior

                                                            If snpHistorico("cdIndicadorSalarioFixo").Value > 0 Then
                                                                ' glfCotacaoFixo and glfCotacaoFaixa default to 1
                                                                ' when no indicator applies, so multiplying by them
                                                                ' leaves plain amounts unchanged. They feed both the
                                                                ' variations and the displayed values of the current
                                                                ' row.
                                                                glfCotacaoFixo = snpHistorico("vlCotacaoIndicadorFixo").Value
                                                            Else
                                                                glfCotacaoFixo = 1
                                                            End If


                                                            ' The band quotation follows the same rule, set from
                                                            ' vlCotacaoIndicadorFaixa only when
                                                            ' cdIndicadorSalarioFaixa is above zero.
                                                            If snpHistorico("cdIndicadorSalarioFaixa").Value > 0 Then
                                                                glfCotacaoFaixa = snpHistorico("vlCotacaoIndicadorFaixa").Value
                                                            Else
                                                                glfCotacaoFaixa = 1
                                                            End If

                                                            'Calcula a Variacao do Salario Faixa
                                                            If dblValorAnteriorTotal > 0 And snpHistorico("VlSalarioFaixa").Value > 0 Then
                                                                ' Percentage change of the current band salary
                                                                ' against the older one. It is computed only when
                                                                ' both are positive, so the division never has a
                                                                ' zero divisor. Example: older 1000 and current 1100
                                                                ' at quotation 1 give ((1100 − 1000) × 100) / 1000 =
                                                                ' 10.
                                                                dblVariacao = (((snpHistorico("VlSalarioFaixa").Value * (glfCotacaoFaixa)) - (dblValorAnteriorTotal)) * 100) / dblValorAnteriorTotal
                                                            End If
                                                            'calcula a Variacao Do Salario Fixo
                                                            If dblValorAnterior > 0 And snpHistorico("vlSalario").Value > 0 Then
                                                                ' The same formula for the fixed salary goes into
                                                                ' dblVariacaoTotal. The band result in dblVariacao
                                                                ' is shown as VariacaoFaixa, and this one as
                                                                ' VariacaoSalarial.
                                                                dblVariacaoTotal = (((snpHistorico("vlSalario").Value * (glfCotacaoFixo)) - dblValorAnterior) * 100) / dblValorAnterior
                                                            End If

                                                            ' MontaFaixa returns the band description into
                                                            ' glbItemSelect from structure, group and band
                                                            ' sequence; the other arguments are constants.
                                                            glbItemSelect = MontaFaixa(snpHistorico("cdEstruturaSalarial").Value, snpHistorico("cdGrupoFaixaSalarial").Value, snpHistorico("nrSequenciaFaixa").Value, -1, True, "")

                                                            ' Keeps only the text before the first "@": a result
                                                            ' "ABC@XYZ" becomes "ABC", and text without "@" is
                                                            ' left whole.
                                                            If InStr(glbItemSelect, "@") > 0 Then
                                                                glbItemSelect = Mid$(glbItemSelect, 1, InStr(glbItemSelect, "@") - 1)
                                                            End If
                                                            ' InSistema "I" shows "Importação", "S" shows
                                                            ' "Sistema", an empty value shows "Usuário", and any
                                                            ' other value gives an empty text.
                                                            If snpHistorico("InSistema").Value = "I" Then
                                                                utlGeradoPor.Value = "Importação"
                                                            Else
                                                                If snpHistorico("InSistema").Value = "S" Then
                                                                    utlGeradoPor.Value = "Sistema"
                                                                Else
                                                                    If snpHistorico("InSistema").Value = "" Then
                                                                        utlGeradoPor.Value = "Usuário"
                                                                    Else
                                                                        utlGeradoPor.Value = ""
                                                                    End If
                                                                End If
                                                            End If

                                                            With glfHistoricoSalarial.Dados
                                                                .Insert()

                                                                ' The Alteracao column shows the history date
                                                                ' DtHistorico.
                                                                .FieldByName("Alteracao").AsString = snpHistorico("DtHistorico").Value   'nome do Campos

                                                                ' Rows whose reason equals motivoSalRetroativo show
                                                                ' descCalSalRetroativo instead of the looked-up
                                                                ' reason. Further down, these rows also take their
                                                                ' band value from salarioFaixaDao rather than from
                                                                ' the stored history.
                                                                If snpHistorico("CdMotivo").Value = motivoSalRetroativo Then
                                                                    .FieldByName("Motivo").AsString = descCalSalRetroativo
                                                                Else
                                                                    ' For reasons above zero, the code is left-padded to
                                                                    ' two characters: reason 5 gives " 5-" plus the
                                                                    ' description, and reason 12 gives "12-". Zero or
                                                                    ' negative reasons show twelve spaces.
                                                                    .FieldByName("Motivo").AsString = If(snpHistorico("CdMotivo").Value > 0, Space(2 - VB6Methods.Len6(CStr(snpHistorico("CdMotivo").Value))) & snpHistorico("CdMotivo").Value & "-" & ProcuraMotivo(snpHistorico("CdMotivo").Value, False), "            ")
                                                                End If
                                                                ' Structure, group, band, band description and band
                                                                ' validity are filled only when cdEstruturaSalarial
                                                                ' is above zero; otherwise they receive blanks.
                                                                .FieldByName("Estrutura").AsString = If(snpHistorico("cdEstruturaSalarial").Value > 0, snpHistorico("cdEstruturaSalarial").Value, " ")     'nome do Campos
                                                                .FieldByName("Grupo").AsString = If(snpHistorico("cdEstruturaSalarial").Value > 0, snpHistorico("cdGrupoFaixaSalarial").Value, " ")         'nome do Campos
                                                                .FieldByName("Faixa").AsString = If(snpHistorico("cdEstruturaSalarial").Value > 0, snpHistorico("nrSequenciaFaixa").Value, " ")            ' nome do Campos
                                                                .FieldByName("DescricaoFaixa").AsString = If(snpHistorico("cdEstruturaSalarial").Value > 0, glbItemSelect, " ")      ' nome do Campos
                                                                .FieldByName("InicioValidade").AsString = If(snpHistorico("cdEstruturaSalarial").Value > 0, snpHistorico("dtEntrada").Value, "            ") & ""        'nome do Campos


                                                                ' Trecho modificado para controlar quando tem suspensao de progressao
                                                                Dim dataEntrada As Date = Date.MinValue
                                                                ' Structure, group, band and entry date are read
                                                                ' back from the grid fields just written, not from
                                                                ' the recordset. A blank field yields 0, or
                                                                ' Date.MinValue for the date, so a row without a
                                                                ' structure reaches the suspension check with those
                                                                ' values.
                                                                If .FieldByName("InicioValidade").AsString.Trim <> String.Empty Then
                                                                    dataEntrada = .FieldByName("InicioValidade").AsDate
                                                                End If

                                                                Dim estrutura As Integer = 0
                                                                If .FieldByName("Estrutura").AsString.Trim <> String.Empty Then
                                                                    estrutura = .FieldByName("Estrutura").AsInteger()
                                                                End If

                                                                Dim grupo As Integer = 0
                                                                If .FieldByName("Grupo").AsString.Trim <> String.Empty Then
                                                                    grupo = .FieldByName("Grupo").AsInteger()
                                                                End If

                                                                Dim faixa As Integer = 0
                                                                If .FieldByName("Faixa").AsString.Trim <> String.Empty Then
                                                                    ' The band is converted with CInt on its text,
                                                                    ' whereas structure and group use AsInteger on the
                                                                    ' field.
                                                                    faixa = CInt(.FieldByName("Faixa").AsString)
                                                                End If

                                                                ' When ProgressaoSalarialSuspensaPorHistorico
                                                                ' returns True for this entry date and band, the row
                                                                ' also shows the suspension start and end from
                                                                ' glfParamLei173_20, formatted dd/MM/yyyy.
                                                                If glfFuncionarioDAO.ProgressaoSalarialSuspensaPorHistorico(dataEntrada, grupo, estrutura, faixa) Then
                                                                    .FieldByName("DtInicioLei173_20").AsString = glfParamLei173_20.Dt_Inicio_Suspensao.ToString("dd/MM/yyyy")
                                                                    .FieldByName("DtFimLei173_20").AsString = glfParamLei173_20.Dt_Fim_Suspensao.ToString("dd/MM/yyyy")
                                                                End If

                                                                ' The band end date follows the same structure rule
                                                                ' as its start.
                                                                .FieldByName("FinalValidade").AsString = If(snpHistorico("cdEstruturaSalarial").Value > 0, snpHistorico("dtSaida").Value, "            ") & ""       ' nome do Campos
                                                                If snpHistorico("CdMotivo").Value = motivoSalRetroativo Then
                                                                    ' Retroactive rows show the value
                                                                    ' RecuperarVlFaixaSalarial returns for the
                                                                    ' structure, group and band parsed above, converted
                                                                    ' to text by supConverteNumeroFormatoAmericano.
                                                                    .FieldByName("ValorFaixa").AsString = SULibrary.supConverteNumeroFormatoAmericano(salarioFaixaDao.RecuperarVlFaixaSalarial(estrutura, grupo, faixa).ToString())
                                                                Else
                                                                    ' Other rows show the stored band salary times
                                                                    ' glfCotacaoFaixa, passed to TruncaDecimal with 2,
                                                                    ' or a blank when there is no structure.
                                                                    .FieldByName("ValorFaixa").AsString = If(snpHistorico("cdEstruturaSalarial").Value > 0, TruncaDecimal(snpHistorico("VlSalarioFaixa").Value * glfCotacaoFaixa, 2), " ") 'nome do Campos
                                                                End If


                                                                ' The band variation is formatted by funFormataValor
                                                                ' with 4; without a structure the column gets ten
                                                                ' spaces.
                                                                .FieldByName("VariacaoFaixa").AsString = If(snpHistorico("cdEstruturaSalarial").Value > 0, funFormataValor(dblVariacao, 4), "          ")    ' nome do Campos
                                                                ' The salary validity and value columns depend only
                                                                ' on vlSalario being above zero, independently of
                                                                ' the structure checks. A row can therefore show a
                                                                ' band, a fixed salary, or both.
                                                                .FieldByName("InicioValSalario").AsString = If(snpHistorico("vlSalario").Value > 0, snpHistorico("dtEntrada").Value, " ") & ""      'nome do Campos
                                                                .FieldByName("FinalValSalario").AsString = If(snpHistorico("vlSalario").Value > 0, snpHistorico("dtSaida").Value, " ") & ""       ' nome do Campos
                                                                ' The fixed salary times glfCotacaoFixo, formatted
                                                                ' with group separators and two decimals.
                                                                .FieldByName("ValorSalario").AsString = If(snpHistorico("vlSalario").Value > 0, _
                                                                                                        VB6Methods.Format6(snpHistorico("vlSalario").Value * glfCotacaoFixo, "##,###,##0.00", 0, 0), " ") ' nome do campo

                                                                ' The fixed-salary variation uses the same
                                                                ' funFormataValor call, and is blank when there is
                                                                ' no fixed salary.
                                                                .FieldByName("VariacaoSalarial").AsString = If(snpHistorico("vlSalario").Value > 0, funFormataValor(dblVariacaoTotal, 4), " ")     'nome do campo
                                                                .FieldByName("GeradoPor").AsString = utlGeradoPor.Value
                                                            End With


                                                            ' Moves to the older row. Together with the
                                                            ' lookahead, this makes each row the current row
                                                            ' once.
                                                            snpHistorico.MoveNext()
                                                        End While

                                                        ' The salary grid is refreshed, and
                                                        ' grdHistoricoSalarial redrawn, only when rows were
                                                        ' added.
                                                        glfHistoricoSalarial.Atualiza()
                                                        grdHistoricoSalarial.Refresh(0)   ' Atualiza o Grid
                                                    End If
                                                Finally
                                                    snpHistorico.Close()
                                                End Try

                                                ' Drops the salary work table. The lotação section
                                                ' is nested inside this If, so it runs only on a
                                                ' zero return.
                                                If supCreateRecordset("Drop Table " & glfTabelaWorkHis, 128, _
                                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = 0 Then
                                                    ' Historico de Lotação
                                                    glfTabelaWorkHis = "WorkHis3" & VB6Methods.Format6(VB6Methods.Timer6(), "000000" + 300, 0, 0)

                                                    ' The third work table, prefix "WorkHis3", is built
                                                    ' by SubGeraHistLotSintetico. It is not dropped
                                                    ' within this chain, so glfTabelaWorkHis still names
                                                    ' it when the drop at the end of the local contábil
                                                    ' section runs.
                                                    If SubGeraHistLotSintetico(glbCdMatricula, glbSqContrato, glfTabelaWorkHis) Then
                                                        ' Lotação history is read newest entry first.
                                                        If supCreateRecordset("Select * from " & glfTabelaWorkHis & " order by dtEntrada Desc ", 0, _
                                                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpHistorico) = 0 Then
                                                            Try
                                                                If Not snpHistorico.EOF Then
                                                                    While Not snpHistorico.EOF
                                                                        With glfHistoricoLotacao.Dados

                                                                            ' tpTransferencia "E" is handled first, whatever the
                                                                            ' Tipo. The row shows the employee's own lotação at
                                                                            ' the transfer date, then company, filial and local
                                                                            ' of the destination contract
                                                                            ' CdMatriculaTransf/SqContratoTransf.
                                                                            If snpHistorico("tpTransferencia").Value = "E" Then
                                                                                ' glfInTransferencia is overwritten with the
                                                                                ' inTransferencia flag of each "E" row, so it ends
                                                                                ' holding the last one read.
                                                                                glfInTransferencia.Value = snpHistorico("inTransferencia").Value
                                                                                ' glbParametro1 holds the destination company name,
                                                                                ' used for column 5 as "0000-name".
                                                                                glbParametro1 = LeituraEmpresa(snpHistorico("CdEmpresaTransf").Value)
                                                                                .Insert()
                                                                                .Field(1).AsString = "Empresa"
                                                                                ' The lotação lookup uses the employee's current
                                                                                ' cdLocal from BuscaInformacaoFuncionario, dated at
                                                                                ' DtTransferencia.
                                                                                .Field(2).AsString = LeituraLotacao(BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdLocal"), snpHistorico("DtTransferencia").Value)
                                                                                .Field(3).AsString = snpHistorico("DtTransferencia").Value & ""
                                                                                .Field(4).AsString = ""
                                                                                .Field(5).AsString = VB6Methods.Format6(snpHistorico("CdEmpresaTransf").Value, "0000", 0, 0) & "-" & glbParametro1
                                                                                ' The filial and local of the destination contract
                                                                                ' are read through the Destino lookups, using that
                                                                                ' contract's own cdFilial and cdLocal.
                                                                                .Field(6).AsString = VB6Methods.Format6(snpHistorico("CdFilialTransf").Value, "000", 0, 0) & "-" & LeituraFilialDestino(BuscaInformacaoFuncionarioDestino(snpHistorico("CdMatriculaTransf").Value, snpHistorico("SqContratoTransf").Value, "cdFilial"))
                                                                                .Field(7).AsString = LeituraLotacaoDestino(BuscaInformacaoFuncionarioDestino(snpHistorico("CdMatriculaTransf").Value, snpHistorico("SqContratoTransf").Value, "cdLocal"))
                                                                                ' Column 8 is the destination contract as
                                                                                ' "matrícula/contrato".
                                                                                .Field(8).AsString = snpHistorico("CdMatriculaTransf").Value & "/" & snpHistorico("SqContratoTransf").Value

                                                                            Else
                                                                                ' For Tipo 1 rows, "F" transfers are labelled
                                                                                ' "Filial" and show both destination filial and
                                                                                ' local; any other kind is labelled "Local" and
                                                                                ' shows only the local.
                                                                                If snpHistorico("Tipo").Value = 1 Then
                                                                                    If snpHistorico("tpTransferencia").Value = "F" Then
                                                                                        .Insert()
                                                                                        .Field(1).AsString = "Filial"
                                                                                        ' An open period, with a Null dtSaida, uses glbDtRef
                                                                                        ' as the reference date for the lotação lookup.
                                                                                        .Field(2).AsString = LeituraLotacao(snpHistorico("cdLocalTransf").Value, If(IsNull(snpHistorico("dtSaida").Value), glbDtRef, snpHistorico("dtSaida").Value))
                                                                                        .Field(3).AsString = snpHistorico("dtEntrada").Value & ""
                                                                                        .Field(4).AsString = snpHistorico("dtSaida").Value & ""
                                                                                        .Field(5).AsString = " "
                                                                                        .Field(6).AsString = VB6Methods.Format6(snpHistorico("CdFilialTransf").Value, "000", 0, 0) & "-" & LeituraFilial(snpHistorico("CdFilialTransf").Value)
                                                                                        ' The local code is formatted "000" only when above
                                                                                        ' zero; otherwise the cell starts with "-" followed
                                                                                        ' by ProcuraLocal's text.
                                                                                        .Field(7).AsString = If(snpHistorico("cdLocalTransf").Value > 0, VB6Methods.Format6(snpHistorico("cdLocalTransf").Value, "000", 0, 0), "") & "-" & ProcuraLocal(snpHistorico("cdLocalTransf").Value)

                                                                                    Else
                                                                                        .Insert()
                                                                                        .Field(1).AsString = "Local"
                                                                                        ' The Local branch uses the same reference-date rule
                                                                                        ' as the Filial branch, but leaves column 6 blank.
                                                                                        .Field(2).AsString = LeituraLotacao(snpHistorico("cdLocalTransf").Value, If(IsNull(snpHistorico("dtSaida").Value), glbDtRef, snpHistorico("dtSaida").Value))
                                                                                        .Field(3).AsString = snpHistorico("dtEntrada").Value & ""
                                                                                        .Field(4).AsString = snpHistorico("dtSaida").Value & ""
                                                                                        .Field(5).AsString = " "
                                                                                        .Field(6).AsString = " "
                                                                                        .Field(7).AsString = VB6Methods.Format6(snpHistorico("cdLocalTransf").Value, "000", 0, 0) & "-" & ProcuraLocal(snpHistorico("cdLocalTransf").Value)

                                                                                    End If
                                                                                Else
                                                                                    ' Tipo "4" rows mirror the Tipo 1 layout, but
                                                                                    ' describe filial and local through the
                                                                                    ' ManualInformado lookups, keyed by matrícula,
                                                                                    ' contrato and DtTransferencia.
                                                                                    If snpHistorico("Tipo").Value = "4" Then
                                                                                        If snpHistorico("tpTransferencia").Value = "F" Then
                                                                                            .Insert()
                                                                                            .Field(1).AsString = "Filial"
                                                                                            .Field(2).AsString = LeituraLotacaoManualInformado(snpHistorico("cdMatricula").Value, snpHistorico("Sqcontrato").Value, snpHistorico("cdLocalTransf").Value, snpHistorico("DtTransferencia").Value)
                                                                                            .Field(3).AsString = snpHistorico("dtEntrada").Value & ""
                                                                                            .Field(4).AsString = snpHistorico("dtSaida").Value & ""
                                                                                            .Field(5).AsString = " "
                                                                                            .Field(6).AsString = VB6Methods.Format6(snpHistorico("CdFilialTransf").Value, "000", 0, 0) & "-" & LeituraFilialManualInformado(snpHistorico("cdMatricula").Value, snpHistorico("Sqcontrato").Value, snpHistorico("CdFilialTransf").Value, snpHistorico("DtTransferencia").Value)
                                                                                            ' Here the local code and description are written
                                                                                            ' when the code is nonzero; a zero code leaves the
                                                                                            ' whole cell empty.
                                                                                            .Field(7).AsString = If(snpHistorico("cdLocalTransf").Value <> 0, VB6Methods.Format6(snpHistorico("cdLocalTransf").Value, "000", 0, 0) & "-" & LeituraLotacaoManualInformado(snpHistorico("cdMatricula").Value, snpHistorico("Sqcontrato").Value, snpHistorico("cdLocalTransf").Value, snpHistorico("DtTransferencia").Value), "")
                                                                                        Else
                                                                                            .Insert()
                                                                                            .Field(1).AsString = "Local"
                                                                                            .Field(2).AsString = LeituraLotacaoManualInformado(snpHistorico("cdMatricula").Value, snpHistorico("Sqcontrato").Value, snpHistorico("cdLocalTransf").Value, snpHistorico("DtTransferencia").Value)
                                                                                            .Field(3).AsString = snpHistorico("dtEntrada").Value & ""
                                                                                            .Field(4).AsString = snpHistorico("dtSaida").Value & ""
                                                                                            .Field(5).AsString = " "
                                                                                            .Field(6).AsString = " "
                                                                                            .Field(7).AsString = VB6Methods.Format6(snpHistorico("cdLocalTransf").Value, "000", 0, 0) & "-" & LeituraLotacaoManualInformado(snpHistorico("cdMatricula").Value, snpHistorico("Sqcontrato").Value, snpHistorico("cdLocalTransf").Value, snpHistorico("DtTransferencia").Value)

                                                                                        End If

                                                                                    Else
                                                                                        ' Any remaining Tipo is treated as a cession.
                                                                                        ' glbParametro takes the transfer date from
                                                                                        ' BuscaInformacaoTransferencia and becomes the row's
                                                                                        ' start date in column 3.
                                                                                        glbParametro = BuscaInformacaoTransferencia(glbCdMatricula, glbSqContrato, "dtTransferencia", 1)
                                                                                        ' Looks up the cession that starts on this row's
                                                                                        ' DtTransferencia, with the date formatted
                                                                                        ' mm/dd/yyyy inside quotes. The cession's cdEntidade
                                                                                        ' is kept in glbItemSelect.
                                                                                        If supCreateRecordset(String.Format("SELECT *
                                    FROM HistoricoCedencia
                                    WHERE cdMatricula = {0}
                                    	AND sqContrato = {1}
                                    	AND dtInicio = '{2}'", glbCdMatricula, glbSqContrato, VB6Methods.Format6(snpHistorico("DtTransferencia").Value, "mm/dd/yyyy", 0, 0)), 0, _
                                                                                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                                                                                glbPlataforma, snpWork) = 0 Then

                                                                                            ' Cleared first, so when no cession matches, the
                                                                                            ' entity lookup below runs with Val("") = 0.
                                                                                            glbItemSelect = ""

                                                                                            Try
                                                                                                If Not snpWork.EOF Then
                                                                                                    glbItemSelect = CStr(snpWork("cdEntidade").Value)
                                                                                                End If
                                                                                            Finally
                                                                                                snpWork.Close()
                                                                                            End Try

                                                                                            ' The entity name comes from EntidadeExterna,
                                                                                            ' excluding rows with tpInscricao 2.
                                                                                            If supCreateRecordset("SELECT * FROM EntidadeExterna WHERE tpInscricao <> 2 AND cdEntidade = " & Val(CStr(glbItemSelect)) _
                                                                                                , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) = 0 Then

                                                                                                Try
                                                                                                    If Not snpWork.EOF Then
                                                                                                        ' The entity text is "000-name" cut to 42
                                                                                                        ' characters; entity 7 named "X" gives "007-X".
                                                                                                        ' Without an entity row, glbItemSelect keeps the
                                                                                                        ' bare code.
                                                                                                        glbItemSelect = Left(VB6Methods.Format6(Val(CStr(glbItemSelect)), "000", 0, 0) & "-" & snpWork("nmEntidade").Value, 42)
                                                                                                    End If
                                                                                                Finally
                                                                                                    snpWork.Close()
                                                                                                End Try
                                                                                            End If
                                                                                        End If
                                                                                        ' The row is inserted even when the cession lookups
                                                                                        ' found nothing.
                                                                                        .Insert()

                                                                                        ' Labelled "Cedido" when dtFim holds a date and
                                                                                        ' "Local" otherwise. An open cession uses glbDtRef
                                                                                        ' for the lotação lookup and shows twelve spaces as
                                                                                        ' its end.
                                                                                        .Field(1).AsString = If(VB6Methods.IsDate6(snpHistorico("dtFim").Value), "Cedido", "Local")
                                                                                        .Field(2).AsString = LeituraLotacao(snpHistorico("cdLocalTransf").Value, If(IsNull(snpHistorico("dtFim").Value), glbDtRef, snpHistorico("dtFim").Value))
                                                                                        ' The start date is the value
                                                                                        ' BuscaInformacaoTransferencia returned just above,
                                                                                        ' not this row's DtTransferencia.
                                                                                        .Field(3).AsString = glbParametro
                                                                                        .Field(4).AsString = If(VB6Methods.IsDate6(snpHistorico("dtFim").Value), snpHistorico("dtFim").Value, "            ")
                                                                                        ' Column 5 carries the entity text with a leading
                                                                                        ' space.
                                                                                        .Field(5).AsString = " " & glbItemSelect

                                                                                    End If
                                                                                End If
                                                                            End If
                                                                            ' glbParametro is set to each row's DtTransferencia
                                                                            ' after the row is written, for every type. A later
                                                                            ' cession row overwrites it again in its own lookup
                                                                            ' before using it.
                                                                            glbParametro = snpHistorico("DtTransferencia").Value

                                                                            snpHistorico.MoveNext()
                                                                        End With
                                                                    End While

                                                                    ' The lotação grid is refreshed only when rows were
                                                                    ' added.
                                                                    glfHistoricoLotacao.Atualiza()

                                                                End If

                                                                ' HistoricoVinculoMontaGrid runs inside the Try
                                                                ' whenever the lotação recordset opened, even with
                                                                ' no rows, and before snpHistorico is closed.
                                                                HistoricoVinculoMontaGrid()
                                                            Finally
                                                                snpHistorico.Close()
                                                            End Try

                                                            ' Exibe os dados do historico da Concessao
                                                            If supCreateRecordset(String.Format("SELECT 
            	HistoricoFaixaTempoConcessao.*
            	,FaixaTempo.dsFaixa
            	,FaixaTempo.cdVerbaFaixa
            FROM HistoricoFaixaTempoConcessao
            	,FaixaTempo
            WHERE CdMatricula = {0}
            	AND SqContrato = {1}
            	AND FaixaTempo.cdFaixa = HistoricoFaixaTempoConcessao.cdFaixa
            ORDER BY dtInicioConcessao DESC", glbCdMatricula, glbSqContrato), 0, _
                                                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                                                    glbPlataforma, snpHistorico) = 0 Then
                                                                Try
                                                                    ' Time-band concessions are joined to FaixaTempo for
                                                                    ' the description and verba code, newest concession
                                                                    ' first. This section runs only when the lotação
                                                                    ' recordset opened.
                                                                    If Not snpHistorico.EOF Then
                                                                        While Not snpHistorico.EOF
                                                                            With glfFaixaTempo.Dados

                                                                                ' Each concession becomes one row of the time-band
                                                                                ' grid.
                                                                                .Insert()
                                                                                ' The description is the time band code, "-", and
                                                                                ' its dsFaixa.
                                                                                .FieldByName("Descricao").AsString = snpHistorico("cdFaixa").Value & _
                                                                                        "-" & snpHistorico("dsFaixa").Value
                                                                                .FieldByName("DataInicial").AsString = snpHistorico("dtInicioConcessao").Value
                                                                                .FieldByName("DataFinal").AsString = snpHistorico("DtFimConcessao").Value
                                                                                ' funRetornaNomeConcessao turns the inFormaConcessao
                                                                                ' code into the shown text.
                                                                                .FieldByName("FormadeConcessao").AsString = funRetornaNomeConcessao(snpHistorico("inFormaConcessao").Value)

                                                                                ' The value comes from VerificaFicha for the band's
                                                                                ' verba in the month the concession started. The
                                                                                ' start is formatted "mm/yyyy" and prefixed with
                                                                                ' "01/", so a start on day 15 of month 08 is queried
                                                                                ' as day 01 of month 08. The result is shown with
                                                                                ' two decimals.
                                                                                .FieldByName("Valor").AsString = VB6Methods.Format6(VerificaFicha(glbCdMatricula, glbSqContrato, "01/" & VB6Methods.Format6(snpHistorico("dtInicioConcessao").Value, "mm/yyyy", 0, 0), snpHistorico("cdVerbaFaixa").Value), "0.00", 0, 0)


                                                                            End With
                                                                            snpHistorico.MoveNext()
                                                                        End While
                                                                        ' Refreshed only when concession rows were added.
                                                                        glfFaixaTempo.Atualiza()

                                                                    End If
                                                                Finally
                                                                    snpHistorico.Close()
                                                                End Try
                                                            End If


                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If


                        '' Dados do Contrato Suplementar
                        If supCreateRecordset(String.Format("SELECT 
                cdMatricula
            	,sqContrato
            	,dtAdmissao
            	,dtFimMovtoSupl
            	,Escala.cdEscala
            	,dsEscala
            	,LOCAL.cdLocal
            	,dsLocal
            	,cdCargo
            	,cdMatriculaSub
            	,sqContratoSub
            FROM Funcionario
            	,Escala
            	,LOCAL
            WHERE Escala.cdEscala = Funcionario.CdEscalaTrabalho
            	AND LOCAL.cdLocal = Funcionario.cdLocal
            	AND CdMatriculaSupl = {0}
            	AND SqContratoSupl = {1}", glbCdMatricula, glbSqContrato), 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                    glbPlataforma, snpHistorico) = 0 Then

                            ' Supplementary contracts are the Funcionario rows whose
                            ' CdMatriculaSupl/SqContratoSupl point at the current contract, joined
                            ' to their escala and local. Within GP30, this section runs whether or
                            ' not the chain above completed.
                            Try
                                If Not snpHistorico.EOF Then

                                    ' vou montar o Grid com os contratos suplementares

                                    While Not snpHistorico.EOF

                                        ' strSituacao is reused here as the substitute's caption.
                                        ' It is cleared for each row, so a failed or empty lookup
                                        ' leaves that cell empty.
                                        strSituacao = ""

                                        If supCreateRecordset(String.Format("SELECT 
                            nmPessoa
                        FROM Pessoa
                        	,Funcionario
                        WHERE Pessoa.cdPessoa = Funcionario.cdPessoa
                        	AND cdMatricula = {0}
                        	AND sqContrato = {1}", snpHistorico("CdMatriculaSub").Value, snpHistorico("sqContratoSub").Value), 0, _
                                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                                glbPlataforma, snpWork) = 0 Then

                                            Try
                                                If Not snpWork.EOF Then
                                                    ' Builds the matrícula with its last digit split
                                                    ' off, then the contract, then the name. Matrícula
                                                    ' 12345, contract 1 and name N give "1234-5/01 - N".
                                                    strSituacao = Mid(snpHistorico("CdMatriculaSub").Value, 1, VB6Methods.Len6(CStr(snpHistorico("CdMatriculaSub").Value)) - 1) & "-" & Mid(snpHistorico("CdMatriculaSub").Value, VB6Methods.Len6(CStr(snpHistorico("CdMatriculaSub").Value)), 1) & "/" & VB6Methods.Format6(snpHistorico("sqContratoSub").Value, "00", 0, 0) & " - " & snpWork("NmPessoa").Value
                                                End If
                                            Finally
                                                snpWork.Close()
                                            End Try
                                        End If
                                        ' strCargo becomes the newest HistoricoCargo entry of the
                                        ' supplementary contract, which is the first row of the
                                        ' DtHistorico DESC order. Without any history, it falls
                                        ' back to the cdCargo stored on Funcionario, described
                                        ' through BuscaDescricao.
                                        strCargo = ""

                                        If supCreateRecordset(String.Format("SELECT 
                        	cargo.cdCargo
                        	,dsCargo
                        FROM HistoricoCargo, Cargo
                        WHERE HistoricoCargo.cdCargo = Cargo.cdCargo
                        	AND cdMatricula = {0}
                        	AND sqContrato = {1}
                        ORDER BY DtHistorico DESC",
                                                snpHistorico("cdMatricula").Value, snpHistorico("Sqcontrato").Value), 0, _
                                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                                glbPlataforma, snpWork) = 0 Then

                                            Try
                                                If Not snpWork.EOF Then
                                                    strCargo = snpWork("cdCargo").Value & "-" & snpWork("dsCargo").Value
                                                Else
                                                    strCargo = snpHistorico("cdCargo").Value & "-" & BuscaDescricao("Cargo", snpHistorico("cdCargo").Value, "cdCargo", "dsCargo", "")
                                                End If
                                                ' The grid row is inserted inside this branch, so a
                                                ' supplementary contract is listed only when the
                                                ' cargo query opened.
                                                With glfContatoSuplementar.Dados

                                                    .Insert()

                                                    ' Column 1 splits off the matrícula's last digit
                                                    ' with "-", as above, and column 2 formats the
                                                    ' contract as "00".
                                                    .Field(1).AsString = Mid(snpHistorico("cdMatricula").Value, 1, VB6Methods.Len6(CStr(snpHistorico("cdMatricula").Value)) - 1) & "-" & Mid(snpHistorico("cdMatricula").Value, VB6Methods.Len6(CStr(snpHistorico("cdMatricula").Value)), 1) 'cdMatricula
                                                    .Field(2).AsString = VB6Methods.Format6(snpHistorico("Sqcontrato").Value, "00", 0, 0)  'Sqcontrato
                                                    .Field(3).AsString = snpHistorico("dtAdmissao").Value & "" 'DataInicio
                                                    .Field(4).AsString = snpHistorico("dtFimMovtoSupl").Value & "" 'DataFim
                                                    .Field(5).AsString = strCargo
                                                    .Field(6).AsString = snpHistorico("cdlocal").Value & "-" & snpHistorico("dsLocal").Value 'Local
                                                    .Field(7).AsString = strSituacao 'nmPessoa
                                                    .Field(8).AsString = snpHistorico("cdEscala").Value & "-" & snpHistorico("DsEscala").Value 'Escala
                                                End With

                                            Finally
                                                snpWork.Close()
                                            End Try
                                        End If

                                        snpHistorico.MoveNext()
                                    End While

                                    ' Refreshed only when supplementary rows were added.
                                    glfContatoSuplementar.Atualiza()
                                End If
                            Finally
                                snpHistorico.Close()
                            End Try


                            'Historico Beneficiario de Pensao
                            If supCreateRecordset(String.Format("SELECT *
            FROM HISTORICOBENEFICIARIOPENSAO
            WHERE CdMatricula = {0}
            	AND SqContrato = {1}
            ORDER BY cdBeneficiario
            	,dtInicio DESC", glbCdMatricula, glbSqContrato), 0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                    glbPlataforma, snpHistorico) = 0 Then
                                ' Pension beneficiaries are grouped by cdBeneficiario, with the
                                ' newest start first within each beneficiary.
                                Try
                                    If Not snpHistorico.EOF Then
                                        While Not snpHistorico.EOF
                                            With glfHistoricoBeneficiarios.Dados
                                                .Insert()
                                                .FieldByName("DataInicial").AsString = snpHistorico("dtInicio").Value & ""
                                                .FieldByName("DataFinal").AsString = snpHistorico("dtFim").Value & ""
                                                ' The beneficiary is shown as the code formatted
                                                ' "00", then " - ", then the name in upper case.
                                                .FieldByName("Beneficiario").AsString = VB6Methods.Format6(snpHistorico("cdBeneficiario").Value, "00", 0, 0) & " - " & UCase(snpHistorico("nmBeneficiario").Value)
                                                .FieldByName("VerbaFerias").AsString = snpHistorico("cdVerbaFerias").Value & ""
                                                .FieldByName("Verba13Slr").AsString = snpHistorico("cdVerba13Slr").Value & ""
                                                .FieldByName("VerbaFolha").AsString = snpHistorico("cdVerba").Value & ""
                                            End With
                                            snpHistorico.MoveNext()
                                        End While

                                        ' Refreshed only when beneficiary rows were added.
                                        glfHistoricoBeneficiarios.Atualiza()
                                    End If
                                Finally
                                    snpHistorico.Close()
                                End Try
                            End If

                            ' Local Contábil
                            If supCreateRecordset(String.Format("SELECT M.cdMatricula
            	,M.sqContrato
            	,M.dtLancamento
            	,M.cdLocalContabil
            	,(SELECT TOP 1 nmLotacao
            		FROM ICLotacaoOrganograma
            		WHERE nrNivel = 7
            			AND cdLocalContabil = M.cdLocalContabil
            			AND nrMesExercicio = m.nrMesExercicio
            			AND nrAnoExercicio = m.nrAnoExercicio) nmLotacao
            	,(SELECT TOP 1 cdLotacao
            		FROM ICLotacaoOrganograma lot
            		WHERE lot.cdLocalContabil = m.cdLocalContabil
            			AND lot.nrMesExercicio = m.nrMesExercicio
            			AND lot.nrAnoExercicio = m.nrAnoExercicio) cdLotacao
            	,(SELECT dsMascaraOrganograma
            		FROM ICTipo
            		WHERE ictipo.nrMesExercicio = m.nrMesExercicio
            			AND ictipo.nrAnoExercicio = m.nrAnoExercicio) dsMascaraOrganograma
            FROM ICMovimento M
            WHERE cdMatricula = {0}
            	AND sqContrato = {1}
            ORDER BY dtLancamento", glbCdMatricula, glbSqContrato), 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                                glbPlataforma, SnpLocalContabil) = 0 Then
                                ' strLotacao holds the masked lotação code of the period being
                                ' built.
                                Dim strLotacao As String = ""
                                Try
                                    ' Collapses consecutive ICMovimento rows, ordered by
                                    ' dtLancamento ascending, into periods with the same
                                    ' cdLocalContabil. The first row opens a period, and
                                    ' glfDtLancamento, glfNmLotacao and strLotacao describe the
                                    ' open period until the code changes.
                                    If Not SnpLocalContabil.EOF Then
                                        glfLocalContabil = SnpLocalContabil("cdLocalContabil").Value
                                        glfNmLotacao = Trim(CStr(TrataNulo(SnpLocalContabil("nmLotacao").Value, "S")))
                                        glfDtLancamento = SnpLocalContabil("dtlancamento").Value
                                        ' vcdLocalContabil is the code of the open period,
                                        ' compared with each following row.
                                        Dim vcdLocalContabil As Short = SnpLocalContabil("cdLocalContabil").Value
                                        glfDatefim = ""
                                        ' The lotação code is passed through supEditaMascara with
                                        ' the organograma mask only when both cdLotacao and
                                        ' dsMascaraOrganograma are non-null; otherwise it is
                                        ' empty.
                                        If Not (IsNull(SnpLocalContabil("cdLotacao").Value) Or IsNull(SnpLocalContabil("dsMascaraOrganograma").Value)) Then
                                            strLotacao = supEditaMascara(CStr(SnpLocalContabil("cdLotacao").Value), CStr(SnpLocalContabil("dsMascaraOrganograma").Value))
                                        Else
                                            strLotacao = ""
                                        End If

                                        ' The first row is consumed here, so the loop starts
                                        ' comparing from the second row.
                                        SnpLocalContabil.MoveNext()

                                        While Not SnpLocalContabil.EOF
                                            ' When the code changes, the open period is written
                                            ' with an end one day before the new launch date, and
                                            ' the new row opens the next period. Codes A on day 1,
                                            ' A on day 10 and B on day 20 give one row A from day
                                            ' 1 to day 19, and B stays open.
                                            If vcdLocalContabil <> SnpLocalContabil("cdLocalContabil").Value Then
                                                glfDatefim = VB6VariantMethods.DateAdd6("d", -1, VB6Methods.CDate6(SnpLocalContabil("dtlancamento").Value))

                                                glfGridLocalContabil.Dados.Insert()
                                                glfGridLocalContabil.Dados.FieldByName("DataInicio").AsString = glfDtLancamento & ""
                                                glfGridLocalContabil.Dados.FieldByName("DataFim").AsString = glfDatefim & ""
                                                glfGridLocalContabil.Dados.FieldByName("LocalContabil").AsString = strLotacao & " - " & glfNmLotacao

                                                glfLocalContabil = SnpLocalContabil("cdLocalContabil").Value
                                                ' The first period's name is passed through
                                                ' TrataNulo and trimmed, while later periods take
                                                ' nmLotacao as it is, or empty when null.
                                                glfNmLotacao = If(IsNull(SnpLocalContabil("nmLotacao").Value), "", SnpLocalContabil("nmLotacao").Value)
                                                glfDtLancamento = SnpLocalContabil("dtlancamento").Value
                                                vcdLocalContabil = SnpLocalContabil("cdLocalContabil").Value
                                                If Not (IsNull(SnpLocalContabil("cdLotacao").Value) Or IsNull(SnpLocalContabil("dsMascaraOrganograma").Value)) Then
                                                    strLotacao = supEditaMascara(CStr(SnpLocalContabil("cdLotacao").Value), CStr(SnpLocalContabil("dsMascaraOrganograma").Value))
                                                Else
                                                    strLotacao = ""
                                                End If
                                                ' glfDatefim is cleared so the period still open
                                                ' after the loop is written with an empty end date.
                                                glfDatefim = ""
                                            End If
                                            SnpLocalContabil.MoveNext()
                                        End While
                                        ' Writes the period still open after the last row.
                                        glfGridLocalContabil.Dados.Insert()
                                        glfGridLocalContabil.Dados.FieldByName("DataInicio").AsString = glfDtLancamento & ""
                                        glfGridLocalContabil.Dados.FieldByName("DataFim").AsString = glfDatefim & ""
                                        glfGridLocalContabil.Dados.FieldByName("LocalContabil").AsString = strLotacao & " - " & glfNmLotacao
                                    End If
                                    ' Refreshed even when ICMovimento returned no rows.
                                    glfGridLocalContabil.Atualiza()

                                Finally
                                    SnpLocalContabil.Close()
                                End Try

                                ' Drops whichever table glfTabelaWorkHis names at this point; when
                                ' the whole chain above ran, that is the lotação work table. The
                                ' cursor goes back to default only when this returns zero.
                                If supCreateRecordset("Drop Table " & glfTabelaWorkHis, 128, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = 0 Then
                                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                End If
                            End If

                        End If

                    ' Any other system value loads nothing.
                    Case Else
                End Select


        End Select

    End Sub


End Class
