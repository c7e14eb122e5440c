' Prints a movement-history report with one block per selected employee. One query picks the
' employees, sometimes through a temporary work table. Then each tab ticked on the form adds a
' section of history lines for that employee: Afastamentos, Faltas, Cedência, Cargo, Salário,
' Lotação, Férias, Vínculo, Fundo Previdência, Faixa de Tempo, Contrato Suplementar, Beneficiários
' and Local Contábil. Lines go out through supImprimeLinha, and supMontaLinha places pieces of
' text at fixed columns of a 132-character buffer kept in strGuia1. Several values this code
' depends on are not declared in it: snpRelatorio holds the current employee row,
' glbRelatorioCancelado is polled between steps, and glfTabelaWorkHis names the temporary history
' table that the SubGeraHist routines fill and this code reads and drops. The report must be
' opened with supInicializaRelatorio before any line is printed and closed with
' supFinalizaRelatorio, and a work table created at the start is deleted at the end.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Public Class clrHistoricoMovimentacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Builds and prints the whole report in one pass over snpRelatorio, one block per employee.
    ''' The sections come out in a fixed order, each one guarded by its own check box or by
    ''' chkGuiaTodos. Control leaves in one of three ways. A normal finish or GoTo Sai_de_Todas
    ''' closes the report and hides the export panel. GoTo Fecha_Relatorio skips those steps and
    ''' only closes the employee snapshot and drops the work table. Exit Sub leaves at once, with
    ''' none of that cleanup.
    ''' </summary>
    Private Sub Imprime()
        ' tbLocalContabil is used only by the Local Contábil section. tbTemp is reused by every
        ' other section, so each use must close it before the next query reopens it.
        Dim tbLocalContabil As DAORecordset, tbTemp As DAORecordset
        Dim auxCounter As Short    '-- Contador de registros impressos
        ' tbCedencia is opened inside the Lotação loop, once per secondment row. tbTemp2 holds the
        ' latest Cargo for each supplementary contract while the outer tbTemp is still open.
        Dim tbCedencia As DAORecordset, tbTemp2 As DAORecordset
        Dim strSQL As String = ""
        Dim strGuia1 As String = ""
        ' nmFim holds the "code-description" text of the latest Cargo of a supplementary contract.
        ' It is cleared for every row, so a contract with no Cargo history prints an empty column.
        Dim nmFim As String = ""

        ' The hourglass stays on until the end of the Sub. DoEvents6 lets the window repaint
        ' before the long queries start.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        DoEvents6()

        ' glfFimFerias holds the comparison salary taken from the next, older row of the Salário
        ' section. glfHHFaixaTempo holds the percentage change computed from it.
        Dim glfHHFaixaTempo As Double, glfFimFerias As Double
        Dim glfGuia1 As Boolean
        Dim vlSalarioAtual As Double
        ' Holds the name of the table the employee filter reads from. It keeps the default
        ' "Funcionario" unless a work table is created, and the same comparison at the end decides
        ' whether a work table must be deleted.
        Dim inFiltroFilialLocal As Object

        inFiltroFilialLocal = "Funcionario"
        ' A separate work table is needed when the end date of the selection falls in a different
        ' month from glbDtRef, or when the Cedência or Função filters are on. The name adds the
        ' seconds since midnight, formatted to six digits, to "Work". For example, 45296.7 seconds
        ' gives "Work045297", so two runs started in different seconds get different tables.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            '-- Cria tabela de trabalho (WorkFuncionario)
            inFiltroFilialLocal = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(inFiltroFilialLocal, dadosSelecaoFuncionario, False, False, False)
        End If

        ' The SQL deliberately ends with "ORDER BY " so that the lines below can append the sort
        ' columns. {0} restricts Lotacao to the chosen organogram, and {1} receives the extra
        ' WHERE conditions that funSQLSelecao builds from the selection and the table name.
        strSQL = String.Format("SELECT 
                Pessoa.*
            	,funcionario.*
            	,lotacao.cdLotacao
            	,Pessoa.cdPessoa AS PessoaCdPessoa
            FROM Pessoa, Funcionario, Lotacao
            WHERE Pessoa.cdPessoa = Funcionario.cdPessoa
            	AND Lotacao.cdOrganograma = {0}
            	AND Lotacao.cdLocal = Funcionario.cdLocal 
            	{1}
            ORDER BY ", dadosSelecaoFuncionario.cdOrganograma, funSQLSelecao(inFiltroFilialLocal, dadosSelecaoFuncionario))

        ' With the "O" filtering option, employees are grouped by Lotacao.cdLotacao before the
        ' alphabetical or numeric key. The trailing comma is there so the key appended next
        ' follows it.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
            strSQL = strSQL & "Lotacao.cdLotacao, "
        End If
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            '-- Alfabética
            strSQL = strSQL & " Pessoa.nmPessoa "
        ElseIf dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
            '-- Numérica
            strSQL = strSQL & " Funcionario.cdMatricula "
        End If
        ' When a work table exists, the query and the table name go to
        ' subTabWorkFuncionarioSubstituicao, and the text it returns becomes the query that is
        ' run.
        If inFiltroFilialLocal <> "Funcionario" Then
            strSQL = subTabWorkFuncionarioSubstituicao(inFiltroFilialLocal, strSQL)
        End If

        ' supCreateRecordset returns False on failure and fills its last argument on success. A
        ' failure here leaves the Sub before the report is opened.
        If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                snpRelatorio) Then Exit Sub
        '-- Verifica se o snapshot está vazio (nenhum funcionário encontrado?)
        If snpRelatorio.EOF Then
            ' An empty selection only shows a message and falls through to Fecha_Relatorio. The
            ' report is never initialized in that case, so supFinalizaRelatorio is not called.
            supSMsgBox("Não foram selecionados registros.", vbExclamation)
        Else
            '-- Inicializa a impressão
            If Not supInicializaRelatorio(63, _
                    "<@" & glbNomeEmpresa & _
                    "@><@" & Format6(glfDtRef, "mm/yyyy") & _
                    "@>", Nothing) Then GoTo Fecha_Relatorio

            ' Main loop, one iteration per employee. Each iteration ends with
            ' snpRelatorio.MoveNext at the bottom, and every section inside reads the current
            ' employee's cdMatricula and Sqcontrato from snpRelatorio.
            Do Until snpRelatorio.EOF
                ' These copies are used later by the Local Contábil query, which takes the
                ' employee key from glbCdMatricula and glbSqContrato instead of snpRelatorio.
                glbCdMatricula = snpRelatorio("cdMatricula").Value
                glbSqContrato = snpRelatorio("Sqcontrato").Value
                '-- Interromper o processamento de impressão?
                If glbRelatorioCancelado Then GoTo Fecha_Relatorio

                ' The "Ficha nr." line is built here but printed only after the existence checks,
                ' at the first supImprimeLinha of the employee block.
                strGuia1 = "Ficha nr.: " & snpRelatorio("NrFichaRegistro").Value
                ' DoEvents6 runs pending window events, which gives any handler that sets
                ' glbRelatorioCancelado a chance to do so before the next check.
                DoEvents6()
                If glbRelatorioCancelado Then GoTo Sai_de_Todas

                ' glfGuia1 starts False for each employee. The chain of checks below stops at the
                ' first table that has a row for this employee dated on or after
                ' dadosSelecaoFuncionario.dtDe. Each later check sits inside "If Not glfGuia1", so
                ' at most one query returns rows, and the ones after it are not run.
                glfGuia1 = False
                If chkGuiaTodos.Checked Or chkGuiaAfastamento.Checked Then
                    '-- Checar se existe registros de afastamento;
                    strSQL = String.Format("SELECT dtInicioAfastamento
                    FROM HistoricoAfastamento
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND NOT EXISTS (
                    		SELECT *
                    		FROM HistoricoCedencia
                    		WHERE HistoricoAfastamento.DtInicioAfastamento = HistoricoCedencia.dtInicio
                    			AND HistoricoAfastamento.SqContrato = HistoricoCedencia.sqContrato
                    			AND HistoricoAfastamento.CdMatricula = HistoricoCedencia.cdMatricula)
                    	AND HistoricoAfastamento.dtInicioAfastamento >= '{2}'",
                        snpRelatorio("cdMatricula").Value,
                        snpRelatorio("Sqcontrato").Value,
                        Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"))

                    ' Existence-check pattern used throughout the chain: open a snapshot, set the
                    ' flag if it is not at EOF, and close it in Finally so the recordset is
                    ' released even if reading fails. If the query itself fails, the flag simply
                    ' stays False and the chain continues.
                    If supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                            glbPlataforma, tbTemp) Then
                        With tbTemp
                            Try
                                If Not .EOF Then
                                    glfGuia1 = True
                                End If
                            Finally
                                .Close()
                            End Try
                        End With
                    End If
                End If

                If glbRelatorioCancelado Then GoTo Sai_de_Todas

                ' This branch is reached only when no afastamento was found. Faltas and Cedência
                ' are checked here too, and they are gated by the same chkGuiaAfastamento box
                ' because their sections are printed under the Afastamento tab.
                If Not glfGuia1 Then
                    '-- Afastamento
                    If chkGuiaTodos.Checked Or chkGuiaAfastamento.Checked Then
                        '-- Checar se existe registros de faltas;
                        strSQL = String.Format("SELECT dtInicio
                    FROM MovimentoFrequencia
                    WHERE MovimentoFrequencia.cdMatricula = {0}
                    	AND MovimentoFrequencia.sqContrato = {1}
                    	AND MovimentoFrequencia.dtInicio >= '{2}'",
                            snpRelatorio("cdMatricula").Value,
                            snpRelatorio("Sqcontrato").Value,
                            Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"))

                        If supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                glbPlataforma, tbTemp) Then
                            With tbTemp
                                Try
                                    If Not .EOF Then
                                        glfGuia1 = True
                                    End If
                                Finally
                                    .Close()
                                End Try
                            End With
                        End If
                    End If

                    If glbRelatorioCancelado Then GoTo Sai_de_Todas

                    If chkGuiaTodos.Checked Or chkGuiaAfastamento.Checked Then
                        '-- Checar se existe registros de cedência;
                        strSQL = String.Format("SELECT *
                    FROM HistoricoCedencia
                    WHERE CdMatricula = {0}
                    	AND SqContrato = {1}
                    	AND HistoricoCedencia.dtInicio >= '{2}'",
                            snpRelatorio("cdMatricula").Value,
                            snpRelatorio("Sqcontrato").Value,
                            Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"))

                        If supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                glbPlataforma, tbTemp) Then
                            With tbTemp
                                Try
                                    If Not .EOF Then
                                        glfGuia1 = True
                                    End If
                                Finally
                                    .Close()
                                End Try
                            End With
                        End If
                    End If

                    If glbRelatorioCancelado Then GoTo Sai_de_Todas
                End If

                ' The Cargo check covers HistoricoCargo (tagged "1") and MovimentoFuncao (tagged
                ' "2") in one UNION. Only whether a row exists matters here, so the extra selected
                ' columns are not read.
                If Not glfGuia1 Then
                    '-- Cargo
                    If chkGuiaTodos.Checked Or chkGuiaCargos.Checked Then
                        ' The placeholders are numbered {0} to {5}, so each half of the UNION gets
                        ' its own copy of matricula, contract and date, and the argument list must
                        ' repeat them in that order.
                        strSQL = String.Format("SELECT 
                    	DtHistorico AS DtInicio
                    	,DtValidade AS DtFim
                    	,cdCargo
                    	,0 AS Faixa
                    	,cdMotivo
                    	,""1"" AS Tipo
                    	,cdFuncaoCargo
                    	,nrNivelCargo
                    FROM HistoricoCargo
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND HistoricoCargo.dtHistorico >= '{2}'
                    UNION
                    SELECT DtInicio
                    	,DtFim
                    	,cdFuncao AS cdCargo
                    	,nrSequenciaFaixa AS Faixa
                    	,cdMotivo
                    	,""2"" AS Tipo
                    	,cdFuncaoCargo
                    	,0 AS nrNivelCargo
                    FROM MovimentoFuncao
                    WHERE cdMatricula = {3}
                    	AND sqContrato = {4}
                    	AND dtInicio >= '{5}'",
                            snpRelatorio("cdMatricula").Value,
                            snpRelatorio("Sqcontrato").Value,
                            Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"),
                            snpRelatorio("cdMatricula").Value,
                            snpRelatorio("Sqcontrato").Value,
                            Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"))

                        If supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                glbPlataforma, tbTemp) Then
                            With tbTemp
                                Try
                                    If Not .EOF Then
                                        glfGuia1 = True
                                    End If
                                Finally
                                    .Close()
                                End Try
                            End With
                        End If
                    End If

                    If glbRelatorioCancelado Then GoTo Sai_de_Todas

                    If Not glfGuia1 Then
                        '-- Salário
                        If chkGuiaTodos.Checked Or chkGuiaSalario.Checked Then
                            ' Rows with inSimulado = 0 are the only salary rows that count, so
                            ' simulated entries alone do not set the flag.
                            strSQL = String.Format("SELECT dtHistorico
                    FROM HistoricoSalarial
                    WHERE HistoricoSalarial.cdMatricula = {0}
                    	AND HistoricoSalarial.sqContrato = {1}
                    	AND HistoricoSalarial.dtHistorico >= '{2}'
                    	AND HistoricoSalarial.inSimulado = 0",
                                snpRelatorio("cdMatricula").Value,
                                snpRelatorio("Sqcontrato").Value,
                                Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"))

                            If supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                    glbPlataforma, tbTemp) Then
                                With tbTemp
                                    Try
                                        If Not .EOF Then
                                            glfGuia1 = True
                                        End If
                                    Finally
                                        .Close()
                                    End Try
                                End With
                            End If
                        End If

                        If glbRelatorioCancelado Then GoTo Sai_de_Todas

                        If Not glfGuia1 Then
                            '-- Férias
                            If chkGuiaTodos.Value Or chkGuiaFerias.Value Then
                                ' The Férias check joins each PeriodoConcessao to its
                                ' PeriodoAquisicao by period start and period number, and filters
                                ' on the start of the acquisition period. Unlike the other checks
                                ' it uses the Value property of the boxes.
                                strSQL = String.Format("SELECT 
                    	PeriodoConcessao.DtInicioPeriodo
                    	,PeriodoAquisicao.DtFimPeriodo
                    	,PeriodoConcessao.NrDiasFeriasConcedidas
                    	,PeriodoConcessao.NrDiasAbonoConcedidas
                    	,PeriodoConcessao.dtInicioConcessao
                    	,PeriodoConcessao.dtFimConcessao
                    	,PeriodoAquisicao.nrDiasFeriasCalculadas
                    FROM PeriodoConcessao, PeriodoAquisicao
                    WHERE PeriodoConcessao.cdMatricula = {0}
                    	AND PeriodoConcessao.sqContrato = {1}
                    	AND PeriodoConcessao.DtInicioPeriodo = PeriodoAquisicao.DtInicioPeriodo
                    	AND PeriodoConcessao.NrPeriodo = PeriodoAquisicao.NrPeriodo
                    	AND PeriodoAquisicao.CdMatricula = {2}
                    	AND PeriodoAquisicao.SqContrato = {3}
                    	AND PeriodoAquisicao.dtInicioPeriodo >= '{4}'",
                                    snpRelatorio("cdMatricula").Value,
                                    snpRelatorio("Sqcontrato").Value,
                                    snpRelatorio("cdMatricula").Value,
                                    snpRelatorio("Sqcontrato").Value,
                                    Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"))
                                If supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                        glbPlataforma, tbTemp) Then
                                    With tbTemp
                                        Try
                                            If Not .EOF Then
                                                glfGuia1 = True
                                            End If
                                        Finally
                                            .Close()
                                        End Try
                                    End With
                                End If
                            End If

                            If glbRelatorioCancelado Then GoTo Sai_de_Todas

                            If Not glfGuia1 Then
                                '-- Lotação
                                If chkGuiaTodos.Checked Or chkGuiaLotacao.Checked Then
                                    ' The Lotação check joins transfers (tipo 1) with secondments
                                    ' (tipo 2). The secondment half fills the transfer-only
                                    ' columns with empty strings and zeros so the two column lists
                                    ' line up for the UNION.
                                    strSQL = String.Format("SELECT 
                    	dtTransferencia
                    	,'01/01/1900' AS DtFim
                    	,cdLocalTransf
                    	,TpTransferencia
                    	,CdEmpresaTransf
                    	,CdFilialTransf
                    	,CdMatriculaTransf
                    	,SqContratoTransf
                    	,inTransferencia
                    	,1 AS tipo
                    FROM HistoricoLotacao
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND HistoricoLotacao.dtTransferencia >= '{2}'
                    UNION
                    SELECT 
                    	dtInicio AS dtTransferencia
                    	,dtFim
                    	,cdLocalCedencia AS cdLocalTrans
                    	,""""
                    	,0
                    	,0
                    	,0
                    	,0
                    	,""""
                    	,2 AS tipo
                    FROM HistoricoCedencia
                    WHERE cdMatricula = {3}
                    	AND sqContrato = {4}
                    	AND HistoricoCedencia.dtInicio >= '{5}'",
                                        snpRelatorio("cdMatricula").Value,
                                        snpRelatorio("Sqcontrato").Value,
                                        Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"),
                                        snpRelatorio("cdMatricula").Value,
                                        snpRelatorio("Sqcontrato").Value,
                                        Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"))

                                    If supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                            glbPlataforma, tbTemp) Then
                                        With tbTemp
                                            Try
                                                If Not .EOF Then
                                                    glfGuia1 = True
                                                End If
                                            Finally
                                                .Close()
                                            End Try
                                        End With
                                    End If
                                End If

                                If glbRelatorioCancelado Then GoTo Sai_de_Todas

                                If Not glfGuia1 Then
                                    '-- Vínculo
                                    If chkGuiaTodos.Checked Or chkGuiaVinculo.Checked Then
                                        ' The Vínculo check only needs a HistoricoVinculo row
                                        ' starting on or after dtDe.
                                        strSQL = String.Format("SELECT dtInicio
                    FROM HistoricoVinculo
                    WHERE HistoricoVinculo.cdMatricula = {0}
                    	AND HistoricoVinculo.sqContrato = {1}
                    	AND HistoricoVinculo.dtInicio >= '{2}'",
                                            snpRelatorio("cdMatricula").Value,
                                            snpRelatorio("Sqcontrato").Value,
                                            Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"))

                                        If supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                                glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                                glbPlataforma, tbTemp) Then
                                            With tbTemp
                                                Try
                                                    If Not .EOF Then
                                                        glfGuia1 = True
                                                    End If
                                                Finally
                                                    .Close()
                                                End Try
                                            End With
                                        End If
                                    End If

                                    If glbRelatorioCancelado Then GoTo Sai_de_Todas

                                    If Not glfGuia1 Then
                                        '-- Faixa de Tempo
                                        If chkGuiaTodos.Checked Or chkGuiaFaixaTempo.Checked Then
                                            ' Faixa de Tempo counts when a concession starts on or
                                            ' after dtDe.
                                            strSQL = String.Format("SELECT dtInicioConcessao
                    FROM HistoricoFaixaTempoConcessao
                    WHERE HistoricoFaixaTempoConcessao.cdMatricula = {0}
                    	AND HistoricoFaixaTempoConcessao.sqContrato = {1}
                    	AND HistoricoFaixaTempoConcessao.dtInicioConcessao >= '{2}'",
                                                snpRelatorio("cdMatricula").Value,
                                                snpRelatorio("Sqcontrato").Value,
                                                Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy"))

                                            If supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                                    glbPlataforma, tbTemp) Then
                                                With tbTemp
                                                    Try
                                                        If Not .EOF Then
                                                            glfGuia1 = True
                                                        End If
                                                    Finally
                                                        .Close()
                                                    End Try
                                                End With
                                            End If
                                        End If

                                        If glbRelatorioCancelado Then GoTo Sai_de_Todas

                                        ' The supplementary-contract check has no date filter. It
                                        ' looks for other Funcionario rows whose CdMatriculaSupl
                                        ' and SqContratoSupl point at the current employee.
                                        If glfGuia1 = False AndAlso
                                            (chkGuiaTodos.Checked Or chkContratoSuplementar.Checked) Then
                                            '-- Contrato Suplementar
                                            strSQL = String.Format("SELECT 
                        cdMatricula
                    	,sqContrato
                    FROM Funcionario
                    WHERE CdMatriculaSupl = {0}
                    	AND SqContratoSupl = {1}",
                                                snpRelatorio("cdMatricula").Value,
                                                snpRelatorio("Sqcontrato").Value)

                                            If supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                                    glbPlataforma, tbTemp) Then
                                                With tbTemp
                                                    Try
                                                        If Not .EOF Then
                                                            glfGuia1 = True
                                                        End If
                                                    Finally
                                                        .Close()
                                                    End Try
                                                End With
                                            End If
                                        End If

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Counts the employees that reach the printing stage. The total is printed in the
                ' closing line, and as a Short it holds up to 32767.
                auxCounter = auxCounter + 1

                If glbRelatorioCancelado Then GoTo Sai_de_Todas
                ' The first lines of every block, in order: the "Ficha nr." line built earlier,
                ' then the name, then matricula and contract.
                supImprimeLinha(strGuia1, "")

                strGuia1 = "Nome: " & snpRelatorio("NmPessoa").Value
                supImprimeLinha(strGuia1, "")

                ' The "@@@@@@-@" mask puts a dash before the last character of the matricula. For
                ' example, 1234567 prints as "123456-7". Shorter values are padded with spaces on
                ' the left.
                strGuia1 = "Matr/Contr: " & _
                    Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & _
                    snpRelatorio("Sqcontrato").Value
                supImprimeLinha(strGuia1, "")

                supImprimeLinha(strGuia1, "")

                If chkGuiaTodos.Value Then
                    If glbRelatorioCancelado Then GoTo Sai_de_Todas
                    '-- Mostra dados da Pessoa
                    MostraDadosPessoa()

                    If glbRelatorioCancelado Then GoTo Sai_de_Todas

                    '-- Mostra dados complementares do Funcionário
                    MostraDadosFuncionario()

                    If glbRelatorioCancelado Then GoTo Sai_de_Todas

                    '-- Imprime linha em branco
                    supImprimeLinha(strGuia1, "")
                End If

                ' The Afastamento tab prints three lists in a row, Afastamentos, Faltas and
                ' Cedência, each newest first. Unlike the existence checks above, these queries
                ' list the full history with no dtDe filter.
                If chkGuiaTodos.Value Or chkGuiaAfastamento.Value Then
                    '-- Histórico de Afastamentos de Funcionários
                    strSQL = String.Format("SELECT *
                    FROM HistoricoAfastamento
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND NOT EXISTS (
                    		SELECT *
                    		FROM HistoricoCedencia
                    		WHERE HistoricoAfastamento.DtInicioAfastamento = HistoricoCedencia.dtInicio
                    			AND HistoricoAfastamento.SqContrato = HistoricoCedencia.sqContrato
                    			AND HistoricoAfastamento.CdMatricula = HistoricoCedencia.cdMatricula
                    		)
                    ORDER BY DtInicioAfastamento DESC", snpRelatorio("cdMatricula").Value,
                        snpRelatorio("Sqcontrato").Value)

                    ' If a section query fails, the code jumps to Fecha_Relatorio and the report
                    ' is not finalized. The same rule applies to the other section queries that
                    ' use GoTo Fecha_Relatorio.
                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                            tbTemp) Then GoTo Fecha_Relatorio
                    With tbTemp
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas
                            If Not .EOF Then
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                ' The blank line, title and column header print only when there is
                                ' at least one row. An empty section therefore leaves no trace in
                                ' the employee block.
                                supImprimeLinha("", "")
                                strGuia1 = "Afastamentos"
                                supImprimeLinha(strGuia1, "")
                                strGuia1 = _
                                    "Data Início Data Fim     Nr. Dias Motivo"
                                supImprimeLinha(strGuia1, "")
                                Do
                                    ' This branch closes tbTemp before jumping. The Finally block
                                    ' closes it again when the GoTo leaves the Try.
                                    If glbRelatorioCancelado Then
                                        .Close()
                                        GoTo Sai_de_Todas
                                    End If
                                    ' The columns line up under the header only through fixed
                                    ' spacing: each date is followed by 2 or 3 spaces, and the day
                                    ' count is padded to three digits. Changing the header means
                                    ' changing these spaces too.
                                    strGuia1 = .Fields("dtInicioAfastamento").Value & Space(2)
                                    strGuia1 = strGuia1 & .Fields("dtFimAfastamento").Value & _
                                        Space(3)
                                    ' glbItemSelect is used here as a scratch holder for the end
                                    ' date. An open afastamento, whose end is not a date, is
                                    ' measured up to the day before glbDtRef plus one month. For a
                                    ' glbDtRef on the first of April, that is 30 April.
                                    glbItemSelect = CStr(.Fields("dtFimAfastamento").Value)
                                    If Not IsDate6(.Fields("dtFimAfastamento").Value) Then
                                        '-- Último dia do mês referencia
                                        glbItemSelect = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                                    End If
                                    ' The count includes both the first and the last day. For
                                    ' example, from the 1st to the 5th of a month is a difference
                                    ' of 4, plus 1, so "005" is printed.
                                    strGuia1 = strGuia1 & _
                                        Format6(DateDiff6("d", .Fields("dtInicioAfastamento").Value, _
                                            glbItemSelect) + 1, "000") & Space(6)
                                    ' The motivo code is turned into its description by
                                    ' LeMotivoAfastamento, and the text follows the padded day
                                    ' count.
                                    strGuia1 = strGuia1 & LeMotivoAfastamento(
                                            .Fields("cdMotivoAfastamento").Value
                                        )
                                    supImprimeLinha(strGuia1, "")
                                    .MoveNext()
                                Loop Until .EOF
                            End If
                        Finally
                            .Close()
                        End Try
                    End With

                    '-- Histórico de Faltas
                    strSQL = String.Format("SELECT * 
                    FROM MovimentoFrequencia 
                    WHERE CdMatricula = {0} 
                        AND SqContrato = {1} 
                    ORDER BY DtInicio DESC", snpRelatorio("cdMatricula").Value,
                        Val(snpRelatorio("Sqcontrato").Value))

                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                            tbTemp) Then GoTo Fecha_Relatorio
                    ' glbItemSelect is cleared so that nothing left over from the Afastamentos
                    ' list is carried into this section.
                    glbItemSelect = ""
                    With tbTemp
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas
                            If Not .EOF Then
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                supImprimeLinha("", "")
                                strGuia1 = "Faltas"
                                supImprimeLinha(strGuia1, "")
                                strGuia1 = _
                                    "Data Início Data Retorno Nr. Dias Motivo"
                                supImprimeLinha(strGuia1, "")
                                Do
                                    If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                    If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                    strGuia1 = .Fields("dtInicio").Value & Space(2)
                                    strGuia1 = strGuia1 & .Fields("dtFim").Value & Space(3)
                                    strGuia1 = strGuia1 & Format6(DateDiff6("d", .Fields("dtInicio").Value, _
                                            .Fields("dtFim").Value) + 1, "000") & Space(6)
                                    ' The absence description is looked up through BuscaDescricao
                                    ' with the table name "Ausencia", the row's CdAusencia value,
                                    ' and the key and description column names. The last argument
                                    ' is passed as an empty string.
                                    strGuia1 = strGuia1 & BuscaDescricao("Ausencia", .Fields("CdAusencia").Value, "cdAusencia", "dsAusencia", "")
                                    supImprimeLinha(strGuia1, "")
                                    .MoveNext()
                                Loop Until .EOF
                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                    '-- Histórico de Cedência
                    strSQL = String.Format("SELECT * 
                    FROM HistoricoCedencia 
                    WHERE CdMatricula = {0} 
                        AND SqContrato = {1} 
                    ORDER BY DtInicio DESC", snpRelatorio("cdMatricula").Value,
                        Val(snpRelatorio("Sqcontrato").Value))

                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                            tbTemp) Then GoTo Fecha_Relatorio
                    glbItemSelect = ""
                    With tbTemp
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas
                            If Not .EOF Then
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                supImprimeLinha("", "")
                                strGuia1 = "Cedência"
                                supImprimeLinha(strGuia1, "")
                                strGuia1 = _
                                    "Data Início Data Retorno Nr. Dias Motivo"
                                supImprimeLinha(strGuia1, "")
                                Do
                                    If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                    If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                    strGuia1 = .Fields("dtInicio").Value & Space(2)
                                    strGuia1 = strGuia1 & .Fields("dtFim").Value & Space(3)
                                    strGuia1 = strGuia1 & Format6(DateDiff6("d", .Fields("dtInicio").Value, _
                                            .Fields("dtFim").Value) + 1, "000") & Space(6)
                                    ' The motivo of a cedência comes from its cdAfastamento column
                                    ' and goes through the same LeMotivoAfastamento lookup used
                                    ' for Afastamentos.
                                    strGuia1 = strGuia1 & LeMotivoAfastamento(.Fields("cdAfastamento").Value)
                                    supImprimeLinha(strGuia1, "")
                                    .MoveNext()
                                Loop Until .EOF

                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                End If

                ' Resets the 132-character line buffer that supMontaLinha fills by column. The
                ' column plan matches this width: for example, the Cargo block's last field starts
                ' at 98 and is 21 wide.
                strGuia1 = Space(132)

                ' Cargo history is not read directly. SubGeraHistCargoSintetico fills a temporary
                ' table named in glfTabelaWorkHis, this code reads that table, and the table name
                ' is rebuilt from Timer6 on each use.
                If chkGuiaTodos.Checked Or chkGuiaCargos.Checked Then
                    '--Histórico de Cargo Sintético Complementar
                    glfTabelaWorkHis = "WorkHisCG" & Format6(Timer6(), "000000" + 100)

                    ' The DROP runs before the table is filled, so a table of the same name left
                    ' from an earlier run does not get in the way. Its result is ignored, so a
                    ' DROP of a table that does not exist does not stop the report.
                    strSQL = String.Format("DROP TABLE {0}", glfTabelaWorkHis)
                    supCreateRecordset(strSQL, 128, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT_SOMENTELEITURA, _
                            glbPlataforma)

                    ' If the generator returns False, the Sub exits at once, before the report is
                    ' finalized and before the work tables are dropped.
                    If Not (SubGeraHistCargoSintetico(snpRelatorio("cdMatricula").Value,
                                                snpRelatorio("Sqcontrato").Value,
                                                    glfTabelaWorkHis)) Then Exit Sub

                    strSQL = String.Format("SELECT * 
                    FROM {0} 
                    ORDER BY dtEntrada DESC, dtSaida DESC", glfTabelaWorkHis)

                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                            tbTemp) Then GoTo Fecha_Relatorio

                    With tbTemp
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas

                            If Not .EOF Then
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                supImprimeLinha("", "")
                                supImprimeLinha("Cargo", "")

                                ' The Cargo header puts each title at the same start column and
                                ' width as the data fields below it. For example, "Cargo
                                ' Descricao" is 32 wide at column 8, which ends at 39, and the
                                ' Função column starts at 41.
                                supMontaLinha(strGuia1, "Obs.", 4, "E", 1)
                                supMontaLinha(strGuia1, "Cargo Descricao", 32, "E", 8)
                                supMontaLinha(strGuia1, "Função Descrição", 33, "E", 41)
                                supMontaLinha(strGuia1, "Dt.Início", 9, "E", 75)
                                supMontaLinha(strGuia1, "Dt.Fim", 6, "E", 86)
                                supMontaLinha(strGuia1, "Cód.Motivo/Descriç.", 19, "E", 98)
                                supImprimeLinha(strGuia1, "")
                                Do
                                    If glbRelatorioCancelado Then
                                        GoTo Sai_de_Todas
                                    End If
                                    ' Tipo "1" rows are labelled "Cargo" and use the standard
                                    ' Cargo, Função and Motivo lookups. Tipo "3" rows are also
                                    ' labelled "Cargo", but their descriptions come from the
                                    ' ManualInformado lookups, keyed by matricula, contract and
                                    ' dtInicio. Any other Tipo is labelled "Função".
                                    If .Fields("Tipo").Value = "1" Then
                                        supMontaLinha(strGuia1, "Cargo ", 6, "E", 1)
                                        ' The cargo code is padded to four digits, and the
                                        ' description is cut to 27 characters so the text fits the
                                        ' 32-character column: 4 + 1 + 27 = 32.
                                        supMontaLinha(strGuia1, Format6(.Fields("cdCargo").Value, "0000") & _
                                            "-" & Mid(ProcuraCargo(.Fields("cdCargo").Value), 1, 27), 32, "E", 8)
                                        ' When cdFuncaoCargo is blank, a single space is written
                                        ' instead of "code-description", so the Função column
                                        ' stays empty.
                                        supMontaLinha(strGuia1, If(Trim(.Fields("cdFuncaoCargo").Value) <> "", Trim(.Fields("cdFuncaoCargo").Value) & "-" & _
                                            Mid(modGPLIB.BuscaFuncaoCargo(.Fields("cdCargo").Value, .Fields("cdFuncaoCargo").Value), 1, 25), " "), 33, "E", 41)
                                        supMontaLinha(strGuia1, .Fields("dtEntrada").Value, 10, "E", 75)
                                        supMontaLinha(strGuia1, .Fields("dtSaida").Value, 10, "E", 86)
                                        ' The motivo code is padded to three digits and the
                                        ' description is cut to 17 characters, which makes 3 + 1 +
                                        ' 17 = 21, exactly the field width.
                                        supMontaLinha(strGuia1, Format6(.Fields("CdMotivo").Value, "000") & _
                                            "-" & Mid(modGPLIB.ProcuraMotivo(.Fields("CdMotivo").Value, False), 1, 17), 21, "E", 98)
                                    ElseIf .Fields("Tipo").Value = "3" Then
                                        supMontaLinha(strGuia1, "Cargo ", 6, "E", 1)
                                        supMontaLinha(strGuia1, Format6(.Fields("cdCargo").Value, "0000") & _
                                            "-" & Mid(ProcuraCargoManualInformado(.Fields("cdMatricula").Value, .Fields("Sqcontrato").Value, _
                                            .Fields("cdCargo").Value, .Fields("dtInicio").Value), 1, 27), 32, "E", 8)
                                        supMontaLinha(strGuia1, If(Trim(.Fields("cdFuncaoCargo").Value) <> "", Trim(.Fields("cdFuncaoCargo").Value) & "-" & _
                                            Mid(BuscaFuncaoCargoManualInformado(.Fields("cdMatricula").Value, .Fields("Sqcontrato").Value, _
                                                .Fields("cdCargo").Value, .Fields("cdFuncaoCargo").Value, .Fields("dtInicio").Value), 1, 25), " "), 33, "E", 41)
                                        supMontaLinha(strGuia1, .Fields("dtEntrada").Value, 10, "E", 75)
                                        supMontaLinha(strGuia1, .Fields("dtSaida").Value, 10, "E", 86)
                                        supMontaLinha(strGuia1, Format6(.Fields("CdMotivo").Value, "000") & _
                                            "-" & Mid(ProcuraMotivoManualInformado(.Fields("cdMatricula").Value, .Fields("Sqcontrato").Value, _
                                                 .Fields("CdMotivo").Value, .Fields("dtInicio").Value), 1, 17), 21, "E", 98)
                                    Else
                                        supMontaLinha(strGuia1, "Função", 6, "E", 1)
                                        supMontaLinha(strGuia1, Format6(.Fields("cdCargo").Value, "0000") & _
                                            "-" & Mid(ProcuraCargo(.Fields("cdCargo").Value), 1, 27), 32, "E", 8)
                                        supMontaLinha(strGuia1, If(Trim(.Fields("cdFuncaoCargo").Value) <> "", Trim(.Fields("cdFuncaoCargo").Value) & "-" & _
                                            Mid(modGPLIB.BuscaFuncaoCargo(.Fields("cdCargo").Value, .Fields("cdFuncaoCargo").Value), 1, 25), " "), 33, "E", 41)
                                        supMontaLinha(strGuia1, .Fields("dtEntrada").Value, 10, "E", 75)
                                        supMontaLinha(strGuia1, .Fields("dtSaida").Value, 10, "E", 86)
                                        supMontaLinha(strGuia1, Format6(.Fields("CdMotivo").Value, "000") & _
                                            "-" & Mid(modGPLIB.ProcuraMotivo(.Fields("CdMotivo").Value, False), 1, 17), 21, "E", 98)
                                    End If

                                    supImprimeLinha(strGuia1, "")
                                    .MoveNext()
                                Loop Until .EOF
                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                End If

                '-- Histórico Salarial
                If chkGuiaTodos.Checked Or chkGuiaSalario.Checked Then
                    ' The Salário section works like Cargo: SubGeraHistSalSintetico fills a
                    ' temporary table, which is read newest first and dropped when the section
                    ' ends. Rows with the same dtEntrada are ordered by vlSalario and then by
                    ' DtGravacao.
                    glfTabelaWorkHis = "WorkHis2" & Format6(Timer6(), "000000" + 200)

                    If Not (SubGeraHistSalSintetico(snpRelatorio("cdMatricula").Value,
                                                snpRelatorio("Sqcontrato").Value,
                                                glfTabelaWorkHis)) Then Exit Sub

                    strSQL = String.Format("SELECT * 
                    FROM {0} 
                    ORDER BY dtEntrada DESC, vlSalario DESC, DtGravacao DESC", glfTabelaWorkHis)

                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                            tbTemp) Then GoTo Fecha_Relatorio

                    Try
                        If glbRelatorioCancelado Then GoTo Sai_de_Todas

                        If Not tbTemp.EOF Then
                            ' If the newest row carries a faixa (band) value, the table is
                            ' reopened ordered by vlSalarioFaixa instead of vlSalario, so banded
                            ' salaries are ranked by the column they actually use.
                            If tbTemp.Fields("VlSalarioFaixa").Value > 0 Then
                                strSQL = String.Format("SELECT * 
                                FROM {0} 
                                ORDER BY dtEntrada DESC, vlSalarioFaixa DESC, DtGravacao DESC", glfTabelaWorkHis)

                                If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                        glbPlataforma, tbTemp) Then Exit Sub
                            End If
                        End If

                        If glbRelatorioCancelado Then GoTo Sai_de_Todas

                        If Not tbTemp.EOF Then
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas
                            supImprimeLinha("", "")
                            supImprimeLinha("Salário", "")
                            strGuia1 = "Data Alt.  Cód.Motivo/Descrição     Inicio    Término          Valor Variação Faixa                                                 "
                            supImprimeLinha(strGuia1, "")
                            ' For each row, the loop compares the salary with the next, older row
                            ' to print the percentage change. Peeking with MoveNext and then
                            ' MovePrevious needs a recordset that can move backwards.
                            glfFimFerias = 0
                            Do Until tbTemp.EOF
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas

                                glfFimFerias = 0
                                ' glfFimFerias gets the older row's effective salary. That is
                                ' vlSalario, or VlSalarioFaixa when vlSalario is 0, multiplied by
                                ' its indicator rate when the matching indicator code is greater
                                ' than 0. On the oldest row the peek hits EOF and the value stays
                                ' 0.
                                If Not tbTemp.EOF Then
                                    tbTemp.MoveNext()
                                    If Not tbTemp.EOF Then
                                        If tbTemp.Fields("vlSalario").Value > 0 Then
                                            If tbTemp.Fields("cdIndicadorSalarioFixo").Value > 0 Then
                                                glfFimFerias = tbTemp.Fields("vlSalario").Value * tbTemp.Fields("vlCotacaoIndicadorFixo").Value
                                            Else
                                                glfFimFerias = tbTemp.Fields("vlSalario").Value
                                            End If
                                        Else
                                            If tbTemp.Fields("cdIndicadorSalarioFaixa").Value > 0 Then
                                                glfFimFerias = tbTemp.Fields("VlSalarioFaixa").Value * tbTemp.Fields("vlCotacaoIndicadorFaixa").Value
                                            Else
                                                glfFimFerias = tbTemp.Fields("VlSalarioFaixa").Value
                                            End If
                                        End If
                                    End If
                                    ' Returns to the current row, so the fields read below belong
                                    ' to the row being printed.
                                    tbTemp.MovePrevious()
                                End If
                                glfHHFaixaTempo = 0
                                ' An indicator code of 0 means no conversion, so the rate defaults
                                ' to 1 and the stored value is used unchanged.
                                If tbTemp.Fields("cdIndicadorSalarioFixo").Value > 0 Then
                                    glfCotacaoFixo = tbTemp.Fields("vlCotacaoIndicadorFixo").Value
                                Else
                                    glfCotacaoFixo = 1
                                End If

                                If tbTemp.Fields("cdIndicadorSalarioFaixa").Value > 0 Then
                                    glfCotacaoFaixa = tbTemp.Fields("vlCotacaoIndicadorFaixa").Value
                                Else
                                    glfCotacaoFaixa = 1
                                End If

                                ' The change is (current − previous) × 100 / previous. For
                                ' example, 1100 against 1000 gives 10, printed "10.0000". When
                                ' there is no previous value (0), the change stays 0 and no
                                ' division happens.
                                If tbTemp.Fields("vlSalario").Value > 0 Then
                                    If glfFimFerias > 0 Then
                                        glfHHFaixaTempo = _
                                            ((tbTemp.Fields("vlSalario").Value * glfCotacaoFixo) - _
                                                glfFimFerias) * _
                                            100 / glfFimFerias
                                    End If
                                Else
                                    If glfFimFerias > 0 Then
                                        glfHHFaixaTempo = ((tbTemp.Fields("VlSalarioFaixa").Value * glfCotacaoFaixa) - glfFimFerias) * _
                                            100 / glfFimFerias
                                    End If
                                End If
                                ' The Salário line is built with Mid statements at fixed columns
                                ' instead of supMontaLinha. Mid overwrites only the given number
                                ' of characters, so longer text is cut at the field end.
                                strGuia1 = Space(132)
                                Mid(strGuia1, 1, 10) = tbTemp.Fields("DtHistorico").Value
                                If tbTemp.Fields("CdMotivo").Value > 0 Then
                                    ' The motivo code is right-aligned in three columns starting
                                    ' at 12. For example, 7 becomes "  7". The "-description" text
                                    ' that follows is cut to 18 characters by the Mid length.
                                    Mid(strGuia1, 12, 3) = Space(3 - Len6(tbTemp.Fields("CdMotivo").Value)) & tbTemp.Fields("CdMotivo").Value
                                    Mid(strGuia1, 15, 18) = "-" & modGPLIB.ProcuraMotivo(tbTemp.Fields("CdMotivo").Value, False)
                                End If

                                ' Dates that are not valid dates leave their columns blank.
                                If IsDate6(tbTemp.Fields("dtEntrada").Value) Then
                                    Mid(strGuia1, 34, 10) = tbTemp.Fields("dtEntrada").Value
                                End If
                                If IsDate6(tbTemp.Fields("dtSaida").Value) Then
                                    Mid(strGuia1, 45, 10) = tbTemp.Fields("dtSaida").Value
                                End If
                                ' A row with a salary structure and a zero vlSalario is treated as
                                ' "Tabelado": the amount comes from the band value times its rate,
                                ' and the band text from MontaFaixa is written at column 79, up to
                                ' 54 characters.
                                If (tbTemp.Fields("cdEstruturaSalarial").Value > 0) And _
                                            (tbTemp.Fields("vlSalario").Value = 0) Then   '-- Tabelado
                                    If tbTemp.Fields("cdIndicadorSalarioFaixa").Value > 0 Then
                                        vlSalarioAtual = tbTemp.Fields("VlSalarioFaixa").Value * tbTemp.Fields("vlCotacaoIndicadorFaixa").Value
                                    Else
                                        vlSalarioAtual = tbTemp.Fields("VlSalarioFaixa").Value
                                    End If
                                    ' The amount is right-aligned in 13 columns. For example,
                                    ' 1234.5 formats to "1,234.50" (8 characters), so 5 spaces go
                                    ' in front of it.
                                    Mid(strGuia1, 56, 13) = Space(13 - Len6(Format6(vlSalarioAtual, "##,###,##0.00"))) _
                                            & Format6(vlSalarioAtual, "##,###,##0.00")
                                    ' When the formatted change is longer than 7 characters, the
                                    ' padding is worked out from a 7-character template, so it is
                                    ' zero. The Mid assignment then keeps only the first 7
                                    ' characters: 123.4567 prints as "123.456".
                                    If Len6(Format6(glfHHFaixaTempo, "0.0000")) > 7 Then
                                        Mid(strGuia1, 71, 7) = Space(7 - Len6(Format6(99.9999, "0.0000"))) _
                                                & Format6(glfHHFaixaTempo, "0.0000")
                                    Else
                                        Mid(strGuia1, 71, 7) = Space(7 - Len6(Format6(glfHHFaixaTempo, "0.0000"))) _
                                                & Format6(glfHHFaixaTempo, "0.0000")
                                    End If
                                    glbItemSelect = modGPLIB.MontaFaixa(tbTemp.Fields("cdEstruturaSalarial").Value, tbTemp.Fields("cdGrupoFaixaSalarial").Value, _
                                            tbTemp.Fields("nrSequenciaFaixa").Value, -1, True, "")
                                    Mid(strGuia1, 79, 54) = glbItemSelect
                                    supImprimeLinha(strGuia1, "")
                                Else

                                    ' A row with its own salary is printed without band text. The
                                    ' amount uses the fixed indicator rate when
                                    ' cdIndicadorSalarioFixo is greater than 0.
                                    If tbTemp.Fields("cdIndicadorSalarioFixo").Value > 0 Then
                                        vlSalarioAtual = tbTemp.Fields("vlSalario").Value * tbTemp.Fields("vlCotacaoIndicadorFixo").Value
                                    Else
                                        vlSalarioAtual = tbTemp.Fields("vlSalario").Value
                                    End If
                                    Mid(strGuia1, 56, 13) = Space(13 - Len6(Format6(vlSalarioAtual, "##,###,##0.00"))) & _
                                             Format6(vlSalarioAtual, "##,###,##0.00")

                                    If Len6(Format6(glfHHFaixaTempo, "0.0000")) <= 7 Then
                                        Mid(strGuia1, 71, 7) = Space(7 - Len6(Format6(glfHHFaixaTempo, "0.0000"))) & _
                                                Format6(glfHHFaixaTempo, "0.0000")
                                    Else
                                        Mid(strGuia1, 71, 7) = Format6(glfHHFaixaTempo, "0.0000")
                                    End If
                                    supImprimeLinha(strGuia1, "")
                                End If
                                tbTemp.MoveNext()
                            Loop

                        End If
                    Finally
                        tbTemp.Close()
                    End Try
                    ' The Salário work table is dropped only on this path. If the DROP fails, the
                    ' Sub exits at once.
                    strSQL = String.Format("DROP TABLE {0}", glfTabelaWorkHis)
                    If Not supCreateRecordset(strSQL, 128, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT_SOMENTELEITURA, _
                            glbPlataforma) Then Exit Sub
                End If

                '-- Lotação
                If chkGuiaTodos.Value Or chkGuiaLotacao.Value Then
                    ' Lotação also reads a table filled by a generator, ordered by dtEntrada and
                    ' then cdClassificado, both descending. The tpTransferencia and Tipo columns
                    ' of each row decide how that row is labelled and where its description comes
                    ' from.
                    glfTabelaWorkHis = "WorkHis3" & Format6(Timer6(), "000000" + 300)

                    If Not (SubGeraHistLotSintetico(snpRelatorio("cdMatricula").Value,
                                            snpRelatorio("Sqcontrato").Value,
                                                glfTabelaWorkHis)) Then Exit Sub
                    If glbRelatorioCancelado Then GoTo Sai_de_Todas
                    strSQL = String.Format("SELECT * 
                    FROM {0} 
                    ORDER BY dtEntrada DESC, cdClassificado DESC", glfTabelaWorkHis)

                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                            tbTemp) Then GoTo Fecha_Relatorio

                    '-- Verifica se o snapshot não está vazio (tem Lotação para o funcionário?)
                    With tbTemp
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas
                            ' Unlike the other sections, the Lotação title and header are printed
                            ' before the EOF test, so they appear even for an employee with no
                            ' rows.
                            supImprimeLinha("", "")
                            supImprimeLinha("Lotação", "")

                            supMontaLinha(strGuia1, "Obs.", 6, "E", 1)
                            supMontaLinha(strGuia1, "Lotação", 60, "E", 8)
                            supMontaLinha(strGuia1, "Dt.Início", 10, "E", 68)
                            supMontaLinha(strGuia1, "Dt.Fim   ", 10, "E", 79)
                            supMontaLinha(strGuia1, "Ocorrência   ", 42, "E", 90)
                            supImprimeLinha(strGuia1, "")

                            If Not .EOF Then
                                Do Until .EOF
                                    If glbRelatorioCancelado Then GoTo Sai_de_Todas

                                    ' Transfers to another company (tpTransferencia "E") are
                                    ' labelled "Empresa" and show the company code and name, cut
                                    ' to 42 characters. For an open period with no dtSaida, the
                                    ' lotação is resolved at glbDtRef.
                                    If .Fields("tpTransferencia").Value = "E" Then
                                        supMontaLinha(strGuia1, "Empresa", 7, "E", 1)
                                        supMontaLinha(strGuia1, LeituraLotacao(.Fields("cdLocalTransf").Value, _
                                            If(IsNull(.Fields("dtSaida").Value), glbDtRef, .Fields("dtSaida").Value)), 60, "E", 9)
                                        supMontaLinha(strGuia1, .Fields("dtEntrada").Value, 10, "E", 68)
                                        supMontaLinha(strGuia1, .Fields("dtSaida").Value, 10, "E", 79)
                                        glbItemSelect = Strings.Left(Format6(.Fields("CdEmpresaTransf").Value, "000") & "-" & _
                                                        LeituraEmpresa(.Fields("CdEmpresaTransf").Value), 42)
                                        supMontaLinha(strGuia1, glbItemSelect, 42, "E", 90)
                                        supImprimeLinha(strGuia1, "")
                                    Else
                                        glbItemSelect = ""
                                        ' Tipo 1 rows show "Filial " or "Local  " according to
                                        ' tpTransferencia "F", and are described by the standard
                                        ' filial or local lookups.
                                        If .Fields("Tipo").Value = 1 Then
                                            supMontaLinha(strGuia1, If(.Fields("tpTransferencia").Value = "F", "Filial ", "Local  "), 7, "E", 1)
                                            supMontaLinha(strGuia1, LeituraLotacao(.Fields("cdLocalTransf").Value, _
                                                If(IsNull(.Fields("dtSaida").Value), glbDtRef, .Fields("dtSaida").Value)), 60, "E", 9)
                                            supMontaLinha(strGuia1, .Fields("dtEntrada").Value, 10, "E", 68)
                                            supMontaLinha(strGuia1, .Fields("dtSaida").Value, 10, "E", 79)
                                            If .Fields("tpTransferencia").Value = "F" Then
                                                glbItemSelect = Strings.Left(Format6(.Fields("CdFilialTransf").Value, "000") & "-" & _
                                                        modGPLIB.LeituraFilial(.Fields("CdFilialTransf").Value), 42)
                                                supMontaLinha(strGuia1, glbItemSelect, 42, "E", 90)
                                            Else
                                                glbItemSelect = Strings.Left(Format6(.Fields("cdLocalTransf").Value, "000") & "-" & _
                                                        modGPLIB.ProcuraLocal(.Fields("cdLocalTransf").Value), 42)
                                                supMontaLinha(strGuia1, glbItemSelect, 42, "E", 90)
                                            End If
                                        ' Tipo 3 rows have the same layout as Tipo 1, but take
                                        ' their filial or local description from the
                                        ' ManualInformado lookups, keyed by matricula, contract
                                        ' and DtTransferencia.
                                        ElseIf .Fields("Tipo").Value = 3 Then
                                            supMontaLinha(strGuia1, If(.Fields("tpTransferencia").Value = "F", "Filial ", "Local  "), 7, "E", 1)
                                            supMontaLinha(strGuia1, LeituraLotacao(.Fields("cdLocalTransf").Value, _
                                            If(IsNull(.Fields("dtSaida").Value), glbDtRef, .Fields("dtSaida").Value)), 60, "E", 9)
                                            supMontaLinha(strGuia1, .Fields("dtEntrada").Value, 10, "E", 68)
                                            supMontaLinha(strGuia1, .Fields("dtSaida").Value, 10, "E", 79)
                                            If .Fields("tpTransferencia").Value = "F" Then
                                                glbItemSelect = Strings.Left(Format6(.Fields("CdFilialTransf").Value, "000") & "-" & _
                                                    LeituraFilialManualInformado(.Fields("cdMatricula").Value, .Fields("Sqcontrato").Value,
                                                    .Fields("CdFilialTransf").Value, .Fields("DtTransferencia").Value), 42)
                                                supMontaLinha(strGuia1, glbItemSelect, 42, "E", 90)
                                            Else
                                                glbItemSelect = Strings.Left(Format6(.Fields("cdLocalTransf").Value, "000") & "-" & _
                                                    LeituraLocalTransferenciaManualInformado(.Fields("cdMatricula").Value, .Fields("Sqcontrato").Value,
                                                         .Fields("cdLocalTransf").Value, .Fields("DtTransferencia").Value), 42)
                                                supMontaLinha(strGuia1, glbItemSelect, 42, "E", 90)
                                            End If
                                        Else
                                            ' Any other Tipo is handled as a secondment: it is
                                            ' labelled "Cedido " when dtFim is a valid date and
                                            ' "Local " otherwise. The Ocorrência column is then
                                            ' filled from the external entity of the matching
                                            ' cedência.
                                            supMontaLinha(strGuia1, If(IsDate6(.Fields("dtFim").Value), "Cedido ", "Local "), 7, "E", 1)
                                            supMontaLinha(strGuia1, LeituraLotacao(.Fields("cdLocalTransf").Value, _
                                                If(IsNull(.Fields("dtSaida").Value), glbDtRef, .Fields("dtSaida").Value)), 60, "E", 9)
                                            supMontaLinha(strGuia1, .Fields("dtEntrada").Value, 10, "E", 68)
                                            supMontaLinha(strGuia1, .Fields("dtSaida").Value, 10, "E", 79)

                                            ' The cedência is matched on the exact start date,
                                            ' which is this row's DtTransferencia. Its cdEntidade
                                            ' is then looked up in EntidadeExterna, restricted to
                                            ' tpInscricao <> 2.
                                            strSQL = String.Format("SELECT *
                                        FROM HistoricoCedencia
                                        WHERE cdMatricula = {0}
                                        	AND sqContrato = {1}
                                        	AND dtInicio = '{2}'",
                                                snpRelatorio("cdMatricula").Value,
                                                snpRelatorio("Sqcontrato").Value,
                                                .Fields("DtTransferencia").Value)
                                            If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                                    glbPlataforma, tbCedencia) Then GoTo Fecha_Relatorio
                                            glbItemSelect = ""
                                            Try
                                                If Not tbCedencia.EOF Then
                                                    glbItemSelect = CStr(tbCedencia.Fields("cdEntidade").Value)
                                                    strSQL = String.Format("SELECT * 
                                                FROM EntidadeExterna 
                                                WHERE tpInscricao <> 2 
                                                    AND cdEntidade = {0}", Val(CStr(glbItemSelect)))

                                                    ' tbCedencia is reopened with the entity query in
                                                    ' place of the cedência query, so the single Close
                                                    ' in Finally closes whichever query is open last.
                                                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                                            glbPlataforma, tbCedencia) Then GoTo Fecha_Relatorio

                                                    If Not tbCedencia.EOF Then
                                                        ' strSQL is reused here only as a text buffer for
                                                        ' "code-name", cut to 42 characters. The Ocorrência
                                                        ' column stays as it was when no entity is found.
                                                        strSQL = Strings.Left(Format6(Val(CStr(glbItemSelect)), "000") & "-" & _
                                                        tbCedencia.Fields("nmEntidade").Value, 42)
                                                        supMontaLinha(strGuia1, strSQL, 42, "E", 90)
                                                    End If
                                                End If
                                            Finally
                                                tbCedencia.Close()
                                            End Try 'Fim do cursor de histórico de cedência
                                        End If
                                        ' Lines for Filial, Local and cedência rows are printed
                                        ' here. Empresa rows were already printed inside their own
                                        ' branch.
                                        supImprimeLinha(strGuia1, "")
                                    End If

                                    .MoveNext()
                                Loop

                            End If
                        Finally
                            .Close()
                        End Try
                    End With

                    strSQL = String.Format("DROP TABLE {0}", glfTabelaWorkHis)

                    If Not supCreateRecordset(strSQL, 128, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT_SOMENTELEITURA, _
                            glbPlataforma) Then Exit Sub

                End If

                '-- Férias
                If chkGuiaTodos.Checked Or chkGuiaFerias.Checked Then
                    ' The Férias listing joins PeriodoConcessao to PeriodoAquisicao on matricula,
                    ' contract, period start and period number. It shows every period, newest
                    ' first, with no dtDe filter.
                    strSQL = String.Format("SELECT 
                    	PeriodoConcessao.DtInicioPeriodo
                    	,PeriodoAquisicao.DtFimPeriodo
                    	,PeriodoConcessao.NrDiasFeriasConcedidas
                    	,PeriodoConcessao.NrDiasAbonoConcedidas
                    	,PeriodoConcessao.dtInicioConcessao
                    	,PeriodoConcessao.dtFimConcessao
                    	,PeriodoAquisicao.nrDiasFeriasCalculadas
                    FROM PeriodoConcessao, PeriodoAquisicao
                    WHERE PeriodoConcessao.cdMatricula = {0}
                    	AND PeriodoConcessao.sqContrato = {1}
                    	AND PeriodoConcessao.DtInicioPeriodo = PeriodoAquisicao.DtInicioPeriodo
                    	AND PeriodoConcessao.NrPeriodo = PeriodoAquisicao.NrPeriodo
                    	AND PeriodoConcessao.SqContrato = PeriodoAquisicao.SqContrato
                    	AND PeriodoConcessao.CdMatricula = PeriodoAquisicao.CdMatricula
                    ORDER BY PeriodoConcessao.DtInicioPeriodo DESC
                    	,PeriodoAquisicao.DtFimPeriodo DESC
                    	,PeriodoConcessao.NrPeriodo DESC", snpRelatorio("cdMatricula").Value,
                        snpRelatorio("Sqcontrato").Value)

                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                            tbTemp) Then GoTo Fecha_Relatorio

                    '-- Verifica se o snapshot não está vazio (tem Férias para o funcionário?)
                    With tbTemp
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas
                            If Not .EOF Then
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas

                                supImprimeLinha("", "")

                                supImprimeLinha("Férias", "")
                                ' The header spacing matches the data layout below: two date
                                ' ranges, the vacation and bonus day counts as "##0" with fixed
                                ' gaps, and a status word.
                                strGuia1 = "Periodo Aquisitivo " & Space(5)
                                strGuia1 = strGuia1 & "Período de Concessão" & Space(11) & _
                                        "Dias Férias  Dias Abono  Situação"
                                supImprimeLinha(strGuia1, "")
                                Do Until .EOF
                                    If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                    strGuia1 = .Fields("dtInicioPeriodo").Value & " - "
                                    strGuia1 = strGuia1 & .Fields("dtFimPeriodo").Value & Space(1)
                                    strGuia1 = strGuia1 & .Fields("dtInicioConcessao").Value & " - "
                                    strGuia1 = strGuia1 & .Fields("DtFimConcessao").Value & Space(17)
                                    strGuia1 = strGuia1 & Format6(.Fields("NrDiasFeriasConcedidas").Value, "##0") & _
                                        Space(11)
                                    strGuia1 = strGuia1 & Format6(.Fields("NrDiasAbonoConcedidas").Value, "##0") & _
                                        Space(2)

                                    ' A period counts as "Concedidas" when the calculated vacation
                                    ' days are greater than 0, and as "Programadas" otherwise.
                                    strGuia1 = strGuia1 & If(.Fields("NrDiasFeriasCalculadas").Value > 0, _
                                                "Concedidas", "Programadas")

                                    supImprimeLinha(strGuia1, "")
                                    .MoveNext()
                                Loop
                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                End If

                '-- Guia Vínculo
                If chkGuiaTodos.Checked Or chkGuiaVinculo.Checked Then
                    ' The Vínculo history is printed by HistoricoVinculoImprime. The pension-fund
                    ' history that follows belongs to the same tab.
                    Call HistoricoVinculoImprime()

                    'CdFundoPrevidencia
                    If glbRelatorioCancelado Then
                        GoTo Sai_de_Todas
                    End If
                    ' Only rows with cdFundoPrevidencia > 0 are listed, newest first. Each one
                    ' gets its description from TipoFundoPrevidencia.
                    strSQL = String.Format("SELECT * 
                    FROM HistoricoFundoPrevidencia 
                    WHERE CdMatricula = {0} 
                        AND sqContrato = {1} 
                        AND cdFundoPrevidencia > 0 
                    ORDER BY dtInicio DESC", snpRelatorio("cdMatricula").Value,
                         snpRelatorio("Sqcontrato").Value)

                    ' snpHistoricoFundoPrev is not declared in this Sub, and a failure to open it
                    ' exits the Sub at once.
                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                            snpHistoricoFundoPrev) Then Exit Sub
                    With snpHistoricoFundoPrev
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas
                            If Not .EOF Then
                                supImprimeLinha(strGuia1, "")
                                supMontaLinha(strGuia1, "Data Início", 11, "D", 1)
                                supMontaLinha(strGuia1, "Fundo Previdência", 40, "E", 17)
                                supImprimeLinha(strGuia1, "")
                            End If
                            Do Until .EOF
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas

                                supMontaLinha(strGuia1, .Fields("dtInicio").Value, 11, "D", 1)

                                ' A fund code with no row in TipoFundoPrevidencia prints "Não
                                ' informado!" instead of a blank. A code of 0 or less prints
                                ' "INSS".
                                If .Fields("cdFundoPrevidencia").Value > 0 Then
                                    strSQL = String.Format("SELECT 
                                    dsFundoPrevidencia 
                                FROM TipoFundoPrevidencia 
                                WHERE cdFundoPrevidencia = {0}", .Fields("cdFundoPrevidencia").Value)

                                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                            glbPlataforma, tbTemp) Then Exit Sub
                                    With tbTemp
                                        Try
                                            If Not .EOF Then
                                                glfDsFundoPrevidencia = .Fields("dsFundoPrevidencia").Value
                                            Else
                                                glfDsFundoPrevidencia = "Não informado!"
                                            End If
                                        Finally
                                            .Close()
                                        End Try
                                    End With
                                Else
                                    glfDsFundoPrevidencia = "INSS"
                                End If
                                supMontaLinha(strGuia1, glfDsFundoPrevidencia, 40, "E", 17)
                                supImprimeLinha(strGuia1, "")
                                .MoveNext()

                            Loop
                        Finally
                            .Close()
                        End Try
                    End With
                End If

                '-- Guia Faixa de Tempo
                If chkGuiaTodos.Checked Or chkGuiaFaixaTempo.Checked Then
                    ' Each time-band concession is joined with FaixaTempo to get the band
                    ' description and its pay item (cdVerbaFaixa). The rows are listed newest
                    ' first.
                    strSQL = String.Format("SELECT 
                        HistoricoFaixaTempoConcessao.*
                    	,FaixaTempo.dsFaixa
                    	,FaixaTempo.cdVerbaFaixa
                    FROM HistoricoFaixaTempoConcessao
                    	,FaixaTempo
                    WHERE CdMatricula = {0}
                    	AND SqContrato = {1}
                    	AND FaixaTempo.cdFaixa = HistoricoFaixaTempoConcessao.cdFaixa
                    ORDER BY dtInicioConcessao DESC", snpRelatorio("cdMatricula").Value,
                         snpRelatorio("Sqcontrato").Value)

                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                            tbTemp) Then GoTo Fecha_Relatorio

                    With tbTemp
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas

                            If Not .EOF Then
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                supImprimeLinha(strGuia1, "")
                                supImprimeLinha("Faixa de Tempo", "")
                                supMontaLinha(strGuia1, "Descrição", 30, "E", 1)
                                supMontaLinha(strGuia1, "Data Início Concessão", 21, "E", 32)
                                supMontaLinha(strGuia1, "Data Fim Concessão", 18, "E", 54)
                                supMontaLinha(strGuia1, "Forma de Concessão", 18, "E", 73)
                                supMontaLinha(strGuia1, "Valor", 15, "D", 92)
                                supImprimeLinha(strGuia1, "")
                            End If
                            Do Until .EOF
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas

                                supMontaLinha(strGuia1, .Fields("cdFaixa").Value & "-" & .Fields("dsFaixa").Value, 30, "E", 1)
                                supMontaLinha(strGuia1, .Fields("dtInicioConcessao").Value, 21, "D", 32)
                                supMontaLinha(strGuia1, .Fields("DtFimConcessao").Value, 18, "D", 54)

                                ' inFormaConcessao "B" prints "Abono". Any other value prints
                                ' "Afastamento".
                                supMontaLinha(strGuia1, If(.Fields("inFormaConcessao").Value = "B", _
                                                "Abono", "Afastamento"), 18, "E", 73)

                                ' The Valor column asks VerificaFicha for the band's pay item in
                                ' the month the concession started, passed as "01/mm/yyyy". A
                                ' concession starting on the 15th of month 03 is looked up under
                                ' day 01 of month 03 of the same year. The result is formatted
                                ' "0.00".
                                supMontaLinha(strGuia1, Format6(VerificaFicha(snpRelatorio("cdMatricula").Value, _
                                        snpRelatorio("Sqcontrato").Value, "01/" & _
                                        Format6(.Fields("dtInicioConcessao").Value, "mm/yyyy"), _
                                        .Fields("cdVerbaFaixa").Value), "0.00"), 15, "D", 92)
                                supImprimeLinha(strGuia1, "")
                                .MoveNext()
                            Loop
                        Finally
                            .Close()
                        End Try
                    End With
                End If

                '-- Guia Contrato Suplementar
                If chkGuiaTodos.Checked Or chkContratoSuplementar.Checked Then
                    ' Lists the other contracts that point at this employee through
                    ' CdMatriculaSupl and SqContratoSupl. Each one is joined to its work schedule
                    ' (Escala) and location (Local).
                    strSQL = String.Format("SELECT 
                        cdMatricula
                    	,sqContrato
                    	,dtAdmissao
                    	,dtFimMovtoSupl
                    	,Escala.cdEscala
                    	,dsEscala
                    	,LOCAL.cdLocal
                    	,dsLocal
                    FROM Funcionario
                    	,Escala
                    	,LOCAL
                    WHERE Escala.cdEscala = Funcionario.CdEscalaTrabalho
                    	AND LOCAL.cdLocal = Funcionario.cdLocal
                    	AND CdMatriculaSupl = {0}
                    	AND SqContratoSupl = {1}", snpRelatorio("cdMatricula").Value,
                        snpRelatorio("Sqcontrato").Value)

                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                            glbPlataforma, tbTemp) Then GoTo Fecha_Relatorio
                    With tbTemp
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas

                            If Not .EOF Then
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                supImprimeLinha(strGuia1, "")
                                supImprimeLinha("Contrato Suplementar", "")
                                strGuia1 = _
                                    "Matric/Cont. De" & _
                                    "         Até" & _
                                    "        Cargo" & _
                                    "                              Local" & _
                                    "                              Escala"
                                supImprimeLinha(strGuia1, "")
                                Do Until .EOF
                                    If glbRelatorioCancelado Then GoTo Sai_de_Todas

                                    nmFim = ""
                                    ' For each supplementary contract, the HistoricoCargo rows are
                                    ' read newest first, and only the first row gives the Cargo
                                    ' shown.
                                    strSQL = String.Format("SELECT 
                                	cargo.cdCargo
                                	,dsCargo
                                FROM HistoricoCargo
                                	,Cargo
                                WHERE HistoricoCargo.cdCargo = Cargo.cdCargo
                                	AND cdMatricula = {0}
                                	AND sqContrato = {1}
                                ORDER BY DtHistorico DESC", tbTemp("cdMatricula").Value,
                                        tbTemp("Sqcontrato").Value)
                                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                                            glbPlataforma, tbTemp2) Then Exit Sub

                                    With tbTemp2
                                        Try
                                            If Not .EOF Then
                                                nmFim = .Fields("cdCargo").Value & "-" & .Fields("dsCargo").Value
                                            End If

                                            ' The "#####0/0" mask puts a slash before the last
                                            ' digit of the matricula: 1234567 prints as
                                            ' "123456/7". The contract number follows it, padded
                                            ' to two digits.
                                            supMontaLinha(strGuia1, Format6(tbTemp("cdMatricula").Value, "#####0/0") & "-" & _
                                                    Format6(tbTemp("Sqcontrato").Value, "00"), 11, "E", 1)
                                            supMontaLinha(strGuia1, tbTemp("dtAdmissao").Value, 10, "E", 14)
                                            supMontaLinha(strGuia1, tbTemp("dtFimMovtoSupl").Value, 10, "E", 25)
                                            supMontaLinha(strGuia1, nmFim, 34, "E", 36)
                                            supMontaLinha(strGuia1, tbTemp("cdlocal").Value & "-" & _
                                                tbTemp("dsLocal").Value, 34, "E", 71)
                                            supMontaLinha(strGuia1, tbTemp("cdEscala").Value & "-" & _
                                                tbTemp("DsEscala").Value, 24, "E", 106)
                                            supImprimeLinha(strGuia1, "")
                                        Finally
                                            .Close()
                                        End Try
                                    End With 'Cursor Histórico Cargo (Último Cargo)
                                    ' The outer cursor moves forward only after the inner Cargo
                                    ' cursor has been closed in its own Finally.
                                    tbTemp.MoveNext()
                                Loop

                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                End If

                '-- Guia Beneficiário
                If chkGuiaTodos.Checked Or chkBeneficiario.Checked Then
                    ' Beneficiaries are listed grouped by code, each with its newest period first.
                    ' The three pay-item columns are padded to four digits.
                    strSQL = String.Format("SELECT *
                    FROM HISTORICOBENEFICIARIOPENSAO
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    ORDER BY cdBeneficiario
                    	,dtInicio DESC", snpRelatorio("cdMatricula").Value,
                        snpRelatorio("Sqcontrato").Value)

                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, glbPlataforma, _
                            tbTemp) Then Exit Sub

                    With tbTemp
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas

                            If Not .EOF Then
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                supImprimeLinha(strGuia1, "")
                                supImprimeLinha("Histórico de Beneficiários", "")
                                supMontaLinha(strGuia1, "Código Beneficiário", 19, "E", 1)
                                supMontaLinha(strGuia1, "Nome Beneficiário", 50, "E", 22)
                                supMontaLinha(strGuia1, "Data Inicial", 12, "E", 72)
                                supMontaLinha(strGuia1, "Data Final", 10, "E", 86)
                                supMontaLinha(strGuia1, "Verbas de Férias", 16, "E", 98)
                                supMontaLinha(strGuia1, "13º Salário", 11, "E", 115)
                                supMontaLinha(strGuia1, "Folha", 5, "E", 128)
                                supImprimeLinha(strGuia1, "")
                            End If
                            Do Until .EOF
                                If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                supMontaLinha(strGuia1, Format6(.Fields("cdBeneficiario").Value, "0000"), 4, "D", 16)
                                supMontaLinha(strGuia1, .Fields("nmBeneficiario").Value, 40, "E", 22)
                                supMontaLinha(strGuia1, .Fields("dtInicio").Value, 10, "E", 73)
                                supMontaLinha(strGuia1, .Fields("dtFim").Value, 10, "E", 86)
                                supMontaLinha(strGuia1, Format6(.Fields("cdVerbaFerias").Value, "0000"), 4, "D", 110)
                                supMontaLinha(strGuia1, Format6(.Fields("cdVerba13Slr").Value, "0000"), 4, "D", 122)
                                supMontaLinha(strGuia1, Format6(.Fields("cdVerba").Value, "0000"), 4, "D", 129)
                                supImprimeLinha(strGuia1, "")
                                .MoveNext()
                            Loop
                        Finally
                            .Close()
                        End Try
                    End With
                End If

                '-- Local Contábil
                If chkGuiaTodos.Checked Or chkLocalContabil.Checked Then
                    ' Each ICMovimento row carries its accounting location together with the
                    ' organogram name, code and mask of the same month and year. COALESCE turns a
                    ' missing value into an empty string, so the later text handling does not
                    ' receive Null.
                    strSQL = String.Format("SELECT 
                    	M.cdMatricula
                    	,M.sqContrato
                    	,M.dtLancamento
                    	,M.cdLocalContabil
                    	,COALESCE((
                    			SELECT TOP 1 nmLotacao
                    			FROM ICLotacaoOrganograma
                    			WHERE nrNivel = 7
                    				AND cdLocalContabil = M.cdLocalContabil
                    				AND nrMesExercicio = m.nrMesExercicio
                    				AND nrAnoExercicio = m.nrAnoExercicio
                    			), '') nmLotacao
                    	,COALESCE((
                    			SELECT TOP 1 cdLotacao
                    			FROM ICLotacaoOrganograma lot
                    			WHERE lot.cdLocalContabil = m.cdLocalContabil
                    				AND lot.nrMesExercicio = m.nrMesExercicio
                    				AND lot.nrAnoExercicio = m.nrAnoExercicio
                    			), '') cdLotacao
                    	,COALESCE((
                    			SELECT dsMascaraOrganograma
                    			FROM ICTipo
                    			WHERE ictipo.nrMesExercicio = m.nrMesExercicio
                    				AND ictipo.nrAnoExercicio = m.nrAnoExercicio
                    			), '') dsMascaraOrganograma
                    FROM ICMovimento M
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    ORDER BY dtLancamento", glbCdMatricula, glbSqContrato)

                    If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOT, _
                            glbPlataforma, tbLocalContabil) Then Exit Sub
                    With tbLocalContabil
                        Try
                            If glbRelatorioCancelado Then GoTo Sai_de_Todas
                            If Not .EOF Then
                                ' The Local Contábil rows are ordered by date and merged into
                                ' periods. Consecutive rows with the same cdLocalContabil form one
                                ' period, and a period starts at the first launch date of its run.
                                glfLocalContabil = .Fields("cdLocalContabil").Value
                                glfNmLotacao = .Fields("nmLotacao").Value
                                glfDtLancamento = .Fields("dtlancamento").Value
                                glfCdLocalContabil = .Fields("cdLocalContabil").Value
                                glfDatefim = ""
                                glfLotacao = ""
                                .MoveNext()
                                If Not .EOF Then
                                    glfLotacao = supEditaMascara(.Fields("cdLotacao").Value, .Fields("dsMascaraOrganograma").Value)
                                End If

                                supImprimeLinha(strGuia1, "")
                                supImprimeLinha("Local Contábil", "")
                                supMontaLinha(strGuia1, "Data de Início", 14, "E", 1)
                                supMontaLinha(strGuia1, "Data de Fim", 11, "E", 17)
                                supMontaLinha(strGuia1, "Local Contábil", 14, "E", 30)

                                supImprimeLinha(strGuia1, "")
                                Do Until .EOF
                                    ' When the location changes, the previous period ends the day
                                    ' before the new launch date. For example, location 5 from the
                                    ' 10th followed by location 8 on the 25th prints "10th to
                                    ' 24th" for location 5. The new location then becomes the open
                                    ' period.
                                    If glfCdLocalContabil <> .Fields("cdLocalContabil").Value Then
                                        glfDatefim = DateAdd6( _
                                            "d", -1, _
                                            CDate6(.Fields("dtlancamento").Value))

                                        supMontaLinha(strGuia1, glfDtLancamento, 10, "D", 1)
                                        supMontaLinha(strGuia1, glfDatefim, 12, "D", 15)
                                        supMontaLinha(strGuia1, glfLotacao, 40, "E", 30)
                                        supMontaLinha(strGuia1, glfNmLotacao, 50, "E", 72)
                                        supImprimeLinha(strGuia1, "")

                                        glfLocalContabil = .Fields("cdLocalContabil").Value
                                        glfNmLotacao = .Fields("nmLotacao").Value
                                        glfDtLancamento = .Fields("dtlancamento").Value
                                        glfCdLocalContabil = .Fields("cdLocalContabil").Value
                                        glfLotacao = supEditaMascara(.Fields("cdLotacao").Value, .Fields("dsMascaraOrganograma").Value)
                                        glfDatefim = ""
                                    End If
                                    .MoveNext()
                                    If glbRelatorioCancelado Then GoTo Sai_de_Todas
                                Loop

                                ' The last period is printed after the loop with glfDatefim empty,
                                ' because no later launch closes it.
                                supMontaLinha(strGuia1, glfDtLancamento, 10, "D", 1)
                                supMontaLinha(strGuia1, glfDatefim, 12, "D", 15)
                                supMontaLinha(strGuia1, glfLotacao, 40, "E", 30)
                                supMontaLinha(strGuia1, glfNmLotacao, 50, "E", 72)
                                supImprimeLinha(strGuia1, "")

                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                End If

                '-- Para cada funcionário selecionado, mostra um número de página
                If chkGuiaTodos.Value Then
                    supImprimeLinha(Chr6(CShort(12)), "")
                Else 'Se não for por funcionalidade, imprime uma linha;
                    strGuia1 = String6(132, "-")
                    supImprimeLinha(strGuia1, "")
                End If

                snpRelatorio.MoveNext()
            Loop

            '-- Finaliza a impressão
            strGuia1 = Space(35) & "Total de Funcionários Listados: " & CStr(auxCounter)
            supImprimeLinha(strGuia1, "")

' Reached at the normal end or on a cancel. It closes the report and the cancel window, then falls
' through to Fecha_Relatorio.
Sai_de_Todas:
            DoEvents6()
            supFinalizaRelatorio(Nothing)
            '-- Libera o impresso selecionado.
            Unload6(frmCancelaRelatorio)
            DoEvents6()
            ' The export panel is hidden through the ISUControl interface, which exposes Visible.
            DirectCast(panExporta, SUControls.ISUControl).Visible = False
        End If

' Every path through the labels ends here. The employee snapshot is closed, and the work table is
' deleted only when the start of the Sub created one.
Fecha_Relatorio:
        snpRelatorio.Close()

        If inFiltroFilialLocal <> "Funcionario" Then subTabWorkFuncionarioDelecao(inFiltroFilialLocal)
        ' Restores the normal pointer set to the hourglass at the start. DoEvents6 lets the change
        ' show at once.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        DoEvents6()

    End Sub

End Class
