' Builds XML bodies from fixed-size blocks of records read by two record readers and sends each
' block through a web-service wrapper. Every return code other than "0OK" is added to the shared
' listaRetorno, tagged with the list item's index, and atualizaListView then sets the item's final
' state from that list. The form also uploads loose files from the send folder, selects a managing
' unit (typed in or picked from a dialog) and loads its parameters, and keeps ListView2's file
' list in step with the chosen period and the internal-control checkbox. Sending relies on
' liberaTela having succeeded first, because that is what fills enderecoServicos and the period.
Option Compare Text

Imports System.IO
Imports System.Xml
Imports System.Text.RegularExpressions
Imports Torravo.AdmDados.Common
Imports FENRETEC.clsBO_DocumentoComprobatorio
Imports FENRETEC.clsBO_DocumentoComprobatorioLiquidacao


Partial Public Class frmTransmitir
    Inherits System.Windows.Forms.Form

#Region "Envio Documento Comprobatório"

    Private Function enviarDocumentoComprobatorio(ByVal parlstListItem As ListViewItem, ByVal parnrBloco As Integer) As Boolean
        Dim parWS As clsBO_WS_Enviar = New clsBO_WS_Enviar()
        Dim obj As clsBO_DocumentoComprobatorio = New clsBO_DocumentoComprobatorio
        Dim bodyTemp As String = ""
        Dim blnTemp As Boolean = True

        ' Starts at zero on each call, so idRetorno restarts at 1 in every block and numbers
        ' records within the block, not within the file.
        Dim locRegistro As Long
        Dim MensagemProc As String
        Dim locDados As KeyValuePair(Of String, String)
        Dim MsgDados As String = ""

        ' Declared outside the loop and only overwritten when a record has a date, so a record
        ' with an empty date is sent with the last non-empty date read.
        Dim locData As String = ""

        ' The reader is reopened on every call, which is why the earlier blocks must be skipped
        ' line by line below.
        obj.OpenFile()

        ' For block 1 the upper bound is 0, so no line is skipped.
        For i = 1 To ((parnrBloco - 1) * locTamanhoBloco)
            obj.GetLine()
        Next
        For locIndice = 1 To locTamanhoBloco

            obj.GetLine()
            locRegistro = locRegistro + 1
            If obj.dataDocumento <> String.Empty Then
                locData = Trim(obj.dataDocumento)
            End If


            ' The two processing elements are always sent empty; each record ends with a newline,
            ' and idRetorno is the key the returned Dados pairs refer back to.
            bodyTemp = bodyTemp & _
            "<documentoComprobatorio>" & _
            "   <idRetorno>" & Trim(CStr(locRegistro)) & "</idRetorno>" & _
            "   <mensagemProcessamento></mensagemProcessamento>" & _
            "   <codigoProcessamento></codigoProcessamento>" & _
            "   <tipoProcesso>" & Trim(obj.tipoProcesso) & "</tipoProcesso>" & _
            "   <numeroProcesso>" & Trim(obj.nrProcesso) & "</numeroProcesso>" & _
            "   <tipoDocumento>" & Trim(obj.tipoDocumento) & "</tipoDocumento>" & _
            "   <numeroDocumento>" & Trim(obj.nrDocumento) & "</numeroDocumento>" & _
            "   <dataDocumento>" & locData & "</dataDocumento>" & _
            "   <tipoPessoa>" & Trim(obj.tipoPessoaEmitente) & "</tipoPessoa>" & _
            "   <codigoCicEmitente>" & Trim(obj.CICEmitente) & "</codigoCicEmitente>" & _
            "   <nomeEmitente>" & Trim(obj.nomeEmitente) & "</nomeEmitente>" & _
            "   <valorDocumento>" & Trim(obj.valorDocumento) & "</valorDocumento>" & _
            "   <descricaoDespesa>" & Trim(obj.dsDespesa) & "</descricaoDespesa>" & _
            "</documentoComprobatorio>" & vbNewLine
            ' Checked after appending, so the line that reached end of file is still sent and a
            ' short final block ends early.
            If obj.IsEOF() Then
                Exit For
            End If

        Next

        ' Token and numeric period must be set before enviar; the period comes from
        ' cboCompetencia, e.g. index 2 gives anoContabil & "03".
        parWS.ChaveToken = locChaveToken
        parWS.Competencia = getCompetenciaNumerica()
        parWS.Body = bodyTemp

        ' The service name is appended to enderecoServicos; the namespace, the prefix "doc" and
        ' the root element name go to the wrapper, which builds the envelope around Body.
        parWS.enviar(enderecoServicos & "documentoComprobatorioWS", _
                     "http://documentocomprobatorio.ws.tce.sc.gov.br/", _
                     "doc", _
                     "documentoComprobatorio")

        MensagemProc = "STATUS:" & vbNewLine & vbTab & parWS.Status & vbNewLine & vbNewLine & _
                       "MENSAGEM:" & vbNewLine & vbTab & parWS.Mensagem

        For Each locDados In parWS.Dados

            ' With Option Compare Text this comparison ignores case; every pair not equal to "0OK"
            ' is reported and stored for atualizaListView.
            If locDados.Value <> "0OK" Then
                ' PadLeft(10) right-aligns the key under the idRetorno header column, e.g. key "7"
                ' becomes nine spaces followed by "7".
                MsgDados = MsgDados & vbTab & _
                           locDados.Key.PadLeft(10, " "c) & _
                           "  " & locDados.Value & vbNewLine

                listaRetorno.Add(New MensagemRetorno With {.Id = parlstListItem.Index, .Codigo = locDados.Key, .Mensagem = locDados.Value})

            End If

        Next

        ' The inconsistency section, with the path of the generated XML, is added only when at
        ' least one pair was not "0OK".
        If MsgDados <> "" Then
            MensagemProc = MensagemProc & vbNewLine & vbNewLine & _
                                "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & vbNewLine & _
                                "Local do arquivo XML gerado para envio: " & vbNewLine & _
                                parWS.EnderecoXML & vbNewLine & vbNewLine & _
                                vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & _
                                MsgDados
        End If

        ' Records the generated XML's path under the text file's name in _DadosArquivo, once per
        ' block sent.
        _DadosArquivo.Add(New DadosArquivo(parWS.EnderecoXML, "DocumentoComprobatorio.txt"))


        ' The return value depends only on Status; rejected records alone do not make it False.
        If parWS.Status <> "OK" Then
            blnTemp = False
        End If

        ' MensagemProc is never empty, so it is passed as both texts, and atualizaListView picks
        ' state 3 whenever this item has any non-"0OK" entry.
        Call atualizaListView(parlstListItem, MensagemProc, blnTemp, MensagemProc, parlstListItem.Index)

        Return blnTemp
    End Function
