' Rebuilds the cargo (job) history and the salary history of the employees chosen by a selection
' filter, all keyed on the reference date read from LeDataReferencia. AtualizaHistoricos runs in
' fixed stages. It first checks salary-band progression, which can cancel the whole run. It then
' optionally deletes either all history rows or only those of the reference date, inserts a cargo
' row for each employee who lacks one on that date, and closes the latest salary row before
' inserting a new one. Last, it creates or updates salary rows for function movements. Each stage
' reopens rsFuncionario with its own query, while SQL text and single-row lookups share the
' module-level glbSQL and glbSnapShot, so each statement is sent before the next one is built.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum

Partial Module modGPATU

    ''' <summary>
    ''' The selection is turned into an extra WHERE fragment by funSQLSelecao and appended to every
    ''' Funcionario query here, so each stage is limited to the same chosen employees. Most failing
    ''' database calls make the method return at once, and only normal completion hides the progress
    ''' panel again.
    ''' </summary>
    Public Sub AtualizaHistoricos(ByVal dadosSelecaoFuncionario As Seleciona)


        ' Fixed-salary results of GeraHistoricoSalarialFaixa_Fixo: amount, indexer code and
        ' validity dates. They are not reset between employees, so each loop iteration depends on
        ' that call to set them again.
        Dim glSalarioFixo As Double
        Dim glCodigoIndexadorFixo As Short
        Dim glDtFinalVigenciaFixo As String = ""
        Dim glDtInicioVigenciaFixo As String = ""
        Dim glSalarioFaixa As Double
        Dim glHorasFaixa As Double

        ' Band-salary results of the same call. The indexer code and validity dates, together with
        ' the band amount and hours above, are copied into the HistoricoSalarial columns.
        Dim glCodigoIndexadorFaixa As Short
        Dim glCodigoIndexadorQuinquenio As Short
        Dim glDtInicioVigenciaFaixa As String = ""
        Dim glDtFinalVigenciaFaixa As String = ""


        ' Quotation of each indexer on the first day of the reference month. Both are reset to 0
        ' for every employee, so a missing Cotacao row stores 0 rather than the previous
        ' employee's value.
        Dim vlCotacaoFixo As Double
        Dim vlCotacaoFaixa As Double


        ' Reused for each employee pass: every stage opens it with its own query and closes it
        ' before the next stage starts.
        Dim rsFuncionario As DAORecordset

        ' Errors jump to TrataErro, where supVerificaErro decides whether to retry the statement
        ' or leave.
        On Error GoTo TrataErro

        ' glbDtRef is the date that every inserted, deleted or closed history row is keyed on, so
        ' it has to be read before any query is built.
        glbDtRef = LeDataReferencia
        glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal

        ' locTotal is the percentage added per record and LocSeq is the running percentage shown
        ' on frmPrincipal.panStatus; each stage recomputes them.
        locTotal = 0
        LocSeq = 0

        ' cdMatricula > 0 opens a WHERE clause so the funSQLSelecao fragment can be appended to
        ' it. That fragment must therefore be empty or continue the condition.
        glbSQL = "Select * from Funcionario Where cdMatricula > 0"


        'Implementação da função de seleção SQL
        '***************************************

        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        ' The overload with a recordset argument fills rsFuncionario. A False result ends the
        ' method before anything has been changed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma, rsFuncionario) Then Exit Sub

        'Verifica se existem funcionários na base com neste tipo de progressão nas faixas e se a opção de atualizar o histórico conforme a progressão de faixas
        'foi escolhida pelo usuaário
        Do While Not rsFuncionario.EOF
            ' Only employees placed in a band are checked. The lookup asks whether their band in
            ' SalarioFaixa has a progression period, that is, NrMesesProgressao above zero.
            If rsFuncionario("nrSequenciaFaixa").Value > 0 Then
                glbSQL = "Select * from SalarioFaixa"
                glbSQL = glbSQL & " where cdEstruturaSalarial = " & rsFuncionario("cdEstruturaSalarial").Value
                glbSQL = glbSQL & " and   cdGrupoFaixaSalarial = " & rsFuncionario("cdGrupoFaixaSalarial").Value
                glbSQL = glbSQL & " and   nrSequenciaFaixa = " & rsFuncionario("nrSequenciaFaixa").Value
                glbSQL = glbSQL & " and   NrMesesProgressao > 0"

                ' Without a recordset argument the result is left in glbSnapShot, which the next
                ' line tests.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma) Then Exit Sub

                If Not glbSnapShot.EOF Then
                    ' Style 36 is the question icon with Yes/No buttons, and 6 is the Yes answer.
                    ' One confirmation covers every employee: Yes jumps out of the loop, and No
                    ' abandons the whole update.
                    If supFMsgBox("Existem Funcionários com Progressão de Faixas, a Atualização eliminará os Históricos Atuais, Gerando Novo Histórico a Partir da Data de Validade das Faixas, Confirma Atualização?", 36, 0) = 6 Then
                        GoTo ValidaSim
                    Else
                        rsFuncionario.Close()
                        Exit Sub
                    End If
                End If



            End If
            rsFuncionario.MoveNext()
        Loop

