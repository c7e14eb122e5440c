' Holds the view-model types behind a grid of subjects sent through the ESfinge service classes.
' Each clsAssunto row carries its process, modality, contract, amendment, status and the sent and
' returned JSON holders, and clsListaAssuntosConsultados selects, filters and orders those rows
' before generation or transmission. Setting a row's Status or return code recomputes derived
' display state (description, file icon, return icon) through clsEnumValueUtils and
' clsESfingeService, so both JSON holders must exist before those setters run.
' clsAssuntoTransmissaoComparer fixes the sending order. History rows, error rows and the payload
' classes at the end hold past sends and the success, error and validation answers.
Imports Torravo.AS
Imports [AS].Comum

''' <summary>
''' Serves only as a container; all behaviour lives in the nested classes.
''' </summary>
Public Class clsEsfingeViewModel

    ''' <summary>
    ''' One grid row per subject. Several property setters keep derived display values in step, so
    ''' the order in which values are assigned matters.
    ''' </summary>
    Public Class clsAssunto
        ''' <summary>
        ''' Adjusted deadline, set only by the full constructor through CalculaDataLimite. It stays
        ''' Nothing otherwise, and DataLimite then returns an empty string.
        ''' </summary>
        Private _dataLimite As Date?
        Private _status As clsESfingeEnumerator.enuStatusAssunto
        Private _codigoStatusRetorno, _CodigoControleRetorno, _CodigoRegistroInformacao As String
        Private _jsonRetorno As clsJson

        Sub New(selecionado As Boolean, codigoUnidadeGestora As Integer, status As clsESfingeEnumerator.enuStatusAssunto, operacao As clsOperacao, assunto As ot, processo As clsProcesso, modalidade As clsModalidade, contrato As clsContrato, termoAditivo As clsTermoAditivo, dataEvento As Date, dataLimite As Date?, codigoStatusRetorno As String, codigoControleRetorno As String, codigoRegistroInformacao As String, justificativa As String, complementos As clsComplementos, dataHoraTransmissao As Date?, listaHistorico As clsListaHistoricoAssunto)
            ' Must run first. The Status setter calls AtualizaImagemStatus, which writes
            ' JsonEnvio.Imagem, and the CodigoStatusRetorno setter hands JsonRetorno to
            ' AtualizaImagemRetorno. Without these holders both would get Nothing.
            InicializaValoresPadroes()
            Me.Selecionado = selecionado
            Me.CodigoUnidadeGestora = codigoUnidadeGestora
            ' Assigning Status also fills Situacao and may raise the file icon, so it has to
            ' follow InicializaValoresPadroes.
            Me.Status = status
            Me.Operacao = operacao
            Me.Assunto = assunto
            Me.Processo = processo
            Me.Modalidade = modalidade
            Me.Contrato = contrato
            Me.TermoAditivo = termoAditivo
            Me.DataEvento = dataEvento
            Me.CodigoStatusRetorno = codigoStatusRetorno
            Me.CodigoControleRetorno = codigoControleRetorno
            Me.CodigoRegistroInformacao = codigoRegistroInformacao
            Me.Justificativa = justificativa
            Me.Complementos = complementos
            Me.ListaHistorico = listaHistorico
            Me.DataHoraTransmissao = dataHoraTransmissao

            ' Each row gets its own empty criticism list, not shared with other rows.
            Me.ListaCriticas = New clsPC_ListaCriticasBase

            ' The raw deadline is first adjusted by CalculaDataLimite. The delay shown in the
            ' Atraso column is then computed from the adjusted date, not the raw one, and stored
            ' as text. With no deadline, both stay empty.
            If (Not IsNothing(dataLimite)) Then
                Me._dataLimite = clsESfingeService.CalculaDataLimite(dataLimite.Value)
                Me.Prazo = clsESfingeService.CalculaPrazoEnvio(_dataLimite.Value).ToString
            Else
                Me.Prazo = String.Empty
            End If
        End Sub

        ''' <summary>
        ''' Leaves every property at its default apart from the two empty JSON holders. Status keeps
        ''' the enum's default without passing through its setter, so Situacao is Nothing until
        ''' Status is assigned.
        ''' </summary>
        Public Sub New()
            InicializaValoresPadroes()
        End Sub

        ''' <summary>
        ''' Both holders start with empty text, so clsJson gives each an Imagem of 0 (no icon).
        ''' </summary>
        Private Sub InicializaValoresPadroes()
            Me.JsonEnvio = New clsJson(String.Empty)
            Me.JsonRetorno = New clsJson(String.Empty)
        End Sub

        ''' <summary>
        ''' Only ever sets the send icon to 1, when PossuiJsonEnvio is true. It does not lower it
        ''' back to 0 when a later status no longer qualifies.
        ''' </summary>
        Private Sub AtualizaImagemStatus()
            If (PossuiJsonEnvio) Then
                Me.JsonEnvio.Imagem = 1
            End If
        End Sub

#Region "Propriedades GRID"
        ''' <summary>
        ''' Selection flag read and written by the selection helpers of clsListaAssuntosConsultados.
        ''' </summary>
        <clsASColuna("X", Imagem:=True, Tamanho:=3)>
        Public Property Selecionado As Boolean

        Public Property CodigoUnidadeGestora As Integer

        ''' <summary>
        ''' The setter fills Situacao with the enum's description from BuscaDescricao and then
        ''' refreshes the send icon. Writing _status directly would skip both.
        ''' </summary>
        <clsASColuna("Status", Imagem:=True, Tamanho:=7)>
        Public Property Status As clsESfingeEnumerator.enuStatusAssunto
            Get
                Return Me._status
            End Get
            Set(value As clsESfingeEnumerator.enuStatusAssunto)
                Me._status = value
                Situacao = clsEnumValueUtils.BuscaDescricao(Status)
                Me.AtualizaImagemStatus()
            End Set
        End Property

        ''' <summary>
        ''' Filled by the Status setter. Assigning it directly lets it drift from Status.
        ''' </summary>
        <clsASColuna("Descrição do Status", Tamanho:=21, AutoCompletarFiltro:=True)>
        Public Property Situacao As String
        <clsASColuna("Operação", Tamanho:=17, AutoCompletarFiltro:=True)>
        Public Property Operacao As clsOperacao
        <clsASColuna("Assunto", Tamanho:=20, AutoCompletarFiltro:=True)>
        Public Property Assunto As ot
        <clsASColuna("Processo", Tamanho:=12, Alinhamento:=enuAlinhamentoGridPaginada.Centro)>
        Public Property Processo As clsProcesso
        <clsASColuna("Modalidade", Tamanho:=21, AutoCompletarFiltro:=True)>
        Public Property Modalidade As clsModalidade
        <clsASColuna("Contrato - Aditivo", Tamanho:=15, Alinhamento:=enuAlinhamentoGridPaginada.Centro)>
        Public Property Contrato As clsContrato
        ''' <summary>
        ''' May be Nothing. Under the same contract, the transmission comparer places rows without
        ''' an amendment before rows with one.
        ''' </summary>
        Public Property TermoAditivo As clsTermoAditivo
        <clsASColuna("Data do Evento", Tamanho:=13, Mascara:="dd/MM/yyyy")>
        Public Property DataEvento As Date

        ''' <summary>
        ''' Formats the adjusted deadline through clsString.FmtData, or returns an empty string when
        ''' the row has no deadline.
        ''' </summary>
        <clsASColuna("Data Limite", Tamanho:=11)>
        Public ReadOnly Property DataLimite As String
            Get
                If IsNothing(_dataLimite) Then
                    Return String.Empty
                Else
                    Return clsString.FmtData(_dataLimite)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Textual result of CalculaPrazoEnvio for the adjusted deadline, or empty when there is
        ''' none. Only the full constructor sets it.
        ''' </summary>
        <clsASColuna("Atraso", Tamanho:=6)>
        Public Property Prazo As String

        ''' <summary>
        ''' Its Imagem drives the file icon. It is 0 from the empty initial holder and becomes 1
        ''' once AtualizaImagemStatus sees a status for which PossuiJsonEnvio holds.
        ''' </summary>
        <clsASColuna("Arquivo", Imagem:=True, Tamanho:=7)>
        Public Property JsonEnvio As clsJson

        ''' <summary>
        ''' CodigoStatusRetorno and JsonRetorno each call AtualizaImagemRetorno with the other's
        ''' current value, so the return icon is recalculated whichever of the two changes last.
        ''' </summary>
        Public Property CodigoStatusRetorno As String
            Get
                Return Me._codigoStatusRetorno
            End Get
            Set(value As String)
                Me._codigoStatusRetorno = value
                clsESfingeService.AtualizaImagemRetorno(value, JsonRetorno)
            End Set
        End Property

        <clsASColuna("Retorno", Imagem:=True, Tamanho:=7)>
        Public Property JsonRetorno As clsJson
            Get
                Return Me._jsonRetorno
            End Get
            Set(value As clsJson)
                Me._jsonRetorno = value
                clsESfingeService.AtualizaImagemRetorno(CodigoStatusRetorno, value)
            End Set
        End Property

        Public Property CodigoControleRetorno As String
            Get
                Return Me._CodigoControleRetorno
            End Get
            Set(value As String)
                Me._CodigoControleRetorno = value
            End Set
        End Property

        Public Property CodigoRegistroInformacao As String
            Get
                Return Me._CodigoRegistroInformacao
            End Get
            Set(value As String)
                Me._CodigoRegistroInformacao = value
            End Set
        End Property

        Public Property DataHoraGeracao As Date
        Public Property DataHoraTransmissao As Date?
        Public Property Complementos As clsComplementos
        Public Property ListaHistorico As clsListaHistoricoAssunto

        Public Property ListaCriticas As clsPC_ListaCriticasBase
        Public Property Justificativa As String

        Public Property NomeTabelaTemporariaSituacao As String
#End Region

        ''' <summary>
        ''' True for rows ready to send, already transmitted (success or error) or still processing.
        ''' AtualizaImagemStatus uses this to decide the file icon.
        ''' </summary>
        Public ReadOnly Property PossuiJsonEnvio As Boolean
            Get
                Return AptoParaTransmissao() OrElse Transmitido OrElse Status = clsESfingeEnumerator.enuStatusAssunto.TRANSMISSAO_PROCESSANDO
            End Get
        End Property

        ''' <summary>
        ''' Generation is allowed in every status except a successful transmission or one still
        ''' processing. AptosParaGeracao in the list class applies the same test to selected rows.
        ''' </summary>
        Public ReadOnly Property AptoParaGeracao As Boolean
            Get
                Return Status <> clsESfingeEnumerator.enuStatusAssunto.TRANSMISSAO_OK _
                   AndAlso Status <> clsESfingeEnumerator.enuStatusAssunto.TRANSMISSAO_PROCESSANDO
            End Get
        End Property

        ''' <summary>
        ''' Only rows whose generation ended OK or with a warning can be transmitted.
        ''' </summary>
        Public ReadOnly Property AptoParaTransmissao As Boolean
            Get
                Return Status = clsESfingeEnumerator.enuStatusAssunto.GERACAO_OK _
                    OrElse Status = clsESfingeEnumerator.enuStatusAssunto.GERACAO_AVISO
            End Get
        End Property

        ''' <summary>
        ''' A transmission that ended in error counts as transmitted too. A row still processing
        ''' does not.
        ''' </summary>
        Public ReadOnly Property Transmitido As Boolean
            Get
                Return Status = clsESfingeEnumerator.enuStatusAssunto.TRANSMISSAO_OK _
                    OrElse Status = clsESfingeEnumerator.enuStatusAssunto.TRANSMISSAO_ERRO
            End Get
        End Property

        ''' <summary>
        ''' Pairs the operation enum with its display text, which ToString supplies.
        ''' </summary>
        Public Class clsOperacao
            Public Property Codigo As clsESfingeEnumerator.enuTipoOperacao
            Public Property Descricao As String

            Sub New(codigo As clsESfingeEnumerator.enuTipoOperacao, descricao As String)
                Me.Codigo = codigo
                Me.Descricao = descricao
            End Sub

            ''' <summary>
            ''' Resets this instance in place to NENHUMA with empty text, so every row holding this
            ''' same reference sees the change.
            ''' </summary>
            Sub SemOperacao()
                Me.Codigo = clsESfingeEnumerator.enuTipoOperacao.NENHUMA
                Me.Descricao = String.Empty
            End Sub

            ''' <summary>
            ''' ALTERAR always displays as "Cancelar/Enviar" whatever Descricao holds. Every other
            ''' code shows Descricao.
            ''' </summary>
            Public Overrides Function ToString() As String
                If (Me.Codigo = clsESfingeEnumerator.enuTipoOperacao.ALTERAR) Then
                    Return "Cancelar/Enviar"
                Else
                    Return Me.Descricao
                End If
            End Function
        End Class

        ''' <summary>
        ''' Identifies a row's subject by record id, subject code and description. It also carries
        ''' the occurrence details that the transmission comparer reads.
        ''' </summary>
        Public Class ot
            Public Property IdRegistroESfinge As Integer
            Public Property Codigo As clsESfingeEnumerator.enuAssuntoTCE
            Public Property Descricao As String
            ''' <summary>
            ''' Created with the instance, so Ocorrencia is set unless replaced. RetornaValorAssunto
            ''' reads TipoOcorrencia through it without a check.
            ''' </summary>
            Public Property Ocorrencia As New clsOcorrencia

            Sub New()
            End Sub

            Sub New(idRegistroESfinge As Integer, codigo As clsESfingeEnumerator.enuAssuntoTCE, descricao As String)
                Me.IdRegistroESfinge = idRegistroESfinge
                Me.Codigo = codigo
                Me.Descricao = descricao
            End Sub

            Public Overrides Function ToString() As String
                Return Me.Descricao
            End Function

            Public Class clsOcorrencia
                Public Property TipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia
                ''' <summary>
                ''' Assigning Nothing to a value type gives its default, so SequenciaPublicacao and
                ''' CodigoSuspensao start at 0.
                ''' </summary>
                Public Property SequenciaPublicacao As Int16 = Nothing
                Public Property CodigoSuspensao As Integer = Nothing

                Public Sub New()
                End Sub

                Public Sub New(tipoOcorrencia As clsESfingeEnumerator.enuTipoOcorrencia, sequenciaPublicacao As Int16, codigoSuspenaso As Integer)
                    Me.TipoOcorrencia = tipoOcorrencia
                    Me.SequenciaPublicacao = sequenciaPublicacao
                    Me.CodigoSuspensao = codigoSuspenaso
                End Sub
            End Class
        End Class

        ''' <summary>
        ''' Process reference. The transmission comparer orders by its number first and then its
        ''' year.
        ''' </summary>
        Public Class clsProcesso
            Public Property ID As Integer
            Public Property Numero As Integer
            Public Property Ano As Int16
            Public Property UG As Int16

            Public Sub New()
            End Sub

            Public Sub New(iD As Integer, numero As Integer, ano As Int16, uG As Int16)
                Me.ID = iD
                Me.Numero = numero
                Me.Ano = ano
                Me.UG = uG
            End Sub

            ''' <summary>
            ''' Shows number and year, e.g. Numero 15 and Ano 2023 give "15/2023".
            ''' </summary>
            Public Overrides Function ToString() As String
                Return String.Format("{0}/{1}", Me.Numero, Me.Ano)
            End Function
        End Class

        Public Class clsModalidade
            Public Property CodigoTipoProcesso As Integer
            Public Property CodigoTipoModalidade As Integer
            Public Property Descricao As String

            Sub New(codigoTipoProcesso As Integer, codigoTipoModalidade As Integer, descricao As String)
                Me.CodigoTipoProcesso = codigoTipoProcesso
                Me.CodigoTipoModalidade = codigoTipoModalidade
                Me.Descricao = descricao
            End Sub

            Sub New()
            End Sub

            Public Overrides Function ToString() As String
                Return Me.Descricao
            End Function
        End Class

        Public Class clsContrato
            Public Property ID As Integer
            Public Property Descricao As String
            ''' <summary>
            ''' UG is nullable here, unlike the Int16 UG of clsProcesso.
            ''' </summary>
            Public Property UG As Int16?

            Public Sub New()
            End Sub

            Public Sub New(iD As Integer, descricao As String, uG As Int16?)
                Me.ID = iD
                Me.Descricao = descricao
                Me.UG = uG
            End Sub

            Public Overrides Function ToString() As String
                Return Me.Descricao
            End Function
        End Class

        Public Class clsTermoAditivo
            Public Property ID As Integer
            Public Property Numero As String

            ''' <summary>
            ''' Number 0 is stored as an empty string, so a missing amendment number shows blank.
            ''' Any other value keeps its decimal text, e.g. 3 becomes "3".
            ''' </summary>
            Public Sub New(iD As Integer, Numero As Integer)
                Me.ID = iD
                If (Numero = 0) Then
                    Me.Numero = String.Empty
                Else
                    Me.Numero = Numero.ToString
                End If
            End Sub

            Public Sub New()

            End Sub

            Public Overrides Function ToString() As String
                Return Me.Numero.ToString
            End Function
        End Class

        ''' <summary>
        ''' Optional links from the row to related records. Every field is nullable, so an unused
        ''' link stays Nothing rather than 0.
        ''' </summary>
        Public Class clsComplementos
            Public Property IdPublicacao As Integer?
            Public Property IdPublicacaoOrgao As Integer?
            Public Property IdSuspensaoProcesso As Integer?
            Public Property IdMedicaoContratoAditivo As Integer?
            Public Property DataSituacaoObra As Date?
            Public Property idRegistroExc As Integer?

            Public Sub New()
            End Sub

            Public Sub New(idPublicacao As Integer?, idPublicacaoOrgao As Integer?, idSuspensaoProcesso As Integer?, idMedicaoContratoAditivo As Integer?, dataSituacaoObra As Date?, idRegistroExc As Integer?)
                Me.IdPublicacao = idPublicacao
                Me.IdPublicacaoOrgao = idPublicacaoOrgao
                Me.IdSuspensaoProcesso = idSuspensaoProcesso
                Me.IdMedicaoContratoAditivo = idMedicaoContratoAditivo
                Me.DataSituacaoObra = dataSituacaoObra
                Me.idRegistroExc = idRegistroExc
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' The consulted rows as a mutable list, with selection, filtering and in-place ordering
    ''' helpers.
    ''' </summary>
    Public Class clsListaAssuntosConsultados
        Inherits List(Of clsAssunto)

        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Sets the same selection on every row, acting as select-all or clear-all.
        ''' </summary>
        Sub AlterarSelecaoAssuntos(selecionado As Boolean)
            For Each assunto In Me
                assunto.Selecionado = selecionado
            Next
        End Sub

        ''' <summary>
        ''' Only adds to the selection. Rows matching the predicate become selected, and rows
        ''' already selected stay selected.
        ''' </summary>
        Friend Sub SelecionaPorPredicate(predicate As Predicate(Of clsAssunto))
            For Each assunto In Me.FindAll(predicate)
                assunto.Selecionado = True
            Next
        End Sub

        ''' <summary>
        ''' Returns a new list, but the rows are the same objects, so changing a returned row
        ''' changes it here too.
        ''' </summary>
        Friend Function Selecionados() As List(Of clsAssunto)
            Return Me.FindAll(Function(x) x.Selecionado)
        End Function

        ''' <summary>
        ''' Selected rows whose status is neither processing nor transmitted OK. This is the rule of
        ''' clsAssunto.AptoParaGeracao combined with Selecionado.
        ''' </summary>
        Friend Function AptosParaGeracao() As List(Of clsAssunto)
            Return Me.FindAll(Function(x) x.Selecionado _
                                    AndAlso x.Status <> clsESfingeEnumerator.enuStatusAssunto.TRANSMISSAO_PROCESSANDO _
                                    And x.Status <> clsESfingeEnumerator.enuStatusAssunto.TRANSMISSAO_OK)
        End Function

        ''' <summary>
        ''' LINQ OrderBy is stable and each call becomes the new primary key, so the final order is
        ''' year, then number, then event date, then operation code descending. E.g. process 5/2023
        ''' precedes 1/2024, and two rows of 5/2023 fall back to their event dates.
        ''' </summary>
        Friend Sub AplicaOrdenacaoConsulta()
            Dim lista = Me.OrderByDescending(Function(x) x.Operacao.Codigo).ToList
            lista = lista.OrderBy(Function(x) x.DataEvento).ToList
            lista = lista.OrderBy(Function(x) x.Processo.Numero).OrderBy(Function(x) x.Processo.Ano).ToList
            ' Clear and AddRange reorder in place, so code holding this list sees the new order.
            Me.Clear()
            Me.AddRange(lista)
        End Sub

        ''' <summary>
        ''' List.Sort is not stable, so rows the comparer reports as equal may end in any relative
        ''' order.
        ''' </summary>
        Friend Sub AplicaOrdenacaoTransmissao()
            Me.Sort(New clsAssuntoTransmissaoComparer)
        End Sub
    End Class

    ''' <summary>
    ''' Orders rows for transmission by operation code, subject rank, process number, process year,
    ''' contract id and amendment number. For cancellation operations, the subject and amendment
    ''' steps run in descending order.
    ''' </summary>
    Public Class clsAssuntoTransmissaoComparer
        Implements IComparer(Of clsAssunto)

        Function Compare(x As clsAssunto, y As clsAssunto) As Integer Implements IComparer(Of clsAssunto).Compare
            ' The direction comes from x only. It is applied only after the operation codes
            ' compared equal, so both rows share that operation.
            Dim decrescente As Boolean = (x.Operacao.Codigo = clsESfingeEnumerator.enuTipoOperacao.CANCELAR _
                                         OrElse x.Operacao.Codigo = clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO)

            ' Operation code is the primary key, ascending by enum value.
            Dim resultado As Integer = x.Operacao.Codigo.CompareTo(y.Operacao.Codigo)
            If (resultado = 0) Then
                ' Subject rank breaks ties within an operation. For CANCELAR and CANCELARALTERACAO
                ' the sign flips, so higher ranks come first.
                resultado = RetornaValorAssunto(x).CompareTo(RetornaValorAssunto(y))
                If (decrescente) Then
                    resultado = resultado * -1
                End If
            End If
            ' Number is compared before year here, the reverse of AplicaOrdenacaoConsulta.
            If (resultado = 0) Then
                resultado = x.Processo.Numero.CompareTo(y.Processo.Numero)
            End If
            If (resultado = 0) Then
                resultado = x.Processo.Ano.CompareTo(y.Processo.Ano)
            End If
            ' Contracts are compared only when both rows have one. If either lacks one, rows equal
            ' so far stay equal.
            If (resultado = 0 AndAlso Not x.Contrato Is Nothing AndAlso Not y.Contrato Is Nothing) Then
                resultado = x.Contrato.ID.CompareTo(y.Contrato.ID)
                If (resultado = 0) Then
                    ' Under the same contract, a row without an amendment precedes one with an
                    ' amendment in either direction, because these returns bypass the sign flip.
                    If (x.TermoAditivo Is Nothing AndAlso Not y.TermoAditivo Is Nothing) Then
                        Return -1
                    ElseIf (Not x.TermoAditivo Is Nothing AndAlso y.TermoAditivo Is Nothing) Then
                        Return 1
                    ElseIf (Not x.TermoAditivo Is Nothing) Then
                        ' Amendment numbers are stored as text, so they are converted before
                        ' comparing. This puts "10" after "9" rather than before it as strings
                        ' would sort, and the order is reversed for cancellations.
                        resultado = clsConversaoService.ParaInteger(x.TermoAditivo.Numero, 0).CompareTo(clsConversaoService.ParaInteger(y.TermoAditivo.Numero, 0))
                        If (decrescente) Then
                            resultado = resultado * -1
                        End If
                    End If
                End If
            End If
            Return resultado
        End Function

        ''' <summary>
        ''' Ranks a subject for ordering. Republication occurrences of a bidding get 100 and
        ''' homologation corrections get 102. Every other subject gets its code's underlying value
        ''' plus 100, so a code with value n ranks n + 100.
        ''' </summary>
        Private Function RetornaValorAssunto(assunto As clsAssunto) As Byte
            If (assunto.Assunto.Codigo = clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO AndAlso (assunto.Assunto.Ocorrencia.TipoOcorrencia = clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO OrElse assunto.Assunto.Ocorrencia.TipoOcorrencia = clsESfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO)) Then
                If (assunto.Assunto.Ocorrencia.TipoOcorrencia = clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO) Then
                    Return 100
                Else
                    Return 102
                End If
            Else
                Return assunto.Assunto.Codigo + 100
            End If
        End Function
    End Class

    ''' <summary>
    ''' One past generation or transmission of a subject, shown in the history grid.
    ''' </summary>
    Public Class clsAssuntoHistorico
        Private _codigoStatusRetorno As String
        Private _jsonRetorno As clsJson

        Sub New()
            Me.InicializaValoresPadroes()
        End Sub

        ''' <summary>
        ''' CodigoStatusRetorno is assigned while JsonRetorno is still Nothing. The call to
        ''' InicializaValoresPadroes at the end supplies the holder.
        ''' </summary>
        Sub New(idRegistroEsfingeOcorre As Integer, operacao As String, codigoRegistroInfo As String, dataHoraGeracao As Date, _
                dataHoraTransmissao As Date, usuario As String, justificativa As String, situacaoTransmissao As clsESfingeEnumerator.enuSituacaoTransmissao, _
                codigoStatusRetorno As String, codigoControleRetorno As String)
            Me.IdRegistroEsfingeOcorre = idRegistroEsfingeOcorre
            Me.Operacao = operacao
            Me.CodigoRegistroInfo = codigoRegistroInfo
            Me.DataHoraTransmissao = dataHoraTransmissao
            Me.DataHoraGeracao = dataHoraGeracao
            Me.Usuario = usuario
            Me.Justificativa = justificativa
            Me.SituacaoTransmissao = situacaoTransmissao
            Me.CodigoStatusRetorno = codigoStatusRetorno
            Me.CodigoControleRetorno = codigoControleRetorno
            ' Runs last. Replacing JsonRetorno re-runs AtualizaImagemRetorno with the code
            ' assigned above, so the return icon matches the stored code.
            Me.InicializaValoresPadroes()
        End Sub

        Private Sub InicializaValoresPadroes()
            Me.JsonEnvio = New clsJson(String.Empty)
            ' Every history entry shows the file icon, unlike clsAssunto, where it depends on
            ' status.
            Me.JsonEnvio.Imagem = 1
            Me.JsonRetorno = New clsJson(String.Empty)
        End Sub

        Public Property IdRegistroEsfingeOcorre As Integer

        <clsASColuna("Operação", Tamanho:=17, Ordem:=1)>
        Public Property Operacao As String

        <clsASColuna("Código de Registro da Informação", Tamanho:=45, Ordem:=2)>
        Public Property CodigoRegistroInfo As String

        <clsASColuna("Data/Hora da Geração", Tamanho:=25, Ordem:=3)>
        Public Property DataHoraGeracao As Date

        <clsASColuna("Data/Hora da Transmissão", Tamanho:=25, Ordem:=4)>
        Public Property DataHoraTransmissao As Date

        <clsASColuna("Nome do Usuário", Tamanho:=20, Ordem:=5)>
        Public Property Usuario As String
        Public Property Justificativa As String
        <clsASColuna("Justificativa", Imagem:=True, Tamanho:=10, Ordem:=6)>
        Public ReadOnly Property PossuiJustificativa As Int16
            Get
                ' CShort turns True into -1 and False into 0, so an entry with a justification
                ' yields -1 and one without yields 0.
                Return CShort(Not String.IsNullOrEmpty(Justificativa))
            End Get
        End Property

        <clsASColuna("Arquivo", Imagem:=True, Tamanho:=7, Ordem:=7)>
        Public Property JsonEnvio As clsJson

        <clsASColuna("Transmissão", Tamanho:=10, Imagem:=True, Ordem:=8)>
        Public Property SituacaoTransmissao As clsESfingeEnumerator.enuSituacaoTransmissao

        Public Property CodigoControleRetorno As String

        ''' <summary>
        ''' Paired with the JsonRetorno setter below in the same way as in clsAssunto, so the return
        ''' icon follows whichever is set last.
        ''' </summary>
        Public Property CodigoStatusRetorno As String
            Get
                Return Me._codigoStatusRetorno
            End Get
            Set(value As String)
                Me._codigoStatusRetorno = value
                clsESfingeService.AtualizaImagemRetorno(value, JsonRetorno)
            End Set
        End Property

        <clsASColuna("Retorno", Imagem:=True, Tamanho:=7, Ordem:=9)>
        Public Property JsonRetorno As clsJson
            Get
                Return Me._jsonRetorno
            End Get
            Set(value As clsJson)
                Me._jsonRetorno = value
                clsESfingeService.AtualizaImagemRetorno(CodigoStatusRetorno, value)
            End Set
        End Property

        ''' <summary>
        ''' Success and error both count as transmitted, matching clsAssunto.Transmitido.
        ''' </summary>
        Public ReadOnly Property Transmitido As Boolean
            Get
                Return SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.SUCESSO _
                    OrElse SituacaoTransmissao = clsESfingeEnumerator.enuSituacaoTransmissao.ERRO
            End Get
        End Property
    End Class

    Public Class clsListaHistoricoAssunto
        Inherits List(Of clsAssuntoHistorico)

        Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Holds JSON text together with an icon flag that grid image columns read.
    ''' </summary>
    Public Class clsJson
        Private Const IMAGEM_JSON As Integer = 1
        Private Const SEM_IMAGEM As Integer = 0

        Private _Imagem As Int16
        Private _Texto As String

        ''' <summary>
        ''' The icon flag follows the text only at construction: Nothing or empty gives SEM_IMAGEM
        ''' (0), anything else IMAGEM_JSON (1). Later changes to Texto leave Imagem unchanged.
        ''' </summary>
        Sub New(texto As String)
            If (String.IsNullOrEmpty(texto)) Then
                Me._Imagem = SEM_IMAGEM
            Else
                Me._Imagem = IMAGEM_JSON
            End If
            Me.Texto = texto
        End Sub

        ''' <summary>
        ''' Leaves Imagem at 0 and Texto at Nothing.
        ''' </summary>
        Sub New()

        End Sub

        Public Property Imagem As Int16
            Get
                Return Me._Imagem
            End Get
            Set(value As Int16)
                Me._Imagem = value
            End Set
        End Property

        Public Property Texto As String
            Get
                Return Me._Texto
            End Get
            Set(value As String)
                Me._Texto = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the icon flag as text through implicit conversion, e.g. "1" when Imagem is 1.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return CInt(Me.Imagem)
        End Function
    End Class

    ''' <summary>
    ''' Read-only error row whose values are preformatted strings fixed at construction.
    ''' </summary>
    Public Class clsErroAssunto
        Private _Assunto, _Processo, _Modalidade, _Contrato, _MensagemErro, _DetalhesErro As String

        Sub New(assunto As String, processo As String, modalidade As String, contrato As String, mensagemErro As String, detalhesErro As String)
            Me._Assunto = assunto
            Me._Processo = processo
            Me._Modalidade = modalidade
            Me._Contrato = contrato
            Me._MensagemErro = mensagemErro
            Me._DetalhesErro = detalhesErro
        End Sub

        <clsASColuna("Assunto", Tamanho:=29)>
        Public ReadOnly Property Assunto As String
            Get
                Return _Assunto
            End Get
        End Property

        <clsASColuna("Processo", Tamanho:=12, Alinhamento:=enuAlinhamentoGridPaginada.Centro)>
        Public ReadOnly Property Processo As String
            Get
                Return _Processo
            End Get
        End Property

        <clsASColuna("Modalidade", Tamanho:=21)>
        Public ReadOnly Property Modalidade As String
            Get
                Return _Modalidade
            End Get
        End Property

        <clsASColuna("Contrato - Aditivo", Tamanho:=15, Alinhamento:=enuAlinhamentoGridPaginada.Centro)>
        Public ReadOnly Property Contrato As String
            Get
                Return _Contrato
            End Get
        End Property

        <clsASColuna("Erro")>
        Public ReadOnly Property MensagemErro As String
            Get
                Return _MensagemErro
            End Get
        End Property

        ''' <summary>
        ''' DetalhesErro has no column attribute, unlike the other fields here.
        ''' </summary>
        Public ReadOnly Property DetalhesErro As String
            Get
                Return _DetalhesErro
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Lowercase property names match the JSON field names they bind to when the answer is
    ''' deserialized by name.
    ''' </summary>
    Public Class clsRetornoTransmissaoSucesso
        Public Property codigoRegistroInformacao As String
        Public Property restricoesCONs As List(Of clsRestricoesCONs)
    End Class

    ''' <summary>
    ''' One restriction from a successful answer. Only code, description and the impeditive flag
    ''' carry column attributes.
    ''' </summary>
    Public Class clsRestricoesCONs
        <clsASColuna("Código", Tamanho:=8)>
        Public Property codigoRestricao As String
        Public Property descricaoAssunto As String
        <clsASColuna("Descrição")>
        Public Property descricaoRestricao As String
        Public Property complementoMensagem As String
        <clsASColuna("Impeditiva")>
        Public Property indicativoRestricaoImpeditivo As String
    End Class

    ''' <summary>
    ''' Error answer. The erros list holds the individual failures, and objetoErro is left untyped.
    ''' </summary>
    Public Class clsRetornoTransmissaoErro
        Public Property status As String
        <clsASColuna("Mensagem")>
        Public Property mensagem As String

        Public Property erros As List(Of clsErroTransmissao)
        Public Property objetoErro As Object

    End Class

    Public Class clsErroTransmissao
        Public Property etapaErro As String
        Public Property identificador As Integer
        <clsASColuna("Mensagem")>
        Public Property mensagem As String
        Public Property acao As String
        Public Property categoria As Integer
        Public Property severidade As Integer
    End Class

    ''' <summary>
    ''' Both erro and error_ exist. The JsonProperty attribute binds the JSON field error to error_,
    ''' while erro binds to its own field.
    ''' </summary>
    Public Class clsRetornoTransmissaoValidacoesCampos
        Public Property timestamp As Int64
        Public Property status As Integer
        Public Property statusCode As Integer
        Public Property erro As String
        <Newtonsoft.Json.JsonProperty("error")>
        <clsASColuna("Mensagem")>
        Public Property error_ As String
        Public Property caminho As String
        Public Property mensagem As String
        Public Property mensagenValidacaoCampos As List(Of clsMensagenValidacaoCamposTransmissao)
    End Class

    ''' <summary>
    ''' One field-level validation message, keyed by the field name.
    ''' </summary>
    Public Class clsMensagenValidacaoCamposTransmissao
        <clsASColuna("Nome do Campo", Tamanho:=50)>
        Public Property nomeCampo As String
        Public Property mensagem As String
    End Class


    ''' <summary>
    ''' Server error answer, whose error field is bound to error_ through JsonProperty.
    ''' </summary>
    Public Class clsRetornoTransmissaoErroServidor
        Public Property statusCode As Integer
        <Newtonsoft.Json.JsonProperty("error")>
        <clsASColuna("Mensagem")>
        Public Property error_ As String
    End Class

    ''' <summary>
    ''' Minimal error answer carrying only the error field, bound to error_.
    ''' </summary>
    Public Class clsRetornoTransmissaoErroGenerico
        <Newtonsoft.Json.JsonProperty("error")>
        <clsASColuna("Mensagem")>
        Public Property error_ As String
    End Class
End Class
