' Records budget alterations (credits, reductions and revenue re-estimates) and checks them
' against a legal-basis limit. AdicionaCreditoReducao and AdicionaReestimativa run the same chain
' in a fixed order: update the movement date, save the history complement, call funGravaMovimento,
' write the system log, then adjust an expense or revenue balance. The complement step writes its
' generated number back into the view model passed by reference, so the later steps receive it.
' Any exception inside the chain is handed to TratamentoExcecoes and makes the public method
' return False. ValidaValorporEmentaFundamento is independent of that chain and compares a typed
' value with the legal limit.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary


Partial Public Class AlteracaoOrcamentariaServico
    Implements IAlteracaoOrcamentariaServico

    ''' <summary>
    ''' Returns True without any lookup when the block flag is off. Otherwise it loads the legal
    ''' basis from the PPA database and returns False, with an empty message, if that record is not
    ''' found. It then adds the credits already linked to the basis in the movement database (zero
    ''' when none come back) to the typed value, and fails only when that sum is strictly above
    ''' VlPorEmenta. Example: limit 1,000.00, existing credits 800.00 and typed 300.00 give
    ''' 1,100.00, so it returns False and the message reports an excess of 100.00. A sum of exactly
    ''' 1,000.00 passes.
    ''' </summary>
    Public Function ValidaValorporEmentaFundamento(parBloqueiaCreditosAdicionaisAcimaValorFundamentoLegal As Boolean, parIDFundamentoLegal As Integer, parValorCreditosDigitados As Decimal, DataBasePPA As DAODatabase, DataBaseMovto As DAODatabase, ByRef parMensagem As String) As Boolean Implements IAlteracaoOrcamentariaServico.ValidaValorporEmentaFundamento
        Dim FundamentoLegalSer As FundamentoLegalServico
        Dim FundamentoLegalSaldo As FundamentoLegalViewModel
        Dim ValoresMovimentoSer As ValoresMovimentoServico
        Dim ValoresMovimento As ValoresMovimentoViewModel
        Dim vlCreditosFundamento As Decimal

        ' Cleared first, so the early True path and the not-found path both leave an empty message
        ' rather than text from an earlier call.
        parMensagem = ""

        If parBloqueiaCreditosAdicionaisAcimaValorFundamentoLegal = False Then
            ValidaValorporEmentaFundamento = True
            Exit Function
        End If

        vlCreditosFundamento = 0
        FundamentoLegalSer = New FundamentoLegalServico(False)
        FundamentoLegalSaldo = FundamentoLegalSer.Obter(parIDFundamentoLegal, DataBasePPA)
        If FundamentoLegalSaldo Is Nothing Then
            ValidaValorporEmentaFundamento = False
            Exit Function
        End If

        ValoresMovimentoSer = New ValoresMovimentoServico(False)
        ' The lookup uses the Id of the loaded record, so it runs only for a legal basis that was
        ' found.
        ValoresMovimento = ValoresMovimentoSer.ObterValoresFundamento(FundamentoLegalSaldo.Id, DataBaseMovto)
        If ValoresMovimento IsNot Nothing Then vlCreditosFundamento = ValoresMovimento.ValorCredito

        If FundamentoLegalSaldo.VlPorEmenta < vlCreditosFundamento + parValorCreditosDigitados Then

            parMensagem = "O valor do movimento somado ao total de créditos adicionais vinculados a este fundamento legal excede o limite legal." & vbCrLf & vbCrLf
            parMensagem = parMensagem & "Valor do Movimento: " & VB6Methods.Format6(parValorCreditosDigitados, "####,###,###,##0.00", 0, 0) & vbCrLf
            parMensagem = parMensagem & "Total de Créditos adicionais do Fundamento: " & VB6Methods.Format6(vlCreditosFundamento, "####,###,###,##0.00", 0, 0) & vbCrLf
            parMensagem = parMensagem & "Limite do Fundamento: " & VB6Methods.Format6(FundamentoLegalSaldo.VlPorEmenta, "####,###,###,##0.00", 0, 0) & vbCrLf
            ' The excess uses the same two terms as the test above, so in this branch it is always
            ' greater than zero.
            parMensagem = parMensagem & "Valor excedente: " & VB6Methods.Format6((vlCreditosFundamento + parValorCreditosDigitados) - FundamentoLegalSaldo.VlPorEmenta, "####,###,###,##0.00", 0, 0)

            ValidaValorporEmentaFundamento = False
            Exit Function
        End If

        ValidaValorporEmentaFundamento = True

    End Function

    ''' <summary>
    ''' Turns one alteration into a delta on the expense balance for the movement month. The
    ''' screen's event pair decides which single amount column receives vlMovimento, and a reversal
    ''' flips its sign. Every other amount is zero, and an event outside the five listed pairs sends
    ''' an all-zero delta. Example: vlMovimento 500.00 with event 501/502 and EhEstorno True puts
    ''' -500.00 in the reduction amount only.
    ''' </summary>
    Private Function funGravaSaldoDespesa(parAlteracaoOrcamentaria As AlteracaoOrcamentariaViewModel, parDataBaseMovto As DAODatabase) As Boolean

        Dim SaldoDespesaSer As New GARMETIX.Financeira.Aplicacao.SaldoDespesaServico(False)
        Dim SaldoDespesaMov As GARMETIX.Financeira.Aplicacao.SaldoDespesaViewModel
        Dim vlEstorno As Decimal
        Dim vlOutrCreditos As Decimal
        Dim vlReducao As Decimal
        Dim vlSCOrcMovimCred As Decimal
        Dim vlSCOrcMovimDeb As Decimal

        vlEstorno = 0
        vlOutrCreditos = 0
        vlReducao = 0
        vlSCOrcMovimCred = 0
        vlSCOrcMovimDeb = 0

        If parAlteracaoOrcamentaria.EventoEngrenagemTelaAlteracao = enumEngrenagem.Evento_597_598 OrElse parAlteracaoOrcamentaria.EventoEngrenagemTelaAlteracao = enumEngrenagem.Evento_599_600 Then
            vlEstorno = parAlteracaoOrcamentaria.vlMovimento * If(parAlteracaoOrcamentaria.EhEstorno, -1, 1)
        ElseIf parAlteracaoOrcamentaria.EventoEngrenagemTelaAlteracao = enumEngrenagem.Evento_2055_2056 OrElse parAlteracaoOrcamentaria.EventoEngrenagemTelaAlteracao = enumEngrenagem.Evento_2057_2058 Then
            vlSCOrcMovimCred = parAlteracaoOrcamentaria.vlMovimento * If(parAlteracaoOrcamentaria.EhEstorno, -1, 1)
        ElseIf parAlteracaoOrcamentaria.EventoEngrenagemTelaAlteracao = enumEngrenagem.Evento_405_406 OrElse parAlteracaoOrcamentaria.EventoEngrenagemTelaAlteracao = enumEngrenagem.Evento_407_408 Then
            vlOutrCreditos = parAlteracaoOrcamentaria.vlMovimento * If(parAlteracaoOrcamentaria.EhEstorno, -1, 1)
        ElseIf parAlteracaoOrcamentaria.EventoEngrenagemTelaAlteracao = enumEngrenagem.Evento_501_502 OrElse parAlteracaoOrcamentaria.EventoEngrenagemTelaAlteracao = enumEngrenagem.Evento_503_504 Then
            vlReducao = parAlteracaoOrcamentaria.vlMovimento * If(parAlteracaoOrcamentaria.EhEstorno, -1, 1)
        ElseIf parAlteracaoOrcamentaria.EventoEngrenagemTelaAlteracao = enumEngrenagem.Evento_2014_2015 OrElse parAlteracaoOrcamentaria.EventoEngrenagemTelaAlteracao = enumEngrenagem.Evento_2016_2017 Then
            vlSCOrcMovimDeb = parAlteracaoOrcamentaria.vlMovimento * If(parAlteracaoOrcamentaria.EhEstorno, -1, 1)
        End If

        ' The month comes from dtMovimento and selects the balance period. The literal zeros are
        ' amount arguments this method never fills.
        SaldoDespesaMov = New GARMETIX.Financeira.Aplicacao.SaldoDespesaViewModel(parAlteracaoOrcamentaria.cdUnidadeGestora, parAlteracaoOrcamentaria.cdDespesa, Month(parAlteracaoOrcamentaria.dtMovimento), 0, vlEstorno, vlSCOrcMovimCred, 0, 0, 0, 0, 0, vlOutrCreditos, vlReducao, vlSCOrcMovimDeb, parAlteracaoOrcamentaria.cdUsuario, parAlteracaoOrcamentaria.dtMovimento, parAlteracaoOrcamentaria.DescricaoLog)
        funGravaSaldoDespesa = SaldoDespesaSer.Atualiza(SaldoDespesaMov, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Saves the free-text complement with number 0. On success it reads the number back from the
    ''' same view-model object given to AdicionarAtualizar and returns it through
    ''' parnrComplHistorico. On failure the ByRef value is left untouched.
    ''' </summary>
    Private Function funGravaComplementoHistorico(parAlteracaoOrcamentaria As AlteracaoOrcamentariaViewModel, ByRef parnrComplHistorico As Integer, parDataBaseMovto As DAODatabase, parDatabasePPA As DAODatabase) As Boolean

        Dim ComplHistoricoCtrl As New GARMETIX.Financeira.Aplicacao.ComplementoHistoricoServico(False)
        Dim ComplHistorico As GARMETIX.Financeira.Aplicacao.ComplementoHistoricoViewModel

        ComplHistorico = New GARMETIX.Financeira.Aplicacao.ComplementoHistoricoViewModel(parAlteracaoOrcamentaria.cdUnidadeGestora, 0, parAlteracaoOrcamentaria.dsComplHistorico, parAlteracaoOrcamentaria.dtMovimento, parAlteracaoOrcamentaria.cdUsuario, parAlteracaoOrcamentaria.DescricaoLog)
        If ComplHistoricoCtrl.AdicionarAtualizar(ComplHistorico, parDataBaseMovto, parDatabasePPA) = False Then
            funGravaComplementoHistorico = False
            Exit Function
        End If
        parnrComplHistorico = ComplHistorico.nrComplHistorico
        funGravaComplementoHistorico = True

    End Function

    ''' <summary>
    ''' Builds a one-line description in this order: the operation, the sequence in parentheses,
    ''' then the expense code if positive, or else the revenue code if positive, or else neither,
    ''' and finally the formatted value. Example: action X, sequence 12 and expense 345 give
    ''' "Operação: X - Lancto: (12) - Despesa: 345 - Valor: " followed by the formatted amount.
    ''' </summary>
    Private Function funGravaLogSistema(parAlteracaoOrcamentaria As AlteracaoOrcamentariaViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean

        Dim LogSistemaCtrl As LogSistemaServico
        Dim LogSistema As LogSistemaViewModel
        Dim dsLogSistema As String

        LogSistemaCtrl = New LogSistemaServico(False)
        dsLogSistema = "Operação: " & parAlteracaoOrcamentaria.AcaoTela
        dsLogSistema = dsLogSistema & " - Lancto: (" & parAlteracaoOrcamentaria.nrSequencia & ")"
        If parAlteracaoOrcamentaria.cdDespesa > 0 Then
            dsLogSistema = dsLogSistema & " - Despesa: " & parAlteracaoOrcamentaria.cdDespesa
        ElseIf parAlteracaoOrcamentaria.cdReceita > 0 Then
            dsLogSistema = dsLogSistema & " - Receita: " & parAlteracaoOrcamentaria.cdReceita
        End If
        dsLogSistema = dsLogSistema & " - Valor: " & VB6Methods.Format6(parAlteracaoOrcamentaria.vlMovimento, "####,###,###,##0.00", 0, 0)

        ' The system code comes from the configured entry system, not from the alteration itself.
        LogSistema = New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), parAlteracaoOrcamentaria.cdUnidadeGestora, parAlteracaoOrcamentaria.cdUsuario, parAlteracaoOrcamentaria.dtMovimento, parAlteracaoOrcamentaria.DescricaoLog, dsLogSistema)
        funGravaLogSistema = LogSistemaCtrl.Adicionar(LogSistema, parDataBaseMovto)

    End Function


    ''' <summary>
    ''' This is the expense-side chain. The complement runs before funGravaMovimento, so the view
    ''' model already carries the new complement number when it is passed on. Reaching the end
    ''' returns True. An exception raised anywhere in the Try goes to TratamentoExcecoes, and the
    ''' result is False.
    ''' </summary>
    Public Function AdicionaCreditoReducao(ByRef parAlteracaoOrcamentaria As AlteracaoOrcamentariaViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean _
        Implements IAlteracaoOrcamentariaServico.AdicionaCreditoReducao

        Dim FuncoesGenericasCtrl As FuncoesGenericas

        Try
            FuncoesGenericasCtrl = New FuncoesGenericas
            If FuncoesGenericasCtrl.AtualizaDataMovimento(parAlteracaoOrcamentaria.dtMovimento, parDataBaseMovto) = False Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar a data de movimento.")
            End If

            ' The complement number member is passed ByRef, so the generated number is written
            ' back into parAlteracaoOrcamentaria when the call returns.
            If funGravaComplementoHistorico(parAlteracaoOrcamentaria, parAlteracaoOrcamentaria.nrComplHistorico, parDataBaseMovto, parDataBasePPA) = False Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o complemento do histórico.")
            End If

            If funGravaMovimento(parAlteracaoOrcamentaria, parDataBaseMovto, parDataBasePPA) = False Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir a movimentação.")
            End If

            If funGravaLogSistema(parAlteracaoOrcamentaria, parDataBaseMovto) = False Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi inserir o log da operação.")
            End If

            If funGravaSaldoDespesa(parAlteracaoOrcamentaria, parDataBaseMovto) = False Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o saldo da despesa.")
            End If

            AdicionaCreditoReducao = True

        Catch Ex As Exception
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(Ex)
            AdicionaCreditoReducao = False
        End Try

    End Function

    ''' <summary>
    ''' Turns a re-estimate into a delta on the revenue balance for the movement month.
    ''' ValidacaoHistoricoPadrao derives a history code from the system history and the reversal
    ''' flag, and that code picks the column. A reducing revenue flips the sign. The first amount
    ''' takes the signed value only for history 552; otherwise it takes vlMovimento negated,
    ''' whatever the reducing flag. Each of the other seven amounts gets the signed value only when
    ''' its own code matches. Example: vlMovimento 200.00, reducing, history 760 gives -200.00 in
    ''' both the first amount and the 760 amount.
    ''' </summary>
    Private Function funGravaSaldoReceita(parAlteracaoOrcamentaria As AlteracaoOrcamentariaViewModel, parDataBaseMovto As DAODatabase) As Boolean

        Dim SaldoReceitaSer As New GARMETIX.Financeira.Aplicacao.SaldoReceitaServico(False)
        Dim SaldoReceitaMov As GARMETIX.Financeira.Aplicacao.SaldoReceitaViewModel
        Dim ValidacaoHistoricoPadrao As New GARMETIX.Financeira.PL.Dominio.ValidacaoHistoricoPadrao

        Dim cdHistorico = ValidacaoHistoricoPadrao.ObterHistoricoSistemaReestimativa(parAlteracaoOrcamentaria.cdHistoricoSistema, parAlteracaoOrcamentaria.EhEstorno)
        Dim vlMovimentoReestimativa As Decimal = parAlteracaoOrcamentaria.vlMovimento * If(parAlteracaoOrcamentaria.idReceitaRedutora, -1, 1)
        ' The codes are not in numeric order (766 and 770 follow 772). The position of each If
        ' decides which constructor argument receives the value.
        SaldoReceitaMov = New GARMETIX.Financeira.Aplicacao.SaldoReceitaViewModel(parAlteracaoOrcamentaria.cdUnidadeGestora, parAlteracaoOrcamentaria.cdReceita, Month(parAlteracaoOrcamentaria.dtMovimento), If(cdHistorico = 552, vlMovimentoReestimativa, parAlteracaoOrcamentaria.vlMovimento * -1), If(cdHistorico = 760, vlMovimentoReestimativa, 0), If(cdHistorico = 762, vlMovimentoReestimativa, 0), If(cdHistorico = 764, vlMovimentoReestimativa, 0), If(cdHistorico = 768, vlMovimentoReestimativa, 0), If(cdHistorico = 772, vlMovimentoReestimativa, 0), If(cdHistorico = 766, vlMovimentoReestimativa, 0), If(cdHistorico = 770, vlMovimentoReestimativa, 0), parAlteracaoOrcamentaria.cdUsuario, parAlteracaoOrcamentaria.dtMovimento, parAlteracaoOrcamentaria.DescricaoLog)
        funGravaSaldoReceita = SaldoReceitaSer.Atualiza(SaldoReceitaMov, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Revenue-side twin of AdicionaCreditoReducao. It runs the same first four steps in the same
    ''' order and ends with the revenue balance instead of the expense balance. The True/False
    ''' result and the exception handling are the same.
    ''' </summary>
    Public Function AdicionaReestimativa(ByRef parAlteracaoOrcamentaria As AlteracaoOrcamentariaViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean _
        Implements IAlteracaoOrcamentariaServico.AdicionaReestimativa
        Dim FuncoesGenericasCtrl As FuncoesGenericas

        Try

            FuncoesGenericasCtrl = New FuncoesGenericas
            If FuncoesGenericasCtrl.AtualizaDataMovimento(parAlteracaoOrcamentaria.dtMovimento, parDataBaseMovto) = False Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar a data de movimento.")
            End If

            If funGravaComplementoHistorico(parAlteracaoOrcamentaria, parAlteracaoOrcamentaria.nrComplHistorico, parDataBaseMovto, parDataBasePPA) = False Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o complemento do histórico.")
            End If

            If funGravaMovimento(parAlteracaoOrcamentaria, parDataBaseMovto, parDataBasePPA) = False Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir a movimentação.")
            End If

            If funGravaLogSistema(parAlteracaoOrcamentaria, parDataBaseMovto) = False Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi inserir o log da operação.")
            End If

            If funGravaSaldoReceita(parAlteracaoOrcamentaria, parDataBaseMovto) = False Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o saldo da receita.")
            End If

            AdicionaReestimativa = True

        Catch Ex As Exception
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(Ex)
            AdicionaReestimativa = False
        End Try

    End Function

    ''' <summary>
    ''' Holds no resources of its own and only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IAlteracaoOrcamentariaServico.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
