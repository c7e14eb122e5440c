' Validates payments against empenhos and then writes their effects to the database in two
' separate phases. Validar runs the checks for one payment and, if all pass, stores the payment
' together with any chronological-order break justification in an internal list. Adicionar later
' looks up that stored entry by unit, issue year, empenho number and liquidation sequence, and
' restores it into the shared working fields. It then updates expense and supplier balances, the
' payment order, exigibilidade data and the justification. The caller must set
' NumeroSequenciaLancamento before Adicionar. ParametrosMovimentoDAO rewrites one movement
' parameter only when it changes, then reloads the parameters.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Utils.FuncoesCalendario
Imports GARMETIX.Financeira.Utils.FuncoesGerais
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes
Imports SULibrary
Imports SUControls

Public Class PagamentoEmpenhoServico

    ''' <summary>
    ''' Pairs a validated payment with the justification captured while it was validated, so
    ''' Adicionar can restore both together.
    ''' </summary>
    Private Structure InformacoesPagamento
        Dim PagamentoEmpenho As PagamentoEmpenhoViewModel
        Dim JustificativaQuebra As OrdemCronologicaJustificativaViewModel
    End Structure

    ''' <summary>
    ''' Validar adds one entry for each payment that passes its checks, and the shown code only ever
    ''' adds to this list. Validating the same empenho and liquidation twice yields two entries, and
    ''' the lookup in FunAjustarObjetoPagamentoEmpenho returns the first of them.
    ''' </summary>
    Private glfPagamentoEmpenhoListaOrdem As New List(Of InformacoesPagamento)
    ''' <summary>
    ''' Working field shared by the validation and write steps; it stays Nothing unless the user
    ''' justified a chronological-order break.
    ''' </summary>
    Private glfJustificativaQuebra As OrdemCronologicaJustificativaViewModel
    ''' <summary>
    ''' The payment currently being validated or written; every Gravar method reads from this field.
    ''' </summary>
    Private glfPagamentoEmpenho As PagamentoEmpenhoViewModel

    ''' <summary>
    ''' Supplied by the caller and used as NumeroSequenciaPagamento on the justification and as
    ''' nrSequencia on the exigibilidade record.
    ''' </summary>
    Property NumeroSequenciaLancamento As Integer
    ''' <summary>
    ''' Receives the payment order number read back from DadosOP after GravarOrdemPagamento saves
    ''' it.
    ''' </summary>
    Property NumeroOrdemPagamento As Integer

    ''' <summary>
    ''' Clears the justification first, so a justification from the previously validated payment is
    ''' not stored with this one.
    ''' </summary>
    Private Sub InicializarObjeto(parPagamentoEmpenho As PagamentoEmpenhoViewModel)
        glfJustificativaQuebra = Nothing
        glfPagamentoEmpenho = parPagamentoEmpenho
    End Sub

    Private Sub AdicionarItemLista()
        glfPagamentoEmpenhoListaOrdem.Add(New InformacoesPagamento() With {.PagamentoEmpenho = glfPagamentoEmpenho, .JustificativaQuebra = glfJustificativaQuebra})
    End Sub

    ''' <summary>
    ''' Checks run in order and the first failure stops them. Reversals, full-value retention
    ''' payments and OutrasDespesas documents skip the block, break and advance-recipient checks,
    ''' but still go through ValidacoesIniciais and the OP check. For example, a reversal on an
    ''' empenho whose payment is blocked can still pass.
    ''' </summary>
    Public Function Validar(parPagamentoEmpenho As PagamentoEmpenhoViewModel) As Boolean
        If parPagamentoEmpenho.TipoDocumento = TipoDocumentoEnumerador.Nenhum Then
            supSMsgBox("Não foi informado o tipo do documento.", vbExclamation + vbOKOnly)
            Return False
        End If

        ' This runs after the document-type check, so a payment rejected for having no type leaves
        ' the working fields untouched.
        InicializarObjeto(parPagamentoEmpenho)

        If Not parPagamentoEmpenho.LancamentoEstorno AndAlso Not parPagamentoEmpenho.PagamentoEmpenhoRetencaoValorIntegral _
            AndAlso Not parPagamentoEmpenho.TipoDocumento = TipoDocumentoEnumerador.OutrasDespesas Then

            If Not ValidarBloqueioPagamento() Then Return False
            If Not ValidarQuebraOrdemCronologica() Then Return False
            If Not ValidarCredorRecursosAntecipados() Then Return False
        End If

        If Not ValidacoesIniciais() Then Return False
        ' The balance check applies only when the payment links to an existing payment order,
        ' meaning NumeroOrdemPagamento is greater than zero.
        If parPagamentoEmpenho.NumeroOrdemPagamento > 0 AndAlso Not EhPermitidoVincularOP(parPagamentoEmpenho.Empenho.cdUnidadeGestora, parPagamentoEmpenho.NumeroSequenciaLiquidacao, parPagamentoEmpenho.Valor, parPagamentoEmpenho.LiquidacaoExercicioAnterior) Then Return False

        ' The payment reaches the list only here, after every check has passed, and Adicionar can
        ' find only payments stored this way.
        AdicionarItemLista()

        Return True
    End Function

    ''' <summary>
    ''' Returns True on every path. On a mismatch the caller learns of it only through the message,
    ''' the field reset to the balance and the focus moved back to the field. The check applies only
    ''' when advance funding is in use and the empenho category is 2 or 10. For example, with a
    ''' balance of 1500 and 1000 typed, the field is rewritten as 1500 with digit grouping and two
    ''' decimals.
    ''' </summary>
    Function ValidarValorPagamentoRecursoAntecipado(parCategoriaEmpenho As Integer,
                                              parCampoValor As SUMask,
                                              parValorSaldoLancamento As Decimal) As Boolean

        If glbidAntecipacaoRecurso <> enuidAntecipacaoRecurso.enuNaoUsaAntecipacaoRecurso Then
            If parCategoriaEmpenho = 2 OrElse parCategoriaEmpenho = 10 Then
                ' CDec raises an exception if the field text is not numeric.
                If CDec(parCampoValor.Text) <> parValorSaldoLancamento Then
                    supSMsgBox("Empenho de Recurso Antecipado não permite lançamento com valor parcial.", vbExclamation + vbOKOnly)
                    parCampoValor.Text = Format(parValorSaldoLancamento, "####,###,###,##0.00")
                    supVoltaCampo(parCampoValor)
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' The blocking service decides the result. Any exception is passed to sugTrataMensagensSistema
    ''' and counts as a failed check.
    ''' </summary>
    Private Function ValidarBloqueioPagamento() As Boolean
        Try
            Dim bloqueio As IBloqueioPagamentoEmpenhoServico = New BloqueioPagamentoEmpenhoServico(False)

            If Not bloqueio.VerificarBloqueioPagamento(glfPagamentoEmpenho.Empenho.cdUnidadeGestora, glfPagamentoEmpenho.Empenho.dtAnoEmissao, glfPagamentoEmpenho.Empenho.nrEmpenho, glfPagamentoEmpenho.NumeroSequenciaLiquidacao,
                                        glbDatabaseMvtoODBC) Then

                Return False
            End If

            Return True
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' When the service reports a break in chronological order, the result depends on
    ''' glbidControlaOCP. In automatic mode the service's message is shown and the payment is
    ''' refused. Otherwise the user must confirm and then enter a justification. The justification
    ''' stays in glfJustificativaQuebra until AdicionarItemLista stores it with the payment.
    ''' </summary>
    Private Function ValidarQuebraOrdemCronologica() As Boolean
        Dim parRetornoMensagem As String
        Try
            Dim servico As IOrdemCronologicaServico = New OrdemCronologicaServico(False)

            If Not servico.VerificarQuebraOrdemPagamento(glfPagamentoEmpenho.Empenho.cdUnidadeGestora, glfPagamentoEmpenho.Empenho.dtAnoEmissao, glfPagamentoEmpenho.Empenho.nrEmpenho, glfPagamentoEmpenho.NumeroSequenciaLiquidacao,
                                        glfPagamentoEmpenho.RelacaoLiquidacoesMesmoPagamento, glbDataBaseCPODBC, glbDatabaseMvtoODBC, glbDataBasePAODBC,
                                        parRetornoMensagem) Then

                If glbidControlaOCP = ControleOCP.Automatico Then
                    supSMsgBox(parRetornoMensagem, vbExclamation + vbOKOnly)
                    Return False
                Else
                    If Not fugConfirmaAcaoUsuario(parRetornoMensagem) Then Return False

                    glfJustificativaQuebra = CPGeral.frmJustificativaOCP.MostraTela(
                                                                            glfPagamentoEmpenho.Empenho.cdUnidadeGestora,
                                                                            glfPagamentoEmpenho.Empenho.dtAnoEmissao,
                                                                            glfPagamentoEmpenho.Empenho.nrEmpenho,
                                                                            glfPagamentoEmpenho.NumeroSequenciaLiquidacao)
                    ' A Nothing result from the justification form means the user cancelled, so
                    ' the payment is refused.
                    If glfJustificativaQuebra Is Nothing Then
                        supSMsgBox("Processo cancelado.", vbExclamation + vbOKOnly)
                        Return False
                    End If

                    ' A blank description is replaced with "Não informada", so the stored
                    ' justification always has text.
                    If String.IsNullOrWhiteSpace(glfJustificativaQuebra.DescricaoJustificativa) Then
                        glfJustificativaQuebra.DescricaoJustificativa = "Não informada"
                    End If

                End If
            End If

            Return True
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs the shared initial checks for this unit and movement date in the empenho-payment
    ''' context of the CP system, and shows any returned message as information.
    ''' </summary>
    Private Function ValidacoesIniciais() As Boolean
        Dim parRetornoMensagem As String

        If Not fugExecutaValidacoesIniciais(glfPagamentoEmpenho.Empenho.cdUnidadeGestora,
                                            glfPagamentoEmpenho.DataMovimento,
                                            enumEngrenagem.PagamentoEmpenho,
                                            enumSistemaOrigem.CP,
                                            parRetornoMensagem) Then

            supSMsgBox(parRetornoMensagem, vbOKOnly + vbInformation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Passes the empenho category, supplier and movement date, with zeros and an empty string for
    ''' the remaining arguments. This method shows no message of its own when the check fails.
    ''' </summary>
    Private Function ValidarCredorRecursosAntecipados() As Boolean

        If Not fugCredorAptoReceberRecursosAntecipados(
            glfPagamentoEmpenho.Empenho.cdCatEmpenho,
            glfPagamentoEmpenho.Empenho.cdFornecedor,
            glfPagamentoEmpenho.DataMovimento,
             0,
             0,
             "") Then

            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Public wrapper that delegates to OrdemPagamento and shows a balance message when linking is
    ''' refused. Validar uses it only for payments that already carry an OP number.
    ''' </summary>
    Function EhPermitidoVincularOP(parUnidadeGestora As Integer,
                                          parNumeroLiquidacao As Integer,
                                          parValor As Decimal,
                                          parLiquidacaoExercicioAnterior As Boolean) As Boolean
        Dim lfClasse As New OrdemPagamento

        If Not lfClasse.EhPermitidoVincularOP(parUnidadeGestora, parNumeroLiquidacao, parValor, parLiquidacaoExercicioAnterior) Then
            supSMsgBox("Valor informado maior que saldo a emitir na OP.", vbOKOnly + vbInformation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Matches on all four keys and, on the first match, restores both working fields from the
    ''' stored entry. When nothing matches it returns False and leaves the fields unchanged.
    ''' </summary>
    Private Function FunAjustarObjetoPagamentoEmpenho(
                                   parCodigoUnidadeGestora As Short,
                                   parAnoEmissao As Short,
                                   parNumeroEmpenho As String,
                                   parNumeroSequenciaLiquidacao As Integer) As Boolean

        For Each PagamentoEmpenho In glfPagamentoEmpenhoListaOrdem
            If PagamentoEmpenho.PagamentoEmpenho.Empenho.cdUnidadeGestora = parCodigoUnidadeGestora AndAlso
                    PagamentoEmpenho.PagamentoEmpenho.Empenho.dtAnoEmissao = parAnoEmissao AndAlso
                    PagamentoEmpenho.PagamentoEmpenho.Empenho.nrEmpenho = parNumeroEmpenho AndAlso
                    PagamentoEmpenho.PagamentoEmpenho.NumeroSequenciaLiquidacao = parNumeroSequenciaLiquidacao Then

                glfJustificativaQuebra = PagamentoEmpenho.JustificativaQuebra
                glfPagamentoEmpenho = PagamentoEmpenho.PagamentoEmpenho
                Return True
            End If
        Next PagamentoEmpenho

        Return False

    End Function

    ''' <summary>
    ''' Writes the effects of a payment that Validar stored earlier. Balance, OP and exigibilidade
    ''' writes happen only for a positive value without full-value retention, and the first failing
    ''' write ends the method. The justification is written in every case. For example, a payment
    ''' with a value of 0 writes only its justification, if it has one.
    ''' </summary>
    Function Adicionar(parCodigoUnidadeGestora As Short,
                                 parAnoEmissao As Short,
                                 parNumeroEmpenho As String,
                                 parNumeroSequenciaLiquidacao As Integer) As Boolean
        ' A missing entry is reported through sugRepassaMensagemExcecao with a message about the
        ' document not being found.
        If Not FunAjustarObjetoPagamentoEmpenho(parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSequenciaLiquidacao) Then sugRepassaMensagemExcecao("Não foi possível localizar o documento para geração do lançamento de pagamento.")

        If glfPagamentoEmpenho.Valor > 0 AndAlso Not glfPagamentoEmpenho.PagamentoEmpenhoRetencaoValorIntegral Then
            If Not GravarSaldoDespesa() Then Return False
            If Not GravarSaldoDespesaSecundaria() Then Return False
            If Not GravarSaldoFornecedor() Then Return False
            If Not GravarOrdemPagamento() Then Return False
            If Not GravarExigibilidade() Then Return False
        End If

        If Not GravarJustificativaQuebra() Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Does nothing unless a justification was captured during validation. Otherwise it stamps the
    ''' unit, launch sequence, current date and authenticating user on the justification. When
    ''' chronological order is controlled, it also links the justification to the published
    ''' chronological order that matches the empenho.
    ''' </summary>
    Private Function GravarJustificativaQuebra() As Boolean

        If glfJustificativaQuebra IsNot Nothing Then
            Dim servico As IOrdemCronologicaJustificativaServico = New OrdemCronologicaJustificativaServico(False)

            glfJustificativaQuebra.CodigoUnidadeGestora = glfPagamentoEmpenho.Empenho.cdUnidadeGestora
            glfJustificativaQuebra.NumeroSequenciaPagamento = NumeroSequenciaLancamento
            glfJustificativaQuebra.DataCriacaoJustificativa = fugObterDataCorrente()
            glfJustificativaQuebra.CodigoUsuarioJustificativa = glbcdUsuarioAutentica

            If ParametrosSistema.ControleOCP <> ControleOCP.NaoControla Then
                Dim servicoOCP As IOrdemCronologicaServico = New OrdemCronologicaServico(False)
                Dim ordensCronologicasPublicadas As List(Of OrdemCronologicaViewModel) = servicoOCP.ObterTodasPublicadas(glbDataBasePAODBC).ToList

                ' Through the null-conditional operator, a Nothing list compares as not greater
                ' than zero, so the lookup is skipped.
                If (ordensCronologicasPublicadas?.Count > 0) Then
                    Dim publicacao As IOrdemCronologicaPublicacaoServico = New OrdemCronologicaPublicacaoServico(False)
                    Dim selecaoOC As OrdemCronologicaPublicacaoViewModel

                    selecaoOC = publicacao.ObterPublicacaoEmpenho(ordensCronologicasPublicadas, glfPagamentoEmpenho.Empenho.cdUnidadeGestora, glfPagamentoEmpenho.Empenho.dtAnoEmissao, glfPagamentoEmpenho.Empenho.nrEmpenho, glbDataBaseCPODBC,
                                                               glbDatabaseMvtoODBC, glbDataBasePAODBC)
                    If selecaoOC IsNot Nothing Then
                        ' The Id is taken from the published list entry whose Codigo equals the
                        ' publication returned for this empenho.
                        glfJustificativaQuebra.Id_OrdemCronologicaPagamento = (From ordem In ordensCronologicasPublicadas
                                                                               Where ordem.Codigo = selecaoOC.Codigo).FirstOrDefault.Id
                    End If
                End If
            End If

            If Not servico.Adicionar(glfJustificativaQuebra, glbDatabaseMvtoODBC) Then
                sugRepassaMensagemExcecao("Não foi possível adicionar a justificativa de quebra.")
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Skipped when the empenho has no expense code. The paid value is signed by the reversal flag
    ''' and recorded in the month of DataMovimento. For example, a 250.00 reversal in March posts
    ''' -250.00 to month 3.
    ''' </summary>
    Private Function GravarSaldoDespesa() As Boolean

        If glfPagamentoEmpenho.Empenho.cdDespesa = 0 Then Return True

        Dim SaldoDespesa As New objSaldoDespesa

        SaldoDespesa.cdUnidadeGestora = glfPagamentoEmpenho.Empenho.cdUnidadeGestora
        SaldoDespesa.cdDespesa = glfPagamentoEmpenho.Empenho.cdDespesa
        SaldoDespesa.dtMesMovimento = glfPagamentoEmpenho.DataMovimento.Month
        SaldoDespesa.vlPago = glfPagamentoEmpenho.Valor * If(glfPagamentoEmpenho.LancamentoEstorno, -1, 1)

        If Not SaldoDespesa.funAtualizaRegistro_SaldoDespesa(glfPagamentoEmpenho.NomeFuncionalidade, glfPagamentoEmpenho.DataMovimento) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Same update as GravarSaldoDespesa, applied to the secondary expense code and skipped when
    ''' that code is 0.
    ''' </summary>
    Private Function GravarSaldoDespesaSecundaria() As Boolean

        If glfPagamentoEmpenho.Empenho.cdDespesaSecundaria = 0 Then Return True

        Dim SaldoDespesa As New objSaldoDespesa

        SaldoDespesa.cdUnidadeGestora = glfPagamentoEmpenho.Empenho.cdUnidadeGestora
        SaldoDespesa.cdDespesa = glfPagamentoEmpenho.Empenho.cdDespesaSecundaria
        SaldoDespesa.dtMesMovimento = glfPagamentoEmpenho.DataMovimento.Month
        SaldoDespesa.vlPago = glfPagamentoEmpenho.Valor * If(glfPagamentoEmpenho.LancamentoEstorno, -1, 1)

        If Not SaldoDespesa.funAtualizaRegistro_SaldoDespesa(glfPagamentoEmpenho.NomeFuncionalidade, glfPagamentoEmpenho.DataMovimento) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Unlike the expense balances, there is no zero-code guard here, so the supplier balance is
    ''' updated for every written payment, using the same sign rule.
    ''' </summary>
    Private Function GravarSaldoFornecedor() As Boolean

        Dim SaldoFornecedor As New objSaldoFornecedor

        SaldoFornecedor.cdUnidadeGestora = glfPagamentoEmpenho.Empenho.cdUnidadeGestora
        SaldoFornecedor.cdFornecedor = glfPagamentoEmpenho.Empenho.cdFornecedor
        SaldoFornecedor.dtMesMovimento = glfPagamentoEmpenho.DataMovimento.Month
        SaldoFornecedor.vlPago = glfPagamentoEmpenho.Valor * If(glfPagamentoEmpenho.LancamentoEstorno, -1, 1)

        If Not SaldoFornecedor.funAtualizaRegistro_SaldoFornecedor(glfPagamentoEmpenho.DataMovimento, glfPagamentoEmpenho.NomeFuncionalidade) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Not run for reversals or when the payment does not emit an order. The order's due date is
    ''' set equal to its issue date, both taken from DataMovimento.
    ''' </summary>
    Private Function GravarOrdemPagamento() As Boolean

        If glfPagamentoEmpenho.LancamentoEstorno OrElse Not glfPagamentoEmpenho.EmiteOrdemPagamento Then Return True

        Dim mvarstrMensagem As String

        Dim OrdemPagto As New OrdemPagamento With {
                                                        .NomeTela = glfPagamentoEmpenho.NomeFuncionalidade
                                                    }

        OrdemPagto.DadosOP.FieldByName("cdUnidadeGestora").AsInteger = glfPagamentoEmpenho.Empenho.cdUnidadeGestora
        OrdemPagto.DadosOP.FieldByName("nrOrdemPagto").AsInteger = glfPagamentoEmpenho.NumeroOrdemPagamento
        OrdemPagto.DadosOP.FieldByName("cdContaContabil").AsInteger = glfPagamentoEmpenho.CodigoBanco
        OrdemPagto.DadosOP.FieldByName("CD_FONTE_RECURSO").AsInteger = glfPagamentoEmpenho.CodigoFonteRecurso
        OrdemPagto.DadosOP.FieldByName("dtEmissaoOP").AsDate = glfPagamentoEmpenho.DataMovimento
        OrdemPagto.DadosOP.FieldByName("dtVencimentoOP").AsDate = glfPagamentoEmpenho.DataMovimento
        OrdemPagto.DadosOP.FieldByName("nrCheque").AsInteger = glfPagamentoEmpenho.NumeroCheque

        OrdemPagto.DadosOP.FieldByName("vlDocumento").AsCurrency = glfPagamentoEmpenho.Valor
        OrdemPagto.DadosOP.FieldByName("cdFornecedor").AsInteger = glfPagamentoEmpenho.Empenho.cdFornecedor

        ' In VB True converts to -1, so multiplying by -1 gives 1 for a liquidation from a prior
        ' fiscal year and 0 otherwise. The 1 before the value is passed as is.
        OrdemPagto.InsereDocumentoLista(glfPagamentoEmpenho.Empenho.cdUnidadeGestora, glfPagamentoEmpenho.Empenho.dtAnoEmissao, glfPagamentoEmpenho.Empenho.nrEmpenho, glfPagamentoEmpenho.NumeroSequenciaSubEmpenho, 1, glfPagamentoEmpenho.Valor,
                                        glfPagamentoEmpenho.NumeroSequenciaLiquidacao, CInt(glfPagamentoEmpenho.LiquidacaoExercicioAnterior * -1))

        ' A failed save is reported through sugRepassaMensagemExcecao with the message returned by
        ' GravaOrdemPagamento.
        If Not OrdemPagto.GravaOrdemPagamento(mvarstrMensagem) Then
            sugRepassaMensagemExcecao(mvarstrMensagem)
        End If

        ' Reads the order number back from DadosOP after saving and exposes it through
        ' NumeroOrdemPagamento.
        NumeroOrdemPagamento = OrdemPagto.DadosOP.FieldByName("nrOrdemPagto").AsInteger

        Return True
    End Function

    ''' <summary>
    ''' Writes only for invoices (NotaFiscal) in municipalities whose state is SC or RJ. The state
    ''' selects the target table, and the record is an insert keyed by unit and
    ''' NumeroSequenciaLancamento.
    ''' </summary>
    Function GravarExigibilidade() As Boolean

        If glfPagamentoEmpenho.TipoDocumento <> TipoDocumentoEnumerador.NotaFiscal OrElse
            (glbUFPrefeitura <> "SC" AndAlso glbUFPrefeitura <> "RJ") Then Return True

        Dim objExigibilidade As New clsContainerDB With {.Servico = enumContainerDBServico.enuInsert}

        If glbUFPrefeitura = "SC" Then
            objExigibilidade.Inicializar("SC_Movimento", enuBancoFinanceira.Movimento, TipoParametro.Retorno)
        Else
            objExigibilidade.Inicializar("RJ_Movimento", enuBancoFinanceira.Movimento, TipoParametro.Retorno)
        End If

        objExigibilidade.Data.FieldByName("cdUnidadeGestora").AsInteger = glfPagamentoEmpenho.Empenho.cdUnidadeGestora
        objExigibilidade.Data.FieldByName("nrSequencia").AsInteger = NumeroSequenciaLancamento
        objExigibilidade.Data.FieldByName("dtExigibilidade").AsDate = glfPagamentoEmpenho.DataExigibilidade

        ' The optional deadline and justification dates are set only when they are later than
        ' nulDataEspecial; otherwise the fields are left unset.
        If glfPagamentoEmpenho.DataPrazoPrestacaoContas > nulDataEspecial Then
            objExigibilidade.Data.FieldByName("dtPrazoPrestacaoContas").AsDate = glfPagamentoEmpenho.DataPrazoPrestacaoContas
        End If

        If glfPagamentoEmpenho.DataJustificativa > nulDataEspecial Then
            objExigibilidade.Data.FieldByName("dtJustificativa").AsDate = glfPagamentoEmpenho.DataJustificativa
        End If

        If Not objExigibilidade.Executar() Then Return False

        Return True
    End Function

End Class

''' <summary>
''' Reads and writes the duplicate fine-and-interest revenue blocking flag in ParametrosMovimento.
''' </summary>
Public Class ParametrosMovimentoDAO

    ''' <summary>
    ''' Maps the option to "S" or "N" and updates the table only when the stored value differs, then
    ''' reloads the system parameters so in-memory values match. For example, passing True while "S"
    ''' is already stored performs no write and returns True. False is returned only when the UPDATE
    ''' fails.
    ''' </summary>
    Function AtualizaParametrosBloqueiaReceitaMultaJurosDuplicados(parMarcaOpcaoBloqueia As Boolean) As Boolean

        Dim lfstrValorSelecionado As String = If(parMarcaOpcaoBloqueia, "S", "N")

        If supValorSQL("SELECT BLOQUEIA_RECEITA_MULTA_JUROS_DUPLICADOS FROM ParametrosMovimento",
                   512,
                   glbDatabaseMvtoODBC,
                   "BLOQUEIA_RECEITA_MULTA_JUROS_DUPLICADOS",
                   "").ToString <> lfstrValorSelecionado Then

            ' The UPDATE has no WHERE clause, so it sets the flag on every row of
            ' ParametrosMovimento.
            If Not supExecutaSQL(String.Format("UPDATE ParametrosMovimento SET BLOQUEIA_RECEITA_MULTA_JUROS_DUPLICADOS = {0}",
                                             lfstrValorSelecionado.ToSqlComString),
                        512,
                        glbDatabaseMvtoODBC) Then

                Return False
            End If

            sugCarregaParametros()

        End If

        Return True

    End Function

End Class
