' Sends one exported text file to web services in blocks: it counts the file's lines, splits them
' into blocks, queues one list-view task per step, then runs those tasks in list order. Each row's
' task key picks the handler to run. Any handler returning False ends the run, except the list
' check, which ends it on True. The send function shown reads its block from the data file, wraps
' each record in XML, posts it with the current token and competence, and writes the status and
' per-record inconsistencies back to the task row. Option Compare Text makes every string
' comparison here case-insensitive, including the Select Case on file names and the status checks.
Option Compare Text

Imports System.Windows
Imports System.Xml

Imports FENRETEC.JALTENOR.AR.Transmissao
Imports System.ServiceModel
Imports CP.Geral
Imports FENRETEC.JALTENOR.AR.DAL

Partial Public Class frmTransmitir
    Inherits Form

    ''' <summary>
    ''' Works in two phases: it first appends this file's task rows to lstResultado, then walks only
    ''' the rows whose subitem 2 equals this file name, so rows queued earlier for other files stay
    ''' untouched when inicio is False. For N blocks, 1 + 5N + 3 rows are queued, because block 1
    ''' gets three extra steps.
    ''' </summary>
    Public Sub iniciarTransferenciaArquivo(ByVal arquivo As ListViewItem, ByVal inicio As Boolean)

        Dim Empenho As New clsBO_Empenho

        Dim nrContador As Long = 0
        Dim nrTotalBloco As Long = 0
        Dim tarefa As ListViewItem

        Me.Cursor = Cursors.WaitCursor

        ' If counting fails, the message is shown and nrContador stays 0, which gives zero blocks,
        ' so only the service-initialization task is queued and run.
        Try
            nrContador = getContadorLinhasArquivo(arquivo.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Mensagem Informativa")
        End Try

        ' Rounds up so a partial last block is still sent: 2500 lines with a block size of 1000
        ' gives 2.5, which rounds up to 3 blocks. The Double result is narrowed into the Long.
        nrTotalBloco = Math.Ceiling(nrContador / locTamanhoBloco)

        'INICIALIZA O LISTVIEW PARA A TRANSMISSÃO
        If inicio Then
            ' The list is cleared only for the first file of a run; later files append their tasks
            ' below the earlier ones.
            Me.lstResultado.Items.Clear()
        End If
        ' For this task the fourth argument is the line count, not a block number.
        AdicionaTarefa("Inicializando Serviços", "inicializarServico", nrContador, arquivo.Text)

        'MONTA AS TAREFAS QUE SERÃO PROCESSADAS
        For nrContador = 1 To nrTotalBloco
            ' nrContador is reused here as the block number. Each block gets token, token status,
            ' start, send and finish in this order, and the run loop follows the same order.
            AdicionaTarefa("Bloco: " & Format(nrContador, "0000") & " - Obter Token", "obterToken", nrContador, arquivo.Text)
            AdicionaTarefa("Bloco: " & Format(nrContador, "0000") & " - Obter Situação Token", "obterSituacaoToken", nrContador, arquivo.Text)
            ' Only the first block runs the list check, so it happens once per file.
            If nrContador = 1 Then
                AdicionaTarefa("Bloco: " & Format(nrContador, "0000") & " - Verificar Lista", "verificarLista", nrContador, arquivo.Text)
                'CASO O TOKEN TENHA POSTERIORMENTE SIDO CANCELADO POR EXCESSO DE TENTATIVAS,
                'SERÁ EXTRAÍDO UM NOVO TOKEN, PELA SUBSTITUIÇÃO VIA TAREFA
                AdicionaTarefa("Bloco: " & Format(nrContador, "0000") & " - Obter Novo Token", "obterToken", nrContador, arquivo.Text)
                AdicionaTarefa("Bloco: " & Format(nrContador, "0000") & " - Obter Nova Situação Token", "obterSituacaoToken", nrContador, arquivo.Text)
            End If
            AdicionaTarefa("Bloco: " & Format(nrContador, "0000") & " - Iniciar Transferência", "iniciarTransferencia", nrContador, arquivo.Text)
            ' The task key is "enviar" plus the file name, built the same way the dispatch case
            ' below compares it. The description takes its label from subitem 1 of the file's row.
            AdicionaTarefa("Bloco: " & Format(nrContador, "0000") & " - Enviar " & arquivo.SubItems(1).Text, "enviar" & arquivo.Text, nrContador, arquivo.Text)
            AdicionaTarefa("Bloco: " & Format(nrContador, "0000") & " - Finalizar Transferência", "finalizarTransferencia", nrContador, arquivo.Text)
        Next
        Me.Cursor = Cursors.Default

        ' The start time is taken after queuing, so the report covers only the execution phase;
        ' the end time is appended after the loop.
        Dim logS As String = vbNewLine & vbNewLine & "RESULTADO DA OPERAÇÃO: " & vbNewLine & vbNewLine & vbTab & "Hora de Início: " & Format(Now, "dd/MM/yyyy HH:mm:ss") & vbNewLine & vbTab & "Hora de Término: "
        Me.Cursor = Cursors.WaitCursor

        ' From here nrContador counts completed tasks; a task that ends the run with Exit For is
        ' not counted.
        nrContador = 0
        ' Reset for each file. Once it becomes True during the run, the remaining rows for this
        ' file are still visited but skipped without running.
        arquivoJaEnviado = False
        ' Cast(Of Object) with a ListViewItem lambda relies on late-bound conversion. Rows are
        ' visited in list order, which is the queue order built above.
        For Each tarefa In Me.lstResultado.Items.Cast(Of Object).Where(Function(item As ListViewItem) item.SubItems(2).Text = arquivo.Text)
            If Not arquivoJaEnviado Then
                ' Selecting the row marks the step currently being executed in the list view.
                tarefa.Selected = True
                Select Case tarefa.SubItems(3).Text
                    Case "inicializarServico"
                        ' Each handler returns True to continue; False ends the whole file run, so
                        ' later blocks are not attempted.
                        If Not inicializarServico(tarefa) Then Exit For
                    Case "obterToken"
                        If Not obterToken(tarefa) Then Exit For
                    Case "obterSituacaoToken"
                        If Not obterSituacaoToken(tarefa) Then Exit For
                    Case "verificarLista"
                        ' The sense is inverted here: verificarLista returning True ends the run.
                        ' It also receives the block total.
                        If verificarLista(tarefa, arquivo.Text, nrTotalBloco) Then Exit For
                    Case "iniciarTransferencia"
                        If Not iniciarTransferencia(tarefa) Then Exit For
                    Case "cancelarTransferencia"
                        If Not cancelarTransferencia(tarefa) Then Exit For
                    Case "finalizarTransferencia"
                        If Not finalizarTransferencia(tarefa) Then Exit For
                    ' Matches the send task queued above for this file. The inner Select then
                    ' picks the sender by file name. Subitem 4 holds the block number as text and
                    ' is converted to Integer for the sender.
                    Case "enviar" & arquivo.Text
                        ' A file name with no case here makes the send step do nothing, and the
                        ' loop goes on to the finish step.
                        Select Case arquivo.Text
                            Case "AplicacaoFinanceiraPlanoUnico.txt"
                                If Not enviarAplicacaoFinanceiraPlanoUnico(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "ContaBancaria.txt"
                                If Not enviarContaBancaria(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "DesembolsoPlanoUnico.txt"
                                If Not enviarDesembolsoPlanoUnico(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "Divida.txt"
                                If Not enviarDIVIDA(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "Empenho.txt"
                                If Not enviarEmpenho(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "EstornoEmpenho.txt"
                                If Not enviarEstornoEmpenho(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "EstornoLiquidacao.txt"
                                If Not enviarEstornoLiquidacao(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "EstornoPagamento.txt"
                                If Not enviarEstornoPagamento(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "EstornoSubempenho.txt"
                                If Not enviarEstornoSubempenho(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "LancamentoContabilPlanoUnico.txt"
                                If Not enviarLancamentoContabilPlanoUnico(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "Liquidacao.txt"
                                If Not enviarLiquidacao(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "MovimentoDivida.txt"
                                If Not enviarMOVIMENTODIVIDA(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "PagamentoEmpenho.txt"
                                If Not enviarPagamentoEmpenho(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "Precatorio.txt"
                                If Not enviarPrecatorio(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "PrestacaoContasRecursoAntecipado.txt"
                                If Not enviarPrestacaoContasRecursoAntecipado(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "Subempenho.txt"
                                If Not enviarSubempenho(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "TomadaContasEspecial.txt"
                                If Not enviarTomadaContasEspecial(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "TextoJuridico.txt"
                                If Not enviarTextoJuridico(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "Publicidade.txt"
                                If Not enviarPublicidade(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "ArquivoTexto.txt"
                                If Not enviarArquivoTexto(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "DadosComplementaresPrestacaoContasTCE.txt"
                                If Not enviarDadosComplementaresPrestacaoContasTCE(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "DanosResponsavelPrestacaoContasTCE.txt"
                                If Not enviarDanosResponsavelPrestacaoContasTCE(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "ArquivoTextoPrestacaoContasTCE.txt"
                                If Not enviarArquivoTextoPrestacaoContasTCE(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "DocumentoComprobatorio.txt"
                                If Not enviarDocumentoComprobatorio(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "DocumentoComprobatorioLiquidacao.txt"
                                If Not enviarDocumentoComprobatorioLiquidacao(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "SaldosBancarios.txt"
                                If Not enviarSaldosBancarios(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "ConciliacaoBancaria.txt"
                                If Not enviarConciliacaoBancaria(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "RenunciaReceitaAumentoDespesa.txt"
                                If Not enviarRenunciaReceitaAumentoDespesa(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "CompensacaoRenuncia.txt"
                                If Not enviarCompensacaoRenuncia(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "ComponenteFiscal.txt"
                                If Not enviarComponenteFiscal(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "PublicidadeRelatorioFiscal.txt"
                                If Not enviarPublicidadeRelatorioFiscal(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "AudienciasPublicas.txt"
                                If Not enviarAudienciasPublicas(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For

                            Case "PlanoPluriAnual.txt"
                                If Not enviarPlanoPluriAnual(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "Programa.txt"
                                If Not enviarPrograma(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "AcaoPpa.txt"
                                If Not enviarAcaoPpa(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "MetaFisicaAcao.txt"
                                If Not enviarMetaFisicaAcao(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "MetaFisicaRealizada.txt"
                                If Not enviarMetaFisicaRealizada(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "LeiDiretrizesOrcamentaria.txt"
                                If Not enviarLeiDiretrizesOrcamentaria(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "AcaoLdo.txt"
                                If Not enviarAcaoLdo(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "MetaPrioridade.txt"
                                If Not enviarMetaPrioridade(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "MetaFiscal.txt"
                                If Not enviarMetaFiscal(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "AlienacaoBem.txt"
                                If Not enviarAlienacaoBem(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "AplicacaoAlienacaoBem.txt"
                                If Not enviarAplicacaoAlienacaoBem(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "RenunciaReceitaAumentoDespesa.txt"
                                If Not enviarRenunciaReceitaAumentoDespesa(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "CompensacaoRenuncia.txt"
                                If Not enviarCompensacaoRenuncia(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "PassivoContingente.txt"
                                If Not enviarPassivoContingente(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "Orcamento.txt"
                                If Not enviarOrcamento(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "PrevisaoReceita.txt"
                                If Not enviarPrevisaoReceita(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "ProjetoAtividade.txt"
                                If Not enviarProjetoAtividade(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "UnidadeOrcamentaria.txt"
                                If Not enviarUnidadeOrcamentaria(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "FonteRecurso.txt"
                                If Not enviarFonteRecurso(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "AlteracaoOrcamentaria.txt"
                                If Not enviarAlteracaoOrcamentaria(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                            Case "FonteRecursoCreditoAdicional.txt"
                                If Not enviarFonteRecursoCreditoAdicional(tarefa, CType(tarefa.SubItems(4).Text, Integer)) Then Exit For
                        End Select
                End Select
                ' Reached only when the task ran without ending the run, or when its key matched
                ' no case.
                nrContador = nrContador + 1
            End If
        Next
        Me.Cursor = Cursors.Default

        ' Completes the "Hora de Término" label started above with the current time.
        logS = logS & Format(Now, "dd/MM/yyyy HH:mm:ss")
        Dim nrContador3 As Long = nrContador
        Dim itemContador As Long = Me.lstResultado.Items.Count

    End Sub

    ''' <summary>
    ''' Sends one block of the plan file. It reopens the data file, skips the lines of earlier
    ''' blocks, builds up to locTamanhoBloco planoPluriAnual records, posts them, and writes the
    ''' status and per-record errors to the task row. It returns False only when the service status
    ''' is not OK; record-level inconsistencies alone leave it True.
    ''' </summary>
    Private Function enviarPlanoPluriAnual(ByVal parlstListItem As ListViewItem, ByVal parnrBloco As Integer) As Boolean

        Dim enviarDados As New clsBO_WS_Enviar
        Dim objDados As New clsBO_PlanoPluriAnual
        Dim Buffer As String = ""
        Dim log As Boolean = True
        Dim nrSeq As Integer
        Dim IDITEM As Long
        Dim log2 As String

        Dim log3 As String = ""
        Dim erroItem As KeyValuePair(Of String, String)

        ' The file is reopened on every call, so each block re-reads from the start of the file.
        objDados.OpenFile()

        ' Skips earlier blocks. For block 3 with a block size of 1000, this discards 2000 lines;
        ' for block 1 the range 1 To 0 runs no times.
        For nrSeq = 1 To (parnrBloco - 1) * locTamanhoBloco
            objDados.GetLine()
        Next

        For nrSeq = 1 To locTamanhoBloco
            objDados.GetLine()
            ' IDITEM starts at 0 on each call, so idRetorno numbers records 1, 2, 3 within the
            ' block, not across the file.
            IDITEM = IDITEM + 1
            ' Trimmed field values are concatenated directly into the XML text. The message and
            ' code elements are sent empty.
            Buffer = Buffer & "<planoPluriAnual>" & _
            "   <idRetorno>" & Trim(IDITEM) & "</idRetorno>" & _
            "   <mensagemProcessamento></mensagemProcessamento>" & _
            "   <codigoProcessamento></codigoProcessamento>" & _
            "   <tipoTextoJuridico>" & Trim(objDados.TipoTextoJuridico) & "</tipoTextoJuridico>" & _
            "   <numeroTextoJuridico>" & Trim(objDados.NumeroTextoJuridico) & "</numeroTextoJuridico>" & _
            "   <anoInicioPpa>" & Trim(objDados.AnoInicioPPA) & "</anoInicioPpa>" & _
            "   <anoFimPpa>" & Trim(objDados.AnoFimPPA) & "</anoFimPpa>" & _
            "   <dataEnvioLegislativo>" & Trim(objDados.DataEnvioLegislativo) & "</dataEnvioLegislativo>" & _
            "   <numeroProtocoloLegislativo>" & Trim(objDados.NumeroProtocoloLegislativo) & "</numeroProtocoloLegislativo>" & _
            "   <dataDevolucaoExecutivo>" & Trim(objDados.DataDevolucaoAoExecutivo) & "</dataDevolucaoExecutivo>" & _
            "</planoPluriAnual>" & vbNewLine
            ' The end check comes after the append, so the record from the last GetLine is
            ' included before the loop stops early.
            If objDados.IsEOF() Then
                Exit For
            End If
        Next

        ' The token and competence come from form-level state shared with the other tasks of this
        ' run.
        enviarDados.ChaveToken = locChaveToken
        enviarDados.Competencia = getCompetenciaNumerica()
        enviarDados.Body = Buffer
        ' Posts the body to the service address plus the endpoint name, passing the namespace URI
        ' and two further names the sender uses for the request.
        enviarDados.enviar(enderecoServicos & "planoPluriAnualWS", "http://planoplurianual.ws.tce.sc.gov.br/", "planp", "PlanoPluriAnual")
        ' The report always starts with the service status and message; inconsistencies are
        ' appended below them.
        log2 = "STATUS:" & vbCrLf & vbTab & enviarDados.Status & vbCrLf & vbCrLf & "MENSAGEM:" & vbCrLf & vbTab & enviarDados.Mensagem
        For Each erroItem In enviarDados.Dados
            ' Any pair whose value is not "0OK" counts as an inconsistency. The key is padded to
            ' 10 characters so it lines up under the idRetorno header.
            If erroItem.Value <> "0OK" Then
                log3 = log3 & vbTab & erroItem.Key.PadLeft(10, " ") & "  " & erroItem.Value & vbCrLf
                ' Each inconsistency is also recorded against the task row index. CInt requires
                ' the key to be numeric, otherwise the conversion throws.
                listaRetorno.Add(New MensagemRetorno With {
                                    .Id = parlstListItem.Index,
                                    .Codigo = CInt(erroItem.Key),
                                    .Mensagem = erroItem.Value
                                    })
            End If
        Next
        If log3 <> "" Then
            ' The path of the generated XML is included in the report only when inconsistencies
            ' exist.
            log2 = log2 & vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & enviarDados.EnderecoXML & vbNewLine & vbNewLine & vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & log3
        End If
        ' The generated XML path is recorded after every send, whether or not it succeeded.
        _DadosArquivo.Add(New DadosArquivo(enviarDados.EnderecoXML, "PlanoPluriAnual.txt"))

        ' Only the overall service status decides the result that stops or continues the run.
        If enviarDados.Status <> "OK" Then
            log = False
        End If
        ' Passes the report text, the success flag and the row index so the task row shows this
        ' block's outcome.
        atualizaListView(parlstListItem, log2, log, log2, parlstListItem.Index)


        Return log

    End Function

End Class
