' Imports packaged data files into the database, one file per row of a grid or file container.
' Atualiza drives the run: for each row it opens the compressed file, starts a transaction, and
' calls funTransfereDadosImportacao. That method walks glfListaTabelas and sends each table to an
' import routine chosen by its inFuncionalidade code; funImportaConfigNaturezaContaContabil is one
' of those routines. Errors collect in a per-file table, and funVerificaExistenciaCritica reads it
' to decide whether the file is rolled back. Whether glfForm is set decides between interactive
' mode (prompts, enabled form, error report) and automatic mode, and temporary *.expdad files in
' funGetCaminhoArquivos() are deleted before, during and after the run.
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Aplicacao.AutoMapper
Imports GARMETIX.Financeira.CP.Dominio.Relatorios
Imports CP.Cripto
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio.Parametros
Imports VBLibrary

Partial Public Class clsAtualizaInformacoes

    ''' <summary>
    ''' Returns True at once when there are no rows to process; past that check the result is set to
    ''' False. parAtualizarTodos, like running without a form, suppresses the per-file prompts.
    ''' </summary>
    Public Function Atualiza(Optional ByVal parAtualizarTodos As Boolean = False)
        ' Until the explicit GoTo below, a failure while picking the data source or counting its
        ' rows is skipped instead of being handled.
        On Error Resume Next

        Dim wgridData As clsContainer

        Dim wZaga As Short
        Dim wIntervaloProcessamento As Boolean
        Dim wDataIni As Date
        Dim wDataFim As Date
        Dim wNmArquivo As String
        Dim wQtRegistros As Integer
        Dim wAtualizado As Integer
        Dim wExisteErro As Boolean
        Dim wOcorrenciaFinanceira As String = ""
        Dim wTabMsgErroAtz() As typMsgErroAtualiza

        Dim wDtMovimentoLog As String = ""
        Dim wFuncaoLog As String = ""
        Dim wServicoLog As String = ""
        Dim wMsgParametros As String = ""

        ' With a grid screen the rows come from its data container; otherwise the glfArquivos
        ' container is used, which is the automatic path.
        If Not glfGridData Is Nothing Then
            wgridData = glfGridData.Dados
        Else
            wgridData = glfArquivos
        End If

        ' An empty container means there is nothing to import, so no transaction, notification or
        ' progress bar is created.
        If wgridData.Count = 0 Then
            Atualiza = True
            Exit Function
        End If

        Atualiza = False
        On Error Resume Next
        ' Kill with a wildcard raises an error when no file matches, so the cleanup of leftover
        ' extracted files runs under Resume Next.
        Kill(funGetCaminhoArquivos() & "*.expdad")
        On Error GoTo trata_erro

        ' From exercise 2016 on, the integration paths and the database protocols must be valid
        ' before any file is read; a failure raises an error that goes to trata_erro.
        If glbExercicio >= 2016 Then
            If Not funValidaCaminhosIntegracaoExercicios(False, wMsgParametros, 0) Then
                On Error GoTo trata_erro
                ' The error description is whatever text wMsgParametros holds after the validation
                ' call.
                Err.Raise(10001, ERROR_SOURCE, wMsgParametros)
            End If

            If Not funAjustaEstruturaProtocolos() Then
                ' The rollback runs before the raise, so anything the protocol adjustment wrote is
                ' undone before the handler runs.
                sugRollBack()
                On Error GoTo trata_erro
                Err.Raise(10001, ERROR_SOURCE, "Não foi possível ajustar os protocolos de identificação da base de dados.")
            End If
        End If

        'HUD-PLC15-02127 Nível superior ao indicado no parâmetro – Crie o ‘Plano de contas (Vigência: 01/01/2015)’ e faça a importação dos dados referente ao ano de 2016.
        If glbUFPrefeitura = "SC" Then
            ' For SC only: the run is blocked when the base mask has more levels than the origin
            ' and no chart-of-accounts validity dated 2015-01-01 is registered.
            If funBaseComMaisNiveisQueOrigem(glfMascaraNiveisContasContabeis) And Not funExisteVigencia2015() Then
                On Error GoTo trata_erro
                Err.Raise(9996, ERROR_SOURCE, "Não foi identificado o cadastro da Estrutura do Plano de Contas (CP\Arquivos\Cadastros\Contas) para o exercício de 2015. Favor realizar o cadastro da Estrutura do Plano de Contas com Vigência em 01/01/2015.")
            End If
        End If

        If Not glfForm Is Nothing Then
            sugProcessaEventos()
        End If

        ' Both tables are reset to a single slot. Index 0 is never read, because the loops start
        ' at 1 and the report check tests UBound > 0, so an upper bound of 0 means "no entries".
        ReDim glfIgnorar(0)
        ReDim glfTabMsgErroCumulativo(0)

        'Limpar os números de série
        glfSequenciaErro = 0

        'envia notificação de inicio de atualização de informações
        subEnviarNotificacao(EToolTipType.Information, "GARMETIX CP - Atualização de Informações iniciada", "A Atualização de informações está em execução. Durante este processo não é possível realizar gravações de movimentações contábeis e/ou acessar os cadastros que estiverem sendo atualizados.", 0, "", wAtualizado)

        ' The sequence is reset again after the notification call, so numbering starts from zero
        ' for the first file.
        glfSequenciaErro = 0

        If Not glfForm Is Nothing Then
            ' The form stays disabled for the whole run; it is re-enabled on the open-failure path
            ' and after the loop.
            glfForm.Enabled = False
        End If

        'Cria a barra de progresso.
        subCreateProgressBar()

        If glfForm Is Nothing Then
            If wgridData.Count > 0 Then
                ' In automatic mode, earlier updates that ended in error are removed before the
                ' new run starts.
                subExcluiAtzComErro()
            End If
        End If

        ' wZaga counts rows from 1 and is also used as the grid row index, while the container
        ' cursor moves separately through MoveNext at the end of each pass. Both stay in step only
        ' while no pass is skipped.
        wgridData.MoveFirst()
        For wZaga = 1 To wgridData.Count
            'Se não tiver uma tela (automático) posiciona no registro do grid.
            If glfForm Is Nothing Then
                ' Without a screen, the file context is positioned on the container's current
                ' index so the later calls work on this file.
                SetArquivoByIndex(wgridData.Index)
            End If

            ' Each file gets a fresh error table, so funVerificaExistenciaCritica only sees this
            ' file's errors.
            ReDim wTabMsgErroAtz(0)

            ' The string fields are converted to Date implicitly, which follows the current
            ' culture's date format.
            wDataIni = wgridData.FieldByName("dtInicial").AsString
            wDataFim = wgridData.FieldByName("dtFinal").AsString
            wNmArquivo = wgridData.FieldByName("nmArquivo").AsString

            'Posiciona na linha do grid a ser atualizada.
            If Not glfGridData Is Nothing Then
                glfGridData.Grid.RowIndex = wZaga
                ' Selecting and refreshing the row shows the user which file is being processed.
                glfGridData.AtualizaLinha(wZaga)
            End If

            ' On an open failure, the archive is closed and the form re-enabled before the raise,
            ' because the handler itself does not re-enable the form.
            If Not funAbreArquivoCompactado(wNmArquivo, wDataIni, wDataFim, wDtMovimentoLog, wOcorrenciaFinanceira) Then
                On Error Resume Next
                funFechaArquivoCompactado()
                If Not glfForm Is Nothing Then
                    glfForm.Enabled = True
                End If
                On Error GoTo trata_erro
                Err.Raise(9997, ERROR_SOURCE, "Não foi possível abrir o arquivo " & wNmArquivo & ".")
            End If
            ' Prompts appear only in interactive mode without parAtualizarTodos. On the first row
            ' of a multi-row grid the user chooses between all rows and one at a time. Example:
            ' with 3 rows and Yes, the progress maximum is 3 and it advances after each commit;
            ' with No it is 1, and a prompt appears before each next file.
            If parAtualizarTodos Or glfForm Is Nothing Then
            Else
                If wgridData.Count > 1 And wZaga = 1 Then
                    If supFMsgBox("Deseja realizar a atualização de todos os registros?",
                                  vbQuestion + vbYesNo,
                                  0) = vbYes Then
                        wIntervaloProcessamento = True
                    End If
                    If wIntervaloProcessamento = True Then
                        subSetMaxProgressBar(wgridData.Count)
                    Else
                        subSetMaxProgressBar(1)
                    End If
                ElseIf wgridData.Count = 1 Then
                    subSetMaxProgressBar(1)
                End If
            End If

            ' Each file has its own transaction, so its tables, its file record and its log entry
            ' are committed or rolled back together; earlier files stay committed.
            sugBeginTrans()

            'MFF-1276
            SugBloqueiaAcessoMultiUsuario()

            ' The False argument selects the full import branch of the transfer, not the
            ' check-only branch for codes 15 and 16.
            If Not funTransfereDadosImportacao(wgridData, wTabMsgErroAtz, False) Then
                sugRollBack()
                funFechaArquivoCompactado()
                On Error GoTo trata_erro
                Err.Raise(10003, ERROR_SOURCE, "Erro ao importar dados.")
            End If

            If Not glfForm Is Nothing Then
                ' Errors are accumulated across files only when there is a screen, since only then
                ' is the final error report produced.
                subAcumulaErros(wTabMsgErroAtz)
            End If


            ' A blocking error rolls back everything imported from this file. The file is then
            ' recorded with False as the last argument, and the loop stops. wExisteErro later
            ' suppresses the pending-update cleanup and the success message.
            If funVerificaExistenciaCritica(wTabMsgErroAtz) Then
                'MFF-175 não importa nada
                sugRollBack()
                funFechaArquivoCompactado()
                wExisteErro = True
                funGravaArquivoAtualizado(wgridData, wTabMsgErroAtz, False)
                Exit For
            End If

            ' The archive is closed before the file is recorded as updated; a close failure rolls
            ' back the whole file.
            If Not funFechaArquivoCompactado() Then
                sugRollBack()
                On Error GoTo trata_erro
                Err.Raise(9998, ERROR_SOURCE, "Não foi possível fechar o arquivo " & wNmArquivo & ".")
            End If

            ' Recording the file runs inside the transaction, so a failure here also undoes the
            ' imported tables.
            If Not funGravaArquivoAtualizado(wgridData, wTabMsgErroAtz, True) Then
                sugRollBack()
                On Error GoTo trata_erro
                Err.Raise(9999, ERROR_SOURCE, "Não foi possível gravar informações dos arquivos atualizados.")
            End If

            If Not glfForm Is Nothing Then
                wFuncaoLog = glfForm.Caption
            Else
                wFuncaoLog = "Atualização automática"
            End If

            ' The log text carries the file's period, for example "Importação: Data Inicial =
            ' 01/01/2020; Data Final = 31/01/2020".
            wServicoLog = "Importação: Data Inicial = " & wDataIni & "; Data Final = " & wDataFim
            ' The log entry is part of the same transaction; if it cannot be written, the file's
            ' import is undone.
            If Not funIncluiLog(glbDtMovimento, wFuncaoLog, wServicoLog, "A") Then
                sugRollBack()
                On Error GoTo trata_erro
                Err.Raise(10000, ERROR_SOURCE, "Não foi possível incluir informações no log.")
            End If

            'marca como atualizado
            wgridData.FieldByName("inAtualizado").Value = True

            ' Committing ends this file's unit of work; later files run in their own transactions.
            sugCommitTrans()

            'Apaga arquivo auxiliar.
            On Error Resume Next
            ' From here until after the loop, the handler stays at Resume Next, including in later
            ' passes. Each explicit raise in the loop re-arms trata_erro first, so those raises
            ' still reach the handler.
            Kill(funGetCaminhoArquivos() & "*.expdad")
            'a cada arquivo que fechar que abrir atualiza o grid de GridData
            If Not glfGridData Is Nothing Then
                ' The refresh after the commit lets the grid show the row's new inAtualizado
                ' value.
                glfGridData.AtualizaLinha(wZaga)
            End If

            wgridData.MoveNext()
            ' The bar advances per file only when all rows were chosen; in one-at-a-time mode it
            ' is reset to 1 before each file.
            If wIntervaloProcessamento Then
                subIncrementaProgressBar()
            End If

            '??? --> Não utlizar este processamento com intervalo de atualizações
            If parAtualizarTodos = False Then
                If wZaga < wgridData.Count Then
                    If Not wIntervaloProcessamento Then
                        If Not glfForm Is Nothing Then
                            If supFMsgBox("Deseja realizar a próxima atualização?",
                                vbQuestion + vbYesNo,
                                0) = vbNo Then
                                Exit For
                            End If
                            subSetMaxProgressBar(1)
                        End If
                    End If
                End If
            End If
        Next wZaga

        ' The handler is re-armed after the loop's Resume Next sections.
        On Error GoTo trata_erro

        'Destroi a barra de progresso.
        subDestroyProgressBar()

        On Error Resume Next
        Kill(funGetCaminhoArquivos() & "*.expdad")

        On Error GoTo trata_erro

        If Not glfForm Is Nothing Then
            glfForm.Enabled = True
        End If

        If Not glfForm Is Nothing Then
            sugProcessaEventos()
        End If

        ' Pending updates are cleared only when no file hit a blocking error.
        If Not wExisteErro Then
            'atualiza status 0 sem erro para excluidos só para os arquivos assinalados
            subExcluiAtzPendente(wgridData)
        End If

        'envia notificação de fim de atualização de informações
        If wAtualizado > 0 Then
            ' The counter is zeroed after the notification, so the same notification at
            ' exit_function is not sent a second time when execution falls through to it.
            subEnviarNotificacao(EToolTipType.Information, "GARMETIX CP - Atualização de Informações finalizada", "Término do processo de Atualização de Informações.", wAtualizado, "", wAtualizado)
            wAtualizado = 0
        End If

        ' An upper bound above 0 means at least one error was accumulated; the report is shown
        ' only when there is a screen.
        If VB6ArrayMethods.UBound6(glfTabMsgErroCumulativo, 1) > 0 Then
            If Not (glfForm Is Nothing) Then
                Call funRelatorioErros(True, glfTabMsgErroCumulativo)
            End If
        End If

        glfDadosCritica = Nothing

        If Not wExisteErro And Not (glfForm Is Nothing) Then
            supSMsgBox("Atualização realizada com sucesso.", vbInformation)
        End If

