Option Compare Text

Imports CP.Conexao
Imports System.Xml
Imports FENRETEC.Layout
Imports FENRETEC.Conversor
Imports System.Windows.Forms
Imports FENRETEC.Tabelas

Partial Public Class frmTransmitirGP
    Inherits System.Windows.Forms.Form

#Region "Variáveis"





#End Region


#Region "WebService Crédito Provento"
    ''' <summary>
    ''' Sends bank-credit records for proceeds in one request and returns False only when the
    ''' overall status is not "OK". The records are first mapped to
    ''' DadoBancarioCreditoProventoLayout objects and serialized, so the XML shape comes from the
    ''' layout class rather than from strings built here.
    ''' </summary>
    Private Function enviarDadosBancarioCreditoProvento(ByVal parlstListItem As ListViewItem, ByVal v As Integer, ByVal auxlist As List(Of DadosBancarioCreditoProvento)) As Boolean
        Dim ws As New clsBO_WS_Enviar
        Dim body As String = ""
        Dim lRet As Boolean = True
        Dim listDados As New List(Of Layout.DadoBancarioCreditoProventoLayout)
        listDados = New List(Of Layout.DadoBancarioCreditoProventoLayout)
        Dim _DadoBancarioCreditoProventoConversor As New DadosBancarioCreditoProventoConversor
        Dim serializador As New Serializar.SerializarXML
        Dim contadorBloco As Integer = 0
        ' The counter gives the records sequence numbers 1, 2, 3 and so on in list order. The
        ' number is written into each caller's object before conversion, so the passed list itself
        ' is changed.
        For Each _DadoBancario As DadosBancarioCreditoProvento In auxlist
            contadorBloco = contadorBloco + 1
            ' idRetorno is the number the service echoes back as the key in ws.Dados. For example,
            ' if the third record is rejected, the key 3 in the report points back to the third
            ' item of auxlist.
            _DadoBancario.idRetorno = contadorBloco
            Dim layoutDadoBancarioCreditoProvento As Layout.DadoBancarioCreditoProventoLayout = _DadoBancarioCreditoProventoConversor.Converter(_DadoBancario)
            listDados.Add(layoutDadoBancarioCreditoProvento)
        Next

        ' The whole converted list becomes a single body, so all records go in one call. An empty
        ' auxlist still produces a body and a request.
        body = serializador.SerializarLayout(Of Layout.DadoBancarioCreditoProventoLayout)(listDados)

        ' Only the send step is wrapped. Any failure there surfaces as a new exception with a
        ' fixed message and the original as InnerException, so the caller sees no status handling
        ' or grid update for this file.
        Try
            ws.ChaveToken = locChaveToken
            ws.Competencia = getCompetenciaNumerica()
            ws.Body = body
            ws.enviar(enderecoServicos & "dadoBancarioCreditoProventoWS",
                  "http://dadobancariocreditoprovento.ws.tce.sc.gov.br/",
                  "banc",
                  "DadoBancarioCreditoProvento")


        Catch ex As Exception
            Throw New Exception("Erro ao enviar dados bancários do Crédito de Provento", ex)
        End Try

        ' The report text starts with the overall status and the service message on separate
        ' tab-indented lines. The inconsistency section is appended below them only when needed.
        Dim mensagemRetorno As String = "STATUS:" & vbNewLine & vbTab & ws.Status
        mensagemRetorno += vbNewLine & vbNewLine & "MENSAGEM:" & vbNewLine & vbTab & ws.Mensagem

        Dim retornoBody As String = ""

        ' Each pair is one record result keyed by its idRetorno. Only values other than "0OK" are
        ' treated as problems, and because Option Compare Text is set, "0ok" would also count as
        ' success.
        For Each kvp As KeyValuePair(Of String, String) In ws.Dados
            If kvp.Value <> "0OK" Then
                ' PadLeft(10) right-aligns the key under the idRetorno header. For example, key
                ' "12" becomes eight spaces followed by "12".
                retornoBody += vbTab & kvp.Key.PadLeft(10, " ") & "  " & kvp.Value & vbNewLine
                ' Each rejected record is also stored in listaRetorno with Id set to the grid
                ' row's index, which ties the row to its detailed errors.
                listaRetorno.Add(New MensagemRetorno() With {.Id = parlstListItem.Index, .Codigo = kvp.Key, .Mensagem = kvp.Value})
            End If
        Next

        ' The XML file location and the column header are added only when at least one record came
        ' back with something other than "0OK".
        If retornoBody <> "" Then
            mensagemRetorno += vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & ws.EnderecoXML & vbNewLine & vbNewLine & vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & retornoBody
        End If

        ' The path of the generated XML is recorded whether the send succeeded or not, so the file
        ' is available even after a rejection.
        _DadosArquivo.Add(New DadosArquivo(ws.EnderecoXML, "dadobancariocreditoprovento.txt"))

        ' A non-"OK" status goes to AtualizaTarefa with the value 1 and makes the function return
        ' False. Per-record inconsistencies with an "OK" overall status still take the success
        ' branch.
        If ws.Status <> "OK" Then
            AtualizaTarefa(parlstListItem, mensagemRetorno, 1)
            lRet = False
        Else
            ' On success the same report text is passed in two argument positions, together with
            ' lRet (still True) and the row index.
            atualizaListView(parlstListItem, mensagemRetorno, lRet, mensagemRetorno, parlstListItem.Index)
        End If
        Return lRet
    End Function
