' Maintenance routines for employee leave data: they rebuild 14th-salary acquisition periods,
' merge duplicate vacation acquisition periods, fill in missing termination calculation dates and
' refresh acquired days for employees on vacation. Each routine builds SQL in a shared global
' string, appends the employee selection filter from funSQLSelecao and runs it through
' supCreateRecordset. A failed call makes the routine exit at once, without any message of its
' own. The loops report progress on frmPrincipal's status panel by adding a per-row percentage
' step to LocSeq.
Imports SULibrary
Imports VBLibrary

Partial Module modGPATU

    ''' <summary>
    ''' Optionally deletes the reference year's 14th-salary data for the selected employees, then
    ''' creates periods for every active eligible employee who has none for that year.
    ''' </summary>
    Public Sub AtualizaPeriodos14Slr(ByVal dadosSelecaoFuncionario As Seleciona)
        Dim locExcluiParcela As Short
        Dim locCS14S As New cls14Salario

        ' If this is declined, nothing is deleted, but missing periods are still generated below.
        If supFMsgBox("Exclusão dos Períodos de 14º Salário", MB_ICONQUESTION + MB_YESNO, 0) = vbYes Then

            ' A second confirmation sets locExcluiParcela to True, stored as -1 in the Short,
            ' which enables the parcel deletion inside the loop.
            If supFMsgBox("Exclusão das Parcelas Programadas (Salvo Ficha Financeira)", MB_ICONQUESTION + MB_YESNO, 0) = vbYes Then
                locExcluiParcela = True
            End If

            glbSQL = "Select cdMatricula,sqContrato,dtNascimento from Funcionario,Pessoa  "
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            'seleciona Funcionarios do Periodo '
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If Not snpWork.EOF Then
                frmPrincipal.panStatus.Visible = True
                ' Moving to the last row and back makes RecordCount return the full count;
                ' locTotal is the percentage per employee, e.g. 40 employees give 2.5 each,
                ' reaching 100 at the end.
                snpWork.MoveLast(0)
                snpWork.MoveFirst()
                locTotal = 100 / snpWork.RecordCount
            End If
            frmPrincipal.panStatus.FloodPercent = 0
            LocSeq = 0

            frmPrincipal.pnlAviso.Caption = "Excluindo Periodos 14º Slr."
            While Not snpWork.EOF
                LocSeq = LocSeq + locTotal
                frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)

                glbSQL = "Delete from Periodo14SAquisicao"
                glbSQL = glbSQL & " WHERE Periodo14SAquisicao.cdMatricula =" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " AND Periodo14SAquisicao.sqContrato =" & snpWork("Sqcontrato").Value
                glbSQL = glbSQL & " AND NrAnoPeriodo =" & Year(CDate(glbDtRef))

                'Delete Periodo14SAquisicao
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If

                'Delete Periodo14SAquisicaoMesesTrab
                glbSQL = "Delete from Periodo14SAquisicaoMesesTrab"
                glbSQL = glbSQL & " WHERE Periodo14SAquisicaoMesesTrab.cdMatricula =" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " AND Periodo14SAquisicaoMesesTrab.sqContrato =" & snpWork("Sqcontrato").Value
                ' The window is built from the birth month in the reference year, reading the
                ' string as day/month/year. For example, birth month 5 and reference year 2024
                ' give 05/01/2023 through 04/01/2024 in mm/dd/yyyy form.
                glbSQL = glbSQL & " AND dtCompetencia between #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -12, "01/" & Month(CDate(snpWork("dtNascimento").Value)) & "/" & Year(CDate(glbDtRef))), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, "01/" & Month(CDate(snpWork("dtNascimento").Value)) & "/" & Year(CDate(glbDtRef))), "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If

                ' Parcels are matched by the year of dtParcela, not by the birth-month window used
                ' above.
                If locExcluiParcela Then
                    'Delete ParcelasProgramadas
                    glbSQL = "Delete from Periodo14SParcelas"
                    glbSQL = glbSQL & " WHERE Periodo14SParcelas.cdMatricula =" & snpWork("cdMatricula").Value
                    glbSQL = glbSQL & " AND Periodo14SParcelas.sqContrato =" & snpWork("Sqcontrato").Value
                    glbSQL = glbSQL & " AND year(dtParcela) =" & Year(CDate(glbDtRef))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                        Exit Sub
                    End If
                End If

                snpWork.MoveNext()
            End While
            snpWork.Close()
        End If

        'Gera os periodos que estao faltando '

        glbSQL = "SELECT Funcionario.*,dtNascimento from Funcionario,Pessoa  "
        ' The subquery keeps only employees with no acquisition period for the reference year, so
        ' rows deleted above are regenerated. Employees who already have a period are left as they
        ' are.
        glbSQL = glbSQL & " WHERE cdMatricula not in (select cdMatricula from Periodo14SAquisicao "
        glbSQL = glbSQL & " where Periodo14SAquisicao.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & "  and Periodo14SAquisicao.sqContrato = Funcionario.SqContrato "
        glbSQL = glbSQL & "  and Periodo14SAquisicao.nrAnoPeriodo =" & Year(CDate(glbDtRef)) & ")"
        ' Only employees whose In14Sal flag equals -1 and who have no termination date are
        ' processed.
        glbSQL = glbSQL & " and In14Sal = -1 and dtRescisao is null "
        glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glbSQL = glbSQL & " order by cdMatricula, sqContrato"

        frmPrincipal.pnlAviso.Caption = "Atualizando Períodos de 14º Salário"
        VB6Methods.DoEvents6()

        'seleciona Funcionarios do Periodo '
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sncFuncionario) Then
            Exit Sub
        End If

        'Seleciona os dados da empresa '
        glbSQL = "Select * from Instalacao14Salario"
        ' This recordset is opened before the loop and closed after it, so it stays open while
        ' every employee's period is updated.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpInstalacao14s) Then
            Exit Sub
        End If

        If Not sncFuncionario.EOF Then
            frmPrincipal.panStatus.Visible = True
            ' The same MoveLast/MoveFirst sequence as above makes RecordCount complete before
            ' locTotal is computed.
            sncFuncionario.MoveLast(0)
            sncFuncionario.MoveFirst()
            locTotal = 100 / sncFuncionario.RecordCount

            ' dtAltFer13s is cleared for the whole selection only when at least one employee needs
            ' a period. The cdMatricula > 0 condition gives the appended filter a WHERE clause to
            ' follow.
            glbSQL = "Update Funcionario set dtAltFer13s = null"
            glbSQL = glbSQL & " where cdMatricula > 0"
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                Exit Sub
            End If

        End If
        frmPrincipal.panStatus.FloodPercent = 0
        LocSeq = 0

        ' The work schedule is generated once for the reference date, before any per-employee
        ' call.
        Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)

        While Not sncFuncionario.EOF
            ' glcDtSaldoSalario and glcDataCalculo are globals passed through unchanged. The
            ' remaining arguments come from the employee row, including birth date, branch and
            ' work schedule.
            locCS14S.AtualizaPeriodo14s(sncFuncionario("cdMatricula").Value,
                                        sncFuncionario("Sqcontrato").Value,
                                        glcDtSaldoSalario, glcDataCalculo,
                                        sncFuncionario("DataAdm").Value, sncFuncionario("dtNascimento").Value,
                                        sncFuncionario("cdFilial").Value, sncFuncionario("cdEscalaTrabalho").Value, sncFuncionario("in14Sal").Value, 0)
            LocSeq = LocSeq + locTotal
            frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)
            VB6Methods.DoEvents6()
            sncFuncionario.MoveNext()
        End While
        sncFuncionario.Close()
        snpInstalacao14s.Close()

    End Sub

    ''' <summary>
    ''' Merges acquisition periods that share an employee, contract and start date but have
    ''' different numbers, keeping a single number for both acquisition and concession rows.
    ''' </summary>
    Public Sub AcertaPeriodosIguais(ByVal dadosSelecaoFuncionario As Seleciona)

        ' NrPeriodo in this result comes from PeriodoConcessao, not from the acquisition alias sc.
        ' The lookup below therefore excludes the concession's period number.
        glbSQL = "SELECT sc.cdmatricula, sc.sqcontrato, sc.dtinicioperiodo, dtInicioConcessao, PeriodoConcessao.nrperiodo"
        glbSQL = glbSQL & " FROM PeriodoAquisicao sc, PeriodoConcessao, Funcionario"
        glbSQL = glbSQL & " WHERE EXISTS(select CDMATRICULA from periodoaquisicao"
        glbSQL = glbSQL & " where periodoaquisicao.cdmatricula = sc.cdmatricula"
        glbSQL = glbSQL & " and PeriodoAquisicao.sqcontrato = sc.sqcontrato"
        glbSQL = glbSQL & " and PeriodoAquisicao.dtinicioperiodo = sc.dtinicioperiodo"
        glbSQL = glbSQL & " and PeriodoAquisicao.NRPERIODO <> sc.NRPERIODO)"
        glbSQL = glbSQL & " and PeriodoConcessao.cdMatricula = sc.cdMatricula"
        glbSQL = glbSQL & " and PeriodoConcessao.sqcontrato = sc.sqcontrato"
        glbSQL = glbSQL & " and PeriodoConcessao.dtinicioperiodo = sc.dtinicioperiodo"
        glbSQL = glbSQL & " and Funcionario.cdMatricula = sc.cdMatricula"
        glbSQL = glbSQL & " and Funcionario.sqcontrato = sc.sqcontrato "
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glbSQL = glbSQL & " GROUP BY sc.cdmatricula, sc.sqcontrato, sc.dtinicioperiodo, dtInicioConcessao, PeriodoConcessao.nrperiodo"

        'seleciona Funcionarios do Periodo '
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        While Not snpWork.EOF
            ' This lookup finds the other acquisition rows with the same start date.
            glbSQL = "Select * from PeriodoAquisicao"
            glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
            glbSQL = glbSQL & " and   sqContrato  =" & snpWork("Sqcontrato").Value
            glbSQL = glbSQL & " and   dtInicioPeriodo =#" & VB6Methods.Format6(snpWork("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and   nrPeriodo <> " & snpWork("NrPeriodo").Value

            ' The result of this query is read from glbSnapShot in the next statement.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
                Exit Sub
            End If

            ' Only the first duplicate found is handled. For example, if the concession uses
            ' period 3 and acquisition periods 3 and 4 both start on the same date, period 4 is
            ' deleted and rows numbered 3 are renumbered to 4.
            If Not glbSnapShot.EOF Then
                ' The deletion must come first; otherwise renumbering the current acquisition row
                ' would create two rows with the same number.
                glbSQL = "delete from  PeriodoAquisicao "
                glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " and   sqContrato  =" & snpWork("Sqcontrato").Value
                glbSQL = glbSQL & " and   dtInicioPeriodo =#" & VB6Methods.Format6(snpWork("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and   nrPeriodo = " & glbSnapShot("NrPeriodo").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If

                ' The concession row is renumbered to match the surviving acquisition number.
                glbSQL = "update PeriodoConcessao set nrPeriodo =" & glbSnapShot("NrPeriodo").Value
                glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " and   sqContrato  =" & snpWork("Sqcontrato").Value
                glbSQL = glbSQL & " and   dtInicioPeriodo =#" & VB6Methods.Format6(snpWork("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and   nrPeriodo = " & snpWork("NrPeriodo").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "update PeriodoAquisicao set nrPeriodo =" & glbSnapShot("NrPeriodo").Value
                glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " and   sqContrato  =" & snpWork("Sqcontrato").Value
                glbSQL = glbSQL & " and   dtInicioPeriodo =#" & VB6Methods.Format6(snpWork("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and   nrPeriodo = " & snpWork("NrPeriodo").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If

            End If

            snpWork.MoveNext()
        End While
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Opens the main form modally (Show with 1), then lets pending events run.
    ''' </summary>
    Public Sub Atualiza()
        frmPrincipal.Show(1, Nothing)
        VB6Methods.DoEvents6()

    End Sub

    ''' <summary>
    ''' Fills the calculation date from the termination date only where it is missing, so existing
    ''' calculation dates are never overwritten.
    ''' </summary>
    Public Sub AtualizaDataCalculoRescisao(ByVal dadosSelecaoFuncionario As Seleciona)
        locSQL = "UPDATE funcionario SET dtCalcRescisao = dtRescisao "
        locSQL = locSQL & "WHERE dtCalcRescisao is null "
        locSQL = locSQL & "AND dtRescisao is not null"
        locSQL = locSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)


        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Recomputes vacation periods for the selected employees flagged InFerias = 'S', using the
    ''' month of the selection's end date.
    ''' </summary>
    Public Sub AtualizaDiasAdquiridos(ByVal dadosSelecaoFuncionario As Seleciona)

        'seleciona Funcionarios em Ferias '
        locSQL = "Select * from Funcionario"
        locSQL = locSQL & " Where InFerias = 'S'"
        locSQL = locSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sncFuncionario) Then
            Exit Sub
        End If
        ' The guard leaves locTotal unset when no rows are returned, so there is no division by
        ' zero; the loop then does not run.
        If sncFuncionario.RecordCount > 0 Then
            locTotal = 100 / sncFuncionario.RecordCount
        End If
        frmPrincipal.panStatus.FloodPercent = 0
        LocSeq = 0

        frmPrincipal.panStatus.Refresh()
        frmPrincipal.panStatus.Visible = True

        ' An invalid start date defaults to glbDtRef, and an invalid end date defaults to the
        ' start date. For example, if both are empty, both become the reference date.
        If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
            dadosSelecaoFuncionario.dtDe = glbDtRef
        End If
        If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
            dadosSelecaoFuncionario.dtAte = dadosSelecaoFuncionario.dtDe
        End If

        While Not sncFuncionario.EOF
            'Calcula a Data de Calculo '
            glcDataCalculo = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            ' Only the employee keys are passed; glcDataCalculo is set just before each call.
            AtualizaPeriodoFerias(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value)

            LocSeq = LocSeq + locTotal
            frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)
            sncFuncionario.MoveNext()
        End While
        sncFuncionario.Close()
    End Sub

End Module
