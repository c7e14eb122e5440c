''' <summary>
''' Persists and prunes the database rows behind each Esfinge event: a parent REGISTRO_ESFINGE row,
''' its OCORRE occurrence rows, optional tipo-ocorrência links, alteration logs and CANCELA rows.
''' GravaRegistros runs the batch inside clsTransactionCtrl.Surround and hands each assunto to
''' GravaRegistroEsfingeEnumerator. That method creates the parent only when the assunto has no id
''' yet, then always adds an occurrence and writes the generated ids back into the assunto. The
''' alteration and cancellation paths write paired CANCELARALTERACAO and ENVIAR occurrences, or save
''' a CANCELA row before deleting the parent's links and the parent itself. Occurrences built by the
''' Monta helpers always start with situation PENDENTE and take the user code from glbCdUsuario.
''' </summary>
Public Class clsFENRETEC_RegistroEsfingeService


    ''' <summary>
    ''' Runs the whole loop as a single callback inside Surround, so every assunto in the list is
    ''' written within whatever scope Surround provides, and an exception from any assunto leaves
    ''' the lambda.
    ''' </summary>
    Public Shared Sub GravaRegistros(ByVal ListaEventos As clsFENRETEC_RegistroEsfingeRepository.clsListaEventosEsfinge)
        Global.[AS].Comum.clsTransactionCtrl.Surround(
            Sub()
                PercorrerEventosEGravar(ListaEventos)
            End Sub)
    End Sub

    Private Shared Sub PercorrerEventosEGravar(ByVal ListaEventos As clsFENRETEC_RegistroEsfingeRepository.clsListaEventosEsfinge)
        ' Assuntos are written in list order, and each one has its IDTCESCRegistroEsfinge and
        ' IDTCESCRegistroEsfingeOcorre updated in place as it is saved.
        For Each assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge In ListaEventos
            GravaRegistroEsfingeEOcorrencia(assunto)
        Next
    End Sub

    ''' <summary>
    ''' For each justification, writes a CANCELARALTERACAO occurrence, an optional alteration log
    ''' tied to it, and then a fresh ENVIAR occurrence for the same registro. The justification text
    ''' goes only on the cancel occurrence. When the caller omits it, the default "" is stored.
    ''' </summary>
    Public Shared Sub GravaOcorrenciaAlteracao(ByRef justificativas As clsEsfingeJustificativaRepository.clsListaJustificativaAltera, Optional justificativaAltExc As String = "")
        Dim daoOcorresEnviar As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        Dim daoOcorresExluir As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE

        For Each justificativa As clsEsfingeJustificativaRepository.clsJustificativaAltera In justificativas
            ' The cancel occurrence is flagged as awaiting transmission only when the event is
            ' currently PROCESSANDO. For SUCESSO, ERRO or PENDENTE events the flag is False.
            daoOcorresExluir = MontaDaoEsfingeOcorre(justificativa.eventoTransmitido, clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO, justificativa.eventoTransmitido.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.PROCESSANDO, justificativaAltExc)
            daoOcorresExluir.Grava()
            ' Grava has to run before ID is read so that the key is available. The event object
            ' ends up pointing at this cancel occurrence, not at the ENVIAR occurrence written
            ' below.
            justificativa.eventoTransmitido.IdRegistroEsfingeOcorre = daoOcorresExluir.ID

            ' Left caps the text at 8000 characters: a 9000-character log keeps its first 8000. A
            ' Nothing or empty difference list yields an empty string, and then no log row is
            ' written.
            Dim Log As String = Left(RetornaLog(justificativa.ListaDiferencas), 8000)
            If Not String.IsNullOrEmpty(Log) Then
                Dim daoLog As New clsDAO_FENRETEC_ALTERACAO_LOG
                ' The log is keyed to the cancel occurrence, so removing that occurrence's log
                ' later goes through its id (see ExcluiLogOcorrencia).
                daoLog.ID_FENRETEC_REGISTRO_ESFINGE_OCORRE = daoOcorresExluir.ID
                daoLog.DADOS_ALTERADOS = Log
                daoLog.Grava()
            End If
            ' The resend occurrence is always flagged as awaiting transmission and carries an
            ' empty justification. It is saved after the cancel occurrence, so its generation time
            ' is never earlier.
            daoOcorresEnviar = MontaDaoEsfingeOcorre(justificativa.eventoTransmitido, clsESfingeEnumerator.enuTipoOperacao.ENVIAR, True, String.Empty)
            daoOcorresEnviar.Grava()
        Next
    End Sub

    ''' <summary>
    ''' Same cancel-then-resend pairing as GravaOcorrenciaAlteracao, but for later assuntos. Here
    ''' the cancel occurrence is never awaiting transmission, both rows carry the justification, and
    ''' no log is written.
    ''' </summary>
    Friend Shared Sub GravaCancelamentosPosteriores(assuntosPosteriores As clsEsfingeAlteracaoViewModel.clsListaAssuntoPosterior, justificativaAltExc As String)
        Dim daoOcorresEnviar As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        Dim daoOcorresExluir As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        For Each assunto As clsEsfingeAlteracaoViewModel.clsAssuntoPosterior In assuntosPosteriores
            daoOcorresExluir = MontaDaoEsfingeOcorrePosteriores(justificativaAltExc, assunto, False, clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO)
            daoOcorresExluir.Grava()
            daoOcorresEnviar = MontaDaoEsfingeOcorrePosteriores(justificativaAltExc, assunto, True, clsESfingeEnumerator.enuTipoOperacao.ENVIAR)
            daoOcorresEnviar.Grava()
        Next
    End Sub

    ''' <summary>
    ''' Builds an unsaved occurrence from an assunto posterior; the caller saves it with Grava. The
    ''' fields match MontaDaoEsfingeOcorre, with only the source object differing.
    ''' </summary>
    Private Shared Function MontaDaoEsfingeOcorrePosteriores(justificativaAltExc As String, assunto As clsEsfingeAlteracaoViewModel.clsAssuntoPosterior, aguardandoTransmissao As Boolean, tipoOperacao As clsESfingeEnumerator.enuTipoOperacao) As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        Dim dao As New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        dao.ID_FENRETEC_REGISTRO_ESFINGE = assunto.IdRegistroEsfinge
        dao.CODIGO_REGISTRO_INFO = assunto.CodigoRegistroInfo
        dao.FL_AGUARDANDO_TRANSMISSAO = aguardandoTransmissao
        dao.DATA_HORA_GERACAO = Now
        dao.CODIGO_USUARIO = SULibrary.modSULIB.glbCdUsuario
        dao.JUSTIFICATIVA_ALT_EXC = justificativaAltExc
        ' Operation and situation are stored as table ids looked up from the enum values through
        ' the repositories, not as the raw enum numbers.
        dao.ID_FENRETEC_TIPO_OPERACAO = clsFENRETEC_OperacaoRepository.RetornaId(tipoOperacao)
        dao.ID_FENRETEC_SITUACAO_TRANSMISSAO = clsFENRETEC_SituacaoTransmissaoRepository.RetornaId(clsESfingeEnumerator.enuSituacaoTransmissao.PENDENTE)

        Return dao
    End Function

    ''' <summary>
    ''' Builds an unsaved occurrence for a transmitted event. The generation time is the moment of
    ''' the call, and the situation is always PENDENTE whatever the requested operation.
    ''' </summary>
    Private Shared Function MontaDaoEsfingeOcorre(ByVal eventoTransmitido As clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido, ByVal tipoOperacao As clsESfingeEnumerator.enuTipoOperacao, aguardandoTransmissao As Boolean, justificativaAltExc As String) As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        Dim dao As New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        dao.ID_FENRETEC_REGISTRO_ESFINGE = eventoTransmitido.IdRegistroEsfinge
        dao.CODIGO_REGISTRO_INFO = eventoTransmitido.CodigoRegistroInfo
        dao.FL_AGUARDANDO_TRANSMISSAO = aguardandoTransmissao
        dao.DATA_HORA_GERACAO = Now
        dao.CODIGO_USUARIO = SULibrary.modSULIB.glbCdUsuario
        dao.JUSTIFICATIVA_ALT_EXC = justificativaAltExc
        dao.ID_FENRETEC_TIPO_OPERACAO = clsFENRETEC_OperacaoRepository.RetornaId(tipoOperacao)
        dao.ID_FENRETEC_SITUACAO_TRANSMISSAO = clsFENRETEC_SituacaoTransmissaoRepository.RetornaId(clsESfingeEnumerator.enuSituacaoTransmissao.PENDENTE)
        Return dao
    End Function

    ''' <summary>
    ''' Flattens the differences into one string with one segment per difference. Fields end in ";"
    ''' and segments end in "||", e.g. "Assunto:A;Tabela:T;Campo:C;Original:1;Alterado:2||". Both
    ''' Nothing and an empty list give an empty string.
    ''' </summary>
    Private Shared Function RetornaLog(ByVal listaDiferencas As clsFENRETEC_ListaDiferencaArquivo) As String
        If IsNothing(listaDiferencas) Then
            Return String.Empty
        Else
            Dim Log As New System.Text.StringBuilder
            For Each dif As clsFENRETEC_DiferencaArquivo In listaDiferencas
                ' The assunto is written as its description from clsFENRETEC_AssuntoRepository,
                ' and the table as the enum description from BuscaDescricao. The field name and
                ' both values are written as they stand.
                Log.Append(String.Format("Assunto:{0};", clsFENRETEC_AssuntoRepository.RetornaDescricaoAssunto(dif.Assunto)))
                Log.Append(String.Format("Tabela:{0};", Global.[AS].Comum.clsEnumValueUtils.BuscaDescricao(dif.Tabela)))
                Log.Append(String.Format("Campo:{0};", dif.Campo))
                Log.Append(String.Format("Original:{0};", dif.ValorOriginal))
                Log.Append(String.Format("Alterado:{0}||", dif.ValorAlterado))
            Next
            Return Log.ToString
        End If
    End Function

    ''' <summary>
    ''' Loads the occurrence by id. An ID of 0 after loading means no row was found, and the method
    ''' returns without writing anything.
    ''' </summary>
    Friend Shared Sub GravaJustificativaPorOcorre(ByVal idRegistroOcorre As Integer, ByVal justificativa As String)
        Dim dao As New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE(idRegistroOcorre)
        If dao.ID = 0 Then Exit Sub

        dao.JUSTIFICATIVA_ALT_EXC = justificativa
        dao.Grava()
    End Sub

    Friend Shared Sub GravaJustificativaPorRegistro(ByVal codigoRegistroInformacao As String, ByVal justificativa As String)
        ' Resolves the most recent occurrence for the registro info code. A result of 0 means none
        ' exists and triggers the interruption message below.
        Dim idRegistroOcorrencia As Integer = clsFENRETEC_RegistroEsfingeRepository.RetornaIdUltimaOcorrencia(codigoRegistroInformacao)
        If idRegistroOcorrencia = 0 Then Global.[AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("Gravação não realizada, não foi encontrado o registro de ocorrência do assunto.")
        Dim dao As New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE(idRegistroOcorrencia)

        dao.JUSTIFICATIVA_ALT_EXC = justificativa
        dao.Grava()
    End Sub

    ''' <summary>
    ''' Each CriaDaoOcorrenciaCancelamento factory resolves the event id of one assunto and sets
    ''' exactly one *_EXC column to the id of the removed source record. The row is not saved here;
    ''' GravaOcorrenciaCancelamento calls Grava on it.
    ''' </summary>
    Public Shared Function CriaDaoOcorrenciaCancelamentoEdital(ByVal idExcProcesso As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim edital As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(edital) With {.ID_PROCESSOLICITATORIO_EXC = idExcProcesso}
    End Function

    Public Shared Function CriaDaoOcorrenciaCancelamentoPublicacao(ByVal idExcPublicacaoOrgao As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim publicacao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(publicacao) With {.ID_PUBLICACAO_ORGAO_EXC = idExcPublicacaoOrgao}
    End Function

    ''' <summary>
    ''' Shares ID_PUBLICACAO_ORGAO_EXC with the other publication factories; only the event id
    ''' differs.
    ''' </summary>
    Friend Shared Function CriaDaoOcorrenciaCancelamentoNovaPublicacaoHomolo(idExcPublicacaoOrgao As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim novaPublicacao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(novaPublicacao) With {.ID_PUBLICACAO_ORGAO_EXC = idExcPublicacaoOrgao}
    End Function

    Friend Shared Function CriaDaoOcorrenciaCancelamentoNovaPublicacaoContrato(idExcPublicacaoOrgao As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim novaPublicacao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(novaPublicacao) With {.ID_PUBLICACAO_ORGAO_EXC = idExcPublicacaoOrgao}
    End Function

    ''' <summary>
    ''' The suspension, anulação, deserta, frustrada, revogação and republicação factories all use
    ''' the OCORRENCIA_LICITACAO event and differ only in which *_EXC column they fill.
    ''' </summary>
    Friend Shared Function CriaDaoOcorrenciaCancelamentoSuspensao(ByVal idExcSsupensao As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim ocorrenciaLicitacao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(ocorrenciaLicitacao) With {.ID_SUSPENSAO_PROCESSO_EXC = idExcSsupensao}
    End Function

    Friend Shared Function CriaDaoOcorrenciaCancelamentoOcorrenciaAnulacao(ByVal idExcAnulacao As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim ocorrenciaLicitacao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(ocorrenciaLicitacao) With {.ID_ANULACAO_EXC = idExcAnulacao}
    End Function

    Friend Shared Function CriaDaoOcorrenciaCancelamentoOcorrenciaDeserta(ByVal idExcDeserta As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim ocorrenciaLicitacao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(ocorrenciaLicitacao) With {.ID_DESERTA_EXC = idExcDeserta}
    End Function

    Friend Shared Function CriaDaoOcorrenciaCancelamentoOcorrenciaFrustrada(ByVal idExcFrustrada As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim ocorrenciaLicitacao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(ocorrenciaLicitacao) With {.ID_FRUSTRADA_EXC = idExcFrustrada}
    End Function

    Friend Shared Function CriaDaoOcorrenciaCancelamentoOcorrenciaRevogacao(ByVal idExcRevogacao As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim ocorrenciaLicitacao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(ocorrenciaLicitacao) With {.ID_REVOGACAO_EXC = idExcRevogacao}
    End Function

    Friend Shared Function CriaDaoOcorrenciaCancelamentoHomologacao(ByVal idExcHomologacao As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim homologacaoLicitacao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(homologacaoLicitacao) With {.ID_HOMOLOGACAO_DELIBERACAO_EXC = idExcHomologacao}
    End Function

    Friend Shared Function CriaDaoOcorrenciaCancelamentoContrato(ByVal idExcContrato As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim contrato As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(contrato) With {.ID_CONTRATO_EXC = idExcContrato}
    End Function

    ''' <summary>
    ''' A termo aditivo cancellation uses the CONTRATOS event, like contracts, but stores the id in
    ''' ID_TERMOADITIVO_EXC.
    ''' </summary>
    Friend Shared Function CriaDaoOcorrenciaCancelamentoTermoAditivo(ByVal idExcTermoAditivo As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim contrato As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(contrato) With {.ID_TERMOADITIVO_EXC = idExcTermoAditivo}
    End Function

    Friend Shared Function CriaDaoOcorrenciaCancelamentoMedicaoContratoTermoAditivo(ByVal idExcMedicaoContratoTermoAditivo As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim medicao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.MEDICAO_CONTRATO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(medicao) With {.ID_MEDICAO_MANUTENCAO_CONTRATO_EXC = idExcMedicaoContratoTermoAditivo}
    End Function

    ''' <summary>
    ''' Republicação stores its id in ID_PUBLICACAO_ORGAO_EXC, the same column the publication
    ''' factories use, but under the OCORRENCIA_LICITACAO event.
    ''' </summary>
    Friend Shared Function CriaDaoOcorrenciaCancelamentoOcorrenciaRepublicacao(ByVal idExcPublicacao As Integer) As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Dim ocorrenciaLicitacao As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA(ocorrenciaLicitacao) With {.ID_PUBLICACAO_ORGAO_EXC = idExcPublicacao}
    End Function

    ''' <summary>
    ''' True for SUCESSO or PROCESSANDO. Or evaluates both comparisons, which are side-effect free.
    ''' </summary>
    Private Shared Function EventoTransmitidoOuProcessando(ByVal eventoTransmitido As clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido) As Boolean
        Return eventoTransmitido.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO Or eventoTransmitido.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.PROCESSANDO
    End Function

    ''' <summary>
    ''' Deletes, one by one, the occurrences of the registro whose situation row has CODIGO 1. The
    ''' parent registro and the occurrences with other codes stay.
    ''' </summary>
    Private Shared Sub ExcluiRegistrosPendentes(ByVal idRegistroEsfinge As Integer)
        Using query As New Global.[AS].Comum.clsQuery
            query.Append("SELECT E.ID FROM FENRETEC_REGISTRO_ESFINGE_OCORRE E ")
            query.Append(" INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO S ON S.ID = E.ID_FENRETEC_SITUACAO_TRANSMISSAO")
            query.Append(String.Format("WHERE E.ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge))
            query.Append(String.Format("  AND S.CODIGO = {0}", CShort(1)))
            query.Open()
            ' Iterate runs the lambda once per result row, and query.Field reads the current row's
            ' ID inside it.
            query.Iterate(
                Sub()
                    Global.[AS].Comum.clsBaseDAO.Exclui(New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE, query.Field("ID").AsInteger)
                End Sub)
        End Using
    End Sub


    ''' <summary>
    ''' Removes the registro completely: first every occurrence regardless of situation, then its
    ''' tipo-ocorrência links, and last the parent. Children go first so that no child still
    ''' references a deleted parent.
    ''' </summary>
    Private Shared Sub ExcluiRegistrosTransmissaoComErro(ByVal idRegistroEsfinge As Integer)
        Using query As New Global.[AS].Comum.clsQuery
            query.Append("SELECT E.ID")
            query.Append("  FROM FENRETEC_REGISTRO_ESFINGE_OCORRE E ")
            query.Append(String.Format("WHERE E.ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge))
            query.Open()
            query.Iterate(
                Sub()
                    Global.[AS].Comum.clsBaseDAO.Exclui(New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE, query.Field("ID").AsInteger)
                End Sub)
            ' Clear resets the SQL text so the same query object can build and open the second
            ' SELECT.
            query.Clear()
            query.Append("SELECT E.ID")
            query.Append("  FROM FENRETEC_REG_ESFINGE_TIPO_OCORRE E")
            query.Append(String.Format(" WHERE E.ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistroEsfinge))
            query.Open()
            query.Iterate(
                Sub()
                    Global.[AS].Comum.clsBaseDAO.Exclui(New clsDAO_FENRETEC_REG_ESFINGE_TIPO_OCORRE, query.Field("ID").AsInteger)
                End Sub)
            'Por fim Exclui o Registro Esfinge pai de tudo
            Global.[AS].Comum.clsBaseDAO.Exclui(New clsDAO_FENRETEC_REGISTRO_ESFINGE, idRegistroEsfinge)
        End Using
    End Sub

    ''' <summary>
    ''' For each registro linked to the processo, deletes its occurrences, then its tipo-ocorrência
    ''' links, then the registro itself. The same child-before-parent order is used in
    ''' ExcluiRegistrosTransmissaoComErro.
    ''' </summary>
    Public Shared Sub ExcluiRegistrosEsfinge(ByVal idProcessoLicitarorio As Integer)
        For Each reg As clsDAO_FENRETEC_REGISTRO_ESFINGE In clsFENRETEC_RegistroEsfingeRepository.RetornaIdFenreTecRegistroEsfinge(idProcessoLicitarorio)
            For Each ocorre As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE In clsFENRETEC_RegistroEsfingeRepository.RetornaIdFenreTecRegistroEsfingeOcorre(reg.ID)
                Using query As New Global.[AS].Comum.clsQuery
                    Global.[AS].Comum.clsBaseDAO.Exclui(New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE, ocorre.ID)
                End Using
            Next
            For Each ocorreTipo As clsDAO_FENRETEC_REG_ESFINGE_TIPO_OCORRE In clsFENRETEC_RegistroEsfingeRepository.RetornaIdFenreTecRegistroEsfingeTipoOcorre(reg.ID)
                Using query As New Global.[AS].Comum.clsQuery
                    Global.[AS].Comum.clsBaseDAO.Exclui(New clsDAO_FENRETEC_REG_ESFINGE_TIPO_OCORRE, ocorreTipo.ID)
                End Using
            Next
            Using query As New Global.[AS].Comum.clsQuery
                Global.[AS].Comum.clsBaseDAO.Exclui(New clsDAO_FENRETEC_REGISTRO_ESFINGE, reg.ID)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' An event that is neither SUCESSO nor PROCESSANDO takes one of three paths. With ENVIAR and a
    ''' registro info code, only the CODIGO 1 occurrences are deleted and the cancellation still
    ''' proceeds. With ENVIAR and ERRO but no code, everything is deleted and nothing is cancelled.
    ''' Any other combination returns without writing. Example: ENVIAR, ERRO, code "" fails the
    ''' first test and passes the second, so it is a full delete. With a non-empty code, the first
    ''' branch wins instead.
    ''' </summary>
    Public Shared Sub GravaOcorrenciaCancelamento(eventoTransmitido As clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido, daoOcorreCancela As clsDAO_FENRETEC_REGISTRO_ESFINGE_CANCELA, ByRef listaJustificativa As clsEsfingeJustificativaRepository.clsListaJustificativaCancela)
        If Not EventoTransmitidoOuProcessando(eventoTransmitido) Then
            If eventoTransmitido.TipoOperacao = clsESfingeEnumerator.enuTipoOperacao.ENVIAR And Not String.IsNullOrEmpty(eventoTransmitido.CodigoRegistroInfo) Then
                ExcluiRegistrosPendentes(eventoTransmitido.IdRegistroEsfinge)
            ElseIf eventoTransmitido.TipoOperacao = clsESfingeEnumerator.enuTipoOperacao.ENVIAR And eventoTransmitido.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.ERRO Then
                ExcluiRegistrosTransmissaoComErro(eventoTransmitido.IdRegistroEsfinge)
                Exit Sub
            Else
                Exit Sub
            End If
        End If
        ' The cancel row is saved first because its ID is needed by the occurrence transfer, the
        ' copied type link and the CANCELAR occurrence written below.
        daoOcorreCancela.Grava()
        clsFENRETEC_RegistroEsfingeRepository.TransfereOcorrenciasParaCancelamento(daoOcorreCancela.ID, eventoTransmitido.IdRegistroEsfinge)

        'exclui registro esfinge tipo ocorrencia que gerou o cancelamento
        Dim regEsfingeTipoOcorre As New clsDAO_FENRETEC_REG_ESFINGE_TIPO_OCORRE(eventoTransmitido.IdRegistroEsfinge)
        ' ID 0 means no type link was loaded for this registro id. Otherwise its tipo ocorrência
        ' is copied onto a cancel link before the original is removed, and all of this happens
        ' before the parent is deleted.
        If regEsfingeTipoOcorre.ID <> 0 Then
            Dim regTipoCancela As New clsDAO_FENRETEC_REG_CANCELA_TIPO_OCORRE(daoOcorreCancela.ID, regEsfingeTipoOcorre.ID_FENRETEC_TIPO_OCORRENCIA)
            regTipoCancela.Grava()
            regEsfingeTipoOcorre.Exclui()
        End If

        'Exclui registro que sustenta o evento
        Dim registroEsfinge As New clsDAO_FENRETEC_REGISTRO_ESFINGE(eventoTransmitido.IdRegistroEsfinge)
        registroEsfinge.Exclui()

        ' The CANCELAR occurrence references the cancel row instead of the deleted registro. It is
        ' flagged as awaiting transmission only when the event was PROCESSANDO.
        Dim dao As New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        dao.ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = daoOcorreCancela.ID
        dao.CODIGO_REGISTRO_INFO = eventoTransmitido.CodigoRegistroInfo
        dao.FL_AGUARDANDO_TRANSMISSAO = eventoTransmitido.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.PROCESSANDO
        dao.CODIGO_USUARIO = SULibrary.modSULIB.glbCdUsuario
        dao.ID_FENRETEC_TIPO_OPERACAO = clsFENRETEC_OperacaoRepository.RetornaId(clsESfingeEnumerator.enuTipoOperacao.CANCELAR)
        dao.ID_FENRETEC_SITUACAO_TRANSMISSAO = clsFENRETEC_SituacaoTransmissaoRepository.RetornaId(clsESfingeEnumerator.enuSituacaoTransmissao.PENDENTE)
        dao.Grava()
        ' The new occurrence id is appended to the caller's list so a justification can later be
        ' attached to it.
        listaJustificativa.Add(New clsEsfingeJustificativaRepository.clsJustificativaCancela(dao.ID))
    End Sub


    ''' <summary>
    ''' A parent registro is created only when IDTCESCRegistroEsfinge is 0, and its id is written
    ''' back. Calling this twice with the same assunto therefore reuses the parent but adds a second
    ''' occurrence.
    ''' </summary>
    Public Shared Sub GravaRegistroEsfingeEOcorrencia(ByVal assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)
        Dim registroEsfingeDAO As clsDAO_FENRETEC_REGISTRO_ESFINGE
        If assunto.IDTCESCRegistroEsfinge = 0 Then
            registroEsfingeDAO = RetornarDAORegistroEsfinge(assunto)
            registroEsfingeDAO.Grava()
            assunto.IDTCESCRegistroEsfinge = registroEsfingeDAO.ID
        End If

        Dim ocorreDAO As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        ocorreDAO = RetornaDaoOcorre(assunto)
        ocorreDAO.Grava()
        ' The saved occurrence id is written back so that callers holding the assunto can reach
        ' the new occurrence row.
        assunto.IDTCESCRegistroEsfingeOcorre = ocorreDAO.ID

        If assunto.CodigoFenretecEvento = clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO Then
            ' Only OCORRENCIA_LICITACAO assuntos get a type link. retornaDaoTipoOcorre picks the
            ' cancel or esfinge link table from the operation, and the link is keyed by the
            ' registro id resolved above.
            Dim licocorreTipoOcorre As Global.[AS].Comum.clsBaseDAO = retornaDaoTipoOcorre(assunto.CodigoTipoOperacao, assunto.IDTCESCRegistroEsfinge, assunto.Complemento.TipoOcorrencia)
            licocorreTipoOcorre.Grava()
        End If

        'Cancelamento de alteracao de HOMOLOGACAO OU Contrato remove o vinculo com a publicação para ser retransmitida 
        If assunto.CodigoTipoOperacao = clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO AndAlso (assunto.CodigoFenretecEvento = clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO Or assunto.CodigoFenretecEvento = clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS) Then
            clsFENRETEC_RegistroEsfingeRepository.RemoveVinculoPublicacao(assunto.IDTCESCRegistroEsfinge)
        End If

    End Sub

    Friend Shared Sub AtualizaAssuntosAposOcorrencia(assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge, ByRef refazConsulta As Boolean)
        ' Acts only on a successful ENVIAR that has OcorrenciaComRetransmissao set. refazConsulta
        ' becomes True even when the tipo ocorrência matches neither branch. The branches read
        ' IdProcessolicitatorio.Value and IdPublicacao.Value, so both must hold values, or
        ' Nullable.Value throws InvalidOperationException.
        If assunto.CodigoTipoOperacao = clsESfingeEnumerator.enuTipoOperacao.ENVIAR AndAlso assunto.OcorrenciaComRetransmissao AndAlso assunto.CodigoSituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO Then
            ' Cria registros PENDENTES de reenvio dos eventos PRE_EDITAL, PUBLICACAO(orgao) - de Republicação - Ou HOMOLOGAÇÃO E NOVA_PUBLICAÇÃO(Homologação) - de Correção da Homologacao
            'Após criar os registros, fazer uma nova consulta para a mesma tela, pois haverá uma ocorrência alterada.
            refazConsulta = True
            If assunto.Complemento.TipoOcorrencia = clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO Then
                ' Republication: resends the PRE_PUBLICACAO_EDITAL registro and the publication
                ' registros sent under PUBLICACAO_PROCESSO.
                GravaRegistrosEnvioAposOcorrencia(assunto.IdProcessolicitatorio.Value, assunto.Complemento.IdPublicacao.Value, clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL, clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO, assunto.Complemento.TipoOcorrencia)
            ElseIf assunto.Complemento.TipoOcorrencia = clsESfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO Then
                ' Homologation correction: resends the HOMOLOGACAO_LICITACAO registro and the
                ' publication registros sent under NOVA_PUBLICACAO_HOMOLOGACAO.
                GravaRegistrosEnvioAposOcorrencia(assunto.IdProcessolicitatorio.Value, assunto.Complemento.IdPublicacao.Value, clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO, assunto.Complemento.TipoOcorrencia)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes one pending ENVIAR occurrence for the principal registro, found by processo and
    ''' assunto, plus one for each id returned for the publication. If the repository returns two
    ''' ids, three occurrences are saved in total. All of them share a justification built from the
    ''' tipo ocorrência description.
    ''' </summary>
    Private Shared Sub GravaRegistrosEnvioAposOcorrencia(idProcesso As Integer, idPublicacao As Integer, assuntoPrincipal As clsESfingeEnumerator.enuAssuntoTCE, assuntoPublicacao As clsESfingeEnumerator.enuAssuntoTCE, tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia)
        Dim justificativa As String = $"Reenvio devido a ocorrência de {clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoTipoOcorrenciaFENRETEC(tipoOcorrencia)}"
        Dim dao As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE = MontaDaoEsfingeOcorrePendenteAposOcorrencia(clsFENRETEC_RegistroEsfingeRepository.RetornaIdFenreTecRegistroEsfingeProcessoAssunto(idProcesso, assuntoPrincipal), justificativa)
        dao.Grava()

        ' Each returned integer is stored as ID_FENRETEC_REGISTRO_ESFINGE, so it is treated as a
        ' registro id.
        For Each idPubOrgao As Integer In clsFENRETEC_RegistroEsfingeRepository.RetornaListaIdsPubOrgaoRepublicacaoJaEnviados(idPublicacao, assuntoPublicacao)
            dao = MontaDaoEsfingeOcorrePendenteAposOcorrencia(idPubOrgao, justificativa)
            dao.Grava()
        Next

    End Sub

    ''' <summary>
    ''' Builds an unsaved ENVIAR occurrence in PENDENTE with an empty registro info code that is not
    ''' flagged as awaiting transmission.
    ''' </summary>
    Private Shared Function MontaDaoEsfingeOcorrePendenteAposOcorrencia(idRegistroEsfinge As Integer, justificativa As String) As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        Dim dao As New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        dao.ID_FENRETEC_REGISTRO_ESFINGE = idRegistroEsfinge
        dao.CODIGO_REGISTRO_INFO = String.Empty
        dao.FL_AGUARDANDO_TRANSMISSAO = False
        dao.DATA_HORA_GERACAO = Now
        dao.CODIGO_USUARIO = SULibrary.modSULIB.glbCdUsuario
        dao.JUSTIFICATIVA_ALT_EXC = justificativa
        dao.ID_FENRETEC_TIPO_OPERACAO = clsFENRETEC_OperacaoRepository.RetornaId(clsESfingeEnumerator.enuTipoOperacao.ENVIAR)
        dao.ID_FENRETEC_SITUACAO_TRANSMISSAO = clsFENRETEC_SituacaoTransmissaoRepository.RetornaId(clsESfingeEnumerator.enuSituacaoTransmissao.PENDENTE)

        Return dao
    End Function

    Friend Shared Sub AtualizaOcorrenciaAguardandoRetornoExluiPosteriores(hist As clsEsfingeViewModel.clsAssuntoHistorico, idsADescartar As List(Of Integer))
        'ATUALIZAÇÃO DA OCORRENCIA DIRETA 
        Dim regOcorre As New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE(hist.IdRegistroEsfingeOcorre)
        ' Copies the return data from the history item onto the directly addressed occurrence:
        ' return codes, registro info code, the situation mapped to its table id, and the return
        ' JSON text.
        regOcorre.CODIGO_CONTROLE_RETORNO = hist.CodigoControleRetorno
        regOcorre.CODIGO_REGISTRO_INFO = hist.CodigoRegistroInfo
        regOcorre.CODIGO_STATUS_RETORNO = hist.CodigoStatusRetorno
        regOcorre.ID_FENRETEC_SITUACAO_TRANSMISSAO = clsFENRETEC_SituacaoTransmissaoRepository.RetornaId(hist.SituacaoTransmissao)
        regOcorre.JSON_RETORNO = hist.JsonRetorno.Texto
        regOcorre.Grava()

        'EXCLUI AS OCORRENCIAS POSTERIORES QUE AGUARDAVAM TRANSMISSÃO
        For Each idDescarte As Integer In idsADescartar
            Global.[AS].Comum.clsBaseDAO.Exclui(New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE, idDescarte)
        Next
    End Sub

    ''' <summary>
    ''' CANCELAR operations return a REG_CANCELA_TIPO_OCORRE link and every other operation returns
    ''' a REG_ESFINGE_TIPO_OCORRE link. Both are built from the given id and the tipo ocorrência's
    ''' table id, and both are returned as clsBaseDAO so the caller only needs Grava.
    ''' </summary>
    Private Shared Function retornaDaoTipoOcorre(codigoTipoOperacao As clsESfingeEnumerator.enuTipoOperacao, iDTCESCRegistroEsfinge As Integer, tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia) As Global.[AS].Comum.clsBaseDAO
        Dim idTipoOcorrencia As Integer = clsFENRETEC_RegistroEsfingeRepository.RetornaIdTipoOcorrencia(tipoOcorrencia)
        If codigoTipoOperacao = clsESfingeEnumerator.enuTipoOperacao.CANCELAR Then
            Return New clsDAO_FENRETEC_REG_CANCELA_TIPO_OCORRE(iDTCESCRegistroEsfinge, idTipoOcorrencia)
        Else
            Return New clsDAO_FENRETEC_REG_ESFINGE_TIPO_OCORRE(iDTCESCRegistroEsfinge, idTipoOcorrencia)
        End If
    End Function

    Private Shared Function RetornaDaoOcorre(ByVal assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge) As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE
        ' Stamps the transmission time on the assunto itself, so the caller's object keeps this
        ' value after the call.
        assunto.DataHoraTransmissao = Now
        Dim id As Integer? = Nothing
        Dim idCancela As Integer? = Nothing
        ' Exactly one of the two keys is filled with the registro id: idCancela for CANCELAR, id
        ' otherwise. The other stays Nothing.
        If assunto.CodigoTipoOperacao = clsESfingeEnumerator.enuTipoOperacao.CANCELAR Then
            idCancela = assunto.IDTCESCRegistroEsfinge
        Else
            id = assunto.IDTCESCRegistroEsfinge
        End If

        'Remove o arquivo (base64), uma vez que todo arquivo é retornado na consulta do ID
        assunto.JsonEnvio = clsESfingeService.RemoveArquivoDoJson(assunto.JsonEnvio)
        assunto.JsonRetorno = clsESfingeService.RemoveArquivoDoJson(assunto.JsonRetorno)


        ' The constructor arguments are positional, so their order must match the constructor. The
        ' JSON stored here is the stripped version that was also written back onto the assunto.
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE(id, idCancela, assunto.CodigoControleRetorno, assunto.CodigoRegistroInfo, clsFENRETEC_OperacaoRepository.RetornaId(assunto.CodigoTipoOperacao), clsFENRETEC_SituacaoTransmissaoRepository.RetornaId(assunto.CodigoSituacaoTransmissao), CInt(SULibrary.modSULIB.glbCdUsuario), assunto.DataHoraGeracao, assunto.DataHoraTransmissao, assunto.JsonEnvio, assunto.CodigoStatusRetorno, assunto.JsonRetorno, assunto.JustificativaAltExc)
    End Function

    ''' <summary>
    ''' Builds an unsaved parent registro. The event code is turned into its table id, and the
    ''' remaining keys come from the assunto and its Complemento.
    ''' </summary>
    Private Shared Function RetornarDAORegistroEsfinge(ByVal evento As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge) As clsDAO_FENRETEC_REGISTRO_ESFINGE
        Dim idPublicacao As Integer? = Nothing
        ' HOMOLOGACAO_LICITACAO and CONTRATOS events keep the publication orgão id as Nothing;
        ' every other event takes Complemento.IdPublicacaoOrgao.
        If evento.CodigoFenretecEvento <> clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO And evento.CodigoFenretecEvento <> clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS Then idPublicacao = evento.Complemento.IdPublicacaoOrgao

        Dim cdEvento As Integer = clsFENRETEC_AssuntoRepository.RetornaIdEvento(evento.CodigoFenretecEvento)
        Return New clsDAO_FENRETEC_REGISTRO_ESFINGE(cdEvento, evento.CodigoUnidadeGestora, evento.IdProcessolicitatorio, evento.IdContrato, evento.IdTermoaditivo, evento.Complemento.IdPublicacao, idPublicacao, evento.Complemento.IdSuspensaoProcesso, evento.Complemento.DataSituacaoObra, evento.Complemento.IdMedicaoManutencaoContrato, evento.Complemento.TipoOcorrencia)
    End Function

    ''' <summary>
    ''' Settles the occurrences of this registro that are still awaiting transmission, and does so
    ''' only once the event ends in SUCESSO or ERRO. On SUCESSO each one is un-flagged, takes the
    ''' registro info code for ENVIAR or the justification for CANCELARALTERACAO, and is saved. On
    ''' ERRO only ENVIAR occurrences are deleted, and other operations are left flagged.
    ''' </summary>
    Public Shared Sub AtualizaOcorrenciasAguardandoRetorno(ByVal evento As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)
        If evento.CodigoSituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO _
            OrElse evento.CodigoSituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.ERRO Then
            Using query = Global.[AS].Comum.clsQuery.NewRaw
                query.Append("SELECT ID")
                query.Append("  FROM FENRETEC_REGISTRO_ESFINGE_OCORRE")
                query.Append(String.Format(" WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}", evento.IDTCESCRegistroEsfinge))
                ' The filter compares with -1, the integer that Visual Basic's True converts to.
                query.Append("   AND FL_AGUARDANDO_TRANSMISSAO = -1")
                query.Open()
                query.Iterate(Sub()
                                  Dim regOcorre As clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE = New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE(query.Field("ID").AsInteger)
                                  Select Case evento.CodigoSituacaoTransmissao
                                      Case clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO
                                          regOcorre.FL_AGUARDANDO_TRANSMISSAO = False
                                          Select Case evento.CodigoTipoOperacao
                                              Case clsESfingeEnumerator.enuTipoOperacao.ENVIAR
                                                  regOcorre.CODIGO_REGISTRO_INFO = evento.CodigoRegistroInfo
                                              Case clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO
                                                  regOcorre.JUSTIFICATIVA_ALT_EXC = evento.JustificativaAltExc
                                          End Select
                                          regOcorre.Grava()
                                      Case clsESfingeEnumerator.enuSituacaoTransmissao.ERRO
                                          Select Case evento.CodigoTipoOperacao
                                              Case clsESfingeEnumerator.enuTipoOperacao.ENVIAR
                                                  regOcorre.Exclui()
                                          End Select
                                  End Select
                              End Sub)
            End Using
        End If
    End Sub

    Friend Shared Sub ExcluiLogOcorrencia(idEsfingeOcorre As Integer)
        ' The log DAO is built from the occurrence id. If that yields ID 0, there is nothing to
        ' delete and the method returns.
        Dim dao As New clsDAO_FENRETEC_ALTERACAO_LOG(idEsfingeOcorre)
        If dao.ID = 0 Then Exit Sub

        dao.Exclui()
    End Sub

    Friend Shared Sub ExcluiOcorrencia(id As Integer)
        ' Loads the occurrence by id and deletes it through the loaded DAO.
        Dim dao = New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE(id)
        dao.Exclui()
    End Sub

    Friend Shared Sub GravaOcorrenciaEnvioManual(assunto As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)
        Dim id As Integer? = Nothing
        Dim idCancela As Integer? = Nothing
        ' The registro id always goes into id and idCancela stays Nothing, whatever the operation.
        id = assunto.IDTCESCRegistroEsfinge


        ' The operation id is resolved from the numeric operation code through
        ' RetornaOperacaoPeloCodigo. The return control code, return status, return JSON and
        ' justification are all empty, and JsonEnvio is stored as received.
        Dim dao As New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE(id, idCancela, String.Empty, assunto.CodigoRegistroInfo, clsFENRETEC_OperacaoRepository.RetornaOperacaoPeloCodigo(CInt(assunto.CodigoTipoOperacao)).Id, clsFENRETEC_SituacaoTransmissaoRepository.RetornaId(assunto.CodigoSituacaoTransmissao), CInt(SULibrary.modSULIB.glbCdUsuario), assunto.DataHoraGeracao, assunto.DataHoraTransmissao, assunto.JsonEnvio, String.Empty, String.Empty, String.Empty)
        ' ID is set to 0 just before Grava. Elsewhere in this class, ID 0 marks a DAO that has no
        ' stored row.
        dao.ID = 0
        dao.Grava()

    End Sub


End Class