#End Region

#Region "Envio Documento Comprobatorio Liquidação"
    ''' <summary>
    ''' Same block, send and report flow as the supporting-document method, but for liquidation
    ''' records, with an optional access-key element and a different endpoint.
    ''' </summary>
    Private Function enviarDocumentoComprobatorioLiquidacao(ByVal parlstListItem As ListViewItem, ByVal parnrBloco As Integer) As Boolean
        Dim parWS As clsBO_WS_Enviar = New clsBO_WS_Enviar()
        Dim obj As clsBO_DocumentoComprobatorioLiquidacao = New clsBO_DocumentoComprobatorioLiquidacao
        Dim bodyTemp As String = ""
        Dim blnTemp As Boolean = True

        Dim locRegistro As Long
        Dim MensagemProc As String
        Dim locDados As KeyValuePair(Of String, String)
        Dim MsgDados As String = ""
        ' Holds the whole chaveAcesso element, not just its value; it stays empty until a record
        ' supplies a key.
        Dim locChaveAcesso As String = ""

        obj.OpenFile()

        For i = 1 To ((parnrBloco - 1) * locTamanhoBloco)
            obj.GetLine()
        Next
        For locIndice = 1 To locTamanhoBloco

            obj.GetLine()
            locRegistro = locRegistro + 1
            ' The element is built only for a non-empty key and is never reset, so later records
            ' without a key carry the last key seen.
            If Trim(obj.chaveAcesso) <> String.Empty Then
                locChaveAcesso = "   <chaveAcesso>" & Trim(obj.chaveAcesso) & "</chaveAcesso>"
            End If

            bodyTemp = bodyTemp & _
               "<documentoComprobatorioLiquidacao>" & _
               "   <idRetorno>" & Trim(CStr(locRegistro)) & "</idRetorno>" & _
               "   <mensagemProcessamento></mensagemProcessamento>" & _
               "   <codigoProcessamento></codigoProcessamento>" & _
               "   <unidadeOrcamentaria>" & Trim(obj.unidadeOrcamentaria) & "</unidadeOrcamentaria>" & _
               "   <numeroEmpenho>" & Trim(obj.nrEmpenho) & "</numeroEmpenho>" & _
               "   <numeroSubempenho>" & Trim(obj.nrSubEmpenho) & "</numeroSubempenho>" & _
               "   <dataLiquidacao>" & Trim(obj.dataLiquidacao) & "</dataLiquidacao>" & _
               "   <tipoDocumento>" & Trim(obj.tipoDocumento) & "</tipoDocumento>" & _
               "   <numeroDocumento>" & Trim(obj.nrDocumento) & "</numeroDocumento>" & _
                locChaveAcesso & _
               "   <dataDocumento>" & Trim(obj.dataDocumento) & "</dataDocumento>" & _
               "   <valorDocumento>" & Trim(obj.valorDocumento) & "</valorDocumento>" & _
              "</documentoComprobatorioLiquidacao>" & vbNewLine

            ' As in the other method, the final line is appended before the loop exits early.
            If obj.IsEOF() Then
                Exit For
            End If

        Next

        parWS.ChaveToken = locChaveToken
        parWS.Competencia = getCompetenciaNumerica()
        parWS.Body = bodyTemp

        ' Endpoint and namespace specific to liquidation documents; prefix "doc" is the same as in
        ' the other method.
        parWS.enviar(enderecoServicos & "documentoComprobatorioLiquidacaoWS", _
                     "http://documentocomprobatorioliquidacao.ws.tce.sc.gov.br/", _
                     "doc", _
                     "documentoComprobatorioLiquidacao")

        MensagemProc = "STATUS:" & vbNewLine & vbTab & parWS.Status & vbNewLine & vbNewLine & _
                       "MENSAGEM:" & vbNewLine & vbTab & parWS.Mensagem

        For Each locDados In parWS.Dados

            If locDados.Value <> "0OK" Then
                MsgDados = MsgDados & vbTab & _
                           locDados.Key.PadLeft(10, " "c) & _
                           "  " & locDados.Value & vbNewLine

                listaRetorno.Add(New MensagemRetorno With {.Id = parlstListItem.Index, .Codigo = locDados.Key, .Mensagem = locDados.Value})
            End If

        Next

        If MsgDados <> "" Then
            MensagemProc = MensagemProc & vbNewLine & vbNewLine & _
                                "INCONSISTÊNCIAS RELATADAS:" & vbNewLine & vbNewLine & _
                                "Local do arquivo XML gerado para envio: " & vbNewLine & _
                                parWS.EnderecoXML & vbNewLine & vbNewLine & _
                                vbTab & " idRetorno  (Cd. Erro) Descrição" & vbNewLine & _
                                MsgDados
        End If

        ' Recorded under the liquidation text file's name so both XML outputs can be told apart in
        ' _DadosArquivo.
        _DadosArquivo.Add(New DadosArquivo(parWS.EnderecoXML, "DocumentoComprobatorioLiquidacao.txt"))


        If parWS.Status <> "OK" Then
            blnTemp = False
        End If

        Call atualizaListView(parlstListItem, MensagemProc, blnTemp, MensagemProc, parlstListItem.Index)

        Return blnTemp
    End Function

