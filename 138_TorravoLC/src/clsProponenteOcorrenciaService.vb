' Records and removes supplier credentialing occurrences (CREDENCIAMENTO / DESCREDENCIAMENTO) for
' a proponente of a licitação process, and answers status questions about them. GravarOcorrencia
' and ExcluirOcorrencia follow the same order: checks, then the DAO write, then a log entry, then
' a recalculation of the proponente's habilitação, then a change notice for the Licitacon remessa.
' Both read the proponente's last occurrence from clsProponenteOcorrenciaRepository, so each
' proponente's history is kept as a strictly alternating sequence. The private validators compare
' item occurrence dates and contractual instrument dates against the occurrence date.
Imports System.Text

Public Class clsProponenteOcorrenciaService
    ''' <summary>
    ''' Builds the log label from TipoOcorrenciaToString followed by " de Fornecedor"; the callers
    ''' prefix it with "INC " or "EXC ".
    ''' </summary>
    Private Shared Function TipoOcorrenciaToLog(tipo As enuTipoOcorrenciaCredenciamento) As String
        Return clsCredenciamentoUtils.TipoOcorrenciaToString(tipo) + " de Fornecedor"
    End Function

    ''' <summary>
    ''' Every check runs before dao.Grava, so no record is written until all the validations have
    ''' been passed.
    ''' </summary>
    Public Shared Sub GravarOcorrencia(menu As Object,
                                       processo As clsProcessoLicitatorio,
                                       idProponente As Integer,
                                       tipo As enuTipoOcorrenciaCredenciamento,
                                       data As Date,
                                       motivo As String)

        'Validações
        If processo.ProcessoRevogado Then
            modTrataErrosCompat.LancaMsgInterrupcao("Não é possível gravar a ocorrência pois o processo foi revogado.")
        End If

        Dim ocorrenciaAnterior = clsProponenteOcorrenciaRepository.GetLastOcorrencia(idProponente)
        ' A missing previous occurrence counts as DESCREDENCIAMENTO, so the new type must differ
        ' from the last one. A first occurrence of DESCREDENCIAMENTO is rejected and a first
        ' CREDENCIAMENTO passes. After a CREDENCIAMENTO, a second CREDENCIAMENTO is rejected.
        If tipo = If(ocorrenciaAnterior?.Tipo, enuTipoOcorrenciaCredenciamento.DESCREDENCIAMENTO) Then
            modTrataErrosCompat.LancaMsgInterrupcao("Não é possível gravar a ocorrência pois o último registro não condiz com o esperado.")
        End If

        Dim codFornecedor = clsCredenciamentoFornecedorRepository.GetCodFornecedorByProponente(idProponente)

        ' Withdrawing credentials requires two things: no item of the proponente still in
        ' CREDENCIAMENTO, and no pedido de empenho, contrato or termo aditivo dated on or after
        ' the occurrence date.
        If tipo = enuTipoOcorrenciaCredenciamento.DESCREDENCIAMENTO Then
            ValidarItensAoDescredenciarFornecedor(idProponente)
            ValidarDatasInstrumentoContratual(processo.PKID, codFornecedor, data)
        End If

        ' The enum value is translated to the occurrence type's table ID before the DAO stores it;
        ' glbCdUsuario is recorded with the row.
        Dim tipoOcorrencia = clsTipoOcorrenciaCredenciamentoService.GetIDbyCodigo(tipo)
        Dim dao As New clsDAO_Proponente_Ocorrencia(idProponente, tipoOcorrencia, data, motivo, glbCdUsuario)
        dao.Grava()

        clsCredenciamentoComumService.GravarLog(menu, processo, "INC " & TipoOcorrenciaToLog(tipo),
                                                $"cdFornecedor = {codFornecedor}",
                                                $"Data = {data.FmtData()}")
        ' Runs after the write, so the habilitação is recalculated from the history that now
        ' includes the new occurrence.
        clsCredenciamentoFornecedorService.AtualizarHabilitacaoProponenteByCredenciamento(idProponente)
        clsCredenciamentoComumService.RegistrarAlteracaoRemessaLicitacon(menu, processo,
                                                               enuEventoFuncionalidade.Inclusao,
                                                               enuFuncionalidade.CredenciamentoFornecedor)
    End Sub

    Public Shared Sub ExcluirOcorrencia(menu As Object,
                                        processo As clsProcessoLicitatorio,
                                        idProponente As Integer,
                                        idOcorrencia As Integer)

        'Validações
        If processo.ProcessoRevogado Then
            modTrataErrosCompat.LancaMsgInterrupcao("Não é possível excluir a ocorrência pois o processo foi revogado.")
        End If

        Dim ocorrenciaAnterior = clsProponenteOcorrenciaRepository.GetLastOcorrencia(idProponente)
        ' Only the most recent occurrence can be removed, which keeps the alternating sequence
        ' intact after deletion.
        If ocorrenciaAnterior Is Nothing OrElse ocorrenciaAnterior.ID <> idOcorrencia Then
            modTrataErrosCompat.LancaMsgInterrupcao("Não é possível remover o registro pois não é a última ocorrência do fornecedor.")
        End If
        Dim codFornecedor = clsCredenciamentoFornecedorRepository.GetCodFornecedorByProponente(idProponente)

        ' Undoing a CREDENCIAMENTO is checked against that occurrence's own date. It is blocked if
        ' any item occurrence or instrument is dated on or after it. Removing a DESCREDENCIAMENTO
        ' needs no date check.
        If ocorrenciaAnterior.Tipo = enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO Then
            ValidarItensAoExcluirCredenciamentoFornecedor(idProponente, ocorrenciaAnterior.Data)
            ValidarDatasInstrumentoContratual(processo.PKID, codFornecedor, ocorrenciaAnterior.Data)
        End If

        ' Deletion needs only the ID; the other DAO fields are left unset.
        Dim dao As New clsDAO_Proponente_Ocorrencia With {
            .ID = idOcorrencia
        }

        dao.Exclui()

        ' The log uses the type and date of the removed occurrence, read before the deletion.
        clsCredenciamentoComumService.GravarLog(menu, processo, "EXC " & TipoOcorrenciaToLog(ocorrenciaAnterior.Tipo),
                                                 $"cdFornecedor = {codFornecedor}",
                                                 $"Data = {ocorrenciaAnterior.Data.FmtData()}")
        clsCredenciamentoFornecedorService.AtualizarHabilitacaoProponenteByCredenciamento(idProponente)
        clsCredenciamentoComumService.RegistrarAlteracaoRemessaLicitacon(menu, processo,
                                                               enuEventoFuncionalidade.Exclusao,
                                                               enuFuncionalidade.CredenciamentoFornecedor)

    End Sub

    Private Shared Sub ValidarDatasInstrumentoContratual(idProcesso As Integer,
                                                  cdFornecedor As Integer,
                                                  dataOcorrencia As Date)

        ' Each repository call returns the instrument with the latest date, or Nothing, which is
        ' skipped. The comparison is >=, so a same-day instrument also blocks: with an occurrence
        ' on 10/05 and a contrato on 10/05, the message is raised.
        Dim ValidarInstrumento = Sub(objInstrumento As clsCredenciamentoInstrumentoContratualRepository.clsDocInstrumentoContratual)
                                     If objInstrumento IsNot Nothing Then
                                         If objInstrumento.Data >= dataOcorrencia Then
                                             modTrataErrosCompat.LancaMsgInterrupcao($"Existe {objInstrumento.Titulo} para este fornecedor com data superior ou igual a data da ocorrência" +
                                                                                     $" ({objInstrumento.Titulo}: {objInstrumento.AsDisplay} - Data: {objInstrumento.Data.FmtData()})")
                                         End If
                                     End If
                                 End Sub

        ValidarInstrumento(clsCredenciamentoInstrumentoContratualRepository.GetPedidoEmpenhoMaiorData(idProcesso, cdFornecedor))
        ' Nothing is passed as the third argument for both contrato and termo aditivo lookups.
        ValidarInstrumento(clsCredenciamentoInstrumentoContratualRepository.GetContratoMaiorData(idProcesso, cdFornecedor, Nothing))
        ValidarInstrumento(clsCredenciamentoInstrumentoContratualRepository.GetTermoAditivoMaiorData(idProcesso, cdFornecedor, Nothing))
    End Sub

    Public Shared Sub AlertarDatasInstrumentoContratualExpiracao(idProcesso As Integer,
                                                  cdFornecedor As Integer,
                                                  dataOcorrencia As Date)

        Dim sbMsgDataExpiracaoMaior As New StringBuilder
        ' Unlike ValidarDatasInstrumentoContratual, this collects messages instead of blocking. It
        ' compares expiration dates (expiracao:=True) with a strict >, so a contrato expiring on
        ' the occurrence date itself is not reported. Pedidos de empenho are not examined.
        Dim AvaliarInstrumento = Sub(objInstrumento As clsCredenciamentoInstrumentoContratualRepository.clsDocInstrumentoContratual)
                                     If objInstrumento IsNot Nothing Then
                                         If objInstrumento.Data > dataOcorrencia Then
                                             sbMsgDataExpiracaoMaior.AppendLine($"Existe {objInstrumento.Titulo} para este fornecedor com expiração superior a data da ocorrência" +
                                                                      $" ({objInstrumento.Titulo}: {objInstrumento.AsDisplay} - Expiração: {objInstrumento.Data.FmtData()}).")
                                         End If
                                     End If
                                 End Sub

        AvaliarInstrumento(clsCredenciamentoInstrumentoContratualRepository.GetContratoMaiorData(idProcesso, cdFornecedor, Nothing, expiracao:=True))
        AvaliarInstrumento(clsCredenciamentoInstrumentoContratualRepository.GetTermoAditivoMaiorData(idProcesso, cdFornecedor, Nothing, expiracao:=True))

        ' The user is asked once for all the collected lines. Declining calls LancaSilentAbort;
        ' accepting, or having nothing to report, returns normally.
        If sbMsgDataExpiracaoMaior.Length > 0 Then
            If Not clsMsg.Pergunta(sbMsgDataExpiracaoMaior.ToString() + Environment.NewLine + "Deseja prosseguir?", True) Then
                modTrataErrosCompat.LancaSilentAbort()
            End If
        End If
    End Sub

    Public Shared Sub ValidarDocumentacaoObrigatoriaNoCredenciameto(processo As clsProcessoLicitatorio,
                                                               cdFornecedor As Integer)
        Dim qtdDocExigidos = clsDocumentosExigidosRepository.GetQtdDocumentosExigidosProcesso(processo)
        Dim qtdDocFornecidos = clsDocumentosFornecidosRepository.GetQtdDocumentosFornecidos(processo, cdFornecedor)

        ' Only the counts are compared, not which documents are present. With 5 required, 4
        ' provided raises the message, while 5 or more passes.
        If qtdDocFornecidos < qtdDocExigidos Then
            modTrataErrosCompat.LancaMsgInterrupcao("Não é possível credenciar o fornecedor pois existem documentações obrigatórias a serem preenchidas.")
        End If
    End Sub

    Public Shared Sub DataDescredenciamentoEhValido(idProponente As Integer, dataOcorrencia As Date)

        Dim situacaoItens = clsCredenciamentoItemOcorrenciaRepository.GetSituacaoItensByProponente(idProponente)

        ' With no item occurrences there is nothing to compare, and any date is accepted.
        If situacaoItens.Any Then
            Dim dataMaiorCredenciamento = situacaoItens.Max(Function(x) x.DataOcorrencia)

            ' The descredenciamento date must be strictly later than the latest item occurrence
            ' date. If that latest date is 01/03, then 01/03 is rejected and 02/03 passes.
            If dataOcorrencia <= dataMaiorCredenciamento Then
                modTrataErrosCompat.LancaMsgInterrupcao($"A data do descredenciamento deve ser maior que a data do credenciamento do item ({dataMaiorCredenciamento.FmtData()}).")
            End If
        End If
    End Sub

    Private Shared Sub ValidarItensAoDescredenciarFornecedor(idProponente As Integer)

        Dim situacaoItens = clsCredenciamentoItemOcorrenciaRepository.GetSituacaoItensByProponente(idProponente)

        ' The message is raised if any item's current situação is CREDENCIAMENTO.
        If situacaoItens.Any AndAlso situacaoItens.Any(Function(x) x.TipoOcorrencia = enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO) Then
            modTrataErrosCompat.LancaMsgInterrupcao("Não é possível descredenciar o fornecedor pois existem itens dele que estão credenciados.")
        End If

    End Sub

    Private Shared Sub ValidarItensAoExcluirCredenciamentoFornecedor(idProponente As Integer, dataOcorrencia As Date)
        Dim situacaoItens = clsCredenciamentoItemOcorrenciaRepository.GetSituacaoItensByProponente(idProponente)

        If situacaoItens.Any Then
            Dim dataMaiorOcorrencia = situacaoItens.Max(Function(x) x.DataOcorrencia)

            ' With a credenciamento dated 15/04, an item occurrence on 15/04 or later blocks its
            ' removal.
            If dataMaiorOcorrencia >= dataOcorrencia Then
                modTrataErrosCompat.LancaMsgInterrupcao("Não é possível proceder com a operação pois existe ocorrência de item com data igual ou posterior" +
                                                        $" (Maior data de ocorrência de item: {dataMaiorOcorrencia.FmtData()}).")
            End If
        End If
    End Sub

    Public Shared Function todosProponentesForamDescredenciados(idProcesso As Integer) As Boolean
        ' Processes without the supplier credentialing phase always answer False.
        If clsCredenciamentoUtils.ProcessoTemFaseCredenciamentoFornecedor(idProcesso) Then
            ' Starts as True, so a process with no proponentes answers True.
            Dim retorno As Boolean = True
            Using sql = clsQuery.NewRaw("")
                sql.Append(" SELECT ID ")
                sql.Append(" FROM PROPONENTE ")
                sql.Append($" WHERE FK_PROCESSO_LICITATORIO = {idProcesso} ")
                sql.Append(" ORDER BY ID ")

                sql.Open()
                ' Makes one repository query per proponente, in ID order. It stops at the first
                ' proponente that has no occurrence or whose last occurrence is CREDENCIAMENTO,
                ' and reports False for that case.
                sql.Iterate(Sub()
                                Dim lastOcorrencia = clsProponenteOcorrenciaRepository.GetLastOcorrencia(sql.Field("ID").AsInteger)
                                If lastOcorrencia Is Nothing Then
                                    retorno = False
                                    sql.CancelIterate = True
                                Else
                                    If lastOcorrencia.Tipo = enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO Then
                                        retorno = False
                                        sql.CancelIterate = True
                                    End If
                                End If
                            End Sub)
            End Using
            Return retorno
        Else
            Return False
        End If
    End Function

    Public Shared Function ProponenteCredenciadoPorData(codigoFornecedor As Integer,
                                                        idProcesso As Integer, dataReferencia As Date) As Boolean

        ' True only when the type the repository returns for this supplier, process and reference
        ' date equals CREDENCIAMENTO; any other returned value gives False.
        Return clsProponenteOcorrenciaRepository.RetornaTipoUltimaOcorrenciaPorData(codigoFornecedor, idProcesso, dataReferencia) = enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO
    End Function

    Public Shared Function ProponentePossuiItemCredenciado(codigoFornecedor As Integer,
                                                           idProcesso As Integer) As Boolean
        Return clsProponenteOcorrenciaRepository.ProponentePossuiItemCredenciado(codigoFornecedor, idProcesso)
    End Function

End Class