#End Region


#Region ""
    Private Sub mskTamanhoBloco_MaskInputRejected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MaskInputRejectedEventArgs)

    End Sub
#End Region

#Region "criarGridEnvioArquivo"

    ''' <summary>
    ''' Builds the file-selection grid only when ListView2 is empty, so calling it again adds no
    ''' duplicate columns or items. Each item's text is a file name that other code compares
    ''' against, such as HabilitaDesabilitaArquivoSituacaoServidorFolhaPagamento.
    ''' </summary>
    Public Sub criarGridEnvioArquivo()
        If ListView2.Items.Count <= 0 Then
            Dim i As System.Windows.Forms.ListViewItem
            Dim j As System.Windows.Forms.ListViewItem
            Dim k As System.Windows.Forms.ListViewItem
            Dim l As System.Windows.Forms.ListViewItem
            Dim m As System.Windows.Forms.ListViewItem
            Dim n As System.Windows.Forms.ListViewItem
            Dim o As System.Windows.Forms.ListViewItem
            Dim p As System.Windows.Forms.ListViewItem
            Dim q As System.Windows.Forms.ListViewItem
            Dim r As System.Windows.Forms.ListViewItem
            Dim s As System.Windows.Forms.ListViewItem
            Dim T As System.Windows.Forms.ListViewItem
            Dim u As System.Windows.Forms.ListViewItem
            Dim v As System.Windows.Forms.ListViewItem
            Dim aa As System.Windows.Forms.ListViewItem
            Dim bb As System.Windows.Forms.ListViewItem
            Dim cc As System.Windows.Forms.ListViewItem
            Dim dd As System.Windows.Forms.ListViewItem
            Dim ee As System.Windows.Forms.ListViewItem

            ListView2.View = System.Windows.Forms.View.Details
            ListView2.LabelEdit = False
            ListView2.AllowColumnReorder = False
            ' Checkboxes let the user mark which files to send. Ascending sorting means the grid
            ' shows the items alphabetically by file name, not in the order they are added below
            ' or the order in listaSequenciaExecucao.
            ListView2.CheckBoxes = True
            ListView2.FullRowSelect = True
            ListView2.GridLines = True
            ListView2.Sorting = System.Windows.Forms.SortOrder.Ascending

            'Cria os itens da listView
            i = New System.Windows.Forms.ListViewItem("ComponenteFolhaPagamento.txt", 0)
            i.SubItems.Add("Componentes da Folha de Pagamento")

            j = New System.Windows.Forms.ListViewItem("Servidor.txt", 0)
            j.SubItems.Add("Servidor")

            k = New System.Windows.Forms.ListViewItem("SituacaoServidorFolhaPagamento.txt", 0)
            k.SubItems.Add("Situação do Servidor na Folha de Pagamento")

            l = New System.Windows.Forms.ListViewItem("DadosFolhaPagamento.txt", 0)
            l.SubItems.Add("Folha de Pagamento")

            m = New System.Windows.Forms.ListViewItem("Especialidade.txt", 0)
            m.SubItems.Add("Especialidade")

            n = New System.Windows.Forms.ListViewItem("QuadroVagas.txt", 0)
            n.SubItems.Add("Quadro de Vagas")

            o = New System.Windows.Forms.ListViewItem("DesistenciaPosse.txt", 0)
            o.SubItems.Add("Desistencia de Posse")

            p = New System.Windows.Forms.ListViewItem("Concurso.txt", 0)
            p.SubItems.Add("Concurso")

            q = New System.Windows.Forms.ListViewItem("ResultadoConcurso.txt", 0)
            q.SubItems.Add("Resultado do Concurso")

            r = New System.Windows.Forms.ListViewItem("Contratacao.txt", 0)
            r.SubItems.Add("Contratação")

            s = New System.Windows.Forms.ListViewItem("AtualizacaoCargo.txt", 0)
            s.SubItems.Add("Atualizacao do Cargo ou Função")

            T = New System.Windows.Forms.ListViewItem("TextoJuridico.txt", 0)
            T.SubItems.Add("Texto Jurídico")

            u = New System.Windows.Forms.ListViewItem("ArquivoTexto.txt", 0)
            u.SubItems.Add("Arquivo Texto")

            v = New System.Windows.Forms.ListViewItem("Publicidade.txt", 0)
            v.SubItems.Add("Publicidade")

            aa = New System.Windows.Forms.ListViewItem("DadosVinculoPensionista.txt", 0)
            aa.SubItems.Add("Dados do Vínculo de Pensionista")

            bb = New System.Windows.Forms.ListViewItem("DadosVinculoInativo.txt", 0)
            bb.SubItems.Add("Dados do Vínculo de Inativo")

            cc = New System.Windows.Forms.ListViewItem("DadosFuncionaisAgentePublicoAtivo.txt", 0)
            cc.SubItems.Add("Dados Funcionais do Agente Público Ativo")

            dd = New System.Windows.Forms.ListViewItem("AdmissaoNomeacao.txt", 0)
            dd.SubItems.Add("Dados Funcionais Admissão e Nomeação")

            ee = New System.Windows.Forms.ListViewItem("TerceirizacaoMaoObra.txt", 0)
            ee.SubItems.Add("Dados Terceirização com Disponibilização de Mão de Obra")

            ' The bank-credit entry is declared inline rather than with the other variables, but
            ' it is added to the same AddRange call. That makes twenty items in total, from i to
            ' fff.
            Dim fff As New System.Windows.Forms.ListViewItem("DadoBancarioCreditoProvento.txt", 0)
            fff.SubItems.Add("Dados Bancários de Crédito de Proventos")

            'Defini os cabeçalhos das colunas e popula o gridview
            ListView2.Columns.Add("Enviar", 240, System.Windows.Forms.HorizontalAlignment.Left)
            ' The column widths of 240 and 210 pixels are fixed, and column reordering is disabled
            ' above, so the file name always stays in the first column.
            ListView2.Columns.Add("Descricao", 210, System.Windows.Forms.HorizontalAlignment.Left)
            ListView2.Items.AddRange(New System.Windows.Forms.ListViewItem() {i,
                                                                              j,
                                                                              k,
                                                                              l,
                                                                              m,
                                                                              n,
                                                                              o,
                                                                              p,
                                                                              q,
                                                                              r,
                                                                              s,
                                                                              T,
                                                                              u,
                                                                              v,
                                                                              aa,
                                                                              bb,
                                                                              cc,
                                                                              dd,
                                                                              ee,
                                                                              fff})

        End If
    End Sub
#End Region

#Region "Habilita / Desabilita o arquivo Situação Servidor"

    ''' <summary>
    ''' Keeps the SituacaoServidorFolhaPagamento.txt row in the grid only when
    ''' clsBO_ParametrosSistema.anoContabil equals the year tested below. If the grid is still empty
    ''' when this runs, the item is added, and criarGridEnvioArquivo would then skip building the
    ''' rest because the count is no longer zero.
    ''' </summary>
    Private Sub HabilitaDesabilitaArquivoSituacaoServidorFolhaPagamento()

        ' Despite its name, lExistente stays True only when the row was not found, which is what
        ' the add step after the loop checks. Any found row sets it to False.
        Dim lExistente As Boolean = True
        ' t is typed Object here because the item collection enumerates untyped, so Text, index
        ' and remove are resolved at run time.
        For Each t In ListView2.Items
            If Not IsNothing(t) Then
                If t.Text() = "SituacaoServidorFolhaPagamento.txt" Then
                    If clsBO_ParametrosSistema.anoContabil <> 2016 Then
                        ' Exit For right after the removal ends the enumeration at once instead of
                        ' continuing over a collection that has just changed. When the year
                        ' differs and the row is absent, nothing happens.
                        ListView2.Items.Item(t.index).remove()
                        lExistente = False
                        Exit For
                    Else
                        lExistente = False
                    End If

                End If

            End If
        Next

        ' The row is appended only when the year matches and the loop did not find it. For
        ' example, with a matching year and no existing row, lExistente stays True and one row is
        ' added, which Ascending sorting places alphabetically.
        If (lExistente = True) And (clsBO_ParametrosSistema.anoContabil = 2016) Then
            Dim v As System.Windows.Forms.ListViewItem
            v = New System.Windows.Forms.ListViewItem("SituacaoServidorFolhaPagamento.txt", 0)
            v.SubItems.Add("Situação do Servidor na Folha de Pagamento")
            ListView2.Items.Add(v)
        End If

    End Sub

#End Region

#Region "Lista Sequência Execução"
    ''' <summary>
    ''' Rebuilds listaSequenciaExecucao with the twenty grid file names in a fixed processing order.
    ''' This order is independent of the grid's alphabetical display. Each entry matches an item
    ''' text from criarGridEnvioArquivo, so renaming a file there requires the same change here.
    ''' </summary>
    Private Sub criarListaSequenciaExecucao()

        listaSequenciaExecucao = New List(Of String)
        listaSequenciaExecucao.Clear()

        listaSequenciaExecucao.Add("TextoJuridico.txt")
        listaSequenciaExecucao.Add("ArquivoTexto.txt")
        listaSequenciaExecucao.Add("Publicidade.txt")
        listaSequenciaExecucao.Add("AtualizacaoCargo.txt")
        listaSequenciaExecucao.Add("QuadroVagas.txt")
        listaSequenciaExecucao.Add("Concurso.txt")
        listaSequenciaExecucao.Add("Especialidade.txt")
        listaSequenciaExecucao.Add("ResultadoConcurso.txt")
        listaSequenciaExecucao.Add("DesistenciaPosse.txt")
        listaSequenciaExecucao.Add("ComponenteFolhaPagamento.txt")
        listaSequenciaExecucao.Add("Servidor.txt")
        listaSequenciaExecucao.Add("DadosFuncionaisAgentePublicoAtivo.txt")
        listaSequenciaExecucao.Add("DadosVinculoInativo.txt")
        listaSequenciaExecucao.Add("DadosVinculoPensionista.txt")
        ' In this order the situation file comes after Servidor.txt and before the payroll data
        ' file. Moving an entry changes where that file falls in the sequence.
        listaSequenciaExecucao.Add("SituacaoServidorFolhaPagamento.txt")
        listaSequenciaExecucao.Add("DadoBancarioCreditoProvento.txt")
        listaSequenciaExecucao.Add("DadosFolhaPagamento.txt")
        listaSequenciaExecucao.Add("Contratacao.txt")
        listaSequenciaExecucao.Add("AdmissaoNomeacao.txt")
        listaSequenciaExecucao.Add("TerceirizacaoMaoObra.txt")

    End Sub