' Reached by falling through after a normal run and from the handler when funTrataException
' returns nonzero, so the bar is destroyed on every path.
exit_function:
        'Destroi a barra de progresso.
        subDestroyProgressBar()

        If wAtualizado > 0 Then
            subEnviarNotificacao(EToolTipType.Information, "GARMETIX CP - Atualização de Informações finalizada", "Término do processo de Atualização de Informações.", wAtualizado, "", wAtualizado)
        End If

        On Error Resume Next
        ' Dir6 is checked first so Kill runs only when extracted files remain.
        If VB6Methods.Dir6(funGetCaminhoArquivos() & "*.expdad", FileAttribute.Normal) <> "" Then
            Kill(funGetCaminhoArquivos() & "*.expdad")
        End If

        funFechaArquivoCompactado()
        Exit Function
' Rolls back only if a transaction is still open, because some paths already rolled back before
' raising. Both branches then do the same cleanup, and the function ends without resuming.
trata_erro:

        'Retira o flag de exclusividade para todas as tabelas.
        If glbInTransacao Then
            sugRollBack()
        End If

        If funTrataException(Err(), wTabMsgErroAtz, wgridData) <> 0 Then
            GoTo exit_function
        End If
        'Destroi a barra de progresso.
        subDestroyProgressBar()

        On Error Resume Next
        If VB6Methods.Dir6(funGetCaminhoArquivos() & "*.expdad", FileAttribute.Normal) <> "" Then
            Kill(funGetCaminhoArquivos() & "*.expdad")
        End If

        funFechaArquivoCompactado()
    End Function

    ''' <summary>
    ''' Reports whether a chart-of-accounts validity dated 2015-01-01 exists: any returned row gives
    ''' True. If the query fails, On Error GoTo 0 lets error 10004, with the SQL text, pass to the
    ''' caller's active handler.
    ''' </summary>
    Private Function funExisteVigencia2015() As Boolean

        Dim wSql As String
        Dim wDb As RecordSetFinanceira
        wSql = " SELECT * FROM ppaplanocontavigencia where dtreferencia = '01-01-2015' "

        wDb = New RecordSetFinanceira
        funExisteVigencia2015 = False

        With wDb
            .setSQL(wSql, enuBancoFinanceira.NrDB_Financeiro)
            If Not .Exec() Then
                On Error GoTo 0
                Err.Raise(10004, ERROR_SOURCE, "Erro ao executar script SQL." & vbCrLf & vbCrLf &
                                               "Script: " & wSql)
            End If

            If Not .EOF Then
                funExisteVigencia2015 = True
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns True only after every table in glfListaTabelas has been processed; a failing import
    ''' routine leaves through Exit Function with the default False. With parVerificaIconsistencias
    ''' set, only codes 15 and 16 run, in check mode; every other code is passed over.
    ''' </summary>
    Private Function funTransfereDadosImportacao(parData As clsContainer, ByRef parTabMsgErro() As typMsgErroAtualiza, Optional ByVal parVerificaIconsistencias As Boolean = False) As Boolean
        Dim wInFuncionalidade As Short

        ' The export fields are removed and the SIGFIS nature import is prepared once, before the
        ' table loop, so every table sees the same starting state.
        Call subExcluiCamposExportacao()

        glfListaTabelas.MoveFirst()

        Call SugInicializarImportacaoNaturezasSIGFIS()

        While Not glfListaTabelas.EOF

            If parVerificaIconsistencias Then
                wInFuncionalidade = glfListaTabelas.FieldByName("inFuncionalidade").AsInteger

                Select Case wInFuncionalidade
                    Case 15 'Implantação de Saldo
                        If Not funImportaImplantacaoSaldo(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, True, Me, glfExecutouRefazHierarquiaPlano) Then
                            Exit Function
                        End If
                    Case 16 'Encerramento de Exercício
                        If Not funImportaEncerramentoExercicio(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, True, Me, glfExecutouRefazHierarquiaPlano) Then
                            Exit Function
                        End If
                    Case Else
                End Select
            Else

                'Inicializando o cache de cadastros
                CacheCadastros.InicializaCache()

                'alimenta a barra de progresso devidoa concorrencia com o sugInitProgress.
                subSetMaxProgressBarParcial(1, "")

                ' The case order does not matter, so 13 before 8 has no effect. Code 14 runs three
                ' imports in sequence and stops at the first failure. The Else branch calls a Sub,
                ' so a failure there never makes this method return False.
                Select Case glfListaTabelas.FieldByName("inFuncionalidade").AsInteger
                    Case 1 'Plano de contas
                        If Not funImportaPlanoContas(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), glfMascaraNiveisContasContabeis, parTabMsgErro, parData.FieldByName("NMARQUIVO").AsString, Me, glfExecutouRefazHierarquiaPlano) Then
                            Exit Function
                        End If
                    Case 2 'Natureza de Receita
                        If Not funImportaNaturezaReceita(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), glfMascaraNiveisReceita, parTabMsgErro, Me) Then
                            Exit Function
                        End If
                    Case 3 'Natureza de Despesa
                        If Not funImportaNaturezaDespesa(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), glfMascaraNiveisDespesa, parTabMsgErro, Me) Then
                            Exit Function
                        End If
                    Case 4 'Referência
                        If Not funImportaReferencia(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, Me) Then
                            Exit Function
                        End If
                    Case 5 'LCP
                        If Not funImportaLCP(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, Me) Then
                            Exit Function
                        End If
                    Case 6 'CLP
                        If Not funImportaCLP(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, parData.FieldByName("NMARQUIVO").AsString, Me) Then
                            Exit Function
                        End If
                    Case 7 'Regra
                        If Not funImportaRegra(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, Me) Then
                            Exit Function
                        End If
                    Case 13 'Chamada
                        If Not funImportaChamada(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro) Then
                            Exit Function
                        End If
                    Case 8 'Conta Contábil
                        If Not funImportaCC(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, Me) Then
                            Exit Function
                        End If
                    Case 9 'VPD
                        If Not funImportaVPD(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, Me) Then
                            Exit Function
                        End If
                    Case 10 'VPA
                        If Not funImportaVPA(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, Me) Then
                            Exit Function
                        End If
                    Case 11 'De para
                        If Not funImportaDeParaCC(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, Me, glfMascaraNiveisContasContabeis, glfExecutouRefazHierarquiaPlano) Then
                            Exit Function
                        End If
                    Case 14 'Grupo de Assunto - Plano de Contas
                        If Not funImportaGrupoAssuntoPlano(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), glfMascaraNiveisContasContabeis, parTabMsgErro, parData.FieldByName("NMARQUIVO").AsString, Me, glfExecutouRefazHierarquiaPlano) Then
                            Exit Function
                        End If
                        If Not funImportaNaturezaReceitaGrupo(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), glfMascaraNiveisReceita, parTabMsgErro, Me) Then
                            Exit Function
                        End If
                        If Not funImportaNaturezaDespesaGrupo(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), glfMascaraNiveisDespesa, parTabMsgErro, False, Me) Then
                            Exit Function
                        End If
                    Case 15 'Implantação de Saldo
                        ' AndAlso skips the import when funIgnorarFuncionalidade returns True, so
                        ' a code on the ignore list counts as success.
                        If Not funIgnorarFuncionalidade(glfListaTabelas.FieldByName("inFuncionalidade").AsInteger) AndAlso Not funImportaImplantacaoSaldo(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, False, Me, glfExecutouRefazHierarquiaPlano) Then
                            Exit Function
                        End If
                    Case 16 'Encerramento do exercício
                        If Not funIgnorarFuncionalidade(glfListaTabelas.FieldByName("inFuncionalidade").AsInteger) AndAlso Not funImportaEncerramentoExercicio(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, False, Me, glfExecutouRefazHierarquiaPlano) Then
                            Exit Function
                        End If
                    Case 17 'Níveis de Saldos Idênticos
                        If Not funImportaNiveisSaldosIdenticos(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, Me) Then
                            Exit Function
                        End If
                    Case 18 'Níveis de Conta Contábil x Vínculo Contábil
                        If Not funImportaNiveisContasContabeisRelac(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, glfMascaraNiveisContasContabeis, Me) Then
                            Exit Function
                        End If
                    Case 19 'Regras de Validação
                        If Not funImportaRegrasValidacoes(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), Me) Then
                            Exit Function
                        End If
                    Case 20 'Regras de Validação Demais Tabelas
                        If Not funImportaRegrasValidacoesDemaisTabelas(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), Me) Then
                            Exit Function
                        End If
                    Case 22 'Plano de Conta DDR
                        If Not funImportaPlanoContaDDR(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), Me) Then
                            Exit Function
                        End If
                    Case 23 'Fonte de Recurso
                        If Not funImportaFonteRecurso(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), Me) Then
                            Exit Function
                        End If
                    Case 24 'Código de Aplicação
                        If Not funImportaCodigoAplicacao(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), Me) Then
                            Exit Function
                        End If
                    Case 25 'Relacionamento De/Para das Naturezas de Receita
                        If Not funImportaRelacionamentoDEPARANaturezasReceitas(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, Me) Then
                            Exit Function
                        End If
                    Case 26 'Natureza de Receita com Nível relacionado a conta contábil de receita/ativo (No Receita) MFF-38
                        If Not funImportaNaturezaReceitaNivel(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), Me) Then
                            Exit Function
                        End If
                    Case 27 'Liberação de novas funcionalidades - PortalParam
                        If Not funImportaLiberacaoFuncionalidade(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), Me) Then
                            Exit Function
                        End If
                    Case 28 'DEPARA TACHADO PARA CONTAS CONTÁBEIS
                        If Not funImportaConfigNaturezaContaContabil(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, Me) Then
                            Exit Function
                        End If
                    Case 29 'SICONFI
                        If Not funImportaSICONFI(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, Me) Then
                            Exit Function
                        End If
                    Case 30 'Função MFF-181
                        If Not funImportaFuncao(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), Me) Then
                            Exit Function
                        End If
                    Case 32 'Relacionamento FR CP x FR SICONFI
                        If Not funImportaRelacionamentoFonteRecurso(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), Me) Then
                            Exit Function
                        End If
                    Case 33 'Relacionamento Aplicação x aplicação SICONFI
                        If Not funImportaRelacionamentoCodigoAplicacao(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, Me) Then
                            Exit Function
                        End If
                    Case 31 'Fonte de Recurso SICONFI
                        If Not funImportaFonteRecursoSICONFI(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, Me) Then
                            Exit Function
                        End If
                    Case 34 'Fonte de Recurso SIGFIS
                        If Not funImportaFonteRecursoSIGFIS(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, Me) Then
                            Exit Function
                        End If
                    Case 35 ' Natureza de Receita da Informação Complementar do SIGFIS
                        If Not funImportaNaturezaSIGFIS(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parTabMsgErro, Me) Then
                            Exit Function
                        End If
                    Case Else
                        subImportaDemaisTabelas(glfArquivoZip, glfListaTabelas, funGetCaminhoArquivos(), parData.FieldByName("NMARQUIVO").AsString, Me)
                End Select
            End If

            ' The cursor advances only on success, because every failure leaves the method first.
            glfListaTabelas.MoveNext()
        End While

        Return True
    End Function

    'PLC-231  - Diferença real entre plano de contas e natureza de receita/despesa
    Private Function funImportaConfigNaturezaContaContabil(glfArquivoZip As clsZIP,
                                           glfListaTabelas As clsContainer,
                                           glfArquivoOrigem As String,
                                           ByRef parTabMsgErro() As typMsgErroAtualiza,
                                           Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing
                                           ) As Boolean

        Dim wImportReceitaConta As ConfigReceitaConta
        Dim wChaveConfiguracaoAtual As String = ""
        Dim wcdNivelContabil As String
        Dim wTipoVinculo As String
        Dim wNmTabela As String

        Dim wContainerDB As clsContainerDB
        Dim wServReceitaConta As ImportReceitaContaSrv

        Dim wExisteErro As Boolean = False
        Dim wIdImp As String = ""

        funImportaConfigNaturezaContaContabil = False

        wContainerDB = New clsContainerDB()
        wServReceitaConta = New ImportReceitaContaSrv()

        ' The two key fields are declared before LoadXML so the loaded rows can be read by these
        ' names.
        wContainerDB.Inicializar(CType(glfListaTabelas.FieldByName("nmTabela").AsString, String), CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira), 512)
        wContainerDB.Data.AddField("cdNaturezaReceita", enuDTString)
        wContainerDB.Data.AddField("cdNivelContabil", enuDTString)
        ' The table file is extracted next to the other temporary files, which is why Atualiza
        ' deletes *.expdad after each file.
        glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad")
        If wContainerDB.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", False) Then
            If Not parAtualizaInformacoes Is Nothing Then
                ' The partial bar gets one step per row plus two more, one after the loop and one
                ' after the log; for 10 rows that is 12 steps.
                parAtualizaInformacoes.subSetMaxProgressBarParcial(wContainerDB.Data.Count + 2, "Atualizando Configuração Natureza de Receita x Conta Contábil")
            End If
            wContainerDB.Data.MoveFirst()

            If Not wContainerDB.Data.EOF Then

                'MFF-1645
                If Not wServReceitaConta.Inicializar(Not fugLicencaUsoCliente(), True) Then
                    Return False
                End If

                While Not wContainerDB.Data.EOF
                    wTipoVinculo = wContainerDB.Data.FieldByName("ID_TIPO_CONTA").AsString
                    wcdNivelContabil = wContainerDB.Data.FieldByName("cdNivelContabil").AsString

                    ' wcdNivelContabil is passed both as the code to correct and as the third
                    ' argument, together with the global accounting mask.
                    subRetornaMascaraCorrigida(wcdNivelContabil, modConstantesGerais.glbMascaraContabil, wcdNivelContabil)

                    ' The nature lookup runs only when cdNaturezaReceita changes from the previous
                    ' row. For keys A, A, B there are two ImportarNatureza calls, and the second A
                    ' row reuses the first result; a key that appears again later is looked up
                    ' again.
                    If Not wChaveConfiguracaoAtual = wContainerDB.Data.FieldByName("cdNaturezaReceita").AsString Then
                        wChaveConfiguracaoAtual = wContainerDB.Data.FieldByName("cdNaturezaReceita").AsString
                        wImportReceitaConta = wServReceitaConta.ImportarNatureza(wChaveConfiguracaoAtual)
                    End If

                    ' A missing nature or account is recorded as type 1, which
                    ' funVerificaExistenciaCritica treats as blocking for this functionality.
                    ' Scanning continues so every missing code is reported.
                    If wImportReceitaConta Is Nothing Then
                        subAlimentaTabelaErro("Natureza de Receita não encontrada: " & wChaveConfiguracaoAtual, enuFuncionalidade.enuFunDesdobramentosContaContabil, parTabMsgErro, 1)
                        wExisteErro = True
                    Else
                        ' CShort raises a conversion error when ID_TIPO_CONTA is not a number that
                        ' fits in a Short.
                        If Not wServReceitaConta.ImportarConta(wImportReceitaConta, wcdNivelContabil, CShort(wTipoVinculo)) Then
                            subAlimentaTabelaErro("Conta Contábil não encontrada: " & wcdNivelContabil, enuFuncionalidade.enuFunDesdobramentosContaContabil, parTabMsgErro, 1)
                            wExisteErro = True
                        End If

                    End If

                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    Else
                        sugProcessaEventos()
                    End If

                    wContainerDB.Data.MoveNext()
                End While

                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subIncrementaProgressBarParcial()
                Else
                    sugProcessaEventos()
                End If

                ' Nothing is saved if any row failed. After a save, natures not in this import are
                ' deleted, using the wIdImp value that both calls and the error messages receive.
                If Not wExisteErro Then
                    If Not wServReceitaConta.GravarImportacao(wIdImp, False) Then
                        subAlimentaTabelaErro("Erro ao gravar Importação:" & wIdImp, enuFuncionalidade.enuFunDesdobramentosContaContabil, parTabMsgErro, 1)
                        Return False
                    Else
                        If Not wServReceitaConta.ExcluirNaturezasNaoImportadas(wIdImp) Then
                            subAlimentaTabelaErro("Não foi possível excluir as configurações não utilizadas:" & wIdImp, enuFuncionalidade.enuFunDesdobramentosContaContabil, parTabMsgErro, 1)
                            Return False
                        End If
                    End If
                End If
            End If

            ' The log is written even when rows failed; the caller decides whether to roll back by
            ' checking the error table.
            glbFuncao = "Atualização de Informações"
            glbServico = "Atualização de Configuração Natureza x Conta Contábil"

            'Inclui o registro de log.
            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                Return False
            End If

            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subIncrementaProgressBarParcial()
            Else
                sugProcessaEventos()
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True at the first entry from one of the listed functionalities whose type is 1, or
    ''' of any type when parConsiderarNaoImpeditiva is set. Entries from other functionalities never
    ''' count. An empty table (upper bound 0) gives False, because slot 0 is skipped.
    ''' </summary>
    Private Function funVerificaExistenciaCritica(ByRef parTabMsgErro() As typMsgErroAtualiza, Optional ByVal parConsiderarNaoImpeditiva As Boolean = False) As Boolean
        Dim wL As Short
        For wL = 1 To VB6ArrayMethods.UBound6(parTabMsgErro, 1)
            If (parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunPlanoContas Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunNaturezaReceita _
                    Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunNaturezaDespesa Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunReferencia _
                    Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunLCP Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunCLP _
                    Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunRegra Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunChamada _
                    Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunCC Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunVPD _
                    Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunVPA Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunNiveisSaldosIdenticos _
                    Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunNiveisContasContabeisRelac Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunRegrasValidacoes _
                    Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunEncerramentoExercicio Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunRegrasValidacoesDemaisTabelas _
                    Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunErroImportacao Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunDeParaCC Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunRelacionamentoNaturezasReceitas Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunDesdobramentosContaContabil Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunSICONFI _
                    Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunRelacionamentoFonteRecurso Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunRelacionamentoCodigoAplicacao Or parTabMsgErro(wL).inFuncionalidade = enuFuncionalidade.enuFunFonteRecursoSICONFI) And (parTabMsgErro(wL).idTipoErro = 1 Or parConsiderarNaoImpeditiva) Then
                Return True
            End If
        Next wL
        Return False
    End Function

End Class