' Reached either after Yes or when the loop finds no employee with band progression. In both cases
' this first pass is closed here.
ValidaSim:
        rsFuncionario.Close()

        'Atualiza o histórico do cargo

        'Histórico de Salarial



        If supFMsgBox("Exclusão dos Históricos de Cargo/Salarial", 36, 0) = 6 Then
            ' Yes to the exclusion prompt deletes every cargo and salary history row of the
            ' selected employees' current contracts. No falls through to the monthly branch, which
            ' deletes only the rows dated glbDtRef.
            glbSQL = "Select * from Funcionario Where cdMatricula > 0"
            'Implementação da função de seleção SQL
            '***************************************

            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma, rsFuncionario) Then Exit Sub

            If Not rsFuncionario.EOF Then

                'Verifica se existem funcionários na base com neste tipo de progressão nas faixas e se a opção de atualizar o histórico conforme a progressão de faixas
                'foi escolhida pelo usuaário
                Do While Not rsFuncionario.EOF
                    ' The same progression check is repeated after the full-exclusion choice. Here
                    ' Yes only leaves the loop and the deletion below still runs, while No
                    ' abandons the update.
                    If rsFuncionario("nrSequenciaFaixa").Value > 0 Then
                        glbSQL = "Select * from SalarioFaixa"
                        glbSQL = glbSQL & " where cdEstruturaSalarial = " & rsFuncionario("cdEstruturaSalarial").Value
                        glbSQL = glbSQL & " and   cdGrupoFaixaSalarial = " & rsFuncionario("cdGrupoFaixaSalarial").Value
                        glbSQL = glbSQL & " and   nrSequenciaFaixa = " & rsFuncionario("nrSequenciaFaixa").Value
                        glbSQL = glbSQL & " and   NrMesesProgressao > 0"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma) Then Exit Sub

                        If Not glbSnapShot.EOF Then
                            If supFMsgBox("Existem Funcionários com Progressão de Faixas, a Atualização eliminará os Históricos Atuais, Gerando Novo Histórico a Partir da Data de Validade das Faixas, Confirma Atualização?", 36, 0) = 6 Then
                                Exit Do
                            Else
                                rsFuncionario.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    rsFuncionario.MoveNext()
                Loop

                ' Rewinds after the check loop, which may have stopped at any record or at EOF.
                rsFuncionario.MoveFirst()

                frmPrincipal.panStatus.Visible = True

                'Conforme os funcionários são movimentados o status de progresso é alterado

                rsFuncionario.MoveLast(0)
                ' Moving to the last record first makes RecordCount cover every row rather than
                ' only the rows fetched so far.
                rsFuncionario.MoveFirst()

                ' Per-record step of the progress bar. With 8 employees locTotal is 12.5, so
                ' LocSeq reaches 100 on the last one. The EOF test above keeps RecordCount from
                ' being zero here.
                locTotal = 100 / rsFuncionario.RecordCount

            End If

            frmPrincipal.panStatus.FloodPercent = 0
            LocSeq = 0
            frmPrincipal.pnlAviso.Caption = "Excluindo Histórico de Cargo/Salarial"
            ' If the set is empty, locTotal keeps its earlier value, but this loop then does not
            ' run.
            Do While Not rsFuncionario.EOF
                LocSeq = LocSeq + locTotal
                frmPrincipal.panStatus.FloodPercent = LocSeq

                ' Cargo history is removed for every date of the employee's current contract
                ' (cdMatricula plus sqContrato).
                glbSQL = "Delete from HistoricoCargo"
                glbSQL = glbSQL & " WHERE HistoricoCargo.cdMatricula =" & rsFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND HistoricoCargo.sqContrato =" & rsFuncionario("Sqcontrato").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then Exit Sub

                ' The salary rows are passed to GeraHistoricoSalarialLOG with the same WHERE
                ' clause before the DELETE runs, so the log call sees rows that still exist.
                glbSQL = " WHERE HistoricoSalarial.cdMatricula =" & rsFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND HistoricoSalarial.sqContrato =" & rsFuncionario("Sqcontrato").Value
                GeraHistoricoSalarialLOG(glbSQL, 12)

                ' The DELETE is sent through supCreateRecordset like the queries; a False result
                ' leaves the method with the remaining employees untouched.
                glbSQL = "Delete from HistoricoSalarial"
                glbSQL = glbSQL & " WHERE HistoricoSalarial.cdMatricula =" & rsFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND HistoricoSalarial.sqContrato =" & rsFuncionario("Sqcontrato").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then Exit Sub


                rsFuncionario.MoveNext()
            Loop
            rsFuncionario.Close()

        Else

            'Fechamento Mensal, gera somente um histórico
            If supFMsgBox("Geração dos Históricos de Cargo/Salarial do Mês", 36, 0) = 6 Then
                ' Monthly closing path. It uses the same employee set, but only rows dated
                ' glbDtRef are removed, so earlier months are kept and this month's rows can be
                ' generated again below.
                glbSQL = "Select * from Funcionario where cdMatricula > 0 "

                glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma, rsFuncionario) Then Exit Sub

                If Not rsFuncionario.EOF Then

                    frmPrincipal.panStatus.Visible = True

                    'Conforme os funcionários são movimentados o status de progresso é alterado

                    rsFuncionario.MoveLast(0)
                    rsFuncionario.MoveFirst()

                    locTotal = 100 / rsFuncionario.RecordCount

                End If

                frmPrincipal.panStatus.FloodPercent = 0
                LocSeq = 0
                frmPrincipal.pnlAviso.Caption = "Excluindo Histórico de Cargo"
                Do While Not rsFuncionario.EOF
                    LocSeq = LocSeq + locTotal
                    frmPrincipal.panStatus.FloodPercent = LocSeq

                    glbSQL = "Delete from HistoricoCargo"
                    glbSQL = glbSQL & " WHERE HistoricoCargo.cdMatricula =" & rsFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " AND HistoricoCargo.sqContrato =" & rsFuncionario("Sqcontrato").Value
                    ' Date literal delimited by # in month/day/year order, the form used by every
                    ' date condition and value in this method.
                    glbSQL = glbSQL & " AND dtHistorico =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then Exit Sub


                    ' Logged before deletion, as in the full-exclusion branch, and restricted to
                    ' the same reference date.
                    glbSQL = " WHERE HistoricoSalarial.cdMatricula =" & rsFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " AND HistoricoSalarial.sqContrato =" & rsFuncionario("Sqcontrato").Value
                    glbSQL = glbSQL & " AND dtHistorico =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    GeraHistoricoSalarialLOG(glbSQL, 12)

                    glbSQL = "Delete from HistoricoSalarial"
                    glbSQL = glbSQL & " WHERE HistoricoSalarial.cdMatricula =" & rsFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " AND HistoricoSalarial.sqContrato =" & rsFuncionario("Sqcontrato").Value
                    glbSQL = glbSQL & " AND dtHistorico =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"


                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then Exit Sub


                    rsFuncionario.MoveNext()
                Loop
                rsFuncionario.Close()

            End If

        End If


        ' The stages from here on run whatever the answers to the prompts were. Rows already
        ' present for glbDtRef are skipped by the queries themselves.
        frmPrincipal.pnlAviso.Caption = "Atualizando Histórico de Cargo"
        DoEvents6()


        'Monta a query de separação para os Histórios de Cargo

        glbSQL = "SELECT Funcionario.* from Funcionario  "
        ' The correlated subquery keeps only employees with no cargo row dated glbDtRef for their
        ' current contract. Running the update twice for one date therefore inserts no duplicates.
        glbSQL = glbSQL & " where cdMatricula not in (select cdMatricula from HistoricoCargo "
        glbSQL = glbSQL & " where HistoricoCargo.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & "   and HistoricoCargo.sqContrato = Funcionario.SqContrato "
        glbSQL = glbSQL & "   and dtHistorico =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"

        'Implementação da função de seleção SQL
        '***************************************

        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        ' The selection fragment follows the closing parenthesis, so it adds to the outer WHERE
        ' and not to the subquery.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma, rsFuncionario) Then Exit Sub


        If Not rsFuncionario.EOF Then

            frmPrincipal.panStatus.Visible = True

            'Conforme os funcionários são movimentados o status de progresso é alterado

            rsFuncionario.MoveLast(0)
            rsFuncionario.MoveFirst()

            ' Same progress step as before, recomputed for this stage's row count.
            locTotal = 100 / rsFuncionario.RecordCount

        End If

        frmPrincipal.panStatus.FloodPercent = 0
        LocSeq = 0

        ' For each employee, the loop inserts the reference-date cargo row, reads it back, and
        ' passes it to the cargo log.
        Do While Not rsFuncionario.EOF


            'Insere no histórico de Cargo
            glbSQL = " insert into HistoricoCargo (CdMatricula,SqContrato,DtHistorico,CdMotivo,CdCargo,nrNivelCargo,dtValidade,cdFuncaoCargo,sqVaga,cdAtoPessoal,cdTipoDocumentoLegal,DtAnoDocumentoLegal,NrDocumentoLegal,nrConcurso,nrInscricaoConcurso,cdAgenteNocivo) values("
            ' Sixteen columns. The employee supplies matrícula, contract, cargo, level and
            ' cdFuncaoCargo; dtHistorico is glbDtRef, cdMotivo is fixed at 1, and dtValidade is
            ' the admission date. The last eight columns are all written as 0.
            glbSQL = glbSQL & rsFuncionario("cdMatricula").Value & ","
            glbSQL = glbSQL & rsFuncionario("Sqcontrato").Value & ",#"
            glbSQL = glbSQL & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#,"

            glbSQL = glbSQL & "1,"

            glbSQL = glbSQL & rsFuncionario("cdCargo").Value & ","

            glbSQL = glbSQL & rsFuncionario("nrNivelCargo").Value & ",#"
            glbSQL = glbSQL & Format6(rsFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#,"
            ' cdFuncaoCargo is the only text key: supDuplicaAspas doubles any quotes inside it
            ' before it is wrapped in QUOTE.
            glbSQL = glbSQL & QUOTE & supDuplicaAspas(rsFuncionario("cdFuncaoCargo").Value) & QUOTE
            glbSQL = glbSQL & ",0"

            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0)"

            ' A failed insert closes the employee pass before leaving.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then
                rsFuncionario.Close()
                Exit Sub
            End If

            'Seleciona o required recordset  - Cargo
            glbSQL = "SELECT * from HistoricoCargo "
            ' The row just inserted is read back by all of its non-zero values, because
            ' GravaHistoricoCargoFuncaoLOG takes a recordset rather than separate values.
            glbSQL = glbSQL & " WHERE CdMatricula = " & rsFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & rsFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & " And dtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND cdMotivo = 1"
            glbSQL = glbSQL & " AND cdcargo = " & rsFuncionario("cdCargo").Value
            glbSQL = glbSQL & " AND nrNivelCargo = " & rsFuncionario("nrNivelCargo").Value
            glbSQL = glbSQL & " AND dtValidade = #" & Format6(rsFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND cdFuncaoCargo = " & QUOTE & supDuplicaAspas(rsFuncionario("cdFuncaoCargo").Value) & QUOTE

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma) Then Exit Sub
            'Gera o histórico
            If Not glbSnapShot.EOF Then
                ' The log is written only when the read-back found the row.
                GravaHistoricoCargoFuncaoLOG(glbSnapShot, 6)
            End If


            ' The step is added after the work, so the bar shows 100 once the last employee is
            ' done.
            LocSeq = LocSeq + locTotal
            frmPrincipal.panStatus.FloodPercent = LocSeq

            'DoEvents para outros formularios não serem impedidos de ter acesso
            DoEvents6()
            rsFuncionario.MoveNext()
        Loop

        rsFuncionario.Close()

        'Atualiza o Historico salarial

        DoEvents6()


        glbSQL = "SELECT Funcionario.* from Funcionario "
        ' Leaves out employees who already have a non-simulated salary row on glbDtRef for their
        ' current cargo and cdFuncaoCargo, so a rerun for the same date again adds nothing.
        glbSQL = glbSQL & " where not exists (select cdMatricula from HistoricoSalarial "
        glbSQL = glbSQL & " where HistoricoSalarial.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & "   and HistoricoSalarial.sqContrato = Funcionario.SqContrato "
        glbSQL = glbSQL & "   and HistoricoSalarial.cdCargo = Funcionario.cdCargo "
        glbSQL = glbSQL & "   and HistoricoSalarial.cdFuncaoCargo = Funcionario.cdFuncaoCargo "
        glbSQL = glbSQL & "   and HistoricoSalarial.dtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and HistoricoSalarial.inSimulado = 0)"

        'Implementação da função de seleção SQL
        '***************************************

        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        ' Opening this pass replaces the previous rsFuncionario, which was closed just above.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma, rsFuncionario) Then Exit Sub

        If Not rsFuncionario.EOF Then

            frmPrincipal.panStatus.Visible = True

            'Conforme os funcionários são movimentados o status de progresso é alterado

            rsFuncionario.MoveLast(0)
            rsFuncionario.MoveFirst()

            locTotal = 100 / rsFuncionario.RecordCount
            ' The caption changes only when there are employees to process.
            frmPrincipal.pnlAviso.Caption = "Atualizando Histórico Salarial"
            DoEvents6()

        End If

        frmPrincipal.panStatus.FloodPercent = 0
        DoEvents6()
        LocSeq = 0

        Do While Not rsFuncionario.EOF


            ' The third argument 0 asks for the regular cargo salary; the function stage passes
            ' True with cdFuncao instead. The locals after the band keys are read right after the
            ' call, so the call supplies the fixed and band amounts, their dates, the indexers and
            ' the band hours.
            GeraHistoricoSalarialFaixa_Fixo(rsFuncionario("cdMatricula").Value, rsFuncionario("Sqcontrato").Value, _
                                                            0, rsFuncionario("cdCargo").Value, rsFuncionario("nrNivelCargo").Value, rsFuncionario("nrSequenciaFaixa").Value, _
                                                            rsFuncionario("cdGrupoFaixaSalarial").Value, rsFuncionario("cdEstruturaSalarial").Value, glSalarioFaixa, _
                                                            glDtInicioVigenciaFixo, glDtFinalVigenciaFixo, glSalarioFixo, 0, _
                                                            glDtInicioVigenciaFaixa, glCodigoIndexadorFixo, glCodigoIndexadorFaixa, glDtFinalVigenciaFaixa, glCodigoIndexadorQuinquenio, glHorasFaixa)
            ' An employee with neither a fixed nor a band salary gets no salary row and no closing
            ' update. The jump to Prox still advances the progress bar.
            If glSalarioFixo = 0 And glSalarioFaixa = 0 Then GoTo Prox



            '1) Avaliar Salário Fixo

            vlCotacaoFixo = 0
            ' Each indexer is looked up only when its code is above zero; otherwise its quotation
            ' stays 0.
            vlCotacaoFaixa = 0

            '1) Avaliar Salário Fixo


            'SE frequencia de pagamento da cotação for mensal pega a cotação
            'do primeiro dia do mes, se não pega o cadastrado.
            If glCodigoIndexadorFixo > 0 Then
                glbSQL = "Select * from Cotacao"
                glbSQL = glbSQL & " where cdIndicador = " & glCodigoIndexadorFixo
                ' The date string is "01/" followed by the month and year of glbDtRef, which
                ' Format6 then rewrites in month/day/year order for the literal. The lookup is
                ' therefore meant for the first day of the reference month.
                glbSQL = glbSQL & " and DtCotacao = #" & (Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0)) & "# "

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma) Then Exit Sub
                ' If there is no quotation on that date, the value stays at 0 and the salary row
                ' is still written.
                If Not glbSnapShot.EOF Then

                    vlCotacaoFixo = glbSnapShot("VlCotacao").Value

                End If
                ' glbSnapShot is closed here because the next lookup reuses it.
                glbSnapShot.Close()
            End If

            '2)  Avaliar Salário Faixa

            If glCodigoIndexadorFaixa > 0 Then

                glbSQL = "Select * from Cotacao"
                glbSQL = glbSQL & " where cdIndicador = " & glCodigoIndexadorFaixa
                'SE frequencia de pagamento da cotação for mensal pega a cotação
                'do primeiro dia do mes, se não pega o cadastrado.

                glbSQL = glbSQL & " and DtCotacao = #" & (Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0)) & "# "

                ' Same first-of-month lookup, using the band indexer.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then

                    vlCotacaoFaixa = glbSnapShot("VlCotacao").Value

                End If
                glbSnapShot.Close()

            End If

            'Encerra o último histórico

            glbSQL = " where cdMatricula =" & rsFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato =" & rsFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & " and cdCargo =" & rsFuncionario("cdCargo").Value
            glbSQL = glbSQL & " and cdFuncaoCargo =" & QUOTE & supDuplicaAspas(rsFuncionario("cdFuncaoCargo").Value) & QUOTE
            glbSQL = glbSQL & " and inSimulado = 0"
            glbSQL = glbSQL & " order by DtHistorico"
            ' The employee's non-simulated salary rows for this cargo and function are logged
            ' before the latest of them is closed, so the log keeps their state from before the
            ' updates.
            GeraHistoricoSalarialLOG(glbSQL, 12)


            ' Same filter, read back in dtHistorico order. MoveLast then lands on the most recent
            ' row, which is the one closed below.
            glbSQL = "Select * from HistoricoSalarial"
            glbSQL = glbSQL & " where cdMatricula =" & rsFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato =" & rsFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & " and cdCargo =" & rsFuncionario("cdCargo").Value
            glbSQL = glbSQL & " and cdFuncaoCargo =" & QUOTE & supDuplicaAspas(rsFuncionario("cdFuncaoCargo").Value) & QUOTE
            glbSQL = glbSQL & " and inSimulado = 0"
            glbSQL = glbSQL & " order by DtHistorico"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveLast(0)

                ' Fixed-salary validity is closed only when the row has a fixed start date. The
                ' end becomes the day before glbDtRef; for example, a reference on the 1st of a
                ' month ends it on the last day of the previous month.
                If IsDate6(glbSnapShot("dtInicioValidadeSalario").Value) Then
                    glbSQL = "update HistoricoSalarial "
                    glbSQL = glbSQL & " set dtFinalValidadeSalario =#" & Format6(DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", dtGeracao =#" & Format6(VB.Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"
                    glbSQL = glbSQL & ", inSistema = 'S'"
                    ' The update is keyed on the full key of the row just read, including
                    ' dtHistorico and cdMotivo, so only that one row changes.
                    glbSQL = glbSQL & " where cdMatricula =" & glbSnapShot("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato =" & glbSnapShot("Sqcontrato").Value
                    glbSQL = glbSQL & " and dtHistorico =#" & Format6(glbSnapShot("dtHistorico").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and cdCargo =" & glbSnapShot("cdCargo").Value
                    glbSQL = glbSQL & " and cdFuncaoCargo =" & QUOTE & supDuplicaAspas(glbSnapShot("cdFuncaoCargo").Value) & QUOTE
                    glbSQL = glbSQL & " and cdMotivo =" & glbSnapShot("CdMotivo").Value
                    glbSQL = glbSQL & " and inSimulado = 0"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then
                        rsFuncionario.Close()
                        Exit Sub
                    End If
                End If

                ' Band validity (dtValidade to dtFinalValidade) is closed the same way, separately
                ' from the fixed part, so a row may have one, both or neither closed.
                If IsDate6(glbSnapShot("dtValidade").Value) Then
                    glbSQL = "update HistoricoSalarial "
                    glbSQL = glbSQL & " set dtFinalValidade =#" & Format6(DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", dtGeracao =#" & Format6(VB.Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"
                    glbSQL = glbSQL & ", inSistema = 'S'"
                    glbSQL = glbSQL & " where cdMatricula =" & glbSnapShot("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato =" & glbSnapShot("Sqcontrato").Value
                    glbSQL = glbSQL & " and dtHistorico =#" & Format6(glbSnapShot("dtHistorico").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and cdCargo =" & glbSnapShot("cdCargo").Value
                    glbSQL = glbSQL & " and cdFuncaoCargo =" & QUOTE & supDuplicaAspas(glbSnapShot("cdFuncaoCargo").Value) & QUOTE
                    glbSQL = glbSQL & " and cdMotivo =" & glbSnapShot("CdMotivo").Value

                    glbSQL = glbSQL & " and inSimulado = 0"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then
                        rsFuncionario.Close()
                        Exit Sub
                    End If
                End If

            End If


            ' Adds a new open row dated glbDtRef with cdMotivo 1. The column list and the VALUES
            ' list must stay in the same order, with 27 entries each.
            glbSQL = "INSERT INTO HistoricoSalarial ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "dtHistorico, "
            glbSQL = glbSQL & "cdCargo, "
            glbSQL = glbSQL & "nrNivelCargo,"
            glbSQL = glbSQL & "cdFuncaoCargo, "
            glbSQL = glbSQL & "InSimulado, "
            glbSQL = glbSQL & "CdMotivo, "
            glbSQL = glbSQL & "nrSequenciaFaixa, "
            glbSQL = glbSQL & "cdGrupoFaixaSalarial,"
            glbSQL = glbSQL & "cdEstruturaSalarial,"
            glbSQL = glbSQL & "nrHorasSalarioFaixa, "
            glbSQL = glbSQL & "vlSalarioFaixa,"
            glbSQL = glbSQL & "VlSalario, "
            glbSQL = glbSQL & "dtGravacao,"
            glbSQL = glbSQL & "dtValidade,"
            glbSQL = glbSQL & "dtFinalValidade,"
            glbSQL = glbSQL & "inMovtoFuncao, "
            glbSQL = glbSQL & "dtInicioValidadeSalario,"
            glbSQL = glbSQL & "dtFinalValidadeSalario,"
            glbSQL = glbSQL & "cdIndicadorSalarioFixo,"
            glbSQL = glbSQL & "cdIndicadorSalarioFaixa,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFixo,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFaixa,"
            glbSQL = glbSQL & "tpPagamento,"
            glbSQL = glbSQL & "inSistema,"
            glbSQL = glbSQL & "dtGeracao)"
            glbSQL = glbSQL & "VALUES ("

            glbSQL = glbSQL & rsFuncionario("cdMatricula").Value
            glbSQL = glbSQL & ", " & rsFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & rsFuncionario("cdCargo").Value
            glbSQL = glbSQL & ", " & rsFuncionario("nrNivelCargo").Value
            glbSQL = glbSQL & ", " & QUOTE & supDuplicaAspas(rsFuncionario("cdFuncaoCargo").Value) & QUOTE
            ' InSimulado 0 matches the inSimulado = 0 filter that the selection and closing
            ' queries use, so the next run sees this row. The following 1 is CdMotivo.
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 1"
            glbSQL = glbSQL & ", " & rsFuncionario("nrSequenciaFaixa").Value
            glbSQL = glbSQL & ", " & rsFuncionario("cdGrupoFaixaSalarial").Value
            glbSQL = glbSQL & ", " & rsFuncionario("cdEstruturaSalarial").Value
            ' Every amount in this method goes through supConverteNumeroFormatoAmericano before it
            ' is placed in the SQL text.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glHorasFaixa)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glSalarioFaixa)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glSalarioFixo)
            ' dtGravacao gets the current date and time. dtGeracao gets the same at the end of the
            ' list.
            glbSQL = glbSQL & ", #" & Format6(VB.Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"

            ' dtValidade takes the band start when it is a date and otherwise null.
            ' dtFinalValidade is always null, which leaves the new row open until a later run
            ' closes it.
            If IsDate6(glDtInicioVigenciaFaixa) Then
                glbSQL = glbSQL & ", " & "#" & Format6(glDtInicioVigenciaFaixa, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & ", " & "null"
            End If


            'dtFinalValidade
            glbSQL = glbSQL & ", " & "null"

            ' inMovtoFuncao

            glbSQL = glbSQL & ", " & "0"
            ' The fixed start and end go to dtInicioValidadeSalario and dtFinalValidadeSalario.
            ' Each is null when it is not a date, and the closing step tests exactly that column.
            If IsDate6(glDtInicioVigenciaFixo) Then
                glbSQL = glbSQL & ", " & "#" & Format6(glDtInicioVigenciaFixo, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & ", " & "null"
            End If

            If IsDate6(glDtFinalVigenciaFixo) Then
                glbSQL = glbSQL & ", " & "#" & Format6(glDtFinalVigenciaFixo, "mm/dd/yyyy", 0, 0) & "#"

            Else
                glbSQL = glbSQL & ", " & "null"
            End If

            glbSQL = glbSQL & ", " & glCodigoIndexadorFixo
            glbSQL = glbSQL & ", " & glCodigoIndexadorFaixa
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlCotacaoFixo)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlCotacaoFaixa)
            ' "" is prefixed so a Null tpPagamento becomes an empty string, and its single quotes
            ' are doubled before it is wrapped in quotes.
            glbSQL = glbSQL & ", '" & Replace("" & rsFuncionario("tpPagamento").Value, "'", "''") & "'"

            glbSQL = glbSQL & ", 'S'"
            glbSQL = glbSQL & ", #" & Format6(VB.Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"

            glbSQL = glbSQL & ")"

            ' A failed insert closes the pass and leaves the method, skipping the remaining
            ' employees and stages.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then
                rsFuncionario.Close()
                Exit Sub
            End If

' Reached both after a successful insert and when the employee has no salary.
Prox:

            LocSeq = LocSeq + locTotal
            frmPrincipal.panStatus.FloodPercent = LocSeq
            'DoEvents para outros formularios não serem impedidos de ter acesso
            DoEvents6()
            rsFuncionario.MoveNext()
        Loop

        rsFuncionario.Close()

        frmPrincipal.pnlAviso.Caption = "Atualizando Histórico de Função"
        DoEvents6()


        ' CRIA HISTÓRICOS - FUNÇÃO
        '*************************


        'Monta a query para identificar os históricos a serem atualizados
        glbSQL = "SELECT Funcionario.cdLocal, Funcionario.tpPagamento,MovimentoFuncao.*, "
        ' This query joins each MovimentoFuncao row to its employee. It keeps the movement when no
        ' function-movement salary row (inMovtoFuncao = -1) for the same function, cdFuncaoCargo
        ' and motive has a dtHistorico between the movement's dtInicio and dtFim. It also keeps
        ' the movement when such a row exists but both of its salaries are 0, so those zero-amount
        ' rows are processed again.
        glbSQL = glbSQL & " Funcionario.cdCargo"
        glbSQL = glbSQL & " from MovimentoFuncao,Funcionario "
        glbSQL = glbSQL & " Where (not exists "
        glbSQL = glbSQL & " (select cdMatricula from HistoricoSalarial "
        glbSQL = glbSQL & " where (HistoricoSalarial.cdMatricula = MovimentoFuncao.cdMatricula "
        glbSQL = glbSQL & " and HistoricoSalarial.sqContrato = MovimentoFuncao.SqContrato) "
        glbSQL = glbSQL & " and HistoricoSalarial.cdCargo = MovimentoFuncao.cdFuncao"
        glbSQL = glbSQL & " and HistoricoSalarial.cdFuncaoCargo = MovimentoFuncao.cdFuncaoCargo"
        glbSQL = glbSQL & " and HistoricoSalarial.dtHistorico between dtInicio and dtFim"
        glbSQL = glbSQL & " and HistoricoSalarial.cdMotivo = MovimentoFuncao.cdMotivo"
        glbSQL = glbSQL & " and inMovtoFuncao = -1)"
        glbSQL = glbSQL & " or exists("
        glbSQL = glbSQL & " select cdMatricula from HistoricoSalarial "
        glbSQL = glbSQL & " where (HistoricoSalarial.cdMatricula = MovimentoFuncao.cdMatricula "
        glbSQL = glbSQL & " and HistoricoSalarial.sqContrato = MovimentoFuncao.SqContrato) "
        glbSQL = glbSQL & " and HistoricoSalarial.cdCargo = MovimentoFuncao.cdFuncao"
        glbSQL = glbSQL & " and HistoricoSalarial.cdFuncaoCargo = MovimentoFuncao.cdFuncaoCargo"
        glbSQL = glbSQL & " and HistoricoSalarial.dtHistorico between dtInicio and dtFim"
        glbSQL = glbSQL & " and HistoricoSalarial.cdMotivo = MovimentoFuncao.cdMotivo"
        glbSQL = glbSQL & " and inMovtoFuncao = -1 and vlSalario = 0 and VlSalarioFaixa =0))"
        ' The join condition comes after the OR group, and the parentheses make it apply to both
        ' cases.
        glbSQL = glbSQL & " and (Funcionario.cdMatricula = MovimentoFuncao.cdMatricula "
        glbSQL = glbSQL & " and Funcionario.sqContrato = MovimentoFuncao.SqContrato) "

        'Implementação da função de seleção SQL
        '***************************************

        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma, rsFuncionario) Then Exit Sub

        If Not rsFuncionario.EOF Then

            frmPrincipal.panStatus.Visible = True

            'Conforme os funcionários são movimentados o status de progresso é alterado

            rsFuncionario.MoveLast(0)
            rsFuncionario.MoveFirst()

            locTotal = 100 / rsFuncionario.RecordCount

        End If

        frmPrincipal.panStatus.FloodPercent = 0
        LocSeq = 0
        ' Here the progress step is added at the top of the loop, so skipped movements still count
        ' toward 100.
        Do While Not rsFuncionario.EOF
            LocSeq = LocSeq + locTotal
            frmPrincipal.panStatus.FloodPercent = LocSeq
            'DoEvents para outros formularios não serem impedidos de ter acesso
            DoEvents6()

            ' True and cdFuncao ask for the salary of the function held in the movement. A Null
            ' level is passed through TrataNulo before the call.
            GeraHistoricoSalarialFaixa_Fixo(rsFuncionario("cdMatricula").Value, rsFuncionario("Sqcontrato").Value, _
                                                            True, rsFuncionario("cdFuncao").Value, TrataNulo(rsFuncionario("nrNivelCargo").Value, "V"), rsFuncionario("nrSequenciaFaixa").Value, _
                                                            rsFuncionario("cdGrupoFaixaSalarial").Value, rsFuncionario("cdEstruturaSalarial").Value, glSalarioFaixa, _
                                                            glDtInicioVigenciaFixo, glDtFinalVigenciaFixo, glSalarioFixo, 0, _
                                                            glDtInicioVigenciaFaixa, glCodigoIndexadorFixo, glCodigoIndexadorFaixa, glDtFinalVigenciaFaixa, glCodigoIndexadorQuinquenio, glHorasFaixa)
            ' Movements whose function carries no salary are skipped entirely, with no update and
            ' no insert.
            If glSalarioFixo = 0 And glSalarioFaixa = 0 Then GoTo Prox2


            vlCotacaoFixo = 0
            vlCotacaoFaixa = 0
            '1) Avaliar Salário Fixo


            'SE frequencia de pagamento da cotação for mensal pega a cotação
            'do primeiro dia do mes, se não pega o cadastrado.
            If glCodigoIndexadorFixo > 0 Then
                glbSQL = "Select * from Cotacao"
                glbSQL = glbSQL & " where cdIndicador = " & glCodigoIndexadorFixo
                glbSQL = glbSQL & " and DtCotacao = #" & (Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0)) & "# "

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    vlCotacaoFixo = glbSnapShot("VlCotacao").Value
                End If
                glbSnapShot.Close()
                ' When the fixed indexer exists, the fixed validity is replaced by the movement's
                ' period, overriding the dates returned by GeraHistoricoSalarialFaixa_Fixo.
                glDtInicioVigenciaFixo = rsFuncionario("dtInicio").Value
                glDtFinalVigenciaFixo = rsFuncionario("dtFim").Value
            End If

            '2)  Avaliar Salário Faixa

            If glCodigoIndexadorFaixa > 0 Then

                glbSQL = "Select * from Cotacao"
                glbSQL = glbSQL & " where cdIndicador = " & glCodigoIndexadorFaixa
                'SE frequencia de pagamento da cotação for mensal pega a cotação
                'do primeiro dia do mes, se não pega o cadastrado.

                glbSQL = glbSQL & " and DtCotacao = #" & (Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0)) & "# "

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    vlCotacaoFaixa = glbSnapShot("VlCotacao").Value
                End If
                glbSnapShot.Close()
                ' Likewise, the band validity becomes the movement's dtInicio and dtFim when a
                ' band indexer exists.
                glDtInicioVigenciaFaixa = rsFuncionario("dtInicio").Value
                glDtFinalVigenciaFaixa = rsFuncionario("dtFim").Value

            End If


            'Encerra o último histórico

            glbSQL = " where cdMatricula =" & rsFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato =" & rsFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & " and cdCargo =" & rsFuncionario("cdFuncao").Value
            glbSQL = glbSQL & " and cdFuncaoCargo =" & QUOTE & supDuplicaAspas(rsFuncionario("cdFuncaoCargo").Value) & QUOTE
            glbSQL = glbSQL & " and inMovtoFuncao = -1"
            glbSQL = glbSQL & " order by DtHistorico"

            ' This function's movement rows are logged before the latest one may be changed.
            GeraHistoricoSalarialLOG(glbSQL, 12)


            ' For movement rows, cdCargo holds the function code, and inMovtoFuncao = -1 restricts
            ' the lookup to those rows.
            glbSQL = "Select * from HistoricoSalarial"
            glbSQL = glbSQL & " where cdMatricula =" & rsFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato =" & rsFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & " and cdCargo =" & rsFuncionario("cdFuncao").Value
            glbSQL = glbSQL & " and cdFuncaoCargo =" & QUOTE & supDuplicaAspas(rsFuncionario("cdFuncaoCargo").Value) & QUOTE
            glbSQL = glbSQL & " and inMovtoFuncao = -1"
            glbSQL = glbSQL & " order by DtHistorico"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenSnapshot, glbPlataforma) Then Exit Sub

            ' An existing movement row is updated instead of a new one being added, and the jump
            ' to Prox2 skips the insert.
            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveLast(0)

                If IsDate6(glbSnapShot("dtInicioValidadeSalario").Value) Then
                    glbSQL = "update HistoricoSalarial "
                    ' Unlike the regular stage, the end date here is the movement's dtFim and the
                    ' fixed amount is rewritten. This is how zero-salary rows picked by the second
                    ' half of the selection receive their values.
                    glbSQL = glbSQL & " set dtFinalValidadeSalario =#" & Format6(rsFuncionario("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", vlSalario =" & supConverteNumeroFormatoAmericano(glSalarioFixo)
                    glbSQL = glbSQL & ", dtGeracao =#" & Format6(VB.Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"
                    glbSQL = glbSQL & ", inSistema = 'S'"
                    glbSQL = glbSQL & " where cdMatricula =" & glbSnapShot("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato =" & glbSnapShot("Sqcontrato").Value
                    glbSQL = glbSQL & " and dtHistorico =#" & Format6(glbSnapShot("dtHistorico").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and cdCargo =" & glbSnapShot("cdCargo").Value
                    glbSQL = glbSQL & " and cdFuncaoCargo =" & QUOTE & supDuplicaAspas(glbSnapShot("cdFuncaoCargo").Value) & QUOTE
                    glbSQL = glbSQL & " and cdMotivo =" & glbSnapShot("CdMotivo").Value
                    glbSQL = glbSQL & " and inSimulado = 0"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then
                        rsFuncionario.Close()
                        Exit Sub
                    End If
                End If

                If IsDate6(glbSnapShot("dtValidade").Value) Then
                    glbSQL = "update HistoricoSalarial "
                    glbSQL = glbSQL & " set dtFinalValidade =#" & Format6(rsFuncionario("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#"
                    ' The band end, band amount and band hours are refreshed together in one
                    ' statement.
                    glbSQL = glbSQL & ", vlSalarioFaixa =" & supConverteNumeroFormatoAmericano(glSalarioFaixa)
                    glbSQL = glbSQL & ", nrHorasSalarioFaixa =" & supConverteNumeroFormatoAmericano(glHorasFaixa)
                    glbSQL = glbSQL & ", dtGeracao =#" & Format6(VB.Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"
                    glbSQL = glbSQL & ", inSistema = 'S'"
                    glbSQL = glbSQL & " where cdMatricula =" & glbSnapShot("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato =" & glbSnapShot("Sqcontrato").Value
                    glbSQL = glbSQL & " and dtHistorico =#" & Format6(glbSnapShot("dtHistorico").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and cdCargo =" & glbSnapShot("cdCargo").Value
                    glbSQL = glbSQL & " and cdFuncaoCargo =" & QUOTE & supDuplicaAspas(glbSnapShot("cdFuncaoCargo").Value) & QUOTE
                    glbSQL = glbSQL & " and cdMotivo =" & glbSnapShot("CdMotivo").Value

                    glbSQL = glbSQL & " and inSimulado = 0"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then
                        rsFuncionario.Close()
                        Exit Sub
                    End If
                End If

                ' The jump is taken whether or not either update ran, so an existing row never
                ' leads to a second insert.
                GoTo Prox2
            End If


            ' Reached only when the movement has no row yet. It uses the same 27 columns as the
            ' regular insert, but cdCargo is the function, cdMotivo comes from the movement, and
            ' inMovtoFuncao is -1 so later lookups find it.
            glbSQL = "INSERT INTO HistoricoSalarial ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "dtHistorico, "
            glbSQL = glbSQL & "cdCargo, "
            glbSQL = glbSQL & "nrNivelCargo,"
            glbSQL = glbSQL & "cdFuncaoCargo, "
            glbSQL = glbSQL & "InSimulado, "
            glbSQL = glbSQL & "CdMotivo, "
            glbSQL = glbSQL & "nrSequenciaFaixa, "
            glbSQL = glbSQL & "cdGrupoFaixaSalarial, "
            glbSQL = glbSQL & "cdEstruturaSalarial, "
            glbSQL = glbSQL & "nrHorasSalarioFaixa, "
            glbSQL = glbSQL & "vlSalarioFaixa,"
            glbSQL = glbSQL & "VlSalario, "
            glbSQL = glbSQL & "dtGravacao,"
            glbSQL = glbSQL & "dtValidade,"
            glbSQL = glbSQL & "dtFinalValidade,"
            glbSQL = glbSQL & "inMovtoFuncao, "
            glbSQL = glbSQL & "dtInicioValidadeSalario,"
            glbSQL = glbSQL & "dtFinalValidadeSalario,"
            glbSQL = glbSQL & "cdIndicadorSalarioFixo,"
            glbSQL = glbSQL & "cdIndicadorSalarioFaixa,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFixo,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFaixa,"
            glbSQL = glbSQL & "tpPagamento,"
            glbSQL = glbSQL & "inSistema,"
            glbSQL = glbSQL & "dtGeracao)"
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & rsFuncionario("cdMatricula").Value
            glbSQL = glbSQL & ", " & rsFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & rsFuncionario("cdFuncao").Value
            glbSQL = glbSQL & ", " & rsFuncionario("nrNivelCargo").Value
            glbSQL = glbSQL & ", " & QUOTE & supDuplicaAspas(rsFuncionario("cdFuncaoCargo").Value) & QUOTE
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", " & rsFuncionario("CdMotivo").Value
            glbSQL = glbSQL & ", " & rsFuncionario("nrSequenciaFaixa").Value
            glbSQL = glbSQL & ", " & rsFuncionario("cdGrupoFaixaSalarial").Value
            glbSQL = glbSQL & ", " & rsFuncionario("cdEstruturaSalarial").Value
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glHorasFaixa)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glSalarioFaixa)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glSalarioFixo)
            ' After dtGravacao, dtValidade and dtFinalValidade take the band validity; for an
            ' indexed band this is the movement's period.
            glbSQL = glbSQL & ", #" & Format6(VB.Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"

            'dtInicio
            glbSQL = glbSQL & ", #" & Format6(glDtInicioVigenciaFaixa, "mm/dd/yyyy", 0, 0) & "#"

            'DtFinal
            glbSQL = glbSQL & ", #" & Format6(glDtFinalVigenciaFaixa, "mm/dd/yyyy", 0, 0) & "#"

            ' inMovtoFuncao

            glbSQL = glbSQL & ", -1"
            ' The fixed validity keeps the null fallback used in the regular stage.
            If IsDate6(glDtInicioVigenciaFixo) Then
                glbSQL = glbSQL & ", " & "#" & Format6(glDtInicioVigenciaFixo, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & ", " & "null"
            End If

            If IsDate6(glDtFinalVigenciaFixo) Then
                glbSQL = glbSQL & ", " & "#" & Format6(glDtFinalVigenciaFixo, "mm/dd/yyyy", 0, 0) & "#"

            Else
                glbSQL = glbSQL & ", " & "null"
            End If

            ' Indexer codes and quotations follow in the same order as in the column list.
            glbSQL = glbSQL & ", " & glCodigoIndexadorFixo
            glbSQL = glbSQL & ", " & glCodigoIndexadorFaixa
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlCotacaoFixo)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlCotacaoFaixa)
            glbSQL = glbSQL & ", '" & Replace("" & rsFuncionario("tpPagamento").Value, "'", "''") & "'"

            glbSQL = glbSQL & ", 'S'"
            glbSQL = glbSQL & ", #" & Format6(VB.Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#"

            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDBOpenDynaset, glbPlataforma) Then
                rsFuncionario.Close()
                Exit Sub
            End If

' Shared end of the loop body for skipped, updated and inserted movements.
Prox2:

            rsFuncionario.MoveNext()
        Loop

        rsFuncionario.Close()

        ' The panel is hidden only here; every early exit leaves it as it was.
        frmPrincipal.panStatus.Visible = False

        Exit Sub

TrataErro:
        ' supVerificaErro classifies the error: 1 retries the failing statement with Resume, and 2
        ' leaves the method. Any other result falls through to End Sub and also returns.
        Select Case supVerificaErro(Err)

        Case 1
            Resume
        Case 2
            Exit Sub

        End Select


    End Sub


End Module