#End Region

#Region "WebService Componente Folha Pagamento"
    ''' <summary>
    ''' Builds the components body by string concatenation, one componentesFolhaPagamento element
    ''' per record, and sends it. Unlike the bank-credit method, a failure inside enviar propagates
    ''' unwrapped to the caller. An empty list sends an empty body.
    ''' </summary>
    Private Function enviarComponenteFolhaPagamento(ByVal parlstListItem As ListViewItem, ByVal parnrBloco As Integer, ByVal listFolhaPagamento As List(Of ComponenteFolhaPagamento)) As Boolean
        Dim ws As New clsBO_WS_Enviar
        Dim componente As New ComponenteFolhaPagamento
        Dim body As String = ""
        Dim lRet As Boolean = True

        ' The Long counter starts at its default of 0, so the first record's idRetorno is 1. That
        ' is the key used in ws.Dados for the record results.
        Dim contadorBloco As Long

        For Each componente In listFolhaPagamento
            contadorBloco = contadorBloco + 1

            body += "<componentesFolhaPagamento>" & vbNewLine
            ' Field values are inserted as their string forms in a fixed element order, with
            ' idRetorno first. All six component fields are always written, even when empty.
            body += "<idRetorno>" & contadorBloco & "</idRetorno>" & vbNewLine _
                & "   <codigoComponente>" & componente.Codigo & "</codigoComponente>" & vbNewLine _
                & "   <anoMesComponente>" & componente.AnoMes & "</anoMesComponente>" & vbNewLine _
                & "   <especificacaoNaturezaComponente>" & componente.Natureza & "</especificacaoNaturezaComponente>" & vbNewLine _
                & "   <descricaoComponente>" & componente.Descricao & "</descricaoComponente>" & vbNewLine _
                & "   <baseLegalComponente>" & componente.BaseLegal & "</baseLegalComponente>" & vbNewLine _
                & "   <indicadorComponente>" & componente.Indicador & "</indicadorComponente>" & vbNewLine

            body += "</componentesFolhaPagamento>" & vbNewLine

        Next

        ws.ChaveToken = locChaveToken
        ws.Competencia = getCompetenciaNumerica()
        ws.Body = body
        ' The endpoint is enderecoServicos with the service name appended, followed by the
        ' namespace, prefix and element name that enviar receives for this service. Each service
        ' in this class passes its own set of four.
        ws.enviar(enderecoServicos & "componentesFolhaPagamentoWS",
                  "http://componentesfolhapagamento.ws.tce.sc.gov.br/",
                  "com",
                  "componentesFolhaPagamento")

        Dim mensagemRetorno As String = "STATUS:" & vbNewLine & vbTab & ws.Status
        mensagemRetorno += vbNewLine & vbNewLine & "MENSAGEM:" & vbNewLine & vbTab & ws.Mensagem

        Dim retornoBody As String = ""

        For Each kvp As KeyValuePair(Of String, String) In ws.Dados
            ' This is the same per-record filtering as the other services: results other than
            ' "0OK" go to both the report text and listaRetorno.
            If kvp.Value <> "0OK" Then
                retornoBody += vbTab & kvp.Key.PadLeft(10, " ") & "  " & kvp.Value & vbNewLine
                listaRetorno.Add(New MensagemRetorno() With {.Id = parlstListItem.Index, .Codigo = kvp.Key, .Mensagem = kvp.Value})

            End If
        Next

        If retornoBody <> "" Then
            mensagemRetorno += vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & ws.EnderecoXML & vbNewLine & vbNewLine & vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & retornoBody
        End If

        ' Registers the XML path under the grid's file name for this dataset, whatever the outcome
        ' of the send.
        _DadosArquivo.Add(New DadosArquivo(ws.EnderecoXML, "ComponenteFolhaPagamento.txt"))

        If ws.Status <> "OK" Then
            AtualizaTarefa(parlstListItem, mensagemRetorno, 1)
            lRet = False
        Else
            atualizaListView(parlstListItem, mensagemRetorno, lRet, mensagemRetorno, parlstListItem.Index)
        End If

        Return lRet
    End Function
#End Region

#Region "WebService Servidor"
    ''' <summary>
    ''' Sends server records built by hand as servidor elements. Matricula, name, birth date,
    ''' mother's name, CPF and sex are always written. Other documents are written only when they
    ''' have a value.
    ''' </summary>
    Private Function enviarServidor(ByVal parlstListItem As ListViewItem, ByVal parnrBloco As Integer, ByVal listServidor As List(Of Servidor)) As Boolean
        Dim ws As New clsBO_WS_Enviar
        Dim servidor As New Servidor
        Dim body As String = ""
        Dim lRet As Boolean = True

        Dim contadorBloco As Long

        For Each servidor In listServidor
            contadorBloco = contadorBloco + 1
            body += "<servidor>" & vbNewLine
            body += "<idRetorno>" & contadorBloco & "</idRetorno>" & vbNewLine _
                & "   <numeroMatricula>" & servidor.Matricula & "</numeroMatricula>" & vbNewLine _
                & "   <nomeServidor>" & servidor.Nome & "</nomeServidor>" & vbNewLine _
                & "   <dataNascimento>" & servidor.DataNascimento & "</dataNascimento>" & vbNewLine _
                & "   <nomeMae>" & servidor.NomeMae & "</nomeMae>" & vbNewLine

            ' An optional element is left out entirely when it is Nothing or "", instead of being
            ' sent as an empty tag. A value made only of spaces passes this test and is sent.
            If Not String.IsNullOrEmpty(servidor.NomePai) Then
                body += "   <nomePai>" & servidor.NomePai & "</nomePai>" & vbNewLine
            End If

            body += "   <numeroCPF>" & servidor.CPF & "</numeroCPF>" & vbNewLine

            If Not String.IsNullOrEmpty(servidor.RG) Then
                body += "   <numeroRegistroGeral>" & servidor.RG & "</numeroRegistroGeral>" & vbNewLine
            End If

            If Not String.IsNullOrEmpty(servidor.TituloEleitoral) Then
                body += "   <numeroTituloEleitoral>" & servidor.TituloEleitoral & "</numeroTituloEleitoral>" & vbNewLine
            End If

            If Not String.IsNullOrEmpty(servidor.CertificadoReservista) Then
                body += "   <numeroCertificadoReservista>" & servidor.CertificadoReservista & "</numeroCertificadoReservista>" & vbNewLine
            End If


            If Not String.IsNullOrEmpty(servidor.PIS) Then
                body += "   <numeroPisPasep>" & servidor.PIS & "</numeroPisPasep>" & vbNewLine
            End If


            ' codigoSexo is always the last child, after the optional document numbers, so the
            ' element order stays fixed whether or not those numbers are present.
            body += "   <codigoSexo>" & servidor.Sexo & "</codigoSexo>" & vbNewLine

            body += "</servidor>" & vbNewLine
        Next

        ws.ChaveToken = locChaveToken
        ws.Competencia = getCompetenciaNumerica()
        ws.Body = body
        ' No Try block surrounds this call, so a failure in enviar skips the report, the
        ' _DadosArquivo entry and the grid update for this file.
        ws.enviar(enderecoServicos & "servidorWS",
                  "http://servidor.ws.tce.sc.gov.br/",
                  "ser",
                  "servidor")

        Dim mensagemRetorno As String = "STATUS:" & vbNewLine & vbTab & ws.Status
        mensagemRetorno += vbNewLine & vbNewLine & "MENSAGEM:" & vbNewLine & vbTab & ws.Mensagem

        Dim retornoBody As String = ""

        For Each kvp As KeyValuePair(Of String, String) In ws.Dados
            If kvp.Value <> "0OK" Then
                retornoBody += vbTab & kvp.Key.PadLeft(10, " ") & "  " & kvp.Value & vbNewLine
                listaRetorno.Add(New MensagemRetorno() With {.Id = parlstListItem.Index, .Codigo = kvp.Key, .Mensagem = kvp.Value})

            End If
        Next

        If retornoBody <> "" Then
            mensagemRetorno += vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & ws.EnderecoXML & vbNewLine & vbNewLine & vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & retornoBody
        End If

        _DadosArquivo.Add(New DadosArquivo(ws.EnderecoXML, "Servidor.txt"))

        ' The overall status decides between AtualizaTarefa and atualizaListView. The per-record
        ' results affect only the report text and listaRetorno.
        If ws.Status <> "OK" Then
            AtualizaTarefa(parlstListItem, mensagemRetorno, 1)
            lRet = False
        Else
            atualizaListView(parlstListItem, mensagemRetorno, lRet, mensagemRetorno, parlstListItem.Index)
        End If

        Return lRet
    End Function
