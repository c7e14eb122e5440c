' Closes one stage of the monthly rollover on the payroll date form. It sets the calculation dates
' from the reference date and regenerates the calendar scale. It then runs four passes over active
' contracts (no rescission date): reset the 13th-salary change date, align the last
' vacation-period date, refresh worked periods and result filters, and program the 14th salary.
' Each pass rebuilds the shared glbSQL string and reuses shared recordsets such as sncFuncionario,
' so the passes run one after another. Any failed query exits at once with a False result.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmDataFolha
    Inherits frmBase

    ''' <summary>
    ''' Returns True only when every pass finishes; each supCreateRecordset failure leaves through
    ''' Exit Function while the result is still False.
    ''' </summary>
    Private Function ViradaMensal_Processo_14() As Boolean
        Dim sncAuxLocal As DAORecordset

        ViradaMensal_Processo_14 = False

        glcDataCalculo = glbDtRef
        ' The balance date is one day before the same day of the next month, so a reference of
        ' 01/03 gives 31/03, the last day of that month.
        glcDtSaldoSalario = DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))

        Call InstanciaProgressoAtualiza("", "Atualizando", "Historico", "Calendario Dia", 0)
        DoEvents6()
        Call InstanciaProgressoDestroi()

        ' Names the routine in a shared global before the scale generation and database passes
        ' that follow.
        glbRotinaBeginTrans = "Virada Mensal"

        Call Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)

        Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)

        Dim d As String

        'faz o select dos meses trabalhados, se for funcionarios admitidos em 2004 e se tiver completado os meses trabalhados alterar a data do periodo 13s
        d = DateAdd6("m", -1, glbDtRef)
        glbSQL = "SELECT cdMatricula,sqContrato,dtAdmissao FROM Funcionario"
        glbSQL = glbSQL & " WHERE (dtRescisao Is Null)"
        glbSQL = glbSQL & " AND in13sal = 'S' "
        glbSQL = glbSQL & " AND not exists(SELECT cdMatricula from Periodo13sAquisicaoMesesTrab"
        glbSQL = glbSQL & " WHERE Periodo13sAquisicaoMesesTrab.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " AND   Periodo13sAquisicaoMesesTrab.sqContrato = Funcionario.sqContrato"
        glbSQL = glbSQL & " AND   dtcompetencia between #" & Format6("01/01/" & Year(CDate(d)), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(d, "mm/dd/yyyy", 0, 0) & "#"
        ' The required row count is the number of months from January to d, inclusive. For d in
        ' March, DateDiff gives 2, plus 1 makes 3, so a contract is picked unless it has three
        ' competence rows this year.
        glbSQL = glbSQL & " GROUP BY cdMatricula having count(cdMatricula) = " & DateDiff6("m", "01/01/" & Year(CDate(d)), d, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Function
        Do While snpWork.EOF = False

            Call InstanciaProgressoAtualiza("", "Atualizando", "Períodos Trabalhados 13S ", "Matrícula=" & snpWork![cdMatricula].Value & "/" & snpWork![Sqcontrato].Value & " (" & snpWork.AbsolutePosition + 1 & " de " & snpWork.RecordCount & ")", 0)

            ' glcSQLCalculo is reused here as a string flag: "1" means clear the 13th-salary
            ' change date, and "0" means keep it.
            glcSQLCalculo = "1"
            ' Contracts admitted in 2004 are counted from their admission month instead of
            ' January. Admission in October 2004 with d in March 2005 needs DateDiff 5 plus 1, so
            ' 6 rows to keep the date.
            If Year(CDate(snpWork![dtAdmissao].Value)) = 2004 Then
                glbSQL = "SELECT cdMatricula FROM Periodo13sAquisicaoMesesTrab"
                glbSQL = glbSQL & " WHERE Periodo13sAquisicaoMesesTrab.cdMatricula = " & snpWork![cdMatricula].Value
                glbSQL = glbSQL & " AND   Periodo13sAquisicaoMesesTrab.sqContrato = " & snpWork![Sqcontrato].Value
                glbSQL = glbSQL & " AND   dtcompetencia between #" & Format6("01/" & Format6(snpWork![dtAdmissao].Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# and #" & Format6(d, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
                If glbSnapShot.EOF = False Then
                    If glbSnapShot.RecordCount = DateDiff6("m", "01/" & Format6(snpWork![dtAdmissao].Value, "mm/yyyy", 0, 0), d, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 Then glcSQLCalculo = "0"
                End If
                glbSnapShot.Close()
            End If

            ' Clearing dtAltFer13s is the only change made in this pass; contracts whose months
            ' are complete are never returned by the outer query.
            If glcSQLCalculo = "1" Then
                glbSQL = "UPDATE Funcionario SET dtAltFer13s = null"
                glbSQL = glbSQL & " WHERE cdMatricula =" & snpWork![cdMatricula].Value
                glbSQL = glbSQL & "   AND sqContrato =" & snpWork![Sqcontrato].Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function
            End If

            snpWork.MoveNext()
        Loop
        snpWork.Close()

        Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)

        'Passo 6 - Para cada Contrato do funcionario sem periodo de concessao para o aquisitivo,
        '          atualiza a data do ultimo periodo de ferias gozadas com a data inicial do aquisitivo
        glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, PeriodoAquisicao.nrPeriodo, PeriodoAquisicao.dtInicioPeriodo, DtUltPerFerGoz"
        glbSQL = glbSQL & " FROM Funcionario, PeriodoAquisicao "
        glbSQL = glbSQL & " WHERE dtRescisao is null"
        glbSQL = glbSQL & " AND PeriodoAquisicao.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato = Funcionario.sqContrato"
        glbSQL = glbSQL & " AND not exists(SELECT cdMatricula, sqContrato FROM PeriodoConcessao"
        glbSQL = glbSQL & " WHERE PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
        glbSQL = glbSQL & " AND PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
        glbSQL = glbSQL & " AND PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo)"
        glbSQL = glbSQL & " ORDER BY PeriodoAquisicao.cdMatricula, PeriodoAquisicao.sqContrato, dtInicioPeriodo asc"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, sncFuncionario) Then Exit Function

        ' glbParametro holds the key of the last contract handled. Rows are sorted by acquisition
        ' start, so only the earliest unconceded acquisition period of each contract is applied.
        glbParametro = ""
        Do While sncFuncionario.EOF = False

            Call InstanciaProgressoAtualiza("", "Atualizando", "Períodos de Férias, Início Período(Reg. de Contrato)", "Matrícula=" & sncFuncionario![cdMatricula].Value & "/" & sncFuncionario![Sqcontrato].Value & " (" & sncFuncionario.AbsolutePosition + 1 & " de " & sncFuncionario.RecordCount & ")", 0)
            DoEvents6()

            If glbParametro <> sncFuncionario![cdMatricula].Value & sncFuncionario![Sqcontrato].Value Then
                ' Appending "" turns a Null into an empty string, so a missing DtUltPerFerGoz
                ' still differs from a real start date and gets written.
                If sncFuncionario![dtInicioPeriodo].Value & "" <> sncFuncionario![DtUltPerFerGoz].Value & "" Then
                    glbSQL = "UPDATE Funcionario "
                    glbSQL = glbSQL & " SET DtUltPerFerGoz =#" & Format6(sncFuncionario![dtInicioPeriodo].Value, "mm/dd/yyyy", 0, 0) & "#"
                    ' nrPeriodo is reset to 0 together with the date, so the last-vacation data
                    ' restarts from this acquisition period.
                    glbSQL = glbSQL & ", nrPeriodo = 0"
                    glbSQL = glbSQL & " WHERE cdMatricula =" & sncFuncionario![cdMatricula].Value
                    glbSQL = glbSQL & " AND sqContrato =" & sncFuncionario![Sqcontrato].Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Function
                End If

                glbParametro = sncFuncionario![cdMatricula].Value & sncFuncionario![Sqcontrato].Value
            End If
            sncFuncionario.MoveNext()
        Loop
        sncFuncionario.Close()

        'Passo 7 - Verifica todos os funcionarios com data de rescisao Null e atualiza periodo trabalhado
        glbSQL = "SELECT Funcionario.*,dtNascimento FROM Funcionario,Pessoa "
        glbSQL = glbSQL & " WHERE dtRescisao is Null"
        glbSQL = glbSQL & " AND Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " ORDER BY cdMatricula"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, sncFuncionario) Then Exit Function

        ' Empty rescission values and calculation type 9 are set once before the loop, and stay in
        ' effect for every worked-period update made in it.
        glcDtRescisao = ""
        glcDtSaldoSalario = ""
        glcRegistroResc = 0

        GlcTipoCalculo = 9

        Do While sncFuncionario.EOF = False

            Call InstanciaProgressoAtualiza("", "Atualizando", "Períodos Trabalhados ", "Matrícula=" & sncFuncionario![cdMatricula].Value & "/" & sncFuncionario![Sqcontrato].Value & " (" & sncFuncionario.AbsolutePosition + 1 & " de " & sncFuncionario.RecordCount & ")", 0)
            DoEvents6()

            ' Called once per row while sncFuncionario points at that employee's active contract.
            Call AtualizaPeriodosTrabalhados(-1, False)

            'Atualizar data do Periodo do 13 Salario do Funcionario
            Call subAtualizaDataPeriodo13S(glcDataCalculo, sncFuncionario![cdMatricula].Value, sncFuncionario![Sqcontrato].Value, sncFuncionario![dtInicioPeriodo13s].Value, sncFuncionario![dtAdmissao].Value)

            ' Removes this contract's result-filter entries for code 40 after its periods are
            ' refreshed.
            Call DeletaFiltroResultadoCod(sncFuncionario![cdMatricula].Value, sncFuncionario![Sqcontrato].Value, 40)

            Call InstanciaProgressoCria("Processando", 1, False, " ", "Atualizando", "Períodos Trabalhados ", "Matrícula=" & sncFuncionario![cdMatricula].Value & "/" & sncFuncionario![Sqcontrato].Value & " (" & sncFuncionario.AbsolutePosition + 1 & " de " & sncFuncionario.RecordCount & ")", False)

            sncFuncionario.MoveNext()
        Loop
        sncFuncionario.Close()

        'select que devolve os funcionarios que tiveram contrato alterado, porem pode conter outros
        'funcionarios que mudaram de SQ devido ao DELETE DO VINCULO
        glbSQL = "Select  MovimentoFuncao.cdMatricula, MovimentoFuncao.sqContrato from MovimentoFuncao"
        glbSQL = glbSQL & " inner Join Funcionario "
        glbSQL = glbSQL & " On Funcionario.cdMatricula = MovimentoFuncao.cdMatricula "
        glbSQL = glbSQL & " And Funcionario.sqContrato = MovimentoFuncao.sqContrato "
        glbSQL = glbSQL & "  where dtRescisao Is null "

        ' Unlike the other queries, this result is not checked; the loop reads sncAuxLocal
        ' directly.
        Call supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, sncAuxLocal)

        ' One FiltroResultadoDeleta call runs per MovimentoFuncao row, so a contract with several
        ' movement rows is cleared several times.
        Do While sncAuxLocal.EOF = False
            Call FiltroResultadoDeleta(sncAuxLocal![cdMatricula].Value, sncAuxLocal![sqContrato].Value, 0)
            sncAuxLocal.MoveNext()
        Loop
        sncAuxLocal.Close()

        'Passo 8 - Gera a programacao do 14º salario dos funcionarios que fazem aniversario no mes
        Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)

        ' The 14th salary is only programmed when the general installation enables it and the
        ' 14th-salary settings ask for automatic programming; TrataNulo with "V" supplies the
        ' value used when the flag is Null.
        If TrataNulo(snpInstalacaoGeral![In14sal].Value, "V") = True AndAlso snpInstalacao14s![InProgramacaoAutomatica].Value = "S" Then
            Call InstanciaProgressoAtualiza("", "Gerando", "Parcela 14º Salário", "Atualizando", 0)
            DoEvents6()

            glbSQL = "SELECT Funcionario.*,nrAvosTrabalhados,nrAvosAbonados,nrAvosComplemento,nrAvosPerdidos FROM Funcionario,Pessoa,Periodo14sAquisicao"
            glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " AND Periodo14sAquisicao.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND Periodo14sAquisicao.sqContrato = Funcionario.sqContrato"
            ' Picks only employees born in the reference month, whose acquisition period is for
            ' the reference year and who are marked in14Sal = -1.
            glbSQL = glbSQL & " AND month(dtNascimento) =" & Month(CDate(glbDtRef))
            glbSQL = glbSQL & " AND Periodo14sAquisicao.nrAnoPeriodo =" & Year(CDate(glbDtRef))
            glbSQL = glbSQL & " AND dtRescisao is null"
            glbSQL = glbSQL & " AND in14Sal = -1"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, sncFuncionario) Then Exit Function

            Do While sncFuncionario.EOF = False

                Call InstanciaProgressoAtualiza("", "Gerando", "Parcela 14º Salário", "Matrícula=" & sncFuncionario![cdMatricula].Value & "/" & sncFuncionario![Sqcontrato].Value & " (" & sncFuncionario.AbsolutePosition + 1 & " de " & sncFuncionario.RecordCount & ")", 0)

                Dim nrAvosTrabalhadosfuncionario As Short
                ' Net months are worked + credited + complement − lost; 8 + 1 + 0 − 2 gives 7,
                ' which is passed to GravaProgramacaoDecimo14.
                nrAvosTrabalhadosfuncionario = sncFuncionario![nrAvosTrabalhados].Value + sncFuncionario![nrAvosAbonados].Value + sncFuncionario![nrAvosComplemento].Value - sncFuncionario![nrAvosPerdidos].Value
                Call GravaProgramacaoDecimo14(sncFuncionario![cdMatricula].Value, sncFuncionario![Sqcontrato].Value, nrAvosTrabalhadosfuncionario)

                sncFuncionario.MoveNext()
            Loop
            sncFuncionario.Close()
        End If

        ' Reached only after all four passes have completed.
        ViradaMensal_Processo_14 = True

    End Function

End Class
