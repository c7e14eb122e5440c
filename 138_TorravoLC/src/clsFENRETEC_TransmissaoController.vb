' Coordinates sending Esfinge subjects to the web service for one management unit. The constructor
' obtains an authenticated WebClient from clsFENRETEC_TransmissaoService, and each operation uses
' that shared client first, then records the outcome locally. Transmite, Cancela and
' AtualizaStatusTransmissao call the service and then, inside clsTransactionCtrl.Surround, save
' the subject's record and occurrence. As a result, the local write happens only after the remote
' call returns without throwing. The instance owns the client and must be disposed. RefazConsulta
' is read when status updates are applied.
Imports [AS].Comum
Imports Newtonsoft.Json

Public Class clsFENRETEC_TransmissaoController
    Implements IDisposable

    Private _client As Net.WebClient
    Public ReadOnly Property TimeoutAtualizacaoStatus As Integer
    Public Property RefazConsulta As Boolean

    Public Sub New(codigoUG As Short)
        ' The service fills the backing field of the read-only TimeoutAtualizacaoStatus through a
        ' ByRef argument, and this is the only place it gets a value.
        _client = clsFENRETEC_TransmissaoService.CriaWebClientEAutentica(codigoUG, _TimeoutAtualizacaoStatus)
        RefazConsulta = False
    End Sub

    ''' <summary>
    ''' Releases the WebClient created in the constructor, which every other member of this class
    ''' uses.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _client.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub Transmite(assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)
        clsFENRETEC_TransmissaoService.Transmite(_client, assunto)
        clsTransactionCtrl.Surround(Sub()
                                        clsFENRETEC_RegistroEsfingeService.GravaRegistroEsfingeEOcorrencia(assunto)
                                    End Sub)
    End Sub

    Public Sub Cancela(assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)
        clsFENRETEC_TransmissaoService.Cancela(_client, assunto)
        clsTransactionCtrl.Surround(Sub()
                                        clsFENRETEC_RegistroEsfingeService.GravaRegistroEsfingeEOcorrencia(assunto)
                                    End Sub)
    End Sub

    ''' <summary>
    ''' The occurrence is saved and the related records are updated in the same transaction, using
    ''' RefazConsulta. The pending-reply cleanup below runs afterwards, outside that transaction.
    ''' </summary>
    Public Sub AtualizaStatusTransmissao(assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)
        clsFENRETEC_TransmissaoService.AtualizaStatusTransmissao(_client, assunto)
        clsTransactionCtrl.Surround(Sub()
                                        clsFENRETEC_RegistroEsfingeService.GravaRegistroEsfingeEOcorrencia(assunto)
                                        clsFENRETEC_RegistroEsfingeService.AtualizaAssuntosAposOcorrencia(assunto, RefazConsulta)
                                    End Sub)
        'atualiza assunto/processo/modalidade/contrato para Aguardando retorno e exclui registros aguardando retorno posteriores
        clsFENRETEC_RegistroEsfingeService.AtualizaOcorrenciasAguardandoRetorno(assunto)
    End Sub

    ''' <summary>
    ''' Refreshes the status of one history entry. Only on SUCESSO are the ids returned by
    ''' retornaIds for that occurrence applied in a transaction and handed back through
    ''' idsADescartar. Otherwise the caller's list is left as it was.
    ''' </summary>
    Friend Sub VerificaStatusRegistroEspecifico(hist As clsEsfingeViewModel.clsAssuntoHistorico, retornaIds As Func(Of Integer, List(Of Integer)), ByRef idsADescartar As List(Of Integer))
        clsFENRETEC_TransmissaoService.AtualizaStatusTransmissaoRegistroHistorico(_client, hist)
        If hist.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO Then
            Dim _idsADescartar = retornaIds.Invoke(hist.IdRegistroEsfingeOcorre)
            clsTransactionCtrl.Surround(Sub()
                                            clsFENRETEC_RegistroEsfingeService.AtualizaOcorrenciaAguardandoRetornoExluiPosteriores(hist, _idsADescartar)
                                        End Sub)
            idsADescartar = _idsADescartar
        End If
    End Sub

    ''' <summary>
    ''' Turns an exception into an error row for the subject and skips SilentAbortException
    ''' entirely. The short message has its line breaks replaced by spaces. The detailed text adds
    ''' the stack trace on a new line, except for MsgInterrupcaoException, where only the message is
    ''' kept.
    ''' </summary>
    Public Sub TrataExcecao(assunto As clsEsfingeViewModel.clsAssunto, listaErros As List(Of clsEsfingeViewModel.clsErroAssunto), excecao As Exception)
        If Not TypeOf excecao Is SilentAbortException Then
            listaErros.Add(New clsEsfingeViewModel.clsErroAssunto(assunto.Assunto.ToString(), assunto.Processo.ToString(), assunto.Modalidade.ToString(), assunto.Contrato.ToString(),
                                                                  excecao.Message.Replace(Environment.NewLine, " "),
                                                                  String.Format("{0}{1}", excecao.Message, If(TypeOf excecao Is MsgInterrupcaoException, String.Empty,
                                                                                                             String.Format("{0}{1}", Environment.NewLine, excecao.StackTrace)))))
        End If
    End Sub

    ''' <summary>
    ''' Switches the shared client to Text.Encoding.Default only for the upload. Finally restores
    ''' clsWebClientService.DefaultEncoding even when the upload throws, so later calls are
    ''' unaffected.
    ''' </summary>
    Public Function UploadArquivo(arquivo As Byte(), nome As String, tipo As String) As String
        _client.Encoding = Text.Encoding.Default
        Try
            Return clsFENRETEC_TransmissaoService.UploadArquivo(_client, arquivo, nome, tipo)
        Finally
            _client.Encoding = clsWebClientService.DefaultEncoding
        End Try
    End Function

End Class