#End Region

#Region "WebService Situação Servidor na Folha de Pagamento"
    ''' <summary>
    ''' Sends the monthly situation of each server per CPF, matricula and sequence number. Only the
    ''' hours element is optional, and the link type and situation type are always written after it.
    ''' </summary>
    Private Function enviarSituacaoServidorFolhaPagamento(ByVal parlstListItem As ListViewItem, ByVal parnrBloco As Integer, ByVal listSituacaoServidorFolhaPagamento As List(Of SituacaoServidorFolhaPagamento)) As Boolean
        Dim ws As New clsBO_WS_Enviar
        Dim SituacaoServidorFolhaPagamento As New SituacaoServidorFolhaPagamento
        Dim body As String = ""
        Dim lRet As Boolean = True

        Dim contadorBloco As Long

        ' The loop variable has the same name as its type and replaces the instance created before
        ' the loop. Each pass rewrites it with the next list element.
        For Each SituacaoServidorFolhaPagamento In listSituacaoServidorFolhaPagamento

            contadorBloco = contadorBloco + 1

            body += "<situacaoServidorFolhaPagamento>" & vbNewLine
            body += "<idRetorno>" & contadorBloco & "</idRetorno>" & vbNewLine _
                & "   <numeroCPFServidor>" & SituacaoServidorFolhaPagamento.CPF & "</numeroCPFServidor>" & vbNewLine _
                & "   <numeroMatriculaServidor>" & SituacaoServidorFolhaPagamento.Matricula & "</numeroMatriculaServidor>" & vbNewLine _
                & "   <anoMes>" & SituacaoServidorFolhaPagamento.AnoMes & "</anoMes>" & vbNewLine _
                & "   <numeroSequencial>" & SituacaoServidorFolhaPagamento.Sequencial & "</numeroSequencial>" & vbNewLine

            ' The hours element is omitted when HorasContratada is Nothing or empty, so a record
            ' without hours still produces a valid element order.
            If Not String.IsNullOrEmpty(SituacaoServidorFolhaPagamento.HorasContratada) Then
                body += "   <quantidadeHorasServidor>" & SituacaoServidorFolhaPagamento.HorasContratada & "</quantidadeHorasServidor>" & vbNewLine
            End If

            body += "   <tipoVinculoServidor>" & SituacaoServidorFolhaPagamento.TipoVinculo & "</tipoVinculoServidor>" & vbNewLine
            body += "   <tipoSituacaoServidor>" & SituacaoServidorFolhaPagamento.TipoSituacao & "</tipoSituacaoServidor>" & vbNewLine

            body += "</situacaoServidorFolhaPagamento>" & vbNewLine
        Next

        ws.ChaveToken = locChaveToken
        ws.Competencia = getCompetenciaNumerica()
        ws.Body = body
        ws.enviar(enderecoServicos & "situacaoServidorFolhaPagamentoWS",
                  "http://situacaoservidorfolhapagamento.ws.tce.sc.gov.br/",
                  "sit",
                  "situacaoServidorFolhaPagamento")

        Dim mensagemRetorno As String = "STATUS:" & vbNewLine & vbTab & ws.Status
        mensagemRetorno += vbNewLine & vbNewLine & "MENSAGEM:" & vbNewLine & vbTab & ws.Mensagem

        Dim retornoBody As String = ""

        For Each kvp As KeyValuePair(Of String, String) In ws.Dados
            If kvp.Value <> "0OK" Then
                retornoBody += vbTab & kvp.Key.PadLeft(10, " ") & "  " & kvp.Value & vbNewLine
                listaRetorno.Add(New MensagemRetorno() With {.Id = parlstListItem.Index, .Codigo = kvp.Key, .Mensagem = kvp.Value})

            End If
        Next

        If retornoBody <> "" Then
            mensagemRetorno += vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & ws.EnderecoXML & vbNewLine & vbNewLine & vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & retornoBody
        End If

        ' The path is stored under the same file name the grid shows for this dataset, which keeps
        ' the row and its file paired.
        _DadosArquivo.Add(New DadosArquivo(ws.EnderecoXML, "SituacaoServidorFolhaPagamento.txt"))

        If ws.Status <> "OK" Then
            AtualizaTarefa(parlstListItem, mensagemRetorno, 1)
            lRet = False
        Else
            atualizaListView(parlstListItem, mensagemRetorno, lRet, mensagemRetorno, parlstListItem.Index)
        End If

        Return lRet
    End Function
