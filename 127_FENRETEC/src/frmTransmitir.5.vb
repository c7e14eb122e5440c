' Sends one block of records of a given kind to a remote web service and shows the outcome on the
' form's list view. There is one function per record kind, and all of them follow the same path.
' Each function opens a fresh reader, skips the lines of earlier blocks, turns up to
' locTamanhoBloco lines into XML fragments, and hands them to the sender along with the form's
' token, competence period and service address. Rejected records go into listaRetorno, and the
' path of the generated XML goes into _DadosArquivo. Option Compare Text makes every string
' comparison in these functions case-insensitive, including the "OK" and "0OK" checks.
Option Compare Text

Imports Torravo.AdmDados.Common
Imports JALTENOR.AR.Aplicacao
Imports JALTENOR.AR.Dominio
Imports FENRETEC.classesAR
Imports JALTENOR.CP.Forms.WS
Imports JALTENOR.AR.Repositorio
Partial Public Class frmTransmitir
    Inherits System.Windows.Forms.Form

#Region " Declarações "
#End Region

    ''' <summary>
    ''' Returns True when the service status is OK, even if some records were rejected. Rejections
    ''' only reach the message text, listaRetorno and the list view row. A whole file is sent by
    ''' calling this with parnrBloco 1, 2 and so on.
    ''' </summary>
    Private Function enviarTomadaContasEspecial(parlstListItem As ListViewItem, parnrBloco As Integer) As Boolean
        ' Entrada: parlstListItem - Item em processamento
        ' parnrBloco - Número do bloco a ser processado nesta chamada

        Dim wsE As New JALTENOR.AR.Transmissao.clsBO_WS_Enviar
        ' The reader is created anew on every call, so it always starts at the top of the file.
        ' The skip loop below depends on that starting point.
        Dim arquivo As New JALTENOR.AR.Aplicacao.clsBO_TomadaContasEspecial
        ' Collects every fragment of the block, each followed by vbNewLine, and becomes the
        ' request body.
        Dim elemento As String = ""
        ' Starts True and is cleared only by the status check after the call, not by rejected
        ' records.
        Dim bEnvio As Boolean = True
        ' A Long starts at 0 and is incremented before use, so idRetorno runs 1, 2, 3 within each
        ' block. It restarts in every call, so the numbering is relative to the block, not to the
        ' file.
        Dim numSeqRecod As Long
        Dim msg As String
        Dim kvp As KeyValuePair(Of String, String)
        ' Stays empty when every returned value is "0OK". That decides whether the detail section
        ' is added to msg.
        Dim msgInconsistencias As String = ""
        ' Holds either the whole optional dataPublicacao element or nothing. It is reset on every
        ' pass, so a date from an earlier line never carries over.
        Dim elementoDataPublicacao = ""

        ' The file must be opened before the first GetLine, both in the skip loop and in the read
        ' loop.
        arquivo.OpenFile()

        'Salta linhas até chegar na primeira linha a ser processada neste bloco.
        For x As Integer = 1 To (parnrBloco - 1) * locTamanhoBloco
            arquivo.GetLine()
        Next

        ' Runs at most locTamanhoBloco times. A size of zero or less skips the loop and sends an
        ' empty body.
        For x As Integer = 1 To locTamanhoBloco
            ' Loads the next line into the reader's properties, which are read below.
            arquivo.GetLine()
            numSeqRecod += 1
            ' An empty date drops the whole element instead of sending an empty tag. In Visual
            ' Basic a Nothing string also compares equal to "", so it is treated the same way.
            If arquivo.dataPublicacao <> String.Empty Then
                elementoDataPublicacao = "   <dataPublicacao>" & Trim(arquivo.dataPublicacao) & "</dataPublicacao>"
            Else
                elementoDataPublicacao = ""
            End If
            ' Every value is trimmed, and the processing message and code elements are sent empty.
            ' The optional date, when present, sits between atoInstauracao and
            ' tipoMeioComunicacao.
            elemento += "<tomadaContasEspecial>" & _
                           "   <idRetorno>" & Trim(numSeqRecod) & "</idRetorno>" & _
                           "   <mensagemProcessamento></mensagemProcessamento>" & _
                           "   <codigoProcessamento></codigoProcessamento>" & _
                           "   <tipoProcesso>" & Trim(arquivo.tipoProcesso) & "</tipoProcesso>" & _
                           "   <numeroProcesso>" & Trim(arquivo.nrProcesso) & "</numeroProcesso>" & _
                           "   <atoInstauracao>" & Trim(arquivo.atoInstauracao) & "</atoInstauracao>" & _
                           elementoDataPublicacao & _
                           "   <tipoMeioComunicacao>" & Trim(arquivo.tipoMeioComunicacao) & "</tipoMeioComunicacao>" & _
                           "   <prazoConclusao>" & Trim(arquivo.prazoConclusao) & "</prazoConclusao>" & _
                           "   <valorEstimadoDano>" & Trim(arquivo.valorEstimadoDano) & _
                           "</valorEstimadoDano>" & _
                           "   <descricaoSucintaFatos>" & Trim(arquivo.descricaoSucintaFato) & _
                           "</descricaoSucintaFatos>" & _
                       "</tomadaContasEspecial>" & vbNewLine
            ' EOF is tested after the fragment is appended, so the last line read is still sent. A
            ' final block may hold fewer than locTamanhoBloco records.
            If arquivo.IsEOF() Then
                Exit For
            End If
        Next

        ' The token, competence and body must be set before enviar, which sends them. Status,
        ' Mensagem, Dados and EnderecoXML are read only after it returns.
        wsE.ChaveToken = locChaveToken
        wsE.Competencia = getCompetenciaNumerica()
        wsE.Body = elemento
        ' The endpoint is enderecoServicos with the service name appended. The other arguments are
        ' the namespace, the prefix "tom" and the root element name.
        wsE.enviar(enderecoServicos + "tomadaContasEspecialWS", "http://tomadacontasespecial.ws.tce.sc.gov.br/", "tom", "tomadaContasEspecial")
        ' msg always begins with the overall status and message, whatever the per-record results
        ' are.
        msg = "STATUS:" & vbNewLine & vbTab & wsE.Status & vbNewLine & vbNewLine & _
              "MENSAGEM:" & vbNewLine & vbTab & wsE.Mensagem

        ' Each pair maps an idRetorno (the key) to a code-plus-text value. "0OK" marks an accepted
        ' record, so only the other values are reported.
        For Each kvp In wsE.Dados
            If kvp.Value <> "0OK" Then
                ' The key is right-aligned to 10 characters, so "7" becomes nine spaces and then
                ' 7. This keeps the column under the header.
                msgInconsistencias = msgInconsistencias & vbTab & kvp.Key.PadLeft(10, " "c) & "  " & kvp.Value & vbNewLine
                ' CInt turns the key into Codigo, so keys must be numeric text or CInt throws. Id
                ' is the row index, which ties the message to this list item.
                listaRetorno.Add(New MensagemRetorno With {.Id = parlstListItem.Index, .Codigo = CInt(kvp.Key), .Mensagem = kvp.Value})
            End If
        Next
        ' The detail section, including the path of the generated XML, is added only when at least
        ' one record was rejected.
        If msgInconsistencias <> "" Then
            msg = msg & vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & _
              vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & wsE.EnderecoXML & vbNewLine & vbNewLine & _
              vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & msgInconsistencias
        End If
        ' The XML path is recorded for every block, whether or not the call succeeded, and is
        ' paired with a fixed file name.
        _DadosArquivo.Add(New DadosArquivo(wsE.EnderecoXML, "TomadaContasEspecial.txt"))
        ' Only the overall status sets the result. Because of Option Compare Text, "ok" in any
        ' letter case also counts as success.
        If wsE.Status <> "OK" Then
            bEnvio = False
        End If
        ' The same composed text is passed in both message positions, together with the result and
        ' the item's row index.
        atualizaListView(parlstListItem, msg, bEnvio, msg, parlstListItem.Index)
        Return bEnvio
    End Function

    ''' <summary>
    ''' Follows the same path as enviarTomadaContasEspecial for TextoJuridico records. It differs in
    ''' the optional dataLeiAutorizativa element and in the heading "RETORNOS RELATADOS" for the
    ''' detail section.
    ''' </summary>
    Private Function enviarTextoJuridico(parlstListItem As ListViewItem, parnrBloco As Integer) As Boolean
        ' Entrada: parlstListItem - Item em processamento
        ' parnrBloco - Número do bloco a ser processado nesta chamada

        Dim wsE As New JALTENOR.AR.Transmissao.clsBO_WS_Enviar
        ' A fresh reader per call keeps the skip count valid for the requested block.
        Dim arquivo As New JALTENOR.AR.Aplicacao.clsBO_TextoJuridico
        Dim elemento As String = ""
        Dim bEnvio As Boolean = True
        ' Starts at 0 in every call, so idRetorno restarts at 1 for each block.
        Dim numSeqRecod As Long
        Dim msg As String
        Dim kvp As KeyValuePair(Of String, String)
        Dim msgInconsistencias As String = ""
        ' Holds either the full optional element or an empty string, and is rewritten on each
        ' pass.
        Dim elementoDataLeiAutorizativa As String = ""

        arquivo.OpenFile()

        'Salta linhas até chegar na primeira linha a ser processada neste bloco.
        For x As Integer = 1 To (parnrBloco - 1) * locTamanhoBloco
            arquivo.GetLine()
        Next

        For x As Integer = 1 To locTamanhoBloco
            ' Loads the line whose values build the fragment below.
            arquivo.GetLine()
            numSeqRecod += 1
            ' An empty law date leaves the element out altogether.
            If arquivo.dataLeiAutorizativa <> String.Empty Then
                elementoDataLeiAutorizativa = "   <dataLeiAutorizativa>" & Trim(arquivo.dataLeiAutorizativa) & "</dataLeiAutorizativa>"
            Else
                elementoDataLeiAutorizativa = ""
            End If
            ' The optional date is the last child, after numeroLeiAutorizativa. Its position in
            ' the string stays fixed whether or not it is present.
            elemento += "<textoJuridico>" & _
                           "   <idRetorno>" & Trim(numSeqRecod) & "</idRetorno>" & _
                           "   <mensagemProcessamento></mensagemProcessamento>" & _
                           "   <codigoProcessamento></codigoProcessamento>" & _
                           "   <tipoTextoJuridico>" & Trim(arquivo.tipoTextoJuridico) & "</tipoTextoJuridico>" & _
                           "   <numeroTextoJuridico>" & Trim(arquivo.nrTextoJuridico) & "</numeroTextoJuridico>" & _
                           "   <naturezaTextoJuridico>" & Trim(arquivo.naturezaTextoJurico) & "</naturezaTextoJuridico>" & _
                           "   <descricaoEmenta>" & Trim(arquivo.dsEmenta) & "</descricaoEmenta>" & _
                           "   <indicativoLeiOriginal>" & Trim(arquivo.indicativoLeiOriginal) & _
                           "</indicativoLeiOriginal>" & _
                           "   <numeroLeiAutorizativa>" & Trim(arquivo.nrLeiAutorizativa) & "</numeroLeiAutorizativa>" & _
                           elementoDataLeiAutorizativa & _
                       "</textoJuridico>" & vbNewLine
            ' The last line read is already appended when EOF stops the loop.
            If arquivo.IsEOF() Then
                Exit For
            End If
        Next

        wsE.ChaveToken = locChaveToken
        wsE.Competencia = getCompetenciaNumerica()
        wsE.Body = elemento
        ' Sends to the textoJuridicoWS endpoint with prefix "tex". Results are read from wsE after
        ' this call.
        wsE.enviar(enderecoServicos + "textoJuridicoWS", "http://textojuridico.ws.tce.sc.gov.br/", "tex", "textoJuridico")
        msg = "STATUS:" & vbNewLine & vbTab & wsE.Status & vbNewLine & vbNewLine & _
              "MENSAGEM:" & vbNewLine & vbTab & wsE.Mensagem
        ' Values other than "0OK", compared case-insensitively, count as rejections.
        For Each kvp In wsE.Dados
            If kvp.Value <> "0OK" Then
                msgInconsistencias = msgInconsistencias & vbTab & kvp.Key.PadLeft(10, " "c) & "  " & kvp.Value & vbNewLine
                ' Codigo needs a numeric key. Id links the message to this list item's row.
                listaRetorno.Add(New MensagemRetorno With {.Id = parlstListItem.Index, .Codigo = CInt(kvp.Key), .Mensagem = kvp.Value})
            End If
        Next
        If msgInconsistencias <> "" Then
            ' Only this function labels the section "RETORNOS RELATADOS". The others use
            ' "INCONSISTÊNCIAS RELATADAS".
            msg = msg & vbNewLine & vbNewLine & "RETORNOS RELATADOS: " & vbNewLine & _
              vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & wsE.EnderecoXML & vbNewLine & vbNewLine & _
              vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & msgInconsistencias
        End If
        ' Recorded for every block, whatever the status.
        _DadosArquivo.Add(New DadosArquivo(wsE.EnderecoXML, "TextoJuridico.txt"))
        ' Rejected records alone do not clear bEnvio. Only a status other than OK does.
        If wsE.Status <> "OK" Then
            bEnvio = False
        End If
        atualizaListView(parlstListItem, msg, bEnvio, msg, parlstListItem.Index)
        Return bEnvio
    End Function

    ''' <summary>
    ''' Same path as the other senders, for Publicidade records. Each fragment reuses the reader's
    ''' tipoTextoJuridico and nrTextoJuridico values and has an optional dataPublicacao.
    ''' </summary>
    Private Function enviarPublicidade(parlstListItem As ListViewItem, parnrBloco As Integer) As Boolean
        ' Entrada: parlstListItem - Item em processamento
        ' parnrBloco - Número do bloco a ser processado nesta chamada

        Dim wsE As New JALTENOR.AR.Transmissao.clsBO_WS_Enviar
        ' A new reader per call starts at the top of the file, which the skip count assumes.
        Dim arquivo As New JALTENOR.AR.Aplicacao.clsBO_Publicidade
        Dim elemento As String = ""
        Dim bEnvio As Boolean = True
        ' Numbering starts at 1 in each block.
        Dim numSeqRecod As Long
        Dim msg As String
        Dim kvp As KeyValuePair(Of String, String)
        Dim msgInconsistencias As String = ""
        Dim elementoDataPublicacao = ""

        arquivo.OpenFile()

        'Salta linhas até chegar na primeira linha a ser processada neste bloco.
        For x As Integer = 1 To (parnrBloco - 1) * locTamanhoBloco
            ' Discards the lines of earlier blocks. For block 1 nothing is skipped.
            arquivo.GetLine()
        Next
        For x As Integer = 1 To locTamanhoBloco
            ' Fills the reader's properties for this line.
            arquivo.GetLine()
            numSeqRecod += 1
            ' An empty publication date removes the element instead of sending it empty.
            If arquivo.dataPublicacao <> String.Empty Then
                elementoDataPublicacao = "   <dataPublicacao>" & Trim(arquivo.dataPublicacao) & "</dataPublicacao>"
            Else
                elementoDataPublicacao = ""
            End If
            ' The optional date goes between numeroTextoJuridico and numeroSequencial.
            elemento += "<publicidade>" & _
                           "   <idRetorno>" & Trim(numSeqRecod) & "</idRetorno>" & _
                           "   <mensagemProcessamento></mensagemProcessamento>" & _
                           "   <codigoProcessamento></codigoProcessamento>" & _
                           "   <tipoTextoJuridico>" & Trim(arquivo.tipoTextoJuridico) & "</tipoTextoJuridico>" & _
                           "   <numeroTextoJuridico>" & Trim(arquivo.nrTextoJuridico) & "</numeroTextoJuridico>" & _
                           elementoDataPublicacao & _
                           "   <numeroSequencial>" & Trim(arquivo.nrSequencial) & "</numeroSequencial>" & _
                           "   <tipoMeioComunicacao>" & Trim(arquivo.tipoMeioComunicacao) & "</tipoMeioComunicacao>" & _
                           "   <indicativoReaberturaPrazo>" & Trim(arquivo.indicativoReaberturaPrazo) & "</indicativoReaberturaPrazo>" & _
                       "</publicidade>" & vbNewLine
            ' The line that reached EOF is still included in the body.
            If arquivo.IsEOF() Then
                Exit For
            End If
        Next

        wsE.ChaveToken = locChaveToken
        wsE.Competencia = getCompetenciaNumerica()
        wsE.Body = elemento
        ' Sends to publicidadeWS with prefix "pub".
        wsE.enviar(enderecoServicos + "publicidadeWS", "http://publicidade.ws.tce.sc.gov.br/", "pub", "publicidade")
        msg = "STATUS:" & vbNewLine & vbTab & wsE.Status & vbNewLine & vbNewLine & _
              "MENSAGEM:" & vbNewLine & vbTab & wsE.Mensagem
        ' Every pair whose value is not "0OK" is listed and stored.
        For Each kvp In wsE.Dados
            If kvp.Value <> "0OK" Then
                msgInconsistencias = msgInconsistencias & vbTab & kvp.Key.PadLeft(10, " "c) & "  " & kvp.Value & vbNewLine
                ' Codigo comes from CInt of the key, so a non-numeric key throws here.
                listaRetorno.Add(New MensagemRetorno With {.Id = parlstListItem.Index, .Codigo = CInt(kvp.Key), .Mensagem = kvp.Value})
            End If
        Next
        If msgInconsistencias <> "" Then
            msg = msg & vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & _
              vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & wsE.EnderecoXML & vbNewLine & vbNewLine & _
              vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & msgInconsistencias
        End If
        ' The path of the generated XML is kept under the name Publicidade.txt for every block.
        _DadosArquivo.Add(New DadosArquivo(wsE.EnderecoXML, "Publicidade.txt"))
        ' The result depends only on the overall status.
        If wsE.Status <> "OK" Then
            bEnvio = False
        End If
        atualizaListView(parlstListItem, msg, bEnvio, msg, parlstListItem.Index)
        Return bEnvio
    End Function

    ''' <summary>
    ''' Same path for ArquivoTexto records. There is no optional element, so each line always yields
    ''' the same set of tags.
    ''' </summary>
    Private Function enviarArquivoTexto(parlstListItem As ListViewItem, parnrBloco As Integer) As Boolean
        ' Entrada: parlstListItem - Item em processamento
        ' parnrBloco - Número do bloco a ser processado nesta chamada

        Dim wsE As New JALTENOR.AR.Transmissao.clsBO_WS_Enviar
        ' A fresh reader on every call.
        Dim arquivo As New JALTENOR.AR.Aplicacao.clsBO_ArquivoTexto
        Dim elemento As String = ""
        Dim bEnvio As Boolean = True
        ' Restarts at 0, so the first idRetorno of each block is 1.
        Dim numSeqRecod As Long
        Dim msg As String
        Dim kvp As KeyValuePair(Of String, String)
        Dim msgInconsistencias As String = ""

        arquivo.OpenFile()

        'Salta linhas até chegar na primeira linha a ser processada neste bloco.
        For x As Integer = 1 To (parnrBloco - 1) * locTamanhoBloco
            ' Skips earlier blocks. With size 250, block 4 skips 750 lines.
            arquivo.GetLine()
        Next
        For x As Integer = 1 To locTamanhoBloco
            ' Loads the next line.
            arquivo.GetLine()
            numSeqRecod += 1
            ' Every value is trimmed, and the processing message and code elements are left empty
            ' for the service to fill.
            elemento += "<arquivoTexto>" & _
                           "   <idRetorno>" & Trim(numSeqRecod) & "</idRetorno>" & _
                           "   <mensagemProcessamento></mensagemProcessamento>" & _
                           "   <codigoProcessamento></codigoProcessamento>" & _
                           "   <tipoTextoJuridico>" & Trim(arquivo.tipoTextoJuridico) & "</tipoTextoJuridico>" & _
                           "   <numeroTextoJuridico>" & Trim(arquivo.nrTextoJuridico) & "</numeroTextoJuridico>" & _
                           "   <nomeArquivo>" & Trim(arquivo.nomeArquivo) & "</nomeArquivo>" & _
                           "   <naturezaArquivoTexto>" & Trim(arquivo.naturezaArquivoTexto) & _
                           "</naturezaArquivoTexto>" & _
                       "</arquivoTexto>" & vbNewLine
            ' An end-of-file line is sent before the loop exits.
            If arquivo.IsEOF() Then
                Exit For
            End If
        Next

        wsE.ChaveToken = locChaveToken
        wsE.Competencia = getCompetenciaNumerica()
        wsE.Body = elemento
        ' Sends to arquivoTextoWS with prefix "arq", the same prefix used by
        ' enviarArquivoTextoPrestacaoContasTCE.
        wsE.enviar(enderecoServicos + "arquivoTextoWS", "http://arquivotexto.ws.tce.sc.gov.br/", "arq", "arquivoTexto")
        msg = "STATUS:" & vbNewLine & vbTab & wsE.Status & vbNewLine & vbNewLine & _
              "MENSAGEM:" & vbNewLine & vbTab & wsE.Mensagem
        ' Only values other than "0OK" are reported.
        For Each kvp In wsE.Dados
            If kvp.Value <> "0OK" Then
                msgInconsistencias = msgInconsistencias & vbTab & kvp.Key.PadLeft(10, " "c) & "  " & kvp.Value & vbNewLine
                ' Each rejection is stored with the row index and the numeric key.
                listaRetorno.Add(New MensagemRetorno With {.Id = parlstListItem.Index, .Codigo = CInt(kvp.Key), .Mensagem = kvp.Value})
            End If
        Next
        ' The detail section appears only when msgInconsistencias is non-empty.
        If msgInconsistencias <> "" Then
            msg = msg & vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & _
              vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & wsE.EnderecoXML & vbNewLine & vbNewLine & _
              vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & msgInconsistencias
        End If
        ' Recorded whether or not the send succeeded.
        _DadosArquivo.Add(New DadosArquivo(wsE.EnderecoXML, "ArquivoTexto.txt"))
        ' A status other than OK, in any letter case, makes the function return False.
        If wsE.Status <> "OK" Then
            bEnvio = False
        End If
        atualizaListView(parlstListItem, msg, bEnvio, msg, parlstListItem.Index)
        Return bEnvio
    End Function

    ''' <summary>
    ''' Same path for DadosComplementaresPrestacaoContasTCE records. Each fragment carries process
    ''' data and counterpart values, with no optional element.
    ''' </summary>
    Private Function enviarDadosComplementaresPrestacaoContasTCE(parlstListItem As ListViewItem, parnrBloco As Integer) As Boolean
        ' Entrada: parlstListItem - Item em processamento
        ' parnrBloco - Número do bloco a ser processado nesta chamada

        Dim wsE As New JALTENOR.AR.Transmissao.clsBO_WS_Enviar
        ' A new reader per call lets the skip loop count from the first line.
        Dim arquivo As New JALTENOR.AR.Aplicacao.clsBO_DadosComplementaresPrestacaoContasTCE
        Dim elemento As String = ""
        Dim bEnvio As Boolean = True
        ' Block-relative numbering begins at 1.
        Dim numSeqRecod As Long
        Dim msg As String
        Dim kvp As KeyValuePair(Of String, String)
        Dim msgInconsistencias As String = ""

        arquivo.OpenFile()

        'Salta linhas até chegar na primeira linha a ser processada neste bloco.
        For x As Integer = 1 To (parnrBloco - 1) * locTamanhoBloco
            ' Skips (parnrBloco - 1) * locTamanhoBloco lines before reading.
            arquivo.GetLine()
        Next

        For x As Integer = 1 To locTamanhoBloco
            ' Fills the properties used in the fragment.
            arquivo.GetLine()
            numSeqRecod += 1
            ' The tag names differ from some property names, for example
            ' rendimentoAplicacaoFinanceira goes into rendimentosAplicacoesFinanceiras. The tag
            ' text is what the service receives.
            elemento += "<dadosComplementaresPrestacaoContasTCE>" & _
                           "   <idRetorno>" & Trim(numSeqRecod) & "</idRetorno>" & _
                           "   <mensagemProcessamento></mensagemProcessamento>" & _
                           "   <codigoProcessamento></codigoProcessamento>" & _
                           "   <tipoProcesso>" & Trim(arquivo.tipoProcesso) & "</tipoProcesso>" & _
                           "   <numeroProcesso>" & Trim(arquivo.nrProcesso) & "</numeroProcesso>" & _
                           "   <rendimentosAplicacoesFinanceiras>" & Trim(arquivo.rendimentoAplicacaoFinanceira) & "</rendimentosAplicacoesFinanceiras>" & _
                           "   <tipoContrapartida>" & Trim(arquivo.tipoContraPartida) & "</tipoContrapartida>" & _
                           "   <valorContrapartida>" & Trim(arquivo.valorContraPartida) & "</valorContrapartida>" & _
                           "   <descricaoContrapartida>" & Trim(arquivo.dsContraPartida) & _
                           "</descricaoContrapartida>" & _
                       "</dadosComplementaresPrestacaoContasTCE>" & vbNewLine
            ' The final line is kept before exiting.
            If arquivo.IsEOF() Then
                Exit For
            End If
        Next

        wsE.ChaveToken = locChaveToken
        wsE.Competencia = getCompetenciaNumerica()
        wsE.Body = elemento
        ' The endpoint name, namespace, prefix "dad" and root element all match this record kind.
        wsE.enviar(enderecoServicos + "dadosComplementaresPrestacaoContasTCEWS", "http://dadoscomplementaresprestacaocontastce.ws.tce.sc.gov.br/", "dad", "dadosComplementaresPrestacaoContasTCE")
        msg = "STATUS:" & vbNewLine & vbTab & wsE.Status & vbNewLine & vbNewLine & _
              "MENSAGEM:" & vbNewLine & vbTab & wsE.Mensagem
        ' Accepted records ("0OK") are skipped, and the others are listed.
        For Each kvp In wsE.Dados
            If kvp.Value <> "0OK" Then
                msgInconsistencias = msgInconsistencias & vbTab & kvp.Key.PadLeft(10, " "c) & "  " & kvp.Value & vbNewLine
                ' The numeric key becomes Codigo, and the row index becomes Id.
                listaRetorno.Add(New MensagemRetorno With {.Id = parlstListItem.Index, .Codigo = CInt(kvp.Key), .Mensagem = kvp.Value})
            End If
        Next
        If msgInconsistencias <> "" Then
            msg = msg & vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & _
              vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & wsE.EnderecoXML & vbNewLine & vbNewLine & _
              vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & msgInconsistencias
        End If
        ' Saved under the fixed name DadosComplementaresPrestacaoContasTCE.txt for every block.
        _DadosArquivo.Add(New DadosArquivo(wsE.EnderecoXML, "DadosComplementaresPrestacaoContasTCE.txt"))
        ' Only the overall status decides the result.
        If wsE.Status <> "OK" Then
            bEnvio = False
        End If
        atualizaListView(parlstListItem, msg, bEnvio, msg, parlstListItem.Index)
        Return bEnvio
    End Function

    ''' <summary>
    ''' Same path for DanosResponsavelPrestacaoContasTCE records. An optional dataVabrariMexApurado
    ''' element is added only when the reader has a value for it.
    ''' </summary>
    Private Function enviarDanosResponsavelPrestacaoContasTCE(parlstListItem As ListViewItem, parnrBloco As Integer) As Boolean
        ' Entrada: parlstListItem - Item em processamento
        ' parnrBloco - Número do bloco a ser processado nesta chamada

        Dim wsE As New JALTENOR.AR.Transmissao.clsBO_WS_Enviar
        ' A fresh reader per call.
        Dim arquivo As New JALTENOR.AR.Aplicacao.clsBO_DanosResponsavelPrestacaoContasTCE
        Dim elemento As String = ""
        Dim bEnvio As Boolean = True
        ' idRetorno starts at 1 in each block.
        Dim numSeqRecod As Long
        Dim msg As String
        Dim kvp As KeyValuePair(Of String, String)
        Dim msgInconsistencias As String = ""
        ' Either the whole optional element or an empty string, rewritten on each pass.
        Dim elementoDataVabrariMexApurado As String = ""

        arquivo.OpenFile()

        'Salta linhas até chegar na primeira linha a ser processada neste bloco.
        For x As Integer = 1 To (parnrBloco - 1) * locTamanhoBloco
            ' Skips earlier blocks. Block 1 skips none.
            arquivo.GetLine()
        Next

        For x As Integer = 1 To locTamanhoBloco
            ' Loads the line for this fragment.
            arquivo.GetLine()
            numSeqRecod += 1
            ' An empty date leaves the element out.
            If arquivo.dataVabrariMexApurado <> String.Empty Then
                elementoDataVabrariMexApurado = "   <dataVabrariMexApurado>" & Trim(arquivo.dataVabrariMexApurado) & "</dataVabrariMexApurado>"
            Else
                elementoDataVabrariMexApurado = ""
            End If
            ' The optional date comes last, after vabrariMexIndividual. cicResponsavel is sent as
            ' codigoCicResponsavel.
            elemento += "<danosResponsavelPrestacaoContasTCE>" & _
                            "   <idRetorno>" & Trim(numSeqRecod) & "</idRetorno>" & _
                            "   <mensagemProcessamento></mensagemProcessamento>" & _
                            "   <codigoProcessamento></codigoProcessamento>" & _
                            "   <tipoProcesso>" & Trim(arquivo.tipoProcesso) & "</tipoProcesso>" & _
                            "   <numeroProcesso>" & Trim(arquivo.nrProcesso) & "</numeroProcesso>" & _
                            "   <tipoPessoaResponsavel>" & Trim(arquivo.tipoPessoaResponsavel) & "</tipoPessoaResponsavel>" & _
                            "   <codigoCicResponsavel>" & Trim(arquivo.cicResponsavel) & "</codigoCicResponsavel>" & _
                            "   <nomeResponsavel>" & Trim(arquivo.nomeResponsavel) & "</nomeResponsavel>" & _
                            "   <vabrariMexSolidario>" & Trim(arquivo.vabrariMexSolidario) & "</vabrariMexSolidario>" & _
                            "   <vabrariMexIndividual>" & Trim(arquivo.vabrariMexIndividual) & _
                            "</vabrariMexIndividual>" & _
                              elementoDataVabrariMexApurado & _
                        "</danosResponsavelPrestacaoContasTCE>" & vbNewLine

            ' The EOF line is already in the body when the loop stops.
            If arquivo.IsEOF() Then
                Exit For
            End If
        Next

        wsE.ChaveToken = locChaveToken
        wsE.Competencia = getCompetenciaNumerica()
        wsE.Body = elemento
        ' Sends with prefix "dan" to the danos service endpoint.
        wsE.enviar(enderecoServicos + "danosResponsavelPrestacaoContasTCEWS", "http://danosresponsavelprestacaocontastce.ws.tce.sc.gov.br/", "dan", "danosResponsavelPrestacaoContasTCE")
        msg = "STATUS:" & vbNewLine & vbTab & wsE.Status & vbNewLine & vbNewLine & _
              "MENSAGEM:" & vbNewLine & vbTab & wsE.Mensagem
        ' Pairs other than "0OK" are reported.
        For Each kvp In wsE.Dados
            If kvp.Value <> "0OK" Then
                msgInconsistencias = msgInconsistencias & vbTab & kvp.Key.PadLeft(10, " "c) & "  " & kvp.Value & vbNewLine
                ' A non-numeric key makes CInt throw before the row is updated.
                listaRetorno.Add(New MensagemRetorno With {.Id = parlstListItem.Index, .Codigo = CInt(kvp.Key), .Mensagem = kvp.Value})
            End If
        Next
        If msgInconsistencias <> "" Then
            msg = msg & vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & _
              vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & wsE.EnderecoXML & vbNewLine & vbNewLine & _
              vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & msgInconsistencias
        End If
        ' Recorded for every block.
        _DadosArquivo.Add(New DadosArquivo(wsE.EnderecoXML, "DanosResponsavelPrestacaoContasTCE.txt"))
        ' The result depends on status alone, not on rejected records.
        If wsE.Status <> "OK" Then
            bEnvio = False
        End If
        atualizaListView(parlstListItem, msg, bEnvio, msg, parlstListItem.Index)
        Return bEnvio
    End Function

    ''' <summary>
    ''' Same path for ArquivoTextoPrestacaoContasTCE records, with a fixed set of tags per line and
    ''' no optional element.
    ''' </summary>
    Private Function enviarArquivoTextoPrestacaoContasTCE(parlstListItem As ListViewItem, parnrBloco As Integer) As Boolean
        ' Entrada: parlstListItem - Item em processamento
        ' parnrBloco - Número do bloco a ser processado nesta chamada

        Dim wsE As New JALTENOR.AR.Transmissao.clsBO_WS_Enviar
        ' A new reader per call keeps the skip count valid.
        Dim arquivo As New JALTENOR.AR.Aplicacao.clsBO_ArquivoTextoPrestacaoContasTCE
        Dim elemento As String = ""
        Dim bEnvio As Boolean = True
        ' Numbering restarts at 1 for each block.
        Dim numSeqRecod As Long
        Dim msg As String
        Dim kvp As KeyValuePair(Of String, String)
        Dim msgInconsistencias As String = ""

        arquivo.OpenFile()


        'Salta linhas até chegar na primeira linha a ser processada neste bloco.
        For x As Integer = 1 To (parnrBloco - 1) * locTamanhoBloco
            ' Skips the lines already sent in earlier blocks.
            arquivo.GetLine()
        Next

        For x As Integer = 1 To locTamanhoBloco
            ' Fills nomeArquivo and the other values for this line.
            arquivo.GetLine()
            numSeqRecod += 1
            ' Values are trimmed. tipoArquivotexto is sent under the tag tipoArquivoTexto.
            elemento += "<arquivoTextoPrestacaoContasTCE>" & _
                           "   <idRetorno>" & Trim(numSeqRecod) & "</idRetorno>" & _
                           "   <mensagemProcessamento></mensagemProcessamento>" & _
                           "   <codigoProcessamento></codigoProcessamento>" & _
                           "   <tipoProcesso>" & Trim(arquivo.tipoProcesso) & "</tipoProcesso>" & _
                           "   <numeroProcesso>" & Trim(arquivo.nrProcesso) & "</numeroProcesso>" & _
                           "   <nomeArquivo>" & Trim(arquivo.nomeArquivo) & "</nomeArquivo>" & _
                           "   <tipoArquivoTexto>" & Trim(arquivo.tipoArquivotexto) & _
                           "</tipoArquivoTexto>" & _
                       "</arquivoTextoPrestacaoContasTCE>" & vbNewLine
            ' The last line read is kept before exiting.
            If arquivo.IsEOF() Then
                Exit For
            End If
        Next

        wsE.ChaveToken = locChaveToken
        wsE.Competencia = getCompetenciaNumerica()
        wsE.Body = elemento
        ' Uses prefix "arq", shared with enviarArquivoTexto, but a different endpoint and
        ' namespace.
        wsE.enviar(enderecoServicos + "arquivoTextoPrestacaoContasTCEWS", "http://arquivotextoprestacaocontastce.ws.tce.sc.gov.br/", "arq", "arquivoTextoPrestacaoContasTCE")
        msg = "STATUS:" & vbNewLine & vbTab & wsE.Status & vbNewLine & vbNewLine & _
              "MENSAGEM:" & vbNewLine & vbTab & wsE.Mensagem
        ' Only values other than "0OK" are collected.
        For Each kvp In wsE.Dados
            If kvp.Value <> "0OK" Then
                msgInconsistencias = msgInconsistencias & vbTab & kvp.Key.PadLeft(10, " "c) & "  " & kvp.Value & vbNewLine
                ' Each rejection stores the row index and the numeric key.
                listaRetorno.Add(New MensagemRetorno With {.Id = parlstListItem.Index, .Codigo = CInt(kvp.Key), .Mensagem = kvp.Value})
            End If
        Next
        If msgInconsistencias <> "" Then
            msg = msg & vbNewLine & vbNewLine & "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & _
              vbNewLine & "Local do arquivo XML gerado para envio: " & vbNewLine & wsE.EnderecoXML & vbNewLine & vbNewLine & _
              vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & msgInconsistencias
        End If
        ' Recorded under ArquivoTextoPrestacaoContasTCE.txt for every block.
        _DadosArquivo.Add(New DadosArquivo(wsE.EnderecoXML, "ArquivoTextoPrestacaoContasTCE.txt"))
        ' The overall status alone decides the returned value.
        If wsE.Status <> "OK" Then
            bEnvio = False
        End If
        ' Updates this item's row with the message and the result before returning.
        atualizaListView(parlstListItem, msg, bEnvio, msg, parlstListItem.Index)
        Return bEnvio
    End Function

End Class
