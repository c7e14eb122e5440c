' Runs the workflow actions on the legal alteration in the current row of snpDadosAlteracoes,
' choosing the branch from the enuidProcessos value passed to subExecutarProcesso. Delete and
' consult go straight to their helper routines. History and the state-changing actions first pass
' checks through funConsisteDados, funCategoriaAtiva and funValFuncaoSubfuncaoAtiva, then open
' frmHistoricoAlteracoesLegais and poll until it finishes. Only when that form reports
' StatusProcesso True does the matching subProcesso routine run and the situation list reload with
' the new situation. Data moves through shared globals such as glbHistoricoAlteracaoLegal,
' glbSnapShot, glbSQL and the glf fields.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm

    ''=============================================================================
    ''Declarações.
    ''-----------------------------------------------------------------------------

    ''Registro criado para gravar as constantes manuseada em varios pontos das analises das PPAVersaoHistorico.

    ''=============================================================================
    ''Subrotina para efetuar um processo.
    ''Processos:    1200: Enviar ao Legislativo.
    ''             5500: Excluir.
    ''             5501: Consultar.
    ''             5502: Histórico.
    ''             5503: Concluir processo.
    ''             5504: Reabrir processo.
    Private Sub subExecutarProcesso(ByVal parProcesso As enuidProcessos)
        ' Holds the situation later passed to subCarregaSituacoes; a Short starts at 0, and only
        ' the action branches below assign it.
        Dim intNovaSituacao As Short
        Dim strNomeIndice As String
        Dim strTabelasUsadas As String
        ' Starts empty so the "<>" tests below fail only when a check returns text; the variable
        ' is also reused for the function/subfunction validation result.
        Dim strCategoriasInativas As String = ""
        ' Created with New inside each branch, so every run works on a fresh instance and reads
        ' its StatusProcesso after it closes.
        Dim frmHistoricoAlteracoesLegais As frmHistoricoAlteracoesLegais

        ' Realiza o processamento de reabertura.
        Dim objAvaliacaoMetaFisicaAplicacao As New AvaliacaoMetaFisicaServico(False)
        ' Both evaluation services are consulted only in the reopening branch, which asks each
        ' whether the PPA version already has evaluation records.
        Dim objAvaliarProgramaAplicacao As New AvaliacaoProgramaServico(False)

        ' Top-level split: delete and consult need no confirmation form, while every other listed
        ' process goes through frmHistoricoAlteracoesLegais.
        Select Case parProcesso

            ' Both cases share one outer branch and are split again below, so neither reaches the
            ' situation reload under APOS_INCLUSAO.
            Case enuidProcessos.cpProcessoExcluirAlteracao,
                 enuidProcessos.cpProcessoConsultarAlteracao
                Select Case parProcesso
                    Case enuidProcessos.cpProcessoExcluirAlteracao
                        ''Excluir: Leio o registro selecionado e exibo as informações para o usuário.
                        subProcessoExcluir(parProcesso)

                        ' Reloads the situation list after the deletion; -1 is the same value the
                        ' Case Else under APOS_INCLUSAO uses when no new situation was chosen.
                        subCarregaSituacoes((-1))

                    ' Consulting only shows data and changes nothing, so no reload follows it.
                    Case enuidProcessos.cpProcessoConsultarAlteracao
                        ''Consultar: Leio o registro selecionado e exibo as informações para o usuário.
                        subProcessoConsultar(parProcesso)

                End Select

            Case enuidProcessos.cpProcessoHistoricoAlteracao,
                 enuidProcessos.cpProcessoEnviarLegislativo,
                 enuidProcessos.cpProcessoAprovar,
                 enuidProcessos.cpProcessoReabrir,
                 enuidProcessos.cpProcessoRevisar,
                 enuidProcessos.cpProcessoConcluir,
                 enuidProcessos.cpProcessoArquivar,
                 enuidProcessos.cpProcessoArquivarExtemporaneo,
                 enuidProcessos.cpProcessoConfirmarRejeicao

                ''Descobre qual situação será dada à readequação.
                Select Case parProcesso
                    ' The history action reads the latest history entry of the selected alteration
                    ' and opens the history form in properties mode for it.
                    Case enuidProcessos.cpProcessoHistoricoAlteracao
                        ''Leio o Histórico de Processamentos do registro selecionado.
                        ''-----------------------------------------------------------------------------
                        ''Preparo a instrução SQL a executar.
                        ''-----------------------------------------------------------------------------
                        glbSQL = "SELECT "
                        ' TOP 1 together with ORDER BY cdHistorico DESC returns only the entry
                        ' with the highest history code.
                        glbSQL = glbSQL & " TOP 1 cdHistorico, dsHistorico, dtProcesso, idStatus "
                        glbSQL = glbSQL & " FROM PPAVersaoHistorico"
                        ' The row is matched on three keys taken from the current grid row:
                        ' cdChavePrimaria, nrVersao and dtAnoReferencia.
                        glbSQL = glbSQL & "  WHERE PPAVersaoHistorico.cdChavePrimaria = " & snpDadosAlteracoes("cdChavePrimaria").Value
                        glbSQL = glbSQL & "    AND PPAVersaoHistorico.nrVersao = " & snpDadosAlteracoes("nrVersao").Value
                        glbSQL = glbSQL & "    AND PPAVersaoHistorico.dtAnoReferencia = " & snpDadosAlteracoes("DtAnoReferencia").Value
                        glbSQL = glbSQL & "  ORDER BY cdHistorico DESC "

                        ''-----------------------------------------------------------------------------
                        If Not supCreateRecordset(glbSQL, 0,
                                                  glbDataBasePA,
                                                  glbDataBasePAODBC,
                                                  SULibrary.TipoRecordset.Padrao_SomenteLeitura,
                                                  glbPlataforma) Then
                            ' If the recordset cannot be created, the routine leaves before any
                            ' form opens, and the current form stays enabled.
                            Exit Sub
                        End If
                        ' With no history row, glbHistoricoAlteracaoLegal keeps whatever values it
                        ' already held, and those are passed to the form below.
                        If Not glbSnapShot.EOF Then
                            glbHistoricoAlteracaoLegal.cdHistorico = glbSnapShot("cdHistorico").Value
                            glbHistoricoAlteracaoLegal.dsHistorico = glbSnapShot("dsHistorico").Value
                            glbHistoricoAlteracaoLegal.dtProcesso = glbSnapShot("dtProcesso").Value
                            glbHistoricoAlteracaoLegal.idStatus = glbSnapShot("idStatus").Value
                        End If
                        ' Closed straight after reading, so other routines can use the shared
                        ' glbSnapShot.
                        glbSnapShot.Close()

                        ' The list form is disabled while the child form runs, so the user cannot
                        ' start a second process on it.
                        Me.Enabled = False

                        ' The flag is cleared before the child form opens.
                        glfAtualizarDados = False

                        frmHistoricoAlteracoesLegais = New frmHistoricoAlteracoesLegais

                        frmHistoricoAlteracoesLegais.NrAlteracao = snpDadosAlteracoes("nrVersao").Value

                        ' Processo receives the stored idStatus of the latest history entry, not
                        ' parProcesso, so the form opens in the context of the last recorded step.
                        frmHistoricoAlteracoesLegais.Processo = glbHistoricoAlteracaoLegal.idStatus

                        ' True selects the properties mode; the action path below sets False
                        ' before showing its own instance.
                        frmHistoricoAlteracoesLegais.PropriedadesProcesso = True

                        Call frmHistoricoAlteracoesLegais.Show()

                        ' Polls the child form every 20 ms and pumps messages with DoEvents6. This
                        ' makes it act like a modal dialog while this form stays disabled.
                        While frmHistoricoAlteracoesLegais.EmExecucao
                            VBLibrary.VB6Methods.DoEvents6()
                            Call Threading.Thread.Sleep(20)
                        End While

                        ' When glfinFimProcesso is set, the routine leaves without re-enabling
                        ' this form or moving focus back to the grid.
                        If glfinFimProcesso Then
                            Exit Sub
                        End If

                        Me.Enabled = True

                        Me.trgDados.SetFocus()

                        ' A False status means the history form was not confirmed, so no
                        ' properties are processed.
                        If frmHistoricoAlteracoesLegais.StatusProcesso = False Then
                            Exit Sub

                        Else
                            ' Uses the history code and status read by the query above, so an
                            ' empty result passes along the values left from an earlier read.
                            Call subProcessoPropriedades(glbHistoricoAlteracaoLegal.cdHistorico, glbHistoricoAlteracaoLegal.idStatus)
                        End If

                        ''Visualizar a alteração legal
                    Case enuidProcessos.cpProcessoEnviarLegislativo,
                         enuidProcessos.cpProcessoAprovar,
                         enuidProcessos.cpProcessoReabrir,
                         enuidProcessos.cpProcessoRevisar,
                         enuidProcessos.cpProcessoConcluir,
                         enuidProcessos.cpProcessoArquivar,
                         enuidProcessos.cpProcessoArquivarExtemporaneo,
                         enuidProcessos.cpProcessoConfirmarRejeicao

                        ' Quando for Aprovar deve Validar Função/Subfunção da Meta ASPA
                        Select Case parProcesso
                            ' Sending to the legislature needs check 310 to pass and no inactive
                            ' economic categories; either failure cancels before the form opens.
                            Case enuidProcessos.cpProcessoEnviarLegislativo
                                ''Descubro se pode ser processado (enviado para o legislativo)?
                                If (Not funConsisteDados(snpDadosAlteracoes("cdChavePrimaria").Value,
                                                         snpDadosAlteracoes("nrVersao").Value,
                                                         snpDadosAlteracoes("DtAnoReferencia").Value,
                                                         snpDadosAlteracoes("idStatus").Value,
                                                         310,
                                                         glfMsgNaoConformidade)) Then

                                    ' The message names missing estimates or goals as the reason,
                                    ' whatever funConsisteDados actually reported.
                                    supSMsgBox("Não é possível ""Enviar ao Legislativo"" uma Alteração Legal que não possui Estimativas ou Metas cadastradas. O processo será cancelado.", vbExclamation)
                                    Exit Sub
                                End If

                                '' verifica se existe categoria inativa para todas as categorias.
                                strCategoriasInativas = funCategoriaAtiva(snpDadosAlteracoes("cdChavePrimaria").Value,
                                                                          snpDadosAlteracoes("nrVersao").Value,
                                                                          snpDadosAlteracoes("DtAnoReferencia").Value)

                                ' funCategoriaAtiva returns the list of inactive categories as
                                ' text, and that list is appended to the message shown.
                                If strCategoriasInativas <> "" Then
                                    mostrarMensagem("Não é possível ""Enviar ao Legislativo"" uma Alteração Legal que possui categorias econômicas inativas:" & vbNewLine & vbNewLine & strCategoriasInativas)
                                    Exit Sub
                                End If

                            ' Approval runs up to five checks in a fixed order: check 310 (decree
                            ' only), then 300, 320, inactive categories and finally inactive
                            ' function/subfunction of the goals. The first failure stops the
                            ' routine.
                            Case enuidProcessos.cpProcessoAprovar
                                '' Decreto Regulamentador - Verifica se possui Estimativa.
                                If snpDadosAlteracoes("idDecreto").Value Then

                                    If (Not funConsisteDados(snpDadosAlteracoes("cdChavePrimaria").Value,
                                                             snpDadosAlteracoes("nrVersao").Value,
                                                             snpDadosAlteracoes("DtAnoReferencia").Value,
                                                             snpDadosAlteracoes("idStatus").Value,
                                                             310,
                                                             glfMsgNaoConformidade)) Then

                                        ' This cancel happens only for decrees; other alterations
                                        ' go on to check 300.
                                        supSMsgBox("Não é possível ""Aprovar"" uma Alteração Legal (DECRETO) que não possui Estimativas ou Metas cadastradas. O processo será cancelado.", vbExclamation)
                                        Exit Sub
                                    End If
                                End If
                                ''Descubro se pode ser processado (enviado para o legislativo)?
                                If (Not funConsisteDados(snpDadosAlteracoes("cdChavePrimaria").Value,
                                                         snpDadosAlteracoes("nrVersao").Value,
                                                         snpDadosAlteracoes("DtAnoReferencia").Value,
                                                         snpDadosAlteracoes("idStatus").Value,
                                                         300,
                                                         glfMsgNaoConformidade)) Then

                                    ' If the message left after check 300 is the "no nonconformity
                                    ' found" text, a generic inconsistency message is shown
                                    ' instead, since that text gives no reason.
                                    If glfMsgNaoConformidade = "Nenhuma não conformidade foi encontrada." Then
                                        supSMsgBox("Existem registros da Alteração Legal que estão inconsistentes. O processo será cancelado.", vbExclamation)
                                        Exit Sub
                                    Else
                                        ' Otherwise the returned nonconformity text itself is
                                        ' shown.
                                        supSMsgBox(glfMsgNaoConformidade, vbExclamation)
                                        Exit Sub
                                    End If
                                End If

                                ''Descubro se pode 'aprovar' o pl?
                                If (Not funConsisteDados(snpDadosAlteracoes("cdChavePrimaria").Value,
                                                         snpDadosAlteracoes("nrVersao").Value,
                                                         snpDadosAlteracoes("DtAnoReferencia").Value,
                                                         snpDadosAlteracoes("idStatus").Value,
                                                         320,
                                                         glfMsgNaoConformidade)) Then
                                    ''Não pode. Encerro.
                                    supSMsgBox(glfMsgNaoConformidade, vbExclamation)
                                    ' For check 320 the returned message is always shown as it is.
                                    Exit Sub
                                End If

                                '' verifica se existe categoria inativa para todas as categorias
                                strCategoriasInativas = funCategoriaAtiva(snpDadosAlteracoes("cdChavePrimaria").Value,
                                                                          snpDadosAlteracoes("nrVersao").Value,
                                                                          snpDadosAlteracoes("DtAnoReferencia").Value)

                                ' Same inactive-category rule as for sending and concluding,
                                ' checked here after the consistency checks.
                                If strCategoriasInativas <> "" Then
                                    mostrarMensagem("Não é possível ""Aprovar"" uma Alteração Legal que possui categorias econômicas inativas:" &
                                                    vbCrLf & vbCrLf & strCategoriasInativas)
                                    Exit Sub
                                End If

                                '' Alteração Legal - Valida Função/Subfunção da Meta de Ação do Governo (ASPA) das metas contidas na Alteração Legal.
                                strCategoriasInativas = funValFuncaoSubfuncaoAtiva(snpDadosAlteracoes("cdChavePrimaria").Value,
                                                                                   snpDadosAlteracoes("nrVersao").Value,
                                                                                   snpDadosAlteracoes("DtAnoReferencia").Value)

                                ' The variable now holds the result of funValFuncaoSubfuncaoAtiva;
                                ' any non-empty text lists goals using deactivated functions or
                                ' subfunctions.
                                If strCategoriasInativas <> "" Then

                                    mostrarMensagem("Existem Metas de Ações do Governo da Alteração Legal que estão inconsistentes usando Função ou Subfunção desativadas. O processo será cancelado" &
                                                     vbCrLf & vbCrLf & strCategoriasInativas)
                                    Exit Sub
                                End If

                                ''DECRETO
                                If snpDadosAlteracoes("idDecreto").Value Then
                                    ' For decrees, the PPA and LDO legal basis numbers and types
                                    ' are copied from the row into glbHistoricoAlteracaoLegal
                                    ' before the history form opens.
                                    glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiPPA = snpDadosAlteracoes("nrFundamentoLegalPPA").Value
                                    glbHistoricoAlteracaoLegal.idFundamentoLegalLeiPPA = snpDadosAlteracoes("idFundamentoLegalPPA").Value
                                    glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiLDO = snpDadosAlteracoes("nrFundamentoLegalLDO").Value
                                    glbHistoricoAlteracaoLegal.idFundamentoLegalLeiLDO = snpDadosAlteracoes("idFundamentoLegalLDO").Value
                                    ' The second LDO basis comes from the form fields
                                    ' glfNrFundamentoLDO2 and glfIdTipoFundamentoLDO2, not from
                                    ' the grid row.
                                    glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiLDO2 = glfNrFundamentoLDO2
                                    glbHistoricoAlteracaoLegal.idFundamentoLegalLeiLDO2 = glfIdTipoFundamentoLDO2
                                End If

                            ' Concluding uses the same check 310 and inactive-category rules as
                            ' sending to the legislature, with its own messages.
                            Case enuidProcessos.cpProcessoConcluir
                                ''Há alguma restrição que possa ser encontrada?
                                ''-----------------------------------------------------------------------------
                                ''Descubro se pode ser processado (enviado para o legislativo)?
                                If (Not funConsisteDados(snpDadosAlteracoes("cdChavePrimaria").Value,
                                                         snpDadosAlteracoes("nrVersao").Value,
                                                         snpDadosAlteracoes("DtAnoReferencia").Value,
                                                         snpDadosAlteracoes("idStatus").Value,
                                                         310,
                                                         glfMsgNaoConformidade)) Then

                                    supSMsgBox("Não é possível ""Concluir o Processo"" em uma Alteração Legal que não possui Estimativas ou Metas cadastradas. O processo será cancelado.", vbExclamation)
                                    Exit Sub
                                End If

                                '' verifica se existe categoria inativa para todas as categorias
                                strCategoriasInativas = funCategoriaAtiva(snpDadosAlteracoes("cdChavePrimaria").Value,
                                                                          snpDadosAlteracoes("nrVersao").Value,
                                                                          snpDadosAlteracoes("DtAnoReferencia").Value)

                                If strCategoriasInativas <> "" Then
                                    mostrarMensagem("Não é possível ""Concluir o Processo"" em uma Alteração Legal que possui categorias econômicas inativas:" & vbNewLine & vbNewLine & strCategoriasInativas)
                                    Exit Sub
                                End If

                            ' Reopening needs check 100 to pass, then refuses when program or
                            ' physical-goal evaluations are found in the PPA views built for it.
                            Case enuidProcessos.cpProcessoReabrir
                                ''Possui tabelas usadas?
                                ''-----------------------------------------------------------------------------
                                ''Descubro se pode ser processado (enviado para o legislativo)?
                                If (Not funConsisteDados(snpDadosAlteracoes("cdChavePrimaria").Value,
                                                         snpDadosAlteracoes("nrVersao").Value,
                                                         snpDadosAlteracoes("DtAnoReferencia").Value,
                                                         snpDadosAlteracoes("idStatus").Value,
                                                         100,
                                                         glfMsgNaoConformidade)) Then

                                    ' A failure of check 100 is reported as records being used by
                                    ' other legal alterations.
                                    supSMsgBox("Um ou mais registros da Alteração Legal estão sendo utilizados por uma ou mais Alterações Legais. O processo será cancelado.", vbExclamation)
                                    Exit Sub
                                End If

                                ''Rotina para criar as "views" contendo as informações referentes ao processamento do PPA.
                                ''-----------------------------------------------------------------------------
                                strNomeIndice = funCriaViewsPPA(snpDadosAlteracoes("cdChavePrimaria").Value, snpDadosAlteracoes("nrVersao").Value, enuPosicaoDados.cpPPAVersao, #12/30/1899#, 0, False)

                                ' Se existem avaliações, então não é permitido reabertura
                                'Avaliação de Programas
                                If objAvaliarProgramaAplicacao.ExisteRegistrosPPAComAvaliacao(snpDadosAlteracoes("cdChavePrimaria").Value, snpDadosAlteracoes("nrVersao").Value, strNomeIndice, False, glbDataBasePAODBC) = True AndAlso objAvaliarProgramaAplicacao.ExisteRegistrosPPAComAvaliacao(snpDadosAlteracoes("cdChavePrimaria").Value, snpDadosAlteracoes("nrVersao").Value, strNomeIndice, True, glbDataBasePAODBC) = False Then
                                    ' Reached when the service reports records for the False call
                                    ' and none for the True call. The views named by strNomeIndice
                                    ' are dropped before leaving because funCriaViewsPPA created
                                    ' them.
                                    supSMsgBox("Não é permitido realizar a reabertura. PPA possui Avaliações de Programas cadastrados.", vbExclamation)
                                    Call subExcluiViewsPPA(strNomeIndice)
                                    Exit Sub
                                Else
                                    'Avaliação de Metas físicas
                                    If objAvaliacaoMetaFisicaAplicacao.ExisteRegistrosPPAComAvaliacao(snpDadosAlteracoes("cdChavePrimaria").Value, snpDadosAlteracoes("nrVersao").Value, strNomeIndice, False, glbDataBasePAODBC) = True AndAlso objAvaliacaoMetaFisicaAplicacao.ExisteRegistrosPPAComAvaliacao(snpDadosAlteracoes("cdChavePrimaria").Value, snpDadosAlteracoes("nrVersao").Value, strNomeIndice, True, glbDataBasePAODBC) = False Then
                                        ' Same rule and the same view cleanup for physical-goal
                                        ' evaluations, checked only when the program check did not
                                        ' block.
                                        supSMsgBox("Não é permitido realizar a reabertura. PPA possui Avaliações de Metas Físicas cadastradas.", vbExclamation)
                                        Call subExcluiViewsPPA(strNomeIndice)
                                        Exit Sub
                                    End If
                                End If


                                ''Exclui as "views".
                                ''-----------------------------------------------------------------------------
                                Call subExcluiViewsPPA(strNomeIndice)


                        End Select


                        ' Shared path for every action process: it is reached only after its
                        ' checks passed, or at once for revising and the archiving variants, which
                        ' have no checks here.
                        Me.Enabled = False

                        glfAtualizarDados = False

                        frmHistoricoAlteracoesLegais = New frmHistoricoAlteracoesLegais

                        ' The decree flag, version number and the process being run tell the form
                        ' which confirmation to ask for.
                        frmHistoricoAlteracoesLegais.Decreto = snpDadosAlteracoes("idDecreto").Value

                        frmHistoricoAlteracoesLegais.NrAlteracao = snpDadosAlteracoes("nrVersao").Value

                        frmHistoricoAlteracoesLegais.Processo = parProcesso

                        ' The grid column holds text, so only the exact value "Sim" turns the flag
                        ' on.
                        frmHistoricoAlteracoesLegais.AlteraLDO = (snpDadosAlteracoes("idAlteraLDO").Value = "Sim")

                        ' Checks whether the LDO of the reference year uses the same legal basis;
                        ' the next call does the same for the following year.
                        frmHistoricoAlteracoesLegais.LDOUtilizaMesmoFundamentoLDO1 = funLDOUtilizaMesmoFundamento(glbDadosPPA.cdPPA, snpDadosAlteracoes("nrVersao").Value, snpDadosAlteracoes("DtAnoReferencia").Value)

                        ' The second LDO is always the year after the reference year: a reference
                        ' year N is queried as N + 1.
                        frmHistoricoAlteracoesLegais.LDOUtilizaMesmoFundamentoLDO2 = funLDOUtilizaMesmoFundamento(glbDadosPPA.cdPPA, snpDadosAlteracoes("nrVersao").Value, snpDadosAlteracoes("DtAnoReferencia").Value + 1)
                        ' The form receives the legal basis keys from the glf fields of this form.
                        frmHistoricoAlteracoesLegais.ID_FUNDAMENTO_LEGAL = glfChaveFundamentoPPA
                        frmHistoricoAlteracoesLegais.ID_FUNDAMENTO_LDO = glfChaveFundamentoLDO
                        frmHistoricoAlteracoesLegais.ID_FUNDAMENTO_LDO2 = glfChaveFundamentoLDO2

                        '' Indica o ano do LDO do processo atual.
                        frmHistoricoAlteracoesLegais.AnoLDO = snpDadosAlteracoes("DtAnoReferencia").Value

                        ''Exibe o formulário.
                        ''-----------------------------------------------------------------------------
                        frmHistoricoAlteracoesLegais.PropriedadesProcesso = False

                        ' Shown without a modal call; the polling loop below provides the
                        ' blocking.
                        Call frmHistoricoAlteracoesLegais.Show()

                        ' Same polling wait as in the history branch: 20 ms sleeps with DoEvents6
                        ' until EmExecucao turns False.
                        While frmHistoricoAlteracoesLegais.EmExecucao
                            VBLibrary.VB6Methods.DoEvents6()
                            Call Threading.Thread.Sleep(20)
                        End While

                        If glfinFimProcesso Then
                            Exit Sub
                        End If

                        Me.Enabled = True
                        Me.trgDados.SetFocus()

                        ' Without confirmation, nothing is written and the situation list is not
                        ' reloaded.
                        If frmHistoricoAlteracoesLegais.StatusProcesso = False Then
                            Exit Sub
                        End If

                        ' Runs the helper that matches the confirmed process, then picks the
                        ' situation passed to subCarregaSituacoes.
                        Select Case parProcesso
                            Case enuidProcessos.cpProcessoEnviarLegislativo
                                ''Enviar ao legislativo a alteração legal selecionada.
                                subProcessoEnviarLegislativo(parProcesso)

                                '' Altera a situação do registro.
                                intNovaSituacao = enuidProcessos.cpProcessoEnviarLegislativo

                            ' The situation after approval depends on idComEmendas in
                            ' glbHistoricoAlteracaoLegal. This is read after the form and
                            ' subProcessoAprovar have run, so the value they leave there decides.
                            Case enuidProcessos.cpProcessoAprovar
                                ''Aprovar a alteração legal selecionada.
                                subProcessoAprovar(parProcesso)

                                '' Altera a situação do registro.

                                If glbHistoricoAlteracaoLegal.idComEmendas = 0 Then
                                    ' With idComEmendas equal to 0 the new situation is the
                                    ' approval value itself; any other value selects 1300.
                                    intNovaSituacao = enuidProcessos.cpProcessoAprovar
                                Else
                                    '' Altera a situação do registro para aguardando analise das emendas.
                                    intNovaSituacao = 1300
                                End If

                            ' After reopening, the new situation is 0.
                            Case enuidProcessos.cpProcessoReabrir
                                ''Reabrir a alteração legal selecionada.
                                subProcessoReabrir(parProcesso)

                                '' Altera a situação do registro.
                                intNovaSituacao = 0

                            ' Revising stores the revise value as the new situation.
                            Case enuidProcessos.cpProcessoRevisar
                                ''Revisar a alteração legal selecionada.
                                subProcessoRevisar(parProcesso)

                                '' Altera a situação do registro.
                                intNovaSituacao = enuidProcessos.cpProcessoRevisar

                            ' Concluding stores the approval value as the new situation, the same
                            ' value a plain approval without amendments gives.
                            Case enuidProcessos.cpProcessoConcluir
                                ''Concluir a alteração legal selecionada.
                                subProcessoConcluir(parProcesso)

                                '' Altera a situação do registro.
                                intNovaSituacao = enuidProcessos.cpProcessoAprovar

                            ' All three archiving variants run the same helper and set the
                            ' situation to 3000.
                            Case enuidProcessos.cpProcessoArquivar, enuidProcessos.cpProcessoConfirmarRejeicao, enuidProcessos.cpProcessoArquivarExtemporaneo
                                ''Arquivar a alteração legal selecionada.
                                subProcessoArquivar(parProcesso)

                                ''Altera a situação do registro.
                                intNovaSituacao = 3000

                            ' Any other process skips the situation assignment and goes straight
                            ' to the reload below.
                            Case Else
                                GoTo APOS_INCLUSAO
                        End Select

                End Select

' The label is reached by the GoTo above and by normal fall-through from the history and action
' branches.
APOS_INCLUSAO:
                ' The action processes reload with the situation chosen above; the history process
                ' and any other value reload with -1.
                Select Case parProcesso

                    Case enuidProcessos.cpProcessoEnviarLegislativo,
                         enuidProcessos.cpProcessoAprovar,
                         enuidProcessos.cpProcessoRevisar,
                         enuidProcessos.cpProcessoArquivar,
                         enuidProcessos.cpProcessoArquivarExtemporaneo,
                         enuidProcessos.cpProcessoConfirmarRejeicao,
                         enuidProcessos.cpProcessoConcluir,
                         enuidProcessos.cpProcessoReabrir
                        ' If an action branch left the situation unassigned, 0 is passed.
                        Call subCarregaSituacoes(intNovaSituacao)
                    Case Else
                        ''Recarrego a tela?
                        ''Carrego a(s) situação(ões) da alteração legal?
                        Call subCarregaSituacoes((-1))
                End Select

        End Select

        'alterar alteração
ALTERAR_ALTERACAO:

        ' This block runs after the Select above for any process value; only 5600 enters it, and
        ' only when no branch above had already exited.
        If parProcesso = 5600 Then
            ' glfNrAlteracao equal to 0 means no alteration is selected, so nothing opens.
            If glfNrAlteracao = 0 Then
                supSMsgBox("Selecione uma alteração legal para ser alterada!", vbExclamation)
                Exit Sub
            End If

            Me.Enabled = False

            Dim frmAlteracaoFundamentoLegal As New frmAlteracaoFundamentoLegal

            ' Load6 loads the form before its properties are set and before it is shown.
            VBLibrary.VB6Methods.Load6(frmAlteracaoFundamentoLegal)

            ' In the PPA module the form is filled from the PPA basis key; otherwise it uses the
            ' LDO key.
            If glbModuloPPA = True Then
                frmAlteracaoFundamentoLegal.sugPreencheFundamentoLegalAnterior(glfChaveFundamentoPPA)
            Else
                frmAlteracaoFundamentoLegal.sugPreencheFundamentoLegalAnterior(glfChaveFundamentoLDO)
            End If

            ' As above, the columns count as true only when they hold the text "Sim".
            frmAlteracaoFundamentoLegal.UtilizaLDO = (snpDadosAlteracoes("idAlteraLDO").Value = "Sim")
            frmAlteracaoFundamentoLegal.UtilizaPPA = (snpDadosAlteracoes("idAlteraPPA").Value = "Sim")

            frmAlteracaoFundamentoLegal.FundamentoLegalLDO = glfIdFundamentoLDO
            frmAlteracaoFundamentoLegal.FundamentoLegalPPA = glfIdFundamentoPPA
            frmAlteracaoFundamentoLegal.NumeroAlteracaoLegal = glfNrAlteracao

            '' Atribui os anos dos LDO processando e o LDO2.
            frmAlteracaoFundamentoLegal.AnoLDO1 = snpDadosAlteracoes("DtAnoReferencia").Value
            ' The second LDO year is again the reference year plus one.
            frmAlteracaoFundamentoLegal.AnoLDO2 = snpDadosAlteracoes("DtAnoReferencia").Value + 1

            Call frmAlteracaoFundamentoLegal.Show()

            ' The same polling wait keeps this form disabled until the legal basis form finishes.
            While frmAlteracaoFundamentoLegal.EmExecucao
                VBLibrary.VB6Methods.DoEvents6()
                Call Threading.Thread.Sleep(20)
            End While

            ' The local reference is released once the form is no longer running.
            frmAlteracaoFundamentoLegal = Nothing

            ' On glfinFimProcesso the routine leaves with this form still disabled, as in the
            ' other waits.
            If glfinFimProcesso Then
                Exit Sub
            End If

            Me.Enabled = True
            Me.trgDados.SetFocus()

            ' Leaves at once after restoring the form; the legal basis edit does not reload the
            ' situation list here.
            Exit Sub

        End If

    End Sub

End Class