#End Region


    ''' <summary>
    ''' Sets the task state from the accumulated listaRetorno entries for indexFile. No non-"0OK"
    ''' entry gives 0, a non-empty data text gives 3, and otherwise the state is 0 or 1 from
    ''' locRetorno. Because listaRetorno keeps entries across blocks, one rejected record in an
    ''' earlier block still yields 3 for the same item.
    ''' </summary>
    Public Sub atualizaListView(ByVal parlstListItem As ListViewItem, ByVal locResultado As String, _
                                ByVal locRetorno As Boolean, ByVal locResultadoDados As String, _
                                Optional ByVal indexFile As Integer = -1)
        Dim listaRetornoTemp As List(Of MensagemRetorno) = listaRetorno.Where(Function(o) o.Id = indexFile).ToList()

        ' Also true when there are no entries at all for the index, including the default -1.
        If listaRetornoTemp.Where(Function(o) o.Mensagem <> "0OK").Count() = 0 Then
            Call AtualizaTarefa(parlstListItem, locResultado, 0)
        ElseIf locResultadoDados <> "" Then
            Call AtualizaTarefa(parlstListItem, locResultado, 3)
        Else
            Call AtualizaTarefa(parlstListItem, locResultado, IIf(locRetorno = True, 0, 1))

        End If
    End Sub


    ''' <summary>
    ''' Uploads every file in the send folder, or in its CI subfolder when internal control is
    ''' checked, whose extension matches, and moves each one into the sent folder afterwards. The
    ''' progress bar advances by 100 / file count per file; Value is an Integer, so with 3 files it
    ''' goes 33, 66, 99 and is then forced to 100.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEnviarArquiTexto.Click
        Dim locPath As String = IIf(chkControleInterno.Checked, clsBO_ParametrosSistema.enderecoArquivoEnvio & "\CI", clsBO_ParametrosSistema.enderecoArquivoEnvio)
        Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(locPath)
        Dim aryFi() As IO.FileInfo
        Dim fi As IO.FileInfo
        Dim locConteudo() As Byte
        Dim locBO As New clsBO_WS_EnviarArquivo
        Dim existeArquivoParaEnvio As Boolean = False


        If MsgBox("Confirma o Envio dos Arquivos?", MsgBoxStyle.Question + vbYesNo, "Mensagem") = vbYes Then

            ' GetFiles lists only files directly in the folder, so subfolders such as CI and
            ' ArquivosEnviados are not walked.
            aryFi = di.GetFiles()
            If aryFi.Length > 0 Then
                progresso = 100.0 / (aryFi.Length)
                ProgressBar1.Value = 0
                For Each fi In aryFi

                    ' Substring tests on the extension, so ".doc" also covers ".docx", and ".xls"
                    ' also covers ".xlsx"; files that do not match still advance the progress bar.
                    If fi.Extension.ToString.ToLower.Contains("txt") Or _
                    fi.Extension.ToString.ToLower.Contains("docx") Or _
                    fi.Extension.ToString.ToLower.Contains("pdf") Or _
                    fi.Extension.ToString.ToLower.Contains("xls") Or _
                    fi.Extension.ToString.ToLower.Contains("xlsx") Or _
                    fi.Extension.ToString.ToLower.Contains("doc") Then

                        locConteudo = clsBO_ControleTexto.getConteudoArquivoEmBytes(fi.FullName)
                        locBO.enviarArquivo(Me.getCompetenciaNumerica, fi.Name, locConteudo)

                        ' Moved only after enviarArquivo returns, so a file is not re-sent on the
                        ' next click.
                        moverArquivo(fi)
                        existeArquivoParaEnvio = True
                    End If

                    ' Guarded so that rounding never pushes Value above the bar's maximum of 100.
                    If Me.ProgressBar1.Value + progresso <= 100 Then Me.ProgressBar1.Value += progresso

                Next
                Me.ProgressBar1.Value = 100
            End If


            ' The message depends only on whether some file matched an extension, not on the
            ' result of the upload.
            If existeArquivoParaEnvio Then
                MsgBox("Arquivos enviados com sucesso", MsgBoxStyle.Information, "Mensagem Informativa")
            Else
                MsgBox("O endereço '" & locPath & "' não contém nenhum arquivo para ser enviado.", MsgBoxStyle.Information, "Mensagem Informativa")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces any same-named file in ArquivosEnviados by deleting it, copying the source and then
    ''' deleting the source. The destination is always under enderecoArquivoEnvio, even for files
    ''' taken from CI. Errors are only shown, not rethrown, so the caller still counts the file as
    ''' sent.
    ''' </summary>
    Sub moverArquivo(ByVal arquivo As IO.FileInfo)
        Try
            Dim pastaDestino As String = Path.Combine(clsBO_ParametrosSistema.enderecoArquivoEnvio, "ArquivosEnviados")


            If Not Directory.Exists(pastaDestino) Then
                Directory.CreateDirectory(pastaDestino)
            End If

            Dim novoArquivo As String = Path.Combine(pastaDestino, arquivo.Name)

            If File.Exists(novoArquivo) Then
                File.Delete(novoArquivo)
            End If

            File.Copy(arquivo.FullName, novoArquivo)
            File.Delete(arquivo.FullName)

        Catch ex As Exception
            MsgBox("Não foi possível mover o arquivo " & arquivo.Name & " para a pasta " & clsBO_ParametrosSistema.enderecoArquivoEnvio & "\ArquivosEnviados" & vbCrLf & vbCrLf & _
                   "Erro: " & ex.Message, MsgBoxStyle.Information, "Mensagem Informativa")
        End Try
    End Sub


    ''' <summary>
    ''' Lists every managing-unit group (Open with Nothing) in a picker; loading and unlocking
    ''' happen only when an item was selected.
    ''' </summary>
    Private Sub btnFiltrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrar.Click
        Dim form As New FrmConsulta
        Dim valores As List(Of GrupoUnidadeGestora) = AdmDadosController.GetDAO(Of GrupoUnidadeGestora).Open({Nothing})
        form.dataSource = valores
        form.ShowDialog()
        _UnidadeGestora = form.itemSelecionado

        If Not IsNothing(form.itemSelecionado) Then
            inicializarDados()
            liberaTela()
        End If
    End Sub

    ''' <summary>
    ''' Shows the unit code padded to four digits, e.g. "12" becomes "0012". It then runs three
    ''' checks in order: parameters exist, a period can be obtained, and the parameters load. Any
    ''' failure clears the screen and stops before the grids are built.
    ''' </summary>
    Public Sub liberaTela()
        MaskedTextBoxUnidadeGestora.Text = Format(Convert.ToInt64(_UnidadeGestora.codigoUnidadeGestora), "0000")
        LabelUnidadeGestoraDescricao.Text = Format(Convert.ToInt64(_UnidadeGestora.codigoUnidadeGestora), "0000") & " - " & _UnidadeGestora.dsUnidadeGestora
        If IsNothing(AdmDadosController.GetDAO(Of Dados).Open({"validar", _UnidadeGestora.codigoUnidadeGestora})) Then
            MsgBox("Não foram configurados parâmetros para está Unidade Gestora.", MsgBoxStyle.Information, "Mensagem Informativa")
            limparParametrosTela()
            Exit Sub
        End If

        If Not obterCompetencia() Then
            MsgBox("Não foi possível obter uma competência válida.", MsgBoxStyle.Information, "Mensagem Informativa")
            limparParametrosTela()
            Exit Sub
        End If
        If Not carregarParametros() Then
            limparParametrosTela()
            Exit Sub

        End If
        ' Expects lblCompetencia to hold the numeric period set earlier; a value that does not
        ' match gives an empty caption.
        lblCompetencia.Text = getCompetenciaDescritiva(lblCompetencia.Text)
        Call criarGridEnvioArquivo()
        Call criarListaSequenciaExeucao()
    End Sub

    ''' <summary>
    ''' Also clears enderecoServicos and disables the send buttons, so nothing can be sent with a
    ''' previous unit's settings; ListView2.Clear removes its columns as well as its items.
    ''' </summary>
    Public Sub limparParametrosTela()
        LabelUnidadeGestoraDescricao.Text = String.Empty
        MaskedTextBoxUnidadeGestora.Text = String.Empty
        enderecoServicos = String.Empty
        TextBox1.Text = String.Empty
        TextBox2.Text = String.Empty
        lblCodigo.Text = String.Empty
        lblCompetencia.Text = String.Empty
        lblDescricao.Text = String.Empty
        cmdIniciarTransferencia.Enabled = False
        ButtonEnviarArquiTexto.Enabled = False
        ButtonMarcarDesmarcar.Enabled = False
        ListView2.Clear()
    End Sub

    Private Sub button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click
        limparParametrosTela()
    End Sub

    Private Sub MaskedTextBoxUnidadeGestora_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBoxUnidadeGestora.Leave
        consultarUnidadeGestora()
    End Sub

    ''' <summary>
    ''' Accepts up to four digits or blanks (the mask may leave spaces), e.g. "12  " passes and
    ''' "12a" does not. Code 9998 is refused, and the first unit matching the text is loaded.
    ''' Returns True only when a unit was found and loaded.
    ''' </summary>
    Public Function consultarUnidadeGestora() As Boolean

        If MaskedTextBoxUnidadeGestora.Text <> String.Empty Then
            If New Regex("^[0-9 ]{0,4}$").IsMatch(MaskedTextBoxUnidadeGestora.Text) Then
                If (MaskedTextBoxUnidadeGestora.Text.Contains("9998")) Then
                    MsgBox("Unidade Gestora inválida!", MsgBoxStyle.Information, "Mensagem Informativa")
                    limparParametrosTela()
                    MaskedTextBoxUnidadeGestora.Focus()
                Else
                    Dim valores As List(Of UnidadeGestora) = AdmDadosController.GetDAO(Of UnidadeGestora).Open({MaskedTextBoxUnidadeGestora.Text})
                    If valores.Count > 0 Then
                        _UnidadeGestora = valores(0)
                        inicializarDados()
                        Me.liberaTela()
                        Return True
                    Else
                        limparParametrosTela()
                        MaskedTextBoxUnidadeGestora.Focus()
                    End If
                End If
            Else
                MsgBox("A pesquisa deve conter apenas números", MsgBoxStyle.Critical)
                MaskedTextBoxUnidadeGestora.Text = String.Empty
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' Maps combo positions 0 to 5 to anoContabil plus "01" to "06"; no selection (-1) or any other
    ''' index gives "".
    ''' </summary>
    Function getCompetenciaNumerica() As String
        Select Case cboCompetencia.SelectedIndex
            Case 0
                Return clsBO_ParametrosSistema.anoContabil & "01"
            Case 1
                Return clsBO_ParametrosSistema.anoContabil & "02"
            Case 2
                Return clsBO_ParametrosSistema.anoContabil & "03"
            Case 3
                Return clsBO_ParametrosSistema.anoContabil & "04"
            Case 4
                Return clsBO_ParametrosSistema.anoContabil & "05"
            Case 5
                Return clsBO_ParametrosSistema.anoContabil & "06"

            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Inverse of getCompetenciaNumerica, giving the bimester name; any other input returns "".
    ''' </summary>
    Function getCompetenciaDescritiva(ByVal competencia As String) As String
        Select Case competencia
            Case clsBO_ParametrosSistema.anoContabil & "01"
                Return "1° Bimestre"
            Case clsBO_ParametrosSistema.anoContabil & "02"
                Return "2° Bimestre"
            Case clsBO_ParametrosSistema.anoContabil & "03"
                Return "3° Bimestre"
            Case clsBO_ParametrosSistema.anoContabil & "04"
                Return "4° Bimestre"
            Case clsBO_ParametrosSistema.anoContabil & "05"
                Return "5° Bimestre"
            Case clsBO_ParametrosSistema.anoContabil & "06"
                Return "6° Bimestre"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Only checking is validated; unchecking is always allowed. The mostrarMsg field decides
    ''' whether the reason is shown.
    ''' </summary>
    Private Sub ListView2_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView2.ItemChecked

        If e.Item.Checked Then
            If Not validaArquivo(e.Item.Text, mostrarMsg) Then
                e.Item.Checked = False
            End If
        End If
    End Sub

    Public Sub desmarcarTodos()
        For Each item In ListView2.Items
            If Not IsNothing(item) Then
                item.Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Messages are turned off during the bulk check, because each Checked change raises
    ''' ItemChecked; missing or empty files end up unchecked silently, and messages are turned back
    ''' on afterwards.
    ''' </summary>
    Public Sub marcarTodos()
        For Each item In ListView2.Items
            If Not IsNothing(item) Then
                mostrarMsg = False
                item.Checked = True
            End If
        Next
        mostrarMsg = True
    End Sub


    ''' <summary>
    ''' A file is valid when it exists under enderecoArquivoXML and the reader is not already at end
    ''' of stream, i.e. it has at least one character. The parameter shadows the form's mostrarMsg
    ''' field.
    ''' </summary>
    Function validaArquivo(ByVal arquivo As String, Optional ByVal mostrarMsg As Boolean = False) As Boolean
        If Not File.Exists(clsBO_ParametrosSistema.enderecoArquivoXML & "\" & arquivo) Then
            If mostrarMsg Then
                MsgBox("O arquivo " & arquivo & " não pode ser encontrado." & vbCrLf & vbCrLf & _
                       "Caminho: " & clsBO_ParametrosSistema.enderecoArquivoXML & "\" & arquivo, MsgBoxStyle.Information, "Mensagem Informativa")
            End If
            Return False

        Else
            Dim sr As New StreamReader(clsBO_ParametrosSistema.enderecoArquivoXML & "\" & arquivo, System.Text.Encoding.GetEncoding("iso-8859-1"))
            If sr.EndOfStream Then
                sr.Close()

                If mostrarMsg Then
                    MsgBox("O arquivo " & arquivo & " não contém nenhuma linha." & vbCrLf & vbCrLf & _
                       "Caminho: " & clsBO_ParametrosSistema.enderecoArquivoXML & "\" & arquivo, MsgBoxStyle.Information, "Mensagem Informativa")
                End If
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub ButtonMarcarDesmarcar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMarcarDesmarcar.Click
        If sender.Text = "Des&marcar Todos" Then
            desmarcarTodos()
            ButtonMarcarDesmarcar.Text = "&MarcarTodos"
        Else
            marcarTodos()
            ButtonMarcarDesmarcar.Text = "Des&marcar Todos"
        End If
    End Sub

    Private Sub MaskedTextBoxUnidadeGestora_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MaskedTextBoxUnidadeGestora.KeyDown
        ' Only a plain Enter counts; a modifier such as Shift+Enter changes KeyData and is
        ' ignored.
        Dim enter As Boolean = e.KeyData = Keys.Enter

        If enter Then
            consultarUnidadeGestora()
        End If
    End Sub

    Private Sub ListView2_MouseClick_1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu opens only for a right-click that lands inside the bounds of the focused
            ' item.
            If ListView2.FocusedItem IsNot Nothing AndAlso ListView2.FocusedItem.Bounds.Contains(e.Location) = True Then
                ' Add a MenuItem array and define the menu in it.
                Dim MenuArray() As MenuItem = {New MenuItem("Marcar Todos", AddressOf Me.ButtonMarcarDesmarcar_Click), _
                                               New MenuItem("Desmarcar Todos", AddressOf Me.ButtonMarcarDesmarcar_Click)}
                ' Add our menu to the ContextMenu object.
                ListView2.ContextMenu = New System.Windows.Forms.ContextMenu(MenuArray)
                ContextMenuStrip1.Show(Cursor.Position)
            End If
        End If
    End Sub

    Private Sub MaskedTextBoxUnidadeGestora_MaskInputRejected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles MaskedTextBoxUnidadeGestora.MaskInputRejected

    End Sub

    Private Sub cboCompetencia_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCompetencia.SelectedIndexChanged
        ' Bank-balance and reconciliation files are listed only for a period whose text contains
        ' "6", and only outside internal-control mode; any other choice removes them.
        If cboCompetencia.Text.ToLower.Contains("6") And chkControleInterno.Checked = False Then
            Call adicionaItemListView(ListView2, "SaldosBancarios.txt", "Saldos Bancarios")
            Call adicionaItemListView(ListView2, "ConciliacaoBancaria.txt", "Conciliacao Bancaria")
        Else
            Call removeItemListView(ListView2, "SaldosBancarios")
            Call removeItemListView(ListView2, "ConciliacaoBancaria")
        End If
    End Sub

    ''' <summary>
    ''' Removes the first item whose text contains nomeItem (ignoring case) and stops, so at most
    ''' one item is removed per call.
    ''' </summary>
    Private Sub removeItemListView(ByVal listview As ListView, ByVal nomeItem As String)
        For i = 1 To listview.Items.Count - 1
            If listview.Items(i).Text.ToLower.Contains(nomeItem.ToLower) Then
                listview.Items(i).Remove()
                Exit Sub
            End If
        Next
    End Sub

    Private Sub adicionaItemListView(ByVal listView As ListView, ByVal nomeArquivo As String, ByVal descricaoArquivoListView As String)
        ' The file name is the item text, used by validaArquivo; image index 0; the description
        ' becomes the first subitem.
        Dim locitem As ListViewItem = New ListViewItem(nomeArquivo, 0)
        locitem.SubItems.Add(descricaoArquivoListView)
        listView.Items.Add(locitem)
    End Sub

    Private Sub chkControleInterno_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkControleInterno.CheckedChanged
        ' Evaluated before the branch and used only for the non-internal-control list.
        Dim isFMP As Boolean = _UnidadeGestora.idTipoInstituicao = 2
        ' Stores the checkbox state in the shared parameters before the list is rebuilt.
        clsBO_ParametrosSistema.ControleInterno = chkControleInterno.Checked

        If chkControleInterno.Checked = True Then
            Call removeAllItemListView(ListView2)
            AdicionarListaControleInterno()
            _UnidadeGestora.UGEnvio = clsBO_ParametrosSistema.codigoUnidadeGestoraTCE
            ' CreateDirectory does nothing when CI already exists, so toggling repeatedly is
            ' harmless; TextBox2 shows the folder the upload button will read from.
            Directory.CreateDirectory(clsBO_ParametrosSistema.enderecoArquivoEnvio & "\CI")
            TextBox2.Text = clsBO_ParametrosSistema.enderecoArquivoEnvio & "\CI"

        Else
            removeAllItemListView(ListView2)
            AdicionarListaEsfinge(isFMP)
            ' Restores the sending unit from the parameters, undoing the swap made when internal
            ' control was checked.
            _UnidadeGestora.UGEnvio = clsBO_ParametrosSistema.UGEnvio
            TextBox2.Text = clsBO_ParametrosSistema.enderecoArquivoEnvio

        End If

    End Sub

    Private Sub removeAllItemListView(ByVal listview As ListView)
        For Each item As ListViewItem In listview.Items
            item.Remove()
        Next

    End Sub


End Class
