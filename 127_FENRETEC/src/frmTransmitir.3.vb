' Drives the upload of the checked files to the web services and reports each step as a row in the
' result list. The button handler walks the checked items in the order set by
' listaSequenciaExecucao, asks for confirmation once, sets the progress step and hands each item
' to iniciarTransferenciaArquivo. The helper functions wrap the verify, start, finish and cancel
' service objects. Each one builds a STATUS/MENSAGEM text and passes it to AtualizaTarefa.
' Clicking a result row copies its text and either opens the return viewer, which reads
' listaRetorno and the shared _DadosArquivo, or shows a message box. Option Compare Text makes
' every `=` and `Select Case` string comparison in this file case-insensitive.
Option Compare Text
Imports JALTENOR.AR.Repositorio
Partial Public Class frmTransmitir
    Inherits System.Windows.Forms.Form

    'Para controle de transmissão
    'o vb6 chamava o form de retorno do objeto (que é diferente do atual) o objeto _DadosArquivo serve para armazenar o arquivo que foi enviado ao servidor para apuração dos erros
    'lista todos os arquivos que estão prontos para o envio do form de arquivos
    'valida se o arquivo já foi enviado. O que deve acontecer no ultimo arquivo enviado
    'lista todos os arquivos que deverão ser disponibilizados para envio, inicia como null a cada novo acesso e acumula cada arquivo escolhido pelo usuário para transferencia

    Private Function verificarLista(ByVal parlstListItem As ListViewItem, ByVal arquivo As String, Optional ByVal qtdBloc As Integer = 1) As Boolean
        ' The result starts as True, so a file name that matches no Case calls no service, still
        ' counts as verified and sets arquivoJaEnviado.
        Dim lblnStatusEnvio As Boolean
        lblnStatusEnvio = True
        'objeto que armazena os objetos classeBO
        Dim verificarListaWS As clsBO_WS_Enviar = New clsBO_WS_Enviar
        Dim lstrMsg As String
        ' SubItems(4) holds the row's position as text. Only "1" runs a service check; every other
        ' value takes the intermediate-block branch below.
        If parlstListItem.SubItems(4).Text = "1" Then
            ' The token and the numeric competence must be on the service object before listar is
            ' called, so they are set first.
            verificarListaWS.ChaveToken = Me.locChaveToken
            verificarListaWS.Competencia = getCompetenciaNumerica()
            'Tratar como variável de Configuração
            Select Case arquivo

                ' Because of Option Compare Text, "empenho.TXT" still selects the Empenho case.
                ' Each case joins enderecoServicos directly to the endpoint name, so
                ' enderecoServicos must already end with the path separator for the URL to be well
                ' formed.
                Case "AplicacaoFinanceiraPlanoUnico.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "aplicacaoFinanceiraPUWS", "http://aplicacaofinanceirapu.ws.tce.sc.gov.br/", "apl", arquivo)

                Case "ContaBancaria.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "contaBancariaWS", "http://contabancaria.ws.tce.sc.gov.br/", "con", arquivo)

                Case "DesembolsoPlanoUnico.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "desembolsoPlanoUnicoWS", "http://desembolsoplanounico.ws.tce.sc.gov.br/", "des", arquivo)

                Case "Divida.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "dividaWS", "http://divida.ws.tce.sc.gov.br/", "div", arquivo)

                Case "Empenho.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "empenhoWS", "http://empenho.ws.tce.sc.gov.br/", "emp", arquivo)

                Case "EstornoEmpenho.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "estornoEmpenhoWS", "http://estornoempenho.ws.tce.sc.gov.br/", "est", arquivo)

                Case "EstornoLiquidacao.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "estornoLiquidacaoWS", "http://estornoliquidacao.ws.tce.sc.gov.br/", "est", arquivo)

                Case "EstornoPagamento.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "estornoPagamentoWS", "http://estornopagamento.ws.tce.sc.gov.br/", "est", arquivo)

                Case "EstornoSubempenho.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "estornoSubEmpenhoWS", "http://estornosubempenho.ws.tce.sc.gov.br/", "est", arquivo)

                Case "LancamentoContabilPlanoUnico.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "lancamentoContabilPUWS", "http://lanccontpu.ws.tce.sc.gov.br/", "lan", arquivo)

                Case "Liquidacao.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "liquidacaoWS", "http://liquidacao.ws.tce.sc.gov.br/", "liq", arquivo)

                Case "MovimentoDivida.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "movimentoDividaWS", "http://movimentodivida.ws.tce.sc.gov.br/", "mov", arquivo)

                Case "PagamentoEmpenho.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "pagamentoEmpenhoWS", "http://pagamentoempenho.ws.tce.sc.gov.br/", "pag", arquivo)

                Case "Precatorio.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "precatorioWS", "http://precatorio.ws.tce.sc.gov.br/", "prec", arquivo)

                Case "PrestacaoContasRecursoAntecipado.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "prestacaoContasRecursoAntecipadoWS", "http://prestacaocontasrecursoantecipado.ws.tce.sc.gov.br/", "pres", arquivo)

                Case "Subempenho.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "subEmpenhoWS", "http://subempenho.ws.tce.sc.gov.br/", "sub", arquivo)

                Case "TomadaContasEspecial.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "tomadaContasEspecialWS", "http://tomadacontasespecial.ws.tce.sc.gov.br/", "tom", arquivo)

                Case "TextoJuridico.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "textoJuridicoWS", "http://textojuridico.ws.tce.sc.gov.br/", "tex", arquivo)

                Case "Publicidade.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "publicidadeWS", "http://publicidade.ws.tce.sc.gov.br/", "pub", arquivo)

                Case "ArquivoTexto.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "arquivoTextoWS", "http://arquivotexto.ws.tce.sc.gov.br/", "arq", arquivo)

                    'WebServices Prestação de Contas 02/2014
                Case "DadosComplementaresPrestacaoContasTCE.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "dadosComplementaresPrestacaoContasTCEWS", "http://dadoscomplementaresprestacaocontastce.ws.tce.sc.gov.br/", "dad", arquivo)

                Case "DanosResponsavelPrestacaoContasTCE.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "danosResponsavelPrestacaoContasTCEWS", "http://danosresponsavelprestacaocontastce.ws.tce.sc.gov.br/", "dan", arquivo)

                Case "ArquivoTextoPrestacaoContasTCE.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "arquivoTextoPrestacaoContasTCEWS", "http://arquivotextoprestacaocontastce.ws.tce.sc.gov.br/", "arq", arquivo)

                Case "DocumentoComprobatorio.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "documentoComprobatorioWS", "http://documentocomprobatorio.ws.tce.sc.gov.br/", "doc", arquivo)

                Case "DocumentoComprobatorioLiquidacao.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "documentoComprobatorioLiquidacaoWS", "http://documentocomprobatorioliquidacao.ws.tce.sc.gov.br/", "doc", arquivo)

                Case "SaldosBancarios.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "saldosBancariosWS", "http://saldosbancarios.ws.tce.sc.gov.br/", "sal", arquivo)

                Case "ConciliacaoBancaria.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "conciliacaoBancariaWS", "http://conciliacaobancaria.ws.tce.sc.gov.br/", "con", arquivo)

                Case "RenunciaReceitaAumentoDespesa.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "renunciaReceitaAumentoDespesaWS", "http://renunciareceitaaumentodespesa.ws.tce.sc.gov.br/", "ren", arquivo)

                Case "CompensacaoRenuncia.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "compensacaoRenunciaWS", "http://compensacaorenuncia.ws.tce.sc.gov.br/", "comp", arquivo)

                Case "ComponenteFiscal.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "componenteFiscalWS", "http://componentefiscal.ws.tce.sc.gov.br/", "comf", arquivo)

                Case "PublicidadeRelatorioFiscal.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "publicidadeRelatorioFiscalWS", "http://publicidaderelatoriofiscal.ws.tce.sc.gov.br/", "pubR", arquivo)

                Case "AudienciasPublicas.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "audienciaWS", "http://audiencia.ws.tce.sc.gov.br/", "aud", arquivo)

                    'Planejamento
                Case "PlanoPluriAnual.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "planoPluriAnualWS", "http://planoplurianual.ws.tce.sc.gov.br/", "pla", arquivo)

                Case "Programa.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "programaWS", "http://programa.ws.tce.sc.gov.br/", "prog", arquivo)

                Case "AcaoPpa.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "acaoPpaWS", "http://acaoppa.ws.tce.sc.gov.br/", "acao", arquivo)

                Case "MetaFisicaAcao.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "metaFisicaAcaoWS", "http://metafisicaacao.ws.tce.sc.gov.br/", "met", arquivo)

                Case "MetaFisicaRealizada.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "metaFisicaRealizadaWS", "http://metafisicarealizada.ws.tce.sc.gov.br/", "metf", arquivo)

                Case "LeiDiretrizesOrcamentaria.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "leiDiretrizesOrcamentariaWS", "http://leidiretrizesorcamentaria.ws.tce.sc.gov.br/", "leio", arquivo)

                Case "AcaoLdo.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "acaoLdoWS", "http://acaoldo.ws.tce.sc.gov.br/", "acld", arquivo)

                Case "MetaPrioridade.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "metaPrioridadeWS", "http://metaprioridade.ws.tce.sc.gov.br/", "metp", arquivo)

                Case "MetaFiscal.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "metaFiscalWS", "http://metafiscal.ws.tce.sc.gov.br/", "metf", arquivo)

                Case "AlienacaoBem.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "alienacaoBemWS", "http://alienacaobem.ws.tce.sc.gov.br/", "alie", arquivo)

                Case "AplicacaoAlienacaoBem.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "aplicacaoAlienacaoBemWS", "http://aplicacaoalienacaobem.ws.tce.sc.gov.br/", "aplb", arquivo)

                Case "PassivoContingente.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "passivoContingenteWS", "http://passivocontingente.ws.tce.sc.gov.br/", "pass", arquivo)

                    'Orçamento
                Case "Orcamento.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "orcamentoWS", "http://orcamento.ws.tce.sc.gov.br/", "orc", arquivo)

                Case "PrevisaoReceita.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "previsaoReceitaWS", "http://previsaoreceita.ws.tce.sc.gov.br/", "prev", arquivo)

                Case "ProjetoAtividade.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "projetoAtividadeWS", "http://projetoatividade.ws.tce.sc.gov.br/", "proa", arquivo)

                Case "UnidadeOrcamentaria.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "unidadeOrcamentariaWS", "http://unidadeorcamentaria.ws.tce.sc.gov.br/", "unor", arquivo)

                Case "FonteRecurso.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "fonteRecursoWS", "http://fonterecurso.ws.tce.sc.gov.br/", "fotr", arquivo)

                Case "AlteracaoOrcamentaria.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "alteracaoOrcamentariaWS", "http://alteracaoorcamentaria.ws.tce.sc.gov.br/", "alto", arquivo)

                Case "FonteRecursoCreditoAdicional.txt"
                    lblnStatusEnvio = verificarListaWS.listar(Me.enderecoServicos & "fonteRecursoCreditoAdicionalWS", "http://fonterecursocreditoadicional.ws.tce.sc.gov.br/", "fotc", arquivo)

            End Select

            ' Status and Mensagem are read even when no Case matched; they then show whatever the
            ' new object holds without any call.
            lstrMsg = "STATUS:" & vbNewLine & vbTab & verificarListaWS.Status & vbNewLine & vbNewLine
            lstrMsg = lstrMsg & "MENSAGEM:" & vbNewLine & vbTab & verificarListaWS.Mensagem & vbNewLine & vbNewLine

            ' A True result is passed as code 1 here. The start, finish and cancel helpers pass 0
            ' on success and 1 on failure.
            AtualizaTarefa(parlstListItem, lstrMsg, IIf(lblnStatusEnvio, 1, 0))
        Else
            lstrMsg = "STATUS:" & vbNewLine & vbTab & "OK" & vbNewLine & vbNewLine
            lstrMsg = lstrMsg & "MENSAGEM:" & vbNewLine & vbTab & "Bloco intermediário não necessita verificação" & vbNewLine & vbNewLine
            ' Later blocks are reported as OK with code 0 and return False without touching
            ' arquivoJaEnviado.
            AtualizaTarefa(parlstListItem, lstrMsg, 0)
            Return False
        End If
        ' This method only ever sets the flag to True and never clears it.
        If lblnStatusEnvio Then
            arquivoJaEnviado = True
        End If
        verificarLista = lblnStatusEnvio
    End Function

    ''' <summary>
    ''' Asks the server to open a transfer session for the current token and reports the outcome on
    ''' the given result row.
    ''' </summary>
    Private Function iniciarTransferencia(ByVal parlstListItem As ListViewItem) As Boolean
        Dim wsIniciarTransferencia As clsBO_WS_IniciarTransferencia = New clsBO_WS_IniciarTransferencia
        Dim lblnStatusTransferencia As Boolean
        Dim lstrMsg As String
        lblnStatusTransferencia = True
        ' A new service object is created on each call, so the token must be copied in before
        ' iniciarTransferencia runs.
        wsIniciarTransferencia.ChaveToken = locChaveToken
        wsIniciarTransferencia.iniciarTransferencia()

        lstrMsg = "STATUS:" & vbNewLine & vbTab & wsIniciarTransferencia.Status & vbNewLine & vbNewLine
        lstrMsg = lstrMsg & "MENSAGEM:" & vbNewLine & vbTab & wsIniciarTransferencia.Mensagem & vbNewLine & vbNewLine

        ' With Option Compare Text, "ok" also counts as success. Any other text, including an
        ' empty status, is a failure.
        If wsIniciarTransferencia.Status <> "OK" Then lblnStatusTransferencia = False

        ' Success is reported as code 0 and failure as code 1.
        AtualizaTarefa(parlstListItem, lstrMsg, IIf(lblnStatusTransferencia, 0, 1))

        iniciarTransferencia = lblnStatusTransferencia
    End Function

    ''' <summary>
    ''' Closes the transfer session with the same pattern as iniciarTransferencia: token in, call,
    ''' build the text, report, and return True only when the status equals "OK".
    ''' </summary>
    Private Function finalizarTransferencia(ByVal parlstListItem As ListViewItem) As Boolean
        Dim wsFinalizarTransferencia As clsBO_WS_FinalizarTransferencia = New clsBO_WS_FinalizarTransferencia
        Dim lblnStatusTransferencia As Boolean
        Dim lstrMsg As String
        lblnStatusTransferencia = True
        wsFinalizarTransferencia.ChaveToken = locChaveToken
        wsFinalizarTransferencia.finalizarTransferencia()

        lstrMsg = "STATUS:" & vbNewLine & vbTab & wsFinalizarTransferencia.Status & vbNewLine & vbNewLine
        lstrMsg = lstrMsg & "MENSAGEM:" & vbNewLine & vbTab & wsFinalizarTransferencia.Mensagem & vbNewLine & vbNewLine

        ' As in iniciarTransferencia, the comparison ignores case, so only the text "OK" in any
        ' letter case yields True.
        If wsFinalizarTransferencia.Status <> "OK" Then lblnStatusTransferencia = False

        AtualizaTarefa(parlstListItem, lstrMsg, IIf(lblnStatusTransferencia, 0, 1))

        finalizarTransferencia = lblnStatusTransferencia
    End Function

    ''' <summary>
    ''' Cancels the open transfer session for the token. The status handling and reporting codes
    ''' match those of the start and finish helpers.
    ''' </summary>
    Private Function cancelarTransferencia(ByVal parlstListItem As ListViewItem) As Boolean
        Dim wsCancelarTransferencia As clsBO_WS_CancelarTransferencia = New clsBO_WS_CancelarTransferencia
        Dim lblnStatusTransferencia As Boolean
        Dim lstrMsg As String
        lblnStatusTransferencia = True
        wsCancelarTransferencia.ChaveToken = locChaveToken
        wsCancelarTransferencia.cancelarTransferencia()

        lstrMsg = "STATUS:" & vbNewLine & vbTab & wsCancelarTransferencia.Status & vbNewLine & vbNewLine
        lstrMsg = lstrMsg & "MENSAGEM:" & vbNewLine & vbTab & wsCancelarTransferencia.Mensagem & vbNewLine & vbNewLine

        If wsCancelarTransferencia.Status <> "OK" Then lblnStatusTransferencia = False

        AtualizaTarefa(parlstListItem, lstrMsg, IIf(lblnStatusTransferencia, 0, 1))

        cancelarTransferencia = lblnStatusTransferencia
    End Function

    ''' <summary>
    ''' A form-level KeyDown only sees keys typed in child controls when the form's KeyPreview is
    ''' on.
    ''' </summary>
    Private Sub frmConsole_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub lstResultado_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstResultado.Click
        ' A click that leaves nothing selected, such as one on empty space, does nothing.
        If Me.lstResultado.SelectedItems.Count = 0 Then Exit Sub

        Dim texto As String
        ' The text always contains ":" and line breaks, so it is never empty. This matters because
        ' Clipboard.SetText rejects an empty or null string.
        texto = Me.lstResultado.SelectedItems(0).SubItems(1).Text & ":" & vbNewLine & vbNewLine & Me.lstResultado.SelectedItems(0).SubItems(2).Text
        Clipboard.Clear()
        Clipboard.SetText(texto)

        ' Rows with image 3 open the viewer, and so do rows with image 0 whose column 1 contains
        ' "Enviar". String.Contains is an ordinal, case-sensitive .NET call, so Option Compare
        ' Text does not apply to it.
        If (Me.lstResultado.SelectedItems(0).ImageIndex = 3) Or (Me.lstResultado.SelectedItems(0).ImageIndex = 0 And Me.lstResultado.SelectedItems(0).SubItems(1).Text.Contains("Enviar")) Then
            Dim frm As FENRETEC.frmVisualizarRetorno = New FENRETEC.frmVisualizarRetorno
            ' Return messages are matched to the row by its index. Result rows must therefore keep
            ' their position after they are added, or the viewer shows another row's messages.
            ' Distinct works on new MensagemRetorno instances, so it drops duplicates only if that
            ' type overrides equality.
            Dim datasource As List(Of MensagemRetorno) = (From c In Me.listaRetorno
                                                          Where c.Id = Me.lstResultado.SelectedItems(0).Index
                                                          Select New MensagemRetorno() With {.Id = c.Id, .Codigo = c.Codigo, .Mensagem = c.Mensagem}).Distinct.ToList()
            frm.DataSource = datasource
            ' EnderecoFisico is set through the type name, so every viewer instance shares the
            ' value. The lookup filters _DadosArquivo by the name in column 5, then takes the
            ' entry at column 4 minus one. For example, column 4 "2" with three entries named
            ' "Empenho.txt" takes the second in insertion order. There must be at least that many
            ' entries with the name, and column 4 must hold digits, or the lookup throws.
            FENRETEC.frmVisualizarRetorno.EnderecoFisico = (From x In [frmTransmitir]._DadosArquivo
                                                          Where x.Nome = Me.lstResultado.Items(Me.lstResultado.SelectedIndices(0)).SubItems(5).Text
                                                          Select x).ToList()(Convert.ToInt32(Me.lstResultado.Items(Me.lstResultado.SelectedIndices(0)).SubItems(4).Text) - 1).EnderecoFisico
            ' The viewer is modal, so the result list cannot be clicked again until it closes.
            frm.ShowDialog()


        Else
            ' Image 0 shows an information box; every other image shows a critical box.
            MsgBox(texto, IIf(Me.lstResultado.SelectedItems(0).ImageIndex = 0, MsgBoxStyle.Information, MsgBoxStyle.Critical), "Mensagem")
        End If
    End Sub

    'evento click do botão iniciar transferência
    Private Sub cmdIniciarTransferencia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIniciarTransferencia.Click
        Dim isEnviado As Boolean = False 'variável de verificação caso nenhum item seja marcado para envio
        'funcional quando existe o caso de mais de 1 item selecionado:
        Dim primeiro As Boolean = True 'indica qual o processo inicial

        ' Both lists are reset before the confirmation prompt, so answering No still leaves them
        ' empty.
        _DadosArquivo = New List(Of DadosArquivo)
        Me.listaRetorno.Clear()

        ' The send order follows listaSequenciaExecucao, not the order of the list view. A checked
        ' item whose text is not in that list is never sent. A name listed twice sends its item
        ' twice. The match on Text ignores case.
        For Each listaSelecionada As String In listaSequenciaExecucao
            'se o item estiver na ordem do laço
            For Each item In From Objeto As Object In [ListView2].Items _
                    Where CType(Objeto, ListViewItem).Text = listaSelecionada _
                    Select Objeto

                If item.Checked Then
                    isEnviado = True 'verificação caso nenhum item seja marcado para envio

                    ' The prompt appears only for the first checked item found. Answering No
                    ' leaves before any transfer starts.
                    If primeiro Then
                        'caso a pergunta seja clicada e aprovada
                        If MsgBox("Confirma a Transferência dos Arquivos?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Mensagem") = MsgBoxResult.Yes Then
                            ' progresso is computed once and counts every checked item in
                            ' ListView2, including any that the sequence loop will not send.
                            progresso = qtdProcesso()
                            [ProgressBar1].Value = 0
                        Else
                            Exit Sub
                        End If
                    End If

                    ' primeiro is True only for the first call, so the callee can tell the opening
                    ' file from the rest.
                    iniciarTransferenciaArquivo(item, primeiro)
                    primeiro = False
                End If

            Next
        Next

        ' isEnviado records only that something was checked. The completion message does not use
        ' any result from iniciarTransferenciaArquivo.
        If Not isEnviado Then
            MsgBox("É necessário informar ao menos um arquivo para envio!", MsgBoxStyle.Information, "Mensagem Informativa")
        Else
            ' The bar is forced to 100 at the end, which covers the rounding lost in progresso.
            ' For example, three items at 33 each reach only 99.
            Me.[ProgressBar1].Value = 100
            MsgBox("Processo de transferência de arquivos concluído.", MsgBoxStyle.Information, "Mensagem Informativa")
        End If

    End Sub

    ''' <summary>
    ''' Returns the progress-bar step per checked item, as an integer share of 100.
    ''' </summary>
    Private Function qtdProcesso() As Integer

        Dim listar As New ListViewItem

        Dim cem As Integer = 100
        Dim contador As Integer = 0
        ' The count covers every checked row of ListView2, whatever its position in the send
        ' sequence.
        For Each Lista As ListViewItem In ListView2.Items
            If Lista.Checked Then
                contador = contador + 1
            End If
        Next

        ' The `/` operator divides in floating point, and the Integer return rounds half to even.
        ' So 3 items give 33, 6 give 17 (16.67), 8 give 12 (12.5) and 1 gives 100. Zero checked
        ' items would give infinity and an overflow on conversion. The click handler calls this
        ' only after finding a checked item.
        Return cem / contador
    End Function

End Class
