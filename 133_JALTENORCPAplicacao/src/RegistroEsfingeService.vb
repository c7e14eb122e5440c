' Records transmission occurrences for Esfinge registrations in the database: a parent
' registration row, child occurrence rows for each inclusion, alteration/exclusion or
' cancellation, and cancellation rows. Public methods build DTOs through private helpers that
' resolve operation, status and event IDs via the DAO fields, and write through the shared
' glbDataBaseIAODBC connection stamped with glbCdUsuario. GravaOcorrenciaCancelamento,
' GravaRegistroEsfingeEOcorrencia and AtualizaOcorrenciasAguardandoRetorno wrap their writes in
' supBeginTrans/supCommitTrans and roll back and rethrow on any exception.
' GravaOcorrenciaAlteracao and GravaCancelamentoPorIDOcorre open no transaction of their own. New
' IDs reach callers through the Justificativa lists or are written back onto the passed event.
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports SULibrary
Imports Torravo.CP

Public Class RegistroEsfingeService

    ''' <summary>
    ''' Each service instance creates its own DAOs; they hold no per-call data here.
    ''' </summary>
    Private _operacaoDAO As New OperacaoDAO
    Private _assuntoDAO As New AssuntoDAO
    Private _situacaoTransmissaoDAO As New SituacaoTransmissaoDAO
    Private _registroEsfingeConsultaDAO As New RegistroEsfingeConsultaDAO
    Private _registroEsfingeOcorreDAO As New RegistroEsfingeOcorrenciaDAO
    Private _registroEsfingeDAO As New RegistroEsfingeDAO
    Private _registroEsfingeCancelaDAO As New RegistroEsfingeCancelaDAO


    ''' <summary>
    ''' Without somenteNovoEnvio, adds two occurrences: an AlteracaoExclusao row, then a new
    ''' Inclusao row waiting for transmission. With somenteNovoEnvio, only the Inclusao row is
    ''' added, with its waiting flag False. Opens no transaction, so the caller must supply one if
    ''' both rows must succeed together.
    ''' </summary>
    Public Sub GravaOcorrenciaAlteracao(eventoTransmitido As EventoTransmitido, ByRef justificativa As List(Of Justificativa), Optional somenteNovoEnvio As Boolean = False)
        Dim daoEsfingeOcorre As RegistroEsfingeOcorrenciaDTO

        If Not somenteNovoEnvio Then
            Dim daoEsfingeOcorreAltExc As RegistroEsfingeOcorrenciaDTO
            ' The alteration row is flagged as waiting only while the event is still Processando.
            daoEsfingeOcorreAltExc = MontaDaoEsfingeOcorre(eventoTransmitido, ESfingeConstantes.enuTipoOperacao.AlteracaoExclusao, eventoTransmitido.SituacaoTransmissao = ESfingeConstantes.enuSituacaoTransmissao.Processando)
            _registroEsfingeOcorreDAO.Adicionar(daoEsfingeOcorreAltExc, glbDataBaseIAODBC)
            ' The ID is read after Adicionar, so the caller gets the ID of the row just saved,
            ' tagged as Alteracao.
            justificativa.Add(New Justificativa(ESfingeConstantes.enuTipoOperacao.Alteracao, daoEsfingeOcorreAltExc.ID))
        End If

        daoEsfingeOcorre = MontaDaoEsfingeOcorre(eventoTransmitido, ESfingeConstantes.enuTipoOperacao.Inclusao, Not somenteNovoEnvio)
        _registroEsfingeOcorreDAO.Adicionar(daoEsfingeOcorre, glbDataBaseIAODBC)
    End Sub


    ''' <summary>
    ''' The transmission status is always AguardandoTransmissao, whatever the event's real status,
    ''' and a null or empty justification is stored as an empty string.
    ''' </summary>
    Private Function MontaDaoEsfingeOcorre(eventoTransmitido As EventoTransmitido, tipoOperacao As ESfingeConstantes.enuTipoOperacao, aguardandoTransmissao As Boolean) As RegistroEsfingeOcorrenciaDTO
        MontaDaoEsfingeOcorre = New RegistroEsfingeOcorrenciaDTO With {
                .ID_FENRETEC_REGISTRO_ESFINGE = eventoTransmitido.IdRegistroEsfinge,
                .CODIGO_REGISTRO_INFO = eventoTransmitido.CodigoRegistroInfo,
                .FL_AGUARDANDO_TRANSMISSAO = aguardandoTransmissao,
                .DATA_HORA_GERACAO = Now,
                .CODIGO_USUARIO = glbCdUsuario,
                .ID_FENRETEC_TIPO_OPERACAO = _operacaoDAO.RetornaId(tipoOperacao),
                .ID_FENRETEC_SITUACAO_TRANSMISSAO = _situacaoTransmissaoDAO.RetornaId(ESfingeConstantes.enuSituacaoTransmissao.AguardandoTransmissao),
                .JUSTIFICATIVA_ALT_EXC = If(String.IsNullOrEmpty(eventoTransmitido.Justificativa), "", eventoTransmitido.Justificativa)
            }
    End Function

    ''' <summary>
    ''' True only for Transmitido or Processando; any other status, such as ErroTransmissao, returns
    ''' False.
    ''' </summary>
    Private Function EventoTransmitidoOuProcessando(eventoTransmitido As EventoTransmitido) As Boolean
        EventoTransmitidoOuProcessando =
                eventoTransmitido.SituacaoTransmissao = ESfingeConstantes.enuSituacaoTransmissao.Transmitido OrElse
                eventoTransmitido.SituacaoTransmissao = ESfingeConstantes.enuSituacaoTransmissao.Processando
    End Function

    ''' <summary>
    ''' Removes only the occurrences the DAO reports as pending and keeps the parent registration.
    ''' </summary>
    Private Sub ExcluiRegistrosPendentes(idRegistroEsfinge As Integer)
        Dim idsParaExcluir As List(Of Integer)
        idsParaExcluir = _registroEsfingeOcorreDAO.RetornaIDPendentePorRegistroEsfinge(idRegistroEsfinge, glbDataBaseIAODBC)
        For Each idOcorre In idsParaExcluir
            _registroEsfingeOcorreDAO.Remover(idOcorre, glbDataBaseIAODBC)
        Next
    End Sub

    ''' <summary>
    ''' Removes every occurrence of the registration first and the parent row last, so no child row
    ''' is left pointing at a deleted registration.
    ''' </summary>
    Private Sub ExcluiRegistrosTransmissaoComErro(idRegistroEsfinge As Integer)
        Dim idsParaExcluir As List(Of Integer)
        idsParaExcluir = _registroEsfingeOcorreDAO.RetornaListaIDPorRegistroEsfinge(idRegistroEsfinge, glbDataBaseIAODBC)
        For Each idOcorre In idsParaExcluir
            _registroEsfingeOcorreDAO.Remover(idOcorre, glbDataBaseIAODBC)
        Next
        _registroEsfingeDAO.Remover(idRegistroEsfinge, glbDataBaseIAODBC)
    End Sub

    Public Sub GravaOcorrenciaCancelamento(eventoTransmitido As EventoTransmitido,
                                 daoOcorreCancela As RegistroEsfingeCancelaDTO,
                                 ByRef listaJustificativa As List(Of Justificativa))
        Dim daoEsfingeOcorre As RegistroEsfingeOcorrenciaDTO

        supBeginTrans()
        Try

            ' Events not yet sent take one of two paths. An inclusion that already has a
            ' CodigoRegistroInfo loses its pending rows and then goes on to be cancelled. Anything
            ' else stops here without a cancellation record. Example: Inclusao, ErroTransmissao,
            ' empty code deletes the whole registration and exits.
            If Not EventoTransmitidoOuProcessando(eventoTransmitido) Then
                If eventoTransmitido.TipoOperacao = ESfingeConstantes.enuTipoOperacao.Inclusao AndAlso
                        Not String.IsNullOrEmpty(eventoTransmitido.CodigoRegistroInfo) Then
                    ExcluiRegistrosPendentes(eventoTransmitido.IdRegistroEsfinge)
                Else
                    If eventoTransmitido.TipoOperacao = ESfingeConstantes.enuTipoOperacao.Inclusao AndAlso
                        eventoTransmitido.SituacaoTransmissao = ESfingeConstantes.enuSituacaoTransmissao.ErroTransmissao Then
                        ExcluiRegistrosTransmissaoComErro(eventoTransmitido.IdRegistroEsfinge)
                    End If
                    Exit Sub
                End If
            End If

            ' The cancel row is added first so its ID exists before occurrences are moved to it
            ' and the occurrence below can point at it.
            _registroEsfingeCancelaDAO.Adicionar(daoOcorreCancela, glbDataBaseIAODBC)
            _registroEsfingeConsultaDAO.TransfereOcorrenciasParaCancelamento(daoOcorreCancela.ID, eventoTransmitido.IdRegistroEsfinge)
            _registroEsfingeDAO.Remover(daoOcorreCancela.ID, glbDataBaseIAODBC)

            daoEsfingeOcorre = New RegistroEsfingeOcorrenciaDTO With {
                .ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = daoOcorreCancela.ID,
                .CODIGO_REGISTRO_INFO = eventoTransmitido.CodigoRegistroInfo,
                .FL_AGUARDANDO_TRANSMISSAO = eventoTransmitido.SituacaoTransmissao = ESfingeConstantes.enuSituacaoTransmissao.Processando,
                .CODIGO_USUARIO = glbCdUsuario,
                .ID_FENRETEC_TIPO_OPERACAO = _operacaoDAO.RetornaId(ESfingeConstantes.enuTipoOperacao.Cancelamento),
                .ID_FENRETEC_SITUACAO_TRANSMISSAO = _situacaoTransmissaoDAO.RetornaId(ESfingeConstantes.enuSituacaoTransmissao.AguardandoTransmissao)
            }
            _registroEsfingeOcorreDAO.Adicionar(daoEsfingeOcorre, glbDataBaseIAODBC)
            ' The cancellation occurrence's ID is handed back to the caller through the ByRef
            ' list.
            listaJustificativa.Add(New Justificativa(ESfingeConstantes.enuTipoOperacao.Cancelamento, daoEsfingeOcorre.ID))
            supCommitTrans()
        Catch
            supRollback()
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Creates the parent registration on first use, when the ID is 0, and writes its new ID back
    ''' onto assunto so the occurrence built next links to it. Then it updates or inserts the
    ''' occurrence, all in one transaction.
    ''' </summary>
    Public Sub GravaRegistroEsfingeEOcorrencia(assunto As EventoEsfinge)

        Dim daoOcorre As RegistroEsfingeOcorrenciaDTO

        supBeginTrans()
        Try
            If assunto.IDTCESCRegistroEsfinge = 0 Then
                Dim daoEsfinge As RegistroEsfingeDTO = RetornarDAORegistroEsfinge(assunto)
                _registroEsfingeDAO.Adicionar(daoEsfinge, glbDataBaseIAODBC)
                assunto.IDTCESCRegistroEsfinge = daoEsfinge.ID
            End If
            daoOcorre = RetornaDaoOcorre(assunto)
            ' A DTO with an ID above zero is treated as an existing occurrence. Otherwise it is
            ' inserted and its new ID is stored on assunto, so a later call updates instead of
            ' inserting again.
            If daoOcorre.ID > 0 Then
                _registroEsfingeOcorreDAO.Atualizar(daoOcorre, glbDataBaseIAODBC)
            Else
                _registroEsfingeOcorreDAO.Adicionar(daoOcorre, glbDataBaseIAODBC)
                assunto.IDTCESCRegistroEsfingeOcorre = daoOcorre.ID
            End If

            supCommitTrans()
        Catch Ex As Exception
            supRollback()
            Throw
        End Try
    End Sub



    ''' <summary>
    ''' Has a side effect: it stamps assunto.DataHoraTransmissao with the current time before
    ''' building, so the DTO and the event carry the same time.
    ''' </summary>
    Private Function RetornaDaoOcorre(assunto As EventoEsfinge) As RegistroEsfingeOcorrenciaDTO
        assunto.DataHoraTransmissao = Now

        Dim idEsfinge As Integer? = Nothing
        Dim idEsfingeCanc As Integer? = Nothing

        ' The registration ID goes into exactly one slot. Example: Cancelamento with ID 42 gives
        ' idEsfingeCanc = 42 and idEsfinge = Nothing. Any other operation fills idEsfinge instead.
        If assunto.CodigoTipoOperacao = ESfingeConstantes.enuTipoOperacao.Cancelamento Then
            idEsfingeCanc = assunto.IDTCESCRegistroEsfinge
        Else
            idEsfinge = assunto.IDTCESCRegistroEsfinge
        End If
        RetornaDaoOcorre = New RegistroEsfingeOcorrenciaDTO(idEsfinge, idEsfingeCanc, assunto.CodigoControleRetorno,
                                   assunto.CodigoRegistroInfo, _operacaoDAO.RetornaId(assunto.CodigoTipoOperacao),
                                   _situacaoTransmissaoDAO.RetornaId(assunto.CodigoSituacaoTransmissao), glbCdUsuario,
                                   assunto.CodigoUnidadeGestora, assunto.NrSequencia, assunto.idFundamentoLegal,
                                   assunto.AnoGestaoFiscal, assunto.BimestreGestaoFiscal, assunto.AnoRegistroContabil,
                                   assunto.MesRegistroContabil, assunto.DataHoraGeracao, assunto.DataHoraTransmissao,
                                   assunto.JsonEnvio, assunto.CodigoStatusRetorno, assunto.JsonRetorno,
                                   assunto.JustificativaAltExc, glbDataBaseIAODBC)
    End Function


    Private Function RetornarDAORegistroEsfinge(evento As EventoEsfinge) As RegistroEsfingeDTO
        ' The year argument comes from DataMovimento.Year, and the event ID is looked up from
        ' CodigoFenretecEvento.
        Return New RegistroEsfingeDTO(_assuntoDAO.RetornaIdEvento(evento.CodigoFenretecEvento), evento.CodigoUnidadeGestora,
                                   evento.NrSequencia, evento.idFundamentoLegal, evento.Empenho, evento.DataMovimento.Year,
                                   evento.subEmpenho, evento.AnoGestaoFiscal, evento.BimestreGestaoFiscal,
                                   evento.AnoRegistroContabil, evento.MesRegistroContabil, glbDataBaseIAODBC)
    End Function

    ''' <summary>
    ''' Settles every occurrence awaiting a reply for this event in one transaction. Transmitido
    ''' clears the waiting flag and copies the returned code for inclusions or the justification for
    ''' alterations/exclusions. ErroTransmissao deletes inclusion rows only. Other statuses or
    ''' operations leave rows untouched, and one failure rolls back the whole batch.
    ''' </summary>
    Public Sub AtualizaOcorrenciasAguardandoRetorno(evento As EventoEsfinge)
        Dim listaId As New List(Of RegistroESfinge)
        Dim daoOcorre As RegistroEsfingeOcorrenciaDTO

        supBeginTrans()
        Try
            listaId = _registroEsfingeOcorreDAO.RetornaIDAguardandoRetorno(evento, glbDataBaseIAODBC)
            For Each item In listaId
                Select Case evento.CodigoSituacaoTransmissao
                    Case ESfingeConstantes.enuSituacaoTransmissao.Transmitido
                        ' Reloads the full row by ID, since the list only supplies IDs, so that
                        ' Atualizar writes back every existing column.
                        daoOcorre = _registroEsfingeOcorreDAO.RetornaRegistrosPorID(item.ID, glbDataBaseIAODBC)
                        daoOcorre.FL_AGUARDANDO_TRANSMISSAO = False
                        Select Case evento.CodigoTipoOperacao
                            Case ESfingeConstantes.enuTipoOperacao.Inclusao
                                daoOcorre.CODIGO_REGISTRO_INFO = evento.CodigoRegistroInfo
                            Case ESfingeConstantes.enuTipoOperacao.AlteracaoExclusao
                                daoOcorre.JUSTIFICATIVA_ALT_EXC = evento.JustificativaAltExc
                        End Select
                        _registroEsfingeOcorreDAO.Atualizar(daoOcorre, glbDataBaseIAODBC)
                    Case ESfingeConstantes.enuSituacaoTransmissao.ErroTransmissao
                        Select Case evento.CodigoTipoOperacao
                            Case ESfingeConstantes.enuTipoOperacao.Inclusao
                                _registroEsfingeOcorreDAO.Remover(item.ID, glbDataBaseIAODBC)
                        End Select
                End Select
            Next
            supCommitTrans()
        Catch
            supRollback()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the cancel record when no match exists. When one exists, the record as read back
    ''' from the DAO is what goes to Atualizar, not parRegistroCancela. Opens no transaction of its
    ''' own.
    ''' </summary>
    Public Sub GravaCancelamentoPorIDOcorre(parRegistroCancela As RegistroEsfingeCancelaDTO)
        Dim registroCancela As RegistroEsfingeCancelaDTO
        registroCancela = _registroEsfingeCancelaDAO.ConsultaRegistroEsfingeCancelamento(parRegistroCancela, glbDataBaseIAODBC)
        If registroCancela Is Nothing Then
            _registroEsfingeCancelaDAO.Adicionar(parRegistroCancela, glbDataBaseIAODBC)
        Else
            _registroEsfingeCancelaDAO.Atualizar(registroCancela, glbDataBaseIAODBC)
        End If
    End Sub

End Class
