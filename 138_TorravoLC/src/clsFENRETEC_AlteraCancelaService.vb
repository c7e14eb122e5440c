' Checks whether records already sent to the Esfinge transmission have been changed or deleted
' locally, and collects the justifications the user must give for it. Each check loads the latest
' transmission event of a record, deserializes the Json stored with it, and compares that with a
' freshly built file using Equals. Mismatches become clsJustificativaAltera entries in a shared
' list, which ApresentaConfirmaAlteracoes shows in frmEsfingeAlteracao and then clears.
' Cancellations go to a second shared list, which ApresentaMensagem later shows and clears. All
' state is Shared, so validations made one after another pile into the same lists until a dialog
' resets them.
Imports [AS].Comum
Imports Newtonsoft.Json
Imports Torravo.LC.clsFENRETEC_RegistroEsfingeRepository

''' <summary>
''' Every member is Shared, so the class works as one process-wide accumulator rather than as an
''' object callers create.
''' </summary>
Public Class clsFENRETEC_AlteraCancelaService

    ''' <summary>
    ''' Holds the alteration justifications gathered since the last dialog; it is reset to Nothing
    ''' after display and rebuilt lazily by the property getter.
    ''' </summary>
    Private Shared _listaJustificativaAltera As clsEsfingeJustificativaRepository.clsListaJustificativaAltera
    ''' <summary>
    ''' Holds the cancellation justifications, filled through GravaOcorrenciaCancelamento and
    ''' cleared by ApresentaMensagem or LimpaJustificativas.
    ''' </summary>
    Private Shared _listaJustificativaCancela As clsEsfingeJustificativaRepository.clsListaJustificativaCancela
    ''' <summary>
    ''' Holds differences recorded by AdicionaDiferenca that are not yet attached to a
    ''' justification; AdicionaAlteracaoLista drains it into the next clsJustificativaAltera.
    ''' </summary>
    Private Shared _listaDiferenca As clsFENRETEC_ListaDiferencaArquivo

    ''' <summary>
    ''' Lazy getter: after the list is set to Nothing, the next read creates an empty list, so
    ''' callers can Add without a null check.
    ''' </summary>
    Public Shared Property ListaJustificativaAltera As clsEsfingeJustificativaRepository.clsListaJustificativaAltera
        Set(ByVal value As clsEsfingeJustificativaRepository.clsListaJustificativaAltera)
            _listaJustificativaAltera = value
        End Set
        Get
            If (IsNothing(_listaJustificativaAltera)) Then
                _listaJustificativaAltera = New clsEsfingeJustificativaRepository.clsListaJustificativaAltera
            End If
            Return _listaJustificativaAltera
        End Get
    End Property

    ''' <summary>
    ''' Lazy getter, like ListaJustificativaAltera, so assigning Nothing amounts to clearing the
    ''' list.
    ''' </summary>
    Public Shared Property ListaJustificativaCancela As clsEsfingeJustificativaRepository.clsListaJustificativaCancela
        Set(ByVal value As clsEsfingeJustificativaRepository.clsListaJustificativaCancela)
            _listaJustificativaCancela = value
        End Set
        Get
            If (IsNothing(_listaJustificativaCancela)) Then
                _listaJustificativaCancela = New clsEsfingeJustificativaRepository.clsListaJustificativaCancela
            End If
            Return _listaJustificativaCancela
        End Get
    End Property

    ''' <summary>
    ''' Lazy getter; AdicionaAlteracaoLista replaces the instance outright instead of clearing it,
    ''' so any reference to the old list taken before that keeps its contents.
    ''' </summary>
    Public Shared Property ListaDiferenca As clsFENRETEC_ListaDiferencaArquivo
        Set(ByVal value As clsFENRETEC_ListaDiferencaArquivo)
            _listaDiferenca = value
        End Set
        Get
            If (IsNothing(_listaDiferenca)) Then
                _listaDiferenca = New clsFENRETEC_ListaDiferencaArquivo
            End If
            Return _listaDiferenca
        End Get
    End Property

    ''' <summary>
    ''' Differences pile up here until the next AdicionaAlteracaoLista call, which attaches all of
    ''' them to the event it receives.
    ''' </summary>
    Public Shared Sub AdicionaDiferenca(ByVal dif As clsFENRETEC_DiferencaArquivo)
        ListaDiferenca.Add(dif)
    End Sub

    ''' <summary>
    ''' Records a difference built from the code 2, the label "Registro Excluído", the record
    ''' description as the first text and an empty second text.
    ''' </summary>
    Public Shared Sub AdicionaDiferencaSomenteTransmitido(ByVal assunto As clsESfingeEnumerator.enuAssuntoTCE, ByVal arquivo As clsESfingeEnumerator.enuTabelaTCE, ByVal descricaoRegistro As String)
        AdicionaDiferenca(New clsFENRETEC_DiferencaArquivo(2, assunto, arquivo, "Registro Excluído", descricaoRegistro, String.Empty))
    End Sub

    ''' <summary>
    ''' Mirror of AdicionaDiferencaSomenteTransmitido: code 3, label "Registro Incluído", an empty
    ''' first text and the description as the second.
    ''' </summary>
    Public Shared Sub AdicionaDiferencaSomenteAlterado(ByVal assunto As clsESfingeEnumerator.enuAssuntoTCE, ByVal arquivo As clsESfingeEnumerator.enuTabelaTCE, ByVal descricaoRegistro As String)
        AdicionaDiferenca(New clsFENRETEC_DiferencaArquivo(3, assunto, arquivo, "Registro Incluído", String.Empty, descricaoRegistro))
    End Sub

    ''' <summary>
    ''' Each *Transmitido query below returns True only when the latest event for the given key is
    ''' in SUCESSO or PROCESSANDO; any other status gives False.
    ''' </summary>
    Public Shared Function EditalTransmitido(ByVal idProcesso As Integer) As Boolean
        Return EventoTransmitidoOuProcessando(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoEdital(idProcesso))
    End Function

    Public Shared Function PublicacaoProcessoTransmitida(ByVal idPublicacaoOrgao As Integer) As Boolean
        Return EventoTransmitidoOuProcessando(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoPublicacao(idPublicacaoOrgao))
    End Function

    Public Shared Function PublicacaoHomologacaoTransmitida(ByVal idPublicacaoOrgao As Integer) As Boolean
        Return EventoTransmitidoOuProcessando(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoNovaPublicacaoHomolo(idPublicacaoOrgao))
    End Function

    Public Shared Function PublicacaoContratoTransmitida(ByVal idPublicacaoOrgao As Integer) As Boolean
        Return EventoTransmitidoOuProcessando(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoNovaPublicacaoContrato(idPublicacaoOrgao))
    End Function

    Public Shared Function OcorrenciaTransmitida(ByVal idProcesso As Integer, ByVal tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia) As Boolean
        Return EventoTransmitidoOuProcessando(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoOcorrencia(idProcesso, tipoOcorrencia))
    End Function

    Public Shared Function OcorrenciaSuspensaoTransmitida(ByVal idProcesso As Integer, ByVal idSuspensao As Integer, ByVal tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia) As Boolean
        Return EventoTransmitidoOuProcessando(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoOcorrenciaSuspensao(idProcesso, idSuspensao, tipoOcorrencia))
    End Function

    Public Shared Function ContratoTransmitido(ByVal idContrato As Integer) As Boolean
        Return EventoTransmitidoOuProcessando(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoContrato(idContrato))
    End Function

    Public Shared Function TermoAditivoTransmitido(ByVal idTermoAditivo As Integer) As Boolean
        Return EventoTransmitidoOuProcessando(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoTermoAditivo(idTermoAditivo))
    End Function

    Public Shared Function MedicaoTransmitida(ByVal idMedicao As Integer) As Boolean
        Return EventoTransmitidoOuProcessando(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoMedicaoContratoTermoAditivo(idMedicao))
    End Function

    Public Shared Function SituacaoTransmitida(ByVal data As Date, ByVal unidadeGestora As Int16) As Boolean
        Return EventoTransmitidoOuProcessando(clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoSituacaoObraServicoEngenharia(data, unidadeGestora))
    End Function

    ''' <summary>
    ''' When the edital was sent and its stored file differs from arquivoComparacao, records a
    ''' justification and shows the dialog at once; suprimeCancela is passed through so the user's
    ''' cancel choice can be ignored.
    ''' </summary>
    Public Shared Sub ValidaAlteracaoEdital(ByVal idProcesso As Integer, ByVal arquivoComparacao As clsFENRETEC_ArquivoPrePublicacao, Optional ByVal suprimeCancela As Boolean = False)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoEdital(idProcesso)
        If EventoTransmitidoOuProcessando(eventoTransmitido) Then
            ' The stored Json is turned back into a clsFENRETEC_ArquivoPrePublicacao, and equality
            ' is whatever that class's Equals defines.
            If Not RetornaArquivo(Of clsFENRETEC_ArquivoPrePublicacao)(eventoTransmitido).Equals(arquivoComparacao) Then
                AdicionaAlteracaoLista(eventoTransmitido)
                ApresentaConfirmaAlteracoes(suprimeCancela)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Example: with sequencia = 1 only the publication files are compared; with sequencia = 2 or
    ''' more the republication occurrence is also compared and the edital may be queued for
    ''' justification, and all of it is shown by the final ApresentaConfirmaAlteracoes.
    ''' </summary>
    Public Shared Sub ValidaPublicacaoEdital(ByVal idProcesso As Integer, ByVal idPublicacao As Integer, ByVal dataPublicacao As Date, ByVal sequencia As Int16, ByVal listaComparacao As List(Of clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio), ByVal arquivoOcorrenciaComparacao As clsFENRETEC_ArquivoOcorrenciaLicitacao)
        ' ValidaAlteracaoPublicacao opens its own dialog when it reaches the end, so changes to
        ' the publication are shown before the occurrence checks run.
        ValidaAlteracaoPublicacao(idPublicacao, listaComparacao)
        If sequencia > 1 Then
            ' For the republication occurrence type, ValidaAlteracaoOcorrencia adds the
            ' justification but does not show it, so the call at the end of this method shows it
            ' together with anything ProcessaOcorrencia20RepublicacaoEdital adds.
            ValidaAlteracaoOcorrencia(idProcesso, arquivoOcorrenciaComparacao)
            ProcessaOcorrencia20RepublicacaoEdital(idProcesso, idPublicacao)
        End If
        ApresentaConfirmaAlteracoes()
    End Sub

    ''' <summary>
    ''' Same flow as ValidaPublicacaoEdital for homologation publications, except that no dialog is
    ''' opened at the end, so a correction-of-homologation justification stays in the shared list
    ''' until a later ApresentaConfirmaAlteracoes call.
    ''' </summary>
    Public Shared Sub ValidaPublicacaoHomologacao(ByVal idProcesso As Integer, ByVal sequencia As Int16, ByVal idPublicacao As Integer, ByVal listaComparacao As List(Of clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib), ByVal arquivoOcorrenciaComparacao As clsFENRETEC_ArquivoOcorrenciaLicitacao)
        ValidaAlteracaoNovaPublicacaoHomologacao(idPublicacao, listaComparacao)
        If sequencia > 1 Then
            ValidaAlteracaoOcorrencia(idProcesso, arquivoOcorrenciaComparacao)
            ProcessaOcorrencia21CorrecaoHomologacao(idProcesso, idPublicacao)
        End If
    End Sub

    Public Shared Sub ValidaAlteracaoPublicacao(ByVal idPublicacao As Integer, ByVal listaComparacao As List(Of clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio))
        ' Procura lista de publicación para o orgão
        For Each publicacaoOrgao In clsFENRETEC_RegistroEsfingeRepository.RetornaListaIdsPublicacaoOrgao(idPublicacao, clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO)
            Dim idSub = publicacaoOrgao.idPublicacaoOrgao
            Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoPublicacao(idSub)
            ' Exit Sub, not Continue: the first sub-record that is neither sent nor processing
            ' ends the whole method, skipping the later records and the final dialog.
            If Not EventoTransmitidoOuProcessando(eventoTransmitido) Then Exit Sub
            Dim arquivo = RetornaArquivo(Of clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio)(eventoTransmitido)
            ' Sets the subject on each publicity entry of the deserialized stored file before it
            ' is compared; only this local copy changes, and the event's Json string stays as it
            ' was.
            If Not IsNothing(arquivo) Then
                For Each publicidadeEdital In arquivo.publicidadeEdital
                    publicidadeEdital.DadosValidacao.TipoAssuntoPublicacao = clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO
                Next
            End If
            ' The fresh file is matched by IdPublicacaoOrgao; if the caller supplied none for this
            ' sub-record, the comparison is skipped.
            Dim arquivoComparaca = listaComparacao.Find(Function(x) x.IdPublicacaoOrgao = idSub)
            If Not IsNothing(arquivoComparaca) AndAlso Not arquivo.Equals(arquivoComparaca) Then
                AdicionaAlteracaoLista(eventoTransmitido)
            End If
        Next
        ApresentaConfirmaAlteracoes()
    End Sub

    ''' <summary>
    ''' Homologation version of ValidaAlteracaoPublicacao, with the same early Exit Sub on the first
    ''' sub-record not yet transmitted.
    ''' </summary>
    Public Shared Sub ValidaAlteracaoNovaPublicacaoHomologacao(ByVal idPublicacao As Integer, ByVal listaComparacao As List(Of clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib))

        For Each publicacaoOrgao In clsFENRETEC_RegistroEsfingeRepository.RetornaListaIdsPublicacaoOrgao(idPublicacao, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO)
            Dim idSub = publicacaoOrgao.idPublicacaoOrgao
            Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoNovaPublicacaoHomolo(idSub)
            If Not EventoTransmitidoOuProcessando(eventoTransmitido) Then Exit Sub
            Dim arquivo = RetornaArquivo(Of clsFENRETEC_ArquivoNovaPublicacaoHomoloDelib)(eventoTransmitido)
            If Not IsNothing(arquivo) Then
                For Each publicidadeEdital In arquivo.publicidadeHomologacao
                    publicidadeEdital.DadosValidacao.TipoAssuntoPublicacao = clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO
                Next
            End If
            Dim arquivoComparaca = listaComparacao.Find(Function(x) x.IdPublicacaoOrgao = idSub)
            ' Unlike the process-publication version, a Nothing result from Find is not filtered
            ' out and goes straight into Equals.
            If Not arquivo.Equals(arquivoComparaca) Then
                AdicionaAlteracaoLista(eventoTransmitido)
            End If
        Next
        ApresentaConfirmaAlteracoes()
    End Sub

    ''' <summary>
    ''' Contract-publication version: no subject is stamped on the stored file, and the result of
    ''' Find goes to Equals without a Nothing check.
    ''' </summary>
    Public Shared Sub ValidaAlteracaoNovaPublicacaoContrato(ByVal idPublicacao As Integer, ByVal listaComparacao As List(Of clsFENRETEC_ArquivoNovaPublicacaoContrato))

        For Each publicacaoOrgao In clsFENRETEC_RegistroEsfingeRepository.RetornaListaIdsPublicacaoOrgao(idPublicacao, clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO)
            Dim idSub = publicacaoOrgao.idPublicacaoOrgao
            Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoNovaPublicacaoContrato(idSub)
            If Not EventoTransmitidoOuProcessando(eventoTransmitido) Then Exit Sub
            Dim arquivo = RetornaArquivo(Of clsFENRETEC_ArquivoNovaPublicacaoContrato)(eventoTransmitido)
            Dim arquivoComparaca = listaComparacao.Find(Function(x) x.IdPublicacaoOrgao = idSub)
            If Not arquivo.Equals(arquivoComparaca) Then
                AdicionaAlteracaoLista(eventoTransmitido)
            End If
        Next
        ApresentaConfirmaAlteracoes()
    End Sub

    ''' <summary>
    ''' Here the comparison file is built inside the method by clsFENRETEC_ArquivoHomologacaoFactory
    ''' from idProcesso and dataHomologacao, instead of being passed in by the caller.
    ''' </summary>
    Public Shared Sub ValidaAlteracaoHomologacaoDeliberacao(ByVal idProcesso As Integer, Optional ByVal dataHomologacao As Date = Nothing)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoHomologacao(idProcesso)
        If EventoTransmitidoOuProcessando(eventoTransmitido) Then

            Dim arquivoTransmissao = RetornaArquivo(Of clsFENRETEC_ArquivoHomologacao)(eventoTransmitido)
            Dim arquivoComparacao = clsFENRETEC_ArquivoHomologacaoFactory.MontaArquivo(idProcesso, dataHomologacao)

            If Not arquivoTransmissao.Equals(arquivoComparacao) Then
                AdicionaAlteracaoLista(eventoTransmitido)
                ApresentaConfirmaAlteracoes()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The occurrence type is read from the comparison file, so the event looked up is the latest
    ''' one of that same type for the process.
    ''' </summary>
    Public Shared Sub ValidaAlteracaoOcorrencia(ByVal idProcesso As Integer, ByVal arquivoComparacao As clsFENRETEC_ArquivoOcorrenciaLicitacao)
        Dim tipoOcorrencia = CType(arquivoComparacao.tipoOcorrenciaLicitacao, clsESfingeEnumerator.enuTipoOcorrencia)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoOcorrencia(idProcesso, tipoOcorrencia)
        If EventoTransmitidoOuProcessando(eventoTransmitido) Then
            If Not RetornaArquivo(Of clsFENRETEC_ArquivoOcorrenciaLicitacao)(eventoTransmitido).Equals(arquivoComparacao) Then
                AdicionaAlteracaoLista(eventoTransmitido)
                ' Republication and homologation-correction occurrences are left queued here,
                ' because their callers show the dialog only after running the related
                ' ProcessaOcorrencia* step.
                If Not (tipoOcorrencia = clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO Or tipoOcorrencia = clsESfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO) Then
                    ApresentaConfirmaAlteracoes()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the justification only; the caller has to run ApresentaConfirmaAlteracoes for it to be
    ''' shown.
    ''' </summary>
    Public Shared Sub ValidaAlteracaoOcorrenciaSuspensao(ByVal idProcesso As Integer, ByVal idSuspensao As Integer, ByVal tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia, ByVal arquivoComparacao As clsFENRETEC_ArquivoOcorrenciaLicitacao)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoOcorrenciaSuspensao _
                                (idProcesso, idSuspensao, tipoOcorrencia)
        If EventoTransmitidoOuProcessando(eventoTransmitido) Then
            If Not RetornaArquivo(Of clsFENRETEC_ArquivoOcorrenciaLicitacao)(eventoTransmitido).Equals(arquivoComparacao) Then
                AdicionaAlteracaoLista(eventoTransmitido)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Contracts and additive terms are both compared as clsFENRETEC_ArquivoContrato; only the
    ''' event lookup differs between this method and the next.
    ''' </summary>
    Public Shared Sub ValidaAlteracaoContrato(ByVal idContrato As Integer, ByVal arquivoComparacao As clsFENRETEC_ArquivoContrato, Optional ByVal suprimeCancela As Boolean = False)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoContrato(idContrato)
        If EventoTransmitidoOuProcessando(eventoTransmitido) Then
            If Not RetornaArquivo(Of clsFENRETEC_ArquivoContrato)(eventoTransmitido).Equals(arquivoComparacao) Then
                AdicionaAlteracaoLista(eventoTransmitido)
                ApresentaConfirmaAlteracoes(suprimeCancela)
            End If
        End If
    End Sub

    Public Shared Sub ValidaAlteracaoTermoAditivo(ByVal idTermoAditivo As Integer, ByVal arquivoComparacao As clsFENRETEC_ArquivoContrato, Optional ByVal suprimeCancela As Boolean = False)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoTermoAditivo(idTermoAditivo)
        If EventoTransmitidoOuProcessando(eventoTransmitido) Then
            If Not RetornaArquivo(Of clsFENRETEC_ArquivoContrato)(eventoTransmitido).Equals(arquivoComparacao) Then
                AdicionaAlteracaoLista(eventoTransmitido)
                ApresentaConfirmaAlteracoes(suprimeCancela)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the dialog immediately and always allows the user's cancel choice, because no
    ''' suprimeCancela is passed.
    ''' </summary>
    Public Shared Sub ValidaAlteracaoMedicaoContratoTermoAditivo(ByVal idMedicaoContratoAditivo As Integer, ByVal arquivoCOmparacao As clsFENRETEC_ArquivoMedicaoContrato)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoMedicaoContratoTermoAditivo(idMedicaoContratoAditivo)
        If EventoTransmitidoOuProcessando(eventoTransmitido) Then
            If Not RetornaArquivo(Of clsFENRETEC_ArquivoMedicaoContrato)(eventoTransmitido).Equals(arquivoCOmparacao) Then
                AdicionaAlteracaoLista(eventoTransmitido)
                ApresentaConfirmaAlteracoes()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The comparison file is regenerated through GeraArquivo from the temporary table for
    ''' dataReferencia, and no dialog is shown here.
    ''' </summary>
    Public Shared Sub ValidaAlteracaoSituacaoObraServicoEngenharia(ByVal dataReferencia As Date, ByVal nomeTabelaTemporaria As String, ByVal codigoUnidadeGestora As Int32)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoSituacaoObraServicoEngenharia(dataReferencia, codigoUnidadeGestora)
        If EventoTransmitidoOuProcessando(eventoTransmitido) Then
            Dim arquivoTransmissao = RetornaArquivo(Of clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviar)(eventoTransmitido)
            Dim arquivoComparacao = GeraArquivoSituacaoObraServicoEngenharia(dataReferencia, nomeTabelaTemporaria)
            If Not arquivoTransmissao.Equals(arquivoComparacao) Then
                AdicionaAlteracaoLista(eventoTransmitido)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the pending differences are copied into the new justification before
    ''' ListaDiferenca gets a fresh instance, so each justification holds only the differences
    ''' recorded since the previous call.
    ''' </summary>
    Private Shared Sub AdicionaAlteracaoLista(ByVal eventoTransmitido As clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido)
        Dim justificativaAltera As New clsEsfingeJustificativaRepository.clsJustificativaAltera(eventoTransmitido)
        justificativaAltera.AdicionaDiferencas(ListaDiferenca)
        ListaJustificativaAltera.Add(justificativaAltera)
        ListaDiferenca = New clsFENRETEC_ListaDiferencaArquivo
    End Sub

    ''' <summary>
    ''' Fills a clsAssuntoGeracao with the reference date, the temporary table name and the
    ''' situation subject code so the generator rebuilds the same kind of file that was transmitted.
    ''' </summary>
    Private Shared Function GeraArquivoSituacaoObraServicoEngenharia(ByVal dataReferencia As Date, ByVal nomeTabelaTemporaria As String) As clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviar
        Return GeraArquivo(Of clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaEnviar)( _
        New clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao() With {.DataEvento = dataReferencia, _
                                                                       .NomeTabelaTemporariaSituacao = nomeTabelaTemporaria, _
                                                                       .CodigoAssunto = clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG}, dataReferencia)
    End Function

    ''' <summary>
    ''' The edital's latest event is fetched while the arguments are evaluated, before
    ''' ExcluiRegistrosEsfinge runs, so the cancellation is recorded against the event before the
    ''' process's records are removed; limpaJustificativa is not read.
    ''' </summary>
    Friend Shared Sub ValidaCancelamentoEdital(ByVal idProcesso As Integer, ByVal idExcProcesso As Integer, ByVal limpaJustificativa As Boolean)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoEdital(idProcesso), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoEdital(idExcProcesso), _
                                    ListaJustificativaCancela)
        clsFENRETEC_RegistroEsfingeService.ExcluiRegistrosEsfinge(idProcesso)
    End Sub

    ''' <summary>
    ''' Each ValidaCancelamento* below passes the latest event for the record, a DAO built from the
    ''' deletion id, and the shared cancel list that ApresentaMensagem later shows.
    ''' </summary>
    Public Shared Sub ValidaCancelamentoPublicacaoOrgao(ByVal idPublicacaoOrgao As Integer, ByVal idExcPublicacaoOrgao As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoPublicacao(idPublicacaoOrgao), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoPublicacao(idExcPublicacaoOrgao), _
                                    ListaJustificativaCancela)
    End Sub

    Public Shared Sub ValidaCancelamentoNovaPublicacaoHomologacao(ByVal idPublicacaoOrgao As Integer, ByVal idExcPublicacaoOrgao As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoNovaPublicacaoHomolo(idPublicacaoOrgao), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoNovaPublicacaoHomolo(idExcPublicacaoOrgao), _
                                    ListaJustificativaCancela)
    End Sub

    Public Shared Sub ValidaCancelamentoNovaPublicacaoContrato(ByVal idPublicacaoOrgao As Integer, ByVal idExcPublicacaoOrgao As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoNovaPublicacaoContrato(idPublicacaoOrgao), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoNovaPublicacaoContrato(idExcPublicacaoOrgao), _
                                    ListaJustificativaCancela)
    End Sub

    ''' <summary>
    ''' When a resumption exists, it is cancelled before the suspension itself, and both use the
    ''' same deletion id.
    ''' </summary>
    Friend Shared Sub ValidaCancelamentoOcorrenciaSuspensao(ByVal idProcesso As Integer, ByVal idSuspensao As Integer, ByVal idExcSsupensao As Integer, ByVal possuiRetormada As Boolean)
        If possuiRetormada Then
            ValidaCancelamentoOcorrenciaSuspensao(idProcesso, idSuspensao, idExcSsupensao, clsESfingeEnumerator.enuTipoOcorrencia.RETOMADA)
        End If
        ValidaCancelamentoOcorrenciaSuspensao(idProcesso, idSuspensao, idExcSsupensao, clsESfingeEnumerator.enuTipoOcorrencia.SUSPENSAO)
    End Sub

    ''' <summary>
    ''' Private overload that takes the occurrence type; the Friend overload above picks RETOMADA
    ''' and/or SUSPENSAO.
    ''' </summary>
    Private Shared Sub ValidaCancelamentoOcorrenciaSuspensao(ByVal idProcesso As Integer, ByVal idSuspensao As Integer, ByVal idExcSsupensao As Integer, ByVal tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoOcorrenciaSuspensao(idProcesso, idSuspensao, tipoOcorrencia), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoSuspensao(idExcSsupensao), _
                                    ListaJustificativaCancela)
    End Sub

    Public Shared Sub ValidaCancelamentoOcorrenciaAnulacao(ByVal idProcesso As Integer, ByVal idExcAnulacao As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoOcorrencia(idProcesso, clsESfingeEnumerator.enuTipoOcorrencia.ANULACAO), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoOcorrenciaAnulacao(idExcAnulacao), _
                                    ListaJustificativaCancela)
    End Sub

    Public Shared Sub ValidaCancelamentoOcorrenciaDeserta(ByVal idProcesso As Integer, ByVal idExcDeserta As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoOcorrencia(idProcesso, clsESfingeEnumerator.enuTipoOcorrencia.DESERTA), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoOcorrenciaDeserta(idExcDeserta), _
                                    ListaJustificativaCancela)
    End Sub

    Public Shared Sub ValidaCancelamentoOcorrenciaFrustrada(ByVal idProcesso As Integer, ByVal idExcFrustrada As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoOcorrencia(idProcesso, clsESfingeEnumerator.enuTipoOcorrencia.FRUSTRADA), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoOcorrenciaFrustrada(idExcFrustrada), _
                                    ListaJustificativaCancela)
    End Sub

    Public Shared Sub ValidaCancelamentoOcorrenciaRevogacao(ByVal idProcesso As Integer, ByVal idExcRevogacao As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoOcorrencia(idProcesso, clsESfingeEnumerator.enuTipoOcorrencia.REVOGACAO), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoOcorrenciaRevogacao(idExcRevogacao), _
                                    ListaJustificativaCancela)
    End Sub

    ''' <summary>
    ''' The republication occurrence is looked up for this specific publication, passing False as
    ''' the last argument, while the alteration path passes True.
    ''' </summary>
    Public Shared Sub ValidaCancelamentoOcorrenciaRepublicacao(ByVal idProcesso As Integer, ByVal idExcPublicacao As Integer, ByVal idPublicacao As Int32)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoOcorrencia(idProcesso, clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO, idPublicacao, False), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoOcorrenciaRepublicacao(idExcPublicacao), _
                                    ListaJustificativaCancela)
        ' Runs after the cancellation has been recorded, to undo the pending edital occurrence
        ' that the republication had caused.
        ProcessaCancelamentoOcorrencia20RepublicacaoEdital(idProcesso)
    End Sub

    ''' <summary>
    ''' Acts only when the edital's latest event is PENDENTE: it deletes the most recent occurrence
    ''' row of that Esfinge record and leaves sent or processing events alone.
    ''' </summary>
    Private Shared Sub ProcessaCancelamentoOcorrencia20RepublicacaoEdital(ByVal idProcesso As Int32)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoEdital(idProcesso)
        If eventoTransmitido.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.PENDENTE Then
            Dim idUltimaOcorrenciaEventoTransmitido = RetornaIdUltimaOcorrenciaRegistroEsfinge(eventoTransmitido.IdRegistroEsfinge)
            Dim daoEsfinge = New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE(idUltimaOcorrenciaEventoTransmitido)
            daoEsfinge.Exclui(Nothing, "")
        End If
    End Sub

    ''' <summary>
    ''' Same structure as the republication cancellation, with the CORRECAO_HOMOLOGACAO type, and it
    ''' uses the same republication cancellation DAO factory.
    ''' </summary>
    Public Shared Sub ValidaCancelamentoCorrecaoHomologacao(ByVal idProcesso As Integer, ByVal idExcPublicacao As Integer, ByVal idPublicacao As Int32)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoOcorrencia(idProcesso, clsESfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO, idPublicacao, False), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoOcorrenciaRepublicacao(idExcPublicacao), _
                                    ListaJustificativaCancela)
        ProcessaCancelamentoOcorrencia21CorrecaoHomologacao(idProcesso)
    End Sub

    ''' <summary>
    ''' Homologation counterpart of ProcessaCancelamentoOcorrencia20RepublicacaoEdital: it deletes
    ''' the last occurrence of the homologation record only while that record is PENDENTE.
    ''' </summary>
    Private Shared Sub ProcessaCancelamentoOcorrencia21CorrecaoHomologacao(ByVal idProcesso As Int32)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoHomologacao(idProcesso)
        If eventoTransmitido.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.PENDENTE Then
            Dim idUltimaOcorrenciaEventoTransmitido = RetornaIdUltimaOcorrenciaRegistroEsfinge(eventoTransmitido.IdRegistroEsfinge)
            Dim daoEsfinge = New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE(idUltimaOcorrenciaEventoTransmitido)
            daoEsfinge.Exclui(Nothing, "")
        End If
    End Sub

    Public Shared Sub ValidaCancelamentHomologacao(ByVal idProcesso As Integer, ByVal idExcHomologacao As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoHomologacao(idProcesso), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoHomologacao(idExcHomologacao), _
                                    ListaJustificativaCancela)
    End Sub

    Public Shared Sub ValidaCancelamentoContrato(ByVal idContrato As Integer, ByVal idExcContrato As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoContrato(idContrato), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoContrato(idExcContrato), _
                                    ListaJustificativaCancela)
    End Sub

    Public Shared Sub ValidaCancelamentoTermoAditivo(ByVal idTermoAditivo As Integer, ByVal idExcTermoAditivo As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoTermoAditivo(idTermoAditivo), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoTermoAditivo(idExcTermoAditivo), _
                                    ListaJustificativaCancela)
    End Sub

    Public Shared Sub ValidaCancelamentoMedicaoContratoTermoAditivo(ByVal idManutencaoMedicaoContrato As Integer, ByVal idExcManutencaoMedicaoContrato As Integer)
        clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaCancelamento(RetornaUltimoEventoTransmissaoMedicaoContratoTermoAditivo(idManutencaoMedicaoContrato), _
                                    clsFENRETEC_RegistroEsfingeService.CriaDaoOcorrenciaCancelamentoMedicaoContratoTermoAditivo(idExcManutencaoMedicaoContrato), _
                                    ListaJustificativaCancela)
    End Sub

    ''' <summary>
    ''' Reads SituacaoTransmissao directly, so the event must not be Nothing; ProcessaOcorrencia20
    ''' and 21 check for Nothing with OrElse before calling it.
    ''' </summary>
    Private Shared Function EventoTransmitidoOuProcessando(ByVal eventoTransmitido As clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido) As Boolean
        Return eventoTransmitido.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO Or _
               eventoTransmitido.SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.PROCESSANDO
    End Function

    ''' <summary>
    ''' Turns the Json stored with the transmitted event back into the file type T, so it can be
    ''' compared with a file built from the current data.
    ''' </summary>
    Private Shared Function RetornaArquivo(Of T)(ByVal eventoTransmitido As clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido) As T
        Return JsonConvert.DeserializeObject(Of T)(eventoTransmitido.Json)
    End Function


    ''' <summary>
    ''' Runs the generator without validation checks on the evento, then reads the Json the evento
    ''' carries after that call and deserializes it into T.
    ''' </summary>
    Private Shared Function GeraArquivo(Of T)(ByVal evento As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao, ByVal dataReferencia As Date) As T
        Dim controller = New clsFENRETEC_Controller
        controller.GeraSemCriticas(evento, dataReferencia)
        Return JsonConvert.DeserializeObject(Of T)(evento.Json)
    End Function

    ''' <summary>
    ''' If the republication occurrence for this publication has not been sent (it is missing or in
    ''' any status other than SUCESSO or PROCESSANDO) while the edital has been, the edital event is
    ''' queued for justification.
    ''' </summary>
    Private Shared Sub ProcessaOcorrencia20RepublicacaoEdital(ByVal idProcesso As Integer, ByVal idPublicacao As Integer)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoOcorrencia(idProcesso, clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO, idPublicacao, True)
        If IsNothing(eventoTransmitido) OrElse Not EventoTransmitidoOuProcessando(eventoTransmitido) Then
            Dim eventoPublicacao = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoEdital(idProcesso)
            If EventoTransmitidoOuProcessando(eventoPublicacao) Then
                ' This justification is built without AdicionaDiferencas, so on its own it never
                ' makes apresentaMsg return True; it is shown only next to another entry that has
                ' differences.
                ListaJustificativaAltera.Add(New clsEsfingeJustificativaRepository.clsJustificativaAltera(eventoPublicacao))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Homologation counterpart: a correction occurrence that has not been sent queues the
    ''' homologation event, provided the homologation itself was sent or is processing.
    ''' </summary>
    Private Shared Sub ProcessaOcorrencia21CorrecaoHomologacao(ByVal idProcesso As Int32, ByVal idPublicacao As Int32)
        Dim eventoTransmitido = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoOcorrencia(idProcesso, clsESfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO, idPublicacao, True)
        If IsNothing(eventoTransmitido) OrElse Not EventoTransmitidoOuProcessando(eventoTransmitido) Then
            Dim eventoPublicacao = clsFENRETEC_RegistroEsfingeRepository.RetornaUltimoEventoTransmissaoHomologacao(idProcesso)
            If EventoTransmitidoOuProcessando(eventoPublicacao) Then
                ListaJustificativaAltera.Add(New clsEsfingeJustificativaRepository.clsJustificativaAltera(eventoPublicacao))
            End If
        End If
    End Sub

    Public Shared Sub ApresentaConfirmaAlteracoes(Optional ByVal suprimeCancela As Boolean = False)
        ' Returns True as soon as one justification has at least one difference. Example: a list
        ' with a single entry whose ListaDiferencas is empty gives False, so no dialog opens and
        ' that entry stays queued.
        Dim apresentaMsg As Func(Of Boolean) = Function()
                                                   For Each jstAltera In ListaJustificativaAltera
                                                       If Not IsNothing(jstAltera.ListaDiferencas) AndAlso jstAltera.ListaDiferencas.Count > 0 Then Return True
                                                   Next
                                                   Return False
                                               End Function
        ' The dialog opens only if the list exists, is not empty, and at least one entry has
        ' differences.
        If Not IsNothing(ListaJustificativaAltera) AndAlso Not ListaJustificativaAltera.Count = 0 AndAlso apresentaMsg() Then
            Dim frm As New frmEsfingeAlteracao() With {.ListaJustificativa = ListaJustificativaAltera, .SuprimeCancela = suprimeCancela}
            frm.ShowDialog()
            ' Both shared lists are cleared right after the dialog closes and before any abort, so
            ' nothing is carried over to the next validation even when the user cancels.
            ListaJustificativaAltera = Nothing
            ListaDiferenca = Nothing
            ' Uses And rather than AndAlso; with suprimeCancela = True a cancel in the form is
            ' ignored and execution goes on normally.
            If frm.CancelaGravacao And Not suprimeCancela Then
                modTrataErrosCompat.LancaSilentAbort(Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the accumulated cancellation justifications once, then clears the list; when the list
    ''' is empty nothing is shown.
    ''' </summary>
    Public Shared Sub ApresentaMensagem()
        If Not IsNothing(ListaJustificativaCancela) AndAlso Not ListaJustificativaCancela.Count = 0 Then
            Dim frm As New frmEsfingeJustificativa With {.ListaJustificativa = ListaJustificativaCancela}
            frm.ShowDialog()
            ListaJustificativaCancela = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Drops the pending cancellation justifications without showing them; the alteration lists are
    ''' not touched here.
    ''' </summary>
    Public Shared Sub LimpaJustificativas()
        ListaJustificativaCancela = Nothing
    End Sub

End Class