#End Region

#Region "Dados Folha de Pagamento"
    ''' <summary>
    ''' Sends payroll data by converting each FolhaPagamento to a FolhaPagamentoLayout and
    ''' serializing the list. This method assigns no idRetorno itself, so whatever the service
    ''' returns as keys comes from the converted objects.
    ''' </summary>
    Private Function enviarDadosFolhaPagamento(ByVal parlstListItem As ListViewItem, ByVal parnrBloco As Integer,
                                                 ByVal listDadosFolhaPagamento As List(Of DadosFolhaPagamento.FolhaPagamento)) As Boolean
        Dim ws As New clsBO_WS_Enviar
        Dim lRet As Boolean = True

        Dim mensagemRetorno As String
        Dim retornoBody As String = ""

        Dim listDados As New List(Of Layout.FolhaPagamentoLayout)
        Dim dadosFolhaPagamentoConversor As New DadosFolhaPagamentoConversor
        Dim serializador As New Serializar.SerializarXML

        ' The conversion keeps list order, so the serialized elements follow
        ' listDadosFolhaPagamento one to one.
        For Each objeto As DadosFolhaPagamento.FolhaPagamento In listDadosFolhaPagamento
            Dim layoutFolha As Layout.FolhaPagamentoLayout = dadosFolhaPagamentoConversor.Converter(objeto)

            listDados.Add(layoutFolha)
        Next

        Dim body As String = serializador.SerializarLayout(Of Layout.FolhaPagamentoLayout)(listDados)

        ws.ChaveToken = locChaveToken
        ws.Competencia = getCompetenciaNumerica()
        ws.Body = body
        ' This call has no Try block, unlike the bank-credit method, so a failure propagates
        ' without a recorded XML path or a grid update.
        ws.enviar(enderecoServicos & "folhaPagamentoWS",
                  "http://folhapagamento.ws.tce.sc.gov.br/",
                  "dad",
                  "folhaPagamento")

        mensagemRetorno = "STATUS:" & vbNewLine & vbTab & ws.Status
        mensagemRetorno += vbNewLine & vbNewLine & "MENSAGEM:" & vbNewLine & vbTab & ws.Mensagem

        ' The non-"0OK" results are copied into listaRetorno under this row's index, next to
        ' entries from the other services that share the list.
        For Each kvp As KeyValuePair(Of String, String) In ws.Dados
            If kvp.Value <> "0OK" Then
                retornoBody += vbTab & kvp.Key.PadLeft(10, " ") & "  " & kvp.Value & vbNewLine
                listaRetorno.Add(New MensagemRetorno() With {.Id = parlstListItem.Index, .Codigo = kvp.Key, .Mensagem = kvp.Value})
            End If
        Next

        If retornoBody <> "" Then
            mensagemRetorno += vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & ws.EnderecoXML & vbNewLine & vbNewLine & vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & retornoBody
        End If

        _DadosArquivo.Add(New DadosArquivo(ws.EnderecoXML, "DadosFolhaPagamento.txt"))

        ' The result is False only for a non-"OK" overall status. Records flagged individually
        ' under an "OK" status still leave the return value True.
        If ws.Status <> "OK" Then
            AtualizaTarefa(parlstListItem, mensagemRetorno, 1)
            lRet = False
        Else
            atualizaListView(parlstListItem, mensagemRetorno, lRet, mensagemRetorno, parlstListItem.Index)
        End If

        Return lRet
    End Function
#End Region

End Class
