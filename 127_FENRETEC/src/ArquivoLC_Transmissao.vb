' Runs a Windows Forms transmission screen: it loads web-service settings and a file folder,
' builds a TransmissaoFiltroDTO from the screen, then sends each chosen file through a token-based
' sequence. Most methods create a new ArquivoTrasmissaoService and hand it controls or shared
' state. All state lives in Shared fields, so every instance sees the same filters, token, key and
' web-service data. EnviaArquivos reads filtros, so CarregaFiltros must run first. The validation
' methods read dadosWebService, so the first CarregaDadosWebService overload must run before them.
Imports System.IO
Imports CP.Geral
Imports Torravo.AdmDados.Common

Public Class ArquivoLC_Transmissao

    ''' <summary>
    ''' Built by CarregaFiltros and read by EnviaArquivos for the file list and their folder; it is
    ''' Nothing until CarregaFiltros runs.
    ''' </summary>
    Public Shared filtros As TransmissaoFiltroDTO
    ''' <summary>
    ''' Token of the file being sent; EnviaArquivos sets it for each file and resets it to Nothing
    ''' once that file is finished.
    ''' </summary>
    Public Shared token As Token
    ''' <summary>
    ''' Last list returned by CarregaArquivos, kept after the call.
    ''' </summary>
    Public Shared pFileInfo As List(Of FileInfo)
    ''' <summary>
    ''' Filled by the first CarregaDadosWebService overload; ValidaDadosWebService,
    ''' ValidaCaminhoWebService and CarregaDadosConexaoWebService read it and get Nothing if that
    ''' overload has not run.
    ''' </summary>
    Public Shared dadosWebService As List(Of DadosWebServiceLC)
    ''' <summary>
    ''' Set only by the second CarregaDadosWebService overload.
    ''' </summary>
    Public Shared dadosWebServiceGeracao As List(Of DadosWebServiceGeracaoLC)
    ''' <summary>
    ''' Files found in the folder by the first CarregaDadosWebService overload, then passed to the
    ''' service on each ordering call.
    ''' </summary>
    Private Shared listaArquivos As List(Of FileInfo)
    ''' <summary>
    ''' Key behind ChaveToken; EnviaArquivos stores each new token's key here so the parameterless
    ''' CancelarToken call can cancel it.
    ''' </summary>
    Public Shared _chaveToken As String

    ''' <summary>
    ''' Instance property over a Shared field, so a value set through one instance is the value
    ''' every instance reads.
    ''' </summary>
    Public Property ChaveToken() As String
        Get
            Return _chaveToken
        End Get
        Set(ByVal value As String)
            _chaveToken = value
        End Set
    End Property

    ''' <summary>
    ''' The check itself is done by the service; this method adds only the warning box and the False
    ''' result.
    ''' </summary>
    Public Function VerificaCaminho(txtCaminho As String) As Boolean

        Dim objArquivoService = New ArquivoTrasmissaoService()

        If objArquivoService.VerificaCaminhoNulo(txtCaminho) = False Then

            MessageBox.Show("Informe um caminho válido.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False

        End If

        Return True


    End Function

    Public Function CarregaArquivos(txtCaminho As String) As List(Of FileInfo)

        Dim objArquivoService = New ArquivoTrasmissaoService()
        pFileInfo = objArquivoService.CarregaListaArquivos(txtCaminho)

        Return pFileInfo

    End Function

    ''' <summary>
    ''' The service receives the control itself and works on it directly; nothing is returned or
    ''' stored here.
    ''' </summary>
    Public Sub CarregaArquivosSelecionados(txtCaminho As String, arquivosSelecionados As CheckedListBox)

        Dim objArquivoService = New ArquivoTrasmissaoService()
        Dim listaArquivos = New List(Of Object)

        objArquivoService.CarregaArquivosSelecionados(txtCaminho, arquivosSelecionados)

    End Sub

    Public Sub CarregaFiltros(txtCaminho As String, bimestre As String, exercicioEnvio As String, controleInterno As Boolean)

        Dim objArquivoService = New ArquivoTrasmissaoService()
        filtros = objArquivoService.CarregaFiltro(txtCaminho, bimestre, exercicioEnvio, controleInterno)

    End Sub

    Public Function VerificaBimestre(ByRef optBimestre1 As RadioButton, ByRef optBimestre2 As RadioButton, ByRef optBimestre3 As RadioButton, ByRef optBimestre4 As RadioButton, ByRef optBimestre5 As RadioButton, ByRef optBimestre6 As RadioButton) As String

        Dim objArquivoService = New ArquivoTrasmissaoService()
        Return objArquivoService.VerificaBimestreSelecionado(optBimestre1, optBimestre2, optBimestre3, optBimestre4, optBimestre5, optBimestre6)

    End Function

    Public Function VerificaSelecionado(arquivoSelecionado As CheckedListBox) As Boolean

        Dim objArquivoService = New ArquivoTrasmissaoService()
        Return objArquivoService.VerificaSelecionado(arquivoSelecionado)

    End Function

    ''' <summary>
    ''' A non-empty key replaces the stored one before cancelling; with no argument the key saved by
    ''' EnviaArquivos is used. Nothing is sent while the stored key is Nothing. Any exception is
    ''' shown in a message box and swallowed, so callers carry on after a failed cancel.
    ''' </summary>
    Public Sub CancelarToken(Optional ByVal chaveToken As String = "")

        Try

            Dim objArquivoService = New ArquivoTrasmissaoService()
            Dim objDadosToken = New DadosTokenService()


            If chaveToken <> String.Empty Then
                _chaveToken = chaveToken
            End If

            If _chaveToken IsNot Nothing Then
                objDadosToken.CancelarToken(_chaveToken, ArquivoLC_Transmissao.token)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' For each file in filtros.arquivosTransmitir it gets a token, starts the transfer, opens and
    ''' sends the file through the item's own methods, updates the result list, then finishes the
    ''' transfer and cancels the token. A token status of ERRO ends the whole method at once,
    ''' leaving the bar where it was and showing no completion message.
    ''' </summary>
    Public Sub EnviaArquivos(unidadeGestora As String, anoExercicio As String, ByRef lstResultado As ListView, ByRef barraTransmissao As ProgressBar, ByRef enviandoArquivo As Label)

        Dim objDadosToken = New DadosTokenService()
        Dim objArquivoService = New ArquivoTrasmissaoService()
        Dim utf8 As System.Text.UTF8Encoding = New System.Text.UTF8Encoding()
        Dim arquivoTransmitir = New Object
        Dim arquivoNome As Object = New Object
        Dim nrLinha As Integer
        ' Read once before the loop, so every file's result row gets the same value.
        nrLinha = DadosWebServiceLC.nrLinhaBloco

        ' Earlier results are cleared even when there is nothing to send.
        lstResultado.Items.Clear()

        If filtros.arquivosTransmitir.Count > 0 Then

            Dim porcentagem As Integer
            ' 100 divided by the count is rounded to an Integer. For example, 6 files give 16.67,
            ' which rounds to 17. Six steps would reach 102, so the guard below skips the last
            ' step and the bar is set to 100 after the loop.
            porcentagem = 100 / filtros.arquivosTransmitir.Count
            barraTransmissao.Value = 0

            ' FormatDateTime yields text, which is converted back to a Date and shown as the start
            ' time in the final message.
            Dim dtmDataInicio As Date = FormatDateTime(Now, DateFormat.GeneralDate)

            For index = 0 To filtros.arquivosTransmitir.Count - 1


                ' A new token is requested for every file, using the shared TCE unit code and the
                ' current filters. The service variable is replaced by what obterToken returns.
                objDadosToken = objDadosToken.obterToken(DadosWebServiceLC.unidadeGestoraTCE, filtros)

                'Carrega Objeto Token
                If objDadosToken IsNot Nothing Then
                    token = objDadosToken.CarregaDadosToken(objDadosToken)
                    Me.ChaveToken = token.ChaveToken

                    ' A token error stops the whole run, so files after this one are not tried.
                    If objDadosToken.Status = "ERRO" Then
                        objArquivoService.AtualizaResultado(lstResultado, "Obter Token", token)
                        Return
                    End If

                End If

                'Inicia Transferência
                If filtros.arquivosTransmitir(index).GetType IsNot GetType(ArquivoFisicoLC2017) Then
                    ' ArquivoFisicoLC2017 items skip this step; every other item type starts a
                    ' transfer on the token first.
                    objDadosToken.IniciarTransferencia(token)
                End If

                arquivoTransmitir = filtros.arquivosTransmitir(index)

                ' The full path joins the filter folder and the item's text with a forward slash.
                Dim arquivosColetar As String = filtros.caminhoArquivos & "/" & arquivoTransmitir.ToString

                ' arquivoNome is typed Object, so OpenFile and MontaEstruturaTransmiteArquivo
                ' below are bound at run time to whatever the item's class defines.
                arquivoNome = arquivoTransmitir

                ' Writes the file's row with zero and Nothing values before sending; the call
                ' after sending passes the line number and token.
                objArquivoService.AtualizaResultado(lstResultado, arquivoNome, 0, Nothing, Nothing, 0)


                Dim fileInfo As New System.IO.FileInfo(arquivosColetar)
                Dim tamanho As Long

                ' Bytes divided by 1024 and rounded. For example, 1500 bytes give 1.46, so 1. 400
                ' bytes give 0, which the next check raises to 1, so the label never shows 0 Kb.
                tamanho = fileInfo.Length / 1024

                If tamanho = 0 Then
                    tamanho = 1
                End If

                enviandoArquivo.Text = "Enviando " & filtros.arquivosTransmitir(index).ToString & String.Format(" ({0} Kb)", tamanho)
                ' Refresh repaints the label at once, because the rest of the loop runs without
                ' yielding to the message loop.
                enviandoArquivo.Refresh()


                'Carrega Arquivo que será transmitido
                arquivoNome.OpenFile(arquivosColetar)


                'Prepara o envio da mensagem
                arquivoNome.MontaEstruturaTransmiteArquivo(anoExercicio, arquivoTransmitir.ToString, token, arquivosColetar, filtros, lstResultado)



                'Atualiza Lista de Resultado
                If token.Mensagem = "OK" Or filtros.arquivosTransmitir(index).GetType Is GetType(ArquivoFisicoLC2017) Or token.Status = "ERRO" Then

                    ' Runs when the message is OK, the item is ArquivoFisicoLC2017, or the status
                    ' is ERRO; any other outcome leaves the row as first written.
                    objArquivoService.AtualizaResultado(lstResultado, arquivoNome, nrLinha, token, Nothing, 0)

                End If


                ' Ends this file's transfer, then CancelarToken with no argument uses the key
                ' stored above. Clearing token means the next file starts from a fresh one.
                objDadosToken.finalizarTransferencia(token, _chaveToken)
                CancelarToken()
                token = Nothing

                ' Keeps the accumulated value at or below 100 when rounding makes the steps add up
                ' past it.
                If barraTransmissao.Value + porcentagem <= 100 Then
                    barraTransmissao.Value += porcentagem
                End If

            Next

            Dim dataFinal As Date = FormatDateTime(Now, DateFormat.GeneralDate)

            ' Set to 100 whatever rounding left; for example, 3 files of 33 each reach only 99.
            barraTransmissao.Value = 100
            MsgBox("Processo de Transmissão dos arquivos concluído." + vbNewLine + vbNewLine + String.Format("Início da Transmissão: {0}", dtmDataInicio) + vbNewLine + String.Format("Término da Transmissão: {0}", dataFinal), vbInformation, "Mensagem Informativa")

        End If

    End Sub

    ''' <summary>
    ''' Loads the web-service rows for the unit; when none are found, the path box and checked list
    ''' are left unchanged.
    ''' </summary>
    Public Sub CarregaDadosWebService(unidadeGestora As Integer, ByRef txtCaminhoTransmissao As TextBox, ByRef lstArquivoTransmissao As CheckedListBox)

        Dim objArquivoService = New ArquivoTrasmissaoService()


        dadosWebService = AdmDadosController.GetDAO(Of DadosWebServiceLC).Open({unidadeGestora, False, Nothing})

        If dadosWebService.Count <> 0 Then

            ' The path comes from a Shared field of DadosWebServiceLC, not from the rows just
            ' loaded.
            txtCaminhoTransmissao.Text = CarregaCaminho()
            listaArquivos = CarregaArquivos(txtCaminhoTransmissao.Text)

            If listaArquivos IsNot Nothing Then
                If lstArquivoTransmissao IsNot Nothing Then

                    ' One call per file name, in a fixed sequence. The name is the only thing that
                    ' differs between these calls, so reordering or adding lines changes which
                    ' names the service gets and in what order.
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "textojuridico.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "arquivofisico.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "arquivotexto.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "publicidade.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "processolicitatorio.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "itemlicitacao.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "convidadolicitacao.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "participantelicitacao.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "cotacao.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "contrato.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "situacaoobraservicoengenharia.xml", listaArquivos)
                    objArquivoService.OrdenaListaTransmissao(lstArquivoTransmissao, "medicaocontrato.xml", listaArquivos)


                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Unlike the overload above, this one clears the box when no rows are found.
    ''' </summary>
    Public Sub CarregaDadosWebService(unidadeGestora As Integer, ByRef txtCaminho As TextBox)

        Dim objArquivoService = New ArquivoTrasmissaoService()
        dadosWebServiceGeracao = AdmDadosController.GetDAO(Of DadosWebServiceGeracaoLC).Open({unidadeGestora})

        If dadosWebServiceGeracao.Count <> 0 Then
            txtCaminho.Text = CarregaCaminhoGeracao()
        Else
            txtCaminho.Text = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Relies on dadosWebService from the first CarregaDadosWebService overload.
    ''' </summary>
    Public Function ValidaDadosWebService(ByVal pMensagemAdvertencia As Boolean) As Boolean

        Dim objArquivoService = New ArquivoTrasmissaoService()
        Return objArquivoService.ValidaDadosWebService(dadosWebService, pMensagemAdvertencia)

    End Function

    Public Function ValidaCaminhoWebService() As Boolean

        Dim objArquivoService = New ArquivoTrasmissaoService()

        Return objArquivoService.ValidaCaminhoWebService(dadosWebService)

    End Function

    ''' <summary>
    ''' Passes the shared dadosWebService and the unit variable on to the service.
    ''' </summary>
    Public Sub CarregaDadosConexaoWebService(ByRef unidadeGestoraTransmissao As Integer)

        Dim objArquivoService = New ArquivoTrasmissaoService()
        objArquivoService.CarregaDadosConexaoWebService(dadosWebService, unidadeGestoraTransmissao)

    End Sub

    ''' <summary>
    ''' Returns empty text instead of Nothing, so callers can assign the result straight to a
    ''' TextBox.
    ''' </summary>
    Public Function CarregaCaminho() As String

        If DadosWebServiceLC.caminhoGeracao Is Nothing Then
            Return String.Empty
        Else
            Return DadosWebServiceLC.caminhoGeracao
        End If

    End Function

    Public Function CarregaCaminhoGeracao() As String

        If DadosWebServiceGeracaoLC.caminhoGeracao Is Nothing Then
            Return String.Empty
        Else
            Return DadosWebServiceGeracaoLC.caminhoGeracao
        End If

    End Function

    Public Sub ConsultaUG(ByRef _unidadeGestora As UnidadeGestoraLC, ByRef mskUnidadeGestoraTransmissao As MaskedTextBox, ByRef lblDescUGTransmissao As Label, ByRef mudouUG As Boolean, ByRef mskCodigoUgTceTransmissao As MaskedTextBox)

        Dim objArquivoService = New ArquivoTrasmissaoService()
        objArquivoService.ConsultaUnidadeGestora(_unidadeGestora, mskUnidadeGestoraTransmissao, lblDescUGTransmissao, mudouUG, mskCodigoUgTceTransmissao)

    End Sub

    Public Function ExisteCaminho(pCaminho As String) As Boolean

        Dim objArquivoService = New ArquivoTrasmissaoService()
        Return objArquivoService.VerificaCaminhoRegistro(pCaminho)

    End Function

    Public Function VerificaUnidadeGestora(pUnidadeGestora As String, pTransmissao As Boolean) As Boolean

        Dim objArquivoService = New ArquivoTrasmissaoService()
        Return objArquivoService.VerificaUnidadeGestora(pUnidadeGestora, pTransmissao)

    End Function

    Public Function VerificaEstruturaNome(pDescricao As String) As String

        Dim objArquivoService = New ArquivoTrasmissaoService()
        Return objArquivoService.VerificaEstruturaNome(pDescricao)

    End Function

    Public Sub HabilitarDesabilitarBotes(ByRef pBotaoTransmitir As Button, ByRef pBotaoCancelar As Button, ByVal pHabilitar As Boolean)

        Dim objArquivoService = New ArquivoTrasmissaoService()
        objArquivoService.HabilitarDesabilitarBotoes(pBotaoTransmitir, pBotaoCancelar, pHabilitar)

    End Sub

    Public Function ConfirmaEnvio() As Boolean

        Dim objArquivoService = New ArquivoTrasmissaoService()
        Return objArquivoService.ConfirmaEnvio()

    End Function

    Public Sub Transmitir(ByRef mensagemService As MensagemTransmissaoService, ByRef token As Token, filtros As TransmissaoFiltroDTO, ByRef lstResultado As ListView, ByRef arquivoTransmitir As Object)
        Dim objArquivoService = New ArquivoTrasmissaoService()
        objArquivoService.Transmitir(mensagemService, token, filtros, lstResultado, arquivoTransmitir)
    End Sub

    ''' <summary>
    ''' Uses the shared TCE unit code rather than a parameter; the competence text and flag are
    ''' passed on to the service.
    ''' </summary>
    Public Sub MudarCompetencia(ByRef mskCompetenciaAlterar As String, ByRef barraProgressao As ProgressBar, ByRef mudarCompetencia As Boolean)

        Dim objDadosToken = New DadosTokenService()
        objDadosToken.MudarCompetencia(mskCompetenciaAlterar, DadosWebServiceLC.unidadeGestoraTCE, mudarCompetencia)
    End Sub
End Class
