' Removes an employee contract and its related rows from the origin company, and validates the
' grid cells that map absence codes and branch codes from the origin company to the destination
' company. ExcluiOrigem first records the origin-to-destination match in the work table named by
' glfNomeWork3, then makes one call per table for the matricula and contract. It handles the
' person and the dependents only when no remaining employee or dependent row still points at them.
' The two Valida_ routines check cells of the TrgCorr grid: they look codes up in the origin or
' the destination database and write the results into the shared arrays glfFaltaCorr and
' glfFilialCorr. ExcluiOrigem reads class fields such as glfMatriculaNova, glfCdPessoaDestino and
' glfCdPessoaDependente, so these must be set before it runs.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SUControls

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Clears the origin side of one matricula/contract (PMat, PCon) and its person pPessoa. Each
    ''' step returns a Boolean, and the first False ends the sub at once. Later tables, the person
    ''' and the dependents are then left as they are, and nothing already done is rolled back here.
    ''' Between the per-table steps and the person steps, a DELETE removes every
    ''' HISTORICO_TEMPO_SERVICO_REV_FAIXA row whose FK_HISTORICO_TEMPO_SERVICO_REVERSAO no longer
    ''' has a parent. That DELETE covers the whole table, not only this employee. Any exception goes
    ''' to supTrataErro in the outer Catch.
    ''' </summary>
    Private Sub ExcluiOrigem(ByVal PMat As String, ByVal PCon As String, ByVal pPessoa As Double)

        ' Recordset reused for three kinds of lookup: other employees of the person, dependents
        ' listed in work3, and remaining references to each dependent. Every use is followed by a
        ' Finally that closes it, so each new query starts from a closed object.
        Dim Funcional As DAORecordset

        Try
            ' Reset at every call. This method itself only ever writes 0 here.
            glfErroDuranteProcessoExclusao = 0


            'Insere Match na tabela work3
            supCreateRecordset(String.Format( _
                "INSERT INTO {0} " & vbCrLf & _
                "(" & vbCrLf & _
                "	CdMatricula" & vbCrLf & _
                "	,SqContrato" & vbCrLf & _
                "	,cdMatriculaDestino" & vbCrLf & _
                "	,cdPessoa" & vbCrLf & _
                "	,cdPessoaDestino" & vbCrLf & _
                "	,cdPessoaDep" & vbCrLf & _
                "	,cdPessoaDepDestino" & vbCrLf & _
                ")" & vbCrLf & _
                "VALUES " & vbCrLf & _
                "(" & vbCrLf & _
                "	{1}" & vbCrLf & _
                "	,{2}" & vbCrLf & _
                "	,{3}" & vbCrLf & _
                "	,{4}" & vbCrLf & _
                "	,{5}" & vbCrLf & _
                "	,{6}" & vbCrLf & _
                "	,{7}" & vbCrLf & _
                ")", _
                glfNomeWork3, PMat, PCon, glfMatriculaNova, pPessoa, glfCdPessoaDestino, 0, 0), _
                128, _
                glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, _
                TipoRecordset.trSQLPassThrough, _
                glbPlataforma)
            ' Gives the UI a chance to process pending messages before the long chain of per-table
            ' calls starts.
            VB6Methods.DoEvents6()

            'Deleta BaseEncargos
            '-------------
            If Not ProcuraFuncRelacionamentos("BaseEncargos", PMat, PCon) Then
                ' The calls from here on run in the order shown and each one handles one table for
                ' PMat/PCon. Moving a call changes which tables have already been handled when a
                ' later call returns False and stops the sub.
                Exit Sub
            End If
            '-------------

            'Deleta Benefeciario
            '-------------------
            If Not ProcuraFuncRelacionamentos("Beneficiario", PMat, PCon) Then
                Exit Sub
            End If
            '-------------------

            'Deleta Cheque
            '-------------
            If Not ProcuraFuncRelacionamentos("Cheque", PMat, PCon) Then
                Exit Sub
            End If
            '-------------

            'Deleta ControleProcesso
            '-----------------------
            If Not ProcuraFuncRelacionamentos("ControleProcesso", PMat, PCon) Then
                Exit Sub
            End If
            '-----------------------

            'Deleta ContratoAnterior
            '-----------------------
            If Not ProcuraFuncRelacionamentos("ContratoAnterior", PMat, PCon) Then
                Exit Sub
            End If
            '-----------------------

            'Deleta DepenteVerba
            '-------------------
            If Not ProcuraFuncRelacionamentos("DependenteVerba", PMat, PCon) Then
                Exit Sub
            End If
            '-------------------

            'Deleta EventoFuncioanl
            '----------------------
            If Not ProcuraFuncRelacionamentos("EventoFuncional", PMat, PCon) Then
                Exit Sub
            End If
            '----------------------

            'Deleta FichaFinanceira
            '----------------------
            If Not ProcuraFuncRelacionamentos("FichaFinanceira", PMat, PCon) Then
                Exit Sub
            End If
            '----------------------

            'Deleta FGTS
            '-----------
            If Not ProcuraFuncRelacionamentos("Fgts", PMat, PCon) Then
                Exit Sub
            End If
            '-----------

            'Deleta funcionario
            '------------------
            If Not ProcuraFuncRelacionamentos("Funcionario", PMat, PCon) Then
                ' This call handles the Funcionario table itself. Many history and movement tables
                ' are still handled after it.
                Exit Sub
            End If
            '------------------

            'Deleta FuncionarioLinha
            '-----------------------
            If Not ProcuraFuncRelacionamentos("FuncionarioLinha", PMat, PCon) Then
                Exit Sub
            End If
            '-----------------------

            'Deleta FuncionarioMensagem
            '--------------------------
            If Not ProcuraFuncRelacionamentos("FuncionarioMensagem", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------------

            'Deleta HistoricoAfastamento
            '------------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoAfastamento", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------------

            'Deleta HistoricoAfastamentoIntervalo
            '--------------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoAfastamentoIntervalo", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------------------

            'Deleta HistoricoAgenteNocivo
            '----------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoAgenteNocivo", PMat, PCon) Then
                Exit Sub
            End If
            '----------------------------

            'Deleta HistoricoAlteracaoCadastral
            '----------------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoAlteracaoCadastral", PMat, PCon) Then
                Exit Sub
            End If
            '----------------------------------

            'Deleta HistoricoBancario
            '------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoBancario", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'Deleta HistoricoCargo
            '---------------------
            If Not ProcuraFuncRelacionamentos("HistoricoCargo", PMat, PCon) Then
                Exit Sub
            End If
            '---------------------

            'Deleta HistoricoSalarial
            '------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoSalarial", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'Deleta HistoricoCedencia
            '------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoCedencia", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'Deleta HistoricoFaixaTempo
            '----------------------

            If Not ProcuraFuncRelacionamentos("HistoricoFaixaTempo", PMat, PCon) Then
                Exit Sub
            End If
            '----------------------

            'Deleta HistoricoFaixaTempoConcessao
            '--------------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoFaixaTempoConcessao", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------------------

            'Deleta HistoricoFaixaTempoPagto
            '--------------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoFaixaTempoPagto", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------------------

            'Deleta historicoFuncionario
            '--------------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoFuncionario", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------------------

            'Deleta HistoricoFundoPrevidencia
            '--------------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoFundoPrevidencia", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------------------

            'Deleta HistoricoIndicadorFuncional
            '--------------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoIndicadorFuncional", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------------------

            'Deleta HistoricoLotacao
            '-----------------------
            If Not ProcuraFuncRelacionamentos("HistoricoLotacao", PMat, PCon) Then
                Exit Sub
            End If
            '-----------------------

            'Deleta HistoricoRescisao
            '------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoRescisao", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'Deleta HistoricoSalarial
            '------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoSalarial", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'Deleta HistoricoSindicato
            '-------------------------
            If Not ProcuraFuncRelacionamentos("HistoricoSindicato", PMat, PCon) Then
                Exit Sub
            End If
            '-------------------------

            'Deleta HistoricoVinculo
            '-----------------------
            If Not ProcuraFuncRelacionamentos("HistoricoVinculo", PMat, PCon) Then
                Exit Sub
            End If
            '-----------------------

            'Deleta MovimentoAtoLegal
            '-----------------------
            If Not ProcuraFuncRelacionamentos("MovimentoAtoLegal", PMat, PCon) Then
                Exit Sub
            End If
            '-----------------------

            'Deleta MovimentoEmprestimo
            '--------------------------
            If Not ProcuraFuncRelacionamentos("MovimentoEmprestimo", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------------

            'Deleta MovimentoEscala
            '----------------------
            If Not ProcuraFuncRelacionamentos("MovimentoEscala", PMat, PCon) Then
                Exit Sub
            End If
            '----------------------

            'Deleta MovimentoFaixaTempo
            '----------------------
            If Not ProcuraFuncRelacionamentos("MovimentoFaixaTempo", PMat, PCon) Then
                Exit Sub
            End If
            '----------------------

            'Deleta MovimentoFixo
            '--------------------
            If Not ProcuraFuncRelacionamentos("MovimentoFixo", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------


            'DELETAR MOVIMENTO_FREQUENCIA
            '--------------------
            If Not ProcuraFuncRelacionamentos("MovimentoFrequencia", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------


            'DELETAR MOVIMENTO_FUNCAO
            '--------------------
            If Not ProcuraFuncRelacionamentos("MovimentoFuncao", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------

            'MOVIMENTO_TRANSPORTE
            '--------------------
            If Not ProcuraFuncRelacionamentos("MovimentoTransporte", PMat, PCon) Then
                Exit Sub
            End If
            '--------------------

            'Deleta MovimentoVariavel
            '------------------------
            If Not ProcuraFuncRelacionamentos("MovimentoVariavel", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'Deleta Periodo13SAquisicao
            '----------------------
            If Not ProcuraFuncRelacionamentos("Periodo13SAquisicao", PMat, PCon) Then
                Exit Sub
            End If
            '----------------------

            'Deleta Periodo13SAquisicaoMesesTrab
            '---------------------------
            If Not ProcuraFuncRelacionamentos("Periodo13SAquisicaoMesesTrab", PMat, PCon) Then
                Exit Sub
            End If
            '---------------------------

            'Deleta Periodo13SParcelas
            '-------------------------
            If Not ProcuraFuncRelacionamentos("Periodo13SParcelas", PMat, PCon) Then
                Exit Sub
            End If
            '-------------------------

            'Deleta PeriodoAquisicao
            '-------------------------
            If Not ProcuraFuncRelacionamentos("PeriodoAquisicao", PMat, PCon) Then
                Exit Sub
            End If
            '-------------------------

            'Deleta PeriodoConcessao
            '-------------------------
            If Not ProcuraFuncRelacionamentos("PeriodoConcessao", PMat, PCon) Then
                Exit Sub
            End If
            '-------------------------

            'Deleta Periodo13SAquisicaoProvisao
            '-------------------------
            If Not ProcuraFuncRelacionamentos("Periodo13SAquisicaoProvisao", PMat, PCon) Then
                Exit Sub
            End If
            '-------------------------

            'Deleta PeriodoAquisicaoProvisao
            '-------------------------
            If Not ProcuraFuncRelacionamentos("PeriodoAquisicaoProvisao", PMat, PCon) Then
                Exit Sub
            End If
            '-------------------------

            'DELETA PPPCat
            '-------------------------
            If Not ProcuraFuncRelacionamentos("PPPCat", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'DELETA PPPControle
            '-------------------------
            If Not ProcuraFuncRelacionamentos("PPPControle", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'DELETA PPPEmissao
            '-------------------------
            If Not ProcuraFuncRelacionamentos("PPPEmissao", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'DELETA PPPEPI
            '-------------------------
            If Not ProcuraFuncRelacionamentos("PPPEPI", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'DELETA FICHAFINANCEIRAHEADER
            '-------------------------
            If Not ProcuraFuncRelacionamentos("FichaFinanceiraHeader", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'DELETA FICHA_FINANCEIRA_HEADER_SIST
            '-------------------------
            If Not ProcuraFuncRelacionamentos("FichaFinanceiraHeaderSistema", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'DELETA MOVIMENTO_FUNCAO_SISTEMA
            '-------------------------
            If Not ProcuraFuncRelacionamentos("MovimentoFuncaoSistema", PMat, PCon) Then
                Exit Sub
            End If
            '------------------------

            'DELETA Movimento_Geracao_Beneficio
            '-------------------------
            If Not ProcuraFuncRelacionamentos2("MOVIMENTO_GERACAO_BENEFICIO", PMat, PCon) Then
                ' The tables passed to ProcuraFuncRelacionamentos2 are given by their underscored
                ' physical names rather than the camel-case names used with
                ' ProcuraFuncRelacionamentos, and they go through that separate helper.
                Exit Sub
            End If
            '------------------------

            '------------------------
            'DELETA HISTORICOTEMPOSERVICO
            '------------------------
            If Not ProcuraFuncRelacionamentos("HISTORICOTEMPOSERVICO", PMat, PCon) Then
                Exit Sub
            End If

            '------------------------
            'DELETA HISTORICOTEMPOSERVICOCONTR
            '------------------------
            If Not ProcuraFuncRelacionamentos("HISTORICOTEMPOSERVICOCONTR", PMat, PCon) Then
                Exit Sub
            End If

            '------------------------
            'DELETA HISTORICO_TEMPO_SERVICO_CONTR_FAIXA
            '------------------------
            If Not ProcuraFuncRelacionamentos2("HISTORICO_TEMPO_SERVICO_CONTR_FAIXA", PMat, PCon) Then
                Exit Sub
            End If

            '------------------------
            'DELETA HIST_TEMPO_SERVICO_PARCELA
            '------------------------
            If Not ProcuraFuncRelacionamentos2("HIST_TEMPO_SERVICO_PARCELA", PMat, PCon) Then
                Exit Sub
            End If

            '------------------------
            'DELETA HISTORICO_TEMPO_SERVICO_REVERSAO
            '------------------------
            If Not ProcuraFuncRelacionamentos2("HISTORICO_TEMPO_SERVICO_REVERSAO", PMat, PCon) Then
                Exit Sub
            End If

            'DELETA HISTORICO_TEMPO_SERVICO_REV_FAIXA
            '------------------------
            If Not supCreateRecordset( _
                "DELETE" & vbCrLf & _
                "FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA" & vbCrLf & _
                "WHERE NOT EXISTS (" & vbCrLf & _
                "		SELECT TOP 1 PKID" & vbCrLf & _
                "		FROM HISTORICO_TEMPO_SERVICO_REVERSAO" & vbCrLf & _
                "		WHERE HISTORICO_TEMPO_SERVICO_REVERSAO.PKID = HISTORICO_TEMPO_SERVICO_REV_FAIXA.FK_HISTORICO_TEMPO_SERVICO_REVERSAO" & vbCrLf & _
                "		)", _
                0, _
                Nothing, _
                glbDatabaseEmpresaODBC, _
                TipoRecordset.trSQLPassThrough, _
                glbPlataforma _
                ) Then _
                Exit Sub

            '------------------------
            'Verifica se Pessoa esta sendo usada por outro funcionario que nao seja o origem e 
            'Nao exclui Tabela de usuario, nem endereco
            '------------------------
            If Not supCreateRecordset( _
                "SELECT TOP 1 cdmatricula FROM Funcionario WHERE cdPessoa = " & pPessoa, _
                128, _
                glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, _
                TipoRecordset.trRecordsetWork, _
                glbPlataforma, Funcional) Then Exit Sub

            ' By this point the Funcionario rows for PMat/PCon have already been handled, so a row
            ' found for cdPessoa = pPessoa belongs to another employee. In that case the sub ends
            ' and the shared person, photo, address and dependents are kept.
            Try
                With Funcional
                    If Err.Number = 0 Then
                        If Not .EOF Then
                            ' Exit Sub inside the Try still runs the Finally below, so the
                            ' recordset is closed on this path too.
                            Exit Sub
                        End If
                    End If
                End With
            Finally
                ' Closes the recordset even when the Exit Sub above was taken.
                Funcional.Close()
            End Try

            'Deleta pessoa
            '------------------------
            If Not ProcuraFuncRelacionamentosPessoa("Pessoa", pPessoa, 0) Then
                ' From here the calls work on the person (pPessoa) rather than the
                ' matricula/contract. The third argument is 0 because no dependent is involved.
                Exit Sub
            End If

            'Deleta Foto
            '------------------------
            If Not ProcuraFuncRelacionamentosPessoa("Foto", pPessoa, 0) Then
                Exit Sub
            End If

            'Deleta EnderecoPessoa
            '------------------------
            If Not ProcuraFuncRelacionamentosPessoa("EnderecoPessoa", pPessoa, 0) Then
                Exit Sub
            End If

            'Deleta EventoFuncional
            '------------------------
            If Not ProcuraFuncRelacionamentosPessoa("EventoFuncional", pPessoa, 0) Then
                Exit Sub
            End If

            ' UBound6 of 0 means the user chose no dependents. The dependents are then taken from
            ' work3 rows for this person with cdPessoaDep greater than 0. The insert at the top of
            ' this sub always writes 0 there, so such rows must already exist from earlier
            ' inserts.
            If VB6ArrayMethods.UBound6(glfCdPessoaDependente, 1) = 0 Then ' Nenhum informado pelo usuario

                ' The return value is not checked. Instead, Err.Number is tested inside the With
                ' before the rows are read.
                supCreateRecordset( _
                    "SELECT *" & vbCrLf & _
                    "FROM " & glfNomeWork3 & vbCrLf & _
                    "WHERE cdPessoa = " & pPessoa & vbCrLf & _
                    	"AND cdPessoadep > 0", _
                    128, _
                    glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, _
                    TipoRecordset.trRecordsetWork, _
                    glbPlataforma, _
                    Funcional _
                    )

                Try
                    With Funcional

                        If Err.Number = 0 Then

                            While Not .EOF

                                ' Runs once per work3 row. A False from any dependent stops the
                                ' whole sub, and the Finally still closes the recordset.
                                If Not ProcuraFuncRelacionamentosPessoa("Pessoa", !cdPessoadep.Value, 0) Then Exit Sub
                                .MoveNext()
                            End While

                            ' Called only after every listed dependent has been processed. The 0
                            ' in the third argument means no single dependent is singled out.
                            If Not ProcuraFuncRelacionamentosPessoa("Dependente", pPessoa, 0) Then
                                Exit Sub
                            End If
                        End If

                    End With
                Finally
                    Funcional.Close()
                End Try
            End If

            ' The loop starts at index 1, so index 0 of glfCdPessoaDependente is never read. When
            ' the upper bound is 0 the body does not run. The bound must fit in a Short, or the
            ' conversion raises an overflow that the outer Catch reports.
            For i As Short = 1 To VB6ArrayMethods.UBound6(glfCdPessoaDependente, 1)
                ' Entries of 0 or below are skipped, so unused slots in the array do nothing.
                ' Positive entries go through photo, address, event, Dependente link, work3 log
                ' and the final reference checks.
                If glfCdPessoaDependente(i) > 0 Then

                    'Deleta EventoFuncional, endereco e foto e user
                    '----------------------------------------------
                    If Not ProcuraFuncRelacionamentosPessoa("Foto", glfCdPessoaDependente(i), 0) Then Exit Sub

                    'Deleta Endereco Pessoa
                    '-----------------------------------
                    If Not ProcuraFuncRelacionamentosPessoa("EnderecoPessoa", glfCdPessoaDependente(i), 0) Then Exit Sub

                    'Deleta EventoFuncionais do dependente origem   
                    '------------------------
                    If Not ProcuraFuncRelacionamentosPessoa("EventoFuncional", glfCdPessoaDependente(i), 0) Then Exit Sub
                    '----------------------------------------------

                    If Not ProcuraFuncRelacionamentosPessoa("Dependente", pPessoa, glfCdPessoaDependente(i)) Then Exit Sub

                    'Insere Match na tabela work3
                    supCreateRecordset(String.Format( _
                        "INSERT INTO {0} " & vbCrLf & _
                        "(" & vbCrLf & _
                        "	CdMatricula" & vbCrLf & _
                        "	,SqContrato" & vbCrLf & _
                        "	,cdMatriculaDestino" & vbCrLf & _
                        "	,cdPessoa" & vbCrLf & _
                        "	,cdPessoaDestino" & vbCrLf & _
                        "	,cdPessoaDep" & vbCrLf & _
                        "	,cdPessoaDepDestino" & vbCrLf & _
                        ")" & vbCrLf & _
                        "VALUES " & vbCrLf & _
                        "(" & vbCrLf & _
                        "	{1}" & vbCrLf & _
                        "	,{2}" & vbCrLf & _
                        "	,{3}" & vbCrLf & _
                        "	,{4}" & vbCrLf & _
                        "	,{5}" & vbCrLf & _
                        "	,{6}" & vbCrLf & _
                        "	,{7}" & vbCrLf & _
                        ")", _
                        glfNomeWork3, PMat, PCon, glfMatriculaNova, pPessoa, glfCdPessoaDestino, glfCdPessoaDependente(i), 0), _
                        128, _
                        glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, _
                        TipoRecordset.trSQLPassThrough, _
                        glbPlataforma)

                    ' The Dependente link between pPessoa and this dependent was handled just
                    ' above. A remaining row means another holder still lists this person as a
                    ' dependent. If this query fails, Exit For ends the loop and with it the sub,
                    ' since nothing follows the loop.
                    If Not supCreateRecordset( _
                        "SELECT TOP 1 cdpessoa FROM Dependente WHERE cdPessoadependente = " & glfCdPessoaDependente(i), _
                        128, _
                        glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, _
                        TipoRecordset.trRecordsetWork, _
                        glbPlataforma, Funcional) Then Exit For

                    Try
                        With Funcional
                            If Err.Number = 0 Then
                                If Not .EOF Then
                                    ' Continue For keeps the dependent's Pessoa row and moves to
                                    ' the next index. The Finally still closes the recordset
                                    ' first.
                                    Continue For
                                End If
                            End If
                        End With
                    Finally
                        Funcional.Close()
                    End Try

                    ' Second guard: a dependent who is also an employee in Funcionario keeps the
                    ' Pessoa row. For example, if the dependent id is also an employee's cdPessoa,
                    ' this finds a row and the loop skips to the next index.
                    If Not supCreateRecordset( _
                        "SELECT TOP 1 cdpessoa FROM Funcionario WHERE cdPessoa = " & glfCdPessoaDependente(i), _
                        128, _
                        glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, _
                        TipoRecordset.trRecordsetWork, _
                        glbPlataforma, Funcional) Then Exit For

                    Try
                        With Funcional
                            If Err.Number = 0 Then
                                If Not .EOF Then
                                    Continue For
                                End If
                            End If
                        End With
                    Finally
                        Funcional.Close()
                    End Try

                    ' Reached only when neither Dependente nor Funcionario references this
                    ' dependent. Both branches of the If are empty, so a False here does not stop
                    ' the loop.
                    If Not ProcuraFuncRelacionamentosPessoa("Pessoa", glfCdPessoaDependente(i), 0) Then
                    Else
                    End If

                End If
            Next

        Catch

            ' Catches any exception from the steps above, including a failed work3 insert or a
            ' closed-recordset error, and hands it to supTrataErro. The sub then returns normally.
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Cell check for the absence-code mapping grid. Column 1 holds the origin code and column 3
    ''' the destination code. Other columns and empty values leave the row unchanged. Setting Cancel
    ''' to True rejects the edit.
    ''' </summary>
    Private Sub Valida_Faltas(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)

        Try
            Select Case Col
                Case 1
                    If Value <> "" Then
                        ' The description is looked up in the origin company database. An empty
                        ' result means the code does not exist there, and the lookup result is
                        ' stored in campo2 before any further check.
                        glfFaltaCorr(Row).campo2 = ProcuraFalta(Value, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                        If glfFaltaCorr(Row).campo2 = "" Then
                            supSMsgBox("Falta não cadastrada!" & "", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' Values are compared with Val, so "07" and "7" count as the same
                            ' code. The current row (i = Row) is excluded, so entering the same
                            ' value again in the same row is accepted.
                            For i As Integer = 1 To VB6ArrayMethods.UBound6(glfFaltaCorr, 1)
                                If glfFaltaCorr(i).campo1 <> "" Then
                                    If Val(glfFaltaCorr(i).campo1) = Val(Value) And i <> Row Then
                                        supSMsgBox("Falta já informada!" & "", vbExclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            Next
                        End If
                        ' Only a code that passed both checks is stored in campo1.
                        ' TrgCorr.Refresh(0) redraws the grid so that the new description shows.
                        glfFaltaCorr(Row).campo1 = Value
                        TrgCorr.Refresh(0)
                    End If
                Case 3
                    If Value <> "" Then
                        ' The destination code is looked up in the destination company database
                        ' instead. No duplicate check is made for this column, so several origin
                        ' codes may map to the same destination code.
                        glfFaltaCorr(Row).campo4 = ProcuraFalta(Value, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                        If glfFaltaCorr(Row).campo4 = "" Then
                            supSMsgBox("Falta não cadastrada!" & "", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glfFaltaCorr(Row).campo3 = Value
                            TrgCorr.Refresh(0)
                        End If
                    End If
            End Select
        Catch
            ' Errors, for example a Row outside the bounds of glfFaltaCorr, are passed to
            ' supTrataErro. Cancel then keeps whatever value it had on entry.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same cell check as Valida_Faltas, applied to branch codes held in glfFilialCorr. Column 1 is
    ''' checked against the origin database, with a duplicate check that uses Val. Column 3 is
    ''' checked against the destination database only.
    ''' </summary>
    Private Sub Valida_Filiais(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)

        Try
            Select Case Col
                Case 1
                    If Value <> "" Then
                        glfFilialCorr(Row).campo2 = ProcuraFilial(Value, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                        If glfFilialCorr(Row).campo2 = "" Then
                            supSMsgBox("Filial não cadastrada!" & "", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' Row indexes start at 1, matching the loop in Valida_Faltas. A code
                            ' whose Val matches another row's campo1 is rejected even if the text
                            ' differs, for example "010" against "10".
                            For i As Integer = 1 To VB6ArrayMethods.UBound6(glfFilialCorr, 1)
                                If glfFilialCorr(i).campo1 <> "" Then
                                    If Val(glfFilialCorr(i).campo1) = Val(Value) And i <> Row Then
                                        supSMsgBox("Filial já informada!" & "", vbExclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            Next
                        End If
                        glfFilialCorr(Row).campo1 = Value
                        TrgCorr.Refresh(0)
                    End If
                Case 3
                    If Value <> "" Then
                        ' A destination branch not found leaves campo3 unchanged, but campo4 has
                        ' already been overwritten with the empty lookup result.
                        glfFilialCorr(Row).campo4 = ProcuraFilial(Value, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                        If glfFilialCorr(Row).campo4 = "" Then
                            supSMsgBox("Filial não cadastrada!" & "", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glfFilialCorr(Row).campo3 = Value
                            TrgCorr.Refresh(0)
                        End If
                    End If
            End Select
        Catch
            ' Errors are handed to supTrataErro and are not raised to the grid event that called
            ' this sub.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
