' Splits each employee's payroll sheet entries between projects for a competence period. It works
' on the caller's work table PTabelaWorkFicha and mirrors the results into ProjetoFichaFinanceira.
' It first loads the reference codes that name extra indicator columns, clears earlier results for
' the period, and copies each work row's value and quantity into total columns. Each
' ProjetoMovimento row is then matched to the project events valid at the period end, and each
' unassigned entry for those events gets a project share carved out of it. All SQL runs through
' supCreateRecordset using the shared glbSQL, glbSnapShot and glbParametro1 globals.
Imports SULibrary
Imports VBLibrary

Partial Public Module modINTCONTABIL

    ''' <summary>
    ''' PTabelaWorkFicha is concatenated straight into every statement as a table name, so it must
    ''' be a plain table name. PDataDe and PDataAte bound the competence range. PTipo is matched
    ''' against and written to InHabilitadoMovto. PTipodeIntegracao selects which reference codes
    ''' apply.
    ''' </summary>
    Public Sub RateioFolhaProjeto(ByVal PTabelaWorkFicha As String, _
                                  ByVal PDataDe As Object, _
                                  ByVal PDataAte As Object, _
                                  ByVal PTipo As Object, _
                                  ByVal PTipodeIntegracao As Object)

        'Essa função faz o rateio da Ficha entre os projetos
        Dim LvQtMensalProporcao As Double
        ' LvVlMensalProporcao holds the informed or generated amount from the movement, capped at
        ' the row's monthly total quantity, and acts as the multiplier of the split.
        ' LvVlMensalProjeto is the project's share.
        Dim LvVlMensalProporcao As Double, LvVlMensalProjeto As Double
        ' LvVlMensal and LvQtMensal hold what stays on the unassigned row after the project share
        ' is removed, floored at zero.
        Dim LvVlMensal As Double
        Dim LvQtMensal As Double
        Dim LvNmTipoRateio As String
        ' LvCampos is used from index 1 up; slot 0 is created by the ReDim below and never filled,
        ' so the column loops start at 1.
        Dim LvCampos() As Short
        Dim X As Short

        'Array de Referencia Centro de Custo
        LvNmTipoRateio = ""
        ReDim LvCampos(0)

        ' Collects each distinct reference code of type 'I' for this integration type; each one
        ' names a column nrSequenciaIndicadorContabil<code> that the work-table insert must fill.
        glbSQL = "Select distinct(cdReferencia) from ICESTRUTURALOTACAONIVEIS"
        glbSQL = glbSQL & " where cdTipoIntegracao =" & Val(PTipodeIntegracao)
        glbSQL = glbSQL & "   and tpReferencia = 'I'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trDynaset, glbPlataforma) Then
            Exit Sub
        End If
        Do While Not glbSnapShot.EOF
            ' Grows the array by one per record, so with codes 3 and 5 the array ends as (0, 3, 5)
            ' and UBound6 returns 2.
            ReDim Preserve LvCampos(VB6ArrayMethods.UBound6(LvCampos, 1) + 1)
            LvCampos(VB6ArrayMethods.UBound6(LvCampos, 1)) = glbSnapShot("cdReferencia").Value
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        'Apaga as informações
        glbSQL = "Delete * from ProjetoFichaFinanceira"
        ' Removes results from an earlier run for the same period, calculation type 9 and movement
        ' type, but only for employee and contract pairs present in the work table. This lets the
        ' routine be rerun without duplicating rows. Dates are written as #mm/dd/yyyy# literals,
        ' in month-first order regardless of locale.
        glbSQL = glbSQL & " where dtCompetencia between #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = 9"
        glbSQL = glbSQL & " and InHabilitadoMovto = '" & PTipo & "'"
        glbSQL = glbSQL & " and exists(Select cdMatricula from " & PTabelaWorkFicha
        glbSQL = glbSQL & " where " & PTabelaWorkFicha & ".cdMatricula = ProjetoFichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and " & PTabelaWorkFicha & ".sqContrato = ProjetoFichaFinanceira.sqContrato)"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma)

        ' snpWork holds one row per project movement in the period for the employees in the work
        ' table, and it drives the outer loop.
        glbSQL = "Select * from ProjetoMovimento"
        glbSQL = glbSQL & " where dtCompetencia between #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and exists(Select cdMatricula from " & PTabelaWorkFicha
        glbSQL = glbSQL & " where " & PTabelaWorkFicha & ".cdMatricula = ProjetoMovimento.cdMatricula"
        glbSQL = glbSQL & " and " & PTabelaWorkFicha & ".sqContrato = ProjetoMovimento.sqContrato)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' The total columns are prepared only when at least one movement exists; otherwise the
        ' work table is left untouched.
        If Not snpWork.EOF Then

            ' Freezes the original monthly value in vlMensalTotal before any split lowers
            ' vlMensal. The comparison further down depends on this copy to tell a first split
            ' from a later one.
            glbSQL = "Update " & PTabelaWorkFicha & " set vlMensalTotal = vlMensal "
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma)

            ' Platforms 2 and 3 get a correlated subquery form of the same update; every other
            ' platform gets a joined UPDATE with the table list before SET.
            If glbPlataforma = 2 Or glbPlataforma = 3 Then
                glbSQL = "UPDATE " & PTabelaWorkFicha & " SET "
                glbSQL = glbSQL & PTabelaWorkFicha & ".qtMensalTotal = (Select FichaFinanceira.qtMensal "
                glbSQL = glbSQL & " from FichaFinanceira"
                glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & PTabelaWorkFicha & ".cdMatricula"
                glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & PTabelaWorkFicha & ".sqContrato) "
                glbSQL = glbSQL & " and dtCompetencia between #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo = 9 "
                glbSQL = glbSQL & " and sqHabilitacao = 1 "
                glbSQL = glbSQL & " and IN (2200, 2250))"
            Else
                glbSQL = "UPDATE " & PTabelaWorkFicha & ", FichaFinanceira SET "
                glbSQL = glbSQL & PTabelaWorkFicha & ".qtMensalTotal = Funcionario.qtMensal "
                glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & PTabelaWorkFicha & ".cdMatricula"
                glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & PTabelaWorkFicha & ".sqContrato) "
                glbSQL = glbSQL & " and dtCompetencia between #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo = 9 "
                glbSQL = glbSQL & " and sqHabilitacao = 1 "
                glbSQL = glbSQL & " and IN (2200, 2250)"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' For each movement, the project's event setup is looked up, and the employee's unassigned
        ' sheet entries for those events are split.
        Do While Not snpWork.EOF

            'Busca o valor do Evento da tabela de Eventos para o projeto
            glbSQL = "Select * from ProjetoEvento"
            ' Sorted newest first, so the first record is the latest validity start on or before
            ' PDataAte.
            glbSQL = glbSQL & " where cdProjeto =" & snpWork("cdProjeto").Value
            glbSQL = glbSQL & "   and dtInicioValidade <=#" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " order by dtInicioValidade Desc"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trDynaset, glbPlataforma) Then
                Exit Sub
            End If

            ' Cleared first so that a project with no valid event setup leaves a non-date value,
            ' and IsDate6 below skips the movement.
            glbParametro1 = ""
            If Not glbSnapShot.EOF Then
                glbParametro1 = glbSnapShot("dtInicioValidade").Value
            End If

            ' glbSnapShot is closed here because the next supCreateRecordset calls reuse the
            ' shared global.
            glbSnapShot.Close()

            If VB6Methods.IsDate6(glbParametro1) Then
                ' Joins the employee's work rows to the project events of that validity date and
                ' to their verbas. The Projeto and Contabil aliases carry the project code and its
                ' accounting code into each row.
                glbSQL = "Select Projeto.cdProjeto as Projeto, Projeto.cdContabilProjeto as Contabil, " & PTabelaWorkFicha & ".*, ICEventoVerba.cdVerba  from Projeto, ProjetoEvento, ICEventoVerba, " & PTabelaWorkFicha
                glbSQL = glbSQL & "   where " & PTabelaWorkFicha & ".cdMatricula =" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & "   and " & PTabelaWorkFicha & ".sqContrato =" & snpWork("Sqcontrato").Value
                glbSQL = glbSQL & "   and Projeto.cdProjeto = " & snpWork("cdProjeto").Value
                glbSQL = glbSQL & "   and ProjetoEvento.cdProjeto = Projeto.cdProjeto"
                glbSQL = glbSQL & "   and dtInicioValidade =#" & VB6Methods.Format6(glbParametro1, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and " & PTabelaWorkFicha & ".cdEvento = ProjetoEvento.cdEvento"
                glbSQL = glbSQL & "   and ICEventoVerba.cdEvento = ProjetoEvento.cdEvento"
                ' Only rows not yet assigned to a project (cdProjeto = 0) with a positive value
                ' are split. The project rows inserted below carry a real project code, so they
                ' are never picked up again.
                glbSQL = glbSQL & "   and " & PTabelaWorkFicha & ".cdProjeto = 0"
                glbSQL = glbSQL & "   and vlMensal > 0"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trDynaset, glbPlataforma, snpWork1) Then
                    Exit Sub
                End If

                ' Each row is one unassigned sheet entry, and the project takes a share of it. The
                ' per-row results are reset here.
                Do While Not snpWork1.EOF
                    LvVlMensalProjeto = 0
                    LvVlMensal = 0
                    LvQtMensal = 0

                    ' An informed amount above zero takes priority over the generated one.
                    If snpWork("vlInformado").Value > 0 Then
                        LvVlMensalProporcao = snpWork("vlInformado").Value
                    Else
                        LvVlMensalProporcao = snpWork("vlgerado").Value
                    End If

                    ' Caps the multiplier at the row's total quantity. With QtMensalTotal 200 and
                    ' vlInformado 250, the multiplier becomes 200, so the project can take at most
                    ' the whole value.
                    If LvVlMensalProporcao > snpWork1("QtMensalTotal").Value Then
                        LvVlMensalProporcao = snpWork1("QtMensalTotal").Value
                    End If

                    ' funTipoRateio returns the split rule for this project and verba. "I" divides
                    ' by the integral quantity, and "M" divides by the monthly total quantity
                    ' copied from FichaFinanceira.
                    LvNmTipoRateio = funTipoRateio(snpWork("cdProjeto").Value, snpWork1("cdverba").Value)
                    Select Case LvNmTipoRateio
                        Case "I"
                            LvQtMensalProporcao = snpWork1("qtIntegral").Value
                        Case "M"
                            LvQtMensalProporcao = snpWork1("QtMensalTotal").Value
                    End Select

                    ' A zero divisor or multiplier leaves the share at 0, which avoids division by
                    ' zero and skips all writes below.
                    If LvQtMensalProporcao > 0 And LvVlMensalProporcao > 0 Then
                        ' Example: vlMensal 3000, divisor 200 and multiplier 50 give 3000 / 200 *
                        ' 50 = 750.00, truncated rather than rounded to two decimals.
                        LvVlMensalProjeto = TruncaDecimal((snpWork1("vlMensal").Value / LvQtMensalProporcao) * LvVlMensalProporcao, 2)
                    End If

                    ' Remaining value on the unassigned row: 3000 - 750 = 2250 in the example; a
                    ' negative result becomes 0.
                    LvVlMensal = funFormataValor(snpWork1("vlMensal").Value - LvVlMensalProjeto, 2)
                    If LvVlMensal < 0 Then
                        LvVlMensal = 0
                    End If

                    ' Remaining quantity: 200 - 50 = 150 in the example, also floored at 0.
                    LvQtMensal = funFormataValor(snpWork1("QtMensalTotal").Value - LvVlMensalProporcao, 2)
                    If LvQtMensal < 0 Then
                        LvQtMensal = 0
                    End If

                    ' All writes happen only when the project actually receives a share.
                    If LvVlMensalProjeto > 0 Then
                        glbSQL = "INSERT INTO " & PTabelaWorkFicha
                        glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, "
                        glbSQL = glbSQL & "cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, "
                        glbSQL = glbSQL & "vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, "
                        glbSQL = glbSQL & "qtHorasIntegral, qtHorasMensal, InHabilitadoMovto, nrNivelTotalizacao, cdLocal,cdLocalLot,"
                        ' Adds one indicator column per reference code gathered at the start. The
                        ' VALUES loop below must produce the same count, so both loops use the
                        ' same bounds.
                        For X = 1 To VB6ArrayMethods.UBound6(LvCampos, 1)
                            glbSQL = glbSQL & " nrSequenciaIndicadorContabil" & LvCampos(X) & ","
                        Next
                        glbSQL = glbSQL & "cdProjeto,cdContabilProjeto,cdEvento) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & snpWork1("cdMatricula").Value & ", "
                        glbSQL = glbSQL & snpWork1("Sqcontrato").Value & ", "
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork1("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        glbSQL = glbSQL & snpWork1("tpCalculo").Value & ", "
                        glbSQL = glbSQL & snpWork1("sqHabilitacao").Value & ", "
                        glbSQL = glbSQL & snpWork1("cdverba").Value & ", "
                        glbSQL = glbSQL & "'" & snpWork1("inRetificacao").Value & "', "
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork1("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        glbSQL = glbSQL & "'" & snpWork1("vlComplemento").Value & "', "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("vlMensal").Value) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("vlIntegral").Value) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LvVlMensalProjeto) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("qtIntegral").Value) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LvVlMensalProporcao) & ", "
                        glbSQL = glbSQL & "'R', "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("vlAuxiliar").Value) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("qtHorasIntegral").Value) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("qtHorasMensal").Value) & ", "
                        glbSQL = glbSQL & "'" & snpWork1("InHabilitadoMovto").Value & "',"
                        glbSQL = glbSQL & snpWork1("nrNivelTotalizacao").Value & ","
                        glbSQL = glbSQL & snpWork1("cdlocal").Value & ","
                        glbSQL = glbSQL & snpWork1("cdLocalLot").Value & ","
                        ' Each indicator column starts at 0 for the new project row.
                        For X = 1 To VB6ArrayMethods.UBound6(LvCampos, 1)
                            glbSQL = glbSQL & "0,"
                        Next
                        glbSQL = glbSQL & snpWork1("Projeto").Value & ","
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("Contabil").Value) & ","
                        glbSQL = glbSQL & snpWork1("cdEvento").Value & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma) Then
                            Exit Sub
                        End If

                        ' Records the project share in ProjetoFichaFinanceira, with the project
                        ' code stored in sqHabilitacao and PTipo as the movement type. This is why
                        ' the earlier delete keys on InHabilitadoMovto.
                        glbSQL = "INSERT INTO ProjetoFichaFinanceira"
                        glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, "
                        glbSQL = glbSQL & "cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, "
                        glbSQL = glbSQL & "vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, "
                        glbSQL = glbSQL & "qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & snpWork1("cdMatricula").Value & ", "
                        glbSQL = glbSQL & snpWork1("Sqcontrato").Value & ", "
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork1("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        glbSQL = glbSQL & snpWork1("tpCalculo").Value & ", "
                        ' The project code, not the sheet's own sqHabilitacao, is written here, so
                        ' each project gets its own row per verba.
                        glbSQL = glbSQL & snpWork1("Projeto").Value & ", "
                        glbSQL = glbSQL & snpWork1("cdverba").Value & ", "
                        glbSQL = glbSQL & "'" & snpWork1("inRetificacao").Value & "', "
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork1("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        glbSQL = glbSQL & "'" & snpWork1("vlComplemento").Value & "', "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("vlMensal").Value) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("vlIntegral").Value) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LvVlMensalProjeto) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("qtIntegral").Value) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LvVlMensalProporcao) & ", "
                        glbSQL = glbSQL & "'R', "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("Contabil").Value) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("qtHorasIntegral").Value) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("qtHorasMensal").Value) & ", "
                        glbSQL = glbSQL & "'" & PTipo & "')"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma) Then
                            Exit Sub
                        End If

                        ' Equal values mean this entry has not been split before in this run, so
                        ' the remainder row does not exist yet and is inserted. Once the work
                        ' row's vlMensal is lowered below, later movements for the same entry take
                        ' the update branch.
                        If snpWork1("VlMensalTotal").Value = snpWork1("vlMensal").Value Then
                            glbSQL = "INSERT INTO ProjetoFichaFinanceira"
                            glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, "
                            glbSQL = glbSQL & "cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, "
                            glbSQL = glbSQL & "vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, "
                            glbSQL = glbSQL & "qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & snpWork1("cdMatricula").Value & ", "
                            glbSQL = glbSQL & snpWork1("Sqcontrato").Value & ", "
                            glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork1("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            glbSQL = glbSQL & snpWork1("tpCalculo").Value & ", "
                            ' cdProjeto here comes from the work row, which the query restricts to
                            ' 0, so the remainder row is stored with sqHabilitacao 0. The update
                            ' branch below then finds it by that value.
                            glbSQL = glbSQL & snpWork1("cdProjeto").Value & ", "
                            glbSQL = glbSQL & snpWork1("cdverba").Value & ", "
                            glbSQL = glbSQL & "'" & snpWork1("inRetificacao").Value & "', "
                            glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork1("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                            glbSQL = glbSQL & "'" & snpWork1("vlComplemento").Value & "', "
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("vlMensal").Value) & ", "
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("vlIntegral").Value) & ", "
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LvVlMensal) & ", "
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("qtIntegral").Value) & ", "
                            ' The remaining quantity in this row is computed from qtIntegral,
                            ' while the update branch uses LvQtMensal, which comes from
                            ' QtMensalTotal.
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("qtIntegral").Value - LvVlMensalProporcao) & ", "
                            glbSQL = glbSQL & "'R', "
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("Contabil").Value) & ", "
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("qtHorasIntegral").Value) & ", "
                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("qtHorasMensal").Value) & ", "
                            glbSQL = glbSQL & "'" & PTipo & "')"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma) Then
                                Exit Sub
                            End If
                        Else
                            ' Overwrites the existing remainder row for this employee, contract
                            ' and verba with the newly reduced value and quantity.
                            glbSQL = "Update ProjetoFichaFinanceira"
                            glbSQL = glbSQL & " set vlMensal = " & supConverteNumeroFormatoAmericano(LvVlMensal)
                            glbSQL = glbSQL & ", qtMensal = " & supConverteNumeroFormatoAmericano(LvQtMensal)
                            glbSQL = glbSQL & ", inGerado = 'R'"
                            glbSQL = glbSQL & "   where cdMatricula =" & snpWork("cdMatricula").Value
                            glbSQL = glbSQL & "   and   sqContrato =" & snpWork("Sqcontrato").Value
                            glbSQL = glbSQL & "   and   cdVerba = " & snpWork1("cdverba").Value
                            glbSQL = glbSQL & "   and   sqHabilitacao = 0"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma) Then
                                Exit Sub
                            End If
                        End If

                        ' Lowers the unassigned work row to the remainder. The next movement for
                        ' another project then splits from this smaller value, and its
                        ' VlMensalTotal no longer matches.
                        glbSQL = "Update " & PTabelaWorkFicha
                        glbSQL = glbSQL & " set vlMensal = " & supConverteNumeroFormatoAmericano(LvVlMensal)
                        glbSQL = glbSQL & ", qtMensal = " & supConverteNumeroFormatoAmericano(LvQtMensal)
                        glbSQL = glbSQL & ", inGerado = 'R'"
                        glbSQL = glbSQL & "   where " & PTabelaWorkFicha & ".cdMatricula =" & snpWork("cdMatricula").Value
                        glbSQL = glbSQL & "   and " & PTabelaWorkFicha & ".sqContrato =" & snpWork("Sqcontrato").Value
                        glbSQL = glbSQL & "   and cdVerba = " & snpWork1("cdverba").Value
                        glbSQL = glbSQL & "   and cdEvento = " & snpWork1("cdEvento").Value
                        glbSQL = glbSQL & "   and " & PTabelaWorkFicha & ".cdProjeto = 0"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                    ' Moves to the next entry for the current movement; snpWork1 is closed once
                    ' the entries run out.
                    snpWork1.MoveNext()

                Loop
                snpWork1.Close()
            End If

            snpWork.MoveNext()
        Loop
        ' All per-movement recordsets have been closed by this point, so only the driving
        ' recordset remains open.
        snpWork.Close()


    End Sub

End Module
